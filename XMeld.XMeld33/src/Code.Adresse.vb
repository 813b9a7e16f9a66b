' Four code-list types, each inheriting Code, that turn themselves into indented XML text and back
' and save to or load from files. In each class a serializer is built once, held in a shared
' field, and used by Serialize and by both parsing overloads. Serialize writes into a memory
' stream and reads it back as a string, and SaveToFile writes that string to disk. LoadFromFile
' reads a file into a string and passes it to Deserialize(String). The Boolean overloads wrap the
' throwing ones and return any exception through a ByRef parameter.
Imports System.Xml.Serialization
Imports System.IO
Imports System.ComponentModel
Imports System.Xml

''' <summary>
''' Binds this class to the schema type Code.Staatsangehoerigkeit.Glaubhaftmachung in the
''' attribute's namespace; the dotted schema name cannot be a VB class name, so renaming the class
''' leaves the XML type name unchanged.
''' </summary>
<Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Staatsangehoerigkeit.Glaubhaftmachung", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class CodeStaatsangehoerigkeitGlaubhaftmachung
	Inherits Code

	''' <summary>
	''' Serializer cache for this class alone; each sibling class has its own field built with its
	''' own GetType, so serializers are not shared across types.
	''' </summary>
	Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

	''' <summary>
	''' XmlSerializer needs a public parameterless constructor to create the instance it fills
	''' during Deserialize.
	''' </summary>
	Public Sub New()
	End Sub

	''' <summary>
	''' Builds the serializer on first access and returns the same instance afterwards, because
	''' building one means inspecting the whole type and is costly to repeat on every call.
	''' </summary>
	Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				_serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeStaatsangehoerigkeitGlaubhaftmachung))
			End If
			Return _serializerXml
		End Get
	End Property

	#Region "Serialize/Deserialize"
	''' <summary>
	''' Serializes current CodeStaatsangehoerigkeitGlaubhaftmachung object into an XML document
	''' </summary>
	''' <returns>string XML value</returns>
	Public Overridable Function Serialize() As String
		' Both references start as Nothing so the Finally block can tell which objects were really
		' created when an earlier step throws.
		Dim streamReader As System.IO.StreamReader = Nothing
		Dim memoryStream As System.IO.MemoryStream = Nothing
		Try
			memoryStream = New System.IO.MemoryStream()
			Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
			' Two-space indentation with each attribute on its own line only changes the layout;
			' Deserialize reads the result the same way as compact XML.
			xmlWriterSettings.Indent = True
			xmlWriterSettings.IndentChars = "  "
			xmlWriterSettings.NewLineOnAttributes = True
			Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
			' Writes this instance into the memory stream through the configured writer, including
			' public members inherited from Code.
			SerializerXml.Serialize(xmlWriter, Me)
			' After the write the stream position sits at the end; without rewinding to 0,
			' ReadToEnd would find nothing and return an empty string.
			memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
			' The writer's default UTF-8 encoding is detected by this reader, so the returned
			' string holds the decoded XML text.
			streamReader = New System.IO.StreamReader(memoryStream)
			Return streamReader.ReadToEnd()
		Finally
			' Disposing the reader also closes the memory stream, so the Dispose of the memory
			' stream below is a repeated call with no further effect.
			If (streamReader IsNot Nothing) Then
				streamReader.Dispose()
			End If
			If (memoryStream IsNot Nothing) Then
				memoryStream.Dispose()
			End If
		End Try
	End Function

	''' <summary>
	''' Returns True with obj set, or False with obj as Nothing and exception holding what
	''' Deserialize(String) threw, for example malformed XML, a root element this type does not
	''' accept, or a Nothing input.
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeStaatsangehoerigkeitGlaubhaftmachung, ByRef exception As System.Exception) As Boolean
		' Both ByRef results are cleared first so values the caller passed in do not survive a
		' failed call.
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
	''' Same as the three-argument form but drops the exception, leaving the caller with just the
	''' Boolean and obj.
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeStaatsangehoerigkeitGlaubhaftmachung) As Boolean
		Dim ex As Exception = Nothing
		Return Deserialize(input, obj, ex)
	End Function

	''' <summary>
	''' Throws on failure: a Nothing input makes the StringReader constructor throw, and an empty
	''' string or a document whose root does not match makes the serializer throw.
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String) As CodeStaatsangehoerigkeitGlaubhaftmachung
		Dim stringReader As System.IO.StringReader = Nothing
		Try
			stringReader = New System.IO.StringReader(input)
			' CType narrows the Object the serializer returns to this class.
			Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeStaatsangehoerigkeitGlaubhaftmachung)
		Finally
			If (stringReader IsNot Nothing) Then
				stringReader.Dispose()
			End If
		End Try
	End Function

	''' <summary>
	''' Reads from the stream's current position; this method does not dispose the stream, so the
	''' caller keeps ownership of it.
	''' </summary>
	Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeStaatsangehoerigkeitGlaubhaftmachung
		Return CType(SerializerXml.Deserialize(s), CodeStaatsangehoerigkeitGlaubhaftmachung)
	End Function

	''' <summary>
	''' Returns False instead of throwing; since SaveToFile(String) is Overridable, a derived
	''' override is the method this wrapper ends up calling.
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
	''' Serialize runs before the file is touched, so a serialization failure leaves any existing
	''' file at fileName unchanged.
	''' </summary>
	Public Overridable Sub SaveToFile(ByVal fileName As String)
		Dim streamWriter As System.IO.StreamWriter = Nothing
		Try
			Dim xmlString As String = Serialize()
			Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
			' CreateText creates the file or truncates an existing one, so earlier content is
			' replaced rather than appended to.
			streamWriter = xmlFile.CreateText()
			' WriteLine adds a line terminator after the XML, so the file is one newline longer
			' than the Serialize result; parsing ignores that trailing whitespace.
			streamWriter.WriteLine(xmlString)
			' Close flushes the text to disk; the Dispose in Finally matters only when WriteLine
			' throws, and disposing a closed writer has no effect.
			streamWriter.Close()
		Finally
			If (streamWriter IsNot Nothing) Then
				streamWriter.Dispose()
			End If
		End Try
	End Sub

	''' <summary>
	''' A missing file, denied access or invalid content all end as False, with obj Nothing and the
	''' cause returned in exception.
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeStaatsangehoerigkeitGlaubhaftmachung, ByRef exception As System.Exception) As Boolean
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

	''' <summary>
	''' Convenience form for callers that only need success or failure.
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeStaatsangehoerigkeitGlaubhaftmachung) As Boolean
		Dim ex As Exception = Nothing
		Return LoadFromFile(fileName, obj, ex)
	End Function

	''' <summary>
	''' Reads the whole file into memory, then parses it with Deserialize(String) rather than
	''' streaming the file into the serializer.
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String) As CodeStaatsangehoerigkeitGlaubhaftmachung
		Dim fileStream As System.IO.FileStream = Nothing
		Dim streamReader As System.IO.StreamReader = Nothing
		Try
			' FileMode.Open throws FileNotFoundException when the file is absent instead of
			' creating it, and FileAccess.Read lets read-only files be opened.
			fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
			streamReader = New System.IO.StreamReader(fileStream)
			Dim xmlString As String = streamReader.ReadToEnd()
			' Closing here releases the file before parsing starts, so a parse failure does not
			' keep it open; the Finally Disposes then matter only if ReadToEnd throws.
			streamReader.Close()
			fileStream.Close()
			Return Deserialize(xmlString)
		Finally
			If (fileStream IsNot Nothing) Then
				fileStream.Dispose()
			End If
			If (streamReader IsNot Nothing) Then
				streamReader.Dispose()
			End If
		End Try
	End Function

#End Region
End Class

''' <summary>
''' Same structure as the class above, bound to the schema type Code.Staatsangehoerigkeit; its
''' members differ only in the type they create and return.
''' </summary>
<Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Staatsangehoerigkeit", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class CodeStaatsangehoerigkeit
	Inherits Code

	''' <summary>
	''' Separate serializer cache, filled with a serializer for CodeStaatsangehoerigkeit on first
	''' use of SerializerXml.
	''' </summary>
	Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

	Public Sub New()
	End Sub

	Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				_serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeStaatsangehoerigkeit))
			End If
			Return _serializerXml
		End Get
	End Property

	#Region "Serialize/Deserialize"
	''' <summary>
	''' Serializes current CodeStaatsangehoerigkeit object into an XML document
	''' </summary>
	''' <returns>string XML value</returns>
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
			' Rewind first; the serializer leaves the memory stream positioned after the last byte
			' written.
			memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
			streamReader = New System.IO.StreamReader(memoryStream)
			Return streamReader.ReadToEnd()
		Finally
			If (streamReader IsNot Nothing) Then
				streamReader.Dispose()
			End If
			If (memoryStream IsNot Nothing) Then
				memoryStream.Dispose()
			End If
		End Try
	End Function

	''' <summary>
	''' obj is Nothing whenever False comes back, because it is cleared before the attempt and
	''' assigned only after Deserialize(String) returns.
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeStaatsangehoerigkeit, ByRef exception As System.Exception) As Boolean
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

	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeStaatsangehoerigkeit) As Boolean
		Dim ex As Exception = Nothing
		Return Deserialize(input, obj, ex)
	End Function

	Public Shared Function Deserialize(ByVal input As String) As CodeStaatsangehoerigkeit
		Dim stringReader As System.IO.StringReader = Nothing
		Try
			stringReader = New System.IO.StringReader(input)
			' A document whose root does not match this class's serializer raises an exception
			' rather than returning Nothing.
			Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeStaatsangehoerigkeit)
		Finally
			If (stringReader IsNot Nothing) Then
				stringReader.Dispose()
			End If
		End Try
	End Function

	''' <summary>
	''' Lets a caller parse straight from an open stream without first reading it into a string; the
	''' stream stays open here.
	''' </summary>
	Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeStaatsangehoerigkeit
		Return CType(SerializerXml.Deserialize(s), CodeStaatsangehoerigkeit)
	End Function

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

	Public Overridable Sub SaveToFile(ByVal fileName As String)
		Dim streamWriter As System.IO.StreamWriter = Nothing
		Try
			' The file gets whatever the Overridable Serialize returns, so an override of
			' Serialize changes the saved content too.
			Dim xmlString As String = Serialize()
			Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
			streamWriter = xmlFile.CreateText()
			streamWriter.WriteLine(xmlString)
			streamWriter.Close()
		Finally
			If (streamWriter IsNot Nothing) Then
				streamWriter.Dispose()
			End If
		End Try
	End Sub

	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeStaatsangehoerigkeit, ByRef exception As System.Exception) As Boolean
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

	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeStaatsangehoerigkeit) As Boolean
		Dim ex As Exception = Nothing
		Return LoadFromFile(fileName, obj, ex)
	End Function

	Public Shared Function LoadFromFile(ByVal fileName As String) As CodeStaatsangehoerigkeit
		Dim fileStream As System.IO.FileStream = Nothing
		Dim streamReader As System.IO.StreamReader = Nothing
		Try
			' Fails at once if fileName does not exist; this path creates no file.
			fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
			streamReader = New System.IO.StreamReader(fileStream)
			Dim xmlString As String = streamReader.ReadToEnd()
			streamReader.Close()
			fileStream.Close()
			Return Deserialize(xmlString)
		Finally
			If (fileStream IsNot Nothing) Then
				fileStream.Dispose()
			End If
			If (streamReader IsNot Nothing) Then
				streamReader.Dispose()
			End If
		End Try
	End Function

#End Region
End Class

''' <summary>
''' Binds this class to the schema type Code.Staat; apart from that type and its own serializer, the
''' members match the classes above.
''' </summary>
<Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Staat", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class CodeStaat
	Inherits Code

	''' <summary>
	''' Filled once by SerializerXml below and read on each later serialize or parse call for
	''' CodeStaat.
	''' </summary>
	Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

	Public Sub New()
	End Sub

	Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				_serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeStaat))
			End If
			Return _serializerXml
		End Get
	End Property

	#Region "Serialize/Deserialize"
	''' <summary>
	''' Serializes current CodeStaat object into an XML document
	''' </summary>
	''' <returns>string XML value</returns>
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
			' Serializing Me here means the XML reflects the object's current state when Serialize
			' is called, not when it was loaded.
			SerializerXml.Serialize(xmlWriter, Me)
			memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
			streamReader = New System.IO.StreamReader(memoryStream)
			Return streamReader.ReadToEnd()
		Finally
			If (streamReader IsNot Nothing) Then
				streamReader.Dispose()
			End If
			If (memoryStream IsNot Nothing) Then
				memoryStream.Dispose()
			End If
		End Try
	End Function

	''' <summary>
	''' Catches every exception type, so callers see all failures as False plus the exception and
	''' never a thrown error from parsing.
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeStaat, ByRef exception As System.Exception) As Boolean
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

	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeStaat) As Boolean
		Dim ex As Exception = Nothing
		Return Deserialize(input, obj, ex)
	End Function

	''' <summary>
	''' Input must be a complete XML document as a string; for example the text returned by
	''' Serialize on a CodeStaat parses back into an equivalent CodeStaat.
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String) As CodeStaat
		Dim stringReader As System.IO.StringReader = Nothing
		Try
			stringReader = New System.IO.StringReader(input)
			Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeStaat)
		Finally
			If (stringReader IsNot Nothing) Then
				stringReader.Dispose()
			End If
		End Try
	End Function

	''' <summary>
	''' No string round trip: the serializer reads the stream directly, using its own encoding
	''' detection.
	''' </summary>
	Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeStaat
		Return CType(SerializerXml.Deserialize(s), CodeStaat)
	End Function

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
	''' Output is written as UTF-8 text through FileInfo.CreateText, overwriting any previous file
	''' at that path.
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
			If (streamWriter IsNot Nothing) Then
				streamWriter.Dispose()
			End If
		End Try
	End Sub

	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeStaat, ByRef exception As System.Exception) As Boolean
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

	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeStaat) As Boolean
		Dim ex As Exception = Nothing
		Return LoadFromFile(fileName, obj, ex)
	End Function

	''' <summary>
	''' Pairs with SaveToFile: a file written there loads back here, since the extra trailing
	''' newline is ignored by the parser.
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String) As CodeStaat
		Dim fileStream As System.IO.FileStream = Nothing
		Dim streamReader As System.IO.StreamReader = Nothing
		Try
			fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
			streamReader = New System.IO.StreamReader(fileStream)
			Dim xmlString As String = streamReader.ReadToEnd()
			streamReader.Close()
			fileStream.Close()
			' Parsing happens after both readers are closed, so any exception from here on leaves
			' no file handle open.
			Return Deserialize(xmlString)
		Finally
			If (fileStream IsNot Nothing) Then
				fileStream.Dispose()
			End If
			If (streamReader IsNot Nothing) Then
				streamReader.Dispose()
			End If
		End Try
	End Function

#End Region
End Class

''' <summary>
''' Binds this class to the schema type Code.Ruecksendung.einer.Nachricht; dots in the schema name
''' are dropped from the VB class name.
''' </summary>
<Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Ruecksendung.einer.Nachricht", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class CodeRuecksendungeinerNachricht
	Inherits Code

	''' <summary>
	''' Serializer cache for CodeRuecksendungeinerNachricht, built on first access through
	''' SerializerXml.
	''' </summary>
	Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

	Public Sub New()
	End Sub

	Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				_serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeRuecksendungeinerNachricht))
			End If
			Return _serializerXml
		End Get
	End Property

	#Region "Serialize/Deserialize"
	''' <summary>
	''' Serializes current CodeRuecksendungeinerNachricht object into an XML document
	''' </summary>
	''' <returns>string XML value</returns>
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
			' Writes through the indenting writer into memory; nothing reaches the caller until
			' the stream is rewound and read below.
			SerializerXml.Serialize(xmlWriter, Me)
			memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
			streamReader = New System.IO.StreamReader(memoryStream)
			Return streamReader.ReadToEnd()
		Finally
			If (streamReader IsNot Nothing) Then
				streamReader.Dispose()
			End If
			If (memoryStream IsNot Nothing) Then
				memoryStream.Dispose()
			End If
		End Try
	End Function

	''' <summary>
	''' Wraps Deserialize(String) so invalid input yields False with the exception instead of a
	''' thrown error.
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeRuecksendungeinerNachricht, ByRef exception As System.Exception) As Boolean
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

	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeRuecksendungeinerNachricht) As Boolean
		Dim ex As Exception = Nothing
		Return Deserialize(input, obj, ex)
	End Function

	''' <summary>
	''' Disposes the StringReader in Finally whether parsing succeeds or throws.
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String) As CodeRuecksendungeinerNachricht
		Dim stringReader As System.IO.StringReader = Nothing
		Try
			stringReader = New System.IO.StringReader(input)
			Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeRuecksendungeinerNachricht)
		Finally
			If (stringReader IsNot Nothing) Then
				stringReader.Dispose()
			End If
		End Try
	End Function

	Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeRuecksendungeinerNachricht
		Return CType(SerializerXml.Deserialize(s), CodeRuecksendungeinerNachricht)
	End Function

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
	''' Builds the full XML string in memory before opening the file, so a failed serialization
	''' never truncates the target file.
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
			If (streamWriter IsNot Nothing) Then
				streamWriter.Dispose()
			End If
		End Try
	End Sub

	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeRuecksendungeinerNachricht, ByRef exception As System.Exception) As Boolean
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

	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeRuecksendungeinerNachricht) As Boolean
		Dim ex As Exception = Nothing
		Return LoadFromFile(fileName, obj, ex)
	End Function

	''' <summary>
	''' Reads the entire file as text and hands it to Deserialize(String), which does the actual
	''' parsing and type check.
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String) As CodeRuecksendungeinerNachricht
		Dim fileStream As System.IO.FileStream = Nothing
		Dim streamReader As System.IO.StreamReader = Nothing
		Try
			fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
			streamReader = New System.IO.StreamReader(fileStream)
			Dim xmlString As String = streamReader.ReadToEnd()
			streamReader.Close()
			fileStream.Close()
			' Exceptions from parsing propagate to the caller; only the Boolean overloads above
			' turn them into a False result.
			Return Deserialize(xmlString)
		Finally
			If (fileStream IsNot Nothing) Then
				fileStream.Dispose()
			End If
			If (streamReader IsNot Nothing) Then
				streamReader.Dispose()
			End If
		End Try
	End Function

#End Region
End Class
