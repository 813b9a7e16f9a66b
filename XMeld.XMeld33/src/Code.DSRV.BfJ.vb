' Gives five classes deriving from Code, each mapped to its own XML type name in the xmeld33
' namespace, the same round-trip helpers between objects, XML strings, streams and files. Each
' class keeps one shared XmlSerializer, built on first use by its SerializerXml property, and
' every Serialize and Deserialize method of that class goes through it. Writing runs from
' SaveToFile through the overridable Serialize into a UTF-8 text file. Reading runs from
' LoadFromFile, which reads the whole file into a string, into Deserialize(String). The Boolean
' overloads wrap the throwing ones, catch every exception and return it through a ByRef parameter.
Option Strict On
Option Explicit On
Option Infer Off

Imports WSRtmNet.WSRtm
Imports GVD.SGD

Imports System.Runtime.InteropServices
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.DSRV.Bruttolieferung.Anlass", Namespace:="http://www.osci.de/xmeld33")> _
Partial Public Class CodeDSRVBruttolieferungAnlass
	Inherits Code

	''' <summary>
	''' Holds the one serializer shared by every instance and shared method of this class; it stays
	''' Nothing until SerializerXml is first read.
	''' </summary>
	Private Shared _serializerXml As XmlSerializer
	Private Shared ReadOnly Property SerializerXml As XmlSerializer
		Get
			' The first read builds the serializer and stores it, and later reads return the
			' stored one, so building it for this type costs only on first use.
			If _serializerXml Is Nothing Then
				_serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeDSRVBruttolieferungAnlass)) 'Verhindert den Memory-Leak
			End If
			Return _serializerXml
		End Get
	End Property

	''' <summary>
	''' Produces the instance as an indented XML string, using an in-memory stream as the buffer
	''' between the XmlWriter and the returned text. Because this method is Overridable, an override
	''' also changes what SaveToFile writes, since SaveToFile takes its text from here.
	''' </summary>
	Public Overridable Overloads Function Serialize() As String
		Dim textReader As System.IO.StreamReader = Nothing
		Dim memoryStream As System.IO.MemoryStream = Nothing

		Try
			memoryStream = New System.IO.MemoryStream()

			'** mit dieser XmlWriterSettings-Einstellung wird sowohl der XML-Tag um Attribute 
			' als auch die Attribute selbst durch einen Zeilenumbruch getrennt.
			Dim settings As New Xml.XmlWriterSettings()
			' Two-space indentation and one attribute per line make the string readable; these
			' settings shape only the layout of the text.
			settings.Indent = True
			settings.IndentChars = ("  ")
			settings.NewLineOnAttributes = True

			' The writer targets the memory stream directly, so the serialized bytes exist only in
			' that stream until they are read back below.
			Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, settings)

			SerializerXml.Serialize(writer, Me)
			' After writing, the stream position sits at the end of the data; rewinding to 0 lets
			' ReadToEnd start at the first byte instead of returning an empty string.
			memoryStream.Seek(0, System.IO.SeekOrigin.Begin)

			' The StreamReader decodes the bytes back into a string, taking a byte order mark into
			' account if the writer emitted one.
			textReader = New System.IO.StreamReader(memoryStream)
			Serialize = textReader.ReadToEnd()

		Finally
			' Either variable is still Nothing if an exception came before its assignment, hence
			' the checks; disposing the reader also closes the memory stream, so the second
			' Dispose does nothing more.
			If Not (textReader Is Nothing) Then
				textReader.Dispose()
			End If

			If Not (memoryStream Is Nothing) Then
				memoryStream.Dispose()
			End If

		End Try
	End Function

	''' <summary>
	''' Both ByRef outputs are cleared first, so on failure obj is Nothing and exception holds the
	''' error, and on success exception stays Nothing. Any exception from parsing, including one
	''' caused by a Nothing input, becomes a False result.
	''' </summary>
	Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As CodeDSRVBruttolieferungAnlass, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = CodeDSRVBruttolieferungAnlass.Deserialize(input)
			Deserialize = True
		Catch ex As System.Exception
			exception = ex
			Deserialize = False
		End Try
	End Function

	Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As CodeDSRVBruttolieferungAnlass) As Boolean
		' Passing Nothing to the ByRef exception parameter makes Visual Basic pass a temporary, so
		' the caught exception is discarded and the Boolean is the only sign of failure.
		Return Deserialize(input, obj, Nothing)
	End Function

	''' <summary>
	''' Parses a complete XML document from the string through an XmlReader; if the root element
	''' does not match what the serializer expects for this class, it throws and nothing is
	''' returned. A Nothing input makes the StringReader constructor throw before any parsing.
	''' </summary>
	Public Shared Overloads Function Deserialize(ByVal input As String) As CodeDSRVBruttolieferungAnlass
		Dim stringReader As System.IO.StringReader = Nothing
		Try
			stringReader = New System.IO.StringReader(input)
			' CType converts the Object the serializer returns into this class, the type the
			' serializer was created for.
			Deserialize = CType(CodeDSRVBruttolieferungAnlass.SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeDSRVBruttolieferungAnlass)
		Finally
			If Not (stringReader Is Nothing) Then
				stringReader.Dispose()
			End If
		End Try
	End Function

	''' <summary>
	''' Reads from the stream's current position and does not close it, so the caller keeps
	''' ownership; unlike the string overload it hands the stream straight to the serializer.
	''' </summary>
	Public Shared Overloads Function Deserialize(s As System.IO.Stream) As CodeDSRVBruttolieferungAnlass
		Return DirectCast(CodeDSRVBruttolieferungAnlass.SerializerXml.Deserialize(s), CodeDSRVBruttolieferungAnlass)
	End Function

	''' <summary>
	''' Exception is cleared first and set only when serializing or writing throws, with the Boolean
	''' reporting the outcome.
	''' </summary>
	Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		Try
			SaveToFile(fileName)
			SaveToFile = True
		Catch e As System.Exception
			exception = e
			SaveToFile = False
		End Try
	End Function

	''' <summary>
	''' Serializes before opening the file, so a failure inside Serialize leaves any existing file
	''' untouched; once CreateText runs, an existing file at that path is overwritten.
	''' </summary>
	Public Overloads Overridable Sub SaveToFile(ByVal fileName As String)
		Dim streamWriter As System.IO.StreamWriter = Nothing
		Try
			Dim xmlString As String = Serialize()

			Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)

			' CreateText writes UTF-8 text, and WriteLine appends a line break, so the file ends
			' with one newline more than Serialize returned.
			streamWriter = xmlFile.CreateText()
			streamWriter.WriteLine(xmlString)
			streamWriter.Close()

		Finally
			' Covers the case where WriteLine throws after the file was opened; after a normal
			' Close the extra Dispose does nothing.
			If Not (streamWriter Is Nothing) Then
				streamWriter.Dispose()
			End If
		End Try
	End Sub

	''' <summary>
	''' Same pattern as the Deserialize wrapper: obj and exception are reset, and any failure to
	''' open, read or parse the file yields False with the error in exception.
	''' </summary>
	Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeDSRVBruttolieferungAnlass, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = CodeDSRVBruttolieferungAnlass.LoadFromFile(fileName)
			LoadFromFile = True
		Catch ex As System.Exception
			exception = ex
			LoadFromFile = False
		End Try
	End Function

	Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeDSRVBruttolieferungAnlass) As Boolean
		' The exception argument becomes a discarded temporary, so callers learn only whether
		' loading worked.
		Return LoadFromFile(fileName, obj, Nothing)
	End Function

	''' <summary>
	''' Reads the whole file into memory and closes it before parsing, so the file is not held open
	''' while Deserialize(String) runs and that overload's parsing rules apply unchanged.
	''' </summary>
	Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As CodeDSRVBruttolieferungAnlass
		Dim file As System.IO.FileStream = Nothing
		Dim sr As System.IO.StreamReader = Nothing
		Try
			' FileMode.Open requires the file to exist; a missing file throws here, before any
			' reader is created.
			file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
			sr = New System.IO.StreamReader(file)
			Dim xmlString As String = sr.ReadToEnd()
			sr.Close()
			file.Close()

			LoadFromFile = CodeDSRVBruttolieferungAnlass.Deserialize(xmlString)
		Finally
			' Covers failures before the explicit Close calls; disposing objects that are already
			' closed does nothing, so the normal path is unaffected.
			If Not (file Is Nothing) Then
				file.Dispose()
			End If
			If Not (sr Is Nothing) Then
				sr.Dispose()
			End If
		End Try
	End Function
End Class

'''<summary>
'''    Deklaration von Schlüssellisten
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.BfJ.Fuehrungszeugnis.Verwendungszweck", Namespace:="http://www.osci.de/xmeld33")> _
Partial Public Class CodeBfJFuehrungszeugnisVerwendungszweck
	Inherits Code

	''' <summary>
	''' Each class keeps its own shared field, built for its own type, so this serializer is
	''' separate from those of the other classes.
	''' </summary>
	Private Shared _serializerXml As XmlSerializer
	Private Shared ReadOnly Property SerializerXml As XmlSerializer
		Get
			' Built on first access, then reused by Serialize and every Deserialize overload of
			' this class.
			If _serializerXml Is Nothing Then
				_serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeBfJFuehrungszeugnisVerwendungszweck)) 'Verhindert den Memory-Leak
			End If
			Return _serializerXml
		End Get
	End Property

	''' <summary>
	''' Same pipeline as the other classes: an XmlWriter into a MemoryStream, a rewind, then the
	''' bytes read back as text.
	''' </summary>
	Public Overridable Overloads Function Serialize() As String
		Dim textReader As System.IO.StreamReader = Nothing
		Dim memoryStream As System.IO.MemoryStream = Nothing

		Try
			memoryStream = New System.IO.MemoryStream()

			'** mit dieser XmlWriterSettings-Einstellung wird sowohl der XML-Tag um Attribute 
			' als auch die Attribute selbst durch einen Zeilenumbruch getrennt.
			Dim settings As New Xml.XmlWriterSettings()
			settings.Indent = True
			settings.IndentChars = ("  ")
			settings.NewLineOnAttributes = True

			Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, settings)

			SerializerXml.Serialize(writer, Me)
			' Without this rewind the reader would start at the end of the written bytes and
			' return an empty string.
			memoryStream.Seek(0, System.IO.SeekOrigin.Begin)

			textReader = New System.IO.StreamReader(memoryStream)
			Serialize = textReader.ReadToEnd()

		Finally
			If Not (textReader Is Nothing) Then
				textReader.Dispose()
			End If

			If Not (memoryStream Is Nothing) Then
				memoryStream.Dispose()
			End If

		End Try
	End Function

	''' <summary>
	''' On failure obj is Nothing and exception is set; on success obj holds the result and
	''' exception is Nothing.
	''' </summary>
	Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As CodeBfJFuehrungszeugnisVerwendungszweck, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = CodeBfJFuehrungszeugnisVerwendungszweck.Deserialize(input)
			Deserialize = True
		Catch ex As System.Exception
			exception = ex
			Deserialize = False
		End Try
	End Function

	Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As CodeBfJFuehrungszeugnisVerwendungszweck) As Boolean
		Return Deserialize(input, obj, Nothing)
	End Function

	Public Shared Overloads Function Deserialize(ByVal input As String) As CodeBfJFuehrungszeugnisVerwendungszweck
		Dim stringReader As System.IO.StringReader = Nothing
		Try
			stringReader = New System.IO.StringReader(input)
			' The root element must fit what this class's serializer expects, otherwise the
			' serializer throws and the Finally still disposes the StringReader.
			Deserialize = CType(CodeBfJFuehrungszeugnisVerwendungszweck.SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeBfJFuehrungszeugnisVerwendungszweck)
		Finally
			If Not (stringReader Is Nothing) Then
				stringReader.Dispose()
			End If
		End Try
	End Function

	''' <summary>
	''' The stream is not closed here; whoever opened it must close it.
	''' </summary>
	Public Shared Overloads Function Deserialize(s As System.IO.Stream) As CodeBfJFuehrungszeugnisVerwendungszweck
		Return DirectCast(CodeBfJFuehrungszeugnisVerwendungszweck.SerializerXml.Deserialize(s), CodeBfJFuehrungszeugnisVerwendungszweck)
	End Function

	Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		Try
			SaveToFile(fileName)
			SaveToFile = True
		Catch e As System.Exception
			exception = e
			SaveToFile = False
		End Try
	End Function

	Public Overloads Overridable Sub SaveToFile(ByVal fileName As String)
		Dim streamWriter As System.IO.StreamWriter = Nothing
		Try
			' The saved text comes from the overridable Serialize, so a subclass override decides
			' what lands in the file.
			Dim xmlString As String = Serialize()

			Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)

			streamWriter = xmlFile.CreateText()
			streamWriter.WriteLine(xmlString)
			streamWriter.Close()

		Finally
			If Not (streamWriter Is Nothing) Then
				streamWriter.Dispose()
			End If
		End Try
	End Sub

	Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeBfJFuehrungszeugnisVerwendungszweck, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = CodeBfJFuehrungszeugnisVerwendungszweck.LoadFromFile(fileName)
			LoadFromFile = True
		Catch ex As System.Exception
			exception = ex
			LoadFromFile = False
		End Try
	End Function

	Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeBfJFuehrungszeugnisVerwendungszweck) As Boolean
		Return LoadFromFile(fileName, obj, Nothing)
	End Function

	Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As CodeBfJFuehrungszeugnisVerwendungszweck
		Dim file As System.IO.FileStream = Nothing
		Dim sr As System.IO.StreamReader = Nothing
		Try
			' Read-only access with FileMode.Open fails for a missing file instead of creating
			' one.
			file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
			sr = New System.IO.StreamReader(file)
			Dim xmlString As String = sr.ReadToEnd()
			sr.Close()
			file.Close()

			' Parsing runs after the file is closed and goes through the string overload, so both
			' loading paths share the same rules.
			LoadFromFile = CodeBfJFuehrungszeugnisVerwendungszweck.Deserialize(xmlString)
		Finally
			If Not (file Is Nothing) Then
				file.Dispose()
			End If
			If Not (sr Is Nothing) Then
				sr.Dispose()
			End If
		End Try
	End Function
End Class

'''<summary>
'''    Deklaration von Schlüssellisten
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.BfJ.Fuehrungszeugnis.Justizbehoerdenkennzeichen", Namespace:="http://www.osci.de/xmeld33")> _
Partial Public Class CodeBfJFuehrungszeugnisJustizbehoerdenkennzeichen
	Inherits Code

	Private Shared _serializerXml As XmlSerializer
	Private Shared ReadOnly Property SerializerXml As XmlSerializer
		Get
			If _serializerXml Is Nothing Then
				' Created once for this type and kept in the shared field; later calls skip
				' creation.
				_serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeBfJFuehrungszeugnisJustizbehoerdenkennzeichen)) 'Verhindert den Memory-Leak
			End If
			Return _serializerXml
		End Get
	End Property

	Public Overridable Overloads Function Serialize() As String
		Dim textReader As System.IO.StreamReader = Nothing
		Dim memoryStream As System.IO.MemoryStream = Nothing

		Try
			memoryStream = New System.IO.MemoryStream()

			'** mit dieser XmlWriterSettings-Einstellung wird sowohl der XML-Tag um Attribute 
			' als auch die Attribute selbst durch einen Zeilenumbruch getrennt.
			Dim settings As New Xml.XmlWriterSettings()
			settings.Indent = True
			settings.IndentChars = ("  ")
			settings.NewLineOnAttributes = True

			Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, settings)

			' The instance is written through the cached serializer into the memory stream, not
			' yet into the returned string.
			SerializerXml.Serialize(writer, Me)
			' Moves back to the start so the following ReadToEnd sees the whole document rather
			' than nothing.
			memoryStream.Seek(0, System.IO.SeekOrigin.Begin)

			textReader = New System.IO.StreamReader(memoryStream)
			Serialize = textReader.ReadToEnd()

		Finally
			If Not (textReader Is Nothing) Then
				textReader.Dispose()
			End If

			If Not (memoryStream Is Nothing) Then
				memoryStream.Dispose()
			End If

		End Try
	End Function

	Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As CodeBfJFuehrungszeugnisJustizbehoerdenkennzeichen, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			' Any exception raised by the throwing overload is caught, so this method reports
			' failure only through False and the exception argument.
			obj = CodeBfJFuehrungszeugnisJustizbehoerdenkennzeichen.Deserialize(input)
			Deserialize = True
		Catch ex As System.Exception
			exception = ex
			Deserialize = False
		End Try
	End Function

	Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As CodeBfJFuehrungszeugnisJustizbehoerdenkennzeichen) As Boolean
		Return Deserialize(input, obj, Nothing)
	End Function

	Public Shared Overloads Function Deserialize(ByVal input As String) As CodeBfJFuehrungszeugnisJustizbehoerdenkennzeichen
		Dim stringReader As System.IO.StringReader = Nothing
		Try
			stringReader = New System.IO.StringReader(input)
			' XmlReader.Create wraps the StringReader, and the Finally disposes the StringReader
			' whether parsing succeeds or throws.
			Deserialize = CType(CodeBfJFuehrungszeugnisJustizbehoerdenkennzeichen.SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeBfJFuehrungszeugnisJustizbehoerdenkennzeichen)
		Finally
			If Not (stringReader Is Nothing) Then
				stringReader.Dispose()
			End If
		End Try
	End Function

	Public Shared Overloads Function Deserialize(s As System.IO.Stream) As CodeBfJFuehrungszeugnisJustizbehoerdenkennzeichen
		' Parses from wherever the stream currently stands; the stream stays open afterwards.
		Return DirectCast(CodeBfJFuehrungszeugnisJustizbehoerdenkennzeichen.SerializerXml.Deserialize(s), CodeBfJFuehrungszeugnisJustizbehoerdenkennzeichen)
	End Function

	Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		Try
			SaveToFile(fileName)
			SaveToFile = True
		Catch e As System.Exception
			exception = e
			SaveToFile = False
		End Try
	End Function

	Public Overloads Overridable Sub SaveToFile(ByVal fileName As String)
		Dim streamWriter As System.IO.StreamWriter = Nothing
		Try
			Dim xmlString As String = Serialize()

			Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)

			' Creates the file or truncates an existing one before the XML is written.
			streamWriter = xmlFile.CreateText()
			streamWriter.WriteLine(xmlString)
			streamWriter.Close()

		Finally
			If Not (streamWriter Is Nothing) Then
				streamWriter.Dispose()
			End If
		End Try
	End Sub

	Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeBfJFuehrungszeugnisJustizbehoerdenkennzeichen, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			' Delegates to the throwing LoadFromFile and turns any error into a False result.
			obj = CodeBfJFuehrungszeugnisJustizbehoerdenkennzeichen.LoadFromFile(fileName)
			LoadFromFile = True
		Catch ex As System.Exception
			exception = ex
			LoadFromFile = False
		End Try
	End Function

	Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeBfJFuehrungszeugnisJustizbehoerdenkennzeichen) As Boolean
		Return LoadFromFile(fileName, obj, Nothing)
	End Function

	Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As CodeBfJFuehrungszeugnisJustizbehoerdenkennzeichen
		Dim file As System.IO.FileStream = Nothing
		Dim sr As System.IO.StreamReader = Nothing
		Try
			' Opened read-only; a missing path throws here, and the Finally then finds both
			' variables still Nothing or only file set.
			file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
			sr = New System.IO.StreamReader(file)
			Dim xmlString As String = sr.ReadToEnd()
			sr.Close()
			file.Close()

			LoadFromFile = CodeBfJFuehrungszeugnisJustizbehoerdenkennzeichen.Deserialize(xmlString)
		Finally
			If Not (file Is Nothing) Then
				file.Dispose()
			End If
			If Not (sr Is Nothing) Then
				sr.Dispose()
			End If
		End Try
	End Function
End Class

'''<summary>
'''    Deklaration von Schlüssellisten
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.BfJ.Fuehrungszeugnis.Gebuehr", Namespace:="http://www.osci.de/xmeld33")> _
Partial Public Class CodeBfJFuehrungszeugnisGebuehr
	Inherits Code

	Private Shared _serializerXml As XmlSerializer
	Private Shared ReadOnly Property SerializerXml As XmlSerializer
		Get
			If _serializerXml Is Nothing Then
				' Lazy initialization: the first call builds the serializer for this type, later
				' calls reuse it.
				_serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeBfJFuehrungszeugnisGebuehr)) 'Verhindert den Memory-Leak
			End If
			Return _serializerXml
		End Get
	End Property

	Public Overridable Overloads Function Serialize() As String
		Dim textReader As System.IO.StreamReader = Nothing
		Dim memoryStream As System.IO.MemoryStream = Nothing

		Try
			memoryStream = New System.IO.MemoryStream()

			'** mit dieser XmlWriterSettings-Einstellung wird sowohl der XML-Tag um Attribute 
			' als auch die Attribute selbst durch einen Zeilenumbruch getrennt.
			Dim settings As New Xml.XmlWriterSettings()
			settings.Indent = True
			settings.IndentChars = ("  ")
			settings.NewLineOnAttributes = True

			Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, settings)

			' Serialization goes through the shared serializer into the memory stream configured
			' with the indenting settings above.
			SerializerXml.Serialize(writer, Me)
			memoryStream.Seek(0, System.IO.SeekOrigin.Begin)

			textReader = New System.IO.StreamReader(memoryStream)
			Serialize = textReader.ReadToEnd()

		Finally
			If Not (textReader Is Nothing) Then
				textReader.Dispose()
			End If

			If Not (memoryStream Is Nothing) Then
				memoryStream.Dispose()
			End If

		End Try
	End Function

	Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As CodeBfJFuehrungszeugnisGebuehr, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = CodeBfJFuehrungszeugnisGebuehr.Deserialize(input)
			Deserialize = True
		Catch ex As System.Exception
			exception = ex
			Deserialize = False
		End Try
	End Function

	Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As CodeBfJFuehrungszeugnisGebuehr) As Boolean
		Return Deserialize(input, obj, Nothing)
	End Function

	Public Shared Overloads Function Deserialize(ByVal input As String) As CodeBfJFuehrungszeugnisGebuehr
		Dim stringReader As System.IO.StringReader = Nothing
		Try
			stringReader = New System.IO.StringReader(input)
			' Throws if the text is not well-formed XML or its root element does not fit this
			' class; the wrapper overloads turn that into False.
			Deserialize = CType(CodeBfJFuehrungszeugnisGebuehr.SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeBfJFuehrungszeugnisGebuehr)
		Finally
			If Not (stringReader Is Nothing) Then
				stringReader.Dispose()
			End If
		End Try
	End Function

	Public Shared Overloads Function Deserialize(s As System.IO.Stream) As CodeBfJFuehrungszeugnisGebuehr
		' No XmlReader is built here; the serializer reads the stream directly from its current
		' position.
		Return DirectCast(CodeBfJFuehrungszeugnisGebuehr.SerializerXml.Deserialize(s), CodeBfJFuehrungszeugnisGebuehr)
	End Function

	Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		Try
			SaveToFile(fileName)
			SaveToFile = True
		Catch e As System.Exception
			exception = e
			SaveToFile = False
		End Try
	End Function

	Public Overloads Overridable Sub SaveToFile(ByVal fileName As String)
		Dim streamWriter As System.IO.StreamWriter = Nothing
		Try
			Dim xmlString As String = Serialize()

			Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)

			streamWriter = xmlFile.CreateText()
			' The written file is the XML from Serialize followed by one line break.
			streamWriter.WriteLine(xmlString)
			streamWriter.Close()

		Finally
			If Not (streamWriter Is Nothing) Then
				streamWriter.Dispose()
			End If
		End Try
	End Sub

	Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeBfJFuehrungszeugnisGebuehr, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			' The wrapper resets obj before trying, so a failed load never leaves an earlier value
			' in obj.
			obj = CodeBfJFuehrungszeugnisGebuehr.LoadFromFile(fileName)
			LoadFromFile = True
		Catch ex As System.Exception
			exception = ex
			LoadFromFile = False
		End Try
	End Function

	Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeBfJFuehrungszeugnisGebuehr) As Boolean
		Return LoadFromFile(fileName, obj, Nothing)
	End Function

	Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As CodeBfJFuehrungszeugnisGebuehr
		Dim file As System.IO.FileStream = Nothing
		Dim sr As System.IO.StreamReader = Nothing
		Try
			file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
			sr = New System.IO.StreamReader(file)
			' The entire file is read into one string before parsing, so memory use grows with
			' file size.
			Dim xmlString As String = sr.ReadToEnd()
			sr.Close()
			file.Close()

			LoadFromFile = CodeBfJFuehrungszeugnisGebuehr.Deserialize(xmlString)
		Finally
			If Not (file Is Nothing) Then
				file.Dispose()
			End If
			If Not (sr Is Nothing) Then
				sr.Dispose()
			End If
		End Try
	End Function
End Class

'''<summary>
'''    Deklaration von Schlüssellisten
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.BfJ.Fuehrungszeugnis.Behoerdenkennzeichen", Namespace:="http://www.osci.de/xmeld33")> _
Partial Public Class CodeBfJFuehrungszeugnisBehoerdenkennzeichen
	Inherits Code

	Private Shared _serializerXml As XmlSerializer
	Private Shared ReadOnly Property SerializerXml As XmlSerializer
		Get
			If _serializerXml Is Nothing Then
				' Stored once per class; every serialization method of this class shares this
				' instance.
				_serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeBfJFuehrungszeugnisBehoerdenkennzeichen)) 'Verhindert den Memory-Leak
			End If
			Return _serializerXml
		End Get
	End Property

	Public Overridable Overloads Function Serialize() As String
		Dim textReader As System.IO.StreamReader = Nothing
		Dim memoryStream As System.IO.MemoryStream = Nothing

		Try
			memoryStream = New System.IO.MemoryStream()

			'** mit dieser XmlWriterSettings-Einstellung wird sowohl der XML-Tag um Attribute 
			' als auch die Attribute selbst durch einen Zeilenumbruch getrennt.
			Dim settings As New Xml.XmlWriterSettings()
			settings.Indent = True
			settings.IndentChars = ("  ")
			settings.NewLineOnAttributes = True

			Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, settings)

			' Serializes this instance into the memory stream; the text is only produced once the
			' stream is rewound and read below.
			SerializerXml.Serialize(writer, Me)
			memoryStream.Seek(0, System.IO.SeekOrigin.Begin)

			textReader = New System.IO.StreamReader(memoryStream)
			Serialize = textReader.ReadToEnd()

		Finally
			If Not (textReader Is Nothing) Then
				textReader.Dispose()
			End If

			If Not (memoryStream Is Nothing) Then
				memoryStream.Dispose()
			End If

		End Try
	End Function

	Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As CodeBfJFuehrungszeugnisBehoerdenkennzeichen, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = CodeBfJFuehrungszeugnisBehoerdenkennzeichen.Deserialize(input)
			Deserialize = True
		Catch ex As System.Exception
			' The caught exception is handed back through the ByRef parameter instead of being
			' rethrown.
			exception = ex
			Deserialize = False
		End Try
	End Function

	Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As CodeBfJFuehrungszeugnisBehoerdenkennzeichen) As Boolean
		Return Deserialize(input, obj, Nothing)
	End Function

	Public Shared Overloads Function Deserialize(ByVal input As String) As CodeBfJFuehrungszeugnisBehoerdenkennzeichen
		Dim stringReader As System.IO.StringReader = Nothing
		Try
			stringReader = New System.IO.StringReader(input)
			' Both Deserialize(String) and LoadFromFile end here, so the parsing rules are the
			' same for strings and files.
			Deserialize = CType(CodeBfJFuehrungszeugnisBehoerdenkennzeichen.SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeBfJFuehrungszeugnisBehoerdenkennzeichen)
		Finally
			If Not (stringReader Is Nothing) Then
				stringReader.Dispose()
			End If
		End Try
	End Function

	Public Shared Overloads Function Deserialize(s As System.IO.Stream) As CodeBfJFuehrungszeugnisBehoerdenkennzeichen
		' The caller owns the stream and must close it; this method only reads from it.
		Return DirectCast(CodeBfJFuehrungszeugnisBehoerdenkennzeichen.SerializerXml.Deserialize(s), CodeBfJFuehrungszeugnisBehoerdenkennzeichen)
	End Function

	Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		Try
			SaveToFile(fileName)
			SaveToFile = True
		Catch e As System.Exception
			exception = e
			SaveToFile = False
		End Try
	End Function

	Public Overloads Overridable Sub SaveToFile(ByVal fileName As String)
		Dim streamWriter As System.IO.StreamWriter = Nothing
		Try
			Dim xmlString As String = Serialize()

			Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)

			' An existing file at fileName is replaced, and the XML is written as UTF-8 text.
			streamWriter = xmlFile.CreateText()
			streamWriter.WriteLine(xmlString)
			streamWriter.Close()

		Finally
			If Not (streamWriter Is Nothing) Then
				streamWriter.Dispose()
			End If
		End Try
	End Sub

	Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeBfJFuehrungszeugnisBehoerdenkennzeichen, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			' Reset outputs first, then delegate; any failure to open, read or parse returns False
			' with the error in exception.
			obj = CodeBfJFuehrungszeugnisBehoerdenkennzeichen.LoadFromFile(fileName)
			LoadFromFile = True
		Catch ex As System.Exception
			exception = ex
			LoadFromFile = False
		End Try
	End Function

	Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeBfJFuehrungszeugnisBehoerdenkennzeichen) As Boolean
		Return LoadFromFile(fileName, obj, Nothing)
	End Function

	Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As CodeBfJFuehrungszeugnisBehoerdenkennzeichen
		Dim file As System.IO.FileStream = Nothing
		Dim sr As System.IO.StreamReader = Nothing
		Try
			file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
			sr = New System.IO.StreamReader(file)
			Dim xmlString As String = sr.ReadToEnd()
			sr.Close()
			file.Close()

			' Parsing runs only after the file and reader have been closed, through the string
			' overload.
			LoadFromFile = CodeBfJFuehrungszeugnisBehoerdenkennzeichen.Deserialize(xmlString)
		Finally
			' Needed when opening or reading throws before the explicit Close calls; on the normal
			' path these Dispose calls do nothing further.
			If Not (file Is Nothing) Then
				file.Dispose()
			End If
			If Not (sr Is Nothing) Then
				sr.Dispose()
			End If
		End Try
	End Function
End Class
