' Holds one value for a choice between two XML elements in a single Object-typed Item: zahlungBis
' carries a String and zahlungszeitraum carries a CodeGDSIntervall. When writing, the serializer
' picks the element name from Item's runtime type; when reading, it builds the matching type from
' the element name. Conversion to and from text, streams and files goes through one shared
' XmlSerializer built on first use. Boolean overloads catch exceptions and hand them back through
' a ByRef argument.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization



<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRRentenAuswahl_zahlungszeitraum
    
    Private _shouldSerializeItem As Boolean
    
    ''' <summary>
    ''' Holds either a String or a CodeGDSIntervall; which one it holds decides the element name
    ''' that is written.
    ''' </summary>
    Private mitem As Object
    
    #Region "Serialize/Deserialize"
    
    '<summary>
    '  Serializes current TypeZVSTRRentenAuswahl_zahlungszeitraum object (should be used in derived classes to ensure valid serialization)
    ' </summary>
    Public Overridable Function Serialize() As String
        Dim r As System.IO.StreamReader = Nothing
        Dim m As System.IO.MemoryStream = Nothing
        Try 
            m = New System.IO.MemoryStream
            ' Output is indented by two spaces, with each attribute on its own line.
            Dim writer As XmlWriter = XmlWriter.Create(m, New XmlWriterSettings() With {
                                                       .Indent = True,
                                                       .IndentChars = "  ",
                                                       .NewLineOnAttributes = True
                                                       })
            
            ' Serializes current TypeZVSTRRentenAuswahl_zahlungszeitraum object into XML document
            SerializerXml.Serialize(writer, Me)
            
            ' Reads XML document from the memory stream
            m.Seek(0, System.IO.SeekOrigin.Begin)
            ' The memory stream was rewound just before this, so the reader returns the full
            ' document text.
            r = New StreamReader(m)
            Serialize = r.ReadToEnd
        Finally
            If Not (r) Is Nothing Then
                r.Dispose
            End If
            If Not (m) Is Nothing Then
                m.Dispose
            End If
        End Try
    End Function
    
    '<summary>
    '  Deserializes TypeZVSTRRentenAuswahl_zahlungszeitraum object
    ' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRRentenAuswahl_zahlungszeitraum, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' obj is cleared first, so on failure it is Nothing and exception carries the cause.
        obj = Nothing
        Try 
            obj = TypeZVSTRRentenAuswahl_zahlungszeitraum.Deserialize(input)
            Deserialize = true
        Catch ex As System.Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRRentenAuswahl_zahlungszeitraum) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(input As String) As TypeZVSTRRentenAuswahl_zahlungszeitraum
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            ' After parsing, Item's runtime type shows which element was present: a String means
            ' zahlungBis, and a CodeGDSIntervall means zahlungszeitraum.
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeZVSTRRentenAuswahl_zahlungszeitraum)
        Finally
            If Not (stringReader) Is Nothing Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(s As Stream) As TypeZVSTRRentenAuswahl_zahlungszeitraum
        ' The stream is read from its current position and is not closed here.
        Deserialize = CType(SerializerXml.Deserialize(s),TypeZVSTRRentenAuswahl_zahlungszeitraum)
    End Function
    
    '<summary>
    '  Saves current TypeZVSTRRentenAuswahl_zahlungszeitraum object into file
    ' </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            SaveToFile = true
        Catch ex As System.Exception
            exception = ex
            SaveToFile = false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            ' The object is serialized before the file is created, so a serialization error leaves
            ' any existing file as it was.
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If Not (streamWriter) Is Nothing Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '<summary>
    '  Loads TypeZVSTRRentenAuswahl_zahlungszeitraum object from file
    ' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRRentenAuswahl_zahlungszeitraum, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            LoadFromFile = true
        Catch ex As System.Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRRentenAuswahl_zahlungszeitraum) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(fileName As String) As TypeZVSTRRentenAuswahl_zahlungszeitraum
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' Opens the file read-only; a missing file throws, which the Boolean overloads return
            ' as False.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            LoadFromFile = Deserialize(xmlString)
        Finally
            If Not (file) Is Nothing Then
                file.Dispose
            End If
            If Not (sr) Is Nothing Then
                sr.Dispose
            End If
        End Try
    End Function
    
    #End Region
    
    ''' <summary>
    ''' Mapping by type: assigning a String writes zahlungBis, and assigning a CodeGDSIntervall
    ''' writes zahlungszeitraum. A value of any other type has no element mapping and makes
    ''' serialization throw.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("zahlungBis", GetType(String)),  _
     System.Xml.Serialization.XmlElementAttribute("zahlungszeitraum", GetType(CodeGDSIntervall))>  _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
            Me._shouldSerializeItem = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Built on first access and shared across all instances.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRRentenAuswahl_zahlungszeitraum))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Private Shared _serializerXml As XmlSerializer
    
    ''' <summary>
    ''' When Item is Nothing, neither choice element is written; any assigned value returns True,
    ''' including an empty String or an enum default.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not (Object.Equals(Me.mitem,Nothing))
    End Function
End Class
