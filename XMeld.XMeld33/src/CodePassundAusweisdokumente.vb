' Ties one code type of the XML schema to a class that can write itself out as XML and be read
' back from a string, a stream or a file. A shared XmlSerializer, created the first time it is
' needed, handles all conversions for the class. File saving calls Serialize and writes the
' resulting text. File loading reads the text and delegates to the string Deserialize. The
' overloads with ByRef parameters turn thrown exceptions into a False result.
Imports System.IO
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Pass.und.Ausweisdokumente", Namespace:="http://www.osci.de/xmeld33")>
Public Class CodePassundAusweisdokumente
    Inherits Code

    ''' <summary>
    ''' Holds the single serializer instance for the class and starts as Nothing.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer


    ''' <summary>
    ''' Lazily creates the serializer on the first read and returns the cached one from then on.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (CodePassundAusweisdokumente._serializerXml Is Nothing) Then
                CodePassundAusweisdokumente._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodePassundAusweisdokumente))
            End If
            Return CodePassundAusweisdokumente._serializerXml
        End Get
    End Property


    ''' <summary>
    ''' Serializes into a MemoryStream with two-space indentation and one attribute per line, then
    ''' reads the bytes back as a string.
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
            ' This seek is required because the read starts where the write ended; without it the
            ' result would be empty.
            sMemoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            sReader = New StreamReader(sMemoryStream)
            Return sReader.ReadToEnd()
        Finally
            If Not (sReader Is Nothing) Then sReader.Dispose()
            If Not (sMemoryStream Is Nothing) Then sMemoryStream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Never throws from parsing: on success obj is set and True is returned; on failure obj is
    ''' Nothing, exception is set, and False is returned.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodePassundAusweisdokumente, ByRef exception As System.Exception) As Boolean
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
    ''' Calls the three-argument overload with a local exception that is then dropped.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodePassundAusweisdokumente) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Parses from a string by way of StringReader and XmlReader; any parse error is thrown to the
    ''' caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As CodePassundAusweisdokumente

        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return (CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodePassundAusweisdokumente))
        Finally
            If Not (stringReader Is Nothing) Then stringReader.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Consumes the stream from its current position and does not dispose it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodePassundAusweisdokumente
        Return CType(SerializerXml.Deserialize(s), CodePassundAusweisdokumente)
    End Function

    ''' <summary>
    ''' Turns any exception from the overridable SaveToFile into a False result plus the exception.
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
            ' Producing the text first keeps a failed serialization from ever opening, and so
            ' emptying, the target file.
            Dim xmlString As String = Serialize()
            Dim xmlfile As FileInfo = New FileInfo(fileName)
            ' Overwrites the file if it exists, otherwise creates it.
            streamWriter = xmlfile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If Not (streamWriter Is Nothing) Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Resets obj and exception, then loads; failures are reported through exception and a False
    ''' return.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodePassundAusweisdokumente, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodePassundAusweisdokumente) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Loads all text of an existing file, then parses it; FileMode.Open throws if the file is
    ''' absent.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodePassundAusweisdokumente
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' The file is closed before parsing begins, and the Finally block disposes both
            ' streams on any path.
            sr.Close()
            file.Close()
            Return Deserialize(xmlString)
        Finally
            If Not (file Is Nothing) Then file.Dispose()
            If Not (sr Is Nothing) Then sr.Dispose()
        End Try
    End Function

End Class
