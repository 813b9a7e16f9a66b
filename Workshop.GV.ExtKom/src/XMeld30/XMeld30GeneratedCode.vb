' Five XML code types from the xmeld30 schema namespace each carry the same set of helpers for
' turning an instance into XML text and back, either in memory or through a file. Every class
' keeps its own lazily built XmlSerializer in a shared field, and all of its Serialize,
' Deserialize, SaveToFile and LoadFromFile overloads go through that one serializer. Saving first
' calls Serialize and then writes the finished string to disk. Loading reads the whole file into a
' string and passes it to the string form of Deserialize. The Boolean overloads wrap the throwing
' ones, turning an exception into a False result plus a ByRef exception, and UTF-8 is used
' wherever the caller gives no encoding.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports System.ComponentModel
Imports System.IO
Imports System.Text

Namespace XMeld30

    ''' <summary>
    ''' Binds this class to the schema type name Code.Melderegisterauskunft.Zusatzinformation in the
    ''' xmeld30 namespace, so the serializer uses that name and namespace for it. Its data members
    ''' come from the inherited Code type; this class adds only the serialization helpers.
    ''' DebuggerStepThrough makes the debugger step over these members rather than into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Melderegisterauskunft.Zusatzinformation", [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class CodeMelderegisterauskunftZusatzinformation
        Inherits Code

        ''' <summary>
        ''' Stays Nothing until the Serializer property is first read. After that it holds the one
        ''' serializer used by every instance and by every Shared method of this class.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        ''' <summary>
        ''' Builds the serializer through XmlSerializerFactory on first use and returns the stored
        ''' one on later reads. The cost of generating it is therefore paid once per class, not once
        ''' per call.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (CodeMelderegisterauskunftZusatzinformation.sSerializer Is Nothing) Then
                    CodeMelderegisterauskunftZusatzinformation.sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeMelderegisterauskunftZusatzinformation))
                End If
                Return CodeMelderegisterauskunftZusatzinformation.sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Writes this instance as XML into a memory buffer with the given encoding, then decodes
        ''' those bytes back into a string with the same encoding. Because the writer settings carry
        ''' the encoding, the XML declaration at the top of the result names it. Nothing is written
        ''' outside memory.
        ''' </summary>
        Public Overridable Overloads Function Serialize(ByVal encoding As Encoding) As String
            Dim reader As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try
                ms = New MemoryStream
                Dim settings As XmlWriterSettings = New XmlWriterSettings
                settings.Encoding = encoding
                Dim writer As XmlWriter = XmlWriter.Create(ms, settings)

                CodeMelderegisterauskunftZusatzinformation.Serializer.Serialize(writer, Me)
                ' Rewinds to offset 0 so that ReadToEnd sees every byte the serializer wrote.
                ' Without the rewind the reader would start at the end of the buffer and return an
                ' empty string.
                ms.Seek(0, SeekOrigin.Begin)
                ' If the writer emitted a byte-order mark, the StreamReader recognises it and
                ' keeps it out of the returned text.
                reader = New StreamReader(ms, encoding)
                Return reader.ReadToEnd
            Finally
                ' The Finally block runs on success and on failure. Either variable may still be
                ' Nothing if the exception came before it was assigned, which is why each one is
                ' tested before Dispose.
                If (Not (reader) Is Nothing) Then
                    reader.Dispose()
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Shorthand for Serialize with UTF-8.
        ''' </summary>
        Public Overridable Overloads Function Serialize() As String
            Return Me.Serialize(Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Non-throwing parse. The method clears obj and exception first, so a failure returns
        ''' False with obj Nothing and the caught exception set, and a success returns True with the
        ''' parsed object and exception Nothing.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeMelderegisterauskunftZusatzinformation, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Same as the three-argument overload, but the exception is discarded, so the caller
        ''' learns only success or failure.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeMelderegisterauskunftZusatzinformation) As Boolean
            Dim exception As System.Exception = Nothing
            Return CodeMelderegisterauskunftZusatzinformation.Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Parses XML text into a new instance. Malformed XML, or content the serializer rejects,
        ''' raises an exception from XmlSerializer.Deserialize. The CType turns the Object that
        ''' Deserialize returns into this class.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String) As CodeMelderegisterauskunftZusatzinformation
            Dim stringReader As StringReader = Nothing
            Try
                ' A Nothing input makes the StringReader constructor throw before any parsing
                ' starts.
                stringReader = New StringReader(input)
                Return CType(CodeMelderegisterauskunftZusatzinformation.Serializer.Deserialize(XmlReader.Create(stringReader)), CodeMelderegisterauskunftZusatzinformation)
            Finally
                If (Not (stringReader) Is Nothing) Then
                    stringReader.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Parses from the caller's stream, starting at its current position. This method does not
        ''' dispose the stream, so closing it stays with the caller.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeMelderegisterauskunftZusatzinformation
            Return CType(CodeMelderegisterauskunftZusatzinformation.Serializer.Deserialize(s), CodeMelderegisterauskunftZusatzinformation)
        End Function

        ''' <summary>
        ''' Wraps the throwing save. Any error from serializing, opening or writing the file is
        ''' caught, handed back through exception, and reported as False.
        ''' </summary>
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef exception As Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch e As Exception
                exception = e
                Return False
            End Try
        End Function

        ''' <summary>
        ''' UTF-8 shorthand for the exception-reporting save.
        ''' </summary>
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
            Return SaveToFile(fileName, Encoding.UTF8, exception)
        End Function

        ''' <summary>
        ''' UTF-8 shorthand that lets any error propagate to the caller.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' The whole XML string is built before the file is opened, so a serialization failure
        ''' throws while an existing file is still untouched. The file is then opened with append
        ''' set to False, which replaces any earlier content.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As Encoding)
            Dim streamWriter As StreamWriter = Nothing
            Try
                Dim xmlString As String = Serialize(encoding)
                streamWriter = New StreamWriter(fileName, False, encoding)
                ' WriteLine adds one line break after the document, which the XML reader accepts
                ' as trailing whitespace when the file is loaded back. Because the StreamWriter
                ' uses the same encoding the declaration names, the file's bytes match its
                ' declared encoding.
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                If (Not (streamWriter) Is Nothing) Then
                    streamWriter.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Non-throwing load. A missing file, a read error or bad XML leaves obj Nothing, stores
        ''' the exception and returns False.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef obj As CodeMelderegisterauskunftZusatzinformation, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch e As Exception
                exception = e
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Loads as UTF-8 and still reports the exception.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeMelderegisterauskunftZusatzinformation, ByRef exception As Exception) As Boolean
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        ''' <summary>
        ''' Loads as UTF-8 and reports only True or False, dropping the exception.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeMelderegisterauskunftZusatzinformation) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' Throwing load that assumes UTF-8.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeMelderegisterauskunftZusatzinformation
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Reads the entire file as text and closes it before parsing the string with Deserialize.
        ''' File handles are therefore already released when a parse error is thrown.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding) As CodeMelderegisterauskunftZusatzinformation
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                ' FileMode.Open requires the file to exist and throws if it does not. The access
                ' is read-only.
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                ' The given encoding applies unless the file begins with a byte-order mark, which
                ' the StreamReader detects and follows. For example, a file saved with
                ' Encoding.UTF8 carries such a mark and is read as UTF-8 even if another encoding
                ' is passed here.
                sr = New StreamReader(file, encoding)
                Dim xmlString As String = sr.ReadToEnd
                sr.Close()
                file.Close()
                Return CodeMelderegisterauskunftZusatzinformation.Deserialize(xmlString)
            Finally
                ' These disposals cover the paths where ReadToEnd or an explicit Close threw
                ' before both closes had run.
                If (Not (file) Is Nothing) Then
                    file.Dispose()
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Binds this class to the schema type name Code.Melderegisterauskunft.Optionen in the xmeld30
    ''' namespace. It has the same helper set as the Zusatzinformation class above, but with its own
    ''' serializer instance.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Melderegisterauskunft.Optionen", [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class CodeMelderegisterauskunftOptionen
        Inherits Code

        ''' <summary>
        ''' Cache for this class's serializer. It is separate from the other classes' caches because
        ''' each serializer is built for exactly one type.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        ''' <summary>
        ''' Lazily creates the serializer for CodeMelderegisterauskunftOptionen on first access and
        ''' reuses it afterwards.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (CodeMelderegisterauskunftOptionen.sSerializer Is Nothing) Then
                    CodeMelderegisterauskunftOptionen.sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeMelderegisterauskunftOptionen))
                End If
                Return CodeMelderegisterauskunftOptionen.sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Serializes into a MemoryStream under the given encoding and reads the bytes back as text
        ''' with that same encoding.
        ''' </summary>
        Public Overridable Overloads Function Serialize(ByVal encoding As Encoding) As String
            Dim reader As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try
                ms = New MemoryStream
                Dim settings As XmlWriterSettings = New XmlWriterSettings
                settings.Encoding = encoding
                Dim writer As XmlWriter = XmlWriter.Create(ms, settings)

                CodeMelderegisterauskunftOptionen.Serializer.Serialize(writer, Me)
                ' The buffer position sits at the end after writing, so it must return to 0 before
                ' reading.
                ms.Seek(0, SeekOrigin.Begin)
                reader = New StreamReader(ms, encoding)
                Return reader.ReadToEnd
            Finally
                If (Not (reader) Is Nothing) Then
                    reader.Dispose()
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose()
                End If
            End Try
        End Function

        Public Overridable Overloads Function Serialize() As String
            Return Me.Serialize(Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Returns False instead of throwing. obj is reset to Nothing first, so a failed parse
        ''' never leaves an earlier value in the caller's variable.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeMelderegisterauskunftOptionen, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeMelderegisterauskunftOptionen) As Boolean
            Dim exception As System.Exception = Nothing
            Return CodeMelderegisterauskunftOptionen.Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Wraps the text in a StringReader and an XmlReader. A Nothing input or invalid XML
        ''' throws; the StringReader is disposed in either case.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String) As CodeMelderegisterauskunftOptionen
            Dim stringReader As StringReader = Nothing
            Try
                stringReader = New StringReader(input)
                Return CType(CodeMelderegisterauskunftOptionen.Serializer.Deserialize(XmlReader.Create(stringReader)), CodeMelderegisterauskunftOptionen)
            Finally
                If (Not (stringReader) Is Nothing) Then
                    stringReader.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' The serializer reads from wherever the stream currently stands, and the stream is not
        ''' disposed here.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeMelderegisterauskunftOptionen
            Return CType(CodeMelderegisterauskunftOptionen.Serializer.Deserialize(s), CodeMelderegisterauskunftOptionen)
        End Function

        ''' <summary>
        ''' Catches every exception from the save and returns it through the ByRef parameter, with
        ''' False as the result.
        ''' </summary>
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef exception As Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch e As Exception
                exception = e
                Return False
            End Try
        End Function

        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
            Return SaveToFile(fileName, Encoding.UTF8, exception)
        End Function

        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' Serializes before opening the file, so an error while building the XML leaves any
        ''' existing file as it was. The StreamWriter then overwrites the file, and WriteLine adds a
        ''' trailing line break.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As Encoding)
            Dim streamWriter As StreamWriter = Nothing
            Try
                Dim xmlString As String = Serialize(encoding)
                streamWriter = New StreamWriter(fileName, False, encoding)
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                If (Not (streamWriter) Is Nothing) Then
                    streamWriter.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' On any failure, obj stays Nothing and the exception is returned through the ByRef
        ''' parameter.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef obj As CodeMelderegisterauskunftOptionen, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch e As Exception
                exception = e
                Return False
            End Try
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeMelderegisterauskunftOptionen, ByRef exception As Exception) As Boolean
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeMelderegisterauskunftOptionen) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeMelderegisterauskunftOptionen
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Loads the whole file into a string, closes the handles, then delegates the parsing to
        ''' Deserialize.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding) As CodeMelderegisterauskunftOptionen
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                ' Throws if the file does not exist, because FileMode.Open never creates one.
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                ' A byte-order mark at the start of the file overrides the encoding passed in.
                sr = New StreamReader(file, encoding)
                Dim xmlString As String = sr.ReadToEnd
                sr.Close()
                file.Close()
                Return CodeMelderegisterauskunftOptionen.Deserialize(xmlString)
            Finally
                If (Not (file) Is Nothing) Then
                    file.Dispose()
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Binds this class to the schema type name Code.Melderegisterauskunft.Nichterstellung.Grund in
    ''' the xmeld30 namespace, with the same serialization helpers as the classes above.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Melderegisterauskunft.Nichterstellung.Grund", [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class CodeMelderegisterauskunftNichterstellungGrund
        Inherits Code

        ''' <summary>
        ''' Per-class serializer cache, filled on first use by the property below.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (CodeMelderegisterauskunftNichterstellungGrund.sSerializer Is Nothing) Then
                    CodeMelderegisterauskunftNichterstellungGrund.sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeMelderegisterauskunftNichterstellungGrund))
                End If
                Return CodeMelderegisterauskunftNichterstellungGrund.sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Encodes this object as XML bytes with the given encoding and returns them decoded as a
        ''' string with that same encoding, so the declaration and the decoding agree.
        ''' </summary>
        Public Overridable Overloads Function Serialize(ByVal encoding As Encoding) As String
            Dim reader As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try
                ms = New MemoryStream
                Dim settings As XmlWriterSettings = New XmlWriterSettings
                settings.Encoding = encoding
                Dim writer As XmlWriter = XmlWriter.Create(ms, settings)

                CodeMelderegisterauskunftNichterstellungGrund.Serializer.Serialize(writer, Me)
                ' Rewinding is required; reading from the write position would yield an empty
                ' string.
                ms.Seek(0, SeekOrigin.Begin)
                reader = New StreamReader(ms, encoding)
                Return reader.ReadToEnd
            Finally
                If (Not (reader) Is Nothing) Then
                    reader.Dispose()
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose()
                End If
            End Try
        End Function

        Public Overridable Overloads Function Serialize() As String
            Return Me.Serialize(Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Try-style wrapper. True means obj holds the parsed value; False means obj is Nothing and
        ''' exception holds the cause.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeMelderegisterauskunftNichterstellungGrund, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeMelderegisterauskunftNichterstellungGrund) As Boolean
            Dim exception As System.Exception = Nothing
            Return CodeMelderegisterauskunftNichterstellungGrund.Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Any parse failure propagates to the caller, and the StringReader is still disposed by
        ''' the Finally block.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String) As CodeMelderegisterauskunftNichterstellungGrund
            Dim stringReader As StringReader = Nothing
            Try
                stringReader = New StringReader(input)
                Return CType(CodeMelderegisterauskunftNichterstellungGrund.Serializer.Deserialize(XmlReader.Create(stringReader)), CodeMelderegisterauskunftNichterstellungGrund)
            Finally
                If (Not (stringReader) Is Nothing) Then
                    stringReader.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Stream-based parse. The caller owns the stream and must position it and close it.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeMelderegisterauskunftNichterstellungGrund
            Return CType(CodeMelderegisterauskunftNichterstellungGrund.Serializer.Deserialize(s), CodeMelderegisterauskunftNichterstellungGrund)
        End Function

        ''' <summary>
        ''' Turns any exception from the throwing save into a False result.
        ''' </summary>
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef exception As Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch e As Exception
                exception = e
                Return False
            End Try
        End Function

        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
            Return SaveToFile(fileName, Encoding.UTF8, exception)
        End Function

        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' Builds the full XML text first, then replaces the file's contents with it, followed by a
        ''' line break.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As Encoding)
            Dim streamWriter As StreamWriter = Nothing
            Try
                Dim xmlString As String = Serialize(encoding)
                streamWriter = New StreamWriter(fileName, False, encoding)
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                If (Not (streamWriter) Is Nothing) Then
                    streamWriter.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Reports failure through False and exception, with obj left as Nothing.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef obj As CodeMelderegisterauskunftNichterstellungGrund, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch e As Exception
                exception = e
                Return False
            End Try
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeMelderegisterauskunftNichterstellungGrund, ByRef exception As Exception) As Boolean
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeMelderegisterauskunftNichterstellungGrund) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeMelderegisterauskunftNichterstellungGrund
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' The file is closed before the text is parsed, so a parse error is raised after the file
        ''' has been released.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding) As CodeMelderegisterauskunftNichterstellungGrund
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                ' Opening a file that does not exist throws here, and the error reaches the caller
                ' unchanged.
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file, encoding)
                Dim xmlString As String = sr.ReadToEnd
                sr.Close()
                file.Close()
                Return CodeMelderegisterauskunftNichterstellungGrund.Deserialize(xmlString)
            Finally
                If (Not (file) Is Nothing) Then
                    file.Dispose()
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Binds this class to the schema type name Code.Melderegisterauskunft.Ergebnisstatus in the
    ''' xmeld30 namespace. The helper methods follow the same pattern as the earlier classes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Melderegisterauskunft.Ergebnisstatus", [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class CodeMelderegisterauskunftErgebnisstatus
        Inherits Code

        ''' <summary>
        ''' Holds the lazily built serializer for this type only.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (CodeMelderegisterauskunftErgebnisstatus.sSerializer Is Nothing) Then
                    CodeMelderegisterauskunftErgebnisstatus.sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeMelderegisterauskunftErgebnisstatus))
                End If
                Return CodeMelderegisterauskunftErgebnisstatus.sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Round-trips this object through an in-memory XML writer and reader that share the
        ''' caller's encoding.
        ''' </summary>
        Public Overridable Overloads Function Serialize(ByVal encoding As Encoding) As String
            Dim reader As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try
                ms = New MemoryStream
                Dim settings As XmlWriterSettings = New XmlWriterSettings
                settings.Encoding = encoding
                Dim writer As XmlWriter = XmlWriter.Create(ms, settings)

                CodeMelderegisterauskunftErgebnisstatus.Serializer.Serialize(writer, Me)
                ' Seeks back to the start so that the whole serialized output is read.
                ms.Seek(0, SeekOrigin.Begin)
                reader = New StreamReader(ms, encoding)
                Return reader.ReadToEnd
            Finally
                If (Not (reader) Is Nothing) Then
                    reader.Dispose()
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose()
                End If
            End Try
        End Function

        Public Overridable Overloads Function Serialize() As String
            Return Me.Serialize(Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Non-throwing parse. It resets both ByRef outputs before trying, so a failure shows as
        ''' False with obj Nothing.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeMelderegisterauskunftErgebnisstatus, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeMelderegisterauskunftErgebnisstatus) As Boolean
            Dim exception As System.Exception = Nothing
            Return CodeMelderegisterauskunftErgebnisstatus.Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Text-based parse. Invalid XML or a Nothing input raises an exception, and the
        ''' StringReader is disposed either way.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String) As CodeMelderegisterauskunftErgebnisstatus
            Dim stringReader As StringReader = Nothing
            Try
                stringReader = New StringReader(input)
                Return CType(CodeMelderegisterauskunftErgebnisstatus.Serializer.Deserialize(XmlReader.Create(stringReader)), CodeMelderegisterauskunftErgebnisstatus)
            Finally
                If (Not (stringReader) Is Nothing) Then
                    stringReader.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Reads XML straight from the given stream without disposing it.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeMelderegisterauskunftErgebnisstatus
            Return CType(CodeMelderegisterauskunftErgebnisstatus.Serializer.Deserialize(s), CodeMelderegisterauskunftErgebnisstatus)
        End Function

        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef exception As Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch e As Exception
                exception = e
                Return False
            End Try
        End Function

        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
            Return SaveToFile(fileName, Encoding.UTF8, exception)
        End Function

        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' The XML is produced before the file is touched; the file is then overwritten and the
        ''' text is written as a single line.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As Encoding)
            Dim streamWriter As StreamWriter = Nothing
            Try
                Dim xmlString As String = Serialize(encoding)
                streamWriter = New StreamWriter(fileName, False, encoding)
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                If (Not (streamWriter) Is Nothing) Then
                    streamWriter.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Wraps the throwing load. Errors become False plus the captured exception, with obj
        ''' Nothing.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef obj As CodeMelderegisterauskunftErgebnisstatus, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch e As Exception
                exception = e
                Return False
            End Try
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeMelderegisterauskunftErgebnisstatus, ByRef exception As Exception) As Boolean
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeMelderegisterauskunftErgebnisstatus) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeMelderegisterauskunftErgebnisstatus
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Reads the file fully as text under the given encoding, or under the encoding of its
        ''' byte-order mark, then parses the string.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding) As CodeMelderegisterauskunftErgebnisstatus
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file, encoding)
                Dim xmlString As String = sr.ReadToEnd
                sr.Close()
                file.Close()
                Return CodeMelderegisterauskunftErgebnisstatus.Deserialize(xmlString)
            Finally
                If (Not (file) Is Nothing) Then
                    file.Dispose()
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Binds this class to the schema type name Code.Melderegister.Abweichung in the xmeld30
    ''' namespace. It carries the same save, load and conversion helpers as the four classes above.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Melderegister.Abweichung", [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class CodeMelderegisterAbweichung
        Inherits Code

        ''' <summary>
        ''' Nothing until first use; afterwards it holds the serializer shared by every call on this
        ''' class.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (CodeMelderegisterAbweichung.sSerializer Is Nothing) Then
                    CodeMelderegisterAbweichung.sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeMelderegisterAbweichung))
                End If
                Return CodeMelderegisterAbweichung.sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Produces the XML text of this object via a MemoryStream, using one encoding for both
        ''' writing and reading so the text matches its declaration.
        ''' </summary>
        Public Overridable Overloads Function Serialize(ByVal encoding As Encoding) As String
            Dim reader As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try
                ms = New MemoryStream
                Dim settings As XmlWriterSettings = New XmlWriterSettings
                settings.Encoding = encoding
                Dim writer As XmlWriter = XmlWriter.Create(ms, settings)

                CodeMelderegisterAbweichung.Serializer.Serialize(writer, Me)
                ' Without this rewind, ReadToEnd would start after the last written byte and
                ' return nothing.
                ms.Seek(0, SeekOrigin.Begin)
                reader = New StreamReader(ms, encoding)
                Return reader.ReadToEnd
            Finally
                If (Not (reader) Is Nothing) Then
                    reader.Dispose()
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose()
                End If
            End Try
        End Function

        Public Overridable Overloads Function Serialize() As String
            Return Me.Serialize(Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Sets obj and exception to Nothing before parsing, so the caller sees a defined state on
        ''' both success and failure.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeMelderegisterAbweichung, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeMelderegisterAbweichung) As Boolean
            Dim exception As System.Exception = Nothing
            Return CodeMelderegisterAbweichung.Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Parses a string. Malformed content throws from the serializer, and the reader is
        ''' disposed in Finally.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String) As CodeMelderegisterAbweichung
            Dim stringReader As StringReader = Nothing
            Try
                stringReader = New StringReader(input)
                Return CType(CodeMelderegisterAbweichung.Serializer.Deserialize(XmlReader.Create(stringReader)), CodeMelderegisterAbweichung)
            Finally
                If (Not (stringReader) Is Nothing) Then
                    stringReader.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Deserializes from the caller's stream at its current position and leaves disposing to
        ''' the caller.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeMelderegisterAbweichung
            Return CType(CodeMelderegisterAbweichung.Serializer.Deserialize(s), CodeMelderegisterAbweichung)
        End Function

        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef exception As Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch e As Exception
                exception = e
                Return False
            End Try
        End Function

        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
            Return SaveToFile(fileName, Encoding.UTF8, exception)
        End Function

        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' Serializes first, so an XML error never truncates the target file. The StreamWriter
        ''' opened without append then replaces the old content.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As Encoding)
            Dim streamWriter As StreamWriter = Nothing
            Try
                Dim xmlString As String = Serialize(encoding)
                streamWriter = New StreamWriter(fileName, False, encoding)
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                If (Not (streamWriter) Is Nothing) Then
                    streamWriter.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Any error from opening, reading or parsing yields False, the captured exception and obj
        ''' Nothing.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef obj As CodeMelderegisterAbweichung, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch e As Exception
                exception = e
                Return False
            End Try
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeMelderegisterAbweichung, ByRef exception As Exception) As Boolean
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeMelderegisterAbweichung) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeMelderegisterAbweichung
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Reads all text from the file under the given encoding, closes it, and only then parses,
        ''' so no handle stays open during parsing.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding) As CodeMelderegisterAbweichung
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                ' The file must already exist; FileMode.Open throws otherwise.
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file, encoding)
                Dim xmlString As String = sr.ReadToEnd
                sr.Close()
                file.Close()
                Return CodeMelderegisterAbweichung.Deserialize(xmlString)
            Finally
                If (Not (file) Is Nothing) Then
                    file.Dispose()
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
    End Class
End Namespace
