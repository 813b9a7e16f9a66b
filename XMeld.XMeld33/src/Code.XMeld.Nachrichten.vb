' Reads and writes the XML type Code.XMeld.Nachrichten as strings, streams and files. A single
' shared XmlSerializer, created by SerializerXml on first request, does the actual conversion in
' every method. SaveToFile builds the text with Serialize before writing it out, and LoadFromFile
' reads the file to a string before calling Deserialize, so both file routes reuse the string
' logic. The Boolean overloads catch errors and pass them out through ByRef parameters.
Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.CodeDom.Compiler

<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xmeld33", TypeName:="Code.XMeld.Nachrichten")>  _
<SerializableAttribute()>  _
<DesignerCategoryAttribute("code")>  _
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>  _
Public Class CodeXMeldNachrichten
    Inherits Code
    
    ''' <summary>
    ''' Holds the serializer for this class once built; shared across all instances.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' Lazy creation: the serializer is built by XmlSerializerFactory the first time it is
            ' needed and kept afterwards.
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(CodeXMeldNachrichten))
            End If
            Return _serializerXml
        End Get
    End Property
    
    '''<summary>
    ''' Serialisiert die aktuelle Objektinstanz in einen XML-String
    '''</summary>
    Public Overridable Function Serialize() As String
        ' Declared outside the Try so both can be disposed in Finally, whether or not they were
        ' created.
        Dim reader As System.IO.StreamReader = Nothing
        Dim stream As System.IO.MemoryStream = Nothing
        Try 
            stream = New System.IO.MemoryStream
            
            Dim xwSet As XmlWriterSettings = New XmlWriterSettings()
            xwSet.Indent = True
            xwSet.IndentChars = "  "
            xwSet.NewLineOnAttributes = True

            Dim writer As XmlWriter = XmlWriter.Create(stream, xwSet )
            SerializerXml.Serialize(writer, Me)
            ' Rewinding to offset zero lets the StreamReader read the XML just written, which
            ' otherwise lies behind the current position.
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeXMeldNachrichten, ByRef exception As Exception) As Boolean
        ' Clearing the outputs first guarantees that obj is Nothing whenever False is returned.
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeXMeldNachrichten.Deserialize(input)
            Return true
        Catch ex As Exception
            ' The exception is captured rather than propagated, for example when the input is not
            ' well-formed XML.
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    ''' Deserialisiert den Inhalt des angegebenen XML-Strings in ein Objekt
    '''</summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeXMeldNachrichten) As Boolean
        ' A local receives the error and is discarded, so this form only reports True or False.
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    '''<summary>
    ''' Deserialisiert den Inhalt des angegebenen XML-Strings in ein Objekt
    '''</summary>
    Public Shared Function Deserialize(ByVal input As String) As CodeXMeldNachrichten
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            ' StringReader rejects a Nothing input with ArgumentNullException; with no Catch here,
            ' that error goes to the caller.
            stringReader = New System.IO.StringReader(input)
            Return CType(CodeXMeldNachrichten.SerializerXml.Deserialize(XmlReader.Create(stringReader)),CodeXMeldNachrichten)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    ''' Deserialisiert den Inhalt des angegebenen Streams in ein Objekt
    '''</summary>
    Public Shared Function Deserialize(ByVal s As Stream) As CodeXMeldNachrichten
        ' Parsing starts at the stream's current position, and the stream is left open for the
        ' caller to close.
        Return CType(CodeXMeldNachrichten.SerializerXml.Deserialize(s),CodeXMeldNachrichten)
    End Function
    
    '''<summary>
    ''' Serialisiert die aktuelle Objektinstanz in eine Datei
    '''</summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        ' Mirrors the Deserialize wrapper: a failed save returns False with the caught exception
        ' instead of throwing.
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
            ' Serializing first means no file is touched when the object cannot be turned into
            ' XML.
            Dim xmlString As String = Me.Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' CreateText truncates an existing file or makes a new one, writing UTF-8.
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
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeXMeldNachrichten, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeXMeldNachrichten.LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    ''' Deserialisiert die angegebene Datei in ein Objekt
    '''</summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeXMeldNachrichten) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    '''<summary>
    ''' Deserialisiert die angegebene Datei in ein Objekt
    '''</summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeXMeldNachrichten
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' Read-only access to an existing file; a missing path raises FileNotFoundException.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            ' Closing both before Deserialize frees the file handle before parsing; Finally still
            ' disposes them when ReadToEnd throws.
            sr.Close
            file.Close
            Return CodeXMeldNachrichten.Deserialize(xmlString)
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
