' Carries the procedure data nested inside the root object: one string and three arrays whose
' items are written as repeated sibling elements. It repeats the root class's XML handling so it
' can also be used on its own. That handling is a lazily cached XmlSerializer, Serialize to
' indented text, Deserialize from a string or a stream, and saving to and loading from a file.
' Each throwing method is paired with Boolean wrappers that report the caught exception through a
' ByRef argument.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization


''' <summary>
''' AnonymousType:=true gives this class no named schema type of its own; it describes only the
''' content of the element that uses it.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSGrunddatenVerfahrensdaten
	
	Private mverfahrensnummer As String
	
	Private minstanzdaten() As TypeGDSInstanzdaten
	
	Private mbeteiligung() As TypeGDSBeteiligung
	
	Private mterminsdaten() As TypeGDSTerminsdaten
	
	Public Property verfahrensnummer() As String
		Get
			Return Me.mverfahrensnummer
		End Get
		Set
			Me.mverfahrensnummer = value
		End Set
	End Property
	
	''' <summary>
	''' Because the XmlElementAttribute has no wrapper, each array item is written as its own
	''' instanzdaten element directly under the parent, and a Nothing array writes nothing.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("instanzdaten")>  _
	Public Property instanzdaten() As TypeGDSInstanzdaten()
		Get
			Return Me.minstanzdaten
		End Get
		Set
			Me.minstanzdaten = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute("beteiligung")>  _
	Public Property beteiligung() As TypeGDSBeteiligung()
		Get
			Return Me.mbeteiligung
		End Get
		Set
			Me.mbeteiligung = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute("terminsdaten")>  _
	Public Property terminsdaten() As TypeGDSTerminsdaten()
		Get
			Return Me.mterminsdaten
		End Get
		Set
			Me.mterminsdaten = value
		End Set
	End Property
	
	Private Shared ReadOnly Property SerializerXml() As XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				Dim sf As XmlSerializerFactory = New XmlSerializerFactory()
				_serializerXml = sf.CreateSerializer(GetType(TypeGDSGrunddatenVerfahrensdaten))
			End If
			Return _serializerXml
		End Get
	End Property
	
	Private Shared _serializerXml As XmlSerializer
	
	''' <summary>
	''' Null and empty strings are treated alike. For verfahrensnummer = "", IsNullOrEmpty gives
	''' True and Not gives False, so no element is written and a reload leaves the property Nothing
	''' rather than "".
	''' </summary>
	Public Overridable Function ShouldSerializeverfahrensnummer() As Boolean
		Return Not ((String.IsNullOrEmpty(Me.verfahrensnummer)) = True)
	End Function
	
	Public Overridable Function Serialize() As String
		Dim sr As StreamReader = Nothing
		Dim ms As MemoryStream = Nothing
		Try 
			ms = New System.IO.MemoryStream()
			Dim writerSettings As XmlWriterSettings = New XmlWriterSettings()
			writerSettings.Indent = true
			writerSettings.IndentChars = "  "
			writerSettings.NewLineOnAttributes = true
			Dim writer As XmlWriter = System.Xml.XmlWriter.Create(ms, writerSettings)
			SerializerXml.Serialize(writer, Me)
			ms.Seek(0, SeekOrigin.Begin)
			sr = New StreamReader(ms)
			Return sr.ReadToEnd()
		Finally 
			If (Not (sr) Is Nothing) Then
				sr.Dispose
			End If
			If (Not (ms) Is Nothing) Then
				ms.Dispose
			End If
		End Try
	End Function
	
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSGrunddatenVerfahrensdaten, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try 
			obj = TypeGDSGrunddatenVerfahrensdaten.Deserialize(input)
			Return true
		Catch ex As Exception
			exception = ex
			Return false
		End Try
	End Function
	
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSGrunddatenVerfahrensdaten) As Boolean
		Dim ex As Exception = Nothing
		Return Deserialize(input, obj, ex)
	End Function
	
	''' <summary>
	''' Input must be a complete XML document whose root element matches what the serializer expects
	''' for this type. The StringReader is disposed in Finally even when parsing throws, and the
	''' exception reaches the caller unchanged.
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String) As TypeGDSGrunddatenVerfahrensdaten
		Dim sr As StringReader = Nothing
		Try 
			sr = New StringReader(input)
			Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),TypeGDSGrunddatenVerfahrensdaten)
		Finally 
			If (Not (sr) Is Nothing) Then
				sr.Dispose
			End If
		End Try
	End Function
	
	''' <summary>
	''' Reads from the stream's current position; the caller keeps the stream, which this method
	''' neither rewinds nor closes.
	''' </summary>
	Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSGrunddatenVerfahrensdaten
		Return CType(SerializerXml.Deserialize(s),TypeGDSGrunddatenVerfahrensdaten)
	End Function
	
	Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
		exception = Nothing
		Try 
			SaveToFile(fileName)
			Return true
		Catch ex As Exception
			exception = ex
			Return false
		End Try
	End Function
	
	Public Overridable Sub SaveToFile(ByVal fileName As String)
		Dim sw As StreamWriter = Nothing
		Try 
			Dim xml As String = Serialize()
			Dim info As FileInfo = New FileInfo(fileName)
			sw = info.CreateText
			sw.WriteLine(xml)
			sw.Close
		Finally 
			If (Not (sw) Is Nothing) Then
				sw.Dispose
			End If
		End Try
	End Sub
	
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSGrunddatenVerfahrensdaten, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try 
			obj = TypeGDSGrunddatenVerfahrensdaten.LoadFromFile(fileName)
			Return true
		Catch ex As Exception
			exception = ex
			Return false
		End Try
	End Function
	
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSGrunddatenVerfahrensdaten) As Boolean
		Dim ex As Exception = Nothing
		Return LoadFromFile(fileName, obj, ex)
	End Function
	
	''' <summary>
	''' FileMode.Open requires an existing file. The text is read in full and both handles are
	''' closed before parsing, so the file is no longer held while the XML is deserialized. The
	''' Finally block repeats the disposal for paths where reading throws.
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSGrunddatenVerfahrensdaten
		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Try 
			file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
			sr = New StreamReader(file)
			Dim xml As String = sr.ReadToEnd
			sr.Close
			file.Close
			Return TypeGDSGrunddatenVerfahrensdaten.Deserialize(xml)
		Finally 
			If (Not (file) Is Nothing) Then
				file.Dispose
			End If
			If (Not (sr) Is Nothing) Then
				sr.Dispose
			End If
		End Try
	End Function
End Class
