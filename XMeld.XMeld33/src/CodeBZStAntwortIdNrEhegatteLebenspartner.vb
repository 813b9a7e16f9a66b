' Handles XML conversion for the Code.BZSt.Antwort.IdNr-Ehegatte-Lebenspartner type: an instance
' turns itself into indented XML text with Serialize or writes it to a file with SaveToFile, and
' the shared Deserialize and LoadFromFile methods rebuild an instance from a string, a stream or a
' file. All of them go through the lazily created XmlSerializer in SerializerXml, the only shared
' state. Each throwing method has Boolean companions that catch the error, return False and
' optionally pass the exception back.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System.IO

'''<summary>
'''IdNr mit Ehegatte / Lebenspartner
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.BZSt.Antwort.IdNr-Ehegatte-Lebenspartner", [Namespace]:="http://www.osci.de/xmeld33")>  _
Partial Public Class CodeBZStAntwortIdNrEhegatteLebenspartner
    Inherits Code
    
    ''' <summary>
    ''' One serializer per class, created on demand and then reused, since building it is the
    ''' expensive step.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
     
    ''' <summary>
    ''' Only calls the base constructor; XmlSerializer needs this public parameterless constructor
    ''' to create instances while deserializing.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeBZStAntwortIdNrEhegatteLebenspartner))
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
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memStream,settings)
            
            SerializerXml.Serialize(writer, Me)
            ' Rewinding to the start is required; otherwise ReadToEnd begins after the last byte
            ' and yields an empty string.
            memStream.Seek(0, System.IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(memStream)
            Serialize = reader.ReadToEnd
        Finally
            ' The reader is disposed first and takes memStream with it; the later check disposes
            ' memStream alone if an earlier step threw.
            If (Not (reader)  Is Nothing) Then
                reader.Dispose
            End If
            If (Not (memStream)  Is Nothing) Then
                memStream.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeBZStAntwortIdNrEhegatteLebenspartner, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' Callers can rely on obj being Nothing whenever this returns False.
        obj = Nothing
        Try 
            obj = CodeBZStAntwortIdNrEhegatteLebenspartner.Deserialize(input)
            Deserialize = true
        Catch e As Exception
            exception = e
            Deserialize = false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeBZStAntwortIdNrEhegatteLebenspartner) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As CodeBZStAntwortIdNrEhegatteLebenspartner
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = New System.IO.StringReader(input)
            ' An empty or malformed string makes the serializer throw InvalidOperationException,
            ' which only the Boolean overloads catch.
            Deserialize = CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)),CodeBZStAntwortIdNrEhegatteLebenspartner)
        Finally
            If (Not (stringReader)  Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As Stream) As CodeBZStAntwortIdNrEhegatteLebenspartner
        ' Parses from the stream's current position and leaves it open; closing it stays with the
        ' caller.
        Return CType(SerializerXml.Deserialize(s),CodeBZStAntwortIdNrEhegatteLebenspartner)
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
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' CreateText creates the file or replaces its contents and writes UTF-8 text without a
            ' byte order mark.
            streamWriter = xmlFile.CreateText
            ' WriteLine adds a line break after the XML, so the file ends with a newline that
            ' Serialize's string does not have.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter)  Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeBZStAntwortIdNrEhegatteLebenspartner, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeBZStAntwortIdNrEhegatteLebenspartner.LoadFromFile(fileName)
            LoadFromFile = true
        Catch e As Exception
            exception = e
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeBZStAntwortIdNrEhegatteLebenspartner) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeBZStAntwortIdNrEhegatteLebenspartner
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' Opening with FileMode.Open throws if the file is missing; FileAccess.Read means the
            ' file is never modified.
            file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' Parsing happens after both streams are closed, so the file is no longer open while
            ' it is deserialized.
            LoadFromFile = CodeBZStAntwortIdNrEhegatteLebenspartner.Deserialize(xmlString)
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
