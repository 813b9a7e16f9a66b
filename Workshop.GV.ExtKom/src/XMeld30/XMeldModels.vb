' Defines five XML-serializable code types that derive from Code, each mapped by XmlType to a
' dotted schema type name in the xmeld30 namespace. Each type carries the same helpers for turning
' an instance into XML text, reading one back, and saving or loading it as a file. Within a class,
' every path funnels into two core routines. Serialize(encoding) writes through a lazily built
' XmlSerializer into memory, and Deserialize(string) parses text with that same serializer.
' SaveToFile layers file writing on Serialize, and LoadFromFile reads the file into a string and
' hands it to Deserialize. The Boolean overloads wrap these calls and return success plus the
' caught exception instead of throwing, while the only shared state is one cached serializer per
' class.
Imports System.Xml.Serialization

Namespace XMeld30

#Region "Codes"
   ''' <summary>
   ''' Serializable code type whose XML type name is Code.VerwaltungspolitischeCodierung.Bezirk. The
   ''' dots belong to the schema name and do not mean nesting. This class declares no data members
   ''' of its own, so the serialized content comes from what it inherits from Code.
   ''' DebuggerStepThrough makes the debugger step over its methods.
   ''' </summary>
   <Serializable(), System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.4084.0"), DebuggerStepThrough(), System.ComponentModel.DesignerCategory("code"), XmlType(Namespace:="http://www.osci.de/xmeld30", TypeName:="Code.VerwaltungspolitischeCodierung.Bezirk")> _
    Public Class CodeVerwaltungspolitischeCodierungBezirk
      Inherits Code

      ''' <summary>
      ''' Cache for this class's serializer. It stays Nothing until the Serializer property first
      ''' runs, and is then reused by every Serialize and Deserialize call on this type.
      ''' </summary>
      Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

      ''' <summary>
      ''' Builds the serializer for exactly this type on first access, so the root element and type
      ''' mapping follow this class's XmlType attribute rather than those of Code or a sibling
      ''' class.
      ''' </summary>
      Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
         Get
            ' The factory call below runs only while the field is still Nothing; later reads
            ' return the stored instance.
            If sSerializer Is Nothing Then
               sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeVerwaltungspolitischeCodierungBezirk))
            End If

            Return sSerializer
         End Get
      End Property

      ''' <summary>
      ''' Returns the XML of this instance as a string, decoded with the same encoding it was
      ''' written in. The bytes go to a MemoryStream first, so the chosen encoding decides both the
      ''' written bytes and the encoding named in the XML declaration.
      ''' </summary>
      Public Overridable Overloads Function [Serialize](ByVal encoding As System.Text.Encoding) As String
         Dim reader As System.IO.StreamReader = Nothing
         Dim stream As System.IO.MemoryStream = Nothing

         Try
            stream = New System.IO.MemoryStream()
            Dim xmlSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            ' With Encoding.UTF8, the writer emits the UTF-8 byte order mark followed by a
            ' declaration naming utf-8.
            xmlSettings.Encoding = encoding
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(stream, xmlSettings)
            Serializer.Serialize(writer, Me)
            ' Rewinds to the start so the reader sees everything just written. Without the seek,
            ' ReadToEnd would start at the end and return an empty string.
            stream.Seek(0, System.IO.SeekOrigin.Begin)
            ' Decodes with the same encoding and detects a leading byte order mark and drops it,
            ' so the returned string starts at the XML declaration.
            reader = New System.IO.StreamReader(stream, encoding)
            Return reader.ReadToEnd()
         Finally

            ' Disposing the reader also closes the memory stream beneath it, so the second Dispose
            ' on the stream does nothing then. It still releases the stream alone if the reader
            ' was never created.
            If (reader IsNot Nothing) Then
               reader.Dispose()
            End If

            If (stream IsNot Nothing) Then
               stream.Dispose()
            End If
         End Try
      End Function

      ''' <summary>
      ''' Default form using UTF-8, the same default the file helpers use.
      ''' </summary>
      Public Overridable Overloads Function [Serialize]() As String
         Return Me.Serialize(System.Text.Encoding.UTF8)
      End Function

      ''' <summary>
      ''' Non-throwing parse. obj and exception are cleared first, so on failure the caller gets
      ''' False, obj = Nothing and the exception from the parser, typically an
      ''' InvalidOperationException wrapping the XML error.
      ''' </summary>
      Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeVerwaltungspolitischeCodierungBezirk, ByRef exception As System.Exception) As Boolean
         exception = Nothing
         obj = Nothing

         Try
            obj = CodeVerwaltungspolitischeCodierungBezirk.Deserialize(input)
            Return True
         Catch ex As System.Exception
            exception = ex
            Return False
         End Try
      End Function

      ''' <summary>
      ''' Same as the form above, but the exception is discarded and only the True/False result
      ''' remains.
      ''' </summary>
      Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeVerwaltungspolitischeCodierungBezirk) As Boolean
         Dim exception As System.Exception = Nothing
         Return CodeVerwaltungspolitischeCodierungBezirk.Deserialize(input, obj, exception)
      End Function

      ''' <summary>
      ''' Core parse: wraps the text in a StringReader and an XmlReader and casts the result to this
      ''' type. Because the input is already a string, an encoding named in its declaration does not
      ''' change how it is read. A Nothing input makes the StringReader constructor throw
      ''' ArgumentNullException.
      ''' </summary>
      Public Overloads Shared Function Deserialize(ByVal input As String) As CodeVerwaltungspolitischeCodierungBezirk
         Dim stringReader As System.IO.StringReader = Nothing

         Try
            stringReader = New System.IO.StringReader(input)
            ' A document whose root does not match this type's element makes Deserialize throw
            ' before the cast is reached.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeVerwaltungspolitischeCodierungBezirk)
         Finally

            If (stringReader IsNot Nothing) Then
               stringReader.Dispose()
            End If
         End Try
      End Function

      ''' <summary>
      ''' Parses straight from a caller-supplied stream, starting at its current position. The
      ''' stream is neither rewound nor closed, so the caller keeps ownership.
      ''' </summary>
      Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeVerwaltungspolitischeCodierungBezirk
         Return CType(Serializer.Deserialize(s), CodeVerwaltungspolitischeCodierungBezirk)
      End Function

      ''' <summary>
      ''' Non-throwing save: returns True after a full write, otherwise False with the exception,
      ''' for instance an IOException or UnauthorizedAccessException raised while opening the file.
      ''' </summary>
      Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
         exception = Nothing

         Try
            ' Virtual call, so a subclass override of the two-argument SaveToFile is the one that
            ' runs here.
            SaveToFile(fileName, encoding)
            Return True
         Catch e As System.Exception
            exception = e
            Return False
         End Try
      End Function

      Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
         Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
      End Function

      Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
         SaveToFile(fileName, System.Text.Encoding.UTF8)
      End Sub

      ''' <summary>
      ''' Serializes first and only then opens the file, so an exception during serialization leaves
      ''' an existing file untouched. Once the file is opened with append set to False, it is
      ''' truncated and replaced.
      ''' </summary>
      Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
         Dim writer As System.IO.StreamWriter = Nothing

         Try
            Dim [serializedCodeVerwaltungspolitischeCodierungBezirk] As String = [Serialize](encoding)
            ' The StreamWriter writes its own byte order mark for UTF-8. The file therefore begins
            ' with one mark and then the XML text, whose in-memory mark was already stripped by
            ' Serialize.
            writer = New System.IO.StreamWriter(fileName, False, encoding)
            ' WriteLine adds a line terminator after the closing tag. The XML reader treats it as
            ' trailing whitespace on load.
            writer.WriteLine([serializedCodeVerwaltungspolitischeCodierungBezirk])
            ' Close flushes the text to disk. The Dispose in Finally covers the case where
            ' WriteLine throws, and does nothing after a successful Close.
            writer.Close()
         Finally

            If (writer IsNot Nothing) Then
               writer.Dispose()
            End If
         End Try
      End Sub

      ''' <summary>
      ''' Non-throwing load mirroring the Deserialize wrapper: a missing file, an access error or
      ''' malformed XML all end as False with obj = Nothing.
      ''' </summary>
      Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeVerwaltungspolitischeCodierungBezirk, ByRef exception As System.Exception) As Boolean
         exception = Nothing
         obj = Nothing

         Try
            obj = CodeVerwaltungspolitischeCodierungBezirk.LoadFromFile(fileName, encoding)
            Return True
         Catch ex As System.Exception
            exception = ex
            Return False
         End Try
      End Function

      Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeVerwaltungspolitischeCodierungBezirk, ByRef exception As System.Exception) As Boolean
         Return CodeVerwaltungspolitischeCodierungBezirk.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
      End Function

      Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeVerwaltungspolitischeCodierungBezirk) As Boolean
         Dim exception As System.Exception = Nothing
         Return CodeVerwaltungspolitischeCodierungBezirk.LoadFromFile(fileName, obj, exception)
      End Function

      ''' <summary>
      ''' Defaults to UTF-8. A file that starts with a different byte order mark is still decoded by
      ''' that mark, because the StreamReader detects it.
      ''' </summary>
      Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeVerwaltungspolitischeCodierungBezirk
         Return CodeVerwaltungspolitischeCodierungBezirk.LoadFromFile(fileName, System.Text.Encoding.UTF8)
      End Function

      ''' <summary>
      ''' Reads the whole file into a string and parses that, so the file is closed before parsing
      ''' begins and a parse error cannot leave it open.
      ''' </summary>
      Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeVerwaltungspolitischeCodierungBezirk
         Dim file As System.IO.FileStream = Nothing
         Dim sr As System.IO.StreamReader = Nothing

         Try
            ' FileMode.Open throws FileNotFoundException when the file is missing. FileAccess.Read
            ' lets read-only files load.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file, encoding)
            ' Loads the entire file at once. The encoding argument applies only when no byte order
            ' mark is found.
            Dim [xml] As String = sr.ReadToEnd()
            ' Closing the reader closes the file as well, so the later Dispose calls do nothing on
            ' success. They still release both objects if ReadToEnd throws.
            sr.Close()
            file.Close()
            Return CodeVerwaltungspolitischeCodierungBezirk.Deserialize([xml])
         Finally

            If (file IsNot Nothing) Then
               file.Dispose()
            End If

            If (sr IsNot Nothing) Then
               sr.Dispose()
            End If
         End Try
      End Function

   End Class

   ''' <summary>
   ''' Code type serialized under the XML type name Code.Stornierung. Its helpers work like those of
   ''' CodeVerwaltungspolitischeCodierungBezirk, but use their own cached serializer, so the root
   ''' element and type checks belong to this class.
   ''' </summary>
   <Serializable(), System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.4084.0"), DebuggerStepThrough(), System.ComponentModel.DesignerCategory("code"), XmlType(Namespace:="http://www.osci.de/xmeld30", TypeName:="Code.Stornierung")> _
    Public Class CodeStornierung
      Inherits Code

      ''' <summary>
      ''' Held separately from the other classes' caches. Each class stores only the serializer for
      ''' its own type.
      ''' </summary>
      Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

      Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
         Get
            If sSerializer Is Nothing Then
               sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeStornierung))
            End If

            Return sSerializer
         End Get
      End Property

      ''' <summary>
      ''' The MemoryStream holds the encoded bytes only for the duration of this call. Nothing is
      ''' written to disk here.
      ''' </summary>
      Public Overridable Overloads Function [Serialize](ByVal encoding As System.Text.Encoding) As String
         Dim reader As System.IO.StreamReader = Nothing
         Dim stream As System.IO.MemoryStream = Nothing

         Try
            stream = New System.IO.MemoryStream()
            Dim xmlSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xmlSettings.Encoding = encoding
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(stream, xmlSettings)
            Serializer.Serialize(writer, Me)
            stream.Seek(0, System.IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(stream, encoding)
            ' The result includes the XML declaration, because the writer settings leave it
            ' enabled.
            Return reader.ReadToEnd()
         Finally

            If (reader IsNot Nothing) Then
               reader.Dispose()
            End If

            If (stream IsNot Nothing) Then
               stream.Dispose()
            End If
         End Try
      End Function

      Public Overridable Overloads Function [Serialize]() As String
         Return Me.Serialize(System.Text.Encoding.UTF8)
      End Function

      ''' <summary>
      ''' Returns True with obj set only when parsing throws nothing. An empty string returns False,
      ''' because the XML reader finds no root element.
      ''' </summary>
      Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeStornierung, ByRef exception As System.Exception) As Boolean
         exception = Nothing
         obj = Nothing

         Try
            obj = CodeStornierung.Deserialize(input)
            Return True
         Catch ex As System.Exception
            exception = ex
            Return False
         End Try
      End Function

      Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeStornierung) As Boolean
         Dim exception As System.Exception = Nothing
         Return CodeStornierung.Deserialize(input, obj, exception)
      End Function

      Public Overloads Shared Function Deserialize(ByVal input As String) As CodeStornierung
         Dim stringReader As System.IO.StringReader = Nothing

         Try
            stringReader = New System.IO.StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeStornierung)
         Finally

            If (stringReader IsNot Nothing) Then
               stringReader.Dispose()
            End If
         End Try
      End Function

      ''' <summary>
      ''' Errors are thrown rather than returned, since the stream form has no Boolean wrapper.
      ''' </summary>
      Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeStornierung
         Return CType(Serializer.Deserialize(s), CodeStornierung)
      End Function

      ''' <summary>
      ''' Because the exception is handed back through a ByRef parameter, a caller that ignores it
      ''' sees only False.
      ''' </summary>
      Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
         exception = Nothing

         Try
            SaveToFile(fileName, encoding)
            Return True
         Catch e As System.Exception
            exception = e
            Return False
         End Try
      End Function

      Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
         Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
      End Function

      Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
         SaveToFile(fileName, System.Text.Encoding.UTF8)
      End Sub

      Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
         Dim writer As System.IO.StreamWriter = Nothing

         Try
            ' Holds the complete text before any file is touched, which is why a serialization
            ' failure never truncates the target.
            Dim [serializedCodeStornierung] As String = [Serialize](encoding)
            writer = New System.IO.StreamWriter(fileName, False, encoding)
            writer.WriteLine([serializedCodeStornierung])
            writer.Close()
         Finally

            If (writer IsNot Nothing) Then
               writer.Dispose()
            End If
         End Try
      End Sub

      ''' <summary>
      ''' Any exception from the file read or the parse is caught here. The throwing overload it
      ''' calls has already closed the file by then.
      ''' </summary>
      Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeStornierung, ByRef exception As System.Exception) As Boolean
         exception = Nothing
         obj = Nothing

         Try
            obj = CodeStornierung.LoadFromFile(fileName, encoding)
            Return True
         Catch ex As System.Exception
            exception = ex
            Return False
         End Try
      End Function

      Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeStornierung, ByRef exception As System.Exception) As Boolean
         Return CodeStornierung.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
      End Function

      ''' <summary>
      ''' Discards the exception and reports only success or failure, using UTF-8 through the
      ''' three-argument overload.
      ''' </summary>
      Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeStornierung) As Boolean
         Dim exception As System.Exception = Nothing
         Return CodeStornierung.LoadFromFile(fileName, obj, exception)
      End Function

      Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeStornierung
         Return CodeStornierung.LoadFromFile(fileName, System.Text.Encoding.UTF8)
      End Function

      ''' <summary>
      ''' Same read-then-parse sequence as in the other classes, ending in
      ''' CodeStornierung.Deserialize.
      ''' </summary>
      Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeStornierung
         Dim file As System.IO.FileStream = Nothing
         Dim sr As System.IO.StreamReader = Nothing

         Try
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file, encoding)
            Dim [xml] As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            Return CodeStornierung.Deserialize([xml])
         Finally

            If (file IsNot Nothing) Then
               file.Dispose()
            End If

            If (sr IsNot Nothing) Then
               sr.Dispose()
            End If
         End Try
      End Function

   End Class

   ''' <summary>
   ''' Code type serialized under the XML type name Code.Staatsangehoerigkeit.Glaubhaftmachung. Its
   ''' helper set and call order are the same as in the other classes of this file.
   ''' </summary>
   <Serializable(), System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.4084.0"), DebuggerStepThrough(), System.ComponentModel.DesignerCategory("code"), XmlType(Namespace:="http://www.osci.de/xmeld30", TypeName:="Code.Staatsangehoerigkeit.Glaubhaftmachung")> _
    Public Class CodeStaatsangehoerigkeitGlaubhaftmachung
      Inherits Code

      Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

      Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
         Get
            If sSerializer Is Nothing Then
               ' GetType names this class, so the serializer expects this type's root element and
               ' will not read a document written by a sibling class.
               sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeStaatsangehoerigkeitGlaubhaftmachung))
            End If

            Return sSerializer
         End Get
      End Property

      ''' <summary>
      ''' With Encoding.Unicode, this writes UTF-16 bytes and a declaration naming utf-16, and the
      ''' reader decodes them back. The returned string is then the same document with a different
      ''' declaration.
      ''' </summary>
      Public Overridable Overloads Function [Serialize](ByVal encoding As System.Text.Encoding) As String
         Dim reader As System.IO.StreamReader = Nothing
         Dim stream As System.IO.MemoryStream = Nothing

         Try
            stream = New System.IO.MemoryStream()
            Dim xmlSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xmlSettings.Encoding = encoding
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(stream, xmlSettings)
            Serializer.Serialize(writer, Me)
            stream.Seek(0, System.IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(stream, encoding)
            ' ReadToEnd yields the full document as one string, with no trailing line break.
            Return reader.ReadToEnd()
         Finally

            If (reader IsNot Nothing) Then
               reader.Dispose()
            End If

            If (stream IsNot Nothing) Then
               stream.Dispose()
            End If
         End Try
      End Function

      Public Overridable Overloads Function [Serialize]() As String
         Return Me.Serialize(System.Text.Encoding.UTF8)
      End Function

      ''' <summary>
      ''' Wraps the string parse so that the caller can branch on the result instead of catching.
      ''' </summary>
      Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeStaatsangehoerigkeitGlaubhaftmachung, ByRef exception As System.Exception) As Boolean
         exception = Nothing
         obj = Nothing

         Try
            obj = CodeStaatsangehoerigkeitGlaubhaftmachung.Deserialize(input)
            Return True
         Catch ex As System.Exception
            exception = ex
            Return False
         End Try
      End Function

      Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeStaatsangehoerigkeitGlaubhaftmachung) As Boolean
         Dim exception As System.Exception = Nothing
         Return CodeStaatsangehoerigkeitGlaubhaftmachung.Deserialize(input, obj, exception)
      End Function

      ''' <summary>
      ''' Parse errors propagate from here to the caller. Only the Finally block runs, to release
      ''' the StringReader.
      ''' </summary>
      Public Overloads Shared Function Deserialize(ByVal input As String) As CodeStaatsangehoerigkeitGlaubhaftmachung
         Dim stringReader As System.IO.StringReader = Nothing

         Try
            stringReader = New System.IO.StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeStaatsangehoerigkeitGlaubhaftmachung)
         Finally

            If (stringReader IsNot Nothing) Then
               stringReader.Dispose()
            End If
         End Try
      End Function

      ''' <summary>
      ''' Reading starts wherever the stream is positioned. A stream already read to its end makes
      ''' the parse fail for lack of a root element.
      ''' </summary>
      Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeStaatsangehoerigkeitGlaubhaftmachung
         Return CType(Serializer.Deserialize(s), CodeStaatsangehoerigkeitGlaubhaftmachung)
      End Function

      Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
         exception = Nothing

         Try
            SaveToFile(fileName, encoding)
            Return True
         Catch e As System.Exception
            exception = e
            Return False
         End Try
      End Function

      Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
         Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
      End Function

      Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
         SaveToFile(fileName, System.Text.Encoding.UTF8)
      End Sub

      ''' <summary>
      ''' A file saved here with a non-UTF-8 encoding must be loaded with the same encoding, unless
      ''' the file starts with a byte order mark the reader can detect.
      ''' </summary>
      Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
         Dim writer As System.IO.StreamWriter = Nothing

         Try
            Dim [serializedCodeStaatsangehoerigkeitGlaubhaftmachung] As String = [Serialize](encoding)
            ' Opening the file creates it if absent, and fails if its directory does not exist.
            writer = New System.IO.StreamWriter(fileName, False, encoding)
            writer.WriteLine([serializedCodeStaatsangehoerigkeitGlaubhaftmachung])
            writer.Close()
         Finally

            If (writer IsNot Nothing) Then
               writer.Dispose()
            End If
         End Try
      End Sub

      ''' <summary>
      ''' obj is reset before the attempt, so a value the caller passed in is never left in place
      ''' after a failed load.
      ''' </summary>
      Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeStaatsangehoerigkeitGlaubhaftmachung, ByRef exception As System.Exception) As Boolean
         exception = Nothing
         obj = Nothing

         Try
            obj = CodeStaatsangehoerigkeitGlaubhaftmachung.LoadFromFile(fileName, encoding)
            Return True
         Catch ex As System.Exception
            exception = ex
            Return False
         End Try
      End Function

      Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeStaatsangehoerigkeitGlaubhaftmachung, ByRef exception As System.Exception) As Boolean
         Return CodeStaatsangehoerigkeitGlaubhaftmachung.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
      End Function

      Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeStaatsangehoerigkeitGlaubhaftmachung) As Boolean
         Dim exception As System.Exception = Nothing
         Return CodeStaatsangehoerigkeitGlaubhaftmachung.LoadFromFile(fileName, obj, exception)
      End Function

      Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeStaatsangehoerigkeitGlaubhaftmachung
         Return CodeStaatsangehoerigkeitGlaubhaftmachung.LoadFromFile(fileName, System.Text.Encoding.UTF8)
      End Function

      ''' <summary>
      ''' Returns a new instance on each call; nothing read here is cached between loads.
      ''' </summary>
      Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeStaatsangehoerigkeitGlaubhaftmachung
         Dim file As System.IO.FileStream = Nothing
         Dim sr As System.IO.StreamReader = Nothing

         Try
            ' Opens for reading without a sharing argument, so other processes can still read the
            ' file while it is open.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file, encoding)
            Dim [xml] As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            Return CodeStaatsangehoerigkeitGlaubhaftmachung.Deserialize([xml])
         Finally

            If (file IsNot Nothing) Then
               file.Dispose()
            End If

            If (sr IsNot Nothing) Then
               sr.Dispose()
            End If
         End Try
      End Function

   End Class

   ''' <summary>
   ''' Code type serialized under the XML type name Code.Staatsangehoerigkeit, distinct from the
   ''' Glaubhaftmachung type above despite the shared prefix.
   ''' </summary>
   <Serializable(), System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.4084.0"), DebuggerStepThrough(), System.ComponentModel.DesignerCategory("code"), XmlType(Namespace:="http://www.osci.de/xmeld30", TypeName:="Code.Staatsangehoerigkeit")> _
    Public Class CodeStaatsangehoerigkeit
      Inherits Code

      Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

      Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
         Get
            If sSerializer Is Nothing Then
               sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeStaatsangehoerigkeit))
            End If

            Return sSerializer
         End Get
      End Property

      Public Overridable Overloads Function [Serialize](ByVal encoding As System.Text.Encoding) As String
         Dim reader As System.IO.StreamReader = Nothing
         Dim stream As System.IO.MemoryStream = Nothing

         Try
            stream = New System.IO.MemoryStream()
            Dim xmlSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xmlSettings.Encoding = encoding
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(stream, xmlSettings)
            ' Serializes the inherited Code members, because this class adds none.
            Serializer.Serialize(writer, Me)
            stream.Seek(0, System.IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(stream, encoding)
            Return reader.ReadToEnd()
         Finally

            If (reader IsNot Nothing) Then
               reader.Dispose()
            End If

            If (stream IsNot Nothing) Then
               stream.Dispose()
            End If
         End Try
      End Function

      Public Overridable Overloads Function [Serialize]() As String
         Return Me.Serialize(System.Text.Encoding.UTF8)
      End Function

      Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeStaatsangehoerigkeit, ByRef exception As System.Exception) As Boolean
         exception = Nothing
         obj = Nothing

         Try
            obj = CodeStaatsangehoerigkeit.Deserialize(input)
            Return True
         Catch ex As System.Exception
            exception = ex
            Return False
         End Try
      End Function

      Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeStaatsangehoerigkeit) As Boolean
         Dim exception As System.Exception = Nothing
         Return CodeStaatsangehoerigkeit.Deserialize(input, obj, exception)
      End Function

      ''' <summary>
      ''' A round trip through Serialize and this method gives back an object whose serialized
      ''' members equal the original's. The object itself is new.
      ''' </summary>
      Public Overloads Shared Function Deserialize(ByVal input As String) As CodeStaatsangehoerigkeit
         Dim stringReader As System.IO.StringReader = Nothing

         Try
            stringReader = New System.IO.StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeStaatsangehoerigkeit)
         Finally

            If (stringReader IsNot Nothing) Then
               stringReader.Dispose()
            End If
         End Try
      End Function

      Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeStaatsangehoerigkeit
         Return CType(Serializer.Deserialize(s), CodeStaatsangehoerigkeit)
      End Function

      ''' <summary>
      ''' Returns False rather than throwing when the folder is missing or the file is locked.
      ''' </summary>
      Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
         exception = Nothing

         Try
            SaveToFile(fileName, encoding)
            Return True
         Catch e As System.Exception
            exception = e
            Return False
         End Try
      End Function

      Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
         Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
      End Function

      Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
         SaveToFile(fileName, System.Text.Encoding.UTF8)
      End Sub

      ''' <summary>
      ''' Passing Encoding.UTF8 gives a file with one byte order mark, the declaration, the XML and
      ''' a final line break.
      ''' </summary>
      Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
         Dim writer As System.IO.StreamWriter = Nothing

         Try
            Dim [serializedCodeStaatsangehoerigkeit] As String = [Serialize](encoding)
            writer = New System.IO.StreamWriter(fileName, False, encoding)
            writer.WriteLine([serializedCodeStaatsangehoerigkeit])
            writer.Close()
         Finally

            If (writer IsNot Nothing) Then
               writer.Dispose()
            End If
         End Try
      End Sub

      Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeStaatsangehoerigkeit, ByRef exception As System.Exception) As Boolean
         exception = Nothing
         obj = Nothing

         Try
            obj = CodeStaatsangehoerigkeit.LoadFromFile(fileName, encoding)
            Return True
         Catch ex As System.Exception
            exception = ex
            Return False
         End Try
      End Function

      Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeStaatsangehoerigkeit, ByRef exception As System.Exception) As Boolean
         Return CodeStaatsangehoerigkeit.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
      End Function

      Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeStaatsangehoerigkeit) As Boolean
         Dim exception As System.Exception = Nothing
         Return CodeStaatsangehoerigkeit.LoadFromFile(fileName, obj, exception)
      End Function

      Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeStaatsangehoerigkeit
         Return CodeStaatsangehoerigkeit.LoadFromFile(fileName, System.Text.Encoding.UTF8)
      End Function

      ''' <summary>
      ''' Each call opens, fully reads and closes the file before the text is parsed.
      ''' </summary>
      Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeStaatsangehoerigkeit
         Dim file As System.IO.FileStream = Nothing
         Dim sr As System.IO.StreamReader = Nothing

         Try
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file, encoding)
            Dim [xml] As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            ' Parsing works on the in-memory string, so the closed file is no longer involved.
            Return CodeStaatsangehoerigkeit.Deserialize([xml])
         Finally

            If (file IsNot Nothing) Then
               file.Dispose()
            End If

            If (sr IsNot Nothing) Then
               sr.Dispose()
            End If
         End Try
      End Function

   End Class

   ''' <summary>
   ''' Code type serialized under the XML type name Code.Staat. It uses the same serializer caching,
   ''' encoding handling and file helpers as the other classes.
   ''' </summary>
   <Serializable(), System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.4084.0"), DebuggerStepThrough(), System.ComponentModel.DesignerCategory("code"), XmlType(Namespace:="http://www.osci.de/xmeld30", TypeName:="Code.Staat")> _
    Public Class CodeStaat
      Inherits Code

      Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

      Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
         Get
            If sSerializer Is Nothing Then
               ' Built at most once per run of the lazy check, then shared by every instance and
               ' every static helper of CodeStaat.
               sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeStaat))
            End If

            Return sSerializer
         End Get
      End Property

      Public Overridable Overloads Function [Serialize](ByVal encoding As System.Text.Encoding) As String
         Dim reader As System.IO.StreamReader = Nothing
         Dim stream As System.IO.MemoryStream = Nothing

         Try
            stream = New System.IO.MemoryStream()
            Dim xmlSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xmlSettings.Encoding = encoding
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(stream, xmlSettings)
            Serializer.Serialize(writer, Me)
            stream.Seek(0, System.IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(stream, encoding)
            Return reader.ReadToEnd()
         Finally

            If (reader IsNot Nothing) Then
               reader.Dispose()
            End If

            If (stream IsNot Nothing) Then
               stream.Dispose()
            End If
         End Try
      End Function

      Public Overridable Overloads Function [Serialize]() As String
         Return Me.Serialize(System.Text.Encoding.UTF8)
      End Function

      ''' <summary>
      ''' The bare two-argument form forwards here and drops the exception afterwards.
      ''' </summary>
      Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeStaat, ByRef exception As System.Exception) As Boolean
         exception = Nothing
         obj = Nothing

         Try
            obj = CodeStaat.Deserialize(input)
            Return True
         Catch ex As System.Exception
            exception = ex
            Return False
         End Try
      End Function

      Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeStaat) As Boolean
         Dim exception As System.Exception = Nothing
         Return CodeStaat.Deserialize(input, obj, exception)
      End Function

      ''' <summary>
      ''' String input is parsed as text, so the encoding needs no special handling on this path.
      ''' </summary>
      Public Overloads Shared Function Deserialize(ByVal input As String) As CodeStaat
         Dim stringReader As System.IO.StringReader = Nothing

         Try
            stringReader = New System.IO.StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeStaat)
         Finally

            If (stringReader IsNot Nothing) Then
               stringReader.Dispose()
            End If
         End Try
      End Function

      Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeStaat
         Return CType(Serializer.Deserialize(s), CodeStaat)
      End Function

      ''' <summary>
      ''' Wraps the throwing save; a partly written file can remain if writing fails after the file
      ''' was opened.
      ''' </summary>
      Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
         exception = Nothing

         Try
            SaveToFile(fileName, encoding)
            Return True
         Catch e As System.Exception
            exception = e
            Return False
         End Try
      End Function

      Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
         Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
      End Function

      Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
         SaveToFile(fileName, System.Text.Encoding.UTF8)
      End Sub

      Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
         Dim writer As System.IO.StreamWriter = Nothing

         Try
            Dim [serializedCodeStaat] As String = [Serialize](encoding)
            writer = New System.IO.StreamWriter(fileName, False, encoding)
            writer.WriteLine([serializedCodeStaat])
            writer.Close()
         Finally

            If (writer IsNot Nothing) Then
               writer.Dispose()
            End If
         End Try
      End Sub

      ''' <summary>
      ''' Together with the overloads below, this gives four ways to load: with or without an
      ''' encoding, and throwing or Boolean.
      ''' </summary>
      Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeStaat, ByRef exception As System.Exception) As Boolean
         exception = Nothing
         obj = Nothing

         Try
            obj = CodeStaat.LoadFromFile(fileName, encoding)
            Return True
         Catch ex As System.Exception
            exception = ex
            Return False
         End Try
      End Function

      Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeStaat, ByRef exception As System.Exception) As Boolean
         Return CodeStaat.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
      End Function

      Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeStaat) As Boolean
         Dim exception As System.Exception = Nothing
         Return CodeStaat.LoadFromFile(fileName, obj, exception)
      End Function

      Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeStaat
         Return CodeStaat.LoadFromFile(fileName, System.Text.Encoding.UTF8)
      End Function

      ''' <summary>
      ''' Terminal overload that every other LoadFromFile form reaches, after defaults of UTF-8 and
      ''' the Boolean wrapping are applied.
      ''' </summary>
      Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeStaat
         Dim file As System.IO.FileStream = Nothing
         Dim sr As System.IO.StreamReader = Nothing

         Try
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file, encoding)
            Dim [xml] As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            ' Delegates to the string parse, so loading from a file and parsing a string reject
            ' the same inputs.
            Return CodeStaat.Deserialize([xml])
         Finally

            ' Release both objects when an exception interrupts the read before the explicit Close
            ' calls run.
            If (file IsNot Nothing) Then
               file.Dispose()
            End If

            If (sr IsNot Nothing) Then
               sr.Dispose()
            End If
         End Try
      End Function

   End Class

#End Region

End Namespace
