Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization


''' <summary>
''' Code-list value for the interest method. The schema type name ends in "Typ3", and the class
''' name follows it rather than the file name. No instance fields are declared here, so the
''' serialized content is what Code supplies.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.ZVSTR.Zinsmethode.Typ3", [Namespace]:="http://www.xjustiz.de")>  _
Public Class CodeZVSTRZinsmethodeTyp3
    Inherits Code
    
    '''<remarks/>
    Private Shared _serializerXml As XmlSerializer
    
    '''<summary>
    '''Serializes current CodeZVSTRZinsmethodeTyp3 object into an XML document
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
            ' Output is indented by two spaces, and each attribute goes on its own line, so
            ' the text is multi-line even for a single element.
            Dim writer As XmlWriter = xmlWriter.Create(mem, writerSettings)
            SerializerXml.Serialize(writer, Me)
            
            ' Rewinding is required because the serializer leaves the position after the last
            ' byte written.
            mem.Seek(0, SeekOrigin.Begin)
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
    '''Deserializes workflow markup into an CodeZVSTRZinsmethodeTyp3 object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output CodeZVSTRZinsmethodeTyp3 object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeZVSTRZinsmethodeTyp3, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            ' A parse failure here is caught below, so obj stays Nothing rather than holding a
            ' partial object.
            obj = CodeZVSTRZinsmethodeTyp3.Deserialize(input)
            Deserialize = true
        Catch ex As Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    ''' <summary>
    ''' Same as the three-argument overload, but the caught exception is discarded and only True
    ''' or False reaches the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeZVSTRZinsmethodeTyp3) As Boolean
        Dim exception As Exception = Nothing
        Deserialize = Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As CodeZVSTRZinsmethodeTyp3
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = new System.IO.StringReader(input)
            ' Malformed markup or an unexpected root element surfaces as
            ' InvalidOperationException from the serializer.
            Deserialize = CType(CodeZVSTRZinsmethodeTyp3.SerializerXml.Deserialize(XmlReader.Create(stringReader)),CodeZVSTRZinsmethodeTyp3)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserializes workflow markup into an CodeZVSTRZinsmethodeTyp3 object
    '''</summary>
    '''<param name="s">Stream from which to deserialize the object</param>
    '''<returns>Output CodeZVSTRZinsmethodeTyp3 object</returns>
    Public Shared Function Deserialize(ByVal s As Stream) As CodeZVSTRZinsmethodeTyp3
        ' Encoding is taken from the stream's own bytes, and reading starts at its current
        ' position. The caller keeps ownership of s.
        Deserialize = CType(CodeZVSTRZinsmethodeTyp3.SerializerXml.Deserialize(s),CodeZVSTRZinsmethodeTyp3)
    End Function
    
    '''<summary>
    '''Serializes current CodeZVSTRZinsmethodeTyp3 object into file
    '''</summary>
    '''<param name="fileName">full path of outupt xml file</param>
    '''<param name="exception">output Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        ' Reset before the attempt so that a True result always comes with exception Nothing.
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
            Dim xmlString As String = Serialize
            Dim xmlfile As New FileInfo(fileName)
            ' CreateText makes a new file or overwrites an existing one, writing UTF-8.
            streamWriter = xmlfile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes xml markup from file into an CodeZVSTRZinsmethodeTyp3 object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output CodeZVSTRZinsmethodeTyp3 object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeZVSTRZinsmethodeTyp3, ByRef exception As Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeZVSTRZinsmethodeTyp3) As Boolean
        Dim exception As Exception = Nothing
        LoadFromFile = LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeZVSTRZinsmethodeTyp3
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' FileMode.Open needs an existing file. A missing path throws
            ' FileNotFoundException, which the wrapping overloads report as False.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            LoadFromFile = CodeZVSTRZinsmethodeTyp3.Deserialize(xmlString)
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
            ' The check takes no lock. Concurrent first calls may each build a serializer; the
            ' one stored last is kept, and either works.
            If (CodeZVSTRZinsmethodeTyp3._serializerXml Is Nothing) Then
                CodeZVSTRZinsmethodeTyp3._serializerXml = new XmlSerializerFactory().CreateSerializer(GetType(CodeZVSTRZinsmethodeTyp3))
            End If
            
            SerializerXml = CodeZVSTRZinsmethodeTyp3._serializerXml
        End Get
    End Property
End Class
