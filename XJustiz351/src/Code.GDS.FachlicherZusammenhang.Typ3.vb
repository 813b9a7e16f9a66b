' Maps a CodeGDSFachlicherZusammenhangTyp3 value to and from XML text, with helpers that use a
' string, a stream or a file. All paths share one lazily built XmlSerializer stored in a shared
' field of this class. SaveToFile goes through Serialize, and LoadFromFile reads the file's text
' and passes it to the string overload of Deserialize, so output format and parsing rules are the
' same for every path. Failing operations either throw or, in their ByRef overloads, return False
' and give back the exception.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de",
                                           TypeName:="Code.GDS.FachlicherZusammenhang.Typ3")>
Public Class [CodeGDSFachlicherZusammenhangTyp3]
    Inherits XJustiz351.Code

#Region "Serialization"
    ''' <summary>
    ''' Holds the serializer once it has been built; each generated class keeps its own field, so
    ''' this one is not shared with other code types.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            ' The first read builds the serializer, and every later read returns that same object.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType([CodeGDSFachlicherZusammenhangTyp3]))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Because this member is declared Shadows, which version runs depends on the declared type of
    ''' the variable used for the call, not on the object's runtime type.
    ''' </summary>
    Public Shadows Overridable Function [Serialize]() As String
        Dim textStreamReader As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try
            memoryStream = New System.IO.MemoryStream()
            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xmlWriterSettings.Indent = True
            xmlWriterSettings.IndentChars = ("  ")
            xmlWriterSettings.NewLineOnAttributes = True
            ' The writer sends UTF-8 bytes into the memory buffer, and the StreamReader created
            ' below turns them back into a string.
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewinding is required: the serializer leaves the position after the last byte, and
            ' reading from there would yield nothing.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            textStreamReader = New System.IO.StreamReader(memoryStream)
            Return textStreamReader.ReadToEnd
        Finally
            If (Not textStreamReader Is Nothing) Then
                textStreamReader.Dispose
            End If
            If (Not memoryStream Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Any exception thrown while parsing is caught and returned through the ByRef parameter
    ''' together with a False result, instead of being propagated.
    ''' </summary>
    Public Shared Function [Deserialize](ByVal input As String, ByRef obj As XJustiz351.[CodeGDSFachlicherZusammenhangTyp3], ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = [CodeGDSFachlicherZusammenhangTyp3].Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as the three-argument overload, except that the exception is discarded and only True or
    ''' False remains.
    ''' </summary>
    Public Shared Function [Deserialize](ByVal input As String, ByRef obj As XJustiz351.[CodeGDSFachlicherZusammenhangTyp3]) As Boolean
        Dim exception As System.Exception = Nothing
        Return [Deserialize](input, obj, exception)
    End Function

    Public Shared Function [Deserialize](ByVal input As String) As XJustiz351.[CodeGDSFachlicherZusammenhangTyp3]
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), XJustiz351.[CodeGDSFachlicherZusammenhangTyp3])
        Finally
            If (Not sr Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Parsing starts at the stream's current position, and the stream is not closed here.
    ''' </summary>
    Public Shared Function [Deserialize](ByVal s As System.IO.Stream) As XJustiz351.[CodeGDSFachlicherZusammenhangTyp3]
        Return CType(SerializerXml.Deserialize(s), XJustiz351.[CodeGDSFachlicherZusammenhangTyp3])
    End Function

    ''' <summary>
    ''' Catches every exception from the throwing SaveToFile, including errors from serializing,
    ''' creating the file or writing it.
    ''' </summary>
    Public Shadows Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            [SaveToFile](fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function

    Public Shadows Overridable Sub [SaveToFile](ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = [Serialize]()
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' If a file already exists at this path, CreateText truncates it and the new XML
            ' replaces its contents.
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not streamWriter Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub

    Public Shared Function [LoadFromFile](ByVal fileName As String, ByRef obj As XJustiz351.[CodeGDSFachlicherZusammenhangTyp3], ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = [CodeGDSFachlicherZusammenhangTyp3].LoadFromFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function

    Public Shared Function [LoadFromFile](ByVal fileName As String, ByRef obj As XJustiz351.[CodeGDSFachlicherZusammenhangTyp3]) As Boolean
        Dim exception As System.Exception = Nothing
        Return [LoadFromFile](fileName, obj, exception)
    End Function

    ''' <summary>
    ''' The file is read completely into memory first and then parsed as a string, reusing the
    ''' string overload of Deserialize.
    ''' </summary>
    Public Shared Function [LoadFromFile](ByVal fileName As String) As XJustiz351.[CodeGDSFachlicherZusammenhangTyp3]
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist, and FileAccess.Read means this method
            ' never writes to it.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return [CodeGDSFachlicherZusammenhangTyp3].Deserialize(xmlString)
        Finally
            If (Not file Is Nothing) Then
                file.Dispose
            End If
            If (Not sr Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
#End Region
End Class
