' Loads the closing figures for the current month from the newest record of the "Abschluesse" data
' store and exposes them as read-only amounts. All the work happens in the constructor. Only in
' the Hessen case does it open the store, take the last record and check that its year-month
' matches the current GV date. It then copies fields 3 to 23 into private fields, fills in missing
' 10B values from the KB2 yearly values and writes them back. The properties return the stored
' values, except PKHAuslagen and PKHWegegeld, which are gated by AusreichendeDeckung.
Imports Workshop.GVDaten
Imports Workshop.WSRtmNet

''' <summary>
''' Every field is ReadOnly and set only in the constructor, so an instance is a snapshot; a new
''' instance is needed to see records added later.
''' </summary>
Public Class AbrechnungsMonat
    Private ReadOnly mJahrMonat As String
    Private ReadOnly mLfdNr As Integer
    Private ReadOnly mEingezahlt As Double
    Private ReadOnly mGebuehren As Double
    Private ReadOnly mDokuPauschale As Double
    Private ReadOnly mWegegeld As Double
    Private ReadOnly mReiseKosten As Double
    Private ReadOnly mAuslagenPauschale As Double
    Private ReadOnly mKleinBetraege As Double
    Private ReadOnly mAuslagen10A As Double
    Private ReadOnly mAuslagen10B As Double
    Private ReadOnly mAusgezahlt As Double
    Private ReadOnly mPKHWegegeld As Double
    Private ReadOnly mPKHAuslagen As Double
    Private ReadOnly mVerguetung As Double
    Private ReadOnly mAbgeliefert As Double
    Private ReadOnly mSummeGeb_Dok As Double
    Private ReadOnly mSummeVorablieferungen As Double
    Private ReadOnly mJahressummeGeb_Dok As Double
    Private ReadOnly mKontoFuehrungsgebuehr As Double
    Private ReadOnly mAbzuliefernderRestbetrag As Double
    Private ReadOnly mZusaetzlicheVerguetung As Double
    ''' <summary>
    ''' Only assigned in the constructor, so it is always 0 when the record-count check runs.
    ''' </summary>
    Private ReadOnly mLastRec As Integer
    Private ReadOnly mEntnahmen10B As Double
    Private ReadOnly mIstHessen As Boolean
    ''' <summary>
    ''' True only when the newest record belongs to the current month; False when not Hessen, when
    ''' the store cannot be opened or is empty, or when the month differs.
    ''' </summary>
    Private ReadOnly mAbschlussVorhanden As Boolean

    ''' <summary>
    ''' Without Hessen no store is opened, so every amount stays 0, LfdNr stays 0 and JahrMonat
    ''' stays Nothing.
    ''' </summary>
    Public Sub New(ByVal IstHessen As Boolean)
        Dim Record As clsWSRecord = Nothing
        Dim DB As clsWSDB = Nothing

        mIstHessen = IstHessen
        If mIstHessen Then
            DB = clsRtm.OpenWSDB(clsRtm.MakePath(WSStart.App_DataDir, "Abschluesse"), False, False)
            If DB IsNot Nothing Then

                'neue Datensaetze seit der letzten Abfrage?
                If mLastRec <> DB.Records.Count Then
                    ' Because mLastRec is still 0 here, this branch runs whenever the store holds
                    ' at least one record; an empty store leaves everything at its defaults.
                    mLastRec = DB.Records.Count
                    ' The record count itself is used as the index, so the newest record is read.
                    Record = DB.Records.Record(mLastRec, False, False)
                    If Record IsNot Nothing Then

                        With Record
                            'Im aktuellen Monat ?
                            mJahrMonat = .Fields(1)
                            ' For a GV date string such as 15.03.2024, Right gives 2024 and Mid
                            ' from position 4 gives 03, so the record must hold 202403 to count as
                            ' the current month.
                            If mJahrMonat = Right(Allgemein.GVDatum, 4) & Mid(Allgemein.GVDatum, 4, 2) Then

                                mLfdNr = clsRtm.IntVal(.Fields(2))

                                ' The last two characters pick the month, e.g. 202403 gives "03",
                                ' which converts to enum value 3; it is only used for the
                                ' Jahreswert lookups below.
                                Dim mMonat = CType(Right(mJahrMonat, 2), Enums.eMonat)
                                ' Field numbers follow the record layout, not the field
                                ' declaration order: field 5 holds the Kleinbetraege and field 6
                                ' the DokuPauschale.
                                mEingezahlt = clsRtm.WSVal(.Fields(3))
                                mGebuehren = clsRtm.WSVal(.Fields(4))
                                mKleinBetraege = clsRtm.WSVal(.Fields(5))
                                mDokuPauschale = clsRtm.WSVal(.Fields(6))
                                mWegegeld = clsRtm.WSVal(.Fields(7))
                                mReiseKosten = clsRtm.WSVal(.Fields(8))
                                mAuslagenPauschale = clsRtm.WSVal(.Fields(9))
                                mAuslagen10A = clsRtm.WSVal(.Fields(10))
                                mAusgezahlt = clsRtm.WSVal(.Fields(11))
                                mPKHWegegeld = clsRtm.WSVal(.Fields(12))
                                mPKHAuslagen = clsRtm.WSVal(.Fields(13))
                                mVerguetung = clsRtm.WSVal(.Fields(14))
                                mAbgeliefert = clsRtm.WSVal(.Fields(15))
                                mSummeGeb_Dok = clsRtm.WSVal(.Fields(16))
                                mSummeVorablieferungen = clsRtm.WSVal(.Fields(17))
                                mJahressummeGeb_Dok = clsRtm.WSVal(.Fields(18))
                                mAbzuliefernderRestbetrag = clsRtm.WSVal(.Fields(19))
                                mZusaetzlicheVerguetung = clsRtm.WSVal(.Fields(20))
                                mAuslagen10B = clsRtm.WSVal(.Fields(21))
                                mEntnahmen10B = clsRtm.WSVal(.Fields(22))

                                Dim SpeichernNoetig As Boolean

                                ' mIstHessen is always True at this point, so both backfills are
                                ' checked for every current-month record.
                                If mIstHessen Then
                                    ' A stored 0 counts as not yet filled. The yearly value for
                                    ' the month is fetched from KB2, formatted with 2 decimals and
                                    ' written to field 21. A real zero is therefore fetched again
                                    ' on every construction.
                                    If mAuslagen10B = 0.0R Then
                                        mAuslagen10B = Allgemein.KB2.Jahreswert(mMonat, Enums.eJahreswert.Auslagen10B)
                                        .Fields(21) = clsRtm.WSStr(mAuslagen10B, 2, False, False)
                                        SpeichernNoetig = True
                                    End If
                                    ' Same backfill as above for the 10B withdrawals, stored in
                                    ' field 22.
                                    If mEntnahmen10B = 0.0R Then
                                        mEntnahmen10B = Allgemein.KB2.Jahreswert(mMonat, Enums.eJahreswert.Auszahlen10B)
                                        .Fields(22) = clsRtm.WSStr(mEntnahmen10B, 2, False, False)
                                        SpeichernNoetig = True
                                    End If
                                    ' Field 23 is only read in this branch, so the account fee is
                                    ' the last value taken from the record.
                                    mKontoFuehrungsgebuehr = clsRtm.WSVal(.Fields(23))
                                End If

                                ' The record is only written back when a backfill changed field 21
                                ' or 22.
                                If SpeichernNoetig Then
                                    .Update()
                                    SpeichernNoetig = False
                                End If
                                mAbschlussVorhanden = True
                            Else
                                ' In a different month the amount fields are never assigned and so
                                ' read 0, and JahrMonat becomes Nothing.
                                mJahrMonat = Nothing
                                mAbschlussVorhanden = False
                            End If
                        End With

                    End If
                End If
            End If

            ' Record and DB are released through the WSDispose cast on every path where the store
            ' was opened, including when the month did not match.
            If Record IsNot Nothing Then CType(Record, WSDispose).Dispose()
            Record = Nothing
            If DB IsNot Nothing Then CType(DB, WSDispose).Dispose()
            DB = Nothing
        End If

    End Sub
    ''' <summary>
    ''' When False, every amount property returns 0.
    ''' </summary>
    Public ReadOnly Property AbschlussVorhanden() As Boolean
        Get
            Return mAbschlussVorhanden

        End Get
    End Property
    Public ReadOnly Property Entnahmen10B() As Double
        Get
            Return mEntnahmen10B
        End Get
    End Property
    Public ReadOnly Property ZusaetzlicheVerguetung() As Double
        Get
            Return mZusaetzlicheVerguetung
        End Get
    End Property

    Public ReadOnly Property AbzuliefernderRestbetrag() As Double
        Get
            Return mAbzuliefernderRestbetrag
        End Get
    End Property

    Public ReadOnly Property JahresSummeGeb_Dok() As Double
        Get
            Return mJahressummeGeb_Dok
        End Get
    End Property

    Public ReadOnly Property SummeVorablieferungen() As Double
        Get
            Return mSummeVorablieferungen
        End Get
    End Property

    Public ReadOnly Property SummeGeb_Doku() As Double
        Get
            Return mSummeGeb_Dok
        End Get
    End Property

    Public ReadOnly Property Abgeliefert() As Double
        Get
            Return mAbgeliefert
        End Get
    End Property

    Public ReadOnly Property Verguetung() As Double
        Get
            Return mVerguetung
        End Get
    End Property

    Public ReadOnly Property PKHAuslagen() As Double
        Get
            ' Reported only when the remuneration more than covers both PKH items; otherwise 0 is
            ' returned while the stored value is kept.
            If AusreichendeDeckung() Then Return mPKHAuslagen
            Return 0.0R
        End Get
    End Property
    Public ReadOnly Property KontoFuehrungsgebuehr() As Double
        Get
            Return mKontoFuehrungsgebuehr

        End Get
    End Property
    ''' <summary>
    ''' The difference Verguetung minus PKHAuslagen minus PKHWegegeld is passed to clsRtm.Runden
    ''' with the currency digit count before the sign test. Example: 100 minus 60 minus 40 is 0,
    ''' which is not above 0, so both PKH properties report 0. 100 minus 60 minus 30 is 10, which
    ''' passes.
    ''' </summary>
    Private Function AusreichendeDeckung() As Boolean
        Dim Wert As Double = Me.mVerguetung - Me.mPKHAuslagen - Me.mPKHWegegeld
        clsRtm.Runden(clsCommon.Curr_Digits, Wert, Nothing)
        If Wert > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    Public ReadOnly Property PKHWegegeld() As Double
        Get
            ' Uses the same gate as PKHAuslagen, so the two PKH amounts are always both reported
            ' or both 0.
            If AusreichendeDeckung() Then Return mPKHWegegeld

            Return 0.0R
        End Get
    End Property

    Public ReadOnly Property Ausgezahlt() As Double
        Get
            Return mAusgezahlt
        End Get
    End Property

    Public ReadOnly Property Auslagen10B() As Double
        Get
            Return mAuslagen10B
        End Get
    End Property

    Public ReadOnly Property Auslagen10A() As Double
        Get
            Return mAuslagen10A
        End Get
    End Property

    Public ReadOnly Property AuslagenPauschale() As Double
        Get
            Return mAuslagenPauschale
        End Get
    End Property

    Public ReadOnly Property ReiseKosten() As Double
        Get
            Return mReiseKosten
        End Get
    End Property

    Public ReadOnly Property Wegegeld() As Double
        Get
            Return mWegegeld
        End Get
    End Property

    Public ReadOnly Property DokuPauschale() As Double
        Get
            Return mDokuPauschale
        End Get
    End Property

    Public ReadOnly Property Kleinbetrage() As Double
        Get
            Return mKleinBetraege
        End Get
    End Property

    Public ReadOnly Property Gebuehren() As Double
        Get
            Return mGebuehren
        End Get
    End Property

    Public ReadOnly Property Eingezahlt() As Double
        Get
            Return mEingezahlt
        End Get
    End Property

    Public ReadOnly Property LfdNr() As Integer
        Get
            Return mLfdNr
        End Get
    End Property

    ''' <summary>
    ''' Year and month as the record stores them, e.g. 202403; Nothing when no current-month closing
    ''' was found or the Hessen case does not apply.
    ''' </summary>
    Public ReadOnly Property JahrMonat() As String
        Get
            Return mJahrMonat
        End Get
    End Property

End Class
