' Handles XML conversion for CodeNachrichtentypTyp4, a subtype of Code that is serialized as the
' XML type Code.Nachrichtentyp.Typ4. The class keeps one lazily created XmlSerializer and uses it
' for both directions. File saving builds on Serialize, and file loading reads the text and hands
' it to Deserialize(String). Each throwing operation has Boolean companions that catch any
' exception and pass it back ByRef, and the overloads that omit an encoding fall back to UTF-8.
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
<XmlType("Code.Nachrichtentyp.Typ4", Namespace:="http://www.osci.de/xinneres/basisnachricht/5")>
Public Class CodeNachrichtentypTyp4
	Inherits Code

#Region "Methods"

	''' <summary>
	''' Created on the first request and reused afterwards by all serialization in this class.
	''' </summary>
	Private Shared ReadOnly Property Serializer As XmlSerializer
		Get 
			If sSerializer Is Nothing Then sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeNachrichtentypTyp4))
			Return sSerializer
		End Get
	End Property
	''' <summary>
	''' Holds the serializer once the property has created it.
	''' </summary>
	Private Shared sSerializer As XmlSerializer

	''' <summary>
	''' Writes the XML to a MemoryStream with the chosen encoding, rewinds, and reads it back with
	''' that same encoding.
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

			' Moves back to position 0, because after writing the position sits at the end and
			' ReadToEnd would yield an empty string.
			mem.Seek(0, SeekOrigin.Begin)
			stream = New StreamReader(mem, encoding)
			Return stream.ReadToEnd()
		Finally
			If stream IsNot Nothing Then stream.Dispose()
			If mem IsNot Nothing Then mem.Dispose()
		End Try

	End Function
	''' <summary>
	''' Uses UTF-8 as the encoding.
	''' </summary>
	Public Overridable Overloads Function Serialize() As String

		Return Me.Serialize(System.Text.Encoding.UTF8)

	End Function
	''' <summary>
	''' Reports failure through the return value instead of throwing: False, obj Nothing, and the
	''' caught exception in exception.
	''' </summary>
	Overloads Shared Function Deserialize(input As String, ByRef obj As CodeNachrichtentypTyp4, ByRef [exception] As Exception) As Boolean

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
	''' Same as the three-argument form, but the caller does not receive the error.
	''' </summary>
	Overloads Shared Function Deserialize(input As String, ByRef obj As CodeNachrichtentypTyp4) As Boolean

		Dim [exception] As Exception = Nothing
		Return Deserialize(input, obj, [exception])

	End Function
	''' <summary>
	''' Throws on malformed XML or on content that does not fit this type.
	''' </summary>
	Overloads Shared Function Deserialize(input As String) As CodeNachrichtentypTyp4

		Dim stream As StringReader = Nothing
		Try
			stream = New StringReader(input)
			Return DirectCast(Serializer.Deserialize(Xml.XmlReader.Create(stream)), CodeNachrichtentypTyp4)
		Finally
			If stream IsNot Nothing Then stream.Dispose()
		End Try

	End Function
	''' <summary>
	''' Parses from the current stream position and does not close s.
	''' </summary>
	Overloads Shared Function Deserialize(s As System.IO.Stream) As CodeNachrichtentypTyp4

		Return DirectCast(Serializer.Deserialize(s), CodeNachrichtentypTyp4)

	End Function

	''' <summary>
	''' Any exception from saving becomes a False result, and the exception is returned ByRef.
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
	''' Serialization happens before the file is opened, so a failure there leaves the old file
	''' intact. The file is then overwritten, not appended, and WriteLine adds a line break after
	''' the XML.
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
	''' False and obj Nothing on any error, such as a missing file or bad XML.
	''' </summary>
	Overloads Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As CodeNachrichtentypTyp4, ByRef [exception] As Exception) As Boolean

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
	Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As CodeNachrichtentypTyp4, ByRef [exception] As Exception) As Boolean

		Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, [exception])

	End Function
	Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As CodeNachrichtentypTyp4) As Boolean

		Dim [exception] As Exception = Nothing
		Return LoadFromFile(fileName, obj, [exception])

	End Function
	Overloads Shared Function LoadFromFile(fileName As String) As CodeNachrichtentypTyp4

		Return LoadFromFile(fileName, System.Text.Encoding.UTF8)

	End Function
	''' <summary>
	''' Reads the full file as text with the given encoding, closes it, and then parses the string
	''' with Deserialize(String).
	''' </summary>
	Overloads Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As CodeNachrichtentypTyp4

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

End Class 'CodeNachrichtentypTyp4

End Namespace 'Workshop.GV.ExtKom.XMeld30
