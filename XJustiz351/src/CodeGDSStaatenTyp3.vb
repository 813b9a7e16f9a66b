' Converts CodeGDSStaatenTyp3, a Code subclass tied by its XmlType attribute to the XML type
' Code.GDS.Staaten.Typ3, between objects and XML in strings, streams and files. A single
' XmlSerializer, created on demand and stored in a shared field, does all conversion. SaveToFile
' writes the output of Serialize, and LoadFromFile hands file text to Deserialize. Boolean
' variants catch exceptions and pass them out by reference instead of throwing.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", TypeName:="Code.GDS.Staaten.Typ3")>
Public Class CodeGDSStaatenTyp3
    Inherits Code

    ''' <summary>
    ''' Single serializer shared by every instance and static method here; left Nothing until first
    ''' used.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' The serializer is built the first time it is needed and reused after that.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeGDSStaatenTyp3))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Declared Shadows, so it hides the Code member with this name only when called through this
    ''' class; a reference typed as Code gets the base method. The text returned is indented XML.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Dim s As String = Nothing
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try
            stream = New MemoryStream()
            Dim setting As New XmlWriterSettings
            ' Layout only: two-space indents and one attribute per line.
            setting.Indent = True
            setting.IndentChars = "  "
            setting.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(stream, setting)
            SerializerXml.Serialize(writer, Me)
            ' Seeks back to the start so the XML just written can be read; skipping this would
            ' yield an empty string.
            stream.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(stream)
            s = reader.ReadToEnd()
        Finally
            ' Disposal happens on both success and failure; a serialization exception is not
            ' swallowed.
            If (Not reader Is Nothing) Then reader.Dispose()
            If (Not stream Is Nothing) Then stream.Dispose()
        End Try
        Return s
    End Function

    ''' <summary>
    ''' Both ByRef arguments are set to Nothing up front, so after an error such as bad XML or a
    ''' Nothing input the caller sees False, obj Nothing and the exception.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSStaatenTyp3, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSStaatenTyp3) As Boolean
        ' A literal Nothing passed ByRef becomes a temporary, so the exception detail is discarded
        ' and only the Boolean signals failure.
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Throws InvalidOperationException when the root element does not match this type's XML
    ''' mapping.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As CodeGDSStaatenTyp3
        Dim reader As StringReader = Nothing
        Try
            reader = New StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(reader)), CodeGDSStaatenTyp3)
        Finally
            If (Not reader Is Nothing) Then reader.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Reads from where the stream currently stands and leaves it open; the caller disposes it.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As CodeGDSStaatenTyp3
        Return DirectCast(SerializerXml.Deserialize(s), CodeGDSStaatenTyp3)
    End Function

    ''' <summary>
    ''' Serialization and file-system errors alike come back as False with the exception.
    ''' </summary>
    Public Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Shadows Sub SaveToFile(fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            ' The XML string is built before the file is opened, so a serialization error leaves
            ' an existing file intact.
            Dim s As String = Serialize()

            Dim file As New FileInfo(fileName)
            ' CreateText makes a new file or overwrites an existing one and writes UTF-8.
            writer = file.CreateText()
            writer.WriteLine(s)
            writer.Close()
        Finally
            ' Releases the writer if the write throws before Close.
            If (Not writer Is Nothing) Then writer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' A missing or unreadable file, or content that is not valid XML, produces False, obj Nothing
    ''' and the exception.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSStaatenTyp3, ByRef exception As Exception) As Boolean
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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSStaatenTyp3) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As CodeGDSStaatenTyp3
        Dim file As FileStream = Nothing
        Dim reader As StreamReader = Nothing
        Try
            ' FileMode.Open fails with FileNotFoundException when the path does not exist.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            reader = New StreamReader(file)
            ' The file is read fully and closed before Deserialize runs, so it is not held open
            ' while parsing.
            Dim s As String = reader.ReadToEnd()
            reader.Close()
            file.Close()

            Return Deserialize(s)
        Finally
            If (Not file Is Nothing) Then file.Dispose()
            If (Not reader Is Nothing) Then reader.Dispose()
        End Try
    End Function

End Class
