' Turns instances of the XML type Code.XMeldIT.Art.der.Untersuchung into XML text or a file and
' back again, also accepting a stream as input. The shared SerializerXml property supplies one
' XmlSerializer, built once and used by every method. Saving serializes to a string and then
' writes it; loading reads a file into a string and deserializes that, so strings are the common
' format in between. Wrapper overloads catch exceptions and return a Boolean with the error as a
' ByRef value.
Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.CodeDom.Compiler

<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xmeld33", TypeName:="Code.XMeldIT.Art.der.Untersuchung")>  _
<SerializableAttribute()>  _
<DesignerCategoryAttribute("code")>  _
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>  _
Public Class CodeXMeldITArtderUntersuchung
    Inherits Code
    
    ''' <summary>
    ''' Cache for the serializer; empty until the first call that needs it.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' If no serializer was made yet, XmlSerializerFactory creates one for this exact
            ' class; later calls get the same instance.
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(CodeXMeldITArtderUntersuchung))
            End If
            Return _serializerXml
        End Get
    End Property
    
    '''<summary>
    ''' Serialisiert die aktuelle Objektinstanz in einen XML-String
    '''</summary>
    Public Overridable Function Serialize() As String
        Dim reader As System.IO.StreamReader = Nothing
        Dim stream As System.IO.MemoryStream = Nothing
        Try 
            stream = New System.IO.MemoryStream
            
            ' Output is indented by two spaces with every attribute on a new line; the parsed data
            ' is the same either way.
            Dim xwSet As XmlWriterSettings = New XmlWriterSettings()
            xwSet.Indent = True
            xwSet.IndentChars = "  "
            xwSet.NewLineOnAttributes = True

            Dim writer As XmlWriter = XmlWriter.Create(stream, xwSet )
            SerializerXml.Serialize(writer, Me)
            ' Without this seek the reader would start at the end of the written data and get
            ' nothing.
            stream.Seek(0, SeekOrigin.Begin)
            reader = New System.IO.StreamReader(stream)
            Return reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    ''' Deserialisiert den Inhalt des angegebenen XML-Strings in ein Objekt
    '''</summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeXMeldITArtderUntersuchung, ByRef exception As Exception) As Boolean
        ' Starting from Nothing for both results keeps old values from leaking into a failed call.
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeXMeldITArtderUntersuchung.Deserialize(input)
            Return true
        Catch ex As Exception
            ' Catching every exception type means any parse or cast error ends as False with the
            ' cause in exception.
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    ''' Deserialisiert den Inhalt des angegebenen XML-Strings in ein Objekt
    '''</summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeXMeldITArtderUntersuchung) As Boolean
        ' Discards the exception from the full overload and returns only its Boolean.
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    '''<summary>
    ''' Deserialisiert den Inhalt des angegebenen XML-Strings in ein Objekt
    '''</summary>
    Public Shared Function Deserialize(ByVal input As String) As CodeXMeldITArtderUntersuchung
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            ' A StringReader over the input; passing Nothing throws ArgumentNullException to the
            ' caller.
            stringReader = New System.IO.StringReader(input)
            ' The serializer reads the XML through an XmlReader, and CType casts the result to
            ' this class.
            Return CType(CodeXMeldITArtderUntersuchung.SerializerXml.Deserialize(XmlReader.Create(stringReader)),CodeXMeldITArtderUntersuchung)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    ''' Deserialisiert den Inhalt des angegebenen Streams in ein Objekt
    '''</summary>
    Public Shared Function Deserialize(ByVal s As Stream) As CodeXMeldITArtderUntersuchung
        ' Reads from wherever the stream currently stands and does not close it.
        Return CType(CodeXMeldITArtderUntersuchung.SerializerXml.Deserialize(s),CodeXMeldITArtderUntersuchung)
    End Function
    
    '''<summary>
    ''' Serialisiert die aktuelle Objektinstanz in eine Datei
    '''</summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        ' Reset first so the caller sees exception as Nothing after a successful save.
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
    ''' Serialisiert die aktuelle Objektinstanz in eine Datei
    '''</summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            ' Serialization happens before the file exists, so a failure here leaves any file with
            ' this name intact.
            Dim xmlString As String = Me.Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' CreateText makes a new file or overwrites an existing one, using UTF-8.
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
    ''' Deserialisiert die angegebene Datei in ein Objekt
    '''</summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeXMeldITArtderUntersuchung, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeXMeldITArtderUntersuchung.LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    ''' Deserialisiert die angegebene Datei in ein Objekt
    '''</summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeXMeldITArtderUntersuchung) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    '''<summary>
    ''' Deserialisiert die angegebene Datei in ein Objekt
    '''</summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeXMeldITArtderUntersuchung
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' FileMode.Open fails with FileNotFoundException if the path does not exist; the file
            ' is only read.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            ' Closing the reader and file before parsing releases the file early; Finally covers
            ' an exception during reading.
            sr.Close
            file.Close
            Return CodeXMeldITArtderUntersuchung.Deserialize(xmlString)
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
