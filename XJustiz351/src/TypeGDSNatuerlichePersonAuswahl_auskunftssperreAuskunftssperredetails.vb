' Holds three optional strings and maps them to XML as an anonymous type: it has no named schema
' type and appears only inline, here as the auskunftssperre.details alternative of the Item
' property in TypeGDSNatuerlichePersonAuswahl_auskunftssperre. Each property maps to a child
' element of the same name, and its ShouldSerialize method drops that element when the value is
' Nothing or empty. One lazily created XmlSerializer serves the string, stream and file
' conversions, and the Boolean wrappers turn exceptions into ByRef results.
Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml

''' <remarks/>
<Serializable(), _
  System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
  System.ComponentModel.DesignerCategoryAttribute("code"), _
  System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeGDSNatuerlichePersonAuswahl_auskunftssperreAuskunftssperredetails

#Region "Fields"
    ''' <remarks/>
    Private mgrundlage As String
    ''' <remarks/>
    Private mumfang As String
    ''' <remarks/>
    Private msperrstufe As String
#End Region

#Region "Properties"
    ''' <remarks/>
    Public Property grundlage() As String
        Get
            Return Me.mgrundlage
        End Get
        Set(value As String)
            ' Stored as given, without trimming or checks. An empty string here is later treated
            ' as absent by ShouldSerializegrundlage.
            Me.mgrundlage = value
        End Set
    End Property

    ''' <remarks/>
    Public Property umfang() As String
        Get
            Return Me.mumfang
        End Get
        Set(value As String)
            Me.mumfang = value
        End Set
    End Property

    ''' <remarks/>
    Public Property sperrstufe() As String
        Get
            Return Me.msperrstufe
        End Get
        Set(value As String)
            Me.msperrstufe = value
        End Set
    End Property

#End Region


#Region "Serialize/Deserialize"

    ''' <summary>
    ''' Serializes current TypeGDSNatuerlichePersonAuswahl_auskunftssperreAuskunftssperredetails object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        ' The result is this object alone as an XML document, rooted at an element for this
        ' anonymous type rather than nested inside the enclosing choice element.
        Dim sreader As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream
            Dim writerSettings As New XmlWriterSettings With {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            Dim writer As XmlWriter = XmlWriter.Create(ms, writerSettings)
            SerializerXml.Serialize(writer, Me)

            ' The buffer must be rewound before reading; otherwise ReadToEnd starts at the end and
            ' returns an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            sreader = New StreamReader(ms)
            Return sreader.ReadToEnd

        Finally

            ' Both readers are released whether or not serialization succeeded; any exception
            ' keeps propagating.
            If Not sreader Is Nothing Then
                sreader.Dispose()
            End If

            If Not ms Is Nothing Then
                ms.Dispose()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an TypeGDSNatuerlichePersonAuswahl_auskunftssperreAuskunftssperredetails object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output TypeGDSNatuerlichePersonAuswahl_auskunftssperreAuskunftssperredetails object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSNatuerlichePersonAuswahl_auskunftssperreAuskunftssperredetails, ByRef exception As Exception) As Boolean
        ' Outputs are cleared before the attempt, so a caller can test obj for Nothing as well as
        ' the Boolean result.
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

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSNatuerlichePersonAuswahl_auskunftssperreAuskunftssperredetails) As Boolean
        ' Nothing is passed for the ByRef exception, so failure details are discarded and only
        ' False reaches the caller.
        Return Deserialize(input, obj, Nothing)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As TypeGDSNatuerlichePersonAuswahl_auskunftssperreAuskunftssperredetails
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' DirectCast needs the root element to map to exactly this class; a mismatched root
            ' makes XmlSerializer throw InvalidOperationException before the cast is reached.
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(sr)), TypeGDSNatuerlichePersonAuswahl_auskunftssperreAuskunftssperredetails)
        Finally

            If Not sr Is Nothing Then
                sr.Dispose()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Deserializes xml markup from file into an TypeGDSNatuerlichePersonAuswahl_auskunftssperreAuskunftssperredetails object
    ''' </summary>
    ''' <param name="s">Stream from which the TypeGDSNatuerlichePersonAuswahl_auskunftssperreAuskunftssperredetails object is to be deserialized.</param>
    ''' <returns>String as TypeGDSNatuerlichePersonAuswahl_auskunftssperreAuskunftssperredetails object</returns>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSNatuerlichePersonAuswahl_auskunftssperreAuskunftssperredetails
        ' The caller owns s: it is read from its current position and left open.
        Return DirectCast(SerializerXml.Deserialize(s), TypeGDSNatuerlichePersonAuswahl_auskunftssperreAuskunftssperredetails)
    End Function

    ''' <summary>
    ''' Serializes current TypeGDSNatuerlichePersonAuswahl_auskunftssperreAuskunftssperredetails object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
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
        Dim sw As StreamWriter = Nothing
        Try
            ' The XML is produced completely before the target file is opened, so a serialization
            ' error does not truncate an existing file.
            Dim xmlString As String = Serialize()

            Dim xmlfile As FileInfo = New FileInfo(fileName)

            ' Overwrites any existing file at this path; the containing folder must exist.
            sw = xmlfile.CreateText()

            sw.WriteLine(xmlString)
            sw.Close()

        Finally
            If Not sw Is Nothing Then
                sw.Dispose()
            End If

        End Try
    End Sub

#End Region


#Region "LoadFromFile"

    ''' <summary>
    ''' Deserializes xml markup from file into an TypeGDSNatuerlichePersonAuswahl_auskunftssperreAuskunftssperredetails object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output TypeGDSNatuerlichePersonAuswahl_auskunftssperreAuskunftssperredetails object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSNatuerlichePersonAuswahl_auskunftssperreAuskunftssperredetails, ByRef exception As Exception) As Boolean
        ' Reports open, read and parse failures alike through exception, with obj left as Nothing.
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSNatuerlichePersonAuswahl_auskunftssperreAuskunftssperredetails) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSNatuerlichePersonAuswahl_auskunftssperreAuskunftssperredetails
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Opens read-only and only if the file exists; a missing file raises an exception that
            ' the Boolean overload turns into False.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()

            Return Deserialize(xmlString)
        Finally

            ' Close already ran on success; disposing again here is harmless and covers the case
            ' where reading threw.
            If Not fs Is Nothing Then
                fs.Dispose()
            End If

            If Not sr Is Nothing Then
                sr.Dispose()
            End If

        End Try
    End Function

#End Region


#Region "XmlSerializer"

    ''' <summary>
    ''' Created once on first use and then reused by every call on this type.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeGDSNatuerlichePersonAuswahl_auskunftssperreAuskunftssperredetails))
            End If
            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

#End Region


#Region "ShouldSerialize"
    ''' <remarks/>
    Public Overridable Function ShouldSerializegrundlage() As Boolean
        ' XmlSerializer calls this by naming convention before writing grundlage. With grundlage =
        ' "" it returns False, so no element is written, and a reload leaves the property Nothing.
        Return Not String.IsNullOrEmpty(Me.grundlage)
    End Function

    ''' <summary>
    ''' Same rule for umfang: both Nothing and an empty string leave the element out.
    ''' </summary>
    Public Overridable Function ShouldSerializeumfang() As Boolean
        Return Not String.IsNullOrEmpty(Me.umfang)
    End Function

    ''' <summary>
    ''' Same rule for sperrstufe.
    ''' </summary>
    Public Overridable Function ShouldSerializesperrstufe() As Boolean
        Return Not String.IsNullOrEmpty(Me.sperrstufe)
    End Function

#End Region


End Class
