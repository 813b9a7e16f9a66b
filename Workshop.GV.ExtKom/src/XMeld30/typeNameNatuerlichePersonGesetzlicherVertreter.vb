' Adds no data of its own to typeNameNatuerlichePerson. It gives that data a separate XML type
' name and its own lazily built serializer, which every string, stream and file conversion for
' this type passes through. Save overloads serialize to a string and write it to a file, load
' overloads read a file into a string and parse it, and the Boolean overloads wrap the throwing
' ones.
Imports System.Xml.Serialization

Namespace XMeld30
''' <summary>
''' These methods are declared Overloads Overridable, not Overrides. Any same-named member of
''' typeNameNatuerlichePerson with the same parameters is therefore hidden, not overridden, so a
''' call through a base-typed reference does not reach these versions.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.osci.de/xmeld30", TypeName:="type.NameNatuerlichePerson.GesetzlicherVertreter")>  _
Public Class typeNameNatuerlichePersonGesetzlicherVertreter
    Inherits typeNameNatuerlichePerson
    
    ''' <summary>
    ''' This serializer belongs to this subclass only and is separate from any serializer kept by
    ''' the base class. Every instance of this subclass shares it.
    ''' </summary>
    Private Shared sSerializer As XmlSerializer 
    
    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            ' The serializer is created through XmlSerializerFactory the first time it is needed
            ' and reused afterwards, which avoids rebuilding the costly serializer on each call.
            If (sSerializer Is Nothing) Then
                sSerializer = new XmlSerializerFactory().CreateSerializer(GetType(typeNameNatuerlichePersonGesetzlicherVertreter))
            End If
            Return sSerializer
        End Get
    End Property

    ''' <summary>
    ''' The encoding is declared in the written XML and used again to decode the in-memory bytes, so
    ''' the returned text matches its own declaration.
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
            ' The stream position is at the end after writing, so it must return to the start
            ' before ReadToEnd.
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
    ''' obj is cleared first, so a False result always leaves obj as Nothing and the exception set
    ''' to the cause.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNameNatuerlichePersonGesetzlicherVertreter, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNameNatuerlichePersonGesetzlicherVertreter) As Boolean
        ' The failure cause is thrown away by passing Nothing for exception; only True or False
        ' reaches the caller.
        Return Deserialize(input, obj, Nothing) 
    End Function
    
    ''' <summary>
    ''' XmlSerializer throws InvalidOperationException for malformed text or a root element that
    ''' does not fit this subclass. The result is cast to this type.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As typeNameNatuerlichePersonGesetzlicherVertreter
        Dim reader As System.IO.StringReader = Nothing
        Try
            reader = New System.IO.StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(reader)),typeNameNatuerlichePersonGesetzlicherVertreter) 
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The caller owns the stream: reading starts at its current position and it remains open after
    ''' the call.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeNameNatuerlichePersonGesetzlicherVertreter
        Return CType(Serializer.Deserialize(s),typeNameNatuerlichePersonGesetzlicherVertreter) 
    End Function

    ''' <summary>
    ''' Catches every exception from the save path and reports it by reference, returning False
    ''' instead of throwing.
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
    ''' Serialize runs before the file is opened, so a failure there leaves an existing file as it
    ''' was. Once opened with append set to False, the old content is replaced.
    ''' </summary>
    Public Overloads Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize(encoding)
            streamWriter = New System.IO.StreamWriter(fileName, false, encoding)
            streamWriter.WriteLine(xmlString)
            ' Close flushes and releases the file; the Dispose in Finally only has work to do when
            ' WriteLine threw.
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeNameNatuerlichePersonGesetzlicherVertreter, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNameNatuerlichePersonGesetzlicherVertreter, ByRef exception As System.Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNameNatuerlichePersonGesetzlicherVertreter) As Boolean
        Return LoadFromFile(fileName, obj, Nothing) 
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeNameNatuerlichePersonGesetzlicherVertreter
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8) 
    End Function
    
    ''' <summary>
    ''' FileMode.Open fails with FileNotFoundException for a missing file. The text is decoded with
    ''' the given encoding, unless a byte order mark detected by the StreamReader selects another.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeNameNatuerlichePersonGesetzlicherVertreter
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file, encoding)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            ' The file is closed before parsing, so it is released even while Deserialize runs.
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
