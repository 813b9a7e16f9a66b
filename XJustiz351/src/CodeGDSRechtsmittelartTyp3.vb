Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
System.SerializableAttribute(),
System.ComponentModel.DesignerCategoryAttribute("code"),
System.Xml.Serialization.XmlTypeAttribute("Code.GDS.Rechtsmittelart.Typ3", [Namespace]:="http://www.xjustiz.de")>
Public Class CodeGDSRechtsmittelartTyp3
    Inherits Code

    Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' Built on first access only, and every later call on this type reuses the same
            ' serializer.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeGDSRechtsmittelartTyp3))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Serialize current instance of CodeGDSRechtsmittelartTyp3 to a string.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Dim retVal As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing

        Try
            ms = New System.IO.MemoryStream()
            Dim ws = New XmlWriterSettings()
            ws.Indent = True
            ws.IndentChars = "  "
            ws.NewLineOnAttributes = True

            Dim xmlTextWriter = XmlWriter.Create(ms, ws)
            SerializerXml.Serialize(xmlTextWriter, Me)

            ' Rewind before reading. Otherwise the reader starts past the written bytes and
            ' ReadToEnd returns an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            retVal = sr.ReadToEnd()
        Finally
            If sr IsNot Nothing Then sr.Dispose()
            If ms IsNot Nothing Then ms.Dispose()
        End Try

        Return retVal
    End Function

    ''' <summary>
    ''' De-serialize a string and return a new instance of CodeGDSRechtsmittelartTyp3.
    ''' </summary>
    ''' <param name="input">string to de-serialize.</param>
    ''' <param name="obj">output CodeGDSRechtsmittelartTyp3 object.</param>
    ''' <param name="exception">output Exception value if de-serialize failed.</param>
    ''' <returns>true if this XmlSerializer can de-serialize the object; otherwise, false.</returns>
    Public Overloads Shared Function Deserialize(input As String, ByRef obj As CodeGDSRechtsmittelartTyp3, ByRef exception As System.Exception) As Boolean
        ' Both outputs are cleared first, so after a failure obj is Nothing whatever the caller
        ' passed in.
        exception = Nothing
        obj = Nothing

        Try
            obj = CodeGDSRechtsmittelartTyp3.Deserialize(input)
            Return True
        Catch ex As System.Exception
            ' Every exception ends here, including those from null input and malformed XML. The
            ' caller gets False and this exception instead.
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' De-serialize a string and return a new instance of CodeGDSRechtsmittelartTyp3.
    ''' </summary>
    ''' <param name="input">string to de-serialize.</param>
    ''' <param name="obj">output CodeGDSRechtsmittelartTyp3 object.</param>
    ''' <returns>true if this XmlSerializer can de-serialize the object; otherwise, false.</returns>
    Public Overloads Shared Function Deserialize(input As String, ByRef obj As CodeGDSRechtsmittelartTyp3) As Boolean
        ' Nothing fills the exception slot, so the cause of a failure is dropped and only False
        ' reports it.
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Deserializes a string and creates a new instance of CodeGDSRechtsmittelartTyp3.
    ''' </summary>
    ''' <param name="input">The string to deserialize.</param>
    ''' <returns>A new CodeGDSRechtsmittelartTyp3 instance being deserialized.</returns>
    Public Overloads Shared Function Deserialize(input As String) As CodeGDSRechtsmittelartTyp3
        Dim sr As StringReader = Nothing

        Try
            sr = New StringReader(input)

            ' Empty or malformed text, or a root element that does not match this type, makes the
            ' serializer throw rather than return Nothing.
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(sr)), CodeGDSRechtsmittelartTyp3)
        Finally
            If sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserializes a Stream and creates a new instance of CodeGDSRechtsmittelartTyp3.
    ''' </summary>
    ''' <param name="s">The Stream used to deserialize a CodeGDSRechtsmittelartTyp3 object.</param>
    ''' <returns>A new CodeGDSRechtsmittelartTyp3 instance being deserialized.</returns>
    Public Overloads Shared Function Deserialize(s As Stream) As CodeGDSRechtsmittelartTyp3
        ' Reads from the stream's current position and never closes it here, so the caller keeps
        ' ownership.
        Return DirectCast(SerializerXml.Deserialize(s), CodeGDSRechtsmittelartTyp3)
    End Function

    ''' <summary>
    ''' Save current instance of CodeGDSRechtsmittelartTyp3 into a engine file.
    ''' </summary>
    ''' <param name="fileName">Fully qualified name of output file name.</param>
    ''' <param name="exception">output exception if save failed.</param>
    ''' <returns>true if save was successful; otherwise, false.</returns>
    Public Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing

        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Save current instance of CodeGDSRechtsmittelartTyp3 into a engine file.
    ''' </summary>
    ''' <param name="fileName">Fully qualified name of output file name.</param>
    Public Overridable Shadows Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing

        Try
            ' The object is serialized before the file is opened, so a serialization failure
            ' leaves an existing file untouched.
            Dim xml = Serialize()

            Dim xmlfile As New System.IO.FileInfo(fileName)
            ' CreateText creates the file or truncates an existing one.
            sw = xmlfile.CreateText()
            ' WriteLine appends a line break, so the file is one newline longer than the string
            ' from Serialize.
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If sw IsNot Nothing Then sw.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Load CodeGDSRechtsmittelartTyp3 instance from a file.
    ''' </summary>
    ''' <param name="fileName">The file to be loaded.</param>
    ''' <param name="obj">output CodeGDSRechtsmittelartTyp3 instance.</param>
    ''' <param name="exception">output Exception value if de-serialize failed.</param>
    ''' <returns>true if this XmlSerializer successfully loaded the object; otherwise, false.</returns>
    Public Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSRechtsmittelartTyp3, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing

        Try
            obj = CodeGDSRechtsmittelartTyp3.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Load CodeGDSRechtsmittelartTyp3 instance from a file.
    ''' </summary>
    ''' <param name="fileName">The file to be loaded.</param>
    ''' <param name="obj">output CodeGDSRechtsmittelartTyp3 instance.</param>
    ''' <returns>true if this XmlSerializer successfully loaded the object; otherwise, false.</returns>
    Public Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSRechtsmittelartTyp3) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Load CodeGDSRechtsmittelartTyp3 instance from a file.
    ''' </summary>
    ''' <param name="fileName">The file to be loaded.</param>
    ''' <returns>A new CodeGDSRechtsmittelartTyp3 instance.</returns>
    Public Overloads Shared Function LoadFromFile(fileName As String) As CodeGDSRechtsmittelartTyp3
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing

        Try
            ' FileMode.Open requires an existing file, and a missing one throws
            ' FileNotFoundException.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()

            ' Parsed through the string overload, so the same rules for empty or malformed input
            ' apply.
            Return Deserialize(xml)
        Finally
            If fs IsNot Nothing Then fs.Dispose()
            If sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function

End Class
