' Four XML-mapped data classes in one shared namespace hold parts of a decision record: a two-way
' choice stored as a string, a set of orders toward a debtor that pairs a choice object with two
' role references, the eight-way choice inside that set, and a block of supplementary requests
' with a debtor reference and three nested parts. Each class keeps its own shared XmlSerializer,
' built on first use, and sends every string, stream and file operation through it. Serialize and
' SaveToFile go from object to indented XML text to file, and LoadFromFile goes from file to text
' to the string Deserialize. The ShouldSerialize methods use the XmlSerializer naming convention
' so that null or empty members are left out. In the choice classes the ItemElementName value
' decides which element name Item is written under, so it must be set to match Item before
' serializing.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAuswahl_anordnungdrittschuldner
    
    ''' <summary>
    ''' Becomes True the first time the ItemElementName setter runs and is never reset, so
    ''' ShouldSerializeItemElementName reports True even when the assigned enum value is 0.
    ''' </summary>
    Private _shouldSerializeItemElementName As Boolean
    
    ''' <summary>
    ''' Text content of whichever of the two choice elements is present; the element name itself
    ''' lives in mitemElementName, not here.
    ''' </summary>
    Private mitem As String
    
    ''' <summary>
    ''' Selects which of the two element names Item maps to; a fresh instance holds the enum's zero
    ''' value until it is assigned.
    ''' </summary>
    Private mitemElementName As ItemChoiceType7
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("anZahlungsStattUeberwiesen"),  _
     System.Xml.Serialization.XmlElementAttribute("zurEinziehungUeberwiesen"),  _
     System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")>  _
    Public Property Item() As String
        Get
            Return Me.mitem
        End Get
        Set
            ' Unlike the ItemElementName setter, this sets no flag; whether Item is written is
            ' decided only by ShouldSerializeItem checking for an empty string.
            Me.mitem = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ItemElementName() As ItemChoiceType7
        Get
            Return Me.mitemElementName
        End Get
        Set
            Me.mitemElementName = value
            ' Records that a value was chosen explicitly, so an assignment of the zero member
            ' still counts as set.
            Me._shouldSerializeItemElementName = true
        End Set
    End Property

    ''' <summary>
    ''' Every Serialize and Deserialize call in this class goes through this property, so the first
    ''' such call pays the cost of building the serializer.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' The factory-created serializer is cached in the shared field and reused by all
            ' instances and all later calls.
            If _serializerXml Is Nothing Then _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAuswahl_anordnungdrittschuldner))
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Returns True once ItemElementName was assigned through its setter, or otherwise when the
    ''' stored value is not 0; a new instance with nothing assigned gives False.
    ''' </summary>
    Public Overridable Function ShouldSerializeItemElementName() As Boolean
        If _shouldSerializeItemElementName Then Return True
        Return Not mitemElementName = 0
    End Function

    ''' <summary>
    ''' XmlSerializer calls this by name before writing Item: Nothing and "" both give False, so
    ''' Item = "" produces no choice element at all, while Item = "x" is written under the name
    ''' picked by ItemElementName.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not String.IsNullOrEmpty(Item)
    End Function

    ''' <summary>
    ''' Produces the XML text of this instance using the cached serializer; the output is indented
    ''' by two spaces and puts each attribute on its own line because NewLineOnAttributes is set.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim ms As StreamReader = Nothing
        Dim s As MemoryStream = Nothing
        Try
            s = New MemoryStream
            Dim ts As XmlWriterSettings = New System.Xml.XmlWriterSettings() With {
                .Indent = True, .IndentChars = "  ", .NewLineOnAttributes = True
            }
            ' The writer targets the memory stream directly, so the bytes stay in s until they are
            ' read back below.
            Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(s, ts)
            SerializerXml.Serialize(xw, Me)
            ' The stream position sits at the end after writing; rewinding to 0 lets the
            ' StreamReader read from the first byte.
            s.Seek(0, SeekOrigin.Begin)
            ms = New StreamReader(s)
            Return ms.ReadToEnd()
        Finally
            ' Disposing the reader also closes s, and the second Dispose on the MemoryStream has
            ' no further effect; the order ensures both are released even when Serialize throws.
            If (ms IsNot Nothing) Then ms.Dispose()
            If (s IsNot Nothing) Then s.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Non-throwing wrapper: obj and exception are reset first, so on failure the caller gets
    ''' False, obj = Nothing and the caught exception, and on success True with exception = Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAuswahl_anordnungdrittschuldner, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAuswahl_anordnungdrittschuldner.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as the overload above but discards the exception, for callers that only need the
    ''' success flag.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAuswahl_anordnungdrittschuldner) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Parses a complete XML string; a Nothing input makes the StringReader constructor throw
    ''' ArgumentNullException, and XmlSerializer reports malformed XML or an unexpected root element
    ''' as InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAuswahl_anordnungdrittschuldner
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)

            ' The XmlReader wraps the StringReader, and the cast assumes the serializer produced
            ' this class, which holds because it was built for exactly this type.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAuswahl_anordnungdrittschuldner)
        Finally
            If (sr IsNot Nothing) Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open, so closing it stays
    ''' with the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAuswahl_anordnungdrittschuldner
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAuswahl_anordnungdrittschuldner)
    End Function

    ''' <summary>
    ''' Non-throwing wrapper around SaveToFile: any I/O or serialization error is handed back
    ''' through exception and signalled by False.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            Me.SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Serializes before touching the file, so if Serialize throws, CreateText is never reached and
    ''' an existing file stays unchanged; CreateText then truncates or creates the file and writes
    ''' UTF-8 text.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xmlString As String = Me.Serialize
            Dim myFile As FileInfo = New FileInfo(fileName)
            sw = myFile.CreateText
            ' WriteLine adds a line break after the XML, so the saved file ends with one extra
            ' newline compared with Serialize's result.
            sw.WriteLine(xmlString)
            ' Close flushes the text to disk; the Dispose in Finally then has no further effect,
            ' but it still releases the handle if WriteLine throws.
            sw.Close
        Finally
            If (sw IsNot Nothing) Then sw.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the Deserialize wrapper: obj is Nothing and the exception is filled in whenever
    ''' opening, reading or parsing fails.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAuswahl_anordnungdrittschuldner, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAuswahl_anordnungdrittschuldner.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Variant that discards the error and returns only the success flag.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAuswahl_anordnungdrittschuldner) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' FileMode.Open requires an existing file, so a missing path throws FileNotFoundException;
    ''' FileAccess.Read allows reading files without write permission.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAuswahl_anordnungdrittschuldner
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' The whole file is read into memory and both handles are closed before parsing, so
            ' the file is released even while Deserialize runs or fails.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close()
            file.Close()

            Return nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAuswahl_anordnungdrittschuldner.Deserialize(xmlString)
        Finally
            ' Handles Dispose calls after the explicit Close calls above; they matter only when an
            ' exception left them open.
            If (file IsNot Nothing) Then file.Dispose()
            If (sr IsNot Nothing) Then sr.Dispose()
        End Try
    End Function
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.ZVSTR.Anordnungen.GegenueberSchuldner", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRAnordnungenGegenueberSchuldner
    
    ''' <summary>
    ''' The choice part of this set of orders; written as element
    ''' auswahl_anordnungen.gegenueberSchuldner when not Nothing.
    ''' </summary>
    Private mauswahl_anordnungengegenueberSchuldner As TypeZVSTRAnordnungenGegenueberSchuldnerAuswahl_anordnungengegenueberSchuldner
    
    ''' <summary>
    ''' Role reference to the debtor; left out of the XML when Nothing.
    ''' </summary>
    Private mrefschuldner As TypeGDSRefRollennummer
    
    ''' <summary>
    ''' Role reference to the third-party debtor; shares the TypeGDSRefRollennummer type with
    ''' refschuldner, so only the element name tells the two apart.
    ''' </summary>
    Private mrefdrittschuldner As TypeGDSRefRollennummer
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("auswahl_anordnungen.gegenueberSchuldner")>  _
    Public Property auswahl_anordnungengegenueberSchuldner() As TypeZVSTRAnordnungenGegenueberSchuldnerAuswahl_anordnungengegenueberSchuldner
        Get
            Return Me.mauswahl_anordnungengegenueberSchuldner
        End Get
        Set
            Me.mauswahl_anordnungengegenueberSchuldner = value
        End Set
    End Property
    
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
    <System.Xml.Serialization.XmlElementAttribute("ref.drittschuldner")>  _
    Public Property refdrittschuldner() As TypeGDSRefRollennummer
        Get
            Return Me.mrefdrittschuldner
        End Get
        Set
            Me.mrefdrittschuldner = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily built serializer for this class alone, separate from the caches of the other classes
    ''' because each static field belongs to its own type.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRAnordnungenGegenueberSchuldner))
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As XmlSerializer

    Public Overridable Function ShouldSerializeauswahl_anordnungengegenueberSchuldner() As Boolean
        ' Object.Equals(x, Nothing) is True only when x is Nothing, so an empty but non-null
        ' choice object is still written as an empty element.
        Return Not Object.Equals(Me.auswahl_anordnungengegenueberSchuldner, Nothing)
    End Function

    ''' <summary>
    ''' Omits ref.schuldner when no reference object is attached.
    ''' </summary>
    Public Overridable Function ShouldSerializerefschuldner() As Boolean
        Return Not Object.Equals(Me.refschuldner, Nothing)
    End Function

    ''' <summary>
    ''' Omits ref.drittschuldner when no reference object is attached; both references may be absent
    ''' at once.
    ''' </summary>
    Public Overridable Function ShouldSerializerefdrittschuldner() As Boolean
        Return Not Object.Equals(Me.refdrittschuldner, Nothing)
    End Function

    ''' <summary>
    ''' Same write path as the first class: serializer into a memory stream, rewind, read back as
    ''' one string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim ms As StreamReader = Nothing
        Dim s As MemoryStream = Nothing
        Try
            s = New MemoryStream
            Dim ts As XmlWriterSettings = New System.Xml.XmlWriterSettings() With {
                .Indent = True, .IndentChars = "  ", .NewLineOnAttributes = True
            }
            Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(s, ts)
            SerializerXml.Serialize(xw, Me)
            ' Rewind so ReadToEnd starts at the beginning of what was written.
            s.Seek(0, SeekOrigin.Begin)
            ms = New StreamReader(s)
            Return ms.ReadToEnd()
        Finally
            If (ms IsNot Nothing) Then ms.Dispose()
            If (s IsNot Nothing) Then s.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Returns False with obj = Nothing instead of throwing when parsing fails.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRAnordnungenGegenueberSchuldner, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeZVSTRAnordnungenGegenueberSchuldner.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRAnordnungenGegenueberSchuldner) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' The result includes the nested choice object and both references, since the serializer
    ''' covers the whole object graph.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRAnordnungenGegenueberSchuldner
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)

            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), TypeZVSTRAnordnungenGegenueberSchuldner)
        Finally
            If (sr IsNot Nothing) Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' The caller keeps ownership of the stream; it is neither rewound nor closed here.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRAnordnungenGegenueberSchuldner
        Return CType(SerializerXml.Deserialize(s), TypeZVSTRAnordnungenGegenueberSchuldner)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            Me.SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Overwrites any existing file at fileName with the indented XML followed by a newline.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xmlString As String = Me.Serialize
            Dim myFile As FileInfo = New FileInfo(fileName)
            sw = myFile.CreateText
            sw.WriteLine(xmlString)
            sw.Close
        Finally
            If (sw IsNot Nothing) Then sw.Dispose()
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRAnordnungenGegenueberSchuldner, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeZVSTRAnordnungenGegenueberSchuldner.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRAnordnungenGegenueberSchuldner) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Reads the file completely and parses the text only after the handles are closed.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRAnordnungenGegenueberSchuldner
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close()
            file.Close()

            Return TypeZVSTRAnordnungenGegenueberSchuldner.Deserialize(xmlString)
        Finally
            If (file IsNot Nothing) Then file.Dispose()
            If (sr IsNot Nothing) Then sr.Dispose()
        End Try
    End Function
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRAnordnungenGegenueberSchuldnerAuswahl_anordnungengegenueberSchuldner
    
    ''' <summary>
    ''' Set once ItemElementName is assigned, so an explicit zero member still counts for
    ''' ShouldSerializeItemElementName.
    ''' </summary>
    Private _shouldSerializeItemElementName As Boolean
    
    Private _shouldSerializeItem As Boolean
    
    ''' <summary>
    ''' Holds either a Boolean or a String, depending on which of the eight choice elements is used;
    ''' the String case is only anordnungen.weitere.
    ''' </summary>
    Private mitem As Object
    
    ''' <summary>
    ''' Names the element Item is written under; it has to agree with the runtime type in Item, for
    ''' example a String choice paired with a String value.
    ''' </summary>
    Private mitemElementName As ItemChoiceType8
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("abschriftBescheinigungNach903Abs1Satz2ZPO.herausgabe", GetType(Boolean)),  _
     System.Xml.Serialization.XmlElementAttribute("anordnungen.weitere", GetType(String)),  _
     System.Xml.Serialization.XmlElementAttribute("kontoauszuege.herausgabe", GetType(Boolean)),  _
     System.Xml.Serialization.XmlElementAttribute("lohnOderGehaltsabrechnungen.herausgabe", GetType(Boolean)),  _
     System.Xml.Serialization.XmlElementAttribute("sparurkunden.herausgabe", GetType(Boolean)),  _
     System.Xml.Serialization.XmlElementAttribute("versicherungspolice.herausgabe", GetType(Boolean)),  _
     System.Xml.Serialization.XmlElementAttribute("wertpapier.herausgabe", GetType(Boolean)),  _
     System.Xml.Serialization.XmlElementAttribute("zugang.schliessfach", GetType(Boolean)),  _
     System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")>  _
    Public Property Item() As Object
        Get
            ' Callers have to cast the returned Object themselves after checking ItemElementName.
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
            Me._shouldSerializeItem = true
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ItemElementName() As ItemChoiceType8
        Get
            ' Read by XmlSerializer through the choice identifier to pick the element name of
            ' Item.
            Return Me.mitemElementName
        End Get
        Set
            Me.mitemElementName = value
            Me._shouldSerializeItemElementName = true
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRAnordnungenGegenueberSchuldnerAuswahl_anordnungengegenueberSchuldner))
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Only Nothing suppresses the element: a boxed Boolean False is not Nothing, so Item = False
    ''' is still written, for example as a herausgabe element with content false.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not Object.Equals(Me.Item, Nothing)
    End Function

    Public Overridable Function ShouldSerializeItemElementName() As Boolean
        ' An explicit assignment takes precedence, so setting the zero member still reports True.
        If _shouldSerializeItemElementName Then Return True
        ' With nothing assigned, True comes only from a non-zero stored value; a fresh instance
        ' returns False.
        Return Not mitemElementName = 0
    End Function

    ''' <summary>
    ''' Turns the single chosen element into indented XML text using this class's own cached
    ''' serializer.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim ms As StreamReader = Nothing
        Dim s As MemoryStream = Nothing
        Try
            s = New MemoryStream
            Dim ts As XmlWriterSettings = New System.Xml.XmlWriterSettings() With {
                .Indent = True, .IndentChars = "  ", .NewLineOnAttributes = True
            }
            Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(s, ts)
            SerializerXml.Serialize(xw, Me)
            ' Moves back to the start of the buffered XML before it is read back.
            s.Seek(0, SeekOrigin.Begin)
            ms = New StreamReader(s)
            Return ms.ReadToEnd()
        Finally
            If (ms IsNot Nothing) Then ms.Dispose()
            If (s IsNot Nothing) Then s.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Error-capturing form; on exception obj remains Nothing because it was cleared before the
    ''' attempt.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRAnordnungenGegenueberSchuldnerAuswahl_anordnungengegenueberSchuldner, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeZVSTRAnordnungenGegenueberSchuldnerAuswahl_anordnungengegenueberSchuldner.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRAnordnungenGegenueberSchuldnerAuswahl_anordnungengegenueberSchuldner) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Reads Boolean or String content back into Item according to the element name found in the
    ''' XML.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRAnordnungenGegenueberSchuldnerAuswahl_anordnungengegenueberSchuldner
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)

            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), TypeZVSTRAnordnungenGegenueberSchuldnerAuswahl_anordnungengegenueberSchuldner)
        Finally
            If (sr IsNot Nothing) Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Leaves the stream open and positioned after the parsed content.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRAnordnungenGegenueberSchuldnerAuswahl_anordnungengegenueberSchuldner
        Return CType(SerializerXml.Deserialize(s), TypeZVSTRAnordnungenGegenueberSchuldnerAuswahl_anordnungengegenueberSchuldner)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            Me.SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Serialization runs before the file is opened, so a failing Serialize leaves the target file
    ''' untouched.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xmlString As String = Me.Serialize
            Dim myFile As FileInfo = New FileInfo(fileName)
            sw = myFile.CreateText
            sw.WriteLine(xmlString)
            sw.Close
        Finally
            If (sw IsNot Nothing) Then sw.Dispose()
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRAnordnungenGegenueberSchuldnerAuswahl_anordnungengegenueberSchuldner, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeZVSTRAnordnungenGegenueberSchuldnerAuswahl_anordnungengegenueberSchuldner.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRAnordnungenGegenueberSchuldnerAuswahl_anordnungengegenueberSchuldner) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Opens the file read-only, loads the text, then delegates parsing to the string Deserialize.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRAnordnungenGegenueberSchuldnerAuswahl_anordnungengegenueberSchuldner
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close()
            file.Close()

            Return TypeZVSTRAnordnungenGegenueberSchuldnerAuswahl_anordnungengegenueberSchuldner.Deserialize(xmlString)
        Finally
            If (file IsNot Nothing) Then file.Dispose()
            If (sr IsNot Nothing) Then sr.Dispose()
        End Try
    End Function
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraege
    
    ''' <summary>
    ''' Debtor reference for the supplementary requests, written as ref.schuldner.
    ''' </summary>
    Private mrefschuldner As TypeGDSRefRollennummer
    
    ''' <summary>
    ''' Nested request part; without an XmlElementAttribute the element name is the property name
    ''' arbeitseinkommenUndArbeitseinkommen.
    ''' </summary>
    Private marbeitseinkommenUndArbeitseinkommen As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommen
    
    ''' <summary>
    ''' Nested request part written under its property name; omitted when Nothing.
    ''' </summary>
    Private mgeldleistungUndArbeitseinkommen As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommen
    
    ''' <summary>
    ''' Nested request part written under its property name; omitted when Nothing.
    ''' </summary>
    Private mgeldleistungUndGeldleistung As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistung
    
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
    Public Property arbeitseinkommenUndArbeitseinkommen() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommen
        Get
            Return Me.marbeitseinkommenUndArbeitseinkommen
        End Get
        Set
            Me.marbeitseinkommenUndArbeitseinkommen = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property geldleistungUndArbeitseinkommen() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommen
        Get
            Return Me.mgeldleistungUndArbeitseinkommen
        End Get
        Set
            Me.mgeldleistungUndArbeitseinkommen = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property geldleistungUndGeldleistung() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistung
        Get
            Return Me.mgeldleistungUndGeldleistung
        End Get
        Set
            Me.mgeldleistungUndGeldleistung = value
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraege))
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Null references are skipped, so an object with all four members Nothing serializes as an
    ''' empty element.
    ''' </summary>
    Public Overridable Function ShouldSerializerefschuldner() As Boolean
        Return Not Object.Equals(Me.refschuldner, Nothing)
    End Function

    ''' <summary>
    ''' True whenever a nested object is attached, even one whose own members are all empty.
    ''' </summary>
    Public Overridable Function ShouldSerializearbeitseinkommenUndArbeitseinkommen() As Boolean
        Return Not Object.Equals(Me.arbeitseinkommenUndArbeitseinkommen, Nothing)
    End Function

    ''' <summary>
    ''' Omits the element only when the nested object is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializegeldleistungUndArbeitseinkommen() As Boolean
        Return Not Object.Equals(Me.geldleistungUndArbeitseinkommen, Nothing)
    End Function

    ''' <summary>
    ''' Omits the element only when the nested object is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializegeldleistungUndGeldleistung() As Boolean
        Return Not Object.Equals(Me.geldleistungUndGeldleistung, Nothing)
    End Function

    ''' <summary>
    ''' Serializes this block together with every attached nested part into one indented XML string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim ms As StreamReader = Nothing
        Dim s As MemoryStream = Nothing
        Try
            s = New MemoryStream
            Dim ts As XmlWriterSettings = New System.Xml.XmlWriterSettings() With {
                .Indent = True, .IndentChars = "  ", .NewLineOnAttributes = True
            }
            Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(s, ts)
            SerializerXml.Serialize(xw, Me)
            ' Rewind before reading back the written XML.
            s.Seek(0, SeekOrigin.Begin)
            ms = New StreamReader(s)
            Return ms.ReadToEnd()
        Finally
            If (ms IsNot Nothing) Then ms.Dispose()
            If (s IsNot Nothing) Then s.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Wrapper that turns any parse failure into False plus the caught exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraege, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraege.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraege) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' A Nothing input fails in the StringReader constructor before any parsing, which the wrapper
    ''' above catches as well.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraege
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)

            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraege)
        Finally
            If (sr IsNot Nothing) Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Parsing starts at the stream's current position, and the caller remains responsible for
    ''' closing the stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraege
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraege)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            Me.SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the full XML of this block, nested parts included, replacing any previous file
    ''' content.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xmlString As String = Me.Serialize
            Dim myFile As FileInfo = New FileInfo(fileName)
            sw = myFile.CreateText
            sw.WriteLine(xmlString)
            sw.Close
        Finally
            If (sw IsNot Nothing) Then sw.Dispose()
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraege, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraege.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraege) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' A missing file or denied access throws from the FileStream constructor before any parsing
    ''' starts.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraege
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close()
            file.Close()

            ' Parsing happens after both handles are closed, so the file is no longer locked by
            ' this method.
            Return nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraege.Deserialize(xmlString)
        Finally
            If (file IsNot Nothing) Then file.Dispose()
            If (sr IsNot Nothing) Then sr.Dispose()
        End Try
    End Function
End Class
