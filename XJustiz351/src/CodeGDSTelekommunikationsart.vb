' Maps CodeGDSTelekommunikationsart, a Code subclass bound by its XmlType attribute to the XML
' type Code.GDS.Telekommunikationsart, to and from XML strings, streams and files. A shared
' XmlSerializer, created on first access, performs every conversion. For output, SaveToFile writes
' the result of Serialize; for input, LoadFromFile reads the file text and parses it through
' Deserialize. The Boolean overloads catch exceptions and return them through a ByRef parameter,
' reporting success as True or False.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", TypeName:="Code.GDS.Telekommunikationsart")>
Public Class CodeGDSTelekommunikationsart
    Inherits Code

    ''' <summary>
    ''' Cached serializer common to all instances and to the static methods; Nothing until
    ''' SerializerXml is first read.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Creates the serializer only once, on first access, and reuses it from then on.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeGDSTelekommunikationsart))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Shadows hides the base Code member for calls made through this type; calls through a
    ''' Code-typed reference run the base method. This method yields indented XML text.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Dim s As String = Nothing
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try
            stream = New MemoryStream()
            Dim setting As New XmlWriterSettings
            ' Two-space indentation with one attribute per line; the data written does not depend
            ' on these settings.
            setting.Indent = True
            setting.IndentChars = "  "
            setting.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(stream, setting)
            SerializerXml.Serialize(writer, Me)
            ' After serialization the stream sits at its end; rewinding lets ReadToEnd see the XML
            ' rather than return an empty string.
            stream.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(stream)
            s = reader.ReadToEnd()
        Finally
            ' Runs on error as well; the reader and stream are disposed and the exception
            ' continues outward.
            If (Not reader Is Nothing) Then reader.Dispose()
            If (Not stream Is Nothing) Then stream.Dispose()
        End Try
        Return s
    End Function

    ''' <summary>
    ''' Clears obj and exception before trying, so when parsing fails, for instance on malformed XML
    ''' or Nothing, the result is False with obj Nothing and the exception stored.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSTelekommunikationsart, ByRef exception As Exception) As Boolean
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

    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSTelekommunikationsart) As Boolean
        ' Nothing passed as a literal to the ByRef exception parameter lands in a temporary, so
        ' the exception is discarded and only the Boolean tells of failure.
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' The root element must match this class's XML mapping, or the serializer throws
    ''' InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As CodeGDSTelekommunikationsart
        Dim reader As StringReader = Nothing
        Try
            reader = New StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(reader)), CodeGDSTelekommunikationsart)
        Finally
            If (Not reader Is Nothing) Then reader.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Reads from the current position and leaves the stream open; closing it is the caller's job.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As CodeGDSTelekommunikationsart
        Return DirectCast(SerializerXml.Deserialize(s), CodeGDSTelekommunikationsart)
    End Function

    ''' <summary>
    ''' Failures in serialization or file writing are returned as False and the exception.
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
            ' The XML is made first, so a serialization exception never opens or truncates the
            ' file.
            Dim s As String = Serialize()

            Dim file As New FileInfo(fileName)
            ' Opens a UTF-8 writer that creates the file or overwrites what is there.
            writer = file.CreateText()
            writer.WriteLine(s)
            writer.Close()
        Finally
            ' Disposes the writer when an exception skips the Close call.
            If (Not writer Is Nothing) Then writer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' For a missing file, a read failure or invalid XML, returns False with obj Nothing and the
    ''' exception.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSTelekommunikationsart, ByRef exception As Exception) As Boolean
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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSTelekommunikationsart) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As CodeGDSTelekommunikationsart
        Dim file As FileStream = Nothing
        Dim reader As StreamReader = Nothing
        Try
            ' With FileMode.Open, a path that does not exist raises FileNotFoundException.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            reader = New StreamReader(file)
            ' Reads everything and closes the file before parsing, so no handle is held during
            ' deserialization.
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
