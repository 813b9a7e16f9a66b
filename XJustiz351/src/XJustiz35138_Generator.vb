Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' AnonymousType marks this part as having no named schema type of its own, and no XmlRoot is
''' declared, so a standalone Serialize call takes its document element name from XmlSerializer's
''' defaults for this class rather than from a fixed message name.
''' </summary>
<Serializable()>
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<DesignerCategoryAttribute("code")>
<XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.xjustiz.de")>
Public Class nachrichtzpoauskunftsersuchen1500004FachdatenAnfrageparameter

    Private manfragetyp As CodeZPOAnfragetyp
    ''' <summary>
    ''' Kept as plain text rather than a date type, so whatever string is assigned is written
    ''' unchanged; nothing here checks its format.
    ''' </summary>
    Private mzeitraumVon As String
    Private mzulassungsabschnittID As String

    ''' <summary>
    ''' Maps the property to the element name anfrage.typ, which a VB identifier cannot spell
    ''' because of the dot; the other two properties serialize under their own property names.
    ''' </summary>
    <XmlElementAttribute("anfrage.typ")>
    Public Property anfragetyp() As CodeZPOAnfragetyp
        Get
            Return Me.manfragetyp
        End Get
        Set
            Me.manfragetyp = value
        End Set
    End Property

    Public Property zeitraumVon() As String
        Get
            Return Me.mzeitraumVon
        End Get
        Set
            Me.mzeitraumVon = value
        End Set
    End Property

    Public Property zulassungsabschnittID() As String
        Get
            Return Me.mzulassungsabschnittID
        End Get
        Set
            Me.mzulassungsabschnittID = value
        End Set
    End Property

    ''' <summary>
    ''' One serializer per class, created on the first access and then reused by every Serialize,
    ''' Deserialize, SaveToFile and LoadFromFile call, because building an XmlSerializer for a type
    ''' is expensive.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzpoauskunftsersuchen1500004FachdatenAnfrageparameter))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' XmlSerializer looks for a public ShouldSerialize method named after a property and writes
    ''' that element only when it returns True; here the element is dropped only when the field
    ''' equals Nothing under Object.Equals.
    ''' </summary>
    Public Overridable Function ShouldSerializeanfragetyp() As Boolean
        Return Not Object.Equals(Me.manfragetyp, Nothing)
    End Function

    ''' <summary>
    ''' Nothing and the empty string both suppress the element, so zeitraumVon = "" serializes with
    ''' no zeitraumVon element and comes back from Deserialize as Nothing, not as an empty string.
    ''' </summary>
    Public Overridable Function ShouldSerializezeitraumVon() As Boolean
        Return Not String.IsNullOrEmpty(Me.zeitraumVon)
    End Function

    ''' <summary>
    ''' Same rule as zeitraumVon: a Nothing or empty value means no zulassungsabschnittID element is
    ''' written.
    ''' </summary>
    Public Overridable Function ShouldSerializezulassungsabschnittID() As Boolean
        Return Not String.IsNullOrEmpty(Me.zulassungsabschnittID)
    End Function

    ''' <summary>
    ''' Renders the instance to XML text through an in-memory buffer; a serializer failure
    ''' propagates to the caller once the Finally block has released the streams.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim ret As String = Nothing
        Dim reader As System.IO.StreamReader = Nothing
        Dim memStream As IO.MemoryStream = Nothing
        Try
            memStream = New IO.MemoryStream()
            ' Two-space indentation with each attribute on its own line only changes whitespace,
            ' so Deserialize reads this output back to the same values.
            Dim settings As New XmlWriterSettings
            With settings
                .Indent = True
                .IndentChars = "  "
                .NewLineOnAttributes = True
            End With
            Dim writer As XmlWriter = XmlWriter.Create(memStream, settings)
            ' Writes the complete document, XML declaration included, into memStream as encoded
            ' bytes.
            SerializerXml.Serialize(writer, Me)
            ' Rewinds the buffer; without this the reader would start at the end of what was just
            ' written, and ReadToEnd would return an empty string.
            memStream.Seek(0, IO.SeekOrigin.Begin)
            ' Turns the written bytes back into a String, with StreamReader choosing the encoding
            ' from any byte order mark and otherwise assuming UTF-8.
            reader = New System.IO.StreamReader(memStream)
            ret = reader.ReadToEnd()
        Finally
            ' Disposing the reader also closes memStream; the second Dispose below does no harm,
            ' because a MemoryStream may be disposed more than once.
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If
            If (memStream IsNot Nothing) Then
                memStream.Dispose()
            End If
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Non-throwing parse that clears both outputs first, so any failure leaves obj as Nothing and
    ''' the error in exception, while success returns True with exception still Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoauskunftsersuchen1500004FachdatenAnfrageparameter, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as the three-argument form, except that the caught exception is thrown away, so only
    ''' the Boolean and obj tell the caller what happened.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoauskunftsersuchen1500004FachdatenAnfrageparameter) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Throwing parse: malformed XML, or a document whose root does not match this type, makes
    ''' XmlSerializer throw InvalidOperationException to the caller, and a Nothing input already
    ''' fails in the StringReader constructor.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzpoauskunftsersuchen1500004FachdatenAnfrageparameter
        Dim reader As System.IO.StringReader = Nothing
        Try
            reader = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(reader)), nachrichtzpoauskunftsersuchen1500004FachdatenAnfrageparameter)
        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position and does not close it here, so the caller keeps
    ''' ownership and must dispose it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As IO.Stream) As nachrichtzpoauskunftsersuchen1500004FachdatenAnfrageparameter
        Return CType(SerializerXml.Deserialize(s), nachrichtzpoauskunftsersuchen1500004FachdatenAnfrageparameter)
    End Function

    ''' <summary>
    ''' Returns False with the captured exception instead of throwing; because it calls the
    ''' Overridable single-argument SaveToFile, an override of that method also changes this path.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Serializes before touching the file, so a serialization error leaves an existing file as it
    ''' was; once CreateText runs, an existing file is truncated and rewritten as UTF-8 text.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            ' WriteLine adds a line terminator after the XML, so the file holds the Serialize
            ' string followed by one newline.
            streamWriter.WriteLine(xmlString)
            ' Close flushes the text to disk on success; the Dispose in Finally repeats that
            ' release harmlessly and covers the case where writing throws.
            streamWriter.Close()
        Finally
            If (streamWriter IsNot Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Non-throwing load: a missing file, an I/O error and bad XML all end the same way, with False
    ''' returned, obj as Nothing and the cause in exception.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoauskunftsersuchen1500004FachdatenAnfrageparameter, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Wrapper that discards the exception, leaving callers only the success flag and obj.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoauskunftsersuchen1500004FachdatenAnfrageparameter) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Reads the whole file into memory and parses it with Deserialize(String); FileMode.Open makes
    ''' a missing file throw FileNotFoundException rather than creating an empty one.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzpoauskunftsersuchen1500004FachdatenAnfrageparameter
        Dim fileStream As System.IO.FileStream = Nothing
        Dim xmlStream As System.IO.StreamReader = Nothing
        Try
            fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            xmlStream = New System.IO.StreamReader(fileStream)
            Dim xmlString As String = xmlStream.ReadToEnd()
            ' Both streams are closed before parsing, so the file is released while XmlSerializer
            ' works on the in-memory string; the Finally block handles the case where reading
            ' itself throws.
            xmlStream.Close()
            fileStream.Close()
            Return Deserialize(xmlString)
        Finally
            If (fileStream IsNot Nothing) Then
                fileStream.Dispose()
            End If
            If (xmlStream IsNot Nothing) Then
                xmlStream.Dispose()
            End If
        End Try
    End Function
End Class

''' <summary>
''' Root message class: XmlRoot fixes the document element as nachricht.zpo.fehlermeldung.1500005 in
''' the xjustiz namespace, so Deserialize on this class accepts only documents with that root.
''' </summary>
<Serializable()>
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<DesignerCategoryAttribute("code")>
<XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.xjustiz.de")>
<XmlRootAttribute("nachricht.zpo.fehlermeldung.1500005", Namespace:="http://www.xjustiz.de", IsNullable:=False)>
Public Class nachrichtzpofehlermeldung1500005

    ''' <summary>
    ''' Header, base data and specialised data are three independent references; each may be
    ''' Nothing, and the ShouldSerialize methods below then leave its element out.
    ''' </summary>
    Private mnachrichtenkopf As TypeGDSNachrichtenkopf

    Private mgrunddaten As TypeGDSGrunddaten

    Private mfachdaten As nachrichtzpofehlermeldung1500005Fachdaten

    ''' <summary>
    ''' A public field rather than a property, serialized as the xsi:schemaLocation attribute of the
    ''' root; the initializer gives every instance this value, and a parsed document that carries
    ''' its own schemaLocation replaces it during Deserialize.
    ''' </summary>
    <XmlAttribute(AttributeName:="schemaLocation", Namespace:="http://www.w3.org/2001/XMLSchema-instance")>
    Public SchemaLocation As String = "http://www.xjustiz.de xjustiz_1500_zpo_fremdauskunft_3_3.xsd"

    Public Property nachrichtenkopf() As TypeGDSNachrichtenkopf
        Get
            Return Me.mnachrichtenkopf
        End Get
        Set
            Me.mnachrichtenkopf = value
        End Set
    End Property

    Public Property grunddaten() As TypeGDSGrunddaten
        Get
            Return Me.mgrunddaten
        End Get
        Set
            Me.mgrunddaten = value
        End Set
    End Property

    Public Property fachdaten() As nachrichtzpofehlermeldung1500005Fachdaten
        Get
            Return Me.mfachdaten
        End Get
        Set
            Me.mfachdaten = value
        End Set
    End Property

    ''' <summary>
    ''' Separate cached serializer for this root type; XmlSerializer builds it over the whole type
    ''' graph, so it also handles the header, base data and fachdaten types reached through the
    ''' properties.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzpofehlermeldung1500005))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Leaves out the nachrichtenkopf element when no header object has been assigned.
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtenkopf() As Boolean
        Return Not Object.Equals(Me.mnachrichtenkopf, Nothing)
    End Function

    Public Overridable Function ShouldSerializegrunddaten() As Boolean
        Return Not Object.Equals(Me.mgrunddaten, Nothing)
    End Function

    ''' <summary>
    ''' Without a fachdaten object the message is written with header and base data only; nothing
    ''' here requires any of the three parts to be present.
    ''' </summary>
    Public Overridable Function ShouldSerializefachdaten() As Boolean
        Return Not Object.Equals(Me.mfachdaten, Nothing)
    End Function

    ''' <summary>
    ''' Same in-memory rendering as the other classes; NewLineOnAttributes puts xsi:schemaLocation
    ''' and the namespace declarations of the root on separate lines.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim ret As String = Nothing
        Dim reader As System.IO.StreamReader = Nothing
        Dim memStream As IO.MemoryStream = Nothing
        Try
            memStream = New IO.MemoryStream()
            Dim settings As New XmlWriterSettings
            With settings
                .Indent = True
                .IndentChars = "  "
                .NewLineOnAttributes = True
            End With
            Dim writer As XmlWriter = XmlWriter.Create(memStream, settings)
            SerializerXml.Serialize(writer, Me)
            memStream.Seek(0, IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(memStream)
            ret = reader.ReadToEnd()
        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If
            If (memStream IsNot Nothing) Then
                memStream.Dispose()
            End If
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Contract: True with a filled obj, or False with obj Nothing and the caught exception, never
    ''' a thrown error.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpofehlermeldung1500005, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpofehlermeldung1500005) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Only XML whose document element is nachricht.zpo.fehlermeldung.1500005 in the xjustiz
    ''' namespace is accepted here; any other root makes XmlSerializer throw
    ''' InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzpofehlermeldung1500005
        Dim reader As System.IO.StringReader = Nothing
        Try
            reader = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(reader)), nachrichtzpofehlermeldung1500005)
        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Stream variant of the parse; the same root-name rule applies, and the stream is left open
    ''' for the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As IO.Stream) As nachrichtzpofehlermeldung1500005
        Return CType(SerializerXml.Deserialize(s), nachrichtzpofehlermeldung1500005)
    End Function

    ''' <summary>
    ''' Reports failure through the Boolean and exception instead of throwing, and goes through the
    ''' Overridable single-argument SaveToFile.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Overwrites the target file with the complete message, including the xsi:schemaLocation
    ''' attribute taken from the SchemaLocation field.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (streamWriter IsNot Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Resets obj and exception before loading, so a False result always comes with obj as Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpofehlermeldung1500005, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpofehlermeldung1500005) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' The file content is parsed exactly as if the same text had been passed to
    ''' Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzpofehlermeldung1500005
        Dim fileStream As System.IO.FileStream = Nothing
        Dim xmlStream As System.IO.StreamReader = Nothing
        Try
            fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            xmlStream = New System.IO.StreamReader(fileStream)
            Dim xmlString As String = xmlStream.ReadToEnd()
            xmlStream.Close()
            fileStream.Close()
            Return Deserialize(xmlString)
        Finally
            If (fileStream IsNot Nothing) Then
                fileStream.Dispose()
            End If
            If (xmlStream IsNot Nothing) Then
                xmlStream.Dispose()
            End If
        End Try
    End Function
End Class

''' <summary>
''' Flat record of four strings and one CodeZPOFehlercode value; like the query-parameter part it is
''' an anonymous type with no XmlRoot, serialized standalone under XmlSerializer's default element
''' name.
''' </summary>
<Serializable()>
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<DesignerCategoryAttribute("code")>
<XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.xjustiz.de")>
Public Class nachrichtzpofehlermeldung1500005Fachdaten

    ''' <summary>
    ''' nachrichtID, antwortID, fehlertext and anfrageparameter are free text; none is validated,
    ''' and each is left out of the XML when it is Nothing or empty.
    ''' </summary>
    Private mnachrichtID As String

    Private mantwortID As String

    Private mfehlercode As CodeZPOFehlercode

    Private mfehlertext As String

    Private manfrageparameter As String

    Public Property nachrichtID() As String
        Get
            Return Me.mnachrichtID
        End Get
        Set
            Me.mnachrichtID = value
        End Set
    End Property

    Public Property antwortID() As String
        Get
            Return Me.mantwortID
        End Get
        Set
            Me.mantwortID = value
        End Set
    End Property

    Public Property fehlercode() As CodeZPOFehlercode
        Get
            Return Me.mfehlercode
        End Get
        Set
            Me.mfehlercode = value
        End Set
    End Property

    Public Property fehlertext() As String
        Get
            Return Me.mfehlertext
        End Get
        Set
            Me.mfehlertext = value
        End Set
    End Property

    ''' <summary>
    ''' Serialized under the element name anfrage.parameter as a single plain string, unlike the
    ''' structured Anfrageparameter class above.
    ''' </summary>
    <XmlElementAttribute("anfrage.parameter")>
    Public Property anfrageparameter() As String
        Get
            Return Me.manfrageparameter
        End Get
        Set
            Me.manfrageparameter = value
        End Set
    End Property

    ''' <summary>
    ''' Cached serializer for this part when it is serialized standalone; it is separate from the
    ''' one the enclosing message class builds for itself.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzpofehlermeldung1500005Fachdaten))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' XmlSerializer asks each ShouldSerialize method only for its own property, so the order in
    ''' which these methods are declared does not change the element order in the output.
    ''' </summary>
    Public Overridable Function ShouldSerializefehlercode() As Boolean
        Return Not Object.Equals(Me.mfehlercode, Nothing)
    End Function

    ''' <summary>
    ''' Example: with nachrichtID = "" and antwortID = "A1", only an antwortID element is written,
    ''' and after Deserialize nachrichtID is Nothing rather than empty.
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtID() As Boolean
        Return Not String.IsNullOrEmpty(Me.nachrichtID)
    End Function

    Public Overridable Function ShouldSerializeantwortID() As Boolean
        Return Not String.IsNullOrEmpty(Me.antwortID)
    End Function

    Public Overridable Function ShouldSerializefehlertext() As Boolean
        Return Not String.IsNullOrEmpty(Me.fehlertext)
    End Function

    Public Overridable Function ShouldSerializeanfrageparameter() As Boolean
        Return Not String.IsNullOrEmpty(Me.anfrageparameter)
    End Function

    ''' <summary>
    ''' Standalone rendering of this part, using the same buffer, rewind and read-back steps as the
    ''' message classes.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim ret As String = Nothing
        Dim reader As System.IO.StreamReader = Nothing
        Dim memStream As IO.MemoryStream = Nothing
        Try
            memStream = New IO.MemoryStream()
            Dim settings As New XmlWriterSettings
            With settings
                .Indent = True
                .IndentChars = "  "
                .NewLineOnAttributes = True
            End With
            Dim writer As XmlWriter = XmlWriter.Create(memStream, settings)
            SerializerXml.Serialize(writer, Me)
            memStream.Seek(0, IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(memStream)
            ret = reader.ReadToEnd()
        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If
            If (memStream IsNot Nothing) Then
                memStream.Dispose()
            End If
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Clears obj and exception first, so a failed parse can never leave an object from an earlier
    ''' call in obj.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpofehlermeldung1500005Fachdaten, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpofehlermeldung1500005Fachdaten) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Parses a standalone document for this part; if the root element is not the default name this
    ''' class produces, XmlSerializer throws InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzpofehlermeldung1500005Fachdaten
        Dim reader As System.IO.StringReader = Nothing
        Try
            reader = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(reader)), nachrichtzpofehlermeldung1500005Fachdaten)
        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Caller-owned stream, read from its current position and not closed here.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As IO.Stream) As nachrichtzpofehlermeldung1500005Fachdaten
        Return CType(SerializerXml.Deserialize(s), nachrichtzpofehlermeldung1500005Fachdaten)
    End Function

    ''' <summary>
    ''' Non-throwing save that delegates to the Overridable single-argument SaveToFile.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Serializes first and only then creates or overwrites the file, which ends with a trailing
    ''' newline.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (streamWriter IsNot Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Non-throwing load with obj and exception reset before the attempt.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpofehlermeldung1500005Fachdaten, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpofehlermeldung1500005Fachdaten) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Reads the full file as text before parsing it, so a file of any size is held in memory as
    ''' one string.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzpofehlermeldung1500005Fachdaten
        Dim fileStream As System.IO.FileStream = Nothing
        Dim xmlStream As System.IO.StreamReader = Nothing
        Try
            fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            xmlStream = New System.IO.StreamReader(fileStream)
            Dim xmlString As String = xmlStream.ReadToEnd()
            xmlStream.Close()
            fileStream.Close()
            Return Deserialize(xmlString)
        Finally
            If (fileStream IsNot Nothing) Then
                fileStream.Dispose()
            End If
            If (xmlStream IsNot Nothing) Then
                xmlStream.Dispose()
            End If
        End Try
    End Function
End Class

''' <summary>
''' Second root message class, with the same layout as the 1500005 message but with the root
''' nachricht.zpo.prueffallmeldung.1500006 and its own fachdaten type; because the root names
''' differ, each class rejects the other's documents.
''' </summary>
<Serializable()>
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<DesignerCategoryAttribute("code")>
<XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.xjustiz.de")>
<XmlRootAttribute("nachricht.zpo.prueffallmeldung.1500006", Namespace:="http://www.xjustiz.de", IsNullable:=False)>
Public Class nachrichtzpoprueffallmeldung1500006

    ''' <summary>
    ''' Same three optional parts as the 1500005 message; a part that is Nothing is omitted from the
    ''' output.
    ''' </summary>
    Private mnachrichtenkopf As TypeGDSNachrichtenkopf

    Private mgrunddaten As TypeGDSGrunddaten

    Private mfachdaten As nachrichtzpoprueffallmeldung1500006Fachdaten

    ''' <summary>
    ''' Same default schema location string as the 1500005 message, written as xsi:schemaLocation
    ''' unless a caller or a parsed document changes it.
    ''' </summary>
    <XmlAttribute(AttributeName:="schemaLocation", Namespace:="http://www.w3.org/2001/XMLSchema-instance")>
    Public SchemaLocation As String = "http://www.xjustiz.de xjustiz_1500_zpo_fremdauskunft_3_3.xsd"

    Public Property nachrichtenkopf() As TypeGDSNachrichtenkopf
        Get
            Return Me.mnachrichtenkopf
        End Get
        Set
            Me.mnachrichtenkopf = value
        End Set
    End Property

    Public Property grunddaten() As TypeGDSGrunddaten
        Get
            Return Me.mgrunddaten
        End Get
        Set
            Me.mgrunddaten = value
        End Set
    End Property

    Public Property fachdaten() As nachrichtzpoprueffallmeldung1500006Fachdaten
        Get
            Return Me.mfachdaten
        End Get
        Set
            Me.mfachdaten = value
        End Set
    End Property

    ''' <summary>
    ''' Cached serializer for this root type, created on first use and covering the nested header,
    ''' base data and fachdaten types.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzpoprueffallmeldung1500006))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Omits the header element when nachrichtenkopf is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtenkopf() As Boolean
        Return Not Object.Equals(Me.mnachrichtenkopf, Nothing)
    End Function

    Public Overridable Function ShouldSerializegrunddaten() As Boolean
        Return Not Object.Equals(Me.mgrunddaten, Nothing)
    End Function

    Public Overridable Function ShouldSerializefachdaten() As Boolean
        Return Not Object.Equals(Me.mfachdaten, Nothing)
    End Function

    ''' <summary>
    ''' Renders the 1500006 message as indented text with the root attributes on separate lines.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim ret As String = Nothing
        Dim reader As System.IO.StreamReader = Nothing
        Dim memStream As IO.MemoryStream = Nothing
        Try
            memStream = New IO.MemoryStream()
            Dim settings As New XmlWriterSettings
            With settings
                .Indent = True
                .IndentChars = "  "
                .NewLineOnAttributes = True
            End With
            Dim writer As XmlWriter = XmlWriter.Create(memStream, settings)
            SerializerXml.Serialize(writer, Me)
            memStream.Seek(0, IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(memStream)
            ret = reader.ReadToEnd()
        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If
            If (memStream IsNot Nothing) Then
                memStream.Dispose()
            End If
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' True with a filled obj, or False with obj Nothing and the caught exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoprueffallmeldung1500006, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoprueffallmeldung1500006) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Accepts only XML whose document element is nachricht.zpo.prueffallmeldung.1500006 in the
    ''' xjustiz namespace; any other root throws InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzpoprueffallmeldung1500006
        Dim reader As System.IO.StringReader = Nothing
        Try
            reader = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(reader)), nachrichtzpoprueffallmeldung1500006)
        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Stream variant with the same root check; the stream stays open and belongs to the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As IO.Stream) As nachrichtzpoprueffallmeldung1500006
        Return CType(SerializerXml.Deserialize(s), nachrichtzpoprueffallmeldung1500006)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the serialized message to the file, replacing any existing content only after
    ''' serialization has succeeded.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (streamWriter IsNot Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Resets its outputs, then turns any read or parse error into a False result with the
    ''' exception captured.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoprueffallmeldung1500006, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoprueffallmeldung1500006) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Opens the file read-only, reads it completely into a string, and parses that string with
    ''' Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzpoprueffallmeldung1500006
        Dim fileStream As System.IO.FileStream = Nothing
        Dim xmlStream As System.IO.StreamReader = Nothing
        Try
            fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            xmlStream = New System.IO.StreamReader(fileStream)
            Dim xmlString As String = xmlStream.ReadToEnd()
            xmlStream.Close()
            fileStream.Close()
            Return Deserialize(xmlString)
        Finally
            If (fileStream IsNot Nothing) Then
                fileStream.Dispose()
            End If
            If (xmlStream IsNot Nothing) Then
                xmlStream.Dispose()
            End If
        End Try
    End Function
End Class
