' Serializes CodeGDSZinsberechnung objects to indented XML and deserializes them from strings,
' streams or files. A single XmlSerializer is created on first use and kept in a shared field for
' every call after that. SaveToFile first asks Serialize for the text and then writes it out;
' LoadFromFile reads the entire file and passes the text to Deserialize. Each operation that can
' throw has a Boolean companion that returns the exception instead.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' With XmlType, the serializer calls this class Code.GDS.Zinsberechnung in the XJustiz namespace
''' rather than using the VB class name.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.GDS.Zinsberechnung", [Namespace]:="http://www.xjustiz.de")> _
Public Class CodeGDSZinsberechnung
    Inherits Code

    ''' <summary>
    ''' Holds the one serializer shared by every instance and by the static methods.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' The serializer is built on the first access, when the field is Nothing; later accesses reuse
    ''' it.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeGDSZinsberechnung))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Buffers the XML in memory and returns it as text, indented by two spaces with each attribute
    ''' on its own line. Because it is Shadows, the reference's compile-time type decides which
    ''' Serialize runs.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Dim srOut As StreamReader = Nothing
        Dim memstr As MemoryStream = Nothing
        Try

            memstr = New MemoryStream()
            Dim xmlWriterSettings As New XmlWriterSettings()
            xmlWriterSettings.Indent = True
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = True
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memstr, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)

            ' Rewinds so that reading starts at the first written byte; without this, the returned
            ' string would be empty.
            memstr.Seek(0, SeekOrigin.Begin)
            srOut = New StreamReader(memstr)
            Return srOut.ReadToEnd()

        Finally
            ' The reader's Dispose closes the memory stream too, so the stream's own Dispose adds
            ' nothing.
            If srOut IsNot Nothing Then srOut.Dispose()
            If memstr IsNot Nothing Then memstr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Both ByRef results start as Nothing. If parsing throws, the exception is stored, obj stays
    ''' Nothing, and the result is False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSZinsberechnung, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSZinsberechnung.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reports only success or failure; the exception from the three-argument form is dropped.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSZinsberechnung) As Boolean
        Dim ex As Exception = Nothing
        Return CodeGDSZinsberechnung.Deserialize(input, obj, ex)
    End Function

    ''' <summary>
    ''' Does not catch anything: a Nothing input or XML the serializer rejects both throw to the
    ''' caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As CodeGDSZinsberechnung
        Dim ssr As StringReader = Nothing
        Try
            ssr = New StringReader(input)
            Return DirectCast(CodeGDSZinsberechnung.SerializerXml.Deserialize(XmlReader.Create(ssr)), CodeGDSZinsberechnung)
        Finally
            If ssr IsNot Nothing Then ssr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Reads the XML straight from the given stream and leaves it open; the caller still owns it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As CodeGDSZinsberechnung
        Return DirectCast(CodeGDSZinsberechnung.SerializerXml.Deserialize(s), CodeGDSZinsberechnung)
    End Function

    ''' <summary>
    ''' Reports any failure of the throwing SaveToFile as False and passes the exception out.
    ''' </summary>
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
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
    ''' Serialization runs before the file is opened, so a serialization error never empties an
    ''' existing file. CreateText truncates or creates the file, and WriteLine ends it with a line
    ''' break.
    ''' </summary>
    Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim sXml As String = Serialize()
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText()
            sw.WriteLine(sXml)
            sw.Close()
        Finally
            If sw IsNot Nothing Then sw.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' obj is reset before the call, so after a failure it holds Nothing instead of a stale object.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSZinsberechnung, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSZinsberechnung.LoadFromFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSZinsberechnung) As Boolean
        Dim ex As Exception = Nothing
        Return CodeGDSZinsberechnung.LoadFromFile(fileName, obj, ex)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSZinsberechnung
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' The path must point to an existing file; FileMode.Open throws otherwise.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim sXml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' After the whole file is read into a string, it is parsed by the same code as
            ' Deserialize(String).
            Return CodeGDSZinsberechnung.Deserialize(sXml)
        Finally
            If fs IsNot Nothing Then fs.Dispose()
            If sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function

End Class
