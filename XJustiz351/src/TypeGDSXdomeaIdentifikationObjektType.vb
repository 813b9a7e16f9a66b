Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Xdomea.IdentifikationObjektType", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSXdomeaIdentifikationObjektType
    
    Private mid As String
    
    Private mnummerImUebergeordnetenContainer As String
    
    Public Property id() As String
        Get
            Return Me.mid
        End Get
        Set
            Me.mid = value
        End Set
    End Property
    
    ''' <summary>
    ''' The schema type is positiveInteger, but the value is kept as a String, and this class does
    ''' no numeric parsing or range check of its own. A value such as "3" is written as the text 3,
    ''' and a very large number cannot overflow a String field.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Property nummerImUebergeordnetenContainer() As String
        Get
            Return Me.mnummerImUebergeordnetenContainer
        End Get
        Set
            Me.mnummerImUebergeordnetenContainer = value
        End Set
    End Property
    
    ''' <summary>
    ''' One cached serializer for the class, filled on first access by SerializerXml.
    ''' </summary>
    Private Shared _serializerXml As  _
    System.Xml.Serialization.XmlSerializer
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' Built once on first use and reused, since creating an XmlSerializer for a type is
            ' expensive.
            If (TypeGDSXdomeaIdentifikationObjektType._serializerXml Is Nothing) Then
                TypeGDSXdomeaIdentifikationObjektType._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeGDSXdomeaIdentifikationObjektType))
            End If
            Return TypeGDSXdomeaIdentifikationObjektType._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Example: with id set to an empty string and nummerImUebergeordnetenContainer set to "2",
    ''' only the number element is written, and reading that back leaves id as Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializeid() As Boolean
        Return Not (String.IsNullOrEmpty(Me.id))
    End Function
    
    ''' <summary>
    ''' Like ShouldSerializeid, both Nothing and an empty string suppress the element.
    ''' </summary>
    Public Overridable Function ShouldSerializenummerImUebergeordnetenContainer() As Boolean
        Return Not (String.IsNullOrEmpty(Me.nummerImUebergeordnetenContainer))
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
            ' Indented output with two spaces and one attribute per line, as set in the writer
            ' settings above.
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            TypeGDSXdomeaIdentifikationObjektType.SerializerXml.Serialize(xw, Me)
            ' Rewinding is needed because the serializer leaves the position after the last byte
            ' written, and reading from there would yield an empty string.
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
    ''' Never throws. The ByRef arguments are cleared first, so a failure leaves obj as Nothing,
    ''' stores the cause in exception and returns False.
    ''' </summary>
    Overloads Public Shared Function Deserialize(ByVal input As String, byRef obj As TypeGDSXdomeaIdentifikationObjektType, byRef exception As  _
            Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeGDSXdomeaIdentifikationObjektType.Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Calls the three-argument overload and drops its exception, so a caller learns only whether
    ''' parsing succeeded.
    ''' </summary>
    Overloads Public Shared Function Deserialize(ByVal input As String, byRef obj As TypeGDSXdomeaIdentifikationObjektType) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSXdomeaIdentifikationObjektType.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws for Nothing input or XML the serializer does not accept for this type; use the
    ''' Boolean overloads to avoid exceptions.
    ''' </summary>
    Overloads Public Shared Function Deserialize(ByVal input As String) As TypeGDSXdomeaIdentifikationObjektType
        Dim sr As StringReader = Nothing
        Dim result As TypeGDSXdomeaIdentifikationObjektType
        Try
            sr = New StringReader(input)
            result = CType(TypeGDSXdomeaIdentifikationObjektType.SerializerXml.Deserialize(XmlReader.Create(sr)),TypeGDSXdomeaIdentifikationObjektType)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
        Return result
    End Function
    
    ''' <summary>
    ''' Reads from wherever the stream is positioned, and the stream stays open and owned by the
    ''' caller.
    ''' </summary>
    Overloads Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSXdomeaIdentifikationObjektType
        Return CType(TypeGDSXdomeaIdentifikationObjektType.SerializerXml.Deserialize(s),TypeGDSXdomeaIdentifikationObjektType)
    End Function
    
    ''' <summary>
    ''' Overridable, so the inner Me.SaveToFile call reaches a derived override of the one-argument
    ''' form if one exists.
    ''' </summary>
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
    ''' Creates the file or overwrites an existing one, and writes the serialized XML followed by a
    ''' line break.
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
    
    Overloads Public Shared Function LoadFromFile(ByVal fileName As String, byRef obj As TypeGDSXdomeaIdentifikationObjektType, byRef exception As  _
            Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeGDSXdomeaIdentifikationObjektType.LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Overloads Public Shared Function LoadFromFile(ByVal fileName As String, byRef obj As TypeGDSXdomeaIdentifikationObjektType) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSXdomeaIdentifikationObjektType.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' The file must already exist and is opened read-only. Its text is read fully and the streams
    ''' are closed before parsing, and Finally disposes them if reading throws before those Close
    ''' calls.
    ''' </summary>
    Overloads Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSXdomeaIdentifikationObjektType
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Dim result As TypeGDSXdomeaIdentifikationObjektType
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            result = TypeGDSXdomeaIdentifikationObjektType.Deserialize(xmlString)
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
