Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Xml.Serialization

''' <summary>
''' A class representing the FIM data type: type.Aussteuerung.Identifikation.Person.datenZumOrdnungsmerkmal
''' FIM description: Angaben zum verwendeten Ordnungsmerkmal
''' </summary>
<Serializable()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.osci.de/xmeld33")>
Public Class typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal
	
	Private mordnungsmerkmal As String
	
	Private mgemeinde As CodeGemeindeVZAmtlicherGemeindeschluessel
	
	#Region " C'Tors and C'Tor helper "
	Public Sub New()
		MyBase.New
	End Sub
	#End Region
	
	#Region "XML Serialization"
	Public Property ordnungsmerkmal() As String
		Get
			Return Me.mordnungsmerkmal
		End Get
		Set
			Me.mordnungsmerkmal = value
		End Set
	End Property
	
	Public Property gemeinde() As CodeGemeindeVZAmtlicherGemeindeschluessel
		Get
			Return Me.mgemeinde
		End Get
		Set
			Me.mgemeinde = value
		End Set
	End Property
	
	Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				_serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal))
			End If
			Return _serializerXml
		End Get
	End Property
	
	Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
	
	''' <summary>
	''' Method used by XmlSerializer to determine whether the
	''' gemeinde object should be serialized to XML.
	''' </summary>
	''' <returns>Whether the gemeinde object should be serialized to XML.</returns>
	Public Overridable Function ShouldSerializegemeinde() As Boolean
		Return (Object.Equals(Me.mgemeinde, Nothing) = false)
	End Function
	
	''' <summary>
	''' Method used by XmlSerializer to determine whether the
	''' ordnungsmerkmal object should be serialized to XML.
	''' </summary>
	''' <returns>Whether the ordnungsmerkmal object should be serialized to XML.</returns>
	Public Overridable Function ShouldSerializeordnungsmerkmal() As Boolean
		Return Not(String.IsNullOrEmpty(Me.ordnungsmerkmal))
	End Function
	
	''' <summary>
	''' Serializes current type.Aussteuerung.Identifikation.Person.datenZumOrdnungsmerkmal object into an XML document
	''' </summary>
	''' <returns>string XML value</returns>
	Public Overridable Function Serialize() As String
		Dim reader As System.IO.StreamReader = Nothing
		Dim writer As System.IO.MemoryStream = Nothing
		Try 
			writer = New System.IO.MemoryStream
			Dim settings As New System.Xml.XmlWriterSettings
			settings.Indent = true
			settings.IndentChars = "  "
			settings.NewLineOnAttributes = true
			Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(writer, settings)
			Me.SerializerXml.Serialize(xmlWriter, Me)
			writer.Seek(0, System.IO.SeekOrigin.Begin)
			reader = New System.IO.StreamReader(writer)
			Serialize = reader.ReadToEnd
		Finally
			If (Not (reader) Is Nothing) Then
				reader.Dispose
			End If
			If (Not (writer) Is Nothing) Then
				writer.Dispose
			End If
		End Try
	End Function
	
	''' <summary>
	''' Deserializes workflow markup into an typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal object
	''' </summary>
	''' <param name="input">string workflow markup to deserialize</param>
	''' <param name="obj">Output typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal object</param>
	''' <param name="exception">output Exception value if deserialize failed</param>
	''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try 
			obj = typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal.Deserialize(input)
			Deserialize = true
		Catch ex As System.Exception
			exception = ex
			Deserialize = false
		End Try
	End Function
	
	''' <summary>
	''' Deserializes workflow markup into an typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal object
	''' </summary>
	''' <param name="input">string workflow markup to deserialize</param>
	''' <param name="obj">Output typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal object</param>
	''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal) As Boolean
		Dim exception As System.Exception = Nothing
		Return typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal.Deserialize(input, obj, exception)
	End Function
	
	''' <summary>
	''' Deserializes xml markup from file into an typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal object
	''' </summary>
	''' <param name="fileName">string xml file to load and deserialize</param>
	''' <param name="obj">Output typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal object</param>
	''' <param name="exception">output Exception value if deserialize failed</param>
	''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try 
			obj = typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal.LoadFromFile(fileName)
			LoadFromFile = true
		Catch ex As System.Exception
			exception = ex
			LoadFromFile = false
		End Try
	End Function
	
	''' <summary>
	''' Deserializes xml markup from file into an typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal object
	''' </summary>
	''' <param name="fileName">string xml file to load and deserialize</param>
	''' <param name="obj">Output typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal object</param>
	''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal) As Boolean
		Dim exception As System.Exception = Nothing
		Return typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal.LoadFromFile(fileName, obj, exception)
	End Function
	
	''' <summary>
	''' Serializes current typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal object into file
	''' </summary>
	''' <param name="fileName">name of the file where to save the typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal object</param>
	''' <param name="exception">output Exception value if failed</param>
	''' <returns>true if can serialize and save into file; otherwise, false</returns>
	Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		Try 
			Me.SaveToFile(fileName)
			SaveToFile = true
		Catch e As System.Exception
			exception = e
			SaveToFile = false
		End Try
	End Function
	
	''' <summary>
	''' Serializes current typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal object into file
	''' </summary>
	''' <param name="fileName">name of the file where to save the typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal object</param>
	Public Overridable Sub SaveToFile(ByVal fileName As String)
		Dim streamWriter As System.IO.StreamWriter = Nothing
		Try 
			Dim XmlString As String = Me.Serialize
			Dim xmlFile As New System.IO.FileInfo(fileName)
			streamWriter = xmlFile.CreateText
			streamWriter.WriteLine(XmlString)
			streamWriter.Close
		Finally
			If (Not (streamWriter) Is Nothing) Then
				streamWriter.Dispose
			End If
		End Try
	End Sub
	
	''' <summary>
	''' Deserializes xml markup from file into an typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal object
	''' </summary>
	''' <param name="fileName">string xml file to load and deserialize</param>
	''' <returns>Output typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal object</returns>
	Public Shared Function LoadFromFile(ByVal fileName As String) As typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal
		Dim file As System.IO.FileStream = Nothing
		Dim sr As System.IO.StreamReader = Nothing
		Try 
			file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
			sr = New System.IO.StreamReader(file)
			Dim xmlString As String = sr.ReadToEnd
			sr.Close
			file.Close
			LoadFromFile = typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal.Deserialize(xmlString)
		Finally
			If (Not (file) Is Nothing) Then
				file.Dispose
			End If
			If (Not (sr) Is Nothing) Then
				sr.Dispose
			End If
		End Try
	End Function
	
	''' <summary>
	''' Deserializes workflow markup into an typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal object
	''' </summary>
	''' <param name="input">string workflow markup to deserialize</param>
	''' <returns>Output typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal object</returns>
	Public Shared Function Deserialize(ByVal input As String) As typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal
		Dim stringReader As System.IO.StringReader = Nothing
		Try 
			stringReader = New System.IO.StringReader(input)
			Deserialize = CType(typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal.SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)),typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal)
		Finally
			If (Not (stringReader) Is Nothing) Then
				stringReader.Dispose
			End If
		End Try
	End Function
	
	''' <summary>
	''' Deserializes workflow markup into an typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal object
	''' </summary>
	''' <param name="s">Stream from which the typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal object can be deserialized from</param>
	''' <returns>Output typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal object</returns>
	Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal
		Return CType(typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal.SerializerXml.Deserialize(s),typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal)
	End Function
	
	#End Region
	
End Class

#Region " includes: "

''' <summary>
''' A class representing the FIM data type: Code.GemeindeVZ.AmtlicherGemeindeschluessel
''' FIM description: Code zur Identifizierung einer Gemeinde durch den Amtlichen Gemeindeschlüssel (OSCI)&#xD;&#xA;&#xD;&#xA;Verwaltungsgrundlage:&#xD;&#xA;https://www.xrepository.de/details/urn:de:fim:codeliste:0.gemeindeverzeichnis-2016-flaecheninhalt&#xD;&#xA;&#xD;&#xA;Erläuterungen zur Festlegung:&#xD;&#xA;Zum Code: Der Amtliche Gemeindeschlüssel wird nach der Spanne 0-910…1-1012 zur XÖV-Codeliste 0.gemeindeverzeichnis&#xD;&#xA;transformiert.&#xD;&#xA;Der Gemeindeschlüssel wird gebildet, in dem der Regionalschlüssel auf 11 Stellen verlängert wird. Die 10. und 11.Stelle wird mit 00 ergänzt.&#xD;&#xA;Beispiel:&#xD;&#xA;Amtliche Gemeindeschlüssel   -&gt;   Code&#xD;&#xA;09362000                                     -&gt;   09362000000&#xD;&#xA;&#xD;&#xA;Version: 0.gemeindeverzeichnis-2016-flaecheninhalt_1&#xD;&#xA;Status: 1000 - Aktiv
''' </summary>
<Serializable()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.GemeindeVZ.AmtlicherGemeindeschluessel", [Namespace]:="http://www.osci.de/xinneres/codes/gemeindeverzeichnis/3")>
Public Class CodeGemeindeVZAmtlicherGemeindeschluessel
	Inherits Code
	
	#Region " C'Tors and C'Tor helper "
	Public Sub New()
		MyBase.New
	End Sub
	#End Region
	
	#Region "XML Serialization"
	Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				_serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeGemeindeVZAmtlicherGemeindeschluessel))
			End If
			Return _serializerXml
		End Get
	End Property
	
	Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
	
	''' <summary>
	''' Serializes current Code.GemeindeVZ.AmtlicherGemeindeschluessel object into an XML document
	''' </summary>
	''' <returns>string XML value</returns>
	Public Overridable Function Serialize() As String
		Dim reader As System.IO.StreamReader = Nothing
		Dim writer As System.IO.MemoryStream = Nothing
		Try 
			writer = New System.IO.MemoryStream
			Dim settings As New System.Xml.XmlWriterSettings
			settings.Indent = true
			settings.IndentChars = "  "
			settings.NewLineOnAttributes = true
			Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(writer, settings)
			Me.SerializerXml.Serialize(xmlWriter, Me)
			writer.Seek(0, System.IO.SeekOrigin.Begin)
			reader = New System.IO.StreamReader(writer)
			Serialize = reader.ReadToEnd
		Finally
			If (Not (reader) Is Nothing) Then
				reader.Dispose
			End If
			If (Not (writer) Is Nothing) Then
				writer.Dispose
			End If
		End Try
	End Function
	
	''' <summary>
	''' Deserializes workflow markup into an CodeGemeindeVZAmtlicherGemeindeschluessel object
	''' </summary>
	''' <param name="input">string workflow markup to deserialize</param>
	''' <param name="obj">Output CodeGemeindeVZAmtlicherGemeindeschluessel object</param>
	''' <param name="exception">output Exception value if deserialize failed</param>
	''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGemeindeVZAmtlicherGemeindeschluessel, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try 
			obj = CodeGemeindeVZAmtlicherGemeindeschluessel.Deserialize(input)
			Deserialize = true
		Catch ex As System.Exception
			exception = ex
			Deserialize = false
		End Try
	End Function
	
	''' <summary>
	''' Deserializes workflow markup into an CodeGemeindeVZAmtlicherGemeindeschluessel object
	''' </summary>
	''' <param name="input">string workflow markup to deserialize</param>
	''' <param name="obj">Output CodeGemeindeVZAmtlicherGemeindeschluessel object</param>
	''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGemeindeVZAmtlicherGemeindeschluessel) As Boolean
		Dim exception As System.Exception = Nothing
		Return CodeGemeindeVZAmtlicherGemeindeschluessel.Deserialize(input, obj, exception)
	End Function
	
	''' <summary>
	''' Deserializes xml markup from file into an CodeGemeindeVZAmtlicherGemeindeschluessel object
	''' </summary>
	''' <param name="fileName">string xml file to load and deserialize</param>
	''' <param name="obj">Output CodeGemeindeVZAmtlicherGemeindeschluessel object</param>
	''' <param name="exception">output Exception value if deserialize failed</param>
	''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGemeindeVZAmtlicherGemeindeschluessel, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try 
			obj = CodeGemeindeVZAmtlicherGemeindeschluessel.LoadFromFile(fileName)
			LoadFromFile = true
		Catch ex As System.Exception
			exception = ex
			LoadFromFile = false
		End Try
	End Function
	
	''' <summary>
	''' Deserializes xml markup from file into an CodeGemeindeVZAmtlicherGemeindeschluessel object
	''' </summary>
	''' <param name="fileName">string xml file to load and deserialize</param>
	''' <param name="obj">Output CodeGemeindeVZAmtlicherGemeindeschluessel object</param>
	''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGemeindeVZAmtlicherGemeindeschluessel) As Boolean
		Dim exception As System.Exception = Nothing
		Return CodeGemeindeVZAmtlicherGemeindeschluessel.LoadFromFile(fileName, obj, exception)
	End Function
	
	''' <summary>
	''' Serializes current CodeGemeindeVZAmtlicherGemeindeschluessel object into file
	''' </summary>
	''' <param name="fileName">name of the file where to save the CodeGemeindeVZAmtlicherGemeindeschluessel object</param>
	''' <param name="exception">output Exception value if failed</param>
	''' <returns>true if can serialize and save into file; otherwise, false</returns>
	Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		Try 
			Me.SaveToFile(fileName)
			SaveToFile = true
		Catch e As System.Exception
			exception = e
			SaveToFile = false
		End Try
	End Function
	
	''' <summary>
	''' Serializes current CodeGemeindeVZAmtlicherGemeindeschluessel object into file
	''' </summary>
	''' <param name="fileName">name of the file where to save the CodeGemeindeVZAmtlicherGemeindeschluessel object</param>
	Public Overridable Sub SaveToFile(ByVal fileName As String)
		Dim streamWriter As System.IO.StreamWriter = Nothing
		Try 
			Dim XmlString As String = Me.Serialize
			Dim xmlFile As New System.IO.FileInfo(fileName)
			streamWriter = xmlFile.CreateText
			streamWriter.WriteLine(XmlString)
			streamWriter.Close
		Finally
			If (Not (streamWriter) Is Nothing) Then
				streamWriter.Dispose
			End If
		End Try
	End Sub
	
	''' <summary>
	''' Deserializes xml markup from file into an CodeGemeindeVZAmtlicherGemeindeschluessel object
	''' </summary>
	''' <param name="fileName">string xml file to load and deserialize</param>
	''' <returns>Output CodeGemeindeVZAmtlicherGemeindeschluessel object</returns>
	Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGemeindeVZAmtlicherGemeindeschluessel
		Dim file As System.IO.FileStream = Nothing
		Dim sr As System.IO.StreamReader = Nothing
		Try 
			file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
			sr = New System.IO.StreamReader(file)
			Dim xmlString As String = sr.ReadToEnd
			sr.Close
			file.Close
			LoadFromFile = CodeGemeindeVZAmtlicherGemeindeschluessel.Deserialize(xmlString)
		Finally
			If (Not (file) Is Nothing) Then
				file.Dispose
			End If
			If (Not (sr) Is Nothing) Then
				sr.Dispose
			End If
		End Try
	End Function
	
	''' <summary>
	''' Deserializes workflow markup into an CodeGemeindeVZAmtlicherGemeindeschluessel object
	''' </summary>
	''' <param name="input">string workflow markup to deserialize</param>
	''' <returns>Output CodeGemeindeVZAmtlicherGemeindeschluessel object</returns>
	Public Shared Function Deserialize(ByVal input As String) As CodeGemeindeVZAmtlicherGemeindeschluessel
		Dim stringReader As System.IO.StringReader = Nothing
		Try 
			stringReader = New System.IO.StringReader(input)
			Deserialize = CType(CodeGemeindeVZAmtlicherGemeindeschluessel.SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)),CodeGemeindeVZAmtlicherGemeindeschluessel)
		Finally
			If (Not (stringReader) Is Nothing) Then
				stringReader.Dispose
			End If
		End Try
	End Function
	
	''' <summary>
	''' Deserializes workflow markup into an CodeGemeindeVZAmtlicherGemeindeschluessel object
	''' </summary>
	''' <param name="s">Stream from which the CodeGemeindeVZAmtlicherGemeindeschluessel object can be deserialized from</param>
	''' <returns>Output CodeGemeindeVZAmtlicherGemeindeschluessel object</returns>
	Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeGemeindeVZAmtlicherGemeindeschluessel
		Return CType(CodeGemeindeVZAmtlicherGemeindeschluessel.SerializerXml.Deserialize(s),CodeGemeindeVZAmtlicherGemeindeschluessel)
	End Function
	
	#End Region
	
End Class

#End Region
