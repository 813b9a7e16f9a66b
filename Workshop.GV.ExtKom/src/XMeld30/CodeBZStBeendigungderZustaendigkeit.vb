' Binds the schema type Code.BZSt.Beendigung.der.Zustaendigkeit in the xmeld30 namespace to the
' inherited Code type. It converts the type to and from XML text, streams and files. One shared
' XmlSerializer, created lazily, serves every conversion. The file methods are thin layers over
' the string ones: SaveToFile writes what Serialize returns, and LoadFromFile reads the file into
' a string for Deserialize. Overloads with a ByRef exception catch everything and return False
' rather than throwing.
Option Strict On
Option Explicit On

Imports System
Imports System.Text
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Namespace XMeld30
	''' <summary>
	''' The XmlType attribute sets the schema type name and namespace the serializer maps this class
	''' to, independent of the class name.
	''' </summary>
	<Serializable> _
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
	<System.Diagnostics.DebuggerStepThroughAttribute()> _
	<System.ComponentModel.DesignerCategoryAttribute("code")> _
	<XmlTypeAttribute(TypeName:="Code.BZSt.Beendigung.der.Zustaendigkeit", [Namespace]:="http://www.osci.de/xmeld30")> _
	Public Class CodeBZStBeendigungderZustaendigkeit
		Inherits Workshop.GV.ExtKom.XMeld30.Code

		#Region "Serialisierungs-Methoden"
		''' <summary>
		''' Holds the single serializer for this type; it is Nothing until the Serializer property
		''' first creates it.
		''' </summary>
		Private Shared sSerializer As XmlSerializer
		Public Sub New()
			MyBase.New
		End Sub


		Private Shared ReadOnly Property Serializer() As XmlSerializer
		Get
			' Only the first access builds the serializer; every later call returns the cached
			' instance.
			If (sSerializer Is Nothing) Then
				sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeBZStBeendigungderZustaendigkeit))
			End If

			Return sSerializer
		End Get
		End Property

		''' <summary>
		''' Serialisiert das Objekt als XML-String.
		''' </summary>
		Public Overridable Overloads Function Serialize(encoding As System.Text.Encoding) As String
			' Produces a String, not bytes: the XML is written to memory with the given encoding
			' and then decoded with that same encoding.
			Dim reader As System.IO.StreamReader = Nothing
			Dim mem As System.IO.MemoryStream = Nothing

			Try
				mem = New System.IO.MemoryStream()
				Dim settings As XmlWriterSettings = New XmlWriterSettings()
				' This encoding controls both the bytes written and the encoding named in the XML
				' declaration.
				settings.Encoding = encoding
				Dim writer As XmlWriter = XmlWriter.Create(mem, settings)

				Serializer.Serialize(writer, Me)
			
				' Rewinds the stream the writer filled, because reading from the end would give an
				' empty string.
				mem.Seek(0, SeekOrigin.Begin)
				reader = New StreamReader(mem, encoding)
				Return reader.ReadToEnd()
			Finally
				If (reader IsNot Nothing) Then reader.Dispose()
				If (mem IsNot Nothing) Then mem.Dispose()
			End Try
		End Function

		Public Overridable Overloads Function Serialize() As String
			Return Serialize(System.Text.Encoding.UTF8)
		End Function

		''' <summary>
		''' Deserialisiert die als String vorliegenden Daten zu einem Objekt der gleichen Klasse.
		''' </summary>
		Public Shared Function Deserialize(input As String, ByRef obj As CodeBZStBeendigungderZustaendigkeit, ByRef exception As System.Exception) As Boolean
			' Resetting both outputs first means a failed call never leaves an earlier object or
			' exception in the caller's variables.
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

		Public Shared Function Deserialize(input As String, ByRef obj As CodeBZStBeendigungderZustaendigkeit) As Boolean
			Dim ex As System.Exception = Nothing
			Return Deserialize(input, obj, ex)
		End Function

		''' <summary>
		''' Parses through an XmlReader over a StringReader, and throws on malformed XML or a root
		''' that does not match this type; the StringReader is disposed in either case.
		''' </summary>
		Public Shared Function Deserialize(input As String) As CodeBZStBeendigungderZustaendigkeit
			Dim inputReader As System.IO.StringReader = Nothing
			Try
				inputReader = New StringReader(input)

				Return CType(Workshop.GV.ExtKom.XMeld30.CodeBZStBeendigungderZustaendigkeit.Serializer.Deserialize(XmlReader.Create(inputReader)), CodeBZStBeendigungderZustaendigkeit)
			Finally
				If (inputReader IsNot Nothing) Then inputReader.Dispose()
			End Try
		End Function

		Public Shared Function Deserialize(s As Stream) As CodeBZStBeendigungderZustaendigkeit
			Return CType(Workshop.GV.ExtKom.XMeld30.CodeBZStBeendigungderZustaendigkeit.Serializer.Deserialize(s), CodeBZStBeendigungderZustaendigkeit)
		End Function

		''' <summary>
		''' Serializes current object into file
		''' </summary>
		''' <param name="fileName">the full path of the file</param>
		''' <param name="encoding">the file encoding (default: UTF-8)</param>
		Public Overridable Overloads Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
			' Catches anything the throwing overload raises and hands it back through exception,
			' with False as the result.
			exception = Nothing

			Try
				SaveToFile(fileName, encoding)

				Return True
			Catch e As System.Exception
				exception = e
				Return False
			End Try
		End Function

		Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
			Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
		End Function

		Public Overridable Overloads Sub SaveToFile(fileName As String)
			SaveToFile(fileName, System.Text.Encoding.UTF8)
		End Sub

		''' <summary>
		''' The XML string is complete before StreamWriter opens the file, so a failing Serialize
		''' leaves an existing file unchanged; otherwise the file is replaced, not appended to, and
		''' gets a trailing line break.
		''' </summary>
		Public Overridable Overloads Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)
			Dim writer As StreamWriter = Nothing
			Try
				Dim xmlString As String = Serialize(encoding)
				writer = New StreamWriter(fileName, False, encoding)
				writer.WriteLine(xmlString)
				writer.Close()
			Finally
				If (writer IsNot Nothing) Then writer.Dispose()
			End Try
		End Sub

		''' <summary>
		''' Deserializes workflow markup into an object
		''' </summary>
		''' <param name="fileName">the full path of the file</param>
		''' <param name="encoding">the file encoding (default: UTF-8)</param>
		Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As CodeBZStBeendigungderZustaendigkeit, ByRef exception As System.Exception) As Boolean
			' Follows the Deserialize wrapper: obj and exception start as Nothing; on success obj
			' holds the result, and on failure exception holds the cause.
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

		Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBZStBeendigungderZustaendigkeit, ByRef exception As System.Exception) As Boolean
			Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
		End Function

		Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBZStBeendigungderZustaendigkeit) As Boolean
			Dim ex As System.Exception = Nothing
			Return LoadFromFile(fileName, obj, ex)
		End Function

		Public Shared Function LoadFromFile(fileName As String) As CodeBZStBeendigungderZustaendigkeit
			Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
		End Function

		''' <summary>
		''' Opens the file read-only and fails if it does not exist; the text is decoded with the
		''' given encoding before the string Deserialize parses it.
		''' </summary>
		Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As CodeBZStBeendigungderZustaendigkeit
			Dim fs As FileStream = Nothing
			Dim sr As StreamReader = Nothing
			Try
				fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
				sr = New StreamReader(fs, encoding)
				Dim xmlString As String = sr.ReadToEnd()
				' The file is closed before parsing; the Finally block disposes the streams again,
				' which matters only when ReadToEnd threw.
				sr.Close()
				fs.Close()

				Return CodeBZStBeendigungderZustaendigkeit.Deserialize(xmlString)
			Finally
				If (fs IsNot Nothing) Then fs.Dispose()
				If (sr IsNot Nothing) Then sr.Dispose()
			End Try
		End Function
		#End Region
	End Class
End Namespace
