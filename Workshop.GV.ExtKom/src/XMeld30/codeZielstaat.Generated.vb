' Reads and writes instances of this code type as XML strings and files. One serializer per type
' is built on first use and reused. Serialize(encoding) produces the text that SaveToFile writes,
' and LoadFromFile reads text that Deserialize(string) converts back to an object. When no
' encoding is passed, UTF-8 is used. The Boolean-returning overloads catch every exception and
' report it through a ByRef parameter.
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
    ''' Maps the class to the XML type name Code.Zielstaat, in a different namespace from the
    ''' XMeldIT code types in the other files. It adds no public instance members, so the XML
    ''' content comes from the base class.
    ''' </summary>
    <SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xinneres/auslandsanschrift/4", TypeName:="Code.Zielstaat"),  _
     ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CodeZielstaat
        Inherits Workshop.GV.ExtKom.XMeld30.Code
        
        ''' <summary>
        ''' Serializer cache shared across all instances. It is Nothing until the Serializer
        ''' property first runs.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Creates the serializer on first access and returns the same instance every time after
        ''' that.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeZielstaat))
                End If
                Return sSerializer
            End Get
        End Property
        
        ''' <summary>
        ''' Writes the object as encoded bytes into a MemoryStream, then decodes those bytes to a
        ''' string with the same encoding.
        ''' </summary>
        Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
            Dim streamReader As System.IO.StreamReader = Nothing
            Dim memoryStream As System.IO.MemoryStream = Nothing
            Try 
                memoryStream = New System.IO.MemoryStream()
                Dim writerSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
                ' Besides choosing the output bytes, this encoding is the one named in the XML
                ' declaration of the result.
                writerSettings.Encoding = encoding
                Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, writerSettings)
                CodeZielstaat.Serializer.Serialize(writer, Me)
                ' The position is at the end after writing. Rewinding is required, or ReadToEnd
                ' would return an empty string.
                memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
                streamReader = New System.IO.StreamReader(memoryStream, encoding)
                Return streamReader.ReadToEnd
            Finally
                ' The StreamReader closes the MemoryStream it wraps when disposed, so disposing
                ' the stream again changes nothing.
                If (Not (streamReader) Is Nothing) Then
                    streamReader.Dispose
                End If
                If (Not (memoryStream) Is Nothing) Then
                    memoryStream.Dispose
                End If
            End Try
        End Function
        
        ''' <summary>
        ''' Same as Serialize(Encoding.UTF8), called through the Overridable overload.
        ''' </summary>
        Public Overridable Overloads Function Serialize() As String
            Return Serialize(System.Text.Encoding.UTF8)
        End Function
        
        ''' <summary>
        ''' Both outputs are cleared first. On failure obj is Nothing and exception is the caught
        ''' error; on success exception is Nothing.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeZielstaat, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = CodeZielstaat.Deserialize(input)
                Return true
            Catch ex As System.Exception
                exception = ex
                Return false
            End Try
        End Function
        
        ''' <summary>
        ''' Drops the exception, so only the Boolean indicates whether obj was filled.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeZielstaat) As Boolean
            Dim exception As System.Exception = Nothing
            Return CodeZielstaat.Deserialize(input, obj, exception)
        End Function
        
        ''' <summary>
        ''' Throwing parse. A Nothing input fails in the StringReader constructor, and XML the
        ''' serializer cannot read raises its exception.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As CodeZielstaat
            Dim stringReader As System.IO.StringReader = Nothing
            Try 
                stringReader = New System.IO.StringReader(input)
                ' An explicit cast is needed because the serializer returns Object and Option
                ' Strict On is in effect.
                Return CType(CodeZielstaat.Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)),CodeZielstaat)
            Finally
                If (Not (stringReader) Is Nothing) Then
                    stringReader.Dispose
                End If
            End Try
        End Function
        
        ''' <summary>
        ''' Reads from the stream's current position. It neither rewinds nor closes the stream, so
        ''' the caller keeps ownership.
        ''' </summary>
        Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeZielstaat
            Return CType(CodeZielstaat.Serializer.Deserialize(s),CodeZielstaat)
        End Function
        
        ''' <summary>
        ''' Turns any failure in the throwing save into a False return plus the exception.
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
        ''' Saves the XML to fileName, creating the file or replacing its content.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim streamWriter As System.IO.StreamWriter = Nothing
            Try 
                ' The XML is built before the file is opened, so a serialization failure leaves an
                ' existing file unchanged.
                Dim xmlString As String = Serialize(encoding)
                streamWriter = New System.IO.StreamWriter(fileName, false, encoding)
                ' WriteLine writes the XML followed by one line terminator.
                streamWriter.WriteLine(xmlString)
                streamWriter.Close
            Finally
                If (Not (streamWriter) Is Nothing) Then
                    streamWriter.Dispose
                End If
            End Try
        End Sub
        
        ''' <summary>
        ''' Clears obj and exception, then wraps the throwing load. Errors such as a missing file or
        ''' invalid XML come back as False with obj Nothing.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeZielstaat, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = CodeZielstaat.LoadFromFile(fileName, encoding)
                Return true
            Catch ex As System.Exception
                exception = ex
                Return false
            End Try
        End Function
        
        ''' <summary>
        ''' UTF-8 form. Example chain: LoadFromFile(name, obj) → this → LoadFromFile(name, UTF8,
        ''' obj, ex) → LoadFromFile(name, UTF8) → Deserialize(text).
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeZielstaat, ByRef exception As System.Exception) As Boolean
            Return CodeZielstaat.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeZielstaat) As Boolean
            Dim exception As System.Exception = Nothing
            Return CodeZielstaat.LoadFromFile(fileName, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String) As CodeZielstaat
            Return CodeZielstaat.LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function
        
        ''' <summary>
        ''' Decodes the whole file to a string with the given encoding and parses it through
        ''' Deserialize(string).
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeZielstaat
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try 
                ' FileMode.Open throws FileNotFoundException if the file does not exist.
                file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                ' A byte order mark at the start of the file overrides the encoding argument. A
                ' UTF-16 BOM, for example, is read as UTF-16 even when UTF-8 is passed.
                sr = New System.IO.StreamReader(file, encoding)
                Dim xmlString As String = sr.ReadToEnd
                ' The file is released before parsing starts. The Finally block matters only when
                ' opening or reading throws.
                sr.Close
                file.Close
                Return CodeZielstaat.Deserialize(xmlString)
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
