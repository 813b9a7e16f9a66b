''' <summary>
''' Fehler Konsequenzen
''' </summary>
<System.Serializable(), System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"), System.ComponentModel.DesignerCategory("code"), System.Xml.Serialization.XmlType(TypeName:="Code.XMeldIT.Konsequenz.Fehler", Namespace:="http://www.osci.de/xmeld33")> Public Class CodeXMeldITKonsequenzFehler
    Inherits XMeld.XMeld33.Code

#Region "Serialisierung/Deserialisierung"
    ''' <summary>
    ''' Holds the serializer for this class alone, shared across its instances. It is created lazily
    ''' by SerializerXml.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' The serializer is created on first access and then reused, because building an
            ' XmlSerializer generates serialization code for the type. Every method here obtains
            ' it through this property.
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeXMeldITKonsequenzFehler))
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
            ' The serialization target is an in-memory buffer, so the XML can be returned as a
            ' string and reused by SaveToFile.
            memoryStream = New System.IO.MemoryStream()
            ' The output is indented by two spaces with one attribute per line, so it spans
            ' several lines and is easy to read.
            Dim xmlWriterSettings As New System.Xml.XmlWriterSettings() With {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' After serialization the stream position is at the end. Rewinding to 0 lets ReadToEnd
            ' return the full document instead of an empty string.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New System.IO.StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd()
        Finally
            ' The reader closes the underlying memory stream when disposed. The second Dispose
            ' covers the case where the reader was never created.
            If Not streamReader Is Nothing Then streamReader.Dispose()
            If Not memoryStream Is Nothing Then memoryStream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' deserialisieren (aus String)
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeXMeldITKonsequenzFehler, ByRef [exception] As System.Exception) As Boolean
        ' Try-style overload: both ByRef results start as Nothing, so a failure never leaves obj
        ' holding a previous object.
        [exception] = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            ' The exception is passed back through the ByRef parameter and False is returned, so
            ' the caller does not need its own Try block.
            [exception] = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' deserialisieren (aus String)
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeXMeldITKonsequenzFehler) As Boolean
        ' The exception lands in a local and is discarded, so the only result here is the Boolean.
        Dim [exception] As System.Exception = Nothing
        Return Deserialize(input, obj, [exception])
    End Function

    ''' <summary>
    ''' deserialisieren (aus String)
    ''' </summary>
    Public Shared Function Deserialize(input As String) As CodeXMeldITKonsequenzFehler
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            ' For a Nothing input StringReader throws ArgumentNullException before assignment, and
            ' the Finally block has nothing to dispose.
            stringReader = New System.IO.StringReader(input)
            ' Malformed XML or an unexpected root element raises InvalidOperationException from
            ' XmlSerializer. The cast converts the returned Object to this class.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeXMeldITKonsequenzFehler)
        Finally
            If Not stringReader Is Nothing Then stringReader.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' deserialisieren (aus Stream)
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As CodeXMeldITKonsequenzFehler
        ' Deserialization reads from the stream's present position and leaves the stream open, so
        ' the caller still owns it.
        Return CType(SerializerXml.Deserialize(s), CodeXMeldITKonsequenzFehler)
    End Function

    ''' <summary>
    ''' in Datei speichern
    ''' </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef [exception] As System.Exception) As Boolean
        ' Any exception from the throwing SaveToFile is caught and returned together with False.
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
            ' The XML is produced before the file is opened, so a serialization error does not
            ' destroy the contents of an existing file.
            Dim xmlString As String = Serialize()
            Dim fileInfo As New System.IO.FileInfo(fileName)
            ' CreateText truncates an existing file or creates a new one, with UTF-8 encoding.
            streamWriter = fileInfo.CreateText()
            ' A line break is written after the XML, so the file content equals the Serialize
            ' result plus a newline.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If Not streamWriter Is Nothing Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' aus Datei laden
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeXMeldITKonsequenzFehler, ByRef [exception] As System.Exception) As Boolean
        ' obj and exception are cleared before loading, giving Nothing for obj whenever the method
        ' returns False.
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
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeXMeldITKonsequenzFehler) As Boolean
        Dim [exception] As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, [exception])
    End Function

    ''' <summary>
    ''' aus Datei laden
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As CodeXMeldITKonsequenzFehler
        Dim fileStream As System.IO.FileStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing
        Try
            ' The path must already exist for FileMode.Open. Otherwise FileNotFoundException is
            ' thrown, and only the try-style overloads catch it.
            fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            streamReader = New System.IO.StreamReader(fileStream)
            ' The entire file becomes one string and is parsed by the string Deserialize. The
            ' trailing newline from SaveToFile is ignorable whitespace after the root element.
            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            fileStream.Close()
            LoadFromFile = Deserialize(xmlString)
        Finally
            ' These calls release the file handle when opening, reading or parsing throws before
            ' the explicit Close calls.
            If Not fileStream Is Nothing Then fileStream.Dispose()
            If Not streamReader Is Nothing Then streamReader.Dispose()
        End Try
    End Function
#End Region

End Class
