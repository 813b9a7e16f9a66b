' Serializes a Code.Meldebescheinigung.Anforderungselement value to readable XML and restores it
' from a string, a stream or a file. The methods form a chain: file saving calls Serialize, file
' loading reads the text and calls Deserialize(String), and all conversions use one XmlSerializer
' created on first demand and kept in a shared field. For callers that prefer not to catch, the
' string and file entry points have Boolean overloads that return False and pass the exception out
' ByRef.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Declares the XML type name and namespace the serializer uses; the class holds no data fields, so
''' its XML content comes from the inherited Code members.
''' </summary>
<Serializable()> _
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0")> _
<DesignerCategoryAttribute("code")> _
<XmlTypeAttribute(TypeName:="Code.Meldebescheinigung.Anforderungselement", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class CodeMeldebescheinigungAnforderungselement
    Inherits Code

    ''' <summary>
    ''' Cache for the serializer, common to all instances; filled by SerializerXml on first access.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    Public Sub New()
        MyBase.New()
    End Sub

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                Dim f As New XmlSerializerFactory()
                _serializerXml = f.CreateSerializer(GetType(CodeMeldebescheinigungAnforderungselement))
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
            SerializerXml.Serialize(writer, Me)

            ' kopiere alle Daten ab Position 0 aus dem Speicher in das Ausgabefeld
            ms.Seek(0, SeekOrigin.Begin)
            ' ms must be back at position 0 first, since serialization left it at the end; the
            ' reader then decodes the bytes, honouring any byte-order mark.
            sr = New StreamReader(ms)
            xmlString = sr.ReadToEnd()

        Finally

            If sr IsNot Nothing Then sr.Dispose()
            If ms IsNot Nothing Then ms.Dispose()

        End Try

        Return xmlString

    End Function

    ' Deserialisieren
    Shared Function Deserialize(input As String, ByRef obj As CodeMeldebescheinigungAnforderungselement, ByRef exception As Exception) As Boolean
        ' The outputs are cleared before the attempt, so a caller sees obj = Nothing whenever
        ' False is returned.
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

    Shared Function Deserialize(input As String, ByRef obj As CodeMeldebescheinigungAnforderungselement) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Shared Function Deserialize(input As String) As CodeMeldebescheinigungAnforderungselement
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), CodeMeldebescheinigungAnforderungselement)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Unlike the string form, nothing is disposed here; the stream is read from its current
    ''' position and closing it is left to the caller.
    ''' </summary>
    Shared Function Deserialize(s As Stream) As CodeMeldebescheinigungAnforderungselement
        Return CType(SerializerXml.Deserialize(s), CodeMeldebescheinigungAnforderungselement)
    End Function

    ' Speichern in XML Datei
    Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Dispatches to the Overridable Sub, so a derived class that overrides
            ' SaveToFile(String) changes this path too.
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
            ' An existing file at fileName is truncated and overwritten, and the text is written
            ' as UTF-8.
            sw = fileInfo.CreateText()
            sw.WriteLine(xmlString)
            sw.Close()

        Finally

            If sw IsNot Nothing Then sw.Dispose()

        End Try

    End Sub

    ' Laden
    Shared Function LoadFromFile(fileName As String, ByRef obj As CodeMeldebescheinigungAnforderungselement, ByRef exception As Exception) As Boolean
        ' Reset first, so obj stays Nothing and exception carries the cause when the file cannot
        ' be opened, read or parsed.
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

    Shared Function LoadFromFile(fileName As String, ByRef obj As CodeMeldebescheinigungAnforderungselement) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Shared Function LoadFromFile(fileName As String) As CodeMeldebescheinigungAnforderungselement
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Opens read-only and requires the file to exist; a missing file raises
            ' FileNotFoundException.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' Parsing happens after both streams are closed and reuses the string path, so file
            ' and string inputs are handled identically.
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
