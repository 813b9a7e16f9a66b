Option Strict On
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
Imports System
Imports System.IO
Imports System.ComponentModel

'''<summary>
'''Code.BfJ.Fuehrungszeugnis.Anerkennungsform.Sonstige
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.BfJ.Fuehrungszeugnis.Anerkennungsform.Sonstige", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class CodeBfJFuehrungszeugnisAnerkennungsformSonstige
  
  Inherits Code
  
  ''' <summary>
  ''' Shared serializer for this type, filled on first use through SerializerXml. This class
  ''' declares nothing of its own; the XML elements come from Code, named by the type name in
  ''' XmlTypeAttribute.
  ''' </summary>
  Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
  
  ''' <summary>
  ''' XmlSerializer requires a public parameterless constructor to build instances during
  ''' deserialization.
  ''' </summary>
  Public Sub New()
    MyBase.New
  End Sub
  
  Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
    Get
      ' The serializer is made once and kept, so each later call reuses it instead of creating a
      ' new one.
      If (CodeBfJFuehrungszeugnisAnerkennungsformSonstige._serializerXml Is Nothing) Then
        CodeBfJFuehrungszeugnisAnerkennungsformSonstige._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeBfJFuehrungszeugnisAnerkennungsformSonstige))
      End If
      Return CodeBfJFuehrungszeugnisAnerkennungsformSonstige._serializerXml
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
      ' Indents with two spaces and places each attribute on its own line. Text comparisons
      ' against this output must match that layout.
      xwSettings.NewLineOnAttributes = true
      Dim xtw As XmlWriter = XmlWriter.Create(stream, xwSettings)
      SerializerXml.Serialize(xtw, Me)
      ' The position sits at the end after writing. Seeking back to zero is needed, or ReadToEnd
      ' would return an empty string.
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
  '''Method deserializes instance of CodeBfJFuehrungszeugnisAnerkennungsformSonstige from xml string
  '''</summary>
  '''<param name="input">xml string</param>
  '''<param name="obj">the new object</param>
  '''<returns>success</returns>
  Public Shared Function Deserialize(input As String, ByRef obj As CodeBfJFuehrungszeugnisAnerkennungsformSonstige, ByRef exception As System.Exception) As Boolean
    ' Clearing both ByRef values first guarantees obj is Nothing whenever False is returned. All
    ' exceptions end up in exception, including the one raised for Nothing input.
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
  '''Method deserializes instance of CodeBfJFuehrungszeugnisAnerkennungsformSonstige from xml string
  '''</summary>
  '''<param name="input">xml string</param>
  '''<param name="obj">the new object</param>
  '''<returns>success</returns>
  Public Shared Function Deserialize(input As String, ByRef obj As CodeBfJFuehrungszeugnisAnerkennungsformSonstige) As Boolean
    Dim exception As System.Exception = Nothing
    ' Wraps the three-argument overload and throws the exception away, keeping only the Boolean.
    return Deserialize(input, obj, exception)
  End Function
  
  '''<summary>
  '''Method deserializes instance of CodeBfJFuehrungszeugnisAnerkennungsformSonstige from xml string
  '''</summary>
  '''<param name="input">xml string</param>
  '''<returns>the new instance of CodeBfJFuehrungszeugnisAnerkennungsformSonstige</returns>
  Public Shared Function Deserialize(input As String) As CodeBfJFuehrungszeugnisAnerkennungsformSonstige
    Dim stringReader As StringReader = Nothing
    Try 
      stringReader = new StringReader(input)
      ' An exception from Deserialize, for malformed input or a root that does not fit this
      ' type, passes straight to the caller.
      Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),CodeBfJFuehrungszeugnisAnerkennungsformSonstige)
    Finally 
      If (stringReader IsNot Nothing) Then
        stringReader.Dispose
      End If
    End Try
  End Function
  
  '''<summary>
  '''Method deserializes instance of CodeBfJFuehrungszeugnisAnerkennungsformSonstige from xml stream
  '''</summary>
  '''<param name="s">xml stream</param>
  '''<returns>the new instance of CodeBfJFuehrungszeugnisAnerkennungsformSonstige</returns>
  Public Shared Function Deserialize(s As Stream) As CodeBfJFuehrungszeugnisAnerkennungsformSonstige
    ' Reads from wherever the stream currently stands and does not close it; disposal stays with
    ' the caller.
    Return CType(SerializerXml.Deserialize(s),CodeBfJFuehrungszeugnisAnerkennungsformSonstige)
  End Function
  
  '''<summary>
  '''Method saves this instance of into an xml file
  '''</summary>
  '''<param name="fileName">xml file name</param>
  Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
    exception = Nothing
    Try 
      ' Goes through the Overridable single-argument SaveToFile, so derived classes can change
      ' what is written.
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
      ' The XML string exists before the file is touched, so a failing Serialize does not wipe
      ' an existing file.
      Dim xml As String = Serialize
      Dim fileInfo As FileInfo = New FileInfo(fileName)
      ' CreateText opens a UTF-8 writer, creating the file or overwriting its previous content.
      writer = fileInfo.CreateText
      ' The file ends with a line break after the XML.
      writer.WriteLine(xml)
      writer.Close
    Finally 
      If (writer IsNot Nothing) Then
        writer.Dispose
      End If
    End Try
  End Sub
  
  '''<summary>
  '''Method loads an xml file into a new instance of CodeBfJFuehrungszeugnisAnerkennungsformSonstige
  '''</summary>
  '''<param name="fileName">xml file name</param>
  '''<param name="obj">the new instance of CodeBfJFuehrungszeugnisAnerkennungsformSonstige</param>
  '''<returns>success</returns>
  Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBfJFuehrungszeugnisAnerkennungsformSonstige, ByRef exception As System.Exception) As Boolean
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
  '''Method loads an xml file into a new instance of CodeBfJFuehrungszeugnisAnerkennungsformSonstige
  '''</summary>
  '''<param name="fileName">xml file name</param>
  '''<param name="obj">the new instance of CodeBfJFuehrungszeugnisAnerkennungsformSonstige</param>
  '''<returns>success</returns>
  Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBfJFuehrungszeugnisAnerkennungsformSonstige) As Boolean
    Dim exception As System.Exception = Nothing
    return LoadFromFile(fileName, obj, exception)
  End Function
  
  '''<summary>
  '''Method loads an xml file into a new instance of CodeBfJFuehrungszeugnisAnerkennungsformSonstige
  '''</summary>
  '''<param name="fileName">xml file name</param>
  '''<returns>the new instance of CodeBfJFuehrungszeugnisAnerkennungsformSonstige</returns>
  Public Shared Function LoadFromFile(fileName As String) As CodeBfJFuehrungszeugnisAnerkennungsformSonstige
    Dim file As FileStream = Nothing
    Dim sr As StreamReader = Nothing
    Try 
      ' FileMode.Open throws for a missing file and never creates one.
      file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = new StreamReader(file)
      ' The file is read completely and both readers are closed first; parsing then runs on the
      ' string without holding the file open.
      Dim xml As String = sr.ReadToEnd
      sr.Close
      file.Close
      Return CodeBfJFuehrungszeugnisAnerkennungsformSonstige.Deserialize(xml)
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
