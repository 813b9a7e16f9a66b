Imports System.Xml.Serialization

Namespace XJustiz
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Enum TypeGVZForderungVerrechnungsart

    <System.Xml.Serialization.XmlEnumAttribute("§ 367 ZPO")>  _
    Item367ZPO

    <System.Xml.Serialization.XmlEnumAttribute("§ 497 ZPO")>  _
    Item497ZPO
End Enum

<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=false)>  _
Public Enum ItemChoiceType

    jahr

    keinZeitraum

    stichtag

    zeitraum
End Enum

<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=false)>  _
Public Enum ItemsChoiceType

    <System.Xml.Serialization.XmlEnumAttribute("organisation.namenszusatz")>  _
    organisationnamenszusatz

    <System.Xml.Serialization.XmlEnumAttribute("person.handelndUnter")>  _
    personhandelndUnter
End Enum

<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", IncludeInSchema:=false)>  _
Public Enum ItemChoiceType1

    <System.Xml.Serialization.XmlEnumAttribute("p.755.ZPO")>  _
    p755ZPO

    <System.Xml.Serialization.XmlEnumAttribute("p.802l.ZPO")>  _
    p802lZPO
End Enum
End Namespace
