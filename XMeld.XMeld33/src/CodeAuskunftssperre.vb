' Converts a Code.Auskunftssperre value to and from XML held in strings, streams and files, using
' one XmlSerializer that is built on first use and shared by all instances. Serialize renders
' indented XML in memory, SaveToFile writes that text to disk, and LoadFromFile reads a whole file
' and passes its text to Deserialize(String). The Boolean overloads wrap the throwing versions and
' report failure through a return value and an exception argument instead.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System.IO

'''<summary>
'''Auskunftssperre
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Auskunftssperre", [Namespace]:="http://www.osci.de/xmeld33")>  _
Partial Public Class CodeAuskunftssperre
    Inherits Code
    
    ''' <summary>
    ''' Stays Nothing until SerializerXml is first read, then serves every instance and every shared
    ''' method of this class.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
     
    Public Sub New()
        MyBase.New
    End Sub
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Creating a serializer is costly, so it is done once and kept for every later
                ' call.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeAuskunftssperre))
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
            ' Two-space indents and one attribute per line change only the layout; Deserialize
            ' accepts this form as well as compact XML.
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memStream,settings)
            
            SerializerXml.Serialize(writer, Me)
            ' Writing leaves the position at the end, so without this rewind ReadToEnd would
            ' return an empty string.
            memStream.Seek(0, System.IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(memStream)
            Serialize = reader.ReadToEnd
        Finally
            ' Disposing the reader also disposes memStream; the second check covers a failure
            ' before the reader was created.
            If (Not (reader)  Is Nothing) Then
                reader.Dispose
            End If
            If (Not (memStream)  Is Nothing) Then
                memStream.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeAuskunftssperre, ByRef exception As Exception) As Boolean
        ' Both ByRef values are cleared first, so after False obj is Nothing and no earlier
        ' exception lingers.
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeAuskunftssperre.Deserialize(input)
            Deserialize = true
        Catch e As Exception
            exception = e
            Deserialize = false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeAuskunftssperre) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As CodeAuskunftssperre
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = New System.IO.StringReader(input)
            ' Null input throws when the StringReader is built; empty or malformed text makes the
            ' serializer throw InvalidOperationException.
            Deserialize = CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)),CodeAuskunftssperre)
        Finally
            If (Not (stringReader)  Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The stream is read from its current position and is left open for the caller to close.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As CodeAuskunftssperre
        Return CType(SerializerXml.Deserialize(s),CodeAuskunftssperre)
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
    ''' FileInfo.CreateText creates the file or overwrites an existing one; the text is Serialize's
    ''' output plus a line break.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter)  Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeAuskunftssperre, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeAuskunftssperre.LoadFromFile(fileName)
            LoadFromFile = true
        Catch e As Exception
            exception = e
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeAuskunftssperre) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeAuskunftssperre
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' FileMode.Open needs an existing file, so a missing one throws FileNotFoundException,
            ' which the Boolean overloads turn into False.
            file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            ' Closing here releases the file before the text is parsed; the Finally block only
            ' matters when reading throws.
            sr.Close
            file.Close
            LoadFromFile = CodeAuskunftssperre.Deserialize(xmlString)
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
