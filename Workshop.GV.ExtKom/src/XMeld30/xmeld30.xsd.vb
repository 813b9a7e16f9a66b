' Maps birth-related search criteria between objects and XML with XmlSerializer. An outer object
' holds a date choice, a place text and a state choice; the date choice holds either a single date
' object or a two-date range, and the state choice holds either a CodeGebiet value or a Boolean
' flag. Each of the four classes repeats one helper set: a shared serializer built on first use,
' string Serialize and Deserialize, and SaveToFile and LoadFromFile, which route through those
' string methods. Overloads without an encoding pass UTF-8. Boolean overloads catch any exception
' from the throwing ones and hand it back through a ByRef argument.
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text

Namespace XMeld30

    ''' <summary>
    ''' Outer criteria object. Its XML type name contains dots, which a VB identifier cannot hold,
    ''' so the attribute supplies the schema name while the class keeps a dot-free one.
    ''' DebuggerStepThrough makes the debugger step over its members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FreieSuche.Auswahldaten.Geburt", [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class typeFreieSucheAuswahldatenGeburt
        
        ''' <summary>
        ''' Holds the date choice. The constructor fills it, so it stays non-Nothing unless the
        ''' setter is handed Nothing.
        ''' </summary>
        Private mgeburtstag As typeFreieSucheAuswahldatenGeburtsdaten
        
        ''' <summary>
        ''' Free text for the place. The constructor leaves it Nothing, and a Nothing string is left
        ''' out of the XML rather than written as an empty element.
        ''' </summary>
        Private mgeburtsort As String
        
        ''' <summary>
        ''' Holds the state choice. Like the date choice, the constructor creates it.
        ''' </summary>
        Private mgeburtsortstaat As typeFreieSucheAuswahldatenGeburtGeburtsortstaat
        
        ''' <summary>
        ''' One serializer per class, kept in a Shared field so its costly setup runs only once.
        ''' Each class below keeps its own field because Shared members belong to one type.
        ''' </summary>
        Private Shared sSerializer As XmlSerializer
        
        ''' <summary>
        ''' Pre-creating both nested objects lets callers write through geburtstag.Item or
        ''' geburtsortstaat.Item straight away, with no Nothing check. As a result, a fresh instance
        ''' serializes with both child elements present but empty, because neither Item is set yet.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.mgeburtsortstaat = New typeFreieSucheAuswahldatenGeburtGeburtsortstaat()
            Me.mgeburtstag = New typeFreieSucheAuswahldatenGeburtsdaten()
        End Sub
        
        ''' <summary>
        ''' The whole nested object may be replaced. Assigning Nothing drops the geburtstag element
        ''' from the output.
        ''' </summary>
        Public Property geburtstag() As typeFreieSucheAuswahldatenGeburtsdaten
            Get
                Return Me.mgeburtstag
            End Get
            Set
                Me.mgeburtstag = value
            End Set
        End Property
        
        ''' <summary>
        ''' Plain string, stored and serialized as given with no trimming or length check in this
        ''' class.
        ''' </summary>
        Public Property geburtsort() As String
            Get
                Return Me.mgeburtsort
            End Get
            Set
                Me.mgeburtsort = value
            End Set
        End Property
        
        ''' <summary>
        ''' Assigning Nothing here drops the geburtsortstaat element, just as for geburtstag.
        ''' </summary>
        Public Property geburtsortstaat() As typeFreieSucheAuswahldatenGeburtGeburtsortstaat
            Get
                Return Me.mgeburtsortstaat
            End Get
            Set
                Me.mgeburtsortstaat = value
            End Set
        End Property
        
        ''' <summary>
        ''' Built lazily on the first access by any static or instance method, then reused. The
        ''' factory builds a serializer for this type that also covers the nested types its
        ''' properties reach.
        ''' </summary>
        Private Shared ReadOnly Property Serializer As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = new XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAuswahldatenGeburt))
                End If
                Return sSerializer
            End Get
        End Property
        
        ' Serializes current TypeFreieSucheAuswahldatenGeburt object into an XML document
        '<returns>string XML value</returns>
        Public Overridable Function Serialize(ByVal encoding as Encoding) As String
            ' Serializes into a memory buffer through an XmlWriter set to the given encoding, so
            ' the XML declaration names that encoding. It then decodes the bytes back into a
            ' string with the same encoding, so the text matches what was written.
            Dim sr As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Dim writer As XmlWriter = Nothing
            Try
                ms = New MemoryStream()
                Dim xws As XmlWriterSettings = New XmlWriterSettings()
                xws.Encoding = encoding
                writer = XmlWriter.Create(ms, xws)
                Serializer.Serialize(writer, Me)
                ' After writing, the stream position sits at the end of the data. Without this
                ' rewind, ReadToEnd would return an empty string.
                ms.Seek(0, SeekOrigin.Begin)
                sr = New StreamReader(ms, encoding)
                
                ' The result is a .NET string, so the chosen encoding shows only in the
                ' declaration and in the bytes SaveToFile later writes.
                Return sr.ReadToEnd()
            Finally
                ' Releases the reader and the buffer on both the return path and the exception
                ' path.
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose()
                End If
            End Try
        End Function
        
        ''' <summary>
        ''' UTF-8 default that every shorter overload in this class relies on.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Return Serialize(Encoding.UTF8)
        End Function
        
        ' Deserializes workflow markup into an TypeFreieSucheAuswahldatenGeburt object
        '<param name="input">string workflow markup to deserialize</param>
        '<param name="obj">Output TypeFreieSucheAuswahldatenGeburt object</param>
        '<param name="exception">output Exception value if deserialize failed</param>
        '<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAuswahldatenGeburt, ByRef exception As System.Exception) As Boolean
            ' Both outputs are cleared first. On failure the caller sees obj as Nothing and
            ' exception set; on success exception stays Nothing.
            exception = Nothing
            obj = Nothing
            
            Try
                obj = Deserialize(input)
                Return true
            Catch ex As System.Exception
                ' Any failure, from malformed XML to an unexpected root element, is captured here
                ' instead of being thrown.
                exception = ex
            End Try
            
            ' Reached only through the Catch, so False always comes with a non-Nothing exception.
            Return false
        End Function
        
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAuswahldatenGeburt) As Boolean
            ' Same as the three-argument form, but the captured exception is discarded, so only
            ' the Boolean tells the caller whether obj was filled.
            Dim exception As System.Exception = Nothing
            
            Return Deserialize(input, obj, exception)
        End Function
        
        Public Shared Function Deserialize(ByVal input As String) As typeFreieSucheAuswahldatenGeburt
            Dim sr As StringReader = Nothing
            Try
                sr = new StringReader(input)
                ' Parses the text with an XmlReader over a StringReader. Errors propagate to the
                ' caller, and the cast matches because this class's serializer yields only this
                ' type.
                Return CType(Serializer.Deserialize(XmlReader.Create(sr)),typeFreieSucheAuswahldatenGeburt)
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
        
        Public Shared Function Deserialize(ByVal s as Stream) As typeFreieSucheAuswahldatenGeburt
            ' Reads straight from the caller's stream and does not close it, so the caller keeps
            ' ownership and must dispose it.
            Return CType(Serializer.Deserialize(s),typeFreieSucheAuswahldatenGeburt)
        End Function
        
        ' Serializes current TypeFreieSucheAuswahldatenGeburt object into file
        '<param name="fileName">full path of outupt xml file</param>
        '<param name="exception">output Exception value if failed</param>
        '<returns>true if can serialize and save into file; otherwise, false</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding as Encoding, ByRef exception As System.Exception) As Boolean
            ' The exception output is reset up front. The Catch below fills it and returns False
            ' instead of rethrowing.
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
            ' Delegates with UTF-8 while keeping the exception output.
            Return SaveToFile(fileName, Encoding.UTF8, exception)
        End Function
        
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            ' Throwing variant with UTF-8. Any error reaches the caller.
            SaveToFile(fileName, Encoding.UTF8)
        End Sub
        
        Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding as Encoding)
            Dim sw As StreamWriter = Nothing
            Try
                ' Serializes before the file is opened, so if serialization throws, an existing
                ' file is left untouched.
                Dim xmlString As String = Serialize(encoding)
                ' With append set to False, an existing file is truncated and replaced. The bytes
                ' use the same encoding that the declaration names.
                sw = New StreamWriter(fileName, False, encoding)
                ' WriteLine adds a line break after the XML, so the file ends with a newline that
                ' the Serialize string does not contain.
                sw.WriteLine(xmlString)
                ' Close flushes and releases the file on success. The Dispose in Finally covers
                ' the case where WriteLine throws; after Close it has no further effect.
                sw.Close
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose()
                End If
            End Try
        End Sub
        
        ' Deserializes xml markup from file into an TypeFreieSucheAuswahldatenGeburt object
        '<param name="fileName">string xml file to load and deserialize</param>
        '<param name="obj">Output TypeFreieSucheAuswahldatenGeburt object</param>
        '<param name="exception">output Exception value if deserialize failed</param>
        '<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding as Encoding, ByRef obj As typeFreieSucheAuswahldatenGeburt, ByRef exception As System.Exception) As Boolean
            ' Clears the outputs first, with the same contract as the string Deserialize wrapper:
            ' obj is Nothing and exception is set on failure.
            exception = Nothing
            obj = Nothing
            
            Try
                ' A missing file, an unreadable file and malformed XML all end in the Catch below.
                obj = LoadFromFile(fileName, encoding)
                Return true
            Catch ex As System.Exception
                exception = ex
            End Try
            
            Return false
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAuswahldatenGeburt, ByRef exception As System.Exception) As Boolean
            ' UTF-8 variant of the Boolean loader.
            Return LoadFromFile(fileName, Encoding.UTF8, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAuswahldatenGeburt) As Boolean
            ' Drops the exception, so only the Boolean result remains.
            Dim exception As System.Exception = Nothing
            
            Return LoadFromFile(fileName, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String) As typeFreieSucheAuswahldatenGeburt
            ' Throwing loader with UTF-8.
            Return LoadFromFile(fileName, Encoding.UTF8)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding as Encoding) As typeFreieSucheAuswahldatenGeburt
            Dim fs As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                ' FileMode.Open needs an existing file and throws otherwise. Read access is enough
                ' because the content is read in one pass.
                fs = new FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = new StreamReader(fs, encoding)
                ' Decodes the whole file with the given encoding into one string before any
                ' parsing starts.
                Dim xmlString As String = sr.ReadToEnd()
                ' Both handles are closed before parsing, so the file is released during
                ' deserialization. The later Dispose calls in Finally then do nothing on this
                ' path.
                sr.Close
                fs.Close
                
                ' Reuses the string parser, so file content gets exactly the same treatment as a
                ' string input.
                Return Deserialize(xmlString)
            Finally
                ' On the exception path, for example if ReadToEnd fails, these checks release
                ' whichever handles were created.
                If (Not (fs) Is Nothing) Then
                    fs.Dispose()
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
    End Class
    
    ''' <summary>
    ''' Date choice. It holds a single object that is either one date or a date range, never both,
    ''' because one Object property carries the value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FreieSuche.Auswahldaten.Geburtsdaten", [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class typeFreieSucheAuswahldatenGeburtsdaten
        
        ''' <summary>
        ''' Backing field for the choice. Its runtime type decides which XML element is written.
        ''' </summary>
        Private mitem As Object
        
        Private Shared sSerializer As XmlSerializer
        
        ''' <summary>
        ''' The two attributes map element names to types. An Item of type typeGeburtsdatum is
        ''' written as geburtsdatum, and a typeFreieSucheAuswahldatenGeburtszeitraum is written as
        ''' geburtszeitraum. Reading reverses the mapping by element name. An Item of any other type
        ''' makes serialization fail, and Nothing writes neither element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("geburtsdatum", GetType(typeGeburtsdatum)),  _
         System.Xml.Serialization.XmlElementAttribute("geburtszeitraum", GetType(typeFreieSucheAuswahldatenGeburtszeitraum))>  _
        Public Property Item() As Object
            Get
                Return Me.mitem
            End Get
            Set
                Me.mitem = value
            End Set
        End Property
        
        ''' <summary>
        ''' A separate lazily built serializer, used when the date choice is serialized on its own
        ''' rather than inside the outer object.
        ''' </summary>
        Private Shared ReadOnly Property Serializer As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = new XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAuswahldatenGeburtsdaten))
                End If
                Return sSerializer
            End Get
        End Property
        
        ' Serializes current TypeFreieSucheAuswahldatenGeburtsdaten object into an XML document
        '<returns>string XML value</returns>
        Public Overridable Function Serialize(ByVal encoding as Encoding) As String
            ' Same buffer round trip as in the outer class: serialize into memory with the chosen
            ' encoding, rewind, then decode back to a string with the same encoding.
            Dim sr As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Dim writer As XmlWriter = Nothing
            Try
                ms = New MemoryStream()
                Dim xws As XmlWriterSettings = New XmlWriterSettings()
                xws.Encoding = encoding
                writer = XmlWriter.Create(ms, xws)
                Serializer.Serialize(writer, Me)
                ' Rewind before reading, or the returned string is empty.
                ms.Seek(0, SeekOrigin.Begin)
                sr = New StreamReader(ms, encoding)
                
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
        
        ''' <summary>
        ''' UTF-8 convenience form.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Return Serialize(Encoding.UTF8)
        End Function
        
        ' Deserializes workflow markup into an TypeFreieSucheAuswahldatenGeburtsdaten object
        '<param name="input">string workflow markup to deserialize</param>
        '<param name="obj">Output TypeFreieSucheAuswahldatenGeburtsdaten object</param>
        '<param name="exception">output Exception value if deserialize failed</param>
        '<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAuswahldatenGeburtsdaten, ByRef exception As System.Exception) As Boolean
            ' Outputs are reset before the attempt, so a failed parse leaves obj as Nothing.
            exception = Nothing
            obj = Nothing
            
            Try
                obj = Deserialize(input)
                Return true
            Catch ex As System.Exception
                exception = ex
            End Try
            
            Return false
        End Function
        
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAuswahldatenGeburtsdaten) As Boolean
            ' This exception holder exists only to satisfy the three-argument call and is then
            ' dropped.
            Dim exception As System.Exception = Nothing
            
            Return Deserialize(input, obj, exception)
        End Function
        
        Public Shared Function Deserialize(ByVal input As String) As typeFreieSucheAuswahldatenGeburtsdaten
            Dim sr As StringReader = Nothing
            Try
                sr = new StringReader(input)
                ' Input whose root element belongs to another class fails here, so a whole outer
                ' document cannot be parsed through this method.
                Return CType(Serializer.Deserialize(XmlReader.Create(sr)),typeFreieSucheAuswahldatenGeburtsdaten)
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
        
        Public Shared Function Deserialize(ByVal s as Stream) As typeFreieSucheAuswahldatenGeburtsdaten
            ' Stream variant. The caller's stream is not closed here.
            Return CType(Serializer.Deserialize(s),typeFreieSucheAuswahldatenGeburtsdaten)
        End Function
        
        ' Serializes current TypeFreieSucheAuswahldatenGeburtsdaten object into file
        '<param name="fileName">full path of outupt xml file</param>
        '<param name="exception">output Exception value if failed</param>
        '<returns>true if can serialize and save into file; otherwise, false</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding as Encoding, ByRef exception As System.Exception) As Boolean
            ' Reset here, so a True return always comes with Nothing in exception.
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
        ''' UTF-8 form that keeps the exception output.
        ''' </summary>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            Return SaveToFile(fileName, Encoding.UTF8, exception)
        End Function
        
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            ' Throwing UTF-8 form.
            SaveToFile(fileName, Encoding.UTF8)
        End Sub
        
        Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding as Encoding)
            Dim sw As StreamWriter = Nothing
            Try
                ' Serialization happens first. Only a successful result opens and overwrites the
                ' file.
                Dim xmlString As String = Serialize(encoding)
                sw = New StreamWriter(fileName, False, encoding)
                ' WriteLine adds the trailing line break, the same as in the outer class.
                sw.WriteLine(xmlString)
                sw.Close
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose()
                End If
            End Try
        End Sub
        
        ' Deserializes xml markup from file into an TypeFreieSucheAuswahldatenGeburtsdaten object
        '<param name="fileName">string xml file to load and deserialize</param>
        '<param name="obj">Output TypeFreieSucheAuswahldatenGeburtsdaten object</param>
        '<param name="exception">output Exception value if deserialize failed</param>
        '<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding as Encoding, ByRef obj As typeFreieSucheAuswahldatenGeburtsdaten, ByRef exception As System.Exception) As Boolean
            ' Clears the outputs. Any exception from opening, reading or parsing turns into a
            ' False return.
            exception = Nothing
            obj = Nothing
            
            Try
                obj = LoadFromFile(fileName, encoding)
                Return true
            Catch ex As System.Exception
                exception = ex
            End Try
            
            Return false
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAuswahldatenGeburtsdaten, ByRef exception As System.Exception) As Boolean
            ' UTF-8 variant that keeps the exception output.
            Return LoadFromFile(fileName, Encoding.UTF8, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAuswahldatenGeburtsdaten) As Boolean
            ' The exception is dropped, so only the Boolean result reaches the caller.
            Dim exception As System.Exception = Nothing
            
            Return LoadFromFile(fileName, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String) As typeFreieSucheAuswahldatenGeburtsdaten
            ' Throwing loader with UTF-8.
            Return LoadFromFile(fileName, Encoding.UTF8)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding as Encoding) As typeFreieSucheAuswahldatenGeburtsdaten
            Dim fs As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                ' Opens an existing file read-only. A missing path throws before the reader is
                ' created, leaving sr as Nothing for the Finally checks.
                fs = new FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = new StreamReader(fs, encoding)
                Dim xmlString As String = sr.ReadToEnd()
                ' The handles are closed before parsing, so the file is not held open during
                ' deserialization.
                sr.Close
                fs.Close
                
                ' Delegates to the string parser.
                Return Deserialize(xmlString)
            Finally
                If (Not (fs) Is Nothing) Then
                    fs.Dispose()
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
    End Class
    
    ''' <summary>
    ''' Birth date range stored as two calendar dates and serialized as the elements
    ''' geburtsdatum.von and geburtsdatum.bis.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FreieSuche.Auswahldaten.Geburtszeitraum", [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class typeFreieSucheAuswahldatenGeburtszeitraum
        
        ''' <summary>
        ''' Lower bound. As a Date value it is never Nothing, defaults to Date.MinValue when never
        ''' set, and that default is written like any other value.
        ''' </summary>
        Private mgeburtsdatumvon As Date
        
        ''' <summary>
        ''' Upper bound with the same default. The class stores both values as given and does not
        ''' compare them.
        ''' </summary>
        Private mgeburtsdatumbis As Date
        
        Private Shared sSerializer As XmlSerializer
        
        ''' <summary>
        ''' DataType date makes the serializer write and read only the calendar day, in the
        ''' yyyy-MM-dd form. Any time of day on the value is not written, so after a round trip the
        ''' time part is midnight. The element name contains a dot, which the attribute supplies
        ''' because the property name cannot hold one.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("geburtsdatum.von", DataType:="date")>  _
        Public Property geburtsdatumvon() As Date
            Get
                Return Me.mgeburtsdatumvon
            End Get
            Set
                Me.mgeburtsdatumvon = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same date-only mapping as the lower bound. Both elements are always written because a
        ''' Date cannot be Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("geburtsdatum.bis", DataType:="date")>  _
        Public Property geburtsdatumbis() As Date
            Get
                Return Me.mgeburtsdatumbis
            End Get
            Set
                Me.mgeburtsdatumbis = value
            End Set
        End Property
        
        ''' <summary>
        ''' This class's own lazily built serializer, separate from the other three.
        ''' </summary>
        Private Shared ReadOnly Property Serializer As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = new XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAuswahldatenGeburtszeitraum))
                End If
                Return sSerializer
            End Get
        End Property
        
        ' Serializes current TypeFreieSucheAuswahldatenGeburtszeitraum object into an XML document
        '<returns>string XML value</returns>
        Public Overridable Function Serialize(ByVal encoding as Encoding) As String
            ' Serializes to memory with the chosen encoding and decodes back with it, so the
            ' declaration and the text agree.
            Dim sr As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Dim writer As XmlWriter = Nothing
            Try
                ms = New MemoryStream()
                Dim xws As XmlWriterSettings = New XmlWriterSettings()
                xws.Encoding = encoding
                writer = XmlWriter.Create(ms, xws)
                Serializer.Serialize(writer, Me)
                ' Needed before reading; otherwise the reader starts at the end and returns
                ' nothing.
                ms.Seek(0, SeekOrigin.Begin)
                sr = New StreamReader(ms, encoding)
                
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
        
        ''' <summary>
        ''' UTF-8 convenience form.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Return Serialize(Encoding.UTF8)
        End Function
        
        ' Deserializes workflow markup into an TypeFreieSucheAuswahldatenGeburtszeitraum object
        '<param name="input">string workflow markup to deserialize</param>
        '<param name="obj">Output TypeFreieSucheAuswahldatenGeburtszeitraum object</param>
        '<param name="exception">output Exception value if deserialize failed</param>
        '<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAuswahldatenGeburtszeitraum, ByRef exception As System.Exception) As Boolean
            ' Outputs reset before the attempt, as in the other wrappers.
            exception = Nothing
            obj = Nothing
            
            Try
                obj = Deserialize(input)
                Return true
            Catch ex As System.Exception
                exception = ex
            End Try
            
            Return false
        End Function
        
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAuswahldatenGeburtszeitraum) As Boolean
            ' The exception is discarded after the call.
            Dim exception As System.Exception = Nothing
            
            Return Deserialize(input, obj, exception)
        End Function
        
        Public Shared Function Deserialize(ByVal input As String) As typeFreieSucheAuswahldatenGeburtszeitraum
            Dim sr As StringReader = Nothing
            Try
                sr = new StringReader(input)
                ' Parsing fails if a date element holds text that is not in the date-only form,
                ' and the error propagates to the caller.
                Return CType(Serializer.Deserialize(XmlReader.Create(sr)),typeFreieSucheAuswahldatenGeburtszeitraum)
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
        
        Public Shared Function Deserialize(ByVal s as Stream) As typeFreieSucheAuswahldatenGeburtszeitraum
            ' Reads from the caller's stream and leaves it open.
            Return CType(Serializer.Deserialize(s),typeFreieSucheAuswahldatenGeburtszeitraum)
        End Function
        
        ' Serializes current TypeFreieSucheAuswahldatenGeburtszeitraum object into file
        '<param name="fileName">full path of outupt xml file</param>
        '<param name="exception">output Exception value if failed</param>
        '<returns>true if can serialize and save into file; otherwise, false</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding as Encoding, ByRef exception As System.Exception) As Boolean
            ' Reset up front; the Catch turns any failure into False.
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
            ' UTF-8 form that keeps the exception output.
            Return SaveToFile(fileName, Encoding.UTF8, exception)
        End Function
        
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            ' Throwing UTF-8 form.
            SaveToFile(fileName, Encoding.UTF8)
        End Sub
        
        Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding as Encoding)
            Dim sw As StreamWriter = Nothing
            Try
                ' Serializes before opening, so a failure leaves an existing file intact.
                Dim xmlString As String = Serialize(encoding)
                ' Overwrites any existing file and encodes with the same encoding as the
                ' declaration.
                sw = New StreamWriter(fileName, False, encoding)
                sw.WriteLine(xmlString)
                sw.Close
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose()
                End If
            End Try
        End Sub
        
        ' Deserializes xml markup from file into an TypeFreieSucheAuswahldatenGeburtszeitraum object
        '<param name="fileName">string xml file to load and deserialize</param>
        '<param name="obj">Output TypeFreieSucheAuswahldatenGeburtszeitraum object</param>
        '<param name="exception">output Exception value if deserialize failed</param>
        '<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding as Encoding, ByRef obj As typeFreieSucheAuswahldatenGeburtszeitraum, ByRef exception As System.Exception) As Boolean
            ' Clears the outputs; obj stays Nothing unless the load completes.
            exception = Nothing
            obj = Nothing
            
            Try
                obj = LoadFromFile(fileName, encoding)
                Return true
            Catch ex As System.Exception
                exception = ex
            End Try
            
            Return false
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAuswahldatenGeburtszeitraum, ByRef exception As System.Exception) As Boolean
            ' UTF-8 variant.
            Return LoadFromFile(fileName, Encoding.UTF8, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAuswahldatenGeburtszeitraum) As Boolean
            ' Only the Boolean result survives.
            Dim exception As System.Exception = Nothing
            
            Return LoadFromFile(fileName, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String) As typeFreieSucheAuswahldatenGeburtszeitraum
            ' Throwing loader with UTF-8.
            Return LoadFromFile(fileName, Encoding.UTF8)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding as Encoding) As typeFreieSucheAuswahldatenGeburtszeitraum
            Dim fs As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                ' The file must already exist; it is opened read-only.
                fs = new FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = new StreamReader(fs, encoding)
                Dim xmlString As String = sr.ReadToEnd()
                ' Closed before parsing so the file handle is released early.
                sr.Close
                fs.Close
                
                ' Hands the decoded text to the string parser.
                Return Deserialize(xmlString)
            Finally
                If (Not (fs) Is Nothing) Then
                    fs.Dispose()
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
    End Class
    
    ''' <summary>
    ''' State choice: either a CodeGebiet value or a Boolean flag. AnonymousType means the schema
    ''' type has no name of its own and is defined inline where the outer object uses it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class typeFreieSucheAuswahldatenGeburtGeburtsortstaat
        
        ''' <summary>
        ''' Backing field for the choice. A Boolean is stored boxed as an Object.
        ''' </summary>
        Private mitem As Object
        
        Private Shared sSerializer As XmlSerializer
        
        ''' <summary>
        ''' The element name follows the runtime type: a CodeGebiet Item is written as
        ''' geburtsortstaat, and a Boolean as keineAngabe. For example, setting Item to True writes
        ''' a keineAngabe element with the text true. Reading a keineAngabe element stores a Boolean
        ''' back in Item, and an Item of any other type makes serialization fail.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("geburtsortstaat", GetType(CodeGebiet)),  _
         System.Xml.Serialization.XmlElementAttribute("keineAngabe", GetType(Boolean))>  _
        Public Property Item() As Object
            Get
                Return Me.mitem
            End Get
            Set
                Me.mitem = value
            End Set
        End Property
        
        ''' <summary>
        ''' Lazily built serializer for this class alone.
        ''' </summary>
        Private Shared ReadOnly Property Serializer As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = new XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAuswahldatenGeburtGeburtsortstaat))
                End If
                Return sSerializer
            End Get
        End Property
        
        ' Serializes current TypeFreieSucheAuswahldatenGeburtGeburtsortstaat object into an XML document
        '<returns>string XML value</returns>
        Public Overridable Function Serialize(ByVal encoding as Encoding) As String
            ' Same memory round trip as in the other classes: write with the chosen encoding,
            ' rewind, then decode with the same encoding.
            Dim sr As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Dim writer As XmlWriter = Nothing
            Try
                ms = New MemoryStream()
                Dim xws As XmlWriterSettings = New XmlWriterSettings()
                xws.Encoding = encoding
                writer = XmlWriter.Create(ms, xws)
                Serializer.Serialize(writer, Me)
                ' Without the rewind, ReadToEnd would start at the end and return an empty string.
                ms.Seek(0, SeekOrigin.Begin)
                sr = New StreamReader(ms, encoding)
                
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
        
        Public Overridable Function Serialize() As String
            ' UTF-8 convenience form.
            Return Serialize(Encoding.UTF8)
        End Function
        
        ' Deserializes workflow markup into an TypeFreieSucheAuswahldatenGeburtGeburtsortstaat object
        '<param name="input">string workflow markup to deserialize</param>
        '<param name="obj">Output TypeFreieSucheAuswahldatenGeburtGeburtsortstaat object</param>
        '<param name="exception">output Exception value if deserialize failed</param>
        '<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAuswahldatenGeburtGeburtsortstaat, ByRef exception As System.Exception) As Boolean
            ' Outputs reset first, so a failure leaves obj as Nothing.
            exception = Nothing
            obj = Nothing
            
            Try
                obj = Deserialize(input)
                Return true
            Catch ex As System.Exception
                exception = ex
            End Try
            
            Return false
        End Function
        
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAuswahldatenGeburtGeburtsortstaat) As Boolean
            ' The exception is discarded; only the Boolean is returned.
            Dim exception As System.Exception = Nothing
            
            Return Deserialize(input, obj, exception)
        End Function
        
        Public Shared Function Deserialize(ByVal input As String) As typeFreieSucheAuswahldatenGeburtGeburtsortstaat
            Dim sr As StringReader = Nothing
            Try
                sr = new StringReader(input)
                ' A root element from another class fails here and the exception propagates.
                Return CType(Serializer.Deserialize(XmlReader.Create(sr)),typeFreieSucheAuswahldatenGeburtGeburtsortstaat)
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
        
        Public Shared Function Deserialize(ByVal s as Stream) As typeFreieSucheAuswahldatenGeburtGeburtsortstaat
            ' Stream variant that leaves the caller's stream open.
            Return CType(Serializer.Deserialize(s),typeFreieSucheAuswahldatenGeburtGeburtsortstaat)
        End Function
        
        ' Serializes current TypeFreieSucheAuswahldatenGeburtGeburtsortstaat object into file
        '<param name="fileName">full path of outupt xml file</param>
        '<param name="exception">output Exception value if failed</param>
        '<returns>true if can serialize and save into file; otherwise, false</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding as Encoding, ByRef exception As System.Exception) As Boolean
            ' Reset so that a True return always comes with Nothing in exception.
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
            ' UTF-8 form that keeps the exception output.
            Return SaveToFile(fileName, Encoding.UTF8, exception)
        End Function
        
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            ' Throwing UTF-8 form.
            SaveToFile(fileName, Encoding.UTF8)
        End Sub
        
        Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding as Encoding)
            Dim sw As StreamWriter = Nothing
            Try
                ' Serializes before the file is opened, so an existing file is only replaced after
                ' a successful serialization.
                Dim xmlString As String = Serialize(encoding)
                sw = New StreamWriter(fileName, False, encoding)
                ' The file ends with the line break that WriteLine adds.
                sw.WriteLine(xmlString)
                sw.Close
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose()
                End If
            End Try
        End Sub
        
        ' Deserializes xml markup from file into an TypeFreieSucheAuswahldatenGeburtGeburtsortstaat object
        '<param name="fileName">string xml file to load and deserialize</param>
        '<param name="obj">Output TypeFreieSucheAuswahldatenGeburtGeburtsortstaat object</param>
        '<param name="exception">output Exception value if deserialize failed</param>
        '<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding as Encoding, ByRef obj As typeFreieSucheAuswahldatenGeburtGeburtsortstaat, ByRef exception As System.Exception) As Boolean
            ' Clears the outputs; opening, reading and parsing errors all become False.
            exception = Nothing
            obj = Nothing
            
            Try
                obj = LoadFromFile(fileName, encoding)
                Return true
            Catch ex As System.Exception
                exception = ex
            End Try
            
            Return false
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAuswahldatenGeburtGeburtsortstaat, ByRef exception As System.Exception) As Boolean
            ' UTF-8 variant.
            Return LoadFromFile(fileName, Encoding.UTF8, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAuswahldatenGeburtGeburtsortstaat) As Boolean
            ' The exception is dropped.
            Dim exception As System.Exception = Nothing
            
            Return LoadFromFile(fileName, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String) As typeFreieSucheAuswahldatenGeburtGeburtsortstaat
            ' Throwing loader with UTF-8.
            Return LoadFromFile(fileName, Encoding.UTF8)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding as Encoding) As typeFreieSucheAuswahldatenGeburtGeburtsortstaat
            Dim fs As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                ' Needs an existing file, opened with read access only.
                fs = new FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = new StreamReader(fs, encoding)
                Dim xmlString As String = sr.ReadToEnd()
                sr.Close
                ' Both handles are closed before parsing; the Finally checks then matter only on
                ' the exception path.
                fs.Close
                
                ' Parses through the string Deserialize of this class.
                Return Deserialize(xmlString)
            Finally
                If (Not (fs) Is Nothing) Then
                    fs.Dispose()
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
    End Class
    
End Namespace
