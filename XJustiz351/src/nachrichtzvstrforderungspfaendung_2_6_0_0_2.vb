Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistungGeldleistung
    
    ''' <summary>
    ''' One money entry among the supplementary applications: a description, a
    ''' TypeGDSRefRollennummer for the third-party debtor, and an amount in euros. It maps to an
    ''' anonymous schema type in the XJustiz namespace.
    ''' </summary>
    Private _shouldSerializebetraginEuro As Boolean
    
    ''' <summary>
    ''' XmlSerializer writes elements in the order the properties are declared, so moving a property
    ''' changes the element order in the output. Dotted element names such as
    ''' geldleistung.bezeichnung come only from the XmlElement attributes.
    ''' </summary>
    Private mgeldleistungbezeichnung As String
    
    Private mrefdrittschuldner As TypeGDSRefRollennummer
    
    Private mbetraginEuro As Decimal
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("geldleistung.bezeichnung")>  _
    Public Property geldleistungbezeichnung() As String
        Get
            Return Me.mgeldleistungbezeichnung
        End Get
        Set
            Me.mgeldleistungbezeichnung = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ref.drittschuldner")>  _
    Public Property refdrittschuldner() As TypeGDSRefRollennummer
        Get
            Return Me.mrefdrittschuldner
        End Get
        Set
            Me.mrefdrittschuldner = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("betrag.inEuro")>  _
    Public Property betraginEuro() As Decimal
        Get
            Return Me.mbetraginEuro
        End Get
        Set
            Me.mbetraginEuro = value
            Me._shouldSerializebetraginEuro = true
        End Set
    End Property
    
    '''<summary>
    '''XmlSerializer für diese Klasse (Lazy instantiation)
    '''</summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' Creating an XmlSerializer generates serialization code, so it is built once per
            ' class and kept in a Shared field. The check is not locked: concurrent first calls
            ' may each build one, and the last assignment is kept.
            If (nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistungGeldleistung._serializerXml Is Nothing) Then
                nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistungGeldleistung._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistungGeldleistung))
            End If
            Return nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistungGeldleistung._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Returns True once betraginEuro has been set. An instance whose amount was never set writes
    ''' no betrag.inEuro element.
    ''' </summary>
    Public Overridable Function ShouldSerializebetraginEuro() As Boolean
        Return Me._shouldSerializebetraginEuro
    End Function
    
    ''' <summary>
    ''' XmlSerializer looks for a public ShouldSerialize method named after a property to decide
    ''' whether to write that element. Renaming only one of the two breaks the link without any
    ''' error. This returns True unless the reference is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializerefdrittschuldner() As Boolean
        Return Not Object.Equals(Me.mrefdrittschuldner, Nothing)
    End Function
    
    ''' <summary>
    ''' Nothing and an empty string are both left out, so a description set to "" reads back as
    ''' Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializegeldleistungbezeichnung() As Boolean
        Return Not (String.IsNullOrEmpty(Me.geldleistungbezeichnung))
    End Function
    
    '''<summary>
    '''Serialisiert das aktuelle Objekt in das benötigte XML Format
    '''</summary>
    '''<returns>XML in der benötigten Form</returns>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        
        Try
            ms = New MemoryStream
            Dim writerSettings As New XmlWriterSettings()
            
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            ' NewLineOnAttributes only takes effect because Indent is True. Each attribute of an
            ' element then goes on its own line.
            writerSettings.NewLineOnAttributes = true
            
            Dim writer As XmlWriter = XmlWriter.Create(ms, writerSettings)
            SerializerXml.Serialize(writer, Me)
            ' Rewind before reading. After Serialize the position sits at the end of the written
            ' bytes, and ReadToEnd from there would return an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            ' StreamReader decodes the bytes as UTF-8, the writer's default encoding, and drops a
            ' leading byte order mark. The returned string starts with the XML declaration.
            sr = New StreamReader(ms)
            Return sr.ReadToEnd
        Finally
            ' Disposing the reader also closes ms, so the second Dispose is then a no-op. The
            ' Nothing checks cover a failure before either object was created.
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserialisiert eine Instanz dieser Klasse aus dem kompletten xml-Code
    '''</summary>
    '''<param name="input">Das zu deserialisierende Objekt als XML-String</param>
    '''<param name="obj">Out-Parameter: Die deserialisierte Instanz dieser Klasse aus dem angegebenen XML-String</param>
    '''<param name="exception">Out-Parameter: Ausnahme, die beim Deserialisieren aufgetreten ist</param>
    '''<returns>true, wenn die Deserialisierung erfolgreich war, sonst false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistungGeldleistung, ByRef exception As System.Exception) As Boolean
        ' Both out values are reset first. After a False result obj is Nothing, never a leftover
        ' from an earlier call; after True, exception is Nothing.
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Deserialisiert eine Instanz dieser Klasse aus dem kompletten xml-Code
    '''</summary>
    '''<param name="input">Das zu deserialisierende Objekt als XML-String</param>
    '''<param name="obj">Out-Parameter: Die deserialisierte Instanz dieser Klasse aus dem angegebenen XML-String</param>
    '''<returns>true, wenn die Deserialisierung erfolgreich war, sonst false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistungGeldleistung) As Boolean
        ' The exception is discarded. Callers that need the cause use the three-argument overload.
        Dim ex As System.Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    
    '''<summary>
    '''Deserialisiert eine Instanz dieser Klasse aus dem kompletten xml-Code
    '''</summary>
    '''<param name="input">Das zu deserialisierende Objekt als XML-String</param>
    '''<returns>Die deserialisierte Instanz dieser Klasse aus dem angegebenen XML-String</returns>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistungGeldleistung
        Dim sr As StringReader = Nothing
        
        Try
            ' A Nothing input makes the StringReader constructor throw ArgumentNullException,
            ' which the Boolean overloads turn into False.
            sr = New StringReader(input)
            ' Malformed XML, or a root element this serializer does not expect for the type,
            ' raises InvalidOperationException.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistungGeldleistung)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserialisiert eine Instanz dieser Klasse aus dem kompletten xml-Code
    '''</summary>
    '''<param name="s">Das zu deserialisierende Objekt als xml-code Stream</param>
    '''<returns>Die deserialisierte Instanz dieser Klasse aus dem angegebenen Stream</returns>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistungGeldleistung
        ' The caller owns s: it is read from its current position and is neither rewound nor
        ' closed here.
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistungGeldleistung)
    End Function
    
    '''<summary>
    '''Serialisiert das aktuelle Objekt in eine Datei im benötigten XML Format
    '''</summary>
    '''<param name="fileName">Pfad und Name der Zieldatei</param>
    '''<param name="exception">Out-Parameter: Ausnahme, die beim Serialisieren aufgetreten ist</param>
    '''<returns>true, wenn der Export erfolgreich war, sonst false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' Exceptions from serializing or writing are returned in exception instead of thrown. If
        ' the failure comes after CreateText, an existing file has already been truncated.
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Serialisiert das aktuelle Objekt in eine Datei im benötigten XML Format
    '''</summary>
    '''<param name="fileName">Pfad und Name der Zieldatei</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim fileWriter As StreamWriter = Nothing
        
        Try
            ' The XML is built before the file is opened, so a serialization failure leaves an
            ' existing file untouched.
            Dim xmlString As String = Serialize
            Dim xmlFile As New FileInfo(fileName)
            ' CreateText creates the file or truncates an existing one and writes UTF-8 without a
            ' byte order mark. The target folder must already exist.
            fileWriter = xmlFile.CreateText
            ' WriteLine adds a line break after the closing tag, so the file ends with one newline
            ' more than Serialize returns.
            fileWriter.WriteLine(xmlString)
            ' Close flushes the buffered text. The Dispose in Finally adds nothing on success and
            ' only releases the handle after an error.
            fileWriter.Close
        Finally
            If (Not (fileWriter) Is Nothing) Then
                fileWriter.Dispose()
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserialisiert ein Objekt dieser Klasse aus dem kompletten XML-Code einer Datei
    '''</summary>
    '''<param name="fileName">Pfad und Name der Exportdatei</param>
    '''<param name="obj">Out-Parameter: Instanz eines nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistungGeldleistung Objekts</param>
    '''<param name="exception">Out-Parameter: Ausnahme, die beim Deserialisieren aufgetreten ist</param>
    '''<returns>true, wenn das Laden erfolgreich war, sonst false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistungGeldleistung, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' obj stays Nothing when the file cannot be opened, read or parsed.
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Deserialisiert ein Objekt dieser Klasse aus dem kompletten XML-Code einer Datei
    '''</summary>
    '''<param name="fileName">Pfad und Name der Exportdatei</param>
    '''<returns>true, wenn das Laden erfolgreich war, sonst false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistungGeldleistung) As Boolean
        Dim ex As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    
    '''<summary>
    '''Lädt ein Objekt dieser Klasse aus dem kompletten XML-Code einer Datei
    '''</summary>
    '''<param name="fileName">Pfad und Name der zu importierenden Datei</param>
    '''<returns>Instanz eines nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistungGeldleistung Objekts</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistungGeldleistung
        Dim stream As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        
        Try
            ' FileMode.Open throws FileNotFoundException when the file does not exist.
            ' FileAccess.Read lets the call work on read-only files.
            stream = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(stream)
            ' The whole file is read into memory and both readers are closed before parsing, so
            ' the handle is released while deserializing. StreamReader detects the encoding from a
            ' byte order mark and otherwise reads UTF-8.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            stream.Close
            Return Deserialize(xmlString)
        Finally
            ' On success both objects are already closed and these calls are no-ops. They matter
            ' only when opening or reading fails.
            If (Not (stream) Is Nothing) Then
                stream.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisse
    
    ''' <summary>
    ''' The debtor's personal and economic circumstances. Only refschuldner and unterhaltspflichten
    ''' carry XmlElement names; the other four are written under their property names, so renaming
    ''' such a property renames its XML element.
    ''' </summary>
    Private mrefschuldner As TypeGDSRefRollennummer
    
    ''' <summary>
    ''' An array marked with XmlElement is written as repeated unterhaltspflichten elements with no
    ''' wrapper element. It has no ShouldSerialize method: Nothing and an empty array both write no
    ''' element.
    ''' </summary>
    Private munterhaltspflichten() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichten
    
    Private mteilweiseErfuellungUnterhaltspflicht As String
    
    Private msonstigeAngaben As String
    
    Private mauswahl_erwerbstaetigkeitSchuldner As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_erwerbstaetigkeitSchuldner
    
    Private mauswahl_familienstand As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_familienstand
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ref.schuldner")>  _
    Public Property refschuldner() As TypeGDSRefRollennummer
        Get
            Return Me.mrefschuldner
        End Get
        Set
            Me.mrefschuldner = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("unterhaltspflichten")>  _
    Public Property unterhaltspflichten() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichten()
        Get
            Return Me.munterhaltspflichten
        End Get
        Set
            Me.munterhaltspflichten = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property teilweiseErfuellungUnterhaltspflicht() As String
        Get
            Return Me.mteilweiseErfuellungUnterhaltspflicht
        End Get
        Set
            Me.mteilweiseErfuellungUnterhaltspflicht = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property sonstigeAngaben() As String
        Get
            Return Me.msonstigeAngaben
        End Get
        Set
            Me.msonstigeAngaben = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property auswahl_erwerbstaetigkeitSchuldner() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_erwerbstaetigkeitSchuldner
        Get
            Return Me.mauswahl_erwerbstaetigkeitSchuldner
        End Get
        Set
            Me.mauswahl_erwerbstaetigkeitSchuldner = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property auswahl_familienstand() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_familienstand
        Get
            Return Me.mauswahl_familienstand
        End Get
        Set
            Me.mauswahl_familienstand = value
        End Set
    End Property
    
    '''<summary>
    '''XmlSerializer für diese Klasse (Lazy instantiation)
    '''</summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' Built once per class and shared, as in the first class. Concurrent first calls may
            ' each build one, and the last assignment is kept.
            If (nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisse._serializerXml Is Nothing) Then
                nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisse._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisse))
            End If
            Return nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisse._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' The method name must match the property for XmlSerializer to use it. Returns True unless the
    ''' field is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializerefschuldner() As Boolean
        Return Not Object.Equals(Me.mrefschuldner, Nothing)
    End Function
    
    ''' <summary>
    ''' Returns True unless the field is Nothing, so an unset choice is left out of the XML.
    ''' </summary>
    Public Overridable Function ShouldSerializeauswahl_erwerbstaetigkeitSchuldner() As Boolean
        Return Not Object.Equals(Me.mauswahl_erwerbstaetigkeitSchuldner, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializeauswahl_familienstand() As Boolean
        Return Not Object.Equals(Me.mauswahl_familienstand, Nothing)
    End Function
    
    ''' <summary>
    ''' "" and Nothing are both omitted, so "" reads back as Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializeteilweiseErfuellungUnterhaltspflicht() As Boolean
        Return Not (String.IsNullOrEmpty(Me.teilweiseErfuellungUnterhaltspflicht))
    End Function
    
    ''' <summary>
    ''' Same rule: an empty sonstigeAngaben is not written and reads back as Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializesonstigeAngaben() As Boolean
        Return Not (String.IsNullOrEmpty(Me.sonstigeAngaben))
    End Function
    
    '''<summary>
    '''Serialisiert das aktuelle Objekt in das benötigte XML Format
    '''</summary>
    '''<returns>XML in der benötigten Form</returns>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        
        Try
            ms = New MemoryStream
            Dim writerSettings As New XmlWriterSettings()
            
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            
            Dim writer As XmlWriter = XmlWriter.Create(ms, writerSettings)
            SerializerXml.Serialize(writer, Me)
            ' Rewind before reading, or ReadToEnd returns an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd
        Finally
            ' Disposing the reader also closes ms, and both checks cover an early failure.
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserialisiert eine Instanz dieser Klasse aus dem kompletten xml-Code
    '''</summary>
    '''<param name="input">Das zu deserialisierende Objekt als XML-String</param>
    '''<param name="obj">Out-Parameter: Die deserialisierte Instanz dieser Klasse aus dem angegebenen XML-String</param>
    '''<param name="exception">Out-Parameter: Ausnahme, die beim Deserialisieren aufgetreten ist</param>
    '''<returns>true, wenn die Deserialisierung erfolgreich war, sonst false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisse, ByRef exception As System.Exception) As Boolean
        ' Both out values are reset first, so a False result never leaves an older obj behind.
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Deserialisiert eine Instanz dieser Klasse aus dem kompletten xml-Code
    '''</summary>
    '''<param name="input">Das zu deserialisierende Objekt als XML-String</param>
    '''<param name="obj">Out-Parameter: Die deserialisierte Instanz dieser Klasse aus dem angegebenen XML-String</param>
    '''<returns>true, wenn die Deserialisierung erfolgreich war, sonst false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisse) As Boolean
        Dim ex As System.Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    
    '''<summary>
    '''Deserialisiert eine Instanz dieser Klasse aus dem kompletten xml-Code
    '''</summary>
    '''<param name="input">Das zu deserialisierende Objekt als XML-String</param>
    '''<returns>Die deserialisierte Instanz dieser Klasse aus dem angegebenen XML-String</returns>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisse
        Dim sr As StringReader = Nothing
        
        Try
            ' A Nothing input throws ArgumentNullException here, which the Boolean overloads
            ' report as False.
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisse)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserialisiert eine Instanz dieser Klasse aus dem kompletten xml-Code
    '''</summary>
    '''<param name="s">Das zu deserialisierende Objekt als xml-code Stream</param>
    '''<returns>Die deserialisierte Instanz dieser Klasse aus dem angegebenen Stream</returns>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisse
        ' The caller keeps ownership of s; it is neither rewound nor closed.
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisse)
    End Function
    
    '''<summary>
    '''Serialisiert das aktuelle Objekt in eine Datei im benötigten XML Format
    '''</summary>
    '''<param name="fileName">Pfad und Name der Zieldatei</param>
    '''<param name="exception">Out-Parameter: Ausnahme, die beim Serialisieren aufgetreten ist</param>
    '''<returns>true, wenn der Export erfolgreich war, sonst false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Serialisiert das aktuelle Objekt in eine Datei im benötigten XML Format
    '''</summary>
    '''<param name="fileName">Pfad und Name der Zieldatei</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim fileWriter As StreamWriter = Nothing
        
        Try
            ' Serializing before opening the file keeps an existing file intact when serialization
            ' fails.
            Dim xmlString As String = Serialize
            Dim xmlFile As New FileInfo(fileName)
            ' Creates or truncates the file and writes UTF-8 without a byte order mark. The folder
            ' must exist.
            fileWriter = xmlFile.CreateText
            fileWriter.WriteLine(xmlString)
            fileWriter.Close
        Finally
            If (Not (fileWriter) Is Nothing) Then
                fileWriter.Dispose()
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserialisiert ein Objekt dieser Klasse aus dem kompletten XML-Code einer Datei
    '''</summary>
    '''<param name="fileName">Pfad und Name der Exportdatei</param>
    '''<param name="obj">Out-Parameter: Instanz eines nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisse Objekts</param>
    '''<param name="exception">Out-Parameter: Ausnahme, die beim Deserialisieren aufgetreten ist</param>
    '''<returns>true, wenn das Laden erfolgreich war, sonst false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisse, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Deserialisiert ein Objekt dieser Klasse aus dem kompletten XML-Code einer Datei
    '''</summary>
    '''<param name="fileName">Pfad und Name der Exportdatei</param>
    '''<returns>true, wenn das Laden erfolgreich war, sonst false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisse) As Boolean
        Dim ex As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    
    '''<summary>
    '''Lädt ein Objekt dieser Klasse aus dem kompletten XML-Code einer Datei
    '''</summary>
    '''<param name="fileName">Pfad und Name der zu importierenden Datei</param>
    '''<returns>Instanz eines nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisse Objekts</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisse
        Dim stream As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        
        Try
            ' Throws FileNotFoundException when the file is missing; read-only files are accepted.
            stream = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(stream)
            ' The file is fully read and closed before parsing starts.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            stream.Close
            Return Deserialize(xmlString)
        Finally
            If (Not (stream) Is Nothing) Then
                stream.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichten
    
    ''' <summary>
    ''' One entry of the parent's unterhaltspflichten array. Neither property has an XmlElement
    ''' name, so each element is named exactly like its property, and a Nothing value is left out.
    ''' </summary>
    Private munterhaltsberechtigtePerson As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenUnterhaltsberechtigtePerson
    
    Private mauswahl_umfangUnterhaltspflicht As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenAuswahl_umfangUnterhaltspflicht
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    '''<remarks/>
    Public Property unterhaltsberechtigtePerson() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenUnterhaltsberechtigtePerson
        Get
            Return Me.munterhaltsberechtigtePerson
        End Get
        Set
            Me.munterhaltsberechtigtePerson = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property auswahl_umfangUnterhaltspflicht() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenAuswahl_umfangUnterhaltspflicht
        Get
            Return Me.mauswahl_umfangUnterhaltspflicht
        End Get
        Set
            Me.mauswahl_umfangUnterhaltspflicht = value
        End Set
    End Property
    
    '''<summary>
    '''XmlSerializer für diese Klasse (Lazy instantiation)
    '''</summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' Built once per class and shared. The check is not locked, so concurrent first calls
            ' may each build one.
            If (nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichten._serializerXml Is Nothing) Then
                nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichten._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichten))
            End If
            Return nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichten._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' The method name must match the property for XmlSerializer to use it. Returns True unless the
    ''' field is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializeunterhaltsberechtigtePerson() As Boolean
        Return Not Object.Equals(Me.munterhaltsberechtigtePerson, Nothing)
    End Function
    
    ''' <summary>
    ''' Returns True unless the field is Nothing, so an unset choice writes no element.
    ''' </summary>
    Public Overridable Function ShouldSerializeauswahl_umfangUnterhaltspflicht() As Boolean
        Return Not Object.Equals(Me.mauswahl_umfangUnterhaltspflicht, Nothing)
    End Function
    
    '''<summary>
    '''Serialisiert das aktuelle Objekt in das benötigte XML Format
    '''</summary>
    '''<returns>XML in der benötigten Form</returns>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        
        Try
            ms = New MemoryStream
            Dim writerSettings As New XmlWriterSettings()
            
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            
            Dim writer As XmlWriter = XmlWriter.Create(ms, writerSettings)
            SerializerXml.Serialize(writer, Me)
            ' Rewind before reading, or ReadToEnd returns an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserialisiert eine Instanz dieser Klasse aus dem kompletten xml-Code
    '''</summary>
    '''<param name="input">Das zu deserialisierende Objekt als XML-String</param>
    '''<param name="obj">Out-Parameter: Die deserialisierte Instanz dieser Klasse aus dem angegebenen XML-String</param>
    '''<param name="exception">Out-Parameter: Ausnahme, die beim Deserialisieren aufgetreten ist</param>
    '''<returns>true, wenn die Deserialisierung erfolgreich war, sonst false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichten, ByRef exception As System.Exception) As Boolean
        ' Both out values are reset first, so a False result never leaves an older obj behind.
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Deserialisiert eine Instanz dieser Klasse aus dem kompletten xml-Code
    '''</summary>
    '''<param name="input">Das zu deserialisierende Objekt als XML-String</param>
    '''<param name="obj">Out-Parameter: Die deserialisierte Instanz dieser Klasse aus dem angegebenen XML-String</param>
    '''<returns>true, wenn die Deserialisierung erfolgreich war, sonst false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichten) As Boolean
        Dim ex As System.Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    
    '''<summary>
    '''Deserialisiert eine Instanz dieser Klasse aus dem kompletten xml-Code
    '''</summary>
    '''<param name="input">Das zu deserialisierende Objekt als XML-String</param>
    '''<returns>Die deserialisierte Instanz dieser Klasse aus dem angegebenen XML-String</returns>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichten
        Dim sr As StringReader = Nothing
        
        Try
            ' A Nothing input throws ArgumentNullException here, which the Boolean overloads
            ' report as False.
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichten)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserialisiert eine Instanz dieser Klasse aus dem kompletten xml-Code
    '''</summary>
    '''<param name="s">Das zu deserialisierende Objekt als xml-code Stream</param>
    '''<returns>Die deserialisierte Instanz dieser Klasse aus dem angegebenen Stream</returns>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichten
        ' The caller keeps ownership of s; it is neither rewound nor closed.
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichten)
    End Function
    
    '''<summary>
    '''Serialisiert das aktuelle Objekt in eine Datei im benötigten XML Format
    '''</summary>
    '''<param name="fileName">Pfad und Name der Zieldatei</param>
    '''<param name="exception">Out-Parameter: Ausnahme, die beim Serialisieren aufgetreten ist</param>
    '''<returns>true, wenn der Export erfolgreich war, sonst false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Serialisiert das aktuelle Objekt in eine Datei im benötigten XML Format
    '''</summary>
    '''<param name="fileName">Pfad und Name der Zieldatei</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim fileWriter As StreamWriter = Nothing
        
        Try
            ' Serializing before opening the file keeps an existing file intact when serialization
            ' fails.
            Dim xmlString As String = Serialize
            Dim xmlFile As New FileInfo(fileName)
            ' Creates or truncates the file and writes UTF-8 without a byte order mark. The folder
            ' must exist.
            fileWriter = xmlFile.CreateText
            fileWriter.WriteLine(xmlString)
            fileWriter.Close
        Finally
            If (Not (fileWriter) Is Nothing) Then
                fileWriter.Dispose()
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserialisiert ein Objekt dieser Klasse aus dem kompletten XML-Code einer Datei
    '''</summary>
    '''<param name="fileName">Pfad und Name der Exportdatei</param>
    '''<param name="obj">Out-Parameter: Instanz eines nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichten Objekts</param>
    '''<param name="exception">Out-Parameter: Ausnahme, die beim Deserialisieren aufgetreten ist</param>
    '''<returns>true, wenn das Laden erfolgreich war, sonst false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Deserialisiert ein Objekt dieser Klasse aus dem kompletten XML-Code einer Datei
    '''</summary>
    '''<param name="fileName">Pfad und Name der Exportdatei</param>
    '''<returns>true, wenn das Laden erfolgreich war, sonst false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichten) As Boolean
        Dim ex As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    
    '''<summary>
    '''Lädt ein Objekt dieser Klasse aus dem kompletten XML-Code einer Datei
    '''</summary>
    '''<param name="fileName">Pfad und Name der zu importierenden Datei</param>
    '''<returns>Instanz eines nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichten Objekts</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichten
        Dim stream As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        
        Try
            ' Throws FileNotFoundException when the file is missing; read-only files are accepted.
            stream = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(stream)
            ' The file is fully read and closed before parsing starts.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            stream.Close
            Return Deserialize(xmlString)
        Finally
            If (Not (stream) Is Nothing) Then
                stream.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class
