''' <summary>
''' Type: Zeitraum des Unterhaltsanspruchs
''' </summary>
<System.Serializable()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.ZVSTR.Zeitraum.Unterhaltsforderung", [Namespace]:="http://www.xjustiz.de")>
Public Class CodeZVSTRZeitraumUnterhaltsforderung
    Inherits Code

    ''' <summary>
    ''' Single cached serializer for this type, shared by all instances and Nothing until
    ''' SerializerXml creates it.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' XmlSerializer depends on this public parameterless constructor when it builds objects from
    ''' XML.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Creates the serializer on first access and reuses it afterwards, so Serialize and the
    ''' Deserialize overloads share one instance.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeZVSTRZeitraumUnterhaltsforderung))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Shadows hides the base member instead of overriding it, so the version that runs follows the
    ''' variable's declared type, Code or this class.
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
            ' Writing leaves the position at the end; seeking back to zero is what lets ReadToEnd
            ' return the document rather than an empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            ' Decodes the UTF-8 output into a string, removing the byte order mark at its start.
            sr = New System.IO.StreamReader(ms)
            Return sr.ReadToEnd()
        Finally
            ' The reader's Dispose also closes ms, so the second Dispose is harmless; both happen
            ' even if serialization throws.
            If sr IsNot Nothing Then
                sr.Dispose()
            End If

            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns a flag instead of throwing; obj and exception are reset first, so on failure obj is
    ''' Nothing and exception holds the cause.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeZVSTRZeitraumUnterhaltsforderung, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function Deserialize(input As String, ByRef obj As CodeZVSTRZeitraumUnterhaltsforderung) As Boolean
        ' The Nothing given for ByRef exception becomes a temporary, so only the True or False
        ' result reaches the caller.
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Failure throws: null input fails in the StringReader constructor, and XML that does not fit
    ''' this type raises an InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As CodeZVSTRZeitraumUnterhaltsforderung
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), CodeZVSTRZeitraumUnterhaltsforderung)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Uses the stream from its current position and leaves it open; closing it is up to the
    ''' caller.
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As CodeZVSTRZeitraumUnterhaltsforderung
        Return DirectCast(SerializerXml.Deserialize(s), CodeZVSTRZeitraumUnterhaltsforderung)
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
            ' Serialization happens before the file is opened, so if it fails an existing file is
            ' not overwritten.
            Dim xmlString As String = Me.Serialize()

            Dim fi As New System.IO.FileInfo(fileName)
            ' CreateText creates or overwrites the target file and writes UTF-8 text.
            sw = fi.CreateText()
            ' WriteLine appends a line break after the XML.
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Errors in opening, reading or parsing come back as False with the exception; obj is left
    ''' Nothing in that case.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeZVSTRZeitraumUnterhaltsforderung, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeZVSTRZeitraumUnterhaltsforderung) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As CodeZVSTRZeitraumUnterhaltsforderung
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open demands an existing file and throws FileNotFoundException otherwise.
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            'Don't serialize directly from the file stream, because that can lead to serialization that ''
            'works, but gets the wrong encoding(e.g. When using Streamwriter with UTF - 8, a preamble is ''
            'written to the file by default, and this will (expectedly) result in a serialization different ''
            'than the one with a Stringwriter, which does Not use a preamble Like UTF - 8.''''
            Dim xml As String = sr.ReadToEnd()
            ' The file is closed before parsing, so it is no longer held while the XML is
            ' deserialized.
            sr.Close()
            fs.Close()

            Return Deserialize(xml)
        Finally
            ' Reached with open streams only when reading throws before the Close calls; disposing
            ' a closed stream again does nothing.
            If fs IsNot Nothing Then
                fs.Dispose()
            End If

            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

End Class
