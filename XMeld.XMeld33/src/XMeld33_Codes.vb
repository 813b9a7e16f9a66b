' Five XML-serializable classes are declared here, each deriving from Code and mapped to its own
' XML type name in the xmeld33 namespace. Every class builds its XmlSerializer once, on first use,
' and keeps it in a shared field. That serializer backs all conversions: object to string, string
' or stream to object, and file round-trips. File loading reads the whole file as text and passes
' it to the string Deserialize. File saving calls Serialize and writes the result. The overloads
' that return Boolean wrap the throwing ones and report the failure through a ByRef exception, and
' UTF-8 is the default wherever no encoding is given.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.ComponentModel


    ''' <summary>
    ''' The XmlType attribute sets the type name and namespace written to and expected in XML, so
    ''' renaming the class leaves the wire format unchanged, while editing TypeName or Namespace
    ''' breaks reading of existing documents.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.WiderspruecheUebermittlungssperren.Eintragung.Ergebnis", Namespace:="http://www.osci.de/xmeld33")>
    Public Class CodeWiderspruecheUebermittlungssperrenEintragungErgebnis : Inherits Code

        ''' <summary>
        ''' Holds the serializer shared by all instances of this class; it stays Nothing until the
        ''' Serializer property first runs.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Creates the serializer on first access and returns the cached one afterwards, so the
        ''' cost of building it is paid once per class rather than once per call.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer =
                        New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(
                            GetType(CodeWiderspruecheUebermittlungssperrenEintragungErgebnis))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Writes the object as XML bytes into a memory buffer, then decodes those bytes back into
        ''' a string with the same encoding, so the XML declaration names the encoding that was
        ''' passed in.
        ''' </summary>
        Public Overridable Overloads Function Serialize(encoding As Encoding) As String
            Dim sr As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try
                ms = New MemoryStream
                Dim s As XmlWriterSettings = New XmlWriterSettings
                s.Encoding = encoding

                ' The writer encodes its output with the supplied encoding; with Encoding.UTF8 the
                ' declaration reads encoding="utf-8".
                Dim writer As XmlWriter = XmlWriter.Create(ms, s)
                Serializer.Serialize(writer, Me)

                ' Writing leaves the buffer position at its end, so without this rewind ReadToEnd
                ' would return an empty string.
                ms.Seek(0, SeekOrigin.Begin)

                ' Decodes with the same encoding the writer used; a leading byte order mark
                ' written by the writer is recognised by the StreamReader and does not appear in
                ' the returned string.
                sr = New StreamReader(ms, encoding)
                Return sr.ReadToEnd
            Finally
                ' Disposing the reader first also disposes the memory stream it wraps; the second
                ' Dispose is harmless and covers a failure that happens before the reader exists.
                If Not sr Is Nothing Then sr.Dispose()
                If Not ms Is Nothing Then ms.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Uses UTF-8 as the default encoding for the XML and its declaration.
        ''' </summary>
        Public Overridable Overloads Function Serialize() As String
            Return Serialize(Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Never throws on bad input: returns True with obj set, or False with obj Nothing and
        ''' exception holding the error from the parse.
        ''' </summary>
        Public Shared Overloads Function Deserialize(input As String,
                                                     ByRef obj As CodeWiderspruecheUebermittlungssperrenEintragungErgebnis,
                                                     ByRef exception As Exception) _
            As Boolean
            exception = Nothing
            ' Cleared first so a caller never sees a value left over from an earlier call when
            ' parsing fails.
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
        ''' Same as the three-argument form but discards the exception, leaving the caller only the
        ''' Boolean and obj.
        ''' </summary>
        Public Shared Overloads Function Deserialize(input As String,
                                                     ByRef obj As CodeWiderspruecheUebermittlungssperrenEintragungErgebnis) _
            As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Parses XML text into a new instance; the string is already decoded, so the encoding
        ''' named in its declaration plays no part here, and a Nothing input makes the StringReader
        ''' constructor throw.
        ''' </summary>
        Public Shared Overloads Function Deserialize(input As String) _
            As CodeWiderspruecheUebermittlungssperrenEintragungErgebnis

            Dim sr As StringReader = Nothing
            Try
                sr = New StringReader(input)
                Dim xmlReader As XmlReader = XmlReader.Create(sr)
                ' XmlSerializer reports malformed XML or a root element that does not match this
                ' type as an InvalidOperationException, which reaches the caller unchanged.
                Return CType(Serializer.Deserialize(xmlReader), CodeWiderspruecheUebermittlungssperrenEintragungErgebnis)
            Finally
                If Not sr Is Nothing Then sr.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Reads from the stream's current position and lets the XmlSerializer detect the encoding;
        ''' the stream is neither rewound nor disposed, so the caller keeps ownership.
        ''' </summary>
        Public Shared Overloads Function Deserialize(s As Stream) _
            As CodeWiderspruecheUebermittlungssperrenEintragungErgebnis
            Return CType(Serializer.Deserialize(s), CodeWiderspruecheUebermittlungssperrenEintragungErgebnis)
        End Function

        ''' <summary>
        ''' Wraps the throwing SaveToFile so the caller gets False and the exception instead of an
        ''' exception being raised.
        ''' </summary>
        Public Overridable Overloads Function SaveToFile(fileName As String,
                                                         encoding As Encoding,
                                                         ByRef exception As Exception) _
            As Boolean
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
        ''' Saves in UTF-8 through the three-argument overload.
        ''' </summary>
        Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
            Return SaveToFile(fileName, Encoding.UTF8, exception)
        End Function

        ''' <summary>
        ''' Saves in UTF-8 and lets any I/O or serialization error propagate.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(fileName As String)
            SaveToFile(fileName, Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' The shorter SaveToFile overloads all end up here through overridable calls, so
        ''' overriding this method changes every save path.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(fileName As String, encoding As Encoding)
            Dim sw As StreamWriter = Nothing
            Try
                ' Serializing before the file is opened means a serialization failure leaves an
                ' existing file untouched.
                Dim s As String = Serialize(encoding)
                ' Passing False for append truncates an existing file or creates a new one, and
                ' writes bytes in the same encoding the declaration names.
                sw = New StreamWriter(fileName, False, encoding)
                ' WriteLine adds a line terminator after the XML; the parser tolerates trailing
                ' whitespace, so loading is unaffected.
                sw.WriteLine(s)
                sw.Close()
            Finally
                If Not sw Is Nothing Then sw.Dispose()
            End Try
        End Sub


        ''' <summary>
        ''' Returns True with obj loaded, or False with obj Nothing and exception set for a missing
        ''' file, an I/O error or bad XML.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(fileName As String,
                                                      encoding As Encoding,
                                                      ByRef obj As CodeWiderspruecheUebermittlungssperrenEintragungErgebnis,
                                                      ByRef exception As Exception) As Boolean
            exception = Nothing
            ' Reset before the attempt so a failed load always leaves obj as Nothing.
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch e As Exception
                exception = e
                Return False
            End Try
        End Function

        Public Shared Overloads Function LoadFromFile(fileName As String,
                                                      ByRef obj As CodeWiderspruecheUebermittlungssperrenEintragungErgebnis,
                                                      ByRef exception As Exception) As Boolean
            ' Loads the file as UTF-8 and reports failure through exception.
            Return LoadFromFile(fileName, Encoding.UTF8, obj, exception)
        End Function

        Public Shared Overloads Function LoadFromFile(fileName As String,
                                                      ByRef obj As CodeWiderspruecheUebermittlungssperrenEintragungErgebnis) _
            As Boolean
            Dim exception As Exception = Nothing
            ' Reports failure only through the Boolean result; the exception is dropped.
            Return LoadFromFile(fileName, obj, exception)
        End Function

        Public Shared Overloads Function LoadFromFile(fileName As String) _
            As CodeWiderspruecheUebermittlungssperrenEintragungErgebnis
            ' Throwing load that reads the file as UTF-8.
            Return LoadFromFile(fileName, Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Reads the whole file as text and hands it to Deserialize(String), so parsing works on a
        ''' string and not on the file stream.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(fileName As String,
                                                      encoding As Encoding) _
            As CodeWiderspruecheUebermittlungssperrenEintragungErgebnis
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                ' FileMode.Open throws FileNotFoundException when the file does not exist, and
                ' read access lets other readers open it at the same time.
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                ' This StreamReader constructor also looks for a byte order mark, so a file that
                ' starts with one is decoded by that mark rather than by the encoding argument.
                sr = New StreamReader(file, encoding)
                Dim xmlString As String = sr.ReadToEnd()
                ' The file is closed before parsing, so the handle is released even while a long
                ' parse runs or fails.
                sr.Close()
                file.Close()
                Return Deserialize(xmlString)
            Finally
                If Not file Is Nothing Then file.Dispose()
                If Not sr Is Nothing Then sr.Dispose()
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Maps this class to the Code.Wahlausschluss XML type in the xmeld33 namespace; the name and
    ''' namespace written and expected come from this attribute, not from the class name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Wahlausschluss", Namespace:="http://www.osci.de/xmeld33")>
    Public Class CodeWahlausschluss : Inherits Code

        ''' <summary>
        ''' Serializer cache for this class alone, kept apart from the caches of the sibling classes
        ''' because each serializer is built for one type.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Builds the serializer once and reuses it on every later call.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeWahlausschluss))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Serializes into a memory stream using the given encoding, then reads the bytes back as a
        ''' string.
        ''' </summary>
        Public Overridable Overloads Function Serialize(encoding As Encoding) As String
            Dim sr As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try
                ms = New MemoryStream
                Dim s As XmlWriterSettings = New XmlWriterSettings
                s.Encoding = encoding

                Dim writer As XmlWriter = XmlWriter.Create(ms, s)
                ' The serializer flushes its output into the buffer before the rewind that
                ' follows.
                Serializer.Serialize(writer, Me)

                ' Returns to the start of the buffer; without this step the read below would find
                ' nothing.
                ms.Seek(0, SeekOrigin.Begin)

                sr = New StreamReader(ms, encoding)
                ' With UTF-8 the string begins with a declaration such as <?xml version="1.0"
                ' encoding="utf-8"?> followed by the element for this type.
                Return sr.ReadToEnd
            Finally
                If Not sr Is Nothing Then sr.Dispose()
                If Not ms Is Nothing Then ms.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Default serialization in UTF-8.
        ''' </summary>
        Public Overridable Overloads Function Serialize() As String
            Return Serialize(Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Catches any parse failure; on failure obj ends as Nothing and exception holds the cause.
        ''' </summary>
        Public Shared Overloads Function Deserialize(input As String,
                                                     ByRef obj As CodeWahlausschluss,
                                                     ByRef exception As Exception) As Boolean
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
        ''' Boolean-only variant whose exception detail is discarded.
        ''' </summary>
        Public Shared Overloads Function Deserialize(input As String,
                                                     ByRef obj As CodeWahlausschluss) As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Parses a string through an XmlReader, disposing the StringReader whether parsing
        ''' succeeds or throws.
        ''' </summary>
        Public Shared Overloads Function Deserialize(input As String) As CodeWahlausschluss
            Dim sr As StringReader = Nothing
            Try
                sr = New StringReader(input)
                Dim xmlReader As XmlReader = XmlReader.Create(sr)
                Return CType(Serializer.Deserialize(xmlReader), CodeWahlausschluss)
            Finally
                If Not sr Is Nothing Then sr.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' The caller owns the stream: parsing starts at its current position and the stream stays
        ''' open afterwards.
        ''' </summary>
        Public Shared Overloads Function Deserialize(s As Stream) As CodeWahlausschluss
            Return CType(Serializer.Deserialize(s), CodeWahlausschluss)
        End Function

        ''' <summary>
        ''' Save that returns False and sets exception instead of throwing.
        ''' </summary>
        Public Overridable Overloads Function SaveToFile(fileName As String,
                                                         encoding As Encoding,
                                                         ByRef exception As Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch e As Exception
                exception = e
                Return False
            End Try
        End Function

        Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
            Return SaveToFile(fileName, Encoding.UTF8, exception)
        End Function

        Public Overridable Overloads Sub SaveToFile(fileName As String)
            SaveToFile(fileName, Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' Serializes first and only then opens the target, overwriting any previous content.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(fileName As String, encoding As Encoding)
            Dim sw As StreamWriter = Nothing
            Try
                Dim s As String = Serialize(encoding)
                ' The encoding here matches the one named in the XML declaration, so the bytes on
                ' disk agree with that declaration.
                sw = New StreamWriter(fileName, False, encoding)
                sw.WriteLine(s)
                sw.Close()
            Finally
                If Not sw Is Nothing Then sw.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Load that returns False with obj Nothing and exception set on any failure, including a
        ''' missing file.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(fileName As String,
                                                      encoding As Encoding,
                                                      ByRef obj As CodeWahlausschluss,
                                                      ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                ' Any exception from opening, reading or parsing lands in the Catch below.
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch e As Exception
                exception = e
                Return False
            End Try
        End Function

        Public Shared Overloads Function LoadFromFile(fileName As String,
                                                      ByRef obj As CodeWahlausschluss,
                                                      ByRef exception As Exception) As Boolean
            Return LoadFromFile(fileName, Encoding.UTF8, obj, exception)
        End Function

        Public Shared Overloads Function LoadFromFile(fileName As String,
                                                      ByRef obj As CodeWahlausschluss) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' Throwing load that assumes UTF-8 unless the file carries a byte order mark.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(fileName As String) As CodeWahlausschluss
            Return LoadFromFile(fileName, Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Reads the file completely as text, closes it, and then parses the text.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(fileName As String, encoding As Encoding) As CodeWahlausschluss
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                ' Throws if the file is missing, since Open never creates one.
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file, encoding)
                Dim xmlString As String = sr.ReadToEnd()
                sr.Close()
                file.Close()
                ' The text goes through the string overload, so an encoding named in the file's
                ' declaration is not used here.
                Return Deserialize(xmlString)
            Finally
                If Not file Is Nothing Then file.Dispose()
                If Not sr Is Nothing Then sr.Dispose()
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Maps this class to the XML type Code.Vorausgefuellter.Meldeschein.Antwortstatus; existing
    ''' documents depend on the TypeName and Namespace staying as they are.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Vorausgefuellter.Meldeschein.Antwortstatus",
                                                Namespace:="http://www.osci.de/xmeld33")>
    Public Class CodeVorausgefuellterMeldescheinAntwortstatus : Inherits Code

        ''' <summary>
        ''' Shared per class and filled lazily by Serializer.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Creates the serializer through XmlSerializerFactory on first need and caches it.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer =
                        New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(
                            GetType(CodeVorausgefuellterMeldescheinAntwortstatus))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Produces the XML string in two steps: encode to bytes with the given encoding, then
        ''' decode those bytes with the same encoding.
        ''' </summary>
        Public Overridable Overloads Function Serialize(encoding As Encoding) As String
            Dim sr As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try
                ms = New MemoryStream
                Dim s As XmlWriterSettings = New XmlWriterSettings
                s.Encoding = encoding

                Dim writer As XmlWriter = XmlWriter.Create(ms, s)
                Serializer.Serialize(writer, Me)

                ' The memory stream sits at its end after writing; seeking to zero makes the whole
                ' output readable.
                ms.Seek(0, SeekOrigin.Begin)

                sr = New StreamReader(ms, encoding)
                Return sr.ReadToEnd
            Finally
                ' Both disposals run even if serialization throws, and a Nothing check covers
                ' objects that were never created.
                If Not sr Is Nothing Then sr.Dispose()
                If Not ms Is Nothing Then ms.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' UTF-8 default for the string form.
        ''' </summary>
        Public Overridable Overloads Function Serialize() As String
            Return Serialize(Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Outcome is reported in the return value: True with a parsed obj, or False with obj
        ''' Nothing and exception set.
        ''' </summary>
        Public Shared Overloads Function Deserialize(input As String,
                                                     ByRef obj As CodeVorausgefuellterMeldescheinAntwortstatus,
                                                     ByRef exception As Exception) As Boolean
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
        ''' Drops the exception, leaving only success or failure.
        ''' </summary>
        Public Shared Overloads Function Deserialize(input As String,
                                                     ByRef obj As CodeVorausgefuellterMeldescheinAntwortstatus) _
            As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Throwing parse of an XML string; an element that does not match this type raises
        ''' InvalidOperationException.
        ''' </summary>
        Public Shared Overloads Function Deserialize(input As String) As CodeVorausgefuellterMeldescheinAntwortstatus
            Dim sr As StringReader = Nothing
            Try
                sr = New StringReader(input)
                Dim xmlReader As XmlReader = XmlReader.Create(sr)
                Return CType(Serializer.Deserialize(xmlReader), CodeVorausgefuellterMeldescheinAntwortstatus)
            Finally
                If Not sr Is Nothing Then sr.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Parses directly from a stream the caller owns and must close.
        ''' </summary>
        Public Shared Overloads Function Deserialize(s As Stream) As CodeVorausgefuellterMeldescheinAntwortstatus
            Return CType(Serializer.Deserialize(s), CodeVorausgefuellterMeldescheinAntwortstatus)
        End Function

        ''' <summary>
        ''' Converts any failure of the throwing save into False plus the exception.
        ''' </summary>
        Public Overridable Overloads Function SaveToFile(fileName As String,
                                                         encoding As Encoding,
                                                         ByRef exception As Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch e As Exception
                exception = e
                Return False
            End Try
        End Function

        Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
            Return SaveToFile(fileName, Encoding.UTF8, exception)
        End Function

        Public Overridable Overloads Sub SaveToFile(fileName As String)
            SaveToFile(fileName, Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' Overwrites the file with the serialized XML and a trailing line break.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(fileName As String, encoding As Encoding)
            Dim sw As StreamWriter = Nothing
            Try
                ' Building the XML before opening the file keeps a failed serialization from
                ' emptying an existing file.
                Dim s As String = Serialize(encoding)
                sw = New StreamWriter(fileName, False, encoding)
                sw.WriteLine(s)
                sw.Close()
            Finally
                If Not sw Is Nothing Then sw.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' On failure obj is Nothing and exception explains why; on success it returns True.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(fileName As String,
                                                      encoding As Encoding,
                                                      ByRef obj As CodeVorausgefuellterMeldescheinAntwortstatus,
                                                      ByRef exception As Exception) As Boolean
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

        Public Shared Overloads Function LoadFromFile(fileName As String,
                                                      ByRef obj As CodeVorausgefuellterMeldescheinAntwortstatus,
                                                      ByRef exception As Exception) As Boolean
            Return LoadFromFile(fileName, Encoding.UTF8, obj, exception)
        End Function

        Public Shared Overloads Function LoadFromFile(fileName As String,
                                                      ByRef obj As CodeVorausgefuellterMeldescheinAntwortstatus) _
            As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' Loads with UTF-8 as the fallback encoding and throws on failure.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(fileName As String) _
            As CodeVorausgefuellterMeldescheinAntwortstatus
            Return LoadFromFile(fileName, Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Reads all text, releases the file, then parses the string.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(fileName As String,
                                                      encoding As Encoding) _
            As CodeVorausgefuellterMeldescheinAntwortstatus
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                ' A byte order mark in the file takes precedence over the encoding passed in.
                sr = New StreamReader(file, encoding)
                Dim xmlString As String = sr.ReadToEnd()
                sr.Close()
                file.Close()
                ' Parsing happens after the file is closed, so the handle is free even when the
                ' XML is invalid.
                Return Deserialize(xmlString)
            Finally
                If Not file Is Nothing Then file.Dispose()
                If Not sr Is Nothing Then sr.Dispose()
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Maps this class to the XML type Code.VerwaltungspolitischeCodierung.Kreis in the xmeld33
    ''' namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.VerwaltungspolitischeCodierung.Kreis",
                                                Namespace:="http://www.osci.de/xmeld33")>
    Public Class CodeVerwaltungspolitischeCodierungKreis : Inherits Code

        ''' <summary>
        ''' Per-class serializer cache; it stays Nothing until first use.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Lazy creation means the first serialize or parse call pays the cost of building the
        ''' serializer.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer =
                        New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(
                            GetType(CodeVerwaltungspolitischeCodierungKreis))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Encodes the object into a buffer and returns the decoded text, with the declaration
        ''' naming the encoding passed in.
        ''' </summary>
        Public Overridable Overloads Function Serialize(encoding As Encoding) As String
            Dim sr As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try
                ms = New MemoryStream
                Dim s As XmlWriterSettings = New XmlWriterSettings
                s.Encoding = encoding

                Dim writer As XmlWriter = XmlWriter.Create(ms, s)
                Serializer.Serialize(writer, Me)

                ' Rewinds so the StreamReader below reads the whole buffer from its first byte.
                ms.Seek(0, SeekOrigin.Begin)

                sr = New StreamReader(ms, encoding)
                Return sr.ReadToEnd
            Finally
                If Not sr Is Nothing Then sr.Dispose()
                If Not ms Is Nothing Then ms.Dispose()
            End Try
        End Function

        Public Overridable Overloads Function Serialize() As String
            Return Serialize(Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Resets both outputs first, so a caller that checks obj after a False result sees
        ''' Nothing.
        ''' </summary>
        Public Shared Overloads Function Deserialize(input As String,
                                                     ByRef obj As CodeVerwaltungspolitischeCodierungKreis,
                                                     ByRef exception As Exception) As Boolean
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

        Public Shared Overloads Function Deserialize(input As String,
                                                     ByRef obj As CodeVerwaltungspolitischeCodierungKreis) _
            As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Wraps the input in a StringReader and XmlReader; the string must hold a single root
        ''' element of this type.
        ''' </summary>
        Public Shared Overloads Function Deserialize(input As String) As CodeVerwaltungspolitischeCodierungKreis
            Dim sr As StringReader = Nothing
            Try
                sr = New StringReader(input)
                Dim xmlReader As XmlReader = XmlReader.Create(sr)
                Return CType(Serializer.Deserialize(xmlReader), CodeVerwaltungspolitischeCodierungKreis)
            Finally
                If Not sr Is Nothing Then sr.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Stream-based parse; the stream stays open and is not rewound.
        ''' </summary>
        Public Shared Overloads Function Deserialize(s As Stream) As CodeVerwaltungspolitischeCodierungKreis
            Return CType(Serializer.Deserialize(s), CodeVerwaltungspolitischeCodierungKreis)
        End Function

        ''' <summary>
        ''' Returns True after a successful save, otherwise False with the error in exception.
        ''' </summary>
        Public Overridable Overloads Function SaveToFile(fileName As String,
                                                         encoding As Encoding,
                                                         ByRef exception As Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch e As Exception
                exception = e
                Return False
            End Try
        End Function

        Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
            Return SaveToFile(fileName, Encoding.UTF8, exception)
        End Function

        Public Overridable Overloads Sub SaveToFile(fileName As String)
            SaveToFile(fileName, Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' Writes the serialized XML to the file, replacing any earlier content, in the given
        ''' encoding.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(fileName As String, encoding As Encoding)
            Dim sw As StreamWriter = Nothing
            Try
                Dim s As String = Serialize(encoding)
                sw = New StreamWriter(fileName, False, encoding)
                sw.WriteLine(s)
                sw.Close()
            Finally
                If Not sw Is Nothing Then sw.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Loads without throwing; obj is Nothing whenever the result is False.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(fileName As String,
                                                      encoding As Encoding,
                                                      ByRef obj As CodeVerwaltungspolitischeCodierungKreis,
                                                      ByRef exception As Exception) As Boolean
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

        Public Shared Overloads Function LoadFromFile(fileName As String,
                                                      ByRef obj As CodeVerwaltungspolitischeCodierungKreis,
                                                      ByRef exception As Exception) As Boolean
            Return LoadFromFile(fileName, Encoding.UTF8, obj, exception)
        End Function

        Public Shared Overloads Function LoadFromFile(fileName As String,
                                                      ByRef obj As CodeVerwaltungspolitischeCodierungKreis) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' Throwing load in UTF-8.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(fileName As String) As CodeVerwaltungspolitischeCodierungKreis
            Return LoadFromFile(fileName, Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Reads the file fully before parsing, so the file is held open only while its text is
        ''' read.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(fileName As String,
                                                      encoding As Encoding) As CodeVerwaltungspolitischeCodierungKreis
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                ' A missing file raises FileNotFoundException, which this overload does not catch.
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file, encoding)
                Dim xmlString As String = sr.ReadToEnd()
                sr.Close()
                file.Close()
                Return Deserialize(xmlString)
            Finally
                If Not file Is Nothing Then file.Dispose()
                If Not sr Is Nothing Then sr.Dispose()
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Maps this class to the XML type Code.VerwaltungspolitischeCodierung.Bundesland; this type
    ''' name must match the documents being read.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.VerwaltungspolitischeCodierung.Bundesland",
                                                Namespace:="http://www.osci.de/xmeld33")>
    Public Class CodeVerwaltungspolitischeCodierungBundesland : Inherits Code

        ''' <summary>
        ''' Holds this class's serializer once the Serializer property has created it.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Returns the cached serializer and creates it only if none exists yet.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer =
                        New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(
                            GetType(CodeVerwaltungspolitischeCodierungBundesland))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Serializes through an XmlWriter into memory, then reads the bytes back as a string in
        ''' the same encoding.
        ''' </summary>
        Public Overridable Overloads Function Serialize(encoding As Encoding) As String
            Dim sr As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try
                ms = New MemoryStream
                Dim s As XmlWriterSettings = New XmlWriterSettings
                s.Encoding = encoding

                Dim writer As XmlWriter = XmlWriter.Create(ms, s)
                Serializer.Serialize(writer, Me)

                ' Without returning to position zero the result would be an empty string.
                ms.Seek(0, SeekOrigin.Begin)

                sr = New StreamReader(ms, encoding)
                Return sr.ReadToEnd
            Finally
                If Not sr Is Nothing Then sr.Dispose()
                If Not ms Is Nothing Then ms.Dispose()
            End Try
        End Function

        Public Overridable Overloads Function Serialize() As String
            Return Serialize(Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Parse that reports failure through its return value and the exception argument instead
        ''' of throwing.
        ''' </summary>
        Public Shared Overloads Function Deserialize(input As String,
                                                     ByRef obj As CodeVerwaltungspolitischeCodierungBundesland,
                                                     ByRef exception As Exception) As Boolean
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

        Public Shared Overloads Function Deserialize(input As String,
                                                     ByRef obj As CodeVerwaltungspolitischeCodierungBundesland) _
            As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Throwing parse; malformed text or a mismatched root surfaces as
        ''' InvalidOperationException from the serializer.
        ''' </summary>
        Public Shared Overloads Function Deserialize(input As String) _
            As CodeVerwaltungspolitischeCodierungBundesland
            Dim sr As StringReader = Nothing
            Try
                sr = New StringReader(input)
                Dim xmlReader As XmlReader = XmlReader.Create(sr)
                Return CType(Serializer.Deserialize(xmlReader), CodeVerwaltungspolitischeCodierungBundesland)
            Finally
                If Not sr Is Nothing Then sr.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Caller-owned stream: parsing begins at its current position, and the stream is left
        ''' open.
        ''' </summary>
        Public Shared Overloads Function Deserialize(s As Stream) As CodeVerwaltungspolitischeCodierungBundesland
            Return CType(Serializer.Deserialize(s), CodeVerwaltungspolitischeCodierungBundesland)
        End Function

        ''' <summary>
        ''' Returns False and stores the exception when the save fails.
        ''' </summary>
        Public Overridable Overloads Function SaveToFile(fileName As String,
                                                         encoding As Encoding,
                                                         ByRef exception As Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch e As Exception
                exception = e
                Return False
            End Try
        End Function

        Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
            Return SaveToFile(fileName, Encoding.UTF8, exception)
        End Function

        Public Overridable Overloads Sub SaveToFile(fileName As String)
            SaveToFile(fileName, Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' Serializes first and then writes, so the file is opened only once the XML string exists.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(fileName As String, encoding As Encoding)
            Dim sw As StreamWriter = Nothing
            Try
                Dim s As String = Serialize(encoding)
                sw = New StreamWriter(fileName, False, encoding)
                sw.WriteLine(s)
                sw.Close()
            Finally
                If Not sw Is Nothing Then sw.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Either obj is set and True is returned, or obj is Nothing, exception is set and False is
        ''' returned.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(fileName As String,
                                                      encoding As Encoding,
                                                      ByRef obj As CodeVerwaltungspolitischeCodierungBundesland,
                                                      ByRef exception As Exception) As Boolean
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

        Public Shared Overloads Function LoadFromFile(fileName As String,
                                                      ByRef obj As CodeVerwaltungspolitischeCodierungBundesland,
                                                      ByRef exception As Exception) As Boolean
            Return LoadFromFile(fileName, Encoding.UTF8, obj, exception)
        End Function

        Public Shared Overloads Function LoadFromFile(fileName As String,
                                                      ByRef obj As CodeVerwaltungspolitischeCodierungBundesland) _
            As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' UTF-8 load that throws on any error.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(fileName As String) As CodeVerwaltungspolitischeCodierungBundesland
            Return LoadFromFile(fileName, Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Reads the file into a string, closes it, then parses the string.
        ''' </summary>
        Public Shared Overloads Function LoadFromFile(fileName As String,
                                                      encoding As Encoding) _
            As CodeVerwaltungspolitischeCodierungBundesland
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                ' A byte order mark at the file start overrides the encoding argument when the
                ' text is decoded.
                sr = New StreamReader(file, encoding)
                Dim xmlString As String = sr.ReadToEnd()
                sr.Close()
                file.Close()
                ' Parsing from the already decoded string means the encoding named in the file's
                ' declaration is not consulted.
                Return Deserialize(xmlString)
            Finally
                If Not file Is Nothing Then file.Dispose()
                If Not sr Is Nothing Then sr.Dispose()
            End Try
        End Function
    End Class

