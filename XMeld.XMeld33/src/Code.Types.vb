' One code-list type, CodeVerwaltungspolitischeCodierungBezirk, that inherits Code and converts
' itself to and from XML text and files. Serialization goes through one serializer that is built
' on first use and cached in a shared field. The parse path runs LoadFromFile, then
' Deserialize(String), then that serializer. The Boolean overloads catch any exception and return
' it instead of throwing.
Imports System.Xml.Serialization
Imports System.IO
Imports System.ComponentModel
Imports System.Xml

''' <summary>
''' Binds the class to the schema type Code.VerwaltungspolitischeCodierung.Bezirk, so the XML type
''' name does not depend on the VB class name.
''' </summary>
<Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.VerwaltungspolitischeCodierung.Bezirk", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class CodeVerwaltungspolitischeCodierungBezirk
	Inherits Code

	''' <summary>
	''' Set once by SerializerXml and reused by every later serialize and parse call in this class.
	''' </summary>
	Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

	Public Sub New()
	End Sub

	Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				_serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeVerwaltungspolitischeCodierungBezirk))
			End If
			Return _serializerXml
		End Get
	End Property

	#Region "Serialize/Deserialize"
	''' <summary>
	''' Serializes current CodeVerwaltungspolitischeCodierungBezirk object into an XML document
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
			' Serializes the current instance, including public members inherited from Code, into
			' the in-memory buffer.
			SerializerXml.Serialize(xmlWriter, Me)
			' Without this rewind the reader would start at the end of the written data and return
			' an empty string.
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
	''' On failure obj is Nothing and exception holds the cause, for example an empty input string,
	''' which the serializer rejects as a document without a root element.
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeVerwaltungspolitischeCodierungBezirk, ByRef exception As System.Exception) As Boolean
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

	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeVerwaltungspolitischeCodierungBezirk) As Boolean
		Dim ex As Exception = Nothing
		Return Deserialize(input, obj, ex)
	End Function

	Public Shared Function Deserialize(ByVal input As String) As CodeVerwaltungspolitischeCodierungBezirk
		Dim stringReader As System.IO.StringReader = Nothing
		Try
			stringReader = New System.IO.StringReader(input)
			' The cast only narrows the serializer's Object result; a document with a root this
			' serializer does not accept throws before the cast is reached.
			Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeVerwaltungspolitischeCodierungBezirk)
		Finally
			If (stringReader IsNot Nothing) Then
				stringReader.Dispose()
			End If
		End Try
	End Function

	''' <summary>
	''' The caller owns the stream; this method neither rewinds nor disposes it, so parsing starts
	''' at its current position.
	''' </summary>
	Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeVerwaltungspolitischeCodierungBezirk
		Return CType(SerializerXml.Deserialize(s), CodeVerwaltungspolitischeCodierungBezirk)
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
	''' Runs Serialize before creating the file, so an exception there leaves an existing file at
	''' that path untouched.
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

	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeVerwaltungspolitischeCodierungBezirk, ByRef exception As System.Exception) As Boolean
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

	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeVerwaltungspolitischeCodierungBezirk) As Boolean
		Dim ex As Exception = Nothing
		Return LoadFromFile(fileName, obj, ex)
	End Function

	''' <summary>
	''' Loads the complete file into a string first, then parses it; a missing file throws
	''' FileNotFoundException from the FileStream constructor.
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String) As CodeVerwaltungspolitischeCodierungBezirk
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
