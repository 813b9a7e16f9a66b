' Four XML-bound classes describe nested parts of a message in the namespace named on each class.
' Each class has the same helpers: they turn an instance into indented XML text, read an instance
' back from a string, stream or file, and save it to a file. Each class builds its own
' XmlSerializer on first use and keeps it in a shared field that all its Serialize and Deserialize
' calls go through. File loading reads the whole file into a string and passes it to the string
' Deserialize. Saving serializes first and only then creates the file. The ShouldSerialize methods
' decide which optional elements are written.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Bound to an anonymous XML type in the namespace shown, so it serializes as element content with
''' no schema type name of its own; its two child elements are each written only when the matching
''' ShouldSerialize method returns True.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenGeldleistung
    
    ''' <summary>
    ''' Backing field for geldleistung.bezeichnung; both Nothing and the empty string cause the
    ''' element to be left out when writing.
    ''' </summary>
    Private mgeldleistungbezeichnung As String
    
    ''' <summary>
    ''' Backing field for ref.drittschuldner; the element is written only while this holds an
    ''' object.
    ''' </summary>
    Private mrefdrittschuldner As TypeGDSRefRollennummer
    
    ''' <summary>
    ''' Shared by all instances of this class and filled by SerializerXml on first use; each of the
    ''' other classes keeps its own field of the same name for its own type.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    ''' <summary>
    ''' The XML element name contains a dot and differs from the property name, so renaming the
    ''' property leaves the XML unchanged, while editing this string changes what is written and
    ''' what Deserialize accepts.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("geldleistung.bezeichnung")>  _
    Public Property geldleistungbezeichnung() As String
        Get
            Return Me.mgeldleistungbezeichnung
        End Get
        Set
            Me.mgeldleistungbezeichnung = value
        End Set
    End Property
    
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
    ''' Lazily creates the serializer for this exact type and caches it, so the cost of building it
    ''' is paid once per class rather than on every Serialize or Deserialize call.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Only the first call reaches the factory; every later call returns the instance
            ' stored in _serializerXml.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenGeldleistung))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer finds this method by the ShouldSerialize-plus-property-name convention and
    ''' asks it before writing ref.drittschuldner; when the field is Nothing it returns False and
    ''' the element is omitted.
    ''' </summary>
    Public Overridable Function ShouldSerializerefdrittschuldner() As Boolean
        Return Not Object.Equals(Me.mrefdrittschuldner,Nothing)
    End Function
    
    ''' <summary>
    ''' Example: Nothing or "" gives False and no element, while " " gives True because only null
    ''' and empty strings are treated as unset.
    ''' </summary>
    Public Overridable Function ShouldSerializegeldleistungbezeichnung() As Boolean
        Return Not String.IsNullOrEmpty(Me.geldleistungbezeichnung)
    End Function
    
    ''' <summary>
    ''' Writes the object as XML into a memory buffer and reads that buffer back as text, so callers
    ''' get a string without touching the file system.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim string1 As StreamReader = Nothing
        Dim memoryStream1 As MemoryStream = Nothing
        Try 
            memoryStream1 = New MemoryStream
            Dim writer1 As XmlWriterSettings = New XmlWriterSettings
            ' Indent with two spaces and put each attribute on its own line; this changes only the
            ' layout of the text, not its content.
            writer1.Indent = true
            writer1.IndentChars = "  "
            writer1.NewLineOnAttributes = true
            ' The writer sends bytes into memoryStream1 using the settings' encoding, which is
            ' UTF-8 unless set otherwise.
            Dim xmlWriter1 As XmlWriter = XmlWriter.Create(memoryStream1, writer1)
            SerializerXml.Serialize(xmlWriter1, Me)
            ' Writing leaves the position at the end of the buffer; without rewinding to 0,
            ' ReadToEnd would return an empty string.
            memoryStream1.Seek(0, SeekOrigin.Begin)
            ' StreamReader detects the byte order mark that a UTF-8 XmlWriter puts at the start,
            ' so the mark does not end up in the returned text.
            string1 = New StreamReader(memoryStream1)
            ' The text begins with the XML declaration that XmlWriter writes by default, followed
            ' by the indented element tree.
            Serialize = string1.ReadToEnd
            
        Finally
            ' Disposing the reader also closes the memory stream it wraps, so the second Dispose
            ' below has no further effect; the Nothing checks cover a failure before either object
            ' exists.
            If (Not (string1) Is Nothing)  Then
                string1.Dispose
            End If
            If (Not (memoryStream1) Is Nothing)  Then
                memoryStream1.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''    Deserializes workflow markup into an nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenGeldleistung object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenGeldleistung object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenGeldleistung, ByRef exception As Exception) As Boolean
        ' Both outputs are reset first, so after a failure obj is Nothing rather than a value from
        ' an earlier call, and after a success exception is Nothing.
        exception = Nothing
        obj = Nothing
        Try 
            ' Any exception from parsing, from type mismatches or from a Nothing input is caught
            ' here and returned through exception instead of being thrown.
            obj = Deserialize(input)
            Deserialize = true
            
        Catch ex As Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    ''' <summary>
    ''' Same as the three-argument overload, but the caught exception is thrown away and only the
    ''' True or False result reaches the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenGeldleistung) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws on failure instead of reporting it; a Nothing input makes the StringReader
    ''' constructor throw ArgumentNullException, and malformed XML or a root element whose name or
    ''' namespace does not match makes the serializer throw InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenGeldleistung
        Dim stringReader As StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            ' XmlSerializer.Deserialize returns Object, so the result is cast back to this class;
            ' the serializer was built for this type, so the cast matches what it produces.
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenGeldleistung)
            
        Finally
            ' The StringReader is released even when deserialization throws.
            If (Not (stringReader) Is Nothing)  Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open; the caller owns it and
    ''' must dispose it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenGeldleistung
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenGeldleistung)
    End Function
    
    ''' <summary>
    ''' Boolean wrapper around the overridable Sub below, so a subclass that overrides the Sub also
    ''' changes what this wrapper does; any I/O or serialization error becomes False plus the
    ''' exception.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            SaveToFile = true
            
        Catch e As Exception
            exception = e
            SaveToFile = false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            ' Serialization runs before the file is touched, so if it throws no file is created
            ' and an existing file keeps its old content.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file or truncates an existing one and writes UTF-8 text.
            streamWriter = xmlFile.CreateText
            ' WriteLine adds a line break after the XML, so the file ends with a newline that the
            ' Serialize result does not have.
            streamWriter.WriteLine(xmlString)
            ' Close and the Dispose in Finally both release the writer; the second call does
            ' nothing, and Finally still releases the handle when WriteLine throws.
            streamWriter.Close
            
        Finally
            If (Not (streamWriter) Is Nothing)  Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''    Load the workflow markup XML file into an instance of the nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenGeldleistung class.
    '''</summary>
    '''<param name="fileName">Full path of the XML file.</param>
    '''<param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenGeldleistung object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenGeldleistung, ByRef exception As Exception) As Boolean
        ' Outputs are cleared first so that on a False result obj is Nothing and exception holds
        ' the cause, for example a missing file or invalid XML.
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            LoadFromFile = true
            
        Catch ex As Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    ''' <summary>
    ''' Returns only success or failure; the exception is dropped.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenGeldleistung) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws on failure. FileMode.Open requires the file to exist, so a missing path raises
    ''' FileNotFoundException before anything is parsed.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenGeldleistung
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' The whole file is read into memory and both handles are closed before parsing, so
            ' the file is no longer held open while Deserialize runs.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' Parsing goes through the string overload, so file loading and string input accept
            ' and reject exactly the same XML.
            LoadFromFile = Deserialize(xmlString)
            
        Finally
            ' Releases the handles if reading throws; after a normal Close these calls do nothing.
            If (Not (file) Is Nothing)  Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing)  Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Anonymous XML type with a single optional child, ref.drittschuldner, plus the same save, load
''' and serialize helpers as the class above; an unset instance serializes to an element with no
''' children.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenArbeitseinkommen
    
    ''' <summary>
    ''' Backing field for ref.drittschuldner; Nothing means the element is left out.
    ''' </summary>
    Private mrefdrittschuldner As TypeGDSRefRollennummer
    
    ''' <summary>
    ''' Cache for this class's own serializer; it is not shared with the other classes, whose
    ''' serializers are built for different types.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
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
    ''' Built on the first Serialize or Deserialize call and reused for the rest of the process.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenArbeitseinkommen))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Found by XmlSerializer through its ShouldSerialize naming convention; returning False when
    ''' the reference is Nothing keeps an empty ref.drittschuldner element out of the output.
    ''' </summary>
    Public Overridable Function ShouldSerializerefdrittschuldner() As Boolean
        Return Not Object.Equals(Me.mrefdrittschuldner,Nothing)
    End Function
    
    ''' <summary>
    ''' Same buffer-and-read-back approach as the first class: serialize into memory, rewind, then
    ''' read the bytes as text.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim string1 As StreamReader = Nothing
        Dim memoryStream1 As MemoryStream = Nothing
        Try 
            memoryStream1 = New MemoryStream
            Dim writer1 As XmlWriterSettings = New XmlWriterSettings
            writer1.Indent = true
            writer1.IndentChars = "  "
            writer1.NewLineOnAttributes = true
            Dim xmlWriter1 As XmlWriter = XmlWriter.Create(memoryStream1, writer1)
            SerializerXml.Serialize(xmlWriter1, Me)
            ' Rewinding is required before reading; otherwise the reader starts at the end of the
            ' buffer and returns nothing.
            memoryStream1.Seek(0, SeekOrigin.Begin)
            string1 = New StreamReader(memoryStream1)
            Serialize = string1.ReadToEnd
            
        Finally
            If (Not (string1) Is Nothing)  Then
                string1.Dispose
            End If
            If (Not (memoryStream1) Is Nothing)  Then
                memoryStream1.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''    Deserializes workflow markup into an nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenArbeitseinkommen object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenArbeitseinkommen object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenArbeitseinkommen, ByRef exception As Exception) As Boolean
        ' Resetting obj and exception up front makes the outputs describe only this call.
        exception = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Deserialize = true
            
        Catch ex As Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenArbeitseinkommen) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws for a Nothing input, malformed XML or a root element that does not match this type.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenArbeitseinkommen
        Dim stringReader As StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenArbeitseinkommen)
            
        Finally
            If (Not (stringReader) Is Nothing)  Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The caller keeps ownership of the stream; reading starts wherever its position currently is.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenArbeitseinkommen
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenArbeitseinkommen)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            SaveToFile = true
            
        Catch e As Exception
            exception = e
            SaveToFile = false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            ' If Serialize fails, nothing is written and an existing file stays unchanged.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
            
        Finally
            If (Not (streamWriter) Is Nothing)  Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''    Load the workflow markup XML file into an instance of the nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenArbeitseinkommen class.
    '''</summary>
    '''<param name="fileName">Full path of the XML file.</param>
    '''<param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenArbeitseinkommen object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenArbeitseinkommen, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            LoadFromFile = true
            
        Catch ex As Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenArbeitseinkommen) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenArbeitseinkommen
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' Opens read-only; a missing file or a denied read throws here.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' The file is already closed at this point, so a parse error does not leave a handle
            ' open.
            LoadFromFile = Deserialize(xmlString)
            
        Finally
            If (Not (file) Is Nothing)  Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing)  Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Holds one Boolean whose XML element name is chosen at run time from two names by
''' ItemElementName; two private flags record whether each property setter has run, because a
''' Boolean or enum value cannot show on its own whether it was set.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenAuswahl_unpfaendbarerGrundbetragdrittschuldner
    
    ''' <summary>
    ''' Set to True by the ItemElementName setter and never cleared, so even setting the enum to its
    ''' zero value counts as set.
    ''' </summary>
    Private _shouldSerializeItemElementName As Boolean
    
    ''' <summary>
    ''' Set to True by the Item setter; until then ShouldSerializeItem returns False and no entnahme
    ''' element is written.
    ''' </summary>
    Private _shouldSerializeItem As Boolean
    
    ''' <summary>
    ''' The value written inside whichever of the two entnahme elements is chosen.
    ''' </summary>
    Private mitem As Boolean

    ''' <summary>
    ''' Records which element name Item is written under; it is not itself written as XML.
    ''' </summary>
    Private mitemElementName As ItemChoiceType9
    
    Private Shared _serializerXml As XmlSerializer
    
    ''' <summary>
    ''' XmlChoiceIdentifier links Item to ItemElementName: when writing, the enum value picks which
    ''' of the two listed element names is used, and when reading, the serializer sets
    ''' ItemElementName to the name it found.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("entnahme.arbeitseinkommen"),  _
     System.Xml.Serialization.XmlElementAttribute("entnahme.geldleistung"),  _
     System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")>  _
    Public Property Item() As Boolean
        Get
            Return Me.mitem
        End Get
        Set
            ' The serializer also sets Item through this setter during deserialization, so a read
            ' instance that contained either element reports ShouldSerializeItem as True.
            Me.mitem = value
            
            ' Once set, the flag stays True, so assigning False still writes the element with the
            ' value false.
            _shouldSerializeItem = true
        End Set
    End Property
    
    ''' <summary>
    ''' Excluded from the XML by XmlIgnore; its only role is to steer the element name chosen for
    ''' Item.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ItemElementName() As ItemChoiceType9
        Get
            Return Me.mitemElementName
        End Get
        Set
            Me.mitemElementName = value
            
            ' Marks the choice as set even when value is the enum's zero member.
            _shouldSerializeItemElementName = true
        End Set
    End Property
    
    ''' <summary>
    ''' Lazily built serializer for this choice type; the XmlChoiceIdentifier mapping is checked
    ''' when it is created, so a mismatch between the enum and the element names shows up on the
    ''' first call.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenAuswahl_unpfaendbarerGrundbetragdrittschuldner))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializeItem() As Boolean
        ' Item is a Boolean, so it boxes to an object that is never Nothing and cannot show whether
        ' it was set. The method therefore returns True only once the setter has run, and no
        ' entnahme element is written when the setter never ran.
        Return _shouldSerializeItem
    End Function
    
    Public Overridable Function ShouldSerializeItemElementName() As Boolean
        ' An explicit assignment wins, whatever value was assigned.
        If _shouldSerializeItemElementName Then
            Return true
        End If
        ' Otherwise only a nonzero enum value counts: for example a fresh instance has 0 and
        ' returns False, while an instance read from XML whose value is 1 returns True.
        Return (CInt(mitemElementName) <> 0)
    End Function
    
    ''' <summary>
    ''' Serializes with the same indented settings as the other classes; which entnahme element
    ''' appears depends on both ShouldSerializeItem and ItemElementName.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim string1 As StreamReader = Nothing
        Dim memoryStream1 As MemoryStream = Nothing
        Try 
            memoryStream1 = New MemoryStream
            Dim writer1 As XmlWriterSettings = New XmlWriterSettings
            writer1.Indent = true
            writer1.IndentChars = "  "
            writer1.NewLineOnAttributes = true
            Dim xmlWriter1 As XmlWriter = XmlWriter.Create(memoryStream1, writer1)
            SerializerXml.Serialize(xmlWriter1, Me)
            ' Moves back to the start of the buffer so the whole XML is read.
            memoryStream1.Seek(0, SeekOrigin.Begin)
            string1 = New StreamReader(memoryStream1)
            Serialize = string1.ReadToEnd
            
        Finally
            If (Not (string1) Is Nothing)  Then
                string1.Dispose
            End If
            If (Not (memoryStream1) Is Nothing)  Then
                memoryStream1.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''    Deserializes workflow markup into an nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenAuswahl_unpfaendbarerGrundbetragdrittschuldner object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenAuswahl_unpfaendbarerGrundbetragdrittschuldner object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenAuswahl_unpfaendbarerGrundbetragdrittschuldner, ByRef exception As Exception) As Boolean
        ' On failure obj is Nothing and exception holds the error; on success exception is
        ' Nothing.
        exception = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Deserialize = true
            
        Catch ex As Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenAuswahl_unpfaendbarerGrundbetragdrittschuldner) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' The serializer fills Item and ItemElementName through their setters, so both set-flags are
    ''' True on an instance read from XML that contained either entnahme element.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenAuswahl_unpfaendbarerGrundbetragdrittschuldner
        Dim stringReader As StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenAuswahl_unpfaendbarerGrundbetragdrittschuldner)
            
        Finally
            If (Not (stringReader) Is Nothing)  Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Leaves the stream open for the caller; nothing here disposes it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenAuswahl_unpfaendbarerGrundbetragdrittschuldner
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenAuswahl_unpfaendbarerGrundbetragdrittschuldner)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            SaveToFile = true
            
        Catch e As Exception
            exception = e
            SaveToFile = false
        End Try
    End Function
    
    ''' <summary>
    ''' Builds the XML string first; the target file is created only when that succeeds.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' Overwrites any existing file at fileName.
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
            
        Finally
            If (Not (streamWriter) Is Nothing)  Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''    Load the workflow markup XML file into an instance of the nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenAuswahl_unpfaendbarerGrundbetragdrittschuldner class.
    '''</summary>
    '''<param name="fileName">Full path of the XML file.</param>
    '''<param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenAuswahl_unpfaendbarerGrundbetragdrittschuldner object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenAuswahl_unpfaendbarerGrundbetragdrittschuldner, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            LoadFromFile = true
            
        Catch ex As Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenAuswahl_unpfaendbarerGrundbetragdrittschuldner) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenAuswahl_unpfaendbarerGrundbetragdrittschuldner
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' FileMode.Open fails for a path that does not exist instead of creating an empty
            ' file.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' Delegates to the string Deserialize, so a file with an unknown root element raises
            ' the same error as an equal string.
            LoadFromFile = Deserialize(xmlString)
            
        Finally
            If (Not (file) Is Nothing)  Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing)  Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Anonymous XML type holding a list of geldleistung entries and one optional
''' unpfaendbarerGrundbetrag.drittschuldner reference, with the same file and string helpers as the
''' other classes.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistung
    
    ''' <summary>
    ''' Each array entry is written as its own geldleistung element with no wrapping element; a
    ''' Nothing or empty array writes no geldleistung elements.
    ''' </summary>
    Private mgeldleistung() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistungGeldleistung
    
    ''' <summary>
    ''' Backing field for unpfaendbarerGrundbetrag.drittschuldner; the element is omitted while this
    ''' is Nothing.
    ''' </summary>
    Private munpfaendbarerGrundbetragdrittschuldner As TypeGDSRefRollennummer
    
    Private Shared _serializerXml As XmlSerializer
    
    ''' <summary>
    ''' XmlElement on an array property makes the entries repeat directly in the parent element
    ''' rather than inside a container element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("geldleistung")>  _
    Public Property geldleistung() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistungGeldleistung()
        Get
            Return Me.mgeldleistung
        End Get
        Set
            Me.mgeldleistung = value
        End Set
    End Property
    
    ''' <summary>
    ''' The XML element name contains a dot; the property name drops it, so the two cannot be
    ''' swapped.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("unpfaendbarerGrundbetrag.drittschuldner")>  _
    Public Property unpfaendbarerGrundbetragdrittschuldner() As TypeGDSRefRollennummer
        Get
            Return Me.munpfaendbarerGrundbetragdrittschuldner
        End Get
        Set
            Me.munpfaendbarerGrundbetragdrittschuldner = value
        End Set
    End Property
    
    ''' <summary>
    ''' Building this serializer also prepares the serialization code for the nested geldleistung
    ''' entry type, since the serializer handles the whole object graph.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistung))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer calls this before writing the reference; with Nothing it returns False and the
    ''' element is left out, while the geldleistung array has no such method and relies on the
    ''' serializer's own handling of Nothing arrays.
    ''' </summary>
    Public Overridable Function ShouldSerializeunpfaendbarerGrundbetragdrittschuldner() As Boolean
        Return Not Object.Equals(Me.munpfaendbarerGrundbetragdrittschuldner,Nothing)
    End Function
    
    ''' <summary>
    ''' Same in-memory serialize-then-read approach as the other classes, returning indented XML
    ''' text.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim string1 As StreamReader = Nothing
        Dim memoryStream1 As MemoryStream = Nothing
        Try 
            memoryStream1 = New MemoryStream
            Dim writer1 As XmlWriterSettings = New XmlWriterSettings
            writer1.Indent = true
            writer1.IndentChars = "  "
            writer1.NewLineOnAttributes = true
            Dim xmlWriter1 As XmlWriter = XmlWriter.Create(memoryStream1, writer1)
            SerializerXml.Serialize(xmlWriter1, Me)
            memoryStream1.Seek(0, SeekOrigin.Begin)
            string1 = New StreamReader(memoryStream1)
            Serialize = string1.ReadToEnd
            
        Finally
            If (Not (string1) Is Nothing)  Then
                string1.Dispose
            End If
            If (Not (memoryStream1) Is Nothing)  Then
                memoryStream1.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''    Deserializes workflow markup into an nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistung object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistung object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistung, ByRef exception As Exception) As Boolean
        ' Outputs are reset first so a failed call never returns a partly filled obj.
        exception = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Deserialize = true
            
        Catch ex As Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistung) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws for Nothing, malformed input or a wrong root element; the three-argument overload
    ''' turns those into a False result.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistung
        Dim stringReader As StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistung)
            
        Finally
            If (Not (stringReader) Is Nothing)  Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The caller owns the stream and its position; this method neither rewinds nor closes it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistung
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistung)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            SaveToFile = true
            
        Catch e As Exception
            exception = e
            SaveToFile = false
        End Try
    End Function
    
    ''' <summary>
    ''' Writes the serialized text plus a trailing line break, replacing any existing file; a
    ''' serialization failure leaves the file untouched.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
            
        Finally
            If (Not (streamWriter) Is Nothing)  Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''    Load the workflow markup XML file into an instance of the nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistung class.
    '''</summary>
    '''<param name="fileName">Full path of the XML file.</param>
    '''<param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistung object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistung, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            LoadFromFile = true
            
        Catch ex As Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistung) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the whole file, closes it, then parses the text with the string Deserialize; a missing
    ''' file throws FileNotFoundException before any parsing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndGeldleistung
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            LoadFromFile = Deserialize(xmlString)
            
        Finally
            If (Not (file) Is Nothing)  Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing)  Then
                sr.Dispose
            End If
        End Try
    End Function
End Class
