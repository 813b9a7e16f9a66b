' Connects the schema type Code.BZSt.Fehlercode.Fachlich of the xmeld30 namespace to the inherited
' Code type. It offers XML conversion through strings, streams and files. A single XmlSerializer,
' created when first needed, is kept in a shared field and used by all methods. Control flows
' inward: SaveToFile calls Serialize, LoadFromFile calls the string Deserialize, and the Boolean
' overloads call the throwing ones inside a catch-all.
Option Strict On
Option Explicit On

Imports System
Imports System.Text
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Namespace XMeld30
	''' <summary>
	''' XmlType, not the class name, sets the type name and namespace the serializer uses for this
	''' class in XML.
	''' </summary>
	<Serializable> _
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
	<System.Diagnostics.DebuggerStepThroughAttribute()> _
	<System.ComponentModel.DesignerCategoryAttribute("code")> _
	<XmlTypeAttribute(TypeName:="Code.BZSt.Fehlercode.Fachlich", [Namespace]:="http://www.osci.de/xmeld30")> _
	Public Class CodeBZStFehlercodeFachlich
		Inherits Workshop.GV.ExtKom.XMeld30.Code

		#Region "Serialisierungs-Methoden"
		''' <summary>
		''' Shared across all instances; it is filled by the Serializer property on first use.
		''' </summary>
		Private Shared sSerializer As XmlSerializer
		''' <summary>
		''' A public parameterless constructor is required for XmlSerializer to instantiate this
		''' class when reading XML.
		''' </summary>
		Public Sub New()
			MyBase.New
		End Sub


		''' <summary>
		''' Every method in the class reaches the serializer through this property, never through
		''' the field, so lazy creation covers all paths.
		''' </summary>
		Private Shared ReadOnly Property Serializer() As XmlSerializer
		Get
			If (sSerializer Is Nothing) Then
				sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeBZStFehlercodeFachlich))
			End If

			Return sSerializer
		End Get
		End Property

		''' <summary>
		''' Serialisiert das Objekt als XML-String.
		''' </summary>
		Public Overridable Overloads Function Serialize(encoding As System.Text.Encoding) As String
			' Serializes into memory with the requested encoding and returns the decoded text,
			' whose XML declaration names that encoding.
			Dim reader As System.IO.StreamReader = Nothing
			Dim mem As System.IO.MemoryStream = Nothing

			Try
				mem = New System.IO.MemoryStream()
				Dim settings As XmlWriterSettings = New XmlWriterSettings()
				settings.Encoding = encoding
				Dim writer As XmlWriter = XmlWriter.Create(mem, settings)

				Serializer.Serialize(writer, Me)
			
				' The writer has left the position at the end of the data; seeking back to 0 lets
				' ReadToEnd see the whole document.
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
		Public Shared Function Deserialize(input As String, ByRef obj As CodeBZStFehlercodeFachlich, ByRef exception As System.Exception) As Boolean
			' Clearing obj and exception up front guarantees obj is Nothing whenever the result is
			' False.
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

		Public Shared Function Deserialize(input As String, ByRef obj As CodeBZStFehlercodeFachlich) As Boolean
			Dim ex As System.Exception = Nothing
			Return Deserialize(input, obj, ex)
		End Function

		''' <summary>
		''' Throws on malformed XML or a root that does not match this type; the StringReader is
		''' disposed whether parsing succeeds or not.
		''' </summary>
		Public Shared Function Deserialize(input As String) As CodeBZStFehlercodeFachlich
			Dim inputReader As System.IO.StringReader = Nothing
			Try
				inputReader = New StringReader(input)

				Return CType(Workshop.GV.ExtKom.XMeld30.CodeBZStFehlercodeFachlich.Serializer.Deserialize(XmlReader.Create(inputReader)), CodeBZStFehlercodeFachlich)
			Finally
				If (inputReader IsNot Nothing) Then inputReader.Dispose()
			End Try
		End Function

		''' <summary>
		''' Parses from wherever the stream is positioned and does not dispose it, so the caller
		''' still owns the stream.
		''' </summary>
		Public Shared Function Deserialize(s As Stream) As CodeBZStFehlercodeFachlich
			Return CType(Workshop.GV.ExtKom.XMeld30.CodeBZStFehlercodeFachlich.Serializer.Deserialize(s), CodeBZStFehlercodeFachlich)
		End Function

		''' <summary>
		''' Serializes current object into file
		''' </summary>
		''' <param name="fileName">the full path of the file</param>
		''' <param name="encoding">the file encoding (default: UTF-8)</param>
		Public Overridable Overloads Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
			exception = Nothing

			Try
				SaveToFile(fileName, encoding)

				Return True
			Catch e As System.Exception
				exception = e
				Return False
			End Try
		End Function

		''' <summary>
		''' Uses UTF-8 and reports failures as False with the exception, instead of throwing.
		''' </summary>
		Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
			Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
		End Function

		Public Overridable Overloads Sub SaveToFile(fileName As String)
			SaveToFile(fileName, System.Text.Encoding.UTF8)
		End Sub

		Public Overridable Overloads Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)
			Dim writer As StreamWriter = Nothing
			Try
				' Building the XML before creating the StreamWriter means a serialization error
				' never truncates an existing file.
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
		Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As CodeBZStFehlercodeFachlich, ByRef exception As System.Exception) As Boolean
			' On success obj holds the loaded object and exception is Nothing; on failure obj is
			' Nothing and exception holds the cause.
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

		Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBZStFehlercodeFachlich, ByRef exception As System.Exception) As Boolean
			Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
		End Function

		Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBZStFehlercodeFachlich) As Boolean
			Dim ex As System.Exception = Nothing
			Return LoadFromFile(fileName, obj, ex)
		End Function

		Public Shared Function LoadFromFile(fileName As String) As CodeBZStFehlercodeFachlich
			Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
		End Function

		''' <summary>
		''' Reads the whole file as text using the given encoding, then delegates parsing to the
		''' string Deserialize; a missing file makes FileMode.Open throw.
		''' </summary>
		Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As CodeBZStFehlercodeFachlich
			Dim fs As FileStream = Nothing
			Dim sr As StreamReader = Nothing
			Try
				fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
				sr = New StreamReader(fs, encoding)
				Dim xmlString As String = sr.ReadToEnd()
				' Both streams are closed before parsing so the file is free during
				' deserialization; the Finally block disposes them as well if reading failed.
				sr.Close()
				fs.Close()

				Return CodeBZStFehlercodeFachlich.Deserialize(xmlString)
			Finally
				If (fs IsNot Nothing) Then fs.Dispose()
				If (sr IsNot Nothing) Then sr.Dispose()
			End Try
		End Function
		#End Region
	End Class
End Namespace
