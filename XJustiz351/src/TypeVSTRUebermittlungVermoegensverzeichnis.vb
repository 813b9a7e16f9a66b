''' <summary>
''' The asset list handed on in message 0900007 (uebermittlung.vermoegensverzeichnis): the kind of
''' list, from the code list Code.VSTR.Vermoegensverzeichnis.Art.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.VSTR.Uebermittlung.Vermoegensverzeichnis", [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeVSTRUebermittlungVermoegensverzeichnis
    Public Property art As CodeVSTRVermoegensverzeichnisArt
End Class
