' Extends XParameter with a DRAkte, an Adresse and person details held as plain values, plus a
' phonetic flag.
Imports Workshop.WSRtmNet

Public Class XMeldParameter
    Inherits XParameter

    Public Property Akte As DRAkte

    Public Property Adresse As Adresse

    Public Property OrdensName As String

    Public Property GemeindeSchluessel As String

    ''' <summary>
    ''' Kept as a String, so this class checks no date format.
    ''' </summary>
    Public Property GeburtsDatum As String

    Public Property GeburtsOrt As String

    ''' <summary>
    ''' Geschlecht für Person
    ''' - 1: Männlich
    ''' - 2: Weiblich
    ''' - 3: Divers
    ''' </summary>
    ''' <remarks></remarks>
    Public Property GeschlechtID As Integer

    Public Property Phonetisch As Boolean

    ''' <summary>
    ''' The values start at 1, so a zero Integer cast to this enum matches no named member.
    ''' </summary>
    Enum eKBAAnfrageTyp
        atPhonetisch = 1
        atNormal = 2
        atExakt = 3
    End Enum

End Class
