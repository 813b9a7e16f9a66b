Imports System.Xml.Serialization

''' <summary>
''' The KBA user registration (registrierung.xml) that clsRegistrierenKBA writes, in the form of
''' Workshop.GVDaten's clsXJustizZVG.KBARegistrierungXMLErzeugen: Nachricht_Kopfstelle_BenutzerRegistrieren in
''' http://it.nrw.de/fremdauskunft with Nachricht_ID and Benutzer.
''' </summary>
<XmlRoot("Nachricht_Kopfstelle_BenutzerRegistrieren", [Namespace]:="http://it.nrw.de/fremdauskunft"),
 XmlType([Namespace]:="http://it.nrw.de/fremdauskunft")>
Public Class NachrichtKopfstelleBenutzerRegistrieren

    <XmlElement("Nachricht_ID")>
    Public Property NachrichtID As String

    Public Property Benutzer As Benutzer

End Class

<XmlType([Namespace]:="http://it.nrw.de/fremdauskunft")>
Public Class Benutzer

    Public Property Auskunftsstelle As String

    Public Property Kundennummer As String

    Public Property Benutzerkennung As String

    Public Property Kennwort As String

End Class
