' Holds a person's name, date of birth and address as one XML-serializable object, with the same
' serialize, deserialize, save and load helpers as the message classes. The constructor creates
' all three parts empty, and plain properties expose them. Text conversion runs through
' Serialize(encoding) and Deserialize(string), and the file methods add reading or writing around
' them. The Boolean overloads catch exceptions and report them through ByRef parameters.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.Xml

Namespace XMeld30

  ''' <summary>
  ''' Declared as an anonymous schema type with no XmlRoot and no base class, unlike the message
  ''' class, which names its root element.
  ''' </summary>
  <Serializable(), DebuggerStepThrough(), _
   System.ComponentModel.DesignerCategoryAttribute("code"), _
   System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
   System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.osci.de/xmeld30")> _
   Public Class typeAussteuerungIdentifikationPersonPersonendaten
    Private mname As typeNameNatuerlichePerson
    Private mgeburtsdatum As typeGeburtsdatum
    Private manschrift As typeAnschriftMelderechtInland
    ''' <summary>
    ''' One cached serializer for this class, filled on first use by the Serializer property.
    ''' </summary>
    Private Shared sSerializer As XmlSerializer

    ''' <summary>
    ''' MyBase.New reaches Object's constructor, since the class inherits from nothing else. The
    ''' three parts start as empty objects, so callers can fill them straight away, and
    ''' deserialization keeps them when an element is absent.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      Me.manschrift = New typeAnschriftMelderechtInland
      Me.mgeburtsdatum = New typeGeburtsdatum
      Me.mname = New typeNameNatuerlichePerson
    End Sub

    ''' <summary>
    ''' Setting Nothing is allowed; the serializer then omits the element.
    ''' </summary>
    Public Property name() As typeNameNatuerlichePerson
      Get
        Return Me.mname
      End Get
      Set(ByVal value As typeNameNatuerlichePerson)
        Me.mname = value
      End Set
    End Property

    Public Property geburtsdatum() As typeGeburtsdatum
      Get
        Return Me.mgeburtsdatum
      End Get
      Set(ByVal value As typeGeburtsdatum)
        Me.mgeburtsdatum = value
      End Set
    End Property

    Public Property anschrift() As typeAnschriftMelderechtInland
      Get
        Return Me.manschrift
      End Get
      Set(ByVal value As typeAnschriftMelderechtInland)
        Me.manschrift = value
      End Set
    End Property

    ''' <summary>
    ''' Created on first access and reused afterwards.
    ''' </summary>
    Private Shared ReadOnly Property Serializer() As XmlSerializer
      Get
        If sSerializer Is Nothing Then sSerializer = (New XmlSerializerFactory).CreateSerializer(GetType(typeAussteuerungIdentifikationPersonPersonendaten))
        Return sSerializer
      End Get
    End Property

    ''' <summary>
    ''' Serializes to a MemoryStream in the given encoding, rewinds it and decodes it with the same
    ''' encoding. A leading byte order mark is dropped by the reader.
    ''' </summary>
    Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
      Dim sr As StreamReader = Nothing
      Dim ms As MemoryStream = Nothing
      Try
        ms = New MemoryStream
        Dim settings As XmlWriterSettings = New XmlWriterSettings
        settings.Encoding = encoding
        Dim writer As XmlWriter = XmlWriter.Create(ms, settings)
        Serializer.Serialize(writer, Me)
        ms.Seek(0, SeekOrigin.Begin)
        sr = New StreamReader(ms, encoding)
        Return sr.ReadToEnd
      Finally
        If (Not (sr) Is Nothing) Then sr.Dispose()
        If (Not (ms) Is Nothing) Then ms.Dispose()
      End Try
    End Function

    Public Overridable Overloads Function Serialize() As String
      Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    ''' obj and exception are reset before the attempt, so a failure leaves obj Nothing and the
    ''' cause in exception.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As typeAussteuerungIdentifikationPersonPersonendaten, ByRef exception As System.Exception) As Boolean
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

    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As typeAussteuerungIdentifikationPersonPersonendaten) As Boolean
      Dim exception As System.Exception = Nothing
      Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Works on already decoded text, so the declared encoding is ignored. Mismatched or malformed
    ''' XML throws.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String) As typeAussteuerungIdentifikationPersonPersonendaten
      Dim sr As StringReader = Nothing
      Try
        sr = New StringReader(input)
        Return CType(Serializer.Deserialize(XmlReader.Create(sr)), typeAussteuerungIdentifikationPersonPersonendaten)
      Finally
        If (Not (sr) Is Nothing) Then sr.Dispose()
      End Try
    End Function

    ''' <summary>
    ''' Reads directly from the caller's stream without closing it.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal s As Stream) As typeAussteuerungIdentifikationPersonPersonendaten
      Return CType(Serializer.Deserialize(s), typeAussteuerungIdentifikationPersonPersonendaten)
    End Function

    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
      exception = Nothing
      Try
        SaveToFile(fileName, encoding)
        Return True
      Catch e As Exception
        exception = e
        Return False
      End Try
    End Function

    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
      Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function

    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
      SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub

    ''' <summary>
    ''' Serializes before creating the file, so a failure leaves an existing file untouched.
    ''' Otherwise the file is overwritten and the XML is followed by a line break.
    ''' </summary>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
      Dim sw As StreamWriter = Nothing
      Try
        Dim xmlString As String = Serialize(encoding)
        sw = New StreamWriter(fileName, False, encoding)
        sw.WriteLine(xmlString)
        sw.Close()
      Finally
        If (Not (sw) Is Nothing) Then sw.Dispose()
      End Try
    End Sub

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeAussteuerungIdentifikationPersonPersonendaten, ByRef exception As System.Exception) As Boolean
      exception = Nothing
      obj = Nothing
      Try
        obj = LoadFromFile(fileName, encoding)
        Return True
      Catch ex As Exception
        exception = ex
        Return False
      End Try
    End Function

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAussteuerungIdentifikationPersonPersonendaten, ByRef exception As System.Exception) As Boolean
      Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAussteuerungIdentifikationPersonPersonendaten) As Boolean
      Dim exception As System.Exception = Nothing
      Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As typeAussteuerungIdentifikationPersonPersonendaten
      Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    ''' Needs an existing file, reads it completely with the given encoding, where a byte order mark
    ''' overrides it, then parses the text with Deserialize(string).
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeAussteuerungIdentifikationPersonPersonendaten
      Dim fs As FileStream = Nothing
      Dim sr As StreamReader = Nothing
      Try
        fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
        sr = New StreamReader(fs, encoding)
        Dim xmlString As String = sr.ReadToEnd
        sr.Close()
        fs.Close()
        Return Deserialize(xmlString)
      Finally
        If (Not (fs) Is Nothing) Then fs.Dispose()
        If (Not (sr) Is Nothing) Then sr.Dispose()
      End Try
    End Function

  End Class

End Namespace
