Imports GVDaten
Imports System.IO
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendung
    
    ''' <summary>
    ''' These flags are set by the matching property setters whenever a value is assigned through
    ''' them.
    ''' </summary>
    Private _shouldSerializekassenpfaendungen As Boolean
    
    Private _shouldSerializetaschenpfaendungen As Boolean
    
    Private _shouldSerializedurchfuehrungSachpfaendung As Boolean
    
    Private mdurchfuehrungSachpfaendung As Boolean
    
    Private mauswahl_einschliesslichOderBeschraenktAuf As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendungAuswahl_einschliesslichOderBeschraenktAuf
    
    Private mtaschenpfaendungen As Boolean
    
    Private mkassenpfaendungen As Boolean
    
    Private msonstigePfaendungen() As String
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' Three of the Boolean flags start as True, so a freshly created instance serializes them as
    ''' true unless a caller changes them. The choice object and the string array start as Nothing
    ''' and produce no output.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.mdurchfuehrungSachpfaendung = true
        Me.mtaschenpfaendungen = true
        Me.mkassenpfaendungen = true
    End Sub
    
    Public Property durchfuehrungSachpfaendung() As Boolean
        Get
            Return Me.mdurchfuehrungSachpfaendung
        End Get
        Set
            Me.mdurchfuehrungSachpfaendung = value
            Me._shouldSerializedurchfuehrungSachpfaendung = true
        End Set
    End Property
    
    ''' <summary>
    ''' Written only while not Nothing, as ShouldSerializeauswahl_einschliesslichOderBeschraenktAuf
    ''' decides; the referenced object holds a single Boolean under one of two element names.
    ''' </summary>
    Public Property auswahl_einschliesslichOderBeschraenktAuf() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendungAuswahl_einschliesslichOderBeschraenktAuf
        Get
            Return Me.mauswahl_einschliesslichOderBeschraenktAuf
        End Get
        Set
            Me.mauswahl_einschliesslichOderBeschraenktAuf = value
        End Set
    End Property
    
    Public Property taschenpfaendungen() As Boolean
        Get
            Return Me.mtaschenpfaendungen
        End Get
        Set
            Me.mtaschenpfaendungen = value
            Me._shouldSerializetaschenpfaendungen = true
        End Set
    End Property
    
    Public Property kassenpfaendungen() As Boolean
        Get
            Return Me.mkassenpfaendungen
        End Get
        Set
            Me.mkassenpfaendungen = value
            Me._shouldSerializekassenpfaendungen = true
        End Set
    End Property
    
    ''' <summary>
    ''' XmlElement on an array makes each string its own sonstigePfaendungen element directly inside
    ''' this one, with no wrapping list element; Nothing or an empty array writes no such element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("sonstigePfaendungen")>  _
    Public Property sonstigePfaendungen() As String()
        Get
            Return Me.msonstigePfaendungen
        End Get
        Set
            Me.msonstigePfaendungen = value
        End Set
    End Property
    
    ''' <summary>
    ''' Built on first access and kept in the shared field, so every instance and every shared
    ''' Deserialize call for this type reuses one serializer instead of creating a new one per call.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendung))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer calls ShouldSerialize plus the property name before writing that property.
    ''' Object.Equals boxes the Boolean and compares it with a null reference, which never matches,
    ''' so this returns True and the element is written for both True and False.
    ''' </summary>
    Public Overridable Function ShouldSerializedurchfuehrungSachpfaendung() As Boolean
        Return Not (Object.Equals(Me.mdurchfuehrungSachpfaendung,Nothing))
    End Function
    
    ''' <summary>
    ''' Same boxed comparison as above: always True, so taschenpfaendungen appears in the XML even
    ''' when it is False.
    ''' </summary>
    Public Overridable Function ShouldSerializetaschenpfaendungen() As Boolean
        Return Not (Object.Equals(Me.mtaschenpfaendungen,Nothing))
    End Function
    
    ''' <summary>
    ''' Always True by the same reasoning, so kassenpfaendungen is written whatever its value.
    ''' </summary>
    Public Overridable Function ShouldSerializekassenpfaendungen() As Boolean
        Return Not (Object.Equals(Me.mkassenpfaendungen,Nothing))
    End Function
    
    ''' <summary>
    ''' A real reference check: False only while the choice object is Nothing, which drops the whole
    ''' element from the output.
    ''' </summary>
    Public Overridable Function ShouldSerializeauswahl_einschliesslichOderBeschraenktAuf() As Boolean
        Return Not (Object.Equals(Me.mauswahl_einschliesslichOderBeschraenktAuf,Nothing))
    End Function
    
    ''' <summary>
    ''' Renders this instance to a string through an in-memory stream. Indenting with two spaces and
    ''' NewLineOnAttributes puts each element, and each attribute such as a namespace declaration,
    ''' on its own line.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim input As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try 
            stream = New MemoryStream
            Dim settings As New XmlWriterSettings
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            SerializerXml.Serialize(writer, Me)
            ' Rewinds after the serializer has written. Without this, the reader would start at
            ' the end position and return an empty string.
            stream.Seek(0, SeekOrigin.Begin)
            ' StreamReader detects the byte-order mark that the default UTF-8 writer settings
            ' emit, so the returned text begins with the XML declaration rather than a stray mark
            ' character.
            input = New StreamReader(stream)
            Return input.ReadToEnd
        Finally
            ' Disposal runs even when serialization throws before the reader exists, which is why
            ' each object is checked for Nothing first.
            If (Not (input) Is Nothing) Then
                input.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Try-style wrapper: both out values are cleared first, so on failure obj stays Nothing and
    ''' exception holds what the parse threw; on success exception is Nothing.
    ''' </summary>
    Public Overloads Shared Function Deserialize(input As String,  ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendung,  ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Same result as the overload above, but the caught exception is discarded and only the
    ''' Boolean reports success.
    ''' </summary>
    Public Overloads Shared Function Deserialize(input As String,  ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendung) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Parses a complete XML string whose root must match this type. XmlSerializer reports
    ''' malformed text or an unexpected root element as an InvalidOperationException, which
    ''' propagates from here; a Nothing input fails when the StringReader is created.
    ''' </summary>
    Public Overloads Shared Function Deserialize(input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendung
        Dim stringReader As StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendung)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and neither closes nor rewinds it, so the caller
    ''' owns the stream and its position.
    ''' </summary>
    Public Overloads Shared Function Deserialize(s As Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendung
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendung)
    End Function
    
    ''' <summary>
    ''' Any I/O or serialization failure from SaveToFile becomes a False result plus the exception.
    ''' </summary>
    Public Overloads Overridable Function SaveToFile(fileName As String,  ByRef exception As Exception) As Boolean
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
    ''' The XML is produced before the file is opened, so a serialization failure leaves an existing
    ''' file untouched. CreateText creates or overwrites the file as UTF-8, and WriteLine adds a
    ''' line break after the document.
    ''' </summary>
    Public Overloads Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            ' Close flushes the text; the Dispose in Finally then has nothing left to do and
            ' matters only when WriteLine throws.
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Same Try pattern as the Deserialize wrapper: obj is Nothing whenever False is returned.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(fileName As String,  ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendung,  ByRef exception As Exception) As Boolean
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
    
    Public Overloads Shared Function LoadFromFile(fileName As String,  ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendung) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Opens the file read-only. FileMode.Open throws if the file does not exist. The whole text is
    ''' read and both handles are closed before parsing, so the file is not held open while
    ''' Deserialize(String) runs.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendung
        Dim file As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(file)
            Dim xmlString As String = streamReader.ReadToEnd
            streamReader.Close
            file.Close
            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
        End Try
    End Function
    
End Class

''' <summary>
''' Holds one Boolean whose element name is chosen per instance, either beschraenktAuf or
''' einschliesslich; ItemElementName selects which one.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendungAuswahl_einschliesslichOderBeschraenktAuf
    
    Private _shouldSerializeItemElementName As Boolean
    
    Private _shouldSerializeItem As Boolean
    
    Private mitem As Boolean
    
    ''' <summary>
    ''' Holds numeric zero until assigned, and ShouldSerializeItemElementName treats zero as unset
    ''' unless the setter has run.
    ''' </summary>
    Private mitemElementName As ItemChoiceType16
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' XmlChoiceIdentifier ties Item to ItemElementName, so XmlSerializer requires ItemChoiceType16
    ''' to have members named after these two elements. When writing, the enum value picks the
    ''' element name: Item = True with the einschliesslich member gives
    ''' &lt;einschliesslich&gt;true&lt;/einschliesslich&gt;. When reading, the serializer sets
    ''' ItemElementName from the element it found.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("beschraenktAuf"),  _
     System.Xml.Serialization.XmlElementAttribute("einschliesslich"),  _
     System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")>  _
    Public Property Item() As Boolean
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
            Me._shouldSerializeItem = true
        End Set
    End Property
    
    ''' <summary>
    ''' XmlIgnore keeps the selector out of the XML as a separate node; it shows up only as the
    ''' element name used for Item.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ItemElementName() As ItemChoiceType16
        Get
            Return Me.mitemElementName
        End Get
        Set
            Me.mitemElementName = value
            Me._shouldSerializeItemElementName = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendungAuswahl_einschliesslichOderBeschraenktAuf))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' The boxed Boolean never equals a null reference, so this is always True and the chosen
    ''' element is always written.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not (Object.Equals(Me.mitem,Nothing))
    End Function
    
    ''' <summary>
    ''' Returns True once the setter has run, even if it assigned the zero member. Before that, it
    ''' returns True only for a nonzero stored value, so an instance whose selector was never set
    ''' reports False.
    ''' </summary>
    Public Overridable Function ShouldSerializeItemElementName() As Boolean
        If Me._shouldSerializeItemElementName Then
            Return true
        End If
        Return (Me.mitemElementName <> 0)
    End Function
    
    ''' <summary>
    ''' Same rendering as in the first class: written with indentation to memory, rewound, and read
    ''' back as a string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim input As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try 
            stream = New MemoryStream
            Dim settings As New XmlWriterSettings
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            SerializerXml.Serialize(writer, Me)
            ' Without rewinding, ReadToEnd would start at the end of the written data and return
            ' nothing.
            stream.Seek(0, SeekOrigin.Begin)
            input = New StreamReader(stream)
            Return input.ReadToEnd
        Finally
            If (Not (input) Is Nothing) Then
                input.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' out parameters are reset before parsing, so a failed call always leaves obj as Nothing.
    ''' </summary>
    Public Overloads Shared Function Deserialize(input As String,  ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendungAuswahl_einschliesslichOderBeschraenktAuf,  ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' The exception is dropped; callers that need the cause use the three-argument overload.
    ''' </summary>
    Public Overloads Shared Function Deserialize(input As String,  ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendungAuswahl_einschliesslichOderBeschraenktAuf) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' A root element that does not match this type, or malformed XML, surfaces as an
    ''' InvalidOperationException from the serializer.
    ''' </summary>
    Public Overloads Shared Function Deserialize(input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendungAuswahl_einschliesslichOderBeschraenktAuf
        Dim stringReader As StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendungAuswahl_einschliesslichOderBeschraenktAuf)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The stream is read from its current position and left open for the caller to close.
    ''' </summary>
    Public Overloads Shared Function Deserialize(s As Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendungAuswahl_einschliesslichOderBeschraenktAuf
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendungAuswahl_einschliesslichOderBeschraenktAuf)
    End Function
    
    Public Overloads Overridable Function SaveToFile(fileName As String,  ByRef exception As Exception) As Boolean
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
    ''' Serialization completes before CreateText truncates the target, so a failed Serialize does
    ''' not wipe an existing file.
    ''' </summary>
    Public Overloads Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Overloads Shared Function LoadFromFile(fileName As String,  ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendungAuswahl_einschliesslichOderBeschraenktAuf,  ByRef exception As Exception) As Boolean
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
    
    Public Overloads Shared Function LoadFromFile(fileName As String,  ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendungAuswahl_einschliesslichOderBeschraenktAuf) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' The file and reader are closed before parsing begins; the later Dispose calls in Finally
    ''' only matter when reading throws.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendungAuswahl_einschliesslichOderBeschraenktAuf
        Dim file As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(file)
            Dim xmlString As String = streamReader.ReadToEnd
            streamReader.Close
            file.Close
            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
        End Try
    End Function
    
End Class

''' <summary>
''' Groups a reference to another mapped type, three optional nested objects and a list of strings.
''' Every member is a reference, so each is omitted from the XML while it is Nothing.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlung
    
    Private mrefschuldner As TypeGDSRefRollennummer
    
    Private mermittlungaufenthaltsortSchuldner As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungaufenthaltsortSchuldner
    
    Private mermittlungnach755Absatz1ZPO As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz1ZPO
    
    Private mermittlungnach755Absatz2ZPO As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz2ZPO
    
    Private msonstiges() As String
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' The XML names here contain a dot, which a VB identifier cannot carry, so the attribute
    ''' supplies the element name. Renaming the property leaves the XML unchanged, but changing the
    ''' attribute string changes what is written and what is accepted on reading.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ref.schuldner")>  _
    Public Property refschuldner() As TypeGDSRefRollennummer
        Get
            Return Me.mrefschuldner
        End Get
        Set
            Me.mrefschuldner = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("ermittlung.aufenthaltsortSchuldner")>  _
    Public Property ermittlungaufenthaltsortSchuldner() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungaufenthaltsortSchuldner
        Get
            Return Me.mermittlungaufenthaltsortSchuldner
        End Get
        Set
            Me.mermittlungaufenthaltsortSchuldner = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("ermittlung.nach755Absatz1ZPO")>  _
    Public Property ermittlungnach755Absatz1ZPO() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz1ZPO
        Get
            Return Me.mermittlungnach755Absatz1ZPO
        End Get
        Set
            Me.mermittlungnach755Absatz1ZPO = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("ermittlung.nach755Absatz2ZPO")>  _
    Public Property ermittlungnach755Absatz2ZPO() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz2ZPO
        Get
            Return Me.mermittlungnach755Absatz2ZPO
        End Get
        Set
            Me.mermittlungnach755Absatz2ZPO = value
        End Set
    End Property
    
    ''' <summary>
    ''' Each string becomes a separate sonstiges element with no wrapper; Nothing or an empty array
    ''' writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("sonstiges")>  _
    Public Property sonstiges() As String()
        Get
            Return Me.msonstiges
        End Get
        Set
            Me.msonstiges = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlung))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' These checks compare object references, unlike the Boolean checks in the first class, so
    ''' each returns False while its member is Nothing and that element is left out.
    ''' </summary>
    Public Overridable Function ShouldSerializerefschuldner() As Boolean
        Return Not (Object.Equals(Me.mrefschuldner,Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeermittlungaufenthaltsortSchuldner() As Boolean
        Return Not (Object.Equals(Me.mermittlungaufenthaltsortSchuldner,Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeermittlungnach755Absatz1ZPO() As Boolean
        Return Not (Object.Equals(Me.mermittlungnach755Absatz1ZPO,Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeermittlungnach755Absatz2ZPO() As Boolean
        Return Not (Object.Equals(Me.mermittlungnach755Absatz2ZPO,Nothing))
    End Function
    
    ''' <summary>
    ''' Same in-memory rendering as the other classes; the rewind before reading is what lets the
    ''' string contain the whole document.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim input As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try 
            stream = New MemoryStream
            Dim settings As New XmlWriterSettings
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            SerializerXml.Serialize(writer, Me)
            stream.Seek(0, SeekOrigin.Begin)
            input = New StreamReader(stream)
            Return input.ReadToEnd
        Finally
            If (Not (input) Is Nothing) Then
                input.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Clears obj and exception first, so False always comes with obj as Nothing and the thrown
    ''' exception in the out parameter.
    ''' </summary>
    Public Overloads Shared Function Deserialize(input As String,  ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlung,  ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overloads Shared Function Deserialize(input As String,  ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlung) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' The root element must match this type, or the serializer throws an InvalidOperationException
    ''' that propagates to the caller.
    ''' </summary>
    Public Overloads Shared Function Deserialize(input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlung
        Dim stringReader As StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlung)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Parses from the stream's current position without closing the stream.
    ''' </summary>
    Public Overloads Shared Function Deserialize(s As Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlung
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlung)
    End Function
    
    Public Overloads Overridable Function SaveToFile(fileName As String,  ByRef exception As Exception) As Boolean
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
    ''' Serialize runs before the file is created or truncated, so a failure there leaves an
    ''' existing file as it was.
    ''' </summary>
    Public Overloads Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Overloads Shared Function LoadFromFile(fileName As String,  ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlung,  ByRef exception As Exception) As Boolean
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
    
    Public Overloads Shared Function LoadFromFile(fileName As String,  ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlung) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' A missing file throws from FileMode.Open; otherwise the text is fully read and the handles
    ''' are closed before Deserialize(String) parses it.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlung
        Dim file As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(file)
            Dim xmlString As String = streamReader.ReadToEnd
            streamReader.Close
            file.Close
            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
        End Try
    End Function
    
End Class
