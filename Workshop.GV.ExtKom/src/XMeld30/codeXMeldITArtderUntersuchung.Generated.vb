' Turns an instance of this code type into XML text or a file and reads it back the same way.
' Every route goes through one cached XmlSerializer for the class: writing runs
' Serialize(encoding) and, for files, SaveToFile on top of it; reading runs LoadFromFile, which
' decodes the file to text and passes it to Deserialize(string). Overloads without an encoding
' parameter use UTF-8. The Boolean overloads catch any exception and report it through a ByRef
' value instead of throwing.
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
    ''' Maps the class to the XML type name Code.XMeldIT.Art.der.Untersuchung in the namespace given
    ''' here. The class adds no public instance data of its own, so all serialized content comes
    ''' from the inherited members.
    ''' </summary>
    <SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xmeld30", TypeName:="Code.XMeldIT.Art.der.Untersuchung"),  _
     ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CodeXMeldITArtderUntersuchung
        Inherits Workshop.GV.ExtKom.XMeld30.Code
        
        ''' <summary>
        ''' Shared by all instances. It is Nothing until the Serializer property first runs, and the
        ''' shown code never resets it afterwards.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Creates the serializer on first access and returns the cached one on every later call,
        ''' so the cost of building it is paid only once.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeXMeldITArtderUntersuchung))
                End If
                Return sSerializer
            End Get
        End Property
        
        ''' <summary>
        ''' Writes the object as bytes in the given encoding into a memory buffer, then decodes
        ''' those bytes back to a string with the same encoding.
        ''' </summary>
        Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
            Dim streamReader As System.IO.StreamReader = Nothing
            Dim memoryStream As System.IO.MemoryStream = Nothing
            Try 
                memoryStream = New System.IO.MemoryStream()
                Dim writerSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
                ' The writer uses this encoding both for the bytes and for the encoding name in
                ' the XML declaration, so the returned text declares whatever encoding was passed
                ' in.
                writerSettings.Encoding = encoding
                Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, writerSettings)
                CodeXMeldITArtderUntersuchung.Serializer.Serialize(writer, Me)
                ' After the write, the buffer position is at its end. Rewinding to 0 is what lets
                ' ReadToEnd return the XML instead of an empty string.
                memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
                streamReader = New System.IO.StreamReader(memoryStream, encoding)
                Return streamReader.ReadToEnd
            Finally
                ' Disposing the StreamReader also closes the memory stream it wraps, so the second
                ' Dispose below does nothing further.
                If (Not (streamReader) Is Nothing) Then
                    streamReader.Dispose
                End If
                If (Not (memoryStream) Is Nothing) Then
                    memoryStream.Dispose
                End If
            End Try
        End Function
        
        ''' <summary>
        ''' Same as Serialize(Encoding.UTF8). Because it calls the Overridable overload, a subclass
        ''' override of that overload also changes the result here.
        ''' </summary>
        Public Overridable Overloads Function Serialize() As String
            Return Serialize(System.Text.Encoding.UTF8)
        End Function
        
        ''' <summary>
        ''' Both ByRef outputs are reset first. On failure obj stays Nothing and exception holds the
        ''' cause; on success exception is Nothing.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeXMeldITArtderUntersuchung, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = CodeXMeldITArtderUntersuchung.Deserialize(input)
                Return true
            Catch ex As System.Exception
                exception = ex
                Return false
            End Try
        End Function
        
        ''' <summary>
        ''' Discards the exception, so only the Boolean tells the caller whether obj was filled.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeXMeldITArtderUntersuchung) As Boolean
            Dim exception As System.Exception = Nothing
            Return CodeXMeldITArtderUntersuchung.Deserialize(input, obj, exception)
        End Function
        
        ''' <summary>
        ''' Throwing parse. A Nothing input already fails when the StringReader is built, and
        ''' malformed XML makes the serializer throw rather than return Nothing.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As CodeXMeldITArtderUntersuchung
            Dim stringReader As System.IO.StringReader = Nothing
            Try 
                stringReader = New System.IO.StringReader(input)
                ' The serializer returns Object, so under Option Strict On the result must be cast
                ' explicitly to this type.
                Return CType(CodeXMeldITArtderUntersuchung.Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)),CodeXMeldITArtderUntersuchung)
            Finally
                If (Not (stringReader) Is Nothing) Then
                    stringReader.Dispose
                End If
            End Try
        End Function
        
        ''' <summary>
        ''' Reads from the stream's current position. This method neither rewinds nor closes the
        ''' stream, so the caller keeps ownership of it.
        ''' </summary>
        Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeXMeldITArtderUntersuchung
            Return CType(CodeXMeldITArtderUntersuchung.Serializer.Deserialize(s),CodeXMeldITArtderUntersuchung)
        End Function
        
        ''' <summary>
        ''' Turns any I/O or serialization error from the throwing save into False plus the
        ''' exception.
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
        
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub
        
        ''' <summary>
        ''' Writes the XML text to fileName, creating the file or replacing it.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim streamWriter As System.IO.StreamWriter = Nothing
            Try 
                ' The object is serialized before the file is opened, so a serialization failure
                ' leaves any existing file untouched.
                Dim xmlString As String = Serialize(encoding)
                streamWriter = New System.IO.StreamWriter(fileName, false, encoding)
                ' WriteLine adds a line terminator, so the file ends with one newline more than
                ' Serialize returns.
                streamWriter.WriteLine(xmlString)
                streamWriter.Close
            Finally
                If (Not (streamWriter) Is Nothing) Then
                    streamWriter.Dispose
                End If
            End Try
        End Sub
        
        ''' <summary>
        ''' obj and exception are cleared first. A missing file, a decoding error or an XML error
        ''' then gives False, obj Nothing and the exception.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeXMeldITArtderUntersuchung, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = CodeXMeldITArtderUntersuchung.LoadFromFile(fileName, encoding)
                Return true
            Catch ex As System.Exception
                exception = ex
                Return false
            End Try
        End Function
        
        ''' <summary>
        ''' Example call chain: LoadFromFile(name, obj) calls LoadFromFile(name, obj, ex), then this
        ''' overload, then LoadFromFile(name, UTF8, obj, ex), then LoadFromFile(name, UTF8), which
        ''' ends in Deserialize on the text.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeXMeldITArtderUntersuchung, ByRef exception As System.Exception) As Boolean
            Return CodeXMeldITArtderUntersuchung.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeXMeldITArtderUntersuchung) As Boolean
            Dim exception As System.Exception = Nothing
            Return CodeXMeldITArtderUntersuchung.LoadFromFile(fileName, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String) As CodeXMeldITArtderUntersuchung
            Return CodeXMeldITArtderUntersuchung.LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeXMeldITArtderUntersuchung
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try 
                ' FileMode.Open requires the file to exist. If it does not, FileNotFoundException
                ' is thrown before anything is read.
                file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                ' This StreamReader constructor still detects byte order marks, so a file that
                ' begins with a UTF-16 BOM is read as UTF-16 even when UTF-8 was passed.
                sr = New System.IO.StreamReader(file, encoding)
                Dim xmlString As String = sr.ReadToEnd
                ' The file is closed before parsing starts. The Dispose calls in Finally therefore
                ' matter only when opening or reading throws.
                sr.Close
                file.Close
                Return CodeXMeldITArtderUntersuchung.Deserialize(xmlString)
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
