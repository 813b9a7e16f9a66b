' Declares the enumerations that the XmlSerializer uses to map fixed sets of XJustiz element and
' value names onto typed members. All but one are marked IncludeInSchema False, so they take part
' in serialization but are left out when a schema is exported. TypeGVZForderungVerrechnungsart
' instead stands for an anonymous value type in the schema. When a member has no XmlEnumAttribute,
' its VB name is the exact XML text, so renaming it changes what is written and what can be read
' back. Where XmlEnumAttribute is given, that string is the XML text, and the member name is free
' to differ.
Imports System.Xml.Serialization
Imports Workshop.GVDaten.Enums


''' <summary>
''' These members carry no XmlEnumAttribute, so beschraenktAuf and einschliesslich are read and
''' written exactly as spelled, case included.
''' </summary>
<System.SerializableAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=False)> _
Public Enum ItemChoiceType16
    beschraenktAuf

    einschliesslich
End Enum

<System.SerializableAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=False)> _
Public Enum ItemChoiceType17

    gesamtprotokoll

    protokoll
End Enum


<System.SerializableAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=False)> _
Public Enum ItemsChoiceType
    ''' <summary>
    ''' The attribute keeps the dot from the XML name, which a VB identifier cannot hold; for
    ''' example, the member personhandelndUnter is written as person.handelndUnter.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("organisation.namenszusatz")> _
    organisationnamenszusatz

    <System.Xml.Serialization.XmlEnumAttribute("person.handelndUnter")> _
    personhandelndUnter
End Enum

<System.SerializableAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")> _
Public Enum TypeGVZForderungVerrechnungsart
    ''' <summary>
    ''' The XML values contain a section sign and spaces, which is why both members need
    ''' XmlEnumAttribute; text that differs even in spacing, such as "§367 ZPO", matches neither
    ''' member, and reading it fails.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("§ 367 ZPO")> _
    Item367ZPO

    <System.Xml.Serialization.XmlEnumAttribute("§ 497 ZPO")> _
    Item497ZPO
End Enum

''' <summary>
''' These four alternatives have no attributes, so each member name is the XML name; the order here
''' only fixes the underlying integer values, starting at 0 for jahr.
''' </summary>
<System.SerializableAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=False)> _
Public Enum ItemChoiceType
    jahr

    keinZeitraum

    stichtag

    zeitraum
End Enum

<System.SerializableAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=False)> _
Public Enum ItemChoiceType1
    ''' <summary>
    ''' The dotted paragraph references appear only in the attributes; p802lZPO is read from and
    ''' written as p.802l.ZPO.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("p.755.ZPO")> _
    p755ZPO

    <System.Xml.Serialization.XmlEnumAttribute("p.802l.ZPO")> _
    p802lZPO
End Enum

''' <summary>
''' nicht, teilweise and vollstaendig get the values 0, 1 and 2 in declaration order, so inserting a
''' member before them would shift those numbers.
''' </summary>
<System.SerializableAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=False)> _
Public Enum ItemChoiceType10
    nicht

    teilweise

    vollstaendig
End Enum

<System.SerializableAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=False)> _
Public Enum ItemChoiceType11
    erwerbstaetig

    nichtErwerbstaetig
End Enum

<System.SerializableAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=False)> _
Public Enum ItemChoiceType12
    ganz

    ''' <summary>
    ''' Only this member needs a mapping; ganz and inHoeheVonProzent are written under their own
    ''' names.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("inHoeheVonBetrag.inEuro")> _
    inHoeheVonBetraginEuro

    inHoeheVonProzent
End Enum

''' <summary>
''' This type has the same three members and XML names as ItemChoiceType3 but is a distinct type, so
''' a value of one must be converted by name or number before it can be used where the other is
''' expected.
''' </summary>
<System.SerializableAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=False)> _
Public Enum ItemChoiceType13
    festgesetzteKosten

    <System.Xml.Serialization.XmlEnumAttribute("kostenDesMahnverfahrens.vollstreckungsbescheid")> _
    kostenDesMahnverfahrensvollstreckungsbescheid

    titulierteVorgerichtlicheKosten
End Enum

<System.SerializableAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=False)> _
Public Enum ItemChoiceType14
    abnahmeVermoegensauskunft

    ruecksendungVollstreckungsunterlagen
End Enum

<System.SerializableAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=False)> _
Public Enum ItemChoiceType15
    weiterleitungAnBevollmaechtigten

    weiterleitungAnGlauebiger

    weiterleitungAnZustaendigenGV
End Enum

<System.SerializableAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=False)> _
Public Enum ItemChoiceType2
    ''' <summary>
    ''' Two of the three members map to dotted names, while durchsuchungsbeschluss is used as
    ''' spelled; the long attribute strings must match the XML exactly, case included.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("beschluss.anordnungDerVollstreckungZurNachtzeitSonnUndFeiertage")> _
    beschlussanordnungDerVollstreckungZurNachtzeitSonnUndFeiertage

    durchsuchungsbeschluss

    <System.Xml.Serialization.XmlEnumAttribute("durchsuchungsbeschluss.beschlussAnordnungDerVollstreckungZurNachtzeitSonnUndFeiertage")> _
    durchsuchungsbeschlussbeschlussAnordnungDerVollstreckungZurNachtzeitSonnUndFeiertage
End Enum

<System.SerializableAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=False)> _
Public Enum ItemChoiceType3
    festgesetzteKosten

    <System.Xml.Serialization.XmlEnumAttribute("kostenDesMahnverfahrens.vollstreckungsbescheid")> _
    kostenDesMahnverfahrensvollstreckungsbescheid

    titulierteVorgerichtlicheKosten
End Enum

<System.SerializableAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=False)> _
Public Enum ItemChoiceType4
    haelftig

    voll
End Enum

''' <summary>
''' In the XML, the two uebersendungAusfertigung alternatives differ only after the dot, so their
''' attribute strings are what tells them apart on reading.
''' </summary>
<System.SerializableAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=False)> _
Public Enum ItemChoiceType5
    beigefuegtAbschriftVollstreckungsbescheid

    <System.Xml.Serialization.XmlEnumAttribute("uebersendungAusfertigung.gleichzeitig")> _
    uebersendungAusfertigunggleichzeitig

    <System.Xml.Serialization.XmlEnumAttribute("uebersendungAusfertigung.nachMitteilungAktenzeichen")> _
    uebersendungAusfertigungnachMitteilungAktenzeichen
End Enum

<System.SerializableAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=False)> _
Public Enum ItemChoiceType6
    agenturFuerArbeit

    versicherungstraeger

    versorgungseinrichtung
End Enum

''' <summary>
''' These are plain names, so anZahlungsStattUeberwiesen and zurEinziehungUeberwiesen appear in the
''' XML exactly as here.
''' </summary>
<System.SerializableAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=False)> _
Public Enum ItemChoiceType7
    anZahlungsStattUeberwiesen

    zurEinziehungUeberwiesen
End Enum

<System.SerializableAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=False)> _
Public Enum ItemChoiceType8
    ''' <summary>
    ''' Every member here maps to a dotted XML name; each VB name is that name with the dot removed,
    ''' so zugang.schliessfach becomes zugangschliessfach.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("abschriftBescheinigungNach903Abs1Satz2ZPO.herausgabe")> _
    abschriftBescheinigungNach903Abs1Satz2ZPOherausgabe

    <System.Xml.Serialization.XmlEnumAttribute("anordnungen.weitere")> _
    anordnungenweitere

    <System.Xml.Serialization.XmlEnumAttribute("kontoauszuege.herausgabe")> _
    kontoauszuegeherausgabe

    <System.Xml.Serialization.XmlEnumAttribute("lohnOderGehaltsabrechnungen.herausgabe")> _
    lohnOderGehaltsabrechnungenherausgabe

    <System.Xml.Serialization.XmlEnumAttribute("sparurkunden.herausgabe")> _
    sparurkundenherausgabe

    <System.Xml.Serialization.XmlEnumAttribute("versicherungspolice.herausgabe")> _
    versicherungspoliceherausgabe

    <System.Xml.Serialization.XmlEnumAttribute("wertpapier.herausgabe")> _
    wertpapierherausgabe

    <System.Xml.Serialization.XmlEnumAttribute("zugang.schliessfach")> _
    zugangschliessfach
End Enum

<System.SerializableAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=False)> _
Public Enum ItemChoiceType9
    ''' <summary>
    ''' Both members map to names under entnahme that differ only after the dot.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("entnahme.arbeitseinkommen")> _
    entnahmearbeitseinkommen

    <System.Xml.Serialization.XmlEnumAttribute("entnahme.geldleistung")> _
    entnahmegeldleistung
End Enum
