Option Strict On
Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.IO

<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Personensuche.Auswahldaten", [Namespace]:="http://www.osci.de/xmeld33"),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class typePersonensucheAuswahldaten
	
	Private mname As typePersonensucheAuswahldatenName
	
	Private manschrift As typePersonensucheAuswahldatenMeldeanschrift
	
	Private mgeburtsdatum As typeGeburtsdatum
	
	Private mgeburtsort As typePersonensucheAuswahldatenGeburtsort
	
	Private mgeschlecht As CodeGeschlecht
	
	'''<remarks/>
	Public Property name() As typePersonensucheAuswahldatenName
		Get
			Return Me.mname
		End Get
		Set
			Me.mname = value
		End Set
	End Property
	
	'''<remarks/>
	Public Property anschrift() As typePersonensucheAuswahldatenMeldeanschrift
		Get
			Return Me.manschrift
		End Get
		Set
			Me.manschrift = value
		End Set
	End Property
	
	'''<remarks/>
	Public Property geburtsdatum() As typeGeburtsdatum
		Get
			Return Me.mgeburtsdatum
		End Get
		Set
			Me.mgeburtsdatum = value
		End Set
	End Property
	
	'''<remarks/>
	Public Property geburtsort() As typePersonensucheAuswahldatenGeburtsort
		Get
			Return Me.mgeburtsort
		End Get
		Set
			Me.mgeburtsort = value
		End Set
	End Property
	
	'''<remarks/>
	Public Property geschlecht() As CodeGeschlecht
		Get
			Return Me.mgeschlecht
		End Get
		Set
			Me.mgeschlecht = value
		End Set
	End Property
	
	Private _shouldSerializesterbetag As Boolean
	
	Private msterbetag As Date
	
	'''<remarks/>
	<System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
	Public Property sterbetag() As Date
		Get
			Return Me.msterbetag
		End Get
		Set
			Me.msterbetag = value
			_shouldSerializesterbetag = true
		End Set
	End Property
	
	Private msterbeort As typePersonensucheAuswahldatenSterbeort
	
	'''<remarks/>
	Public Property sterbeort() As typePersonensucheAuswahldatenSterbeort
		Get
			Return Me.msterbeort
		End Get
		Set
			Me.msterbeort = value
		End Set
	End Property
	
	Private mazrNummer As String
	
	'''<remarks/>
	Public Property azrNummer() As String
		Get
			Return Me.mazrNummer
		End Get
		Set
			Me.mazrNummer = value
		End Set
	End Property
	
	Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
	
	Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				_serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAuswahldaten))
			End If
			Return _serializerXml
		End Get
	End Property
	
	'''<remarks/>
	Public Overridable Function ShouldSerializesterbetag() As Boolean
		Return _shouldSerializesterbetag
	End Function
	
	'''<remarks/>
	Public Overridable Function ShouldSerializename() As Boolean
		Return (Object.Equals(Me.mname, Nothing)=false)
	End Function
	
	'''<remarks/>
	Public Overridable Function ShouldSerializeanschrift() As Boolean
		Return (Object.Equals(Me.manschrift, Nothing)=false)
	End Function
	
	'''<remarks/>
	Public Overridable Function ShouldSerializegeburtsdatum() As Boolean
		Return (Object.Equals(Me.mgeburtsdatum, Nothing)=false)
	End Function
	
	'''<remarks/>
	Public Overridable Function ShouldSerializegeburtsort() As Boolean
		Return (Object.Equals(Me.mgeburtsort, Nothing)=false)
	End Function
	
	'''<remarks/>
	Public Overridable Function ShouldSerializegeschlecht() As Boolean
		Return (Object.Equals(Me.mgeschlecht, Nothing)=false)
	End Function
	
	'''<remarks/>
	Public Overridable Function ShouldSerializesterbeort() As Boolean
		Return (Object.Equals(Me.msterbeort, Nothing)=false)
	End Function
	
	'''<remarks/>
	Public Overridable Function ShouldSerializeazrNummer() As Boolean
		Return (String.IsNullOrEmpty(Me.azrNummer)=false)
	End Function
	
	'''<remarks/>
	Public Overridable Function Serialize() As String
		Dim r As StreamReader = Nothing
		Dim m As MemoryStream = Nothing
		Try
			m = New MemoryStream()
			Dim writer As System.Xml.XmlWriter
			Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
			settings.Indent = true
			settings.IndentChars = "  "
			settings.NewLineOnAttributes = true
			writer = System.Xml.XmlWriter.Create(m, settings)
			SerializerXml.Serialize(writer,Me)
			m.Seek(0,SeekOrigin.Begin)
			r = New StreamReader(m)
			Return r.ReadToEnd
		Finally
			If (r Is Nothing)=false Then
				r.Dispose
			End If
			If (m Is Nothing)=false Then
				m.Dispose
			End If
		End Try
	End Function
	
	Public Shared Function Deserialize(ByVal input As String,ByRef obj As typePersonensucheAuswahldaten,ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = Deserialize(input)
			Return true
		Catch ex As Exception
			Dim e As Exception = ex
			exception = e
			Return false
		End Try
	End Function
	
	Public Shared Function Deserialize(ByVal input As String,ByRef obj As typePersonensucheAuswahldaten) As Boolean
		Dim exception As Exception = Nothing 
		Return Deserialize(input,obj,exception)
	End Function
	
	Public Shared Function Deserialize(ByVal input As String) As typePersonensucheAuswahldaten
		Dim sr As StringReader = Nothing
		Try
			sr = New StringReader(input)
			Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),typePersonensucheAuswahldaten)
		Finally
			If (sr Is Nothing)=false Then
				sr.Dispose
			End If
		End Try
	End Function
	
	Public Shared Function Deserialize(ByVal s As Stream) As typePersonensucheAuswahldaten
		Return CType(SerializerXml.Deserialize(s),typePersonensucheAuswahldaten)
	End Function
	
	'''<remarks/>
	Public Overridable Function SaveToFile(ByVal fileName As String,ByRef exception As Exception) As Boolean
		exception = Nothing
		Try
			SaveToFile(fileName)
			Return true
		Catch ex As Exception
			Dim e As Exception = ex
			exception = e
			Return false
		End Try
	End Function
	
	'''<remarks/>
	Public Overridable Sub SaveToFile(ByVal fileName As String)
		Dim sw As StreamWriter = Nothing 
		Try
			Dim xmlString As String = Serialize
			Dim xmlFile As FileInfo = New FileInfo(fileName)
			sw = xmlFile.CreateText
			sw.WriteLine(xmlString)
			sw.Close
		Finally
			If (sw Is Nothing)=false Then
				sw.Dispose
			End If
		End Try
	End Sub
	
	'''<remarks/>
	Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As typePersonensucheAuswahldaten,ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = LoadFromFile(fileName)
			Return true
		Catch ex As Exception
			Dim e As Exception = ex
			exception = e
			Return false
		End Try
	End Function
	
	Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As typePersonensucheAuswahldaten) As Boolean
		Dim exception As Exception = Nothing 
		Return LoadFromFile(fileName,obj,exception)
	End Function
	
	Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAuswahldaten
		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Try
			file = New FileStream(fileName,FileMode.Open,FileAccess.Read)
			sr = New StreamReader(file)
			Dim xmlString As String = sr.ReadToEnd
			sr.Close
			file.Close
			Return Deserialize(xmlString)
		Finally
			If (file Is Nothing)=false Then
				file.Dispose
			End If
			If (sr Is Nothing)=false Then
				sr.Dispose
			End If
		End Try
	End Function
End Class

'''<summary>
'''Suchanfrage nach dem Namen.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Personensuche.Auswahldaten.Name", [Namespace]:="http://www.osci.de/xmeld33"),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class typePersonensucheAuswahldatenName
	
	Private mname As typePersonensucheAuswahldatenNameName
	
	'''<remarks/>
	Public Property name() As typePersonensucheAuswahldatenNameName
		Get
			Return Me.mname
		End Get
		Set
			Me.mname = value
		End Set
	End Property
	
	Private _shouldSerializephonetik As Boolean
	
	Private mphonetik As Boolean = true
	
	'''<remarks/>
	Public Property phonetik() As Boolean
		Get
			Return Me.mphonetik
		End Get
		Set
			Me.mphonetik = value
			_shouldSerializephonetik = true
		End Set
	End Property
	
	Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
	
	Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				_serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAuswahldatenName))
			End If
			Return _serializerXml
		End Get
	End Property
	
	'''<remarks/>
	Public Overridable Function ShouldSerializephonetik() As Boolean
		Return (Object.Equals(Me.mphonetik, Nothing)=false)
	End Function
	
	'''<remarks/>
	Public Overridable Function ShouldSerializename() As Boolean
		Return (Object.Equals(Me.mname, Nothing)=false)
	End Function
	
	'''<remarks/>
	Public Overridable Function Serialize() As String
		Dim r As StreamReader = Nothing
		Dim m As MemoryStream = Nothing
		Try
			m = New MemoryStream()
			Dim writer As System.Xml.XmlWriter
			Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
			settings.Indent = true
			settings.IndentChars = "  "
			settings.NewLineOnAttributes = true
			writer = System.Xml.XmlWriter.Create(m, settings)
			SerializerXml.Serialize(writer,Me)
			m.Seek(0,SeekOrigin.Begin)
			r = New StreamReader(m)
			Return r.ReadToEnd
		Finally
			If (r Is Nothing)=false Then
				r.Dispose
			End If
			If (m Is Nothing)=false Then
				m.Dispose
			End If
		End Try
	End Function
	
	Public Shared Function Deserialize(ByVal input As String,ByRef obj As typePersonensucheAuswahldatenName,ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = Deserialize(input)
			Return true
		Catch ex As Exception
			Dim e As Exception = ex
			exception = e
			Return false
		End Try
	End Function
	
	Public Shared Function Deserialize(ByVal input As String,ByRef obj As typePersonensucheAuswahldatenName) As Boolean
		Dim exception As Exception = Nothing 
		Return Deserialize(input,obj,exception)
	End Function
	
	Public Shared Function Deserialize(ByVal input As String) As typePersonensucheAuswahldatenName
		Dim sr As StringReader = Nothing
		Try
			sr = New StringReader(input)
			Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),typePersonensucheAuswahldatenName)
		Finally
			If (sr Is Nothing)=false Then
				sr.Dispose
			End If
		End Try
	End Function
	
	Public Shared Function Deserialize(ByVal s As Stream) As typePersonensucheAuswahldatenName
		Return CType(SerializerXml.Deserialize(s),typePersonensucheAuswahldatenName)
	End Function
	
	'''<remarks/>
	Public Overridable Function SaveToFile(ByVal fileName As String,ByRef exception As Exception) As Boolean
		exception = Nothing
		Try
			SaveToFile(fileName)
			Return true
		Catch ex As Exception
			Dim e As Exception = ex
			exception = e
			Return false
		End Try
	End Function
	
	'''<remarks/>
	Public Overridable Sub SaveToFile(ByVal fileName As String)
		Dim sw As StreamWriter = Nothing 
		Try
			Dim xmlString As String = Serialize
			Dim xmlFile As FileInfo = New FileInfo(fileName)
			sw = xmlFile.CreateText
			sw.WriteLine(xmlString)
			sw.Close
		Finally
			If (sw Is Nothing)=false Then
				sw.Dispose
			End If
		End Try
	End Sub
	
	'''<remarks/>
	Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As typePersonensucheAuswahldatenName,ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = LoadFromFile(fileName)
			Return true
		Catch ex As Exception
			Dim e As Exception = ex
			exception = e
			Return false
		End Try
	End Function
	
	Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As typePersonensucheAuswahldatenName) As Boolean
		Dim exception As Exception = Nothing 
		Return LoadFromFile(fileName,obj,exception)
	End Function
	
	Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAuswahldatenName
		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Try
			file = New FileStream(fileName,FileMode.Open,FileAccess.Read)
			sr = New StreamReader(file)
			Dim xmlString As String = sr.ReadToEnd
			sr.Close
			file.Close
			Return Deserialize(xmlString)
		Finally
			If (file Is Nothing)=false Then
				file.Dispose
			End If
			If (sr Is Nothing)=false Then
				sr.Dispose
			End If
		End Try
	End Function
End Class

'''<summary>
'''Anfrage nach dem Namen.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.osci.de/xmeld33"),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class typePersonensucheAuswahldatenNameName
	
	Private _shouldSerializeItem As Boolean
	
	Private mitem As Object
	
	Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
	
	'''<remarks/>
	<System.Xml.Serialization.XmlElementAttribute("nachnameUndVornamen", GetType(typePersonensucheAuswahldatenNameNameNachnameUndVornamen)),  _
	 System.Xml.Serialization.XmlElementAttribute("ordensOderKuenstlername", GetType(String))>  _
	Public Property Item() As Object
		Get
			Return Me.mitem
		End Get
		Set
			Me.mitem = value
			_shouldSerializeItem = true
		End Set
	End Property
	
	Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				_serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAuswahldatenNameName))
			End If
			Return _serializerXml
		End Get
	End Property
	
	'''<remarks/>
	Public Overridable Function ShouldSerializeItem() As Boolean
		Return (Object.Equals(Me.mitem, Nothing)=false)
	End Function
	
	'''<remarks/>
	Public Overridable Function Serialize() As String
		Dim r As StreamReader = Nothing
		Dim m As MemoryStream = Nothing
		Try
			m = New MemoryStream()
			Dim writer As System.Xml.XmlWriter
			Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
			settings.Indent = true
			settings.IndentChars = "  "
			settings.NewLineOnAttributes = true
			writer = System.Xml.XmlWriter.Create(m, settings)
			SerializerXml.Serialize(writer,Me)
			m.Seek(0,SeekOrigin.Begin)
			r = New StreamReader(m)
			Return r.ReadToEnd
		Finally
			If (r Is Nothing)=false Then
				r.Dispose
			End If
			If (m Is Nothing)=false Then
				m.Dispose
			End If
		End Try
	End Function
	
	Public Shared Function Deserialize(ByVal input As String,ByRef obj As typePersonensucheAuswahldatenNameName,ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = Deserialize(input)
			Return true
		Catch ex As Exception
			Dim e As Exception = ex
			exception = e
			Return false
		End Try
	End Function
	
	Public Shared Function Deserialize(ByVal input As String,ByRef obj As typePersonensucheAuswahldatenNameName) As Boolean
		Dim exception As Exception = Nothing 
		Return Deserialize(input,obj,exception)
	End Function
	
	Public Shared Function Deserialize(ByVal input As String) As typePersonensucheAuswahldatenNameName
		Dim sr As StringReader = Nothing
		Try
			sr = New StringReader(input)
			Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),typePersonensucheAuswahldatenNameName)
		Finally
			If (sr Is Nothing)=false Then
				sr.Dispose
			End If
		End Try
	End Function
	
	Public Shared Function Deserialize(ByVal s As Stream) As typePersonensucheAuswahldatenNameName
		Return CType(SerializerXml.Deserialize(s),typePersonensucheAuswahldatenNameName)
	End Function
	
	'''<remarks/>
	Public Overridable Function SaveToFile(ByVal fileName As String,ByRef exception As Exception) As Boolean
		exception = Nothing
		Try
			SaveToFile(fileName)
			Return true
		Catch ex As Exception
			Dim e As Exception = ex
			exception = e
			Return false
		End Try
	End Function
	
	'''<remarks/>
	Public Overridable Sub SaveToFile(ByVal fileName As String)
		Dim sw As StreamWriter = Nothing 
		Try
			Dim xmlString As String = Serialize
			Dim xmlFile As FileInfo = New FileInfo(fileName)
			sw = xmlFile.CreateText
			sw.WriteLine(xmlString)
			sw.Close
		Finally
			If (sw Is Nothing)=false Then
				sw.Dispose
			End If
		End Try
	End Sub
	
	'''<remarks/>
	Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As typePersonensucheAuswahldatenNameName,ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = LoadFromFile(fileName)
			Return true
		Catch ex As Exception
			Dim e As Exception = ex
			exception = e
			Return false
		End Try
	End Function
	
	Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As typePersonensucheAuswahldatenNameName) As Boolean
		Dim exception As Exception = Nothing 
		Return LoadFromFile(fileName,obj,exception)
	End Function
	
	Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAuswahldatenNameName
		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Try
			file = New FileStream(fileName,FileMode.Open,FileAccess.Read)
			sr = New StreamReader(file)
			Dim xmlString As String = sr.ReadToEnd
			sr.Close
			file.Close
			Return Deserialize(xmlString)
		Finally
			If (file Is Nothing)=false Then
				file.Dispose
			End If
			If (sr Is Nothing)=false Then
				sr.Dispose
			End If
		End Try
	End Function
End Class

'''<summary>
'''Anfrage nach nachnameUndVornamen.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.osci.de/xmeld33"),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class typePersonensucheAuswahldatenNameNameNachnameUndVornamen
	
	Private mvornamen As AllgemeinerName
	
	Private mnachname As AllgemeinerName
	
	Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
	
	'''<remarks/>
	Public Property vornamen() As AllgemeinerName
		Get
			Return Me.mvornamen
		End Get
		Set
			Me.mvornamen = value
		End Set
	End Property
	
	'''<remarks/>
	Public Property nachname() As AllgemeinerName
		Get
			Return Me.mnachname
		End Get
		Set
			Me.mnachname = value
		End Set
	End Property
	
	Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				_serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAuswahldatenNameNameNachnameUndVornamen))
			End If
			Return _serializerXml
		End Get
	End Property
	
	'''<remarks/>
	Public Overridable Function ShouldSerializevornamen() As Boolean
		Return (Object.Equals(Me.mvornamen, Nothing)=false)
	End Function
	
	'''<remarks/>
	Public Overridable Function ShouldSerializenachname() As Boolean
		Return (Object.Equals(Me.mnachname, Nothing)=false)
	End Function
	
	'''<remarks/>
	Public Overridable Function Serialize() As String
		Dim r As StreamReader = Nothing
		Dim m As MemoryStream = Nothing
		Try
			m = New MemoryStream()
			Dim writer As System.Xml.XmlWriter
			Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
			settings.Indent = true
			settings.IndentChars = "  "
			settings.NewLineOnAttributes = true
			writer = System.Xml.XmlWriter.Create(m, settings)
			SerializerXml.Serialize(writer,Me)
			m.Seek(0,SeekOrigin.Begin)
			r = New StreamReader(m)
			Return r.ReadToEnd
		Finally
			If (r Is Nothing)=false Then
				r.Dispose
			End If
			If (m Is Nothing)=false Then
				m.Dispose
			End If
		End Try
	End Function
	
	Public Shared Function Deserialize(ByVal input As String,ByRef obj As typePersonensucheAuswahldatenNameNameNachnameUndVornamen,ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = Deserialize(input)
			Return true
		Catch ex As Exception
			Dim e As Exception = ex
			exception = e
			Return false
		End Try
	End Function
	
	Public Shared Function Deserialize(ByVal input As String,ByRef obj As typePersonensucheAuswahldatenNameNameNachnameUndVornamen) As Boolean
		Dim exception As Exception = Nothing 
		Return Deserialize(input,obj,exception)
	End Function
	
	Public Shared Function Deserialize(ByVal input As String) As typePersonensucheAuswahldatenNameNameNachnameUndVornamen
		Dim sr As StringReader = Nothing
		Try
			sr = New StringReader(input)
			Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),typePersonensucheAuswahldatenNameNameNachnameUndVornamen)
		Finally
			If (sr Is Nothing)=false Then
				sr.Dispose
			End If
		End Try
	End Function
	
	Public Shared Function Deserialize(ByVal s As Stream) As typePersonensucheAuswahldatenNameNameNachnameUndVornamen
		Return CType(SerializerXml.Deserialize(s),typePersonensucheAuswahldatenNameNameNachnameUndVornamen)
	End Function
	
	'''<remarks/>
	Public Overridable Function SaveToFile(ByVal fileName As String,ByRef exception As Exception) As Boolean
		exception = Nothing
		Try
			SaveToFile(fileName)
			Return true
		Catch ex As Exception
			Dim e As Exception = ex
			exception = e
			Return false
		End Try
	End Function
	
	'''<remarks/>
	Public Overridable Sub SaveToFile(ByVal fileName As String)
		Dim sw As StreamWriter = Nothing 
		Try
			Dim xmlString As String = Serialize
			Dim xmlFile As FileInfo = New FileInfo(fileName)
			sw = xmlFile.CreateText
			sw.WriteLine(xmlString)
			sw.Close
		Finally
			If (sw Is Nothing)=false Then
				sw.Dispose
			End If
		End Try
	End Sub
	
	'''<remarks/>
	Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As typePersonensucheAuswahldatenNameNameNachnameUndVornamen,ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = LoadFromFile(fileName)
			Return true
		Catch ex As Exception
			Dim e As Exception = ex
			exception = e
			Return false
		End Try
	End Function
	
	Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As typePersonensucheAuswahldatenNameNameNachnameUndVornamen) As Boolean
		Dim exception As Exception = Nothing 
		Return LoadFromFile(fileName,obj,exception)
	End Function
	
	Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAuswahldatenNameNameNachnameUndVornamen
		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Try
			file = New FileStream(fileName,FileMode.Open,FileAccess.Read)
			sr = New StreamReader(file)
			Dim xmlString As String = sr.ReadToEnd
			sr.Close
			file.Close
			Return Deserialize(xmlString)
		Finally
			If (file Is Nothing)=false Then
				file.Dispose
			End If
			If (sr Is Nothing)=false Then
				sr.Dispose
			End If
		End Try
	End Function
End Class

'''<summary>
'''Suchanfrage nach dem Geburtsort.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.osci.de/xmeld33"),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class typePersonensucheAuswahldatenGeburtsort
	
	Private _shouldSerializeItem As Boolean
	
	Private mitem As Object
	
	Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
	
	'''<remarks/>
	<System.Xml.Serialization.XmlElementAttribute("geburtsort.ausland", GetType(typePersonensucheAuswahldatenGeburtsortGeburtsortausland)),  _
	 System.Xml.Serialization.XmlElementAttribute("geburtsort.inland", GetType(String))>  _
	Public Property Item() As Object
		Get
			Return Me.mitem
		End Get
		Set
			Me.mitem = value
			_shouldSerializeItem = true
		End Set
	End Property
	
	Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				_serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAuswahldatenGeburtsort))
			End If
			Return _serializerXml
		End Get
	End Property
	
	'''<remarks/>
	Public Overridable Function ShouldSerializeItem() As Boolean
		Return (Object.Equals(Me.mitem, Nothing)=false)
	End Function
	
	'''<remarks/>
	Public Overridable Function Serialize() As String
		Dim r As StreamReader = Nothing
		Dim m As MemoryStream = Nothing
		Try
			m = New MemoryStream()
			Dim writer As System.Xml.XmlWriter
			Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
			settings.Indent = true
			settings.IndentChars = "  "
			settings.NewLineOnAttributes = true
			writer = System.Xml.XmlWriter.Create(m, settings)
			SerializerXml.Serialize(writer,Me)
			m.Seek(0,SeekOrigin.Begin)
			r = New StreamReader(m)
			Return r.ReadToEnd
		Finally
			If (r Is Nothing)=false Then
				r.Dispose
			End If
			If (m Is Nothing)=false Then
				m.Dispose
			End If
		End Try
	End Function
	
	Public Shared Function Deserialize(ByVal input As String,ByRef obj As typePersonensucheAuswahldatenGeburtsort,ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = Deserialize(input)
			Return true
		Catch ex As Exception
			Dim e As Exception = ex
			exception = e
			Return false
		End Try
	End Function
	
	Public Shared Function Deserialize(ByVal input As String,ByRef obj As typePersonensucheAuswahldatenGeburtsort) As Boolean
		Dim exception As Exception = Nothing 
		Return Deserialize(input,obj,exception)
	End Function
	
	Public Shared Function Deserialize(ByVal input As String) As typePersonensucheAuswahldatenGeburtsort
		Dim sr As StringReader = Nothing
		Try
			sr = New StringReader(input)
			Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),typePersonensucheAuswahldatenGeburtsort)
		Finally
			If (sr Is Nothing)=false Then
				sr.Dispose
			End If
		End Try
	End Function
	
	Public Shared Function Deserialize(ByVal s As Stream) As typePersonensucheAuswahldatenGeburtsort
		Return CType(SerializerXml.Deserialize(s),typePersonensucheAuswahldatenGeburtsort)
	End Function
	
	'''<remarks/>
	Public Overridable Function SaveToFile(ByVal fileName As String,ByRef exception As Exception) As Boolean
		exception = Nothing
		Try
			SaveToFile(fileName)
			Return true
		Catch ex As Exception
			Dim e As Exception = ex
			exception = e
			Return false
		End Try
	End Function
	
	'''<remarks/>
	Public Overridable Sub SaveToFile(ByVal fileName As String)
		Dim sw As StreamWriter = Nothing 
		Try
			Dim xmlString As String = Serialize
			Dim xmlFile As FileInfo = New FileInfo(fileName)
			sw = xmlFile.CreateText
			sw.WriteLine(xmlString)
			sw.Close
		Finally
			If (sw Is Nothing)=false Then
				sw.Dispose
			End If
		End Try
	End Sub
	
	'''<remarks/>
	Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As typePersonensucheAuswahldatenGeburtsort,ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = LoadFromFile(fileName)
			Return true
		Catch ex As Exception
			Dim e As Exception = ex
			exception = e
			Return false
		End Try
	End Function
	
	Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As typePersonensucheAuswahldatenGeburtsort) As Boolean
		Dim exception As Exception = Nothing 
		Return LoadFromFile(fileName,obj,exception)
	End Function
	
	Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAuswahldatenGeburtsort
		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Try
			file = New FileStream(fileName,FileMode.Open,FileAccess.Read)
			sr = New StreamReader(file)
			Dim xmlString As String = sr.ReadToEnd
			sr.Close
			file.Close
			Return Deserialize(xmlString)
		Finally
			If (file Is Nothing)=false Then
				file.Dispose
			End If
			If (sr Is Nothing)=false Then
				sr.Dispose
			End If
		End Try
	End Function
End Class
