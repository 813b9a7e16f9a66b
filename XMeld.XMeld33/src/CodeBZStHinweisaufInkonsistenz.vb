' Lets the Code.BZSt.Hinweis.auf.Inkonsistenz type travel as XML: Serialize renders it as indented
' text, SaveToFile stores that text, and Deserialize and LoadFromFile rebuild an instance from a
' string, a stream or a file. All paths share a single XmlSerializer held in a shared field and
' created the first time SerializerXml is read. For each throwing entry point there are Boolean
' overloads that catch the error and return False, optionally passing the exception out.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System.IO

'''<summary>
'''Hinweis auf Inkonsistenz
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.BZSt.Hinweis.auf.Inkonsistenz", [Namespace]:="http://www.osci.de/xmeld33")>  _
Partial Public Class CodeBZStHinweisaufInkonsistenz
    Inherits Code
    
    ''' <summary>
    ''' Shared by every instance and every shared method; assigned once, on first use.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
     
    Public Sub New()
        MyBase.New
    End Sub
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Building a serializer is the expensive part, which is why its result is kept
                ' rather than rebuilt per call.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeBZStHinweisaufInkonsistenz))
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
            ' Two spaces per level and a new line for each attribute; only layout changes, so
            ' parsing is unaffected.
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memStream,settings)
            
            SerializerXml.Serialize(writer, Me)
            ' The stream position is at the end after writing; resetting it lets ReadToEnd return
            ' the full document.
            memStream.Seek(0, System.IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(memStream)
            Serialize = reader.ReadToEnd
        Finally
            ' Disposing the reader closes memStream too; the next check covers failures before the
            ' reader existed.
            If (Not (reader)  Is Nothing) Then
                reader.Dispose
            End If
            If (Not (memStream)  Is Nothing) Then
                memStream.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeBZStHinweisaufInkonsistenz, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' obj is cleared before the attempt, so a False result never comes with an object from an
        ' earlier call.
        obj = Nothing
        Try 
            obj = CodeBZStHinweisaufInkonsistenz.Deserialize(input)
            Deserialize = true
        Catch e As Exception
            exception = e
            Deserialize = false
        End Try
    End Function
    
    ''' <summary>
    ''' Delegates to the three-argument form and throws away the exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeBZStHinweisaufInkonsistenz) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As CodeBZStHinweisaufInkonsistenz
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = New System.IO.StringReader(input)
            ' Null input throws ArgumentNullException from the StringReader, and invalid XML makes
            ' the serializer throw InvalidOperationException.
            Deserialize = CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)),CodeBZStHinweisaufInkonsistenz)
        Finally
            If (Not (stringReader)  Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As Stream) As CodeBZStHinweisaufInkonsistenz
        ' Leaves s open and reads from its current position; the caller disposes it.
        Return CType(SerializerXml.Deserialize(s),CodeBZStHinweisaufInkonsistenz)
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
            ' The XML is produced before the file is opened, so a serialization failure does not
            ' touch the file.
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' CreateText overwrites any existing file and writes UTF-8 without a byte order mark.
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter)  Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeBZStHinweisaufInkonsistenz, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            ' A missing file, unreadable content or invalid XML all end as False, with the cause
            ' in exception.
            obj = CodeBZStHinweisaufInkonsistenz.LoadFromFile(fileName)
            LoadFromFile = true
        Catch e As Exception
            exception = e
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeBZStHinweisaufInkonsistenz) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeBZStHinweisaufInkonsistenz
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' FileMode.Open requires the file to exist; FileAccess.Read opens it without write
            ' access.
            file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            ' Closing both readers before parsing frees the file early; Finally disposes them
            ' again only to cover the error path.
            sr.Close
            file.Close
            LoadFromFile = CodeBZStHinweisaufInkonsistenz.Deserialize(xmlString)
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
