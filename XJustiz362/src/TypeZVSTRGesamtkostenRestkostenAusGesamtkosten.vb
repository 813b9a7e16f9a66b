Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' The remaining-costs form of the cost choice: the total and what is still owed from it.
''' </summary>
<System.Serializable(),
 DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de"),
 GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
Public Class TypeZVSTRGesamtkostenRestkostenAusGesamtkosten
    Inherits Object

#Region "private Member"
    ''' <summary>
    ''' Both amounts default to 0 and are always written, since Decimal has no missing state and no
    ''' Specified member exists.
    ''' </summary>
    Private mgesamtkosteninEuro As Decimal
    Private mrestkosteninEuro As Decimal
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
#End Region

#Region "XML Serialisierung"
    ''' <summary>
    ''' The element name is the same as in the total-costs form. Which form a document holds is
    ''' decided by the enclosing choice element, not by this name.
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

    ''' <summary>
    ''' Nothing here enforces a relation to the total. A total of 500.00 with a remainder of 620.00
    ''' is stored and written unchanged.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("restkosten.inEuro")>
    Public Property restkosteninEuro() As Decimal
        Get
            Return Me.mrestkosteninEuro
        End Get
        Set
            Me.mrestkosteninEuro = value
        End Set
    End Property


#End Region

#Region "Serialize/Deserialize"
    ''' <comentario>
    ''' Serializes current TypeZVSTRGesamtkostenRestkostenAusGesamtkosten object into an XML document
    ''' </comentario>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String

        Dim xmlString As String
        Dim reader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try

            ' Written as UTF-8 with a declaration into memory, then read back as a string.
            memoryStream = New MemoryStream
            Dim xs As XmlWriterSettings = New XmlWriterSettings()
            Dim writer As XmlWriter = XmlWriter.Create(memoryStream, xs)
            SerializerXml.Serialize(writer, Me)
            ' Without rewinding, the reader starts at the end and ReadToEnd yields an empty
            ' string.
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
    ''' Deserializes workflow markup into an TypeZVSTRGesamtkostenRestkostenAusGesamtkosten object
    ''' </comentario>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">TypeZVSTRGesamtkostenRestkostenAusGesamtkosten output Object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this TypeZVSTRGesamtkostenRestkostenAusGesamtkosten object was deserialized; false otherwise</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRGesamtkostenRestkostenAusGesamtkosten, ByRef exception As System.Exception) As Boolean

        ' Both outputs are reset, so a False return always comes with obj Nothing and the
        ' exception set.
        exception = Nothing
        obj = Nothing

        Try
            obj = TypeZVSTRGesamtkostenRestkostenAusGesamtkosten.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try

    End Function

    ''' <comentario>
    ''' Deserializes workflow markup into an TypeZVSTRGesamtkostenRestkostenAusGesamtkosten object
    ''' </comentario>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output TypeZVSTRGesamtkostenRestkostenAusGesamtkosten object</param>
    ''' <returns>true if this TypeZVSTRGesamtkostenRestkostenAusGesamtkosten object was deserialized; false otherwise</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRGesamtkostenRestkostenAusGesamtkosten) As Boolean
        Dim exception As System.Exception = Nothing
        ' This overload discards the exception and reports only success or failure.
        Return Deserialize(input, obj, exception)
    End Function

    ''' <comentario>
    ''' Deserializes workflow markup into an TypeZVSTRGesamtkostenRestkostenAusGesamtkosten object
    ''' </comentario>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <returns>TypeZVSTRGesamtkostenRestkostenAusGesamtkosten object</returns>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRGesamtkostenRestkostenAusGesamtkosten
        Dim sr As StringReader = Nothing

        Try
            ' StringReader rejects Nothing. Bad XML, or a decimal such as "1.234,50", fails as
            ' InvalidOperationException.
            sr = New StringReader(input)
            Dim xmlReader As XmlReader = XmlReader.Create(sr)
            Return CType(SerializerXml.Deserialize(xmlReader), TypeZVSTRGesamtkostenRestkostenAusGesamtkosten)
        Finally
            If (Not (sr) Is Nothing) Then sr.Dispose()
        End Try

    End Function

    ''' <comentario>
    ''' Deserializes xml markup from a stream into an TypeZVSTRGesamtkostenRestkostenAusGesamtkosten object
    ''' </comentario>
    ''' <param name="s">stream with the xml markup to deserialize</param>
    ''' <returns>TypeZVSTRGesamtkostenRestkostenAusGesamtkosten object</returns>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRGesamtkostenRestkostenAusGesamtkosten
        ' Leaves the stream open and reads from wherever it is positioned.
        Return CType(SerializerXml.Deserialize(s), TypeZVSTRGesamtkostenRestkostenAusGesamtkosten)
    End Function

    ''' <comentario>
    ''' Serializes current TypeZVSTRGesamtkostenRestkostenAusGesamtkosten object into file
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
            ' Serializing first means a failure cannot leave a truncated file behind.
            Dim xmlString As String = Serialize()
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)

            ' Creates or truncates the file. The written text ends with a line break.
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <comentario>
    ''' Deserializes xml markup from file into an TypeZVSTRGesamtkostenRestkostenAusGesamtkosten object
    ''' </comentario>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output TypeZVSTRGesamtkostenRestkostenAusGesamtkosten object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if can deserialize and load file object; false otherwise</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRGesamtkostenRestkostenAusGesamtkosten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Missing files and unreadable XML both lead to False here rather than an exception.
            obj = TypeZVSTRGesamtkostenRestkostenAusGesamtkosten.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRGesamtkostenRestkostenAusGesamtkosten) As Boolean
        Dim exception As System.Exception = Nothing

        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRGesamtkostenRestkostenAusGesamtkosten
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing

        Try
            ' Requires an existing file; otherwise FileNotFoundException is thrown.
            file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' The file is read completely and closed before parsing.
            sr.Close()
            file.Close()

            Return TypeZVSTRGesamtkostenRestkostenAusGesamtkosten.Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then file.Dispose()
            If (Not (sr) Is Nothing) Then sr.Dispose()
        End Try

    End Function
#End Region

    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Created lazily once and kept in the Shared field, because building an
                ' XmlSerializer is expensive.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRGesamtkostenRestkostenAusGesamtkosten))
            End If
            Return _serializerXml
        End Get
    End Property

End Class
