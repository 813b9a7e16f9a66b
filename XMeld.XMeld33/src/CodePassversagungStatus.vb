' Represents one code type of the schema's namespace and gives it self-contained XML
' round-tripping through strings, streams and files. All work is done by one XmlSerializer that
' the class builds when it is first needed and keeps in a shared field. Serialize feeds
' SaveToFile. LoadFromFile reads text and feeds the string Deserialize. The Boolean-returning
' overloads catch every exception from the throwing versions and pass it back by reference.
Imports System.IO
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Passversagung.Status", Namespace:="http://www.osci.de/xmeld33")>
Public Class CodePassversagungStatus
    Inherits Code

    ''' <summary>
    ''' Shared serializer cache, populated on first access to SerializerXml.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer


    ''' <summary>
    ''' Builds the serializer on the first call only; every later call returns the stored instance.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (CodePassversagungStatus._serializerXml Is Nothing) Then
                CodePassversagungStatus._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodePassversagungStatus))
            End If
            Return CodePassversagungStatus._serializerXml
        End Get
    End Property


    ''' <summary>
    ''' Returns the object as XML text, indented by two spaces with each attribute on a new line,
    ''' produced through a memory buffer.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sReader As System.IO.StreamReader = Nothing
        Dim sMemoryStream As System.IO.MemoryStream = Nothing
        Try
            sMemoryStream = New System.IO.MemoryStream
            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            xmlWriterSettings.Indent = True
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = True
            Dim sWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(sMemoryStream, xmlWriterSettings)
            SerializerXml.Serialize(sWriter, Me)
            ' Moves back to the start of the buffer, which the writer left at its end, so the full
            ' XML is read.
            sMemoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            sReader = New StreamReader(sMemoryStream)
            Return sReader.ReadToEnd()
        Finally
            If Not (sReader Is Nothing) Then sReader.Dispose()
            If Not (sMemoryStream Is Nothing) Then sMemoryStream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Clears the outputs and then attempts the parse; for example, text that is not well-formed
    ''' XML yields False, obj Nothing, and the parser's exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodePassversagungStatus, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Success-or-failure variant that keeps no exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodePassversagungStatus) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Routes the text through a StringReader and an XmlReader into the serializer; errors are not
    ''' caught here.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As CodePassversagungStatus

        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return (CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodePassversagungStatus))
        Finally
            If Not (stringReader Is Nothing) Then stringReader.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Leaves the supplied stream open; reading starts at the stream's current position.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodePassversagungStatus
        Return CType(SerializerXml.Deserialize(s), CodePassversagungStatus)
    End Function

    ''' <summary>
    ''' Reports any exception from the overridable SaveToFile as False, so a derived override's
    ''' errors are captured too.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' Building the XML before creating the file keeps an existing file intact if
            ' serialization fails.
            Dim xmlString As String = Serialize()
            Dim xmlfile As FileInfo = New FileInfo(fileName)
            ' Creates or truncates the file for writing.
            streamWriter = xmlfile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If Not (streamWriter Is Nothing) Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Starts with both outputs cleared; on failure the exception is returned by reference and the
    ''' result is False.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodePassversagungStatus, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodePassversagungStatus) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Requires an existing file because FileMode.Open throws otherwise; the whole content is read,
    ''' then parsed as a string.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodePassversagungStatus
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' Releasing the file before parsing keeps it open only while it is being read; the
            ' Finally block disposes both streams if reading fails.
            sr.Close()
            file.Close()
            Return Deserialize(xmlString)
        Finally
            If Not (file Is Nothing) Then file.Dispose()
            If Not (sr Is Nothing) Then sr.Dispose()
        End Try
    End Function

End Class
