' Maps the schema type Code.BZSt.Hinweis.auf.Inkonsistenz.Rolle.beteiligte.Person in the xmeld30
' namespace onto the inherited Code type. It provides XML round trips through strings, streams and
' files. One XmlSerializer is created on first use and kept in a shared field for all later calls.
' SaveToFile builds the XML string with Serialize and then writes it, and LoadFromFile reads the
' file as text and parses it with the string Deserialize. Each overload that returns Boolean wraps
' a throwing counterpart, clears its ByRef outputs first and returns False with the exception
' instead of throwing.
Option Strict On
Option Explicit On

Imports System
Imports System.Text
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Namespace XMeld30
	''' <summary>
	''' TypeName and Namespace in the XmlType attribute, not the class name, determine how this type
	''' is named in XML.
	''' </summary>
	<Serializable> _
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
	<System.Diagnostics.DebuggerStepThroughAttribute()> _
	<System.ComponentModel.DesignerCategoryAttribute("code")> _
	<XmlTypeAttribute(TypeName:="Code.BZSt.Hinweis.auf.Inkonsistenz.Rolle.beteiligte.Person", [Namespace]:="http://www.osci.de/xmeld30")> _
	Public Class CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson
		Inherits Workshop.GV.ExtKom.XMeld30.Code

		#Region "Serialisierungs-Methoden"
		''' <summary>
		''' Shared by every instance; it is created once by the Serializer property and reused
		''' afterwards.
		''' </summary>
		Private Shared sSerializer As XmlSerializer
		''' <summary>
		''' XmlSerializer requires this public parameterless constructor to create instances while
		''' deserializing.
		''' </summary>
		Public Sub New()
			MyBase.New
		End Sub


		Private Shared ReadOnly Property Serializer() As XmlSerializer
		Get
			' Only the first access creates the serializer for this exact type; every later access
			' returns the same instance.
			If (sSerializer Is Nothing) Then
				sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson))
			End If

			Return sSerializer
		End Get
		End Property

		''' <summary>
		''' Serialisiert das Objekt als XML-String.
		''' </summary>
		Public Overridable Overloads Function Serialize(encoding As System.Text.Encoding) As String
			' Writes the object as XML into memory with the given encoding and decodes it back
			' into a String, so the declaration names that encoding.
			Dim reader As System.IO.StreamReader = Nothing
			Dim mem As System.IO.MemoryStream = Nothing

			Try
				mem = New System.IO.MemoryStream()
				Dim settings As XmlWriterSettings = New XmlWriterSettings()
				settings.Encoding = encoding
				Dim writer As XmlWriter = XmlWriter.Create(mem, settings)

				' Uses the shared serializer, passing Me so the current instance is written.
				Serializer.Serialize(writer, Me)
			
				' The position is at the end after writing; seeking to the start is what lets
				' ReadToEnd return the document instead of an empty string.
				mem.Seek(0, SeekOrigin.Begin)
				reader = New StreamReader(mem, encoding)
				Return reader.ReadToEnd()
			Finally
				If (reader IsNot Nothing) Then reader.Dispose()
				If (mem IsNot Nothing) Then mem.Dispose()
			End Try
		End Function

		''' <summary>
		''' Uses UTF-8, the same default as the file overloads that take no encoding.
		''' </summary>
		Public Overridable Overloads Function Serialize() As String
			Return Serialize(System.Text.Encoding.UTF8)
		End Function

		''' <summary>
		''' Deserialisiert die als String vorliegenden Daten zu einem Objekt der gleichen Klasse.
		''' </summary>
		Public Shared Function Deserialize(input As String, ByRef obj As CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson, ByRef exception As System.Exception) As Boolean
			' obj and exception are reset before parsing, so after a failed call obj is Nothing
			' and exception holds the cause.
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
		''' Discards the exception; callers see only the Boolean result and obj.
		''' </summary>
		Public Shared Function Deserialize(input As String, ByRef obj As CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson) As Boolean
			Dim ex As System.Exception = Nothing
			Return Deserialize(input, obj, ex)
		End Function

		''' <summary>
		''' Parses via an XmlReader over a StringReader; malformed XML or a root that does not match
		''' this type throws, and the StringReader is disposed either way.
		''' </summary>
		Public Shared Function Deserialize(input As String) As CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson
			Dim inputReader As System.IO.StringReader = Nothing
			Try
				inputReader = New StringReader(input)

				Return CType(Workshop.GV.ExtKom.XMeld30.CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson.Serializer.Deserialize(XmlReader.Create(inputReader)), CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson)
			Finally
				If (inputReader IsNot Nothing) Then inputReader.Dispose()
			End Try
		End Function

		''' <summary>
		''' Starts reading at the stream's current position and does not dispose the stream; the
		''' caller keeps ownership.
		''' </summary>
		Public Shared Function Deserialize(s As Stream) As CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson
			Return CType(Workshop.GV.ExtKom.XMeld30.CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson.Serializer.Deserialize(s), CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson)
		End Function

		''' <summary>
		''' Serializes current object into file
		''' </summary>
		''' <param name="fileName">the full path of the file</param>
		''' <param name="encoding">the file encoding (default: UTF-8)</param>
		Public Overridable Overloads Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
			' Catches every exception from the throwing SaveToFile and returns it through
			' exception, with False as the result.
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
		''' Serialize runs before the StreamWriter is created, so an error while building the XML
		''' leaves any existing file untouched.
		''' </summary>
		Public Overridable Overloads Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)
			Dim writer As StreamWriter = Nothing
			Try
				Dim xmlString As String = Serialize(encoding)
				' Opens with append False, so an existing file is replaced rather than extended.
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
		Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson, ByRef exception As System.Exception) As Boolean
			' On success obj holds the loaded object and exception is Nothing; on failure obj
			' stays Nothing and exception carries the cause.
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

		Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson, ByRef exception As System.Exception) As Boolean
			Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
		End Function

		''' <summary>
		''' Uses UTF-8 and discards the exception, so failure appears only as False with obj set to
		''' Nothing.
		''' </summary>
		Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson) As Boolean
			Dim ex As System.Exception = Nothing
			Return LoadFromFile(fileName, obj, ex)
		End Function

		Public Shared Function LoadFromFile(fileName As String) As CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson
			Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
		End Function

		''' <summary>
		''' Loads the entire file as text in the given encoding and hands it to the string
		''' Deserialize for parsing.
		''' </summary>
		Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson
			Dim fs As FileStream = Nothing
			Dim sr As StreamReader = Nothing
			Try
				' FileMode.Open with read access throws if the file does not exist; nothing is
				' created.
				fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
				sr = New StreamReader(fs, encoding)
				Dim xmlString As String = sr.ReadToEnd()
				' Both streams are closed before parsing, freeing the file during deserialization;
				' the Finally block disposes them again if ReadToEnd threw.
				sr.Close()
				fs.Close()

				Return CodeBZStHinweisaufInkonsistenzRollebeteiligtePerson.Deserialize(xmlString)
			Finally
				If (fs IsNot Nothing) Then fs.Dispose()
				If (sr IsNot Nothing) Then sr.Dispose()
			End Try
		End Function
		#End Region
	End Class
End Namespace
