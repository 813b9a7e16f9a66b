Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization


''' <summary>
''' Code-list value for the kind of attachment, written under the schema type name
''' "Code.ZVSTR.Anlage". It declares no instance fields, so everything serialized comes from the
''' members inherited from Code.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.ZVSTR.Anlage", [Namespace]:="http://www.xjustiz.de")>  _
Public Class CodeZVSTRAnlage
    Inherits Code
    
    '''<remarks/>
    Private Shared _serializerXml As XmlSerializer
    
    '''<summary>
    '''Serializes current CodeZVSTRAnlage object into an XML document
    '''</summary>
    '''<returns>string XML value</returns>
    Public Overridable Shadows Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim mem As MemoryStream = Nothing
        Try 
            mem = new MemoryStream
            Dim writerSettings As New XmlWriterSettings()
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            Dim writer As XmlWriter = xmlWriter.Create(mem, writerSettings)
            SerializerXml.Serialize(writer, Me)
            
            ' After serializing, mem sits at its end. Without this rewind, ReadToEnd would
            ' return an empty string.
            mem.Seek(0, SeekOrigin.Begin)
            ' XmlWriter writes UTF-8 with a byte order mark by default. StreamReader detects
            ' the mark and leaves it out of the returned string.
            reader = new StreamReader(mem)
            Serialize = reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (mem) Is Nothing) Then
                mem.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserializes workflow markup into an CodeZVSTRAnlage object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output CodeZVSTRAnlage object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeZVSTRAnlage, ByRef exception As Exception) As Boolean
        ' Both outputs are reset first, so after a failure obj is Nothing and no value from an
        ' earlier call survives.
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeZVSTRAnlage.Deserialize(input)
            Deserialize = true
        Catch ex As Exception
            ' Every failure, from Nothing input to malformed XML, ends here as a False return
            ' rather than a thrown exception.
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeZVSTRAnlage) As Boolean
        Dim exception As Exception = Nothing
        Deserialize = Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As CodeZVSTRAnlage
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            ' StringReader throws for Nothing input. An empty string passes this line and
            ' fails inside the serializer.
            stringReader = new System.IO.StringReader(input)
            Deserialize = CType(CodeZVSTRAnlage.SerializerXml.Deserialize(XmlReader.Create(stringReader)),CodeZVSTRAnlage)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserializes workflow markup into an CodeZVSTRAnlage object
    '''</summary>
    '''<param name="s">Stream from which to deserialize the object</param>
    '''<returns>Output CodeZVSTRAnlage object</returns>
    Public Shared Function Deserialize(ByVal s As Stream) As CodeZVSTRAnlage
        Deserialize = CType(CodeZVSTRAnlage.SerializerXml.Deserialize(s),CodeZVSTRAnlage)
    End Function
    
    '''<summary>
    '''Serializes current CodeZVSTRAnlage object into file
    '''</summary>
    '''<param name="fileName">full path of outupt xml file</param>
    '''<param name="exception">output Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            SaveToFile = true
        Catch ex As Exception
            exception = ex
            SaveToFile = false
        End Try
    End Function
    
    Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            ' The XML is built before the file is touched, so a serialization failure leaves
            ' any existing file as it was.
            Dim xmlString As String = Serialize
            Dim xmlfile As New FileInfo(fileName)
            streamWriter = xmlfile.CreateText
            ' WriteLine appends a line break, so the file ends with one newline more than
            ' Serialize returns.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes xml markup from file into an CodeZVSTRAnlage object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output CodeZVSTRAnlage object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeZVSTRAnlage, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            LoadFromFile = true
        Catch ex As Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeZVSTRAnlage) As Boolean
        Dim exception As Exception = Nothing
        LoadFromFile = LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeZVSTRAnlage
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' The whole file is read and both handles are closed before parsing, so the file
            ' is not held during deserialization. Parsing from a string means the encoding is
            ' decided by StreamReader's detection (byte order mark, else UTF-8), not by the
            ' XML declaration.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            LoadFromFile = CodeZVSTRAnlage.Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Creating an XmlSerializer is costly, so one is built on first use and kept for
            ' this type.
            If (CodeZVSTRAnlage._serializerXml Is Nothing) Then
                CodeZVSTRAnlage._serializerXml = new XmlSerializerFactory().CreateSerializer(GetType(CodeZVSTRAnlage))
            End If
            
            SerializerXml = CodeZVSTRAnlage._serializerXml
        End Get
    End Property
End Class
