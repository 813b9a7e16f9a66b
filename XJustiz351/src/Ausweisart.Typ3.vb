Option Explicit On
Option Strict On

''' <summary>
''' Das Element &lt;Ausweisart&gt; beinhaltet die Codierung der zulässigen Ausweisarten. 
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.xjustiz.de", TypeName:="Code.GDS.Ausweisart.Typ3"), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class CodeGDSAusweisartTyp3
    Inherits Code
#Region "Xml.Serialization"
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' The serializer is created on first use and reused afterwards; the Shared field is
            ' separate for every code-list class.
            If _serializerXml Is Nothing Then _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeGDSAusweisartTyp3))
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Shadows, not Overrides: a variable typed as Code dispatches to the base member, not to this
    ''' one.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Dim sr As IO.StreamReader = Nothing
        Dim ms As IO.MemoryStream = Nothing

        Try
            ms = New IO.MemoryStream()

            Dim xws As New System.Xml.XmlWriterSettings()
            xws.Indent = True
            xws.IndentChars = "  "
            ' Two-space indent with attributes on separate lines; string comparisons against this
            ' output must match that layout.
            xws.NewLineOnAttributes = True

            Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(xw, Me)
            ' The seek rewinds to the start, because after serializing, the stream position sits
            ' at the end of the written XML.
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSAusweisartTyp3, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Both ByRef results are reset up front: on False obj is Nothing, and on True exception is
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
    ''' <param name="input">Typ3 als Xml</param>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSAusweisartTyp3) As Boolean
        ' The exception is discarded by passing Nothing; callers of this overload learn only that
        ' parsing failed.
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Deserialisiert ein xml-Fragment.
    ''' </summary>
    ''' <param name="input">Typ3 als Xml</param>
    ''' <remarks>
    ''' Wenn das xml-Fragment nicht deserialisiert werden kann, wird eine Exception ausgelöst.
    ''' </remarks>
    Public Shared Function Deserialize(ByVal input As String) As CodeGDSAusweisartTyp3
        Dim sr As IO.StringReader = Nothing

        Try
            sr = New IO.StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), CodeGDSAusweisartTyp3)
        Finally
            If Not sr Is Nothing Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert ein xml-Fragment.
    ''' </summary>
    ''' <param name="s">Input-Stream</param>
    Public Shared Function Deserialize(ByVal s As IO.Stream) As CodeGDSAusweisartTyp3
        ' Reading starts at the stream's current position. The stream stays open afterwards, so
        ' the caller must close it.
        Return DirectCast(SerializerXml.Deserialize(s), CodeGDSAusweisartTyp3)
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
            ' The object is serialized before the file is touched, so a serialization failure does
            ' not overwrite an existing file.
            Dim xmlString As String = Serialize()
            Dim fileInfo As New IO.FileInfo(fileName)
            streamWriter = fileInfo.CreateText()
            ' The trailing line break from WriteLine makes the file one newline longer than the
            ' Serialize result.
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
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSAusweisartTyp3, ByRef exception As System.Exception) As Boolean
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
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSAusweisartTyp3) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Deserialisiert ein xml-Fragment.
    ''' </summary>
    ''' <param name="fileName">Name der Datei</param>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSAusweisartTyp3
        Dim fileStream As IO.FileStream = Nothing
        Dim streamReader As IO.StreamReader = Nothing
        Try
            ' The file must already exist and is opened for reading only; otherwise
            ' FileNotFoundException is thrown.
            fileStream = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            streamReader = New IO.StreamReader(fileStream)

            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            fileStream.Close()
            ' Both streams are closed before this call, so the file is released while the string
            ' overload parses it.
            Return CodeGDSAusweisartTyp3.Deserialize(xmlString)
        Finally
            If Not fileStream Is Nothing Then fileStream.Dispose()
            If Not streamReader Is Nothing Then streamReader.Dispose()
        End Try
    End Function
#End Region

End Class
