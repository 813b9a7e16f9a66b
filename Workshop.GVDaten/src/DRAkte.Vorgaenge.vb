' Builds the booking event list (Vorgaenge) for a case file from its stored amounts, interest
' runs, titles and payments. It does this through repeated calls to MachVorgang and
' MachZinsVorgaenge, each with an amount, a Julian day, a numeric group code, a rate prefix and a
' claim number, all accumulating in the shared Vorg array and ByRef counters. If a complete
' instalment record is stored, totals and daily interest go straight into the m* result fields
' instead. Multiplikator turns a date span into a year fraction for that interest. StringSort
' orders event strings by a table-derived key, using the recursive quicksort StringSortIntern.
Option Strict Off
Option Explicit On

Imports Workshop.WSRtmNet
Imports Signing
Imports System.Runtime.InteropServices

Partial Public Class DRAkte
    Inherits WSDispose
    Implements WSRtmNet.iRecordChecker

    ''' <summary>
    ''' Returns True when Vorg holds a freshly built event list for the caller to process. Returns
    ''' False when the register is DR1, or when the stored instalment summary already produced the
    ''' totals. BisDatum is in and out: a positive value is a fixed end day, 0 means the day of
    ''' GVDatum, -1 means that day plus one. On return it holds the end day used for the interest
    ''' runs. With NurZahlungen_EVGeb set, only mAkte(62) and the payments are posted.
    ''' </summary>
    Private Function MachVorgaenge(ByRef Vorg() As String, ByRef AnzahlVorgaenge As Integer,
                                   ByRef HauptForderungen As Integer, ByRef HauptForderungNr As Integer, ByRef BisDatum As Integer,
                                   ByRef GrosseFord As Boolean, NurZahlungen_EVGeb As Boolean) As Boolean
        Dim cLeer As String = String.Empty
        Dim cVor As String = String.Empty
        Dim Text As String = String.Empty
        Dim Heute As Integer
        Dim HauptFVon As Integer
        Dim HGL As Integer
        Dim xVorgang As Double
        MachVorgaenge = True
        ' Vorg starts with 21 slots and AnzahlVorgaenge counts the entries actually filled by the
        ' MachVorgang calls below.
        ReDim Vorg(20)
        AnzahlVorgaenge = 0
        HauptForderungen = 0

        ' 1 January 1900 is the date given to amounts that have no start day of their own, such as
        ' the principal and lump-sum costs below.
        HauptFVon = JulianDay("01011900")

        ' The result fields are cleared first, so a run that builds events instead of taking the
        ' instalment shortcut never shows totals left over from a previous call.
        mSummeHauptForderung = String.Empty
        mDurchschnittzinsHF = String.Empty
        mSummeKostenVerzinslich = String.Empty
        mDurchschnittzinsKosten = String.Empty
        mSummeKostenUnverzinslich = String.Empty
        mSummeKostenZinsen = String.Empty

        mGesamtForderung = 0
        mGesamtTageszins = 0
        mGesamtSaeumnisZuschlag = 0
        mUeberzahlung = 0
        Dim HauptTage As Double = 0
        Dim HauptTagesfaktor As Double = 0
        Dim BisDatumOrg As Integer
        ' Register DR1 yields no events at all, and the result fields stay in their cleared state.
        If mRegister = Enums.eSperren.DR1 Then
            MachVorgaenge = False
            Exit Function
        End If

        ' The caller's value is kept here because BisDatum is reused below as a running maximum. A
        ' positive caller value finally wins over everything computed.
        BisDatumOrg = BisDatum
        Dim BisDat As Integer
        ' Example: BisDatum = -1 with GVDatum on day 45000 gives BisDat = 45001. A value of 0
        ' gives 45000.
        If BisDatum > 0 Then
            BisDat = BisDatum
        Else
            BisDat = JulianDay(DateTo6(GVDatum))
            If BisDatum = -1 Then
                BisDat += 1
            End If
        End If
        If Not NurZahlungen_EVGeb Then
            ' Erw_Holen fills the 12 fields of Vorg(0..11), so the array is resized to exactly
            ' that before the fetch.
            AnzahlVorgaenge = Erw_Anzahl(Enums.AkteErweiterung.erwRATENZAHLUNG)
            If AnzahlVorgaenge > 0 Then
                ReDim Vorg(11)
                Erw_Holen(Enums.AkteErweiterung.erwRATENZAHLUNG, AnzahlVorgaenge, Vorg, 0, 0)
                ' An empty field 7 marks the instalment record as usable on its own. Principal,
                ' rate, costs and start date are taken from it, and no events are built.
                If Len(Vorg(7)) = 0 Then
                    Vorg(6) = Left(Vorg(6), 8)
                    mSummeHauptForderung = Vorg(0)
                    mDurchschnittzinsHF = Vorg(1)
                    mSummeKostenVerzinslich = Vorg(2)
                    mDurchschnittzinsKosten = Vorg(3)
                    mSummeKostenUnverzinslich = Vorg(4)
                    mSummeKostenZinsen = "0.00"
                    ' Mode 2 returns HauptTage as the year fraction from the start date in Vorg(6)
                    ' to BisDat, and HauptTagesfaktor as one day's share of the end year.
                    Multiplikator(2, Vorg(6), Kalenderday(BisDat), HauptTage, HauptTagesfaktor)
                    ' Example: principal 1000 at rate 5 gives 1000 * 5 * 0.01 = 50 per year. Half
                    ' a year adds 25 to the claim. With a 365-day year, the daily interest is
                    ' 50/365 ≈ 0.137.
                    Dim fTagesZins As Double = Val(Vorg(0)) * Val(Vorg(1)) * 0.01
                    mGesamtForderung = Val(Vorg(5)) + fTagesZins * HauptTage
                    mGesamtTageszins = fTagesZins * HauptTagesfaktor
                    Runden(Curr_Digits, mGesamtForderung)
                    ' The same year-fraction interest is computed for the interest-bearing costs
                    ' in Vorg(2) at rate Vorg(3) and added to both totals.
                    fTagesZins = Val(Vorg(2)) * Val(Vorg(3)) * 0.01
                    mGesamtForderung += fTagesZins * HauptTage
                    mGesamtTageszins += fTagesZins * HauptTagesfaktor
                    Runden(Curr_Digits, mGesamtForderung)
                    ' At this point mGesamtForderung holds only Vorg(5) plus the accrued interest.
                    ' Principal and both cost sums are added only on the next line, so this step
                    ' must stay before it.
                    Runden(Curr_Digits, mGesamtForderung, mSummeHauptForderungZinsen)
                    mGesamtForderung = mGesamtForderung + Val(Vorg(0)) + Val(Vorg(2)) + Val(Vorg(4))
                    Runden(Curr_Digits, mGesamtForderung)
                    Runden(Curr_Digits, mGesamtTageszins)
                    mUeberzahlung = 0
                    ' Gerechnet is set and False returned, so the caller treats the totals as
                    ' final and does not expect an event list.
                    Gerechnet = True
                    MachVorgaenge = False
                    Exit Function
                End If
                ' A record with field 7 filled is not used. The count is reset so the fetched
                ' fields are not counted as events.
                AnzahlVorgaenge = 0
            End If
            ' BisDatum is raised from 1900 to the latest end of any interest run. A run with an
            ' end date counts as the day after that end, and an open run with a start date counts
            ' as BisDat.
            BisDatum = HauptFVon
            Dim den As DRAkte = Me
            Dim ZLs As clsZinslaeufe = den.Zinsen
            Dim ZL As clsZinslauf
            If ZLs IsNot Nothing Then

                For Each ZL In ZLs
                    With ZL
                        If Len(.BisDatum) > 0 Then
                            Heute = JulianDay(.BisDatum) + 1
                            If Heute > BisDatum Then BisDatum = Heute
                        ElseIf Len(.VonDatum) > 0 Then
                            If BisDat > BisDatum Then BisDatum = BisDat
                        End If
                    End With

                Next
            End If
            ' The date pair mAkte(58)/mAkte(59) is treated like one more interest run. With an end
            ' in 59 it counts as the day after it, otherwise as BisDat.
            If Len(mAkte(58)) > 0 Then
                If Len(mAkte(59)) > 0 Then
                    Heute = JulianDay(mAkte(59)) + 1
                Else
                    Heute = BisDat
                End If
                If Heute > BisDatum Then BisDatum = Heute
            End If
            ' Example: BisDat = 45000 and a run ending on day 45100 gives BisDatum = 45101, unless
            ' the caller passed a positive day, which replaces it.
            If BisDatumOrg > 0 Then
                BisDatum = BisDatumOrg
            Else
                If BisDatum < BisDat Then BisDatum = BisDat
            End If

            Heute = BisDatum
            ' Group 255 is the same value that StringSort maps to the key "99" instead of looking
            ' it up in its table.
            HGL = 255
            xVorgang = 0

            cVor = String.Empty

            HauptForderungNr = 0
            ' The first event has a zero amount at the final end day, no rate prefix and claim
            ' number 0.
            MachVorgang(Vorg, AnzahlVorgaenge, xVorgang, cLeer, Heute, HGL, cVor, Text, HauptForderungen, HauptForderungNr)

            ' Run amounts are summed and compared with mAkte(41). Walking from the last run
            ' backwards means that the last base-rate run whose amount equals mAkte(55) is the one
            ' set aside in ZahlenNr. That run is excluded from the sum and posted later on its
            ' own.
            Dim HVErst As Double = WSVal(mAkte(41))
            Dim SummeZahlungen As Double = 0
            Dim ZahlenNr As Integer = 0
            If ZLs IsNot Nothing Then
                For nnn As Integer = ZLs.Count To 1 Step -1
                    With ZLs.Item(nnn)
                        xVorgang = .Betrag
                        If xVorgang = WSVal(mAkte(55)) AndAlso ZahlenNr = 0 AndAlso .Typ = Enums.eZinstypen.TypBasiszins Then
                            ZahlenNr = nnn
                        Else
                            SummeZahlungen += xVorgang
                        End If
                    End With
                Next
            End If

            Runden(Curr_Digits, SummeZahlungen)
            ' Example: mAkte(41) = 1000 with run amounts 300 and 200 posts the remaining 500 on
            ' 1.1.1900 with group 2. Without any run amounts, the full 1000 goes out with group 1
            ' as its own new claim number.
            If SummeZahlungen <= HVErst Then
                HauptForderungNr = 0
                If SummeZahlungen < HVErst Then
                    xVorgang = HVErst - SummeZahlungen
                    Heute = HauptFVon
                    If SummeZahlungen > 0 Then
                        HGL = 2
                    Else
                        HGL = 1

                        HauptForderungNr = HauptForderungen + 1
                    End If
                    cVor = String.Empty
                    MachVorgang(Vorg, AnzahlVorgaenge, xVorgang, cLeer, Heute, HGL, cVor, Text,
                                HauptForderungen, HauptForderungNr)
                End If
                If Not ZLs Is Nothing Then
                    ' Each remaining run with a non-zero amount becomes a claim of its own,
                    ' numbered after the claims counted so far. Zero-amount runs are skipped
                    ' entirely.
                    For ZNr As Integer = 1 To ZLs.Count
                        If ZNr = ZahlenNr Then Continue For
                        With ZLs.Item(ZNr)
                            xVorgang = .Betrag
                            If xVorgang = 0 Then Continue For
                            HauptForderungNr = HauptForderungen + 1
                            If Not GrosseFord Then
                                Dim Hg1 As Integer
                                If .Typ = Enums.eZinstypen.TypSaeumnisZuschlag Then
                                    Hg1 = 30
                                ElseIf .Typ = Enums.eZinstypen.TypSaeumnisSGB Then
                                    Hg1 = 31
                                Else
                                    Hg1 = 1
                                End If
                                Heute = HauptFVon
                                Dim cv As String = String.Empty
                                ' Without GrosseFord, the amount is posted on 1.1.1900 with a
                                ' group chosen by type. Zero-amount interest events follow from
                                ' the run start, with a prefix of one letter picked by type 1 to 4
                                ' from "BSZG" followed by the rate.
                                MachVorgang(Vorg, AnzahlVorgaenge, xVorgang, cLeer, Heute, Hg1, cv, Text, HauptForderungen, HauptForderungNr)
                                Hg1 = 5
                                xVorgang = 0
                                Heute = JulianDay(.VonDatum)
                                If .Typ > 0 AndAlso .Typ <= 4 Then
                                    cVor = Mid$("BSZG", .Typ, 1)
                                Else
                                    cVor = String.Empty
                                End If
                                cVor = cVor & .ZinsSatz
                                Dim BisDataum As Integer
                                If Len(.BisDatum) > 0 Then
                                    ' The interest end is the day after the run's end date. The
                                    ' value 0 stands for an open run, which MachZinsVorgaenge
                                    ' receives alongside the overall BisDatum.
                                    BisDataum = JulianDay(.BisDatum) + 1
                                Else
                                    BisDataum = 0
                                End If

                                MachZinsVorgaenge(cVor, BisDataum, Heute, Vorg, AnzahlVorgaenge, xVorgang, cLeer, BisDatum, Hg1, Text, HauptForderungen, HauptForderungNr)

                            Else

                                ' With GrosseFord, each run becomes a single event at its start
                                ' day, carrying the amount, the plain rate as prefix, and a group
                                ' chosen by the run type.
                                Heute = JulianDay(.VonDatum)
                                Dim cv = .ZinsSatz
                                cVor = cv.ToString
                                Dim BisDataum As Integer
                                If Len(.BisDatum) > 0 Then
                                    BisDataum = JulianDay(.BisDatum) + 1
                                Else
                                    BisDataum = 0
                                End If
                                Dim HG1 As Integer
                                If .Typ = Enums.eZinstypen.TypBasiszins Then
                                    HG1 = 9
                                ElseIf .Typ = Enums.eZinstypen.TypSRFSatz Then
                                    HG1 = 16
                                ElseIf .Typ = Enums.eZinstypen.TypSaeumnisZuschlag Then
                                    HG1 = 30
                                ElseIf .Typ = Enums.eZinstypen.TypSaeumnisSGB Then
                                    HG1 = 31
                                Else
                                    HG1 = 1
                                End If
                                MachVorgang(Vorg, AnzahlVorgaenge, xVorgang, cLeer, Heute, HG1, cVor, Text, HauptForderungen, HauptForderungNr)

                            End If
                        End With
                    Next
                End If
            Else
                ' The run amounts exceed mAkte(41), so mAkte(41) is posted once as claim 1 on
                ' 1.1.1900, with its group taken from the first run's type.
                Heute = HauptFVon
                Dim naechsteNr As Integer = 1
                If Not ZLs Is Nothing Then
                    If ZLs.Count > 0 Then
                        With ZLs.Item(1)
                            Select Case .Typ
                                Case Enums.eZinstypen.TypSaeumnisZuschlag
                                    HGL = 30
                                Case Enums.eZinstypen.TypSaeumnisSGB
                                    HGL = 31
                                Case Enums.eZinstypen.TypBasiszins
                                    HGL = 9
                                Case Enums.eZinstypen.TypSRFSatz
                                    HGL = 16
                                Case Else
                                    HGL = 1

                            End Select
                        End With
                    Else
                        HGL = 1
                    End If
                    xVorgang = HVErst
                    ' Groups 9 and 16 get the fixed prefix CStr(-1 / 8), the same marker this
                    ' method uses again for closing events below.
                    If HGL = 9 OrElse HGL = 16 Then
                        cVor = CStr(-1 / 8)
                    Else
                        cVor = String.Empty
                    End If
                    HauptForderungNr = 1
                    MachVorgang(Vorg, AnzahlVorgaenge, xVorgang, cLeer, Heute, HGL, cVor, Text,
                                HauptForderungen, HauptForderungNr)
                    For ZNr As Integer = 1 To ZLs.Count
                        If ZNr = ZahlenNr Then Continue For
                        With ZLs.Item(ZNr)
                            xVorgang = .Betrag
                            If xVorgang = 0 Then Continue For

                            Heute = JulianDay(.VonDatum)
                            cVor = If(.Typ > 0 AndAlso .Typ <= 4, Mid$("BSZG", .Typ, 1), String.Empty) & .ZinsSatz
                            ' A run whose amount equals mAkte(41) adds interest to claim 1 instead
                            ' of adding a new claim.
                            If xVorgang = HVErst Then
                                HauptForderungNr = 1
                                xVorgang = 0
                                HGL = 5
                                Dim BisDataum As Integer
                                If Len(.BisDatum) > 0 Then
                                    BisDataum = JulianDay(.BisDatum) + 1
                                    ' The run end is dropped (0) when it reaches the overall end
                                    ' day or the day of mAkte(2), so interest then simply runs to
                                    ' the overall end.
                                    If BisDataum >= BisDatum OrElse BisDataum >= JulianDay(mAkte(2)) Then
                                        BisDataum = 0
                                    End If
                                Else
                                    BisDataum = 0
                                End If
                                If GrosseFord Then
                                    Dim cv = .ZinsSatz
                                    cVor = cv.ToString
                                    MachVorgang(Vorg, AnzahlVorgaenge, xVorgang, cLeer, Heute, HGL, cVor, Text, HauptForderungen, HauptForderungNr)
                                    ' ZNr < ZLs.Count guards the look-ahead at the next run. If
                                    ' this run ends before the next one starts, a closing event
                                    ' with the -1/8 prefix is placed at the end day.
                                    If BisDataum > 0 AndAlso ZNr < ZLs.Count Then
                                        If BisDataum < JulianDay(ZLs(ZNr + 1).VonDatum) Then
                                            Heute = BisDataum
                                            cVor = CStr(-1 / 8)
                                            MachVorgang(Vorg, AnzahlVorgaenge, xVorgang, cLeer, Heute, HGL, cVor, Text, HauptForderungen, HauptForderungNr)
                                        End If
                                    End If
                                Else
                                    MachZinsVorgaenge(cVor, BisDataum, Heute, Vorg, AnzahlVorgaenge, xVorgang, cLeer, BisDatum, HGL, Text, HauptForderungen, HauptForderungNr)
                                End If

                            Else

                                ' Run types not listed here keep the HGL value from the previous
                                ' step.
                                Select Case .Typ
                                    Case Enums.eZinstypen.TypKeinTyp
                                        HGL = 1
                                    Case Enums.eZinstypen.TypBasiszins
                                        HGL = 9
                                    Case Enums.eZinstypen.TypSRFSatz
                                        HGL = 16
                                    Case Enums.eZinstypen.TypSaeumnisSGB
                                        HGL = 31
                                    Case Enums.eZinstypen.TypSaeumnisZuschlag
                                        HGL = 30
                                End Select
                                ' Without GrosseFord the amount is posted negated. With GrosseFord
                                ' it stays positive, and group 1 becomes 8.
                                If Not GrosseFord Then
                                    xVorgang = -xVorgang
                                Else
                                    xVorgang = xVorgang
                                    If HGL = 1 Then HGL = 8
                                End If
                                ' Claims after the first are numbered 2, 3, … by naechsteNr,
                                ' independently of HauptForderungen.
                                naechsteNr += 1
                                HauptForderungNr = naechsteNr
                                MachVorgang(Vorg, AnzahlVorgaenge, xVorgang, cLeer, Heute, HGL, cVor, Text, HauptForderungen, HauptForderungNr)
                                ' For GrosseFord, every group except 8 gets a second event with
                                ' group 12 and the amount negated back, at the same day.
                                If GrosseFord Then
                                    If HGL <> 8 Then
                                        HGL = 12
                                        xVorgang = -xVorgang
                                        Dim BisDataum As Integer = JulianDay(.BisDatum)
                                        MachVorgang(Vorg, AnzahlVorgaenge, xVorgang, cLeer, Heute, HGL, cVor, Text, HauptForderungen, HauptForderungNr)
                                    End If
                                End If
                                HGL = 5
                                xVorgang = 0
                                Dim BisDat1050 As Integer
                                If Len(.BisDatum) > 0 Then
                                    BisDat1050 = JulianDay(.BisDatum) + 1
                                Else
                                    BisDat1050 = 0
                                End If

                                ' Only untyped, base-rate and SRF-rate runs get interest events.
                                ' The two surcharge types get none.
                                Select Case .Typ
                                    Case Enums.eZinstypen.TypKeinTyp, Enums.eZinstypen.TypBasiszins, Enums.eZinstypen.TypSRFSatz
                                        MachZinsVorgaenge(cVor, BisDat1050, Heute, Vorg, AnzahlVorgaenge, xVorgang, cLeer, BisDatum, HGL, Text, HauptForderungen, HauptForderungNr)
                                    Case Enums.eZinstypen.TypSaeumnisZuschlag, Enums.eZinstypen.TypSaeumnisSGB
                                End Select

                            End If
                        End With
                    Next
                End If
            End If

            xVorgang = WSVal(mAkte(54))
            ' A non-zero Double converts to True here.
            If xVorgang Then
                If Not ZLs Is Nothing Then
                    With ZLs
                        If .Count > 0 Then
                            If Len(.Item(1).VonDatum) > 0 Then
                                Heute = JulianDay(.Item(1).VonDatum)
                                Dim ld = JulianDay(mAkte(2)) - 1
                                If Heute > ld Then Heute = ld
                            Else
                                Heute = HauptFVon
                            End If
                        Else
                            Heute = HauptFVon
                        End If
                    End With
                Else
                    Heute = HauptFVon
                End If
                HauptForderungNr = 1
                HGL = 14
                cVor = String.Empty
                MachVorgang(Vorg, AnzahlVorgaenge, xVorgang, cLeer, Heute, HGL, cVor, Text, HauptForderungen, HauptForderungNr)

            End If
            ' The start day for mAkte(56)+mAkte(57) comes from the first title with code 5. It is
            ' replaced by nebstProzentZinsenVom when that is earlier or no such title exists, and
            ' falls back to the first title's date.
            xVorgang = WSVal(mAkte(56)) + WSVal(mAkte(57))

            If xVorgang Then
                Heute = 0
                Dim ti = Titel
                For t As Integer = 1 To ti.Count
                    With ti.Item(t)
                        If .TitelCode = 5 Then
                            Heute = JulianDay(.Datum)
                            Exit For
                        End If
                    End With
                Next

                Dim NebstZinsenTag As Integer = JulianDay(nebstProzentZinsenVom)
                If NebstZinsenTag > 0 AndAlso (NebstZinsenTag < Heute OrElse Heute = 0) Then
                    Heute = NebstZinsenTag
                End If
                Dim cd = Titel
                If Heute = 0 AndAlso cd.Count > 0 Then Heute = JulianDay(cd.Item(1).Datum)

                ' Example: AbDatum = 45000 puts Heute at 44990. When no date was found, both
                ' become 1.1.1900 and no shift happens.
                Dim AbDatum As Integer
                If Heute = 0 Then
                    Heute = HauptFVon
                    AbDatum = Heute
                Else
                    AbDatum = Heute
                    Heute = Heute - 10
                End If
                ' With type 1 and GrosseFord, the amount is posted 10 days before AbDatum with the
                ' -1/8 prefix. A zero-amount event at AbDatum then carries the rate
                ' nebstProzentZinsen. Both events use a new claim number and group 29.
                If CInt(nebstProzentZinsenTyp) = 1 AndAlso GrosseFord Then

                    HGL = 29
                    HauptForderungNr = HauptForderungen + 1

                    If Heute < AbDatum Then
                        cVor = CStr(-1 / 8)
                        MachVorgang(Vorg, AnzahlVorgaenge, xVorgang, cLeer, Heute, HGL, cVor, Text, HauptForderungen, HauptForderungNr)
                        HGL = 5
                        Heute = AbDatum
                        xVorgang = 0
                    End If

                    cVor = CStr(nebstProzentZinsen)

                    MachVorgang(Vorg, AnzahlVorgaenge, xVorgang, cLeer, Heute, HGL, cVor, Text, HauptForderungen, HauptForderungNr)

                    ' A closing -1/8 event is added on the day after nebstProzentZinsenBis, but
                    ' only when that day lies before both the overall end and mAkte(2).
                    If Len(nebstProzentZinsenBis) > 0 Then
                        Heute = JulianDay(nebstProzentZinsenBis) + 1
                        If Heute < BisDatum AndAlso Heute < JulianDay(mAkte(2)) Then
                            HGL = 5
                            cVor = CStr(-1 / 8)
                            MachVorgang(Vorg, AnzahlVorgaenge, xVorgang, cLeer, Heute, HGL, cVor, Text, HauptForderungen, HauptForderungNr)
                        End If
                    End If
                Else
                    ' Here the amount is posted with group 3 and no claim number.
                    HauptForderungNr = 0
                    HGL = 3

                    NebstZinsenTag = JulianDay(nebstProzentZinsenVom)
                    ' When interest starts on the claim date with type 0, one event carries
                    ' the rate from mAkte(67). Otherwise the claim is posted without a rate
                    ' and a separate interest run starts at NebstZinsenTag.
                    If NebstZinsenTag = Heute AndAlso CInt(nebstProzentZinsenTyp) = 0 Then

                        cVor = mAkte(67)

                        MachVorgang(Vorg, AnzahlVorgaenge, xVorgang, cLeer, Heute, HGL, cVor, Text, HauptForderungen, HauptForderungNr)

                    Else

                        cVor = String.Empty
                        MachVorgang(Vorg, AnzahlVorgaenge, xVorgang, cLeer, Heute, HGL, cVor, Text, HauptForderungen, HauptForderungNr)
                        ' The separate interest run uses group 6 with a zero amount. It ends the
                        ' day after nebstProzentZinsenBis, or stays open (0) when that date is
                        ' empty.
                        If NebstZinsenTag > 0 Then
                            Heute = NebstZinsenTag
                            cVor = mAkte(67)
                            HGL = 6
                            xVorgang = 0
                            Dim BisDataum1050 As Integer
                            If Len(nebstProzentZinsenBis) > 0 Then
                                BisDataum1050 = JulianDay(nebstProzentZinsenBis) + 1
                            Else
                                BisDataum1050 = 0
                            End If
                            MachZinsVorgaenge(cVor, BisDataum1050, Heute, Vorg, AnzahlVorgaenge, xVorgang, cLeer, BisDatum, HGL, Text, HauptForderungen, HauptForderungNr)
                        End If
                    End If
                End If
            End If

            ' The run set aside earlier posts mAkte(55) as a new claim with group 29 at the run's
            ' start. With GrosseFord it carries the rate and the text "vorger. Mahnkosten".
            ' Without GrosseFord, separate zero-amount interest events follow.
            If ZahlenNr > 0 Then
                With ZLs.Item(ZahlenNr)
                    If GrosseFord Then
                        xVorgang = WSVal(mAkte(55))
                        HGL = 29
                        HauptForderungNr = HauptForderungen + 1
                        Heute = JulianDay(.VonDatum)
                        cVor = .ZinsSatz.ToString
                        Text = "vorger. Mahnkosten"
                        MachVorgang(Vorg, AnzahlVorgaenge, xVorgang, cLeer, Heute, HGL, cVor, Text, HauptForderungen, HauptForderungNr)
                    Else
                        HauptForderungNr = HauptForderungen + 1
                        HGL = 29
                        Heute = JulianDay(.VonDatum)
                        cVor = String.Empty
                        xVorgang = WSVal(mAkte(55))
                        MachVorgang(Vorg, AnzahlVorgaenge, xVorgang, cLeer, Heute, HGL, cVor, Text, HauptForderungen, HauptForderungNr)
                        If .Typ > 0 AndAlso .Typ <= 4 Then
                            cVor = Mid$("BSZG", .Typ, 1)
                        Else
                            cVor = String.Empty
                        End If
                        cVor = cVor & .ZinsSatz
                        HGL = 5
                        xVorgang = 0
                        MachZinsVorgaenge(cVor, If(String.IsNullOrEmpty(.BisDatum), 0, JulianDay(.BisDatum) + 1), Heute, Vorg, AnzahlVorgaenge, xVorgang, cLeer, BisDatum, HGL, Text, HauptForderungen, HauptForderungNr)
                    End If
                    ' When the set-aside run has an end date that lies before the overall end and
                    ' mAkte(2), a closing -1/8 event is placed on the day after it.
                    If Len(.BisDatum) > 0 Then
                        Heute = JulianDay(.BisDatum) + 1
                        If Heute < BisDatum AndAlso Heute < JulianDay(mAkte(2)) Then
                            HGL = 5
                            cVor = CStr(-1 / 8)
                            MachVorgang(Vorg, AnzahlVorgaenge, xVorgang, cLeer, Heute, HGL, cVor, Text, HauptForderungen, HauptForderungNr)
                        End If
                    End If
                End With
                ' mAkte(55) was already posted with the set-aside run, so it is left out of this
                ' sum. Otherwise it is included.
                xVorgang = WSVal(mAkte(60)) + WSVal(mAkte(61))
            Else
                xVorgang = WSVal(mAkte(55)) + WSVal(mAkte(60)) + WSVal(mAkte(61))
            End If
            ' The summed cost amounts are posted on 1.1.1900 with group 2 and no claim number. The
            ' same group and prefix also serve the next two steps.
            cVor = String.Empty
            HGL = 2
            HauptForderungNr = 0
            If xVorgang Then
                Heute = HauptFVon
                MachVorgang(Vorg, AnzahlVorgaenge, xVorgang, cLeer, Heute, HGL, cVor, Text, HauptForderungen, HauptForderungNr)
            End If

            xVorgang = WSVal(mAkte(62))
            If xVorgang Then
                ' mAkte(62) is dated the day before the day of mAkte(2).
                Heute = JulianDay(mAkte(2)) - 1
                MachVorgang(Vorg, AnzahlVorgaenge, xVorgang, cLeer, Heute, HGL, cVor, Text, HauptForderungen, HauptForderungNr)

            End If
            xVorgang = WSVal(mAkte(64))


            If xVorgang Then
                ' The text in mAkte(63), upper-cased, decides the posting. Text containing "TITUL"
                ' posts mAkte(64) to claim 1 with group 14 at the day left by the preceding steps.
                ' Text containing "TAGESZINS" posts nothing. Anything else posts it on 1.1.1900
                ' with group 2.
                Dim UText As String = UCase(mAkte(63))
                If InStr(1, UText, "TITUL") > 0 Then
                    HauptForderungNr = 1
                    HGL = 14
                    MachVorgang(Vorg, AnzahlVorgaenge, xVorgang, cLeer, Heute, HGL, cVor, Text, HauptForderungen, HauptForderungNr)
                ElseIf InStr(UText, "TAGESZINS") = 0 Then
                    Heute = HauptFVon
                    MachVorgang(Vorg, AnzahlVorgaenge, xVorgang, cLeer, Heute, HGL, cVor, Text, HauptForderungen, HauptForderungNr)
                End If
            End If

            'Ab hier Zahlungen bzw. Gebühreneinzahlung
        Else

            xVorgang = WSVal(mAkte(62))

            If xVorgang Then
                cVor = String.Empty
                HGL = 2
                HauptForderungNr = 0
                ' In the payments-only mode, mAkte(62) is dated at the EV opening day when
                ' StatistikAlt reports one, otherwise the day before mAkte(2).
                If StatistikAlt.EVEroeffnet Then
                    Heute = JulianDay(StatistikAlt.EVEroeffnetAm)
                Else
                    Heute = JulianDay(mAkte(2)) - 1
                End If
                MachVorgang(Vorg, AnzahlVorgaenge, xVorgang, cLeer, Heute, HGL, cVor, Text, HauptForderungen, HauptForderungNr)
            End If

        End If

        ' Payments are appended in both modes, each with group 4, no claim number, its own date
        ' and its amount unchanged.
        For Each EW As clsEineZahlung In Me.Zahlungen

            HGL = 4

            With EW
                Heute = JulianDay(.Datum)
                HauptForderungNr = 0
                xVorgang = .Betrag
            End With

            MachVorgang(Vorg, AnzahlVorgaenge, xVorgang, cLeer, Heute, HGL, cVor, Text, HauptForderungen, HauptForderungNr)
        Next
    End Function

    ''' <summary>
    ''' Dates are DDMMYYYY strings, so Mid$(…, 5) yields the year. Mode 1 gives 100/36000 per day
    ''' times the inclusive day count from DifDateB. Any other mode returns a year fraction in
    ''' Faktor and one day of the end year in TagesFaktor.
    ''' </summary>
    Public Sub Multiplikator(ByVal Modus As Integer, ByVal VonDatum As String, ByVal BisDatum As String, ByRef Faktor As Double, Optional ByRef TagesFaktor As Double = 0)

        Dim vorj, bisj As String

        Select Case Modus
            Case Is = 1 'Modus 1 wird noch nicht verwendet.Tageszinssatz bezogen auf Top 
                TagesFaktor = 100 / 36000
                Faktor = TagesFaktor * (DifDateB(VonDatum, BisDatum) + 1)
            Case Else
                vorj = Mid$(VonDatum, 5)
                bisj = Mid$(BisDatum, 5)
                ' If DifDateC yields 364 from 1 January to 31 December of the end year,
                ' TagesFaktor is 1/365.
                TagesFaktor = 1 / (DifDateC("0101" & bisj, "3112" & bisj) + 1)

                If vorj = bisj Then
                    Faktor = TagesFaktor * DifDateC(VonDatum, BisDatum)
                Else

                    ' Across years the fraction is built from three parts: the share of the start
                    ' year from VonDatum to its 31 December inclusive, the share of the end year
                    ' up to BisDatum, and the whole years in between. Example: a 2021 start and a
                    ' 2023 end add 2023 − 2021 − 1 = 1 full year.
                    Faktor = (DifDateC(VonDatum, "3112" & vorj) + 1) / (DifDateC("0101" & vorj, "3112" & vorj) + 1) +
                             DifDateC("0101" & bisj, BisDatum) * TagesFaktor + Val(bisj) - Val(vorj) - 1
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Sortiert die im Array übergebenen Voirgänge an Hand der Gebühren-Nr
    ''' innerhalb eines Datums
    ''' </summary>
    Private Sub StringSort(ByRef Feld() As String, ByVal Von As Integer, ByVal Bis As Integer)
        Dim i As Integer
        Dim s As String, h As String
        Dim gr As Integer
        ' Each non-empty entry gets a two-character key inserted after its seventh character. The
        ' key is read from the lookup string at position gr*2−1, where gr is the code of the
        ' eighth character; gr = 3, for example, reads positions 5 and 6. Empty entries stay empty
        ' and so sort ahead of all others.
        For i = Von To Bis
            s = Feld(i)
            If Len(s) > 0 Then
                gr = AscW(Mid$(s, 8, 1))
                If gr <> 255 Then
                    h = Mid$("01353341515242310253992143325403042210111213141516171819340506", gr * 2 - 1, 2)
                Else
                    h = "99"
                End If
                s = Left$(s, 7) & h & Mid$(s, 8)
                Feld(i) = s
            End If
        Next
        ' Plain string comparison after the insert orders entries by their first seven characters,
        ' then by the key, then by the rest.
        StringSortIntern(Feld, Von, Bis)
        For i = Von To Bis
            s = Feld(i)
            If Len(s) > 0 Then
                ' Dropping characters 8 and 9 removes the inserted key and restores each entry
                ' exactly.
                s = Left$(s, 7) & Mid$(s, 10)
                Feld(i) = s
            End If
        Next
    End Sub

    ''' <summary>
    ''' In-place quicksort of Feld(Von..Bis) using VB string comparison. The left part is sorted
    ''' recursively, and the loop continues on the right part by moving Von up to i.
    ''' </summary>
    Private Sub StringSortIntern(ByRef Feld() As String, ByVal Von As Integer, ByVal Bis As Integer)
        Dim i As Integer
        Dim h As String
        Dim j, k As Integer
        i = Von
        While i < Bis
            ' j is the index of the pivot element and is compared directly at each step, so it
            ' must follow that element when a swap moves it (the updates of j below).
            j = (IntVal(Von) + IntVal(Bis)) \ 2
            k = Bis
            While i <= k
                ' The bounds i < Bis and k > Von keep both scans inside the range even when every
                ' element equals the pivot.
                While Feld(i) < Feld(j) And i < Bis
                    i += 1
                End While
                While Feld(k) > Feld(j) And k > Von
                    k -= 1
                End While
                If i <= k Then
                    If i <> k Then
                        h = Feld(k)
                        Feld(k) = Feld(i)
                        Feld(i) = h
                        If i = j Then
                            j = k
                        ElseIf k = j Then
                            j = i
                        End If
                    End If
                    i += 1
                    k -= 1
                End If
            End While
            If Von < k Then StringSortIntern(Feld, Von, k)
            Von = i
        End While
    End Sub

    Public Property Zahlungsempfaenger As ZahlungswegAdresse
        Get
            ' The stored choice at ErwInfo(6, 0) selects the address. When it is not positive, Get
            ' ends without a Return and yields Nothing.
            Dim r = CType(ErwInfo(6, 0), Enums.eZahlungsweg)
            If r > 0 Then Return Zahlungsweg(r)
        End Get
        Set(value As ZahlungswegAdresse)
            ' Assignment always stores under ZEmpfaenger, whatever choice ErwInfo currently holds.
            Zahlungsweg(Enums.eZahlungsweg.ZEmpfaenger) = value
        End Set
    End Property


End Class
