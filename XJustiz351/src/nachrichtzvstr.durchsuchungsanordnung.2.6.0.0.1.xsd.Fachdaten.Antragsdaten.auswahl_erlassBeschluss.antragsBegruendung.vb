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
Public Class nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendung
	
	Private _shouldSerializeItemElementName As Boolean
	
	Private _shouldSerializeItem As Boolean
	
	''' <summary>
	''' Holds exactly one of three alternatives. The value is an instance of the
	''' "758aAbs.1UndAbs.4ZPO" class, or a String for either of the other two element names.
	''' </summary>
	Private mitem As Object
	
	Private mitemElementName As ItemChoiceType1
	
	'''<remarks/>
	<XmlElementAttribute("antragsBegruendung.758aAbs.1UndAbs.4ZPO", GetType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendungAntragsBegruendung758aAbs1UndAbs4ZPO)),  _
	 XmlElementAttribute("antragsBegruendung.758aAbs.1ZPO", GetType(String)),  _
	 XmlElementAttribute("antragsBegruendung.758aAbs.4ZPO", GetType(String)),  _
	 XmlChoiceIdentifierAttribute("ItemElementName")>  _
	Public Property Item() As Object
		Get
			Return Me.mitem
		End Get
		Set
			' Item and ItemElementName can be set in either order, but both must agree before
			' Serialize is called. On load, the serializer fills in both.
			Me.mitem = value
			' The flag is set even when Nothing is assigned; output depends only on
			' ShouldSerializeItem.
			Me._shouldSerializeItem = true
		End Set
	End Property
	
	'''<remarks/>
	<XmlIgnoreAttribute()>  _
	Public Property ItemElementName() As ItemChoiceType1
		Get
			Return Me.mitemElementName
		End Get
		Set
			Me.mitemElementName = value
			' The flag records that a name was chosen explicitly, even if it equals the default
			' enum value 0.
			Me._shouldSerializeItemElementName = true
		End Set
	End Property


#Region "Serialize/Deserialize"
' Diese Region wird vom Codegenerator erzeugt.
    Private Shared _serializerXml As XmlSerializer
	Private Shared ReadOnly Property SerializerXml As XmlSerializer
		Get
			If _serializerXml Is Nothing Then
				_serializerXml = new XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendung))
			End If
			Return _serializerXml
		End Get
	End Property

	Public Overridable Function ShouldSerializeItem() As Boolean
		' With Item Nothing no alternative is written, leaving the choice empty in the XML.
		Return (Not Object.Equals(Me.mitem, Nothing))
	End Function

	Public Overridable Function ShouldSerializeItemElementName() As Boolean
		' Nothing converted to Integer is 0. This is True once the setter has run, or when the
		' stored name is any member other than the one with value 0.
		Return (_shouldSerializeItemElementName OrElse CInt(Me.mitemElementName) <> Nothing)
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
			' Item is written under the name given by ItemElementName. A mismatch between the two
			' surfaces here as an exception, before any text is returned.
			SerializerXml.Serialize(writer, Me)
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
	Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendung, ByRef [exception] As Exception) As Boolean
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
	Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendung) As Boolean
		Dim [exception] As Exception = Nothing
		Return Deserialize(input, obj, [exception])
	End Function


	''' <summary>
	'''   Deserialisiert den angegebenen XML-String
	'''   in eine Instanz dieses Objektes und gibt sie zurück.
	''' </summary>
	''' <param name="input">Der XML-String.</param>
	''' <returns>Das Ergebnis</returns>
	Public Shared Function Deserialize(input As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendung
		Dim stringReader As StringReader = Nothing
		Try
			stringReader = New StringReader(input)
			' When reading, the element name found in the XML sets ItemElementName, and its
			' content sets Item. Either a String or the nested class instance comes back.
			Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendung)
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
	Public Shared Function Deserialize(s As Stream) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendung 
		Return DirectCast(SerializerXml.Deserialize(s), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendung)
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
			' The file is replaced only after the choice has serialized successfully, so a
			' mismatched Item and ItemElementName leaves an existing file untouched.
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
	Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendung, ByRef [exception] As Exception) As Boolean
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
	Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendung) As Boolean
		Dim [exception] As Exception = Nothing
		Return LoadFromFile(fileName, obj, [exception])
	End Function


	''' <summary>
	'''   Deserialisiert die angegebene Datei
	'''   in eine Instanz dieses Objektes und gibt sie zurück.
	''' </summary>
	''' <param name="fileName">Der Dateiname, aus dem die XML gelesen wird.</param>
	''' <returns>Das Ergebnis.</returns>
	Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendung
		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Try
			file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
			sr = New StreamReader(file)
			Dim xml As String = sr.ReadToEnd()
			sr.Close()
			file.Close()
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
