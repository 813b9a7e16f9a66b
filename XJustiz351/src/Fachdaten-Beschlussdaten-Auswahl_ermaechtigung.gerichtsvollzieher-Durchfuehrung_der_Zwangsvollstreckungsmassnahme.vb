' Holds four values (a Boolean flag, a text, a location of type CodeGDSAnschriftstyp and a
' TypeGDSRefRollennummer reference) and converts them to and from XML through one cached
' XmlSerializer. Serialize renders the object as indented XML text in memory. SaveToFile writes
' that text to a file, and LoadFromFile reads a whole file into a string and passes it to
' Deserialize. Each property maps to a child element, and XmlSerializer finds the ShouldSerialize
' methods by name to decide which elements to leave out. Overloads with ByRef outputs wrap the
' throwing versions and turn any exception into False.
Option Strict On
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
'''<remarks/>
<System.SerializableAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherDurchfuehrungDerZwangsvollstreckungsmassnahme

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ermaechtigung.gerichtsvollzieher")>  _
    Public Property ermaechtigunggerichtsvollzieher() As Boolean
        Get
            ' The attribute maps this property to the element ermaechtigung.gerichtsvollzieher, a
            ' name whose dot cannot appear in a VB identifier.
            Return Me.mermaechtigunggerichtsvollzieher
        End Get
        Set
            ' Besides storing the value, the setter raises a companion flag. The constructor
            ' writes the field directly, so that flag stays False until a caller or the
            ' deserializer assigns the property.
            Me.mermaechtigunggerichtsvollzieher = value
            Me._shouldSerializeermaechtigunggerichtsvollzieher = true
        End Set
    End Property

    '''<remarks/>
    Public Property zwangsvollstreckungsmassnahme() As String
        Get
            Return Me.mzwangsvollstreckungsmassnahme
        End Get
        Set
            ' Nothing and "" are both stored as given; only the writing side treats them as
            ' absent.
            Me.mzwangsvollstreckungsmassnahme = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("durchfuehrungDerZwangsvollstreckungsmassnahme.oertlichkeit")>  _
    Public Property durchfuehrungDerZwangsvollstreckungsmassnahmeoertlichkeit() As CodeGDSAnschriftstyp
        Get
            Return Me.mdurchfuehrungDerZwangsvollstreckungsmassnahmeoertlichkeit
        End Get
        Set
            ' Leaving this Nothing makes the location element disappear from the output, through
            ' ShouldSerializedurchfuehrungDerZwangsvollstreckungsmassnahmeoertlichkeit.
            Me.mdurchfuehrungDerZwangsvollstreckungsmassnahmeoertlichkeit = value
        End Set
    End Property

    '''<remarks/>
    Public Property betroffenePerson() As TypeGDSRefRollennummer
        Get
            Return Me.mbetroffenePerson
        End Get
        Set
            Me.mbetroffenePerson = value
        End Set
    End Property

    ''' <summary>
    ''' Created on first access and kept in the shared _serializerXml field, so every instance and
    ''' every Serialize and Deserialize call of this class reuses one serializer.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherDurchfuehrungDerZwangsvollstreckungsmassnahme._serializerXml Is Nothing) Then
                nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherDurchfuehrungDerZwangsvollstreckungsmassnahme._serializerXml = (New System.Xml.Serialization.XmlSerializerFactory()).CreateSerializer(GetType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherDurchfuehrungDerZwangsvollstreckungsmassnahme))
            End If
            Return nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherDurchfuehrungDerZwangsvollstreckungsmassnahme._serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Object.Equals boxes the Boolean, and a boxed value is never Nothing. So this returns True
    ''' for both True and False, and the flag element is written in every case.
    ''' </summary>
    Public Overridable Function ShouldSerializeermaechtigunggerichtsvollzieher() As Boolean
        Return Not Object.Equals(Me.mermaechtigunggerichtsvollzieher, Nothing)
    End Function

    ''' <summary>
    ''' Returns False only while the field holds Nothing, which omits the element; any assigned
    ''' value is written.
    ''' </summary>
    Public Overridable Function ShouldSerializedurchfuehrungDerZwangsvollstreckungsmassnahmeoertlichkeit() As Boolean
        Return Not Object.Equals(Me.mdurchfuehrungDerZwangsvollstreckungsmassnahmeoertlichkeit, Nothing)
    End Function

    ''' <summary>
    ''' Same rule for the person reference: Nothing omits the element.
    ''' </summary>
    Public Overridable Function ShouldSerializebetroffenePerson() As Boolean
        Return Not Object.Equals(Me.mbetroffenePerson, Nothing)
    End Function

    ''' <summary>
    ''' Checks through the property with String.IsNullOrEmpty, so both Nothing and "" omit the
    ''' element. An input element with empty text therefore reads back as "" but is dropped when the
    ''' object is written again.
    ''' </summary>
    Public Overridable Function ShouldSerializezwangsvollstreckungsmassnahme() As Boolean
        Return Not String.IsNullOrEmpty(Me.zwangsvollstreckungsmassnahme)
    End Function

    ''' <summary>
    ''' Builds the XML in a MemoryStream and reads the bytes back as a string. The result includes
    ''' whatever XML declaration the writer emits by default.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try
            memoryStream = New System.IO.MemoryStream()
            Dim xmlWriterSettings As XmlWriterSettings = New XmlWriterSettings()
            ' Erzeugtes XML indentieren
            xmlWriterSettings.Indent = True
            ' Two spaces per nesting level. NewLineOnAttributes puts each attribute on its own
            ' line and only has an effect because Indent is on.
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = True
            Dim xmlWriter As Xml.XmlWriter = Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            ' Serialisieren
            SerializerXml.Serialize(xmlWriter, Me)
            ' The serializer leaves the position at the end of the written bytes; without
            ' rewinding, ReadToEnd would return an empty string.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)

            ' The reader decodes the bytes as UTF-8 unless it detects a byte-order mark naming
            ' another encoding.
            streamReader = New System.IO.StreamReader(memoryStream)
            Return streamReader.ReadToEnd()
        Finally
            ' Disposing the reader also closes memoryStream. The following Dispose is then a
            ' repeat call, which streams permit.
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes XML markup into an object
    ''' </summary>
    ''' <param name="input">string XML markup to deserialize</param>
    ''' <param name="obj">Output object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherDurchfuehrungDerZwangsvollstreckungsmassnahme, ByRef exception As System.Exception) As Boolean
        ' Both outputs are cleared first, so after a failure obj is Nothing and exception holds
        ' the error, and after success exception stays Nothing.
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherDurchfuehrungDerZwangsvollstreckungsmassnahme.Deserialize(input)
            Return True
        Catch ex As System.Exception
            ' Every exception lands here, including ArgumentNullException for a Nothing input and
            ' the InvalidOperationException that XmlSerializer raises for malformed or unexpected
            ' XML.
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Like the three-argument overload, but the exception is dropped, so the caller learns only
    ''' success or failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherDurchfuehrungDerZwangsvollstreckungsmassnahme) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherDurchfuehrungDerZwangsvollstreckungsmassnahme.Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Wraps the string in a StringReader and an XmlReader and casts the serializer's result to
    ''' this class. Unlike the Boolean overloads, errors propagate to the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherDurchfuehrungDerZwangsvollstreckungsmassnahme
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Return CType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherDurchfuehrungDerZwangsvollstreckungsmassnahme.SerializerXml.Deserialize(Xml.XmlReader.Create(stringReader)), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherDurchfuehrungDerZwangsvollstreckungsmassnahme)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes XML markup into an object
    ''' </summary>
    ''' <param name="s">Stream to read the object from</param>
    ''' <returns>Output object</returns>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherDurchfuehrungDerZwangsvollstreckungsmassnahme
        ' Reads from the stream's current position and does not dispose s, so the caller keeps
        ' ownership of the stream.
        Return CType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherDurchfuehrungDerZwangsvollstreckungsmassnahme.SerializerXml.Deserialize(s), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherDurchfuehrungDerZwangsvollstreckungsmassnahme)
    End Function

    ''' <summary>
    ''' Serializes current object into a file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' Cleared first so that a successful save reports Nothing. Failures in serializing,
        ' opening or writing are returned here instead of thrown.
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Serialize runs before the file is opened, so an error while building the XML leaves any
    ''' existing file unchanged. FileInfo.CreateText creates or overwrites the file as UTF-8, and
    ''' WriteLine adds a line break after the XML.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            ' Close already releases the writer. The Dispose in Finally matters only when an
            ' exception skips this line.
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherDurchfuehrungDerZwangsvollstreckungsmassnahme, ByRef exception As System.Exception) As Boolean
        ' Same output contract as the string overload: obj is Nothing and exception is set
        ' whenever the file cannot be read or parsed.
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherDurchfuehrungDerZwangsvollstreckungsmassnahme.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Drops the exception and reports only True or False.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherDurchfuehrungDerZwangsvollstreckungsmassnahme) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherDurchfuehrungDerZwangsvollstreckungsmassnahme.LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' FileMode.Open throws FileNotFoundException for a missing file. The whole file is read into a
    ''' string and both handles are closed before parsing, so the file is not held open while
    ''' Deserialize runs.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherDurchfuehrungDerZwangsvollstreckungsmassnahme
        Dim fileStream As System.IO.FileStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing
        Try
            fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            streamReader = New System.IO.StreamReader(fileStream)
            Dim xmlString As String = (streamReader.ReadToEnd)
            streamReader.Close()
            fileStream.Close()

            Return nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherDurchfuehrungDerZwangsvollstreckungsmassnahme.Deserialize(xmlString)
        Finally
            ' After the explicit Close calls these Dispose calls change nothing; they release the
            ' handles only when reading throws.
            If (Not (fileStream) Is Nothing) Then
                fileStream.Dispose()
            End If
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
        End Try
    End Function

    ''' <remarks/>
    Private mermaechtigunggerichtsvollzieher As Boolean

    ''' <remarks/>
    Private _shouldSerializeermaechtigunggerichtsvollzieher As Boolean

    ''' <remarks/>
    Private mzwangsvollstreckungsmassnahme As String

    ''' <remarks/>
    Private mdurchfuehrungDerZwangsvollstreckungsmassnahmeoertlichkeit As CodeGDSAnschriftstyp

    ''' <remarks/>
    Private mbetroffenePerson As TypeGDSRefRollennummer

    ''' <summary>
    ''' XmlSerializer also runs this constructor before filling properties. So an input without the
    ''' ermaechtigung.gerichtsvollzieher element yields True, not the Boolean default False.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.mermaechtigunggerichtsvollzieher = true
    End Sub


    ''' <remarks/>
    Private Shared _serializerXml As XmlSerializer
End Class
