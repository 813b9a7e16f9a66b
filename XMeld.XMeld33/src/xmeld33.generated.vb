' Maps four linked record types to and from XML with XmlSerializer. The top record holds a
' person-data object and an identifier string. The person data holds a dwelling object among its
' parts, and the dwelling holds an address wrapper whose single Item is one of three address
' classes. Every class has the same set of members: a lazily built shared serializer,
' ShouldSerialize methods that let the serializer skip unset members, Serialize to an indented
' string, Deserialize from a string or stream, and file save and load built on those. The calls
' chain in one direction: SaveToFile calls Serialize, LoadFromFile reads the file into a string
' and calls Deserialize(String), and each Boolean-returning overload wraps the overload that
' throws.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.IO

''' <summary>
''' Top-level record whose XML type name and namespace come from the XmlType attribute; both
''' children are optional in the output, since each is left out when its ShouldSerialize method
''' returns False.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>  _
<System.SerializableAttribute()>  _
<System.ComponentModel.DesignerCategoryAttribute("code")>  _
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FreieSuche.Abrufdaten", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeFreieSucheAbrufdaten
    
    ''' <summary>
    ''' Held by reference: the getter hands out this same object, so changes made through it appear
    ''' in the next Serialize call.
    ''' </summary>
    Private mpersonendaten As typeFreieSucheAbrufdatenPersonendaten
    
    ''' <summary>
    ''' Identifier text written as a child element; the setter accepts any string without a length
    ''' or format check.
    ''' </summary>
    Private midentifikationsmerkmal As String
    
    Public Property personendaten() As typeFreieSucheAbrufdatenPersonendaten
        Get
            Return Me.mpersonendaten
        End Get
        Set
            Me.mpersonendaten = value
        End Set
    End Property
    
    Public Property identifikationsmerkmal() As String
        Get
            Return Me.midentifikationsmerkmal
        End Get
        Set
            Me.midentifikationsmerkmal = value
        End Set
    End Property
    
    ''' <summary>
    ''' Builds the serializer on first use and caches it in the shared field, so all instances of
    ''' this class reuse one XmlSerializer instead of paying its construction cost on every call;
    ''' each class in this file keeps its own cache for its own type.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAbrufdaten))
            End If
            Return _serializerXml
        End Get
    End Property
    ''' <summary>
    ''' Backing store for SerializerXml; Nothing until the first serialize or deserialize call on
    ''' this class.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' XmlSerializer calls a public ShouldSerialize method named after a member, if one exists,
    ''' before writing that member; returning False here drops the personendaten element while no
    ''' person data is set.
    ''' </summary>
    Public Overridable Function ShouldSerializepersonendaten() As Boolean
        Return Not (Object.Equals(Me.mpersonendaten,Nothing))
    End Function
    
    ''' <summary>
    ''' Both Nothing and an empty string return False. For example, identifikationsmerkmal = ""
    ''' writes no element, and reading that XML back gives Nothing, not an empty string.
    ''' </summary>
    Public Overridable Function ShouldSerializeidentifikationsmerkmal() As Boolean
        Return Not (String.IsNullOrEmpty(Me.identifikationsmerkmal))
    End Function
    
    ''' <summary>
    ''' Writes this object through the cached serializer into an in-memory UTF-8 buffer, then
    ''' decodes that buffer back to a string. The writer indents by two spaces and puts each
    ''' attribute on its own line, and the result starts with the XML declaration.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try 
            ms = New System.IO.MemoryStream
            Dim writerSettings As New System.Xml.XmlWriterSettings()
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            Dim tw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, writerSettings)
            
            SerializerXml.Serialize(tw, Me)
            
            ' Serializing leaves the position at the end of the buffer; without rewinding,
            ' ReadToEnd would return an empty string.
            ms.Seek(0,System.IO.SeekOrigin.Begin)
            ' The reader detects the byte order mark that the UTF-8 writer emitted, so the mark
            ' does not end up in the returned string.
            sr = New System.IO.StreamReader(ms)
            Serialize = sr.ReadToEnd
        Finally
            ' Disposing the reader also closes the memory stream it wraps, so the later Dispose on
            ' ms has no further effect; the Nothing checks cover a failure before either object
            ' was created.
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Non-throwing form. obj and exception are reset first, so on failure the caller gets obj =
    ''' Nothing and the caught exception, and the return value tells which case occurred; any error
    ''' from parsing or type mapping ends up here rather than propagating.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAbrufdaten, ByRef exception As System.Exception) As Boolean         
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
    
    ''' <summary>
    ''' Same as the three-argument form but drops the exception, for callers that need only the
    ''' success flag and the object.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAbrufdaten) As Boolean           
        Dim ex As Exception = Nothing
        Deserialize = Deserialize(input, obj, ex)
    End Function
    
    ''' <summary>
    ''' Throws on bad input: Nothing makes the StringReader constructor raise ArgumentNullException,
    ''' and XML that does not fit this type's mapping makes XmlSerializer raise
    ''' InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As typeFreieSucheAbrufdaten
        Dim sr As System.IO.StringReader = Nothing
        Try 
            sr = New System.IO.StringReader(input)
            ' CType only narrows the Object returned by XmlSerializer; the serializer was built
            ' for exactly this type, so the cast matches what it produces.
            Deserialize = CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),typeFreieSucheAbrufdaten)
        Finally
           If (Not (sr) Is Nothing) Then
                sr.Dispose
           End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open, so the caller owns it
    ''' and must dispose it. Unlike the string overload, the serializer sees raw bytes here and
    ''' takes the encoding from the XML declaration or byte order mark.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeFreieSucheAbrufdaten
        Deserialize = CType(SerializerXml.Deserialize(s),typeFreieSucheAbrufdaten)
    End Function
    
    ''' <summary>
    ''' Returns False and hands back the exception instead of throwing, for example when the target
    ''' directory does not exist or the file is read-only.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean       
        exception = Nothing
        Try 
            SaveToFile(fileName)
            SaveToFile = true
        Catch ex As Exception
            exception = ex
            SaveToFile = false
        End Try                
    End Function
    
    ''' <summary>
    ''' Serializes first and only then opens the file, so a serialization error leaves any existing
    ''' file untouched; once opened, CreateText truncates an existing file and writes text.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)              
        Dim sw As System.IO.StreamWriter = Nothing
        Try 
            Dim dataAsString As String = Serialize
            Dim file As New System.IO.FileInfo(fileName)
            sw = file.CreateText
            ' WriteLine adds a line terminator after the closing tag; the reader used by
            ' LoadFromFile accepts this trailing whitespace after the root element.
            sw.WriteLine(dataAsString)
            ' Close flushes the text into the file; the Dispose in Finally repeats it harmlessly
            ' and also runs when WriteLine throws.
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Resets both ByRef arguments first, then reports the outcome through the return value; a
    ''' missing file, a read error and malformed XML all come back as False with the exception set.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAbrufdaten, ByRef exception As System.Exception) As Boolean        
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
    ''' Two-argument convenience form that discards the exception details.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAbrufdaten) As Boolean         
        Dim ex As Exception = Nothing
        LoadFromFile = LoadFromFile(fileName, obj, ex)
    End Function
    
    ''' <summary>
    ''' Opens the file read-only and fails with FileNotFoundException if it is absent, since
    ''' FileMode.Open never creates a file.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeFreieSucheAbrufdaten
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            fs = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            ' The whole file is read into memory and both handles are closed before parsing, so
            ' the file is not held open while XmlSerializer works.
            Dim dataAsString As String = sr.ReadToEnd
            sr.Close
            fs.Close
            LoadFromFile = Deserialize(dataAsString)
        Finally
            ' fs is disposed before the StreamReader that wraps it. On success both were already
            ' closed above, so these calls matter only when an exception skipped the Close lines.
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Person data made of optional single sub-objects, repeated elements stored as arrays, and three
''' Boolean flags that start out True.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>  _
<System.SerializableAttribute()>  _
<System.ComponentModel.DesignerCategoryAttribute("code")>  _
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FreieSuche.Abrufdaten.Personendaten", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeFreieSucheAbrufdatenPersonendaten
    
    ''' <summary>
    ''' These three flags are set to True by the setters of verstorben, verringerterDatenumfang and
    ''' verzogen, and stay False on an object that only went through the field initializers.
    ''' </summary>
    Private _shouldSerializeverstorben As Boolean
    
    Private _shouldSerializeverringerterDatenumfang As Boolean
    
    Private _shouldSerializeverzogen As Boolean
    
    Private mname As typeNameNatuerlichePerson
    
    Private mgeburtsangaben As typeGeburtMitHistorie
    
    Private mwohnung As typeFreieSucheAbrufdatenWohnung
    
    Private msterbedaten As typeTodMitNachweis
    
    Private mgeschlecht As CodeGeschlecht
    
    ''' <summary>
    ''' The five arrays below map to repeated sibling elements without a wrapper element, because
    ''' each property carries XmlElementAttribute; Nothing or a zero-length array writes no element.
    ''' </summary>
    Private mstaatsangehoerigkeit() As CodeStaatsangehoerigkeit
    
    Private mausweisdokument() As typeDatenabrufAbrufdatenAusweisdokument
    
    Private msprengstoffrechtlicheErlaubnis() As typeSprengstoffrechtlicheErlaubnis
    
    Private mwaffenrechtlicheErlaubnis() As typeWaffenrechtlicheErlaubnis
    
    Private mwaffenbesitzverbot() As typeWaffenbesitzverbot
    
    ''' <summary>
    ''' The three flags start as True, so a new object, or one read from XML that lacks the element,
    ''' reports True until something sets them, because XmlSerializer creates the object through its
    ''' parameterless constructor.
    ''' </summary>
    Private mverzogen As Boolean = true
    
    Private mverringerterDatenumfang As Boolean = true
    
    Private mverstorben As Boolean = true
    
    Public Property name() As typeNameNatuerlichePerson
        Get
            Return Me.mname
        End Get
        Set
            Me.mname = value
        End Set
    End Property
    
    Public Property geburtsangaben() As typeGeburtMitHistorie
        Get
            Return Me.mgeburtsangaben
        End Get
        Set
            Me.mgeburtsangaben = value
        End Set
    End Property
    
    Public Property wohnung() As typeFreieSucheAbrufdatenWohnung
        Get
            Return Me.mwohnung
        End Get
        Set
            Me.mwohnung = value
        End Set
    End Property
    
    Public Property sterbedaten() As typeTodMitNachweis
        Get
            Return Me.msterbedaten
        End Get
        Set
            Me.msterbedaten = value
        End Set
    End Property
    
    Public Property geschlecht() As CodeGeschlecht
        Get
            Return Me.mgeschlecht
        End Get
        Set
            Me.mgeschlecht = value
        End Set
    End Property
    
    ''' <summary>
    ''' Example: an array with two entries produces two consecutive staatsangehoerigkeit elements
    ''' inside the person data, and reading them back yields a two-element array in document order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("staatsangehoerigkeit")>  _
    Public Property staatsangehoerigkeit() As CodeStaatsangehoerigkeit()
        Get
            Return Me.mstaatsangehoerigkeit
        End Get
        Set
            Me.mstaatsangehoerigkeit = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("ausweisdokument")>  _
    Public Property ausweisdokument() As typeDatenabrufAbrufdatenAusweisdokument()
        Get
            Return Me.mausweisdokument
        End Get
        Set
            Me.mausweisdokument = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("sprengstoffrechtlicheErlaubnis")>  _
    Public Property sprengstoffrechtlicheErlaubnis() As typeSprengstoffrechtlicheErlaubnis()
        Get
            Return Me.msprengstoffrechtlicheErlaubnis
        End Get
        Set
            Me.msprengstoffrechtlicheErlaubnis = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("waffenrechtlicheErlaubnis")>  _
    Public Property waffenrechtlicheErlaubnis() As typeWaffenrechtlicheErlaubnis()
        Get
            Return Me.mwaffenrechtlicheErlaubnis
        End Get
        Set
            Me.mwaffenrechtlicheErlaubnis = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("waffenbesitzverbot")>  _
    Public Property waffenbesitzverbot() As typeWaffenbesitzverbot()
        Get
            Return Me.mwaffenbesitzverbot
        End Get
        Set
            Me.mwaffenbesitzverbot = value
        End Set
    End Property
    
    ''' <summary>
    ''' Setting the property, even to its current value, also marks it as assigned through
    ''' _shouldSerializeverzogen.
    ''' </summary>
    Public Property verzogen() As Boolean
        Get
            Return Me.mverzogen
        End Get
        Set
            Me.mverzogen = value
            Me._shouldSerializeverzogen = true
        End Set
    End Property
    
    Public Property verringerterDatenumfang() As Boolean
        Get
            Return Me.mverringerterDatenumfang
        End Get
        Set
            Me.mverringerterDatenumfang = value
            Me._shouldSerializeverringerterDatenumfang = true
        End Set
    End Property
    
    Public Property verstorben() As Boolean
        Get
            Return Me.mverstorben
        End Get
        Set
            Me.mverstorben = value
            Me._shouldSerializeverstorben = true
        End Set
    End Property
    
    ''' <summary>
    ''' Per-class cache, separate from the one in typeFreieSucheAbrufdaten, used when this object is
    ''' serialized on its own rather than as part of a parent record.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAbrufdatenPersonendaten))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' Object.Equals compares the boxed Boolean with a null reference, which never matches, so this
    ''' returns True for both True and False and the element is always written. Example: a new
    ''' object serializes verzogen as true, taken from the initializer.
    ''' </summary>
    Public Overridable Function ShouldSerializeverzogen() As Boolean
        Return Not (Object.Equals(Me.mverzogen,Nothing))
    End Function
    
    ''' <summary>
    ''' Same reasoning as ShouldSerializeverzogen: always True, so the element is always written.
    ''' </summary>
    Public Overridable Function ShouldSerializeverringerterDatenumfang() As Boolean
        Return Not (Object.Equals(Me.mverringerterDatenumfang,Nothing))
    End Function
    
    ''' <summary>
    ''' Always True as well, for the same boxed-Boolean reason.
    ''' </summary>
    Public Overridable Function ShouldSerializeverstorben() As Boolean
        Return Not (Object.Equals(Me.mverstorben,Nothing))
    End Function
    
    ''' <summary>
    ''' Omits the name element while no name is set.
    ''' </summary>
    Public Overridable Function ShouldSerializename() As Boolean
        Return Not (Object.Equals(Me.mname,Nothing))
    End Function
    
    Public Overridable Function ShouldSerializegeburtsangaben() As Boolean
        Return Not (Object.Equals(Me.mgeburtsangaben,Nothing))
    End Function
    
    Public Overridable Function ShouldSerializewohnung() As Boolean
        Return Not (Object.Equals(Me.mwohnung,Nothing))
    End Function
    
    Public Overridable Function ShouldSerializesterbedaten() As Boolean
        Return Not (Object.Equals(Me.msterbedaten,Nothing))
    End Function
    
    ''' <summary>
    ''' The result depends on CodeGeschlecht. For a value type the boxed value never equals Nothing,
    ''' so this is always True; for a reference type it is False only while unset.
    ''' </summary>
    Public Overridable Function ShouldSerializegeschlecht() As Boolean
        Return Not (Object.Equals(Me.mgeschlecht,Nothing))
    End Function
    
    ''' <summary>
    ''' The output has this class's own root element, so the person data can be saved or passed on
    ''' apart from the enclosing record.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try 
            ms = New System.IO.MemoryStream
            Dim writerSettings As New System.Xml.XmlWriterSettings()
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            Dim tw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, writerSettings)
            
            SerializerXml.Serialize(tw, Me)
            
            ms.Seek(0,System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            Serialize = sr.ReadToEnd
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
    ''' Expects a document whose root is this class's own element; a full record document does not
    ''' fit this mapping and returns False with the exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAbrufdatenPersonendaten, ByRef exception As System.Exception) As Boolean         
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAbrufdatenPersonendaten) As Boolean           
        Dim ex As Exception = Nothing
        Deserialize = Deserialize(input, obj, ex)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As typeFreieSucheAbrufdatenPersonendaten
        Dim sr As System.IO.StringReader = Nothing
        Try 
            sr = New System.IO.StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),typeFreieSucheAbrufdatenPersonendaten)
        Finally
           If (Not (sr) Is Nothing) Then
                sr.Dispose
           End If
        End Try
    End Function
    
    ''' <summary>
    ''' As with the record class, the stream stays open for the caller to dispose.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeFreieSucheAbrufdatenPersonendaten
        Deserialize = CType(SerializerXml.Deserialize(s),typeFreieSucheAbrufdatenPersonendaten)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean       
        exception = Nothing
        Try 
            SaveToFile(fileName)
            SaveToFile = true
        Catch ex As Exception
            exception = ex
            SaveToFile = false
        End Try                
    End Function
    
    ''' <summary>
    ''' Writes only the person data as its own document and overwrites fileName if it exists.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)              
        Dim sw As System.IO.StreamWriter = Nothing
        Try 
            Dim dataAsString As String = Serialize
            Dim file As New System.IO.FileInfo(fileName)
            sw = file.CreateText
            sw.WriteLine(dataAsString)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAbrufdatenPersonendaten, ByRef exception As System.Exception) As Boolean        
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAbrufdatenPersonendaten) As Boolean         
        Dim ex As Exception = Nothing
        LoadFromFile = LoadFromFile(fileName, obj, ex)
    End Function
    
    ''' <summary>
    ''' Expects a file written by this class's SaveToFile or one of the same shape; a file saved
    ''' from the record class fails with InvalidOperationException.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeFreieSucheAbrufdatenPersonendaten
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            fs = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            Dim dataAsString As String = sr.ReadToEnd
            sr.Close
            fs.Close
            LoadFromFile = Deserialize(dataAsString)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Dwelling data made of an address wrapper, a move-in date and a dwelling provider, each left out
''' of the output when unset.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>  _
<System.SerializableAttribute()>  _
<System.ComponentModel.DesignerCategoryAttribute("code")>  _
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FreieSuche.Abrufdaten.Wohnung", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeFreieSucheAbrufdatenWohnung
    
    Private manschrift As typeAnschriftMelderechtMeldeanschrift
    
    ''' <summary>
    ''' Whether this member can be omitted depends on its type being a reference type; see
    ''' ShouldSerializedatumDesBeziehens.
    ''' </summary>
    Private mdatumDesBeziehens As TagesdatumMitUnbekannt
    
    Private mwohnungsgeber As typeWohnungsgeber
    
    Public Property anschrift() As typeAnschriftMelderechtMeldeanschrift
        Get
            Return Me.manschrift
        End Get
        Set
            Me.manschrift = value
        End Set
    End Property
    
    Public Property datumDesBeziehens() As TagesdatumMitUnbekannt
        Get
            Return Me.mdatumDesBeziehens
        End Get
        Set
            Me.mdatumDesBeziehens = value
        End Set
    End Property
    
    Public Property wohnungsgeber() As typeWohnungsgeber
        Get
            Return Me.mwohnungsgeber
        End Get
        Set
            Me.mwohnungsgeber = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAbrufdatenWohnung))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    Public Overridable Function ShouldSerializeanschrift() As Boolean
        Return Not (Object.Equals(Me.manschrift,Nothing))
    End Function
    
    ''' <summary>
    ''' Returns False only when the field is Nothing; if TagesdatumMitUnbekannt is a value type, the
    ''' boxed value is never Nothing and the element is always written.
    ''' </summary>
    Public Overridable Function ShouldSerializedatumDesBeziehens() As Boolean
        Return Not (Object.Equals(Me.mdatumDesBeziehens,Nothing))
    End Function
    
    Public Overridable Function ShouldSerializewohnungsgeber() As Boolean
        Return Not (Object.Equals(Me.mwohnungsgeber,Nothing))
    End Function
    
    Public Overridable Function Serialize() As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try 
            ms = New System.IO.MemoryStream
            Dim writerSettings As New System.Xml.XmlWriterSettings()
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            Dim tw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, writerSettings)
            
            ' Child objects such as anschrift are written inline by this one serializer, not
            ' through their own Serialize methods or caches.
            SerializerXml.Serialize(tw, Me)
            
            ms.Seek(0,System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            Serialize = sr.ReadToEnd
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
    ''' On failure obj stays Nothing, so callers must check the return value before using obj.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAbrufdatenWohnung, ByRef exception As System.Exception) As Boolean         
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAbrufdatenWohnung) As Boolean           
        Dim ex As Exception = Nothing
        Deserialize = Deserialize(input, obj, ex)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As typeFreieSucheAbrufdatenWohnung
        Dim sr As System.IO.StringReader = Nothing
        Try 
            sr = New System.IO.StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),typeFreieSucheAbrufdatenWohnung)
        Finally
           If (Not (sr) Is Nothing) Then
                sr.Dispose
           End If
        End Try
    End Function
    
    ''' <summary>
    ''' Leaves the stream open; disposing it remains the caller's job.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeFreieSucheAbrufdatenWohnung
        Deserialize = CType(SerializerXml.Deserialize(s),typeFreieSucheAbrufdatenWohnung)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean       
        exception = Nothing
        Try 
            SaveToFile(fileName)
            SaveToFile = true
        Catch ex As Exception
            exception = ex
            SaveToFile = false
        End Try                
    End Function
    
    ''' <summary>
    ''' Serialize runs before FileInfo.CreateText, so a failing child mapping, for example an
    ''' unsupported type in the address Item, is reported before the target file is truncated.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)              
        Dim sw As System.IO.StreamWriter = Nothing
        Try 
            Dim dataAsString As String = Serialize
            Dim file As New System.IO.FileInfo(fileName)
            sw = file.CreateText
            sw.WriteLine(dataAsString)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAbrufdatenWohnung, ByRef exception As System.Exception) As Boolean        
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAbrufdatenWohnung) As Boolean         
        Dim ex As Exception = Nothing
        LoadFromFile = LoadFromFile(fileName, obj, ex)
    End Function
    
    ''' <summary>
    ''' Reads the whole file, closes it, then parses through Deserialize(String), so string and file
    ''' input go through the same parsing path.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeFreieSucheAbrufdatenWohnung
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            fs = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            Dim dataAsString As String = sr.ReadToEnd
            sr.Close
            fs.Close
            LoadFromFile = Deserialize(dataAsString)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Address wrapper holding exactly one of three address kinds in Item; the runtime type of Item
''' chooses the element name.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>  _
<System.SerializableAttribute()>  _
<System.ComponentModel.DesignerCategoryAttribute("code")>  _
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.AnschriftMelderechtMeldeanschrift", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeAnschriftMelderechtMeldeanschrift
    
    ''' <summary>
    ''' Set to True by the Item setter, even when Nothing is assigned.
    ''' </summary>
    Private _shouldSerializeItem As Boolean
    
    ''' <summary>
    ''' Typed as Object because it may hold any of the three mapped classes.
    ''' </summary>
    Private mitem As Object
    
    ''' <summary>
    ''' Mapping by runtime type: a Meldeanschrift instance is written as anschrift.inland,
    ''' typeAnschriftMelderechtAusland as anschrift.ausland and typeAnschriftMelderechtUnbekannt as
    ''' anschrift.unbekannt, and reading reverses this by element name. Any other type in Item makes
    ''' Serialize throw InvalidOperationException.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("anschrift.ausland", GetType(typeAnschriftMelderechtAusland)),  _
     System.Xml.Serialization.XmlElementAttribute("anschrift.inland", GetType(Meldeanschrift)),  _
     System.Xml.Serialization.XmlElementAttribute("anschrift.unbekannt", GetType(typeAnschriftMelderechtUnbekannt))>  _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
            Me._shouldSerializeItem = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeAnschriftMelderechtMeldeanschrift))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' With Item = Nothing no choice element is written, so the wrapper serializes as an empty
    ''' element.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not (Object.Equals(Me.mitem,Nothing))
    End Function
    
    ''' <summary>
    ''' Example for an inland address: the output holds the wrapper's root element with a single
    ''' anschrift.inland child carrying the Meldeanschrift content.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try 
            ms = New System.IO.MemoryStream
            Dim writerSettings As New System.Xml.XmlWriterSettings()
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            Dim tw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, writerSettings)
            
            SerializerXml.Serialize(tw, Me)
            
            ms.Seek(0,System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            Serialize = sr.ReadToEnd
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeAnschriftMelderechtMeldeanschrift, ByRef exception As System.Exception) As Boolean         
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeAnschriftMelderechtMeldeanschrift) As Boolean           
        Dim ex As Exception = Nothing
        Deserialize = Deserialize(input, obj, ex)
    End Function
    
    ''' <summary>
    ''' After parsing, Item holds an instance of whichever of the three classes matched the child
    ''' element, so callers have to test its type with TypeOf before use.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As typeAnschriftMelderechtMeldeanschrift
        Dim sr As System.IO.StringReader = Nothing
        Try 
            sr = New System.IO.StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),typeAnschriftMelderechtMeldeanschrift)
        Finally
           If (Not (sr) Is Nothing) Then
                sr.Dispose
           End If
        End Try
    End Function
    
    ''' <summary>
    ''' The serializer chooses the Item class from the element name it finds in the stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeAnschriftMelderechtMeldeanschrift
        Deserialize = CType(SerializerXml.Deserialize(s),typeAnschriftMelderechtMeldeanschrift)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean       
        exception = Nothing
        Try 
            SaveToFile(fileName)
            SaveToFile = true
        Catch ex As Exception
            exception = ex
            SaveToFile = false
        End Try                
    End Function
    
    ''' <summary>
    ''' An Item of an unmapped type makes Serialize throw before the file is opened, so no partial
    ''' file is written.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)              
        Dim sw As System.IO.StreamWriter = Nothing
        Try 
            Dim dataAsString As String = Serialize
            Dim file As New System.IO.FileInfo(fileName)
            sw = file.CreateText
            sw.WriteLine(dataAsString)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Returns False with the exception for any read or parse failure instead of throwing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAnschriftMelderechtMeldeanschrift, ByRef exception As System.Exception) As Boolean        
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAnschriftMelderechtMeldeanschrift) As Boolean         
        Dim ex As Exception = Nothing
        LoadFromFile = LoadFromFile(fileName, obj, ex)
    End Function
    
    ''' <summary>
    ''' Reads the file fully, closes it, and parses the text with Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeAnschriftMelderechtMeldeanschrift
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            fs = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            Dim dataAsString As String = sr.ReadToEnd
            sr.Close
            fs.Close
            LoadFromFile = Deserialize(dataAsString)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class
