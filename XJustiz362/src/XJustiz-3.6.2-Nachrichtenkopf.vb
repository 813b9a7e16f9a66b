''' <summary>
''' Code list value for a tax authority (finanzbehoerde of Auswahl_kommunikationspartner). All data
''' comes from Code; only the XML type name is its own.
''' </summary>
<Serializable(), System.ComponentModel.DesignerCategory("code"), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), System.Xml.Serialization.XmlTypeAttribute("Code.GDS.Finanzbehoerden.Typ3", [Namespace]:="http://www.xjustiz.de")>
Public Class CodeGDSFinanzbehoerdenTyp3
    Inherits Code
End Class

''' <summary>
''' Sender of the 3.6.2 message header: who sends, his file number and the message's own ID.
''' </summary>
<Serializable(), System.ComponentModel.DesignerCategory("code"), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
Public Class TypeGDSNachrichtenkopfAbsender
    Public Property informationen As TypeGDSKommunikationspartner
    Public Property aktenzeichen As String
    Public Property eigeneNachrichtenID As String
End Class

''' <summary>
''' Recipient of the 3.6.2 message header. auswahl_aktenzeichen is there from the start, so its
''' Item can be set at once.
''' </summary>
<Serializable(), System.ComponentModel.DesignerCategory("code"), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
Public Class TypeGDSNachrichtenkopfEmpfaenger
    Public Property informationen As TypeGDSKommunikationspartner
    Public Property auswahl_aktenzeichen As New TypeGDSNachrichtenkopfEmpfaengerAuswahl_aktenzeichen
End Class

<Serializable(), System.ComponentModel.DesignerCategory("code"), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
Public Class TypeGDSNachrichtenkopfEmpfaengerAuswahl_aktenzeichen
    ''' <summary>The recipient's file number, written as aktenzeichen; Nothing writes no element.</summary>
    <XmlElement("aktenzeichen", GetType(String))>
    Public Property Item As Object
End Class
