' Links one code type of the XML schema to a class that serializes itself to text or a file and
' can be rebuilt from a string, a stream or a file. Conversion uses a single shared XmlSerializer
' that is created on demand and then reused for the life of the class. Saving turns the object
' into a string before writing the file. Loading reads the file's text and parses it through the
' string Deserialize. Each throwing operation has a Boolean counterpart that returns False and the
' caught exception instead.
Imports System.IO
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Religion.Steuer.erhebend", Namespace:="http://www.osci.de/xmeld33")>
Public Class CodeReligionSteuererhebend
    Inherits Code

    ''' <summary>
    ''' Shared serializer, Nothing until the property below first creates it.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer


    ''' <summary>
    ''' Creates the serializer on first access and caches it for all later reads.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (CodeReligionSteuererhebend._serializerXml Is Nothing) Then
                CodeReligionSteuererhebend._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeReligionSteuererhebend))
            End If
            Return CodeReligionSteuererhebend._serializerXml
        End Get
    End Property


    ''' <summary>
    ''' Renders indented XML into memory, using two spaces per level and a new line for each
    ''' attribute, and returns it as a string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sReader As System.IO.StreamReader = Nothing
        Dim sMemoryStream As System.IO.MemoryStream = Nothing
        Try
            sMemoryStream = New System.IO.MemoryStream
            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            xmlWriterSettings.Indent = True
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = True
            Dim sWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(sMemoryStream, xmlWriterSettings)
            SerializerXml.Serialize(sWriter, Me)
            ' The stream position must go back to zero before reading, because writing left it at
            ' the end.
            sMemoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            sReader = New StreamReader(sMemoryStream)
            Return sReader.ReadToEnd()
        Finally
            If Not (sReader Is Nothing) Then sReader.Dispose()
            If Not (sMemoryStream Is Nothing) Then sMemoryStream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Outputs are cleared before parsing, so a False result always comes with obj Nothing and the
    ''' exception that caused it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeReligionSteuererhebend, ByRef exception As System.Exception) As Boolean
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
    ''' Forwards to the three-argument overload and ignores the exception it reports.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeReligionSteuererhebend) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Feeds the string through a StringReader and an XmlReader into the serializer; exceptions
    ''' reach the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As CodeReligionSteuererhebend

        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return (CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeReligionSteuererhebend))
        Finally
            If Not (stringReader Is Nothing) Then stringReader.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Deserializes straight from the caller's stream without closing it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeReligionSteuererhebend
        Return CType(SerializerXml.Deserialize(s), CodeReligionSteuererhebend)
    End Function

    ''' <summary>
    ''' Wraps the overridable SaveToFile, so errors from either the base or an overriding
    ''' implementation become a False return.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' Serializing first means the file is only opened once the XML exists, so a failure
            ' cannot blank an existing file.
            Dim xmlString As String = Serialize()
            Dim xmlfile As FileInfo = New FileInfo(fileName)
            ' Replaces any existing file of that name or creates a new one.
            streamWriter = xmlfile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If Not (streamWriter Is Nothing) Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Clears obj and exception, then loads; any failure yields False with the exception set.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeReligionSteuererhebend, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeReligionSteuererhebend) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Reads the entire file as text and parses it with the string Deserialize; a nonexistent path
    ''' throws at open.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeReligionSteuererhebend
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' The file handle is given up before parsing, and the Finally block disposes both
            ' streams if reading throws.
            sr.Close()
            file.Close()
            Return Deserialize(xmlString)
        Finally
            If Not (file Is Nothing) Then file.Dispose()
            If Not (sr Is Nothing) Then sr.Dispose()
        End Try
    End Function

End Class
