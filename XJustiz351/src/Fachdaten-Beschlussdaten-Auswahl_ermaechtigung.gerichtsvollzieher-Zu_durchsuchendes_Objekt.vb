' Holds two Boolean flags, a CodeGDSAnschriftstyp location and a TypeGDSRefRollennummer reference
' as child elements, and converts them to and from XML with one serializer cached per class.
' Serialize produces indented text in memory. SaveToFile writes it to a file, LoadFromFile reads a
' whole file back as a string, and both end in the same Deserialize(String) path. XmlSerializer
' calls the ShouldSerialize methods by name to decide which elements to emit. The constructor
' presets both flags to True, which fixes their values whenever the input omits them.
Option Strict On
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
'''<remarks/>
<System.SerializableAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherZuDurchsuchendesObjekt

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ermaechtigung.gerichtsvollzieher")>  _
    Public Property ermaechtigunggerichtsvollzieher() As Boolean
        Get
            ' The attribute gives the element the dotted name ermaechtigung.gerichtsvollzieher,
            ' which a VB identifier cannot carry.
            Return Me.mermaechtigunggerichtsvollzieher
        End Get
        Set
            ' The value goes to the field, and the companion flag is raised. The constructor
            ' bypasses this setter, so that flag remains False on a fresh instance.
            Me.mermaechtigunggerichtsvollzieher = value
            Me._shouldSerializeermaechtigunggerichtsvollzieher = true
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("zuDurchsuchendesObjekt.oertlichkeit")>  _
    Public Property zuDurchsuchendesObjektoertlichkeit() As CodeGDSAnschriftstyp
        Get
            Return Me.mzuDurchsuchendesObjektoertlichkeit
        End Get
        Set
            ' A Nothing location suppresses the zuDurchsuchendesObjekt.oertlichkeit element when
            ' writing.
            Me.mzuDurchsuchendesObjektoertlichkeit = value
        End Set
    End Property

    '''<remarks/>
    Public Property betroffenePerson() As TypeGDSRefRollennummer
        Get
            Return Me.mbetroffenePerson
        End Get
        Set
            ' A Nothing reference suppresses the betroffenePerson element when writing.
            Me.mbetroffenePerson = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("anordnung.durchfuehrungGemaess758aAbs4ZPO")>  _
    Public Property anordnungdurchfuehrungGemaess758aAbs4ZPO() As Boolean
        Get
            ' Mapped to the element anordnung.durchfuehrungGemaess758aAbs4ZPO by the attribute
            ' above.
            Return Me.manordnungdurchfuehrungGemaess758aAbs4ZPO
        End Get
        Set
            ' Mirrors the other flag: the field is stored and its companion flag is set to True.
            Me.manordnungdurchfuehrungGemaess758aAbs4ZPO = value
            Me._shouldSerializeanordnungdurchfuehrungGemaess758aAbs4ZPO = true
        End Set
    End Property

    ''' <summary>
    ''' Lazily built from this class's attributes and stored in the shared _serializerXml field. All
    ''' later calls on any instance reuse it.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherZuDurchsuchendesObjekt._serializerXml Is Nothing) Then
                nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherZuDurchsuchendesObjekt._serializerXml = (New System.Xml.Serialization.XmlSerializerFactory()).CreateSerializer(GetType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherZuDurchsuchendesObjekt))
            End If
            Return nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherZuDurchsuchendesObjekt._serializerXml
        End Get
    End Property

    ''' <summary>
    ''' The Boolean is boxed before the comparison, and a boxed value never equals Nothing. This
    ''' therefore returns True whether the flag is True or False, so the element is always written.
    ''' </summary>
    Public Overridable Function ShouldSerializeermaechtigunggerichtsvollzieher() As Boolean
        Return Not Object.Equals(Me.mermaechtigunggerichtsvollzieher, Nothing)
    End Function

    ''' <summary>
    ''' Same boxing rule: True for either flag value, so this element is always emitted as well.
    ''' </summary>
    Public Overridable Function ShouldSerializeanordnungdurchfuehrungGemaess758aAbs4ZPO() As Boolean
        Return Not Object.Equals(Me.manordnungdurchfuehrungGemaess758aAbs4ZPO, Nothing)
    End Function

    ''' <summary>
    ''' Returns False only for a Nothing location, which removes that element from the output.
    ''' </summary>
    Public Overridable Function ShouldSerializezuDurchsuchendesObjektoertlichkeit() As Boolean
        Return Not Object.Equals(Me.mzuDurchsuchendesObjektoertlichkeit, Nothing)
    End Function

    ''' <summary>
    ''' Returns False only for a Nothing person reference.
    ''' </summary>
    Public Overridable Function ShouldSerializebetroffenePerson() As Boolean
        Return Not Object.Equals(Me.mbetroffenePerson, Nothing)
    End Function

    ''' <summary>
    ''' Renders the object with the cached serializer into a MemoryStream, then decodes the bytes
    ''' into the returned string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try
            memoryStream = New System.IO.MemoryStream()
            Dim xmlWriterSettings As XmlWriterSettings = New XmlWriterSettings()
            ' Erzeugtes XML indentieren
            xmlWriterSettings.Indent = True
            ' Indents by two spaces per level. NewLineOnAttributes then places each attribute on a
            ' separate line.
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = True
            Dim xmlWriter As Xml.XmlWriter = Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            ' Serialisieren
            SerializerXml.Serialize(xmlWriter, Me)
            ' Moves back to byte zero, because writing left the position at the end and ReadToEnd
            ' would otherwise read nothing.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)

            ' Decodes as UTF-8 unless a byte-order mark indicates another encoding.
            streamReader = New System.IO.StreamReader(memoryStream)
            Return streamReader.ReadToEnd()
        Finally
            ' The reader's Dispose closes memoryStream too. Disposing memoryStream afterwards is a
            ' permitted repeat call.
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherZuDurchsuchendesObjekt, ByRef exception As System.Exception) As Boolean
        ' Resetting both outputs first means a failed call always leaves obj as Nothing, and a
        ' successful one leaves exception as Nothing.
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherZuDurchsuchendesObjekt.Deserialize(input)
            Return True
        Catch ex As System.Exception
            ' Any exception is captured, from a Nothing input (ArgumentNullException) to XML that
            ' does not match this class (InvalidOperationException from XmlSerializer).
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Forwards to the three-argument overload and discards the captured exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherZuDurchsuchendesObjekt) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherZuDurchsuchendesObjekt.Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Parses through a StringReader wrapped in an XmlReader. Exceptions are not caught here; the
    ''' Boolean overloads catch them.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherZuDurchsuchendesObjekt
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Return CType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherZuDurchsuchendesObjekt.SerializerXml.Deserialize(Xml.XmlReader.Create(stringReader)), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherZuDurchsuchendesObjekt)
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
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherZuDurchsuchendesObjekt
        ' Starts at the stream's current position and leaves s open. Disposing it stays with the
        ' caller.
        Return CType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherZuDurchsuchendesObjekt.SerializerXml.Deserialize(s), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherZuDurchsuchendesObjekt)
    End Function

    ''' <summary>
    ''' Serializes current object into a file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' A successful save leaves exception as Nothing. Any failure while serializing or writing
        ' is caught and reported through it with a False result.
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
    ''' The XML string is complete before FileInfo.CreateText creates or truncates the file, so a
    ''' serialization error never touches the target file. The text is written as UTF-8 with a
    ''' trailing line break.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            ' Closes and releases the writer on success. The Finally block covers the path where
            ' an exception skips this call.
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
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherZuDurchsuchendesObjekt, ByRef exception As System.Exception) As Boolean
        ' On failure obj is Nothing and exception holds the cause, whether a missing file, an I/O
        ' error or invalid XML.
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherZuDurchsuchendesObjekt.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns only the success flag; the exception is discarded.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherZuDurchsuchendesObjekt) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherZuDurchsuchendesObjekt.LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Opening with FileMode.Open fails with FileNotFoundException if the path does not exist. The
    ''' file is read fully and closed before Deserialize parses the string.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherZuDurchsuchendesObjekt
        Dim fileStream As System.IO.FileStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing
        Try
            fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            streamReader = New System.IO.StreamReader(fileStream)
            Dim xmlString As String = (streamReader.ReadToEnd)
            streamReader.Close()
            fileStream.Close()

            Return nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenAuswahl_ermaechtigungengerichtsvollzieherZuDurchsuchendesObjekt.Deserialize(xmlString)
        Finally
            ' These Dispose calls only take effect when an exception skipped the Close calls
            ' above.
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
    Private mzuDurchsuchendesObjektoertlichkeit As CodeGDSAnschriftstyp

    ''' <remarks/>
    Private mbetroffenePerson As TypeGDSRefRollennummer

    ''' <remarks/>
    Private manordnungdurchfuehrungGemaess758aAbs4ZPO As Boolean

    ''' <remarks/>
    Private _shouldSerializeanordnungdurchfuehrungGemaess758aAbs4ZPO As Boolean

    ''' <summary>
    ''' Both flags start as True through their fields, leaving the companion flags False. Because
    ''' XmlSerializer runs this constructor when reading, a missing flag element reads back as True.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.mermaechtigunggerichtsvollzieher = true
        Me.manordnungdurchfuehrungGemaess758aAbs4ZPO = true
    End Sub


    ''' <remarks/>
    Private Shared _serializerXml As XmlSerializer
End Class
