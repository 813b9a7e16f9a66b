Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Bank details, serialized as the XML type Type.GDS.Bankverbindung. Any property without an
''' XmlElement attribute is written as an element named exactly like the property, for example iban
''' or bic.
''' </summary>
<Serializable()>
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<DesignerCategoryAttribute("code")>
<XmlTypeAttribute(TypeName:="Type.GDS.Bankverbindung", [Namespace]:="http://www.xjustiz.de")>
Public Class TypeGDSBankverbindung

   Private _shouldSerializesepamandat As Boolean

   Private mbankverbindungsnummer As String

   Private mbank As String

   Private mkontoinhaber As String

   Private miban As String

   Private mbic As String

   ' falls nicht angegeben = false
   Private msepamandat As Boolean = False

   ''' <summary>
   ''' The nested SEPA direct-debit block. While it is Nothing, ShouldSerializesepabasislastschrift
   ''' returns False and no sepa-basislastschrift element is written.
   ''' </summary>
   Private msepabasislastschrift As TypeGDSBankverbindungSepabasislastschrift

   Private mverwendungszweck As String

   ''' <summary>
   ''' One cached serializer for this class, shared by all instances. It is filled lazily by
   ''' SerializerXml and kept apart from the caches of the other classes.
   ''' </summary>
   Private Shared _serializerXml As XmlSerializer

   Public Property bankverbindungsnummer As String
      Get
         Return Me.mbankverbindungsnummer
      End Get
      Set(value As String)
         Me.mbankverbindungsnummer = value
      End Set
   End Property

   Public Property bank As String
      Get
         Return Me.mbank
      End Get
      Set(value As String)
         Me.mbank = value
      End Set
   End Property

   Public Property kontoinhaber As String
      Get
         Return Me.mkontoinhaber
      End Get
      Set(value As String)
         Me.mkontoinhaber = value
      End Set
   End Property

   Public Property iban As String
      Get
         Return Me.miban
      End Get
      Set(value As String)
         Me.miban = value
      End Set
   End Property

   Public Property bic As String
      Get
         Return Me.mbic
      End Get
      Set(value As String)
         Me.mbic = value
      End Set
   End Property

   ''' <summary>
   ''' The element name carries a hyphen, so it differs from the property name. Renaming the
   ''' property does not change the XML, but changing this attribute does.
   ''' </summary>
   <XmlElementAttribute("sepa-mandat")>
   <DefaultValueAttribute(False)>
   Public Property sepamandat As Boolean
      Get
         Return Me.msepamandat
      End Get
      Set(value As Boolean)
         Me.msepamandat = value
         Me._shouldSerializesepamandat = True
      End Set
   End Property

   ''' <summary>
   ''' This element's children come from the members of TypeGDSBankverbindungSepabasislastschrift,
   ''' so changes there change the shape of this element.
   ''' </summary>
   <XmlElementAttribute("sepa-basislastschrift")>
   Public Property sepabasislastschrift As TypeGDSBankverbindungSepabasislastschrift
      Get
         Return Me.msepabasislastschrift
      End Get
      Set(value As TypeGDSBankverbindungSepabasislastschrift)
         Me.msepabasislastschrift = value
      End Set
   End Property

   Public Property verwendungszweck As String
      Get
         Return Me.mverwendungszweck
      End Get
      Set(value As String)
         Me.mverwendungszweck = value
      End Set
   End Property

   Public Overridable Function ShouldSerializesepamandat() As Boolean
      Return Not Object.Equals(Me.msepamandat, Nothing)
   End Function

   ''' <summary>
   ''' Object.Equals with Nothing is true only when the field holds no object, so the element is
   ''' written exactly when a block has been assigned.
   ''' </summary>
   Public Overridable Function ShouldSerializesepabasislastschrift() As Boolean
      Return Not Object.Equals(Me.msepabasislastschrift, Nothing)
   End Function

   ''' <summary>
   ''' XmlSerializer finds ShouldSerialize methods by name and skips the matching element when one
   ''' returns False. Both Nothing and an empty string are skipped here, so a value of "" is not
   ''' written and reads back as Nothing.
   ''' </summary>
   Public Overridable Function ShouldSerializebankverbindungsnummer() As Boolean
      Return Not String.IsNullOrEmpty(Me.bankverbindungsnummer)
   End Function

   Public Overridable Function ShouldSerializebank() As Boolean
      Return Not String.IsNullOrEmpty(Me.bank)
   End Function

   Public Overridable Function ShouldSerializekontoinhaber() As Boolean
      Return Not String.IsNullOrEmpty(Me.kontoinhaber)
   End Function

   Public Overridable Function ShouldSerializeiban() As Boolean
      Return Not String.IsNullOrEmpty(Me.iban)
   End Function

   Public Overridable Function ShouldSerializebic() As Boolean
      Return Not String.IsNullOrEmpty(Me.bic)
   End Function

   Public Overridable Function ShouldSerializeverwendungszweck() As Boolean
      Return Not String.IsNullOrEmpty(Me.verwendungszweck)
   End Function

   ''' <summary>
   ''' Builds the serializer on the first call and returns the cached one afterwards. Generating a
   ''' serializer is costly, so every Serialize and Deserialize call shares this instance.
   ''' </summary>
   Private Shared ReadOnly Property SerializerXml As XmlSerializer
      Get
         If (_serializerXml Is Nothing) Then
            _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSBankverbindung))
         End If
         Return _serializerXml
      End Get
   End Property

   ''' <summary>
   ''' Writes the whole object into a memory buffer through an XmlWriter, then reads the buffer back
   ''' as text. The result is the complete document, including the XML declaration.
   ''' </summary>
   Public Overridable Function Serialize() As String
      Dim ret As String
      Dim srTemp As StreamReader = Nothing
      Dim mstream As MemoryStream = Nothing

      Try
         mstream = New MemoryStream()
         Dim xtsSettings As XmlWriterSettings = New XmlWriterSettings
         ' Two-space indentation. NewLineOnAttributes puts each attribute of an element on its own
         ' line, such as namespace declarations on the root.
         xtsSettings.Indent = True
         xtsSettings.IndentChars = "  "
         xtsSettings.NewLineOnAttributes = True
         Dim xw As XmlWriter = XmlWriter.Create(mstream, xtsSettings)
         SerializerXml.Serialize(xw, Me)
         ' After serializing, the stream position sits at the end of the buffer. Without this
         ' rewind, ReadToEnd would return an empty string.
         mstream.Seek(0, SeekOrigin.Begin)
         srTemp = New StreamReader(mstream)
         ret = srTemp.ReadToEnd()
      Finally
         ' Disposing the reader also disposes the memory stream beneath it. The second Dispose is
         ' then harmless, and it still cleans up when the reader was never created.
         If srTemp IsNot Nothing Then
            srTemp.Dispose()
         End If

         If mstream IsNot Nothing Then
            mstream.Dispose()
         End If
      End Try
      Return ret
   End Function

   ''' <summary>
   ''' Never throws. Any failure from the throwing overload is returned through exception, and the
   ''' call returns False.
   ''' </summary>
   Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSBankverbindung, ByRef exception As Exception) As Boolean
      exception = Nothing
      ' Both out values are reset first, so after a failure obj is Nothing rather than an earlier
      ' value held by the caller.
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
   ''' Same as the three-argument overload, but the caught exception is thrown away. The caller only
   ''' learns success or failure.
   ''' </summary>
   Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSBankverbindung) As Boolean
      Dim ex As Exception = Nothing
      Return Deserialize(input, obj, ex)
   End Function

   ''' <summary>
   ''' Throws on malformed XML or a wrong root element. If input is Nothing, the StringReader
   ''' constructor throws ArgumentNullException, and the wrapping overloads turn that into a False
   ''' result.
   ''' </summary>
   Public Shared Function Deserialize(input As String) As TypeGDSBankverbindung
      Dim srTemp As StringReader = Nothing
      Try
         srTemp = New StringReader(input)
         Return (CType(SerializerXml.Deserialize(XmlReader.Create(srTemp)), TypeGDSBankverbindung))
      Finally

         If srTemp IsNot Nothing Then
            srTemp.Dispose()
         End If

      End Try
   End Function

   ''' <summary>
   ''' Reads from the caller's stream at its current position and leaves the stream open. Closing it
   ''' is the caller's job.
   ''' </summary>
   Public Shared Function Deserialize(s As Stream) As TypeGDSBankverbindung
      Return CType(SerializerXml.Deserialize(s), TypeGDSBankverbindung)
   End Function

   ''' <summary>
   ''' Non-throwing wrapper. Errors from serializing, creating the file, or writing come back
   ''' through exception with a False result.
   ''' </summary>
   Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
      exception = Nothing
      Try
         SaveToFile(fileName)
         Return True
      Catch e As Exception
         exception = e
         Return False
      End Try
   End Function

   ''' <summary>
   ''' Serializes first and only then opens the file. If serialization fails, an existing file keeps
   ''' its old content.
   ''' </summary>
   Public Overridable Sub SaveToFile(fileName As String)
      Dim sw As StreamWriter = Nothing
      Try
         Dim xmlText As String = Serialize()
         Dim fi As FileInfo = New FileInfo(fileName)
         ' CreateText creates the file or truncates an existing one, and writes UTF-8 text. The
         ' folder must already exist.
         sw = fi.CreateText()
         ' WriteLine adds a line terminator after the closing root tag. Deserialize accepts the
         ' trailing whitespace.
         sw.WriteLine(xmlText)
         sw.Close()
      Finally

         ' This Dispose follows the Close above on success and does nothing more. It only matters
         ' when an exception skipped the Close.
         If sw IsNot Nothing Then
            sw.Dispose()
         End If

      End Try
   End Sub

   ''' <summary>
   ''' Non-throwing wrapper around LoadFromFile(String). obj and exception are reset first, so a
   ''' missing file or bad XML leaves obj as Nothing.
   ''' </summary>
   Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSBankverbindung, ByRef exception As Exception) As Boolean
      exception = Nothing
      obj = Nothing
      Try
         obj = LoadFromFile(fileName)
         Return True
      Catch e As Exception
         exception = e
         Return False
      End Try
   End Function

   ''' <summary>
   ''' Discards the exception and reports only success or failure.
   ''' </summary>
   Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSBankverbindung) As Boolean
      Dim ex As Exception = Nothing
      Return LoadFromFile(fileName, obj, ex)
   End Function

   ''' <summary>
   ''' Reads the whole file into memory and parses the text. Throws on any file or XML error.
   ''' </summary>
   Public Shared Function LoadFromFile(fileName As String) As TypeGDSBankverbindung
      Dim fs As FileStream = Nothing
      Dim sr As StreamReader = Nothing
      Try
         ' FileMode.Open needs an existing file. A missing path throws FileNotFoundException
         ' instead of creating the file.
         fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
         sr = New StreamReader(fs)
         Dim xmlText As String = sr.ReadToEnd()
         ' Both streams are closed before parsing, so the file is not held open while the XML is
         ' deserialized.
         sr.Close()
         fs.Close()
         Return Deserialize(xmlText)
      Finally

         ' On success these Dispose calls follow the Close calls and do nothing. They matter when
         ' reading throws part way through.
         If fs IsNot Nothing Then
            fs.Dispose()
         End If

         If sr IsNot Nothing Then
            sr.Dispose()
         End If

      End Try
   End Function

End Class

''' <summary>
''' Death record, serialized as the XML type Type.GDS.Tod. The date is held both as a period and as
''' a string, and each is written whenever it is set.
''' </summary>
<Serializable()>
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<DesignerCategoryAttribute("code")>
<XmlTypeAttribute(TypeName:="Type.GDS.Tod", [Namespace]:="http://www.xjustiz.de")>
Public Class TypeGDSTod

   Private _shouldSerializetodErklaert As Boolean

   Private _shouldSerializeeintragungsdatum As Boolean

   ''' <summary>
   ''' Written as the sterbedatumZeitraum element when it is not Nothing. Nothing here checks it
   ''' against sterbedatum.
   ''' </summary>
   Private msterbedatumZeitraum As TypeGDSXdomeaZeitraumType

   Private msterbedatum As String

   Private msterbeort As TypeGDSAnschrift

   Private msterbestandesamtBehoerdennummer As String

   Private msterbestandesamtName As String

   Private msterberegisternummer As String

   Private msterberegisterart As CodeGDSRegisterart

   ''' <summary>
   ''' Holds Date's default value until assigned. ShouldSerializeeintragungsdatum depends on the
   ''' flag set in the setter, not on this value.
   ''' </summary>
   Private meintragungsdatum As Date

   Private mtodErklaert As Boolean

   Private Shared _serializerXml As XmlSerializer

   Public Property sterbedatumZeitraum As TypeGDSXdomeaZeitraumType
      Get
         Return Me.msterbedatumZeitraum
      End Get
      Set(value As TypeGDSXdomeaZeitraumType)
         Me.msterbedatumZeitraum = value
      End Set
   End Property

   Public Property sterbedatum As String
      Get
         Return Me.msterbedatum
      End Get
      Set(value As String)
         Me.msterbedatum = value
      End Set
   End Property

   Public Property sterbeort As TypeGDSAnschrift
      Get
         Return Me.msterbeort
      End Get
      Set(value As TypeGDSAnschrift)
         Me.msterbeort = value
      End Set
   End Property

   Public Property sterbestandesamtBehoerdennummer As String
      Get
         Return Me.msterbestandesamtBehoerdennummer
      End Get
      Set(value As String)
         Me.msterbestandesamtBehoerdennummer = value
      End Set
   End Property

   Public Property sterbestandesamtName As String
      Get
         Return Me.msterbestandesamtName
      End Get
      Set(value As String)
         Me.msterbestandesamtName = value
      End Set
   End Property

   Public Property sterberegisternummer As String
      Get
         Return Me.msterberegisternummer
      End Get
      Set(value As String)
         Me.msterberegisternummer = value
      End Set
   End Property

   Public Property sterberegisterart As CodeGDSRegisterart
      Get
         Return Me.msterberegisterart
      End Get
      Set(value As CodeGDSRegisterart)
         Me.msterberegisterart = value
      End Set
   End Property

   ''' <summary>
   ''' DataType date writes only the calendar day in xs:date form. Any time of day in the value is
   ''' dropped on output and is midnight after reading back.
   ''' </summary>
   <XmlElementAttribute(DataType:="date")>
   Public Property eintragungsdatum As Date
      Get
         Return Me.meintragungsdatum
      End Get
      Set(value As Date)
         Me.meintragungsdatum = value
         ' The flag is set by any assignment, including Date's default value, and nothing resets
         ' it. XmlSerializer also assigns through this setter when reading, so a loaded record
         ' that had the element writes it again.
         Me._shouldSerializeeintragungsdatum = True
      End Set
   End Property

   Public Property todErklaert As Boolean
      Get
         Return Me.mtodErklaert
      End Get
      Set(value As Boolean)
         Me.mtodErklaert = value
         Me._shouldSerializetodErklaert = True
      End Set
   End Property

   Public Overridable Function ShouldSerializeeintragungsdatum() As Boolean
      ' The element is written only after a date has been set through the property.
      Return Me._shouldSerializeeintragungsdatum
   End Function

   Public Overridable Function ShouldSerializetodErklaert() As Boolean
      Return Not Object.Equals(Me.mtodErklaert, Nothing)
   End Function

   ''' <summary>
   ''' Written exactly when a period object has been assigned. Object.Equals with Nothing is true
   ''' only for a null field.
   ''' </summary>
   Public Overridable Function ShouldSerializesterbedatumZeitraum() As Boolean
      Return Not Object.Equals(Me.msterbedatumZeitraum, Nothing)
   End Function

   ''' <summary>
   ''' Same null check for the place of death. An assigned but empty address object is still
   ''' written.
   ''' </summary>
   Public Overridable Function ShouldSerializesterbeort() As Boolean
      Return Not Object.Equals(Me.msterbeort, Nothing)
   End Function

   Public Overridable Function ShouldSerializesterberegisterart() As Boolean
      Return Not Object.Equals(Me.msterberegisterart, Nothing)
   End Function

   ''' <summary>
   ''' The death date is kept as free text and not parsed. Nothing and "" both leave the element
   ''' out.
   ''' </summary>
   Public Overridable Function ShouldSerializesterbedatum() As Boolean
      Return Not String.IsNullOrEmpty(Me.sterbedatum)
   End Function

   ''' <summary>
   ''' Both registry-office fields are checked separately, so either one may appear without the
   ''' other.
   ''' </summary>
   Public Overridable Function ShouldSerializesterbestandesamtBehoerdennummer() As Boolean
      Return Not String.IsNullOrEmpty(Me.sterbestandesamtBehoerdennummer)
   End Function

   Public Overridable Function ShouldSerializesterbestandesamtName() As Boolean
      Return Not String.IsNullOrEmpty(Me.sterbestandesamtName)
   End Function

   Public Overridable Function ShouldSerializesterberegisternummer() As Boolean
      Return Not String.IsNullOrEmpty(Me.sterberegisternummer)
   End Function

   ''' <summary>
   ''' Own cached serializer for TypeGDSTod, built on first use. It is independent of the caches in
   ''' the other three classes.
   ''' </summary>
   Private Shared ReadOnly Property SerializerXml As XmlSerializer
      Get
         If (_serializerXml Is Nothing) Then
            _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSTod))
         End If
         Return _serializerXml
      End Get
   End Property

   ''' <summary>
   ''' Same buffer round trip as the bank-details class: serialize into memory, rewind, read back as
   ''' text.
   ''' </summary>
   Public Overridable Function Serialize() As String
      Dim ret As String
      Dim srTemp As StreamReader = Nothing
      Dim mstream As MemoryStream = Nothing

      Try
         mstream = New MemoryStream()
         Dim xtsSettings As XmlWriterSettings = New XmlWriterSettings
         xtsSettings.Indent = True
         xtsSettings.IndentChars = "  "
         xtsSettings.NewLineOnAttributes = True
         Dim xw As XmlWriter = XmlWriter.Create(mstream, xtsSettings)
         SerializerXml.Serialize(xw, Me)
         ' Rewind before reading, or ReadToEnd starts at the end and returns an empty string.
         mstream.Seek(0, SeekOrigin.Begin)
         srTemp = New StreamReader(mstream)
         ret = srTemp.ReadToEnd()
      Finally
         If srTemp IsNot Nothing Then
            srTemp.Dispose()
         End If

         If mstream IsNot Nothing Then
            mstream.Dispose()
         End If
      End Try
      Return ret
   End Function

   ''' <summary>
   ''' Never throws. It resets obj and exception, then reports any failure through exception and a
   ''' False result.
   ''' </summary>
   Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSTod, ByRef exception As Exception) As Boolean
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

   Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSTod) As Boolean
      Dim ex As Exception = Nothing
      Return Deserialize(input, obj, ex)
   End Function

   ''' <summary>
   ''' Throws on malformed XML, a wrong root element, or input of Nothing. The non-throwing
   ''' overloads catch these.
   ''' </summary>
   Public Shared Function Deserialize(input As String) As TypeGDSTod
      Dim srTemp As StringReader = Nothing
      Try
         srTemp = New StringReader(input)
         Return (CType(SerializerXml.Deserialize(XmlReader.Create(srTemp)), TypeGDSTod))
      Finally

         If srTemp IsNot Nothing Then
            srTemp.Dispose()
         End If

      End Try
   End Function

   ''' <summary>
   ''' Leaves the caller's stream open and reads from its current position.
   ''' </summary>
   Public Shared Function Deserialize(s As Stream) As TypeGDSTod
      Return CType(SerializerXml.Deserialize(s), TypeGDSTod)
   End Function

   Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
      exception = Nothing
      Try
         SaveToFile(fileName)
         Return True
      Catch e As Exception
         exception = e
         Return False
      End Try
   End Function

   ''' <summary>
   ''' Builds the XML before touching the file, then creates or overwrites the file and writes the
   ''' text with a trailing line break.
   ''' </summary>
   Public Overridable Sub SaveToFile(fileName As String)
      Dim sw As StreamWriter = Nothing
      Try
         Dim xmlText As String = Serialize()
         Dim fi As FileInfo = New FileInfo(fileName)
         sw = fi.CreateText()
         sw.WriteLine(xmlText)
         sw.Close()
      Finally

         If sw IsNot Nothing Then
            sw.Dispose()
         End If

      End Try
   End Sub

   Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSTod, ByRef exception As Exception) As Boolean
      exception = Nothing
      obj = Nothing
      Try
         obj = LoadFromFile(fileName)
         Return True
      Catch e As Exception
         exception = e
         Return False
      End Try
   End Function

   Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSTod) As Boolean
      Dim ex As Exception = Nothing
      Return LoadFromFile(fileName, obj, ex)
   End Function

   ''' <summary>
   ''' Opens an existing file read-only, reads it fully, and closes it. Then it parses the text
   ''' through Deserialize(String), so the same errors surface here.
   ''' </summary>
   Public Shared Function LoadFromFile(fileName As String) As TypeGDSTod
      Dim fs As FileStream = Nothing
      Dim sr As StreamReader = Nothing
      Try
         fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
         sr = New StreamReader(fs)
         Dim xmlText As String = sr.ReadToEnd()
         sr.Close()
         fs.Close()
         Return Deserialize(xmlText)
      Finally

         If fs IsNot Nothing Then
            fs.Dispose()
         End If

         If sr IsNot Nothing Then
            sr.Dispose()
         End If

      End Try
   End Function

End Class

''' <summary>
''' Identity document, serialized as the XML type Type.GDS.Ausweisdokument, with the same set of
''' conversion and file methods as the other classes.
''' </summary>
<Serializable()>
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<DesignerCategoryAttribute("code")>
<XmlTypeAttribute(TypeName:="Type.GDS.Ausweisdokument", [Namespace]:="http://www.xjustiz.de")>
Public Class TypeGDSAusweisdokument

   Private mausweisart As CodeGDSAusweisartTyp3

   Private mausstellenderStaat As CodeGDSStaatenTyp3

   Private mausstellendeBehoerde As TypeGDSBehoerde

   Private mausweisID As String

   Private mgueltigkeit As TypeGDSXdomeaZeitraumType

   Private mzusatzinformation As String

   Private Shared _serializerXml As XmlSerializer

   Public Property ausweisart As CodeGDSAusweisartTyp3
      Get
         Return Me.mausweisart
      End Get
      Set(value As CodeGDSAusweisartTyp3)
         Me.mausweisart = value
      End Set
   End Property

   Public Property ausstellenderStaat As CodeGDSStaatenTyp3
      Get
         Return Me.mausstellenderStaat
      End Get
      Set(value As CodeGDSStaatenTyp3)
         Me.mausstellenderStaat = value
      End Set
   End Property

   Public Property ausstellendeBehoerde As TypeGDSBehoerde
      Get
         Return Me.mausstellendeBehoerde
      End Get
      Set(value As TypeGDSBehoerde)
         Me.mausstellendeBehoerde = value
      End Set
   End Property

   ''' <summary>
   ''' The element name contains a dot, which a property name cannot, so the attribute maps the
   ''' property to ausweis.ID.
   ''' </summary>
   <XmlElementAttribute("ausweis.ID")>
   Public Property ausweisID As String
      Get
         Return Me.mausweisID
      End Get
      Set(value As String)
         Me.mausweisID = value
      End Set
   End Property

   Public Property gueltigkeit As TypeGDSXdomeaZeitraumType
      Get
         Return Me.mgueltigkeit
      End Get
      Set(value As TypeGDSXdomeaZeitraumType)
         Me.mgueltigkeit = value
      End Set
   End Property

   Public Property zusatzinformation As String
      Get
         Return Me.mzusatzinformation
      End Get
      Set(value As String)
         Me.mzusatzinformation = value
      End Set
   End Property

   Public Overridable Function ShouldSerializeausweisart() As Boolean
      Return Not Object.Equals(Me.mausweisart, Nothing)
   End Function

   Public Overridable Function ShouldSerializeausstellenderStaat() As Boolean
      Return Not Object.Equals(Me.mausstellenderStaat, Nothing)
   End Function

   ''' <summary>
   ''' The issuing authority element is written exactly when an object is assigned.
   ''' </summary>
   Public Overridable Function ShouldSerializeausstellendeBehoerde() As Boolean
      Return Not Object.Equals(Me.mausstellendeBehoerde, Nothing)
   End Function

   ''' <summary>
   ''' The validity period is written whenever a period object is assigned, whatever its contents.
   ''' </summary>
   Public Overridable Function ShouldSerializegueltigkeit() As Boolean
      Return Not Object.Equals(Me.mgueltigkeit, Nothing)
   End Function

   ''' <summary>
   ''' An empty ID string counts as absent and produces no element, so it reads back as Nothing.
   ''' </summary>
   Public Overridable Function ShouldSerializeausweisID() As Boolean
      Return Not String.IsNullOrEmpty(Me.ausweisID)
   End Function

   Public Overridable Function ShouldSerializezusatzinformation() As Boolean
      Return Not String.IsNullOrEmpty(Me.zusatzinformation)
   End Function

   ''' <summary>
   ''' Cached serializer for this class alone, created lazily on the first conversion.
   ''' </summary>
   Private Shared ReadOnly Property SerializerXml As XmlSerializer
      Get
         If (_serializerXml Is Nothing) Then
            _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSAusweisdokument))
         End If
         Return _serializerXml
      End Get
   End Property

   ''' <summary>
   ''' Produces indented XML text by serializing into a memory stream, rewinding it, and reading it
   ''' back.
   ''' </summary>
   Public Overridable Function Serialize() As String
      Dim ret As String
      Dim srTemp As StreamReader = Nothing
      Dim mstream As MemoryStream = Nothing

      Try
         mstream = New MemoryStream()
         Dim xtsSettings As XmlWriterSettings = New XmlWriterSettings
         xtsSettings.Indent = True
         xtsSettings.IndentChars = "  "
         xtsSettings.NewLineOnAttributes = True
         Dim xw As XmlWriter = XmlWriter.Create(mstream, xtsSettings)
         SerializerXml.Serialize(xw, Me)
         mstream.Seek(0, SeekOrigin.Begin)
         srTemp = New StreamReader(mstream)
         ret = srTemp.ReadToEnd()
      Finally
         If srTemp IsNot Nothing Then
            srTemp.Dispose()
         End If

         If mstream IsNot Nothing Then
            mstream.Dispose()
         End If
      End Try
      Return ret
   End Function

   ''' <summary>
   ''' Non-throwing form. On failure obj stays Nothing and the caught exception is handed back.
   ''' </summary>
   Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSAusweisdokument, ByRef exception As Exception) As Boolean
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

   Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSAusweisdokument) As Boolean
      Dim ex As Exception = Nothing
      Return Deserialize(input, obj, ex)
   End Function

   ''' <summary>
   ''' StringReader feeds the text to an XmlReader. The StringReader is disposed in Finally whether
   ''' parsing succeeds or throws.
   ''' </summary>
   Public Shared Function Deserialize(input As String) As TypeGDSAusweisdokument
      Dim srTemp As StringReader = Nothing
      Try
         srTemp = New StringReader(input)
         Return (CType(SerializerXml.Deserialize(XmlReader.Create(srTemp)), TypeGDSAusweisdokument))
      Finally

         If srTemp IsNot Nothing Then
            srTemp.Dispose()
         End If

      End Try
   End Function

   Public Shared Function Deserialize(s As Stream) As TypeGDSAusweisdokument
      Return CType(SerializerXml.Deserialize(s), TypeGDSAusweisdokument)
   End Function

   ''' <summary>
   ''' Returns False with the exception instead of throwing when the file cannot be written.
   ''' </summary>
   Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
      exception = Nothing
      Try
         SaveToFile(fileName)
         Return True
      Catch e As Exception
         exception = e
         Return False
      End Try
   End Function

   ''' <summary>
   ''' Serializes, then writes through FileInfo.CreateText, replacing any existing file. A
   ''' serialization failure leaves the old file unchanged.
   ''' </summary>
   Public Overridable Sub SaveToFile(fileName As String)
      Dim sw As StreamWriter = Nothing
      Try
         Dim xmlText As String = Serialize()
         Dim fi As FileInfo = New FileInfo(fileName)
         sw = fi.CreateText()
         sw.WriteLine(xmlText)
         sw.Close()
      Finally

         If sw IsNot Nothing Then
            sw.Dispose()
         End If

      End Try
   End Sub

   Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSAusweisdokument, ByRef exception As Exception) As Boolean
      exception = Nothing
      obj = Nothing
      Try
         obj = LoadFromFile(fileName)
         Return True
      Catch e As Exception
         exception = e
         Return False
      End Try
   End Function

   Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSAusweisdokument) As Boolean
      Dim ex As Exception = Nothing
      Return LoadFromFile(fileName, obj, ex)
   End Function

   ''' <summary>
   ''' Reads the file into a string, closes both streams, then deserializes the text. Errors
   ''' propagate to the caller.
   ''' </summary>
   Public Shared Function LoadFromFile(fileName As String) As TypeGDSAusweisdokument
      Dim fs As FileStream = Nothing
      Dim sr As StreamReader = Nothing
      Try
         fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
         sr = New StreamReader(fs)
         Dim xmlText As String = sr.ReadToEnd()
         sr.Close()
         fs.Close()
         Return Deserialize(xmlText)
      Finally

         If fs IsNot Nothing Then
            fs.Dispose()
         End If

         If sr IsNot Nothing Then
            sr.Dispose()
         End If

      End Try
   End Function

End Class

''' <summary>
''' SEPA basic direct-debit details. AnonymousType means the schema has no named type for this
''' element. It appears only inline, as the content of sepa-basislastschrift inside the bank-details
''' element.
''' </summary>
<Serializable()>
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<DesignerCategoryAttribute("code")>
<XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
Public Class TypeGDSBankverbindungSepabasislastschrift

   ''' <summary>
   ''' Set by the mandatsdatum setter.
   ''' </summary>
   Private _shouldSerializemandatsdatum As Boolean

   Private mmandatsreferenz As String

   Private mmandatsdatum As Date

   Private mlastschrifttyp As CodeGDSLastschrifttyp

   Private Shared _serializerXml As XmlSerializer

   ''' <summary>
   ''' SEPA Mandatsreferenz
   ''' </summary>
   Public Property mandatsreferenz As String
      Get
         Return Me.mmandatsreferenz
      End Get
      Set(value As String)
         Me.mmandatsreferenz = value
      End Set
   End Property

   ''' <summary>
   ''' SEPA Mandatsdatum
   ''' </summary>
   <XmlElementAttribute(DataType:="date")>
   Public Property mandatsdatum As Date
      Get
         Return Me.mmandatsdatum
      End Get
      Set(value As Date)
         Me.mmandatsdatum = value
         Me._shouldSerializemandatsdatum = True
      End Set
   End Property

   ''' <summary>
   ''' SEPA Lastschrifttyp
   ''' </summary>
   Public Property lastschrifttyp As CodeGDSLastschrifttyp
      Get
         Return Me.mlastschrifttyp
      End Get
      Set(value As CodeGDSLastschrifttyp)
         Me.mlastschrifttyp = value
      End Set
   End Property

   Public Overridable Function ShouldSerializemandatsdatum() As Boolean
      Return Not Object.Equals(Me.mmandatsdatum, Nothing)
   End Function

   Public Overridable Function ShouldSerializelastschrifttyp() As Boolean
      ' Decides whether lastschrifttyp is written by comparing the field with Nothing through
      ' Object.Equals.
      Return Not Object.Equals(Me.mlastschrifttyp, Nothing)
   End Function

   ''' <summary>
   ''' Leaves out the mandate reference element when the string is Nothing or empty.
   ''' </summary>
   Public Overridable Function ShouldSerializemandatsreferenz() As Boolean
      Return Not String.IsNullOrEmpty(Me.mandatsreferenz)
   End Function

   ''' <summary>
   ''' Built on the first call, with this class as the root type. Serialize therefore writes this
   ''' block as a document of its own, apart from the bank-details element.
   ''' </summary>
   Private Shared ReadOnly Property SerializerXml As XmlSerializer
      Get
         If (_serializerXml Is Nothing) Then
            _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSBankverbindungSepabasislastschrift))
         End If
         Return _serializerXml
      End Get
   End Property

   ''' <summary>
   ''' Same in-memory round trip as the other classes, with two-space indentation and each attribute
   ''' on its own line.
   ''' </summary>
   Public Overridable Function Serialize() As String
      Dim ret As String
      Dim srTemp As StreamReader = Nothing
      Dim mstream As MemoryStream = Nothing

      Try
         mstream = New MemoryStream()
         Dim xtsSettings As XmlWriterSettings = New XmlWriterSettings
         xtsSettings.Indent = True
         xtsSettings.IndentChars = "  "
         xtsSettings.NewLineOnAttributes = True
         Dim xw As XmlWriter = XmlWriter.Create(mstream, xtsSettings)
         SerializerXml.Serialize(xw, Me)
         ' Rewinds the buffer so the reader starts at the first byte written.
         mstream.Seek(0, SeekOrigin.Begin)
         srTemp = New StreamReader(mstream)
         ret = srTemp.ReadToEnd()
      Finally
         If srTemp IsNot Nothing Then
            srTemp.Dispose()
         End If

         If mstream IsNot Nothing Then
            mstream.Dispose()
         End If
      End Try
      Return ret
   End Function

   ''' <summary>
   ''' Catches every exception from Deserialize(String). It returns False with obj set to Nothing
   ''' and the exception handed back.
   ''' </summary>
   Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSBankverbindungSepabasislastschrift, ByRef exception As Exception) As Boolean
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

   Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSBankverbindungSepabasislastschrift) As Boolean
      Dim ex As Exception = Nothing
      Return Deserialize(input, obj, ex)
   End Function

   ''' <summary>
   ''' Throws when the text is not well-formed XML, does not match this type, or is Nothing.
   ''' </summary>
   Public Shared Function Deserialize(input As String) As TypeGDSBankverbindungSepabasislastschrift
      Dim srTemp As StringReader = Nothing
      Try
         srTemp = New StringReader(input)
         Return (CType(SerializerXml.Deserialize(XmlReader.Create(srTemp)), TypeGDSBankverbindungSepabasislastschrift))
      Finally

         If srTemp IsNot Nothing Then
            srTemp.Dispose()
         End If

      End Try
   End Function

   ''' <summary>
   ''' Does not close or rewind the stream. Reading starts wherever the caller left the position.
   ''' </summary>
   Public Shared Function Deserialize(s As Stream) As TypeGDSBankverbindungSepabasislastschrift
      Return CType(SerializerXml.Deserialize(s), TypeGDSBankverbindungSepabasislastschrift)
   End Function

   Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
      exception = Nothing
      Try
         SaveToFile(fileName)
         Return True
      Catch e As Exception
         exception = e
         Return False
      End Try
   End Function

   ''' <summary>
   ''' The file content is exactly the Serialize result plus one line terminator. An existing file
   ''' is overwritten.
   ''' </summary>
   Public Overridable Sub SaveToFile(fileName As String)
      Dim sw As StreamWriter = Nothing
      Try
         Dim xmlText As String = Serialize()
         Dim fi As FileInfo = New FileInfo(fileName)
         sw = fi.CreateText()
         sw.WriteLine(xmlText)
         sw.Close()
      Finally

         If sw IsNot Nothing Then
            sw.Dispose()
         End If

      End Try
   End Sub

   ''' <summary>
   ''' Non-throwing load. Both out values start as Nothing, and the exception is filled only on
   ''' failure.
   ''' </summary>
   Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSBankverbindungSepabasislastschrift, ByRef exception As Exception) As Boolean
      exception = Nothing
      obj = Nothing
      Try
         obj = LoadFromFile(fileName)
         Return True
      Catch e As Exception
         exception = e
         Return False
      End Try
   End Function

   Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSBankverbindungSepabasislastschrift) As Boolean
      Dim ex As Exception = Nothing
      Return LoadFromFile(fileName, obj, ex)
   End Function

   ''' <summary>
   ''' Throws FileNotFoundException for a missing path and an XML exception for bad content.
   ''' </summary>
   Public Shared Function LoadFromFile(fileName As String) As TypeGDSBankverbindungSepabasislastschrift
      Dim fs As FileStream = Nothing
      Dim sr As StreamReader = Nothing
      Try
         fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
         sr = New StreamReader(fs)
         Dim xmlText As String = sr.ReadToEnd()
         sr.Close()
         fs.Close()
         ' The file is already closed at this point, so parsing works on the in-memory text only.
         Return Deserialize(xmlText)
      Finally

         If fs IsNot Nothing Then
            fs.Dispose()
         End If

         If sr IsNot Nothing Then
            sr.Dispose()
         End If

      End Try
   End Function

End Class
