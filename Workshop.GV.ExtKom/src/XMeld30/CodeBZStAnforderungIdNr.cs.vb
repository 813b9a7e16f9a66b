' Handles XML conversion for CodeBZStAnforderungIdNr objects to and from strings, streams and
' files, sharing one XmlSerializer that is built on first access and stored in a shared field.
' Serialize(Encoding) creates the XML text, and SaveToFile writes that text to a file.
' Deserialize(String) rebuilds an object from text and also serves LoadFromFile, which first reads
' the whole file into memory. UTF-8 is applied whenever the caller gives no encoding. The Boolean
' variants catch the exception of the method they wrap and return False with that exception. The
' Shadows modifier hides any members of the same name that come from Code.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Text

Namespace XMeld30

'''<summary>
'''Code Anforderung eines BZSt
'''</summary>
'''<version>3.2.0</version>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.osci.de/xmeld30", TypeName:="Code.BZSt.Anforderung.IdNr")>  _
Public Class CodeBZStAnforderungIdNr
    Inherits Code

    ''' <summary>
    ''' The one serializer reused by all conversions in this class. It is Nothing until the
    ''' Serializer property first reads it.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' XmlSerializer relies on this public parameterless constructor to build objects while
    ''' deserializing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            ' Lazy initialization: the serializer is created the first time it is needed and
            ' returned unchanged afterwards, so its creation cost is paid once.
            If (sSerializer Is Nothing) Then
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeBZStAnforderungIdNr))
            End If
            Return sSerializer
        End Get
    End Property

#Region "Serializing"

    ''' <summary>
    ''' Serializes current CodeBZStAnforderungIdNr object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Shadows Function Serialize(ByVal encoding As System.Text.Encoding) As String
        Dim xs As XmlSerializer = CodeBZStAnforderungIdNr.Serializer
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ' Serializing into a memory stream allows the bytes to be decoded into a String
            ' afterwards.
            ms = New System.IO.MemoryStream()
            Dim xsettings As XmlWriterSettings = New XmlWriterSettings()
            ' This encoding shapes both the bytes and the declared encoding; with Encoding.UTF8
            ' the declaration states encoding="utf-8".
            xsettings.Encoding = encoding
            Dim writer As XmlWriter = System.Xml.XmlWriter.Create(ms, xsettings)
            xs.Serialize(writer, Me)
            ' Seeking back to the start is required, since after writing the position is at the
            ' end and nothing would be read.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            ' The bytes are decoded with the same encoding that produced them.
            sr = New System.IO.StreamReader(ms, encoding)
            Return sr.ReadToEnd
        Finally
            ' The reader's Dispose closes the wrapped stream as well. The ms check covers a
            ' failure before the reader existed.
            If (Not (sr) Is Nothing) Then sr.Dispose()
            If (Not (ms) Is Nothing) Then ms.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' UTF-8 default.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an CodeBZStAnforderungIdNr object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output CodeBZStAnforderungIdNr object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeBZStAnforderungIdNr, ByRef exception As System.Exception) As Boolean
        ' Both outputs are set to Nothing first, so each result is consistent: an object without
        ' an exception, or an exception without an object.
        exception = Nothing
        obj = Nothing
        Try
            ' A throw from parsing is caught and turned into False. For example, Nothing as input
            ' raises ArgumentNullException in StringReader.
            obj = CodeBZStAnforderungIdNr.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Keeps only the flag; the exception detail is thrown away.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeBZStAnforderungIdNr) As Boolean
        Dim exception As System.Exception = Nothing
        Return CodeBZStAnforderungIdNr.Deserialize(input, obj, exception)
    End Function
    Public Shared Function Deserialize(ByVal input As String) As CodeBZStAnforderungIdNr
        Dim ss As System.IO.StringReader = Nothing
        Try
            ' Empty or malformed text is accepted by StringReader and fails later, during parsing.
            ss = New System.IO.StringReader(input)
            Dim xs As XmlSerializer = CodeBZStAnforderungIdNr.Serializer
            Return CType(xs.Deserialize(XmlReader.Create(ss)), CodeBZStAnforderungIdNr)
        Finally
            If (Not (ss) Is Nothing) Then ss.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an CodeBZStAnforderungIdNr object
    ''' </summary>
    ''' <param name="s">Stream to deserialize</param>
    ''' <returns>Output CodeBZStAnforderungIdNr object</returns>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeBZStAnforderungIdNr
        ' The stream is consumed from its current position and left undisposed for its owner.
        Dim xs As XmlSerializer = CodeBZStAnforderungIdNr.Serializer
        Return CType(xs.Deserialize(s), CodeBZStAnforderungIdNr)
    End Function

#End Region
#Region "subclass serializer"

    ''' <summary>
    ''' Serializes current CodeBZStAnforderungIdNr object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Serialization errors and I/O errors end the same way: False, with the exception in
            ' the ByRef output.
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
            ' Because the XML exists before the writer opens the file, a serialization error does
            ' not truncate an existing file.
            Dim xml As String = Me.Serialize(encoding)
            sw = New System.IO.StreamWriter(fileName, False, encoding)
            ' Writes the XML followed by a trailing line break.
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If (Not (sw) Is Nothing) Then sw.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an CodeBZStAnforderungIdNr object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output CodeBZStAnforderungIdNr object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if can deserialize and load file; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeBZStAnforderungIdNr, ByRef exception As System.Exception) As Boolean
        ' Outputs are cleared first, so a missing file or bad XML returns False with obj set to
        ' Nothing.
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeBZStAnforderungIdNr.LoadFromFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeBZStAnforderungIdNr, ByRef exception As System.Exception) As Boolean
        Return CodeBZStAnforderungIdNr.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeBZStAnforderungIdNr) As Boolean
        Dim exception As System.Exception = Nothing
        Return CodeBZStAnforderungIdNr.LoadFromFile(fileName, obj, exception)
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeBZStAnforderungIdNr
        Return CodeBZStAnforderungIdNr.LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeBZStAnforderungIdNr
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open throws for a missing file instead of creating it; only read access is
            ' requested.
            file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' When the file starts with a byte order mark, that mark decides the encoding instead
            ' of the given one.
            sr = New System.IO.StreamReader(file, encoding)
            Dim xml As String = sr.ReadToEnd()
            ' The file handle is released before parsing; if a read fails, the Finally block
            ' disposes both objects instead.
            sr.Close()
            file.Close()
            Return CodeBZStAnforderungIdNr.Deserialize(xml)
        Finally
            If (Not (file) Is Nothing) Then file.Dispose()
            If (Not (sr) Is Nothing) Then sr.Dispose()
        End Try
    End Function

#End Region
End Class
End Namespace
