' Holds the data of one instance of a procedure: several optional strings, three single child
' values and two arrays, all written as XML elements. Eight ShouldSerialize methods decide which
' single values appear in the output. The two arrays write one element per item and nothing when
' they are Nothing. Conversion runs through a lazily created shared XmlSerializer: Serialize
' writes indented text to memory and returns it, and the Deserialize overloads parse a string or a
' stream. SaveToFile and LoadFromFile pass that same text through a file, with Boolean overloads
' that catch any exception and hand it back through a ByRef argument.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Instanzdaten", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSInstanzdaten
	
	Private minstanznummer As String
	
	Private msachgebiet As CodeGDSSachgebietTyp3
	
	Private msachgebietszusatz As String
	
	Private mauswahl_instanzbehoerde As TypeGDSBehoerde
	
	Private mabteilung As String
	
	Private mverfahrensinstanznummer As String
	
	Private maktenzeichen As TypeGDSAktenzeichen
	
	Private mkurzrubrum As String
	
	Private mverfahrensgegenstand() As TypeGDSVerfahrensgegenstand
	
	Private mtelekommunikation() As TypeGDSKommunikation
	
	Public Property instanznummer() As String
		Get
			Return Me.minstanznummer
		End Get
		Set
			Me.minstanznummer = value
		End Set
	End Property
	
	Public Property sachgebiet() As CodeGDSSachgebietTyp3
		Get
			Return Me.msachgebiet
		End Get
		Set
			Me.msachgebiet = value
		End Set
	End Property
	
	Public Property sachgebietszusatz() As String
		Get
			Return Me.msachgebietszusatz
		End Get
		Set
			Me.msachgebietszusatz = value
		End Set
	End Property
	
	Public Property auswahl_instanzbehoerde() As TypeGDSBehoerde
		Get
			Return Me.mauswahl_instanzbehoerde
		End Get
		Set
			Me.mauswahl_instanzbehoerde = value
		End Set
	End Property
	
	Public Property abteilung() As String
		Get
			Return Me.mabteilung
		End Get
		Set
			Me.mabteilung = value
		End Set
	End Property
	
	Public Property verfahrensinstanznummer() As String
		Get
			Return Me.mverfahrensinstanznummer
		End Get
		Set
			Me.mverfahrensinstanznummer = value
		End Set
	End Property
	
	Public Property aktenzeichen() As TypeGDSAktenzeichen
		Get
			Return Me.maktenzeichen
		End Get
		Set
			Me.maktenzeichen = value
		End Set
	End Property
	
	Public Property kurzrubrum() As String
		Get
			Return Me.mkurzrubrum
		End Get
		Set
			Me.mkurzrubrum = value
		End Set
	End Property
	
	''' <summary>
	''' Because of the XmlElementAttribute, each item becomes a separate verfahrensgegenstand
	''' element with no wrapping container element.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("verfahrensgegenstand")>  _
	Public Property verfahrensgegenstand() As TypeGDSVerfahrensgegenstand()
		Get
			Return Me.mverfahrensgegenstand
		End Get
		Set
			Me.mverfahrensgegenstand = value
		End Set
	End Property
	
	''' <summary>
	''' Items here are likewise repeated telekommunikation elements. Neither array has a
	''' ShouldSerialize method, so a Nothing array simply produces no elements.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("telekommunikation")>  _
	Public Property telekommunikation() As TypeGDSKommunikation()
		Get
			Return Me.mtelekommunikation
		End Get
		Set
			Me.mtelekommunikation = value
		End Set
	End Property
	
	''' <summary>
	''' Built once on first use and then shared, so every Serialize and Deserialize call of this
	''' class goes through this one instance.
	''' </summary>
	Private Shared ReadOnly Property SerializerXml() As XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				Dim sf As XmlSerializerFactory = New XmlSerializerFactory()
				_serializerXml = sf.CreateSerializer(GetType(TypeGDSInstanzdaten))
			End If
			Return _serializerXml
		End Get
	End Property
	
	Private Shared _serializerXml As XmlSerializer
	
	Public Overridable Function ShouldSerializesachgebiet() As Boolean
		Return Not ((Object.Equals(Me.msachgebiet, Nothing)) = True)
	End Function
	
	''' <summary>
	''' For reference-typed children, Object.Equals with Nothing is a null check: a null
	''' auswahl_instanzbehoerde returns False and its element is left out. Any non-null object is
	''' written, even one whose own fields are all empty.
	''' </summary>
	Public Overridable Function ShouldSerializeauswahl_instanzbehoerde() As Boolean
		Return Not ((Object.Equals(Me.mauswahl_instanzbehoerde, Nothing)) = True)
	End Function
	
	Public Overridable Function ShouldSerializeaktenzeichen() As Boolean
		Return Not ((Object.Equals(Me.maktenzeichen, Nothing)) = True)
	End Function
	
	''' <summary>
	''' The string checks omit both Nothing and "". With instanznummer = "1", IsNullOrEmpty gives
	''' False, Not makes it True and the element is written. With instanznummer = "" the element is
	''' skipped, and the property comes back as Nothing after a round trip.
	''' </summary>
	Public Overridable Function ShouldSerializeinstanznummer() As Boolean
		Return Not ((String.IsNullOrEmpty(Me.instanznummer)) = True)
	End Function
	
	Public Overridable Function ShouldSerializesachgebietszusatz() As Boolean
		Return Not ((String.IsNullOrEmpty(Me.sachgebietszusatz)) = True)
	End Function
	
	Public Overridable Function ShouldSerializeabteilung() As Boolean
		Return Not ((String.IsNullOrEmpty(Me.abteilung)) = True)
	End Function
	
	Public Overridable Function ShouldSerializeverfahrensinstanznummer() As Boolean
		Return Not ((String.IsNullOrEmpty(Me.verfahrensinstanznummer)) = True)
	End Function
	
	Public Overridable Function ShouldSerializekurzrubrum() As Boolean
		Return Not ((String.IsNullOrEmpty(Me.kurzrubrum)) = True)
	End Function
	
	''' <summary>
	''' Each call builds a new MemoryStream and writer. The XmlWriterSettings give two-space
	''' indentation and put every attribute on its own line, so the text is larger than compact
	''' output.
	''' </summary>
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
	
	''' <summary>
	''' The outputs are reset first, so a caller reusing its variables never sees a previous object
	''' or exception after a failed parse.
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSInstanzdaten, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try 
			obj = TypeGDSInstanzdaten.Deserialize(input)
			Return true
		Catch ex As Exception
			exception = ex
			Return false
		End Try
	End Function
	
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSInstanzdaten) As Boolean
		Dim ex As Exception = Nothing
		Return Deserialize(input, obj, ex)
	End Function
	
	''' <summary>
	''' A Nothing input makes the StringReader constructor throw ArgumentNullException, and
	''' malformed XML surfaces as an InvalidOperationException from the serializer; both pass to the
	''' caller.
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String) As TypeGDSInstanzdaten
		Dim sr As StringReader = Nothing
		Try 
			sr = New StringReader(input)
			Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),TypeGDSInstanzdaten)
		Finally 
			If (Not (sr) Is Nothing) Then
				sr.Dispose
			End If
		End Try
	End Function
	
	Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSInstanzdaten
		Return CType(SerializerXml.Deserialize(s),TypeGDSInstanzdaten)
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
	
	''' <summary>
	''' Serialize is called before FileInfo.CreateText, so if serialization throws, the target file
	''' is neither created nor truncated; once the file is opened, any earlier content is replaced.
	''' </summary>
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
	
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSInstanzdaten, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try 
			obj = TypeGDSInstanzdaten.LoadFromFile(fileName)
			Return true
		Catch ex As Exception
			exception = ex
			Return false
		End Try
	End Function
	
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSInstanzdaten) As Boolean
		Dim ex As Exception = Nothing
		Return LoadFromFile(fileName, obj, ex)
	End Function
	
	''' <summary>
	''' The whole file is read into a string first and passed to the string overload, so the
	''' encoding the StreamReader detects decides how the bytes become text. A missing file throws
	''' FileNotFoundException from the FileStream constructor.
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSInstanzdaten
		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Try 
			file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
			sr = New StreamReader(file)
			Dim xml As String = sr.ReadToEnd
			sr.Close
			file.Close
			Return TypeGDSInstanzdaten.Deserialize(xml)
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
