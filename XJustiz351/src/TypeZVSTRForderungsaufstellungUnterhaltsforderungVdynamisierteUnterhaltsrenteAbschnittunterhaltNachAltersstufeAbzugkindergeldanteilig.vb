' Maps an anonymous XML element that holds an optional choice, and the choice itself, to two
' classes that XmlSerializer reads and writes. The outer class carries at most one child element,
' auswahl_anteil.kindergeld, whose content is the inner class. The inner class holds one string,
' written under the element name haelftig or voll, and its ItemElementName enum picks which name.
' Both classes share one helper pattern: a lazily built serializer for the whole class feeds an
' indented Serialize, Deserialize from a string or a stream, and SaveToFile and LoadFromFile. The
' Boolean overloads wrap the throwing ones and hand back the caught exception instead of raising
' it.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Partial Public Class TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteilig
    
    ''' <summary>
    ''' Backing field for the choice child. Nothing means the element is left out on write, and the
    ''' field stays Nothing after reading XML that lacks the element.
    ''' </summary>
    Private mauswahl_anteilkindergeld As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteiligAuswahl_anteilkindergeld
    
    ''' <summary>
    ''' Shared by all instances of this class and filled on first use through SerializerXml; the
    ''' inner class keeps its own separate field and serializer.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    
    ''' <summary>
    ''' The XML name differs from the property name because a dot cannot appear in a VB identifier;
    ''' renaming the property leaves the XML unchanged, while changing this attribute changes what
    ''' is read and written.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("auswahl_anteil.kindergeld")>  _
    Public Property auswahl_anteilkindergeld() As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteiligAuswahl_anteilkindergeld
        Get
            Return Me.mauswahl_anteilkindergeld
        End Get
        Set
            Me.mauswahl_anteilkindergeld = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As  _
        System.Xml.Serialization.XmlSerializer
        Get
            ' Built once, on the first call that needs it, then reused by every Serialize and
            ' Deserialize overload of this class.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteilig))
            End If
            Return _serializerXml
        End Get
    End Property
    
    '''<remarks/>
    Public Overridable Function ShouldSerializeauswahl_anteilkindergeld() As Boolean
        ' XmlSerializer consults a method named ShouldSerialize plus the property name before
        ' writing that member; returning False for a Nothing child means no
        ' auswahl_anteil.kindergeld element is emitted at all.
        Return Not (Object.Equals(Me.mauswahl_anteilkindergeld, Nothing))
    End Function
    
    '''<summary>
    '''Serialisiert eine Instanz des Typs
    '''TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteilig in XML.
    '''</summary>
    '''<remarks/>
    Public Overridable Function Serialize() As String
        ' Writes through an XmlWriter into memory, then reads the bytes back as text, so the
        ' result is the complete document as one string; each nesting level is indented by two
        ' spaces and every attribute starts on its own line.
        Dim s As System.IO.StreamReader = Nothing
        Dim stream As System.IO.MemoryStream = Nothing
        Try 
            stream = New System.IO.MemoryStream
            Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(stream, settings)
            SerializerXml.Serialize(writer,Me)
            ' The writer leaves the stream position at the end of what it wrote; without
            ' rewinding, ReadToEnd would return an empty string.
            stream.Seek(0, System.IO.SeekOrigin.Begin)
            s = New System.IO.StreamReader(stream)
            Return s.ReadToEnd
        Finally
            ' Disposing the reader also closes the memory stream under it, so the second Dispose
            ' repeats harmlessly; the Nothing checks cover an exception thrown before either
            ' object was created.
            If (Not (s) Is Nothing) Then
                s.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserialisiert eine Instanz des Typs
    '''TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteilig.
    '''</summary>
    '''<remarks/>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As  _
                TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteilig,  _
                ByRef exception As System.Exception) As Boolean
        ' Both ByRef parameters are cleared before the attempt, so a failed parse returns False
        ' with obj Nothing and exception set, never an object left over from an earlier call.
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
    '''Deserialisiert eine Instanz des Typs
    '''TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteilig.
    '''</summary>
    '''<remarks/>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As  _
                TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteilig) As Boolean
        ' Same as the three-argument overload, but the caught exception is dropped; only the
        ' Boolean tells the caller whether obj is usable.
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    '''<summary>
    '''Deserialisiert eine Instanz des Typs
    '''TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteilig.
    '''</summary>
    '''<remarks/>
    Public Shared Function Deserialize(ByVal input As String) As  _
                TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteilig
        ' Parses the text through an XmlReader over a StringReader; malformed or unexpected XML
        ' makes XmlSerializer throw InvalidOperationException, which reaches the caller, and a
        ' Nothing input already fails in the StringReader constructor.
        Dim s As System.IO.StringReader = Nothing
        Try 
            s = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(s)),TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteilig)
        Finally
            If (Not (s) Is Nothing) Then
                s.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserialisiert eine Instanz des Typs
    '''TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteilig.
    '''</summary>
    '''<remarks/>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As  _
                TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteilig
        ' Reads from the stream's current position and neither rewinds nor closes it, so the
        ' caller keeps ownership and must position the stream at the start of the document.
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteilig)
    End Function
    
    '''<summary>
    '''Serialisiert diese Instanz in eine Datei.
    '''</summary>
    '''<remarks/>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef  _
                exception As System.Exception) As Boolean
        ' Reports failure through the return value instead of throwing; any exception from
        ' serializing, from path checks or from disk access lands in the exception argument.
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Serialisiert diese Instanz in eine Datei.
    '''</summary>
    '''<remarks/>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            ' The whole document is built in memory first, so a serialization failure throws
            ' before the target file is created or truncated.
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' CreateText opens the file for UTF-8 text, creating it or overwriting an existing
            ' one, so earlier content is replaced, not appended to.
            streamWriter = xmlFile.CreateText
            ' WriteLine adds a line break after the closing tag, so the file is one newline longer
            ' than the Serialize result.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Lädt eine Instanz des Typs
    '''TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteilig aus XML.
    '''</summary>
    '''<remarks/>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj  _
                    As  _
                TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteilig,  _
                ByRef exception As System.Exception) As Boolean
        ' Mirrors the Deserialize wrapper: whenever False is returned, obj is Nothing and
        ' exception holds the cause, for example a missing file or XML that does not parse.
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
    '''Lädt eine Instanz des Typs
    '''TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteilig aus XML.
    '''</summary>
    '''<remarks/>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj  _
                    As  _
                TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteilig) As Boolean
        Dim exception As System.Exception = Nothing
        ' Discards the failure reason; use the three-argument overload when the cause matters.
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    '''<summary>
    '''Lädt eine Instanz des Typs
    '''TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteilig aus XML.
    '''</summary>
    '''<remarks/>
    Public Shared Function LoadFromFile(ByVal fileName As String) As  _
                TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteilig
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' FileMode.Open requires an existing file and throws FileNotFoundException otherwise;
            ' read-only access is enough here because the file is never written.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            ' The whole file is read into a string and both streams are closed before parsing
            ' starts, so parse errors come from Deserialize(String) with the file already
            ' released.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return Deserialize(xmlString)
        Finally
            ' These Dispose calls matter only when an exception left the streams open; after the
            ' explicit Close calls above, they change nothing.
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
Partial Public Class TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteiligAuswahl_anteilkindergeld
    
    ''' <summary>
    ''' Records that ItemElementName was assigned through its setter, so the choice is written even
    ''' when the assigned enum value is 0.
    ''' </summary>
    Private _shouldSerializeItemElementName As Boolean
    
    ''' <summary>
    ''' Text content of whichever of the two choice elements is present; the element name is kept in
    ''' mitemElementName, not here.
    ''' </summary>
    Private mitem As String
    
    ''' <summary>
    ''' Decides under which element name, haelftig or voll, Item is written, and receives the name
    ''' found when reading.
    ''' </summary>
    Private mitemElementName As ItemChoiceType4
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    
    ''' <summary>
    ''' XmlChoiceIdentifier ties this property to ItemElementName: on write, the enum value selects
    ''' one of the two XmlElement names; on read, the name found in the XML sets the enum. Changing
    ''' Item without setting the matching enum value writes the text under whatever name the current
    ''' value selects.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("haelftig"),  _
     System.Xml.Serialization.XmlElementAttribute("voll"),  _
     System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")>  _
    Public Property Item() As String
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
        End Set
    End Property
    
    ''' <summary>
    ''' Not written as an element of its own, because it only tells the serializer which name Item
    ''' carries; the setter also raises the flag that ShouldSerializeItemElementName checks.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ItemElementName() As ItemChoiceType4
        Get
            Return Me.mitemElementName
        End Get
        Set
            Me.mitemElementName = value
            Me._shouldSerializeItemElementName = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As  _
        System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Cached separately from the outer class's serializer, so this type can be
                ' serialized on its own as a root element.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteiligAuswahl_anteilkindergeld))
            End If
            Return _serializerXml
        End Get
    End Property
    
    '''<summary>
    '''Prüft, ob die Eigenschaft [ItemElementName] serialisiert werden soll.
    '''</summary>
    '''<remarks/>
    Public Overridable Function ShouldSerializeItemElementName() As Boolean
        ' A fresh instance with value 0 and the setter never called returns False; explicitly
        ' assigning 0 raises the flag and returns True; any nonzero value returns True through the
        ' second check even without the flag.
        If Me._shouldSerializeItemElementName Then
            Return true
        Else
            Return (0 <> Me.mitemElementName)
        End If
    End Function
    
    '''<summary>
    '''Prüft, ob die Eigenschaft [Item] serialisiert werden soll.
    '''</summary>
    '''<remarks/>
    Public Overridable Function ShouldSerializeItem() As Boolean
        ' IsNullOrEmpty treats Nothing and an empty string alike, so an empty Item writes no
        ' choice element rather than an empty haelftig or voll.
        Return Not (String.IsNullOrEmpty(Me.Item))
    End Function
    
    '''<summary>
    '''Serialisiert eine Instanz des Typs
    '''TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteiligAuswahl_anteilkindergeld
    '''in XML.
    '''</summary>
    '''<remarks/>
    Public Overridable Function Serialize() As String
        Dim s As System.IO.StreamReader = Nothing
        Dim stream As System.IO.MemoryStream = Nothing
        Try 
            stream = New System.IO.MemoryStream
            Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(stream, settings)
            SerializerXml.Serialize(writer,Me)
            ' Rewinding is needed here too, or the read-back would start at the end of the written
            ' XML and return nothing.
            stream.Seek(0, System.IO.SeekOrigin.Begin)
            s = New System.IO.StreamReader(stream)
            Return s.ReadToEnd
        Finally
            If (Not (s) Is Nothing) Then
                s.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserialisiert eine Instanz des Typs
    '''TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteiligAuswahl_anteilkindergeld.
    '''</summary>
    '''<remarks/>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As  _
                TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteiligAuswahl_anteilkindergeld,  _
                ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' On failure, obj is Nothing and exception holds the cause, as in the outer class's
        ' wrapper.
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
    '''Deserialisiert eine Instanz des Typs
    '''TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteiligAuswahl_anteilkindergeld.
    '''</summary>
    '''<remarks/>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As  _
                TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteiligAuswahl_anteilkindergeld) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    '''<summary>
    '''Deserialisiert eine Instanz des Typs
    '''TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteiligAuswahl_anteilkindergeld.
    '''</summary>
    '''<remarks/>
    Public Shared Function Deserialize(ByVal input As String) As  _
                TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteiligAuswahl_anteilkindergeld
        Dim s As System.IO.StringReader = Nothing
        Try 
            s = New System.IO.StringReader(input)
            ' Any parse error propagates; only the StringReader is disposed here, and the
            ' XmlReader is left to be collected.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(s)),TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteiligAuswahl_anteilkindergeld)
        Finally
            If (Not (s) Is Nothing) Then
                s.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserialisiert eine Instanz des Typs
    '''TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteiligAuswahl_anteilkindergeld.
    '''</summary>
    '''<remarks/>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As  _
                TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteiligAuswahl_anteilkindergeld
        ' Same contract as the outer class's stream overload: the caller positions and later
        ' disposes the stream.
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteiligAuswahl_anteilkindergeld)
    End Function
    
    '''<summary>
    '''Serialisiert diese Instanz in eine Datei.
    '''</summary>
    '''<remarks/>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef  _
                exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Serialisiert diese Instanz in eine Datei.
    '''</summary>
    '''<remarks/>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            ' Serializing first means a failure leaves an existing file untouched.
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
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
    '''Lädt eine Instanz des Typs
    '''TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteiligAuswahl_anteilkindergeld
    '''aus XML.
    '''</summary>
    '''<remarks/>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj  _
                    As  _
                TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteiligAuswahl_anteilkindergeld,  _
                ByRef exception As System.Exception) As Boolean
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
    '''Lädt eine Instanz des Typs
    '''TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteiligAuswahl_anteilkindergeld
    '''aus XML.
    '''</summary>
    '''<remarks/>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj  _
                    As  _
                TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteiligAuswahl_anteilkindergeld) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    '''<summary>
    '''Lädt eine Instanz des Typs
    '''TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteiligAuswahl_anteilkindergeld
    '''aus XML.
    '''</summary>
    '''<remarks/>
    Public Shared Function LoadFromFile(ByVal fileName As String) As  _
                TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteiligAuswahl_anteilkindergeld
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' A missing file throws before any reader exists, so the Finally checks then find both
            ' variables Nothing.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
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
