' Maps one XML element of the schema type named in its XmlType attribute onto a class, and
' converts instances to and from XML text and files. Each property is one child element: a
' numbered position, a reference to a title number, two repeated groups, two nested groups and a
' decimal total. Serialize and SaveToFile write the current instance. The shared Deserialize and
' LoadFromFile overloads build a new instance, and their Boolean forms catch any exception and
' report it through ByRef parameters instead of throwing. Every path goes through SerializerXml,
' which is created on first use and then reused.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml
Imports System.IO


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.ZVSTR.Forderungsaufstellung.GewoehnlicheForderung", [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeZVSTRForderungsaufstellungGewoehnlicheForderung

    Private _shouldSerializesummeiiv As Boolean

    ''' <summary>
    ''' Kept as text even though the element is typed positiveInteger in the schema; this class does
    ''' no numeric check on the value.
    ''' </summary>
    Private mlfdNrforderungsaufstellung As String

    Private mrefvollstreckungstitel As TypeZVSTRRefTitelnummer

    ''' <summary>
    ''' Each array item becomes its own repeated element under the property's element name, with no
    ''' wrapping element, so Nothing or an empty array writes no element at all.
    ''' </summary>
    Private mihauptforderungzinsenSaeumniszuschlaege() As TypeZVSTRForderungshoehe

    Private miirenten() As TypeZVSTRRenten

    Private miiititulierteKostenNebenforderungen As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungen

    Private mivkostenZwangsvollstreckung As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckung

    ''' <summary>
    ''' Stored as given: nothing in this class adds it up from the four groups, so it matches them
    ''' only if callers set it that way.
    ''' </summary>
    Private msummeiiv As Decimal

    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' The element names contain dots and a hyphen, which VB identifiers cannot, so each property
    ''' names its element explicitly; renaming a property leaves the XML unchanged.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("lfdNr.forderungsaufstellung", DataType:="positiveInteger")> _
    Public Property lfdNrforderungsaufstellung() As String
        Get
            Return Me.mlfdNrforderungsaufstellung
        End Get
        Set
            Me.mlfdNrforderungsaufstellung = value
        End Set
    End Property

    ''' <summary>
    ''' Points to the title through a nested TypeZVSTRRefTitelnummer element holding the title
    ''' number text.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ref.vollstreckungstitel")> _
    Public Property refvollstreckungstitel() As TypeZVSTRRefTitelnummer
        Get
            Return Me.mrefvollstreckungstitel
        End Get
        Set
            Me.mrefvollstreckungstitel = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("i.hauptforderung.zinsenSaeumniszuschlaege")> _
    Public Property ihauptforderungzinsenSaeumniszuschlaege() As TypeZVSTRForderungshoehe()
        Get
            Return Me.mihauptforderungzinsenSaeumniszuschlaege
        End Get
        Set
            Me.mihauptforderungzinsenSaeumniszuschlaege = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("ii.renten")> _
    Public Property iirenten() As TypeZVSTRRenten()
        Get
            Return Me.miirenten
        End Get
        Set
            Me.miirenten = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("iii.titulierteKostenNebenforderungen")> _
    Public Property iiititulierteKostenNebenforderungen() As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungen
        Get
            Return Me.miiititulierteKostenNebenforderungen
        End Get
        Set
            Me.miiititulierteKostenNebenforderungen = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("iv.kostenZwangsvollstreckung")> _
    Public Property ivkostenZwangsvollstreckung() As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckung
        Get
            Return Me.mivkostenZwangsvollstreckung
        End Get
        Set
            Me.mivkostenZwangsvollstreckung = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("summe.i-iv")> _
    Public Property summeiiv() As Decimal
        Get
            Return Me.msummeiiv
        End Get
        Set
            Me.msummeiiv = value
            Me._shouldSerializesummeiiv = true
        End Set
    End Property

    Public Overridable Function ShouldSerializesummeiiv() As Boolean
        Return Not Object.Equals(Me.msummeiiv, Nothing)
    End Function

    ''' <summary>
    ''' XmlSerializer finds a public method called ShouldSerialize plus the property name by
    ''' convention and writes the element only when it returns True, so the reference is left out
    ''' while it is Nothing; renaming the property without renaming this method breaks that link.
    ''' </summary>
    Public Overridable Function ShouldSerializerefvollstreckungstitel() As Boolean
        Return Not Object.Equals(Me.mrefvollstreckungstitel, Nothing)
    End Function

    ''' <summary>
    ''' Leaves the nested cost group out of the output while it is Nothing; the next method does the
    ''' same for the other group.
    ''' </summary>
    Public Overridable Function ShouldSerializeiiititulierteKostenNebenforderungen() As Boolean
        Return Not Object.Equals(Me.miiititulierteKostenNebenforderungen, Nothing)
    End Function

    Public Overridable Function ShouldSerializeivkostenZwangsvollstreckung() As Boolean
        Return Not Object.Equals(Me.mivkostenZwangsvollstreckung, Nothing)
    End Function

    ''' <summary>
    ''' Null and empty both count as absent, so an empty running number drops the element instead of
    ''' writing an empty one.
    ''' </summary>
    Public Overridable Function ShouldSerializelfdNrforderungsaufstellung() As Boolean
        Return Not String.IsNullOrEmpty(lfdNrforderungsaufstellung)
    End Function

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    ''' <summary>
    ''' Created on first access and then shared by every instance and every Serialize or Deserialize
    ''' call, so the cost of building a serializer for this type is paid once.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungGewoehnlicheForderung))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Serializes current TypeZVSTRForderungsaufstellungGewoehnlicheForderung object into an XML string
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Dim xmlString As String

        Try
            ms = New System.IO.MemoryStream
            Dim xsSubmit As TypeZVSTRForderungsaufstellungGewoehnlicheForderung = Me
            ' Two-space indentation with each attribute on its own line; the default settings also
            ' write UTF-8 and an XML declaration.
            Dim xonSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xonSettings.Indent = True
            xonSettings.IndentChars = "  "
            xonSettings.NewLineOnAttributes = True
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xonSettings)

            SerializerXml.Serialize(writer, xsSubmit)
            ' Writing leaves the position at the end of the stream; without rewinding, ReadToEnd
            ' would return an empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            ' The reader detects the UTF-8 byte order mark the writer emitted, so the mark does
            ' not appear in the returned text.
            sr = New System.IO.StreamReader(ms)

            xmlString = sr.ReadToEnd()

        Finally
            ' Disposing the reader also disposes the memory stream under it, so the later Dispose
            ' on ms has nothing left to release.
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
    ''' Deserializes xml markup from given source into a TypeZVSTRForderungsaufstellungGewoehnlicheForderung object
    ''' </summary>
    ''' <param name="input">string XML value</param>
    ''' <param name="obj">Output TypeZVSTRForderungsaufstellungGewoehnlicheForderung object</param>
    ''' <param name="exception">Output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderung, ByRef exception As System.Exception) As Boolean
        ' Both outputs are reset first, so on failure obj is Nothing and exception holds the
        ' caught error, and on success exception stays Nothing.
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

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderung) As Boolean
        ' Passes Nothing for the exception slot, so the caller gets only True or False and the
        ' error itself is discarded.
        Return Deserialize(input, obj, Nothing)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRForderungsaufstellungGewoehnlicheForderung
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            ' A null input makes the StringReader constructor throw ArgumentNullException, while
            ' malformed XML or an unexpected root element makes the serializer throw
            ' InvalidOperationException.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), TypeZVSTRForderungsaufstellungGewoehnlicheForderung)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRForderungsaufstellungGewoehnlicheForderung
        ' Reads from the stream's current position and leaves the stream open, so the caller keeps
        ' ownership and closes it.
        Return CType(SerializerXml.Deserialize(s), TypeZVSTRForderungsaufstellungGewoehnlicheForderung)
    End Function

    ''' <summary>
    ''' Saves TypeZVSTRForderungsaufstellungGewoehnlicheForderung object to xml file
    ''' </summary>
    ''' <param name="fileName">output file path</param>
    ''' <param name="exception">Output Exception value if failed</param>
    ''' <returns>true if can save object; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' Any exception from serializing or writing, such as an I/O error, comes back through
        ' exception instead of propagating.
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves TypeZVSTRForderungsaufstellungGewoehnlicheForderung object to xml file
    ''' </summary>
    ''' <param name="fileName">output file path</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            ' Serializing before the file is opened means a serialization error leaves any
            ' existing file untouched.
            Dim xmlString As String = Serialize()
            Dim fi As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one; WriteLine adds a line
            ' break after the XML.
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
    ''' Load TypeZVSTRForderungsaufstellungGewoehnlicheForderung object from xml file
    ''' </summary>
    ''' <param name="fileName">Xml file path</param>
    ''' <param name="obj">Output TypeZVSTRForderungsaufstellungGewoehnlicheForderung object</param>
    ''' <param name="exception">Output Exception value if failed</param>
    ''' <returns>true if can load the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderung, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderung) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRForderungsaufstellungGewoehnlicheForderung
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open needs an existing file; a missing one raises FileNotFoundException,
            ' which the Boolean overload turns into False.
            fs = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' The whole file is read into memory first and then parsed by the string overload, so
            ' file input and text input share one parsing path.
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
