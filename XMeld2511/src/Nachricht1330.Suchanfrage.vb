Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' XMeld 25.11a message 1330, Datenabruf Personensuche (Suchanfrage): the query of a population
''' register. The XÖV attributes go on the root; Namespaces gives the xmeld prefix.
''' </summary>
<XmlRoot("datenabruf.personensuche.suchanfrage.1330", Namespace:=XMelD_NS)>
Public Class DatenabrufPersonsucheSuchanfrage1330
    <XmlAttribute("version")>
    Public Property Version As String
    <XmlAttribute("produkt")>
    Public Property Produkt As String
    <XmlAttribute("produkthersteller")>
    Public Property Produkthersteller As String
    <XmlAttribute("produktversion")>
    Public Property Produktversion As String
    <XmlAttribute("standard")>
    Public Property Standard As String
    <XmlAttribute("schemaLocation", Namespace:="http://www.w3.org/2001/XMLSchema-instance")>
    Public Property SchemaLocation As String
    <XmlNamespaceDeclarations>
    Public Property Namespaces As New XmlSerializerNamespaces({New XmlQualifiedName("xmeld", XMelD_NS), New XmlQualifiedName("xsi", "http://www.w3.org/2001/XMLSchema-instance")})

    <XmlElement("nachrichtenkopf.g2g", Namespace:=XMelD_NS)>
    Public Property NachrichtenkopfG2g As NachrichtenkopfG2g
    <XmlElement("anschriftAutor", Namespace:=XMelD_NS)>
    Public Property AnschriftAutor As Anschrift
    <XmlElement("datenAbrufendeStelle", Namespace:=XMelD_NS)>
    Public Property DatenAbrufendeStelle As DatenAbrufendeStelle
    <XmlElement("suchprofil", Namespace:=XMelD_NS)>
    Public Property Suchprofil As Suchprofil
    <XmlElement("steuerungsinformationen", Namespace:=XMelD_NS)>
    Public Property Steuerungsinformationen As Steuerungsinformationen
End Class

''' <summary>
''' The G2G message header (XInneres): which message, who reads it, who wrote it. Its children are
''' written unqualified.
''' </summary>
Public Class NachrichtenkopfG2g
    <XmlElement("identifikation.nachricht", Namespace:="")>
    Public Property IdentifikationNachricht As IdentifikationNachricht
    <XmlElement("leser", Namespace:="")>
    Public Property Leser As Partner
    <XmlElement("autor", Namespace:="")>
    Public Property Autor As Partner
End Class

Public Class IdentifikationNachricht
    <XmlElement("nachrichtenUUID", Namespace:="")>
    Public Property NachrichtenUUID As String
    <XmlElement("nachrichtentyp", Namespace:="")>
    Public Property Nachrichtentyp As CodeElement
    ''' <summary>The time as ISO 8601 text, as the caller makes it.</summary>
    <XmlElement("erstellungszeitpunkt", Namespace:="")>
    Public Property Erstellungszeitpunkt As String
End Class

''' <summary>
''' Reader or author of the message: the directory service it is listed in, its identifier there,
''' its name and how it is reached.
''' </summary>
Public Class Partner
    <XmlElement("verzeichnisdienst", Namespace:="")>
    Public Property Verzeichnisdienst As CodeElementMitVersion
    <XmlElement("kennung", Namespace:="")>
    Public Property Kennung As String
    <XmlElement("name", Namespace:="")>
    Public Property Name As String
    <XmlElement("erreichbarkeit", Namespace:="")>
    Public Property Erreichbarkeit As List(Of Erreichbarkeit)
End Class

''' <summary>One way to reach a party: the channel code (01 email, 02 phone, 03 mobile) and the address on it.</summary>
Public Class Erreichbarkeit
    <XmlElement("kanal", Namespace:="")>
    Public Property Kanal As CodeElementMitVersion
    <XmlElement("kennung", Namespace:="")>
    Public Property Kennung As String
End Class

''' <summary>A code value of a code list.</summary>
Public Class CodeElement
    <XmlElement("code", Namespace:="")>
    Public Property Code As String
End Class

''' <summary>A code value with the version of its code list as attribute listVersionID.</summary>
Public Class CodeElementMitVersion
    <XmlAttribute("listVersionID")>
    Public Property ListVersionID As String
    <XmlElement("code", Namespace:="")>
    Public Property Code As String
End Class

''' <summary>The authority that queries: whether it is a security authority, who it is, file number and reason.</summary>
Public Class DatenAbrufendeStelle
    <XmlElement("sicherheitsbehoerde", Namespace:=XMelD_NS)>
    Public Property Sicherheitsbehoerde As Boolean
    <XmlElement("abrufberechtigteStelle", Namespace:=XMelD_NS)>
    Public Property AbrufberechtigteStelle As AbrufberechtigteStelle
    <XmlElement("aktenzeichen", Namespace:=XMelD_NS)>
    Public Property Aktenzeichen As String
    <XmlElement("anlassDesAbrufs", Namespace:=XMelD_NS)>
    Public Property AnlassDesAbrufs As String
    <XmlElement("kennung", Namespace:=XMelD_NS)>
    Public Property Kennung As String
End Class

Public Class AbrufberechtigteStelle
    <XmlElement("behoerdenname", Namespace:=XMelD_NS)>
    Public Property Behoerdenname As String
    <XmlElement("anschrift", Namespace:=XMelD_NS)>
    Public Property Anschrift As Anschrift
    <XmlElement("erreichbarkeit", Namespace:=XMelD_NS)>
    Public Property Erreichbarkeit As List(Of Erreichbarkeit)
End Class

''' <summary>Whom the register is to search for.</summary>
Public Class Suchprofil
    <XmlElement("auswahldaten", Namespace:=XMelD_NS)>
    Public Property Auswahldaten As Auswahldaten
End Class

''' <summary>The search data: name, address, date of birth and sex; an unset part is left out.</summary>
Public Class Auswahldaten
    <XmlElement("name", Namespace:=XMelD_NS)>
    Public Property Name As SuchProfilName
    <XmlElement("anschrift", Namespace:=XMelD_NS)>
    Public Property Anschrift As SuchProfilAnschrift
    <XmlElement("geburtsdatum", Namespace:=XMelD_NS)>
    Public Property Geburtsdatum As SuchGeburtsdatum
    <XmlElement("geschlecht", Namespace:=XMelD_NS)>
    Public Property Geschlecht As CodeElementMitVersion
End Class

''' <summary>A postal address in Germany, as building address.</summary>
Public Class Anschrift
    <XmlElement("gebaeude", Namespace:="")>
    Public Property Gebaeude As Gebaeude
End Class

Public Class Gebaeude
    <XmlElement("hausnummer", Namespace:="")>
    Public Property Hausnummer As String
    <XmlElement("postleitzahl", Namespace:="")>
    Public Property Postleitzahl As String
    <XmlElement("strasse", Namespace:="")>
    Public Property Strasse As String
    <XmlElement("wohnort", Namespace:="")>
    Public Property Wohnort As String
End Class
