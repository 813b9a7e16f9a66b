' Maps one XML message in the xjustiz namespace to objects and back with XmlSerializer. The
' message class fixes the root element and holds a header, base data, document objects and the
' fachdaten part, which in turn holds the bank-details part shown below. Each of the three classes
' carries the same helpers: a serializer built on first use and shared per class, Serialize to an
' indented string, Deserialize from a string or stream, and SaveToFile/LoadFromFile, which go
' through those string methods. ShouldSerialize functions, matched to properties by name, decide
' which elements are left out. The Try-style overloads catch any exception and report it through a
' ByRef argument and a Boolean result instead of throwing.
Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' XmlRoot makes this class the top-level element: its name and namespace must match on reading,
''' and IsNullable false means a Nothing message is not written as an xsi:nil element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de"),  _
 System.Xml.Serialization.XmlRootAttribute("nachricht.zvstr.vollstreckungsauftrag.2600003", [Namespace]:="http://www.xjustiz.de", IsNullable:=false),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003
    
    ''' <summary>
    ''' All four parts start as Nothing, and each is left out of the output while it stays Nothing
    ''' through the ShouldSerialize functions below.
    ''' </summary>
    Private mnachrichtenkopf As TypeGDSNachrichtenkopf
    
    Private mgrunddaten As TypeGDSGrunddaten
    
    Private mschriftgutobjekte As TypeGDSSchriftgutobjekte
    
    Private mfachdaten As nachrichtzvstrvollstreckungsauftrag2600003Fachdaten
    
    Public Property nachrichtenkopf() As TypeGDSNachrichtenkopf
        Get
            Return Me.mnachrichtenkopf
        End Get
        Set
            Me.mnachrichtenkopf = value
        End Set
    End Property
    
    Public Property grunddaten() As TypeGDSGrunddaten
        Get
            Return Me.mgrunddaten
        End Get
        Set
            Me.mgrunddaten = value
        End Set
    End Property
    
    Public Property schriftgutobjekte() As TypeGDSSchriftgutobjekte
        Get
            Return Me.mschriftgutobjekte
        End Get
        Set
            Me.mschriftgutobjekte = value
        End Set
    End Property
    
    Public Property fachdaten() As nachrichtzvstrvollstreckungsauftrag2600003Fachdaten
        Get
            Return Me.mfachdaten
        End Get
        Set
            Me.mfachdaten = value
        End Set
    End Property
    
    ''' <summary>
    ''' The field is written as the xsi:schemaLocation attribute, pairing the namespace with the
    ''' schema file. A message read from XML without this attribute keeps this initial value,
    ''' because the object is constructed before its members are filled.
    ''' </summary>
    <XmlAttribute(AttributeName:="schemaLocation", [Namespace]:="http://www.w3.org/2001/XMLSchema-instance")> _
    Public SchemaLocation As String = "http://www.xjustiz.de xjustiz_2600_zwangsvollstreckung_3_4.xsd"
    
#Region "Serialize/Deserialize"
    ' nachrichtzvstrvollstreckungsauftrag2600003
    
    Private Shared _serializerXml As XmlSerializer
    
    ''' <summary>
    ''' The serializer is built on the first call and then reused by every instance and every static
    ''' helper of this class, because building an XmlSerializer is costly.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer finds a function named ShouldSerialize plus a property name by convention and
    ''' skips that element when it returns False. Renaming a property without renaming its function
    ''' silently drops this check.
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtenkopf() As Boolean
        Return Not(Equals(Me.mnachrichtenkopf, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializegrunddaten() As Boolean
        Return Not(Equals(Me.mgrunddaten, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeschriftgutobjekte() As Boolean
        Return Not(Equals(Me.mschriftgutobjekte, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializefachdaten() As Boolean
        Return Not(Equals(Me.mfachdaten, Nothing))
    End Function
    
    ''' <summary>
    ''' Serializes through a MemoryStream rather than a StringWriter, so the writer's own encoding
    ''' settings apply; the returned string starts with the XML declaration.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim OutString As String
        Dim SReader As StreamReader = Nothing
        Dim SWriter As MemoryStream = Nothing
        Dim XWriter As XmlWriter

        Try
            SWriter = New MemoryStream()

            ' Two-space indentation and NewLineOnAttributes put the namespace and schemaLocation
            ' attributes of the root element on separate lines.
            Dim XmlWriterSettings As New XmlWriterSettings()
            XmlWriterSettings.Indent = True
            XmlWriterSettings.IndentChars = "  "
            XmlWriterSettings.NewLineOnAttributes = True

            XWriter = XmlWriter.Create(SWriter, XmlWriterSettings)

            ' After writing, the stream position is at the end; without the Seek back to 0,
            ' ReadToEnd would return an empty string.
            SerializerXml.Serialize(XWriter, Me)
            SWriter.Seek(0, SeekOrigin.Begin)

            ' The StreamReader's byte-order-mark detection consumes any preamble the writer
            ' emitted, so it does not end up at the start of the string.
            SReader = New StreamReader(SWriter)

            OutString = SReader.ReadToEnd()

        Finally
            ' Disposing the reader also closes the MemoryStream under it; the second Dispose on
            ' the stream then has no effect.
            If ReferenceEquals(SReader, Nothing) = False Then
                SReader.Dispose()
            End If
            If ReferenceEquals(SWriter, Nothing) = False Then
                SWriter.Dispose()
            End If
        End Try

        ' Reached only when serialization succeeded; any exception from the serializer passes to
        ' the caller after the Finally block has run.
        Return OutString
    End Function

    ''' <summary>
    ''' Try-style form: obj and exception are reset first, so on failure obj is Nothing and
    ''' exception holds the caught error, and on success exception stays Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003, ByRef exception As [Exception]) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrvollstreckungsauftrag2600003.Deserialize(input)
            Return True
        Catch ex As [Exception]
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003) As Boolean
        ' Passing Nothing to the ByRef parameter binds it to a temporary, so the caught exception
        ' is discarded and only the Boolean reports failure.
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Parses a complete XML document held in a string; a Nothing input makes the StringReader
    ''' constructor throw, and malformed XML or a wrong root element throws
    ''' InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrvollstreckungsauftrag2600003
        Dim SReader As StringReader = Nothing

        Try
            SReader = New StringReader(input)
            ' The root element must carry this class's element name and namespace, otherwise
            ' XmlSerializer rejects the document instead of returning a partly filled object.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(SReader)), nachrichtzvstrvollstreckungsauftrag2600003)
        Finally
            If ReferenceEquals(SReader, Nothing) = False Then
                SReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position and leaves it open, so the caller keeps ownership
    ''' and must close it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrvollstreckungsauftrag2600003
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrvollstreckungsauftrag2600003)
    End Function

    ''' <summary>
    ''' Wraps the throwing SaveToFile and turns any failure, from serializing or from file access,
    ''' into False plus the exception.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As [Exception]) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As [Exception]
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Serialize runs before the file is opened, so a serialization error leaves an existing file
    ''' unchanged.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim SWriter As StreamWriter = Nothing

        Try
            Dim xmlString As String = Serialize()
            Dim file As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file or truncates an existing one and writes UTF-8.
            SWriter = file.CreateText()
            ' WriteLine adds a line break after the closing root tag; readers that parse the XML
            ' ignore it as trailing whitespace.
            SWriter.WriteLine(xmlString)
            SWriter.Close()
        Finally
            If ReferenceEquals(SWriter, Nothing) = False Then
                SWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same contract as the Try-style Deserialize: obj is Nothing and exception is set whenever the
    ''' file cannot be opened, read or parsed.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003, ByRef exception As [Exception]) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrvollstreckungsauftrag2600003.LoadFromFile(fileName)
            Return True
        Catch ex As [Exception]
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003) As Boolean
        ' The exception is discarded here; callers that need the reason must use the
        ' three-argument overload.
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Reads the whole file into a string and hands it to Deserialize(String), so the file's text
    ''' encoding is chosen by the StreamReader and not by the XML declaration.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003
        Dim SFStream As FileStream = Nothing
        Dim SFReader As StreamReader = Nothing

        Try
            ' FileMode.Open requires the file to exist, so a missing file throws
            ' FileNotFoundException rather than creating an empty one.
            SFStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            SFReader = New StreamReader(SFStream)

            Dim xml As String = SFReader.ReadToEnd()

            ' Both are closed before parsing, which releases the file handle before
            ' deserialization starts; the Finally block repeats this only to cover a failure
            ' during reading.
            SFReader.Close()
            SFStream.Close()


            Return CType(Deserialize(xml), nachrichtzvstrvollstreckungsauftrag2600003)
        Finally
            If ReferenceEquals(SFStream, Nothing) = False Then
                SFStream.Dispose()
            End If
            If ReferenceEquals(SFReader, Nothing) = False Then
                SFReader.Dispose()
            End If
        End Try
    End Function

#End Region
    
End Class

''' <summary>
''' The fachdaten part has no XmlRoot of its own; inside the message it is written as the fachdaten
''' element, and its own Serialize writes it as a separate document without the message's root and
''' schemaLocation attribute.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de"),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003Fachdaten
    
    ''' <summary>
    ''' Each of these flags starts False and becomes True when the matching setter runs, including
    ''' when XmlSerializer assigns the value while reading.
    ''' </summary>
    Private _shouldSerializeweitereVollstreckungstitelGemaessAnlage As Boolean
    
    Private _shouldSerializeweitereSchuldnerGemaessAnlage As Boolean
    
    Private _shouldSerializeweitereGlaeubigerGemaessAnlage As Boolean
    
    ''' <summary>
    ''' Read by ShouldSerializeantragsdatum. Because XmlSerializer calls the setter while reading, a
    ''' date that was present in loaded XML is written again on the next Serialize.
    ''' </summary>
    Private _shouldSerializeantragsdatum As Boolean
    
    ''' <summary>
    ''' Array fields have no ShouldSerialize function: a Nothing array writes no element, and each
    ''' item is written as one repeated element with no wrapping element.
    ''' </summary>
    Private mbeteiligterzusatz() As TypeZVSTRBeteiligterZusatz
    
    Private mantragsort As String
    
    ''' <summary>
    ''' Holds Date.MinValue until set; only the flag above tells a real value from this default.
    ''' </summary>
    Private mantragsdatum As Date
    
    Private mangabenZumSchuldner As TypeGDSRefRollennummer
    
    Private mkontaktdatenauftraggeber() As TypeGDSRefRollennummer
    
    Private mangabenBankverbindung As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindung
    
    ''' <summary>
    ''' These three flags start as True, so a new instance writes true for each, and XML that omits
    ''' one of these elements leaves it True after reading.
    ''' </summary>
    Private mweitereGlaeubigerGemaessAnlage As Boolean = True
    
    Private mweitereSchuldnerGemaessAnlage As Boolean = True
    
    Private mvollstreckungstitel() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenVollstreckungstitel
    
    Private mweitereVollstreckungstitelGemaessAnlage As Boolean = True
    
    Private mforderungsaufstellung As nachrichtzvstrvollstreckungsauftrag2600003FachdatenForderungsaufstellung
    
    Private mauswahl_elektronischUebermittelteAntraege As TypeZVSTRElektronischUebermittelteAntraege
    
    Private msendungsdatenweitereAnlagen() As TypeZVSTRAnlagen
    
    Private mversicherung As nachrichtzvstrvollstreckungsauftrag2600003FachdatenVersicherung
    
    Private mauftraege As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraege
    
    Private mreihenfolgeDerAuftraege As nachrichtzvstrvollstreckungsauftrag2600003FachdatenReihenfolgeDerAuftraege
    
    Private mhinweiseVorgabenAnGerichtsvollzieher As nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieher
    
    ''' <summary>
    ''' XmlElement gives the dotted element name and, on an array, turns each item into a sibling
    ''' element instead of nesting them in a container.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("beteiligter.zusatz")>  _
    Public Property beteiligterzusatz() As TypeZVSTRBeteiligterZusatz()
        Get
            Return Me.mbeteiligterzusatz
        End Get
        Set
            Me.mbeteiligterzusatz = value
        End Set
    End Property
    
    ''' <summary>
    ''' An empty string is treated like Nothing and omitted, so saving "" and loading it again
    ''' yields Nothing.
    ''' </summary>
    Public Property antragsort() As String
        Get
            Return Me.mantragsort
        End Get
        Set
            Me.mantragsort = value
        End Set
    End Property
    
    ''' <summary>
    ''' DataType date writes only the calendar date, so any time of day is dropped and reads back as
    ''' midnight.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(DataType:="date")>  _
    Public Property antragsdatum() As Date
        Get
            Return Me.mantragsdatum
        End Get
        Set
            Me.mantragsdatum = value
            ' Marks the date as set so that it is written from now on; assigning Date.MinValue
            ' explicitly also sets the flag and writes that value.
            Me._shouldSerializeantragsdatum = true
        End Set
    End Property
    
    Public Property angabenZumSchuldner() As TypeGDSRefRollennummer
        Get
            Return Me.mangabenZumSchuldner
        End Get
        Set
            Me.mangabenZumSchuldner = value
        End Set
    End Property
    
    ''' <summary>
    ''' Same referenced type as angabenZumSchuldner, but repeated: each array item becomes one
    ''' kontaktdaten.auftraggeber element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("kontaktdaten.auftraggeber")>  _
    Public Property kontaktdatenauftraggeber() As TypeGDSRefRollennummer()
        Get
            Return Me.mkontaktdatenauftraggeber
        End Get
        Set
            Me.mkontaktdatenauftraggeber = value
        End Set
    End Property
    
    Public Property angabenBankverbindung() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindung
        Get
            Return Me.mangabenBankverbindung
        End Get
        Set
            Me.mangabenBankverbindung = value
        End Set
    End Property
    
    Public Property weitereGlaeubigerGemaessAnlage() As Boolean
        Get
            Return Me.mweitereGlaeubigerGemaessAnlage
        End Get
        Set
            Me.mweitereGlaeubigerGemaessAnlage = value
            ' Setting the property also sets its flag; the element itself is written as described
            ' at ShouldSerializeweitereGlaeubigerGemaessAnlage.
            Me._shouldSerializeweitereGlaeubigerGemaessAnlage = true
        End Set
    End Property
    
    Public Property weitereSchuldnerGemaessAnlage() As Boolean
        Get
            Return Me.mweitereSchuldnerGemaessAnlage
        End Get
        Set
            Me.mweitereSchuldnerGemaessAnlage = value
            Me._shouldSerializeweitereSchuldnerGemaessAnlage = true
        End Set
    End Property
    
    ''' <summary>
    ''' One vollstreckungstitel element per array item, in array order; Nothing writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("vollstreckungstitel")>  _
    Public Property vollstreckungstitel() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenVollstreckungstitel()
        Get
            Return Me.mvollstreckungstitel
        End Get
        Set
            Me.mvollstreckungstitel = value
        End Set
    End Property
    
    Public Property weitereVollstreckungstitelGemaessAnlage() As Boolean
        Get
            Return Me.mweitereVollstreckungstitelGemaessAnlage
        End Get
        Set
            Me.mweitereVollstreckungstitelGemaessAnlage = value
            Me._shouldSerializeweitereVollstreckungstitelGemaessAnlage = true
        End Set
    End Property
    
    Public Property forderungsaufstellung() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenForderungsaufstellung
        Get
            Return Me.mforderungsaufstellung
        End Get
        Set
            Me.mforderungsaufstellung = value
        End Set
    End Property
    
    Public Property auswahl_elektronischUebermittelteAntraege() As TypeZVSTRElektronischUebermittelteAntraege
        Get
            Return Me.mauswahl_elektronischUebermittelteAntraege
        End Get
        Set
            Me.mauswahl_elektronischUebermittelteAntraege = value
        End Set
    End Property
    
    ''' <summary>
    ''' One sendungsdaten.weitereAnlagen element per item, with no wrapping element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("sendungsdaten.weitereAnlagen")>  _
    Public Property sendungsdatenweitereAnlagen() As TypeZVSTRAnlagen()
        Get
            Return Me.msendungsdatenweitereAnlagen
        End Get
        Set
            Me.msendungsdatenweitereAnlagen = value
        End Set
    End Property
    
    Public Property versicherung() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenVersicherung
        Get
            Return Me.mversicherung
        End Get
        Set
            Me.mversicherung = value
        End Set
    End Property
    
    Public Property auftraege() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraege
        Get
            Return Me.mauftraege
        End Get
        Set
            Me.mauftraege = value
        End Set
    End Property
    
    Public Property reihenfolgeDerAuftraege() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenReihenfolgeDerAuftraege
        Get
            Return Me.mreihenfolgeDerAuftraege
        End Get
        Set
            Me.mreihenfolgeDerAuftraege = value
        End Set
    End Property
    
    Public Property hinweiseVorgabenAnGerichtsvollzieher() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieher
        Get
            Return Me.mhinweiseVorgabenAnGerichtsvollzieher
        End Get
        Set
            Me.mhinweiseVorgabenAnGerichtsvollzieher = value
        End Set
    End Property

#Region "Serialize/Deserialize"
    ' nachrichtzvstrvollstreckungsauftrag2600003Fachdaten

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' A separate cache from the message class, since this serializer maps this type as its own
    ''' top-level element.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003Fachdaten))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' The field is a Date and is never Nothing, so the flag kept by the setter decides instead.
    ''' An antragsdatum that was never set is left out rather than written as Date.MinValue.
    ''' </summary>
    Public Overridable Function ShouldSerializeantragsdatum() As Boolean
        Return Me._shouldSerializeantragsdatum
    End Function

    ''' <summary>
    ''' A boxed Boolean is never Nothing. This element is always written, as
    ''' true or false.
    ''' </summary>
    Public Overridable Function ShouldSerializeweitereGlaeubigerGemaessAnlage() As Boolean
        Return Not(Equals(Me.mweitereGlaeubigerGemaessAnlage, Nothing))
    End Function

    ''' <summary>
    ''' Same rule as weitereGlaeubigerGemaessAnlage: the boxed Boolean never equals Nothing, so this
    ''' element is written on every Serialize.
    ''' </summary>
    Public Overridable Function ShouldSerializeweitereSchuldnerGemaessAnlage() As Boolean
        Return Not(Equals(Me.mweitereSchuldnerGemaessAnlage, Nothing))
    End Function

    ''' <summary>
    ''' Also always written; an instance that never set it writes its initial value true.
    ''' </summary>
    Public Overridable Function ShouldSerializeweitereVollstreckungstitelGemaessAnlage() As Boolean
        Return Not(Equals(Me.mweitereVollstreckungstitelGemaessAnlage, Nothing))
    End Function

    ''' <summary>
    ''' The reference-type parts from here on follow the usual rule: left out while the field is
    ''' Nothing, written once assigned.
    ''' </summary>
    Public Overridable Function ShouldSerializeangabenZumSchuldner() As Boolean
        Return Not(Equals(Me.mangabenZumSchuldner, Nothing))
    End Function

    Public Overridable Function ShouldSerializeangabenBankverbindung() As Boolean
        Return Not(Equals(Me.mangabenBankverbindung, Nothing))
    End Function

    Public Overridable Function ShouldSerializeforderungsaufstellung() As Boolean
        Return Not(Equals(Me.mforderungsaufstellung, Nothing))
    End Function

    Public Overridable Function ShouldSerializeauswahl_elektronischUebermittelteAntraege() As Boolean
        Return Not(Equals(Me.mauswahl_elektronischUebermittelteAntraege, Nothing))
    End Function

    Public Overridable Function ShouldSerializeversicherung() As Boolean
        Return Not(Equals(Me.mversicherung, Nothing))
    End Function

    Public Overridable Function ShouldSerializeauftraege() As Boolean
        Return Not(Equals(Me.mauftraege, Nothing))
    End Function

    Public Overridable Function ShouldSerializereihenfolgeDerAuftraege() As Boolean
        Return Not(Equals(Me.mreihenfolgeDerAuftraege, Nothing))
    End Function

    Public Overridable Function ShouldSerializehinweiseVorgabenAnGerichtsvollzieher() As Boolean
        Return Not(Equals(Me.mhinweiseVorgabenAnGerichtsvollzieher, Nothing))
    End Function

    ''' <summary>
    ''' Goes through the property getter, so both Nothing and an empty string leave the element out.
    ''' </summary>
    Public Overridable Function ShouldSerializeantragsort() As Boolean
        Return Not (String.IsNullOrEmpty(Me.antragsort))
    End Function

    ''' <summary>
    ''' Serializes this part by itself with the same indented settings and stream handling as the
    ''' message's Serialize.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim OutString As String
        Dim SReader As StreamReader = Nothing
        Dim SWriter As MemoryStream = Nothing
        Dim XWriter As XmlWriter

        Try
            SWriter = New MemoryStream()

            Dim XmlWriterSettings As New XmlWriterSettings()
            XmlWriterSettings.Indent = True
            XmlWriterSettings.IndentChars = "  "
            XmlWriterSettings.NewLineOnAttributes = True

            XWriter = XmlWriter.Create(SWriter, XmlWriterSettings)

            SerializerXml.Serialize(XWriter, Me)
            ' Rewinding is needed before reading back what the serializer wrote, as in the message
            ' class.
            SWriter.Seek(0, SeekOrigin.Begin)

            SReader = New StreamReader(SWriter)

            OutString = SReader.ReadToEnd()

        Finally
            If ReferenceEquals(SReader, Nothing) = False Then
                SReader.Dispose()
            End If
            If ReferenceEquals(SWriter, Nothing) = False Then
                SWriter.Dispose()
            End If
        End Try

        Return OutString
    End Function

    ''' <summary>
    ''' Failure returns False with obj set to Nothing and the caught exception in the ByRef
    ''' argument.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003Fachdaten, ByRef exception As [Exception]) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrvollstreckungsauftrag2600003Fachdaten.Deserialize(input)
            Return True
        Catch ex As [Exception]
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003Fachdaten) As Boolean
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Expects this part as the document's root element, as produced by this class's own Serialize,
    ''' not as nested inside a whole message.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrvollstreckungsauftrag2600003Fachdaten
        Dim SReader As StringReader = Nothing

        Try
            SReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(SReader)), nachrichtzvstrvollstreckungsauftrag2600003Fachdaten)
        Finally
            If ReferenceEquals(SReader, Nothing) = False Then
                SReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Does not close or rewind the stream; the caller keeps ownership.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrvollstreckungsauftrag2600003Fachdaten
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrvollstreckungsauftrag2600003Fachdaten)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As [Exception]) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As [Exception]
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Serializes first, then creates or overwrites the file, so a failure in Serialize leaves the
    ''' target file unchanged.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim SWriter As StreamWriter = Nothing

        Try
            Dim xmlString As String = Serialize()
            Dim file As FileInfo = New FileInfo(fileName)
            SWriter = file.CreateText()
            SWriter.WriteLine(xmlString)
            SWriter.Close()
        Finally
            If ReferenceEquals(SWriter, Nothing) = False Then
                SWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Any exception from opening, reading or parsing the file is returned through the ByRef
    ''' argument instead of being thrown.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003Fachdaten, ByRef exception As [Exception]) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrvollstreckungsauftrag2600003Fachdaten.LoadFromFile(fileName)
            Return True
        Catch ex As [Exception]
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003Fachdaten) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003Fachdaten
        Dim SFStream As FileStream = Nothing
        Dim SFReader As StreamReader = Nothing

        Try
            ' Opens read-only with FileMode.Open; a missing file throws before anything is read.
            SFStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            SFReader = New StreamReader(SFStream)

            Dim xml As String = SFReader.ReadToEnd()

            SFReader.Close()
            SFStream.Close()


            ' Parsing happens after the file is closed, so a parse error never leaves the file
            ' handle open.
            Return CType(Deserialize(xml), nachrichtzvstrvollstreckungsauftrag2600003Fachdaten)
        Finally
            If ReferenceEquals(SFStream, Nothing) = False Then
                SFStream.Dispose()
            End If
            If ReferenceEquals(SFReader, Nothing) = False Then
                SFReader.Dispose()
            End If
        End Try
    End Function

#End Region

End Class

''' <summary>
''' Bank-details part of fachdaten, with the same helper set; it is written only when
''' fachdaten.angabenBankverbindung is not Nothing.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de"),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindung
    
    ''' <summary>
    ''' Both fields are Nothing by default and each is omitted while it stays Nothing.
    ''' </summary>
    Private mauswahl_sepaLastschriftmandatbefreiungGerichtsvollzieherkosten As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungAuswahl_sepaLastschriftmandatbefreiungGerichtsvollzieherkosten
    
    Private mbankverbindung As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungBankverbindung
    
    ''' <summary>
    ''' The XmlElement attribute supplies the dotted element name, which cannot be a Visual Basic
    ''' property name.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("auswahl_sepaLastschriftmandat.befreiungGerichtsvollzieherkosten")>  _
    Public Property auswahl_sepaLastschriftmandatbefreiungGerichtsvollzieherkosten() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungAuswahl_sepaLastschriftmandatbefreiungGerichtsvollzieherkosten
        Get
            Return Me.mauswahl_sepaLastschriftmandatbefreiungGerichtsvollzieherkosten
        End Get
        Set
            Me.mauswahl_sepaLastschriftmandatbefreiungGerichtsvollzieherkosten = value
        End Set
    End Property
    
    Public Property bankverbindung() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungBankverbindung
        Get
            Return Me.mbankverbindung
        End Get
        Set
            Me.mbankverbindung = value
        End Set
    End Property

#Region "Serialize/Deserialize"
    ' nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindung

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Its own cached serializer, built on first use and shared by all instances of this class.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindung))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Found by name through the XmlSerializer convention; False keeps the auswahl element out of
    ''' the output.
    ''' </summary>
    Public Overridable Function ShouldSerializeauswahl_sepaLastschriftmandatbefreiungGerichtsvollzieherkosten() As Boolean
        Return Not(Equals(Me.mauswahl_sepaLastschriftmandatbefreiungGerichtsvollzieherkosten, Nothing))
    End Function

    Public Overridable Function ShouldSerializebankverbindung() As Boolean
        Return Not(Equals(Me.mbankverbindung, Nothing))
    End Function

    ''' <summary>
    ''' Writes this part alone as an indented document, using the same stream steps as the other two
    ''' classes.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim OutString As String
        Dim SReader As StreamReader = Nothing
        Dim SWriter As MemoryStream = Nothing
        Dim XWriter As XmlWriter

        Try
            SWriter = New MemoryStream()

            Dim XmlWriterSettings As New XmlWriterSettings()
            XmlWriterSettings.Indent = True
            XmlWriterSettings.IndentChars = "  "
            XmlWriterSettings.NewLineOnAttributes = True

            XWriter = XmlWriter.Create(SWriter, XmlWriterSettings)

            SerializerXml.Serialize(XWriter, Me)
            ' Without this Seek the reader would start at the end of the written data and return
            ' an empty string.
            SWriter.Seek(0, SeekOrigin.Begin)

            SReader = New StreamReader(SWriter)

            OutString = SReader.ReadToEnd()

        Finally
            If ReferenceEquals(SReader, Nothing) = False Then
                SReader.Dispose()
            End If
            If ReferenceEquals(SWriter, Nothing) = False Then
                SWriter.Dispose()
            End If
        End Try

        Return OutString
    End Function

    ''' <summary>
    ''' Reports failure through the Boolean and the ByRef exception; obj is Nothing whenever False
    ''' is returned.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindung, ByRef exception As [Exception]) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindung.Deserialize(input)
            Return True
        Catch ex As [Exception]
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindung) As Boolean
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' The string must hold this part as its root element; anything else makes the serializer
    ''' throw.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindung
        Dim SReader As StringReader = Nothing

        Try
            SReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(SReader)), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindung)
        Finally
            If ReferenceEquals(SReader, Nothing) = False Then
                SReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the current stream position and leaves the stream open for the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindung
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindung)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As [Exception]) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As [Exception]
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the serialized text as UTF-8, replacing any existing file content.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim SWriter As StreamWriter = Nothing

        Try
            Dim xmlString As String = Serialize()
            Dim file As FileInfo = New FileInfo(fileName)
            SWriter = file.CreateText()
            SWriter.WriteLine(xmlString)
            SWriter.Close()
        Finally
            If ReferenceEquals(SWriter, Nothing) = False Then
                SWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Catches every exception from LoadFromFile(String) and returns it through the ByRef argument.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindung, ByRef exception As [Exception]) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindung.LoadFromFile(fileName)
            Return True
        Catch ex As [Exception]
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindung) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Loads the whole file as text and parses it with Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindung
        Dim SFStream As FileStream = Nothing
        Dim SFReader As StreamReader = Nothing

        Try
            SFStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            SFReader = New StreamReader(SFStream)

            ' The entire file is held in memory as a string before parsing, so very large files
            ' cost their full size in memory.
            Dim xml As String = SFReader.ReadToEnd()

            SFReader.Close()
            SFStream.Close()


            Return CType(Deserialize(xml), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindung)
        Finally
            If ReferenceEquals(SFStream, Nothing) = False Then
                SFStream.Dispose()
            End If
            If ReferenceEquals(SFReader, Nothing) = False Then
                SFReader.Dispose()
            End If
        End Try
    End Function

#End Region

End Class
