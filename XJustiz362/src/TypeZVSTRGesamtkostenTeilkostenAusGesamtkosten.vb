Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Einzeltyp für die Aufnahme der im Widget eingegebenen Daten zur Gesamtschuld
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten
    
    ''' <summary>
    ''' The element name comes from the XmlElement attribute, not the property name, so renaming the
    ''' property leaves the XML unchanged. Changing the attribute text changes the wire format.
    ''' </summary>
    Private mgesamtkosteninEuro As Decimal
    
    ''' <summary>
    ''' Neither amount has a Specified flag, so both elements are always written. A zero amount and
    ''' a missing element both load as 0.
    ''' </summary>
    Private mteilkosteninEuro As Decimal
    
    ''' <summary>
    '''Eingabewert der GesamtKosten im Mahnantragsformular
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute("gesamtkosten.inEuro")>  _
    Public Property gesamtkosteninEuro() As Decimal
        Get
            Return Me.mgesamtkosteninEuro
        End Get
        Set
            Me.mgesamtkosteninEuro = value
        End Set
    End Property
    
    ''' <summary>
    ''' Eigabewert der Kosten für eine einzelne Forderung im Mahnantragsformular
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("teilkosten.inEuro")>  _
    Public Property teilkosteninEuro() As Decimal
        Get
            Return Me.mteilkosteninEuro
        End Get
        Set
            Me.mteilkosteninEuro = value
        End Set
    End Property
    
    ''' <summary>
    ''' Serializes current TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim myWriter As StreamReader = Nothing
        Dim myStream As MemoryStream = Nothing
        Try
            myStream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            ' Default settings write UTF-8 with an XML declaration naming utf-8.
            Dim writer As XmlWriter = XmlWriter.Create(myStream, settings)
            
            ' Serialize the object
            SerializerXml.Serialize(writer, Me)
            ' Rewind after writing. Without this the reader starts at the end and returns an empty
            ' string.
            myStream.Seek(0, SeekOrigin.Begin)
            ' StreamReader detects the byte order mark, so it does not end up in the returned
            ' string.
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
    ''' <param name="obj">Output TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlDocument was deserialized successfully; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten, ByRef exception As System.Exception) As Boolean
        ' Both outputs are reset first. After a failure obj is Nothing and exception holds the
        ' cause; after success exception is Nothing.
        exception = Nothing
        obj = Nothing
        Try
            ' Every exception is caught here, including ArgumentNullException for Nothing input
            ' and InvalidOperationException for malformed XML.
            obj = TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Nothing input throws. An empty string fails because there is no root element.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Deserializes an XML document from a stream into an TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten object
    ''' </summary>
    ''' <param name="s">Stream to read the XML document from.</param>
    ''' <returns>The TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten object being deserialized.</returns>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten
        ' Reads from the stream's current position and leaves the stream open; the caller keeps
        ' ownership.
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten)
    End Function
    
    ''' <summary>
    ''' <para>Save the Serialized TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten object into xml file </para>
    ''' </summary>
    ''' <param name="fileName">out put XML file name</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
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
        Dim streamWriter As IO.StreamWriter = Nothing
        Try
            ' Serializing before opening the file means a failure here leaves an existing file
            ' untouched.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file or truncates an existing one.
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
    '''  <para>load xml document file to deserialize into TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten object </para>
    ''' </summary>
    ''' <param name="fileName">input XML file name</param>
    ''' <param name="obj">Output TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten object</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can load the xml document into TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten
        Dim fileStream As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open throws FileNotFoundException for a missing file and never creates one.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' read incoming raw byte stream as utf8 encoded
            sr = New StreamReader(fileStream)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            ' The file is closed before parsing, so the handle is not held while the string is
            ' deserialized.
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
                 ' Building an XmlSerializer generates serialization code, so it is built on first
                 ' use and reused by every later call for this type.
                 _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten))
            End If
            Return _serializerXml
        End Get
    End Property
End Class
