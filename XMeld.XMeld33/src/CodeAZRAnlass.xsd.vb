Option Strict On

Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml

''' <summary>
''' Code value for the schema type Code.AZR.Anlass in the xmeld33 namespace. Serialization uses a
''' serializer built for this exact type.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute("Code.AZR.Anlass", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class CodeAZRAnlass
    Inherits Code

    ''' <summary>
    ''' Created lazily by SerializerXml and shared by all instances, so the costly construction
    ''' happens once per class.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeAZRAnlass))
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
            ' Has an effect only because Indent is True. The output puts every attribute on a new
            ' line.
            xws.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(ms, xws)

            SerializerXml.Serialize(writer, Me)

            ' Without this rewind the reader would start at the end of the stream and return
            ' nothing.
            ms.Seek(0, SeekOrigin.Begin)

            ' Decodes UTF-8 by default and skips a leading byte order mark.
            sr = New StreamReader(ms)

            Return sr.ReadToEnd()
        Finally
            ' Disposing the reader closes ms as well. The later Dispose call is allowed and
            ' changes nothing.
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
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeAZRAnlass, ByRef exception As Exception) As Boolean
        ' Cleared before the attempt, so on failure obj is Nothing and exception holds the cause.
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
    ''' The exception is thrown away here. Only the return value reports failure.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeAZRAnlass) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Overloads Shared Function Deserialize(ByVal input As String) As CodeAZRAnlass
        Dim ms As StringReader = Nothing
        Try
            ' Input of Nothing throws ArgumentNullException. Empty or invalid XML throws
            ' InvalidOperationException from the serializer.
            ms = New StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(ms)), CodeAZRAnlass)
        Finally
            If ms IsNot Nothing Then ms.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Parsing starts at the current stream position. The stream remains open for the caller to
    ''' dispose.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeAZRAnlass
        Return DirectCast(SerializerXml.Deserialize(s), CodeAZRAnlass)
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
            ' Delegates to the overridable one-argument SaveToFile.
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
            ' Serialization runs before the file is opened, so a failure here leaves the target
            ' file unchanged.
            Dim serializer As String = Serialize()
            Dim file As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' Creates the file, or replaces its contents, using UTF-8.
            writer = file.CreateText()
            ' The file ends with a line break after the XML.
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
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeAZRAnlass, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' Always reset, so a failed load yields Nothing.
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
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeAZRAnlass) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Lädt ein serialisiertes Objekt aus einer Datei und gibt das Ergebnis zurück
    ''' </summary>
    ''' <param name="fileName">Dateiname</param>
    ''' <returns>Objekt aus Datei als CodeAZRAnlass</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeAZRAnlass
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Opened read-only. A missing file throws FileNotFoundException.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' The full contents are loaded into memory before parsing.
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)
        Finally
            ' Close already released both objects. These calls matter only when an exception
            ' skipped the Close calls.
            If file IsNot Nothing Then file.Dispose()
            If sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function
#End Region
End Class
