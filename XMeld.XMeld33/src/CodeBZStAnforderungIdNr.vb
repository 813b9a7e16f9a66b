' Reads and writes the Code.BZSt.Anforderung.IdNr type as XML text, via strings, streams or files,
' with a single shared XmlSerializer that is created lazily. Every save path runs through
' Serialize and every file load through Deserialize(String), so layout and parsing rules are the
' same whatever the source or target. The overloads with ByRef obj and exception catch any error
' and return False rather than throwing; the others let exceptions reach the caller.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System.IO

'''<summary>
'''Anforderung mit einer IdNr
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.BZSt.Anforderung.IdNr", [Namespace]:="http://www.osci.de/xmeld33")>  _
Partial Public Class CodeBZStAnforderungIdNr
    Inherits Code
    
    ''' <summary>
    ''' Shared across all instances; filled on first access to SerializerXml and never replaced
    ''' afterwards.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
     
    Public Sub New()
        MyBase.New
    End Sub
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Nothing only until the first serialize or deserialize call of this class.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeBZStAnforderungIdNr))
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
            ' With a stream target and no encoding set, the writer emits UTF-8 bytes and an XML
            ' declaration naming that encoding.
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memStream,settings)
            
            SerializerXml.Serialize(writer, Me)
            memStream.Seek(0, System.IO.SeekOrigin.Begin)
            ' The StreamReader decodes the UTF-8 bytes written above back into a string.
            reader = New System.IO.StreamReader(memStream)
            Serialize = reader.ReadToEnd
        Finally
            If (Not (reader)  Is Nothing) Then
                reader.Dispose
            End If
            If (Not (memStream)  Is Nothing) Then
                memStream.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeBZStAnforderungIdNr, ByRef exception As Exception) As Boolean
        ' Clearing both outputs first guarantees obj is Nothing whenever False comes back, with
        ' exception holding the cause.
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeBZStAnforderungIdNr.Deserialize(input)
            Deserialize = true
        Catch e As Exception
            exception = e
            Deserialize = false
        End Try
    End Function
    
    ''' <summary>
    ''' Convenience form that drops the exception; use the three-argument form when the cause of a
    ''' failure matters.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeBZStAnforderungIdNr) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As CodeBZStAnforderungIdNr
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = New System.IO.StringReader(input)
            ' XmlReader.Create wraps the StringReader; input the serializer cannot map to this
            ' type makes it throw InvalidOperationException.
            Deserialize = CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)),CodeBZStAnforderungIdNr)
        Finally
            If (Not (stringReader)  Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As Stream) As CodeBZStAnforderungIdNr
        ' Unlike the string overload, this one disposes nothing, so the caller keeps ownership of
        ' s.
        Return CType(SerializerXml.Deserialize(s),CodeBZStAnforderungIdNr)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            ' Any exception from serializing or writing the file is caught below and returned
            ' through exception.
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
            ' Serializing before opening the file means a serialization error leaves any existing
            ' file untouched.
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            ' Close flushes the text to disk; the Dispose in Finally then covers the path where
            ' WriteLine throws.
            streamWriter.Close
        Finally
            If (Not (streamWriter)  Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeBZStAnforderungIdNr, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' obj is cleared before the load, so a failed load never returns a stale object.
        obj = Nothing
        Try 
            obj = CodeBZStAnforderungIdNr.LoadFromFile(fileName)
            LoadFromFile = true
        Catch e As Exception
            exception = e
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeBZStAnforderungIdNr) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeBZStAnforderungIdNr
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            ' The whole file is read as text, with StreamReader detecting its encoding from a byte
            ' order mark or defaulting to UTF-8.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            LoadFromFile = CodeBZStAnforderungIdNr.Deserialize(xmlString)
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
