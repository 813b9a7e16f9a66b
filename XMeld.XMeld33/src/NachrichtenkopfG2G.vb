' Holds the three header parts of a message (identification, reading authority and author) in an
' abstract XML-mapped type and converts it to and from XML text, streams and files. All text and
' file paths go through one XmlSerializer for this type, which is built on first use and then
' cached. Serialize writes indented XML into memory, SaveToFile writes that string to disk, and
' LoadFromFile reads a file into a string and passes it to Deserialize. Because the class is
' MustInherit, reading can only produce one of the derived types named in the XmlInclude
' attributes, chosen by the xsi:type in the input. The Boolean overloads wrap the throwing ones
' and report failure through ByRef arguments.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml

'''<summary>
'''Nachrichtenkopf G2G
'''</summary>
<Serializable(), _
    System.Xml.Serialization.XmlIncludeAttribute(GetType(NachrichtenkopfG2GXInneres)), _
    System.Xml.Serialization.XmlIncludeAttribute(GetType(typeNachrichtenkopfG2G)), _
    System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(TypeName:="Nachrichtenkopf.G2G", [Namespace]:="http://www.osci.de/xinneres/basisnachricht/6")> _
Public MustInherit Class NachrichtenkopfG2G
    Dim midentifikationnachricht As IdentifikationNachricht
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("identifikation.nachricht", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property identifikationnachricht As IdentifikationNachricht
        Get
            Return Me.midentifikationnachricht
        End Get
        Set(ByVal value As IdentifikationNachricht)
            Me.midentifikationnachricht = value
        End Set
    End Property

    Dim mleser As Behoerde
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property leser As Behoerde
        Get
            Return Me.mleser
        End Get
        Set(ByVal value As Behoerde)
            Me.mleser = value
        End Set
    End Property

    Dim mautor As BehoerdeErreichbar
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property autor As BehoerdeErreichbar
        Get
            Return Me.mautor
        End Get
        Set(ByVal value As BehoerdeErreichbar)
            Me.mautor = value
        End Set
    End Property

#Region "serialization"
    ''' <summary>
    ''' Shared cache of the serializer, reused by every instance and by every static Deserialize and
    ''' LoadFromFile call of this class.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' XmlSerializer for object serialization
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' The serializer is built the first time a read or write needs it; later calls return
            ' the same instance.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(NachrichtenkopfG2G))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' XmlSerializer calls a ShouldSerialize method named after a member before writing that
    ''' member. Returning False while the field is Nothing leaves the element out of the output
    ''' instead of writing an empty one.
    ''' </summary>
    Public Overridable Function ShouldSerializeidentifikationnachricht() As Boolean
        Return Not Object.Equals(midentifikationnachricht, Nothing)
    End Function

    ''' <summary>
    ''' The leser element follows the same rule: it is left out while the field is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializeleser() As Boolean
        Return Not Object.Equals(mleser, Nothing)
    End Function

    ''' <summary>
    ''' The autor element is likewise omitted while unset.
    ''' </summary>
    Public Overridable Function ShouldSerializeautor() As Boolean
        Return Not Object.Equals(mautor, Nothing)
    End Function
    ''' <summary>
    ''' Serializes current NachrichtenkopfG2G object to XML data
    ''' </summary>
    ''' <returns>XML string</returns>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim mstream As MemoryStream = Nothing
        Try
            ' The XML is built in memory so that the result can be read back as one string.
            mstream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            ' Two-space indentation and one attribute per line only affect readability; reading
            ' the XML back does not depend on this layout.
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(mstream, settings)
            SerializerXml.Serialize(writer, Me)

            ' Writing leaves the stream position at the end, so without this rewind ReadToEnd
            ' would return an empty string.
            mstream.Seek(0, SeekOrigin.Begin)

            reader = New StreamReader(mstream)
            Return reader.ReadToEnd()
        Finally
            If reader IsNot Nothing Then reader.Dispose()
            If mstream IsNot Nothing Then mstream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialize object from input data
    ''' </summary>
    ''' <param name="input">input string</param>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As NachrichtenkopfG2G, ByRef exception As Exception) As Boolean
        ' Both ByRef results are reset first, so a failed parse leaves obj as Nothing and a
        ' successful one leaves exception as Nothing.
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deserialize object from input data
    ''' </summary>
    ''' <param name="input">input string</param>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As NachrichtenkopfG2G) As Boolean
        ' This convenience form discards the error detail and reports only success or failure.
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Deserialize object from input data
    ''' </summary>
    ''' <param name="input">input string</param>
    Public Shared Function Deserialize(ByVal input As String) As NachrichtenkopfG2G
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' The serializer picks the concrete derived type from the xsi:type in the input, and
            ' CType narrows the Object result. A root element that does not match this type makes
            ' Deserialize throw InvalidOperationException.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), NachrichtenkopfG2G)
        Finally
            If stringReader IsNot Nothing Then stringReader.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialize object from input stream
    ''' </summary>
    ''' <param name="s">input stream</param>
    Public Shared Function Deserialize(ByVal s As Stream) As NachrichtenkopfG2G
        ' Reading starts at the stream's current position, and the stream is left open; the caller
        ' owns and disposes it.
        Return CType(SerializerXml.Deserialize(s), NachrichtenkopfG2G)
    End Function

    ''' <summary>
    ''' Saves serialized object to file
    ''' </summary>
    ''' <param name="fileName">filename including path</param>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves serialized object to file
    ''' </summary>
    ''' <param name="fileName">filename including path</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' The object is serialized before the file is opened, so a serialization error leaves
            ' an existing file untouched.
            Dim str As String = Serialize()
            Dim file As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one with UTF-8 text, and
            ' WriteLine adds a line break after the XML.
            streamWriter = file.CreateText()
            streamWriter.WriteLine(str)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Loads object from file
    ''' </summary>
    ''' <param name="fileName">full path to file</param>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As NachrichtenkopfG2G, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads object from file
    ''' </summary>
    ''' <param name="fileName">full path to file</param>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As NachrichtenkopfG2G) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Loads object from file
    ''' </summary>
    ''' <param name="fileName">full path to file</param>
    Public Shared Function LoadFromFile(ByVal fileName As String) As NachrichtenkopfG2G
        Dim fileStream As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist. A missing file throws
            ' FileNotFoundException, which the Boolean overloads turn into False.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(fileStream)
            ' The whole file is read and both handles are closed before parsing, so the file is
            ' not held open while the XML is deserialized.
            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            fileStream.Close()

            Return Deserialize(xmlString)
        Finally
            If fileStream IsNot Nothing Then fileStream.Dispose()
            If streamReader IsNot Nothing Then streamReader.Dispose()
        End Try
    End Function
#End Region

End Class
