' Defines XML-serializable data classes for free-search selection data: birth data as either a
' single date or a period, a house number or a house-number range, and a birth record combining
' birth data, a place and a state of the place of birth. Every class carries the same members,
' built on one shared XmlSerializer per class that is created on first use. Serialize writes the
' object to an indented XML string, and SaveToFile writes that string to disk. LoadFromFile reads
' a whole file and hands the text to Deserialize. Each operation has a throwing form and wrapper
' forms that return True or False instead of raising.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Holds exactly one birth value in Item, which is either a typeGeburtsdatum or a
''' typeFreieSucheAuswahldatenGeburtszeitraum; the runtime type of Item decides which XML element is
''' written.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FreieSuche.Auswahldaten.Geburtsdaten", [Namespace]:="http://www.osci.de/xmeld33")>
Public Class typeFreieSucheAuswahldatenGeburtsdaten

  ''' <summary>
  ''' Typed As Object so that Item can hold either of the two element types declared on the Item
  ''' property.
  ''' </summary>
  Private mitem As Object

  Dim _shouldSerializeItem As Boolean

  Private Shared _serializerXml As XmlSerializer

  ' Serialisations-Code 
  Private Shared ReadOnly Property SerializerXml As XmlSerializer
    Get
      ' The serializer is built once per class on first access and then reused for every call,
      ' because building an XmlSerializer is costly.
      If _serializerXml Is Nothing Then
        _serializerXml = New Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAuswahldatenGeburtsdaten))
      End If
      Return _serializerXml
    End Get
  End Property

  ''' <summary>
  ''' A choice between two elements: reading an element named geburtsdatum creates a
  ''' typeGeburtsdatum, and reading geburtszeitraum creates the period type. On writing, a
  ''' typeGeburtsdatum in Item produces geburtsdatum. A value of any other type cannot be mapped to
  ''' either element, so XmlSerializer raises an error when serializing.
  ''' </summary>
  <System.Xml.Serialization.XmlElementAttribute("geburtsdatum", GetType(typeGeburtsdatum)),
   System.Xml.Serialization.XmlElementAttribute("geburtszeitraum", GetType(typeFreieSucheAuswahldatenGeburtszeitraum))>
  Public Property Item() As Object
    Get
      Return Me.mitem
    End Get
    Set(Value As Object)
      Me.mitem = Value
      _shouldSerializeItem = True
    End Set
  End Property

  ''' <summary>
  ''' XmlSerializer finds this method through the ShouldSerialize&lt;property&gt; naming convention.
  ''' When Item is Nothing it returns False, so no child element is written and the object is
  ''' written as an empty element.
  ''' </summary>
  Public Overridable Function ShouldSerializeItem() As Boolean
    Return Not Equals(mitem, Nothing)
  End Function

  ''' <summary>
  ''' The XML comes out with two-space indentation, and each attribute goes on its own line. The
  ''' returned string starts with the XML declaration that the writer emits.
  ''' </summary>
  Public Overridable Function Serialize() As String
    Dim r As String = Nothing
    Dim sr As StreamReader = Nothing
    Dim ms As MemoryStream = Nothing
    Try
      ms = New MemoryStream
      Dim settings As New XmlWriterSettings
      settings.Indent = True
      settings.IndentChars = "  "
      settings.NewLineOnAttributes = True
      Dim writer = XmlWriter.Create(ms, settings)
      ' XmlSerializer.Serialize flushes the XmlWriter at the end, so the bytes are in the
      ' MemoryStream before the stream is rewound.
      SerializerXml.Serialize(writer, Me)
      ' After writing, the position is at the end of the stream; without rewinding, ReadToEnd
      ' would return an empty string.
      ms.Seek(0, SeekOrigin.Begin)
      ' The StreamReader decodes the UTF-8 bytes that XmlWriter produces by default and drops a
      ' leading byte-order mark if one is present.
      sr = New StreamReader(ms)
      r = sr.ReadToEnd
    Finally
      ' Disposing the reader also closes the MemoryStream it wraps; the second Dispose on the
      ' stream does nothing.
      If sr IsNot Nothing Then sr.Dispose()
      If ms IsNot Nothing Then ms.Dispose()
    End Try
    Return r
  End Function

  ''' <summary>
  ''' Turns any exception from parsing into a False result and hands the exception back through the
  ''' ByRef parameter, so the caller can log it without a Try block.
  ''' </summary>
  Public Shared Function Deserialize(input As String, ByRef obj As typeFreieSucheAuswahldatenGeburtsdaten, ByRef exception As Exception) As Boolean
    exception = Nothing
    ' Cleared first so that a caller never sees a half-built or stale object when the result is
    ' False.
    obj = Nothing
    Try
      obj = Deserialize(input)
      Return True
    Catch ex As Exception
      exception = ex
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Same as the three-argument form, except that the failure reason is discarded and only True or
  ''' False remains.
  ''' </summary>
  Public Shared Function Deserialize(input As String, ByRef obj As typeFreieSucheAuswahldatenGeburtsdaten) As Boolean
    Dim err As Exception = Nothing
    Return Deserialize(input, obj, err)
  End Function

  ''' <summary>
  ''' The throwing variant that the other string overloads delegate to. Malformed XML, or XML whose
  ''' root does not match this type, raises an InvalidOperationException.
  ''' </summary>
  Public Shared Function Deserialize(input As String) As typeFreieSucheAuswahldatenGeburtsdaten
    Dim r As typeFreieSucheAuswahldatenGeburtsdaten
    Dim sr As StringReader = Nothing
    Try
      ' A Nothing input makes the StringReader constructor throw before sr is assigned, so the
      ' Finally block has nothing to dispose.
      sr = New StringReader(input)
      ' The input is wrapped in an XmlReader before deserializing. CType is safe here because the
      ' serializer was created for this exact type.
      r = CType(SerializerXml.Deserialize(XmlReader.Create(sr)), typeFreieSucheAuswahldatenGeburtsdaten)
    Finally
      If sr IsNot Nothing Then sr.Dispose()
    End Try
    Return r
  End Function

  ''' <summary>
  ''' Reads directly from the caller's stream at its current position and leaves that stream open,
  ''' so the caller keeps ownership and must dispose it.
  ''' </summary>
  Public Shared Function Deserialize(s As Stream) As typeFreieSucheAuswahldatenGeburtsdaten
    Return CType(SerializerXml.Deserialize(s), typeFreieSucheAuswahldatenGeburtsdaten)
  End Function

  ''' <summary>
  ''' The non-throwing wrapper around SaveToFile: any I/O or serialization error becomes a False
  ''' result plus the exception.
  ''' </summary>
  Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
    exception = Nothing
    Try
      SaveToFile(fileName)
      Return True
    Catch e As Exception
      exception = (e)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Serializes the object and writes the XML text to fileName, replacing any existing file.
  ''' </summary>
  Public Overridable Sub SaveToFile(fileName As String)
    Dim writer As StreamWriter = Nothing
    Try
      ' The XML is built before the file is opened, so a serialization error leaves an existing
      ' file untouched.
      Dim xmlString As String = Serialize()
      Dim xmlFile As FileInfo = New FileInfo(fileName)
      ' CreateText creates the file, or truncates it if it exists, and writes UTF-8 text. A
      ' missing directory or a denied access raises an exception here.
      writer = xmlFile.CreateText()
      ' WriteLine appends a line break after the XML, so the file ends with one extra newline;
      ' Deserialize ignores it when the file is read back.
      writer.WriteLine(xmlString)
      writer.Close()
    Finally
      If writer IsNot Nothing Then writer.Dispose()
    End Try
  End Sub

  ''' <summary>
  ''' The load counterpart of the Boolean Deserialize overload. A missing or unreadable file gives
  ''' False with the exception set, and obj stays Nothing.
  ''' </summary>
  Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFreieSucheAuswahldatenGeburtsdaten, ByRef exception As Exception) As Boolean
    exception = Nothing
    obj = Nothing
    Try
      obj = LoadFromFile(fileName)
      Return True
    Catch ex As Exception
      exception = (ex)
      Return False
    End Try
  End Function

  Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFreieSucheAuswahldatenGeburtsdaten) As Boolean
    Dim err As Exception = Nothing
    Return LoadFromFile(fileName, obj, err)
  End Function

  ''' <summary>
  ''' The whole file is read into a string first, then parsed by the string Deserialize overload.
  ''' </summary>
  Public Shared Function LoadFromFile(fileName As String) As typeFreieSucheAuswahldatenGeburtsdaten
    Dim r As typeFreieSucheAuswahldatenGeburtsdaten
    Dim fs As FileStream = Nothing
    Dim reader As StreamReader = Nothing
    Try
      ' FileMode.Open requires the file to exist; otherwise a FileNotFoundException is raised and
      ' nothing is assigned.
      fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      reader = New StreamReader(fs)
      Dim xmlString As String = reader.ReadToEnd()
      reader.Close()
      fs.Close()
      ' The file is already closed when parsing starts, so a parse error does not keep the file
      ' open. The Dispose calls in Finally only matter when reading itself fails.
      r = Deserialize(xmlString)
    Finally
      If fs IsNot Nothing Then fs.Dispose()
      If reader IsNot Nothing Then reader.Dispose()
    End Try
    Return r
  End Function
End Class

''' <summary>
''' The house-number counterpart of the Geburtsdaten class: Item holds either a single house number
''' or a range, and all serialization members work the same way.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FreieSuche.Auswahldaten.Hausnummer", [Namespace]:="http://www.osci.de/xmeld33")>
Public Class typeFreieSucheAuswahldatenHausnummer

  Dim _shouldSerializeItem As Boolean

  Private mitem As Object

  Private Shared _serializerXml As XmlSerializer

  ' Serialisations-Code 
  Private Shared ReadOnly Property SerializerXml As XmlSerializer
    Get
      If _serializerXml Is Nothing Then
        _serializerXml = New Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAuswahldatenHausnummer))
      End If
      Return _serializerXml
    End Get
  End Property

  ''' <summary>
  ''' Item must hold one of the two nested classes below. A
  ''' typeFreieSucheAuswahldatenHausnummerHausnummer is written as hausnummer, and a
  ''' Hausnummernbereich is written as hausnummernbereich.
  ''' </summary>
  <System.Xml.Serialization.XmlElementAttribute("hausnummer", GetType(typeFreieSucheAuswahldatenHausnummerHausnummer)),
   System.Xml.Serialization.XmlElementAttribute("hausnummernbereich", GetType(typeFreieSucheAuswahldatenHausnummerHausnummernbereich))>
  Public Property Item() As Object
    Get
      Return Me.mitem
    End Get
    Set(Value As Object)
      Me.mitem = Value
      _shouldSerializeItem = True
    End Set
  End Property

  ''' <summary>
  ''' A Nothing Item suppresses the child element, so serializing a new instance yields an empty
  ''' element with no number and no range.
  ''' </summary>
  Public Overridable Function ShouldSerializeItem() As Boolean
    Return Not Equals(mitem, Nothing)
  End Function

  Public Overridable Function Serialize() As String
    Dim r As String = Nothing
    Dim sr As StreamReader = Nothing
    Dim ms As MemoryStream = Nothing
    Try
      ms = New MemoryStream
      Dim settings As New XmlWriterSettings
      settings.Indent = True
      settings.IndentChars = "  "
      settings.NewLineOnAttributes = True
      Dim writer = XmlWriter.Create(ms, settings)
      SerializerXml.Serialize(writer, Me)
      ms.Seek(0, SeekOrigin.Begin)
      sr = New StreamReader(ms)
      r = sr.ReadToEnd
    Finally
      If sr IsNot Nothing Then sr.Dispose()
      If ms IsNot Nothing Then ms.Dispose()
    End Try
    Return r
  End Function

  Public Shared Function Deserialize(input As String, ByRef obj As typeFreieSucheAuswahldatenHausnummer, ByRef exception As Exception) As Boolean
    exception = Nothing
    obj = Nothing
    Try
      obj = Deserialize(input)
      Return True
    Catch ex As Exception
      exception = ex
      Return False
    End Try
  End Function

  Public Shared Function Deserialize(input As String, ByRef obj As typeFreieSucheAuswahldatenHausnummer) As Boolean
    Dim err As Exception = Nothing
    Return Deserialize(input, obj, err)
  End Function

  Public Shared Function Deserialize(input As String) As typeFreieSucheAuswahldatenHausnummer
    Dim r As typeFreieSucheAuswahldatenHausnummer
    Dim sr As StringReader = Nothing
    Try
      sr = New StringReader(input)
      r = CType(SerializerXml.Deserialize(XmlReader.Create(sr)), typeFreieSucheAuswahldatenHausnummer)
    Finally
      If sr IsNot Nothing Then sr.Dispose()
    End Try
    Return r
  End Function

  Public Shared Function Deserialize(s As Stream) As typeFreieSucheAuswahldatenHausnummer
    Return CType(SerializerXml.Deserialize(s), typeFreieSucheAuswahldatenHausnummer)
  End Function

  Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
    exception = Nothing
    Try
      SaveToFile(fileName)
      Return True
    Catch e As Exception
      exception = (e)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Overwrites fileName in the same way as the Geburtsdaten version. When this object is
  ''' serialized on its own, the chosen Item subtree is written in full.
  ''' </summary>
  Public Overridable Sub SaveToFile(fileName As String)
    Dim writer As StreamWriter = Nothing
    Try
      Dim xmlString As String = Serialize()
      Dim xmlFile As FileInfo = New FileInfo(fileName)
      writer = xmlFile.CreateText()
      writer.WriteLine(xmlString)
      writer.Close()
    Finally
      If writer IsNot Nothing Then writer.Dispose()
    End Try
  End Sub

  Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFreieSucheAuswahldatenHausnummer, ByRef exception As Exception) As Boolean
    exception = Nothing
    obj = Nothing
    Try
      obj = LoadFromFile(fileName)
      Return True
    Catch ex As Exception
      exception = (ex)
      Return False
    End Try
  End Function

  Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFreieSucheAuswahldatenHausnummer) As Boolean
    Dim err As Exception = Nothing
    Return LoadFromFile(fileName, obj, err)
  End Function

  Public Shared Function LoadFromFile(fileName As String) As typeFreieSucheAuswahldatenHausnummer
    Dim r As typeFreieSucheAuswahldatenHausnummer
    Dim fs As FileStream = Nothing
    Dim reader As StreamReader = Nothing
    Try
      ' The file is opened read-only, so a file locked for reading by another process still fails
      ' here, inside the throwing overload.
      fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      reader = New StreamReader(fs)
      Dim xmlString As String = reader.ReadToEnd()
      reader.Close()
      fs.Close()
      r = Deserialize(xmlString)
    Finally
      If fs IsNot Nothing Then fs.Dispose()
      If reader IsNot Nothing Then reader.Dispose()
    End Try
    Return r
  End Function
End Class

''' <summary>
''' AnonymousType:=True means the class maps to an unnamed type nested in the schema, so it appears
''' in XML only as the hausnummer element under the Hausnummer choice. Its three parts are kept as
''' strings without any format check.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.osci.de/xmeld33")>
Public Class typeFreieSucheAuswahldatenHausnummerHausnummer

  ''' <summary>
  ''' Stored and written as text exactly as given; no numeric conversion takes place, so values such
  ''' as "12" and "012" stay distinct.
  ''' </summary>
  Dim Fhausnummer As String

  Dim FhausnummerBuchstabeZusatzziffer As String

  Dim FteilnummerDerHausnummer As String

  Private Shared _serializerXml As XmlSerializer

  ' Serialisations-Code 
  Private Shared ReadOnly Property SerializerXml As XmlSerializer
    Get
      If _serializerXml Is Nothing Then
        _serializerXml = New Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAuswahldatenHausnummerHausnummer))
      End If
      Return _serializerXml
    End Get
  End Property

  ''' <summary>
  ''' Form Unqualified writes this element without a namespace, even though the enclosing type has
  ''' the xmeld33 namespace. Incoming XML must therefore also carry it unqualified, or the value is
  ''' silently left Nothing.
  ''' </summary>
  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
  Public Property hausnummer() As String
    Get
      Return Me.Fhausnummer
    End Get
    Set(Value As String)
      Me.Fhausnummer = Value
    End Set
  End Property

  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
  Public Property hausnummerBuchstabeZusatzziffer() As String
    Get
      Return Me.FhausnummerBuchstabeZusatzziffer
    End Get
    Set(Value As String)
      Me.FhausnummerBuchstabeZusatzziffer = Value
    End Set
  End Property

  <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
  Public Property teilnummerDerHausnummer() As String
    Get
      Return Me.FteilnummerDerHausnummer
    End Get
    Set(Value As String)
      Me.FteilnummerDerHausnummer = Value
    End Set
  End Property

  ''' <summary>
  ''' An empty string is treated like Nothing: hausnummer = "" writes no element, so after a round
  ''' trip the property reads Nothing rather than "". A single space is still written.
  ''' </summary>
  Public Overridable Function ShouldSerializehausnummer() As Boolean
    Return Not String.IsNullOrEmpty(hausnummer)
  End Function

  ''' <summary>
  ''' The letter or extra-digit part is optional in the output; it is omitted whenever it is Nothing
  ''' or empty, and the same holds for the part number below.
  ''' </summary>
  Public Overridable Function ShouldSerializehausnummerBuchstabeZusatzziffer() As Boolean
    Return Not String.IsNullOrEmpty(hausnummerBuchstabeZusatzziffer)
  End Function

  Public Overridable Function ShouldSerializeteilnummerDerHausnummer() As Boolean
    Return Not String.IsNullOrEmpty(teilnummerDerHausnummer)
  End Function

  Public Overridable Function Serialize() As String
    Dim r As String = Nothing
    Dim sr As StreamReader = Nothing
    Dim ms As MemoryStream = Nothing
    Try
      ms = New MemoryStream
      Dim settings As New XmlWriterSettings
      settings.Indent = True
      settings.IndentChars = "  "
      settings.NewLineOnAttributes = True
      Dim writer = XmlWriter.Create(ms, settings)
      SerializerXml.Serialize(writer, Me)
      ms.Seek(0, SeekOrigin.Begin)
      sr = New StreamReader(ms)
      r = sr.ReadToEnd
    Finally
      If sr IsNot Nothing Then sr.Dispose()
      If ms IsNot Nothing Then ms.Dispose()
    End Try
    Return r
  End Function

  Public Shared Function Deserialize(input As String, ByRef obj As typeFreieSucheAuswahldatenHausnummerHausnummer, ByRef exception As Exception) As Boolean
    exception = Nothing
    obj = Nothing
    Try
      obj = Deserialize(input)
      Return True
    Catch ex As Exception
      exception = ex
      Return False
    End Try
  End Function

  Public Shared Function Deserialize(input As String, ByRef obj As typeFreieSucheAuswahldatenHausnummerHausnummer) As Boolean
    Dim err As Exception = Nothing
    Return Deserialize(input, obj, err)
  End Function

  Public Shared Function Deserialize(input As String) As typeFreieSucheAuswahldatenHausnummerHausnummer
    Dim r As typeFreieSucheAuswahldatenHausnummerHausnummer
    Dim sr As StringReader = Nothing
    Try
      sr = New StringReader(input)
      r = CType(SerializerXml.Deserialize(XmlReader.Create(sr)), typeFreieSucheAuswahldatenHausnummerHausnummer)
    Finally
      If sr IsNot Nothing Then sr.Dispose()
    End Try
    Return r
  End Function

  ''' <summary>
  ''' Uses the serializer built for this nested class. When the class sits inside a Hausnummer
  ''' object, that outer serializer handles it instead.
  ''' </summary>
  Public Shared Function Deserialize(s As Stream) As typeFreieSucheAuswahldatenHausnummerHausnummer
    Return CType(SerializerXml.Deserialize(s), typeFreieSucheAuswahldatenHausnummerHausnummer)
  End Function

  Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
    exception = Nothing
    Try
      SaveToFile(fileName)
      Return True
    Catch e As Exception
      exception = (e)
      Return False
    End Try
  End Function

  Public Overridable Sub SaveToFile(fileName As String)
    Dim writer As StreamWriter = Nothing
    Try
      Dim xmlString As String = Serialize()
      Dim xmlFile As FileInfo = New FileInfo(fileName)
      writer = xmlFile.CreateText()
      writer.WriteLine(xmlString)
      writer.Close()
    Finally
      If writer IsNot Nothing Then writer.Dispose()
    End Try
  End Sub

  Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFreieSucheAuswahldatenHausnummerHausnummer, ByRef exception As Exception) As Boolean
    exception = Nothing
    obj = Nothing
    Try
      obj = LoadFromFile(fileName)
      Return True
    Catch ex As Exception
      exception = (ex)
      Return False
    End Try
  End Function

  Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFreieSucheAuswahldatenHausnummerHausnummer) As Boolean
    Dim err As Exception = Nothing
    Return LoadFromFile(fileName, obj, err)
  End Function

  Public Shared Function LoadFromFile(fileName As String) As typeFreieSucheAuswahldatenHausnummerHausnummer
    Dim r As typeFreieSucheAuswahldatenHausnummerHausnummer
    Dim fs As FileStream = Nothing
    Dim reader As StreamReader = Nothing
    Try
      fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      reader = New StreamReader(fs)
      Dim xmlString As String = reader.ReadToEnd()
      reader.Close()
      fs.Close()
      r = Deserialize(xmlString)
    Finally
      If fs IsNot Nothing Then fs.Dispose()
      If reader IsNot Nothing Then reader.Dispose()
    End Try
    Return r
  End Function
End Class

''' <summary>
''' Describes a range of house numbers by a start and an end value, both plain strings. Nothing
''' checks that the start lies below the end or that either value is set.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.osci.de/xmeld33")>
Public Class typeFreieSucheAuswahldatenHausnummerHausnummernbereich

  ''' <summary>
  ''' The start value of the range; it is written under the element name given on its property, not
  ''' under the field or property name.
  ''' </summary>
  Dim Fhausnummervon As String

  Dim Fhausnummerbis As String

  Private Shared _serializerXml As XmlSerializer

  ' Serialisations-Code 
  Private Shared ReadOnly Property SerializerXml As XmlSerializer
    Get
      If _serializerXml Is Nothing Then
        _serializerXml = New Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAuswahldatenHausnummerHausnummernbereich))
      End If
      Return _serializerXml
    End Get
  End Property

  ''' <summary>
  ''' The XML element name contains a dot, while the property name does not; renaming the property
  ''' keeps the XML unchanged, but changing this string changes the element that is read and
  ''' written.
  ''' </summary>
  <System.Xml.Serialization.XmlElementAttribute("hausnummer.von")>
  Public Property hausnummervon() As String
    Get
      Return Me.Fhausnummervon
    End Get
    Set(Value As String)
      Me.Fhausnummervon = Value
    End Set
  End Property

  <System.Xml.Serialization.XmlElementAttribute("hausnummer.bis")>
  Public Property hausnummerbis() As String
    Get
      Return Me.Fhausnummerbis
    End Get
    Set(Value As String)
      Me.Fhausnummerbis = Value
    End Set
  End Property

  ''' <summary>
  ''' Each end of the range is optional on its own: with hausnummervon = "5" and hausnummerbis = ""
  ''' only hausnummer.von is written, which describes a range open at the top.
  ''' </summary>
  Public Overridable Function ShouldSerializehausnummervon() As Boolean
    Return Not String.IsNullOrEmpty(hausnummervon)
  End Function

  Public Overridable Function ShouldSerializehausnummerbis() As Boolean
    Return Not String.IsNullOrEmpty(hausnummerbis)
  End Function

  Public Overridable Function Serialize() As String
    Dim r As String = Nothing
    Dim sr As StreamReader = Nothing
    Dim ms As MemoryStream = Nothing
    Try
      ms = New MemoryStream
      Dim settings As New XmlWriterSettings
      settings.Indent = True
      settings.IndentChars = "  "
      settings.NewLineOnAttributes = True
      Dim writer = XmlWriter.Create(ms, settings)
      SerializerXml.Serialize(writer, Me)
      ms.Seek(0, SeekOrigin.Begin)
      sr = New StreamReader(ms)
      r = sr.ReadToEnd
    Finally
      If sr IsNot Nothing Then sr.Dispose()
      If ms IsNot Nothing Then ms.Dispose()
    End Try
    Return r
  End Function

  Public Shared Function Deserialize(input As String, ByRef obj As typeFreieSucheAuswahldatenHausnummerHausnummernbereich, ByRef exception As Exception) As Boolean
    exception = Nothing
    obj = Nothing
    Try
      obj = Deserialize(input)
      Return True
    Catch ex As Exception
      exception = ex
      Return False
    End Try
  End Function

  Public Shared Function Deserialize(input As String, ByRef obj As typeFreieSucheAuswahldatenHausnummerHausnummernbereich) As Boolean
    Dim err As Exception = Nothing
    Return Deserialize(input, obj, err)
  End Function

  Public Shared Function Deserialize(input As String) As typeFreieSucheAuswahldatenHausnummerHausnummernbereich
    Dim r As typeFreieSucheAuswahldatenHausnummerHausnummernbereich
    Dim sr As StringReader = Nothing
    Try
      sr = New StringReader(input)
      r = CType(SerializerXml.Deserialize(XmlReader.Create(sr)), typeFreieSucheAuswahldatenHausnummerHausnummernbereich)
    Finally
      If sr IsNot Nothing Then sr.Dispose()
    End Try
    Return r
  End Function

  ''' <summary>
  ''' Like the other Stream overloads, this parses from the current stream position and leaves the
  ''' stream open.
  ''' </summary>
  Public Shared Function Deserialize(s As Stream) As typeFreieSucheAuswahldatenHausnummerHausnummernbereich
    Return CType(SerializerXml.Deserialize(s), typeFreieSucheAuswahldatenHausnummerHausnummernbereich)
  End Function

  Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
    exception = Nothing
    Try
      SaveToFile(fileName)
      Return True
    Catch e As Exception
      exception = (e)
      Return False
    End Try
  End Function

  Public Overridable Sub SaveToFile(fileName As String)
    Dim writer As StreamWriter = Nothing
    Try
      Dim xmlString As String = Serialize()
      Dim xmlFile As FileInfo = New FileInfo(fileName)
      writer = xmlFile.CreateText()
      writer.WriteLine(xmlString)
      writer.Close()
    Finally
      If writer IsNot Nothing Then writer.Dispose()
    End Try
  End Sub

  Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFreieSucheAuswahldatenHausnummerHausnummernbereich, ByRef exception As Exception) As Boolean
    exception = Nothing
    obj = Nothing
    Try
      obj = LoadFromFile(fileName)
      Return True
    Catch ex As Exception
      exception = (ex)
      Return False
    End Try
  End Function

  Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFreieSucheAuswahldatenHausnummerHausnummernbereich) As Boolean
    Dim err As Exception = Nothing
    Return LoadFromFile(fileName, obj, err)
  End Function

  ''' <summary>
  ''' Loads a range written by SaveToFile. A file holding a different root element fails in
  ''' Deserialize with an InvalidOperationException.
  ''' </summary>
  Public Shared Function LoadFromFile(fileName As String) As typeFreieSucheAuswahldatenHausnummerHausnummernbereich
    Dim r As typeFreieSucheAuswahldatenHausnummerHausnummernbereich
    Dim fs As FileStream = Nothing
    Dim reader As StreamReader = Nothing
    Try
      fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      reader = New StreamReader(fs)
      Dim xmlString As String = reader.ReadToEnd()
      reader.Close()
      fs.Close()
      r = Deserialize(xmlString)
    Finally
      If fs IsNot Nothing Then fs.Dispose()
      If reader IsNot Nothing Then reader.Dispose()
    End Try
    Return r
  End Function
End Class

''' <summary>
''' Combines birth data, a place-of-birth string and a state of the place of birth. Its serializer
''' writes the nested Geburtsdaten object as well, so the date-or-period choice becomes a child of
''' the geburtstag element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FreieSuche.Auswahldaten.Geburt", [Namespace]:="http://www.osci.de/xmeld33")>
Public Class typeFreieSucheAuswahldatenGeburt

  ''' <summary>
  ''' A nested object rather than a value; when it is Nothing, the whole geburtstag element is left
  ''' out.
  ''' </summary>
  Dim _geburtstag As typeFreieSucheAuswahldatenGeburtsdaten

  Dim Fgeburtsort As String

  ''' <summary>
  ''' The nested type's members are not shown here; it is serialized as a whole as the
  ''' geburtsortstaat element.
  ''' </summary>
  Dim _geburtsortstaat As typeFreieSucheAuswahldatenGeburtGeburtsortstaat

  Private Shared _serializerXml As XmlSerializer

  ' Serialisations-Code 
  Private Shared ReadOnly Property SerializerXml As XmlSerializer
    Get
      If _serializerXml Is Nothing Then
        _serializerXml = New Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAuswahldatenGeburt))
      End If
      Return _serializerXml
    End Get
  End Property

  ''' <summary>
  ''' These properties have no XmlElement attribute, so the property names themselves (geburtstag,
  ''' geburtsort, geburtsortstaat) are used as element names in the class namespace.
  ''' </summary>
  Public Property geburtstag() As typeFreieSucheAuswahldatenGeburtsdaten
    Get
      Return Me._geburtstag
    End Get
    Set(Value As typeFreieSucheAuswahldatenGeburtsdaten)
      Me._geburtstag = Value
    End Set
  End Property

  Public Property geburtsort() As String
    Get
      Return Me.Fgeburtsort
    End Get
    Set(Value As String)
      Me.Fgeburtsort = Value
    End Set
  End Property

  Public Property geburtsortstaat() As typeFreieSucheAuswahldatenGeburtGeburtsortstaat
    Get
      Return Me._geburtsortstaat
    End Get
    Set(Value As typeFreieSucheAuswahldatenGeburtGeburtsortstaat)
      Me._geburtsortstaat = Value
    End Set
  End Property

  ''' <summary>
  ''' The shared Object.Equals(x, Nothing) is True only when the reference is Nothing, so any
  ''' assigned Geburtsdaten is written, even one whose Item is Nothing. In that case an empty
  ''' geburtstag element is written.
  ''' </summary>
  Public Overridable Function ShouldSerializegeburtstag() As Boolean
    Return Not Equals(_geburtstag, Nothing)
  End Function

  Public Overridable Function ShouldSerializegeburtsortstaat() As Boolean
    Return Not Equals(_geburtsortstaat, Nothing)
  End Function

  ''' <summary>
  ''' The place of birth follows the string rule used elsewhere in this file: an empty or Nothing
  ''' value omits the element, so an empty string does not survive a round trip.
  ''' </summary>
  Public Overridable Function ShouldSerializegeburtsort() As Boolean
    Return Not String.IsNullOrEmpty(geburtsort)
  End Function

  Public Overridable Function Serialize() As String
    Dim r As String = Nothing
    Dim sr As StreamReader = Nothing
    Dim ms As MemoryStream = Nothing
    Try
      ms = New MemoryStream
      Dim settings As New XmlWriterSettings
      settings.Indent = True
      settings.IndentChars = "  "
      settings.NewLineOnAttributes = True
      Dim writer = XmlWriter.Create(ms, settings)
      ' One call writes the whole object tree. The nested classes' own Serialize methods and
      ' serializers are not invoked on this path.
      SerializerXml.Serialize(writer, Me)
      ms.Seek(0, SeekOrigin.Begin)
      sr = New StreamReader(ms)
      r = sr.ReadToEnd
    Finally
      If sr IsNot Nothing Then sr.Dispose()
      If ms IsNot Nothing Then ms.Dispose()
    End Try
    Return r
  End Function

  Public Shared Function Deserialize(input As String, ByRef obj As typeFreieSucheAuswahldatenGeburt, ByRef exception As Exception) As Boolean
    exception = Nothing
    obj = Nothing
    Try
      obj = Deserialize(input)
      Return True
    Catch ex As Exception
      exception = ex
      Return False
    End Try
  End Function

  Public Shared Function Deserialize(input As String, ByRef obj As typeFreieSucheAuswahldatenGeburt) As Boolean
    Dim err As Exception = Nothing
    Return Deserialize(input, obj, err)
  End Function

  ''' <summary>
  ''' Parses a complete birth record; the nested geburtstag and geburtsortstaat objects are created
  ''' only when their elements are present, and otherwise stay Nothing.
  ''' </summary>
  Public Shared Function Deserialize(input As String) As typeFreieSucheAuswahldatenGeburt
    Dim r As typeFreieSucheAuswahldatenGeburt
    Dim sr As StringReader = Nothing
    Try
      sr = New StringReader(input)
      r = CType(SerializerXml.Deserialize(XmlReader.Create(sr)), typeFreieSucheAuswahldatenGeburt)
    Finally
      If sr IsNot Nothing Then sr.Dispose()
    End Try
    Return r
  End Function

  Public Shared Function Deserialize(s As Stream) As typeFreieSucheAuswahldatenGeburt
    Return CType(SerializerXml.Deserialize(s), typeFreieSucheAuswahldatenGeburt)
  End Function

  Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
    exception = Nothing
    Try
      SaveToFile(fileName)
      Return True
    Catch e As Exception
      exception = (e)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Writes the full birth record, nested objects included, as one XML file. The Boolean overload
  ''' above reports failures instead of raising them.
  ''' </summary>
  Public Overridable Sub SaveToFile(fileName As String)
    Dim writer As StreamWriter = Nothing
    Try
      Dim xmlString As String = Serialize()
      Dim xmlFile As FileInfo = New FileInfo(fileName)
      writer = xmlFile.CreateText()
      writer.WriteLine(xmlString)
      writer.Close()
    Finally
      If writer IsNot Nothing Then writer.Dispose()
    End Try
  End Sub

  Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFreieSucheAuswahldatenGeburt, ByRef exception As Exception) As Boolean
    exception = Nothing
    obj = Nothing
    Try
      obj = LoadFromFile(fileName)
      Return True
    Catch ex As Exception
      exception = (ex)
      Return False
    End Try
  End Function

  Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFreieSucheAuswahldatenGeburt) As Boolean
    Dim err As Exception = Nothing
    Return LoadFromFile(fileName, obj, err)
  End Function

  ''' <summary>
  ''' Reads a file produced by SaveToFile back into a birth record. An element this serializer does
  ''' not recognise is skipped rather than treated as an error.
  ''' </summary>
  Public Shared Function LoadFromFile(fileName As String) As typeFreieSucheAuswahldatenGeburt
    Dim r As typeFreieSucheAuswahldatenGeburt
    Dim fs As FileStream = Nothing
    Dim reader As StreamReader = Nothing
    Try
      fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      reader = New StreamReader(fs)
      Dim xmlString As String = reader.ReadToEnd()
      reader.Close()
      fs.Close()
      r = Deserialize(xmlString)
    Finally
      If fs IsNot Nothing Then fs.Dispose()
      If reader IsNot Nothing Then reader.Dispose()
    End Try
    Return r
  End Function
End Class
