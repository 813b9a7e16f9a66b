Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
System.SerializableAttribute(),
System.ComponentModel.DesignerCategoryAttribute("code"),
System.Xml.Serialization.XmlTypeAttribute("Code.GDS.Intervall", [Namespace]:="http://www.xjustiz.de")>
Public Class CodeGDSIntervall
    Inherits Code

    Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' Created on first use only and then shared by every later call on this type.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeGDSIntervall))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Serialize current instance of CodeGDSIntervall to a string.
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

            ' Without this rewind the reader would start at the end of the written bytes and
            ' return an empty string.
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
    ''' De-serialize a string and return a new instance of CodeGDSIntervall.
    ''' </summary>
    ''' <param name="input">string to de-serialize.</param>
    ''' <param name="obj">output CodeGDSIntervall object.</param>
    ''' <param name="exception">output Exception value if de-serialize failed.</param>
    ''' <returns>true if this XmlSerializer can de-serialize the object; otherwise, false.</returns>
    Public Overloads Shared Function Deserialize(input As String, ByRef obj As CodeGDSIntervall, ByRef exception As System.Exception) As Boolean
        ' Both outputs are reset up front, so a failed call always leaves obj as Nothing.
        exception = Nothing
        obj = Nothing

        Try
            obj = CodeGDSIntervall.Deserialize(input)
            Return True
        Catch ex As System.Exception
            ' Any exception is caught, including one caused by null input or malformed XML. It is
            ' handed back here instead of being thrown.
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' De-serialize a string and return a new instance of CodeGDSIntervall.
    ''' </summary>
    ''' <param name="input">string to de-serialize.</param>
    ''' <param name="obj">output CodeGDSIntervall object.</param>
    ''' <returns>true if this XmlSerializer can de-serialize the object; otherwise, false.</returns>
    Public Overloads Shared Function Deserialize(input As String, ByRef obj As CodeGDSIntervall) As Boolean
        ' The exception slot receives Nothing, so a failure is reported only through the False
        ' result.
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Deserializes a string and creates a new instance of CodeGDSIntervall.
    ''' </summary>
    ''' <param name="input">The string to deserialize.</param>
    ''' <returns>A new CodeGDSIntervall instance being deserialized.</returns>
    Public Overloads Shared Function Deserialize(input As String) As CodeGDSIntervall
        Dim sr As StringReader = Nothing

        Try
            sr = New StringReader(input)

            ' Empty or malformed text, or a root element that does not match this type, makes the
            ' serializer throw.
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(sr)), CodeGDSIntervall)
        Finally
            If sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserializes a Stream and creates a new instance of CodeGDSIntervall.
    ''' </summary>
    ''' <param name="s">The Stream used to deserialize a CodeGDSIntervall object.</param>
    ''' <returns>A new CodeGDSIntervall instance being deserialized.</returns>
    Public Overloads Shared Function Deserialize(s As Stream) As CodeGDSIntervall
        ' Starts at the stream's current position. This method does not close the stream, so the
        ' caller keeps ownership.
        Return DirectCast(SerializerXml.Deserialize(s), CodeGDSIntervall)
    End Function

    ''' <summary>
    ''' Save current instance of CodeGDSIntervall into a engine file.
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
    ''' Save current instance of CodeGDSIntervall into a engine file.
    ''' </summary>
    ''' <param name="fileName">Fully qualified name of output file name.</param>
    Public Overridable Shadows Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing

        Try
            ' The object is serialized before the file is touched, so a serialization failure
            ' never truncates an existing file.
            Dim xml = Serialize()

            Dim xmlfile As New System.IO.FileInfo(fileName)
            ' CreateText creates the file if absent and overwrites it if present.
            sw = xmlfile.CreateText()
            ' WriteLine adds a trailing line break after the XML text.
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If sw IsNot Nothing Then sw.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Load CodeGDSIntervall instance from a file.
    ''' </summary>
    ''' <param name="fileName">The file to be loaded.</param>
    ''' <param name="obj">output CodeGDSIntervall instance.</param>
    ''' <param name="exception">output Exception value if de-serialize failed.</param>
    ''' <returns>true if this XmlSerializer successfully loaded the object; otherwise, false.</returns>
    Public Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSIntervall, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing

        Try
            obj = CodeGDSIntervall.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Load CodeGDSIntervall instance from a file.
    ''' </summary>
    ''' <param name="fileName">The file to be loaded.</param>
    ''' <param name="obj">output CodeGDSIntervall instance.</param>
    ''' <returns>true if this XmlSerializer successfully loaded the object; otherwise, false.</returns>
    Public Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSIntervall) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Load CodeGDSIntervall instance from a file.
    ''' </summary>
    ''' <param name="fileName">The file to be loaded.</param>
    ''' <returns>A new CodeGDSIntervall instance.</returns>
    Public Overloads Shared Function LoadFromFile(fileName As String) As CodeGDSIntervall
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing

        Try
            ' A missing file throws FileNotFoundException here, because FileMode.Open never
            ' creates one.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()

            ' Uses the string overload, so its errors for empty or malformed content apply here
            ' too.
            Return Deserialize(xml)
        Finally
            If fs IsNot Nothing Then fs.Dispose()
            If sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function

End Class
