' Holds one account identification for the pain.008.001.02 direct debit schema and converts the
' object to and from XML held in strings, streams and files. Every conversion uses one shared
' XmlSerializer that is built on first use. Serialize writes into memory and reads the result back
' as text, SaveToFile writes that text to disk, and LoadFromFile reads a whole file into a string
' before passing it to the string form of Deserialize. Each Boolean overload wraps its throwing
' counterpart: it returns False and hands the caught exception back instead of letting it
' propagate.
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
Public Class CashAccountSEPA2

	Private mid As AccountIdentificationSEPA

	''' <summary>
	''' The getter never returns Nothing. If the field is empty, or was set to Nothing, it creates a
	''' new empty AccountIdentificationSEPA and stores it, so later reads get that same instance.
	''' </summary>
	Public Property Id() As AccountIdentificationSEPA
		Get
			If (mid Is Nothing) Then
				mid = New AccountIdentificationSEPA()
			End If
			Return mid
		End Get
		Set(ByVal value As AccountIdentificationSEPA)
			mid = value
		End Set
	End Property


#Region "Object serialization XML<=>Class"

	Private Shared sSerializer As XmlSerializer
	''' <summary>
	''' XmlSerializerFactory builds this on first access and keeps it in the shared field, so all
	''' the conversion methods below reuse the same serializer.
	''' </summary>
	Private Shared ReadOnly Property Serializer() As XmlSerializer
		Get
			If (sSerializer Is Nothing) Then
				sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CashAccountSEPA2))
			End If
			Return sSerializer
		End Get
	End Property


	''' <summary>
	''' XmlSerializer finds this method by naming convention. It tests the field rather than the
	''' property, so the check does not trigger the getter's on-demand creation. The Id element is
	''' written only after the getter has been read or a value assigned.
	''' </summary>
	Public Overridable Function ShouldSerializeId() As Boolean
		Return Not Object.Equals(mid, Nothing)
	End Function


	Public Overridable Function Serialize() As String
		Dim r As StreamReader = Nothing
		Dim ms As MemoryStream = Nothing
		Try
			ms = New MemoryStream()
			Dim Writer As XmlWriter = XmlWriter.Create(ms, New XmlWriterSettings())
			Serializer.Serialize(Writer, Me)
			' Writing leaves the position at the end of the stream. Without rewinding, ReadToEnd
			' would return an empty string.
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

	''' <summary>
	''' Both outputs are reset first. On failure, obj is Nothing and exception holds whatever the
	''' string parse threw.
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CashAccountSEPA2, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = CashAccountSEPA2.Deserialize(input)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	Public Shared Function Deserialize(ByVal input As String, ByRef obj As  _
			CashAccountSEPA2) As Boolean
		Dim exception As Exception = Nothing
		Return Deserialize(input, obj, exception)
	End Function

	Public Shared Function Deserialize(ByVal input As String) As CashAccountSEPA2
		Dim sr As StringReader = Nothing
		Try
			sr = New StringReader(input)
			Return CType(Serializer.Deserialize(XmlReader.Create(sr)), CashAccountSEPA2)
		Finally
			If (Not (sr) Is Nothing) Then
				sr.Dispose()
			End If
		End Try
	End Function

	''' <summary>
	''' Reads from the stream's current position and neither rewinds nor closes it, so the caller
	''' keeps ownership of the stream.
	''' </summary>
	Public Shared Function Deserialize(ByVal s As Stream) As CashAccountSEPA2
		Return CType(Serializer.Deserialize(s), CashAccountSEPA2)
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

	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CashAccountSEPA2, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = CashAccountSEPA2.LoadFromFile(fileName)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CashAccountSEPA2) As Boolean
		Dim exception As Exception = Nothing
		Return LoadFromFile(fileName, obj, exception)
	End Function

	Public Shared Function LoadFromFile(ByVal fileName As String) As CashAccountSEPA2
		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Try
			file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
			sr = New StreamReader(file)
			Dim res As String = sr.ReadToEnd()
			sr.Close()
			file.Close()
			Return CashAccountSEPA2.Deserialize(res)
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
