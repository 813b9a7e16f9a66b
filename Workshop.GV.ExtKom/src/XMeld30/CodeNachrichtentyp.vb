' Reads and writes CodeNachrichtentyp, a Code subtype that maps to the XML type
' Code.Nachrichtentyp, as XML strings or files. A single XmlSerializer, created lazily, backs
' every path. SaveToFile builds the full text with Serialize and then writes it out, and
' LoadFromFile reads the whole file into a string before Deserialize parses it. The overloads that
' return a Boolean call the throwing versions, catch any exception, and return it ByRef; the
' overloads without an encoding argument use UTF-8.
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
<XmlType("Code.Nachrichtentyp", Namespace:="http://www.osci.de/xinneres/nachrichtentypen/5")>
Public Class CodeNachrichtentyp
	Inherits Code

#Region "Methods"

	''' <summary>
	''' Created when first read, then shared by all conversions of this class.
	''' </summary>
	Private Shared ReadOnly Property Serializer As XmlSerializer
		Get 
			If sSerializer Is Nothing Then sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeNachrichtentyp))
			Return sSerializer
		End Get
	End Property
	''' <summary>
	''' Nothing until the Serializer getter fills it.
	''' </summary>
	Private Shared sSerializer As XmlSerializer

	''' <summary>
	''' Serializes into memory, seeks back to the start, and reads the bytes back as a string using
	''' the same encoding that the writer declared.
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

			' Without rewinding, the reader would start at the end of the stream and return
			' nothing.
			mem.Seek(0, SeekOrigin.Begin)
			stream = New StreamReader(mem, encoding)
			Return stream.ReadToEnd()
		Finally
			If stream IsNot Nothing Then stream.Dispose()
			If mem IsNot Nothing Then mem.Dispose()
		End Try

	End Function
	''' <summary>
	''' Defaults to UTF-8.
	''' </summary>
	Public Overridable Overloads Function Serialize() As String

		Return Me.Serialize(System.Text.Encoding.UTF8)

	End Function
	''' <summary>
	''' Does not throw for bad input. It returns False, obj stays Nothing, and exception holds the
	''' cause.
	''' </summary>
	Overloads Shared Function Deserialize(input As String, ByRef obj As CodeNachrichtentyp, ByRef [exception] As Exception) As Boolean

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
	''' Same result as the form above, but the exception is dropped.
	''' </summary>
	Overloads Shared Function Deserialize(input As String, ByRef obj As CodeNachrichtentyp) As Boolean

		Dim [exception] As Exception = Nothing
		Return Deserialize(input, obj, [exception])

	End Function
	''' <summary>
	''' Malformed XML or XML that does not match this type throws here.
	''' </summary>
	Overloads Shared Function Deserialize(input As String) As CodeNachrichtentyp

		Dim stream As StringReader = Nothing
		Try
			stream = New StringReader(input)
			Return DirectCast(Serializer.Deserialize(Xml.XmlReader.Create(stream)), CodeNachrichtentyp)
		Finally
			If stream IsNot Nothing Then stream.Dispose()
		End Try

	End Function
	''' <summary>
	''' Starts at the stream's current position and leaves s open for the caller.
	''' </summary>
	Overloads Shared Function Deserialize(s As System.IO.Stream) As CodeNachrichtentyp

		Return DirectCast(Serializer.Deserialize(s), CodeNachrichtentyp)

	End Function

	''' <summary>
	''' Turns any exception from the save into a False result plus the exception.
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
	''' The XML string is built completely before the file is opened, so a serializer failure does
	''' not truncate the file. Append False overwrites the file, and WriteLine appends a newline
	''' after the document.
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
	''' Any failure, including a missing file, gives False and leaves obj as Nothing.
	''' </summary>
	Overloads Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As CodeNachrichtentyp, ByRef [exception] As Exception) As Boolean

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
	Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As CodeNachrichtentyp, ByRef [exception] As Exception) As Boolean

		Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, [exception])

	End Function
	Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As CodeNachrichtentyp) As Boolean

		Dim [exception] As Exception = Nothing
		Return LoadFromFile(fileName, obj, [exception])

	End Function
	Overloads Shared Function LoadFromFile(fileName As String) As CodeNachrichtentyp

		Return LoadFromFile(fileName, System.Text.Encoding.UTF8)

	End Function
	''' <summary>
	''' Reads the entire file as text in the given encoding, closes it, and parses the text through
	''' Deserialize(String); the single-argument overload reaches this method with UTF-8.
	''' </summary>
	Overloads Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As CodeNachrichtentyp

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

End Class 'CodeNachrichtentyp

End Namespace 'Workshop.GV.ExtKom.XMeld30
