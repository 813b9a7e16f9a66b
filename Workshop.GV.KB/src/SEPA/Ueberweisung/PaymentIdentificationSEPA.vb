Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Namespace SEPA.Ueberweisung

	''' <summary>
	''' Payment identification with two optional strings. Neither has lazy creation, and each is
	''' left out of the XML when Nothing or empty.
	''' </summary>
	<Serializable()>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0")>
	<System.Diagnostics.DebuggerStepThrough()>
	<System.ComponentModel.DesignerCategoryAttribute("code")>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")>
	Public Class PaymentIdentificationSEPA

#Region "Properties"

		Private minstrId As String

		Private mendToEndId As String

		''' <summary>
		''' Built on first use and shared by all instances; the null check is not locked.
		''' </summary>
		Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

		Public Property InstrId As String
			Get
				Return minstrId
			End Get
			Set
				Me.minstrId = value
			End Set
		End Property

		Public Property EndToEndId As String
			Get
				Return mendToEndId
			End Get
			Set
				Me.mendToEndId = value
			End Set
		End Property
#End Region

#Region "Serialize/Deserialize"

		Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
			Get
				If sSerializer Is Nothing Then
					sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(PaymentIdentificationSEPA))
				End If

				Return sSerializer
			End Get
		End Property

		Public Overridable Function ShouldSerializeInstrId() As Boolean
			' Empty and Nothing are treated alike, so InstrId = "" reads back as Nothing after a
			' round trip.
			Return Not String.IsNullOrEmpty(InstrId)
		End Function

		Public Overridable Function ShouldSerializeEndToEndId() As Boolean
			' Same rule as InstrId. With both values empty, the element is written with no
			' children.
			Return Not String.IsNullOrEmpty(EndToEndId)
		End Function

		''' <summary>
		''' Serilizes current PaymentIdentificationSEPA to a string
		''' </summary>
		''' <returns>XMl string</returns>
		Public Overridable Function Serialize() As String
			' Writes to a MemoryStream, then rewinds and reads it back. The default settings add
			' an XML declaration.
			Dim stringReader As StreamReader = Nothing
			Dim memoryStream As MemoryStream = Nothing
			Try
				memoryStream = New MemoryStream()
				Dim xmlWriterSettings As New XmlWriterSettings()
				Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
				Serializer.Serialize(xmlWriter, Me)
				' The position is at the end after writing; ReadToEnd from there would yield "".
				memoryStream.Seek(0, SeekOrigin.Begin)
				stringReader = New StreamReader(memoryStream)
				Return stringReader.ReadToEnd()
			Finally
				If stringReader IsNot Nothing Then
					stringReader.Dispose()
				End If

				If memoryStream IsNot Nothing Then
					memoryStream.Dispose()
				End If
			End Try
		End Function


		''' <summary>
		''' Deserializes workflow markup into an PaymentIdentificationSEPA object
		''' </summary>
		''' <param name="input">string workflow markup to deserialize</param>
		''' <param name="obj">Output PaymentIdentificationSEPA object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
		Public Shared Function Deserialize(ByVal input As String, ByRef obj As PaymentIdentificationSEPA, ByRef exception As Exception) As Boolean
			' Cleared first, so a failure never returns a value from a previous call.
			exception = Nothing
			obj = Nothing

			Try
				obj = Deserialize(input)
				Return True
			Catch ex As Exception
				exception = ex
				Return False
			End Try
		End Function

		''' <summary>
		''' Exception details are dropped; only True or False reaches the caller.
		''' </summary>
		Public Shared Function Deserialize(ByVal input As String, ByRef obj As PaymentIdentificationSEPA) As Boolean
			Dim exception As Exception = Nothing
			Return Deserialize(input, obj, exception)
		End Function

		Public Shared Function Deserialize(ByVal input As String) As PaymentIdentificationSEPA
			Dim stringReader As StringReader = Nothing
			Try
				stringReader = New StringReader(input)
				' Nothing input throws ArgumentNullException from StringReader. Bad XML throws
				' from the serializer.
				Return (CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), PaymentIdentificationSEPA))
			Finally
				If stringReader IsNot Nothing Then
					stringReader.Dispose()
				End If
			End Try
		End Function


		''' <summary>
		''' The caller owns s. It is read from its current position and not disposed here.
		''' </summary>
		Public Shared Function Deserialize(ByVal s As Stream) As PaymentIdentificationSEPA
			Return CType(Serializer.Deserialize(s), PaymentIdentificationSEPA)
		End Function

		''' <summary>
		''' Serializes current PaymentIdentificationSEPA object into file
		''' </summary>
		''' <param name="fileName">full path of outupt xml file</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>True if can serialize and save into file; otherwise, false</returns>
		Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
			exception = Nothing

			Try
				SaveToFile(fileName)
				Return True
			Catch ex As Exception
				exception = ex
				Return False
			End Try
		End Function

		Public Overridable Sub SaveToFile(ByVal fileName As String)
			Dim streamWriter As StreamWriter = Nothing
			Try
				Dim xmlString As String = Serialize()
				Dim xmlFile As FileInfo = New FileInfo(fileName)
				' Creates or overwrites the target file.
				streamWriter = xmlFile.CreateText()
				streamWriter.WriteLine(xmlString)
				streamWriter.Close()
			Finally
				If streamWriter IsNot Nothing Then
					streamWriter.Dispose()
				End If
			End Try
		End Sub

		''' <summary>
		''' Creates an object from a file. Returns true if you pass a valid file path.
		''' </summary>
		''' <param name="fileName">full path of outupt xml file</param>
		''' <param name="obj">Output PaymentIdentificationSEPA object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>True if can load the file; otherwise, false</returns>
		Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PaymentIdentificationSEPA, ByRef exception As Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try
				obj = LoadFromFile(fileName)
				Return True
			Catch ex As Exception
				exception = ex
				Return False
			End Try
		End Function

		Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PaymentIdentificationSEPA) As Boolean
			Dim exception As Exception = Nothing
			Return LoadFromFile(fileName, obj, exception)
		End Function

		Public Shared Function LoadFromFile(ByVal fileName As String) As PaymentIdentificationSEPA
			Dim file As FileStream = Nothing
			Dim sr As StreamReader = Nothing
			Try
				' Throws FileNotFoundException when the file does not exist.
				file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
				sr = New StreamReader(file)
				' Reads everything and closes both handles before parsing.
				Dim xmlFileContent As String = sr.ReadToEnd()
				sr.Close()
				file.Close()

				Return Deserialize(xmlFileContent)
			Finally
				If file IsNot Nothing Then
					file.Dispose()
				End If

				If sr IsNot Nothing Then
					sr.Dispose()
				End If
			End Try
		End Function
#End Region

	End Class
End Namespace
