Option Strict On
Option Explicit On

Imports System.Xml.Serialization
Imports System.Xml
Imports System.IO


    
''' <summary>
''' Outer record: the two flags, the person entries and the reason text are each written as child
''' elements. AnonymousType marks it as having no named schema type of its own.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellen
    
    ''' <summary>
    ''' Each of these two flags is set to True by the matching property setter.
    ''' </summary>
    Private _shouldSerializeguthabenpfaendungsschutzkontoSchuldner As Boolean
    
    Private _shouldSerializearbeitseinkommenschuldner As Boolean
    
    ''' <summary>
    ''' Starts as True, so a new instance carries True here until the setter is called.
    ''' </summary>
    Private marbeitseinkommenschuldner As Boolean = true
    
    Private mguthabenpfaendungsschutzkontoSchuldner As Boolean = true
    
    ''' <summary>
    ''' Nothing by default; Nothing or an empty array produces no unberuecksichtigtePersonen
    ''' elements in the output.
    ''' </summary>
    Private munberuecksichtigtePersonen() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonen
    
    Private mgruende As String
    
    ''' <summary>
    ''' Shared by all instances of this class; SerializerXml creates it on the first call and later
    ''' calls reuse it.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    ''' <summary>
    ''' The XML name contains a dot that the property name drops. Renaming the property leaves the
    ''' XML unchanged, but changing the attribute argument changes the element name that is written
    ''' and expected.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("arbeitseinkommen.schuldner")>  _
    Public Property arbeitseinkommenschuldner() As Boolean
        Get
            Return Me.marbeitseinkommenschuldner
        End Get
        Set
            Me.marbeitseinkommenschuldner = value
            _shouldSerializearbeitseinkommenschuldner = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("guthaben.pfaendungsschutzkontoSchuldner")>  _
    Public Property guthabenpfaendungsschutzkontoSchuldner() As Boolean
        Get
            Return Me.mguthabenpfaendungsschutzkontoSchuldner
        End Get
        Set
            Me.mguthabenpfaendungsschutzkontoSchuldner = value
            _shouldSerializeguthabenpfaendungsschutzkontoSchuldner = true
        End Set
    End Property
    
    ''' <summary>
    ''' XmlElement on an array writes each entry as its own sibling element named
    ''' unberuecksichtigtePersonen, with no wrapping list element, in array order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("unberuecksichtigtePersonen")>  _
    Public Property unberuecksichtigtePersonen() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonen()
        Get
            Return Me.munberuecksichtigtePersonen
        End Get
        Set
            Me.munberuecksichtigtePersonen = value
        End Set
    End Property
    
    ''' <summary>
    ''' Without an attribute, the element takes the property name gruende; ShouldSerializegruende
    ''' decides whether it is written at all.
    ''' </summary>
    Public Property gruende() As String
        Get
            Return Me.mgruende
        End Get
        Set
            Me.mgruende = value
        End Set
    End Property
    
    ''' <summary>
    ''' Built once from XmlSerializerFactory for exactly this class, so every Serialize and
    ''' Deserialize of this class goes through the same instance.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If(_serializerXml Is Nothing) Then
                
                _serializerXml = new System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellen))
            End If
            
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer finds this method by its name and asks it before writing the element. The
    ''' Boolean is boxed and compared with Nothing, and a boxed value never equals Nothing, so this
    ''' returns True for both True and False and the element is written in each case.
    ''' </summary>
    Public Overridable Function ShouldSerializearbeitseinkommenschuldner() As Boolean
        Return  Not Object.Equals(marbeitseinkommenschuldner, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializeguthabenpfaendungsschutzkontoSchuldner() As Boolean
        Return  Not Object.Equals(mguthabenpfaendungsschutzkontoSchuldner, Nothing)
    End Function
    
    ''' <summary>
    ''' Nothing and "" both give False, so an empty reason produces no gruende element rather than
    ''' an empty one.
    ''' </summary>
    Public Overridable Function ShouldSerializegruende() As Boolean
        Return Not(String.IsNullOrEmpty(me.gruende))
    End Function
    
    ''' <summary>
    ''' Builds the XML in memory: the serializer writes UTF-8 bytes through an XmlWriter into a
    ''' MemoryStream, the stream is rewound, and a StreamReader turns the bytes back into a string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        
        Dim output As String
        Try 
            ms = New MemoryStream()
            
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            ' Two-space indentation with one attribute per line changes only the layout;
            ' Deserialize reads the data back the same way.
            settings.Indent = true
            settings.IndentChars = ("  ")
            settings.NewLineOnAttributes = true
            
            Dim writer As XmlWriter = XmlWriter.Create(ms, settings)
            
            SerializerXml.Serialize(writer, Me)
            
            ' Writing leaves the position at the end of the stream; without the rewind, ReadToEnd
            ' would return an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(ms)
            output = reader.ReadToEnd()
            
        Finally
            ' Disposing the reader also closes ms, so the later Dispose on ms has no further
            ' effect and runs only for the case where the reader was never created.
            If(reader IsNot Nothing)Then
                reader.Dispose()
            End If
            
            If(ms IsNot Nothing)Then
                ms.Dispose()
            End If
            
        End Try
        
        Return output
    End Function
    
    ''' <summary>
    ''' Try-style wrapper: obj and exception are reset first, so on any failure obj is Nothing,
    ''' exception holds the error and False is returned instead of throwing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellen, ByRef exception As [Exception]) As Boolean
        exception = Nothing
        obj = Nothing
        
        Try
            obj = Deserialize(input)
            Return true
        Catch ex As [Exception]
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Same as the three-argument form, but the exception is discarded and only True or False
    ''' reaches the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellen) As Boolean
        Dim exception As [Exception] = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Expects a complete XML text whose root matches this class; malformed XML or a different root
    ''' makes the serializer throw InvalidOperationException, and a Nothing input fails in the
    ''' StringReader constructor.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellen
        Dim stringReader As StringReader = Nothing
        
        Try 
            stringReader = New StringReader(input)
            ' The serializer was built for this exact type, so the object it returns matches the
            ' CType target.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellen)
            
        Finally
            If(stringReader IsNot Nothing)Then
                stringReader.Dispose()
            End If
            
        End Try
        
        
    End Function
    
    ''' <summary>
    ''' Reads from the stream at its current position and leaves it open; closing it stays the
    ''' caller's job.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellen
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellen)
    End Function
    
    ''' <summary>
    ''' Try-style wrapper around SaveToFile: any exception from serializing or writing is returned
    ''' through exception, together with False.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As [Exception]) As Boolean
        exception = Nothing
        
        Try
            SaveToFile(fileName)
            Return true
        Catch e as [Exception]
            exception = e
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes before opening the file, so an error during serialization leaves an existing file
    ''' untouched. CreateText creates the file or overwrites it, and WriteLine adds a line break
    ''' after the XML.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize()
            Dim fileInfo As FileInfo = New FileInfo(fileName)
            streamWriter = fileInfo.CreateText()
            streamWriter.WriteLine(xmlString)
            ' Close flushes and releases the file; the Dispose in Finally matters only when an
            ' exception skipped this line.
            streamWriter.Close()
        Finally
            If(streamWriter IsNot Nothing)Then
                streamWriter.Dispose()
            End If
            
        End Try
        
    End Sub
    
    ''' <summary>
    ''' Try-style wrapper: obj is reset to Nothing first, so a missing file or bad XML yields
    ''' Nothing, False and the caught exception.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellen, ByRef exception As [Exception]) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As [Exception]
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Discards the exception and keeps only the success flag.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellen) As Boolean
        Dim exception As [Exception] = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the whole file as text, closes it, and only then parses it through
    ''' Deserialize(String), so the file is released before parsing starts. FileMode.Open throws if
    ''' the file does not exist.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellen
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            
            Return Deserialize(xmlString)
            
        Finally
            ' Both handles are disposed again so they are released even when reading throws; on
            ' the normal path they are already closed and Dispose does nothing more.
            If(file IsNot Nothing)Then
                file.Dispose()
            End If
            
            If(sr IsNot Nothing)Then
                sr.Dispose()
            End If
            
        End Try
        
    End Function
    
End Class

''' <summary>
''' One list entry of the outer record: a reference to a person by role number plus the choice
''' object for how far that person is left out.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonen
    
    ''' <summary>
    ''' Nothing by default; ShouldSerializerefunberuecksichtigtePerson then omits the
    ''' ref.unberuecksichtigtePerson element.
    ''' </summary>
    Private mrefunberuecksichtigtePerson As TypeGDSRefRollennummer
    
    Private mauswahl_hoeheNichtberuecksichtigung As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonenAuswahl_hoeheNichtberuecksichtigung
    
    ''' <summary>
    ''' This class has its own cached serializer, separate from the outer record's, so an entry can
    ''' be written or read as a root on its own.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    <System.Xml.Serialization.XmlElementAttribute("ref.unberuecksichtigtePerson")>  _
    Public Property refunberuecksichtigtePerson() As TypeGDSRefRollennummer
        Get
            Return Me.mrefunberuecksichtigtePerson
        End Get
        Set
            Me.mrefunberuecksichtigtePerson = value
        End Set
    End Property
    
    ''' <summary>
    ''' Without an attribute, the element name is auswahl_hoeheNichtberuecksichtigung; its content
    ''' is the single choice element held by the nested class.
    ''' </summary>
    Public Property auswahl_hoeheNichtberuecksichtigung() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonenAuswahl_hoeheNichtberuecksichtigung
        Get
            Return Me.mauswahl_hoeheNichtberuecksichtigung
        End Get
        Set
            Me.mauswahl_hoeheNichtberuecksichtigung = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If(_serializerXml Is Nothing) Then
                
                _serializerXml = new System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonen))
            End If
            
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Nothing omits the element; any object that is set is written, even one whose own members are
    ''' all empty.
    ''' </summary>
    Public Overridable Function ShouldSerializerefunberuecksichtigtePerson() As Boolean
        Return  Not (mrefunberuecksichtigtePerson Is Nothing)
    End Function
    
    ''' <summary>
    ''' Likewise, Nothing omits the choice element entirely rather than writing an empty one.
    ''' </summary>
    Public Overridable Function ShouldSerializeauswahl_hoeheNichtberuecksichtigung() As Boolean
        Return  Not (mauswahl_hoeheNichtberuecksichtigung Is Nothing)
    End Function
    
    ''' <summary>
    ''' Same in-memory write and read-back as the outer record's Serialize, but with this entry as
    ''' the root element.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        
        Dim output As String
        Try 
            ms = New MemoryStream()
            
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = ("  ")
            settings.NewLineOnAttributes = true
            
            Dim writer As XmlWriter = XmlWriter.Create(ms, settings)
            
            SerializerXml.Serialize(writer, Me)
            
            ms.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(ms)
            output = reader.ReadToEnd()
            
        Finally
            If(reader IsNot Nothing)Then
                reader.Dispose()
            End If
            
            If(ms IsNot Nothing)Then
                ms.Dispose()
            End If
            
        End Try
        
        Return output
    End Function
    
    ''' <summary>
    ''' obj and exception are cleared first, so on failure the caller gets Nothing, the caught
    ''' exception and False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonen, ByRef exception As [Exception]) As Boolean
        exception = Nothing
        obj = Nothing
        
        Try
            obj = Deserialize(input)
            Return true
        Catch ex As [Exception]
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonen) As Boolean
        Dim exception As [Exception] = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Parses XML whose root is an entry, not the outer record; an outer-record document here makes
    ''' the serializer throw.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonen
        Dim stringReader As StringReader = Nothing
        
        Try 
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonen)
            
        Finally
            If(stringReader IsNot Nothing)Then
                stringReader.Dispose()
            End If
            
        End Try
        
        
    End Function
    
    ''' <summary>
    ''' Leaves the stream open and reads from its current position.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonen
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonen)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As [Exception]) As Boolean
        exception = Nothing
        
        Try
            SaveToFile(fileName)
            Return true
        Catch e as [Exception]
            exception = e
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Serialization happens before the file is created, so a failure there leaves any existing
    ''' file unchanged; otherwise the file is overwritten.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize()
            Dim fileInfo As FileInfo = New FileInfo(fileName)
            streamWriter = fileInfo.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If(streamWriter IsNot Nothing)Then
                streamWriter.Dispose()
            End If
            
        End Try
        
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonen, ByRef exception As [Exception]) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As [Exception]
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonen) As Boolean
        Dim exception As [Exception] = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Loads the full text first, releases the file, then hands the text to Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonen
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            
            Return Deserialize(xmlString)
            
        Finally
            If(file IsNot Nothing)Then
                file.Dispose()
            End If
            
            If(sr IsNot Nothing)Then
                sr.Dispose()
            End If
            
        End Try
        
    End Function
    
End Class

''' <summary>
''' Choice holder: Item carries one value, and ItemElementName picks which of three element names it
''' is written under.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonenAuswahl_hoeheNichtberuecksichtigung
    
    ''' <summary>
    ''' Set by the ItemElementName setter; ShouldSerializeItemElementName reads it so that an
    ''' explicitly assigned default value still counts as set.
    ''' </summary>
    Private _shouldSerializeItemElementName As Boolean
    
    Private _shouldSerializeItem As Boolean
    
    Private mitem As Object
    
    ''' <summary>
    ''' Keeps the default value of ItemChoiceType12 until assigned; the serializer reads it to
    ''' choose Item's element name.
    ''' </summary>
    Private mitemElementName As ItemChoiceType12
    
    Private Shared _serializerXml As XmlSerializer
    
    ''' <summary>
    ''' The three attributes map element names to types: ganz holds a Boolean, and the other two
    ''' hold a Decimal. Because two names share Decimal, the value's type alone cannot pick the
    ''' name, so XmlChoiceIdentifier makes the serializer consult ItemElementName. For example, Item
    ''' = 12.5D with ItemElementName set to the value for inHoeheVonProzent writes
    ''' &lt;inHoeheVonProzent&gt;12.5&lt;/inHoeheVonProzent&gt;. On reading, the serializer sets
    ''' Item and ItemElementName from the element it finds.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ganz", GetType(Boolean))>  _
    <System.Xml.Serialization.XmlElementAttribute("inHoeheVonBetrag.inEuro", GetType(Decimal))>  _
    <System.Xml.Serialization.XmlElementAttribute("inHoeheVonProzent", GetType(Decimal))>  _
    <System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")>  _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = Value
            _shouldSerializeItem = true
        End Set
    End Property
    
    ''' <summary>
    ''' XmlIgnore keeps this selector out of the XML; it only steers Item's element name, so set it
    ''' together with Item.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ItemElementName() As ItemChoiceType12
        Get
            Return Me.mitemElementName
        End Get
        Set
            Me.mitemElementName = Value
            _shouldSerializeItemElementName = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If(_serializerXml Is Nothing) Then
                
                ' Building this serializer also processes the choice mapping on Item, tying it to
                ' the ItemElementName member.
                _serializerXml = new System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonenAuswahl_hoeheNichtberuecksichtigung))
            End If
            
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Nothing writes no choice element, which leaves the parent's
    ''' auswahl_hoeheNichtberuecksichtigung element empty.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return  Not (mitem Is Nothing)
    End Function
    
    ''' <summary>
    ''' New ItemChoiceType12 yields the type's default value, so the comparison alone misses a
    ''' default that was assigned on purpose; the flag covers that case.
    ''' </summary>
    Public Overridable Function ShouldSerializeItemElementName() As Boolean
        Return _shouldSerializeItemElementName OrElse ((Me.mitemElementName <> New ItemChoiceType12) )
    End Function
    
    ''' <summary>
    ''' Same in-memory write and read-back as the other classes, producing XML with this choice
    ''' holder as the root element.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        
        Dim output As String
        Try 
            ms = New MemoryStream()
            
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = ("  ")
            settings.NewLineOnAttributes = true
            
            Dim writer As XmlWriter = XmlWriter.Create(ms, settings)
            
            SerializerXml.Serialize(writer, Me)
            
            ms.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(ms)
            output = reader.ReadToEnd()
            
        Finally
            If(reader IsNot Nothing)Then
                reader.Dispose()
            End If
            
            If(ms IsNot Nothing)Then
                ms.Dispose()
            End If
            
        End Try
        
        Return output
    End Function
    
    ''' <summary>
    ''' On failure, obj stays Nothing, exception holds the error and False is returned.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonenAuswahl_hoeheNichtberuecksichtigung, ByRef exception As [Exception]) As Boolean
        exception = Nothing
        obj = Nothing
        
        Try
            obj = Deserialize(input)
            Return true
        Catch ex As [Exception]
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonenAuswahl_hoeheNichtberuecksichtigung) As Boolean
        Dim exception As [Exception] = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' When reading, the element name found in the text decides both the value type put into Item
    ''' and the value given to ItemElementName.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonenAuswahl_hoeheNichtberuecksichtigung
        Dim stringReader As StringReader = Nothing
        
        Try 
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonenAuswahl_hoeheNichtberuecksichtigung)
            
        Finally
            If(stringReader IsNot Nothing)Then
                stringReader.Dispose()
            End If
            
        End Try
        
        
    End Function
    
    ''' <summary>
    ''' Reads from the caller's stream without closing it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonenAuswahl_hoeheNichtberuecksichtigung
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonenAuswahl_hoeheNichtberuecksichtigung)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As [Exception]) As Boolean
        exception = Nothing
        
        Try
            SaveToFile(fileName)
            Return true
        Catch e as [Exception]
            exception = e
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Writes the serialized text plus a trailing line break, creating the file or overwriting it.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize()
            Dim fileInfo As FileInfo = New FileInfo(fileName)
            streamWriter = fileInfo.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If(streamWriter IsNot Nothing)Then
                streamWriter.Dispose()
            End If
            
        End Try
        
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonenAuswahl_hoeheNichtberuecksichtigung, ByRef exception As [Exception]) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As [Exception]
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonenAuswahl_hoeheNichtberuecksichtigung) As Boolean
        Dim exception As [Exception] = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the entire file into a string and releases it before calling Deserialize(String), so
    ''' parse errors surface after the file is closed.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellenUnberuecksichtigtePersonenAuswahl_hoeheNichtberuecksichtigung
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            
            Return Deserialize(xmlString)
            
        Finally
            If(file IsNot Nothing)Then
                file.Dispose()
            End If
            
            If(sr IsNot Nothing)Then
                sr.Dispose()
            End If
            
        End Try
        
    End Function
    
End Class
