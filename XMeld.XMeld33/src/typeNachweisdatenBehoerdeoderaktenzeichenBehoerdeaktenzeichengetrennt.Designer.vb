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
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt
    
    Private mbehoerde As String
    
    Private maktenzeichen As String
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    Public Property behoerde() As String
        Get
            Return Me.mbehoerde
        End Get
        Set
            Me.mbehoerde = value
        End Set
    End Property
    
    Public Property aktenzeichen() As String
        Get
            Return Me.maktenzeichen
        End Get
        Set
            Me.maktenzeichen = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializebehoerde() As Boolean
        Return (Not (String.IsNullOrEmpty(Me.behoerde)) = true)
    End Function
    
    Public Overridable Function ShouldSerializeaktenzeichen() As Boolean
        Return (Not (String.IsNullOrEmpty(Me.aktenzeichen)) = true)
    End Function
    
    Public Overridable Function Serialize() As String
        Dim xmlString As String
        Dim xmlTextWriter As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try
            ' XML-Daten aus dem Objekt erzeugen
            memoryStream = New System.IO.MemoryStream
            Dim xmlSettings As New XmlWriterSettings
            xmlSettings.Indent = True
            xmlSettings.IndentChars = ("  ")
            xmlSettings.NewLineOnAttributes = True
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            memoryStream.Seek(0, SeekOrigin.Begin)
            
            xmlTextWriter = New StreamReader(memoryStream)
            xmlString = xmlTextWriter.ReadToEnd
        Finally
            If Not xmlTextWriter Is Nothing Then
                xmlTextWriter.Dispose
            End If
            If Not memoryStream Is Nothing Then
                memoryStream.Dispose
            End If
        End Try
        Return xmlString
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt)
        Finally
            If Not sr Is Nothing Then
                sr.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt
        Return CType(SerializerXml.Deserialize(s),typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Me.Serialize
            Dim fileInfo As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = fileInfo.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If Not streamWriter Is Nothing Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return Deserialize(xmlString)
        Finally
            If Not file Is Nothing Then
                file.Dispose
            End If
            If Not sr Is Nothing Then
                sr.Dispose
            End If
        End Try
    End Function
End Class
