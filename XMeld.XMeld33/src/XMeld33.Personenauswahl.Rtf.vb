''' <summary>
''' Maps a foreign-address element whose single child is either a staat element carrying a
''' CodeGebiet or a zurechtnichtuebermittelt element carrying a Boolean, held in one Object-typed
''' Item. XmlSerializer chooses the element name from the runtime type of Item, and
''' ShouldSerializeItem leaves the child out when Item is Nothing. Serializing, loading and saving
''' go through one shared serializer created on first use. The wrapper overloads report failure
''' through a ByRef exception instead of throwing.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType(TypeName:="type.AnschriftMelderecht.Ausland", [Namespace]:="http://www.osci.de/xmeld33")>
Public Class typeAnschriftMelderechtAusland

#Region "  Properties (Fields)"

    ''' <summary>
    ''' Set to True by the Item setter, even when Nothing is assigned.
    ''' </summary>
    Dim _shouldSerializeItem As Boolean

#End Region

    ''' <summary>
    ''' Holds a CodeGebiet or a Boolean once set, and starts as Nothing.
    ''' </summary>
    Private mitem As Object

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The runtime type of Item selects the element: a CodeGebiet is written as staat and a Boolean
    ''' as zurechtnichtuebermittelt, so Item = True gives
    ''' &lt;zurechtnichtuebermittelt&gt;true&lt;/zurechtnichtuebermittelt&gt;. A value of any other
    ''' type has no mapping and makes Serialize throw. Reading sets Item to the type registered for
    ''' whichever element is found.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("staat", GetType(CodeGebiet)),
     System.Xml.Serialization.XmlElement("zurechtnichtuebermittelt", GetType(Boolean))>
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
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeAnschriftMelderechtAusland))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Returns False only for Nothing. A Boolean False is boxed to a non-null object, so it is
    ''' still written as an element.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not Object.Equals(mitem, Nothing)
    End Function

    ''' <summary>
    ''' Serializes into a memory stream with indentation, rewinds it and reads the text back.
    ''' Disposing the reader also closes the memory stream.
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
    ''' On any failure the caller gets False, obj as Nothing and the caught exception. On success
    ''' exception stays Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeAnschriftMelderechtAusland, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeAnschriftMelderechtAusland) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As typeAnschriftMelderechtAusland
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), typeAnschriftMelderechtAusland)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the current position of the stream and leaves it open for the caller to dispose.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeAnschriftMelderechtAusland
        Return CType(SerializerXml.Deserialize(s), typeAnschriftMelderechtAusland)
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
    ''' Serialize runs before the file is opened, so an Item of an unmapped type leaves an existing
    ''' file unchanged. Otherwise CreateText overwrites the file and a line break follows the XML.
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAnschriftMelderechtAusland, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAnschriftMelderechtAusland) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Throws when the file does not exist. The text is read in full and both streams are closed
    ''' before parsing, and the Finally block only releases them when reading fails.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeAnschriftMelderechtAusland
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
