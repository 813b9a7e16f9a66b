' Extends Adresse with lazy access to the address's database record and reads bank and geo data
' from it. AdressSatz caches the record returned by Allgemein.FindAdrRecord and discards it once
' the record's Control is Nothing, so the next read looks it up again. LaengenGrad, BreitenGrad
' and KetteRecord read through AdressSatz. Each needs a positive field number and a found record,
' and returns 0 or Nothing otherwise.
Option Strict Off
Option Explicit On

Imports Workshop.WSRtmNet

Public Class AdresseMitDB
    Inherits Adresse

    'Die Adresse kann eine Partei oder eine Rubrumsadresse repräsentieren
    'Wichtig: Die Rubrumsadresse hat immer den Satz 0
    Public Typ As Enums.eAdresse
    Private mAdressSatz As clsWSRecord
    Public ReadOnly Property AdressSatz() As clsWSRecord
        Get
            ' A cached record whose Control is Nothing is treated as stale and dropped, which
            ' forces the lookup below to run again.
            If Not mAdressSatz Is Nothing Then
                If mAdressSatz.Control Is Nothing Then
                    mAdressSatz = Nothing
                End If
            End If
            If mAdressSatz Is Nothing Then
                mAdressSatz = Allgemein.FindAdrRecord(Me)
            End If
            AdressSatz = mAdressSatz
        End Get
    End Property
    Public ReadOnly Property HatBankverbindung() As Boolean
        Get
            ' Both tests must pass: a BIC of only 7 characters gives False even when an IBAN is
            ' present, and so does an empty IBAN.
            HatBankverbindung = (Len(BIC) >= 8) AndAlso (Len(IBAN) > 0)
        End Get
    End Property
    ''' <summary>
    ''' Ermittelt den Längengrad des Adressaten
    ''' </summary>
    ''' <remarks>Muss durch Anpassung der DB 5.4 in DRDaten.DBs.fAdrLaengengrad übergeben werden</remarks>
    Public ReadOnly Property LaengenGrad As Double
        Get
            ' A field number of 0 or less is treated as no such field, so 0 is returned without
            ' any record lookup.
            If DBs.fAdrLaengengrad > 0 Then
                If Not AdressSatz Is Nothing Then
                    Return clsRtm.WSVal(AdressSatz.Fields(DBs.fAdrLaengengrad))
                End If
            End If
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Ermittelt den Breitengrad des Adressaten
    ''' </summary>
    Public ReadOnly Property BreitenGrad As Double
        Get
            If DBs.fAdrBreitengrad > 0 Then
                If AdressSatz IsNot Nothing Then
                    Return clsRtm.WSVal(AdressSatz.Fields(DBs.fAdrBreitengrad))
                End If
            End If
            Return 0
        End Get
    End Property
    Protected Function KetteRecord(Kettenfeld As Integer, Index As Integer) As clsWSRecord
        Dim Record As clsWSRecord = Nothing

        If Kettenfeld > 0 Then
            If Not AdressSatz Is Nothing Then
                ' Index is 1-based. An Index of 0 or less, or one above Kette.Count, leaves Record
                ' as Nothing.
                If Index > 0 Then
                    Dim Kette As clsWSRecordSet = AdressSatz.Kette(Kettenfeld)

                    If Index <= Kette.Count Then
                        Record = Kette.Record(Index)
                    End If
                    Kette = Nothing
                End If
            End If
        End If
        Return Record
    End Function
End Class
