''' <summary>
''' Type: Zustellung
''' </summary>
<System.Serializable()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.ZVSTR.Antrag.Zustellung", [Namespace]:="http://www.xjustiz.de")>
Public Class CodeZVSTRAntragZustellung
    Inherits Code

    ''' <summary>
    ''' Serializer for this type, shared across instances and left Nothing until SerializerXml
    ''' creates it on first use.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' The parameterless constructor lets XmlSerializer instantiate the class during
    ''' deserialization.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Lazily creates the serializer once and hands the same instance to Serialize and every
    ''' Deserialize overload.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeZVSTRAntragZustellung))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Because of Shadows, this runs only when the variable's static type is this class; through a
    ''' Code reference the base member is called.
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
            ' The stream position sits at the end after writing, so it must go back to zero or
            ' ReadToEnd returns an empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            ' Decodes the written UTF-8 bytes into a string, skipping the byte order mark at the
            ' front.
            sr = New System.IO.StreamReader(ms)
            Return sr.ReadToEnd()
        Finally
            ' Disposing sr already closes ms; disposing ms again is harmless, and both run even
            ' when serialization fails.
            If sr IsNot Nothing Then
                sr.Dispose()
            End If

            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Never throws: obj and exception are reset to Nothing first, then set to the result or to the
    ''' caught exception.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeZVSTRAntragZustellung, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function Deserialize(input As String, ByRef obj As CodeZVSTRAntragZustellung) As Boolean
        ' The Nothing passed for the ByRef exception binds to a temporary, so the caller gets only
        ' True or False.
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Throws on failure: null input fails in the StringReader constructor, and unreadable XML
    ''' comes back as an InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As CodeZVSTRAntragZustellung
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), CodeZVSTRAntragZustellung)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Starts at the stream's current position and does not close the stream; ownership stays with
    ''' the caller.
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As CodeZVSTRAntragZustellung
        Return DirectCast(SerializerXml.Deserialize(s), CodeZVSTRAntragZustellung)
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
            ' The XML is built before the file is touched, so a serialization error cannot
            ' truncate an existing file.
            Dim xmlString As String = Me.Serialize()

            Dim fi As New System.IO.FileInfo(fileName)
            ' CreateText opens the file for UTF-8 writing, creating it or overwriting what is
            ' there.
            sw = fi.CreateText()
            ' WriteLine leaves a trailing line break after the XML.
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Wraps LoadFromFile so that open, read and parse errors return False with the exception, and
    ''' obj stays Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeZVSTRAntragZustellung, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeZVSTRAntragZustellung) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As CodeZVSTRAntragZustellung
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open throws FileNotFoundException when the file does not exist.
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            'Don't serialize directly from the file stream, because that can lead to serialization that ''
            'works, but gets the wrong encoding(e.g. When using Streamwriter with UTF - 8, a preamble is ''
            'written to the file by default, and this will (expectedly) result in a serialization different ''
            'than the one with a Stringwriter, which does Not use a preamble Like UTF - 8.''''
            Dim xml As String = sr.ReadToEnd()
            ' The file is released here, before the string is parsed.
            sr.Close()
            fs.Close()

            Return Deserialize(xml)
        Finally
            ' Runs when reading fails before the Close calls; disposing an already closed stream
            ' again has no effect.
            If fs IsNot Nothing Then
                fs.Dispose()
            End If

            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

End Class
