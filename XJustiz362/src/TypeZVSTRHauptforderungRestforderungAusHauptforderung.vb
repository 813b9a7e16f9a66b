Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' A principal claim and the part of it still outstanding, both in euro. AnonymousType marks this
''' as an inline schema type, not a named one.
''' </summary>
<System.Serializable(),
 DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de"),
 GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
Public Class TypeZVSTRHauptforderungRestforderungAusHauptforderung
    Inherits Object

#Region "private Member"
    ''' <summary>
    ''' Decimal is a value type, so an element missing on read leaves 0, and a new object writes 0.
    ''' </summary>
    Private mhauptforderunginEuro As Decimal
    Private mrestforderunginEuro As Decimal
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
#End Region

#Region "XML Serialisierung"
    ''' <summary>
    ''' The XML name is fixed by this string, not by the property name. Editing it stops existing
    ''' documents from loading. No Specified member exists, so the element is always written.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("hauptforderung.inEuro")>
    Public Property hauptforderunginEuro() As Decimal
        Get
            Return Me.mhauptforderunginEuro
        End Get
        Set
            Me.mhauptforderunginEuro = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing ties this to the principal. A remainder larger than the principal is stored and
    ''' written as given.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("restforderung.inEuro")>
    Public Property restforderunginEuro() As Decimal
        Get
            Return Me.mrestforderunginEuro
        End Get
        Set
            Me.mrestforderunginEuro = value
        End Set
    End Property


#End Region

#Region "Serialize/Deserialize"
    ''' <comentario>
    ''' Serializes current TypeZVSTRHauptforderungRestforderungAusHauptforderung object into an XML document
    ''' </comentario>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String

        Dim xmlString As String
        Dim reader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try

            ' Default settings produce UTF-8 with an XML declaration, so the returned text starts
            ' with a declaration naming utf-8.
            memoryStream = New MemoryStream
            Dim xs As XmlWriterSettings = New XmlWriterSettings()
            Dim writer As XmlWriter = XmlWriter.Create(memoryStream, xs)
            SerializerXml.Serialize(writer, Me)
            ' The serializer leaves the position at the end. Without rewinding, ReadToEnd would
            ' return an empty string.
            memoryStream.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(memoryStream)
            xmlString = reader.ReadToEnd()
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If
        End Try
        Return xmlString

    End Function

    ''' <comentario>
    ''' Deserializes workflow markup into an TypeZVSTRHauptforderungRestforderungAusHauptforderung object
    ''' </comentario>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">TypeZVSTRHauptforderungRestforderungAusHauptforderung output Object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this TypeZVSTRHauptforderungRestforderungAusHauptforderung object was deserialized; false otherwise</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRHauptforderungRestforderungAusHauptforderung, ByRef exception As System.Exception) As Boolean

        ' The outputs are cleared first. On failure obj is Nothing and exception holds the cause.
        ' This overload never throws.
        exception = Nothing
        obj = Nothing

        Try
            obj = TypeZVSTRHauptforderungRestforderungAusHauptforderung.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try

    End Function

    ''' <comentario>
    ''' Deserializes workflow markup into an TypeZVSTRHauptforderungRestforderungAusHauptforderung object
    ''' </comentario>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output TypeZVSTRHauptforderungRestforderungAusHauptforderung object</param>
    ''' <returns>true if this TypeZVSTRHauptforderungRestforderungAusHauptforderung object was deserialized; false otherwise</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRHauptforderungRestforderungAusHauptforderung) As Boolean
        Dim exception As System.Exception = Nothing
        ' The exception is dropped, so callers only learn whether it worked.
        Return Deserialize(input, obj, exception)
    End Function

    ''' <comentario>
    ''' Deserializes workflow markup into an TypeZVSTRHauptforderungRestforderungAusHauptforderung object
    ''' </comentario>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <returns>TypeZVSTRHauptforderungRestforderungAusHauptforderung object</returns>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRHauptforderungRestforderungAusHauptforderung
        Dim sr As StringReader = Nothing

        Try
            ' A Nothing input makes StringReader throw. Empty or malformed text fails inside
            ' Deserialize as an InvalidOperationException.
            sr = New StringReader(input)
            Dim xmlReader As XmlReader = XmlReader.Create(sr)
            Return CType(SerializerXml.Deserialize(xmlReader), TypeZVSTRHauptforderungRestforderungAusHauptforderung)
        Finally
            If (Not (sr) Is Nothing) Then sr.Dispose()
        End Try

    End Function

    ''' <comentario>
    ''' Deserializes xml markup from a stream into an TypeZVSTRHauptforderungRestforderungAusHauptforderung object
    ''' </comentario>
    ''' <param name="s">stream with the xml markup to deserialize</param>
    ''' <returns>TypeZVSTRHauptforderungRestforderungAusHauptforderung object</returns>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRHauptforderungRestforderungAusHauptforderung
        ' Reads from the stream's current position and leaves the stream open; the caller owns it.
        Return CType(SerializerXml.Deserialize(s), TypeZVSTRHauptforderungRestforderungAusHauptforderung)
    End Function

    ''' <comentario>
    ''' Serializes current TypeZVSTRHauptforderungRestforderungAusHauptforderung object into file
    ''' </comentario>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; false otherwise</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing

        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing

        Try
            ' Serialization runs before the file is opened, so if it fails an existing file is
            ' left untouched.
            Dim xmlString As String = Serialize()
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)

            ' CreateText creates the file or truncates an existing one. WriteLine adds a line
            ' break after the XML.
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <comentario>
    ''' Deserializes xml markup from file into an TypeZVSTRHauptforderungRestforderungAusHauptforderung object
    ''' </comentario>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output TypeZVSTRHauptforderungRestforderungAusHauptforderung object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if can deserialize and load file object; false otherwise</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRHauptforderungRestforderungAusHauptforderung, ByRef exception As System.Exception) As Boolean
        ' The same contract applies to file errors. For a missing file, obj stays Nothing and
        ' exception is set.
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeZVSTRHauptforderungRestforderungAusHauptforderung.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRHauptforderungRestforderungAusHauptforderung) As Boolean
        Dim exception As System.Exception = Nothing

        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRHauptforderungRestforderungAusHauptforderung
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing

        Try
            file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' The whole file is read and closed before parsing, so it is not held open during
            ' deserialization.
            sr.Close()
            file.Close()

            Return TypeZVSTRHauptforderungRestforderungAusHauptforderung.Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then file.Dispose()
            If (Not (sr) Is Nothing) Then sr.Dispose()
        End Try

    End Function
#End Region

    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Creating an XmlSerializer is costly. One instance is built on first use and
                ' reused for every later call on this class.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRHauptforderungRestforderungAusHauptforderung))
            End If
            Return _serializerXml
        End Get
    End Property

End Class
