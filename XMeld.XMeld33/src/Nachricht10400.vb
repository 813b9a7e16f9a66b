''' <summary>
''' Code Geschlecht nach XInneres
''' </summary>
<System.Serializable(), System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"), System.ComponentModel.DesignerCategory("code"), System.Xml.Serialization.XmlType(TypeName:="Code.Geschlecht", Namespace:="http://www.osci.de/xinneres/geschlecht/1")> Public Class CodeGeschlecht
    Inherits XMeld.XMeld33.Code

#Region "Serialisierung/Deserialisierung"
    ''' <summary>
    ''' Serializer for this class only, shared by all its instances. It is Nothing until
    ''' SerializerXml first creates it.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' The serializer is created on demand and cached, since constructing an XmlSerializer
            ' means generating serialization code for the type. Serialize, Deserialize and the
            ' file methods all go through this property.
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeGeschlecht))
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
            ' The XML is rendered into memory so that it can be returned as a string. SaveToFile
            ' then writes that string.
            memoryStream = New System.IO.MemoryStream()
            ' Two-space indentation and one attribute per line give readable, multi-line XML.
            Dim xmlWriterSettings As New System.Xml.XmlWriterSettings() With {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' The write leaves the position at the end of the buffer. Without the seek to 0,
            ' ReadToEnd would yield an empty string.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New System.IO.StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd()
        Finally
            ' Disposing the reader also closes the memory stream. The separate check handles the
            ' path where the reader was never assigned.
            If Not streamReader Is Nothing Then streamReader.Dispose()
            If Not memoryStream Is Nothing Then memoryStream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' deserialisieren (aus String)
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGeschlecht, ByRef [exception] As System.Exception) As Boolean
        ' Try-style overload: obj and exception are reset first, so after a failed parse obj is
        ' Nothing and exception explains why.
        [exception] = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            ' The caught exception is returned to the caller through the ByRef parameter instead
            ' of being rethrown, and False marks the failure.
            [exception] = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' deserialisieren (aus String)
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGeschlecht) As Boolean
        ' A local collects the exception, which is then dropped, so this overload reports only
        ' success or failure.
        Dim [exception] As System.Exception = Nothing
        Return Deserialize(input, obj, [exception])
    End Function

    ''' <summary>
    ''' deserialisieren (aus String)
    ''' </summary>
    Public Shared Function Deserialize(input As String) As CodeGeschlecht
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            ' StringReader throws ArgumentNullException for a Nothing input, so stringReader stays
            ' Nothing and the Finally block skips Dispose.
            stringReader = New System.IO.StringReader(input)
            ' XmlSerializer turns invalid XML, or a root not mapped to this type, into
            ' InvalidOperationException. CType narrows the Object result.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeGeschlecht)
        Finally
            If Not stringReader Is Nothing Then stringReader.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' deserialisieren (aus Stream)
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As CodeGeschlecht
        ' The stream is read from its current position and is not closed afterwards, so the caller
        ' keeps responsibility for it.
        Return CType(SerializerXml.Deserialize(s), CodeGeschlecht)
    End Function

    ''' <summary>
    ''' in Datei speichern
    ''' </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef [exception] As System.Exception) As Boolean
        ' This overload converts any error from the throwing SaveToFile into a False result plus
        ' the exception.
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
            ' Serializing before the file is opened keeps a serialization failure from truncating
            ' an existing file.
            Dim xmlString As String = Serialize()
            Dim fileInfo As New System.IO.FileInfo(fileName)
            ' The file is created if absent and overwritten if present, with UTF-8 text.
            streamWriter = fileInfo.CreateText()
            ' WriteLine puts a newline after the document, so the file is the Serialize text
            ' followed by one line break.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If Not streamWriter Is Nothing Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' aus Datei laden
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGeschlecht, ByRef [exception] As System.Exception) As Boolean
        ' Cleared before loading, so a missing file or bad content gives False with obj as
        ' Nothing.
        [exception] = Nothing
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
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGeschlecht) As Boolean
        Dim [exception] As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, [exception])
    End Function

    ''' <summary>
    ''' aus Datei laden
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As CodeGeschlecht
        Dim fileStream As System.IO.FileStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open throws FileNotFoundException for a path that does not exist, and only
            ' the try-style overloads catch it.
            fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            streamReader = New System.IO.StreamReader(fileStream)
            ' The whole file is read as text and parsed by the string Deserialize. The newline
            ' SaveToFile appended is accepted as whitespace after the root element.
            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            fileStream.Close()
            LoadFromFile = Deserialize(xmlString)
        Finally
            ' These calls release the streams when opening, reading or parsing throws before the
            ' Close calls above are reached.
            If Not fileStream Is Nothing Then fileStream.Dispose()
            If Not streamReader Is Nothing Then streamReader.Dispose()
        End Try
    End Function
#End Region

End Class
