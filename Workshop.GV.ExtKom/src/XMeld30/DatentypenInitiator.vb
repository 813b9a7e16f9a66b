' Maps free-search request data between XML and objects. There is a top-level record holding a
' person-data block and an identifying string. The person data holds nested name, birth, dwelling,
' death and gender objects, five lists and three flags. The dwelling holds an address, a move-in
' date and a landlord, and the address holds one of three address kinds in a single item. Each
' class has the same helpers: a shared XmlSerializer built on first use, Serialize to a string,
' Deserialize from a string or stream, and SaveToFile and LoadFromFile. Most overloads funnel into
' the encoding-taking Serialize, Deserialize(String) or the encoding-taking LoadFromFile, with
' UTF-8 as the default, and the Boolean forms return the caught exception through a ByRef
' parameter.
Imports System.Xml.Serialization
Imports System.Text


Namespace XMeld30
	
	
	''' <summary>
	''' Top-level record of the free-search data. XmlSerializer maps each public read/write property
	''' to a child element within the XML type named in the attribute.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FreieSuche.Abrufdaten", [Namespace]:="http://www.osci.de/xmeld30")>  _
	Public Class typeFreieSucheAbrufdaten
		
		''' <summary>
		''' Set to an empty instance by the constructor, so a fresh object writes an empty
		''' personendaten element instead of omitting it.
		''' </summary>
		Private mpersonendaten As typeFreieSucheAbrufdatenPersonendaten
		
		''' <summary>
		''' Starts as Nothing, and while it stays Nothing XmlSerializer writes no element for it.
		''' </summary>
		Private midentifikationsmerkmal As String
		
		''' <summary>
		''' One serializer per class, shared by every instance. It is filled on first access through
		''' Serializer and reused by every later call instead of being rebuilt.
		''' </summary>
		Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
		
		Public Sub New()
			MyBase.New
			' XmlSerializer creates objects through this parameterless constructor and then
			' assigns what it reads. If the input has no personendaten element, the property keeps
			' this empty instance rather than becoming Nothing.
			Me.mpersonendaten = New typeFreieSucheAbrufdatenPersonendaten
		End Sub
		
		Public Property personendaten() As typeFreieSucheAbrufdatenPersonendaten
			Get
				Return Me.mpersonendaten
			End Get
			Set
				Me.mpersonendaten = value
			End Set
		End Property
		
		Public Property identifikationsmerkmal() As String
			Get
				Return Me.midentifikationsmerkmal
			End Get
			Set
				Me.midentifikationsmerkmal = value
			End Set
		End Property
		
		Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
			Get
				' A plain null check with no lock. The first caller builds the serializer for this
				' exact type, and all later calls of this class reuse it.
				If (sSerializer Is Nothing) Then
					sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAbrufdaten))
				End If
				Return sSerializer
			End Get
		End Property
		
		''' <summary>
		''' Builds the XML in memory: the serializer writes through an XmlWriter into a
		''' MemoryStream, which is then read back as a string. The same encoding goes to the writer,
		''' so the XML declaration names it, and to the reader that decodes the bytes. Because this
		''' is Overridable and every SaveToFile overload calls it, an override changes what gets
		''' saved.
		''' </summary>
		Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
			Dim streamReader As System.IO.StreamReader = Nothing
			Dim memoryStream As System.IO.MemoryStream = Nothing
			Try
				memoryStream = New System.IO.MemoryStream()
				Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
				xmlWriterSettings.Encoding = encoding
				Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
				Serializer.Serialize(xmlWriter, Me)
				' After serializing, the position sits at the end of the written bytes. Without
				' rewinding, ReadToEnd would return an empty string.
				memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
				' The reader decodes with the given encoding and by default skips a byte order
				' mark. With UTF-8, the returned string therefore starts at the XML declaration,
				' not at a mark character.
				streamReader = New System.IO.StreamReader(memoryStream, encoding)
				Return streamReader.ReadToEnd
			Finally
				' Disposing the reader also closes the MemoryStream it wraps. The second check
				' covers an exception thrown before the reader was created.
				If (streamReader IsNot Nothing) Then
					streamReader.Dispose
				End If
				If (memoryStream IsNot Nothing) Then
					memoryStream.Dispose
				End If
			End Try
		End Function
		
		''' <summary>
		''' Same as the encoding overload, with UTF-8.
		''' </summary>
		Public Overridable Function Serialize() As String
			Return Serialize(System.Text.Encoding.UTF8)
		End Function
		
		''' <summary>
		''' Non-throwing parse. obj and exception are cleared first, so failure gives False, obj
		''' Nothing and the caught exception, while success gives True with exception Nothing. Any
		''' exception is caught, e.g. ArgumentNullException for a Nothing input or
		''' InvalidOperationException from XmlSerializer for malformed XML.
		''' </summary>
		Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAbrufdaten, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try
				obj = Deserialize(input)
				Return true
			Catch ex As System.Exception
				exception = ex
				Return false
			End Try
		End Function
		
		''' <summary>
		''' Like the three-argument form, but the exception is dropped and only the Boolean and obj
		''' reach the caller.
		''' </summary>
		Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAbrufdaten) As Boolean
			Dim exception As System.Exception = Nothing
			Return Deserialize(input, obj, exception)
		End Function
		
		''' <summary>
		''' Throwing parse that the other string overloads and LoadFromFile rely on. The input is
		''' already-decoded text, so an encoding named in its XML declaration does not change how it
		''' is read.
		''' </summary>
		Public Shared Function Deserialize(ByVal input As String) As typeFreieSucheAbrufdaten
			Dim stringReader As System.IO.StringReader = Nothing
			Try
				stringReader = New System.IO.StringReader(input)
				' The cast matches because the serializer was built for this exact type. Read
				' errors appear as exceptions from Deserialize instead.
				Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), typeFreieSucheAbrufdaten)
			Finally
				If (stringReader IsNot Nothing) Then
					stringReader.Dispose
				End If
			End Try
		End Function
		
		''' <summary>
		''' Reads from the stream's current position and leaves the stream open, so the caller still
		''' owns and disposes it. Unlike the string overload, the serializer decodes the bytes
		''' itself.
		''' </summary>
		Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeFreieSucheAbrufdaten
			Return CType(Serializer.Deserialize(s), typeFreieSucheAbrufdaten)
		End Function
		
		''' <summary>
		''' Reports failure through the return value and the ByRef exception instead of throwing.
		''' exception is cleared first, so it is Nothing after a success.
		''' </summary>
		Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			Try
				SaveToFile(fileName, encoding)
				Return true
			Catch e As System.Exception
				exception = e
				Return false
			End Try
		End Function
		
		''' <summary>
		''' Boolean form with UTF-8 as the encoding.
		''' </summary>
		Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
			Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
		End Function
		
		''' <summary>
		''' Throwing form with UTF-8 as the encoding.
		''' </summary>
		Public Overridable Sub SaveToFile(ByVal fileName As String)
			SaveToFile(fileName, System.Text.Encoding.UTF8)
		End Sub
		
		''' <summary>
		''' Core save, reached by every other SaveToFile overload. An override therefore changes all
		''' of them.
		''' </summary>
		Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
			Dim streamWriter As System.IO.StreamWriter = Nothing
			Try
				' The XML is built before the file is opened, so a serialization error throws
				' before an existing file is touched.
				Dim xmlString As String = Serialize(encoding)
				' Append is False, so an existing file is overwritten and a missing one is
				' created. The bytes use the same encoding that the XML declaration names.
				streamWriter = New System.IO.StreamWriter(fileName, false, encoding)
				' WriteLine adds a line terminator after the XML. On loading, the XML reader
				' accepts it as whitespace after the root element.
				streamWriter.WriteLine(xmlString)
				' Close flushes the text on success. The Finally block's Dispose covers the path
				' where WriteLine throws.
				streamWriter.Close
			Finally
				If (streamWriter IsNot Nothing) Then
					streamWriter.Dispose
				End If
			End Try
		End Sub
		
		''' <summary>
		''' Non-throwing load. obj and exception are reset first, so a missing file, an unreadable
		''' file or bad XML each give False with obj Nothing and the exception set.
		''' </summary>
		Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeFreieSucheAbrufdaten, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try
				obj = LoadFromFile(fileName, encoding)
				Return true
			Catch ex As System.Exception
				exception = ex
				Return false
			End Try
		End Function
		
		''' <summary>
		''' UTF-8 default for the Boolean form that keeps the exception.
		''' </summary>
		Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAbrufdaten, ByRef exception As System.Exception) As Boolean
			Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
		End Function
		
		''' <summary>
		''' Drops the exception, leaving only the Boolean and obj for the caller.
		''' </summary>
		Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAbrufdaten) As Boolean
			Dim exception As System.Exception = Nothing
			Return LoadFromFile(fileName, obj, exception)
		End Function
		
		''' <summary>
		''' Throwing load with UTF-8 as the encoding.
		''' </summary>
		Public Shared Function LoadFromFile(ByVal fileName As String) As typeFreieSucheAbrufdaten
			Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
		End Function
		
		''' <summary>
		''' Core load, reached by every other LoadFromFile overload. It reads the whole file into a
		''' string and passes it to Deserialize(String).
		''' </summary>
		Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeFreieSucheAbrufdaten
			Dim fileStream As System.IO.FileStream = Nothing
			Dim streamReader As System.IO.StreamReader = Nothing
			Try
				' FileMode.Open throws FileNotFoundException for a missing file instead of
				' creating it, and the access is read-only.
				fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
				' A byte order mark in the file overrides the encoding passed. A file with a
				' UTF-16 mark is still decoded correctly when UTF-8 is given.
				streamReader = New System.IO.StreamReader(fileStream, encoding)
				Dim xmlString As String = streamReader.ReadToEnd
				streamReader.Close
				fileStream.Close
				' Both streams are closed before parsing, so the file is not held open while the
				' XML is deserialized.
				Return Deserialize(xmlString)
			Finally
				' Covers an exception thrown before the explicit Close calls. Disposing streams
				' that are already closed has no further effect.
				If (fileStream IsNot Nothing) Then
					fileStream.Dispose
				End If
				If (streamReader IsNot Nothing) Then
					streamReader.Dispose
				End If
			End Try
		End Function
	End Class
	
	''' <summary>
	''' Person block of the free-search data. The constructor fills every nested object and list, so
	''' none of them is Nothing on a fresh instance.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FreieSuche.Abrufdaten.Personendaten", [Namespace]:="http://www.osci.de/xmeld30")>  _
	Public Class typeFreieSucheAbrufdatenPersonendaten
		
		Private mname As typeNameNatuerlichePerson
		
		Private mgeburtsangaben As typeGeburtMitHistorie
		
		Private mwohnung As typeFreieSucheAbrufdatenWohnung
		
		Private msterbedaten As typeTodMitNachweis
		
		Private mgeschlecht As CodeGeschlecht
		
		Private mstaatsangehoerigkeit As System.Collections.Generic.List(Of CodeStaatsangehoerigkeit)
		
		Private mausweisdokument As System.Collections.Generic.List(Of typeDatenabrufAbrufdatenAusweisdokument)
		
		Private msprengstoffrechtlicheErlaubnis As System.Collections.Generic.List(Of typeSprengstoffrechtlicheErlaubnis)
		
		Private mwaffenrechtlicheErlaubnis As System.Collections.Generic.List(Of typeWaffenrechtlicheErlaubnis)
		
		Private mwaffenbesitzverbot As System.Collections.Generic.List(Of typeWaffenbesitzverbot)
		
		''' <summary>
		''' The three flags are plain Booleans with no companion switch, so XmlSerializer writes all
		''' of them for every instance.
		''' </summary>
		Private mverzogen As Boolean
		
		Private mverringerterDatenumfang As Boolean
		
		Private mverstorben As Boolean
		
		Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
		
		Public Sub New()
			MyBase.New
			' The lists are created here so callers can Add without a null check. A setter can
			' still replace a list with Nothing, and then nothing is written for it.
			Me.mwaffenbesitzverbot = New System.Collections.Generic.List(Of typeWaffenbesitzverbot)
			Me.mwaffenrechtlicheErlaubnis = New System.Collections.Generic.List(Of typeWaffenrechtlicheErlaubnis)
			Me.msprengstoffrechtlicheErlaubnis = New System.Collections.Generic.List(Of typeSprengstoffrechtlicheErlaubnis)
			Me.mausweisdokument = New System.Collections.Generic.List(Of typeDatenabrufAbrufdatenAusweisdokument)
			Me.mstaatsangehoerigkeit = New System.Collections.Generic.List(Of CodeStaatsangehoerigkeit)
			Me.mgeschlecht = New CodeGeschlecht
			Me.msterbedaten = New typeTodMitNachweis
			Me.mwohnung = New typeFreieSucheAbrufdatenWohnung
			Me.mgeburtsangaben = New typeGeburtMitHistorie
			Me.mname = New typeNameNatuerlichePerson
			' All three flags start as True, so a fresh instance writes them as true. When
			' reading, a flag whose element is missing from the input stays True, not False.
			Me.mverzogen = true
			Me.mverringerterDatenumfang = true
			Me.mverstorben = true
		End Sub
		
		Public Property name() As typeNameNatuerlichePerson
			Get
				Return Me.mname
			End Get
			Set
				Me.mname = value
			End Set
		End Property
		
		Public Property geburtsangaben() As typeGeburtMitHistorie
			Get
				Return Me.mgeburtsangaben
			End Get
			Set
				Me.mgeburtsangaben = value
			End Set
		End Property
		
		Public Property wohnung() As typeFreieSucheAbrufdatenWohnung
			Get
				Return Me.mwohnung
			End Get
			Set
				Me.mwohnung = value
			End Set
		End Property
		
		Public Property sterbedaten() As typeTodMitNachweis
			Get
				Return Me.msterbedaten
			End Get
			Set
				Me.msterbedaten = value
			End Set
		End Property
		
		Public Property geschlecht() As CodeGeschlecht
			Get
				Return Me.mgeschlecht
			End Get
			Set
				Me.mgeschlecht = value
			End Set
		End Property
		
		''' <summary>
		''' XmlElementAttribute writes each entry as its own staatsangehoerigkeit element directly
		''' inside the person element, with no wrapping element. Two entries give two sibling
		''' elements, and an empty list gives none.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute("staatsangehoerigkeit")>  _
		Public Property staatsangehoerigkeit() As System.Collections.Generic.List(Of CodeStaatsangehoerigkeit)
			Get
				Return Me.mstaatsangehoerigkeit
			End Get
			Set
				Me.mstaatsangehoerigkeit = value
			End Set
		End Property
		
		''' <summary>
		''' Same flat layout as staatsangehoerigkeit: one ausweisdokument element per list entry.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute("ausweisdokument")>  _
		Public Property ausweisdokument() As System.Collections.Generic.List(Of typeDatenabrufAbrufdatenAusweisdokument)
			Get
				Return Me.mausweisdokument
			End Get
			Set
				Me.mausweisdokument = value
			End Set
		End Property
		
		''' <summary>
		''' One sprengstoffrechtlicheErlaubnis element per entry, with no wrapper.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute("sprengstoffrechtlicheErlaubnis")>  _
		Public Property sprengstoffrechtlicheErlaubnis() As System.Collections.Generic.List(Of typeSprengstoffrechtlicheErlaubnis)
			Get
				Return Me.msprengstoffrechtlicheErlaubnis
			End Get
			Set
				Me.msprengstoffrechtlicheErlaubnis = value
			End Set
		End Property
		
		''' <summary>
		''' One waffenrechtlicheErlaubnis element per entry, with no wrapper.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute("waffenrechtlicheErlaubnis")>  _
		Public Property waffenrechtlicheErlaubnis() As System.Collections.Generic.List(Of typeWaffenrechtlicheErlaubnis)
			Get
				Return Me.mwaffenrechtlicheErlaubnis
			End Get
			Set
				Me.mwaffenrechtlicheErlaubnis = value
			End Set
		End Property
		
		''' <summary>
		''' One waffenbesitzverbot element per entry, with no wrapper.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute("waffenbesitzverbot")>  _
		Public Property waffenbesitzverbot() As System.Collections.Generic.List(Of typeWaffenbesitzverbot)
			Get
				Return Me.mwaffenbesitzverbot
			End Get
			Set
				Me.mwaffenbesitzverbot = value
			End Set
		End Property
		
		Public Property verzogen() As Boolean
			Get
				Return Me.mverzogen
			End Get
			Set
				Me.mverzogen = value
			End Set
		End Property
		
		Public Property verringerterDatenumfang() As Boolean
			Get
				Return Me.mverringerterDatenumfang
			End Get
			Set
				Me.mverringerterDatenumfang = value
			End Set
		End Property
		
		Public Property verstorben() As Boolean
			Get
				Return Me.mverstorben
			End Get
			Set
				Me.mverstorben = value
			End Set
		End Property
		
		Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
			Get
				' Built on first access for this type only, separate from the serializers of the
				' other classes.
				If (sSerializer Is Nothing) Then
					sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAbrufdatenPersonendaten))
				End If
				Return sSerializer
			End Get
		End Property
		
		''' <summary>
		''' Same in-memory path as the top-level record, but only this person block is written, with
		''' it as the document root.
		''' </summary>
		Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
			Dim streamReader As System.IO.StreamReader = Nothing
			Dim memoryStream As System.IO.MemoryStream = Nothing
			Try
				memoryStream = New System.IO.MemoryStream()
				Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
				xmlWriterSettings.Encoding = encoding
				Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
				Serializer.Serialize(xmlWriter, Me)
				' Rewinds so the reader starts at the first written byte instead of returning an
				' empty string.
				memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
				streamReader = New System.IO.StreamReader(memoryStream, encoding)
				Return streamReader.ReadToEnd
			Finally
				If (streamReader IsNot Nothing) Then
					streamReader.Dispose
				End If
				If (memoryStream IsNot Nothing) Then
					memoryStream.Dispose
				End If
			End Try
		End Function
		
		Public Overridable Function Serialize() As String
			Return Serialize(System.Text.Encoding.UTF8)
		End Function
		
		''' <summary>
		''' Clears obj and exception first, then catches any exception, so False always comes with
		''' obj Nothing.
		''' </summary>
		Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAbrufdatenPersonendaten, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try
				obj = Deserialize(input)
				Return true
			Catch ex As System.Exception
				exception = ex
				Return false
			End Try
		End Function
		
		Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAbrufdatenPersonendaten) As Boolean
			Dim exception As System.Exception = Nothing
			Return Deserialize(input, obj, exception)
		End Function
		
		''' <summary>
		''' Throwing parse of already-decoded text, used by the Boolean overloads and LoadFromFile.
		''' </summary>
		Public Shared Function Deserialize(ByVal input As String) As typeFreieSucheAbrufdatenPersonendaten
			Dim stringReader As System.IO.StringReader = Nothing
			Try
				stringReader = New System.IO.StringReader(input)
				Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), typeFreieSucheAbrufdatenPersonendaten)
			Finally
				If (stringReader IsNot Nothing) Then
					stringReader.Dispose
				End If
			End Try
		End Function
		
		''' <summary>
		''' Leaves the stream open at wherever reading stopped, and the caller disposes it.
		''' </summary>
		Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeFreieSucheAbrufdatenPersonendaten
			Return CType(Serializer.Deserialize(s), typeFreieSucheAbrufdatenPersonendaten)
		End Function
		
		Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			Try
				SaveToFile(fileName, encoding)
				Return true
			Catch e As System.Exception
				exception = e
				Return false
			End Try
		End Function
		
		Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
			Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
		End Function
		
		Public Overridable Sub SaveToFile(ByVal fileName As String)
			SaveToFile(fileName, System.Text.Encoding.UTF8)
		End Sub
		
		''' <summary>
		''' Core save for this class. Serializing happens before the file is opened, and Append
		''' False overwrites an existing file.
		''' </summary>
		Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
			Dim streamWriter As System.IO.StreamWriter = Nothing
			Try
				Dim xmlString As String = Serialize(encoding)
				streamWriter = New System.IO.StreamWriter(fileName, false, encoding)
				' The trailing line terminator is read back as whitespace after the root element.
				streamWriter.WriteLine(xmlString)
				streamWriter.Close
			Finally
				If (streamWriter IsNot Nothing) Then
					streamWriter.Dispose
				End If
			End Try
		End Sub
		
		Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeFreieSucheAbrufdatenPersonendaten, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try
				obj = LoadFromFile(fileName, encoding)
				Return true
			Catch ex As System.Exception
				exception = ex
				Return false
			End Try
		End Function
		
		Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAbrufdatenPersonendaten, ByRef exception As System.Exception) As Boolean
			Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
		End Function
		
		Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAbrufdatenPersonendaten) As Boolean
			Dim exception As System.Exception = Nothing
			Return LoadFromFile(fileName, obj, exception)
		End Function
		
		Public Shared Function LoadFromFile(ByVal fileName As String) As typeFreieSucheAbrufdatenPersonendaten
			Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
		End Function
		
		''' <summary>
		''' Core load for this class: reads the file fully, closes it, then parses the text.
		''' </summary>
		Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeFreieSucheAbrufdatenPersonendaten
			Dim fileStream As System.IO.FileStream = Nothing
			Dim streamReader As System.IO.StreamReader = Nothing
			Try
				' Throws FileNotFoundException for a missing file, and the file is opened for
				' reading only.
				fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
				streamReader = New System.IO.StreamReader(fileStream, encoding)
				Dim xmlString As String = streamReader.ReadToEnd
				streamReader.Close
				fileStream.Close
				Return Deserialize(xmlString)
			Finally
				If (fileStream IsNot Nothing) Then
					fileStream.Dispose
				End If
				If (streamReader IsNot Nothing) Then
					streamReader.Dispose
				End If
			End Try
		End Function
	End Class
	
	''' <summary>
	''' Dwelling part of the person data: address, move-in date and landlord. The constructor
	''' creates each of them empty.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FreieSuche.Abrufdaten.Wohnung", [Namespace]:="http://www.osci.de/xmeld30")>  _
	Public Class typeFreieSucheAbrufdatenWohnung
		
		Private manschrift As typeAnschriftMelderechtMeldeanschrift
		
		Private mdatumDesBeziehens As TagesdatumMitUnbekannt
		
		Private mwohnungsgeber As typeWohnungsgeber
		
		Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
		
		Public Sub New()
			MyBase.New
			' Creating the three children here means a fresh instance writes empty anschrift,
			' datumDesBeziehens and wohnungsgeber elements instead of leaving them out.
			Me.mwohnungsgeber = New typeWohnungsgeber
			Me.mdatumDesBeziehens = New TagesdatumMitUnbekannt
			Me.manschrift = New typeAnschriftMelderechtMeldeanschrift
		End Sub
		
		Public Property anschrift() As typeAnschriftMelderechtMeldeanschrift
			Get
				Return Me.manschrift
			End Get
			Set
				Me.manschrift = value
			End Set
		End Property
		
		Public Property datumDesBeziehens() As TagesdatumMitUnbekannt
			Get
				Return Me.mdatumDesBeziehens
			End Get
			Set
				Me.mdatumDesBeziehens = value
			End Set
		End Property
		
		Public Property wohnungsgeber() As typeWohnungsgeber
			Get
				Return Me.mwohnungsgeber
			End Get
			Set
				Me.mwohnungsgeber = value
			End Set
		End Property
		
		Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
			Get
				If (sSerializer Is Nothing) Then
					' Shared serializer for this type, built once on first access.
					sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAbrufdatenWohnung))
				End If
				Return sSerializer
			End Get
		End Property
		
		''' <summary>
		''' Same encode, rewind and decode steps as in the other classes, with this dwelling as the
		''' document root.
		''' </summary>
		Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
			Dim streamReader As System.IO.StreamReader = Nothing
			Dim memoryStream As System.IO.MemoryStream = Nothing
			Try
				memoryStream = New System.IO.MemoryStream()
				Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
				xmlWriterSettings.Encoding = encoding
				Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
				Serializer.Serialize(xmlWriter, Me)
				memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
				streamReader = New System.IO.StreamReader(memoryStream, encoding)
				Return streamReader.ReadToEnd
			Finally
				If (streamReader IsNot Nothing) Then
					streamReader.Dispose
				End If
				If (memoryStream IsNot Nothing) Then
					memoryStream.Dispose
				End If
			End Try
		End Function
		
		Public Overridable Function Serialize() As String
			Return Serialize(System.Text.Encoding.UTF8)
		End Function
		
		''' <summary>
		''' False with obj Nothing and the exception set on any failure, and True with exception
		''' Nothing on success.
		''' </summary>
		Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAbrufdatenWohnung, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try
				obj = Deserialize(input)
				Return true
			Catch ex As System.Exception
				exception = ex
				Return false
			End Try
		End Function
		
		Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAbrufdatenWohnung) As Boolean
			Dim exception As System.Exception = Nothing
			Return Deserialize(input, obj, exception)
		End Function
		
		Public Shared Function Deserialize(ByVal input As String) As typeFreieSucheAbrufdatenWohnung
			Dim stringReader As System.IO.StringReader = Nothing
			Try
				stringReader = New System.IO.StringReader(input)
				Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), typeFreieSucheAbrufdatenWohnung)
			Finally
				If (stringReader IsNot Nothing) Then
					stringReader.Dispose
				End If
			End Try
		End Function
		
		''' <summary>
		''' Does not close the stream and starts reading at its current position.
		''' </summary>
		Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeFreieSucheAbrufdatenWohnung
			Return CType(Serializer.Deserialize(s), typeFreieSucheAbrufdatenWohnung)
		End Function
		
		Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			Try
				SaveToFile(fileName, encoding)
				Return true
			Catch e As System.Exception
				exception = e
				Return false
			End Try
		End Function
		
		Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
			Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
		End Function
		
		Public Overridable Sub SaveToFile(ByVal fileName As String)
			SaveToFile(fileName, System.Text.Encoding.UTF8)
		End Sub
		
		''' <summary>
		''' Core save. A serialization error throws before the file is opened, and an existing file
		''' is replaced.
		''' </summary>
		Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
			Dim streamWriter As System.IO.StreamWriter = Nothing
			Try
				Dim xmlString As String = Serialize(encoding)
				streamWriter = New System.IO.StreamWriter(fileName, false, encoding)
				streamWriter.WriteLine(xmlString)
				streamWriter.Close
			Finally
				If (streamWriter IsNot Nothing) Then
					streamWriter.Dispose
				End If
			End Try
		End Sub
		
		Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeFreieSucheAbrufdatenWohnung, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try
				obj = LoadFromFile(fileName, encoding)
				Return true
			Catch ex As System.Exception
				exception = ex
				Return false
			End Try
		End Function
		
		Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAbrufdatenWohnung, ByRef exception As System.Exception) As Boolean
			Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
		End Function
		
		Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAbrufdatenWohnung) As Boolean
			Dim exception As System.Exception = Nothing
			Return LoadFromFile(fileName, obj, exception)
		End Function
		
		Public Shared Function LoadFromFile(ByVal fileName As String) As typeFreieSucheAbrufdatenWohnung
			Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
		End Function
		
		''' <summary>
		''' Core load. The file is closed before Deserialize(String) parses its text.
		''' </summary>
		Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeFreieSucheAbrufdatenWohnung
			Dim fileStream As System.IO.FileStream = Nothing
			Dim streamReader As System.IO.StreamReader = Nothing
			Try
				' FileMode.Open never creates the file, and a missing path throws.
				fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
				streamReader = New System.IO.StreamReader(fileStream, encoding)
				Dim xmlString As String = streamReader.ReadToEnd
				streamReader.Close
				fileStream.Close
				Return Deserialize(xmlString)
			Finally
				If (fileStream IsNot Nothing) Then
					fileStream.Dispose
				End If
				If (streamReader IsNot Nothing) Then
					streamReader.Dispose
				End If
			End Try
		End Function
	End Class
	
	''' <summary>
	''' Address wrapper whose single Item holds exactly one of three address kinds, chosen by the
	''' element name.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.AnschriftMelderechtMeldeanschrift", [Namespace]:="http://www.osci.de/xmeld30")>  _
	Public Class typeAnschriftMelderechtMeldeanschrift
		
		''' <summary>
		''' Stays Nothing after construction. While it is Nothing, no address element is written.
		''' </summary>
		Private mitem As Object
		
		Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
		
		Public Sub New()
			MyBase.New
		End Sub
		
		''' <summary>
		''' The mapping works both ways. On writing, Item's runtime type picks the element name,
		''' e.g. a Meldeanschrift is written as anschrift.inland. On reading, an anschrift.ausland
		''' element yields a typeAnschriftMelderechtAusland. An Item of any other type makes
		''' Serialize throw InvalidOperationException.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute("anschrift.ausland", GetType(typeAnschriftMelderechtAusland)),  _
		 System.Xml.Serialization.XmlElementAttribute("anschrift.inland", GetType(Meldeanschrift)),  _
		 System.Xml.Serialization.XmlElementAttribute("anschrift.unbekannt", GetType(typeAnschriftMelderechtUnbekannt))>  _
		Public Property Item() As Object
			Get
				Return Me.mitem
			End Get
			Set
				Me.mitem = value
			End Set
		End Property
		
		Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
			Get
				If (sSerializer Is Nothing) Then
					' Building this serializer also covers the three possible Item types named on
					' the property.
					sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeAnschriftMelderechtMeldeanschrift))
				End If
				Return sSerializer
			End Get
		End Property
		
		''' <summary>
		''' Same in-memory serialization as the other classes. Only the element matching Item's type
		''' is written inside this wrapper.
		''' </summary>
		Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
			Dim streamReader As System.IO.StreamReader = Nothing
			Dim memoryStream As System.IO.MemoryStream = Nothing
			Try
				memoryStream = New System.IO.MemoryStream()
				Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
				xmlWriterSettings.Encoding = encoding
				Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
				Serializer.Serialize(xmlWriter, Me)
				memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
				streamReader = New System.IO.StreamReader(memoryStream, encoding)
				Return streamReader.ReadToEnd
			Finally
				If (streamReader IsNot Nothing) Then
					streamReader.Dispose
				End If
				If (memoryStream IsNot Nothing) Then
					memoryStream.Dispose
				End If
			End Try
		End Function
		
		Public Overridable Function Serialize() As String
			Return Serialize(System.Text.Encoding.UTF8)
		End Function
		
		''' <summary>
		''' Non-throwing parse: obj and exception are reset, and any exception is returned rather
		''' than thrown.
		''' </summary>
		Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeAnschriftMelderechtMeldeanschrift, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try
				obj = Deserialize(input)
				Return true
			Catch ex As System.Exception
				exception = ex
				Return false
			End Try
		End Function
		
		Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeAnschriftMelderechtMeldeanschrift) As Boolean
			Dim exception As System.Exception = Nothing
			Return Deserialize(input, obj, exception)
		End Function
		
		''' <summary>
		''' Throwing parse. After a successful read, Item holds an instance of whichever of the
		''' three types the element name selected.
		''' </summary>
		Public Shared Function Deserialize(ByVal input As String) As typeAnschriftMelderechtMeldeanschrift
			Dim stringReader As System.IO.StringReader = Nothing
			Try
				stringReader = New System.IO.StringReader(input)
				Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), typeAnschriftMelderechtMeldeanschrift)
			Finally
				If (stringReader IsNot Nothing) Then
					stringReader.Dispose
				End If
			End Try
		End Function
		
		''' <summary>
		''' Reads from the stream's current position and does not dispose it.
		''' </summary>
		Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeAnschriftMelderechtMeldeanschrift
			Return CType(Serializer.Deserialize(s), typeAnschriftMelderechtMeldeanschrift)
		End Function
		
		Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			Try
				SaveToFile(fileName, encoding)
				Return true
			Catch e As System.Exception
				exception = e
				Return false
			End Try
		End Function
		
		Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
			Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
		End Function
		
		Public Overridable Sub SaveToFile(ByVal fileName As String)
			SaveToFile(fileName, System.Text.Encoding.UTF8)
		End Sub
		
		''' <summary>
		''' Core save, used by the other SaveToFile overloads. A Serialize failure, such as an Item
		''' of an unmapped type, throws before the file is created or overwritten.
		''' </summary>
		Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
			Dim streamWriter As System.IO.StreamWriter = Nothing
			Try
				Dim xmlString As String = Serialize(encoding)
				streamWriter = New System.IO.StreamWriter(fileName, false, encoding)
				streamWriter.WriteLine(xmlString)
				streamWriter.Close
			Finally
				If (streamWriter IsNot Nothing) Then
					streamWriter.Dispose
				End If
			End Try
		End Sub
		
		Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeAnschriftMelderechtMeldeanschrift, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try
				obj = LoadFromFile(fileName, encoding)
				Return true
			Catch ex As System.Exception
				exception = ex
				Return false
			End Try
		End Function
		
		Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAnschriftMelderechtMeldeanschrift, ByRef exception As System.Exception) As Boolean
			Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
		End Function
		
		Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAnschriftMelderechtMeldeanschrift) As Boolean
			Dim exception As System.Exception = Nothing
			Return LoadFromFile(fileName, obj, exception)
		End Function
		
		Public Shared Function LoadFromFile(ByVal fileName As String) As typeAnschriftMelderechtMeldeanschrift
			Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
		End Function
		
		''' <summary>
		''' Core load, used by the other LoadFromFile overloads. The whole file is decoded with the
		''' given encoding, unless a byte order mark says otherwise, then closed and parsed.
		''' </summary>
		Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeAnschriftMelderechtMeldeanschrift
			Dim fileStream As System.IO.FileStream = Nothing
			Dim streamReader As System.IO.StreamReader = Nothing
			Try
				' A missing file throws instead of being created, and access is read-only.
				fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
				streamReader = New System.IO.StreamReader(fileStream, encoding)
				Dim xmlString As String = streamReader.ReadToEnd
				streamReader.Close
				fileStream.Close
				Return Deserialize(xmlString)
			Finally
				If (fileStream IsNot Nothing) Then
					fileStream.Dispose
				End If
				' Dispose after the explicit Close has no further effect. It only matters when
				' reading threw first.
				If (streamReader IsNot Nothing) Then
					streamReader.Dispose
				End If
			End Try
		End Function
	End Class
	
End Namespace
