' Defines four XML-serializable data classes, each mapped by XmlSerializer attributes onto an
' element type of one schema namespace, and each carrying the same set of helpers for turning
' itself into XML text, streams and files and back. Within each class, every overload funnels into
' one worker: Serialize(encoding) writes through an XmlWriter into memory, Deserialize(String)
' parses through an XmlReader, and the file methods only add reading or writing the whole text
' around those two. The Boolean-returning overloads wrap the throwing ones: they reset their ByRef
' outputs first and hand back any caught exception instead of raising it. Each class keeps its own
' shared XmlSerializer, built on first use and reused by all later calls. The first class holds a
' single value that is either a String or an instance of the second class, chosen by element name.
Option Strict Off
Option Explicit On

Namespace XMeld30
    
    ''' <summary>
    ''' Marked as an anonymous schema type, so it has no type name of its own in the schema and is
    ''' described inline by the element that contains it; its only content is the two-way choice
    ''' held in Item.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class typePersonensucheAuswahldatenSterbeort
        
        ''' <summary>
        ''' Holds whichever choice value was read or assigned; while it is Nothing, neither choice
        ''' element is written.
        ''' </summary>
        Private mitem As Object
        
        ''' <summary>
        ''' The element name decides the runtime type in both directions. Reading
        ''' &lt;sterbeort.inland&gt; stores a String here, reading &lt;sterbeort.ausland&gt; stores
        ''' a typePersonensucheAuswahldatenSterbeortSterbeortausland, and on writing the serializer
        ''' picks the element name from the value's type. A value of any other type matches neither
        ''' mapping and makes serialization fail, so callers should test it with TypeOf before
        ''' casting.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("sterbeort.ausland", GetType(typePersonensucheAuswahldatenSterbeortSterbeortausland)),  _
         System.Xml.Serialization.XmlElementAttribute("sterbeort.inland", GetType(String))>  _
        Public Property Item() As Object
            Get
                Return Me.mitem
            End Get
            Set
                Me.mitem = value
            End Set
        End Property
        
        #Region "Serialize/Deserialize"
        '''<summary>
        '''Serializes current typePersonensucheAuswahldatenSterbeort object into an XML document
        '''</summary>
        '''<returns>string XML value</returns>
        Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
            ' Both locals start as Nothing so the Finally block can tell which objects were
            ' actually created before an exception.
            Dim sr As System.IO.StreamReader = Nothing
            Dim ms As System.IO.MemoryStream = Nothing
            Try
                ms = New System.IO.MemoryStream()
                ' The chosen encoding goes into the writer settings so that the bytes placed in
                ' the memory stream use it.
                Dim xws As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
                xws.Encoding = encoding
                Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xws)
                Serializer.Serialize(xw, Me)
                ' Writing leaves the position at the end of the stream; without rewinding, the
                ' reader below would return an empty string.
                ms.Seek(0, System.IO.SeekOrigin.Begin)
                ' Decodes with the same encoding used for writing; a byte order mark, if the
                ' writer emitted one, is recognised by the reader and not returned as text.
                sr = New System.IO.StreamReader(ms, encoding)
                Return sr.ReadToEnd()
            Finally
                ' The reader is disposed first, which also closes the memory stream it wraps; the
                ' later Dispose on ms is then harmless, and it still runs if the reader was never
                ' created.
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose()
                End If
            End Try
        End Function
        
        '''<summary>
        '''Serializes current typePersonensucheAuswahldatenSterbeort object into an XML document
        '''</summary>
        '''<returns>string XML value</returns>
        Public Overridable Function Serialize() As String
            ' UTF-8 is the default taken by every overload of Serialize, SaveToFile and
            ' LoadFromFile in this class that has no encoding parameter.
            Return Serialize(System.Text.Encoding.UTF8)
        End Function
        
        '''<summary>
        '''Deserializes workflow markup into an typePersonensucheAuswahldatenSterbeort object
        '''</summary>
        '''<param name="input">string workflow markup to deserialize</param>
        '''<param name="obj">Output typePersonensucheAuswahldatenSterbeort object</param>
        '''<param name="exception">output Exception value if deserialize failed</param>
        '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAuswahldatenSterbeort, ByRef exception As System.Exception) As Boolean
            ' Outputs are cleared before the attempt, so after a False return obj is Nothing and
            ' exception holds the cause, and after True exception is Nothing.
            exception = Nothing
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
        ''' Keeps only the success flag; the exception detail is discarded.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAuswahldatenSterbeort) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function
        
        ''' <summary>
        ''' Throwing variant that the Try-style overloads and LoadFromFile build on. The text is
        ''' parsed from a String, so any encoding named in its XML declaration has no effect on how
        ''' it is read.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As typePersonensucheAuswahldatenSterbeort
            Dim sr As System.IO.StringReader = Nothing
            Try
                sr = New System.IO.StringReader(input)
                ' The cast holds because this class's serializer produces only instances of this
                ' class; input whose root does not match fails inside Deserialize before the cast.
                Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)),typePersonensucheAuswahldatenSterbeort)
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
        
        '''<summary>
        '''Deserializes workflow markup into an typePersonensucheAuswahldatenSterbeort object
        '''</summary>
        '''<param name="s">Stream to read the XML document from which the object is deserialized</param>
        '''<returns>Output typePersonensucheAuswahldatenSterbeort object</returns>
        Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typePersonensucheAuswahldatenSterbeort
            ' Reads from the caller's stream starting at its current position and does not close
            ' it; the caller keeps ownership and must dispose it.
            Return CType(Serializer.Deserialize(s),typePersonensucheAuswahldatenSterbeort)
        End Function
        
        ''' <summary>
        ''' Reports failure through the return value instead of throwing; a failure after the writer
        ''' was opened may already have truncated an existing file.
        ''' </summary>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return true
            Catch e As System.Exception
                exception = e
                Return false
            End Try
        End Function
        
        ''' <summary>
        ''' Uses UTF-8, matching the default of LoadFromFile.
        ''' </summary>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function
        
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub
        
        ''' <summary>
        ''' Throwing worker behind all SaveToFile overloads of this class.
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As System.IO.StreamWriter = Nothing
            Try
                ' Serialization runs before the file is opened, so an object that cannot be
                ' serialized leaves any existing file untouched.
                Dim xml As String = Serialize(encoding)
                ' Append is False, so an existing file is truncated and overwritten rather than
                ' extended.
                sw = New System.IO.StreamWriter(fileName, false, encoding)
                ' WriteLine adds a line break after the XML, so the file ends with one more
                ' newline than Serialize returned; the XML reader ignores that trailing whitespace
                ' when loading.
                sw.WriteLine(xml)
                sw.Close()
            Finally
                ' Close above already released the file on success; this covers an exception
                ' thrown between opening and closing.
                If (Not (sw) Is Nothing) Then
                    sw.Dispose()
                End If
            End Try
        End Sub
        
        ''' <summary>
        ''' Same reset-then-try pattern as the Try-style Deserialize: on False, obj is Nothing and
        ''' exception carries the cause, for example a missing file or invalid XML.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typePersonensucheAuswahldatenSterbeort, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return true
            Catch e As System.Exception
                exception = e
                Return false
            End Try
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAuswahldatenSterbeort, ByRef exception As System.Exception) As Boolean
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function
        
        ''' <summary>
        ''' Only the success flag is kept; the exception detail is discarded.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAuswahldatenSterbeort) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAuswahldatenSterbeort
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function
        
        ''' <summary>
        ''' Throwing worker behind all LoadFromFile overloads of this class; it reads the whole file
        ''' as text and then hands it to Deserialize(String).
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typePersonensucheAuswahldatenSterbeort
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                ' FileMode.Open requires the file to exist; a missing file raises
                ' FileNotFoundException, which the Try-style overloads turn into a False result.
                file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                ' The encoding applies only when the file has no byte order mark, since the reader
                ' detects a mark and lets it take precedence. Example: a file saved with
                ' Encoding.Unicode starts with a UTF-16 mark, so loading it with the UTF-8 default
                ' still decodes it correctly.
                sr = New System.IO.StreamReader(file, encoding)
                Dim xml As String = sr.ReadToEnd()
                sr.Close()
                file.Close()
                ' The text is read completely and both streams closed before parsing, so the file
                ' is not held open while the XML is deserialized.
                Return Deserialize(xml)
            Finally
                ' On the success path these Dispose calls repeat the Close calls harmlessly; they
                ' matter when opening or reading throws.
                If (Not (file) Is Nothing) Then
                    file.Dispose()
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
        
        ''' <summary>
        ''' All serialize and deserialize paths of this class go through this property.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                ' Built on first access and cached in mSerializer, so the cost of creating the
                ' serializer is paid once per process. The check takes no lock; concurrent first
                ' calls may each build one, and the last assignment is kept.
                If (mSerializer Is Nothing) Then
                    mSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAuswahldatenSterbeort))
                End If
                Return mSerializer
            End Get
        End Property
        #End Region
        
        ''' <summary>
        ''' Shared by all instances of this class; each class here has its own field, so a
        ''' serializer for one type is never used for another.
        ''' </summary>
        Private Shared mSerializer As System.Xml.Serialization.XmlSerializer
    End Class
    
    ''' <summary>
    ''' Anonymous schema type used as the content of the sterbeort.ausland choice of
    ''' typePersonensucheAuswahldatenSterbeort; each of its two properties is written as a child
    ''' element named after the property.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class typePersonensucheAuswahldatenSterbeortSterbeortausland
        
        ''' <summary>
        ''' Filled in the constructor, so a new instance already has a CodeGebiet instead of
        ''' Nothing.
        ''' </summary>
        Private msterbeortStaat As CodeGebiet
        
        ''' <summary>
        ''' Has no default; while it is Nothing, the serializer writes no sterbeort element.
        ''' </summary>
        Private msterbeort As String
        
        Public Sub New()
            MyBase.New
            ' The serializer runs this constructor before filling members, so input without a
            ' sterbeortStaat element still yields a non-Nothing CodeGebiet in its freshly
            ' constructed state.
            Me.msterbeortStaat = New CodeGebiet()
        End Sub
        
        Public Property sterbeortStaat() As CodeGebiet
            Get
                Return Me.msterbeortStaat
            End Get
            Set
                ' Assigning Nothing here leaves the element out of the serialized output.
                Me.msterbeortStaat = value
            End Set
        End Property
        
        Public Property sterbeort() As String
            Get
                Return Me.msterbeort
            End Get
            Set
                Me.msterbeort = value
            End Set
        End Property
        
        #Region "Serialize/Deserialize"
        '''<summary>
        '''Serializes current typePersonensucheAuswahldatenSterbeortSterbeortausland object into an XML document
        '''</summary>
        '''<returns>string XML value</returns>
        Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
            ' Same in-memory pattern as in the other classes: write with the given encoding,
            ' rewind, then read the bytes back as a string.
            Dim sr As System.IO.StreamReader = Nothing
            Dim ms As System.IO.MemoryStream = Nothing
            Try
                ms = New System.IO.MemoryStream()
                Dim xws As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
                xws.Encoding = encoding
                Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xws)
                Serializer.Serialize(xw, Me)
                ' Rewinding is required; reading from the end would yield an empty string.
                ms.Seek(0, System.IO.SeekOrigin.Begin)
                sr = New System.IO.StreamReader(ms, encoding)
                Return sr.ReadToEnd()
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose()
                End If
            End Try
        End Function
        
        '''<summary>
        '''Serializes current typePersonensucheAuswahldatenSterbeortSterbeortausland object into an XML document
        '''</summary>
        '''<returns>string XML value</returns>
        Public Overridable Function Serialize() As String
            ' Encoding-less overloads of this class default to UTF-8.
            Return Serialize(System.Text.Encoding.UTF8)
        End Function
        
        '''<summary>
        '''Deserializes workflow markup into an typePersonensucheAuswahldatenSterbeortSterbeortausland object
        '''</summary>
        '''<param name="input">string workflow markup to deserialize</param>
        '''<param name="obj">Output typePersonensucheAuswahldatenSterbeortSterbeortausland object</param>
        '''<param name="exception">output Exception value if deserialize failed</param>
        '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAuswahldatenSterbeortSterbeortausland, ByRef exception As System.Exception) As Boolean
            ' Clearing both outputs first guarantees obj is Nothing whenever False is returned.
            exception = Nothing
            obj = Nothing
            Try
                obj = Deserialize(input)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function
        
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAuswahldatenSterbeortSterbeortausland) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function
        
        ''' <summary>
        ''' Parses from an in-memory string; errors surface as exceptions, unlike the Boolean
        ''' overloads above.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As typePersonensucheAuswahldatenSterbeortSterbeortausland
            Dim sr As System.IO.StringReader = Nothing
            Try
                sr = New System.IO.StringReader(input)
                Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)),typePersonensucheAuswahldatenSterbeortSterbeortausland)
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
        
        '''<summary>
        '''Deserializes workflow markup into an typePersonensucheAuswahldatenSterbeortSterbeortausland object
        '''</summary>
        '''<param name="s">Stream to read the XML document from which the object is deserialized</param>
        '''<returns>Output typePersonensucheAuswahldatenSterbeortSterbeortausland object</returns>
        Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typePersonensucheAuswahldatenSterbeortSterbeortausland
            ' The caller's stream is read from its current position and left open.
            Return CType(Serializer.Deserialize(s),typePersonensucheAuswahldatenSterbeortSterbeortausland)
        End Function
        
        Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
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
            Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function
        
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub
        
        ''' <summary>
        ''' The XML is built before the file is opened, so a serialization error does not touch the
        ''' target file.
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As System.IO.StreamWriter = Nothing
            Try
                Dim xml As String = Serialize(encoding)
                ' Overwrites any existing file instead of appending to it.
                sw = New System.IO.StreamWriter(fileName, false, encoding)
                sw.WriteLine(xml)
                sw.Close()
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose()
                End If
            End Try
        End Sub
        
        ''' <summary>
        ''' Wraps the throwing LoadFromFile; any error, from opening the file to parsing, becomes a
        ''' False result with the exception returned.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typePersonensucheAuswahldatenSterbeortSterbeortausland, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return true
            Catch e As System.Exception
                exception = e
                Return false
            End Try
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAuswahldatenSterbeortSterbeortausland, ByRef exception As System.Exception) As Boolean
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAuswahldatenSterbeortSterbeortausland) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAuswahldatenSterbeortSterbeortausland
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function
        
        ''' <summary>
        ''' Reads the whole file with the given encoding, unless a byte order mark overrides it, and
        ''' parses the text with Deserialize(String).
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typePersonensucheAuswahldatenSterbeortSterbeortausland
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                sr = New System.IO.StreamReader(file, encoding)
                Dim xml As String = sr.ReadToEnd()
                sr.Close()
                file.Close()
                ' Both streams are closed before parsing begins, so a parse error does not keep
                ' the file open.
                Return Deserialize(xml)
            Finally
                If (Not (file) Is Nothing) Then
                    file.Dispose()
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
        
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (mSerializer Is Nothing) Then
                    ' Created once on first use and reused for every later call on this class.
                    mSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAuswahldatenSterbeortSterbeortausland))
                End If
                Return mSerializer
            End Get
        End Property
        #End Region
        
        ''' <summary>
        ''' Serializer cache for this class only, filled lazily by the Serializer property.
        ''' </summary>
        Private Shared mSerializer As System.Xml.Serialization.XmlSerializer
    End Class
    
    ''' <summary>
    ''' Named schema type; TypeName gives its schema name, which contains dots and so differs from
    ''' the class name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Personensuche.Steuerungsinformationen", [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class typePersonensucheSteuerungsinformationen
        
        ''' <summary>
        ''' Never Nothing after construction unless a caller assigns Nothing through the property.
        ''' </summary>
        Private manforderungselement As System.Collections.Generic.List(Of CodeDatenabrufPersonensucheAnforderungselement)
        
        Private mverzichtAufMitteilung As Boolean
        
        Public Sub New()
            MyBase.New
            ' The list starts empty rather than Nothing, so callers can Add without a check, and
            ' deserialization adds each anforderungselement read into this list.
            Me.manforderungselement = New System.Collections.Generic.List(Of CodeDatenabrufPersonensucheAnforderungselement)
            ' Defaults to True. The constructor runs before deserialization, so XML without a
            ' verzichtAufMitteilung element yields True, not the Boolean default False.
            Me.mverzichtAufMitteilung = true
        End Sub
        
        ''' <summary>
        ''' Flat mapping: each list entry becomes one &lt;anforderungselement&gt; sibling with no
        ''' wrapping element, in list order, and an empty list writes no such element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("anforderungselement")>  _
        Public Property anforderungselement() As System.Collections.Generic.List(Of CodeDatenabrufPersonensucheAnforderungselement)
            Get
                Return Me.manforderungselement
            End Get
            Set
                Me.manforderungselement = value
            End Set
        End Property
        
        ''' <summary>
        ''' A Boolean is always written as true or false, because a value type has no Nothing state
        ''' that could leave the element out.
        ''' </summary>
        Public Property verzichtAufMitteilung() As Boolean
            Get
                Return Me.mverzichtAufMitteilung
            End Get
            Set
                Me.mverzichtAufMitteilung = value
            End Set
        End Property
        
        #Region "Serialize/Deserialize"
        '''<summary>
        '''Serializes current typePersonensucheSteuerungsinformationen object into an XML document
        '''</summary>
        '''<returns>string XML value</returns>
        Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
            Dim sr As System.IO.StreamReader = Nothing
            Dim ms As System.IO.MemoryStream = Nothing
            Try
                ms = New System.IO.MemoryStream()
                Dim xws As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
                xws.Encoding = encoding
                Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xws)
                ' Writes this object, including every anforderungselement entry and the flag, into
                ' the memory stream.
                Serializer.Serialize(xw, Me)
                ' The stream must be rewound before reading back what was written.
                ms.Seek(0, System.IO.SeekOrigin.Begin)
                sr = New System.IO.StreamReader(ms, encoding)
                Return sr.ReadToEnd()
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose()
                End If
            End Try
        End Function
        
        '''<summary>
        '''Serializes current typePersonensucheSteuerungsinformationen object into an XML document
        '''</summary>
        '''<returns>string XML value</returns>
        Public Overridable Function Serialize() As String
            Return Serialize(System.Text.Encoding.UTF8)
        End Function
        
        '''<summary>
        '''Deserializes workflow markup into an typePersonensucheSteuerungsinformationen object
        '''</summary>
        '''<param name="input">string workflow markup to deserialize</param>
        '''<param name="obj">Output typePersonensucheSteuerungsinformationen object</param>
        '''<param name="exception">output Exception value if deserialize failed</param>
        '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheSteuerungsinformationen, ByRef exception As System.Exception) As Boolean
            ' On failure obj stays Nothing and exception holds the cause; on success exception is
            ' Nothing.
            exception = Nothing
            obj = Nothing
            Try
                obj = Deserialize(input)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function
        
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheSteuerungsinformationen) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function
        
        Public Shared Function Deserialize(ByVal input As String) As typePersonensucheSteuerungsinformationen
            Dim sr As System.IO.StringReader = Nothing
            Try
                sr = New System.IO.StringReader(input)
                ' Parses from a string, so the text's own encoding declaration is not used.
                Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)),typePersonensucheSteuerungsinformationen)
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
        
        '''<summary>
        '''Deserializes workflow markup into an typePersonensucheSteuerungsinformationen object
        '''</summary>
        '''<param name="s">Stream to read the XML document from which the object is deserialized</param>
        '''<returns>Output typePersonensucheSteuerungsinformationen object</returns>
        Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typePersonensucheSteuerungsinformationen
            ' Leaves the caller's stream open.
            Return CType(Serializer.Deserialize(s),typePersonensucheSteuerungsinformationen)
        End Function
        
        Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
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
            Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function
        
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub
        
        Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As System.IO.StreamWriter = Nothing
            Try
                ' Serializing before opening the file means a failed serialization never truncates
                ' an existing file.
                Dim xml As String = Serialize(encoding)
                sw = New System.IO.StreamWriter(fileName, false, encoding)
                ' A line break follows the XML in the file.
                sw.WriteLine(xml)
                sw.Close()
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose()
                End If
            End Try
        End Sub
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typePersonensucheSteuerungsinformationen, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return true
            Catch e As System.Exception
                exception = e
                Return false
            End Try
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheSteuerungsinformationen, ByRef exception As System.Exception) As Boolean
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheSteuerungsinformationen) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheSteuerungsinformationen
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typePersonensucheSteuerungsinformationen
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                ' Fails with FileNotFoundException when the file is absent.
                file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                ' A byte order mark in the file takes precedence over the encoding given here.
                sr = New System.IO.StreamReader(file, encoding)
                Dim xml As String = sr.ReadToEnd()
                sr.Close()
                file.Close()
                Return Deserialize(xml)
            Finally
                If (Not (file) Is Nothing) Then
                    file.Dispose()
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
        
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (mSerializer Is Nothing) Then
                    ' Built only on first access, then reused from the shared field.
                    mSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheSteuerungsinformationen))
                End If
                Return mSerializer
            End Get
        End Property
        #End Region
        
        Private Shared mSerializer As System.Xml.Serialization.XmlSerializer
    End Class
    
    ''' <summary>
    ''' Named schema type; TypeName sets the schema name, which differs from the class name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.LandesspezifischeErweiterungen", [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class typeLandesspezifischeErweiterungen
        
        ''' <summary>
        ''' Collects raw XML elements rather than typed values.
        ''' </summary>
        Private many As System.Collections.Generic.List(Of System.Xml.XmlElement)
        
        Public Sub New()
            MyBase.New
            ' Starts empty, so a new instance serializes with no child elements and the
            ' any-element handling during deserialization has a list to add to.
            Me.many = New System.Collections.Generic.List(Of System.Xml.XmlElement)
        End Sub
        
        ''' <summary>
        ''' XmlAnyElement captures every child element that no other member claims. This class has
        ''' no other members, so all child elements end up here as XmlElement objects whatever their
        ''' name or namespace, and they are written back unchanged in list order.
        ''' </summary>
        <System.Xml.Serialization.XmlAnyElementAttribute()>  _
        Public Property Any() As System.Collections.Generic.List(Of System.Xml.XmlElement)
            Get
                Return Me.many
            End Get
            Set
                ' Assigning Nothing leaves no child elements in the output.
                Me.many = value
            End Set
        End Property
        
        #Region "Serialize/Deserialize"
        '''<summary>
        '''Serializes current typeLandesspezifischeErweiterungen object into an XML document
        '''</summary>
        '''<returns>string XML value</returns>
        Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
            Dim sr As System.IO.StreamReader = Nothing
            Dim ms As System.IO.MemoryStream = Nothing
            Try
                ms = New System.IO.MemoryStream()
                Dim xws As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
                xws.Encoding = encoding
                Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xws)
                ' Each element in Any is written as it stands, so content added by callers must
                ' already be valid XML elements.
                Serializer.Serialize(xw, Me)
                ' Rewind so the reader starts at the first byte written.
                ms.Seek(0, System.IO.SeekOrigin.Begin)
                sr = New System.IO.StreamReader(ms, encoding)
                Return sr.ReadToEnd()
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose()
                End If
            End Try
        End Function
        
        '''<summary>
        '''Serializes current typeLandesspezifischeErweiterungen object into an XML document
        '''</summary>
        '''<returns>string XML value</returns>
        Public Overridable Function Serialize() As String
            Return Serialize(System.Text.Encoding.UTF8)
        End Function
        
        '''<summary>
        '''Deserializes workflow markup into an typeLandesspezifischeErweiterungen object
        '''</summary>
        '''<param name="input">string workflow markup to deserialize</param>
        '''<param name="obj">Output typeLandesspezifischeErweiterungen object</param>
        '''<param name="exception">output Exception value if deserialize failed</param>
        '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeLandesspezifischeErweiterungen, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                ' Any parse error is returned through exception, with obj left as Nothing.
                obj = Deserialize(input)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function
        
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeLandesspezifischeErweiterungen) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function
        
        Public Shared Function Deserialize(ByVal input As String) As typeLandesspezifischeErweiterungen
            Dim sr As System.IO.StringReader = Nothing
            Try
                sr = New System.IO.StringReader(input)
                ' Unknown child elements are not errors here, since the XmlAnyElement member
                ' absorbs them.
                Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)),typeLandesspezifischeErweiterungen)
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
        
        '''<summary>
        '''Deserializes workflow markup into an typeLandesspezifischeErweiterungen object
        '''</summary>
        '''<param name="s">Stream to read the XML document from which the object is deserialized</param>
        '''<returns>Output typeLandesspezifischeErweiterungen object</returns>
        Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeLandesspezifischeErweiterungen
            ' The stream stays open and remains owned by the caller.
            Return CType(Serializer.Deserialize(s),typeLandesspezifischeErweiterungen)
        End Function
        
        Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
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
            Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function
        
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub
        
        Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As System.IO.StreamWriter = Nothing
            Try
                Dim xml As String = Serialize(encoding)
                ' Truncates any existing file because append is False.
                sw = New System.IO.StreamWriter(fileName, false, encoding)
                sw.WriteLine(xml)
                sw.Close()
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose()
                End If
            End Try
        End Sub
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeLandesspezifischeErweiterungen, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return true
            Catch e As System.Exception
                exception = e
                Return false
            End Try
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeLandesspezifischeErweiterungen, ByRef exception As System.Exception) As Boolean
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeLandesspezifischeErweiterungen) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String) As typeLandesspezifischeErweiterungen
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeLandesspezifischeErweiterungen
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                ' The file must already exist; FileMode.Open does not create it.
                file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                sr = New System.IO.StreamReader(file, encoding)
                Dim xml As String = sr.ReadToEnd()
                sr.Close()
                file.Close()
                ' The file is fully read and closed before the XML is parsed.
                Return Deserialize(xml)
            Finally
                If (Not (file) Is Nothing) Then
                    file.Dispose()
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
        
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (mSerializer Is Nothing) Then
                    ' The serializer for this class is created once and kept in mSerializer for
                    ' all later calls.
                    mSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeLandesspezifischeErweiterungen))
                End If
                Return mSerializer
            End Get
        End Property
        #End Region
        
        ''' <summary>
        ''' Shared cache filled on first use by the Serializer property of this class.
        ''' </summary>
        Private Shared mSerializer As System.Xml.Serialization.XmlSerializer
    End Class
    
End Namespace
