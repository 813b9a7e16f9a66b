' Describes one role of a participant in a proceeding. The role combines a role number, optional
' technical IDs, a coded role title, a sequence number, a reference code and optional free
' descriptions. Arrays become repeated sibling elements, and the scalar members are dropped from
' the output by their ShouldSerialize methods when null or empty. The sequence number starts at
' "1", and that value doubles as its declared default. As in the related types, one shared
' serializer backs Serialize and Deserialize(String), and the file and Boolean helpers build on
' those two.
Imports System.Xml
Imports System.IO
Imports System.Xml.Serialization
Imports System
''' <summary>
'''Rolle eines Beteiligten im Verfahren
''' </summary>
<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>  _
Public Class TypeGDSBeteiligungRolle
    
    Private mrollennummer As String
    
    ''' <summary>
    ''' Each entry is written as its own rollenID element, and Nothing writes none.
    ''' </summary>
    Private mrollenID() As TypeGDSBeteiligungRolleRollenID
    
    Private mrollenbezeichnung As CodeGDSRollenbezeichnungTyp3
    
    ''' <summary>
    ''' The initializer runs for every new instance, including the one XmlSerializer creates while
    ''' reading. XML without an nr element therefore still yields nr = "1".
    ''' </summary>
    Private mnr As String = "1"
    
    Private mgeschaeftszeichen As String
    
    Private mreferenz() As TypeGDSRefRollennummer
    
    Private mauswahl_bezeichnung() As TypeGDSBeteiligungRolleAuswahl_bezeichnung
    
    Public Property rollennummer() As String
        Get
            Return Me.mrollennummer
        End Get
        Set
            Me.mrollennummer = value
        End Set
    End Property
    
    ''' <summary>
    ''' The array maps to repeated rollenID elements without a container. On reading, each one found
    ''' becomes one entry.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("rollenID")>  _
    Public Property rollenID() As TypeGDSBeteiligungRolleRollenID()
        Get
            Return Me.mrollenID
        End Get
        Set
            Me.mrollenID = value
        End Set
    End Property
    
    Public Property rollenbezeichnung() As CodeGDSRollenbezeichnungTyp3
        Get
            Return Me.mrollenbezeichnung
        End Get
        Set
            Me.mrollenbezeichnung = value
        End Set
    End Property
    
    ''' <summary>
    ''' The schema type xs:integer is held here as a String. ShouldSerializenr drops Nothing and "".
    ''' DefaultValue("1") declares "1" as the default, and XmlSerializer omits a member holding its
    ''' DefaultValue. Thus nr = "1" or "" writes no element, nr = "3" writes an nr element holding
    ''' 3, and reading XML without nr restores "1".
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer"),  _
     System.ComponentModel.DefaultValueAttribute("1")>  _
    Public Property nr() As String
        Get
            Return Me.mnr
        End Get
        Set
            Me.mnr = value
        End Set
    End Property
    
    Public Property geschaeftszeichen() As String
        Get
            Return Me.mgeschaeftszeichen
        End Get
        Set
            Me.mgeschaeftszeichen = value
        End Set
    End Property
    
    ''' <summary>
    ''' The array maps to one referenz element per entry. Nothing or an empty array writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("referenz")>  _
    Public Property referenz() As TypeGDSRefRollennummer()
        Get
            Return Me.mreferenz
        End Get
        Set
            Me.mreferenz = value
        End Set
    End Property
    
    ''' <summary>
    ''' The array maps to one auswahl_bezeichnung element per entry. Each entry carries its own
    ''' choice between a coded title and free text.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("auswahl_bezeichnung")>  _
    Public Property auswahl_bezeichnung() As TypeGDSBeteiligungRolleAuswahl_bezeichnung()
        Get
            Return Me.mauswahl_bezeichnung
        End Get
        Set
            Me.mauswahl_bezeichnung = value
        End Set
    End Property
    
    '''<summary>
    '''Serialisiert dieses XML-Fragment als XML-Element
    '''</summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                ' The serializer is built on first access and stored in the shared field, so every
                ' later call and instance reuses it.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSBeteiligungRolle))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    '''<summary>
    '''Prüft, ob die Seriaisierung als XML-Element erfolgen kann.
    '''</summary>
    Public Overridable Function ShouldSerializerollenbezeichnung() As Boolean
        ' The coded role title is written only when it is not Nothing.
        Return (Not Object.Equals(Me.mrollenbezeichnung,Nothing))
    End Function
    
    '''<summary>
    '''Prüft, ob die Seriaisierung als XML-Element erfolgen kann.
    '''</summary>
    Public Overridable Function ShouldSerializerollennummer() As Boolean
        ' Both Nothing and "" suppress rollennummer, so after a round trip an empty value comes
        ' back as Nothing.
        Return  Not (String.IsNullOrEmpty(Me.rollennummer))
    End Function
    
    '''<summary>
    '''Prüft, ob die Seriaisierung als XML-Element erfolgen kann.
    '''</summary>
    Public Overridable Function ShouldSerializenr() As Boolean
        ' Only Nothing and "" are filtered here. The value "1" is left to the DefaultValue
        ' handling described at the property.
        Return  Not (String.IsNullOrEmpty(Me.nr))
    End Function
    
    '''<summary>
    '''Prüft, ob die Seriaisierung als XML-Element erfolgen kann.
    '''</summary>
    Public Overridable Function ShouldSerializegeschaeftszeichen() As Boolean
        ' The business reference is omitted when it is null or empty, just like rollennummer.
        Return  Not (String.IsNullOrEmpty(Me.geschaeftszeichen))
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
            ' The writer targets the memory buffer with two-space indentation and one attribute
            ' per line, so the text is laid out for reading.
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(xw, Me)
            ' After writing, the position is at the end of the buffer. Without rewinding,
            ' ReadToEnd would return nothing.
            ms.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(ms)
            Result = reader.ReadToEnd()
        Finally
            ' Disposing the reader also closes ms. The check on ms still runs when a failure
            ' happened before the reader was created.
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
    '''Lädt ein XML-Fragment von Type.GDS.Beteiligung.Rolle
    '''</summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSBeteiligungRolle, ByRef exception As Exception) As Boolean
        ' Both out parameters are reset first, so a failed parse returns False with obj as Nothing
        ' and the exception set.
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
    '''Lädt ein XML-Fragment von Type.GDS.Beteiligung.Rolle
    '''</summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSBeteiligungRolle) As Boolean
        ' This is the same as the three-argument overload, except that the exception is discarded.
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    '''<summary>
    '''Lädt ein XML-Fragment von Type.GDS.Beteiligung.Rolle
    '''</summary>
    Public Shared Overloads Function Deserialize(ByVal input As String) As TypeGDSBeteiligungRolle
        Dim Result As TypeGDSBeteiligungRolle
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' The input must carry the root element and namespace this serializer expects, as
            ' produced by Serialize. Malformed or foreign XML, or a Nothing input, throws from
            ' here.
            Result = CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeGDSBeteiligungRolle)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
        Return Result
    End Function
    
    '''<summary>
    '''Lädt ein XML-Fragment von Type.GDS.Beteiligung.Rolle
    '''</summary>
    Public Shared Overloads Function Deserialize(ByVal s As System.IO.Stream) As TypeGDSBeteiligungRolle
        Dim Result As TypeGDSBeteiligungRolle
        ' The serializer reads from the caller's stream at its current position and does not close
        ' it.
        Result = CType(SerializerXml.Deserialize(s),TypeGDSBeteiligungRolle)
        Return Result
    End Function
    
    '''<summary>
    '''Speichert das XML-Fragment von Type.GDS.Beteiligung.Rolle in einer Datei
    '''</summary>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        ' Any failure while serializing, creating or writing the file becomes False, with the
        ' cause in exception.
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
    '''Speichert das XML-Fragment von Type.GDS.Beteiligung.Rolle in einer Datei
    '''</summary>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' The XML is built before the file is opened, so a serialization failure never empties
            ' an existing file.
            Dim Xml As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one, writing UTF-8 text.
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(Xml)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Lädt das XML-Fragment von Type.GDS.Beteiligung.Rolle aus einer Datei
    '''</summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSBeteiligungRolle, ByRef exception As Exception) As Boolean
        ' A missing file, a read error or XML that does not fit this type gives False, with obj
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
    '''Lädt das XML-Fragment von Type.GDS.Beteiligung.Rolle aus einer Datei
    '''</summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSBeteiligungRolle) As Boolean
        ' This delegates to the three-argument overload and discards the exception.
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    '''<summary>
    '''Lädt das XML-Fragment von Type.GDS.Beteiligung.Rolle aus einer Datei
    '''</summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As TypeGDSBeteiligungRolle
        Dim Result As TypeGDSBeteiligungRolle
        Dim fileStream As FileStream = Nothing
        Dim xmlStream As StreamReader = Nothing
        Try
            ' The file is opened read-only and must already exist; a missing path throws
            ' FileNotFoundException.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            xmlStream = New StreamReader(fileStream)
            Dim Xml As String = xmlStream.ReadToEnd()
            ' Both handles are closed before parsing, so the file is not held open during
            ' deserialization. The disposals in Finally matter only when reading fails.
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
