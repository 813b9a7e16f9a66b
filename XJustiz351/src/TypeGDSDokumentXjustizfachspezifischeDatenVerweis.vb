' Pairs a verweistyp code with a bezugsdokument reference and converts the pair to and from XML as
' a string, a stream or a file. Neither property tracks setter calls. Each element is written
' whenever its field is not Nothing, so presence follows the current values. Serialize, the
' Deserialize overloads and the file helpers share one lazily created serializer, and the file
' loader passes its text on to Deserialize(String).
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
Public Class TypeGDSDokumentXjustizfachspezifischeDatenVerweis
    
    ''' <summary>
    ''' ShouldSerializeverweistyp decides output by comparing this field with Nothing.
    ''' </summary>
    Private mverweistyp As CodeGDSVerweistyp
    
    ''' <summary>
    ''' Stored as given; its content is serialized by TypeGDSRefSGO's own mapping.
    ''' </summary>
    Private mbezugsdokument As TypeGDSRefSGO
    
    ''' <summary>
    ''' One serializer instance shared by every object of this type, created on first use.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    Public Property verweistyp() As CodeGDSVerweistyp
        Get
            Return Me.mverweistyp
        End Get
        Set
            Me.mverweistyp = value
        End set
    End Property
    
    Public Property bezugsdokument() As TypeGDSRefSGO
        Get
            Return Me.mbezugsdokument
        End Get
        Set
            Me.mbezugsdokument = value
        End set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Created only when the field is still Nothing; later calls get the cached
                ' instance.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSDokumentXjustizfachspezifischeDatenVerweis))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializeverweistyp() As Boolean
        ' The element is omitted only while the field equals Nothing; once any other value is set
        ' it is written.
        Return Not object.Equals(mverweistyp, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializebezugsdokument() As Boolean
        ' A bezugsdokument that is Nothing yields no element; any assigned reference is
        ' serialized.
        Return Not object.Equals(mbezugsdokument, Nothing)
    End Function
    
    ''' <summary>
    ''' Returns the object as indented XML text, using an in-memory buffer and a StreamReader to
    ''' turn the bytes back into a string.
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
            ' Needed because the buffer position sits at the end after writing; ReadToEnd starts
            ' from the current position.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd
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
    ''' Swallows every exception into the exception parameter and returns False, with obj reset to
    ''' Nothing beforehand.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSDokumentXjustizfachspezifischeDatenVerweis, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSDokumentXjustizfachspezifischeDatenVerweis.Deserialize(input)
            Deserialize = true
        Catch e As System.Exception
            exception = e
            Deserialize = false
        End Try
    End Function
    
    ''' <summary>
    ''' Use this when only success matters; the error object is discarded.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSDokumentXjustizfachspezifischeDatenVerweis) As Boolean
        Dim exception As System.Exception = Nothing
        Deserialize = TypeGDSDokumentXjustizfachspezifischeDatenVerweis.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws on malformed input; the Boolean overloads wrap this call to avoid exceptions.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSDokumentXjustizfachspezifischeDatenVerweis
        Dim stringReader As StringReader
        Try 
            stringReader = New StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeGDSDokumentXjustizfachspezifischeDatenVerweis)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Parsing starts at the stream's current position, and the stream stays open for the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeGDSDokumentXjustizfachspezifischeDatenVerweis
        Return CType(SerializerXml.Deserialize(s),TypeGDSDokumentXjustizfachspezifischeDatenVerweis)
    End Function
    
    ''' <summary>
    ''' Returns True after a successful write, otherwise False with the error in exception.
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
    ''' The XML string exists before the file is created or truncated, so a failing Serialize leaves
    ''' an existing file intact; the text is written as UTF-8 followed by a newline.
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
    ''' Follows the same contract as the Deserialize wrapper: a False result always comes with obj
    ''' as Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSDokumentXjustizfachspezifischeDatenVerweis, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSDokumentXjustizfachspezifischeDatenVerweis.LoadFromFile(fileName)
            LoadFromFile = true
        Catch e As System.Exception
            exception = e
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSDokumentXjustizfachspezifischeDatenVerweis) As Boolean
        Dim exception As System.Exception = Nothing
        LoadFromFile = TypeGDSDokumentXjustizfachspezifischeDatenVerweis.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Opens read-only, reads the text fully and closes the file before handing the text to
    ''' Deserialize; a missing file throws at the FileStream constructor.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSDokumentXjustizfachspezifischeDatenVerweis
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            LoadFromFile = TypeGDSDokumentXjustizfachspezifischeDatenVerweis.Deserialize(xmlString)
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
