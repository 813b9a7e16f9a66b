' Holds the free description of a role as a choice between two child elements: a coded service
' title or a plain text label. The choice follows the runtime type of Item. Serialize and
' Deserialize(String) do the actual XML work through a shared serializer that is created once. The
' file helpers and the Boolean overloads are thin layers over them: saving serializes and then
' writes the text, loading reads the text and then deserializes, and the wrappers convert
' exceptions into a False result.
Imports System.Xml
Imports System.IO
Imports System.Xml.Serialization
Imports System
''' <summary>
'''Es konnte weder eine Rollenbezeichnung, noch eine Dienstbez./Funktion ausgewählt werden. Umschreibung der Rolle
''' </summary>
<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>  _
Public Class TypeGDSBeteiligungRolleAuswahl_bezeichnung
    
    Private _shouldSerializeItem As Boolean
    
    Private mitem As Object
    
    ''' <summary>
    ''' If Item holds a String, the serializer writes sonstigeBezeichnung; if it holds a
    ''' CodeGDSDienstbezeichnungTyp3, it writes dienstbezeichnung. For example, Item = "Zeuge" is
    ''' written as &lt;sonstigeBezeichnung&gt;Zeuge&lt;/sonstigeBezeichnung&gt;. When reading, the
    ''' element name found determines which of the two types Item receives.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("dienstbezeichnung", GetType(CodeGDSDienstbezeichnungTyp3)),  _
     System.Xml.Serialization.XmlElementAttribute("sonstigeBezeichnung", GetType(String))>  _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
            ' The flag becomes True on any assignment, Nothing included.
            Me._shouldSerializeItem = true
        End Set
    End Property
    
    '''<summary>
    '''Serialisiert dieses XML-Fragment als XML-Element
    '''</summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                ' The serializer is created on the first access and stored in the shared field, so
                ' every later call and every instance reuses it.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSBeteiligungRolleAuswahl_bezeichnung))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    '''<summary>
    '''Prüft, ob die Seriaisierung als XML-Element erfolgen kann.
    '''</summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        ' XmlSerializer calls this by naming convention before writing Item. Only Nothing counts
        ' as absent here. An empty string is not Nothing, so Item = "" still produces an empty
        ' sonstigeBezeichnung element.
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
            ' The output goes to a memory buffer and is indented by two spaces, with attributes on
            ' separate lines. The resulting string is meant for reading, not for minimal size.
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(xw, Me)
            ' The position must go back to the start before reading, because after writing it sits
            ' at the end and nothing would be read.
            ms.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(ms)
            Result = reader.ReadToEnd()
        Finally
            ' The reader's Dispose closes ms as well. The later check on ms covers a failure that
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
    '''Lädt ein XML-Fragment von Type.GDS.Beteiligung.Rolle.Auswahl_bezeichnung
    '''</summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSBeteiligungRolleAuswahl_bezeichnung, ByRef exception As Exception) As Boolean
        ' Clearing both out parameters first guarantees that a failed parse leaves obj as Nothing
        ' and exception set, whatever the caller passed in.
        exception = Nothing
        obj = Nothing
        Try
            ' If Deserialize throws, this assignment never runs, so obj keeps the Nothing set
            ' above.
            obj = Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try

    End Function
    
    '''<summary>
    '''Lädt ein XML-Fragment von Type.GDS.Beteiligung.Rolle.Auswahl_bezeichnung
    '''</summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSBeteiligungRolleAuswahl_bezeichnung) As Boolean
        ' This behaves like the three-argument overload but discards the exception; the caller
        ' learns only success or failure.
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    '''<summary>
    '''Lädt ein XML-Fragment von Type.GDS.Beteiligung.Rolle.Auswahl_bezeichnung
    '''</summary>
    Public Shared Overloads Function Deserialize(ByVal input As String) As TypeGDSBeteiligungRolleAuswahl_bezeichnung
        Dim Result As TypeGDSBeteiligungRolleAuswahl_bezeichnung
        Dim stringReader As StringReader = Nothing
        Try
            ' The StringReader constructor rejects a Nothing input with an ArgumentNullException,
            ' which propagates from this overload.
            stringReader = New StringReader(input)
            Result = CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeGDSBeteiligungRolleAuswahl_bezeichnung)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
        Return Result
    End Function
    
    '''<summary>
    '''Lädt ein XML-Fragment von Type.GDS.Beteiligung.Rolle.Auswahl_bezeichnung
    '''</summary>
    Public Shared Overloads Function Deserialize(ByVal s As System.IO.Stream) As TypeGDSBeteiligungRolleAuswahl_bezeichnung
        Dim Result As TypeGDSBeteiligungRolleAuswahl_bezeichnung
        ' The stream is read from its current position and left open, so closing it remains the
        ' caller's job.
        Result = CType(SerializerXml.Deserialize(s),TypeGDSBeteiligungRolleAuswahl_bezeichnung)
        Return Result
    End Function
    
    '''<summary>
    '''Speichert das XML-Fragment von Type.GDS.Beteiligung.Rolle.Auswahl_bezeichnung in einer Datei
    '''</summary>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        ' Any failure from Serialize, from opening the file or from writing it ends here as False,
        ' with the cause in exception.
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
    '''Speichert das XML-Fragment von Type.GDS.Beteiligung.Rolle.Auswahl_bezeichnung in einer Datei
    '''</summary>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' The XML is produced before the file is touched, so an object that cannot be
            ' serialized never truncates an existing file.
            Dim Xml As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file, or overwrites it if it exists, and writes UTF-8 text.
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(Xml)
            streamWriter.Close()
        Finally
            ' A writer is still open here only if WriteLine failed. After a successful Close, this
            ' Dispose has nothing left to release.
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Lädt das XML-Fragment von Type.GDS.Beteiligung.Rolle.Auswahl_bezeichnung aus einer Datei
    '''</summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSBeteiligungRolleAuswahl_bezeichnung, ByRef exception As Exception) As Boolean
        ' If the file is missing, unreadable or not valid XML for this type, obj stays Nothing and
        ' exception holds the cause.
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
    '''Lädt das XML-Fragment von Type.GDS.Beteiligung.Rolle.Auswahl_bezeichnung aus einer Datei
    '''</summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSBeteiligungRolleAuswahl_bezeichnung) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    '''<summary>
    '''Lädt das XML-Fragment von Type.GDS.Beteiligung.Rolle.Auswahl_bezeichnung aus einer Datei
    '''</summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As TypeGDSBeteiligungRolleAuswahl_bezeichnung
        Dim Result As TypeGDSBeteiligungRolleAuswahl_bezeichnung
        Dim fileStream As FileStream = Nothing
        Dim xmlStream As StreamReader = Nothing
        Try
            ' The file is opened read-only and must already exist; FileMode.Open does not create
            ' it.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            xmlStream = New StreamReader(fileStream)
            Dim Xml As String = xmlStream.ReadToEnd()
            ' The file is released before parsing, so its handle is not held while the XML is
            ' deserialized.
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
