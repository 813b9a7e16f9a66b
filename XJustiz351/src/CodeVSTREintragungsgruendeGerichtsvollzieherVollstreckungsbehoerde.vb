' Maps the XJustiz schema type
' Code.VSTR.Eintragungsgruende.Gerichtsvollzieher.Vollstreckungsbehoerde onto a class derived from
' Code and adds no members beyond string and file round-trip helpers. Writing runs from SaveToFile
' to Serialize, which feeds the shared serializer into a memory stream and reads the text back.
' Reading runs from LoadFromFile, which reads the file's text, to Deserialize(String), which
' parses it with the same serializer. Each Boolean overload wraps a throwing one and returns the
' exception through a ByRef argument instead of raising it.
Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Diagnostics.CodeAnalysis
Imports System.Xml
Imports System.Xml.Serialization

<Serializable()>
<CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0")>
<DesignerCategory("code")>
<XmlType(TypeName:="Code.VSTR.Eintragungsgruende.Gerichtsvollzieher.Vollstreckungsbehoerde", [Namespace]:="http://www.xjustiz.de")>
Public Class CodeVSTREintragungsgruendeGerichtsvollzieherVollstreckungsbehoerde
  Inherits Code

#Region "XML Serialization"
  ''' <summary>
  ''' Serializes current CodeVSTREintragungsgruendeGerichtsvollzieherVollstreckungsbehoerde object into an XML encoded string.
  ''' </summary>
  ''' <returns>XML encoded string containing the values of all properties.</returns>
  Public Overridable Shadows Function Serialize() As String
    ' Serialize is declared Shadows, so it hides the base member rather than overriding it. A call
    ' through a variable typed as Code reaches the base version, not this one.
    Dim reader As StreamReader = Nothing
    Dim stream As MemoryStream = Nothing
    Dim output As String = vbNullString

    Try
      stream = New MemoryStream()
      Dim settings As XmlWriterSettings = New XmlWriterSettings()
      settings.Indent = True
      settings.IndentChars = "  "
      ' Indentation and one attribute per line put line breaks and spaces into the returned text,
      ' so string comparisons against other XML must allow for them.
      settings.NewLineOnAttributes = True
      Dim xmlWriter As XmlWriter = XmlWriter.Create(stream, settings)
      SerializerXml.Serialize(xmlWriter, Me)
      ' After writing, the stream sits at its end; rewinding to the start lets the reader return
      ' everything just written.
      stream.Seek(0, SeekOrigin.Begin)
      reader = New StreamReader(stream)
      output = reader.ReadToEnd()
    Finally

      ' Disposing the StreamReader also closes the memory stream it wraps, so the later Dispose on
      ' the stream has no further effect.
      If reader IsNot Nothing Then
        reader.Dispose()
      End If

      If stream IsNot Nothing Then
        stream.Dispose()
      End If
    End Try

    Return output
  End Function

  ''' <summary>
  ''' Deserializes XML encoded string into the specified type (CodeVSTREintragungsgruendeGerichtsvollzieherVollstreckungsbehoerde).
  ''' </summary>
  ''' <param name="input">Input string.</param>
  ''' <param name="obj">Output CodeVSTREintragungsgruendeGerichtsvollzieherVollstreckungsbehoerde object.</param>
  ''' <param name="exception">Output Exception value if deserialization failed.</param>
  ''' <returns>True if this XmlSerializer can deserialize the object; otherwise, false.</returns>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeVSTREintragungsgruendeGerichtsvollzieherVollstreckungsbehoerde, ByRef [exception] As Exception) As Boolean
    ' Both outputs are cleared first. On failure the caller gets obj as Nothing plus the caught
    ' exception, and on success exception stays Nothing.
    [exception] = Nothing
    obj = Nothing

    Try
      obj = Deserialize(input)
      Return True
    Catch ex As Exception
      [exception] = ex
      Return False
    End Try
  End Function

  ''' <summary>
  ''' This form discards the exception, so only the Boolean result tells the caller whether parsing
  ''' worked.
  ''' </summary>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeVSTREintragungsgruendeGerichtsvollzieherVollstreckungsbehoerde) As Boolean
    Dim ex As Exception = Nothing
    Return Deserialize(input, obj, ex)
  End Function

  ''' <summary>
  ''' This form throws: XmlSerializer wraps malformed XML or a root element it does not expect in an
  ''' InvalidOperationException, and a null input fails in the StringReader constructor.
  ''' </summary>
  Public Shared Function Deserialize(ByVal input As String) As CodeVSTREintragungsgruendeGerichtsvollzieherVollstreckungsbehoerde
    Dim stringReader As StringReader = Nothing

    Try
      stringReader = New StringReader(input)
      Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), CodeVSTREintragungsgruendeGerichtsvollzieherVollstreckungsbehoerde)
    Finally

      If stringReader IsNot Nothing Then
        stringReader.Dispose()
      End If
    End Try
  End Function

  ''' <summary>
  ''' The caller owns the stream. Reading starts at its current position, and the stream is not
  ''' closed here.
  ''' </summary>
  Public Shared Function Deserialize(ByVal s As Stream) As CodeVSTREintragungsgruendeGerichtsvollzieherVollstreckungsbehoerde
    Return CType(SerializerXml.Deserialize(s), CodeVSTREintragungsgruendeGerichtsvollzieherVollstreckungsbehoerde)
  End Function

  ''' <summary>
  ''' Saves current CodeVSTREintragungsgruendeGerichtsvollzieherVollstreckungsbehoerde object into a file.
  ''' </summary>
  ''' <param name="fileName">The name of the file to save to.</param>
  ''' <param name="exception">Output Exception value if failed.</param>
  ''' <returns>True if can save the object; otherwise, false.</returns>
  Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef [exception] As Exception) As Boolean
    [exception] = Nothing

    Try
      ' Errors from serializing, creating or writing the file are caught below and handed back
      ' through exception.
      SaveToFile(fileName)
      Return True
    Catch ex As Exception
      [exception] = ex
      Return False
    End Try
  End Function

  Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)
    Dim streamWriter As StreamWriter = Nothing

    Try
      Dim xmlString = Serialize()
      Dim xmlFile As FileInfo = New FileInfo(fileName)
      ' CreateText creates the file or truncates an existing one. WriteLine then appends a line
      ' break after the XML.
      streamWriter = xmlFile.CreateText()
      streamWriter.WriteLine(xmlString)
      streamWriter.Close()
    Finally

      If streamWriter IsNot Nothing Then
        streamWriter.Dispose()
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Load CodeVSTREintragungsgruendeGerichtsvollzieherVollstreckungsbehoerde object from the file
  ''' </summary>
  ''' <param name="fileName">The name of the file to deserialize from.</param>
  ''' <param name="obj">Output CodeVSTREintragungsgruendeGerichtsvollzieherVollstreckungsbehoerde object.</param>
  ''' <param name="exception">Output Exception value if failed.</param>
  ''' <returns>True if can load the object; otherwise, false.</returns>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeVSTREintragungsgruendeGerichtsvollzieherVollstreckungsbehoerde, ByRef [exception] As Exception) As Boolean
    [exception] = Nothing
    obj = Nothing

    Try
      obj = LoadFromFile(fileName)
      Return True
    Catch ex As Exception
      [exception] = ex
      Return False
    End Try
  End Function

  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeVSTREintragungsgruendeGerichtsvollzieherVollstreckungsbehoerde) As Boolean
    Dim ex As Exception = Nothing
    Return LoadFromFile(fileName, obj, ex)
  End Function

  Public Shared Function LoadFromFile(ByVal fileName As String) As CodeVSTREintragungsgruendeGerichtsvollzieherVollstreckungsbehoerde
    Dim file As FileStream = Nothing
    Dim sr As StreamReader = Nothing

    Try
      ' FileMode.Open needs an existing file; a missing one raises FileNotFoundException, which
      ' the Boolean overloads turn into False.
      file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = New StreamReader(file)
      Dim xmlString As String = sr.ReadToEnd()
      sr.Close()
      file.Close()
      ' The whole file is read into a string first, so the file is already closed while parsing
      ' runs.
      Return Deserialize(xmlString)
    Finally

      If file IsNot Nothing Then
        file.Dispose()
      End If

      If sr IsNot Nothing Then
        sr.Dispose()
      End If
    End Try
  End Function

#End Region

#Region "Helper Methods"
  ''' <summary>
  ''' The serializer is built on first access and kept in the shared field, so every call of this
  ''' class reuses one instance instead of constructing a new XmlSerializer each time.
  ''' </summary>
  Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
    Get

      If _serializerXml Is Nothing Then
        _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeVSTREintragungsgruendeGerichtsvollzieherVollstreckungsbehoerde))
      End If

      Return _serializerXml
    End Get
  End Property
  Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
#End Region
End Class
