' Serializes the XML type Code.XMeldIT.Aenderungsart to indented XML text and files, and
' deserializes it from strings, streams and files. Conversion is done by one XmlSerializer that is
' cached in a shared field the first time SerializerXml is read. File saving calls Serialize, file
' loading reads the text and calls the string Deserialize, so both depend on the same serializer.
' For each throwing operation there is a Boolean variant that returns the error by reference.
Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.CodeDom.Compiler

''' <summary>
''' Supplies the XML type name and namespace the serializer uses for this class in place of its VB
''' name.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xmeld33", TypeName:="Code.XMeldIT.Aenderungsart")>  _
<SerializableAttribute()>  _
<DesignerCategoryAttribute("code")>  _
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>  _
Public Class CodeXMeldITAenderungsart
    Inherits Code
    
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' Only the first access pays for creating the serializer; every later access returns
            ' the cached instance.
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(CodeXMeldITAenderungsart))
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
            
            ' These settings control formatting only: two-space indents and attributes on separate
            ' lines.
            Dim xwSet As XmlWriterSettings = New XmlWriterSettings()
            xwSet.Indent = True
            xwSet.IndentChars = "  "
            xwSet.NewLineOnAttributes = True

            Dim writer As XmlWriter = XmlWriter.Create(stream, xwSet )
            SerializerXml.Serialize(writer, Me)
            ' After writing, the position is at the end of the stream; seeking to the start is
            ' what lets ReadToEnd see the XML.
            stream.Seek(0, SeekOrigin.Begin)
            reader = New System.IO.StreamReader(stream)
            Return reader.ReadToEnd
        Finally
            ' Disposal is guarded by Nothing checks because an exception can leave either variable
            ' unset.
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeXMeldITAenderungsart, ByRef exception As Exception) As Boolean
        ' Both ByRef results start as Nothing, so a failure never hands back an object from an
        ' earlier call.
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeXMeldITAenderungsart.Deserialize(input)
            Return true
        Catch ex As Exception
            ' Whatever Deserialize throws, such as an error for malformed XML, is stored here and
            ' the method returns False.
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    ''' Deserialisiert den Inhalt des angegebenen XML-Strings in ein Objekt
    '''</summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeXMeldITAenderungsart) As Boolean
        ' Callers that only need success or failure use this form; the error itself is lost.
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    '''<summary>
    ''' Deserialisiert den Inhalt des angegebenen XML-Strings in ein Objekt
    '''</summary>
    Public Shared Function Deserialize(ByVal input As String) As CodeXMeldITAenderungsart
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            ' A Nothing input fails right here with ArgumentNullException, which is not caught in
            ' this overload.
            stringReader = New System.IO.StringReader(input)
            Return CType(CodeXMeldITAenderungsart.SerializerXml.Deserialize(XmlReader.Create(stringReader)),CodeXMeldITAenderungsart)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    ''' Deserialisiert den Inhalt des angegebenen Streams in ein Objekt
    '''</summary>
    Public Shared Function Deserialize(ByVal s As Stream) As CodeXMeldITAenderungsart
        ' The caller keeps ownership of the stream; it is read from its current position and not
        ' closed.
        Return CType(CodeXMeldITAenderungsart.SerializerXml.Deserialize(s),CodeXMeldITAenderungsart)
    End Function
    
    '''<summary>
    ''' Serialisiert die aktuelle Objektinstanz in eine Datei
    '''</summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        ' Starts with no error recorded; a failing SaveToFile is turned into False plus the caught
        ' exception.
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
            ' The XML text is complete before the file is opened, so a serialization error never
            ' truncates the target.
            Dim xmlString As String = Me.Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            ' A newline follows the XML in the written file.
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
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeXMeldITAenderungsart, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeXMeldITAenderungsart.LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    ''' Deserialisiert die angegebene Datei in ein Objekt
    '''</summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeXMeldITAenderungsart) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    '''<summary>
    ''' Deserialisiert die angegebene Datei in ein Objekt
    '''</summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeXMeldITAenderungsart
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' Open with read access only; the file must already exist.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' The string is parsed by the string overload after the file is closed.
            Return CodeXMeldITAenderungsart.Deserialize(xmlString)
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
