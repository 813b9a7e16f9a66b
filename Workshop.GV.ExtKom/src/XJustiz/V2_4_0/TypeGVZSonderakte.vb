' Maps the schema type Type.GVZ.Sonderakte to a plain class with three integer-typed register
' fields held as strings, a date (eingangsdatum), a remark (bemerkung) and four lists of nested
' records. Each list getter creates an empty list on demand, and the matching ShouldSerialize
' method drops the list from the XML while it has no entries. The date is written only after it
' has been assigned, which is tracked by a flag its setter raises. Serialization, saving and
' loading follow the same path as the other classes here: object to XML text through one lazily
' built shared XmlSerializer, text to file, and back through a whole-file string.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.ComponentModel

Namespace XJustiz.V2_4_0
''' <summary>
''' The schema type name and namespace in this attribute are what the serializer uses for this
''' class.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([TypeName]:="Type.GVZ.Sonderakte", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGVZSonderakte
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property dr_Nummer() As String
        Get
            ' The schema integer type has no size limit, so the value is kept as a String, which
            ' also holds numbers beyond the range of Long. A Nothing value leaves the element out.
            Return Me.mdr_Nummer
        End Get
        Set
            Me.mdr_Nummer = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property dr_Jahrgang() As String
        Get
            ' Same string-backed integer handling as dr_Nummer.
            Return Me.mdr_Jahrgang
        End Get
        Set
            Me.mdr_Jahrgang = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property dr_Register() As String
        Get
            ' Same string-backed integer handling as dr_Nummer and dr_Jahrgang.
            Return Me.mdr_Register
        End Get
        Set
            Me.mdr_Register = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property eingangsdatum() As Date
        Get
            ' With the date DataType only the date part is written; a time of day in the value
            ' does not reach the XML.
            Return Me.meingangsdatum
        End Get
        Set
            Me.meingangsdatum = value
            ' A Date can never be Nothing, so this flag is what marks a value as given. The
            ' serializer also assigns through this setter when the element is present, so after
            ' loading the flag is True only if the XML contained eingangsdatum.
            Me._shouldSerializeeingangsdatum = true
        End Set
    End Property
    
    '''<remarks/>
    Public Property bemerkung() As String
        Get
            ' A Nothing remark leaves the bemerkung element out of the output.
            Return Me.mbemerkung
        End Get
        Set
            Me.mbemerkung = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("auftragsart", IsNullable:=false)>  _
    Public Property auftrag() As List(Of CodeGVZAuftragsart)
        Get
            ' The getter never returns Nothing: an unset list, or one assigned Nothing, is
            ' replaced by a new empty list on the next read, so callers can Add without a null
            ' check.
            If (Me.mauftrag Is Nothing) Then
                Me.mauftrag = New List(Of CodeGVZAuftragsart)()
            End If
            ' XmlArrayItem writes the list as one auftrag wrapper element holding an auftragsart
            ' element for each entry; two entries give one wrapper with two children.
            Return Me.mauftrag
        End Get
        Set
            Me.mauftrag = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ref_Rollennummer")>  _
    Public Property ref_Rollennummer() As List(Of String)
        Get
            ' XmlElement with no wrapper writes each string as its own ref_Rollennummer element
            ' directly inside this type, so three entries give three sibling elements.
            If (Me.mref_Rollennummer Is Nothing) Then
                Me.mref_Rollennummer = New List(Of String)()
            End If
            ' Like the other list getters, this one hands out the stored list itself, so changes
            ' the caller makes to it change this object.
            Return Me.mref_Rollennummer
        End Get
        Set
            Me.mref_Rollennummer = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("schuldtitel")>  _
    Public Property schuldtitel() As List(Of TypeGVZSchuldtitel)
        Get
            ' Each TypeGVZSchuldtitel is written as a separate schuldtitel element, with no
            ' enclosing wrapper.
            If (Me.mschuldtitel Is Nothing) Then
                Me.mschuldtitel = New List(Of TypeGVZSchuldtitel)()
            End If
            Return Me.mschuldtitel
        End Get
        Set
            Me.mschuldtitel = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("buchung", IsNullable:=false)>  _
    Public Property forderung() As List(Of TypeGVZForderungBuchung)
        Get
            ' Lazily created like the other lists, so this getter never yields Nothing.
            If (Me.mforderung Is Nothing) Then
                Me.mforderung = New List(Of TypeGVZForderungBuchung)()
            End If
            ' The entries appear under a single forderung wrapper, one buchung element each.
            Return Me.mforderung
        End Get
        Set
            Me.mforderung = value
        End Set
    End Property
    
    ''' <summary>
    ''' False until eingangsdatum is assigned, which is how ShouldSerializeeingangsdatum decides
    ''' whether to write the date.
    ''' </summary>
    Private _shouldSerializeeingangsdatum As Boolean
    
    Private mdr_Nummer As String
    
    Private mdr_Jahrgang As String
    
    Private mdr_Register As String
    
    ''' <summary>
    ''' Keeps Date's default minimum value until assigned; the flag, not this value, decides whether
    ''' the date is written.
    ''' </summary>
    Private meingangsdatum As Date
    
    Private mbemerkung As String
    
    Private mauftrag As List(Of CodeGVZAuftragsart)
    
    Private mref_Rollennummer As List(Of String)
    
    Private mschuldtitel As List(Of TypeGVZSchuldtitel)
    
    Private mforderung As List(Of TypeGVZForderungBuchung)
    
    ''' <summary>
    ''' A single cached serializer for this type, shared by all instances and static helpers.
    ''' </summary>
    Private Shared sSerializer As XmlSerializer
    
    '''<remarks/>
    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            ' Built on the first request and reused afterwards. The check has no lock, so two
            ' threads arriving together may each build one, and the last assignment is kept.
            If (sSerializer Is Nothing) Then
                sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(TypeGVZSonderakte))
            End If
            Return sSerializer
        End Get
    End Property
    
    '''<remarks/>
    Overridable Function ShouldSerializeauftrag() As Boolean
        ' The serializer calls this by naming convention. Reading the property creates the list if
        ' needed, so the IsNot Nothing test holds and the result comes down to Count > 0. An empty
        ' list produces no auftrag wrapper at all, not an empty one.
        Return Me.auftrag IsNot Nothing And auftrag.Count > 0
    End Function
    
    '''<remarks/>
    Overridable Function ShouldSerializeref_Rollennummer() As Boolean
        ' True only with at least one entry, so an empty list writes no ref_Rollennummer element;
        ' calling this also creates the list if it was unset.
        Return Me.ref_Rollennummer IsNot Nothing And ref_Rollennummer.Count > 0
    End Function
    
    '''<remarks/>
    Overridable Function ShouldSerializeschuldtitel() As Boolean
        ' With zero entries no schuldtitel element is written; the getter call creates the list if
        ' it was missing.
        Return Me.schuldtitel IsNot Nothing And schuldtitel.Count > 0
    End Function
    
    '''<remarks/>
    Overridable Function ShouldSerializeforderung() As Boolean
        ' An empty forderung list leaves out the wrapper as well; the getter guarantees a list
        ' exists before Count is read.
        Return Me.forderung IsNot Nothing And forderung.Count > 0
    End Function
    
    '''<remarks/>
    Overridable Function ShouldSerializeeingangsdatum() As Boolean
        ' Returns the setter's flag, so the date is written once assigned, even if the value
        ' assigned is Date's default.
        Return Me._shouldSerializeeingangsdatum
    End Function
    
    '''<remarks/>
    Overridable Function Serialize() As String
        ' HINWEIS: Zurzeit wird die Methode StreamReader verwendet, um den
        '          Stream zu lesen, da ein BOM, der auf UTF16 festgelegt ist, vom XmlSerializer verwendet wird
        '          zum Deserialisieren aus einem Stream nicht richtig gelesen werden kann.
        '
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Dim serial As String
        Try
            ' The object is serialized into memory as UTF-8 bytes and decoded by a StreamReader,
            ' which removes a leading byte order mark from the returned text.
            ms = New MemoryStream
            ' Default settings give an XML declaration and no indentation.
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            Dim xmlOut As XmlWriter = System.Xml.XmlWriter.Create(ms, settings)
            Serializer.Serialize(xmlOut, Me)
            ' The buffer must be rewound after writing; reading from the end position would return
            ' an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            serial = sr.ReadToEnd
            
        Finally
            ' Both the reader and the buffer are disposed on success and on failure.
            If (Not (sr) Is Nothing) Then
                CType(sr, IDisposable).Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                CType(ms, IDisposable).Dispose()
            End If
        End Try
        
        Return serial
    End Function
    
    '''<remarks/>
    Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGVZSonderakte, ByRef exception As System.Exception) As Boolean
        ' Resetting the outputs first means a False result always leaves obj as Nothing, with the
        ' cause in exception.
        exception = Nothing
        obj = Nothing
        
        Try
            obj = TypeGVZSonderakte.Deserialize(input)
            Return True
            
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    '''<remarks/>
    Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGVZSonderakte) As Boolean
        ' Wraps the three-argument form and discards the exception.
        Dim ex As System.Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    
    '''<remarks/>
    Shared Function Deserialize(ByVal input As String) As TypeGVZSonderakte
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' Bad XML, an unexpected root element or a non-integer text in an integer-typed
            ' element makes the serializer throw InvalidOperationException; Nothing input fails in
            ' StringReader.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)),TypeGVZSonderakte)
        Finally
            If (Not (sr) Is Nothing) Then
                CType(sr, IDisposable).Dispose()
            End If
        End Try
    End Function
    
    '''<remarks/>
    Shared Function Deserialize(ByVal s As Stream) As TypeGVZSonderakte
        ' Parses from the stream's current position and leaves the stream open for the caller.
        Return CType(Serializer.Deserialize(s),TypeGVZSonderakte)
    End Function
    
    '''<remarks/>
    Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        
        Try
            ' SaveToFile is Overridable, so a subclass override of the one-argument form runs
            ' here.
            SaveToFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    '''<remarks/>
    Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' Empty lists and an unassigned date are already left out at this step, so the file
            ' holds only populated parts.
            Dim xml As String = Serialize
            
            ' (UTF-8 ist Standard bei .NET)
            '
            Dim file As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' The file is created or overwritten as UTF-8; a missing directory throws
            ' DirectoryNotFoundException.
            sw = file.CreateText
            ' WriteLine adds a line terminator after the closing tag.
            sw.WriteLine(xml)
            sw.Close
            
        Finally
            If (Not (sw) Is Nothing) Then
                CType(sw, IDisposable).Dispose()
            End If
        End Try
    End Sub
    
    '''<remarks/>
    Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGVZSonderakte, ByRef exception As System.Exception) As Boolean
        ' On failure obj is Nothing and exception carries the cause; on success exception stays
        ' Nothing.
        exception = Nothing
        obj = Nothing
        
        Try
            obj = TypeGVZSonderakte.LoadFromFile(fileName)
            Return True
            
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    '''<remarks/>
    Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGVZSonderakte) As Boolean
        ' Only the Boolean outcome reaches the caller; the exception is not passed on.
        Dim ex As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    
    '''<remarks/>
    Shared Function LoadFromFile(ByVal fileName As String) As TypeGVZSonderakte
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' A missing file throws FileNotFoundException, since FileMode.Open does not create
            ' one.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' mit StreamReader mögl. Konflikte mit dem Encoding vermeiden (per Deserialize nachgeschaut)
            sr = New StreamReader(fs)
            ' The whole file is read into one string before parsing starts.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            fs.Close
            ' Goes through the string overload, so file and string input share one parsing path.
            Return Deserialize(xmlString)
            
        Finally
            ' These release the handles if opening or reading threw; on the normal path the Close
            ' calls above already did.
            If (Not (fs) Is Nothing) Then
                CType(fs, IDisposable).Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                CType(sr, IDisposable).Dispose()
            End If
        End Try
    End Function
End Class
End Namespace
