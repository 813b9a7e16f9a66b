' Defines four XML-mapped data classes that convert their instances to and from XML text, streams
' and files, each through its own lazily cached XmlSerializer. typeDatenabrufDatenAbrufendeStelle
' holds a typeDatenabrufBehoerde, which in turn holds an address and a list of Kommunikation
' entries. typePersonensucheSuchprofil holds either a typePersonensucheAuswahldaten or a string.
' In every class the Boolean-returning overloads wrap the throwing ones, the overloads without an
' encoding default to UTF-8, saving goes through Serialize, and loading reads the whole file into
' a string before calling Deserialize. Constructors pre-create nested objects, so a new instance
' can be filled in at once and deserialization starts from those defaults.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml.Serialization

Namespace XMeld30
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Datenabruf.DatenAbrufendeStelle", [Namespace]:="http://www.osci.de/xmeld30")>  _
Public Class typeDatenabrufDatenAbrufendeStelle
    
    ''' <summary>
    ''' Boolean has no companion Specified member, so XmlSerializer always writes this element; an
    ''' instance that was never set emits False rather than leaving the element out.
    ''' </summary>
    Private msicherheitsbehoerde As Boolean
    
    ''' <summary>
    ''' Created in the constructor, so it is never Nothing unless a caller assigns Nothing; a
    ''' non-Nothing value is always written, even when every member inside it is empty.
    ''' </summary>
    Private mabrufberechtigteStelle As typeDatenabrufBehoerde
    
    ''' <summary>
    ''' String fields start as Nothing, and XmlSerializer omits an element whose value is Nothing
    ''' but writes an empty element for an empty string, so the two produce different XML.
    ''' </summary>
    Private maktenzeichen As String
    
    Private manlassDesAbrufs As String
    
    Private mkennung As String
    
    ''' <summary>
    ''' XmlSerializer builds objects through this parameterless constructor, so when the XML has no
    ''' abrufberechtigteStelle element the property still holds the empty typeDatenabrufBehoerde
    ''' created here.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.mabrufberechtigteStelle = New typeDatenabrufBehoerde()
    End Sub
    
    '''<remarks/>
    Public Property sicherheitsbehoerde() As Boolean
        Get
            Return Me.msicherheitsbehoerde
        End Get
        Set
            Me.msicherheitsbehoerde = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property abrufberechtigteStelle() As typeDatenabrufBehoerde
        Get
            Return Me.mabrufberechtigteStelle
        End Get
        Set
            ' Assigning Nothing is allowed and makes serialization leave the
            ' abrufberechtigteStelle element out entirely.
            Me.mabrufberechtigteStelle = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property aktenzeichen() As String
        Get
            Return Me.maktenzeichen
        End Get
        Set
            Me.maktenzeichen = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property anlassDesAbrufs() As String
        Get
            Return Me.manlassDesAbrufs
        End Get
        Set
            Me.manlassDesAbrufs = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property kennung() As String
        Get
            Return Me.mkennung
        End Get
        Set
            Me.mkennung = value
        End Set
    End Property
    
        
#Region "Serialize/Deserialize"
    
    ''' <summary>
    ''' Serializes current typeDatenabrufDatenAbrufendeStelle object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
        ' Writes the object as bytes into a memory buffer in the chosen encoding, then rewinds and
        ' decodes those bytes with the same encoding, so the caller gets a String whose XML
        ' declaration names that encoding; for example, Encoding.Unicode yields a declaration with
        ' encoding="utf-16".
        Dim ms As MemoryStream = Nothing
        Dim writer As System.Xml.XmlWriter = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ms = New MemoryStream
            Dim xws As New System.Xml.XmlWriterSettings
            ' The encoding here controls both the bytes the writer produces and the encoding
            ' attribute in the XML declaration.
            xws.Encoding = encoding
            writer = System.Xml.XmlWriter.Create(ms, xws)
            Serializer.Serialize(writer, Me)
            ' Writing leaves the position at the end of the buffer; without rewinding, ReadToEnd
            ' would return an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            ' Decoding with the same encoding that wrote the bytes keeps the characters intact;
            ' StreamReader also detects and skips a leading byte order mark, so none appears in
            ' the returned text.
            sr = New StreamReader(ms, encoding)
            Return sr.ReadToEnd()
        Finally
            If sr IsNot Nothing Then sr.Dispose()
            If ms IsNot Nothing Then ms.Dispose()
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes current typeDatenabrufDatenAbrufendeStelle object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        ' Serialize(encoding) is Overridable, so a subclass override of it also changes what this
        ' UTF-8 shortcut returns.
        Return Serialize(System.Text.Encoding.UTF8)
    End Function
    
    ''' <summary>
    ''' Deserializes workflow markup into an typeDatenabrufDatenAbrufendeStelle object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output typeDatenabrufDatenAbrufendeStelle object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeDatenabrufDatenAbrufendeStelle, ByRef exception As System.Exception) As Boolean
        ' Cleared first so that a caller reusing the same variable never sees an exception left
        ' over from an earlier call.
        exception = Nothing
        ' Reset before the attempt, so on a False result the caller holds Nothing rather than a
        ' previously loaded object.
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Discards the exception, leaving the caller only the Boolean result and obj, which is Nothing
    ''' on failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeDatenabrufDatenAbrufendeStelle) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As typeDatenabrufDatenAbrufendeStelle
        Dim sr As StringReader = Nothing
        Try
            ' StringReader rejects Nothing with ArgumentNullException, so a missing input fails
            ' here before any parsing.
            sr = New StringReader(input)
            ' The reader works on characters that are already decoded, so the encoding named in
            ' the XML declaration does not affect how the text is read; the cast cannot fail
            ' because this serializer only yields this type.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)),typeDatenabrufDatenAbrufendeStelle)
        Finally
            If sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeDatenabrufDatenAbrufendeStelle
        ' Reads from the stream's current position and lets XmlSerializer detect the encoding from
        ' a byte order mark or the declaration; this method does not close s, which stays the
        ' caller's to dispose.
        Return CType(Serializer.Deserialize(s),typeDatenabrufDatenAbrufendeStelle)
    End Function
    
    ''' <summary>
    ''' Serializes current typeDatenabrufDatenAbrufendeStelle object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="encoding">Encoding</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        ' Reports failures from both serialization and file writing through the exception argument
        ' instead of throwing.
        exception = Nothing
        Try
            SaveToFile(fileName, encoding)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' Defaults to UTF-8 and keeps the Boolean-and-exception reporting style of the overload it
        ' calls.
        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        ' UTF-8 shortcut that throws on failure instead of returning False.
        SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub
    
    Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
        Dim sw As StreamWriter = Nothing
        Try
            ' The XML is produced before the file is opened, so a serialization error leaves an
            ' existing file untouched; because Serialize is Overridable, an override changes what
            ' gets saved.
            Dim xml As String = Serialize(encoding)
            ' Append is False, so an existing file is truncated and replaced; passing the same
            ' encoding as Serialize keeps the file bytes consistent with the declaration, and
            ' StreamWriter writes that encoding's preamble first.
            sw = New StreamWriter(fileName, false, encoding)
            ' WriteLine puts a line break after the closing tag, so the file ends with a newline
            ' that the returned XML string does not have.
            sw.WriteLine(xml)
            sw.Close
        Finally
            If sw IsNot Nothing Then 
                ' Dispose in Finally releases the file handle when writing throws; after a
                ' successful Close it has no further effect.
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Deserializes xml markup from file into an typeDatenabrufDatenAbrufendeStelle object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output typeDatenabrufDatenAbrufendeStelle object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeDatenabrufDatenAbrufendeStelle, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Missing files, unreadable bytes and invalid XML all end up here, returning False
            ' with the exception set.
            obj = LoadFromFile(fileName, encoding)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeDatenabrufDatenAbrufendeStelle, ByRef exception As System.Exception) As Boolean
        ' Uses UTF-8 for decoding while keeping the Boolean-and-exception reporting.
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeDatenabrufDatenAbrufendeStelle) As Boolean
        Dim exception As System.Exception = Nothing
        ' The exception is dropped, so callers can only tell that loading failed, not why.
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeDatenabrufDatenAbrufendeStelle
        ' Throwing counterpart of the Boolean overloads, decoding with UTF-8.
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeDatenabrufDatenAbrufendeStelle
        ' Reads the whole file into one string and then parses it through Deserialize(String), so
        ' memory use grows with file size.
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open never creates a file; a missing path raises FileNotFoundException, and
            ' read-only access lets other readers open the file at the same time.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' StreamReader honours a byte order mark in the file over the given encoding, so a
            ' file that starts with a UTF-16 mark is read as UTF-16 even when UTF-8 is passed.
            sr = New StreamReader(file, encoding)
            Dim xml As String = sr.ReadToEnd()
            ' Closing before parsing releases the file handle while the XML is still being
            ' processed; the Finally block disposes both again for the path where reading throws.
            sr.Close
            file.Close
            Return Deserialize(xml)
        Finally
            If file IsNot Nothing Then
                file.Dispose
            End If
            If sr IsNot Nothing Then
                sr.Dispose
            End If
        End Try
    End Function
    
    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeDatenabrufDatenAbrufendeStelle))
            End If
            Return sSerializer
        End Get
    End Property
    
    ''' <summary>
    ''' Each class keeps its own cache field, so the serializer cached here is used only for
    ''' typeDatenabrufDatenAbrufendeStelle.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
#End Region
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Datenabruf.Behoerde", [Namespace]:="http://www.osci.de/xmeld30")>  _
Public Class typeDatenabrufBehoerde
    
    ''' <summary>
    ''' XmlElementAttribute on the list writes each entry as its own erreichbarkeit element directly
    ''' inside the parent, with no wrapper element; two entries give two sibling erreichbarkeit
    ''' elements, and an empty list writes none.
    ''' </summary>
    Private merreichbarkeit As System.Collections.Generic.List(Of [Kommunikation])
    
    ''' <summary>
    ''' Pre-created in the constructor, so a serialized instance always contains an anschrift
    ''' element unless Nothing is assigned.
    ''' </summary>
    Private manschrift As PostalischeInlandsanschrift
    
    Private mbehoerdenname As String
    
    ''' <summary>
    ''' Both nested members exist before any property is set, so callers can add to erreichbarkeit
    ''' or fill anschrift without first creating them.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.manschrift = New PostalischeInlandsanschrift()
        Me.merreichbarkeit = New System.Collections.Generic.List(Of [Kommunikation])()
    End Sub
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("erreichbarkeit")>  _
    Public Property erreichbarkeit() As System.Collections.Generic.List(Of [Kommunikation])
        Get
            Return Me.merreichbarkeit
        End Get
        Set
            ' Replacing the list swaps the whole collection; assigning Nothing makes serialization
            ' write no erreichbarkeit elements.
            Me.merreichbarkeit = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property anschrift() As PostalischeInlandsanschrift
        Get
            Return Me.manschrift
        End Get
        Set
            Me.manschrift = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property behoerdenname() As String
        Get
            Return Me.mbehoerdenname
        End Get
        Set
            Me.mbehoerdenname = value
        End Set
    End Property
    
        
#Region "Serialize/Deserialize"
    
    ''' <summary>
    ''' Serializes current typeDatenabrufBehoerde object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
        ' Follows the same encode, rewind and decode path as
        ' typeDatenabrufDatenAbrufendeStelle.Serialize, here producing one erreichbarkeit element
        ' per list entry.
        Dim ms As MemoryStream = Nothing
        Dim writer As System.Xml.XmlWriter = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ms = New MemoryStream
            Dim xws As New System.Xml.XmlWriterSettings
            xws.Encoding = encoding
            writer = System.Xml.XmlWriter.Create(ms, xws)
            Serializer.Serialize(writer, Me)
            ' The rewind must come after serialization has finished; reading earlier would miss
            ' the output.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms, encoding)
            Return sr.ReadToEnd()
        Finally
            If sr IsNot Nothing Then sr.Dispose()
            If ms IsNot Nothing Then ms.Dispose()
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes current typeDatenabrufBehoerde object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        ' Encoding.UTF8 is the default every parameterless overload in this class relies on.
        Return Serialize(System.Text.Encoding.UTF8)
    End Function
    
    ''' <summary>
    ''' Deserializes workflow markup into an typeDatenabrufBehoerde object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output typeDatenabrufBehoerde object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeDatenabrufBehoerde, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Cleared up front, so a False result never leaves a half-built object in obj.
        obj = Nothing
        Try
            ' Parses through Deserialize(String), so Nothing input and invalid XML are both
            ' reported as False here.
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeDatenabrufBehoerde) As Boolean
        Dim exception As System.Exception = Nothing
        ' Thin wrapper for callers that only need success or failure.
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As typeDatenabrufBehoerde
        Dim sr As StringReader = Nothing
        Try
            ' The StringReader is disposed in Finally even when parsing throws.
            sr = New StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)),typeDatenabrufBehoerde)
        Finally
            If sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeDatenabrufBehoerde
        ' Parses directly from the caller's stream with no string copy, which suits large input;
        ' failures propagate as exceptions.
        Return CType(Serializer.Deserialize(s),typeDatenabrufBehoerde)
    End Function
    
    ''' <summary>
    ''' Serializes current typeDatenabrufBehoerde object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="encoding">Encoding</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Calls the Overridable Sub overload, so a subclass that overrides it changes this
            ' Boolean version too.
            SaveToFile(fileName, encoding)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' Defaults to UTF-8 and keeps the Boolean-and-exception reporting.
        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        ' UTF-8 shortcut that lets exceptions propagate.
        SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub
    
    Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
        Dim sw As StreamWriter = Nothing
        Try
            ' Serialization happens before the file is touched, so a failure here does not
            ' truncate an existing file.
            Dim xml As String = Serialize(encoding)
            ' A directory that does not exist makes this constructor throw before anything is
            ' written.
            sw = New StreamWriter(fileName, false, encoding)
            sw.WriteLine(xml)
            sw.Close
        Finally
            If sw IsNot Nothing Then 
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Deserializes xml markup from file into an typeDatenabrufBehoerde object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output typeDatenabrufBehoerde object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeDatenabrufBehoerde, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Delegates to the throwing LoadFromFile and turns any exception into False.
            obj = LoadFromFile(fileName, encoding)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeDatenabrufBehoerde, ByRef exception As System.Exception) As Boolean
        ' Defaults decoding to UTF-8 while keeping the exception argument.
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeDatenabrufBehoerde) As Boolean
        Dim exception As System.Exception = Nothing
        ' Exception details are discarded; only success and obj reach the caller.
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeDatenabrufBehoerde
        ' Throwing UTF-8 variant of LoadFromFile.
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeDatenabrufBehoerde
        ' Opens read-only, decodes the whole file with the given encoding, then parses the
        ' resulting string.
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file, encoding)
            Dim xml As String = sr.ReadToEnd()
            ' Releases the reader and file before parsing so the file is not locked during
            ' Deserialize.
            sr.Close
            file.Close
            Return Deserialize(xml)
        Finally
            If file IsNot Nothing Then
                file.Dispose
            End If
            If sr IsNot Nothing Then
                sr.Dispose
            End If
        End Try
    End Function
    
    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                ' Created once per class on first use and then reused for every later call.
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeDatenabrufBehoerde))
            End If
            Return sSerializer
        End Get
    End Property
    
    ''' <summary>
    ''' Shared cache for this class's serializer; it stays Nothing until the Serializer property is
    ''' first read.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
#End Region
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Personensuche.Suchprofil", [Namespace]:="http://www.osci.de/xmeld30")>  _
Public Class typePersonensucheSuchprofil
    
    ''' <summary>
    ''' Holds either a typePersonensucheAuswahldaten or a String; the element name written is chosen
    ''' by the value's runtime type, so an Auswahldaten object becomes an auswahldaten element and a
    ''' String becomes an identifikationsmerkmal element.
    ''' </summary>
    Private mitem As Object
    
    ''' <summary>
    ''' No default is set, so a new instance serializes to a root element with no child until Item
    ''' is assigned.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("auswahldaten", GetType(typePersonensucheAuswahldaten)),  _
     System.Xml.Serialization.XmlElementAttribute("identifikationsmerkmal", GetType(String))>  _
    Public Property Item() As Object
        Get
            ' Callers must test the runtime type, for example with TypeOf Item Is String, because
            ' deserialization sets whichever of the two types matches the element found.
            Return Me.mitem
        End Get
        Set
            ' The setter accepts any Object, but only the two mapped types can be serialized; any
            ' other type, such as an Integer, makes Serialize throw InvalidOperationException.
            Me.mitem = value
        End Set
    End Property
    
        
#Region "Serialize/Deserialize"
    
    ''' <summary>
    ''' Serializes current typePersonensucheSuchprofil object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
        ' Uses the same encode, rewind and decode path as the other classes; whether auswahldaten
        ' or identifikationsmerkmal appears depends on the current type of Item.
        Dim ms As MemoryStream = Nothing
        Dim writer As System.Xml.XmlWriter = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ms = New MemoryStream
            Dim xws As New System.Xml.XmlWriterSettings
            xws.Encoding = encoding
            writer = System.Xml.XmlWriter.Create(ms, xws)
            Serializer.Serialize(writer, Me)
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms, encoding)
            Return sr.ReadToEnd()
        Finally
            If sr IsNot Nothing Then sr.Dispose()
            If ms IsNot Nothing Then ms.Dispose()
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes current typePersonensucheSuchprofil object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        ' Parameterless form producing UTF-8 output.
        Return Serialize(System.Text.Encoding.UTF8)
    End Function
    
    ''' <summary>
    ''' Deserializes workflow markup into an typePersonensucheSuchprofil object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output typePersonensucheSuchprofil object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheSuchprofil, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Reset to Nothing so that a failed parse cannot leave a stale profile in the caller's
        ' variable.
        obj = Nothing
        Try
            obj = Deserialize(input)
            ' An XML child element other than the two mapped names makes XmlSerializer reject or
            ' skip it, depending on the reader; an element it does not recognise does not set
            ' Item.
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheSuchprofil) As Boolean
        Dim exception As System.Exception = Nothing
        ' Wrapper that keeps only the Boolean result.
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As typePersonensucheSuchprofil
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' After parsing, Item is Nothing when the XML root has no child element.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)),typePersonensucheSuchprofil)
        Finally
            If sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typePersonensucheSuchprofil
        ' Reads from the caller's stream without closing it.
        Return CType(Serializer.Deserialize(s),typePersonensucheSuchprofil)
    End Function
    
    ''' <summary>
    ''' Serializes current typePersonensucheSuchprofil object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="encoding">Encoding</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName, encoding)
            ' Any failure from Serialize or the file write, including an unsupported Item type, is
            ' returned as False.
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' UTF-8 default with Boolean reporting.
        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        ' UTF-8 shortcut that throws on failure.
        SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub
    
    Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
        Dim sw As StreamWriter = Nothing
        Try
            ' An unsupported Item type throws here, before the file is opened, so the existing
            ' file remains as it was.
            Dim xml As String = Serialize(encoding)
            sw = New StreamWriter(fileName, false, encoding)
            sw.WriteLine(xml)
            sw.Close
        Finally
            If sw IsNot Nothing Then 
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Deserializes xml markup from file into an typePersonensucheSuchprofil object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output typePersonensucheSuchprofil object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typePersonensucheSuchprofil, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Wraps the throwing LoadFromFile so all errors become False plus the exception.
            obj = LoadFromFile(fileName, encoding)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheSuchprofil, ByRef exception As System.Exception) As Boolean
        ' UTF-8 decoding with exception reporting.
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheSuchprofil) As Boolean
        Dim exception As System.Exception = Nothing
        ' Reports success only.
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheSuchprofil
        ' Throwing UTF-8 variant.
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typePersonensucheSuchprofil
        ' Reads the file fully into memory before parsing it as a string.
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file, encoding)
            Dim xml As String = sr.ReadToEnd()
            sr.Close
            file.Close
            Return Deserialize(xml)
        Finally
            If file IsNot Nothing Then
                file.Dispose
            End If
            If sr IsNot Nothing Then
                sr.Dispose
            End If
        End Try
    End Function
    
    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                ' Serializer for typePersonensucheSuchprofil, built on first use and reused
                ' afterwards.
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheSuchprofil))
            End If
            Return sSerializer
        End Get
    End Property
    
    ''' <summary>
    ''' Cache for this class only; it is independent of the caches in the other three classes.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
#End Region
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Personensuche.Auswahldaten", [Namespace]:="http://www.osci.de/xmeld30")>  _
Public Class typePersonensucheAuswahldaten
    
    ''' <summary>
    ''' Every reference member except azrNummer is pre-created in the constructor, so a fresh
    ''' instance serializes with empty nested elements for all of them.
    ''' </summary>
    Private mname As typePersonensucheAuswahldatenName
    
    Private manschrift As typePersonensucheAuswahldatenMeldeanschrift
    
    Private mgeburtsdatum As typeGeburtsdatum
    
    Private mgeburtsort As typePersonensucheAuswahldatenGeburtsort
    
    Private mgeschlecht As CodeGeschlecht
    
    ''' <summary>
    ''' DataType "date" writes only the calendar date and drops any time of day; with no Specified
    ''' member the element is always written, so an unset value writes Date.MinValue.
    ''' </summary>
    Private msterbetag As Date
    
    Private msterbeort As typePersonensucheAuswahldatenSterbeort
    
    Private mazrNummer As String
    
    ''' <summary>
    ''' Deserialization starts from these six pre-created objects, so a nested element missing from
    ''' the XML leaves its empty default in place rather than Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.msterbeort = New typePersonensucheAuswahldatenSterbeort()
        ' geschlecht is also created with New, so it is never Nothing on a fresh instance.
        Me.mgeschlecht = New CodeGeschlecht()
        Me.mgeburtsort = New typePersonensucheAuswahldatenGeburtsort()
        Me.mgeburtsdatum = New typeGeburtsdatum()
        Me.manschrift = New typePersonensucheAuswahldatenMeldeanschrift()
        Me.mname = New typePersonensucheAuswahldatenName()
    End Sub
    
    '''<remarks/>
    Public Property name() As typePersonensucheAuswahldatenName
        Get
            Return Me.mname
        End Get
        Set
            Me.mname = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property anschrift() As typePersonensucheAuswahldatenMeldeanschrift
        Get
            Return Me.manschrift
        End Get
        Set
            Me.manschrift = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property geburtsdatum() As typeGeburtsdatum
        Get
            Return Me.mgeburtsdatum
        End Get
        Set
            Me.mgeburtsdatum = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property geburtsort() As typePersonensucheAuswahldatenGeburtsort
        Get
            Return Me.mgeburtsort
        End Get
        Set
            Me.mgeburtsort = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property geschlecht() As CodeGeschlecht
        Get
            Return Me.mgeschlecht
        End Get
        Set
            Me.mgeschlecht = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property sterbetag() As Date
        Get
            Return Me.msterbetag
        End Get
        Set
            ' The time part of the assigned value is lost on a serialize and deserialize round
            ' trip, because only the date is written.
            Me.msterbetag = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property sterbeort() As typePersonensucheAuswahldatenSterbeort
        Get
            Return Me.msterbeort
        End Get
        Set
            Me.msterbeort = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property azrNummer() As String
        Get
            Return Me.mazrNummer
        End Get
        Set
            ' Nothing leaves azrNummer out of the XML, while an empty string writes an empty
            ' element.
            Me.mazrNummer = value
        End Set
    End Property
    
        
#Region "Serialize/Deserialize"
    
    ''' <summary>
    ''' Serializes current typePersonensucheAuswahldaten object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
        ' Same encode, rewind and decode path as the other classes; output always includes
        ' sterbetag and the six nested elements unless they were set to Nothing.
        Dim ms As MemoryStream = Nothing
        Dim writer As System.Xml.XmlWriter = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ms = New MemoryStream
            Dim xws As New System.Xml.XmlWriterSettings
            xws.Encoding = encoding
            writer = System.Xml.XmlWriter.Create(ms, xws)
            Serializer.Serialize(writer, Me)
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms, encoding)
            Return sr.ReadToEnd()
        Finally
            If sr IsNot Nothing Then sr.Dispose()
            If ms IsNot Nothing Then ms.Dispose()
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes current typePersonensucheAuswahldaten object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        ' Parameterless form that uses UTF-8.
        Return Serialize(System.Text.Encoding.UTF8)
    End Function
    
    ''' <summary>
    ''' Deserializes workflow markup into an typePersonensucheAuswahldaten object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output typePersonensucheAuswahldaten object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAuswahldaten, ByRef exception As System.Exception) As Boolean
        ' Clears both output arguments before parsing so that a failure gives a clear False and
        ' Nothing.
        exception = Nothing
        obj = Nothing
        Try
            ' An unreadable sterbetag value, such as text that is not a date, makes parsing fail
            ' and the result False.
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAuswahldaten) As Boolean
        Dim exception As System.Exception = Nothing
        ' Discards the error, keeping only the Boolean and obj.
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As typePersonensucheAuswahldaten
        Dim sr As StringReader = Nothing
        Try
            ' Input is parsed from a string, so its declared encoding is not used for decoding.
            sr = New StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)),typePersonensucheAuswahldaten)
        Finally
            If sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typePersonensucheAuswahldaten
        ' Stream variant; the caller keeps ownership of s and must close it.
        Return CType(Serializer.Deserialize(s),typePersonensucheAuswahldaten)
    End Function
    
    ''' <summary>
    ''' Serializes current typePersonensucheAuswahldaten object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="encoding">Encoding</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName, encoding)
            ' Returns True only after the whole file has been written and closed.
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' UTF-8 default with Boolean reporting.
        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        ' Throwing UTF-8 shortcut.
        SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub
    
    Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
        Dim sw As StreamWriter = Nothing
        Try
            ' The XML is built before the file is opened so a serialization error cannot truncate
            ' an existing file.
            Dim xml As String = Serialize(encoding)
            ' Overwrites an existing file at this path; the same encoding as Serialize keeps the
            ' bytes and the declaration consistent.
            sw = New StreamWriter(fileName, false, encoding)
            sw.WriteLine(xml)
            sw.Close
        Finally
            If sw IsNot Nothing Then 
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Deserializes xml markup from file into an typePersonensucheAuswahldaten object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output typePersonensucheAuswahldaten object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typePersonensucheAuswahldaten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Any I/O or XML error returns False, with the exception stored for the caller.
            obj = LoadFromFile(fileName, encoding)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAuswahldaten, ByRef exception As System.Exception) As Boolean
        ' UTF-8 decoding with exception reporting.
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAuswahldaten) As Boolean
        Dim exception As System.Exception = Nothing
        ' Success-only wrapper.
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAuswahldaten
        ' Throwing UTF-8 variant.
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typePersonensucheAuswahldaten
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Opens an existing file read-only; a missing path raises FileNotFoundException.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file, encoding)
            Dim xml As String = sr.ReadToEnd()
            ' Releases the handles before parsing; the Finally block covers the path where reading
            ' throws.
            sr.Close
            file.Close
            Return Deserialize(xml)
        Finally
            If file IsNot Nothing Then
                file.Dispose
            End If
            If sr IsNot Nothing Then
                sr.Dispose
            End If
        End Try
    End Function
    
    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                ' Built once on first use for typePersonensucheAuswahldaten and reused by every
                ' later call in this class.
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAuswahldaten))
            End If
            Return sSerializer
        End Get
    End Property
    
    ''' <summary>
    ''' Cache for this class only; it stays Nothing until the Serializer property is first read.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
#End Region
End Class

End Namespace
