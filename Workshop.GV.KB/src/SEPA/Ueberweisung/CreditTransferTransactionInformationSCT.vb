' Holds one credit transfer transaction of a pain.001.001.03 message as an object graph that
' XmlSerializer turns into XML and back. Each child part is created on the first read of its
' property. A matching ShouldSerialize method writes that element only when its backing field
' holds an instance, so merely reading a property makes its element appear in the output.
' Serialize builds a string through a memory stream, and SaveToFile and LoadFromFile wrap that
' string form for files. The Boolean overloads catch any exception and return it through ByRef
' arguments instead of throwing.
Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Namespace SEPA.Ueberweisung

	''' <summary>
	''' XmlType ties this type's XML to the pain.001.001.03 namespace, so the serializer reads and
	''' writes its members in that namespace.
	''' </summary>
	<Serializable()>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0")>
	<System.Diagnostics.DebuggerStepThrough()>
	<System.ComponentModel.DesignerCategoryAttribute("code")>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")>
	Public Class CreditTransferTransactionInformationSCT

#Region "Properties"
		''' <summary>
		''' The child-part fields start as Nothing, and their elements stay out of the output until
		''' a getter or setter fills them.
		''' </summary>
		Private mpmtId As PaymentIdentificationSEPA

		Private mpmtTpInf As PaymentTypeInformationSCT2

		Private mamt As AmountTypeSEPA

		''' <summary>
		''' Unlike the other fields, this one gets no lazy creation in its getter and has no
		''' ShouldSerialize method below.
		''' </summary>
		Private mchrgBr As ChargeBearerTypeSEPACode

		Private multmtDbtr As PartyIdentificationSEPA1

		Private mcdtrAgt As BranchAndFinancialInstitutionIdentificationSEPA1

		Private mcdtr As PartyIdentificationSEPA2

		Private mcdtrAcct As CashAccountSEPA2

		Private multmtCdtr As PartyIdentificationSEPA1

		Private mpurp As PurposeSEPA

		Private mrmtInf As RemittanceInformationSEPA1Choice

		''' <summary>
		''' Shared by every instance of this class and filled on first use by the Serializer
		''' property.
		''' </summary>
		Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

		Public Property PmtId As PaymentIdentificationSEPA
			Get
				' Reading the property on a fresh instance creates an empty child, which turns
				' ShouldSerializePmtId to True. Code that only inspects PmtId therefore adds an
				' empty PmtId element to the output.
				If Me.mpmtId Is Nothing Then
					Me.mpmtId = New PaymentIdentificationSEPA()
				End If

				Return mpmtId
			End Get
			Set
					' Assigning Nothing restores the omitted state, but the next read of the
					' property creates a new empty instance again.
					Me.mpmtId = value
			End Set
		End Property

		Public Property PmtTpInf As PaymentTypeInformationSCT2
			Get
				If Me.mpmtTpInf Is Nothing Then
					Me.mpmtTpInf = New PaymentTypeInformationSCT2()
				End If

				Return mpmtTpInf
			End Get
			Set
					Me.mpmtTpInf = value
			End Set
		End Property

		Public Property Amt As AmountTypeSEPA
			Get
				If Me.mamt Is Nothing Then
					Me.mamt = New AmountTypeSEPA()
				End If

				Return mamt
			End Get
			Set
					Me.mamt = value
			End Set
		End Property

		Public Property ChrgBr As ChargeBearerTypeSEPACode
			Get
				Return mchrgBr
			End Get
			Set
					Me.mchrgBr = value
			End Set
		End Property

		Public Property UltmtDbtr As PartyIdentificationSEPA1
			Get
				' Same lazy pattern: an ultimate debtor that is read only to check a value is
				' still written as an element, so call ShouldSerializeUltmtDbtr to test presence
				' without creating it.
				If Me.multmtDbtr Is Nothing Then
					Me.multmtDbtr = New PartyIdentificationSEPA1()
				End If

				Return multmtDbtr
			End Get
			Set
					Me.multmtDbtr = value
			End Set
		End Property

		Public Property CdtrAgt As BranchAndFinancialInstitutionIdentificationSEPA1
			Get
				If Me.mcdtrAgt Is Nothing Then
					Me.mcdtrAgt = New BranchAndFinancialInstitutionIdentificationSEPA1()
				End If

				Return mcdtrAgt
			End Get
			Set
					Me.mcdtrAgt = value
			End Set
		End Property

		Public Property Cdtr As PartyIdentificationSEPA2
			Get
				' The creditor is created on demand like the other parts. Its elements come from
				' PartyIdentificationSEPA2, whose name is omitted when empty.
				If Me.mcdtr Is Nothing Then
					Me.mcdtr = New PartyIdentificationSEPA2()
				End If

				Return mcdtr
			End Get
			Set
					Me.mcdtr = value
			End Set
		End Property

		Public Property CdtrAcct As CashAccountSEPA2
			Get
				If Me.mcdtrAcct Is Nothing Then
					Me.mcdtrAcct = New CashAccountSEPA2()
				End If

				Return mcdtrAcct
			End Get
			Set
					Me.mcdtrAcct = value
			End Set
		End Property

		Public Property UltmtCdtr As PartyIdentificationSEPA1
			Get
				' Same type as UltmtDbtr, but each getter creates its own instance, so filling one
				' never fills the other.
				If Me.multmtCdtr Is Nothing Then
					Me.multmtCdtr = New PartyIdentificationSEPA1()
				End If

				Return multmtCdtr
			End Get
			Set
					Me.multmtCdtr = value
			End Set
		End Property

		Public Property Purp As PurposeSEPA
			Get
				If Me.mpurp Is Nothing Then
					Me.mpurp = New PurposeSEPA()
				End If

				Return mpurp
			End Get
			Set
					Me.mpurp = value
			End Set
		End Property

		Public Property RmtInf As RemittanceInformationSEPA1Choice
			Get
				If Me.mrmtInf Is Nothing Then
					Me.mrmtInf = New RemittanceInformationSEPA1Choice()
				End If

				Return mrmtInf
			End Get
			Set
					Me.mrmtInf = value
			End Set
		End Property
#End Region

#Region "Serialize/Deserialize"

		Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
			Get
				' Created once through XmlSerializerFactory on first access and kept in
				' sSerializer, so every later call on this class reuses the same serializer.
				If sSerializer Is Nothing Then
					sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CreditTransferTransactionInformationSCT))
				End If

				Return sSerializer
			End Get
		End Property

		Public Overridable Function ShouldSerializePmtId() As Boolean
			' Object.Equals with Nothing as its second argument is True only when the field itself
			' is Nothing. This tests whether the child instance exists, not whether it holds any
			' data.
			Return Not Equals(Me.mpmtId, Nothing)
		End Function

		Public Overridable Function ShouldSerializePmtTpInf() As Boolean
			Return Not Equals(Me.mpmtTpInf, Nothing)
		End Function

		Public Overridable Function ShouldSerializeAmt() As Boolean
			Return Not Equals(Me.mamt, Nothing)
		End Function


		Public Overridable Function ShouldSerializeUltmtDbtr() As Boolean
			Return Not Equals(Me.multmtDbtr, Nothing)
		End Function

		Public Overridable Function ShouldSerializeCdtrAgt() As Boolean
			Return Not Equals(Me.mcdtrAgt, Nothing)
		End Function

		Public Overridable Function ShouldSerializeCdtr() As Boolean
			Return Not Equals(Me.mcdtr, Nothing)
		End Function

		Public Overridable Function ShouldSerializeCdtrAcct() As Boolean
			Return Not Equals(Me.mcdtrAcct, Nothing)
		End Function

		Public Overridable Function ShouldSerializeUltmtCdtr() As Boolean
			Return Not Equals(Me.multmtCdtr, Nothing)
		End Function

		Public Overridable Function ShouldSerializePurp() As Boolean
			Return Not Equals(Me.mpurp, Nothing)
		End Function

		Public Overridable Function ShouldSerializeRmtInf() As Boolean
			Return Not Equals(Me.mrmtInf, Nothing)
		End Function

		''' <summary>
		''' Serilizes current CreditTransferTransactionInformationSCT to a string
		''' </summary>
		''' <returns>XMl string</returns>
		Public Overridable Function Serialize() As String
			Dim stringReader As StreamReader = Nothing
			Dim memoryStream As MemoryStream = Nothing
			Try
				memoryStream = New MemoryStream()
				Dim xmlWriterSettings As New XmlWriterSettings()
				' Default XmlWriterSettings, so the output carries an XML declaration and no
				' indentation.
				Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
				Serializer.Serialize(xmlWriter, Me)
				' Writing leaves the stream position at its end. Without rewinding, ReadToEnd
				' would return an empty string.
				memoryStream.Seek(0, SeekOrigin.Begin)
				' StreamReader detects the encoding from the byte order mark the writer put first,
				' so that mark is not part of the returned text.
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
		''' Deserializes workflow markup into an CreditTransferTransactionInformationSCT object
		''' </summary>
		''' <param name="input">string workflow markup to deserialize</param>
		''' <param name="obj">Output CreditTransferTransactionInformationSCT object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
		Public Shared Function Deserialize(ByVal input As String, ByRef obj As CreditTransferTransactionInformationSCT, ByRef exception As Exception) As Boolean
			exception = Nothing
			' Both outputs are cleared first. On failure obj is Nothing and exception holds the
			' cause; on success exception stays Nothing.
			obj = Nothing

			Try
				obj = Deserialize(input)
				Return True
			Catch ex As Exception
				exception = ex
				Return False
			End Try
		End Function

		Public Shared Function Deserialize(ByVal input As String, ByRef obj As CreditTransferTransactionInformationSCT) As Boolean
			' This overload drops the exception detail and keeps only the success flag.
			Dim exception As Exception = Nothing
			Return Deserialize(input, obj, exception)
		End Function

		Public Shared Function Deserialize(ByVal input As String) As CreditTransferTransactionInformationSCT
			Dim stringReader As StringReader = Nothing
			Try
				stringReader = New StringReader(input)
				' The serializer expects the root element it produces itself. Input with another
				' root element or namespace makes it throw, and the Boolean overloads turn that
				' into False.
				Return (CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), CreditTransferTransactionInformationSCT))
			Finally
				If stringReader IsNot Nothing Then
					stringReader.Dispose()
				End If
			End Try
		End Function


		''' <summary>
		''' Reads from the stream's current position and does not close it, so the caller keeps
		''' ownership of the stream.
		''' </summary>
		Public Shared Function Deserialize(ByVal s As Stream) As CreditTransferTransactionInformationSCT
			Return CType(Serializer.Deserialize(s), CreditTransferTransactionInformationSCT)
		End Function

		''' <summary>
		''' Serializes current CreditTransferTransactionInformationSCT object into file
		''' </summary>
		''' <param name="fileName">full path of outupt xml file</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>True if can serialize and save into file; otherwise, false</returns>
		Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
			' Cleared first, so a successful save always leaves exception as Nothing.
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
				' The object is serialized before the file is opened, so if serialization throws,
				' no file is created or truncated.
				Dim xmlString As String = Serialize()
				Dim xmlFile As FileInfo = New FileInfo(fileName)
				' CreateText creates the file, or overwrites an existing one, and writes UTF-8
				' text.
				streamWriter = xmlFile.CreateText()
				' WriteLine adds a trailing newline after the XML. LoadFromFile accepts it,
				' because whitespace after the root element is allowed.
				streamWriter.WriteLine(xmlString)
				' Close flushes the text to disk. The Dispose in Finally covers the case where an
				' exception skips this line.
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
		''' <param name="obj">Output CreditTransferTransactionInformationSCT object</param>
		''' <param name="exception">output Exception value if deserialize failed</param>
		''' <returns>True if can load the file; otherwise, false</returns>
		Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CreditTransferTransactionInformationSCT, ByRef exception As Exception) As Boolean
			exception = Nothing
			' obj is reset before loading, so a missing file or bad content leaves it Nothing
			' alongside the returned False.
			obj = Nothing
			Try
				obj = LoadFromFile(fileName)
				Return True
			Catch ex As Exception
				exception = ex
				Return False
			End Try
		End Function

		Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CreditTransferTransactionInformationSCT) As Boolean
			Dim exception As Exception = Nothing
			Return LoadFromFile(fileName, obj, exception)
		End Function

		Public Shared Function LoadFromFile(ByVal fileName As String) As CreditTransferTransactionInformationSCT
			Dim file As FileStream = Nothing
			Dim sr As StreamReader = Nothing
			Try
				' FileMode.Open throws when the file does not exist instead of creating it.
				file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
				sr = New StreamReader(file)
				' The whole file is read into memory, and both streams are closed before parsing,
				' so the file is released before deserialization starts.
				Dim xmlFileContent As String = sr.ReadToEnd()
				sr.Close()
				file.Close()

				' Parsing goes through the string overload, so the same root-element rule applies
				' to files.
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
