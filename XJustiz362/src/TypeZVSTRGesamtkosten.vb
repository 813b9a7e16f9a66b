Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' A choice of exactly one cost form: total costs, remaining costs from a total, or partial costs
''' from a total.
''' </summary>
<System.Serializable(),
 DesignerCategoryAttribute("code"),
 XmlTypeAttribute(TypeName:="Type.ZVSTR.Gesamtkosten", [Namespace]:="http://www.xjustiz.de"),
 GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
Public Class TypeZVSTRGesamtkosten
    Inherits Object
    Private mitem As Object

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

#Region "public Member"
    ''' <summary>
    ''' The element name written follows the runtime type of Item. For example, a
    ''' TypeZVSTRGesamtkostenGesamtkosten instance is written as gesamtkosten. On read, the element
    ''' name picks the class. Any other type in Item makes Serialize throw
    ''' InvalidOperationException. Nothing writes no child at all.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("gesamtkosten", GetType(TypeZVSTRGesamtkostenGesamtkosten)), System.Xml.Serialization.XmlElementAttribute("restkostenAusGesamtkosten", GetType(TypeZVSTRGesamtkostenRestkostenAusGesamtkosten)), System.Xml.Serialization.XmlElementAttribute("teilkostenAusGesamtkosten", GetType(TypeZVSTRGesamtkostenTeilkostenAusGesamtkosten))>
    Public Property Item() As Object
        Get
            ' Callers must test the type of the returned object to know which form was read.
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
        End Set
    End Property

#End Region

#Region "Serialize/Deserialize"
    ''' <comentario>
    ''' Serializes current TypeZVSTRGesamtkosten object into an XML document
    ''' </comentario>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String

        Dim xmlString As String
        Dim reader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try

            ' The XML is built in memory as UTF-8 with a declaration before being turned into a
            ' string.
            memoryStream = New MemoryStream
            Dim xs As XmlWriterSettings = New XmlWriterSettings()
            Dim writer As XmlWriter = XmlWriter.Create(memoryStream, xs)
            SerializerXml.Serialize(writer, Me)
            ' Rewinding is required, or ReadToEnd returns an empty string.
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
    ''' Deserializes workflow markup into an TypeZVSTRGesamtkosten object
    ''' </comentario>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">TypeZVSTRGesamtkosten output Object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this TypeZVSTRGesamtkosten object was deserialized; false otherwise</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRGesamtkosten, ByRef exception As System.Exception) As Boolean

        ' On any failure obj comes back Nothing, and exception carries the error instead of it
        ' being thrown.
        exception = Nothing
        obj = Nothing

        Try
            obj = TypeZVSTRGesamtkosten.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try

    End Function

    ''' <comentario>
    ''' Deserializes workflow markup into an TypeZVSTRGesamtkosten object
    ''' </comentario>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output TypeZVSTRGesamtkosten object</param>
    ''' <returns>true if this TypeZVSTRGesamtkosten object was deserialized; false otherwise</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRGesamtkosten) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <comentario>
    ''' Deserializes workflow markup into an TypeZVSTRGesamtkosten object
    ''' </comentario>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <returns>TypeZVSTRGesamtkosten object</returns>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRGesamtkosten
        Dim sr As StringReader = Nothing

        Try
            ' Nothing input throws at once. Malformed or foreign XML surfaces as
            ' InvalidOperationException.
            sr = New StringReader(input)
            Dim xmlReader As XmlReader = XmlReader.Create(sr)
            Return CType(SerializerXml.Deserialize(xmlReader), TypeZVSTRGesamtkosten)
        Finally
            If (Not (sr) Is Nothing) Then sr.Dispose()
        End Try

    End Function

    ''' <comentario>
    ''' Deserializes xml markup from a stream into an TypeZVSTRGesamtkosten object
    ''' </comentario>
    ''' <param name="s">stream with the xml markup to deserialize</param>
    ''' <returns>TypeZVSTRGesamtkosten object</returns>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRGesamtkosten
        ' The caller keeps ownership of the stream. Reading begins at its current position.
        Return CType(SerializerXml.Deserialize(s), TypeZVSTRGesamtkosten)
    End Function

    ''' <comentario>
    ''' Serializes current TypeZVSTRGesamtkosten object into file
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
            ' The object is serialized before the file is touched. An Item of an unlisted type
            ' therefore fails without damaging an existing file.
            Dim xmlString As String = Serialize()
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)

            ' An existing file is overwritten, and a line break follows the XML.
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <comentario>
    ''' Deserializes xml markup from file into an TypeZVSTRGesamtkosten object
    ''' </comentario>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output TypeZVSTRGesamtkosten object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if can deserialize and load file object; false otherwise</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRGesamtkosten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeZVSTRGesamtkosten.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRGesamtkosten) As Boolean
        Dim exception As System.Exception = Nothing

        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRGesamtkosten
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing

        Try
            ' FileMode.Open fails with FileNotFoundException when the path does not exist.
            file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' The content is read fully and the file closed before parsing.
            sr.Close()
            file.Close()

            Return TypeZVSTRGesamtkosten.Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then file.Dispose()
            If (Not (sr) Is Nothing) Then sr.Dispose()
        End Try

    End Function
#End Region

    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Built once on first use and shared by all later calls. Creating a serializer per
                ' call would be costly.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRGesamtkosten))
            End If
            Return _serializerXml
        End Get
    End Property

End Class
