' The four classes here mirror a nested XML structure in the xjustiz namespace. The root class
' holds an optional unterhaltsrueckstand part, an optional forderung part and any number of
' freieEingabe entries. The unterhaltsrueckstand part nests a hoehe.konkreterUnterhaltsrueckstand
' object and interest data, and the forderung part holds a TypeZVSTRHauptforderung and a
' TypeZVSTRSaeumniszuschlag. Every class carries the same persistence members: a lazily built
' shared XmlSerializer for its own type, Serialize to produce indented XML text, Deserialize
' overloads for text or a stream, and SaveToFile/LoadFromFile, which go through Serialize and the
' string Deserialize. The overloads with ByRef obj and exception catch every exception and report
' success as a Boolean, while the plain overloads let exceptions propagate.
Imports System.ComponentModel
Imports System.Xml.Serialization

''' <summary>
''' Dieser Anspruchstyp enthält die Daten zur Erfassung eines Unterhaltsrückstandes sowie der Rubrik 'Sonstige Forderungen'.<para/>
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml","4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhalt
    
    ''' <summary>
    ''' Optional unterhaltsrueckstand part. When it is Nothing, ShouldSerializeunterhaltsrueckstand
    ''' returns False and the element is left out. A document read back without that element leaves
    ''' this field Nothing.
    ''' </summary>
    Private munterhaltsrueckstand As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstand
    
    ''' <summary>
    ''' Optional forderung part, handled like the unterhaltsrueckstand part: a Nothing value keeps
    ''' the forderung element out of the output.
    ''' </summary>
    Private mforderung As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltForderung
    
    ''' <summary>
    ''' The freieEingabe entries. The array may be Nothing or empty, and in both cases no
    ''' freieEingabe element is written.
    ''' </summary>
    Private mfreieEingabe() As TypeZVSTRFreieEingabe
    
    ''' <summary>
    ''' Plain get/set with no validation. XmlSerializer uses this setter when reading, and without
    ''' an XmlElementAttribute the element name is the property name.
    ''' </summary>
    Public Property unterhaltsrueckstand() As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstand
        Get
            Return Me.munterhaltsrueckstand
        End Get
        Set
            Me.munterhaltsrueckstand = value
        End Set
    End Property
    
    Public Property forderung() As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltForderung
        Get
            Return Me.mforderung
        End Get
        Set
            Me.mforderung = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlElementAttribute on an array makes XmlSerializer write one freieEingabe element per item
    ''' directly inside this element, with no wrapping list element. On reading, repeated
    ''' freieEingabe elements are gathered back into a new array in document order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("freieEingabe")>  _
    Public Property freieEingabe() As TypeZVSTRFreieEingabe()
        Get
            Return Me.mfreieEingabe
        End Get
        Set
            Me.mfreieEingabe = value
        End Set
    End Property
    
    ''' <summary>
    ''' Shared by all instances of this class and created on first access. Constructing an
    ''' XmlSerializer for a type is costly, so caching it spares that cost on every later Serialize,
    ''' Deserialize or LoadFromFile call.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhalt))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer looks for ShouldSerialize followed by the property name before writing a
    ''' property. Returning False for a Nothing reference keeps that element out of the XML.
    ''' </summary>
    Public Overridable Function ShouldSerializeunterhaltsrueckstand() As Boolean
        Return Not (Object.Equals(Me.munterhaltsrueckstand, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeforderung() As Boolean
        Return Not (Object.Equals(Me.mforderung, Nothing))
    End Function
    
    ''' <summary>
    ''' Renders this object as one indented XML string, including every nested object reachable
    ''' through its properties. It writes into a memory buffer and then reads the bytes back as
    ''' text.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim xmlReader As System.IO.StreamReader = Nothing
        Dim xmlStream As System.IO.MemoryStream = Nothing
        Try 
            xmlStream = New System.IO.MemoryStream
            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            ' Two-space indentation and one attribute per line only change the layout. Deserialize
            ' reads the text the same way regardless.
            xmlWriterSettings.Indent = true
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = true
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(xmlStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' After serialization the stream position sits past the last written byte. Without
            ' rewinding, ReadToEnd would return an empty string.
            xmlStream.Seek(0, System.IO.SeekOrigin.Begin)
            xmlReader = New System.IO.StreamReader(xmlStream)
            ' StreamReader recognises the byte order mark that the default UTF-8 writer settings
            ' emit. The returned string therefore starts with the XML declaration itself.
            Serialize = xmlReader.ReadToEnd
        Finally
            ' Disposing the reader also closes the memory stream it wraps, and the later Dispose
            ' on the stream is then harmless. The Nothing checks cover a failure before either
            ' object was created.
            If (Not (xmlReader) Is Nothing) Then
                xmlReader.Dispose
            End If
            If (Not (xmlStream) Is Nothing) Then
                xmlStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Non-throwing form. Both outputs are reset first, so on failure the caller gets False, obj
    ''' Nothing and the caught exception, such as ArgumentNullException for Nothing input or
    ''' InvalidOperationException for XML the serializer cannot read. On success it returns True
    ''' with exception Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhalt, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            ' If the parse throws, this assignment never happens, so obj keeps the Nothing set
            ' just above.
            obj = Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Same as the three-argument form, but the exception is discarded and only the Boolean signals
    ''' failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhalt) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throwing parser that the other string overloads and LoadFromFile build on. The text must be
    ''' a complete XML document whose root element matches this class, otherwise the serializer
    ''' throws InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhalt
        Dim xmlReader As System.IO.StringReader = Nothing
        Try 
            ' StringReader rejects a Nothing input with ArgumentNullException before any parsing
            ' starts. An empty string gets past this point and fails in the XML reader as a
            ' document without a root element.
            xmlReader = New System.IO.StringReader(input)
            ' The serializer returns Object, so CType narrows the result to this class.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(xmlReader)),TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhalt)
        Finally
            If (Not (xmlReader) Is Nothing) Then
                xmlReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position. This overload neither rewinds nor closes the
    ''' stream, so the caller keeps ownership of it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhalt
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhalt)
    End Function
    
    ''' <summary>
    ''' Wraps the throwing SaveToFile. Because it calls the Overridable Sub, a subclass override of
    ''' that Sub runs here, and any IO or serialization error comes back through exception with a
    ''' False result.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Writes the Serialize output to fileName, creating the file or replacing the contents of an
    ''' existing one.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            ' Serializing before the file is opened means a serialization error leaves any
            ' existing file untouched.
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' FileInfo.CreateText opens the file for writing as UTF-8 and truncates it if it
            ' exists. A missing directory or an invalid path throws here.
            streamWriter = xmlFile.CreateText
            ' WriteLine adds a line terminator after the XML. LoadFromFile's parse accepts that as
            ' trailing whitespace after the root element.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            ' Calling Dispose after Close is harmless. The check covers a failure in Serialize or
            ' CreateText before the writer exists.
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Non-throwing load. It resets both outputs, then reports a missing file, unreadable contents
    ''' or bad XML as False, with the exception captured and obj left Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhalt, ByRef exception As System.Exception) As Boolean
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
    
    ''' <summary>
    ''' Boolean-only variant that drops the exception details.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhalt) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the whole file into a string and closes it before parsing that string with
    ''' Deserialize, so the file handle is already released when parsing runs.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhalt
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' FileMode.Open requires the file to exist and throws FileNotFoundException otherwise.
            ' FileAccess.Read means no write permission is needed.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            ' StreamReader takes the encoding from a byte order mark if one is present and
            ' otherwise decodes as UTF-8, which matches what SaveToFile writes.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            LoadFromFile = Deserialize(xmlString)
        Finally
            ' On success both objects were already closed. These Dispose calls matter only when
            ' opening or reading throws, and repeating them is harmless.
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Cache behind SerializerXml. It starts as Nothing and is filled on first use. Each class
    ''' declares its own such field, so each keeps a separate serializer.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
End Class

''' <summary>
''' Holds hoehekonkreterUnterhaltsrueckstand, a Decimal zinsenvollstreckungstitel and a list of
''' TypeZVSTRZinsen entries, each mapped to a dotted element name. Its persistence members follow
''' the same pattern as the root class, but they use a serializer built for this class alone, so a
''' standalone Serialize writes this object as the top-level element.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml","4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstand
    
    Private _shouldSerializezinsenvollstreckungstitel As Boolean
    
    Private mhoehekonkreterUnterhaltsrueckstand As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstandHoehekonkreterUnterhaltsrueckstand
    
    ''' <summary>
    ''' Decimal is a value type, so this field always holds a number, 0 by default. It cannot be
    ''' absent the way the reference-typed members can.
    ''' </summary>
    Private mzinsenvollstreckungstitel As Decimal
    
    ''' <summary>
    ''' Interest entries. Each array item becomes one zinsen.unterhaltsrueckstand element, and
    ''' Nothing or an empty array produces none.
    ''' </summary>
    Private mzinsenunterhaltsrueckstand() As TypeZVSTRZinsen
    
    ''' <summary>
    ''' The element name contains a dot, which a Visual Basic identifier cannot, so the attribute
    ''' maps the dotted name onto this property for both writing and reading.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("hoehe.konkreterUnterhaltsrueckstand")>  _
    Public Property hoehekonkreterUnterhaltsrueckstand() As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstandHoehekonkreterUnterhaltsrueckstand
        Get
            Return Me.mhoehekonkreterUnterhaltsrueckstand
        End Get
        Set
            Me.mhoehekonkreterUnterhaltsrueckstand = value
        End Set
    End Property
    
    ''' <summary>
    ''' Maps to zinsen.vollstreckungstitel. XmlSerializer formats a Decimal culture-invariantly, so
    ''' the text uses a period as the decimal separator whatever the machine's locale.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("zinsen.vollstreckungstitel")>  _
    Public Property zinsenvollstreckungstitel() As Decimal
        Get
            Return Me.mzinsenvollstreckungstitel
        End Get
        Set
            Me.mzinsenvollstreckungstitel = value
            Me._shouldSerializezinsenvollstreckungstitel = true
        End Set
    End Property
    
    ''' <summary>
    ''' Repeated zinsen.unterhaltsrueckstand elements map directly to the array items, without a
    ''' wrapping element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("zinsen.unterhaltsrueckstand")>  _
    Public Property zinsenunterhaltsrueckstand() As TypeZVSTRZinsen()
        Get
            Return Me.mzinsenunterhaltsrueckstand
        End Get
        Set
            Me.mzinsenunterhaltsrueckstand = value
        End Set
    End Property
    
    ''' <summary>
    ''' Separate from the root class's serializer. It is used when this part is serialized, parsed
    ''' or loaded on its own.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstand))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializezinsenvollstreckungstitel() As Boolean
        Return Not (Object.Equals(Me.mzinsenvollstreckungstitel, Nothing))
    End Function
    
    ''' <summary>
    ''' This is a reference member, so the function returns False exactly when no
    ''' hoehe.konkreterUnterhaltsrueckstand object is attached, which drops that element from the
    ''' output.
    ''' </summary>
    Public Overridable Function ShouldSerializehoehekonkreterUnterhaltsrueckstand() As Boolean
        Return Not (Object.Equals(Me.mhoehekonkreterUnterhaltsrueckstand, Nothing))
    End Function
    
    ''' <summary>
    ''' Same buffer-and-read-back approach as the root class, with this object serialized as the
    ''' document's top-level element.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim xmlReader As System.IO.StreamReader = Nothing
        Dim xmlStream As System.IO.MemoryStream = Nothing
        Try 
            xmlStream = New System.IO.MemoryStream
            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            xmlWriterSettings.Indent = true
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = true
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(xmlStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewind is required, because the position sits past the last byte after
            ' serialization.
            xmlStream.Seek(0, System.IO.SeekOrigin.Begin)
            xmlReader = New System.IO.StreamReader(xmlStream)
            Serialize = xmlReader.ReadToEnd
        Finally
            If (Not (xmlReader) Is Nothing) Then
                xmlReader.Dispose
            End If
            If (Not (xmlStream) Is Nothing) Then
                xmlStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Catches every exception from the string Deserialize and hands it back through exception.
    ''' Because obj is cleared before the attempt, it stays Nothing on failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstand, ByRef exception As System.Exception) As Boolean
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
    
    ''' <summary>
    ''' Convenience overload that passes a local exception variable and returns only the Boolean.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstand) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throwing parser. Nothing input fails in the StringReader constructor, and text whose root
    ''' does not match this class fails in the serializer.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstand
        Dim xmlReader As System.IO.StringReader = Nothing
        Try 
            xmlReader = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(xmlReader)),TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstand)
        Finally
            If (Not (xmlReader) Is Nothing) Then
                xmlReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Stream overload. The caller owns the stream, which is neither rewound beforehand nor closed
    ''' afterwards.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstand
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstand)
    End Function
    
    ''' <summary>
    ''' Exception-capturing wrapper around the throwing SaveToFile Sub.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes first and only then creates the file, so an existing file keeps its contents if
    ''' Serialize throws.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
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
    
    ''' <summary>
    ''' Returns False with the exception when the file cannot be opened, read or parsed.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstand, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstand) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the full text, closes the file, and then passes the text to the string Deserialize.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstand
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' Opens an existing file only, since FileMode.Open throws FileNotFoundException for a
            ' missing path.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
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
    
    ''' <summary>
    ''' Serializer cache for this class only, filled lazily by SerializerXml.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
End Class

''' <summary>
''' Holds beginnzeitraum and endezeitraum as Date values and betraginEuro as a Decimal. All three
''' are value types, so until they are assigned they hold their defaults of the first day of year 1
''' and 0.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml","4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstandHoehekonkreterUnterhaltsrueckstand
    
    Private _shouldSerializebetraginEuro As Boolean
    
    Private _shouldSerializeendezeitraum As Boolean
    
    Private _shouldSerializebeginnzeitraum As Boolean
    
    ''' <summary>
    ''' Nothing in this class requires beginnzeitraum to come before endezeitraum. Any pair of dates
    ''' is stored and written as given.
    ''' </summary>
    Private mbeginnzeitraum As Date
    
    Private mendezeitraum As Date
    
    Private mbetraginEuro As Decimal
    
    ''' <summary>
    ''' DataType date makes XmlSerializer write only the calendar date in yyyy-MM-dd form. Any
    ''' time-of-day part is lost, and a value read back carries midnight.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("beginn.zeitraum", DataType:="date")>  _
    Public Property beginnzeitraum() As Date
        Get
            Return Me.mbeginnzeitraum
        End Get
        Set
            Me.mbeginnzeitraum = value
            Me._shouldSerializebeginnzeitraum = true
        End Set
    End Property
    
    ''' <summary>
    ''' Same date-only mapping as beginn.zeitraum, under the element name ende.zeitraum.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ende.zeitraum", DataType:="date")>  _
    Public Property endezeitraum() As Date
        Get
            Return Me.mendezeitraum
        End Get
        Set
            Me.mendezeitraum = value
            Me._shouldSerializeendezeitraum = true
        End Set
    End Property
    
    ''' <summary>
    ''' The Decimal keeps the scale it was given. For example, 1234.50 is written as 1234.50 with a
    ''' period separator, because XmlSerializer formats decimals culture-invariantly.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("betrag.inEuro")>  _
    Public Property betraginEuro() As Decimal
        Get
            Return Me.mbetraginEuro
        End Get
        Set
            Me.mbetraginEuro = value
            Me._shouldSerializebetraginEuro = true
        End Set
    End Property
    
    ''' <summary>
    ''' Lazily built serializer dedicated to this class.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstandHoehekonkreterUnterhaltsrueckstand))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializebeginnzeitraum() As Boolean
        Return Not (Object.Equals(Me.mbeginnzeitraum, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeendezeitraum() As Boolean
        Return Not (Object.Equals(Me.mendezeitraum, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializebetraginEuro() As Boolean
        Return Not (Object.Equals(Me.mbetraginEuro, Nothing))
    End Function
    
    ''' <summary>
    ''' Produces an indented XML document whose top-level element is this object, using the same
    ''' memory-stream round trip as the other classes.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim xmlReader As System.IO.StreamReader = Nothing
        Dim xmlStream As System.IO.MemoryStream = Nothing
        Try 
            xmlStream = New System.IO.MemoryStream
            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            xmlWriterSettings.Indent = true
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = true
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(xmlStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Without this rewind, the StreamReader would start at the end and return an empty
            ' string.
            xmlStream.Seek(0, System.IO.SeekOrigin.Begin)
            xmlReader = New System.IO.StreamReader(xmlStream)
            Serialize = xmlReader.ReadToEnd
        Finally
            If (Not (xmlReader) Is Nothing) Then
                xmlReader.Dispose
            End If
            If (Not (xmlStream) Is Nothing) Then
                xmlStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Resets obj and exception, then tries the throwing parse, reporting any failure as False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstandHoehekonkreterUnterhaltsrueckstand, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstandHoehekonkreterUnterhaltsrueckstand) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Parses a full XML document. A Nothing string throws ArgumentNullException from StringReader,
    ''' which only the Boolean overloads catch.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstandHoehekonkreterUnterhaltsrueckstand
        Dim xmlReader As System.IO.StringReader = Nothing
        Try 
            xmlReader = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(xmlReader)),TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstandHoehekonkreterUnterhaltsrueckstand)
        Finally
            If (Not (xmlReader) Is Nothing) Then
                xmlReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Caller-owned stream, read from its current position and left open.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstandHoehekonkreterUnterhaltsrueckstand
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstandHoehekonkreterUnterhaltsrueckstand)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Overwrites fileName with the serialized text plus a trailing newline. A failed Serialize
    ''' leaves the file untouched, because it runs before CreateText.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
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
    
    ''' <summary>
    ''' Resets both outputs, then converts any failure of the throwing LoadFromFile into False plus
    ''' the captured exception.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstandHoehekonkreterUnterhaltsrueckstand, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstandHoehekonkreterUnterhaltsrueckstand) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' The file is read and closed before Deserialize parses the string, so a parse error does not
    ''' keep the file open.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltUnterhaltsrueckstandHoehekonkreterUnterhaltsrueckstand
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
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
    
    ''' <summary>
    ''' Serializer cache for this class, filled on first use.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
End Class

''' <summary>
''' Holds one TypeZVSTRHauptforderung under auswahl_forderung and one TypeZVSTRSaeumniszuschlag.
''' Both are optional references that are left out of the XML when Nothing, and the persistence
''' members follow the same pattern as the other classes.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml","4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltForderung
    
    ''' <summary>
    ''' Without an XmlElementAttribute, the element name is the property name auswahl_forderung,
    ''' underscore included.
    ''' </summary>
    Private mauswahl_forderung As TypeZVSTRHauptforderung
    
    Private msaeumniszuschlag As TypeZVSTRSaeumniszuschlag
    
    Public Property auswahl_forderung() As TypeZVSTRHauptforderung
        Get
            Return Me.mauswahl_forderung
        End Get
        Set
            Me.mauswahl_forderung = value
        End Set
    End Property
    
    Public Property saeumniszuschlag() As TypeZVSTRSaeumniszuschlag
        Get
            Return Me.msaeumniszuschlag
        End Get
        Set
            Me.msaeumniszuschlag = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltForderung))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Returns False when no auswahl_forderung object is set, so the serializer skips that element.
    ''' </summary>
    Public Overridable Function ShouldSerializeauswahl_forderung() As Boolean
        Return Not (Object.Equals(Me.mauswahl_forderung, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializesaeumniszuschlag() As Boolean
        Return Not (Object.Equals(Me.msaeumniszuschlag, Nothing))
    End Function
    
    ''' <summary>
    ''' Buffer-and-read-back serialization, the same approach as the other classes, with this object
    ''' as the top-level element.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim xmlReader As System.IO.StreamReader = Nothing
        Dim xmlStream As System.IO.MemoryStream = Nothing
        Try 
            xmlStream = New System.IO.MemoryStream
            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            xmlWriterSettings.Indent = true
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = true
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(xmlStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            xmlStream.Seek(0, System.IO.SeekOrigin.Begin)
            xmlReader = New System.IO.StreamReader(xmlStream)
            Serialize = xmlReader.ReadToEnd
        Finally
            If (Not (xmlReader) Is Nothing) Then
                xmlReader.Dispose
            End If
            If (Not (xmlStream) Is Nothing) Then
                xmlStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Clears both outputs before parsing, so a failed parse reports False, obj Nothing and the
    ''' caught exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltForderung, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltForderung) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throwing parser. The text must be a whole XML document whose root element matches this
    ''' class.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltForderung
        Dim xmlReader As System.IO.StringReader = Nothing
        Try 
            xmlReader = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(xmlReader)),TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltForderung)
        Finally
            If (Not (xmlReader) Is Nothing) Then
                xmlReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the caller's stream as positioned and leaves it open.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltForderung
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltForderung)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes before touching the file, then creates or truncates fileName and writes the text
    ''' plus a newline.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltForderung, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltForderung) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the file fully and closes it, then parses the text with the string Deserialize.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhaltForderung
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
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
    
    ''' <summary>
    ''' Serializer cache for this class, created on first use by SerializerXml.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
End Class
