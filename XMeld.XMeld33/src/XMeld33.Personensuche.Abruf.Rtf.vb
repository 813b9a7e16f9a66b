''' <summary>
''' Maps an address element that holds exactly one of three child elements, for a foreign, a
''' domestic or an unknown address, stored in a single Object-typed Item. XmlSerializer picks the
''' child element from the runtime type of Item and leaves it out when ShouldSerializeItem finds
''' Nothing. The XmlInclude attribute registers typePersonensucheAbrufdatenKindAnschrift with the
''' serializer, so an instance of that type can be handled where this type is expected. Text, stream
''' and file round trips all share one serializer created on first use, and the wrapper overloads
''' return False with the exception instead of throwing.
''' </summary>
<System.Serializable(),
 System.Xml.Serialization.XmlInclude(GetType(typePersonensucheAbrufdatenKindAnschrift)),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType(TypeName:="type.Personensuche.Abrufdaten.AnschriftMelderecht", [Namespace]:="http://www.osci.de/xmeld33")>
Public Class typePersonensucheAbrufdatenAnschriftMelderecht

#Region "  Properties (Fields)"

    ''' <summary>
    ''' Set to True by the Item setter, whatever value is assigned.
    ''' </summary>
    Dim _shouldSerializeItem As Boolean

#End Region

    ''' <summary>
    ''' Holds one of the three mapped address types, or Nothing before assignment.
    ''' </summary>
    Private mitem As Object

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The runtime type decides the element name: a typeAnschriftMelderechtAusland is written as
    ''' anschrift.ausland, a typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk as
    ''' anschrift.inland and a typeAnschriftMelderechtUnbekannt as anschrift.unbekannt. Any other
    ''' type has no mapping and makes Serialize throw. On reading, the element found decides which
    ''' of the three types Item receives.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("anschrift.ausland", GetType(typeAnschriftMelderechtAusland)),
     System.Xml.Serialization.XmlElement("anschrift.inland", GetType(typePersonensucheAbrufdatenAnschriftInlandMitSperrvermerk)),
     System.Xml.Serialization.XmlElement("anschrift.unbekannt", GetType(typeAnschriftMelderechtUnbekannt))>
    Public Property Item() As Object
        Get
            Return mitem
        End Get
        Set(ByVal value As Object)
            mitem = value
            _shouldSerializeItem = True
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAbrufdatenAnschriftMelderecht))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Item holds a class instance or Nothing, so this is a real null test: with Nothing it returns
    ''' False and no address child is written.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not Object.Equals(mitem, Nothing)
    End Function

    ''' <summary>
    ''' Builds indented XML with one attribute per line in a memory stream, then rewinds and reads
    ''' it back as text. The nested Item object is written through this same serializer.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try
            memoryStream = New System.IO.MemoryStream()
            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xmlWriterSettings.Indent = True
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = True
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Without rewinding, the reader would start at the end of the stream and return an
            ' empty string.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New System.IO.StreamReader(memoryStream)
            Return streamReader.ReadToEnd()
        Finally
            If streamReader IsNot Nothing Then
                streamReader.Dispose()
            End If
            If memoryStream IsNot Nothing Then
                memoryStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' obj and exception are reset before the attempt, so a failed parse yields False, obj as
    ''' Nothing and the caught exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAbrufdatenAnschriftMelderecht, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Discards the exception and reports only success or failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAbrufdatenAnschriftMelderecht) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As typePersonensucheAbrufdatenAnschriftMelderecht
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), typePersonensucheAbrufdatenAnschriftMelderecht)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Parses from the current position of the stream. The stream is neither closed nor disposed
    ''' here.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typePersonensucheAbrufdatenAnschriftMelderecht
        Return CType(SerializerXml.Deserialize(s), typePersonensucheAbrufdatenAnschriftMelderecht)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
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
    ''' Serializes before touching the file, so a failure leaves any existing file as it was.
    ''' CreateText then creates or overwrites the file and writes the XML followed by a line break.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdatenAnschriftMelderecht, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdatenAnschriftMelderecht) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Opening with FileMode.Open fails for a missing file. The content is read and both streams
    ''' are closed before Deserialize parses the string, and the Finally block only releases them if
    ''' reading throws first.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAbrufdatenAnschriftMelderecht
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            Return Deserialize(xmlString)
        Finally
            If file IsNot Nothing Then
                file.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class
