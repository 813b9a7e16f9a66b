Option Explicit On
Option Strict On

''' <summary>
''' Das Element &lt;Fehler&gt; beinhaltet die Codierung der möglichen Fehler, die bei der Auskunft aus den 
''' Schuldner- und Insolvenzverzeichnissen auftreten können. 
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.xjustiz.de", TypeName:="Code.GDS.Auskunft.Vollstreckungssachen.Fehler.Typ3"), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class CodeGDSAuskunftVollstreckungssachenFehlerTyp3
    Inherits Code
#Region "Xml.Serialization"
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' The serializer is built once, on first access, then reused by every later call. Each
            ' code-list type has its own cached copy.
            If _serializerXml Is Nothing Then _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeGDSAuskunftVollstreckungssachenFehlerTyp3))
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Shadows hides the base member by name. A call through a variable of type Code still runs
    ''' Code's Serialize.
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
            ' Without rewinding to position 0, ReadToEnd would start at the end of the written XML
            ' and return an empty string.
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSAuskunftVollstreckungssachenFehlerTyp3, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' obj and exception are cleared first, so a False result always pairs with obj Nothing and
        ' a set exception.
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSAuskunftVollstreckungssachenFehlerTyp3) As Boolean
        ' Nothing for the ByRef exception discards the error detail, leaving only the Boolean
        ' result for the caller.
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Deserialisiert ein xml-Fragment.
    ''' </summary>
    ''' <param name="input">Typ3 als Xml</param>
    ''' <remarks>
    ''' Wenn das xml-Fragment nicht deserialisiert werden kann, wird eine Exception ausgelöst.
    ''' </remarks>
    Public Shared Function Deserialize(ByVal input As String) As CodeGDSAuskunftVollstreckungssachenFehlerTyp3
        Dim sr As IO.StringReader = Nothing

        Try
            sr = New IO.StringReader(input)
            ' A null input already fails in the StringReader constructor with
            ' ArgumentNullException, which the Boolean overloads report as False.
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), CodeGDSAuskunftVollstreckungssachenFehlerTyp3)
        Finally
            If Not sr Is Nothing Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert ein xml-Fragment.
    ''' </summary>
    ''' <param name="s">Input-Stream</param>
    Public Shared Function Deserialize(ByVal s As IO.Stream) As CodeGDSAuskunftVollstreckungssachenFehlerTyp3
        ' The stream is read from its current position and is neither rewound nor closed here;
        ' ownership stays with the caller.
        Return DirectCast(SerializerXml.Deserialize(s), CodeGDSAuskunftVollstreckungssachenFehlerTyp3)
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
            ' Serialize runs before CreateText, so a failure while building the XML leaves an
            ' existing file unchanged.
            Dim xmlString As String = Serialize()
            Dim fileInfo As New IO.FileInfo(fileName)
            streamWriter = fileInfo.CreateText()
            ' WriteLine appends a line break, so the saved file is one newline longer than the
            ' string from Serialize.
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
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSAuskunftVollstreckungssachenFehlerTyp3, ByRef exception As System.Exception) As Boolean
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
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSAuskunftVollstreckungssachenFehlerTyp3) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Deserialisiert ein xml-Fragment.
    ''' </summary>
    ''' <param name="fileName">Name der Datei</param>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSAuskunftVollstreckungssachenFehlerTyp3
        Dim fileStream As IO.FileStream = Nothing
        Dim streamReader As IO.StreamReader = Nothing
        Try
            ' FileMode.Open requires an existing file; a missing one throws FileNotFoundException,
            ' which the Boolean overloads map to False.
            fileStream = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            streamReader = New IO.StreamReader(fileStream)

            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            fileStream.Close()
            ' Parsing goes through the string overload after both handles are closed, so file and
            ' string input behave alike.
            Return CodeGDSAuskunftVollstreckungssachenFehlerTyp3.Deserialize(xmlString)
        Finally
            If Not fileStream Is Nothing Then fileStream.Dispose()
            If Not streamReader Is Nothing Then streamReader.Dispose()
        End Try
    End Function
#End Region

End Class
