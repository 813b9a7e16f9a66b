' Plain data holders without behaviour: clsDataMassnahmen groups general settings as public
' fields, typed through the Massnahmentyp and eDauer enums, while clsDataSerienZU carries a
' VonDRNr to BisDRNr number range for one Jahr plus two flags.
Imports Workshop.GVDaten.Enums

Public Enum Massnahmentyp
    EZU = 1
    Versand = 2
    GeOe = 3
End Enum
Public Class clsDataMassnahmen
    Enum eDauer
        Schnell = 0
        Laenger = 1
    End Enum

    'generelle Angaben
    Public Register As eSperren
    Public Jahr, Monat As Integer
    Public MarkierteSparten As String
    Public MarkierteJahre As String
    Public Bezeichnung As String
    Public IstEZU As Boolean
    Public Massnahmentyp As Massnahmentyp
    Public hat4e As Boolean
    Public Versandart As Integer
    Public Farbe As Integer
    Public Dauer As eDauer

End Class
Public Class clsDataSerienZU
    Public Property Postvermerk() As Boolean
    Public Property Aufforderung() As Boolean

    Public Property BisDRNr() As Integer
    Public Property VonDRNr() As Integer
    Public Property Jahr() As Integer

End Class
