Imports System.Xml.Serialization

''' <summary>
''' Anonymous XML type for one other cost item with a description and a euro amount. The amount is
''' always written; the description is written only when it has text.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungSonstigeKosten
    
    Private mbezeichnung As String
    
    ''' <summary>
    ''' This is not nullable: an item with no amount set still carries 0 and is written as
    ''' &lt;betragInEuro&gt;0&lt;/betragInEuro&gt;.
    ''' </summary>
    Private mbetragInEuro As Decimal
    
    Public Property bezeichnung As String
        Get
            Return Me.mbezeichnung
        End Get
        Set
            Me.mbezeichnung = value
        End Set
    End Property
    
    ''' <summary>
    ''' Auxiliary-Field für <see cref="betragInEuro"/>.
    ''' </summary>
    Private _shouldSerializebetragInEuro As Boolean
    
    Public Property betragInEuro As Decimal
        Get
            Return Me.mbetragInEuro
        End Get
        Set
            Me.mbetragInEuro = value
            Me._shouldSerializebetragInEuro = true
        End Set
    End Property
    
    ''' <summary>
    ''' Backing-Field für <see cref="SerializerXml"/>.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    ''' <summary>
    ''' XmlSerializer für diese Klasse.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            ' The serializer is constructed lazily once and kept for the lifetime of the type.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungSonstigeKosten))
            End If
            
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Determines whether <see cref="betragInEuro"/> should be serialized.
    ''' </summary>
    Public Overridable Function ShouldSerializebetragInEuro() As Boolean
        ' This always returns True, because a boxed Decimal is never equal to Nothing.
        Return Not [Object].Equals(Me.mbetragInEuro, Nothing)
    End Function
    
    ''' <summary>
    ''' Determines whether <see cref="bezeichnung"/> should be serialized.
    ''' </summary>
    Public Overridable Function ShouldSerializebezeichnung() As Boolean
        ' An empty description is not written, and on reading back the property is Nothing rather
        ' than "".
        Return Not String.IsNullOrEmpty(bezeichnung)
    End Function
    
    ''' <summary>
    ''' Serializes current TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungSonstigeKosten object into an XML encoded string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim reader As System.IO.StreamReader = Nothing
        Dim stream As System.IO.MemoryStream = Nothing
        Try
            stream = New System.IO.MemoryStream()
            Dim settings As New System.Xml.XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(stream, settings)
            SerializerXml.Serialize(writer, Me)
            ' The rewind is needed because ReadToEnd starts at the current position, which the
            ' writer left at the end.
            stream.Seek(0, System.IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(stream)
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
    ''' Deserializes workflow markup into an TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungSonstigeKosten object
    ''' </summary>
    ''' <param name="input"> string workflow markup to deserialize </param>
    ''' <param name="obj"> Output TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungSonstigeKosten object </param>
    ''' <param name="exception"> output Exception value if deserialize failed </param>
    ''' <returns> true if this XmlSerializer can deserialize the object; otherwise, false </returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungSonstigeKosten, ByRef exception As System.Exception) As Boolean
        ' The outputs are cleared up front so their values are defined on both the True and the
        ' False path.
        exception = Nothing
        obj = Nothing
        Try
            ' Any exception, from a Nothing input up to a type mismatch, ends as False with the
            ' exception returned.
            obj = TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungSonstigeKosten.Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' This is a convenience overload; the failure reason is dropped.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungSonstigeKosten) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungSonstigeKosten
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)),TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungSonstigeKosten)
        Finally
            If (stringReader IsNot Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungSonstigeKosten
        ' This reads from where the stream is now and leaves it open for the caller to dispose.
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungSonstigeKosten)
    End Function
    
    ''' <summary>
    ''' Serializes current TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungSonstigeKosten object into file
    ''' </summary>
    ''' <param name="fileName"> name of the file to save to. </param>
    ''' <param name="exception"> output Exception value if failed </param>
    ''' <returns> true if can serialize and save into file; otherwise, false </returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' Failures are reported through the return value and the exception argument instead of
        ' being thrown.
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes current TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungSonstigeKosten object into file
    ''' </summary>
    ''' <param name="fileName"> name of the file to save to. </param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            ' Building the string first means a serialization failure never truncates an existing
            ' file.
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' The file is replaced if it exists, and its text is written as UTF-8.
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (streamWriter IsNot Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Deserializes workflow markup into an TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungSonstigeKosten object
    ''' </summary>
    ''' <param name="fileName"> string workflow markup to deserialize </param>
    ''' <param name="obj"> Output TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungSonstigeKosten object </param>
    ''' <param name="exception"> output Exception value if deserialize failed </param>
    ''' <returns> true if this XmlSerializer can deserialize the object; otherwise, false </returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungSonstigeKosten, ByRef exception As System.Exception) As Boolean
        ' obj is Nothing whenever this returns False.
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungSonstigeKosten) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungSonstigeKosten
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' This throws when the file is absent, because FileMode.Open never creates a file.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' Parsing happens after the file handle is closed, so parse errors cannot hold the
            ' file open.
            Return Deserialize(xmlString)
        Finally
            If (file IsNot Nothing) Then
                file.Dispose
            End If
            If (sr IsNot Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class
