' Handles the XML type Code.XMeld.Datenuebermittlungsanlaesse: an instance can be written to an
' indented XML string or a file, and read back from a string, a stream or a file. One serializer,
' cached in a shared field, serves every one of these calls. The file methods are layered on the
' string methods, so saving and loading follow the same XML rules as Serialize and Deserialize.
' Each throwing method has a Boolean wrapper that catches the error and passes it out by
' reference.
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
''' Gives the serializer the type name Code.XMeld.Datenuebermittlungsanlaesse and the xmeld33
''' namespace instead of the VB class name.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xmeld33", TypeName:="Code.XMeld.Datenuebermittlungsanlaesse")>  _
<SerializableAttribute()>  _
<DesignerCategoryAttribute("code")>  _
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>  _
Public Class CodeXMeldDatenuebermittlungsanlaesse
    Inherits Code
    
    ''' <summary>
    ''' One serializer per class, created lazily and reused by every call below.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' The factory runs only when no serializer exists yet; afterwards the cached one is
            ' returned.
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(CodeXMeldDatenuebermittlungsanlaesse))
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
            
            ' Indenting and putting each attribute on its own line make the output easy to read
            ' without altering its data.
            Dim xwSet As XmlWriterSettings = New XmlWriterSettings()
            xwSet.Indent = True
            xwSet.IndentChars = "  "
            xwSet.NewLineOnAttributes = True

            Dim writer As XmlWriter = XmlWriter.Create(stream, xwSet )
            SerializerXml.Serialize(writer, Me)
            ' The stream must be rewound after writing, because reading starts at the current
            ' position, which is the end.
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeXMeldDatenuebermittlungsanlaesse, ByRef exception As Exception) As Boolean
        ' Resetting both ByRef values up front means a caller never sees a stale object or error
        ' from a previous call.
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeXMeldDatenuebermittlungsanlaesse.Deserialize(input)
            Return true
        Catch ex As Exception
            ' The error is stored instead of rethrown; the caller checks the False result and
            ' reads exception for the cause.
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    ''' Deserialisiert den Inhalt des angegebenen XML-Strings in ein Objekt
    '''</summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeXMeldDatenuebermittlungsanlaesse) As Boolean
        ' Same as the three-argument form but the caught exception is dropped, leaving only the
        ' Boolean.
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    '''<summary>
    ''' Deserialisiert den Inhalt des angegebenen XML-Strings in ein Objekt
    '''</summary>
    Public Shared Function Deserialize(ByVal input As String) As CodeXMeldDatenuebermittlungsanlaesse
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = New System.IO.StringReader(input)
            ' The string is read through an XmlReader by the cached serializer, and the object it
            ' returns is cast to this class.
            Return CType(CodeXMeldDatenuebermittlungsanlaesse.SerializerXml.Deserialize(XmlReader.Create(stringReader)),CodeXMeldDatenuebermittlungsanlaesse)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    ''' Deserialisiert den Inhalt des angegebenen Streams in ein Objekt
    '''</summary>
    Public Shared Function Deserialize(ByVal s As Stream) As CodeXMeldDatenuebermittlungsanlaesse
        ' The stream is neither rewound nor closed here; the caller controls its position and
        ' lifetime.
        Return CType(CodeXMeldDatenuebermittlungsanlaesse.SerializerXml.Deserialize(s),CodeXMeldDatenuebermittlungsanlaesse)
    End Function
    
    '''<summary>
    ''' Serialisiert die aktuelle Objektinstanz in eine Datei
    '''</summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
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
            Dim xmlString As String = Me.Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' Opening is deferred until the XML string exists, so an error in Serialize leaves any
            ' existing file as it was.
            streamWriter = xmlFile.CreateText
            ' WriteLine adds a line break after the XML, so the saved file ends with a newline.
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
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeXMeldDatenuebermittlungsanlaesse, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeXMeldDatenuebermittlungsanlaesse.LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    ''' Deserialisiert die angegebene Datei in ein Objekt
    '''</summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeXMeldDatenuebermittlungsanlaesse) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    '''<summary>
    ''' Deserialisiert die angegebene Datei in ein Objekt
    '''</summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeXMeldDatenuebermittlungsanlaesse
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' The file is opened read-only and must already exist, or FileNotFoundException is
            ' thrown.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' The text is parsed by the string overload, so a file and a string with the same
            ' content give equal results.
            Return CodeXMeldDatenuebermittlungsanlaesse.Deserialize(xmlString)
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
