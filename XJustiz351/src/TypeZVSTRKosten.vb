' These classes carry a cost claim, its interest entries and one of three cost-amount variants to
' and from XML through XmlSerializer. TypeZVSTRKostenforderung holds a TypeZVSTRGesamtkosten in
' auswahl_kosten, and that class's Item holds exactly one of the three amount classes, chosen by
' its runtime type. Every class repeats the same helpers: a lazily built serializer cached per
' class, Serialize to an indented string, Deserialize from a string or stream, and SaveToFile and
' LoadFromFile on top of those. Each helper that takes a ByRef exception reports failure as False
' plus the caught exception instead of throwing. Which elements are written is decided by the
' ShouldSerialize methods that XmlSerializer looks up by name.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Root of the cost claim: one cost-selection element, an optional rate or amount in
''' zinsenWieTitel, and any number of zinsen entries. Its XML type name comes from the XmlType
''' attribute rather than from the class name.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.ZVSTR.Kostenforderung", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRKostenforderung
    
    Private _shouldSerializezinsenWieTitel As Boolean
    
    ''' <summary>
    ''' Nothing until a caller assigns it, and while Nothing the auswahl_kosten element is left out
    ''' of the output.
    ''' </summary>
    Private mauswahl_kosten As TypeZVSTRGesamtkosten
    
    ''' <summary>
    ''' A Decimal field starts at 0, so an instance that never had zinsenWieTitel set still holds 0,
    ''' not an empty value.
    ''' </summary>
    Private mzinsenWieTitel As Decimal
    
    ''' <summary>
    ''' Nothing or an empty array both produce no zinsen elements; deserializing input without any
    ''' zinsen elements leaves this as Nothing.
    ''' </summary>
    Private mzinsen() As TypeZVSTRZinsen
    
    ''' <summary>
    ''' Without an XmlElement attribute the element takes the property name, auswahl_kosten.
    ''' </summary>
    Public Property auswahl_kosten() As TypeZVSTRGesamtkosten
        Get
            Return Me.mauswahl_kosten
        End Get
        Set
            Me.mauswahl_kosten = value
        End Set
    End Property
    
    Public Property zinsenWieTitel() As Decimal
        Get
            Return Me.mzinsenWieTitel
        End Get
        Set
            Me.mzinsenWieTitel = value
            ' Records that the value was assigned; the ShouldSerialize method below decides output
            ' without reading this flag.
            Me._shouldSerializezinsenWieTitel = true
        End Set
    End Property
    
    ''' <summary>
    ''' Because this is XmlElement and not XmlArray, each array item becomes its own sibling zinsen
    ''' element with no wrapper element around them; three items give three consecutive zinsen
    ''' elements.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("zinsen")>  _
    Public Property zinsen() As TypeZVSTRZinsen()
        Get
            Return Me.mzinsen
        End Get
        Set
            Me.mzinsen = value
        End Set
    End Property
    
    ''' <summary>
    ''' Builds the serializer on first use and hands the same instance to every later Serialize,
    ''' Deserialize and file call of this class.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' The check runs without a lock, so two threads arriving first at the same time can
            ' each build a serializer; the last assignment stays cached.
            If (TypeZVSTRKostenforderung._serializerXml Is Nothing) Then
                ' Building a serializer for a type is costly, which is why it is cached in the
                ' shared field instead of being created per call.
                TypeZVSTRKostenforderung._serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(TypeZVSTRKostenforderung))
            End If
            Return TypeZVSTRKostenforderung._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Shared across all instances of this class only; each class in this file keeps its own cache.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    ''' <summary>
    ''' XmlSerializer calls this by its name pattern to decide whether to write zinsenWieTitel. The
    ''' boxed Decimal is compared with Nothing, which it never equals, so the result is True for
    ''' every value: an unset field is written as 0.
    ''' </summary>
    Public Overridable Function ShouldSerializezinsenWieTitel() As Boolean
        Return Not (Object.Equals(Me.mzinsenWieTitel,Nothing))
    End Function
    
    ''' <summary>
    ''' Reference-type check: when auswahl_kosten is Nothing this returns False and the element is
    ''' skipped, so a claim without a cost selection still serializes.
    ''' </summary>
    Public Overridable Function ShouldSerializeauswahl_kosten() As Boolean
        Return Not (Object.Equals(Me.mauswahl_kosten,Nothing))
    End Function
    
    ''' <summary>
    ''' Writes this object as indented XML into a memory stream and reads the bytes back as one
    ''' string; any serializer exception propagates to the caller.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim m As MemoryStream = Nothing
        Try 
            m = New MemoryStream
            Dim xs As New XmlWriterSettings
            xs.Indent = True
            xs.IndentChars = "  "
            ' Only takes effect because Indent is True; each attribute, such as a namespace
            ' declaration on the root, then goes on its own line.
            xs.NewLineOnAttributes = True
            Dim xw As XmlWriter = XmlWriter.Create(m, xs)
            SerializerXml.Serialize(xw, Me)
            ' Writing leaves the position at the end of the stream; without rewinding, ReadToEnd
            ' would return an empty string.
            m.Seek(0, System.IO.SeekOrigin.Begin)
            r = New StreamReader(m)
            Serialize = r.ReadToEnd
        Finally
            ' Disposal runs whether or not serialization threw, reader first and then the memory
            ' stream it reads from.
            If (Not (r) Is Nothing) Then
                r.Dispose
            End If
            If (Not (m) Is Nothing) Then
                m.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Non-throwing form: True with obj filled on success, or False with obj Nothing and the caught
    ''' exception returned.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRKostenforderung, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Cleared before the attempt so a failed parse never leaves a caller's earlier object in
        ' obj.
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Same as the three-argument form but the exception is dropped, so callers see only True or
    ''' False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRKostenforderung) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throwing form used by the wrappers and by LoadFromFile; malformed or empty input makes the
    ''' serializer throw and the exception is not caught here.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRKostenforderung
        Dim r As StringReader = Nothing
        Try 
            r = New StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(r)),TypeZVSTRKostenforderung)
        Finally
            If (Not (r) Is Nothing) Then
                r.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open; closing it stays with
    ''' the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRKostenforderung
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRKostenforderung)
    End Function
    
    ''' <summary>
    ''' Non-throwing wrapper over SaveToFile: any failure in serializing, creating or writing the
    ''' file comes back as False plus the exception.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' The whole object is serialized before the file is opened, so a serialization failure leaves
    ''' any existing file at that path unchanged.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim s As String = Serialize
            Dim fi As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file or truncates an existing one and writes UTF-8 text.
            sw = fi.CreateText
            ' WriteLine adds a line break after the XML, so the saved file ends with one extra
            ' newline compared with Serialize output.
            sw.WriteLine(s)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Non-throwing load: obj is Nothing and exception is set when the file is missing, unreadable
    ''' or not valid XML for this class.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRKostenforderung, ByRef exception As System.Exception) As Boolean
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
    
    ''' <summary>
    ''' Drops the exception and reports only success or failure.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRKostenforderung) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the whole file into memory and then parses it through the string overload of
    ''' Deserialize.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRKostenforderung
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' FileMode.Open requires the file to exist; a missing file throws before anything is
            ' parsed.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' Both streams are already closed here, so the parse works only on the in-memory
            ' string; the Finally block disposes them again, which is harmless for closed streams.
            LoadFromFile = Deserialize(xmlString)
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

''' <summary>
''' Holds the cost selection as a single choice: Item contains one object of one of three amount
''' classes, and the XML element name tells which one it is.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.ZVSTR.Gesamtkosten", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRGesamtkosten
    
    Private _shouldSerializeItem As Boolean
    
    ''' <summary>
    ''' Typed as Object because it can hold any of the three amount classes listed on the property.
    ''' </summary>
    Private mitem As Object
    
    ''' <summary>
    ''' On writing, the runtime type of Item selects the element name; for example an Item of type
    ''' TypeZVSTRGesamtkostenRestkostenAusGesamtkosten is written as restkostenAusGesamtkosten. On
    ''' reading, the element name selects which class is created. An object of any other type cannot
    ''' be written.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("gesamtkosten", GetType(TypeZVSTRGesamtkostenGesamtkosten)),  _
     System.Xml.Serialization.XmlElementAttribute("restkostenAusGesamtkosten", GetType(TypeZVSTRGesamtkostenRestkostenAusGesamtkosten)),  _
     System.Xml.Serialization.XmlElementAttribute("teilkostenAusGesamtkosten", GetType(TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten))>  _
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
    ''' Separate cache from the other classes, built for this type on first use.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (TypeZVSTRGesamtkosten._serializerXml Is Nothing) Then
                TypeZVSTRGesamtkosten._serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(TypeZVSTRGesamtkosten))
            End If
            Return TypeZVSTRGesamtkosten._serializerXml
        End Get
    End Property
    
    Private Shared _serializerXml As XmlSerializer
    
    ''' <summary>
    ''' Returns False when no variant was chosen, so an empty selection writes no child element at
    ''' all.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not (Object.Equals(Me.mitem,Nothing))
    End Function
    
    ''' <summary>
    ''' Serializes this selection as its own root document, independent of any enclosing cost claim.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim m As MemoryStream = Nothing
        Try 
            m = New MemoryStream
            Dim xs As New XmlWriterSettings
            xs.Indent = True
            xs.IndentChars = "  "
            xs.NewLineOnAttributes = True
            Dim xw As XmlWriter = XmlWriter.Create(m, xs)
            SerializerXml.Serialize(xw, Me)
            m.Seek(0, System.IO.SeekOrigin.Begin)
            r = New StreamReader(m)
            Serialize = r.ReadToEnd
        Finally
            If (Not (r) Is Nothing) Then
                r.Dispose
            End If
            If (Not (m) Is Nothing) Then
                m.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Returns False with obj Nothing on any parse failure, including an element name that matches
    ''' none of the three variants.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRGesamtkosten, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRGesamtkosten) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' The resulting Item's type depends on which of the three element names the input contains.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRGesamtkosten
        Dim r As StringReader = Nothing
        Try 
            r = New StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(r)),TypeZVSTRGesamtkosten)
        Finally
            If (Not (r) Is Nothing) Then
                r.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Leaves the given stream open and reads from its current position.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRGesamtkosten
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRGesamtkosten)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Serialization happens first, so the file is only created or truncated after the XML string
    ''' exists.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim s As String = Serialize
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText
            sw.WriteLine(s)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRGesamtkosten, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRGesamtkosten) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Loads the full file into a string and parses it; a missing file throws from the FileStream
    ''' constructor.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRGesamtkosten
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
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Variant holding only the total cost amount in euros. As an anonymous type it has no XML type
''' name of its own and appears only as the gesamtkosten element inside the selection.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRGesamtkostenGesamtkosten
    
    Private _shouldSerializegesamtkosteninEuro As Boolean
    
    ''' <summary>
    ''' Starts at 0 and is written as 0 when never set.
    ''' </summary>
    Private mgesamtkosteninEuro As Decimal
    
    ''' <summary>
    ''' The element name contains a dot, which the attribute supplies because it cannot appear in
    ''' the property name.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("gesamtkosten.inEuro")>  _
    Public Property gesamtkosteninEuro() As Decimal
        Get
            Return Me.mgesamtkosteninEuro
        End Get
        Set
            Me.mgesamtkosteninEuro = value
            Me._shouldSerializegesamtkosteninEuro = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (TypeZVSTRGesamtkostenGesamtkosten._serializerXml Is Nothing) Then
                TypeZVSTRGesamtkostenGesamtkosten._serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(TypeZVSTRGesamtkostenGesamtkosten))
            End If
            Return TypeZVSTRGesamtkostenGesamtkosten._serializerXml
        End Get
    End Property
    
    Private Shared _serializerXml As XmlSerializer
    
    ''' <summary>
    ''' A Decimal never equals Nothing, so this always returns True and the amount element is always
    ''' written.
    ''' </summary>
    Public Overridable Function ShouldSerializegesamtkosteninEuro() As Boolean
        Return Not (Object.Equals(Me.mgesamtkosteninEuro,Nothing))
    End Function
    
    ''' <summary>
    ''' Same pipeline as the other classes: indented XML into a memory stream, rewound, and read
    ''' back as a string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim m As MemoryStream = Nothing
        Try 
            m = New MemoryStream
            Dim xs As New XmlWriterSettings
            xs.Indent = True
            xs.IndentChars = "  "
            xs.NewLineOnAttributes = True
            Dim xw As XmlWriter = XmlWriter.Create(m, xs)
            SerializerXml.Serialize(xw, Me)
            m.Seek(0, System.IO.SeekOrigin.Begin)
            r = New StreamReader(m)
            Serialize = r.ReadToEnd
        Finally
            If (Not (r) Is Nothing) Then
                r.Dispose
            End If
            If (Not (m) Is Nothing) Then
                m.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reports failure as False plus the exception and leaves obj Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRGesamtkostenGesamtkosten, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRGesamtkostenGesamtkosten) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Parses a document whose root is this variant alone; throws on malformed input.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRGesamtkostenGesamtkosten
        Dim r As StringReader = Nothing
        Try 
            r = New StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(r)),TypeZVSTRGesamtkostenGesamtkosten)
        Finally
            If (Not (r) Is Nothing) Then
                r.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRGesamtkostenGesamtkosten
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRGesamtkostenGesamtkosten)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Overwrites any existing file only after serialization succeeded.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim s As String = Serialize
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText
            sw.WriteLine(s)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRGesamtkostenGesamtkosten, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRGesamtkostenGesamtkosten) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the file fully into memory before parsing, then releases both streams.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRGesamtkostenGesamtkosten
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
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Variant holding the total cost and the remaining cost, both in euros. The code does not check
''' how the two amounts relate to each other.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRGesamtkostenRestkostenAusGesamtkosten
    
    Private _shouldSerializerestkosteninEuro As Boolean
    
    Private _shouldSerializegesamtkosteninEuro As Boolean
    
    ''' <summary>
    ''' Both amounts start at 0 and are written as 0 when never set.
    ''' </summary>
    Private mgesamtkosteninEuro As Decimal
    
    Private mrestkosteninEuro As Decimal
    
    ''' <summary>
    ''' Same element name as in the other two variants, so a reader can find the total in whichever
    ''' variant was chosen.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("gesamtkosten.inEuro")>  _
    Public Property gesamtkosteninEuro() As Decimal
        Get
            Return Me.mgesamtkosteninEuro
        End Get
        Set
            Me.mgesamtkosteninEuro = value
            Me._shouldSerializegesamtkosteninEuro = true
        End Set
    End Property
    
    ''' <summary>
    ''' Element name with a dot, supplied by the attribute as for the total.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("restkosten.inEuro")>  _
    Public Property restkosteninEuro() As Decimal
        Get
            Return Me.mrestkosteninEuro
        End Get
        Set
            Me.mrestkosteninEuro = value
            Me._shouldSerializerestkosteninEuro = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (TypeZVSTRGesamtkostenRestkostenAusGesamtkosten._serializerXml Is Nothing) Then
                TypeZVSTRGesamtkostenRestkostenAusGesamtkosten._serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(TypeZVSTRGesamtkostenRestkostenAusGesamtkosten))
            End If
            Return TypeZVSTRGesamtkostenRestkostenAusGesamtkosten._serializerXml
        End Get
    End Property
    
    Private Shared _serializerXml As XmlSerializer
    
    ''' <summary>
    ''' Always True, because the boxed Decimal never equals Nothing, so the total is always written.
    ''' </summary>
    Public Overridable Function ShouldSerializegesamtkosteninEuro() As Boolean
        Return Not (Object.Equals(Me.mgesamtkosteninEuro,Nothing))
    End Function
    
    ''' <summary>
    ''' Likewise always True: restkosten.inEuro is written even when it is 0.
    ''' </summary>
    Public Overridable Function ShouldSerializerestkosteninEuro() As Boolean
        Return Not (Object.Equals(Me.mrestkosteninEuro,Nothing))
    End Function
    
    ''' <summary>
    ''' Produces a standalone document for this variant with every attribute on its own line.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim m As MemoryStream = Nothing
        Try 
            m = New MemoryStream
            Dim xs As New XmlWriterSettings
            xs.Indent = True
            xs.IndentChars = "  "
            xs.NewLineOnAttributes = True
            Dim xw As XmlWriter = XmlWriter.Create(m, xs)
            SerializerXml.Serialize(xw, Me)
            m.Seek(0, System.IO.SeekOrigin.Begin)
            r = New StreamReader(m)
            Serialize = r.ReadToEnd
        Finally
            If (Not (r) Is Nothing) Then
                r.Dispose
            End If
            If (Not (m) Is Nothing) Then
                m.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' False, obj Nothing and the exception set when the input cannot be parsed as this variant.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRGesamtkostenRestkostenAusGesamtkosten, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRGesamtkostenRestkostenAusGesamtkosten) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throwing overload that the wrappers and LoadFromFile rely on.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRGesamtkostenRestkostenAusGesamtkosten
        Dim r As StringReader = Nothing
        Try 
            r = New StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(r)),TypeZVSTRGesamtkostenRestkostenAusGesamtkosten)
        Finally
            If (Not (r) Is Nothing) Then
                r.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The caller keeps ownership of the stream, which stays open.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRGesamtkostenRestkostenAusGesamtkosten
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRGesamtkostenRestkostenAusGesamtkosten)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Serialization runs before the file is created, so a failure here leaves the target file
    ''' unchanged.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim s As String = Serialize
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText
            sw.WriteLine(s)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Non-throwing load that reports missing files and parse errors through the exception
    ''' argument.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRGesamtkostenRestkostenAusGesamtkosten, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRGesamtkostenRestkostenAusGesamtkosten) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the whole file as text and parses it through the string overload.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRGesamtkostenRestkostenAusGesamtkosten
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
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Variant holding the total cost and a partial cost, both in euros; nothing in the class checks
''' how the two amounts relate.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten
    
    Private _shouldSerializeteilkosteninEuro As Boolean
    
    Private _shouldSerializegesamtkosteninEuro As Boolean
    
    ''' <summary>
    ''' Both amounts default to 0 and are written even when never assigned.
    ''' </summary>
    Private mgesamtkosteninEuro As Decimal
    
    Private mteilkosteninEuro As Decimal
    
    <System.Xml.Serialization.XmlElementAttribute("gesamtkosten.inEuro")>  _
    Public Property gesamtkosteninEuro() As Decimal
        Get
            Return Me.mgesamtkosteninEuro
        End Get
        Set
            Me.mgesamtkosteninEuro = value
            Me._shouldSerializegesamtkosteninEuro = true
        End Set
    End Property
    
    ''' <summary>
    ''' Element name with a dot; the dot comes from the attribute, not the property name.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("teilkosten.inEuro")>  _
    Public Property teilkosteninEuro() As Decimal
        Get
            Return Me.mteilkosteninEuro
        End Get
        Set
            Me.mteilkosteninEuro = value
            Me._shouldSerializeteilkosteninEuro = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten._serializerXml Is Nothing) Then
                TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten._serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten))
            End If
            Return TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten._serializerXml
        End Get
    End Property
    
    Private Shared _serializerXml As XmlSerializer
    
    ''' <summary>
    ''' Always True, since a Decimal never equals Nothing; the total is always written.
    ''' </summary>
    Public Overridable Function ShouldSerializegesamtkosteninEuro() As Boolean
        Return Not (Object.Equals(Me.mgesamtkosteninEuro,Nothing))
    End Function
    
    ''' <summary>
    ''' Always True as well, so teilkosten.inEuro appears in every serialized instance.
    ''' </summary>
    Public Overridable Function ShouldSerializeteilkosteninEuro() As Boolean
        Return Not (Object.Equals(Me.mteilkosteninEuro,Nothing))
    End Function
    
    ''' <summary>
    ''' Indented XML written to memory, rewound and read back as one string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim m As MemoryStream = Nothing
        Try 
            m = New MemoryStream
            Dim xs As New XmlWriterSettings
            xs.Indent = True
            xs.IndentChars = "  "
            xs.NewLineOnAttributes = True
            Dim xw As XmlWriter = XmlWriter.Create(m, xs)
            SerializerXml.Serialize(xw, Me)
            m.Seek(0, System.IO.SeekOrigin.Begin)
            r = New StreamReader(m)
            Serialize = r.ReadToEnd
        Finally
            If (Not (r) Is Nothing) Then
                r.Dispose
            End If
            If (Not (m) Is Nothing) Then
                m.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Clears both ByRef outputs first, then fills either obj or exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws on malformed or empty input; the StringReader is disposed either way.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten
        Dim r As StringReader = Nothing
        Try 
            r = New StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(r)),TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten)
        Finally
            If (Not (r) Is Nothing) Then
                r.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Does not close the stream passed in.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' The XML string is complete before CreateText truncates the target file.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim s As String = Serialize
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText
            sw.WriteLine(s)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' False with the exception when the file is missing, unreadable or not this variant's XML.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the entire file, closes the streams, and only then parses the text.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten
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
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class
