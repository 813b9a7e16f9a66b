' Six classes are declared here, each inheriting Code and mapped to its own dotted XML type name
' in one shared namespace, and each carrying the same set of XML helpers. Serialize turns an
' instance into indented XML text through a serializer that each class builds once and keeps in
' its own Shared field. SaveToFile writes that text to a file, and LoadFromFile reads a file's
' text and passes it to Deserialize(String), which parses it with the same serializer. Every
' throwing operation also has Boolean overloads that catch the error and return it through ByRef
' parameters, and those overloads only delegate to the throwing versions.
Imports System.CodeDom.Compiler
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Code.Kirche.Hintergrundinformation
''' </summary>
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 SerializableAttribute(), _
 ComponentModel.DesignerCategoryAttribute("code"), _
 XmlTypeAttribute(Namespace:="http://www.osci.de/xmeld33", TypeName:="Code.Kirche.Hintergrundinformation")> _
Public Class CodeKircheHintergrundinformation
	Inherits Code

	''' <summary>
	''' Serializer
	''' </summary>
	Private Shared _serializerXml As XmlSerializer

	''' <summary>
	''' Code.Kirche.Hintergrundinformation
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Serializer
	''' </summary>
	Private Shared ReadOnly Property SerializerXml As XmlSerializer
		Get
			' The serializer is built the first time a call needs it and is then kept in the
			' Shared field, so later Serialize and Deserialize calls of this class reuse it. The
			' field belongs to this class alone, so each other class here builds its own.
			If _serializerXml Is Nothing Then
				' CreateSerializer maps this class, together with whatever public members it
				' inherits from Code, to the dotted XML type name given in the XmlType attribute
				' rather than to the VB class name.
				_serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeKircheHintergrundinformation))
			End If

			Return _serializerXml
		End Get
	End Property

	''' <summary>
	''' Serialisierung
	''' </summary>
	Public Overridable Function Serialize() As String
		' Stays unassigned until ReadToEnd succeeds. Any earlier failure propagates out of the
		' Try, so the Return below is reached only with the full XML text.
		Dim xmlString As String
		' Both stream variables start as Nothing so the Finally block can tell which of them were
		' created before an exception cut the Try short.
		Dim xmlStream As StreamReader = Nothing
		Dim memoryStream As MemoryStream = Nothing

		Try
			' Erstellen eines MemoryStream als Ausgabe.
			memoryStream = New MemoryStream
			Dim settings As New XmlWriterSettings

			' Indentation is two spaces per level and each attribute goes on its own line, so the
			' string and the file that SaveToFile writes from it have this multi-line layout.
			settings.Indent = True
			settings.IndentChars = "  "
			settings.NewLineOnAttributes = True

			' The writer is bound to memoryStream, so everything the serializer writes lands in
			' memory rather than in a file.
			Dim xmlStreamOut As XmlWriter = XmlWriter.Create(memoryStream, settings)

			' Any exception from the serializer leaves the method here, before xmlString is set,
			' and reaches the caller. The Finally block still releases the streams.
			SerializerXml.Serialize(xmlStreamOut, Me)

			' Stream durchlaufen.
			memoryStream.Seek(0, SeekOrigin.Begin)
			' Schreibt den XML-Code in eine Zeichenfolge.
			xmlStream = New StreamReader(memoryStream)

			' Reading starts at offset 0 only because of the Seek above. Without it the position
			' would sit at the end of the written bytes, and ReadToEnd would return an empty
			' string.
			xmlString = xmlStream.ReadToEnd
		Finally
			' Disposing the StreamReader with its default settings also closes memoryStream, so
			' the Dispose on memoryStream below is a repeat call, which streams accept without
			' error.
			If Not xmlStream Is Nothing Then

				xmlStream.Dispose()
			End If
			' This check still matters when the StreamReader was never created, for example when
			' serialization threw, because in that case memoryStream is closed only here.
			If Not memoryStream Is Nothing Then

				memoryStream.Dispose()
			End If
		End Try

		Return xmlString
	End Function

	''' <summary>
	''' Deserialisierung
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeKircheHintergrundinformation, ByRef exception As Exception) As Boolean
		' Both ByRef outputs are reset first. After a failure obj is Nothing and exception holds
		' the error; after a success exception is Nothing.
		exception = Nothing
		obj = Nothing
		Try
			' With a single String argument this binds to the throwing Deserialize(String)
			' overload, which does the actual parsing.
			obj = CodeKircheHintergrundinformation.Deserialize(input)
			Return True
		Catch ex As Exception
			' Any exception is handed back instead of thrown. Examples include
			' ArgumentNullException for a Nothing input and InvalidOperationException for
			' malformed XML or a root element that does not match this class.
			exception = ex
			Return False
		End Try
	End Function

	''' <summary>
	''' Deserialisierung
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeKircheHintergrundinformation) As Boolean
		Dim exception As Exception = Nothing
		' The error detail goes into a local and is dropped, so callers of this overload learn
		' only success or failure from the Boolean and obj.
		Return Deserialize(input, obj, exception)
	End Function

	''' <summary>
	''' Deserialisierung
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String) As CodeKircheHintergrundinformation
		Dim stringReader As StringReader = Nothing

		Try
			' A Nothing input makes the StringReader constructor throw ArgumentNullException
			' before any reader exists, so the Finally block then has nothing to dispose.
			stringReader = New StringReader(input)

			' XmlSerializer.Deserialize throws InvalidOperationException when the text is not
			' well-formed or does not match this class's mapping. On success, the CType turns the
			' returned Object back into this class.
			Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), CodeKircheHintergrundinformation)
		Finally
			' Runs after the return value has been computed and also when parsing throws, so the
			' StringReader is released in both cases.
			If Not stringReader Is Nothing Then
				stringReader.Dispose()
			End If
		End Try
	End Function

	''' <summary>
	''' Deserialisierung
	''' </summary>
	Public Shared Function Deserialize(ByVal s As Stream) As CodeKircheHintergrundinformation
		' Reads from the stream's current position and leaves the stream open; the caller owns it
		' and must dispose it. LoadFromFile does not use this overload but goes through
		' Deserialize(String).
		Return CType(SerializerXml.Deserialize(s), CodeKircheHintergrundinformation)
	End Function

	''' <summary>
	''' Speichern
	''' </summary>
	Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
		' Cleared first so that a successful save leaves exception as Nothing.
		exception = Nothing

		Try
			' Calls the Overridable SaveToFile(String), so a subclass that overrides that method
			' changes what this wrapper does too.
			SaveToFile(fileName)
			Return True
		Catch e As Exception
			' Errors from serialization, file creation or writing come back through exception and
			' the False result instead of being thrown.
			exception = e
			Return False
		End Try
	End Function

	''' <summary>
	''' Speichern
	''' </summary>
	Public Overridable Sub SaveToFile(ByVal fileName As String)
		Dim streamWriter As StreamWriter = Nothing

		Try
			' Serialization runs before the file is opened. If it throws, no file is created and
			' an existing file keeps its contents.
			Dim xmlString As String = Serialize()
			Dim xmlFile As FileInfo = New FileInfo(fileName)

			' CreateText creates the file or overwrites an existing one and writes UTF-8 text. A
			' missing directory or denied access throws here.
			streamWriter = xmlFile.CreateText
			' WriteLine adds a line terminator after the XML, so the saved file ends with one more
			' newline than the string Serialize returned.
			streamWriter.WriteLine(xmlString)
			' On the normal path, Close flushes the text to the file. The Dispose in Finally
			' repeats it harmlessly, and it is the only release when WriteLine throws.
			streamWriter.Close()

		Finally
			If Not streamWriter Is Nothing Then

				streamWriter.Dispose()
			End If
		End Try
	End Sub

	''' <summary>
	''' Laden
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeKircheHintergrundinformation, ByRef exception As Exception) As Boolean
		exception = Nothing
		' Reset first so that a failed load always leaves obj as Nothing, never a stale object
		' from an earlier call.
		obj = Nothing

		Try
			' Delegates to the throwing LoadFromFile(String). A missing file, an unreadable file
			' or invalid XML all end up in the Catch below.
			obj = LoadFromFile(fileName)
			Return True

		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	''' <summary>
	''' Laden
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeKircheHintergrundinformation) As Boolean
		Dim exception As Exception = Nothing

		' The exception is discarded; only the Boolean and obj reach the caller.
		Return LoadFromFile(fileName, obj, exception)
	End Function

	''' <summary>
	''' Laden
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String) As CodeKircheHintergrundinformation
		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Dim line As String
		Dim obj As CodeKircheHintergrundinformation

		Try
			' FileMode.Open requires the file to exist, so a missing file throws
			' FileNotFoundException here before any reading takes place.
			file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
			sr = New StreamReader(file)

			' The whole file is read into one string. StreamReader takes the encoding from a byte
			' order mark when one is present and otherwise reads UTF-8, which matches what
			' SaveToFile writes.
			line = sr.ReadToEnd

			' Both streams are closed before parsing, so the file is released while
			' deserialization runs. The Dispose calls in Finally then repeat harmlessly, and they
			' still close the file if ReadToEnd threw.
			sr.Close()
			file.Close()

			' Parsing goes through Deserialize(String). The trailing newline that SaveToFile adds
			' is only whitespace after the root element, which XML allows.
			obj = CodeKircheHintergrundinformation.Deserialize(line)

			Return obj
		Finally
			If Not file Is Nothing Then

				file.Dispose()
			End If
			If Not sr Is Nothing Then

				sr.Dispose()
			End If
		End Try
	End Function

End Class

''' <summary>
''' Code.Gesetzlicher.Vertreter
''' </summary>
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 SerializableAttribute(), _
 ComponentModel.DesignerCategoryAttribute("code"), _
 XmlTypeAttribute(Namespace:="http://www.osci.de/xmeld33", TypeName:="Code.Gesetzlicher.Vertreter")> _
Public Class CodeGesetzlicherVertreter
	Inherits Code

	''' <summary>
	''' Serializer
	''' </summary>
	Private Shared _serializerXml As XmlSerializer

	''' <summary>
	''' Code.Gesetzlicher.Vertreter
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Serializer
	''' </summary>
	Private Shared ReadOnly Property SerializerXml As XmlSerializer
		Get
			' Built lazily on first use and cached in this class's own Shared field. It is
			' separate from the serializer of every other class in this file.
			If _serializerXml Is Nothing Then
				_serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeGesetzlicherVertreter))
			End If

			Return _serializerXml
		End Get
	End Property

	''' <summary>
	''' Serialisierung
	''' </summary>
	Public Overridable Function Serialize() As String
		Dim xmlString As String
		Dim xmlStream As StreamReader = Nothing
		Dim memoryStream As MemoryStream = Nothing

		Try
			' Erstellen eines MemoryStream als Ausgabe.
			memoryStream = New MemoryStream
			Dim settings As New XmlWriterSettings

			settings.Indent = True
			settings.IndentChars = "  "
			settings.NewLineOnAttributes = True

			' The writer targets the MemoryStream with the indented settings, so the serialized
			' bytes stay in memory until they are read back below.
			Dim xmlStreamOut As XmlWriter = XmlWriter.Create(memoryStream, settings)

			SerializerXml.Serialize(xmlStreamOut, Me)

			' Stream durchlaufen.
			memoryStream.Seek(0, SeekOrigin.Begin)
			' Schreibt den XML-Code in eine Zeichenfolge.
			xmlStream = New StreamReader(memoryStream)

			' Returns the empty string unless the stream position was moved back to 0 by the Seek
			' above.
			xmlString = xmlStream.ReadToEnd
		Finally
			' The StreamReader also closes memoryStream when disposed, so the memoryStream Dispose
			' that follows is a repeat call, needed only if the reader was never created.
			If Not xmlStream Is Nothing Then

				xmlStream.Dispose()
			End If
			If Not memoryStream Is Nothing Then

				memoryStream.Dispose()
			End If
		End Try

		Return xmlString
	End Function

	''' <summary>
	''' Deserialisierung
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGesetzlicherVertreter, ByRef exception As Exception) As Boolean
		exception = Nothing
		' Resets the outputs so a failure leaves obj as Nothing and a success leaves exception as
		' Nothing.
		obj = Nothing
		Try
			obj = CodeGesetzlicherVertreter.Deserialize(input)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	''' <summary>
	''' Deserialisierung
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGesetzlicherVertreter) As Boolean
		Dim exception As Exception = Nothing
		' Forwards to the three-argument overload and keeps only its Boolean result.
		Return Deserialize(input, obj, exception)
	End Function

	''' <summary>
	''' Deserialisierung
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String) As CodeGesetzlicherVertreter
		Dim stringReader As StringReader = Nothing

		Try
			stringReader = New StringReader(input)

			' Malformed XML or a root element that does not match this class raises
			' InvalidOperationException, which propagates after the Finally disposes the
			' StringReader.
			Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), CodeGesetzlicherVertreter)
		Finally
			If Not stringReader Is Nothing Then
				stringReader.Dispose()
			End If
		End Try
	End Function

	''' <summary>
	''' Deserialisierung
	''' </summary>
	Public Shared Function Deserialize(ByVal s As Stream) As CodeGesetzlicherVertreter
		' Parses from wherever the stream's position currently is and does not close the stream.
		Return CType(SerializerXml.Deserialize(s), CodeGesetzlicherVertreter)
	End Function

	''' <summary>
	''' Speichern
	''' </summary>
	Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
		exception = Nothing

		Try
			' Because SaveToFile(String) is Overridable, this call reaches a subclass override if
			' one exists.
			SaveToFile(fileName)
			Return True
		Catch e As Exception
			exception = e
			Return False
		End Try
	End Function

	''' <summary>
	''' Speichern
	''' </summary>
	Public Overridable Sub SaveToFile(ByVal fileName As String)
		Dim streamWriter As StreamWriter = Nothing

		Try
			' Serializing first means a failure here leaves the target file untouched.
			Dim xmlString As String = Serialize()
			Dim xmlFile As FileInfo = New FileInfo(fileName)

			streamWriter = xmlFile.CreateText
			' The appended line terminator is whitespace after the root element, so LoadFromFile
			' still parses the file.
			streamWriter.WriteLine(xmlString)
			streamWriter.Close()

		Finally
			If Not streamWriter Is Nothing Then

				streamWriter.Dispose()
			End If
		End Try
	End Sub

	''' <summary>
	''' Laden
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGesetzlicherVertreter, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing

		Try
			' Any exception from opening, reading or parsing is caught by the Catch below and
			' returned, not thrown.
			obj = LoadFromFile(fileName)
			Return True

		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	''' <summary>
	''' Laden
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGesetzlicherVertreter) As Boolean
		Dim exception As Exception = Nothing

		Return LoadFromFile(fileName, obj, exception)
	End Function

	''' <summary>
	''' Laden
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGesetzlicherVertreter
		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Dim line As String
		Dim obj As CodeGesetzlicherVertreter

		Try
			' Opens the file read-only; a missing file throws FileNotFoundException at this point.
			file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
			sr = New StreamReader(file)

			line = sr.ReadToEnd

			' The streams are released before parsing, and the later Dispose calls only repeat
			' this.
			sr.Close()
			file.Close()

			obj = CodeGesetzlicherVertreter.Deserialize(line)

			Return obj
		Finally
			If Not file Is Nothing Then

				file.Dispose()
			End If
			If Not sr Is Nothing Then

				sr.Dispose()
			End If
		End Try
	End Function

End Class

''' <summary>
''' Code.Fortschreibung.Datenuebermittlungsanlaesse.Fachspezifisch
''' </summary>
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 SerializableAttribute(), _
 ComponentModel.DesignerCategoryAttribute("code"), _
 XmlTypeAttribute(Namespace:="http://www.osci.de/xmeld33", TypeName:="Code.Fortschreibung.Datenuebermittlungsanlaesse.Fachspezifisch")> _
Public Class CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch
	Inherits Code

	''' <summary>
	''' Serializer
	''' </summary>
	Private Shared _serializerXml As XmlSerializer

	''' <summary>
	''' Code.Fortschreibung.Datenuebermittlungsanlaesse.Fachspezifisch
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Serializer
	''' </summary>
	Private Shared ReadOnly Property SerializerXml As XmlSerializer
		Get
			' First use creates the serializer for this class; later calls return the same cached
			' instance.
			If _serializerXml Is Nothing Then
				_serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch))
			End If

			Return _serializerXml
		End Get
	End Property

	''' <summary>
	''' Serialisierung
	''' </summary>
	Public Overridable Function Serialize() As String
		Dim xmlString As String
		Dim xmlStream As StreamReader = Nothing
		Dim memoryStream As MemoryStream = Nothing

		Try
			' Erstellen eines MemoryStream als Ausgabe.
			memoryStream = New MemoryStream
			Dim settings As New XmlWriterSettings

			settings.Indent = True
			settings.IndentChars = "  "
			settings.NewLineOnAttributes = True

			' All output of the serializer goes through this writer into memoryStream, formatted
			' with two-space indentation and one attribute per line.
			Dim xmlStreamOut As XmlWriter = XmlWriter.Create(memoryStream, settings)

			SerializerXml.Serialize(xmlStreamOut, Me)

			' Stream durchlaufen.
			memoryStream.Seek(0, SeekOrigin.Begin)
			' Schreibt den XML-Code in eine Zeichenfolge.
			xmlStream = New StreamReader(memoryStream)

			' The Seek to offset 0 before this read is what makes the full XML text come back
			' instead of an empty string.
			xmlString = xmlStream.ReadToEnd
		Finally
			If Not xmlStream Is Nothing Then

				xmlStream.Dispose()
			End If
			' Closes memoryStream when serialization failed before the StreamReader existed;
			' otherwise the reader has already closed it.
			If Not memoryStream Is Nothing Then

				memoryStream.Dispose()
			End If
		End Try

		Return xmlString
	End Function

	''' <summary>
	''' Deserialisierung
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch, ByRef exception As Exception) As Boolean
		exception = Nothing
		' With obj cleared up front, a False result always comes with obj set to Nothing.
		obj = Nothing
		Try
			obj = CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch.Deserialize(input)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	''' <summary>
	''' Deserialisierung
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch) As Boolean
		Dim exception As Exception = Nothing
		' The error object stays local, so callers see only the Boolean and obj.
		Return Deserialize(input, obj, exception)
	End Function

	''' <summary>
	''' Deserialisierung
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String) As CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch
		Dim stringReader As StringReader = Nothing

		Try
			' Throws ArgumentNullException for a Nothing input, so the Finally then finds no
			' reader to dispose.
			stringReader = New StringReader(input)

			Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch)
		Finally
			If Not stringReader Is Nothing Then
				stringReader.Dispose()
			End If
		End Try
	End Function

	''' <summary>
	''' Deserialisierung
	''' </summary>
	Public Shared Function Deserialize(ByVal s As Stream) As CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch
		' The caller keeps ownership of the stream and must position and dispose it.
		Return CType(SerializerXml.Deserialize(s), CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch)
	End Function

	''' <summary>
	''' Speichern
	''' </summary>
	Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
		exception = Nothing

		Try
			' Dispatches to the Overridable single-argument SaveToFile, so overrides apply here as
			' well.
			SaveToFile(fileName)
			Return True
		Catch e As Exception
			exception = e
			Return False
		End Try
	End Function

	''' <summary>
	''' Speichern
	''' </summary>
	Public Overridable Sub SaveToFile(ByVal fileName As String)
		Dim streamWriter As StreamWriter = Nothing

		Try
			' The XML is produced before the file is touched, so a serialization error leaves any
			' existing file unchanged.
			Dim xmlString As String = Serialize()
			Dim xmlFile As FileInfo = New FileInfo(fileName)

			' Creates the file or truncates an existing one, writing UTF-8 text.
			streamWriter = xmlFile.CreateText
			streamWriter.WriteLine(xmlString)
			streamWriter.Close()

		Finally
			If Not streamWriter Is Nothing Then

				streamWriter.Dispose()
			End If
		End Try
	End Sub

	''' <summary>
	''' Laden
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing

		Try
			' Opening, reading and parsing errors all surface in the Catch below as a False
			' result.
			obj = LoadFromFile(fileName)
			Return True

		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	''' <summary>
	''' Laden
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch) As Boolean
		Dim exception As Exception = Nothing

		Return LoadFromFile(fileName, obj, exception)
	End Function

	''' <summary>
	''' Laden
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String) As CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch
		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Dim line As String
		Dim obj As CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch

		Try
			' Read-only open of an existing file; a missing file throws FileNotFoundException.
			file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
			sr = New StreamReader(file)

			' Loads the whole file as text, detecting a byte order mark and otherwise decoding as
			' UTF-8.
			line = sr.ReadToEnd

			sr.Close()
			file.Close()

			' Parsing happens only after both streams are closed, so the file is no longer held
			' open during deserialization.
			obj = CodeFortschreibungDatenuebermittlungsanlaesseFachspezifisch.Deserialize(line)

			Return obj
		Finally
			If Not file Is Nothing Then

				file.Dispose()
			End If
			If Not sr Is Nothing Then

				sr.Dispose()
			End If
		End Try
	End Function

End Class

''' <summary>
''' Code.Fortschreibung.Aenderungsart
''' </summary>
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 SerializableAttribute(), _
 ComponentModel.DesignerCategoryAttribute("code"), _
 XmlTypeAttribute(Namespace:="http://www.osci.de/xmeld33", TypeName:="Code.Fortschreibung.Aenderungsart")> _
Public Class CodeFortschreibungAenderungsart
	Inherits Code

	''' <summary>
	''' Serializer
	''' </summary>
	Private Shared _serializerXml As XmlSerializer

	''' <summary>
	''' Code.Fortschreibung.Aenderungsart
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Serializer
	''' </summary>
	Private Shared ReadOnly Property SerializerXml As XmlSerializer
		Get
			' Creates the serializer only when the field is still Nothing; every later Serialize
			' and Deserialize call of this class reuses it.
			If _serializerXml Is Nothing Then
				_serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeFortschreibungAenderungsart))
			End If

			Return _serializerXml
		End Get
	End Property

	''' <summary>
	''' Serialisierung
	''' </summary>
	Public Overridable Function Serialize() As String
		Dim xmlString As String
		Dim xmlStream As StreamReader = Nothing
		Dim memoryStream As MemoryStream = Nothing

		Try
			' Erstellen eines MemoryStream als Ausgabe.
			memoryStream = New MemoryStream
			Dim settings As New XmlWriterSettings

			settings.Indent = True
			settings.IndentChars = "  "
			settings.NewLineOnAttributes = True

			' The serializer writes through this writer into memoryStream, using the two-space,
			' one-attribute-per-line layout.
			Dim xmlStreamOut As XmlWriter = XmlWriter.Create(memoryStream, settings)

			SerializerXml.Serialize(xmlStreamOut, Me)

			' Stream durchlaufen.
			memoryStream.Seek(0, SeekOrigin.Begin)
			' Schreibt den XML-Code in eine Zeichenfolge.
			xmlStream = New StreamReader(memoryStream)

			' Yields the full XML only because the stream position was reset to 0 first.
			xmlString = xmlStream.ReadToEnd
		Finally
			' Disposing the StreamReader also closes memoryStream; the following check covers a
			' run in which the reader was never created.
			If Not xmlStream Is Nothing Then

				xmlStream.Dispose()
			End If
			If Not memoryStream Is Nothing Then

				memoryStream.Dispose()
			End If
		End Try

		Return xmlString
	End Function

	''' <summary>
	''' Deserialisierung
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeFortschreibungAenderungsart, ByRef exception As Exception) As Boolean
		exception = Nothing
		' Clearing obj first means a failed parse never leaves a previous value in the caller's
		' variable.
		obj = Nothing
		Try
			obj = CodeFortschreibungAenderungsart.Deserialize(input)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	''' <summary>
	''' Deserialisierung
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeFortschreibungAenderungsart) As Boolean
		Dim exception As Exception = Nothing
		' Delegates and discards the exception detail.
		Return Deserialize(input, obj, exception)
	End Function

	''' <summary>
	''' Deserialisierung
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String) As CodeFortschreibungAenderungsart
		Dim stringReader As StringReader = Nothing

		Try
			stringReader = New StringReader(input)

			' A text that is not well-formed or has a non-matching root element makes the
			' serializer throw InvalidOperationException, which reaches the caller.
			Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), CodeFortschreibungAenderungsart)
		Finally
			If Not stringReader Is Nothing Then
				stringReader.Dispose()
			End If
		End Try
	End Function

	''' <summary>
	''' Deserialisierung
	''' </summary>
	Public Shared Function Deserialize(ByVal s As Stream) As CodeFortschreibungAenderungsart
		' Parses from the current position of the caller's stream and leaves it open.
		Return CType(SerializerXml.Deserialize(s), CodeFortschreibungAenderungsart)
	End Function

	''' <summary>
	''' Speichern
	''' </summary>
	Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
		exception = Nothing

		Try
			' The call goes to the Overridable one-argument SaveToFile, so a subclass override
			' runs here too.
			SaveToFile(fileName)
			Return True
		Catch e As Exception
			exception = e
			Return False
		End Try
	End Function

	''' <summary>
	''' Speichern
	''' </summary>
	Public Overridable Sub SaveToFile(ByVal fileName As String)
		Dim streamWriter As StreamWriter = Nothing

		Try
			' Serialization comes first, so a failure here means no file is created or
			' overwritten.
			Dim xmlString As String = Serialize()
			Dim xmlFile As FileInfo = New FileInfo(fileName)

			streamWriter = xmlFile.CreateText
			' The trailing line terminator makes the file one newline longer than the Serialize
			' result.
			streamWriter.WriteLine(xmlString)
			streamWriter.Close()

		Finally
			If Not streamWriter Is Nothing Then

				streamWriter.Dispose()
			End If
		End Try
	End Sub

	''' <summary>
	''' Laden
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeFortschreibungAenderungsart, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing

		Try
			' Delegates to the throwing overload and converts any failure into a False result with
			' exception set.
			obj = LoadFromFile(fileName)
			Return True

		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	''' <summary>
	''' Laden
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeFortschreibungAenderungsart) As Boolean
		Dim exception As Exception = Nothing

		Return LoadFromFile(fileName, obj, exception)
	End Function

	''' <summary>
	''' Laden
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String) As CodeFortschreibungAenderungsart
		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Dim line As String
		Dim obj As CodeFortschreibungAenderungsart

		Try
			' A missing file fails here with FileNotFoundException, before any stream needs
			' disposing.
			file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
			sr = New StreamReader(file)

			line = sr.ReadToEnd

			' Closing before parsing releases the file; the Finally block's Dispose calls then
			' only repeat this.
			sr.Close()
			file.Close()

			obj = CodeFortschreibungAenderungsart.Deserialize(line)

			Return obj
		Finally
			If Not file Is Nothing Then

				file.Dispose()
			End If
			If Not sr Is Nothing Then

				sr.Dispose()
			End If
		End Try
	End Function

End Class

''' <summary>
''' Code.Familienstand.Beendigungsgrund
''' </summary>
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 SerializableAttribute(), _
 ComponentModel.DesignerCategoryAttribute("code"), _
 XmlTypeAttribute(Namespace:="http://www.osci.de/xmeld33", TypeName:="Code.Familienstand.Beendigungsgrund")> _
Public Class CodeFamilienstandBeendigungsgrund
	Inherits Code

	''' <summary>
	''' Serializer
	''' </summary>
	Private Shared _serializerXml As XmlSerializer

	''' <summary>
	''' Code.Familienstand.Beendigungsgrund
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Serializer
	''' </summary>
	Private Shared ReadOnly Property SerializerXml As XmlSerializer
		Get
			' The serializer is created on first access and stored in this class's Shared field
			' for reuse.
			If _serializerXml Is Nothing Then
				_serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeFamilienstandBeendigungsgrund))
			End If

			Return _serializerXml
		End Get
	End Property

	''' <summary>
	''' Serialisierung
	''' </summary>
	Public Overridable Function Serialize() As String
		Dim xmlString As String
		Dim xmlStream As StreamReader = Nothing
		Dim memoryStream As MemoryStream = Nothing

		Try
			' Erstellen eines MemoryStream als Ausgabe.
			memoryStream = New MemoryStream
			Dim settings As New XmlWriterSettings

			settings.Indent = True
			settings.IndentChars = "  "
			settings.NewLineOnAttributes = True

			' The output is indented and puts each attribute on its own line; the writer feeds
			' memoryStream.
			Dim xmlStreamOut As XmlWriter = XmlWriter.Create(memoryStream, settings)

			SerializerXml.Serialize(xmlStreamOut, Me)

			' Stream durchlaufen.
			memoryStream.Seek(0, SeekOrigin.Begin)
			' Schreibt den XML-Code in eine Zeichenfolge.
			xmlStream = New StreamReader(memoryStream)

			' Reads back everything written, starting from the offset the Seek reset to 0.
			xmlString = xmlStream.ReadToEnd
		Finally
			If Not xmlStream Is Nothing Then

				xmlStream.Dispose()
			End If
			' Needed when an exception occurred before the StreamReader was created; otherwise
			' memoryStream is already closed by the reader.
			If Not memoryStream Is Nothing Then

				memoryStream.Dispose()
			End If
		End Try

		Return xmlString
	End Function

	''' <summary>
	''' Deserialisierung
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeFamilienstandBeendigungsgrund, ByRef exception As Exception) As Boolean
		exception = Nothing
		' A False result always comes with obj set to Nothing.
		obj = Nothing
		Try
			obj = CodeFamilienstandBeendigungsgrund.Deserialize(input)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	''' <summary>
	''' Deserialisierung
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeFamilienstandBeendigungsgrund) As Boolean
		Dim exception As Exception = Nothing
		' Only the Boolean result of the full overload is returned; the error detail is lost.
		Return Deserialize(input, obj, exception)
	End Function

	''' <summary>
	''' Deserialisierung
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String) As CodeFamilienstandBeendigungsgrund
		Dim stringReader As StringReader = Nothing

		Try
			' A Nothing input throws ArgumentNullException here.
			stringReader = New StringReader(input)

			Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), CodeFamilienstandBeendigungsgrund)
		Finally
			If Not stringReader Is Nothing Then
				stringReader.Dispose()
			End If
		End Try
	End Function

	''' <summary>
	''' Deserialisierung
	''' </summary>
	Public Shared Function Deserialize(ByVal s As Stream) As CodeFamilienstandBeendigungsgrund
		' Does not dispose or rewind the stream; the caller handles both.
		Return CType(SerializerXml.Deserialize(s), CodeFamilienstandBeendigungsgrund)
	End Function

	''' <summary>
	''' Speichern
	''' </summary>
	Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
		exception = Nothing

		Try
			' Invokes the Overridable SaveToFile(String), so subclass overrides take effect.
			SaveToFile(fileName)
			Return True
		Catch e As Exception
			exception = e
			Return False
		End Try
	End Function

	''' <summary>
	''' Speichern
	''' </summary>
	Public Overridable Sub SaveToFile(ByVal fileName As String)
		Dim streamWriter As StreamWriter = Nothing

		Try
			' A serialization failure here happens before any file is opened.
			Dim xmlString As String = Serialize()
			Dim xmlFile As FileInfo = New FileInfo(fileName)

			' Overwrites an existing file with UTF-8 text or creates a new one; missing
			' directories or denied access throw.
			streamWriter = xmlFile.CreateText
			streamWriter.WriteLine(xmlString)
			streamWriter.Close()

		Finally
			If Not streamWriter Is Nothing Then

				streamWriter.Dispose()
			End If
		End Try
	End Sub

	''' <summary>
	''' Laden
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeFamilienstandBeendigungsgrund, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing

		Try
			' Errors from the file system or the XML parser are caught below and returned.
			obj = LoadFromFile(fileName)
			Return True

		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	''' <summary>
	''' Laden
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeFamilienstandBeendigungsgrund) As Boolean
		Dim exception As Exception = Nothing

		Return LoadFromFile(fileName, obj, exception)
	End Function

	''' <summary>
	''' Laden
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String) As CodeFamilienstandBeendigungsgrund
		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Dim line As String
		Dim obj As CodeFamilienstandBeendigungsgrund

		Try
			' The file must already exist, because FileMode.Open does not create it.
			file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
			sr = New StreamReader(file)

			' The whole file is read into memory as one string before any parsing starts.
			line = sr.ReadToEnd

			sr.Close()
			file.Close()

			obj = CodeFamilienstandBeendigungsgrund.Deserialize(line)

			Return obj
		Finally
			If Not file Is Nothing Then

				file.Dispose()
			End If
			If Not sr Is Nothing Then

				sr.Dispose()
			End If
		End Try
	End Function

End Class

''' <summary>
''' Code.Familienstand
''' </summary>
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 SerializableAttribute(), _
 ComponentModel.DesignerCategoryAttribute("code"), _
 XmlTypeAttribute(Namespace:="http://www.osci.de/xmeld33", TypeName:="Code.Familienstand")> _
Public Class CodeFamilienstand
	Inherits Code

	''' <summary>
	''' Serializer
	''' </summary>
	Private Shared _serializerXml As XmlSerializer

	''' <summary>
	''' Code.Familienstand
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Serializer
	''' </summary>
	Private Shared ReadOnly Property SerializerXml As XmlSerializer
		Get
			' Builds this class's serializer on first use; it is cached per class, not shared with
			' the other classes here.
			If _serializerXml Is Nothing Then
				_serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeFamilienstand))
			End If

			Return _serializerXml
		End Get
	End Property

	''' <summary>
	''' Serialisierung
	''' </summary>
	Public Overridable Function Serialize() As String
		Dim xmlString As String
		Dim xmlStream As StreamReader = Nothing
		Dim memoryStream As MemoryStream = Nothing

		Try
			' Erstellen eines MemoryStream als Ausgabe.
			memoryStream = New MemoryStream
			Dim settings As New XmlWriterSettings

			settings.Indent = True
			settings.IndentChars = "  "
			settings.NewLineOnAttributes = True

			' The writer sends the indented XML into memoryStream.
			Dim xmlStreamOut As XmlWriter = XmlWriter.Create(memoryStream, settings)

			SerializerXml.Serialize(xmlStreamOut, Me)

			' Stream durchlaufen.
			memoryStream.Seek(0, SeekOrigin.Begin)
			' Schreibt den XML-Code in eine Zeichenfolge.
			xmlStream = New StreamReader(memoryStream)

			' Without the Seek back to 0, this read would return an empty string.
			xmlString = xmlStream.ReadToEnd
		Finally
			' Disposing the reader also closes memoryStream, so the second check matters only if
			' the reader was never created.
			If Not xmlStream Is Nothing Then

				xmlStream.Dispose()
			End If
			If Not memoryStream Is Nothing Then

				memoryStream.Dispose()
			End If
		End Try

		Return xmlString
	End Function

	''' <summary>
	''' Deserialisierung
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeFamilienstand, ByRef exception As Exception) As Boolean
		exception = Nothing
		' Starting with obj as Nothing keeps a stale value from surviving a failed parse.
		obj = Nothing
		Try
			obj = CodeFamilienstand.Deserialize(input)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	''' <summary>
	''' Deserialisierung
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeFamilienstand) As Boolean
		Dim exception As Exception = Nothing
		' Forwards to the three-argument overload and drops the exception detail.
		Return Deserialize(input, obj, exception)
	End Function

	''' <summary>
	''' Deserialisierung
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String) As CodeFamilienstand
		Dim stringReader As StringReader = Nothing

		Try
			stringReader = New StringReader(input)

			' Parse errors become InvalidOperationException from the serializer; the CType then
			' returns the result typed as this class.
			Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), CodeFamilienstand)
		Finally
			If Not stringReader Is Nothing Then
				stringReader.Dispose()
			End If
		End Try
	End Function

	''' <summary>
	''' Deserialisierung
	''' </summary>
	Public Shared Function Deserialize(ByVal s As Stream) As CodeFamilienstand
		' The caller's stream stays open and keeps whatever position the serializer leaves it at.
		Return CType(SerializerXml.Deserialize(s), CodeFamilienstand)
	End Function

	''' <summary>
	''' Speichern
	''' </summary>
	Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
		exception = Nothing

		Try
			' Runs the Overridable SaveToFile(String), so an override there also changes this
			' wrapper.
			SaveToFile(fileName)
			Return True
		Catch e As Exception
			exception = e
			Return False
		End Try
	End Function

	''' <summary>
	''' Speichern
	''' </summary>
	Public Overridable Sub SaveToFile(ByVal fileName As String)
		Dim streamWriter As StreamWriter = Nothing

		Try
			' Serializing before opening the file keeps an existing file intact when serialization
			' fails.
			Dim xmlString As String = Serialize()
			Dim xmlFile As FileInfo = New FileInfo(fileName)

			streamWriter = xmlFile.CreateText
			' Appends a line terminator after the XML, which LoadFromFile treats as whitespace
			' after the root element.
			streamWriter.WriteLine(xmlString)
			streamWriter.Close()

		Finally
			If Not streamWriter Is Nothing Then

				streamWriter.Dispose()
			End If
		End Try
	End Sub

	''' <summary>
	''' Laden
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeFamilienstand, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing

		Try
			' Any failure from opening, reading or parsing becomes a False result with exception
			' set.
			obj = LoadFromFile(fileName)
			Return True

		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	''' <summary>
	''' Laden
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeFamilienstand) As Boolean
		Dim exception As Exception = Nothing

		Return LoadFromFile(fileName, obj, exception)
	End Function

	''' <summary>
	''' Laden
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String) As CodeFamilienstand
		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Dim line As String
		Dim obj As CodeFamilienstand

		Try
			' FileMode.Open with read access: a missing file throws FileNotFoundException.
			file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
			sr = New StreamReader(file)

			line = sr.ReadToEnd

			' Releasing the streams here frees the file before parsing; the Finally block covers
			' the case where ReadToEnd threw.
			sr.Close()
			file.Close()

			' Parsing reuses Deserialize(String) and its shared serializer, so loading follows the
			' same rules as parsing a string.
			obj = CodeFamilienstand.Deserialize(line)

			Return obj
		Finally
			If Not file Is Nothing Then

				file.Dispose()
			End If
			If Not sr Is Nothing Then

				sr.Dispose()
			End If
		End Try
	End Function

End Class
