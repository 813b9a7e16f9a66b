''' <summary>
''' Behörden- bzw. Einrichtungsschlüssel
''' </summary>
<System.Serializable(), System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"), System.ComponentModel.DesignerCategory("code"), System.Xml.Serialization.XmlType(TypeName:="Code.DVDV.Behoerdenschluessel", Namespace:="http://www.osci.de/xinneres/behoerde/6")> Public Class CodeDVDVBehoerdenschluessel
    Inherits XMeld.XMeld33.Code

#Region "Serialisierung/Deserialisierung"
    ''' <summary>
    ''' Serializer shared by every instance of this class. It stays Nothing until SerializerXml
    ''' first builds it. Shared fields belong to the declaring class, so each generated class keeps
    ''' its own copy.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' The serializer is built on first access and reused afterwards, because creating an
            ' XmlSerializer generates serialization code for the type. Every serialize and
            ' deserialize path below goes through this property.
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeDVDVBehoerdenschluessel))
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
            ' The XML is written to memory so that it can be returned as a string. SaveToFile
            ' writes this same text to disk.
            memoryStream = New System.IO.MemoryStream()
            ' Two-space indentation with each attribute on its own line gives multi-line output
            ' meant for reading, not compact output.
            Dim xmlWriterSettings As New System.Xml.XmlWriterSettings() With {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' The stream is rewound because the writer leaves its position at the end. Without the
            ' rewind, ReadToEnd would return an empty string.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New System.IO.StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd()
        Finally
            ' Disposing the reader also closes the memory stream it wraps, so the second Dispose
            ' only matters if the reader was never created.
            If Not streamReader Is Nothing Then streamReader.Dispose()
            If Not memoryStream Is Nothing Then memoryStream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' deserialisieren (aus String)
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeDVDVBehoerdenschluessel, ByRef [exception] As System.Exception) As Boolean
        ' Try-style overload: both ByRef values are cleared first, so after a failure obj is
        ' Nothing and the caller checks the Boolean instead of catching.
        [exception] = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            ' Any exception from parsing, or from a Nothing input, is returned through the ByRef
            ' parameter instead of being thrown.
            [exception] = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' deserialisieren (aus String)
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeDVDVBehoerdenschluessel) As Boolean
        ' Same as the three-argument overload, but the exception is dropped, so the caller learns
        ' only success or failure.
        Dim [exception] As System.Exception = Nothing
        Return Deserialize(input, obj, [exception])
    End Function

    ''' <summary>
    ''' deserialisieren (aus String)
    ''' </summary>
    Public Shared Function Deserialize(input As String) As CodeDVDVBehoerdenschluessel
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            ' A Nothing input makes StringReader throw ArgumentNullException. stringReader then
            ' stays Nothing and the Finally block skips Dispose.
            stringReader = New System.IO.StringReader(input)
            ' Malformed XML or a root that does not match this type's XML mapping raises
            ' InvalidOperationException from XmlSerializer. The CType only narrows the returned
            ' Object.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeDVDVBehoerdenschluessel)
        Finally
            If Not stringReader Is Nothing Then stringReader.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' deserialisieren (aus Stream)
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As CodeDVDVBehoerdenschluessel
        ' Reading starts at the stream's current position, and the stream is not closed here, so
        ' the caller keeps ownership of it.
        Return CType(SerializerXml.Deserialize(s), CodeDVDVBehoerdenschluessel)
    End Function

    ''' <summary>
    ''' in Datei speichern
    ''' </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef [exception] As System.Exception) As Boolean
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
            ' Serializing happens before the file is opened, so a serialization error is thrown
            ' before any existing file is truncated.
            Dim xmlString As String = Serialize()
            Dim fileInfo As New System.IO.FileInfo(fileName)
            ' CreateText creates the file, or overwrites it if it already exists, and writes
            ' UTF-8.
            streamWriter = fileInfo.CreateText()
            ' WriteLine adds a line terminator after the XML, so the file ends with a newline that
            ' the Serialize string lacks.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If Not streamWriter Is Nothing Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' aus Datei laden
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeDVDVBehoerdenschluessel, ByRef [exception] As System.Exception) As Boolean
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
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeDVDVBehoerdenschluessel) As Boolean
        Dim [exception] As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, [exception])
    End Function

    ''' <summary>
    ''' aus Datei laden
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As CodeDVDVBehoerdenschluessel
        Dim fileStream As System.IO.FileStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open requires an existing file. A missing file throws
            ' FileNotFoundException, which only the try-style overloads catch.
            fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            streamReader = New System.IO.StreamReader(fileStream)
            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            fileStream.Close()
            ' The text goes through the string overload of Deserialize. The trailing newline from
            ' SaveToFile is whitespace after the root element, which the XML reader accepts.
            LoadFromFile = Deserialize(xmlString)
        Finally
            ' The streams are already closed on the normal path. These calls release them when
            ' opening or reading throws.
            If Not fileStream Is Nothing Then fileStream.Dispose()
            If Not streamReader Is Nothing Then streamReader.Dispose()
        End Try
    End Function
#End Region

End Class
