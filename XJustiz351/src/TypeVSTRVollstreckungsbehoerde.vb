' Maps the Type.VSTR.Vollstreckungsbehoerde XML type, which holds two strings: name and ort.
' Serialize and the Deserialize overloads turn it into XML text and back, and SaveToFile and
' LoadFromFile wrap those around a file. All of them use one XmlSerializer cached in a shared
' field. The ShouldSerialize functions drop empty strings as well as Nothing from the written XML.
Imports System.Xml.Serialization
Imports XJustizTools

#Disable Warning

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
System.SerializableAttribute(), _
System.ComponentModel.DesignerCategoryAttribute("code"), _
System.Xml.Serialization.XmlTypeAttribute([TypeName]:="Type.VSTR.Vollstreckungsbehoerde", [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeVSTRVollstreckungsbehoerde

   Private mname As String

   Private mort As String

   ''' <summary>
   ''' Created on the first read of SerializerXml and shared by all instances afterwards.
   ''' </summary>
   Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

   ''' <summary>
   ''' Written as the name element in the xjustiz namespace, since no XmlElement attribute renames
   ''' it.
   ''' </summary>
   Public Property name() As String
      Get
         Return Me.mname
      End Get
      Set
         Me.mname = value
      End Set
   End Property

   Public Property ort() As String
      Get
         Return Me.mort
      End Get
      Set
         Me.mort = value
      End Set
   End Property

   Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
      Get
         If (_serializerXml Is Nothing) Then
            _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeVSTRVollstreckungsbehoerde))
         End If
         Return _serializerXml
      End Get
   End Property

   Public Overridable Function ShouldSerializename() As Boolean
      ' IsNullOrEmpty treats "" like Nothing, so an empty string is not written. For example, name
      ' = "" gives no name element, and after a round trip through Serialize and Deserialize, name
      ' is Nothing rather than "".
      Return Not String.IsNullOrEmpty(Me.name)
   End Function

   Public Overridable Function ShouldSerializeort() As Boolean
      ' ort follows the same rule: Nothing or "" leaves the ort element out.
      Return Not String.IsNullOrEmpty(Me.ort)
   End Function

   Public Overridable Function Serialize() As String
      Dim reader As System.IO.StreamReader = Nothing
      Dim stream As System.IO.MemoryStream = Nothing
      Try
         stream = New System.IO.MemoryStream()
         Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
         settings.Indent = True
         settings.IndentChars = "  "
         ' Each attribute goes on its own line and elements are indented by two spaces.
         settings.NewLineOnAttributes = True
         Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(stream, settings)
         SerializerXml.Serialize(writer, Me)
         ' Rewinding after writing lets ReadToEnd see the XML; at the end position it would return
         ' an empty string.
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

   Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeVSTRVollstreckungsbehoerde, ByRef exception As System.Exception) As Boolean
      exception = Nothing
      ' Cleared up front, so when the method returns False, obj is always Nothing.
      obj = Nothing
      Try
         obj = Deserialize(input)
         Return True
      Catch ex As System.Exception
         exception = ex
         Return False
      End Try
   End Function

   Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeVSTRVollstreckungsbehoerde) As Boolean
      Dim exception As System.Exception = Nothing
      Return Deserialize(input, obj, exception)
   End Function

   Public Shared Function Deserialize(ByVal input As String) As TypeVSTRVollstreckungsbehoerde
      Dim stringReader As System.IO.StringReader = Nothing
      Try
         stringReader = New System.IO.StringReader(input)
         ' A Nothing input throws from the StringReader constructor. Malformed XML, or a root
         ' element that is not Type.VSTR.Vollstreckungsbehoerde, throws InvalidOperationException
         ' from XmlSerializer.
         Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), TypeVSTRVollstreckungsbehoerde)
      Finally
         If (Not (stringReader) Is Nothing) Then
            stringReader.Dispose()
         End If
      End Try
   End Function

   Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeVSTRVollstreckungsbehoerde
      ' The caller keeps ownership of the stream, which is read from its current position and left
      ' open.
      Return CType(SerializerXml.Deserialize(s), TypeVSTRVollstreckungsbehoerde)
   End Function

   Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
      exception = Nothing
      Try
         SaveToFile(fileName)
         Return True
      Catch ex As System.Exception
         exception = ex
         Return False
      End Try
   End Function

   Public Overridable Sub SaveToFile(ByVal fileName As String)
      Dim writer As System.IO.StreamWriter = Nothing
      Try
         ' The XML is built before the file is opened, so a failure here does not truncate an
         ' existing file.
         Dim xmlString As String = Serialize()
         Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
         writer = xmlFile.CreateText()
         writer.WriteLine(xmlString)
         ' Close on the normal path and Dispose in Finally on the error path both release the file
         ' handle; a second dispose after Close does nothing.
         writer.Close()
      Finally
         If (Not (writer) Is Nothing) Then
            writer.Dispose()
         End If
      End Try
   End Sub

   Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeVSTRVollstreckungsbehoerde, ByRef exception As System.Exception) As Boolean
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

   Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeVSTRVollstreckungsbehoerde) As Boolean
      Dim exception As System.Exception = Nothing
      Return LoadFromFile(fileName, obj, exception)
   End Function

   Public Shared Function LoadFromFile(ByVal fileName As String) As TypeVSTRVollstreckungsbehoerde
      Dim file As System.IO.FileStream = Nothing
      Dim reader As System.IO.StreamReader = Nothing
      Try
         ' FileMode.Open with read access throws when the file is absent. The ByRef overloads
         ' report that as False with the exception.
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
