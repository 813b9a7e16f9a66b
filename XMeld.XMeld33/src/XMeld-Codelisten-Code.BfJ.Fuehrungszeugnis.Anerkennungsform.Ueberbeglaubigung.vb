Option Strict On
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
Imports System
Imports System.IO
Imports System.ComponentModel

'''<summary>
'''Code.BfJ.Fuehrungszeugnis.Anerkennungsform.Ueberbeglaubigung
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.BfJ.Fuehrungszeugnis.Anerkennungsform.Ueberbeglaubigung", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung
  
  Inherits Code
  
  ''' <summary>
  ''' Cached serializer shared by every instance of this type, created lazily by SerializerXml. No
  ''' members are declared here, so the serialized content is whatever Code defines, written under
  ''' the XmlTypeAttribute type name.
  ''' </summary>
  Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
  
  ''' <summary>
  ''' Needed by XmlSerializer, which creates the object through a public parameterless constructor
  ''' when reading.
  ''' </summary>
  Public Sub New()
    MyBase.New
  End Sub
  
  Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
    Get
      ' Created once on first access and reused afterwards, so repeated calls do not rebuild the
      ' serializer.
      If (CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung._serializerXml Is Nothing) Then
        CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung))
      End If
      Return CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung._serializerXml
    End Get
  End Property
  
  '''<summary>
  '''Method serializes this instance to xml string
  '''</summary>
  '''<returns>xml string</returns>
  Public Overridable Function Serialize() As String
    Dim reader As StreamReader = Nothing
    Dim stream As MemoryStream = Nothing
    Try 
      stream = new MemoryStream
      Dim xwSettings As XmlWriterSettings = New XmlWriterSettings
      xwSettings.Indent = true
      xwSettings.IndentChars = "  "
      ' Two-space indentation, with each attribute on a separate line. The string returned is
      ' laid out this way, not compact.
      xwSettings.NewLineOnAttributes = true
      Dim xtw As XmlWriter = XmlWriter.Create(stream, xwSettings)
      SerializerXml.Serialize(xtw, Me)
      ' Writing leaves the position after the last byte. Rewinding to the start lets the reader
      ' see the whole document; otherwise it returns an empty string.
      stream.Seek(0,SeekOrigin.begin)
      reader = new StreamReader(stream)
      Return reader.ReadToEnd
    Finally 
      If (reader IsNot Nothing) Then
        reader.Dispose
      End If
      If (stream IsNot Nothing) Then
        stream.Dispose
      End If
    End Try
  End Function
  
  '''<summary>
  '''Method deserializes instance of CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung from xml string
  '''</summary>
  '''<param name="input">xml string</param>
  '''<param name="obj">the new object</param>
  '''<returns>success</returns>
  Public Shared Function Deserialize(input As String, ByRef obj As CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung, ByRef exception As System.Exception) As Boolean
    ' obj and exception are reset before the attempt, so a False result always comes with obj as
    ' Nothing. Every exception is caught, so Nothing input also yields False rather than a
    ' throw.
    exception = Nothing
    obj = Nothing
    Try 
      obj = Deserialize(input)
      return true
    Catch e As System.Exception
      exception = e
      return false
    End Try
  End Function
  
  '''<summary>
  '''Method deserializes instance of CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung from xml string
  '''</summary>
  '''<param name="input">xml string</param>
  '''<param name="obj">the new object</param>
  '''<returns>success</returns>
  Public Shared Function Deserialize(input As String, ByRef obj As CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung) As Boolean
    Dim exception As System.Exception = Nothing
    ' The exception from the three-argument overload is discarded; only success or failure
    ' reaches the caller.
    return Deserialize(input, obj, exception)
  End Function
  
  '''<summary>
  '''Method deserializes instance of CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung from xml string
  '''</summary>
  '''<param name="input">xml string</param>
  '''<returns>the new instance of CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung</returns>
  Public Shared Function Deserialize(input As String) As CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung
    Dim stringReader As StringReader = Nothing
    Try 
      stringReader = new StringReader(input)
      ' Invalid XML, or XML whose root does not map to this type, raises an exception that
      ' propagates to the caller.
      Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung)
    Finally 
      If (stringReader IsNot Nothing) Then
        stringReader.Dispose
      End If
    End Try
  End Function
  
  '''<summary>
  '''Method deserializes instance of CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung from xml stream
  '''</summary>
  '''<param name="s">xml stream</param>
  '''<returns>the new instance of CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung</returns>
  Public Shared Function Deserialize(s As Stream) As CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung
    ' Parsing begins at the stream's current position. The stream is not closed here; the caller
    ' owns it.
    Return CType(SerializerXml.Deserialize(s),CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung)
  End Function
  
  '''<summary>
  '''Method saves this instance of into an xml file
  '''</summary>
  '''<param name="fileName">xml file name</param>
  Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
    exception = Nothing
    Try 
      ' Calls the Overridable single-argument SaveToFile, so an override in a derived class is
      ' what runs.
      SaveToFile(fileName)
      return true
    Catch e As System.Exception
      exception = e
      return false
    End Try
  End Function
  
  '''<summary>
  '''Method saves this instance of into an xml file
  '''</summary>
  '''<param name="fileName">xml file name</param>
  Public Overridable Sub SaveToFile(fileName As String)
    Dim writer As StreamWriter = Nothing
    Try 
      ' Serializing first means an existing file is not truncated when serialization throws.
      Dim xml As String = Serialize
      Dim fileInfo As FileInfo = New FileInfo(fileName)
      ' CreateText writes UTF-8 and replaces the content of any existing file at that path.
      writer = fileInfo.CreateText
      ' A line break follows the XML in the file.
      writer.WriteLine(xml)
      writer.Close
    Finally 
      If (writer IsNot Nothing) Then
        writer.Dispose
      End If
    End Try
  End Sub
  
  '''<summary>
  '''Method loads an xml file into a new instance of CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung
  '''</summary>
  '''<param name="fileName">xml file name</param>
  '''<param name="obj">the new instance of CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung</param>
  '''<returns>success</returns>
  Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung, ByRef exception As System.Exception) As Boolean
    exception = Nothing
    obj = Nothing
    Try 
      obj = LoadFromFile(fileName)
      return true
    Catch e As System.Exception
      exception = e
      return false
    End Try
  End Function
  
  '''<summary>
  '''Method loads an xml file into a new instance of CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung
  '''</summary>
  '''<param name="fileName">xml file name</param>
  '''<param name="obj">the new instance of CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung</param>
  '''<returns>success</returns>
  Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung) As Boolean
    Dim exception As System.Exception = Nothing
    return LoadFromFile(fileName, obj, exception)
  End Function
  
  '''<summary>
  '''Method loads an xml file into a new instance of CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung
  '''</summary>
  '''<param name="fileName">xml file name</param>
  '''<returns>the new instance of CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung</returns>
  Public Shared Function LoadFromFile(fileName As String) As CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung
    Dim file As FileStream = Nothing
    Dim sr As StreamReader = Nothing
    Try 
      ' Opening with FileMode.Open fails when the file is missing instead of creating it.
      file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = new StreamReader(file)
      ' The file is read fully into memory and closed before parsing, so the handle is released
      ' before Deserialize runs.
      Dim xml As String = sr.ReadToEnd
      sr.Close
      file.Close
      Return CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung.Deserialize(xml)
    Finally 
      If (file IsNot Nothing) Then
        file.Dispose
      End If
      If (sr IsNot Nothing) Then
        sr.Dispose
      End If
    End Try
  End Function
  
End Class
