' Holds a scanDatum and an ersetzenderScan flag and converts them to and from XML as a string, a
' stream or a file. Each setter raises a private flag that its ShouldSerialize method returns. So
' XmlSerializer writes an element only after it was assigned or read from XML, and a fresh
' instance serializes with neither element. All string, stream and file methods rely on the one
' shared serializer built on first use.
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
Public Class TypeGDSDokumentXjustizfachspezifischeDatenScan
    
    ''' <summary>
    ''' Set by the ersetzenderScan setter, which is also used when reading XML, so a deserialized
    ''' element is written again on the next Serialize.
    ''' </summary>
    Private _shouldSerializeersetzenderScan As Boolean
    
    Private _shouldSerializescanDatum As Boolean
    
    ''' <summary>
    ''' Starts as DateTime.MinValue, which is never emitted unless the setter runs.
    ''' </summary>
    Private mscanDatum As DateTime
    
    ''' <summary>
    ''' True by default, yet that default is not written until the property is assigned.
    ''' </summary>
    Private mersetzenderScan As Boolean = true
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' The date data type writes only the calendar part in year-month-day form. For example, a
    ''' value with a time of 14:30 loses its time of day in the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property scanDatum() As DateTime
        Get
            Return Me.mscanDatum
        End Get
        Set
            Me.mscanDatum = value
            ' Marks the date for output even when the assigned value equals the current one.
            _shouldSerializescanDatum = true
        End set
    End Property
    
    Public Property ersetzenderScan() As Boolean
        Get
            Return Me.mersetzenderScan
        End Get
        Set
            Me.mersetzenderScan = value
            _shouldSerializeersetzenderScan = true
        End set
    End Property
    
    ''' <summary>
    ''' Lazily creates one serializer for this type and keeps it for all later calls.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSDokumentXjustizfachspezifischeDatenScan))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializescanDatum() As Boolean
        ' XmlSerializer calls this by name; False leaves scanDatum out rather than writing
        ' DateTime.MinValue.
        Return _shouldSerializescanDatum
    End Function
    
    Public Overridable Function ShouldSerializeersetzenderScan() As Boolean
        Return _shouldSerializeersetzenderScan
    End Function
    
    ''' <summary>
    ''' The XML goes through an indented, attribute-per-line XmlWriter into memory and comes back as
    ''' one string, including the XML declaration.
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
            ' Rewinding is required, since after writing the position is at the end and ReadToEnd
            ' would return nothing.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd
        Finally
            ' The reader is disposed first; this also closes the MemoryStream, whose own Dispose
            ' afterwards has no further effect.
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Converts any failure into a False result with the exception handed back; obj is Nothing in
    ''' that case.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSDokumentXjustizfachspezifischeDatenScan, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSDokumentXjustizfachspezifischeDatenScan.Deserialize(input)
            Deserialize = true
        Catch e As System.Exception
            exception = e
            Deserialize = false
        End Try
    End Function
    
    ''' <summary>
    ''' Drops the exception detail of the three-argument form.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSDokumentXjustizfachspezifischeDatenScan) As Boolean
        Dim exception As System.Exception = Nothing
        Deserialize = TypeGDSDokumentXjustizfachspezifischeDatenScan.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws on invalid XML; use the Boolean overloads to get a result instead of an exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSDokumentXjustizfachspezifischeDatenScan
        Dim stringReader As StringReader
        Try 
            stringReader = New StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeGDSDokumentXjustizfachspezifischeDatenScan)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The caller keeps the stream: it is neither rewound nor closed here.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeGDSDokumentXjustizfachspezifischeDatenScan
        Return CType(SerializerXml.Deserialize(s),TypeGDSDokumentXjustizfachspezifischeDatenScan)
    End Function
    
    ''' <summary>
    ''' Same as SaveToFile(String), but errors are returned, not thrown.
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
    ''' Builds the XML first, then lets FileInfo.CreateText overwrite or create the file as UTF-8;
    ''' WriteLine appends a line break after the XML.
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
    ''' Returns False and a Nothing obj when reading or parsing fails, with the cause in exception.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSDokumentXjustizfachspezifischeDatenScan, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSDokumentXjustizfachspezifischeDatenScan.LoadFromFile(fileName)
            LoadFromFile = true
        Catch e As System.Exception
            exception = e
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSDokumentXjustizfachspezifischeDatenScan) As Boolean
        Dim exception As System.Exception = Nothing
        LoadFromFile = TypeGDSDokumentXjustizfachspezifischeDatenScan.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the file completely and closes it before parsing; FileMode.Open means a missing file
    ''' throws instead of being created.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSDokumentXjustizfachspezifischeDatenScan
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            LoadFromFile = TypeGDSDokumentXjustizfachspezifischeDatenScan.Deserialize(xmlString)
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
