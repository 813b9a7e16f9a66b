' Defines typePersonensucheSuchprofil, an XML-serializable class whose single Item property holds
' either a typePersonensucheAuswahldaten object or a String. The runtime type of the value picks
' the element name that is written, and on reading, the element name picks the type that is
' created. Like the classes above, it keeps a lazily built shared serializer and offers Serialize,
' Deserialize, SaveToFile and LoadFromFile, with ByRef overloads that return False instead of
' throwing.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


''' <summary>
''' Used as the suchprofil part of the request message. The XmlType attribute gives its schema type
''' name in the same namespace.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 DesignerCategory("code"),
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Personensuche.Suchprofil", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class typePersonensucheSuchprofil

    ''' <summary>
    ''' Set to True by every assignment to Item, including an assignment of Nothing, and never
    ''' cleared.
    ''' </summary>
    Private _shouldSerializeItem As Boolean

    ''' <summary>
    ''' Typed as Object because it holds one of two unrelated types; the attributes on Item say
    ''' which ones.
    ''' </summary>
    Private mitem As Object


    Public Sub New()
        MyBase.New
    End Sub


    ''' <summary>
    ''' Example: Item = "X1" is written as an identifikationsmerkmal element containing X1, while a
    ''' typePersonensucheAuswahldaten instance is written as an auswahldaten element. Any other
    ''' runtime type has no mapping, and serialization throws.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("auswahldaten", GetType(typePersonensucheAuswahldaten)),
     System.Xml.Serialization.XmlElementAttribute("identifikationsmerkmal", GetType(System.String))> _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set(value As Object)
            Me.mitem = value
            _shouldSerializeItem = True
        End Set
    End Property

#Region "Serialize/Deserialize"

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheSuchprofil))
            End If

            Return _serializerXml
        End Get
    End Property

    'Definition der Serialisierungstechnologie fuer den Typen "Item"
    Public Overridable Function ShouldSerializeItem() As Boolean
        ' Only a null Item is omitted. Item = "" is non-null and is written as an empty
        ' identifikationsmerkmal element.
        Return Not System.Object.Equals(Me.mitem, Nothing)
    End Function

    ''' <summary>
    ''' Serializes current typePersonensucheSuchprofil object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            settings.Indent = True
            settings.IndentChars = ("  ")
            ' One attribute per line and two-space indentation, the same output format the other
            ' classes produce.
            settings.NewLineOnAttributes = True

            Dim writer As XmlWriter = XmlWriter.Create(ms, settings)

            ' The serializer picks the element name for Item from the value's runtime type at this
            ' point.
            SerializerXml.Serialize(writer, Me)

            ' Rewound so that ReadToEnd returns the whole document rather than an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)

            Return sr.ReadToEnd()
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If

            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an typePersonensucheSuchprofil object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output typePersonensucheSuchprofil</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheSuchprofil, ByRef exception As Exception) As Boolean
        ' Outputs are reset before parsing, so a failure leaves obj as Nothing.
        exception = Nothing
        obj = Nothing
        Try
            obj = typePersonensucheSuchprofil.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheSuchprofil) As Boolean
        Dim exception As System.Exception = Nothing
        Return typePersonensucheSuchprofil.Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As typePersonensucheSuchprofil
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)

            ' An auswahldaten or identifikationsmerkmal child element decides whether Item becomes
            ' an object or a String after loading.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), typePersonensucheSuchprofil)

        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If

        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As Stream) As typePersonensucheSuchprofil
        ' Leaves s open for the caller.
        Return CType(SerializerXml.Deserialize(s), typePersonensucheSuchprofil)
    End Function

    ''' <summary>
    ''' Serializes current typePersonensucheSuchprofil object into file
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
            ' Serialize runs first, so an unmappable Item throws before the file is created or
            ' truncated.
            Dim output As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            sw = info.CreateText()
            sw.WriteLine(output)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an typePersonensucheSuchprofil object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output typePersonensucheSuchprofil</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheSuchprofil, ByRef exception As Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheSuchprofil) As Boolean
        Dim exception As System.Exception = Nothing
        Return typePersonensucheSuchprofil.LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheSuchprofil
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open fails when the file does not exist; the ByRef overloads report that as
            ' False.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim output As String = sr.ReadToEnd()

            ' Closing before parsing releases the file, so the Dispose calls in Finally only
            ' repeat work already done.
            sr.Close()
            file.Close()
            Return typePersonensucheSuchprofil.Deserialize(output)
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
