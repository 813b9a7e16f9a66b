' Maps five XML schema types onto classes that the .NET XmlSerializer reads and writes, and gives
' each class the same helpers to turn an instance into indented XML text, parse it back, and save
' or load it through a file. Within a class, data moves from the public properties through a
' shared serializer that is built on first use. Serialize writes into a memory stream and reads it
' back as a string, SaveToFile writes that string to disk, and LoadFromFile reads a whole file
' into a string before passing it to the string Deserialize. The Boolean-returning overloads wrap
' the throwing ones, catch every exception and hand it out through a ByRef parameter. One class
' declares no data of its own and hides the inherited helpers, so that they use a serializer built
' for its own type.
Option Strict Off
Option Explicit On

''' <summary>
''' Pairs a Meldeanschrift value, written as the element anschrift.inland, with the Boolean
''' bedingterSperrvermerk, under the XML type name and namespace fixed by the attribute, so renaming
''' the class does not change the XML it reads or writes.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Personensuche.Abrufdaten.Anschrift.InlandMitSperrvermerk", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk

    Private _shouldSerializebedingterSperrvermerk As Boolean

    Private manschriftinland As Meldeanschrift

    ''' <summary>
    ''' Starts as True, so an instance made with New reports True until the property is set. This
    ''' includes one the serializer creates while reading XML that lacks this element.
    ''' </summary>
    Private mbedingterSperrvermerk As Boolean = True

    ''' <summary>
    ''' Shared by all instances of this class and filled on first use by SerializerXml; each class
    ''' in the file keeps its own, so a serializer built for one type is not reused for another.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' The XML element name contains a dot, which a VB identifier cannot, so the attribute maps
    ''' that name onto the property anschriftinland.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("anschrift.inland")>
    Public Property anschriftinland() As Meldeanschrift
        Get
            Return Me.manschriftinland
        End Get
        Set
            Me.manschriftinland = Value
        End Set
    End Property

    ''' <summary>
    ''' true: siehe * Fußnote Spalte Bedeutung der Sachverhalte bei §15 (2) BMG Quellcode
    ''' false: siehe 4. Bedeutung der Sachverhalte bei § 15(2) Satz 1 BMG  Quellcode
    ''' </summary>
    Public Property bedingterSperrvermerk() As Boolean
        Get
            Return Me.mbedingterSperrvermerk
        End Get
        Set
            Me.mbedingterSperrvermerk = Value
            Me._shouldSerializebedingterSperrvermerk = True
        End Set
    End Property

    ''' <summary>
    ''' Builds the serializer on the first call and returns the cached one afterwards, because
    ''' constructing an XmlSerializer is expensive; every Serialize and Deserialize overload of this
    ''' class goes through here.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' XmlSerializer calls this by naming convention before writing bedingterSperrvermerk. A boxed
    ''' Boolean never equals Nothing, so this returns True for both False and True and the element
    ''' is always written.
    ''' </summary>
    Public Overridable Function ShouldSerializebedingterSperrvermerk() As Boolean
        Return Not Object.Equals(Me.mbedingterSperrvermerk, Nothing)
    End Function

    ''' <summary>
    ''' Lets XmlSerializer leave out the anschrift.inland element when the field equals Nothing, so
    ''' an instance without an address serializes without that element.
    ''' </summary>
    Public Overridable Function ShouldSerializeanschriftinland() As Boolean
        Return Not Object.Equals(Me.manschriftinland, Nothing)
    End Function

    ''' <summary>
    ''' Produces indented XML text with two spaces per level and each attribute on its own line. The
    ''' XmlWriter fills a MemoryStream, which is then rewound and decoded back into a string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try
            memoryStream = New System.IO.MemoryStream()
            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xmlWriterSettings.Indent = True
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = True
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Writing leaves the stream position at its end; without rewinding, ReadToEnd would
            ' return an empty string.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New System.IO.StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd
        Finally
            ' Disposing the StreamReader also closes the MemoryStream beneath it, so the second
            ' Dispose below acts on a stream that is already closed, which does no harm.
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Does not throw on bad input: obj and exception are reset first, so on failure obj stays
    ''' Nothing, the caught exception is handed back and the result is False. On success exception
    ''' stays Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Resolves to the one-argument String overload, which does the parsing and may throw.
            obj = typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk.Deserialize(input)
            Deserialize = True
        Catch ex As Exception
            exception = ex
            Deserialize = false
        End Try
    End Function

    ''' <summary>
    ''' Behaves like the three-argument overload but discards the exception, so the caller learns
    ''' only success or failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Parses an XML string into a new instance. Malformed XML, or a root element the serializer
    ''' does not expect, raises an InvalidOperationException from XmlSerializer; a Nothing input
    ''' makes the StringReader constructor throw.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            ' CType is a checked cast; the serializer was created for this type, so the object it
            ' returns has this type.
            Deserialize = CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)),typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the caller's stream at its current position and does not dispose it, so closing
    ''' the stream stays the caller's job.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s as System.IO.Stream) as typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk 
        Deserialize = CType(SerializerXml.Deserialize(s), typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk)
    End Function

    ''' <summary>
    ''' Catches any exception from serializing or writing, including file access errors, and then
    ''' returns False with the cause; exception is Nothing on success.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            SaveToFile = True
        Catch e As System.Exception
            exception = e
            SaveToFile = False
        End Try
    End Function

    ''' <summary>
    ''' Serializes first and only then opens the file, so a serialization failure leaves an existing
    ''' file untouched. CreateText creates or overwrites the file and writes UTF-8 text.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            ' WriteLine adds a line break after the XML, so the file ends with one more newline
            ' than the string Serialize returned.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the Deserialize wrapper: obj is Nothing and the result is False whenever the file
    ''' cannot be opened, read or parsed.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            LoadFromFile = True
        Catch ex As Exception
            exception = ex
            LoadFromFile = False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' FileMode.Open needs an existing file, otherwise FileNotFoundException is raised. The whole
    ''' file is read into a string and closed before parsing, so the handle is released even when
    ''' parsing then fails.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close
            file.Close
            LoadFromFile = Deserialize(xmlString)
        Finally
            ' Dispose after Close does no harm; these calls matter when ReadToEnd throws before
            ' the explicit Close calls run.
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
''' Combines the Boolean anschriftUnbekannt, which starts as True, with a sachverhalt value of type
''' CodeAnschriftUnbekannt; both are written as XML elements under the given type name and
''' namespace.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.AnschriftMelderecht.Unbekannt", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeAnschriftMelderechtUnbekannt

    Private _shouldSerializeanschriftUnbekannt As Boolean

    ''' <summary>
    ''' Default True, so an instance from New, or one the serializer builds from XML lacking this
    ''' element, reports True.
    ''' </summary>
    Private manschriftUnbekannt As Boolean = True

    Private msachverhalt As CodeAnschriftUnbekannt

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Public Property anschriftUnbekannt() As Boolean
        Get
            Return Me.manschriftUnbekannt
        End Get
        Set
            Me.manschriftUnbekannt = Value
            Me._shouldSerializeanschriftUnbekannt = True
        End Set
    End Property

    Public Property sachverhalt() As CodeAnschriftUnbekannt
        Get
            Return Me.msachverhalt
        End Get
        Set
            Me.msachverhalt = Value
        End Set
    End Property

    ''' <summary>
    ''' Serializer for this class alone, created on first access and reused by every call that reads
    ''' or writes this type.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeAnschriftMelderechtUnbekannt))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' As with the other Boolean flag, the boxed value never equals Nothing, so the element is
    ''' written whether the value is True or False.
    ''' </summary>
    Public Overridable Function ShouldSerializeanschriftUnbekannt() As Boolean
        Return Not Object.Equals(Me.manschriftUnbekannt, Nothing)
    End Function

    ''' <summary>
    ''' Returns False only when msachverhalt equals Nothing; XmlSerializer then omits the
    ''' sachverhalt element.
    ''' </summary>
    Public Overridable Function ShouldSerializesachverhalt() As Boolean
        Return Not Object.Equals(Me.msachverhalt, Nothing)
    End Function

    ''' <summary>
    ''' Same sequence as in the other classes: serialize into memory with two-space indents and
    ''' attributes on separate lines, rewind, and read the bytes back as a string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try
            memoryStream = New System.IO.MemoryStream()
            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xmlWriterSettings.Indent = True
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = True
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewind to the first byte; otherwise the reader starts at the end and returns
            ' nothing.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New System.IO.StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns True with obj set on success. On any failure obj is Nothing, exception holds the
    ''' cause and the result is False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeAnschriftMelderechtUnbekannt, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = typeAnschriftMelderechtUnbekannt.Deserialize(input)
            Deserialize = True
        Catch ex As Exception
            exception = ex
            Deserialize = false
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeAnschriftMelderechtUnbekannt) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Wraps the text in a StringReader and an XmlReader; the StringReader is disposed in Finally
    ''' whether or not parsing throws.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As typeAnschriftMelderechtUnbekannt
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)),typeAnschriftMelderechtUnbekannt)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' The caller owns the stream: this method neither rewinds nor disposes it, so the stream must
    ''' already be positioned at the start of the XML.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s as System.IO.Stream) as typeAnschriftMelderechtUnbekannt 
        Deserialize = CType(SerializerXml.Deserialize(s), typeAnschriftMelderechtUnbekannt)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            SaveToFile = True
        Catch e As System.Exception
            exception = e
            SaveToFile = False
        End Try
    End Function

    ''' <summary>
    ''' Overridable, and the Boolean overload above calls it through Me, so a subclass that
    ''' overrides this sub changes the behaviour of both overloads.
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
    ''' Every exception from the throwing overload below, including a missing file, is caught and
    ''' returned through exception.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAnschriftMelderechtUnbekannt, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            LoadFromFile = True
        Catch ex As Exception
            exception = ex
            LoadFromFile = False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAnschriftMelderechtUnbekannt) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' The three-argument FileStream constructor shares the file for reading only, so opening fails
    ''' while another process has it open for writing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeAnschriftMelderechtUnbekannt
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close
            file.Close
            ' Parsing runs after both readers are closed, so only the string is held while the
            ' serializer works.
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
''' Declares no fields or properties: its XML content comes from the inherited members under its own
''' XML type name, and its helpers use a serializer built for this derived type.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Personensuche.Abrufdaten.Kind.Anschrift", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typePersonensucheAbrufdatenKindAnschrift
    Inherits typePersonensucheAbrufdatenAnschriftMelderecht

    ''' <summary>
    ''' Private and Shared, so this cache is separate from any serializer the base class keeps, and
    ''' base-class code cannot reach it.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' Created with GetType of this class, so XML read and written here is handled as this type
    ''' rather than the base type.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAbrufdatenKindAnschrift))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Shadows hides the inherited member of the same name. A call made through a variable typed as
    ''' the base class runs the base version and its serializer, not this one; Overridable starts a
    ''' new override chain from this class.
    ''' </summary>
    Public Shadows Overridable Function Serialize() As String
        Dim streamReader As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try
            memoryStream = New System.IO.MemoryStream()
            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xmlWriterSettings.Indent = True
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = True
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            ' Me is written by this class's serializer, even though all of its data is declared in
            ' the base class.
            SerializerXml.Serialize(xmlWriter, Me)
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New System.IO.StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns False instead of throwing; obj is cleared first, so a failed parse never leaves an
    ''' earlier value in place.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAbrufdatenKindAnschrift, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = typePersonensucheAbrufdatenKindAnschrift.Deserialize(input)
            Deserialize = True
        Catch ex As Exception
            exception = ex
            Deserialize = false
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAbrufdatenKindAnschrift) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' XML whose root does not match what the serializer for this type expects fails here with an
    ''' InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As typePersonensucheAbrufdatenKindAnschrift
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)),typePersonensucheAbrufdatenKindAnschrift)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Leaves the stream open after the call; disposing it remains the caller's task.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s as System.IO.Stream) as typePersonensucheAbrufdatenKindAnschrift 
        Deserialize = CType(SerializerXml.Deserialize(s), typePersonensucheAbrufdatenKindAnschrift)
    End Function

    ''' <summary>
    ''' Also declared Shadows, so the Boolean and plain SaveToFile overloads of this class call each
    ''' other and not the inherited ones.
    ''' </summary>
    Public Shadows Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            SaveToFile = True
        Catch e As System.Exception
            exception = e
            SaveToFile = False
        End Try
    End Function

    ''' <summary>
    ''' Builds the full XML string before touching the file; CreateText then replaces any existing
    ''' content.
    ''' </summary>
    Public Shadows Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            ' Resolves to this class's Serialize, so the file holds the XML produced by the
            ' derived-type serializer.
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
    ''' Wraps the throwing LoadFromFile below; every exception, including a missing file, comes back
    ''' through exception with obj left Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdatenKindAnschrift, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            LoadFromFile = True
        Catch ex As Exception
            exception = ex
            LoadFromFile = False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdatenKindAnschrift) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Returns an instance of this derived type. Reading the whole file first means the file is
    ''' closed before XML parsing starts.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAbrufdatenKindAnschrift
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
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
''' Holds one value that is either a date or a Boolean, chosen by the runtime type stored in Item.
''' No TypeName is given, so the XML type name follows the class name, and its namespace differs
''' from the other classes in this file.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xinneres/datum/2")>  _
Public Class TagesdatumMitUnbekannt

    Private _shouldSerializeItem As Boolean

    Private mitem As Object

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' The runtime type of Item picks the element. A Date is written as datum with DataType date,
    ''' so only year, month and day are kept and any time part is dropped; a Boolean is written as
    ''' unbekannt, so Item = True yields an unbekannt element containing true. Both are unqualified,
    ''' so they carry no namespace. Reading maps them back to a Date or a Boolean, and any other
    ''' type makes serialization fail.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("datum", GetType(Date), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date"),  _
     System.Xml.Serialization.XmlElementAttribute("unbekannt", GetType(Boolean), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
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
    ''' Created on first access and cached for every later call on this class.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TagesdatumMitUnbekannt))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Item is an Object, so this is a plain reference check: when Item is Nothing, neither datum
    ''' nor unbekannt is written; otherwise the element matching its type is written.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not Object.Equals(Me.mitem, Nothing)
    End Function

    ''' <summary>
    ''' Writes Item through the cached serializer into a MemoryStream and decodes it back into a
    ''' string indented by two spaces.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try
            memoryStream = New System.IO.MemoryStream()
            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xmlWriterSettings.Indent = True
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = True
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewind so that ReadToEnd starts at the first byte written.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New System.IO.StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Catches every parse error; obj is Nothing and exception holds the cause when the result is
    ''' False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TagesdatumMitUnbekannt, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TagesdatumMitUnbekannt.Deserialize(input)
            Deserialize = True
        Catch ex As Exception
            exception = ex
            Deserialize = false
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TagesdatumMitUnbekannt) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' After parsing, Item holds a Date when the input had datum and a Boolean when it had
    ''' unbekannt, so callers must test its type before casting.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TagesdatumMitUnbekannt
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)),TagesdatumMitUnbekannt)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s as System.IO.Stream) as TagesdatumMitUnbekannt 
        Deserialize = CType(SerializerXml.Deserialize(s), TagesdatumMitUnbekannt)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            SaveToFile = True
        Catch e As System.Exception
            exception = e
            SaveToFile = False
        End Try
    End Function

    ''' <summary>
    ''' The XML string is complete before the file is created, so a failing Serialize does not
    ''' overwrite an existing file.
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
    ''' Boolean form of LoadFromFile: False with obj Nothing on any failure, including a missing
    ''' file or malformed XML.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TagesdatumMitUnbekannt, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            LoadFromFile = True
        Catch ex As Exception
            exception = ex
            LoadFromFile = False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TagesdatumMitUnbekannt) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Opens read-only, reads everything into a string and closes the file before handing the text
    ''' to Deserialize.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TagesdatumMitUnbekannt
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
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
''' Holds two lists of typeAnschriftfeldNachDINAnschriftzoneZeile lines, each written as a wrapper
''' element whose children are named zeile. It has no ShouldSerialize methods, so XmlSerializer's
''' default rules decide what is written.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Wohnungsgeber", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeWohnungsgeber

    ''' <summary>
    ''' Kept by reference: the setter stores the caller's array itself, so later changes to that
    ''' array show up in the next Serialize.
    ''' </summary>
    Private mwohnungsgeberEigentuemer() As typeAnschriftfeldNachDINAnschriftzoneZeile

    Private mwohnungsgeberNichtEigentuemer() As typeAnschriftfeldNachDINAnschriftzoneZeile

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' The array becomes a wrapper element named after the property, with one zeile child per
    ''' entry, and IsNullable false keeps a Nothing entry from being written as a nil element. An
    ''' array set to Nothing produces no wrapper element, while an empty array produces an empty
    ''' one.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("zeile", GetType(typeAnschriftfeldNachDINAnschriftzoneZeile), IsNullable:=false)>  _
    Public Property wohnungsgeberEigentuemer() As typeAnschriftfeldNachDINAnschriftzoneZeile()
        Get
            Return Me.mwohnungsgeberEigentuemer
        End Get
        Set
            Me.mwohnungsgeberEigentuemer = value
        End Set
    End Property

    ''' <summary>
    ''' Same mapping as wohnungsgeberEigentuemer. The two arrays are independent, and nothing here
    ''' stops both from being set, empty or Nothing at the same time.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("zeile", GetType(typeAnschriftfeldNachDINAnschriftzoneZeile), IsNullable:=false)>  _
    Public Property wohnungsgeberNichtEigentuemer() As typeAnschriftfeldNachDINAnschriftzoneZeile()
        Get
            Return Me.mwohnungsgeberNichtEigentuemer
        End Get
        Set
            Me.mwohnungsgeberNichtEigentuemer = value
        End Set
    End Property

    ''' <summary>
    ''' Built once for this class on first use and reused by every Serialize and Deserialize call.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeWohnungsgeber))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Serializes both arrays into indented text through a MemoryStream that is rewound and read
    ''' back as a string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try
            memoryStream = New System.IO.MemoryStream()
            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xmlWriterSettings.Indent = True
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = True
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Without this rewind the reader would start after the last byte written and return an
            ' empty string.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New System.IO.StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Never lets a parse error escape: the result is False, obj is Nothing and exception carries
    ''' the cause.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeWohnungsgeber, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = typeWohnungsgeber.Deserialize(input)
            Deserialize = True
        Catch ex As Exception
            exception = ex
            Deserialize = false
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeWohnungsgeber) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Reading creates new arrays from the zeile children; when a wrapper element is absent, the
    ''' matching property stays Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As typeWohnungsgeber
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)),typeWohnungsgeber)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Does not rewind or close the stream; the caller positions it beforehand and disposes it
    ''' afterwards.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s as System.IO.Stream) as typeWohnungsgeber 
        Deserialize = CType(SerializerXml.Deserialize(s), typeWohnungsgeber)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            SaveToFile = True
        Catch e As System.Exception
            exception = e
            SaveToFile = False
        End Try
    End Function

    ''' <summary>
    ''' Serializes before opening the file, then writes the text followed by a line break, replacing
    ''' any earlier content.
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
    ''' Any failure to open, read or parse the file gives False, with obj left Nothing and the cause
    ''' in exception.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeWohnungsgeber, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            LoadFromFile = True
        Catch ex As Exception
            exception = ex
            LoadFromFile = False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeWohnungsgeber) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' FileMode.Open throws when the file does not exist; the contents are read fully and both
    ''' readers are closed before parsing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeWohnungsgeber
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close
            file.Close
            ' Delegates to the string Deserialize, so parse errors surface here as the
            ' InvalidOperationException raised by XmlSerializer.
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
