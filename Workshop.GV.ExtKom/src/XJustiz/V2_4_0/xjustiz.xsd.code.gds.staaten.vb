Namespace XJustiz.V2_4_0
<System.Serializable(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"), _
 System.Xml.Serialization.XmlTypeAttribute([TypeName]:="Code.GDS.Staaten", [Namespace]:="http://www.xjustiz.de")> _
Public Class CodeGDSStaaten
    Inherits Code


#Region "Serialize/Deserialize"
    ''' <summary>
    ''' Serializes current CodeGDSStaaten object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Overloads Function Serialize() As String
        ' With stream
        Dim reader As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing

        Try
            ' Create a MemoryStream to hold the XML.
            ms = New System.IO.MemoryStream()

            ' Create an XmlWriter using the MemoryStream.
            Dim settings As New System.Xml.XmlWriterSettings()
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, settings)

            ' Serialize this instance into the XmlWriter.
            Serializer.Serialize(writer, Me)

            ' Get the XML as a string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            ' Reads from the rewound start; StreamReader skips the UTF-8 byte-order mark the
            ' writer emitted.
            reader = New System.IO.StreamReader(ms)
            Return reader.ReadToEnd()
        Finally
            ' Disposing the reader closes ms too. The second check covers a failure before the
            ' reader was created, and disposing ms twice is harmless.
            If Not reader Is Nothing Then
                reader.Dispose()
            End If

            If Not ms Is Nothing Then
                ms.Dispose()
            End If
        End Try

    End Function



    ''' <summary>
    ''' Deserializes workflow markup into an CodeGDSStaaten object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output CodeGDSStaaten object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSStaaten, ByRef exception As System.Exception) As Boolean
        ' Reset first so that a failure always leaves obj as Nothing and a success leaves
        ' exception as Nothing.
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

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSStaaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As CodeGDSStaaten
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            ' A Nothing input makes this constructor throw before stringReader is assigned, so the
            ' Finally checks for Nothing.
            stringReader = New System.IO.StringReader(input)
            Return DirectCast(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeGDSStaaten)
        Finally
            If Not stringReader Is Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeGDSStaaten
        ' The stream is read from its current position and left open; the caller closes it.
        Return DirectCast(Serializer.Deserialize(s), CodeGDSStaaten)
    End Function

    ''' <summary>
    ''' Serializes current CodeGDSStaaten object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing

        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            ' The XML is built before the file is opened, so a serialization error leaves an
            ' existing file at fileName untouched.
            Dim xmlString As String = Serialize()

            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one.
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If Not streamWriter Is Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' load (deserialize) worflow markup from file into an CodeGDSStaaten object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output CodeGDSStaaten object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if can load and deserialize; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSStaaten, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSStaaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSStaaten
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open throws when the file does not exist; no file is created here.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' The file is read fully and closed before parsing, so a parse error cannot hold the
            ' file open.
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)
        Finally
            If Not file Is Nothing Then
                file.Dispose()
            End If

            If Not sr Is Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function
#End Region


    Public Sub New()
        MyBase.New()

        ' New instances all begin with this list's identifier and version, including the one
        ' XmlSerializer constructs here when reading XML.
        Me.listURI = "urn:xoev-de:xjustiz:codeliste:gds.staaten"
        Me.listVersionID = "2.1"
    End Sub


    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Overloads Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            If sSerializer Is Nothing Then
                ' Created on first use and shared by all instances of this class, since building
                ' an XmlSerializer is expensive.
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeGDSStaaten))
            End If
            Return sSerializer
        End Get
    End Property

End Class
End Namespace
