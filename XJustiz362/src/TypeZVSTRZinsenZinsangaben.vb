Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Einzeltyp für die Aufnahme der Daten zu internen Zinsen
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRZinsenZinsangaben
    
    ''' <summary>
    ''' Written with a period as decimal separator regardless of culture, and always present, even
    ''' at 0.
    ''' </summary>
    Private mzinssatz As Decimal
    
    Private mzinsmethode As CodeZVSTRZinsmethodeTyp3
    
    ''' <summary>
    ''' An unset Date is 0001-01-01. It is still written, because there is no Specified flag.
    ''' </summary>
    Private mzinsbeginndatum As Date
    
    ''' <summary>
    ''' No check ties the end date to the start date. Both are stored exactly as set.
    ''' </summary>
    Private mzinsendedatum As Date
    
    Public Sub New()
        MyBase.New
        ' Pre-created so a new instance writes a zinsmethode element. A missing element on load
        ' leaves this instance in place.
        Me.mzinsmethode = New CodeZVSTRZinsmethodeTyp3()
    End Sub
    
    Public Property zinssatz() As Decimal
        Get
            Return Me.mzinssatz
        End Get
        Set
            Me.mzinssatz = value
        End Set
    End Property
    
    Public Property zinsmethode() As CodeZVSTRZinsmethodeTyp3
        Get
            Return Me.mzinsmethode
        End Get
        Set
            Me.mzinsmethode = value
        End Set
    End Property
    
    ''' <summary>
    ''' DataType date writes only yyyy-MM-dd, so any time of day is lost on a save and load round
    ''' trip.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property zinsbeginndatum() As Date
        Get
            Return Me.mzinsbeginndatum
        End Get
        Set
            Me.mzinsbeginndatum = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property zinsendedatum() As Date
        Get
            Return Me.mzinsendedatum
        End Get
        Set
            Me.mzinsendedatum = value
        End Set
    End Property
    
    ''' <summary>
    ''' Serializes current TypeZVSTRZinsenZinsangaben object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim myWriter As StreamReader = Nothing
        Dim myStream As MemoryStream = Nothing
        Try
            myStream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            ' UTF-8 output with an XML declaration from the default settings.
            Dim writer As XmlWriter = XmlWriter.Create(myStream, settings)
            
            ' Serialize the object
            SerializerXml.Serialize(writer, Me)
            ' Rewinding is required, or the reader returns an empty string.
            myStream.Seek(0, SeekOrigin.Begin)
            myWriter = New StreamReader(myStream)
            Return myWriter.ReadToEnd
        Finally
            If (Not (myWriter) Is Nothing) Then
                myWriter.Dispose
            End If
            If (Not (myStream) Is Nothing) Then
                myStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Deserializes XML documant
    ''' </summary>
    ''' <param name="input">string XML value</param>
    ''' <param name="obj">Output TypeZVSTRZinsenZinsangaben object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlDocument was deserialized successfully; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRZinsenZinsangaben, ByRef exception As System.Exception) As Boolean
        ' Both outputs are cleared first, so a failure never leaves a partly read object in obj.
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeZVSTRZinsenZinsangaben.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRZinsenZinsangaben) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeZVSTRZinsenZinsangaben.Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRZinsenZinsangaben
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' A date element that is not in yyyy-MM-dd form makes this throw
            ' InvalidOperationException.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),TypeZVSTRZinsenZinsangaben)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Deserializes an XML document from a stream into an TypeZVSTRZinsenZinsangaben object
    ''' </summary>
    ''' <param name="s">Stream to read the XML document from.</param>
    ''' <returns>The TypeZVSTRZinsenZinsangaben object being deserialized.</returns>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRZinsenZinsangaben
        ' Leaves the stream open and reads from its current position.
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRZinsenZinsangaben)
    End Function
    
    ''' <summary>
    ''' <para>Save the Serialized TypeZVSTRZinsenZinsangaben object into xml file </para>
    ''' </summary>
    ''' <param name="fileName">out put XML file name</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Goes through the overridable single-argument SaveToFile.
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As IO.StreamWriter = Nothing
        Try
            ' The XML is produced before the file is opened, so a failure keeps an existing file
            ' intact.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            ' WriteLine appends a line break after the root element, which XML readers accept.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    '''  <para>load xml document file to deserialize into TypeZVSTRZinsenZinsangaben object </para>
    ''' </summary>
    ''' <param name="fileName">input XML file name</param>
    ''' <param name="obj">Output TypeZVSTRZinsenZinsangaben object</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can load the xml document into TypeZVSTRZinsenZinsangaben object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRZinsenZinsangaben, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeZVSTRZinsenZinsangaben.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRZinsenZinsangaben) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeZVSTRZinsenZinsangaben.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRZinsenZinsangaben
        Dim fileStream As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open throws if the file does not exist and never creates one.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' read incoming raw byte stream as utf8 encoded
            sr = New StreamReader(fileStream)
            ' Bytes without a byte order mark are read as UTF-8. The XML declaration's encoding is
            ' not used.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            ' The handle is released before parsing starts.
            fileStream.Close
            Return Deserialize(xmlString)
        Finally
            If (Not (fileStream) Is Nothing) Then
                fileStream.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    Private Shared _serializerXml As XmlSerializer
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                 ' Generating a serializer is costly, so it is built on first use and reused for
                 ' this type.
                 _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRZinsenZinsangaben))
            End If
            Return _serializerXml
        End Get
    End Property
End Class
