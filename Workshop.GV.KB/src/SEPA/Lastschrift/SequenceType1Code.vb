' Lists the sequence type codes of the pain.008.001.02 direct-debit schema; XmlSerializer writes
' and reads each value by its member name.
Namespace SEPA.Lastschrift
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),
     System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")>
    Public Enum SequenceType1Code

        FRST

        RCUR

        FNAL

        OOFF
    End Enum
End Namespace
