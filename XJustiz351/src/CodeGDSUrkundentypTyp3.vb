' Converts a CodeGDSUrkundentypTyp3 object to indented XML text and back, and moves that text to
' and from disk. Every conversion uses one XmlSerializer, which is built on first use and then
' kept in a shared field. Saving calls Serialize and writes the resulting string to a file.
' Loading reads the whole file into a string and passes it to the string Deserialize overload. The
' Boolean overloads wrap the throwing ones and report any failure through ByRef arguments instead
' of throwing.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' XmlType binds the class to the schema type name Code.GDS.Urkundentyp.Typ3 in the XJustiz
''' namespace, so the serializer uses that name rather than the VB class name.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.GDS.Urkundentyp.Typ3", [Namespace]:="http://www.xjustiz.de")> _
Public Class CodeGDSUrkundentypTyp3
    Inherits Code

    ''' <summary>
    ''' Cached serializer shared by all instances and by the static methods, so building it costs
    ''' only once for the class.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' Creates the serializer on the first read and returns the cached one after that; all
    ''' serialize and load paths go through this property, not the field.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeGDSUrkundentypTyp3))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Indentation is two spaces and each attribute goes on its own line, so an element with two
    ''' attributes spans three lines. Because the function is Shadows, the declared type of the
    ''' reference decides which version runs.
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

            ' Rewinds to the first byte the writer produced; without this, ReadToEnd would start
            ' at the end and return an empty string.
            memstr.Seek(0, SeekOrigin.Begin)
            srOut = New StreamReader(memstr)
            Return srOut.ReadToEnd()

        Finally
            ' Disposing the reader also closes the memory stream it wraps, so the stream's own
            ' Dispose adds nothing more.
            If srOut IsNot Nothing Then srOut.Dispose()
            If memstr IsNot Nothing Then memstr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Both ByRef outputs are cleared first. On failure the function returns False, obj stays
    ''' Nothing and exception holds what the parser threw; on success exception stays Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSUrkundentypTyp3, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSUrkundentypTyp3.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Discards the exception and leaves the caller only the Boolean result and obj.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSUrkundentypTyp3) As Boolean
        Dim ex As Exception = Nothing
        Return CodeGDSUrkundentypTyp3.Deserialize(input, obj, ex)
    End Function

    ''' <summary>
    ''' Nothing as input makes the StringReader constructor throw. Malformed or unexpected XML makes
    ''' the serializer throw. This overload catches none of these errors.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As CodeGDSUrkundentypTyp3
        Dim ssr As StringReader = Nothing
        Try
            ssr = New StringReader(input)
            Return DirectCast(CodeGDSUrkundentypTyp3.SerializerXml.Deserialize(XmlReader.Create(ssr)), CodeGDSUrkundentypTyp3)
        Finally
            If ssr IsNot Nothing Then ssr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Parses straight from the caller's stream without building a string first; the stream is not
    ''' disposed, so the caller still owns it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As CodeGDSUrkundentypTyp3
        Return DirectCast(CodeGDSUrkundentypTyp3.SerializerXml.Deserialize(s), CodeGDSUrkundentypTyp3)
    End Function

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
    ''' Serializes before touching the file, so a serialization error leaves the disk unchanged.
    ''' CreateText creates the file or truncates an existing one, and WriteLine adds a line break
    ''' after the XML.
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
    ''' Calls the throwing overload; obj is reset first, so a failed load never leaves an older
    ''' object in the caller's variable.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSUrkundentypTyp3, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSUrkundentypTyp3.LoadFromFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSUrkundentypTyp3) As Boolean
        Dim ex As Exception = Nothing
        Return CodeGDSUrkundentypTyp3.LoadFromFile(fileName, obj, ex)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSUrkundentypTyp3
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open needs an existing file; a missing path throws FileNotFoundException,
            ' which the Boolean overloads turn into False.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim sXml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' The file is read fully into memory, so the text is parsed by the same code as
            ' Deserialize(String).
            Return CodeGDSUrkundentypTyp3.Deserialize(sXml)
        Finally
            If fs IsNot Nothing Then fs.Dispose()
            If sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function

End Class
