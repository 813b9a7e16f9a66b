' Wraps the schema code type Code.VSTR.Vermoegensverzeichnis.Art so it can be serialized to XML
' and read back. The class adds no data to Code, so its serialized form is made up of the
' inherited members alone. Saving runs Serialize to build an indented string and writes it to a
' file. Loading reads the file text and hands it to Deserialize(String). Both directions share one
' cached XmlSerializer, and each Boolean overload wraps a throwing overload so failures come back
' as False.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.ComponentModel

''' <summary>
''' Maps the class to its dotted schema type name in the XJustiz namespace, a name VB identifiers
''' cannot spell.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.VSTR.Vermoegensverzeichnis.Art", [Namespace]:="http://www.xjustiz.de")>  _
Public Class CodeVSTRVermoegensverzeichnisArt
    Inherits Code
    
    ''' <summary>
    ''' One serializer per type, shared across instances and created on demand by SerializerXml.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer = Nothing
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New System.Xml.Serialization.XmlSerializerFactory).CreateSerializer(GetType(CodeVSTRVermoegensverzeichnisArt))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Because of Shadows, a call through a reference typed as Code reaches the base implementation
    ''' and not this one.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        
        Try 
            ms = New MemoryStream
            
            Dim xws As New XmlWriterSettings()
            xws.Indent = true
            xws.IndentChars = "  "
            ' Two-space indentation per level and one attribute per line, so a child at depth
            ' three is indented by six spaces.
            xws.NewLineOnAttributes = true
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(xw, Me)
            ' The stream is rewound so the reader starts at the first byte; otherwise it would
            ' read nothing.
            ms.Seek(0, SeekOrigin.Begin)
            
            sr = New StreamReader(ms)
            
            Return sr.ReadToEnd()
        Finally 
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Failures never propagate out of this overload: the exception is stored, obj stays Nothing
    ''' and False is returned.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeVSTRVermoegensverzeichnisArt, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeVSTRVermoegensverzeichnisArt) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Passing Nothing throws from StringReader, and a document that does not match this type
    ''' throws InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As CodeVSTRVermoegensverzeichnisArt
        Dim sr As StringReader = Nothing
        Try 
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),CodeVSTRVermoegensverzeichnisArt)
        Finally 
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The caller keeps ownership of the stream; reading starts at its current position and the
    ''' stream is left open.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As CodeVSTRVermoegensverzeichnisArt
        Return CType(SerializerXml.Deserialize(s),CodeVSTRVermoegensverzeichnisArt)
    End Function
    
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Serialization happens first so an error cannot leave a half-written file. CreateText then
    ''' overwrites in UTF-8, and WriteLine appends a newline after the XML.
    ''' </summary>
    Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        
        Try 
            Dim xml As String = Serialize()
            
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText()
            sw.WriteLine(xml)
            sw.Close()
        Finally 
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeVSTRVermoegensverzeichnisArt, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeVSTRVermoegensverzeichnisArt) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' This overload throws when the file is missing or unreadable. The text is read in full and
    ''' the handle released before parsing, and the Finally block disposes the streams even when
    ''' reading fails.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeVSTRVermoegensverzeichnisArt
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            
            Return Deserialize(xml)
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
