Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Einzeltyp für die Aufnahme der im Widget eingegebenen Daten zu Rentenzahlungen
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRRentenAuswahl_zahlungszeitraum
    
    ''' <summary>
    ''' Holds either a CodeGDSIntervall or a String. The element name is chosen from the runtime
    ''' type, so callers must check the type after loading.
    ''' </summary>
    Private mitem As Object
    
    ''' <summary>
    ''' Entweder ein Zahlungsintervall oder ein Enddatum der Zahlung
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("zahlungszeitraum", GetType(CodeGDSIntervall)),  _
     System.Xml.Serialization.XmlElementAttribute("zahlungBis", GetType(String))>  _
    Public Property Item() As Object
        Get
            ' After loading this is Nothing when neither element was present.
            Return Me.mitem
        End Get
        Set
            ' Only CodeGDSIntervall or String are accepted at serialization time. Any other type
            ' makes Serialize throw InvalidOperationException, and Nothing writes no element at
            ' all.
            Me.mitem = value
        End Set
    End Property
    
    ''' <summary>
    ''' Serializes current TypeZVSTRRentenAuswahl_zahlungszeitraum object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim myWriter As StreamReader = Nothing
        Dim myStream As MemoryStream = Nothing
        Try
            myStream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            ' Default settings give UTF-8 output with an XML declaration.
            Dim writer As XmlWriter = XmlWriter.Create(myStream, settings)
            
            ' Serialize the object
            SerializerXml.Serialize(writer, Me)
            ' Rewind before reading, otherwise the result is an empty string.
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
    ''' <param name="obj">Output TypeZVSTRRentenAuswahl_zahlungszeitraum object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlDocument was deserialized successfully; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRRentenAuswahl_zahlungszeitraum, ByRef exception As System.Exception) As Boolean
        ' Resetting both outputs first means a failed call always leaves obj as Nothing.
        exception = Nothing
        obj = Nothing
        Try
            ' All exceptions end up in the out parameter, including ones for an unexpected or
            ' unknown element type.
            obj = TypeZVSTRRentenAuswahl_zahlungszeitraum.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRRentenAuswahl_zahlungszeitraum) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeZVSTRRentenAuswahl_zahlungszeitraum.Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRRentenAuswahl_zahlungszeitraum
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' Nothing input throws ArgumentNullException, and an empty string fails with no root
            ' element.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),TypeZVSTRRentenAuswahl_zahlungszeitraum)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Deserializes an XML document from a stream into an TypeZVSTRRentenAuswahl_zahlungszeitraum object
    ''' </summary>
    ''' <param name="s">Stream to read the XML document from.</param>
    ''' <returns>The TypeZVSTRRentenAuswahl_zahlungszeitraum object being deserialized.</returns>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRRentenAuswahl_zahlungszeitraum
        ' The caller owns the stream; it stays open and is read from its current position.
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRRentenAuswahl_zahlungszeitraum)
    End Function
    
    ''' <summary>
    ''' <para>Save the Serialized TypeZVSTRRentenAuswahl_zahlungszeitraum object into xml file </para>
    ''' </summary>
    ''' <param name="fileName">out put XML file name</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Dispatches to the overridable single-argument SaveToFile.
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
            ' Serialization runs first, so an Item of an unsupported type fails before any
            ' existing file is truncated.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' CreateText overwrites an existing file.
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
    '''  <para>load xml document file to deserialize into TypeZVSTRRentenAuswahl_zahlungszeitraum object </para>
    ''' </summary>
    ''' <param name="fileName">input XML file name</param>
    ''' <param name="obj">Output TypeZVSTRRentenAuswahl_zahlungszeitraum object</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can load the xml document into TypeZVSTRRentenAuswahl_zahlungszeitraum object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRRentenAuswahl_zahlungszeitraum, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeZVSTRRentenAuswahl_zahlungszeitraum.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRRentenAuswahl_zahlungszeitraum) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeZVSTRRentenAuswahl_zahlungszeitraum.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRRentenAuswahl_zahlungszeitraum
        Dim fileStream As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open never creates a file and throws if it is missing.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' read incoming raw byte stream as utf8 encoded
            sr = New StreamReader(fileStream)
            ' Bytes without a byte order mark are decoded as UTF-8.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            ' The file is released before the string is parsed.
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
                 ' The serializer is created on first use and reused, since building it generates
                 ' code.
                 _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRRentenAuswahl_zahlungszeitraum))
            End If
            Return _serializerXml
        End Get
    End Property
End Class
