Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization


''' <summary>
''' One attachment entry: a code for its kind and a free-text label. Both are optional elements.
''' Unlike the code-list classes, this type inherits nothing, so its members are declared
''' Overridable without Shadows.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.ZVSTR.Anlagen", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRAnlagen
    
    '''<remarks/>
    Private martDerAnlage As CodeZVSTRAnlage
    
    '''<remarks/>
    Private mbezeichnung As String
    
    '''<remarks/>
    Private Shared _serializerXml As XmlSerializer
    
    '''<remarks/>
    Public Property artDerAnlage() As CodeZVSTRAnlage
        Get
            artDerAnlage = Me.martDerAnlage
        End Get
        Set
            Me.martDerAnlage = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property bezeichnung() As String
        Get
            bezeichnung = Me.mbezeichnung
        End Get
        Set
            Me.mbezeichnung = value
        End Set
    End Property
    
    '''<summary>
    '''Serializes current TypeZVSTRAnlagen object into an XML document
    '''</summary>
    '''<returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim mem As MemoryStream = Nothing
        Try 
            mem = new MemoryStream
            Dim writerSettings As New XmlWriterSettings()
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            Dim writer As XmlWriter = xmlWriter.Create(mem, writerSettings)
            ' The serializer writes through the writer into mem, which holds the UTF-8 bytes
            ' until they are read back below.
            SerializerXml.Serialize(writer, Me)
            
            ' Without returning to the start, the reader would find nothing left to read.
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
    '''Deserializes workflow markup into an TypeZVSTRAnlagen object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output TypeZVSTRAnlagen object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRAnlagen, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            ' A failure inside this call leaves obj as set above, Nothing.
            obj = TypeZVSTRAnlagen.Deserialize(input)
            Deserialize = true
        Catch ex As Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRAnlagen) As Boolean
        Dim exception As Exception = Nothing
        Deserialize = Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRAnlagen
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = new System.IO.StringReader(input)
            ' Nothing input makes StringReader throw; empty or malformed text makes the
            ' serializer throw InvalidOperationException.
            Deserialize = CType(TypeZVSTRAnlagen.SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeZVSTRAnlagen)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserializes workflow markup into an TypeZVSTRAnlagen object
    '''</summary>
    '''<param name="s">Stream from which to deserialize the object</param>
    '''<returns>Output TypeZVSTRAnlagen object</returns>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRAnlagen
        ' The caller owns s and its position. Reading starts wherever the stream currently is.
        Deserialize = CType(TypeZVSTRAnlagen.SerializerXml.Deserialize(s),TypeZVSTRAnlagen)
    End Function
    
    '''<summary>
    '''Serializes current TypeZVSTRAnlagen object into file
    '''</summary>
    '''<param name="fileName">full path of outupt xml file</param>
    '''<param name="exception">output Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            SaveToFile = true
        Catch ex As Exception
            exception = ex
            SaveToFile = false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            ' Serializing first means an exception here leaves no new or truncated file
            ' behind.
            Dim xmlString As String = Serialize
            Dim xmlfile As New FileInfo(fileName)
            ' An existing file at fileName is overwritten, not appended to.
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
    '''Deserializes xml markup from file into an TypeZVSTRAnlagen object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output TypeZVSTRAnlagen object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRAnlagen, ByRef exception As Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRAnlagen) As Boolean
        Dim exception As Exception = Nothing
        LoadFromFile = LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRAnlagen
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' A missing file throws here. Through the Boolean overloads this becomes False
            ' with the exception passed out.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' The full text is read before parsing, so the file's handles are closed before
            ' any XML error can occur.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            LoadFromFile = TypeZVSTRAnlagen.Deserialize(xmlString)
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
            ' One serializer per type is built on first use and reused, since building one is
            ' costly.
            If (TypeZVSTRAnlagen._serializerXml Is Nothing) Then
                TypeZVSTRAnlagen._serializerXml = new XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRAnlagen))
            End If
            
            SerializerXml = TypeZVSTRAnlagen._serializerXml
        End Get
    End Property
    
    '''<summary>
    '''Test whether the serialized XML needs to contain or omit the XML element
    '''</summary>
    Public Overridable Function ShouldSerializeartDerAnlage() As Boolean
        ' XmlSerializer finds ShouldSerialize methods by name. Renaming this method or the
        ' property makes the element be written even when artDerAnlage is Nothing.
        ShouldSerializeartDerAnlage = Not Object.Equals(Me.martDerAnlage, Nothing)
    End Function
    
    '''<summary>
    '''Test whether the serialized XML needs to contain or omit the XML element
    '''</summary>
    Public Overridable Function ShouldSerializebezeichnung() As Boolean
        ' Nothing and "" are treated alike. With bezeichnung = "" no element is written, so
        ' after a save and load the property reads Nothing, not "".
        ShouldSerializebezeichnung = Not String.IsNullOrEmpty(bezeichnung)
    End Function
End Class
