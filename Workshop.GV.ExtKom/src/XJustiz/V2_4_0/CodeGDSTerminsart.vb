' Moves values of the gds.terminsart code list between objects and XML in strings, streams and
' files. Every conversion uses one XmlSerializer that is created lazily and cached in a shared
' field. File saving is built on Serialize, and file loading on Deserialize(String). Boolean
' overloads catch any exception from the throwing versions and return False.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.Xml.Serialization

Namespace XJustiz.V2_4_0

	''' <summary>
	''' Code-Liste um Terminsart zu bestimmen, z.B. Haupt- oder Güteverhandlung.
	''' </summary>
	<Serializable>
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")> _
  <System.Diagnostics.DebuggerStepThroughAttribute()> _
  <System.ComponentModel.DesignerCategoryAttribute("code")> _
  <System.Xml.Serialization.XmlTypeAttribute("Code.GDS.Terminsart", [Namespace]:="http://www.xjustiz.de")> _
  Public Class CodeGDSTerminsart
    Inherits Code

		''' <summary>
		''' One serializer for all instances of the class. It is Nothing until the Serializer
		''' property first runs.
		''' </summary>
		Private Shared sSerializer As XmlSerializer
		Private Shared ReadOnly Property Serializer As XmlSerializer
			Get
				' Creating the serializer is costly, so it happens on the first access only, and
				' the cached instance is returned after that.
				If sSerializer Is Nothing Then
					Dim xmlSerializerFactory As New XmlSerializerFactory
					sSerializer = xmlSerializerFactory.CreateSerializer(GetType(CodeGDSTerminsart))
				End If

				Return sSerializer
			End Get
		End Property

		''' <summary>
		''' Turns Me into XML text. The default XmlWriterSettings give a declaration and no
		''' indentation; the output lands in a MemoryStream and is read back with a StreamReader.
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
				' After writing, the position is at the end; without rewinding, ReadToEnd returns
				' "".
				ms.Seek(0, System.IO.SeekOrigin.Begin)
				rd = New System.IO.StreamReader(ms)
				aSerializedXML = rd.ReadToEnd()
				Return aSerializedXML
			Finally
				' The reader's Dispose closes ms, so disposing ms again is harmless.
				If rd IsNot Nothing Then
					rd.Dispose()
				End If

				If ms IsNot Nothing Then
					ms.Dispose()
				End If
			End Try
		End Function

		''' <summary>
		''' Reports failure as a value. Both outputs are cleared first, so, for example, unparsable
		''' input returns False with obj Nothing and the caught exception.
		''' </summary>
		Public Shared Function Deserialize(input As String, ByRef obj As [CodeGDSTerminsart], ByRef exception As System.Exception) As Boolean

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
		''' Same as above, minus the exception output.
		''' </summary>
		Public Shared Function Deserialize(input As String, ByRef obj As [CodeGDSTerminsart]) As Boolean
			Dim exception As System.Exception = Nothing
			Return Deserialize(input, obj, exception)
		End Function

		''' <summary>
		''' Throws instead of returning False. Nothing input fails in the StringReader constructor,
		''' and XML that doesn't fit this type fails in the serializer.
		''' </summary>
		Public Shared Function Deserialize(input As String) As [CodeGDSTerminsart]
			Dim rd As System.IO.StringReader = Nothing
			Try
				rd = New System.IO.StringReader(input)
				Return CType(Serializer.Deserialize(XmlReader.Create(rd)), [CodeGDSTerminsart])
			Finally
				If rd IsNot Nothing Then
					rd.Dispose()
				End If
			End Try
		End Function

		''' <summary>
		''' Begins at the stream's current position and does not dispose the stream, which stays
		''' owned by the caller.
		''' </summary>
		Public Shared Function Deserialize(s As System.IO.Stream) As CodeGDSTerminsart
			Return CType(Serializer.Deserialize(s), [CodeGDSTerminsart])
		End Function

		''' <summary>
		''' Serializes current CodeGDSTerminsart object into file
		''' </summary>
		''' <param name="fileName">full path of outupt xml file</param>
		''' <param name="exception">output Exception value if failed</param>
		''' <returns>true if can serialize and save into file; otherwise, false</returns>
		Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
			' Set to Nothing first, so it holds an exception only after a failed save.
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
		''' Serialize runs before the file is opened, so a serialization error keeps an existing
		''' file intact. After that, CreateText truncates or creates the file, and WriteLine appends
		''' a line break.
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
		''' Deserializes xml markup from file into an CodeGDSTerminsart object
		''' </summary>
		''' <param name="fileName">string xml file to load and deserialize</param>
		''' <param name="obj">Output CodeGDSTerminsart object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
		Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSTerminsart, ByRef exception As System.Exception) As Boolean
			' Clears both outputs. Any failure, such as a missing file or bad XML, yields False
			' and obj Nothing.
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
		''' Two-argument form that drops the exception.
		''' </summary>
		Public Shared Function LoadFromFile(fileName As String, ByRef obj As [CodeGDSTerminsart]) As Boolean
			Dim exception As System.Exception = Nothing
			Return LoadFromFile(fileName, obj, exception)
		End Function

		''' <summary>
		''' FileMode.Open needs an existing file. The full text is read, and both streams are closed
		''' before Deserialize(String) parses it, so no file handle is held during parsing.
		''' </summary>
		Public Shared Function LoadFromFile(fileName As String) As CodeGDSTerminsart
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
				' On success the streams are already closed and these calls do nothing. They
				' release the streams when reading throws.
				If file IsNot Nothing Then
					file.Dispose()
				End If

				If sr IsNot Nothing Then
					sr.Dispose()
				End If
			End Try
		End Function

		''' <summary>
		''' Called for every new object and by XmlSerializer before it reads XML into one, so this
		''' list URI and version in the fields inherited from Code are always the starting values.
		''' </summary>
		Public Sub New()
			listURI = "urn:xoev-de:xjustiz:codeliste:gds.terminsart"
			listVersionID = "2.0"
		End Sub

	End Class

End Namespace
