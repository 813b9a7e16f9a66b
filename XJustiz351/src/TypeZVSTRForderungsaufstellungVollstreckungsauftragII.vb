' Declares four XmlSerializer-bound classes: a dated period with a decimal amount, a container of
' repeated cost-choice and free-entry elements, the cost choice itself, and a cost block with a
' decimal and two repeated child lists. Each class carries the same helper set: a lazily built
' shared serializer, Serialize to an indented string, Deserialize overloads from a string or a
' stream, and SaveToFile and LoadFromFile, which go through Serialize and Deserialize(String). The
' Boolean-returning overloads wrap the throwing ones, setting the output object to Nothing first
' and handing back any exception instead of raising it. The container class holds arrays of the
' choice class, which uses ItemElementName to record which of three element names its single Item
' is written under.
Imports System.Xml
Imports System.IO
Imports System.Xml.Serialization
Imports GVDaten


''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.xjustiz.de")>
Public Class TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstandRueckstandhoeheUndZeitraum

	''' <summary>
	''' Built on the first read of SerializerXml and then reused by every instance of this class;
	''' being Shared, it belongs to this class alone, and each of the other three classes keeps its
	''' own.
	''' </summary>
	Private Shared _serializerXml As XmlSerializer

	''' <remarks/>
	<System.Xml.Serialization.XmlElementAttribute("beginn.zeitraum", DataType:="date")>
	Public Property beginnzeitraum() As Date
		Get
			Return Me.mbeginnzeitraum
		End Get
		Set
			Me.mbeginnzeitraum = Value
			' Any assignment, even of the type's default value, marks the member as explicitly
			' set.
			_shouldSerializebeginnzeitraum = True
		End Set
	End Property
	''' <summary>
	''' Becomes True on the first assignment through beginnzeitraum and is not reset anywhere in
	''' this class.
	''' </summary>
	Private _shouldSerializebeginnzeitraum As Boolean

	''' <summary>
	''' Backing store for beginnzeitraum; because the element is declared with DataType date, only
	''' the date part reaches the XML, and a deserialized value has a zero time of day.
	''' </summary>
	Private mbeginnzeitraum As Date

	''' <remarks/>
	<System.Xml.Serialization.XmlElementAttribute("ende.zeitraum", DataType:="date")>
	Public Property endezeitraum() As Date
		Get
			Return Me.mendezeitraum
		End Get
		Set
			Me.mendezeitraum = Value
			_shouldSerializeendezeitraum = True
		End Set
	End Property
	Private _shouldSerializeendezeitraum As Boolean

	''' <summary>
	''' Backing store for endezeitraum, with the same date-only XML form as the start of the period.
	''' </summary>
	Private mendezeitraum As Date

	''' <remarks/>
	<System.Xml.Serialization.XmlElementAttribute("betrag.inEuro")>
	Public Property betraginEuro() As Decimal
		Get
			Return Me.mbetraginEuro
		End Get
		Set
			Me.mbetraginEuro = Value
			_shouldSerializebetraginEuro = True
		End Set
	End Property
	Private _shouldSerializebetraginEuro As Boolean

	''' <summary>
	''' Decimal keeps the amount exact; XmlSerializer writes it in invariant form with a dot as the
	''' decimal separator, independent of the thread culture.
	''' </summary>
	Private mbetraginEuro As Decimal

	Private Shared ReadOnly Property SerializerXml As XmlSerializer
		Get
			' The first call pays the cost of building a serializer for this type; later calls
			' return the cached one.
			If (_serializerXml Is Nothing) Then
				_serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstandRueckstandhoeheUndZeitraum))
			End If
			Return _serializerXml
		End Get
	End Property


	''' <summary>
	''' XmlSerializer finds this method by its name, ShouldSerialize plus the property name, and
	''' calls it before writing beginn.zeitraum; a False result leaves the element out.
	''' </summary>
	Public Overridable Function ShouldSerializebeginnzeitraum() As Boolean
		Return Not Object.Equals(Me.mbeginnzeitraum, Nothing)
	End Function

	''' <summary>
	''' Consulted the same way before ende.zeitraum is written.
	''' </summary>
	Public Overridable Function ShouldSerializeendezeitraum() As Boolean
		Return Not Object.Equals(Me.mendezeitraum, Nothing)
	End Function

	''' <summary>
	''' Consulted before betrag.inEuro is written.
	''' </summary>
	Public Overridable Function ShouldSerializebetraginEuro() As Boolean
		Return Not Object.Equals(Me.mbetraginEuro, Nothing)
	End Function

	''' <summary>
	''' Serializes current TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstandRueckstandhoeheUndZeitraum object into an XML encoded string
	''' </summary>
	''' <returns>string XML value</returns>
	Public Overridable Function Serialize() As String
		' The names are swapped against their types: MemoryStream holds the StreamReader and
		' XMLStream holds the MemoryStream.
		Dim MemoryStream As StreamReader = Nothing
		Dim XMLStream As MemoryStream = Nothing
		Try
			XMLStream = New MemoryStream()
			Dim settings = New XmlWriterSettings()
			settings.Indent = True
			settings.IndentChars = "  "
			' Indent nests child elements by two spaces, and NewLineOnAttributes puts each
			' attribute on its own line, so the output is meant for reading rather than for
			' compactness.
			settings.NewLineOnAttributes = True
			Dim xmlWriter = System.Xml.XmlWriter.Create(XMLStream, settings)
			SerializerXml.Serialize(xmlWriter, Me)
			' Writing leaves the position at the end of the stream; rewinding to 0 lets the reader
			' see the bytes just written, since ReadToEnd from the end would return an empty
			' string.
			XMLStream.Seek(0, SeekOrigin.Begin)
			MemoryStream = New StreamReader(XMLStream)
			' Get XML output
			Return MemoryStream.ReadToEnd()
		Finally
			' The reader is disposed before the stream it wraps; the Nothing checks cover a
			' failure that happens before either was created.
			If (Not (MemoryStream) Is Nothing) Then MemoryStream.Dispose()
			If (Not (XMLStream) Is Nothing) Then XMLStream.Dispose()
		End Try
	End Function

	''' <summary>
	'''  Deserialize input into TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstandRueckstandhoeheUndZeitraum object
	''' </summary>
	''' <returns>TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstandRueckstandhoeheUndZeitraum object</returns>
	Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstandRueckstandhoeheUndZeitraum, ByRef exception As Exception) As Boolean
		' Outputs are cleared first, so a failed parse leaves obj as Nothing and a successful one
		' leaves exception as Nothing.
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


	Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstandRueckstandhoeheUndZeitraum) As Boolean
		' The captured exception goes into this local and is dropped, so callers of this overload
		' see only True or False.
		Dim exception As Exception = Nothing
		Return Deserialize(input, obj, exception)
	End Function

	Public Shared Function Deserialize(input As String) As TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstandRueckstandhoeheUndZeitraum
		Dim stringReader As StringReader = Nothing
		Try
			' A null input makes the StringReader constructor throw ArgumentNullException, which
			' the Boolean overloads report as False.
			stringReader = New StringReader(input)
			' The serializer expects the root element that belongs to this type in its declared
			' namespace; a document with a different root raises InvalidOperationException.
			Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstandRueckstandhoeheUndZeitraum)
		Finally
			If (Not (stringReader) Is Nothing) Then stringReader.Dispose()
		End Try
	End Function

	Public Shared Function Deserialize(s As Stream) As TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstandRueckstandhoeheUndZeitraum
		' Reads from the stream's current position and leaves the stream open; the caller keeps
		' ownership and must dispose it.
		Return CType(SerializerXml.Deserialize(s), TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstandRueckstandhoeheUndZeitraum)
	End Function

	''' <summary>
	''' Saves current TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstandRueckstandhoeheUndZeitraum object into file as XML format
	''' </summary>
	''' <param name="fileName">File path to save</param>
	Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
		exception = Nothing
		Try
			' Delegates to the Sub overload, which overwrites the target file; any IO or
			' serialization error is handed back through exception.
			SaveToFile(fileName)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	Public Overridable Sub SaveToFile(fileName As String)
		Dim streamWriter As StreamWriter = Nothing
		Try
			Dim xmlString = Serialize()
			Dim xmlfile = New FileInfo(fileName)
			' CreateText creates the file or truncates an existing one, and the writer encodes the
			' text as UTF-8.
			streamWriter = xmlfile.CreateText()
			' WriteLine adds a line break after the XML, so the file ends with one newline more
			' than the Serialize result.
			streamWriter.WriteLine(xmlString)
			streamWriter.Close()
		Finally
			' Disposing after the explicit Close only matters when Serialize or the write threw
			' before Close was reached.
			If (Not (streamWriter) Is Nothing) Then streamWriter.Dispose()
		End Try
	End Sub

	''' <summary>
	''' Load file content as XML format into TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstandRueckstandhoeheUndZeitraum object
	''' </summary>
	''' <param name="fileName">File path to load</param>
	Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstandRueckstandhoeheUndZeitraum, ByRef exception As Exception) As Boolean
		exception = Nothing
		' Cleared before loading, so a missing or unreadable file leaves obj as Nothing.
		obj = Nothing
		Try
			obj = LoadFromFile(fileName)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstandRueckstandhoeheUndZeitraum) As Boolean
		Dim exception As Exception = Nothing
		' The error is discarded here; use the three-argument overload to learn why a load failed.
		Return LoadFromFile(fileName, obj, exception)
	End Function

	Public Shared Function LoadFromFile(fileName As String) As TypeZVSTRForderungsaufstellungVollstreckungsauftragIirueckstandunterhaltOderRenteRueckstandRueckstandhoeheUndZeitraum
		Dim fileStream As FileStream = Nothing
		Dim streamReader As StreamReader = Nothing
		Try
			' FileMode.Open requires the file to exist; a missing path throws
			' FileNotFoundException, which the Boolean overloads turn into False.
			fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
			streamReader = New StreamReader(fileStream)
			Dim xmlString = streamReader.ReadToEnd()
			' Closing both before Deserialize releases the file handle before parsing starts, so a
			' parse error does not keep the file open.
			streamReader.Close()
			fileStream.Close()

			' Parsing goes through the string overload, so the whole file is held in memory as
			' text first.
			Return Deserialize(xmlString)
		Finally
			' On the normal path both objects are already closed here; these calls only do work
			' when reading threw before the Close calls.
			If (Not (fileStream) Is Nothing) Then fileStream.Dispose()
			If (Not (streamReader) Is Nothing) Then streamReader.Dispose()
		End Try
	End Function

End Class


''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.xjustiz.de")>
Public Class TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungen

	''' <summary>
	''' Separate cached serializer for this container type, built by SerializerXml below.
	''' </summary>
	Private Shared _serializerXml As XmlSerializer

	''' <remarks/>
	<System.Xml.Serialization.XmlElementAttribute("auswahl_artDerKostenforderung")>
	Public Property auswahl_artDerKostenforderung() As TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung()
		Get
			Return Me.mauswahl_artDerKostenforderung
		End Get
		Set
			' The array is stored by reference as given; later changes the caller makes to its
			' entries show up in the next Serialize.
			Me.mauswahl_artDerKostenforderung = Value
		End Set
	End Property

	''' <summary>
	''' Each array entry is written as its own auswahl_artDerKostenforderung element with no
	''' wrapping element; Nothing or an empty array writes none.
	''' </summary>
	Private mauswahl_artDerKostenforderung() As TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung

	''' <remarks/>
	<System.Xml.Serialization.XmlElementAttribute("freieEingabe")>
	Public Property freieEingabe() As TypeZVSTRFreieEingabe()
		Get
			Return Me.mfreieEingabe
		End Get
		Set
			' Stored by reference like the choice array.
			Me.mfreieEingabe = Value
		End Set
	End Property

	''' <summary>
	''' freieEingabe follows the same unwrapped repeat rule: one freieEingabe element per array
	''' entry.
	''' </summary>
	Private mfreieEingabe() As TypeZVSTRFreieEingabe

	''' <summary>
	''' This class defines no ShouldSerialize methods; XmlSerializer omits its array members only
	''' when they hold no entries.
	''' </summary>
	Private Shared ReadOnly Property SerializerXml As XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				' The serializer built here also covers the nested choice type, since it is
				' reachable through the array member.
				_serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungen))
			End If
			Return _serializerXml
		End Get
	End Property


	''' <summary>
	''' Serializes current TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungen object into an XML encoded string
	''' </summary>
	''' <returns>string XML value</returns>
	Public Overridable Function Serialize() As String
		Dim MemoryStream As StreamReader = Nothing
		Dim XMLStream As MemoryStream = Nothing
		Try
			XMLStream = New MemoryStream()
			Dim settings = New XmlWriterSettings()
			settings.Indent = True
			settings.IndentChars = "  "
			settings.NewLineOnAttributes = True
			Dim xmlWriter = System.Xml.XmlWriter.Create(XMLStream, settings)
			' Serializes the whole object graph, so every entry of both arrays, including each
			' choice's Item, ends up in this one string.
			SerializerXml.Serialize(xmlWriter, Me)
			XMLStream.Seek(0, SeekOrigin.Begin)
			MemoryStream = New StreamReader(XMLStream)
			' Get XML output
			Return MemoryStream.ReadToEnd()
		Finally
			If (Not (MemoryStream) Is Nothing) Then MemoryStream.Dispose()
			If (Not (XMLStream) Is Nothing) Then XMLStream.Dispose()
		End Try
	End Function

	''' <summary>
	'''  Deserialize input into TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungen object
	''' </summary>
	''' <returns>TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungen object</returns>
	Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungen, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			' Any failure inside Deserialize(String), including a wrong root element, is caught
			' below and reported through exception.
			obj = Deserialize(input)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function


	Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungen) As Boolean
		Dim exception As Exception = Nothing
		Return Deserialize(input, obj, exception)
	End Function

	Public Shared Function Deserialize(input As String) As TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungen
		Dim stringReader As StringReader = Nothing
		Try
			stringReader = New StringReader(input)
			Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungen)
		Finally
			If (Not (stringReader) Is Nothing) Then stringReader.Dispose()
		End Try
	End Function

	Public Shared Function Deserialize(s As Stream) As TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungen
		' Leaves s open for the caller, the same as the stream overload of every class here.
		Return CType(SerializerXml.Deserialize(s), TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungen)
	End Function

	''' <summary>
	''' Saves current TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungen object into file as XML format
	''' </summary>
	''' <param name="fileName">File path to save</param>
	Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
		exception = Nothing
		Try
			' A failure to create or write the file is returned through exception rather than
			' thrown.
			SaveToFile(fileName)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	Public Overridable Sub SaveToFile(fileName As String)
		Dim streamWriter As StreamWriter = Nothing
		Try
			Dim xmlString = Serialize()
			Dim xmlfile = New FileInfo(fileName)
			' An existing file at fileName is replaced, not appended to.
			streamWriter = xmlfile.CreateText()
			streamWriter.WriteLine(xmlString)
			streamWriter.Close()
		Finally
			If (Not (streamWriter) Is Nothing) Then streamWriter.Dispose()
		End Try
	End Sub

	''' <summary>
	''' Load file content as XML format into TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungen object
	''' </summary>
	''' <param name="fileName">File path to load</param>
	Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungen, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			' Reads the file and parses it with the throwing overload; its errors are caught
			' below.
			obj = LoadFromFile(fileName)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungen) As Boolean
		Dim exception As Exception = Nothing
		Return LoadFromFile(fileName, obj, exception)
	End Function

	Public Shared Function LoadFromFile(fileName As String) As TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungen
		Dim fileStream As FileStream = Nothing
		Dim streamReader As StreamReader = Nothing
		Try
			' Opening with FileAccess.Read works on read-only files, and the default sharing lets
			' other readers in while blocking writers during the read.
			fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
			streamReader = New StreamReader(fileStream)
			Dim xmlString = streamReader.ReadToEnd()
			streamReader.Close()
			fileStream.Close()

			' The string has already been read in full and both streams closed before parsing
			' starts here.
			Return Deserialize(xmlString)
		Finally
			If (Not (fileStream) Is Nothing) Then fileStream.Dispose()
			If (Not (streamReader) Is Nothing) Then streamReader.Dispose()
		End Try
	End Function

End Class


''' <summary>
''' Holds one cost claim chosen among three element names that share the same type: Item carries the
''' value, and ItemElementName says which name it is written under and, after reading, which name it
''' was read from.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.xjustiz.de")>
Public Class TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung

	Private Shared _serializerXml As XmlSerializer
	''' <summary>
	''' Set by the ItemElementName setter, so ShouldSerializeItemElementName reports True even when
	''' the assigned member has the value 0.
	''' </summary>
	Private _shouldSerializeItemElementName As Boolean


	''' <remarks/>
	<System.Xml.Serialization.XmlElementAttribute("festgesetzteKosten", GetType(TypeZVSTRKostenforderung))>
	<System.Xml.Serialization.XmlElementAttribute("kostenDesMahnverfahrens.vollstreckungsbescheid", GetType(TypeZVSTRKostenforderung))>
	<System.Xml.Serialization.XmlElementAttribute("titulierteVorgerichtlicheKosten", GetType(TypeZVSTRKostenforderung))>
	<System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")>
	Public Property Item() As TypeZVSTRKostenforderung
		Get
			Return Me.mitem
		End Get
		Set
			' Assigning Item alone does not change ItemElementName; the name already held there, 0
			' on a new object, still decides which element is written, so set both together.
			Me.mitem = Value
		End Set
	End Property

	''' <summary>
	''' Nothing by default, in which case ShouldSerializeItem suppresses the choice element
	''' entirely.
	''' </summary>
	Private mitem As TypeZVSTRKostenforderung

	''' <remarks/>
	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public Property ItemElementName() As ItemChoiceType13
		Get
			Return Me.mitemElementName
		End Get
		Set
			' Recording the assignment lets an explicit choice of the value-0 member count as set.
			Me.mitemElementName = Value
			_shouldSerializeItemElementName = True
		End Set
	End Property

	''' <summary>
	''' XmlSerializer reads this enum through XmlChoiceIdentifier to pick the element name;
	''' XmlIgnore keeps it from appearing as an element of its own.
	''' </summary>
	Private mitemElementName As ItemChoiceType13

	Private Shared ReadOnly Property SerializerXml As XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				_serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung))
			End If
			Return _serializerXml
		End Get
	End Property

	''' <summary>
	''' Example: on a new object the flag is False and the field is 0, so this returns False; after
	''' ItemElementName is assigned any member, including the value-0 one, the flag makes it True; a
	''' nonzero field also gives True.
	''' </summary>
	Public Overridable Function ShouldSerializeItemElementName() As Boolean
		If (Me._shouldSerializeItemElementName) Then Return True
		' 0 is the value an unassigned enum field holds.
		Return Not (Me.mitemElementName = 0)
	End Function

	Public Overridable Function ShouldSerializeItem() As Boolean
		' For a reference type, Object.Equals with Nothing is True only when mitem is Nothing, so
		' this returns False exactly when no Item is present and none of the three elements is
		' written.
		Return Not Object.Equals(Me.mitem, Nothing)
	End Function


	''' <summary>
	''' Serializes current TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung object into an XML encoded string
	''' </summary>
	''' <returns>string XML value</returns>
	Public Overridable Function Serialize() As String
		Dim MemoryStream As StreamReader = Nothing
		Dim XMLStream As MemoryStream = Nothing
		Try
			XMLStream = New MemoryStream()
			Dim settings = New XmlWriterSettings()
			settings.Indent = True
			settings.IndentChars = "  "
			settings.NewLineOnAttributes = True
			Dim xmlWriter = System.Xml.XmlWriter.Create(XMLStream, settings)
			' Item is written under the element name selected by ItemElementName, and only when
			' ShouldSerializeItem returns True.
			SerializerXml.Serialize(xmlWriter, Me)
			XMLStream.Seek(0, SeekOrigin.Begin)
			MemoryStream = New StreamReader(XMLStream)
			' Get XML output
			Return MemoryStream.ReadToEnd()
		Finally
			If (Not (MemoryStream) Is Nothing) Then MemoryStream.Dispose()
			If (Not (XMLStream) Is Nothing) Then XMLStream.Dispose()
		End Try
	End Function

	''' <summary>
	'''  Deserialize input into TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung object
	''' </summary>
	''' <returns>TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung object</returns>
	Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			' Parse errors and a wrong root element are both caught below and turned into False.
			obj = Deserialize(input)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function


	Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung) As Boolean
		Dim exception As Exception = Nothing
		Return Deserialize(input, obj, exception)
	End Function

	Public Shared Function Deserialize(input As String) As TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung
		Dim stringReader As StringReader = Nothing
		Try
			stringReader = New StringReader(input)
			' On reading, the element name found sets ItemElementName and its content fills Item,
			' so both come back together.
			Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung)
		Finally
			If (Not (stringReader) Is Nothing) Then stringReader.Dispose()
		End Try
	End Function

	Public Shared Function Deserialize(s As Stream) As TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung
		' Reads from the current position of s, and both choice members are restored from the one
		' element found.
		Return CType(SerializerXml.Deserialize(s), TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung)
	End Function

	''' <summary>
	''' Saves current TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung object into file as XML format
	''' </summary>
	''' <param name="fileName">File path to save</param>
	Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
		exception = Nothing
		Try
			' The exception from the Sub overload, such as an access or path error, is captured
			' instead of rethrown.
			SaveToFile(fileName)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	Public Overridable Sub SaveToFile(fileName As String)
		Dim streamWriter As StreamWriter = Nothing
		Try
			Dim xmlString = Serialize()
			Dim xmlfile = New FileInfo(fileName)
			' Truncates any existing file before the new XML is written.
			streamWriter = xmlfile.CreateText()
			streamWriter.WriteLine(xmlString)
			streamWriter.Close()
		Finally
			If (Not (streamWriter) Is Nothing) Then streamWriter.Dispose()
		End Try
	End Sub

	''' <summary>
	''' Load file content as XML format into TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung object
	''' </summary>
	''' <param name="fileName">File path to load</param>
	Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			' Reads and parses through the throwing overload; any failure leaves obj as Nothing.
			obj = LoadFromFile(fileName)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung) As Boolean
		Dim exception As Exception = Nothing
		Return LoadFromFile(fileName, obj, exception)
	End Function

	Public Shared Function LoadFromFile(fileName As String) As TypeZVSTRForderungsaufstellungVollstreckungsauftragIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung
		Dim fileStream As FileStream = Nothing
		Dim streamReader As StreamReader = Nothing
		Try
			fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
			streamReader = New StreamReader(fileStream)
			Dim xmlString = streamReader.ReadToEnd()
			streamReader.Close()
			fileStream.Close()

			' The whole file is in memory as a string before parsing; very large files are read
			' completely first.
			Return Deserialize(xmlString)
		Finally
			If (Not (fileStream) Is Nothing) Then fileStream.Dispose()
			If (Not (streamReader) Is Nothing) Then streamReader.Dispose()
		End Try
	End Function

End Class


''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.xjustiz.de")>
Public Class TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckung

	''' <summary>
	''' Cached serializer for this cost block, shared by all of its instances.
	''' </summary>
	Private Shared _serializerXml As XmlSerializer

	''' <remarks/>
	<System.Xml.Serialization.XmlElementAttribute("bisherigeVollstreckungskosten.anlage")>
	Public Property bisherigeVollstreckungskostenanlage() As Decimal
		Get
			Return Me.mbisherigeVollstreckungskostenanlage
		End Get
		Set
			Me.mbisherigeVollstreckungskostenanlage = Value
			' Marks the amount as assigned, even when the value is 0.
			_shouldSerializebisherigeVollstreckungskostenanlage = True
		End Set
	End Property
	''' <summary>
	''' Becomes True on the first assignment through bisherigeVollstreckungskostenanlage.
	''' </summary>
	Private _shouldSerializebisherigeVollstreckungskostenanlage As Boolean

	''' <summary>
	''' Kept as Decimal, so amounts are written exactly as an xs:decimal element in invariant form.
	''' </summary>
	Private mbisherigeVollstreckungskostenanlage As Decimal

	''' <remarks/>
	<System.Xml.Serialization.XmlElementAttribute("kostenDesVerfahrens")>
	Public Property kostenDesVerfahrens() As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrens()
		Get
			Return Me.mkostenDesVerfahrens
		End Get
		Set
			' The array is kept by reference; entries the caller changes later are seen by the
			' next Serialize.
			Me.mkostenDesVerfahrens = Value
		End Set
	End Property

	''' <summary>
	''' One kostenDesVerfahrens element per array entry, with no wrapping element; Nothing writes
	''' none.
	''' </summary>
	Private mkostenDesVerfahrens() As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungKostenDesVerfahrens

	''' <remarks/>
	<System.Xml.Serialization.XmlElementAttribute("sonstigeKosten")>
	Public Property sonstigeKosten() As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungSonstigeKosten()
		Get
			Return Me.msonstigeKosten
		End Get
		Set
			' Stored by reference like the other array member.
			Me.msonstigeKosten = Value
		End Set
	End Property

	''' <summary>
	''' Each entry becomes its own sonstigeKosten element; an empty or Nothing array produces none.
	''' </summary>
	Private msonstigeKosten() As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungSonstigeKosten

	Private Shared ReadOnly Property SerializerXml As XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				' Built once for this type and then reused for every Serialize and Deserialize
				' call of the class.
				_serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckung))
			End If
			Return _serializerXml
		End Get
	End Property


	''' <summary>
	''' XmlSerializer calls this before writing bisherigeVollstreckungskosten.anlage; the two array
	''' members have no such method and are left out only when they hold no entries.
	''' </summary>
	Public Overridable Function ShouldSerializebisherigeVollstreckungskostenanlage() As Boolean
		Return Not Object.Equals(Me.mbisherigeVollstreckungskostenanlage, Nothing)
	End Function

	''' <summary>
	''' Serializes current TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckung object into an XML encoded string
	''' </summary>
	''' <returns>string XML value</returns>
	Public Overridable Function Serialize() As String
		Dim MemoryStream As StreamReader = Nothing
		Dim XMLStream As MemoryStream = Nothing
		Try
			XMLStream = New MemoryStream()
			Dim settings = New XmlWriterSettings()
			settings.Indent = True
			settings.IndentChars = "  "
			settings.NewLineOnAttributes = True
			Dim xmlWriter = System.Xml.XmlWriter.Create(XMLStream, settings)
			' The decimal and both repeated lists are written together into the single in-memory
			' document.
			SerializerXml.Serialize(xmlWriter, Me)
			XMLStream.Seek(0, SeekOrigin.Begin)
			MemoryStream = New StreamReader(XMLStream)
			' Get XML output
			Return MemoryStream.ReadToEnd()
		Finally
			If (Not (MemoryStream) Is Nothing) Then MemoryStream.Dispose()
			If (Not (XMLStream) Is Nothing) Then XMLStream.Dispose()
		End Try
	End Function

	''' <summary>
	'''  Deserialize input into TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckung object
	''' </summary>
	''' <returns>TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckung object</returns>
	Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckung, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			' Any failure from the string overload is reported through exception, with obj left as
			' Nothing.
			obj = Deserialize(input)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function


	Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckung) As Boolean
		Dim exception As Exception = Nothing
		Return Deserialize(input, obj, exception)
	End Function

	Public Shared Function Deserialize(input As String) As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckung
		Dim stringReader As StringReader = Nothing
		Try
			stringReader = New StringReader(input)
			' The StringReader is disposed in the Finally block even when the document fails to
			' parse.
			Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckung)
		Finally
			If (Not (stringReader) Is Nothing) Then stringReader.Dispose()
		End Try
	End Function

	Public Shared Function Deserialize(s As Stream) As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckung
		' Caller-owned stream; it is not rewound, closed or disposed here.
		Return CType(SerializerXml.Deserialize(s), TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckung)
	End Function

	''' <summary>
	''' Saves current TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckung object into file as XML format
	''' </summary>
	''' <param name="fileName">File path to save</param>
	Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
		exception = Nothing
		Try
			SaveToFile(fileName)
			' Delegates to the Sub overload, so the file content equals Serialize plus one
			' trailing line break.
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	Public Overridable Sub SaveToFile(fileName As String)
		Dim streamWriter As StreamWriter = Nothing
		Try
			Dim xmlString = Serialize()
			Dim xmlfile = New FileInfo(fileName)
			' Creates the file or overwrites an existing one; a missing directory in fileName
			' makes this throw.
			streamWriter = xmlfile.CreateText()
			streamWriter.WriteLine(xmlString)
			streamWriter.Close()
		Finally
			If (Not (streamWriter) Is Nothing) Then streamWriter.Dispose()
		End Try
	End Sub

	''' <summary>
	''' Load file content as XML format into TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckung object
	''' </summary>
	''' <param name="fileName">File path to load</param>
	Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckung, ByRef exception As Exception) As Boolean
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

	Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckung) As Boolean
		Dim exception As Exception = Nothing
		Return LoadFromFile(fileName, obj, exception)
	End Function

	Public Shared Function LoadFromFile(fileName As String) As TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckung
		Dim fileStream As FileStream = Nothing
		Dim streamReader As StreamReader = Nothing
		Try
			' A missing file or a denied access throws here, before any XML is read.
			fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
			streamReader = New StreamReader(fileStream)
			Dim xmlString = streamReader.ReadToEnd()
			streamReader.Close()
			fileStream.Close()

			' Parses the full text through Deserialize(String), which rebuilds the decimal and
			' both arrays.
			Return Deserialize(xmlString)
		Finally
			' Cleanup for a read that failed before the explicit Close calls ran.
			If (Not (fileStream) Is Nothing) Then fileStream.Dispose()
			If (Not (streamReader) Is Nothing) Then streamReader.Dispose()
		End Try
	End Function

End Class
