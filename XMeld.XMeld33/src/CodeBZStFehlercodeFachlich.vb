' Serializes the Code.BZSt.Fehlercode.Fachlich type to XML text and files and rebuilds it from
' strings, streams and files. Data leaving an instance always passes through Serialize, and file
' loads pass through Deserialize(String), so both directions share one XmlSerializer that
' SerializerXml creates on first use. Methods returning Boolean catch every exception from the
' corresponding throwing method and hand it back through a ByRef argument.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System.IO

'''<summary>
'''Code Fehlercode
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.BZSt.Fehlercode.Fachlich", [Namespace]:="http://www.osci.de/xmeld33")>  _
Partial Public Class CodeBZStFehlercodeFachlich
    Inherits Code
    
    ''' <summary>
    ''' Cached serializer for this class only; Nothing until the first serialize or deserialize
    ''' call.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
     
    Public Sub New()
        ' The public parameterless constructor is what XmlSerializer uses to create objects while
        ' reading XML.
        MyBase.New
    End Sub
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Built once because generating a serializer is expensive; later reads of
                ' SerializerXml return the same object.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeBZStFehlercodeFachlich))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Function Serialize() As String
        Dim reader As System.IO.StreamReader = Nothing
        Dim memStream As System.IO.MemoryStream = Nothing
        Try 
            memStream = New System.IO.MemoryStream
            Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            ' No Encoding is set, so the writer produces UTF-8 bytes, which the StreamReader below
            ' decodes back to text.
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memStream,settings)
            
            SerializerXml.Serialize(writer, Me)
            ' Rewinding is needed: after serializing, the position sits at the end and ReadToEnd
            ' would return nothing.
            memStream.Seek(0, System.IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(memStream)
            Serialize = reader.ReadToEnd
        Finally
            If (Not (reader)  Is Nothing) Then
                reader.Dispose
            End If
            ' Runs even if serialization throws, so memStream is released when the reader was
            ' never created.
            If (Not (memStream)  Is Nothing) Then
                memStream.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeBZStFehlercodeFachlich, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' Cleared before trying so False always comes with obj set to Nothing.
        obj = Nothing
        Try 
            obj = CodeBZStFehlercodeFachlich.Deserialize(input)
            Deserialize = true
        Catch e As Exception
            exception = e
            Deserialize = false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeBZStFehlercodeFachlich) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As CodeBZStFehlercodeFachlich
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = New System.IO.StringReader(input)
            ' Malformed or empty XML throws InvalidOperationException from the serializer; it
            ' propagates to the caller here.
            Deserialize = CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)),CodeBZStFehlercodeFachlich)
        Finally
            If (Not (stringReader)  Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As Stream) As CodeBZStFehlercodeFachlich
        ' The caller keeps ownership of s, which stays open after parsing.
        Return CType(SerializerXml.Deserialize(s),CodeBZStFehlercodeFachlich)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            SaveToFile = true
        Catch e As Exception
            exception = e
            SaveToFile = false
        End Try
    End Function
    
    ''' <summary>
    ''' Replaces an existing file, or creates a new one, with the serialized text and a trailing
    ''' line break.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            ' Close flushes the text; the Finally block disposes the writer if an earlier step
            ' threw.
            streamWriter.Close
        Finally
            If (Not (streamWriter)  Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeBZStFehlercodeFachlich, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            ' Errors such as a missing file or invalid XML are caught below and turned into False.
            obj = CodeBZStFehlercodeFachlich.LoadFromFile(fileName)
            LoadFromFile = true
        Catch e As Exception
            exception = e
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeBZStFehlercodeFachlich) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeBZStFehlercodeFachlich
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            ' Reads the whole file as text; StreamReader picks up the encoding from a byte order
            ' mark or assumes UTF-8.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            LoadFromFile = CodeBZStFehlercodeFachlich.Deserialize(xmlString)
        Finally
            If (Not (file)  Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr)  Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class
