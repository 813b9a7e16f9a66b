' Maps the schema type Code.BZSt.Antwort.IdNr-Ehegatte-Lebenspartner of the xmeld30 namespace onto
' the inherited Code type. It gives that type round trips to and from strings, streams and files.
' All paths go through one XmlSerializer, which is built on first use and shared by every call.
' Saving serializes to a string before the file is opened, and loading reads the whole file as
' text and passes it to the string Deserialize. The Boolean overloads wrap the throwing ones and
' report failure through the return value and a ByRef exception.
Option Strict On
Option Explicit On

Imports System
Imports System.Text
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Namespace XMeld30
	''' <summary>
	''' TypeName and Namespace here, not the class name, decide the XML type name and namespace the
	''' serializer reads and writes.
	''' </summary>
	<Serializable> _
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
	<System.Diagnostics.DebuggerStepThroughAttribute()> _
	<System.ComponentModel.DesignerCategoryAttribute("code")> _
	<XmlTypeAttribute(TypeName:="Code.BZSt.Antwort.IdNr-Ehegatte-Lebenspartner", [Namespace]:="http://www.osci.de/xmeld30")> _
	Public Class CodeBZStAntwortIdNrEhegatteLebenspartner
		Inherits Workshop.GV.ExtKom.XMeld30.Code

		#Region "Serialisierungs-Methoden"
		''' <summary>
		''' Stays Nothing until the Serializer property first runs; after that, every instance and
		''' overload reuses the same serializer.
		''' </summary>
		Private Shared sSerializer As XmlSerializer
		''' <summary>
		''' XmlSerializer needs this public parameterless constructor to create the object it fills
		''' while deserializing.
		''' </summary>
		Public Sub New()
			MyBase.New
		End Sub


		Private Shared ReadOnly Property Serializer() As XmlSerializer
		Get
			' Only the first access builds a serializer for this exact type through
			' XmlSerializerFactory; later calls return the cached instance.
			If (sSerializer Is Nothing) Then
				sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeBZStAntwortIdNrEhegatteLebenspartner))
			End If

			Return sSerializer
		End Get
		End Property

		''' <summary>
		''' Serialisiert das Objekt als XML-String.
		''' </summary>
		Public Overridable Overloads Function Serialize(encoding As System.Text.Encoding) As String
			' Writes the object as XML bytes into a MemoryStream, then decodes those bytes into a
			' String with the same encoding, so the XML declaration names the chosen encoding.
			Dim reader As System.IO.StreamReader = Nothing
			Dim mem As System.IO.MemoryStream = Nothing

			Try
				mem = New System.IO.MemoryStream()
				Dim settings As XmlWriterSettings = New XmlWriterSettings()
				settings.Encoding = encoding
				Dim writer As XmlWriter = XmlWriter.Create(mem, settings)

				Serializer.Serialize(writer, Me)
			
				' Writing leaves the position at the end; without rewinding, ReadToEnd would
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
		Public Shared Function Deserialize(input As String, ByRef obj As CodeBZStAntwortIdNrEhegatteLebenspartner, ByRef exception As System.Exception) As Boolean
			' Both outputs are cleared first, so on failure obj is Nothing and exception holds the
			' cause, and on success exception stays Nothing.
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

		Public Shared Function Deserialize(input As String, ByRef obj As CodeBZStAntwortIdNrEhegatteLebenspartner) As Boolean
			Dim ex As System.Exception = Nothing
			Return Deserialize(input, obj, ex)
		End Function

		Public Shared Function Deserialize(input As String) As CodeBZStAntwortIdNrEhegatteLebenspartner
			Dim inputReader As System.IO.StringReader = Nothing
			Try
				inputReader = New StringReader(input)

				Return CType(Workshop.GV.ExtKom.XMeld30.CodeBZStAntwortIdNrEhegatteLebenspartner.Serializer.Deserialize(XmlReader.Create(inputReader)), CodeBZStAntwortIdNrEhegatteLebenspartner)
			Finally
				If (inputReader IsNot Nothing) Then inputReader.Dispose()
			End Try
		End Function

		''' <summary>
		''' Reads from the stream's current position and does not dispose the stream, so the caller
		''' keeps ownership of it.
		''' </summary>
		Public Shared Function Deserialize(s As Stream) As CodeBZStAntwortIdNrEhegatteLebenspartner
			Return CType(Workshop.GV.ExtKom.XMeld30.CodeBZStAntwortIdNrEhegatteLebenspartner.Serializer.Deserialize(s), CodeBZStAntwortIdNrEhegatteLebenspartner)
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

		Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
			Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
		End Function

		Public Overridable Overloads Sub SaveToFile(fileName As String)
			SaveToFile(fileName, System.Text.Encoding.UTF8)
		End Sub

		''' <summary>
		''' Replaces any existing file and ends it with a line break; the XML is built before the
		''' file is opened, so a serialization error leaves the old file as it was.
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
		Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As CodeBZStAntwortIdNrEhegatteLebenspartner, ByRef exception As System.Exception) As Boolean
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

		Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBZStAntwortIdNrEhegatteLebenspartner, ByRef exception As System.Exception) As Boolean
			Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
		End Function

		''' <summary>
		''' Drops the exception, so the caller only sees the Boolean and obj, which is Nothing on
		''' failure.
		''' </summary>
		Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBZStAntwortIdNrEhegatteLebenspartner) As Boolean
			Dim ex As System.Exception = Nothing
			Return LoadFromFile(fileName, obj, ex)
		End Function

		Public Shared Function LoadFromFile(fileName As String) As CodeBZStAntwortIdNrEhegatteLebenspartner
			Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
		End Function

		''' <summary>
		''' FileMode.Open throws if the file is missing; the whole file is decoded with the given
		''' encoding and then parsed through the string Deserialize.
		''' </summary>
		Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As CodeBZStAntwortIdNrEhegatteLebenspartner
			Dim fs As FileStream = Nothing
			Dim sr As StreamReader = Nothing
			Try
				fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
				sr = New StreamReader(fs, encoding)
				Dim xmlString As String = sr.ReadToEnd()
				' Closing before parsing releases the file while deserialization runs; the Finally
				' block still disposes both streams if reading threw.
				sr.Close()
				fs.Close()

				Return CodeBZStAntwortIdNrEhegatteLebenspartner.Deserialize(xmlString)
			Finally
				If (fs IsNot Nothing) Then fs.Dispose()
				If (sr IsNot Nothing) Then sr.Dispose()
			End Try
		End Function
		#End Region
	End Class
End Namespace
