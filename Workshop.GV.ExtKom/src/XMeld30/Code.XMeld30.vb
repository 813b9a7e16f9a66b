' Five classes each tie one XML schema code type from the xmeld30 namespace to a .NET class
' derived from Code, and each gives it the same set of XML round-trip helpers. Each class builds
' its own XmlSerializer on first use, keeps it in a shared field, and uses it for every conversion
' to or from XML. When saving, SaveToFile calls the overridable Serialize, which renders the
' object into memory and decodes it back to a string before the file is opened. When loading,
' LoadFromFile reads the file as text and hands it to the string form of Deserialize. The Boolean
' overloads wrap the throwing ones, so callers get False and the caught exception instead of a
' throw.
Option Explicit On
Option Strict On
Imports System.IO
Imports System.Xml.Serialization
Imports System.Text
Imports System.Xml


Namespace XMeld30

    ''' <summary>
    ''' Maps this class to the schema type Code.Partnerschaftsinformation in the xmeld30 target
    ''' namespace, which is the type name the serializer reads and writes for it.
    ''' DebuggerStepThrough makes the debugger step over these members instead of into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Partnerschaftsinformation", Namespace:="http://www.osci.de/xmeld30")> _
    Public Class CodePartnerschaftsinformation
        Inherits Code

        ''' <summary>
        ''' Holds this class's serializer. It stays Nothing until the Serializer property is first
        ''' read. It is separate from the same-named fields in the other classes because each of
        ''' those is built for a different type.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        ''' <summary>
        ''' Creates the serializer on the first read and returns the same instance afterwards, so
        ''' later calls skip the construction. Every Serialize and Deserialize overload in this
        ''' class goes through here.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    ' The factory receives this exact type, so the serializer expects an instance
                    ' of this class as the document root.
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodePartnerschaftsinformation))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Produces the XML as a string in three steps. The serializer writes bytes in the given
        ''' encoding into a memory stream. The stream is rewound. A StreamReader then decodes the
        ''' same bytes back into text. The XML declaration names the chosen encoding even though the
        ''' result is a .NET string, and SaveToFile depends on this by writing the text with that
        ''' same encoding.
        ''' </summary>
        Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
            Dim reader As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try
                ms = New MemoryStream()
                Dim xmlWriterSettings As New XmlWriterSettings()
                ' The writer encodes with this, and the declaration at the top of the output names
                ' it too.
                xmlWriterSettings.Encoding = encoding
                Dim xmlWriter As XmlWriter = XmlWriter.Create(ms, xmlWriterSettings)
                Serializer.Serialize(xmlWriter, Me)
                ' The rewind is required. After writing, the position is at the end of the data.
                ' For example, with 120 bytes written it sits at 120, and ReadToEnd would return
                ' an empty string without the Seek.
                ms.Seek(0, SeekOrigin.Begin)
                ' Decodes with the encoding that produced the bytes. The byte order mark that
                ' XmlWriter emits for Encoding.UTF8 is consumed by StreamReader, so it does not
                ' appear in the returned string.
                reader = New StreamReader(ms, encoding)
                Return reader.ReadToEnd()
            Finally
                ' Disposing the reader also disposes ms. The later Dispose on ms is then repeated
                ' but harmless. It is still needed for the case where serialization threw before
                ' the reader existed.
                If Not reader Is Nothing Then
                    reader.Dispose()
                End If
                If Not ms Is Nothing Then
                    ms.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' UTF-8 is the default for every overload in this class that takes no encoding.
        ''' </summary>
        Overridable Overloads Function Serialize() As String
            Return Serialize(System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Non-throwing parse. It clears obj and exception first, so a failure leaves obj as
        ''' Nothing with the cause in exception, and a success leaves exception as Nothing. For
        ''' example, input Nothing makes the StringReader constructor throw ArgumentNullException,
        ''' which is stored in exception, and the method returns False.
        ''' </summary>
        Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodePartnerschaftsinformation, ByRef exception As System.Exception) As Boolean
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
        ''' Behaves like the three-argument form but discards the exception, so the caller sees only
        ''' the Boolean and obj.
        ''' </summary>
        Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodePartnerschaftsinformation) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Parses XML that is already a .NET string. Because the text is already decoded, the
        ''' encoding named in its declaration plays no part in reading it. Malformed XML, or a root
        ''' the serializer does not expect, makes the serializer throw InvalidOperationException to
        ''' the caller.
        ''' </summary>
        Overloads Shared Function Deserialize(ByVal input As String) As CodePartnerschaftsinformation
            Dim sr As StringReader = Nothing
            Try
                ' If input is Nothing, this constructor throws before sr is assigned, so the
                ' Finally skips the Dispose.
                sr = New StringReader(input)
                Return CType(Serializer.Deserialize(XmlReader.Create(sr)), CodePartnerschaftsinformation)
            Finally
                If Not sr Is Nothing Then
                    sr.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Reads from a stream owned by the caller, starting at its current position. The stream is
        ''' neither rewound nor closed here. Unlike the string overload, the serializer works out
        ''' the encoding from the bytes themselves.
        ''' </summary>
        Overloads Shared Function Deserialize(ByVal s As Stream) As CodePartnerschaftsinformation
            Return CType(Serializer.Deserialize(s), CodePartnerschaftsinformation)
        End Function

        ''' <summary>
        ''' Non-throwing save. Any exception from serializing, opening or writing is caught,
        ''' returned through exception, and signalled by a False result.
        ''' </summary>
        Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch e As System.Exception
                exception = e
                Return False
            End Try
        End Function

        ''' <summary>
        ''' UTF-8 form of the Boolean save, passing the exception output through unchanged.
        ''' </summary>
        Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function

        ''' <summary>
        ''' Throwing save in UTF-8. Errors propagate to the caller.
        ''' </summary>
        Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' Builds the XML before opening the file, so a serialization failure leaves any existing
        ''' file untouched. Because Serialize is overridable, a subclass override changes what is
        ''' written here.
        ''' </summary>
        Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As StreamWriter = Nothing
            Try
                Dim xml As String = Serialize(encoding)
                ' Append False creates the file or truncates an existing one. The writer emits its
                ' own byte order mark for encodings that have one. Since the string from Serialize
                ' carries none, the file ends up with exactly one mark.
                sw = New StreamWriter(fileName, False, encoding)
                ' WriteLine adds a line break after the closing tag, so the file holds the
                ' Serialize output plus one newline.
                sw.WriteLine(xml)
                ' Close flushes the buffered text to disk. The Dispose in the Finally then does
                ' nothing more on this path, but it still releases the file if WriteLine threw.
                sw.Close()
            Finally
                If Not sw Is Nothing Then
                    sw.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Non-throwing load with an explicit encoding. For example, a missing file makes the
        ''' FileStream constructor throw FileNotFoundException, so the method returns False with obj
        ''' as Nothing and that exception in the exception output.
        ''' </summary>
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodePartnerschaftsinformation, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch e As System.Exception
                exception = e
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Defaults the encoding to UTF-8 and keeps the exception output.
        ''' </summary>
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodePartnerschaftsinformation, ByRef exception As System.Exception) As Boolean
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        ''' <summary>
        ''' Boolean load that drops the exception, so the caller learns only whether it worked and
        ''' gets the object.
        ''' </summary>
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodePartnerschaftsinformation) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' Throwing load in UTF-8.
        ''' </summary>
        Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodePartnerschaftsinformation
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Reads the whole file into a string with the given encoding, closes the file, then parses
        ''' the string through Deserialize. As a result, the file is not held open during parsing,
        ''' and a parse error is raised only after the file handle is released.
        ''' </summary>
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodePartnerschaftsinformation
            Dim fs As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                ' FileMode.Open requires the file to exist already. FileAccess.Read opens it
                ' read-only.
                fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                ' If StreamReader finds a byte order mark at the start of the file, that mark
                ' decides the decoding. Otherwise the given encoding is used.
                sr = New StreamReader(fs, encoding)
                Dim xml As String = sr.ReadToEnd()
                ' Closing before the parse frees the file early. The disposals in the Finally
                ' repeat this without effect and cover the paths where reading threw.
                sr.Close()
                fs.Close()
                Return Deserialize(xml)
            Finally
                If Not fs Is Nothing Then
                    fs.Dispose()
                End If
                If Not sr Is Nothing Then
                    sr.Dispose()
                End If
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Maps this class to the schema type Code.Partnerdaten.Anlass.der.Fortschreibung. Its members
    ''' mirror those of CodePartnerschaftsinformation, but they use this class's own serializer and
    ''' return this type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Partnerdaten.Anlass.der.Fortschreibung", Namespace:="http://www.osci.de/xmeld30")> _
    Public Class CodePartnerdatenAnlassderFortschreibung
        Inherits Code

        ''' <summary>
        ''' This cache belongs to this class alone. Filling the cache in another class does not fill
        ''' this one.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        ''' <summary>
        ''' The serializer is built from this class's type the first time any member here serializes
        ''' or parses.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodePartnerdatenAnlassderFortschreibung))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Example: with Encoding.Unicode the serializer writes UTF-16 bytes and a declaration
        ''' naming utf-16. The StreamReader then decodes those bytes with the same encoding, so the
        ''' returned string holds the same characters as with UTF-8; only the declaration differs.
        ''' </summary>
        Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
            Dim reader As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try
                ms = New MemoryStream()
                Dim xmlWriterSettings As New XmlWriterSettings()
                xmlWriterSettings.Encoding = encoding
                Dim xmlWriter As XmlWriter = XmlWriter.Create(ms, xmlWriterSettings)
                Serializer.Serialize(xmlWriter, Me)
                ' Without returning to position 0, the reader would start after the last written
                ' byte and return an empty string.
                ms.Seek(0, SeekOrigin.Begin)
                reader = New StreamReader(ms, encoding)
                Return reader.ReadToEnd()
            Finally
                ' This reader owns the memory stream, so disposing it first also closes ms. The
                ' second check only matters when the reader was never created.
                If Not reader Is Nothing Then
                    reader.Dispose()
                End If
                If Not ms Is Nothing Then
                    ms.Dispose()
                End If
            End Try
        End Function

        Overridable Overloads Function Serialize() As String
            Return Serialize(System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' obj is reset before parsing, so a variable passed in with an old value comes back as
        ''' Nothing when parsing fails.
        ''' </summary>
        Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodePartnerdatenAnlassderFortschreibung, ByRef exception As System.Exception) As Boolean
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

        Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodePartnerdatenAnlassderFortschreibung) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' An empty string is still handed to the serializer, which throws because there is no root
        ''' element. Only the Boolean overloads turn that into False.
        ''' </summary>
        Overloads Shared Function Deserialize(ByVal input As String) As CodePartnerdatenAnlassderFortschreibung
            Dim sr As StringReader = Nothing
            Try
                sr = New StringReader(input)
                Return CType(Serializer.Deserialize(XmlReader.Create(sr)), CodePartnerdatenAnlassderFortschreibung)
            Finally
                If Not sr Is Nothing Then
                    sr.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Positioning and closing the stream are left to the caller. For example, a MemoryStream
        ''' that was just written must be rewound before it is passed here.
        ''' </summary>
        Overloads Shared Function Deserialize(ByVal s As Stream) As CodePartnerdatenAnlassderFortschreibung
            Return CType(Serializer.Deserialize(s), CodePartnerdatenAnlassderFortschreibung)
        End Function

        Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch e As System.Exception
                exception = e
                Return False
            End Try
        End Function

        Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function

        Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' Serialize runs before the StreamWriter is created, so an exception there occurs before
        ''' the target file is touched.
        ''' </summary>
        Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As StreamWriter = Nothing
            Try
                Dim xml As String = Serialize(encoding)
                ' With append False and an existing file of 500 bytes, the old content is
                ' discarded and the file holds only the new XML and its trailing line break.
                sw = New StreamWriter(fileName, False, encoding)
                sw.WriteLine(xml)
                sw.Close()
            Finally
                If Not sw Is Nothing Then
                    sw.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Both outputs are assigned before the Try, so they have defined values whether the inner
        ''' load succeeds or throws.
        ''' </summary>
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodePartnerdatenAnlassderFortschreibung, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch e As System.Exception
                exception = e
                Return False
            End Try
        End Function

        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodePartnerdatenAnlassderFortschreibung, ByRef exception As System.Exception) As Boolean
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodePartnerdatenAnlassderFortschreibung) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodePartnerdatenAnlassderFortschreibung
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Same read-then-parse order as the other classes. The file is read fully into memory
        ''' first, so its whole content is held as a string while Deserialize runs.
        ''' </summary>
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodePartnerdatenAnlassderFortschreibung
            Dim fs As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(fs, encoding)
                Dim xml As String = sr.ReadToEnd()
                sr.Close()
                ' fs is closed after sr. Closing sr already closed fs, so this repeats the close
                ' without effect.
                fs.Close()
                Return Deserialize(xml)
            Finally
                If Not fs Is Nothing Then
                    fs.Dispose()
                End If
                If Not sr Is Nothing Then
                    sr.Dispose()
                End If
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Maps this class to the schema type Code.Onlinedienste.Nichterstellung.Grund. Each method
    ''' here matches the others in behaviour and differs only in the type it serializes and returns.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Onlinedienste.Nichterstellung.Grund", Namespace:="http://www.osci.de/xmeld30")> _
    Public Class CodeOnlinediensteNichterstellungGrund
        Inherits Code

        ''' <summary>
        ''' Nothing until first use. Afterwards it holds the one serializer that all members of this
        ''' class share.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        ''' <summary>
        ''' Lazily creates the serializer for this class's type and keeps it for every later call.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeOnlinediensteNichterstellungGrund))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Because the serializer writes into a memory stream, nothing touches disk here. The
        ''' memory stream is discarded once the string has been read back.
        ''' </summary>
        Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
            Dim reader As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try
                ms = New MemoryStream()
                Dim xmlWriterSettings As New XmlWriterSettings()
                xmlWriterSettings.Encoding = encoding
                Dim xmlWriter As XmlWriter = XmlWriter.Create(ms, xmlWriterSettings)
                Serializer.Serialize(xmlWriter, Me)
                ' After Serialize returns, the stream position equals the byte count written.
                ' Seeking to the beginning lets the reader see all of it.
                ms.Seek(0, SeekOrigin.Begin)
                reader = New StreamReader(ms, encoding)
                Return reader.ReadToEnd()
            Finally
                If Not reader Is Nothing Then
                    reader.Dispose()
                End If
                If Not ms Is Nothing Then
                    ms.Dispose()
                End If
            End Try
        End Function

        Overridable Overloads Function Serialize() As String
            Return Serialize(System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Returns True only when Deserialize completes. Any exception, not just XML errors, is
        ''' captured rather than rethrown.
        ''' </summary>
        Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeOnlinediensteNichterstellungGrund, ByRef exception As System.Exception) As Boolean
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

        Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeOnlinediensteNichterstellungGrund) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' The XmlReader reads characters from the StringReader, so the string's content must be
        ''' the complete document, starting with the declaration or the root element.
        ''' </summary>
        Overloads Shared Function Deserialize(ByVal input As String) As CodeOnlinediensteNichterstellungGrund
            Dim sr As StringReader = Nothing
            Try
                sr = New StringReader(input)
                Return CType(Serializer.Deserialize(XmlReader.Create(sr)), CodeOnlinediensteNichterstellungGrund)
            Finally
                If Not sr Is Nothing Then
                    sr.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Passes the stream straight to the serializer. Exceptions are not caught here, and the
        ''' stream stays open afterwards.
        ''' </summary>
        Overloads Shared Function Deserialize(ByVal s As Stream) As CodeOnlinediensteNichterstellungGrund
            Return CType(Serializer.Deserialize(s), CodeOnlinediensteNichterstellungGrund)
        End Function

        Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch e As System.Exception
                exception = e
                Return False
            End Try
        End Function

        Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function

        Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' The encoding used for the declaration in the XML text and the encoding the StreamWriter
        ''' uses to write it are the same object, so the declaration matches the bytes on disk.
        ''' </summary>
        Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As StreamWriter = Nothing
            Try
                Dim xml As String = Serialize(encoding)
                sw = New StreamWriter(fileName, False, encoding)
                sw.WriteLine(xml)
                sw.Close()
            Finally
                If Not sw Is Nothing Then
                    sw.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' A file that exists but holds invalid XML also lands here. The parse error from
        ''' Deserialize is caught like an I/O error, and False is returned.
        ''' </summary>
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeOnlinediensteNichterstellungGrund, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch e As System.Exception
                exception = e
                Return False
            End Try
        End Function

        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeOnlinediensteNichterstellungGrund, ByRef exception As System.Exception) As Boolean
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeOnlinediensteNichterstellungGrund) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeOnlinediensteNichterstellungGrund
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Decodes the file with the given encoding unless a byte order mark says otherwise, then
        ''' parses the resulting text with this class's serializer.
        ''' </summary>
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeOnlinediensteNichterstellungGrund
            Dim fs As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(fs, encoding)
                Dim xml As String = sr.ReadToEnd()
                sr.Close()
                fs.Close()
                Return Deserialize(xml)
            Finally
                If Not fs Is Nothing Then
                    fs.Dispose()
                End If
                If Not sr Is Nothing Then
                    sr.Dispose()
                End If
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Maps this class to the schema type Code.Onlinedienste.Abruf.Ergebnisstatus, using the same
    ''' save, load and parse members as the other classes in this namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Onlinedienste.Abruf.Ergebnisstatus", Namespace:="http://www.osci.de/xmeld30")> _
    Public Class CodeOnlinediensteAbrufErgebnisstatus
        Inherits Code

        ''' <summary>
        ''' Per-class cache, filled on the first read of Serializer.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeOnlinediensteAbrufErgebnisstatus))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' The XmlWriterSettings carry only the encoding, so every other writer option keeps its
        ''' library default.
        ''' </summary>
        Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
            Dim reader As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try
                ms = New MemoryStream()
                Dim xmlWriterSettings As New XmlWriterSettings()
                xmlWriterSettings.Encoding = encoding
                Dim xmlWriter As XmlWriter = XmlWriter.Create(ms, xmlWriterSettings)
                Serializer.Serialize(xmlWriter, Me)
                ms.Seek(0, SeekOrigin.Begin)
                reader = New StreamReader(ms, encoding)
                Return reader.ReadToEnd()
            Finally
                If Not reader Is Nothing Then
                    reader.Dispose()
                End If
                If Not ms Is Nothing Then
                    ms.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' A call with no argument writes UTF-8, and the declaration in the result names utf-8.
        ''' </summary>
        Overridable Overloads Function Serialize() As String
            Return Serialize(System.Text.Encoding.UTF8)
        End Function

        Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeOnlinediensteAbrufErgebnisstatus, ByRef exception As System.Exception) As Boolean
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

        Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeOnlinediensteAbrufErgebnisstatus) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' The reader wraps the string directly, so no encoding step sits between the text and the
        ''' parser.
        ''' </summary>
        Overloads Shared Function Deserialize(ByVal input As String) As CodeOnlinediensteAbrufErgebnisstatus
            Dim sr As StringReader = Nothing
            Try
                sr = New StringReader(input)
                Return CType(Serializer.Deserialize(XmlReader.Create(sr)), CodeOnlinediensteAbrufErgebnisstatus)
            Finally
                If Not sr Is Nothing Then
                    sr.Dispose()
                End If
            End Try
        End Function

        Overloads Shared Function Deserialize(ByVal s As Stream) As CodeOnlinediensteAbrufErgebnisstatus
            Return CType(Serializer.Deserialize(s), CodeOnlinediensteAbrufErgebnisstatus)
        End Function

        Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch e As System.Exception
                exception = e
                Return False
            End Try
        End Function

        Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function

        Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' Calling Me.Serialize lets an override in a derived class decide the text written to the
        ''' file.
        ''' </summary>
        Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As StreamWriter = Nothing
            Try
                Dim xml As String = Serialize(encoding)
                sw = New StreamWriter(fileName, False, encoding)
                sw.WriteLine(xml)
                sw.Close()
            Finally
                If Not sw Is Nothing Then
                    sw.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' The wrapped call chooses no default; the encoding comes from the caller or, via the
        ''' shorter overload, is UTF-8.
        ''' </summary>
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeOnlinediensteAbrufErgebnisstatus, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch e As System.Exception
                exception = e
                Return False
            End Try
        End Function

        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeOnlinediensteAbrufErgebnisstatus, ByRef exception As System.Exception) As Boolean
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeOnlinediensteAbrufErgebnisstatus) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeOnlinediensteAbrufErgebnisstatus
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' The file is opened read-only, so another reader can open it at the same time. A writer
        ''' still gets no write access while this load runs.
        ''' </summary>
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeOnlinediensteAbrufErgebnisstatus
            Dim fs As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(fs, encoding)
                Dim xml As String = sr.ReadToEnd()
                sr.Close()
                fs.Close()
                Return Deserialize(xml)
            Finally
                If Not fs Is Nothing Then
                    fs.Dispose()
                End If
                If Not sr Is Nothing Then
                    sr.Dispose()
                End If
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Maps this class to the schema type Code.Melderegisterauskunft.gewerblicher.Zweck. Like the
    ''' four classes before it, it pairs a cached serializer with string, stream and file helpers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Melderegisterauskunft.gewerblicher.Zweck", Namespace:="http://www.osci.de/xmeld30")> _
    Public Class CodeMelderegisterauskunftgewerblicherZweck
        Inherits Code

        ''' <summary>
        ''' Separate from the identically named fields above. This one is filled only by this
        ''' class's Serializer property.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeMelderegisterauskunftgewerblicherZweck))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' If the serializer throws, the Finally still disposes the memory stream, and no partial
        ''' string is returned.
        ''' </summary>
        Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
            Dim reader As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try
                ms = New MemoryStream()
                Dim xmlWriterSettings As New XmlWriterSettings()
                xmlWriterSettings.Encoding = encoding
                Dim xmlWriter As XmlWriter = XmlWriter.Create(ms, xmlWriterSettings)
                Serializer.Serialize(xmlWriter, Me)
                ms.Seek(0, SeekOrigin.Begin)
                reader = New StreamReader(ms, encoding)
                Return reader.ReadToEnd()
            Finally
                If Not reader Is Nothing Then
                    reader.Dispose()
                End If
                If Not ms Is Nothing Then
                    ms.Dispose()
                End If
            End Try
        End Function

        Overridable Overloads Function Serialize() As String
            Return Serialize(System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' The exception parameter is an output only. Whatever it held on entry is overwritten with
        ''' Nothing before parsing starts.
        ''' </summary>
        Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeMelderegisterauskunftgewerblicherZweck, ByRef exception As System.Exception) As Boolean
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

        Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeMelderegisterauskunftgewerblicherZweck) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        Overloads Shared Function Deserialize(ByVal input As String) As CodeMelderegisterauskunftgewerblicherZweck
            Dim sr As StringReader = Nothing
            Try
                sr = New StringReader(input)
                Return CType(Serializer.Deserialize(XmlReader.Create(sr)), CodeMelderegisterauskunftgewerblicherZweck)
            Finally
                If Not sr Is Nothing Then
                    sr.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' The serializer reads the stream's bytes and detects the encoding from them, unlike the
        ''' string overload, which receives text that is already decoded.
        ''' </summary>
        Overloads Shared Function Deserialize(ByVal s As Stream) As CodeMelderegisterauskunftgewerblicherZweck
            Return CType(Serializer.Deserialize(s), CodeMelderegisterauskunftgewerblicherZweck)
        End Function

        Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch e As System.Exception
                exception = e
                Return False
            End Try
        End Function

        Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function

        Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' The writer always starts a fresh file. Two saves to the same name leave only the second
        ''' document, never both.
        ''' </summary>
        Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As StreamWriter = Nothing
            Try
                Dim xml As String = Serialize(encoding)
                sw = New StreamWriter(fileName, False, encoding)
                sw.WriteLine(xml)
                sw.Close()
            Finally
                If Not sw Is Nothing Then
                    sw.Dispose()
                End If
            End Try
        End Sub

        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeMelderegisterauskunftgewerblicherZweck, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch e As System.Exception
                exception = e
                Return False
            End Try
        End Function

        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeMelderegisterauskunftgewerblicherZweck, ByRef exception As System.Exception) As Boolean
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeMelderegisterauskunftgewerblicherZweck) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeMelderegisterauskunftgewerblicherZweck
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' The StreamReader decodes with the given encoding, and the text is then parsed into this
        ''' class. A file saved by SaveToFile with the same encoding is read back through this path.
        ''' </summary>
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeMelderegisterauskunftgewerblicherZweck
            Dim fs As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                ' If the file is missing, this throws before either variable is assigned, so the
                ' Finally disposes nothing.
                fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(fs, encoding)
                Dim xml As String = sr.ReadToEnd()
                sr.Close()
                fs.Close()
                ' Parsing happens after both Close calls. As a result, even a long parse of a
                ' large file does not keep it locked.
                Return Deserialize(xml)
            Finally
                If Not fs Is Nothing Then
                    fs.Dispose()
                End If
                If Not sr Is Nothing Then
                    sr.Dispose()
                End If
            End Try
        End Function
    End Class

End Namespace
