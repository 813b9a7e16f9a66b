' Maps the XML type Code.VSTR.Schuldnerverzeichnis.Loeschungsgruende to this class, which
' TypeVSTREintragungsanordnungSchuldnerverzeichnisPortal uses for its
' loeschungAenderungDerEintragungImSchuldnerverzeichnis element. Control always funnels into one
' shared XmlSerializer created on first use. Saving runs Serialize and then writes the resulting
' text to a file. Loading reads the file into a string, then calls the string Deserialize, which
' parses it through an XmlReader. Callers that prefer not to catch exceptions use the Boolean
' overloads, which report the outcome through a return value and out parameters.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml.Serialization
Imports System.Xml

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.VSTR.Schuldnerverzeichnis.Loeschungsgruende", [Namespace]:="http://www.xjustiz.de")>  _
Partial Public Class CodeVSTRSchuldnerverzeichnisLoeschungsgruende
    Inherits Code
    
    ''' <summary>
    ''' Starts as Nothing and is set once by SerializerXml; all static and instance methods below
    ''' read it only through that property.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' The check-then-create step means the first caller pays the cost of building the
            ' serializer, and every later caller gets the same object.
            If _serializerXml Is Nothing Then
                Dim factory = New XmlSerializerFactory()
                _serializerXml = factory.CreateSerializer(GetType(CodeVSTRSchuldnerverzeichnisLoeschungsgruende))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Returns the whole document as one string with two-space indentation and attributes on
    ''' separate lines, the format that SaveToFile writes to disk.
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
            writerSettings.NewLineOnAttributes = True
            ' The writer writes straight into the memory buffer, whose contents are read back
            ' after the serializer finishes.
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, writerSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Without this seek the position stays at the end of what was written, and ReadToEnd
            ' would return an empty string.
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
    ''' Sets exception and obj to Nothing before trying, so the out values are defined on every
    ''' path. On success exception stays Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeVSTRSchuldnerverzeichnisLoeschungsgruende, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeVSTRSchuldnerverzeichnisLoeschungsgruende.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Passes a local exception variable, so the error detail is discarded.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeVSTRSchuldnerverzeichnisLoeschungsgruende) As Boolean
        Dim exception As Exception = Nothing
        Return CodeVSTRSchuldnerverzeichnisLoeschungsgruende.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Any input that is not well-formed XML, or not a document of this type, makes this overload
    ''' throw rather than return Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As CodeVSTRSchuldnerverzeichnisLoeschungsgruende
        Dim reader As StringReader = Nothing
        Try
            reader = New StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(reader)),CodeVSTRSchuldnerverzeichnisLoeschungsgruende)
        Finally
            If Not reader Is Nothing Then
                reader.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The caller positions and closes the stream; this overload does neither.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As CodeVSTRSchuldnerverzeichnisLoeschungsgruende
        Return CType(SerializerXml.Deserialize(s),CodeVSTRSchuldnerverzeichnisLoeschungsgruende)
    End Function
    
    ''' <summary>
    ''' Returns True only if the whole write finished. Otherwise the exception from Serialize or
    ''' from file access is handed back.
    ''' </summary>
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
    ''' The XML string is complete before the file is created, so an error during Serialize never
    ''' truncates an existing file.
    ''' </summary>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim myFileInfo As New FileInfo(fileName)
            writer = myFileInfo.CreateText
            ' WriteLine appends a line break after the document, so the file ends with one more
            ' newline than the Serialize result.
            writer.WriteLine(xmlString)
            writer.Close()
        Finally
            If Not writer Is Nothing Then
                writer.Dispose()
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' A missing or unreadable file, or invalid content, returns False with obj Nothing and the
    ''' cause in exception.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeVSTRSchuldnerverzeichnisLoeschungsgruende, ByRef exception As Exception) As Boolean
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
    
    ''' <summary>
    ''' Convenience form that hides the exception.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeVSTRSchuldnerverzeichnisLoeschungsgruende) As Boolean
        Dim exception As Exception = Nothing
        Return CodeVSTRSchuldnerverzeichnisLoeschungsgruende.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeVSTRSchuldnerverzeichnisLoeschungsgruende
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open fails if the path does not exist, instead of creating an empty file.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            ' Both streams are closed before this call, so the file is released before parsing
            ' starts.
            LoadFromFile = CodeVSTRSchuldnerverzeichnisLoeschungsgruende.Deserialize(xmlString)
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
