' Holds one value that is written either as a gericht element carrying a CodeGDSGerichteTyp3 or as
' a sonstige element carrying a String, and converts the holder to and from indented XML in
' memory, from streams and in files. Setting Item picks the value; XmlSerializer then derives the
' element name from its runtime type and consults ShouldSerializeItem to decide whether to write
' it at all. One serializer is built on first use by SerializerXml and shared by every instance.
' Boolean overloads wrap the throwing ones and return any exception through a ByRef parameter.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' AnonymousType makes the serializer treat this class as the inline type of its containing
''' element, without a schema type name of its own; since it does not inherit Code, its members are
''' plain Overridable rather than Shadows.
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace] := "http://www.xjustiz.de")> _
Public Class TypeGVZSchuldtitelAuswahl_ausstellendeBehoerde

  Private _shouldSerializeItem As Boolean
  Private mitem As System.Object
  ''' <summary>
  ''' Shared serializer for this type, created on the first read of SerializerXml.
  ''' </summary>
  Private Shared _serializerXml As XmlSerializer

  ''' <summary>
  ''' The element name follows the runtime type of the value: a String is written as sonstige and a
  ''' CodeGDSGerichteTyp3 as gericht, and when reading, the element name decides which type is
  ''' created. A value of any other type makes serialization throw.
  ''' </summary>
  <XmlElementAttribute("gericht", GetType(CodeGDSGerichteTyp3)),
   XmlElementAttribute("sonstige", GetType(System.String))>
  Public Property Item() As Object
    Get
      Return Me.mitem
    End Get
    Set(value As Object)
      Me.mitem = value
      _shouldSerializeItem = True
    End Set
  End Property

#Region "Serialization"


  Private Shared ReadOnly Property SerializerXml As XmlSerializer
    Get
      If _serializerXml Is Nothing Then
        _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGVZSchuldtitelAuswahl_ausstellendeBehoerde))
      End If

      Return _serializerXml
    End Get
  End Property

  ''' <summary>
  ''' XmlSerializer calls a method named ShouldSerialize plus a property name to decide whether to
  ''' write that property; with Item left Nothing, no choice element is written.
  ''' </summary>
  Public Overridable Function ShouldSerializeItem() As Boolean

    Return Not (Equals(mitem, Nothing))

  End Function


  ''' <summary>
  '''Serializes current TypeGVZSchuldtitelAuswahl_ausstellendeBehoerde object into an XML document
  '''</summary>
  '''<returns>string XML value</returns>
  Public Overridable Function Serialize() As String

    ' Declared before the Try so the Finally block can dispose whatever was created before an
    ' exception.
    Dim Xml As StreamReader = Nothing
    Dim Ms As MemoryStream = Nothing

    Try
      Ms = New MemoryStream
      Dim settings As New XmlWriterSettings
      ' Pretty-printed output: two-space indentation, with each attribute on its own line.
      settings.Indent = True
      settings.IndentChars = "  "
      settings.NewLineOnAttributes = True
      Dim w As XmlWriter = XmlWriter.Create(Ms, settings)
      SerializerXml.Serialize(w, Me)

      ' Writing left the stream position at the end; reading from there would return an empty
      ' string, so it is reset to the start.
      Ms.Seek(0, SeekOrigin.Begin)
      Xml = New StreamReader(Ms)

      Return Xml.ReadToEnd
    Finally
      If Xml IsNot Nothing Then
        Xml.Dispose()
      End If

      If Ms IsNot Nothing Then
        Ms.Dispose()
      End If
    End Try

  End Function

  ''' <summary>
  '''Deserializes workflow markup into an TypeGVZSchuldtitelAuswahl_ausstellendeBehoerde object
  '''</summary>
  '''<param name="input">string workflow markup to deserialize</param>
  '''<param name="obj">Output TypeGVZSchuldtitelAuswahl_ausstellendeBehoerde object</param>
  '''<param name="exception">output Exception value if deserialize failed</param>
  '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGVZSchuldtitelAuswahl_ausstellendeBehoerde, ByRef exception As Exception) As Boolean

    ' Outputs are cleared first, so after a failure obj is Nothing and exception holds the cause.
    exception = Nothing
    obj = Nothing

    ' Parsing or type errors are caught here and turned into a False result instead of
    ' propagating.
    Try
      obj = Deserialize(input)
      Return True

    Catch ex As Exception

      exception = ex

      Return False

    End Try

  End Function

  ''' <summary>
  '''Deserializes workflow markup into an TypeGVZSchuldtitelAuswahl_ausstellendeBehoerde object
  '''</summary>
  '''<param name="obj">Output TypeGVZSchuldtitelAuswahl_ausstellendeBehoerde object</param>
  '''<param name="input">string workflow markup to deserialize</param>
  '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGVZSchuldtitelAuswahl_ausstellendeBehoerde) As Boolean

    ' The caught exception is discarded; only the Boolean tells the caller whether parsing
    ' succeeded.
    Dim exc As Exception = Nothing
    Return Deserialize(input, obj, exc)

  End Function

  Public Shared Function Deserialize(ByVal input As String) As TypeGVZSchuldtitelAuswahl_ausstellendeBehoerde

    Dim sr As StringReader = Nothing

    Try
      sr = New StringReader(input)
      ' A Nothing input throws ArgumentNullException from StringReader, and malformed XML throws
      ' from the serializer; this overload lets both propagate.
      Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), TypeGVZSchuldtitelAuswahl_ausstellendeBehoerde)
    Finally
      If sr IsNot Nothing Then
        sr.Dispose()
      End If
    End Try

  End Function

  ''' <summary>
  ''' Reads from the stream's current position and leaves the stream open for the caller to dispose.
  ''' </summary>
  Public Shared Function Deserialize(ByVal s As Stream) As TypeGVZSchuldtitelAuswahl_ausstellendeBehoerde

    Return CType(SerializerXml.Deserialize(s), TypeGVZSchuldtitelAuswahl_ausstellendeBehoerde)

  End Function

  ''' <summary>
  ''' Reports any failure of the save as False and passes the exception out through the ByRef
  ''' parameter.
  ''' </summary>
  Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean

    exception = Nothing

    Try
      SaveToFile(fileName)
      Return True

    Catch e As Exception
      exception = e
      Return False
    End Try

  End Function

  Public Overridable Sub SaveToFile(ByVal fileName As String)

    Dim sw As StreamWriter = Nothing

    Try
      ' The XML is built before the file is opened, so an error while serializing leaves an
      ' existing file untouched.
      Dim output As String = Me.Serialize

      Dim info As System.IO.FileInfo = New System.IO.FileInfo(fileName)

      ' CreateText creates or truncates the file and writes UTF-8; it throws if the directory is
      ' missing.
      sw = info.CreateText
      ' WriteLine appends a line terminator after the XML.
      sw.WriteLine(output)
      sw.Close()
    Finally
      ' Only relevant when an exception skipped Close; disposing an already closed writer does
      ' nothing.
      If sw IsNot Nothing Then
        sw.Dispose()
      End If
    End Try

  End Sub

  ''' <summary>
  ''' False plus the exception when the file cannot be opened or parsed, with obj left as Nothing.
  ''' </summary>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGVZSchuldtitelAuswahl_ausstellendeBehoerde, ByRef exception As Exception) As Boolean

    exception = Nothing
    obj = Nothing

    Try
      obj = LoadFromFile(fileName)
      Return True

    Catch ex As Exception

      exception = ex

      Return False

    End Try

  End Function

  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGVZSchuldtitelAuswahl_ausstellendeBehoerde) As Boolean

    Dim exc As Exception = Nothing
    Return LoadFromFile(fileName, obj, exc)

  End Function

  Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGVZSchuldtitelAuswahl_ausstellendeBehoerde

    Dim fs As FileStream = Nothing
    Dim sr As StreamReader = Nothing

    Try

      ' FileMode.Open throws FileNotFoundException when the file does not exist; the file is
      ' opened for reading only.
      fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = New StreamReader(fs)

      Dim x As String = sr.ReadToEnd()

      ' Closing before parsing releases the file handle during deserialization; the Finally block
      ' covers only a failure while reading.
      sr.Close()
      fs.Close()

      ' Goes through the string overload, so file and string input share the same XmlReader setup.
      Return Deserialize(x)

    Finally

      If fs IsNot Nothing Then
        fs.Dispose()
      End If

      If sr IsNot Nothing Then
        sr.Dispose()
      End If

    End Try

  End Function

#End Region


End Class
