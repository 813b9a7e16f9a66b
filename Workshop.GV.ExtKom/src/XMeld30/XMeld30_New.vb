' Five XML code types share one pattern. Each inherits Code and names its own XML type in a shared
' namespace. Each adds helpers that convert an instance to and from a string, a stream or a file.
' Saving runs Serialize and writes the string to disk. Loading reads the whole file into a string
' and passes it through Deserialize(string). Both directions use one XmlSerializer per class,
' created on first use and kept in a shared field. The overloads that take ByRef outputs catch any
' exception and return False instead of throwing; the plain overloads let exceptions escape.
Option Strict On
Option Explicit On

Imports System.Xml.Serialization

Namespace XMeld30

	''' <summary>
	''' Familienstand
	''' </summary>
	<System.Serializable(),
	 System.ComponentModel.DesignerCategoryAttribute("code"),
	 System.Diagnostics.DebuggerStepThroughAttribute(),
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
	 System.Xml.Serialization.XmlTypeAttribute("Code.Familienstand", Namespace := "http://www.osci.de/xmeld30")>
	Public Class CodeFamilienstand
		Inherits Code

#Region " Serialize/Deserialize "

		''' <summary>
		''' Serializes current Object
		''' </summary>
		Public Overloads Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
			' Both objects are declared outside the Try so the Finally can dispose whichever ones
			' exist. If the MemoryStream constructor throws, both are still Nothing and the
			' Finally does nothing.
			Dim sr As System.IO.StreamReader = Nothing
			Dim ms As System.IO.MemoryStream = Nothing
			Try

				ms = New System.IO.MemoryStream()
				Dim xws As New System.Xml.XmlWriterSettings()
				' The chosen encoding decides the bytes written into ms. The reader created below
				' decodes with the same encoding so the returned string matches what was written.
				xws.Encoding = encoding
				Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xws)

				' Serializer is this class's cached XmlSerializer. Writing Me uses the XmlType
				' mapping on this class together with whatever serializable members Code supplies.
				Serializer.Serialize(xw, Me)
				' Writing leaves the position at the end of the data, for example at 120 after 120
				' bytes. Rewinding to 0 lets ReadToEnd return all 120 bytes instead of an empty
				' string.
				ms.Seek(0, System.IO.SeekOrigin.Begin)
				sr = New System.IO.StreamReader(ms, encoding)

				Return sr.ReadToEnd()

			Finally
				' Disposing the reader also closes ms, so the later ms.Dispose is a repeated call,
				' which streams accept. When the reader was never created, ms is disposed on its
				' own.
				If (Not (sr) Is Nothing) Then
					sr.Dispose()
				End If
				If (Not (ms) Is Nothing) Then
					ms.Dispose()
				End If
			End Try
		End Function

		''' <summary>
		''' Serialize(encoding) is Overridable, so a subclass override of it also changes what this
		''' UTF-8 shortcut returns.
		''' </summary>
		Public Overloads Overridable Function Serialize() As String
			Return Serialize(System.Text.Encoding.UTF8)
		End Function

		''' <summary>
		''' Deserializes workflow markup into an Object
		''' </summary>
		''' <param name="input">string workflow markup to deserialize</param>
		''' <param name="obj">Output Object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>true if this Object was successfully deserialized</returns>
		Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeFamilienstand, ByRef exception As System.Exception) As Boolean
			' Both outputs are reset before the attempt. On failure obj is Nothing and exception
			' is set; on success exception is Nothing.
			exception = Nothing
			obj = Nothing
			Try
				obj = CodeFamilienstand.Deserialize(input)
				Return True
			Catch ex As System.Exception
				exception = ex
				Return False
			End Try
		End Function

		''' <summary>
		''' The exception is dropped, so the caller learns only whether parsing succeeded.
		''' </summary>
		Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeFamilienstand) As Boolean
			Dim exception As System.Exception = Nothing
			Return CodeFamilienstand.Deserialize(input, obj, exception)
		End Function

		''' <summary>
		''' Unlike the Boolean overloads, this one throws on any failure. If input is Nothing, the
		''' StringReader constructor throws, sr stays Nothing and the Finally skips disposal.
		''' </summary>
		Public Overloads Shared Function Deserialize(ByVal input As String) As CodeFamilienstand
			Dim sr As System.IO.StringReader = Nothing
			Try

				sr = New System.IO.StringReader(input)
				' A document whose root does not match this type's mapping already fails inside
				' Deserialize. On success the cast therefore only gives the result its static
				' type.
				Return DirectCast(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), CodeFamilienstand)

			Finally
				If (Not (sr) Is Nothing) Then
					sr.Dispose()
				End If
			End Try
		End Function

		''' <summary>
		''' Reading starts at the stream's current position. The caller keeps ownership, because the
		''' stream is not closed or disposed here.
		''' </summary>
		Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeFamilienstand
			Return DirectCast(Serializer.Deserialize(s), CodeFamilienstand)
		End Function

#End Region ' Serialize/Deserialize

#Region " LoadFromFile/SaveToFile "

		''' <summary>
		''' Saves current Object to a file
		''' </summary>
		''' <param name="fileName">full path of outupt file</param>
		''' <param name="exception">output Exception value if failed</param>
		''' <returns>true if can save</returns>
		Public Overloads Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
			' The exception output is cleared first, so a True result always comes with Nothing in
			' exception.
			exception = Nothing
			Try
				' This calls the Overridable two-argument SaveToFile, so a subclass override also
				' takes effect in this Boolean variant.
				SaveToFile(fileName, encoding)
				Return True
			Catch ex As System.Exception
				exception = ex
				Return False
			End Try
		End Function

		Public Overloads Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
			Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
		End Function

		Public Overloads Overridable Sub SaveToFile(ByVal fileName As String)
			SaveToFile(fileName, System.Text.Encoding.UTF8)
		End Sub

		''' <summary>
		''' All saving overloads end here: UTF-8 shortcuts pass UTF8, and the Boolean variants wrap
		''' this call in a catch.
		''' </summary>
		Public Overloads Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
			Dim sw As System.IO.StreamWriter = Nothing
			Try
				' The XML is built before the file is opened. If serialization fails, an existing
				' file is left untouched.
				Dim xml As String = Serialize(encoding)

				' Passing False for append truncates an existing file, or creates it if it is
				' missing, before writing.
				sw = New System.IO.StreamWriter(fileName, False, encoding)
				' WriteLine adds a line terminator after the XML, so the file is one byte sequence
				' longer than the serialized string. Close flushes the text to disk.
				sw.WriteLine(xml)
				sw.Close()

			Finally
				' On the normal path sw is already closed and Dispose is a harmless repeat. The
				' call matters when WriteLine throws before Close runs.
				If (Not (sw) Is Nothing) Then
					sw.Dispose()
				End If
			End Try
		End Sub

		''' <summary>
		''' Load Object from file
		''' </summary>
		''' <param name="fileName">file to be loaded</param>
		''' <param name="obj">output Object</param>
		''' <param name="exception">output Exception value if failed</param>
		''' <returns>true if can load file</returns>
		Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeFamilienstand, ByRef exception As System.Exception) As Boolean
			' obj is set to Nothing before the attempt so a failed load never leaves an older
			' value in the caller's variable.
			exception = Nothing
			obj = Nothing
			Try
				obj = CodeFamilienstand.LoadFromFile(fileName, encoding)
				Return True
			Catch ex As System.Exception
				exception = ex
				Return False
			End Try
		End Function

		Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeFamilienstand, ByRef exception As System.Exception) As Boolean
			Return CodeFamilienstand.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
		End Function

		''' <summary>
		''' This is a UTF-8 load that discards the exception; the caller gets only True or False
		''' plus obj.
		''' </summary>
		Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeFamilienstand) As Boolean
			Dim exception As System.Exception = Nothing
			Return CodeFamilienstand.LoadFromFile(fileName, obj, exception)
		End Function

		Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeFamilienstand
			Return CodeFamilienstand.LoadFromFile(fileName, System.Text.Encoding.UTF8)
		End Function

		''' <summary>
		''' All loading overloads end here. The file is fully read and closed before any XML parsing
		''' starts.
		''' </summary>
		Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeFamilienstand
			Dim fs As System.IO.FileStream = Nothing
			Dim sr As System.IO.StreamReader = Nothing
			Try
				' FileMode.Open requires the file to exist and throws FileNotFoundException
				' otherwise. Read access allows other readers.
				fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
				' This StreamReader constructor detects byte order marks, so a file that starts
				' with a BOM is decoded by that mark rather than by the given encoding.
				sr = New System.IO.StreamReader(fs, encoding)
				Dim xml As String = sr.ReadToEnd()
				sr.Close()
				fs.Close()

				' Parsing goes through Deserialize(string), so XML errors propagate to the caller
				' as exceptions from this method.
				Return CodeFamilienstand.Deserialize(xml)
			Finally
				' Both streams are already closed on the normal path. These calls release the file
				' handle when opening the reader or reading throws.
				If (Not (fs) Is Nothing) Then
					fs.Dispose()
				End If
				If (Not (sr) Is Nothing) Then
					sr.Dispose()
				End If
			End Try
		End Function

		''' <summary>
		''' Serializer
		''' </summary>
		Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
			Get
				' The serializer is built on first access and stored. Every later serialize or
				' deserialize call in this class reuses it instead of building the type mapping
				' again.
				If (sSerializer Is Nothing) Then
					sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeFamilienstand))
				End If
				Return sSerializer
			End Get
		End Property

		''' <summary>
		''' This field holds the serializer for CodeFamilienstand only; each class in the namespace
		''' keeps its own field of the same name.
		''' </summary>
		Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
#End Region ' LoadFromFile/SaveToFile

	End Class

	''' <summary>
	''' Ehegatte oder Lebenspartner
	''' </summary>
	<System.Serializable(),
	 System.ComponentModel.DesignerCategoryAttribute("code"),
	 System.Diagnostics.DebuggerStepThroughAttribute(),
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
	 System.Xml.Serialization.XmlTypeAttribute("Code.Ehegatte.oder.Lebenspartner", Namespace := "http://www.osci.de/xmeld30")>
	Public Class CodeEhegatteoderLebenspartner
		Inherits Code

#Region " Serialize/Deserialize "

		''' <summary>
		''' Serializes current Object
		''' </summary>
		Public Overloads Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
			' The same write-then-rewind sequence as in every class here: ms collects the XML
			' bytes, and sr turns them back into a string.
			Dim sr As System.IO.StreamReader = Nothing
			Dim ms As System.IO.MemoryStream = Nothing
			Try

				ms = New System.IO.MemoryStream()
				Dim xws As New System.Xml.XmlWriterSettings()
				xws.Encoding = encoding
				Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xws)

				Serializer.Serialize(xw, Me)
				' Without rewinding, ReadToEnd would start at the end of the written bytes and
				' return an empty string.
				ms.Seek(0, System.IO.SeekOrigin.Begin)
				sr = New System.IO.StreamReader(ms, encoding)

				Return sr.ReadToEnd()

			Finally
				If (Not (sr) Is Nothing) Then
					sr.Dispose()
				End If
				If (Not (ms) Is Nothing) Then
					ms.Dispose()
				End If
			End Try
		End Function

		''' <summary>
		''' Calls the Overridable encoding overload with UTF8, so subclass overrides of that
		''' overload apply here too.
		''' </summary>
		Public Overloads Overridable Function Serialize() As String
			Return Serialize(System.Text.Encoding.UTF8)
		End Function

		''' <summary>
		''' Deserializes workflow markup into an Object
		''' </summary>
		''' <param name="input">string workflow markup to deserialize</param>
		''' <param name="obj">Output Object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>true if this Object was successfully deserialized</returns>
		Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeEhegatteoderLebenspartner, ByRef exception As System.Exception) As Boolean
			' The outputs start as Nothing, so callers can test obj after a False result without
			' seeing stale data.
			exception = Nothing
			obj = Nothing
			Try
				obj = CodeEhegatteoderLebenspartner.Deserialize(input)
				Return True
			Catch ex As System.Exception
				exception = ex
				Return False
			End Try
		End Function

		''' <summary>
		''' Convenience form that hides the caught exception.
		''' </summary>
		Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeEhegatteoderLebenspartner) As Boolean
			Dim exception As System.Exception = Nothing
			Return CodeEhegatteoderLebenspartner.Deserialize(input, obj, exception)
		End Function

		Public Overloads Shared Function Deserialize(ByVal input As String) As CodeEhegatteoderLebenspartner
			Dim sr As System.IO.StringReader = Nothing
			Try

				sr = New System.IO.StringReader(input)
				' An input that is empty or not well-formed makes Deserialize throw. Because this
				' overload does not catch, the exception reaches the caller.
				Return DirectCast(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), CodeEhegatteoderLebenspartner)

			Finally
				If (Not (sr) Is Nothing) Then
					sr.Dispose()
				End If
			End Try
		End Function

		Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeEhegatteoderLebenspartner
			' The stream is read from its current position and left open for the caller to manage.
			Return DirectCast(Serializer.Deserialize(s), CodeEhegatteoderLebenspartner)
		End Function

#End Region ' Serialize/Deserialize

#Region " LoadFromFile/SaveToFile "

		''' <summary>
		''' Saves current Object to a file
		''' </summary>
		''' <param name="fileName">full path of outupt file</param>
		''' <param name="exception">output Exception value if failed</param>
		''' <returns>true if can save</returns>
		Public Overloads Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
			' The exception output is cleared first; any failure in serializing or writing is
			' stored there and turned into False.
			exception = Nothing
			Try
				SaveToFile(fileName, encoding)
				Return True
			Catch ex As System.Exception
				exception = ex
				Return False
			End Try
		End Function

		Public Overloads Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
			Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
		End Function

		Public Overloads Overridable Sub SaveToFile(ByVal fileName As String)
			SaveToFile(fileName, System.Text.Encoding.UTF8)
		End Sub

		Public Overloads Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
			Dim sw As System.IO.StreamWriter = Nothing
			Try
				' Serializing before the StreamWriter is created keeps a failed conversion from
				' truncating the target file.
				Dim xml As String = Serialize(encoding)

				' Opens with append False, so the file is replaced rather than extended.
				sw = New System.IO.StreamWriter(fileName, False, encoding)
				sw.WriteLine(xml)
				sw.Close()

			Finally
				If (Not (sw) Is Nothing) Then
					sw.Dispose()
				End If
			End Try
		End Sub

		''' <summary>
		''' Load Object from file
		''' </summary>
		''' <param name="fileName">file to be loaded</param>
		''' <param name="obj">output Object</param>
		''' <param name="exception">output Exception value if failed</param>
		''' <returns>true if can load file</returns>
		Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeEhegatteoderLebenspartner, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try
				' Delegates to the throwing two-argument LoadFromFile and converts any exception
				' into a False result.
				obj = CodeEhegatteoderLebenspartner.LoadFromFile(fileName, encoding)
				Return True
			Catch ex As System.Exception
				exception = ex
				Return False
			End Try
		End Function

		Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeEhegatteoderLebenspartner, ByRef exception As System.Exception) As Boolean
			Return CodeEhegatteoderLebenspartner.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
		End Function

		Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeEhegatteoderLebenspartner) As Boolean
			Dim exception As System.Exception = Nothing
			Return CodeEhegatteoderLebenspartner.LoadFromFile(fileName, obj, exception)
		End Function

		''' <summary>
		''' UTF-8 shortcut that throws on a missing file or bad XML.
		''' </summary>
		Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeEhegatteoderLebenspartner
			Return CodeEhegatteoderLebenspartner.LoadFromFile(fileName, System.Text.Encoding.UTF8)
		End Function

		Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeEhegatteoderLebenspartner
			Dim fs As System.IO.FileStream = Nothing
			Dim sr As System.IO.StreamReader = Nothing
			Try
				' Open mode: a missing file raises an exception before any reader exists, and the
				' Finally then disposes nothing.
				fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
				sr = New System.IO.StreamReader(fs, encoding)
				Dim xml As String = sr.ReadToEnd()
				sr.Close()
				fs.Close()

				' The whole file text goes to Deserialize(string), which applies this class's
				' serializer.
				Return CodeEhegatteoderLebenspartner.Deserialize(xml)
			Finally
				If (Not (fs) Is Nothing) Then
					fs.Dispose()
				End If
				If (Not (sr) Is Nothing) Then
					sr.Dispose()
				End If
			End Try
		End Function

		''' <summary>
		''' Serializer
		''' </summary>
		Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
			Get
				' Lazy creation keyed on Nothing; once set, sSerializer is never replaced in the
				' shown code.
				If (sSerializer Is Nothing) Then
					sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeEhegatteoderLebenspartner))
				End If
				Return sSerializer
			End Get
		End Property

		''' <summary>
		''' Shared across all instances and calls of CodeEhegatteoderLebenspartner, and separate
		''' from the fields of the other four classes.
		''' </summary>
		Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
#End Region ' LoadFromFile/SaveToFile

	End Class

	''' <summary>
	''' Anforderungselement
	''' </summary>
	<System.Serializable(),
	 System.ComponentModel.DesignerCategoryAttribute("code"),
	 System.Diagnostics.DebuggerStepThroughAttribute(),
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
	 System.Xml.Serialization.XmlTypeAttribute("Code.Datenabruf.Personensuche.Anforderungselement", Namespace := "http://www.osci.de/xmeld30")>
	Public Class CodeDatenabrufPersonensucheAnforderungselement
		Inherits Code

#Region " Serialize/Deserialize "

		''' <summary>
		''' Serializes current Object
		''' </summary>
		Public Overloads Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
			' Declared as Nothing outside the Try so the Finally checks which objects were
			' actually created.
			Dim sr As System.IO.StreamReader = Nothing
			Dim ms As System.IO.MemoryStream = Nothing
			Try

				ms = New System.IO.MemoryStream()
				Dim xws As New System.Xml.XmlWriterSettings()
				xws.Encoding = encoding
				Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xws)

				' This writes the XML through the writer created with the caller's encoding, using
				' this class's XmlType mapping.
				Serializer.Serialize(xw, Me)
				ms.Seek(0, System.IO.SeekOrigin.Begin)
				sr = New System.IO.StreamReader(ms, encoding)

				' The full document text is returned. Any failure above escapes, after the Finally
				' has released the reader and the stream.
				Return sr.ReadToEnd()

			Finally
				If (Not (sr) Is Nothing) Then
					sr.Dispose()
				End If
				If (Not (ms) Is Nothing) Then
					ms.Dispose()
				End If
			End Try
		End Function

		''' <summary>
		''' Default overload; the result is the same as calling Serialize with Encoding.UTF8.
		''' </summary>
		Public Overloads Overridable Function Serialize() As String
			Return Serialize(System.Text.Encoding.UTF8)
		End Function

		''' <summary>
		''' Deserializes workflow markup into an Object
		''' </summary>
		''' <param name="input">string workflow markup to deserialize</param>
		''' <param name="obj">Output Object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>true if this Object was successfully deserialized</returns>
		Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeDatenabrufPersonensucheAnforderungselement, ByRef exception As System.Exception) As Boolean
			' Resets both ByRef outputs so the returned Boolean and the outputs always agree.
			exception = Nothing
			obj = Nothing
			Try
				obj = CodeDatenabrufPersonensucheAnforderungselement.Deserialize(input)
				Return True
			Catch ex As System.Exception
				exception = ex
				Return False
			End Try
		End Function

		Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeDatenabrufPersonensucheAnforderungselement) As Boolean
			Dim exception As System.Exception = Nothing
			Return CodeDatenabrufPersonensucheAnforderungselement.Deserialize(input, obj, exception)
		End Function

		Public Overloads Shared Function Deserialize(ByVal input As String) As CodeDatenabrufPersonensucheAnforderungselement
			Dim sr As System.IO.StringReader = Nothing
			Try

				sr = New System.IO.StringReader(input)
				' The cast target matches the type the serializer was created for, so a successful
				' Deserialize always yields this class.
				Return DirectCast(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), CodeDatenabrufPersonensucheAnforderungselement)

			Finally
				If (Not (sr) Is Nothing) Then
					sr.Dispose()
				End If
			End Try
		End Function

		Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeDatenabrufPersonensucheAnforderungselement
			' No reader or disposal is involved; the stream's lifetime stays with the caller.
			Return DirectCast(Serializer.Deserialize(s), CodeDatenabrufPersonensucheAnforderungselement)
		End Function

#End Region ' Serialize/Deserialize

#Region " LoadFromFile/SaveToFile "

		''' <summary>
		''' Saves current Object to a file
		''' </summary>
		''' <param name="fileName">full path of outupt file</param>
		''' <param name="exception">output Exception value if failed</param>
		''' <returns>true if can save</returns>
		Public Overloads Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
			' Outputs the caught exception and returns False, so callers that prefer not to throw
			' can check the result.
			exception = Nothing
			Try
				SaveToFile(fileName, encoding)
				Return True
			Catch ex As System.Exception
				exception = ex
				Return False
			End Try
		End Function

		Public Overloads Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
			Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
		End Function

		Public Overloads Overridable Sub SaveToFile(ByVal fileName As String)
			SaveToFile(fileName, System.Text.Encoding.UTF8)
		End Sub

		Public Overloads Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
			Dim sw As System.IO.StreamWriter = Nothing
			Try
				' Uses the same encoding for the XML text and for the StreamWriter below, so the
				' bytes on disk follow that encoding.
				Dim xml As String = Serialize(encoding)

				sw = New System.IO.StreamWriter(fileName, False, encoding)
				' The file receives the XML followed by a line terminator.
				sw.WriteLine(xml)
				sw.Close()

			Finally
				If (Not (sw) Is Nothing) Then
					sw.Dispose()
				End If
			End Try
		End Sub

		''' <summary>
		''' Load Object from file
		''' </summary>
		''' <param name="fileName">file to be loaded</param>
		''' <param name="obj">output Object</param>
		''' <param name="exception">output Exception value if failed</param>
		''' <returns>true if can load file</returns>
		Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeDatenabrufPersonensucheAnforderungselement, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try
				' Any missing file, read error or parse error from the throwing overload ends up
				' in exception.
				obj = CodeDatenabrufPersonensucheAnforderungselement.LoadFromFile(fileName, encoding)
				Return True
			Catch ex As System.Exception
				exception = ex
				Return False
			End Try
		End Function

		Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeDatenabrufPersonensucheAnforderungselement, ByRef exception As System.Exception) As Boolean
			Return CodeDatenabrufPersonensucheAnforderungselement.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
		End Function

		Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeDatenabrufPersonensucheAnforderungselement) As Boolean
			Dim exception As System.Exception = Nothing
			Return CodeDatenabrufPersonensucheAnforderungselement.LoadFromFile(fileName, obj, exception)
		End Function

		Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeDatenabrufPersonensucheAnforderungselement
			Return CodeDatenabrufPersonensucheAnforderungselement.LoadFromFile(fileName, System.Text.Encoding.UTF8)
		End Function

		Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeDatenabrufPersonensucheAnforderungselement
			Dim fs As System.IO.FileStream = Nothing
			Dim sr As System.IO.StreamReader = Nothing
			Try
				' The file is opened read-only in Open mode, so it must already exist.
				fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
				sr = New System.IO.StreamReader(fs, encoding)
				' The entire file is loaded into memory before parsing, so file size bounds memory
				' use.
				Dim xml As String = sr.ReadToEnd()
				sr.Close()
				fs.Close()

				' Streams are closed before parsing starts, so the file handle is free while the
				' XML is processed.
				Return CodeDatenabrufPersonensucheAnforderungselement.Deserialize(xml)
			Finally
				If (Not (fs) Is Nothing) Then
					fs.Dispose()
				End If
				If (Not (sr) Is Nothing) Then
					sr.Dispose()
				End If
			End Try
		End Function

		''' <summary>
		''' Serializer
		''' </summary>
		Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
			Get
				' Checked on every access; only the first call pays the cost of building the
				' serializer for this type.
				If (sSerializer Is Nothing) Then
					sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeDatenabrufPersonensucheAnforderungselement))
				End If
				Return sSerializer
			End Get
		End Property

		''' <summary>
		''' Backing store for Serializer, one per class, used by both serializing and deserializing.
		''' </summary>
		Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
#End Region ' LoadFromFile/SaveToFile

	End Class

	''' <summary>
	''' Grund
	''' </summary>
	<System.Serializable(),
	 System.ComponentModel.DesignerCategoryAttribute("code"),
	 System.Diagnostics.DebuggerStepThroughAttribute(),
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
	 System.Xml.Serialization.XmlTypeAttribute("Code.Datenabruf.Nichterstellung.Grund", Namespace := "http://www.osci.de/xmeld30")>
	Public Class CodeDatenabrufNichterstellungGrund
		Inherits Code

#Region " Serialize/Deserialize "

		''' <summary>
		''' Serializes current Object
		''' </summary>
		Public Overloads Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
			Dim sr As System.IO.StreamReader = Nothing
			Dim ms As System.IO.MemoryStream = Nothing
			Try

				' The memory stream grows as the serializer writes and is read back from position
				' 0 afterwards.
				ms = New System.IO.MemoryStream()
				Dim xws As New System.Xml.XmlWriterSettings()
				xws.Encoding = encoding
				Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xws)

				' This class's mapping uses the XmlType name on the class and the namespace set in
				' its attribute.
				Serializer.Serialize(xw, Me)
				' Rewinding is required because ReadToEnd reads from the current position onward.
				ms.Seek(0, System.IO.SeekOrigin.Begin)
				sr = New System.IO.StreamReader(ms, encoding)

				Return sr.ReadToEnd()

			Finally
				If (Not (sr) Is Nothing) Then
					sr.Dispose()
				End If
				If (Not (ms) Is Nothing) Then
					ms.Dispose()
				End If
			End Try
		End Function

		Public Overloads Overridable Function Serialize() As String
			Return Serialize(System.Text.Encoding.UTF8)
		End Function

		''' <summary>
		''' Deserializes workflow markup into an Object
		''' </summary>
		''' <param name="input">string workflow markup to deserialize</param>
		''' <param name="obj">Output Object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>true if this Object was successfully deserialized</returns>
		Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeDatenabrufNichterstellungGrund, ByRef exception As System.Exception) As Boolean
			' Starts from Nothing for both outputs; only a completed parse assigns obj.
			exception = Nothing
			obj = Nothing
			Try
				obj = CodeDatenabrufNichterstellungGrund.Deserialize(input)
				Return True
			Catch ex As System.Exception
				exception = ex
				Return False
			End Try
		End Function

		Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeDatenabrufNichterstellungGrund) As Boolean
			Dim exception As System.Exception = Nothing
			Return CodeDatenabrufNichterstellungGrund.Deserialize(input, obj, exception)
		End Function

		Public Overloads Shared Function Deserialize(ByVal input As String) As CodeDatenabrufNichterstellungGrund
			Dim sr As System.IO.StringReader = Nothing
			Try

				sr = New System.IO.StringReader(input)
				' Deserialization failures propagate from here as exceptions; the StringReader is
				' still released by the Finally.
				Return DirectCast(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), CodeDatenabrufNichterstellungGrund)

			Finally
				If (Not (sr) Is Nothing) Then
					sr.Dispose()
				End If
			End Try
		End Function

		Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeDatenabrufNichterstellungGrund
			' Parses directly from the caller's stream without buffering it into a string first.
			Return DirectCast(Serializer.Deserialize(s), CodeDatenabrufNichterstellungGrund)
		End Function

#End Region ' Serialize/Deserialize

#Region " LoadFromFile/SaveToFile "

		''' <summary>
		''' Saves current Object to a file
		''' </summary>
		''' <param name="fileName">full path of outupt file</param>
		''' <param name="exception">output Exception value if failed</param>
		''' <returns>true if can save</returns>
		Public Overloads Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
			' Clears the exception output before attempting the save.
			exception = Nothing
			Try
				SaveToFile(fileName, encoding)
				Return True
			Catch ex As System.Exception
				exception = ex
				Return False
			End Try
		End Function

		Public Overloads Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
			Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
		End Function

		Public Overloads Overridable Sub SaveToFile(ByVal fileName As String)
			SaveToFile(fileName, System.Text.Encoding.UTF8)
		End Sub

		Public Overloads Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
			Dim sw As System.IO.StreamWriter = Nothing
			Try
				' If Serialize throws, no StreamWriter exists and the target file is never opened.
				Dim xml As String = Serialize(encoding)

				sw = New System.IO.StreamWriter(fileName, False, encoding)
				' Writes the serialized XML plus a newline, then closes to flush.
				sw.WriteLine(xml)
				sw.Close()

			Finally
				If (Not (sw) Is Nothing) Then
					sw.Dispose()
				End If
			End Try
		End Sub

		''' <summary>
		''' Load Object from file
		''' </summary>
		''' <param name="fileName">file to be loaded</param>
		''' <param name="obj">output Object</param>
		''' <param name="exception">output Exception value if failed</param>
		''' <returns>true if can load file</returns>
		Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeDatenabrufNichterstellungGrund, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try
				' A failed load leaves obj as Nothing, set just above, and the exception in the
				' output.
				obj = CodeDatenabrufNichterstellungGrund.LoadFromFile(fileName, encoding)
				Return True
			Catch ex As System.Exception
				exception = ex
				Return False
			End Try
		End Function

		Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeDatenabrufNichterstellungGrund, ByRef exception As System.Exception) As Boolean
			Return CodeDatenabrufNichterstellungGrund.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
		End Function

		Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeDatenabrufNichterstellungGrund) As Boolean
			Dim exception As System.Exception = Nothing
			Return CodeDatenabrufNichterstellungGrund.LoadFromFile(fileName, obj, exception)
		End Function

		Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeDatenabrufNichterstellungGrund
			Return CodeDatenabrufNichterstellungGrund.LoadFromFile(fileName, System.Text.Encoding.UTF8)
		End Function

		Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeDatenabrufNichterstellungGrund
			Dim fs As System.IO.FileStream = Nothing
			Dim sr As System.IO.StreamReader = Nothing
			Try
				' FileNotFoundException or access errors surface here, before any reading happens.
				fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
				sr = New System.IO.StreamReader(fs, encoding)
				Dim xml As String = sr.ReadToEnd()
				sr.Close()
				fs.Close()

				' Parsing is handed to the string Deserialize, which throws on malformed content.
				Return CodeDatenabrufNichterstellungGrund.Deserialize(xml)
			Finally
				If (Not (fs) Is Nothing) Then
					fs.Dispose()
				End If
				If (Not (sr) Is Nothing) Then
					sr.Dispose()
				End If
			End Try
		End Function

		''' <summary>
		''' Serializer
		''' </summary>
		Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
			Get
				' The first access creates the serializer for CodeDatenabrufNichterstellungGrund;
				' later accesses return the stored one.
				If (sSerializer Is Nothing) Then
					sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeDatenabrufNichterstellungGrund))
				End If
				Return sSerializer
			End Get
		End Property

		Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
#End Region ' LoadFromFile/SaveToFile

	End Class

	''' <summary>
	''' Anforderungselement
	''' </summary>
	<System.Serializable(),
	 System.ComponentModel.DesignerCategoryAttribute("code"),
	 System.Diagnostics.DebuggerStepThroughAttribute(),
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
	 System.Xml.Serialization.XmlTypeAttribute("Code.Datenabruf.FreieSuche.Anforderungselement", Namespace := "http://www.osci.de/xmeld30")>
	Public Class CodeDatenabrufFreieSucheAnforderungselement
		Inherits Code

#Region " Serialize/Deserialize "

		''' <summary>
		''' Serializes current Object
		''' </summary>
		Public Overloads Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
			Dim sr As System.IO.StreamReader = Nothing
			Dim ms As System.IO.MemoryStream = Nothing
			Try

				' Collects the serialized bytes in memory before converting them to a string.
				ms = New System.IO.MemoryStream()
				Dim xws As New System.Xml.XmlWriterSettings()
				xws.Encoding = encoding
				Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xws)

				' The instance is written through the writer configured with the requested
				' encoding.
				Serializer.Serialize(xw, Me)
				ms.Seek(0, System.IO.SeekOrigin.Begin)
				sr = New System.IO.StreamReader(ms, encoding)

				' ReadToEnd gives back all bytes written, since the stream was rewound to 0 just
				' before.
				Return sr.ReadToEnd()

			Finally
				If (Not (sr) Is Nothing) Then
					sr.Dispose()
				End If
				If (Not (ms) Is Nothing) Then
					ms.Dispose()
				End If
			End Try
		End Function

		Public Overloads Overridable Function Serialize() As String
			Return Serialize(System.Text.Encoding.UTF8)
		End Function

		''' <summary>
		''' Deserializes workflow markup into an Object
		''' </summary>
		''' <param name="input">string workflow markup to deserialize</param>
		''' <param name="obj">Output Object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>true if this Object was successfully deserialized</returns>
		Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeDatenabrufFreieSucheAnforderungselement, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try
				' Any exception from the throwing overload is caught below and reported through
				' the outputs.
				obj = CodeDatenabrufFreieSucheAnforderungselement.Deserialize(input)
				Return True
			Catch ex As System.Exception
				exception = ex
				Return False
			End Try
		End Function

		Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeDatenabrufFreieSucheAnforderungselement) As Boolean
			Dim exception As System.Exception = Nothing
			Return CodeDatenabrufFreieSucheAnforderungselement.Deserialize(input, obj, exception)
		End Function

		Public Overloads Shared Function Deserialize(ByVal input As String) As CodeDatenabrufFreieSucheAnforderungselement
			Dim sr As System.IO.StringReader = Nothing
			Try

				sr = New System.IO.StringReader(input)
				' The reader wraps the input string, and the serializer builds a new
				' CodeDatenabrufFreieSucheAnforderungselement from it.
				Return DirectCast(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), CodeDatenabrufFreieSucheAnforderungselement)

			Finally
				If (Not (sr) Is Nothing) Then
					sr.Dispose()
				End If
			End Try
		End Function

		Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeDatenabrufFreieSucheAnforderungselement
			' The caller owns the stream; this method neither seeks nor closes it.
			Return DirectCast(Serializer.Deserialize(s), CodeDatenabrufFreieSucheAnforderungselement)
		End Function

#End Region ' Serialize/Deserialize

#Region " LoadFromFile/SaveToFile "

		''' <summary>
		''' Saves current Object to a file
		''' </summary>
		''' <param name="fileName">full path of outupt file</param>
		''' <param name="exception">output Exception value if failed</param>
		''' <returns>true if can save</returns>
		Public Overloads Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			Try
				' Goes through the Overridable overload so subclass behaviour is kept in this
				' non-throwing form.
				SaveToFile(fileName, encoding)
				Return True
			Catch ex As System.Exception
				exception = ex
				Return False
			End Try
		End Function

		Public Overloads Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
			Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
		End Function

		Public Overloads Overridable Sub SaveToFile(ByVal fileName As String)
			SaveToFile(fileName, System.Text.Encoding.UTF8)
		End Sub

		Public Overloads Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
			Dim sw As System.IO.StreamWriter = Nothing
			Try
				' Serializes first so a conversion error leaves any existing file as it was.
				Dim xml As String = Serialize(encoding)

				' Overwrites the file if it exists, because append is False.
				sw = New System.IO.StreamWriter(fileName, False, encoding)
				sw.WriteLine(xml)
				sw.Close()

			Finally
				If (Not (sw) Is Nothing) Then
					sw.Dispose()
				End If
			End Try
		End Sub

		''' <summary>
		''' Load Object from file
		''' </summary>
		''' <param name="fileName">file to be loaded</param>
		''' <param name="obj">output Object</param>
		''' <param name="exception">output Exception value if failed</param>
		''' <returns>true if can load file</returns>
		Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeDatenabrufFreieSucheAnforderungselement, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try
				' Converts failures of the throwing loader into a False result with the exception
				' stored.
				obj = CodeDatenabrufFreieSucheAnforderungselement.LoadFromFile(fileName, encoding)
				Return True
			Catch ex As System.Exception
				exception = ex
				Return False
			End Try
		End Function

		Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeDatenabrufFreieSucheAnforderungselement, ByRef exception As System.Exception) As Boolean
			Return CodeDatenabrufFreieSucheAnforderungselement.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
		End Function

		Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeDatenabrufFreieSucheAnforderungselement) As Boolean
			Dim exception As System.Exception = Nothing
			Return CodeDatenabrufFreieSucheAnforderungselement.LoadFromFile(fileName, obj, exception)
		End Function

		Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeDatenabrufFreieSucheAnforderungselement
			Return CodeDatenabrufFreieSucheAnforderungselement.LoadFromFile(fileName, System.Text.Encoding.UTF8)
		End Function

		Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeDatenabrufFreieSucheAnforderungselement
			Dim fs As System.IO.FileStream = Nothing
			Dim sr As System.IO.StreamReader = Nothing
			Try
				' Read-only Open mode: the file must exist, and nothing is written to it.
				fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
				sr = New System.IO.StreamReader(fs, encoding)
				Dim xml As String = sr.ReadToEnd()
				sr.Close()
				fs.Close()

				' Delegates parsing to Deserialize(string) after both streams are closed.
				Return CodeDatenabrufFreieSucheAnforderungselement.Deserialize(xml)
			Finally
				If (Not (fs) Is Nothing) Then
					fs.Dispose()
				End If
				If (Not (sr) Is Nothing) Then
					sr.Dispose()
				End If
			End Try
		End Function

		''' <summary>
		''' Serializer
		''' </summary>
		Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
			Get
				' Lazily creates this class's serializer once and stores it for reuse.
				If (sSerializer Is Nothing) Then
					sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeDatenabrufFreieSucheAnforderungselement))
				End If
				Return sSerializer
			End Get
		End Property

		''' <summary>
		''' One field per class; this one serves only CodeDatenabrufFreieSucheAnforderungselement.
		''' </summary>
		Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
#End Region ' LoadFromFile/SaveToFile

	End Class

End Namespace
