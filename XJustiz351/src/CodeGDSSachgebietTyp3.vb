' Six code-list types, each inheriting Code and adding only the same set of helpers, turn an
' instance into indented XML and back through a string, a stream or a file. In every class the
' Boolean overloads wrap the throwing ones, and the file methods wrap Serialize and
' Deserialize(String). All reads and writes go through one XmlSerializer, built on first use and
' cached in a shared field of that class. The wrappers clear their ByRef outputs before trying,
' catch any exception and return False instead of throwing. Saving serializes fully before the
' target file is opened, and loading reads and closes the file before parsing begins.
Option Explicit On
Option Infer Off
Option Strict On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

#Region "GDS - Codelisten"

''' <summary>
''' Code.GDS.Terminskategorie
''' </summary>
<Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"), _
 DesignerCategory("code"), _
 XmlType(TypeName:="Code.GDS.Terminskategorie", [Namespace]:="http://www.xjustiz.de")> _
Public Class CodeGDSTerminskategorie
    Inherits Code

    ''' <summary>
    ''' Serialisiert Objekt in einen XML-String
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        ' Both disposables are declared outside the Try so the Finally block can release whichever
        ' of them was actually created, even when a later step throws.
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream
            Dim xmlWriterSettings As New XmlWriterSettings
            ' Indenting two spaces per level and putting each attribute on its own line make the
            ' text easy to read and diff rather than compact; changing these settings changes the
            ' layout of every string and file produced here.
            With xmlWriterSettings
                .Indent = True
                .IndentChars = "  "
                .NewLineOnAttributes = True
            End With
            Dim xmlWriter As XmlWriter = XmlWriter.Create(ms, xmlWriterSettings)
            ' The cached serializer writes the whole object graph into the memory stream, and this
            ' class's own members and its inherited Code members become the XML content.
            SerializerXml.Serialize(xmlWriter, Me)
            ' After writing, the stream position sits just past the last byte, so without
            ' rewinding, ReadToEnd would return an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            ' By default StreamReader detects the byte-order mark that the UTF-8 writer emits, so
            ' the returned string starts with the XML declaration and not with the mark.
            sr = New StreamReader(ms)

            Return sr.ReadToEnd
        Finally
            ' Disposing the reader also closes the memory stream beneath it; the second Dispose on
            ' ms is a harmless repeat that matters only when the reader was never created.
            If Not sr Is Nothing Then sr.Dispose()
            If Not ms Is Nothing Then ms.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Erzeugt ein Objekt aus einem XML-String
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSTerminskategorie, ByRef exception As Exception) As Boolean
        ' Both outputs are reset before the attempt, so a caller who reuses variables never sees
        ' an object or error left over from an earlier call.
        exception = Nothing
        obj = Nothing
        Try
            ' obj is assigned only if the inner call returns, so on failure it stays Nothing.
            obj = CodeGDSTerminskategorie.Deserialize(input)
            Return True
        Catch ex As Exception
            ' Every exception type is caught and handed back, including ArgumentNullException for
            ' a Nothing input and InvalidOperationException for malformed XML.
            exception = ex
            Return False
        End Try
    End Function
    ''' <summary>
    ''' This convenience form discards the failure reason; use the three-argument overload to learn
    ''' why parsing failed.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSTerminskategorie) As Boolean
        Dim exception As Exception = Nothing
        Return CodeGDSTerminskategorie.Deserialize(input, obj, exception)
    End Function
    Public Shared Function Deserialize(input As String) As CodeGDSTerminskategorie
        Dim sr As StringReader = Nothing
        Try
            ' A Nothing input makes the StringReader constructor throw before any XML is read.
            sr = New StringReader(input)
            Dim xmlReader As XmlReader = XmlReader.Create(sr)
            ' Option Strict On requires the explicit CType because XmlSerializer.Deserialize
            ' returns Object. XML that is not well-formed or does not match the type surfaces as
            ' InvalidOperationException.
            Return CType(SerializerXml.Deserialize(xmlReader), CodeGDSTerminskategorie)
        Finally
            If Not sr Is Nothing Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Erzeugt ein Objekt aus einem XML-Stream
    ''' </summary>
    ''' <param name="s">Stream</param>
    Public Shared Function Deserialize(s As Stream) As CodeGDSTerminskategorie
        ' Reading starts at the stream's current position, and nothing here rewinds, closes or
        ' disposes the stream, so the caller keeps ownership of it.
        Return CType(SerializerXml.Deserialize(s), CodeGDSTerminskategorie)
    End Function

    ''' <summary>
    ''' Speichert Objekt in die angegebene Datei
    ''' </summary>
    Public Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Because the one-argument SaveToFile is Overridable, this call reaches an override in
            ' a derived class if there is one.
            Me.SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Overridable Shadows Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' The object is serialized before the file is opened, so if serialization throws, an
            ' existing file keeps its old content instead of being truncated.
            Dim xml As String = Me.Serialize
            Dim info As New System.IO.FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one and writes UTF-8; a
            ' missing directory throws DirectoryNotFoundException.
            sw = info.CreateText
            ' WriteLine appends Environment.NewLine, so the file holds the Serialize string plus
            ' one trailing line break.
            sw.WriteLine(xml)
            ' Close flushes the buffered text; the Dispose in Finally then matters only when an
            ' earlier step threw.
            sw.Close()
        Finally
            If Not sw Is Nothing Then sw.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Lädt Objekt aus XML-Datei
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSTerminskategorie, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Any failure, from a missing file to bad XML, leaves obj as Nothing and is returned
            ' through exception.
            obj = CodeGDSTerminskategorie.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSTerminskategorie) As Boolean
        Dim exception As Exception = Nothing
        Return CodeGDSTerminskategorie.LoadFromFile(fileName, obj, exception)
    End Function
    Public Shared Function LoadFromFile(fileName As String) As CodeGDSTerminskategorie
        Dim strXml As String
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open throws FileNotFoundException when the file does not exist, and
            ' FileAccess.Read allows read-only files to be loaded.
            fs = New FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New StreamReader(fs)
            strXml = sr.ReadToEnd()
            ' Reader and file are closed before parsing, so the file is no longer held open while
            ' the XML is deserialized, or if deserializing fails.
            sr.Close()
            fs.Close()
            ' Loading is routed through Deserialize(String), so file input and string input share
            ' one parsing path.
            Return CodeGDSTerminskategorie.Deserialize(strXml)
        Finally
            ' On success both objects are already closed and these calls repeat harmlessly; on
            ' failure either may still be Nothing, hence the checks.
            If Not fs Is Nothing Then fs.Dispose()
            If Not sr Is Nothing Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' The serializer is built lazily on the first Serialize or Deserialize call and reused for
    ''' every later call on this type.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                Dim factory As New XmlSerializerFactory
                ' The serializer is created for exactly this class, which is why the casts in the
                ' Deserialize overloads always match what it returns.
                _serializerXml = factory.CreateSerializer(GetType(CodeGDSTerminskategorie))
            End If
            Return _serializerXml
        End Get
    End Property
    ''' <summary>
    ''' This field holds Nothing until SerializerXml first runs; as a Shared field it belongs to
    ''' this class alone and is not part of the serialized XML.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

End Class

''' <summary>
''' Code.GDS.Terminsart
''' </summary>
<Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"), _
 DesignerCategory("code"), _
 XmlType(TypeName:="Code.GDS.Terminsart", [Namespace]:="http://www.xjustiz.de")> _
Public Class CodeGDSTerminsart
    Inherits Code

    ''' <summary>
    ''' Serialisiert Objekt in einen XML-String
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        ' This mirrors CodeGDSTerminskategorie.Serialize step for step, and only the serializer's
        ' target type differs, so a layout change has to be made in all six classes to keep their
        ' output consistent.
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream
            Dim xmlWriterSettings As New XmlWriterSettings
            With xmlWriterSettings
                .Indent = True
                .IndentChars = "  "
                .NewLineOnAttributes = True
            End With
            Dim xmlWriter As XmlWriter = XmlWriter.Create(ms, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewinding is required here too, because reading from the end position would yield an
            ' empty string.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)

            Return sr.ReadToEnd
        Finally
            If Not sr Is Nothing Then sr.Dispose()
            If Not ms Is Nothing Then ms.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Erzeugt ein Objekt aus einem XML-String
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSTerminsart, ByRef exception As Exception) As Boolean
        ' Clearing both outputs first means a False result always comes with obj = Nothing and the
        ' caught exception in exception.
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSTerminsart.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    ''' <summary>
    ''' This is the same attempt as the three-argument form, with the failure reason dropped.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSTerminsart) As Boolean
        Dim exception As Exception = Nothing
        Return CodeGDSTerminsart.Deserialize(input, obj, exception)
    End Function
    Public Shared Function Deserialize(input As String) As CodeGDSTerminsart
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Dim xmlReader As XmlReader = XmlReader.Create(sr)
            ' The serializer was built for CodeGDSTerminsart, so the CType only narrows Object as
            ' Option Strict On demands.
            Return CType(SerializerXml.Deserialize(xmlReader), CodeGDSTerminsart)
        Finally
            If Not sr Is Nothing Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Erzeugt ein Objekt aus einem XML-Stream
    ''' </summary>
    ''' <param name="s">Stream</param>
    Public Shared Function Deserialize(s As Stream) As CodeGDSTerminsart
        ' The stream overload skips the string round trip; the position and lifetime of s remain
        ' the caller's concern.
        Return CType(SerializerXml.Deserialize(s), CodeGDSTerminsart)
    End Function

    ''' <summary>
    ''' Speichert Objekt in die angegebene Datei
    ''' </summary>
    Public Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Errors from serialization, path checks or the disk write all end up in the Catch
            ' below as a False result.
            Me.SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Overridable Shadows Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' Serialize runs before the file is touched, so an object that fails to serialize
            ' leaves any existing file as it was.
            Dim xml As String = Me.Serialize
            Dim info As New System.IO.FileInfo(fileName)
            ' An existing file at this path is overwritten without any check.
            sw = info.CreateText
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If Not sw Is Nothing Then sw.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Lädt Objekt aus XML-Datei
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSTerminsart, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' obj is assigned only after the file was read and parsed completely, so it is never a
            ' partly filled object.
            obj = CodeGDSTerminsart.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSTerminsart) As Boolean
        Dim exception As Exception = Nothing
        Return CodeGDSTerminsart.LoadFromFile(fileName, obj, exception)
    End Function
    Public Shared Function LoadFromFile(fileName As String) As CodeGDSTerminsart
        Dim strXml As String
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' A path that does not exist throws FileNotFoundException here, which the wrapper
            ' overloads report as False.
            fs = New FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New StreamReader(fs)
            strXml = sr.ReadToEnd()
            ' Closing before Deserialize releases the file handle before parsing starts.
            sr.Close()
            fs.Close()
            Return CodeGDSTerminsart.Deserialize(strXml)
        Finally
            If Not fs Is Nothing Then fs.Dispose()
            If Not sr Is Nothing Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Each of the six classes has its own cached serializer, because a Shared field in a
    ''' non-generic class is not shared with sibling classes; each type pays the build cost once, on
    ''' first use.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                Dim factory As New XmlSerializerFactory
                _serializerXml = factory.CreateSerializer(GetType(CodeGDSTerminsart))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As XmlSerializer

End Class

''' <summary>
''' Code.GDS.Teilaktentyp
''' </summary>
<Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"), _
 DesignerCategory("code"), _
 XmlType(TypeName:="Code.GDS.Teilaktentyp", [Namespace]:="http://www.xjustiz.de")> _
Public Class CodeGDSTeilaktentyp
    Inherits Code

    ''' <summary>
    ''' Serialisiert Objekt in einen XML-String
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream
            Dim xmlWriterSettings As New XmlWriterSettings
            With xmlWriterSettings
                ' With these settings, an element carrying two attributes spans three lines: the
                ' element name, then one indented line per attribute.
                .Indent = True
                .IndentChars = "  "
                .NewLineOnAttributes = True
            End With
            Dim xmlWriter As XmlWriter = XmlWriter.Create(ms, xmlWriterSettings)
            ' Serialization goes into memory rather than straight to a file, so the string can be
            ' returned, and SaveToFile can write it only once it is complete.
            SerializerXml.Serialize(xmlWriter, Me)
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)

            ' ReadToEnd returns the whole buffer, including the XML declaration the writer emits
            ' by default.
            Return sr.ReadToEnd
        Finally
            ' Releasing the reader first also closes the memory stream; disposing ms afterwards
            ' covers a failure before the reader existed.
            If Not sr Is Nothing Then sr.Dispose()
            If Not ms Is Nothing Then ms.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Erzeugt ein Objekt aus einem XML-String
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSTeilaktentyp, ByRef exception As Exception) As Boolean
        ' Callers can rely on exception being Nothing after a True result, because it is reset
        ' here and only set in the Catch.
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSTeilaktentyp.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    ''' <summary>
    ''' This is useful when only success matters; the exception is captured locally and then
    ''' ignored.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSTeilaktentyp) As Boolean
        Dim exception As Exception = Nothing
        Return CodeGDSTeilaktentyp.Deserialize(input, obj, exception)
    End Function
    Public Shared Function Deserialize(input As String) As CodeGDSTeilaktentyp
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Dim xmlReader As XmlReader = XmlReader.Create(sr)
            ' The XmlReader uses default settings, and the StringReader beneath it is disposed in
            ' Finally once the serializer has finished.
            Return CType(SerializerXml.Deserialize(xmlReader), CodeGDSTeilaktentyp)
        Finally
            If Not sr Is Nothing Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Erzeugt ein Objekt aus einem XML-Stream
    ''' </summary>
    ''' <param name="s">Stream</param>
    Public Shared Function Deserialize(s As Stream) As CodeGDSTeilaktentyp
        ' Unlike LoadFromFile, this overload does not read everything into a string first; the
        ' serializer consumes the stream directly.
        Return CType(SerializerXml.Deserialize(s), CodeGDSTeilaktentyp)
    End Function

    ''' <summary>
    ''' Speichert Objekt in die angegebene Datei
    ''' </summary>
    Public Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' The actual work and any exception come from the one-argument SaveToFile below.
            Me.SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Overridable Shadows Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize
            Dim info As New System.IO.FileInfo(fileName)
            ' The text is written as UTF-8 to a newly created or truncated file.
            sw = info.CreateText
            sw.WriteLine(xml)
            ' Closing explicitly flushes the content on the success path; the Finally Dispose is
            ' the fallback when WriteLine or CreateText threw.
            sw.Close()
        Finally
            If Not sw Is Nothing Then sw.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Lädt Objekt aus XML-Datei
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSTeilaktentyp, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' This shares its pattern with Deserialize(String, obj, exception): outputs are reset
            ' first, and exceptions are turned into False.
            obj = CodeGDSTeilaktentyp.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSTeilaktentyp) As Boolean
        Dim exception As Exception = Nothing
        Return CodeGDSTeilaktentyp.LoadFromFile(fileName, obj, exception)
    End Function
    Public Shared Function LoadFromFile(fileName As String) As CodeGDSTeilaktentyp
        Dim strXml As String
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' The file is opened for reading only, so loading never changes it.
            fs = New FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New StreamReader(fs)
            ' The entire file is read into memory before parsing, so its size is bounded only by
            ' available memory.
            strXml = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' Parsing reuses Deserialize(String), whose exceptions propagate to the caller or to
            ' the Boolean wrappers.
            Return CodeGDSTeilaktentyp.Deserialize(strXml)
        Finally
            If Not fs Is Nothing Then fs.Dispose()
            If Not sr Is Nothing Then sr.Dispose()
        End Try
    End Function

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                Dim factory As New XmlSerializerFactory
                ' The XmlSerializerFactory builds the serializer for CodeGDSTeilaktentyp; later
                ' calls skip this branch because the field is no longer Nothing.
                _serializerXml = factory.CreateSerializer(GetType(CodeGDSTeilaktentyp))
            End If
            Return _serializerXml
        End Get
    End Property
    ''' <summary>
    ''' The field is Nothing until first use and then holds the serializer for the rest of the
    ''' process.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

End Class

''' <summary>
''' Code.GDS.Sprachen
''' </summary>
<Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"), _
 DesignerCategory("code"), _
 XmlType(TypeName:="Code.GDS.Sprachen", [Namespace]:="http://www.xjustiz.de")> _
Public Class CodeGDSSprachen
    Inherits Code

    ''' <summary>
    ''' Serialisiert Objekt in einen XML-String
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        ' The same in-memory write-then-read sequence as the classes above; the reader and stream
        ' are declared early for the Finally cleanup.
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream
            Dim xmlWriterSettings As New XmlWriterSettings
            With xmlWriterSettings
                ' Indentation and per-attribute line breaks are identical across all six classes,
                ' so their files look alike.
                .Indent = True
                .IndentChars = "  "
                .NewLineOnAttributes = True
            End With
            Dim xmlWriter As XmlWriter = XmlWriter.Create(ms, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' The memory stream is rewound so the reader starts at the first byte written.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)

            Return sr.ReadToEnd
        Finally
            If Not sr Is Nothing Then sr.Dispose()
            If Not ms Is Nothing Then ms.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Erzeugt ein Objekt aus einem XML-String
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSSprachen, ByRef exception As Exception) As Boolean
        ' Resetting first guarantees that a stale object from an earlier call cannot look like a
        ' fresh result.
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSSprachen.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    ''' <summary>
    ''' This forwards to the three-argument overload and drops the exception it fills in.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSSprachen) As Boolean
        Dim exception As Exception = Nothing
        Return CodeGDSSprachen.Deserialize(input, obj, exception)
    End Function
    Public Shared Function Deserialize(input As String) As CodeGDSSprachen
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Dim xmlReader As XmlReader = XmlReader.Create(sr)
            ' XML whose root element does not fit CodeGDSSprachen makes the serializer throw
            ' instead of returning a wrong type.
            Return CType(SerializerXml.Deserialize(xmlReader), CodeGDSSprachen)
        Finally
            If Not sr Is Nothing Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Erzeugt ein Objekt aus einem XML-Stream
    ''' </summary>
    ''' <param name="s">Stream</param>
    Public Shared Function Deserialize(s As Stream) As CodeGDSSprachen
        ' Nothing here closes the stream, so a FileStream or network stream passed in stays open
        ' after the call.
        Return CType(SerializerXml.Deserialize(s), CodeGDSSprachen)
    End Function

    ''' <summary>
    ''' Speichert Objekt in die angegebene Datei
    ''' </summary>
    Public Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' A failure in writing never escapes this overload; it returns False and hands the
            ' exception out instead.
            Me.SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Overridable Shadows Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' The XML string is produced completely before the target file is created or
            ' truncated.
            Dim xml As String = Me.Serialize
            Dim info As New System.IO.FileInfo(fileName)
            sw = info.CreateText
            ' The file ends with one line break after the XML text.
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If Not sw Is Nothing Then sw.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Lädt Objekt aus XML-Datei
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSSprachen, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' A missing file, a locked file and bad content all yield False, with the cause in
            ' exception.
            obj = CodeGDSSprachen.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSSprachen) As Boolean
        Dim exception As Exception = Nothing
        Return CodeGDSSprachen.LoadFromFile(fileName, obj, exception)
    End Function
    Public Shared Function LoadFromFile(fileName As String) As CodeGDSSprachen
        Dim strXml As String
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' This throws FileNotFoundException if the path is absent, before any reader exists.
            fs = New FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New StreamReader(fs)
            strXml = sr.ReadToEnd()
            ' Both reader and file stream are closed before the XML is parsed.
            sr.Close()
            fs.Close()
            Return CodeGDSSprachen.Deserialize(strXml)
        Finally
            If Not fs Is Nothing Then fs.Dispose()
            If Not sr Is Nothing Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' The serializer is created on demand; the first call to any serialize or load method on
    ''' CodeGDSSprachen triggers it.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                Dim factory As New XmlSerializerFactory
                _serializerXml = factory.CreateSerializer(GetType(CodeGDSSprachen))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As XmlSerializer

End Class

''' <summary>
''' Code.GDS.Sendungsprioritaet.Typ3
''' </summary>
<Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"), _
 DesignerCategory("code"), _
 XmlType(TypeName:="Code.GDS.Sendungsprioritaet.Typ3", [Namespace]:="http://www.xjustiz.de")> _
Public Class CodeGDSSendungsprioritaetTyp3
    Inherits Code

    ''' <summary>
    ''' Serialisiert Objekt in einen XML-String
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        ' This produces the same formatted XML string as the sibling classes, for
        ' CodeGDSSendungsprioritaetTyp3.
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream
            Dim xmlWriterSettings As New XmlWriterSettings
            With xmlWriterSettings
                .Indent = True
                .IndentChars = "  "
                .NewLineOnAttributes = True
            End With
            Dim xmlWriter As XmlWriter = XmlWriter.Create(ms, xmlWriterSettings)
            ' The writer is created over the memory stream, so the serializer's output stays in
            ' memory until it is read back below.
            SerializerXml.Serialize(xmlWriter, Me)
            ' Without this rewind the following ReadToEnd would start at the end and return an
            ' empty string.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)

            Return sr.ReadToEnd
        Finally
            ' The reader owns the memory stream, so disposing it closes both; the extra ms.Dispose
            ' is a no-op on the success path.
            If Not sr Is Nothing Then sr.Dispose()
            If Not ms Is Nothing Then ms.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Erzeugt ein Objekt aus einem XML-String
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSSendungsprioritaetTyp3, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' If the inner Deserialize throws, this assignment never happens, so obj keeps the
            ' Nothing set just above.
            obj = CodeGDSSendungsprioritaetTyp3.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSSendungsprioritaetTyp3) As Boolean
        Dim exception As Exception = Nothing
        ' Callers who only test the Boolean result use this form.
        Return CodeGDSSendungsprioritaetTyp3.Deserialize(input, obj, exception)
    End Function
    Public Shared Function Deserialize(input As String) As CodeGDSSendungsprioritaetTyp3
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Dim xmlReader As XmlReader = XmlReader.Create(sr)
            ' Malformed XML raises InvalidOperationException, which reaches the caller unless one
            ' of the Boolean overloads wraps it.
            Return CType(SerializerXml.Deserialize(xmlReader), CodeGDSSendungsprioritaetTyp3)
        Finally
            If Not sr Is Nothing Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Erzeugt ein Objekt aus einem XML-Stream
    ''' </summary>
    ''' <param name="s">Stream</param>
    Public Shared Function Deserialize(s As Stream) As CodeGDSSendungsprioritaetTyp3
        ' The caller keeps ownership of s and must dispose it.
        Return CType(SerializerXml.Deserialize(s), CodeGDSSendungsprioritaetTyp3)
    End Function

    ''' <summary>
    ''' Speichert Objekt in die angegebene Datei
    ''' </summary>
    Public Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Routed through the one-argument overload so file writing is defined in only one
            ' place.
            Me.SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Overridable Shadows Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' Serializing first protects an existing file from being emptied when serialization
            ' fails.
            Dim xml As String = Me.Serialize
            Dim info As New System.IO.FileInfo(fileName)
            ' CreateText truncates an existing file of the same name before writing.
            sw = info.CreateText
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If Not sw Is Nothing Then sw.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Lädt Objekt aus XML-Datei
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSSendungsprioritaetTyp3, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' A Nothing result is not possible on the True path, because any failure in loading
            ' throws and leads to False.
            obj = CodeGDSSendungsprioritaetTyp3.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSSendungsprioritaetTyp3) As Boolean
        Dim exception As Exception = Nothing
        Return CodeGDSSendungsprioritaetTyp3.LoadFromFile(fileName, obj, exception)
    End Function
    Public Shared Function LoadFromFile(fileName As String) As CodeGDSSendungsprioritaetTyp3
        Dim strXml As String
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Read-only access is enough, since the file is only read and never modified.
            fs = New FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New StreamReader(fs)
            strXml = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' File content is parsed by the same code as string input.
            Return CodeGDSSendungsprioritaetTyp3.Deserialize(strXml)
        Finally
            If Not fs Is Nothing Then fs.Dispose()
            If Not sr Is Nothing Then sr.Dispose()
        End Try
    End Function

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            ' The first access builds the serializer; every later access returns the same cached
            ' instance.
            If _serializerXml Is Nothing Then
                Dim factory As New XmlSerializerFactory
                _serializerXml = factory.CreateSerializer(GetType(CodeGDSSendungsprioritaetTyp3))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As XmlSerializer

End Class

''' <summary>
''' Code.GDS.Sachgebiet.Typ3
''' </summary>
<Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"), _
 DesignerCategory("code"), _
 XmlType(TypeName:="Code.GDS.Sachgebiet.Typ3", [Namespace]:="http://www.xjustiz.de")> _
Public Class CodeGDSSachgebietTyp3
    Inherits Code

    ''' <summary>
    ''' Serialisiert Objekt in einen XML-String
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        ' This is the same serialization sequence used by every class here, bound to
        ' CodeGDSSachgebietTyp3 through SerializerXml.
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream
            Dim xmlWriterSettings As New XmlWriterSettings
            With xmlWriterSettings
                ' The two-space indent and one-attribute-per-line layout match the other five
                ' classes.
                .Indent = True
                .IndentChars = "  "
                .NewLineOnAttributes = True
            End With
            Dim xmlWriter As XmlWriter = XmlWriter.Create(ms, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' The rewind is needed because the serializer leaves the stream positioned after its
            ' output.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)

            ' The result includes the XML declaration and the indented element tree.
            Return sr.ReadToEnd
        Finally
            If Not sr Is Nothing Then sr.Dispose()
            If Not ms Is Nothing Then ms.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Erzeugt ein Objekt aus einem XML-String
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSSachgebietTyp3, ByRef exception As Exception) As Boolean
        ' Outputs start cleared so that a failure always leaves obj as Nothing and exception
        ' describing the cause.
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSSachgebietTyp3.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSSachgebietTyp3) As Boolean
        Dim exception As Exception = Nothing
        ' The exception is collected into a local variable and discarded.
        Return CodeGDSSachgebietTyp3.Deserialize(input, obj, exception)
    End Function
    Public Shared Function Deserialize(input As String) As CodeGDSSachgebietTyp3
        Dim sr As StringReader = Nothing
        Try
            ' A Nothing input throws ArgumentNullException here; the Boolean overloads report it
            ' as False.
            sr = New StringReader(input)
            Dim xmlReader As XmlReader = XmlReader.Create(sr)
            ' The cast cannot fail for a result of this serializer, which was built for
            ' CodeGDSSachgebietTyp3 alone.
            Return CType(SerializerXml.Deserialize(xmlReader), CodeGDSSachgebietTyp3)
        Finally
            If Not sr Is Nothing Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Erzeugt ein Objekt aus einem XML-Stream
    ''' </summary>
    ''' <param name="s">Stream</param>
    Public Shared Function Deserialize(s As Stream) As CodeGDSSachgebietTyp3
        ' The serializer reads from the stream's current position onward; rewinding beforehand, if
        ' needed, is the caller's job.
        Return CType(SerializerXml.Deserialize(s), CodeGDSSachgebietTyp3)
    End Function

    ''' <summary>
    ''' Speichert Objekt in die angegebene Datei
    ''' </summary>
    Public Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Any exception thrown while saving is caught below and turned into False.
            Me.SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Overridable Shadows Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' The XML is built in full before the file is opened, so a serialization error leaves
            ' the file untouched.
            Dim xml As String = Me.Serialize
            Dim info As New System.IO.FileInfo(fileName)
            sw = info.CreateText
            ' WriteLine appends one line break after the XML text.
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If Not sw Is Nothing Then sw.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Lädt Objekt aus XML-Datei
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSSachgebietTyp3, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' On failure obj stays Nothing, as set just above.
            obj = CodeGDSSachgebietTyp3.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSSachgebietTyp3) As Boolean
        Dim exception As Exception = Nothing
        Return CodeGDSSachgebietTyp3.LoadFromFile(fileName, obj, exception)
    End Function
    Public Shared Function LoadFromFile(fileName As String) As CodeGDSSachgebietTyp3
        Dim strXml As String
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' A missing file throws FileNotFoundException before anything is read.
            fs = New FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New StreamReader(fs)
            strXml = sr.ReadToEnd()
            ' Closing here releases the file before parsing; the Finally block repeats the release
            ' only as a fallback.
            sr.Close()
            fs.Close()
            ' String parsing is shared with Deserialize(String), so both inputs accept exactly the
            ' same XML.
            Return CodeGDSSachgebietTyp3.Deserialize(strXml)
        Finally
            If Not fs Is Nothing Then fs.Dispose()
            If Not sr Is Nothing Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' The serializer is built on first use and kept for all later calls on CodeGDSSachgebietTyp3.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                Dim factory As New XmlSerializerFactory
                _serializerXml = factory.CreateSerializer(GetType(CodeGDSSachgebietTyp3))
            End If
            Return _serializerXml
        End Get
    End Property
    ''' <summary>
    ''' This backing field is Nothing until SerializerXml first fills it.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

End Class
#End Region
