' Three XML-serializable classes map one nested choice of an XJustiz message onto objects. The
' class with Item holds either a Boolean, written as ohneVorherigenPfaendungsversuch, or an
' instance of the class with the nachVorherigemPfaendungsversuch flag. That instance may in turn
' hold a schuldnerWiederholtNichtAngetroffen object, which carries a further choice and a list of
' sonstiges strings. Each class repeats the same helpers around its own shared XmlSerializer,
' which is created on first use: Serialize renders indented XML text, the Deserialize overloads
' parse a string or stream back, and SaveToFile and LoadFromFile wrap those two around a file. The
' overloads with ByRef parameters catch any exception, clear their outputs first and report the
' outcome as a Boolean instead of throwing.
#Enable Warning BC42105 ' Funktionsergebnis durch Auslassen eines Ausdrucks nicht verwendet
#Enable Warning BC42105 ' Funktionsergebnis durch Auslassen eines Ausdrucks nicht verwendet

Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuch
    
    Private _shouldSerializenachVorherigemPfaendungsversuch As Boolean
    
    ''' <summary>
    ''' Backing value of the flag; the constructor starts it at True, so an object built with New
    ''' and never assigned reads and serializes as True.
    ''' </summary>
    Private mnachVorherigemPfaendungsversuch As Boolean
    
    ''' <summary>
    ''' Stays Nothing until assigned, and while it is Nothing the matching ShouldSerialize method
    ''' returns False, so no element is written for it.
    ''' </summary>
    Private mschuldnerWiederholtNichtAngetroffen As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffen
    
    ''' <summary>
    ''' Shared by all instances of this class; SerializerXml fills it on first access, and every
    ''' Serialize and Deserialize call of the class reuses it, so the serializer is built once per
    ''' class.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
        MyBase.New
        ' The serializer runs this constructor before it fills members from XML, so when incoming
        ' XML lacks the nachVorherigemPfaendungsversuch element the value stays True rather than
        ' False.
        mnachVorherigemPfaendungsversuch = true
    End Sub
    
    Public Property nachVorherigemPfaendungsversuch() As Boolean
        Get
            Return Me.mnachVorherigemPfaendungsversuch
        End Get
        Set
            Me.mnachVorherigemPfaendungsversuch = value
            _shouldSerializenachVorherigemPfaendungsversuch = true
        End Set
    End Property
    
    Public Property schuldnerWiederholtNichtAngetroffen() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffen
        Get
            Return Me.mschuldnerWiederholtNichtAngetroffen
        End Get
        Set
            Me.mschuldnerWiederholtNichtAngetroffen = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Building an XmlSerializer is costly, so the first access creates one through
            ' XmlSerializerFactory for exactly this type and later accesses return the cached
            ' instance.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuch))
            End If
            Return _serializerXml
        End Get
    End Property
    
    '''<remarks/>
    Public Overridable Function ShouldSerializenachVorherigemPfaendungsversuch() As Boolean
        ' Decides whether the flag element is written. The Boolean is boxed for Object.Equals, and
        ' a boxed value is never Nothing, so this returns True for both True and False and the
        ' element is always emitted.
        Return Not Object.Equals(Me.mnachVorherigemPfaendungsversuch, Nothing)
    End Function
    
    '''<remarks/>
    Public Overridable Function ShouldSerializeschuldnerWiederholtNichtAngetroffen() As Boolean
        ' Returns False only when no nested object has been assigned, which makes the serializer
        ' leave the schuldnerWiederholtNichtAngetroffen element out of the output entirely.
        Return Not Object.Equals(Me.mschuldnerWiederholtNichtAngetroffen, CType(Nothing,nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffen))
    End Function
    
    '''<summary>
    '''Serializes current object into an XML document
    '''</summary>
    '''<returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try 
            memoryStream = New MemoryStream
            ' Output is indented with two spaces per level, and NewLineOnAttributes puts each
            ' attribute on its own line, so the text is easy to read but differs from compact XML
            ' of the same content.
            Dim writerSettings As XmlWriterSettings = New XmlWriterSettings
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, writerSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Writing leaves the stream position at the end of the data; rewinding to 0 lets the
            ' StreamReader see the whole document, and without it ReadToEnd would return an empty
            ' string.
            memoryStream.Seek(0,SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            ' Assigning to the function name sets the return value; the Finally block still runs
            ' afterwards, disposing the reader first and then the memory stream.
            Serialize = streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserializes workflow markup into an object
    '''</summary>
    '''<param name="input">string markup</param>
    '''<param name="obj">Output Object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(  _
                ByVal input As String,  _
                ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuch,  _
                ByRef exception As System.Exception) As Boolean
        ' Both outputs are cleared before the attempt, so after a failure obj is Nothing and
        ' exception holds the cause, and after a success exception stays Nothing.
        exception = Nothing
        obj = Nothing
        Try 
            ' Any error raised while parsing, such as a Nothing input or malformed XML, is caught
            ' below and turned into a False result instead of propagating.
            obj = Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(  _
                ByVal input As String,  _
                ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuch) As Boolean
        Dim exception As System.Exception = Nothing
        ' Behaves like the three-argument form but discards the exception, so callers learn only
        ' whether parsing succeeded.
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuch
        Dim stringReader As StringReader = Nothing
        Try 
            ' A Nothing input makes the StringReader constructor throw ArgumentNullException
            ' before any parsing starts.
            stringReader = New StringReader(input)
            ' XmlReader.Create lets the cached serializer read the string, and the result is cast
            ' to this class; XML that does not match this type makes the serializer throw
            ' InvalidOperationException.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuch)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuch
        ' Reads from the stream's current position and does not close the stream, so the caller
        ' keeps ownership and must dispose it.
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuch)
    End Function
    
    '''<summary>
    '''Serializes current object into file
    '''</summary>
    '''<param name="fileName">the full path of the XML document to be written</param>
    '''<param name="exception">output Exception value if saving failed</param>
    '''<returns>true if the object was saved; otherwise, false</returns>
    Public Overridable Function SaveToFile(  _
                ByVal fileName As String,  _
                ByRef exception As System.Exception) As Boolean
        ' Clears exception first, so it is Nothing after a successful save; any failure from
        ' serializing, path checks or file access comes back as False with the exception set.
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            ' Serializing comes first, so if it throws, the file is never opened and any existing
            ' file is left as it was.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file or truncates an existing one and writes UTF-8 text; the
            ' target directory must already exist.
            streamWriter = xmlFile.CreateText
            ' WriteLine adds a line terminator after the XML, so the file ends with a newline that
            ' the string from Serialize does not contain.
            streamWriter.WriteLine(xmlString)
            ' Close flushes the text to disk; the Dispose in Finally covers the path where
            ' WriteLine throws before Close is reached.
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes xml markup from file into an object
    '''</summary>
    '''<param name="fileName">the full path of the XML document to be deserialized</param>
    '''<param name="obj">Output Object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(  _
                ByVal fileName As String,  _
                ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuch,  _
                ByRef exception As System.Exception) As Boolean
        ' Clearing obj first guarantees it is Nothing whenever False is returned, whether the file
        ' was missing or its content would not parse.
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
    
    Public Shared Function LoadFromFile(  _
                ByVal fileName As String,  _
                ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuch) As Boolean
        Dim exception As System.Exception = Nothing
        ' Discards the exception from the three-argument form and returns only success or failure.
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuch
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' FileMode.Open requires the file to exist, otherwise FileNotFoundException is thrown;
            ' FileAccess.Read lets this work on files that are read-only.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' The whole file is read into memory and both handles are closed before parsing, so
            ' the file is released even if Deserialize then throws.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return Deserialize(xmlString)
        Finally
            ' Dispose after Close does no harm; these calls release the handles on the path where
            ' reading throws before the explicit Close calls.
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuch
    
    Private _shouldSerializeItem As Boolean
    
    ''' <summary>
    ''' Holds the single chosen alternative: either a Boolean or an instance of the first class.
    ''' Nothing means neither alternative has been set.
    ''' </summary>
    Private mitem As Object
    
    ''' <summary>
    ''' Kept apart from the other classes' caches because each serializer is built for one root type
    ''' only.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
        ' Item starts as Nothing, so a new object writes neither alternative until Item is
        ' assigned.
        MyBase.New
    End Sub
    
    '''<remarks/>
    <XmlElementAttribute("nachVorherigemPfaendungsversuch", GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuch)),  _
     XmlElementAttribute("ohneVorherigenPfaendungsversuch", GetType(Boolean))>  _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set
            ' The runtime type of the value decides the element name on output: a Boolean is
            ' written as ohneVorherigenPfaendungsversuch, and an instance of the first class is
            ' written as nachVorherigemPfaendungsversuch. A value of any other type makes
            ' serialization fail. On input, the element name found selects which of the two types
            ' is stored here.
            Me.mitem = value
            _shouldSerializeItem = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Lazily creates the serializer for this class on first access, as in the other
                ' classes, and keeps it for later calls.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuch))
            End If
            Return _serializerXml
        End Get
    End Property
    
    '''<remarks/>
    Public Overridable Function ShouldSerializeItem() As Boolean
        ' Goes through the Item property rather than the field. It returns False only when Item is
        ' Nothing, so a Boolean False still counts as set and is written as an
        ' ohneVorherigenPfaendungsversuch element containing false.
        Return Not Object.Equals(Item, Nothing)
    End Function
    
    '''<summary>
    '''Serializes current object into an XML document
    '''</summary>
    '''<returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try 
            memoryStream = New MemoryStream
            Dim writerSettings As XmlWriterSettings = New XmlWriterSettings
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, writerSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' The reader has to start at offset 0 to see the document just written into the memory
            ' stream.
            memoryStream.Seek(0,SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserializes workflow markup into an object
    '''</summary>
    '''<param name="input">string markup</param>
    '''<param name="obj">Output Object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(  _
                ByVal input As String,  _
                ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuch,  _
                ByRef exception As System.Exception) As Boolean
        ' Outputs are reset before parsing, so a False result always comes with obj set to Nothing
        ' and exception set.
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
    
    Public Shared Function Deserialize(  _
                ByVal input As String,  _
                ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuch) As Boolean
        Dim exception As System.Exception = Nothing
        ' Convenience form for callers that only need the Boolean outcome; the exception is
        ' dropped.
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuch
        Dim stringReader As StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            ' For example, XML whose content is an ohneVorherigenPfaendungsversuch element with
            ' value true yields an object whose Item is the Boolean True.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuch)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuch
        ' The caller keeps ownership of the stream; it is neither rewound nor closed here.
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuch)
    End Function
    
    '''<summary>
    '''Serializes current object into file
    '''</summary>
    '''<param name="fileName">the full path of the XML document to be written</param>
    '''<param name="exception">output Exception value if saving failed</param>
    '''<returns>true if the object was saved; otherwise, false</returns>
    Public Overridable Function SaveToFile(  _
                ByVal fileName As String,  _
                ByRef exception As System.Exception) As Boolean
        ' A failed save is reported as False with the exception, never thrown to the caller.
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            ' If serialization throws, for instance because Item holds an unsupported type, no
            ' file is created or truncated.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' An existing file at this path is overwritten from the start.
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes xml markup from file into an object
    '''</summary>
    '''<param name="fileName">the full path of the XML document to be deserialized</param>
    '''<param name="obj">Output Object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(  _
                ByVal fileName As String,  _
                ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuch,  _
                ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            ' Any exception from opening, reading or parsing the file ends up in exception, and
            ' obj remains Nothing.
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(  _
                ByVal fileName As String,  _
                ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuch) As Boolean
        Dim exception As System.Exception = Nothing
        ' Drops the exception and returns only whether loading succeeded.
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuch
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' Opening fails with FileNotFoundException when the path does not exist.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' Reading everything first releases the file before parsing begins.
            Dim xmlString As String = sr.ReadToEnd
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

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffen
    
    ''' <summary>
    ''' Nested choice object; the serializer writes it only while it is not Nothing.
    ''' </summary>
    Private mauswahl_abnahmeVermoegensauskunftOderRuecksendungVollstreckungsunterlagen As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffenAuswahl_abnahmeVermoegensauskunftOderRuecksendungVollstreckungsunterlagen
    
    ''' <summary>
    ''' Free-text entries. Because XmlElementAttribute sits on the property, each string becomes its
    ''' own sonstiges element with no wrapping element, so an array of two strings yields two
    ''' sibling sonstiges elements and Nothing yields none.
    ''' </summary>
    Private msonstiges() As String
    
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
        ' Both members start as Nothing, so a fresh instance serializes to an element with no
        ' children.
        MyBase.New
    End Sub
    
    '''<remarks/>
    Public Property auswahl_abnahmeVermoegensauskunftOderRuecksendungVollstreckungsunterlagen() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffenAuswahl_abnahmeVermoegensauskunftOderRuecksendungVollstreckungsunterlagen
        Get
            Return Me.mauswahl_abnahmeVermoegensauskunftOderRuecksendungVollstreckungsunterlagen
        End Get
        Set
            Me.mauswahl_abnahmeVermoegensauskunftOderRuecksendungVollstreckungsunterlagen = value
        End Set
    End Property
    
    '''<remarks/>
    <XmlElementAttribute("sonstiges")>  _
    Public Property sonstiges() As String()
        Get
            Return Me.msonstiges
        End Get
        Set
            ' The array reference is stored as given, so later changes the caller makes to that
            ' same array also appear in this object.
            Me.msonstiges = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Built once for this type on first use and then shared by every call in the
                ' class.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffen))
            End If
            Return _serializerXml
        End Get
    End Property
    
    '''<remarks/>
    Public Overridable Function ShouldSerializeauswahl_abnahmeVermoegensauskunftOderRuecksendungVollstreckungsunterlagen() As Boolean
        ' Returns False only when no choice object has been assigned, so the auswahl element is
        ' omitted in that case.
        Return Not Object.Equals(Me.mauswahl_abnahmeVermoegensauskunftOderRuecksendungVollstreckungsunterlagen, CType(Nothing,nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffenAuswahl_abnahmeVermoegensauskunftOderRuecksendungVollstreckungsunterlagen))
    End Function
    
    '''<summary>
    '''Serializes current object into an XML document
    '''</summary>
    '''<returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try 
            memoryStream = New MemoryStream
            Dim writerSettings As XmlWriterSettings = New XmlWriterSettings
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, writerSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewinds past the freshly written bytes so ReadToEnd returns the complete document.
            memoryStream.Seek(0,SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserializes workflow markup into an object
    '''</summary>
    '''<param name="input">string markup</param>
    '''<param name="obj">Output Object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(  _
                ByVal input As String,  _
                ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffen,  _
                ByRef exception As System.Exception) As Boolean
        ' Both outputs are cleared up front; on failure obj stays Nothing and exception holds the
        ' cause.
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
    
    Public Shared Function Deserialize(  _
                ByVal input As String,  _
                ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffen) As Boolean
        Dim exception As System.Exception = Nothing
        ' Discards the exception and returns only the Boolean outcome.
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(  _
                ByVal input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffen
        Dim stringReader As StringReader = Nothing
        Try 
            ' A Nothing input throws ArgumentNullException here, which only the Boolean-returning
            ' overloads catch.
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffen)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(  _
                ByVal s As Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffen
        ' Does not close or rewind the stream; the caller owns it.
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffen)
    End Function
    
    '''<summary>
    '''Serializes current object into file
    '''</summary>
    '''<param name="fileName">the full path of the XML document to be written</param>
    '''<param name="exception">output Exception value if saving failed</param>
    '''<returns>true if the object was saved; otherwise, false</returns>
    Public Overridable Function SaveToFile(  _
                ByVal fileName As String,  _
                ByRef exception As System.Exception) As Boolean
        ' Errors from serializing or writing come back as False with the exception, never thrown.
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(  _
                ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            ' Serializing before opening keeps an existing file intact when serialization fails.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' Creates the file or truncates an existing one, then writes the XML as UTF-8 followed
            ' by a newline.
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes xml markup from file into an object
    '''</summary>
    '''<param name="fileName">the full path of the XML document to be deserialized</param>
    '''<param name="obj">Output Object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(  _
                ByVal fileName As String,  _
                ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffen,  _
                ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            ' Any failure while opening, reading or parsing leaves obj as Nothing and returns
            ' False.
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(  _
                ByVal fileName As String,  _
                ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffen) As Boolean
        Dim exception As System.Exception = Nothing
        ' Same as the three-argument form, but the exception is dropped.
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(  _
                ByVal fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffen
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' The file must exist; it is opened for reading only.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' The whole text is read and the handles are closed before parsing, so a parse error
            ' cannot keep the file open.
            Dim xmlString As String = sr.ReadToEnd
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
