' Holds a post-office-box address of three strings and converts it to and from XML text or files
' through one XmlSerializer, shared by the class and built lazily. Saving serializes to a string
' first and then writes that string out. Loading reads the file into a string and parses it with
' Deserialize(String). Each throwing operation has a Boolean twin that catches the exception and
' returns it by reference.
Imports System.Xml.Serialization

Namespace XMeld30
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.osci.de/xinneres/postanschrift/4", TypeName:="PostalischeInlandsanschrift.Postfachanschrift")>  _
Public Class PostalischeInlandsanschriftPostfachanschrift
    Inherits Object
    
    ''' <summary>
    ''' All three fields start as Nothing, because the class has only the implicit parameterless
    ''' constructor that XmlSerializer needs. Any field still Nothing is left out of the written
    ''' XML.
    ''' </summary>
    Private mpostfach As String
    
    Private mwohnort As String
    
    Private mpostleitzahl As String
    
    ''' <summary>
    ''' Holds the single serializer for this class. It is created by the Serializer property on
    ''' first use and then reused by every instance.
    ''' </summary>
    Private Shared sSerializer As XmlSerializer 
    

    ''' <summary>
    ''' Unqualified form writes this child element, and the two others, without a namespace, even
    ''' though the type itself is placed in a namespace.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property postfach() As String
        Get
            Return Me.mpostfach
        End Get
        Set
            Me.mpostfach = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property wohnort() As String
        Get
            Return Me.mwohnort
        End Get
        Set
            Me.mwohnort = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property postleitzahl() As String
        Get
            Return Me.mpostleitzahl
        End Get
        Set
            Me.mpostleitzahl = value
        End Set
    End Property
    
    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            ' The first access pays for building the serializer through XmlSerializerFactory;
            ' later accesses return the cached one.
            If (sSerializer Is Nothing) Then
                sSerializer = new XmlSerializerFactory().CreateSerializer(GetType(PostalischeInlandsanschriftPostfachanschrift))
            End If
            Return sSerializer
        End Get
    End Property

    ''' <summary>
    ''' The XML goes into a MemoryStream with the requested encoding declared, then is decoded back
    ''' with the same encoding, so the returned text and its declaration match.
    ''' </summary>
    Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
        Dim reader As System.IO.StreamReader = Nothing
        Dim stream As System.IO.MemoryStream = Nothing
        Try 
            stream = New System.IO.MemoryStream()
            Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            settings.Encoding = encoding
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(stream, settings)
            Serializer.Serialize(writer, Me)
            ' Rewinding is required because the writer leaves the position at the end; otherwise
            ' nothing would be read back.
            stream.Seek(0, System.IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(stream, encoding)
            Return reader.ReadToEnd()
        Finally
            ' Disposing the reader closes the underlying stream too, so the following stream
            ' Dispose only matters if the reader was never created.
            If (Not (reader) Is Nothing) Then
                reader.Dispose()
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose()
            End If
        End Try
    End Function

    Public Overridable Function Serialize() As String
        Return Serialize(System.Text.Encoding.UTF8) 
    End Function

    ''' <summary>
    ''' obj and exception are reset before the attempt, so after a False result obj is Nothing and
    ''' exception holds the cause.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As PostalischeInlandsanschriftPostfachanschrift, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As PostalischeInlandsanschriftPostfachanschrift) As Boolean
        ' Passing Nothing for the ByRef exception discards the failure cause, leaving only the
        ' Boolean.
        Return Deserialize(input, obj, Nothing) 
    End Function
    
    ''' <summary>
    ''' This overload throws on bad input: XmlSerializer reports malformed XML or an unexpected root
    ''' element as InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As PostalischeInlandsanschriftPostfachanschrift
        Dim reader As System.IO.StringReader = Nothing
        Try
            reader = New System.IO.StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(reader)),PostalischeInlandsanschriftPostfachanschrift) 
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The stream is read from its current position and not closed here, so the caller keeps
    ''' ownership of it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As PostalischeInlandsanschriftPostfachanschrift
        Return CType(Serializer.Deserialize(s),PostalischeInlandsanschriftPostfachanschrift) 
    End Function

    ''' <summary>
    ''' Any exception from serializing or file access is returned through exception instead of
    ''' propagating.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName, encoding)
            Return True
        Catch e As Exception
            exception = e
        End Try
        Return False
    End Function
        
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        SaveToFile(fileName, System.Text.Encoding.UTF8) 
    End Sub
    
    ''' <summary>
    ''' The object is fully serialized before the file is opened, so a serialization error does not
    ''' truncate an existing file. With append set to False, a successful run replaces the whole
    ''' file content.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize(encoding)
            streamWriter = New System.IO.StreamWriter(fileName, false, encoding)
            ' The trailing line break from WriteLine is the only difference between the file
            ' content and the string returned by Serialize.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Delegates to the throwing overload and turns any failure into False, with obj set to
    ''' Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As PostalischeInlandsanschriftPostfachanschrift, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PostalischeInlandsanschriftPostfachanschrift, ByRef exception As System.Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PostalischeInlandsanschriftPostfachanschrift) As Boolean
        Return LoadFromFile(fileName, obj, Nothing) 
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As PostalischeInlandsanschriftPostfachanschrift
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8) 
    End Function
    
    ''' <summary>
    ''' The file must already exist, because FileMode.Open raises FileNotFoundException otherwise. A
    ''' byte order mark found by the StreamReader overrides the encoding passed in.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As PostalischeInlandsanschriftPostfachanschrift
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file, encoding)
            Dim xmlString As String = sr.ReadToEnd()
            ' Both handles are closed before parsing, so the file is not held open during
            ' Deserialize. The Finally block covers the case where reading throws.
            sr.Close()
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
