' Serializes and deserializes CodeAuskunftssperre objects as XML, working with strings, streams
' and files through a single XmlSerializer that is created lazily and kept in a shared field.
' Output always comes from Serialize(Encoding), which SaveToFile uses before writing to disk. Text
' input is parsed by Deserialize(String), which LoadFromFile calls after reading the entire file.
' Without an explicit encoding, UTF-8 is used. The Boolean overloads catch whatever their throwing
' counterpart raises and return it through a ByRef parameter. Because the instance members are
' Shadows, they hide any same-named members of the base class Code.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Text

Namespace XMeld30

'''<version>3.2.0</version>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.osci.de/xmeld30", TypeName:="Code.Auskunftssperre")>  _
Public Class CodeAuskunftssperre
    Inherits Code

    ''' <summary>
    ''' The shared, lazily created serializer for this class. It is Nothing until the Serializer
    ''' property first reads it.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' A public parameterless constructor is needed so that XmlSerializer can create instances
    ''' during deserialization.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            ' Creates the serializer once, on first use; later calls reuse the cached object
            ' instead of generating a new one.
            If (sSerializer Is Nothing) Then
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeAuskunftssperre))
            End If
            Return sSerializer
        End Get
    End Property

#Region "Serializing"

    ''' <summary>
    ''' Serializes current CodeAuskunftssperre object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Shadows Function Serialize(ByVal encoding As System.Text.Encoding) As String
        Dim xs As XmlSerializer = CodeAuskunftssperre.Serializer
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ' The XML is written to memory as bytes, then read back as a String below.
            ms = New System.IO.MemoryStream()
            Dim xsettings As XmlWriterSettings = New XmlWriterSettings()
            ' The encoding sets the output bytes and the declared encoding; Encoding.UTF8, for
            ' example, gives encoding="utf-8" in the declaration.
            xsettings.Encoding = encoding
            Dim writer As XmlWriter = System.Xml.XmlWriter.Create(ms, xsettings)
            xs.Serialize(writer, Me)
            ' Rewinding is needed because the position sits at the end after writing, where
            ' ReadToEnd would yield an empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms, encoding)
            Return sr.ReadToEnd
        Finally
            ' Disposing sr closes the underlying memory stream too. The ms check handles an
            ' exception raised before sr was assigned.
            If (Not (sr) Is Nothing) Then sr.Dispose()
            If (Not (ms) Is Nothing) Then ms.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Uses UTF-8 as the encoding.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an CodeAuskunftssperre object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output CodeAuskunftssperre object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeAuskunftssperre, ByRef exception As System.Exception) As Boolean
        ' Both ByRef values are reset first, so the caller never sees stale values from an earlier
        ' call.
        exception = Nothing
        obj = Nothing
        Try
            ' Exceptions raised while parsing turn into a False return. A Nothing input, for
            ' example, fails with ArgumentNullException.
            obj = CodeAuskunftssperre.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Gives a success flag only; the exception is not passed back.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeAuskunftssperre) As Boolean
        Dim exception As System.Exception = Nothing
        Return CodeAuskunftssperre.Deserialize(input, obj, exception)
    End Function
    Public Shared Function Deserialize(ByVal input As String) As CodeAuskunftssperre
        Dim ss As System.IO.StringReader = Nothing
        Try
            ' Only a Nothing input fails here. Empty or malformed text is rejected later, inside
            ' the serializer.
            ss = New System.IO.StringReader(input)
            Dim xs As XmlSerializer = CodeAuskunftssperre.Serializer
            Return CType(xs.Deserialize(XmlReader.Create(ss)), CodeAuskunftssperre)
        Finally
            If (Not (ss) Is Nothing) Then ss.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an CodeAuskunftssperre object
    ''' </summary>
    ''' <param name="s">Stream to deserialize</param>
    ''' <returns>Output CodeAuskunftssperre object</returns>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeAuskunftssperre
        ' The caller keeps ownership of s: it is read from its current position and is not closed
        ' by this method.
        Dim xs As XmlSerializer = CodeAuskunftssperre.Serializer
        Return CType(xs.Deserialize(s), CodeAuskunftssperre)
    End Function

#End Region
#Region "subclass serializer"

    ''' <summary>
    ''' Serializes current CodeAuskunftssperre object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Exceptions from serializing and from file access are both caught and reported rather
            ' than thrown.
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
            ' Building the string first means that a serialization error never opens, and so never
            ' truncates, the file.
            Dim xml As String = Me.Serialize(encoding)
            ' Append is False: an existing file is replaced, and a missing one is created.
            sw = New System.IO.StreamWriter(fileName, False, encoding)
            ' The file receives the XML followed by a line break.
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If (Not (sw) Is Nothing) Then sw.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an CodeAuskunftssperre object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output CodeAuskunftssperre object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if can deserialize and load file; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeAuskunftssperre, ByRef exception As System.Exception) As Boolean
        ' Every failure path ends as False with obj set to Nothing, because both outputs are
        ' cleared here.
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeAuskunftssperre.LoadFromFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeAuskunftssperre, ByRef exception As System.Exception) As Boolean
        Return CodeAuskunftssperre.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeAuskunftssperre) As Boolean
        Dim exception As System.Exception = Nothing
        Return CodeAuskunftssperre.LoadFromFile(fileName, obj, exception)
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeAuskunftssperre
        Return CodeAuskunftssperre.LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeAuskunftssperre
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' A missing file throws FileNotFoundException; the file is opened for reading only.
            file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' A byte order mark at the start of the file overrides the given encoding when
            ' present.
            sr = New System.IO.StreamReader(file, encoding)
            Dim xml As String = sr.ReadToEnd()
            ' The handle is released before parsing; the Finally block disposes both objects if
            ' ReadToEnd throws first.
            sr.Close()
            file.Close()
            Return CodeAuskunftssperre.Deserialize(xml)
        Finally
            If (Not (file) Is Nothing) Then file.Dispose()
            If (Not (sr) Is Nothing) Then sr.Dispose()
        End Try
    End Function

#End Region
End Class
End Namespace
