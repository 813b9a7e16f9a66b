' Five code types, each derived from Code, share one identical set of helpers that turn an
' instance into XML text or files and back. Each class keeps its own XmlSerializer in a shared
' field, builds it on first use, and sends every conversion through it. Serialize writes the
' instance into memory and decodes the bytes into a String. SaveToFile writes that String to disk,
' and LoadFromFile reads a file into a String and hands it to the string form of Deserialize. The
' Try-style overloads wrap the throwing ones: they reset their ByRef outputs, then report the
' outcome as a Boolean plus an optional caught exception, and overloads without an encoding use
' UTF-8.
Option Strict On
Option Explicit On

Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization

Namespace XMeld30


''' <summary>Auto generated</summary>
<Serializable()>
<DebuggerStepThrough()>
<System.CodeDom.Compiler.GeneratedCodeAttribute(
  "System.Xml",
  "4.8.4084.0")>
<XmlType("Code.Gesetzlicher.Vertreter",
         [Namespace]:="http://www.osci.de/xmeld30")>
<System.ComponentModel.DesignerCategoryAttribute("code")>
Public Class CodeGesetzlicherVertreter
  Inherits Code

#Region "Serialize/Deserialize"

  ''' <summary>Auto generated</summary>
  Private Shared sSerializer As Serialization.XmlSerializer
  ''' <summary>
  ''' Built on first use and then reused by every call in this class. The field is declared per
  ''' class, so each type here keeps its own serializer, built for exactly its own type rather than
  ''' for Code.
  ''' </summary>
  Private Shared ReadOnly Property Serializer As XmlSerializer
    Get
      If sSerializer Is Nothing Then
        ' The factory is given the concrete type, so the mapping covers this class with its
        ' XmlType name and namespace. Building it lazily means a type that is never converted
        ' never pays the cost of building a serializer.
        sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeGesetzlicherVertreter))
      End If
      Return sSerializer
    End Get
  End Property

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
    ' Both locals start as Nothing so the Finally block can tell which objects were actually
    ' created when an exception ends the Try part early.
    Dim lStreamReader As StreamReader = Nothing
    Dim lMemoryStream As MemoryStream = Nothing
    Try
      lMemoryStream = New MemoryStream()
      Dim settings As XmlWriterSettings = New XmlWriterSettings
      ' This encoding decides both the bytes written to the memory stream and the encoding named
      ' in the XML declaration, so the returned text declares the caller's encoding, for example
      ' utf-16 when Encoding.Unicode is passed.
      settings.Encoding = encoding
      Dim lXmlTextWriter As XmlWriter = XmlWriter.Create(lMemoryStream, settings)
      Serializer.Serialize(lXmlTextWriter, Me)
      ' After serializing, the position sits at the end of the written bytes; without rewinding to
      ' 0, ReadToEnd would start at the end and return an empty string.
      lMemoryStream.Seek(0, SeekOrigin.Begin)
      ' The bytes are decoded with the same encoding that wrote them; a different encoding here
      ' would garble any non-ASCII characters in the result.
      lStreamReader = New StreamReader(lMemoryStream, encoding)
      Return lStreamReader.ReadToEnd()
    Finally
      If lStreamReader IsNot Nothing Then lStreamReader.Dispose()
      If lMemoryStream IsNot Nothing Then lMemoryStream.Dispose()
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Function Serialize() As String
    Return Serialize(System.Text.Encoding.UTF8)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGesetzlicherVertreter, ByRef exception As Exception) As Boolean
    ' Both outputs are cleared before the attempt, so on failure the caller sees obj as Nothing
    ' with exception set, and on success exception stays Nothing.
    exception = Nothing
    obj = Nothing
    Try
      obj = CodeGesetzlicherVertreter.Deserialize(input)
      Return True
    Catch ex As Exception
      exception = ex
      Return False
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGesetzlicherVertreter) As Boolean
    ' The caught exception lands in this local and is dropped, so this overload reports only
    ' success or failure.
    Dim exception As Exception = Nothing
    Return Deserialize(input, obj, exception)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function Deserialize(ByVal input As String) As CodeGesetzlicherVertreter
    Dim lStringReader As StringReader = Nothing
    Try
      lStringReader = New StringReader(input)
      ' The XmlReader reads text that is already decoded, so no byte encoding is involved at this
      ' step; a Nothing input makes the StringReader constructor throw before any parsing starts.
      Return CType(Serializer.Deserialize(XmlReader.Create(lStringReader)), CodeGesetzlicherVertreter)
    Finally
      If lStringReader IsNot Nothing Then lStringReader.Dispose()
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function Deserialize(ByVal s As Stream) As CodeGesetzlicherVertreter
    ' Reading starts at the stream's current position, and the stream is not closed here, so the
    ' caller keeps ownership of it.
    Return CType(Serializer.Deserialize(s), CodeGesetzlicherVertreter)
  End Function

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As Exception) As Boolean
    exception = Nothing
    Try
      SaveToFile(fileName, encoding)
      Return True
    Catch e As Exception
      exception = e
      Return False
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
    Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
  End Function

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
    SaveToFile(fileName, System.Text.Encoding.UTF8)
  End Sub

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
    Dim streamWriter As StreamWriter = Nothing
    Try
      Dim xmlString As String = Serialize(encoding)
      streamWriter = New StreamWriter(fileName, False, encoding)
      streamWriter.WriteLine(xmlString)
      streamWriter.Close()
    Finally
      If streamWriter IsNot Nothing Then streamWriter.Dispose()
    End Try
  End Sub

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeGesetzlicherVertreter, ByRef exception As Exception) As Boolean
    exception = Nothing
    obj = Nothing
    Try
      obj = LoadFromFile(fileName, encoding)
      Return True
    Catch ex As Exception
      exception = ex
      Return False
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGesetzlicherVertreter, ByRef exception As Exception) As Boolean
    Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGesetzlicherVertreter) As Boolean
    Dim exception As Exception = Nothing
    Return LoadFromFile(fileName, obj, exception)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGesetzlicherVertreter
    Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeGesetzlicherVertreter
    Dim file As FileStream = Nothing
    Dim sr As StreamReader = Nothing
    Try
      file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = New StreamReader(file, encoding)
      Dim xmlString As String = sr.ReadToEnd()
      sr.Close()
      file.Close()
      Return CodeGesetzlicherVertreter.Deserialize(xmlString)
    Finally
      If file IsNot Nothing Then file.Dispose()
      If sr IsNot Nothing Then sr.Dispose()
    End Try
  End Function

#End Region

End Class

''' <summary>Auto generated</summary>
<Serializable()>
<DebuggerStepThrough()>
<System.CodeDom.Compiler.GeneratedCodeAttribute(
  "System.Xml",
  "4.8.4084.0")>
<XmlType("Code.Geschlecht",
         [Namespace]:="http://www.osci.de/xmeld30")>
<System.ComponentModel.DesignerCategoryAttribute("code")>
Public Class CodeGeschlecht
  Inherits Code

#Region "Serialize/Deserialize"

  ''' <summary>Auto generated</summary>
  Private Shared sSerializer As Serialization.XmlSerializer
  Private Shared ReadOnly Property Serializer As XmlSerializer
    Get
      ' Until the first call the field is Nothing; after that call, every Serialize and
      ' Deserialize overload of this class uses the same instance.
      If sSerializer Is Nothing Then
        sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeGeschlecht))
      End If
      Return sSerializer
    End Get
  End Property

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
    Dim lStreamReader As StreamReader = Nothing
    Dim lMemoryStream As MemoryStream = Nothing
    Try
      lMemoryStream = New MemoryStream()
      Dim settings As XmlWriterSettings = New XmlWriterSettings
      settings.Encoding = encoding
      Dim lXmlTextWriter As XmlWriter = XmlWriter.Create(lMemoryStream, settings)
      ' The instance is written through the XmlWriter configured above, so the encoding setting
      ' shapes both the declaration and the bytes in the memory stream.
      Serializer.Serialize(lXmlTextWriter, Me)
      lMemoryStream.Seek(0, SeekOrigin.Begin)
      lStreamReader = New StreamReader(lMemoryStream, encoding)
      Return lStreamReader.ReadToEnd()
    Finally
      ' The reader is disposed before the memory stream. Disposing a StreamReader also closes its
      ' underlying stream, and disposing the already closed MemoryStream again has no effect.
      If lStreamReader IsNot Nothing Then lStreamReader.Dispose()
      If lMemoryStream IsNot Nothing Then lMemoryStream.Dispose()
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Function Serialize() As String
    ' UTF-8 is fixed here, so the text declares utf-8 and matches what the one-argument SaveToFile
    ' writes.
    Return Serialize(System.Text.Encoding.UTF8)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGeschlecht, ByRef exception As Exception) As Boolean
    exception = Nothing
    obj = Nothing
    Try
      ' Any exception thrown by the string overload is caught below; obj is assigned only after
      ' parsing succeeds, so it keeps the Nothing set above when parsing fails.
      obj = CodeGeschlecht.Deserialize(input)
      Return True
    Catch ex As Exception
      exception = ex
      Return False
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGeschlecht) As Boolean
    Dim exception As Exception = Nothing
    Return Deserialize(input, obj, exception)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function Deserialize(ByVal input As String) As CodeGeschlecht
    Dim lStringReader As StringReader = Nothing
    Try
      lStringReader = New StringReader(input)
      Return CType(Serializer.Deserialize(XmlReader.Create(lStringReader)), CodeGeschlecht)
    Finally
      If lStringReader IsNot Nothing Then lStringReader.Dispose()
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function Deserialize(ByVal s As Stream) As CodeGeschlecht
    ' Unlike the string overload, this one passes the stream straight to the serializer without an
    ' XmlReader, so the stream's bytes and any encoding declaration in them decide how the text is
    ' decoded.
    Return CType(Serializer.Deserialize(s), CodeGeschlecht)
  End Function

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As Exception) As Boolean
    ' This Try-form has no object output to clear; only the exception slot is reset before the
    ' attempt.
    exception = Nothing
    Try
      SaveToFile(fileName, encoding)
      Return True
    Catch e As Exception
      exception = e
      Return False
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
    Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
  End Function

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
    SaveToFile(fileName, System.Text.Encoding.UTF8)
  End Sub

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
    Dim streamWriter As StreamWriter = Nothing
    Try
      ' The XML is produced before the file is opened, so a serialization error throws before the
      ' target file is created or truncated.
      Dim xmlString As String = Serialize(encoding)
      ' The False argument overwrites an existing file rather than appending to it, and the writer
      ' encodes with the same encoding that the declaration inside xmlString names.
      streamWriter = New StreamWriter(fileName, False, encoding)
      ' WriteLine appends a line break after the closing tag, so the saved text is one newline
      ' longer than the string that Serialize returns.
      streamWriter.WriteLine(xmlString)
      streamWriter.Close()
    Finally
      ' This also runs when opening the file throws; streamWriter is still Nothing in that case,
      ' and the check skips the call.
      If streamWriter IsNot Nothing Then streamWriter.Dispose()
    End Try
  End Sub

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeGeschlecht, ByRef exception As Exception) As Boolean
    exception = Nothing
    obj = Nothing
    Try
      ' Delegates to the throwing overload with the caller's encoding; a missing file, a read
      ' error or bad XML all end in the catch below.
      obj = LoadFromFile(fileName, encoding)
      Return True
    Catch ex As Exception
      exception = ex
      Return False
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGeschlecht, ByRef exception As Exception) As Boolean
    Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGeschlecht) As Boolean
    Dim exception As Exception = Nothing
    Return LoadFromFile(fileName, obj, exception)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGeschlecht
    ' The one-argument form assumes UTF-8, which matches files written by the one-argument
    ' SaveToFile.
    Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeGeschlecht
    Dim file As FileStream = Nothing
    Dim sr As StreamReader = Nothing
    Try
      file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = New StreamReader(file, encoding)
      Dim xmlString As String = sr.ReadToEnd()
      sr.Close()
      file.Close()
      Return CodeGeschlecht.Deserialize(xmlString)
    Finally
      If file IsNot Nothing Then file.Dispose()
      If sr IsNot Nothing Then sr.Dispose()
    End Try
  End Function

#End Region

End Class

''' <summary>Auto generated</summary>
<Serializable()>
<DebuggerStepThrough()>
<System.CodeDom.Compiler.GeneratedCodeAttribute(
  "System.Xml",
  "4.8.4084.0")>
<XmlType("Code.Fortschreibung.Datenuebermittlungsanlaesse.Fachspezifisch",
         [Namespace]:="http://www.osci.de/xmeld30")>
<System.ComponentModel.DesignerCategoryAttribute("code")>
Public Class CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch
  Inherits Code

#Region "Serialize/Deserialize"

  ''' <summary>Auto generated</summary>
  Private Shared sSerializer As Serialization.XmlSerializer
  Private Shared ReadOnly Property Serializer As XmlSerializer
    Get
      If sSerializer Is Nothing Then
        ' The serializer covers this class's mapping; the shared field is separate from the fields
        ' of the other four classes.
        sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch))
      End If
      Return sSerializer
    End Get
  End Property

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
    Dim lStreamReader As StreamReader = Nothing
    Dim lMemoryStream As MemoryStream = Nothing
    Try
      lMemoryStream = New MemoryStream()
      Dim settings As XmlWriterSettings = New XmlWriterSettings
      settings.Encoding = encoding
      Dim lXmlTextWriter As XmlWriter = XmlWriter.Create(lMemoryStream, settings)
      ' Writes this instance as XML into the in-memory stream; nothing reaches the caller until
      ' the stream is rewound and decoded below.
      Serializer.Serialize(lXmlTextWriter, Me)
      lMemoryStream.Seek(0, SeekOrigin.Begin)
      lStreamReader = New StreamReader(lMemoryStream, encoding)
      Return lStreamReader.ReadToEnd()
    Finally
      If lStreamReader IsNot Nothing Then lStreamReader.Dispose()
      If lMemoryStream IsNot Nothing Then lMemoryStream.Dispose()
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Function Serialize() As String
    Return Serialize(System.Text.Encoding.UTF8)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch, ByRef exception As Exception) As Boolean
    exception = Nothing
    obj = Nothing
    Try
      ' The three-argument string overload is the one that can throw; this wrapper turns its
      ' failure into a False return and a stored exception.
      obj = CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch.Deserialize(input)
      Return True
    Catch ex As Exception
      exception = ex
      Return False
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch) As Boolean
    Dim exception As Exception = Nothing
    ' Passes a throwaway local as the exception slot, so callers that only care whether parsing
    ' worked need not declare one.
    Return Deserialize(input, obj, exception)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function Deserialize(ByVal input As String) As CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch
    Dim lStringReader As StringReader = Nothing
    Try
      lStringReader = New StringReader(input)
      ' The CType cast assumes the serializer returns this class; the serializer was built for
      ' this type, so a successful parse yields it.
      Return CType(Serializer.Deserialize(XmlReader.Create(lStringReader)), CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch)
    Finally
      If lStringReader IsNot Nothing Then lStringReader.Dispose()
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function Deserialize(ByVal s As Stream) As CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch
    Return CType(Serializer.Deserialize(s), CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch)
  End Function

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As Exception) As Boolean
    ' Resetting first keeps the output clear on success, because the catch below is the only place
    ' that assigns it.
    exception = Nothing
    Try
      SaveToFile(fileName, encoding)
      Return True
    Catch e As Exception
      exception = e
      Return False
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
    Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
  End Function

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
    SaveToFile(fileName, System.Text.Encoding.UTF8)
  End Sub

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
    Dim streamWriter As StreamWriter = Nothing
    Try
      ' Serialize is overridable, so a derived class's override decides the text written here as
      ' well.
      Dim xmlString As String = Serialize(encoding)
      streamWriter = New StreamWriter(fileName, False, encoding)
      streamWriter.WriteLine(xmlString)
      streamWriter.Close()
    Finally
      If streamWriter IsNot Nothing Then streamWriter.Dispose()
    End Try
  End Sub

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch, ByRef exception As Exception) As Boolean
    exception = Nothing
    obj = Nothing
    Try
      obj = LoadFromFile(fileName, encoding)
      Return True
    Catch ex As Exception
      exception = ex
      Return False
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch, ByRef exception As Exception) As Boolean
    Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch) As Boolean
    Dim exception As Exception = Nothing
    Return LoadFromFile(fileName, obj, exception)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String) As CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch
    Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch
    Dim file As FileStream = Nothing
    Dim sr As StreamReader = Nothing
    Try
      ' FileMode.Open requires the file to exist; a missing path throws FileNotFoundException,
      ' which the Try-style overloads turn into a False result.
      file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = New StreamReader(file, encoding)
      ' The whole file is decoded into memory with the given encoding before parsing; a file
      ' written in a different encoding than the one passed here yields altered text.
      Dim xmlString As String = sr.ReadToEnd()
      sr.Close()
      ' Both handles are closed before parsing, so the file is no longer held open while the XML
      ' is deserialized or if parsing throws.
      file.Close()
      Return CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch.Deserialize(xmlString)
    Finally
      ' Disposing after Close repeats the release, which these stream types accept without error;
      ' the Finally still releases the file when reading stops partway.
      If file IsNot Nothing Then file.Dispose()
      If sr IsNot Nothing Then sr.Dispose()
    End Try
  End Function

#End Region

End Class

''' <summary>Auto generated</summary>
<Serializable()>
<DebuggerStepThrough()>
<System.CodeDom.Compiler.GeneratedCodeAttribute(
  "System.Xml",
  "4.8.4084.0")>
<XmlType("Code.Fortschreibung.Aenderungsart",
         [Namespace]:="http://www.osci.de/xmeld30")>
<System.ComponentModel.DesignerCategoryAttribute("code")>
Public Class CodeFortschreibungAenderungsart
  Inherits Code

#Region "Serialize/Deserialize"

  ''' <summary>Auto generated</summary>
  Private Shared sSerializer As Serialization.XmlSerializer
  Private Shared ReadOnly Property Serializer As XmlSerializer
    Get
      If sSerializer Is Nothing Then
        sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeFortschreibungAenderungsart))
      End If
      Return sSerializer
    End Get
  End Property

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
    Dim lStreamReader As StreamReader = Nothing
    Dim lMemoryStream As MemoryStream = Nothing
    Try
      lMemoryStream = New MemoryStream()
      Dim settings As XmlWriterSettings = New XmlWriterSettings
      settings.Encoding = encoding
      Dim lXmlTextWriter As XmlWriter = XmlWriter.Create(lMemoryStream, settings)
      ' Serializes into the memory stream first; the StreamReader is created only afterwards, so a
      ' failure here leaves lStreamReader as Nothing for the Finally block.
      Serializer.Serialize(lXmlTextWriter, Me)
      lMemoryStream.Seek(0, SeekOrigin.Begin)
      lStreamReader = New StreamReader(lMemoryStream, encoding)
      ' ReadToEnd copies the whole document into a String, so memory use grows with the size of
      ' the serialized instance.
      Return lStreamReader.ReadToEnd()
    Finally
      If lStreamReader IsNot Nothing Then lStreamReader.Dispose()
      If lMemoryStream IsNot Nothing Then lMemoryStream.Dispose()
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Function Serialize() As String
    Return Serialize(System.Text.Encoding.UTF8)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeFortschreibungAenderungsart, ByRef exception As Exception) As Boolean
    exception = Nothing
    obj = Nothing
    Try
      ' On success obj receives the parsed instance; the True return is reached only if no
      ' exception was thrown.
      obj = CodeFortschreibungAenderungsart.Deserialize(input)
      Return True
    Catch ex As Exception
      exception = ex
      Return False
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeFortschreibungAenderungsart) As Boolean
    Dim exception As Exception = Nothing
    Return Deserialize(input, obj, exception)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function Deserialize(ByVal input As String) As CodeFortschreibungAenderungsart
    Dim lStringReader As StringReader = Nothing
    Try
      lStringReader = New StringReader(input)
      ' XmlReader.Create wraps the StringReader; the Finally disposes the StringReader once the
      ' parse has returned or thrown.
      Return CType(Serializer.Deserialize(XmlReader.Create(lStringReader)), CodeFortschreibungAenderungsart)
    Finally
      If lStringReader IsNot Nothing Then lStringReader.Dispose()
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function Deserialize(ByVal s As Stream) As CodeFortschreibungAenderungsart
    Return CType(Serializer.Deserialize(s), CodeFortschreibungAenderungsart)
  End Function

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As Exception) As Boolean
    exception = Nothing
    Try
      SaveToFile(fileName, encoding)
      Return True
    Catch e As Exception
      exception = e
      Return False
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
    ' Forwards with UTF-8 and the caller's exception slot, so the result and the exception match
    ' the three-argument form.
    Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
  End Function

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
    ' Throwing variant of the save, with UTF-8 fixed; any IO or serialization error reaches the
    ' caller unchanged.
    SaveToFile(fileName, System.Text.Encoding.UTF8)
  End Sub

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
    Dim streamWriter As StreamWriter = Nothing
    Try
      Dim xmlString As String = Serialize(encoding)
      streamWriter = New StreamWriter(fileName, False, encoding)
      streamWriter.WriteLine(xmlString)
      streamWriter.Close()
    Finally
      If streamWriter IsNot Nothing Then streamWriter.Dispose()
    End Try
  End Sub

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeFortschreibungAenderungsart, ByRef exception As Exception) As Boolean
    ' The object output is set to Nothing before loading, so a failed load never leaves a value
    ' from an earlier call in the caller's variable.
    exception = Nothing
    obj = Nothing
    Try
      obj = LoadFromFile(fileName, encoding)
      Return True
    Catch ex As Exception
      exception = ex
      Return False
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeFortschreibungAenderungsart, ByRef exception As Exception) As Boolean
    ' Adds UTF-8 as the default encoding and keeps both ByRef outputs, which the four-argument
    ' overload then fills.
    Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeFortschreibungAenderungsart) As Boolean
    ' Captures and discards the exception, so callers get only True or False, with obj Nothing on
    ' False.
    Dim exception As Exception = Nothing
    Return LoadFromFile(fileName, obj, exception)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String) As CodeFortschreibungAenderungsart
    ' Convenience form that throws on failure; pair it with the one-argument SaveToFile so both
    ' sides use UTF-8.
    Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeFortschreibungAenderungsart
    Dim file As FileStream = Nothing
    Dim sr As StreamReader = Nothing
    Try
      file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = New StreamReader(file, encoding)
      Dim xmlString As String = sr.ReadToEnd()
      sr.Close()
      file.Close()
      ' Parsing goes through the string overload, so files and strings follow one parsing path
      ' with the same serializer.
      Return CodeFortschreibungAenderungsart.Deserialize(xmlString)
    Finally
      If file IsNot Nothing Then file.Dispose()
      If sr IsNot Nothing Then sr.Dispose()
    End Try
  End Function

#End Region

End Class

''' <summary>Auto generated</summary>
<Serializable()>
<DebuggerStepThrough()>
<System.CodeDom.Compiler.GeneratedCodeAttribute(
  "System.Xml",
  "4.8.4084.0")>
<XmlType("Code.Familienstand.Beendigungsgrund",
         [Namespace]:="http://www.osci.de/xmeld30")>
<System.ComponentModel.DesignerCategoryAttribute("code")>
Public Class CodeFamilienstandBeendigungsgrund
  Inherits Code

#Region "Serialize/Deserialize"

  ''' <summary>Auto generated</summary>
  Private Shared sSerializer As Serialization.XmlSerializer
  ''' <summary>
  ''' Read-only access to the lazily created serializer; every read and write of this class goes
  ''' through this property.
  ''' </summary>
  Private Shared ReadOnly Property Serializer As XmlSerializer
    Get
      If sSerializer Is Nothing Then
        sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeFamilienstandBeendigungsgrund))
      End If
      Return sSerializer
    End Get
  End Property

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
    Dim lStreamReader As StreamReader = Nothing
    Dim lMemoryStream As MemoryStream = Nothing
    Try
      lMemoryStream = New MemoryStream()
      Dim settings As XmlWriterSettings = New XmlWriterSettings
      settings.Encoding = encoding
      ' The writer writes into the memory stream; its encoding comes from the settings, and the
      ' XML declaration it writes names that encoding.
      Dim lXmlTextWriter As XmlWriter = XmlWriter.Create(lMemoryStream, settings)
      Serializer.Serialize(lXmlTextWriter, Me)
      lMemoryStream.Seek(0, SeekOrigin.Begin)
      lStreamReader = New StreamReader(lMemoryStream, encoding)
      ' The returned String holds the declaration of the chosen encoding even though a .NET String
      ' is stored in UTF-16 internally.
      Return lStreamReader.ReadToEnd()
    Finally
      If lStreamReader IsNot Nothing Then lStreamReader.Dispose()
      If lMemoryStream IsNot Nothing Then lMemoryStream.Dispose()
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Function Serialize() As String
    Return Serialize(System.Text.Encoding.UTF8)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeFamilienstandBeendigungsgrund, ByRef exception As Exception) As Boolean
    exception = Nothing
    obj = Nothing
    Try
      ' Calls the throwing string overload; any exception it raises is caught below and stored in
      ' the exception output.
      obj = CodeFamilienstandBeendigungsgrund.Deserialize(input)
      Return True
    Catch ex As Exception
      exception = ex
      Return False
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeFamilienstandBeendigungsgrund) As Boolean
    ' Keeps the Try-style shape but hides the exception; inspect it through the three-argument
    ' overload when the cause matters.
    Dim exception As Exception = Nothing
    Return Deserialize(input, obj, exception)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function Deserialize(ByVal input As String) As CodeFamilienstandBeendigungsgrund
    Dim lStringReader As StringReader = Nothing
    Try
      lStringReader = New StringReader(input)
      Return CType(Serializer.Deserialize(XmlReader.Create(lStringReader)), CodeFamilienstandBeendigungsgrund)
    Finally
      If lStringReader IsNot Nothing Then lStringReader.Dispose()
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function Deserialize(ByVal s As Stream) As CodeFamilienstandBeendigungsgrund
    ' No Finally is needed here because this method creates no reader of its own; the stream is
    ' left open for the caller.
    Return CType(Serializer.Deserialize(s), CodeFamilienstandBeendigungsgrund)
  End Function

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As Exception) As Boolean
    exception = Nothing
    Try
      SaveToFile(fileName, encoding)
      Return True
    Catch e As Exception
      exception = e
      Return False
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
    Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
  End Function

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
    ' Saves with UTF-8 and throws on failure, unlike the Function forms that return a Boolean.
    SaveToFile(fileName, System.Text.Encoding.UTF8)
  End Sub

  ''' <summary>Auto generated</summary>
  Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
    Dim streamWriter As StreamWriter = Nothing
    Try
      Dim xmlString As String = Serialize(encoding)
      streamWriter = New StreamWriter(fileName, False, encoding)
      ' Writes the complete document in one call; Close below flushes the buffered text to disk
      ' before the Finally runs.
      streamWriter.WriteLine(xmlString)
      streamWriter.Close()
    Finally
      If streamWriter IsNot Nothing Then streamWriter.Dispose()
    End Try
  End Sub

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeFamilienstandBeendigungsgrund, ByRef exception As Exception) As Boolean
    exception = Nothing
    obj = Nothing
    Try
      ' Calls the throwing overload with the caller's encoding, so a missing file or bad XML sets
      ' exception and returns False.
      obj = LoadFromFile(fileName, encoding)
      Return True
    Catch ex As Exception
      exception = ex
      Return False
    End Try
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeFamilienstandBeendigungsgrund, ByRef exception As Exception) As Boolean
    ' Supplies UTF-8 and forwards both outputs unchanged to the four-argument overload.
    Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeFamilienstandBeendigungsgrund) As Boolean
    Dim exception As Exception = Nothing
    ' The exception from the three-argument overload is dropped; obj is Nothing whenever this
    ' returns False.
    Return LoadFromFile(fileName, obj, exception)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String) As CodeFamilienstandBeendigungsgrund
    ' Throws on any failure; use a Try-style overload when a missing or invalid file is an
    ' expected case.
    Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
  End Function

  ''' <summary>Auto generated</summary>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeFamilienstandBeendigungsgrund
    Dim file As FileStream = Nothing
    Dim sr As StreamReader = Nothing
    Try
      file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = New StreamReader(file, encoding)
      Dim xmlString As String = sr.ReadToEnd()
      sr.Close()
      file.Close()
      ' Hands the decoded text to the string overload, so parsing errors here propagate the same
      ' way they do when a String is deserialized directly.
      Return CodeFamilienstandBeendigungsgrund.Deserialize(xmlString)
    Finally
      If file IsNot Nothing Then file.Dispose()
      If sr IsNot Nothing Then sr.Dispose()
    End Try
  End Function

#End Region

End Class

End Namespace
