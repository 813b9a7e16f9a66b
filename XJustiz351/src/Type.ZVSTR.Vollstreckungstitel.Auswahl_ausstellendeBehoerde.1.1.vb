' Wraps a single choice value that XmlSerializer writes either as a "gericht" element, when it
' holds a CodeGDSGerichteTyp3, or as a "sonstige" element, when it holds a String. Instances are
' converted to and from indented XML text, streams and files through one XmlSerializer that is
' created on first use and kept in a shared field for all instances. The file overloads funnel
' into Serialize or Deserialize(String), so every path uses the same serializer and formatting.
' The overloads that return Boolean turn any thrown error into False, and the three-argument forms
' also hand back the caught exception.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization


''' <summary>
''' AnonymousType means this XML type has no name of its own and appears only inline, inside the
''' element that contains it.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde
    
    '''<remarks/>
    Private _shouldSerializeItem As Boolean
    
    '''<remarks/>
    Private mitem As Object
    
    '''<remarks/>
    Private Shared _serializerXml As XmlSerializer
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("gericht",GetType(CodeGDSGerichteTyp3)),  _
     System.Xml.Serialization.XmlElementAttribute("sonstige",GetType(String))>  _
    Public Property Item As Object
        Get
            Return Me.mitem
        End Get
        Set
            ' The serializer picks the element name from the runtime type of this value. A value
            ' that is neither CodeGDSGerichteTyp3 nor String makes serialization throw.
            Me.mitem = value
            Me._shouldSerializeItem = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' The serializer is built only on the first call. Every later call, from any instance,
            ' reuses the cached one.
            If (TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde._serializerXml Is Nothing) Then
                TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde._serializerXml = new XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde))
            End If
            
            Return TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde._serializerXml
        End Get
    End Property
    
    '''<summary>
    '''Test whether the serialized XML needs to contain or omit the XML element
    '''</summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        ' XmlSerializer finds this method by its ShouldSerialize-plus-property-name pattern. When
        ' Item is Nothing it returns False, and then neither "gericht" nor "sonstige" is written.
        Return Not Object.Equals(Me.mitem, Nothing)
    End Function
    
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim mem As MemoryStream = Nothing
        Try 
            mem = new MemoryStream
            Dim writerSettings As New XmlWriterSettings()
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            ' With these settings, children are indented by two spaces and each attribute starts
            ' on its own line.
            Dim writer As XmlWriter = xmlWriter.Create(mem, writerSettings)
            SerializerXml.Serialize(writer, Me)
            
            ' After writing, the stream position is at the end. Without rewinding to 0, ReadToEnd
            ' would return an empty string.
            mem.Seek(0, SeekOrigin.Begin)
            reader = new StreamReader(mem)
            ' The Finally block still runs after the text has been read, disposing the reader
            ' first and then the stream.
            Return reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (mem) Is Nothing) Then
                mem.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserializes workflow markup into an TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde, ByRef exception As Exception) As Boolean
        ' Both outputs are cleared first. On failure the caller therefore gets obj = Nothing
        ' rather than a stale value.
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde.Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            ' Any error, such as malformed XML or an unexpected root element, is reported through
            ' exception instead of being thrown.
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde) As Boolean
        Dim exception As Exception = Nothing
        ' The exception is collected and discarded, so callers only learn success or failure.
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = new System.IO.StringReader(input)
            ' XmlSerializer.Deserialize wraps parse and mapping errors in an
            ' InvalidOperationException, which propagates from here.
            Return CType(TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde.SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserializes workflow markup into an TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde object
    '''</summary>
    '''<param name="s">Stream from which to deserialize the object</param>
    '''<returns>Output TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde object</returns>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde
        ' The stream is not disposed here, so the caller keeps ownership. Reading starts at the
        ' stream's current position.
        Return CType(TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde.SerializerXml.Deserialize(s),TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde)
    End Function
    
    '''<summary>
    '''Serializes current TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde object into file
    '''</summary>
    '''<param name="fileName">full path of outupt xml file</param>
    '''<param name="exception">output Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize
            Dim xmlfile As New FileInfo(fileName)
            ' CreateText creates the file, or overwrites an existing one, and writes UTF-8 text.
            streamWriter = xmlfile.CreateText
            ' WriteLine adds a line break after the XML, so the file ends with a newline.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes xml markup from file into an TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            ' Errors from opening, reading or parsing the file all arrive here and become a False
            ' result.
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' FileMode.Open throws if the file does not exist. No file is created by loading.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            ' The file is closed before parsing starts. The Dispose calls in Finally cover the
            ' case where reading throws before these Close calls.
            file.Close
            Return TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde.Deserialize(xmlString)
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
