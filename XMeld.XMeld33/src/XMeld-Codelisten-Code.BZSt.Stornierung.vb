Option Strict On
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
Imports System
Imports System.IO
Imports System.ComponentModel

'''<summary>
'''Code.BZSt.Stornierung
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.BZSt.Stornierung", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class CodeBZStStornierung
  
  Inherits Code
  
  ''' <summary>
  ''' Serializer shared by all instances of this type, created the first time SerializerXml is
  ''' read. With no own members, the XML content is defined by Code and emitted under the
  ''' XmlTypeAttribute type name.
  ''' </summary>
  Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
  
  ''' <summary>
  ''' A public parameterless constructor is required for XmlSerializer to instantiate this type
  ''' when reading.
  ''' </summary>
  Public Sub New()
    MyBase.New
  End Sub
  
  Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
    Get
      ' Lazily created and then kept, so the serializer is built only once for this type.
      If (CodeBZStStornierung._serializerXml Is Nothing) Then
        CodeBZStStornierung._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeBZStStornierung))
      End If
      Return CodeBZStStornierung._serializerXml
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
      ' Produces two-space indentation with one attribute per line, so the returned string is
      ' formatted, not compact.
      xwSettings.NewLineOnAttributes = true
      Dim xtw As XmlWriter = XmlWriter.Create(stream, xwSettings)
      SerializerXml.Serialize(xtw, Me)
      ' Rewind to the start, because after writing the position is at the end and ReadToEnd
      ' would otherwise return an empty string.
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
  '''Method deserializes instance of CodeBZStStornierung from xml string
  '''</summary>
  '''<param name="input">xml string</param>
  '''<param name="obj">the new object</param>
  '''<returns>success</returns>
  Public Shared Function Deserialize(input As String, ByRef obj As CodeBZStStornierung, ByRef exception As System.Exception) As Boolean
    ' Resetting both values first means a False result always leaves obj as Nothing. Every
    ' exception is caught, Nothing input included.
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
  '''Method deserializes instance of CodeBZStStornierung from xml string
  '''</summary>
  '''<param name="input">xml string</param>
  '''<param name="obj">the new object</param>
  '''<returns>success</returns>
  Public Shared Function Deserialize(input As String, ByRef obj As CodeBZStStornierung) As Boolean
    Dim exception As System.Exception = Nothing
    ' Only the Boolean survives; the exception is discarded.
    return Deserialize(input, obj, exception)
  End Function
  
  '''<summary>
  '''Method deserializes instance of CodeBZStStornierung from xml string
  '''</summary>
  '''<param name="input">xml string</param>
  '''<returns>the new instance of CodeBZStStornierung</returns>
  Public Shared Function Deserialize(input As String) As CodeBZStStornierung
    Dim stringReader As StringReader = Nothing
    Try 
      stringReader = new StringReader(input)
      ' Errors for malformed XML or a mismatched root element are thrown to the caller, not
      ' caught here.
      Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),CodeBZStStornierung)
    Finally 
      If (stringReader IsNot Nothing) Then
        stringReader.Dispose
      End If
    End Try
  End Function
  
  '''<summary>
  '''Method deserializes instance of CodeBZStStornierung from xml stream
  '''</summary>
  '''<param name="s">xml stream</param>
  '''<returns>the new instance of CodeBZStStornierung</returns>
  Public Shared Function Deserialize(s As Stream) As CodeBZStStornierung
    ' The stream is read from its current position and remains open afterwards.
    Return CType(SerializerXml.Deserialize(s),CodeBZStStornierung)
  End Function
  
  '''<summary>
  '''Method saves this instance of into an xml file
  '''</summary>
  '''<param name="fileName">xml file name</param>
  Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
    exception = Nothing
    Try 
      ' Dispatches to the Overridable single-argument SaveToFile, so any override is honoured.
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
      ' Serialization runs before the file is opened, so an existing file survives a
      ' serialization failure.
      Dim xml As String = Serialize
      Dim fileInfo As FileInfo = New FileInfo(fileName)
      ' CreateText writes UTF-8 and overwrites any existing file at that path.
      writer = fileInfo.CreateText
      ' A line break is appended after the XML.
      writer.WriteLine(xml)
      writer.Close
    Finally 
      If (writer IsNot Nothing) Then
        writer.Dispose
      End If
    End Try
  End Sub
  
  '''<summary>
  '''Method loads an xml file into a new instance of CodeBZStStornierung
  '''</summary>
  '''<param name="fileName">xml file name</param>
  '''<param name="obj">the new instance of CodeBZStStornierung</param>
  '''<returns>success</returns>
  Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBZStStornierung, ByRef exception As System.Exception) As Boolean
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
  '''Method loads an xml file into a new instance of CodeBZStStornierung
  '''</summary>
  '''<param name="fileName">xml file name</param>
  '''<param name="obj">the new instance of CodeBZStStornierung</param>
  '''<returns>success</returns>
  Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBZStStornierung) As Boolean
    Dim exception As System.Exception = Nothing
    return LoadFromFile(fileName, obj, exception)
  End Function
  
  '''<summary>
  '''Method loads an xml file into a new instance of CodeBZStStornierung
  '''</summary>
  '''<param name="fileName">xml file name</param>
  '''<returns>the new instance of CodeBZStStornierung</returns>
  Public Shared Function LoadFromFile(fileName As String) As CodeBZStStornierung
    Dim file As FileStream = Nothing
    Dim sr As StreamReader = Nothing
    Try 
      ' Throws if the file is missing, because FileMode.Open never creates one.
      file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = new StreamReader(file)
      ' The content is read completely and the handles closed before Deserialize, so parsing
      ' does not keep the file open.
      Dim xml As String = sr.ReadToEnd
      sr.Close
      file.Close
      Return CodeBZStStornierung.Deserialize(xml)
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
