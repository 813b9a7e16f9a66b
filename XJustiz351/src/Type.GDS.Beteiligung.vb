' Joins a participant to the list of roles that participant holds, and maps both to XML under the
' named schema type Type.GDS.Beteiligung. Each role is written as a repeated rolle element with no
' wrapping container, and the participant element is dropped when it is Nothing. As in the related
' types, a single shared serializer does the conversion. Saving and loading go through Serialize
' and Deserialize(String), and the Boolean overloads report failure instead of throwing.
Imports System.Xml
Imports System.IO
Imports System.Xml.Serialization
Imports System
<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Beteiligung", [Namespace]:="http://www.xjustiz.de"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>  _
Public Class TypeGDSBeteiligung
    
    Private mrolle() As TypeGDSBeteiligungRolle
    
    Private mbeteiligter As TypeGDSBeteiligter
    
    ''' <summary>
    ''' Putting XmlElement on an array property makes each entry a sibling rolle element directly
    ''' inside this element. Two roles give two rolle elements, while Nothing or an empty array
    ''' gives none. When reading, every rolle element found becomes one entry of the array.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("rolle")>  _
    Public Property rolle() As TypeGDSBeteiligungRolle()
        Get
            Return Me.mrolle
        End Get
        Set
            Me.mrolle = value
        End Set
    End Property
    
    Public Property beteiligter() As TypeGDSBeteiligter
        Get
            Return Me.mbeteiligter
        End Get
        Set
            Me.mbeteiligter = value
        End Set
    End Property
    
    '''<summary>
    '''Serialisiert dieses XML-Fragment als XML-Element
    '''</summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                ' The serializer is created on the first call and cached in the shared field, so
                ' all instances reuse it.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSBeteiligung))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    '''<summary>
    '''Prüft, ob die Seriaisierung als XML-Element erfolgen kann.
    '''</summary>
    Public Overridable Function ShouldSerializebeteiligter() As Boolean
        ' XmlSerializer calls this by name. The participant element is omitted only when
        ' mbeteiligter is Nothing.
        Return (Not Object.Equals(Me.mbeteiligter,Nothing))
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
            ' Output goes to the memory buffer with two-space indentation and one attribute per
            ' line.
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(xw, Me)
            ' Rewinding to the start is needed, because after writing the position is at the end
            ' and ReadToEnd would yield an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(ms)
            Result = reader.ReadToEnd()
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose()
            End If
            ' The reader's Dispose already closes ms. This check covers a failure before the
            ' reader was created.
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try

        Return Result
    End Function
    
    '''<summary>
    '''Lädt ein XML-Fragment von Type.GDS.Beteiligung
    '''</summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSBeteiligung, ByRef exception As Exception) As Boolean
        ' Both out parameters are cleared up front, so after a failed parse obj is Nothing and
        ' exception holds the error.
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
    '''Lädt ein XML-Fragment von Type.GDS.Beteiligung
    '''</summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSBeteiligung) As Boolean
        ' This has the same outcome as the three-argument overload, with the exception discarded.
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    '''<summary>
    '''Lädt ein XML-Fragment von Type.GDS.Beteiligung
    '''</summary>
    Public Shared Overloads Function Deserialize(ByVal input As String) As TypeGDSBeteiligung
        Dim Result As TypeGDSBeteiligung
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' The text must have the root element and namespace this serializer expects, as
            ' produced by Serialize. Other or malformed XML throws from this overload.
            Result = CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeGDSBeteiligung)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
        Return Result
    End Function
    
    '''<summary>
    '''Lädt ein XML-Fragment von Type.GDS.Beteiligung
    '''</summary>
    Public Shared Overloads Function Deserialize(ByVal s As System.IO.Stream) As TypeGDSBeteiligung
        Dim Result As TypeGDSBeteiligung
        ' The serializer reads from the stream's current position and leaves the stream open for
        ' the caller to close.
        Result = CType(SerializerXml.Deserialize(s),TypeGDSBeteiligung)
        Return Result
    End Function
    
    '''<summary>
    '''Speichert das XML-Fragment von Type.GDS.Beteiligung in einer Datei
    '''</summary>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        ' Exceptions from serializing or file access are returned through exception together with
        ' False.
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
    '''Speichert das XML-Fragment von Type.GDS.Beteiligung in einer Datei
    '''</summary>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' Serializing first means a failure leaves an existing file unchanged.
            Dim Xml As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            ' CreateText has already replaced any earlier contents of the file. WriteLine adds one
            ' line break after the XML.
            streamWriter.WriteLine(Xml)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Lädt das XML-Fragment von Type.GDS.Beteiligung aus einer Datei
    '''</summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSBeteiligung, ByRef exception As Exception) As Boolean
        ' A missing or unreadable file, or XML that does not fit this type, gives False with obj
        ' left as Nothing.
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
    '''Lädt das XML-Fragment von Type.GDS.Beteiligung aus einer Datei
    '''</summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSBeteiligung) As Boolean
        ' This delegates to the three-argument overload and drops the exception.
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    '''<summary>
    '''Lädt das XML-Fragment von Type.GDS.Beteiligung aus einer Datei
    '''</summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As TypeGDSBeteiligung
        Dim Result As TypeGDSBeteiligung
        Dim fileStream As FileStream = Nothing
        Dim xmlStream As StreamReader = Nothing
        Try
            ' The existing file is opened read-only; FileMode.Open throws when the path does not
            ' exist.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            xmlStream = New StreamReader(fileStream)
            Dim Xml As String = xmlStream.ReadToEnd()
            ' The handles are closed before parsing, so the file is free again during
            ' deserialization.
            xmlStream.Close()
            fileStream.Close()
            ' Parsing reuses the string overload, so files and strings are read by the same rules.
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
