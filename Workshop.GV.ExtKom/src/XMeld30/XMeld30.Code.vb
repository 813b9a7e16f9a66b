' Five classes map onto XML schema types in one shared namespace, and each gives its type the same
' helpers for turning an instance into XML text, reading text back into an instance, and saving or
' loading through a file. Each class keeps its own lazily built XmlSerializer in a Shared field,
' and every helper reaches it through the Serializer property. Writing runs from
' Serialize(encoding) into SaveToFile, which writes the returned text. Reading runs from
' LoadFromFile, which reads the whole file as text, into Deserialize(String). Overloads without an
' encoding pass UTF-8, and overloads with a ByRef exception wrap the throwing ones, returning
' False and handing back the exception.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

Namespace XMeld30

    ''' <summary>
    ''' The XmlTypeAttribute binds this class to the schema type it names, so XML names follow that
    ''' type and namespace rather than the class name. This class declares no instance fields, so
    ''' all serialized content comes from members inherited from Code.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Meldebescheinigung.Zustellvariante", _
                                  [Namespace]:="http://www.osci.de/xmeld30")> _
    Public Class CodeMeldebescheinigungZustellvariante
        Inherits Code


        ''' <summary>
        ''' Cached serializer for this exact type. It is Nothing until the Serializer property first
        ''' runs, and every later Serialize and Deserialize call in this class reuses it.
        ''' </summary>
        Private Shared sSerializer As XmlSerializer

        ''' <summary>
        ''' Builds the serializer on first access and returns the cached one afterwards, so
        ''' generating the type mapping costs time once rather than on each call.
        ''' </summary>
        Private Shared ReadOnly Property Serializer As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeMeldebescheinigungZustellvariante))
                End If

                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Serializes into an in-memory byte buffer, then decodes those bytes with the same
        ''' encoding, so the XML declaration names this encoding even though the result is a .NET
        ''' string. Shadows hides any inherited member of this name, so a call through a variable
        ''' typed as Code does not reach this method.
        ''' </summary>
        Public Overridable Shadows Function Serialize(encoding As System.Text.Encoding) As String
            Dim streamReader As StreamReader = Nothing
            Dim memoryStream As MemoryStream = Nothing

            Try
                memoryStream = New MemoryStream()
                ' The settings carry the encoding into both the written bytes and the XML
                ' declaration; with UTF-8 the declaration reads encoding="utf-8".
                Dim xmlWriterSettings As New XmlWriterSettings With {.Encoding = encoding}
                Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
                Serializer.Serialize(xmlWriter, Me)
                ' After writing, the buffer position sits at the end; without rewinding to 0,
                ' ReadToEnd would return an empty string.
                memoryStream.Seek(0, SeekOrigin.Begin)
                ' Decoding with the encoding that wrote the bytes keeps non-ASCII characters
                ' intact. The reader also consumes a leading byte order mark, so the mark does not
                ' appear in the returned text.
                streamReader = New StreamReader(memoryStream, encoding)
                Return streamReader.ReadToEnd()
            Finally

                ' Disposing the reader also disposes the memory stream it wraps, so the second
                ' Dispose below repeats the call, which streams accept. The Nothing checks cover a
                ' failure before either object was created.
                If (Not (streamReader) Is Nothing) Then
                    streamReader.Dispose()
                End If

                If (Not (memoryStream) Is Nothing) Then
                    memoryStream.Dispose()
                End If

            End Try
        End Function

        ''' <summary>
        ''' Every helper in this class that takes no encoding falls back to UTF-8, so text and files
        ''' written with the defaults read back with the defaults.
        ''' </summary>
        Public Overridable Shadows Function Serialize() As String
            Return Me.Serialize(System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Both ByRef values are cleared first, so after a failure obj is Nothing and exception
        ''' holds what parsing threw, typically an InvalidOperationException wrapping the XML error.
        ''' On success exception stays Nothing.
        ''' </summary>
        Public Shared Function Deserialize(input As String, ByRef obj As CodeMeldebescheinigungZustellvariante, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = CodeMeldebescheinigungZustellvariante.Deserialize(input)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Same as the three-argument form, but the exception is discarded, leaving only the
        ''' Boolean result and obj.
        ''' </summary>
        Public Shared Function Deserialize(input As String, ByRef obj As CodeMeldebescheinigungZustellvariante) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Parses XML already held as a string. Because the reader sits on a StringReader, an
        ''' encoding named in the XML declaration plays no part in decoding. Text that is not a
        ''' document of this type makes the serializer throw.
        ''' </summary>
        Public Shared Function Deserialize(input As String) As CodeMeldebescheinigungZustellvariante
            Dim stringReader As StringReader = Nothing

            Try
                stringReader = New StringReader(input)
                Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)), CodeMeldebescheinigungZustellvariante)
            Finally

                If (Not (stringReader) Is Nothing) Then
                    stringReader.Dispose()
                End If

            End Try
        End Function

        ''' <summary>
        ''' Reads straight from a byte stream, starting at its current position, and lets the XML
        ''' reader work out the encoding from the bytes. This method does not close the stream, so
        ''' the caller still has to close it.
        ''' </summary>
        Public Shared Function Deserialize(s As System.IO.Stream) As CodeMeldebescheinigungZustellvariante
            Return CType(Serializer.Deserialize(s), CodeMeldebescheinigungZustellvariante)
        End Function

        ''' <summary>
        ''' Turns any failure into a False result with the exception handed back, whether
        ''' serialization fails or the file system does (missing directory, denied access).
        ''' </summary>
        Public Overridable Shadows Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                Me.SaveToFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
            Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function

        ''' <summary>
        ''' Throwing variant with UTF-8; errors from creating or writing the file propagate to the
        ''' caller.
        ''' </summary>
        Public Overridable Shadows Sub SaveToFile(fileName As String)
            Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' Serializes completely before the file is opened, so a serialization failure leaves any
        ''' existing file untouched. Only then is the file created or overwritten, because append is
        ''' False.
        ''' </summary>
        Public Overridable Shadows Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)
            Dim streamWriter As StreamWriter = Nothing
            Try
                Dim xmlString As String = Me.Serialize(encoding)
                ' Writing with the encoding named in the XML declaration keeps the file's bytes
                ' consistent with the declaration. With UTF-8 the writer also puts a byte order
                ' mark first.
                streamWriter = New StreamWriter(fileName, False, encoding)
                ' WriteLine adds a line terminator after the document; the XML parser treats it as
                ' trailing whitespace on load.
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally

                If Not streamWriter Is Nothing Then
                    streamWriter.Dispose()
                End If

            End Try
        End Sub

        ''' <summary>
        ''' On failure obj is Nothing and False is returned. A missing file, for example, comes back
        ''' as a FileNotFoundException in exception.
        ''' </summary>
        Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As CodeMeldebescheinigungZustellvariante, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = CodeMeldebescheinigungZustellvariante.LoadFromFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeMeldebescheinigungZustellvariante, ByRef exception As System.Exception) As Boolean
            Return CodeMeldebescheinigungZustellvariante.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        ''' <summary>
        ''' Example: LoadFromFile("a.xml", obj) calls the exception-returning overload. That passes
        ''' UTF-8 to the four-argument wrapper, which calls LoadFromFile(fileName, UTF8), which
        ''' finally runs Deserialize on the file's text.
        ''' </summary>
        Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeMeldebescheinigungZustellvariante) As Boolean
            Dim exception As System.Exception = Nothing
            Return CodeMeldebescheinigungZustellvariante.LoadFromFile(fileName, obj, exception)
        End Function

        Public Shared Function LoadFromFile(fileName As String) As CodeMeldebescheinigungZustellvariante
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Reads the whole file into a string and then parses it. The encoding passed here, not the
        ''' one in the XML declaration, decides how bytes become characters, except that a byte
        ''' order mark in the file takes precedence for the reader.
        ''' </summary>
        Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As CodeMeldebescheinigungZustellvariante
            Dim fileStream As FileStream = Nothing
            Dim streamReader As StreamReader = Nothing
            Try
                ' FileMode.Open requires the file to exist; read-only access is enough because
                ' nothing is written.
                fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                streamReader = New StreamReader(fileStream, encoding)
                Dim xmlString As String = streamReader.ReadToEnd
                ' Both streams are closed before parsing, so the file handle is released while
                ' deserialization runs. The Finally block repeats Dispose only to cover exceptions
                ' raised before these lines.
                streamReader.Close()
                fileStream.Close()

                Return Deserialize(xmlString)
            Finally

                If Not fileStream Is Nothing Then
                    fileStream.Dispose()
                End If

                If Not streamReader Is Nothing Then
                    streamReader.Dispose()
                End If

            End Try
        End Function
    End Class

    ''' <summary>
    ''' Carries the same helper set, bound to its own schema type name. Its serializer is separate,
    ''' so the first call on this class builds a new one even when other classes in the namespace
    ''' already have theirs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Meldebescheinigung.Anforderungselement", _
                                  [Namespace]:="http://www.osci.de/xmeld30")> _
    Public Class CodeMeldebescheinigungAnforderungselement
        Inherits Code


        ''' <summary>
        ''' This Shared field belongs to this class alone; the identically named fields in the other
        ''' classes are distinct caches.
        ''' </summary>
        Private Shared sSerializer As XmlSerializer

        Private Shared ReadOnly Property Serializer As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    ' The type passed here must be this class, because the Deserialize overloads
                    ' cast the serializer's result to it with CType.
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeMeldebescheinigungAnforderungselement))
                End If

                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Round trip: passing this method's text to Deserialize(String) yields a new instance with
        ''' the same serialized member values, not the same object.
        ''' </summary>
        Public Overridable Shadows Function Serialize(encoding As System.Text.Encoding) As String
            Dim streamReader As StreamReader = Nothing
            Dim memoryStream As MemoryStream = Nothing

            Try
                memoryStream = New MemoryStream()
                Dim xmlWriterSettings As New XmlWriterSettings With {.Encoding = encoding}
                Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
                ' Me is written as the root, and with default writer settings the output is a full
                ' document with an XML declaration rather than a fragment.
                Serializer.Serialize(xmlWriter, Me)
                memoryStream.Seek(0, SeekOrigin.Begin)
                streamReader = New StreamReader(memoryStream, encoding)
                Return streamReader.ReadToEnd()
            Finally

                If (Not (streamReader) Is Nothing) Then
                    streamReader.Dispose()
                End If

                If (Not (memoryStream) Is Nothing) Then
                    memoryStream.Dispose()
                End If

            End Try
        End Function

        Public Overridable Shadows Function Serialize() As String
            Return Me.Serialize(System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Example: for input "&lt;x/&gt;" the root element does not match this type, so the
        ''' serializer throws. This overload then returns False, leaves obj as Nothing and stores
        ''' that exception.
        ''' </summary>
        Public Shared Function Deserialize(input As String, ByRef obj As CodeMeldebescheinigungAnforderungselement, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = CodeMeldebescheinigungAnforderungselement.Deserialize(input)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Shared Function Deserialize(input As String, ByRef obj As CodeMeldebescheinigungAnforderungselement) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' An empty string has no root element, so parsing throws. A Nothing input makes the
        ''' StringReader constructor throw before parsing starts, and the Nothing check in Finally
        ''' then skips Dispose.
        ''' </summary>
        Public Shared Function Deserialize(input As String) As CodeMeldebescheinigungAnforderungselement
            Dim stringReader As StringReader = Nothing

            Try
                stringReader = New StringReader(input)
                Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)), CodeMeldebescheinigungAnforderungselement)
            Finally

                If (Not (stringReader) Is Nothing) Then
                    stringReader.Dispose()
                End If

            End Try
        End Function

        Public Shared Function Deserialize(s As System.IO.Stream) As CodeMeldebescheinigungAnforderungselement
            Return CType(Serializer.Deserialize(s), CodeMeldebescheinigungAnforderungselement)
        End Function

        ''' <summary>
        ''' This form never throws for file or XML errors, so callers must check the Boolean to
        ''' notice a failed save.
        ''' </summary>
        Public Overridable Shadows Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                Me.SaveToFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
            Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function

        Public Overridable Shadows Sub SaveToFile(fileName As String)
            Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' Example: SaveToFile("out.xml") calls this with UTF-8. If out.xml already holds 500
        ''' bytes, it is truncated first, so no tail of the old content remains after shorter new
        ''' text.
        ''' </summary>
        Public Overridable Shadows Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)
            Dim streamWriter As StreamWriter = Nothing
            Try
                Dim xmlString As String = Me.Serialize(encoding)
                streamWriter = New StreamWriter(fileName, False, encoding)
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally

                If Not streamWriter Is Nothing Then
                    streamWriter.Dispose()
                End If

            End Try
        End Sub

        ''' <summary>
        ''' A file written by SaveToFile with encoding E should be loaded with the same E here,
        ''' unless it starts with a byte order mark, which the reader detects by itself.
        ''' </summary>
        Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As CodeMeldebescheinigungAnforderungselement, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = CodeMeldebescheinigungAnforderungselement.LoadFromFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeMeldebescheinigungAnforderungselement, ByRef exception As System.Exception) As Boolean
            Return CodeMeldebescheinigungAnforderungselement.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeMeldebescheinigungAnforderungselement) As Boolean
            Dim exception As System.Exception = Nothing
            Return CodeMeldebescheinigungAnforderungselement.LoadFromFile(fileName, obj, exception)
        End Function

        Public Shared Function LoadFromFile(fileName As String) As CodeMeldebescheinigungAnforderungselement
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As CodeMeldebescheinigungAnforderungselement
            Dim fileStream As FileStream = Nothing
            Dim streamReader As StreamReader = Nothing
            Try
                fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                streamReader = New StreamReader(fileStream, encoding)
                ' ReadToEnd holds the whole file in memory as one string before parsing begins, so
                ' memory use grows with file size.
                Dim xmlString As String = streamReader.ReadToEnd
                streamReader.Close()
                fileStream.Close()

                Return Deserialize(xmlString)
            Finally

                If Not fileStream Is Nothing Then
                    fileStream.Dispose()
                End If

                If Not streamReader Is Nothing Then
                    streamReader.Dispose()
                End If

            End Try
        End Function
    End Class

    ''' <summary>
    ''' Binds the XML type named in its attribute to the members inherited from Code and adds the
    ''' same string and file helpers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.MIME-Type", _
                                  [Namespace]:="http://www.osci.de/xmeld30")> _
    Public Class CodeMIMEType
        Inherits Code


        Private Shared sSerializer As XmlSerializer

        Private Shared ReadOnly Property Serializer As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeMIMEType))
                End If

                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' The memory buffer grows as needed, so the document size is bounded only by available
        ''' memory; each call allocates a fresh buffer and reader.
        ''' </summary>
        Public Overridable Shadows Function Serialize(encoding As System.Text.Encoding) As String
            Dim streamReader As StreamReader = Nothing
            Dim memoryStream As MemoryStream = Nothing

            Try
                memoryStream = New MemoryStream()
                Dim xmlWriterSettings As New XmlWriterSettings With {.Encoding = encoding}
                ' The XmlWriter sits directly on the byte buffer rather than on a TextWriter, so
                ' the buffer holds bytes in the chosen encoding, which the reader below must undo.
                Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
                Serializer.Serialize(xmlWriter, Me)
                memoryStream.Seek(0, SeekOrigin.Begin)
                streamReader = New StreamReader(memoryStream, encoding)
                Return streamReader.ReadToEnd()
            Finally

                If (Not (streamReader) Is Nothing) Then
                    streamReader.Dispose()
                End If

                If (Not (memoryStream) Is Nothing) Then
                    memoryStream.Dispose()
                End If

            End Try
        End Function

        Public Overridable Shadows Function Serialize() As String
            Return Me.Serialize(System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Resetting obj before the call means an object passed in by the caller never survives a
        ''' failed parse.
        ''' </summary>
        Public Shared Function Deserialize(input As String, ByRef obj As CodeMIMEType, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = CodeMIMEType.Deserialize(input)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Shared Function Deserialize(input As String, ByRef obj As CodeMIMEType) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        Public Shared Function Deserialize(input As String) As CodeMIMEType
            Dim stringReader As StringReader = Nothing

            Try
                stringReader = New StringReader(input)
                Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)), CodeMIMEType)
            Finally

                If (Not (stringReader) Is Nothing) Then
                    stringReader.Dispose()
                End If

            End Try
        End Function

        ''' <summary>
        ''' Unlike the string overload, this one has no Try block: serializer exceptions reach the
        ''' caller directly.
        ''' </summary>
        Public Shared Function Deserialize(s As System.IO.Stream) As CodeMIMEType
            Return CType(Serializer.Deserialize(s), CodeMIMEType)
        End Function

        Public Overridable Shadows Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                Me.SaveToFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
            Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function

        Public Overridable Shadows Sub SaveToFile(fileName As String)
            Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' A relative fileName resolves against the process's current directory, as it does for any
        ''' StreamWriter path.
        ''' </summary>
        Public Overridable Shadows Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)
            Dim streamWriter As StreamWriter = Nothing
            Try
                Dim xmlString As String = Me.Serialize(encoding)
                streamWriter = New StreamWriter(fileName, False, encoding)
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally

                If Not streamWriter Is Nothing Then
                    streamWriter.Dispose()
                End If

            End Try
        End Sub

        ''' <summary>
        ''' The Catch clause takes System.Exception, so I/O, decoding and XML errors all end as a
        ''' False result rather than a thrown exception.
        ''' </summary>
        Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As CodeMIMEType, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = CodeMIMEType.LoadFromFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeMIMEType, ByRef exception As System.Exception) As Boolean
            Return CodeMIMEType.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeMIMEType) As Boolean
            Dim exception As System.Exception = Nothing
            Return CodeMIMEType.LoadFromFile(fileName, obj, exception)
        End Function

        Public Shared Function LoadFromFile(fileName As String) As CodeMIMEType
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Parsing errors occur only after both streams are closed, so a malformed document does
        ''' not leave the file open.
        ''' </summary>
        Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As CodeMIMEType
            Dim fileStream As FileStream = Nothing
            Dim streamReader As StreamReader = Nothing
            Try
                fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                streamReader = New StreamReader(fileStream, encoding)
                Dim xmlString As String = streamReader.ReadToEnd
                streamReader.Close()
                fileStream.Close()

                Return Deserialize(xmlString)
            Finally

                If Not fileStream Is Nothing Then
                    fileStream.Dispose()
                End If

                If Not streamReader Is Nothing Then
                    streamReader.Dispose()
                End If

            End Try
        End Function
    End Class

    ''' <summary>
    ''' Binds its schema type in the same way and offers the same string and file helpers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.LRA.Aenderung.Anlass", _
                                  [Namespace]:="http://www.osci.de/xmeld30")> _
    Public Class CodeLRAAenderungAnlass
        Inherits Code


        Private Shared sSerializer As XmlSerializer

        Private Shared ReadOnly Property Serializer As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeLRAAenderungAnlass))
                End If

                Return sSerializer
            End Get
        End Property

        Public Overridable Shadows Function Serialize(encoding As System.Text.Encoding) As String
            Dim streamReader As StreamReader = Nothing
            Dim memoryStream As MemoryStream = Nothing

            Try
                memoryStream = New MemoryStream()
                Dim xmlWriterSettings As New XmlWriterSettings With {.Encoding = encoding}
                Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
                Serializer.Serialize(xmlWriter, Me)
                ' Rewinding and reading through a StreamReader decodes only the bytes written,
                ' from position 0 up to the buffer's length.
                memoryStream.Seek(0, SeekOrigin.Begin)
                streamReader = New StreamReader(memoryStream, encoding)
                Return streamReader.ReadToEnd()
            Finally

                If (Not (streamReader) Is Nothing) Then
                    streamReader.Dispose()
                End If

                If (Not (memoryStream) Is Nothing) Then
                    memoryStream.Dispose()
                End If

            End Try
        End Function

        Public Overridable Shadows Function Serialize() As String
            Return Me.Serialize(System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' True means only that parsing succeeded. Members absent from the XML keep their default
        ''' values in the new object.
        ''' </summary>
        Public Shared Function Deserialize(input As String, ByRef obj As CodeLRAAenderungAnlass, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = CodeLRAAenderungAnlass.Deserialize(input)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Shared Function Deserialize(input As String, ByRef obj As CodeLRAAenderungAnlass) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' A new instance comes back on every call; the cast fails only if the serializer returns a
        ''' different type.
        ''' </summary>
        Public Shared Function Deserialize(input As String) As CodeLRAAenderungAnlass
            Dim stringReader As StringReader = Nothing

            Try
                stringReader = New StringReader(input)
                Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)), CodeLRAAenderungAnlass)
            Finally

                If (Not (stringReader) Is Nothing) Then
                    stringReader.Dispose()
                End If

            End Try
        End Function

        Public Shared Function Deserialize(s As System.IO.Stream) As CodeLRAAenderungAnlass
            Return CType(Serializer.Deserialize(s), CodeLRAAenderungAnlass)
        End Function

        Public Overridable Shadows Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                Me.SaveToFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
            Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function

        Public Overridable Shadows Sub SaveToFile(fileName As String)
            Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' SaveToFile calls Me.Serialize, and Serialize is Overridable, so a subclass overriding
        ''' Serialize(encoding) also changes what is written to the file.
        ''' </summary>
        Public Overridable Shadows Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)
            Dim streamWriter As StreamWriter = Nothing
            Try
                Dim xmlString As String = Me.Serialize(encoding)
                streamWriter = New StreamWriter(fileName, False, encoding)
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally

                If Not streamWriter Is Nothing Then
                    streamWriter.Dispose()
                End If

            End Try
        End Sub

        Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As CodeLRAAenderungAnlass, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = CodeLRAAenderungAnlass.LoadFromFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeLRAAenderungAnlass, ByRef exception As System.Exception) As Boolean
            Return CodeLRAAenderungAnlass.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeLRAAenderungAnlass) As Boolean
            Dim exception As System.Exception = Nothing
            Return CodeLRAAenderungAnlass.LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' Goes straight to the throwing UTF-8 load, whereas the ByRef overloads reach that same
        ''' method only through the four-argument wrapper.
        ''' </summary>
        Public Shared Function LoadFromFile(fileName As String) As CodeLRAAenderungAnlass
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As CodeLRAAenderungAnlass
            Dim fileStream As FileStream = Nothing
            Dim streamReader As StreamReader = Nothing
            Try
                fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                streamReader = New StreamReader(fileStream, encoding)
                Dim xmlString As String = streamReader.ReadToEnd
                streamReader.Close()
                fileStream.Close()

                Return Deserialize(xmlString)
            Finally

                ' The Finally block disposes the file stream first; the reader's Dispose then
                ' closes a stream that is already closed, which is allowed.
                If Not fileStream Is Nothing Then
                    fileStream.Dispose()
                End If

                If Not streamReader Is Nothing Then
                    streamReader.Dispose()
                End If

            End Try
        End Function
    End Class

    ''' <summary>
    ''' Binds its schema type like the classes above and repeats their helpers unchanged.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Kirche.Hintergrundinformation", _
                                  [Namespace]:="http://www.osci.de/xmeld30")> _
    Public Class CodeKircheHintergrundinformation
        Inherits Code


        Private Shared sSerializer As XmlSerializer

        Private Shared ReadOnly Property Serializer As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    ' Built through XmlSerializerFactory for this type only and kept in this
                    ' class's Shared field.
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeKircheHintergrundinformation))
                End If

                Return sSerializer
            End Get
        End Property

        Public Overridable Shadows Function Serialize(encoding As System.Text.Encoding) As String
            Dim streamReader As StreamReader = Nothing
            Dim memoryStream As MemoryStream = Nothing

            Try
                memoryStream = New MemoryStream()
                Dim xmlWriterSettings As New XmlWriterSettings With {.Encoding = encoding}
                Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
                ' Only members the serializer can see are written, here those inherited from Code,
                ' since this class adds none.
                Serializer.Serialize(xmlWriter, Me)
                memoryStream.Seek(0, SeekOrigin.Begin)
                streamReader = New StreamReader(memoryStream, encoding)
                Return streamReader.ReadToEnd()
            Finally

                If (Not (streamReader) Is Nothing) Then
                    streamReader.Dispose()
                End If

                If (Not (memoryStream) Is Nothing) Then
                    memoryStream.Dispose()
                End If

            End Try
        End Function

        Public Overridable Shadows Function Serialize() As String
            Return Me.Serialize(System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' The exception is returned instead of thrown, so a failed parse returns False with obj
        ''' left as Nothing, rather than throwing.
        ''' </summary>
        Public Shared Function Deserialize(input As String, ByRef obj As CodeKircheHintergrundinformation, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = CodeKircheHintergrundinformation.Deserialize(input)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Shared Function Deserialize(input As String, ByRef obj As CodeKircheHintergrundinformation) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        Public Shared Function Deserialize(input As String) As CodeKircheHintergrundinformation
            Dim stringReader As StringReader = Nothing

            Try
                stringReader = New StringReader(input)
                ' The XmlReader reads decoded characters, not bytes, so input built from a file
                ' must already have been decoded correctly.
                Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)), CodeKircheHintergrundinformation)
            Finally

                If (Not (stringReader) Is Nothing) Then
                    stringReader.Dispose()
                End If

            End Try
        End Function

        ''' <summary>
        ''' Suits callers that already hold an open stream; the encoding is taken from the bytes
        ''' rather than from a parameter.
        ''' </summary>
        Public Shared Function Deserialize(s As System.IO.Stream) As CodeKircheHintergrundinformation
            Return CType(Serializer.Deserialize(s), CodeKircheHintergrundinformation)
        End Function

        Public Overridable Shadows Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                Me.SaveToFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
            Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function

        Public Overridable Shadows Sub SaveToFile(fileName As String)
            Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' Serialization and file writing use one encoding, so the declaration inside the file
        ''' matches the bytes that follow the byte order mark.
        ''' </summary>
        Public Overridable Shadows Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)
            Dim streamWriter As StreamWriter = Nothing
            Try
                Dim xmlString As String = Me.Serialize(encoding)
                streamWriter = New StreamWriter(fileName, False, encoding)
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally

                If Not streamWriter Is Nothing Then
                    streamWriter.Dispose()
                End If

            End Try
        End Sub

        ''' <summary>
        ''' Any exception from opening, reading or parsing is caught here, so the caller sees only
        ''' False and the exception.
        ''' </summary>
        Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As CodeKircheHintergrundinformation, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = CodeKircheHintergrundinformation.LoadFromFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeKircheHintergrundinformation, ByRef exception As System.Exception) As Boolean
            Return CodeKircheHintergrundinformation.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeKircheHintergrundinformation) As Boolean
            Dim exception As System.Exception = Nothing
            Return CodeKircheHintergrundinformation.LoadFromFile(fileName, obj, exception)
        End Function

        Public Shared Function LoadFromFile(fileName As String) As CodeKircheHintergrundinformation
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Same read-then-parse sequence as the other classes: the file is read fully with the
        ''' given encoding, closed, then handed to Deserialize(String).
        ''' </summary>
        Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As CodeKircheHintergrundinformation
            Dim fileStream As FileStream = Nothing
            Dim streamReader As StreamReader = Nothing
            Try
                fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                streamReader = New StreamReader(fileStream, encoding)
                Dim xmlString As String = streamReader.ReadToEnd
                streamReader.Close()
                fileStream.Close()

                ' Reaching this line means the file was read completely; any exception raised from
                ' here on comes from parsing, not from file access.
                Return Deserialize(xmlString)
            Finally

                If Not fileStream Is Nothing Then
                    fileStream.Dispose()
                End If

                If Not streamReader Is Nothing Then
                    streamReader.Dispose()
                End If

            End Try
        End Function
    End Class


End Namespace
