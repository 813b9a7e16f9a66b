Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.Xml


Namespace XMeld30

	''' <summary>
	''' Code-list value for the request type. The XmlType attribute decides the XML type name and
	''' namespace; the class name plays no part in the XML.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
	 System.SerializableAttribute(),
	 System.Diagnostics.DebuggerStepThroughAttribute(),
	 System.ComponentModel.DesignerCategoryAttribute("code"),
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xmeld30", TypeName:="Code.BfJ.Fuehrungszeugnis.Anfrageart")>
	Public Class CodeBfJFuehrungszeugnisAnfrageart
		Inherits Code

		Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

		Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
			Get
				' The serializer is created only when first needed and then cached in the shared
				' field, avoiding its construction cost on later calls.
				If (sSerializer Is Nothing) Then
					sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeBfJFuehrungszeugnisAnfrageart))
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
				' Whatever encoding is passed ends up in the XML declaration, and the reader below
				' uses the same one, so the returned text matches its declaration.
				xmlWriterSettings.Encoding = encoding
				Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)

				Serializer.Serialize(xmlWriter, Me)
				' After serialization the position is at the end of the stream; seeking to the
				' start is what makes ReadToEnd return the document.
				memoryStream.Seek(0, SeekOrigin.Begin)
				streamReader = New StreamReader(memoryStream, encoding)
				' The result is set through the function name, so the Finally block runs and
				' disposes the streams afterwards.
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
		''' Serializes current CodeBfJFuehrungszeugnisAnfrageart object into an XML document using UTF-8.
		''' </summary>
		''' <returns>string XML value</returns>
		Public Overridable Overloads Function Serialize() As String
			Return Me.Serialize(Encoding.UTF8)
		End Function

		''' <summary>
		''' Deserializes workflow markup into an CodeBfJFuehrungszeugnisAnfrageart object
		''' </summary>
		''' <param name="input">string workflow markup to deserialize</param>
		''' <param name="obj">Output CodeBfJFuehrungszeugnisAnfrageart object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
		Public Shared Function Deserialize(input As String, ByRef obj As CodeBfJFuehrungszeugnisAnfrageart, ByRef exception As System.Exception) As Boolean
			' Clearing the outputs first guarantees obj is Nothing whenever False is returned.
			exception = Nothing
			obj = Nothing
			Try
				' Any exception, including a Nothing input or malformed XML, is caught below and
				' turned into False.
				obj = CodeBfJFuehrungszeugnisAnfrageart.Deserialize(input)
				Return True
			Catch ex As System.Exception
				exception = ex
				Return False
			End Try
		End Function

		Public Shared Function Deserialize(input As String, ByRef obj As CodeBfJFuehrungszeugnisAnfrageart) As Boolean
			Dim ex As System.Exception = Nothing
			Return CodeBfJFuehrungszeugnisAnfrageart.Deserialize(input, obj, ex)
		End Function

		''' <summary>
		''' Deserializes workflow markup into an CodeBfJFuehrungszeugnisAnfrageart object
		''' </summary>
		''' <param name="input">string workflow markup to deserialize</param>
		''' <returns>CodeBfJFuehrungszeugnisAnfrageart object</returns>
		Public Shared Function Deserialize(input As String) As CodeBfJFuehrungszeugnisAnfrageart
			Dim stringReader As StringReader = Nothing
			Try
				' StringReader throws on a Nothing input, before any XML is parsed.
				stringReader = New StringReader(input)
				Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)), CodeBfJFuehrungszeugnisAnfrageart)
			Finally
				If (Not (stringReader) Is Nothing) Then
					stringReader.Dispose()
				End If
			End Try
		End Function

		''' <summary>
		''' The stream is read from its current position and not closed here; disposing it stays
		''' with the caller.
		''' </summary>
		Public Shared Function Deserialize(s As Stream) As CodeBfJFuehrungszeugnisAnfrageart
			Return CType(Serializer.Deserialize(s), CodeBfJFuehrungszeugnisAnfrageart)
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
		''' Serializes current CodeBfJFuehrungszeugnisAnfrageart object into file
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
				' The string is produced before the file is touched, so a failure during
				' serialization keeps the old file contents.
				Dim xmlString As String = Me.Serialize(encoding)
				' The second argument False replaces any existing contents rather than appending.
				streamWriter = New StreamWriter(fileName, False, encoding)
				' WriteLine puts a line break after the closing tag, one more than Serialize
				' returns.
				streamWriter.WriteLine(xmlString)

				streamWriter.Close()

			Finally
				If (Not (streamWriter) Is Nothing) Then
					streamWriter.Dispose()
				End If

			End Try
		End Sub

		''' <summary>
		''' Does not throw; any I/O, decoding or XML error comes back as False with the cause in
		''' exception.
		''' </summary>
		Public Shared Function LoadFromFile(fileName As String, encoding As Encoding, ByRef obj As CodeBfJFuehrungszeugnisAnfrageart, ByRef exception As System.Exception) As Boolean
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
		''' Deserializes xml markup from file into an CodeBfJFuehrungszeugnisAnfrageart object
		''' </summary>
		''' <param name="fileName">string xml file to load and deserialize</param>
		''' <param name="obj">Output CodeBfJFuehrungszeugnisAnfrageart object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
		Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBfJFuehrungszeugnisAnfrageart, ByRef exception As System.Exception) As Boolean
			Return CodeBfJFuehrungszeugnisAnfrageart.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
		End Function

		Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBfJFuehrungszeugnisAnfrageart) As Boolean
			Dim ex As System.Exception = Nothing
			Return CodeBfJFuehrungszeugnisAnfrageart.LoadFromFile(fileName, obj, ex)
		End Function

		Public Shared Function LoadFromFile(fileName As String) As CodeBfJFuehrungszeugnisAnfrageart
			Return CodeBfJFuehrungszeugnisAnfrageart.LoadFromFile(fileName, System.Text.Encoding.UTF8)
		End Function

		''' <summary>
		''' Deserializes xml markup from file into an CodeBfJFuehrungszeugnisAnfrageart object
		''' </summary>
		''' <param name="fileName">string xml file to load and deserialize</param>
		''' <returns>CodeBfJFuehrungszeugnisAnfrageart object</returns>
		Public Shared Function LoadFromFile(fileName As String, encoding As Encoding) As CodeBfJFuehrungszeugnisAnfrageart
			Dim fileStream As FileStream = Nothing
			Dim streamReader As StreamReader = Nothing
			Try
				' Opening with FileMode.Open requires the file to exist; read-only access suffices
				' for write-protected files.
				fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
				' If the file starts with a byte-order mark, StreamReader follows it instead of
				' the given encoding.
				streamReader = New StreamReader(fileStream, encoding)
				Dim xmlString As String = streamReader.ReadToEnd
				streamReader.Close()
				fileStream.Close()

				' Parsing happens only after both readers are closed, so the file is no longer
				' held open during deserialization.
				Return CodeBfJFuehrungszeugnisAnfrageart.Deserialize(xmlString)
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
