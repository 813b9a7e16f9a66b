Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Einzeltyp für die Aufnahme der im Widget eingegebenen Daten zur Mahnforderung
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRHauptforderungTeilforderungAusHauptforderung
    
    ''' <summary>
    ''' Decimal keeps cent amounts exact. It is written with a period as decimal separator, whatever
    ''' the current culture.
    ''' </summary>
    Private mhauptforderunginEuro As Decimal
    
    ''' <summary>
    ''' The element is always written, even at 0, so an unset part claim cannot be told apart from a
    ''' zero one after loading.
    ''' </summary>
    Private mteilforderunginEuro As Decimal
    
    ''' <summary>
    ''' Eingabewert der Hauptforderung im Mahnantragsformular
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("hauptforderung.inEuro")>  _
    Public Property hauptforderunginEuro() As Decimal
        Get
            Return Me.mhauptforderunginEuro
        End Get
        Set
            Me.mhauptforderunginEuro = value
        End Set
    End Property
    
    ''' <summary>
    ''' Eingabewert der einzelnen Forderungsposition
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("teilforderung.inEuro")>  _
    Public Property teilforderunginEuro() As Decimal
        Get
            Return Me.mteilforderunginEuro
        End Get
        Set
            Me.mteilforderunginEuro = value
        End Set
    End Property
    
    ''' <summary>
    ''' Serializes current TypeZVSTRHauptforderungTeilforderungAusHauptforderung object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim myWriter As StreamReader = Nothing
        Dim myStream As MemoryStream = Nothing
        Try
            myStream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            ' Default settings produce UTF-8 output with an XML declaration.
            Dim writer As XmlWriter = XmlWriter.Create(myStream, settings)
            
            ' Serialize the object
            SerializerXml.Serialize(writer, Me)
            ' The stream must be rewound before reading, otherwise ReadToEnd returns an empty
            ' string.
            myStream.Seek(0, SeekOrigin.Begin)
            myWriter = New StreamReader(myStream)
            Return myWriter.ReadToEnd
        Finally
            If (Not (myWriter) Is Nothing) Then
                ' Disposing the reader also closes the stream, so the Dispose below has nothing
                ' left to do.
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
    ''' <param name="obj">Output TypeZVSTRHauptforderungTeilforderungAusHauptforderung object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlDocument was deserialized successfully; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRHauptforderungTeilforderungAusHauptforderung, ByRef exception As System.Exception) As Boolean
        ' obj and exception are reset before the attempt, so stale values from the caller never
        ' survive a failed call.
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeZVSTRHauptforderungTeilforderungAusHauptforderung.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' The cause of a failure is dropped here; only the Boolean reports it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRHauptforderungTeilforderungAusHauptforderung) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeZVSTRHauptforderungTeilforderungAusHauptforderung.Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRHauptforderungTeilforderungAusHauptforderung
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' Parse errors surface as InvalidOperationException with the reader error as inner
            ' exception.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),TypeZVSTRHauptforderungTeilforderungAusHauptforderung)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Deserializes an XML document from a stream into an TypeZVSTRHauptforderungTeilforderungAusHauptforderung object
    ''' </summary>
    ''' <param name="s">Stream to read the XML document from.</param>
    ''' <returns>The TypeZVSTRHauptforderungTeilforderungAusHauptforderung object being deserialized.</returns>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRHauptforderungTeilforderungAusHauptforderung
        ' The stream is not closed here and reading starts at its current position.
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRHauptforderungTeilforderungAusHauptforderung)
    End Function
    
    ''' <summary>
    ''' <para>Save the Serialized TypeZVSTRHauptforderungTeilforderungAusHauptforderung object into xml file </para>
    ''' </summary>
    ''' <param name="fileName">out put XML file name</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' This calls the overridable SaveToFile, so an override of that method changes this
            ' path as well.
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
            ' The XML is built before the file is opened, so a serialization failure does not
            ' truncate an existing file.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            ' WriteLine adds a trailing line break after the root element, which XML parsers
            ' accept.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                ' This also runs when WriteLine throws. After the Close above it is a no-op.
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    '''  <para>load xml document file to deserialize into TypeZVSTRHauptforderungTeilforderungAusHauptforderung object </para>
    ''' </summary>
    ''' <param name="fileName">input XML file name</param>
    ''' <param name="obj">Output TypeZVSTRHauptforderungTeilforderungAusHauptforderung object</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can load the xml document into TypeZVSTRHauptforderungTeilforderungAusHauptforderung object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRHauptforderungTeilforderungAusHauptforderung, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeZVSTRHauptforderungTeilforderungAusHauptforderung.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRHauptforderungTeilforderungAusHauptforderung) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeZVSTRHauptforderungTeilforderungAusHauptforderung.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRHauptforderungTeilforderungAusHauptforderung
        Dim fileStream As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' A missing file throws FileNotFoundException. Read access only, nothing is created.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' read incoming raw byte stream as utf8 encoded
            sr = New StreamReader(fileStream)
            ' Without a byte order mark the bytes are decoded as UTF-8. The encoding named in the
            ' XML declaration is not consulted.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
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
                 ' The serializer is created once per type and cached, because generating it is
                 ' costly.
                 _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRHauptforderungTeilforderungAusHauptforderung))
            End If
            Return _serializerXml
        End Get
    End Property
End Class
