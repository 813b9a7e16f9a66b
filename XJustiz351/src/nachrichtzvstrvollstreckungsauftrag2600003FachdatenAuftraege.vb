''' <summary>
''' The orders of message 2600003, one member per order class of this set, in the order of the
''' enforcement order form. Orders that name a debtor (ref.schuldner) may be given more than once.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")> _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraege
    <XmlElement("antrag.zustellung")> Public Property antragzustellung As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAntragzustellung
    <XmlElement("guetlicheErledigung.802bZPO")> Public Property guetlicheErledigung802bZPO As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPO
    <XmlElement("abnahmeVermoegensauskunft")> Public Property abnahmeVermoegensauskunft As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunft()
    <XmlElement("erlassHaftbefehl")> Public Property erlassHaftbefehl As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeErlassHaftbefehl()
    <XmlElement("verhaftung.schuldner")> Public Property verhaftungschuldner As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVerhaftungschuldner()
    <XmlElement("einholungDrittauskuenfte")> Public Property einholungDrittauskuenfte As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfte()
    Public Property pfaendungUndVerwertung As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertung
    Public Property vorpfaendung As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendung
    <XmlElement("aufenthaltsermittlung")> Public Property aufenthaltsermittlung As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlung()
End Class

''' <summary>
''' The creditor's assurance (versicherung) of message 2600003. No member of it is read or set in
''' the program, so it holds none; it is written as an empty element when set.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")> _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenVersicherung
End Class
