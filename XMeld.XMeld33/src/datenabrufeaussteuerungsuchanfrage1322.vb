Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Xml.Serialization

''' <summary>
''' A class representing the FIM data type: datenabrufe.aussteuerung.suchanfrage.1322
''' FIM description: Suchanfrage nach Personen&#xD;&#xA;&#xD;&#xA;Verwaltungsgrundlage:&#xD;&#xA;-- Wird in der Anlage 12 der Steuer-ID-Verordnung - StIDV spezifiziert --&#xD;&#xA;&#xD;&#xA;Erläuterungen zur Festlegung:&#xD;&#xA;ACHTUNG: ES HAT EINE HERABSTUFUNG DER VERSION 1.2 AUF 1.1 ANALOG XSTA &quot;Anmeldung&quot; GEGEBEN! NACHDEM DIE HERABSTUFUNG IN XMELD UMGESETZT WURDE, WURDE EINE NEUE INITIALE VERSION 1.0 FÜR DAS NEUE NACHRICHTENFORMAT FESTGELEGT.  DIE VORGÄNGERVERSION 1.2 WIRD UNGÜLTIG GESETZT.&#xD;&#xA;Zum Datentyp: In diesem Nachrichtentyp können mehrere Suchanfragen an einen oder mehrere Adressaten versendet werden. Im Nachrichtenkopf ist der Adressat (Empfänger) zu benennen und im Datenteil der Nachricht die Suchanfragen pro Adressat mit nachrichtentyp_name abrufe.aussteuerung.suchanfrage.1322. Die Suchanfragen können bis zu 1 Datensätze enthalten. Die Suchanfragen können Chiffre-Informationen für den Absender und/ oder Empfänger beinhalten, um den Personenbezug in den Ergebnisnachrichten wiederzufinden. Die Chiffre-Informationen sind durch den Empfänger bei der Ergebnisnachricht nicht zu verarbeiten.&#xD;&#xA;Zu: personendaten. Wenn mehrere Personenarten in Frage kommen, sind diese als Auflistung zu verstehen. ODER-Verknüpfung ist also gemeint.&#xD;&#xA;Zu: nachrichtenart. Es ist die Nachrichtenart als Code zu übertragen, für die die Daten angefordert bzw. in der Ergebnisnachricht beinhaltet sind. Beispielsweise ist für Abfragen zur Auskunft nach Steuer-ID-Verordnung - StIDV die &quot;00000012&quot; zu verwenden.&#xD;&#xA;&#xD;&#xA;Status: 1000 - Aktiv
''' </summary>
<Serializable()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.osci.de/xmeld33")>  _
<System.Xml.Serialization.XmlRootAttribute("datenabrufe.aussteuerung.suchanfrage.1322", [Namespace]:="http://www.osci.de/xmeld33", IsNullable:=false)>  _
Public Class datenabrufeaussteuerungsuchanfrage1322
	Inherits typeNachrichtG2G
	
	Private mgefundenePerson As typeAussteuerungIdentifikationPerson
	
	Private mnachricht() As Byte
	
	Private mnachrichtenart As CodeXMeldNachrichten
	
	#Region " C'Tors and C'Tor helper "
	Public Sub New()
		MyBase.New
	End Sub
	#End Region
	
	#Region "XML Serialization"
	Public Property gefundenePerson() As typeAussteuerungIdentifikationPerson
		Get
			Return Me.mgefundenePerson
		End Get
		Set
			Me.mgefundenePerson = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
	Public Property nachricht() As Byte()
		Get
			Return Me.mnachricht
		End Get
		Set
			Me.mnachricht = value
		End Set
	End Property
	
	Public Property nachrichtenart() As CodeXMeldNachrichten
		Get
			Return Me.mnachrichtenart
		End Get
		Set
			Me.mnachrichtenart = value
		End Set
	End Property
	
	Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
		Get
			If (_serializerXml Is Nothing) Then
				_serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(datenabrufeaussteuerungsuchanfrage1322))
			End If
			Return _serializerXml
		End Get
	End Property
	
	Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
	
	''' <summary>
	''' Method used by XmlSerializer to determine whether the
	''' gefundenePerson object should be serialized to XML.
	''' </summary>
	''' <returns>Whether the gefundenePerson object should be serialized to XML.</returns>
	Public Overridable Function ShouldSerializegefundenePerson() As Boolean
		Return (Object.Equals(Me.mgefundenePerson, Nothing) = false)
	End Function
	
	''' <summary>
	''' Method used by XmlSerializer to determine whether the
	''' nachrichtenart object should be serialized to XML.
	''' </summary>
	''' <returns>Whether the nachrichtenart object should be serialized to XML.</returns>
	Public Overridable Function ShouldSerializenachrichtenart() As Boolean
		Return (Object.Equals(Me.mnachrichtenart, Nothing) = false)
	End Function
	
	''' <summary>
	''' Serializes current datenabrufe.aussteuerung.suchanfrage.1322 object into an XML document
	''' </summary>
	''' <returns>string XML value</returns>
	Public Overridable Shadows Function Serialize() As String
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
	''' Deserializes workflow markup into an datenabrufeaussteuerungsuchanfrage1322 object
	''' </summary>
	''' <param name="input">string workflow markup to deserialize</param>
	''' <param name="obj">Output datenabrufeaussteuerungsuchanfrage1322 object</param>
	''' <param name="exception">output Exception value if deserialize failed</param>
	''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As datenabrufeaussteuerungsuchanfrage1322, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try 
			obj = datenabrufeaussteuerungsuchanfrage1322.Deserialize(input)
			Deserialize = true
		Catch ex As System.Exception
			exception = ex
			Deserialize = false
		End Try
	End Function
	
	''' <summary>
	''' Deserializes workflow markup into an datenabrufeaussteuerungsuchanfrage1322 object
	''' </summary>
	''' <param name="input">string workflow markup to deserialize</param>
	''' <param name="obj">Output datenabrufeaussteuerungsuchanfrage1322 object</param>
	''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As datenabrufeaussteuerungsuchanfrage1322) As Boolean
		Dim exception As System.Exception = Nothing
		Return datenabrufeaussteuerungsuchanfrage1322.Deserialize(input, obj, exception)
	End Function
	
	''' <summary>
	''' Deserializes xml markup from file into an datenabrufeaussteuerungsuchanfrage1322 object
	''' </summary>
	''' <param name="fileName">string xml file to load and deserialize</param>
	''' <param name="obj">Output datenabrufeaussteuerungsuchanfrage1322 object</param>
	''' <param name="exception">output Exception value if deserialize failed</param>
	''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As datenabrufeaussteuerungsuchanfrage1322, ByRef exception As System.Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try 
			obj = datenabrufeaussteuerungsuchanfrage1322.LoadFromFile(fileName)
			LoadFromFile = true
		Catch ex As System.Exception
			exception = ex
			LoadFromFile = false
		End Try
	End Function
	
	''' <summary>
	''' Deserializes xml markup from file into an datenabrufeaussteuerungsuchanfrage1322 object
	''' </summary>
	''' <param name="fileName">string xml file to load and deserialize</param>
	''' <param name="obj">Output datenabrufeaussteuerungsuchanfrage1322 object</param>
	''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As datenabrufeaussteuerungsuchanfrage1322) As Boolean
		Dim exception As System.Exception = Nothing
		Return datenabrufeaussteuerungsuchanfrage1322.LoadFromFile(fileName, obj, exception)
	End Function
	
	''' <summary>
	''' Serializes current datenabrufeaussteuerungsuchanfrage1322 object into file
	''' </summary>
	''' <param name="fileName">name of the file where to save the datenabrufeaussteuerungsuchanfrage1322 object</param>
	''' <param name="exception">output Exception value if failed</param>
	''' <returns>true if can serialize and save into file; otherwise, false</returns>
	Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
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
	''' Serializes current datenabrufeaussteuerungsuchanfrage1322 object into file
	''' </summary>
	''' <param name="fileName">name of the file where to save the datenabrufeaussteuerungsuchanfrage1322 object</param>
	Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)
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
	''' Deserializes xml markup from file into an datenabrufeaussteuerungsuchanfrage1322 object
	''' </summary>
	''' <param name="fileName">string xml file to load and deserialize</param>
	''' <returns>Output datenabrufeaussteuerungsuchanfrage1322 object</returns>
	Public Shared Function LoadFromFile(ByVal fileName As String) As datenabrufeaussteuerungsuchanfrage1322
		Dim file As System.IO.FileStream = Nothing
		Dim sr As System.IO.StreamReader = Nothing
		Try 
			file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
			sr = New System.IO.StreamReader(file)
			Dim xmlString As String = sr.ReadToEnd
			sr.Close
			file.Close
			LoadFromFile = datenabrufeaussteuerungsuchanfrage1322.Deserialize(xmlString)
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
	''' Deserializes workflow markup into an datenabrufeaussteuerungsuchanfrage1322 object
	''' </summary>
	''' <param name="input">string workflow markup to deserialize</param>
	''' <returns>Output datenabrufeaussteuerungsuchanfrage1322 object</returns>
	Public Shared Function Deserialize(ByVal input As String) As datenabrufeaussteuerungsuchanfrage1322
		Dim stringReader As System.IO.StringReader = Nothing
		Try 
			stringReader = New System.IO.StringReader(input)
			Deserialize = CType(datenabrufeaussteuerungsuchanfrage1322.SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)),datenabrufeaussteuerungsuchanfrage1322)
		Finally
			If (Not (stringReader) Is Nothing) Then
				stringReader.Dispose
			End If
		End Try
	End Function
	
	''' <summary>
	''' Deserializes workflow markup into an datenabrufeaussteuerungsuchanfrage1322 object
	''' </summary>
	''' <param name="s">Stream from which the datenabrufeaussteuerungsuchanfrage1322 object can be deserialized from</param>
	''' <returns>Output datenabrufeaussteuerungsuchanfrage1322 object</returns>
	Public Shared Function Deserialize(ByVal s As System.IO.Stream) As datenabrufeaussteuerungsuchanfrage1322
		Return CType(datenabrufeaussteuerungsuchanfrage1322.SerializerXml.Deserialize(s),datenabrufeaussteuerungsuchanfrage1322)
	End Function
	
	#End Region
	
End Class
