' Serializes and deserializes values of the gds.teilaktentyp code list as XML through strings,
' streams and files. A single XmlSerializer, created on first use and stored in a shared field,
' does the work for every method. SaveToFile relies on Serialize, and LoadFromFile relies on
' Deserialize(String). The Boolean-returning overloads call the throwing ones and map any
' exception to False.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.Xml.Serialization

Namespace XJustiz.V2_4_0

	''' <summary>
	''' Codeliste für Typen von Teilakten einer E-Akte, z.B. HGB-Akte
	''' </summary>
	<Serializable>
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")> _
  <System.Diagnostics.DebuggerStepThroughAttribute()> _
  <System.ComponentModel.DesignerCategoryAttribute("code")> _
  <System.Xml.Serialization.XmlTypeAttribute("Code.GDS.Teilaktentyp", [Namespace]:="http://www.xjustiz.de")> _
  Public Class CodeGDSTeilaktentyp
    Inherits Code

		''' <summary>
		''' Shared by the whole class. It is set lazily by the Serializer property and never reset
		''' afterwards.
		''' </summary>
		Private Shared sSerializer As XmlSerializer
		Private Shared ReadOnly Property Serializer As XmlSerializer
			Get
				' Only the first access builds the serializer. Every later call returns the cached
				' one, avoiding the cost of rebuilding it.
				If sSerializer Is Nothing Then
					Dim xmlSerializerFactory As New XmlSerializerFactory
					sSerializer = xmlSerializerFactory.CreateSerializer(GetType(CodeGDSTeilaktentyp))
				End If

				Return sSerializer
			End Get
		End Property

		''' <summary>
		''' Writes Me as unindented XML with a declaration, which follows from the default
		''' XmlWriterSettings, into a MemoryStream. It then rewinds the stream and returns its
		''' content as a string.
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
				' Needed because the write leaves the position at the end; reading from there
				' would give an empty string.
				ms.Seek(0, System.IO.SeekOrigin.Begin)
				rd = New System.IO.StreamReader(ms)
				aSerializedXML = rd.ReadToEnd()
				Return aSerializedXML
			Finally
				' Disposing the reader closes ms as well, so the following ms.Dispose changes
				' nothing.
				If rd IsNot Nothing Then
					rd.Dispose()
				End If

				If ms IsNot Nothing Then
					ms.Dispose()
				End If
			End Try
		End Function

		''' <summary>
		''' Does not throw. obj and exception are cleared first; for example, an empty string as
		''' input yields False, obj Nothing and the serializer's exception.
		''' </summary>
		Public Shared Function Deserialize(input As String, ByRef obj As [CodeGDSTeilaktentyp], ByRef exception As System.Exception) As Boolean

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
		''' Convenience form that discards the exception and keeps only the result and obj.
		''' </summary>
		Public Shared Function Deserialize(input As String, ByRef obj As [CodeGDSTeilaktentyp]) As Boolean
			Dim exception As System.Exception = Nothing
			Return Deserialize(input, obj, exception)
		End Function

		''' <summary>
		''' Throws on any failure. Nothing input is rejected by the StringReader constructor, and
		''' malformed or mismatched XML is rejected by the serializer.
		''' </summary>
		Public Shared Function Deserialize(input As String) As [CodeGDSTeilaktentyp]
			Dim rd As System.IO.StringReader = Nothing
			Try
				rd = New System.IO.StringReader(input)
				Return CType(Serializer.Deserialize(XmlReader.Create(rd)), [CodeGDSTeilaktentyp])
			Finally
				If rd IsNot Nothing Then
					rd.Dispose()
				End If
			End Try
		End Function

		''' <summary>
		''' Starts reading at the stream's current position. This method leaves the stream open, so
		''' the caller must dispose it.
		''' </summary>
		Public Shared Function Deserialize(s As System.IO.Stream) As CodeGDSTeilaktentyp
			Return CType(Serializer.Deserialize(s), [CodeGDSTeilaktentyp])
		End Function

		''' <summary>
		''' Serializes current CodeGDSTeilaktentyp object into file
		''' </summary>
		''' <param name="fileName">full path of outupt xml file</param>
		''' <param name="exception">output Exception value if failed</param>
		''' <returns>true if can serialize and save into file; otherwise, false</returns>
		Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
			' Initialized to Nothing, so the caller finds an exception here only after a failed
			' save.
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
		''' The XML is produced before the file is opened, so a serialization failure doesn't wipe
		''' an existing file. CreateText then overwrites it, and WriteLine adds a final line break.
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
		''' Deserializes xml markup from file into an CodeGDSTeilaktentyp object
		''' </summary>
		''' <param name="fileName">string xml file to load and deserialize</param>
		''' <param name="obj">Output CodeGDSTeilaktentyp object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
		Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSTeilaktentyp, ByRef exception As System.Exception) As Boolean
			' Clears the outputs before loading. Any failure, such as a missing file, gives False
			' and leaves obj Nothing.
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
		''' <summary>
		''' Delegates to the three-argument version and throws the exception away.
		''' </summary>
		Public Shared Function LoadFromFile(fileName As String, ByRef obj As [CodeGDSTeilaktentyp]) As Boolean
			Dim exception As System.Exception = Nothing
			Return LoadFromFile(fileName, obj, exception)
		End Function

		''' <summary>
		''' Throws if the file doesn't exist, because FileMode.Open does not create it. The text is
		''' read in full and the streams are closed before Deserialize(String) parses it.
		''' </summary>
		Public Shared Function LoadFromFile(fileName As String) As CodeGDSTeilaktentyp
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
				' These Dispose calls matter only when reading throws. On success the streams were
				' already closed above.
				If file IsNot Nothing Then
					file.Dispose()
				End If

				If sr IsNot Nothing Then
					sr.Dispose()
				End If
			End Try
		End Function

		''' <summary>
		''' XmlSerializer invokes this constructor before setting members from XML, so this list URI
		''' and version in the fields inherited from Code are the starting values for new and loaded
		''' objects alike.
		''' </summary>
		Public Sub New()
			listURI = "urn:xoev-de:xjustiz:codeliste:gds.teilaktentyp"
			listVersionID = "2.0"
		End Sub
	End Class

End Namespace
