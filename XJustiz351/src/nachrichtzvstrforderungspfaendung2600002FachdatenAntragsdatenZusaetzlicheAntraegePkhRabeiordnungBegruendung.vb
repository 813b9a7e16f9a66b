' Holds a Boolean that starts out True and a free-text reason for one XML element, and converts
' instances to and from XML text and files. The Boolean has no XmlElement attribute, so its
' element carries the property name, while the reason uses the dotted element name from its
' attribute. XmlType marks the class as an anonymous schema type, known only through the element
' that contains it. Conversion runs through one lazily built shared XmlSerializer: Serialize and
' SaveToFile write the current instance, and the shared Deserialize and LoadFromFile overloads
' build new ones, with Boolean forms that return failures through ByRef parameters.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml
Imports System.IO


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")> _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnungBegruendung

    Private _shouldSerializeschuldnerseiteRechtsanwaltlichVertreten As Boolean

    ''' <summary>
    ''' Starts as True because the constructor sets it, not as the Boolean default False.
    ''' </summary>
    Private mschuldnerseiteRechtsanwaltlichVertreten As Boolean

    Private mvertretungErforderlichgruende As String

    Public Sub New()
        MyBase.New
        ' The serializer runs this constructor before it reads elements, so a document without
        ' this element yields True rather than False.
        Me.mschuldnerseiteRechtsanwaltlichVertreten = true
    End Sub

    ''' <summary>
    ''' With no XmlElement attribute the element name is the property name itself, so renaming this
    ''' property changes the XML; the value is written as the schema boolean text true or false.
    ''' </summary>
    Public Property schuldnerseiteRechtsanwaltlichVertreten() As Boolean
        Get
            Return Me.mschuldnerseiteRechtsanwaltlichVertreten
        End Get
        Set
            Me.mschuldnerseiteRechtsanwaltlichVertreten = value
            Me._shouldSerializeschuldnerseiteRechtsanwaltlichVertreten = true
        End Set
    End Property

    ''' <summary>
    ''' The element name contains a dot, which a VB identifier cannot, so the attribute supplies it.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("vertretungErforderlich.gruende")> _
    Public Property vertretungErforderlichgruende() As String
        Get
            Return Me.mvertretungErforderlichgruende
        End Get
        Set
            Me.mvertretungErforderlichgruende = value
        End Set
    End Property

    Public Overridable Function ShouldSerializeschuldnerseiteRechtsanwaltlichVertreten() As Boolean
        Return Not Object.Equals(Me.mschuldnerseiteRechtsanwaltlichVertreten, Nothing)
    End Function

    ''' <summary>
    ''' Null and empty reasons are both omitted, so no empty reason element is ever written.
    ''' </summary>
    Public Overridable Function ShouldSerializevertretungErforderlichgruende() As Boolean
        Return Not String.IsNullOrEmpty(vertretungErforderlichgruende)
    End Function

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    ''' <summary>
    ''' Built once on first use and shared afterwards, so each later call skips building a
    ''' serializer for this type.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnungBegruendung))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Serializes current nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnungBegruendung object into an XML string
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Dim xmlString As String

        Try
            ms = New System.IO.MemoryStream
            Dim xsSubmit As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnungBegruendung = Me
            ' Output uses two-space indentation with each attribute on its own line, and UTF-8
            ' with an XML declaration by default.
            Dim xonSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xonSettings.Indent = True
            xonSettings.IndentChars = "  "
            xonSettings.NewLineOnAttributes = True
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xonSettings)

            SerializerXml.Serialize(writer, xsSubmit)
            ' The stream must be rewound after writing, because the position is left at the end
            ' and ReadToEnd would otherwise return an empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            ' The reader detects and skips the UTF-8 byte order mark the writer put at the start
            ' of the stream.
            sr = New System.IO.StreamReader(ms)

            xmlString = sr.ReadToEnd()

        Finally
            ' Disposing the reader closes the memory stream it wraps; the second check covers a
            ' failure before the reader existed.
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try

        Return xmlString

    End Function

    ''' <summary>
    ''' Deserializes xml markup from given source into a nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnungBegruendung object
    ''' </summary>
    ''' <param name="input">string XML value</param>
    ''' <param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnungBegruendung object</param>
    ''' <param name="exception">Output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnungBegruendung, ByRef exception As System.Exception) As Boolean
        ' Both outputs are cleared up front, so obj is Nothing on failure and exception is Nothing
        ' on success.
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnungBegruendung) As Boolean
        ' Nothing is passed as the exception target, so this overload gives callers only True or
        ' False and drops the error.
        Return Deserialize(input, obj, Nothing)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnungBegruendung
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            ' Null input throws from the StringReader constructor; malformed XML or a different
            ' root element comes out as InvalidOperationException from the serializer.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnungBegruendung)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnungBegruendung
        ' Parsing starts at the stream's current position; the stream is left open for the caller
        ' to close.
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnungBegruendung)
    End Function

    ''' <summary>
    ''' Saves nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnungBegruendung object to xml file
    ''' </summary>
    ''' <param name="fileName">output file path</param>
    ''' <param name="exception">Output Exception value if failed</param>
    ''' <returns>true if can save object; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Failures of the throwing overload are caught and turned into a False result with the
            ' exception handed back.
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnungBegruendung object to xml file
    ''' </summary>
    ''' <param name="fileName">output file path</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            ' The XML text is produced before the file is opened, so a serialization error leaves
            ' an existing file as it was.
            Dim xmlString As String = Serialize()
            Dim fi As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' An existing file is overwritten, and the saved text gets one extra line break from
            ' WriteLine.
            sw = fi.CreateText()
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Load nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnungBegruendung object from xml file
    ''' </summary>
    ''' <param name="fileName">Xml file path</param>
    ''' <param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnungBegruendung object</param>
    ''' <param name="exception">Output Exception value if failed</param>
    ''' <returns>true if can load the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnungBegruendung, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnungBegruendung) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenZusaetzlicheAntraegePkhRabeiordnungBegruendung
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' Opens an existing file read-only; a missing path throws FileNotFoundException, which
            ' the Boolean overload reports as False.
            fs = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' The file is read fully into memory and closed, then parsed by the string overload,
            ' so text input and file input parse the same way.
            Return Deserialize(xmlString)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class
