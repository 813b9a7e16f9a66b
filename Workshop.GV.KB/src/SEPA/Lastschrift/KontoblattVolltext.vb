' XML-serializable data classes for parts of an ISO 20022 pain.008.001.02 direct debit message: an
' amount with currency, the transaction identifiers, the per-transaction information, the payment
' type information and a service level code. DirectDebitTransactionInformationSDD holds
' PaymentIdentificationSEPA, PaymentTypeInformationSDD and ActiveOrHistoricCurrencyAndAmountSEPA
' among its children, and PaymentTypeInformationSDD holds ServiceLevel. Class-typed children are
' created on the first read of their property, and the ShouldSerialize methods let the serializer
' write a child only while its field is non-Nothing, or for strings non-empty. Every class repeats
' the same helpers: a lazily built shared XmlSerializer, Serialize to a string, Deserialize from a
' string or stream, and SaveToFile and LoadFromFile, which pass through Serialize and the string
' Deserialize. The Boolean overloads wrap the throwing ones and report failure through ByRef
' outputs instead of exceptions.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


Namespace SEPA.Lastschrift
''' <remarks>
' <xs:complexType name="ActiveOrHistoricCurrencyAndAmount_SEPA">
'      <xs:simpleContent>
'        <xs:extension base="ActiveOrHistoricCurrencyAndAmount">
'          <xs:attribute name="Ccy" type="ActiveOrHistoricCurrencyCode_EUR" use="required">
'            <xs:annotation>
'              <xs:documentation xml:lang="en">Requested collection amount in euro</xs:documentation>
'            </xs:annotation>
'          </xs:attribute>
'        </xs:extension>
'      </xs:simpleContent>
'    </xs:complexType>
''' </remarks>
<Serializable()> _
<System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3190.0")> _
<DebuggerStepThrough()> _
<System.ComponentModel.DesignerCategory("code")> _
<XmlType(AnonymousType:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")> _
Public Class ActiveOrHistoricCurrencyAndAmountSEPA
  ''' <summary>
  ''' Maps one amount element: the currency code becomes the Ccy attribute and the decimal becomes
  ''' the element's text content, so an instance serializes as a single element holding a number
  ''' with a currency attribute.
  ''' </summary>
  Private mccy As ActiveOrHistoricCurrencyCodeEUR
  ''' <summary>
  ''' A Decimal value type with no ShouldSerialize method, so an instance whose Value was never set
  ''' still writes 0 as its text.
  ''' </summary>
  Private mvalue As Decimal
  ''' <summary>
  ''' Written as the Ccy attribute of the amount element rather than as a child element.
  ''' </summary>
  <XmlAttribute()> _
  Public Property Ccy() As ActiveOrHistoricCurrencyCodeEUR
    Get
      Return mccy
    End Get
    Set(ByVal value As ActiveOrHistoricCurrencyCodeEUR)
      mccy = value
    End Set
  End Property

  ''' <summary>
  ''' XmlText places the decimal directly between the element's tags. XmlSerializer formats it
  ''' culture-invariantly, so 1234.5 is written as 1234.5 with a point, whatever the thread culture.
  ''' </summary>
  <XmlText()> _
  Public Property Value() As Decimal
    Get
      Return mvalue
    End Get
    Set(ByVal value As Decimal)
      mvalue = value
    End Set
  End Property

#Region "XSD/XML Serialiser/Deserialiser"
  ''' <summary>
  ''' Shared by all instances of this class and Nothing until the Serializer property first runs.
  ''' </summary>
  Private Shared sSerializer As XmlSerializer

  ''' <summary>
  ''' Builds the serializer on first access and then returns that same instance, so the type
  ''' analysis runs once per class rather than once per call.
  ''' </summary>
  Private Shared ReadOnly Property Serializer() As XmlSerializer
    Get
      If sSerializer Is Nothing Then
        sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(ActiveOrHistoricCurrencyAndAmountSEPA))
      End If
      Return sSerializer
    End Get
  End Property

  ''' <summary>
  ''' Creates a string based XSD/XML serialization of a current instance of ActiveOrHistoricCurrencyAndAmountSEPA
  ''' </summary>
  Public Overridable Function Serialize() As String
    Dim stream As StreamReader = Nothing
    Dim mStream As MemoryStream = Nothing
    ' Serializes into memory and then reads the bytes back as text. The Finally disposes the
    ' reader and the stream whether or not the serializer throws.
    Try
      mStream = New MemoryStream()
      Dim writer As XmlWriter = XmlWriter.Create(mStream, New XmlWriterSettings)
      Serializer.Serialize(writer, Me)
      ' The serializer leaves the stream positioned at its end. Rewinding to the start is what
      ' lets ReadToEnd return the XML instead of an empty string.
      mStream.Seek(0, SeekOrigin.Begin)
      ' Decodes the bytes written under the default XmlWriterSettings and returns the whole
      ' document, XML declaration included, as one string.
      stream = New StreamReader(mStream)
      Return stream.ReadToEnd()
    Finally
      If Not stream Is Nothing Then
        stream.Dispose()
      End If
      If Not mStream Is Nothing Then
        mStream.Dispose()
      End If
    End Try
  End Function

  ''' <summary>
  ''' Deserializes a XSD/XML string into an instance of ActiveOrHistoricCurrencyAndAmountSEPA
  ''' </summary>
  ''' <param name="input">The XML string used to Deserialize a ActiveOrHistoricCurrencyAndAmountSEPA instance </param>
  ''' <param name="obj">The instance of stream ActiveOrHistoricCurrencyAndAmountSEPA</param>
  ''' <param name="exception">Any exception object when failure</param>
  ''' <returns></returns>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As ActiveOrHistoricCurrencyAndAmountSEPA, ByRef exception As System.Exception) As Boolean
    ' Both outputs are cleared first. After a failed call obj is Nothing and exception holds the
    ' cause; after a successful call exception stays Nothing.
    exception = Nothing
    obj = Nothing
    Try
      ' Delegates to the string overload. Malformed XML, an unexpected root element or a Nothing
      ' input all throw there and are caught below instead of reaching the caller.
      obj = ActiveOrHistoricCurrencyAndAmountSEPA.Deserialize(input)
      Return True
    Catch ex As Exception
      exception = ex
      Return False
    End Try
  End Function

  Public Shared Function Deserialize(ByVal input As String, ByRef obj As ActiveOrHistoricCurrencyAndAmountSEPA) As Boolean
    ' The exception detail is discarded, so the Boolean result is the only sign of failure.
    Dim exception As Exception = Nothing
    Return Deserialize(input, obj, exception)
  End Function

  Public Shared Function Deserialize(ByVal input As String) As ActiveOrHistoricCurrencyAndAmountSEPA
    ' The StringReader is disposed in the Finally even when the serializer throws
    ' InvalidOperationException for input it cannot map to this type.
    Dim stringReader As StringReader = Nothing
    Try
      stringReader = New StringReader(input)
      ' This cast cannot fail after a successful read, because the serializer was built for
      ' exactly this type.
      Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)), ActiveOrHistoricCurrencyAndAmountSEPA)
    Finally
      If Not stringReader Is Nothing Then
        stringReader.Dispose()
      End If
    End Try
  End Function

  Public Shared Function Deserialize(ByVal s As Stream) As ActiveOrHistoricCurrencyAndAmountSEPA
    ' Reads from the stream's current position and does not close or rewind it, so the caller
    ' keeps ownership of the stream.
    Return CType(Serializer.Deserialize(s), ActiveOrHistoricCurrencyAndAmountSEPA)
  End Function

  Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
    ' Clears the output first. Any failure from serializing, creating or writing the file comes
    ' back as False, with the cause in exception.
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
    Dim streamWriter As StreamWriter = Nothing
    Try
      ' Serialization runs before the file is opened, so if it throws, an existing file at that
      ' path is left unchanged.
      Dim xmlString As String = Serialize()
      Dim xmlFile As FileInfo = New FileInfo(fileName)
      ' CreateText creates the file or overwrites an existing one and writes UTF-8 text.
      streamWriter = xmlFile.CreateText()
      ' WriteLine appends a line terminator, so the saved file ends with a newline that the string
      ' from Serialize does not contain.
      streamWriter.WriteLine(xmlString)
      ' Close flushes the text to disk. The Dispose in the Finally covers the paths where an
      ' earlier step throws, and it has no further effect after Close.
      streamWriter.Close()
    Finally
      If Not streamWriter Is Nothing Then
        streamWriter.Dispose()
      End If
    End Try
  End Sub

  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As ActiveOrHistoricCurrencyAndAmountSEPA, ByRef exception As System.Exception) As Boolean
    ' Uses the same reset-then-try pattern as the Boolean Deserialize: on failure obj is Nothing
    ' and exception holds the reason.
    exception = Nothing
    obj = Nothing
    Try
      ' A missing file surfaces here as FileNotFoundException from the FileStream constructor and
      ' becomes a False result.
      obj = LoadFromFile(fileName)
      Return True
    Catch ex As Exception
      exception = ex
      Return False
    End Try
  End Function

  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As ActiveOrHistoricCurrencyAndAmountSEPA) As Boolean
    Dim e As Exception = Nothing
    Return LoadFromFile(fileName, obj, e)
  End Function

  Public Shared Function LoadFromFile(ByVal fileName As String) As ActiveOrHistoricCurrencyAndAmountSEPA
    Dim file As FileStream = Nothing
    Dim sr As StreamReader = Nothing
    Try
      ' FileMode.Open requires an existing file and never creates one. Read access is enough
      ' because the file is only read.
      file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = New StreamReader(file)
      ' The whole file is read into a string and both streams are closed before parsing, so the
      ' file handle is released while deserialization runs or fails.
      Dim xmlString As String = sr.ReadToEnd()
      sr.Close()
      file.Close()
      ' Parsing goes through the string Deserialize, so loading from a file and loading from a
      ' string accept exactly the same XML.
      Return ActiveOrHistoricCurrencyAndAmountSEPA.Deserialize(xmlString)
    Finally
      ' Covers the path where opening or reading throws. Dispose after the earlier Close has no
      ' further effect.
      If Not file Is Nothing Then
        file.Dispose()
      End If
      If Not sr Is Nothing Then
        sr.Dispose()
      End If
    End Try
  End Function

#End Region
End Class

''' <summary>
''' Data needed to identify the Direct Debit Transaction.
''' </summary>
'''<remarks>
'    <xs:complexType name="PaymentIdentification_SEPA">
'    <xs:annotation>
'      <xs:documentation xml:lang="en">Data needed to identify the Direct Debit Transaction.</xs:documentation>
'    </xs:annotation>
'    <xs:sequence>
'      <xs:element name="InstrId" type="Max35Text" minOccurs="0">
'        <xs:annotation>
'          <xs:documentation xml:lang="en">Unique identification, as assigned by a sending party, to unambiguously identify the instruction.</xs:documentation>
'        </xs:annotation>
'      </xs:element>
'      <xs:element name="EndToEndId" type="Max35Text">
'        <xs:annotation>
'          <xs:documentation xml:lang="en">Unique identification, as assigned by the initiating party, to unambiguously identify the transaction.  This identification is passed on, unchanged, throughout the entire end-to-end chain.</xs:documentation>
'        </xs:annotation>
'      </xs:element>
'    </xs:sequence>
'  </xs:complexType>
'
'''</remarks>
<Serializable()> _
<System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3190.0")> _
<DebuggerStepThrough()> _
<System.ComponentModel.DesignerCategory("code")> _
<XmlType(AnonymousType:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")> _
Public Class PaymentIdentificationSEPA
  ''' <summary>
  ''' Holds the two identifiers of one transaction as plain strings. The setters store values
  ''' exactly as given.
  ''' </summary>
  Private minstrId As String
  Private mendToEndId As String
  Public Property InstrId() As String
    Get
      Return minstrId
    End Get
    Set(ByVal value As String)
      minstrId = value
    End Set
  End Property

  Public Property EndToEndId() As String
    Get
      Return mendToEndId
    End Get
    Set(ByVal value As String)
      mendToEndId = value
    End Set
  End Property

  ''' <summary>
  ''' The serializer calls this before writing InstrId. Nothing and "" both omit the element, so
  ''' setting InstrId to "" produces the same XML as never setting it.
  ''' </summary>
  Public Overridable Function ShouldSerializeInstrId() As Boolean
    Return Not String.IsNullOrEmpty(InstrId)
  End Function

  ''' <summary>
  ''' EndToEndId follows the same rule. An empty EndToEndId produces no EndToEndId element at all,
  ''' while any non-empty text produces an element holding that text.
  ''' </summary>
  Public Overridable Function ShouldSerializeEndToEndId() As Boolean
    Return Not String.IsNullOrEmpty(EndToEndId)
  End Function

#Region "XSD/XML Serialiser/Deserialiser"
  ''' <summary>
  ''' This cache is separate from the one in the amount class, because each class builds a
  ''' serializer for its own type.
  ''' </summary>
  Private Shared sSerializer As XmlSerializer

  Private Shared ReadOnly Property Serializer() As XmlSerializer
    Get
      If sSerializer Is Nothing Then
        sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(PaymentIdentificationSEPA))
      End If
      Return sSerializer
    End Get
  End Property

  ''' <summary>
  ''' Creates a string based XSD/XML serialization of a current instance of PaymentIdentificationSEPA
  ''' </summary>
  Public Overridable Function Serialize() As String
    Dim stream As StreamReader = Nothing
    Dim mStream As MemoryStream = Nothing
    ' Uses the same round trip through memory as the amount class: serialize, rewind, then read
    ' back as a string.
    Try
      mStream = New MemoryStream()
      Dim writer As XmlWriter = XmlWriter.Create(mStream, New XmlWriterSettings)
      Serializer.Serialize(writer, Me)
      ' Without this rewind the reader would start at the end of the stream and return an empty
      ' string.
      mStream.Seek(0, SeekOrigin.Begin)
      stream = New StreamReader(mStream)
      Return stream.ReadToEnd()
    Finally
      If Not stream Is Nothing Then
        stream.Dispose()
      End If
      If Not mStream Is Nothing Then
        mStream.Dispose()
      End If
    End Try
  End Function

  ''' <summary>
  ''' Deserializes a XSD/XML string into an instance of PaymentIdentificationSEPA
  ''' </summary>
  ''' <param name="input">The XML string used to Deserialize a PaymentIdentificationSEPA instance </param>
  ''' <param name="obj">The instance of stream PaymentIdentificationSEPA</param>
  ''' <param name="exception">Any exception object when failure</param>
  ''' <returns></returns>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As PaymentIdentificationSEPA, ByRef exception As System.Exception) As Boolean
    ' Outputs are reset before the attempt, so a caller can test the Boolean alone and rely on obj
    ' being Nothing after a failure.
    exception = Nothing
    obj = Nothing
    Try
      obj = PaymentIdentificationSEPA.Deserialize(input)
      Return True
    Catch ex As Exception
      exception = ex
      Return False
    End Try
  End Function

  Public Shared Function Deserialize(ByVal input As String, ByRef obj As PaymentIdentificationSEPA) As Boolean
    Dim exception As Exception = Nothing
    Return Deserialize(input, obj, exception)
  End Function

  Public Shared Function Deserialize(ByVal input As String) As PaymentIdentificationSEPA
    Dim stringReader As StringReader = Nothing
    Try
      ' An empty or non-XML string makes the serializer throw InvalidOperationException. The
      ' Finally still disposes the reader.
      stringReader = New StringReader(input)
      Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)), PaymentIdentificationSEPA)
    Finally
      If Not stringReader Is Nothing Then
        stringReader.Dispose()
      End If
    End Try
  End Function

  Public Shared Function Deserialize(ByVal s As Stream) As PaymentIdentificationSEPA
    ' The stream is neither rewound nor closed here.
    Return CType(Serializer.Deserialize(s), PaymentIdentificationSEPA)
  End Function

  Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
    ' A Boolean wrapper over the Sub below. It returns False instead of throwing when the path is
    ' invalid or the file cannot be written.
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
    Dim streamWriter As StreamWriter = Nothing
    Try
      ' The XML text is built in memory first, and the file is opened only after serialization
      ' succeeds.
      Dim xmlString As String = Serialize()
      Dim xmlFile As FileInfo = New FileInfo(fileName)
      ' Opening the file this way discards any earlier content at this path.
      streamWriter = xmlFile.CreateText()
      streamWriter.WriteLine(xmlString)
      streamWriter.Close()
    Finally
      If Not streamWriter Is Nothing Then
        streamWriter.Dispose()
      End If
    End Try
  End Sub

  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PaymentIdentificationSEPA, ByRef exception As System.Exception) As Boolean
    ' Resets both outputs and then delegates to the throwing LoadFromFile. Any exception becomes a
    ' False result.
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
    Dim e As Exception = Nothing
    Return LoadFromFile(fileName, obj, e)
  End Function

  Public Shared Function LoadFromFile(ByVal fileName As String) As PaymentIdentificationSEPA
    Dim file As FileStream = Nothing
    Dim sr As StreamReader = Nothing
    Try
      ' Fails when the file is missing. Read access is all that is needed here.
      file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = New StreamReader(file)
      Dim xmlString As String = sr.ReadToEnd()
      sr.Close()
      file.Close()
      ' Reuses the string parser once the file has been read and closed.
      Return PaymentIdentificationSEPA.Deserialize(xmlString)
    Finally
      ' Runs on every path. When reading threw before Close, this is what releases the file.
      If Not file Is Nothing Then
        file.Dispose()
      End If
      If Not sr Is Nothing Then
        sr.Dispose()
      End If
    End Try
  End Function

#End Region
End Class

''' <summary>
''' Provides further details of the Direct Debit Transaction.
''' </summary>
'''<remarks>
'    <xs:complexType name="DirectDebitTransactionInformation_SDD">
'    <xs:annotation>
'      <xs:documentation xml:lang="en">Provides further details of the Direct Debit Transaction.</xs:documentation>
'    </xs:annotation>
'    <xs:sequence>
'      <xs:element name="PmtId" type="PaymentIdentification_SEPA">
'        <xs:annotation>
'          <xs:documentation xml:lang="en">Set of elements used to reference the payment instruction.</xs:documentation>
'        </xs:annotation>
'      </xs:element>
'      <xs:element name="PmtTpInf" type="PaymentTypeInformation_SDD" minOccurs="0">
'        <xs:annotation>
'          <xs:documentation xml:lang="en">Set of elements used to further specify the type of transaction.</xs:documentation>
'        </xs:annotation>
'      </xs:element>
'      <xs:element name="InstdAmt" type="ActiveOrHistoricCurrencyAndAmount_SEPA">
'        <xs:annotation>
'          <xs:documentation xml:lang="en">Amount of money to be moved between the debtor and creditor.</xs:documentation>
'        </xs:annotation>
'      </xs:element>
'      <xs:element name="ChrgBr" type="ChargeBearerTypeSEPA1Code" minOccurs="0">
'        <xs:annotation>
'          <xs:documentation xml:lang="en">Specifies the charges for the planned credit transfer. In a direct debit transaction, only SLEV is allowed. This will be the only cost to involved parties with respect to the planned credit transfer.</xs:documentation>
'        </xs:annotation>
'      </xs:element>
'      <xs:element name="DrctDbtTx" type="DirectDebitTransaction_SDD">
'        <xs:annotation>
'          <xs:documentation xml:lang="en">Set of elements specific to a SEPA direct debit transaction.</xs:documentation>
'        </xs:annotation>
'      </xs:element>
'      <xs:element name="UltmtCdtr" type="PartyIdentification_SEPA1" minOccurs="0">
'        <xs:annotation>
'          <xs:documentation xml:lang="en">Ultimate party to which an amount of money is due.</xs:documentation>
'        </xs:annotation>
'      </xs:element>
'      <xs:element name="DbtrAgt" type="BranchAndFinancialInstitutionIdentification_SEPA3">
'        <xs:annotation>
'          <xs:documentation xml:lang="en">Financial institution servicing an account for the debtor.</xs:documentation>
'        </xs:annotation>
'      </xs:element>
'      <xs:element name="Dbtr" type="PartyIdentification_SEPA2">
'        <xs:annotation>
'          <xs:documentation xml:lang="en">Party that owes an amount of money to the (ultimate) creditor.</xs:documentation>
'        </xs:annotation>
'      </xs:element>
'      <xs:element name="DbtrAcct" type="CashAccount_SEPA2">
'        <xs:annotation>
'          <xs:documentation xml:lang="en">Unambiguous identification of the account of the debtor to which a debit entry will be made as a result of the transaction.</xs:documentation>
'        </xs:annotation>
'      </xs:element>
'      <xs:element name="UltmtDbtr" type="PartyIdentification_SEPA1" minOccurs="0">
'        <xs:annotation>
'          <xs:documentation xml:lang="en">Ultimate party that owes an amount of money to the (ultimate) creditor.</xs:documentation>
'        </xs:annotation>
'      </xs:element>
'      <xs:element name="Purp" type="Purpose_SEPA" minOccurs="0" maxOccurs="1">
'        <xs:annotation>
'          <xs:documentation xml:lang="en">Underlying reason for the payment transaction.</xs:documentation>
'        </xs:annotation>
'      </xs:element>
'      <xs:element name="RmtInf" type="RemittanceInformation_SEPA1Choice" minOccurs="0">
'        <xs:annotation>
'          <xs:documentation xml:lang="en">Reference information provided by the creditor to allow the identification of the underlying services or products.</xs:documentation>
'        </xs:annotation>
'      </xs:element>
'    </xs:sequence>
'  </xs:complexType>
'
'''</remarks>
<Serializable()> _
<System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3190.0")> _
<DebuggerStepThrough()> _
<System.ComponentModel.DesignerCategory("code")> _
<XmlType(AnonymousType:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")> _
Public Class DirectDebitTransactionInformationSDD
  ''' <summary>
  ''' Each class-typed field starts as Nothing. It gets a value from a setter, from the serializer
  ''' while reading XML, or from the first read of its property. The matching ShouldSerialize method
  ''' tests the field rather than the property, so only children that exist are written.
  ''' </summary>
  Private mpmtId As PaymentIdentificationSEPA
  Private mpmtTpInf As PaymentTypeInformationSDD
  Private minstdAmt As ActiveOrHistoricCurrencyAndAmountSEPA
  ''' <summary>
  ''' Unlike the other fields, this one has no lazy getter and no ShouldSerialize method, so nothing
  ''' in this class keeps ChrgBr out of the output.
  ''' </summary>
  Private mchrgBr As ChargeBearerTypeSEPACode
  Private mdrctDbtTx As DirectDebitTransactionSDD
  Private multmtCdtr As PartyIdentificationSEPA1
  Private mdbtrAgt As BranchAndFinancialInstitutionIdentificationSEPA3
  Private mdbtr As PartyIdentificationSEPA2
  Private mdbtrAcct As CashAccountSEPA2
  Private multmtDbtr As PartyIdentificationSEPA1
  Private mpurp As PurposeSEPA
  Private mrmtInf As RemittanceInformationSEPA1Choice
  Public Property PmtId() As PaymentIdentificationSEPA
    Get
      ' Reading PmtId on a fresh instance creates an empty PaymentIdentificationSEPA, so callers
      ' can set PmtId.EndToEndId without a null check. From then on ShouldSerializePmtId returns
      ' True.
      If mpmtId Is Nothing Then
        mpmtId = New PaymentIdentificationSEPA
      End If
      Return mpmtId
    End Get
    Set(ByVal value As PaymentIdentificationSEPA)
      ' Assigning Nothing removes the element from the output, but a later read of the property
      ' recreates an empty object and brings the element back.
      mpmtId = value
    End Set
  End Property

  Public Property PmtTpInf() As PaymentTypeInformationSDD
    Get
      ' Creating on read affects the output. Even a getter call that only inspects PmtTpInf makes
      ' the element appear, as an empty PmtTpInf if nothing inside it is set.
      If mpmtTpInf Is Nothing Then
        mpmtTpInf = New PaymentTypeInformationSDD
      End If
      Return mpmtTpInf
    End Get
    Set(ByVal value As PaymentTypeInformationSDD)
      mpmtTpInf = value
    End Set
  End Property

  Public Property InstdAmt() As ActiveOrHistoricCurrencyAndAmountSEPA
    Get
      ' For example, on a new instance, InstdAmt.Value = 10 creates the amount object here and
      ' sets its text. The XML then contains InstdAmt, while untouched children such as UltmtCdtr
      ' stay Nothing and are left out.
      If minstdAmt Is Nothing Then
        minstdAmt = New ActiveOrHistoricCurrencyAndAmountSEPA
      End If
      Return minstdAmt
    End Get
    Set(ByVal value As ActiveOrHistoricCurrencyAndAmountSEPA)
      minstdAmt = value
    End Set
  End Property

  Public Property ChrgBr() As ChargeBearerTypeSEPACode
    Get
      Return mchrgBr
    End Get
    Set(ByVal value As ChargeBearerTypeSEPACode)
      mchrgBr = value
    End Set
  End Property

  Public Property DrctDbtTx() As DirectDebitTransactionSDD
    Get
      If mdrctDbtTx Is Nothing Then
        ' Reading DrctDbtTx creates it on demand, just like PmtId, so the element is written from
        ' the first read onward.
        mdrctDbtTx = New DirectDebitTransactionSDD
      End If
      Return mdrctDbtTx
    End Get
    Set(ByVal value As DirectDebitTransactionSDD)
      mdrctDbtTx = value
    End Set
  End Property

  Public Property UltmtCdtr() As PartyIdentificationSEPA1
    Get
      ' UltmtCdtr is optional in the schema. Reading this property only to check it still creates
      ' an empty object and adds an empty UltmtCdtr element.
      If multmtCdtr Is Nothing Then
        multmtCdtr = New PartyIdentificationSEPA1
      End If
      Return multmtCdtr
    End Get
    Set(ByVal value As PartyIdentificationSEPA1)
      multmtCdtr = value
    End Set
  End Property

  Public Property DbtrAgt() As BranchAndFinancialInstitutionIdentificationSEPA3
    Get
      If mdbtrAgt Is Nothing Then
        ' The debtor agent, debtor and debtor account getters below all create their child on
        ' first read, so filling their inner values needs no prior assignment.
        mdbtrAgt = New BranchAndFinancialInstitutionIdentificationSEPA3
      End If
      Return mdbtrAgt
    End Get
    Set(ByVal value As BranchAndFinancialInstitutionIdentificationSEPA3)
      mdbtrAgt = value
    End Set
  End Property

  Public Property Dbtr() As PartyIdentificationSEPA2
    Get
      If mdbtr Is Nothing Then
        mdbtr = New PartyIdentificationSEPA2
      End If
      Return mdbtr
    End Get
    Set(ByVal value As PartyIdentificationSEPA2)
      mdbtr = value
    End Set
  End Property

  Public Property DbtrAcct() As CashAccountSEPA2
    Get
      If mdbtrAcct Is Nothing Then
        mdbtrAcct = New CashAccountSEPA2
      End If
      Return mdbtrAcct
    End Get
    Set(ByVal value As CashAccountSEPA2)
      mdbtrAcct = value
    End Set
  End Property

  Public Property UltmtDbtr() As PartyIdentificationSEPA1
    Get
      If multmtDbtr Is Nothing Then
        ' UltmtDbtr is optional like UltmtCdtr, so an inspecting read here also adds an empty
        ' element to the output.
        multmtDbtr = New PartyIdentificationSEPA1
      End If
      Return multmtDbtr
    End Get
    Set(ByVal value As PartyIdentificationSEPA1)
      multmtDbtr = value
    End Set
  End Property

  Public Property Purp() As PurposeSEPA
    Get
      If mpurp Is Nothing Then
        ' Purp is created on read as well. Leave it unread when no purpose should appear in the
        ' XML.
        mpurp = New PurposeSEPA
      End If
      Return mpurp
    End Get
    Set(ByVal value As PurposeSEPA)
      mpurp = value
    End Set
  End Property

  Public Property RmtInf() As RemittanceInformationSEPA1Choice
    Get
      If mrmtInf Is Nothing Then
        ' Once created, RmtInf is written even if the object holds no values.
        mrmtInf = New RemittanceInformationSEPA1Choice
      End If
      Return mrmtInf
    End Get
    Set(ByVal value As RemittanceInformationSEPA1Choice)
      mrmtInf = value
    End Set
  End Property

  Public Overridable Function ShouldSerializePmtId() As Boolean
    ' Object.Equals with Nothing is a null test on the backing field. Testing the field instead of
    ' the property avoids creating the child just to ask whether it exists.
    Return Not Object.Equals(mpmtId, Nothing)
  End Function

  Public Overridable Function ShouldSerializePmtTpInf() As Boolean
    Return Not Object.Equals(mpmtTpInf, Nothing)
  End Function

  Public Overridable Function ShouldSerializeInstdAmt() As Boolean
    Return Not Object.Equals(minstdAmt, Nothing)
  End Function

  Public Overridable Function ShouldSerializeDrctDbtTx() As Boolean
    Return Not Object.Equals(mdrctDbtTx, Nothing)
  End Function

  Public Overridable Function ShouldSerializeUltmtCdtr() As Boolean
    Return Not Object.Equals(multmtCdtr, Nothing)
  End Function

  Public Overridable Function ShouldSerializeDbtrAgt() As Boolean
    Return Not Object.Equals(mdbtrAgt, Nothing)
  End Function

  Public Overridable Function ShouldSerializeDbtr() As Boolean
    Return Not Object.Equals(mdbtr, Nothing)
  End Function

  Public Overridable Function ShouldSerializeDbtrAcct() As Boolean
    Return Not Object.Equals(mdbtrAcct, Nothing)
  End Function

  Public Overridable Function ShouldSerializeUltmtDbtr() As Boolean
    Return Not Object.Equals(multmtDbtr, Nothing)
  End Function

  Public Overridable Function ShouldSerializePurp() As Boolean
    Return Not Object.Equals(mpurp, Nothing)
  End Function

  Public Overridable Function ShouldSerializeRmtInf() As Boolean
    ' This is the last of the null tests. None exists for ChrgBr, whose output is governed only by
    ' its own type.
    Return Not Object.Equals(mrmtInf, Nothing)
  End Function

#Region "XSD/XML Serialiser/Deserialiser"
  ''' <summary>
  ''' Shared per-class serializer. Building it for this type also prepares every child type
  ''' reachable through the properties.
  ''' </summary>
  Private Shared sSerializer As XmlSerializer

  Private Shared ReadOnly Property Serializer() As XmlSerializer
    Get
      If sSerializer Is Nothing Then
        sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(DirectDebitTransactionInformationSDD))
      End If
      Return sSerializer
    End Get
  End Property

  ''' <summary>
  ''' Creates a string based XSD/XML serialization of a current instance of DirectDebitTransactionInformationSDD
  ''' </summary>
  Public Overridable Function Serialize() As String
    Dim stream As StreamReader = Nothing
    Dim mStream As MemoryStream = Nothing
    Try
      ' Serializes the whole tree of children that currently exist into memory, then reads it back
      ' as one string.
      mStream = New MemoryStream()
      Dim writer As XmlWriter = XmlWriter.Create(mStream, New XmlWriterSettings)
      Serializer.Serialize(writer, Me)
      ' The stream is rewound so the reader starts at the first byte written rather than at the
      ' end.
      mStream.Seek(0, SeekOrigin.Begin)
      stream = New StreamReader(mStream)
      Return stream.ReadToEnd()
    Finally
      If Not stream Is Nothing Then
        stream.Dispose()
      End If
      If Not mStream Is Nothing Then
        mStream.Dispose()
      End If
    End Try
  End Function

  ''' <summary>
  ''' Deserializes a XSD/XML string into an instance of DirectDebitTransactionInformationSDD
  ''' </summary>
  ''' <param name="input">The XML string used to Deserialize a DirectDebitTransactionInformationSDD instance </param>
  ''' <param name="obj">The instance of stream DirectDebitTransactionInformationSDD</param>
  ''' <param name="exception">Any exception object when failure</param>
  ''' <returns></returns>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As DirectDebitTransactionInformationSDD, ByRef exception As System.Exception) As Boolean
    ' Both outputs are reset before parsing, so a failed call leaves obj as Nothing and exception
    ' holding the cause.
    exception = Nothing
    obj = Nothing
    Try
      obj = DirectDebitTransactionInformationSDD.Deserialize(input)
      Return True
    Catch ex As Exception
      exception = ex
      Return False
    End Try
  End Function

  Public Shared Function Deserialize(ByVal input As String, ByRef obj As DirectDebitTransactionInformationSDD) As Boolean
    Dim exception As Exception = Nothing
    Return Deserialize(input, obj, exception)
  End Function

  Public Shared Function Deserialize(ByVal input As String) As DirectDebitTransactionInformationSDD
    Dim stringReader As StringReader = Nothing
    Try
      stringReader = New StringReader(input)
      ' The root element must be the one this type's serializer expects. Any other root throws,
      ' and the Boolean overloads report that as False.
      Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)), DirectDebitTransactionInformationSDD)
    Finally
      If Not stringReader Is Nothing Then
        stringReader.Dispose()
      End If
    End Try
  End Function

  Public Shared Function Deserialize(ByVal s As Stream) As DirectDebitTransactionInformationSDD
    ' The caller keeps ownership of the stream. Parsing starts at its current position, and the
    ' stream is not closed.
    Return CType(Serializer.Deserialize(s), DirectDebitTransactionInformationSDD)
  End Function

  Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
    ' Turns any error from serialization or file access into False plus the exception, instead of
    ' throwing.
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
    Dim streamWriter As StreamWriter = Nothing
    Try
      ' The full transaction tree is serialized before the file exists, so a serialization error
      ' leaves the path untouched.
      Dim xmlString As String = Serialize()
      Dim xmlFile As FileInfo = New FileInfo(fileName)
      streamWriter = xmlFile.CreateText()
      ' A trailing newline is written after the XML text.
      streamWriter.WriteLine(xmlString)
      streamWriter.Close()
    Finally
      If Not streamWriter Is Nothing Then
        streamWriter.Dispose()
      End If
    End Try
  End Sub

  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As DirectDebitTransactionInformationSDD, ByRef exception As System.Exception) As Boolean
    ' On failure obj stays Nothing even if the file was partly read.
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

  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As DirectDebitTransactionInformationSDD) As Boolean
    Dim e As Exception = Nothing
    Return LoadFromFile(fileName, obj, e)
  End Function

  Public Shared Function LoadFromFile(ByVal fileName As String) As DirectDebitTransactionInformationSDD
    Dim file As FileStream = Nothing
    Dim sr As StreamReader = Nothing
    Try
      ' Throws when the file does not exist, because FileMode.Open never creates one.
      file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = New StreamReader(file)
      Dim xmlString As String = sr.ReadToEnd()
      sr.Close()
      file.Close()
      ' The file has already been closed when parsing starts, so the handle is not held during
      ' deserialization.
      Return DirectDebitTransactionInformationSDD.Deserialize(xmlString)
    Finally
      If Not file Is Nothing Then
        file.Dispose()
      End If
      If Not sr Is Nothing Then
        sr.Dispose()
      End If
    End Try
  End Function

#End Region
End Class

''' <summary>
''' Payment type details of one transaction: service level, local instrument, sequence type and
''' category purpose. Its three class-typed children are created on first read and written only
''' while they exist. SeqTp is a plain value without such a check.
''' </summary>
<Serializable()> _
<System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3190.0")> _
<DebuggerStepThrough()> _
<System.ComponentModel.DesignerCategory("code")> _
<XmlType(AnonymousType:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")> _
Public Class PaymentTypeInformationSDD
  Private msvcLvl As ServiceLevel
  Private mlclInstrm As LocalInstrumentSEPA
  Private mseqTp As SequenceType1Code
  Private mctgyPurp As CategoryPurposeSEPA
  Public Property SvcLvl() As ServiceLevel
    Get
      ' Reading SvcLvl creates an empty ServiceLevel. It is then written as an SvcLvl element even
      ' when its Cd is Nothing, because ServiceLevel omits only its inner Cd element.
      If msvcLvl Is Nothing Then
        msvcLvl = New ServiceLevel
      End If
      Return msvcLvl
    End Get
    Set(ByVal value As ServiceLevel)
      msvcLvl = value
    End Set
  End Property

  Public Property LclInstrm() As LocalInstrumentSEPA
    Get
      If mlclInstrm Is Nothing Then
        ' Created on first read like SvcLvl, so reading LclInstrm only to check it adds an empty
        ' element.
        mlclInstrm = New LocalInstrumentSEPA
      End If
      Return mlclInstrm
    End Get
    Set(ByVal value As LocalInstrumentSEPA)
      mlclInstrm = value
    End Set
  End Property

  ''' <summary>
  ''' There is no ShouldSerializeSeqTp, and the getter returns the field unchanged, so a value that
  ''' was never set is the default of the field's type.
  ''' </summary>
  Public Property SeqTp() As SequenceType1Code
    Get
      Return mseqTp
    End Get
    Set(ByVal value As SequenceType1Code)
      mseqTp = value
    End Set
  End Property

  Public Property CtgyPurp() As CategoryPurposeSEPA
    Get
      If mctgyPurp Is Nothing Then
        ' CtgyPurp is created on first read as well, and from then on ShouldSerializeCtgyPurp
        ' returns True.
        mctgyPurp = New CategoryPurposeSEPA
      End If
      Return mctgyPurp
    End Get
    Set(ByVal value As CategoryPurposeSEPA)
      mctgyPurp = value
    End Set
  End Property

  ''' <summary>
  ''' Like the other null tests in this file, this checks the field, so the check itself never
  ''' creates the child.
  ''' </summary>
  Public Overridable Function ShouldSerializeSvcLvl() As Boolean
    Return Not Object.Equals(msvcLvl, Nothing)
  End Function

  Public Overridable Function ShouldSerializeLclInstrm() As Boolean
    Return Not Object.Equals(mlclInstrm, Nothing)
  End Function

  Public Overridable Function ShouldSerializeCtgyPurp() As Boolean
    Return Not Object.Equals(mctgyPurp, Nothing)
  End Function
#Region "XSD/XML Serialiser/Deserialiser"
  Private Shared sSerializer As XmlSerializer

  Private Shared ReadOnly Property Serializer() As XmlSerializer
    Get
      ' Built once on first use and reused for every later call on this class.
      If sSerializer Is Nothing Then
        sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(PaymentTypeInformationSDD))
      End If
      Return sSerializer
    End Get
  End Property

  ''' <summary>
  ''' Creates a string based XSD/XML serialization of a current instance of PaymentTypeInformationSDD
  ''' </summary>
  Public Overridable Function Serialize() As String
    Dim stream As StreamReader = Nothing
    Dim mStream As MemoryStream = Nothing
    Try
      ' Serializes into memory and then decodes the bytes back into a string.
      mStream = New MemoryStream()
      Dim writer As XmlWriter = XmlWriter.Create(mStream, New XmlWriterSettings)
      Serializer.Serialize(writer, Me)
      ' Needed because the serializer leaves the position at the end of the data.
      mStream.Seek(0, SeekOrigin.Begin)
      stream = New StreamReader(mStream)
      Return stream.ReadToEnd()
    Finally
      If Not stream Is Nothing Then
        stream.Dispose()
      End If
      If Not mStream Is Nothing Then
        mStream.Dispose()
      End If
    End Try
  End Function

  ''' <summary>
  ''' Deserializes a XSD/XML string into an instance of PaymentTypeInformationSDD
  ''' </summary>
  ''' <param name="input">The XML string used to Deserialize a PaymentTypeInformationSDD instance </param>
  ''' <param name="obj">The instance of stream PaymentTypeInformationSDD</param>
  ''' <param name="exception">Any exception object when failure</param>
  ''' <returns></returns>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As PaymentTypeInformationSDD, ByRef exception As System.Exception) As Boolean
    ' Clears both outputs so that the Boolean result and obj always agree.
    exception = Nothing
    obj = Nothing
    Try
      obj = PaymentTypeInformationSDD.Deserialize(input)
      Return True
    Catch ex As Exception
      exception = ex
      Return False
    End Try
  End Function

  Public Shared Function Deserialize(ByVal input As String, ByRef obj As PaymentTypeInformationSDD) As Boolean
    Dim exception As Exception = Nothing
    Return Deserialize(input, obj, exception)
  End Function

  Public Shared Function Deserialize(ByVal input As String) As PaymentTypeInformationSDD
    Dim stringReader As StringReader = Nothing
    Try
      stringReader = New StringReader(input)
      ' Malformed or mismatched XML throws here, and the Finally disposes the StringReader before
      ' the exception leaves the method.
      Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)), PaymentTypeInformationSDD)
    Finally
      If Not stringReader Is Nothing Then
        stringReader.Dispose()
      End If
    End Try
  End Function

  Public Shared Function Deserialize(ByVal s As Stream) As PaymentTypeInformationSDD
    ' Reads from wherever the stream is currently positioned and leaves it open.
    Return CType(Serializer.Deserialize(s), PaymentTypeInformationSDD)
  End Function

  Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
    ' A Boolean wrapper that returns False with the exception instead of letting file or
    ' serialization errors propagate.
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
    Dim streamWriter As StreamWriter = Nothing
    Try
      ' The file is created only after the XML string exists.
      Dim xmlString As String = Serialize()
      Dim xmlFile As FileInfo = New FileInfo(fileName)
      ' Overwrites any file already at this path.
      streamWriter = xmlFile.CreateText()
      streamWriter.WriteLine(xmlString)
      streamWriter.Close()
    Finally
      If Not streamWriter Is Nothing Then
        streamWriter.Dispose()
      End If
    End Try
  End Sub

  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PaymentTypeInformationSDD, ByRef exception As System.Exception) As Boolean
    ' Resets the outputs and then delegates to the throwing overload.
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

  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PaymentTypeInformationSDD) As Boolean
    Dim e As Exception = Nothing
    Return LoadFromFile(fileName, obj, e)
  End Function

  Public Shared Function LoadFromFile(ByVal fileName As String) As PaymentTypeInformationSDD
    Dim file As FileStream = Nothing
    Dim sr As StreamReader = Nothing
    Try
      ' Requires an existing file and opens it for reading only.
      file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = New StreamReader(file)
      Dim xmlString As String = sr.ReadToEnd()
      sr.Close()
      file.Close()
      ' File content and string input go through the same parser.
      Return PaymentTypeInformationSDD.Deserialize(xmlString)
    Finally
      ' Releases the file handle on paths where reading threw before the explicit Close.
      If Not file Is Nothing Then
        file.Dispose()
      End If
      If Not sr Is Nothing Then
        sr.Dispose()
      End If
    End Try
  End Function

#End Region
End Class

''' <summary>
''' A single-string wrapper for the service level code inside PaymentTypeInformationSDD, carrying
''' the same serialization helpers as the other classes in this file.
''' </summary>
<Serializable()> _
<System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3190.0")> _
<DebuggerStepThrough()> _
<System.ComponentModel.DesignerCategory("code")> _
<XmlType(AnonymousType:=False, Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")> _
Public Class ServiceLevel
  Private mcd As String
  Public Property Cd() As String
    Get
      Return mcd
    End Get
    Set(ByVal value As String)
      mcd = value
    End Set
  End Property

  ''' <summary>
  ''' Nothing or "" omits the Cd element. This leaves an empty ServiceLevel element in the parent's
  ''' XML whenever the parent's field exists.
  ''' </summary>
  Public Overridable Function ShouldSerializeCd() As Boolean
    Return Not String.IsNullOrEmpty(Cd)
  End Function

#Region "XSD/XML Serialiser/Deserialiser"
  Private Shared sSerializer As XmlSerializer

  Private Shared ReadOnly Property Serializer() As XmlSerializer
    Get
      ' Lazily built and shared by every ServiceLevel instance.
      If sSerializer Is Nothing Then
        sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(ServiceLevel))
      End If
      Return sSerializer
    End Get
  End Property

  ''' <summary>
  ''' Creates a string based XSD/XML serialization of a current instance of ServiceLevel
  ''' </summary>
  Public Overridable Function Serialize() As String
    Dim stream As StreamReader = Nothing
    Dim mStream As MemoryStream = Nothing
    Try
      ' Same round trip through memory: serialize, rewind, read back.
      mStream = New MemoryStream()
      Dim writer As XmlWriter = XmlWriter.Create(mStream, New XmlWriterSettings)
      Serializer.Serialize(writer, Me)
      ' Without the rewind ReadToEnd would start at the end and return an empty string.
      mStream.Seek(0, SeekOrigin.Begin)
      stream = New StreamReader(mStream)
      Return stream.ReadToEnd()
    Finally
      If Not stream Is Nothing Then
        stream.Dispose()
      End If
      If Not mStream Is Nothing Then
        mStream.Dispose()
      End If
    End Try
  End Function

  ''' <summary>
  ''' Deserializes a XSD/XML string into an instance of ServiceLevel
  ''' </summary>
  ''' <param name="input">The XML string used to Deserialize a ServiceLevel instance </param>
  ''' <param name="obj">The instance of stream ServiceLevel</param>
  ''' <param name="exception">Any exception object when failure</param>
  ''' <returns></returns>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As ServiceLevel, ByRef exception As System.Exception) As Boolean
    ' Resets the outputs so that a failed parse leaves obj as Nothing.
    exception = Nothing
    obj = Nothing
    Try
      ' A Nothing or empty input throws inside the string overload and ends up as a False result
      ' here.
      obj = ServiceLevel.Deserialize(input)
      Return True
    Catch ex As Exception
      exception = ex
      Return False
    End Try
  End Function

  Public Shared Function Deserialize(ByVal input As String, ByRef obj As ServiceLevel) As Boolean
    Dim exception As Exception = Nothing
    Return Deserialize(input, obj, exception)
  End Function

  Public Shared Function Deserialize(ByVal input As String) As ServiceLevel
    Dim stringReader As StringReader = Nothing
    Try
      ' The StringReader wraps the input for the XmlReader and is disposed in the Finally.
      stringReader = New StringReader(input)
      Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)), ServiceLevel)
    Finally
      If Not stringReader Is Nothing Then
        stringReader.Dispose()
      End If
    End Try
  End Function

  Public Shared Function Deserialize(ByVal s As Stream) As ServiceLevel
    ' Parsing starts at the stream's current position, and the stream stays open.
    Return CType(Serializer.Deserialize(s), ServiceLevel)
  End Function

  Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
    ' Clears the output, so success reports exception as Nothing.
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
    Dim streamWriter As StreamWriter = Nothing
    Try
      ' Serialization precedes file creation, so a failure here leaves any existing file intact.
      Dim xmlString As String = Serialize()
      Dim xmlFile As FileInfo = New FileInfo(fileName)
      ' Creates the file or overwrites an existing one.
      streamWriter = xmlFile.CreateText()
      ' Writes the XML followed by a line terminator.
      streamWriter.WriteLine(xmlString)
      streamWriter.Close()
    Finally
      If Not streamWriter Is Nothing Then
        streamWriter.Dispose()
      End If
    End Try
  End Sub

  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As ServiceLevel, ByRef exception As System.Exception) As Boolean
    ' On failure obj is Nothing and exception holds the cause.
    exception = Nothing
    obj = Nothing
    Try
      ' Delegates to the throwing overload and catches whatever it raises.
      obj = LoadFromFile(fileName)
      Return True
    Catch ex As Exception
      exception = ex
      Return False
    End Try
  End Function

  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As ServiceLevel) As Boolean
    Dim e As Exception = Nothing
    Return LoadFromFile(fileName, obj, e)
  End Function

  Public Shared Function LoadFromFile(ByVal fileName As String) As ServiceLevel
    Dim file As FileStream = Nothing
    Dim sr As StreamReader = Nothing
    Try
      ' Fails when the file is missing, because Open mode never creates a file.
      file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = New StreamReader(file)
      Dim xmlString As String = sr.ReadToEnd()
      sr.Close()
      ' Both streams are closed before this parse, so the file is free while the string is
      ' deserialized.
      file.Close()
      Return ServiceLevel.Deserialize(xmlString)
    Finally
      ' Covers the paths where opening or reading threw. After a normal Close this Dispose has no
      ' further effect.
      If Not file Is Nothing Then
        file.Dispose()
      End If
      If Not sr Is Nothing Then
        sr.Dispose()
      End If
    End Try
  End Function

#End Region
End Class


End Namespace
