' Holds structured remittance data for the pain.008.001.02 schema, containing one creditor
' reference information object, and converts it to and from XML. The child is created on demand by
' its getter, and ShouldSerializeCdtrRefInf decides from the field whether the element appears.
' All string, stream and file conversions go through one XmlSerializer kept in a shared field.
' SaveToFile and LoadFromFile move full XML text through Serialize and the string Deserialize, and
' the Boolean overloads catch exceptions and report them through an out parameter.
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
Public Class StructuredRemittanceInformationSEPA1

	Private mcdtrRefInf As CreditorReferenceInformationSEPA1

	''' <summary>
	''' The getter never returns Nothing. It stores a new empty CreditorReferenceInformationSEPA1
	''' when the field is empty, so nested values can be set without a prior assignment.
	''' </summary>
	Public Property CdtrRefInf() As CreditorReferenceInformationSEPA1
		Get
			If (mcdtrRefInf Is Nothing) Then
				mcdtrRefInf = New CreditorReferenceInformationSEPA1()
			End If
			Return mcdtrRefInf
		End Get
		Set(ByVal value As CreditorReferenceInformationSEPA1)
			mcdtrRefInf = value
		End Set
	End Property


#Region "Object serialization XML<=>Class"

	Private Shared sSerializer As XmlSerializer
	''' <summary>
	''' The factory builds the serializer for this type on the first access. Every later call reuses
	''' the cached instance.
	''' </summary>
	Private Shared ReadOnly Property Serializer() As XmlSerializer
		Get
			If (sSerializer Is Nothing) Then
				sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(StructuredRemittanceInformationSEPA1))
			End If
			Return sSerializer
		End Get
	End Property


	''' <summary>
	''' Tests the field, not the property, so the check does not create the child. The element is
	''' written only after CdtrRefInf has been assigned or read.
	''' </summary>
	Public Overridable Function ShouldSerializeCdtrRefInf() As Boolean
		Return Not Object.Equals(mcdtrRefInf, Nothing)
	End Function


	''' <summary>
	''' Writes this object as the XML root into a memory stream, rewinds the stream, and reads it
	''' back as a string. The reader and stream are released in Finally.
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

	''' <summary>
	''' Resets obj and exception, then calls the throwing overload. Any exception it raises ends up
	''' in exception and the result is False.
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As StructuredRemittanceInformationSEPA1, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = StructuredRemittanceInformationSEPA1.Deserialize(input)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	Public Shared Function Deserialize(ByVal input As String, ByRef obj As  _
			StructuredRemittanceInformationSEPA1) As Boolean
		Dim exception As Exception = Nothing
		Return Deserialize(input, obj, exception)
	End Function

	''' <summary>
	''' The XmlReader is created over a StringReader. Nothing input or a root element of the wrong
	''' type makes this overload throw.
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String) As StructuredRemittanceInformationSEPA1
		Dim sr As StringReader = Nothing
		Try
			sr = New StringReader(input)
			Return CType(Serializer.Deserialize(XmlReader.Create(sr)), StructuredRemittanceInformationSEPA1)
		Finally
			If (Not (sr) Is Nothing) Then
				sr.Dispose()
			End If
		End Try
	End Function

	Public Shared Function Deserialize(ByVal s As Stream) As StructuredRemittanceInformationSEPA1
		Return CType(Serializer.Deserialize(s), StructuredRemittanceInformationSEPA1)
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

	''' <summary>
	''' Close runs on success, and Dispose in Finally also covers the case where WriteLine throws.
	''' </summary>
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

	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As StructuredRemittanceInformationSEPA1, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = StructuredRemittanceInformationSEPA1.LoadFromFile(fileName)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As StructuredRemittanceInformationSEPA1) As Boolean
		Dim exception As Exception = Nothing
		Return LoadFromFile(fileName, obj, exception)
	End Function

	''' <summary>
	''' FileStream opens the file read-only and fails if it does not exist. The text is fully read
	''' and both objects are closed before Deserialize(String) parses it.
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String) As StructuredRemittanceInformationSEPA1
		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Try
			file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
			sr = New StreamReader(file)
			Dim res As String = sr.ReadToEnd()
			sr.Close()
			file.Close()
			Return StructuredRemittanceInformationSEPA1.Deserialize(res)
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
