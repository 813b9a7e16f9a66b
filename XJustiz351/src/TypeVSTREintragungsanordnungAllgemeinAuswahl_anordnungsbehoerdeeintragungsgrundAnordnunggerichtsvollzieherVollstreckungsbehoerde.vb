' Two XML-mapped classes for unnamed schema types in the XJustiz namespace. The outer class has
' two optional child elements: a nested object of the inner class and an eintragungsgrund code of
' type CodeVSTREintragungsgruendeGerichtsvollzieherVollstreckungsbehoerde. The inner class holds
' one Item, which the serializer writes as either a gerichtsvollzieher or a vollstreckungsbehoerde
' element, chosen by the object's runtime type. Each class carries its own string and file
' round-trip helpers and its own cached serializer. When the outer object is serialized, its
' serializer writes the inner object directly as a nested element; the inner class's Serialize
' method is not involved.
Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Diagnostics.CodeAnalysis
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' AnonymousType marks the class as the counterpart of an inline schema type with no type name of
''' its own. It is meant to appear as the content of the element that its parent property declares.
''' </summary>
<Serializable()>
<CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0")>
<DesignerCategory("code")>
<XmlType(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
Public Class TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerde

  ''' <summary>
  ''' Without an XmlElement attribute, the element is named exactly like the property and holds the
  ''' nested choice object.
  ''' </summary>
  Public Property auswahl_gerichtsvollzieherVollstreckungsbehoerde() As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerdeAuswahl_gerichtsvollzieherVollstreckungsbehoerde
    Get
      Return mauswahl_gerichtsvollzieherVollstreckungsbehoerde
    End Get
    Set
      mauswahl_gerichtsvollzieherVollstreckungsbehoerde = value
    End Set
  End Property

  ''' <summary>
  ''' The schema's element name contains a dot, which a VB identifier cannot contain. The property
  ''' therefore drops the dot, and the attribute supplies the real name for both writing and
  ''' reading.
  ''' </summary>
  <XmlElement("eintragungsgrund.gerichtsvollzieherVollstreckungsbehoerde")>
  Public Property eintragungsgrundgerichtsvollzieherVollstreckungsbehoerde() As CodeVSTREintragungsgruendeGerichtsvollzieherVollstreckungsbehoerde
    Get
      Return meintragungsgrundgerichtsvollzieherVollstreckungsbehoerde
    End Get
    Set
      meintragungsgrundgerichtsvollzieherVollstreckungsbehoerde = value
    End Set
  End Property

  ''' <summary>
  ''' XmlSerializer calls ShouldSerialize followed by the property name before writing that
  ''' property, and skips the element when the result is False. Here that is the case while the
  ''' field is Nothing, so an unset choice produces no empty element.
  ''' </summary>
  Public Overridable Function ShouldSerializeauswahl_gerichtsvollzieherVollstreckungsbehoerde() As Boolean
    Return Not Equals(mauswahl_gerichtsvollzieherVollstreckungsbehoerde, Nothing)
  End Function

  ''' <summary>
  ''' Same rule for the code element: it is written only while a value is assigned.
  ''' </summary>
  Public Overridable Function ShouldSerializeeintragungsgrundgerichtsvollzieherVollstreckungsbehoerde() As Boolean
    Return Not Equals(meintragungsgrundgerichtsvollzieherVollstreckungsbehoerde, Nothing)
  End Function

#Region "XML Serialization"
  ''' <summary>
  ''' Serializes current TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerde object into an XML encoded string.
  ''' </summary>
  ''' <returns>XML encoded string containing the values of all properties.</returns>
  Public Overridable Function Serialize() As String
    Dim reader As StreamReader = Nothing
    Dim stream As MemoryStream = Nothing
    Dim output As String = vbNullString

    ' On success the result is the complete XML text. If serialization throws, the Finally block
    ' still releases the reader and stream, and the exception propagates to the caller.
    Try
      stream = New MemoryStream()
      Dim settings As XmlWriterSettings = New XmlWriterSettings()
      settings.Indent = True
      settings.IndentChars = "  "
      settings.NewLineOnAttributes = True
      Dim xmlWriter As XmlWriter = XmlWriter.Create(stream, settings)
      SerializerXml.Serialize(xmlWriter, Me)
      ' Rewinding is required here, or ReadToEnd would start at the end of the written data and
      ' return an empty string.
      stream.Seek(0, SeekOrigin.Begin)
      reader = New StreamReader(stream)
      output = reader.ReadToEnd()
    Finally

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
  ''' Deserializes XML encoded string into the specified type (TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerde).
  ''' </summary>
  ''' <param name="input">Input string.</param>
  ''' <param name="obj">Output TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerde object.</param>
  ''' <param name="exception">Output Exception value if deserialization failed.</param>
  ''' <returns>True if this XmlSerializer can deserialize the object; otherwise, false.</returns>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerde, ByRef [exception] As Exception) As Boolean
    ' The outputs are reset before the attempt, so a failed parse leaves obj as Nothing and never
    ' keeps a value from an earlier call.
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
  ''' Delegates to the three-argument form and drops the exception.
  ''' </summary>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerde) As Boolean
    Dim ex As Exception = Nothing
    Return Deserialize(input, obj, ex)
  End Function

  Public Shared Function Deserialize(ByVal input As String) As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerde
    Dim stringReader As StringReader = Nothing

    Try
      ' The StringReader is handed to XmlReader.Create, and the Finally block disposes it whether
      ' parsing succeeds or throws.
      stringReader = New StringReader(input)
      Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerde)
    Finally

      If stringReader IsNot Nothing Then
        stringReader.Dispose()
      End If
    End Try
  End Function

  ''' <summary>
  ''' The stream is read from its current position and left open for the caller.
  ''' </summary>
  Public Shared Function Deserialize(ByVal s As Stream) As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerde
    Return CType(SerializerXml.Deserialize(s), TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerde)
  End Function

  ''' <summary>
  ''' Saves current TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerde object into a file.
  ''' </summary>
  ''' <param name="fileName">The name of the file to save to.</param>
  ''' <param name="exception">Output Exception value if failed.</param>
  ''' <returns>True if can save the object; otherwise, false.</returns>
  Public Overridable Function SaveToFile(ByVal fileName As String, ByRef [exception] As Exception) As Boolean
    [exception] = Nothing

    Try
      ' The Boolean result is True only if the throwing overload below completes without an
      ' exception.
      SaveToFile(fileName)
      Return True
    Catch ex As Exception
      [exception] = ex
      Return False
    End Try
  End Function

  Public Overridable Sub SaveToFile(ByVal fileName As String)
    Dim streamWriter As StreamWriter = Nothing

    Try
      Dim xmlString = Serialize()
      Dim xmlFile As FileInfo = New FileInfo(fileName)
      ' Any existing file at this path is overwritten, not appended to.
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
  ''' Load TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerde object from the file
  ''' </summary>
  ''' <param name="fileName">The name of the file to deserialize from.</param>
  ''' <param name="obj">Output TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerde object.</param>
  ''' <param name="exception">Output Exception value if failed.</param>
  ''' <returns>True if can load the object; otherwise, false.</returns>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerde, ByRef [exception] As Exception) As Boolean
    [exception] = Nothing
    obj = Nothing

    Try
      ' Missing files, unreadable files and invalid XML all end up as a False result, with the
      ' cause in exception.
      obj = LoadFromFile(fileName)
      Return True
    Catch ex As Exception
      [exception] = ex
      Return False
    End Try
  End Function

  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerde) As Boolean
    Dim ex As Exception = Nothing
    Return LoadFromFile(fileName, obj, ex)
  End Function

  Public Shared Function LoadFromFile(ByVal fileName As String) As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerde
    Dim file As FileStream = Nothing
    Dim sr As StreamReader = Nothing

    Try
      ' The file is opened read-only, so a file marked read-only can still be loaded.
      file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = New StreamReader(file)
      Dim xmlString As String = sr.ReadToEnd()
      sr.Close()
      ' Both readers are closed before parsing; the Dispose calls in Finally cover the path where
      ' reading throws before this point.
      file.Close()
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
  ''' The shared field belongs to this class alone, so this class and the inner class each build and
  ''' keep their own serializer.
  ''' </summary>
  Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
    Get

      If _serializerXml Is Nothing Then
        _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerde))
      End If

      Return _serializerXml
    End Get
  End Property
  Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
#End Region
  ''' <summary>
  ''' Both fields start as Nothing, which the ShouldSerialize methods treat as absent.
  ''' </summary>
  Private mauswahl_gerichtsvollzieherVollstreckungsbehoerde As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerdeAuswahl_gerichtsvollzieherVollstreckungsbehoerde
  Private meintragungsgrundgerichtsvollzieherVollstreckungsbehoerde As CodeVSTREintragungsgruendeGerichtsvollzieherVollstreckungsbehoerde
End Class

''' <summary>
''' Holds a single value for a two-way choice. Only one of the two element kinds can be present at a
''' time, because there is only one Item.
''' </summary>
<Serializable()>
<CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0")>
<DesignerCategory("code")>
<XmlType(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
Public Class TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerdeAuswahl_gerichtsvollzieherVollstreckungsbehoerde

  ''' <summary>
  ''' The two attributes map element names to types: an Item of type TypeVSTRGerichtsvollzieher is
  ''' written as gerichtsvollzieher, and one of type TypeVSTRVollstreckungsbehoerde as
  ''' vollstreckungsbehoerde. When reading, the element name decides which of the two types is
  ''' created. An object of any other type makes XmlSerializer fail with InvalidOperationException.
  ''' </summary>
  <XmlElement("gerichtsvollzieher", GetType(TypeVSTRGerichtsvollzieher))>
  <XmlElement("vollstreckungsbehoerde", GetType(TypeVSTRVollstreckungsbehoerde))>
  Public Property Item() As Object
    Get
      Return mitem
    End Get
    Set

      mitem = value

      _shouldSerializeItem = True
    End Set
  End Property

  ''' <summary>
  ''' Returns False only while Item is Nothing, so an empty choice writes no child element at all.
  ''' </summary>
  Public Overridable Function ShouldSerializeItem() As Boolean
    Return Not Equals(mitem, Nothing)
  End Function

#Region "XML Serialization"
  ''' <summary>
  ''' Serializes current TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerdeAuswahl_gerichtsvollzieherVollstreckungsbehoerde object into an XML encoded string.
  ''' </summary>
  ''' <returns>XML encoded string containing the values of all properties.</returns>
  Public Overridable Function Serialize() As String
    Dim reader As StreamReader = Nothing
    Dim stream As MemoryStream = Nothing
    Dim output As String = vbNullString

    Try
      stream = New MemoryStream()
      Dim settings As XmlWriterSettings = New XmlWriterSettings()
      settings.Indent = True
      settings.IndentChars = "  "
      settings.NewLineOnAttributes = True
      Dim xmlWriter As XmlWriter = XmlWriter.Create(stream, settings)
      SerializerXml.Serialize(xmlWriter, Me)
      ' Return to the start of the buffer so the reader sees the serialized bytes.
      stream.Seek(0, SeekOrigin.Begin)
      reader = New StreamReader(stream)
      output = reader.ReadToEnd()
    Finally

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
  ''' Deserializes XML encoded string into the specified type (TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerdeAuswahl_gerichtsvollzieherVollstreckungsbehoerde).
  ''' </summary>
  ''' <param name="input">Input string.</param>
  ''' <param name="obj">Output TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerdeAuswahl_gerichtsvollzieherVollstreckungsbehoerde object.</param>
  ''' <param name="exception">Output Exception value if deserialization failed.</param>
  ''' <returns>True if this XmlSerializer can deserialize the object; otherwise, false.</returns>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerdeAuswahl_gerichtsvollzieherVollstreckungsbehoerde, ByRef [exception] As Exception) As Boolean
    ' Cleared first so the caller never sees a stale object or exception after a failed call.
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

  Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerdeAuswahl_gerichtsvollzieherVollstreckungsbehoerde) As Boolean
    Dim ex As Exception = Nothing
    Return Deserialize(input, obj, ex)
  End Function

  Public Shared Function Deserialize(ByVal input As String) As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerdeAuswahl_gerichtsvollzieherVollstreckungsbehoerde
    Dim stringReader As StringReader = Nothing

    Try
      stringReader = New StringReader(input)
      ' The result is cast to this class; the serializer only produces this type, because it was
      ' built for it.
      Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerdeAuswahl_gerichtsvollzieherVollstreckungsbehoerde)
    Finally

      If stringReader IsNot Nothing Then
        stringReader.Dispose()
      End If
    End Try
  End Function

  Public Shared Function Deserialize(ByVal s As Stream) As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerdeAuswahl_gerichtsvollzieherVollstreckungsbehoerde
    ' Reads from the stream as given and leaves closing it to the caller.
    Return CType(SerializerXml.Deserialize(s), TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerdeAuswahl_gerichtsvollzieherVollstreckungsbehoerde)
  End Function

  ''' <summary>
  ''' Saves current TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerdeAuswahl_gerichtsvollzieherVollstreckungsbehoerde object into a file.
  ''' </summary>
  ''' <param name="fileName">The name of the file to save to.</param>
  ''' <param name="exception">Output Exception value if failed.</param>
  ''' <returns>True if can save the object; otherwise, false.</returns>
  Public Overridable Function SaveToFile(ByVal fileName As String, ByRef [exception] As Exception) As Boolean
    [exception] = Nothing

    Try
      SaveToFile(fileName)
      Return True
    Catch ex As Exception
      [exception] = ex
      Return False
    End Try
  End Function

  Public Overridable Sub SaveToFile(ByVal fileName As String)
    Dim streamWriter As StreamWriter = Nothing

    Try
      Dim xmlString = Serialize()
      Dim xmlFile As FileInfo = New FileInfo(fileName)
      ' Creates the file or truncates an existing one; a missing directory in the path makes this
      ' throw.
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
  ''' Load TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerdeAuswahl_gerichtsvollzieherVollstreckungsbehoerde object from the file
  ''' </summary>
  ''' <param name="fileName">The name of the file to deserialize from.</param>
  ''' <param name="obj">Output TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerdeAuswahl_gerichtsvollzieherVollstreckungsbehoerde object.</param>
  ''' <param name="exception">Output Exception value if failed.</param>
  ''' <returns>True if can load the object; otherwise, false.</returns>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerdeAuswahl_gerichtsvollzieherVollstreckungsbehoerde, ByRef [exception] As Exception) As Boolean
    [exception] = Nothing
    obj = Nothing

    Try
      ' Exceptions from opening, reading or parsing are all converted into a False result here.
      obj = LoadFromFile(fileName)
      Return True
    Catch ex As Exception
      [exception] = ex
      Return False
    End Try
  End Function

  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerdeAuswahl_gerichtsvollzieherVollstreckungsbehoerde) As Boolean
    Dim ex As Exception = Nothing
    Return LoadFromFile(fileName, obj, ex)
  End Function

  Public Shared Function LoadFromFile(ByVal fileName As String) As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerdeAuswahl_gerichtsvollzieherVollstreckungsbehoerde
    Dim file As FileStream = Nothing
    Dim sr As StreamReader = Nothing

    Try
      file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = New StreamReader(file)
      Dim xmlString As String = sr.ReadToEnd()
      sr.Close()
      file.Close()
      ' Parsing runs on the in-memory string after both readers are closed.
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
  Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
    Get

      If _serializerXml Is Nothing Then
        ' The serializer for this choice type is built lazily on first use and then kept for all
        ' later calls.
        _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerdeAuswahl_gerichtsvollzieherVollstreckungsbehoerde))
      End If

      Return _serializerXml
    End Get
  End Property
  Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
#End Region
  Private _shouldSerializeItem As Boolean
  Private mitem As Object
End Class
