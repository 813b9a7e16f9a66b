' Holds exactly one choice of location, stored in an untyped Item, and converts it to and from XML
' in the xjustiz namespace through one shared XmlSerializer. The runtime type of Item decides
' which element name is written: gerichtsort or lokaltermin. When reading, the element name found
' in the XML decides which type is created. Serialize and Deserialize work on strings, and
' SaveToFile and LoadFromFile add file I/O around them. Each of these operations also has
' overloads that catch any exception and return a Boolean instead.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Xml
Imports System.IO


''' <summary>
''' AnonymousType:=true means this type has no schema name of its own, so its content is written
''' inside the element of the type that holds it.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSTerminsdatenAuswahl_terminsort
    
    Private _shouldSerializeItem As Boolean
    
    Private mitem As Object
    
    ''' <summary>
    ''' One serializer is shared by all instances. It is created on first use and reused after that.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("gerichtsort", GetType(TypeGDSTerminsdatenAuswahl_terminsortGerichtsort)),  _
     System.Xml.Serialization.XmlElementAttribute("lokaltermin", GetType(TypeGDSTerminsdatenAuswahl_terminsortLokaltermin))>  _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
            _shouldSerializeItem = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Lazy creation, so the first conversion builds the serializer and later ones reuse
            ' it.
            If (TypeGDSTerminsdatenAuswahl_terminsort._serializerXml Is Nothing) Then
                TypeGDSTerminsdatenAuswahl_terminsort._serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSTerminsdatenAuswahl_terminsort))
            End If
            Return TypeGDSTerminsdatenAuswahl_terminsort._serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializeItem() As Boolean
        ' This check is based on the field's current value, not on whether the setter ran. Setting
        ' Item to Nothing therefore omits the element.
        Return Not (Object.Equals(Me.mitem,Nothing))
    End Function
    
    '''<summary>
    '''Serializes current TypeGDSTerminsdatenAuswahl_terminsort object into an XML document
    '''</summary>
    '''<returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try 
            memoryStream = New MemoryStream
            Dim xmlWriterSettings As New XmlWriterSettings
            ' Two-space indentation, each attribute on its own line, and the XML declaration kept.
            xmlWriterSettings.Indent = true
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = true
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewinding is required after writing, or ReadToEnd would return an empty string.
            memoryStream.Seek(0, SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            Return streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserializes workflow markup into an TypeGDSTerminsdatenAuswahl_terminsort object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="exception">out Exception value if deserialize failed</param>
    '''<returns>TypeGDSTerminsdatenAuswahl_terminsort object</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSTerminsdatenAuswahl_terminsort, ByRef exception As System.Exception) As Boolean
        ' Clears both outputs so that a failed parse returns obj as Nothing and the cause in
        ' exception.
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSTerminsdatenAuswahl_terminsort.Deserialize(input)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Only the Boolean result is returned. The exception is discarded.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSTerminsdatenAuswahl_terminsort) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeGDSTerminsdatenAuswahl_terminsort.Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSTerminsdatenAuswahl_terminsort
        Dim stringReader As StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            ' Nothing as input throws ArgumentNullException from StringReader. An element other
            ' than the two mapped names, or malformed XML, throws InvalidOperationException from
            ' XmlSerializer.
            Return CType(TypeGDSTerminsdatenAuswahl_terminsort.SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeGDSTerminsdatenAuswahl_terminsort)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeGDSTerminsdatenAuswahl_terminsort
        ' Parses from the stream's current position and does not close the stream.
        Return CType(TypeGDSTerminsdatenAuswahl_terminsort.SerializerXml.Deserialize(s),TypeGDSTerminsdatenAuswahl_terminsort)
    End Function
    
    '''<summary>
    '''Serializes current TypeGDSTerminsdatenAuswahl_terminsort object into file
    '''</summary>
    '''<param name="fileName">full path of outupt xml file</param>
    '''<param name="exception">out Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' Stays Nothing on success and holds the caught exception otherwise.
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            ' Serialization completes before the file is touched. An Item of an unmapped type
            ' therefore fails here and leaves any existing file intact.
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New FileInfo(fileName)
            ' CreateText creates or overwrites the file as UTF-8, and WriteLine ends the content
            ' with a line break.
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes xml markup from file into an TypeGDSTerminsdatenAuswahl_terminsort object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="exception">out Exception value if deserialize failed</param>
    '''<returns>TypeGDSTerminsdatenAuswahl_terminsort object</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSTerminsdatenAuswahl_terminsort, ByRef exception As System.Exception) As Boolean
        ' Both outputs are reset first, so a failed load yields Nothing in obj and the exception.
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSTerminsdatenAuswahl_terminsort.LoadFromFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Returns only whether loading succeeded. The exception is dropped.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSTerminsdatenAuswahl_terminsort) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeGDSTerminsdatenAuswahl_terminsort.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSTerminsdatenAuswahl_terminsort
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' Opened read-only, and throws when the file does not exist.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' The file is read completely and parsed through the string overload, so the same
            ' element-name rules apply.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return TypeGDSTerminsdatenAuswahl_terminsort.Deserialize(xmlString)
        Finally
            ' These disposals cover a failure before the explicit Close calls. After Close they
            ' have no further effect.
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class
