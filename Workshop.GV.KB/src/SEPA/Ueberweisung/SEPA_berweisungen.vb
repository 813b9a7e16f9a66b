' Declares two enums with the same members, Cd and Prtry, for the pain.001.001.03 credit-transfer
' schema. IncludeInSchema:=False keeps both out of any XML schema exported from these types, while
' XmlSerializer still writes and reads values by member name.
Namespace SEPA.Ueberweisung

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),
     System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03", IncludeInSchema:=False)>
    Public Enum ItemChoiceType

        Cd

        Prtry
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),
     System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03", IncludeInSchema:=False)>
    Public Enum ItemChoiceType1

        Cd

        Prtry
    End Enum

End Namespace
