' Holds the antragsdaten part of fachdaten: scalar values (antragsort, antragsdatum,
' vorpfaendung), single nested parts and three arrays written as repeated elements. The
' constructor gives vorpfaendung a default of True. A group of ShouldSerialize methods decides
' which elements the serializer writes: reference-type parts are left out while Nothing,
' antragsort is left out while Nothing or empty, and the two value-type properties are always
' written. String, file and stream conversion works as in the other classes, through one lazily
' built shared serializer, with Boolean overloads reporting failures through a ByRef exception.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml.Serialization

<Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 DesignerCategory("code"),
 XmlType(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdaten

    Private _shouldSerializevorpfaendung As Boolean

    Private _shouldSerializeantragsdatum As Boolean

    Private mantragsort As String

    ''' <summary>
    ''' As a Date value type this is never Nothing; until the property is set it holds
    ''' Date.MinValue.
    ''' </summary>
    Private mantragsdatum As Date

    Private mauswahl_gerichtskostenVollstreckung As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckung

    Private mangabenZumSchuldner As TypeGDSRefRollennummer

    ''' <summary>
    ''' Starts as True through the constructor, not as the Boolean default False.
    ''' </summary>
    Private mvorpfaendung As Boolean

    Private mkontaktdatenantragsteller As TypeGDSRefRollennummer()

    Private mzusaetzlicheAntraege As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraege()

    Private mforderungsaufstellungen As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenForderungsaufstellungen

    Private mauswahl_elektronischUebermittelteAntraege As TypeZVSTRElektronischUebermittelteAntraege

    Private msendungsdatenweitereAnlagen As TypeZVSTRAnlagen()

    Private mversicherung As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' The serializer creates objects through this constructor before reading elements, so a
    ''' document without a vorpfaendung element also yields True.
    ''' </summary>
    Public Sub New()
        mvorpfaendung = True
    End Sub

    Public Property antragsort As String
        Get
            Return mantragsort
        End Get
        Set(value As String)
            mantragsort = value
        End Set
    End Property

    ''' <summary>
    ''' DataType date makes the serializer write only the calendar part in year-month-day form and
    ''' drop any time of day; reading such an element gives a Date at midnight.
    ''' </summary>
    <XmlElement(DataType:="date")>
    Public Property antragsdatum As Date
        Get
            Return mantragsdatum
        End Get
        Set(value As Date)
            mantragsdatum = value
            _shouldSerializeantragsdatum = True
        End Set
    End Property

    Public Property auswahl_gerichtskostenVollstreckung As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckung
        Get
            Return mauswahl_gerichtskostenVollstreckung
        End Get
        Set(value As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckung)
            mauswahl_gerichtskostenVollstreckung = value
        End Set
    End Property

    Public Property angabenZumSchuldner As TypeGDSRefRollennummer
        Get
            Return mangabenZumSchuldner
        End Get
        Set(value As TypeGDSRefRollennummer)
            mangabenZumSchuldner = value
        End Set
    End Property

    Public Property vorpfaendung As Boolean
        Get
            Return mvorpfaendung
        End Get
        Set(value As Boolean)
            mvorpfaendung = value
            _shouldSerializevorpfaendung = True
        End Set
    End Property

    ''' <summary>
    ''' Each entry becomes its own kontaktdaten.antragsteller element directly inside antragsdaten;
    ''' an array that is Nothing or empty writes none.
    ''' </summary>
    <XmlElement("kontaktdaten.antragsteller")>
    Public Property kontaktdatenantragsteller As TypeGDSRefRollennummer()
        Get
            Return mkontaktdatenantragsteller
        End Get
        Set(value As TypeGDSRefRollennummer())
            mkontaktdatenantragsteller = value
        End Set
    End Property

    ''' <summary>
    ''' Written as repeated zusaetzlicheAntraege elements, one per array entry, without a wrapping
    ''' element.
    ''' </summary>
    <XmlElement("zusaetzlicheAntraege")>
    Public Property zusaetzlicheAntraege As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraege()
        Get
            Return mzusaetzlicheAntraege
        End Get
        Set(value As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraege())
            mzusaetzlicheAntraege = value
        End Set
    End Property

    Public Property forderungsaufstellungen As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenForderungsaufstellungen
        Get
            Return mforderungsaufstellungen
        End Get
        Set(value As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenForderungsaufstellungen)
            mforderungsaufstellungen = value
        End Set
    End Property

    Public Property auswahl_elektronischUebermittelteAntraege As TypeZVSTRElektronischUebermittelteAntraege
        Get
            Return mauswahl_elektronischUebermittelteAntraege
        End Get
        Set(value As TypeZVSTRElektronischUebermittelteAntraege)
            mauswahl_elektronischUebermittelteAntraege = value
        End Set
    End Property

    ''' <summary>
    ''' The element name sendungsdaten.weitereAnlagen differs from the property name, which has no
    ''' dot, and each entry is its own element.
    ''' </summary>
    <XmlElement("sendungsdaten.weitereAnlagen")>
    Public Property sendungsdatenweitereAnlagen As TypeZVSTRAnlagen()
        Get
            Return msendungsdatenweitereAnlagen
        End Get
        Set(value As TypeZVSTRAnlagen())
            msendungsdatenweitereAnlagen = value
        End Set
    End Property

    Public Property versicherung As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung
        Get
            Return mversicherung
        End Get
        Set(value As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung)
            mversicherung = value
        End Set
    End Property

    ''' <summary>
    ''' Created only while the shared field is still Nothing, and reused for every later conversion
    ''' of this class.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdaten))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Object.Equals receives a boxed Date, which is never Nothing, so this returns True for every
    ''' value. An antragsdatum that was never set is therefore written as Date.MinValue.
    ''' </summary>
    Public Overridable Function ShouldSerializeantragsdatum() As Boolean
        Return Not Object.Equals(mantragsdatum, Nothing)
    End Function

    ''' <summary>
    ''' Likewise, the boxed Boolean is never Nothing, so vorpfaendung is written for both True and
    ''' False; a new object writes true because of the constructor.
    ''' </summary>
    Public Overridable Function ShouldSerializevorpfaendung() As Boolean
        Return Not Object.Equals(mvorpfaendung, Nothing)
    End Function

    ''' <summary>
    ''' This method and the following three drop their element while the field is Nothing; a part
    ''' that is set but has no content is still written.
    ''' </summary>
    Public Overridable Function ShouldSerializeauswahl_gerichtskostenVollstreckung() As Boolean
        Return Not Object.Equals(mauswahl_gerichtskostenVollstreckung, Nothing)
    End Function

    Public Overridable Function ShouldSerializeangabenZumSchuldner() As Boolean
        Return Not Object.Equals(mangabenZumSchuldner, Nothing)
    End Function

    Public Overridable Function ShouldSerializeforderungsaufstellungen() As Boolean
        Return Not Object.Equals(mforderungsaufstellungen, Nothing)
    End Function

    Public Overridable Function ShouldSerializeauswahl_elektronischUebermittelteAntraege() As Boolean
        Return Not Object.Equals(mauswahl_elektronischUebermittelteAntraege, Nothing)
    End Function

    Public Overridable Function ShouldSerializeversicherung() As Boolean
        Return Not Object.Equals(mversicherung, Nothing)
    End Function

    ''' <summary>
    ''' Reads through the property rather than the field and treats Nothing and the empty string
    ''' alike, so antragsort = "" writes no element.
    ''' </summary>
    Public Overridable Function ShouldSerializeantragsort() As Boolean
        Return Not String.IsNullOrEmpty(antragsort)
    End Function

    ''' <summary>
    ''' Serializes this part alone into a memory buffer with two-space indentation and one attribute
    ''' per line, then returns the buffer's content as a string.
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
            ' Moves back to the first byte so ReadToEnd returns what the serializer wrote instead
            ' of nothing.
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
    ''' Starts by clearing obj and exception, so a failed parse leaves obj as Nothing, with the
    ''' exception thrown by Deserialize(String) stored for the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdaten, ByRef exception As System.Exception) As Boolean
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
    ''' Forwards to the three-argument overload and discards its exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Reads through an XmlReader over a StringReader. Nothing as input, malformed XML or a root
    ''' that does not map to this type throws rather than returning Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdaten
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdaten)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Leaves the stream open and reads from wherever it is currently positioned.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdaten
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdaten)
    End Function

    ''' <summary>
    ''' Catches every exception from SaveToFile(String) and returns False with the exception in the
    ''' ByRef parameter.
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
    ''' Serialization happens before CreateText, so an exception there leaves an existing file as it
    ''' was. Otherwise the file is created or overwritten with the XML followed by a line break.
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
    ''' Covers errors from opening and reading the file as well as from parsing; obj stays Nothing
    ''' in every failing case.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdaten, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Opens the file with FileMode.Open, so a missing file throws, then reads the whole text and
    ''' closes the file before Deserialize(String) parses it.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdaten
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
