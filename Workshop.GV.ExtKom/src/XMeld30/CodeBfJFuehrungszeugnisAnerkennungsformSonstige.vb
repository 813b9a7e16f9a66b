Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.Xml


Namespace XMeld30

	''' <summary>
	''' Code-list value for other recognition forms. The XmlType attribute sets the XML type name
	''' and namespace, so it, not the class name, must match incoming documents.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
	 System.SerializableAttribute(),
	 System.Diagnostics.DebuggerStepThroughAttribute(),
	 System.ComponentModel.DesignerCategoryAttribute("code"),
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xmeld30", TypeName:="Code.BfJ.Fuehrungszeugnis.Anerkennungsform.Sonstige")>
	Public Class CodeBfJFuehrungszeugnisAnerkennungsformSonstige
		Inherits Code

		''' <summary>
		''' One serializer per code-list class, because each serializer is generated for a single
		''' type.
		''' </summary>
		Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

		Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
			Get
				' Lazily created on first use and cached, so the expensive construction is not
				' repeated on each call.
				If (sSerializer Is Nothing) Then
					sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeBfJFuehrungszeugnisAnerkennungsformSonstige))
				End If

				Return sSerializer
			End Get
		End Property

		Public Overridable Overloads Function Serialize(encoding As Encoding) As String
			Dim streamReader As StreamReader = Nothing
			Dim memoryStream As MemoryStream = Nothing
			Try
				memoryStream = New MemoryStream()
				Dim xmlWriterSettings As New XmlWriterSettings
				' The encoding is written into the XML declaration and used again for decoding
				' below, so the returned text always agrees with its declaration.
				xmlWriterSettings.Encoding = encoding
				Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)

				Serializer.Serialize(xmlWriter, Me)
				' The stream position is at the end after writing; rewinding is what lets
				' ReadToEnd see the document.
				memoryStream.Seek(0, SeekOrigin.Begin)
				streamReader = New StreamReader(memoryStream, encoding)
				' Using the function name as the result variable lets the Finally block dispose
				' both streams after the value is set.
				Serialize = streamReader.ReadToEnd

			Finally
				If (Not (streamReader) Is Nothing) Then
					streamReader.Dispose()
				End If
				If (Not (memoryStream) Is Nothing) Then
					memoryStream.Dispose()
				End If

			End Try
		End Function

		''' <summary>
		''' Serializes current CodeBfJFuehrungszeugnisAnerkennungsformSonstige object into an XML document using UTF-8.
		''' </summary>
		''' <returns>string XML value</returns>
		Public Overridable Overloads Function Serialize() As String
			Return Me.Serialize(Encoding.UTF8)
		End Function

		''' <summary>
		''' Deserializes workflow markup into an CodeBfJFuehrungszeugnisAnerkennungsformSonstige object
		''' </summary>
		''' <param name="input">string workflow markup to deserialize</param>
		''' <param name="obj">Output CodeBfJFuehrungszeugnisAnerkennungsformSonstige object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
		Public Shared Function Deserialize(input As String, ByRef obj As CodeBfJFuehrungszeugnisAnerkennungsformSonstige, ByRef exception As System.Exception) As Boolean
			' Resetting the outputs first means obj is Nothing whenever False is returned.
			exception = Nothing
			obj = Nothing
			Try
				obj = CodeBfJFuehrungszeugnisAnerkennungsformSonstige.Deserialize(input)
				Return True
			Catch ex As System.Exception
				exception = ex
				Return False
			End Try
		End Function

		''' <summary>
		''' Like the three-argument overload, but discards the failure cause and returns only True
		''' or False.
		''' </summary>
		Public Shared Function Deserialize(input As String, ByRef obj As CodeBfJFuehrungszeugnisAnerkennungsformSonstige) As Boolean
			Dim ex As System.Exception = Nothing
			Return CodeBfJFuehrungszeugnisAnerkennungsformSonstige.Deserialize(input, obj, ex)
		End Function

		''' <summary>
		''' Deserializes workflow markup into an CodeBfJFuehrungszeugnisAnerkennungsformSonstige object
		''' </summary>
		''' <param name="input">string workflow markup to deserialize</param>
		''' <returns>CodeBfJFuehrungszeugnisAnerkennungsformSonstige object</returns>
		Public Shared Function Deserialize(input As String) As CodeBfJFuehrungszeugnisAnerkennungsformSonstige
			Dim stringReader As StringReader = Nothing
			Try
				' A Nothing input makes StringReader throw immediately; the Boolean overloads
				' report this as False.
				stringReader = New StringReader(input)
				Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)), CodeBfJFuehrungszeugnisAnerkennungsformSonstige)
			Finally
				If (Not (stringReader) Is Nothing) Then
					stringReader.Dispose()
				End If
			End Try
		End Function

		''' <summary>
		''' Reads from the stream's current position and does not close it; the caller remains
		''' responsible for the stream.
		''' </summary>
		Public Shared Function Deserialize(s As Stream) As CodeBfJFuehrungszeugnisAnerkennungsformSonstige
			Return CType(Serializer.Deserialize(s), CodeBfJFuehrungszeugnisAnerkennungsformSonstige)
		End Function

		Public Overridable Overloads Function SaveToFile(fileName As String, encoding As Encoding, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			Try
				SaveToFile(fileName, encoding)
				Return True
			Catch ex As System.Exception
				exception = ex
				Return False
			End Try
		End Function

		''' <summary>
		''' Serializes current CodeBfJFuehrungszeugnisAnerkennungsformSonstige object into file
		''' </summary>
		''' <param name="fileName">full path of outupt xml file</param>
		''' <param name="exception">output Exception value if failed</param>
		''' <returns>true if can serialize and save into file; otherwise, false</returns>
		Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
			Return Me.SaveToFile(fileName, Encoding.UTF8, exception)
		End Function

		Public Overridable Overloads Sub SaveToFile(fileName As String)
			Me.SaveToFile(fileName, Encoding.UTF8)
		End Sub

		Public Overridable Overloads Sub SaveToFile(fileName As String, encoding As Encoding)
			Dim streamWriter As StreamWriter = Nothing
			Try
				' Producing the string before opening the file keeps an existing file intact if
				' serialization throws.
				Dim xmlString As String = Me.Serialize(encoding)
				' False means the file is overwritten, never appended to.
				streamWriter = New StreamWriter(fileName, False, encoding)
				' WriteLine appends a line break after the document, so the file is one newline
				' longer than the Serialize result.
				streamWriter.WriteLine(xmlString)

				' Calling Dispose again in Finally after Close is harmless; Finally matters when
				' writing throws before Close.
				streamWriter.Close()

			Finally
				If (Not (streamWriter) Is Nothing) Then
					streamWriter.Dispose()
				End If

			End Try
		End Sub

		''' <summary>
		''' Does not throw; file, decoding and XML errors are all caught and handed back through
		''' exception with False.
		''' </summary>
		Public Shared Function LoadFromFile(fileName As String, encoding As Encoding, ByRef obj As CodeBfJFuehrungszeugnisAnerkennungsformSonstige, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try
				obj = LoadFromFile(fileName, encoding)
				Return True
			Catch ex As System.Exception
				exception = ex
				Return False
			End Try
		End Function

		''' <summary>
		''' Deserializes xml markup from file into an CodeBfJFuehrungszeugnisAnerkennungsformSonstige object
		''' </summary>
		''' <param name="fileName">string xml file to load and deserialize</param>
		''' <param name="obj">Output CodeBfJFuehrungszeugnisAnerkennungsformSonstige object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
		Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBfJFuehrungszeugnisAnerkennungsformSonstige, ByRef exception As System.Exception) As Boolean
			Return CodeBfJFuehrungszeugnisAnerkennungsformSonstige.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
		End Function

		Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBfJFuehrungszeugnisAnerkennungsformSonstige) As Boolean
			Dim ex As System.Exception = Nothing
			Return CodeBfJFuehrungszeugnisAnerkennungsformSonstige.LoadFromFile(fileName, obj, ex)
		End Function

		Public Shared Function LoadFromFile(fileName As String) As CodeBfJFuehrungszeugnisAnerkennungsformSonstige
			Return CodeBfJFuehrungszeugnisAnerkennungsformSonstige.LoadFromFile(fileName, System.Text.Encoding.UTF8)
		End Function

		''' <summary>
		''' Deserializes xml markup from file into an CodeBfJFuehrungszeugnisAnerkennungsformSonstige object
		''' </summary>
		''' <param name="fileName">string xml file to load and deserialize</param>
		''' <returns>CodeBfJFuehrungszeugnisAnerkennungsformSonstige object</returns>
		Public Shared Function LoadFromFile(fileName As String, encoding As Encoding) As CodeBfJFuehrungszeugnisAnerkennungsformSonstige
			Dim fileStream As FileStream = Nothing
			Dim streamReader As StreamReader = Nothing
			Try
				' FileMode.Open throws if the file is missing instead of creating it.
				fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
				streamReader = New StreamReader(fileStream, encoding)
				' The entire file is read into a string before any parsing.
				Dim xmlString As String = streamReader.ReadToEnd
				streamReader.Close()
				fileStream.Close()

				' Both readers are already closed here, so the file is no longer held open while
				' the XML is deserialized.
				Return CodeBfJFuehrungszeugnisAnerkennungsformSonstige.Deserialize(xmlString)
			Finally
				If (Not (fileStream) Is Nothing) Then
					fileStream.Dispose()
				End If
				If (Not (streamReader) Is Nothing) Then
					streamReader.Dispose()
				End If
			End Try
		End Function
	End Class

End Namespace
