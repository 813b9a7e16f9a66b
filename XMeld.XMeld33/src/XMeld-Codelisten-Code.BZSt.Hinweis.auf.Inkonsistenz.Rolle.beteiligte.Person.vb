Option Strict On
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
Imports System
Imports System.IO
Imports System.ComponentModel

'''<summary>
'''Code.BZSt.Hinweis.auf.Inkonsistenz.Rolle.beteiligte.Person
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.BZSt.Hinweis.auf.Inkonsistenz.Rolle.beteiligte.Person", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson
  
  Inherits Code
  
  ''' <summary>
  ''' One serializer kept for the whole type and built on first use in SerializerXml. The class
  ''' declares no members, so the XML content is taken from Code and named by the type name in
  ''' XmlTypeAttribute.
  ''' </summary>
  Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
  
  ''' <summary>
  ''' XmlSerializer can only create instances through a public parameterless constructor, which
  ''' this provides.
  ''' </summary>
  Public Sub New()
    MyBase.New
  End Sub
  
  Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
    Get
      ' Created on the first call and cached, so later calls reuse the same serializer instead
      ' of creating another.
      If (CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson._serializerXml Is Nothing) Then
        CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson))
      End If
      Return CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson._serializerXml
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
      ' Each attribute goes on its own line and nesting uses two spaces, so the returned text
      ' carries this indentation.
      xwSettings.NewLineOnAttributes = true
      Dim xtw As XmlWriter = XmlWriter.Create(stream, xwSettings)
      SerializerXml.Serialize(xtw, Me)
      ' Writing leaves the position at the end of the data. Moving back to zero lets ReadToEnd
      ' return the document instead of an empty string.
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
  '''Method deserializes instance of CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson from xml string
  '''</summary>
  '''<param name="input">xml string</param>
  '''<param name="obj">the new object</param>
  '''<returns>success</returns>
  Public Shared Function Deserialize(input As String, ByRef obj As CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson, ByRef exception As System.Exception) As Boolean
    ' obj and exception start as Nothing, so after a False result obj is always Nothing and
    ' exception names the cause. Any exception is caught, including one caused by Nothing input.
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
  '''Method deserializes instance of CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson from xml string
  '''</summary>
  '''<param name="input">xml string</param>
  '''<param name="obj">the new object</param>
  '''<returns>success</returns>
  Public Shared Function Deserialize(input As String, ByRef obj As CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson) As Boolean
    Dim exception As System.Exception = Nothing
    ' The exception from the underlying call is discarded; only True or False is returned.
    return Deserialize(input, obj, exception)
  End Function
  
  '''<summary>
  '''Method deserializes instance of CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson from xml string
  '''</summary>
  '''<param name="input">xml string</param>
  '''<returns>the new instance of CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson</returns>
  Public Shared Function Deserialize(input As String) As CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson
    Dim stringReader As StringReader = Nothing
    Try 
      stringReader = new StringReader(input)
      ' If the input is not well-formed XML or its root does not correspond to this type,
      ' Deserialize throws and the exception reaches the caller.
      Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson)
    Finally 
      If (stringReader IsNot Nothing) Then
        stringReader.Dispose
      End If
    End Try
  End Function
  
  '''<summary>
  '''Method deserializes instance of CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson from xml stream
  '''</summary>
  '''<param name="s">xml stream</param>
  '''<returns>the new instance of CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson</returns>
  Public Shared Function Deserialize(s As Stream) As CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson
    ' Reads from the stream's current position. The stream is not disposed here, so the caller
    ' stays responsible for it.
    Return CType(SerializerXml.Deserialize(s),CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson)
  End Function
  
  '''<summary>
  '''Method saves this instance of into an xml file
  '''</summary>
  '''<param name="fileName">xml file name</param>
  Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
    exception = Nothing
    Try 
      ' Because SaveToFile is Overridable, a derived class's single-argument version is the one
      ' invoked here.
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
      ' Producing the XML before creating the file keeps an existing file intact if
      ' serialization fails.
      Dim xml As String = Serialize
      Dim fileInfo As FileInfo = New FileInfo(fileName)
      ' CreateText creates or overwrites the file and writes it as UTF-8.
      writer = fileInfo.CreateText
      ' WriteLine ends the file with a line break after the XML.
      writer.WriteLine(xml)
      writer.Close
    Finally 
      If (writer IsNot Nothing) Then
        writer.Dispose
      End If
    End Try
  End Sub
  
  '''<summary>
  '''Method loads an xml file into a new instance of CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson
  '''</summary>
  '''<param name="fileName">xml file name</param>
  '''<param name="obj">the new instance of CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson</param>
  '''<returns>success</returns>
  Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson, ByRef exception As System.Exception) As Boolean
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
  '''Method loads an xml file into a new instance of CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson
  '''</summary>
  '''<param name="fileName">xml file name</param>
  '''<param name="obj">the new instance of CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson</param>
  '''<returns>success</returns>
  Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson) As Boolean
    Dim exception As System.Exception = Nothing
    return LoadFromFile(fileName, obj, exception)
  End Function
  
  '''<summary>
  '''Method loads an xml file into a new instance of CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson
  '''</summary>
  '''<param name="fileName">xml file name</param>
  '''<returns>the new instance of CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson</returns>
  Public Shared Function LoadFromFile(fileName As String) As CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson
    Dim file As FileStream = Nothing
    Dim sr As StreamReader = Nothing
    Try 
      ' With FileMode.Open a missing file raises an exception; no empty file is created.
      file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = new StreamReader(file)
      ' The full text is read and both handles closed before parsing, so the file is released by
      ' the time Deserialize runs.
      Dim xml As String = sr.ReadToEnd
      sr.Close
      file.Close
      Return CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson.Deserialize(xml)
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
