''' <summary>
''' Three XML-serializable classes map nested anonymous elements in the namespace given in their
''' type attributes. The first holds a list of arbeitseinkommen entries and a role-number reference.
''' The second is one such entry, with a reference and a euro amount. The third combines
''' geldleistung and arbeitseinkommen lists with an auswahl element. Each class keeps its values in
''' private backing fields and uses a lazily built, shared XmlSerializer to turn an instance into
''' indented XML text and back. File save and load run through Serialize and the string Deserialize,
''' and XmlSerializer finds the ShouldSerialize methods by name to decide which optional elements
''' are written.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommen
#Region " Properties"
    ''' <summary>
    ''' Each array item is written as its own repeated arbeitseinkommen element with no wrapping
    ''' element, so a Nothing array produces no arbeitseinkommen elements at all.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("arbeitseinkommen")>
    Public Property arbeitseinkommen As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommenArbeitseinkommen()
        Get
            Return Me.marbeitseinkommen
        End Get
        Set
            Me.marbeitseinkommen = value
        End Set
    End Property

    ''' <summary>
    ''' The XML element name contains a dot and so differs from the property name; renaming the
    ''' property leaves the XML unchanged, but the matching ShouldSerialize method must be renamed
    ''' with it or XmlSerializer stops finding it.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("UnpfaendbarerGrundbetrag.Drittschuldner")>
    Public Property UnpfaendbarerGrundbetragDrittschuldner As TypeGDSRefRollennummer
        Get
            Return Me.munpfaendbarerGrundbetragDrittschuldner
        End Get
        Set
            Me.munpfaendbarerGrundbetragDrittschuldner = value
        End Set
    End Property

    ''' <summary>
    ''' Access to the internal XmlSerializer instance. Initializes the instance on first access.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' Built on first use and kept in a shared field, so every instance and every call of
            ' this class reuses one serializer instead of generating serialization code each time.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommen))
            End If
            Return _serializerXml
        End Get
    End Property
#End Region

#Region " Local members"
    ''' <summary>
    ''' The property returns this same array reference rather than a copy, so changing items through
    ''' the property changes this field.
    ''' </summary>
    Private marbeitseinkommen As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommenArbeitseinkommen()
    Private munpfaendbarerGrundbetragDrittschuldner As TypeGDSRefRollennummer
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' XmlSerializer calls this through the ShouldSerialize plus property-name pattern; it returns
    ''' False while the reference is Nothing, so the UnpfaendbarerGrundbetrag.Drittschuldner element
    ''' is left out of the output.
    ''' </summary>
    Public Overridable Function ShouldSerializeUnpfaendbarerGrundbetragDrittschuldner() As Boolean
        Return Not System.Object.Equals(Me.munpfaendbarerGrundbetragDrittschuldner, Nothing)
    End Function
#End Region

#Region " Serialization functions"

    ''' <summary>
    ''' Writes this instance through an XmlWriter into a memory stream, then rewinds and reads the
    ''' bytes back as a string; the settings indent nested elements by two spaces and put each
    ''' attribute on its own line.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try

            ms = New System.IO.MemoryStream
            Dim xmlws As New System.Xml.XmlWriterSettings()
            xmlws.Indent = True
            xmlws.IndentChars = "  "
            xmlws.NewLineOnAttributes = True
            Dim w As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xmlws)

            SerializerXml.serialize(w, Me)
            ' Without rewinding, the reader would start at the end of the written data and return
            ' an empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            Return sr.ReadToEnd

        Finally
            ' Runs even when serialization throws, so the reader and the memory stream are
            ' released on both paths.
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Does not throw on bad input: obj and exception are cleared first, so on failure obj is
    ''' Nothing, exception holds the error and False is returned, while on success exception stays
    ''' Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommen, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as the three-argument form, but the caught exception is discarded, so the caller only
    ''' learns True or False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommen) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Throws on malformed XML or a root element that does not match this type; a Nothing input
    ''' already fails in the StringReader constructor with ArgumentNullException before any parsing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommen
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommen)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the caller's stream at its current position and leaves the stream open, so the
    ''' caller keeps ownership and must close it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommen
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommen)
    End Function

    ''' <summary>
    ''' Wraps SaveToFile(String) so that write or serialization errors come back through exception
    ''' and a False result instead of being thrown.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The whole document is serialized before the file is opened, so a serialization error leaves
    ''' an existing file untouched; CreateText then creates or overwrites the file, and WriteLine
    ''' adds a line break after the XML.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing

        Try
            Dim s = Me.Serialize
            Dim fi As New System.IO.FileInfo(fileName)
            sw = fi.CreateText
            sw.WriteLine(s)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Clears obj and exception first, so a missing or unreadable file gives Nothing, the error and
    ''' False rather than an exception.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommen, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as the three-argument form, with the error dropped.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommen) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Opens an existing file read-only, so a missing file throws FileNotFoundException; the whole
    ''' text is read and both streams are closed before Deserialize(String) parses it, so the file
    ''' is not held open during parsing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommen
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing

        Try
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            Dim s As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(s)
        Finally
            ' Dispose after the explicit Close calls does no harm and releases the handles when
            ' reading throws before Close is reached.
            If fs IsNot Nothing Then
                fs.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try

    End Function
#End Region
End Class

''' <summary>
''' Holds one arbeitseinkommen entry: a role-number reference written as ref.drittschuldner and an
''' amount written as betrag.inEuro.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommenArbeitseinkommen
#Region " Properties"

    <System.Xml.Serialization.XmlElement("ref.drittschuldner")>
    Public Property refdrittschuldner As TypeGDSRefRollennummer
        Get
            Return Me.mrefdrittschuldner
        End Get
        Set
            Me.mrefdrittschuldner = value
        End Set
    End Property

    ''' <summary>
    ''' Decimal is a value type, so an amount that was never assigned reads as 0 rather than
    ''' Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("betrag.inEuro")>
    Public Property betraginEuro As Decimal
        Get
            Return Me.mbetraginEuro
        End Get
        Set

            Me.mbetraginEuro = value
            Me._shouldSerializebetraginEuro = True
        End Set
    End Property
    Private _shouldSerializebetraginEuro As Boolean

    ''' <summary>
    ''' Access to the internal XmlSerializer instance. Initializes the instance on first access.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' Separate shared serializer for this type, created on first access and reused by all
            ' instances.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommenArbeitseinkommen))
            End If
            Return _serializerXml
        End Get
    End Property

#End Region

#Region " Local members"
    Private mrefdrittschuldner As TypeGDSRefRollennummer
    Private mbetraginEuro As Decimal
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' Object.Equals here receives a boxed Decimal and a null reference, which never compare equal,
    ''' so this returns True for every amount, including 0, and betrag.inEuro is always written.
    ''' </summary>
    Public Overridable Function ShouldSerializebetraginEuro() As Boolean
        Return Not System.Object.Equals(Me.mbetraginEuro, Nothing)
    End Function

    ''' <summary>
    ''' Returns False while the reference is Nothing, so ref.drittschuldner is then omitted from the
    ''' XML.
    ''' </summary>
    Public Overridable Function ShouldSerializerefdrittschuldner() As Boolean
        Return Not System.Object.Equals(Me.mrefdrittschuldner, Nothing)
    End Function

#End Region

#Region " Serialization functions"

    ''' <summary>
    ''' Uses the same indented writer settings as the other classes, with this entry type as the
    ''' root element of the result.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try

            ms = New System.IO.MemoryStream
            Dim xmlws As New System.Xml.XmlWriterSettings()
            xmlws.Indent = True
            xmlws.IndentChars = "  "
            xmlws.NewLineOnAttributes = True
            Dim w As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xmlws)

            SerializerXml.serialize(w, Me)
            ' Rewinding is required so ReadToEnd sees the serialized bytes instead of an empty
            ' tail.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            Return sr.ReadToEnd

        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Failure yields Nothing in obj, the caught error in exception and a False result; success
    ''' yields the object, Nothing in exception and True.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommenArbeitseinkommen, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Discards the error detail and returns only whether parsing succeeded.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommenArbeitseinkommen) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Parses the string as a document whose root must be this entry type; mismatched or malformed
    ''' XML throws.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommenArbeitseinkommen
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommenArbeitseinkommen)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The caller's stream is read from its current position and is not closed here.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommenArbeitseinkommen
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommenArbeitseinkommen)
    End Function

    ''' <summary>
    ''' Converts any exception from SaveToFile(String) into a False result plus the exception.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Serializes first, then creates or overwrites the file, so a serialization failure does not
    ''' truncate an existing file.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing

        Try
            Dim s = Me.Serialize
            Dim fi As New System.IO.FileInfo(fileName)
            sw = fi.CreateText
            sw.WriteLine(s)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reports load or parse errors through exception and False, with obj left as Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommenArbeitseinkommen, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as the three-argument overload, with the error detail dropped.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommenArbeitseinkommen) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Reads the full file into memory, closes it, then parses through Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeArbeitseinkommenUndArbeitseinkommenArbeitseinkommen
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing

        Try
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            Dim s As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(s)
        Finally
            If fs IsNot Nothing Then
                fs.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try

    End Function
#End Region
End Class

''' <summary>
''' Groups geldleistung and arbeitseinkommen lists with one auswahl element; XmlSerializer writes
''' them in declaration order, so moving the properties changes the element order in the output.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommen
#Region " Properties"

    ''' <summary>
    ''' Each array item becomes a separate geldleistung element directly under this element, with no
    ''' wrapper element.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("geldleistung")>
    Public Property geldleistung As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenGeldleistung()
        Get
            Return Me.mgeldleistung
        End Get
        Set
            Me.mgeldleistung = value
        End Set
    End Property

    ''' <summary>
    ''' These entries use a type of their own, separate from the arbeitseinkommen entry class above,
    ''' so the two are not interchangeable.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("arbeitseinkommen")>
    Public Property arbeitseinkommen As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenArbeitseinkommen()
        Get
            Return Me.marbeitseinkommen
        End Get
        Set
            Me.marbeitseinkommen = value
        End Set
    End Property

    ''' <summary>
    ''' The element name contains an underscore and a dot that the property name drops, so the XML
    ''' name is fixed by this attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("auswahl_unpfaendbarerGrundbetrag.drittschuldner")>
    Public Property auswahl_unpfaendbarerGrundbetragdrittschuldner As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenAuswahl_unpfaendbarerGrundbetragdrittschuldner
        Get
            Return Me.mauswahl_unpfaendbarerGrundbetragdrittschuldner
        End Get
        Set
            Me.mauswahl_unpfaendbarerGrundbetragdrittschuldner = value
        End Set
    End Property

    ''' <summary>
    ''' Access to the internal XmlSerializer instance. Initializes the instance on first access.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' Created once per type on first use and shared by all instances of this class.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommen))
            End If
            Return _serializerXml
        End Get
    End Property

#End Region

#Region " Local members"
    ''' <summary>
    ''' Neither array field has a ShouldSerialize method, so only whether it is Nothing or holds
    ''' items decides what is written for it.
    ''' </summary>
    Private mgeldleistung As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenGeldleistung()
    Private marbeitseinkommen As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenArbeitseinkommen()
    Private mauswahl_unpfaendbarerGrundbetragdrittschuldner As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommenAuswahl_unpfaendbarerGrundbetragdrittschuldner
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' Returns False while the auswahl reference is Nothing, so the
    ''' auswahl_unpfaendbarerGrundbetrag.drittschuldner element is left out.
    ''' </summary>
    Public Overridable Function ShouldSerializeauswahl_unpfaendbarerGrundbetragdrittschuldner() As Boolean
        Return Not System.Object.Equals(Me.mauswahl_unpfaendbarerGrundbetragdrittschuldner, Nothing)
    End Function

#End Region

#Region " Serialization functions"

    ''' <summary>
    ''' Produces indented XML with this class as the root element, built the same way as in the
    ''' other two classes.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try

            ms = New System.IO.MemoryStream
            Dim xmlws As New System.Xml.XmlWriterSettings()
            xmlws.Indent = True
            xmlws.IndentChars = "  "
            xmlws.NewLineOnAttributes = True
            Dim w As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xmlws)

            SerializerXml.serialize(w, Me)
            ' Moves back to the start of the stream so the reader returns the whole document.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            Return sr.ReadToEnd

        Finally
            ' Releases the reader and then the memory stream, also when serialization throws.
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Clears both outputs before parsing, so a failed parse leaves obj as Nothing and returns
    ''' False with the error.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommen, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Keeps only the success flag and drops the error.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommen) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Throws on malformed XML, on a wrong root element, or on Nothing input.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommen
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommen)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Leaves the given stream open and reads it from its current position.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommen
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommen)
    End Function

    ''' <summary>
    ''' Returns False with the error instead of throwing when saving fails.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Serializes before creating or overwriting the file, and WriteLine appends a line break after
    ''' the XML.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing

        Try
            Dim s = Me.Serialize
            Dim fi As New System.IO.FileInfo(fileName)
            sw = fi.CreateText
            sw.WriteLine(s)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' On any load or parse error, obj stays Nothing and the error is returned with False.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommen, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as the three-argument form, without the error detail.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommen) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Opens an existing file read-only, reads it fully, closes it, then parses the text through
    ''' Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenErgaenzendeAntraegeGeldleistungUndArbeitseinkommen
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing

        Try
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            Dim s As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(s)
        Finally
            ' Disposing again after Close is harmless and covers the path where reading fails
            ' before the Close calls.
            If fs IsNot Nothing Then
                fs.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try

    End Function
#End Region
End Class
