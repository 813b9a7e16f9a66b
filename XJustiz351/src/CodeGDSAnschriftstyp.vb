Option Explicit On
Option Strict On

''' <summary>
''' Das Element &lt;Anschriftstyp&gt; beinhaltet die Codierung zulässiger Anschrift-Kennzeichnungen
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.xjustiz.de", TypeName:="Code.GDS.Anschriftstyp"), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class CodeGDSAnschriftstyp
    Inherits Code
#Region "Xml.Serialization"
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' The serializer is created lazily once and kept in a Shared field, so later calls on
            ' this class reuse it.
            If _serializerXml Is Nothing Then _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeGDSAnschriftstyp))
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Shadows, not Overrides: code holding this object through a Code-typed reference calls the
    ''' base member instead.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Dim sr As IO.StreamReader = Nothing
        Dim ms As IO.MemoryStream = Nothing

        Try
            ms = New IO.MemoryStream()

            Dim xws As New System.Xml.XmlWriterSettings()
            xws.Indent = True
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = True

            Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(xw, Me)
            ' The writer leaves the stream at its end; rewinding first is what makes ReadToEnd
            ' return the XML and not an empty string.
            ms.Seek(0, IO.SeekOrigin.Begin)

            sr = New IO.StreamReader(ms)
            Return sr.ReadToEnd()
        Finally
            If Not sr Is Nothing Then sr.Dispose()
            If Not ms Is Nothing Then ms.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert ein xml-Fragment.
    ''' </summary>
    ''' <param name="input">Anschriftstyp als Xml</param>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSAnschriftstyp, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Both ByRef values are reset first: after False obj is Nothing, after True exception is
        ' Nothing.
        obj = Nothing

        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert ein xml-Fragment.
    ''' </summary>
    ''' <param name="input">Anschriftstyp als Xml</param>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSAnschriftstyp) As Boolean
        ' Passing Nothing as the exception argument throws the error detail away; only the Boolean
        ' shows failure.
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Deserialisiert ein xml-Fragment.
    ''' </summary>
    ''' <param name="input">Anschriftstyp als Xml</param>
    ''' <remarks>
    ''' Wenn das xml-Fragment nicht deserialisiert werden kann, wird eine Exception ausgelöst.
    ''' </remarks>
    Public Shared Function Deserialize(ByVal input As String) As CodeGDSAnschriftstyp
        Dim sr As IO.StringReader = Nothing

        Try
            sr = New IO.StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), CodeGDSAnschriftstyp)
        Finally
            If Not sr Is Nothing Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert ein xml-Fragment.
    ''' </summary>
    ''' <param name="s">Input-Stream</param>
    Public Shared Function Deserialize(ByVal s As IO.Stream) As CodeGDSAnschriftstyp
        ' Parsing begins at the stream's current position, and the stream is not closed here; the
        ' caller remains its owner.
        Return DirectCast(SerializerXml.Deserialize(s), CodeGDSAnschriftstyp)
    End Function

    ''' <summary>
    ''' Serialisiert das Objekt und speichert es unter dem angegebenen Dateinamen ab.
    ''' </summary>
    ''' <param name="fileName">Name der Datei</param>
    ''' <param name="exception">Fehlermeldung beim Speichern</param>
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Serialisiert das Objekt und speichert es unter dem angegebenen Dateinamen ab.
    ''' </summary>
    ''' <param name="fileName">Name der Datei</param>
    ''' <remarks>Kann eine Exception auslösen.</remarks>
    Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As IO.StreamWriter = Nothing
        Try
            ' The XML is produced before the file is opened, so a serialization error cannot
            ' truncate an existing file.
            Dim xmlString As String = Serialize()
            Dim fileInfo As New IO.FileInfo(fileName)
            ' CreateText creates the file, or overwrites an existing one from the start, and
            ' writes UTF-8 text.
            streamWriter = fileInfo.CreateText()
            ' WriteLine puts a line break after the XML, so the file holds one more newline than
            ' Serialize returns.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If Not streamWriter Is Nothing Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Deserialisiert ein xml-Fragment.
    ''' </summary>
    ''' <param name="fileName">Name der Datei</param>
    ''' <param name="obj">Geladenes Objekt</param>
    ''' <param name="exception">Fehlermeldung beim Laden</param>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSAnschriftstyp, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert ein xml-Fragment.
    ''' </summary>
    ''' <param name="fileName">Name der Datei</param>
    ''' <param name="obj">Geladenes Objekt</param>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSAnschriftstyp) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Deserialisiert ein xml-Fragment.
    ''' </summary>
    ''' <param name="fileName">Name der Datei</param>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSAnschriftstyp
        Dim fileStream As IO.FileStream = Nothing
        Dim streamReader As IO.StreamReader = Nothing
        Try
            ' The file must exist and is opened read-only; a missing file raises
            ' FileNotFoundException.
            fileStream = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            streamReader = New IO.StreamReader(fileStream)

            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            fileStream.Close()
            ' The file has been read fully and closed, so parsing runs without holding the handle
            ' and follows the string overload's rules.
            Return CodeGDSAnschriftstyp.Deserialize(xmlString)
        Finally
            If Not fileStream Is Nothing Then fileStream.Dispose()
            If Not streamReader Is Nothing Then streamReader.Dispose()
        End Try
    End Function
#End Region

End Class
