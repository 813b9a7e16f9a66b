' Maps the XML messages of one XML namespace to Visual Basic objects and back: two message roots,
' one payload type with a single text element, and one entry type used inside one of the roots.
' Every class carries the same helpers. A shared XmlSerializer is built on first use. Serialize
' turns the object into an indented string. The Deserialize overloads turn a string or stream back
' into an object. SaveToFile and LoadFromFile add file access on top of that string form, so file
' input and output always pass through Serialize or Deserialize. Each throwing method has Boolean
' companions that catch the exception and hand it back through a ByRef parameter.
Option Explicit On
Option Strict On
Imports System
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization



''' <summary>
''' Payload type holding one optional text element, declared anonymous in the namespace so it
''' describes element content rather than a named schema type; it still has its own string, stream
''' and file helpers.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de")>  _
Public Class nachrichtvstrfehlermeldung0900008Fachdaten
    
    ''' <summary>
    ''' Backing field for fehlertext; Nothing and the empty string are both left out of the XML, see
    ''' ShouldSerializefehlertext.
    ''' </summary>
    Private mfehlertext As String
    
    ''' <summary>
    ''' One cached serializer per class, because a Shared field belongs to the class that declares
    ''' it; stays Nothing until SerializerXml is first read.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Public Property fehlertext() As String
        Get
            Return Me.mfehlertext
        End Get
        Set
            Me.mfehlertext = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Lazy creation: the first Serialize or Deserialize call builds the serializer, and
            ' every later call reuses it, so building an XmlSerializer, which is costly, happens
            ' once per class.
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(nachrichtvstrfehlermeldung0900008Fachdaten))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer finds this method by its ShouldSerialize-plus-property name and skips the
    ''' fehlertext element when it returns False. Example: after setting fehlertext to "", Serialize
    ''' writes no fehlertext element, so a round trip through Deserialize yields Nothing, not "".
    ''' </summary>
    Public Overridable Function ShouldSerializefehlertext() As Boolean
        Return (Not String.IsNullOrEmpty(fehlertext))
    End Function
    
    ''' <summary>
    ''' Writes into a MemoryStream with two-space indentation and every attribute on its own line,
    ''' then rewinds and reads the bytes back as a string. The writer's default UTF-8 encoding puts
    ''' a byte order mark first, and the StreamReader detects and drops it, so the string begins
    ''' with the XML declaration.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try 
            ms = New System.IO.MemoryStream
            Dim writerSettings As XmlWriterSettings = New XmlWriterSettings
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(ms, writerSettings)
            SerializerXml.Serialize(writer, Me)
            ' The write leaves the position at the end of the stream; without rewinding to zero,
            ' ReadToEnd would return an empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            Serialize = sr.ReadToEnd()
        Finally
            ' Disposing the reader also closes the MemoryStream it wraps; the separate check on ms
            ' still releases the stream when an exception is thrown before the reader exists.
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Resets obj and exception before trying, so on failure the caller gets obj = Nothing, the
    ''' caught exception and False. For example, malformed XML makes XmlSerializer throw an
    ''' InvalidOperationException, which ends up in exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtvstrfehlermeldung0900008Fachdaten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtvstrfehlermeldung0900008Fachdaten.Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Same as the three-argument overload, but the exception is dropped and only the Boolean
    ''' reports failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtvstrfehlermeldung0900008Fachdaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtvstrfehlermeldung0900008Fachdaten.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' A Nothing input makes the StringReader constructor throw ArgumentNullException before sr is
    ''' assigned, so the Finally block has nothing to dispose. Text whose root element does not
    ''' match what the serializer expects throws InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtvstrfehlermeldung0900008Fachdaten
        Dim sr As System.IO.StringReader = Nothing
        Try 
            sr = New System.IO.StringReader(input)
            Deserialize = CType(nachrichtvstrfehlermeldung0900008Fachdaten.SerializerXml.Deserialize(XmlReader.Create(sr)),nachrichtvstrfehlermeldung0900008Fachdaten)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open; the caller keeps
    ''' ownership of s and must dispose it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtvstrfehlermeldung0900008Fachdaten
        Deserialize = CType(nachrichtvstrfehlermeldung0900008Fachdaten.SerializerXml.Deserialize(s),nachrichtvstrfehlermeldung0900008Fachdaten)
    End Function
    
    ''' <summary>
    ''' Catches any failure from SaveToFile, such as a missing directory or denied access, and
    ''' returns it through exception instead of throwing.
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
    ''' Serializes before opening the file, so an error while building the XML leaves an existing
    ''' file untouched. CreateText creates the file or truncates an existing one and writes UTF-8
    ''' text; WriteLine adds a line break after the closing tag.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize
            Dim fileInfo As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = fileInfo.CreateText
            streamWriter.WriteLine(xmlString)
            ' Close flushes the buffered text to disk; the Dispose in Finally only matters when
            ' WriteLine or CreateText threw first.
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' File counterpart of the Boolean Deserialize wrapper: obj is Nothing and exception is set
    ''' whenever opening, reading or parsing fails.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtvstrfehlermeldung0900008Fachdaten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtvstrfehlermeldung0900008Fachdaten.LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtvstrfehlermeldung0900008Fachdaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtvstrfehlermeldung0900008Fachdaten.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' FileMode.Open with read access fails with FileNotFoundException when the file does not exist
    ''' and never creates one. The StreamReader picks the text encoding from a byte order mark if
    ''' present and otherwise reads UTF-8.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtvstrfehlermeldung0900008Fachdaten
        Dim fileStream As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fileStream)
            Dim xmlString As String = sr.ReadToEnd
            ' Closes the file before parsing so that the handle is not held during
            ' deserialization; the Dispose calls in Finally then only act when reading threw.
            sr.Close
            fileStream.Close
            ' Parsing goes through the string overload, so a file and a string with the same
            ' content give the same result and the same exceptions.
            LoadFromFile = nachrichtvstrfehlermeldung0900008Fachdaten.Deserialize(xmlString)
        Finally
            If (Not (fileStream) Is Nothing) Then
                fileStream.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Root message class: an optional header, optional basic data and document objects, and an array
''' of special files under fachdaten, plus the xsi:schemaLocation attribute.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de"),  _
 System.Xml.Serialization.XmlRootAttribute("nachricht.gvz.datenaustausch.2500001", Namespace:="http://www.xjustiz.de", IsNullable:=false)>  _
Public Class nachrichtgvzdatenaustausch2500001
    
    Private mnachrichtenkopf As TypeGDSNachrichtenkopf
    
    Private mgrunddaten As TypeGDSGrunddaten
    
    Private mschriftgutobjekte As TypeGDSSchriftgutobjekte
    
    ''' <summary>
    ''' Array of special files; each entry becomes one sonderakte element inside a single fachdaten
    ''' wrapper element.
    ''' </summary>
    Private mfachdaten() As TypeGVZSonderakte
    
    ''' <summary>
    ''' Public field written as the xsi:schemaLocation attribute. XmlSerializer builds new objects
    ''' through the default constructor, so this initializer runs on Deserialize too; input without
    ''' the attribute keeps this default, and input with it replaces the value.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("schemaLocation", Namespace:="http://www.w3.org/2001/XMLSchema-instance")>  _
    Public SchemaLocation As String = "http://www.xjustiz.de xjustiz_2500_gerichtsvollzieher_3_3.xsd"
    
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
    
    Public Property schriftgutobjekte() As TypeGDSSchriftgutobjekte
        Get
            Return Me.mschriftgutobjekte
        End Get
        Set
            Me.mschriftgutobjekte = value
        End Set
    End Property
    
    ''' <summary>
    ''' The array is written as a fachdaten element whose children are named sonderakte, one per
    ''' array entry, in array order.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("sonderakte", IsNullable:=false)>  _
    Public Property fachdaten() As TypeGVZSonderakte()
        Get
            Return Me.mfachdaten
        End Get
        Set
            Me.mfachdaten = value
        End Set
    End Property
    
    ''' <summary>
    ''' This serializer is built for the root type and also handles the nested header, data and
    ''' special-file types reachable from it, so those need no serializers of their own here.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(nachrichtgvzdatenaustausch2500001))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Object.Equals against Nothing is True only for a missing reference, so a header object whose
    ''' members are all empty is still written as an element.
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtenkopf() As Boolean
        Return (Not (Object.Equals(mnachrichtenkopf, Nothing)))
    End Function
    
    Public Overridable Function ShouldSerializegrunddaten() As Boolean
        Return (Not (Object.Equals(mgrunddaten, Nothing)))
    End Function
    
    Public Overridable Function ShouldSerializeschriftgutobjekte() As Boolean
        Return (Not (Object.Equals(mschriftgutobjekte, Nothing)))
    End Function
    
    ''' <summary>
    ''' Produces the same formatting as the other classes; the outer element name and namespace come
    ''' from the XmlRoot attribute on the class.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try 
            ms = New System.IO.MemoryStream
            Dim writerSettings As XmlWriterSettings = New XmlWriterSettings
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(ms, writerSettings)
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            Serialize = sr.ReadToEnd()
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
    ''' Boolean wrapper over the string overload; a root element other than
    ''' nachricht.gvz.datenaustausch.2500001 in the namespace is reported as False with the
    ''' serializer's exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtgvzdatenaustausch2500001, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtgvzdatenaustausch2500001.Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtgvzdatenaustausch2500001) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtgvzdatenaustausch2500001.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' The root element must be nachricht.gvz.datenaustausch.2500001 in the class namespace, as
    ''' declared by XmlRoot; any other root element throws.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtgvzdatenaustausch2500001
        Dim sr As System.IO.StringReader = Nothing
        Try 
            sr = New System.IO.StringReader(input)
            Deserialize = CType(nachrichtgvzdatenaustausch2500001.SerializerXml.Deserialize(XmlReader.Create(sr)),nachrichtgvzdatenaustausch2500001)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Leaves the stream open, unlike LoadFromFile, which closes the file it opens itself.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtgvzdatenaustausch2500001
        Deserialize = CType(nachrichtgvzdatenaustausch2500001.SerializerXml.Deserialize(s),nachrichtgvzdatenaustausch2500001)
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
    ''' Overwrites any existing file at fileName completely; nothing is appended.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize
            Dim fileInfo As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = fileInfo.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtgvzdatenaustausch2500001, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtgvzdatenaustausch2500001.LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtgvzdatenaustausch2500001) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtgvzdatenaustausch2500001.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the entire file into memory before parsing, so peak memory holds both the text and the
    ''' resulting object graph.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtgvzdatenaustausch2500001
        Dim fileStream As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fileStream)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            fileStream.Close
            LoadFromFile = nachrichtgvzdatenaustausch2500001.Deserialize(xmlString)
        Finally
            If (Not (fileStream) Is Nothing) Then
                fileStream.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Root message class for the acknowledgment: an optional header plus an array of
''' uebernahmebestaetigung entries under fachdaten, with the same schemaLocation attribute default
''' as the data exchange message.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de"),  _
 System.Xml.Serialization.XmlRootAttribute("nachricht.gvz.uebernahmebestaetigung.2500002", Namespace:="http://www.xjustiz.de", IsNullable:=false)>  _
Public Class nachrichtgvzuebernahmebestaetigung2500002
    
    Private mnachrichtenkopf As TypeGDSNachrichtenkopf
    
    ''' <summary>
    ''' Entries of the acknowledgment, each of the entry type declared below.
    ''' </summary>
    Private mfachdaten() As nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung
    
    ''' <summary>
    ''' Same handling as in the data exchange message: the default is set at construction and is
    ''' overwritten only when the input carries the attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("schemaLocation", Namespace:="http://www.w3.org/2001/XMLSchema-instance")>  _
    Public SchemaLocation As String = "http://www.xjustiz.de xjustiz_2500_gerichtsvollzieher_3_3.xsd"
    
    Private Shared _serializerXml As XmlSerializer
    
    Public Property nachrichtenkopf() As TypeGDSNachrichtenkopf
        Get
            Return Me.mnachrichtenkopf
        End Get
        Set
            Me.mnachrichtenkopf = value
        End Set
    End Property
    
    ''' <summary>
    ''' Each array entry is written as an uebernahmebestaetigung element inside the fachdaten
    ''' wrapper element.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("uebernahmebestaetigung", IsNullable:=false)>  _
    Public Property fachdaten() As nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung()
        Get
            Return Me.mfachdaten
        End Get
        Set
            Me.mfachdaten = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(nachrichtgvzuebernahmebestaetigung2500002))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Only the header has a ShouldSerialize method in this class; fachdaten has none.
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtenkopf() As Boolean
        Return (Not (Object.Equals(mnachrichtenkopf, Nothing)))
    End Function
    
    ''' <summary>
    ''' The string returned here is the form written by SaveToFile and accepted by the string
    ''' Deserialize overload.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try 
            ms = New System.IO.MemoryStream
            Dim writerSettings As XmlWriterSettings = New XmlWriterSettings
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(ms, writerSettings)
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            Serialize = sr.ReadToEnd()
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
    ''' On failure obj is reset to Nothing even if the caller passed in an existing object.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtgvzuebernahmebestaetigung2500002.Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtgvzuebernahmebestaetigung2500002.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Accepts only a document whose root is nachricht.gvz.uebernahmebestaetigung.2500002 in the
    ''' class namespace; other message types throw.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtgvzuebernahmebestaetigung2500002
        Dim sr As System.IO.StringReader = Nothing
        Try 
            sr = New System.IO.StringReader(input)
            Deserialize = CType(nachrichtgvzuebernahmebestaetigung2500002.SerializerXml.Deserialize(XmlReader.Create(sr)),nachrichtgvzuebernahmebestaetigung2500002)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The caller owns s; it is neither rewound nor closed here.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtgvzuebernahmebestaetigung2500002
        Deserialize = CType(nachrichtgvzuebernahmebestaetigung2500002.SerializerXml.Deserialize(s),nachrichtgvzuebernahmebestaetigung2500002)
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
    ''' Any exception from Serialize, CreateText or WriteLine propagates; the Boolean overload is
    ''' the catching variant.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize
            Dim fileInfo As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = fileInfo.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtgvzuebernahmebestaetigung2500002.LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtgvzuebernahmebestaetigung2500002.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Fails when the file is missing or its content is not this message type; the parse error
    ''' comes from the string Deserialize overload.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtgvzuebernahmebestaetigung2500002
        Dim fileStream As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fileStream)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            fileStream.Close
            LoadFromFile = nachrichtgvzuebernahmebestaetigung2500002.Deserialize(xmlString)
        Finally
            If (Not (fileStream) Is Nothing) Then
                fileStream.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Entry type with two optional child elements, az.abgebenderGV and az.uebernehmenderGV, each left
''' out of the XML when its reference is Nothing.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de")>  _
Public Class nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung
    
    Private mazabgebenderGV As nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzabgebenderGV
    
    Private mazuebernehmenderGV As nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzuebernehmenderGV
    
    Private Shared _serializerXml As XmlSerializer
    
    ''' <summary>
    ''' XmlElement maps the property to the dotted element name, since a dot cannot appear in a
    ''' Visual Basic identifier.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("az.abgebenderGV")>  _
    Public Property azabgebenderGV() As nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzabgebenderGV
        Get
            Return Me.mazabgebenderGV
        End Get
        Set
            Me.mazabgebenderGV = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("az.uebernehmenderGV")>  _
    Public Property azuebernehmenderGV() As nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzuebernehmenderGV
        Get
            Return Me.mazuebernehmenderGV
        End Get
        Set
            Me.mazuebernehmenderGV = value
        End Set
    End Property
    
    ''' <summary>
    ''' Serializer for this entry type on its own; entries inside an acknowledgment are handled by
    ''' the root message's serializer instead.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Leaves out az.abgebenderGV only when the field is Nothing; an instance with empty content
    ''' still produces the element.
    ''' </summary>
    Public Overridable Function ShouldSerializeazabgebenderGV() As Boolean
        Return (Not (Object.Equals(mazabgebenderGV, Nothing)))
    End Function
    
    Public Overridable Function ShouldSerializeazuebernehmenderGV() As Boolean
        Return (Not (Object.Equals(mazuebernehmenderGV, Nothing)))
    End Function
    
    ''' <summary>
    ''' Lets a single entry be turned into an XML string without a surrounding message.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try 
            ms = New System.IO.MemoryStream
            Dim writerSettings As XmlWriterSettings = New XmlWriterSettings
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(ms, writerSettings)
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            Serialize = sr.ReadToEnd()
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
    ''' Reports failure through the Boolean and exception instead of throwing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung.Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Parses a standalone entry document, not an acknowledgment message; passing a whole message
    ''' text throws because its root element differs.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung
        Dim sr As System.IO.StringReader = Nothing
        Try 
            sr = New System.IO.StringReader(input)
            Deserialize = CType(nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung.SerializerXml.Deserialize(XmlReader.Create(sr)),nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Same stream contract as the other classes: reads from the current position and does not
    ''' close s.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung
        Deserialize = CType(nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung.SerializerXml.Deserialize(s),nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung)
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
    ''' The file holds only this entry, with the same formatting as Serialize plus one trailing line
    ''' break.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize
            Dim fileInfo As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = fileInfo.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung.LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Round trip counterpart of SaveToFile: a file written by it loads back into an equal set of
    ''' child elements, except that children left out as Nothing stay Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung
        Dim fileStream As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fileStream)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            fileStream.Close
            LoadFromFile = nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung.Deserialize(xmlString)
        Finally
            If (Not (fileStream) Is Nothing) Then
                fileStream.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class
