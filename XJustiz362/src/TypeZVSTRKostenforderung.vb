Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' A cost claim with interest. The dotted TypeName is the schema type name and has to stay as
''' written for existing XML to match.
''' </summary>
<System.Serializable(),
 DesignerCategoryAttribute("code"),
 XmlTypeAttribute(TypeName:="Type.ZVSTR.Kostenforderung", [Namespace]:="http://www.xjustiz.de"),
 GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
Public Class TypeZVSTRKostenforderung
    Inherits Object

#Region "private Member"
    ''' <summary>
    ''' Starts as an empty instance, so a new object writes an auswahl_kosten element with no cost
    ''' choice inside. On read, a missing element leaves this empty instance in place. Setting it to
    ''' Nothing omits the element.
    ''' </summary>
    Private mauswahl_kosten As TypeZVSTRGesamtkosten = New TypeZVSTRGesamtkosten()

    ''' <summary>
    ''' With no XmlElement attribute, the element name is the property name, and it is always
    ''' written, 0 by default.
    ''' </summary>
    Private mzinsenWieTitel As Decimal

    Private mzinsen() As TypeZVSTRZinsen
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
#End Region

#Region "public Member"
    Public Property auswahl_kosten() As TypeZVSTRGesamtkosten
        Get
            Return Me.mauswahl_kosten
        End Get
        Set
            Me.mauswahl_kosten = value
        End Set
    End Property

    Public Property zinsenWieTitel() As Decimal
        Get
            Return Me.mzinsenWieTitel
        End Get
        Set
            Me.mzinsenWieTitel = value
        End Set
    End Property

    ''' <summary>
    ''' XmlElement on an array writes each item as its own zinsen element with no wrapper. A Nothing
    ''' array writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("zinsen")>
    Public Property zinsen() As TypeZVSTRZinsen()
        Get
            Return Me.mzinsen
        End Get
        Set
            Me.mzinsen = value
        End Set
    End Property
#End Region

#Region "Serialize/Deserialize"
    ''' <comentario>
    ''' Serializes current TypeZVSTRKostenforderung object into an XML document
    ''' </comentario>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String

        Dim xmlString As String
        Dim reader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        ' Serialize writes UTF-8 with a declaration into memory and returns it as text. The same
        ' rewind before reading applies.
        Try

            memoryStream = New MemoryStream
            Dim xs As XmlWriterSettings = New XmlWriterSettings()
            Dim writer As XmlWriter = XmlWriter.Create(memoryStream, xs)
            SerializerXml.Serialize(writer, Me)
            ' Without this seek, the reader would start at the end and return nothing.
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
    ''' Deserializes workflow markup into an TypeZVSTRKostenforderung object
    ''' </comentario>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">TypeZVSTRKostenforderung output Object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this TypeZVSTRKostenforderung object was deserialized; false otherwise</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRKostenforderung, ByRef exception As System.Exception) As Boolean

        ' obj and exception are reset so a failed call never leaves a stale object. All exceptions
        ' end up in the return value.
        exception = Nothing
        obj = Nothing

        Try
            obj = TypeZVSTRKostenforderung.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try

    End Function

    ''' <comentario>
    ''' Deserializes workflow markup into an TypeZVSTRKostenforderung object
    ''' </comentario>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output TypeZVSTRKostenforderung object</param>
    ''' <returns>true if this TypeZVSTRKostenforderung object was deserialized; false otherwise</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRKostenforderung) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <comentario>
    ''' Deserializes workflow markup into an TypeZVSTRKostenforderung object
    ''' </comentario>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <returns>TypeZVSTRKostenforderung object</returns>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRKostenforderung
        Dim sr As StringReader = Nothing

        Try
            ' Nothing throws ArgumentNullException. Text that is not this type's XML raises
            ' InvalidOperationException from the serializer.
            sr = New StringReader(input)
            Dim xmlReader As XmlReader = XmlReader.Create(sr)
            Return CType(SerializerXml.Deserialize(xmlReader), TypeZVSTRKostenforderung)
        Finally
            If (Not (sr) Is Nothing) Then sr.Dispose()
        End Try

    End Function

    ''' <comentario>
    ''' Deserializes xml markup from a stream into an TypeZVSTRKostenforderung object
    ''' </comentario>
    ''' <param name="s">stream with the xml markup to deserialize</param>
    ''' <returns>TypeZVSTRKostenforderung object</returns>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRKostenforderung
        ' The stream is neither rewound nor closed here.
        Return CType(SerializerXml.Deserialize(s), TypeZVSTRKostenforderung)
    End Function

    ''' <comentario>
    ''' Serializes current TypeZVSTRKostenforderung object into file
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
            ' Producing the text first keeps a failing object from truncating the target file.
            Dim xmlString As String = Serialize()
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)

            ' Overwrites any existing file. The output ends with a line break.
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <comentario>
    ''' Deserializes xml markup from file into an TypeZVSTRKostenforderung object
    ''' </comentario>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output TypeZVSTRKostenforderung object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if can deserialize and load file object; false otherwise</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRKostenforderung, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeZVSTRKostenforderung.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRKostenforderung) As Boolean
        Dim exception As System.Exception = Nothing

        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRKostenforderung
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing

        Try
            ' A missing file throws FileNotFoundException, which the ByRef overloads turn into a
            ' False return.
            file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' The file is released before parsing starts.
            sr.Close()
            file.Close()

            Return TypeZVSTRKostenforderung.Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then file.Dispose()
            If (Not (sr) Is Nothing) Then sr.Dispose()
        End Try

    End Function
#End Region

    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Cached per class in a Shared field, since building a serializer is expensive.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRKostenforderung))
            End If
            Return _serializerXml
        End Get
    End Property

End Class
