' Converts Code.Nachrichtentyp instances to and from XML: indented text out, a string, stream or
' file in, and a helper that writes the text to disk. Every path goes through a single
' XmlSerializer, which the class builds on first use and keeps in a shared field. The Boolean
' overloads wrap the throwing ones and hand the exception back instead of raising it. Option
' Strict Off allows implicit narrowing and late binding throughout the file.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

#Region "CodeNachrichtentyp"

<Serializable(), _
 CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 ComponentModel.DesignerCategoryAttribute("code"), _
 XmlType([TypeName]:="Code.Nachrichtentyp", [Namespace]:="http://www.osci.de/xinneres/nachrichtentypen/6")>
Public Class CodeNachrichtentyp

    Inherits Code

    ''' <summary>
    ''' Because it is declared Overloads and not Overrides, this hides rather than overrides a
    ''' same-signature Serialize inherited from Code, if Code declares one. Output is indented by
    ''' two spaces, with each attribute on its own line.
    ''' </summary>
    Public Overloads Overridable Function Serialize() As String

        'serialisiert die aktuelle Instanz in exakt das XML Format, wie es von der .NET Laufzeitumgebung benötigt wird
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try

            ms = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            ' Create is a shared member, so VB does not evaluate the qualifying expression; the
            ' still-Nothing variable causes no error here.
            Dim writer As XmlWriter = writer.Create(ms, settings)

            CodeNachrichtentyp.SerializerXml.Serialize(writer, Me)

            ' Rewinds to the first byte written, because after serialization the stream position
            ' sits at the end and the reader would return nothing.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)

            'reads the stream to end place, which is exactly the xml
            Return sr.ReadToEnd()
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Both ByRef outputs are cleared first, so on a False result obj is Nothing and exception
    ''' holds the cause; this overload never throws.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeNachrichtentyp, ByRef exception As Exception) As Boolean

        exception = Nothing
        obj = Nothing

        Try
            obj = CodeNachrichtentyp.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Same as the three-argument form, but the exception is discarded and only the True/False
    ''' result remains.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeNachrichtentyp) As Boolean

        Dim exception As Exception = Nothing

        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As CodeNachrichtentyp

        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' XmlSerializer raises InvalidOperationException for malformed XML or for a root it
            ' cannot map to this type; the exception propagates to the caller.
            Return DirectCast(CodeNachrichtentyp.SerializerXml.Deserialize(XmlReader.Create(sr)), CodeNachrichtentyp)

        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an CodeNachrichtentyp object
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeNachrichtentyp
        ' Reads from the stream's current position and does not close it, so the caller keeps
        ' ownership and must dispose it.
        Return DirectCast(CodeNachrichtentyp.SerializerXml.Deserialize(s), CodeNachrichtentyp)
    End Function

    Public Overloads Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean

        exception = Nothing

        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try

    End Function

    ''' <summary>
    ''' FileInfo.CreateText creates the file or overwrites an existing one and writes UTF-8.
    ''' WriteLine adds a line break after the XML text.
    ''' </summary>
    Public Overloads Overridable Sub SaveToFile(ByVal fileName As String)

        Dim sw As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()

            Dim info As System.IO.FileInfo = New System.IO.FileInfo(fileName)

            sw = info.CreateText()
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try

    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeNachrichtentyp, ByRef exception As Exception) As Boolean

        exception = Nothing
        obj = Nothing
        Try
            obj = CodeNachrichtentyp.LoadFromFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try

    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeNachrichtentyp) As Boolean
        Dim exception As Exception = Nothing
        Return CodeNachrichtentyp.LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeNachrichtentyp
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open needs an existing file; a missing path raises FileNotFoundException
            ' before anything is parsed.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd()
            ' Both streams are closed before parsing, so the file handle is released before
            ' deserialization runs. The Finally block disposes them again for the case where
            ' reading throws.
            sr.Close()
            fs.Close()

            Return CodeNachrichtentyp.Deserialize(xmlString)
        Finally
            If fs IsNot Nothing Then
                fs.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Builds the serializer on first access and caches it, because constructing an XmlSerializer
    ''' is expensive. There is no locking, so concurrent first calls may each create one before the
    ''' field is set.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If CodeNachrichtentyp._serializerXml Is Nothing Then
                CodeNachrichtentyp._serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeNachrichtentyp))
            End If
            Return CodeNachrichtentyp._serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer
End Class

#End Region
