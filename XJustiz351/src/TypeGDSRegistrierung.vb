' Models a register entry: a choice of registering authority plus a register number and several
' string identifiers. Each of the four classes can be converted to and from XML.
' TypeGDSRegistrierung holds a TypeGDSRegistrierungAuswahl_registerbehoerde, whose single Item is
' one of three things: a foreign-register code, a domestic court object carrying court and
' register kind, or a free-text other authority. The element name written for Item follows from
' its runtime type. Every class keeps its own lazily built shared XmlSerializer and offers the
' same Serialize, Deserialize, SaveToFile and LoadFromFile overloads, where the Boolean variants
' wrap the throwing ones and ShouldSerialize functions decide which optional elements are written.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

'''<summary>
'''Registerbezeichnung einer für den Justizbereich bereitgehaltenen Person sowie Angaben zur Registerbehörde
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Registrierung", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSRegistrierung
    
    ''' <summary>
    ''' The authority that keeps the register. It is written only when it is not Nothing, and on
    ''' reading it stays Nothing when the element is absent.
    ''' </summary>
    Private mauswahl_registerbehoerde As TypeGDSRegistrierungAuswahl_registerbehoerde
    
    ''' <summary>
    ''' This field and the three string fields after it are independent and optional. Each produces
    ''' an element only when its value is neither Nothing nor empty, so any combination may be set.
    ''' </summary>
    Private mregisternummer As String
    
    Private mreid As String
    
    Private mlei As String
    
    Private meuid As String
    
    '''<summary>
    '''Auswahl der zuständigen Registerbehörde
    '''</summary>
    Public Property auswahl_registerbehoerde() As TypeGDSRegistrierungAuswahl_registerbehoerde
        Get
            Return Me.mauswahl_registerbehoerde
        End Get
        Set
            Me.mauswahl_registerbehoerde = value
        End Set
    End Property
    
    '''<summary>
    '''Registernummer
    '''</summary>
    Public Property registernummer() As String
        Get
            Return Me.mregisternummer
        End Get
        Set
            Me.mregisternummer = value
        End Set
    End Property
    
    '''<summary>
    '''Id des inländischen oder ausländischen Unternehmensregisters
    '''</summary>
    Public Property reid() As String
        Get
            Return Me.mreid
        End Get
        Set
            Me.mreid = value
        End Set
    End Property
    
    '''<summary>
    '''Global eindeutige Identifikationsnummer, Legal Entity Identifier (LEI) des auskunftsgebenden
    '''        Unternehmens
    '''</summary>
    Public Property lei() As String
        Get
            Return Me.mlei
        End Get
        Set
            Me.mlei = value
        End Set
    End Property
    
    '''<summary>
    '''European Unique Identifier (EUID) des nationalen Unternehmensregisters
    '''</summary>
    Public Property euid() As String
        Get
            Return Me.meuid
        End Get
        Set
            Me.meuid = value
        End Set
    End Property
    
    ''' <summary>
    ''' Created on first use and kept in _serializerXml. Serializing a TypeGDSRegistrierung also
    ''' writes the nested choice object and its Item through this same serializer, so the nested
    ''' classes' own serializers are not involved in that case.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSRegistrierung))
            End If
            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Returns False when no authority choice is set, so XmlSerializer omits the whole
    ''' auswahl_registerbehoerde element rather than writing an empty one.
    ''' </summary>
    Public Overridable Function ShouldSerializeauswahl_registerbehoerde() As Boolean
        Return Not Object.Equals(Me.auswahl_registerbehoerde, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializeregisternummer() As Boolean
        ' Example: registernummer = "" and lei = Nothing both produce no element. After a round
        ' trip through Serialize and Deserialize, both read back as Nothing.
        Return Not String.IsNullOrEmpty(Me.registernummer)
    End Function
    
    Public Overridable Function ShouldSerializereid() As Boolean
        Return Not String.IsNullOrEmpty(Me.reid)
    End Function
    
    Public Overridable Function ShouldSerializelei() As Boolean
        Return Not String.IsNullOrEmpty(Me.lei)
    End Function
    
    Public Overridable Function ShouldSerializeeuid() As Boolean
        Return Not String.IsNullOrEmpty(Me.euid)
    End Function
    
    ''' <summary>
    ''' Builds the XML in memory with two-space indentation and each attribute on its own line, then
    ''' reads it back as a single string. SaveToFile relies on this method for the file contents.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try 
            memoryStream = new MemoryStream
            Dim writerSettings As XmlWriterSettings = new XmlWriterSettings
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, writerSettings)
            SerializerXml.Serialize(xmlWriter, me)
            ' Rewinds to the start so the reader sees the whole document; reading from the end
            ' would yield "".
            memoryStream.Seek(0, SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            
            Return streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Resets obj and exception first, so a failed parse never leaves an earlier value in the
    ''' caller's variables. The method returns False with the cause instead of throwing.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSRegistrierung, ByRef exception As Exception) As Boolean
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
    ''' Keeps only the success flag and drops the exception detail, so callers learn that parsing
    ''' failed but not why.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSRegistrierung) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Overloads Function Deserialize(ByVal input As String) As TypeGDSRegistrierung
        Dim stringReader As StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            ' The serializer builds the object graph, including the nested authority choice, and
            ' the cast only restores the static type. Null input, malformed XML or a mismatched
            ' root element all throw.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeGDSRegistrierung)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Parses straight from the caller's stream at its current position; the stream is neither
    ''' rewound nor closed here.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal s As Stream) As TypeGDSRegistrierung
        Return CType(SerializerXml.Deserialize(s),TypeGDSRegistrierung)
    End Function
    
    ''' <summary>
    ''' Turns any failure of the throwing SaveToFile, for example a missing directory or denied
    ''' access, into False plus the exception.
    ''' </summary>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            ' The XML is produced before the file is opened. An exception during serialization
            ' therefore leaves an existing file at that path untouched.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = new FileInfo(fileName)
            ' CreateText truncates and overwrites an existing file, so a successful call replaces
            ' any earlier contents completely.
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            ' Close flushes the buffered text to disk. The Dispose in Finally matters for the case
            ' where WriteLine throws, and repeating it after Close is harmless.
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' obj is reset to Nothing before loading, so on False the caller cannot mistake a stale object
    ''' for loaded data.
    ''' </summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSRegistrierung, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Discards the exception and reports only whether the file could be read and parsed.
    ''' </summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSRegistrierung) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As TypeGDSRegistrierung
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' Opened read-only with FileMode.Open, so a missing file throws here and the file is
            ' never created.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            ' The whole file is read into a string and both readers are closed before parsing. A
            ' parse error then cannot keep the file locked, and the Finally block still disposes
            ' them when reading itself fails.
            sr.Close
            file.Close
            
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

'''<summary>
'''Anonymous complex type.
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSRegistrierungAuswahl_registerbehoerde
    
    Private _shouldSerializeItem as Boolean

    ''' <summary>
    ''' Holds exactly one alternative. It is typed as Object because the three possible classes
    ''' share no common type in this code.
    ''' </summary>
    Private mitem As Object
    
    ''' <summary>
    ''' Each XmlElementAttribute pairs an element name with a type. When writing, the runtime type
    ''' of Item picks the name: an instance of
    ''' TypeGDSRegistrierungAuswahl_registerbehoerdeSonstigeRegisterbehoerde is written as
    ''' &lt;sonstigeRegisterbehoerde&gt;. When reading, the element name picks the type to create.
    ''' An Item of any other type makes XmlSerializer throw InvalidOperationException.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("auslaendischeRegisterbehoerde", GetType(CodeGDSBRISListOfRegistersTyp3)),  _
     System.Xml.Serialization.XmlElementAttribute("inlaendischesRegistergericht", GetType(TypeGDSRegistrierungAuswahl_registerbehoerdeInlaendischesRegistergericht)),  _
     System.Xml.Serialization.XmlElementAttribute("sonstigeRegisterbehoerde", GetType(TypeGDSRegistrierungAuswahl_registerbehoerdeSonstigeRegisterbehoerde))>  _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
            _shouldSerializeItem = true
        End Set
    End Property
    
    ''' <summary>
    ''' Cache for standalone use of this class. When the choice is nested inside
    ''' TypeGDSRegistrierung, the parent's serializer writes it instead.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSRegistrierungAuswahl_registerbehoerde))
            End If
            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer

    Public Overridable Function ShouldSerializeItem() As Boolean
        ' Checks the backing field directly. With Item = Nothing no alternative element is
        ' written, so the surrounding choice element has no child.
        Return Not Object.Equals(Me.mitem, Nothing)
    End Function
    
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try 
            memoryStream = new MemoryStream
            Dim writerSettings As XmlWriterSettings = new XmlWriterSettings
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, writerSettings)
            SerializerXml.Serialize(xmlWriter, me)
            ' The stream position is at its end after writing; rewinding lets ReadToEnd return the
            ' full document.
            memoryStream.Seek(0, SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            
            Return streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Resets both outputs, then delegates to the throwing overload and converts any exception into
    ''' a False result.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSRegistrierungAuswahl_registerbehoerde, ByRef exception As Exception) As Boolean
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
    
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSRegistrierungAuswahl_registerbehoerde) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Overloads Function Deserialize(ByVal input As String) As TypeGDSRegistrierungAuswahl_registerbehoerde
        Dim stringReader As StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            ' Reading the XML also decides the runtime type of Item, based on which of the three
            ' element names is present.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeGDSRegistrierungAuswahl_registerbehoerde)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The caller's stream is left open and positioned wherever the serializer stopped reading.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal s As Stream) As TypeGDSRegistrierungAuswahl_registerbehoerde
        Return CType(SerializerXml.Deserialize(s),TypeGDSRegistrierungAuswahl_registerbehoerde)
    End Function
    
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            ' Serialization happens before the file is touched, so an Item of an unmapped type
            ' fails without truncating an existing file.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = new FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSRegistrierungAuswahl_registerbehoerde, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            ' A failed load leaves obj as Nothing and the cause in exception, never a partially
            ' filled object.
            obj = LoadFromFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSRegistrierungAuswahl_registerbehoerde) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As TypeGDSRegistrierungAuswahl_registerbehoerde
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' FileMode.Open requires an existing file; a missing path throws FileNotFoundException
            ' here.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            ' Closing before Deserialize keeps the file free while parsing. The Finally disposals
            ' cover failures during opening or reading.
            sr.Close
            file.Close
            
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

'''<summary>
'''Anonymous complex type.
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSRegistrierungAuswahl_registerbehoerdeInlaendischesRegistergericht
    
    ''' <summary>
    ''' Court code of the domestic register court; omitted from the XML when Nothing.
    ''' </summary>
    Private mgericht As CodeGDSGerichteTyp3
    
    ''' <summary>
    ''' Kind of register kept by that court; also omitted when Nothing, independently of gericht.
    ''' </summary>
    Private mregisterart As CodeGDSRegisterart
    
    '''<summary>
    '''Registergericht
    '''</summary>
    Public Property gericht() As CodeGDSGerichteTyp3
        Get
            Return Me.mgericht
        End Get
        Set
            Me.mgericht = value
        End Set
    End Property
    
    '''<summary>
    '''Registerart
    '''</summary>
    Public Property registerart() As CodeGDSRegisterart
        Get
            Return Me.mregisterart
        End Get
        Set
            Me.mregisterart = value
        End Set
    End Property
    
    ''' <summary>
    ''' Separate lazily created serializer for this class. It is used only when this object is
    ''' converted on its own, not when it appears as Item of the choice class.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSRegistrierungAuswahl_registerbehoerdeInlaendischesRegistergericht))
            End If
            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Object.Equals with Nothing returns True only when gericht is unset, in which case no gericht
    ''' element is written.
    ''' </summary>
    Public Overridable Function ShouldSerializegericht() As Boolean
        Return Not Object.Equals(Me.gericht, Nothing)
    End Function
    
    ''' <summary>
    ''' Same rule for registerart, so either element may be missing from the output while the other
    ''' is present.
    ''' </summary>
    Public Overridable Function ShouldSerializeregisterart() As Boolean
        Return Not Object.Equals(Me.registerart, Nothing)
    End Function
    
    ''' <summary>
    ''' Produces the XML for this court selection alone, indented by two spaces with attributes on
    ''' separate lines.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try 
            memoryStream = new MemoryStream
            Dim writerSettings As XmlWriterSettings = new XmlWriterSettings
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, writerSettings)
            SerializerXml.Serialize(xmlWriter, me)
            ' Without this rewind the reader would start at the end of the written data and return
            ' an empty string.
            memoryStream.Seek(0, SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            
            Return streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Both outputs are cleared before parsing, so after a False result obj is Nothing and
    ''' exception holds the cause.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSRegistrierungAuswahl_registerbehoerdeInlaendischesRegistergericht, ByRef exception As Exception) As Boolean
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
    
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSRegistrierungAuswahl_registerbehoerdeInlaendischesRegistergericht) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Overloads Function Deserialize(ByVal input As String) As TypeGDSRegistrierungAuswahl_registerbehoerdeInlaendischesRegistergericht
        Dim stringReader As StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            ' The StringReader is disposed in Finally even when parsing throws; null input fails
            ' already at the StringReader constructor.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeGDSRegistrierungAuswahl_registerbehoerdeInlaendischesRegistergericht)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Parsing starts at the stream's current position, and the stream stays open for the caller to
    ''' close.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal s As Stream) As TypeGDSRegistrierungAuswahl_registerbehoerdeInlaendischesRegistergericht
        Return CType(SerializerXml.Deserialize(s),TypeGDSRegistrierungAuswahl_registerbehoerdeInlaendischesRegistergericht)
    End Function
    
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            ' The XML string is complete before the file is opened, so a failing Serialize does
            ' not create or empty the target file.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = new FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSRegistrierungAuswahl_registerbehoerdeInlaendischesRegistergericht, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            ' Delegates to the throwing LoadFromFile and maps any exception to False with obj left
            ' as Nothing.
            obj = LoadFromFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSRegistrierungAuswahl_registerbehoerdeInlaendischesRegistergericht) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As TypeGDSRegistrierungAuswahl_registerbehoerdeInlaendischesRegistergericht
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' Read-only access; FileMode.Open throws when the file does not exist instead of
            ' creating it.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            ' The text is read fully and both readers are closed before Deserialize runs, so the
            ' file handle is released even if the XML then proves invalid.
            sr.Close
            file.Close
            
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

'''<summary>
'''Anonymous complex type.
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSRegistrierungAuswahl_registerbehoerdeSonstigeRegisterbehoerde
    
    ''' <summary>
    ''' Free-text name of an authority that is neither a domestic court nor covered by the
    ''' foreign-register code.
    ''' </summary>
    Private mregisterbehoerde As String
    
    ''' <summary>
    ''' Free-text register name or abbreviation; like registerbehoerde, it counts as absent when
    ''' empty.
    ''' </summary>
    Private mregisterbezeichnung As String
    
    '''<summary>
    '''Sonstige Registerbehörde
    '''</summary>
    Public Property registerbehoerde() As String
        Get
            Return Me.mregisterbehoerde
        End Get
        Set
            Me.mregisterbehoerde = value
        End Set
    End Property
    
    '''<summary>
    '''Register (Bezeichnung oder Abkürzung)
    '''</summary>
    Public Property registerbezeichnung() As String
        Get
            Return Me.mregisterbezeichnung
        End Get
        Set
            Me.mregisterbezeichnung = value
        End Set
    End Property
    
    ''' <summary>
    ''' Created on first access and reused for all standalone conversions of this class.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSRegistrierungAuswahl_registerbehoerdeSonstigeRegisterbehoerde))
            End If
            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer

    Public Overridable Function ShouldSerializeregisterbehoerde() As Boolean
        ' An empty string is treated like Nothing. registerbehoerde = "" therefore writes no
        ' element and reads back as Nothing.
        Return Not String.IsNullOrEmpty(Me.registerbehoerde)
    End Function
    
    Public Overridable Function ShouldSerializeregisterbezeichnung() As Boolean
        ' Checked independently of registerbehoerde, so either text may appear without the other.
        Return Not String.IsNullOrEmpty(Me.registerbezeichnung)
    End Function
    
    ''' <summary>
    ''' Writes this alternative on its own into an in-memory stream and returns the indented XML as
    ''' a string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try 
            memoryStream = new MemoryStream
            Dim writerSettings As XmlWriterSettings = new XmlWriterSettings
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, writerSettings)
            SerializerXml.Serialize(xmlWriter, me)
            ' Rewinds the memory stream; reading from the end position would yield an empty
            ' result.
            memoryStream.Seek(0, SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            
            Return streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Clears obj and exception, then reports any parsing failure as False together with the caught
    ''' exception.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSRegistrierungAuswahl_registerbehoerdeSonstigeRegisterbehoerde, ByRef exception As Exception) As Boolean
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
    ''' Drops the exception detail and returns only whether parsing succeeded.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSRegistrierungAuswahl_registerbehoerdeSonstigeRegisterbehoerde) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Overloads Function Deserialize(ByVal input As String) As TypeGDSRegistrierungAuswahl_registerbehoerdeSonstigeRegisterbehoerde
        Dim stringReader As StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            ' The cast restores the static type of the object built by the serializer; invalid or
            ' mismatched XML throws before the cast is reached.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeGDSRegistrierungAuswahl_registerbehoerdeSonstigeRegisterbehoerde)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The stream is not closed here and remains owned by the caller.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal s As Stream) As TypeGDSRegistrierungAuswahl_registerbehoerdeSonstigeRegisterbehoerde
        Return CType(SerializerXml.Deserialize(s),TypeGDSRegistrierungAuswahl_registerbehoerdeSonstigeRegisterbehoerde)
    End Function
    
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            ' Converts failures of the throwing SaveToFile, such as an invalid path or denied
            ' access, into False plus the exception.
            SaveToFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            ' The XML is built before the file is opened, so a serialization error leaves any
            ' existing file unchanged.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = new FileInfo(fileName)
            ' An existing file is overwritten as a whole, and WriteLine appends a line break after
            ' the document.
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSRegistrierungAuswahl_registerbehoerdeSonstigeRegisterbehoerde, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            ' obj is set only when loading succeeds; on any exception it stays Nothing.
            obj = LoadFromFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSRegistrierungAuswahl_registerbehoerdeSonstigeRegisterbehoerde) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As TypeGDSRegistrierungAuswahl_registerbehoerdeSonstigeRegisterbehoerde
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' The file must already exist; FileMode.Open throws otherwise, and FileAccess.Read
            ' keeps this call from modifying it.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            ' Closing both readers before parsing frees the file early, and the Finally block
            ' disposes them again when an earlier step throws.
            sr.Close
            file.Close
            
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
