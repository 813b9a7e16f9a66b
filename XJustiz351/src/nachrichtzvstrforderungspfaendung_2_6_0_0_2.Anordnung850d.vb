Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen
    
    ''' <summary>
    ''' Becomes True in the setter of schuldnerunpfaendbarerBetraginEuro, and nothing in the class
    ''' resets it, so it only records that a value was assigned at some point.
    ''' </summary>
    Private _shouldSerializeschuldnerunpfaendbarerBetraginEuro As Boolean
    
    ''' <summary>
    ''' Holds the nested arrears object; while it is Nothing, ShouldSerializeunterhaltsRueckstaende
    ''' returns False and no element is written.
    ''' </summary>
    Private munterhaltsRueckstaende As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende
    
    ''' <summary>
    ''' Starts at 0 and, as a value type, can never be Nothing.
    ''' </summary>
    Private mschuldnerunpfaendbarerBetraginEuro As Decimal
    
    ''' <summary>
    ''' Nested monthly exempt amount; it is left out of the XML while Nothing.
    ''' </summary>
    Private mmonatlichUnpfaendbarerBetrag As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag
    
    ''' <summary>
    ''' Written as the element monatlichUnpfaendbarerBetrag.weiterer and left out while Nothing.
    ''' </summary>
    Private mmonatlichUnpfaendbarerBetragweiterer As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragweiterer
    
    ''' <summary>
    ''' Each entry becomes one element; a Nothing or empty array produces none.
    ''' </summary>
    Private msonstigeAnordnungen() As String
    
    ''' <summary>
    ''' Written only when it holds at least one character, as ShouldSerializegruende checks.
    ''' </summary>
    Private mgruende As String
    
    ''' <summary>
    ''' Shared by all instances of this class only; each of the three classes keeps its own field,
    ''' filled lazily by SerializerXml.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    '''<remarks/>
    Public Property unterhaltsRueckstaende() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende
        Get
            ' Returns the stored reference, so edits made through the result change this instance
            ' directly.
            Return Me.munterhaltsRueckstaende
        End Get
        Set
            ' No flag is set here; whether the element is written depends only on the field being
            ' Nothing.
            Me.munterhaltsRueckstaende = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("schuldner.unpfaendbarerBetrag.inEuro")>  _
    Public Property schuldnerunpfaendbarerBetraginEuro() As Decimal
        Get
            Return Me.mschuldnerunpfaendbarerBetraginEuro
        End Get
        Set
            ' Any Decimal is accepted, including zero and negative values; nothing here checks the
            ' range.
            Me.mschuldnerunpfaendbarerBetraginEuro = value
            ' Assigning 0 also sets this mark.
            Me._shouldSerializeschuldnerunpfaendbarerBetraginEuro = true
        End Set
    End Property
    
    '''<remarks/>
    Public Property monatlichUnpfaendbarerBetrag() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag
        Get
            Return Me.mmonatlichUnpfaendbarerBetrag
        End Get
        Set
            ' Assigning Nothing removes the element from the next Serialize output.
            Me.mmonatlichUnpfaendbarerBetrag = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("monatlichUnpfaendbarerBetrag.weiterer")>  _
    Public Property monatlichUnpfaendbarerBetragweiterer() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragweiterer
        Get
            Return Me.mmonatlichUnpfaendbarerBetragweiterer
        End Get
        Set
            Me.mmonatlichUnpfaendbarerBetragweiterer = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("sonstigeAnordnungen")>  _
    Public Property sonstigeAnordnungen() As String()
        Get
            ' Returns the array itself, not a copy. With the XmlElementAttribute each entry is
            ' written as its own sonstigeAnordnungen sibling element with no wrapping parent, so
            ' {"A","B"} becomes two elements, and reading XML back collects the repeated elements
            ' into a new array.
            Return Me.msonstigeAnordnungen
        End Get
        Set
            ' Keeps the caller's array reference, so later changes to that array appear in the
            ' next Serialize.
            Me.msonstigeAnordnungen = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property gruende() As String
        Get
            Return Me.mgruende
        End Get
        Set
            ' An empty string is stored as given but treated like Nothing when writing.
            Me.mgruende = value
        End Set
    End Property
    
    ''' <summary>
    ''' The first access builds the serializer for this exact type and later accesses return the
    ''' cached one, so the cost of building it is paid once per class.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen._serializerXml Is Nothing) Then
                ' The serializer created here also maps the nested property types reachable from
                ' this class.
                nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen))
            End If
            Return nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer calls a public method named ShouldSerialize plus the property name before
    ''' writing that property and skips the element when it returns False; renaming either side
    ''' silently breaks the link.
    ''' </summary>
    Public Overridable Function ShouldSerializeschuldnerunpfaendbarerBetraginEuro() As Boolean
        ' The Decimal field is boxed and compared with a null reference, which never matches, so
        ' this returns True for every instance and the amount is written even as 0 when it was
        ' never set.
        Return Not(Object.Equals(Me.mschuldnerunpfaendbarerBetraginEuro, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeunterhaltsRueckstaende() As Boolean
        ' For reference-typed fields the comparison is a plain Nothing test: Nothing yields False
        ' and the element is omitted.
        Return Not(Object.Equals(Me.munterhaltsRueckstaende, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializemonatlichUnpfaendbarerBetrag() As Boolean
        Return Not(Object.Equals(Me.mmonatlichUnpfaendbarerBetrag, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializemonatlichUnpfaendbarerBetragweiterer() As Boolean
        Return Not(Object.Equals(Me.mmonatlichUnpfaendbarerBetragweiterer, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializegruende() As Boolean
        ' Goes through the gruende property; Nothing and an empty string both yield False, so no
        ' empty gruende element is written.
        Return Not(String.IsNullOrEmpty(Me.gruende))
    End Function
    
    '''<summary>
    '''Serializes current nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen object into an XML string
    '''</summary>
    '''<returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        ' Declared before Try so that Finally can dispose whichever objects were created before a
        ' failure.
        Dim r As System.IO.StreamReader = Nothing
        Dim m As System.IO.MemoryStream = Nothing
        Try 
            m = New System.IO.MemoryStream
            
            Dim writerSettings As XmlWriterSettings = New XmlWriterSettings()
            ' Indents two spaces per nesting level, so a child of the root starts two spaces in
            ' and its own child four spaces in.
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            ' Takes effect only because Indent is True; each attribute then goes on its own line.
            writerSettings.NewLineOnAttributes = true
            
            ' With default settings the writer encodes UTF-8 and puts a byte order mark at the
            ' start of the stream.
            Dim writer As XmlWriter = XmlWriter.Create(m, writerSettings)
            
            SerializerXml.Serialize(writer, Me)
            
            ' Writing leaves the position at the end; without rewinding, ReadToEnd would return an
            ' empty string.
            m.Seek(0, System.IO.SeekOrigin.Begin)
            ' The reader detects the byte order mark and decodes UTF-8, so the returned string
            ' does not contain the mark.
            r = New System.IO.StreamReader(m)
            
            ' Assigning to the function name sets the result; Finally still runs before the value
            ' is returned.
            Serialize = r.ReadToEnd
        Finally
            
            If (Not (r) Is Nothing) Then
                ' Disposing the reader also closes the memory stream, and MemoryStream accepts the
                ' second Dispose below without error.
                r.Dispose
            End If
            
            If (Not (m) Is Nothing) Then
                m.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserializes workflow markup into an nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen, ByRef exception As System.Exception) As Boolean
        ' Both outputs are cleared first, so after a failure obj is Nothing and exception holds
        ' the cause, and after success exception stays Nothing.
        exception = Nothing
        obj = Nothing
        Try 
            ' Delegates to the single-argument string overload, which throws on any problem.
            obj = nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen.Deserialize(input)
            Deserialize = true
        Catch ex As System.Exception
            ' Catches every exception type, such as ArgumentNullException for a Nothing input or
            ' the InvalidOperationException that XmlSerializer raises for malformed XML.
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen) As Boolean
        Dim exception As System.Exception = Nothing
        ' Discards the exception, so callers learn only success or failure.
        Deserialize = nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen.Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen
        Dim sr As System.IO.StringReader = Nothing
        Try 
            ' A Nothing input throws ArgumentNullException here, before any parsing.
            sr = New System.IO.StringReader(input)
            ' XmlReader.Create uses default reader settings, which reject a document that contains
            ' a DTD; CType turns the Object result back into this class.
            Deserialize = CType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen.SerializerXml.Deserialize(XmlReader.Create(sr)),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen)
        Finally
            
            ' Runs whether parsing succeeds or throws, so the string reader is released either
            ' way.
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen
        ' Reads from the stream's current position and does not close it; the caller keeps
        ' ownership and must position and dispose the stream. Exceptions pass straight through.
        Deserialize = CType(SerializerXml.Deserialize(s),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen)
    End Function
    
    '''<summary>
    '''Serializes current nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen object into file
    '''</summary>
    '''<param name="fileName">full path of outupt xml file</param>
    '''<param name="exception">output Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' Cleared first so that a successful save leaves exception as Nothing.
        exception = Nothing
        Try 
            ' The Sub overload does the work; whatever it throws is caught below and handed back,
            ' never rethrown.
            SaveToFile(fileName)
            SaveToFile = true
        Catch ex As System.Exception
            exception = ex
            SaveToFile = false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            ' Serialization happens before the file is touched, so a failure here leaves any
            ' existing file unchanged.
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' CreateText creates the file or truncates an existing one and writes UTF-8; a missing
            ' directory throws DirectoryNotFoundException.
            streamWriter = xmlFile.CreateText
            ' WriteLine appends a line terminator, so the file ends with a newline that the
            ' Serialize string lacks.
            streamWriter.WriteLine(xmlString)
            ' Close flushes the buffered text to the file.
            streamWriter.Close
        Finally
            
            ' Covers the path where WriteLine throws before Close; calling Dispose after Close has
            ' no further effect.
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes xml markup from file into an nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen, ByRef exception As System.Exception) As Boolean
        ' Same contract as the string Deserialize with outputs: False plus the cause, or True with
        ' obj filled.
        exception = Nothing
        obj = Nothing
        Try 
            ' A missing file or bad XML ends up in the catch below.
            obj = nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen.LoadFromFile(fileName)
            LoadFromFile = true
        Catch ex As System.Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen) As Boolean
        Dim exception As System.Exception = Nothing
        ' Discards the exception and returns only the outcome.
        LoadFromFile = nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' FileMode.Open throws FileNotFoundException when the file does not exist; only read
            ' access is requested, so no write permission is needed.
            fs = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' Decodes UTF-8 by default and honours a byte order mark, which matches what
            ' SaveToFile writes.
            sr = New System.IO.StreamReader(fs)
            ' Reads the whole file into memory before parsing begins.
            Dim xmlString As String = sr.ReadToEnd
            ' Both are closed before parsing, so the file handle is released while the string is
            ' deserialized.
            sr.Close
            fs.Close
            ' Resolves to the String overload; the trailing newline from SaveToFile is only
            ' whitespace after the root element and parses without error.
            LoadFromFile = Deserialize(xmlString)
        Finally
            
            ' Meets open objects only when a constructor or ReadToEnd threw; otherwise these calls
            ' dispose already-closed objects and have no effect.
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
''' Arrears section, written and read as the outer class's unterhaltsRueckstaende element; it has
''' its own serializer and the same string and file helpers, so it can also be handled on its own.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende
    
    ''' <summary>
    ''' Set by the pfuebEingangBeiGericht setter and never reset within this class.
    ''' </summary>
    Private _shouldSerializepfuebEingangBeiGericht As Boolean
    
    ''' <summary>
    ''' Set by the nichtgeltung850dAbs1Satz1bis3ZPO setter, even when that setter assigns the
    ''' initial True again.
    ''' </summary>
    Private _shouldSerializenichtgeltung850dAbs1Satz1bis3ZPO As Boolean
    
    ''' <summary>
    ''' Starts as True, so a new instance writes the element with the text true until the setter
    ''' assigns False.
    ''' </summary>
    Private mnichtgeltung850dAbs1Satz1bis3ZPO As Boolean = true
    
    ''' <summary>
    ''' Holds the default Date value until set; only its date part reaches the XML.
    ''' </summary>
    Private mpfuebEingangBeiGericht As Date
    
    ''' <summary>
    ''' Kept apart from the outer class's cache because each XmlSerializer is bound to one root
    ''' type.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("nichtgeltung.850dAbs1Satz1bis3ZPO")>  _
    Public Property nichtgeltung850dAbs1Satz1bis3ZPO() As Boolean
        Get
            Return Me.mnichtgeltung850dAbs1Satz1bis3ZPO
        End Get
        Set
            ' XmlSerializer writes Boolean values as the text true or false.
            Me.mnichtgeltung850dAbs1Satz1bis3ZPO = value
            Me._shouldSerializenichtgeltung850dAbs1Satz1bis3ZPO = true
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property pfuebEingangBeiGericht() As Date
        Get
            ' The date data type writes the calendar date in yyyy-MM-dd form and drops the time of
            ' day, so reading it back gives that date at midnight.
            Return Me.mpfuebEingangBeiGericht
        End Get
        Set
            Me.mpfuebEingangBeiGericht = value
            ' Marks the date as assigned, whatever value is given.
            Me._shouldSerializepfuebEingangBeiGericht = true
        End Set
    End Property
    
    ''' <summary>
    ''' Lazy, as in the outer class: built on first use and then reused for every call on this type.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende._serializerXml Is Nothing) Then
                nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende))
            End If
            Return nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende._serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializenichtgeltung850dAbs1Satz1bis3ZPO() As Boolean
        ' A boxed Boolean is never a null reference, so this returns True for every instance and
        ' the element is always written.
        Return Not(Object.Equals(Me.mnichtgeltung850dAbs1Satz1bis3ZPO, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializepfuebEingangBeiGericht() As Boolean
        ' Also True for every instance: an unset date is written as the default Date value instead
        ' of being left out.
        Return Not(Object.Equals(Me.mpfuebEingangBeiGericht, Nothing))
    End Function
    
    '''<summary>
    '''Serializes current nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende object into an XML string
    '''</summary>
    '''<returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        ' Both stay Nothing until created, which lets Finally skip anything never opened.
        Dim r As System.IO.StreamReader = Nothing
        Dim m As System.IO.MemoryStream = Nothing
        Try 
            m = New System.IO.MemoryStream
            
            Dim writerSettings As XmlWriterSettings = New XmlWriterSettings()
            ' Same layout as the outer class: two spaces per level and one attribute per line.
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            
            Dim writer As XmlWriter = XmlWriter.Create(m, writerSettings)
            
            ' Writes only this object, not the enclosing outer object.
            SerializerXml.Serialize(writer, Me)
            
            ' Rewinds so that the reader starts at the first written byte.
            m.Seek(0, System.IO.SeekOrigin.Begin)
            r = New System.IO.StreamReader(m)
            
            Serialize = r.ReadToEnd
        Finally
            
            If (Not (r) Is Nothing) Then
                ' Closing the reader also closes the memory stream beneath it.
                r.Dispose
            End If
            
            If (Not (m) Is Nothing) Then
                m.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserializes workflow markup into an nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende, ByRef exception As System.Exception) As Boolean
        ' Clears both outputs before trying, so a failed call never leaves a stale object in obj.
        exception = Nothing
        obj = Nothing
        Try 
            ' Any exception from the string overload lands in the catch below.
            obj = nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende.Deserialize(input)
            Deserialize = true
        Catch ex As System.Exception
            ' Hands back the exact exception object that was thrown.
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende) As Boolean
        Dim exception As System.Exception = Nothing
        ' Reuses the three-argument overload and drops its exception.
        Deserialize = nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende.Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende
        Dim sr As System.IO.StringReader = Nothing
        Try 
            sr = New System.IO.StringReader(input)
            ' Each call returns a new instance; an element missing from the XML keeps the initial
            ' value, so an absent nichtgeltung.850dAbs1Satz1bis3ZPO leaves True.
            Deserialize = CType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende.SerializerXml.Deserialize(XmlReader.Create(sr)),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende)
        Finally
            
            ' Releases the string reader on both success and failure.
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende
        ' Leaves the stream open and reads from its current position; the caller disposes it.
        Deserialize = CType(SerializerXml.Deserialize(s),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende)
    End Function
    
    '''<summary>
    '''Serializes current nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende object into file
    '''</summary>
    '''<param name="fileName">full path of outupt xml file</param>
    '''<param name="exception">output Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            ' Exceptions from the Sub overload become a False result here.
            SaveToFile(fileName)
            SaveToFile = true
        Catch ex As System.Exception
            exception = ex
            SaveToFile = false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            ' The XML text is built before the file is opened.
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' Overwrites any existing file at fileName.
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            ' Flushes and closes the writer, so the Dispose in Finally then does nothing more.
            streamWriter.Close
        Finally
            
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes xml markup from file into an nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            ' Same path as the outer class: the file is read, then the string is parsed.
            obj = nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende.LoadFromFile(fileName)
            LoadFromFile = true
        Catch ex As System.Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende) As Boolean
        Dim exception As System.Exception = Nothing
        ' Drops the exception and returns only True or False.
        LoadFromFile = nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenUnterhaltsRueckstaende
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' Requires an existing file and opens it read-only.
            fs = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            ' The file handle is released before parsing starts.
            fs.Close
            ' Uses the String overload, so parsing runs fully in memory.
            LoadFromFile = Deserialize(xmlString)
        Finally
            
            ' Disposes again only what a failure left open; after the Close calls above it has no
            ' effect.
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
''' Monthly exempt amount section, written and read as the outer class's
''' monatlichUnpfaendbarerBetrag element, with its own serializer and the same string and file
''' helpers.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag
    
    ''' <summary>
    ''' Set to True by the setter of erfuellungLaufendeUnterhaltspflichteninEuro; nothing in this
    ''' class resets it.
    ''' </summary>
    Private _shouldSerializeerfuellungLaufendeUnterhaltspflichteninEuro As Boolean
    
    ''' <summary>
    ''' Starts at 0 until assigned.
    ''' </summary>
    Private merfuellungLaufendeUnterhaltspflichteninEuro As Decimal
    
    ''' <summary>
    ''' Written as verbleibenderBetrag.unterhaltsberechtigePersonWieGlaeubiger and omitted while
    ''' Nothing.
    ''' </summary>
    Private mverbleibenderBetragunterhaltsberechtigePersonWieGlaeubiger As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragVerbleibenderBetragunterhaltsberechtigePersonWieGlaeubiger
    
    ''' <summary>
    ''' This class's own cached serializer, independent of the other two.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("erfuellungLaufendeUnterhaltspflichten.inEuro")>  _
    Public Property erfuellungLaufendeUnterhaltspflichteninEuro() As Decimal
        Get
            Return Me.merfuellungLaufendeUnterhaltspflichteninEuro
        End Get
        Set
            ' No range check, so zero and negative amounts are stored as given; XmlSerializer
            ' writes Decimal in invariant culture, so 1234.5 appears as 1234.5 whatever the
            ' machine's culture is.
            Me.merfuellungLaufendeUnterhaltspflichteninEuro = value
            ' XmlSerializer assigns through this setter when the element is present, so after
            ' reading XML the flag is True exactly when the element appeared.
            Me._shouldSerializeerfuellungLaufendeUnterhaltspflichteninEuro = true
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("verbleibenderBetrag.unterhaltsberechtigePersonWieGlaeubiger")>  _
    Public Property verbleibenderBetragunterhaltsberechtigePersonWieGlaeubiger() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragVerbleibenderBetragunterhaltsberechtigePersonWieGlaeubiger
        Get
            Return Me.mverbleibenderBetragunterhaltsberechtigePersonWieGlaeubiger
        End Get
        Set
            ' Assigning Nothing makes
            ' ShouldSerializeverbleibenderBetragunterhaltsberechtigePersonWieGlaeubiger return
            ' False.
            Me.mverbleibenderBetragunterhaltsberechtigePersonWieGlaeubiger = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag._serializerXml Is Nothing) Then
                ' Built for this exact type; the nested property type is mapped as part of it.
                nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag))
            End If
            Return nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag._serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializeerfuellungLaufendeUnterhaltspflichteninEuro() As Boolean
        ' The boxed Decimal never equals a null reference, so this is True for every instance and
        ' the amount is written even as 0.
        Return Not(Object.Equals(Me.merfuellungLaufendeUnterhaltspflichteninEuro, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeverbleibenderBetragunterhaltsberechtigePersonWieGlaeubiger() As Boolean
        ' A reference-typed field: Nothing yields False and the element is left out.
        Return Not(Object.Equals(Me.mverbleibenderBetragunterhaltsberechtigePersonWieGlaeubiger, Nothing))
    End Function
    
    '''<summary>
    '''Serializes current nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag object into an XML string
    '''</summary>
    '''<returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim r As System.IO.StreamReader = Nothing
        Dim m As System.IO.MemoryStream = Nothing
        ' Everything in the Try writes into this in-memory buffer; no file is involved.
        Try 
            m = New System.IO.MemoryStream
            
            Dim writerSettings As XmlWriterSettings = New XmlWriterSettings()
            ' Same formatting as the other two classes, so their outputs line up when compared.
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            
            Dim writer As XmlWriter = XmlWriter.Create(m, writerSettings)
            
            ' Uses this class's own serializer, not the outer class's.
            SerializerXml.Serialize(writer, Me)
            
            ' Needed because writing left the position at the end of the buffer.
            m.Seek(0, System.IO.SeekOrigin.Begin)
            r = New System.IO.StreamReader(m)
            
            ' Returns the decoded text without a byte order mark.
            Serialize = r.ReadToEnd
        Finally
            
            ' Disposes the reader first, which also closes the stream underneath.
            If (Not (r) Is Nothing) Then
                r.Dispose
            End If
            
            If (Not (m) Is Nothing) Then
                m.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserializes workflow markup into an nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag, ByRef exception As System.Exception) As Boolean
        ' Both outputs are reset before parsing, so a failure leaves obj as Nothing.
        exception = Nothing
        obj = Nothing
        Try 
            ' Throws for malformed XML or a Nothing input, and the catch below turns that into
            ' False.
            obj = nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag.Deserialize(input)
            Deserialize = true
        Catch ex As System.Exception
            ' The caller receives the original exception unchanged.
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag) As Boolean
        Dim exception As System.Exception = Nothing
        ' Shorter form for callers that ignore the reason for a failure.
        Deserialize = nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag.Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag
        Dim sr As System.IO.StringReader = Nothing
        Try 
            ' A Nothing input throws ArgumentNullException at this point.
            sr = New System.IO.StringReader(input)
            ' Each call returns a new instance; if erfuellungLaufendeUnterhaltspflichten.inEuro is
            ' absent, the amount stays 0 and its flag stays False.
            Deserialize = CType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag.SerializerXml.Deserialize(XmlReader.Create(sr)),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag)
        Finally
            
            ' Runs even when parsing throws.
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag
        ' Does not close or rewind the stream; the caller owns it.
        Deserialize = CType(SerializerXml.Deserialize(s),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag)
    End Function
    
    '''<summary>
    '''Serializes current nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag object into file
    '''</summary>
    '''<param name="fileName">full path of outupt xml file</param>
    '''<param name="exception">output Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' Reset first so that success leaves exception as Nothing.
        exception = Nothing
        Try 
            SaveToFile(fileName)
            SaveToFile = true
        Catch ex As System.Exception
            exception = ex
            SaveToFile = false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            ' Serializing before opening the file means a failure leaves any existing file
            ' untouched.
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' Creates or truncates the file; a missing directory throws
            ' DirectoryNotFoundException.
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            ' Flushes the text to the file; the Dispose in Finally then adds nothing.
            streamWriter.Close
        Finally
            
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes xml markup from file into an nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag, ByRef exception As System.Exception) As Boolean
        ' Cleared first, giving the same True-or-False contract as the other loaders.
        exception = Nothing
        obj = Nothing
        Try 
            ' A missing file or malformed XML throws inside this call and is caught below.
            obj = nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag.LoadFromFile(fileName)
            LoadFromFile = true
        Catch ex As System.Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag) As Boolean
        Dim exception As System.Exception = Nothing
        ' Discards the exception and passes on only the result.
        LoadFromFile = nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetrag
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' Throws FileNotFoundException when fileName does not exist.
            fs = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            ' Releases the file before the string is parsed.
            fs.Close
            ' Parses through the String overload, entirely in memory.
            LoadFromFile = Deserialize(xmlString)
        Finally
            
            ' Repeats disposal only for objects a failure left open.
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class
