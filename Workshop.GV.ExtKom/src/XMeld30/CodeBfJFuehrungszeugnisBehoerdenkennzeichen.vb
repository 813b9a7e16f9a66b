Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.Xml


Namespace XMeld30

	''' <summary>
	''' Code-list value for the authority code. XML is read and written under the type name and
	''' namespace in the XmlType attribute; changing them makes existing documents unreadable.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
	 System.SerializableAttribute(),
	 System.Diagnostics.DebuggerStepThroughAttribute(),
	 System.ComponentModel.DesignerCategoryAttribute("code"),
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xmeld30", TypeName:="Code.BfJ.Fuehrungszeugnis.Behoerdenkennzeichen")>
	Public Class CodeBfJFuehrungszeugnisBehoerdenkennzeichen
		Inherits Code

		''' <summary>
		''' Each code-list class keeps its own shared serializer, because a serializer is built for
		''' exactly one type.
		''' </summary>
		Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

		Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
			Get
				' Created lazily on the first call and reused for every later one.
				If (sSerializer Is Nothing) Then
					sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeBfJFuehrungszeugnisBehoerdenkennzeichen))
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
				' The chosen encoding is named in the XML declaration; the same encoding decodes
				' the bytes below, keeping text and declaration consistent.
				xmlWriterSettings.Encoding = encoding
				Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)

				Serializer.Serialize(xmlWriter, Me)
				' Rewinding is required because the position sits at the end after writing, and
				' ReadToEnd would otherwise yield nothing.
				memoryStream.Seek(0, SeekOrigin.Begin)
				' StreamReader skips a byte-order mark if the writer emitted one, so the returned
				' string does not start with it.
				streamReader = New StreamReader(memoryStream, encoding)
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
		''' Serializes current CodeBfJFuehrungszeugnisBehoerdenkennzeichen object into an XML document using UTF-8.
		''' </summary>
		''' <returns>string XML value</returns>
		Public Overridable Overloads Function Serialize() As String
			Return Me.Serialize(Encoding.UTF8)
		End Function

		''' <summary>
		''' Deserializes workflow markup into an CodeBfJFuehrungszeugnisBehoerdenkennzeichen object
		''' </summary>
		''' <param name="input">string workflow markup to deserialize</param>
		''' <param name="obj">Output CodeBfJFuehrungszeugnisBehoerdenkennzeichen object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
		Public Shared Function Deserialize(input As String, ByRef obj As CodeBfJFuehrungszeugnisBehoerdenkennzeichen, ByRef exception As System.Exception) As Boolean
			' Both outputs are reset before the attempt, so a failed call never leaves a stale
			' object in obj.
			exception = Nothing
			obj = Nothing
			Try
				obj = CodeBfJFuehrungszeugnisBehoerdenkennzeichen.Deserialize(input)
				Return True
			Catch ex As System.Exception
				exception = ex
				Return False
			End Try
		End Function

		''' <summary>
		''' Same as the three-argument overload, but the failure cause is dropped and only the
		''' Boolean remains.
		''' </summary>
		Public Shared Function Deserialize(input As String, ByRef obj As CodeBfJFuehrungszeugnisBehoerdenkennzeichen) As Boolean
			Dim ex As System.Exception = Nothing
			Return CodeBfJFuehrungszeugnisBehoerdenkennzeichen.Deserialize(input, obj, ex)
		End Function

		''' <summary>
		''' Deserializes workflow markup into an CodeBfJFuehrungszeugnisBehoerdenkennzeichen object
		''' </summary>
		''' <param name="input">string workflow markup to deserialize</param>
		''' <returns>CodeBfJFuehrungszeugnisBehoerdenkennzeichen object</returns>
		Public Shared Function Deserialize(input As String) As CodeBfJFuehrungszeugnisBehoerdenkennzeichen
			Dim stringReader As StringReader = Nothing
			Try
				stringReader = New StringReader(input)
				' If the root element does not match this type's mapping, the serializer throws
				' InvalidOperationException.
				Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)), CodeBfJFuehrungszeugnisBehoerdenkennzeichen)
			Finally
				If (Not (stringReader) Is Nothing) Then
					stringReader.Dispose()
				End If
			End Try
		End Function

		Public Shared Function Deserialize(s As Stream) As CodeBfJFuehrungszeugnisBehoerdenkennzeichen
			Return CType(Serializer.Deserialize(s), CodeBfJFuehrungszeugnisBehoerdenkennzeichen)
		End Function

		''' <summary>
		''' Wraps the throwing overload; every exception ends up in exception and the result is
		''' False.
		''' </summary>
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
		''' Serializes current CodeBfJFuehrungszeugnisBehoerdenkennzeichen object into file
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
				' Serializing first means an object that fails to serialize never truncates the
				' target file.
				Dim xmlString As String = Me.Serialize(encoding)
				streamWriter = New StreamWriter(fileName, False, encoding)
				' The file holds the Serialize output plus one trailing line break.
				streamWriter.WriteLine(xmlString)

				' Close followed by Dispose in Finally is harmless; Finally still releases the
				' writer when writing throws.
				streamWriter.Close()

			Finally
				If (Not (streamWriter) Is Nothing) Then
					streamWriter.Dispose()
				End If

			End Try
		End Sub

		Public Shared Function LoadFromFile(fileName As String, encoding As Encoding, ByRef obj As CodeBfJFuehrungszeugnisBehoerdenkennzeichen, ByRef exception As System.Exception) As Boolean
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
		''' Deserializes xml markup from file into an CodeBfJFuehrungszeugnisBehoerdenkennzeichen object
		''' </summary>
		''' <param name="fileName">string xml file to load and deserialize</param>
		''' <param name="obj">Output CodeBfJFuehrungszeugnisBehoerdenkennzeichen object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
		Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBfJFuehrungszeugnisBehoerdenkennzeichen, ByRef exception As System.Exception) As Boolean
			Return CodeBfJFuehrungszeugnisBehoerdenkennzeichen.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
		End Function

		Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBfJFuehrungszeugnisBehoerdenkennzeichen) As Boolean
			Dim ex As System.Exception = Nothing
			Return CodeBfJFuehrungszeugnisBehoerdenkennzeichen.LoadFromFile(fileName, obj, ex)
		End Function

		Public Shared Function LoadFromFile(fileName As String) As CodeBfJFuehrungszeugnisBehoerdenkennzeichen
			Return CodeBfJFuehrungszeugnisBehoerdenkennzeichen.LoadFromFile(fileName, System.Text.Encoding.UTF8)
		End Function

		''' <summary>
		''' Deserializes xml markup from file into an CodeBfJFuehrungszeugnisBehoerdenkennzeichen object
		''' </summary>
		''' <param name="fileName">string xml file to load and deserialize</param>
		''' <returns>CodeBfJFuehrungszeugnisBehoerdenkennzeichen object</returns>
		Public Shared Function LoadFromFile(fileName As String, encoding As Encoding) As CodeBfJFuehrungszeugnisBehoerdenkennzeichen
			Dim fileStream As FileStream = Nothing
			Dim streamReader As StreamReader = Nothing
			Try
				' FileMode.Open throws when the file is missing instead of creating an empty one.
				fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
				streamReader = New StreamReader(fileStream, encoding)
				' The whole file is read into memory as text before parsing.
				Dim xmlString As String = streamReader.ReadToEnd
				streamReader.Close()
				fileStream.Close()

				Return CodeBfJFuehrungszeugnisBehoerdenkennzeichen.Deserialize(xmlString)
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
