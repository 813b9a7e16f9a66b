' Maps the XJustiz message element nachricht.zpo.auskunft.fahrzeug.1500003 onto two XmlSerializer
' classes. The root class holds a header, base data and a Fachdaten part, and the Fachdaten class
' holds two ID strings, a query parameter and a repeating list of vehicle entries. Each class
' caches its own serializer and offers Serialize to an indented string, Deserialize from text or a
' stream, and SaveToFile and LoadFromFile built on those two. The Boolean-returning overloads run
' the throwing versions inside Try and turn any exception into False plus a ByRef exception.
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
''' Name: Fahrzeug
''' --------------------------------------------------------------------------------
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.xjustiz.de")> _
<System.Xml.Serialization.XmlRootAttribute("nachricht.zpo.auskunft.fahrzeug.1500003", Namespace:="http://www.xjustiz.de", IsNullable:=False)> _
Public Class nachrichtzpoauskunftfahrzeug1500003
    Inherits Object
    ''' <summary>
    ''' Header, base data and Fachdaten of the vehicle message; each is optional on output, since
    ''' its ShouldSerialize method drops it while Nothing.
    ''' </summary>
    Private mnachrichtenkopf As TypeGDSNachrichtenkopf

    Private mgrunddaten As TypeGDSGrunddaten

    Private mfachdaten As nachrichtzpoauskunftfahrzeug1500003Fachdaten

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
    Public Property fachdaten() As nachrichtzpoauskunftfahrzeug1500003Fachdaten
        Get
            Return Me.mfachdaten
        End Get
        Set
            Me.mfachdaten = Value
        End Set
    End Property
    ''' <summary>
    ''' Emitted as xsi:schemaLocation on the root. The preset value pairs the XJustiz namespace with
    ''' the same schema file that the arbeitgeber message uses, and it stays in place when a read
    ''' document lacks the attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("schemaLocation", Namespace:="http://www.w3.org/2001/XMLSchema-instance")> _
    Public SchemaLocation As String = "http://www.xjustiz.de xjustiz_1500_zpo_fremdauskunft_3_3.xsd"
#Region "XmlSerializer Infrastructure"
    ''' <summary>
    ''' Lazily created on first use and then reused for every call on this type, because
    ''' constructing an XmlSerializer is expensive. It is built for the root type, not for the
    ''' nested Fachdaten type.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzpoauskunftfahrzeug1500003))
            End If

            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer
    ''' <summary>
    ''' Consulted by XmlSerializer through its naming convention: returning False for a Nothing
    ''' header suppresses the nachrichtenkopf element.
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
    ''' Produces the indented message as a string. The serializer fills a MemoryStream via an
    ''' XmlWriter, the stream is rewound, and a StreamReader turns the bytes back into text.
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
            ' Without rewinding, the reader would start at the end left by the writer and the
            ' method would return an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            ' gibt den Inhalt des Streams als String aus
            sr = New StreamReader(ms)
            returnValue = sr.ReadToEnd()
        Finally
            ' Once the reader wraps the memory stream, its Dispose closes both; the explicit
            ' ms.Dispose matters only if the reader was never created.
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
    ''' Catches every exception from Deserialize(String). Because obj is cleared first, a failed
    ''' call never leaves an earlier object in the caller's variable.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoauskunftfahrzeug1500003, ByRef exception As Exception) As Boolean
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoauskunftfahrzeug1500003) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' The root must be nachricht.zpo.auskunft.fahrzeug.1500003 in the XJustiz namespace. Any other
    ''' root, such as an arbeitgeber message, makes XmlSerializer throw InvalidOperationException,
    ''' which propagates to the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzpoauskunftfahrzeug1500003
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtzpoauskunftfahrzeug1500003)
        Finally
            If sr IsNot Nothing Then

                sr.Dispose()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Parses straight from the given stream without first reading it into a string, and leaves the
    ''' stream open for the caller to dispose.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzpoauskunftfahrzeug1500003
        Return CType(SerializerXml.Deserialize(s), nachrichtzpoauskunftfahrzeug1500003)
    End Function

    ''' <summary>
    ''' Returns True on success; on failure it returns False and hands the exception back through
    ''' the ByRef parameter.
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
            ' The XML text is produced before CreateText, so a serialization error does not
            ' truncate an existing file.
            Dim xmlString As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' CreateText overwrites an existing file with UTF-8 text; WriteLine adds a trailing
            ' line break after the closing tag.
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then

                streamWriter.Dispose()
            End If
        End Try
    End Sub
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoauskunftfahrzeug1500003, ByRef exception As Exception) As Boolean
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
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoauskunftfahrzeug1500003) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzpoauskunftfahrzeug1500003
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Opens only an existing file, read-only; a missing path throws before anything is
            ' read.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' Closing both streams before Deserialize releases the file handle ahead of the parse.
            ' The Finally block repeats the disposal for failures in opening or reading.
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
''' Name: Fahrzeug
''' --------------------------------------------------------------------------------
''' Version xjustiz_1500_zpo_fremdauskunft_3_3.xsd|3.3
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.xjustiz.de")> _
Public Class nachrichtzpoauskunftfahrzeug1500003Fachdaten
    Inherits Object
    ''' <summary>
    ''' The two ID strings, the query parameter and the vehicle list all start as Nothing, so an
    ''' untouched object serializes to a Fachdaten element without children.
    ''' </summary>
    Private mnachrichtID As String

    Private mantwortID As String

    Private manfrageparameter As String

    Private mfahrzeug() As nachrichtzpoauskunftfahrzeug1500003FachdatenFahrzeug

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
    ''' <summary>
    ''' The XML name contains a dot, which a VB identifier cannot, so this attribute maps the
    ''' property to anfrage.parameter. Renaming the property leaves the XML unchanged, while editing
    ''' this string changes the element name written and expected.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("anfrage.parameter")> _
    Public Property anfrageparameter() As String
        Get
            Return Me.manfrageparameter
        End Get
        Set
            Me.manfrageparameter = Value
        End Set
    End Property
    ''' <summary>
    ''' With XmlElement on an array property, each entry is written as its own sibling fahrzeug
    ''' element with no wrapping list element. For example, three entries give three consecutive
    ''' fahrzeug elements, and a Nothing array writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("fahrzeug")> _
    Public Property fahrzeug() As nachrichtzpoauskunftfahrzeug1500003FachdatenFahrzeug()
        Get
            Return Me.mfahrzeug
        End Get
        Set
            Me.mfahrzeug = Value
        End Set
    End Property
#Region "XmlSerializer Infrastructure"
    ''' <summary>
    ''' A separate, lazily created serializer for standalone Fachdaten documents; a whole message is
    ''' handled by the root class's serializer instead.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzpoauskunftfahrzeug1500003Fachdaten))
            End If

            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer
    ''' <summary>
    ''' Each string element is skipped when Nothing or empty. The fahrzeug list has no such method,
    ''' so only its content decides what is written.
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtID() As Boolean
        Return Not String.IsNullOrEmpty(nachrichtID)
    End Function
    Public Overridable Function ShouldSerializeantwortID() As Boolean
        Return Not String.IsNullOrEmpty(antwortID)
    End Function
    Public Overridable Function ShouldSerializeanfrageparameter() As Boolean
        Return Not String.IsNullOrEmpty(anfrageparameter)
    End Function

    ''' <summary>
    ''' Serializes this Fachdaten object as the root of its own document, with the same indentation
    ''' settings and rewind-then-read steps as the message class.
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoauskunftfahrzeug1500003Fachdaten, ByRef exception As Exception) As Boolean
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoauskunftfahrzeug1500003Fachdaten) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' The text must be rooted in a Fachdaten element; passing a complete vehicle message fails
    ''' this serializer's root check.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzpoauskunftfahrzeug1500003Fachdaten
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtzpoauskunftfahrzeug1500003Fachdaten)
        Finally
            If sr IsNot Nothing Then

                sr.Dispose()
            End If
        End Try
    End Function
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzpoauskunftfahrzeug1500003Fachdaten
        Return CType(SerializerXml.Deserialize(s), nachrichtzpoauskunftfahrzeug1500003Fachdaten)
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
    ''' <summary>
    ''' Writes a standalone Fachdaten document; serialization again precedes CreateText, which
    ''' replaces any existing file.
    ''' </summary>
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
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoauskunftfahrzeug1500003Fachdaten, ByRef exception As Exception) As Boolean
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
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoauskunftfahrzeug1500003Fachdaten) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Reads the whole file, closes it, then parses the text with Deserialize(String), returning
    ''' only the Fachdaten part.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzpoauskunftfahrzeug1500003Fachdaten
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
