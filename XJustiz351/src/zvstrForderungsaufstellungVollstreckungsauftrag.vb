Imports System.ComponentModel
Imports System.Xml.Serialization

''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), 
 System.Serializable(), 
 System.ComponentModel.DesignerCategoryAttribute("code"), 
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrens

    ''' <summary>
    ''' Starts False and is set to True by the inkassokostenanlage setter on any assignment,
    ''' including one made while deserializing; no shown code resets it.
    ''' </summary>
    Private _shouldSerializeinkassokostenanlage As Boolean

    ''' <summary>
    ''' Backing array for anwaltskostengemaessRVG; while it is Nothing, XmlSerializer writes no
    ''' anwaltskosten.gemaessRVG elements, and otherwise it writes one element per item with no
    ''' wrapper element.
    ''' </summary>
    Private manwaltskostengemaessRVG() As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG

    ''' <summary>
    ''' Backing value for inkassokostenanlage; it defaults to 0, and
    ''' ShouldSerializeinkassokostenanlage still lets that 0 be written.
    ''' </summary>
    Private minkassokostenanlage As Decimal

    ''' <remarks/>
    <System.Xml.Serialization.XmlElementAttribute("anwaltskosten.gemaessRVG")>
    Public Property anwaltskostengemaessRVG() As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG()
        Get
            ' Returns the stored array reference itself, so changing its items changes this
            ' object.
            Return Me.manwaltskostengemaessRVG
        End Get
        Set
            ' Keeps the caller's array without copying it, so later edits by the caller show up in
            ' the next Serialize.
            Me.manwaltskostengemaessRVG = Value
        End Set
    End Property

    ''' <remarks/>
    <System.Xml.Serialization.XmlElementAttribute("inkassokosten.anlage")>
    Public Property inkassokostenanlage() As Decimal
        Get
            Return Me.minkassokostenanlage
        End Get
        Set
            Me.minkassokostenanlage = Value
            ' Set even when Value is 0, so the flag records that an assignment happened, not that
            ' the amount is non-zero.
            _shouldSerializeinkassokostenanlage = True
        End Set
    End Property

#Region "Serialization"

    ''' <summary>
    ''' Created on first access and then reused by every Serialize and Deserialize call of this
    ''' class, because building an XmlSerializer for a type is costly.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrens))
            End If
            Return _serializerXml
        End Get
    End Property
    ''' <summary>
    ''' Shared by all instances of this class only; each class here has its own field with this
    ''' name.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' XmlSerializer calls this before writing inkassokosten.anlage. The boxed Decimal is compared
    ''' with Nothing passed as a null Object, and Object.Equals returns False for a non-null value
    ''' against null, so the result is True for every amount; for example, 0 is written as
    ''' &lt;inkassokosten.anlage&gt;0&lt;/inkassokosten.anlage&gt;.
    ''' </summary>
    Public Overridable Function ShouldSerializeinkassokostenanlage() As Boolean
        Return Not (Object.Equals(Me.minkassokostenanlage, Nothing))
    End Function

    ''' <summary>
    ''' Serializes this object and its children into an in-memory buffer and then decodes that
    ''' buffer into a string, so the returned text contains the XML declaration and the indentation.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try
            ' Holds the encoded bytes until they are read back as text below.
            memoryStream = New System.IO.MemoryStream()
            Dim settings As New System.Xml.XmlWriterSettings()

            settings.Indent = True
            ' Two spaces per nesting level; with NewLineOnAttributes, each attribute of an
            ' element, such as the namespace declarations on the root, goes on its own line.
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            ' With the default settings encoding, the writer produces UTF-8 bytes into
            ' memoryStream.
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, settings)

            SerializerXml.Serialize(writer, Me)
            ' After writing, the position sits at the end of the buffer; without rewinding to 0,
            ' ReadToEnd would return an empty string.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New System.IO.StreamReader(memoryStream)
            ' Assigning to the function name sets the return value while still letting the Finally
            ' block run.
            Serialize = streamReader.ReadToEnd

        Finally
            ' Disposing the reader also closes memoryStream, and the extra Dispose below has no
            ' further effect on a MemoryStream.
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Non-throwing wrapper around Deserialize(String): it returns True with obj set on success,
    ''' and returns False with exception set on any failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrens, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Both ByRef outputs are cleared first, so after a failure obj is Nothing rather than
        ' whatever the caller passed in.
        obj = Nothing
        Try
            obj = Deserialize(input)
            Deserialize = True
        Catch ex As System.Exception
            ' Any exception is caught, including the ArgumentNullException thrown for a Nothing
            ' input and the InvalidOperationException thrown for malformed XML.
            exception = ex
            Deserialize = False
        End Try
    End Function

    ''' <summary>
    ''' Same as the three-argument overload but discards the exception, so the caller learns only
    ''' success or failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrens) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Parses XML text into a new instance. It throws if input is Nothing or not XML that this
    ''' serializer can read; XmlSerializer wraps parse errors in an InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrens
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            ' XmlSerializer.Deserialize returns Object, so the result is cast to this class.
            Deserialize = CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrens)

        Finally
            ' stringReader stays Nothing if its constructor threw, which is why it is checked
            ' before Dispose.
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position and does not close the stream; the caller still
    ''' owns it and must dispose it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrens
        Return CType(SerializerXml.Deserialize(s), TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrens)
    End Function

    ''' <summary>
    ''' Returns False instead of throwing when serialization or file I/O fails, with the cause in
    ''' exception.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            Me.SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the XML returned by Serialize to fileName, creating the file or overwriting it.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            ' Serializing before opening the file means a serialization failure leaves an existing
            ' file unchanged.
            Dim xmlString As String = Me.Serialize
            Dim xmlFile As New System.IO.FileInfo(fileName)
            ' CreateText truncates an existing file and opens a UTF-8 writer.
            streamWriter = xmlFile.CreateText
            ' WriteLine appends a line break after the XML, so the file ends with one more newline
            ' than Serialize returns.
            streamWriter.WriteLine(xmlString)
            ' Close flushes the text to disk; the Dispose in Finally still releases the file if
            ' WriteLine throws.
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns True with obj loaded, or False with obj set to Nothing and the error in exception,
    ''' for example when the file does not exist.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrens, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            LoadFromFile = True
        Catch ex As System.Exception
            exception = ex
            LoadFromFile = False
        End Try
    End Function

    ''' <summary>
    ''' Discards the exception and reports only whether the load succeeded.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrens) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Reads the whole file into a string and passes it to Deserialize(String), so file errors and
    ''' XML errors both surface as exceptions here.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrens
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open throws FileNotFoundException when the file is missing; read-only
            ' access means the file is never modified.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' Both the reader and the file are closed before parsing, so the file handle is
            ' already released while Deserialize runs; the Finally calls then do nothing unless
            ' reading threw.
            sr.Close()
            file.Close()
            LoadFromFile = Deserialize(xmlString)

        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region

End Class

''' <summary>Komplexer Typ; Anwaltskosten gemaess RVG</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), 
 System.Serializable(), 
 System.ComponentModel.DesignerCategoryAttribute("code"), 
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG

    ''' <summary>
    ''' Each of these five flags starts False and is set by the setter of the matching Decimal
    ''' property, even when that setter receives 0.
    ''' </summary>
    Private _shouldSerializezwischensummeRechtsanwaltskostenInEuro As Boolean

    Private _shouldSerializeumsatzsteuer As Boolean

    Private _shouldSerializeauslagenpauschale As Boolean

    Private _shouldSerializeverfahrensgebuehr As Boolean

    Private _shouldSerializeanwaltskostengegenstandswert As Boolean

    ''' <summary>
    ''' Backing text for vollstreckungsmassnahme; while it is Nothing or empty,
    ''' ShouldSerializevollstreckungsmassnahme omits the element.
    ''' </summary>
    Private mvollstreckungsmassnahme As String

    ''' <summary>
    ''' These Decimal backing fields default to 0, and their ShouldSerialize methods still let 0 be
    ''' written.
    ''' </summary>
    Private manwaltskostengegenstandswert As Decimal

    Private mverfahrensgebuehr As Decimal

    Private mauslagenpauschale As Decimal

    ''' <summary>
    ''' Backing array for weitereAuslagen; while it is Nothing, no weitereAuslagen elements are
    ''' written, and otherwise there is one per item without a wrapper element.
    ''' </summary>
    Private mweitereAuslagen() As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen

    Private mumsatzsteuer As Decimal

    Private mzwischensummeRechtsanwaltskostenInEuro As Decimal

    ''' <remarks/>
    Public Property vollstreckungsmassnahme() As String
        Get
            Return Me.mvollstreckungsmassnahme
        End Get
        Set
            ' An empty string stored here is treated like Nothing when serializing.
            Me.mvollstreckungsmassnahme = Value
        End Set
    End Property

    ''' <remarks/>
    <System.Xml.Serialization.XmlElementAttribute("anwaltskosten.gegenstandswert")>
    Public Property anwaltskostengegenstandswert() As Decimal
        Get
            Return Me.manwaltskostengegenstandswert
        End Get
        Set
            Me.manwaltskostengegenstandswert = Value
            ' Unlike the other amounts, this one is written under the dotted element name
            ' anwaltskosten.gegenstandswert instead of the property name.
            _shouldSerializeanwaltskostengegenstandswert = True
        End Set
    End Property

    ''' <remarks/>
    Public Property verfahrensgebuehr() As Decimal
        Get
            Return Me.mverfahrensgebuehr
        End Get
        Set
            Me.mverfahrensgebuehr = Value
            ' The setters in this class change only their own field and flag; they neither
            ' validate nor recompute totals, so umsatzsteuer and
            ' zwischensummeRechtsanwaltskostenInEuro keep whatever the caller assigns.
            _shouldSerializeverfahrensgebuehr = True
        End Set
    End Property

    ''' <remarks/>
    Public Property auslagenpauschale() As Decimal
        Get
            Return Me.mauslagenpauschale
        End Get
        Set
            Me.mauslagenpauschale = Value
            _shouldSerializeauslagenpauschale = True
        End Set
    End Property

    ''' <remarks/>
    <System.Xml.Serialization.XmlElementAttribute("weitereAuslagen")>
    Public Property weitereAuslagen() As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen()
        Get
            ' Returns the live array, as with anwaltskostengemaessRVG on the outer class.
            Return Me.mweitereAuslagen
        End Get
        Set
            Me.mweitereAuslagen = Value
        End Set
    End Property

    ''' <remarks/>
    Public Property umsatzsteuer() As Decimal
        Get
            Return Me.mumsatzsteuer
        End Get
        Set
            Me.mumsatzsteuer = Value
            _shouldSerializeumsatzsteuer = True
        End Set
    End Property

    ''' <remarks/>
    Public Property zwischensummeRechtsanwaltskostenInEuro() As Decimal
        Get
            Return Me.mzwischensummeRechtsanwaltskostenInEuro
        End Get
        Set
            Me.mzwischensummeRechtsanwaltskostenInEuro = Value
            ' Kept as assigned, even if it does not match the other amounts.
            _shouldSerializezwischensummeRechtsanwaltskostenInEuro = True
        End Set
    End Property

#Region "Serialization"

    ''' <summary>
    ''' Separate cached serializer for this class, used when an entry is serialized on its own
    ''' rather than as part of the outer object.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' As with the outer class, comparing a boxed Decimal with Nothing as Object is always False,
    ''' so this and the next three Decimal checks return True and each amount is written, including
    ''' 0.
    ''' </summary>
    Public Overridable Function ShouldSerializeanwaltskostengegenstandswert() As Boolean
        Return Not (Object.Equals(Me.manwaltskostengegenstandswert, Nothing))
    End Function

    Public Overridable Function ShouldSerializeverfahrensgebuehr() As Boolean
        Return Not (Object.Equals(Me.mverfahrensgebuehr, Nothing))
    End Function

    Public Overridable Function ShouldSerializeauslagenpauschale() As Boolean
        Return Not (Object.Equals(Me.mauslagenpauschale, Nothing))
    End Function

    Public Overridable Function ShouldSerializeumsatzsteuer() As Boolean
        Return Not (Object.Equals(Me.mumsatzsteuer, Nothing))
    End Function

    ''' <summary>
    ''' Returns True for every value by the same reasoning, so the subtotal element is always
    ''' present in the output.
    ''' </summary>
    Public Overridable Function ShouldSerializezwischensummeRechtsanwaltskostenInEuro() As Boolean
        Return Not (Object.Equals(Me.mzwischensummeRechtsanwaltskostenInEuro, Nothing))
    End Function

    ''' <summary>
    ''' Reads the property rather than the field, with the same result; both Nothing and an empty
    ''' string return False.
    ''' </summary>
    Public Overridable Function ShouldSerializevollstreckungsmassnahme() As Boolean
        Return Not String.IsNullOrEmpty(Me.vollstreckungsmassnahme)
    End Function

    ''' <summary>
    ''' Produces indented XML with this entry as the root element, following the same steps as the
    ''' outer class's Serialize.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try
            memoryStream = New System.IO.MemoryStream()
            Dim settings As New System.Xml.XmlWriterSettings()

            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, settings)

            SerializerXml.Serialize(writer, Me)
            ' Rewinding is required here too, or ReadToEnd would start at the end of the written
            ' bytes.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New System.IO.StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd

        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Clears obj and exception before trying, then reports the outcome as a Boolean.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Deserialize = True
        Catch ex As System.Exception
            exception = ex
            Deserialize = False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Throws on Nothing or unreadable input; the callers with ByRef parameters turn that into
    ''' False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG)

        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The caller keeps ownership of the stream and its position.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG
        Return CType(SerializerXml.Deserialize(s), TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            Me.SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Overwrites fileName with this entry's XML plus a trailing line break.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            ' Serialization runs before the file is created or truncated.
            Dim xmlString As String = Me.Serialize
            Dim xmlFile As New System.IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            LoadFromFile = True
        Catch ex As System.Exception
            exception = ex
            LoadFromFile = False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Fails with FileNotFoundException if the file is missing; otherwise the text is parsed only
    ''' after the file is closed.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            LoadFromFile = Deserialize(xmlString)

        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region

End Class

''' <summary>Komplexer Typ; Weitere Auslagen in der Zwangsvollstreckung</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), 
 System.Serializable(), 
 System.ComponentModel.DesignerCategoryAttribute("code"), 
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen

    ''' <summary>
    ''' Set by the betrag setter on any assignment, including 0.
    ''' </summary>
    Private _shouldSerializebetrag As Boolean

    ''' <summary>
    ''' Label of one item; Nothing or empty leaves out the bezeichnung element.
    ''' </summary>
    Private mbezeichnung As String

    ''' <summary>
    ''' Amount of one item, default 0; ShouldSerializebetrag lets 0 be written as well.
    ''' </summary>
    Private mbetrag As Decimal

    ''' <remarks/>
    Public Property bezeichnung() As String
        Get
            Return Me.mbezeichnung
        End Get
        Set
            Me.mbezeichnung = Value
        End Set
    End Property

    ''' <remarks/>
    Public Property betrag() As Decimal
        Get
            Return Me.mbetrag
        End Get
        Set
            Me.mbetrag = Value
            ' Both deserialization and callers go through this setter, so the flag becomes True
            ' whenever betrag is assigned.
            _shouldSerializebetrag = True
        End Set
    End Property

#Region "Serialization"

    ''' <summary>
    ''' This class's own cached serializer, built on first access and kept for the rest of the
    ''' process.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' The same boxed-Decimal comparison as in the other classes, so this returns True for every
    ''' amount; for example, betrag = 0 produces &lt;betrag&gt;0&lt;/betrag&gt;.
    ''' </summary>
    Public Overridable Function ShouldSerializebetrag() As Boolean
        Return Not (Object.Equals(Me.mbetrag, Nothing))
    End Function

    ''' <summary>
    ''' A Nothing or empty label omits the element entirely rather than writing an empty one.
    ''' </summary>
    Public Overridable Function ShouldSerializebezeichnung() As Boolean
        Return Not String.IsNullOrEmpty(Me.bezeichnung)
    End Function

    ''' <summary>
    ''' Writes this single item, with its own root element and namespace declarations, into an
    ''' indented string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try
            memoryStream = New System.IO.MemoryStream()
            Dim settings As New System.Xml.XmlWriterSettings()

            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, settings)

            SerializerXml.Serialize(writer, Me)
            ' Moves back to the first byte so the reader sees the whole document.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New System.IO.StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd

        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Resets obj to Nothing so a failed parse never leaves an old item in place.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Deserialize = True
        Catch ex As System.Exception
            exception = ex
            Deserialize = False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Wraps the text in a StringReader for the XmlReader; a Nothing input makes the StringReader
    ''' constructor throw before any parsing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen)

        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The stream is neither rewound nor closed here.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen
        Return CType(SerializerXml.Deserialize(s), TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            Me.SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the serialized text through FileInfo.CreateText, which replaces any earlier content
    ''' of the file.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Me.Serialize
            Dim xmlFile As New System.IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            LoadFromFile = True
        Catch ex As System.Exception
            exception = ex
            LoadFromFile = False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Reads, closes and then parses, so a parse error is raised after the file is already
    ''' released.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            LoadFromFile = Deserialize(xmlString)

        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region

End Class
