' Maps an unnamed XJustiz schema type with three optional elements: insolvenzgericht of type
' CodeGDSGerichteTyp3, an eintragungsgrund.insolvenzgericht code, and a datum.erlassDesBeschlusses
' date. It also carries the same string and file round-trip helpers backed by a lazily built
' serializer. The ShouldSerialize methods decide per element whether it is written. The two
' object-typed elements are left out while Nothing, and the date is left out while it equals the
' default DateTime.
Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Diagnostics.CodeAnalysis
Imports System.Xml
Imports System.Xml.Serialization

<Serializable()>
<CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0")>
<DesignerCategory("code")>
<XmlType(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
Public Class TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunginsolvenzgericht

  ''' <summary>
  ''' No XmlElement attribute is given, so the element name is the property name, insolvenzgericht.
  ''' </summary>
  Public Property insolvenzgericht() As CodeGDSGerichteTyp3
    Get
      Return minsolvenzgericht
    End Get
    Set
      minsolvenzgericht = value
    End Set
  End Property

  ''' <summary>
  ''' The attribute restores the dotted schema element name that the VB property name cannot
  ''' contain.
  ''' </summary>
  <XmlElement("eintragungsgrund.insolvenzgericht")>
  Public Property eintragungsgrundinsolvenzgericht() As CodeVSTREintragungsgruendeInsolvenzgericht
    Get
      Return meintragungsgrundinsolvenzgericht
    End Get
    Set
      meintragungsgrundinsolvenzgericht = value
    End Set
  End Property

  ''' <summary>
  ''' DataType date makes the serializer write only the calendar date in xs:date form. Any time of
  ''' day on the value is lost, and a value read back has a time of midnight.
  ''' </summary>
  <XmlElement("datum.erlassDesBeschlusses", DataType:="date")>
  Public Property datumerlassDesBeschlusses() As System.DateTime
    Get
      Return mdatumerlassDesBeschlusses
    End Get
    Set

      mdatumerlassDesBeschlusses = value

      _shouldSerializedatumerlassDesBeschlusses = True
    End Set
  End Property

  ''' <summary>
  ''' For a DateTime, Nothing converts to DateTime.MinValue. This returns False both when the date
  ''' was never set and when it was set to MinValue, and either way the element is omitted. On
  ''' reading, an absent element leaves the field at MinValue.
  ''' </summary>
  Public Overridable Function ShouldSerializedatumerlassDesBeschlusses() As Boolean
    Return Not Equals(mdatumerlassDesBeschlusses, Nothing)
  End Function

  ''' <summary>
  ''' A court value is written only while one is assigned; Nothing omits the element.
  ''' </summary>
  Public Overridable Function ShouldSerializeinsolvenzgericht() As Boolean
    Return Not Equals(minsolvenzgericht, Nothing)
  End Function

  ''' <summary>
  ''' Likewise, the code element is omitted while the field is Nothing.
  ''' </summary>
  Public Overridable Function ShouldSerializeeintragungsgrundinsolvenzgericht() As Boolean
    Return Not Equals(meintragungsgrundinsolvenzgericht, Nothing)
  End Function

#Region "XML Serialization"
  ''' <summary>
  ''' Serializes current TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunginsolvenzgericht object into an XML encoded string.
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
      ' The stream must be rewound after writing, or the reader would find no data left to return.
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
  ''' Deserializes XML encoded string into the specified type (TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunginsolvenzgericht).
  ''' </summary>
  ''' <param name="input">Input string.</param>
  ''' <param name="obj">Output TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunginsolvenzgericht object.</param>
  ''' <param name="exception">Output Exception value if deserialization failed.</param>
  ''' <returns>True if this XmlSerializer can deserialize the object; otherwise, false.</returns>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunginsolvenzgericht, ByRef [exception] As Exception) As Boolean
    [exception] = Nothing
    ' Reset first, so on failure obj is Nothing and exception carries the cause.
    obj = Nothing

    Try
      obj = Deserialize(input)
      Return True
    Catch ex As Exception
      [exception] = ex
      Return False
    End Try
  End Function

  Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunginsolvenzgericht) As Boolean
    Dim ex As Exception = Nothing
    Return Deserialize(input, obj, ex)
  End Function

  Public Shared Function Deserialize(ByVal input As String) As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunginsolvenzgericht
    Dim stringReader As StringReader = Nothing

    Try
      stringReader = New StringReader(input)
      ' Errors surface as exceptions here; only the Boolean overloads turn them into a False
      ' result.
      Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunginsolvenzgericht)
    Finally

      If stringReader IsNot Nothing Then
        stringReader.Dispose()
      End If
    End Try
  End Function

  Public Shared Function Deserialize(ByVal s As Stream) As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunginsolvenzgericht
    ' The stream stays open and belongs to the caller.
    Return CType(SerializerXml.Deserialize(s), TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunginsolvenzgericht)
  End Function

  ''' <summary>
  ''' Saves current TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunginsolvenzgericht object into a file.
  ''' </summary>
  ''' <param name="fileName">The name of the file to save to.</param>
  ''' <param name="exception">Output Exception value if failed.</param>
  ''' <returns>True if can save the object; otherwise, false.</returns>
  Public Overridable Function SaveToFile(ByVal fileName As String, ByRef [exception] As Exception) As Boolean
    [exception] = Nothing

    Try
      ' True only when the throwing SaveToFile below finishes without an exception.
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
      ' Overwrites any existing file at fileName and writes the XML followed by a line break.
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
  ''' Load TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunginsolvenzgericht object from the file
  ''' </summary>
  ''' <param name="fileName">The name of the file to deserialize from.</param>
  ''' <param name="obj">Output TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunginsolvenzgericht object.</param>
  ''' <param name="exception">Output Exception value if failed.</param>
  ''' <returns>True if can load the object; otherwise, false.</returns>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunginsolvenzgericht, ByRef [exception] As Exception) As Boolean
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

  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunginsolvenzgericht) As Boolean
    Dim ex As Exception = Nothing
    Return LoadFromFile(fileName, obj, ex)
  End Function

  Public Shared Function LoadFromFile(ByVal fileName As String) As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunginsolvenzgericht
    Dim file As FileStream = Nothing
    Dim sr As StreamReader = Nothing

    Try
      ' A missing file raises FileNotFoundException here, which the Boolean overload reports as
      ' False.
      file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = New StreamReader(file)
      Dim xmlString As String = sr.ReadToEnd()
      sr.Close()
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
  Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
    Get

      ' Built once on first access and shared by all serialize and deserialize calls of this
      ' class.
      If _serializerXml Is Nothing Then
        _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunginsolvenzgericht))
      End If

      Return _serializerXml
    End Get
  End Property
  Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
  Private minsolvenzgericht As CodeGDSGerichteTyp3
  Private meintragungsgrundinsolvenzgericht As CodeVSTREintragungsgruendeInsolvenzgericht
  ''' <summary>
  ''' Starts at the default DateTime, which ShouldSerializedatumerlassDesBeschlusses treats as no
  ''' date.
  ''' </summary>
  Private mdatumerlassDesBeschlusses As System.DateTime
  Private _shouldSerializedatumerlassDesBeschlusses As Boolean
#End Region
End Class
