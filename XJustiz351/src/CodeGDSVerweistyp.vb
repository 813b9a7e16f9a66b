' Reads and writes CodeGDSVerweistyp objects as XML, either in memory or through files. One
' XmlSerializer is created the first time it is needed and reused by every method after that. To
' save, the object is serialized to a string and that string is written to the file; to load, the
' file is read whole and the text is deserialized. Each throwing operation also has a Boolean form
' that returns the failure through ByRef arguments.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Maps the class to the XML schema type Code.GDS.Verweistyp in the XJustiz namespace, so the
''' serializer uses that name, not the VB class name.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.GDS.Verweistyp", [Namespace]:="http://www.xjustiz.de")> _
Public Class CodeGDSVerweistyp
    Inherits Code

    ''' <summary>
    ''' Backing field for the lazily created serializer; one instance serves the whole class.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' On the first call the field is still Nothing, so the serializer is created here; later calls
    ''' return the stored object.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeGDSVerweistyp))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Produces XML indented with two spaces, with every attribute on a separate line. Shadows
    ''' means the method is chosen by the reference's declared type, not by the object's runtime
    ''' type.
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

            ' Moves back to the beginning of the buffer after writing; otherwise the reader would
            ' find nothing left to read.
            memstr.Seek(0, SeekOrigin.Begin)
            srOut = New StreamReader(memstr)
            Return srOut.ReadToEnd()

        Finally
            ' Disposing the reader closes the wrapped stream, so the stream's own Dispose is left
            ' with nothing to do.
            If srOut IsNot Nothing Then srOut.Dispose()
            If memstr IsNot Nothing Then memstr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Returns False with the caught exception when parsing fails; both outputs start as Nothing,
    ''' so on failure obj stays Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSVerweistyp, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSVerweistyp.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Convenience form that reports only success or failure and drops the exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSVerweistyp) As Boolean
        Dim ex As Exception = Nothing
        Return CodeGDSVerweistyp.Deserialize(input, obj, ex)
    End Function

    ''' <summary>
    ''' A Nothing input makes the StringReader constructor throw, and XML that the serializer cannot
    ''' map also throws; neither is caught here.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As CodeGDSVerweistyp
        Dim ssr As StringReader = Nothing
        Try
            ssr = New StringReader(input)
            Return DirectCast(CodeGDSVerweistyp.SerializerXml.Deserialize(XmlReader.Create(ssr)), CodeGDSVerweistyp)
        Finally
            If ssr IsNot Nothing Then ssr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Parses from the supplied stream without reading it into a string; the stream stays open and
    ''' the caller must dispose it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As CodeGDSVerweistyp
        Return DirectCast(CodeGDSVerweistyp.SerializerXml.Deserialize(s), CodeGDSVerweistyp)
    End Function

    ''' <summary>
    ''' Turns any exception from the throwing SaveToFile into a False result plus the exception.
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
    ''' XML is produced before the file is created, so a serialization failure never truncates an
    ''' existing file. CreateText replaces the old content, and WriteLine appends a line break.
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
    ''' Clears obj before the attempt, so a caller that ignores the result sees Nothing after a
    ''' failed load.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSVerweistyp, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSVerweistyp.LoadFromFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSVerweistyp) As Boolean
        Dim ex As Exception = Nothing
        Return CodeGDSVerweistyp.LoadFromFile(fileName, obj, ex)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSVerweistyp
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' The file must already exist; FileMode.Open throws otherwise, and only the Boolean
            ' overloads catch that.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim sXml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' The file is read fully into a string, then parsed by the same code as
            ' Deserialize(String).
            Return CodeGDSVerweistyp.Deserialize(sXml)
        Finally
            If fs IsNot Nothing Then fs.Dispose()
            If sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function

End Class
