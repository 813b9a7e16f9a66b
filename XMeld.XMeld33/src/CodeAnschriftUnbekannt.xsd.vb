Option Strict On

Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml

''' <summary>
''' Code value for the schema type Code.Anschrift.Unbekannt in the xmeld33 namespace. Serialization
''' uses a serializer built for this exact type.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute("Code.Anschrift.Unbekannt", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class CodeAnschriftUnbekannt
    Inherits Code

    ''' <summary>
    ''' Held per class and created on the first call to SerializerXml. Later calls reuse it instead
    ''' of paying the construction cost again.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeAnschriftUnbekannt))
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
            ' Works only together with Indent = True. Every attribute is put on its own line.
            xws.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(ms, xws)

            SerializerXml.Serialize(writer, Me)

            ' The position is at the end of the written data. It must go back to the start before
            ' reading.
            ms.Seek(0, SeekOrigin.Begin)

            ' UTF-8 is assumed by default, and a byte order mark at the start is skipped.
            sr = New StreamReader(ms)

            Return sr.ReadToEnd()
        Finally
            ' The reader closes ms when disposed. Disposing ms again is allowed and does nothing
            ' further.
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
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeAnschriftUnbekannt, ByRef exception As Exception) As Boolean
        ' Both outputs are reset before parsing, so a failure yields Nothing plus the caught
        ' exception.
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
    ''' The exception is discarded. Failure is visible only through the False result.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeAnschriftUnbekannt) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Overloads Shared Function Deserialize(ByVal input As String) As CodeAnschriftUnbekannt
        Dim ms As StringReader = Nothing
        Try
            ' StringReader throws ArgumentNullException for Nothing. The serializer throws
            ' InvalidOperationException for empty or malformed XML.
            ms = New StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(ms)), CodeAnschriftUnbekannt)
        Finally
            If ms IsNot Nothing Then ms.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Reads from the current position and leaves the stream open. Disposal stays with the caller.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeAnschriftUnbekannt
        Return DirectCast(SerializerXml.Deserialize(s), CodeAnschriftUnbekannt)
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
            ' Uses the overridable one-argument SaveToFile, so overrides apply here too.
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
            ' The text is produced first. If serialization throws, no file is created or
            ' truncated.
            Dim serializer As String = Serialize()
            Dim file As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' Overwrites an existing file and writes UTF-8.
            writer = file.CreateText()
            ' A line break follows the XML text.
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
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeAnschriftUnbekannt, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' Set to Nothing first, so a failed load never leaves a previous object in obj.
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
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeAnschriftUnbekannt) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Lädt ein serialisiertes Objekt aus einer Datei und gibt das Ergebnis zurück
    ''' </summary>
    ''' <param name="fileName">Dateiname</param>
    ''' <returns>Objekt aus Datei als CodeAnschriftUnbekannt</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeAnschriftUnbekannt
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist. Otherwise FileNotFoundException is thrown.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' The whole file is read into a string and parsed by the string overload.
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)
        Finally
            ' These Dispose calls matter only when an exception skipped the Close calls.
            If file IsNot Nothing Then file.Dispose()
            If sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function
#End Region
End Class
