' Reads and writes CodeGDSRechtsformTyp3, a Code subclass bound by its XmlType attribute to the
' XML type Code.GDS.Rechtsform.Typ3. It handles strings, streams and files. All conversions go
' through a lazily built XmlSerializer held in a shared field. SaveToFile depends on Serialize,
' and LoadFromFile reads the file text and then parses it with Deserialize. The Boolean overloads
' return success and pass back the caught exception instead of throwing.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", TypeName:="Code.GDS.Rechtsform.Typ3")>
Public Class CodeGDSRechtsformTyp3
    Inherits Code

    ''' <summary>
    ''' One serializer serves all instances and every static method of this class; it is Nothing
    ''' until first requested.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Creates the serializer only on the first call; later calls get the cached one.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeGDSRechtsformTyp3))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Because of Shadows, callers holding this object as Code get the base Serialize, not this
    ''' one. This one produces indented XML as a string.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Dim s As String = Nothing
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try
            stream = New MemoryStream()
            Dim setting As New XmlWriterSettings
            ' These settings set indentation and put attributes on separate lines; they do not
            ' change what data is written.
            setting.Indent = True
            setting.IndentChars = "  "
            setting.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(stream, setting)
            SerializerXml.Serialize(writer, Me)
            ' Moves back to position 0 so the reader sees the XML just written; if this were left
            ' out, the result would be an empty string.
            stream.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(stream)
            s = reader.ReadToEnd()
        Finally
            ' Cleanup runs on failure too; any serialization exception propagates after disposal.
            If (Not reader Is Nothing) Then reader.Dispose()
            If (Not stream Is Nothing) Then stream.Dispose()
        End Try
        Return s
    End Function

    ''' <summary>
    ''' obj and exception are cleared before the attempt, so on a parse error or a Nothing input the
    ''' caller gets False, obj Nothing and the caught exception.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSRechtsformTyp3, ByRef exception As Exception) As Boolean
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

    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSRechtsformTyp3) As Boolean
        ' The Nothing literal passed ByRef goes into a temporary, so the exception is lost and
        ' only True or False comes back.
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Expects a complete XML document whose root matches this type; a mismatch makes the
    ''' serializer throw InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As CodeGDSRechtsformTyp3
        Dim reader As StringReader = Nothing
        Try
            reader = New StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(reader)), CodeGDSRechtsformTyp3)
        Finally
            If (Not reader Is Nothing) Then reader.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Starts reading wherever the stream is positioned and does not close it; disposal stays with
    ''' the caller.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As CodeGDSRechtsformTyp3
        Return DirectCast(SerializerXml.Deserialize(s), CodeGDSRechtsformTyp3)
    End Function

    ''' <summary>
    ''' Turns any failure, whether serializing or writing, into False plus the exception.
    ''' </summary>
    Public Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Shadows Sub SaveToFile(fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            ' The XML is produced first, so if serialization throws, no file is created or
            ' truncated.
            Dim s As String = Serialize()

            Dim file As New FileInfo(fileName)
            ' Opens the file for UTF-8 text, creating it or replacing its contents.
            writer = file.CreateText()
            writer.WriteLine(s)
            writer.Close()
        Finally
            ' Ensures the writer is disposed when writing fails before Close.
            If (Not writer Is Nothing) Then writer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Returns False with obj Nothing and the exception when the file is absent, unreadable or not
    ''' valid XML.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSRechtsformTyp3, ByRef exception As Exception) As Boolean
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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSRechtsformTyp3) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As CodeGDSRechtsformTyp3
        Dim file As FileStream = Nothing
        Dim reader As StreamReader = Nothing
        Try
            ' Opening with FileMode.Open fails with FileNotFoundException if no file exists at the
            ' path.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            reader = New StreamReader(file)
            Dim s As String = reader.ReadToEnd()
            reader.Close()
            file.Close()

            ' Parsing happens after both handles are closed, so the file is free while the XML is
            ' deserialized.
            Return Deserialize(s)
        Finally
            If (Not file Is Nothing) Then file.Dispose()
            If (Not reader Is Nothing) Then reader.Dispose()
        End Try
    End Function

End Class
