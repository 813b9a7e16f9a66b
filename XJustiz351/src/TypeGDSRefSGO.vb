Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Ref.SGO", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSRefSGO
    
    Private mrefsgo As String
    
    ''' <summary>
    ''' The element is named ref.sgo, and since a dot cannot appear in a VB property name, the name
    ''' is set explicitly.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ref.sgo")>  _
    Public Property refsgo() As String
        Get
            Return Me.mrefsgo
        End Get
        Set
            Me.mrefsgo = value
        End Set
    End Property
    
    ''' <summary>
    ''' Shared by all instances, and Nothing until SerializerXml first builds it.
    ''' </summary>
    Private Shared _serializerXml As  _
    System.Xml.Serialization.XmlSerializer
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' The serializer is created lazily on first access and kept afterwards, so the cost of
            ' building it is paid once.
            If (TypeGDSRefSGO._serializerXml Is Nothing) Then
                TypeGDSRefSGO._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeGDSRefSGO))
            End If
            Return TypeGDSRefSGO._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Example: with refsgo set to an empty string, Serialize writes no ref.sgo element, and
    ''' deserializing that output leaves refsgo as Nothing rather than an empty string.
    ''' </summary>
    Public Overridable Function ShouldSerializerefsgo() As Boolean
        Return Not (String.IsNullOrEmpty(Me.refsgo))
    End Function
    
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Dim result As String
        Try
            ms = New MemoryStream()
            Dim xws As XmlWriterSettings = New XmlWriterSettings()
            xws.Indent = true
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = true
            ' The writer settings determine the returned text: two spaces per nesting level and
            ' each attribute on its own line.
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            TypeGDSRefSGO.SerializerXml.Serialize(xw, Me)
            ' The stream is rewound before reading; otherwise ReadToEnd would start at the end and
            ' return an empty string.
            ms.Seek(0,SeekOrigin.Begin)
            sr = New StreamReader(ms)
            result = sr.ReadToEnd()
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
        Return result
    End Function
    
    ''' <summary>
    ''' Never throws: obj and exception are reset first, so on failure the caller gets Nothing, the
    ''' caught exception and False.
    ''' </summary>
    Overloads Public Shared Function Deserialize(ByVal input As String, byRef obj As TypeGDSRefSGO, byRef exception As  _
            Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeGDSRefSGO.Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Discards the exception from the three-argument form, so success or failure shows only in the
    ''' Boolean.
    ''' </summary>
    Overloads Public Shared Function Deserialize(ByVal input As String, byRef obj As TypeGDSRefSGO) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSRefSGO.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws for Nothing input or for XML the serializer cannot read as this type.
    ''' </summary>
    Overloads Public Shared Function Deserialize(ByVal input As String) As TypeGDSRefSGO
        Dim sr As StringReader = Nothing
        Dim result As TypeGDSRefSGO
        Try
            sr = New StringReader(input)
            result = CType(TypeGDSRefSGO.SerializerXml.Deserialize(XmlReader.Create(sr)),TypeGDSRefSGO)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
        Return result
    End Function
    
    ''' <summary>
    ''' Parses from the stream's current position and leaves the stream open for the caller.
    ''' </summary>
    Overloads Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSRefSGO
        Return CType(TypeGDSRefSGO.SerializerXml.Deserialize(s),TypeGDSRefSGO)
    End Function
    
    Overloads Public Overridable Function SaveToFile(ByVal fileName As String, byRef exception As  _
            Exception) As Boolean
        exception = Nothing
        Try
            Me.SaveToFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' CreateText overwrites any existing file at fileName, and the XML is followed by a line
    ''' break.
    ''' </summary>
    Overloads Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim data As String = Me.Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            sw = info.CreateText
            sw.WriteLine(data)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Overloads Public Shared Function LoadFromFile(ByVal fileName As String, byRef obj As TypeGDSRefSGO, byRef exception As  _
            Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeGDSRefSGO.LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Overloads Public Shared Function LoadFromFile(ByVal fileName As String, byRef obj As TypeGDSRefSGO) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSRefSGO.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Opening fails if the file does not exist. The text is read whole and the streams are closed
    ''' before Deserialize parses it, with Finally disposing them if reading throws.
    ''' </summary>
    Overloads Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSRefSGO
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Dim result As TypeGDSRefSGO
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            result = TypeGDSRefSGO.Deserialize(xmlString)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
        Return result
    End Function
End Class
