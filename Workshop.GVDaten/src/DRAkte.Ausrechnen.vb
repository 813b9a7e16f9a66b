' Turns the claim's bookings into a sorted list of fixed-width record strings and evaluates them.
' MachVorgang packs one record: a 7-digit day number, one code character, a 15-character amount, a
' 6-character rate text, a 3-digit main-claim number, then the booking text. MachZinsVorgaenge
' splits one interest period into several such records where market rates change.
' AusrechnenForderung sorts the records that MachVorgaenge supplies, feeds them in date order to
' the Ber_ routines that fill per-claim arrays, and totals those arrays into a clsSaldo.
' MachFord367Kette sorts the same kind of list and copies it into a string table.
Option Strict Off
Option Explicit On

Imports Workshop.WSRtmNet

Partial Public Class DRAkte
    Inherits WSDispose
    Implements iRecordChecker

    ''' <summary>
    ''' Each record is parsed back from the fixed-width layout, and Ber_BisDatum is called for every
    ''' record before its code is dispatched. The OBERGRENZE code closes the run with Ber_Saldo. The
    ''' totals read array index 0 as costs and indexes 1 to EndGeldManCode as main claims.
    ''' </summary>
    Public Function AusrechnenForderung(ByRef BisDatum As Integer) As clsSaldo
        Dim AnzahlVorgaenge As Integer
        Dim EndGeldManCode As Integer
        Dim ZinsSatz As Double
        Dim AnzGeldmanSaetze As Integer
        Dim Zinstyp As String
        Dim AktZinstyp As Enums.eZinstypen
        Dim SingleVorgang As String
        Dim Datum As Integer
        Dim code As FordEnums.eCodetypen
        Dim Betrag As Double
        Dim ZinsDays As Double
        Dim Zins As Double
        Dim HFArray() As Double
        Dim HFNum As Integer
        Dim cZinsMonate As Double
        Dim ZinsMonate() As Double
        Dim Zinstypen() As Enums.eZinstypen
        Dim HFDatumArray() As String
        Dim HFZaehlerArray() As Integer
        Dim SaeumnisZins As Double
        Dim KostenZinsarray As Double()
        Dim NaechstesKostenVorgangsDatum As String
        Dim ZinsenArray() As Double
        Dim Vorgang() As String = Nothing
        Dim PDatum As Integer
        Dim ZahlungenNachZahlungszeitRausrechnen As Boolean = False

        ' When MachVorgaenge returns False nothing here is computed, and the result below is built
        ' from the member fields as they already stand.
        If MachVorgaenge(Vorgang, AnzahlVorgaenge, _
                         EndGeldManCode, HFNum, BisDatum, _
                         ZahlungenNachZahlungszeitRausrechnen, False) Then

            BGB367ZinsMerker = Allgemein.Schalter.BGB367ZinsMerker
            ' Each record starts with its zero-padded date followed by its code character, so
            ' sorting the strings puts the records in date order and then code order for the Ber_
            ' routines.
            StringSort(Vorgang, 1, AnzahlVorgaenge)

            ' The arrays get EndGeldManCode + 1 slots so the totals can use index 0 for costs and
            ' 1 to EndGeldManCode for the main claims.
            ReDim ZinsMonate(EndGeldManCode)
            ReDim Zinstypen(EndGeldManCode)
            ReDim HFArray(EndGeldManCode)
            ReDim HFDatumArray(EndGeldManCode)
            ReDim HFZaehlerArray(EndGeldManCode)
            ReDim ZinsenArray(EndGeldManCode)
            ReDim KostenZinsarray(EndGeldManCode)
            SaeumnisZins = 0
            mUeberzahlung = 0
            NaechstesKostenVorgangsDatum = clsCommon.Kalenderday(Datum)
            PDatum = 2

            For VorgangsListeLfd As Integer = 1 To AnzahlVorgaenge
                ' ----- Herausziehen die Daten
                SingleVorgang = Vorgang(VorgangsListeLfd)
                ' Positions 1-7 are the day number, 8 the code character, 9-23 the amount, 24-29
                ' the rate text and 30-32 the main-claim number, matching what MachVorgang writes.
                ' Zinstyp here holds the record's calendar date, not a rate type.
                Zinstyp = clsCommon.Kalenderday(clsRtm.IntVal(Left(SingleVorgang, 7)))
                code = CType(clsRtm.ByteVal(SingleVorgang, 8), FordEnums.eCodetypen)
                Betrag = clsRtm.WSVal(Mid(SingleVorgang, 9, 15))
                ZinsSatz = clsRtm.WSVal(Mid(SingleVorgang, 24, 6))
                HFNum = clsRtm.IntVal(Mid(SingleVorgang, 30, 3))
                ' ----- Beginn der eigentlichen "Ausrechnerei"
                Ber_BisDatum(PDatum, NaechstesKostenVorgangsDatum, Zinstyp, cZinsMonate, ZinsDays, EndGeldManCode, AnzGeldmanSaetze, ZinsMonate, Zinstypen, HFArray, KostenZinsarray, HFDatumArray, ZinsenArray, HFZaehlerArray)
                ' Assigned after Ber_BisDatum, so each call receives the previous record's date
                ' alongside the current record's date.
                NaechstesKostenVorgangsDatum = Zinstyp
                Select Case code
                    ' These codes and the next group take no action.
                    Case FordEnums.eCodetypen.ZAHF, FordEnums.eCodetypen.HFZ, FordEnums.eCodetypen.ZMIN, FordEnums.eCodetypen.Saldo
                    Case FordEnums.eCodetypen.HFPLUS, FordEnums.eCodetypen.ZABGB497, FordEnums.eCodetypen.ZMAX
                        ' --- Uninteressante Codes
                    Case FordEnums.eCodetypen.HF, FordEnums.eCodetypen.KV, FordEnums.eCodetypen.HFD, FordEnums.eCodetypen.HFL, FordEnums.eCodetypen.KVB To FordEnums.eCodetypen.HFSGB
                        Ber_HF(ZinsMonate, HFNum, Betrag, code, AktZinstyp, Zinstypen, HFArray, ZinsSatz, HFDatumArray, NaechstesKostenVorgangsDatum, HFZaehlerArray)
                    Case FordEnums.eCodetypen.KU
                        ' --- Kostenunverzinslich
                        Ber_KU(SaeumnisZins, Betrag)
                    Case FordEnums.eCodetypen.ZA
                        '' ----- Zinsabweichung
                        Ber_ZA(Zins, Betrag, EndGeldManCode, ZinsMonate, ZinsenArray, Zinstypen, KostenZinsarray, SaeumnisZins)
                    Case FordEnums.eCodetypen.ZAEH, FordEnums.eCodetypen.ZAEK
                        ' --- Enddatum Hauptforderung Zinsabweichung
                        Ber_ZAEH(HFArray, HFNum, ZinsSatz, HFDatumArray, NaechstesKostenVorgangsDatum, HFZaehlerArray)
                    Case FordEnums.eCodetypen.ZPLUS
                        Ber_ZPlus(ZinsenArray, HFNum, Betrag, EndGeldManCode, ZinsMonate, Zinstypen, KostenZinsarray, SaeumnisZins)

                    Case FordEnums.eCodetypen.OBERGRENZE
                        ' --- Endzeichen
                        Ber_Saldo(EndGeldManCode, ZinsMonate, ZinsenArray, Zinstypen, KostenZinsarray, SaeumnisZins)
                        ' Exit For stops at the end marker, so any records sorted after it are
                        ' ignored.
                        Exit For

                End Select
            Next  ' Vorgaenge durchlaufen

            Dim Hauptsumme As Double
            Dim HSumZins As Double
            Dim KostSummeVerzinslich As Double
            Dim KostSummeUNverzinslich As Double
            ' Only positive ZinsMonate entries count toward the main-claim sum, while interest is
            ' summed regardless of sign. Cost interest of claims typed TypSaeumnisZuschlag or
            ' TypSaeumnisSGB goes to the non-interest-bearing total.
            For I As Integer = 1 To EndGeldManCode
                If ZinsMonate(I) > 0 Then Hauptsumme += ZinsMonate(I)
                HSumZins += ZinsenArray(I)
                If Zinstypen(I) = Enums.eZinstypen.TypSaeumnisZuschlag OrElse Zinstypen(I) = Enums.eZinstypen.TypSaeumnisSGB Then
                    KostSummeUNverzinslich += KostenZinsarray(I)
                Else
                    KostSummeVerzinslich += KostenZinsarray(I)
                End If
            Next
            clsRtm.Runden(Workshop.WSRtmNet.clsCommon.Curr_Digits, Hauptsumme, mSummeHauptForderung)
            clsRtm.Runden(Workshop.WSRtmNet.clsCommon.Curr_Digits, HSumZins, mSummeHauptForderungZinsen)
            clsRtm.Runden(Workshop.WSRtmNet.clsCommon.Curr_Digits, ZinsMonate(0), mSummeKostenVerzinslich)
            clsRtm.Runden(Workshop.WSRtmNet.clsCommon.Curr_Digits, ZinsenArray(0), mSummeKostenZinsen)
            clsRtm.Runden(Workshop.WSRtmNet.clsCommon.Curr_Digits, SaeumnisZins, mSummeKostenUnverzinslich)
            ' The calculation is reported as reaching the day before BisDatum.
            mGerechnetBis = clsCommon.Kalenderday(BisDatum - 1)
            ' mGerechnetBis from position 5 on is taken as the year, so prefixing 3112 gives 31
            ' December of that year, and its day of year (365 or 366) serves as the year length.
            Dim DayOfYear As Double = Workshop.WSRtmNet.clsCommon.DayOfYear("3112" & Mid(mGerechnetBis, 5))
            ' A zero principal yields an empty rate instead of a division by zero. For example, a
            ' sum of 0.137, a principal of 1000 and a 365-day year give 0.137 * 100 * 365 / 1000 =
            ' 5.0005, which is then rounded to Curr_Digits + 1 places.
            If Hauptsumme <> 0 Then
                ' ----- Durchschnittszins HF: =(SummeKosten * 100 * TageJahr) / SummeHauptForderung
                clsRtm.Runden(Workshop.WSRtmNet.clsCommon.Curr_Digits + 1, KostSummeVerzinslich * 100 * DayOfYear / Hauptsumme, mDurchschnittzinsHF)
            Else
                mDurchschnittzinsHF = String.Empty
            End If
            ' Same formula for costs, using index 0 of the cost interest and principal arrays.
            If ZinsMonate(0) <> 0 Then
                ' ----- Durchschnittszins Kosten
                clsRtm.Runden(Workshop.WSRtmNet.clsCommon.Curr_Digits + 1, KostenZinsarray(0) * 100 * DayOfYear / ZinsMonate(0), mDurchschnittzinsKosten)
            Else
                mDurchschnittzinsKosten = String.Empty
            End If

            ' ----- enddings
            ZinsMonate = Nothing : Zinstypen = Nothing : HFArray = Nothing : HFDatumArray = Nothing : HFZaehlerArray = Nothing : ZinsenArray = Nothing : KostenZinsarray = Nothing : Vorgang = Nothing
        End If

        ' Runs even when MachVorgaenge returned False, so Gerechnet is set and the Saldo carries
        ' whatever the member fields held before.
        Gerechnet = True
        mForderungBisDatum = mGesamtForderung
        ' Each Saldo number is read back from the rounded string fields via WSVal, so it carries
        ' the rounding applied above.
        Dim Saldo As New clsSaldo
        With Saldo
            .TagesZahl = BisDatum
            .HauptForderung = Workshop.WSRtmNet.clsRtm.WSVal(mSummeHauptForderung)
            .ZinsSatzHF = Workshop.WSRtmNet.clsRtm.WSVal(mDurchschnittzinsHF)
            .KostenVerzinslich = Workshop.WSRtmNet.clsRtm.WSVal(mSummeKostenVerzinslich)
            .ZinsSatzKosten = Workshop.WSRtmNet.clsRtm.WSVal(mDurchschnittzinsKosten)
            .KostenUnverzinslich = Workshop.WSRtmNet.clsRtm.WSVal(mSummeKostenUnverzinslich)
            .ZinsenHF = Workshop.WSRtmNet.clsRtm.WSVal(mSummeHauptForderungZinsen)
            .ZinsenKosten = Workshop.WSRtmNet.clsRtm.WSVal(mSummeKostenZinsen)
            .TagesZins = mGesamtTageszins
            .MonatsZuschlag = mGesamtSaeumnisZuschlag
        End With
        Return Saldo
    End Function

    ''' <summary>
    ''' Neue 367 Routine
    ''' </summary>
    Public Sub MachFord367Kette(ByRef Kette(,) As String, ByVal NurZahlungen_EVGeb As Boolean)
        Dim VorgaengeAnz As Integer
        Dim Vorgang() As String = Nothing
        Dim SingleVorgang As String
        Dim KDatum As String
        Dim code As Integer
        Dim betrag As Double
        Dim SatzA As Double
        Dim HFZ As Integer
        Dim BTxt As String
        Dim HauptForderungen As Integer = 0
        Dim EndGeldManCode As Integer = 0
        Dim BisDatum As Integer = 0
        Dim ZahlungNachZahlungszeitRausrechnen As Boolean = True
        ' Payments after the payment time are excluded here and BisDatum is 0. The Boolean result
        ' is not checked; only the record count decides whether a table is built.
        Call MachVorgaenge(Vorgang, VorgaengeAnz, EndGeldManCode, HauptForderungen, BisDatum, ZahlungNachZahlungszeitRausrechnen, NurZahlungen_EVGeb)
        If VorgaengeAnz > 0 Then
            ' Rows are the second dimension because ReDim Preserve may only change the last one,
            ' which the end-marker trim relies on. Column 7 is allocated but never filled, and
            ' column 2 is always empty.
            ReDim Kette(7, VorgaengeAnz - 1)
            StringSort(Vorgang, 1, VorgaengeAnz)
            For VorgangsListeLfd As Integer = 1 To VorgaengeAnz
                SingleVorgang = Vorgang(VorgangsListeLfd)
                KDatum = clsCommon.Kalenderday(clsRtm.IntVal(Left(SingleVorgang, 7)))
                code = clsRtm.ByteVal(SingleVorgang, 8)
                betrag = clsRtm.WSVal(Mid(SingleVorgang, 9, 15))
                SatzA = clsRtm.WSVal(Mid(SingleVorgang, 24, 6))
                HFZ = clsRtm.IntVal(Mid(SingleVorgang, 30, 3))
                BTxt = Mid(SingleVorgang, 33)
                ' Code 255 is the end marker. If it is the first record, Kette becomes Nothing;
                ' otherwise the table is cut to the rows before it, dropping the marker and
                ' everything after.
                If code = 255 Then
                    ' ----- Endmarkierung vorhanden
                    If VorgangsListeLfd = 1 Then
                        Kette = Nothing
                    Else
                        ReDim Preserve Kette(7, VorgangsListeLfd - 2)
                    End If
                    Exit For
                End If
                ' A code 1 record with a negative amount is listed as code 8 with the positive
                ' amount; for example, code 1 with -25.50 becomes code 8 with 25.50.
                If code = 1 AndAlso betrag < 0 Then
                    code = 8
                    betrag = betrag * -1
                End If
                Kette(0, VorgangsListeLfd - 1) = KDatum
                ' ----- Vorsichtshalber Code so belassen
                Kette(1, VorgangsListeLfd - 1) = code
                Kette(2, VorgangsListeLfd - 1) = String.Empty
                Kette(3, VorgangsListeLfd - 1) = CStr(HFZ)
                ' Format follows the current culture's decimal separator, with two places for
                ' amounts and three for the rate.
                Kette(4, VorgangsListeLfd - 1) = Format(betrag, "##0.00")
                Kette(5, VorgangsListeLfd - 1) = Format(SatzA, "##0.000")
                Kette(6, VorgangsListeLfd - 1) = BTxt
            Next
        End If
    End Sub

    ''' <summary>
    ''' Appends one record after the current count, leaving index 0 unused. Vorg must already be
    ''' allocated, because UBound is read before the array grows.
    ''' </summary>
    Private Sub MachVorgang(ByRef Vorg() As String, ByRef AnzahlVorgaenge As Integer, ByVal Wert As Double, ByVal Betrag As String, ByVal Datum As Integer, ByVal Code As Integer, ByVal ZinsSatzText As String, ByRef BuchungsText As String, ByRef HauptForderungen As Integer, ByVal HauptForderungNr As Integer)
        ' ----- Dient nur zum verkleinern des Quellcodes

        ' ----- Wenn Platz nicht vorhanden, vergroessern
        If AnzahlVorgaenge >= UBound(Vorg) Then ReDim Preserve Vorg(AnzahlVorgaenge + 10)
        ' ----- Datum und Wert vorbereiten
        AnzahlVorgaenge += 1
        ' Betrag is ByVal, so it is only a local string receiving Wert rounded to Curr_Digits, and
        ' the caller's argument stays as it was.
        Call clsRtm.Runden(Workshop.WSRtmNet.clsCommon.Curr_Digits, Wert, Betrag)
        ' Adding 10000000 and keeping seven digits zero-pads the date: 73000 becomes 0073000, so
        ' string order equals date order. Amount and rate are right-aligned in 15 and 6 characters
        ' and lose leading characters if longer. Main-claim number 5 becomes 1005 and is kept as
        ' 005.
        Vorg(AnzahlVorgaenge) = Right(CType(Datum + 10000000, String), 7) & _
                                      ChrW(Code) & _
                                      Right(Space(15) & Betrag, 15) & _
                                      Right(Space(6) & ZinsSatzText, 6) & _
                                      Right(CInt(1000 + HauptForderungNr), 3) & _
                                      BuchungsText
        ' Clearing the ByRef text means a booking text reaches only the first record written for
        ' it, since MachZinsVorgaenge may write several.
        BuchungsText = String.Empty
        ' HauptForderungen keeps the highest main-claim number seen.
        If HauptForderungen < HauptForderungNr Then HauptForderungen = HauptForderungNr
    End Sub

    ''' <summary>
    ''' The first letter of ZinsSatzText chooses the rate. B or S mean a spread added to market
    ''' rates from column 1 or 2 of GeldmarktSaetze, Z or G mean a fixed rate after the letter, and
    ''' any other text is kept as it is. Datum, ZinsSatzText and BuchungsText are ByRef and are left
    ''' changed for the caller.
    ''' </summary>
    Private Sub MachZinsVorgaenge(ByRef ZinsSatzText As String, ByRef EndDatum As Integer, _
                                  ByRef Datum As Integer, ByRef Vorg() As String, _
                                  ByRef AnzahlVorgaenge As Integer, ByRef Wert As Double, _
                                  ByRef Betrag As String, ByRef BisDatum As Integer, _
                                  ByRef Code As Integer, ByRef BuchungsText As String, _
                                  ByRef HauptForderungen As Integer, ByRef HauptForderungNr As Integer)
        Dim mTestWhat As String = String.Empty
        mTestWhat = UCase(Left(ZinsSatzText, 1))

        Select Case mTestWhat
            Case "B", "S"
                Dim ZinsTestArray As clsZinsen
                Dim IstZins As Double
                Dim akZins As Double
                Dim IstDatum As Integer
                Dim geldmarkt_lauf_x As Integer
                Dim sammeln_x As Integer
                Dim merk As Boolean
                Dim mitten_drin As Boolean

                If mTestWhat = "B" Then
                    sammeln_x = 1
                Else
                    sammeln_x = 2
                End If
                IstZins = clsRtm.WSVal(Mid(ZinsSatzText, 2))
                ZinsTestArray = DBs.DBs.GeldmarktSaetze
                ' ----- alle Werte durchsuchen
                If ZinsTestArray.Count > 0 Then
                    ' mitten_drin marks that no record has been written yet, so the first rate
                    ' change after Datum always produces one.
                    mitten_drin = True
                    For geldmarkt_lauf_x = 1 To ZinsTestArray.Count
                        IstDatum = ZinsTestArray(geldmarkt_lauf_x)
                        ' ----- Ende ist erreicht, wenn EndDatum erreicht ist
                        If EndDatum > 0 AndAlso IstDatum >= EndDatum Then Exit For
                        If IstDatum > Datum Then
                            ' ----- Merken
                            merk = True
                            ' ----- Akzeptablen Satz holen
                            akZins = ZinsTestArray.Zinsen(sammeln_x, geldmarkt_lauf_x - 1)
                            ' After the first record, a change whose rate equals the previous
                            ' entry's rate is skipped, so Datum stays put and the next record
                            ' covers both periods. For example, entries dated 90, 120 and 150 with
                            ' Zinsen values 1.0, 2.0 and 2.0, with Datum 100 and spread 5, write
                            ' one record at 100 with rate 7 and move Datum to 120. The change at
                            ' 150 is skipped because it repeats 2.0.
                            If Not mitten_drin Then
                                If geldmarkt_lauf_x > 1 Then If ZinsTestArray.Zinsen(sammeln_x, geldmarkt_lauf_x - 2) = akZins Then merk = False
                            End If
                            If merk Then
                                Call clsRtm.Runden(Workshop.WSRtmNet.clsCommon.Curr_Digits + 1, (IstZins + akZins), ZinsSatzText)
                                Call MachVorgang(Vorg, AnzahlVorgaenge, Wert, Betrag, Datum, Code, ZinsSatzText, _
                                                 BuchungsText, HauptForderungen, HauptForderungNr)
                                ' The next record starts at the date of this rate change.
                                Datum = IstDatum
                                mitten_drin = False
                            End If
                        End If
                    Next
                    ' ----- Satz fuer den letzten Zeitraum ab Datum
                    akZins = ZinsTestArray.Zinsen(sammeln_x, geldmarkt_lauf_x - 1)
                    Call clsRtm.Runden(Workshop.WSRtmNet.clsCommon.Curr_Digits + 1, (IstZins + akZins), ZinsSatzText)
                End If
                ZinsTestArray = Nothing
            Case "Z", "G"
                ' Z and G carry a fixed rate after the letter, so only the letter is removed.
                ZinsSatzText = Mid(ZinsSatzText, 2)
        End Select
        ' Writes the record for the remaining period from Datum. With B or S and no market rates
        ' loaded, the text still carries its leading letter.
        Call MachVorgang(Vorg, AnzahlVorgaenge, Wert, Betrag, Datum, Code, ZinsSatzText, _
                         BuchungsText, HauptForderungen, HauptForderungNr)
        ' With an end date, Datum moves to it. If that date is before both BisDatum and the day
        ' from mAkte(2), a record with an empty rate text is written there to close the period.
        If EndDatum > 0 Then
            Datum = EndDatum
            If Datum < BisDatum AndAlso Datum < clsCommon.JulianDay(mAkte(2)) Then
                ZinsSatzText = String.Empty
                Call MachVorgang(Vorg, AnzahlVorgaenge, Wert, Betrag, Datum, Code, ZinsSatzText, _
                                 BuchungsText, HauptForderungen, HauptForderungNr)
            End If
        End If

    End Sub

End Class
