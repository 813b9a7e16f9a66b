' Serializes this code type to XML text and files and rebuilds it from them. All conversions use
' one XmlSerializer that is created on first use and then kept for the type. Save requests run
' Serialize(encoding) first and then write the result to disk. Load requests decode a whole file
' into a string and pass it to Deserialize(string). Omitted encodings default to UTF-8. The
' overloads returning Boolean trap exceptions and return them through a ByRef parameter instead of
' throwing.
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
    ''' Maps to the XML type name Code.XMeldIT.Uebermittlungsanlass.Landesspezifisch in the given
    ''' namespace. No public instance members are declared here, so the serialized content comes
    ''' from the base class.
    ''' </summary>
    <SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xmeld30", TypeName:="Code.XMeldIT.Uebermittlungsanlass.Landesspezifisch"),  _
     ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CodeXMeldITUebermittlungsanlassLandesspezifisch
        Inherits Workshop.GV.ExtKom.XMeld30.Code
        
        ''' <summary>
        ''' Holds the serializer for all instances of the type. It starts as Nothing and is filled
        ''' by the Serializer property.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Builds the serializer for this type the first time it is requested. Every later request
        ''' returns the stored instance.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeXMeldITUebermittlungsanlassLandesspezifisch))
                End If
                Return sSerializer
            End Get
        End Property
        
        ''' <summary>
        ''' Encodes the object into a MemoryStream with the given encoding, then decodes the buffer
        ''' with the same encoding, so bytes and text stay consistent.
        ''' </summary>
        Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
            Dim streamReader As System.IO.StreamReader = Nothing
            Dim memoryStream As System.IO.MemoryStream = Nothing
            Try 
                memoryStream = New System.IO.MemoryStream()
                Dim writerSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
                ' The XmlWriter uses this encoding for the output bytes and names it in the XML
                ' declaration it writes.
                writerSettings.Encoding = encoding
                Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, writerSettings)
                CodeXMeldITUebermittlungsanlassLandesspezifisch.Serializer.Serialize(writer, Me)
                ' The buffer position is at the end after writing. Seeking back to 0 makes the
                ' whole XML readable again.
                memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
                streamReader = New System.IO.StreamReader(memoryStream, encoding)
                Return streamReader.ReadToEnd
            Finally
                ' Disposing the StreamReader closes the MemoryStream as well, so the following
                ' Dispose has nothing left to do.
                If (Not (streamReader) Is Nothing) Then
                    streamReader.Dispose
                End If
                If (Not (memoryStream) Is Nothing) Then
                    memoryStream.Dispose
                End If
            End Try
        End Function
        
        ''' <summary>
        ''' UTF-8 default. It calls the Overridable overload, so overrides of that overload apply
        ''' here too.
        ''' </summary>
        Public Overridable Overloads Function Serialize() As String
            Return Serialize(System.Text.Encoding.UTF8)
        End Function
        
        ''' <summary>
        ''' Resets obj and exception, then tries the throwing parse. On failure it returns False,
        ''' with obj Nothing and the exception kept.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeXMeldITUebermittlungsanlassLandesspezifisch, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = CodeXMeldITUebermittlungsanlassLandesspezifisch.Deserialize(input)
                Return true
            Catch ex As System.Exception
                exception = ex
                Return false
            End Try
        End Function
        
        ''' <summary>
        ''' Version without exception output. The caller learns only whether parsing succeeded.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeXMeldITUebermittlungsanlassLandesspezifisch) As Boolean
            Dim exception As System.Exception = Nothing
            Return CodeXMeldITUebermittlungsanlassLandesspezifisch.Deserialize(input, obj, exception)
        End Function
        
        ''' <summary>
        ''' Throws on failure. A Nothing argument fails in the StringReader constructor, and XML the
        ''' serializer rejects causes its exception.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As CodeXMeldITUebermittlungsanlassLandesspezifisch
            Dim stringReader As System.IO.StringReader = Nothing
            Try 
                stringReader = New System.IO.StringReader(input)
                ' The serializer returns Object, and Option Strict On requires the explicit CType
                ' to this class.
                Return CType(CodeXMeldITUebermittlungsanlassLandesspezifisch.Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)),CodeXMeldITUebermittlungsanlassLandesspezifisch)
            Finally
                If (Not (stringReader) Is Nothing) Then
                    stringReader.Dispose
                End If
            End Try
        End Function
        
        ''' <summary>
        ''' Consumes the stream from its current position. The stream is left open, so the caller
        ''' remains responsible for disposing it.
        ''' </summary>
        Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeXMeldITUebermittlungsanlassLandesspezifisch
            Return CType(CodeXMeldITUebermittlungsanlassLandesspezifisch.Serializer.Deserialize(s),CodeXMeldITUebermittlungsanlassLandesspezifisch)
        End Function
        
        ''' <summary>
        ''' Converts any exception from the throwing save into a False result, with the exception
        ''' passed back.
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
        ''' Throwing save with UTF-8.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub
        
        ''' <summary>
        ''' Writes the XML to fileName, creating the file or overwriting an existing one.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim streamWriter As System.IO.StreamWriter = Nothing
            Try 
                ' The XML is built before the file is opened, so a serialization error leaves an
                ' existing file as it was.
                Dim xmlString As String = Serialize(encoding)
                ' Append set to False truncates an existing file first, so the old content never
                ' remains after a save.
                streamWriter = New System.IO.StreamWriter(fileName, false, encoding)
                ' WriteLine appends a line terminator, so the file content is the Serialize result
                ' plus one newline.
                streamWriter.WriteLine(xmlString)
                streamWriter.Close
            Finally
                If (Not (streamWriter) Is Nothing) Then
                    streamWriter.Dispose
                End If
            End Try
        End Sub
        
        ''' <summary>
        ''' Clears obj and exception up front, so a failed load gives False, obj Nothing and the
        ''' caught exception.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeXMeldITUebermittlungsanlassLandesspezifisch, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = CodeXMeldITUebermittlungsanlassLandesspezifisch.LoadFromFile(fileName, encoding)
                Return true
            Catch ex As System.Exception
                exception = ex
                Return false
            End Try
        End Function
        
        ''' <summary>
        ''' Fills in UTF-8. LoadFromFile(name, obj) reaches this overload by passing a local
        ''' exception variable that it then discards.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeXMeldITUebermittlungsanlassLandesspezifisch, ByRef exception As System.Exception) As Boolean
            Return CodeXMeldITUebermittlungsanlassLandesspezifisch.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Workshop.GV.ExtKom.XMeld30.CodeXMeldITUebermittlungsanlassLandesspezifisch) As Boolean
            Dim exception As System.Exception = Nothing
            Return CodeXMeldITUebermittlungsanlassLandesspezifisch.LoadFromFile(fileName, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String) As CodeXMeldITUebermittlungsanlassLandesspezifisch
            Return CodeXMeldITUebermittlungsanlassLandesspezifisch.LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function
        
        ''' <summary>
        ''' Reads the file fully into a string using the encoding, then delegates to
        ''' Deserialize(string).
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeXMeldITUebermittlungsanlassLandesspezifisch
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try 
                ' Read-only open with FileMode.Open, which throws FileNotFoundException when the
                ' path does not exist.
                file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                ' A byte order mark in the file wins over the encoding argument. For example, a
                ' file with a UTF-16 BOM is read as UTF-16 even when UTF-8 is passed.
                sr = New System.IO.StreamReader(file, encoding)
                Dim xmlString As String = sr.ReadToEnd
                ' The reader and file are closed before parsing, so the file is released early.
                ' The Finally block covers an exception thrown while reading.
                sr.Close
                file.Close
                Return CodeXMeldITUebermittlungsanlassLandesspezifisch.Deserialize(xmlString)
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
