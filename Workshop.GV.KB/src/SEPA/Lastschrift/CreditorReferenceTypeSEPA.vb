' Holds the type part of a creditor reference for the pain.008.001.02 schema: a
' code-or-proprietary child object and an issuer string. The child is created on demand by its
' getter, and the ShouldSerialize methods keep absent parts out of the XML. All conversions share
' one XmlSerializer stored in a shared field. LoadFromFile and SaveToFile move complete XML text
' between disk and the string-based Deserialize and Serialize. The Boolean overloads wrap the
' throwing ones and report failure through a return value and an out exception.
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
Public Class CreditorReferenceTypeSEPA

	Private mcdOrPrtry As CreditorReferenceTypeCodeSEPA
	Private missr As String

	''' <summary>
	''' The getter never returns Nothing. An assignment of Nothing is replaced by a new empty
	''' CreditorReferenceTypeCodeSEPA on the next read.
	''' </summary>
	Public Property CdOrPrtry() As CreditorReferenceTypeCodeSEPA
		Get
			If (mcdOrPrtry Is Nothing) Then
				mcdOrPrtry = New CreditorReferenceTypeCodeSEPA()
			End If
			Return mcdOrPrtry
		End Get
		Set(ByVal value As CreditorReferenceTypeCodeSEPA)
			mcdOrPrtry = value
		End Set
	End Property

	Public Property Issr() As String
		Get
			Return missr
		End Get
		Set(ByVal value As String)
			missr = value
		End Set
	End Property


#Region "Object serialization XML<=>Class"

	Private Shared sSerializer As XmlSerializer
	''' <summary>
	''' Created once through XmlSerializerFactory for this type and stored in the shared field, so
	''' every method here reuses it.
	''' </summary>
	Private Shared ReadOnly Property Serializer() As XmlSerializer
		Get
			If (sSerializer Is Nothing) Then
				sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CreditorReferenceTypeSEPA))
			End If
			Return sSerializer
		End Get
	End Property


	''' <summary>
	''' Checks the field rather than the CdOrPrtry property, so asking does not create the child.
	''' The element is written only after an assignment or a read of the property.
	''' </summary>
	Public Overridable Function ShouldSerializeCdOrPrtry() As Boolean
		Return Not Object.Equals(mcdOrPrtry, Nothing)
	End Function

	''' <summary>
	''' Issr = Nothing or Issr = "" leaves out the issuer element. Any non-empty text, even a single
	''' space, is written.
	''' </summary>
	Public Overridable Function ShouldSerializeIssr() As Boolean
		Return Not String.IsNullOrEmpty(Me.Issr)
	End Function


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

	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CreditorReferenceTypeSEPA, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = CreditorReferenceTypeSEPA.Deserialize(input)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	Public Shared Function Deserialize(ByVal input As String, ByRef obj As  _
			CreditorReferenceTypeSEPA) As Boolean
		Dim exception As Exception = Nothing
		Return Deserialize(input, obj, exception)
	End Function

	''' <summary>
	''' The text is wrapped in a StringReader and then an XmlReader. A Nothing input throws from the
	''' StringReader constructor. Text whose root element does not match this type fails inside
	''' XmlSerializer.Deserialize.
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String) As CreditorReferenceTypeSEPA
		Dim sr As StringReader = Nothing
		Try
			sr = New StringReader(input)
			Return CType(Serializer.Deserialize(XmlReader.Create(sr)), CreditorReferenceTypeSEPA)
		Finally
			If (Not (sr) Is Nothing) Then
				sr.Dispose()
			End If
		End Try
	End Function

	Public Shared Function Deserialize(ByVal s As Stream) As CreditorReferenceTypeSEPA
		Return CType(Serializer.Deserialize(s), CreditorReferenceTypeSEPA)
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

	''' <summary>
	''' Sets obj and exception to Nothing before trying, so after a False result the caller sees no
	''' stale values from an earlier call.
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CreditorReferenceTypeSEPA, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = CreditorReferenceTypeSEPA.LoadFromFile(fileName)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CreditorReferenceTypeSEPA) As Boolean
		Dim exception As Exception = Nothing
		Return LoadFromFile(fileName, obj, exception)
	End Function

	''' <summary>
	''' FileMode.Open does not create a file, so a missing path throws from the FileStream
	''' constructor before anything is read.
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String) As CreditorReferenceTypeSEPA
		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Try
			file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
			sr = New StreamReader(file)
			Dim res As String = sr.ReadToEnd()
			' Closing here releases the file before parsing begins. The Finally block still
			' disposes both objects, which covers an exception thrown while reading.
			sr.Close()
			file.Close()
			Return CreditorReferenceTypeSEPA.Deserialize(res)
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
