' Defines NachrichtG2G, an abstract XML message type with one nachrichtenkopf child element and
' six string attributes, plus its XML string and file conversions. XmlInclude registers the
' derived typeNachrichtG2G with the shared serializer, so a derived instance serialized through
' this class carries an xsi:type marker. Because the class is MustInherit, input to Deserialize
' must name a concrete derived type in the same way. Saving goes through Serialize and loading
' goes through Deserialize(String), and the Boolean overloads catch any exception and return it
' ByRef, with UTF-8 used where no encoding is given.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

Namespace XMeld30

''' <summary>
''' Beschreibung Serialisierungs-Code: https://msdn.microsoft.com/de-de/library/system.xml.serialization.xmlserializer(v=vs.90).aspx
''' </summary>
<Serializable()>
<XmlInclude(GetType(typeNachrichtG2G))>
<System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.4084.0")>
<DebuggerStepThrough()>
<System.ComponentModel.DesignerCategory("code")>
<XmlType("Nachricht.G2G", Namespace:="http://www.osci.de/xinneres/basisnachricht/5")>
Public MustInherit Class NachrichtG2G

#Region "Properties"

	''' <summary>
	''' Written as a child element without a namespace prefix.
	''' </summary>
	<XmlElementAttribute(Form:=Xml.Schema.XmlSchemaForm.Unqualified)>
	Public Property nachrichtenkopf() As NachrichtenkopfG2G

	''' <summary>
	''' The string properties below are written as XML attributes, and the serializer leaves out any
	''' attribute whose value is Nothing.
	''' </summary>
	<XmlAttributeAttribute()>
	Public Property produkt() As String

	<XmlAttributeAttribute()>
	Public Property produkthersteller() As String

	<XmlAttributeAttribute()>
	Public Property produktversion() As String

	<XmlAttributeAttribute()>
	Public Property standard() As String

	<XmlAttributeAttribute()>
	Public Property test() As String

	<XmlAttributeAttribute()>
	Public Property version() As String

#End Region 'Properties

#Region "Methods"

	''' <summary>
	''' Created for the base type on first use; thanks to XmlInclude it also handles
	''' typeNachrichtG2G instances.
	''' </summary>
	Private Shared ReadOnly Property Serializer As XmlSerializer
		Get 
			If sSerializer Is Nothing Then sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(NachrichtG2G))
			Return sSerializer
		End Get
	End Property
	''' <summary>
	''' Belongs to NachrichtG2G only; typeNachrichtG2G keeps its own separate field.
	''' </summary>
	Private Shared sSerializer As XmlSerializer

	''' <summary>
	''' Writes through the base-type serializer into memory, rewinds, and decodes the bytes with the
	''' same encoding. For a typeNachrichtG2G instance, the output adds an xsi:type attribute that
	''' names the derived type.
	''' </summary>
	Public Overridable Function Serialize(encoding As System.Text.Encoding) As String

		Dim stream As StreamReader = Nothing
		Dim mem As MemoryStream = Nothing
		Try
			mem = New MemoryStream()
			Dim setMem As XmlWriterSettings = New XmlWriterSettings()
			setMem.Encoding = encoding
			Dim writer As XmlWriter = XmlWriter.Create(mem, setMem)
			Serializer.Serialize(writer, Me)

			' Needed because the position sits at the end after writing, and reading from there
			' would give an empty string.
			mem.Seek(0, SeekOrigin.Begin)
			stream = New StreamReader(mem, encoding)
			Return stream.ReadToEnd()
		Finally
			If stream IsNot Nothing Then stream.Dispose()
			If mem IsNot Nothing Then mem.Dispose()
		End Try

	End Function
	''' <summary>
	''' Uses UTF-8.
	''' </summary>
	Public Overridable Function Serialize() As String

		Return Me.Serialize(System.Text.Encoding.UTF8)

	End Function
	''' <summary>
	''' Returns False with obj Nothing and the caught exception, rather than throwing.
	''' </summary>
	Public Shared Function Deserialize(input As String, ByRef obj As NachrichtG2G, ByRef [exception] As Exception) As Boolean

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
	''' Same as the three-argument form, but the exception is discarded.
	''' </summary>
	Public Shared Function Deserialize(input As String, ByRef obj As NachrichtG2G) As Boolean

		Dim [exception] As Exception = Nothing
		Return Deserialize(input, obj, [exception])

	End Function
	''' <summary>
	''' The result is always a derived instance, since the abstract type cannot be created. XML
	''' without a matching xsi:type fails here.
	''' </summary>
	Public Shared Function Deserialize(input As String) As NachrichtG2G

		Dim stream As StringReader = Nothing
		Try
			stream = New StringReader(input)
			Return DirectCast(Serializer.Deserialize(Xml.XmlReader.Create(stream)), NachrichtG2G)
		Finally
			If stream IsNot Nothing Then stream.Dispose()
		End Try

	End Function
	''' <summary>
	''' Reads from the current position of s and leaves the stream open.
	''' </summary>
	Public Shared Function Deserialize(s As System.IO.Stream) As NachrichtG2G

		Return DirectCast(Serializer.Deserialize(s), NachrichtG2G)

	End Function

	''' <summary>
	''' Returns False and the exception instead of throwing when saving fails.
	''' </summary>
	Public Overridable Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef [exception] As Exception) As Boolean

		[exception] = Nothing
		Try
			SaveToFile(fileName, encoding)
			Return True
		Catch ex As Exception
			[exception] = ex
			Return False
		End Try

	End Function
	Public Overridable Function SaveToFile(fileName As String, ByRef [exception] As Exception) As Boolean

		Return SaveToFile(fileName, System.Text.Encoding.UTF8, [exception])

	End Function
	Public Overridable Sub SaveToFile(fileName As String)

		SaveToFile(fileName, System.Text.Encoding.UTF8)

	End Sub
	''' <summary>
	''' The full XML is built before the file is opened, so a serialization error does not touch an
	''' existing file. The file is then overwritten, and WriteLine adds a trailing line break.
	''' </summary>
	Public Overridable Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)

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
	''' False with obj Nothing on any failure, including a missing file.
	''' </summary>
	Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As NachrichtG2G, ByRef [exception] As Exception) As Boolean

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
	Public Shared Function LoadFromFile(fileName As String, ByRef obj As NachrichtG2G, ByRef [exception] As Exception) As Boolean

		Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, [exception])

	End Function
	Public Shared Function LoadFromFile(fileName As String, ByRef obj As NachrichtG2G) As Boolean

		Dim [exception] As Exception = Nothing
		Return LoadFromFile(fileName, obj, [exception])

	End Function
	Public Shared Function LoadFromFile(fileName As String) As NachrichtG2G

		Return LoadFromFile(fileName, System.Text.Encoding.UTF8)

	End Function
	''' <summary>
	''' Reads all the text with the given encoding, closes the file, and parses the text through
	''' Deserialize(String).
	''' </summary>
	Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As NachrichtG2G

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

End Class 'NachrichtG2G

End Namespace 'Workshop.GV.ExtKom.XMeld30
