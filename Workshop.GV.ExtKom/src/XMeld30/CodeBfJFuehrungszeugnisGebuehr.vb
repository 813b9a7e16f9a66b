Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.Xml


Namespace XMeld30

	''' <summary>
	''' Code-list value for the fee. The XmlType attribute, not the class name, fixes the type name
	''' and namespace used in XML, so changing the attribute breaks existing documents.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
	 System.SerializableAttribute(),
	 System.Diagnostics.DebuggerStepThroughAttribute(),
	 System.ComponentModel.DesignerCategoryAttribute("code"),
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xmeld30", TypeName:="Code.BfJ.Fuehrungszeugnis.Gebuehr")>
	Public Class CodeBfJFuehrungszeugnisGebuehr
		Inherits Code

		Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

		Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
			Get
				' Built on first use and kept in the shared field, so later calls skip the costly
				' serializer construction.
				If (sSerializer Is Nothing) Then
					sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeBfJFuehrungszeugnisGebuehr))
				End If

				Return sSerializer
			End Get
		End Property

		''' <summary>
		''' One encoding is used both for the XML declaration and for decoding the bytes back, so
		''' the two always agree.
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
				' The writer leaves the position at the end; without rewinding, ReadToEnd would
				' return an empty string.
				memoryStream.Seek(0, SeekOrigin.Begin)
				streamReader = New StreamReader(memoryStream, encoding)
				' Assigning to the function name lets Finally dispose both streams after the
				' result is set.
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
		''' Serializes current CodeBfJFuehrungszeugnisGebuehr object into an XML document using UTF-8.
		''' </summary>
		''' <returns>string XML value</returns>
		Public Overridable Overloads Function Serialize() As String
			Return Me.Serialize(Encoding.UTF8)
		End Function

		''' <summary>
		''' Deserializes workflow markup into an CodeBfJFuehrungszeugnisGebuehr object
		''' </summary>
		''' <param name="input">string workflow markup to deserialize</param>
		''' <param name="obj">Output CodeBfJFuehrungszeugnisGebuehr object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
		Public Shared Function Deserialize(input As String, ByRef obj As CodeBfJFuehrungszeugnisGebuehr, ByRef exception As System.Exception) As Boolean
			' Outputs are cleared first, so after a failure obj is always Nothing.
			exception = Nothing
			obj = Nothing
			Try
				obj = CodeBfJFuehrungszeugnisGebuehr.Deserialize(input)
				Return True
			Catch ex As System.Exception
				exception = ex
				Return False
			End Try
		End Function

		Public Shared Function Deserialize(input As String, ByRef obj As CodeBfJFuehrungszeugnisGebuehr) As Boolean
			Dim ex As System.Exception = Nothing
			Return CodeBfJFuehrungszeugnisGebuehr.Deserialize(input, obj, ex)
		End Function

		''' <summary>
		''' Deserializes workflow markup into an CodeBfJFuehrungszeugnisGebuehr object
		''' </summary>
		''' <param name="input">string workflow markup to deserialize</param>
		''' <returns>CodeBfJFuehrungszeugnisGebuehr object</returns>
		Public Shared Function Deserialize(input As String) As CodeBfJFuehrungszeugnisGebuehr
			Dim stringReader As StringReader = Nothing
			Try
				' A Nothing input makes StringReader throw, which the Boolean overloads report as
				' False.
				stringReader = New StringReader(input)
				Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)), CodeBfJFuehrungszeugnisGebuehr)
			Finally
				If (Not (stringReader) Is Nothing) Then
					stringReader.Dispose()
				End If
			End Try
		End Function

		''' <summary>
		''' Reads from the stream's current position and leaves the stream open; the caller owns and
		''' closes it.
		''' </summary>
		Public Shared Function Deserialize(s As Stream) As CodeBfJFuehrungszeugnisGebuehr
			Return CType(Serializer.Deserialize(s), CodeBfJFuehrungszeugnisGebuehr)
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
		''' Serializes current CodeBfJFuehrungszeugnisGebuehr object into file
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
				' The XML is built before the file is opened, so a serialization error leaves an
				' existing file untouched.
				Dim xmlString As String = Me.Serialize(encoding)
				' False truncates an existing file instead of appending to it.
				streamWriter = New StreamWriter(fileName, False, encoding)
				' WriteLine adds a line break after the document, so the file is one newline
				' longer than the Serialize result.
				streamWriter.WriteLine(xmlString)

				streamWriter.Close()

			Finally
				If (Not (streamWriter) Is Nothing) Then
					streamWriter.Dispose()
				End If

			End Try
		End Sub

		''' <summary>
		''' Never throws: a missing file, undecodable bytes or a wrong root element all return False
		''' with the cause in exception.
		''' </summary>
		Public Shared Function LoadFromFile(fileName As String, encoding As Encoding, ByRef obj As CodeBfJFuehrungszeugnisGebuehr, ByRef exception As System.Exception) As Boolean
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
		''' Deserializes xml markup from file into an CodeBfJFuehrungszeugnisGebuehr object
		''' </summary>
		''' <param name="fileName">string xml file to load and deserialize</param>
		''' <param name="obj">Output CodeBfJFuehrungszeugnisGebuehr object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
		Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBfJFuehrungszeugnisGebuehr, ByRef exception As System.Exception) As Boolean
			Return CodeBfJFuehrungszeugnisGebuehr.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
		End Function

		Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBfJFuehrungszeugnisGebuehr) As Boolean
			Dim ex As System.Exception = Nothing
			Return CodeBfJFuehrungszeugnisGebuehr.LoadFromFile(fileName, obj, ex)
		End Function

		Public Shared Function LoadFromFile(fileName As String) As CodeBfJFuehrungszeugnisGebuehr
			Return CodeBfJFuehrungszeugnisGebuehr.LoadFromFile(fileName, System.Text.Encoding.UTF8)
		End Function

		''' <summary>
		''' Deserializes xml markup from file into an CodeBfJFuehrungszeugnisGebuehr object
		''' </summary>
		''' <param name="fileName">string xml file to load and deserialize</param>
		''' <returns>CodeBfJFuehrungszeugnisGebuehr object</returns>
		Public Shared Function LoadFromFile(fileName As String, encoding As Encoding) As CodeBfJFuehrungszeugnisGebuehr
			Dim fileStream As FileStream = Nothing
			Dim streamReader As StreamReader = Nothing
			Try
				fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
				' A byte-order mark in the file takes precedence over the encoding passed in.
				streamReader = New StreamReader(fileStream, encoding)
				Dim xmlString As String = streamReader.ReadToEnd
				streamReader.Close()
				fileStream.Close()

				' The file is closed before parsing, so the handle is already released if a parse
				' error propagates.
				Return CodeBfJFuehrungszeugnisGebuehr.Deserialize(xmlString)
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
