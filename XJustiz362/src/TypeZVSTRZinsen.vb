Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Einzeltyp für internes Mahnwerkformular mit einzugebenden Daten zu Zinsen
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.ZVSTR.Zinsen", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRZinsen
    
    ''' <summary>
    ''' This amount has no XmlElement attribute, so its element name is the property name.
    ''' </summary>
    Private mzuVerzinsenderBetrag As Decimal
    
    ''' <summary>
    ''' Not anonymous like the other types here: the XML type name is Type.ZVSTR.Zinsen.
    ''' </summary>
    Private mzinsangaben As TypeZVSTRZinsenZinsangaben
    
    ''' <summary>
    ''' The element is always written; zero and a missing element both load as 0.
    ''' </summary>
    Private mzinsbetraginEuro As Decimal
    
    Public Sub New()
        MyBase.New
        ' Pre-created so a new instance writes a complete zinsangaben element. If the element is
        ' missing on load, this empty instance stays in place instead of Nothing.
        Me.mzinsangaben = New TypeZVSTRZinsenZinsangaben()
    End Sub
    
    Public Property zuVerzinsenderBetrag() As Decimal
        Get
            Return Me.mzuVerzinsenderBetrag
        End Get
        Set
            Me.mzuVerzinsenderBetrag = value
        End Set
    End Property
    
    Public Property zinsangaben() As TypeZVSTRZinsenZinsangaben
        Get
            Return Me.mzinsangaben
        End Get
        Set
            ' Setting Nothing makes Serialize omit the zinsangaben element.
            Me.mzinsangaben = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("zinsbetrag.inEuro")>  _
    Public Property zinsbetraginEuro() As Decimal
        Get
            Return Me.mzinsbetraginEuro
        End Get
        Set
            Me.mzinsbetraginEuro = value
        End Set
    End Property
    
    ''' <summary>
    ''' Serializes current TypeZVSTRZinsen object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim myWriter As StreamReader = Nothing
        Dim myStream As MemoryStream = Nothing
        Try
            myStream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            ' Default writer settings produce UTF-8 with an XML declaration.
            Dim writer As XmlWriter = XmlWriter.Create(myStream, settings)
            
            ' Serialize the object
            SerializerXml.Serialize(writer, Me)
            ' Rewind before reading, or ReadToEnd returns nothing.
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
    ''' <param name="obj">Output TypeZVSTRZinsen object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlDocument was deserialized successfully; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRZinsen, ByRef exception As System.Exception) As Boolean
        ' Outputs are reset first, so on failure obj is Nothing and exception holds the cause.
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeZVSTRZinsen.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRZinsen) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeZVSTRZinsen.Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRZinsen
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' Parse errors surface as InvalidOperationException. Nothing input throws
            ' ArgumentNullException.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),TypeZVSTRZinsen)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Deserializes an XML document from a stream into an TypeZVSTRZinsen object
    ''' </summary>
    ''' <param name="s">Stream to read the XML document from.</param>
    ''' <returns>The TypeZVSTRZinsen object being deserialized.</returns>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRZinsen
        ' The stream is left open for the caller and read from its current position.
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRZinsen)
    End Function
    
    ''' <summary>
    ''' <para>Save the Serialized TypeZVSTRZinsen object into xml file </para>
    ''' </summary>
    ''' <param name="fileName">out put XML file name</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' An override of the single-argument SaveToFile also changes this method.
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
            ' Serialization happens before the file is touched, so a failure leaves an existing
            ' file as it was.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file or truncates it.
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
    '''  <para>load xml document file to deserialize into TypeZVSTRZinsen object </para>
    ''' </summary>
    ''' <param name="fileName">input XML file name</param>
    ''' <param name="obj">Output TypeZVSTRZinsen object</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can load the xml document into TypeZVSTRZinsen object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRZinsen, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeZVSTRZinsen.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRZinsen) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeZVSTRZinsen.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRZinsen
        Dim fileStream As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Opens read-only and throws FileNotFoundException if the file is missing.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' read incoming raw byte stream as utf8 encoded
            sr = New StreamReader(fileStream)
            ' Without a byte order mark the content is decoded as UTF-8.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            ' Closed before parsing so the file is not locked during deserialization.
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
                 ' Created on first use and cached, since building a serializer generates code.
                 _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRZinsen))
            End If
            Return _serializerXml
        End Get
    End Property
End Class
