' Converts a CodeGDSGerichteTyp3 value to and from XML text, streams and files. Its XmlType
' attribute maps it to the XML type Code.GDS.Gerichte.Typ3. Every path uses one XmlSerializer that
' is cached in a shared field. Writing runs Serialize and then SaveToFile, and reading runs
' LoadFromFile into the string overload of Deserialize. The Boolean overloads wrap the throwing
' ones, catch any exception and hand it back through a ByRef argument.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", TypeName:="Code.GDS.Gerichte.Typ3")>
Public Class CodeGDSGerichteTyp3
    Inherits Code

    ''' <summary>
    ''' Holds a single serializer shared by all instances and static methods of this class. It stays
    ''' Nothing until SerializerXml is first read.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Builds the serializer on first access only, so the type mapping is created once and
            ' later calls reuse it.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeGDSGerichteTyp3))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Shadows hides the Code member of the same name, so a call made through a Code-typed
    ''' reference runs the base version instead. This one returns indented XML text.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Dim s As String = Nothing
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try
            stream = New MemoryStream()
            Dim setting As New XmlWriterSettings
            ' Two-space indentation with each attribute on its own line affects only the layout of
            ' the text, not its content.
            setting.Indent = True
            setting.IndentChars = "  "
            setting.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(stream, setting)
            SerializerXml.Serialize(writer, Me)
            ' Rewinds the memory stream after the serializer has written to it; without this,
            ' ReadToEnd would start at the end and return an empty string.
            stream.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(stream)
            s = reader.ReadToEnd()
        Finally
            ' Runs even when serialization throws; the reader and stream are released and the
            ' exception still reaches the caller.
            If (Not reader Is Nothing) Then reader.Dispose()
            If (Not stream Is Nothing) Then stream.Dispose()
        End Try
        Return s
    End Function

    ''' <summary>
    ''' Resets obj and exception to Nothing first, so a failure such as malformed XML or a Nothing
    ''' input yields False, obj Nothing and the caught exception.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSGerichteTyp3, ByRef exception As Exception) As Boolean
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

    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSGerichteTyp3) As Boolean
        ' Passing the literal Nothing to the ByRef exception parameter hands over a temporary, so
        ' any caught exception is dropped and only the Boolean reports failure.
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' The root element must match this class's type mapping; otherwise the serializer throws an
    ''' InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As CodeGDSGerichteTyp3
        Dim reader As StringReader = Nothing
        Try
            reader = New StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(reader)), CodeGDSGerichteTyp3)
        Finally
            If (Not reader Is Nothing) Then reader.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open for the caller to
    ''' dispose.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As CodeGDSGerichteTyp3
        Return DirectCast(SerializerXml.Deserialize(s), CodeGDSGerichteTyp3)
    End Function

    ''' <summary>
    ''' Reports both serialization and file errors as False plus the exception instead of throwing.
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
            ' Serializes before touching the file, so a serialization failure leaves any existing
            ' file unchanged.
            Dim s As String = Serialize()

            Dim file As New FileInfo(fileName)
            ' CreateText creates the file, or overwrites an existing one, and writes UTF-8 text.
            writer = file.CreateText()
            writer.WriteLine(s)
            writer.Close()
        Finally
            ' Releases the file handle if an exception occurs before Close is reached.
            If (Not writer Is Nothing) Then writer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' A missing file, an unreadable file or invalid XML all give False, obj Nothing and the
    ''' exception set.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSGerichteTyp3, ByRef exception As Exception) As Boolean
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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSGerichteTyp3) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As CodeGDSGerichteTyp3
        Dim file As FileStream = Nothing
        Dim reader As StreamReader = Nothing
        Try
            ' FileMode.Open requires an existing file; a missing path throws
            ' FileNotFoundException.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            reader = New StreamReader(file)
            ' Reads the whole file and closes both handles before parsing, so the file is not held
            ' open during deserialization.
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
