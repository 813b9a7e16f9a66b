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
Public Class CreditorReferenceInformationSEPA1

	Private mtp As CreditorReferenceTypeSEPA
	Private mref As String

	''' <summary>
	''' Reading Tp always yields an instance. Assigning Nothing clears it only until the next read,
	''' which stores a fresh empty CreditorReferenceTypeSEPA.
	''' </summary>
	Public Property Tp() As CreditorReferenceTypeSEPA
		Get
			If (mtp Is Nothing) Then
				mtp = New CreditorReferenceTypeSEPA()
			End If
			Return mtp
		End Get
		Set(ByVal value As CreditorReferenceTypeSEPA)
			mtp = value
		End Set
	End Property

	Public Property Ref() As String
		Get
			Return mref
		End Get
		Set(ByVal value As String)
			mref = value
		End Set
	End Property


#Region "Object serialization XML<=>Class"

	Private Shared sSerializer As XmlSerializer
	Private Shared ReadOnly Property Serializer() As XmlSerializer
		Get
			If (sSerializer Is Nothing) Then
				sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CreditorReferenceInformationSEPA1))
			End If
			Return sSerializer
		End Get
	End Property


	''' <summary>
	''' Looks at the field directly, so Tp is emitted only if it was assigned or has already been
	''' read through the property getter.
	''' </summary>
	Public Overridable Function ShouldSerializeTp() As Boolean
		Return Not Object.Equals(mtp, Nothing)
	End Function

	''' <summary>
	''' Goes through the property, so both Nothing and an empty string leave out the Ref element.
	''' Ref = "" writes nothing, while Ref = "ABC" writes the element with that text.
	''' </summary>
	Public Overridable Function ShouldSerializeRef() As Boolean
		Return Not String.IsNullOrEmpty(Me.Ref)
	End Function


	''' <summary>
	''' Produces the XML text of this object alone, with this class as the root type. The stream and
	''' reader are disposed in Finally even if serialization throws.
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

	Public Shared Function Deserialize(ByVal input As String, ByRef obj As CreditorReferenceInformationSEPA1, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = CreditorReferenceInformationSEPA1.Deserialize(input)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	''' <summary>
	''' Convenience form for callers that only need success or failure. The exception captured by
	''' the three-argument overload is discarded.
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As  _
			CreditorReferenceInformationSEPA1) As Boolean
		Dim exception As Exception = Nothing
		Return Deserialize(input, obj, exception)
	End Function

	Public Shared Function Deserialize(ByVal input As String) As CreditorReferenceInformationSEPA1
		Dim sr As StringReader = Nothing
		Try
			sr = New StringReader(input)
			Return CType(Serializer.Deserialize(XmlReader.Create(sr)), CreditorReferenceInformationSEPA1)
		Finally
			If (Not (sr) Is Nothing) Then
				sr.Dispose()
			End If
		End Try
	End Function

	Public Shared Function Deserialize(ByVal s As Stream) As CreditorReferenceInformationSEPA1
		Return CType(Serializer.Deserialize(s), CreditorReferenceInformationSEPA1)
	End Function


	''' <summary>
	''' Any failure, whether from serialization or from creating or writing the file, is returned
	''' through exception instead of being thrown.
	''' </summary>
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
			' Serializing before the file is opened means a serialization error leaves any
			' existing file untouched. CreateText below then creates the file or overwrites it.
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

	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CreditorReferenceInformationSEPA1, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = CreditorReferenceInformationSEPA1.LoadFromFile(fileName)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CreditorReferenceInformationSEPA1) As Boolean
		Dim exception As Exception = Nothing
		Return LoadFromFile(fileName, obj, exception)
	End Function

	''' <summary>
	''' Reads the whole file, closes it, and only then parses, so the same string parsing path
	''' handles both file and text input.
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String) As CreditorReferenceInformationSEPA1
		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Try
			file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
			sr = New StreamReader(file)
			Dim res As String = sr.ReadToEnd()
			sr.Close()
			file.Close()
			Return CreditorReferenceInformationSEPA1.Deserialize(res)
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
