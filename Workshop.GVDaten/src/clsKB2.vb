' Keeps the numbered bookings of a cash book in two stores: a print store and a spool store. It
' also keeps persisted counters and several tables of monthly and yearly values. The constructor
' checks that the booking numbers run on without gaps, first through the print store and then
' through the spool store, and corrects the stored next number to match. Add first moves any
' spooled bookings into the print store, then appends through Anhaengen. Anhaengen assigns the
' number, checks it against the last printed booking, advances Nummer and writes an info-database
' record and a file history entry. Month and year closings reset the sums and the numbering, and
' disposal closes every store this instance opened.
Option Explicit On
Option Strict On

Imports System.IO
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations

''' <summary>
''' Cleanup runs from the DisposeWS event of WSDispose, which clsKB2_DisposeWS handles, and from
''' CloseFiles.
''' </summary>
Public Class clsKB2
    Inherits WSDispose


    ''' <summary>
    ''' File names inside App_DataDir: KB2NR holds the next booking number in a one-field sequence,
    ''' and KB2JAHRESWERTE is the year table that Jahresabschluss deletes.
    ''' </summary>
    Private Const KB2NR As String = "KBIInr.KB2"
    Private Const KB2NAME As String = "KBIIDruk"
    Private Const EXTDAT As String = ".DAT"
    Private Const EXTSPOOL As String = ".SPL"
    Private Const KB2JAHRESWERTE As String = "KBIIJahr.dat"
    ''' <summary>
    ''' Slots per month in the older year-table layout, where month M, field F is slot (M-1)*16+F;
    ''' for example March, field 3 is slot 35. It is also the column count of ZwischenAbrechnungen.
    ''' </summary>
    Private Const NJAHRESWERTE As Int32 = 16

    Public Shared ReadOnly Property KB2Neu As Boolean
        Get
            ' True from the fixed booking year in the comparison onward; it selects the
            ' 22-slots-per-month layout of the year table in Jahreswert.
            Return BuchungsJahr(eSperren.KASSENBUCH2) >= 2020
        End Get
    End Property

    ''' <summary>
    ''' Raised by the Nummer setter and after the spool is flushed, and relayed from mKBNr and
    ''' mVorablieferungen by the handlers at the end of the class.
    ''' </summary>
    Public Event Change()

    ''' <summary>
    ''' WithEvents so that the Change events of these two stores can be relayed to this class's own
    ''' Change event.
    ''' </summary>
    Private WithEvents mKBNr As DatenSeq
    Private WithEvents mVorablieferungen As DatenTab
    Private mEntnahme As DatenSeq
    Private mListNrUeb As DatenSeq
    Private mListNrLast As DatenSeq

    ''' <summary>
    ''' Only mDruck, mSpool, mListNrUeb and mListNrLast are created in the constructor; every other
    ''' store is opened lazily by its property. After CloseFiles these four stay Nothing, while the
    ''' lazy ones reopen on their next access.
    ''' </summary>
    Private mSpool As clsKB2Speicher
    Private mDruck As clsKB2Speicher
    Private mJahreswerte As DatenSeq
    Private mUeberschreitungen As DatenSeq
    Private mZwischenAbrechnungen As DatenTab

    ''' <summary>
    ''' Set only in the constructor, from the consecutiveness checks on the two stores.
    ''' </summary>
    Private ReadOnly mDefekt As Boolean
    Private mSummen As KB2Summen
    Private ReadOnly mStatus As eKBStatus

    ''' <summary>
    ''' One info database per two-digit year; InfoDB fills slot Jahr Mod 100, so the array has 100
    ''' slots, indexed 0 to 99.
    ''' </summary>
    Private ReadOnly mInfoDB(99) As clsKB2InfoDB

    ''' <summary>
    ''' Runs the same cleanup as disposal, so the instance can release its files without being
    ''' disposed.
    ''' </summary>
    Public Sub CloseFiles()
        clsKB2_DisposeWS()
    End Sub

    ''' <summary>
    ''' Each store is disposed and then set to Nothing, so a second call does nothing. Info
    ''' databases are closed before they are disposed.
    ''' </summary>
    Private Sub clsKB2_DisposeWS() Handles Me.DisposeWS
        If mKBNr IsNot Nothing Then mKBNr.Dispose() : mKBNr = Nothing
        If mSummen IsNot Nothing Then mSummen.Dispose() : mSummen = Nothing
        If mEntnahme IsNot Nothing Then mEntnahme.Dispose() : mEntnahme = Nothing
        If mListNrUeb IsNot Nothing Then mListNrUeb.Dispose() : mListNrUeb = Nothing
        If mListNrLast IsNot Nothing Then mListNrLast.Dispose() : mListNrLast = Nothing
        If mSpool IsNot Nothing Then mSpool.Dispose() : mSpool = Nothing
        If mDruck IsNot Nothing Then mDruck.Dispose() : mDruck = Nothing
        If mJahreswerte IsNot Nothing Then mJahreswerte.Dispose() : mJahreswerte = Nothing
        If mUeberschreitungen IsNot Nothing Then mUeberschreitungen.Dispose() : mUeberschreitungen = Nothing
        If mZwischenAbrechnungen IsNot Nothing Then mZwischenAbrechnungen.Dispose() : mZwischenAbrechnungen = Nothing
        If mVorablieferungen IsNot Nothing Then mVorablieferungen.Dispose() : mVorablieferungen = Nothing
        For i As Int32 = 0 To 99
            If mInfoDB(i) IsNot Nothing Then
                mInfoDB(i).CloseAll()
                mInfoDB(i).Dispose()
                mInfoDB(i) = Nothing
            End If
        Next
    End Sub

#Region "Properties/Anlegen"

    Public ReadOnly Property Okay As Boolean
        Get
            Return Not mDefekt
        End Get
    End Property

    Public ReadOnly Property Status As eKBStatus
        Get
            Return mStatus
        End Get
    End Property

    '''<summary>Schreibt alle Änderungen für Jahres- und Monatswerte zurück</summary>
    Public Sub Commit()
        ' Only these three tables are committed here, and the null-conditional skips any table not
        ' yet opened. Writes to Jahreswert stay pending until this call, except the December
        ' writes that commit themselves.
        mJahreswerte?.Commit()
        mUeberschreitungen?.Commit()
        mZwischenAbrechnungen?.Commit()
    End Sub

    Public Property ListNrUeberweisungen As Int32
        Get
            ' Normalised to 1..9999: a negative stored value counts by its absolute value, while
            ' 0, unparsable text or anything above 9999 gives 1. For example, "-5" gives 5 and
            ' "10000" gives 1.
            Dim Wert As Int32 = Math.Abs(IntVal(mListNrUeb(1)))
            If Wert < 1 Then
                Wert = 1
            ElseIf Wert > 9999 Then
                Wert = 1
            End If
            Return Wert
        End Get
        Set(value As Int32)
            ' The setter stores the value unchecked; only the getter normalises it.
            mListNrUeb(1) = CStr(value)
        End Set
    End Property

    '''<summary>Liefert die Summe des fraglichen Werts in EURO für den angegebenen Monat/Jahr
    '''</summary>
    Default Public ReadOnly Property GibWert(Feld As eAbschluesse, Monat As Int32, Jahr As Int32) As Double
        Get
            ' Adds up field Feld of every Abschluesse record whose key in index Feld equals the
            ' year followed by the two-digit month, so the enum value serves as both the index
            ' number and the field number. Month 3 becomes "03" by way of Right(CStr(103), 2). The
            ' result is 0 for a year of 0 or less, a month outside 1..12, a Feld above 25 or an
            ' empty range.
            Dim i As Int32, n As Int32
            Dim key As String = String.Empty
            Dim RS As clsWSRecordSet = Nothing
            GibWert = 0#
            If Jahr > 0 Then
                If Monat >= 1 AndAlso Monat <= 12 Then
                    If Feld <= 25 Then
                        key = CStr(Jahr) & Right(CStr(100 + Monat), 2)
                        RS = DBs.DBs.Abschluesse.Records.GetRange(CInt(Feld), key, key)
                        If RS IsNot Nothing Then
                            With RS
                                n = .Count
                                For i = 1 To n
                                    GibWert += WSVal(.Record(i, False).Fields(CInt(Feld)))
                                Next
                            End With
                        End If
                    End If
                End If
            End If
        End Get
    End Property

    Public ReadOnly Property KontoFuehrungsgebuehr(Monat As Int32, Jahr As Int32) As Double
        Get
            ' Shortcut for the account-fee field through the default property GibWert.
            Return GibWert(eAbschluesse.fAbsKontoFuehrungsgebuehr, Monat, Jahr)
        End Get
    End Property

    Public Property DruckNrUeberweisungen As Int32
        Get
            ' Slot 2 of the transfer number file; unlike slot 1 it gets no normalisation.
            Return IntVal(mListNrUeb(2))
        End Get
        Set(value As Int32)
            mListNrUeb(2) = CStr(value)
        End Set
    End Property

    Public Property ListNrLastschriften As Int32
        Get
            Dim Wert As Int32 = Math.Abs(IntVal(mListNrLast(1)))
            If Wert < 1 Then
                Wert = 1
            ElseIf Wert > 9999 Then
                Wert = 1
            End If
            Return Wert
        End Get
        Set(value As Int32)
            mListNrLast(1) = CStr(value)
        End Set
    End Property

    Public Property DruckNrLastschriften As Int32
        Get
            ' Slot 2 of the direct-debit number file, read without normalisation.
            Return IntVal(mListNrLast(2))
        End Get
        Set(value As Int32)
            mListNrLast(2) = CStr(value)
        End Set
    End Property

    Public ReadOnly Property Abzuliefern As Double
        Get
            ' Registry keys are formed from PROG_ID plus a per-state suffix; Hessen and Saarland
            ' read "ProzentsatzSaar" under the base key, and states without their own case read
            ' "Prozentsatz1" under it.
            Dim KEYSH As String = PROG_ID & "\Monatsabschluss"
            Dim KEY As String = KEYSH & "SH"
            Dim KEYBR As String = KEYSH & "BR"
            Dim KEYNRW As String = KEYSH & "NRW"
            Dim KEYRHP As String = KEYSH & "RHP"
            Dim i As Int32
            Dim Prozent As Double, KEA10B As Double, DP As Double

            'KEA
            Dim KEA As Double = Summen.Gebuehren + DruckBuchungen.Summe(5) + SpoolBuchungen.Summe(5)
            'Sonstige abzuliefernde Beträge
            Dim Sonstige As Double = Summen.Kleinbetraege + DruckBuchungen.Summe(6) + SpoolBuchungen.Summe(6)
            'ABS 1
            Dim ABS1 As Double, DokuPauschale As Double
            ' In states where LandMitBKE is true, the share is a flat registry percentage and
            ' DokuPauschale stays 0.
            If LandMitBKE() Then
                Select Case Schalter.Bundesland
                    Case eBundeslaender.HESSEN, eBundeslaender.SAARLAND
                        Prozent = CDbl(RegValue(KEYSH, "ProzentsatzSaar"))
                    Case eBundeslaender.BREMEN, eBundeslaender.NIEDERSACHSEN, eBundeslaender.NRW
                        Prozent = CDbl(RegValue(KEYNRW, "Prozentsatz1"))
                    Case eBundeslaender.SCHLESWIG
                        Prozent = CDbl(RegValue(KEY, "Prozentsatz1"))
                    Case eBundeslaender.BRANDENBURG
                        Prozent = CDbl(RegValue(KEYBR, "Prozentsatz1"))
                    Case eBundeslaender.RHEINLANDPFALZ
                        Prozent = CDbl(RegValue(KEYRHP, "Prozentsatz1"))
                    Case Else
                        Prozent = CDbl(RegValue(KEYSH, "Prozentsatz1"))
                End Select
                ' The percentage becomes a fraction; for example, a registry value of 15 and a KEA
                ' of 1000 give an ABS1 of 150.
                Prozent *= 0.01
                ABS1 = KEA * Prozent
            Else
                Dim Monat As Int32
                CToD(GVDatum, , Monat)
                ' Searches from the month of GVDatum back to January for the first positive
                ' percentage in Abrechnung(1..12). Only that hit is scaled by 0.01.
                For i = Monat To 1 Step -1
                    Prozent = WSVal(Abrechnung(1 + i - 1))
                    If Prozent > 0 Then
                        Prozent *= 0.01
                        Exit For
                    End If
                Next
                ' Yearly limits in Abrechnung(13) and (18) are turned into monthly limits (divided
                ' by 12) and rounded to currency digits.
                KEA10B = WSVal(Abrechnung(13)) / 12
                Runden(Curr_Digits, KEA10B)
                DP = WSVal(Abrechnung(18)) / 12
                Runden(Curr_Digits, DP)
                ABS1 = KEA * Prozent
                If ABS1 > KEA10B Then
                    ' Above the monthly limit only the excess counts at Abrechnung(14) percent.
                    ' For example, a limit of 100, a raw ABS1 of 160 and 50 percent give 100 +
                    ' 60*0.5 = 130.
                    ABS1 = KEA10B + (ABS1 - KEA10B) * WSVal(Abrechnung(14)) * 0.01
                End If
                ' The document flat rate follows the same scheme, with its rate in Abrechnung(17),
                ' its limit from (18) and its excess rate in (19).
                DokuPauschale = KEA * WSVal(Abrechnung(17)) * 0.01
                If DokuPauschale > DP Then
                    DokuPauschale = DP + (DokuPauschale - DP) * WSVal(Abrechnung(19)) * 0.01
                End If
            End If
            'ABS 2
            Dim ABS2 As Double = KEA - ABS1 - DokuPauschale             'DokuPauschale soweit nicht abgerechnet
            Dim Pauschalen As Double = ABS2 + Sonstige
            ' Advance deliveries already made, summed from column 2 of Vorablieferungen, are
            ' subtracted from the flat amounts.
            Abzuliefern = Pauschalen - Vorablieferungen.Summe(2)
        End Get
    End Property

    Public Property Nummer As Int32
        Get
            ' Opens the one-field number file on first use. A stored value of 0, a negative value
            ' or unparsable text is replaced by 1 and committed at once.
            If mKBNr Is Nothing Then mKBNr = New DatenSeq(MakePath(App_DataDir, KB2NR), 1)
            Dim Wert As Int32 = IntVal(mKBNr(1))
            If Wert <= 0 Then
                Wert = 1
                mKBNr(1) = CStr(Wert)
                mKBNr.Commit()
            End If
            Return Wert
        End Get
        Friend Set(value As Int32)
            ' Values of 0 or below are stored as 1. Every set is committed immediately and raises
            ' Change.
            If value <= 0 Then value = 1
            If mKBNr Is Nothing Then mKBNr = New DatenSeq(MakePath(App_DataDir, KB2NR), 1)
            mKBNr(1) = CStr(value)
            mKBNr.Commit()
            RaiseEvent Change()
        End Set
    End Property

    Public Property Seite As Int32
        Get
            ' The page counter is kept in Summen; the setter commits Summen right away.
            Return Summen.Seite
        End Get
        Set(value As Int32)
            Summen.Seite = value
            mSummen.Commit()
        End Set
    End Property

    Public ReadOnly Property Seiten As Int32
        Get
            ' Always two more than the current page of Summen.
            Return Summen.Seite + 2
        End Get
    End Property

    Public Property LetzteGedruckteBuchung As Int32
        Get
            ' Anhaengen checks new print-store numbers against this value; MonatsAbschluss sets it
            ' to the current Nummer.
            Return Summen.LetzteGedruckteBuchung
        End Get
        Set(value As Int32)
            Summen.LetzteGedruckteBuchung = value
            mSummen.Commit()
        End Set
    End Property

    Public ReadOnly Property LetztesDatum As String
        Get
            ' The date comes from field 2 of the newest spooled booking, else of the newest
            ' printed booking, else of the last record in the current year's info database. With
            ' On Error Resume Next, errors are not passed to the caller.
            LetztesDatum = String.Empty
            On Error Resume Next
            If mSpool.Count > 0 Then
                LetztesDatum = mSpool.Item(mSpool.Count, 2)
            Else
                If mDruck.Count > 0 Then
                    LetztesDatum = mDruck.Item(mDruck.Count, 2)
                Else
                    If InfoDB(0) IsNot Nothing Then
                        With InfoDB(0)
                            If .AnzahlDSaetze > 0 Then
                                Dim RecInfo As clsWSRecord = .Record(.AnzahlDSaetze, False)
                                LetztesDatum = RecInfo.Fields(2)
                                RecInfo = Nothing
                            End If
                        End With
                    End If
                End If
            End If
        End Get
    End Property

    Public Property SperrMaske As String
        Get
            Dim Buffer As String = String.Empty
            ' Reads only the first line of Sperrmaske.kb2; a missing file leaves Buffer empty.
            Dim Datei As StreamReader = OpenRead(MakePath(App_DataDir, "Sperrmaske.kb2"))
            If Datei IsNot Nothing Then
                Buffer = WS_LineInput(Datei)
                WS_Close(Datei)
            End If
            ' An empty line yields 12 spaces and a longer one is cut to 12 characters; a shorter
            ' non-empty line is returned as it is.
            If Len(Buffer) = 0 Then
                Buffer = Space(12)
            ElseIf Len(Buffer) > 12 Then
                Buffer = Left(Buffer, 12)
            End If
            Return Buffer
        End Get
        Set(value As String)
            ' Writes the value unchanged, with no length adjustment; shaping happens only on read.
            Dim Datei As StreamWriter = OpenWrite(MakePath(App_DataDir, "Sperrmaske.kb2"))
            If Datei IsNot Nothing Then
                WS_Print(Datei, value)
                WS_Close(Datei)
            End If
        End Set
    End Property

    Public ReadOnly Property Summen As KB2Summen
        Get
            ' Created on first use, so the properties and closing methods that go through Summen
            ' always get an instance.
            If mSummen Is Nothing Then mSummen = New KB2Summen()
            Return mSummen
        End Get
    End Property

    Public Property Ueberschreitung(Monat As eMonat, Index As Int32, Feld As Int32) As Double
        Get
            ' Arguments outside Monat 1..12, Index 1..5 or Feld 1..4 make the getter return 0 and
            ' the setter do nothing.
            If Monat >= 1 AndAlso Monat <= 12 AndAlso Feld >= 1 AndAlso Feld <= 4 AndAlso Index >= 1 AndAlso Index <= 5 Then
                If mUeberschreitungen Is Nothing Then mUeberschreitungen = New DatenSeq(MakePath(App_DataDir, "Einzelkb.dat"), 64)
                ' Slot is ((Monat-1)*12 + (Index-1))*5 + Feld; for example, Monat 2, Index 3, Feld
                ' 4 gives (12+2)*5+4 = 74.
                Return WSVal(mUeberschreitungen(((((Monat) - 1)) * 12 + ((Index) - 1)) * 5 + (Feld)))
            End If
        End Get
        Set(value As Double)
            If Monat >= 1 AndAlso Monat <= 12 AndAlso Feld >= 1 AndAlso Feld <= 4 AndAlso Index >= 1 AndAlso Index <= 5 Then
                If mUeberschreitungen Is Nothing Then mUeberschreitungen = New DatenSeq(MakePath(App_DataDir, "Einzelkb.dat"), 64)
                ' Stored with two decimals through WSStr and committed on every write.
                mUeberschreitungen(((((Monat) - 1)) * 12 + ((Index) - 1)) * 5 + (Feld)) = WSStr(value, 2)
                mUeberschreitungen.Commit()
            End If
        End Set
    End Property

    Public ReadOnly Property ZwischenAbrechnungen As DatenTab
        Get
            ' Opened lazily with NJAHRESWERTE columns, typed by the given format string.
            If mZwischenAbrechnungen Is Nothing Then mZwischenAbrechnungen = New DatenTab(MakePath(App_DataDir, "Zwischen.kb2"), NJAHRESWERTE, "LLSDSDDSDDDDDDDD")
            Return mZwischenAbrechnungen
        End Get
    End Property

    Public Property Jahreswert(Monat As eMonat, Feld As eJahreswert) As Double
        Get
            Dim buf As String
            Dim idx As Int32
            Dim Rueckgabe As Double
            ' Arguments outside month 1..12 or field 1..22 return 0. The file is opened lazily
            ' with the slot count of the active layout.
            If Monat >= 1 AndAlso Monat <= 12 AndAlso Feld >= 1 AndAlso Feld <= 22 Then
                If mJahreswerte Is Nothing Then
                    If KB2Neu Then
                        ' New layout: 16*16+8 = 264 slots, which equals 12 months times 22 fields,
                        ' so the highest index (11*22+22 = 264) fits.
                        mJahreswerte = New DatenSeq(MakePath(App_DataDir, KB2JAHRESWERTE), 16 * 16 + 8)
                    Else
                        mJahreswerte = New DatenSeq(MakePath(App_DataDir, KB2JAHRESWERTE), NJAHRESWERTE * 12)
                    End If
                End If
                If KB2Neu Then
                    ' New layout is a flat index; for example, month 3, field 5 is slot 2*22+5 =
                    ' 49.
                    Rueckgabe = WSVal(mJahreswerte(CInt(((Monat) - 1) * 22 + (Feld))))
                Else
                    ' In the old layout several fields share one slot as pipe-separated parts:
                    ' slot 8 holds "total|flat rate", slot 3 holds "x|90-percent fees|fees
                    ' before", and slot 5 holds "value|doku before".
                    Select Case Feld
                        Case eJahreswert.AuslagenPauschale
                            buf = mJahreswerte(((Monat) - 1) * NJAHRESWERTE + 8)
                            idx = InStr(buf, "|")
                            If idx > 0 Then
                                ' The flat rate is the part after the pipe. Without a pipe the
                                ' whole slot is taken as the flat rate.
                                Rueckgabe = WSVal(Mid(buf, idx + 1))
                            Else
                                Rueckgabe = WSVal(buf)
                            End If
                        Case eJahreswert.SonstigeAuslagen
                            buf = mJahreswerte(((Monat) - 1) * NJAHRESWERTE + 8)
                            idx = InStr(buf, "|")
                            If idx > 0 Then
                                ' Other expenses are the total minus the flat rate; without a pipe
                                ' the result stays 0.
                                Rueckgabe = WSVal(Left(buf, idx - 1)) - WSVal(Mid(buf, idx + 1))
                            End If
                        Case eJahreswert.Gebuehren90Prozent
                            buf = mJahreswerte(((Monat) - 1) * NJAHRESWERTE + 3)
                            idx = InStr(buf, "|")
                            If idx > 0 Then Rueckgabe = WSVal(Mid(buf, idx + 1))

                        Case eJahreswert.GebuehrenVorBKEntschVO
                            buf = mJahreswerte(((Monat) - 1) * NJAHRESWERTE + 3)
                            idx = InStr(buf, "|")
                            If idx > 0 Then
                                ' Looks for a second pipe after the first, so only the third part
                                ' of slot 3 is read.
                                idx = InStr(idx + 1, buf, "|")
                                If idx > 0 Then Rueckgabe = WSVal(Mid(buf, idx + 1))
                            End If
                        Case eJahreswert.DokuPauschaleVorBKEntschVO
                            buf = mJahreswerte(((Monat) - 1) * NJAHRESWERTE + 5)
                            idx = InStr(buf, "|")
                            If idx > 0 Then Rueckgabe = WSVal(Mid(buf, idx + 1))
                        Case Else
                            Rueckgabe = WSVal(mJahreswerte(((Monat) - 1) * NJAHRESWERTE + (Feld)))
                    End Select
                End If
            End If
            Return Rueckgabe
        End Get
        Set(value As Double)
            If Monat >= 1 AndAlso Monat <= 12 AndAlso Feld >= 1 AndAlso Feld <= 22 Then
                If mJahreswerte Is Nothing Then
                    If KB2Neu Then
                        mJahreswerte = New DatenSeq(MakePath(App_DataDir, KB2JAHRESWERTE), 16 * 16 + 8)
                    Else
                        mJahreswerte = New DatenSeq(MakePath(App_DataDir, KB2JAHRESWERTE), NJAHRESWERTE * 12)
                    End If
                End If
                If KB2Neu Then
                    ' New layout stores the value directly in its slot; nothing is committed here.
                    mJahreswerte(CInt(((Monat) - 1) * 22 + (Feld))) = value.ToString
                Else
                    Dim buf As String
                    Dim bufValue As Double
                    Dim idx As Int32
                    Select Case Feld
                        Case eJahreswert.AuslagenPauschale
                            buf = mJahreswerte(((Monat) - 1) * NJAHRESWERTE + 8)
                            idx = InStr(buf, "|")
                            If idx > 0 Then
                                bufValue = WSVal(Left(buf, idx - 1)) - WSVal(Mid(buf, idx + 1))
                            Else
                                bufValue = 0.0#
                            End If
                            ' Keeps the other expenses (total minus old flat rate) and stores
                            ' "other+new|new". For example, "100|30" set to 40 gives "110|40". Str
                            ' adds a leading space to positive numbers, which LTrim removes.
                            mJahreswerte(((Monat) - 1) * NJAHRESWERTE + 8) = LTrim(Str(bufValue + value)) & "|" & LTrim(Str(value))
                        Case eJahreswert.SonstigeAuslagen
                            buf = mJahreswerte(((Monat) - 1) * NJAHRESWERTE + 8)
                            idx = InStr(buf, "|")
                            If idx > 0 Then
                                bufValue = WSVal(Mid(buf, idx + 1))
                            Else
                                bufValue = WSVal(buf)
                            End If
                            ' Keeps the flat rate and stores "flat+value|flat". For example,
                            ' "100|30" set to 50 gives "80|30", and reading SonstigeAuslagen then
                            ' returns 80-30 = 50.
                            mJahreswerte(((Monat) - 1) * NJAHRESWERTE + 8) = LTrim(Str(bufValue + value)) & "|" & LTrim(Str(bufValue))
                        Case eJahreswert.Gebuehren90Prozent
                            Dim parts() As String = Split(mJahreswerte(((Monat) - 1) * NJAHRESWERTE + 3), "|")
                            ' ReDim Preserve pads to three parts; a missing part is Nothing and
                            ' joins as empty text. For example, "5" set to 7 gives "5|7|".
                            ReDim Preserve parts(2)
                            mJahreswerte(((Monat) - 1) * NJAHRESWERTE + 3) = parts(0) & "|" & LTrim(Str(value)) & "|" & parts(2)
                        Case eJahreswert.GebuehrenVorBKEntschVO
                            Dim parts() As String = Split(mJahreswerte(((Monat) - 1) * NJAHRESWERTE + 3), "|")
                            ReDim Preserve parts(2)
                            mJahreswerte(((Monat) - 1) * NJAHRESWERTE + 3) = parts(0) & "|" & parts(1) & "|" & LTrim(Str(value))
                        Case eJahreswert.DokuPauschaleVorBKEntschVO
                            ' The first part is the slot's current content parsed by WSVal; the
                            ' new value becomes the part after the pipe.
                            mJahreswerte(((Monat) - 1) * NJAHRESWERTE + 5) = LTrim(Str(WSVal(mJahreswerte(((Monat) - 1) * NJAHRESWERTE + 5)))) & "|" & LTrim(Str(value))
                        Case Else
                            buf = mJahreswerte(((Monat) - 1) * NJAHRESWERTE + (Feld))
                            idx = InStr(buf, "|")
                            If idx > 0 Then
                                ' Only the part before the first pipe is replaced; any "|..."
                                ' suffix is kept.
                                buf = Mid(buf, idx)
                            Else
                                buf = Nothing
                            End If
                            mJahreswerte(((Monat) - 1) * NJAHRESWERTE + (Feld)) = LTrim(Str(value)) & buf
                    End Select
                End If
                ' Only December writes of Auszahlen10B or DokuPauschaleVorBKEntschVO commit here;
                ' all other writes need a later Commit.
                If Monat = eMonat.Dezember AndAlso (Feld = eJahreswert.Auszahlen10B OrElse Feld = eJahreswert.DokuPauschaleVorBKEntschVO) Then
                    mJahreswerte.Commit()
                End If
            End If
        End Set
    End Property

    Public ReadOnly Property QuartalIsEmpty(Quartal As Int32) As Boolean
        Get
            Dim Monat As eMonat, Monatstart As eMonat, Monatsende As eMonat
            Dim Buf As Boolean = False
            ' A quarter outside 1..4 is treated as 1. Quarter q covers months 3q-2 to 3q; for
            ' example, quarter 3 covers months 7 to 9.
            If Quartal > 4 OrElse Quartal < 1 Then Quartal = 1
            Monatstart = CType(Quartal * 3 - 2, eMonat)
            Monatsende = CType(Monatstart + 2, eMonat)
            For Monat = Monatstart To Monatsende
                ' The quarter counts as empty only if no month in it has a non-zero Eingezahlt
                ' year value.
                If Jahreswert(Monat, eJahreswert.Eingezahlt) <> 0.0# Then Buf = True
            Next
            Return Not Buf
        End Get
    End Property

    Public ReadOnly Property Saldo As Double
        Get
            ' Columns 5 to 13 of both stores, plus the matching Summen values, are added up as
            ' outgoings. The order of the additions does not change the total.
            Dim Buf As Double = mDruck.Summe(5) + mSpool.Summe(5) + Summen.Gebuehren
            Buf += mDruck.Summe(6) + mSpool.Summe(6) + Summen.Kleinbetraege
            Buf += mDruck.Summe(7) + mSpool.Summe(7) + Summen.DokuPauschale
            Buf += mDruck.Summe(8) + mSpool.Summe(8) + Summen.Wegegeld
            Buf += mDruck.Summe(9) + mSpool.Summe(9) + Summen.Reisekosten
            Buf += mDruck.Summe(10) + mSpool.Summe(10) + Summen.AuslagenPauschale
            Buf += mDruck.Summe(11) + mSpool.Summe(11) + Summen.AuslagenSp10A
            Buf += mDruck.Summe(13) + mSpool.Summe(13) + Summen.Auszuzahlen
            Buf += mDruck.Summe(12) + mSpool.Summe(12) + Summen.AuslagenSp10B
            ' Balance is deposits (column 4 of both stores plus Summen.Eingezahlt) minus all
            ' outgoings, rounded to currency digits.
            Buf = mDruck.Summe(4) + mSpool.Summe(4) + Summen.Eingezahlt - Buf
            Return Math.Round(Buf, Curr_Digits)
        End Get
    End Property

    Public ReadOnly Property DruckBuchungen As clsKB2Speicher
        Get
            ' Returns the field itself, so the result is Nothing after CloseFiles.
            Return mDruck
        End Get
    End Property

    Public ReadOnly Property SpoolBuchungen As clsKB2Speicher
        Get
            Return mSpool
        End Get
    End Property

    Public ReadOnly Property Vorablieferungen As DatenTab
        Get
            If mVorablieferungen Is Nothing Then
                ' Two columns; Abzuliefern subtracts the sum of column 2.
                mVorablieferungen = New DatenTab(MakePath(App_DataDir, "Vorab.kb2"), 2, "SD", True)
            End If
            Return mVorablieferungen
        End Get
    End Property

    Public Property Entnahme As Double
        Get
            If mEntnahme Is Nothing Then mEntnahme = New DatenSeq(MakePath(App_DataDir, "Entnahme.kb2"), 1)
            Return WSVal(mEntnahme(1))
        End Get
        Set(value As Double)
            If mEntnahme Is Nothing Then mEntnahme = New DatenSeq(MakePath(App_DataDir, "Entnahme.kb2"), 1)
            ' A value of zero clears the file rather than storing "0"; neither branch commits.
            If value <> 0.0# Then
                mEntnahme(1) = WSStr(value, 2)
            Else
                mEntnahme.Clear()
            End If
        End Set
    End Property

#End Region

    Public Sub Repair()
        If mDefekt Then

        End If
    End Sub

    Public Sub New()
        ' The print store is created with False and the spool store with True; both must exist
        ' before the number checks below.
        mDruck = New clsKB2Speicher(False)
        mSpool = New clsKB2Speicher(True)
        mListNrUeb = New DatenSeq(MakePath(App_DataDir, "Ueblist.nr"), 2, Nothing, True)
        mListNrLast = New DatenSeq(MakePath(App_DataDir, "Last.nr"), 2, Nothing, True)
        ' Reading Nummer here opens the number file and repairs a stored value of 0 or below
        ' before the comparison.
        Dim Nr As Int32 = Nummer
        Dim n As Int32, Letzte As Int32
        With mDruck
            ' An incomplete record in the print store marks the instance as defective and skips
            ' the sequence check.
            If Not .Okay Then
                SchreibeLogBuch("Die Datei KBIIDruk.DAT enthält einen unvollständigen Datensatz.")
                mStatus = eKBStatus.DruckDateiDefekt
                mDefekt = True
            ElseIf .Count > 0 Then
                Letzte = CInt(.Value(1, 1))
                With mDruck
                    n = .Count
                    For i As Int32 = 2 To n
                        ' Each printed number must be exactly one above the one before it; for
                        ' example, 5 followed by 7 sets NummernfolgeDefekt and stops the check.
                        If Letzte + 1 = .Value(i, 1) Then
                            Letzte += 1
                        Else
                            SchreibeLogBuch("Die Buchungen in KBIIDruk.DAT sind nicht fortlaufend.")
                            mStatus = eKBStatus.NummernfolgeDefekt
                            mDefekt = True
                            Exit For
                        End If
                    Next i
                End With
            End If
        End With
        If Not mDefekt Then
            With mSpool
                Dim i As Int32
                If Not .Okay Then
                    SchreibeLogBuch("Die Datei KBIIDruk.SPL enthält einen unvollständigen Datensatz")
                    mDefekt = True
                    mStatus = eKBStatus.SpoolDateiDefekt
                ElseIf .Count > 0 Then
                    ' The spool sequence continues from the last printed number. If the print
                    ' store was empty, it starts from the spool's first entry instead.
                    If Letzte = 0 Then
                        Letzte = CInt(.Value(1, 1))
                        i = 2
                    Else
                        i = 1
                    End If
                    With mSpool
                        n = .Count
                        For i = i To n
                            If Letzte + 1 = .Value(i, 1) Then
                                Letzte += 1
                            Else
                                SchreibeLogBuch("Die Buchungen in KBIIDruk.SPL sind nicht fortlaufend.")
                                mDefekt = True
                                mStatus = eKBStatus.NummernfolgeDefekt
                                Exit For
                            End If
                        Next i
                    End With
                End If
            End With
        End If
        If Letzte > 0 Then
            ' The stored next number must be the last booking plus 1. For example, printed 1..5
            ' and spooled 6..7 require 8, and a stored 6 is logged and rewritten to 8. When a
            ' defect was found, only the status changes and the number is left alone.
            If Nr <> Letzte + 1 Then
                SchreibeLogBuch("KB-II Nummer war " & CStr(Nr) & ", auf " & CStr(Letzte + 1) & " korrigiert.")
                mStatus = eKBStatus.KBNummerFalsch
                If Not mDefekt Then Nummer = Letzte + 1
            End If
        End If
    End Sub

    Public ReadOnly Property InfoDB(Optional Jahr As Int32 = 0) As clsKB2InfoDB
        Get
            ' A year of 0 or below means the current booking year. Only the last two digits select
            ' the slot; for example, 123 becomes 23.
            If Jahr <= 0 Then Jahr = BuchungsJahr(eSperren.KASSENBUCH2)
            If Jahr > 0 Then

                If Jahr <> 0 Then
                    Jahr = Jahr Mod 100

                    If mInfoDB(Jahr) Is Nothing Then
                        ' A failed creation is swallowed: the slot stays Nothing, the property
                        ' returns Nothing, and the next access tries again.
                        Try
                            mInfoDB(Jahr) = New clsKB2InfoDB(Jahr)
                        Catch
                        End Try
                    End If

                End If
                Return mInfoDB(Jahr)
            End If
            Return Nothing
        End Get
    End Property

    Public Sub Reset(NeueNummer As Int32)

        ' Deletes the data files by pattern; "yy" in the last two patterns is the last two
        ' characters of GVDatum. A leftover KB2yy.DBD directory is removed, and the new number is
        ' stored last.
        clsRtm.SecureKill(clsRtm.MakePath(App_DataDir, "*.KB2"))
        clsRtm.SecureKill(clsRtm.MakePath(App_DataDir, "KBII*.Dat"))
        Summen.Clear()
        clsRtm.SecureKill(clsRtm.MakePath(App_DataDir, "EinzelKB.Dat"))
        clsRtm.SecureKill(clsRtm.MakePath(App_DataDir, "KB2" & Microsoft.VisualBasic.Right(GVDatum, 2) & ".*"))
        If clsRtm.Exist(clsRtm.MakePath(App_DataDir, "KB2" & Microsoft.VisualBasic.Right(GVDatum, 2) & ".DBD")) Then
            RmDir(clsRtm.MakePath(App_DataDir, "KB2" & Microsoft.VisualBasic.Right(GVDatum, 2) & ".DBD"))
        End If
        Nummer = NeueNummer
    End Sub

    Public Sub MonatsAbschluss(QuartalsEnde As Boolean)
        With Summen
            ' The page is read before Clear so that the next page can be worked out from it.
            Dim Seite = .Seite

            .Clear()
            ' Both markers take the current number before it is incremented. For example, with
            ' Nummer 41 they become 41 and the next booking is 42; Anhaengen then expects 42-41 =
            ' 0+1 for an empty print store.
            .LetzteBuchung = Nummer
            .LetzteGedruckteBuchung = Nummer
            If QuartalsEnde Then
                ' A quarter end restarts paging at 0; any other month continues with the next
                ' page.
                .Seite = 0
            Else
                .Seite = Seite + 1
            End If
            .Commit()
        End With
        Nummer += 1
    End Sub

    Public Sub Jahresabschluss()
        Dim Monat As Int32, Jahr As Int32
        ' Numbering restarts at 1 and the sums are cleared and committed before the booking year
        ' moves on.
        Nummer = 1
        With Summen
            .Clear()
            .Commit()
        End With
        CToD(GVDatum, , Monat, Jahr)
        ' A closing done in January or February belongs to the current year; a later one sets the
        ' booking year to the next year.
        If Monat < 3 Then
            BuchungsJahr(eSperren.KASSENBUCH2) = Jahr
        Else
            BuchungsJahr(eSperren.KASSENBUCH2) = Jahr + 1
        End If
        ' Errors while disposing or deleting the year table do not stop the closing. A failed
        ' deletion shows a message, and the lazy Jahreswert access creates a fresh table
        ' afterwards.
        On Error Resume Next
        If mJahreswerte IsNot Nothing Then mJahreswerte.Dispose() : mJahreswerte = Nothing
        If Not clsRtm.SecureKill(MakePath(App_DataDir, KB2JAHRESWERTE)) Then
            WSMsgBox("Die Jahrestabelle konnte nicht gelöscht werden." & vbCr & vbCr &
                     "Bitte löschen Sie diese manuell, in dem Sie den Menüpunkt ""Kassenbuch - Abschlüsse - Korrektur Jahrestabelle"" aufrufen.", "Löschen Jahrestabelle",
                     Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error)
        End If
        On Error GoTo 0
        SchreibeLogBuch("Jahresabschluss am " & DateTo8(GVDatum) & " durchgeführt")

    End Sub

    Public Function BucheEntgelteInPKH(Akte As DRAkte) As Boolean
        Const Vermerk As String = "Entgelte für ZU zur EAO"
        ' The fee comes from GebuehrenErmittlung for code "701", the tariff number the prompt
        ' names, and is rounded to currency digits. Nothing is booked when it is 0 or less or when
        ' the user declines.
        Dim Wert As Double = GebuehrenErmittlung.GebuehrNeu("701", 1.0#, 1.0#, Akte)
        Runden(Curr_Digits, Wert)
        If Wert > 0.0# Then
            If WSMsgBox("Möchten Sie ein Entgelt für Zustellungen (KV 701) i.H.v. " & FormatCurrency(Wert) & " jetzt unter der KB-II-Nr. " & Nummer & " in Spalte 13 verbuchen?", "Entgelte verbuchen",
                        Declarations.WSMsgBoxButtons.YesNo, Declarations.TDStandardIcon.Question) = TaskDialogResult.Yes Then
                Dim Buchung As New KB2Buchung
                With Buchung
                    If Akte IsNot Nothing Then .DRNr = MachDRNr6st(Akte.DRNr)
                    .Datum = DateTo6(GVDatum)
                    .PKHAuslagen = Wert
                    .Vermerk = Vermerk
                End With
                Dim BuchNr As Int32
                ' In the active laptop mode of Aussendienst the booking goes to the spool;
                ' otherwise it is added to the print store.
                If Aussendienst.Lormeza = Aussendienst.eAD.adLAPTOPAKTIV Then
                    BuchNr = Spool(Buchung)
                Else
                    BuchNr = Add(Buchung)
                End If
                ' True only when a booking number came back; a failed booking returns 0.
                Return BuchNr <> 0
            End If
        End If
    End Function

#Region "Speichern/Buchen"

    Public Function Spool(Buchung As KB2Buchung) As Int32
        ' Spooled bookings get consecutive numbers and advance Nummer, but the check against the
        ' last printed booking, the info record and the history entry happen only when they are
        ' moved into the print store.
        Return Anhaengen(mSpool, Buchung, False)
    End Function

    Public Function Add(Buchung As KB2Buchung, Optional Repair As Boolean = False) As Int32
        Dim IstOkay As Boolean = True
        ' Any spooled bookings must be moved into the print store first so the numbers stay in
        ' order. If that fails (-1), nothing is appended and 0 is returned.
        If mSpool.Count > 0 Then IstOkay = VerbucheSpoolDatei() >= 0
        If IstOkay Then Return Anhaengen(mDruck, Buchung, Repair)
        Return Nothing
    End Function

    Private Function Anhaengen(Tabelle As clsKB2Speicher, Buchung As KB2Buchung, Optional Repair As Boolean = False) As Int32
        If Not Repair Then
            ' The number follows the table's last booking; an empty table takes the current
            ' Nummer. With Repair the caller's number is kept and Nummer is not advanced.
            If Tabelle.Count > 0 Then
                Buchung.Nummer = Tabelle.Buchung(Tabelle.Count).Nummer + 1
            Else
                Buchung.Nummer = Nummer
            End If
            If Tabelle Is mDruck Then
                ' For the print store the new number minus the last printed booking must equal the
                ' count plus one. For example, with 41 printed and 3 entries the next number must
                ' be 45; otherwise the booking is refused and 0 is returned.
                If Not Buchung.Nummer - LetzteGedruckteBuchung = Tabelle.Count + 1 Then
                    WSMsgBox("Das Kassenbuch ist defekt. Bitte melden Sie sich umgehend bei der Hotline. Buchen Sie jetzt NICHT weiter." & vbCr & vbCr &
                         "Details: " & vbCr &
                          " Buchung.Nummer=" & Buchung.Nummer & vbCr &
                          " Letzte gedruckte=" & LetzteGedruckteBuchung & vbCr &
                          " Anzahl Buchungen=" & Tabelle.Count & vbCr &
                         "Die anstehende Buchung wird nicht ausgeführt. Sie müssen sie später nachholen.",
                         "Kassenbuch-Buchung", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error)
                    Return Nothing
                End If
            End If
        End If
        Dim OldLen As Int32
        ' The file length is taken before the write so a booking that did not reach the file can
        ' be detected. In that case a warning is shown but the booking number is still returned.
        If Exist(Tabelle.Datei) Then
            OldLen = CInt(FileLen(Tabelle.Datei))
        End If
        Dim N As Int32 = Tabelle.Add(Buchung, True)
        If N > 0 Then
            If CInt(FileLen(Tabelle.Datei)) <= OldLen Then
                WSMsgBox("KB-Buchung " & Buchung.Nummer & " ist nicht in der Datei " & Tabelle.Datei & " angekommen. Bitte melden Sie sich umgehend bei der Hotline. Buchen Sie jetzt NICHT weiter.",
                         "Kassenbuch-Buchung", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error)
            End If
            Dim LastNr As Int32 = Buchung.Nummer
            If Not Repair Then
                ' Nummer follows the booking just written. The info record and the file history
                ' are written only for the print store.
                Nummer = LastNr + 1
                If Tabelle Is mDruck Then
                    BucheKBIIInfo(Buchung)
                    MakeHistory(Buchung)
                End If
            End If
            Return LastNr
        Else
            WSMsgBox("KB-Buchung klappt nicht. Bitte melden Sie sich umgehend bei der Hotline. Buchen Sie jetzt NICHT weiter.",
                         "Kassenbuch-Buchung", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error)
            Return Nothing
        End If
    End Function

    Public Function VerbucheSpoolDatei() As Int32
        ' Moves each spooled booking into the print store and writes its info record and history.
        ' On the first failed add it returns -1 and leaves the spool uncleared.
        Dim n As Int32 = mSpool.Count
        If n > 0 Then
            SchreibeLogBuch("Spooldatei KB-II mit " & n.ToString & " Buchungen festgestellt")
            Dim DR As DRAkte, Buch As KB2Buchung, i As Int32
            For i = 1 To n
                Buch = mSpool.Buchung(i)
                If Schalter.Bundesland > eBundeslaender.BRANDENBURG OrElse Schalter.Bundesland = eBundeslaender.BERLIN Then
                    If Len(Buch.DRNr) > 0 Then
                        If Not Buch.Gebuehren = 0.0# Then
                            If Not Buch.Gebuehr90Prozent Then
                                DR = Register.Akte(eSperren.DR2, Buch.DRNr)
                                If DR IsNot Nothing Then
                                End If
                            End If
                        End If
                    End If
                End If
                If mDruck.Add(Buch, False) = 0 Then
                    SchreibeLogBuch("Verbuchen Spooldatei", "Buchung kann nicht erstellt werden")
                    WSMsgBox("KB-Buchung aus Spooldatei klappt nicht. Bitte melden Sie sich umgehend bei der Hotline. Buchen Sie jetzt NICHT weiter.", "Kassenbuch-Buchung", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error)
                    Return -1
                End If
                BucheKBIIInfo(Buch)
                MakeHistory(Buch)
            Next
            ' The print store is committed before the spool is cleared and Change is raised. The
            ' return value is the number of spooled bookings, 0 when the spool is empty.
            mDruck.Commit()
            mSpool.Clear(True)
            RaiseEvent Change()
        End If
        Return n
    End Function

    Private Function BucheKBIIInfo(Buchung As KB2Buchung) As Boolean
        Dim Ret As Boolean = False
        If Buchung IsNot Nothing Then
            ' Appends one record to the current year's info database; the result is False if the
            ' booking is Nothing or the database cannot be opened.
            Dim DB As clsWSDB = InfoDB
            Dim RecInfo As clsWSRecord
            If DB IsNot Nothing Then
                RecInfo = DB.Add
                Ret = Buchung.SaveToRec(RecInfo)
            End If
        End If
        Return Ret
    End Function

    Private Sub MakeHistory(Buchung As KB2Buchung)
        Dim DRNr As String = Buchung.DRNr
        Dim Akte As DRAkte = Nothing
        ' Only bookings with a file number whose file can be loaded get a "B2" history entry. The
        ' entry records the deposited amount and the reference "number/last four characters of
        ' GVDatum", and the file is written straight away.
        If Len(DRNr) > 0 Then
            Akte = Register.Akte(eSperren.DR2, DRNr)
            If Akte IsNot Nothing Then
                With Akte
                    .History.Add("B2", "Eingang: " & WSStr(Buchung.Eingezahlt, 2), Nothing, Buchung.Nummer.ToString & "/" & Right(GVDatum, 4), Nothing)

                    .Schreiben()
                End With
                Akte = Nothing

            End If
        End If
    End Sub


#End Region

    Private Sub mKBNr_Change() Handles mKBNr.Change
        ' Relays a change of the number store.
        RaiseEvent Change()
    End Sub

    Private Sub mVorablieferungen_Change() Handles mVorablieferungen.Change
        ' Relays a change of the advance-delivery table.
        RaiseEvent Change()
    End Sub

End Class
