' Converts this code-list type to and from XML text, streams and files through one XmlSerializer
' built on first use and kept for the life of the process. Every output path goes through
' Serialize(Encoding), and every file path goes through Serialize(String) by way of
' LoadFromFile(String, Encoding). The Boolean overloads never throw. Each one clears its ByRef
' outputs, calls the throwing overload and hands back any exception it catches. Overloads without
' an encoding use UTF-8.
Option Strict On
Option Explicit On

    ''' <summary>
    ''' Same shape as CodeXMeldITAenderungsart, mapped to the schema type "Code.Wohnungsart" in the
    ''' xmeld33 namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Wohnungsart", [Namespace]:="http://www.osci.de/xmeld33")>  _
    Public Class CodeWohnungsart
        Inherits Code
        
        ''' <summary>
        ''' Shared by every instance and every Deserialize call, so the serializer is built once per
        ''' class and not once per object.
        ''' </summary>
        Private Shared sSerializer As XmlSerializer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    ' Must name this class; the result of Deserialize is cast to CodeWohnungsart.
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeWohnungsart))
                End If
                Return sSerializer
            End Get
        End Property
        
        ''' <summary>
        ''' The XML is written as bytes in encoding and then decoded with that same encoding, so the
        ''' declaration in the returned string names encoding. A byte order mark from encodings such
        ''' as Encoding.UTF8 is dropped by StreamReader.
        ''' </summary>
        Overridable Overloads Function Serialize(ByVal encoding As Encoding) As String
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try 
            stream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            settings.Encoding = encoding
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            Serializer.Serialize(writer,Me)
            ' Rewind is required, or ReadToEnd returns an empty string.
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
        ''' UTF-8 is the default encoding.
        ''' </summary>
        Overridable Overloads Function Serialize() As String
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function
    
        ''' <summary>
        ''' Failures come back as False with obj set to Nothing, never as a thrown exception.
        ''' </summary>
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
        ''' Same as the overload above, but the cause of a failure is discarded.
        ''' </summary>
        Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeWohnungsart) As Boolean
        Dim exception As Exception = Nothing
        Return CodeWohnungsart.Deserialize(input, obj, exception)
    End Function
    
        ''' <summary>
        ''' Throws on malformed XML or on a root element that does not match this type. The encoding
        ''' in the declaration is ignored, because the text is already characters. Nothing as input
        ''' makes StringReader throw ArgumentNullException.
        ''' </summary>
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
    
        ''' <summary>
        ''' Reads from the current position of s and leaves s open, so the caller still owns it. The
        ''' encoding comes from the byte order mark or from the XML declaration.
        ''' </summary>
        Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeWohnungsart
        Return CType(Serializer.Deserialize(s),CodeWohnungsart)
    End Function
    
        ''' <summary>
        ''' Clears exception first, so a value passed in by the caller never survives a successful
        ''' save.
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
        ''' Defaults to UTF-8 and reports failure through exception instead of throwing.
        ''' </summary>
        Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function
    
        Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub
    
        ''' <summary>
        ''' Passing False for append overwrites an existing file. WriteLine adds a line break after
        ''' the XML. The file starts with a byte order mark when encoding emits one.
        ''' </summary>
        Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As Encoding)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim Xml As String = Me.Serialize(encoding)
            ' Serialization already ran, so a serialization error cannot truncate an existing
            ' file.
            sw = New StreamWriter(fileName, false, encoding)
            sw.WriteLine(Xml)
            ' Dispose in Finally only matters when WriteLine throws. After Close it has nothing
            ' left to do.
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
        ''' <summary>
        ''' On failure obj is Nothing and exception holds the cause. For example, a missing file
        ''' gives FileNotFoundException, because FileMode.Open never creates a file.
        ''' </summary>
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
    
        ''' <summary>
        ''' Same as the overload above, but the cause of a failure is discarded.
        ''' </summary>
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeWohnungsart) As Boolean
        Dim exception As Exception = Nothing
        Return CodeWohnungsart.LoadFromFile(fileName, obj, exception)
    End Function
    
        Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeWohnungsart
        Return CodeWohnungsart.LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    
        ''' <summary>
        ''' A byte order mark in the file overrides the given encoding. The XML declaration is not
        ''' used to decode the file.
        ''' </summary>
        Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding) As CodeWohnungsart
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file, encoding)
            Dim Xml As String = sr.ReadToEnd
            ' Closing before parsing releases the file handle while Deserialize runs. The Dispose
            ' calls in Finally only matter when opening or reading throws.
            sr.Close
            file.Close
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
