' Defines the XML-serializable types that the serializer writes into the pain.001.001.03 namespace
' for SEPA credit transfers: single-value code lists, the PmtInf block with its debtor and account
' parts, and the remittance and person-identification choices. Each enum member name is written
' verbatim as element text, so renaming a member changes the output. Object-valued children of the
' PmtInf block are created on construction, so they are serialized even when left unfilled. Choice
' elements are resolved at write time, either by the runtime type of Item or by a companion
' ItemElementName value.
Imports System.Xml.Serialization

Namespace SEPA.Ueberweisung

    ' Code lists and the parts of pain.001.001.03 (SEPA credit transfer) that the generated
    ' classes of this folder use and that stood only in the direct-debit schema's namespace.

    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")>
    Public Enum ChargeBearerTypeSEPACode
        SLEV
    End Enum

    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")>
    Public Enum ActiveOrHistoricCurrencyCodeEUR
        EUR
    End Enum

    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")>
    Public Enum PaymentMethodSCTCode
        TRF
    End Enum

    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")>
    Public Enum Priority2Code
        ''' <summary>
        ''' An unset property of this type holds 0, which is HIGH, so NORM has to be assigned
        ''' explicitly.
        ''' </summary>
        HIGH
        NORM
    End Enum

    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")>
    Public Enum OthrIdentificationCode
        NOTPROVIDED
    End Enum

    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")>
    Public Enum DocumentType3CodeSEPA
        SCOR
    End Enum

    ''' <summary>
    ''' One PmtInf block: the debtor with account and agent and the transfers made from it.
    ''' </summary>
    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")>
    Public Class PaymentInstructionInformationSCT
        Public Property PmtInfId As String
        Public Property PmtMtd As PaymentMethodSCTCode
        Public Property BtchBookg As Boolean
        ''' <summary>
        ''' XmlSerializer writes BtchBookg only while this flag is True, and it starts True, so
        ''' False is written unless the flag is cleared.
        ''' </summary>
        <XmlIgnore> Public Property BtchBookgSpecified As Boolean = True
        ''' <summary>
        ''' Nothing here derives NbOfTxs or CtrlSum from CdtTrfTxInf; both are written exactly as
        ''' the caller sets them.
        ''' </summary>
        Public Property NbOfTxs As String
        Public Property CtrlSum As Decimal
        <XmlIgnore> Public Property CtrlSumSpecified As Boolean = True
        ''' <summary>
        ''' The New initializers keep these children non-Nothing on a fresh instance, so their
        ''' elements are always written, possibly empty.
        ''' </summary>
        Public Property PmtTpInf As New PaymentTypeInformationSCT1
        ''' <summary>
        ''' The date data type writes only the calendar part as yyyy-MM-dd and drops any time of
        ''' day.
        ''' </summary>
        <XmlElement(DataType:="date")> Public Property ReqdExctnDt As Date
        Public Property Dbtr As New PartyIdentificationSEPA2
        Public Property DbtrAcct As New CashAccountSEPA1
        Public Property DbtrAgt As New BranchAndFinancialInstitutionIdentificationSEPA3
        Public Property ChrgBr As ChargeBearerTypeSEPACode
        ''' <summary>
        ''' Each list item becomes a sibling CdtTrfTxInf element with no wrapping element, and an
        ''' empty list writes none.
        ''' </summary>
        <XmlElement("CdtTrfTxInf")> Public Property CdtTrfTxInf As New List(Of CreditTransferTransactionInformationSCT)
    End Class

    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")>
    Public Class AccountIdentificationSEPA
        Public Property IBAN As String
    End Class

    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")>
    Public Class CashAccountSEPA2
        Public Property Id As New AccountIdentificationSEPA
    End Class

    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")>
    Public Class PurposeSEPA
        Public Property Cd As String
    End Class

    ''' <summary>
    ''' The remittance text: a String is written as Ustrd, a structured reference as Strd.
    ''' </summary>
    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")>
    Public Class RemittanceInformationSEPA1Choice
        ''' <summary>
        ''' Any runtime type other than the two listed makes serialization throw, and Nothing writes
        ''' no element.
        ''' </summary>
        <XmlElement("Strd", GetType(StructuredRemittanceInformationSEPA1)), XmlElement("Ustrd", GetType(String))>
        Public Property Item As Object
    End Class

    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")>
    Public Class StructuredRemittanceInformationSEPA1
        ''' <summary>
        ''' Unlike the PmtInf children, this has no initializer, so it stays Nothing and is omitted
        ''' until assigned.
        ''' </summary>
        Public Property CdtrRefInf As CreditorReferenceInformationSEPA1
    End Class

    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")>
    Public Class CreditorReferenceInformationSEPA1
        Public Property Tp As CreditorReferenceTypeSEPA
        Public Property Ref As String
    End Class

    ''' <summary>
    ''' A private person's identification: DateAndPlaceOfBirth is written as DtAndPlcOfBirth,
    ''' GenericPersonIdentification1 as Othr.
    ''' </summary>
    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")>
    Public Class PersonIdentificationSEPA1Choice
        <XmlElement("DtAndPlcOfBirth", GetType(DateAndPlaceOfBirth)), XmlElement("Othr", GetType(GenericPersonIdentification1))>
        Public Property Item As Object
    End Class

    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")>
    Public Class DateAndPlaceOfBirth
        <XmlElement(DataType:="date")> Public Property BirthDt As Date
        Public Property PrvcOfBirth As String
        Public Property CityOfBirth As String
        Public Property CtryOfBirth As String
    End Class

    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")>
    Public Class GenericPersonIdentification1
        Public Property Id As String
        Public Property SchmeNm As PersonIdentificationSchemeName1Choice
        Public Property Issr As String
    End Class

    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")>
    Public Class PersonIdentificationSchemeName1Choice
        ''' <summary>
        ''' Both choices are Strings, so the type cannot tell them apart; ItemElementName decides
        ''' the element, and its enum member names must match Cd and Prtry exactly.
        ''' </summary>
        <XmlElement("Cd"), XmlElement("Prtry"), XmlChoiceIdentifier("ItemElementName")>
        Public Property Item As String
        <XmlIgnore> Public Property ItemElementName As ItemChoiceType1
    End Class

End Namespace
