' Maps the root element nachricht.vstr.entscheidung.schuldnerwiderspruch.0900001 to an object with
' three parts: a message header, base data and technical data. It also carries an
' xsi:schemaLocation attribute. Serialize and the Deserialize overloads convert between that
' object and XML text, and SaveToFile and LoadFromFile wrap them around a file. All of them share
' one lazily built XmlSerializer. The ShouldSerialize functions tell that serializer to leave out
' any part that is Nothing.
Imports System.Xml.Serialization
Imports XJustizTools

#Disable Warning

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute(), _
System.ComponentModel.DesignerCategoryAttribute("code"), _
System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de"), _
System.Xml.Serialization.XmlRootAttribute("nachricht.vstr.entscheidung.schuldnerwiderspruch.0900001", [Namespace]:="http://www.xjustiz.de", IsNullable:=False)> _
Public Class nachrichtvstrentscheidungschuldnerwiderspruch0900001

   ''' <summary>
   ''' Header part, written as the nachrichtenkopf element. No XmlElement attribute renames it, so
   ''' the element name is the property name in the xjustiz namespace.
   ''' </summary>
   Private mnachrichtenkopf As TypeGDSNachrichtenkopf

   Private mgrunddaten As TypeGDSGrunddaten

   ''' <summary>
   ''' Technical data part, whose type is the nested anonymous Fachdaten type of this message.
   ''' </summary>
   Private mfachdaten As nachrichtvstrentscheidungschuldnerwiderspruch0900001Fachdaten

   ''' <summary>
   ''' Cached once per type and shared by all instances and by the shared methods.
   ''' </summary>
   Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

   Public Property nachrichtenkopf() As TypeGDSNachrichtenkopf
      Get
         Return Me.mnachrichtenkopf
      End Get
      Set
         Me.mnachrichtenkopf = value
      End Set
   End Property

   Public Property grunddaten() As TypeGDSGrunddaten
      Get
         Return Me.mgrunddaten
      End Get
      Set
         Me.mgrunddaten = value
      End Set
   End Property

   Public Property fachdaten() As nachrichtvstrentscheidungschuldnerwiderspruch0900001Fachdaten
      Get
         Return Me.mfachdaten
      End Get
      Set
         Me.mfachdaten = value
      End Set
   End Property

   ''' <summary>
   ''' The field initializer puts this value on every new instance, so Serialize writes the
   ''' attribute unless a caller sets the field to Nothing. On Deserialize, a schemaLocation in the
   ''' input replaces the default, and the initial value stays if the input has none.
   ''' </summary>
   <System.Xml.Serialization.XmlAttributeAttribute("schemaLocation", [Namespace]:="http://www.w3.org/2001/XMLSchema-instance")> _
   Public SchemaLocation As String = "http://www.xjustiz.de xjustiz_0900_vollstreckung_3_3.xsd"

   Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
      Get
         If (_serializerXml Is Nothing) Then
            ' The serializer is built on the first read of this property, and every later call
            ' returns the same one.
            _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtvstrentscheidungschuldnerwiderspruch0900001))
         End If
         Return _serializerXml
      End Get
   End Property

   ''' <summary>
   ''' XmlSerializer finds ShouldSerialize plus a property name by convention and calls it before
   ''' writing that element. Returning False here when the header is Nothing means no
   ''' nachrichtenkopf element is written at all.
   ''' </summary>
   Public Overridable Function ShouldSerializenachrichtenkopf() As Boolean
      Return Not Object.Equals(Me.mnachrichtenkopf, Nothing)
   End Function

   Public Overridable Function ShouldSerializegrunddaten() As Boolean
      Return Not Object.Equals(Me.mgrunddaten, Nothing)
   End Function

   ''' <summary>
   ''' With fachdaten Nothing, the written message has only the parts that are set, for example
   ''' nachrichtenkopf and grunddaten.
   ''' </summary>
   Public Overridable Function ShouldSerializefachdaten() As Boolean
      Return Not Object.Equals(Me.mfachdaten, Nothing)
   End Function

   Public Overridable Function Serialize() As String
      Dim reader As System.IO.StreamReader = Nothing
      Dim stream As System.IO.MemoryStream = Nothing
      Try
         stream = New System.IO.MemoryStream()
         Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
         settings.Indent = True
         settings.IndentChars = "  "
         settings.NewLineOnAttributes = True
         Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(stream, settings)
         SerializerXml.Serialize(writer, Me)
         ' Serialize leaves the MemoryStream at its end, and rewinding lets the reader return all
         ' of the written XML.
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

   Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtvstrentscheidungschuldnerwiderspruch0900001, ByRef exception As System.Exception) As Boolean
      exception = Nothing
      ' Reset before the attempt, so a False result always comes with obj as Nothing.
      obj = Nothing
      Try
         obj = Deserialize(input)
         Return True
      Catch ex As System.Exception
         exception = ex
         Return False
      End Try
   End Function

   Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtvstrentscheidungschuldnerwiderspruch0900001) As Boolean
      Dim exception As System.Exception = Nothing
      Return Deserialize(input, obj, exception)
   End Function

   Public Shared Function Deserialize(ByVal input As String) As nachrichtvstrentscheidungschuldnerwiderspruch0900001
      Dim stringReader As System.IO.StringReader = Nothing
      Try
         stringReader = New System.IO.StringReader(input)
         ' A Nothing input throws from the StringReader constructor. Bad or mismatched XML throws
         ' InvalidOperationException from XmlSerializer, which the ByRef overloads catch.
         Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), nachrichtvstrentscheidungschuldnerwiderspruch0900001)
      Finally
         If (Not (stringReader) Is Nothing) Then
            stringReader.Dispose()
         End If
      End Try
   End Function

   Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtvstrentscheidungschuldnerwiderspruch0900001
      ' The stream is read from its current position and left open; disposing it is the caller's
      ' job.
      Return CType(SerializerXml.Deserialize(s), nachrichtvstrentscheidungschuldnerwiderspruch0900001)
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
         ' The XML is produced before the file is touched, so a failing Serialize leaves any
         ' existing file as it was.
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

   Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtvstrentscheidungschuldnerwiderspruch0900001, ByRef exception As System.Exception) As Boolean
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

   Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtvstrentscheidungschuldnerwiderspruch0900001) As Boolean
      Dim exception As System.Exception = Nothing
      Return LoadFromFile(fileName, obj, exception)
   End Function

   Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtvstrentscheidungschuldnerwiderspruch0900001
      Dim file As System.IO.FileStream = Nothing
      Dim reader As System.IO.StreamReader = Nothing
      Try
         ' Throws FileNotFoundException when fileName does not exist, and the ByRef overloads turn
         ' that into False.
         file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
         reader = New System.IO.StreamReader(file)
         Dim xmlString As String = reader.ReadToEnd()
         reader.Close()
         ' The file is closed before parsing starts, so it is not locked while Deserialize runs.
         ' The Finally block still disposes both objects if ReadToEnd throws.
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
