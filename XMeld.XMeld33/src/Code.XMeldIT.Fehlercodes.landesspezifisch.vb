' Moves the XML type Code.XMeldIT.Fehlercodes.landesspezifisch between objects and XML held in
' strings, streams or files. Every conversion uses a single XmlSerializer kept in a shared field
' and created lazily by SerializerXml. SaveToFile relies on Serialize for its text and
' LoadFromFile relies on the string Deserialize, so changes to those two methods carry over to the
' file methods. The overloads with ByRef parameters catch failures and report them through their
' Boolean result.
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
''' Sets the XML type name Code.XMeldIT.Fehlercodes.landesspezifisch and the xmeld33 namespace for
''' this class when it is serialized.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xmeld33", TypeName:="Code.XMeldIT.Fehlercodes.landesspezifisch")>  _
<SerializableAttribute()>  _
<DesignerCategoryAttribute("code")>  _
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>  _
Public Class CodeXMeldITFehlercodeslandesspezifisch
    Inherits Code
    
    ''' <summary>
    ''' Shared between all instances; filled the first time SerializerXml is read and reused
    ''' afterwards.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(CodeXMeldITFehlercodeslandesspezifisch))
            End If
            Return _serializerXml
        End Get
    End Property
    
    '''<summary>
    ''' Serialisiert die aktuelle Objektinstanz in einen XML-String
    '''</summary>
    Public Overridable Function Serialize() As String
        ' Kept outside the Try so that Finally can dispose them even if a later step fails.
        Dim reader As System.IO.StreamReader = Nothing
        Dim stream As System.IO.MemoryStream = Nothing
        Try 
            stream = New System.IO.MemoryStream
            
            ' Formatting options only: two-space indentation and one attribute per line.
            Dim xwSet As XmlWriterSettings = New XmlWriterSettings()
            xwSet.Indent = True
            xwSet.IndentChars = "  "
            xwSet.NewLineOnAttributes = True

            Dim writer As XmlWriter = XmlWriter.Create(stream, xwSet )
            SerializerXml.Serialize(writer, Me)
            ' Seeking back to zero is needed because the serializer left the position at the end
            ' of the written bytes.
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeXMeldITFehlercodeslandesspezifisch, ByRef exception As Exception) As Boolean
        ' Cleared before the attempt, so after a failure obj is Nothing and only exception carries
        ' information.
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeXMeldITFehlercodeslandesspezifisch.Deserialize(input)
            Return true
        Catch ex As Exception
            ' Errors such as malformed input are stored in exception; the method returns False
            ' instead of throwing.
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    ''' Deserialisiert den Inhalt des angegebenen XML-Strings in ein Objekt
    '''</summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeXMeldITFehlercodeslandesspezifisch) As Boolean
        ' For callers that do not need the cause: the error is caught but not passed on.
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    '''<summary>
    ''' Deserialisiert den Inhalt des angegebenen XML-Strings in ein Objekt
    '''</summary>
    Public Shared Function Deserialize(ByVal input As String) As CodeXMeldITFehlercodeslandesspezifisch
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            ' The input becomes a StringReader; Nothing raises ArgumentNullException, which this
            ' overload lets through.
            stringReader = New System.IO.StringReader(input)
            ' The shared serializer reads the XML via an XmlReader and the result is cast to this
            ' class.
            Return CType(CodeXMeldITFehlercodeslandesspezifisch.SerializerXml.Deserialize(XmlReader.Create(stringReader)),CodeXMeldITFehlercodeslandesspezifisch)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    ''' Deserialisiert den Inhalt des angegebenen Streams in ein Objekt
    '''</summary>
    Public Shared Function Deserialize(ByVal s As Stream) As CodeXMeldITFehlercodeslandesspezifisch
        ' The stream is consumed from its current position and stays open afterwards; the caller
        ' must close it.
        Return CType(CodeXMeldITFehlercodeslandesspezifisch.SerializerXml.Deserialize(s),CodeXMeldITFehlercodeslandesspezifisch)
    End Function
    
    '''<summary>
    ''' Serialisiert die aktuelle Objektinstanz in eine Datei
    '''</summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        ' exception starts as Nothing and is set only when the save fails, in which case False is
        ' returned.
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
            ' The XML string is produced before the file is opened, so a failing Serialize leaves
            ' the target file unchanged.
            Dim xmlString As String = Me.Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            ' WriteLine appends a line break after the XML.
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
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeXMeldITFehlercodeslandesspezifisch, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeXMeldITFehlercodeslandesspezifisch.LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    ''' Deserialisiert die angegebene Datei in ein Objekt
    '''</summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeXMeldITFehlercodeslandesspezifisch) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    '''<summary>
    ''' Deserialisiert die angegebene Datei in ein Objekt
    '''</summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeXMeldITFehlercodeslandesspezifisch
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' Opens an existing file for reading; a missing file throws FileNotFoundException.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            ' Reader and file are closed before parsing; if ReadToEnd fails, Finally disposes them
            ' instead.
            sr.Close
            file.Close
            ' Parsing goes through the string overload and shares its failure behavior.
            Return CodeXMeldITFehlercodeslandesspezifisch.Deserialize(xmlString)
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
