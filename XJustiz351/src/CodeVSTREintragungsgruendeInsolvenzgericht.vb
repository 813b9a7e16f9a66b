' Maps the XML type Code.VSTR.Eintragungsgruende.Insolvenzgericht to this class and gives it
' round-trip helpers. Every path, whether to a string, a stream or a file, goes through one
' XmlSerializer that is built on first use for this exact class. Serialize renders the instance as
' indented XML, and SaveToFile writes that text to disk. LoadFromFile reads a whole file into a
' string and hands it to the string Deserialize. The Boolean overloads catch any exception from
' the call they wrap and report it through a False result and out parameters.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml.Serialization
Imports System.Xml

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.VSTR.Eintragungsgruende.Insolvenzgericht", [Namespace]:="http://www.xjustiz.de")>  _
Partial Public Class CodeVSTREintragungsgruendeInsolvenzgericht
    Inherits Code
    
    ''' <summary>
    ''' Shared by all instances and filled on the first access to SerializerXml, so every later
    ''' serialize and deserialize call in this class reuses it.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Creating an XmlSerializer for a type is costly, so it is built once and the cached
            ' instance is returned afterwards.
            If _serializerXml Is Nothing Then
                Dim factory = New XmlSerializerFactory()
                _serializerXml = factory.CreateSerializer(GetType(CodeVSTREintragungsgruendeInsolvenzgericht))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Builds the text in a memory buffer and decodes it back. XmlWriter.Create over a stream
    ''' writes UTF-8 by default, which the StreamReader's default decoding reads back as the same
    ''' characters.
    ''' </summary>
    Public Overridable Overloads Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            memoryStream = New MemoryStream
            ' Writer für die Serialisierung parametrisieren
            Dim writerSettings As New XmlWriterSettings
            writerSettings.Indent = True
            writerSettings.IndentChars = "  "
            ' Puts each attribute on its own line, e.g. an element with two attributes spans three
            ' lines.
            writerSettings.NewLineOnAttributes = True
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, writerSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Writing leaves the position at the end of the buffer, so without rewinding,
            ' ReadToEnd would return an empty string.
            memoryStream.Seek(0, SeekOrigin.Begin)
            ' Ergebnisstring erstellen
            reader = New StreamReader(memoryStream)
            Serialize = reader.ReadToEnd()
        Finally
            If Not reader Is Nothing Then
                reader.Dispose()
            End If
            If Not memoryStream Is Nothing Then
                memoryStream.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Both out parameters are reset first, so on failure obj is Nothing and exception holds the
    ''' cause. A Nothing input also ends here, because StringReader rejects it with an
    ''' ArgumentNullException.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeVSTREintragungsgruendeInsolvenzgericht, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeVSTREintragungsgruendeInsolvenzgericht.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeVSTREintragungsgruendeInsolvenzgericht) As Boolean
        Dim exception As Exception = Nothing
        Return CodeVSTREintragungsgruendeInsolvenzgericht.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws on malformed XML or on a document that does not fit this class's mapping;
    ''' XmlSerializer reports such errors as an InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As CodeVSTREintragungsgruendeInsolvenzgericht
        Dim reader As StringReader = Nothing
        Try
            reader = New StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(reader)),CodeVSTREintragungsgruendeInsolvenzgericht)
        Finally
            If Not reader Is Nothing Then
                reader.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The caller owns the stream: it is neither rewound nor closed here, so it must already sit at
    ''' the start of the document.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As CodeVSTREintragungsgruendeInsolvenzgericht
        Return CType(SerializerXml.Deserialize(s),CodeVSTREintragungsgruendeInsolvenzgericht)
    End Function
    
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes before the file is opened, so a failing Serialize leaves an existing file
    ''' untouched. CreateText then creates or overwrites the file as UTF-8, and WriteLine adds one
    ''' line break after the XML.
    ''' </summary>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim myFileInfo As New FileInfo(fileName)
            writer = myFileInfo.CreateText
            writer.WriteLine(xmlString)
            writer.Close()
        Finally
            If Not writer Is Nothing Then
                writer.Dispose()
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Wraps the throwing LoadFromFile. For example, a missing file yields False, obj Nothing, and
    ''' a FileNotFoundException in exception.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeVSTREintragungsgruendeInsolvenzgericht, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeVSTREintragungsgruendeInsolvenzgericht) As Boolean
        Dim exception As Exception = Nothing
        Return CodeVSTREintragungsgruendeInsolvenzgericht.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeVSTREintragungsgruendeInsolvenzgericht
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist. The whole content is read and both streams
            ' are closed before parsing starts, so the file is not held open during
            ' deserialization.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            LoadFromFile = CodeVSTREintragungsgruendeInsolvenzgericht.Deserialize(xmlString)
        Finally
            If Not file Is Nothing Then
                file.Dispose()
            End If
            If Not sr Is Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class
