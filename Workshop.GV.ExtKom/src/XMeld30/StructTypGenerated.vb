' Defines four classes that XmlSerializer attributes bind to elements of one XML namespace. The
' first holds two AllgemeinerName values. The second holds an address, two dates and two code
' objects. The third is an address wrapper whose single Item is one of three element types. The
' fourth is a choice whose element name an enum selects. typeFreieSucheAuswahldatenWohnung
' contains a typeFreieSucheAuswahldatenAnschriftMelderecht, whose Item can be a
' typeFreieSucheAuswahldatenAnschriftMelderechtAnschriftausland, so serializing the outer object
' walks that chain. Each class has the same helpers: a lazily built shared serializer, string
' Serialize/Deserialize, stream Deserialize, and SaveToFile/LoadFromFile, which go through the
' string forms. The Boolean-returning overloads catch any exception and return it through ByRef,
' while the others let it propagate.
Option Strict On

Imports System.Xml.Serialization

Namespace XMeld30
    
    ''' <summary>
    ''' Holds a pair of AllgemeinerName values. AnonymousType means the serializer gives this class
    ''' no named XML type of its own in the namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class typeFreieSucheAuswahldatenNameNameNachnameUndVornamen
        
        Private mvornamen As AllgemeinerName
        
        Private mnachname As AllgemeinerName
        
        ''' <summary>
        ''' One serializer for this class, shared by all its instances and created on demand by the
        ''' Serializer property; building an XmlSerializer is costly, so it is reused rather than
        ''' rebuilt per call.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
        
        ''' <summary>
        ''' Pre-fills both names with empty AllgemeinerName objects, so a new instance never returns
        ''' Nothing from either property and writes both elements even before they are filled in.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.mnachname = New AllgemeinerName()
            Me.mvornamen = New AllgemeinerName()
        End Sub
        
        ''' <summary>
        ''' Assigning Nothing removes the element from the output, because XmlSerializer skips null
        ''' members that are not marked nullable.
        ''' </summary>
        Public Property vornamen() As AllgemeinerName
            Get
                Return Me.mvornamen
            End Get
            Set
                Me.mvornamen = value
            End Set
        End Property
        
        Public Property nachname() As AllgemeinerName
            Get
                Return Me.mnachname
            End Get
            Set
                Me.mnachname = value
            End Set
        End Property
        
        ''' <summary>
        ''' Built on the first access and stored in sSerializer; every later Serialize or
        ''' Deserialize call on this class reuses that same instance.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAuswahldatenNameNameNachnameUndVornamen))
                End If
                Return sSerializer
            End Get
        End Property
        
        ''' <summary>
        ''' Writes the XML as bytes into a memory buffer using the given encoding, then rewinds and
        ''' decodes those bytes with the same encoding. The XML declaration in the returned string
        ''' therefore names the requested encoding. For example, passing Encoding.Unicode gives a
        ''' string whose declaration says utf-16.
        ''' </summary>
        Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
            Dim sw As System.IO.StreamReader = Nothing
            Dim ms As System.IO.MemoryStream = Nothing
            Try 
                ms = New System.IO.MemoryStream()
                Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
                settings.Encoding = encoding
                Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, settings)
                Serializer.Serialize(writer, Me)
                ' Rewinds to the first byte; without it the reader would start at the end of the
                ' written data and return an empty string.
                ms.Seek(0, System.IO.SeekOrigin.Begin)
                ' Decoding with the writer's own encoding keeps every character intact. The reader
                ' also consumes a leading byte order mark, so the mark does not appear in the
                ' returned text.
                sw = New System.IO.StreamReader(ms, encoding)
                Return sw.ReadToEnd
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose
                End If
            End Try
        End Function
        
        ''' <summary>
        ''' Defaults to UTF-8. Serialize(encoding) is Overridable and is called through Me, so a
        ''' derived override also changes what this overload returns.
        ''' </summary>
        Public Overridable Overloads Function Serialize() As String
            Return Me.Serialize(System.Text.Encoding.UTF8)
        End Function
        
        ''' <summary>
        ''' Try-style wrapper that clears both outputs before the attempt. On failure obj stays
        ''' Nothing and exception holds the cause. Examples are an ArgumentNullException from
        ''' StringReader when input is Nothing, or an InvalidOperationException when the XML does
        ''' not fit this class.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAuswahldatenNameNameNachnameUndVornamen, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = typeFreieSucheAuswahldatenNameNameNachnameUndVornamen.Deserialize(input)
                Return true
            Catch ex As System.Exception
                exception = ex
                Return false
            End Try
        End Function
        
        ''' <summary>
        ''' Same as the three-argument form, but the exception is discarded, so only the Boolean
        ''' reports failure.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAuswahldatenNameNameNachnameUndVornamen) As Boolean
            Dim exception As System.Exception = Nothing
            Return typeFreieSucheAuswahldatenNameNameNachnameUndVornamen.Deserialize(input, obj, exception)
        End Function
        
        ''' <summary>
        ''' Parses the string through an XmlReader and casts the result. Parse and mapping errors
        ''' propagate, so a document whose root element does not match this class throws here
        ''' instead of returning Nothing.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String) As typeFreieSucheAuswahldatenNameNameNachnameUndVornamen
            Dim sr As System.IO.StringReader = Nothing
            Try 
                sr = New System.IO.StringReader(input)
                Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)),typeFreieSucheAuswahldatenNameNameNachnameUndVornamen)
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose
                End If
            End Try
        End Function
        
        ''' <summary>
        ''' Reads from the stream's current position and leaves the stream open. The caller owns the
        ''' stream, must position it at the document start and must dispose it.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal s As System.IO.Stream) As typeFreieSucheAuswahldatenNameNameNachnameUndVornamen
            Return CType(Serializer.Deserialize(s),typeFreieSucheAuswahldatenNameNameNachnameUndVornamen)
        End Function
        
        ''' <summary>
        ''' Catches any failure of the core SaveToFile, such as a missing directory or denied
        ''' access, and returns False with the exception instead of throwing.
        ''' </summary>
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try 
                Me.SaveToFile(fileName, encoding)
                Return true
            Catch ex As System.Exception
                exception = ex
                Return false
            End Try
        End Function
        
        ''' <summary>
        ''' UTF-8 default for the exception-returning save.
        ''' </summary>
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function
        
        ''' <summary>
        ''' Throwing variant with UTF-8; errors reach the caller unchanged.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub
        
        ''' <summary>
        ''' Builds the complete XML string before the file is opened, so a serialization error
        ''' leaves any existing file untouched. Only then is the file created, or truncated and
        ''' rewritten, since append is False.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As System.IO.StreamWriter = Nothing
            Try 
                Dim xml As String = Me.Serialize(encoding)
                sw = New System.IO.StreamWriter(fileName,false,encoding)
                ' WriteLine adds a line terminator after the document. With Encoding.UTF8 the
                ' writer also puts a byte order mark at the start of the file.
                sw.WriteLine(xml)
                ' Close flushes the text to the file inside the Try block. The Dispose in Finally
                ' is then a no-op and matters only when an earlier step threw.
                sw.Close
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose
                End If
            End Try
        End Sub
        
        ''' <summary>
        ''' Try-style loader. obj is Nothing and exception is set whenever the file is missing,
        ''' cannot be read or does not deserialize into this class.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeFreieSucheAuswahldatenNameNameNachnameUndVornamen, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = typeFreieSucheAuswahldatenNameNameNachnameUndVornamen.LoadFromFile(fileName, encoding)
                Return true
            Catch ex As System.Exception
                exception = ex
                Return false
            End Try
        End Function
        
        ''' <summary>
        ''' Supplies UTF-8 and forwards both ByRef outputs unchanged.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAuswahldatenNameNameNachnameUndVornamen, ByRef exception As System.Exception) As Boolean
            Return typeFreieSucheAuswahldatenNameNameNachnameUndVornamen.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function
        
        ''' <summary>
        ''' Discards the exception; the caller learns only success or failure.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAuswahldatenNameNameNachnameUndVornamen) As Boolean
            Dim exception As System.Exception = Nothing
            Return typeFreieSucheAuswahldatenNameNameNachnameUndVornamen.LoadFromFile(fileName, obj, exception)
        End Function
        
        ''' <summary>
        ''' Throwing loader with UTF-8 as the decoding default.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As typeFreieSucheAuswahldatenNameNameNachnameUndVornamen
            Return typeFreieSucheAuswahldatenNameNameNachnameUndVornamen.LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function
        
        ''' <summary>
        ''' Opens an existing file read-only; FileMode.Open throws FileNotFoundException if the file
        ''' is absent. It reads the whole file into a string, closes the file, and only then parses,
        ''' so the handle is released before deserialization starts.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeFreieSucheAuswahldatenNameNameNachnameUndVornamen
            Dim fs As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try 
                fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                ' The StreamReader still honours a byte order mark found in the file, and that
                ' mark takes precedence over the encoding passed in.
                sr = New System.IO.StreamReader(fs, encoding)
                Dim xml As String = sr.ReadToEnd
                sr.Close
                fs.Close
                Return typeFreieSucheAuswahldatenNameNameNachnameUndVornamen.Deserialize(xml)
            Finally
                If (Not (fs) Is Nothing) Then
                    fs.Dispose
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose
                End If
            End Try
        End Function
    End Class
    
    ''' <summary>
    ''' Holds an address, two calendar dates and two code objects. The serializer writes the XML
    ''' type under the dotted name given in TypeName, not under the class name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FreieSuche.Auswahldaten.Wohnung", [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class typeFreieSucheAuswahldatenWohnung
        
        Private manschrift As typeFreieSucheAuswahldatenAnschriftMelderecht
        
        ''' <summary>
        ''' Date is a value type and has no paired Specified flag, so both dates are always written.
        ''' A date never assigned goes out as the minimum Date value.
        ''' </summary>
        Private mauszugsdatum As Date
        
        Private meinzugsdatum As Date
        
        Private mwohnungsstatus As CodeWohnungsstatus
        
        Private maktualitaetAnschrift As CodeDatenabrufFreieSucheAktualitaetSucheStatus
        
        ''' <summary>
        ''' Each class keeps its own cached serializer, bound to its own type; this one is not
        ''' shared with the other classes.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
        
        ''' <summary>
        ''' Creates the address and both code objects up front so they are never Nothing on a new
        ''' instance. The two dates keep their default value.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.maktualitaetAnschrift = New CodeDatenabrufFreieSucheAktualitaetSucheStatus()
            Me.mwohnungsstatus = New CodeWohnungsstatus()
            Me.manschrift = New typeFreieSucheAuswahldatenAnschriftMelderecht()
        End Sub
        
        ''' <summary>
        ''' Nested address object; its own Item decides which of its three address elements is
        ''' written inside this element.
        ''' </summary>
        Public Property anschrift() As typeFreieSucheAuswahldatenAnschriftMelderecht
            Get
                Return Me.manschrift
            End Get
            Set
                Me.manschrift = value
            End Set
        End Property
        
        ''' <summary>
        ''' DataType date writes only the calendar part in yyyy-MM-dd form. Any time of day is
        ''' dropped, and reading the value back gives midnight of that day.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
        Public Property auszugsdatum() As Date
            Get
                Return Me.mauszugsdatum
            End Get
            Set
                Me.mauszugsdatum = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
        Public Property einzugsdatum() As Date
            Get
                Return Me.meinzugsdatum
            End Get
            Set
                Me.meinzugsdatum = value
            End Set
        End Property
        
        Public Property wohnungsstatus() As CodeWohnungsstatus
            Get
                Return Me.mwohnungsstatus
            End Get
            Set
                Me.mwohnungsstatus = value
            End Set
        End Property
        
        ''' <summary>
        ''' Written after wohnungsstatus, following property declaration order, since no explicit
        ''' element order is given.
        ''' </summary>
        Public Property aktualitaetAnschrift() As CodeDatenabrufFreieSucheAktualitaetSucheStatus
            Get
                Return Me.maktualitaetAnschrift
            End Get
            Set
                Me.maktualitaetAnschrift = value
            End Set
        End Property
        
        ''' <summary>
        ''' Lazily created on first use. The serializer for this type also covers the nested address
        ''' and code types reachable from its properties.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAuswahldatenWohnung))
                End If
                Return sSerializer
            End Get
        End Property
        
        ''' <summary>
        ''' Uses the same buffer round trip as the other classes. Nested objects such as anschrift
        ''' are written by this one serializer, not through their own Serialize methods.
        ''' </summary>
        Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
            Dim sw As System.IO.StreamReader = Nothing
            Dim ms As System.IO.MemoryStream = Nothing
            Try 
                ms = New System.IO.MemoryStream()
                Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
                settings.Encoding = encoding
                Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, settings)
                Serializer.Serialize(writer, Me)
                ms.Seek(0, System.IO.SeekOrigin.Begin)
                sw = New System.IO.StreamReader(ms, encoding)
                Return sw.ReadToEnd
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose
                End If
            End Try
        End Function
        
        Public Overridable Overloads Function Serialize() As String
            Return Me.Serialize(System.Text.Encoding.UTF8)
        End Function
        
        ''' <summary>
        ''' Outputs are cleared before parsing, so a caller that reuses variables never sees a
        ''' result from an earlier call after a failure.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAuswahldatenWohnung, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = typeFreieSucheAuswahldatenWohnung.Deserialize(input)
                Return true
            Catch ex As System.Exception
                exception = ex
                Return false
            End Try
        End Function
        
        Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAuswahldatenWohnung) As Boolean
            Dim exception As System.Exception = Nothing
            Return typeFreieSucheAuswahldatenWohnung.Deserialize(input, obj, exception)
        End Function
        
        ''' <summary>
        ''' An empty input string makes the serializer throw, because there is no root element; it
        ''' does not produce a default object.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String) As typeFreieSucheAuswahldatenWohnung
            Dim sr As System.IO.StringReader = Nothing
            Try 
                sr = New System.IO.StringReader(input)
                Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)),typeFreieSucheAuswahldatenWohnung)
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose
                End If
            End Try
        End Function
        
        ''' <summary>
        ''' The stream is read as bytes, so a byte order mark or the XML declaration decides how it
        ''' is decoded.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal s As System.IO.Stream) As typeFreieSucheAuswahldatenWohnung
            Return CType(Serializer.Deserialize(s),typeFreieSucheAuswahldatenWohnung)
        End Function
        
        ''' <summary>
        ''' Returns True only when the core save finished without any exception.
        ''' </summary>
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try 
                Me.SaveToFile(fileName, encoding)
                Return true
            Catch ex As System.Exception
                exception = ex
                Return false
            End Try
        End Function
        
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function
        
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub
        
        ''' <summary>
        ''' Replaces any existing file of that name. Because the file is opened only after Serialize
        ''' succeeds, a serialization error leaves the previous content in place.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As System.IO.StreamWriter = Nothing
            Try 
                Dim xml As String = Me.Serialize(encoding)
                sw = New System.IO.StreamWriter(fileName,false,encoding)
                sw.WriteLine(xml)
                sw.Close
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose
                End If
            End Try
        End Sub
        
        ''' <summary>
        ''' Resets obj and exception first, then delegates to the throwing loader and converts any
        ''' exception into a False result.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeFreieSucheAuswahldatenWohnung, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = typeFreieSucheAuswahldatenWohnung.LoadFromFile(fileName, encoding)
                Return true
            Catch ex As System.Exception
                exception = ex
                Return false
            End Try
        End Function
        
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAuswahldatenWohnung, ByRef exception As System.Exception) As Boolean
            Return typeFreieSucheAuswahldatenWohnung.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function
        
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAuswahldatenWohnung) As Boolean
            Dim exception As System.Exception = Nothing
            Return typeFreieSucheAuswahldatenWohnung.LoadFromFile(fileName, obj, exception)
        End Function
        
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As typeFreieSucheAuswahldatenWohnung
            Return typeFreieSucheAuswahldatenWohnung.LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function
        
        ''' <summary>
        ''' The encoding argument decodes the file's bytes. The encoding named in the file's XML
        ''' declaration is not consulted, because parsing works on an already decoded string.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeFreieSucheAuswahldatenWohnung
            Dim fs As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try 
                fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                sr = New System.IO.StreamReader(fs, encoding)
                Dim xml As String = sr.ReadToEnd
                sr.Close
                fs.Close
                Return typeFreieSucheAuswahldatenWohnung.Deserialize(xml)
            Finally
                If (Not (fs) Is Nothing) Then
                    fs.Dispose
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose
                End If
            End Try
        End Function
    End Class
    
    ''' <summary>
    ''' Wraps exactly one of three address forms in Item. The serializer picks the element name from
    ''' Item's runtime type, which works because every listed name has a different type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FreieSuche.Auswahldaten.AnschriftMelderecht", [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class typeFreieSucheAuswahldatenAnschriftMelderecht
        
        ''' <summary>
        ''' Declared as Object so it can hold any of the three types. The constructor leaves it
        ''' Nothing, and then no address element is written at all.
        ''' </summary>
        Private mitem As Object
        
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' For example, assigning a typeAnschriftMelderechtUnbekannt writes an anschrift.unbekannt
        ''' element, and reading that element back creates a typeAnschriftMelderechtUnbekannt. An
        ''' object of any type not listed here makes serialization throw InvalidOperationException.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("anschrift.ausland", GetType(typeFreieSucheAuswahldatenAnschriftMelderechtAnschriftausland)),  _
         System.Xml.Serialization.XmlElementAttribute("anschrift.inland", GetType(typeFreieSucheAuswahldatenAnschriftMelderechtInland)),  _
         System.Xml.Serialization.XmlElementAttribute("anschrift.unbekannt", GetType(typeAnschriftMelderechtUnbekannt))>  _
        Public Property Item() As Object
            Get
                Return Me.mitem
            End Get
            Set
                Me.mitem = value
            End Set
        End Property
        
        ''' <summary>
        ''' Created on first access. The three possible Item types are registered with it through
        ''' the attributes on Item.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAuswahldatenAnschriftMelderecht))
                End If
                Return sSerializer
            End Get
        End Property
        
        ''' <summary>
        ''' Item's concrete type is checked while writing, so a wrongly typed Item is detected here
        ''' and not when the property is assigned.
        ''' </summary>
        Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
            Dim sw As System.IO.StreamReader = Nothing
            Dim ms As System.IO.MemoryStream = Nothing
            Try 
                ms = New System.IO.MemoryStream()
                Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
                settings.Encoding = encoding
                Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, settings)
                Serializer.Serialize(writer, Me)
                ms.Seek(0, System.IO.SeekOrigin.Begin)
                sw = New System.IO.StreamReader(ms, encoding)
                Return sw.ReadToEnd
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose
                End If
            End Try
        End Function
        
        Public Overridable Overloads Function Serialize() As String
            Return Me.Serialize(System.Text.Encoding.UTF8)
        End Function
        
        ''' <summary>
        ''' A wrongly typed Item cannot occur on this path; the element names in the input decide
        ''' which class is created.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAuswahldatenAnschriftMelderecht, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = typeFreieSucheAuswahldatenAnschriftMelderecht.Deserialize(input)
                Return true
            Catch ex As System.Exception
                exception = ex
                Return false
            End Try
        End Function
        
        Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAuswahldatenAnschriftMelderecht) As Boolean
            Dim exception As System.Exception = Nothing
            Return typeFreieSucheAuswahldatenAnschriftMelderecht.Deserialize(input, obj, exception)
        End Function
        
        ''' <summary>
        ''' An element name not among the three listed is not mapped to Item; it is skipped, and
        ''' Item may stay Nothing.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String) As typeFreieSucheAuswahldatenAnschriftMelderecht
            Dim sr As System.IO.StringReader = Nothing
            Try 
                sr = New System.IO.StringReader(input)
                Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)),typeFreieSucheAuswahldatenAnschriftMelderecht)
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose
                End If
            End Try
        End Function
        
        ''' <summary>
        ''' Works on any readable stream, including a FileStream the caller opened; the stream is
        ''' not closed here.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal s As System.IO.Stream) As typeFreieSucheAuswahldatenAnschriftMelderecht
            Return CType(Serializer.Deserialize(s),typeFreieSucheAuswahldatenAnschriftMelderecht)
        End Function
        
        ''' <summary>
        ''' The exception output is reset before the attempt, so it is Nothing whenever True is
        ''' returned.
        ''' </summary>
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try 
                Me.SaveToFile(fileName, encoding)
                Return true
            Catch ex As System.Exception
                exception = ex
                Return false
            End Try
        End Function
        
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function
        
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub
        
        ''' <summary>
        ''' Serialization happens before the file is opened, so an unsupported Item type throws
        ''' without creating the file.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As System.IO.StreamWriter = Nothing
            Try 
                Dim xml As String = Me.Serialize(encoding)
                sw = New System.IO.StreamWriter(fileName,false,encoding)
                sw.WriteLine(xml)
                sw.Close
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose
                End If
            End Try
        End Sub
        
        ''' <summary>
        ''' Both outputs are reset first; obj is set only when loading and parsing both succeed.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeFreieSucheAuswahldatenAnschriftMelderecht, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = typeFreieSucheAuswahldatenAnschriftMelderecht.LoadFromFile(fileName, encoding)
                Return true
            Catch ex As System.Exception
                exception = ex
                Return false
            End Try
        End Function
        
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAuswahldatenAnschriftMelderecht, ByRef exception As System.Exception) As Boolean
            Return typeFreieSucheAuswahldatenAnschriftMelderecht.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function
        
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAuswahldatenAnschriftMelderecht) As Boolean
            Dim exception As System.Exception = Nothing
            Return typeFreieSucheAuswahldatenAnschriftMelderecht.LoadFromFile(fileName, obj, exception)
        End Function
        
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As typeFreieSucheAuswahldatenAnschriftMelderecht
            Return typeFreieSucheAuswahldatenAnschriftMelderecht.LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function
        
        ''' <summary>
        ''' Reads and closes the file, then parses the text. Any failure to open, read or parse
        ''' reaches the caller as an exception.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeFreieSucheAuswahldatenAnschriftMelderecht
            Dim fs As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try 
                fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                sr = New System.IO.StreamReader(fs, encoding)
                Dim xml As String = sr.ReadToEnd
                sr.Close
                fs.Close
                Return typeFreieSucheAuswahldatenAnschriftMelderecht.Deserialize(xml)
            Finally
                If (Not (fs) Is Nothing) Then
                    fs.Dispose
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose
                End If
            End Try
        End Function
    End Class
    
    ''' <summary>
    ''' Holds one item under one of three element names. Two of the names share the type
    ''' typeAnschriftMelderechtAusland, so the type alone cannot tell them apart, and
    ''' ItemElementName records which name applies.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class typeFreieSucheAuswahldatenAnschriftMelderechtAnschriftausland
        
        Private mitem As Object
        
        ''' <summary>
        ''' Choice value paired with Item. The serializer reads it when writing and sets it when
        ''' reading.
        ''' </summary>
        Private mitemElementName As ItemChoiceType1
        
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
        
        ''' <summary>
        ''' Leaves Item as Nothing and ItemElementName at the enum's default value; set both before
        ''' serializing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' For example, a typeAnschriftMelderechtAusland with ItemElementName set to the
        ''' zuzugsstaat value writes a zuzugsstaat element, and the same object with the
        ''' auslandsanschriftOderZuzugsstaat value writes that element instead. If the selector
        ''' names auslandsanschrift while Item is not a typeAuslandsanschriftDruckbild,
        ''' serialization throws InvalidOperationException.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("auslandsanschrift", GetType(typeAuslandsanschriftDruckbild)),  _
         System.Xml.Serialization.XmlElementAttribute("auslandsanschriftOderZuzugsstaat", GetType(typeAnschriftMelderechtAusland)),  _
         System.Xml.Serialization.XmlElementAttribute("zuzugsstaat", GetType(typeAnschriftMelderechtAusland)),  _
         System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")>  _
        Public Property Item() As Object
            Get
                Return Me.mitem
            End Get
            Set
                Me.mitem = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the selector out of the XML; the element name carries it instead.
        ''' Assigning Item does not update it, so both properties must be set together.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ItemElementName() As ItemChoiceType1
            Get
                Return Me.mitemElementName
            End Get
            Set
                Me.mitemElementName = value
            End Set
        End Property
        
        ''' <summary>
        ''' Lazily built. The choice identifier ties Item to ItemElementName and is resolved when
        ''' this serializer is created.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAuswahldatenAnschriftMelderechtAnschriftausland))
                End If
                Return sSerializer
            End Get
        End Property
        
        ''' <summary>
        ''' A mismatch between Item's type and ItemElementName shows up here as an exception, raised
        ''' while writing.
        ''' </summary>
        Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
            Dim sw As System.IO.StreamReader = Nothing
            Dim ms As System.IO.MemoryStream = Nothing
            Try 
                ms = New System.IO.MemoryStream()
                Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
                settings.Encoding = encoding
                Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, settings)
                Serializer.Serialize(writer, Me)
                ms.Seek(0, System.IO.SeekOrigin.Begin)
                sw = New System.IO.StreamReader(ms, encoding)
                Return sw.ReadToEnd
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose
                End If
            End Try
        End Function
        
        Public Overridable Overloads Function Serialize() As String
            Return Me.Serialize(System.Text.Encoding.UTF8)
        End Function
        
        ''' <summary>
        ''' After a successful parse, ItemElementName on the returned object names the element that
        ''' was actually read.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAuswahldatenAnschriftMelderechtAnschriftausland, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = typeFreieSucheAuswahldatenAnschriftMelderechtAnschriftausland.Deserialize(input)
                Return true
            Catch ex As System.Exception
                exception = ex
                Return false
            End Try
        End Function
        
        Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAuswahldatenAnschriftMelderechtAnschriftausland) As Boolean
            Dim exception As System.Exception = Nothing
            Return typeFreieSucheAuswahldatenAnschriftMelderechtAnschriftausland.Deserialize(input, obj, exception)
        End Function
        
        ''' <summary>
        ''' Parsing fills Item and ItemElementName together from the one element found.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String) As typeFreieSucheAuswahldatenAnschriftMelderechtAnschriftausland
            Dim sr As System.IO.StringReader = Nothing
            Try 
                sr = New System.IO.StringReader(input)
                Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)),typeFreieSucheAuswahldatenAnschriftMelderechtAnschriftausland)
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose
                End If
            End Try
        End Function
        
        ''' <summary>
        ''' Caller keeps ownership of the stream and its position after the call.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal s As System.IO.Stream) As typeFreieSucheAuswahldatenAnschriftMelderechtAnschriftausland
            Return CType(Serializer.Deserialize(s),typeFreieSucheAuswahldatenAnschriftMelderechtAnschriftausland)
        End Function
        
        ''' <summary>
        ''' Converts any save failure, including a selector mismatch, into a False result with the
        ''' exception.
        ''' </summary>
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try 
                Me.SaveToFile(fileName, encoding)
                Return true
            Catch ex As System.Exception
                exception = ex
                Return false
            End Try
        End Function
        
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function
        
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub
        
        ''' <summary>
        ''' The Item/ItemElementName check runs inside Serialize, before the file is opened, so a
        ''' mismatch does not overwrite an existing file.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As System.IO.StreamWriter = Nothing
            Try 
                Dim xml As String = Me.Serialize(encoding)
                sw = New System.IO.StreamWriter(fileName,false,encoding)
                sw.WriteLine(xml)
                sw.Close
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose
                End If
            End Try
        End Sub
        
        ''' <summary>
        ''' obj is Nothing whenever False is returned.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeFreieSucheAuswahldatenAnschriftMelderechtAnschriftausland, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = typeFreieSucheAuswahldatenAnschriftMelderechtAnschriftausland.LoadFromFile(fileName, encoding)
                Return true
            Catch ex As System.Exception
                exception = ex
                Return false
            End Try
        End Function
        
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAuswahldatenAnschriftMelderechtAnschriftausland, ByRef exception As System.Exception) As Boolean
            Return typeFreieSucheAuswahldatenAnschriftMelderechtAnschriftausland.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function
        
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAuswahldatenAnschriftMelderechtAnschriftausland) As Boolean
            Dim exception As System.Exception = Nothing
            Return typeFreieSucheAuswahldatenAnschriftMelderechtAnschriftausland.LoadFromFile(fileName, obj, exception)
        End Function
        
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As typeFreieSucheAuswahldatenAnschriftMelderechtAnschriftausland
            Return typeFreieSucheAuswahldatenAnschriftMelderechtAnschriftausland.LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function
        
        ''' <summary>
        ''' Uses the same read-then-parse sequence as the other loaders: the file is fully read and
        ''' closed before Deserialize runs on the string.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeFreieSucheAuswahldatenAnschriftMelderechtAnschriftausland
            Dim fs As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try 
                fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                sr = New System.IO.StreamReader(fs, encoding)
                Dim xml As String = sr.ReadToEnd
                sr.Close
                fs.Close
                Return typeFreieSucheAuswahldatenAnschriftMelderechtAnschriftausland.Deserialize(xml)
            Finally
                If (Not (fs) Is Nothing) Then
                    fs.Dispose
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose
                End If
            End Try
        End Function
    End Class
    
End Namespace
