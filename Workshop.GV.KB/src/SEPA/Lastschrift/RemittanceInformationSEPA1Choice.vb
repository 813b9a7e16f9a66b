' Wraps a pain.008.001.02 remittance information choice whose single Item is either structured
' remittance data or free text, and converts it to and from XML. The two XmlElement attributes
' tell XmlSerializer which element name belongs to which runtime type, so one property covers both
' branches. A shared serializer, built on first use, drives Serialize and the Deserialize
' overloads. The file methods route whole XML text through those, and the Boolean overloads catch
' exceptions and return False.
Option Explicit On
Option Infer Off
Option Strict On

Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Namespace SEPA.Lastschrift
<GeneratedCodeAttribute("System.Xml", "4.7.3190.0")>
<SerializableAttribute(), DebuggerStepThrough(), DesignerCategoryAttribute("code")>
<XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")>
Public Class RemittanceInformationSEPA1Choice

	''' <summary>
	''' Holds Nothing, a String or a StructuredRemittanceInformationSEPA1. The type of the stored
	''' value decides which XML element is produced.
	''' </summary>
	Private mitem As Object

	''' <summary>
	''' On output, a String becomes an Ustrd element and a StructuredRemittanceInformationSEPA1
	''' becomes a Strd element. On input, the element name picks the type, so
	''' &lt;Ustrd&gt;text&lt;/Ustrd&gt; yields a String Item. A value of any other type has no
	''' mapping and makes XmlSerializer throw.
	''' </summary>
	<XmlElement("Strd", GetType(StructuredRemittanceInformationSEPA1))>
	<XmlElement("Ustrd", GetType(String))>
	Public Property Item() As Object
		Get
			Return mitem
		End Get
		Set(ByVal value As Object)
			mitem = value
		End Set
	End Property



#Region "Object serialization XML<=>Class"

	Private Shared sSerializer As XmlSerializer
	Private Shared ReadOnly Property Serializer() As XmlSerializer
		Get
			If (sSerializer Is Nothing) Then
				sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(RemittanceInformationSEPA1Choice))
			End If
			Return sSerializer
		End Get
	End Property


	''' <summary>
	''' This class has no ShouldSerialize method, so the output depends only on what Item holds. The
	''' stream is rewound before reading so that the written bytes come back as text.
	''' </summary>
	Public Overridable Function Serialize() As String
		Dim r As StreamReader = Nothing
		Dim ms As MemoryStream = Nothing
		Try
			ms = New MemoryStream()
			Dim Writer As XmlWriter = XmlWriter.Create(ms, New XmlWriterSettings())
			Serializer.Serialize(Writer, Me)
			ms.Seek(0, SeekOrigin.Begin)
			r = New StreamReader(ms)
			Return r.ReadToEnd()
		Finally
			If (Not (r) Is Nothing) Then
				r.Dispose()
			End If
			If (Not (ms) Is Nothing) Then
				ms.Dispose()
			End If
		End Try
	End Function

	Public Shared Function Deserialize(ByVal input As String, ByRef obj As RemittanceInformationSEPA1Choice, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			' Parse failures are caught here: obj remains Nothing and exception carries the error.
			obj = RemittanceInformationSEPA1Choice.Deserialize(input)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	Public Shared Function Deserialize(ByVal input As String, ByRef obj As  _
			RemittanceInformationSEPA1Choice) As Boolean
		Dim exception As Exception = Nothing
		Return Deserialize(input, obj, exception)
	End Function

	Public Shared Function Deserialize(ByVal input As String) As RemittanceInformationSEPA1Choice
		Dim sr As StringReader = Nothing
		Try
			sr = New StringReader(input)
			Return CType(Serializer.Deserialize(XmlReader.Create(sr)), RemittanceInformationSEPA1Choice)
		Finally
			If (Not (sr) Is Nothing) Then
				sr.Dispose()
			End If
		End Try
	End Function

	''' <summary>
	''' Consumes the given stream from its current position. The caller keeps responsibility for
	''' opening and closing it.
	''' </summary>
	Public Shared Function Deserialize(ByVal s As Stream) As RemittanceInformationSEPA1Choice
		Return CType(Serializer.Deserialize(s), RemittanceInformationSEPA1Choice)
	End Function


	Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
		exception = Nothing
		Try
			SaveToFile(fileName)
			Return True
		Catch e As Exception
			exception = e
			Return False
		End Try
	End Function

	Public Overridable Sub SaveToFile(ByVal fileName As String)
		Dim sw As StreamWriter = Nothing
		Try
			' The XML is produced before FileInfo.CreateText runs, so a Serialize failure never
			' truncates an existing file.
			Dim Xml As String = Me.Serialize()
			Dim xf As FileInfo = New FileInfo(fileName)
			sw = xf.CreateText()
			sw.WriteLine(Xml)
			sw.Close()
		Finally
			If (Not (sw) Is Nothing) Then
				sw.Dispose()
			End If
		End Try
	End Sub

	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As RemittanceInformationSEPA1Choice, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = RemittanceInformationSEPA1Choice.LoadFromFile(fileName)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As RemittanceInformationSEPA1Choice) As Boolean
		Dim exception As Exception = Nothing
		Return LoadFromFile(fileName, obj, exception)
	End Function

	''' <summary>
	''' The whole file is loaded into memory as one string and the file is closed before the string
	''' overload parses it.
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String) As RemittanceInformationSEPA1Choice
		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Try
			file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
			sr = New StreamReader(file)
			Dim res As String = sr.ReadToEnd()
			sr.Close()
			file.Close()
			Return RemittanceInformationSEPA1Choice.Deserialize(res)
		Finally
			If (Not (file) Is Nothing) Then
				file.Dispose()
			End If
			If (Not (sr) Is Nothing) Then
				sr.Dispose()
			End If
		End Try
	End Function
#End Region

End Class
End Namespace
