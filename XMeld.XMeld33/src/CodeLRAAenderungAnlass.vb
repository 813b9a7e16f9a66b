' Converts instances of this code type to indented XML text and back, in memory, from streams and
' through files. One XmlSerializer per class is built on first use and cached in a shared field,
' and every conversion goes through it. Loading a file reads its whole content into a string and
' reuses string deserialization, while saving reuses Serialize. Each file and string operation
' comes in a throwing form and a Boolean form that traps any exception and hands it back ByRef.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Maps the class to the schema type Code.LRA.Aenderung.Anlass in the xmeld33 namespace; it
''' declares no data members of its own, so the XML content comes from the inherited Code members.
''' </summary>
<Serializable()> _
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0")> _
<DesignerCategoryAttribute("code")> _
<XmlTypeAttribute(TypeName:="Code.LRA.Aenderung.Anlass", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class CodeLRAAenderungAnlass
    Inherits Code

    ''' <summary>
    ''' Shared by every instance and method of this class, and left Nothing until SerializerXml is
    ''' first read.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    Public Sub New()
        MyBase.New()
    End Sub

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            ' Only the first access builds the serializer through the factory; later reads return
            ' the cached one.
            If _serializerXml Is Nothing Then
                Dim f As New XmlSerializerFactory()
                _serializerXml = f.CreateSerializer(GetType(CodeLRAAenderungAnlass))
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
            ' With the settings above, an element nested two levels deep starts with four spaces,
            ' and each attribute goes on its own line.
            SerializerXml.Serialize(writer, Me)

            ' kopiere alle Daten ab Position 0 aus dem Speicher in das Ausgabefeld
            ms.Seek(0, SeekOrigin.Begin)
            ' The rewind before this line matters because writing left the position at the end of
            ' ms; without it ReadToEnd would return an empty string.
            sr = New StreamReader(ms)
            xmlString = sr.ReadToEnd()

        Finally

            If sr IsNot Nothing Then sr.Dispose()
            If ms IsNot Nothing Then ms.Dispose()

        End Try

        Return xmlString

    End Function

    ' Deserialisieren
    Shared Function Deserialize(input As String, ByRef obj As CodeLRAAenderungAnlass, ByRef exception As Exception) As Boolean
        ' Both outputs are reset first, so on failure obj is Nothing and exception holds the
        ' cause.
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

    Shared Function Deserialize(input As String, ByRef obj As CodeLRAAenderungAnlass) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Shared Function Deserialize(input As String) As CodeLRAAenderungAnlass
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), CodeLRAAenderungAnlass)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open, so closing it stays
    ''' with the caller.
    ''' </summary>
    Shared Function Deserialize(s As Stream) As CodeLRAAenderungAnlass
        Return CType(SerializerXml.Deserialize(s), CodeLRAAenderungAnlass)
    End Function

    ' Speichern in XML Datei
    Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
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
            ' CreateText creates the file or truncates an existing one, so a save replaces earlier
            ' content instead of appending.
            sw = fileInfo.CreateText()
            sw.WriteLine(xmlString)
            sw.Close()

        Finally

            If sw IsNot Nothing Then sw.Dispose()

        End Try

    End Sub

    ' Laden
    Shared Function LoadFromFile(fileName As String, ByRef obj As CodeLRAAenderungAnlass, ByRef exception As Exception) As Boolean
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

    Shared Function LoadFromFile(fileName As String, ByRef obj As CodeLRAAenderungAnlass) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Shared Function LoadFromFile(fileName As String) As CodeLRAAenderungAnlass
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' Both streams are closed before parsing, so the file is no longer held while
            ' Deserialize(String) builds the object; parse errors still propagate.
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
