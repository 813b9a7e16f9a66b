Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml

''' <summary>
''' Top-level holder: zero or more choice entries and zero or more free-text entries, each written
''' as repeated sibling elements directly under this element with no wrapping list element.
''' </summary>
<Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungen
    ''' <summary>
    ''' Backing array for the choice entries. Nothing and an empty array both produce no
    ''' auswahl_artDerKostenforderung elements on output.
    ''' </summary>
    Private mauswahl_artDerKostenforderung() As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderung
    ''' <summary>
    ''' The property stores and returns this array reference itself, so changes a caller makes to
    ''' the array's elements are seen by this instance and by the next Serialize.
    ''' </summary>
    Private mfreieEingabe() As TypeZVSTRFreieEingabe
    ''' <summary>
    ''' Shared by all instances of this class and filled by SerializerXml. Each other class in this
    ''' file declares its own field of this name, because a Shared field belongs only to the class
    ''' that declares it.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
    End Sub
    
    ''' <summary>
    ''' Each array entry becomes its own auswahl_artDerKostenforderung element, in array order. On
    ''' reading, the repeated elements are collected back into a new array.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("auswahl_artDerKostenforderung")> _
    Public Property auswahl_artDerKostenforderung() As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderung()
        Get
            Return Me.mauswahl_artDerKostenforderung
        End Get
        Set
            Me.mauswahl_artDerKostenforderung = value
        End Set
    End Property
    
    ''' <summary>
    ''' Same repeated-element mapping as the choice list, under the element name freieEingabe.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("freieEingabe")> _
    Public Property freieEingabe() As TypeZVSTRFreieEingabe()
        Get
            Return Me.mfreieEingabe
        End Get
        Set
            Me.mfreieEingabe = value
        End Set
    End Property
    
    ''' <summary>
    ''' Creates the serializer only while _serializerXml is still Nothing and returns the stored
    ''' instance on later calls. The mapping covers the whole type graph reachable from this class,
    ''' including the choice entry class and the element types listed on its Item.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungen))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Instanz als XML Dokument (String) ausgeben.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim myReader As StreamReader = Nothing
        Dim myStream As MemoryStream = Nothing
        
        Try
            ' The XML is written into memory so it can be returned as a string. The settings give
            ' two-space indentation and put each attribute on its own line.
            myStream = New MemoryStream()
            
            Dim ws As New XmlWriterSettings()
            ws.Indent = True
            ws.IndentChars = "  "
            ws.NewLineOnAttributes = True
            
            Dim writer As XmlWriter = XmlWriter.Create(myStream, ws)
            
            SerializerXml.Serialize(writer, Me)
            
            ' Writing leaves the position at the end of the data. Rewinding to 0 is what lets
            ' ReadToEnd return the document rather than an empty string.
            myStream.Seek(0, SeekOrigin.Begin)
            
            ' Decodes the bytes produced by the XmlWriter, which writes UTF-8 unless its settings
            ' name another encoding.
            myReader = New StreamReader(myStream)
            
            Return myReader.ReadToEnd
        Finally
            ' Disposing the StreamReader also closes the MemoryStream it wraps, so the second
            ' Dispose below has nothing left to release.
            If (Not (myReader) Is Nothing) Then
                myReader.Dispose
            End If
            If (Not (myStream) Is Nothing) Then
                myStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Instanz aus einem XML Dokument (String) erzeugen. Auftretende
    ''' Exception wird durch Rückgabewert false signalisiert und
    ''' kann in der Variablen exception abgeholt werden.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungen, ByRef exception As System.Exception) As Boolean
        ' Both ByRef outputs are cleared before parsing. After False, obj is Nothing and exception
        ' holds the error. After True, exception is Nothing.
        exception = Nothing
        obj = Nothing
        Try
            ' Any exception from the string overload, such as text that is not well-formed XML or
            ' an input of Nothing, is caught and reported through the return value instead of
            ' being thrown.
            obj = TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungen.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' For callers who only need success or failure: the exception is captured in a local and then
    ''' dropped.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungen) As Boolean
        Dim ex As System.Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungen
        ' Parses the text through an XmlReader over a StringReader. A document the serializer
        ' cannot map to this class makes it throw InvalidOperationException, which propagates to
        ' the caller here.
        Dim reader As StringReader = Nothing
        Try
            reader = New StringReader(input)
            ' CType only narrows the Object the serializer returns. Because the serializer was
            ' created for this class, a successful parse yields an instance of it.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(reader)),TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungen)
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position. Nothing in this method disposes s, so the caller
    ''' keeps ownership of the stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungen
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungen)
    End Function
    
    ''' <summary>
    ''' Instanz in Datei speichern (UTF-8 Format). Auftretende
    ''' Exception wird durch Rückgabewert false signalisiert und
    ''' kann in der Variablen exception abgeholt werden.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' Overload that reports failure through its return value. The one-argument SaveToFile it
        ' calls is Overridable, so a derived class's override of it runs here.
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            ' The document is built before the file is touched, so a serialization error throws
            ' before any existing file is opened or truncated.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file, or truncates an existing one, and writes UTF-8 text. A
            ' missing directory or denied access throws at this point.
            writer = xmlFile.CreateText
            ' WriteLine appends a line break, so the file ends with one more newline than the
            ' string Serialize returned.
            writer.WriteLine(xmlString)
            ' Close flushes the text on the normal path. The Dispose in Finally releases the file
            ' handle when WriteLine or Serialize throws first.
            writer.Close
        Finally
            If (Not (writer) Is Nothing) Then
                writer.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Instanz aus Datei neu erzeugen (UTF-8 Format erwartet). Auftretende
    ''' Exception wird durch Rückgabewert false signalisiert und
    ''' kann in der Variablen exception abgeholt werden.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungen, ByRef exception As System.Exception) As Boolean
        ' Same reporting pattern as the string Deserialize: a missing file, an access error or
        ' invalid XML all end in False, with obj Nothing and the exception stored.
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungen.LoadFromFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Success-or-failure form that discards the exception.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungen) As Boolean
        Dim ex As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungen
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist and throws FileNotFoundException otherwise.
            ' Read access is all the load needs.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' The reader decodes the file as UTF-8 unless a byte order mark at the start names
            ' another encoding.
            sr = New StreamReader(file)
            ' The whole file is read into memory, and both streams are closed before parsing, so
            ' the file is no longer held open while the XML is deserialized.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungen.Deserialize(xmlString)
        Finally
            ' These Dispose calls matter on the failure paths. After the Close calls above, they
            ' release nothing more.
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
''' One choice entry. It wraps a single cost claim whose concrete class decides which of three
''' element names appears in the XML.
''' </summary>
<Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderung
    ''' <summary>
    ''' Declared as the base type TypeZVSTRKostenforderung so that an instance of any of the three
    ''' mapped derived types can be stored here.
    ''' </summary>
    Private mitem As TypeZVSTRKostenforderung
    ''' <summary>
    ''' This entry class's own serializer cache, separate from the container's.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
    End Sub
    
    ''' <summary>
    ''' The serializer picks the element name from the runtime type of Item. A FestgesetzteKosten
    ''' instance is written as festgesetzteKosten, and a
    ''' KostenDesMahnverfahrensvollstreckungsbescheid instance as
    ''' kostenDesMahnverfahrens.vollstreckungsbescheid. On reading, the element name chooses which
    ''' class is created.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("festgesetzteKosten", GetType(TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungFestgesetzteKosten)),  _
     System.Xml.Serialization.XmlElementAttribute("kostenDesMahnverfahrens.vollstreckungsbescheid", GetType(TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungKostenDesMahnverfahrensvollstreckungsbescheid)),  _
     System.Xml.Serialization.XmlElementAttribute("titulierteVorgerichtlicheKosten", GetType(TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungTitulierteVorgerichtlicheKosten))> _
    Public Property Item() As TypeZVSTRKostenforderung
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
        End Set
    End Property
    
    ''' <summary>
    ''' A serializer rooted at the entry type lets a single entry be saved or loaded outside its
    ''' container.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderung))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer finds this method by its ShouldSerialize naming pattern. Returning False when
    ''' mitem is Nothing means no choice element is written, so an empty entry serializes as an
    ''' element with no child.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not (Object.Equals(Me.mitem,Nothing))
    End Function
    
    ''' <summary>
    ''' Instanz als XML Dokument (String) ausgeben.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim myReader As StreamReader = Nothing
        Dim myStream As MemoryStream = Nothing
        
        Try
            ' Same in-memory pipeline as the container's Serialize. Here the root is the entry
            ' itself, so only the one chosen cost element appears inside it.
            myStream = New MemoryStream()
            
            Dim ws As New XmlWriterSettings()
            ws.Indent = True
            ws.IndentChars = "  "
            ws.NewLineOnAttributes = True
            
            Dim writer As XmlWriter = XmlWriter.Create(myStream, ws)
            
            SerializerXml.Serialize(writer, Me)
            
            ' Example: if the serializer wrote 300 bytes, Position is 300 and a read would return
            ' nothing. Seek(0) moves it back so that all 300 bytes are decoded.
            myStream.Seek(0, SeekOrigin.Begin)
            
            myReader = New StreamReader(myStream)
            
            Return myReader.ReadToEnd
        Finally
            If (Not (myReader) Is Nothing) Then
                myReader.Dispose
            End If
            If (Not (myStream) Is Nothing) Then
                myStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Instanz aus einem XML Dokument (String) erzeugen. Auftretende
    ''' Exception wird durch Rückgabewert false signalisiert und
    ''' kann in der Variablen exception abgeholt werden.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderung, ByRef exception As System.Exception) As Boolean
        ' Clearing obj first means a caller reusing a variable never keeps an older entry after a
        ' failed parse.
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderung.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderung) As Boolean
        Dim ex As System.Exception = Nothing
        ' The exception local receives the error, but nothing reads it after the call.
        Return Deserialize(input, obj, ex)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderung
        Dim reader As StringReader = Nothing
        Try
            ' Example: an input of Nothing makes the StringReader constructor throw
            ' ArgumentNullException before any parsing. The Finally then finds reader still
            ' Nothing and skips Dispose.
            reader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(reader)),TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderung)
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderung
        ' Parses straight from the caller's stream without first copying it into a string.
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderung)
    End Function
    
    ''' <summary>
    ''' Instanz in Datei speichern (UTF-8 Format). Auftretende
    ''' Exception wird durch Rückgabewert false signalisiert und
    ''' kann in der Variablen exception abgeholt werden.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' exception is cleared before the attempt, so a True result always leaves it Nothing.
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            ' Uses this class's Serialize, so the saved file's root element is the entry, not the
            ' container.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' An existing file at fileName is overwritten, not appended to.
            writer = xmlFile.CreateText
            writer.WriteLine(xmlString)
            writer.Close
        Finally
            If (Not (writer) Is Nothing) Then
                writer.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Instanz aus Datei neu erzeugen (UTF-8 Format erwartet). Auftretende
    ''' Exception wird durch Rückgabewert false signalisiert und
    ''' kann in der Variablen exception abgeholt werden.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderung, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Delegates to the one-argument LoadFromFile, so every I/O and parse error lands in
            ' the Catch below.
            obj = TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderung.LoadFromFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderung) As Boolean
        Dim ex As System.Exception = Nothing
        ' Boolean-only load: the caller learns whether it worked but not why.
        Return LoadFromFile(fileName, obj, ex)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderung
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Opening with FileAccess.Read is all this method needs, since it only reads.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' Parsing goes through this class's string Deserialize, so load errors surface the
            ' same way as errors for text input.
            Return TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderung.Deserialize(xmlString)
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
''' Element type for the festgesetzteKosten choice. Apart from serialization helpers it declares no
''' members, so its XML content comes from the public members it inherits from
''' TypeZVSTRKostenforderung.
''' </summary>
<Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungFestgesetzteKosten
    Inherits TypeZVSTRKostenforderung
    ''' <summary>
    ''' A serializer built for this derived type lets an instance be written as a document of its
    ''' own, with this class as the root.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
    End Sub
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                ' The mapping is generated for this exact class, so inherited public members are
                ' included as well.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungFestgesetzteKosten))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Instanz als XML Dokument (String) ausgeben.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        ' Shadows hides the base class member of the same name. A call through a variable typed as
        ' TypeZVSTRKostenforderung does not reach this method; a call through this class's type
        ' does.
        Dim myReader As StreamReader = Nothing
        Dim myStream As MemoryStream = Nothing
        
        Try
            myStream = New MemoryStream()
            
            Dim ws As New XmlWriterSettings()
            ws.Indent = True
            ws.IndentChars = "  "
            ws.NewLineOnAttributes = True
            
            Dim writer As XmlWriter = XmlWriter.Create(myStream, ws)
            
            ' Me is serialized with the serializer built for this derived class, so the root
            ' follows this class's mapping rather than the base's.
            SerializerXml.Serialize(writer, Me)
            
            myStream.Seek(0, SeekOrigin.Begin)
            
            myReader = New StreamReader(myStream)
            
            ' The returned text begins with the XML declaration the writer emits, followed by the
            ' indented root element.
            Return myReader.ReadToEnd
        Finally
            If (Not (myReader) Is Nothing) Then
                myReader.Dispose
            End If
            If (Not (myStream) Is Nothing) Then
                myStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Instanz aus einem XML Dokument (String) erzeugen. Auftretende
    ''' Exception wird durch Rückgabewert false signalisiert und
    ''' kann in der Variablen exception abgeholt werden.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungFestgesetzteKosten, ByRef exception As System.Exception) As Boolean
        ' Both ByRef outputs are reset before the parse, so their old values never survive a
        ' failed call.
        exception = Nothing
        obj = Nothing
        Try
            ' Qualifying the call with the class name keeps it on this class's one-argument
            ' Deserialize.
            obj = TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungFestgesetzteKosten.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungFestgesetzteKosten) As Boolean
        Dim ex As System.Exception = Nothing
        ' The exception is collected but not passed back.
        Return Deserialize(input, obj, ex)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungFestgesetzteKosten
        Dim reader As StringReader = Nothing
        Try
            reader = New StringReader(input)
            ' The result can only be this derived type, because the serializer was created for it
            ' alone.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(reader)),TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungFestgesetzteKosten)
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungFestgesetzteKosten
        ' The caller keeps ownership of s, and reading starts wherever its position currently is.
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungFestgesetzteKosten)
    End Function
    
    ''' <summary>
    ''' Instanz in Datei speichern (UTF-8 Format). Auftretende
    ''' Exception wird durch Rückgabewert false signalisiert und
    ''' kann in der Variablen exception abgeholt werden.
    ''' </summary>
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' SaveToFile is also declared with Shadows, so this call binds to the one-argument
        ' SaveToFile of this class.
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            ' Binds to this class's shadowing Serialize, not the base class's.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' Creates or truncates the target file and writes UTF-8 text.
            writer = xmlFile.CreateText
            writer.WriteLine(xmlString)
            writer.Close
        Finally
            If (Not (writer) Is Nothing) Then
                writer.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Instanz aus Datei neu erzeugen (UTF-8 Format erwartet). Auftretende
    ''' Exception wird durch Rückgabewert false signalisiert und
    ''' kann in der Variablen exception abgeholt werden.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungFestgesetzteKosten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Any failure while opening, reading or parsing ends in the Catch below with obj left
            ' Nothing.
            obj = TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungFestgesetzteKosten.LoadFromFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungFestgesetzteKosten) As Boolean
        Dim ex As System.Exception = Nothing
        ' Boolean-only variant. The exception is dropped.
        Return LoadFromFile(fileName, obj, ex)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungFestgesetzteKosten
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' A missing file throws FileNotFoundException here, before any reader exists.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' Reading everything first means the file handle is closed before Deserialize runs.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungFestgesetzteKosten.Deserialize(xmlString)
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
''' Element type for the kostenDesMahnverfahrens.vollstreckungsbescheid choice. The dot belongs to
''' the XML element name, while the class name leaves it out. Like the previous class, it declares
''' no members of its own besides serialization helpers.
''' </summary>
<Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungKostenDesMahnverfahrensvollstreckungsbescheid
    Inherits TypeZVSTRKostenforderung
    ''' <summary>
    ''' This derived class's own cache. It does not share a serializer with the base or with the
    ''' sibling choice class.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
    End Sub
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                ' Built once while the field is still Nothing, then reused by every Serialize,
                ' Deserialize and load in this class.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungKostenDesMahnverfahrensvollstreckungsbescheid))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Instanz als XML Dokument (String) ausgeben.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        ' Shadows makes the choice of Serialize depend on the static type of the reference:
        ' through this class's type, this method runs and writes this class as the root.
        Dim myReader As StreamReader = Nothing
        Dim myStream As MemoryStream = Nothing
        
        Try
            myStream = New MemoryStream()
            
            Dim ws As New XmlWriterSettings()
            ws.Indent = True
            ws.IndentChars = "  "
            ws.NewLineOnAttributes = True
            
            Dim writer As XmlWriter = XmlWriter.Create(myStream, ws)
            
            SerializerXml.Serialize(writer, Me)
            
            ' Rewinding is required before the read, or ReadToEnd starts at the end of the written
            ' data and returns an empty string.
            myStream.Seek(0, SeekOrigin.Begin)
            
            myReader = New StreamReader(myStream)
            
            Return myReader.ReadToEnd
        Finally
            ' Disposing the reader also closes the wrapped MemoryStream. The second check then has
            ' nothing left to release.
            If (Not (myReader) Is Nothing) Then
                myReader.Dispose
            End If
            If (Not (myStream) Is Nothing) Then
                myStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Instanz aus einem XML Dokument (String) erzeugen. Auftretende
    ''' Exception wird durch Rückgabewert false signalisiert und
    ''' kann in der Variablen exception abgeholt werden.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungKostenDesMahnverfahrensvollstreckungsbescheid, ByRef exception As System.Exception) As Boolean
        ' After False, obj is Nothing and exception holds the error. After True, exception is
        ' Nothing.
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungKostenDesMahnverfahrensvollstreckungsbescheid.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungKostenDesMahnverfahrensvollstreckungsbescheid) As Boolean
        Dim ex As System.Exception = Nothing
        ' Discards the exception and keeps only the Boolean result.
        Return Deserialize(input, obj, ex)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungKostenDesMahnverfahrensvollstreckungsbescheid
        Dim reader As StringReader = Nothing
        Try
            reader = New StringReader(input)
            ' An input that is not well-formed XML throws from this call and is not caught in this
            ' overload.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(reader)),TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungKostenDesMahnverfahrensvollstreckungsbescheid)
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungKostenDesMahnverfahrensvollstreckungsbescheid
        ' Reads from the stream's current position without closing it.
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungKostenDesMahnverfahrensvollstreckungsbescheid)
    End Function
    
    ''' <summary>
    ''' Instanz in Datei speichern (UTF-8 Format). Auftretende
    ''' Exception wird durch Rückgabewert false signalisiert und
    ''' kann in der Variablen exception abgeholt werden.
    ''' </summary>
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' Failure is reported by the return value. The exception object is handed back through the
        ' ByRef parameter.
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            ' Serializing before creating the file means a failed serialization leaves an existing
            ' file untouched.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            writer = xmlFile.CreateText
            ' The file receives the serialized text plus one trailing line break.
            writer.WriteLine(xmlString)
            writer.Close
        Finally
            If (Not (writer) Is Nothing) Then
                writer.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Instanz aus Datei neu erzeugen (UTF-8 Format erwartet). Auftretende
    ''' Exception wird durch Rückgabewert false signalisiert und
    ''' kann in der Variablen exception abgeholt werden.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungKostenDesMahnverfahrensvollstreckungsbescheid, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Delegates to the one-argument LoadFromFile of this class, so errors from opening,
            ' reading and parsing all arrive in the Catch.
            obj = TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungKostenDesMahnverfahrensvollstreckungsbescheid.LoadFromFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungKostenDesMahnverfahrensvollstreckungsbescheid) As Boolean
        Dim ex As System.Exception = Nothing
        ' Boolean-only load. The exception is not returned.
        Return LoadFromFile(fileName, obj, ex)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungKostenDesMahnverfahrensvollstreckungsbescheid
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open throws when the file does not exist, so no empty file is ever created
            ' by a load.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' Decoded as UTF-8 unless a byte order mark names another encoding.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' Streams are closed first, and parsing then goes through this class's string
            ' Deserialize.
            Return TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungKostenDesMahnverfahrensvollstreckungsbescheid.Deserialize(xmlString)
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
