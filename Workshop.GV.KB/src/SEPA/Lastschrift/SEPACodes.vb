Imports System.Xml.Serialization

Namespace SEPA.Lastschrift

    ' Code lists of pain.008.001.02 (SEPA direct debit) that the generated classes use.

    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")>
    Public Enum ChargeBearerTypeSEPACode
        SLEV
    End Enum

    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")>
    Public Enum ActiveOrHistoricCurrencyCodeEUR
        EUR
    End Enum

    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")>
    Public Enum IdentificationSchemeNameSEPA
        SEPA
    End Enum

    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")>
    Public Enum PaymentMethod2Code
        DD
    End Enum

    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")>
    Public Enum OthrIdentificationCode
        NOTPROVIDED
    End Enum

    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")>
    Public Enum RestrictedSMNDACode
        SMNDA
    End Enum

    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")>
    Public Enum DocumentType3CodeSEPA
        SCOR
    End Enum

    ''' <summary>
    ''' Choice identifiers of the Cd/Prtry elements (organisation and person scheme names). The
    ''' member names are the element names.
    ''' </summary>
    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02", IncludeInSchema:=False)>
    Public Enum ItemChoiceType
        Cd
        Prtry
    End Enum

    <XmlType([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02", IncludeInSchema:=False)>
    Public Enum ItemChoiceType1
        Cd
        Prtry
    End Enum

End Namespace
