Option Strict On

Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml

''' <summary>
''' Code value mapped to the schema type Code.AZR.Fehlercode.Fachlich in the xmeld33 namespace. All
''' XML handling lives in this class, with its own serializer for this exact type.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute("Code.AZR.Fehlercode.Fachlich", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class CodeAZRFehlercodeFachlich
    Inherits Code

    ''' <summary>
    ''' One serializer per class, created on first use and reused for every later call.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeAZRFehlercodeFachlich))
            End If
            Return _serializerXml
        End Get
    End Property

#Region "Serialize/Deserialize"
    ''' <summary>
    ''' Serialisiert dieses Objekt
    ''' </summary>
    ''' <returns>Serialisiertes Objekt als String</returns>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()

            Dim xws As New XmlWriterSettings()

            xws.Indent = True
            xws.IndentChars = "  "
            ' Only effective together with Indent. Each attribute goes on its own line, indented
            ' with two spaces.
            xws.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(ms, xws)

            SerializerXml.Serialize(writer, Me)

            ' The serializer leaves the position at the end of the stream. Rewinding is what lets
            ' ReadToEnd return the XML.
            ms.Seek(0, SeekOrigin.Begin)

            sr = New StreamReader(ms)

            Return sr.ReadToEnd()
        Finally
            ' The reader owns ms, so ms is already closed when its own Dispose runs. Disposing
            ' twice is allowed.
            If sr IsNot Nothing Then sr.Dispose()
            If ms IsNot Nothing Then ms.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert ein serialisiertes Objekt
    ''' </summary>
    ''' <param name="input">Serialisiertes Objekt als String</param>
    ''' <param name="obj">Objekt, das die deserialisierten Daten enthalten soll</param>
    ''' <returns>True, falls erfolgreich, False sonst.</returns>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeAZRFehlercodeFachlich, ByRef exception As Exception) As Boolean
        ' Outputs are cleared before parsing, so obj is Nothing whenever False is returned.
        exception = Nothing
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
    ''' This overload drops the exception. Callers see only True or False.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeAZRFehlercodeFachlich) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Overloads Shared Function Deserialize(ByVal input As String) As CodeAZRFehlercodeFachlich
        Dim ms As StringReader = Nothing
        Try
            ' A Nothing input throws ArgumentNullException here. Malformed XML throws
            ' InvalidOperationException from the serializer.
            ms = New StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(ms)), CodeAZRFehlercodeFachlich)
        Finally
            If ms IsNot Nothing Then ms.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' The stream is read from its current position and is not closed afterwards.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeAZRFehlercodeFachlich
        Return DirectCast(SerializerXml.Deserialize(s), CodeAZRFehlercodeFachlich)
    End Function

    ''' <summary>
    ''' Serialisiert dieses Objekt und speichert es in einer Datei
    ''' </summary>
    ''' <param name="fileName">Dateiname</param>
    ''' <param name="exception">Fehlermeldung oder Nothing, falls kein Fehler aufgetreten ist.</param>
    ''' <returns>True, falls erfolgreich gespeichert, False sonst.</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Goes through the overridable one-argument SaveToFile.
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Serialisiert dieses Objekt und speichert es in einer Datei
    ''' </summary>
    ''' <param name="fileName">Dateiname</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            ' The XML text is built before the file is touched, so a serialization error never
            ' truncates an existing file.
            Dim serializer As String = Serialize()
            Dim file As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' An existing file is overwritten. The text is written as UTF-8.
            writer = file.CreateText()
            writer.WriteLine(serializer)
            writer.Close()
        Finally
            If writer IsNot Nothing Then writer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Lädt ein serialisiertes Objekt aus einer Datei und gibt das Ergebnis nach "obj" zurück
    ''' </summary>
    ''' <param name="filename">Voller Dateiname</param>
    ''' <param name="obj">Ergebnisobjekt</param>
    ''' <param name="exception">Fehlermeldung oder Nothing, falls kein Fehler aufgetreten ist.</param>
    ''' <returns>True, falls erfolgreich, False sonst.</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeAZRFehlercodeFachlich, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' Cleared first, so a failed load returns obj as Nothing.
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lädt ein serialisiertes Objekt aus einer Datei und gibt das Ergebnis nach "obj" zurück
    ''' </summary>
    ''' <param name="filename">Voller Dateiname</param>
    ''' <param name="obj">Ergebnisobjekt</param>
    ''' <returns>True, falls erfolgreich, False sonst.</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeAZRFehlercodeFachlich) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Lädt ein serialisiertes Objekt aus einer Datei und gibt das Ergebnis zurück
    ''' </summary>
    ''' <param name="fileName">Dateiname</param>
    ''' <returns>Objekt aus Datei als CodeAZRFehlercodeFachlich</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeAZRFehlercodeFachlich
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' A missing file raises FileNotFoundException, which the Boolean overload turns into
            ' False.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' The whole file is read as text and handed to the string parser.
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)
        Finally
            ' These calls take effect only if an exception skipped the Close calls.
            If file IsNot Nothing Then file.Dispose()
            If sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function
#End Region
End Class
