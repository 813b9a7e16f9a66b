Option Explicit On
Option Strict On

''' <summary>
''' Das Element &lt;Bundesland&gt; ist Zeichen der zuständigen Genehmigungsbehörde.
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.xjustiz.de", TypeName:="Code.GDS.Bundesland.Typ3"), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class CodeGDSBundeslandTyp3
    Inherits Code
#Region "Xml.Serialization"
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' The serializer is built on first access and reused by every later call. Each
            ' code-list class keeps its own.
            If _serializerXml Is Nothing Then _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeGDSBundeslandTyp3))
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Shadows, not Overrides: a call through a variable typed as Code runs the base member, not
    ''' this one.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Dim sr As IO.StreamReader = Nothing
        Dim ms As IO.MemoryStream = Nothing

        Try
            ms = New IO.MemoryStream()

            Dim xws As New System.Xml.XmlWriterSettings()
            xws.Indent = True
            xws.IndentChars = "  "
            ' Output uses a two-space indent with each attribute on its own line; callers
            ' comparing strings must expect this layout.
            xws.NewLineOnAttributes = True

            Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(xw, Me)
            ' The writer leaves the stream at its end; without rewinding, ReadToEnd would return
            ' an empty string.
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
    ''' <param name="input">Typ3 als Xml</param>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSBundeslandTyp3, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Both out values are cleared first, so after a failure obj is Nothing and after success
        ' exception is Nothing.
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
    ''' <param name="input">Typ3 als Xml</param>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSBundeslandTyp3) As Boolean
        ' Passing Nothing for the ByRef exception discards the error; only the Boolean reports
        ' that parsing failed.
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Deserialisiert ein xml-Fragment.
    ''' </summary>
    ''' <param name="input">Typ3 als Xml</param>
    ''' <remarks>
    ''' Wenn das xml-Fragment nicht deserialisiert werden kann, wird eine Exception ausgelöst.
    ''' </remarks>
    Public Shared Function Deserialize(ByVal input As String) As CodeGDSBundeslandTyp3
        Dim sr As IO.StringReader = Nothing

        Try
            sr = New IO.StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), CodeGDSBundeslandTyp3)
        Finally
            If Not sr Is Nothing Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert ein xml-Fragment.
    ''' </summary>
    ''' <param name="s">Input-Stream</param>
    Public Shared Function Deserialize(ByVal s As IO.Stream) As CodeGDSBundeslandTyp3
        ' Reading starts at the stream's current position. Nothing here closes or rewinds s, so
        ' the caller keeps ownership of it.
        Return DirectCast(SerializerXml.Deserialize(s), CodeGDSBundeslandTyp3)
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
            ' The object is serialized before the file is opened, so a serialization error leaves
            ' an existing file untouched.
            Dim xmlString As String = Serialize()
            Dim fileInfo As New IO.FileInfo(fileName)
            streamWriter = fileInfo.CreateText()
            ' WriteLine adds a line break after the XML, so the file ends with one more newline
            ' than Serialize returns.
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
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSBundeslandTyp3, ByRef exception As System.Exception) As Boolean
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
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSBundeslandTyp3) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Deserialisiert ein xml-Fragment.
    ''' </summary>
    ''' <param name="fileName">Name der Datei</param>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSBundeslandTyp3
        Dim fileStream As IO.FileStream = Nothing
        Dim streamReader As IO.StreamReader = Nothing
        Try
            ' FileMode.Open needs an existing file. A missing one throws FileNotFoundException,
            ' which the Boolean overloads turn into False.
            fileStream = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            streamReader = New IO.StreamReader(fileStream)

            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            fileStream.Close()
            ' The handles are already closed here, and parsing goes through the string overload,
            ' so file and string input follow the same rules.
            Return CodeGDSBundeslandTyp3.Deserialize(xmlString)
        Finally
            If Not fileStream Is Nothing Then fileStream.Dispose()
            If Not streamReader Is Nothing Then streamReader.Dispose()
        End Try
    End Function
#End Region

End Class
