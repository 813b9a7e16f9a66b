' Wraps a single title-number string, the value that the ref.vollstreckungstitel element of
' TypeZVSTRForderungsaufstellungGewoehnlicheForderung carries, and converts it to and from XML
' text and files. A lazily built shared XmlSerializer does all conversion. Serialize and
' SaveToFile write the current instance, while the shared Deserialize and LoadFromFile overloads
' build a new one; their Boolean forms catch failures and hand them back through ByRef parameters.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml
Imports System.IO


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.ZVSTR.Ref.Titelnummer", [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeZVSTRRefTitelnummer

    ''' <summary>
    ''' Free text: no format or length is checked anywhere in this class.
    ''' </summary>
    Private mreftitelnummer As String

    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Written as a child element with the dotted name from the attribute, in the namespace set on
    ''' the class.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ref.titelnummer")> _
    Public Property reftitelnummer() As String
        Get
            Return Me.mreftitelnummer
        End Get
        Set
            Me.mreftitelnummer = value
        End Set
    End Property

    ''' <summary>
    ''' Null and empty values are both left out, so an instance without a number serializes to a
    ''' root element with no children.
    ''' </summary>
    Public Overridable Function ShouldSerializereftitelnummer() As Boolean
        Return Not String.IsNullOrEmpty(reftitelnummer)
    End Function

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    ''' <summary>
    ''' Built on the first call and reused by every later call on this type, so the serializer is
    ''' generated only once.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRRefTitelnummer))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Serializes current TypeZVSTRRefTitelnummer object into an XML string
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Dim xmlString As String

        Try
            ms = New System.IO.MemoryStream
            Dim xsSubmit As TypeZVSTRRefTitelnummer = Me
            ' Output is indented by two spaces with attributes on separate lines, in UTF-8 with an
            ' XML declaration by default.
            Dim xonSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xonSettings.Indent = True
            xonSettings.IndentChars = "  "
            xonSettings.NewLineOnAttributes = True
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xonSettings)

            SerializerXml.Serialize(writer, xsSubmit)
            ' Rewinding is required because writing leaves the position at the end, where
            ' ReadToEnd would find nothing.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            ' The reader consumes the byte order mark written by the UTF-8 writer, so the string
            ' starts with the XML declaration.
            sr = New System.IO.StreamReader(ms)

            xmlString = sr.ReadToEnd()

        Finally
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
    ''' Deserializes xml markup from given source into a TypeZVSTRRefTitelnummer object
    ''' </summary>
    ''' <param name="input">string XML value</param>
    ''' <param name="obj">Output TypeZVSTRRefTitelnummer object</param>
    ''' <param name="exception">Output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRRefTitelnummer, ByRef exception As System.Exception) As Boolean
        ' Clearing both outputs first guarantees obj is Nothing whenever False is returned.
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

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRRefTitelnummer) As Boolean
        ' Nothing fills the exception slot, so this overload reports only success or failure and
        ' drops the error.
        Return Deserialize(input, obj, Nothing)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRRefTitelnummer
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            ' Null input fails in the StringReader constructor; malformed XML or a wrong root
            ' element surfaces as InvalidOperationException from the serializer.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), TypeZVSTRRefTitelnummer)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRRefTitelnummer
        ' The stream is read from its current position and not closed here; the caller disposes
        ' it.
        Return CType(SerializerXml.Deserialize(s), TypeZVSTRRefTitelnummer)
    End Function

    ''' <summary>
    ''' Saves TypeZVSTRRefTitelnummer object to xml file
    ''' </summary>
    ''' <param name="fileName">output file path</param>
    ''' <param name="exception">Output Exception value if failed</param>
    ''' <returns>true if can save object; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Delegates to the throwing overload below and converts any exception it raises into a
            ' False result.
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves TypeZVSTRRefTitelnummer object to xml file
    ''' </summary>
    ''' <param name="fileName">output file path</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            ' The XML text is produced before the file is touched, so a serialization error cannot
            ' leave a truncated file behind.
            Dim xmlString As String = Serialize()
            Dim fi As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' An existing file at this path is overwritten; the text ends with an extra line break
            ' from WriteLine.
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
    ''' Load TypeZVSTRRefTitelnummer object from xml file
    ''' </summary>
    ''' <param name="fileName">Xml file path</param>
    ''' <param name="obj">Output TypeZVSTRRefTitelnummer object</param>
    ''' <param name="exception">Output Exception value if failed</param>
    ''' <returns>true if can load the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRRefTitelnummer, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRRefTitelnummer) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRRefTitelnummer
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' Opens read-only and fails with FileNotFoundException when the path does not exist.
            fs = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' Parsing happens on the in-memory copy, after both file handles are closed, through
            ' the same string overload used for text input.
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
