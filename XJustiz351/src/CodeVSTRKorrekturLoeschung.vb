' Maps the XML type Code.VSTR.KorrekturLoeschung to this class, which
' TypeVSTREintragungsanordnungSchuldnerverzeichnis uses for its korrekturLoeschung element. One
' lazily built XmlSerializer serves every operation here. Serialize produces indented text in
' memory, SaveToFile writes that text out, and LoadFromFile reads a file and passes its text to
' the string Deserialize. The Boolean overloads wrap the throwing ones: they clear their out
' parameters, run the call, and on any exception return False with the cause stored.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml.Serialization
Imports System.Xml

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.VSTR.KorrekturLoeschung", [Namespace]:="http://www.xjustiz.de")>  _
Partial Public Class CodeVSTRKorrekturLoeschung
    Inherits Code
    
    ''' <summary>
    ''' Cached serializer for this class only; the other code classes each keep their own.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                Dim factory = New XmlSerializerFactory()
                ' The serializer maps this type using the name and namespace from its XmlType
                ' attribute.
                _serializerXml = factory.CreateSerializer(GetType(CodeVSTRKorrekturLoeschung))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Overridable, so SaveToFile on an instance of a subclass writes whatever that subclass's
    ''' override returns.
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
            ' Combined with Indent, each attribute starts a new line indented by two spaces.
            writerSettings.NewLineOnAttributes = True
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, writerSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewinds the buffer so the reader starts at the first byte rather than at the end
            ' left by the writer.
            memoryStream.Seek(0, SeekOrigin.Begin)
            ' Ergebnisstring erstellen
            reader = New StreamReader(memoryStream)
            Serialize = reader.ReadToEnd()
        Finally
            If Not reader Is Nothing Then
                reader.Dispose()
            End If
            ' The Finally disposes the reader and the buffer even when serialization throws; the
            ' exception itself still reaches the caller.
            If Not memoryStream Is Nothing Then
                memoryStream.Dispose()
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeVSTRKorrekturLoeschung, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' obj is assigned only if parsing succeeds, so a caller never sees a partly built
            ' object.
            obj = CodeVSTRKorrekturLoeschung.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Drops the exception detail, leaving only True or False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeVSTRKorrekturLoeschung) As Boolean
        Dim exception As Exception = Nothing
        Return CodeVSTRKorrekturLoeschung.Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As CodeVSTRKorrekturLoeschung
        Dim reader As StringReader = Nothing
        Try
            reader = New StringReader(input)
            ' Parsing goes through an XmlReader created over the string, and the StringReader is
            ' disposed in the Finally even when parsing fails.
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(reader)),CodeVSTRKorrekturLoeschung)
        Finally
            If Not reader Is Nothing Then
                reader.Dispose()
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As Stream) As CodeVSTRKorrekturLoeschung
        ' Reads from the stream's current position, and the stream stays open afterwards.
        Return CType(SerializerXml.Deserialize(s),CodeVSTRKorrekturLoeschung)
    End Function
    
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Any failure, including an invalid path or a serialization error, becomes a False
            ' result with the cause stored in exception.
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function
    
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim myFileInfo As New FileInfo(fileName)
            ' Creates the file or truncates an existing one, so a previous document at that path
            ' is replaced entirely.
            writer = myFileInfo.CreateText
            writer.WriteLine(xmlString)
            writer.Close()
        Finally
            If Not writer Is Nothing Then
                writer.Dispose()
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeVSTRKorrekturLoeschung, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Both outputs were cleared above, so a failed load leaves obj as Nothing.
            obj = LoadFromFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeVSTRKorrekturLoeschung) As Boolean
        Dim exception As Exception = Nothing
        Return CodeVSTRKorrekturLoeschung.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeVSTRKorrekturLoeschung
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Read-only access is enough here; a file that does not exist throws before any
            ' reading.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            ' Parsing is the same as in the string Deserialize, so both loading paths accept and
            ' reject the same documents.
            LoadFromFile = CodeVSTRKorrekturLoeschung.Deserialize(xmlString)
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
