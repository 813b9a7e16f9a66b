' Holds one of two alternative person identifications, a date-and-place-of-birth record or a
' generic identification, in one object-typed slot, and converts the object to and from
' pain.008.001.02 XML text. A single cached XmlSerializer backs every conversion. SaveToFile and
' LoadFromFile only add file I/O around Serialize and the string Deserialize. The Boolean
' overloads wrap the throwing ones and report failure through their result and an optional
' exception out-parameter.
Option Strict On
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace SEPA.Lastschrift

	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02"),  _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class PersonIdentificationSEPA1Choice
		
		Private mitem As Object
		
		''' <summary>
		''' These attributes make Item an XML choice. On writing, the runtime type of the stored
		''' object selects the element name: DateAndPlaceOfBirth becomes DtAndPlcOfBirth and
		''' GenericPersonIdentification1 becomes Othr. On reading, the element name selects which
		''' type is created. The serializer rejects an object of any other type with an exception.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute("DtAndPlcOfBirth", GetType(DateAndPlaceOfBirth)),  _
		 System.Xml.Serialization.XmlElementAttribute("Othr", GetType(GenericPersonIdentification1))>  _
		Public Property Item() As Object
			Get
				Return Me.mitem
			End Get
			Set
				Me.mitem = value
			End Set
		End Property
		
		Private Shared sSerializer As XmlSerializer
		''' <summary>
		''' Built on first access and kept in the shared field, so later conversions reuse it
		''' instead of building a new serializer each call.
		''' </summary>
		Private Shared ReadOnly Property Serializer() As XmlSerializer
			Get
				If (sSerializer Is Nothing) Then
					sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(PersonIdentificationSEPA1Choice))
				End If
				Return sSerializer
			End Get
		End Property
		
		''' <summary>
		''' Serializes into a MemoryStream, rewinds it to position 0 and reads it back as text.
		''' Default XmlWriterSettings give unindented output that starts with an XML declaration.
		''' </summary>
		Public Overridable Function Serialize() As String
			Dim msTmp As MemoryStream = Nothing
			Dim srTmp As StreamReader = Nothing
			Try 
				msTmp = New MemoryStream
				Dim wsSettings As XmlWriterSettings = New XmlWriterSettings
				Dim writer As XmlWriter = XmlWriter.Create(msTmp, wsSettings)
				Serializer.Serialize(writer, Me)
				msTmp.Seek(0, SeekOrigin.Begin)
				srTmp = New StreamReader(msTmp)
				Return srTmp.ReadToEnd
			Finally
				If (Not (srTmp) Is Nothing) Then
					srTmp.Dispose
				End If
				If (Not (msTmp) Is Nothing) Then
					msTmp.Dispose
				End If
			End Try
		End Function
		
		''' <summary>
		''' Never throws for bad input: obj and exception are cleared first, so on failure obj stays
		''' Nothing, the result is False and exception holds the parser's error.
		''' </summary>
		Public Shared Function Deserialize(ByVal input As String, ByRef obj As PersonIdentificationSEPA1Choice, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try 
				obj = PersonIdentificationSEPA1Choice.Deserialize(input)
				Return true
			Catch ex As System.Exception
				exception = ex
				Return false
			End Try
		End Function
		
		Public Shared Function Deserialize(ByVal input As String, ByRef obj As PersonIdentificationSEPA1Choice) As Boolean
			Dim err As System.Exception = Nothing
			Return PersonIdentificationSEPA1Choice.Deserialize(input, obj, err)
		End Function
		
		Public Shared Function Deserialize(ByVal input As String) As PersonIdentificationSEPA1Choice
			Dim sr As StringReader = Nothing
			Try 
				sr = New StringReader(input)
				Return CType(Serializer.Deserialize(XmlReader.Create(sr)),PersonIdentificationSEPA1Choice)
			Finally
				If (Not (sr) Is Nothing) Then
					sr.Dispose
				End If
			End Try
		End Function
		
		Public Shared Function Deserialize(ByVal s As Stream) As PersonIdentificationSEPA1Choice
			Return CType(Serializer.Deserialize(s),PersonIdentificationSEPA1Choice)
		End Function
		
		Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			Try 
				SaveToFile(fileName)
				Return true
			Catch e As System.Exception
				exception = e
				Return false
			End Try
		End Function
		
		''' <summary>
		''' Serialize runs before the file is opened. CreateText then creates or overwrites the
		''' file, and WriteLine adds one trailing line break.
		''' </summary>
		Public Overridable Sub SaveToFile(ByVal fileName As String)
			Dim sw As StreamWriter = Nothing
			Try 
				Dim xml As String = Serialize
				Dim fi As FileInfo = New FileInfo(fileName)
				sw = fi.CreateText
				sw.WriteLine(xml)
				sw.Close
			Finally
				If (Not (sw) Is Nothing) Then
					sw.Dispose
				End If
			End Try
		End Sub
		
		Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PersonIdentificationSEPA1Choice, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try 
				obj = PersonIdentificationSEPA1Choice.LoadFromFile(fileName)
				Return true
			Catch e As System.Exception
				exception = e
				Return false
			End Try
		End Function
		
		Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PersonIdentificationSEPA1Choice) As Boolean
			Dim err As System.Exception = Nothing
			Return PersonIdentificationSEPA1Choice.LoadFromFile(fileName, obj, err)
		End Function
		
		Public Shared Function LoadFromFile(ByVal fileName As String) As PersonIdentificationSEPA1Choice
			Dim fs As FileStream = Nothing
			Dim sr As StreamReader = Nothing
			Try 
				fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
				sr = New StreamReader(fs)
				Dim xml As String = sr.ReadToEnd
				sr.Close
				fs.Close
				Return PersonIdentificationSEPA1Choice.Deserialize(xml)
			Finally
				If (Not (fs) Is Nothing) Then
					fs.Dispose
				End If
				If (Not (sr) Is Nothing) Then
					sr.Dispose
				End If
			End Try
		End Function
	End Class

End Namespace
