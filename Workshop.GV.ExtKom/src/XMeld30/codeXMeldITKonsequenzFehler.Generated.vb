' Moves instances of this code type to and from XML, as strings or as files. A single serializer,
' built on first use and kept in a shared field, does all the XML work. Saving calls
' Serialize(encoding) and then writes the text to disk; loading reads the file to text and then
' calls Deserialize(string). UTF-8 fills in wherever no encoding is given, and the
' Boolean-returning overloads swallow exceptions into a ByRef result.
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
    ''' XML type name Code.XMeldIT.Konsequenz.Fehler in the namespace given here. This class
    ''' contributes no public instance data, so the XML content comes from the inherited members.
    ''' </summary>
    <SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xmeld30", TypeName:="Code.XMeldIT.Konsequenz.Fehler"),  _
     ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CodeXMeldITKonsequenzFehler
        Inherits Workshop.GV.ExtKom.XMeld30.Code
        
        ''' <summary>
        ''' Shared cache for the serializer. It remains Nothing until Serializer is first read.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Creates the serializer for this exact type on first access, then keeps returning that
        ''' instance.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeXMeldITKonsequenzFehler))
                End If
                Return sSerializer
            End Get
        End Property
        
        ''' <summary>
        ''' Serializes to a MemoryStream as bytes in the requested encoding, then reads those bytes
        ''' back as a string with that same encoding.
        ''' </summary>
        Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
            Dim streamReader As System.IO.StreamReader = Nothing
            Dim memoryStream As System.IO.MemoryStream = Nothing
            Try 
                memoryStream = New System.IO.MemoryStream()
                Dim writerSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
                ' This encoding is also written into the XML declaration, so the declared encoding
                ' always matches the parameter.
                writerSettings.Encoding = encoding
                Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, writerSettings)
                CodeXMeldITKonsequenzFehler.Serializer.Serialize(writer, Me)
                ' Without rewinding, the reader would start at the end of what was just written
                ' and return an empty string.
                memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
                streamReader = New System.IO.StreamReader(memoryStream, encoding)
                Return streamReader.ReadToEnd
            Finally
                ' Closing the StreamReader closes the MemoryStream too. The extra Dispose on the
                ' stream is harmless.
                If (Not (streamReader) Is Nothing) Then
                    streamReader.Dispose
                End If
                If (Not (memoryStream) Is Nothing) Then
                    memoryStream.Dispose
                End If
            End Try
        End Function
        
        ''' <summary>
        ''' Delegates with UTF-8 to the Overridable overload, so it reflects any override of that
        ''' overload.
        ''' </summary>
        Public Overridable Overloads Function Serialize() As String
            Return Serialize(System.Text.Encoding.UTF8)
        End Function
        
        ''' <summary>
        ''' Never throws. The ByRef values are cleared first, so after a failure obj is Nothing and
        ''' exception is the caught error.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeXMeldITKonsequenzFehler, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = CodeXMeldITKonsequenzFehler.Deserialize(input)
                Return true
            Catch ex As System.Exception
                exception = ex
                Return false
            End Try
        End Function
        
        ''' <summary>
        ''' Drops the exception detail and keeps only success or failure.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeXMeldITKonsequenzFehler) As Boolean
            Dim exception As System.Exception = Nothing
            Return CodeXMeldITKonsequenzFehler.Deserialize(input, obj, exception)
        End Function
        
        ''' <summary>
        ''' Throwing parse. A Nothing string fails in the StringReader constructor, and XML the
        ''' serializer cannot read raises its exception.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As CodeXMeldITKonsequenzFehler
            Dim stringReader As System.IO.StringReader = Nothing
            Try 
                stringReader = New System.IO.StringReader(input)
                ' Deserialize returns Object, so Option Strict On requires this explicit cast to
                ' the class.
                Return CType(CodeXMeldITKonsequenzFehler.Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)),CodeXMeldITKonsequenzFehler)
            Finally
                If (Not (stringReader) Is Nothing) Then
                    stringReader.Dispose
                End If
            End Try
        End Function
        
        ''' <summary>
        ''' The stream is read from its current position and is not closed here, so disposing it is
        ''' the caller's job.
        ''' </summary>
        Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeXMeldITKonsequenzFehler
            Return CType(CodeXMeldITKonsequenzFehler.Serializer.Deserialize(s),CodeXMeldITKonsequenzFehler)
        End Function
        
        ''' <summary>
        ''' Non-throwing save. The exception from the throwing overload is stored and False is
        ''' returned.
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
        ''' Throwing save in UTF-8.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub
        
        ''' <summary>
        ''' Writes the XML to fileName, replacing any file already there.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim streamWriter As System.IO.StreamWriter = Nothing
            Try 
                ' Serialization runs before the file is opened, so if it throws, no existing file
                ' is touched.
                Dim xmlString As String = Serialize(encoding)
                ' Append set to False creates the file, or truncates an existing one.
                streamWriter = New System.IO.StreamWriter(fileName, false, encoding)
                ' WriteLine puts a line terminator after the XML text.
                streamWriter.WriteLine(xmlString)
                streamWriter.Close
            Finally
                If (Not (streamWriter) Is Nothing) Then
                    streamWriter.Dispose
                End If
            End Try
        End Sub
        
        ''' <summary>
        ''' Clears both outputs, then calls the throwing load. Any failure is reported as False,
        ''' with obj Nothing and the exception set.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeXMeldITKonsequenzFehler, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = CodeXMeldITKonsequenzFehler.LoadFromFile(fileName, encoding)
                Return true
            Catch ex As System.Exception
                exception = ex
                Return false
            End Try
        End Function
        
        ''' <summary>
        ''' Non-throwing load in UTF-8. Example chain: LoadFromFile(name, obj) → this →
        ''' LoadFromFile(name, UTF8, obj, ex) → LoadFromFile(name, UTF8) → Deserialize(text).
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeXMeldITKonsequenzFehler, ByRef exception As System.Exception) As Boolean
            Return CodeXMeldITKonsequenzFehler.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeXMeldITKonsequenzFehler) As Boolean
            Dim exception As System.Exception = Nothing
            Return CodeXMeldITKonsequenzFehler.LoadFromFile(fileName, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String) As CodeXMeldITKonsequenzFehler
            Return CodeXMeldITKonsequenzFehler.LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function
        
        ''' <summary>
        ''' Reads the file completely as text in the given encoding, then parses the text with
        ''' Deserialize(string).
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeXMeldITKonsequenzFehler
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try 
                ' FileMode.Open fails with FileNotFoundException when the file does not exist.
                file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                ' The StreamReader still honours a byte order mark, so a BOM in the file takes
                ' precedence over the encoding argument.
                sr = New System.IO.StreamReader(file, encoding)
                Dim xmlString As String = sr.ReadToEnd
                ' Closing before parsing releases the file early. The Finally block is needed only
                ' when opening or reading throws.
                sr.Close
                file.Close
                Return CodeXMeldITKonsequenzFehler.Deserialize(xmlString)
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
