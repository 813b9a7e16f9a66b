' Declares a memberless class and, in the XJustiz namespace, enumerations that XmlSerializer turns
' into text and back for the namespace given in each XmlType attribute.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports Workshop.WSRtmNet, System.Text
Imports Workshop.GVDaten.XJustiz

Public Class clsGV6XJustiz

End Class

Namespace XJustiz
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
Public Enum TypeGVZForderungVerrechnungsart
    ''' <summary>
    ''' XmlEnum makes the serializer read and write this member as exactly this text, spaces and
    ''' section sign included; text that matches no member fails to deserialize.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("§ 367 ZPO")>
    Item367ZPO

    <System.Xml.Serialization.XmlEnumAttribute("§ 497 ZPO")>
    Item497ZPO
End Enum

''' <summary>
''' IncludeInSchema False keeps this enum out of generated schemas, and its member names are used
''' unchanged as their XML text.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute(IncludeInSchema:=False, [Namespace]:="http://www.xjustiz.de")>
Public Enum ItemChoiceType
    jahr

    keinZeitraum

    stichtag

    zeitraum
End Enum


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute(IncludeInSchema:=False, [Namespace]:="http://www.xjustiz.de")>
Public Enum ItemChoiceType1
    ''' <summary>
    ''' Dots cannot appear in VB identifiers, so XmlEnum maps each dotted name to a dot-free member.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("p.755.ZPO")>
    p755ZPO

    <System.Xml.Serialization.XmlEnumAttribute("p.802l.ZPO")>
    p802lZPO
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute(IncludeInSchema:=False, [Namespace]:="http://www.xjustiz.de")>
Public Enum ItemsChoiceType
    ''' <summary>
    ''' Here too, the XmlEnum text keeps the dot that the member name drops.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("organisation.namenszusatz")>
    organisationnamenszusatz

    <System.Xml.Serialization.XmlEnumAttribute("person.handelndUnter")>
    personhandelndUnter
End Enum
End Namespace
