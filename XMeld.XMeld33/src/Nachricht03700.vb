''' <summary>
''' Erweiterung des Codes Nachrichtentyp
''' </summary>
<System.Serializable(), System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"), System.ComponentModel.DesignerCategory("code"), System.Xml.Serialization.XmlType(TypeName:="Code.Nachrichtentyp.Typ4", Namespace:="http://www.osci.de/xinneres/basisnachricht/6")> Public Class CodeNachrichtentypTyp4
    Inherits XMeld.XMeld33.Code

#Region "Serialisierung/Deserialisierung"
    ''' <summary>
    ''' This class's own serializer, separate from those of the other generated classes. It is
    ''' filled lazily by SerializerXml.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' The serializer is created once, on the first serialize or load, and kept for later
            ' calls, since building it is the expensive part.
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeNachrichtentypTyp4))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' serialisieren (als XML)
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try
            ' The text is produced in memory and returned as a string. SaveToFile reuses this
            ' string for file output.
            memoryStream = New System.IO.MemoryStream()
            ' Indentation and one attribute per line make the result human-readable and
            ' multi-line.
            Dim xmlWriterSettings As New System.Xml.XmlWriterSettings() With {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' After serialization the position sits at the end of the data. Seeking back to zero
            ' lets ReadToEnd see the whole document.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New System.IO.StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd()
        Finally
            ' Closing the reader already closes the wrapped memory stream. The second check covers
            ' a failure before the reader exists.
            If Not streamReader Is Nothing Then streamReader.Dispose()
            If Not memoryStream Is Nothing Then memoryStream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' deserialisieren (aus String)
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeNachrichtentypTyp4, ByRef [exception] As System.Exception) As Boolean
        ' Both ByRef results are reset before the attempt, so a failed parse leaves obj as Nothing
        ' rather than an earlier value.
        [exception] = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            ' The exception is stored for the caller instead of being rethrown, and False reports
            ' the failure.
            [exception] = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' deserialisieren (aus String)
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeNachrichtentypTyp4) As Boolean
        ' The exception is collected into a local and then discarded. Callers that need the reason
        ' use the three-argument overload.
        Dim [exception] As System.Exception = Nothing
        Return Deserialize(input, obj, [exception])
    End Function

    ''' <summary>
    ''' deserialisieren (aus String)
    ''' </summary>
    Public Shared Function Deserialize(input As String) As CodeNachrichtentypTyp4
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            ' StringReader rejects Nothing with ArgumentNullException. In that case the Finally
            ' block has nothing to dispose.
            stringReader = New System.IO.StringReader(input)
            ' XmlSerializer reports bad XML, or a root element outside this type's mapping, as
            ' InvalidOperationException. The cast then turns the Object result into this class.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeNachrichtentypTyp4)
        Finally
            If Not stringReader Is Nothing Then stringReader.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' deserialisieren (aus Stream)
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As CodeNachrichtentypTyp4
        ' The stream is consumed from its current position and left open, so disposing it is up to
        ' the caller.
        Return CType(SerializerXml.Deserialize(s), CodeNachrichtentypTyp4)
    End Function

    ''' <summary>
    ''' in Datei speichern
    ''' </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef [exception] As System.Exception) As Boolean
        ' Wraps the throwing SaveToFile so that errors from serialization or file access come back
        ' as False plus the exception.
        [exception] = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            [exception] = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' in Datei speichern
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            ' Building the XML first means a serialization failure happens before the target file
            ' is touched.
            Dim xmlString As String = Serialize()
            Dim fileInfo As New System.IO.FileInfo(fileName)
            ' An existing file at this path is overwritten, and a new one is created otherwise.
            streamWriter = fileInfo.CreateText()
            ' WriteLine places a newline after the document, so the file content is the Serialize
            ' result plus one line break.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If Not streamWriter Is Nothing Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' aus Datei laden
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeNachrichtentypTyp4, ByRef [exception] As System.Exception) As Boolean
        [exception] = Nothing
        ' The same reset-then-try pattern as Deserialize applies, so any failure yields False with
        ' obj set to Nothing.
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            [exception] = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' aus Datei laden
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeNachrichtentypTyp4) As Boolean
        Dim [exception] As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, [exception])
    End Function

    ''' <summary>
    ''' aus Datei laden
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As CodeNachrichtentypTyp4
        Dim fileStream As System.IO.FileStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing
        Try
            ' Open mode fails with FileNotFoundException when the path does not exist, and nothing
            ' is created.
            fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            streamReader = New System.IO.StreamReader(fileStream)
            ' The entire file is read into memory and parsed by the string Deserialize. Whitespace
            ' after the root element, such as the newline from SaveToFile, is accepted.
            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            fileStream.Close()
            LoadFromFile = Deserialize(xmlString)
        Finally
            ' These Dispose calls release the handles if opening, reading or parsing throws before
            ' the explicit Close calls run.
            If Not fileStream Is Nothing Then fileStream.Dispose()
            If Not streamReader Is Nothing Then streamReader.Dispose()
        End Try
    End Function
#End Region

End Class
