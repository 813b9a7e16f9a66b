Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.Xml


Namespace XMeld30

	''' <summary>
	''' Code-list value for the recognition form by over-certification. The XML type name and
	''' namespace come from the XmlType attribute; changing either stops existing documents from
	''' matching this class.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
	 System.SerializableAttribute(),
	 System.Diagnostics.DebuggerStepThroughAttribute(),
	 System.ComponentModel.DesignerCategoryAttribute("code"),
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xmeld30", TypeName:="Code.BfJ.Fuehrungszeugnis.Anerkennungsform.Ueberbeglaubigung")>
	Public Class CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung
		Inherits Code

		''' <summary>
		''' Shared across all instances; a serializer is tied to one type, so this class cannot
		''' reuse another class's instance.
		''' </summary>
		Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

		Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
			Get
				' Built on first access and kept afterwards, so only the first call pays for
				' generating the serializer.
				If (sSerializer Is Nothing) Then
					sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung))
				End If

				Return sSerializer
			End Get
		End Property

		''' <summary>
		''' Returns the complete document as a string. The encoding given is used both for writing
		''' the declaration and for decoding, so both agree.
		''' </summary>
		Public Overridable Overloads Function Serialize(encoding As Encoding) As String
			Dim streamReader As StreamReader = Nothing
			Dim memoryStream As MemoryStream = Nothing
			Try
				memoryStream = New MemoryStream()
				Dim xmlWriterSettings As New XmlWriterSettings
				xmlWriterSettings.Encoding = encoding
				Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)

				Serializer.Serialize(xmlWriter, Me)
				' Without this seek the position stays at the end of the written data and
				' ReadToEnd would return an empty string.
				memoryStream.Seek(0, SeekOrigin.Begin)
				' A byte-order mark written for encodings such as UTF-8 is consumed by
				' StreamReader and does not appear in the text.
				streamReader = New StreamReader(memoryStream, encoding)
				' Setting the function name rather than using Return leaves the Finally block to
				' dispose both streams after the result is stored.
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
		''' Serializes current CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung object into an XML document using UTF-8.
		''' </summary>
		''' <returns>string XML value</returns>
		Public Overridable Overloads Function Serialize() As String
			Return Me.Serialize(Encoding.UTF8)
		End Function

		''' <summary>
		''' Deserializes workflow markup into an CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung object
		''' </summary>
		''' <param name="input">string workflow markup to deserialize</param>
		''' <param name="obj">Output CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
		Public Shared Function Deserialize(input As String, ByRef obj As CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung, ByRef exception As System.Exception) As Boolean
			' Outputs are cleared before trying, so a False result always comes with obj set to
			' Nothing.
			exception = Nothing
			obj = Nothing
			Try
				obj = CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung.Deserialize(input)
				Return True
			Catch ex As System.Exception
				exception = ex
				Return False
			End Try
		End Function

		''' <summary>
		''' Variant without the exception output; callers learn only success or failure, not the
		''' cause.
		''' </summary>
		Public Shared Function Deserialize(input As String, ByRef obj As CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung) As Boolean
			Dim ex As System.Exception = Nothing
			Return CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung.Deserialize(input, obj, ex)
		End Function

		''' <summary>
		''' Deserializes workflow markup into an CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung object
		''' </summary>
		''' <param name="input">string workflow markup to deserialize</param>
		''' <returns>CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung object</returns>
		Public Shared Function Deserialize(input As String) As CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung
			Dim stringReader As StringReader = Nothing
			Try
				stringReader = New StringReader(input)
				' A root element that does not match this type's XML mapping causes the serializer
				' to throw InvalidOperationException.
				Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)), CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung)
			Finally
				If (Not (stringReader) Is Nothing) Then
					stringReader.Dispose()
				End If
			End Try
		End Function

		''' <summary>
		''' Reading starts at the stream's current position; the stream is left open for the caller
		''' to dispose.
		''' </summary>
		Public Shared Function Deserialize(s As Stream) As CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung
			Return CType(Serializer.Deserialize(s), CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung)
		End Function

		''' <summary>
		''' Wraps the throwing SaveToFile overload; instead of propagating, any exception is handed
		''' back and False is returned.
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
		''' Serializes current CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung object into file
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
				' The document is built in memory first, so a serialization failure never
				' truncates an existing file.
				Dim xmlString As String = Me.Serialize(encoding)
				streamWriter = New StreamWriter(fileName, False, encoding)
				' The file receives the Serialize output followed by one line break.
				streamWriter.WriteLine(xmlString)

				streamWriter.Close()

			Finally
				If (Not (streamWriter) Is Nothing) Then
					streamWriter.Dispose()
				End If

			End Try
		End Sub

		''' <summary>
		''' Never throws; a missing file, undecodable bytes or invalid XML all yield False with the
		''' cause in exception.
		''' </summary>
		Public Shared Function LoadFromFile(fileName As String, encoding As Encoding, ByRef obj As CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung, ByRef exception As System.Exception) As Boolean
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
		''' Deserializes xml markup from file into an CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung object
		''' </summary>
		''' <param name="fileName">string xml file to load and deserialize</param>
		''' <param name="obj">Output CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
		Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung, ByRef exception As System.Exception) As Boolean
			Return CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
		End Function

		Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung) As Boolean
			Dim ex As System.Exception = Nothing
			Return CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung.LoadFromFile(fileName, obj, ex)
		End Function

		Public Shared Function LoadFromFile(fileName As String) As CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung
			Return CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung.LoadFromFile(fileName, System.Text.Encoding.UTF8)
		End Function

		''' <summary>
		''' Deserializes xml markup from file into an CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung object
		''' </summary>
		''' <param name="fileName">string xml file to load and deserialize</param>
		''' <returns>CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung object</returns>
		Public Shared Function LoadFromFile(fileName As String, encoding As Encoding) As CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung
			Dim fileStream As FileStream = Nothing
			Dim streamReader As StreamReader = Nothing
			Try
				' FileMode.Open fails on a missing file rather than creating one.
				fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
				' A byte-order mark at the start of the file overrides the encoding argument.
				streamReader = New StreamReader(fileStream, encoding)
				Dim xmlString As String = streamReader.ReadToEnd
				streamReader.Close()
				fileStream.Close()

				' Both readers are closed before parsing, so the file handle is released before
				' deserialization can fail.
				Return CodeBfJFuehrungszeugnisAnerkennungsformUeberbeglaubigung.Deserialize(xmlString)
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
