' Holds two optional arrays, teilakte items and dokument items, and converts them to and from XML
' in the xjustiz namespace through one shared XmlSerializer. The arrays have no ShouldSerialize
' methods, so whatever items they contain are written, and an array that is Nothing produces no
' elements. Serialize and Deserialize work on strings, and SaveToFile and LoadFromFile add file
' I/O around them. Each of these operations also has overloads that catch any exception and return
' a Boolean instead.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Xml
Imports System.IO


''' <summary>
''' AnonymousType:=true means this type has no schema name of its own, so it is written as the
''' content of the element that holds it.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSAkteXjustizfachspezifischeDatenInhalt
    
    Private mteilakte() As TypeGDSTeilakte
    
    Private mdokument() As TypeGDSDokument
    
    ''' <summary>
    ''' One serializer is shared by all instances. It is created on first use in SerializerXml and
    ''' kept for later calls.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("teilakte")>  _
    Public Property teilakte() As TypeGDSTeilakte()
        Get
            Return Me.mteilakte
        End Get
        Set
            Me.mteilakte = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("dokument")>  _
    Public Property dokument() As TypeGDSDokument()
        Get
            Return Me.mdokument
        End Get
        Set
            Me.mdokument = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' The serializer is built lazily, so the first conversion in the process is slower
            ' than later ones.
            If (TypeGDSAkteXjustizfachspezifischeDatenInhalt._serializerXml Is Nothing) Then
                TypeGDSAkteXjustizfachspezifischeDatenInhalt._serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSAkteXjustizfachspezifischeDatenInhalt))
            End If
            Return TypeGDSAkteXjustizfachspezifischeDatenInhalt._serializerXml
        End Get
    End Property
    
    '''<summary>
    '''Serializes current TypeGDSAkteXjustizfachspezifischeDatenInhalt object into an XML document
    '''</summary>
    '''<returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try 
            memoryStream = New MemoryStream
            ' Two-space indentation, each attribute on its own line, and the XML declaration kept.
            Dim xmlWriterSettings As New XmlWriterSettings
            xmlWriterSettings.Indent = true
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = true
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' The stream must be rewound after writing, or ReadToEnd starts at the end and returns
            ' an empty string.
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
    
    '''<summary>
    '''Deserializes workflow markup into an TypeGDSAkteXjustizfachspezifischeDatenInhalt object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="exception">out Exception value if deserialize failed</param>
    '''<returns>TypeGDSAkteXjustizfachspezifischeDatenInhalt object</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSAkteXjustizfachspezifischeDatenInhalt, ByRef exception As System.Exception) As Boolean
        ' Clearing both outputs first guarantees that a failed call returns obj as Nothing and the
        ' cause in exception.
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSAkteXjustizfachspezifischeDatenInhalt.Deserialize(input)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Only the Boolean result reaches the caller. Any exception is discarded.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSAkteXjustizfachspezifischeDatenInhalt) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeGDSAkteXjustizfachspezifischeDatenInhalt.Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSAkteXjustizfachspezifischeDatenInhalt
        Dim stringReader As StringReader = Nothing
        Try 
            ' Nothing as input throws ArgumentNullException from StringReader. XML that does not
            ' match the type throws InvalidOperationException from XmlSerializer.
            stringReader = New StringReader(input)
            Return CType(TypeGDSAkteXjustizfachspezifischeDatenInhalt.SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeGDSAkteXjustizfachspezifischeDatenInhalt)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeGDSAkteXjustizfachspezifischeDatenInhalt
        ' Parsing starts at the stream's current position. The stream stays open and remains the
        ' caller's to dispose.
        Return CType(TypeGDSAkteXjustizfachspezifischeDatenInhalt.SerializerXml.Deserialize(s),TypeGDSAkteXjustizfachspezifischeDatenInhalt)
    End Function
    
    '''<summary>
    '''Serializes current TypeGDSAkteXjustizfachspezifischeDatenInhalt object into file
    '''</summary>
    '''<param name="fileName">full path of outupt xml file</param>
    '''<param name="exception">out Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' Stays Nothing on success and holds the caught exception otherwise.
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            ' Serializing before opening the file means a serialization failure does not truncate
            ' an existing file.
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New FileInfo(fileName)
            ' CreateText overwrites any existing file with UTF-8 text. WriteLine appends a line
            ' break after the XML.
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes xml markup from file into an TypeGDSAkteXjustizfachspezifischeDatenInhalt object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="exception">out Exception value if deserialize failed</param>
    '''<returns>TypeGDSAkteXjustizfachspezifischeDatenInhalt object</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSAkteXjustizfachspezifischeDatenInhalt, ByRef exception As System.Exception) As Boolean
        ' Both outputs are reset before loading, so a failed call returns Nothing in obj and the
        ' exception that occurred.
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSAkteXjustizfachspezifischeDatenInhalt.LoadFromFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Reports only success or failure and drops the exception.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSAkteXjustizfachspezifischeDatenInhalt) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeGDSAkteXjustizfachspezifischeDatenInhalt.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSAkteXjustizfachspezifischeDatenInhalt
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' Throws when the file is missing or cannot be opened for reading.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' The file is read fully and then handed to the string overload, so file and string
            ' input are parsed the same way.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return TypeGDSAkteXjustizfachspezifischeDatenInhalt.Deserialize(xmlString)
        Finally
            ' These disposals cover a failure that happens before the Close calls. After a
            ' successful Close they change nothing.
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class
