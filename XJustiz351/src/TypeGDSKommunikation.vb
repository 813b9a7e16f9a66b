' Holds one communication entry (a kind, an optional addition and a connection string) and
' converts it to and from XML text and files through one shared XmlSerializer. Serialize renders
' the object as indented XML. SaveToFile writes that text to disk, and LoadFromFile reads a file
' as text and hands it to the string overload of Deserialize. The Boolean overloads wrap the
' throwing ones: they reset their ByRef outputs first and report failure through the return value.
' XmlSerializer finds the ShouldSerialize functions by name and uses them to decide which elements
' appear in the output.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

'''<summary>
'''Kommunikationsangaben
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Kommunikation", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSKommunikation
    
    Private mtelekommunikationsart As CodeGDSTelekommunikationsart
    
    Private mtelekommunikationszusatz As CodeGDSTelekommunikationszusatz
    
    Private mverbindung As String
    
    '''<summary>
    '''Telekommunikationsart, z. B. Telefax, E-Mail
    '''</summary>
    Public Property telekommunikationsart() As CodeGDSTelekommunikationsart
        Get
            Return Me.mtelekommunikationsart
        End Get
        Set
            Me.mtelekommunikationsart = value
        End Set
    End Property
    
    '''<summary>
    '''Telekommunikationszusatz
    '''</summary>
    Public Property telekommunikationszusatz() As CodeGDSTelekommunikationszusatz
        Get
            Return Me.mtelekommunikationszusatz
        End Get
        Set
            Me.mtelekommunikationszusatz = value
        End Set
    End Property
    
    ''' <summary>
    ''' Written as an element only when it is neither Nothing nor empty; see
    ''' ShouldSerializeverbindung.
    ''' </summary>
    Public Property verbindung() As String
        Get
            Return Me.mverbindung
        End Get
        Set
            Me.mverbindung = value
        End Set
    End Property
    
    ''' <summary>
    ''' Built on first access and then kept in _serializerXml, so every Serialize and Deserialize
    ''' call of this class reuses one serializer instead of constructing a new one.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSKommunikation))
            End If
            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' XmlSerializer calls this by its name pattern before writing telekommunikationsart; False
    ''' leaves the element out of the output.
    ''' </summary>
    Public Overridable Function ShouldSerializetelekommunikationsart() As Boolean
        Return Not Object.Equals(Me.telekommunikationsart, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializetelekommunikationszusatz() As Boolean
        Return Not Object.Equals(Me.telekommunikationszusatz, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializeverbindung() As Boolean
        ' Nothing and "" both count as absent. An empty connection string therefore produces no
        ' verbindung element, and reading that XML back yields Nothing rather than "".
        Return Not String.IsNullOrEmpty(Me.verbindung)
    End Function
    
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try 
            memoryStream = new MemoryStream
            Dim writerSettings As XmlWriterSettings = new XmlWriterSettings
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, writerSettings)
            SerializerXml.Serialize(xmlWriter, me)
            ' The writer leaves the stream positioned at its end. Without rewinding, ReadToEnd
            ' would return an empty string.
            memoryStream.Seek(0, SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            
            Return streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Clears obj and exception before trying. On failure the caller gets False, obj = Nothing and
    ''' the caught exception, instead of a thrown error.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSKommunikation, ByRef exception As Exception) As Boolean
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
    
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGDSKommunikation) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Overloads Function Deserialize(ByVal input As String) As TypeGDSKommunikation
        Dim stringReader As StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            ' Null input throws from the StringReader constructor. Malformed XML, or a root
            ' element that does not match this type, surfaces as an exception from the serializer;
            ' the Finally block still releases the reader.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeGDSKommunikation)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open, so the caller keeps
    ''' ownership and must close it.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal s As Stream) As TypeGDSKommunikation
        Return CType(SerializerXml.Deserialize(s),TypeGDSKommunikation)
    End Function
    
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = new FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one and writes UTF-8 text.
            ' WriteLine adds a line break after the document.
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSKommunikation, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSKommunikation) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As TypeGDSKommunikation
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' FileMode.Open throws when the file is missing, so a nonexistent path fails here
            ' before anything is parsed.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            ' Both readers are closed before parsing, so the file is not held open during
            ' Deserialize. The Finally block disposes them again only to cover the error paths,
            ' and a second Dispose has no effect.
            sr.Close
            file.Close
            
            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class
