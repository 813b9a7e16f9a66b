' Provides XML round-tripping for the Code.BZSt.Beendigung.der.Zustaendigkeit type within the
' namespace set on the class. Serialize produces indented XML in memory, SaveToFile stores it in a
' file, and LoadFromFile reads a file back through Deserialize(String); a stream overload parses
' directly. One XmlSerializer, built on first use and kept in a shared field, serves all these
' paths, so no setup call is needed first. Boolean overloads report failure by return value
' instead of by exception.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System.IO

'''<summary>
'''Beendigung der Zuständigkeit
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.BZSt.Beendigung.der.Zustaendigkeit", [Namespace]:="http://www.osci.de/xmeld33")>  _
Partial Public Class CodeBZStBeendigungderZustaendigkeit
    Inherits Code
    
    ''' <summary>
    ''' Lazily initialised by SerializerXml and reused afterwards for every call on this class.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
     
    Public Sub New()
        MyBase.New
    End Sub
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Checked on each access; only the first call pays the cost of building the
            ' serializer.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeBZStBeendigungderZustaendigkeit))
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
            ' Each attribute goes on its own line with two-space indents, which makes the text
            ' easier to read without changing what it parses to.
            settings.NewLineOnAttributes = true
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memStream,settings)
            
            SerializerXml.Serialize(writer, Me)
            memStream.Seek(0, System.IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(memStream)
            Serialize = reader.ReadToEnd
        Finally
            ' Disposing the reader also closes memStream; the second check handles a failure that
            ' happened before the reader was created.
            If (Not (reader)  Is Nothing) Then
                reader.Dispose
            End If
            If (Not (memStream)  Is Nothing) Then
                memStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Never throws for bad input; on failure it returns False, obj stays Nothing and exception
    ''' holds the cause.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeBZStBeendigungderZustaendigkeit, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeBZStBeendigungderZustaendigkeit.Deserialize(input)
            Deserialize = true
        Catch e As Exception
            exception = e
            Deserialize = false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeBZStBeendigungderZustaendigkeit) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As CodeBZStBeendigungderZustaendigkeit
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = New System.IO.StringReader(input)
            ' Null input fails when the StringReader is created, and the StringReader is disposed
            ' in Finally whether or not parsing succeeds.
            Deserialize = CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)),CodeBZStBeendigungderZustaendigkeit)
        Finally
            If (Not (stringReader)  Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As Stream) As CodeBZStBeendigungderZustaendigkeit
        ' Reads from where the stream currently stands and does not close it.
        Return CType(SerializerXml.Deserialize(s),CodeBZStBeendigungderZustaendigkeit)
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
    ''' Serialize runs before the file is opened, so a serialization error leaves an existing file
    ''' as it was.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            ' The text is followed by a line break; reading it back works because whitespace after
            ' the root element is allowed in XML.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter)  Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Same pattern as the Boolean Deserialize: outputs cleared first, any error from reading or
    ''' parsing the file caught and returned.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeBZStBeendigungderZustaendigkeit, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeBZStBeendigungderZustaendigkeit.LoadFromFile(fileName)
            LoadFromFile = true
        Catch e As Exception
            exception = e
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeBZStBeendigungderZustaendigkeit) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeBZStBeendigungderZustaendigkeit
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' FileMode.Open fails with FileNotFoundException for a missing file instead of
            ' creating one.
            file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            ' Both readers are closed before parsing so the file is released early; the Finally
            ' block disposes them on the error path.
            sr.Close
            file.Close
            LoadFromFile = CodeBZStBeendigungderZustaendigkeit.Deserialize(xmlString)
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
