' Gives the Code.VSTR.Anrede.Partei XML type, whose content comes from the base class Code, a
' round trip through text. Serialize writes an instance to indented XML. The Deserialize overloads
' rebuild an instance from a string or a stream, and SaveToFile and LoadFromFile wrap those two
' around a file. Every path goes through one XmlSerializer that is cached in a shared field. The
' ByRef overloads report failure as False plus the caught exception instead of throwing.
Imports System.Xml.Serialization
Imports XJustizTools

#Disable Warning

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute(), _
System.ComponentModel.DesignerCategoryAttribute("code"), _
System.Xml.Serialization.XmlTypeAttribute([TypeName]:="Code.VSTR.Anrede.Partei", [Namespace]:="http://www.xjustiz.de")> _
Public Class CodeVSTRAnredePartei
   Inherits Code

   ''' <summary>
   ''' Shared by every instance and by the shared Deserialize and LoadFromFile methods; it stays
   ''' Nothing until SerializerXml is first read.
   ''' </summary>
   Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

   Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
      Get
         If (_serializerXml Is Nothing) Then
            _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeVSTRAnredePartei))
         End If
         Return _serializerXml
      End Get
   End Property

   ''' <summary>
   ''' Shadows hides the base class's member of the same name rather than overriding it, so a call
   ''' made through a variable typed as Code runs the base version, not this one.
   ''' </summary>
   Public Overridable Shadows Function Serialize() As String
      Dim reader As System.IO.StreamReader = Nothing
      Dim stream As System.IO.MemoryStream = Nothing
      Try
         stream = New System.IO.MemoryStream()
         Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
         settings.Indent = True
         settings.IndentChars = "  "
         ' Two-space indentation with each attribute on its own line makes the text readable
         ' rather than compact.
         settings.NewLineOnAttributes = True
         Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(stream, settings)
         SerializerXml.Serialize(writer, Me)
         ' The writer leaves the position at the end of the stream, so without this rewind
         ' ReadToEnd would return an empty string.
         stream.Seek(0, System.IO.SeekOrigin.Begin)
         reader = New System.IO.StreamReader(stream)
         Return reader.ReadToEnd()
      Finally
         If (Not (reader) Is Nothing) Then
            reader.Dispose()
         End If
         If (Not (stream) Is Nothing) Then
            stream.Dispose()
         End If
      End Try
   End Function

   Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeVSTRAnredePartei, ByRef exception As System.Exception) As Boolean
      ' Both ByRef results are cleared first, so after a failure obj is Nothing and exception
      ' holds only the error from this call.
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

   Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeVSTRAnredePartei) As Boolean
      Dim exception As System.Exception = Nothing
      Return Deserialize(input, obj, exception)
   End Function

   Public Shared Function Deserialize(ByVal input As String) As CodeVSTRAnredePartei
      Dim stringReader As System.IO.StringReader = Nothing
      Try
         stringReader = New System.IO.StringReader(input)
         ' If input is Nothing, the StringReader constructor throws. XmlSerializer reports
         ' malformed XML, or a root element that does not map to this type, as an
         ' InvalidOperationException.
         Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeVSTRAnredePartei)
      Finally
         If (Not (stringReader) Is Nothing) Then
            stringReader.Dispose()
         End If
      End Try
   End Function

   Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeVSTRAnredePartei
      ' Reading starts at the stream's current position, and the stream is left open for the
      ' caller to dispose.
      Return CType(SerializerXml.Deserialize(s), CodeVSTRAnredePartei)
   End Function

   Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
      exception = Nothing
      Try
         SaveToFile(fileName)
         Return True
      Catch ex As System.Exception
         exception = ex
         Return False
      End Try
   End Function

   Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)
      Dim writer As System.IO.StreamWriter = Nothing
      Try
         ' Serializing before CreateText means that a serialization error leaves an existing file
         ' untouched. CreateText truncates or creates the file, and WriteLine adds a newline after
         ' the XML.
         Dim xmlString As String = Serialize()
         Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
         writer = xmlFile.CreateText()
         writer.WriteLine(xmlString)
         writer.Close()
      Finally
         If (Not (writer) Is Nothing) Then
            writer.Dispose()
         End If
      End Try
   End Sub

   Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeVSTRAnredePartei, ByRef exception As System.Exception) As Boolean
      exception = Nothing
      obj = Nothing
      Try
         obj = LoadFromFile(fileName)
         Return True
      Catch ex As System.Exception
         exception = ex
         Return False
      End Try
   End Function

   Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeVSTRAnredePartei) As Boolean
      Dim exception As System.Exception = Nothing
      Return LoadFromFile(fileName, obj, exception)
   End Function

   Public Shared Function LoadFromFile(ByVal fileName As String) As CodeVSTRAnredePartei
      Dim file As System.IO.FileStream = Nothing
      Dim reader As System.IO.StreamReader = Nothing
      Try
         ' FileMode.Open throws when the file is missing. The text is read whole and the file
         ' closed before Deserialize parses it.
         file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
         reader = New System.IO.StreamReader(file)
         Dim xmlString As String = reader.ReadToEnd()
         reader.Close()
         file.Close()
         Return Deserialize(xmlString)
      Finally
         If (Not (file) Is Nothing) Then
            file.Dispose()
         End If
         If (Not (reader) Is Nothing) Then
            reader.Dispose()
         End If
      End Try
   End Function
End Class
