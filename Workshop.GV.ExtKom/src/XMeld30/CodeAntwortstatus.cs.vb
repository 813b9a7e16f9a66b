' Moves CodeAntwortstatus objects between memory and XML text, streams and files, relying on one
' XmlSerializer that is created for the type the first time it is needed and cached in a shared
' field. Serialize(Encoding) produces every XML string, and SaveToFile writes that string to disk.
' Deserialize(String) turns text back into an object, and LoadFromFile reads a whole file and
' passes its text to it. Calls without an encoding argument fall back to UTF-8, while the Boolean
' overloads turn exceptions into a False result plus a ByRef exception. The Shadows members hide
' any members of the same name inherited from Code.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Text

Namespace XMeld30

''' <summary>
''' Generisches Codeverzeichnis des Antwortstatus
''' </summary>
''' <version>3.2.0</version>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.osci.de/xmeld30", TypeName:="Code.Antwortstatus")>  _
Public Class CodeAntwortstatus
    Inherits Code

    ''' <summary>
    ''' A cached serializer that every call of this class uses. It stays Nothing until the
    ''' Serializer property first reads it.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' XmlSerializer calls this parameterless constructor to instantiate the object while
    ''' deserializing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            ' On the first read the serializer is created from the type; every later read returns
            ' that same instance, so creation happens once.
            If (sSerializer Is Nothing) Then
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeAntwortstatus))
            End If
            Return sSerializer
        End Get
    End Property

#Region "Serializing"

    ''' <summary>
    ''' Serializes current CodeAntwortstatus object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Shadows Function Serialize(ByVal encoding As System.Text.Encoding) As String
        Dim xs As XmlSerializer = CodeAntwortstatus.Serializer
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ms = New System.IO.MemoryStream()
            Dim xsettings As XmlWriterSettings = New XmlWriterSettings()
            ' The chosen encoding controls the output bytes and the encoding attribute in the XML
            ' declaration, for example "utf-8" for Encoding.UTF8.
            xsettings.Encoding = encoding
            Dim writer As XmlWriter = System.Xml.XmlWriter.Create(ms, xsettings)
            xs.Serialize(writer, Me)
            ' The stream is rewound after writing. Reading from the end position would return an
            ' empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms, encoding)
            Return sr.ReadToEnd
        Finally
            ' The reader's Dispose also closes ms. Disposing ms as well handles the case where the
            ' reader was never created.
            If (Not (sr) Is Nothing) Then sr.Dispose()
            If (Not (ms) Is Nothing) Then ms.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Defaults to UTF-8.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an CodeAntwortstatus object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output CodeAntwortstatus object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeAntwortstatus, ByRef exception As System.Exception) As Boolean
        ' The outputs are initialized before parsing, so a caught failure leaves obj as Nothing
        ' and a success leaves exception as Nothing.
        exception = Nothing
        obj = Nothing
        Try
            ' All exceptions are caught. For instance, a Nothing input throws
            ' ArgumentNullException from StringReader and ends as False.
            obj = CodeAntwortstatus.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Only the Boolean result reaches the caller; the exception is dropped.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeAntwortstatus) As Boolean
        Dim exception As System.Exception = Nothing
        Return CodeAntwortstatus.Deserialize(input, obj, exception)
    End Function
    Public Shared Function Deserialize(ByVal input As String) As CodeAntwortstatus
        Dim ss As System.IO.StringReader = Nothing
        Try
            ' Malformed or empty text passes this constructor and is rejected only when the
            ' serializer parses it.
            ss = New System.IO.StringReader(input)
            Dim xs As XmlSerializer = CodeAntwortstatus.Serializer
            Return CType(xs.Deserialize(XmlReader.Create(ss)), CodeAntwortstatus)
        Finally
            If (Not (ss) Is Nothing) Then ss.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an CodeAntwortstatus object
    ''' </summary>
    ''' <param name="s">Stream to deserialize</param>
    ''' <returns>Output CodeAntwortstatus object</returns>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeAntwortstatus
        ' The stream is read from its current position and is not disposed here.
        Dim xs As XmlSerializer = CodeAntwortstatus.Serializer
        Return CType(xs.Deserialize(s), CodeAntwortstatus)
    End Function

#End Region
#Region "subclass serializer"

    ''' <summary>
    ''' Serializes current CodeAntwortstatus object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Covers failures from both Serialize and the file write, returning False with the
            ' exception instead of throwing.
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
            ' The XML is built before the file is opened, so a failure at this step does not
            ' truncate an existing file.
            Dim xml As String = Me.Serialize(encoding)
            sw = New System.IO.StreamWriter(fileName, False, encoding)
            ' WriteLine writes the XML followed by a line terminator.
            sw.WriteLine(xml)
            sw.Close()
        Finally
            ' Releases the file handle if writing throws before Close; after a normal Close, this
            ' extra Dispose has no further effect.
            If (Not (sw) Is Nothing) Then sw.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an CodeAntwortstatus object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output CodeAntwortstatus object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if can deserialize and load file; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeAntwortstatus, ByRef exception As System.Exception) As Boolean
        ' Reset first, so that every failure returns False with obj set to Nothing.
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeAntwortstatus.LoadFromFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeAntwortstatus, ByRef exception As System.Exception) As Boolean
        Return CodeAntwortstatus.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeAntwortstatus) As Boolean
        Dim exception As System.Exception = Nothing
        Return CodeAntwortstatus.LoadFromFile(fileName, obj, exception)
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeAntwortstatus
        Return CodeAntwortstatus.LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeAntwortstatus
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' Opening with FileMode.Open fails for a missing file; read access is all that is
            ' needed here.
            file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' Decodes with the given encoding unless the file starts with a byte order mark, which
            ' takes precedence.
            sr = New System.IO.StreamReader(file, encoding)
            Dim xml As String = sr.ReadToEnd()
            ' The file is released before parsing starts.
            sr.Close()
            file.Close()
            Return CodeAntwortstatus.Deserialize(xml)
        Finally
            If (Not (file) Is Nothing) Then file.Dispose()
            If (Not (sr) Is Nothing) Then sr.Dispose()
        End Try
    End Function

#End Region
End Class
End Namespace
