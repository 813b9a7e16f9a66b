' Maps timing data for an appointment and for a participant's summons to XML and back through
' XmlSerializer. TypeGDSTerminsdatenTerminszeit holds a date, a choice object and a duration
' string. TypeGDSTerminsdatenTeilnehmer extends TypeGDSRefRollennummer and holds a
' TypeGDSTerminsdatenTeilnehmerLadungszeit, which has the same layout with its own choice class.
' Each class lazily builds one shared serializer, and every I/O method goes through it: SaveToFile
' calls Serialize, and LoadFromFile reads the whole file into a string and hands it to
' Deserialize(String). The Boolean overloads wrap the throwing ones and report failure through
' their return value. XmlSerializer calls the ShouldSerialize methods by name to decide whether
' each optional element is written.
Imports Xml = System.Xml.Serialization
Imports System.IO

''' <summary>
''' AnonymousType means this class has no named schema type of its own and stands for the inline
''' content of its containing element; its members are placed in the namespace given here.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSTerminsdatenTerminszeit
    
    ''' <summary>
    ''' Becomes True the first time terminsdatum is assigned and is never reset to False afterwards.
    ''' </summary>
    Private _shouldSerializeterminsdatum As Boolean
    
    ''' <summary>
    ''' Date is a value type, so this field holds Date.MinValue until a value is assigned; it never
    ''' holds a null reference.
    ''' </summary>
    Private mterminsdatum As Date
    
    ''' <summary>
    ''' Holds the clock-time-or-text choice; Nothing leaves the whole choice element out of the XML.
    ''' </summary>
    Private mauswahl_terminszeit As TypeGDSTerminsdatenTerminszeitAuswahl_terminszeit
    
    ''' <summary>
    ''' Text in xs:duration form, for example "PT1H30M" for ninety minutes; as a String it passes
    ''' through without conversion to TimeSpan.
    ''' </summary>
    Private mterminsdauer As String
    
    ''' <summary>
    ''' One serializer per class, shared by all instances and created on first use by SerializerXml.
    ''' </summary>
    Private Shared _serializerXml As Xml.XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' DataType "date" makes XmlSerializer write only the calendar-day part of the Date; any time
    ''' of day is dropped on output.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property terminsdatum() As Date
        Get
            Return Me.mterminsdatum
        End Get
        Set
            Me.mterminsdatum = value
            ' Assigning a value, even Date.MinValue, sets the flag.
            Me._shouldSerializeterminsdatum = true
        End Set
    End Property
    
    Public Property auswahl_terminszeit() As TypeGDSTerminsdatenTerminszeitAuswahl_terminszeit
        Get
            Return Me.mauswahl_terminszeit
        End Get
        Set
            Me.mauswahl_terminszeit = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="duration")>  _
    Public Property terminsdauer() As String
        Get
            Return Me.mterminsdauer
        End Get
        Set
            Me.mterminsdauer = value
        End Set
    End Property
    
    ''' <summary>
    ''' On the first call this builds the serializer through XmlSerializerFactory and stores it;
    ''' later calls return the stored instance, so the type is reflected over only once per process.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As Xml.XmlSerializer
        Get
            If (TypeGDSTerminsdatenTerminszeit._serializerXml Is Nothing) Then
                TypeGDSTerminsdatenTerminszeit._serializerXml = (New Xml.XmlSerializerFactory).CreateSerializer(GetType(TypeGDSTerminsdatenTerminszeit))
            End If
            Return TypeGDSTerminsdatenTerminszeit._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer finds ShouldSerialize&lt;Property&gt; methods by name and omits the element
    ''' when they return False; renaming the property without also renaming this method breaks the
    ''' pairing.
    ''' </summary>
    Public Overridable Function ShouldSerializeterminsdatum() As Boolean
        Return Not Object.Equals(Me.mterminsdatum, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializeauswahl_terminszeit() As Boolean
        Return Not Object.Equals(Me.mauswahl_terminszeit, Nothing)
    End Function
    
    ''' <summary>
    ''' Nothing and "" both count as absent, so an empty duration is left out entirely rather than
    ''' written as an empty element.
    ''' </summary>
    Public Overridable Function ShouldSerializeterminsdauer() As Boolean
        Return Not (String.IsNullOrEmpty(Me.terminsdauer))
    End Function
    
    ''' <summary>
    ''' The XML is written to a MemoryStream rather than a StringWriter, so the declaration names
    ''' the writer's byte encoding, UTF-8 by default. The bytes are then decoded back into the
    ''' returned String.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Dim xw As System.Xml.XmlWriter = Nothing
        Try 
            ms = New MemoryStream
            Dim xws As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            ' Indentation with two spaces, and each attribute on its own line, change only
            ' whitespace; the content stays the same.
            xws.Indent = true
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = true
            xw = System.Xml.XmlWriter.Create(ms, xws)
            TypeGDSTerminsdatenTerminszeit.SerializerXml.Serialize(xw, Me)
            ' The writer leaves the position at the end of the data; without rewinding, ReadToEnd
            ' would return an empty string.
            ms.Seek(0,SeekOrigin.Begin)
            ' StreamReader detects the byte-order mark the UTF-8 writer emitted and skips it, so
            ' the result starts with the XML declaration.
            sr = New StreamReader(ms)
            Return sr.ReadToEnd
        Finally
            ' Disposing the reader also closes the MemoryStream under it, so the second Dispose
            ' finds the stream already closed.
            If (Not (sr) Is Nothing) Then sr.Dispose
            If (Not (ms) Is Nothing) Then ms.Dispose
        End Try
    End Function
    
    ''' <summary>
    ''' obj and exception are cleared before parsing. On failure obj stays Nothing and exception
    ''' holds what was thrown, such as the InvalidOperationException that XmlSerializer raises for
    ''' malformed XML.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSTerminsdatenTerminszeit, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSTerminsdatenTerminszeit.Deserialize(input)
            Deserialize = true
        Catch ex As Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    ''' <summary>
    ''' Drops the exception detail, so the caller learns only whether parsing succeeded.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSTerminsdatenTerminszeit) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSTerminsdatenTerminszeit.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws on failure: a Nothing input makes the StringReader constructor throw
    ''' ArgumentNullException, and a root element this serializer does not expect gives
    ''' InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As TypeGDSTerminsdatenTerminszeit
        Dim sr As StringReader = Nothing
        Try 
            sr = New StringReader(input)
            ' Because the reader works over already-decoded text, the encoding named in the XML
            ' declaration plays no part here.
            Return CType(TypeGDSTerminsdatenTerminszeit.SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),TypeGDSTerminsdatenTerminszeit)
        Finally
            If (Not (sr) Is Nothing) Then sr.Dispose
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position. The stream is left open and remains the caller's
    ''' to close.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As TypeGDSTerminsdatenTerminszeit
        Return CType(TypeGDSTerminsdatenTerminszeit.SerializerXml.Deserialize(s),TypeGDSTerminsdatenTerminszeit)
    End Function
    
    ''' <summary>
    ''' Catches every failure, for example DirectoryNotFoundException for a bad path, and returns
    ''' False with the exception instead of throwing.
    ''' </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            SaveToFile = true
        Catch e As Exception
            exception = e
            SaveToFile = false
        End Try
    End Function
    
    ''' <summary>
    ''' The XML is fully built before the file is touched, so a serialization error leaves an
    ''' existing file as it was. CreateText then creates or truncates the file and writes UTF-8.
    ''' WriteLine adds one line break after the XML.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xml As String = Me.Serialize
            Dim finfo As FileInfo = New FileInfo(fileName)
            sw = finfo.CreateText
            sw.WriteLine(xml)
            ' Close flushes the buffered text to disk; the Dispose in Finally only matters when an
            ' earlier step has thrown.
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then sw.Dispose
        End Try
    End Sub
    
    ''' <summary>
    ''' Same contract as the Deserialize wrapper, but file errors such as FileNotFoundException are
    ''' also caught and returned through exception.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSTerminsdatenTerminszeit, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSTerminsdatenTerminszeit.LoadFromFile(fileName)
            LoadFromFile = true
        Catch ex As Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSTerminsdatenTerminszeit) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSTerminsdatenTerminszeit.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' FileMode.Open throws FileNotFoundException for a missing file and never creates one. The
    ''' whole file is read into memory and then parsed along the same path as Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As TypeGDSTerminsdatenTerminszeit
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd
            ' Both streams are closed before parsing, so the file handle is released while
            ' deserialization runs; on success the Dispose calls in Finally have nothing left to
            ' do.
            sr.Close
            fs.Close
            Return TypeGDSTerminsdatenTerminszeit.Deserialize(xml)
        Finally
            If (Not (fs) Is Nothing) Then fs.Dispose
            If (Not (sr) Is Nothing) Then sr.Dispose
        End Try
    End Function
End Class

''' <summary>
''' Models an XML choice. The single Object property carries whichever one of the two alternative
''' elements is present.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSTerminsdatenTerminszeitAuswahl_terminszeit
    
    ''' <summary>
    ''' Set by the Item setter and never cleared.
    ''' </summary>
    Private _shouldSerializeItem As Boolean
    
    ''' <summary>
    ''' Holds either a Date or a String; its runtime type decides which element is written.
    ''' </summary>
    Private mitem As Object
    
    Private Shared _serializerXml As Xml.XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' On writing, a Date becomes terminsuhrzeit in xs:time form, keeping only the time of day, and
    ''' a String becomes terminszeitangabe. For example, Item = "morning" gives
    ''' &lt;terminszeitangabe&gt;morning&lt;/terminszeitangabe&gt;. On reading, the element name
    ''' decides whether Item comes back as a Date or a String. Any other runtime type makes
    ''' Serialize throw InvalidOperationException.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("terminsuhrzeit", GetType(Date), DataType:="time")>  _
    <System.Xml.Serialization.XmlElementAttribute("terminszeitangabe", GetType(String))>  _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
            Me._shouldSerializeItem = true
        End Set
    End Property
    
    ''' <summary>
    ''' When this class is nested, the parent's serializer handles it itself; this instance is used
    ''' only when the choice is serialized or loaded on its own.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As Xml.XmlSerializer
        Get
            If (TypeGDSTerminsdatenTerminszeitAuswahl_terminszeit._serializerXml Is Nothing) Then
                TypeGDSTerminsdatenTerminszeitAuswahl_terminszeit._serializerXml = (New Xml.XmlSerializerFactory).CreateSerializer(GetType(TypeGDSTerminsdatenTerminszeitAuswahl_terminszeit))
            End If
            Return TypeGDSTerminsdatenTerminszeitAuswahl_terminszeit._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' A Nothing Item writes no choice element at all; a Date.MinValue or "" still counts as
    ''' present.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not Object.Equals(Me.mitem, Nothing)
    End Function
    
    ''' <summary>
    ''' In standalone output the root element is this class, with one of the two choice elements
    ''' inside it.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Dim xw As System.Xml.XmlWriter = Nothing
        Try 
            ms = New MemoryStream
            Dim xws As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            xws.Indent = true
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = true
            xw = System.Xml.XmlWriter.Create(ms, xws)
            TypeGDSTerminsdatenTerminszeitAuswahl_terminszeit.SerializerXml.Serialize(xw, Me)
            ' Rewinds before reading back, for the same reason as in the first class's Serialize.
            ms.Seek(0,SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd
        Finally
            If (Not (sr) Is Nothing) Then sr.Dispose
            If (Not (ms) Is Nothing) Then ms.Dispose
        End Try
    End Function
    
    ''' <summary>
    ''' On any parse failure this returns False and leaves obj as Nothing, so callers can test obj
    ''' without checking the exception.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSTerminsdatenTerminszeitAuswahl_terminszeit, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSTerminsdatenTerminszeitAuswahl_terminszeit.Deserialize(input)
            Deserialize = true
        Catch ex As Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSTerminsdatenTerminszeitAuswahl_terminszeit) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSTerminsdatenTerminszeitAuswahl_terminszeit.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' The input must have this class as its root element; XML whose root is the containing
    ''' TypeGDSTerminsdatenTerminszeit is rejected.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As TypeGDSTerminsdatenTerminszeitAuswahl_terminszeit
        Dim sr As StringReader = Nothing
        Try 
            sr = New StringReader(input)
            Return CType(TypeGDSTerminsdatenTerminszeitAuswahl_terminszeit.SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),TypeGDSTerminsdatenTerminszeitAuswahl_terminszeit)
        Finally
            If (Not (sr) Is Nothing) Then sr.Dispose
        End Try
    End Function
    
    ''' <summary>
    ''' The caller keeps ownership of the stream and its position.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As TypeGDSTerminsdatenTerminszeitAuswahl_terminszeit
        Return CType(TypeGDSTerminsdatenTerminszeitAuswahl_terminszeit.SerializerXml.Deserialize(s),TypeGDSTerminsdatenTerminszeitAuswahl_terminszeit)
    End Function
    
    ''' <summary>
    ''' Wraps the throwing SaveToFile and hands back its exception.
    ''' </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            SaveToFile = true
        Catch e As Exception
            exception = e
            SaveToFile = false
        End Try
    End Function
    
    ''' <summary>
    ''' An existing file at fileName is overwritten without warning.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xml As String = Me.Serialize
            Dim finfo As FileInfo = New FileInfo(fileName)
            sw = finfo.CreateText
            sw.WriteLine(xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then sw.Dispose
        End Try
    End Sub
    
    ''' <summary>
    ''' Combines the file and parse errors of the throwing overload into one False result.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSTerminsdatenTerminszeitAuswahl_terminszeit, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSTerminsdatenTerminszeitAuswahl_terminszeit.LoadFromFile(fileName)
            LoadFromFile = true
        Catch ex As Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSTerminsdatenTerminszeitAuswahl_terminszeit) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSTerminsdatenTerminszeitAuswahl_terminszeit.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Any read or parse error propagates to the caller, and the file is closed before parsing.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As TypeGDSTerminsdatenTerminszeitAuswahl_terminszeit
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd
            sr.Close
            fs.Close
            Return TypeGDSTerminsdatenTerminszeitAuswahl_terminszeit.Deserialize(xml)
        Finally
            If (Not (fs) Is Nothing) Then fs.Dispose
            If (Not (sr) Is Nothing) Then sr.Dispose
        End Try
    End Function
End Class

''' <summary>
''' Because this class inherits TypeGDSRefRollennummer, the serializer built for it writes the
''' public read/write members it inherits along with ladungszeit and ladungszusatz.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSTerminsdatenTeilnehmer
    Inherits TypeGDSRefRollennummer
    
    ''' <summary>
    ''' A Nothing value leaves the nested timing element out of the output.
    ''' </summary>
    Private mladungszeit As TypeGDSTerminsdatenTeilnehmerLadungszeit
    
    ''' <summary>
    ''' Free text that is omitted when Nothing or "".
    ''' </summary>
    Private mladungszusatz As String
    
    Private Shared _serializerXml As Xml.XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Property ladungszeit() As TypeGDSTerminsdatenTeilnehmerLadungszeit
        Get
            Return Me.mladungszeit
        End Get
        Set
            Me.mladungszeit = value
        End Set
    End Property
    
    Public Property ladungszusatz() As String
        Get
            Return Me.mladungszusatz
        End Get
        Set
            Me.mladungszusatz = value
        End Set
    End Property
    
    ''' <summary>
    ''' The serializer is built for the derived type, so the root element is named after this class
    ''' and a serializer for the base class is not reused.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As Xml.XmlSerializer
        Get
            If (TypeGDSTerminsdatenTeilnehmer._serializerXml Is Nothing) Then
                TypeGDSTerminsdatenTeilnehmer._serializerXml = (New Xml.XmlSerializerFactory).CreateSerializer(GetType(TypeGDSTerminsdatenTeilnehmer))
            End If
            Return TypeGDSTerminsdatenTeilnehmer._serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializeladungszeit() As Boolean
        Return Not Object.Equals(Me.mladungszeit, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializeladungszusatz() As Boolean
        Return Not (String.IsNullOrEmpty(Me.ladungszusatz))
    End Function
    
    ''' <summary>
    ''' Declared Overloads: where the base class has a member with the same signature, this one
    ''' hides it rather than overriding it, so which version runs depends on the declared type of
    ''' the variable used.
    ''' </summary>
    Public Overridable Overloads Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Dim xw As System.Xml.XmlWriter = Nothing
        Try 
            ms = New MemoryStream
            Dim xws As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            xws.Indent = true
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = true
            xw = System.Xml.XmlWriter.Create(ms, xws)
            TypeGDSTerminsdatenTeilnehmer.SerializerXml.Serialize(xw, Me)
            ' The stream is rewound so that ReadToEnd starts at the first byte written.
            ms.Seek(0,SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd
        Finally
            If (Not (sr) Is Nothing) Then sr.Dispose
            If (Not (ms) Is Nothing) Then ms.Dispose
        End Try
    End Function
    
    ''' <summary>
    ''' Resets both out-parameters first, so a stale obj from an earlier call never survives a
    ''' failed parse.
    ''' </summary>
    Public Shared Overloads Function Deserialize(input As String, ByRef obj As TypeGDSTerminsdatenTeilnehmer, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSTerminsdatenTeilnehmer.Deserialize(input)
            Deserialize = true
        Catch ex As Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    Public Shared Overloads Function Deserialize(input As String, ByRef obj As TypeGDSTerminsdatenTeilnehmer) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSTerminsdatenTeilnehmer.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' The root element must match this derived class; XML produced by a base-class serializer is
    ''' not accepted here.
    ''' </summary>
    Public Shared Overloads Function Deserialize(input As String) As TypeGDSTerminsdatenTeilnehmer
        Dim sr As StringReader = Nothing
        Try 
            sr = New StringReader(input)
            Return CType(TypeGDSTerminsdatenTeilnehmer.SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),TypeGDSTerminsdatenTeilnehmer)
        Finally
            If (Not (sr) Is Nothing) Then sr.Dispose
        End Try
    End Function
    
    ''' <summary>
    ''' Parses straight from the caller's stream with no intermediate string.
    ''' </summary>
    Public Shared Overloads Function Deserialize(s As Stream) As TypeGDSTerminsdatenTeilnehmer
        Return CType(TypeGDSTerminsdatenTeilnehmer.SerializerXml.Deserialize(s),TypeGDSTerminsdatenTeilnehmer)
    End Function
    
    ''' <summary>
    ''' Returns False rather than throwing for I/O or serialization errors.
    ''' </summary>
    Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            SaveToFile = true
        Catch e As Exception
            exception = e
            SaveToFile = false
        End Try
    End Function
    
    ''' <summary>
    ''' Me.Serialize resolves to this class's Serialize, so the file contains the derived root
    ''' element and the inherited members.
    ''' </summary>
    Public Overridable Overloads Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xml As String = Me.Serialize
            Dim finfo As FileInfo = New FileInfo(fileName)
            sw = finfo.CreateText
            sw.WriteLine(xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then sw.Dispose
        End Try
    End Sub
    
    ''' <summary>
    ''' Wrapper that converts exceptions from the throwing LoadFromFile into a False result.
    ''' </summary>
    Public Shared Overloads Function LoadFromFile(fileName As String, ByRef obj As TypeGDSTerminsdatenTeilnehmer, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSTerminsdatenTeilnehmer.LoadFromFile(fileName)
            LoadFromFile = true
        Catch ex As Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Overloads Function LoadFromFile(fileName As String, ByRef obj As TypeGDSTerminsdatenTeilnehmer) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSTerminsdatenTeilnehmer.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the file completely and closes it, then delegates to Deserialize(String).
    ''' </summary>
    Public Shared Overloads Function LoadFromFile(fileName As String) As TypeGDSTerminsdatenTeilnehmer
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd
            sr.Close
            fs.Close
            Return TypeGDSTerminsdatenTeilnehmer.Deserialize(xml)
        Finally
            If (Not (fs) Is Nothing) Then fs.Dispose
            If (Not (sr) Is Nothing) Then sr.Dispose
        End Try
    End Function
End Class

''' <summary>
''' Has the same structure as TypeGDSTerminsdatenTerminszeit under ladung* names. The two are
''' separate types, so a schema change has to be made in each one.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSTerminsdatenTeilnehmerLadungszeit
    
    ''' <summary>
    ''' Set when ladungsdatum is assigned and not cleared afterwards.
    ''' </summary>
    Private _shouldSerializeladungsdatum As Boolean
    
    ''' <summary>
    ''' Starts as Date.MinValue, not Nothing, because Date is a value type.
    ''' </summary>
    Private mladungsdatum As Date
    
    Private mauswahl_ladungszeit As TypeGDSTerminsdatenTeilnehmerLadungszeitAuswahl_ladungszeit
    
    ''' <summary>
    ''' Duration text such as "P1D" for one day, stored without parsing.
    ''' </summary>
    Private mladungsdauer As String
    
    Private Shared _serializerXml As Xml.XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Only the date part is written; the time of day is discarded on output.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property ladungsdatum() As Date
        Get
            Return Me.mladungsdatum
        End Get
        Set
            Me.mladungsdatum = value
            Me._shouldSerializeladungsdatum = true
        End Set
    End Property
    
    Public Property auswahl_ladungszeit() As TypeGDSTerminsdatenTeilnehmerLadungszeitAuswahl_ladungszeit
        Get
            Return Me.mauswahl_ladungszeit
        End Get
        Set
            Me.mauswahl_ladungszeit = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="duration")>  _
    Public Property ladungsdauer() As String
        Get
            Return Me.mladungsdauer
        End Get
        Set
            Me.mladungsdauer = value
        End Set
    End Property
    
    ''' <summary>
    ''' Created on first access and then reused for every later Serialize and Deserialize call on
    ''' this class.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As Xml.XmlSerializer
        Get
            If (TypeGDSTerminsdatenTeilnehmerLadungszeit._serializerXml Is Nothing) Then
                TypeGDSTerminsdatenTeilnehmerLadungszeit._serializerXml = (New Xml.XmlSerializerFactory).CreateSerializer(GetType(TypeGDSTerminsdatenTeilnehmerLadungszeit))
            End If
            Return TypeGDSTerminsdatenTeilnehmerLadungszeit._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Called by XmlSerializer through the naming convention to decide whether ladungsdatum is
    ''' written.
    ''' </summary>
    Public Overridable Function ShouldSerializeladungsdatum() As Boolean
        Return Not Object.Equals(Me.mladungsdatum, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializeauswahl_ladungszeit() As Boolean
        Return Not Object.Equals(Me.mauswahl_ladungszeit, Nothing)
    End Function
    
    ''' <summary>
    ''' Empty and Nothing durations both suppress the element.
    ''' </summary>
    Public Overridable Function ShouldSerializeladungsdauer() As Boolean
        Return Not (String.IsNullOrEmpty(Me.ladungsdauer))
    End Function
    
    ''' <summary>
    ''' Produces indented UTF-8 XML as a String, decoded from an in-memory buffer.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Dim xw As System.Xml.XmlWriter = Nothing
        Try 
            ms = New MemoryStream
            Dim xws As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            xws.Indent = true
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = true
            xw = System.Xml.XmlWriter.Create(ms, xws)
            TypeGDSTerminsdatenTeilnehmerLadungszeit.SerializerXml.Serialize(xw, Me)
            ' Rewinds before reading back; reading from the end position would yield "".
            ms.Seek(0,SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd
        Finally
            If (Not (sr) Is Nothing) Then sr.Dispose
            If (Not (ms) Is Nothing) Then ms.Dispose
        End Try
    End Function
    
    ''' <summary>
    ''' On success obj is the parsed object and exception stays Nothing.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSTerminsdatenTeilnehmerLadungszeit, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSTerminsdatenTeilnehmerLadungszeit.Deserialize(input)
            Deserialize = true
        Catch ex As Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSTerminsdatenTeilnehmerLadungszeit) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSTerminsdatenTeilnehmerLadungszeit.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' The StringReader is disposed in Finally even when parsing throws.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As TypeGDSTerminsdatenTeilnehmerLadungszeit
        Dim sr As StringReader = Nothing
        Try 
            sr = New StringReader(input)
            Return CType(TypeGDSTerminsdatenTeilnehmerLadungszeit.SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),TypeGDSTerminsdatenTeilnehmerLadungszeit)
        Finally
            If (Not (sr) Is Nothing) Then sr.Dispose
        End Try
    End Function
    
    ''' <summary>
    ''' Unlike the string overload, this does not wrap the input in an XmlReader first.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As TypeGDSTerminsdatenTeilnehmerLadungszeit
        Return CType(TypeGDSTerminsdatenTeilnehmerLadungszeit.SerializerXml.Deserialize(s),TypeGDSTerminsdatenTeilnehmerLadungszeit)
    End Function
    
    ''' <summary>
    ''' Returns True only when the file has been fully written.
    ''' </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            SaveToFile = true
        Catch e As Exception
            exception = e
            SaveToFile = false
        End Try
    End Function
    
    ''' <summary>
    ''' The file receives the XML followed by one line break.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xml As String = Me.Serialize
            Dim finfo As FileInfo = New FileInfo(fileName)
            sw = finfo.CreateText
            sw.WriteLine(xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then sw.Dispose
        End Try
    End Sub
    
    ''' <summary>
    ''' Returns False and sets exception for a missing file as well as for invalid XML.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSTerminsdatenTeilnehmerLadungszeit, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSTerminsdatenTeilnehmerLadungszeit.LoadFromFile(fileName)
            LoadFromFile = true
        Catch ex As Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSTerminsdatenTeilnehmerLadungszeit) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSTerminsdatenTeilnehmerLadungszeit.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Opens read-only, so a file that other processes are reading can still be loaded, subject to
    ''' their sharing mode.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As TypeGDSTerminsdatenTeilnehmerLadungszeit
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd
            sr.Close
            fs.Close
            Return TypeGDSTerminsdatenTeilnehmerLadungszeit.Deserialize(xml)
        Finally
            If (Not (fs) Is Nothing) Then fs.Dispose
            If (Not (sr) Is Nothing) Then sr.Dispose
        End Try
    End Function
End Class

''' <summary>
''' Choice container for ladungsuhrzeit or ladungszeitangabe, held in one Object property.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSTerminsdatenTeilnehmerLadungszeitAuswahl_ladungszeit
    
    Private _shouldSerializeItem As Boolean
    
    ''' <summary>
    ''' Must be a Date or a String for Serialize to succeed.
    ''' </summary>
    Private mitem As Object
    
    Private Shared _serializerXml As Xml.XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' A Date is written as ladungsuhrzeit, keeping only the time of day, and a String as
    ''' ladungszeitangabe. On reading, the element name decides the runtime type of Item.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ladungsuhrzeit", GetType(Date), DataType:="time")>  _
    <System.Xml.Serialization.XmlElementAttribute("ladungszeitangabe", GetType(String))>  _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
            Me._shouldSerializeItem = true
        End Set
    End Property
    
    ''' <summary>
    ''' Used only when this choice is serialized on its own; a containing Ladungszeit uses its own
    ''' serializer.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As Xml.XmlSerializer
        Get
            If (TypeGDSTerminsdatenTeilnehmerLadungszeitAuswahl_ladungszeit._serializerXml Is Nothing) Then
                TypeGDSTerminsdatenTeilnehmerLadungszeitAuswahl_ladungszeit._serializerXml = (New Xml.XmlSerializerFactory).CreateSerializer(GetType(TypeGDSTerminsdatenTeilnehmerLadungszeitAuswahl_ladungszeit))
            End If
            Return TypeGDSTerminsdatenTeilnehmerLadungszeitAuswahl_ladungszeit._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Only Nothing suppresses the choice element; any Date or String, including "", is written.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not Object.Equals(Me.mitem, Nothing)
    End Function
    
    ''' <summary>
    ''' Standalone output has this class as the root element, wrapping the single chosen element.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Dim xw As System.Xml.XmlWriter = Nothing
        Try 
            ms = New MemoryStream
            Dim xws As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            xws.Indent = true
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = true
            xw = System.Xml.XmlWriter.Create(ms, xws)
            TypeGDSTerminsdatenTeilnehmerLadungszeitAuswahl_ladungszeit.SerializerXml.Serialize(xw, Me)
            ' Rewinding is required; ReadToEnd reads from the current position.
            ms.Seek(0,SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd
        Finally
            If (Not (sr) Is Nothing) Then sr.Dispose
            If (Not (ms) Is Nothing) Then ms.Dispose
        End Try
    End Function
    
    ''' <summary>
    ''' Clears obj before parsing, so a failure never leaves an earlier object in it.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSTerminsdatenTeilnehmerLadungszeitAuswahl_ladungszeit, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSTerminsdatenTeilnehmerLadungszeitAuswahl_ladungszeit.Deserialize(input)
            Deserialize = true
        Catch ex As Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSTerminsdatenTeilnehmerLadungszeitAuswahl_ladungszeit) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSTerminsdatenTeilnehmerLadungszeitAuswahl_ladungszeit.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Fails with InvalidOperationException when the root element or the choice element name is not
    ''' one this serializer recognises.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As TypeGDSTerminsdatenTeilnehmerLadungszeitAuswahl_ladungszeit
        Dim sr As StringReader = Nothing
        Try 
            sr = New StringReader(input)
            Return CType(TypeGDSTerminsdatenTeilnehmerLadungszeitAuswahl_ladungszeit.SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),TypeGDSTerminsdatenTeilnehmerLadungszeitAuswahl_ladungszeit)
        Finally
            If (Not (sr) Is Nothing) Then sr.Dispose
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream as it stands and does not close it.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As TypeGDSTerminsdatenTeilnehmerLadungszeitAuswahl_ladungszeit
        Return CType(TypeGDSTerminsdatenTeilnehmerLadungszeitAuswahl_ladungszeit.SerializerXml.Deserialize(s),TypeGDSTerminsdatenTeilnehmerLadungszeitAuswahl_ladungszeit)
    End Function
    
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            SaveToFile = true
        Catch e As Exception
            exception = e
            SaveToFile = false
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes first and writes only afterwards, so a bad Item type fails before the file is
    ''' created or truncated.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xml As String = Me.Serialize
            Dim finfo As FileInfo = New FileInfo(fileName)
            sw = finfo.CreateText
            sw.WriteLine(xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then sw.Dispose
        End Try
    End Sub
    
    ''' <summary>
    ''' Reports both missing-file and parse errors through the return value and exception.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSTerminsdatenTeilnehmerLadungszeitAuswahl_ladungszeit, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSTerminsdatenTeilnehmerLadungszeitAuswahl_ladungszeit.LoadFromFile(fileName)
            LoadFromFile = true
        Catch ex As Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSTerminsdatenTeilnehmerLadungszeitAuswahl_ladungszeit) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSTerminsdatenTeilnehmerLadungszeitAuswahl_ladungszeit.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' The file is read fully into a string and closed before Deserialize(String) parses it.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As TypeGDSTerminsdatenTeilnehmerLadungszeitAuswahl_ladungszeit
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd
            sr.Close
            fs.Close
            Return TypeGDSTerminsdatenTeilnehmerLadungszeitAuswahl_ladungszeit.Deserialize(xml)
        Finally
            If (Not (fs) Is Nothing) Then fs.Dispose
            If (Not (sr) Is Nothing) Then sr.Dispose
        End Try
    End Function
End Class
