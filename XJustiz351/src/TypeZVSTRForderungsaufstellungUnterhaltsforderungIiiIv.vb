' Parts of the ZVSTR claim statements (Type.ZVSTR.Forderungsaufstellung.*) built in the shape of
' their siblings: the III costs of a maintenance claim as those of GewoehnlicheForderung IV, the
' IV static maintenance pension from its period classes. Amounts are always written, as there.

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckung
    ''' <summary>
    ''' The XmlElement names keep the dotted schema names, which a VB identifier cannot hold, so the
    ''' property names drop the dot.
    ''' </summary>
    <XmlElement("bisherigeVollstreckungskosten.anlage")> Public Property bisherigeVollstreckungskostenanlage As Decimal
    ''' <summary>
    ''' An array with XmlElement is written as one kostenDesVerfahrens element per item, with no
    ''' wrapping element, and a Nothing array writes none.
    ''' </summary>
    <XmlElement("kostenDesVerfahrens")> Public Property kostenDesVerfahrens As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrens()
    <XmlElement("sonstigeKosten")> Public Property sonstigeKosten As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungSonstigeKosten()
End Class

''' <summary>
''' Costs of the proceedings: court costs, lawyer's fees under RVG as their own nested block, and
''' collection costs.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrens
    Public Property gerichtskosten As Decimal
    ''' <summary>
    ''' A reference type, so a Nothing value leaves the whole anwaltskosten.gemaessRVG block out.
    ''' </summary>
    <XmlElement("anwaltskosten.gemaessRVG")> Public Property anwaltskostengemaessRVG As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG
    <XmlElement("inkassokosten.anlage")> Public Property inkassokostenanlage As Decimal
End Class

''' <summary>
''' The static pension as a list of figures, each giving one period and its amount.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrente
    ''' <summary>
    ''' Each entry becomes its own bezifferung.statischerUnterhalt element, so several periods with
    ''' different amounts can stand side by side.
    ''' </summary>
    <XmlElement("bezifferung.statischerUnterhalt")> Public Property bezifferungstatischerUnterhalt As TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrenteBezifferungstatischerUnterhalt()
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrenteBezifferungstatischerUnterhalt
    <XmlElement("zeitraum.unterhaltsforderung")> Public Property zeitraumunterhaltsforderung As TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrenteBezifferungstatischerUnterhaltZeitraumunterhaltsforderung
    ''' <summary>
    ''' The element name is "betrag.inEuro", with the dot.
    ''' </summary>
    <XmlElement("betrag.inEuro")> Public Property betraginEuro As Decimal
End Class

''' <summary>Period of the pension: a code of Code.ZVSTR.Zeitraum.Unterhaltsforderung, or a period of its own.</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrenteBezifferungstatischerUnterhaltZeitraumunterhaltsforderung
    ''' <summary>
    ''' No attribute here makes the two members exclusive; each is written on its own rules.
    ''' </summary>
    Public Property zeitraum As CodeZVSTRZeitraumUnterhaltsforderung
    Public Property sonstigerZeitraum As TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrenteBezifferungstatischerUnterhaltZeitraumunterhaltsforderungSonstigerZeitraum
End Class

''' <summary>Cost claim variant written as "titulierteVorgerichtlicheKosten"; all data comes from TypeZVSTRKostenforderung.</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungenAuswahl_artDerKostenforderungTitulierteVorgerichtlicheKosten
    Inherits TypeZVSTRKostenforderung
End Class

''' <summary>
''' Other enforcement costs of the Vollstreckungsauftrag IV claim statement: a free description with
''' its amount.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeZVSTRForderungsaufstellungVollstreckungsauftragIvkostenZwangsvollstreckungSonstigeKosten
    Public Property bezeichnung As String
    ''' <summary>
    ''' Without an XmlElement attribute the element is named "betragInEuro", unlike "betrag.inEuro"
    ''' in the pension figures.
    ''' </summary>
    Public Property betragInEuro As Decimal
End Class
