' Holds the technical payload of one message, made up of a decision on a debtor's objection plus
' additional participant data. It round-trips that payload through XML text, streams and files.
' Each of the two children is written only when it is not Nothing, as decided by its
' ShouldSerialize method. Serializing this object nests the full
' TypeVSTREntscheidungSchuldnerwiderspruch content, including that type's own rule for the date
' flag, under the entscheidung.schuldnerwiderspruch element. Saving and loading go through
' Serialize and Deserialize(String) on one shared, lazily built serializer, and the Boolean
' overloads wrap the throwing ones.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.ComponentModel

''' <summary>
''' AnonymousType marks this as the unnamed inline type of an element in the schema, so no XmlType
''' name is given and only the XJustiz namespace is set.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", AnonymousType:=true)>  _
Public Class nachrichtvstrentscheidungschuldnerwiderspruch0900001Fachdaten
    
    ''' <summary>
    ''' Payload for the entscheidung.schuldnerwiderspruch element; leaving it Nothing drops that
    ''' element from the output.
    ''' </summary>
    Private mentscheidungschuldnerwiderspruch As TypeVSTREntscheidungSchuldnerwiderspruch
    
    ''' <summary>
    ''' Payload for the beteiligter.zusatz element; leaving it Nothing drops that element from the
    ''' output.
    ''' </summary>
    Private mbeteiligterzusatz As TypeVSTRBeteiligterZusatz
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer = Nothing
    
    ''' <summary>
    ''' The element name contains a dot, so it is set explicitly rather than taken from the property
    ''' name.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("entscheidung.schuldnerwiderspruch")>  _
    Public Property entscheidungschuldnerwiderspruch() As TypeVSTREntscheidungSchuldnerwiderspruch
        Get
            Return Me.mentscheidungschuldnerwiderspruch
        End Get
        Set
            Me.mentscheidungschuldnerwiderspruch = value
        End Set
    End Property
    
    ''' <summary>
    ''' The element name is set explicitly for the same reason, since a dotted name cannot be a VB
    ''' identifier.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("beteiligter.zusatz")>  _
    Public Property beteiligterzusatz() As TypeVSTRBeteiligterZusatz
        Get
            Return Me.mbeteiligterzusatz
        End Get
        Set
            Me.mbeteiligterzusatz = value
        End Set
    End Property
    
    ''' <summary>
    ''' Built once on first use and shared by all instances and static overloads of this class.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New System.Xml.Serialization.XmlSerializerFactory).CreateSerializer(GetType(nachrichtvstrentscheidungschuldnerwiderspruch0900001Fachdaten))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' A null reference makes this False, so the element is skipped; any assigned object, even an
    ''' empty one, is written.
    ''' </summary>
    Public Overridable Function ShouldSerializeentscheidungschuldnerwiderspruch() As Boolean
        Return Not (Object.Equals(Me.mentscheidungschuldnerwiderspruch, Nothing))
    End Function
    
    ''' <summary>
    ''' Same rule for beteiligter.zusatz: the element is written only when the field holds an
    ''' object.
    ''' </summary>
    Public Overridable Function ShouldSerializebeteiligterzusatz() As Boolean
        Return Not (Object.Equals(Me.mbeteiligterzusatz, Nothing))
    End Function
    
    ''' <summary>
    ''' The output is indented by two spaces per level with one attribute per line, so an element
    ''' three levels deep starts with six spaces.
    ''' </summary>
    Public Overridable Function Serialize() As String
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
            ' Without this rewind the reader would start at the end of the stream and return an
            ' empty string.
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
    ''' Any failure, such as null input or XML of another shape, yields False with obj as Nothing
    ''' and the exception stored.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtvstrentscheidungschuldnerwiderspruch0900001Fachdaten, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtvstrentscheidungschuldnerwiderspruch0900001Fachdaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Nothing input throws ArgumentNullException, and XML that does not fit this type throws
    ''' InvalidOperationException from XmlSerializer.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtvstrentscheidungschuldnerwiderspruch0900001Fachdaten
        Dim sr As StringReader = Nothing
        Try 
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),nachrichtvstrentscheidungschuldnerwiderspruch0900001Fachdaten)
        Finally 
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The caller owns the stream; it is read from the current position and not closed here.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtvstrentscheidungschuldnerwiderspruch0900001Fachdaten
        Return CType(SerializerXml.Deserialize(s),nachrichtvstrentscheidungschuldnerwiderspruch0900001Fachdaten)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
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
    ''' Because the XML string is complete before the file is opened, a serialization error leaves
    ''' an existing file as it was. CreateText overwrites in UTF-8, and WriteLine ends the file with
    ''' a newline.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtvstrentscheidungschuldnerwiderspruch0900001Fachdaten, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtvstrentscheidungschuldnerwiderspruch0900001Fachdaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Opening with FileMode.Open throws when the file does not exist. Reading and closing finish
    ''' before Deserialize runs, so the file is released before parsing, and the Finally block
    ''' disposes both streams if reading fails partway.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtvstrentscheidungschuldnerwiderspruch0900001Fachdaten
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
