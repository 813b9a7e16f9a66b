Imports System.Xml.Serialization

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG
    
    ''' <summary>
    ''' The XML element for this field is named anwaltskosten.gegenstandswert, fixed by the
    ''' attribute on the property. The other properties have no such attribute, so renaming any of
    ''' them changes its XML element name.
    ''' </summary>
    Private manwaltskostengegenstandswert As Decimal
    
    Private mverfahrensgebuehr As Decimal
    
    Private mauslagenpauschale As Decimal
    
    ''' <summary>
    ''' This nested element is omitted from the XML while the reference is Nothing. After reading,
    ''' it stays Nothing if the element was absent.
    ''' </summary>
    Private mweitereAuslagen As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen
    
    Private mumsatzsteuer As Decimal
    
    ''' <summary>
    ''' This value is held exactly as assigned. Nothing in this class adds the fee, flat-rate,
    ''' expense or tax fields into it, so callers must keep it consistent themselves.
    ''' </summary>
    Private mzwischensummeRechtsanwaltskostenInEuro As Decimal
    
    ''' <summary>
    ''' Auxiliary-Field für <see cref="anwaltskostengegenstandswert"/>.
    ''' </summary>
    Private _shouldSerializeanwaltskostengegenstandswert As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("anwaltskosten.gegenstandswert")>  _
    Public Property anwaltskostengegenstandswert As Decimal
        Get
            Return Me.manwaltskostengegenstandswert
        End Get
        Set
            Me.manwaltskostengegenstandswert = value
            Me._shouldSerializeanwaltskostengegenstandswert = true
        End Set
    End Property
    
    ''' <summary>
    ''' Auxiliary-Field für <see cref="verfahrensgebuehr"/>.
    ''' </summary>
    Private _shouldSerializeverfahrensgebuehr As Boolean
    
    '''<remarks/>
    Public Property verfahrensgebuehr As Decimal
        Get
            Return Me.mverfahrensgebuehr
        End Get
        Set
            Me.mverfahrensgebuehr = value
            Me._shouldSerializeverfahrensgebuehr = true
        End Set
    End Property
    
    ''' <summary>
    ''' Auxiliary-Field für <see cref="auslagenpauschale"/>.
    ''' </summary>
    Private _shouldSerializeauslagenpauschale As Boolean
    
    '''<remarks/>
    Public Property auslagenpauschale As Decimal
        Get
            Return Me.mauslagenpauschale
        End Get
        Set
            Me.mauslagenpauschale = value
            Me._shouldSerializeauslagenpauschale = true
        End Set
    End Property
    
    '''<remarks/>
    Public Property weitereAuslagen As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen
        Get
            Return Me.mweitereAuslagen
        End Get
        Set
            Me.mweitereAuslagen = value
        End Set
    End Property
    
    ''' <summary>
    ''' Auxiliary-Field für <see cref="umsatzsteuer"/>.
    ''' </summary>
    Private _shouldSerializeumsatzsteuer As Boolean
    
    '''<remarks/>
    Public Property umsatzsteuer As Decimal
        Get
            Return Me.mumsatzsteuer
        End Get
        Set
            Me.mumsatzsteuer = value
            Me._shouldSerializeumsatzsteuer = true
        End Set
    End Property
    
    ''' <summary>
    ''' Auxiliary-Field für <see cref="zwischensummeRechtsanwaltskostenInEuro"/>.
    ''' </summary>
    Private _shouldSerializezwischensummeRechtsanwaltskostenInEuro As Boolean
    
    '''<remarks/>
    Public Property zwischensummeRechtsanwaltskostenInEuro As Decimal
        Get
            Return Me.mzwischensummeRechtsanwaltskostenInEuro
        End Get
        Set
            Me.mzwischensummeRechtsanwaltskostenInEuro = value
            Me._shouldSerializezwischensummeRechtsanwaltskostenInEuro = true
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
            ' The serializer is built on first use and reused by every later call. Two threads
            ' making the first call together may each build one; the last assignment is kept.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG))
            End If
            
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Determines whether <see cref="anwaltskostengegenstandswert"/> should be serialized.
    ''' </summary>
    Public Overridable Function ShouldSerializeanwaltskostengegenstandswert() As Boolean
        ' A boxed Decimal never equals Nothing, so this always returns True. An unset value is
        ' written as its default, for example 0 as <verfahrensgebuehr>0</verfahrensgebuehr>.
        Return Not [Object].Equals(Me.manwaltskostengegenstandswert, Nothing)
    End Function
    
    ''' <summary>
    ''' Determines whether <see cref="verfahrensgebuehr"/> should be serialized.
    ''' </summary>
    Public Overridable Function ShouldSerializeverfahrensgebuehr() As Boolean
        Return Not [Object].Equals(Me.mverfahrensgebuehr, Nothing)
    End Function
    
    ''' <summary>
    ''' Determines whether <see cref="auslagenpauschale"/> should be serialized.
    ''' </summary>
    Public Overridable Function ShouldSerializeauslagenpauschale() As Boolean
        Return Not [Object].Equals(Me.mauslagenpauschale, Nothing)
    End Function
    
    ''' <summary>
    ''' Determines whether <see cref="umsatzsteuer"/> should be serialized.
    ''' </summary>
    Public Overridable Function ShouldSerializeumsatzsteuer() As Boolean
        Return Not [Object].Equals(Me.mumsatzsteuer, Nothing)
    End Function
    
    ''' <summary>
    ''' Determines whether <see cref="zwischensummeRechtsanwaltskostenInEuro"/> should be serialized.
    ''' </summary>
    Public Overridable Function ShouldSerializezwischensummeRechtsanwaltskostenInEuro() As Boolean
        Return Not [Object].Equals(Me.mzwischensummeRechtsanwaltskostenInEuro, Nothing)
    End Function
    
    ''' <summary>
    ''' Determines whether <see cref="weitereAuslagen"/> should be serialized.
    ''' </summary>
    Public Overridable Function ShouldSerializeweitereAuslagen() As Boolean
        ' This is a reference comparison, so the element is written only when an object has been
        ' assigned.
        Return Not [Object].Equals(Me.mweitereAuslagen, Nothing)
    End Function
    
    ''' <summary>
    ''' Serializes current TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG object into an XML encoded string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim reader As System.IO.StreamReader = Nothing
        Dim stream As System.IO.MemoryStream = Nothing
        Try
            stream = New System.IO.MemoryStream()
            Dim settings As New System.Xml.XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            ' NewLineOnAttributes only takes effect because Indent is on. Each attribute goes on
            ' its own line.
            settings.NewLineOnAttributes = true
            
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(stream, settings)
            SerializerXml.Serialize(writer, Me)
            ' The writer leaves the position at the end of the stream. Without rewinding,
            ' ReadToEnd would return an empty string.
            stream.Seek(0, System.IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(stream)
            Return reader.ReadToEnd
        Finally
            ' Disposing the reader also closes the MemoryStream. The second Dispose on the stream
            ' then does nothing.
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Deserializes workflow markup into an TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG object
    ''' </summary>
    ''' <param name="input"> string workflow markup to deserialize </param>
    ''' <param name="obj"> Output TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG object </param>
    ''' <param name="exception"> output Exception value if deserialize failed </param>
    ''' <returns> true if this XmlSerializer can deserialize the object; otherwise, false </returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG, ByRef exception As System.Exception) As Boolean
        ' Both outputs are cleared first, so on failure obj is Nothing and exception holds the
        ' cause.
        exception = Nothing
        obj = Nothing
        Try
            ' Every exception is caught here, including ArgumentNullException for a Nothing input
            ' and InvalidOperationException for XML that does not match this type.
            obj = TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG.Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' This overload reports only success or failure; the exception detail is discarded.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = New System.IO.StringReader(input)
            ' XmlSerializer wraps content errors in InvalidOperationException, with the underlying
            ' parse error as InnerException.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)),TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG)
        Finally
            If (stringReader IsNot Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG
        ' Reading starts at the stream's current position. The stream stays open and remains owned
        ' by the caller.
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG)
    End Function
    
    ''' <summary>
    ''' Serializes current TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG object into file
    ''' </summary>
    ''' <param name="fileName"> name of the file to save to. </param>
    ''' <param name="exception"> output Exception value if failed </param>
    ''' <returns> true if can serialize and save into file; otherwise, false </returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' This returns False instead of throwing. The file may already have been created when the
        ' error occurs.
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
    ''' Serializes current TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG object into file
    ''' </summary>
    ''' <param name="fileName"> name of the file to save to. </param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            ' The XML is built before the file is opened, so a serialization error leaves an
            ' existing file untouched.
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' CreateText creates or overwrites the file and writes UTF-8. The target directory
            ' must already exist.
            streamWriter = xmlFile.CreateText
            ' WriteLine adds a line break after the XML, so the file is one newline longer than
            ' Serialize's result.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (streamWriter IsNot Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Deserializes workflow markup into an TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG object
    ''' </summary>
    ''' <param name="fileName"> string workflow markup to deserialize </param>
    ''' <param name="obj"> Output TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG object </param>
    ''' <param name="exception"> output Exception value if deserialize failed </param>
    ''' <returns> true if this XmlSerializer can deserialize the object; otherwise, false </returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG, ByRef exception As System.Exception) As Boolean
        ' Both outputs are cleared first; a missing file or bad content yields False with obj set
        ' to Nothing.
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' FileMode.Open throws FileNotFoundException when the file does not exist; it never
            ' creates one.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' The whole file is read into memory and the handle is released before parsing. A
            ' parse error therefore never leaves the file open.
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
