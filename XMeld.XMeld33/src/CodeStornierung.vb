' Code-list type CodeStornierung, inheriting Code, that turns itself into indented XML text and
' back and saves to or loads from files. One serializer, built on first use and held in a shared
' field, handles all XML conversion for the class. SaveToFile goes through Serialize, and
' LoadFromFile goes through Deserialize(String). The Boolean overloads turn thrown exceptions into
' a False result plus the exception.
Imports System.Xml.Serialization
Imports System.IO
Imports System.ComponentModel
Imports System.Xml

''' <summary>
''' Binds the class to the schema type Code.Stornierung, so the XML type name stays fixed even if
''' the class is renamed.
''' </summary>
<Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Stornierung", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class CodeStornierung
	Inherits Code

	''' <summary>
	''' Serializer cache for CodeStornierung; it stays Nothing until SerializerXml is first read.
	''' </summary>
	Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

	Public Sub New()
	End Sub

	Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				_serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeStornierung))
			End If
			Return _serializerXml
		End Get
	End Property

	#Region "Serialize/Deserialize"
	''' <summary>
	''' Serializes current CodeStornierung object into an XML document
	''' </summary>
	''' <returns>string XML value</returns>
	Public Overridable Function Serialize() As String
		Dim streamReader As System.IO.StreamReader = Nothing
		Dim memoryStream As System.IO.MemoryStream = Nothing
		Try
			memoryStream = New System.IO.MemoryStream()
			Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
			xmlWriterSettings.Indent = True
			xmlWriterSettings.IndentChars = "  "
			xmlWriterSettings.NewLineOnAttributes = True
			Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
			' Writes this instance, including public members inherited from Code, into the memory
			' buffer through the indenting writer.
			SerializerXml.Serialize(xmlWriter, Me)
			' The written bytes sit before the current position; rewinding to 0 lets ReadToEnd
			' return them.
			memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
			streamReader = New System.IO.StreamReader(memoryStream)
			Return streamReader.ReadToEnd()
		Finally
			If (streamReader IsNot Nothing) Then
				streamReader.Dispose()
			End If
			If (memoryStream IsNot Nothing) Then
				memoryStream.Dispose()
			End If
		End Try
	End Function

	''' <summary>
	''' Returns False with obj as Nothing and the exception set when Deserialize(String) throws, for
	''' example on malformed or empty input.
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeStornierung, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = Deserialize(input)
			Return True
		Catch ex As System.Exception
			exception = ex
			Return False
		End Try
	End Function

	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeStornierung) As Boolean
		Dim ex As Exception = Nothing
		Return Deserialize(input, obj, ex)
	End Function

	Public Shared Function Deserialize(ByVal input As String) As CodeStornierung
		Dim stringReader As System.IO.StringReader = Nothing
		Try
			stringReader = New System.IO.StringReader(input)
			' A document whose root this serializer does not accept throws here, so the caller
			' never receives an object of the wrong type.
			Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeStornierung)
		Finally
			If (stringReader IsNot Nothing) Then
				stringReader.Dispose()
			End If
		End Try
	End Function

	''' <summary>
	''' Parses from the stream's current position and leaves disposing the stream to the caller.
	''' </summary>
	Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeStornierung
		Return CType(SerializerXml.Deserialize(s), CodeStornierung)
	End Function

	Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		Try
			SaveToFile(fileName)
			Return True
		Catch ex As System.Exception
			exception = ex
			Return False
		End Try
	End Function

	''' <summary>
	''' Writes the Serialize result as UTF-8 text plus a trailing newline, creating the file or
	''' replacing its earlier content.
	''' </summary>
	Public Overridable Sub SaveToFile(ByVal fileName As String)
		Dim streamWriter As System.IO.StreamWriter = Nothing
		Try
			Dim xmlString As String = Serialize()
			Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
			streamWriter = xmlFile.CreateText()
			streamWriter.WriteLine(xmlString)
			streamWriter.Close()
		Finally
			If (streamWriter IsNot Nothing) Then
				streamWriter.Dispose()
			End If
		End Try
	End Sub

	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeStornierung, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = LoadFromFile(fileName)
			Return True
		Catch ex As System.Exception
			exception = ex
			Return False
		End Try
	End Function

	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeStornierung) As Boolean
		Dim ex As Exception = Nothing
		Return LoadFromFile(fileName, obj, ex)
	End Function

	''' <summary>
	''' Reads the full file text, closes the file, then parses it with Deserialize(String); a
	''' missing file throws before any parsing.
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String) As CodeStornierung
		Dim fileStream As System.IO.FileStream = Nothing
		Dim streamReader As System.IO.StreamReader = Nothing
		Try
			fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
			streamReader = New System.IO.StreamReader(fileStream)
			Dim xmlString As String = streamReader.ReadToEnd()
			streamReader.Close()
			fileStream.Close()
			Return Deserialize(xmlString)
		Finally
			If (fileStream IsNot Nothing) Then
				fileStream.Dispose()
			End If
			If (streamReader IsNot Nothing) Then
				streamReader.Dispose()
			End If
		End Try
	End Function

#End Region
End Class
