' Reads and writes CodeAnschriftUnbekannt objects as XML strings, streams and files, through one
' XmlSerializer that is created for the type on first access and cached in a shared field. Writing
' flows from Serialize(Encoding) into SaveToFile. Reading from strings or files flows through
' Deserialize(String), which LoadFromFile calls once it has read the whole file as text. UTF-8 is
' the default wherever no encoding is passed. Boolean overloads catch the exceptions of the
' throwing routine they wrap and hand them back through a ByRef parameter. Declaring the instance
' members Shadows hides any members of the same name from the base class Code.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Text

Namespace XMeld30

'''<summary>
'''Code Unbekannt verzogen im Kontext der Anschriftsarten 
'''</summary>
'''<version>3.2.0</version>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.osci.de/xmeld30", TypeName:="Code.Anschrift.Unbekannt")>  _
Public Class CodeAnschriftUnbekannt
    Inherits Code

    ''' <summary>
    ''' A single serializer shared by all calls of this class. It is Nothing until the Serializer
    ''' property creates it.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' The public parameterless constructor is what XmlSerializer uses to create objects while
    ''' deserializing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            ' Builds the serializer only when the cache is empty. Every later call then gets the
            ' same cached object instead of paying the creation cost again.
            If (sSerializer Is Nothing) Then
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeAnschriftUnbekannt))
            End If
            Return sSerializer
        End Get
    End Property

#Region "Serializing"

    ''' <summary>
    ''' Serializes current CodeAnschriftUnbekannt object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Shadows Function Serialize(ByVal encoding As System.Text.Encoding) As String
        Dim xs As XmlSerializer = CodeAnschriftUnbekannt.Serializer
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ' The XML is first produced as bytes in memory, so that it can be decoded back into a
            ' String.
            ms = New System.IO.MemoryStream()
            Dim xsettings As XmlWriterSettings = New XmlWriterSettings()
            ' The writer emits bytes in this encoding and names it in the XML declaration; for
            ' example, Encoding.UTF8 yields encoding="utf-8".
            xsettings.Encoding = encoding
            Dim writer As XmlWriter = System.Xml.XmlWriter.Create(ms, xsettings)
            xs.Serialize(writer, Me)
            ' Rewinding to offset 0 is required. The writer leaves the position at the end, where
            ' ReadToEnd would return an empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            ' The same encoding the writer used decodes the bytes back into text.
            sr = New System.IO.StreamReader(ms, encoding)
            Return sr.ReadToEnd
        Finally
            If (Not (sr) Is Nothing) Then sr.Dispose()
            If (Not (ms) Is Nothing) Then ms.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Default: UTF-8 output.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an CodeAnschriftUnbekannt object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output CodeAnschriftUnbekannt object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeAnschriftUnbekannt, ByRef exception As System.Exception) As Boolean
        ' Both ByRef outputs start as Nothing, so a failed call never returns a partially built
        ' object.
        exception = Nothing
        obj = Nothing
        Try
            ' If Deserialize(String) throws for any reason, control goes to the Catch block; the
            ' method returns False and the exception is stored in the ByRef output.
            obj = CodeAnschriftUnbekannt.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns just the flag and drops the exception detail.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeAnschriftUnbekannt) As Boolean
        Dim exception As System.Exception = Nothing
        Return CodeAnschriftUnbekannt.Deserialize(input, obj, exception)
    End Function
    Public Shared Function Deserialize(ByVal input As String) As CodeAnschriftUnbekannt
        Dim ss As System.IO.StringReader = Nothing
        Try
            ' StringReader rejects Nothing with ArgumentNullException. An empty string only fails
            ' later, when the serializer finds no root element.
            ss = New System.IO.StringReader(input)
            Dim xs As XmlSerializer = CodeAnschriftUnbekannt.Serializer
            Return CType(xs.Deserialize(XmlReader.Create(ss)), CodeAnschriftUnbekannt)
        Finally
            If (Not (ss) Is Nothing) Then ss.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an CodeAnschriftUnbekannt object
    ''' </summary>
    ''' <param name="s">Stream to deserialize</param>
    ''' <returns>Output CodeAnschriftUnbekannt object</returns>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeAnschriftUnbekannt
        ' Parsing starts at the stream's current position, and the stream stays open afterwards
        ' for the caller to dispose.
        Dim xs As XmlSerializer = CodeAnschriftUnbekannt.Serializer
        Return CType(xs.Deserialize(s), CodeAnschriftUnbekannt)
    End Function

#End Region
#Region "subclass serializer"

    ''' <summary>
    ''' Serializes current CodeAnschriftUnbekannt object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Any exception from serializing or writing the file is caught and returned through
            ' exception, with False as the result.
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
            ' The XML string is complete before the file is touched, so a serialization error
            ' leaves an existing file as it was.
            Dim xml As String = Me.Serialize(encoding)
            ' Append is False, so an existing file is overwritten and a missing one is created.
            sw = New System.IO.StreamWriter(fileName, False, encoding)
            ' A line break follows the XML in the file.
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If (Not (sw) Is Nothing) Then sw.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an CodeAnschriftUnbekannt object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output CodeAnschriftUnbekannt object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if can deserialize and load file; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeAnschriftUnbekannt, ByRef exception As System.Exception) As Boolean
        ' Clearing the outputs first means that every failure path returns False with obj set to
        ' Nothing.
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeAnschriftUnbekannt.LoadFromFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeAnschriftUnbekannt, ByRef exception As System.Exception) As Boolean
        Return CodeAnschriftUnbekannt.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeAnschriftUnbekannt) As Boolean
        Dim exception As System.Exception = Nothing
        Return CodeAnschriftUnbekannt.LoadFromFile(fileName, obj, exception)
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeAnschriftUnbekannt
        Return CodeAnschriftUnbekannt.LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeAnschriftUnbekannt
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open throws when the file does not exist rather than creating it.
            file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' A byte order mark in the file overrides the encoding passed in; without one, this
            ' encoding is used.
            sr = New System.IO.StreamReader(file, encoding)
            Dim xml As String = sr.ReadToEnd()
            ' Closing before parsing releases the file before the XML is processed.
            sr.Close()
            file.Close()
            ' File input reuses Deserialize(String), so it is parsed under the same rules as
            ' string input.
            Return CodeAnschriftUnbekannt.Deserialize(xml)
        Finally
            If (Not (file) Is Nothing) Then file.Dispose()
            If (Not (sr) Is Nothing) Then sr.Dispose()
        End Try
    End Function

#End Region
End Class
End Namespace
