' Describes one file entry: a dateiname, a bestandteil code, a versionsnummer and a list of
' related file names. The entry converts to and from XML as a string, a stream or a file. Here
' presence in the XML follows the current values, not setter calls. Strings are emitted only when
' non-empty, bestandteil only when it differs from Nothing, and the name list as one element per
' entry. One lazily built serializer serves every method, and both file and string loading end in
' Deserialize(String).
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
Public Class TypeGDSDokumentXjustizfachspezifischeDatenDatei
    
    Private mdateiname As String
    
    ''' <summary>
    ''' Whether this appears in the XML is decided by ShouldSerializebestandteil, not by a setter
    ''' flag.
    ''' </summary>
    Private mbestandteil As CodeGDSBestandteiltyp
    
    ''' <summary>
    ''' Kept as a String but mapped to the XML Schema integer type, which is unbounded, so long
    ''' digit sequences keep their exact digits.
    ''' </summary>
    Private mversionsnummer As String
    
    ''' <summary>
    ''' Left as Nothing unless assigned; it has no ShouldSerialize method, so only its contents
    ''' decide what is written.
    ''' </summary>
    Private mdateinamebezugsdatei() As String
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    Public Property dateiname() As String
        Get
            Return Me.mdateiname
        End Get
        Set
            Me.mdateiname = value
        End set
    End Property
    
    Public Property bestandteil() As CodeGDSBestandteiltyp
        Get
            Return Me.mbestandteil
        End Get
        Set
            Me.mbestandteil = value
        End set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property versionsnummer() As String
        Get
            Return Me.mversionsnummer
        End Get
        Set
            Me.mversionsnummer = value
        End set
    End Property
    
    ''' <summary>
    ''' Each array entry becomes its own dateiname.bezugsdatei element directly under the parent,
    ''' with no wrapping list element. For example, a two-name array gives two sibling elements in
    ''' array order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("dateiname.bezugsdatei")>  _
    Public Property dateinamebezugsdatei() As String()
        Get
            Return Me.mdateinamebezugsdatei
        End Get
        Set
            Me.mdateinamebezugsdatei = value
        End set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Built on the first call and cached in the shared field for every later call.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSDokumentXjustizfachspezifischeDatenDatei))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializebestandteil() As Boolean
        ' The element is dropped only while the field equals Nothing; any other value is written.
        Return Not object.Equals(mbestandteil, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializedateiname() As Boolean
        ' Both Nothing and "" mean no dateiname element.
        Return Not String.IsNullOrEmpty(Me.dateiname)
    End Function
    
    Public Overridable Function ShouldSerializeversionsnummer() As Boolean
        ' The same empty-is-absent rule applies to versionsnummer; any other text is written
        ' exactly as stored.
        Return Not String.IsNullOrEmpty(Me.versionsnummer)
    End Function
    
    ''' <summary>
    ''' Produces indented XML text by serializing into a MemoryStream and reading it back as a
    ''' string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader
        Dim memoryStream As MemoryStream
        Try 
            streamReader = Nothing
            memoryStream = New MemoryStream
            Dim xmlWriterSettings As New XmlWriterSettings
            xmlWriterSettings.Indent = true
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = true
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewinds to the start, because the serializer leaves the position after the last byte
            ' written.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Catches every exception. obj and exception start as Nothing, so callers can rely on obj
    ''' being Nothing when False is returned.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSDokumentXjustizfachspezifischeDatenDatei, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSDokumentXjustizfachspezifischeDatenDatei.Deserialize(input)
            Deserialize = true
        Catch e As System.Exception
            exception = e
            Deserialize = false
        End Try
    End Function
    
    ''' <summary>
    ''' Convenience form that hides the error details and keeps only the Boolean result.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSDokumentXjustizfachspezifischeDatenDatei) As Boolean
        Dim exception As System.Exception = Nothing
        Deserialize = TypeGDSDokumentXjustizfachspezifischeDatenDatei.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Lets parse errors propagate, typically as InvalidOperationException wrapping the XML
    ''' problem.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSDokumentXjustizfachspezifischeDatenDatei
        Dim stringReader As StringReader
        Try 
            stringReader = New StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeGDSDokumentXjustizfachspezifischeDatenDatei)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Does not close or rewind the stream; reading starts wherever the stream currently is.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeGDSDokumentXjustizfachspezifischeDatenDatei
        Return CType(SerializerXml.Deserialize(s),TypeGDSDokumentXjustizfachspezifischeDatenDatei)
    End Function
    
    ''' <summary>
    ''' Error-capturing wrapper: True on success, otherwise False with the cause in exception.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            SaveToFile = true
        Catch e As System.Exception
            exception = e
            SaveToFile = false
        End Try
    End Function
    
    ''' <summary>
    ''' Serialization happens before FileInfo.CreateText truncates or creates the target, so an
    ''' exception in Serialize never empties an existing file.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter
        Try 
            streamWriter = Nothing
            Dim xmlString As String = Serialize
            Dim xmlFile As New FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Reports failure through the return value and exception; obj stays Nothing on failure.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSDokumentXjustizfachspezifischeDatenDatei, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSDokumentXjustizfachspezifischeDatenDatei.LoadFromFile(fileName)
            LoadFromFile = true
        Catch e As System.Exception
            exception = e
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSDokumentXjustizfachspezifischeDatenDatei) As Boolean
        Dim exception As System.Exception = Nothing
        LoadFromFile = TypeGDSDokumentXjustizfachspezifischeDatenDatei.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' The whole file is read into a string and the file is closed before Deserialize parses it, so
    ''' parsing errors never keep the file locked.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSDokumentXjustizfachspezifischeDatenDatei
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            LoadFromFile = TypeGDSDokumentXjustizfachspezifischeDatenDatei.Deserialize(xmlString)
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
