' Maps the Type.VSTR.Beteiligter.Zusatz XML type: a reference to a participant number, an optional
' form of address, and a repeated choice between two string elements. The choice is stored as two
' parallel arrays, Items and ItemsElementName, which XmlSerializer pairs by index. Serialize and
' the Deserialize overloads convert the object to and from XML text, and SaveToFile and
' LoadFromFile wrap them around a file. All of them use one XmlSerializer cached in a shared
' field.
Imports System.Xml.Serialization
Imports XJustizTools

#Disable Warning

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute(), _
System.ComponentModel.DesignerCategoryAttribute("code"), _
System.Xml.Serialization.XmlTypeAttribute([TypeName]:="Type.VSTR.Beteiligter.Zusatz", [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeVSTRBeteiligterZusatz

   Private mbeteiligterreferenz As TypeGDSRefBeteiligtennummer

   ''' <summary>
   ''' The form of address uses the CodeVSTRAnredePartei type and is written as the anrede element.
   ''' </summary>
   Private manrede As CodeVSTRAnredePartei

   ''' <summary>
   ''' The string content of the choice elements, one entry per element in document order.
   ''' </summary>
   Private mitems() As String

   ''' <summary>
   ''' Parallel to mitems: the entry at index i names which element the string at index i in mitems
   ''' is written as.
   ''' </summary>
   Private mitemsElementName() As ItemsChoiceType

   Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

   <System.Xml.Serialization.XmlElementAttribute("beteiligter.referenz")> _
   Public Property beteiligterreferenz() As TypeGDSRefBeteiligtennummer
      Get
         Return Me.mbeteiligterreferenz
      End Get
      Set(ByVal value As TypeGDSRefBeteiligtennummer)
         Me.mbeteiligterreferenz = value
      End Set
   End Property

   Public Property anrede() As CodeVSTRAnredePartei
      Get
         Return Me.manrede
      End Get
      Set(ByVal value As CodeVSTRAnredePartei)
         Me.manrede = value
      End Set
   End Property

   ''' <summary>
   ''' Through XmlChoiceIdentifier, each string is written as either organisation.namenszusatz or
   ''' person.handelndUnter, as chosen by the ItemsChoiceType at the same index in ItemsElementName.
   ''' For example, Items = {"a", "b"} with two choice entries yields two elements in that order,
   ''' each named by its entry. On read, the serializer fills both arrays together.
   ''' </summary>
   <System.Xml.Serialization.XmlElementAttribute("organisation.namenszusatz"),
      System.Xml.Serialization.XmlElementAttribute("person.handelndUnter"),
      System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemsElementName")>
   Public Property Items() As String()
      Get
         Return Me.mitems
      End Get
      Set(ByVal value As String())
         Me.mitems = value
      End Set
   End Property

   ''' <summary>
   ''' XmlIgnore keeps this array from appearing as an element of its own. It exists only to steer
   ''' the element names of Items, so it must be set whenever Items is set.
   ''' </summary>
   <System.Xml.Serialization.XmlElementAttribute("ItemsElementName"), _
    System.Xml.Serialization.XmlIgnoreAttribute()> _
   Public Property ItemsElementName() As ItemsChoiceType()
      Get
         Return Me.mitemsElementName
      End Get
      Set(ByVal value As ItemsChoiceType())
         Me.mitemsElementName = value
      End Set
   End Property

   Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
      Get
         If (_serializerXml Is Nothing) Then
            ' Built on first use and kept for the life of the type, so each later Serialize or
            ' Deserialize reuses it.
            _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeVSTRBeteiligterZusatz))
         End If
         Return _serializerXml
      End Get
   End Property

   ''' <summary>
   ''' A Nothing reference makes XmlSerializer skip the beteiligter.referenz element instead of
   ''' writing an empty one.
   ''' </summary>
   Public Overridable Function ShouldSerializebeteiligterreferenz() As Boolean
      Return Not Object.Equals(Me.mbeteiligterreferenz, Nothing)
   End Function

   ''' <summary>
   ''' No such function exists for Items; XmlSerializer writes no elements for a Nothing array.
   ''' </summary>
   Public Overridable Function ShouldSerializeanrede() As Boolean
      Return Not Object.Equals(Me.manrede, Nothing)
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
         ' Rewinding after Serialize lets the StreamReader start at the first byte; otherwise
         ' ReadToEnd would find nothing.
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

   Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeVSTRBeteiligterZusatz, ByRef exception As System.Exception) As Boolean
      exception = Nothing
      ' Resetting obj before the attempt means a failed call never leaves behind an earlier
      ' result.
      obj = Nothing
      Try
         obj = Deserialize(input)
         Return True
      Catch ex As System.Exception
         exception = ex
         Return False
      End Try
   End Function

   Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeVSTRBeteiligterZusatz) As Boolean
      Dim exception As System.Exception = Nothing
      Return Deserialize(input, obj, exception)
   End Function

   Public Shared Function Deserialize(ByVal input As String) As TypeVSTRBeteiligterZusatz
      Dim stringReader As System.IO.StringReader = Nothing
      Try
         stringReader = New System.IO.StringReader(input)
         ' A Nothing input throws from the StringReader constructor. XmlSerializer raises invalid
         ' or mismatched XML as InvalidOperationException.
         Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), TypeVSTRBeteiligterZusatz)
      Finally
         If (Not (stringReader) Is Nothing) Then
            stringReader.Dispose()
         End If
      End Try
   End Function

   Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeVSTRBeteiligterZusatz
      ' Reads from wherever the stream currently stands and does not close it.
      Return CType(SerializerXml.Deserialize(s), TypeVSTRBeteiligterZusatz)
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
         ' Serializing first means a serialization error stops the method before CreateText
         ' truncates an existing file.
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

   Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeVSTRBeteiligterZusatz, ByRef exception As System.Exception) As Boolean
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

   Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeVSTRBeteiligterZusatz) As Boolean
      Dim exception As System.Exception = Nothing
      Return LoadFromFile(fileName, obj, exception)
   End Function

   Public Shared Function LoadFromFile(ByVal fileName As String) As TypeVSTRBeteiligterZusatz
      Dim file As System.IO.FileStream = Nothing
      Dim reader As System.IO.StreamReader = Nothing
      Try
         ' Opening with FileMode.Open throws if the file is missing. The read and close happen
         ' before parsing, and the Finally block disposes both objects if reading fails.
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
