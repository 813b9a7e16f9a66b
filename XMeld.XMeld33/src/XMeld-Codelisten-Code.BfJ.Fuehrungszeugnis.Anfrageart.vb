Option Strict On
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
Imports System
Imports System.IO
Imports System.ComponentModel

'''<summary>
'''Code.BfJ.Fuehrungszeugnis.Anfrageart
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.BfJ.Fuehrungszeugnis.Anfrageart", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class CodeBfJFuehrungszeugnisAnfrageart
  
  Inherits Code
  
  ''' <summary>
  ''' One serializer for this type, shared by all instances. It stays Nothing until SerializerXml
  ''' first runs. The class adds no members, so the XML content comes from Code under the type
  ''' name given in XmlTypeAttribute.
  ''' </summary>
  Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
  
  ''' <summary>
  ''' XmlSerializer needs a public parameterless constructor to create instances while reading
  ''' XML.
  ''' </summary>
  Public Sub New()
    MyBase.New
  End Sub
  
  Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
    Get
      ' Built on first use and then reused, so later calls do not create another serializer for
      ' this type.
      If (CodeBfJFuehrungszeugnisAnfrageart._serializerXml Is Nothing) Then
        CodeBfJFuehrungszeugnisAnfrageart._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeBfJFuehrungszeugnisAnfrageart))
      End If
      Return CodeBfJFuehrungszeugnisAnfrageart._serializerXml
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
      ' Output uses two-space indentation with every attribute on its own line. Callers
      ' comparing text should expect this layout.
      xwSettings.NewLineOnAttributes = true
      Dim xtw As XmlWriter = XmlWriter.Create(stream, xwSettings)
      SerializerXml.Serialize(xtw, Me)
      ' After writing, the position is at the end of the data. Without rewinding to zero,
      ' ReadToEnd would return an empty string.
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
  '''Method deserializes instance of CodeBfJFuehrungszeugnisAnfrageart from xml string
  '''</summary>
  '''<param name="input">xml string</param>
  '''<param name="obj">the new object</param>
  '''<returns>success</returns>
  Public Shared Function Deserialize(input As String, ByRef obj As CodeBfJFuehrungszeugnisAnfrageart, ByRef exception As System.Exception) As Boolean
    ' Both ByRef values are cleared first, so on failure obj is Nothing and exception holds the
    ' cause. Any exception becomes a False result, including one from Nothing input.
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
  '''Method deserializes instance of CodeBfJFuehrungszeugnisAnfrageart from xml string
  '''</summary>
  '''<param name="input">xml string</param>
  '''<param name="obj">the new object</param>
  '''<returns>success</returns>
  Public Shared Function Deserialize(input As String, ByRef obj As CodeBfJFuehrungszeugnisAnfrageart) As Boolean
    Dim exception As System.Exception = Nothing
    ' The exception is dropped here; callers get only the Boolean.
    return Deserialize(input, obj, exception)
  End Function
  
  '''<summary>
  '''Method deserializes instance of CodeBfJFuehrungszeugnisAnfrageart from xml string
  '''</summary>
  '''<param name="input">xml string</param>
  '''<returns>the new instance of CodeBfJFuehrungszeugnisAnfrageart</returns>
  Public Shared Function Deserialize(input As String) As CodeBfJFuehrungszeugnisAnfrageart
    Dim stringReader As StringReader = Nothing
    Try 
      stringReader = new StringReader(input)
      ' Malformed XML, or a root element that does not match this type, throws from Deserialize
      ' and is not caught here.
      Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),CodeBfJFuehrungszeugnisAnfrageart)
    Finally 
      If (stringReader IsNot Nothing) Then
        stringReader.Dispose
      End If
    End Try
  End Function
  
  '''<summary>
  '''Method deserializes instance of CodeBfJFuehrungszeugnisAnfrageart from xml stream
  '''</summary>
  '''<param name="s">xml stream</param>
  '''<returns>the new instance of CodeBfJFuehrungszeugnisAnfrageart</returns>
  Public Shared Function Deserialize(s As Stream) As CodeBfJFuehrungszeugnisAnfrageart
    ' Reading starts at the stream's current position, and the stream is left open for the
    ' caller to close.
    Return CType(SerializerXml.Deserialize(s),CodeBfJFuehrungszeugnisAnfrageart)
  End Function
  
  '''<summary>
  '''Method saves this instance of into an xml file
  '''</summary>
  '''<param name="fileName">xml file name</param>
  Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
    exception = Nothing
    Try 
      ' SaveToFile is Overridable, so this reaches any override of the single-argument version.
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
      ' The XML is built before the file is opened, so a serialization failure leaves an
      ' existing file untouched.
      Dim xml As String = Serialize
      Dim fileInfo As FileInfo = New FileInfo(fileName)
      ' CreateText creates the file or overwrites an existing one, writing UTF-8.
      writer = fileInfo.CreateText
      ' WriteLine adds a line break after the XML.
      writer.WriteLine(xml)
      writer.Close
    Finally 
      If (writer IsNot Nothing) Then
        writer.Dispose
      End If
    End Try
  End Sub
  
  '''<summary>
  '''Method loads an xml file into a new instance of CodeBfJFuehrungszeugnisAnfrageart
  '''</summary>
  '''<param name="fileName">xml file name</param>
  '''<param name="obj">the new instance of CodeBfJFuehrungszeugnisAnfrageart</param>
  '''<returns>success</returns>
  Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBfJFuehrungszeugnisAnfrageart, ByRef exception As System.Exception) As Boolean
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
  '''Method loads an xml file into a new instance of CodeBfJFuehrungszeugnisAnfrageart
  '''</summary>
  '''<param name="fileName">xml file name</param>
  '''<param name="obj">the new instance of CodeBfJFuehrungszeugnisAnfrageart</param>
  '''<returns>success</returns>
  Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBfJFuehrungszeugnisAnfrageart) As Boolean
    Dim exception As System.Exception = Nothing
    return LoadFromFile(fileName, obj, exception)
  End Function
  
  '''<summary>
  '''Method loads an xml file into a new instance of CodeBfJFuehrungszeugnisAnfrageart
  '''</summary>
  '''<param name="fileName">xml file name</param>
  '''<returns>the new instance of CodeBfJFuehrungszeugnisAnfrageart</returns>
  Public Shared Function LoadFromFile(fileName As String) As CodeBfJFuehrungszeugnisAnfrageart
    Dim file As FileStream = Nothing
    Dim sr As StreamReader = Nothing
    Try 
      ' FileMode.Open throws when the file does not exist; no file is created.
      file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = new StreamReader(file)
      ' The whole file is read into a string, and both handles are closed before parsing, so the
      ' file is not held while Deserialize runs.
      Dim xml As String = sr.ReadToEnd
      sr.Close
      file.Close
      Return CodeBfJFuehrungszeugnisAnfrageart.Deserialize(xml)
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
