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
Public Class nachrichtzvstrdurchsuchungsanordnung2600001Fachdaten
	
	''' <summary>
	''' Each entry is written as its own repeated "beteiligter.zusatz" element with no wrapper
	''' element. Nothing and an empty array both write no element.
	''' </summary>
	Private mbeteiligterzusatz() As TypeZVSTRBeteiligterZusatz
	
	Private mantragsdaten As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdaten
	
	Private mbeschlussdaten As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdaten
	
	'''<remarks/>
	<XmlElementAttribute("beteiligter.zusatz")>  _
	Public Property beteiligterzusatz() As TypeZVSTRBeteiligterZusatz()
		Get
			Return Me.mbeteiligterzusatz
		End Get
		Set
			Me.mbeteiligterzusatz = value
		End Set
	End Property
	
	'''<remarks/>
	Public Property antragsdaten() As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdaten
		Get
			Return Me.mantragsdaten
		End Get
		Set
			Me.mantragsdaten = value
		End Set
	End Property
	
	'''<remarks/>
	Public Property beschlussdaten() As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdaten
		Get
			Return Me.mbeschlussdaten
		End Get
		Set
			Me.mbeschlussdaten = value
		End Set
	End Property


#Region "Serialize/Deserialize"
' Diese Region wird vom Codegenerator erzeugt.
    Private Shared _serializerXml As XmlSerializer
	''' <summary>
	''' The serializer is built on first use and then cached in a shared field for all instances.
	''' The check is not locked, so two threads starting at once may each build one, and only the
	''' last is kept.
	''' </summary>
	Private Shared ReadOnly Property SerializerXml As XmlSerializer
		Get
			If _serializerXml Is Nothing Then
				_serializerXml = new XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrdurchsuchungsanordnung2600001Fachdaten))
			End If
			Return _serializerXml
		End Get
	End Property

	''' <summary>
	''' XmlSerializer finds ShouldSerialize methods by the name pattern ShouldSerialize plus the
	''' property name. Renaming either side silently stops the element from being omitted. Returning
	''' False leaves the element out of the XML.
	''' </summary>
	Public Overridable Function ShouldSerializeantragsdaten() As Boolean
		Return (Not Object.Equals(Me.mantragsdaten, Nothing))
	End Function

	Public Overridable Function ShouldSerializebeschlussdaten() As Boolean
		Return (Not Object.Equals(Me.mbeschlussdaten, Nothing))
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
			' The serializer leaves the position at the end of the written bytes, so it must go
			' back to 0 or ReadToEnd returns an empty string.
			stream.Seek(0, SeekOrigin.Begin)
			' The StreamReader reads UTF-8, which is the writer's default encoding, and skips the
			' byte order mark. The returned text still declares encoding utf-8.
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
	Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001Fachdaten, ByRef [exception] As Exception) As Boolean
		' Both outputs are cleared before the attempt, so a failure always leaves obj Nothing and
		' a success always leaves exception Nothing.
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
	Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001Fachdaten) As Boolean
		' The exception is discarded; callers get only the Boolean.
		Dim [exception] As Exception = Nothing
		Return Deserialize(input, obj, [exception])
	End Function


	''' <summary>
	'''   Deserialisiert den angegebenen XML-String
	'''   in eine Instanz dieses Objektes und gibt sie zurück.
	''' </summary>
	''' <param name="input">Der XML-String.</param>
	''' <returns>Das Ergebnis</returns>
	Public Shared Function Deserialize(input As String) As nachrichtzvstrdurchsuchungsanordnung2600001Fachdaten
		Dim stringReader As StringReader = Nothing
		Try
			stringReader = New StringReader(input)
			' Nothing as input makes the StringReader constructor throw. Malformed XML, or a root
			' element not mapped to this type, throws InvalidOperationException from the
			' serializer.
			Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), nachrichtzvstrdurchsuchungsanordnung2600001Fachdaten)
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
	Public Shared Function Deserialize(s As Stream) As nachrichtzvstrdurchsuchungsanordnung2600001Fachdaten 
		' The stream is neither rewound nor closed: reading starts at its current position, and
		' the caller keeps ownership of it.
		Return DirectCast(SerializerXml.Deserialize(s), nachrichtzvstrdurchsuchungsanordnung2600001Fachdaten)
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
			' The XML is built before the file is opened, so a serialization failure leaves an
			' existing file untouched.
			Dim xml As String = Serialize()
			Dim fileInfo As FileInfo = New FileInfo(fileName)
			' CreateText overwrites an existing file and fails if the directory does not exist.
			stream = fileInfo.CreateText()
			' WriteLine appends a line break after the document, so the file is one newline longer
			' than Serialize returns.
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
	Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001Fachdaten, ByRef [exception] As Exception) As Boolean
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
	Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001Fachdaten) As Boolean
		Dim [exception] As Exception = Nothing
		Return LoadFromFile(fileName, obj, [exception])
	End Function


	''' <summary>
	'''   Deserialisiert die angegebene Datei
	'''   in eine Instanz dieses Objektes und gibt sie zurück.
	''' </summary>
	''' <param name="fileName">Der Dateiname, aus dem die XML gelesen wird.</param>
	''' <returns>Das Ergebnis.</returns>
	Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrdurchsuchungsanordnung2600001Fachdaten
		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Try
			' FileMode.Open throws if the file does not exist; it never creates one.
			file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
			sr = New StreamReader(file)
			' The whole file is read into memory first. A byte order mark, if present, selects the
			' decoding.
			Dim xml As String = sr.ReadToEnd()
			sr.Close()
			file.Close()
			' Parsing happens after both handles are closed, so the file is not held open while
			' the XML is parsed.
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
