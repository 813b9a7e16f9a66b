' Maps one code type of the XML schema to a class with its own XML conversion to and from strings,
' streams and files. One XmlSerializer per class is created lazily in a shared field and performs
' every conversion. Writing a file calls Serialize and then stores the text. Reading a file pulls
' in the whole text and parses it through the string Deserialize. Boolean overloads sit over the
' throwing methods, catch any exception, and return it by reference alongside False.
Imports System.IO
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Religion.nicht.Steuer.erhebend", Namespace:="http://www.osci.de/xmeld33")>
Public Class CodeReligionnichtSteuererhebend
    Inherits Code

    ''' <summary>
    ''' Shared serializer reused across all calls; it is Nothing until first requested.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer


    ''' <summary>
    ''' On the first call creates the serializer for this exact type; later calls reuse it.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (CodeReligionnichtSteuererhebend._serializerXml Is Nothing) Then
                CodeReligionnichtSteuererhebend._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeReligionnichtSteuererhebend))
            End If
            Return CodeReligionnichtSteuererhebend._serializerXml
        End Get
    End Property


    ''' <summary>
    ''' Serializes through a memory buffer into indented XML text, with two-space indents and each
    ''' attribute on its own line.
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
            ' Without rewinding, the reader would start at the end the writer reached and return
            ' nothing.
            sMemoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            sReader = New StreamReader(sMemoryStream)
            Return sReader.ReadToEnd()
        Finally
            If Not (sReader Is Nothing) Then sReader.Dispose()
            If Not (sMemoryStream Is Nothing) Then sMemoryStream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Clears both outputs before parsing: success gives True with obj set; any error gives False,
    ''' obj Nothing, and the error in exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeReligionnichtSteuererhebend, ByRef exception As System.Exception) As Boolean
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
    ''' Boolean-only form; the exception from the three-argument overload is discarded.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeReligionnichtSteuererhebend) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Wraps the input in a StringReader and an XmlReader; a parse failure throws to the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As CodeReligionnichtSteuererhebend

        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return (CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeReligionnichtSteuererhebend))
        Finally
            If Not (stringReader Is Nothing) Then stringReader.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Parses from the stream's current position and leaves closing it to the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeReligionnichtSteuererhebend
        Return CType(SerializerXml.Deserialize(s), CodeReligionnichtSteuererhebend)
    End Function

    ''' <summary>
    ''' Calls the overridable SaveToFile, so a derived override runs, and converts any exception it
    ''' throws into False.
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
            ' The XML is fully built before the file is created, so a serialization failure leaves
            ' the previous file as it was.
            Dim xmlString As String = Serialize()
            Dim xmlfile As FileInfo = New FileInfo(fileName)
            ' Opens the file for writing and truncates it if it already exists.
            streamWriter = xmlfile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If Not (streamWriter Is Nothing) Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Clears both outputs, then loads; on failure the exception is passed back and False is
    ''' returned.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeReligionnichtSteuererhebend, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeReligionnichtSteuererhebend) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Opens the file read-only in FileMode.Open, which throws for a missing file, reads it to the
    ''' end, and parses the text.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeReligionnichtSteuererhebend
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' Both streams are closed once the text is in memory, so parsing happens with the file
            ' already released.
            sr.Close()
            file.Close()
            Return Deserialize(xmlString)
        Finally
            If Not (file Is Nothing) Then file.Dispose()
            If Not (sr Is Nothing) Then sr.Dispose()
        End Try
    End Function

End Class
