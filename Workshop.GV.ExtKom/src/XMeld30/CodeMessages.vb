' Five XML-serializable code types in the xmeld30 namespace each get the same set of conversion
' helpers: to and from a string, a stream and a file. Each class builds one XmlSerializer for its
' own type on first use and keeps it in a shared field. Every Serialize, Deserialize, SaveToFile
' and LoadFromFile overload reaches the XML through that one serializer. The file methods sit on
' top of the string methods: saving serializes to a string and writes it out, and loading reads
' the whole file into a string and deserializes it. Overloads without an encoding use UTF-8, and
' the Boolean overloads wrap the throwing ones, catching any exception into a ByRef output.
Imports System.Text
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Namespace XMeld30
''' <summary>
''' Derives from Code and is written and read under the XML type name
''' Code.Ruecksendung.einer.Nachricht in the namespace given in the attribute. Its helpers shadow
''' the base class's same-named members instead of overriding them, so a call through a variable
''' typed as Code binds to Code's version, not to these.
''' </summary>
<Serializable>
<Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.osci.de/xmeld30", TypeName:="Code.Ruecksendung.einer.Nachricht")>
<CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
 Diagnostics.DebuggerStepThrough(),
 ComponentModel.DesignerCategoryAttribute("code")>
Public Class CodeRuecksendungeinerNachricht
    Inherits Code

    ''' <summary>
    ''' Holds the serializer built by the Serializer property. It stays Nothing until first use and
    ''' is then shared by every instance and static helper of this class; each class below has a
    ''' field of its own.
    ''' </summary>
    Shared sSerializer As XmlSerializer

    ''' <summary>
    ''' Builds the serializer on first access and returns the cached one afterwards, so the costly
    ''' XmlSerializer construction for this type runs once per class rather than on every call.
    ''' </summary>
    Private Shared ReadOnly Property Serializer As XmlSerializer
        Get
            If (sSerializer Is Nothing) Then sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeRuecksendungeinerNachricht))
            Return sSerializer
        End Get
    End Property

    ''' <summary>
    ''' Writes this instance as bytes into a memory stream and decodes those bytes back into a
    ''' string with the same encoding. The encoding also goes into the XML declaration:
    ''' Encoding.Unicode yields a declaration naming utf-16, and the parameterless overload names
    ''' utf-8. The string therefore states the encoding it was produced with.
    ''' </summary>
    Overridable Shadows Function Serialize(encoding As Encoding) As String
        Dim reader As StreamReader = Nothing
        Dim memStream As MemoryStream = Nothing
        Try
            memStream = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Encoding = encoding
            Dim writer As XmlWriter = XmlWriter.Create(memStream, settings)
            Serializer.Serialize(writer, Me)
            ' Rewinds to the start after writing; without this the reader would start at the end
            ' of the stream and ReadToEnd would return an empty string.
            memStream.Seek(0, SeekOrigin.Begin)
            ' Decoding with the encoding used for writing restores the original characters, and
            ' StreamReader consumes any byte order mark the encoding emitted, so the mark does not
            ' end up in the returned string.
            reader = New StreamReader(memStream, encoding)
            Serialize = reader.ReadToEnd()
        Finally
            ' Disposing the reader also closes the memory stream under it; the separate memStream
            ' check covers an exception raised before the reader was created.
            If (Not (reader) Is Nothing) Then reader.Dispose()
            If (Not (memStream) Is Nothing) Then memStream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' UTF-8 is the fallback for every encoding-less overload in this class, SaveToFile and
    ''' LoadFromFile included, so text saved and loaded through the short overloads round-trips.
    ''' </summary>
    Overridable Shadows Function Serialize() As String
        Serialize = Me.Serialize(Encoding.UTF8)
    End Function

    ''' <summary>
    ''' Non-throwing form of Deserialize. Both outputs are reset first so the caller never sees a
    ''' value left from an earlier call. On any failure obj stays Nothing, the caught exception is
    ''' handed back and the result is False.
    ''' </summary>
    Shared Function Deserialize(ByVal input As String, ByRef obj As CodeRuecksendungeinerNachricht, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeRuecksendungeinerNachricht.Deserialize(input) : Return True
        Catch ex As Exception
            exception = ex : return False
        End Try
    End Function

    ''' <summary>
    ''' Drops the exception, so the caller learns only success or failure; use the three-argument
    ''' overload to find out why parsing failed.
    ''' </summary>
    Shared Function Deserialize(ByVal input As String, ByRef obj As CodeRuecksendungeinerNachricht) As Boolean
        Dim ex As Exception = Nothing
        Return CodeRuecksendungeinerNachricht.Deserialize(input, obj, ex)
    End Function
    
    ''' <summary>
    ''' Parses XML text through an XmlReader over a StringReader, so the characters are read as
    ''' given and an encoding named in the declaration has no effect. Nothing as input fails in the
    ''' StringReader constructor, and an empty or malformed string fails inside the serializer,
    ''' which reports XML errors as InvalidOperationException. Both exceptions reach the caller.
    ''' </summary>
    Shared Function Deserialize(input As String) As CodeRuecksendungeinerNachricht
        Dim reader As StringReader = Nothing
        try
            reader = New StringReader(input)
            ' The serializer returns Object; DirectCast only reinterprets the reference and throws
            ' InvalidCastException, rather than yielding Nothing, when the result is not this
            ' type.
            Deserialize = DirectCast(CodeRuecksendungeinerNachricht.Serializer.Deserialize(XmlReader.Create(reader)), CodeRuecksendungeinerNachricht)
        Finally
            If Not (reader) Is Nothing Then reader.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position and leaves it open, so the caller keeps ownership
    ''' and must dispose it. Unlike the string overload, the XML reader decodes the bytes itself
    ''' from a byte order mark or the declaration.
    ''' </summary>
    Shared Function Deserialize(ByVal s As Stream) As CodeRuecksendungeinerNachricht
        Deserialize = DirectCast(CodeRuecksendungeinerNachricht.Serializer.Deserialize(s), CodeRuecksendungeinerNachricht)
    End Function

    ''' <summary>
    ''' Wraps the throwing SaveToFile and reports any I/O or serialization error through the
    ''' exception output with a False result.
    ''' </summary>
    Overridable Shadows Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As Exception) As Boolean
        exception = Nothing
        try
            Me.SaveToFile(fileName, encoding) : Return True
        Catch e As Exception
            exception = e : Return False
        End Try
    End Function


    Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function

    Overridable Shadows Sub SaveToFile(fileName As String)
        Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub

    ''' <summary>
    ''' Serializes before the file is opened, so a serialization failure leaves an existing file
    ''' untouched. With append set to False, the file is then created or truncated and receives the
    ''' XML text followed by the line break that WriteLine adds.
    ''' </summary>
    Overridable Shadows Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)
        Dim writer As StreamWriter = Nothing
        Try
            Dim xmlString As String = Me.Serialize(encoding)
            writer = New StreamWriter(fileName, False, encoding)
            writer.WriteLine(xmlString)
            ' Close flushes the text to the file. The dispose in Finally repeats this harmlessly
            ' on success and releases the file handle when WriteLine throws.
            writer.Close()
        Finally
            If Not (writer) Is Nothing Then writer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Non-throwing load. It resets obj and exception first, then reports failure such as a missing
    ''' file, a decoding error or invalid XML as False with the exception set.
    ''' </summary>
    Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As CodeRuecksendungeinerNachricht, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeRuecksendungeinerNachricht.LoadFromFile(fileName, encoding) : Return True
        Catch ex As Exception
            exception = ex : return False
        End Try
    End Function

    Shared Function LoadFromFile(fileName As String, ByRef obj As CodeRuecksendungeinerNachricht, ByRef exception As Exception) As Boolean
        Return CodeRuecksendungeinerNachricht.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Shared Function LoadFromFile(fileName As String, ByRef obj As CodeRuecksendungeinerNachricht) As Boolean
        Dim ex As Exception = Nothing
        Return CodeRuecksendungeinerNachricht.LoadFromFile(fileName, obj, ex)
    End Function

    ''' <summary>
    ''' UTF-8 default, matching SaveToFile(fileName), so a file written by that overload reads back
    ''' here.
    ''' </summary>
    Shared Function LoadFromFile(fileName As String) As CodeRuecksendungeinerNachricht
        Return CodeRuecksendungeinerNachricht.LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    ''' Reads the whole file into a string and passes it to Deserialize(String). FileMode.Open makes
    ''' a missing file throw instead of creating one. The given encoding decodes the bytes, but a
    ''' byte order mark at the start of the file takes precedence, so a UTF-16 file with a mark
    ''' still loads when UTF-8 is passed.
    ''' </summary>
    Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As CodeRuecksendungeinerNachricht
        Dim reader As StreamReader = Nothing
        dim stream As FileStream = Nothing
        Try
            stream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            reader = New StreamReader(stream, encoding)
            Dim xmlString As String = reader.ReadToEnd()
            ' Both are closed before parsing, so the file handle is already released while the XML
            ' is deserialized, including when that step throws.
            reader.Close()
            stream.Close()
            Return CodeRuecksendungeinerNachricht.Deserialize(xmlString)
        Finally
            ' These only have work to do when reading failed before the explicit Close calls; on
            ' success they dispose objects that are already closed.
            If Not (stream) Is Nothing Then stream.Dispose()
            If Not (reader) Is Nothing Then reader.Dispose()
        End Try
    End Function
End Class

''' <summary>
''' Same helper set as CodeRuecksendungeinerNachricht, bound to the XML type name
''' Code.Religion.nicht.Steuer.erhebend; the members again shadow those of Code rather than override
''' them.
''' </summary>
<Serializable>
<Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.osci.de/xmeld30", TypeName:="Code.Religion.nicht.Steuer.erhebend")>
<CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
 Diagnostics.DebuggerStepThrough(),
 ComponentModel.DesignerCategoryAttribute("code")>
Public Class CodeReligionnichtSteuererhebend: Inherits Code

''' <summary>
''' Cache separate from the other classes, because each serializer is built for exactly one type.
''' </summary>
Shared sSerializer As XmlSerializer

Private Shared ReadOnly Property Serializer As XmlSerializer
Get
' Lazily created on the first serialize or deserialize call and reused afterwards.
If (sSerializer Is Nothing) Then sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeReligionnichtSteuererhebend))
Return sSerializer
End Get
End Property

Overridable Shadows Function Serialize(encoding As Encoding) As String
Dim reader As StreamReader = Nothing
Dim memStream As MemoryStream = Nothing
Try
memStream = New MemoryStream()
Dim settings As XmlWriterSettings = New XmlWriterSettings()
settings.Encoding = encoding
Dim writer As XmlWriter = XmlWriter.Create(memStream, settings)
Serializer.Serialize(writer, Me)
' The memory stream must be rewound before reading, or the decoded result would be empty.
memStream.Seek(0, SeekOrigin.Begin)
reader = New StreamReader(memStream, encoding)
Serialize = reader.ReadToEnd()
Finally
If (Not (reader) Is Nothing) Then reader.Dispose()
If (Not (memStream) Is Nothing) Then memStream.Dispose()
End Try
End Function

Overridable Shadows Function Serialize() As String
Serialize = Me.Serialize(Encoding.UTF8)
End Function

''' <summary>
''' Clears both outputs up front; a False result always comes with obj Nothing and exception set.
''' </summary>
Shared Function Deserialize(ByVal input As String, ByRef obj As CodeReligionnichtSteuererhebend, ByRef exception As Exception) As Boolean
exception = Nothing
obj = Nothing
Try
obj = CodeReligionnichtSteuererhebend.Deserialize(input) : Return True
Catch ex As Exception
exception = ex : return False
End Try
End Function

Shared Function Deserialize(ByVal input As String, ByRef obj As CodeReligionnichtSteuererhebend) As Boolean
Dim ex As Exception = Nothing
Return CodeReligionnichtSteuererhebend.Deserialize(input, obj, ex)
End Function

''' <summary>
''' Text input is read as characters, so the declared encoding in the XML is not consulted; Nothing
''' or empty input throws.
''' </summary>
Shared Function Deserialize(input As String) As CodeReligionnichtSteuererhebend
Dim reader As StringReader = Nothing
try
reader = New StringReader(input)
Deserialize = DirectCast(CodeReligionnichtSteuererhebend.Serializer.Deserialize(XmlReader.Create(reader)), CodeReligionnichtSteuererhebend)
Finally
If Not (reader) Is Nothing Then reader.Dispose()
End Try
End Function

''' <summary>
''' The caller owns the stream; reading starts at its current position and the stream is left open.
''' </summary>
Shared Function Deserialize(ByVal s As Stream) As CodeReligionnichtSteuererhebend
Deserialize = DirectCast(CodeReligionnichtSteuererhebend.Serializer.Deserialize(s), CodeReligionnichtSteuererhebend)
End Function

Overridable Shadows Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As Exception) As Boolean
exception = Nothing
try
Me.SaveToFile(fileName, encoding) : Return True
Catch e As Exception
exception = e : Return False
End Try
End Function


Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
End Function

Overridable Shadows Sub SaveToFile(fileName As String)
Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
End Sub

''' <summary>
''' The XML is built in memory first, and the file is opened and overwritten only once that has
''' succeeded.
''' </summary>
Overridable Shadows Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)
Dim writer As StreamWriter = Nothing
Try
Dim xmlString As String = Me.Serialize(encoding)
writer = New StreamWriter(fileName, False, encoding)
writer.WriteLine(xmlString)
writer.Close()
Finally
If Not (writer) Is Nothing Then writer.Dispose()
End Try
End Sub

Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As CodeReligionnichtSteuererhebend, ByRef exception As Exception) As Boolean
exception = Nothing
obj = Nothing
Try
obj = CodeReligionnichtSteuererhebend.LoadFromFile(fileName, encoding) : Return True
Catch ex As Exception
exception = ex : return False
End Try
End Function

Shared Function LoadFromFile(fileName As String, ByRef obj As CodeReligionnichtSteuererhebend, ByRef exception As Exception) As Boolean
Return CodeReligionnichtSteuererhebend.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
End Function

Shared Function LoadFromFile(fileName As String, ByRef obj As CodeReligionnichtSteuererhebend) As Boolean
Dim ex As Exception = Nothing
Return CodeReligionnichtSteuererhebend.LoadFromFile(fileName, obj, ex)
End Function

Shared Function LoadFromFile(fileName As String) As CodeReligionnichtSteuererhebend
Return CodeReligionnichtSteuererhebend.LoadFromFile(fileName, System.Text.Encoding.UTF8)
End Function

''' <summary>
''' A missing file throws FileNotFoundException through FileMode.Open, and the file is closed before
''' the text is parsed.
''' </summary>
Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As CodeReligionnichtSteuererhebend
Dim reader As StreamReader = Nothing
dim stream As FileStream = Nothing
Try
stream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
reader = New StreamReader(stream, encoding)
Dim xmlString As String = reader.ReadToEnd()
reader.Close()
stream.Close()
Return CodeReligionnichtSteuererhebend.Deserialize(xmlString)
Finally
If Not (stream) Is Nothing Then stream.Dispose()
If Not (reader) Is Nothing Then reader.Dispose()
End Try
End Function
End Class

''' <summary>
''' Helper set for the XML type Code.Religion.Steuer.erhebend, with the same shadowing rule as the
''' classes above.
''' </summary>
<Serializable>
<Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.osci.de/xmeld30", TypeName:="Code.Religion.Steuer.erhebend")>
<CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
 Diagnostics.DebuggerStepThrough(),
 ComponentModel.DesignerCategoryAttribute("code")>
Public Class CodeReligionSteuererhebend: Inherits Code

Shared sSerializer As XmlSerializer

Private Shared ReadOnly Property Serializer As XmlSerializer
Get
' Created once per class on first access and shared by all of its static and instance helpers.
If (sSerializer Is Nothing) Then sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeReligionSteuererhebend))
Return sSerializer
End Get
End Property

Overridable Shadows Function Serialize(encoding As Encoding) As String
Dim reader As StreamReader = Nothing
Dim memStream As MemoryStream = Nothing
Try
memStream = New MemoryStream()
Dim settings As XmlWriterSettings = New XmlWriterSettings()
settings.Encoding = encoding
Dim writer As XmlWriter = XmlWriter.Create(memStream, settings)
' Writes into the memory stream with the caller's encoding, which the XML declaration then names.
Serializer.Serialize(writer, Me)
memStream.Seek(0, SeekOrigin.Begin)
reader = New StreamReader(memStream, encoding)
Serialize = reader.ReadToEnd()
Finally
If (Not (reader) Is Nothing) Then reader.Dispose()
If (Not (memStream) Is Nothing) Then memStream.Dispose()
End Try
End Function

Overridable Shadows Function Serialize() As String
Serialize = Me.Serialize(Encoding.UTF8)
End Function

''' <summary>
''' Exceptions never leave this overload; they come back through the exception output with a False
''' result.
''' </summary>
Shared Function Deserialize(ByVal input As String, ByRef obj As CodeReligionSteuererhebend, ByRef exception As Exception) As Boolean
exception = Nothing
obj = Nothing
Try
obj = CodeReligionSteuererhebend.Deserialize(input) : Return True
Catch ex As Exception
exception = ex : return False
End Try
End Function

Shared Function Deserialize(ByVal input As String, ByRef obj As CodeReligionSteuererhebend) As Boolean
Dim ex As Exception = Nothing
Return CodeReligionSteuererhebend.Deserialize(input, obj, ex)
End Function

Shared Function Deserialize(input As String) As CodeReligionSteuererhebend
Dim reader As StringReader = Nothing
try
reader = New StringReader(input)
Deserialize = DirectCast(CodeReligionSteuererhebend.Serializer.Deserialize(XmlReader.Create(reader)), CodeReligionSteuererhebend)
Finally
If Not (reader) Is Nothing Then reader.Dispose()
End Try
End Function

''' <summary>
''' The XML reader detects the encoding from the bytes; the caller must dispose the stream.
''' </summary>
Shared Function Deserialize(ByVal s As Stream) As CodeReligionSteuererhebend
Deserialize = DirectCast(CodeReligionSteuererhebend.Serializer.Deserialize(s), CodeReligionSteuererhebend)
End Function

Overridable Shadows Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As Exception) As Boolean
exception = Nothing
try
Me.SaveToFile(fileName, encoding) : Return True
Catch e As Exception
exception = e : Return False
End Try
End Function


Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
End Function

Overridable Shadows Sub SaveToFile(fileName As String)
Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
End Sub

''' <summary>
''' Overwrites any existing file and appends a line break after the XML text.
''' </summary>
Overridable Shadows Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)
Dim writer As StreamWriter = Nothing
Try
Dim xmlString As String = Me.Serialize(encoding)
writer = New StreamWriter(fileName, False, encoding)
writer.WriteLine(xmlString)
writer.Close()
Finally
If Not (writer) Is Nothing Then writer.Dispose()
End Try
End Sub

Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As CodeReligionSteuererhebend, ByRef exception As Exception) As Boolean
exception = Nothing
obj = Nothing
Try
obj = CodeReligionSteuererhebend.LoadFromFile(fileName, encoding) : Return True
Catch ex As Exception
exception = ex : return False
End Try
End Function

Shared Function LoadFromFile(fileName As String, ByRef obj As CodeReligionSteuererhebend, ByRef exception As Exception) As Boolean
Return CodeReligionSteuererhebend.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
End Function

Shared Function LoadFromFile(fileName As String, ByRef obj As CodeReligionSteuererhebend) As Boolean
Dim ex As Exception = Nothing
Return CodeReligionSteuererhebend.LoadFromFile(fileName, obj, ex)
End Function

Shared Function LoadFromFile(fileName As String) As CodeReligionSteuererhebend
Return CodeReligionSteuererhebend.LoadFromFile(fileName, System.Text.Encoding.UTF8)
End Function

''' <summary>
''' Decodes with the given encoding unless a byte order mark says otherwise, then parses the
''' resulting string.
''' </summary>
Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As CodeReligionSteuererhebend
Dim reader As StreamReader = Nothing
dim stream As FileStream = Nothing
Try
stream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
reader = New StreamReader(stream, encoding)
Dim xmlString As String = reader.ReadToEnd()
reader.Close()
stream.Close()
Return CodeReligionSteuererhebend.Deserialize(xmlString)
Finally
If Not (stream) Is Nothing Then stream.Dispose()
If Not (reader) Is Nothing Then reader.Dispose()
End Try
End Function
End Class

''' <summary>
''' Helper set for the XML type Code.Passversagung.Status; calls made through a Code-typed reference
''' bind to the base members, not to these.
''' </summary>
<Serializable>
<Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.osci.de/xmeld30", TypeName:="Code.Passversagung.Status")>
<CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
 Diagnostics.DebuggerStepThrough(),
 ComponentModel.DesignerCategoryAttribute("code")>
Public Class CodePassversagungStatus: Inherits Code

Shared sSerializer As XmlSerializer

Private Shared ReadOnly Property Serializer As XmlSerializer
Get
' One serializer per class, built on first use.
If (sSerializer Is Nothing) Then sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodePassversagungStatus))
Return sSerializer
End Get
End Property

Overridable Shadows Function Serialize(encoding As Encoding) As String
Dim reader As StreamReader = Nothing
Dim memStream As MemoryStream = Nothing
Try
memStream = New MemoryStream()
Dim settings As XmlWriterSettings = New XmlWriterSettings()
settings.Encoding = encoding
Dim writer As XmlWriter = XmlWriter.Create(memStream, settings)
Serializer.Serialize(writer, Me)
memStream.Seek(0, SeekOrigin.Begin)
reader = New StreamReader(memStream, encoding)
Serialize = reader.ReadToEnd()
Finally
If (Not (reader) Is Nothing) Then reader.Dispose()
If (Not (memStream) Is Nothing) Then memStream.Dispose()
End Try
End Function

Overridable Shadows Function Serialize() As String
Serialize = Me.Serialize(Encoding.UTF8)
End Function

''' <summary>
''' Returns True only when the text parsed; otherwise obj is Nothing and the exception is passed
''' back.
''' </summary>
Shared Function Deserialize(ByVal input As String, ByRef obj As CodePassversagungStatus, ByRef exception As Exception) As Boolean
exception = Nothing
obj = Nothing
Try
obj = CodePassversagungStatus.Deserialize(input) : Return True
Catch ex As Exception
exception = ex : return False
End Try
End Function

Shared Function Deserialize(ByVal input As String, ByRef obj As CodePassversagungStatus) As Boolean
Dim ex As Exception = Nothing
Return CodePassversagungStatus.Deserialize(input, obj, ex)
End Function

''' <summary>
''' Parses from characters; Nothing input fails in StringReader and malformed XML surfaces as
''' InvalidOperationException.
''' </summary>
Shared Function Deserialize(input As String) As CodePassversagungStatus
Dim reader As StringReader = Nothing
try
reader = New StringReader(input)
Deserialize = DirectCast(CodePassversagungStatus.Serializer.Deserialize(XmlReader.Create(reader)), CodePassversagungStatus)
Finally
If Not (reader) Is Nothing Then reader.Dispose()
End Try
End Function

Shared Function Deserialize(ByVal s As Stream) As CodePassversagungStatus
Deserialize = DirectCast(CodePassversagungStatus.Serializer.Deserialize(s), CodePassversagungStatus)
End Function

Overridable Shadows Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As Exception) As Boolean
exception = Nothing
try
Me.SaveToFile(fileName, encoding) : Return True
Catch e As Exception
exception = e : Return False
End Try
End Function


Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
End Function

Overridable Shadows Sub SaveToFile(fileName As String)
Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
End Sub

''' <summary>
''' Serialization happens before the file is opened, so a failure leaves the file on disk unchanged.
''' </summary>
Overridable Shadows Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)
Dim writer As StreamWriter = Nothing
Try
Dim xmlString As String = Me.Serialize(encoding)
writer = New StreamWriter(fileName, False, encoding)
writer.WriteLine(xmlString)
writer.Close()
Finally
If Not (writer) Is Nothing Then writer.Dispose()
End Try
End Sub

Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As CodePassversagungStatus, ByRef exception As Exception) As Boolean
exception = Nothing
obj = Nothing
Try
obj = CodePassversagungStatus.LoadFromFile(fileName, encoding) : Return True
Catch ex As Exception
exception = ex : return False
End Try
End Function

Shared Function LoadFromFile(fileName As String, ByRef obj As CodePassversagungStatus, ByRef exception As Exception) As Boolean
Return CodePassversagungStatus.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
End Function

Shared Function LoadFromFile(fileName As String, ByRef obj As CodePassversagungStatus) As Boolean
Dim ex As Exception = Nothing
Return CodePassversagungStatus.LoadFromFile(fileName, obj, ex)
End Function

Shared Function LoadFromFile(fileName As String) As CodePassversagungStatus
Return CodePassversagungStatus.LoadFromFile(fileName, System.Text.Encoding.UTF8)
End Function

''' <summary>
''' Reads the entire file into memory and releases the handle before deserializing.
''' </summary>
Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As CodePassversagungStatus
Dim reader As StreamReader = Nothing
dim stream As FileStream = Nothing
Try
stream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
reader = New StreamReader(stream, encoding)
Dim xmlString As String = reader.ReadToEnd()
reader.Close()
stream.Close()
Return CodePassversagungStatus.Deserialize(xmlString)
Finally
If Not (stream) Is Nothing Then stream.Dispose()
If Not (reader) Is Nothing Then reader.Dispose()
End Try
End Function
End Class

''' <summary>
''' Helper set for the XML type Code.Pass.und.Ausweisdokumente, built the same way as the four
''' classes before it.
''' </summary>
<Serializable>
<Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.osci.de/xmeld30", TypeName:="Code.Pass.und.Ausweisdokumente")>
<CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
 Diagnostics.DebuggerStepThrough(),
 ComponentModel.DesignerCategoryAttribute("code")>
Public Class CodePassundAusweisdokumente: Inherits Code

Shared sSerializer As XmlSerializer

Private Shared ReadOnly Property Serializer As XmlSerializer
Get
' Builds this class's serializer the first time it is needed and reuses it after that.
If (sSerializer Is Nothing) Then sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodePassundAusweisdokumente))
Return sSerializer
End Get
End Property

Overridable Shadows Function Serialize(encoding As Encoding) As String
Dim reader As StreamReader = Nothing
Dim memStream As MemoryStream = Nothing
Try
memStream = New MemoryStream()
Dim settings As XmlWriterSettings = New XmlWriterSettings()
settings.Encoding = encoding
Dim writer As XmlWriter = XmlWriter.Create(memStream, settings)
Serializer.Serialize(writer, Me)
' Rewinding is required so that ReadToEnd sees the bytes just written.
memStream.Seek(0, SeekOrigin.Begin)
reader = New StreamReader(memStream, encoding)
Serialize = reader.ReadToEnd()
Finally
If (Not (reader) Is Nothing) Then reader.Dispose()
If (Not (memStream) Is Nothing) Then memStream.Dispose()
End Try
End Function

Overridable Shadows Function Serialize() As String
Serialize = Me.Serialize(Encoding.UTF8)
End Function

''' <summary>
''' Resets both outputs, then turns any parsing exception into a False result.
''' </summary>
Shared Function Deserialize(ByVal input As String, ByRef obj As CodePassundAusweisdokumente, ByRef exception As Exception) As Boolean
exception = Nothing
obj = Nothing
Try
obj = CodePassundAusweisdokumente.Deserialize(input) : Return True
Catch ex As Exception
exception = ex : return False
End Try
End Function

Shared Function Deserialize(ByVal input As String, ByRef obj As CodePassundAusweisdokumente) As Boolean
Dim ex As Exception = Nothing
Return CodePassundAusweisdokumente.Deserialize(input, obj, ex)
End Function

Shared Function Deserialize(input As String) As CodePassundAusweisdokumente
Dim reader As StringReader = Nothing
try
reader = New StringReader(input)
Deserialize = DirectCast(CodePassundAusweisdokumente.Serializer.Deserialize(XmlReader.Create(reader)), CodePassundAusweisdokumente)
Finally
If Not (reader) Is Nothing Then reader.Dispose()
End Try
End Function

''' <summary>
''' Leaves the stream open and positioned after the parsed XML; disposing it remains the caller's
''' job.
''' </summary>
Shared Function Deserialize(ByVal s As Stream) As CodePassundAusweisdokumente
Deserialize = DirectCast(CodePassundAusweisdokumente.Serializer.Deserialize(s), CodePassundAusweisdokumente)
End Function

Overridable Shadows Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As Exception) As Boolean
exception = Nothing
try
Me.SaveToFile(fileName, encoding) : Return True
Catch e As Exception
exception = e : Return False
End Try
End Function


Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
End Function

Overridable Shadows Sub SaveToFile(fileName As String)
Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
End Sub

''' <summary>
''' Truncates or creates the file, writes the XML with a trailing line break and closes it; the
''' Finally dispose covers a failed write.
''' </summary>
Overridable Shadows Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)
Dim writer As StreamWriter = Nothing
Try
Dim xmlString As String = Me.Serialize(encoding)
writer = New StreamWriter(fileName, False, encoding)
writer.WriteLine(xmlString)
writer.Close()
Finally
If Not (writer) Is Nothing Then writer.Dispose()
End Try
End Sub

Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As CodePassundAusweisdokumente, ByRef exception As Exception) As Boolean
exception = Nothing
obj = Nothing
Try
obj = CodePassundAusweisdokumente.LoadFromFile(fileName, encoding) : Return True
Catch ex As Exception
exception = ex : return False
End Try
End Function

Shared Function LoadFromFile(fileName As String, ByRef obj As CodePassundAusweisdokumente, ByRef exception As Exception) As Boolean
Return CodePassundAusweisdokumente.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
End Function

Shared Function LoadFromFile(fileName As String, ByRef obj As CodePassundAusweisdokumente) As Boolean
Dim ex As Exception = Nothing
Return CodePassundAusweisdokumente.LoadFromFile(fileName, obj, ex)
End Function

Shared Function LoadFromFile(fileName As String) As CodePassundAusweisdokumente
Return CodePassundAusweisdokumente.LoadFromFile(fileName, System.Text.Encoding.UTF8)
End Function

''' <summary>
''' FileMode.Open requires the file to exist. A byte order mark overrides the passed encoding, and
''' both readers are closed before Deserialize runs.
''' </summary>
Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As CodePassundAusweisdokumente
Dim reader As StreamReader = Nothing
dim stream As FileStream = Nothing
Try
stream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
reader = New StreamReader(stream, encoding)
Dim xmlString As String = reader.ReadToEnd()
reader.Close()
stream.Close()
Return CodePassundAusweisdokumente.Deserialize(xmlString)
Finally
If Not (stream) Is Nothing Then stream.Dispose()
If Not (reader) Is Nothing Then reader.Dispose()
End Try
End Function
End Class

End Namespace
