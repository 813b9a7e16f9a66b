' Turns CodeGDSWaehrungTyp3 objects into XML text and reads them back from strings, streams or
' files. The class keeps one XmlSerializer in a shared field and builds it only on first use. The
' file methods are thin layers over the string ones: saving writes what Serialize returns, and
' loading reads the file whole before deserializing. The Boolean overloads call the throwing
' versions, catch any exception, and pass it back to the caller.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Tells the serializer to use the schema type name Code.GDS.Waehrung.Typ3 in the XJustiz namespace
''' for this class instead of the VB class name.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.GDS.Waehrung.Typ3", [Namespace]:="http://www.xjustiz.de")> _
Public Class CodeGDSWaehrungTyp3
    Inherits Code

    ''' <summary>
    ''' Shared cache for the serializer, so it is built only once for all instances and static
    ''' calls.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' Lazy getter: creates the serializer when the field is Nothing, and returns the stored one
    ''' after that.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeGDSWaehrungTyp3))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Writes this object as XML into memory and returns it as a string. Each nesting level adds
    ''' two spaces, and every attribute starts a new line. As a Shadows member, it is selected by
    ''' the declared type of the reference.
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

            ' After writing, the position is at the end of the buffer; seeking to zero is what
            ' lets ReadToEnd return the XML.
            memstr.Seek(0, SeekOrigin.Begin)
            srOut = New StreamReader(memstr)
            Return srOut.ReadToEnd()

        Finally
            ' The reader closes the memory stream when it is disposed, so the stream's later
            ' Dispose changes nothing.
            If srOut IsNot Nothing Then srOut.Dispose()
            If memstr IsNot Nothing Then memstr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Starts with obj and exception set to Nothing. A parse error is caught and stored in
    ''' exception, and the function returns False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSWaehrungTyp3, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSWaehrungTyp3.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Delegates to the three-argument overload and throws away the exception it reports.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSWaehrungTyp3) As Boolean
        Dim ex As Exception = Nothing
        Return CodeGDSWaehrungTyp3.Deserialize(input, obj, ex)
    End Function

    ''' <summary>
    ''' Throws, uncaught, when input is Nothing or when the XML does not deserialize into this type.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As CodeGDSWaehrungTyp3
        Dim ssr As StringReader = Nothing
        Try
            ssr = New StringReader(input)
            Return DirectCast(CodeGDSWaehrungTyp3.SerializerXml.Deserialize(XmlReader.Create(ssr)), CodeGDSWaehrungTyp3)
        Finally
            If ssr IsNot Nothing Then ssr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Uses the caller's stream directly and does not dispose it, so closing the stream stays with
    ''' the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As CodeGDSWaehrungTyp3
        Return DirectCast(CodeGDSWaehrungTyp3.SerializerXml.Deserialize(s), CodeGDSWaehrungTyp3)
    End Function

    ''' <summary>
    ''' Catches whatever the throwing SaveToFile raises and returns False with that exception.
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
    ''' The XML text is built first, so an existing file is only overwritten once serialization has
    ''' succeeded. CreateText creates or truncates the file, and WriteLine adds a trailing newline.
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
    ''' Runs the throwing loader; obj is cleared first, so a failed load leaves it Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSWaehrungTyp3, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSWaehrungTyp3.LoadFromFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSWaehrungTyp3) As Boolean
        Dim ex As Exception = Nothing
        Return CodeGDSWaehrungTyp3.LoadFromFile(fileName, obj, ex)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSWaehrungTyp3
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open throws if the path does not exist, and this overload lets the
            ' exception through to the caller.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim sXml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' The file content is read into memory in one piece, then parsed by
            ' Deserialize(String).
            Return CodeGDSWaehrungTyp3.Deserialize(sXml)
        Finally
            If fs IsNot Nothing Then fs.Dispose()
            If sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function

End Class
