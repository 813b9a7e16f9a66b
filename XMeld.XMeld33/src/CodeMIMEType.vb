' Moves a Code.MIME-Type value between its object form and XML, as a formatted string, a stream,
' or a file on disk. All paths share one lazily created XmlSerializer held in a shared field.
' Serialize and Deserialize(String) do the core work; SaveToFile writes the string Serialize
' returns, and LoadFromFile reads the file text and hands it to Deserialize(String). The string
' and file operations each also have a Boolean variant that catches any exception instead of
' throwing.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Binds the class to the XML type Code.MIME-Type in the xmeld33 namespace; beyond the inherited
''' Code members it adds only serialization helpers.
''' </summary>
<Serializable()> _
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0")> _
<DesignerCategoryAttribute("code")> _
<XmlTypeAttribute(TypeName:="Code.MIME-Type", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class CodeMIMEType
    Inherits Code

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' XmlSerializer requires a public parameterless constructor to create the object it populates
    ''' during deserialization.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                Dim f As New XmlSerializerFactory()
                _serializerXml = f.CreateSerializer(GetType(CodeMIMEType))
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
            ' Writes this object into ms with two-space indentation and every attribute on a
            ' separate line.
            SerializerXml.Serialize(writer, Me)

            ' kopiere alle Daten ab Position 0 aus dem Speicher in das Ausgabefeld
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            xmlString = sr.ReadToEnd()

        Finally

            ' Disposing the reader also closes ms; the explicit Dispose of ms still covers the
            ' case where an exception occurs before the reader is created.
            If sr IsNot Nothing Then sr.Dispose()
            If ms IsNot Nothing Then ms.Dispose()

        End Try

        Return xmlString

    End Function

    ' Deserialisieren
    Shared Function Deserialize(input As String, ByRef obj As CodeMIMEType, ByRef exception As Exception) As Boolean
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
    ''' Two-argument form: the exception is discarded, so the caller only learns success or failure
    ''' from the Boolean.
    ''' </summary>
    Shared Function Deserialize(input As String, ByRef obj As CodeMIMEType) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Shared Function Deserialize(input As String) As CodeMIMEType
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' The StringReader feeds an XmlReader; malformed or non-matching XML raises an
            ' exception that reaches the caller unchanged.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), CodeMIMEType)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    Shared Function Deserialize(s As Stream) As CodeMIMEType
        Return CType(SerializerXml.Deserialize(s), CodeMIMEType)
    End Function

    ' Speichern in XML Datei
    Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' This calls the Overridable Sub, so an override of SaveToFile(String) in a derived
            ' class is also what the Boolean form runs.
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
            ' WriteLine appends one line terminator after the XML text returned by Serialize.
            sw.WriteLine(xmlString)
            sw.Close()

        Finally

            If sw IsNot Nothing Then sw.Dispose()

        End Try

    End Sub

    ' Laden
    Shared Function LoadFromFile(fileName As String, ByRef obj As CodeMIMEType, ByRef exception As Exception) As Boolean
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

    Shared Function LoadFromFile(fileName As String, ByRef obj As CodeMIMEType) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Shared Function LoadFromFile(fileName As String) As CodeMIMEType
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open requires an existing file; a missing path throws
            ' FileNotFoundException, which the Boolean overloads turn into False.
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
