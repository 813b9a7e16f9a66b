' Collects the entries of one XML element: any number of
' TypeZVSTRForderungsaufstellungGewoehnlicheForderung items, any number of
' TypeZVSTRForderungsaufstellungUnterhaltsforderung items, and a count kept as text. The two
' arrays serialize as repeated child elements directly under this element, with no wrapper per
' array. XmlType declares it as an anonymous schema type, so the schema knows it only through the
' element that contains it, not by a type name of its own. Like the other types here, it converts
' through one lazily built shared XmlSerializer, with Serialize and SaveToFile for the current
' instance and shared Deserialize and LoadFromFile overloads whose Boolean forms report failures
' through ByRef parameters.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml
Imports System.IO


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")> _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenForderungsaufstellungen

    ''' <summary>
    ''' Each item is written as its own repeated element; Nothing or an empty array writes none,
    ''' which is why no ShouldSerialize method exists for either array.
    ''' </summary>
    Private mforderungsaufstellunggewoehnlicheForderung() As TypeZVSTRForderungsaufstellungGewoehnlicheForderung

    ''' <summary>
    ''' Same repeated-element layout as the array above; on reading, every matching child element
    ''' becomes one item.
    ''' </summary>
    Private mforderungsaufstellungunterhaltsforderung() As TypeZVSTRForderungsaufstellungUnterhaltsforderung

    ''' <summary>
    ''' Text typed as integer in the schema; nothing here ties it to the array lengths, so with two
    ''' ordinary and one other entry the count reads 3 only if a caller sets it to that.
    ''' </summary>
    Private mforderungsaufstellungenanzahl As String

    Public Sub New()
        MyBase.New
    End Sub

    <System.Xml.Serialization.XmlElementAttribute("forderungsaufstellung.gewoehnlicheForderung")> _
    Public Property forderungsaufstellunggewoehnlicheForderung() As TypeZVSTRForderungsaufstellungGewoehnlicheForderung()
        Get
            Return Me.mforderungsaufstellunggewoehnlicheForderung
        End Get
        Set
            Me.mforderungsaufstellunggewoehnlicheForderung = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("forderungsaufstellung.unterhaltsforderung")> _
    Public Property forderungsaufstellungunterhaltsforderung() As TypeZVSTRForderungsaufstellungUnterhaltsforderung()
        Get
            Return Me.mforderungsaufstellungunterhaltsforderung
        End Get
        Set
            Me.mforderungsaufstellungunterhaltsforderung = value
        End Set
    End Property

    ''' <summary>
    ''' The element names contain dots, which VB identifiers cannot, so the attribute supplies them
    ''' and the property names stay free to change.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("forderungsaufstellungen.anzahl", DataType:="integer")> _
    Public Property forderungsaufstellungenanzahl() As String
        Get
            Return Me.mforderungsaufstellungenanzahl
        End Get
        Set
            Me.mforderungsaufstellungenanzahl = value
        End Set
    End Property

    ''' <summary>
    ''' The serializer calls this by naming convention; a null or empty count omits the element
    ''' instead of writing an empty integer.
    ''' </summary>
    Public Overridable Function ShouldSerializeforderungsaufstellungenanzahl() As Boolean
        Return Not String.IsNullOrEmpty(forderungsaufstellungenanzahl)
    End Function

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    ''' <summary>
    ''' Created on first access and kept in the shared field, so every call on this type reuses one
    ''' serializer.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenForderungsaufstellungen))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Serializes current nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenForderungsaufstellungen object into an XML string
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Dim xmlString As String

        Try
            ms = New System.IO.MemoryStream
            Dim xsSubmit As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenForderungsaufstellungen = Me
            ' Settings give two-space indentation and one attribute per line, with UTF-8 output
            ' and an XML declaration by default.
            Dim xonSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xonSettings.Indent = True
            xonSettings.IndentChars = "  "
            xonSettings.NewLineOnAttributes = True
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xonSettings)

            SerializerXml.Serialize(writer, xsSubmit)
            ' The memory stream's position sits at the end after writing and must be reset, or the
            ' reader would return an empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            ' The reader recognises the UTF-8 byte order mark from the writer and leaves it out of
            ' the result.
            sr = New System.IO.StreamReader(ms)

            xmlString = sr.ReadToEnd()

        Finally
            ' The reader owns the memory stream, so disposing it already releases ms; the
            ' following check still handles the case where the reader was never created.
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
    ''' Deserializes xml markup from given source into a nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenForderungsaufstellungen object
    ''' </summary>
    ''' <param name="input">string XML value</param>
    ''' <param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenForderungsaufstellungen object</param>
    ''' <param name="exception">Output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenForderungsaufstellungen, ByRef exception As System.Exception) As Boolean
        ' Outputs are cleared before the attempt, so a failed parse never leaves a stale object in
        ' obj.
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

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenForderungsaufstellungen) As Boolean
        ' Supplying Nothing as the exception target means the cause of a failure is not available
        ' to callers of this overload.
        Return Deserialize(input, obj, Nothing)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenForderungsaufstellungen
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            ' Null input throws from StringReader; malformed XML or an unexpected root element
            ' throws InvalidOperationException from the serializer.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenForderungsaufstellungen)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenForderungsaufstellungen
        ' Parses from the current stream position and does not close the stream, which stays with
        ' the caller.
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenForderungsaufstellungen)
    End Function

    ''' <summary>
    ''' Saves nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenForderungsaufstellungen object to xml file
    ''' </summary>
    ''' <param name="fileName">output file path</param>
    ''' <param name="exception">Output Exception value if failed</param>
    ''' <returns>true if can save object; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Any exception from the throwing overload is caught here and returned through
            ' exception with a False result.
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenForderungsaufstellungen object to xml file
    ''' </summary>
    ''' <param name="fileName">output file path</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            ' Building the XML first means a serialization error stops the save before the file is
            ' created or truncated.
            Dim xmlString As String = Serialize()
            Dim fi As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' CreateText replaces an existing file with the new content, and WriteLine appends one
            ' line break after the XML.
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
    ''' Load nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenForderungsaufstellungen object from xml file
    ''' </summary>
    ''' <param name="fileName">Xml file path</param>
    ''' <param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenForderungsaufstellungen object</param>
    ''' <param name="exception">Output Exception value if failed</param>
    ''' <returns>true if can load the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenForderungsaufstellungen, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenForderungsaufstellungen) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenForderungsaufstellungen
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open with read access: a missing file throws FileNotFoundException, which
            ' the Boolean overloads report as False.
            fs = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' The text is parsed only after both handles are closed, through the string overload,
            ' so file and text input share one parsing path.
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
