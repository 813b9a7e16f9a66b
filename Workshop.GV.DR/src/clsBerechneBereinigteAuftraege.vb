'Berechnet die Abrechnungszahlen nach Par. 4a (alt) VwKostG
Option Strict On
Option Explicit On

Imports Workshop.WSRtmNet
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums

''' <summary>
''' Scans the DR1 and DR2 records of one year, with DR2 optionally limited to a quarter, and sorts
''' each record into a category. The counts, the register numbers of the special cases and the
''' monthly and quarterly tables are exposed through properties. All work happens in the
''' constructor, so a new instance is already fully computed. The setters only change stored counts;
''' a call to BerechneNeu is needed to update the results.
''' </summary>
Public Class clsBerechneBereinigteAuftraege
    Inherits WSRtmNet.WSDispose

    ''' <summary>
    ''' Selector for the default property GetArray; each value picks one of the number lists
    ''' collected during the scan.
    ''' </summary>
    Public Enum eArrays
        Uebertrag = 1
        Abgegebene = 2
        Mehrfacherfassungen = 3
        Mehrfacherfassungen4a = 4
        Protest = 5
    End Enum

    ''' <summary>
    ''' These arrays hold formatted record numbers. They grow in steps of ten during the scan and
    ''' are trimmed to the matching count at the end. If the count is zero, the single unset slot
    ''' from the initial ReDim remains, so callers should rely on the count rather than on the array
    ''' length.
    ''' </summary>
    Private mDRUebertrag() As String
    Private mDRAbgegebene() As String
    Private mDRMehrfacherfassungen4a() As String
    Private mDRMehrfacherfassungen() As String
    Private mDRProtest() As String
    ''' <summary>
    ''' Holds quarter 1 to 4, or 5 for the whole year.
    ''' </summary>
    Private mQuartal As Integer
    Private mUebertrag As Integer, mAbgegebene As Integer
    Private mMehrfacherfassungen4a As Integer, mMehrfacherfassungen As Integer, mUnerledigt As Integer
    Private mProtest As Integer
    ''' <summary>
    ''' Overwritten for each register scanned, so after the scan it holds the last record number of
    ''' the final register, DR2.
    ''' </summary>
    Private mNeueintragungen As Integer
    Private mSumme4a As Integer   'Alle Eingänge der Nachforschungsstationen und scheinbare Eingänge mit Abgeber Station; entspricht Nuber 1.2.1. aus Abrechnungsliste alte Form
    Private mSumme4b As Integer    'Alle Neueintragungen nach Par. 4a II Z. 1-4 VwKostG (entspricht Nr. 1.2.2. Liste)
    Private mErgebnis4a As Integer
    Private mErgebnis As Integer
    ''' <summary>
    ''' Highest DR2 record number whose receipt date lay in the period; it stays 0 when no record
    ''' did.
    ''' </summary>
    Private mLetzteImZeitraum As Integer
    ''' <summary>
    ''' Set in the constructor from the federal state switch and the year. It changes both how
    ''' erroneous DR1 entries are handled and which formula BerechneNeu uses.
    ''' </summary>
    Private ReadOnly mDruckHessen As Boolean
    ''' <summary>
    ''' Built once by CountBezirke. Index 0 is unused; entries 1 to mAnzahlBezirke hold text of the
    ''' form "number - name".
    ''' </summary>
    Private mBezirke() As String
    Private mAnzahlBezirke As Integer
    ''' <summary>
    ''' Indexed as [district slot][month 0..12][register value]. Month 0 is the year total. Slot 0
    ''' is either the only table or, with separate districts, the catch-all for records whose
    ''' district is not listed. Each innermost list has three counters, addressed directly by the
    ''' record's Register value.
    ''' </summary>
    Private mErgebnisseMonate As Collections.Generic.List(Of Collections.Generic.List(Of Collections.Generic.List(Of Integer)))
    ''' <summary>
    ''' Same layout with quarters 1 to 4 as the middle index; the scan never increments index 0 at
    ''' that level.
    ''' </summary>
    Private mErgebnisseQuartal As Collections.Generic.List(Of Collections.Generic.List(Of Collections.Generic.List(Of Integer)))
    Private ReadOnly mBezirkeSeparatDrucken As Boolean
    Private mJahr As Integer
    Private ReadOnly mRegister As eSperren

    ''' <summary>
    ''' Whole year, one combined table.
    ''' </summary>
    Public Sub New(ByVal Register As eSperren, ByVal Jahr As Integer)
        Me.New(Register, Jahr, 5, False)
    End Sub

    ''' <summary>
    ''' Whole year, with per-district tables when AlleBezirkeSeparat is set.
    ''' </summary>
    Public Sub New(ByVal Register As eSperren, ByVal Jahr As Integer, ByVal AlleBezirkeSeparat As Boolean)
        Me.New(Register, Jahr, 5, AlleBezirkeSeparat)
    End Sub

    Public Sub New(ByVal Register As eSperren, ByVal Jahr As Integer, ByVal Quartal As Integer, ByVal AlleBezirkeSeparat As Boolean)
        MyBase.New()
        mJahr = Jahr
        mRegister = Register
        mBezirkeSeparatDrucken = AlleBezirkeSeparat
        ' Only 1 to 4 are kept. Any other value becomes 5, and the period check
        ' treats that as the whole year.
        Select Case Quartal
            Case 1 To 4
                mQuartal = Quartal
            Case Else
                mQuartal = 5
        End Select

        ' The negated chain of inequalities is true exactly for Hamburg, MECKPOMM and Bremen, and
        ' Hessen is added by OrElse. Even for these states the flag is raised only inside the IDE
        ' or for years from 2020 on.
        mDruckHessen = False
        If Not (Allgemein.Schalter.Bundesland <> Declarations.eBundeslaender.Hamburg AndAlso
            Allgemein.Schalter.Bundesland <> Declarations.eBundeslaender.MECKPOMM AndAlso
            Allgemein.Schalter.Bundesland <> Declarations.eBundeslaender.Bremen) OrElse Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.Hessen Then
            If WSStart.IstIde Then
                mDruckHessen = True
            Else
                If Val(mJahr) >= 2020 Then mDruckHessen = True
            End If
        End If

        ' CountBezirke must run first, because DoTheLoop sizes its tables by mAnzahlBezirke and
        ' maps districts through mBezirke.
        CountBezirke()
        DoTheLoop()
    End Sub

    ''' <summary>
    ''' Resets all counters and lists and walks every record number of the scanned registers. Each
    ''' record goes either into the special lists or into the monthly and quarterly tables, and at
    ''' the end BerechneNeu computes the results.
    ''' </summary>
    Private Sub DoTheLoop()
        Dim intTag As Integer, intI As Integer, intJ As Integer
        Dim blnMatch As Boolean

        ' Holds the receipt date of the previous record, used as a replacement when a record's
        ' date has no valid month.
        Dim strNullDatum As String = String.Empty

        Dim intBeginnZeitraum As Integer, intEndeZeitraum As Integer, udtRegister As eSperren, intEnde As Integer

        Dim objDRAkte As DRAkte, strPrefix As String, intMonat As Integer, blnAktenDrucken As Boolean,
            intBezirk As Integer, lstMMM As List(Of Integer)
        Dim objProgress As clsProgress = Nothing

        WSStart.ChangeMouse(True)

        mUebertrag = 0
        mAbgegebene = 0
        mMehrfacherfassungen = 0
        mMehrfacherfassungen4a = 0
        mProtest = 0
        mUnerledigt = 0
        ' Each list starts with one slot so that the UBound checks below already work for the
        ' first entry.
        ReDim mDRUebertrag(0)
        ReDim mDRAbgegebene(0)
        ReDim mDRMehrfacherfassungen4a(0)
        ReDim mDRMehrfacherfassungen(0)
        ReDim mDRProtest(0)

        If mJahr = 0 Then
            ' The third argument receives the month, as in the month lookup further down, so
            ' intTag holds a month here and mJahr gets the year.
            clsCommon.CToD(Allgemein.GVDatum, , intTag, mJahr)
            If mQuartal = 0 Then
                Select Case Allgemein.Schalter.Bundesland
                    Case Declarations.eBundeslaender.Bayern, Declarations.eBundeslaender.SachsenAnhalt
                        ' Maps a month to its quarter, e.g. month 8 gives (8 + 2) \ 3 = 3.
                        mQuartal = (intTag + 2) \ 3
                    Case Else
                        mQuartal = 5
                End Select
            End If
        End If

        ' Two-digit year suffix for record numbers. Adding 100 keeps a leading zero: 2005 gives
        ' "2105" and then "05", so record 17 is looked up as "1705".
        strPrefix = Right(CStr(100 + mJahr), 2)
        mErgebnisseMonate = New List(Of Collections.Generic.List(Of Collections.Generic.List(Of Integer)))
        mErgebnisseQuartal = New List(Of Collections.Generic.List(Of Collections.Generic.List(Of Integer)))
        ' With separate districts, one table per listed district is created plus slot 0; otherwise
        ' only slot 0 exists.
        If mBezirkeSeparatDrucken Then
            intEnde = mAnzahlBezirke
        Else
            intEnde = 0
        End If
        For intI = 0 To intEnde
            mErgebnisseMonate.Add(New Collections.Generic.List(Of Collections.Generic.List(Of Integer)))
            For intJ = 0 To 12
                mErgebnisseMonate(intI).Add(New Collections.Generic.List(Of Integer)(New Integer() {0, 0, 0}))
            Next
            mErgebnisseQuartal.Add(New Collections.Generic.List(Of Collections.Generic.List(Of Integer)))
            For intJ = 0 To 4
                mErgebnisseQuartal(intI).Add(New Collections.Generic.List(Of Integer)(New Integer() {0, 0, 0}))
            Next
        Next
        ' The starting register depends only on the DR1imDR2 switch. When it is set, only DR2 is
        ' scanned; otherwise the loop counts upward from DR1 to DR2.
        If mRegister = -1 Then
            If Allgemein.Schalter.DR1imDR2 Then
                udtRegister = eSperren.DR2
            Else
                udtRegister = eSperren.DR1
            End If
        Else
            If Allgemein.Schalter.DR1imDR2 Then
                udtRegister = eSperren.DR2
            Else
                udtRegister = eSperren.DR1
            End If
        End If

        objProgress = New clsProgress
        With objProgress
            .Go(Nothing, clsProgress.ProgressDialogTyp.InfoMitProgressbar, "Aktenanalyse", , , True)
        End With
        ' Register totals used by the Hessen formula; they come from the register itself, not from
        ' the record walk below.
        mSumme4a = Allgemein.Register.ZaehlAkten(mJahr, eSperren.DR1, intBeginnZeitraum, intEndeZeitraum)
        mSumme4b = Allgemein.Register.ZaehlAkten(mJahr, eSperren.DR2, intBeginnZeitraum, intEndeZeitraum)

        For udtRegister = udtRegister To eSperren.DR2
            ' Record numbers 1 up to LetzteAkte are probed; numbers without a record return
            ' Nothing and are skipped.
            mNeueintragungen = Allgemein.Register.LetzteAkte(udtRegister, mJahr)

            If udtRegister = eSperren.DR2 Then
                If mQuartal > 4 Then
                    ' The period is the whole year when mQuartal is 5. For quarter 2, for example,
                    ' it runs from 1 April to the day before 1 July.
                    intBeginnZeitraum = clsCommon.JulianDay(clsCommon.DToC(1, 1, mJahr))
                    intEndeZeitraum = clsCommon.JulianDay(clsCommon.DToC(31, 12, mJahr))
                Else
                    intBeginnZeitraum = clsCommon.JulianDay(clsCommon.DToC(1, (mQuartal * 3 - 2), mJahr))
                    intEndeZeitraum = clsCommon.JulianDay(clsCommon.DToC(1, (mQuartal * 3 + 1), mJahr)) - 1
                End If
            Else
                ' DR1 records are not filtered by date; every existing record counts.
                intBeginnZeitraum = 0
            End If
            For intI = 1 To mNeueintragungen
                objDRAkte = Allgemein.Register.Akte(udtRegister, CStr(intI) & strPrefix, True, , False)
                If Not objDRAkte Is Nothing Then
                    ' Reset for each record. Any special classification below clears it, which
                    ' keeps the record out of the monthly and quarterly tables.
                    blnAktenDrucken = True
                    With objDRAkte
                        If Not objProgress Is Nothing Then
                            objProgress.InfoText = "Ich analysiere Akte " & objDRAkte.SchoenDRNr
                        End If
                        If udtRegister = eSperren.DR2 Then
                            blnMatch = False
                            intTag = clsCommon.JulianDay(.AuftragsEingang)
                            If intTag >= intBeginnZeitraum AndAlso intTag <= intEndeZeitraum Then
                                blnMatch = True
                                mLetzteImZeitraum = intI
                            Else

                            End If
                        Else
                            blnMatch = True
                        End If

                        If blnMatch Then
                            ' Val reads the leading number of a "3 - Süd" style entry and compares
                            ' it with the record's internal district number. The matching list
                            ' position then becomes the table slot.
                            If mBezirkeSeparatDrucken Then
                                blnMatch = False
                                intBezirk = clsRtm.IntVal(.InterneBezNr)
                                If mAnzahlBezirke > 0 Then
                                    For intJ = 1 To mAnzahlBezirke
                                        If Val(mBezirke(intJ)) = intBezirk Then
                                            blnMatch = True
                                            intBezirk = intJ
                                            Exit For
                                        End If
                                    Next
                                End If
                            Else
                                intBezirk = 0
                            End If
                            ' Districts that are not in the list fall back to slot 0.
                            If Not blnMatch AndAlso mBezirkeSeparatDrucken Then intBezirk = 0
                            clsCommon.CToD(.AuftragsEingang, , intMonat)
                            ' A receipt date without a valid month is replaced by the previous
                            ' record's date. For the first such case, it is replaced by "0101"
                            ' followed by the last four characters of DA8. The record is saved
                            ' with the new date and the month is read again from it.
                            If intMonat < 1 OrElse intMonat > 12 Then
                                clsRtm.WSMsgBox("Fehlerhaftes Eingangsdatum in Akte " & objDRAkte.SchoenDRNr & "." & vbCrLf & "Es wird nun das Eingangsdatum der Vorakte" & vbCrLf & "verwendet und in dieser Akte gespeichert.", "Fehler", , Declarations.TDStandardIcon.[Error])
                                If Len(strNullDatum) = 0 Then
                                    strNullDatum = "0101" &
                                        Right(clsCommon.DA8, 4)
                                End If
                                .AuftragsEingang = strNullDatum
                                .Schreiben()
                                clsCommon.CToD(strNullDatum, , intMonat)
                            End If
                            ' Keeps this record's date as the replacement for the next one.
                            strNullDatum = .AuftragsEingang
                            ' DR2 records are sorted by their statistics flags, and one record can
                            ' land in several lists at once.
                            If .Register = eSperren.DR2 Then
                                If Not .Erledigt Then mUnerledigt += 1
                                If .HatStatistikNeu(eStatistikNeu.sVorgetragen) > 0 Then 'Übertrag
                                    ' The array grows by ten as soon as a write would use its last
                                    ' slot. Starting from ReDim (0), the first entry already
                                    ' enlarges it to indexes 0 to 10.
                                    If UBound(mDRUebertrag) = mUebertrag Then ReDim Preserve mDRUebertrag(mUebertrag + 10)
                                    mDRUebertrag(mUebertrag) = Allgemein.MachDRNr6st(.DRNr, True)
                                    mUebertrag += 1
                                    blnAktenDrucken = False
                                End If
                                If .HatStatistikNeu(eStatistikNeu.sAbgegeben) > 0 Then
                                    If UBound(mDRAbgegebene) = mAbgegebene Then ReDim Preserve mDRAbgegebene(mAbgegebene + 10)
                                    mDRAbgegebene(mAbgegebene) = Allgemein.MachDRNr6st(.DRNr, True)
                                    mAbgegebene += 1
                                    blnAktenDrucken = False
                                End If
                                If .HatStatistikNeu(eStatistikNeu.sIrrigerEintrag) > 0 Then
                                    If UBound(mDRMehrfacherfassungen) = mMehrfacherfassungen Then ReDim Preserve mDRMehrfacherfassungen(mMehrfacherfassungen + 10)
                                    mDRMehrfacherfassungen(mMehrfacherfassungen) = Allgemein.MachDRNr6st(.DRNr, True)
                                    mMehrfacherfassungen += 1
                                    blnAktenDrucken = False
                                End If
                            ' For DR1, carried-over entries, erroneous entries and protests are
                            ' taken out of the tables.
                            ElseIf .Register = eSperren.DR1 Then
                                If Len(.Vorgetragen_Aus) > 0 Then 'Übertrag
                                    If UBound(mDRUebertrag) = mUebertrag Then ReDim Preserve mDRUebertrag(mUebertrag + 10)
                                    mDRUebertrag(mUebertrag) = Allgemein.MachDRNr6st(.DRNr, True)
                                    mUebertrag += 1
                                    blnAktenDrucken = False
                                End If
                                If .IrrigerEintrag Then
                                    ' In Hessen mode, erroneous DR1 entries go into the 4a list
                                    ' and reduce the 4a result instead of the main one.
                                    If mDruckHessen Then
                                        If UBound(mDRMehrfacherfassungen4a) = mMehrfacherfassungen4a Then ReDim Preserve mDRMehrfacherfassungen4a(mMehrfacherfassungen4a + 10)
                                        mDRMehrfacherfassungen4a(mMehrfacherfassungen4a) = Allgemein.MachDRNr6st(.DRNr, True)
                                        mMehrfacherfassungen4a += 1
                                    Else
                                        If UBound(mDRMehrfacherfassungen) = mMehrfacherfassungen Then ReDim Preserve mDRMehrfacherfassungen(mMehrfacherfassungen + 10)
                                        mDRMehrfacherfassungen(mMehrfacherfassungen) = Allgemein.MachDRNr6st(.DRNr, True)
                                        mMehrfacherfassungen += 1
                                    End If
                                    blnAktenDrucken = False
                                End If
                                If .IstProtest Then
                                    If UBound(mDRProtest) = mProtest Then ReDim Preserve mDRProtest(mProtest + 10)
                                    mDRProtest(mProtest) = Allgemein.MachDRNr6st(.DRNr, True)
                                    mProtest += 1
                                    blnAktenDrucken = False
                                End If
                            End If
                            ' Only records with no special category are counted: once in their
                            ' month, once in the year total at month 0 and once in their quarter.
                            ' A May record adds to months 5 and 0 and to quarter (5 + 2) \ 3 = 2.
                            If blnAktenDrucken Then
                                lstMMM = mErgebnisseMonate(intBezirk)(intMonat)
                                lstMMM(.Register) += 1
                                lstMMM = mErgebnisseMonate(intBezirk)(0)
                                lstMMM(.Register) += 1
                                lstMMM = mErgebnisseQuartal(intBezirk)((intMonat + 2) \ 3)
                                lstMMM(.Register) += 1
                            End If
                        End If
                    End With
                    objDRAkte = Nothing
                End If
            Next
        Next

        objProgress.Dispose()
        objProgress = Nothing
        ' Trims each list to its exact size, so UBound + 1 equals the count.
        If mUebertrag > 0 Then ReDim Preserve mDRUebertrag(mUebertrag - 1)
        If mAbgegebene > 0 Then ReDim Preserve mDRAbgegebene(mAbgegebene - 1)
        If mMehrfacherfassungen > 0 Then ReDim Preserve mDRMehrfacherfassungen(mMehrfacherfassungen - 1)
        If mMehrfacherfassungen4a > 0 Then ReDim Preserve mDRMehrfacherfassungen4a(mMehrfacherfassungen4a - 1)
        If mProtest > 0 Then ReDim Preserve mDRProtest(mProtest - 1)
        ' In Hessen mode, protest records move from the 4a total to the other total before the
        ' results are computed.
        If mDruckHessen Then
            If mProtest > 0 Then
                mSumme4a -= mProtest
                mSumme4b += mProtest
            End If
        End If
        BerechneNeu()
        WSStart.ChangeMouse(False)
    End Sub

    ''' <summary>
    ''' The list is built only if it does not exist yet, and districts with blank names are dropped.
    ''' For example, the names "Nord", blank and "Süd" give "1 - Nord" and "3 - Süd" with a count of
    ''' 2. The district number stays in the text while the slot number shifts.
    ''' </summary>
    Private Sub CountBezirke()
        If Not clsRtm.IsBound(mBezirke) Then
            ReDim mBezirke(Allgemein.Bezirke.Count)
            mAnzahlBezirke = 0
            For i As Integer = 1 To Allgemein.Bezirke.Count
                If Len(Trim(Allgemein.Bezirke(i))) > 0 Then
                    mAnzahlBezirke += 1
                    mBezirke(mAnzahlBezirke) = i & " - " & Trim(Allgemein.Bezirke(i))
                End If
            Next
            ReDim Preserve mBezirke(mAnzahlBezirke)
        End If
    End Sub

    ''' <summary>
    ''' In Hessen mode, 120 DR2 register entries with 5 carried over, 3 handed over and 2 duplicates
    ''' give 110. Otherwise the last record number stands for the new entries, and the same three
    ''' deductions apply. Callers that change counts through the setters call this to refresh the
    ''' results.
    ''' </summary>
    Sub BerechneNeu()
        If mDruckHessen Then
            mErgebnis4a = mSumme4a - mMehrfacherfassungen4a
            mErgebnis = mSumme4b - mUebertrag - mAbgegebene - mMehrfacherfassungen
        Else
            mErgebnis = mNeueintragungen - mMehrfacherfassungen - mAbgegebene - mUebertrag
        End If
    End Sub

    ''' <summary>
    ''' Setting this overwrites the computed value until BerechneNeu runs again.
    ''' </summary>
    Property Ergebnis() As Integer
        Get
            Ergebnis = mErgebnis
        End Get
        Set(ByVal Value As Integer)
            mErgebnis = Value
        End Set
    End Property

    ''' <summary>
    ''' The main result, plus the 4a result only in Hessen mode.
    ''' </summary>
    ReadOnly Property Gesamtergebnis() As Integer
        Get
            Gesamtergebnis = mErgebnis
            If mDruckHessen Then Gesamtergebnis += mErgebnis4a
        End Get
    End Property

    Property Ergebnis4a() As Integer
        Get
            Ergebnis4a = mErgebnis4a
        End Get
        Set(ByVal Value As Integer)
            mErgebnis4a = Value
        End Set
    End Property

    Property Protestauftraege() As Integer
        Get
            Protestauftraege = mProtest
        End Get
        Set(ByVal Value As Integer)
            mProtest = Value
        End Set
    End Property

    Property Mehrfacherfassungen() As Integer
        Get
            Mehrfacherfassungen = mMehrfacherfassungen
        End Get
        Set(ByVal Value As Integer)
            mMehrfacherfassungen = Value
        End Set
    End Property

    Property Mehrfacherfassungen4a() As Integer
        Get
            Mehrfacherfassungen4a = mMehrfacherfassungen4a
        End Get
        Set(ByVal Value As Integer)
            mMehrfacherfassungen4a = Value
        End Set
    End Property

    Property Abgegebene() As Integer
        Get
            Abgegebene = mAbgegebene
        End Get
        Set(ByVal Value As Integer)
            mAbgegebene = Value
        End Set
    End Property

    Property Uebertragene() As Integer
        Get
            Uebertragene = mUebertrag
        End Get
        Set(ByVal Value As Integer)
            mUebertrag = Value
        End Set
    End Property

    ReadOnly Property Neueintragungen() As Integer
        Get
            Neueintragungen = mNeueintragungen
        End Get
    End Property

    ReadOnly Property Summe4a() As Integer
        Get
            Summe4a = mSumme4a
        End Get
    End Property

    ReadOnly Property Summe4b() As Integer
        Get
            Summe4b = mSumme4b
        End Get
    End Property

    ''' <summary>
    ''' A second name for the 4a total. Setting it changes what Summe4a returns, but no result
    ''' changes until BerechneNeu runs.
    ''' </summary>
    Property Zustellungen() As Integer
        Get
            Zustellungen = mSumme4a
        End Get
        Set(ByVal Value As Integer)
            mSumme4a = Value
        End Set
    End Property

    ReadOnly Property Unerledigt() As Integer
        Get
            Unerledigt = mUnerledigt
        End Get
    End Property

    ''' <summary>
    ''' Holds the last match of whatever period was scanned, which may also be the whole year.
    ''' </summary>
    ReadOnly Property LetzteImQuartal() As Integer
        Get
            Return mLetzteImZeitraum
        End Get
    End Property

    ''' <summary>
    ''' Returns the live list, so changes made by a caller affect this instance.
    ''' </summary>
    ReadOnly Property ErgebnisseMonat() As Collections.Generic.List(Of Collections.Generic.List(Of Collections.Generic.List(Of Integer)))
        Get
            ErgebnisseMonat = mErgebnisseMonate
        End Get
    End Property

    ReadOnly Property ErgebnisseQuartal() As Collections.Generic.List(Of Collections.Generic.List(Of Collections.Generic.List(Of Integer)))
        Get
            ErgebnisseQuartal = mErgebnisseQuartal
        End Get
    End Property

    ReadOnly Property BezirkeListe() As String()
        Get
            BezirkeListe = mBezirke
        End Get
    End Property

    ''' <summary>
    ''' Any value outside the enum yields Nothing.
    ''' </summary>
    Default Public ReadOnly Property GetArray(ByVal Array As eArrays) As String()
        Get
            Select Case Array
                Case eArrays.Uebertrag
                    Return mDRUebertrag
                Case eArrays.Abgegebene
                    Return mDRAbgegebene
                Case eArrays.Mehrfacherfassungen
                    Return mDRMehrfacherfassungen
                Case eArrays.Mehrfacherfassungen4a
                    Return mDRMehrfacherfassungen4a
                Case eArrays.Protest
                    Return mDRProtest
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property

    ReadOnly Property DruckHessenAb2020() As Boolean
        Get
            Return mDruckHessen
        End Get
    End Property

    ''' <summary>
    ''' Releases the record number lists and the district list; the counts and tables remain
    ''' readable.
    ''' </summary>
    Private Sub WSClass1_DisposeWS() Handles MyBase.DisposeWS
        mDRUebertrag = Nothing
        mDRAbgegebene = Nothing
        mDRMehrfacherfassungen4a = Nothing
        mDRMehrfacherfassungen = Nothing
        mDRProtest = Nothing
        mBezirke = Nothing
    End Sub
End Class
