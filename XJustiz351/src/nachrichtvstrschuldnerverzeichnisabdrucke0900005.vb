Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports System.ComponentModel
Imports System.IO
Imports System.Xml


''' <summary>
''' XmlRoot sets the element name and namespace that this class writes as the top element.
''' Deserialize expects the same name and namespace at the top of its input and rejects any other.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de"),  _
 System.Xml.Serialization.XmlRootAttribute("nachricht.vstr.schuldnerverzeichnis.abdrucke.0900005", Namespace:="http://www.xjustiz.de", IsNullable:=false)>  _
Public Class nachrichtvstrschuldnerverzeichnisabdrucke0900005
    
    ''' <summary>
    ''' Backing fields for the three child elements. Each stays Nothing until it is set, and a
    ''' Nothing field is left out of the output by its ShouldSerialize function.
    ''' </summary>
    Private mnachrichtenkopf As TypeGDSNachrichtenkopf
    
    Private mgrunddaten As TypeGDSGrunddaten
    
    Private mfachdaten As nachrichtvstrschuldnerverzeichnisabdrucke0900005Fachdaten
    
    ''' <summary>
    ''' Written as the xsi:schemaLocation attribute on the root element. The initializer gives every
    ''' new instance this namespace and schema file pair. When reading, a value in the input
    ''' replaces it, and input without the attribute keeps the default.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("schemaLocation", Namespace:="http://www.w3.org/2001/XMLSchema-instance")>  _
    Public SchemaLocation As String = "http://www.xjustiz.de xjustiz_0900_vollstreckung_3_3.xsd"
    
    ''' <summary>
    ''' Shared by all instances of this class and filled in by SerializerXml. Each class in this
    ''' file keeps its own, because a serializer is made for exactly one top-level type.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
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

    Public Property fachdaten() As nachrichtvstrschuldnerverzeichnisabdrucke0900005Fachdaten
        Get
            Return Me.mfachdaten
        End Get
        Set
            Me.mfachdaten = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' Builds the serializer through XmlSerializerFactory on the first call only, then
            ' returns the same instance. Serialize and the string and stream Deserialize overloads
            ' all go through here, so later calls skip construction.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtvstrschuldnerverzeichnisabdrucke0900005))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    '''ShouldSerialize-Methode(n)
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtenkopf() As Boolean
        ' XmlSerializer looks for a public function named ShouldSerialize plus the property name.
        ' It writes the nachrichtenkopf element only when that function returns true, so a Nothing
        ' header produces no element. The function is Overridable, so a subclass can change the
        ' rule.
        If (Object.Equals(Me.mnachrichtenkopf, Nothing)) Then
            Return false
        End If
        Return true
    End Function
    
    ''' <summary>
    '''ShouldSerialize-Methode(n)
    ''' </summary>
    Public Overridable Function ShouldSerializegrunddaten() As Boolean
        ' Same rule for grunddaten: the element is written only when the field is not Nothing.
        If (Object.Equals(Me.mgrunddaten, Nothing)) Then
            Return false
        End If
        Return true
    End Function
    
    ''' <summary>
    '''ShouldSerialize-Methode(n)
    ''' </summary>
    Public Overridable Function ShouldSerializefachdaten() As Boolean
        ' Same rule for fachdaten: the whole fachdaten subtree is skipped while the field is
        ' Nothing.
        If (Object.Equals(Me.mfachdaten, Nothing)) Then
            Return false
        End If
        Return true
    End Function
    
    ''' <summary>
    ''' Serializes the whole object graph into a MemoryStream through an XmlWriter, then reads the
    ''' bytes back as text. Any exception from the serializer propagates to the caller after the
    ''' Finally block has released both streams.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim _stringReader As IO.StreamReader = Nothing
        Dim _memoryStream As MemoryStream = Nothing
        Try
            _memoryStream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            ' Indents each nesting level with two spaces and puts every attribute on its own line.
            ' For example, the root's xmlns declarations and schemaLocation each land on a
            ' separate line.
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim xmlWriter As XmlWriter = XmlWriter.Create(_memoryStream, settings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' After writing, the stream position sits at the end of the data. Seeking back to zero
            ' lets the reader start at the first byte; without this, ReadToEnd would return an
            ' empty string.
            _memoryStream.Seek(0, SeekOrigin.Begin)
            _stringReader = New System.IO.StreamReader(_memoryStream)
            Return _stringReader.ReadToEnd
        Finally
            ' Disposing the reader also disposes the MemoryStream it wraps, so the second Dispose
            ' has no further effect. The Nothing checks cover an exception thrown before either
            ' object was assigned.
            If (Not (_stringReader) Is Nothing) Then
                _stringReader.Dispose
            End If
            If (Not (_memoryStream) Is Nothing) Then
                _memoryStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Non-throwing form of Deserialize. It returns true with obj filled, or false with the caught
    ''' exception handed back through the exception parameter.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtvstrschuldnerverzeichnisabdrucke0900005, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' Both out values are cleared first, so a caller that reuses variables never sees a stale
        ' object or error after a failure.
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
    ''' Same as the three-argument overload but discards the exception. A caller only learns success
    ''' or failure from the Boolean result.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtvstrschuldnerverzeichnisabdrucke0900005) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Wraps the string in a StringReader and an XmlReader and lets the shared serializer build the
    ''' object. A Nothing input fails in the StringReader constructor and propagates to the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtvstrschuldnerverzeichnisabdrucke0900005
        Dim _stringReader As StringReader = Nothing
        Try
            _stringReader = New StringReader(input)
            ' The serializer only accepts input whose top element matches this class's XmlRoot
            ' name and namespace. Any other top element makes XmlSerializer throw an
            ' InvalidOperationException instead of returning a partly filled object.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(_stringReader)),nachrichtvstrschuldnerverzeichnisabdrucke0900005)
        Finally
            If (Not (_stringReader) Is Nothing) Then
                _stringReader.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position. The stream is not closed here, so the caller keeps
    ''' ownership of it and must dispose it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtvstrschuldnerverzeichnisabdrucke0900005
        Return CType(SerializerXml.Deserialize(s),nachrichtvstrschuldnerverzeichnisabdrucke0900005)
    End Function
    
    ''' <summary>
    ''' Serializes current object into file
    ''' </summary>
    ''' <param name="fileName">full path of output xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overloads Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        ' Non-throwing wrapper around the Sub overload. Failures from serialization, path checks
        ' or disk writes all end up in the exception parameter with a false result.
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
    ''' Writes the XML text produced by Serialize to fileName.
    ''' </summary>
    Public Overloads Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' Serializing before touching the file means a serialization error leaves any existing
            ' file untouched.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file, or replaces an existing file's contents, and returns a
            ' UTF-8 writer. A missing directory makes this step throw.
            streamWriter = xmlFile.CreateText
            ' WriteLine appends a line break after the XML, so the file ends one newline longer
            ' than the string from Serialize.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            ' Runs even after a failed write. Calling Dispose after a successful Close is
            ' harmless.
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Deserializes an xml file into an object
    ''' </summary>
    ''' <param name="fileName">input xml file fullpath</param>
    ''' <param name="obj">Output object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtvstrschuldnerverzeichnisabdrucke0900005, ByRef exception As Exception) As Boolean
        ' Non-throwing form of LoadFromFile. obj is Nothing and exception is set whenever opening,
        ' reading or parsing fails.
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
    ''' Same as the three-argument overload but drops the exception, leaving only the Boolean
    ''' result.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtvstrschuldnerverzeichnisabdrucke0900005) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the whole file into a string and parses it with the string overload of Deserialize.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtvstrschuldnerverzeichnisabdrucke0900005
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist already and throws if it does not.
            ' FileAccess.Read opens it without write access.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            ' Closing the reader and file before parsing releases the file handle during
            ' Deserialize. The Dispose calls in Finally only matter when reading threw earlier.
            sr.Close
            file.Close
            ' Parse errors surface here as exceptions from Deserialize.
            Return Deserialize(xmlString)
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
''' Content of the fachdaten element of the root message. AnonymousType marks it as an unnamed
''' schema type, and it carries its own copies of the serialize, deserialize and file helpers.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de")>  _
Public Class nachrichtvstrschuldnerverzeichnisabdrucke0900005Fachdaten
    
    ''' <summary>
    ''' Backing array for mitteilungsdaten. It has no ShouldSerialize function, so a Nothing array
    ''' simply writes no mitteilungsdaten elements.
    ''' </summary>
    Private mmitteilungsdaten() As nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenMitteilungsdaten
    
    Private mabdruckzeitraum As nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenAbdruckzeitraum
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' With XmlElement on an array, each entry is written as its own mitteilungsdaten element
    ''' directly inside fachdaten, without a wrapping list element. For example, a three-entry array
    ''' gives three sibling elements, in array order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("mitteilungsdaten")>  _
    Public Property mitteilungsdaten() As nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenMitteilungsdaten()
        Get
            Return Me.mmitteilungsdaten
        End Get
        Set
            Me.mmitteilungsdaten = value
        End Set
    End Property

    Public Property abdruckzeitraum() As nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenAbdruckzeitraum
        Get
            Return Me.mabdruckzeitraum
        End Get
        Set
            Me.mabdruckzeitraum = value
        End Set
    End Property
    
    ''' <summary>
    ''' Serializer for this class as the top-level type, separate from the root class's serializer.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtvstrschuldnerverzeichnisabdrucke0900005Fachdaten))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    '''ShouldSerialize-Methode(n)
    ''' </summary>
    Public Overridable Function ShouldSerializeabdruckzeitraum() As Boolean
        ' abdruckzeitraum is optional: while the field is Nothing the element is omitted, and the
        ' two dates inside it are never reached.
        If (Object.Equals(Me.mabdruckzeitraum, Nothing)) Then
            Return false
        End If
        Return true
    End Function
    
    ''' <summary>
    ''' Same steps as the root class's Serialize. Because the serializer was made for this class,
    ''' the output's top element is this object rather than a complete message.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim _stringReader As IO.StreamReader = Nothing
        Dim _memoryStream As MemoryStream = Nothing
        Try
            _memoryStream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim xmlWriter As XmlWriter = XmlWriter.Create(_memoryStream, settings)
            SerializerXml.Serialize(xmlWriter, Me)
            _memoryStream.Seek(0, SeekOrigin.Begin)
            _stringReader = New System.IO.StreamReader(_memoryStream)
            Return _stringReader.ReadToEnd
        Finally
            If (Not (_stringReader) Is Nothing) Then
                _stringReader.Dispose
            End If
            If (Not (_memoryStream) Is Nothing) Then
                _memoryStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Try-style Deserialize: it clears obj and exception, then reports failure through the Boolean
    ''' result.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtvstrschuldnerverzeichnisabdrucke0900005Fachdaten, ByRef exception As Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtvstrschuldnerverzeichnisabdrucke0900005Fachdaten) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As nachrichtvstrschuldnerverzeichnisabdrucke0900005Fachdaten
        Dim _stringReader As StringReader = Nothing
        Try
            _stringReader = New StringReader(input)
            ' The top element of the input must be the one this class's serializer expects;
            ' otherwise the serializer throws.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(_stringReader)),nachrichtvstrschuldnerverzeichnisabdrucke0900005Fachdaten)
        Finally
            If (Not (_stringReader) Is Nothing) Then
                _stringReader.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position, and the caller keeps ownership of the stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtvstrschuldnerverzeichnisabdrucke0900005Fachdaten
        Return CType(SerializerXml.Deserialize(s),nachrichtvstrschuldnerverzeichnisabdrucke0900005Fachdaten)
    End Function
    
    ''' <summary>
    ''' Serializes current object into file
    ''' </summary>
    ''' <param name="fileName">full path of output xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overloads Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Delegates to the Sub overload and turns any exception into a false result.
            SaveToFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Overloads Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' Serialization happens before the file is created, so a failure here does not touch
            ' the target file.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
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
    ''' Deserializes an xml file into an object
    ''' </summary>
    ''' <param name="fileName">input xml file fullpath</param>
    ''' <param name="obj">Output object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtvstrschuldnerverzeichnisabdrucke0900005Fachdaten, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Delegates to the one-argument LoadFromFile and captures any failure.
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtvstrschuldnerverzeichnisabdrucke0900005Fachdaten) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtvstrschuldnerverzeichnisabdrucke0900005Fachdaten
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Opens the existing file read-only; the text is read fully and the file closed before
            ' parsing.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return Deserialize(xmlString)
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
''' One entry of the mitteilungsdaten list. It combines the eintragungsanordnung, a verfahrensnummer
''' string and the beteiligter.zusatz element, and each part is optional on output.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.xjustiz.de")>
Public Class nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenMitteilungsdaten
    
    ''' <summary>
    ''' Backing fields; the two object-typed fields are tested against Nothing by their
    ''' ShouldSerialize functions.
    ''' </summary>
    Private meintragungsanordnung As TypeVSTREintragungsanordnungSchuldnerverzeichnisPortal
    
    Private mverfahrensnummer As String
    
    Private mbeteiligterzusatz As TypeVSTRBeteiligterZusatz
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    Public Property eintragungsanordnung() As TypeVSTREintragungsanordnungSchuldnerverzeichnisPortal
        Get
            Return Me.meintragungsanordnung
        End Get
        Set
            Me.meintragungsanordnung = value
        End Set
    End Property

    Public Property verfahrensnummer() As String
        Get
            Return Me.mverfahrensnummer
        End Get
        Set
            Me.mverfahrensnummer = value
        End Set
    End Property

    ''' <summary>
    ''' XmlElement renames the property on output and input to beteiligter.zusatz, so the name used
    ''' in XML differs from the property name.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("beteiligter.zusatz")>
    Public Property beteiligterzusatz() As TypeVSTRBeteiligterZusatz
        Get
            Return Me.mbeteiligterzusatz
        End Get
        Set
            Me.mbeteiligterzusatz = value
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Serializer made for a single mitteilungsdaten entry as the top element.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenMitteilungsdaten))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    '''ShouldSerialize-Methode(n)
    ''' </summary>
    Public Overridable Function ShouldSerializeeintragungsanordnung() As Boolean
        ' eintragungsanordnung is written only when set.
        If (Object.Equals(Me.meintragungsanordnung, Nothing)) Then
            Return false
        End If
        Return true
    End Function
    
    ''' <summary>
    '''ShouldSerialize-Methode(n)
    ''' </summary>
    Public Overridable Function ShouldSerializebeteiligterzusatz() As Boolean
        ' beteiligter.zusatz is written only when the field is not Nothing.
        If (Object.Equals(Me.mbeteiligterzusatz, Nothing)) Then
            Return false
        End If
        Return true
    End Function
    
    ''' <summary>
    '''ShouldSerialize-Methode(n)
    ''' </summary>
    Public Overridable Function ShouldSerializeverfahrensnummer() As Boolean
        ' Unlike the object fields, this string is tested with String.IsNullOrEmpty. An empty
        ' verfahrensnummer is therefore left out exactly like Nothing, and a caller cannot make an
        ' empty element appear.
        If (String.IsNullOrEmpty(Me.verfahrensnummer)) Then
            Return false
        End If
        Return true
    End Function
    
    ''' <summary>
    ''' Same MemoryStream and XmlWriter steps as the other Serialize functions, rooted at this
    ''' single entry.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim _stringReader As IO.StreamReader = Nothing
        Dim _memoryStream As MemoryStream = Nothing
        Try
            _memoryStream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim xmlWriter As XmlWriter = XmlWriter.Create(_memoryStream, settings)
            SerializerXml.Serialize(xmlWriter, Me)
            _memoryStream.Seek(0, SeekOrigin.Begin)
            _stringReader = New System.IO.StreamReader(_memoryStream)
            Return _stringReader.ReadToEnd
        Finally
            If (Not (_stringReader) Is Nothing) Then
                _stringReader.Dispose
            End If
            If (Not (_memoryStream) Is Nothing) Then
                _memoryStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Try-style wrapper that never throws and leaves obj Nothing on failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenMitteilungsdaten, ByRef exception As Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenMitteilungsdaten) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenMitteilungsdaten
        Dim _stringReader As StringReader = Nothing
        Try
            _stringReader = New StringReader(input)
            ' Fails with an exception when the input's top element does not match this class.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(_stringReader)),nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenMitteilungsdaten)
        Finally
            If (Not (_stringReader) Is Nothing) Then
                _stringReader.Dispose
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenMitteilungsdaten
        Return CType(SerializerXml.Deserialize(s),nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenMitteilungsdaten)
    End Function
    
    ''' <summary>
    ''' Serializes current object into file
    ''' </summary>
    ''' <param name="fileName">full path of output xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overloads Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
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
    ''' Writes Serialize's output plus one trailing newline to the file, replacing earlier contents.
    ''' </summary>
    Public Overloads Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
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
    ''' Deserializes an xml file into an object
    ''' </summary>
    ''' <param name="fileName">input xml file fullpath</param>
    ''' <param name="obj">Output object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenMitteilungsdaten, ByRef exception As Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenMitteilungsdaten) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Loads the file into memory, closes it, then parses the text.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenMitteilungsdaten
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return Deserialize(xmlString)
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
''' Holds the two dates of abdruckzeitraum. Because Date is a value type and can never be Nothing,
''' presence is tracked with separate Boolean flags instead of a Nothing check.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de")>  _
Public Class nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenAbdruckzeitraum
    
    ''' <summary>
    ''' Flags raised by the ende and beginn setters. Nothing in this class clears them, so once a
    ''' date has been assigned it is written on every later Serialize.
    ''' </summary>
    Private _shouldSerializeende As Boolean
    
    Private _shouldSerializebeginn As Boolean
    
    ''' <summary>
    ''' Backing dates; when unassigned they hold Date's default value, which the flags keep out of
    ''' the output.
    ''' </summary>
    Private mbeginn As Date
    
    Private mende As Date
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    Public Property beginn() As Date
        Get
            Return Me.mbeginn
        End Get
        Set
            Me.mbeginn = value
            ' Assigning marks the date for output whatever its value. For example, setting beginn
            ' to Date's default value still raises the flag and writes that value.
            _shouldSerializebeginn = true
        End Set
    End Property
    
    Public Property ende() As Date
        Get
            Return Me.mende
        End Get
        Set
            Me.mende = value
            ' Same marking for ende, independent of beginn.
            _shouldSerializeende = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenAbdruckzeitraum))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    '''ShouldSerialize-Methode(n)
    ''' </summary>
    Public Overridable Function ShouldSerializebeginn() As Boolean
        ' Returns the flag rather than testing the date. A new instance where only beginn was
        ' assigned writes a beginn element and no ende element, although mende still holds Date's
        ' default value.
        If (Not _shouldSerializebeginn) Then
            Return false
        End If
        Return true
    End Function
    
    ''' <summary>
    '''ShouldSerialize-Methode(n)
    ''' </summary>
    Public Overridable Function ShouldSerializeende() As Boolean
        ' ende is written only after its setter has run at least once.
        If (Not _shouldSerializeende) Then
            Return false
        End If
        Return true
    End Function
    
    ''' <summary>
    ''' Same serialization steps as the other classes; only dates whose flags are raised appear in
    ''' the text.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim _stringReader As IO.StreamReader = Nothing
        Dim _memoryStream As MemoryStream = Nothing
        Try
            _memoryStream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim xmlWriter As XmlWriter = XmlWriter.Create(_memoryStream, settings)
            SerializerXml.Serialize(xmlWriter, Me)
            _memoryStream.Seek(0, SeekOrigin.Begin)
            _stringReader = New System.IO.StreamReader(_memoryStream)
            Return _stringReader.ReadToEnd
        Finally
            If (Not (_stringReader) Is Nothing) Then
                _stringReader.Dispose
            End If
            If (Not (_memoryStream) Is Nothing) Then
                _memoryStream.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenAbdruckzeitraum, ByRef exception As Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenAbdruckzeitraum) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenAbdruckzeitraum
        Dim _stringReader As StringReader = Nothing
        Try
            _stringReader = New StringReader(input)
            ' When reading, XmlSerializer assigns each date element that is present through its
            ' setter, which raises that flag. Input holding only ende therefore comes back with
            ' only ende flagged, and serializing it again writes only ende.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(_stringReader)),nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenAbdruckzeitraum)
        Finally
            If (Not (_stringReader) Is Nothing) Then
                _stringReader.Dispose
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenAbdruckzeitraum
        Return CType(SerializerXml.Deserialize(s),nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenAbdruckzeitraum)
    End Function
    
    ''' <summary>
    ''' Serializes current object into file
    ''' </summary>
    ''' <param name="fileName">full path of output xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overloads Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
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
    ''' Writes the serialized dates to the file, replacing any earlier contents.
    ''' </summary>
    Public Overloads Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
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
    ''' Deserializes an xml file into an object
    ''' </summary>
    ''' <param name="fileName">input xml file fullpath</param>
    ''' <param name="obj">Output object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenAbdruckzeitraum, ByRef exception As Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenAbdruckzeitraum) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtvstrschuldnerverzeichnisabdrucke0900005FachdatenAbdruckzeitraum
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' Parses the file's full text with the string overload, after the file has been
            ' closed.
            Return Deserialize(xmlString)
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
