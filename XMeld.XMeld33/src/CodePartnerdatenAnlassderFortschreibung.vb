' Maps one code type of the XML schema to a class that can turn itself into XML text or a file and
' be rebuilt from either. A single XmlSerializer is built on first use, kept in a shared field,
' and used for every read and write in the class. Saving runs through Serialize to a string and
' then to a file. Loading reads the whole file into a string and passes it to the string
' Deserialize. The Boolean overloads wrap the throwing ones, so a failure comes back as False plus
' the caught exception.
Imports System.IO
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Partnerdaten.Anlass.der.Fortschreibung", Namespace:="http://www.osci.de/xmeld33")>
Public Class CodePartnerdatenAnlassderFortschreibung
    Inherits Code

    ''' <summary>
    ''' Serializer shared by all instances; it stays Nothing until SerializerXml is first read.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer


    ''' <summary>
    ''' Builds the serializer on the first call and returns that same instance afterwards, so the
    ''' type mapping is done once per class.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (CodePartnerdatenAnlassderFortschreibung._serializerXml Is Nothing) Then
                CodePartnerdatenAnlassderFortschreibung._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodePartnerdatenAnlassderFortschreibung))
            End If
            Return CodePartnerdatenAnlassderFortschreibung._serializerXml
        End Get
    End Property


    ''' <summary>
    ''' Writes the object as indented XML into memory and returns the text; each attribute goes on
    ''' its own line, indented by two spaces.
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
            ' After writing, the position sits at the end of the stream; without rewinding,
            ' ReadToEnd would return an empty string.
            sMemoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            sReader = New StreamReader(sMemoryStream)
            Return sReader.ReadToEnd()
        Finally
            If Not (sReader Is Nothing) Then sReader.Dispose()
            If Not (sMemoryStream Is Nothing) Then sMemoryStream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Clears both outputs before trying, so after a failure obj is Nothing and exception holds the
    ''' cause; for example, malformed input makes the inner Deserialize throw and this returns
    ''' False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodePartnerdatenAnlassderFortschreibung, ByRef exception As System.Exception) As Boolean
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
    ''' Behaves like the three-argument form but discards the exception, leaving only True or False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodePartnerdatenAnlassderFortschreibung) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Parses XML text through a StringReader; a Nothing input makes the StringReader constructor
    ''' throw.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As CodePartnerdatenAnlassderFortschreibung

        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return (CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodePartnerdatenAnlassderFortschreibung))
        Finally
            If Not (stringReader Is Nothing) Then stringReader.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Reads from the caller's stream at its current position and does not close it, so the caller
    ''' keeps ownership.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodePartnerdatenAnlassderFortschreibung
        Return CType(SerializerXml.Deserialize(s), CodePartnerdatenAnlassderFortschreibung)
    End Function

    ''' <summary>
    ''' Returns False with the caught exception instead of throwing; it calls the overridable
    ''' SaveToFile, so an override in a derived class is what runs.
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
            ' Serializing before the file is opened means a serialization error leaves any
            ' existing file untouched.
            Dim xmlString As String = Serialize()
            Dim xmlfile As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one.
            streamWriter = xmlfile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If Not (streamWriter Is Nothing) Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same pattern as the Boolean Deserialize: outputs are cleared first and failures
    ''' come back through the return value.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodePartnerdatenAnlassderFortschreibung, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodePartnerdatenAnlassderFortschreibung) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Reads the whole file into memory, then parses it with the string Deserialize; FileMode.Open
    ''' makes a missing file throw.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodePartnerdatenAnlassderFortschreibung
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' Both streams are closed before parsing, so the file is released while the XML is
            ' processed.
            sr.Close()
            file.Close()
            Return Deserialize(xmlString)
        Finally
            If Not (file Is Nothing) Then file.Dispose()
            If Not (sr Is Nothing) Then sr.Dispose()
        End Try
    End Function

End Class
