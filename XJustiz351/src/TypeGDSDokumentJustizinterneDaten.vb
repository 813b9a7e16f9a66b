' Holds a set of Boolean flags and two page-number strings for a document, and converts them to
' and from XML as a string, a stream or a file. Each Boolean setter raises a private flag. The
' matching ShouldSerialize method returns that flag, and XmlSerializer finds these methods by
' name. So a Boolean element appears only after an explicit assignment or after being read from
' XML. The page numbers are written only when non-empty. Every path uses the one shared
' SerializerXml: the file loaders read text and pass it to Deserialize(String), and SaveToFile
' writes what Serialize returns.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSDokumentJustizinterneDaten
    
    ''' <summary>
    ''' Only the zustellung41StPO setter sets this flag, and nothing here clears it, so once set the
    ''' element stays in every later Serialize output.
    ''' </summary>
    Private _shouldSerializezustellung41StPO As Boolean
    
    Private _shouldSerializejustizkostenrelevanz As Boolean
    
    Private _shouldSerializenurMetadaten As Boolean
    
    ''' <summary>
    ''' Starts as True, but its flag starts False, so an untouched instance writes no nurMetadaten
    ''' element; assigning True explicitly makes the element appear.
    ''' </summary>
    Private mnurMetadaten As Boolean = true
    
    ''' <summary>
    ''' Both page numbers are kept as plain text; their ShouldSerialize methods decide whether they
    ''' are emitted.
    ''' </summary>
    Private mersteSeitennummer As String
    
    Private mletzteSeitennummer As String
    
    ''' <summary>
    ''' The initial False matches the DefaultValue(false) declared on the property.
    ''' </summary>
    Private mjustizkostenrelevanz As Boolean = false
    
    Private mzustellung41StPO As Boolean
    
    ''' <summary>
    ''' Shared by all instances and filled lazily by SerializerXml on first access.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    Public Property nurMetadaten() As Boolean
        Get
            Return Me.mnurMetadaten
        End Get
        Set
            Me.mnurMetadaten = value
            ' The flag is set even when the new value equals the old one, so assigning a property
            ' is enough to force its element into the XML.
            _shouldSerializenurMetadaten = true
        End set
    End Property
    
    Public Property ersteSeitennummer() As String
        Get
            Return Me.mersteSeitennummer
        End Get
        Set
            Me.mersteSeitennummer = value
        End set
    End Property
    
    Public Property letzteSeitennummer() As String
        Get
            Return Me.mletzteSeitennummer
        End Get
        Set
            Me.mletzteSeitennummer = value
        End set
    End Property
    
    <System.ComponentModel.DefaultValueAttribute(false)>  _
    Public Property justizkostenrelevanz() As Boolean
        Get
            Return Me.mjustizkostenrelevanz
        End Get
        Set
            Me.mjustizkostenrelevanz = value
            _shouldSerializejustizkostenrelevanz = true
        End set
    End Property
    
    Public Property zustellung41StPO() As Boolean
        Get
            Return Me.mzustellung41StPO
        End Get
        Set
            Me.mzustellung41StPO = value
            _shouldSerializezustellung41StPO = true
        End set
    End Property
    
    ''' <summary>
    ''' Creates the serializer once and then returns the cached one, so Serialize, the Deserialize
    ''' overloads and the file helpers all reuse the same instance.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSDokumentJustizinterneDaten))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializenurMetadaten() As Boolean
        ' Returning False makes XmlSerializer skip the element entirely instead of writing the
        ' default True.
        Return _shouldSerializenurMetadaten
    End Function
    
    Public Overridable Function ShouldSerializejustizkostenrelevanz() As Boolean
        Return _shouldSerializejustizkostenrelevanz
    End Function
    
    Public Overridable Function ShouldSerializezustellung41StPO() As Boolean
        Return _shouldSerializezustellung41StPO
    End Function
    
    Public Overridable Function ShouldSerializeersteSeitennummer() As Boolean
        ' An empty string counts as absent, so "" and Nothing produce the same XML: no
        ' ersteSeitennummer element.
        Return Not String.IsNullOrEmpty(Me.ersteSeitennummer)
    End Function
    
    Public Overridable Function ShouldSerializeletzteSeitennummer() As Boolean
        Return Not String.IsNullOrEmpty(Me.letzteSeitennummer)
    End Function
    
    ''' <summary>
    ''' Writes into an in-memory buffer through an XmlWriter with two-space indentation and one
    ''' attribute per line, then reads the buffer back as a string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader
        Dim memoryStream As MemoryStream
        Try 
            streamReader = Nothing
            memoryStream = New MemoryStream
            Dim xmlWriterSettings As New XmlWriterSettings
            xmlWriterSettings.Indent = true
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = true
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' The writer leaves the buffer positioned at its end; without rewinding, ReadToEnd
            ' would return an empty string.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd
        Finally
            ' Disposing the reader also closes the MemoryStream beneath it; MemoryStream tolerates
            ' the second Dispose that follows.
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Does not throw: obj and exception are reset first, so a False result leaves obj as Nothing
    ''' with the error in exception, and a True result leaves exception as Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSDokumentJustizinterneDaten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSDokumentJustizinterneDaten.Deserialize(input)
            Deserialize = true
        Catch e As System.Exception
            exception = e
            Deserialize = false
        End Try
    End Function
    
    ''' <summary>
    ''' Like the three-argument overload, but the exception is dropped, so the caller sees only
    ''' success or failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSDokumentJustizinterneDaten) As Boolean
        Dim exception As System.Exception = Nothing
        Deserialize = TypeGDSDokumentJustizinterneDaten.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws on bad input: XmlSerializer reports malformed or mismatching XML as
    ''' InvalidOperationException, and a Nothing input already fails when the StringReader is
    ''' created.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSDokumentJustizinterneDaten
        Dim stringReader As StringReader
        Try 
            stringReader = New StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeGDSDokumentJustizinterneDaten)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Parses from the stream's current position and leaves the stream open; the caller keeps
    ''' ownership.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeGDSDokumentJustizinterneDaten
        Return CType(SerializerXml.Deserialize(s),TypeGDSDokumentJustizinterneDaten)
    End Function
    
    ''' <summary>
    ''' Runs SaveToFile(String) and returns any I/O or serialization error through exception instead
    ''' of throwing it.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            SaveToFile = true
        Catch e As System.Exception
            exception = e
            SaveToFile = false
        End Try
    End Function
    
    ''' <summary>
    ''' The XML is fully built before the file is opened, so a serialization failure leaves an
    ''' existing file untouched. CreateText then creates or overwrites the file as UTF-8, and
    ''' WriteLine adds a newline after the XML.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter
        Try 
            streamWriter = Nothing
            Dim xmlString As String = Serialize
            Dim xmlFile As New FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Same contract as the boolean Deserialize: whenever False comes back, obj is Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSDokumentJustizinterneDaten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSDokumentJustizinterneDaten.LoadFromFile(fileName)
            LoadFromFile = true
        Catch e As System.Exception
            exception = e
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSDokumentJustizinterneDaten) As Boolean
        Dim exception As System.Exception = Nothing
        LoadFromFile = TypeGDSDokumentJustizinterneDaten.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Opens read-only, reads everything and closes the file before parsing, so the handle is free
    ''' while Deserialize runs; a missing file raises FileNotFoundException from the FileStream
    ''' constructor.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSDokumentJustizinterneDaten
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            LoadFromFile = TypeGDSDokumentJustizinterneDaten.Deserialize(xmlString)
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
