''' <summary>
''' Type: Entscheidungsumfang PfUEB
''' </summary>
<System.Serializable()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.ZVSTR.Entscheidungsumfang.PfUEB", [Namespace]:="http://www.xjustiz.de")>
Public Class CodeZVSTREntscheidungsumfangPfUEB
    Inherits Code

    ''' <summary>
    ''' Per-type serializer cache shared by all instances; Nothing until SerializerXml fills it.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' XmlSerializer requires a public parameterless constructor to build instances when reading
    ''' XML.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Creates the serializer on the first call and returns the cached instance afterwards, so the
    ''' costly setup happens once for this type.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeZVSTREntscheidungsumfangPfUEB))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Shadows hides the base Code member rather than overriding it; callers holding a Code
    ''' reference reach the base version.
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
            ' After writing, the position is at the end; seeking to zero lets ReadToEnd see the
            ' whole document instead of nothing.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            ' Turns the UTF-8 bytes into text and strips the leading byte order mark.
            sr = New System.IO.StreamReader(ms)
            Return sr.ReadToEnd()
        Finally
            ' sr's Dispose closes ms too, so disposing ms afterwards is harmless; the Finally runs
            ' even when Serialize throws.
            If sr IsNot Nothing Then
                sr.Dispose()
            End If

            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reports success as a flag instead of throwing; obj and exception start as Nothing so a
    ''' failure leaves obj Nothing and exception set.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeZVSTREntscheidungsumfangPfUEB, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function Deserialize(input As String, ByRef obj As CodeZVSTREntscheidungsumfangPfUEB) As Boolean
        ' VB binds the Nothing argument for ByRef exception to a temporary, so the error detail is
        ' thrown away.
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Null input throws from the StringReader constructor; XML the serializer cannot map raises an
    ''' InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As CodeZVSTREntscheidungsumfangPfUEB
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), CodeZVSTREntscheidungsumfangPfUEB)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from wherever the stream currently stands and leaves it open; the caller closes it.
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As CodeZVSTREntscheidungsumfangPfUEB
        Return DirectCast(SerializerXml.Deserialize(s), CodeZVSTREntscheidungsumfangPfUEB)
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
            ' The XML is produced before the file is opened, so a serialization error leaves an
            ' existing file intact.
            Dim xmlString As String = Me.Serialize()

            Dim fi As New System.IO.FileInfo(fileName)
            ' CreateText makes a new UTF-8 file or overwrites an existing one.
            sw = fi.CreateText()
            ' WriteLine puts a newline after the XML text.
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Turns any open, read or parse failure into False with the exception, with obj left Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeZVSTREntscheidungsumfangPfUEB, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeZVSTREntscheidungsumfangPfUEB) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As CodeZVSTREntscheidungsumfangPfUEB
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' A missing file makes FileMode.Open throw FileNotFoundException.
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            'Don't serialize directly from the file stream, because that can lead to serialization that ''
            'works, but gets the wrong encoding(e.g. When using Streamwriter with UTF - 8, a preamble is ''
            'written to the file by default, and this will (expectedly) result in a serialization different ''
            'than the one with a Stringwriter, which does Not use a preamble Like UTF - 8.''''
            Dim xml As String = sr.ReadToEnd()
            ' Closing before parsing frees the file while the string is deserialized.
            sr.Close()
            fs.Close()

            Return Deserialize(xml)
        Finally
            ' Only matters when an exception skips the Close calls; disposing an already closed
            ' stream again is a no-op.
            If fs IsNot Nothing Then
                fs.Dispose()
            End If

            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

End Class
