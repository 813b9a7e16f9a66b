' Serializes a CodeGDSVAGFehlerTyp3 object to pretty-printed XML and parses it back, from a
' string, a stream or a file. A single XmlSerializer, created lazily and stored in a shared field,
' does all the work. SaveToFile calls Serialize and writes its text to disk. LoadFromFile reads
' the file into a string and passes it to Deserialize. The overloads that return Boolean catch any
' exception from these paths and hand it back through a ByRef parameter.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' The XmlType attribute makes the serializer name this class Code.GDS.VAG.Fehler.Typ3 in the
''' XJustiz namespace instead of using the VB class name.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.GDS.VAG.Fehler.Typ3", [Namespace]:="http://www.xjustiz.de")> _
Public Class CodeGDSVAGFehlerTyp3
    Inherits Code

    ''' <summary>
    ''' Holds the serializer after its first creation; instances and static loaders all share this
    ''' one object.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                ' Built only when the field is still Nothing; every later access returns the same
                ' serializer.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeGDSVAGFehlerTyp3))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Writes this object into a memory buffer and returns it as text. Elements are indented by two
    ''' spaces and attributes are placed one per line. The function is Shadows, so the compile-time
    ''' type of the reference picks which version runs.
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

            ' The writer leaves the position at the end of the buffer; seeking to zero lets
            ' ReadToEnd return everything that was written.
            memstr.Seek(0, SeekOrigin.Begin)
            srOut = New StreamReader(memstr)
            Return srOut.ReadToEnd()

        Finally
            ' The reader closes the stream it wraps when it is disposed, so disposing the stream a
            ' second time has no effect.
            If srOut IsNot Nothing Then srOut.Dispose()
            If memstr IsNot Nothing Then memstr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Resets obj and exception before trying. Any exception from parsing is caught and stored, obj
    ''' stays Nothing, and the result is False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSVAGFehlerTyp3, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSVAGFehlerTyp3.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as the three-argument form, but any exception is dropped.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSVAGFehlerTyp3) As Boolean
        Dim ex As Exception = Nothing
        Return CodeGDSVAGFehlerTyp3.Deserialize(input, obj, ex)
    End Function

    ''' <summary>
    ''' Throws if input is Nothing, because the StringReader needs a string, or if the XML does not
    ''' match what the serializer expects.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As CodeGDSVAGFehlerTyp3
        Dim ssr As StringReader = Nothing
        Try
            ssr = New StringReader(input)
            Return DirectCast(CodeGDSVAGFehlerTyp3.SerializerXml.Deserialize(XmlReader.Create(ssr)), CodeGDSVAGFehlerTyp3)
        Finally
            If ssr IsNot Nothing Then ssr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Reads from the given stream as it is; this method does not close it, so disposing it remains
    ''' the caller's job.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As CodeGDSVAGFehlerTyp3
        Return DirectCast(CodeGDSVAGFehlerTyp3.SerializerXml.Deserialize(s), CodeGDSVAGFehlerTyp3)
    End Function

    ''' <summary>
    ''' Wraps the throwing SaveToFile and reports failure as False plus the caught exception.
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
    ''' Serialize runs before the file is opened, so a serialization error leaves the file
    ''' untouched. CreateText overwrites any existing content, and WriteLine ends the file with a
    ''' newline.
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
    ''' obj is set to Nothing before loading, so after a failed call it never keeps an earlier
    ''' value.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSVAGFehlerTyp3, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSVAGFehlerTyp3.LoadFromFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSVAGFehlerTyp3) As Boolean
        Dim ex As Exception = Nothing
        Return CodeGDSVAGFehlerTyp3.LoadFromFile(fileName, obj, ex)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSVAGFehlerTyp3
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Opening read-only with FileMode.Open throws if the file does not exist; the Boolean
            ' overloads catch this.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim sXml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' Parsing goes through Deserialize(String), so files and strings follow one path.
            Return CodeGDSVAGFehlerTyp3.Deserialize(sXml)
        Finally
            If fs IsNot Nothing Then fs.Dispose()
            If sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function

End Class
