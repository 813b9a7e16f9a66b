Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Xml
Imports System.IO

''' <summary>
''' Anonymous XML type, so in the schema it exists only inline inside its parent element. Four
''' Boolean fields start True and one String starts with a fixed order text, so a freshly
''' constructed instance already writes those five elements. Every other member starts as Nothing
''' and is left out of the output until it is assigned.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de"),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten
    
    ''' <summary>
    ''' There is one flag for each Gemäß-Anlage Boolean. Each flag is raised to True by its
    ''' property's setter, and nothing in this class lowers it again.
    ''' </summary>
    Private _shouldSerializeweitereDrittschuldnerGemaessAnlage As Boolean
    
    Private _shouldSerializeweitereVollstreckungstitelGemaessAnlage As Boolean
    
    Private _shouldSerializeweitereSchuldnerGemaessAnlage As Boolean
    
    Private _shouldSerializeweitereGlaeubigerGemaessAnlage As Boolean
    
    ''' <summary>
    ''' Starts True, so unless a caller assigns False the element is written as true.
    ''' </summary>
    Private mweitereGlaeubigerGemaessAnlage As Boolean = True
    
    ''' <summary>
    ''' Nothing means no bank link; ShouldSerializebankverbindungZumGlaeubiger then drops the
    ''' element.
    ''' </summary>
    Private mbankverbindungZumGlaeubiger As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenBankverbindungZumGlaeubiger
    
    Private mweitereSchuldnerGemaessAnlage As Boolean = True
    
    Private mentscheidungsumfang As CodeZVSTREntscheidungsumfangPfUEB
    
    ''' <summary>
    ''' When read, the array is rebuilt from however many vollstreckungstitel elements appear. When
    ''' no element appears, the field stays Nothing rather than becoming an empty array.
    ''' </summary>
    Private mvollstreckungstitel() As TypeZVSTRVollstreckungstitel
    
    Private mweitereVollstreckungstitelGemaessAnlage As Boolean = True
    
    Private mvomGerichtAuszufuellen As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellen
    
    Private mweitereAngabendrittschuldner() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenWeitereAngabendrittschuldner
    
    Private mweitereDrittschuldnerGemaessAnlage As Boolean = True
    
    Private manspruch() As TypeZVSTRAnspruchPfUEB
    
    ''' <summary>
    ''' Default order text. Every new instance carries it, including one that XmlSerializer creates
    ''' while reading. If the input lacks this element, the property therefore still holds this text
    ''' rather than Nothing. Assigning Nothing or an empty string is the only way to keep the
    ''' element out of the output.
    ''' </summary>
    Private manordnungNach829Abs1Und835Abs1ZPO As String = "Die Drittschuldner dürfen, soweit die Forderungen gepfändet sind, an die Schuldner nicht mehr zahlen; die Schuldner dürfen insoweit nicht über die Forderungen verfügen, sie insbesondere nicht einziehen. Im Anwendungsbereich des § 850c ZPO wird auf die Pfändungsfreigrenzenbekanntmachung in der jeweils geltenden Fassung Bezug genommen (§ 850c Absatz 5 Satz 3 ZPO)"
    
    Private mauswahl_anordnungdrittschuldner As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAuswahl_anordnungdrittschuldner
    
    Private manordnungengegenueberSchuldner() As TypeZVSTRAnordnungenGegenueberSchuldner
    
    Private mergaenzendeAntraege() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraege
    
    Private mangabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisse() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisse
    
    Private mzusaetzlicheAngabenFuerPfaendung850dZPO As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenZusaetzlicheAngabenFuerPfaendung850dZPO
    
    Private munterhaltsberechtigePersoneneigenesEinkommen() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommen
    
    Private manordnungNach850dZPO As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPO
    
    Private manordnungNach850cAbsatz6ZPO As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPO
    
    Private manordnungNach850fAbsatz2ZPO As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850fAbsatz2ZPO
    
    Private mvomGerichtAuszufuellenmodulT As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellenmodulT
    
    ''' <summary>
    ''' Shared by all instances of this class and filled lazily by SerializerXml; it starts as
    ''' Nothing.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' The setter stores the value and also raises _shouldSerializeweitereGlaeubigerGemaessAnlage.
    ''' </summary>
    Public Property weitereGlaeubigerGemaessAnlage() As Boolean
        Get
            Return Me.mweitereGlaeubigerGemaessAnlage
        End Get
        Set
            Me.mweitereGlaeubigerGemaessAnlage = value
            ' Raised on every assignment, even when the new value equals the old one; for example,
            ' setting True on a new instance still raises it.
            Me._shouldSerializeweitereGlaeubigerGemaessAnlage = true
        End Set
    End Property
    
    Public Property bankverbindungZumGlaeubiger() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenBankverbindungZumGlaeubiger
        Get
            Return Me.mbankverbindungZumGlaeubiger
        End Get
        Set
            Me.mbankverbindungZumGlaeubiger = value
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
    ''' ShouldSerializeentscheidungsumfang tests this with Is Nothing, so the type is a reference
    ''' type, and leaving it Nothing omits the element.
    ''' </summary>
    Public Property entscheidungsumfang() As CodeZVSTREntscheidungsumfangPfUEB
        Get
            Return Me.mentscheidungsumfang
        End Get
        Set
            Me.mentscheidungsumfang = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlElement on an array writes each entry as its own repeated vollstreckungstitel element
    ''' with no wrapping element. A Nothing array writes nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("vollstreckungstitel")> _
    Public Property vollstreckungstitel() As TypeZVSTRVollstreckungstitel()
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
    
    Public Property vomGerichtAuszufuellen() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellen
        Get
            Return Me.mvomGerichtAuszufuellen
        End Get
        Set
            Me.mvomGerichtAuszufuellen = value
        End Set
    End Property
    
    ''' <summary>
    ''' VB identifiers cannot contain dots, so the attribute maps the dotless property name onto the
    ''' element name weitereAngaben.drittschuldner. Each array entry becomes one sibling element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("weitereAngaben.drittschuldner")> _
    Public Property weitereAngabendrittschuldner() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenWeitereAngabendrittschuldner()
        Get
            Return Me.mweitereAngabendrittschuldner
        End Get
        Set
            Me.mweitereAngabendrittschuldner = value
        End Set
    End Property
    
    Public Property weitereDrittschuldnerGemaessAnlage() As Boolean
        Get
            Return Me.mweitereDrittschuldnerGemaessAnlage
        End Get
        Set
            Me.mweitereDrittschuldnerGemaessAnlage = value
            Me._shouldSerializeweitereDrittschuldnerGemaessAnlage = true
        End Set
    End Property
    
    ''' <summary>
    ''' Each claim becomes one repeated anspruch element, in array order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("anspruch")> _
    Public Property anspruch() As TypeZVSTRAnspruchPfUEB()
        Get
            Return Me.manspruch
        End Get
        Set
            Me.manspruch = value
        End Set
    End Property
    
    Public Property anordnungNach829Abs1Und835Abs1ZPO() As String
        Get
            Return Me.manordnungNach829Abs1Und835Abs1ZPO
        End Get
        Set
            Me.manordnungNach829Abs1Und835Abs1ZPO = value
        End Set
    End Property
    
    ''' <summary>
    ''' The element name keeps both the underscore and the dot, while the property drops only the
    ''' dot.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("auswahl_anordnung.drittschuldner")> _
    Public Property auswahl_anordnungdrittschuldner() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAuswahl_anordnungdrittschuldner
        Get
            Return Me.mauswahl_anordnungdrittschuldner
        End Get
        Set
            Me.mauswahl_anordnungdrittschuldner = value
        End Set
    End Property
    
    ''' <summary>
    ''' The same name mapping applies as for the other dotted array properties. If there are no
    ''' entries, assign Nothing or leave the property unset.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("anordnungen.gegenueberSchuldner")> _
    Public Property anordnungengegenueberSchuldner() As TypeZVSTRAnordnungenGegenueberSchuldner()
        Get
            Return Me.manordnungengegenueberSchuldner
        End Get
        Set
            Me.manordnungengegenueberSchuldner = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("ergaenzendeAntraege")> _
    Public Property ergaenzendeAntraege() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraege()
        Get
            Return Me.mergaenzendeAntraege
        End Get
        Set
            Me.mergaenzendeAntraege = value
        End Set
    End Property
    
    ''' <summary>
    ''' Holds a repeatable group of elements about the debtor's personal and economic circumstances.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("angabenSchuldner.persoenlicheWirtschaftlicheVerhaeltnisse")> _
    Public Property angabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisse() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisse()
        Get
            Return Me.mangabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisse
        End Get
        Set
            Me.mangabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisse = value
        End Set
    End Property
    
    Public Property zusaetzlicheAngabenFuerPfaendung850dZPO() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenZusaetzlicheAngabenFuerPfaendung850dZPO
        Get
            Return Me.mzusaetzlicheAngabenFuerPfaendung850dZPO
        End Get
        Set
            Me.mzusaetzlicheAngabenFuerPfaendung850dZPO = value
        End Set
    End Property
    
    ''' <summary>
    ''' The element name contains the word unterhaltsberechtige exactly as written, so any matching
    ''' input must use that spelling.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("unterhaltsberechtigePersonen.eigenesEinkommen")> _
    Public Property unterhaltsberechtigePersoneneigenesEinkommen() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommen()
        Get
            Return Me.munterhaltsberechtigePersoneneigenesEinkommen
        End Get
        Set
            Me.munterhaltsberechtigePersoneneigenesEinkommen = value
        End Set
    End Property
    
    Public Property anordnungNach850dZPO() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPO
        Get
            Return Me.manordnungNach850dZPO
        End Get
        Set
            Me.manordnungNach850dZPO = value
        End Set
    End Property
    
    Public Property anordnungNach850cAbsatz6ZPO() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPO
        Get
            Return Me.manordnungNach850cAbsatz6ZPO
        End Get
        Set
            Me.manordnungNach850cAbsatz6ZPO = value
        End Set
    End Property
    
    Public Property anordnungNach850fAbsatz2ZPO() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850fAbsatz2ZPO
        Get
            Return Me.manordnungNach850fAbsatz2ZPO
        End Get
        Set
            Me.manordnungNach850fAbsatz2ZPO = value
        End Set
    End Property
    
    ''' <summary>
    ''' This is separate from vomGerichtAuszufuellen above: it has its own element name, its own
    ''' type and its own ShouldSerialize check.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("vomGerichtAuszufuellen.modulT")> _
    Public Property vomGerichtAuszufuellenmodulT() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellenmodulT
        Get
            Return Me.mvomGerichtAuszufuellenmodulT
        End Get
        Set
            Me.mvomGerichtAuszufuellenmodulT = value
        End Set
    End Property
    
    ''' <summary>
    ''' Builds the serializer through XmlSerializerFactory on the first call and stores it in the
    ''' shared field. Later calls reuse it and skip the costly reflection over the type graph.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten._serializerXml Is Nothing) Then
                nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten))
            End If
            Return nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Object.Equals boxes the Boolean and compares it with a null reference, which never matches.
    ''' This therefore returns True for both values, so the element is always written; for example,
    ''' False produces a false element rather than no element.
    ''' </summary>
    Public Overridable Function ShouldSerializeweitereGlaeubigerGemaessAnlage() As Boolean
        Return Not Object.Equals(Me.mweitereGlaeubigerGemaessAnlage, Nothing)
    End Function
    
    ''' <summary>
    ''' Same comparison as above, so weitereSchuldnerGemaessAnlage is written whether it is True or
    ''' False.
    ''' </summary>
    Public Overridable Function ShouldSerializeweitereSchuldnerGemaessAnlage() As Boolean
        Return Not Object.Equals(Me.mweitereSchuldnerGemaessAnlage, Nothing)
    End Function
    
    ''' <summary>
    ''' Always True for the same boxing reason, so weitereVollstreckungstitelGemaessAnlage is always
    ''' present in the output.
    ''' </summary>
    Public Overridable Function ShouldSerializeweitereVollstreckungstitelGemaessAnlage() As Boolean
        Return Not Object.Equals(Me.mweitereVollstreckungstitelGemaessAnlage, Nothing)
    End Function
    
    ''' <summary>
    ''' Always True as well, so weitereDrittschuldnerGemaessAnlage always appears.
    ''' </summary>
    Public Overridable Function ShouldSerializeweitereDrittschuldnerGemaessAnlage() As Boolean
        Return Not Object.Equals(Me.mweitereDrittschuldnerGemaessAnlage, Nothing)
    End Function
    
    ''' <summary>
    ''' XmlSerializer finds ShouldSerializeX methods by name and calls them before writing member X.
    ''' Returning False here keeps bankverbindungZumGlaeubiger out when it is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializebankverbindungZumGlaeubiger() As Boolean
        Return Not (mbankverbindungZumGlaeubiger) Is Nothing
    End Function
    
    ''' <summary>
    ''' Returns False for Nothing, so an unset entscheidungsumfang writes no element at all.
    ''' </summary>
    Public Overridable Function ShouldSerializeentscheidungsumfang() As Boolean
        Return Not (mentscheidungsumfang) Is Nothing
    End Function
    
    Public Overridable Function ShouldSerializevomGerichtAuszufuellen() As Boolean
        Return Not (mvomGerichtAuszufuellen) Is Nothing
    End Function
    
    Public Overridable Function ShouldSerializeauswahl_anordnungdrittschuldner() As Boolean
        Return Not (mauswahl_anordnungdrittschuldner) Is Nothing
    End Function
    
    Public Overridable Function ShouldSerializezusaetzlicheAngabenFuerPfaendung850dZPO() As Boolean
        Return Not (mzusaetzlicheAngabenFuerPfaendung850dZPO) Is Nothing
    End Function
    
    Public Overridable Function ShouldSerializeanordnungNach850dZPO() As Boolean
        Return Not (manordnungNach850dZPO) Is Nothing
    End Function
    
    Public Overridable Function ShouldSerializeanordnungNach850cAbsatz6ZPO() As Boolean
        Return Not (manordnungNach850cAbsatz6ZPO) Is Nothing
    End Function
    
    Public Overridable Function ShouldSerializeanordnungNach850fAbsatz2ZPO() As Boolean
        Return Not (manordnungNach850fAbsatz2ZPO) Is Nothing
    End Function
    
    Public Overridable Function ShouldSerializevomGerichtAuszufuellenmodulT() As Boolean
        Return Not (mvomGerichtAuszufuellenmodulT) Is Nothing
    End Function
    
    ''' <summary>
    ''' Reads through the property rather than the field. Nothing or an empty string returns False
    ''' and drops the element, while any other text, including the default, is written.
    ''' </summary>
    Public Overridable Function ShouldSerializeanordnungNach829Abs1Und835Abs1ZPO() As Boolean
        Return Not (String.IsNullOrEmpty(Me.anordnungNach829Abs1Und835Abs1ZPO))
    End Function
    
    ''' <summary>
    ''' Writes the whole object graph into an in-memory stream and reads it back as text. The
    ''' returned string starts with an XML declaration naming utf-8.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try 
            ms = New MemoryStream
            ' Uses two spaces per nesting level and puts each attribute on its own line; for
            ' example, an element two levels below the root starts with four spaces.
            Dim xws As New XmlWriterSettings
            xws.Indent = true
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = true
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            ' XmlSerializer.Serialize flushes the writer when it finishes, which moves the bytes
            ' into ms before the rewind below.
            nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten.SerializerXml.Serialize(xw, Me)
            ' Writing left the position at the end of the stream, so without this rewind ReadToEnd
            ' would return an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            ' StreamReader recognises the UTF-8 byte-order mark that XmlWriter writes and skips
            ' it, so the returned string begins at the XML declaration.
            sr = New StreamReader(ms)
            Return sr.ReadToEnd
        Finally
            ' Disposing sr also disposes the MemoryStream beneath it, so the later ms.Dispose call
            ' has no further effect.
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Never throws: success is reported through the return value, and any failure from the
    ''' single-argument overload is placed in exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten, ByRef exception As System.Exception) As Boolean
        ' Both outputs are reset before the attempt, so after a failure obj is Nothing and
        ' exception holds the cause. After a success, exception stays Nothing.
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' For callers that only need success or failure; the caught exception is dropped here.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws when the text is not well-formed XML or its root does not match this type.
    ''' XmlSerializer wraps such errors in an InvalidOperationException whose InnerException holds
    ''' the detail.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten
        Dim stringReader As StringReader = Nothing
        Try 
            ' A Nothing input makes the StringReader constructor throw ArgumentNullException
            ' before any parsing starts.
            stringReader = New StringReader(input)
            Return CType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten.SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the caller's stream starting at its current position and does not close it, so
    ''' the caller keeps ownership.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten
        Return CType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten.SerializerXml.Deserialize(s),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten)
    End Function
    
    ''' <summary>
    ''' Same try pattern as Deserialize: True on success, otherwise False with the caught exception.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes completely before touching the disk, so if serialization fails an existing file
    ''' is left as it was. CreateText then creates the file or truncates an existing one and writes
    ''' UTF-8 text, and WriteLine adds one line break after the XML.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xmlString As String = Me.Serialize
            Dim info As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            sw = info.CreateText
            sw.WriteLine(xmlString)
            ' Close flushes the buffered text to disk. The Dispose in Finally handles the path
            ' where WriteLine throws before Close is reached.
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' On any failure, whether a missing file, an I/O error or invalid XML, obj is left Nothing and
    ''' the exception is returned instead of thrown.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Discards the exception and keeps only the Boolean result.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' FileMode.Open requires the file to exist; otherwise FileNotFoundException is thrown. The
    ''' whole text is read and both streams are closed before parsing, so the file is not held open
    ''' during deserialization.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdaten.Deserialize(xmlString)
        Finally
            ' These Dispose calls only matter when reading threw before the explicit Close calls
            ' ran. After a normal read they do nothing further.
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

'''<summary>
'''Kontoverbindung des Gläubigers
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de"),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenBankverbindungZumGlaeubiger
    
    ''' <summary>
    ''' Nothing omits ref.kontoinhaber, because ShouldSerializerefkontoinhaber returns False for it.
    ''' </summary>
    Private mrefkontoinhaber As TypeGDSRefRollennummer
    
    ''' <summary>
    ''' Holds a TypeGDSRefBankverbindung, which writes its own ref.bankverbindung child. The output
    ''' therefore nests one ref.bankverbindung element inside another.
    ''' </summary>
    Private mrefbankverbindung As TypeGDSRefBankverbindung
    
    ''' <summary>
    ''' Separate from the parent class's cache, because each serializer is built for exactly one
    ''' root type.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    <System.Xml.Serialization.XmlElementAttribute("ref.kontoinhaber")> _
    Public Property refkontoinhaber() As TypeGDSRefRollennummer
        Get
            Return Me.mrefkontoinhaber
        End Get
        Set
            Me.mrefkontoinhaber = value
        End Set
    End Property
    
    '''<summary>
    '''ID der Bankverbindung
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute("ref.bankverbindung")> _
    Public Property refbankverbindung() As TypeGDSRefBankverbindung
        Get
            Return Me.mrefbankverbindung
        End Get
        Set
            Me.mrefbankverbindung = value
        End Set
    End Property
    
    ''' <summary>
    ''' Built on first use and then reused, in the same way as the parent class's SerializerXml.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenBankverbindungZumGlaeubiger._serializerXml Is Nothing) Then
                nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenBankverbindungZumGlaeubiger._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenBankverbindungZumGlaeubiger))
            End If
            Return nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenBankverbindungZumGlaeubiger._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Both references are optional. An instance with neither set writes an element with no
    ''' children.
    ''' </summary>
    Public Overridable Function ShouldSerializerefkontoinhaber() As Boolean
        Return Not (mrefkontoinhaber) Is Nothing
    End Function
    
    ''' <summary>
    ''' Checks only the reference. A set reference whose ID is empty still writes an outer
    ''' ref.bankverbindung element, and its inner element is then left out.
    ''' </summary>
    Public Overridable Function ShouldSerializerefbankverbindung() As Boolean
        Return Not (mrefbankverbindung) Is Nothing
    End Function
    
    ''' <summary>
    ''' Follows the same write, rewind and read-back path as the parent class, but produces this
    ''' class's element as the document root.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try 
            ms = New MemoryStream
            Dim xws As New XmlWriterSettings
            xws.Indent = true
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = true
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenBankverbindungZumGlaeubiger.SerializerXml.Serialize(xw, Me)
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Resets obj and exception first and returns False with the exception if parsing fails.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenBankverbindungZumGlaeubiger, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenBankverbindungZumGlaeubiger.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenBankverbindungZumGlaeubiger) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenBankverbindungZumGlaeubiger.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Malformed text or a different root element ends in an InvalidOperationException from
    ''' XmlSerializer.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenBankverbindungZumGlaeubiger
        Dim stringReader As StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            Return CType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenBankverbindungZumGlaeubiger.SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenBankverbindungZumGlaeubiger)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The stream is not closed here; the caller is responsible for it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenBankverbindungZumGlaeubiger
        Return CType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenBankverbindungZumGlaeubiger.SerializerXml.Deserialize(s),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenBankverbindungZumGlaeubiger)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Overwrites an existing file completely. It writes nothing if Serialize throws first.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xmlString As String = Me.Serialize
            Dim info As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            sw = info.CreateText
            sw.WriteLine(xmlString)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Wraps the throwing LoadFromFile and reports success only through the Boolean result.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenBankverbindungZumGlaeubiger, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenBankverbindungZumGlaeubiger.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenBankverbindungZumGlaeubiger) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenBankverbindungZumGlaeubiger.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Opens the file for reading only, reads all of its text and closes it, then parses the string
    ''' through Deserialize.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenBankverbindungZumGlaeubiger
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenBankverbindungZumGlaeubiger.Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

'''<summary>
'''Beschreibt eine einzelne Kontoverbindung
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Ref.Bankverbindung", Namespace:="http://www.xjustiz.de"),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class TypeGDSRefBankverbindung
    
    ''' <summary>
    ''' Free text with no format check in this class; any string, including Nothing, can be stored.
    ''' </summary>
    Private mrefbankverbindung As String
    
    ''' <summary>
    ''' Shared across all instances of this named type and created lazily by SerializerXml.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    '''<summary>
    '''ID der Bankverbindung
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute("ref.bankverbindung")> _
    Public Property refbankverbindung() As String
        Get
            Return Me.mrefbankverbindung
        End Get
        Set
            Me.mrefbankverbindung = value
        End Set
    End Property
    
    ''' <summary>
    ''' Creates the serializer only when _serializerXml is still Nothing; later calls reuse the
    ''' stored instance.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (TypeGDSRefBankverbindung._serializerXml Is Nothing) Then
                TypeGDSRefBankverbindung._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeGDSRefBankverbindung))
            End If
            Return TypeGDSRefBankverbindung._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Both Nothing and an empty string return False and drop the element, so an ID-less instance
    ''' serializes as an element with no children.
    ''' </summary>
    Public Overridable Function ShouldSerializerefbankverbindung() As Boolean
        Return Not (String.IsNullOrEmpty(Me.refbankverbindung))
    End Function
    
    ''' <summary>
    ''' Produces the same two-space, attribute-per-line layout as the other classes' Serialize
    ''' methods.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try 
            ms = New MemoryStream
            Dim xws As New XmlWriterSettings
            xws.Indent = true
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = true
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            TypeGDSRefBankverbindung.SerializerXml.Serialize(xw, Me)
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' After a failure, obj is Nothing and exception holds the error. After a success, exception
    ''' stays Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSRefBankverbindung, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSRefBankverbindung.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Keeps only the success flag from the three-argument overload.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSRefBankverbindung) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeGDSRefBankverbindung.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' A Nothing input throws before parsing starts, and invalid XML throws
    ''' InvalidOperationException from XmlSerializer.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSRefBankverbindung
        Dim stringReader As StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            Return CType(TypeGDSRefBankverbindung.SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeGDSRefBankverbindung)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Deserializes directly from the given stream without buffering it into a string first, and
    ''' leaves the stream open.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeGDSRefBankverbindung
        Return CType(TypeGDSRefBankverbindung.SerializerXml.Deserialize(s),TypeGDSRefBankverbindung)
    End Function
    
    ''' <summary>
    ''' Returns False with the exception on any failure, such as a bad path or a denied write.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' The XML is fully built in memory before CreateText truncates or creates the target file.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xmlString As String = Me.Serialize
            Dim info As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            sw = info.CreateText
            sw.WriteLine(xmlString)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Never throws; obj stays Nothing whenever False is returned.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSRefBankverbindung, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSRefBankverbindung.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Drops the exception detail and returns only the flag.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSRefBankverbindung) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeGDSRefBankverbindung.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' A missing file raises FileNotFoundException from FileMode.Open. Otherwise the file's full
    ''' text is read and closed before Deserialize parses it.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSRefBankverbindung
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return TypeGDSRefBankverbindung.Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class
