''' <summary>
''' Type: "Altersstufen Unterhalt"
''' </summary>
<System.Serializable()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.ZVSTR.Altersstufen.Unterhalt", [Namespace]:="http://www.xjustiz.de")>
Public Class CodeZVSTRAltersstufenUnterhalt
    Inherits Code

    ''' <summary>
    ''' Cached serializer shared by all instances of this type; it stays Nothing until SerializerXml
    ''' first builds it.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' XmlSerializer needs this parameterless constructor to create instances while deserializing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Builds the serializer on first access and returns that same instance on every later call, so
    ''' it is created once for this type.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeZVSTRAltersstufenUnterhalt))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Shadows hides the base Code member of this name, so a call through a variable typed as Code
    ''' runs the base version instead.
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
            ' Rewinds to the start; without this, ReadToEnd would begin after the written bytes
            ' and return an empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            ' The reader decodes the UTF-8 bytes back into text and drops the byte order mark the
            ' writer puts first.
            sr = New System.IO.StreamReader(ms)
            Return sr.ReadToEnd()
        Finally
            ' Disposing the reader also closes ms, so the second Dispose is harmless; both run
            ' even if serializing throws.
            If sr IsNot Nothing Then
                sr.Dispose()
            End If

            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns True with obj set, or False with the caught exception; both outputs are cleared
    ''' first so no earlier value survives a failure.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeZVSTRAltersstufenUnterhalt, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function Deserialize(input As String, ByRef obj As CodeZVSTRAltersstufenUnterhalt) As Boolean
        ' Passing Nothing for the ByRef exception makes VB use a temporary, so the failure reason
        ' is discarded and only the flag remains.
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Null input throws from the StringReader constructor, and XML the serializer cannot read
    ''' surfaces as an InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As CodeZVSTRAltersstufenUnterhalt
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), CodeZVSTRAltersstufenUnterhalt)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open for the caller to close.
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As CodeZVSTRAltersstufenUnterhalt
        Return DirectCast(SerializerXml.Deserialize(s), CodeZVSTRAltersstufenUnterhalt)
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
            ' Serializing before the file is opened means a serialization error leaves any
            ' existing file untouched.
            Dim xmlString As String = Me.Serialize()

            Dim fi As New System.IO.FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one as UTF-8 text.
            sw = fi.CreateText()
            ' WriteLine adds a line break after the XML, so the file ends with a newline.
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Any failure to open, read or parse comes back as False plus the exception, with obj left
    ''' Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeZVSTRAltersstufenUnterhalt, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeZVSTRAltersstufenUnterhalt) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As CodeZVSTRAltersstufenUnterhalt
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open requires an existing file; a missing one throws FileNotFoundException.
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            'Don't serialize directly from the file stream, because that can lead to serialization that ''
            'works, but gets the wrong encoding(e.g. When using Streamwriter with UTF - 8, a preamble is ''
            'written to the file by default, and this will (expectedly) result in a serialization different ''
            'than the one with a Stringwriter, which does Not use a preamble Like UTF - 8.''''
            Dim xml As String = sr.ReadToEnd()
            ' Closing here releases the file before parsing begins.
            sr.Close()
            fs.Close()

            Return Deserialize(xml)
        Finally
            ' Covers failures before the explicit Close calls; disposing a stream that is already
            ' closed has no further effect.
            If fs IsNot Nothing Then
                fs.Dispose()
            End If

            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

End Class
