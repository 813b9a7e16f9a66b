' Serializes instances of this code type to XML strings or files and parses them back. All paths
' share one lazily built XmlSerializer: output flows Serialize(encoding) → string → SaveToFile,
' and input flows LoadFromFile → text → Deserialize(string) → cast to this type. Every overload
' that omits an encoding uses UTF-8. The overloads that return Boolean catch every exception, hand
' it back through a ByRef parameter and report failure as False.
Option Explicit On
Option Strict On

Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Text
Imports System.IO
Imports System.ComponentModel


Namespace XMeld30
    
    ''' <summary>
    ''' Binds the class to the XML type name Code.XMeldIT.Fehlercodes.landesspezifisch in the given
    ''' namespace. Since the class declares no public instance members, what gets written comes
    ''' entirely from the base class.
    ''' </summary>
    <SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xmeld30", TypeName:="Code.XMeldIT.Fehlercodes.landesspezifisch"),  _
     ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CodeXMeldITFehlercodeslandesspezifisch
        Inherits Workshop.GV.ExtKom.XMeld30.Code
        
        ''' <summary>
        ''' One serializer for the whole type, held across all instances. It is filled on the first
        ''' read of Serializer.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Builds the serializer once through XmlSerializerFactory on first use, and returns the
        ''' same instance on each later call.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeXMeldITFehlercodeslandesspezifisch))
                End If
                Return sSerializer
            End Get
        End Property
        
        ''' <summary>
        ''' Round-trips through memory: the serializer writes encoded bytes into a MemoryStream, and
        ''' a StreamReader with the same encoding turns them back into text.
        ''' </summary>
        Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
            Dim streamReader As System.IO.StreamReader = Nothing
            Dim memoryStream As System.IO.MemoryStream = Nothing
            Try 
                memoryStream = New System.IO.MemoryStream()
                Dim writerSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
                ' The encoding set here decides both the bytes written and the encoding named in
                ' the XML declaration at the top of the output.
                writerSettings.Encoding = encoding
                Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, writerSettings)
                CodeXMeldITFehlercodeslandesspezifisch.Serializer.Serialize(writer, Me)
                ' Writing leaves the position at the end of the stream. Without this rewind,
                ' ReadToEnd would read nothing and return an empty string.
                memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
                streamReader = New System.IO.StreamReader(memoryStream, encoding)
                Return streamReader.ReadToEnd
            Finally
                ' The StreamReader closes the MemoryStream it wraps when disposed, so the later
                ' Dispose on the stream is a no-op.
                If (Not (streamReader) Is Nothing) Then
                    streamReader.Dispose
                End If
                If (Not (memoryStream) Is Nothing) Then
                    memoryStream.Dispose
                End If
            End Try
        End Function
        
        ''' <summary>
        ''' UTF-8 shortcut that goes through the Overridable encoding overload, so it follows any
        ''' override of that overload.
        ''' </summary>
        Public Overridable Overloads Function Serialize() As String
            Return Serialize(System.Text.Encoding.UTF8)
        End Function
        
        ''' <summary>
        ''' Clears obj and exception before trying. The result is True with obj set, or False with
        ''' obj Nothing and the caught exception.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeXMeldITFehlercodeslandesspezifisch, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = CodeXMeldITFehlercodeslandesspezifisch.Deserialize(input)
                Return true
            Catch ex As System.Exception
                exception = ex
                Return false
            End Try
        End Function
        
        ''' <summary>
        ''' Same as the overload above, but the exception is thrown away and only the Boolean
        ''' remains.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeXMeldITFehlercodeslandesspezifisch) As Boolean
            Dim exception As System.Exception = Nothing
            Return CodeXMeldITFehlercodeslandesspezifisch.Deserialize(input, obj, exception)
        End Function
        
        ''' <summary>
        ''' Throws on failure. A Nothing input fails when the StringReader is created, and invalid
        ''' XML makes the serializer throw.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As CodeXMeldITFehlercodeslandesspezifisch
            Dim stringReader As System.IO.StringReader = Nothing
            Try 
                stringReader = New System.IO.StringReader(input)
                ' An explicit CType is needed because Deserialize returns Object and Option Strict
                ' On forbids implicit narrowing.
                Return CType(CodeXMeldITFehlercodeslandesspezifisch.Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)),CodeXMeldITFehlercodeslandesspezifisch)
            Finally
                If (Not (stringReader) Is Nothing) Then
                    stringReader.Dispose
                End If
            End Try
        End Function
        
        ''' <summary>
        ''' Parses from wherever the stream is currently positioned, and leaves the stream open for
        ''' the caller to close.
        ''' </summary>
        Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeXMeldITFehlercodeslandesspezifisch
            Return CType(CodeXMeldITFehlercodeslandesspezifisch.Serializer.Deserialize(s),CodeXMeldITFehlercodeslandesspezifisch)
        End Function
        
        ''' <summary>
        ''' Non-throwing save. Any failure in the throwing overload becomes False, with the
        ''' exception handed back.
        ''' </summary>
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try 
                SaveToFile(fileName, encoding)
                Return true
            Catch e As System.Exception
                exception = e
                Return false
            End Try
        End Function
        
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function
        
        ''' <summary>
        ''' Throwing save that always uses UTF-8.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub
        
        ''' <summary>
        ''' Creates or overwrites fileName with the object's XML.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim streamWriter As System.IO.StreamWriter = Nothing
            Try 
                ' The XML is produced before the file is opened, so a failing serialization never
                ' truncates an existing file.
                Dim xmlString As String = Serialize(encoding)
                ' With append set to False, an existing file is truncated, so each save replaces
                ' its whole content.
                streamWriter = New System.IO.StreamWriter(fileName, false, encoding)
                ' The text is written with WriteLine, which adds one trailing line terminator
                ' after the XML.
                streamWriter.WriteLine(xmlString)
                streamWriter.Close
            Finally
                If (Not (streamWriter) Is Nothing) Then
                    streamWriter.Dispose
                End If
            End Try
        End Sub
        
        ''' <summary>
        ''' Resets obj and exception, then wraps the throwing load. Any error, such as a missing
        ''' file or bad XML, gives False instead of an exception.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeXMeldITFehlercodeslandesspezifisch, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = CodeXMeldITFehlercodeslandesspezifisch.LoadFromFile(fileName, encoding)
                Return true
            Catch ex As System.Exception
                exception = ex
                Return false
            End Try
        End Function
        
        ''' <summary>
        ''' UTF-8 form of the non-throwing load. The two-argument overload below reaches
        ''' LoadFromFile(name, UTF8) through this one.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeXMeldITFehlercodeslandesspezifisch, ByRef exception As System.Exception) As Boolean
            Return CodeXMeldITFehlercodeslandesspezifisch.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeXMeldITFehlercodeslandesspezifisch) As Boolean
            Dim exception As System.Exception = Nothing
            Return CodeXMeldITFehlercodeslandesspezifisch.LoadFromFile(fileName, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String) As CodeXMeldITFehlercodeslandesspezifisch
            Return CodeXMeldITFehlercodeslandesspezifisch.LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function
        
        ''' <summary>
        ''' Decodes the whole file into a string with the given encoding, then parses it with
        ''' Deserialize(string).
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeXMeldITFehlercodeslandesspezifisch
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try 
                ' Opens read-only with FileMode.Open, so a missing file throws
                ' FileNotFoundException here.
                file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                ' A byte order mark at the start of the file overrides the encoding passed in. For
                ' example, a UTF-16 BOM file is read as UTF-16 even if UTF-8 was given.
                sr = New System.IO.StreamReader(file, encoding)
                Dim xmlString As String = sr.ReadToEnd
                ' The reader and file are closed before parsing, so the file is no longer held
                ' while Deserialize runs. The Finally block covers exceptions thrown while
                ' reading.
                sr.Close
                file.Close
                Return CodeXMeldITFehlercodeslandesspezifisch.Deserialize(xmlString)
            Finally
                If (Not (file) Is Nothing) Then
                    file.Dispose
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose
                End If
            End Try
        End Function
    End Class
End Namespace
