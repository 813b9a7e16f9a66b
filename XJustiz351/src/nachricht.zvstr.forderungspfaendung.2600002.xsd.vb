' Holds one message as four optional parts, nachrichtenkopf, grunddaten, schriftgutobjekte and
' fachdaten, and converts the whole object graph to and from XML strings, files and streams with
' the framework XmlSerializer. All conversions share one serializer for this type, which is kept
' in a shared field and built on first use. SaveToFile calls Serialize and stores its text, and
' LoadFromFile reads the file into a string and passes it to Deserialize. The Boolean overloads
' wrap these calls, so a failure comes back as False plus a ByRef exception.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml.Serialization

<Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 DesignerCategory("code"),
 XmlType(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de"),
 XmlRoot("nachricht.zvstr.forderungspfaendung.2600002", [Namespace]:="http://www.xjustiz.de", IsNullable:=False)>
Public Class nachrichtzvstrforderungspfaendung2600002

    Private mnachrichtenkopf As TypeGDSNachrichtenkopf

    Private mgrunddaten As TypeGDSGrunddaten

    Private mschriftgutobjekte As TypeGDSSchriftgutobjekte

    Private mfachdaten As nachrichtzvstrforderungspfaendung2600002Fachdaten

    ''' <summary>
    ''' Written as the xsi:schemaLocation attribute of the root element. Its initial value goes into
    ''' every serialized message unless a caller replaces it, and a value of Nothing leaves the
    ''' attribute out.
    ''' </summary>
    <XmlAttribute("schemaLocation", [Namespace]:="http://www.w3.org/2001/XMLSchema-instance")>
    Public SchemaLocation As String = "http://www.xjustiz.de xjustiz_2600_zwangsvollstreckung_3_4.xsd"

    Private Shared _serializerXml As XmlSerializer

    Public Property nachrichtenkopf As TypeGDSNachrichtenkopf
        Get
            Return mnachrichtenkopf
        End Get
        Set(value As TypeGDSNachrichtenkopf)
            mnachrichtenkopf = value
        End Set
    End Property

    Public Property grunddaten As TypeGDSGrunddaten
        Get
            Return mgrunddaten
        End Get
        Set(value As TypeGDSGrunddaten)
            mgrunddaten = value
        End Set
    End Property

    Public Property schriftgutobjekte As TypeGDSSchriftgutobjekte
        Get
            Return mschriftgutobjekte
        End Get
        Set(value As TypeGDSSchriftgutobjekte)
            mschriftgutobjekte = value
        End Set
    End Property

    Public Property fachdaten As nachrichtzvstrforderungspfaendung2600002Fachdaten
        Get
            Return mfachdaten
        End Get
        Set(value As nachrichtzvstrforderungspfaendung2600002Fachdaten)
            mfachdaten = value
        End Set
    End Property

    ''' <summary>
    ''' Creates the serializer only while the cached field is still Nothing, so later calls of
    ''' Serialize and Deserialize reuse it instead of building the type mapping again.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Before writing an element, the serializer looks for a method named ShouldSerialize plus the
    ''' property name. Returning False while the field is Nothing leaves the element out entirely,
    ''' and the three methods after this one apply the same rule to their parts.
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtenkopf() As Boolean
        Return Not Object.Equals(mnachrichtenkopf, Nothing)
    End Function

    Public Overridable Function ShouldSerializegrunddaten() As Boolean
        Return Not Object.Equals(mgrunddaten, Nothing)
    End Function

    Public Overridable Function ShouldSerializeschriftgutobjekte() As Boolean
        Return Not Object.Equals(mschriftgutobjekte, Nothing)
    End Function

    Public Overridable Function ShouldSerializefachdaten() As Boolean
        Return Not Object.Equals(mfachdaten, Nothing)
    End Function

    ''' <summary>
    ''' Renders this object as indented XML into a memory buffer and returns it as a string, with
    ''' two spaces per level and each root attribute, such as schemaLocation, on its own line.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            memoryStream = New MemoryStream()
            Dim xmlWriterSettings As New System.Xml.XmlWriterSettings()
            xmlWriterSettings.Indent = True
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = True
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' After the serializer has flushed the writer, the stream position sits after the last
            ' byte; without rewinding, ReadToEnd would return an empty string.
            memoryStream.Seek(0, SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            Return streamReader.ReadToEnd()
        Finally
            If streamReader IsNot Nothing Then
                streamReader.Dispose()
            End If
            If memoryStream IsNot Nothing Then
                memoryStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Both ByRef outputs are reset first, so after a failure obj is Nothing and exception holds
    ''' what Deserialize(String) threw, and after success exception is Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Wraps the text in a StringReader and an XmlReader. Input of Nothing makes the StringReader
    ''' constructor throw, and malformed XML or a root element other than this type's XmlRoot makes
    ''' the serializer throw InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), nachrichtzvstrforderungspfaendung2600002)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open, so closing it stays
    ''' with the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrforderungspfaendung2600002
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrforderungspfaendung2600002)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Serialize runs before the file is opened, so a serialization error leaves any existing file
    ''' untouched. CreateText then creates or overwrites the file with UTF-8 text, and WriteLine
    ''' adds a line break after the XML.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As New FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Opens the file read-only with FileMode.Open, which requires it to exist, and closes it
    ''' before Deserialize(String) parses the text.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            Return Deserialize(xmlString)
        Finally
            If file IsNot Nothing Then
                file.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

End Class
