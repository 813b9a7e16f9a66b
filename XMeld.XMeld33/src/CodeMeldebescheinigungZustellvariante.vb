' Provides XML round-tripping for the Code.Meldebescheinigung.Zustellvariante type: to and from
' strings, streams and files. A shared XmlSerializer, created once on first use, performs every
' conversion. SaveToFile depends on Serialize for its text, and LoadFromFile reads the file into a
' string and delegates to Deserialize(String), so formatting and parsing rules live in one place
' each. Boolean overloads wrap the throwing string and file methods, catching any exception and
' returning it through a ByRef parameter.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' The XmlType attribute fixes the type name and the xmeld33 namespace used in the XML; data
''' members come only from the inherited Code class.
''' </summary>
<Serializable()> _
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0")> _
<DesignerCategoryAttribute("code")> _
<XmlTypeAttribute(TypeName:="Code.Meldebescheinigung.Zustellvariante", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class CodeMeldebescheinigungZustellvariante
    Inherits Code

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Needed by XmlSerializer, which creates instances through a public parameterless constructor
    ''' when deserializing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            ' The first read builds the serializer from the factory; each later read returns the
            ' stored one.
            If _serializerXml Is Nothing Then
                Dim f As New XmlSerializerFactory()
                _serializerXml = f.CreateSerializer(GetType(CodeMeldebescheinigungZustellvariante))
            End If
            Return _serializerXml
        End Get
    End Property

    ' Serialisieren
    Overridable Function Serialize() As String

        Dim xmlString As String = Nothing
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing

        Try

            ' Bereitstellung eines Speicherbereichs für den erzeugten Code
            ms = New MemoryStream()

            ' Einstellungen für den Serialisierungsprozess
            Dim xmlWriterSettings As New XmlWriterSettings() With {
                .Indent = True,
                .IndentChars = ("  "),
                .NewLineOnAttributes = True
            }

            ' Ausführung der Serialisierung
            Dim writer As XmlWriter = XmlWriter.Create(ms, xmlWriterSettings)
            ' Indent plus two-space IndentChars means one nesting level adds two spaces, so a
            ' grandchild element starts four spaces in; NewLineOnAttributes puts each attribute on
            ' its own line.
            SerializerXml.Serialize(writer, Me)

            ' kopiere alle Daten ab Position 0 aus dem Speicher in das Ausgabefeld
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            xmlString = sr.ReadToEnd()

        Finally

            ' The reader's Dispose also closes ms, and the second Dispose of ms covers a failure
            ' before the reader exists.
            If sr IsNot Nothing Then sr.Dispose()
            If ms IsNot Nothing Then ms.Dispose()

        End Try

        Return xmlString

    End Function

    ' Deserialisieren
    Shared Function Deserialize(input As String, ByRef obj As CodeMeldebescheinigungZustellvariante, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Any exception from parsing lands in the Catch, leaving obj as Nothing from the reset
            ' above.
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Shared Function Deserialize(input As String, ByRef obj As CodeMeldebescheinigungZustellvariante) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Shared Function Deserialize(input As String) As CodeMeldebescheinigungZustellvariante
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), CodeMeldebescheinigungZustellvariante)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    Shared Function Deserialize(s As Stream) As CodeMeldebescheinigungZustellvariante
        ' Reads from the stream's current position without disposing it; the caller owns the
        ' stream.
        Return CType(SerializerXml.Deserialize(s), CodeMeldebescheinigungZustellvariante)
    End Function

    ' Speichern in XML Datei
    Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Virtual call: an override of SaveToFile(String) in a subclass is what this wrapper
            ' executes.
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Overridable Sub SaveToFile(fileName As String)

        Dim sw As StreamWriter = Nothing

        Try

            ' Serialisieren
            Dim xmlString As String = Serialize()

            ' In die Datei schreiben
            Dim fileInfo As FileInfo = New FileInfo(fileName)
            sw = fileInfo.CreateText()
            ' The file receives the Serialize output followed by one line terminator.
            sw.WriteLine(xmlString)
            sw.Close()

        Finally

            If sw IsNot Nothing Then sw.Dispose()

        End Try

    End Sub

    ' Laden
    Shared Function LoadFromFile(fileName As String, ByRef obj As CodeMeldebescheinigungZustellvariante, ByRef exception As Exception) As Boolean
        ' Clearing both outputs first ensures obj is Nothing whenever False comes back.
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

    Shared Function LoadFromFile(fileName As String, ByRef obj As CodeMeldebescheinigungZustellvariante) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Shared Function LoadFromFile(fileName As String) As CodeMeldebescheinigungZustellvariante
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' The file handle is released before parsing, and parse failures propagate from
            ' Deserialize(String) like any other exception.
            Return Deserialize(xml)
        Finally
            If fs IsNot Nothing Then
                fs.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class
