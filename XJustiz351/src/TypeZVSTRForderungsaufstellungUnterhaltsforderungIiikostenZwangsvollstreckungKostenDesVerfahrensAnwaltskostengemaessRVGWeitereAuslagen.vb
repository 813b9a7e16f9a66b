Imports System.Xml.Serialization

''' <summary>
''' Anonymous XML type holding a description and an amount for one further expense. bezeichnung is
''' written only when it has text; betrag is always written.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen
    
    ''' <summary>
    ''' This field is omitted from the XML when Nothing or empty, so an empty string reads back as
    ''' Nothing.
    ''' </summary>
    Private mbezeichnung As String
    
    ''' <summary>
    ''' The amount is written even when never assigned, as 0 from the Decimal default.
    ''' </summary>
    Private mbetrag As Decimal
    
    '''<remarks/>
    Public Property bezeichnung As String
        Get
            Return Me.mbezeichnung
        End Get
        Set
            Me.mbezeichnung = value
        End Set
    End Property
    
    ''' <summary>
    ''' Auxiliary-Field für <see cref="betrag"/>.
    ''' </summary>
    Private _shouldSerializebetrag As Boolean
    
    '''<remarks/>
    Public Property betrag As Decimal
        Get
            Return Me.mbetrag
        End Get
        Set
            Me.mbetrag = value
            Me._shouldSerializebetrag = true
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
            ' The serializer is created once on first access and then shared by all instances of
            ' this type.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen))
            End If
            
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Determines whether <see cref="betrag"/> should be serialized.
    ''' </summary>
    Public Overridable Function ShouldSerializebetrag() As Boolean
        ' Comparing a boxed Decimal with Nothing is never equal, so this is always True and
        ' <betrag> is always present.
        Return Not [Object].Equals(Me.mbetrag, Nothing)
    End Function
    
    ''' <summary>
    ''' Determines whether <see cref="bezeichnung"/> should be serialized.
    ''' </summary>
    Public Overridable Function ShouldSerializebezeichnung() As Boolean
        ' Nothing and the empty string are both skipped. A value of only spaces is still written.
        Return Not String.IsNullOrEmpty(bezeichnung)
    End Function
    
    ''' <summary>
    ''' Serializes current TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen object into an XML encoded string.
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
            ' The writer leaves the position at the end of the stream, and ReadToEnd reads from
            ' the current position.
            stream.Seek(0, System.IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(stream)
            Return reader.ReadToEnd
        Finally
            ' The reader's Dispose closes the MemoryStream as well, so the later stream Dispose
            ' has no further effect.
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Deserializes workflow markup into an TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen object
    ''' </summary>
    ''' <param name="input"> string workflow markup to deserialize </param>
    ''' <param name="obj"> Output TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen object </param>
    ''' <param name="exception"> output Exception value if deserialize failed </param>
    ''' <returns> true if this XmlSerializer can deserialize the object; otherwise, false </returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen, ByRef exception As System.Exception) As Boolean
        ' obj is reset before parsing, so a caller never sees a partly filled object after a False
        ' result.
        exception = Nothing
        obj = Nothing
        Try
            ' Null input, malformed XML and a wrong root element are all turned into a False
            ' result here.
            obj = TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen.Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' The exception is collected but not returned; use the three-argument overload to learn why
    ''' parsing failed.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = New System.IO.StringReader(input)
            ' XmlSerializer reports content errors as InvalidOperationException.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)),TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen)
        Finally
            If (stringReader IsNot Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen
        ' The stream is neither rewound nor closed. The caller positions it at the XML and
        ' disposes it.
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen)
    End Function
    
    ''' <summary>
    ''' Serializes current TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen object into file
    ''' </summary>
    ''' <param name="fileName"> name of the file to save to. </param>
    ''' <param name="exception"> output Exception value if failed </param>
    ''' <returns> true if can serialize and save into file; otherwise, false </returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' The exception is handed back instead of thrown; on False the target file may be missing,
        ' empty or unchanged.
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
    ''' Serializes current TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen object into file
    ''' </summary>
    ''' <param name="fileName"> name of the file to save to. </param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            ' Serialization runs before the file is touched, so only a write error can leave a
            ' truncated file.
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' An existing file is overwritten, and the encoding is UTF-8. A missing directory
            ' raises DirectoryNotFoundException.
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
    ''' Deserializes workflow markup into an TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen object
    ''' </summary>
    ''' <param name="fileName"> string workflow markup to deserialize </param>
    ''' <param name="obj"> Output TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen object </param>
    ''' <param name="exception"> output Exception value if deserialize failed </param>
    ''' <returns> true if this XmlSerializer can deserialize the object; otherwise, false </returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen, ByRef exception As System.Exception) As Boolean
        ' On any failure, including a missing file, this returns False and obj stays Nothing.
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' The file is opened read-only; FileMode.Open requires it to exist.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' The text is parsed only after both readers are closed. The Dispose calls below then
            ' find them already closed.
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
