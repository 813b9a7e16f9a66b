''' <summary>
''' Name parts of a natural person (vollerName of TypeGDSNatuerlichePerson). Its members follow
''' TypeGDS.Voller_Name of the XJustiz 2.4 set; a member left Nothing is not written.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.NameNatuerlichePerson", [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeGDSNameNatuerlichePerson
    Public Property vorname As String
    Public Property rufname As String
    Public Property titel As String
    Public Property namensvorsatz As String
    Public Property nachname As String
    Public Property geburtsname As String
    <XmlElement("nachname.alt")> Public Property nachnamealt As String()
    Public Property namenszusatz As String
End Class

''' <summary>
''' Birth data of a natural person, in the shape of TypeGDSTod: date as text (it may be partly
''' known) and the place as an address (ort, staat).
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Geburt", [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeGDSGeburt
    Public Property geburtsdatum As String
    Public Property geburtsort As TypeGDSAnschrift
End Class
