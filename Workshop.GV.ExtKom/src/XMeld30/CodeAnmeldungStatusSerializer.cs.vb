' Converts CodeAnmeldungStatus objects to and from XML held in strings, streams and files, using
' one XmlSerializer for the type that is built on first use and then kept in a shared field. All
' output goes through Serialize(Encoding). String and file input go through Deserialize(String):
' SaveToFile writes the string that Serialize returns, and LoadFromFile reads a file into a string
' and passes it on. Overloads that take no encoding use UTF-8. The Boolean overloads wrap a
' throwing routine and return False with the caught exception instead of letting it escape. The
' instance members are declared Shadows, so they hide any same-named members inherited from Code.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Text

Namespace XMeld30

'''<summary>
'''Code to Verfahrensstatus 
'''</summary>
'''<version>3.2.0</version>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.osci.de/xmeld30", TypeName:="Code.Anmeldung.Status")>  _
Public Class CodeAnmeldungStatus
    Inherits Code

    ''' <summary>
    ''' Holds the serializer that every instance and every shared call of this class reuses. It
    ''' stays Nothing until the Serializer property first reads it.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' XmlSerializer needs a public parameterless constructor so that it can create instances while
    ''' deserializing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            ' Lazy creation: the first access builds the serializer and later accesses return the
            ' same object, so the cost of generating it is paid once rather than on every call.
            If (sSerializer Is Nothing) Then
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeAnmeldungStatus))
            End If
            Return sSerializer
        End Get
    End Property

#Region "Serializing"

    ''' <summary>
    ''' Serializes current CodeAnmeldungStatus object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Shadows Function Serialize(ByVal encoding As System.Text.Encoding) As String
        Dim xs As XmlSerializer = CodeAnmeldungStatus.Serializer
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ms = New System.IO.MemoryStream()
            Dim xsettings As XmlWriterSettings = New XmlWriterSettings()
            ' The encoding decides both the bytes that are written and the encoding named in the
            ' XML declaration. With Encoding.UTF8 the declaration reads encoding="utf-8".
            xsettings.Encoding = encoding
            Dim writer As XmlWriter = System.Xml.XmlWriter.Create(ms, xsettings)
            xs.Serialize(writer, Me)
            ' Writing leaves the position at the end of the stream. Without rewinding, ReadToEnd
            ' would find nothing and return an empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms, encoding)
            Return sr.ReadToEnd
        Finally
            ' Disposing the reader also closes the memory stream it wraps. The second check covers
            ' a failure that happens before the reader exists.
            If (Not (sr) Is Nothing) Then sr.Dispose()
            If (Not (ms) Is Nothing) Then ms.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Gives the same result as Serialize(Encoding.UTF8).
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an CodeAnmeldungStatus object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output CodeAnmeldungStatus object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeAnmeldungStatus, ByRef exception As System.Exception) As Boolean
        ' Both outputs are reset before any work, so a False result leaves obj as Nothing and a
        ' True result leaves exception as Nothing.
        exception = Nothing
        obj = Nothing
        Try
            ' Every exception from parsing is caught below. For example, a Nothing input makes
            ' StringReader throw ArgumentNullException, so the call returns False with that
            ' exception.
            obj = CodeAnmeldungStatus.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    ''' <summary>
    ''' For callers that need only the success flag; the exception is discarded.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeAnmeldungStatus) As Boolean
        Dim exception As System.Exception = Nothing
        Return CodeAnmeldungStatus.Deserialize(input, obj, exception)
    End Function
    Public Shared Function Deserialize(ByVal input As String) As CodeAnmeldungStatus
        Dim ss As System.IO.StringReader = Nothing
        Try
            ' A Nothing input throws here. An empty or malformed string gets past this step and
            ' fails inside the serializer instead of producing Nothing.
            ss = New System.IO.StringReader(input)
            Dim xs As XmlSerializer = CodeAnmeldungStatus.Serializer
            Return CType(xs.Deserialize(XmlReader.Create(ss)), CodeAnmeldungStatus)
        Finally
            If (Not (ss) Is Nothing) Then ss.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an CodeAnmeldungStatus object
    ''' </summary>
    ''' <param name="s">Stream to deserialize</param>
    ''' <returns>Output CodeAnmeldungStatus object</returns>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeAnmeldungStatus
        ' Reads from the stream's current position. This method does not dispose s, so the caller
        ' keeps ownership of it.
        Dim xs As XmlSerializer = CodeAnmeldungStatus.Serializer
        Return CType(xs.Deserialize(s), CodeAnmeldungStatus)
    End Function

#End Region
#Region "subclass serializer"

    ''' <summary>
    ''' Serializes current CodeAnmeldungStatus object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Serialization errors and file errors, such as a bad path or denied access, are
            ' caught alike and reported through exception.
            Me.SaveToFile(fileName, encoding)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function
    Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)
        Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub
    Public Overridable Shadows Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            ' Serializing before the writer is created means that a serialization failure never
            ' opens or truncates the target file.
            Dim xml As String = Me.Serialize(encoding)
            sw = New System.IO.StreamWriter(fileName, False, encoding)
            ' WriteLine adds a line break after the XML, so the file ends with one more line
            ' terminator than the serialized string has.
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If (Not (sw) Is Nothing) Then sw.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an CodeAnmeldungStatus object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output CodeAnmeldungStatus object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if can deserialize and load file; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeAnmeldungStatus, ByRef exception As System.Exception) As Boolean
        ' Outputs are cleared first. A missing file, an unreadable file and invalid XML all end as
        ' False with obj set to Nothing.
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeAnmeldungStatus.LoadFromFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeAnmeldungStatus, ByRef exception As System.Exception) As Boolean
        Return CodeAnmeldungStatus.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeAnmeldungStatus) As Boolean
        Dim exception As System.Exception = Nothing
        Return CodeAnmeldungStatus.LoadFromFile(fileName, obj, exception)
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeAnmeldungStatus
        Return CodeAnmeldungStatus.LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeAnmeldungStatus
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist, so a missing path throws instead of
            ' creating a file. Read-only access is enough for loading.
            file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' The given encoding decodes the bytes, but a byte order mark at the start of the file
            ' takes precedence over it.
            sr = New System.IO.StreamReader(file, encoding)
            Dim xml As String = sr.ReadToEnd()
            ' Both are closed before parsing, so the file handle is already released while
            ' deserialization runs.
            sr.Close()
            file.Close()
            Return CodeAnmeldungStatus.Deserialize(xml)
        Finally
            If (Not (file) Is Nothing) Then file.Dispose()
            If (Not (sr) Is Nothing) Then sr.Dispose()
        End Try
    End Function

#End Region
End Class
End Namespace
