' Lays out a creditor's claim calculation for one DRAkte through a Druck object and can first
' estimate the height the layout will need. MacheForderung sums the main claim, computed or
' aggregated interest runs and cost items into a running total, subtracts payments, and shows any
' gap to GesamtForderung as a correction row. It then adds daily-interest and surcharge rows and
' optional hand-fill fields. For print types E and V it temporarily shifts cost amounts on the
' akte and restores them at the end. The akte may be recalculated as a side effect.
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet

Partial Public Module DruckForm

    ''' <summary>
    ''' Returns the height estimate only when testdruck is set. Otherwise it lays out the rows
    ''' starting at startzeile/startspalte and leaves the return value unassigned. The optional
    ''' flags choose per-run versus aggregated interest, per-payment versus summary payment rows,
    ''' forced correction rows, the hand-fill block, the caption and the estimate-only mode.
    ''' </summary>
    Public Function MacheForderung(drucker As Druck, startzeile As Double, startspalte As Double, akte As DRAkte, prttyp As String _
                                     , Optional zahlungendetailliert As Boolean = False _
                                     , Optional zinsendetailliert As Boolean = False _
                                     , Optional ohnerundungskorrektur As Boolean = False _
                                     , Optional ford_m_zusatz As Boolean = False _
                                     , Optional maxhoehe As Double = 0.0 _
                                     , Optional druckecaption As Boolean = False _
                                     , Optional testdruck As Boolean = False _
                                     ) As Double

        ' Set while classifying interest runs; together with lHatZinsen it picks the caption
        ' "Zinsen", "Säumniszuschläge" or the mixed form.
        Dim lHatZuschlaege As Boolean
        Dim lHatZinsen As Boolean
        ' True only while cost amounts on the akte have been shifted for print types E/V; the
        ' saved originals below are written back near the end.
        Dim lVAKUmgebucht As Boolean
        Dim lAltKostenFruehererZV As Double
        Dim lAltAntragsKosten As Double
        Dim lAltAntragsKostenVAK As Double
        ' Holds a Julian day number for the effective end of an interest run, or for the day after
        ' GerechnetBis further down.
        Dim Tage1 As Integer

        ' Serves twice: first as the estimated height in mm, then, reset to startzeile, as the
        ' running vertical position of the next row.
        Dim uhoehe As Double
        ' Running total of every printed claim item before payments are subtracted.
        Dim xlcolp0 As Double
        ' X position of the right-aligned amount column, 81 to the right of startspalte.
        Dim xlcolp1 As Double
        ' Balance after subtracting the payment sum; replaced by GesamtForderung when a correction
        ' row is needed.
        Dim xlcolp2 As Double
        Dim lWaehrung As String

        ' Difference between the akte's GesamtForderung and the balance computed here, shown as a
        ' correction row when non-zero.
        Dim hausVZinsen As Double
        Dim lZinsSumme As Double
        Dim lKostenZinsen As Double
        Dim lZinsBetrag As Double
        Dim lUeberzahlung As Double
        Dim k As Integer

        Dim zinstmp As String
        Dim ZahlungTmp As clsZahlungen = Nothing
        Dim lCurrZinsen As clsZinslaeufe = Nothing
        Dim lZins As clsZinslauf
        Dim lDblTmp As Double
        ' Ensures the column heading of the detailed interest table is emitted once, before the
        ' first run with a positive rate.
        Dim lKopfGedruckt As Boolean = False

        ' Both collection references are taken once so the estimate and the layout use the same
        ' objects; with no akte they stay Nothing.
        If akte IsNot Nothing Then
            With akte
                lCurrZinsen = .Zinsen
                ZahlungTmp = .Zahlungen
            End With
        End If

        ' The estimate runs only when a height limit is given. Exceeding the limit only shows a
        ' warning, and printing continues regardless.
        If maxhoehe > 0 Then
            If Not akte Is Nothing Then
                With akte
                    ' k counts 3.5 mm rows. It starts at 2 for the main claim row and the
                    ' "zusammen" row. Example: 5 runs not detailed (+1), fixed costs (+1) and
                    ' summary payments (+2) give k = 6, so 21 + 19 = 40 mm, or 62.5 mm with
                    ' ford_m_zusatz.
                    k = 2
                    If Not lCurrZinsen Is Nothing Then
                        ' Mirrors the layout below. More than three runs collapse into one summed
                        ' row unless zinsendetailliert is set; otherwise each run gets a row plus
                        ' one heading row.
                        If lCurrZinsen.Count > 3 AndAlso Not zinsendetailliert Then
                            k += 1
                        Else
                            k += lCurrZinsen.Count + 1
                        End If
                    End If
                    If .TitulierteZinsen <> 0.0 Then k += 1
                    If .VorgerMahnkosten <> 0.0 Then k += 1
                    If .KostenMahnverfahren <> 0.0 Then k += 1
                    If .FestgesetzteKosten <> 0.0 Then k += 1
                    ' The interest on fixed and dunning costs takes two rows, a heading and a data
                    ' row.
                    If (.FestgesetzteKosten + .KostenMahnverfahren) > 0 AndAlso Len(.nebstProzentZinsenVom) > 0 Then k += 2
                    If .KostenFruehererZV <> 0 Then k += 1
                    If .SonstZVKosten <> 0.0 Then k += 1
                    If .AntragsKosten <> 0.0 Then k += 1
                    If Len(.BenutzerdefinierteCaption) > 0 AndAlso Len(.BenutzerdefinierterText) > 0 Then k += 1
                    If Not ZahlungTmp Is Nothing Then
                        ' Detailed payments take one row each. The summary case reserves two,
                        ' matching the layout's cap of either two dated rows or one sum row.
                        If zahlungendetailliert Then k += ZahlungTmp.Count Else k += 2
                    End If
                    uhoehe = k * 3.5
                    If ford_m_zusatz Then uhoehe += 22.5
                    uhoehe += 19

                    ' The extra 4.5 mm matches the "Antragskosten VAK" row of the hand-fill block.
                    ' The check runs before any E/V shift, which can zero that field.
                    If .AntragsKostenVAK <> 0.0 Then
                        uhoehe += 4.5
                    End If

                    If uhoehe > maxhoehe Then
                        WSMsgBox("Für den Druck der Forderungsberechnung stehen nur maximal " & maxhoehe & "mm zur Verfügung." & vbNewLine & "Der Druck dieser Forderungsberechnung benötigt aber ca. " & uhoehe & "mm." & vbNewLine & vbNewLine & "Der Druck wird fortgesetzt, es kann allerdings zu Überschneidungen " & vbNewLine & vbNewLine & "kommen.", "Drucken der Forderungsberechnung", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Critical, Nothing)
                    End If
                End With
            End If
        End If

        ' In estimate mode nothing is laid out. uhoehe is still 0 here when maxhoehe was 0 or akte
        ' was Nothing.
        If testdruck Then
            MacheForderung = uhoehe
        Else
            If akte IsNot Nothing Then
                If drucker IsNot Nothing Then

                    ' Discards the estimate; from here uhoehe is the current row position.
                    uhoehe = startzeile
                    xlcolp1 = startspalte + 81
                    xlcolp0 = 0
                    hausVZinsen = 0
                    If druckecaption Then
                        drucker.mm(uhoehe, startspalte, "Forderungsberechnung", 12, 0, 0)
                        uhoehe += 4.5
                    End If

                    With akte
                        ' For print types E or V, unless both EVGeleistet and EVEroeffnet are set,
                        ' a non-zero VAK amount is shifted one slot up. Example: KostenFruehererZV
                        ' 100, AntragsKosten 20, AntragsKostenVAK 15 become 120, 15 and 0 for this
                        ' layout. The recalculation below also sees the shifted values.
                        If UCase(prttyp) = "E" OrElse UCase(prttyp) = "V" Then
                            If Not .StatistikAlt.EVGeleistet OrElse Not .StatistikAlt.EVEroeffnet Then
                                lVAKUmgebucht = .AntragsKostenVAK <> 0
                                If lVAKUmgebucht Then
                                    lAltKostenFruehererZV = .KostenFruehererZV
                                    lAltAntragsKosten = .AntragsKosten
                                    lAltAntragsKostenVAK = .AntragsKostenVAK
                                    .KostenFruehererZV = .KostenFruehererZV + .AntragsKosten
                                    .AntragsKosten = .AntragsKostenVAK
                                    .AntragsKostenVAK = 0.0
                                End If
                            End If
                        End If

                        ' Recalculates the claim up to the day after GVDatum when the stored
                        ' calculation ends more than one day before GVDatum, so the totals printed
                        ' below are current.
                        If JulianDay(.GerechnetBis) < JulianDay(DateTo6(GVDatum)) - 1 Then
                            .AusrechnenForderung(JulianDay(DateTo6(GVDatum)) + 1)
                        End If

                        lWaehrung = " " & .WaehrungsText
                        xlcolp0 = .Forderung_Betrag
                        If xlcolp0 <> 0.0 Then
                            ' Forderungsart selects a 7-character slice of the literal: 0
                            ' "Gesamt-", 1 "Haupt- ", 2 "Teil - ", 3 "Rest - ". For example, 1
                            ' yields "Haupt- Forderung".
                            drucker.mm(uhoehe, startspalte, Mid("Gesamt-Haupt- Teil - Rest - ", .Forderungsart * 7 + 1, 7) & "Forderung", 8)
                            drucker.mm(uhoehe, xlcolp1, FormatCurrency(xlcolp0), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            uhoehe += 3.5
                        End If

                        If lCurrZinsen IsNot Nothing Then
                            With lCurrZinsen
                                If .Count > 0 Then
                                    ' Classifies every run, not only those that will print, so the
                                    ' caption reflects both SGB/Zuschlag surcharge types and
                                    ' ordinary interest.
                                    For k = 1 To .Count
                                        lZins = .Item(k)
                                        If lZins.Typ = Enums.eZinstypen.TypSaeumnisSGB OrElse lZins.Typ = Enums.eZinstypen.TypSaeumnisZuschlag Then
                                            lHatZuschlaege = True
                                        Else
                                            lHatZinsen = True
                                        End If
                                    Next k

                                    ' With more than three runs and no detail requested, all runs
                                    ' are summed into one row. Runs with a rate of zero or below
                                    ' still go through RechneZinsen, and the per-run amounts are
                                    ' not rounded before summing.
                                    If zinsendetailliert = False AndAlso .Count > 3 Then
                                        lZinsSumme = 0
                                        For k = 1 To .Count
                                            lZins = .Item(k)
                                            ' End-date rule shared with the detailed table and the
                                            ' cost interest. An empty BisDatum uses GerechnetBis.
                                            ' A BisDatum on or before AuftragsEingang, or on or
                                            ' after GVDatum, is kept. One strictly between those
                                            ' two dates is extended to GerechnetBis.
                                            Tage1 = JulianDay(lZins.BisDatum)
                                            If Len(lZins.BisDatum) = 0 Then
                                                Tage1 = JulianDay(akte.GerechnetBis)
                                            Else
                                                If JulianDay(akte.AuftragsEingang) >= Tage1 OrElse JulianDay(DateTo6(GVDatum)) <= Tage1 Then
                                                    Tage1 = JulianDay(lZins.BisDatum)
                                                Else
                                                    Tage1 = JulianDay(akte.GerechnetBis)
                                                End If
                                            End If
                                            ' The day after the effective end is passed to
                                            ' RechneZinsen as the end date.
                                            lZinsSumme += RechneZinsen(akte, lZins.Betrag, lZins.ZinsSatz, lZins.Typ, lZins.VonDatum, Kalenderday(1 + Tage1))
                                        Next

                                        ' A zero sum produces no row and leaves the total
                                        ' unchanged.
                                        If lZinsSumme <> 0 Then
                                            If lHatZuschlaege Then
                                                If lHatZinsen Then
                                                    zinstmp = "Zinsen/Zuschläge"
                                                Else
                                                    zinstmp = "Säumniszuschläge"
                                                End If
                                            Else
                                                zinstmp = "Zinsen"
                                            End If
                                            drucker.mm(uhoehe, startspalte, "Berechnete " & zinstmp, 8)
                                            drucker.mm(uhoehe, xlcolp1, WSStr(lZinsSumme, 2, False, False), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                                            uhoehe += 3.5
                                            xlcolp0 += lZinsSumme
                                        End If
                                    Else
                                        For k = 1 To .Count
                                            lZins = .Item(k)
                                            ' Runs with a rate of zero or below produce no line
                                            ' and add nothing to the total. The column heading is
                                            ' printed together with the first run that prints.
                                            If lZins.ZinsSatz > 0 Then
                                                If Not lKopfGedruckt Then
                                                    lKopfGedruckt = True
                                                    If lHatZuschlaege Then
                                                        If lHatZinsen Then
                                                            zinstmp = "Zinsen/Zuschl."
                                                        Else
                                                            zinstmp = "Säumniszuschl."
                                                        End If
                                                    Else
                                                        zinstmp = "Zinsen"
                                                    End If
                                                    drucker.mm(uhoehe, startspalte, zinstmp, 8)
                                                    drucker.mm(uhoehe, startspalte + 29, "von " & lWaehrung, 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                                                    drucker.mm(uhoehe, startspalte + 39, "vom", 8, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
                                                    drucker.mm(uhoehe, startspalte + 55, "bis", 8, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
                                                    uhoehe += 3.5
                                                End If
                                                ' The rate is stored in percent points. For example,
                                                ' 5 becomes 0.05 and the "%" format shows 5.000%,
                                                ' using the culture's decimal separator. The suffix
                                                ' then marks base-rate (+B), SRF (+S) or surcharge (
                                                ' Z) runs.
                                                zinstmp = Format(lZins.ZinsSatz * 0.01, "###.000%")
                                                Select Case lZins.Typ
                                                    Case Enums.eZinstypen.TypBasiszins
                                                        zinstmp += "+B"
                                                    Case Enums.eZinstypen.TypSRFSatz
                                                        zinstmp += "+S"
                                                    Case Enums.eZinstypen.TypSaeumnisZuschlag, Enums.eZinstypen.TypSaeumnisSGB
                                                        zinstmp += " Z"
                                                End Select
                                                drucker.mm(uhoehe, startspalte + 13, zinstmp, 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                                                drucker.mm(uhoehe, startspalte + 29, WSStr(lZins.Betrag, 2, False, False), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                                                drucker.mm(uhoehe, startspalte + 39, DateTo8(lZins.VonDatum), 8, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
                                                ' Same end-date rule as the aggregated path, except
                                                ' that an empty date is detected by a non-positive
                                                ' Julian day rather than by string length.
                                                Tage1 = JulianDay(lZins.BisDatum)
                                                If Tage1 <= 0 Then
                                                    Tage1 = JulianDay(akte.GerechnetBis)
                                                Else
                                                    If JulianDay(akte.AuftragsEingang) >= Tage1 OrElse JulianDay(DateTo6(GVDatum)) <= Tage1 Then
                                                        Tage1 = JulianDay(lZins.BisDatum)
                                                    Else
                                                        Tage1 = JulianDay(akte.GerechnetBis)
                                                    End If
                                                End If
                                                drucker.mm(uhoehe, startspalte + 55, DateTo8(Kalenderday(Tage1)), 8, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)

                                                lZinsBetrag = RechneZinsen(akte, lZins.Betrag, lZins.ZinsSatz, lZins.Typ, lZins.VonDatum, Kalenderday(1 + Tage1))
                                                ' Each run is rounded to Curr_Digits before it is
                                                ' shown and added, so the printed rows add up to the
                                                ' running total.
                                                Runden(Curr_Digits, lZinsBetrag, Nothing)
                                                drucker.mm(uhoehe, xlcolp1, WSStr(lZinsBetrag, 2, False, False), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                                                uhoehe += 3.5
                                                xlcolp0 += lZinsBetrag
                                            End If
                                        Next
                                    End If
                                End If
                            End With
                        End If

                        If .TitulierteZinsen <> 0.0 Then
                            drucker.mm(uhoehe, startspalte, "Titulierte Zinsen", 8)
                            drucker.mm(uhoehe, xlcolp1, WSStr(.TitulierteZinsen, 2, False, False), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            uhoehe += 3.5
                            xlcolp0 += .TitulierteZinsen
                        End If

                        If .VorgerMahnkosten <> 0.0 Then
                            drucker.mm(uhoehe, startspalte, "Vorgerichtl. Mahnkosten lt. Titel")
                            drucker.mm(uhoehe, xlcolp1, WSStr(.VorgerMahnkosten, 2, False, False), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            uhoehe += 3.5
                            xlcolp0 += .VorgerMahnkosten
                        End If

                        If .KostenMahnverfahren <> 0.0 Then
                            drucker.mm(uhoehe, startspalte, "Kosten des Mahnverfahrens")
                            drucker.mm(uhoehe, xlcolp1, WSStr(.KostenMahnverfahren, 2, False, False), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            uhoehe += 3.5
                            xlcolp0 += .KostenMahnverfahren
                        End If

                        If .FestgesetzteKosten <> 0.0 Then
                            drucker.mm(uhoehe, startspalte, "Festgesetzte Kosten", 8)
                            drucker.mm(uhoehe, xlcolp1, WSStr(.FestgesetzteKosten, 2, False, False), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            uhoehe += 3.5
                            xlcolp0 += .FestgesetzteKosten
                        End If

                        ' Interest on fixed plus dunning costs applies only when their sum is
                        ' positive and a start date exists. It uses the same end-date rule as the
                        ' interest runs, and its type code "1" or "2" gets the same +B/+S suffix.
                        If (.FestgesetzteKosten + .KostenMahnverfahren) > 0 AndAlso Len(.nebstProzentZinsenVom) > 0 Then
                            Tage1 = JulianDay(.nebstProzentZinsenBis)
                            If Len(.nebstProzentZinsenBis) = 0 Then
                                Tage1 = JulianDay(akte.GerechnetBis)
                            Else
                                If JulianDay(.AuftragsEingang) >= Tage1 OrElse JulianDay(DateTo6(GVDatum)) <= Tage1 Then
                                    Tage1 = JulianDay(.nebstProzentZinsenBis)
                                Else
                                    Tage1 = JulianDay(akte.GerechnetBis)
                                End If
                            End If
                            lKostenZinsen = RechneZinsen(akte, .FestgesetzteKosten + .KostenMahnverfahren, .nebstProzentZinsen, .nebstProzentZinsenTyp, .nebstProzentZinsenVom, Kalenderday(1 + Tage1))
                            ' Rounded before display and summing, like the detailed runs.
                            Runden(Curr_Digits, lKostenZinsen, Nothing)
                            drucker.mm(uhoehe, startspalte, "Zinsen", 8)
                            drucker.mm(uhoehe, startspalte + 29, "von " & lWaehrung, 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            drucker.mm(uhoehe, startspalte + 39, "vom", 8, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
                            drucker.mm(uhoehe, startspalte + 55, "bis", 8, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
                            uhoehe += 3.5
                            zinstmp = Format(.nebstProzentZinsen * 0.01, "###.000%")
                            Select Case .nebstProzentZinsenTyp
                                Case "1"
                                    zinstmp += "+B"
                                Case "2"
                                    zinstmp += "+S"
                            End Select
                            drucker.mm(uhoehe, startspalte + 13, zinstmp, 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            drucker.mm(uhoehe, startspalte + 29, WSStr(.FestgesetzteKosten + .KostenMahnverfahren, 2, False, False), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            drucker.mm(uhoehe, startspalte + 39, DateTo8(.nebstProzentZinsenVom), 8, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
                            drucker.mm(uhoehe, startspalte + 55, DateTo8(Kalenderday(Tage1)), 8, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
                            drucker.mm(uhoehe, xlcolp1, FormatCurrency(lKostenZinsen), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            uhoehe += 3.5
                            xlcolp0 += lKostenZinsen
                        End If

                        If .KostenFruehererZV <> 0.0 Then
                            drucker.mm(uhoehe, startspalte, "Kosten früherer Zwangsvollstreckungen", 8)
                            drucker.mm(uhoehe, xlcolp1, WSStr(.KostenFruehererZV, 2, False, False), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            uhoehe += 3.5
                            xlcolp0 += .KostenFruehererZV
                        End If

                        If .SonstZVKosten <> 0.0 Then
                            drucker.mm(uhoehe, startspalte, "Sonstige ZV-Kosten des Gläubigers", 8)
                            drucker.mm(uhoehe, xlcolp1, FormatCurrency(.SonstZVKosten), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            uhoehe += 3.5
                            xlcolp0 += .SonstZVKosten
                        End If

                        If .AntragsKosten <> 0.0 Then
                            drucker.mm(uhoehe, startspalte, "Kosten des Prozeßbev. für den Antrag", 8)
                            drucker.mm(uhoehe, xlcolp1, WSStr(.AntragsKosten, 2, False, False), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            uhoehe += 3.5
                            xlcolp0 += .AntragsKosten
                        End If

                        ' Both a caption and a value are required. The value text is parsed with
                        ' WSVal both for display and for the total, so non-numeric text
                        ' contributes whatever WSVal yields.
                        If Len(.BenutzerdefinierteCaption) > 0 AndAlso Len(.BenutzerdefinierterText) > 0 Then
                            drucker.mm(uhoehe, startspalte, .BenutzerdefinierteCaption, 8)
                            drucker.mm(uhoehe, xlcolp1, WSStr(WSVal(.BenutzerdefinierterText), 2, False, False), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            uhoehe += 3.5
                            xlcolp0 += WSVal(.BenutzerdefinierterText)
                        End If

                        ' Subtotal of all claim items before any payment.
                        drucker.mm(uhoehe, startspalte, "zusammen:", 8)
                        drucker.mm(uhoehe, xlcolp1, WSStr(xlcolp0, 2, False, False), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        uhoehe += 3.5

                        xlcolp2 = xlcolp0
                        If ZahlungTmp IsNot Nothing Then
                            xlcolp2 -= ZahlungTmp.Summe
                        End If

                        ' A correction row is needed when ohnerundungskorrektur is set, when the
                        ' gap to GesamtForderung is 0.02 or more, or when SummeHauptForderung is
                        ' below Forderung_Betrag. Example: total 1100, payments 60,
                        ' GesamtForderung 1050 gives a gap of 10. A gap of 0.01 without those
                        ' conditions is treated as rounding and dropped.
                        If Not (ohnerundungskorrektur = False AndAlso Math.Abs(.GesamtForderung - xlcolp2) < 0.02) OrElse WSVal(.SummeHauptForderung) < .Forderung_Betrag Then
                            hausVZinsen = .GesamtForderung - xlcolp2
                            Runden(Curr_Digits, hausVZinsen, Nothing)
                            ' Once the gap is shown as its own row, the final amount becomes
                            ' exactly GesamtForderung.
                            xlcolp2 = .GesamtForderung
                        Else
                            hausVZinsen = 0.0
                        End If

                        If ZahlungTmp IsNot Nothing Then

                            ' The payment rows read akte.Zahlungen again, while the payment sum
                            ' used above came from ZahlungTmp.
                            Dim lZahlungen = .Zahlungen
                            If zahlungendetailliert Then
                                If lZahlungen.Count > 0 Then
                                    For k = 1 To lZahlungen.Count

                                        If uhoehe >= 275 Then
                                            CopyRightDruck(drucker, False, 275 - 5, Nothing, False, 13)

                                            With drucker
                                                uhoehe = 5 + 10
                                                .mm(uhoehe, startspalte, "Fortsetzung der Forderungsberechnung zu " & akte.SchoenDRNr(False), 14, Druck.eWSDruckKonstantenVB6.wsFett)
                                                uhoehe += 5
                                                With akte
                                                    zinstmp = .Glaeubiger.Name1
                                                    If Len(.Glaeubiger.Name2) > 0 Then zinstmp = zinstmp & " " & .Glaeubiger.Name2
                                                    zinstmp = zinstmp & " ./. " & .Schuldner(1).Name1
                                                    If Len(.Schuldner(1).Name2) > 0 Then zinstmp = zinstmp & " " & .Schuldner(1).Name2
                                                End With
                                                .mm(uhoehe, startspalte, zinstmp, 10, 0)
                                                uhoehe = uhoehe + 1
                                                .LinieMM(uhoehe, startspalte, uhoehe, 195, 10)
                                                uhoehe += 8
                                            End With
                                        End If

                                        Dim lZahlung = lZahlungen.Item(k)

                                        ' An undated payment gets a blank date template and a
                                        ' drawn rule instead of an amount, for filling in by hand.
                                        If Len(lZahlung.Datum) > 0 Then
                                            drucker.mm(uhoehe, startspalte, "Abzüglich am " & DateTo8(lZahlung.Datum) & " gezahlter", 8)
                                            drucker.mm(uhoehe, xlcolp1, WSStr(-lZahlung.Betrag, 2, False, False), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                                        Else
                                            drucker.mm(uhoehe, startspalte, "Abzüglich am ___.___.___ gezahlter", 8)
                                            drucker.LinieMM(uhoehe + 1, xlcolp1 - 21, uhoehe + 1, xlcolp1, False, 1)
                                        End If
                                        uhoehe += 3.5
                                    Next
                                    ' Each row advanced the position by 3.5; the last advance is
                                    ' undone so that the single step at the end of the payment
                                    ' block leaves exactly one row gap.
                                    uhoehe -= 3.5
                                End If
                            Else
                                ' More than two payments collapse into one row with their count
                                ' and negated sum. One or two payments are listed individually.
                                If lZahlungen.Count > 2 Then
                                    drucker.mm(uhoehe, startspalte, "Abzüglich " & lZahlungen.Count & " Zahlungen", 8)
                                    drucker.mm(uhoehe, xlcolp1, WSStr(-lZahlungen.Summe, 2, False, False), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                                ElseIf lZahlungen.Count > 0 Then
                                    For k = 1 To lZahlungen.Count
                                        Dim lZahlung = lZahlungen.Item(k)
                                        If Len(lZahlung.Datum) > 0 Then
                                            drucker.mm(uhoehe, startspalte, "Abzüglich am " & DateTo8(lZahlung.Datum) & " gezahlter", 8)
                                            drucker.mm(uhoehe, xlcolp1, WSStr(-lZahlung.Betrag, 2, False, False), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                                        Else
                                            drucker.mm(uhoehe, startspalte, "Abzüglich am ___.___.___ gezahlter", 8)
                                            drucker.LinieMM(uhoehe + 1, xlcolp1 - 21, uhoehe + 1, xlcolp1, False, 1)
                                        End If
                                        uhoehe += 3.5
                                    Next
                                    uhoehe -= 3.5
                                End If

                            End If
                            ' Also runs when the payment collection is empty, so an empty
                            ' collection still leaves one blank row.
                            uhoehe += 3.5
                        End If

                        If hausVZinsen <> 0.0 Then
                            ' A positive gap (the akte's figure is higher) is labelled as an
                            ' interest correction and a negative one as "nebst Zinsen". The signed
                            ' amount is shown either way.
                            If hausVZinsen > 0 Then
                                drucker.mm(uhoehe, startspalte, "Zinskorrektur:", 8)
                            Else
                                drucker.mm(uhoehe, startspalte, "nebst Zinsen:", 8)
                            End If
                            drucker.mm(uhoehe, xlcolp1, WSStr(hausVZinsen, 2, False, False), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            uhoehe += 3.5
                        Else
                            ' Without a correction row the final line moves down only half a
                            ' millimetre.
                            uhoehe = uhoehe + 0.5
                        End If

                        drucker.mm(uhoehe, startspalte, "Forderung des Gläubigers", 8)
                        ' The amount appears only when GesamtForderung differs from the
                        ' pre-payment total. Otherwise a rule is drawn in the amount column. For
                        ' example, with no payments and no correction the two are equal, so no
                        ' figure is shown.
                        If .GesamtForderung <> xlcolp0 Then
                            drucker.mm(uhoehe, xlcolp1, WSStr(xlcolp2, 2, False, False), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        Else
                            drucker.LinieMM(uhoehe + 0.5, xlcolp1, uhoehe + 0.5, xlcolp1 - 30, 10)
                        End If

                        ' Overpayment is rounded first, and only a positive result gets a bold row
                        ' of its own.
                        lUeberzahlung = .Ueberzahlung
                        Runden(Curr_Digits, lUeberzahlung, Nothing)
                        If lUeberzahlung > 0.0 Then
                            uhoehe += 3.5
                            drucker.mm(uhoehe, startspalte, "Überzahlung:", 8, Druck.eWSDruckKonstantenVB6.wsFett)
                            drucker.mm(uhoehe, xlcolp1, WSStr(lUeberzahlung, 2, False, False), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig Or Druck.eWSDruckKonstantenVB6.wsFett)
                        End If

                        uhoehe += 1
                        drucker.LinieMM(uhoehe, startspalte, uhoehe, xlcolp1, False, 1)
                        uhoehe += 5

                        ' Daily interest is quoted from the day after GerechnetBis, to one more
                        ' digit than the currency. The row also appears when both the daily rate
                        ' and the surcharge are zero, so at least one of the two rows is always
                        ' laid out.
                        Tage1 = JulianDay(.GerechnetBis) + 1
                        If .GesamtTageszins <> 0.0 OrElse .GesamtSaeumnisZuschlag = 0.0 Then
                            drucker.mm(uhoehe, startspalte, "Tageszins nach " & DateTo8(Kalenderday(Tage1)) & ": ______ Tage x " & WSStr(.GesamtTageszins, Curr_Digits + 1, False, False), 6)
                            drucker.LinieMM(uhoehe + 0.5, xlcolp1, uhoehe + 0.5, xlcolp1 - 26, 1)
                            drucker.mm(uhoehe, xlcolp1, lWaehrung, 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        End If

                        ' Surcharges are shown per month with a blank count for filling in by
                        ' hand.
                        If .GesamtSaeumnisZuschlag <> 0.0 Then
                            uhoehe += 3.5
                            drucker.mm(uhoehe, startspalte, "Säumniszuschlag: ______ Monate x " & WSStr(.GesamtSaeumnisZuschlag, 2, False, False), 6)
                            drucker.LinieMM(uhoehe + 0.5, xlcolp1, uhoehe + 0.5, xlcolp1 - 26, 1)
                            drucker.mm(uhoehe, xlcolp1, lWaehrung, 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        End If

                        uhoehe += 4.5
                    End With

                    ' The hand-fill block adds labelled blank amount fields for a later payment, a
                    ' subtotal, further interest and the creditor's claim, each 4.5 mm apart.
                    If ford_m_zusatz Then
                        With drucker
                            .mm(uhoehe, startspalte, "abzügl. am _________ gezahlter", 8)
                            .LinieMM(uhoehe + 0.5, xlcolp1, uhoehe + 0.5, xlcolp1 - 30, 1)
                            .mm(uhoehe, xlcolp1, lWaehrung, 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                            uhoehe += 4.5
                            .mm(uhoehe, startspalte, "Zwischensumme", 8)
                            .LinieMM(uhoehe + 0.5, xlcolp1, uhoehe + 0.5, xlcolp1 - 30, 1)
                            .mm(uhoehe, xlcolp1, lWaehrung, 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                            uhoehe += 4.5
                            .mm(uhoehe, startspalte, "weitere Zinsen:", 8)
                            .LinieMM(uhoehe + 0.5, xlcolp1, uhoehe + 0.5, xlcolp1 - 30, 1)
                            .mm(uhoehe, xlcolp1, lWaehrung, 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                            uhoehe += 4.5
                            .mm(uhoehe, startspalte, "FORDERUNG DES GLÄUBIGERS:", 8)
                            .LinieMM(uhoehe + 0.5, xlcolp1, uhoehe + 0.5, xlcolp1 - 30, 1)
                            .mm(uhoehe, xlcolp1, lWaehrung, 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                            ' When the E/V shift above has zeroed AntragsKostenVAK, this row is
                            ' skipped.
                            If akte.AntragsKostenVAK <> 0.0 Then
                                uhoehe += 4.5
                                .mm(uhoehe, startspalte, "Antragskosten VAK:", 8)
                                .mm(uhoehe, xlcolp1, WSStr(akte.AntragsKostenVAK, 2, False, False), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            End If

                            uhoehe += 4.5
                            .mm(uhoehe, startspalte, "Vollstreckungskosten:", 8)
                            ' The enforcement cost figure defaults to 0, which leaves a blank
                            ' field.
                            lDblTmp = 0
                            If Not CVars Is Nothing Then
                                ' The error trap covers only the SUMMEKR lookup. The lookup runs
                                ' only while F is 0, and the handler sets F to 5 on error 5, so
                                ' later calls skip the lookup.
                                On Error GoTo err_errhand_cc
                                If F = 0 Then
                                    lDblTmp = WSVal(CVars.Item("SUMMEKR").ToString)
                                End If
                                On Error GoTo 0
                            End If
                            ' A positive looked-up total is shown; zero, a negative value or a
                            ' failed lookup yields a blank rule with the currency text.
                            If lDblTmp > 0.0 Then
                                .mm(uhoehe, xlcolp1, FormatCurrency(lDblTmp), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            Else
                                .LinieMM(uhoehe + 0.5, xlcolp1, uhoehe + 0.5, xlcolp1 - 30, 1)
                                .mm(uhoehe, xlcolp1, lWaehrung, 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            End If

                            ' The grand total field sits between a single rule above and a double
                            ' rule below.
                            uhoehe += 1.5
                            .LinieMM(uhoehe, startspalte, uhoehe, xlcolp1, 1)
                            uhoehe += 6
                            .mm(uhoehe, startspalte, "INSGESAMT ZU ZAHLEN:", 8)
                            .mm(uhoehe, xlcolp1, lWaehrung, 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            uhoehe = uhoehe + 1
                            .LinieMM(uhoehe, startspalte, uhoehe, xlcolp1, 1)

                            uhoehe = uhoehe + 1
                            .LinieMM(uhoehe, startspalte, uhoehe, xlcolp1, 1)
                            uhoehe = uhoehe + 4.5
                        End With
                    End If

                    ' The note goes below everything else, at the final position.
                    drucker.mm(uhoehe, startspalte, akte.Anmerkung)
                    ' Writes the saved amounts back so the E/V shift affects only this layout. It
                    ' is reached only on the path where both akte and drucker were present.
                    If lVAKUmgebucht Then
                        With akte
                            .KostenFruehererZV = lAltKostenFruehererZV
                            .AntragsKosten = lAltAntragsKosten
                            .AntragsKostenVAK = lAltAntragsKostenVAK
                        End With
                    End If
                End If
            End If
        End If

        ' Cleared on every normal exit, including estimate mode; the trap below is never reached
        ' by falling through, because of Exit Function.
        mErstelleForderung = False
        Exit Function

err_errhand_cc:

        ' Every error resumes at the statement after the failed one, leaving lDblTmp at 0. Error 5
        ' additionally sets F so later calls skip the lookup.
        Select Case Err.Number
            Case 5
                F = 5
                Resume Next

            Case Else
                Resume Next

        End Select
    End Function

End Module
