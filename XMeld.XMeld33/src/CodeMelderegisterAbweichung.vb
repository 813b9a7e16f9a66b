' Handles conversion of Code.Melderegister.Abweichung objects to pretty-printed XML and back.
' Conversion runs through a single XmlSerializer per class, constructed lazily and stored in a
' shared field. The string form is central: saving writes what Serialize returns, and loading
' reads the file text and passes it to Deserialize(String), while a stream overload reads
' directly. Paired Boolean overloads call the throwing versions and turn any exception into a
' False result plus a ByRef exception.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Sets the XML type name and xmeld33 namespace; apart from inherited Code members the class
''' carries only shared serializer state and helper methods.
''' </summary>
<Serializable()> _
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0")> _
<DesignerCategoryAttribute("code")> _
<XmlTypeAttribute(TypeName:="Code.Melderegister.Abweichung", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class CodeMelderegisterAbweichung
    Inherits Code

    ''' <summary>
    ''' One serializer for all instances; Nothing until SerializerXml first creates it.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    Public Sub New()
        MyBase.New()
    End Sub

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                Dim f As New XmlSerializerFactory()
                _serializerXml = f.CreateSerializer(GetType(CodeMelderegisterAbweichung))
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
            ' Output is indented two spaces per level and places every attribute on a separate
            ' line.
            SerializerXml.Serialize(writer, Me)

            ' kopiere alle Daten ab Position 0 aus dem Speicher in das Ausgabefeld
            ms.Seek(0, SeekOrigin.Begin)
            ' Serialization left ms at its end; the rewind just above lets ReadToEnd return the
            ' whole document instead of an empty string.
            sr = New StreamReader(ms)
            xmlString = sr.ReadToEnd()

        Finally

            If sr IsNot Nothing Then sr.Dispose()
            If ms IsNot Nothing Then ms.Dispose()

        End Try

        Return xmlString

    End Function

    ' Deserialisieren
    Shared Function Deserialize(input As String, ByRef obj As CodeMelderegisterAbweichung, ByRef exception As Exception) As Boolean
        ' Resetting both outputs means a failed parse leaves obj = Nothing with exception set to
        ' the cause.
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
    ''' Discards the exception, so callers only learn from the returned Boolean whether parsing
    ''' worked.
    ''' </summary>
    Shared Function Deserialize(input As String, ByRef obj As CodeMelderegisterAbweichung) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Shared Function Deserialize(input As String) As CodeMelderegisterAbweichung
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' Malformed text or XML that does not match the mapped type makes the serializer
            ' throw, and the exception leaves this method unchanged.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), CodeMelderegisterAbweichung)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The stream is read from its current position and is neither rewound nor disposed here.
    ''' </summary>
    Shared Function Deserialize(s As Stream) As CodeMelderegisterAbweichung
        Return CType(SerializerXml.Deserialize(s), CodeMelderegisterAbweichung)
    End Function

    ' Speichern in XML Datei
    Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' The overridable Sub is called, so a derived override of SaveToFile(String) also
            ' takes effect through this Boolean form.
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
            ' CreateText truncates any existing file at fileName, so each save replaces earlier
            ' content.
            sw = fileInfo.CreateText()
            sw.WriteLine(xmlString)
            sw.Close()

        Finally

            If sw IsNot Nothing Then sw.Dispose()

        End Try

    End Sub

    ' Laden
    Shared Function LoadFromFile(fileName As String, ByRef obj As CodeMelderegisterAbweichung, ByRef exception As Exception) As Boolean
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

    Shared Function LoadFromFile(fileName As String, ByRef obj As CodeMelderegisterAbweichung) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Shared Function LoadFromFile(fileName As String) As CodeMelderegisterAbweichung
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open fails with FileNotFoundException if the file is absent; read access is
            ' enough because the content is only read.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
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
