' Holds one participant entry that XmlSerializer writes as exactly one of three child elements,
' picked by the runtime type of the stored object, and wraps that serializer with helpers for
' strings, streams and files. SaveToFile turns the object into a string before writing it, and
' LoadFromFile reads the whole file into a string before handing it to Deserialize(String). The
' Boolean overloads turn any exception into False plus an out parameter. One serializer is built
' on first use and shared by all instances.
Imports System.Xml
Imports System.IO
Imports System.Xml.Serialization
Imports System
<System.Serializable(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de"), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")> _
Public Class TypeGDSBeteiligterAuswahl_beteiligter
    
    Private _shouldSerializeItem As Boolean
    
    Private mitem As Object
    
    ''' <summary>
    ''' Each attribute pairs an element name with a type. When writing, the runtime type of Item
    ''' selects the element, so a TypeGDSOrganisation value becomes organisation. When reading,
    ''' whichever of the three elements is present decides the type of the object placed in Item. A
    ''' value of any other type has no element to map to, and serialization fails.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("natuerlichePerson", GetType(TypeGDSNatuerlichePerson)),  _
     System.Xml.Serialization.XmlElementAttribute("organisation", GetType(TypeGDSOrganisation)),  _
     System.Xml.Serialization.XmlElementAttribute("ra.kanzlei", GetType(TypeGDSRAKanzlei))>  _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
            ' The flag is raised on every assignment, even when value is Nothing.
            Me._shouldSerializeItem = true
        End Set
    End Property
    
    '''<summary>
    '''Serialisiert dieses XML-Fragment als XML-Element
    '''</summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' The serializer is built on the first call and kept in the shared field, so later
            ' calls from every instance reuse it.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSBeteiligterAuswahl_beteiligter))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    '''<summary>
    '''Prüft, ob die Seriaisierung als XML-Element erfolgen kann.
    '''</summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        ' XmlSerializer finds this method by its name. It returns False only when mitem is
        ' Nothing, and in that case no choice element is written at all.
        Return (Not Object.Equals(Me.mitem, Nothing))
    End Function
    
    '''<summary>
    '''Serialisiert dieses XML-Fragment als XML-Element
    '''</summary>
    Public Overridable Function Serialize() As String
        Dim Result As String
        Dim reader As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim xws As New XmlWriterSettings()
            xws.Indent = true
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = true
            ' The writer targets the in-memory buffer with two-space indentation and each
            ' attribute on its own line, so the returned text is laid out for reading rather than
            ' kept compact.
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(xw, Me)
            ' Writing leaves the position at the end of the buffer. Without rewinding, ReadToEnd
            ' would return an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(ms)
            Result = reader.ReadToEnd()
        Finally
            ' Disposing the reader also closes the memory stream. The separate check on ms still
            ' releases the buffer when the failure happened before the reader existed.
            If (Not (reader) Is Nothing) Then
                reader.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try

        Return Result
    End Function
    
    '''<summary>
    '''Lädt ein XML-Fragment von Type.GDS.BeteiligterAuswahl
    '''</summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSBeteiligterAuswahl_beteiligter, ByRef exception As Exception) As Boolean
        ' Both out parameters are cleared first. On failure the caller therefore gets Nothing in
        ' obj and the caught exception, never a value left over from an earlier call.
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try

    End Function
    
    '''<summary>
    '''Lädt ein XML-Fragment von Type.GDS.BeteiligterAuswahl
    '''</summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSBeteiligterAuswahl_beteiligter) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    '''<summary>
    '''Lädt ein XML-Fragment von Type.GDS.BeteiligterAuswahl
    '''</summary>
    Public Shared Overloads Function Deserialize(ByVal input As String) As TypeGDSBeteiligterAuswahl_beteiligter
        Dim Result As TypeGDSBeteiligterAuswahl_beteiligter
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' The text must carry the root element and namespace this serializer expects, as
            ' Serialize produces them. Other or malformed XML makes Deserialize throw, and this
            ' overload lets the exception propagate.
            Result = CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeGDSBeteiligterAuswahl_beteiligter)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
        Return Result
    End Function
    
    '''<summary>
    '''Lädt ein XML-Fragment von Type.GDS.BeteiligterAuswahl
    '''</summary>
    Public Shared Overloads Function Deserialize(ByVal s As System.IO.Stream) As TypeGDSBeteiligterAuswahl_beteiligter
        Dim Result As TypeGDSBeteiligterAuswahl_beteiligter
        ' The serializer reads from the caller's stream at its current position and does not close
        ' it, so the caller keeps ownership of the stream.
        Result = CType(SerializerXml.Deserialize(s),TypeGDSBeteiligterAuswahl_beteiligter)
        Return Result
    End Function
    
    '''<summary>
    '''Speichert das XML-Fragment von Type.GDS.BeteiligterAuswahl in einer Datei
    '''</summary>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Speichert das XML-Fragment von Type.GDS.BeteiligterAuswahl in einer Datei
    '''</summary>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' Serializing before the file is opened means a serialization failure leaves any
            ' existing file untouched.
            Dim Xml As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            ' WriteLine puts one line break after the XML text.
            streamWriter.WriteLine(Xml)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Lädt das XML-Fragment von Type.GDS.BeteiligterAuswahl aus einer Datei
    '''</summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSBeteiligterAuswahl_beteiligter, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Lädt das XML-Fragment von Type.GDS.BeteiligterAuswahl aus einer Datei
    '''</summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSBeteiligterAuswahl_beteiligter) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    '''<summary>
    '''Lädt das XML-Fragment von Type.GDS.BeteiligterAuswahl aus einer Datei
    '''</summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As TypeGDSBeteiligterAuswahl_beteiligter
        Dim Result As TypeGDSBeteiligterAuswahl_beteiligter
        Dim fileStream As FileStream = Nothing
        Dim xmlStream As StreamReader = Nothing
        Try
            ' FileMode.Open needs an existing file, so a missing path throws FileNotFoundException
            ' instead of creating a file.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            xmlStream = New StreamReader(fileStream)
            Dim Xml As String = xmlStream.ReadToEnd()
            ' Both handles are closed before parsing, so the file is no longer held open while the
            ' XML is deserialized. The disposals in Finally matter only when reading fails part
            ' way.
            xmlStream.Close()
            fileStream.Close()
            Result = Deserialize(Xml)
        Finally
            If (Not (fileStream) Is Nothing) Then
                fileStream.Dispose()
            End If
            If (Not (xmlStream) Is Nothing) Then
                xmlStream.Dispose()
            End If
        End Try

        Return Result
    End Function
End Class
