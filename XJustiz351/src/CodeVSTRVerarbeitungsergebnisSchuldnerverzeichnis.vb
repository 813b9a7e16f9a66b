' Wraps the schema code type Code.VSTR.Verarbeitungsergebnis.Schuldnerverzeichnis so it can be
' round-tripped through XML text, streams and files. No fields are declared here, so the
' serialized content comes from what Code provides. SaveToFile goes through Serialize to a string
' and then to disk. LoadFromFile reads the file text and passes it to Deserialize(String), and
' both directions share one lazily built XmlSerializer. The Boolean-returning overloads call the
' throwing ones and report failure through a False result and an optional exception.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.ComponentModel

''' <summary>
''' The dotted schema name cannot be a VB class name, so XmlType maps this class to it inside the
''' XJustiz namespace.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.VSTR.Verarbeitungsergebnis.Schuldnerverzeichnis", [Namespace]:="http://www.xjustiz.de")>  _
Public Class CodeVSTRVerarbeitungsergebnisSchuldnerverzeichnis
    Inherits Code
    
    ''' <summary>
    ''' Cache for the serializer, filled on the first access to SerializerXml and then reused by
    ''' every call on this type.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer = Nothing
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New System.Xml.Serialization.XmlSerializerFactory).CreateSerializer(GetType(CodeVSTRVerarbeitungsergebnisSchuldnerverzeichnis))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Shadows hides the base Serialize, so which member runs depends on the declared type of the
    ''' reference. The XML is written into memory with two-space indentation and one attribute per
    ''' line, then read back as a string.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        
        Try 
            ms = New MemoryStream
            
            Dim xws As New XmlWriterSettings()
            xws.Indent = true
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = true
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(xw, Me)
            ' Rewinding is required because reading from the end position would yield an empty
            ' string.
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
    ''' The method catches every exception, so the caller sees False, obj set to Nothing, and the
    ''' cause in exception instead of a throw.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeVSTRVerarbeitungsergebnisSchuldnerverzeichnis, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeVSTRVerarbeitungsergebnisSchuldnerverzeichnis) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' A Nothing input fails in the StringReader constructor, and invalid XML surfaces as
    ''' InvalidOperationException from XmlSerializer.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As CodeVSTRVerarbeitungsergebnisSchuldnerverzeichnis
        Dim sr As StringReader = Nothing
        Try 
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),CodeVSTRVerarbeitungsergebnisSchuldnerverzeichnis)
        Finally 
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The stream is read from its current position and is not closed here.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As CodeVSTRVerarbeitungsergebnisSchuldnerverzeichnis
        Return CType(SerializerXml.Deserialize(s),CodeVSTRVerarbeitungsergebnisSchuldnerverzeichnis)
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
    ''' The XML is built before the file is created, so a failed Serialize never truncates an
    ''' existing file. CreateText replaces any existing content, and the written text ends with one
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
    
    ''' <summary>
    ''' Loading errors such as a missing file, a denied path or bad XML all become a False return
    ''' with obj left as Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeVSTRVerarbeitungsergebnisSchuldnerverzeichnis, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeVSTRVerarbeitungsergebnisSchuldnerverzeichnis) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' The file is opened read-only and must already exist. Its text is read completely and both
    ''' streams are closed before parsing, and the Finally block disposes them again when an earlier
    ''' step throws.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeVSTRVerarbeitungsergebnisSchuldnerverzeichnis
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
