''' <summary>
''' Code Zielstaat nach XInneres
''' </summary>
<System.Serializable(), System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"), System.ComponentModel.DesignerCategory("code"), System.Xml.Serialization.XmlType(TypeName:="Code.Zielstaat", Namespace:="http://www.osci.de/xinneres/auslandsanschrift/5")> Public Class CodeZielstaat
    Inherits XMeld.XMeld33.Code

#Region "Serialisierung/Deserialisierung"
    ''' <summary>
    ''' Serializer cache for this class only. It is Nothing until SerializerXml is first read.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' Lazy creation on first use: constructing an XmlSerializer generates code for the
            ' type, so a single instance is kept and reused by every method below.
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeZielstaat))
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
            ' The XML is written into a memory buffer so that it can be handed back as a string,
            ' which SaveToFile then writes out.
            memoryStream = New System.IO.MemoryStream()
            ' Two-space indents and a new line for each attribute make the output readable rather
            ' than compact.
            Dim xmlWriterSettings As New System.Xml.XmlWriterSettings() With {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' The position is reset to the start of the buffer. Without the reset the reader
            ' starts at the end and Serialize returns an empty string.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New System.IO.StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd()
        Finally
            ' Disposing the reader closes the memory stream too. The stream is disposed separately
            ' in case the reader was never created.
            If Not streamReader Is Nothing Then streamReader.Dispose()
            If Not memoryStream Is Nothing Then memoryStream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' deserialisieren (aus String)
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeZielstaat, ByRef [exception] As System.Exception) As Boolean
        ' Before trying, obj and exception are set to Nothing, so a failed call never leaves a
        ' stale object behind.
        [exception] = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            ' The caught exception goes back to the caller through the ByRef parameter, and the
            ' method returns False rather than throwing.
            [exception] = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' deserialisieren (aus String)
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeZielstaat) As Boolean
        ' A local receives the exception, which is then thrown away, so this overload reports only
        ' the Boolean result.
        Dim [exception] As System.Exception = Nothing
        Return Deserialize(input, obj, [exception])
    End Function

    ''' <summary>
    ''' deserialisieren (aus String)
    ''' </summary>
    Public Shared Function Deserialize(input As String) As CodeZielstaat
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            ' A Nothing input throws ArgumentNullException here, before stringReader is assigned,
            ' so the Finally block has nothing to dispose.
            stringReader = New System.IO.StringReader(input)
            ' Invalid XML, or a root that does not fit this type's XmlType mapping, comes out of
            ' XmlSerializer as InvalidOperationException. CType casts the Object result.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeZielstaat)
        Finally
            If Not stringReader Is Nothing Then stringReader.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' deserialisieren (aus Stream)
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As CodeZielstaat
        ' The data is read from the stream's current position, and the stream stays open for the
        ' caller to dispose.
        Return CType(SerializerXml.Deserialize(s), CodeZielstaat)
    End Function

    ''' <summary>
    ''' in Datei speichern
    ''' </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef [exception] As System.Exception) As Boolean
        ' This overload turns any exception from the throwing SaveToFile into a False result plus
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
            ' Serialize runs before the file is opened, so a failure there leaves any existing
            ' file untouched.
            Dim xmlString As String = Serialize()
            Dim fileInfo As New System.IO.FileInfo(fileName)
            ' CreateText makes a new file or truncates an existing one, and writes UTF-8.
            streamWriter = fileInfo.CreateText()
            ' WriteLine appends a line terminator, so the saved file is the Serialize text
            ' followed by a newline.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If Not streamWriter Is Nothing Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' aus Datei laden
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeZielstaat, ByRef [exception] As System.Exception) As Boolean
        ' Cleared before the attempt, so a missing file or unreadable content returns False with
        ' obj as Nothing.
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
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeZielstaat) As Boolean
        Dim [exception] As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, [exception])
    End Function

    ''' <summary>
    ''' aus Datei laden
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As CodeZielstaat
        Dim fileStream As System.IO.FileStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing
        Try
            ' Opening requires the file to exist. Otherwise FileNotFoundException is thrown, and
            ' only the try-style overloads catch it.
            fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            streamReader = New System.IO.StreamReader(fileStream)
            ' The whole file is loaded as text and parsed by the string Deserialize. A trailing
            ' newline after the root element is allowed whitespace.
            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            fileStream.Close()
            LoadFromFile = Deserialize(xmlString)
        Finally
            ' The streams were already closed on the success path. These calls cover an exception
            ' during opening, reading or parsing.
            If Not fileStream Is Nothing Then fileStream.Dispose()
            If Not streamReader Is Nothing Then streamReader.Dispose()
        End Try
    End Function
#End Region

End Class
