Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

#Region "complexType nachricht.vstr.vermoegensverzeichnis.uebermittlungsbestaetigung.portal.0900007"
'''<summary>
'''nachricht.vstr.vermoegensverzeichnis.uebermittlungsbestaetigung.portal.0900007
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de"),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.xjustiz.de", IsNullable:=false, ElementName:="nachricht.vstr.vermoegensverzeichnis.uebermittlungsbestaetigung.portal.0900007")>  _
Public Class nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007
	
	''' <summary>
	''' Backing field for the message header element; while it is Nothing,
	''' ShouldSerializenachrichtenkopf keeps the element out of the output.
	''' </summary>
	Private mnachrichtenkopf As TypeGDSNachrichtenkopf
	
	''' <summary>
	''' Backing field for the basic-data element, written only when set.
	''' </summary>
	Private mgrunddaten As TypeGDSGrunddaten
	
	''' <summary>
	''' Backing field for the subject data, whose type carries the nested elements with dotted
	''' schema names.
	''' </summary>
	Private mfachdaten As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007Fachdaten
	
	''' <summary>
	''' Written as the xsi:schemaLocation attribute on the root element; the value pairs the
	''' namespace URI with the schema file name, separated by a space. A parsed document that has
	''' the attribute replaces this default, and one without it keeps the default.
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="schemaLocation", [Namespace]:="http://www.w3.org/2001/XMLSchema-instance")>  _
	Public SchemaLocation As String = "http://www.xjustiz.de xjustiz_0900_vollstreckung_3_3.xsd"
	
	''' <summary>
	''' One serializer per class, shared by all instances and filled in lazily by SerializerXml, so
	''' it is built once and then reused.
	''' </summary>
	Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

	''' <summary>
	''' Without an XmlElement attribute, the element name is the property name itself,
	''' nachrichtenkopf.
	''' </summary>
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
	
	Public Property fachdaten() As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007Fachdaten
		Get
			Return Me.mfachdaten
		End Get
		Set
			Me.mfachdaten = value
		End Set
	End Property

	''' <summary>
	''' Creates the serializer on first access through XmlSerializerFactory and returns the same
	''' instance afterwards; it is built for this type, so it uses the root element name from
	''' XmlRoot.
	''' </summary>
	Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				_serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007))
			End If
			Return _serializerXml
		End Get
	End Property
	
	''' <summary>
	''' XmlSerializer calls ShouldSerialize followed by the property name to decide whether to write
	''' that element; returning False for Nothing keeps an empty element out of the XML.
	''' </summary>
	Public Overridable Function ShouldSerializenachrichtenkopf() As Boolean
		Return Not object.Equals(Me.mnachrichtenkopf, Nothing)
	End Function
	
	Public Overridable Function ShouldSerializegrunddaten() As Boolean
		Return Not object.Equals(Me.mgrunddaten, Nothing)
	End Function
	
	Public Overridable Function ShouldSerializefachdaten() As Boolean
		Return Not object.Equals(Me.mfachdaten, Nothing)
	End Function
	
	''' <summary>
	''' Writes the object into an in-memory buffer with two-space indentation, then rewinds the
	''' buffer and reads it back as a string.
	''' </summary>
	Public Overridable Function Serialize() As String
		Dim reader As System.IO.StreamReader = Nothing
		Dim ms As System.IO.MemoryStream = Nothing
		Try
			ms = New System.IO.MemoryStream()
			Dim xmlWriterSettings As New XmlWriterSettings()
			xmlWriterSettings.Indent = True
			xmlWriterSettings.IndentChars = "  "
			' NewLineOnAttributes puts each namespace declaration and the schemaLocation attribute
			' of the root on its own line; it only takes effect because Indent is True.
			xmlWriterSettings.NewLineOnAttributes = True
			Dim xmlWriter As XmlWriter = XmlWriter.Create(ms, xmlWriterSettings)
			SerializerXml.Serialize(xmlWriter, Me) 
			' Without rewinding, the reader would start at the end of what was written and
			' ReadToEnd would return an empty string.
			ms.Seek(0, System.IO.SeekOrigin.Begin)
			' StreamReader decodes the buffer as UTF-8 unless a byte order mark names another
			' encoding.
			reader = New System.IO.StreamReader(ms)
			Serialize = reader.ReadToEnd()
		Finally	
			' Disposing the reader also closes the memory stream beneath it; the Dispose of ms
			' below covers the path where the reader was never created.
			If (reader IsNot nothing) Then
				reader.Dispose()
			End If
			If (ms IsNot nothing) Then
				ms.Dispose()
			End If
		End Try
	End Function
	
	''' <summary>
	''' Try-style overload: obj and exception are cleared first, so on failure obj stays Nothing and
	''' exception holds what Deserialize(input) threw, for example an InvalidOperationException for
	''' XML that does not match the type, or an ArgumentNullException for Nothing input.
	''' </summary>
	Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = Deserialize(input)
			Deserialize = true
		Catch ex As Exception
			exception = ex
			Deserialize = false
		End Try
	End Function
	
	''' <summary>
	''' Same as the three-argument form but discards the exception, leaving only True or False.
	''' </summary>
	Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007) As Boolean
		Dim exception As Exception = Nothing
		Deserialize = Deserialize(input, obj, exception)
	End Function
	
	''' <summary>
	''' Parses the string through an XmlReader and casts the result; malformed XML or a wrong root
	''' element throws, and the StringReader is disposed either way.
	''' </summary>
	Overloads Shared Function Deserialize(ByVal input As String) As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007
		Dim reader As System.IO.StringReader = Nothing
		Try
			reader = New System.IO.StringReader(input)
			Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(reader)),nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007)
		Finally
			If (reader IsNot nothing) Then
				reader.Dispose()
			End If
		End Try
	End Function
	
	''' <summary>
	''' Parses from the caller's stream at its current position; this method neither rewinds nor
	''' closes the stream.
	''' </summary>
	Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007
		Deserialize = CType(SerializerXml.Deserialize(s),nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007)
	End Function
	
	''' <summary>
	''' Returns False with the caught exception instead of throwing when serializing or writing
	''' fails, such as for a missing directory or denied access.
	''' </summary>
	Overloads Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
		exception = Nothing
		Try
			Me.SaveToFile(fileName)
			SaveToFile = true
		Catch ex As Exception
			exception = ex
			SaveToFile = false
		End Try
	End Function
	
	''' <summary>
	''' Builds the whole XML string first, so a serialization failure leaves any existing file
	''' untouched; FileInfo.CreateText then creates or truncates the file for UTF-8 text.
	''' </summary>
	Overloads Overridable Sub SaveToFile(ByVal fileName As String)
		Dim streamWriter As System.IO.StreamWriter = Nothing
		Try
			Dim xmlString As String = Serialize()
			Dim xmlFile As New System.IO.FileInfo(fileName)
			streamWriter = xmlFile.CreateText()
			' WriteLine adds a line break after the XML, so the file ends with one more newline
			' than Serialize returned.
			streamWriter.WriteLine(xmlString)
			streamWriter.Close
		Finally
			If (streamWriter IsNot nothing) Then
				streamWriter.Dispose()
			End If
		End Try
	End Sub
	
	''' <summary>
	''' Clears obj and exception before loading; a missing file makes the FileStream constructor
	''' throw FileNotFoundException, which arrives here as a False result.
	''' </summary>
	Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = LoadFromFile(fileName)
			LoadFromFile = true
		Catch ex As Exception
			exception = ex
			LoadFromFile = false
		End Try
	End Function
	
	Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007) As Boolean
		Dim exception As Exception = Nothing
		LoadFromFile = LoadFromFile(fileName, obj, exception)
	End Function
	
	''' <summary>
	''' Opens the file read-only, reads all text into memory and closes both readers before
	''' Deserialize(xmlString) runs, so the file is released before parsing.
	''' </summary>
	Overloads Shared Function LoadFromFile(ByVal fileName As String) As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007
		Dim file As System.IO.FileStream = Nothing
		Dim sr As System.IO.StreamReader = Nothing
		Try
			file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
			sr = New System.IO.StreamReader(file)
			Dim xmlString As String = sr.ReadToEnd()
			sr.Close()
			file.Close()
			LoadFromFile = Deserialize(xmlString)
		Finally
			If (file IsNot nothing) Then
				file.Dispose()
			End If
			If (sr IsNot nothing) Then
				sr.Dispose()
			End If
		End Try
	End Function
End Class

#End Region

#Region "complexType nachricht.vstr.vermoegensverzeichnisuebermittlungsbestaetigungportal0900007Fachdaten"

''' <summary>
''' Subject data of the confirmation message. It has no XmlRoot attribute, so serializing it on its
''' own names the root element after the class; inside the message it appears as the fachdaten
''' element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007Fachdaten
	
	''' <summary>
	''' Becomes the uebermittlung.vermoegensverzeichnis element; the XmlElement attribute supplies
	''' the dotted schema name, which a VB identifier cannot contain.
	''' </summary>
	Private muebermittlungvermoegensverzeichnis As TypeVSTRUebermittlungVermoegensverzeichnis
	
	''' <summary>
	''' Becomes the beteiligter.zusatz element, omitted while Nothing.
	''' </summary>
	Private mbeteiligterzusatz As TypeVSTRBeteiligterZusatz
	
	''' <summary>
	''' Processing result holding a code and optional error text; it is written under the property
	''' name ergebnisDerVerarbeitung because it has no XmlElement attribute.
	''' </summary>
	Private mergebnisDerVerarbeitung As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007FachdatenErgebnisDerVerarbeitung
	
	Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
	
	<System.Xml.Serialization.XmlElementAttribute("uebermittlung.vermoegensverzeichnis")>  _
	Public Property uebermittlungvermoegensverzeichnis() As TypeVSTRUebermittlungVermoegensverzeichnis
		Get
			Return Me.muebermittlungvermoegensverzeichnis
		End Get
		Set
			Me.muebermittlungvermoegensverzeichnis = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute("beteiligter.zusatz")>  _
	Public Property beteiligterzusatz() As TypeVSTRBeteiligterZusatz
		Get
			Return Me.mbeteiligterzusatz
		End Get
		Set
			Me.mbeteiligterzusatz = value
		End Set
	End Property
	
	Public Property ergebnisDerVerarbeitung() As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007FachdatenErgebnisDerVerarbeitung
		Get
			Return Me.mergebnisDerVerarbeitung
		End Get
		Set
			Me.mergebnisDerVerarbeitung = value
		End Set
	End Property

	''' <summary>
	''' Separate from the serializer of the message class and used only when this subject data is
	''' serialized or parsed on its own.
	''' </summary>
	Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				_serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007Fachdaten))
			End If
			Return _serializerXml
		End Get
	End Property
	
	''' <summary>
	''' All three ShouldSerialize methods in this class test only for Nothing, so an instance with
	''' no members set serializes to an empty root element.
	''' </summary>
	Public Overridable Function ShouldSerializeuebermittlungvermoegensverzeichnis() As Boolean
		Return Not object.Equals(Me.muebermittlungvermoegensverzeichnis, Nothing)
	End Function
	
	Public Overridable Function ShouldSerializebeteiligterzusatz() As Boolean
		Return Not object.Equals(Me.mbeteiligterzusatz, Nothing)
	End Function
	
	Public Overridable Function ShouldSerializeergebnisDerVerarbeitung() As Boolean
		Return Not object.Equals(Me.mergebnisDerVerarbeitung, Nothing)
	End Function
	
	''' <summary>
	''' Follows the same buffer-and-rewind steps as the message class, but the output root is this
	''' class's own element, not fachdaten.
	''' </summary>
	Public Overridable Function Serialize() As String
		Dim reader As System.IO.StreamReader = Nothing
		Dim ms As System.IO.MemoryStream = Nothing
		Try
			ms = New System.IO.MemoryStream()
			Dim xmlWriterSettings As New XmlWriterSettings()
			xmlWriterSettings.Indent = True
			xmlWriterSettings.IndentChars = "  "
			xmlWriterSettings.NewLineOnAttributes = True
			Dim xmlWriter As XmlWriter = XmlWriter.Create(ms, xmlWriterSettings)
			SerializerXml.Serialize(xmlWriter, Me) 
			ms.Seek(0, System.IO.SeekOrigin.Begin)
			reader = New System.IO.StreamReader(ms)
			Serialize = reader.ReadToEnd()
		Finally	
			If (reader IsNot nothing) Then
				reader.Dispose()
			End If
			If (ms IsNot nothing) Then
				ms.Dispose()
			End If
		End Try
	End Function
	
	''' <summary>
	''' On failure obj is Nothing and exception carries the cause, so callers must check the Boolean
	''' before using obj.
	''' </summary>
	Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007Fachdaten, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = Deserialize(input)
			Deserialize = true
		Catch ex As Exception
			exception = ex
			Deserialize = false
		End Try
	End Function
	
	Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007Fachdaten) As Boolean
		Dim exception As Exception = Nothing
		Deserialize = Deserialize(input, obj, exception)
	End Function
	
	''' <summary>
	''' A document whose root is the fachdaten element cut from a full message does not match this
	''' type's root name and fails here.
	''' </summary>
	Overloads Shared Function Deserialize(ByVal input As String) As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007Fachdaten
		Dim reader As System.IO.StringReader = Nothing
		Try
			reader = New System.IO.StringReader(input)
			Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(reader)),nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007Fachdaten)
		Finally
			If (reader IsNot nothing) Then
				reader.Dispose()
			End If
		End Try
	End Function
	
	''' <summary>
	''' Parses from the current stream position; the stream is neither rewound nor closed here.
	''' </summary>
	Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007Fachdaten
		Deserialize = CType(SerializerXml.Deserialize(s),nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007Fachdaten)
	End Function
	
	Overloads Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
		exception = Nothing
		Try
			Me.SaveToFile(fileName)
			SaveToFile = true
		Catch ex As Exception
			exception = ex
			SaveToFile = false
		End Try
	End Function
	
	''' <summary>
	''' Serializes before creating the file, so an exception from Serialize leaves the target file
	''' as it was.
	''' </summary>
	Overloads Overridable Sub SaveToFile(ByVal fileName As String)
		Dim streamWriter As System.IO.StreamWriter = Nothing
		Try
			Dim xmlString As String = Serialize()
			Dim xmlFile As New System.IO.FileInfo(fileName)
			streamWriter = xmlFile.CreateText()
			streamWriter.WriteLine(xmlString)
			streamWriter.Close
		Finally
			If (streamWriter IsNot nothing) Then
				streamWriter.Dispose()
			End If
		End Try
	End Sub
	
	Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007Fachdaten, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = LoadFromFile(fileName)
			LoadFromFile = true
		Catch ex As Exception
			exception = ex
			LoadFromFile = false
		End Try
	End Function
	
	Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007Fachdaten) As Boolean
		Dim exception As Exception = Nothing
		LoadFromFile = LoadFromFile(fileName, obj, exception)
	End Function
	
	''' <summary>
	''' FileMode.Open requires the file to exist; the text is read completely and the streams are
	''' closed before parsing starts.
	''' </summary>
	Overloads Shared Function LoadFromFile(ByVal fileName As String) As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007Fachdaten
		Dim file As System.IO.FileStream = Nothing
		Dim sr As System.IO.StreamReader = Nothing
		Try
			file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
			sr = New System.IO.StreamReader(file)
			Dim xmlString As String = sr.ReadToEnd()
			sr.Close()
			file.Close()
			LoadFromFile = Deserialize(xmlString)
		Finally
			If (file IsNot nothing) Then
				file.Dispose()
			End If
			If (sr IsNot nothing) Then
				sr.Dispose()
			End If
		End Try
	End Function
End Class

#End Region

#Region "complexType nachricht.vstr.vermoegensverzeichnisuebermittlungsbestaetigungportal0900007Fachdaten_ErgebnisDerVerarbeitung"

''' <summary>
''' Processing result inside the subject data: a result code and a supplementary error text, each
''' left out of the output when unset.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007FachdatenErgebnisDerVerarbeitung
	
	''' <summary>
	''' Result code, written as the ergebnis.code element; its content is laid out by the mapping of
	''' its own type.
	''' </summary>
	Private mergebniscode As CodeVSTRVerarbeitungsergebnisSchuldnerverzeichnis
	
	''' <summary>
	''' Supplementary error text, written as the ergebnis.ergaenzenderFehlertext element.
	''' </summary>
	Private mergebnisergaenzenderFehlertext As String
	
	Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
	
	<System.Xml.Serialization.XmlElementAttribute("ergebnis.code")>  _
	Public Property ergebniscode() As CodeVSTRVerarbeitungsergebnisSchuldnerverzeichnis
		Get
			Return Me.mergebniscode
		End Get
		Set
			Me.mergebniscode = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute("ergebnis.ergaenzenderFehlertext")>  _
	Public Property ergebnisergaenzenderFehlertext() As String
		Get
			Return Me.mergebnisergaenzenderFehlertext
		End Get
		Set
			Me.mergebnisergaenzenderFehlertext = value
		End Set
	End Property

	Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				_serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007FachdatenErgebnisDerVerarbeitung))
			End If
			Return _serializerXml
		End Get
	End Property
	
	''' <summary>
	''' The code element is written only when a code object is set.
	''' </summary>
	Public Overridable Function ShouldSerializeergebniscode() As Boolean
		Return Not object.Equals(Me.mergebniscode, Nothing)
	End Function
	
	''' <summary>
	''' Unlike the Nothing checks elsewhere, this also omits the empty string, so an empty text
	''' produces no element at all rather than an empty one.
	''' </summary>
	Public Overridable Function ShouldSerializeergebnisergaenzenderFehlertext() As Boolean
		Return Not String.IsNullOrEmpty(Me.ergebnisergaenzenderFehlertext)
	End Function
	
	''' <summary>
	''' The root element is named after this class because it has no XmlRoot; the formatting matches
	''' the other classes.
	''' </summary>
	Public Overridable Function Serialize() As String
		Dim reader As System.IO.StreamReader = Nothing
		Dim ms As System.IO.MemoryStream = Nothing
		Try
			ms = New System.IO.MemoryStream()
			Dim xmlWriterSettings As New XmlWriterSettings()
			xmlWriterSettings.Indent = True
			xmlWriterSettings.IndentChars = "  "
			xmlWriterSettings.NewLineOnAttributes = True
			Dim xmlWriter As XmlWriter = XmlWriter.Create(ms, xmlWriterSettings)
			SerializerXml.Serialize(xmlWriter, Me) 
			ms.Seek(0, System.IO.SeekOrigin.Begin)
			reader = New System.IO.StreamReader(ms)
			Serialize = reader.ReadToEnd()
		Finally	
			If (reader IsNot nothing) Then
				reader.Dispose()
			End If
			If (ms IsNot nothing) Then
				ms.Dispose()
			End If
		End Try
	End Function
	
	''' <summary>
	''' Clears both ByRef arguments first, so a stale obj from an earlier call never survives a
	''' failed parse.
	''' </summary>
	Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007FachdatenErgebnisDerVerarbeitung, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = Deserialize(input)
			Deserialize = true
		Catch ex As Exception
			exception = ex
			Deserialize = false
		End Try
	End Function
	
	Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007FachdatenErgebnisDerVerarbeitung) As Boolean
		Dim exception As Exception = Nothing
		Deserialize = Deserialize(input, obj, exception)
	End Function
	
	''' <summary>
	''' Nothing as input makes the StringReader constructor throw ArgumentNullException before any
	''' parsing; the try-style overloads report that as False.
	''' </summary>
	Overloads Shared Function Deserialize(ByVal input As String) As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007FachdatenErgebnisDerVerarbeitung
		Dim reader As System.IO.StringReader = Nothing
		Try
			reader = New System.IO.StringReader(input)
			Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(reader)),nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007FachdatenErgebnisDerVerarbeitung)
		Finally
			If (reader IsNot nothing) Then
				reader.Dispose()
			End If
		End Try
	End Function
	
	''' <summary>
	''' Only casts the serializer's result; a wrong root element throws InvalidOperationException
	''' from the serializer.
	''' </summary>
	Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007FachdatenErgebnisDerVerarbeitung
		Deserialize = CType(SerializerXml.Deserialize(s),nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007FachdatenErgebnisDerVerarbeitung)
	End Function
	
	Overloads Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
		exception = Nothing
		Try
			Me.SaveToFile(fileName)
			SaveToFile = true
		Catch ex As Exception
			exception = ex
			SaveToFile = false
		End Try
	End Function
	
	''' <summary>
	''' Replaces any existing file with the serialized text plus a trailing newline.
	''' </summary>
	Overloads Overridable Sub SaveToFile(ByVal fileName As String)
		Dim streamWriter As System.IO.StreamWriter = Nothing
		Try
			Dim xmlString As String = Serialize()
			Dim xmlFile As New System.IO.FileInfo(fileName)
			streamWriter = xmlFile.CreateText()
			streamWriter.WriteLine(xmlString)
			streamWriter.Close
		Finally
			If (streamWriter IsNot nothing) Then
				streamWriter.Dispose()
			End If
		End Try
	End Sub
	
	Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007FachdatenErgebnisDerVerarbeitung, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = LoadFromFile(fileName)
			LoadFromFile = true
		Catch ex As Exception
			exception = ex
			LoadFromFile = false
		End Try
	End Function
	
	Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007FachdatenErgebnisDerVerarbeitung) As Boolean
		Dim exception As Exception = Nothing
		LoadFromFile = LoadFromFile(fileName, obj, exception)
	End Function
	
	''' <summary>
	''' Reads the file whole and parses from a string, so the file does not stay open while the XML
	''' is processed.
	''' </summary>
	Overloads Shared Function LoadFromFile(ByVal fileName As String) As nachrichtvstrvermoegensverzeichnisuebermittlungsbestaetigungportal0900007FachdatenErgebnisDerVerarbeitung
		Dim file As System.IO.FileStream = Nothing
		Dim sr As System.IO.StreamReader = Nothing
		Try
			file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
			sr = New System.IO.StreamReader(file)
			Dim xmlString As String = sr.ReadToEnd()
			sr.Close()
			file.Close()
			LoadFromFile = Deserialize(xmlString)
		Finally
			If (file IsNot nothing) Then
				file.Dispose()
			End If
			If (sr IsNot nothing) Then
				sr.Dispose()
			End If
		End Try
	End Function
End Class

#End Region

#Region "complexType nachricht.vstr.fehlermeldung.0900008"
'''<summary>
'''nachricht.vstr.fehlermeldung.0900008
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de"),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.xjustiz.de", IsNullable:=false, ElementName:="nachricht.vstr.fehlermeldung.0900008")>  _
Public Class nachrichtvstrfehlermeldung0900008
	Inherits TypeGDSBasisnachricht
	
	''' <summary>
	''' Besides SchemaLocation, the only member this class adds; any other message content comes
	''' through TypeGDSBasisnachricht.
	''' </summary>
	Private mfachdaten As nachrichtvstrfehlermeldung0900008Fachdaten
	
	''' <summary>
	''' Same namespace and schema file pair as in the confirmation message, written as
	''' xsi:schemaLocation on this root element.
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="schemaLocation", [Namespace]:="http://www.w3.org/2001/XMLSchema-instance")>  _
	Public SchemaLocation As String = "http://www.xjustiz.de xjustiz_0900_vollstreckung_3_3.xsd"
	
	Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
	
	Public Property fachdaten() As nachrichtvstrfehlermeldung0900008Fachdaten
		Get
			Return Me.mfachdaten
		End Get
		Set
			Me.mfachdaten = value
		End Set
	End Property

	''' <summary>
	''' Built for the derived type, so besides fachdaten it also writes the public members inherited
	''' from TypeGDSBasisnachricht, with base-class members placed before those declared here.
	''' </summary>
	Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				_serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtvstrfehlermeldung0900008))
			End If
			Return _serializerXml
		End Get
	End Property
	
	''' <summary>
	''' Checks only fachdaten; whether inherited members are written is decided by
	''' TypeGDSBasisnachricht.
	''' </summary>
	Public Overridable Function ShouldSerializefachdaten() As Boolean
		Return Not object.Equals(Me.mfachdaten, Nothing)
	End Function
	
	''' <summary>
	''' Uses this class's own serializer, so the output root is nachricht.vstr.fehlermeldung.0900008
	''' with the inherited members included.
	''' </summary>
	Public Overloads Overridable Function Serialize() As String
		Dim reader As System.IO.StreamReader = Nothing
		Dim ms As System.IO.MemoryStream = Nothing
		Try
			ms = New System.IO.MemoryStream()
			Dim xmlWriterSettings As New XmlWriterSettings()
			xmlWriterSettings.Indent = True
			xmlWriterSettings.IndentChars = "  "
			xmlWriterSettings.NewLineOnAttributes = True
			Dim xmlWriter As XmlWriter = XmlWriter.Create(ms, xmlWriterSettings)
			SerializerXml.Serialize(xmlWriter, Me) 
			ms.Seek(0, System.IO.SeekOrigin.Begin)
			reader = New System.IO.StreamReader(ms)
			Serialize = reader.ReadToEnd()
		Finally	
			If (reader IsNot nothing) Then
				reader.Dispose()
			End If
			If (ms IsNot nothing) Then
				ms.Dispose()
			End If
		End Try
	End Function
	
	''' <summary>
	''' Clears obj and exception, then reports any parse failure as False and keeps the exception
	''' for the caller.
	''' </summary>
	Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtvstrfehlermeldung0900008, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = Deserialize(input)
			Deserialize = true
		Catch ex As Exception
			exception = ex
			Deserialize = false
		End Try
	End Function
	
	Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtvstrfehlermeldung0900008) As Boolean
		Dim exception As Exception = Nothing
		Deserialize = Deserialize(input, obj, exception)
	End Function
	
	''' <summary>
	''' Expects the root element nachricht.vstr.fehlermeldung.0900008 in the xjustiz namespace; any
	''' other root throws InvalidOperationException.
	''' </summary>
	Overloads Shared Function Deserialize(ByVal input As String) As nachrichtvstrfehlermeldung0900008
		Dim reader As System.IO.StringReader = Nothing
		Try
			reader = New System.IO.StringReader(input)
			Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(reader)),nachrichtvstrfehlermeldung0900008)
		Finally
			If (reader IsNot nothing) Then
				reader.Dispose()
			End If
		End Try
	End Function
	
	''' <summary>
	''' Reads from the caller's stream at its current position without closing it.
	''' </summary>
	Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtvstrfehlermeldung0900008
		Deserialize = CType(SerializerXml.Deserialize(s),nachrichtvstrfehlermeldung0900008)
	End Function
	
	''' <summary>
	''' Wraps SaveToFile so that IO or serialization errors come back as False plus the exception.
	''' </summary>
	Overloads Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
		exception = Nothing
		Try
			Me.SaveToFile(fileName)
			SaveToFile = true
		Catch ex As Exception
			exception = ex
			SaveToFile = false
		End Try
	End Function
	
	''' <summary>
	''' Serializes first, then creates or overwrites the file; an existing file is truncated, not
	''' appended to.
	''' </summary>
	Overloads Overridable Sub SaveToFile(ByVal fileName As String)
		Dim streamWriter As System.IO.StreamWriter = Nothing
		Try
			Dim xmlString As String = Serialize()
			Dim xmlFile As New System.IO.FileInfo(fileName)
			streamWriter = xmlFile.CreateText()
			streamWriter.WriteLine(xmlString)
			streamWriter.Close
		Finally
			If (streamWriter IsNot nothing) Then
				streamWriter.Dispose()
			End If
		End Try
	End Sub
	
	Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtvstrfehlermeldung0900008, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = LoadFromFile(fileName)
			LoadFromFile = true
		Catch ex As Exception
			exception = ex
			LoadFromFile = false
		End Try
	End Function
	
	Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtvstrfehlermeldung0900008) As Boolean
		Dim exception As Exception = Nothing
		LoadFromFile = LoadFromFile(fileName, obj, exception)
	End Function
	
	''' <summary>
	''' Reads the whole file as text, closes it, then parses; an empty file yields an empty string,
	''' and parsing that throws.
	''' </summary>
	Overloads Shared Function LoadFromFile(ByVal fileName As String) As nachrichtvstrfehlermeldung0900008
		Dim file As System.IO.FileStream = Nothing
		Dim sr As System.IO.StreamReader = Nothing
		Try
			file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
			sr = New System.IO.StreamReader(file)
			Dim xmlString As String = sr.ReadToEnd()
			sr.Close()
			file.Close()
			LoadFromFile = Deserialize(xmlString)
		Finally
			If (file IsNot nothing) Then
				file.Dispose()
			End If
			If (sr IsNot nothing) Then
				sr.Dispose()
			End If
		End Try
	End Function
End Class

#End Region
