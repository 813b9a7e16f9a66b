''' <summary>
''' Maps one XML element of type "type.Personensuche.Abrufdaten.Wohnung" onto an object that
''' XmlSerializer can read and write, with one backing field and property per child element. The
''' DateTime and Boolean setters also set a private flag, while the public ShouldSerialize methods
''' are what XmlSerializer asks before writing each element. Serialize turns the instance into
''' indented XML text through one shared serializer that is created on first use. Deserialize and
''' LoadFromFile rebuild an instance from a string, a stream or a file, and SaveToFile writes the
''' output of Serialize to disk. The overloads with a ByRef exception wrap the throwing versions and
''' return False instead of throwing.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 System.ComponentModel.DesignerCategory("code"),
 System.Xml.Serialization.XmlType(TypeName:="type.Personensuche.Abrufdaten.Wohnung", [Namespace]:="http://www.osci.de/xmeld33")>
Public Class typePersonensucheAbrufdatenWohnung

#Region "  Properties (Fields)"

    ''' <summary>
    ''' Each flag is set to True by its matching property setter and stays True for the life of the
    ''' instance, even if the same value is assigned again.
    ''' </summary>
    Dim _shouldSerializewohnungaktuell As Boolean
    Dim _shouldSerializedatumDesWohnungsstatuswechsels As Boolean
    Dim _shouldSerializedatumMitteilungWohnungsstatuswechsel As Boolean
    Dim _shouldSerializedatumDesWohnungsstatuswechselsVonAmtsWegen As Boolean
    Dim _shouldSerializedatumDerAnmeldungVonAmtsWegen As Boolean
    Dim _shouldSerializedatumDerAbmeldungVonAmtsWegen As Boolean
    Dim _shouldSerializedatumAnmeldungBeiAnmeldebehoerde As Boolean
    Dim _shouldSerializedatumAbmeldungBeiAnmeldebehoerde As Boolean

#End Region

    ''' <summary>
    ''' Until a setter runs, the DateTime fields hold DateTime.MinValue, mwohnungaktuell holds False
    ''' and manschrift holds Nothing.
    ''' </summary>
    Private manschrift As typePersonensucheAbrufdatenAnschriftMelderecht
    Private mdatumAbmeldungBeiAnmeldebehoerde As System.DateTime
    Private mdatumAnmeldungBeiAnmeldebehoerde As System.DateTime
    Private mdatumDerAbmeldungVonAmtsWegen As System.DateTime
    Private mdatumDerAnmeldungVonAmtsWegen As System.DateTime
    Private mdatumDesAuszugs As TeilbekanntesDatumMitUnbekannt
    Private mdatumDesBeziehens As TagesdatumMitUnbekannt
    Private mdatumDesWohnungsstatuswechselsVonAmtsWegen As System.DateTime
    Private mdatumMitteilungWohnungsstatuswechsel As System.DateTime
    Private mdatumDesWohnungsstatuswechsels As System.DateTime
    Private mstatusderwohnung As CodeWohnungsstatus
    Private martderwohnung As CodeWohnungsart
    Private mdatumLetzterWegzugAusland As TeilbekanntesDatumMitUnbekannt
    Private mwohnungaktuell As Boolean
    Private mwohnungsgeber As typeWohnungsgeber

    ''' <summary>
    ''' One serializer for this type, shared by all instances and created on first use by
    ''' SerializerXml.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Public Sub New()
    End Sub

    Public Property anschrift() As typePersonensucheAbrufdatenAnschriftMelderecht
        Get
            Return manschrift
        End Get
        Set(ByVal value As typePersonensucheAbrufdatenAnschriftMelderecht)
            manschrift = value
        End Set
    End Property

    ''' <summary>
    ''' DataType "date" makes the serializer write and read only the calendar date in xs:date form,
    ''' so any time of day held in the value is not written.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(DataType:="date")>
    Public Property datumAbmeldungBeiAnmeldebehoerde() As System.DateTime
        Get
            Return mdatumAbmeldungBeiAnmeldebehoerde
        End Get
        Set(ByVal value As System.DateTime)
            mdatumAbmeldungBeiAnmeldebehoerde = value
            ' Marks the value as explicitly assigned. The other DateTime setters and the Boolean
            ' setter follow the same pattern.
            _shouldSerializedatumAbmeldungBeiAnmeldebehoerde = True
        End Set
    End Property

    <System.Xml.Serialization.XmlElement(DataType:="date")>
    Public Property datumAnmeldungBeiAnmeldebehoerde() As System.DateTime
        Get
            Return mdatumAnmeldungBeiAnmeldebehoerde
        End Get
        Set(ByVal value As System.DateTime)
            mdatumAnmeldungBeiAnmeldebehoerde = value
            _shouldSerializedatumAnmeldungBeiAnmeldebehoerde = True
        End Set
    End Property

    <System.Xml.Serialization.XmlElement(DataType:="date")>
    Public Property datumDerAbmeldungVonAmtsWegen() As System.DateTime
        Get
            Return mdatumDerAbmeldungVonAmtsWegen
        End Get
        Set(ByVal value As System.DateTime)
            mdatumDerAbmeldungVonAmtsWegen = value
            _shouldSerializedatumDerAbmeldungVonAmtsWegen = True
        End Set
    End Property

    <System.Xml.Serialization.XmlElement(DataType:="date")>
    Public Property datumDerAnmeldungVonAmtsWegen() As System.DateTime
        Get
            Return mdatumDerAnmeldungVonAmtsWegen
        End Get
        Set(ByVal value As System.DateTime)
            mdatumDerAnmeldungVonAmtsWegen = value
            _shouldSerializedatumDerAnmeldungVonAmtsWegen = True
        End Set
    End Property

    Public Property datumDesAuszugs() As TeilbekanntesDatumMitUnbekannt
        Get
            Return mdatumDesAuszugs
        End Get
        Set(ByVal value As TeilbekanntesDatumMitUnbekannt)
            mdatumDesAuszugs = value
        End Set
    End Property

    Public Property datumDesBeziehens() As TagesdatumMitUnbekannt
        Get
            Return mdatumDesBeziehens
        End Get
        Set(ByVal value As TagesdatumMitUnbekannt)
            mdatumDesBeziehens = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElement(DataType:="date")>
    Public Property datumDesWohnungsstatuswechselsVonAmtsWegen() As System.DateTime
        Get
            Return mdatumDesWohnungsstatuswechselsVonAmtsWegen
        End Get
        Set(ByVal value As System.DateTime)
            mdatumDesWohnungsstatuswechselsVonAmtsWegen = value
            _shouldSerializedatumDesWohnungsstatuswechselsVonAmtsWegen = True
        End Set
    End Property

    <System.Xml.Serialization.XmlElement(DataType:="date")>
    Public Property datumMitteilungWohnungsstatuswechsel() As System.DateTime
        Get
            Return mdatumMitteilungWohnungsstatuswechsel
        End Get
        Set(ByVal value As System.DateTime)
            mdatumMitteilungWohnungsstatuswechsel = value
            _shouldSerializedatumMitteilungWohnungsstatuswechsel = True
        End Set
    End Property

    <System.Xml.Serialization.XmlElement(DataType:="date")>
    Public Property datumDesWohnungsstatuswechsels() As System.DateTime
        Get
            Return mdatumDesWohnungsstatuswechsels
        End Get
        Set(ByVal value As System.DateTime)
            mdatumDesWohnungsstatuswechsels = value
            _shouldSerializedatumDesWohnungsstatuswechsels = True
        End Set
    End Property

    Public Property statusderwohnung() As CodeWohnungsstatus
        Get
            Return mstatusderwohnung
        End Get
        Set(ByVal value As CodeWohnungsstatus)
            mstatusderwohnung = value
        End Set
    End Property

    Public Property artderwohnung() As CodeWohnungsart
        Get
            Return martderwohnung
        End Get
        Set(ByVal value As CodeWohnungsart)
            martderwohnung = value
        End Set
    End Property

    Public Property datumLetzterWegzugAusland() As TeilbekanntesDatumMitUnbekannt
        Get
            Return mdatumLetzterWegzugAusland
        End Get
        Set(ByVal value As TeilbekanntesDatumMitUnbekannt)
            mdatumLetzterWegzugAusland = value
        End Set
    End Property

    ''' <summary>
    ''' The element name contains a dot, which a VB identifier cannot contain, so the name is given
    ''' here instead of being taken from the property.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("wohnung.aktuell")>
    Public Property wohnungaktuell() As Boolean
        Get
            Return mwohnungaktuell
        End Get
        Set(ByVal value As Boolean)
            mwohnungaktuell = value
            _shouldSerializewohnungaktuell = True
        End Set
    End Property

    Public Property wohnungsgeber() As typeWohnungsgeber
        Get
            Return mwohnungsgeber
        End Get
        Set(ByVal value As typeWohnungsgeber)
            mwohnungsgeber = value
        End Set
    End Property

    ''' <summary>
    ''' Creates the serializer once and caches it in the shared field, because building an
    ''' XmlSerializer is costly. Every later Serialize and Deserialize call reuses it.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAbrufdatenWohnung))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' XmlSerializer calls a public method named ShouldSerialize plus the property name and leaves
    ''' that element out when it returns False. The DateTime is boxed before the comparison, so
    ''' Object.Equals against Nothing is False and this returns True even for DateTime.MinValue. The
    ''' same holds for the other DateTime checks below.
    ''' </summary>
    Public Overridable Function ShouldSerializedatumAbmeldungBeiAnmeldebehoerde() As Boolean
        Return Not Object.Equals(mdatumAbmeldungBeiAnmeldebehoerde, Nothing)
    End Function

    Public Overridable Function ShouldSerializedatumAnmeldungBeiAnmeldebehoerde() As Boolean
        Return Not Object.Equals(mdatumAnmeldungBeiAnmeldebehoerde, Nothing)
    End Function

    Public Overridable Function ShouldSerializedatumDerAbmeldungVonAmtsWegen() As Boolean
        Return Not Object.Equals(mdatumDerAbmeldungVonAmtsWegen, Nothing)
    End Function

    Public Overridable Function ShouldSerializedatumDerAnmeldungVonAmtsWegen() As Boolean
        Return Not Object.Equals(mdatumDerAnmeldungVonAmtsWegen, Nothing)
    End Function

    Public Overridable Function ShouldSerializedatumDesWohnungsstatuswechselsVonAmtsWegen() As Boolean
        Return Not Object.Equals(mdatumDesWohnungsstatuswechselsVonAmtsWegen, Nothing)
    End Function

    Public Overridable Function ShouldSerializedatumMitteilungWohnungsstatuswechsel() As Boolean
        Return Not Object.Equals(mdatumMitteilungWohnungsstatuswechsel, Nothing)
    End Function

    Public Overridable Function ShouldSerializedatumDesWohnungsstatuswechsels() As Boolean
        Return Not Object.Equals(mdatumDesWohnungsstatuswechsels, Nothing)
    End Function

    ''' <summary>
    ''' mwohnungaktuell is boxed the same way, so this returns True for both values. An instance
    ''' that never set the property still writes wohnung.aktuell with false.
    ''' </summary>
    Public Overridable Function ShouldSerializewohnungaktuell() As Boolean
        Return Not Object.Equals(mwohnungaktuell, Nothing)
    End Function

    ''' <summary>
    ''' manschrift is a class reference, so this is a real null test: an unset address returns False
    ''' and the anschrift element is left out.
    ''' </summary>
    Public Overridable Function ShouldSerializeanschrift() As Boolean
        Return Not Object.Equals(manschrift, Nothing)
    End Function

    Public Overridable Function ShouldSerializedatumDesAuszugs() As Boolean
        Return Not Object.Equals(mdatumDesAuszugs, Nothing)
    End Function

    Public Overridable Function ShouldSerializedatumDesBeziehens() As Boolean
        Return Not Object.Equals(mdatumDesBeziehens, Nothing)
    End Function

    Public Overridable Function ShouldSerializestatusderwohnung() As Boolean
        Return Not Object.Equals(mstatusderwohnung, Nothing)
    End Function

    Public Overridable Function ShouldSerializeartderwohnung() As Boolean
        Return Not Object.Equals(martderwohnung, Nothing)
    End Function

    Public Overridable Function ShouldSerializedatumLetzterWegzugAusland() As Boolean
        Return Not Object.Equals(mdatumLetzterWegzugAusland, Nothing)
    End Function

    Public Overridable Function ShouldSerializewohnungsgeber() As Boolean
        Return Not Object.Equals(mwohnungsgeber, Nothing)
    End Function

    ''' <summary>
    ''' Writes the object into a memory stream with two-space indentation and each attribute on its
    ''' own line, then reads the bytes back as a string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try
            memoryStream = New System.IO.MemoryStream()
            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xmlWriterSettings.Indent = True
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = True
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewinding is required because writing leaves the position at the end of the stream,
            ' and reading from there would return an empty string.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New System.IO.StreamReader(memoryStream)
            Return streamReader.ReadToEnd()
        Finally
            ' Disposing the reader also closes the memory stream. The second check releases the
            ' memory stream when serialization throws before the reader exists.
            If streamReader IsNot Nothing Then
                streamReader.Dispose()
            End If
            If memoryStream IsNot Nothing Then
                memoryStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' obj and exception are cleared first. On failure the caller gets False, obj as Nothing and
    ''' the caught exception, for example from malformed XML or from a root element that does not
    ''' match this type. On success exception stays Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAbrufdatenWohnung, ByRef exception As System.Exception) As Boolean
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
    ''' Same as the three-argument overload, but the exception is discarded, so the caller learns
    ''' only success or failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAbrufdatenWohnung) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Wraps the string in an XmlReader for the serializer, and parse errors propagate to the
    ''' caller. Only the StringReader is disposed in Finally.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As typePersonensucheAbrufdatenWohnung
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), typePersonensucheAbrufdatenWohnung)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open, so the caller still
    ''' owns and disposes it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typePersonensucheAbrufdatenWohnung
        Return CType(SerializerXml.Deserialize(s), typePersonensucheAbrufdatenWohnung)
    End Function

    ''' <summary>
    ''' Returns False and hands back the exception, instead of throwing, when serialization or
    ''' writing the file fails.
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
    ''' Serialize runs before the file is opened, so a serialization error leaves any existing file
    ''' untouched. CreateText creates the file or overwrites an existing one, and WriteLine adds a
    ''' line break after the XML.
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
            ' After the explicit Close this Dispose has no further effect. It releases the file
            ' when WriteLine throws before Close is reached.
            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A missing file, an unreadable file and bad XML all end here as False, with obj as Nothing
    ''' and the exception returned.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdatenWohnung, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdatenWohnung) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' FileMode.Open throws when the file does not exist. The whole file is read into a string and
    ''' both streams are closed before parsing, so the file is released before Deserialize runs.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAbrufdatenWohnung
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            Return Deserialize(xmlString)
        Finally
            ' Disposing streams that are already closed is harmless. These calls release the file
            ' when reading throws before the Close calls.
            If file IsNot Nothing Then
                file.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class
