' Handles XML conversion for the XJustiz code type Code.GDS.Dokumenttyp. The string forms are
' central: Serialize supplies the text SaveToFile writes, and LoadFromFile reads a file into text
' for the string Deserialize, while the stream overload parses directly. Every path uses one
' cached serializer built on first use. The ByRef overloads catch any exception and signal it by
' returning False.
Imports System.IO
Imports System.Xml.Serialization
Imports System.Xml


Namespace XJustiz.V2_4_0
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.GDS.Dokumenttyp", [Namespace]:="http://www.xjustiz.de")>  _
Public Class CodeGDSDokumenttyp
    Inherits Code
    
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' The serializer is created on the first read and cached for all later calls and instances.
    ''' </summary>
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
        Get 
            If (sSerializer Is Nothing) Then
                sSerializer = (New System.Xml.Serialization.XmlSerializerFactory).CreateSerializer(GetType(CodeGDSDokumenttyp))
            End If
            Return sSerializer
        End Get
    End Property
    
    ''' <summary>
    ''' Default writer settings yield unindented XML preceded by a utf-8 declaration.
    ''' </summary>
    Public Overridable Overloads Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        
        Try
            ms = New MemoryStream()
            Dim xws As XmlWriterSettings = New XmlWriterSettings()
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            Serializer.Serialize(xw, Me)
            ' Needed because writing leaves the position at the end, where ReadToEnd would find
            ' nothing.
            ms.Seek(0, SeekOrigin.Begin)
            ' The reader recognises and skips the UTF-8 byte-order mark at the start of the data.
            sr = New StreamReader(ms)
            Return sr.ReadToEnd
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
    ''' obj and exception are reset before parsing, so a failure leaves obj Nothing and returns
    ''' False.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As CodeGDSDokumenttyp, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeGDSDokumenttyp.Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As CodeGDSDokumenttyp) As Boolean
        Dim ex As System.Exception = Nothing
        Return CodeGDSDokumenttyp.Deserialize(input, obj, ex)
    End Function
    
    ''' <summary>
    ''' A Nothing input throws in StringReader; malformed XML or an unexpected root element throws
    ''' in the serializer.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String) As CodeGDSDokumenttyp
        Dim sr As StringReader = Nothing
        
        Try 
            sr = New StringReader(input)
            ' The serializer runs the parameterless constructor first, so list values the XML
            ' omits keep the defaults set there.
            Return CType(Serializer.Deserialize(XmlReader.Create(sr)),CodeGDSDokumenttyp)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Parses from the stream's current position without closing it; the stream remains the
    ''' caller's to dispose.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal s As System.IO.Stream) As CodeGDSDokumenttyp
        Return CType(Serializer.Deserialize(s),CodeGDSDokumenttyp)
    End Function
    
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Serialization comes before file creation, so an error there leaves any existing file
    ''' untouched; CreateText then overwrites it.
    ''' </summary>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        
        Try 
            Dim st As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            sw = xmlFile.CreateText
            ' The trailing line break is ignored on load as whitespace after the root element.
            sw.WriteLine(st)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSDokumenttyp, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeGDSDokumenttyp.LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSDokumenttyp) As Boolean
        Dim ex As System.Exception = Nothing
        Return CodeGDSDokumenttyp.LoadFromFile(fileName, obj, ex)
    End Function
    
    ''' <summary>
    ''' FileMode.Open throws when the file is missing; the whole text is then parsed by the string
    ''' overload.
    ''' </summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As CodeGDSDokumenttyp
        Dim fileStream As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        
        Try 
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fileStream)
            Dim contents As String = sr.ReadToEnd
            ' Closing early releases the file before parsing; the Finally disposals then have no
            ' further effect.
            sr.Close
            fileStream.Close
            Return CodeGDSDokumenttyp.Deserialize(contents)
        Finally
            If (Not (fileStream) Is Nothing) Then
                fileStream.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Every new instance, including one created during deserialization, starts with this list's
    ''' URI and version 2.1.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.listURI = "urn:xoev-de:xjustiz:codeliste:gds.dokumenttyp"
        Me.listVersionID = "2.1"
    End Sub
    
End Class

End Namespace
