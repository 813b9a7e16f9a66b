' Binds one code type of the schema's namespace to a class that converts itself to and from XML
' strings, streams and files. Every conversion goes through one shared XmlSerializer, which is
' created lazily and then reused. Writing a file serializes to a string first and only then opens
' the file. Reading a file loads its full text and parses it as a string. Each throwing method has
' a Boolean twin that catches any exception and reports it through ByRef outputs.
Imports System.IO
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Partnerschaftsinformation", Namespace:="http://www.osci.de/xmeld33")>
Public Class CodePartnerschaftsinformation
    Inherits Code

    ''' <summary>
    ''' Cached serializer for this class; it is Nothing until the first access to SerializerXml.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer


    ''' <summary>
    ''' Creates the serializer once, on first use; later calls get the cached object.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (CodePartnerschaftsinformation._serializerXml Is Nothing) Then
                CodePartnerschaftsinformation._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodePartnerschaftsinformation))
            End If
            Return CodePartnerschaftsinformation._serializerXml
        End Get
    End Property


    ''' <summary>
    ''' Produces indented XML text through an in-memory stream, with two-space indentation and one
    ''' attribute per line.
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
            ' Rewinds the stream so the reader starts at the first byte the writer produced
            ' instead of at the end.
            sMemoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            sReader = New StreamReader(sMemoryStream)
            Return sReader.ReadToEnd()
        Finally
            If Not (sReader Is Nothing) Then sReader.Dispose()
            If Not (sMemoryStream Is Nothing) Then sMemoryStream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Sets obj and exception to Nothing first, then fills one of them: obj with the result on
    ''' success, exception with the error on failure, where the method returns False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodePartnerschaftsinformation, ByRef exception As System.Exception) As Boolean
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
    ''' Convenience form for callers that only need success or failure, not the exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodePartnerschaftsinformation) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Wraps the text in a StringReader and an XmlReader before parsing; parse errors propagate to
    ''' the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As CodePartnerschaftsinformation

        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return (CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodePartnerschaftsinformation))
        Finally
            If Not (stringReader Is Nothing) Then stringReader.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Parses directly from the given stream and leaves it open for the caller to manage.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodePartnerschaftsinformation
        Return CType(SerializerXml.Deserialize(s), CodePartnerschaftsinformation)
    End Function

    ''' <summary>
    ''' Catches any error from the overridable SaveToFile, including one from a derived override,
    ''' and returns False.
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
            ' The XML is built before the file is touched, so a failed serialization does not
            ' truncate an existing file.
            Dim xmlString As String = Serialize()
            Dim xmlfile As FileInfo = New FileInfo(fileName)
            ' Creates the target file, replacing its contents if it already exists.
            streamWriter = xmlfile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If Not (streamWriter Is Nothing) Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Clears both outputs, then loads; on any failure obj stays Nothing and the exception is
    ''' handed back.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodePartnerschaftsinformation, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodePartnerschaftsinformation) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Opens an existing file read-only, reads all of its text, and hands it to the string
    ''' Deserialize; a missing file throws.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodePartnerschaftsinformation
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' Closing here frees the file before parsing; the Finally block still disposes both
            ' streams if an earlier step throws.
            sr.Close()
            file.Close()
            Return Deserialize(xmlString)
        Finally
            If Not (file Is Nothing) Then file.Dispose()
            If Not (sr Is Nothing) Then sr.Dispose()
        End Try
    End Function

End Class
