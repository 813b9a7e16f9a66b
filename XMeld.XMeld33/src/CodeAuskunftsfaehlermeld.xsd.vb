Option Strict On

Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute("Code.Auskunftsfaehler.meld", [Namespace]:="http://www.osci.de/xmeld33")>  _
Partial Public Class CodeAuskunftsfaehlermeld
    Inherits Code

    '''<summary>
    '''Serialisiert OutXML und speichert Daten in den Objekten ab
    '''</summary>
    Private Shared Property SerializerXml As XmlSerializer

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

            ' Output is indented with two spaces per level.
            xws.Indent = True
            xws.IndentChars = "  "
            ' Only applies because Indent is on. Each attribute starts a new line.
            xws.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(ms, xws)

            SerializerXml.Serialize(writer, Me)

            ' Rewinding is required. Without it the reader starts at the end and ReadToEnd yields
            ' an empty string.
            ms.Seek(0, SeekOrigin.Begin)

            ' Reads UTF-8 by default and drops a leading byte order mark.
            sr = New StreamReader(ms)

            Return sr.ReadToEnd()
        Finally
            ' Disposing the reader already closes ms. The second Dispose is allowed and does
            ' nothing more.
            If sr IsNot Nothing Then sr.Dispose()
            If ms IsNot Nothing Then ms.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert ein serialisiertes Objekt
    ''' </summary>
    ''' <param name="input">Serialisiertes Objekt als String</param>
    ''' <param name="obj">Objekt, das die deserialisierten Daten enthalten soll</param>
    ''' <returns>Fehlermeldung oder Nothing, falls kein Fehler aufgetreten ist.</returns>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeAuskunftsfaehlermeld, ByRef exception As Exception) As Boolean
        ' Reset before the attempt, so on failure obj is Nothing and exception carries the cause.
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
    ''' This overload discards the exception. Only True or False reaches the caller.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeAuskunftsfaehlermeld) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Overloads Shared Function Deserialize(ByVal input As String) As CodeAuskunftsfaehlermeld
        Dim ms As StringReader = Nothing
        Try
            ' Nothing as input throws ArgumentNullException. Invalid or empty XML throws
            ' InvalidOperationException from the serializer.
            ms = New StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(ms)), CodeAuskunftsfaehlermeld)
        Finally
            If ms IsNot Nothing Then ms.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Starts at the stream's current position and does not close the stream. The caller owns it.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeAuskunftsfaehlermeld
        Return DirectCast(SerializerXml.Deserialize(s), CodeAuskunftsfaehlermeld)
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
            ' Runs the overridable one-argument SaveToFile.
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
    ''' <remarks></remarks>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            ' The XML is built before the file is opened, so a serialization error leaves an
            ' existing file as it was.
            Dim serializer As String = Serialize()
            Dim file As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' CreateText creates or overwrites the file and writes UTF-8.
            writer = file.CreateText()
            ' A line break is appended after the XML.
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
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeAuskunftsfaehlermeld, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' Cleared first, so a failed load leaves obj as Nothing.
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
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeAuskunftsfaehlermeld) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Lädt ein serialisiertes Objekt aus einer Datei und gibt das Ergebnis zurück
    ''' </summary>
    ''' <param name="fileName">Dateiname</param>
    ''' <returns>Objekt aus Datei als CodeAuskunftsfaehlermeld</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeAuskunftsfaehlermeld
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Read-only open. A missing file throws FileNotFoundException instead of creating one.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' Loads the entire file into memory before parsing.
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)
        Finally
            ' Both objects were already closed on the normal path. This handles the path where an
            ' exception skipped Close.
            If file IsNot Nothing Then file.Dispose()
            If sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function
#End Region
End Class
