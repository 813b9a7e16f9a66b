' Provides the concrete message class typeNachrichtG2G, which inherits NachrichtG2G's header and
' attributes and maps to the XML type type.Nachricht.G2G. It keeps its own lazily created
' XmlSerializer for this exact type, separate from the base class's serializer. Its Overloads
' members have the same signatures as the base members and shadow them, so the serializer that
' runs depends on the declared type of the variable used for the call. Saving and loading use
' Serialize and Deserialize(String), and the Boolean overloads report exceptions ByRef, with UTF-8
' as the default encoding.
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
<XmlType("type.Nachricht.G2G", Namespace:="http://www.osci.de/xmeld30")>
Public Class typeNachrichtG2G
	Inherits NachrichtG2G

#Region "Methods"

	''' <summary>
	''' A separate serializer for the derived type, created on first use and reused after that.
	''' </summary>
	Private Shared ReadOnly Property Serializer As XmlSerializer
		Get 
			If sSerializer Is Nothing Then sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(typeNachrichtG2G))
			Return sSerializer
		End Get
	End Property
	''' <summary>
	''' Nothing until the Serializer property creates it.
	''' </summary>
	Private Shared sSerializer As XmlSerializer

	''' <summary>
	''' Shadows the base method. It writes to memory with this class's serializer, rewinds, and
	''' reads back with the same encoding. A call through a NachrichtG2G-typed variable runs the
	''' base version instead.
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

			' After writing, the position sits at the end, so this seek is what makes ReadToEnd
			' return the document.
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
	''' Returns False, obj Nothing, and the exception on invalid input; it does not throw.
	''' </summary>
	Overloads Shared Function Deserialize(input As String, ByRef obj As typeNachrichtG2G, ByRef [exception] As Exception) As Boolean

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
	''' Like the form above, but the error is not returned.
	''' </summary>
	Overloads Shared Function Deserialize(input As String, ByRef obj As typeNachrichtG2G) As Boolean

		Dim [exception] As Exception = Nothing
		Return Deserialize(input, obj, [exception])

	End Function
	''' <summary>
	''' Throws if the XML is malformed or does not match this type.
	''' </summary>
	Overloads Shared Function Deserialize(input As String) As typeNachrichtG2G

		Dim stream As StringReader = Nothing
		Try
			stream = New StringReader(input)
			Return DirectCast(Serializer.Deserialize(Xml.XmlReader.Create(stream)), typeNachrichtG2G)
		Finally
			If stream IsNot Nothing Then stream.Dispose()
		End Try

	End Function
	''' <summary>
	''' Parses from the current position and leaves the caller's stream open.
	''' </summary>
	Overloads Shared Function Deserialize(s As System.IO.Stream) As typeNachrichtG2G

		Return DirectCast(Serializer.Deserialize(s), typeNachrichtG2G)

	End Function

	''' <summary>
	''' Wraps the throwing save and converts any exception into False.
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
	''' Serializes before opening the file, so a failure leaves the existing file as it was. The
	''' file is overwritten, and a newline follows the XML.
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
	''' Any failure gives False and obj Nothing.
	''' </summary>
	Overloads Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As typeNachrichtG2G, ByRef [exception] As Exception) As Boolean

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
	Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As typeNachrichtG2G, ByRef [exception] As Exception) As Boolean

		Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, [exception])

	End Function
	Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As typeNachrichtG2G) As Boolean

		Dim [exception] As Exception = Nothing
		Return LoadFromFile(fileName, obj, [exception])

	End Function
	Overloads Shared Function LoadFromFile(fileName As String) As typeNachrichtG2G

		Return LoadFromFile(fileName, System.Text.Encoding.UTF8)

	End Function
	''' <summary>
	''' Reads the whole file as text with the given encoding, closes it, and parses the text through
	''' Deserialize(String), which uses this class's serializer.
	''' </summary>
	Overloads Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As typeNachrichtG2G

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

End Class 'typeNachrichtG2G

End Namespace 'Workshop.GV.ExtKom.XMeld30
