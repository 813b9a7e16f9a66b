' Holds a single purpose code string for the pain.008.001.02 schema and converts the object to and
' from XML. There is no nested object, so the only output decision is ShouldSerializeCd, which
' drops the Cd element when it is empty. String, stream and file conversions share one
' XmlSerializer created on first use. The file methods pass complete XML text through Serialize
' and the string Deserialize, and each Boolean overload reports failure by returning False rather
' than throwing.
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
Public Class PurposeSEPA

	Private mcd As String

	Public Property Cd() As String
		Get
			Return mcd
		End Get
		Set(ByVal value As String)
			mcd = value
		End Set
	End Property


#Region "Object serialization XML<=>Class"

	Private Shared sSerializer As XmlSerializer
	''' <summary>
	''' The XmlSerializer for PurposeSEPA is built once by the factory and then reused from the
	''' shared field.
	''' </summary>
	Private Shared ReadOnly Property Serializer() As XmlSerializer
		Get
			If (sSerializer Is Nothing) Then
				sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(PurposeSEPA))
			End If
			Return sSerializer
		End Get
	End Property

	''' <summary>
	''' When Cd is Nothing or "", the output is an object element with no Cd child. A value such as
	''' "ABCD" is written as that element's text.
	''' </summary>
	Public Overridable Function ShouldSerializeCd() As Boolean
		Return Not String.IsNullOrEmpty(Me.Cd)
	End Function

	Public Overridable Function Serialize() As String
		Dim r As StreamReader = Nothing
		Dim ms As MemoryStream = Nothing
		Try
			ms = New MemoryStream()
			' The default XmlWriterSettings use UTF-8 encoding and write a leading XML
			' declaration.
			Dim Writer As XmlWriter = XmlWriter.Create(ms, New XmlWriterSettings())
			Serializer.Serialize(Writer, Me)
			ms.Seek(0, SeekOrigin.Begin)
			' StreamReader detects the encoding of the bytes written above, so the returned string
			' is decoded XML text.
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
	''' Catches every exception from the string parse. On failure obj stays Nothing and the
	''' exception is handed back to the caller.
	''' </summary>
	Public Shared Function Deserialize(ByVal input As String, ByRef obj As PurposeSEPA, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = PurposeSEPA.Deserialize(input)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	Public Shared Function Deserialize(ByVal input As String, ByRef obj As  _
			PurposeSEPA) As Boolean
		Dim exception As Exception = Nothing
		Return Deserialize(input, obj, exception)
	End Function

	Public Shared Function Deserialize(ByVal input As String) As PurposeSEPA
		Dim sr As StringReader = Nothing
		Try
			sr = New StringReader(input)
			Return CType(Serializer.Deserialize(XmlReader.Create(sr)), PurposeSEPA)
		Finally
			If (Not (sr) Is Nothing) Then
				sr.Dispose()
			End If
		End Try
	End Function

	''' <summary>
	''' Parses directly from the caller's stream at its current position. The stream is not disposed
	''' here, unlike the string overload, which disposes its own reader.
	''' </summary>
	Public Shared Function Deserialize(ByVal s As Stream) As PurposeSEPA
		Return CType(Serializer.Deserialize(s), PurposeSEPA)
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
			' FileInfo.CreateText opens the file for UTF-8 writing and truncates any existing
			' content. WriteLine then adds a line break after the XML.
			sw = xf.CreateText()
			sw.WriteLine(Xml)
			sw.Close()
		Finally
			If (Not (sw) Is Nothing) Then
				sw.Dispose()
			End If
		End Try
	End Sub

	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PurposeSEPA, ByRef exception As Exception) As Boolean
		exception = Nothing
		obj = Nothing
		Try
			obj = PurposeSEPA.LoadFromFile(fileName)
			Return True
		Catch ex As Exception
			exception = ex
			Return False
		End Try
	End Function

	Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PurposeSEPA) As Boolean
		Dim exception As Exception = Nothing
		Return LoadFromFile(fileName, obj, exception)
	End Function

	''' <summary>
	''' The file text is read in full and handed to Deserialize(String), so file input and string
	''' input are parsed the same way.
	''' </summary>
	Public Shared Function LoadFromFile(ByVal fileName As String) As PurposeSEPA
		Dim file As FileStream = Nothing
		Dim sr As StreamReader = Nothing
		Try
			file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
			sr = New StreamReader(file)
			Dim res As String = sr.ReadToEnd()
			sr.Close()
			file.Close()
			Return PurposeSEPA.Deserialize(res)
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
