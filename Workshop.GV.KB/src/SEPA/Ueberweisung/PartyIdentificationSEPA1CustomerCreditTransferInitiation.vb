' Models the top of a pain.001.001.03 credit transfer initiation message as a tree of
' XML-serializable classes. Document wraps one CustomerCreditTransferInitiationV03, which holds a
' group header and a list of payment instruction blocks, and the header holds the initiating party
' with its name and identification. Property getters create object-typed children on first read,
' and ShouldSerialize methods tell XmlSerializer which optional elements to omit. Each class
' carries the same conversion members: a lazily built serializer for its own type, Serialize to a
' string, Deserialize from a string or stream, file save and load, and Boolean wrappers that turn
' exceptions into return values.
Option Strict On
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace SEPA.Ueberweisung

#Region "Document"
	
	''' <summary>
	''' Root type of the message: XmlRoot gives the Document element the pain.001.001.03 namespace,
	''' so Serialize on this class yields the complete message. The other classes' Serialize methods
	''' yield only the fragment for their own part.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"),  _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Xml.Serialization.XmlRootAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03", IsNullable:=false)>  _
	Public Class Document
		
		Private mcstmrCdtTrfInitn As CustomerCreditTransferInitiationV03
		
		''' <summary>
		''' Public field written as the xsi:schemaLocation attribute of the root element. Its value
		''' pairs the message namespace with the schema file name, separated by a space, and it is
		''' preset so each new Document carries it. On reading, a schemaLocation attribute in the
		''' input replaces the preset value.
		''' </summary>
		<System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="schemaLocation", [Namespace]:="http://www.w3.org/2001/XMLSchema-instance")>  _
		Public schemaLocation As String = "urn:iso:std:iso:20022:tech:xsd:pain.001.001.03 pain.001.001.03.xsd"
		
		''' <summary>
		''' The getter creates an empty CustomerCreditTransferInitiationV03 when none is set, so
		''' callers can fill nested fields without null checks. As a side effect, merely reading the
		''' property makes the element appear in the output.
		''' </summary>
		Public Property CstmrCdtTrfInitn() As CustomerCreditTransferInitiationV03
			Get
				If (Me.mcstmrCdtTrfInitn Is Nothing) Then
					Me.mcstmrCdtTrfInitn = New CustomerCreditTransferInitiationV03
				End If
				Return Me.mcstmrCdtTrfInitn
			End Get
			Set
				Me.mcstmrCdtTrfInitn = value
			End Set
		End Property
		
		Private Shared sSerializer As XmlSerializer
		Private Shared ReadOnly Property Serializer() As XmlSerializer
			Get
				If (sSerializer Is Nothing) Then
					sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(Document))
				End If
				Return sSerializer
			End Get
		End Property
		
		''' <summary>
		''' XmlSerializer calls this through the ShouldSerialize naming pattern. It reads the field
		''' rather than the property so the check itself does not create the child. The element is
		''' therefore omitted only while nothing was assigned or read through the getter.
		''' </summary>
		Public Overridable Function ShouldSerializeCstmrCdtTrfInitn() As Boolean
			Return Not(Object.Equals(Me.mcstmrCdtTrfInitn, Nothing))
		End Function
		
		''' <summary>
		''' The MemoryStream is rewound with Seek before the StreamReader reads it; without that,
		''' ReadToEnd would start after the written data and return an empty string. Default
		''' XmlWriterSettings give unindented text that starts with an XML declaration.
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
		''' Catches every exception from the string overload. obj and exception are cleared first,
		''' so a caller that reuses variables from an earlier call never sees stale values after a
		''' failure.
		''' </summary>
		Public Shared Function Deserialize(ByVal input As String, ByRef obj As Document, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try 
				obj = Document.Deserialize(input)
				Return true
			Catch ex As System.Exception
				exception = ex
				Return false
			End Try
		End Function
		
		''' <summary>
		''' Same as the three-argument form but discards the exception, leaving only True or False.
		''' </summary>
		Public Shared Function Deserialize(ByVal input As String, ByRef obj As Document) As Boolean
			Dim err As System.Exception = Nothing
			Return Document.Deserialize(input, obj, err)
		End Function
		
		''' <summary>
		''' Wraps the text in a StringReader and an XmlReader. A Nothing input throws from the
		''' StringReader constructor. Malformed XML, or a root element other than Document in this
		''' namespace, makes XmlSerializer throw InvalidOperationException.
		''' </summary>
		Public Shared Function Deserialize(ByVal input As String) As Document
			Dim sr As StringReader = Nothing
			Try 
				sr = New StringReader(input)
				Return CType(Serializer.Deserialize(XmlReader.Create(sr)),Document)
			Finally
				If (Not (sr) Is Nothing) Then
					sr.Dispose
				End If
			End Try
		End Function
		
		''' <summary>
		''' Nothing here disposes the stream, so the caller keeps ownership and must close it.
		''' </summary>
		Public Shared Function Deserialize(ByVal s As Stream) As Document
			Return CType(Serializer.Deserialize(s),Document)
		End Function
		
		''' <summary>
		''' Any exception from serializing, creating or writing the file comes back through
		''' exception, with False as the result.
		''' </summary>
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
		''' Serialize runs before the file is opened, so a serialization failure leaves an existing
		''' file untouched. CreateText then creates or truncates the file, and WriteLine adds one
		''' trailing line break after the XML.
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
		
		Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Document, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try 
				obj = Document.LoadFromFile(fileName)
				Return true
			Catch e As System.Exception
				exception = e
				Return false
			End Try
		End Function
		
		Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Document) As Boolean
			Dim err As System.Exception = Nothing
			Return Document.LoadFromFile(fileName, obj, err)
		End Function
		
		''' <summary>
		''' Reads the whole file into a string and hands it to the string Deserialize. FileMode.Open
		''' makes a missing file throw FileNotFoundException instead of creating an empty one.
		''' </summary>
		Public Shared Function LoadFromFile(ByVal fileName As String) As Document
			Dim fs As FileStream = Nothing
			Dim sr As StreamReader = Nothing
			Try 
				fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
				sr = New StreamReader(fs)
				Dim xml As String = sr.ReadToEnd
				sr.Close
				fs.Close
				Return Document.Deserialize(xml)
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

#End Region

#Region "CustomerCreditTransferInitiationV03"

	''' <summary>
	''' Message body: one group header followed by any number of payment instruction blocks.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"),  _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class CustomerCreditTransferInitiationV03
		
		Private mgrpHdr As GroupHeaderSCT
		
		Private mpmtInf As List(Of PaymentInstructionInformationSCT)
		
		''' <summary>
		''' Lazily created like the other child getters, so reading GrpHdr before assigning it
		''' inserts an empty header. ShouldSerializeGrpHdr then sees a non-null field and writes
		''' that header.
		''' </summary>
		Public Property GrpHdr() As GroupHeaderSCT
			Get
				If (Me.mgrpHdr Is Nothing) Then
					Me.mgrpHdr = New GroupHeaderSCT
				End If
				Return Me.mgrpHdr
			End Get
			Set
				Me.mgrpHdr = value
			End Set
		End Property
		
		''' <summary>
		''' XmlElement on a list writes each entry as its own PmtInf element directly inside the
		''' parent, with no wrapping collection element. An empty list produces no PmtInf elements,
		''' and reading fills the list in document order.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute("PmtInf")>  _
		Public Property PmtInf() As List(Of PaymentInstructionInformationSCT)
			Get
				If (Me.mpmtInf Is Nothing) Then
					Me.mpmtInf = New List(Of PaymentInstructionInformationSCT)
				End If
				Return Me.mpmtInf
			End Get
			Set
				Me.mpmtInf = value
			End Set
		End Property
		
		Private Shared sSerializer As XmlSerializer
		Private Shared ReadOnly Property Serializer() As XmlSerializer
			Get
				If (sSerializer Is Nothing) Then
					sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CustomerCreditTransferInitiationV03))
				End If
				Return sSerializer
			End Get
		End Property
		
		Public Overridable Function ShouldSerializeGrpHdr() As Boolean
			Return Not(Object.Equals(Me.mgrpHdr, Nothing))
		End Function
		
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
		
		Public Shared Function Deserialize(ByVal input As String, ByRef obj As CustomerCreditTransferInitiationV03, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try 
				obj = CustomerCreditTransferInitiationV03.Deserialize(input)
				Return true
			Catch ex As System.Exception
				exception = ex
				Return false
			End Try
		End Function
		
		Public Shared Function Deserialize(ByVal input As String, ByRef obj As CustomerCreditTransferInitiationV03) As Boolean
			Dim err As System.Exception = Nothing
			Return CustomerCreditTransferInitiationV03.Deserialize(input, obj, err)
		End Function
		
		Public Shared Function Deserialize(ByVal input As String) As CustomerCreditTransferInitiationV03
			Dim sr As StringReader = Nothing
			Try 
				sr = New StringReader(input)
				Return CType(Serializer.Deserialize(XmlReader.Create(sr)),CustomerCreditTransferInitiationV03)
			Finally
				If (Not (sr) Is Nothing) Then
					sr.Dispose
				End If
			End Try
		End Function
		
		''' <summary>
		''' Expects the root element this serializer derives for CustomerCreditTransferInitiationV03
		''' itself, so the text of a full Document is rejected here.
		''' </summary>
		Public Shared Function Deserialize(ByVal s As Stream) As CustomerCreditTransferInitiationV03
			Return CType(Serializer.Deserialize(s),CustomerCreditTransferInitiationV03)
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
		
		Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CustomerCreditTransferInitiationV03, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try 
				obj = CustomerCreditTransferInitiationV03.LoadFromFile(fileName)
				Return true
			Catch e As System.Exception
				exception = e
				Return false
			End Try
		End Function
		
		Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CustomerCreditTransferInitiationV03) As Boolean
			Dim err As System.Exception = Nothing
			Return CustomerCreditTransferInitiationV03.LoadFromFile(fileName, obj, err)
		End Function
		
		Public Shared Function LoadFromFile(ByVal fileName As String) As CustomerCreditTransferInitiationV03
			Dim fs As FileStream = Nothing
			Dim sr As StreamReader = Nothing
			Try 
				fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
				sr = New StreamReader(fs)
				Dim xml As String = sr.ReadToEnd
				sr.Close
				fs.Close
				Return CustomerCreditTransferInitiationV03.Deserialize(xml)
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

#End Region

#Region "GroupHeaderSCT"

	''' <summary>
	''' Header data for the whole message: identifier, creation time, transaction count, control sum
	''' and initiating party.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"),  _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class GroupHeaderSCT
		
		Private mmsgId As String
		
		''' <summary>
		''' Date and Decimal are value types and have no ShouldSerialize method here, so CreDtTm and
		''' CtrlSum are always written. If never set, they are written as the default date and as 0.
		''' </summary>
		Private mcreDtTm As Date
		
		''' <summary>
		''' The count is stored and written as text, so its formatting is up to the caller.
		''' </summary>
		Private mnbOfTxs As String
		
		Private mctrlSum As Decimal
		
		Private minitgPty As PartyIdentificationSEPA1
		
		Public Property MsgId() As String
			Get
				Return Me.mmsgId
			End Get
			Set
				Me.mmsgId = value
			End Set
		End Property
		
		Public Property CreDtTm() As Date
			Get
				Return Me.mcreDtTm
			End Get
			Set
				Me.mcreDtTm = value
			End Set
		End Property
		
		Public Property NbOfTxs() As String
			Get
				Return Me.mnbOfTxs
			End Get
			Set
				Me.mnbOfTxs = value
			End Set
		End Property
		
		Public Property CtrlSum() As Decimal
			Get
				Return Me.mctrlSum
			End Get
			Set
				Me.mctrlSum = value
			End Set
		End Property
		
		''' <summary>
		''' The getter creates an empty PartyIdentificationSEPA1 on first read, which
		''' ShouldSerializeInitgPty then reports as present.
		''' </summary>
		Public Property InitgPty() As PartyIdentificationSEPA1
			Get
				If (Me.minitgPty Is Nothing) Then
					Me.minitgPty = New PartyIdentificationSEPA1
				End If
				Return Me.minitgPty
			End Get
			Set
				Me.minitgPty = value
			End Set
		End Property
		
		Private Shared sSerializer As XmlSerializer
		Private Shared ReadOnly Property Serializer() As XmlSerializer
			Get
				If (sSerializer Is Nothing) Then
					sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(GroupHeaderSCT))
				End If
				Return sSerializer
			End Get
		End Property
		
		Public Overridable Function ShouldSerializeInitgPty() As Boolean
			Return Not(Object.Equals(Me.minitgPty, Nothing))
		End Function
		
		''' <summary>
		''' String.IsNullOrEmpty treats both Nothing and an empty string as absent and omits the
		''' MsgId element. NbOfTxs below follows the same rule.
		''' </summary>
		Public Overridable Function ShouldSerializeMsgId() As Boolean
			Return Not(String.IsNullOrEmpty(Me.MsgId))
		End Function
		
		Public Overridable Function ShouldSerializeNbOfTxs() As Boolean
			Return Not(String.IsNullOrEmpty(Me.NbOfTxs))
		End Function
		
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
		
		Public Shared Function Deserialize(ByVal input As String, ByRef obj As GroupHeaderSCT, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try 
				obj = GroupHeaderSCT.Deserialize(input)
				Return true
			Catch ex As System.Exception
				exception = ex
				Return false
			End Try
		End Function
		
		Public Shared Function Deserialize(ByVal input As String, ByRef obj As GroupHeaderSCT) As Boolean
			Dim err As System.Exception = Nothing
			Return GroupHeaderSCT.Deserialize(input, obj, err)
		End Function
		
		Public Shared Function Deserialize(ByVal input As String) As GroupHeaderSCT
			Dim sr As StringReader = Nothing
			Try 
				sr = New StringReader(input)
				Return CType(Serializer.Deserialize(XmlReader.Create(sr)),GroupHeaderSCT)
			Finally
				If (Not (sr) Is Nothing) Then
					sr.Dispose
				End If
			End Try
		End Function
		
		Public Shared Function Deserialize(ByVal s As Stream) As GroupHeaderSCT
			Return CType(Serializer.Deserialize(s),GroupHeaderSCT)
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
		
		Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As GroupHeaderSCT, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try 
				obj = GroupHeaderSCT.LoadFromFile(fileName)
				Return true
			Catch e As System.Exception
				exception = e
				Return false
			End Try
		End Function
		
		Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As GroupHeaderSCT) As Boolean
			Dim err As System.Exception = Nothing
			Return GroupHeaderSCT.LoadFromFile(fileName, obj, err)
		End Function
		
		Public Shared Function LoadFromFile(ByVal fileName As String) As GroupHeaderSCT
			Dim fs As FileStream = Nothing
			Dim sr As StreamReader = Nothing
			Try 
				fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
				sr = New StreamReader(fs)
				Dim xml As String = sr.ReadToEnd
				sr.Close
				fs.Close
				Return GroupHeaderSCT.Deserialize(xml)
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

#End Region

#Region "PartyIdentificationSEPA1"

	''' <summary>
	''' Name plus identification of a party, used in this file as the initiating party of the group
	''' header.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03"),  _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
	 System.SerializableAttribute(),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class PartyIdentificationSEPA1
		
		Private mnm As String
		
		Private mid As PartySEPAChoice
		
		Public Property Nm() As String
			Get
				Return Me.mnm
			End Get
			Set
				Me.mnm = value
			End Set
		End Property
		
		''' <summary>
		''' The getter creates an empty PartySEPAChoice on first read. ShouldSerializeId checks the
		''' field, so Id is written only after it was assigned or read.
		''' </summary>
		Public Property Id() As PartySEPAChoice
			Get
				If (Me.mid Is Nothing) Then
					Me.mid = New PartySEPAChoice
				End If
				Return Me.mid
			End Get
			Set
				Me.mid = value
			End Set
		End Property
		
		Private Shared sSerializer As XmlSerializer
		Private Shared ReadOnly Property Serializer() As XmlSerializer
			Get
				If (sSerializer Is Nothing) Then
					sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(PartyIdentificationSEPA1))
				End If
				Return sSerializer
			End Get
		End Property
		
		Public Overridable Function ShouldSerializeId() As Boolean
			Return Not(Object.Equals(Me.mid, Nothing))
		End Function
		
		''' <summary>
		''' An empty name counts as absent, so Nm is omitted.
		''' </summary>
		Public Overridable Function ShouldSerializeNm() As Boolean
			Return Not(String.IsNullOrEmpty(Me.Nm))
		End Function
		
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
		
		Public Shared Function Deserialize(ByVal input As String, ByRef obj As PartyIdentificationSEPA1, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try 
				obj = PartyIdentificationSEPA1.Deserialize(input)
				Return true
			Catch ex As System.Exception
				exception = ex
				Return false
			End Try
		End Function
		
		Public Shared Function Deserialize(ByVal input As String, ByRef obj As PartyIdentificationSEPA1) As Boolean
			Dim err As System.Exception = Nothing
			Return PartyIdentificationSEPA1.Deserialize(input, obj, err)
		End Function
		
		''' <summary>
		''' Parses text whose root element is this class's own, such as the output of
		''' PartyIdentificationSEPA1.Serialize, so the Serialize and Deserialize pair round-trips Nm
		''' and Id.
		''' </summary>
		Public Shared Function Deserialize(ByVal input As String) As PartyIdentificationSEPA1
			Dim sr As StringReader = Nothing
			Try 
				sr = New StringReader(input)
				Return CType(Serializer.Deserialize(XmlReader.Create(sr)),PartyIdentificationSEPA1)
			Finally
				If (Not (sr) Is Nothing) Then
					sr.Dispose
				End If
			End Try
		End Function
		
		Public Shared Function Deserialize(ByVal s As Stream) As PartyIdentificationSEPA1
			Return CType(Serializer.Deserialize(s),PartyIdentificationSEPA1)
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
		
		Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PartyIdentificationSEPA1, ByRef exception As System.Exception) As Boolean
			exception = Nothing
			obj = Nothing
			Try 
				obj = PartyIdentificationSEPA1.LoadFromFile(fileName)
				Return true
			Catch e As System.Exception
				exception = e
				Return false
			End Try
		End Function
		
		Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PartyIdentificationSEPA1) As Boolean
			Dim err As System.Exception = Nothing
			Return PartyIdentificationSEPA1.LoadFromFile(fileName, obj, err)
		End Function
		
		''' <summary>
		''' Both readers are closed before parsing, so the file handle is released while Deserialize
		''' still runs. The Dispose calls in Finally matter only when reading fails before those
		''' Close calls.
		''' </summary>
		Public Shared Function LoadFromFile(ByVal fileName As String) As PartyIdentificationSEPA1
			Dim fs As FileStream = Nothing
			Dim sr As StreamReader = Nothing
			Try 
				fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
				sr = New StreamReader(fs)
				Dim xml As String = sr.ReadToEnd
				sr.Close
				fs.Close
				Return PartyIdentificationSEPA1.Deserialize(xml)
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

#End Region

End Namespace
