' Converts a CodeDVDVBehoerdenschluessel, a subtype of Code mapped to the XML type
' Code.DVDV.Behoerdenschluessel, to and from XML text and files. Every conversion goes through one
' shared XmlSerializer that is created on first use. Save and load layer on top of the string
' methods: saving serializes in memory and then writes the text, and loading reads all the text
' and then parses it. The Boolean overloads wrap the throwing ones, catch every exception, and
' report it through ByRef arguments; the shorter overloads default to UTF-8.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

Namespace XMeld30

''' <summary>
''' Beschreibung Serialisierungs-Code: https://msdn.microsoft.com/de-de/library/system.xml.serialization.xmlserializer(v=vs.90).aspx
''' </summary>
<Serializable()>
<System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.4084.0")>
<DebuggerStepThrough()>
<System.ComponentModel.DesignerCategory("code")>
<XmlType("Code.DVDV.Behoerdenschluessel", Namespace:="http://www.osci.de/xinneres/behoerde/5")>
Public Class CodeDVDVBehoerdenschluessel
	Inherits Code

#Region "Methods"

	''' <summary>
	''' Built on the first access and then reused by every Serialize and Deserialize call in this
	''' class.
	''' </summary>
	Private Shared ReadOnly Property Serializer As XmlSerializer
		Get 
			If sSerializer Is Nothing Then sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeDVDVBehoerdenschluessel))
			Return sSerializer
		End Get
	End Property
	''' <summary>
	''' Stays Nothing until the Serializer property is first read.
	''' </summary>
	Private Shared sSerializer As XmlSerializer

	''' <summary>
	''' Writes the XML into a MemoryStream, rewinds it, and decodes it with the same encoding, so
	''' the XML declaration and the returned text agree on the charset.
	''' </summary>
	Public Overridable Overloads Function Serialize(encoding As System.Text.Encoding) As String

		Dim stream As StreamReader = Nothing
		Dim mem As MemoryStream = Nothing
		Try
			mem = New MemoryStream()
			Dim setMem As XmlWriterSettings = New XmlWriterSettings()
			setMem.Encoding = encoding
			Dim writer As XmlWriter = XmlWriter.Create(mem, setMem)
			Serializer.Serialize(writer, Me)

			' The writer leaves the stream position at the end, so without this seek ReadToEnd
			' would return an empty string.
			mem.Seek(0, SeekOrigin.Begin)
			stream = New StreamReader(mem, encoding)
			Return stream.ReadToEnd()
		Finally
			If stream IsNot Nothing Then stream.Dispose()
			If mem IsNot Nothing Then mem.Dispose()
		End Try

	End Function
	''' <summary>
	''' Uses UTF-8, so the declaration reads encoding="utf-8".
	''' </summary>
	Public Overridable Overloads Function Serialize() As String

		Return Me.Serialize(System.Text.Encoding.UTF8)

	End Function
	''' <summary>
	''' Never throws. On bad XML it returns False, leaves obj as Nothing and puts the caught error
	''' in exception.
	''' </summary>
	Overloads Shared Function Deserialize(input As String, ByRef obj As CodeDVDVBehoerdenschluessel, ByRef [exception] As Exception) As Boolean

		[exception] = Nothing
		obj = Nothing
		Try
			obj = Deserialize(input)
			Return True
		Catch ex As Exception
			[exception] = ex
			Return False
		End Try

	End Function
	''' <summary>
	''' Gives the same True or False result as the three-argument form but discards the error.
	''' </summary>
	Overloads Shared Function Deserialize(input As String, ByRef obj As CodeDVDVBehoerdenschluessel) As Boolean

		Dim [exception] As Exception = Nothing
		Return Deserialize(input, obj, [exception])

	End Function
	''' <summary>
	''' Throws on malformed XML or on XML that does not match this type; the wrapper overloads above
	''' turn that into False.
	''' </summary>
	Overloads Shared Function Deserialize(input As String) As CodeDVDVBehoerdenschluessel

		Dim stream As StringReader = Nothing
		Try
			stream = New StringReader(input)
			Return DirectCast(Serializer.Deserialize(Xml.XmlReader.Create(stream)), CodeDVDVBehoerdenschluessel)
		Finally
			If stream IsNot Nothing Then stream.Dispose()
		End Try

	End Function
	''' <summary>
	''' Reads from the stream's current position and does not dispose s, so the caller keeps
	''' ownership of it.
	''' </summary>
	Overloads Shared Function Deserialize(s As System.IO.Stream) As CodeDVDVBehoerdenschluessel

		Return DirectCast(Serializer.Deserialize(s), CodeDVDVBehoerdenschluessel)

	End Function

	''' <summary>
	''' Catches any failure from the save below and returns False with the error in exception
	''' instead of throwing.
	''' </summary>
	Public Overridable Overloads Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef [exception] As Exception) As Boolean

		[exception] = Nothing
		Try
			SaveToFile(fileName, encoding)
			Return True
		Catch ex As Exception
			[exception] = ex
			Return False
		End Try

	End Function
	Public Overridable Overloads Function SaveToFile(fileName As String, ByRef [exception] As Exception) As Boolean

		Return SaveToFile(fileName, System.Text.Encoding.UTF8, [exception])

	End Function
	Public Overridable Overloads Sub SaveToFile(fileName As String)

		SaveToFile(fileName, System.Text.Encoding.UTF8)

	End Sub
	''' <summary>
	''' Serializes first, so a serialization error leaves an existing file untouched. The writer
	''' then replaces the file because append is False, and WriteLine adds a line break after the
	''' XML.
	''' </summary>
	Public Overridable Overloads Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)

		Dim streamWriter As StreamWriter = Nothing
		Try
			Dim xml As String = Serialize(encoding)

			streamWriter = New StreamWriter(fileName, False, encoding)
			streamWriter.WriteLine(xml)
			streamWriter.Close()
		Finally
			If streamWriter IsNot Nothing Then streamWriter.Dispose()
		End Try

	End Sub
	''' <summary>
	''' Returns False with obj Nothing on any failure, for example a missing file or unparsable
	''' content.
	''' </summary>
	Overloads Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As CodeDVDVBehoerdenschluessel, ByRef [exception] As Exception) As Boolean

		[exception] = Nothing
		obj = Nothing
		Try
			obj = LoadFromFile(fileName, encoding)
			Return True
		Catch ex As Exception
			[exception] = ex
			Return False
		End Try

	End Function
	Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As CodeDVDVBehoerdenschluessel, ByRef [exception] As Exception) As Boolean

		Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, [exception])

	End Function
	Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As CodeDVDVBehoerdenschluessel) As Boolean

		Dim [exception] As Exception = Nothing
		Return LoadFromFile(fileName, obj, [exception])

	End Function
	Overloads Shared Function LoadFromFile(fileName As String) As CodeDVDVBehoerdenschluessel

		Return LoadFromFile(fileName, System.Text.Encoding.UTF8)

	End Function
	''' <summary>
	''' Opens the file read-only, reads all of it as text in the given encoding, and passes the
	''' string to Deserialize(String). For example, LoadFromFile("x.xml") arrives here with UTF-8.
	''' </summary>
	Overloads Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As CodeDVDVBehoerdenschluessel

		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Try
			file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
			sr = New StreamReader(file, encoding)
			Dim xml As String = sr.ReadToEnd()
			sr.Close()
			file.Close()
			Return Deserialize(xml)
		Finally
			If file IsNot Nothing Then file.Dispose()
			If sr IsNot Nothing Then sr.Dispose()
		End Try

	End Function

#End Region 'Methods

End Class 'CodeDVDVBehoerdenschluessel

End Namespace 'Workshop.GV.ExtKom.XMeld30
