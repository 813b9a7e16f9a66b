' Reads and writes Code.Melderegisterauskunft.Ergebnisstatus values as XML. Writing goes object to
' XmlWriter to MemoryStream to string, and optionally on to a file; reading goes file or string to
' XmlReader to object, or straight from a caller's stream. A single XmlSerializer, created when
' first needed and held in a shared field, serves every direction. Deserialize(String), SaveToFile
' and LoadFromFile also come as Boolean overloads that catch all exceptions.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Maps the class to the XML type Code.Melderegisterauskunft.Ergebnisstatus in the xmeld33
''' namespace; the data it writes is whatever the inherited Code members hold.
''' </summary>
<Serializable()> _
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0")> _
<DesignerCategoryAttribute("code")> _
<XmlTypeAttribute(TypeName:="Code.Melderegisterauskunft.Ergebnisstatus", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class CodeMelderegisterauskunftErgebnisstatus
    Inherits Code

    Private Shared _serializerXml As XmlSerializer

    Public Sub New()
        MyBase.New()
    End Sub

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                Dim f As New XmlSerializerFactory()
                _serializerXml = f.CreateSerializer(GetType(CodeMelderegisterauskunftErgebnisstatus))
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
            ' Serializes Me into ms; with IndentChars of two spaces, a child element sits two
            ' spaces in and a grandchild four, each attribute on its own line.
            SerializerXml.Serialize(writer, Me)

            ' kopiere alle Daten ab Position 0 aus dem Speicher in das Ausgabefeld
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            xmlString = sr.ReadToEnd()

        Finally

            ' Disposing the reader also closes ms; the extra Dispose of ms still covers an
            ' exception raised before the reader was created.
            If sr IsNot Nothing Then sr.Dispose()
            If ms IsNot Nothing Then ms.Dispose()

        End Try

        Return xmlString

    End Function

    ' Deserialisieren
    Shared Function Deserialize(input As String, ByRef obj As CodeMelderegisterauskunftErgebnisstatus, ByRef exception As Exception) As Boolean
        ' Start from a known state so that a False result comes with obj = Nothing.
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

    Shared Function Deserialize(input As String, ByRef obj As CodeMelderegisterauskunftErgebnisstatus) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Shared Function Deserialize(input As String) As CodeMelderegisterauskunftErgebnisstatus
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' Parse errors from the XmlReader or the serializer are not caught here and reach the
            ' caller.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), CodeMelderegisterauskunftErgebnisstatus)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Consumes the stream from its current position and leaves it open for the caller to manage.
    ''' </summary>
    Shared Function Deserialize(s As Stream) As CodeMelderegisterauskunftErgebnisstatus
        Return CType(SerializerXml.Deserialize(s), CodeMelderegisterauskunftErgebnisstatus)
    End Function

    ' Speichern in XML Datei
    Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Goes through the Overridable Sub, so subclass overrides of SaveToFile(String) apply
            ' here as well.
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
            ' Written as UTF-8 by CreateText, replacing any existing file, with one line break
            ' after the XML.
            sw.WriteLine(xmlString)
            sw.Close()

        Finally

            If sw IsNot Nothing Then sw.Dispose()

        End Try

    End Sub

    ' Laden
    Shared Function LoadFromFile(fileName As String, ByRef obj As CodeMelderegisterauskunftErgebnisstatus, ByRef exception As Exception) As Boolean
        ' Outputs are cleared first, so obj remains Nothing and exception holds the cause when
        ' opening, reading or parsing fails.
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

    Shared Function LoadFromFile(fileName As String, ByRef obj As CodeMelderegisterauskunftErgebnisstatus) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Shared Function LoadFromFile(fileName As String) As CodeMelderegisterauskunftErgebnisstatus
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' Both streams are closed before this call, so the file is not held open while the
            ' text is parsed through the string path.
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
