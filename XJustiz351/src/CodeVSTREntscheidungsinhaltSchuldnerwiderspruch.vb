' Wraps the schema code type Code.VSTR.Entscheidungsinhalt.Schuldnerwiderspruch so it can be
' turned into XML text or a file and read back. The class declares no data of its own, so whatever
' it writes comes from the members it inherits from Code. On the way out, SaveToFile calls
' Serialize and writes the resulting string to disk. On the way in, LoadFromFile reads the whole
' file as text and hands it to Deserialize(String). Both paths use one shared XmlSerializer. Each
' Boolean overload wraps the throwing version and turns any exception into a False result.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.ComponentModel

''' <summary>
''' The attribute supplies the dotted schema type name, which a VB identifier cannot contain, and
''' binds the type to the XJustiz namespace.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.VSTR.Entscheidungsinhalt.Schuldnerwiderspruch", [Namespace]:="http://www.xjustiz.de")>  _
Public Class CodeVSTREntscheidungsinhaltSchuldnerwiderspruch
    Inherits Code
    
    ''' <summary>
    ''' Shared by all instances and by every static overload; it stays Nothing until SerializerXml
    ''' first runs.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer = Nothing
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' The serializer is built only on first use and then reused, because building an
            ' XmlSerializer for a type is costly.
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New System.Xml.Serialization.XmlSerializerFactory).CreateSerializer(GetType(CodeVSTREntscheidungsinhaltSchuldnerwiderspruch))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Shadows hides the Serialize inherited from Code, so a call made through a variable typed as
    ''' Code runs the base member instead of this one.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        
        Try 
            ms = New MemoryStream
            
            Dim xws As New XmlWriterSettings()
            xws.Indent = true
            xws.IndentChars = "  "
            ' The output is indented by two spaces per level, so an element nested two levels deep
            ' starts with four spaces, and each attribute goes on its own line.
            xws.NewLineOnAttributes = true
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(xw, Me)
            ' The writer leaves the stream position at the end; without this rewind ReadToEnd
            ' would return an empty string.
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
    ''' Any failure, whether null input or bad XML, is caught here, so obj stays Nothing and the
    ''' method returns False with the cause in exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeVSTREntscheidungsinhaltSchuldnerwiderspruch, ByRef exception As System.Exception) As Boolean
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
    
    ''' <summary>
    ''' Same as the three-argument overload, but the cause of a failure is dropped and only the
    ''' Boolean remains.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeVSTREntscheidungsinhaltSchuldnerwiderspruch) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' StringReader throws ArgumentNullException for Nothing, and XmlSerializer reports malformed
    ''' or mismatched XML as InvalidOperationException; both reach the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As CodeVSTREntscheidungsinhaltSchuldnerwiderspruch
        Dim sr As StringReader = Nothing
        Try 
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),CodeVSTREntscheidungsinhaltSchuldnerwiderspruch)
        Finally 
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open, so the caller still
    ''' owns and disposes it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As CodeVSTREntscheidungsinhaltSchuldnerwiderspruch
        Return CType(SerializerXml.Deserialize(s),CodeVSTREntscheidungsinhaltSchuldnerwiderspruch)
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
    ''' Serialize runs before the file is opened, so a serialization error leaves an existing file
    ''' untouched. CreateText then overwrites the file as UTF-8, and WriteLine adds a trailing
    ''' newline.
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeVSTREntscheidungsinhaltSchuldnerwiderspruch, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeVSTREntscheidungsinhaltSchuldnerwiderspruch) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' FileMode.Open throws if the file does not exist. The file is read in full and closed before
    ''' parsing, so no handle is held while the XML is deserialized, and the Finally block still
    ''' releases it if ReadToEnd throws.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeVSTREntscheidungsinhaltSchuldnerwiderspruch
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
