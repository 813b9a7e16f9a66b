' Converts an authority identifier code, typed Code.Behoerdenkennung in the behoerde/5 namespace,
' to and from XML strings and files. The class declares no fields of its own, so its XML content
' is whatever the base class Code exposes to XmlSerializer. A cached serializer for this type
' drives every path: Serialize and SaveToFile write, while Deserialize and LoadFromFile read. The
' Boolean overloads catch exceptions and report them through ByRef arguments.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace XMeld30
'''<summary>
'''Kennung einer Behörde ohne Angabe der Territorialen Einheit
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xinneres/behoerde/5", TypeName:="Code.Behoerdenkennung"),  _
 System.Serializable()>  _
Public Class CodeBehoerdenkennung
    Inherits Workshop.GV.ExtKom.XMeld30.Code
    
    ''' <summary>
    ''' Cached serializer for this type alone, filled on first access by Serializer.
    ''' </summary>
    Private Shared sSerializer As  _
            System.Xml.Serialization.XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Created once with XmlSerializerFactory for CodeBehoerdenkennung, so documents are written
    ''' and expected with this type as the root.
    ''' </summary>
    Private Shared ReadOnly Property Serializer() As  _
            System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = (New System.Xml.Serialization.XmlSerializerFactory).CreateSerializer(GetType(CodeBehoerdenkennung))
            End If
            Return sSerializer
        End Get
    End Property
    
    ''' <summary>
    ''' Writes into a MemoryStream with the encoding declared in the XML, rewinds, and decodes the
    ''' bytes with the same encoding into the returned string.
    ''' </summary>
    Public Overloads Overridable Function Serialize(ByVal encoding As  _
                System.Text.Encoding) As String
        Dim writer As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Dim xmlWriter As System.Xml.XmlWriter = Nothing
        Try
            ms = New System.IO.MemoryStream
            Dim xws As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            xws.Encoding = encoding
            xmlWriter = System.Xml.XmlWriter.Create(ms, xws)
            CodeBehoerdenkennung.Serializer.Serialize(xmlWriter, Me)
            
            ' Without this rewind, the reader would start at the end of the written bytes and
            ' return an empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            writer = New System.IO.StreamReader(ms, encoding)
            Return writer.ReadToEnd
        Finally
            If (Not (writer) Is Nothing) Then writer.Dispose
            If (Not (ms) Is Nothing) Then ms.Dispose
        End Try
    End Function
    
    Public Overloads Overridable Function Serialize() As String
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function
    
    ''' <summary>
    ''' Clears obj and exception, then runs the throwing overload; on any exception it returns False
    ''' with obj Nothing and the exception handed back.
    ''' </summary>
    Public Overloads Shared Function Deserialize( _
                ByVal input As String, _
                ByRef obj As CodeBehoerdenkennung, _
                ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeBehoerdenkennung.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Overloads Shared Function Deserialize( _
                ByVal input As String, _
                ByRef obj As CodeBehoerdenkennung) As Boolean
        Dim exception As System.Exception = Nothing
        Return CodeBehoerdenkennung.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws on malformed XML, a root element this serializer doesn't expect, or a Nothing input.
    ''' </summary>
    Public Overloads Shared Function Deserialize( _
                ByVal input As String) As CodeBehoerdenkennung
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Return CType(CodeBehoerdenkennung.Serializer.Deserialize( _
                            System.Xml.XmlReader.Create(stringReader)),CodeBehoerdenkennung)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Leaves the stream open and reads from its current position; the caller keeps ownership.
    ''' </summary>
    Public Overloads Shared Function Deserialize( _
                ByVal s As System.IO.Stream) As CodeBehoerdenkennung
        Return CType(CodeBehoerdenkennung.Serializer.Deserialize(s),CodeBehoerdenkennung)
    End Function
    
    Public Overloads Overridable Function SaveToFile(ByVal fileName As String,  _
                ByVal encoding As System.Text.Encoding,  _
                ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            Me.SaveToFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Overloads Overridable Function SaveToFile(ByVal fileName As String,  _
                ByRef exception As System.Exception) As Boolean
        Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function
    
    Public Overloads Overridable Sub SaveToFile(ByVal fileName As String)
        Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub
    
    ''' <summary>
    ''' Serializes before opening the file, so a failed serialization leaves an existing file as it
    ''' was; the file is then overwritten, not appended to, followed by a line break.
    ''' </summary>
    Public Overloads Overridable Sub SaveToFile(ByVal fileName As String,  _
                ByVal encoding As System.Text.Encoding)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize(encoding)
            sw = New System.IO.StreamWriter(fileName, false, encoding)
            sw.WriteLine(xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Reports a missing file, an unreadable file or invalid XML as False, with obj left Nothing.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String, _
                ByVal encoding As System.Text.Encoding, _
                ByRef obj As CodeBehoerdenkennung, _
                ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeBehoerdenkennung.LoadFromFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String, _
                ByRef obj As CodeBehoerdenkennung, _
                ByRef exception As System.Exception) As Boolean
        Return CodeBehoerdenkennung.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String, _
                ByRef obj As CodeBehoerdenkennung) As Boolean
        Dim exception As System.Exception = Nothing
        Return CodeBehoerdenkennung.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String) As CodeBehoerdenkennung
        Return CodeBehoerdenkennung.LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    
    ''' <summary>
    ''' The encoding argument decides how the file's bytes are decoded unless a byte order mark says
    ''' otherwise; the text is then parsed by Deserialize.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String, _
                ByVal encoding As System.Text.Encoding) As CodeBehoerdenkennung
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            file = New System.IO.FileStream(fileName,  _
                    System.IO.FileMode.Open,  _
                     System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file, encoding)
            Dim xml As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return CodeBehoerdenkennung.Deserialize(xml)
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
End Namespace
