' Maps the XJustiz message element nachricht.zpo.auskunft.arbeitgeber.1500002 onto two
' XmlSerializer classes. The root class holds a header, base data and a Fachdaten part, and the
' Fachdaten class holds four strings, one of them preset with a fixed note text. Both classes
' carry the same infrastructure: a lazily built shared serializer, Serialize to an indented
' string, Deserialize from a string or a stream, and file helpers. SaveToFile serializes first and
' then writes the text, and LoadFromFile reads the whole file and passes it to
' Deserialize(String). The Boolean overloads return any exception through a ByRef parameter
' instead of throwing.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' ********************************************************************************
''' Klasse zur Bereitstellung der Daten
''' Name: Arbeitgeber
''' --------------------------------------------------------------------------------
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.xjustiz.de")> _
<System.Xml.Serialization.XmlRootAttribute("nachricht.zpo.auskunft.arbeitgeber.1500002", Namespace:="http://www.xjustiz.de", IsNullable:=False)> _
Public Class nachrichtzpoauskunftarbeitgeber1500002
    Inherits Object
    ''' <summary>
    ''' Backing fields for the three child elements of the message; the ShouldSerialize methods
    ''' below drop any of them that is left Nothing.
    ''' </summary>
    Private mnachrichtenkopf As TypeGDSNachrichtenkopf

    Private mgrunddaten As TypeGDSGrunddaten

    Private mfachdaten As nachrichtzpoauskunftarbeitgeber1500002Fachdaten

    Public Property nachrichtenkopf() As TypeGDSNachrichtenkopf
        Get
            Return Me.mnachrichtenkopf
        End Get
        Set
            Me.mnachrichtenkopf = Value
        End Set
    End Property
    Public Property grunddaten() As TypeGDSGrunddaten
        Get
            Return Me.mgrunddaten
        End Get
        Set
            Me.mgrunddaten = Value
        End Set
    End Property
    Public Property fachdaten() As nachrichtzpoauskunftarbeitgeber1500002Fachdaten
        Get
            Return Me.mfachdaten
        End Get
        Set
            Me.mfachdaten = Value
        End Set
    End Property
    ''' <summary>
    ''' Written as the xsi:schemaLocation attribute on the root element. The initializer pairs the
    ''' XJustiz namespace with the schema file name, and deserializing overwrites it only when the
    ''' document carries that attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("schemaLocation", Namespace:="http://www.w3.org/2001/XMLSchema-instance")> _
    Public SchemaLocation As String = "http://www.xjustiz.de xjustiz_1500_zpo_fremdauskunft_3_3.xsd"
#Region "XmlSerializer Infrastructure"
    ''' <summary>
    ''' Creates the XmlSerializer for the root type on first access and hands out the same instance
    ''' afterwards, since building one generates serialization code. All instances and all static
    ''' methods of this class share it.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzpoauskunftarbeitgeber1500002))
            End If

            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer
    ''' <summary>
    ''' XmlSerializer calls ShouldSerialize plus the property name and writes the element only on
    ''' True. For example, a message whose header was never set has no nachrichtenkopf element at
    ''' all.
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtenkopf() As Boolean
        Return Not [Object].Equals(Me.mnachrichtenkopf, Nothing)
    End Function
    Public Overridable Function ShouldSerializegrunddaten() As Boolean
        Return Not [Object].Equals(Me.mgrunddaten, Nothing)
    End Function
    Public Overridable Function ShouldSerializefachdaten() As Boolean
        Return Not [Object].Equals(Me.mfachdaten, Nothing)
    End Function

    ''' <summary>
    ''' Writes the object graph into a MemoryStream through an XmlWriter with two-space indentation
    ''' and each attribute on its own line. It then rewinds and decodes the bytes with a
    ''' StreamReader, so the caller gets the complete document as one string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim returnValue As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim xtw As XmlWriterSettings = New XmlWriterSettings()
            xtw.Indent = True
            xtw.IndentChars = "  "
            xtw.NewLineOnAttributes = True
            Dim w As XmlWriter = XmlWriter.Create(ms, xtw)
            SerializerXml.Serialize(w, Me)
            ' Serializing leaves the position at the end of the stream; without this Seek,
            ' ReadToEnd would start there and return an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            ' gibt den Inhalt des Streams als String aus
            sr = New StreamReader(ms)
            returnValue = sr.ReadToEnd()
        Finally
            ' Disposing the StreamReader also disposes the MemoryStream it wraps, so the later
            ' ms.Dispose call then has no further effect.
            If sr IsNot Nothing Then

                sr.Dispose()
            End If
            If ms IsNot Nothing Then

                ms.Dispose()
            End If
        End Try
        Return returnValue
    End Function
    ''' <summary>
    ''' Non-throwing form: obj and exception are reset before the attempt. After malformed input the
    ''' caller sees False, obj Nothing and the caught exception; after success the caller sees True
    ''' with exception Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoauskunftarbeitgeber1500002, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Delegates to the three-argument form and drops the exception, leaving only the Boolean
    ''' result and obj.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoauskunftarbeitgeber1500002) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Parses the text through a StringReader and an XmlReader. If the root element does not match
    ''' the XmlRoot name and namespace declared on this class, XmlSerializer throws
    ''' InvalidOperationException and this overload lets it propagate.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzpoauskunftarbeitgeber1500002
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtzpoauskunftarbeitgeber1500002)
        Finally
            If sr IsNot Nothing Then

                sr.Dispose()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Reads from the caller's stream at its current position and does not close it, so the caller
    ''' keeps ownership of the stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzpoauskunftarbeitgeber1500002
        Return CType(SerializerXml.Deserialize(s), nachrichtzpoauskunftarbeitgeber1500002)
    End Function

    ''' <summary>
    ''' Wraps SaveToFile(String) and returns False with the caught serialization or I/O error
    ''' instead of throwing.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' Serialization runs before the file is opened, so if it throws, an existing file at
            ' fileName is left untouched.
            Dim xmlString As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file or truncates an existing one and writes UTF-8; WriteLine
            ' then adds a line break after the document.
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then

                streamWriter.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Non-throwing load: obj stays Nothing when opening, reading or parsing fails, and the cause
    ''' is returned in exception.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoauskunftarbeitgeber1500002, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoauskunftarbeitgeber1500002) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzpoauskunftarbeitgeber1500002
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open requires an existing file and throws FileNotFoundException otherwise;
            ' FileAccess.Read opens it without write access.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' Both streams are closed before parsing, so the file is no longer held open while
            ' Deserialize(String) runs.
            sr.Close()
            file.Close()
            Return Deserialize(xmlString)
        Finally
            If file IsNot Nothing Then

                file.Dispose()
            End If
            If sr IsNot Nothing Then

                sr.Dispose()
            End If
        End Try
    End Function
#End Region
End Class
''' <summary>
''' ********************************************************************************
''' Klasse zur Bereitstellung der Daten
''' Name: Arbeitgeber
''' --------------------------------------------------------------------------------
''' Version xjustiz_1500_zpo_fremdauskunft_3_3.xsd|3.3
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.xjustiz.de")> _
Public Class nachrichtzpoauskunftarbeitgeber1500002Fachdaten
    Inherits Object
    ''' <summary>
    ''' The three optional strings start as Nothing, whereas the note text below starts preset, so
    ''' every new Fachdaten object already carries it.
    ''' </summary>
    Private mnachrichtID As String

    Private mantwortID As String

    Private mweitereAngaben As String

    Private mhinweistext As String = "Für die angegebene Person ist ein aktueller Arbeitgeber bei der Rentenversicherung nicht bekannt. Dies ist eine kostenpflichtige Auskunft."

    Public Property nachrichtID() As String
        Get
            Return Me.mnachrichtID
        End Get
        Set
            Me.mnachrichtID = Value
        End Set
    End Property
    Public Property antwortID() As String
        Get
            Return Me.mantwortID
        End Get
        Set
            Me.mantwortID = Value
        End Set
    End Property
    Public Property weitereAngaben() As String
        Get
            Return Me.mweitereAngaben
        End Get
        Set
            Me.mweitereAngaben = Value
        End Set
    End Property
    ''' <summary>
    ''' Names the same text as the field initializer. Since the serializer constructs the object
    ''' before reading, a document without hinweistext still yields the preset text after
    ''' deserialization.
    ''' </summary>
    <System.ComponentModel.DefaultValueAttribute("Für die angegebene Person ist ein aktueller Arbeitgeber bei der Rentenversicherung nicht bekannt. Dies ist eine kostenpflichtige Auskunft.")> _
    Public Property hinweistext() As String
        Get
            Return Me.mhinweistext
        End Get
        Set
            Me.mhinweistext = Value
        End Set
    End Property
#Region "XmlSerializer Infrastructure"
    ''' <summary>
    ''' A serializer of its own for standalone Fachdaten documents, used by this class's Serialize,
    ''' Deserialize and file methods. Inside a whole message, the root class's serializer handles
    ''' this object as the fachdaten element.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzpoauskunftarbeitgeber1500002Fachdaten))
            End If

            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer
    ''' <summary>
    ''' String elements are omitted when Nothing or empty, so an empty nachrichtID writes no element
    ''' rather than an empty one.
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtID() As Boolean
        Return Not String.IsNullOrEmpty(nachrichtID)
    End Function
    Public Overridable Function ShouldSerializeantwortID() As Boolean
        Return Not String.IsNullOrEmpty(antwortID)
    End Function
    Public Overridable Function ShouldSerializeweitereAngaben() As Boolean
        Return Not String.IsNullOrEmpty(weitereAngaben)
    End Function
    ''' <summary>
    ''' Setting hinweistext to Nothing or an empty string keeps the element out of the output
    ''' despite the preset.
    ''' </summary>
    Public Overridable Function ShouldSerializehinweistext() As Boolean
        Return Not String.IsNullOrEmpty(hinweistext)
    End Function

    ''' <summary>
    ''' Same steps as the message's Serialize, but the resulting document has this Fachdaten object
    ''' as its root instead of a whole message.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim returnValue As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim xtw As XmlWriterSettings = New XmlWriterSettings()
            xtw.Indent = True
            xtw.IndentChars = "  "
            xtw.NewLineOnAttributes = True
            Dim w As XmlWriter = XmlWriter.Create(ms, xtw)
            SerializerXml.Serialize(w, Me)
            ms.Seek(0, SeekOrigin.Begin)
            ' gibt den Inhalt des Streams als String aus
            sr = New StreamReader(ms)
            returnValue = sr.ReadToEnd()
        Finally
            If sr IsNot Nothing Then

                sr.Dispose()
            End If
            If ms IsNot Nothing Then

                ms.Dispose()
            End If
        End Try
        Return returnValue
    End Function
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoauskunftarbeitgeber1500002Fachdaten, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoauskunftarbeitgeber1500002Fachdaten) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Expects a document rooted in a Fachdaten element; the text of a complete message fails the
    ''' root check of this serializer.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzpoauskunftarbeitgeber1500002Fachdaten
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtzpoauskunftarbeitgeber1500002Fachdaten)
        Finally
            If sr IsNot Nothing Then

                sr.Dispose()
            End If
        End Try
    End Function
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzpoauskunftarbeitgeber1500002Fachdaten
        Return CType(SerializerXml.Deserialize(s), nachrichtzpoauskunftarbeitgeber1500002Fachdaten)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then

                streamWriter.Dispose()
            End If
        End Try
    End Sub
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoauskunftarbeitgeber1500002Fachdaten, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoauskunftarbeitgeber1500002Fachdaten) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Same read-close-parse order as the message's LoadFromFile, yielding only a Fachdaten object.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzpoauskunftarbeitgeber1500002Fachdaten
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            Return Deserialize(xmlString)
        Finally
            If file IsNot Nothing Then

                file.Dispose()
            End If
            If sr IsNot Nothing Then

                sr.Dispose()
            End If
        End Try
    End Function
#End Region
End Class
