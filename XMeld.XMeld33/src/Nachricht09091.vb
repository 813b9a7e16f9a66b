''' <summary>
''' Landesspezifisch
''' </summary>
<System.Serializable(), System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"), System.ComponentModel.DesignerCategory("code"), System.Xml.Serialization.XmlType(TypeName:="Code.XMeldIT.Uebermittlungsanlass.Landesspezifisch", Namespace:="http://www.osci.de/xmeld33")> Public Class CodeXMeldITUebermittlungsanlassLandesspezifisch
    Inherits XMeld.XMeld33.Code

#Region "Serialisierung/Deserialisierung"
    ''' <summary>
    ''' This class's serializer, shared by all its instances and separate from other classes'. It is
    ''' assigned on first use through SerializerXml.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' The serializer is built only once: creating an XmlSerializer compiles serialization
            ' code for the type, so the first caller pays that cost and later calls reuse the
            ' instance.
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeXMeldITUebermittlungsanlassLandesspezifisch))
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
            ' Output is collected in memory, turned into a string and returned. SaveToFile writes
            ' exactly this string.
            memoryStream = New System.IO.MemoryStream()
            ' The settings give pretty-printed XML: nested elements indented by two spaces and
            ' attributes placed on separate lines.
            Dim xmlWriterSettings As New System.Xml.XmlWriterSettings() With {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' The writer leaves the stream positioned after the last byte. Seeking to 0 is needed
            ' for ReadToEnd to see the document instead of returning an empty string.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            ' The default UTF-8 output from XmlWriter.Create starts with a byte order mark.
            ' StreamReader detects it, so the BOM does not appear in the returned text.
            streamReader = New System.IO.StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd()
        Finally
            ' The reader owns the memory stream and closes it when disposed. The extra check
            ' disposes the stream when the reader was never created.
            If Not streamReader Is Nothing Then streamReader.Dispose()
            If Not memoryStream Is Nothing Then memoryStream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' deserialisieren (aus String)
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeXMeldITUebermittlungsanlassLandesspezifisch, ByRef [exception] As System.Exception) As Boolean
        ' Try-style overload: obj and exception are cleared up front, so after a failure obj is
        ' Nothing and exception holds the cause.
        [exception] = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            ' The exception is kept for the caller and the method reports failure through its
            ' Boolean instead of propagating the exception.
            [exception] = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' deserialisieren (aus String)
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeXMeldITUebermittlungsanlassLandesspezifisch) As Boolean
        ' The exception is captured into a local and ignored, so callers learn only whether the
        ' parse succeeded.
        Dim [exception] As System.Exception = Nothing
        Return Deserialize(input, obj, [exception])
    End Function

    ''' <summary>
    ''' deserialisieren (aus String)
    ''' </summary>
    Public Shared Function Deserialize(input As String) As CodeXMeldITUebermittlungsanlassLandesspezifisch
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            ' Passing Nothing makes StringReader throw ArgumentNullException, and the Finally
            ' block then skips Dispose because nothing was assigned.
            stringReader = New System.IO.StringReader(input)
            ' XmlSerializer throws InvalidOperationException for malformed XML or a root element
            ' not mapped to this type. CType narrows the Object it returns.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeXMeldITUebermittlungsanlassLandesspezifisch)
        Finally
            If Not stringReader Is Nothing Then stringReader.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' deserialisieren (aus Stream)
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As CodeXMeldITUebermittlungsanlassLandesspezifisch
        ' Parsing starts wherever the stream's position currently is. The stream is not disposed,
        ' so its lifetime belongs to the caller.
        Return CType(SerializerXml.Deserialize(s), CodeXMeldITUebermittlungsanlassLandesspezifisch)
    End Function

    ''' <summary>
    ''' in Datei speichern
    ''' </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef [exception] As System.Exception) As Boolean
        ' The throwing SaveToFile is wrapped so that file or serialization errors become a False
        ' return with the exception in the ByRef parameter.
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
            ' Producing the XML before opening the file means a serialization error cannot leave a
            ' truncated file behind.
            Dim xmlString As String = Serialize()
            Dim fileInfo As New System.IO.FileInfo(fileName)
            ' CreateText creates the file, or replaces the contents of an existing one, and writes
            ' UTF-8.
            streamWriter = fileInfo.CreateText()
            ' WriteLine adds a trailing newline, so the file holds the Serialize text plus one
            ' line break.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If Not streamWriter Is Nothing Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' aus Datei laden
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeXMeldITUebermittlungsanlassLandesspezifisch, ByRef [exception] As System.Exception) As Boolean
        ' The same reset-then-catch pattern as the Deserialize overloads applies: on any failure
        ' obj is Nothing and the method returns False.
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
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeXMeldITUebermittlungsanlassLandesspezifisch) As Boolean
        Dim [exception] As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, [exception])
    End Function

    ''' <summary>
    ''' aus Datei laden
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As CodeXMeldITUebermittlungsanlassLandesspezifisch
        Dim fileStream As System.IO.FileStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open does not create anything. A missing path throws FileNotFoundException,
            ' which only the try-style overloads catch.
            fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            streamReader = New System.IO.StreamReader(fileStream)
            ' The file is read completely and then handed to the string Deserialize. The newline
            ' SaveToFile appended is whitespace after the root element, which the XML reader
            ' accepts.
            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            fileStream.Close()
            LoadFromFile = Deserialize(xmlString)
        Finally
            ' On the normal path both streams are already closed. These calls release them when an
            ' exception interrupts opening, reading or parsing.
            If Not fileStream Is Nothing Then fileStream.Dispose()
            If Not streamReader Is Nothing Then streamReader.Dispose()
        End Try
    End Function
#End Region

End Class
