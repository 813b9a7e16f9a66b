Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

	'''<remarks/>
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 SerializableAttribute(),  _
 DesignerCategoryAttribute("code"),  _
 XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdaten
	
	Private _shouldSerializeantragsdatum As Boolean
	
	Private mantragsort As String
	
	''' <summary>
	''' Date is a value type: an unset value is 0001-01-01, never Nothing.
	''' </summary>
	Private mantragsdatum As Date
	
	Private mangabenZumSchuldner As TypeGDSRefRollennummer
	
	''' <summary>
	''' Written as repeated "kontaktdaten.antragsteller" elements without a wrapper. There is no
	''' ShouldSerialize method, so Nothing and an empty array both simply write nothing.
	''' </summary>
	Private mkontaktdatenantragsteller() As TypeGDSRefRollennummer
	
	Private mauswahl_erlassBeschlussantragsBegruendung As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendung
	
	Private mzusaetzlicheAntraege As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraege
	
	Private mvollstreckungshandlungenanzahl As String
	
	''' <summary>
	''' Like the other arrays, each entry becomes one "sendungsdaten.weitereAnlagen" element, in
	''' array order.
	''' </summary>
	Private msendungsdatenweitereAnlagen() As TypeZVSTRAnlagen
	
	Private mversicherung As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenVersicherung
	
	''' <remarks/>
	Public Property antragsort() As String
		Get
			Return Me.mantragsort
		End Get
		Set
			Me.mantragsort = value
		End Set
	End Property
	
	''' <remarks/>
	<XmlElementAttribute(DataType:="date")>  _
	Public Property antragsdatum() As Date
		Get
			Return Me.mantragsdatum
		End Get
		Set
			Me.mantragsdatum = value
			' The flag is set on every assignment, including assigning the default date.
			Me._shouldSerializeantragsdatum = true
		End Set
	End Property
	
	''' <remarks/>
	Public Property angabenZumSchuldner() As TypeGDSRefRollennummer
		Get
			Return Me.mangabenZumSchuldner
		End Get
		Set
			Me.mangabenZumSchuldner = value
		End Set
	End Property
	
	''' <remarks/>
	<XmlElementAttribute("kontaktdaten.antragsteller")>  _
	Public Property kontaktdatenantragsteller() As TypeGDSRefRollennummer()
		Get
			Return Me.mkontaktdatenantragsteller
		End Get
		Set
			Me.mkontaktdatenantragsteller = value
		End Set
	End Property
	
	''' <remarks/>
	<XmlElementAttribute("auswahl_erlassBeschluss.antragsBegruendung")>  _
	Public Property auswahl_erlassBeschlussantragsBegruendung() As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendung
		Get
			Return Me.mauswahl_erlassBeschlussantragsBegruendung
		End Get
		Set
			Me.mauswahl_erlassBeschlussantragsBegruendung = value
		End Set
	End Property
	
	''' <remarks/>
	Public Property zusaetzlicheAntraege() As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraege
		Get
			Return Me.mzusaetzlicheAntraege
		End Get
		Set
			Me.mzusaetzlicheAntraege = value
		End Set
	End Property
	
	''' <remarks/>
	<XmlElementAttribute("vollstreckungshandlungen.anzahl", DataType:="integer")>  _
	Public Property vollstreckungshandlungenanzahl() As String
		Get
			Return Me.mvollstreckungshandlungenanzahl
		End Get
		Set
			Me.mvollstreckungshandlungenanzahl = value
		End Set
	End Property
	
	''' <remarks/>
	<XmlElementAttribute("sendungsdaten.weitereAnlagen")>  _
	Public Property sendungsdatenweitereAnlagen() As TypeZVSTRAnlagen()
		Get
			Return Me.msendungsdatenweitereAnlagen
		End Get
		Set
			Me.msendungsdatenweitereAnlagen = value
		End Set
	End Property
	
	''' <remarks/>
	Public Property versicherung() As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenVersicherung
		Get
			Return Me.mversicherung
		End Get
		Set
			Me.mversicherung = value
		End Set
	End Property


#Region "Serialize/Deserialize"
' Diese Region wird vom Codegenerator erzeugt.
    Private Shared _serializerXml As XmlSerializer
	''' <summary>
	''' Cached per class, like the serializer of the enclosing message class, and built lazily
	''' without a lock.
	''' </summary>
	Private Shared ReadOnly Property SerializerXml As XmlSerializer
		Get
			If _serializerXml Is Nothing Then
				_serializerXml = new XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdaten))
			End If
			Return _serializerXml
		End Get
	End Property

	''' <summary>
	''' Returns whether antragsdatum was assigned. An instance whose date was never set leaves the
	''' element out.
	''' </summary>
	Public Overridable Function ShouldSerializeantragsdatum() As Boolean
		Return Me._shouldSerializeantragsdatum
	End Function

	Public Overridable Function ShouldSerializeangabenZumSchuldner() As Boolean
		Return (Not Object.Equals(Me.mangabenZumSchuldner, Nothing))
	End Function

	Public Overridable Function ShouldSerializeauswahl_erlassBeschlussantragsBegruendung() As Boolean
		Return (Not Object.Equals(Me.mauswahl_erlassBeschlussantragsBegruendung, Nothing))
	End Function

	Public Overridable Function ShouldSerializezusaetzlicheAntraege() As Boolean
		Return (Not Object.Equals(Me.mzusaetzlicheAntraege, Nothing))
	End Function

	Public Overridable Function ShouldSerializeversicherung() As Boolean
		Return (Not Object.Equals(Me.mversicherung, Nothing))
	End Function

	''' <summary>
	''' Both Nothing and an empty string omit the element. After a round trip an empty antragsort
	''' comes back as Nothing, not as "".
	''' </summary>
	Public Overridable Function ShouldSerializeantragsort() As Boolean
		Return (Not String.IsNullOrEmpty(antragsort))
	End Function

	''' <summary>
	''' The same rule applies here: an empty string is treated like Nothing and leaves the element
	''' out.
	''' </summary>
	Public Overridable Function ShouldSerializevollstreckungshandlungenanzahl() As Boolean
		Return (Not String.IsNullOrEmpty(vollstreckungshandlungenanzahl))
	End Function

	''' <summary>
	'''   Serialisiert diese Instanz
	'''   in einen XML-String.
	''' </summary>
	Public Overridable Function Serialize() As String
		Dim reader As StreamReader = Nothing
		Dim stream As MemoryStream = Nothing
		Try
			stream = New MemoryStream()
			Dim xmlWriterSettings As New XmlWriterSettings()
			xmlWriterSettings.Indent = True
			xmlWriterSettings.IndentChars = "  "
			xmlWriterSettings.NewLineOnAttributes = True
			Dim writer As XmlWriter = XmlWriter.Create(stream, xmlWriterSettings)
			SerializerXml.Serialize(writer, Me)
			' Rewinding is required before reading back what the serializer wrote, otherwise the
			' result is empty.
			stream.Seek(0, SeekOrigin.Begin)
			reader = New StreamReader(stream)
			Return reader.ReadToEnd()
		Finally
			If reader IsNot Nothing Then
				reader.Dispose()
			End If
			If stream IsNot Nothing Then
				stream.Dispose()
			End If
		End Try
	End Function


	''' <summary>
	'''   Deserialisiert den angegebenen XML-String
	'''   in eine Instanz dieses Objektes und gibt sie zurück.
	''' </summary>
	''' <param name="input">Der XML-String</param>
	''' <param name="obj">Das Ergebnis (oder Nothing im Fehlerfall)</param>
	''' <param name="exception">Das Ergebnis (oder Nothing im Erfolgsfall)</param>
	''' <returns>True, wenn der XML-String serialisiert wurde.</returns>
	Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdaten, ByRef [exception] As Exception) As Boolean
		[exception] = Nothing
		obj = Nothing
		Try
			obj = Deserialize(input)
			Return True
		Catch ex As Exception
			[exception] = ex
			Return False
		End Try
	End Function

	''' <summary>
	'''   Deserialisiert den angegebenen XML-String
	'''   in eine Instanz dieses Objektes und gibt sie zurück.
	''' </summary>
	''' <param name="input">Der XML-String.</param>
	''' <param name="obj">Das Ergebnis (oder Nothing im Fehlerfall)</param>
	''' <returns>True, wenn der XML-String serialisiert wurde.</returns>
	Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdaten) As Boolean
		Dim [exception] As Exception = Nothing
		Return Deserialize(input, obj, [exception])
	End Function


	''' <summary>
	'''   Deserialisiert den angegebenen XML-String
	'''   in eine Instanz dieses Objektes und gibt sie zurück.
	''' </summary>
	''' <param name="input">Der XML-String.</param>
	''' <returns>Das Ergebnis</returns>
	Public Shared Function Deserialize(input As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdaten
		Dim stringReader As StringReader = Nothing
		Try
			stringReader = New StringReader(input)
			' The XML must have this anonymous type's element as its root. A full message document
			' does not deserialize through this class.
			Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdaten)
		Finally
			If stringReader IsNot Nothing Then
				stringReader.Dispose()
			End If
		End Try
	End Function

	''' <summary>
	'''   Deserialisiert den angegebenen XML-String,
	'''   der aus dem angegebenen Stream gelesen wird,
	'''   in eine Instanz dieses Objektes und gibt sie zurück.
	''' </summary>
	''' <param name="s">Der Stream, aus dem der XML-String gelesen wird.</param>
	''' <returns>Das Ergebnis</returns>
	Public Shared Function Deserialize(s As Stream) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdaten 
		Return DirectCast(SerializerXml.Deserialize(s), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdaten)
	End Function


	''' <summary>
	'''   Serialisiert diese Instanz
	'''   in den angegebenen Datei.
	''' </summary>
	''' <param name="fileName">Der Name der Datei.</param>
	''' <param name="exception">Das Ergebnis (Nothing im Erfolgsfall).</param>
	''' <returns>True, wenn diese Instanz serialisiert und in die Datei geschrieben wurde.</returns>
	Public Overridable Function SaveToFile(fileName As String, ByRef [exception] As Exception) As Boolean
		[exception] = Nothing
		Try
			SaveToFile(fileName)
			Return True
		Catch ex As Exception
			[exception] = ex
			Return False
		End Try
	End Function

	''' <summary>
	'''   Serialisiert diese Instanz
	'''   in die angegebene Datei.
	''' </summary>
	''' <param name="fileName">Der Name der Datei.</param>
	Public Overridable Sub SaveToFile(fileName As String)
		Dim stream As StreamWriter = Nothing
		Try
			Dim xml As String = Serialize()
			Dim fileInfo As FileInfo = New FileInfo(fileName)
			' The target file is replaced, and Serialize has already succeeded by the time it is
			' opened.
			stream = fileInfo.CreateText()
			stream.WriteLine(xml)
			stream.Close()
		Finally
			If stream IsNot Nothing Then
				stream.Dispose()
			End If
		End Try
	End Sub

	''' <summary>
	'''   Deserialisiert die angegebenen Datei
	'''   in eine Instanz dieses Objektes und gibt sie zurück.
	''' </summary>
	''' <param name="fileName">Der Dateiname, aus dem die XML gelesen wird.</param>
	''' <param name="obj">Das Ergebnis (oder Nothing im Fehlerfall)</param>
	''' <param name="exception">Das Ergebnis (oder Nothing im Erfolgsfall)</param>
	''' <returns>True, wenn die Datei deserialisiert wurde.</returns>
	Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdaten, ByRef [exception] As Exception) As Boolean
		[exception] = Nothing
		obj = Nothing
		Try
			obj = LoadFromFile(fileName)
			Return True
		Catch ex As Exception
			[exception] = ex
			Return False
		End Try
	End Function

	''' <summary>
	'''   Deserialisiert die angegebenen Datei
	'''   in eine Instanz dieses Objektes und gibt sie zurück.
	''' </summary>
	''' <param name="fileName">Der Dateiname, aus dem die XML gelesen wird.</param>
	''' <param name="obj">Das Ergebnis (oder Nothing im Fehlerfall)</param>
	''' <returns>True, wenn die Datei deserialisiert wurde.</returns>
	Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdaten) As Boolean
		Dim [exception] As Exception = Nothing
		Return LoadFromFile(fileName, obj, [exception])
	End Function


	''' <summary>
	'''   Deserialisiert die angegebene Datei
	'''   in eine Instanz dieses Objektes und gibt sie zurück.
	''' </summary>
	''' <param name="fileName">Der Dateiname, aus dem die XML gelesen wird.</param>
	''' <returns>Das Ergebnis.</returns>
	Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdaten
		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Try
			file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
			sr = New StreamReader(file)
			Dim xml As String = sr.ReadToEnd()
			sr.Close()
			file.Close()
			' The text is parsed only after the file handles are closed.
			Return Deserialize(xml)
		Finally
			If file IsNot Nothing Then
				file.Dispose()
			End If
			If sr IsNot Nothing Then
				sr.Dispose()
			End If
		End Try
	End Function
#End Region

End Class
