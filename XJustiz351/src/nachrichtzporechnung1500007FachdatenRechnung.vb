' Maps the anonymous Rechnung part of message 1500007's technical data: a fee as a
' TypeGDSGeldbetrag, and a payment deadline, a cash reference and an invoice date, each held as a
' string. Serialize and the Deserialize overloads convert the object to and from XML text, and
' SaveToFile and LoadFromFile wrap those around a file. All of them share one XmlSerializer cached
' in a shared field. The ShouldSerialize functions keep unset values out of the output.
Imports System.Xml.Serialization
Imports XJustizTools

#Disable Warning

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute(),
   System.ComponentModel.DesignerCategoryAttribute("code"),
   System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
Public Class nachrichtzporechnung1500007FachdatenRechnung
   ''' <summary>
   ''' Fee amount; a Nothing reference leaves the gebuehr element out.
   ''' </summary>
   Private mgebuehr As TypeGDSGeldbetrag
   ''' <summary>
   ''' Held as plain text, so XmlSerializer writes it exactly as set and does no date or format
   ''' check.
   ''' </summary>
   Private mzahlungsfrist As String
   Private mkassenzeichen As String
   ''' <summary>
   ''' Written under the element name datum.rechnungsstellung because of the XmlElement attribute on
   ''' its property.
   ''' </summary>
   Private mdatumrechnungsstellung As String
   ''' <summary>
   ''' Shared cache for this type, filled on first use of SerializerXml.
   ''' </summary>
   Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

   Public Property gebuehr() As TypeGDSGeldbetrag
      Get
         Return Me.mgebuehr
      End Get
      Set
         Me.mgebuehr = value
      End Set
   End Property

   Public Property zahlungsfrist() As String
      Get
         Return Me.mzahlungsfrist
      End Get
      Set
         Me.mzahlungsfrist = value
      End Set
   End Property

   Public Property kassenzeichen() As String
      Get
         Return Me.mkassenzeichen
      End Get
      Set
         Me.mkassenzeichen = value
      End Set
   End Property

   <System.Xml.Serialization.XmlElementAttribute("datum.rechnungsstellung")>
   Public Property datumrechnungsstellung() As String
      Get
         Return Me.mdatumrechnungsstellung
      End Get
      Set
         Me.mdatumrechnungsstellung = value
      End Set
   End Property

   Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
      Get
         If (_serializerXml Is Nothing) Then
            _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzporechnung1500007FachdatenRechnung))
         End If
         Return _serializerXml
      End Get
   End Property

   ''' <summary>
   ''' For the object-typed fee, only Nothing suppresses the element.
   ''' </summary>
   Public Overridable Function ShouldSerializegebuehr() As Boolean
      Return Not Object.Equals(Me.mgebuehr, Nothing)
   End Function

   Public Overridable Function ShouldSerializezahlungsfrist() As Boolean
      ' For the string members, both Nothing and "" suppress the element. For example,
      ' zahlungsfrist = "" writes no zahlungsfrist element, and reading the result back gives
      ' Nothing.
      Return Not String.IsNullOrEmpty(Me.zahlungsfrist)
   End Function

   Public Overridable Function ShouldSerializekassenzeichen() As Boolean
      Return Not String.IsNullOrEmpty(Me.kassenzeichen)
   End Function

   Public Overridable Function ShouldSerializedatumrechnungsstellung() As Boolean
      ' Keyed by property name, so the serializer matches it to datumrechnungsstellung even though
      ' the element itself is named datum.rechnungsstellung.
      Return Not String.IsNullOrEmpty(Me.datumrechnungsstellung)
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
         ' Without the rewind, the reader would start at the end of what was written and return an
         ' empty string.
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

   Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzporechnung1500007FachdatenRechnung, ByRef exception As System.Exception) As Boolean
      exception = Nothing
      ' Reset first, so a failed parse leaves obj as Nothing and exception holding the error from
      ' this call.
      obj = Nothing
      Try
         obj = Deserialize(input)
         Return True
      Catch ex As System.Exception
         exception = ex
         Return False
      End Try
   End Function

   Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzporechnung1500007FachdatenRechnung) As Boolean
      Dim exception As System.Exception = Nothing
      Return Deserialize(input, obj, exception)
   End Function

   Public Shared Function Deserialize(ByVal input As String) As nachrichtzporechnung1500007FachdatenRechnung
      Dim stringReader As System.IO.StringReader = Nothing
      Try
         stringReader = New System.IO.StringReader(input)
         ' A Nothing input throws from the StringReader constructor. XML that is malformed or has
         ' a different root throws InvalidOperationException from XmlSerializer.
         Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), nachrichtzporechnung1500007FachdatenRechnung)
      Finally
         If (Not (stringReader) Is Nothing) Then
            stringReader.Dispose()
         End If
      End Try
   End Function

   Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzporechnung1500007FachdatenRechnung
      ' Reads from the current stream position and leaves the stream open for the caller.
      Return CType(SerializerXml.Deserialize(s), nachrichtzporechnung1500007FachdatenRechnung)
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
         ' Building the XML before CreateText keeps an existing file intact if serialization
         ' fails. WriteLine puts a newline after the XML.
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

   Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzporechnung1500007FachdatenRechnung, ByRef exception As System.Exception) As Boolean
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

   Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzporechnung1500007FachdatenRechnung) As Boolean
      Dim exception As System.Exception = Nothing
      Return LoadFromFile(fileName, obj, exception)
   End Function

   Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzporechnung1500007FachdatenRechnung
      Dim file As System.IO.FileStream = Nothing
      Dim reader As System.IO.StreamReader = Nothing
      Try
         ' Throws when the file does not exist. The content is read whole and the file closed
         ' before Deserialize parses the string.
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
