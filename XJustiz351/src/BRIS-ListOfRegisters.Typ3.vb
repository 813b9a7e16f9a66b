Option Explicit On
Option Strict On

''' <summary>
''' Das Element &lt;BRIS-ListOfRegisters&gt; beinhaltet die Codierung der EU-weit vereinbarten Register gemäß BRIS Phase II. 
''' </summary>
''' <remarks>
''' Die Daten können unter folgender Adresse bereitgestellt werden: https://e-justice.europa.eu/content_business_registers-104-de.do
''' </remarks>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.xjustiz.de", TypeName:="Code.GDS.BRIS-ListOfRegisters.Typ3"), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class CodeGDSBRISListOfRegistersTyp3
    Inherits Code
#Region "Xml.Serialization"
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' The serializer is built once per class on first use and shared by all later calls on
            ' this type.
            If _serializerXml Is Nothing Then _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeGDSBRISListOfRegistersTyp3))
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Shadows, not Overrides: calls made through a Code-typed reference reach the base class
    ''' version instead.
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
            ' The writer leaves the position at the end of the stream; without this seek,
            ' ReadToEnd would return an empty string.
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSBRISListOfRegistersTyp3, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Clearing obj first means a failed parse never leaves a value from an earlier call in the
        ' caller's variable.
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSBRISListOfRegistersTyp3) As Boolean
        ' Nothing passed as the ByRef exception drops the error, so only the Boolean shows whether
        ' parsing worked.
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Deserialisiert ein xml-Fragment.
    ''' </summary>
    ''' <param name="input">Typ3 als Xml</param>
    ''' <remarks>
    ''' Wenn das xml-Fragment nicht deserialisiert werden kann, wird eine Exception ausgelöst.
    ''' </remarks>
    Public Shared Function Deserialize(ByVal input As String) As CodeGDSBRISListOfRegistersTyp3
        Dim sr As IO.StringReader = Nothing

        Try
            sr = New IO.StringReader(input)
            ' A null input makes the StringReader constructor throw ArgumentNullException, which
            ' the Boolean overloads turn into False.
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), CodeGDSBRISListOfRegistersTyp3)
        Finally
            If Not sr Is Nothing Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert ein xml-Fragment.
    ''' </summary>
    ''' <param name="s">Input-Stream</param>
    Public Shared Function Deserialize(ByVal s As IO.Stream) As CodeGDSBRISListOfRegistersTyp3
        ' Input is read from the stream's current position, and the stream is not closed here; the
        ' caller owns it.
        Return DirectCast(SerializerXml.Deserialize(s), CodeGDSBRISListOfRegistersTyp3)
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
            ' The XML is built first, so if serializing throws, CreateText never runs and an
            ' existing file stays as it was.
            Dim xmlString As String = Serialize()
            Dim fileInfo As New IO.FileInfo(fileName)
            ' CreateText creates the file, or overwrites it from the start if it exists, and
            ' writes UTF-8.
            streamWriter = fileInfo.CreateText()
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
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSBRISListOfRegistersTyp3, ByRef exception As System.Exception) As Boolean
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
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSBRISListOfRegistersTyp3) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Deserialisiert ein xml-Fragment.
    ''' </summary>
    ''' <param name="fileName">Name der Datei</param>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSBRISListOfRegistersTyp3
        Dim fileStream As IO.FileStream = Nothing
        Dim streamReader As IO.StreamReader = Nothing
        Try
            ' FileMode.Open fails with FileNotFoundException when the file is missing, and the
            ' Boolean overload maps that to False.
            fileStream = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            streamReader = New IO.StreamReader(fileStream)

            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            fileStream.Close()
            ' The file is fully read and closed before parsing, which then follows the same rules
            ' as string input.
            Return CodeGDSBRISListOfRegistersTyp3.Deserialize(xmlString)
        Finally
            If Not fileStream Is Nothing Then fileStream.Dispose()
            If Not streamReader Is Nothing Then streamReader.Dispose()
        End Try
    End Function
#End Region

End Class
