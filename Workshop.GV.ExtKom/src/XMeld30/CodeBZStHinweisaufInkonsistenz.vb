' Ties the schema type Code.BZSt.Hinweis.auf.Inkonsistenz in the xmeld30 namespace to the
' inherited Code type. It supplies XML serialization to strings, files and from streams. A lazily
' built XmlSerializer, shared by every instance, does the actual conversion. Writing a file first
' produces the XML string through Serialize, while reading a file decodes it to text and hands
' that to the string Deserialize. The overloads returning Boolean turn any exception from the
' throwing versions into False plus a ByRef exception.
Option Strict On
Option Explicit On

Imports System
Imports System.Text
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Namespace XMeld30
	''' <summary>
	''' The XmlType attribute decides the XML type name and namespace; renaming the class does not
	''' alter the XML, but changing TypeName does.
	''' </summary>
	<Serializable> _
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
	<System.Diagnostics.DebuggerStepThroughAttribute()> _
	<System.ComponentModel.DesignerCategoryAttribute("code")> _
	<XmlTypeAttribute(TypeName:="Code.BZSt.Hinweis.auf.Inkonsistenz", [Namespace]:="http://www.osci.de/xmeld30")> _
	Public Class CodeBZStHinweisaufInkonsistenz
		Inherits Workshop.GV.ExtKom.XMeld30.Code

		#Region "Serialisierungs-Methoden"
		''' <summary>
		''' It remains Nothing until first requested through the Serializer property, then serves
		''' every call.
		''' </summary>
		Private Shared sSerializer As XmlSerializer
		Public Sub New()
			MyBase.New
		End Sub


		Private Shared ReadOnly Property Serializer() As XmlSerializer
		Get
			' Builds the serializer once for this exact type via XmlSerializerFactory; all later
			' reads get the cached object.
			If (sSerializer Is Nothing) Then
				sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeBZStHinweisaufInkonsistenz))
			End If

			Return sSerializer
		End Get
		End Property

		''' <summary>
		''' Serialisiert das Objekt als XML-String.
		''' </summary>
		Public Overridable Overloads Function Serialize(encoding As System.Text.Encoding) As String
			' Returns XML as a String by writing to a MemoryStream with the given encoding and
			' reading the bytes back with the same encoding.
			Dim reader As System.IO.StreamReader = Nothing
			Dim mem As System.IO.MemoryStream = Nothing

			Try
				mem = New System.IO.MemoryStream()
				Dim settings As XmlWriterSettings = New XmlWriterSettings()
				' The encoding chosen here is the one named in the XML declaration, so the file
				' overloads can write the string with the same encoding and stay consistent.
				settings.Encoding = encoding
				Dim writer As XmlWriter = XmlWriter.Create(mem, settings)

				Serializer.Serialize(writer, Me)
			
				' Without this rewind, the reader would start at the end of the written data and
				' return an empty string.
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
		Public Shared Function Deserialize(input As String, ByRef obj As CodeBZStHinweisaufInkonsistenz, ByRef exception As System.Exception) As Boolean
			' Both ByRef outputs are reset before parsing, so stale values from the caller never
			' survive a failed call.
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

		''' <summary>
		''' The exception is discarded; only the Boolean and obj tell the caller what happened.
		''' </summary>
		Public Shared Function Deserialize(input As String, ByRef obj As CodeBZStHinweisaufInkonsistenz) As Boolean
			Dim ex As System.Exception = Nothing
			Return Deserialize(input, obj, ex)
		End Function

		''' <summary>
		''' Wraps the string in a StringReader and XmlReader; malformed XML or a mismatched root
		''' makes the serializer throw, and the StringReader is disposed anyway.
		''' </summary>
		Public Shared Function Deserialize(input As String) As CodeBZStHinweisaufInkonsistenz
			Dim inputReader As System.IO.StringReader = Nothing
			Try
				inputReader = New StringReader(input)

				Return CType(Workshop.GV.ExtKom.XMeld30.CodeBZStHinweisaufInkonsistenz.Serializer.Deserialize(XmlReader.Create(inputReader)), CodeBZStHinweisaufInkonsistenz)
			Finally
				If (inputReader IsNot Nothing) Then inputReader.Dispose()
			End Try
		End Function

		''' <summary>
		''' Reads from the stream's current position and leaves it open for the caller to dispose.
		''' </summary>
		Public Shared Function Deserialize(s As Stream) As CodeBZStHinweisaufInkonsistenz
			Return CType(Workshop.GV.ExtKom.XMeld30.CodeBZStHinweisaufInkonsistenz.Serializer.Deserialize(s), CodeBZStHinweisaufInkonsistenz)
		End Function

		''' <summary>
		''' Serializes current object into file
		''' </summary>
		''' <param name="fileName">the full path of the file</param>
		''' <param name="encoding">the file encoding (default: UTF-8)</param>
		Public Overridable Overloads Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
			' Any failure inside the throwing overload is caught here and returned through
			' exception with a False result.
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
		''' Serialize runs before the file is opened, so a serialization error leaves an existing
		''' file intact; when writing proceeds, the file is overwritten.
		''' </summary>
		Public Overridable Overloads Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)
			Dim writer As StreamWriter = Nothing
			Try
				Dim xmlString As String = Serialize(encoding)
				' WriteLine adds a line break after the XML, so the saved file ends with one.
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
		Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As CodeBZStHinweisaufInkonsistenz, ByRef exception As System.Exception) As Boolean
			' Clears obj and exception first; on success obj holds the object, and on failure
			' exception holds the cause with obj left as Nothing.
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

		Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBZStHinweisaufInkonsistenz, ByRef exception As System.Exception) As Boolean
			Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
		End Function

		''' <summary>
		''' Uses UTF-8 and drops the exception, so failure is visible only as False and obj being
		''' Nothing.
		''' </summary>
		Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBZStHinweisaufInkonsistenz) As Boolean
			Dim ex As System.Exception = Nothing
			Return LoadFromFile(fileName, obj, ex)
		End Function

		Public Shared Function LoadFromFile(fileName As String) As CodeBZStHinweisaufInkonsistenz
			Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
		End Function

		''' <summary>
		''' Opens the file read-only, which throws if it does not exist, then decodes all of it with
		''' the given encoding and parses it through the string Deserialize.
		''' </summary>
		Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As CodeBZStHinweisaufInkonsistenz
			Dim fs As FileStream = Nothing
			Dim sr As StreamReader = Nothing
			Try
				fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
				sr = New StreamReader(fs, encoding)
				Dim xmlString As String = sr.ReadToEnd()
				' Closing here frees the file before parsing begins; the Finally block repeats the
				' disposal for the case where reading threw.
				sr.Close()
				fs.Close()

				Return CodeBZStHinweisaufInkonsistenz.Deserialize(xmlString)
			Finally
				If (fs IsNot Nothing) Then fs.Dispose()
				If (sr IsNot Nothing) Then sr.Dispose()
			End Try
		End Function
		#End Region
	End Class
End Namespace
