Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' The total-costs form of the cost choice, holding a single euro amount.
''' </summary>
<System.Serializable(),
 DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de"),
 GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
Public Class TypeZVSTRGesamtkostenGesamtkosten
    Inherits Object

#Region "private Member"
    ''' <summary>
    ''' As a Decimal, this reads as 0 when the element is absent and is always written.
    ''' </summary>
    Private mgesamtkosteninEuro As Decimal
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
#End Region

#Region "XML Serialisierung"
    ''' <summary>
    ''' The dotted element name comes from the schema. Renaming the property is harmless, but
    ''' changing this string breaks existing XML. Values use invariant format: 1234.50 is written as
    ''' "1234.50", keeping its scale. On read, "1.234,50" is rejected, because only a point is
    ''' accepted as the decimal separator.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("gesamtkosten.inEuro")>
    Public Property gesamtkosteninEuro() As Decimal
        Get
            Return Me.mgesamtkosteninEuro
        End Get
        Set
            Me.mgesamtkosteninEuro = value
        End Set
    End Property


#End Region

#Region "Serialize/Deserialize"
    ''' <comentario>
    ''' Serializes current TypeZVSTRGesamtkostenGesamtkosten object into an XML document
    ''' </comentario>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String

        Dim xmlString As String
        Dim reader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try

            ' Output is UTF-8 with an XML declaration. The returned string therefore names utf-8
            ' even though it is held as text.
            memoryStream = New MemoryStream
            Dim xs As XmlWriterSettings = New XmlWriterSettings()
            Dim writer As XmlWriter = XmlWriter.Create(memoryStream, xs)
            SerializerXml.Serialize(writer, Me)
            ' The stream position is at the end after writing; without this seek the result would
            ' be empty.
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
    ''' Deserializes workflow markup into an TypeZVSTRGesamtkostenGesamtkosten object
    ''' </comentario>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">TypeZVSTRGesamtkostenGesamtkosten output Object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this TypeZVSTRGesamtkostenGesamtkosten object was deserialized; false otherwise</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRGesamtkostenGesamtkosten, ByRef exception As System.Exception) As Boolean

        ' Clearing both outputs first guarantees obj is Nothing whenever False is returned.
        exception = Nothing
        obj = Nothing

        Try
            obj = TypeZVSTRGesamtkostenGesamtkosten.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try

    End Function

    ''' <comentario>
    ''' Deserializes workflow markup into an TypeZVSTRGesamtkostenGesamtkosten object
    ''' </comentario>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output TypeZVSTRGesamtkostenGesamtkosten object</param>
    ''' <returns>true if this TypeZVSTRGesamtkostenGesamtkosten object was deserialized; false otherwise</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRGesamtkostenGesamtkosten) As Boolean
        Dim exception As System.Exception = Nothing
        ' The cause of a failure is not passed back through this overload.
        Return Deserialize(input, obj, exception)
    End Function

    ''' <comentario>
    ''' Deserializes workflow markup into an TypeZVSTRGesamtkostenGesamtkosten object
    ''' </comentario>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <returns>TypeZVSTRGesamtkostenGesamtkosten object</returns>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRGesamtkostenGesamtkosten
        Dim sr As StringReader = Nothing

        Try
            ' A Nothing input throws ArgumentNullException. A parse failure is raised as
            ' InvalidOperationException.
            sr = New StringReader(input)
            Dim xmlReader As XmlReader = XmlReader.Create(sr)
            Return CType(SerializerXml.Deserialize(xmlReader), TypeZVSTRGesamtkostenGesamtkosten)
        Finally
            If (Not (sr) Is Nothing) Then sr.Dispose()
        End Try

    End Function

    ''' <comentario>
    ''' Deserializes xml markup from a stream into an TypeZVSTRGesamtkostenGesamtkosten object
    ''' </comentario>
    ''' <param name="s">stream with the xml markup to deserialize</param>
    ''' <returns>TypeZVSTRGesamtkostenGesamtkosten object</returns>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRGesamtkostenGesamtkosten
        ' Does not dispose the stream and does not seek it.
        Return CType(SerializerXml.Deserialize(s), TypeZVSTRGesamtkostenGesamtkosten)
    End Function

    ''' <comentario>
    ''' Serializes current TypeZVSTRGesamtkostenGesamtkosten object into file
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
            ' If serialization throws, the target file is never opened.
            Dim xmlString As String = Serialize()
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)

            ' Truncates an existing file. WriteLine appends a line break after the XML.
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <comentario>
    ''' Deserializes xml markup from file into an TypeZVSTRGesamtkostenGesamtkosten object
    ''' </comentario>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output TypeZVSTRGesamtkostenGesamtkosten object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if can deserialize and load file object; false otherwise</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRGesamtkostenGesamtkosten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' File and parse errors both end up in exception, with obj left Nothing.
            obj = TypeZVSTRGesamtkostenGesamtkosten.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRGesamtkostenGesamtkosten) As Boolean
        Dim exception As System.Exception = Nothing

        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRGesamtkostenGesamtkosten
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing

        Try
            file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' StreamReader detects a byte order mark and otherwise assumes UTF-8.
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' Closing before parsing keeps the file free while the text is deserialized.
            sr.Close()
            file.Close()

            Return TypeZVSTRGesamtkostenGesamtkosten.Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then file.Dispose()
            If (Not (sr) Is Nothing) Then sr.Dispose()
        End Try

    End Function
#End Region

    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' One serializer per class, created on first use and then reused.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRGesamtkostenGesamtkosten))
            End If
            Return _serializerXml
        End Get
    End Property

End Class
