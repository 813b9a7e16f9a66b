Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Xml.Serialization

''' <summary>
''' A class representing the FIM data type: type.Aussteuerung.Identifikation.Person
''' FIM description: Daten zur Identifikation und Identitätsfeststellung einer Person &#xD;&#xA;(Das Identifikationsmerkmal wird unverschlüsselt, unverändert und mit der bei der IDN beantragten Länge übertragen, die im Kopfdatensatz übermittelt wird.)
''' </summary>
<Serializable()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Aussteuerung.Identifikation.Person", [Namespace]:="http://www.osci.de/xmeld33")>
Public Class typeAussteuerungIdentifikationPerson
	
	Private _shouldSerializeItem As Boolean
	
	Private mitem As Object
	
	#Region " C'Tors and C'Tor helper "
	Public Sub New()
		MyBase.New
	End Sub
	#End Region
	
	#Region "XML Serialization"
	<System.Xml.Serialization.XmlElement("datenZumOrdnungsmerkmal", GetType(typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal)),  _
	System.Xml.Serialization.XmlElement("personendaten", GetType(typeAussteuerungIdentifikationPersonPersonendaten))>  _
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
				_serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeAussteuerungIdentifikationPerson))
			End If
			Return _serializerXml
		End Get
	End Property
	
	Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
	
	''' <summary>
	''' Method used by XmlSerializer to determine whether the
	''' Item object should be serialized to XML.
	''' </summary>
	''' <returns>Whether the Item object should be serialized to XML.</returns>
	Public Overridable Function ShouldSerializeItem() As Boolean
		Return (Object.Equals(Me.mitem, Nothing) = false)
	End Function
	
	''' <summary>
	''' Serializes current type.Aussteuerung.Identifikation.Person object into an XML document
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
	''' Deserializes workflow markup into an typeAussteuerungIdentifikationPerson object
	''' </summary>
	''' <param name="input">string workflow markup to deserialize</param>
	''' <param name="obj">Output typeAussteuerungIdentifikationPerson object</param>
	''' <param name="exception">output Exception value if deserialize failed</param>
	''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeAussteuerungIdentifikationPerson, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try 
			obj = typeAussteuerungIdentifikationPerson.Deserialize(input)
			Deserialize = true
		Catch ex As System.Exception
			exception = ex
			Deserialize = false
		End Try
	End Function
	
	''' <summary>
	''' Deserializes workflow markup into an typeAussteuerungIdentifikationPerson object
	''' </summary>
	''' <param name="input">string workflow markup to deserialize</param>
	''' <param name="obj">Output typeAussteuerungIdentifikationPerson object</param>
	''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeAussteuerungIdentifikationPerson) As Boolean
		Dim exception As System.Exception = Nothing
		Return typeAussteuerungIdentifikationPerson.Deserialize(input, obj, exception)
	End Function
	
	''' <summary>
	''' Deserializes xml markup from file into an typeAussteuerungIdentifikationPerson object
	''' </summary>
	''' <param name="fileName">string xml file to load and deserialize</param>
	''' <param name="obj">Output typeAussteuerungIdentifikationPerson object</param>
	''' <param name="exception">output Exception value if deserialize failed</param>
	''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAussteuerungIdentifikationPerson, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try 
			obj = typeAussteuerungIdentifikationPerson.LoadFromFile(fileName)
			LoadFromFile = true
		Catch ex As System.Exception
			exception = ex
			LoadFromFile = false
		End Try
	End Function
	
	''' <summary>
	''' Deserializes xml markup from file into an typeAussteuerungIdentifikationPerson object
	''' </summary>
	''' <param name="fileName">string xml file to load and deserialize</param>
	''' <param name="obj">Output typeAussteuerungIdentifikationPerson object</param>
	''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAussteuerungIdentifikationPerson) As Boolean
		Dim exception As System.Exception = Nothing
		Return typeAussteuerungIdentifikationPerson.LoadFromFile(fileName, obj, exception)
	End Function
	
	''' <summary>
	''' Serializes current typeAussteuerungIdentifikationPerson object into file
	''' </summary>
	''' <param name="fileName">name of the file where to save the typeAussteuerungIdentifikationPerson object</param>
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
	''' Serializes current typeAussteuerungIdentifikationPerson object into file
	''' </summary>
	''' <param name="fileName">name of the file where to save the typeAussteuerungIdentifikationPerson object</param>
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
	''' Deserializes xml markup from file into an typeAussteuerungIdentifikationPerson object
	''' </summary>
	''' <param name="fileName">string xml file to load and deserialize</param>
	''' <returns>Output typeAussteuerungIdentifikationPerson object</returns>
	Public Shared Function LoadFromFile(ByVal fileName As String) As typeAussteuerungIdentifikationPerson
		Dim file As System.IO.FileStream = Nothing
		Dim sr As System.IO.StreamReader = Nothing
		Try 
			file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
			sr = New System.IO.StreamReader(file)
			Dim xmlString As String = sr.ReadToEnd
			sr.Close
			file.Close
			LoadFromFile = typeAussteuerungIdentifikationPerson.Deserialize(xmlString)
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
	''' Deserializes workflow markup into an typeAussteuerungIdentifikationPerson object
	''' </summary>
	''' <param name="input">string workflow markup to deserialize</param>
	''' <returns>Output typeAussteuerungIdentifikationPerson object</returns>
	Public Shared Function Deserialize(ByVal input As String) As typeAussteuerungIdentifikationPerson
		Dim stringReader As System.IO.StringReader = Nothing
		Try 
			stringReader = New System.IO.StringReader(input)
			Deserialize = CType(typeAussteuerungIdentifikationPerson.SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)),typeAussteuerungIdentifikationPerson)
		Finally
			If (Not (stringReader) Is Nothing) Then
				stringReader.Dispose
			End If
		End Try
	End Function
	
	''' <summary>
	''' Deserializes workflow markup into an typeAussteuerungIdentifikationPerson object
	''' </summary>
	''' <param name="s">Stream from which the typeAussteuerungIdentifikationPerson object can be deserialized from</param>
	''' <returns>Output typeAussteuerungIdentifikationPerson object</returns>
	Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeAussteuerungIdentifikationPerson
		Return CType(typeAussteuerungIdentifikationPerson.SerializerXml.Deserialize(s),typeAussteuerungIdentifikationPerson)
	End Function
	
	#End Region
	
End Class
