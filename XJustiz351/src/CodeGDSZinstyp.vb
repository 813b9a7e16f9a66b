' Moves CodeGDSZinstyp objects between object form, indented XML text and files. All conversion
' goes through one XmlSerializer, which is created the first time it is needed and kept in a
' shared field. Saving writes the output of Serialize to disk, and loading reads the file into a
' string and deserializes that string. For each operation that throws, a Boolean overload catches
' the exception and returns it through a ByRef parameter.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Maps the class to the schema type Code.GDS.Zinstyp in the XJustiz namespace, which is the name
''' the serializer uses for it.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.GDS.Zinstyp", [Namespace]:="http://www.xjustiz.de")> _
Public Class CodeGDSZinstyp
    Inherits Code

    ''' <summary>
    ''' Stores the serializer once it is built; every caller in the class reuses this one object.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' Creates the serializer only while the field is Nothing and returns the cached instance from
    ''' then on.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeGDSZinstyp))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Writes this object into a memory buffer as XML indented by two spaces, with attributes on
    ''' separate lines, then returns the text. Because it is Shadows, the declared type of the
    ''' reference picks the version that runs.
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

            ' Puts the position back at zero so ReadToEnd sees the whole document instead of an
            ' empty remainder.
            memstr.Seek(0, SeekOrigin.Begin)
            srOut = New StreamReader(memstr)
            Return srOut.ReadToEnd()

        Finally
            ' Disposing the reader closes the memory stream as well, so disposing the stream again
            ' has no effect.
            If srOut IsNot Nothing Then srOut.Dispose()
            If memstr IsNot Nothing Then memstr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Sets both outputs to Nothing first; a parse error then gives False, obj Nothing, and the
    ''' caught exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSZinstyp, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSZinstyp.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Wraps the three-argument form and keeps only the Boolean result and obj.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSZinstyp) As Boolean
        Dim ex As Exception = Nothing
        Return CodeGDSZinstyp.Deserialize(input, obj, ex)
    End Function

    ''' <summary>
    ''' A Nothing input or XML that does not fit this type throws straight to the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As CodeGDSZinstyp
        Dim ssr As StringReader = Nothing
        Try
            ssr = New StringReader(input)
            Return DirectCast(CodeGDSZinstyp.SerializerXml.Deserialize(XmlReader.Create(ssr)), CodeGDSZinstyp)
        Finally
            If ssr IsNot Nothing Then ssr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Parses from the supplied stream and does not dispose it; the caller keeps responsibility for
    ''' closing it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As CodeGDSZinstyp
        Return DirectCast(CodeGDSZinstyp.SerializerXml.Deserialize(s), CodeGDSZinstyp)
    End Function

    ''' <summary>
    ''' Catches any exception from the throwing SaveToFile and returns it through the ByRef argument
    ''' with False.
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
    ''' The XML is built first, so a serialization error happens before the file is created or
    ''' truncated. WriteLine puts a newline after the document.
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
    ''' obj is cleared before loading, so a failed attempt never leaves an older object in it.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSZinstyp, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSZinstyp.LoadFromFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSZinstyp) As Boolean
        Dim ex As Exception = Nothing
        Return CodeGDSZinstyp.LoadFromFile(fileName, obj, ex)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSZinstyp
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' A missing file makes FileMode.Open throw; this overload passes the exception on to
            ' the caller.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim sXml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' The file is read completely into a string, then parsed by the same code as
            ' Deserialize(String).
            Return CodeGDSZinstyp.Deserialize(sXml)
        Finally
            If fs IsNot Nothing Then fs.Dispose()
            If sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function

End Class
