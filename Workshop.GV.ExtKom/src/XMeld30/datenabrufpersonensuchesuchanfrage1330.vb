' Models one XML message, the root element datenabruf.personensuche.suchanfrage.1330, as a class
' with four child parts, and gives it the same serialize, deserialize, save and load helpers as
' the code classes. The constructor fills every child part with an empty instance, so a new object
' can be filled in through the properties without null checks. Serialize(encoding) and
' Deserialize(string) do the real work. The file and Boolean overloads are thin wrappers around
' them, and the serializer is built once on first use and reused.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.Xml

Namespace XMeld30

  ''' <summary>
  ''' XmlRoot fixes the top-level element name and namespace used when this class is written or read
  ''' on its own. Deserializing a document whose root element has another name or namespace throws.
  ''' </summary>
  <Serializable(), DebuggerStepThrough(), _
   System.ComponentModel.DesignerCategoryAttribute("code"), _
   System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
   System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.osci.de/xmeld30"), _
   System.Xml.Serialization.XmlRootAttribute("datenabruf.personensuche.suchanfrage.1330", [Namespace]:="http://www.osci.de/xmeld30", IsNullable:=False)> _
  Public Class datenabrufpersonensuchesuchanfrage1330
    Inherits typeNachrichtG2G

    ''' <summary>
    ''' Backing fields for the four child elements. The constructor sets all of them, so they start
    ''' out non-null.
    ''' </summary>
    Private mdatenAbrufendeStelle As typeDatenabrufDatenAbrufendeStelle
    Private msuchprofil As typePersonensucheSuchprofil
    Private msteuerungsinformationen As typePersonensucheSteuerungsinformationen
    Private mlandesspezifischeErweiterungen As typeLandesspezifischeErweiterungen
    Private Shared sSerializer As XmlSerializer

    ''' <summary>
    ''' Creates the empty child objects up front. XmlSerializer calls this constructor when reading,
    ''' so a child element missing from the input leaves its empty instance in place rather than
    ''' Nothing.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      Me.mlandesspezifischeErweiterungen = New typeLandesspezifischeErweiterungen
      Me.msteuerungsinformationen = New typePersonensucheSteuerungsinformationen
      Me.msuchprofil = New typePersonensucheSuchprofil
      Me.mdatenAbrufendeStelle = New typeDatenabrufDatenAbrufendeStelle
    End Sub

    ''' <summary>
    ''' Assigning Nothing is accepted, and the serializer then leaves this element out of the
    ''' output.
    ''' </summary>
    Public Property datenAbrufendeStelle() As typeDatenabrufDatenAbrufendeStelle
      Get
        Return Me.mdatenAbrufendeStelle
      End Get
      Set(ByVal value As typeDatenabrufDatenAbrufendeStelle)
        Me.mdatenAbrufendeStelle = value
      End Set
    End Property

    Public Property suchprofil() As typePersonensucheSuchprofil
      Get
        Return Me.msuchprofil
      End Get
      Set(ByVal value As typePersonensucheSuchprofil)
        Me.msuchprofil = value
      End Set
    End Property

    Public Property steuerungsinformationen() As typePersonensucheSteuerungsinformationen
      Get
        Return Me.msteuerungsinformationen
      End Get
      Set(ByVal value As typePersonensucheSteuerungsinformationen)
        Me.msteuerungsinformationen = value
      End Set
    End Property

    Public Property landesspezifischeErweiterungen() As typeLandesspezifischeErweiterungen
      Get
        Return Me.mlandesspezifischeErweiterungen
      End Get
      Set(ByVal value As typeLandesspezifischeErweiterungen)
        Me.mlandesspezifischeErweiterungen = value
      End Set
    End Property

    ''' <summary>
    ''' Built lazily and cached in the shared field, so every instance uses one serializer for this
    ''' type.
    ''' </summary>
    Private Shared ReadOnly Property Serializer() As XmlSerializer
      Get
        If sSerializer Is Nothing Then sSerializer = (New XmlSerializerFactory).CreateSerializer(GetType(datenabrufpersonensuchesuchanfrage1330))
        Return sSerializer
      End Get
    End Property

    ''' <summary>
    ''' Writes to memory in the given encoding and decodes the bytes back with that same encoding.
    ''' The Seek to the start is what lets ReadToEnd see the written XML.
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
    ''' After a failure, obj is Nothing and exception carries what Deserialize(input) threw.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As datenabrufpersonensuchesuchanfrage1330, ByRef exception As System.Exception) As Boolean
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

    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As datenabrufpersonensuchesuchanfrage1330) As Boolean
      Dim exception As System.Exception = Nothing
      Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Parses text that is already decoded, so the encoding in the XML declaration is not used. A
    ''' root that is not this message's element makes it throw.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String) As datenabrufpersonensuchesuchanfrage1330
      Dim sr As StringReader = Nothing
      Try
        sr = New StringReader(input)
        Return CType(Serializer.Deserialize(XmlReader.Create(sr)), datenabrufpersonensuchesuchanfrage1330)
      Finally
        If (Not (sr) Is Nothing) Then sr.Dispose()
      End Try
    End Function

    ''' <summary>
    ''' Reads bytes straight from the caller's stream, which this method leaves open.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal s As Stream) As datenabrufpersonensuchesuchanfrage1330
      Return CType(Serializer.Deserialize(s), datenabrufpersonensuchesuchanfrage1330)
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
    ''' Serialization happens before the file is opened, so a failed serialization does not truncate
    ''' an existing file. The writer then overwrites the file and ends it with a line break.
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

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As datenabrufpersonensuchesuchanfrage1330, ByRef exception As System.Exception) As Boolean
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

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As datenabrufpersonensuchesuchanfrage1330, ByRef exception As System.Exception) As Boolean
      Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As datenabrufpersonensuchesuchanfrage1330) As Boolean
      Dim exception As System.Exception = Nothing
      Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As datenabrufpersonensuchesuchanfrage1330
      Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    ''' Requires an existing file and reads all of it as text in the given encoding, with a byte
    ''' order mark taking precedence. It then hands the text to Deserialize(string).
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As datenabrufpersonensuchesuchanfrage1330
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
