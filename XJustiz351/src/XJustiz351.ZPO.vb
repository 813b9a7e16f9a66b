' Maps XML message parts to .NET objects for XmlSerializer and gives all four classes the same
' round-trip helpers. Serialize writes an instance to an indented XML string, and Deserialize
' parses a string or stream back into an instance. SaveToFile and LoadFromFile pass that same
' string through a file. nachrichtzporechnung1500007 is the only class with an XML root element;
' it holds a nachrichtzporechnung1500007Fachdaten, which in turn holds a
' nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp. Each class caches its own XmlSerializer
' in a shared field built on first use, ShouldSerialize methods keep null or empty members out of
' the output, and the Boolean overloads turn exceptions into a False result.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ComponentModel

#Region "Class nachrichtzpoprueffallmeldung1500006Fachdaten"
''' <summary>
''' Serialized as an anonymous schema type in the namespace named in this attribute. There is no
''' XmlRoot attribute, so when Serialize is called on this type alone, XmlSerializer's defaults
''' choose the root element name rather than a schema name.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzpoprueffallmeldung1500006Fachdaten
	''' <summary>
	''' Backing field for nachrichtID; it is Nothing until set or read, and the element is left out
	''' of the XML while it is null or empty.
	''' </summary>
	Private mnachrichtID As String
	
	Private mantwortID As String
	
	Private mprueffallID As String
	
	''' <summary>
	''' Starts out with the same fixed notice text as the DefaultValue attribute on
	''' prueffallerklaerung, and the two strings must stay identical. The serializer omits an
	''' element equal to the default, and a reader that finds no element keeps this initial text, so
	''' the round trip only holds while both match.
	''' </summary>
	Private mprueffallerklaerung As String = "Zwischennachricht (kostenfrei): Wir können Ihre Anfrage noch nicht abschließend bearbeiten. Ihr Auskunftersuchen hat zu einem Mehrfachtreffer geführt. Das bedeutet, Name und Identifizierungsdaten der betroffenen Person sind mehrfach gefunden worden. Wir versuchen in einem manuellen Verfahren eine eindeutige Zuordnung vorzunehmen. Das wird einige Zeit in Anspruch nehmen. Haben Sie bitte Geduld! Senden Sie uns das Auskunftersuchen bitte nicht erneut zu! Auch telefonische Rückfragen zu diesen Fällen können nicht beantwortet werden!  Sie erhalten nach Klärung in jedem Fall eine abschließende elektronische Nachricht. Diese Zwischennachricht ist kostenfrei."
	
	
	#Region "nachrichtID Eigenschaft"
	Public Property nachrichtID As String
		Get
			Return Me.mnachrichtID
		End Get
		Set
			Me.mnachrichtID = value
		End Set
	End Property
	#End Region
	
	
	#Region "antwortID Eigenschaft"
	Public Property antwortID As String
		Get
			Return Me.mantwortID
		End Get
		Set
			Me.mantwortID = value
		End Set
	End Property
	#End Region
	
	
	#Region "prueffallID Eigenschaft"
	''' <summary>
	''' Written and read under the dotted element name given here instead of the property name, so
	''' renaming the property does not change the XML.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("prueffall.ID")>  _
	Public Property prueffallID As String
		Get
			Return Me.mprueffallID
		End Get
		Set
			Me.mprueffallID = value
		End Set
	End Property
	#End Region
	
	
	#Region "prueffallerklaerung Eigenschaft"
	''' <summary>
	''' With this DefaultValue, the serializer leaves the element out when the text equals the
	''' default, so an unchanged notice never appears in the output.
	''' ShouldSerializeprueffallerklaerung also drops null or empty text, so clearing the notice
	''' removes the element as well.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("prueffall.erklaerung"),  _
	 System.ComponentModel.DefaultValueAttribute("Zwischennachricht (kostenfrei): Wir können Ihre Anfrage noch nicht abschließend bearbeiten. Ihr Auskunftersuchen hat zu einem Mehrfachtreffer geführt. Das bedeutet, Name und Identifizierungsdaten der betroffenen Person sind mehrfach gefunden worden. Wir versuchen in einem manuellen Verfahren eine eindeutige Zuordnung vorzunehmen. Das wird einige Zeit in Anspruch nehmen. Haben Sie bitte Geduld! Senden Sie uns das Auskunftersuchen bitte nicht erneut zu! Auch telefonische Rückfragen zu diesen Fällen können nicht beantwortet werden!  Sie erhalten nach Klärung in jedem Fall eine abschließende elektronische Nachricht. Diese Zwischennachricht ist kostenfrei.")>  _
	Public Property prueffallerklaerung As String
		Get
			Return Me.mprueffallerklaerung
		End Get
		Set
			Me.mprueffallerklaerung = value
		End Set
	End Property
	#End Region
	
	
	
	#Region "Serializer"
	#Region "SerializerXml Eigenschaft (statisch)"
	''' <summary>
	''' Builds the XmlSerializer for this type on first access and keeps it in _serializerXml, so
	''' the costly construction happens once per class. All Serialize and Deserialize overloads here
	''' get their serializer through this property.
	''' </summary>
	Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				_serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzpoprueffallmeldung1500006Fachdaten))
			End If
			Return _serializerXml
		End Get
	End Property
	''' <summary>
	''' Cache behind SerializerXml, shared by all instances of the class; it stays Nothing until the
	''' first serialization or parsing call.
	''' </summary>
	Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
	#End Region
	
	#Region "ShouldSerialize---() Method"
	''' <summary>
	''' XmlSerializer finds this method by its name pattern and calls it before writing nachrichtID.
	''' Both null and the empty string return False, so an empty ID produces no element at all
	''' rather than an empty one.
	''' </summary>
	Public Overridable Function ShouldSerializenachrichtID() As Boolean
		Return Not String.IsNullOrEmpty(Me.nachrichtID)
	End Function
	
	Public Overridable Function ShouldSerializeantwortID() As Boolean
		Return Not String.IsNullOrEmpty(Me.antwortID)
	End Function
	
	''' <summary>
	''' Same rule for prueffallID: an unset ID and an empty ID give identical XML, so a reader
	''' cannot tell them apart.
	''' </summary>
	Public Overridable Function ShouldSerializeprueffallID() As Boolean
		Return Not String.IsNullOrEmpty(Me.prueffallID)
	End Function
	
	Public Overridable Function ShouldSerializeprueffallerklaerung() As Boolean
		Return Not String.IsNullOrEmpty(Me.prueffallerklaerung)
	End Function
	#End Region
	
	#Region "Serialize"
	#Region "Serialize"
	''' <summary>
	''' Renders this instance as indented XML text with a two-space indent and each attribute on its
	''' own line. The XML is buffered in a MemoryStream and then read back as a string.
	''' </summary>
	Public Overridable Function Serialize() As String
		Dim r As System.IO.StreamReader = Nothing
		Dim m As System.IO.MemoryStream = Nothing
		Try
			m = New System.IO.MemoryStream
			Dim settings As New System.Xml.XmlWriterSettings()
			settings.Indent = true
			settings.IndentChars = "  "
			settings.NewLineOnAttributes = true
			Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(m, settings)
			SerializerXml.Serialize(writer, Me)
			' Returns to the start of the buffer; after writing, the position sits at the end, and
			' ReadToEnd would otherwise return an empty string.
			m.Seek(0, System.IO.SeekOrigin.Begin)
			r = New System.IO.StreamReader(m)
			Return r.ReadToEnd
		Finally
			' Disposing the reader also closes m, so the later Dispose on m has no further effect.
			' The Nothing checks cover a failure that happens before either object was created.
			If (Not (r) Is Nothing) Then
				r.Dispose
			End If
			If (Not (m) Is Nothing) Then
				m.Dispose
			End If
		End Try
	End Function
	#End Region
	#End Region
	
	#Region "Deserialize"
	#Region "Deserialize(input As String, byRef obj As nachrichtzpoprueffallmeldung1500006Fachdaten, byRef exception As System.Exception) As Boolean"
	''' <summary>
	''' Never throws on bad input. Both outputs are cleared first, so a failed parse leaves obj as
	''' Nothing; any exception from the string overload is caught, handed back in exception, and the
	''' result is False.
	''' </summary>
	Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoprueffallmeldung1500006Fachdaten, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = nachrichtzpoprueffallmeldung1500006Fachdaten.Deserialize(input)
			Deserialize = true
		Catch ex As Exception
			exception = ex
			Deserialize = false
		End Try
	End Function
	#End Region
	#Region "Deserialize(input As String, byRef obj As nachrichtzpoprueffallmeldung1500006Fachdaten) As Boolean"
	''' <summary>
	''' Same as the three-argument form but discards the exception, so the caller learns only
	''' whether parsing worked.
	''' </summary>
	Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoprueffallmeldung1500006Fachdaten) As Boolean
		Dim ex As System.Exception = Nothing
		Return nachrichtzpoprueffallmeldung1500006Fachdaten.Deserialize(input, obj, ex)
	End Function
	#End Region
	
	#Region "Deserialize(input As String) As nachrichtzpoprueffallmeldung1500006Fachdaten"
	''' <summary>
	''' Parses XML text through an XmlReader over a StringReader, and the StringReader is disposed
	''' on every path. Null input makes the StringReader constructor throw. Malformed XML, or a root
	''' element that does not fit this type, makes XmlSerializer throw InvalidOperationException.
	''' </summary>
	Public Overloads Shared Function Deserialize(ByVal input As String) As nachrichtzpoprueffallmeldung1500006Fachdaten
		Dim sr As System.IO.StringReader = Nothing
		Try
			sr = New System.IO.StringReader(input)
			Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),nachrichtzpoprueffallmeldung1500006Fachdaten)
		Finally
			If (Not (sr) Is Nothing) Then
				sr.Dispose
			End If
		End Try
	End Function
	
	#End Region
	
	#Region "Deserialize(s As Stream) As nachrichtzpoprueffallmeldung1500006Fachdaten"
	''' <summary>
	''' Reads straight from the caller's stream, starting at its current position. The stream is
	''' neither rewound nor closed here, so the caller keeps ownership of it.
	''' </summary>
	Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzpoprueffallmeldung1500006Fachdaten
		Return CType(SerializerXml.Deserialize(s),nachrichtzpoprueffallmeldung1500006Fachdaten)
	End Function
	#End Region
	#End Region
	
	#Region "SaveToFile"
	#Region "SaveToFile(fileName As String, byRef exception As System.Exception) As Boolean"
	''' <summary>
	''' Exception-free wrapper around SaveToFile(fileName). It returns True on success and otherwise
	''' False, with the caught exception handed back by reference.
	''' </summary>
	Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
		exception = Nothing
		Try
			SaveToFile(fileName)
			SaveToFile = true
		Catch ex As Exception
			exception = ex
			SaveToFile = false
		End Try
	End Function
	#End Region
	
	#Region "SaveToFile(fileName As String)"
	''' <summary>
	''' Serializes first and opens the file only afterwards, so a serialization error leaves an
	''' existing file untouched. CreateText creates or overwrites the file as UTF-8 text, and
	''' WriteLine adds a line break after the XML.
	''' </summary>
	Public Overridable Sub SaveToFile(ByVal fileName As String)
		Dim streamWriter As System.IO.StreamWriter = Nothing
		Try
			Dim xmlString As String = Serialize()
			Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
			streamWriter = xmlFile.CreateText
			streamWriter.WriteLine(xmlString)
			streamWriter.Close
		Finally
			' Reached with a live writer when WriteLine fails after the file was opened, and
			' releases the file handle. After a normal Close, this extra Dispose does nothing.
			If (Not (streamWriter) Is Nothing) Then
				streamWriter.Dispose
			End If
		End Try
	End Sub
	#End Region
	#End Region
	
	#Region "LoadFromFile"
	#Region "LoadFromFile(fileName As String, byRef obj As nachrichtzpoprueffallmeldung1500006Fachdaten, byRef exception As System.Exception) As Boolean"
	''' <summary>
	''' Returns False instead of throwing when the file is missing or unreadable, or its content is
	''' not valid XML for this type. obj is reset to Nothing before the attempt.
	''' </summary>
	Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoprueffallmeldung1500006Fachdaten, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = nachrichtzpoprueffallmeldung1500006Fachdaten.LoadFromFile(fileName)
			LoadFromFile = true
		Catch ex As Exception
			exception = ex
			LoadFromFile = false
		End Try
	End Function
	#End Region
	#Region "LoadFromFile(fileName As String, byRef obj As nachrichtzpoprueffallmeldung1500006Fachdaten) As Boolean"
	Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoprueffallmeldung1500006Fachdaten) As Boolean
		Dim ex As System.Exception = Nothing
		Return nachrichtzpoprueffallmeldung1500006Fachdaten.LoadFromFile(fileName, obj, ex)
	End Function
	#End Region
	
	#Region "LoadFromFile(fileName As String) As nachrichtzpoprueffallmeldung1500006Fachdaten"
	''' <summary>
	''' Opens the file read-only with FileMode.Open, so a missing file throws FileNotFoundException.
	''' The whole text is read and the file closed before the string overload of Deserialize parses
	''' it.
	''' </summary>
	Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzpoprueffallmeldung1500006Fachdaten
		Dim file As System.IO.FileStream = Nothing
		Dim sr As System.IO.StreamReader = Nothing
		Try
			file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
			sr = New System.IO.StreamReader(file)
			Dim xmlString As String = sr.ReadToEnd
			sr.Close
			file.Close
			Return nachrichtzpoprueffallmeldung1500006Fachdaten.Deserialize(xmlString)
		Finally
			' Covers the failure paths: if opening, reading or parsing throws, both objects are
			' still disposed here.
			If (Not (file) Is Nothing) Then
				file.Dispose
			End If
			If (Not (sr) Is Nothing) Then
				sr.Dispose
			End If
		End Try
	End Function
	
	#End Region
	#End Region
	#End Region
	
End Class
#End Region

#Region "Class nachrichtzporechnung1500007"
''' <summary>
''' Root message type and the only class in this file with an XmlRoot attribute. Its Serialize
''' therefore writes a complete message element under the dotted root name and namespace from this
''' attribute, with nachrichtenkopf, grunddaten and fachdaten as child elements in their declared
''' order.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de"),  _
 System.Xml.Serialization.XmlRootAttribute("nachricht.zpo.rechnung.1500007", [Namespace]:="http://www.xjustiz.de", IsNullable:=false)>  _
Public Class nachrichtzporechnung1500007
	''' <summary>
	''' The header, basic data and content part of the message are held in these three fields; each
	''' is Nothing until assigned and is written as a child element once set.
	''' </summary>
	Private mnachrichtenkopf As TypeGDSNachrichtenkopf
	
	Private mgrunddaten As TypeGDSGrunddaten
	
	Private mfachdaten As nachrichtzporechnung1500007Fachdaten
	
	''' <summary>
	''' A public field rather than a property, written as the xsi:schemaLocation attribute on the
	''' root element. Its value pairs the namespace with the schema file name, separated by a space,
	''' as that attribute requires. Pointing the message at another schema file means changing this
	''' initializer.
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute("schemaLocation", [Namespace]:="http://www.w3.org/2001/XMLSchema-instance")>  _
	Public SchemaLocation As String = "http://www.xjustiz.de xjustiz_1500_zpo_fremdauskunft_3_3.xsd"
	
	
	#Region "nachrichtenkopf Eigenschaft"
	Public Property nachrichtenkopf As TypeGDSNachrichtenkopf
		Get
			Return Me.mnachrichtenkopf
		End Get
		Set
			Me.mnachrichtenkopf = value
		End Set
	End Property
	#End Region
	
	
	#Region "grunddaten Eigenschaft"
	Public Property grunddaten As TypeGDSGrunddaten
		Get
			Return Me.mgrunddaten
		End Get
		Set
			Me.mgrunddaten = value
		End Set
	End Property
	#End Region
	
	
	#Region "fachdaten Eigenschaft"
	Public Property fachdaten As nachrichtzporechnung1500007Fachdaten
		Get
			Return Me.mfachdaten
		End Get
		Set
			Me.mfachdaten = value
		End Set
	End Property
	#End Region
	
	
	
	#Region "Serializer"
	#Region "SerializerXml Eigenschaft (statisch)"
	Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				' Same lazy cache as in the other classes, but every class keeps a separate
				' serializer built for its own type.
				_serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzporechnung1500007))
			End If
			Return _serializerXml
		End Get
	End Property
	Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
	#End Region
	
	#Region "ShouldSerialize---() Method"
	''' <summary>
	''' Checks the backing field directly, and only a null reference returns False; a header object
	''' that is assigned but empty is still written as an element.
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
	#End Region
	
	#Region "Serialize"
	#Region "Serialize"
	''' <summary>
	''' Uses the same formatting as the other Serialize methods. For this root type the result is a
	''' whole message document, including the schemaLocation attribute on the root element.
	''' </summary>
	Public Overridable Function Serialize() As String
		Dim r As System.IO.StreamReader = Nothing
		Dim m As System.IO.MemoryStream = Nothing
		Try
			m = New System.IO.MemoryStream
			Dim settings As New System.Xml.XmlWriterSettings()
			settings.Indent = true
			settings.IndentChars = "  "
			settings.NewLineOnAttributes = true
			Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(m, settings)
			SerializerXml.Serialize(writer, Me)
			m.Seek(0, System.IO.SeekOrigin.Begin)
			r = New System.IO.StreamReader(m)
			Return r.ReadToEnd
		Finally
			If (Not (r) Is Nothing) Then
				r.Dispose
			End If
			If (Not (m) Is Nothing) Then
				m.Dispose
			End If
		End Try
	End Function
	#End Region
	#End Region
	
	#Region "Deserialize"
	#Region "Deserialize(input As String, byRef obj As nachrichtzporechnung1500007, byRef exception As System.Exception) As Boolean"
	''' <summary>
	''' Entry point for parsing a received message without exceptions. On failure obj is Nothing,
	''' and exception holds the cause, for example an InvalidOperationException that wraps the
	''' underlying XML error.
	''' </summary>
	Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzporechnung1500007, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = nachrichtzporechnung1500007.Deserialize(input)
			Deserialize = true
		Catch ex As Exception
			exception = ex
			Deserialize = false
		End Try
	End Function
	#End Region
	#Region "Deserialize(input As String, byRef obj As nachrichtzporechnung1500007) As Boolean"
	Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzporechnung1500007) As Boolean
		Dim ex As System.Exception = Nothing
		Return nachrichtzporechnung1500007.Deserialize(input, obj, ex)
	End Function
	#End Region
	
	#Region "Deserialize(input As String) As nachrichtzporechnung1500007"
	''' <summary>
	''' The root element name and namespace in the input must match the XmlRoot attribute above;
	''' otherwise XmlSerializer rejects the document with an InvalidOperationException.
	''' </summary>
	Public Overloads Shared Function Deserialize(ByVal input As String) As nachrichtzporechnung1500007
		Dim sr As System.IO.StringReader = Nothing
		Try
			sr = New System.IO.StringReader(input)
			Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),nachrichtzporechnung1500007)
		Finally
			If (Not (sr) Is Nothing) Then
				sr.Dispose
			End If
		End Try
	End Function
	
	#End Region
	
	#Region "Deserialize(s As Stream) As nachrichtzporechnung1500007"
	''' <summary>
	''' Parses the whole message from a stream positioned at its first byte; the caller opens and
	''' closes that stream.
	''' </summary>
	Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzporechnung1500007
		Return CType(SerializerXml.Deserialize(s),nachrichtzporechnung1500007)
	End Function
	#End Region
	#End Region
	
	#Region "SaveToFile"
	#Region "SaveToFile(fileName As String, byRef exception As System.Exception) As Boolean"
	Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
		exception = Nothing
		Try
			SaveToFile(fileName)
			SaveToFile = true
		Catch ex As Exception
			exception = ex
			SaveToFile = false
		End Try
	End Function
	#End Region
	
	#Region "SaveToFile(fileName As String)"
	''' <summary>
	''' Writes the complete message as UTF-8 text, and a file of the same name is replaced without
	''' any check.
	''' </summary>
	Public Overridable Sub SaveToFile(ByVal fileName As String)
		Dim streamWriter As System.IO.StreamWriter = Nothing
		Try
			Dim xmlString As String = Serialize()
			Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
			streamWriter = xmlFile.CreateText
			streamWriter.WriteLine(xmlString)
			streamWriter.Close
		Finally
			If (Not (streamWriter) Is Nothing) Then
				streamWriter.Dispose
			End If
		End Try
	End Sub
	#End Region
	#End Region
	
	#Region "LoadFromFile"
	#Region "LoadFromFile(fileName As String, byRef obj As nachrichtzporechnung1500007, byRef exception As System.Exception) As Boolean"
	Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzporechnung1500007, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = nachrichtzporechnung1500007.LoadFromFile(fileName)
			LoadFromFile = true
		Catch ex As Exception
			exception = ex
			LoadFromFile = false
		End Try
	End Function
	#End Region
	#Region "LoadFromFile(fileName As String, byRef obj As nachrichtzporechnung1500007) As Boolean"
	Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzporechnung1500007) As Boolean
		Dim ex As System.Exception = Nothing
		Return nachrichtzporechnung1500007.LoadFromFile(fileName, obj, ex)
	End Function
	#End Region
	
	#Region "LoadFromFile(fileName As String) As nachrichtzporechnung1500007"
	''' <summary>
	''' Reads the whole file into a string before parsing, so the file handle is already released
	''' while the serializer works on the text.
	''' </summary>
	Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzporechnung1500007
		Dim file As System.IO.FileStream = Nothing
		Dim sr As System.IO.StreamReader = Nothing
		Try
			file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
			sr = New System.IO.StreamReader(file)
			Dim xmlString As String = sr.ReadToEnd
			sr.Close
			file.Close
			Return nachrichtzporechnung1500007.Deserialize(xmlString)
		Finally
			If (Not (file) Is Nothing) Then
				file.Dispose
			End If
			If (Not (sr) Is Nothing) Then
				sr.Dispose
			End If
		End Try
	End Function
	
	#End Region
	#End Region
	#End Region
	
End Class
#End Region

#Region "Class nachrichtzporechnung1500007Fachdaten"
''' <summary>
''' Content part of the rechnung message, held in nachrichtzporechnung1500007.fachdaten. Its four
''' string members are omitted when null or empty, and its two object members are omitted when null.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzporechnung1500007Fachdaten
	Private mnachrichtID As String
	
	Private mantwortID As String
	
	''' <summary>
	''' Kept as a plain string, so no date format is checked or converted here. Whatever text is set
	''' is written unchanged under the dotted element name anfrage.datum.
	''' </summary>
	Private manfragedatum As String
	
	''' <summary>
	''' Holds the choice wrapper whose single child element tells which of two element names
	''' applies; it is Nothing until assigned.
	''' </summary>
	Private mauswahl_auskunfttyp As nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp
	
	Private mrechnung As nachrichtzporechnung1500007FachdatenRechnung
	
	Private mversicherungsnummer As String
	
	
	#Region "nachrichtID Eigenschaft"
	Public Property nachrichtID As String
		Get
			Return Me.mnachrichtID
		End Get
		Set
			Me.mnachrichtID = value
		End Set
	End Property
	#End Region
	
	
	#Region "antwortID Eigenschaft"
	Public Property antwortID As String
		Get
			Return Me.mantwortID
		End Get
		Set
			Me.mantwortID = value
		End Set
	End Property
	#End Region
	
	
	#Region "anfragedatum Eigenschaft"
	<System.Xml.Serialization.XmlElementAttribute("anfrage.datum")>  _
	Public Property anfragedatum As String
		Get
			Return Me.manfragedatum
		End Get
		Set
			Me.manfragedatum = value
		End Set
	End Property
	#End Region
	
	
	#Region "auswahl_auskunfttyp Eigenschaft"
	Public Property auswahl_auskunfttyp As nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp
		Get
			Return Me.mauswahl_auskunfttyp
		End Get
		Set
			Me.mauswahl_auskunfttyp = value
		End Set
	End Property
	#End Region
	
	
	#Region "rechnung Eigenschaft"
	Public Property rechnung As nachrichtzporechnung1500007FachdatenRechnung
		Get
			Return Me.mrechnung
		End Get
		Set
			Me.mrechnung = value
		End Set
	End Property
	#End Region
	
	
	#Region "versicherungsnummer Eigenschaft"
	Public Property versicherungsnummer As String
		Get
			Return Me.mversicherungsnummer
		End Get
		Set
			Me.mversicherungsnummer = value
		End Set
	End Property
	#End Region
	
	
	
	#Region "Serializer"
	#Region "SerializerXml Eigenschaft (statisch)"
	Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				_serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzporechnung1500007Fachdaten))
			End If
			Return _serializerXml
		End Get
	End Property
	Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
	#End Region
	
	#Region "ShouldSerialize---() Method"
	''' <summary>
	''' The object members use a null test, while the string members below use IsNullOrEmpty. For
	''' strings this means an empty value and a value never set produce the same XML.
	''' </summary>
	Public Overridable Function ShouldSerializeauswahl_auskunfttyp() As Boolean
		Return Not Object.Equals(Me.mauswahl_auskunfttyp, Nothing)
	End Function
	
	Public Overridable Function ShouldSerializerechnung() As Boolean
		Return Not Object.Equals(Me.mrechnung, Nothing)
	End Function
	
	Public Overridable Function ShouldSerializenachrichtID() As Boolean
		Return Not String.IsNullOrEmpty(Me.nachrichtID)
	End Function
	
	Public Overridable Function ShouldSerializeantwortID() As Boolean
		Return Not String.IsNullOrEmpty(Me.antwortID)
	End Function
	
	Public Overridable Function ShouldSerializeanfragedatum() As Boolean
		Return Not String.IsNullOrEmpty(Me.anfragedatum)
	End Function
	
	Public Overridable Function ShouldSerializeversicherungsnummer() As Boolean
		Return Not String.IsNullOrEmpty(Me.versicherungsnummer)
	End Function
	#End Region
	
	#Region "Serialize"
	#Region "Serialize"
	''' <summary>
	''' Standalone rendering of the content part. There is no XmlRoot here, so this output is not a
	''' full message; nachrichtzporechnung1500007.Serialize is what writes the enclosing root
	''' element.
	''' </summary>
	Public Overridable Function Serialize() As String
		Dim r As System.IO.StreamReader = Nothing
		Dim m As System.IO.MemoryStream = Nothing
		Try
			m = New System.IO.MemoryStream
			Dim settings As New System.Xml.XmlWriterSettings()
			settings.Indent = true
			settings.IndentChars = "  "
			settings.NewLineOnAttributes = true
			Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(m, settings)
			SerializerXml.Serialize(writer, Me)
			m.Seek(0, System.IO.SeekOrigin.Begin)
			r = New System.IO.StreamReader(m)
			Return r.ReadToEnd
		Finally
			If (Not (r) Is Nothing) Then
				r.Dispose
			End If
			If (Not (m) Is Nothing) Then
				m.Dispose
			End If
		End Try
	End Function
	#End Region
	#End Region
	
	#Region "Deserialize"
	#Region "Deserialize(input As String, byRef obj As nachrichtzporechnung1500007Fachdaten, byRef exception As System.Exception) As Boolean"
	''' <summary>
	''' Cleared outputs and a False result signal failure; exception then carries what XmlSerializer
	''' or the reader threw.
	''' </summary>
	Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzporechnung1500007Fachdaten, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = nachrichtzporechnung1500007Fachdaten.Deserialize(input)
			Deserialize = true
		Catch ex As Exception
			exception = ex
			Deserialize = false
		End Try
	End Function
	#End Region
	#Region "Deserialize(input As String, byRef obj As nachrichtzporechnung1500007Fachdaten) As Boolean"
	Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzporechnung1500007Fachdaten) As Boolean
		Dim ex As System.Exception = Nothing
		Return nachrichtzporechnung1500007Fachdaten.Deserialize(input, obj, ex)
	End Function
	#End Region
	
	#Region "Deserialize(input As String) As nachrichtzporechnung1500007Fachdaten"
	''' <summary>
	''' Delegates the XML reading to XmlReader.Create over the text, and the StringReader is
	''' released in the Finally block even when parsing throws.
	''' </summary>
	Public Overloads Shared Function Deserialize(ByVal input As String) As nachrichtzporechnung1500007Fachdaten
		Dim sr As System.IO.StringReader = Nothing
		Try
			sr = New System.IO.StringReader(input)
			Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),nachrichtzporechnung1500007Fachdaten)
		Finally
			If (Not (sr) Is Nothing) Then
				sr.Dispose
			End If
		End Try
	End Function
	
	#End Region
	
	#Region "Deserialize(s As Stream) As nachrichtzporechnung1500007Fachdaten"
	''' <summary>
	''' Parses from the caller's stream without wrapping it in an XmlReader of its own, and leaves
	''' the stream open.
	''' </summary>
	Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzporechnung1500007Fachdaten
		Return CType(SerializerXml.Deserialize(s),nachrichtzporechnung1500007Fachdaten)
	End Function
	#End Region
	#End Region
	
	#Region "SaveToFile"
	#Region "SaveToFile(fileName As String, byRef exception As System.Exception) As Boolean"
	Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
		exception = Nothing
		Try
			SaveToFile(fileName)
			SaveToFile = true
		Catch ex As Exception
			exception = ex
			SaveToFile = false
		End Try
	End Function
	#End Region
	
	#Region "SaveToFile(fileName As String)"
	''' <summary>
	''' A failure in Serialize throws before the file is touched; a failure while writing can leave
	''' a partly written file behind.
	''' </summary>
	Public Overridable Sub SaveToFile(ByVal fileName As String)
		Dim streamWriter As System.IO.StreamWriter = Nothing
		Try
			Dim xmlString As String = Serialize()
			Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
			streamWriter = xmlFile.CreateText
			streamWriter.WriteLine(xmlString)
			streamWriter.Close
		Finally
			If (Not (streamWriter) Is Nothing) Then
				streamWriter.Dispose
			End If
		End Try
	End Sub
	#End Region
	#End Region
	
	#Region "LoadFromFile"
	#Region "LoadFromFile(fileName As String, byRef obj As nachrichtzporechnung1500007Fachdaten, byRef exception As System.Exception) As Boolean"
	''' <summary>
	''' Wraps the throwing LoadFromFile so that file and parse errors come back as False plus the
	''' exception.
	''' </summary>
	Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzporechnung1500007Fachdaten, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = nachrichtzporechnung1500007Fachdaten.LoadFromFile(fileName)
			LoadFromFile = true
		Catch ex As Exception
			exception = ex
			LoadFromFile = false
		End Try
	End Function
	#End Region
	#Region "LoadFromFile(fileName As String, byRef obj As nachrichtzporechnung1500007Fachdaten) As Boolean"
	Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzporechnung1500007Fachdaten) As Boolean
		Dim ex As System.Exception = Nothing
		Return nachrichtzporechnung1500007Fachdaten.LoadFromFile(fileName, obj, ex)
	End Function
	#End Region
	
	#Region "LoadFromFile(fileName As String) As nachrichtzporechnung1500007Fachdaten"
	''' <summary>
	''' Reading and parsing are separate steps: the text is loaded completely, both readers are
	''' closed, and only then does Deserialize run.
	''' </summary>
	Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzporechnung1500007Fachdaten
		Dim file As System.IO.FileStream = Nothing
		Dim sr As System.IO.StreamReader = Nothing
		Try
			file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
			sr = New System.IO.StreamReader(file)
			Dim xmlString As String = sr.ReadToEnd
			sr.Close
			file.Close
			Return nachrichtzporechnung1500007Fachdaten.Deserialize(xmlString)
		Finally
			If (Not (file) Is Nothing) Then
				file.Dispose
			End If
			If (Not (sr) Is Nothing) Then
				sr.Dispose
			End If
		End Try
	End Function
	
	#End Region
	#End Region
	#End Region
	
End Class
#End Region

#Region "Class nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp"
''' <summary>
''' Holds one choice between two element names that share a single type. Item carries the value, and
''' ItemElementName records which of the two names it is written under or was read from.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp
	''' <summary>
	''' Set once ItemElementName has been assigned, so an explicit choice of the enum's zero value
	''' is not mistaken for a value that was never set.
	''' </summary>
	Private _shouldSerializeItemElementName As Boolean
	
	Private mitem As CodeGDSEreignisTyp3
	
	Private mitemElementName As ItemChoiceType1
	
	''' <summary>
	''' Both element names map to CodeGDSEreignisTyp3, so the type alone cannot tell them apart.
	''' XmlChoiceIdentifier makes the serializer use the ItemElementName value to pick the name when
	''' writing and to record it when reading.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("p.755.ZPO", GetType(CodeGDSEreignisTyp3)),  _
	 System.Xml.Serialization.XmlElementAttribute("p.802l.ZPO", GetType(CodeGDSEreignisTyp3)),  _
	 System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")>  _
	Public Property Item As CodeGDSEreignisTyp3
		Get
			Return Me.mitem
		End Get
		Set
			Me.mitem = value
		End Set
	End Property
	
	''' <summary>
	''' Kept out of the XML itself because it only selects Item's element name, and it has to match
	''' the intended element before Serialize runs.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property ItemElementName As ItemChoiceType1
		Get
			Return Me.mitemElementName
		End Get
		Set
			Me.mitemElementName = value
			' Any assignment, including the zero value, marks the choice as set for
			' ShouldSerializeItemElementName.
			_shouldSerializeItemElementName = true
		End Set
	End Property
	
	
	#Region "Serializer"
	#Region "SerializerXml Eigenschaft (statisch)"
	Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				_serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp))
			End If
			Return _serializerXml
		End Get
	End Property
	Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
	#End Region
	
	#Region "ShouldSerialize---() Method"
	''' <summary>
	''' Returns True once the setter has run; otherwise only a non-zero enum value counts. For
	''' example, a fresh instance holds 0 with no flag and returns False, but after ItemElementName
	''' is set to the member whose value is 0, the flag makes it return True.
	''' </summary>
	Public Overridable Function ShouldSerializeItemElementName() As Boolean
		If Me._shouldSerializeItemElementName Then
			Return true
		End If
		' CInt turns the enum into its underlying number so that zero, the value of a field never
		' assigned, can be tested.
		Return If(CInt(Me.mitemElementName) = 0, false, true)
	End Function
	
	''' <summary>
	''' With Item null, no choice element is written at all, whatever ItemElementName holds.
	''' </summary>
	Public Overridable Function ShouldSerializeItem() As Boolean
		Return Not Object.Equals(Me.mitem, Nothing)
	End Function
	#End Region
	
	#Region "Serialize"
	#Region "Serialize"
	''' <summary>
	''' Serializes the choice wrapper on its own; the element name used for Item is whatever
	''' ItemElementName holds at the moment of the call.
	''' </summary>
	Public Overridable Function Serialize() As String
		Dim r As System.IO.StreamReader = Nothing
		Dim m As System.IO.MemoryStream = Nothing
		Try
			m = New System.IO.MemoryStream
			Dim settings As New System.Xml.XmlWriterSettings()
			settings.Indent = true
			settings.IndentChars = "  "
			settings.NewLineOnAttributes = true
			Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(m, settings)
			SerializerXml.Serialize(writer, Me)
			m.Seek(0, System.IO.SeekOrigin.Begin)
			r = New System.IO.StreamReader(m)
			Return r.ReadToEnd
		Finally
			If (Not (r) Is Nothing) Then
				r.Dispose
			End If
			If (Not (m) Is Nothing) Then
				m.Dispose
			End If
		End Try
	End Function
	#End Region
	#End Region
	
	#Region "Deserialize"
	#Region "Deserialize(input As String, byRef obj As nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp, byRef exception As System.Exception) As Boolean"
	''' <summary>
	''' Failure-tolerant parse of a standalone choice element: obj stays Nothing and the exception
	''' is handed back when the text cannot be read.
	''' </summary>
	Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp.Deserialize(input)
			Deserialize = true
		Catch ex As Exception
			exception = ex
			Deserialize = false
		End Try
	End Function
	#End Region
	#Region "Deserialize(input As String, byRef obj As nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp) As Boolean"
	Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp) As Boolean
		Dim ex As System.Exception = Nothing
		Return nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp.Deserialize(input, obj, ex)
	End Function
	#End Region
	
	#Region "Deserialize(input As String) As nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp"
	''' <summary>
	''' After a successful parse, ItemElementName reflects which of the two element names appeared
	''' in the input.
	''' </summary>
	Public Overloads Shared Function Deserialize(ByVal input As String) As nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp
		Dim sr As System.IO.StringReader = Nothing
		Try
			sr = New System.IO.StringReader(input)
			Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp)
		Finally
			If (Not (sr) Is Nothing) Then
				sr.Dispose
			End If
		End Try
	End Function
	
	#End Region
	
	#Region "Deserialize(s As Stream) As nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp"
	''' <summary>
	''' Stream variant of the parse; reading starts at the stream's current position, and the stream
	''' is left open for the caller.
	''' </summary>
	Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp
		Return CType(SerializerXml.Deserialize(s),nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp)
	End Function
	#End Region
	#End Region
	
	#Region "SaveToFile"
	#Region "SaveToFile(fileName As String, byRef exception As System.Exception) As Boolean"
	Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
		exception = Nothing
		Try
			SaveToFile(fileName)
			SaveToFile = true
		Catch ex As Exception
			exception = ex
			SaveToFile = false
		End Try
	End Function
	#End Region
	
	#Region "SaveToFile(fileName As String)"
	''' <summary>
	''' Any existing file of that name is overwritten, and the XML is followed by a line break.
	''' </summary>
	Public Overridable Sub SaveToFile(ByVal fileName As String)
		Dim streamWriter As System.IO.StreamWriter = Nothing
		Try
			Dim xmlString As String = Serialize()
			Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
			streamWriter = xmlFile.CreateText
			streamWriter.WriteLine(xmlString)
			streamWriter.Close
		Finally
			If (Not (streamWriter) Is Nothing) Then
				streamWriter.Dispose
			End If
		End Try
	End Sub
	#End Region
	#End Region
	
	#Region "LoadFromFile"
	#Region "LoadFromFile(fileName As String, byRef obj As nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp, byRef exception As System.Exception) As Boolean"
	''' <summary>
	''' Returns True only when the file was read and parsed; otherwise obj is Nothing and exception
	''' holds the cause.
	''' </summary>
	Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp.LoadFromFile(fileName)
			LoadFromFile = true
		Catch ex As Exception
			exception = ex
			LoadFromFile = false
		End Try
	End Function
	#End Region
	#Region "LoadFromFile(fileName As String, byRef obj As nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp) As Boolean"
	Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp) As Boolean
		Dim ex As System.Exception = Nothing
		Return nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp.LoadFromFile(fileName, obj, ex)
	End Function
	#End Region
	
	#Region "LoadFromFile(fileName As String) As nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp"
	''' <summary>
	''' FileMode.Open requires the file to exist. The text is read fully and the file closed before
	''' the string overload of Deserialize parses it.
	''' </summary>
	Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp
		Dim file As System.IO.FileStream = Nothing
		Dim sr As System.IO.StreamReader = Nothing
		Try
			file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
			sr = New System.IO.StreamReader(file)
			Dim xmlString As String = sr.ReadToEnd
			sr.Close
			file.Close
			Return nachrichtzporechnung1500007FachdatenAuswahl_auskunfttyp.Deserialize(xmlString)
		Finally
			If (Not (file) Is Nothing) Then
				file.Dispose
			End If
			If (Not (sr) Is Nothing) Then
				sr.Dispose
			End If
		End Try
	End Function
	
	#End Region
	#End Region
	#End Region
	
End Class
#End Region
