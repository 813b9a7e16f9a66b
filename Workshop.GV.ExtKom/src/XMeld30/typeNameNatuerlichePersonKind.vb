' Gives the person-name data inherited from typeNameNatuerlichePerson its own XML type name and
' its own lazily built XmlSerializer, adding no fields of its own. All conversions for this type
' go through that serializer: saving turns the object into a string before writing the file, and
' loading reads the file into a string before parsing. Boolean overloads catch failures and return
' them by reference.
Imports System.Xml.Serialization

Namespace XMeld30
''' <summary>
''' Because the methods use Overloads Overridable rather than Overrides, any base member with the
''' same name and parameters is hidden by signature. A reference typed as the base class therefore
''' still calls the base version.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.osci.de/xmeld30", TypeName:="type.NameNatuerlichePerson.Kind")>  _
Public Class typeNameNatuerlichePersonKind
    Inherits typeNameNatuerlichePerson
    
    ''' <summary>
    ''' Cache for this subclass's serializer, shared across its instances and kept apart from
    ''' anything the base class holds.
    ''' </summary>
    Private Shared sSerializer As XmlSerializer 
    
    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            ' The serializer is built on the first request through XmlSerializerFactory, and later
            ' requests get the same object.
            If (sSerializer Is Nothing) Then
                sSerializer = new XmlSerializerFactory().CreateSerializer(GetType(typeNameNatuerlichePersonKind))
            End If
            Return sSerializer
        End Get
    End Property

    ''' <summary>
    ''' One encoding is used both for the declaration written by the XmlWriter and for decoding the
    ''' bytes back, so they cannot disagree.
    ''' </summary>
    Public Overloads Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
        Dim reader As System.IO.StreamReader = Nothing
        Dim stream As System.IO.MemoryStream = Nothing
        Try 
            stream = New System.IO.MemoryStream()
            Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            settings.Encoding = encoding
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(stream, settings)
            Serializer.Serialize(writer, Me)
            ' Without rewinding, the reader would start at the end of the written data and return
            ' an empty string.
            stream.Seek(0, System.IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(stream, encoding)
            Return reader.ReadToEnd()
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose()
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose()
            End If
        End Try
    End Function

    Public Overloads Overridable Function Serialize() As String
        Return Serialize(System.Text.Encoding.UTF8) 
    End Function

    ''' <summary>
    ''' The out values are reset first, so when False is returned obj is Nothing and exception names
    ''' the cause.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNameNatuerlichePersonKind, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
        End Try
        Return False
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNameNatuerlichePersonKind) As Boolean
        ' Nothing goes in as the ByRef exception, so only the Boolean result survives.
        Return Deserialize(input, obj, Nothing) 
    End Function
    
    ''' <summary>
    ''' Parsing errors and a root element not matching this type surface from XmlSerializer as
    ''' InvalidOperationException. This overload lets them propagate.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As typeNameNatuerlichePersonKind
        Dim reader As System.IO.StringReader = Nothing
        Try
            reader = New System.IO.StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(reader)),typeNameNatuerlichePersonKind) 
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The stream is read from where it currently stands and is not closed, so disposing it stays
    ''' the caller's job.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeNameNatuerlichePersonKind
        Return CType(Serializer.Deserialize(s),typeNameNatuerlichePersonKind) 
    End Function

    ''' <summary>
    ''' Wraps the throwing save: any exception ends up in exception and the function returns False.
    ''' </summary>
    Public Overloads Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName, encoding)
            Return True
        Catch e As Exception
            exception = e
        End Try
        Return False
    End Function
        
    Public Overloads Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function
    
    Public Overloads Overridable Sub SaveToFile(ByVal fileName As String)
        SaveToFile(fileName, System.Text.Encoding.UTF8) 
    End Sub
    
    ''' <summary>
    ''' Serialization happens before the file is touched, so an error there keeps an old file
    ''' intact. With append set to False, a successful write fully replaces it, ending with the line
    ''' break added by WriteLine.
    ''' </summary>
    Public Overloads Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize(encoding)
            streamWriter = New System.IO.StreamWriter(fileName, false, encoding)
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeNameNatuerlichePersonKind, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName, encoding)
            Return True
        Catch ex As Exception
            exception = ex
        End Try
        Return False
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNameNatuerlichePersonKind, ByRef exception As System.Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNameNatuerlichePersonKind) As Boolean
        Return LoadFromFile(fileName, obj, Nothing) 
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeNameNatuerlichePersonKind
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8) 
    End Function
    
    ''' <summary>
    ''' Opening requires an existing file. A byte order mark seen by the StreamReader wins over the
    ''' encoding argument.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeNameNatuerlichePersonKind
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file, encoding)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            ' Releasing the file before Deserialize keeps it unlocked during parsing. The Finally
            ' disposals only act when reading failed.
            file.Close()
            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
    
End Class
End Namespace
