''' <summary>
''' Type: Unterhaltsberechtigter
''' </summary>
<System.Serializable()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.ZVSTR.Unterhaltsberechtigter", [Namespace]:="http://www.xjustiz.de")>
Public Class CodeZVSTRUnterhaltsberechtigter
    Inherits Code

    ''' <summary>
    ''' Holds the single serializer for this type across all instances; Nothing until SerializerXml
    ''' first runs.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' Needed by XmlSerializer, which creates instances through a public parameterless constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Builds the serializer the first time it is asked for and returns that same object on every
    ''' call after, so construction happens once for this type.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeZVSTRUnterhaltsberechtigter))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Declared Shadows, so it hides the base Code method; a call through a Code-typed variable
    ''' uses the base implementation.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ms = New System.IO.MemoryStream()
            Dim writerSettings As New System.Xml.XmlWriterSettings() With {
                    .Indent = True,
                    .IndentChars = "  ",
                    .NewLineOnAttributes = True
                }

            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, writerSettings)
            SerializerXml.Serialize(writer, Me)
            ' Resets the position to zero; otherwise ReadToEnd would start past the written XML
            ' and yield an empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            ' Reads the UTF-8 bytes back as text, consuming the byte order mark the writer emitted
            ' first.
            sr = New System.IO.StreamReader(ms)
            Return sr.ReadToEnd()
        Finally
            ' Disposing the reader closes ms as well, making the later Dispose harmless; the
            ' cleanup runs on success and on failure.
            If sr IsNot Nothing Then
                sr.Dispose()
            End If

            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Exception-free variant: clears obj and exception, then returns True with obj filled or False
    ''' with the exception filled.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeZVSTRUnterhaltsberechtigter, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing

        Try
            obj = Deserialize(input)
            Return True

        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As CodeZVSTRUnterhaltsberechtigter) As Boolean
        ' Nothing for the ByRef exception goes to a temporary variable, so the exception is lost
        ' and only the flag comes back.
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Throws when it fails: null input fails in the StringReader constructor, and unmappable XML
    ''' raises an InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As CodeZVSTRUnterhaltsberechtigter
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), CodeZVSTRUnterhaltsberechtigter)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes from the current stream position without closing the stream, so the caller
    ''' remains its owner.
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As CodeZVSTRUnterhaltsberechtigter
        Return DirectCast(SerializerXml.Deserialize(s), CodeZVSTRUnterhaltsberechtigter)
    End Function

    Public Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing

        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Shadows Sub SaveToFile(fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            ' Running Serialize first means an error there leaves any existing file on disk
            ' untouched.
            Dim xmlString As String = Me.Serialize()

            Dim fi As New System.IO.FileInfo(fileName)
            ' CreateText creates the file, or overwrites an existing one, as UTF-8 text.
            sw = fi.CreateText()
            ' The file ends with a newline that WriteLine adds after the XML.
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Any error while opening, reading or parsing becomes False plus the exception, with obj
    ''' remaining Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeZVSTRUnterhaltsberechtigter, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeZVSTRUnterhaltsberechtigter) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As CodeZVSTRUnterhaltsberechtigter
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' Opening with FileMode.Open fails with FileNotFoundException if the file is absent.
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            'Don't serialize directly from the file stream, because that can lead to serialization that ''
            'works, but gets the wrong encoding(e.g. When using Streamwriter with UTF - 8, a preamble is ''
            'written to the file by default, and this will (expectedly) result in a serialization different ''
            'than the one with a Stringwriter, which does Not use a preamble Like UTF - 8.''''
            Dim xml As String = sr.ReadToEnd()
            ' Releases the file handle before deserialization starts.
            sr.Close()
            fs.Close()

            Return Deserialize(xml)
        Finally
            ' Matters only if reading throws before the Close calls; disposing a stream that is
            ' already closed changes nothing.
            If fs IsNot Nothing Then
                fs.Dispose()
            End If

            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

End Class
