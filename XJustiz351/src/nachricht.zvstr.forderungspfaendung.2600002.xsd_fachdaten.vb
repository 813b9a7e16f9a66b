' Holds the fachdaten part of the message: repeated beteiligter.zusatz entries plus optional
' antragsdaten and beschlussdaten. It offers the same XML conversions as the message class, so
' this part can be written to or read from a string, file or stream on its own. A single shared
' serializer for this type is built on first use. SaveToFile goes through Serialize, LoadFromFile
' goes through Deserialize(String), and the Boolean overloads return failures through a ByRef
' exception.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml.Serialization

<Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 DesignerCategory("code"),
 XmlType(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
Public Class nachrichtzvstrforderungspfaendung2600002Fachdaten

    Private mbeteiligterzusatz As TypeZVSTRBeteiligterZusatz()

    Private mantragsdaten As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdaten

    Private mbeschlussdaten As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Each array entry is written as its own beteiligter.zusatz element directly inside fachdaten,
    ''' with no wrapping list element; an array that is Nothing or empty writes no such element.
    ''' </summary>
    <XmlElement("beteiligter.zusatz")>
    Public Property beteiligterzusatz As TypeZVSTRBeteiligterZusatz()
        Get
            Return mbeteiligterzusatz
        End Get
        Set(value As TypeZVSTRBeteiligterZusatz())
            mbeteiligterzusatz = value
        End Set
    End Property

    Public Property antragsdaten As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdaten
        Get
            Return mantragsdaten
        End Get
        Set(value As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdaten)
            mantragsdaten = value
        End Set
    End Property

    Public Property beschlussdaten As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten
        Get
            Return mbeschlussdaten
        End Get
        Set(value As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten)
            mbeschlussdaten = value
        End Set
    End Property

    ''' <summary>
    ''' Built only when the shared field is still Nothing, and reused by every later call in this
    ''' class.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002Fachdaten))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Lets the serializer skip antragsdaten while its field is Nothing. The array property needs
    ''' no such method because the serializer already writes nothing for Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializeantragsdaten() As Boolean
        Return Not Object.Equals(mantragsdaten, Nothing)
    End Function

    Public Overridable Function ShouldSerializebeschlussdaten() As Boolean
        Return Not Object.Equals(mbeschlussdaten, Nothing)
    End Function

    ''' <summary>
    ''' Produces indented XML text for this part alone, with two-space indentation and one attribute
    ''' per line, by serializing into a memory buffer and reading it back.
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
            ' Rewinds to the start so the reader sees the bytes the serializer has just written
            ' rather than the end of the stream.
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
    ''' Clears both outputs before trying, so a caller sees obj as Nothing and gets the caught
    ''' exception whenever parsing throws.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002Fachdaten, ByRef exception As System.Exception) As Boolean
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

    ''' <summary>
    ''' Calls the three-argument overload and throws its exception away; only the False result shows
    ''' the failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002Fachdaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Parses from an XmlReader over the text. Nothing as input, or XML that does not match this
    ''' type, throws instead of returning Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002Fachdaten
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), nachrichtzvstrforderungspfaendung2600002Fachdaten)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Starts at the stream's current position and does not close the stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrforderungspfaendung2600002Fachdaten
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrforderungspfaendung2600002Fachdaten)
    End Function

    ''' <summary>
    ''' Turns any exception from SaveToFile(String) into a False result plus the ByRef exception.
    ''' </summary>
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
    ''' Builds the whole XML string first and only then creates or overwrites the file, so a failed
    ''' Serialize never truncates an existing file.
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

    ''' <summary>
    ''' Same contract as the Deserialize wrapper, but the errors can come from opening or reading
    ''' the file as well as from parsing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002Fachdaten, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002Fachdaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Reads the file completely, closes it, and then hands the text to Deserialize(String); a
    ''' missing file throws from the FileStream constructor.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002Fachdaten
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
