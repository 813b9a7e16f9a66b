' Five classes, each deriving from Code, turn one instance into XML text and back with the
' framework XmlSerializer, and move that text to and from files. Within each class the calls
' funnel into a few core members: every Serialize and SaveToFile overload ends in
' Serialize(Encoding), and every load from a string or file ends in Deserialize(String), with
' UTF-8 as the default encoding. Each class keeps its own serializer in a shared field that is
' built on first use and then reused. The Boolean overloads wrap the throwing ones and turn any
' exception into a False result plus an optional ByRef exception, so callers can choose between
' exceptions and status codes. Option Strict On is why each result of XmlSerializer.Deserialize
' needs an explicit CType cast.
Option Strict On
Option Explicit On
Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization

Namespace XMeld30
    
    ''' <summary>
    ''' The XmlType attribute fixes the XML type name and namespace used for this class, so renaming
    ''' the VB class does not change the XML it reads or writes, but editing the attribute does. The
    ''' serialized content comes from the members this class inherits from Code, because it adds no
    ''' data members of its own.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.XMeldIT.Aenderungsart", [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class CodeXMeldITAenderungsart
        Inherits Code
        
        ''' <summary>
        ''' This field caches the serializer for this class only. Each sibling class declares its
        ''' own shared field, so the classes never share or overwrite each other's serializer.
        ''' </summary>
        Private Shared sSerializer As XmlSerializer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                ' The serializer is created lazily on the first Serialize or Deserialize call and
                ' reused for every later call in the process. Building an XmlSerializer is costly,
                ' so caching it avoids repeating that work on each call.
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeXMeldITAenderungsart))
                End If
                Return sSerializer
            End Get
        End Property
        
        ''' <summary>
        ''' This is the core writer that every other save path reaches. It serializes into an
        ''' in-memory byte stream in the given encoding, then decodes those bytes back into a String
        ''' with the same encoding. Using one encoding for both steps means the text round-trips,
        ''' and the XML declaration names the encoding the caller asked for.
        ''' </summary>
        Overridable Overloads Function Serialize(ByVal encoding As Encoding) As String
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try 
            stream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            settings.Encoding = encoding
            ' The settings carry the chosen encoding into the XmlWriter, and the writer uses it
            ' both for the bytes it emits and for the encoding attribute in the XML declaration.
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            Serializer.Serialize(writer,Me)
            ' The stream position sits at the end after writing, so it is rewound to the start
            ' before reading. Without this step ReadToEnd would return an empty string.
            stream.Seek(0,SeekOrigin.Begin)
            ' A StreamReader detects a byte order mark by default, so a BOM written by an encoding
            ' such as Encoding.UTF8 is consumed here and does not appear in the returned text.
            reader = New StreamReader(stream,encoding)
            Return reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
        ''' <summary>
        ''' This overload uses UTF-8. Because it calls Me.Serialize, a derived class that overrides
        ''' Serialize(Encoding) also changes what this overload returns.
        ''' </summary>
        Overridable Overloads Function Serialize() As String
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function
    
        ''' <summary>
        ''' Both ByRef outputs are cleared first, so on failure obj is Nothing and exception holds
        ''' the cause, and on success exception is Nothing. Any exception from parsing, including
        ''' malformed XML or a Nothing input, is caught and reported as False rather than thrown.
        ''' </summary>
        Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeXMeldITAenderungsart, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeXMeldITAenderungsart.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    
        ''' <summary>
        ''' This overload discards the exception detail. A False result tells the caller only that
        ''' obj is Nothing and that parsing failed.
        ''' </summary>
        Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeXMeldITAenderungsart) As Boolean
        Dim exception As Exception = Nothing
        Return CodeXMeldITAenderungsart.Deserialize(input, obj, exception)
    End Function
    
        ''' <summary>
        ''' Parsing goes through an XmlReader over a StringReader, so the string is read as
        ''' characters, and any encoding named in its XML declaration does not change how it is
        ''' decoded. Invalid XML, or XML whose root does not match this type, raises an exception
        ''' from the serializer. A Nothing input makes the StringReader constructor throw
        ''' ArgumentNullException.
        ''' </summary>
        Overloads Shared Function Deserialize(ByVal input As String) As CodeXMeldITAenderungsart
        Dim reader As StringReader = Nothing
        Try 
            reader = New StringReader(input)
            Return CType(Serializer.Deserialize(XmlReader.Create(reader)),CodeXMeldITAenderungsart)
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
        End Try
    End Function
    
        ''' <summary>
        ''' The stream is read from its current position and is neither closed nor disposed here, so
        ''' the caller keeps ownership of it. The XmlSerializer works out the byte encoding from the
        ''' stream content.
        ''' </summary>
        Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeXMeldITAenderungsart
        Return CType(Serializer.Deserialize(s),CodeXMeldITAenderungsart)
    End Function
    
        ''' <summary>
        ''' The exception is cleared before the attempt, so it is non-Nothing only when False is
        ''' returned. Failures in serializing, creating the file or writing to it are all reported
        ''' the same way.
        ''' </summary>
        Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName, encoding)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function
    
        ''' <summary>
        ''' Both the default UTF-8 and the exception capture come from delegating to the
        ''' three-argument overload above.
        ''' </summary>
        Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function
    
        ''' <summary>
        ''' No exception handling happens here, so an I/O error or a serialization error reaches the
        ''' caller.
        ''' </summary>
        Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub
    
        ''' <summary>
        ''' Serializing completes before the file is opened, so an error in the serializer leaves
        ''' any existing file untouched. The encoding is applied twice: once to produce the XML text
        ''' and once to write that text as bytes. Passing the same value keeps the declaration in
        ''' the file consistent with its bytes.
        ''' </summary>
        Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As Encoding)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim Xml As String = Me.Serialize(encoding)
            ' Append is False, so an existing file is overwritten from the start and a missing
            ' file is created. A missing directory or a denied path makes this constructor throw.
            sw = New StreamWriter(fileName, false, encoding)
            ' WriteLine adds a line terminator after the XML, so the file ends with a newline that
            ' Serialize did not produce. The XML parser treats that trailing whitespace as
            ' harmless when the file is loaded.
            sw.WriteLine(Xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
        ''' <summary>
        ''' The ByRef obj is reset to Nothing before loading, so a caller's earlier value is never
        ''' left in place after a failed load. A missing file, a read error or bad XML all result in
        ''' False, with the cause stored in exception.
        ''' </summary>
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef obj As CodeXMeldITAenderungsart, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeXMeldITAenderungsart.LoadFromFile(fileName, encoding)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    
        ''' <summary>
        ''' This overload fixes the encoding to UTF-8 and passes the caller's ByRef arguments
        ''' through unchanged.
        ''' </summary>
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeXMeldITAenderungsart, ByRef exception As Exception) As Boolean
        Return CodeXMeldITAenderungsart.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    
        ''' <summary>
        ''' A local exception variable absorbs the failure detail, so this overload reports only
        ''' success or failure.
        ''' </summary>
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeXMeldITAenderungsart) As Boolean
        Dim exception As Exception = Nothing
        Return CodeXMeldITAenderungsart.LoadFromFile(fileName, obj, exception)
    End Function
    
        ''' <summary>
        ''' The file is read as UTF-8 and every error is thrown to the caller.
        ''' </summary>
        Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeXMeldITAenderungsart
        Return CodeXMeldITAenderungsart.LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    
        ''' <summary>
        ''' This is the core loader. It reads the whole file into one String and hands it to
        ''' Deserialize(String), so memory use grows with file size, and it shares that method's
        ''' parsing rules and errors.
        ''' </summary>
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding) As CodeXMeldITAenderungsart
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' FileMode.Open requires the file to exist and throws FileNotFoundException otherwise.
            ' FileAccess.Read allows opening read-only files.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' The given encoding is only a fallback, because this StreamReader constructor detects
            ' a byte order mark. For example, a file written with UTF-16 and a BOM still decodes
            ' correctly when UTF-8 is passed.
            sr = New StreamReader(file, encoding)
            Dim Xml As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' Both readers are closed before parsing starts, so the file is no longer held open
            ' while the XML is deserialized. The Dispose calls in Finally then cover the case
            ' where reading fails part-way.
            Return CodeXMeldITAenderungsart.Deserialize(Xml)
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
    
    ''' <summary>
    ''' The type name in the XML attribute is independent of the VB class name. Code that reads or
    ''' writes this XML depends on the attribute, not on the class identifier.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.XMeld.Nachrichten", [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class CodeXMeldNachrichten
        Inherits Code
        
        Private Shared sSerializer As XmlSerializer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The first access builds a serializer for this exact type through XmlSerializerFactory.
        ''' Later accesses return the same instance from the shared field.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeXMeldNachrichten))
                End If
                Return sSerializer
            End Get
        End Property
        
        Overridable Overloads Function Serialize(ByVal encoding As Encoding) As String
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try 
            stream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            settings.Encoding = encoding
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            ' The serializer writes this instance's members, including the ones inherited from
            ' Code, into the memory stream through the configured writer.
            Serializer.Serialize(writer,Me)
            stream.Seek(0,SeekOrigin.Begin)
            reader = New StreamReader(stream,encoding)
            Return reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
        ''' <summary>
        ''' With UTF-8 as the default, the returned text carries an XML declaration that names
        ''' utf-8.
        ''' </summary>
        Overridable Overloads Function Serialize() As String
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function
    
        ''' <summary>
        ''' The outputs are set to Nothing before the call, so a caller that reuses variables never
        ''' sees a stale object after a False result.
        ''' </summary>
        Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeXMeldNachrichten, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeXMeldNachrichten.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    
        Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeXMeldNachrichten) As Boolean
        Dim exception As Exception = Nothing
        Return CodeXMeldNachrichten.Deserialize(input, obj, exception)
    End Function
    
        Overloads Shared Function Deserialize(ByVal input As String) As CodeXMeldNachrichten
        Dim reader As StringReader = Nothing
        Try 
            reader = New StringReader(input)
            ' The cast succeeds whenever the serializer returns an object, because this serializer
            ' was built for this exact type. A document with a different root is rejected by the
            ' serializer itself and throws.
            Return CType(Serializer.Deserialize(XmlReader.Create(reader)),CodeXMeldNachrichten)
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
        End Try
    End Function
    
        ''' <summary>
        ''' Reading goes straight from the caller's stream. Any encoding handling is left to the XML
        ''' parser, and the stream stays open afterwards.
        ''' </summary>
        Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeXMeldNachrichten
        Return CType(Serializer.Deserialize(s),CodeXMeldNachrichten)
    End Function
    
        Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName, encoding)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function
    
        ''' <summary>
        ''' This overload exists to supply the UTF-8 default and still capture the exception through
        ''' the ByRef parameter.
        ''' </summary>
        Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function
    
        Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub
    
        Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As Encoding)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim Xml As String = Me.Serialize(encoding)
            ' The file is truncated and rewritten, so a previous longer file leaves no trailing
            ' leftover content behind.
            sw = New StreamWriter(fileName, false, encoding)
            sw.WriteLine(Xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef obj As CodeXMeldNachrichten, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeXMeldNachrichten.LoadFromFile(fileName, encoding)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    
        ''' <summary>
        ''' The encoding is fixed to UTF-8 while the obj and exception references pass straight
        ''' through to the four-argument loader.
        ''' </summary>
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeXMeldNachrichten, ByRef exception As Exception) As Boolean
        Return CodeXMeldNachrichten.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeXMeldNachrichten) As Boolean
        Dim exception As Exception = Nothing
        Return CodeXMeldNachrichten.LoadFromFile(fileName, obj, exception)
    End Function
    
        Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeXMeldNachrichten
        Return CodeXMeldNachrichten.LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding) As CodeXMeldNachrichten
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file, encoding)
            ' The whole file is read before parsing, so an encoding error or I/O error appears
            ' here, before any XML is examined.
            Dim Xml As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return CodeXMeldNachrichten.Deserialize(Xml)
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
    
    ''' <summary>
    ''' The class keeps the same save, load and parse shape as its siblings, and differs only in its
    ''' XML type name and in the type its serializer is built for.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.XMeld.Datenuebermittlungsanlaesse", [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class CodeXMeldDatenuebermittlungsanlaesse
        Inherits Code
        
        Private Shared sSerializer As XmlSerializer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    ' The GetType argument must name this class. If it named a sibling class, the
                    ' later CType casts in this class would fail at run time.
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeXMeldDatenuebermittlungsanlaesse))
                End If
                Return sSerializer
            End Get
        End Property
        
        Overridable Overloads Function Serialize(ByVal encoding As Encoding) As String
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try 
            stream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            settings.Encoding = encoding
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            Serializer.Serialize(writer,Me)
            ' Rewinding to position zero lets the reader that follows see everything the
            ' serializer wrote.
            stream.Seek(0,SeekOrigin.Begin)
            reader = New StreamReader(stream,encoding)
            Return reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
        Overridable Overloads Function Serialize() As String
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function
    
        Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeXMeldDatenuebermittlungsanlaesse, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeXMeldDatenuebermittlungsanlaesse.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    
        ''' <summary>
        ''' A convenience form for callers that need only the success flag and the object. On
        ''' failure obj is Nothing.
        ''' </summary>
        Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeXMeldDatenuebermittlungsanlaesse) As Boolean
        Dim exception As Exception = Nothing
        Return CodeXMeldDatenuebermittlungsanlaesse.Deserialize(input, obj, exception)
    End Function
    
        Overloads Shared Function Deserialize(ByVal input As String) As CodeXMeldDatenuebermittlungsanlaesse
        Dim reader As StringReader = Nothing
        Try 
            reader = New StringReader(input)
            Return CType(Serializer.Deserialize(XmlReader.Create(reader)),CodeXMeldDatenuebermittlungsanlaesse)
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
        End Try
    End Function
    
        Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeXMeldDatenuebermittlungsanlaesse
        ' The caller must position the stream at the start of the XML before calling, because
        ' reading begins at the current position.
        Return CType(Serializer.Deserialize(s),CodeXMeldDatenuebermittlungsanlaesse)
    End Function
    
        Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName, encoding)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function
    
        ''' <summary>
        ''' Because SaveToFile(String, Encoding) is Overridable and every save overload routes
        ''' through Me, a derived class that overrides it changes the behaviour of all of them.
        ''' </summary>
        Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function
    
        Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub
    
        Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As Encoding)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim Xml As String = Me.Serialize(encoding)
            ' The StreamWriter encodes the text with the same encoding that Serialize used, which
            ' keeps the declared encoding and the file bytes in agreement.
            sw = New StreamWriter(fileName, false, encoding)
            sw.WriteLine(Xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef obj As CodeXMeldDatenuebermittlungsanlaesse, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeXMeldDatenuebermittlungsanlaesse.LoadFromFile(fileName, encoding)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    
        ''' <summary>
        ''' UTF-8 is used when no encoding is given. A file with a byte order mark is still decoded
        ''' according to that mark.
        ''' </summary>
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeXMeldDatenuebermittlungsanlaesse, ByRef exception As Exception) As Boolean
        Return CodeXMeldDatenuebermittlungsanlaesse.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeXMeldDatenuebermittlungsanlaesse) As Boolean
        Dim exception As Exception = Nothing
        Return CodeXMeldDatenuebermittlungsanlaesse.LoadFromFile(fileName, obj, exception)
    End Function
    
        Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeXMeldDatenuebermittlungsanlaesse
        Return CodeXMeldDatenuebermittlungsanlaesse.LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding) As CodeXMeldDatenuebermittlungsanlaesse
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file, encoding)
            ' After this line the file content is held as one String, and parsing never touches
            ' the file again.
            Dim Xml As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return CodeXMeldDatenuebermittlungsanlaesse.Deserialize(Xml)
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
    
    ''' <summary>
    ''' Each instance can be written to a String or a file and read back into a new instance through
    ''' the shared members. The load members are Shared and create a new object rather than filling
    ''' an existing one.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Wohnungsstatus", [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class CodeWohnungsstatus
        Inherits Code
        
        ''' <summary>
        ''' The field starts as Nothing and is set once by the Serializer property. Every Serialize
        ''' and Deserialize member in this class reads it only through that property.
        ''' </summary>
        Private Shared sSerializer As XmlSerializer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeWohnungsstatus))
                End If
                Return sSerializer
            End Get
        End Property
        
        Overridable Overloads Function Serialize(ByVal encoding As Encoding) As String
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try 
            stream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            ' The caller's encoding is copied into the writer settings. The other settings keep
            ' their defaults, so the output starts with an XML declaration and is not indented.
            settings.Encoding = encoding
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            Serializer.Serialize(writer,Me)
            stream.Seek(0,SeekOrigin.Begin)
            reader = New StreamReader(stream,encoding)
            Return reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
        Overridable Overloads Function Serialize() As String
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function
    
        ''' <summary>
        ''' The Try block reports any failure in Deserialize(String), including a cast or parse
        ''' error, as False. The ByRef exception gives the caller the original cause.
        ''' </summary>
        Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeWohnungsstatus, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeWohnungsstatus.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    
        Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeWohnungsstatus) As Boolean
        Dim exception As Exception = Nothing
        Return CodeWohnungsstatus.Deserialize(input, obj, exception)
    End Function
    
        Overloads Shared Function Deserialize(ByVal input As String) As CodeWohnungsstatus
        Dim reader As StringReader = Nothing
        Try 
            reader = New StringReader(input)
            ' XmlReader.Create wraps the StringReader. Only the StringReader is disposed in
            ' Finally, and the XmlReader goes out of scope when the method returns.
            Return CType(Serializer.Deserialize(XmlReader.Create(reader)),CodeWohnungsstatus)
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
        End Try
    End Function
    
        Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeWohnungsstatus
        Return CType(Serializer.Deserialize(s),CodeWohnungsstatus)
    End Function
    
        Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName, encoding)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function
    
        ''' <summary>
        ''' UTF-8 is the default here, and the Boolean result comes from the three-argument
        ''' overload.
        ''' </summary>
        Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function
    
        Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub
    
        Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As Encoding)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim Xml As String = Me.Serialize(encoding)
            sw = New StreamWriter(fileName, false, encoding)
            ' The serialized XML is written in one call, followed by a line terminator.
            sw.WriteLine(Xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
        ''' <summary>
        ''' The exception is set only when loading throws. A True result means obj holds a newly
        ''' parsed instance.
        ''' </summary>
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef obj As CodeWohnungsstatus, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeWohnungsstatus.LoadFromFile(fileName, encoding)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeWohnungsstatus, ByRef exception As Exception) As Boolean
        Return CodeWohnungsstatus.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeWohnungsstatus) As Boolean
        Dim exception As Exception = Nothing
        Return CodeWohnungsstatus.LoadFromFile(fileName, obj, exception)
    End Function
    
        Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeWohnungsstatus
        Return CodeWohnungsstatus.LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding) As CodeWohnungsstatus
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' Opening the file is the first step that can fail on a bad path. The finally block
            ' then disposes whichever objects were created.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file, encoding)
            Dim Xml As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return CodeWohnungsstatus.Deserialize(Xml)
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
    
    ''' <summary>
    ''' Its members for moving between XML and instances follow the same pattern as every other
    ''' class in this namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Wohnungsart", [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class CodeWohnungsart
        Inherits Code
        
        ''' <summary>
        ''' Because the field is Shared, every instance of this class and every Shared load method
        ''' use the same serializer object after its first creation.
        ''' </summary>
        Private Shared sSerializer As XmlSerializer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeWohnungsart))
                End If
                Return sSerializer
            End Get
        End Property
        
        Overridable Overloads Function Serialize(ByVal encoding As Encoding) As String
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try 
            stream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            settings.Encoding = encoding
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            Serializer.Serialize(writer,Me)
            stream.Seek(0,SeekOrigin.Begin)
            ' Decoding with the same encoding that produced the bytes turns the in-memory XML back
            ' into exactly the text the writer emitted.
            reader = New StreamReader(stream,encoding)
            Return reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
        Overridable Overloads Function Serialize() As String
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function
    
        Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeWohnungsart, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeWohnungsart.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    
        ''' <summary>
        ''' The exception detail is dropped here. Callers that need the cause should use the
        ''' three-argument overload.
        ''' </summary>
        Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeWohnungsart) As Boolean
        Dim exception As Exception = Nothing
        Return CodeWohnungsart.Deserialize(input, obj, exception)
    End Function
    
        Overloads Shared Function Deserialize(ByVal input As String) As CodeWohnungsart
        Dim reader As StringReader = Nothing
        Try 
            reader = New StringReader(input)
            Return CType(Serializer.Deserialize(XmlReader.Create(reader)),CodeWohnungsart)
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
        End Try
    End Function
    
        Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeWohnungsart
        ' Unlike the String overload, this one creates no reader, so it returns as soon as the
        ' serializer has read the stream.
        Return CType(Serializer.Deserialize(s),CodeWohnungsart)
    End Function
    
        Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName, encoding)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function
    
        Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function
    
        Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub
    
        ''' <summary>
        ''' The XML is built completely in memory before the file is opened, so a failure during
        ''' serialization never creates a partly written file.
        ''' </summary>
        Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As Encoding)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim Xml As String = Me.Serialize(encoding)
            sw = New StreamWriter(fileName, false, encoding)
            sw.WriteLine(Xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef obj As CodeWohnungsart, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeWohnungsart.LoadFromFile(fileName, encoding)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeWohnungsart, ByRef exception As Exception) As Boolean
        Return CodeWohnungsart.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeWohnungsart) As Boolean
        Dim exception As Exception = Nothing
        Return CodeWohnungsart.LoadFromFile(fileName, obj, exception)
    End Function
    
        Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeWohnungsart
        Return CodeWohnungsart.LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    
        ''' <summary>
        ''' A missing file, an unreadable encoding or malformed XML all propagate as exceptions. The
        ''' Boolean overloads above turn them into a False result.
        ''' </summary>
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding) As CodeWohnungsart
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file, encoding)
            Dim Xml As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' Parsing reuses the String overload, so XML loaded from a file and XML passed as text
            ' follow the same parsing rules and produce the same errors.
            Return CodeWohnungsart.Deserialize(Xml)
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
