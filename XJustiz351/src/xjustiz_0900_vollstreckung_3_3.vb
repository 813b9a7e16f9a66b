' Maps two XJustiz enforcement messages onto classes that XmlSerializer reads and writes. The
' first message has the root element
' nachricht.vstr.entscheidung.schuldnerwiderspruch.eintragungsbestaetigung.0900002, with its
' fachdaten and ergebnisDerVerarbeitung parts nested below it. The second has the root element
' nachricht.vstr.schuldnerverzeichnis.eintragung.korrektur.0900003. Every class carries the same
' helpers: a shared XmlSerializer built on first use, ShouldSerialize methods that leave unset
' members out of the output, Serialize to an indented string, Deserialize from a string or a
' stream, and file save and load built on those two. Data leaves through Serialize, which
' SaveToFile calls, and enters through Deserialize(String), which LoadFromFile calls after reading
' the whole file; the ByRef overloads wrap both and turn exceptions into a False result.
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de"),  _
 System.Xml.Serialization.XmlRootAttribute("nachricht.vstr.entscheidung.schuldnerwiderspruch.eintragungsbestaetigung.090"& _ 
    "0002", Namespace:="http://www.xjustiz.de", IsNullable:=false)>  _
Public Class nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002
    
    ''' <summary>
    ''' Backing fields for the three child elements of the message. XmlSerializer writes them in the
    ''' order their properties are declared: nachrichtenkopf, grunddaten, fachdaten.
    ''' </summary>
    Private mnachrichtenkopf As TypeGDSNachrichtenkopf
    
    Private mgrunddaten As TypeGDSGrunddaten
    
    Private mfachdaten As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002Fachdaten
    
    ''' <summary>
    ''' Written as the xsi:schemaLocation attribute on the root element. Each new instance starts
    ''' with this namespace and schema-file pair. Deserializing replaces it with the document's own
    ''' value, or keeps this default when the document has no such attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("schemaLocation", Namespace:="http://www.w3.org/2001/XMLSchema-instance")>  _
    Public SchemaLocation As String = "http://www.xjustiz.de xjustiz_0900_vollstreckung_3_3.xsd"
    
    ''' <summary>
    ''' One serializer for all instances of this class. It is Nothing until SerializerXml first
    ''' runs.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Public Property nachrichtenkopf() As TypeGDSNachrichtenkopf
        Get
            Return Me.mnachrichtenkopf
        End Get
        Set
            Me.mnachrichtenkopf = value
        End Set
    End Property
    
    Public Property grunddaten() As TypeGDSGrunddaten
        Get
            Return Me.mgrunddaten
        End Get
        Set
            Me.mgrunddaten = value
        End Set
    End Property
    
    Public Property fachdaten() As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002Fachdaten
        Get
            Return Me.mfachdaten
        End Get
        Set
            Me.mfachdaten = value
        End Set
    End Property
    
    ''' <summary>
    ''' Builds the serializer on the first access and returns the cached one after that, because
    ''' building it is expensive. There is no lock, so threads that first call this at the same
    ''' moment may each build one; the last one assigned is the one kept.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002._serializerXml Is Nothing) Then
                nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002._serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002))
            End If
            Return nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer finds ShouldSerialize&lt;Name&gt; methods by name and calls them before
    ''' writing that property. Returning False while the field is Nothing leaves the nachrichtenkopf
    ''' element out of the XML entirely.
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtenkopf() As Boolean
        Return Not Object.Equals(Me.mnachrichtenkopf, Nothing)
    End Function
    
    ''' <summary>
    ''' Same convention for grunddaten: the element is written only once a value has been assigned.
    ''' </summary>
    Public Overridable Function ShouldSerializegrunddaten() As Boolean
        Return Not Object.Equals(Me.mgrunddaten, Nothing)
    End Function
    
    ''' <summary>
    ''' Same convention for fachdaten, so a message without business data is written with only its
    ''' header parts.
    ''' </summary>
    Public Overridable Function ShouldSerializefachdaten() As Boolean
        Return Not Object.Equals(Me.mfachdaten, Nothing)
    End Function
    
    ''' <summary>
    ''' Produces the whole message as an indented XML string by serializing into memory and then
    ''' reading the bytes back as text. The result is what SaveToFile writes to disk.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try 
            stream = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            ' Two-space indentation, and each attribute on its own line. NewLineOnAttributes has
            ' effect only because Indent is on, so the root element's xsi:schemaLocation and
            ' namespace declarations each get a separate line.
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002.SerializerXml.Serialize(writer, Me)
            ' The serializer leaves the stream positioned after the last byte it wrote. Without
            ' rewinding, ReadToEnd would start at the end and return an empty string.
            stream.Seek(0,SeekOrigin.Begin)
            reader = New StreamReader(stream)
            Serialize = reader.ReadToEnd
        Finally
            ' Disposing the reader also closes the MemoryStream it wraps. The second Dispose on
            ' the stream then has nothing left to release, but it still covers the case where the
            ' failure came before the reader was created.
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Exception-free form of Deserialize. Both outputs are reset first, so on failure obj is
    ''' Nothing, the caught exception is handed back, and the result is False. On success exception
    ''' stays Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String,ByRef obj As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002,ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002.Deserialize(input)
            Deserialize = true
        Catch ex As Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    ''' <summary>
    ''' Same as the three-argument form, but the failure detail is discarded and only the True or
    ''' False result tells the caller whether obj was filled.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String,ByRef obj As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002) As Boolean
        Dim exception As Exception = Nothing
        Deserialize = nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Parses a complete XML document held in a string. A Nothing input makes the StringReader
    ''' constructor throw, and malformed XML or a wrong root element makes the serializer throw. The
    ''' exception reaches the caller unless it came through the try-style overloads.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002
        Dim reader As StringReader = Nothing
        Try 
            reader = New StringReader(input)
            ' The CType always succeeds when the serializer returns, because this serializer was
            ' built for exactly this class.
            Deserialize = CType(nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002.SerializerXml.Deserialize(XmlReader.Create(reader)),nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002)
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and neither closes nor rewinds it, so the caller
    ''' keeps ownership of the stream. Unlike the string overload, there is no try-style variant for
    ''' streams.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002
        Deserialize = CType(nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002.SerializerXml.Deserialize(s),nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002)
    End Function
    
    ''' <summary>
    ''' Exception-free form of SaveToFile. Any exception from serializing or writing is returned
    ''' through exception together with a False result.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String,ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            SaveToFile = true
        Catch ex As Exception
            exception = ex
            SaveToFile = false
        End Try
    End Function
    
    ''' <summary>
    ''' Writes the serialized message to fileName, creating the file or overwriting an existing one.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try 
            ' Serializing before the file is opened means that if serialization throws, an
            ' existing file at that path is left untouched.
            Dim xml As String = Me.Serialize
            Dim file As FileInfo = New FileInfo(fileName)
            ' CreateText truncates an existing file, so the old content is lost from this point
            ' even if a later write fails.
            writer = file.CreateText
            ' WriteLine appends a line ending after the XML. The file is therefore one newline
            ' longer than the string Serialize returns; the trailing whitespace after the root
            ' element does not affect Deserialize.
            writer.WriteLine(xml)
            ' The explicit Close flushes the buffered text on the success path. The Dispose in
            ' Finally handles the path where WriteLine threw.
            writer.Close
        Finally
            If (Not (writer) Is Nothing) Then
                writer.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Exception-free form of LoadFromFile. obj is Nothing and the result is False whenever
    ''' opening, reading or parsing fails, for example when the file does not exist.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002,ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002.LoadFromFile(fileName)
            LoadFromFile = true
        Catch ex As Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    ''' <summary>
    ''' Same as the three-argument form, without giving the caller the exception.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002) As Boolean
        Dim exception As Exception = Nothing
        LoadFromFile = nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the whole file into a string and then parses it with Deserialize(String), so the file
    ''' is closed before parsing starts.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' FileMode.Open requires the file to exist; a missing path throws instead of creating
            ' an empty file.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xml As String = sr.ReadToEnd()
            ' Both are closed as soon as the text is in memory. The Dispose calls in Finally then
            ' do nothing on the success path and release the handles only when reading threw.
            sr.Close()
            file.Close()
            LoadFromFile = nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002.Deserialize(xml)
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
''' Holds the business data of the 0900002 message. It has no XmlRoot, so inside the message it
''' appears under the element name of the parent's fachdaten property.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de")>  _
Public Class nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002Fachdaten
    
    ''' <summary>
    ''' The decision on the debtor's objection, written as the entscheidung.schuldnerwiderspruch
    ''' element.
    ''' </summary>
    Private mentscheidungschuldnerwiderspruch As TypeVSTREntscheidungSchuldnerwiderspruch
    
    ''' <summary>
    ''' Additional participant data, written as beteiligter.zusatz.
    ''' </summary>
    Private mbeteiligterzusatz As TypeVSTRBeteiligterZusatz
    
    ''' <summary>
    ''' Outcome of processing, nested as its own element with a result code and optional error text.
    ''' </summary>
    Private mergebnisDerVerarbeitung As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002FachdatenErgebnisDerVerarbeitung
    
    Private Shared _serializerXml As XmlSerializer
    
    ''' <summary>
    ''' XmlElement supplies the dotted XML name, which a VB identifier cannot contain. Renaming the
    ''' property does not change the XML, but changing this string does.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("entscheidung.schuldnerwiderspruch")>  _
    Public Property entscheidungschuldnerwiderspruch() As TypeVSTREntscheidungSchuldnerwiderspruch
        Get
            Return Me.mentscheidungschuldnerwiderspruch
        End Get
        Set
            Me.mentscheidungschuldnerwiderspruch = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("beteiligter.zusatz")>  _
    Public Property beteiligterzusatz() As TypeVSTRBeteiligterZusatz
        Get
            Return Me.mbeteiligterzusatz
        End Get
        Set
            Me.mbeteiligterzusatz = value
        End Set
    End Property
    
    ''' <summary>
    ''' Has no XmlElement attribute, so the XML element name is the property name
    ''' ergebnisDerVerarbeitung, and renaming the property changes the XML.
    ''' </summary>
    Public Property ergebnisDerVerarbeitung() As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002FachdatenErgebnisDerVerarbeitung
        Get
            Return Me.mergebnisDerVerarbeitung
        End Get
        Set
            Me.mergebnisDerVerarbeitung = value
        End Set
    End Property
    
    ''' <summary>
    ''' This class keeps its own cached serializer, separate from the message's. Calling Serialize
    ''' here therefore produces a stand-alone document with fachdaten as its root.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002Fachdaten._serializerXml Is Nothing) Then
                nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002Fachdaten._serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002Fachdaten))
            End If
            Return nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002Fachdaten._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' An unset decision produces no entscheidung.schuldnerwiderspruch element.
    ''' </summary>
    Public Overridable Function ShouldSerializeentscheidungschuldnerwiderspruch() As Boolean
        Return Not Object.Equals(Me.mentscheidungschuldnerwiderspruch, Nothing)
    End Function
    
    ''' <summary>
    ''' An unset participant addition produces no beteiligter.zusatz element.
    ''' </summary>
    Public Overridable Function ShouldSerializebeteiligterzusatz() As Boolean
        Return Not Object.Equals(Me.mbeteiligterzusatz, Nothing)
    End Function
    
    ''' <summary>
    ''' An unset processing result produces no ergebnisDerVerarbeitung element.
    ''' </summary>
    Public Overridable Function ShouldSerializeergebnisDerVerarbeitung() As Boolean
        Return Not Object.Equals(Me.mergebnisDerVerarbeitung, Nothing)
    End Function
    
    ''' <summary>
    ''' Same in-memory serialize-and-read-back steps as the message class, applied to this part
    ''' alone with the same indentation settings.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try 
            stream = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002Fachdaten.SerializerXml.Serialize(writer, Me)
            ' Rewind before reading, otherwise the string would be empty.
            stream.Seek(0,SeekOrigin.Begin)
            reader = New StreamReader(stream)
            Serialize = reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Resets obj and exception, then reports failure through them instead of throwing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String,ByRef obj As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002Fachdaten,ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002Fachdaten.Deserialize(input)
            Deserialize = true
        Catch ex As Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String,ByRef obj As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002Fachdaten) As Boolean
        Dim exception As Exception = Nothing
        Deserialize = nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002Fachdaten.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Expects a document whose root is this fachdaten type on its own, not a whole message. A full
    ''' 0900002 message passed here fails on its root element.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002Fachdaten
        Dim reader As StringReader = Nothing
        Try 
            reader = New StringReader(input)
            Deserialize = CType(nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002Fachdaten.SerializerXml.Deserialize(XmlReader.Create(reader)),nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002Fachdaten)
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The caller owns the stream; it stays open after the call.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002Fachdaten
        Deserialize = CType(nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002Fachdaten.SerializerXml.Deserialize(s),nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002Fachdaten)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String,ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            SaveToFile = true
        Catch ex As Exception
            exception = ex
            SaveToFile = false
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes first, then creates or overwrites the file and writes the XML followed by a line
    ''' ending.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try 
            Dim xml As String = Me.Serialize
            Dim file As FileInfo = New FileInfo(fileName)
            writer = file.CreateText
            writer.WriteLine(xml)
            writer.Close
        Finally
            If (Not (writer) Is Nothing) Then
                writer.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002Fachdaten,ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002Fachdaten.LoadFromFile(fileName)
            LoadFromFile = true
        Catch ex As Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002Fachdaten) As Boolean
        Dim exception As Exception = Nothing
        LoadFromFile = nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002Fachdaten.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Opens an existing file read-only, reads all of its text, closes it, then parses the text.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002Fachdaten
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            LoadFromFile = nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002Fachdaten.Deserialize(xml)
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
''' Holds the processing result inside fachdaten: a coded outcome plus an optional free-text error
''' supplement.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de")>  _
Public Class nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002FachdatenErgebnisDerVerarbeitung
    
    ''' <summary>
    ''' Outcome code, written as ergebnis.code.
    ''' </summary>
    Private mergebniscode As CodeVSTRVerarbeitungsergebnisSchuldnerverzeichnis
    
    ''' <summary>
    ''' Supplementary error text, written as ergebnis.ergaenzenderFehlertext.
    ''' </summary>
    Private mergebnisergaenzenderFehlertext As String
    
    Private Shared _serializerXml As XmlSerializer
    
    <System.Xml.Serialization.XmlElementAttribute("ergebnis.code")>  _
    Public Property ergebniscode() As CodeVSTRVerarbeitungsergebnisSchuldnerverzeichnis
        Get
            Return Me.mergebniscode
        End Get
        Set
            Me.mergebniscode = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("ergebnis.ergaenzenderFehlertext")>  _
    Public Property ergebnisergaenzenderFehlertext() As String
        Get
            Return Me.mergebnisergaenzenderFehlertext
        End Get
        Set
            Me.mergebnisergaenzenderFehlertext = value
        End Set
    End Property
    
    ''' <summary>
    ''' Per-class serializer, created on first use and reused after that.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002FachdatenErgebnisDerVerarbeitung._serializerXml Is Nothing) Then
                nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002FachdatenErgebnisDerVerarbeitung._serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002FachdatenErgebnisDerVerarbeitung))
            End If
            Return nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002FachdatenErgebnisDerVerarbeitung._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' The code element is omitted while no code has been assigned.
    ''' </summary>
    Public Overridable Function ShouldSerializeergebniscode() As Boolean
        Return Not Object.Equals(Me.mergebniscode, Nothing)
    End Function
    
    ''' <summary>
    ''' Unlike the other ShouldSerialize methods, this one also drops the empty string. For example,
    ''' ergebnisergaenzenderFehlertext = "" writes no element, so reading the XML back gives Nothing
    ''' rather than "".
    ''' </summary>
    Public Overridable Function ShouldSerializeergebnisergaenzenderFehlertext() As Boolean
        Return Not String.IsNullOrEmpty(Me.ergebnisergaenzenderFehlertext)
    End Function
    
    ''' <summary>
    ''' Serializes only this result part as an indented stand-alone document.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try 
            stream = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002FachdatenErgebnisDerVerarbeitung.SerializerXml.Serialize(writer, Me)
            ' Rewind so the reader starts at the first written byte.
            stream.Seek(0,SeekOrigin.Begin)
            reader = New StreamReader(stream)
            Serialize = reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Try-style parse: obj is Nothing and the result is False on any failure, with the cause in
    ''' exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String,ByRef obj As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002FachdatenErgebnisDerVerarbeitung,ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002FachdatenErgebnisDerVerarbeitung.Deserialize(input)
            Deserialize = true
        Catch ex As Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String,ByRef obj As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002FachdatenErgebnisDerVerarbeitung) As Boolean
        Dim exception As Exception = Nothing
        Deserialize = nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002FachdatenErgebnisDerVerarbeitung.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Parses text whose root element is this result type. Nothing, empty or malformed input
    ''' throws.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002FachdatenErgebnisDerVerarbeitung
        Dim reader As StringReader = Nothing
        Try 
            reader = New StringReader(input)
            Deserialize = CType(nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002FachdatenErgebnisDerVerarbeitung.SerializerXml.Deserialize(XmlReader.Create(reader)),nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002FachdatenErgebnisDerVerarbeitung)
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream as it is and leaves it open for the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002FachdatenErgebnisDerVerarbeitung
        Deserialize = CType(nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002FachdatenErgebnisDerVerarbeitung.SerializerXml.Deserialize(s),nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002FachdatenErgebnisDerVerarbeitung)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String,ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            SaveToFile = true
        Catch ex As Exception
            exception = ex
            SaveToFile = false
        End Try
    End Function
    
    ''' <summary>
    ''' Serialization happens before CreateText, so a failure there does not truncate an existing
    ''' file.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try 
            Dim xml As String = Me.Serialize
            Dim file As FileInfo = New FileInfo(fileName)
            writer = file.CreateText
            writer.WriteLine(xml)
            writer.Close
        Finally
            If (Not (writer) Is Nothing) Then
                writer.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Try-style load that reports a missing or unparsable file through a False result.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002FachdatenErgebnisDerVerarbeitung,ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002FachdatenErgebnisDerVerarbeitung.LoadFromFile(fileName)
            LoadFromFile = true
        Catch ex As Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002FachdatenErgebnisDerVerarbeitung) As Boolean
        Dim exception As Exception = Nothing
        LoadFromFile = nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002FachdatenErgebnisDerVerarbeitung.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the whole file into memory, releases it, and then delegates to Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002FachdatenErgebnisDerVerarbeitung
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            LoadFromFile = nachrichtvstrentscheidungschuldnerwidersprucheintragungsbestaetigung0900002FachdatenErgebnisDerVerarbeitung.Deserialize(xml)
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
''' The correction message for a debtor-register entry, rooted at
''' nachricht.vstr.schuldnerverzeichnis.eintragung.korrektur.0900003. It shares the header and
''' grunddaten types with the 0900002 message but has its own fachdaten type.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de"),  _
 System.Xml.Serialization.XmlRootAttribute("nachricht.vstr.schuldnerverzeichnis.eintragung.korrektur.0900003", Namespace:="http://www.xjustiz.de", IsNullable:=false)>  _
Public Class nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003
    
    Private mnachrichtenkopf As TypeGDSNachrichtenkopf
    
    Private mgrunddaten As TypeGDSGrunddaten
    
    Private mfachdaten As nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003Fachdaten
    
    ''' <summary>
    ''' Same schema file as the 0900002 message, written as xsi:schemaLocation unless replaced by a
    ''' deserialized document.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("schemaLocation", Namespace:="http://www.w3.org/2001/XMLSchema-instance")>  _
    Public SchemaLocation As String = "http://www.xjustiz.de xjustiz_0900_vollstreckung_3_3.xsd"
    
    ''' <summary>
    ''' Cache for this message's serializer, separate from every other class here.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Public Property nachrichtenkopf() As TypeGDSNachrichtenkopf
        Get
            Return Me.mnachrichtenkopf
        End Get
        Set
            Me.mnachrichtenkopf = value
        End Set
    End Property
    
    Public Property grunddaten() As TypeGDSGrunddaten
        Get
            Return Me.mgrunddaten
        End Get
        Set
            Me.mgrunddaten = value
        End Set
    End Property
    
    Public Property fachdaten() As nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003Fachdaten
        Get
            Return Me.mfachdaten
        End Get
        Set
            Me.mfachdaten = value
        End Set
    End Property
    
    ''' <summary>
    ''' This serializer accepts only the 0900003 root element, so a 0900002 document passed to this
    ''' class's Deserialize fails.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003._serializerXml Is Nothing) Then
                nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003._serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003))
            End If
            Return nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Leaves the header out of the XML while it is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtenkopf() As Boolean
        Return Not Object.Equals(Me.mnachrichtenkopf, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializegrunddaten() As Boolean
        Return Not Object.Equals(Me.mgrunddaten, Nothing)
    End Function
    
    ''' <summary>
    ''' Leaves the correction data out of the XML while it is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializefachdaten() As Boolean
        Return Not Object.Equals(Me.mfachdaten, Nothing)
    End Function
    
    ''' <summary>
    ''' Writes the whole correction message to an indented string in memory and returns it.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try 
            stream = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003.SerializerXml.Serialize(writer, Me)
            ' Needed so ReadToEnd sees the serialized bytes rather than the end of the stream.
            stream.Seek(0,SeekOrigin.Begin)
            reader = New StreamReader(stream)
            Serialize = reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Clears the outputs, then either fills obj and returns True or returns False with the
    ''' exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String,ByRef obj As nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003,ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003.Deserialize(input)
            Deserialize = true
        Catch ex As Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    ''' <summary>
    ''' Discards the exception detail and keeps only the success flag.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String,ByRef obj As nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003) As Boolean
        Dim exception As Exception = Nothing
        Deserialize = nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Parses a full correction message from text; parsing failures propagate to the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003
        Dim reader As StringReader = Nothing
        Try 
            reader = New StringReader(input)
            Deserialize = CType(nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003.SerializerXml.Deserialize(XmlReader.Create(reader)),nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003)
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Leaves the stream open and positioned wherever the serializer stopped reading.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003
        Deserialize = CType(nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003.SerializerXml.Deserialize(s),nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003)
    End Function
    
    ''' <summary>
    ''' Wraps the throwing SaveToFile and reports failure through the return value.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String,ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            SaveToFile = true
        Catch ex As Exception
            exception = ex
            SaveToFile = false
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes first, then overwrites or creates the file and writes the XML plus a trailing
    ''' line ending.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try 
            Dim xml As String = Me.Serialize
            Dim file As FileInfo = New FileInfo(fileName)
            writer = file.CreateText
            writer.WriteLine(xml)
            writer.Close
        Finally
            If (Not (writer) Is Nothing) Then
                writer.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Wraps the throwing LoadFromFile; obj stays Nothing when the result is False.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003,ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003.LoadFromFile(fileName)
            LoadFromFile = true
        Catch ex As Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003) As Boolean
        Dim exception As Exception = Nothing
        LoadFromFile = nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Requires an existing file, reads it completely as text, closes it, and parses the text with
    ''' Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            LoadFromFile = nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003.Deserialize(xml)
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
