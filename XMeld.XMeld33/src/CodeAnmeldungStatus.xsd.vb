Option Strict On

Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml

''' <summary>
''' Code value for the schema type Code.Anmeldung.Status in the xmeld33 namespace. Serialization
''' uses a serializer built for this exact type.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute("Code.Anmeldung.Status", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class CodeAnmeldungStatus
    Inherits Code

    ''' <summary>
    ''' One serializer per class, created on first access through SerializerXml and reused after
    ''' that.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeAnmeldungStatus))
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
            ' Needs Indent = True to take effect. It moves each attribute onto its own line.
            xws.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(ms, xws)

            SerializerXml.Serialize(writer, Me)

            ' After writing, the position is at the end. Rewinding lets the reader see the whole
            ' document.
            ms.Seek(0, SeekOrigin.Begin)

            ' Assumes UTF-8 by default and skips a leading byte order mark.
            sr = New StreamReader(ms)

            Return sr.ReadToEnd()
        Finally
            ' Disposing the reader also closes ms. Disposing ms afterwards is allowed and changes
            ' nothing.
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
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeAnmeldungStatus, ByRef exception As Exception) As Boolean
        ' Outputs are cleared first, so on failure obj is Nothing and exception holds the cause.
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
    ''' The exception is discarded here. Callers see only True or False.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeAnmeldungStatus) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Overloads Shared Function Deserialize(ByVal input As String) As CodeAnmeldungStatus
        Dim ms As StringReader = Nothing
        Try
            ' Nothing throws ArgumentNullException. Empty or invalid XML throws
            ' InvalidOperationException from the serializer.
            ms = New StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(ms)), CodeAnmeldungStatus)
        Finally
            If ms IsNot Nothing Then ms.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Reads from the current position. The stream is not closed and remains the caller's to
    ''' dispose.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeAnmeldungStatus
        Return DirectCast(SerializerXml.Deserialize(s), CodeAnmeldungStatus)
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
            ' The text is built before the file is opened, so a serialization error leaves the
            ' target file untouched.
            Dim serializer As String = Serialize()
            Dim file As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' Overwrites an existing file. Encoding is UTF-8.
            writer = file.CreateText()
            ' A line break is written after the XML.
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
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeAnmeldungStatus, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' Set to Nothing first, so a failed load never returns an old object.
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
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeAnmeldungStatus) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Lädt ein serialisiertes Objekt aus einer Datei und gibt das Ergebnis zurück
    ''' </summary>
    ''' <param name="fileName">Dateiname</param>
    ''' <returns>Objekt aus Datei als CodeAnmeldungStatus</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeAnmeldungStatus
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Opens read-only and requires the file to exist. Otherwise FileNotFoundException is
            ' thrown.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' The whole file is held in memory before parsing.
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)
        Finally
            ' These calls matter only when an exception prevented the Close calls.
            If file IsNot Nothing Then file.Dispose()
            If sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function
#End Region
End Class
