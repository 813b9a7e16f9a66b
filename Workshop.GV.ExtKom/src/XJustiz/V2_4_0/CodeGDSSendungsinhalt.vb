' Handles XML conversion for values of the gds.sendungsinhalt code list, going through strings,
' streams and files. All paths share one XmlSerializer created the first time it is needed. Saving
' calls Serialize and writes its text, and loading reads text and passes it to
' Deserialize(String). Overloads that return Boolean convert any exception into False and an
' optional exception output.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.Xml.Serialization

Namespace XJustiz.V2_4_0

	''' <summary>
	''' Only the XmlType attribute affects XML: it gives the type name Code.GDS.Sendungsinhalt in
	''' the xjustiz namespace.
	''' </summary>
	<Serializable>
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")> _
  <System.Diagnostics.DebuggerStepThroughAttribute()> _
  <System.ComponentModel.DesignerCategoryAttribute("code")> _
  <System.Xml.Serialization.XmlTypeAttribute("Code.GDS.Sendungsinhalt", [Namespace]:="http://www.xjustiz.de")> _
  Public Class CodeGDSSendungsinhalt
    Inherits Code

		''' <summary>
		''' Class-wide cache for the serializer. It is filled on first use by the Serializer
		''' property and reused afterwards.
		''' </summary>
		Private Shared sSerializer As XmlSerializer
		Private Shared ReadOnly Property Serializer As XmlSerializer
			Get
				' The serializer is built once, on the first access, because constructing it for a
				' type is expensive.
				If sSerializer Is Nothing Then
					Dim xmlSerializerFactory As New XmlSerializerFactory
					sSerializer = xmlSerializerFactory.CreateSerializer(GetType(CodeGDSSendungsinhalt))
				End If

				Return sSerializer
			End Get
		End Property

		''' <summary>
		''' Serializes Me into memory with default XmlWriterSettings, which means an XML declaration
		''' and no indentation. The stream is then rewound and decoded back into a string.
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
				' Without this seek the position stays at the end of the written data and
				' ReadToEnd yields an empty string.
				ms.Seek(0, System.IO.SeekOrigin.Begin)
				rd = New System.IO.StreamReader(ms)
				aSerializedXML = rd.ReadToEnd()
				Return aSerializedXML
			Finally
				' Disposing rd closes ms too; the extra ms.Dispose does no harm.
				If rd IsNot Nothing Then
					rd.Dispose()
				End If

				If ms IsNot Nothing Then
					ms.Dispose()
				End If
			End Try
		End Function

		''' <summary>
		''' Returns False instead of throwing. Both outputs are cleared first, so on failure obj is
		''' Nothing and exception holds the cause, for example for truncated XML.
		''' </summary>
		Public Shared Function Deserialize(input As String, ByRef obj As [CodeGDSSendungsinhalt], ByRef exception As System.Exception) As Boolean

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
		''' Drops the exception and returns only the result and obj.
		''' </summary>
		Public Shared Function Deserialize(input As String, ByRef obj As [CodeGDSSendungsinhalt]) As Boolean
			Dim exception As System.Exception = Nothing
			Return Deserialize(input, obj, exception)
		End Function

		''' <summary>
		''' Throwing version. Nothing as input fails in the StringReader constructor, and invalid
		''' XML fails in Serializer.Deserialize.
		''' </summary>
		Public Shared Function Deserialize(input As String) As [CodeGDSSendungsinhalt]
			Dim rd As System.IO.StringReader = Nothing
			Try
				rd = New System.IO.StringReader(input)
				Return CType(Serializer.Deserialize(XmlReader.Create(rd)), [CodeGDSSendungsinhalt])
			Finally
				If rd IsNot Nothing Then
					rd.Dispose()
				End If
			End Try
		End Function

		''' <summary>
		''' Reads from the stream's current position. The stream is not disposed here, so the caller
		''' stays responsible for it.
		''' </summary>
		Public Shared Function Deserialize(s As System.IO.Stream) As CodeGDSSendungsinhalt
			Return CType(Serializer.Deserialize(s), [CodeGDSSendungsinhalt])
		End Function

		''' <summary>
		''' Serializes current CodeGDSSendungsinhalt object into file
		''' </summary>
		''' <param name="fileName">full path of outupt xml file</param>
		''' <param name="exception">output Exception value if failed</param>
		''' <returns>true if can serialize and save into file; otherwise, false</returns>
		Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
			' Starts as Nothing, so it is non-Nothing only when the save failed.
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
		''' The XML is built before the file is opened, so a serialization error does not truncate
		''' an existing file. CreateText then replaces any existing content, and WriteLine ends the
		''' file with a line break.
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
		''' Deserializes xml markup from file into an CodeGDSSendungsinhalt object
		''' </summary>
		''' <param name="fileName">string xml file to load and deserialize</param>
		''' <param name="obj">Output CodeGDSSendungsinhalt object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
		Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSSendungsinhalt, ByRef exception As System.Exception) As Boolean
			' Clears the outputs and catches everything. A missing file, for example, gives False,
			' obj Nothing and a FileNotFoundException in exception.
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
		''' Delegates to the overload above and discards the exception.
		''' </summary>
		Public Shared Function LoadFromFile(fileName As String, ByRef obj As [CodeGDSSendungsinhalt]) As Boolean
			Dim exception As System.Exception = Nothing
			Return LoadFromFile(fileName, obj, exception)
		End Function

		''' <summary>
		''' FileMode.Open throws if the file is absent. The whole text is read and both streams are
		''' closed before Deserialize(String) parses it, so the file is not locked during parsing.
		''' </summary>
		Public Shared Function LoadFromFile(fileName As String) As CodeGDSSendungsinhalt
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
		''' Runs for every new instance and also before XmlSerializer fills an object from XML. The
		''' list URI and version set here in the fields inherited from Code are therefore the
		''' starting values in both cases.
		''' </summary>
		Public Sub New()
			listURI = "urn:xoev-de:xjustiz:codeliste:gds.sendungsinhalt"
			listVersionID = "2.0"
		End Sub

	End Class

End Namespace
