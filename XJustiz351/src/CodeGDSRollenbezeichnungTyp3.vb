' Serializes CodeGDSRollenbezeichnungTyp3, a Code subclass mapped by its XmlType attribute to the
' XML type Code.GDS.Rollenbezeichnung.Typ3, to and from text, streams and files. One shared
' XmlSerializer, created on first use, backs every operation. On output, SaveToFile calls
' Serialize and writes the result. On input, LoadFromFile reads the text and passes it to
' Deserialize. Boolean overloads catch any exception and return it through a ByRef parameter
' instead of throwing.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", TypeName:="Code.GDS.Rollenbezeichnung.Typ3")>
Public Class CodeGDSRollenbezeichnungTyp3
    Inherits Code

    ''' <summary>
    ''' Serializer cache shared across all instances and static calls of this class; Nothing until
    ''' the property is first read.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Lazily creates the serializer on the first request so the mapping for this type is
            ' built once.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeGDSRollenbezeichnungTyp3))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Shadows replaces the Code member by name only for calls through this class's type; a
    ''' Code-typed reference still reaches the base version. This one returns the XML as indented
    ''' text.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Dim s As String = Nothing
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try
            stream = New MemoryStream()
            Dim setting As New XmlWriterSettings
            ' Indents by two spaces and puts each attribute on its own line; only formatting
            ' depends on this.
            setting.Indent = True
            setting.IndentChars = "  "
            setting.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(stream, setting)
            SerializerXml.Serialize(writer, Me)
            ' The serializer leaves the stream positioned at its end, so it is rewound; otherwise
            ' ReadToEnd would return an empty string.
            stream.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(stream)
            s = reader.ReadToEnd()
        Finally
            ' Both objects are disposed whether or not serialization succeeds, and an exception
            ' continues to the caller.
            If (Not reader Is Nothing) Then reader.Dispose()
            If (Not stream Is Nothing) Then stream.Dispose()
        End Try
        Return s
    End Function

    ''' <summary>
    ''' Starts by clearing both ByRef outputs, so a failed parse, for example of malformed XML or
    ''' Nothing, returns False with obj Nothing and the exception filled in.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSRollenbezeichnungTyp3, ByRef exception As Exception) As Boolean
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

    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSRollenbezeichnungTyp3) As Boolean
        ' The literal Nothing given for the ByRef exception binds to a temporary, so the caught
        ' exception is thrown away and only the Boolean remains.
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' The document root must fit this class's type mapping; otherwise the serializer raises
    ''' InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As CodeGDSRollenbezeichnungTyp3
        Dim reader As StringReader = Nothing
        Try
            reader = New StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(reader)), CodeGDSRollenbezeichnungTyp3)
        Finally
            If (Not reader Is Nothing) Then reader.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserializes from the current stream position; the caller keeps ownership of the stream and
    ''' must dispose it.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As CodeGDSRollenbezeichnungTyp3
        Return DirectCast(SerializerXml.Deserialize(s), CodeGDSRollenbezeichnungTyp3)
    End Function

    ''' <summary>
    ''' Catches any error from serialization or file output and returns False with the exception.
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
            ' Serializing first means a failure there never touches the target file.
            Dim s As String = Serialize()

            Dim file As New FileInfo(fileName)
            ' Creates the file, or overwrites it if it exists, with a UTF-8 writer.
            writer = file.CreateText()
            writer.WriteLine(s)
            writer.Close()
        Finally
            ' Disposes the writer if an exception interrupts the write before Close.
            If (Not writer Is Nothing) Then writer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Yields False, obj Nothing and the exception for a missing file, a read error or invalid XML.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSRollenbezeichnungTyp3, ByRef exception As Exception) As Boolean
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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSRollenbezeichnungTyp3) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As CodeGDSRollenbezeichnungTyp3
        Dim file As FileStream = Nothing
        Dim reader As StreamReader = Nothing
        Try
            ' FileMode.Open demands an existing file; otherwise FileNotFoundException is thrown.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            reader = New StreamReader(file)
            ' Loads the complete text and closes the handles before parsing, so the file is not
            ' locked during deserialization.
            Dim s As String = reader.ReadToEnd()
            reader.Close()
            file.Close()

            Return Deserialize(s)
        Finally
            If (Not file Is Nothing) Then file.Dispose()
            If (Not reader Is Nothing) Then reader.Dispose()
        End Try
    End Function

End Class
