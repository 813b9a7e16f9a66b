' Converts values of the gds.rvtraeger code list between objects and XML held in strings, streams
' or files. Every read and write goes through one XmlSerializer that is built on first use and
' kept in a shared field. The file methods build on Serialize and on the string form of
' Deserialize. Each Boolean overload wraps a throwing overload and reports failure as False plus
' an optional exception.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.Xml.Serialization

Namespace XJustiz.V2_4_0

	''' <summary>
	''' Code-Liste um die Rentenversicherungsträger zu bestimmnen
	''' </summary>
	<Serializable>
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")> _
  <System.Diagnostics.DebuggerStepThroughAttribute()> _
  <System.ComponentModel.DesignerCategoryAttribute("code")> _
  <System.Xml.Serialization.XmlTypeAttribute("Code.GDS.RVTraeger", [Namespace]:="http://www.xjustiz.de")> _
  Public Class CodeGDSRVTraeger
    Inherits Code

		''' <summary>
		''' Shared by all instances. It stays Nothing until the Serializer property is first read,
		''' and after that it holds the single serializer that every call reuses.
		''' </summary>
		Private Shared sSerializer As XmlSerializer
		Private Shared ReadOnly Property Serializer As XmlSerializer
			Get
				' Building an XmlSerializer for a type is costly, so it is done only on the first
				' access and the result is cached.
				If sSerializer Is Nothing Then
					Dim xmlSerializerFactory As New XmlSerializerFactory
					sSerializer = xmlSerializerFactory.CreateSerializer(GetType(CodeGDSRVTraeger))
				End If

				Return sSerializer
			End Get
		End Property

		''' <summary>
		''' Writes Me into a MemoryStream through an XmlWriter with default settings, so the output
		''' has an XML declaration and no indentation. It then rewinds the stream and reads the
		''' bytes back as a string.
		''' </summary>
		Public Overridable Overloads Function Serialize() As String
			Dim aSerializedXML As String
			Dim rd As System.IO.StreamReader = Nothing
			Dim ms As System.IO.MemoryStream = Nothing
			Try
				ms = New System.IO.MemoryStream

				Dim xws As New XmlWriterSettings
				Dim xmlWriter As XmlWriter = XmlWriter.Create(ms, xws)

				Serializer.Serialize(xmlWriter, Me)
				' Writing leaves the position at the end of the stream, so without this seek
				' ReadToEnd would return an empty string.
				ms.Seek(0, System.IO.SeekOrigin.Begin)
				rd = New System.IO.StreamReader(ms)
				aSerializedXML = rd.ReadToEnd()
				Return aSerializedXML
			Finally
				' Disposing the StreamReader also closes ms, so the later ms.Dispose is a harmless
				' second call.
				If rd IsNot Nothing Then
					rd.Dispose()
				End If

				If ms IsNot Nothing Then
					ms.Dispose()
				End If
			End Try
		End Function

		''' <summary>
		''' obj and exception are cleared before the attempt. On failure the caller gets False, obj
		''' Nothing and the caught exception; for example, input "" returns False with the
		''' serializer's error.
		''' </summary>
		Public Shared Function Deserialize(input As String, ByRef obj As [CodeGDSRVTraeger], ByRef exception As System.Exception) As Boolean

			exception = Nothing
			obj = Nothing

			Try
				obj = Deserialize(input)
				Deserialize = True
			Catch ex As System.Exception
				exception = ex
				Deserialize = False
			End Try

		End Function
		''' <summary>
		''' Same as the three-argument form, but the exception is discarded, for callers that only
		''' need success or failure.
		''' </summary>
		Public Shared Function Deserialize(input As String, ByRef obj As [CodeGDSRVTraeger]) As Boolean
			Dim exception As System.Exception = Nothing
			Return Deserialize(input, obj, exception)
		End Function

		''' <summary>
		''' Throws on failure. A Nothing input fails in the StringReader constructor, and malformed
		''' XML fails inside Serializer.Deserialize.
		''' </summary>
		Public Shared Function Deserialize(input As String) As [CodeGDSRVTraeger]
			Dim rd As System.IO.StringReader = Nothing
			Try
				rd = New System.IO.StringReader(input)
				Return CType(Serializer.Deserialize(XmlReader.Create(rd)), [CodeGDSRVTraeger])
			Finally
				If rd IsNot Nothing Then
					rd.Dispose()
				End If
			End Try
		End Function

		''' <summary>
		''' Reads from the stream's current position. This method does not rewind or dispose the
		''' stream, so the caller keeps ownership of it.
		''' </summary>
		Public Shared Function Deserialize(s As System.IO.Stream) As CodeGDSRVTraeger
			Return CType(Serializer.Deserialize(s), [CodeGDSRVTraeger])
		End Function

		''' <summary>
		''' Serializes current CodeGDSRVTraeger object into file
		''' </summary>
		''' <param name="fileName">full path of outupt xml file</param>
		''' <param name="exception">output Exception value if failed</param>
		''' <returns>true if can serialize and save into file; otherwise, false</returns>
		Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
			' Cleared first, so a value the caller passed in never survives a successful save.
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
		''' Serializes before the file is touched, so a serialization error leaves any existing file
		''' unchanged. CreateText then creates the file or truncates an existing one, and WriteLine
		''' adds a trailing line break after the XML.
		''' </summary>
		Public Overridable Overloads Sub SaveToFile(fileName As String)
			Dim streamWriter As System.IO.StreamWriter = Nothing
			Try
				Dim xmlString As String = Serialize()
				Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
				streamWriter = xmlFile.CreateText()
				streamWriter.WriteLine(xmlString)
				streamWriter.Close()
			Finally
				If streamWriter IsNot Nothing Then
					streamWriter.Dispose()
				End If
			End Try
		End Sub

		''' <summary>
		''' Deserializes xml markup from file into an CodeGDSRVTraeger object
		''' </summary>
		''' <param name="fileName">string xml file to load and deserialize</param>
		''' <param name="obj">Output CodeGDSRVTraeger object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
		Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSRVTraeger, ByRef exception As System.Exception) As Boolean
			' Both outputs are reset first. A missing file or bad XML makes this return False with
			' obj Nothing.
			exception = Nothing
			obj = Nothing

			Try
				obj = LoadFromFile(fileName)
				LoadFromFile = True
			Catch ex As System.Exception
				exception = ex
				LoadFromFile = False
			End Try
		End Function
		Public Shared Function LoadFromFile(fileName As String, ByRef obj As [CodeGDSRVTraeger]) As Boolean
			Dim exception As System.Exception = Nothing
			Return LoadFromFile(fileName, obj, exception)
		End Function

		''' <summary>
		''' FileMode.Open needs an existing file; otherwise FileNotFoundException is thrown. The
		''' whole text is read and both streams are closed before parsing, so the file handle is
		''' released before Deserialize(String) runs.
		''' </summary>
		Public Shared Function LoadFromFile(fileName As String) As CodeGDSRVTraeger
			Dim file As System.IO.FileStream = Nothing
			Dim sr As System.IO.StreamReader = Nothing
			Try
				file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
				sr = New System.IO.StreamReader(file)
				Dim xmlString As String = sr.ReadToEnd()
				sr.Close()
				file.Close()

				Return Deserialize(xmlString)
			Finally
				If file IsNot Nothing Then
					file.Dispose()
				End If

				If sr IsNot Nothing Then
					sr.Dispose()
				End If
			End Try
		End Function

		''' <summary>
		''' XmlSerializer needs this parameterless constructor and runs it before reading XML, so
		''' the listURI and listVersionID inherited from Code start with these values on new and on
		''' deserialized objects alike.
		''' </summary>
		Public Sub New()
			listURI = "urn:xoev-de:xjustiz:codeliste:gds.rvtraeger"
			listVersionID = "2.0"
		End Sub

	End Class

End Namespace
