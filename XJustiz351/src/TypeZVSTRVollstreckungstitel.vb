''' <summary>
''' An enforcement title of the ZVSTR messages (2600001-2600003). titelnummer is the number that
''' TypeZVSTRRefTitelnummer (ref.titelnummer) points at; the other members follow TypeGVZSchuldtitel.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.ZVSTR.Vollstreckungstitel", [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeZVSTRVollstreckungstitel
    Public Property titelnummer As String
    Public Property titelbezeichnung As String
    Public Property auswahl_ausstellendeBehoerde As TypeZVSTRVollstreckungstitelAuswahl_ausstellendeBehoerde
    <XmlElement(DataType:="date")> Public Property titeldatum As Date
    Public Property aktenzeichen As String

    ''' <summary>A title date that was never set (Date's default) is not written.</summary>
    Public Overridable Function ShouldSerializetiteldatum() As Boolean
        Return titeldatum <> Nothing
    End Function
End Class
