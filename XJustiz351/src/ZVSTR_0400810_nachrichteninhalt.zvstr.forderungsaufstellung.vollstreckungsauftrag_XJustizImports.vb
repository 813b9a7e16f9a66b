' Models one complete claim statement of an enforcement order as properties that XmlSerializer
' maps to elements of the XJustiz namespace, and turns such an object into XML text or a file and
' back. Groups i to iv and the total summe.i-iv sit in private fields, and nested parts are other
' serializable classes held singly or in arrays. Before writing an element, XmlSerializer calls
' the ShouldSerialize function whose name matches the property, and that function decides whether
' the element appears. The file helpers build on Serialize and Deserialize(String), and every path
' goes through one serializer shared by all instances.
Option Explicit On
Option Infer Off

Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Beinhaltet die vollständigen Forderungsaufstellungen in einem Vollstreckungsauftrag an den Gerichtsvollzieher
''' </summary>
<Serializable(), _
    System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlType(TypeName:="Type.ZVSTR.Forderungsaufstellung.Vollstreckungsauftrag", Namespace:="http://www.xjustiz.de")> _
Public Class TypeZVSTRForderungsaufstellungVollstreckungsauftrag

    ''' <summary>
    ''' Running number kept as text and tagged positiveInteger on the property; an empty or Nothing
    ''' value is left out of the output.
    ''' </summary>
    Private mlfdNrforderungsaufstellung As String
    Private mrefvollstreckungstitel As TypeZVSTRRefTitelnummer
    ''' <summary>
    ''' For each array here, every item becomes its own sibling element carrying the property's
    ''' element name, with no wrapper, and a Nothing array writes no element.
    ''' </summary>
    Private mihauptforderungzinsenSaeumniszuschlaege() As TypeZVSTRForderungshoehe
    Private miirueckstandunterhaltOderRente() As TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRente
    Private miiititulierteKostenNebenforderungen As TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungen
    Private mivkostenZwangsvollstreckung As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckung
    ''' <summary>
    ''' Stored as assigned: no code in this class adds up groups i to iv, so the total matches them
    ''' only if the caller sets it that way.
    ''' </summary>
    Private msummeiiv As Decimal

    <System.Xml.Serialization.XmlElement("lfdNr.forderungsaufstellung", DataType:="positiveInteger")> _
    Public Property lfdNrforderungsaufstellung() As String
        Get
            Return Me.mlfdNrforderungsaufstellung
        End Get
        Set(ByVal value As String)
            Me.mlfdNrforderungsaufstellung = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElement("ref.vollstreckungstitel")> _
    Public Property refvollstreckungstitel() As TypeZVSTRRefTitelnummer
        Get
            Return Me.mrefvollstreckungstitel
        End Get
        Set(ByVal value As TypeZVSTRRefTitelnummer)
            Me.mrefvollstreckungstitel = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElement("i.hauptforderung.zinsenSaeumniszuschlaege")> _
    Public Property ihauptforderungzinsenSaeumniszuschlaege() As TypeZVSTRForderungshoehe()
        Get
            Return Me.mihauptforderungzinsenSaeumniszuschlaege
        End Get
        Set(ByVal value As TypeZVSTRForderungshoehe())
            Me.mihauptforderungzinsenSaeumniszuschlaege = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElement("ii.rueckstand.unterhaltOderRente")> _
    Public Property iirueckstandunterhaltOderRente() As TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRente()
        Get
            Return Me.miirueckstandunterhaltOderRente
        End Get
        Set(ByVal value As TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRente())
            Me.miirueckstandunterhaltOderRente = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElement("iii.titulierteKostenNebenforderungen")> _
    Public Property iiititulierteKostenNebenforderungen() As TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungen
        Get
            Return Me.miiititulierteKostenNebenforderungen
        End Get
        Set(ByVal value As TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungen)
            Me.miiititulierteKostenNebenforderungen = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElement("iv.kostenZwangsvollstreckung")> _
    Public Property ivkostenZwangsvollstreckung() As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckung
        Get
            Return Me.mivkostenZwangsvollstreckung
        End Get
        Set(ByVal value As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckung)
            Me.mivkostenZwangsvollstreckung = value
        End Set
    End Property

    ''' <summary>
    ''' A hyphenated element name is valid XML but not a VB identifier, so the attribute maps
    ''' summeiiv onto it.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("summe.i-iv")> _
    Public Property summeiiv() As Decimal
        Get
            Return Me.msummeiiv
        End Get
        Set(ByVal value As Decimal)
            Me.msummeiiv = value
            Me._shouldSerializesummeiiv = True
        End Set
    End Property

#Region " Serialize/Deserialize "

    ''' <summary>
    ''' Stays Nothing until SerializerXml is first read; shared by every instance and by the Shared
    ''' Deserialize methods.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' Serializer Xml Object
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' Creating an XmlSerializer for a type is costly, so it is built once here and reused
            ' afterwards.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungVollstreckungsauftrag))
            End If
            Return _serializerXml
        End Get
    End Property

    Private _shouldSerializesummeiiv As Boolean

    ''' <summary>
    ''' msummeiiv is a Decimal, whose boxed value never equals Nothing, so this returns True every
    ''' time: summe.i-iv is written even when it is 0.
    ''' </summary>
    Public Overridable Function ShouldSerializesummeiiv() As Boolean
        Return Not (Object.Equals(Me.msummeiiv, Nothing))
    End Function

    ''' <summary>
    ''' Reference members are written only when set; with refvollstreckungstitel left Nothing, no
    ''' ref.vollstreckungstitel element appears, and the two checks below work the same way.
    ''' </summary>
    Public Overridable Function ShouldSerializerefvollstreckungstitel() As Boolean
        Return Not (Object.Equals(Me.mrefvollstreckungstitel, Nothing))
    End Function

    Public Overridable Function ShouldSerializeiiititulierteKostenNebenforderungen() As Boolean
        Return Not (Object.Equals(Me.miiititulierteKostenNebenforderungen, Nothing))
    End Function

    Public Overridable Function ShouldSerializeivkostenZwangsvollstreckung() As Boolean
        Return Not (Object.Equals(Me.mivkostenZwangsvollstreckung, Nothing))
    End Function

    ''' <summary>
    ''' An empty string counts as absent, so the element is written for a value such as "1" but not
    ''' for "" or Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializelfdNrforderungsaufstellung() As Boolean
        Return Not String.IsNullOrEmpty(Me.lfdNrforderungsaufstellung)
    End Function

    ''' <summary>
    ''' Serializes current TypeZVSTRForderungsaufstellungVollstreckungsauftrag object into an XML encoded string
    ''' </summary>
    ''' <returns>string (XML)</returns>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream

            ' Two-space indentation and one attribute per line only change layout, not the data.
            Dim writerSettings As New System.Xml.XmlWriterSettings()
            writerSettings.Indent = True
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = True

            Dim writer As XmlWriter = XmlWriter.Create(ms, writerSettings)
            SerializerXml.Serialize(writer, Me)
            ' Writing leaves the position after the last byte, so the stream is rewound; without
            ' the Seek, ReadToEnd would start at the end and return an empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd
        Finally
            ' Disposing the reader also disposes ms, and a second Dispose of a MemoryStream does
            ' nothing.
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an TypeZVSTRForderungsaufstellungVollstreckungsauftrag object
    ''' </summary>
    ''' <param name="input">string (XML) to deserialize</param>
    ''' <param name="obj">Output TypeZVSTRForderungsaufstellungVollstreckungsauftrag object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftrag, ByRef exception As System.Exception) As Boolean
        ' Both outputs are reset first, so after a failure obj is Nothing and exception holds the
        ' error, and after success exception is Nothing.
        exception = Nothing
        obj = Nothing
        Try
            ' Malformed XML, an unexpected root element or a Nothing input all end up in the Catch
            ' and give False instead of an exception.
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as the overload above but discards the exception, leaving only the Boolean.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftrag) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRForderungsaufstellungVollstreckungsauftrag
        Dim sr As StringReader = Nothing
        Try
            ' A Nothing input makes the StringReader constructor throw ArgumentNullException,
            ' which this overload passes on.
            sr = New StringReader(input)

            Dim xmlReader As XmlReader = XmlReader.Create(sr)
            ' XmlSerializer reports bad or unexpected XML as InvalidOperationException, which is
            ' not caught here.
            Return CType(SerializerXml.Deserialize(xmlReader), TypeZVSTRForderungsaufstellungVollstreckungsauftrag)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position and does not dispose s, so the caller keeps
    ''' ownership and must close it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRForderungsaufstellungVollstreckungsauftrag
        Return CType(SerializerXml.Deserialize(s), TypeZVSTRForderungsaufstellungVollstreckungsauftrag)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' Serializing before the file is opened means a serialization error throws before an
            ' existing file is touched.
            Dim xml As String = Serialize()
            Dim fi As FileInfo = New FileInfo(fileName)
            ' CreateText makes a new file or truncates an existing one and writes UTF-8; WriteLine
            ' adds a line break after the XML.
            sw = fi.CreateText
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftrag, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftrag) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRForderungsaufstellungVollstreckungsauftrag
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open needs an existing file, otherwise FileNotFoundException is thrown,
            ' which the ByRef overloads turn into False.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            'read the file as one string
            sr = New System.IO.StreamReader(fs)
            'Loads the file to a string Type variable
            Dim input As String = sr.ReadToEnd
            sr.Close()
            fs.Close()
            ' The whole file is read and its stream closed before parsing, so no file handle is
            ' held while deserializing.
            Return Deserialize(input)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region

End Class
