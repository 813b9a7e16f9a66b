Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulI
    
    ''' <summary>
    ''' Decimal cannot be Nothing, so this flag is the only way ShouldSerializebausparsummeinEuro
    ''' can tell a value that was never set from a real 0; it starts False and only the property
    ''' setter changes it.
    ''' </summary>
    Private _shouldSerializebausparsummeinEuro As Boolean
    
    ''' <summary>
    ''' Kept as a String although the element is typed positiveInteger, so the text is written
    ''' exactly as stored; Nothing or "" suppresses the element.
    ''' </summary>
    Private mmodulNr As String
    
    ''' <summary>
    ''' Defaults to 0 and is written only once the setter has run, so a new object produces no
    ''' bausparsumme.inEuro element at all.
    ''' </summary>
    Private mbausparsummeinEuro As Decimal
    
    Private mbausparvertragnr As String
    
    Private mauszahlungBausparguthaben As String
    
    Private mauszahlungSparbeitraege As String
    
    Private mrueckzahlungSparguthaben As String
    
    Private mrechtZurKuendigungUndAenderungDesVertrages As String
    
    ''' <summary>
    ''' Each array entry becomes its own repeated beschreibung.sonstigeAnsprueche element with no
    ''' wrapper; a Nothing array writes none, and no ShouldSerialize method gates it.
    ''' </summary>
    Private mbeschreibungsonstigeAnsprueche() As String
    
    ''' <summary>
    ''' Shared by every instance of this class; SerializerXml fills it on first access and later
    ''' calls reuse it.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
        MyBase.New
        ' These numbered default texts are non-empty, so their elements are written unless a
        ' caller sets them to Nothing or "". XmlSerializer also builds objects through this
        ' constructor, so after Deserialize a default survives wherever the input lacks that
        ' element.
        Me.mauszahlungBausparguthaben = "1. Forderung auf Auszahlung des Bausparguthabens nach Zuteilung"
        Me.mauszahlungSparbeitraege = "2. Forderung auf Auszahlung der Sparbeiträge nach Einzahlung der vollen Bausparsumme"
        Me.mrueckzahlungSparguthaben = "3. Forderung auf Rückzahlung des Sparguthabens nach Kündigung"
        Me.mrechtZurKuendigungUndAenderungDesVertrages = "4. Recht zur Kündigung und Änderung des Vertrags"
    End Sub
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Property modulNr() As String
        Get
            Return Me.mmodulNr
        End Get
        Set
            Me.mmodulNr = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("bausparsumme.inEuro")>  _
    Public Property bausparsummeinEuro() As Decimal
        Get
            Return Me.mbausparsummeinEuro
        End Get
        Set
            ' Any assignment, including 0, marks the amount for output. Example: set 0 and the XML
            ' contains a bausparsumme.inEuro element holding 0; never set it and the element is
            ' absent.
            Me.mbausparsummeinEuro = value
            ' The flag is never reset, so once assigned the amount is always written;
            ' deserializing input that has the element also passes through here, so the amount is
            ' written again on the next Serialize.
            Me._shouldSerializebausparsummeinEuro = true
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("bausparvertrag.nr")>  _
    Public Property bausparvertragnr() As String
        Get
            Return Me.mbausparvertragnr
        End Get
        Set
            Me.mbausparvertragnr = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property auszahlungBausparguthaben() As String
        Get
            Return Me.mauszahlungBausparguthaben
        End Get
        Set
            Me.mauszahlungBausparguthaben = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property auszahlungSparbeitraege() As String
        Get
            Return Me.mauszahlungSparbeitraege
        End Get
        Set
            Me.mauszahlungSparbeitraege = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property rueckzahlungSparguthaben() As String
        Get
            Return Me.mrueckzahlungSparguthaben
        End Get
        Set
            Me.mrueckzahlungSparguthaben = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property rechtZurKuendigungUndAenderungDesVertrages() As String
        Get
            Return Me.mrechtZurKuendigungUndAenderungDesVertrages
        End Get
        Set
            Me.mrechtZurKuendigungUndAenderungDesVertrages = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("beschreibung.sonstigeAnsprueche")>  _
    Public Property beschreibungsonstigeAnsprueche() As String()
        Get
            Return Me.mbeschreibungsonstigeAnsprueche
        End Get
        Set
            Me.mbeschreibungsonstigeAnsprueche = value
        End Set
    End Property
    
    ''' <summary>
    ''' Building an XmlSerializer is expensive, so it is created once and cached in _serializerXml.
    ''' Serialize and every Deserialize and LoadFromFile path goes through this property.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory()).CreateSerializer(GetType(TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulI))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer calls this by naming convention before writing bausparsummeinEuro; it returns
    ''' the setter flag rather than testing the value, because 0 is a valid amount.
    ''' </summary>
    Public Overridable Function ShouldSerializebausparsummeinEuro() As Boolean
        Return Me._shouldSerializebausparsummeinEuro
    End Function
    
    Public Overridable Function ShouldSerializemodulNr() As Boolean
        ' Omits modulNr for both Nothing and "". Example: "" writes no element, while "3" writes a
        ' modulNr element containing 3.
        Return Not String.IsNullOrEmpty(Me.modulNr)
    End Function
    
    Public Overridable Function ShouldSerializebausparvertragnr() As Boolean
        Return Not String.IsNullOrEmpty(Me.bausparvertragnr)
    End Function
    
    Public Overridable Function ShouldSerializeauszahlungBausparguthaben() As Boolean
        ' The four checks for the numbered texts follow the same rule, so clearing one of the
        ' constructor defaults to "" drops that element instead of writing an empty one.
        Return Not String.IsNullOrEmpty(Me.auszahlungBausparguthaben)
    End Function
    
    Public Overridable Function ShouldSerializeauszahlungSparbeitraege() As Boolean
        Return Not String.IsNullOrEmpty(Me.auszahlungSparbeitraege)
    End Function
    
    Public Overridable Function ShouldSerializerueckzahlungSparguthaben() As Boolean
        Return Not String.IsNullOrEmpty(Me.rueckzahlungSparguthaben)
    End Function
    
    Public Overridable Function ShouldSerializerechtZurKuendigungUndAenderungDesVertrages() As Boolean
        Return Not String.IsNullOrEmpty(Me.rechtZurKuendigungUndAenderungDesVertrages)
    End Function
    
    '''<summary>
    '''Serializes current object into an XML document
    '''</summary>
    '''<returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        ' Both locals start as Nothing so the Finally block can tell which objects were created
        ' before an exception.
        Dim str As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            ' Indentation of two spaces per level makes the output readable but adds whitespace;
            ' Deserialize reads it back without trouble.
            settings.Indent = true
            settings.IndentChars = "  "
            ' With Indent on, each attribute goes on its own line, including the namespace
            ' declarations XmlSerializer adds to the root element.
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(ms, settings)
            ' Writes into the MemoryStream as UTF-8, the XmlWriterSettings default, and leaves the
            ' stream positioned at its end.
            SerializerXml.Serialize(writer, Me)
            ' Rewinding is required: without it the reader would start at the end and ReadToEnd
            ' would return an empty string.
            ms.Seek(0,SeekOrigin.Begin)
            str = New StreamReader(ms)
            ' StreamReader detects the UTF-8 byte-order mark the writer emits, so the returned
            ' string holds only the XML text.
            Return str.ReadToEnd
        Finally
            ' Disposing the StreamReader also closes the MemoryStream; the second Dispose below
            ' still runs, and calling Dispose again on a closed MemoryStream has no effect.
            If (Not (str) Is Nothing) Then
                str.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserializes workflow markup into an ZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulI object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output ZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulI object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulI, ByRef exception As Exception) As Boolean
        ' Both outputs are cleared first, so on failure obj is Nothing and exception holds the
        ' cause; on success exception stays Nothing.
        exception = Nothing
        obj = Nothing
        Try
            ' Any failure of Deserialize(String), including a Nothing input or malformed XML,
            ' lands in the Catch instead of reaching the caller.
            obj = Deserialize(input)
            Return true
        Catch ex As Exception
            ' XmlSerializer usually reports bad XML as an InvalidOperationException whose
            ' InnerException gives the details.
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Discards the exception and reports only success or failure; obj is still set through the
    ''' three-argument overload.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulI) As Boolean
        Dim ex As Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    
    ''' <summary>
    ''' Throws instead of returning False; the try-style overloads above rely on that.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulI
        Dim reader As StringReader = Nothing
        Try 
            ' A Nothing input makes StringReader throw an ArgumentNullException before any parsing
            ' starts.
            reader = New StringReader(input)
            ' The cast cannot fail for a result of this serializer, because it was built for
            ' exactly this type.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(reader)),TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulI)
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and does not close it, so the caller keeps
    ''' ownership of s.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulI
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulI)
    End Function
    
    '''<summary>
    '''Serializes current TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulI object into file
    '''</summary>
    '''<param name="fileName">name of the file to serialize to</param>
    '''<param name="exception">output Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        ' Mirrors the Deserialize pattern: exception is cleared first and set only when
        ' SaveToFile(String) throws.
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Throws on any I/O or serialization error; the Boolean overload above turns those into a
    ''' False result.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try 
            ' The object is serialized before the file is opened, so a serialization error leaves
            ' any existing file untouched.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one and writes UTF-8; it
            ' throws if the folder does not exist.
            writer = xmlFile.CreateText
            ' WriteLine adds a line break after the XML, so the file ends with one more newline
            ' than Serialize returned.
            writer.WriteLine(xmlString)
            ' Close flushes the text to disk; the Dispose in Finally then only matters when an
            ' earlier step threw.
            writer.Close
        Finally
            If (Not (writer) Is Nothing) Then
                writer.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes xml markup from file into an ZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulI object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output ZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulI object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulI, ByRef exception As Exception) As Boolean
        ' Clears both outputs first, then fills one of them, matching the Deserialize(String, obj,
        ' exception) contract.
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Keeps only the Boolean result and obj; the exception is dropped.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulI) As Boolean
        Dim ex As Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    
    ''' <summary>
    ''' Reads the whole file into a string first, so the file handle is released before parsing
    ''' begins.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulI
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' FileMode.Open requires the file to exist; a missing file throws
            ' FileNotFoundException and nothing is read.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' StreamReader detects a byte-order mark, so files written by SaveToFile read back as
            ' plain text.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' Parsing errors from Deserialize(String) reach the caller after the Finally block has
            ' run.
            Return Deserialize(xmlString)
        Finally
            ' file and sr are already closed on the normal path; these calls only release them
            ' when ReadToEnd or the constructors threw.
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulJ
    
    ''' <summary>
    ''' Same rules as modulNr in the class above: written as stored, and omitted when Nothing or "".
    ''' </summary>
    Private mmodulNr As String
    
    Private mzahlungVersicherungssumme As String
    
    Private mbestimmungAuszahlung As String
    
    Private mkuendigunglebensOderRentenversicherungsvertrag As String
    
    ''' <summary>
    ''' Written as one repeated beschreibung.sonstigeAnsprueche element per entry; Nothing writes
    ''' none.
    ''' </summary>
    Private mbeschreibungsonstigeAnsprueche() As String
    
    ''' <summary>
    ''' Separate cache from the class above, because a serializer is bound to the one type it was
    ''' created for.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
        MyBase.New
        ' The three numbered default texts make a new instance serialize all three elements; a
        ' Deserialize result keeps any default whose element is missing from the input.
        Me.mzahlungVersicherungssumme = "1. Forderung auf Zahlung der Versicherungssumme, der Gewinnanteile und des Rückkaufwertes aus den Lebensversicherungen, die mit dem Drittschuldner abgeschlossen sind"
        Me.mbestimmungAuszahlung = "2. Recht zur Bestimmung desjenigen, zu dessen Gunsten im Todesfall die Versicherungssumme ausgezahlt wird, bzw. Recht zur Bestimmung einer anderen Person an Stelle der von dem Schuldner vorgesehenen"
        Me.mkuendigunglebensOderRentenversicherungsvertrag = "3. Recht zur Kündigung des Lebens-/Rentenversicherungsvertrages, Recht auf Umwandlung der Lebens-/Rentenversicherung in eine prämienfreie Versicherung sowie Recht zur Aushändigung der Versicherungspolice"
    End Sub
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Property modulNr() As String
        Get
            Return Me.mmodulNr
        End Get
        Set
            Me.mmodulNr = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property zahlungVersicherungssumme() As String
        Get
            Return Me.mzahlungVersicherungssumme
        End Get
        Set
            Me.mzahlungVersicherungssumme = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property bestimmungAuszahlung() As String
        Get
            Return Me.mbestimmungAuszahlung
        End Get
        Set
            Me.mbestimmungAuszahlung = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("kuendigung.lebensOderRentenversicherungsvertrag")>  _
    Public Property kuendigunglebensOderRentenversicherungsvertrag() As String
        Get
            Return Me.mkuendigunglebensOderRentenversicherungsvertrag
        End Get
        Set
            Me.mkuendigunglebensOderRentenversicherungsvertrag = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("beschreibung.sonstigeAnsprueche")>  _
    Public Property beschreibungsonstigeAnsprueche() As String()
        Get
            Return Me.mbeschreibungsonstigeAnsprueche
        End Get
        Set
            Me.mbeschreibungsonstigeAnsprueche = value
        End Set
    End Property
    
    ''' <summary>
    ''' Created lazily on first Serialize, Deserialize or LoadFromFile call, then reused by every
    ''' instance.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory()).CreateSerializer(GetType(TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulJ))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' This class has no numeric field, so every ShouldSerialize test here is a plain
    ''' Nothing-or-empty string check.
    ''' </summary>
    Public Overridable Function ShouldSerializemodulNr() As Boolean
        Return Not String.IsNullOrEmpty(Me.modulNr)
    End Function
    
    ''' <summary>
    ''' Setting zahlungVersicherungssumme to "" removes the element, which is the only way to leave
    ''' out a constructor default.
    ''' </summary>
    Public Overridable Function ShouldSerializezahlungVersicherungssumme() As Boolean
        Return Not String.IsNullOrEmpty(Me.zahlungVersicherungssumme)
    End Function
    
    Public Overridable Function ShouldSerializebestimmungAuszahlung() As Boolean
        Return Not String.IsNullOrEmpty(Me.bestimmungAuszahlung)
    End Function
    
    Public Overridable Function ShouldSerializekuendigunglebensOderRentenversicherungsvertrag() As Boolean
        ' The dotted XML name kuendigung.lebensOderRentenversicherungsvertrag comes from the
        ' property attribute; this method refers to the property name.
        Return Not String.IsNullOrEmpty(Me.kuendigunglebensOderRentenversicherungsvertrag)
    End Function
    
    '''<summary>
    '''Serializes current object into an XML document
    '''</summary>
    '''<returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        ' Same memory-stream round trip as Serialize in the class above: write UTF-8 XML, rewind,
        ' read back as a string.
        Dim str As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(ms, settings)
            ' The XmlWriter leaves the stream at its end, which is why the Seek that follows is
            ' required.
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0,SeekOrigin.Begin)
            str = New StreamReader(ms)
            Return str.ReadToEnd
        Finally
            If (Not (str) Is Nothing) Then
                str.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserializes workflow markup into an ZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulJ object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output ZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulJ object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulJ, ByRef exception As Exception) As Boolean
        ' Clears outputs first, so callers can test obj for Nothing as well as checking the return
        ' value.
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Convenience overload that drops the exception detail.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulJ) As Boolean
        Dim ex As Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    
    ''' <summary>
    ''' Throws on Nothing or malformed input; the StringReader is disposed in Finally either way.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulJ
        Dim reader As StringReader = Nothing
        Try 
            reader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(reader)),TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulJ)
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The caller opens and closes s; this method only reads from its current position.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulJ
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulJ)
    End Function
    
    '''<summary>
    '''Serializes current TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulJ object into file
    '''</summary>
    '''<param name="fileName">name of the file to serialize to</param>
    '''<param name="exception">output Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        ' Returns False instead of throwing, with the cause in exception.
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes first and then opens the file with CreateText, which overwrites any existing file
    ''' of that name.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            writer = xmlFile.CreateText
            writer.WriteLine(xmlString)
            writer.Close
        Finally
            If (Not (writer) Is Nothing) Then
                writer.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes xml markup from file into an ZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulJ object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output ZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulJ object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulJ, ByRef exception As Exception) As Boolean
        ' Same contract as the file loader above: on failure obj is Nothing and exception holds
        ' the cause.
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Returns only success or failure, with obj set on success.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulJ) As Boolean
        Dim ex As Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    
    ''' <summary>
    ''' Opens read-only, reads the full text, closes the file and then parses, so the file is free
    ''' again during deserialization.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulJ
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' Errors from parsing propagate after the Finally block has disposed the already
            ' closed reader and stream.
            Return Deserialize(xmlString)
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

''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulK

    ''' <summary>
    ''' With no constructor, this field and beschreibungweitereForderungen start as Nothing, so a
    ''' new instance serializes to an empty root element.
    ''' </summary>
    Private mmodulNr As String

    ''' <summary>
    ''' A single string, written under the dotted element name beschreibung.weitereForderungen and
    ''' left out when Nothing or "".
    ''' </summary>
    Private mbeschreibungweitereForderungen As String

    ''' <summary>
    ''' The serializer cache for this type, filled by SerializerXml on first access.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
    Public Property modulNr() As String
        Get
            Return Me.mmodulNr
        End Get
        Set
            Me.mmodulNr = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("beschreibung.weitereForderungen")>
    Public Property beschreibungweitereForderungen() As String
        Get
            Return Me.mbeschreibungweitereForderungen
        End Get
        Set
            Me.mbeschreibungweitereForderungen = value
        End Set
    End Property

    ''' <summary>
    ''' The same lazy pattern as the two classes above; the first call pays the construction cost.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory()).CreateSerializer(GetType(TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulK))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Example: with modulNr "" and beschreibungweitereForderungen Nothing, both tests return False
    ''' and no child elements are written.
    ''' </summary>
    Public Overridable Function ShouldSerializemodulNr() As Boolean
        Return Not String.IsNullOrEmpty(Me.modulNr)
    End Function

    ''' <summary>
    ''' This method and the one above are the only ShouldSerialize methods here, one for each
    ''' property.
    ''' </summary>
    Public Overridable Function ShouldSerializebeschreibungweitereForderungen() As Boolean
        Return Not String.IsNullOrEmpty(Me.beschreibungweitereForderungen)
    End Function

    '''<summary>
    '''Serializes current object into an XML document
    '''</summary>
    '''<returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        ' Builds the XML in memory with two-space indentation and one attribute per line, then
        ' returns it as a string.
        Dim str As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New  _
                MemoryStream
            Dim settings As XmlWriterSettings =
                    New XmlWriterSettings
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter =
                    XmlWriter.Create(ms, settings)
            ' The Seek that follows must come after this call; reading before rewinding would
            ' return an empty string.
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0, SeekOrigin.Begin)
            str = New StreamReader(ms)
            Return str.ReadToEnd
        Finally
            If (Not (str) Is Nothing) Then
                str.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function

    '''<summary>
    '''Deserializes workflow markup into an ZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulK object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output ZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulK object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulK, ByRef exception As Exception) As Boolean
        ' Exceptions from Deserialize(String) are caught here and returned through the ByRef
        ' parameter.
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulK) As Boolean
        Dim ex As Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function

    ''' <summary>
    ''' A Nothing input throws from the StringReader constructor before the serializer is reached.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulK
        Dim reader As StringReader = Nothing
        Try
            reader =
                    New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(reader)), TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulK)
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Leaves the stream open; any position or encoding handling is up to the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulK
        Return CType(SerializerXml.Deserialize(s), TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulK)
    End Function

    '''<summary>
    '''Serializes current TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulK object into file
    '''</summary>
    '''<param name="fileName">name of the file to serialize to</param>
    '''<param name="exception">output Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function

    ''' <summary>
    ''' A serialization failure happens before the file is touched, so an existing file is replaced
    ''' only when Serialize succeeds.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            ' Only the text from Serialize is written, followed by one line break from WriteLine.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New  _
                FileInfo(fileName)
            writer = xmlFile.CreateText
            writer.WriteLine(xmlString)
            writer.Close
        Finally
            If (Not (writer) Is Nothing) Then
                writer.Dispose()
            End If
        End Try
    End Sub

    '''<summary>
    '''Deserializes xml markup from file into an ZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulK object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output ZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulK object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulK, ByRef exception As Exception) As Boolean
        ' Both outputs are reset before loading, so stale values from an earlier call never
        ' remain.
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulK) As Boolean
        Dim ex As Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function

    ''' <summary>
    ''' A missing file throws FileNotFoundException from the FileStream constructor and nothing is
    ''' parsed.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulK
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file =
                    New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' Delegates parsing to Deserialize(String), so file loading and string loading accept
            ' the same XML and fail in the same ways.
            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class
