' Carries a technical identifier together with an instance number reference, as two optional text
' elements. XmlSerializer writes each element only when its ShouldSerialize method sees a
' non-empty string, so null and empty values disappear from the output alike. Conversion runs
' through one shared serializer. The string, stream and file methods all lead into Serialize or
' Deserialize(String), and the Boolean overloads wrap them to report failure instead of throwing.
Imports System.Xml
Imports System.IO
Imports System.Xml.Serialization
Imports System
''' <summary>
'''Eindeutige technische Kennung der Rolle und des Beteiligten
''' </summary>
<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>  _
Public Class TypeGDSBeteiligungRolleRollenID
    
    ''' <summary>
    ''' The field behind id, which has no element attribute, so it is written under the element name
    ''' id.
    ''' </summary>
    Private mid As String
    
    Private mrefinstanznummer As String
    
    Public Property id() As String
        Get
            Return Me.mid
        End Get
        Set
            Me.mid = value
        End Set
    End Property
    
    ''' <summary>
    ''' The property name cannot contain a dot, so the attribute maps it to the element name
    ''' ref.instanznummer.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ref.instanznummer")>  _
    Public Property refinstanznummer() As String
        Get
            Return Me.mrefinstanznummer
        End Get
        Set
            Me.mrefinstanznummer = value
        End Set
    End Property
    
    '''<summary>
    '''Serialisiert dieses XML-Fragment als XML-Element
    '''</summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                ' The serializer is created lazily on the first access, then shared through the
                ' static field by all instances and calls.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSBeteiligungRolleRollenID))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    '''<summary>
    '''Prüft, ob die Seriaisierung als XML-Element erfolgen kann.
    '''</summary>
    Public Overridable Function ShouldSerializeid() As Boolean
        ' Because IsNullOrEmpty is used, both Nothing and "" suppress the id element. For example,
        ' id = "" with refinstanznummer = "2" is written as a single ref.instanznummer element
        ' holding 2.
        Return  Not (String.IsNullOrEmpty(Me.id))
    End Function
    
    '''<summary>
    '''Prüft, ob die Seriaisierung als XML-Element erfolgen kann.
    '''</summary>
    Public Overridable Function ShouldSerializerefinstanznummer() As Boolean
        ' The same rule applies to the reference. After a round trip, a value that was "" comes
        ' back as Nothing, because no element was written for it.
        Return  Not (String.IsNullOrEmpty(Me.refinstanznummer))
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
            ' The writer writes into the memory buffer with two-space indentation and attributes
            ' on their own lines, so the result is readable rather than compact.
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(xw, Me)
            ' After writing, the position is at the end of the buffer. Rewinding is what lets
            ' ReadToEnd return the whole document.
            ms.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(ms)
            Result = reader.ReadToEnd()
        Finally
            ' Disposing the reader also closes ms. The check on ms handles a failure that happened
            ' before the reader was created.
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
    '''Lädt ein XML-Fragment von Type.GDS.Beteiligung.Rolle.IDs
    '''</summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSBeteiligungRolleRollenID, ByRef exception As Exception) As Boolean
        ' The out parameters are reset before the attempt, so failure always yields Nothing in obj
        ' together with the exception.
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
    '''Lädt ein XML-Fragment von Type.GDS.Beteiligung.Rolle.IDs
    '''</summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSBeteiligungRolleRollenID) As Boolean
        ' This is the same as the three-argument overload, with the exception thrown away.
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    '''<summary>
    '''Lädt ein XML-Fragment von Type.GDS.Beteiligung.Rolle.IDs
    '''</summary>
    Public Shared Overloads Function Deserialize(ByVal input As String) As TypeGDSBeteiligungRolleRollenID
        Dim Result As TypeGDSBeteiligungRolleRollenID
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' The input must have the root element and namespace this serializer expects, as
            ' Serialize writes them. Malformed or foreign XML raises an exception, which
            ' propagates here.
            Result = CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeGDSBeteiligungRolleRollenID)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
        Return Result
    End Function
    
    '''<summary>
    '''Lädt ein XML-Fragment von Type.GDS.Beteiligung.Rolle.IDs
    '''</summary>
    Public Shared Overloads Function Deserialize(ByVal s As System.IO.Stream) As TypeGDSBeteiligungRolleRollenID
        Dim Result As TypeGDSBeteiligungRolleRollenID
        ' The serializer reads from the caller's stream as it stands and does not close it.
        Result = CType(SerializerXml.Deserialize(s),TypeGDSBeteiligungRolleRollenID)
        Return Result
    End Function
    
    '''<summary>
    '''Speichert das XML-Fragment von Type.GDS.Beteiligung.Rolle.IDs in einer Datei
    '''</summary>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        ' Any exception from serializing or writing is caught here and returned through exception
        ' with False.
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
    '''Speichert das XML-Fragment von Type.GDS.Beteiligung.Rolle.IDs in einer Datei
    '''</summary>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' Serialization comes first, so a failure here happens before the target file is
            ' created or emptied.
            Dim Xml As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' CreateText overwrites an existing file and writes UTF-8 text. WriteLine then adds a
            ' trailing line break after the XML.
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
    '''Lädt das XML-Fragment von Type.GDS.Beteiligung.Rolle.IDs aus einer Datei
    '''</summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSBeteiligungRolleRollenID, ByRef exception As Exception) As Boolean
        ' A missing file, a read error or XML that does not fit this type all give False, with obj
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
    '''Lädt das XML-Fragment von Type.GDS.Beteiligung.Rolle.IDs aus einer Datei
    '''</summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSBeteiligungRolleRollenID) As Boolean
        ' This delegates to the three-argument overload and discards the exception.
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    '''<summary>
    '''Lädt das XML-Fragment von Type.GDS.Beteiligung.Rolle.IDs aus einer Datei
    '''</summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As TypeGDSBeteiligungRolleRollenID
        Dim Result As TypeGDSBeteiligungRolleRollenID
        Dim fileStream As FileStream = Nothing
        Dim xmlStream As StreamReader = Nothing
        Try
            ' FileMode.Open throws FileNotFoundException for a missing file rather than creating
            ' one. FileAccess.Read opens the file for reading only.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            xmlStream = New StreamReader(fileStream)
            Dim Xml As String = xmlStream.ReadToEnd()
            ' Both handles are closed before parsing. The Finally disposals are needed only when
            ' ReadToEnd fails.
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
