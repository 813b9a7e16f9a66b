''' <summary>
''' Enumerations that XmlSerializer uses with the xjustiz.de types. Most are marked IncludeInSchema
''' false, the form XmlSerializer uses for choice identifiers, where an enum value names the XML
''' element chosen for a polymorphic Item member. Members without XmlEnumAttribute map to elements
''' of the same name. Members with it map to names that contain dots or other characters a VB
''' identifier cannot hold. TypeGVZForderungVerrechnungsart is instead an ordinary value enum
''' written as text.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=false)>
Public Enum ItemChoiceType

    ''' <summary>
    ''' Read and written as "aktenzeichen.freitext"; the dot-free member name exists only on the VB
    ''' side.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("aktenzeichen.freitext")>
    aktenzeichenfreitext

    <System.Xml.Serialization.XmlEnumAttribute("aktenzeichen.neu")>
    aktenzeichenneu

    <System.Xml.Serialization.XmlEnumAttribute("aktenzeichen.unbekannt")>
    aktenzeichenunbekannt
End Enum
''' <summary>
''' No member has XmlEnumAttribute, so each one matches by its own name; for example, waehrung
''' matches an element named waehrung.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=false)>
Public Enum ItemChoiceType1

    elektronischeWaehrung

    historischeWaehrung

    waehrung
End Enum
''' <summary>
''' Same members and XML names as ItemChoiceType5, but a separate type, so a value of one is not a
''' value of the other.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=false)>
Public Enum ItemChoiceType15

    festgesetzteKosten

    <System.Xml.Serialization.XmlEnumAttribute("kostenDesMahnverfahrens.vollstreckungsbescheid")>
    kostenDesMahnverfahrensvollstreckungsbescheid

    titulierteVorgerichtlicheKosten
End Enum
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=false)>
Public Enum ItemChoiceType16

    abnahmeVermoegensauskunft

    ruecksendungVollstreckungsunterlagen
End Enum
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=false)>
Public Enum ItemChoiceType17

    weiterleitungAnBevollmaechtigten

    weiterleitungAnGlauebiger

    weiterleitungAnZustaendigenGV
End Enum
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=false)>
Public Enum ItemChoiceType18

    beschraenktAuf

    einschliesslich
End Enum
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=false)>
Public Enum ItemChoiceType19

    gesamtprotokoll

    protokoll
End Enum
''' <summary>
''' No values are given, so members are numbered from 0 in declaration order, from jahr = 0 to
''' zeitraum = 3.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=false)>
Public Enum ItemChoiceType2

    jahr

    keinZeitraum

    stichtag

    zeitraum
End Enum
''' <summary>
''' Members carry explicit values, and the XML names of the ZPO members come from XmlEnumAttribute;
''' for example, p755ZPO is written as "p.755.ZPO".
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=false)>
Public Enum ItemChoiceType3

    abhaengigVonFehlerbehebung = 0

    erfolgt = 1

    <System.Xml.Serialization.XmlEnumAttribute("p.755.ZPO")>
    p755ZPO = 0

    <System.Xml.Serialization.XmlEnumAttribute("p.802l.ZPO")>
    p802lZPO = 1

    <System.Xml.Serialization.XmlEnumAttribute("antragsBegruendung.758aAbs.1UndAbs.4ZPO")>
    antragsBegruendung758aAbs1UndAbs4ZPO = 0

    <System.Xml.Serialization.XmlEnumAttribute("antragsBegruendung.758aAbs.1ZPO")>
    antragsBegruendung758aAbs1ZPO = 1

    <System.Xml.Serialization.XmlEnumAttribute("antragsBegruendung.758aAbs.4ZPO")>
    antragsBegruendung758aAbs4ZPO = 2
End Enum
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=false)>
Public Enum ItemChoiceType4

    <System.Xml.Serialization.XmlEnumAttribute("beschluss.anordnungDerVollstreckungZurNachtzeitSonnUndFeiertage")>
    beschlussanordnungDerVollstreckungZurNachtzeitSonnUndFeiertage

    durchsuchungsbeschluss

    <System.Xml.Serialization.XmlEnumAttribute("durchsuchungsbeschluss.beschlussAnordnungDerVollstreckungZurNachtzeitSonnUndFeiertage")>
    durchsuchungsbeschlussbeschlussAnordnungDerVollstreckungZurNachtzeitSonnUndFeiertage
End Enum
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=false)>
Public Enum ItemChoiceType5

    festgesetzteKosten

    <System.Xml.Serialization.XmlEnumAttribute("kostenDesMahnverfahrens.vollstreckungsbescheid")>
    kostenDesMahnverfahrensvollstreckungsbescheid

    titulierteVorgerichtlicheKosten
End Enum
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=false)>
Public Enum ItemChoiceType7

    beigefuegtAbschriftVollstreckungsbescheid

    <System.Xml.Serialization.XmlEnumAttribute("uebersendungAusfertigung.gleichzeitig")>
    uebersendungAusfertigunggleichzeitig

    <System.Xml.Serialization.XmlEnumAttribute("uebersendungAusfertigung.nachMitteilungAktenzeichen")>
    uebersendungAusfertigungnachMitteilungAktenzeichen
End Enum
''' <summary>
''' Maps choices to the dotted element names, for example personhandelndUnter to
''' "person.handelndUnter".
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=false)>
Public Enum ItemsChoiceType

    <System.Xml.Serialization.XmlEnumAttribute("organisation.namenszusatz")>
    organisationnamenszusatz

    <System.Xml.Serialization.XmlEnumAttribute("person.handelndUnter")>
    personhandelndUnter
End Enum
''' <summary>
''' Unlike the choice enums above, this one belongs to the schema as an anonymous type, and its
''' values appear as XML text: Item367ZPO is written as "§ 367 ZPO".
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>
Public Enum TypeGVZForderungVerrechnungsart

    <System.Xml.Serialization.XmlEnumAttribute("§ 367 ZPO")>
    Item367ZPO

    <System.Xml.Serialization.XmlEnumAttribute("§ 497 ZPO")>
    Item497ZPO
End Enum
