' Turns a case file's stored chain of booking records into a dated claim statement. It reads the
' records, sorts them by date, and walks them in order. Before each record it accrues interest
' from the previous date, then applies it as a new claim, cost, payment, rate change or interest
' capitalisation. Each step goes out as a table row to a printer, a text file or the clipboard, or
' only the totals are computed. Ford_Rechnen and Ford_NurRechnen both run through
' BerechnenDrucken, which needs Akte set and fills the per-booking arrays via KetteLesen. The
' per-claim arrays, running sums, DruckSpalten and the vertical position ZZ are shared state
' changed strictly in event order, and PrintRow places columns at the Positionen parsed from
' overlay records by DruckString.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon

''' <summary>
''' Implements iSortHelper so the shared Quicksort can order three different arrays through Compare
''' and Swap; the Zusatz argument selects the array (1 Vorgaenge, 2 Vorgaenge2, 3 Folge366).
''' </summary>
Public Class clsForderungsaufstellung : Inherits WSRtmNet.WSDispose : Implements Workshop.WSRtmNet.iSortHelper

    ''' <summary>
    ''' Sort record for one event. In Vorgaenge, VonDatum is a Julian day number, Code the booking
    ''' type and Index the position in the per-booking arrays (0 for the synthetic start and end
    ''' records). In Vorgaenge2, Code holds a rate-table row number and Index the rate kind: 1 or 2
    ''' for the money-market columns, 10 to 19 for extra tables, 0 for the bank table.
    ''' </summary>
    Private Structure tVorgang
        Public VonDatum As Integer, Code As FordEnums.eCodetypen, Index As Integer
    End Structure
    ''' <summary>
    ''' Pivot values kept between Compare calls: Suchbegriff for sort modes 1 and 2, Suchbegriff3 (a
    ''' claim number) for mode 3.
    ''' </summary>
    Private Suchbegriff As tVorgang, Suchbegriff3 As Integer
    ''' <summary>
    ''' Layout entry filled by DruckString: Spalte is the x start of an overlay line, and Text is
    ''' the x where a column's text goes. For the final entry written by an S directive, Text is the
    ''' y of the first table row.
    ''' </summary>
    Private Structure tPosition
        Public Spalte As Double, Text As Double
    End Structure
    ''' <summary>
    ''' Overlay directive kinds, chosen in DruckString from the first letter of an overlay line.
    ''' </summary>
    Private Enum eProzedur As Integer
        Text
        Linie
        Rechteck
        Winkel
        SpaltenPosition
        DruckZeile
        SchriftGroesse
    End Enum
    ''' <summary>
    ''' Alignment values cast to the printer's attribute type when passed to Drucken.
    ''' </summary>
    Private Enum eFormat
        Linksbuendig = 0
        RechtsBuendig = 128
        Zentriert = 256
    End Enum
    Public Enum eDruckart
        eText = 0
        eMehrzeiligerText = 1
        eOverlay = 2
    End Enum
    ''' <summary>
    ''' Selects which overlay record SeitenUebertrag loads: the running table or the summary table.
    ''' </summary>
    Private Enum eDruckTyp
        dtNormalDruck
        dtZusammenstellung
    End Enum

    ''' <summary>
    ''' Code of the synthetic record inserted at Akte.DruckStartDatum; meeting it prints a balance
    ''' and switches row output on.
    ''' </summary>
    Private Const KZ_DRUCKSTART As FordEnums.eCodetypen = FordEnums.eCodetypen.None
    ''' <summary>
    ''' Code of the synthetic record at the end date; Compare sorts it after every other record of
    ''' the same day, and the main loop stops on it.
    ''' </summary>
    Private Const KZ_ENDE As FordEnums.eCodetypen = FordEnums.eCodetypen.OBERGRENZE

    ''' <summary>
    ''' Marker printed right of the table on the row after an overpayment and in the footer text.
    ''' </summary>
    Private Const FUSSNOTE As String = "(*)"

    Private Const NUMMERTEXT_AZ As String = "AZ"
    Private Const NUMMERTEXT_DR As String = "DR"

    ''' <summary>
    ''' Cancel flag, set through Abbrechen or when Stopped is seen; checked at each event and before
    ''' printing.
    ''' </summary>
    Private m_Abbruch As Boolean
    Private m_Salden As clsSaldenform
    Private Drucker As WSRtmNet.Druck
    Private ZeigSaldo As Boolean

    ''' <summary>
    ''' Highest claim number found in the chain; all per-claim arrays are sized to it, with index 0
    ''' kept for the cost values.
    ''' </summary>
    Private HauptForderungen As Integer
    ''' <summary>
    ''' True when any claim follows a variable reference rate (money market, bank or extra table);
    ''' only then does Ber_BisDatum scan the rate tables.
    ''' </summary>
    Private SonderMerker As Boolean
    Private BankHFNr As Integer           'Wenn Bankzins, Nummer der Hauptforderung, wo die Überzahlung verrechnet wird,
    Private ExtraHFNr(9) As Integer       '       "   Extrazins, ensprechend.
    ''' <summary>
    ''' Taken from Akte.BGB497 at each run; together with a ZABGB497 payment it changes the order in
    ''' Verrechnung367 and adds the § 497 note to the footer.
    ''' </summary>
    Private BGB497Merker As Boolean
    Private BGB497Zahlung As Boolean
    ''' <summary>
    ''' Taken from a global switch; moves the offsetting of cost interest behind the principal of
    ''' cost-type claims in Verrechnung367.
    ''' </summary>
    Private BGB367ZinsMerker As Boolean

    ''' <summary>
    ''' Number of records read by KetteLesen; zero makes BerechnenDrucken stop after resetting its
    ''' totals.
    ''' </summary>
    Private Buchungen As Integer
    Private ReadOnly Gelesen As Boolean

    ''' <summary>
    ''' Fields for the event being processed: LfdVorgang is the booking index, LfdHFNr its claim
    ''' number, LfdWert its amount, and BisDatumStr/BisDatumLng its date as DDMMYYYY text and as a
    ''' day number in the active counting mode.
    ''' </summary>
    Private LfdVorgang As Integer
    Private LfdHFNr As Integer
    Private LfdWert As Double
    Private BisDatumStr As String
    Private BisDatumLng As Integer
    ''' <summary>
    ''' Running cost amounts: costs without interest, interest-bearing costs with their single rate,
    ''' and the interest accrued on them.
    ''' </summary>
    Private KostenUnverzinslich As Double
    Private KostenVerzinslich As Double
    Private ZinsSatzKosten As Double
    Private ZinswertKosten As Double
    Private SummeZahlungen As Double
    Private SummeAlleZinsen As Double
    ''' <summary>
    ''' Payment remainder that found no claim to reduce; printed in the footer with the footnote
    ''' marker.
    ''' </summary>
    Private Ueberzahlung As Double
    ''' <summary>
    ''' Start date of the next accrual interval; Ber_BisDatum accrues from here to BisDatumStr, and
    ''' the main loop then moves it forward.
    ''' </summary>
    Private LetztesDatum As String
    ''' <summary>
    ''' Current vertical print position in millimetres; Drucken and DruckenLinie advance it, and
    ''' SeitenEnde sets it back to 0.
    ''' </summary>
    Private ZZ As Double
    Private VorgangNr As Integer
    Private CodeLng As FordEnums.eCodetypen
    ''' <summary>
    ''' Daily interest on interest-bearing costs, recomputed at the end of each Ber_BisDatum call.
    ''' </summary>
    Private TagesZinsKosten As Double

    ''' <summary>
    ''' Totals rebuilt by Ber_Saldo on each call: claims split into principal-type and cost-type
    ''' (code 29) amounts, with their accrued interest and daily or monthly interest.
    ''' </summary>
    Private SummeHF As Double
    Private SummeZinsenHF As Double
    Private SummeTagesZinsHF As Double
    Private SummeMonatsZinsHF As Double
    Private SummeKostenF As Double
    Private SummeZinsenKostenF As Double
    Private SummeTagesZinsKostenF As Double

    Private GesamtForderung As Double
    Private DruckDatum As String
    ''' <summary>
    ''' Set after a payment or an increase so the next DruckSaldo prints "neuer Saldo" without
    ''' listing interest rows again.
    ''' </summary>
    Private NeuSaldo As Boolean
    ''' <summary>
    ''' DruckUmleiten writes every text to the file Datei, and MachAscii without DruckUmleiten
    ''' collects text in ClipText for the clipboard; in both modes no lines are drawn.
    ''' </summary>
    Private DruckUmleiten As Boolean
    Private MitLinien As Boolean
    Private MitZinsBuchung As Boolean
    Private MitZusammen As Boolean
    Private MachAscii As Boolean
    Private ReadOnly AsciiDatei As String
    Private Datei As System.IO.StreamWriter
    ''' <summary>
    ''' Page counter, reset per print run and incremented by DruckTitel.
    ''' </summary>
    Private Seite As Integer
    Private ClipText As String

    'für die Positionen
    Private RandLinksDOS As Double
    ''' <summary>
    ''' Left margin and top offset in millimetres, derived in DruckTitel from the configured
    ''' RandLinksDOS/RandObenDOS values.
    ''' </summary>
    Private RandLinks As Double 'in MM
    Private RandObenDOS As Double
    Private RandOben As Double 'in MM
    Private RestZeilen As Integer 'letzte Zeilen einer Seite
    ''' <summary>
    ''' Lines per page (48 for paper size 1, otherwise 72); together with RestZeilen it fixes
    ''' LetzteZeileMM.
    ''' </summary>
    Private AnzahlZeilen As Integer
    ''' <summary>
    ''' Y where the current table block began; SenkrechteLinien draws the vertical rules from here
    ''' down.
    ''' </summary>
    Private LinieOben As Double
    Private SCHRIFTBREITE As Integer
    Private DruckVermerk As String
    Private Unterstreichen As Boolean
    ''' <summary>
    ''' Row buffer. For PrintRow: 3 claim number, 4 amount, 5 rate, 6 costs without interest, 7
    ''' interest-bearing costs, 8 cost interest, 9 principal, 10 interest, 11 total. DruckSaldoZeile
    ''' reads indices 0 to 5 instead. PrintRow clears it after every row, printed or not.
    ''' </summary>
    Private ReadOnly DruckSpalten(11) As Double
    ''' <summary>
    ''' False in calculation-only runs, which makes PrintRow, SaldenDruck and SeitenUebertrag
    ''' produce no output.
    ''' </summary>
    Private DoDrucken As Boolean
    Private UeberzahlungBool As Boolean
    ''' <summary>
    ''' Set only around balance rows so PrintRow keeps column 11 even when it is zero.
    ''' </summary>
    Private SaldoDruck As Boolean
    Private DoppelDruck As Boolean
    ''' <summary>
    ''' Reference-rate surcharge added to the booking's own rate in the printed rate column;
    ''' DruckBuchung resets it to 0 after use.
    ''' </summary>
    Private ExtraZins As Double

    Private ReadOnly IstEigenGeld As Boolean

    Private Tabelle As String
    ''' <summary>
    ''' Column layout rebuilt from the overlay on every page; the last entry's Text is the y of the
    ''' first table row, used after each page change.
    ''' </summary>
    Private Positionen() As tPosition
    ''' <summary>
    ''' Y positions recorded by DruckTitel where SeitenUebertrag later right-aligns the file number
    ''' and page text.
    ''' </summary>
    Private ZeileUeberschrift As Double
    Private ZeileTextFORDERUNGSAUFSTELLUNG As Double
    Private GroesseTextForderungsaufstellung As Integer
    Private AZUeberschrift As String
    Private Seitentext As String
    Private RandRechts As Double
    Private NichtHochzaehlen As Boolean
    ''' <summary>
    ''' Lowest y for a table row before PrintRow starts a new page; recomputed on each printed row.
    ''' </summary>
    Private LetzteZeileMM As Double

    ''' <summary>
    ''' Current row in each of the ten extra rate tables, moved forward when Ber_BisDatum passes a
    ''' change in that table.
    ''' </summary>
    Private ReadOnly StartG(9) As Integer

    ''' <summary>
    ''' Row output is suppressed until this is true; it starts true unless a print start date
    ''' exists, and DruckSaldo sets it when the start record is reached.
    ''' </summary>
    Private DruckAktiv As Boolean

    'Saldo
    Private Schuldner(),
            HauptForderungNr(),
            ZinsDatum(),
            ZinsDatumNeu(),
            ZinsTag() As Integer
    Private Werte() As Double
    Private ZinsSatz() As Single
    ''' <summary>
    ''' Two remark lines per booking: row 0 replaces the code name in the printed row, and row 1 is
    ''' printed as an extra row below it.
    ''' </summary>
    Private Vermerk(,) As String
    Private Kette(,) As String
    ''' <summary>
    ''' Per-claim interest state: ZinsWert is interest accrued so far, ZinsWertAlt the part already
    ''' printed, and TagesZins the current daily (or, for monthly codes, monthly) amount.
    ''' </summary>
    Private ZinsWert(), ZinsWertAlt(), TagesZins() As Double

    ''' <summary>
    ''' Per-claim rate floor and cap set by ZMIN/ZMAX bookings; a cap of 0 means no cap.
    ''' </summary>
    Private MindestZins(), MaximalZins() As Single

    ''' <summary>
    ''' Vorgaenge is the sorted event list of the main loop. Vorgaenge2 lists the rate-table changes
    ''' inside one accrual interval.
    ''' </summary>
    Private Vorgaenge(),
            Vorgaenge2() As tVorgang
    Private HauptForderung() As Double
    ''' <summary>
    ''' Per claim number, the booking index that opened the claim (stored in an enum-typed array);
    ''' Code(Vorgang(n)) gives the claim's type.
    ''' </summary>
    Private Vorgang() As FordEnums.eCodetypen
    ''' <summary>
    ''' Scratch list of claim numbers, sorted by Compare mode 3, giving the order in which
    ''' VerrechnungaufHF reduces claims.
    ''' </summary>
    Private Folge366() As Integer
    Private Code() As FordEnums.eCodetypen
    Private VonDatum() As Integer
    Private ZinsSatzHF() As Single

    'public: Saldenberechnung
    Public SaldenDatum As Integer
    ''' <summary>
    ''' Fraction of a year per day, set by every Multiplikator call: 1/360 in bank mode, one over
    ''' the year length otherwise.
    ''' </summary>
    Private TagesFaktor As Double
    Private Ueber As Boolean
    Private mIstGV As Boolean
    ''' <summary>
    ''' 1 selects 360-day bank counting, any other value calendar days; set by
    ''' BerechnungsModusSetzen.
    ''' </summary>
    Public BerechnungsModus As Integer

    ''' <summary>
    ''' Display strings: index 0 the current date, 1 to 9 the rounded totals written by ZeigSalden
    ''' and copied to the balance form.
    ''' </summary>
    Private ReadOnly Saldenmaske(9) As String
    ''' <summary>
    ''' Current row in the bank table and in the two money-market columns; InitBerechnung resets
    ''' them to 0 and Ber_BisDatum moves them forward at each rate change.
    ''' </summary>
    Private StartB As Integer
    Private StartD As Integer
    Private StartL As Integer

    ''' <summary>
    ''' Supplies code names for printed rows and the sort weights used by Compare.
    ''' </summary>
    Dim clsVorgaenge As New clsDefinitionen
    Private Positionspeichern As Boolean
    Private Groesse As Integer

    Private clsConfig As New clsFordKonfiguration(False)
    Public Akte As clsFordAkte

    Public Sub New()
    End Sub

#Region "Saldeneingang"
    ''' <summary>
    ''' Resets the current rate-table rows, so accrual in the first interval reads row 0 of each
    ''' table until a change inside the interval moves them on.
    ''' </summary>
    Public Sub InitBerechnung()
        StartB = 0
        StartD = 0
        StartL = 0
    End Sub


    ''' <summary>
    ''' Computes without printing: with DoDrucken false every print path is skipped, but sums and
    ''' Saldenmaske are still built. The per-claim arrays are then released.
    ''' </summary>
    Public Sub Ford_NurRechnen(ByVal Anzeigen As Boolean, ByVal Saldenform As clsSaldenform)
        m_Salden = Saldenform
        ' Anzeigen decides whether Ber_Saldo pushes totals to the form after every step, not only
        ' at the end.
        If Anzeigen Then
            ZeigSaldo = True
        Else
            ZeigSaldo = False
        End If

        DoDrucken = False
        BerechnenDrucken()
        ZeigSalden(ZeigSaldo)
        LoeschFelder()
    End Sub

    ''' <summary>
    ''' Computes and outputs the statement to the chosen target, then prints footer notes, the
    ''' optional summary table and the sums of payments and interest.
    ''' </summary>
    Public Sub Ford_Rechnen(ByVal Druckerobjekt As WSRtmNet.Druck,
                            Aktion As FordEnums.eRechnen,
                            Optional ByRef Saldenform As clsSaldenform = Nothing)

        Dim Rueck As Boolean
        Dim a As String
        Const FORMAT_TAGESZINS As String = "#,##0.000"
        Dim r As Boolean
        Dim e As String
        Dim Betrag As String = String.Empty

        m_Salden = Saldenform
        DoEvents()

        Drucker = Druckerobjekt

        ' Layout values and options must be set before the output mode is chosen, because the
        ' ASCII modes and the printer all use them.
        DruckVorbereiten()

        DoDrucken = True

        Select Case Aktion
            Case FordEnums.eRechnen.ASCII
                DruckUmleiten = True
                MachAscii = True
                ' ASCII mode: every Drucken call writes its text to the file, and DruckenLinie
                ' draws nothing.
                Datei = OpenWrite(AsciiDatei)
                r = True
            Case FordEnums.eRechnen.ZwischenAblage
                DruckUmleiten = False
                MachAscii = True
                ' Clipboard mode: text is gathered in ClipText and copied to the clipboard after
                ' the run.
                ClipText = Nothing
                r = True
            Case Else
                DruckUmleiten = False
                MachAscii = False

                If Akte.Papiergroesse = 1 Then 'Format: A4 quer
                    Drucker.PageOrientation = Druck.ePageOrientation.Landscape
                Else
                    Drucker.PageOrientation = Druck.ePageOrientation.Portrait
                End If

                ' Duplex is only adjusted when the printer is already set to two-sided printing.
                If Drucker.Duplex <> System.Drawing.Printing.Duplex.Simplex Then
                    If Drucker.PageOrientation = Druck.ePageOrientation.Landscape AndAlso Not FordDeklarationen.IstPrgFord Then
                        Drucker.Duplex = System.Drawing.Printing.Duplex.Vertical
                    Else
                        Drucker.Duplex = System.Drawing.Printing.Duplex.Default
                    End If
                End If

                If Drucker Is Nothing Then Rueck = True

                r = True
        End Select

        If r Then
            Seite = 0
            ZeigSaldo = True
            Drucker.JobName = "Testausdruck"
            ' The run prints while it computes; page header and table start come from the first
            ' SeitenUebertrag inside BerechnenDrucken.
            BerechnenDrucken()

            If Not m_Abbruch Then
                ' Moves back one row less 1 mm so the closing rule sits just under the last row;
                ' DruckenLinie then advances ZZ by one row again because start and end y are
                ' equal.
                ZZ = ZZ - 4.233333333333333 + 1
                DruckenLinie(ZZ, RandLinks, ZZ, RandRechts)

                If MitLinien Then SenkrechteLinien(LinieOben, ZZ - 4.233333333333333, 11)
                a = Nothing

                ' Fills Saldenmaske(6) with the formatted overpayment for the note; the total is
                ' written back there by later ZeigSalden calls.
                Waehrung(Ueberzahlung, Saldenmaske(6))
                If Not Ueberzahlung = 0# Then
                    a = "Überzahlung oder Fehlbuchung " & Saldenmaske(6) & " " & Akte.WaehrungsText & " siehe " & FUSSNOTE & vbCrLf
                End If

                ' Daily interest is shown with three decimals and covers principal-type claims,
                ' interest-bearing costs and cost-type claims together.
                Saldenmaske(8) = Format(SummeTagesZinsHF + TagesZinsKosten + SummeTagesZinsKostenF, FORMAT_TAGESZINS)

                If Not (SummeTagesZinsHF + TagesZinsKosten + SummeTagesZinsKostenF) = 0# Then
                    Dim ZZ_temp As Double = ZZ
                    a &= "Tageszins"
                    ZZ = ZZ_temp
                    ' The padding length is the column x in millimetres less the left margin, used
                    ' as a space count. Example: column at 100, margin 20 gives 83 spaces before
                    ' the amount.
                    a = a & New String(" "c, CInt(Positionen(3).Spalte + 3 - RandLinks)) & Saldenmaske(8) & " " & Akte.WaehrungsText & vbCrLf
                End If

                Waehrung(SummeMonatsZinsHF, Saldenmaske(9))
                If Not SummeMonatsZinsHF = 0# Then
                    Dim ZZ_temp As Double = ZZ
                    a &= "monatl. Säumniszuschläge"
                    ZZ = ZZ_temp
                    a = a & New String(" "c, CInt(Positionen(3).Spalte + 3 - RandLinks)) & Saldenmaske(9) & " " & Akte.WaehrungsText & vbCrLf
                End If

                If BerechnungsModus = 1 Then
                    e = "Die Berechnung erfolgt nach Bank-Tagen (30 Tage je Monat)."
                Else
                    e = "Die Berechnung erfolgt nach Kalender-Tagen."
                End If
                a = a & e & vbCrLf

                ' The § 497 note appears when the file switch is on or a ZABGB497 payment was
                ' processed.
                If Not IstEigenGeld AndAlso (BGB497Merker OrElse BGB497Zahlung) Then
                    e = "Der § 497 BGB ist berücksichtigt."
                    a = a & e & vbCrLf
                End If

                ' The height of the whole footer text decides whether it fits above LetzteZeileMM;
                ' otherwise a new page starts and the text goes at the table start row.
                Dim ZeilenHoehe As Double = Drucker.SetzTextMM(a, ZZ, RandLinks, 180, SCHRIFTBREITE, 0, 0, True, False, Nothing)

                If ZZ + ZeilenHoehe >= LetzteZeileMM Then
                    SeitenUebertrag(eDruckTyp.dtNormalDruck)
                    ZZ = Positionen(UBound(Positionen)).Text
                End If

                Drucken(ZZ, RandLinks, a, SCHRIFTBREITE, , 0, eDruckart.eMehrzeiligerText)

                ' The summary table is only worth printing with more than one claim and when the
                ' file asks for it.
                If HauptForderungen > 1 AndAlso MitZusammen Then SaldenDruck()

                If Not IstEigenGeld Then
                    If Not SummeZahlungen = 0# Then
                        ' %1 takes the amount, %2 the currency, and %3 either " (amount currency)"
                        ' in the alternative currency when DoppelDruck is set or nothing.
                        e = "Die Summe aller Zahlungen beträgt %1 %2%3."
                        Waehrung(SummeZahlungen, Betrag)
                        InsertMsg(e, 1, Betrag)
                        InsertMsg(e, 2, Akte.WaehrungsText)
                        If DoppelDruck Then
                            Betrag = " (%1 %2)"
                            InsertMsg(Betrag, 1, WertAlternativ(SummeZahlungen))
                            InsertMsg(Betrag, 2, Akte.WaehrungsTextAlt)
                        Else
                            Betrag = Nothing
                        End If
                        InsertMsg(e, 3, Betrag)
                        Drucken(ZZ, RandLinks, e, SCHRIFTBREITE)
                    End If 'Summe Zahlungen

                    If MitZinsBuchung Then
                        If Not SummeAlleZinsen = 0# Then
                            e = "Die Summe aller Zinsen beträgt %1 %2%3."
                            Waehrung(SummeAlleZinsen, Betrag)
                            InsertMsg(e, 1, Betrag)
                            InsertMsg(e, 2, Akte.WaehrungsText)
                            If DoppelDruck Then
                                Betrag = " (%1 %2)"
                                InsertMsg(Betrag, 1, WertAlternativ(SummeAlleZinsen))
                                InsertMsg(Betrag, 2, Akte.WaehrungsTextAlt)
                            Else
                                Betrag = Nothing
                            End If
                            InsertMsg(e, 3, Betrag)
                            Drucken(ZZ, RandLinks, e, SCHRIFTBREITE)
                        End If
                    End If 'Zinsbuchungen
                End If
            End If


            ' Ends the output by mode: closes the file, copies to the clipboard, or closes the
            ' last page when the run was not cancelled.
            If DruckUmleiten Then
                WS_Close(Datei)
                MachAscii = False
            ElseIf MachAscii Then
                System.Windows.Forms.Clipboard.SetText(ClipText)
                ClipText = Nothing
                MachAscii = False
            Else
                If Not m_Abbruch Then
                    SeitenEnde()
                    If Rueck Then Drucker.Print(-1)
                End If
            End If

            ' Resetting ZZ and DoDrucken makes later calls start clean and lets SeitenEnde skip an
            ' empty page.
            ZZ = 0
            DoDrucken = False

            LoeschFelder()

        End If
    End Sub

    ''' <summary>
    ''' Prints the summary table on a new page: one row per claim with number, principal, current
    ''' rate, daily interest, interest and total, then the cost rows and average-rate sentences.
    ''' </summary>
    Private Sub SaldenDruck()
        Dim a As String
        Dim e As String = String.Empty
        Dim Durchgang, Vorgang As Integer
        Dim MonatsZins, Zins As Double

        If DoDrucken Then
            ' RandRechts is rebuilt from the summary overlay; the summary overlay also shifts the
            ' left margin by 15 mm.
            RandRechts = 0
            SeitenUebertrag(eDruckTyp.dtZusammenstellung)
            ZZ = Positionen(UBound(Positionen)).Text
            LinieOben = ZZ
            If MitLinien Then DruckenLinie(ZZ, RandLinks, ZZ, RandRechts)
            ' Pass 1 lists claims that are not KVB followed by the interest-bearing costs row;
            ' pass 2 lists the KVB claims.
            For Durchgang = 1 To 2
                For Vorgang = 1 To HauptForderungen
                    If (Durchgang = 1) = Not (Code(Me.Vorgang(Vorgang)) = FordEnums.eCodetypen.KVB) Then
                        ' The loop index is a claim number; Me.Vorgang maps it to the booking that
                        ' opened the claim, whose number must be non-zero.
                        If Not HauptForderungNr(Me.Vorgang(Vorgang)) = 0 Then
                            ' Page break inside the summary: closes the block with vertical rules
                            ' and a rule, then continues under a new summary header.
                            If ZZ > LetzteZeileMM Then
                                If MitLinien Then SenkrechteLinien(LinieOben, ZZ, 7)
                                DruckenLinie(ZZ, RandLinks, ZZ, RandRechts)
                                SeitenUebertrag(eDruckTyp.dtZusammenstellung)
                                ZZ = Positionen(UBound(Positionen)).Text
                                LinieOben = ZZ
                                If MitLinien Then DruckenLinie(ZZ, RandLinks, ZZ, RandRechts)
                            End If
                            ' The shown rate is the claim's own rate plus the reference rate valid
                            ' at the current date, then bounded by the claim's floor and cap.
                            Select Case Code(Me.Vorgang(Vorgang))
                                Case FordEnums.eCodetypen.HFD, FordEnums.eCodetypen.KVB
                                    ExtraZins = FindeZins(BisDatumStr, 1)
                                Case FordEnums.eCodetypen.HFL
                                    ExtraZins = FindeZins(BisDatumStr, 2)
                                Case 19 To 28
                                    ExtraZins = FindeExtraZins(BisDatumStr, CInt(Code(Me.Vorgang(Vorgang))) - 19)
                            End Select
                            e = Vermerk(0, Me.Vorgang(Vorgang))
                            If Len(e) = 0 Then e = clsVorgaenge(Code(Me.Vorgang(Vorgang)), FordEnums.eCodeName.CodeNameLang)
                            ' HFZ claims contribute only their interest to the row total, since
                            ' their principal is left out.
                            If Code(Me.Vorgang(Vorgang)) = FordEnums.eCodetypen.HFZ Then
                                MonatsZins = 0
                            Else
                                MonatsZins = HauptForderung(Vorgang)
                            End If
                            Zins = ZinsSatzHF(Vorgang) + ExtraZins
                            If MindestZins(Vorgang) > Zins Then Zins = MindestZins(Vorgang)
                            If MaximalZins(Vorgang) > 0 AndAlso MaximalZins(Vorgang) < Zins Then Zins = MaximalZins(Vorgang)
                            DruckSpalten(0) = HauptForderungNr(Me.Vorgang(Vorgang))
                            DruckSpalten(1) = HauptForderung(Vorgang)
                            DruckSpalten(2) = Zins
                            DruckSpalten(3) = TagesZins(Vorgang)
                            DruckSpalten(4) = ZinsWert(Vorgang)
                            DruckSpalten(5) = MonatsZins + ZinsWert(Vorgang)
                            DruckSaldoZeile(e)
                            ' Cleared after each row because DruckSaldoZeile does not clear the
                            ' buffer itself.
                            WSErase(DruckSpalten)
                            ExtraZins = 0
                        End If
                    End If 'JA/NEIN-KVB
                Next Vorgang
                If Durchgang = 1 Then
                    DruckSpalten(1) = KostenVerzinslich
                    DruckSpalten(2) = ZinsSatzKosten
                    DruckSpalten(3) = TagesZinsKosten
                    DruckSpalten(4) = ZinswertKosten
                    DruckSpalten(5) = KostenVerzinslich + ZinswertKosten
                    DruckSaldoZeile("Kosten verzinslich")
                    WSErase(DruckSpalten)
                End If
            Next Durchgang


            DruckSpalten(1) = KostenUnverzinslich
            DruckSpalten(5) = KostenUnverzinslich
            DruckSaldoZeile("Kosten unverzinsl.")

            ' Closes the summary block the same way as the main table: rule one row up less 1 mm,
            ' vertical rules over seven columns.
            ZZ = ZZ - 4.233333333333333 + 1
            If MitLinien Then SenkrechteLinien(LinieOben, ZZ, 7)
            DruckenLinie(ZZ, RandLinks, ZZ, RandRechts)
            ZZ += 4.233333333333333
            If Not SummeHF = 0 Then
                If Not SummeTagesZinsHF = 0 Then
                    a = "Der durchschnittliche Zinssatz der Summe der Hauptforderungen in Höhe von %1 %2%3 beträgt %5%."
                    Waehrung(SummeHF, e)
                    InsertMsg(a, 1, e)
                    InsertMsg(a, 2, Akte.WaehrungsText)
                    If DoppelDruck Then
                        e = " (%1 %2)"
                        InsertMsg(e, 1, WertAlternativ(SummeHF))
                        InsertMsg(e, 2, Akte.WaehrungsTextAlt)
                    Else
                        e = Nothing
                    End If
                    InsertMsg(a, 3, e)
                    ' The average rate is daily interest × 100 ÷ TagesFaktor ÷ principal. Example:
                    ' daily 1.00, TagesFaktor 1/365, principal 10000 gives 3.65 %.
                    InsertMsg(a, 5, WSStr(SummeTagesZinsHF * 100# / TagesFaktor / SummeHF, Curr_Digits + 1, False, False))
                    Drucken(ZZ, RandLinks, a, SCHRIFTBREITE)
                End If
            End If

            If Not SummeKostenF = 0 Then
                If Not SummeTagesZinsKostenF = 0 Then
                    a = "Der durchschnittliche Zinssatz der variabel verzinslichen Kosten in Höhe von %1 %2%3 beträgt %5%."
                    Waehrung(SummeKostenF, e)
                    InsertMsg(a, 1, e)
                    InsertMsg(a, 2, Akte.WaehrungsText)
                    If DoppelDruck Then
                        e = " (%1 %2)"
                        InsertMsg(e, 1, WertAlternativ(SummeKostenF))
                        InsertMsg(e, 2, Akte.WaehrungsTextAlt)
                    Else
                        e = Nothing
                    End If
                    InsertMsg(a, 3, e)
                    InsertMsg(a, 5, WSStr(SummeTagesZinsKostenF * 100# / TagesFaktor / SummeKostenF, Curr_Digits + 1, False, False))
                    Drucken(ZZ, RandLinks, a, SCHRIFTBREITE)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Formats an amount converted by ConvertEuro into the file's alternative currency, for the
    ''' bracketed second amounts.
    ''' </summary>
    Private Function WertAlternativ(ByVal Wert As Double) As String
        Dim w As String = String.Empty

        Waehrung(ConvertEuro(Wert, Akte.UseDM), w)
        Return w
    End Function

    ''' <summary>
    ''' Prints one summary row: the label at column 1, then DruckSpalten 0 to 5 right-aligned at
    ''' columns 2 to 7. Zero values stay blank except column 5, the row total.
    ''' </summary>
    Private Sub DruckSaldoZeile(ByVal Text As String)
        Dim Netto As Integer, Spalte As Integer
        Dim ZZ_temp As Double
        Dim e As String = String.Empty

        ZZ_temp = ZZ
        ' The label is limited to a width of 29 so it does not run into the number columns.
        Drucken(ZZ_temp, Positionen(1).Text, Text, SCHRIFTBREITE, CType(eFormat.Linksbuendig, Druck.eWSDruckKonstantenVB6), 0, eDruckart.eText, , 29)

        For Spalte = 0 To 5
            ZZ_temp = ZZ
            If Spalte = 5 OrElse Not DruckSpalten(Spalte) = 0 Then
                ' Decimals per column: none for the claim number, three for rate and daily
                ' interest, and currency format for the amounts.
                Select Case Spalte
                    Case 0
                        Netto = 0
                    Case 2, 3
                        Netto = 3
                    Case Else
                        Netto = Curr_Digits
                End Select
                If Not Netto = Curr_Digits Then
                    e = WSStr(DruckSpalten(Spalte), Netto, False, False)
                Else
                    Waehrung(DruckSpalten(Spalte), e)
                End If
                Drucken(ZZ_temp, Positionen(Spalte + 2).Text, e, SCHRIFTBREITE, CType(eFormat.RechtsBuendig, Druck.eWSDruckKonstantenVB6))
            End If
        Next Spalte
        ' Each Drucken advanced its own copy of the row position, so ZZ takes the last one and
        ' moves down exactly one row.
        ZZ = ZZ_temp
    End Sub

    ''' <summary>
    ''' Copies print options from Akte and the configuration into fields and works out the rows
    ''' available on a page.
    ''' </summary>
    Private Sub DruckVorbereiten()
        Static LetzteTabelle As String, LetzteWaehrung As String
        ' The table variant picks the overlay records named "TabelleBreit"/"TabelleSchmal" and
        ' "ZusammenBreit"/"ZusammenSchmal" in SeitenUebertrag.
        If Akte.MioZahlen Then
            Tabelle = "Breit"
        Else
            Tabelle = "Schmal"
        End If
        If Not LetzteTabelle = Tabelle OrElse Not LetzteWaehrung = Akte.WaehrungsText Then
            LetzteTabelle = Tabelle
            LetzteWaehrung = Akte.WaehrungsText
        End If
        MitZinsBuchung = Akte.Zinsbuchungen
        MitZusammen = Akte.Zusammenstellung
        MitLinien = Akte.Linien
        If FordDeklarationen.IstPrgFord Then
            DoppelDruck = clsConfig.Doppeldruck
        Else
            DoppelDruck = False
        End If
        If Akte.Papiergroesse = 1 Then
            AnzahlZeilen = 48
        Else
            AnzahlZeilen = 72
        End If
        SCHRIFTBREITE = IntVal(Akte.SchriftGroesse)
        ' A configured margin of 0 means unset and falls back to 5 (left) or 4 (top).
        If clsConfig.RandLinks(Akte.Papiergroesse) = 0 Then
            RandLinksDOS = 5
        Else
            RandLinksDOS = clsConfig.RandLinks(Akte.Papiergroesse)
        End If
        If clsConfig.RandOben(Akte.Papiergroesse) = 0 Then
            RandObenDOS = 4
        Else
            RandObenDOS = clsConfig.RandOben(Akte.Papiergroesse)
        End If
        If RandObenDOS < 2 Then
            NichtHochzaehlen = True 'DruckTitel
            RandObenDOS = 2
        End If
        ' RestZeilen is the count of lines reserved at the page bottom. Example: 72 lines and no
        ' configured count gives 69 usable lines and RestZeilen 3, so LetzteZeileMM becomes (72 −
        ' 3 − 2) × 4.2333 ≈ 283.6 mm.
        Dim Zeilen As Integer = clsConfig.Zeilen(Akte.Papiergroesse)
        If Not Zeilen > 0 Then Zeilen = AnzahlZeilen - 3
        RestZeilen = AnzahlZeilen - Zeilen
    End Sub

#End Region

    ''' <summary>
    ''' Releases the per-claim arrays and the raw chain after a run; the per-booking arrays stay
    ''' until the next KetteLesen.
    ''' </summary>
    Private Sub LoeschFelder()
        WSErase(Vorgang)
        WSErase(HauptForderung)
        WSErase(ZinsDatum)
        WSErase(ZinsDatumNeu)
        WSErase(ZinsTag)
        WSErase(ZinsSatzHF)
        WSErase(ZinsWert)
        WSErase(ZinsWertAlt)
        TagesZins = Nothing
        MindestZins = Nothing
        MaximalZins = Nothing
        Kette = Nothing
    End Sub

    ''' <summary>
    ''' Runs the whole statement. It reads the chain, builds and sorts the event list with a start
    ''' and end record, resets all sums, prints the page header and preamble, then handles each
    ''' event in date order after accruing interest up to its date.
    ''' </summary>
    Private Sub BerechnenDrucken()
        Dim MaxSchuldner As Integer

        DoEvents()

        KetteLesen()

        Break = False
        m_Abbruch = False
        DruckAktiv = False
        Vorgaenge = Nothing
        HauptForderungen = 0
        SonderMerker = False
        BankHFNr = 0
        ' ReDim clears the extra-table claim numbers so tables of a previous run are not scanned.
        ReDim ExtraHFNr(9)
        BGB497Merker = Akte.BGB497
        BGB367ZinsMerker = Allgemein.Schalter.BGB367ZinsMerker


        ' Index 0 stays unused; the array is cut to its final size after the loop.
        ReDim Vorgaenge(Buchungen + 1)
        Dim Buchung As Integer
        Dim DatumS As String, Datum As Integer
        Dim LfdSchuldner As Integer
        Dim Zahlung As Double

        Dim Vorgangsindex As Integer = 0

        For Buchung = 1 To Buchungen

            ' Records with codes above 31 are left out of the event list; they do not affect the
            ' claim count or any state.
            If Not Code(Buchung) > 31 Then
                Vorgangsindex += 1
                ' Claim numbers are used directly as array indices, so the highest number fixes
                ' the size of every per-claim array.
                If HauptForderungNr(Buchung) > HauptForderungen Then HauptForderungen = HauptForderungNr(Buchung)
                If Schuldner(Buchung) > MaxSchuldner Then MaxSchuldner = Schuldner(Buchung)
                With Vorgaenge(Vorgangsindex)
                    .VonDatum = VonDatum(Buchung)
                    .Code = Code(Buchung)
                    .Index = Buchung
                End With
                ' The reference-rate codes switch on the rate-table scan; HFB also records the
                ' claim that absorbs payment remainders and offsets credits, and codes 19 to 28
                ' record which claim uses which extra table.
                Select Case Code(Buchung)
                    Case FordEnums.eCodetypen.HFD, FordEnums.eCodetypen.HFL, FordEnums.eCodetypen.KVB
                        SonderMerker = True
                    Case FordEnums.eCodetypen.HFB
                        SonderMerker = True
                        BankHFNr = HauptForderungNr(Buchung)
                    Case 19 To 28
                        SonderMerker = True
                        ExtraHFNr(CInt(Code(Buchung)) - 19) = HauptForderungNr(Buchung)
                End Select
            End If

        Next Buchung

        ' With a print start date, the events before it are computed but not printed; the
        ' synthetic start record later turns printing on.
        If Akte.DruckStartDatum > 0 Then
            ReDim Preserve Vorgaenge(Vorgangsindex + 1)
            Vorgangsindex += 1
            With Vorgaenge(UBound(Vorgaenge))
                .VonDatum = Akte.DruckStartDatum
                .Code = KZ_DRUCKSTART
                .Index = 0
            End With
            DruckAktiv = False
        Else
            DruckAktiv = True
        End If

        ' End date of the statement: SaldenDatum if set, otherwise the file's end date, otherwise
        ' DateTo6(DA8).
        If SaldenDatum > 0 Then
            DatumS = Kalenderday(SaldenDatum)
        Else
            If Len(Akte.EndDatum) > 0 Then
                DatumS = Akte.EndDatum
            Else
                DatumS = DateTo6(DA8)
            End If
        End If
        ' This ReDim Preserve also cuts off the trailing entries left unused by skipped records,
        ' so the end record is always the last element.
        ReDim Preserve Vorgaenge(Vorgangsindex + 1)

        With Vorgaenge(UBound(Vorgaenge))
            .VonDatum = JulianDay(DatumS)
            .Code = KZ_ENDE
            .Index = 0
        End With
        ' Sort mode 1: by day, the end record last among equal days, then by code weight, then by
        ' booking index.
        Quicksort(1, UBound(Vorgaenge), Me, 1)

        InitBerechnung()

        ReDim Vorgang(HauptForderungen)
        ReDim HauptForderung(HauptForderungen)
        ReDim ZinsSatzHF(HauptForderungen)
        ReDim ZinsDatum(HauptForderungen)
        ReDim ZinsDatumNeu(HauptForderungen)
        ReDim ZinsTag(HauptForderungen)
        ReDim ZinsWert(HauptForderungen)
        ReDim ZinsWertAlt(HauptForderungen)
        ReDim TagesZins(HauptForderungen)
        ReDim MindestZins(HauptForderungen)
        ReDim MaximalZins(HauptForderungen)
        KostenUnverzinslich = 0
        KostenVerzinslich = 0
        ZinsSatzKosten = 0
        ZinswertKosten = 0
        SummeZahlungen = 0
        SummeAlleZinsen = 0
        Ueberzahlung = 0
        SummeHF = 0
        SummeZinsenHF = 0
        GesamtForderung = 0
        SummeTagesZinsHF = 0
        SummeMonatsZinsHF = 0
        SummeKostenF = 0
        SummeZinsenKostenF = 0
        SummeTagesZinsKostenF = 0

        TagesZinsKosten = 0

        WSErase(Saldenmaske)

        ' The first interval starts at this far-past date, but every claim and cost is still zero
        ' then, so nothing accrues.
        LetztesDatum = "01010000"

        ZZ = 0

        ' Exits with all sums and arrays reset to zero when the chain is empty.
        If Buchungen = 0 Then Exit Sub

        ' Prints the first header and then the preamble memo; Drucken returns a non-zero position
        ' while RTF text is left over, and each such pass starts a new page.
        If DoDrucken Then
            SeitenUebertrag(eDruckTyp.dtNormalDruck)
            Dim Weiter As Integer = 0
            Do
                If Positionen IsNot Nothing Then ZZ = Positionen(UBound(Positionen)).Text
                Weiter = Drucken(ZZ, Positionen(1).Text + 2, Akte.MemoVorbemerkungen, SCHRIFTBREITE, , 0, eDruckart.eMehrzeiligerText, AnfangsPositionImText:=Weiter)
                If Weiter > 0 Then
                    SeitenUebertrag(eDruckTyp.dtNormalDruck)
                End If
            Loop While Weiter > 0
            ZZ = ZZ - 4.233333333333333 + 1
            LinieOben = ZZ
            DruckenLinie(ZZ, RandLinks, ZZ, RandRechts)

        End If

        ' The loop index is a field because other members read it; each event first accrues
        ' interest up to its date and then changes the balances.
        For VorgangNr = 1 To UBound(Vorgaenge)
            If m_Abbruch Then Exit Sub
            With Vorgaenge(VorgangNr)
                Datum = .VonDatum
                CodeLng = .Code
                LfdVorgang = .Index
            End With
            ' For the synthetic records Index is 0, so claim number, debtor and amount all read
            ' the unused element 0 and are 0.
            LfdHFNr = HauptForderungNr(LfdVorgang)
            LfdSchuldner = Schuldner(LfdVorgang)
            LfdWert = Werte(LfdVorgang)
            BisDatumStr = Kalenderday(Datum)
            ' Must run before LetztesDatum is moved, because it accrues over the interval from
            ' LetztesDatum to this event's date.
            Ber_BisDatum()

            LetztesDatum = BisDatumStr
            ' The day number in the active mode is what ZinsDatum keeps and what the printed day
            ' counts are differences of.
            If BerechnungsModus = 1 Then
                BisDatumLng = BankDay(BisDatumStr)
            Else
                BisDatumLng = JulianDay(BisDatumStr)
            End If
            Select Case CodeLng
                ' Start record: DruckSaldo(2) prints pending interest while output is still off,
                ' then switches output on, so the first visible row is "Saldo per" the start date.
                Case FordEnums.eCodetypen.None
                    Ber_Saldo()
                    DruckSaldo(2)
                ' End record: prints the final balance, plus a converted balance line when
                ' DoppelDruck is set, and ends the loop.
                Case FordEnums.eCodetypen.OBERGRENZE
                    Ber_Saldo()
                    DruckSaldo(1)
                    Exit For
                ' A new claim replaces any earlier value for the same number and starts its
                ' interest from this date. ExtraZins only affects the printed rate column.
                Case FordEnums.eCodetypen.HF, FordEnums.eCodetypen.HFD, FordEnums.eCodetypen.HFL, FordEnums.eCodetypen.HFB, 19 To 28, FordEnums.eCodetypen.KVB, FordEnums.eCodetypen.HFSZ, FordEnums.eCodetypen.HFSGB
                    HauptForderung(LfdHFNr) = LfdWert
                    ZinsSatzHF(LfdHFNr) = ZinsSatz(LfdVorgang)
                    Vorgang(LfdHFNr) = CType(LfdVorgang, FordEnums.eCodetypen)
                    ZinsDatum(LfdHFNr) = BisDatumLng
                    ' For the monthly surcharge codes the day of month (first two characters of
                    ' DDMMYYYY) becomes the month boundary for AngefangeneMonate.
                    If CodeLng = FordEnums.eCodetypen.HFSZ OrElse CodeLng = FordEnums.eCodetypen.HFSGB Then ZinsTag(LfdHFNr) = IntVal(Left(BisDatumStr, 2))
                    If CodeLng = FordEnums.eCodetypen.KVB Then DruckSpalten(7) = LfdWert Else DruckSpalten(9) = LfdWert
                    Select Case CodeLng
                        Case FordEnums.eCodetypen.HF, FordEnums.eCodetypen.HFSZ, FordEnums.eCodetypen.HFSGB
                            ExtraZins = 0
                        Case FordEnums.eCodetypen.HFD, FordEnums.eCodetypen.KVB
                            ExtraZins = FindeZins(BisDatumStr, 1)
                        Case FordEnums.eCodetypen.HFL
                            ExtraZins = FindeZins(BisDatumStr, 2)
                        Case FordEnums.eCodetypen.HFB
                            ExtraZins = FindeBankZins(BisDatumStr, LfdWert)
                        Case 19 To 28
                            ExtraZins = FindeExtraZins(BisDatumStr, CInt(CodeLng) - 19)
                    End Select
                    DruckBuchung()
                    ' A new claim may be covered at once by a credit on the bank claim.
                    CheckGutHaben()
                ' Same setup as other claims, but the amount is not put in a print column and no
                ' credit offset is tried.
                Case FordEnums.eCodetypen.HFZ
                    HauptForderung(LfdHFNr) = LfdWert
                    ZinsSatzHF(LfdHFNr) = ZinsSatz(LfdVorgang)
                    Vorgang(LfdHFNr) = CType(LfdVorgang, FordEnums.eCodetypen)
                    ZinsDatum(LfdHFNr) = BisDatumLng
                    DruckBuchung()

                Case FordEnums.eCodetypen.ZA, FordEnums.eCodetypen.ZABGB497

                    ' Kept true while this payment is allocated so the footer mentions § 497 BGB.
                    BGB497Zahlung = CodeLng = FordEnums.eCodetypen.ZABGB497

                    ' Interest accrued up to the payment date is printed with the balance before
                    ' the payment is allocated.
                    Ber_Saldo()
                    DruckSaldo(0)
                    Zahlung = LfdWert
                    SummeZahlungen += Zahlung
                    DruckSpalten(9) = 0
                    Verrechnung367(LfdSchuldner, LfdHFNr, Zahlung)
                    BGB497Zahlung = False

                ' Payment aimed at one claim: that claim first (or all claims by priority when the
                ' number is 0); any remainder follows the general order.
                Case FordEnums.eCodetypen.ZAHF
                    Ber_Saldo()
                    DruckSaldo(0)
                    Zahlung = LfdWert
                    SummeZahlungen += Zahlung
                    DruckSpalten(9) = 0
                    If LfdHFNr = 0 Then
                        VerrechnungaufHF(LfdSchuldner, 0, Zahlung, False)
                    Else
                        BestimmteHF(LfdHFNr, Zahlung)
                    End If
                    If Zahlung > 0 Then
                        Verrechnung367(LfdSchuldner, LfdHFNr, Zahlung)
                    Else
                        ' Nothing left to allocate; only the payment row and new balance are
                        ' printed.
                        DruckBeiZahlung()
                    End If
                Case FordEnums.eCodetypen.KU
                    KostenUnverzinslich += LfdWert
                    DruckSpalten(6) = LfdWert
                    DruckBuchung()
                    CheckGutHaben()
                ' Books the interest on existing interest-bearing costs before adding the new
                ' amount, because all such costs share one rate and one start date.
                Case FordEnums.eCodetypen.KV
                    ZinswertKosten = Math.Round(ZinswertKosten, Curr_Digits)
                    If MitZinsBuchung Then
                        Ber_Saldo()
                        DruckDieseZinsBuchung(0)
                    End If
                    KostenVerzinslich += LfdWert
                    ZinsSatzKosten = ZinsSatz(LfdVorgang)
                    ZinsDatum(0) = BisDatumLng
                    DruckSpalten(7) = LfdWert
                    DruckBuchung()
                    CheckGutHaben()
                ' Rate change for one claim: skipped when the rate is unchanged or the claim is
                ' zero. Otherwise interest so far is rounded and booked and accrual restarts at
                ' the new rate from this date.
                Case FordEnums.eCodetypen.ZAEH
                    If Not ZinsSatzHF(LfdHFNr) = ZinsSatz(LfdVorgang) Then
                        If Not HauptForderung(LfdHFNr) = 0 Then
                            ZinsWert(LfdHFNr) = Math.Round(ZinsWert(LfdHFNr), Curr_Digits)
                            If MitZinsBuchung Then
                                Ber_Saldo()
                                DruckDieseZinsBuchung(LfdHFNr)
                            End If
                            ZinsSatzHF(LfdHFNr) = ZinsSatz(LfdVorgang)
                            ZinsDatum(LfdHFNr) = BisDatumLng
                            Select Case Code(Vorgang(LfdHFNr))
                                Case FordEnums.eCodetypen.HFD, FordEnums.eCodetypen.KVB
                                    ExtraZins = FindeZins(BisDatumStr, 1)
                                Case FordEnums.eCodetypen.HFSGB
                                    If Not ZinsTag(LfdHFNr) > 0 Then
                                        'alte Annahme erste Zahlung, = DA-Datum hat Vorrang
                                        ZinsTag(LfdHFNr) = IntVal(Left(BisDatumStr, 2))
                                    End If
                                Case FordEnums.eCodetypen.HFL
                                    ExtraZins = FindeZins(BisDatumStr, 2)
                                Case 19 To 28
                                    ExtraZins = FindeExtraZins(BisDatumStr, CInt(Code(Vorgang(LfdHFNr))) - 19)
                            End Select
                            DruckBuchung()
                        End If
                    End If
                ' Cost rate change: same pattern as for claims, for the shared cost interest; the
                ' row is only printed when interest-bearing costs exist.
                Case FordEnums.eCodetypen.ZAEK
                    ZinswertKosten = Math.Round(ZinswertKosten, Curr_Digits)
                    If MitZinsBuchung Then
                        Ber_Saldo()
                        DruckDieseZinsBuchung(0)
                    End If
                    ZinsSatzKosten = ZinsSatz(LfdVorgang)
                    ZinsDatum(0) = BisDatumLng
                    If KostenVerzinslich > 0 Then DruckBuchung()
                ' New floor (and below, cap) for one claim; interest up to the change is booked
                ' first so the bound only affects later accrual.
                Case FordEnums.eCodetypen.ZMIN
                    If Not MindestZins(LfdHFNr) = ZinsSatz(LfdVorgang) Then
                        If Not HauptForderung(LfdHFNr) = 0 Then
                            ZinsWert(LfdHFNr) = Math.Round(ZinsWert(LfdHFNr), Curr_Digits)
                            If MitZinsBuchung Then
                                Ber_Saldo()
                                DruckDieseZinsBuchung(LfdHFNr)
                            End If
                            MindestZins(LfdHFNr) = ZinsSatz(LfdVorgang)
                            ZinsDatum(LfdHFNr) = BisDatumLng
                            DruckBuchung()
                        End If
                    End If
                Case FordEnums.eCodetypen.ZMAX
                    If Not MaximalZins(LfdHFNr) = ZinsSatz(LfdVorgang) Then
                        If Not HauptForderung(LfdHFNr) = 0 Then
                            ZinsWert(LfdHFNr) = Math.Round(ZinsWert(LfdHFNr), Curr_Digits)
                            If MitZinsBuchung Then
                                Ber_Saldo()
                                DruckDieseZinsBuchung(LfdHFNr)
                            End If
                            MaximalZins(LfdHFNr) = ZinsSatz(LfdVorgang)
                            ZinsDatum(LfdHFNr) = BisDatumLng
                            DruckBuchung()
                        End If
                    End If
                Case FordEnums.eCodetypen.Saldo
                    Ber_Saldo()
                    DruckSaldo(0)
                ' Increase of an existing claim: interest up to now is booked first, then a
                ' balance, the increase and an underlined new balance.
                Case FordEnums.eCodetypen.HFPLUS
                    Ber_Saldo()
                    If MitZinsBuchung Then DruckDieseZinsBuchung(LfdHFNr)
                    DruckSaldo(0)
                    HauptForderung(LfdHFNr) += LfdWert
                    DruckSpalten(9) = LfdWert
                    DruckBuchung()
                    Ber_Saldo()
                    Unterstreichen = True
                    NeuSaldo = True
                    DruckSaldo(0)
                    CheckGutHaben()
                ' Adds a fixed interest amount. ZinsWertAlt grows by the same amount so
                ' DruckZinsBuchungen does not print it again as accrued interest.
                Case FordEnums.eCodetypen.ZPLUS
                    ZinsWert(LfdHFNr) = Math.Round(ZinsWert(LfdHFNr), Curr_Digits)
                    If MitZinsBuchung Then
                        Ber_Saldo()
                        DruckDieseZinsBuchung(LfdHFNr)
                        SummeAlleZinsen += LfdWert
                    End If
                    ZinsWert(LfdHFNr) += LfdWert
                    ZinsDatum(LfdHFNr) = BisDatumLng
                    DruckSpalten(10) = LfdWert
                    DruckBuchung()
                    ZinsWertAlt(LfdHFNr) += LfdWert
                ' Adds accrued interest to principal, for one claim or, with claim number 0, for
                ' all. Example: principal 1000 with interest 50 becomes 1050 with interest 0, and
                ' the row shows +50 under principal and −50 under interest.
                Case FordEnums.eCodetypen.ZHF
                    Ber_Saldo()
                    If LfdHFNr = 0 Then
                        If MitZinsBuchung Then DruckZinsBuchungen()
                        For Buchung = 1 To HauptForderungen
                            If HauptForderungNr(Vorgang(Buchung)) <> 0 Then
                                If Not ZinsWert(Buchung) = 0 Then
                                    LfdHFNr = HauptForderungNr(Vorgang(Buchung))
                                    HauptForderung(LfdHFNr) += ZinsWert(LfdHFNr)
                                    DruckSpalten(9) = ZinsWert(LfdHFNr)
                                    DruckSpalten(10) = -ZinsWert(LfdHFNr)
                                    ZinsWert(LfdHFNr) = 0
                                    ZinsDatum(LfdHFNr) = BisDatumLng
                                    DruckBuchung()
                                    ZinsWertAlt(LfdHFNr) = 0
                                End If
                            End If
                        Next Buchung
                    Else
                        If MitZinsBuchung Then DruckDieseZinsBuchung(LfdHFNr)
                        HauptForderung(LfdHFNr) += ZinsWert(LfdHFNr)
                        DruckSpalten(9) = ZinsWert(LfdHFNr)
                        DruckSpalten(10) = -ZinsWert(LfdHFNr)
                        ZinsWert(LfdHFNr) = 0
                        ZinsDatum(LfdHFNr) = BisDatumLng
                        DruckBuchung()
                        ZinsWertAlt(LfdHFNr) = 0
                    End If
            End Select

            ' Stopped is checked after every event so a cancel ends the loop and suppresses the
            ' closing output.
            If m_Abbruch OrElse Stopped Then
                Break = True
                m_Abbruch = True
                Exit For
            End If
        Next VorgangNr

        Vorgaenge = Nothing

    End Sub

    ''' <summary>
    ''' Allocates a payment in a fixed order, reducing Zahlung at each step. Without the § 497
    ''' switch: costs without interest, KVB interest and cost interest, KVB principal and
    ''' interest-bearing costs, principal-claim interest, then principal. With it, principal comes
    ''' before principal interest, and BGB367ZinsMerker moves cost interest behind principal.
    ''' Example without switches: 100 against costs 30, interest 50, principal 1000 pays 30, 50,
    ''' then 20.
    ''' </summary>
    Private Sub Verrechnung367(ByVal Schuldner As Integer, ByVal HFNr As Integer, ByRef Zahlung As Double)
        VerrechneBetrag(6, Zahlung, KostenUnverzinslich)

        If BGB497Merker OrElse CodeLng = FordEnums.eCodetypen.ZABGB497 Then
            If Zahlung > 0 Then
                VerrechnungaufHF(Schuldner, HFNr, Zahlung, True)
                If Zahlung > 0 Then
                    VerrechneBetrag(7, Zahlung, KostenVerzinslich)
                End If
            End If
        End If

        If Not BGB367ZinsMerker Then
            If Zahlung > 0 Then
                VerrechnungAufZinsen(8, Zahlung, True)
                If Zahlung > 0 Then
                    VerrechneBetrag(8, Zahlung, ZinswertKosten)
                End If
            End If
        End If

        If Not BGB497Merker AndAlso Not CodeLng = FordEnums.eCodetypen.ZABGB497 Then
            If Zahlung > 0 Then
                VerrechnungaufHF(Schuldner, HFNr, Zahlung, True)
                If Zahlung > 0 Then
                    VerrechneBetrag(7, Zahlung, KostenVerzinslich)
                End If
            End If
        End If

        If Zahlung > 0 Then
            If BGB497Merker OrElse CodeLng = FordEnums.eCodetypen.ZABGB497 Then
                VerrechnungaufHF(Schuldner, HFNr, Zahlung, False)
            End If
        End If

        If BGB367ZinsMerker Then
            If Zahlung > 0 Then
                VerrechnungAufZinsen(8, Zahlung, True)
                If Zahlung > 0 Then
                    VerrechneBetrag(8, Zahlung, ZinswertKosten)
                End If
            End If
        End If

        If Zahlung > 0 Then
            DruckSpalten(10) = 0
            VerrechnungAufZinsen(10, Zahlung, False)
        End If


        If Zahlung > 0 Then
            If Not BGB497Merker AndAlso Not CodeLng = FordEnums.eCodetypen.ZABGB497 Then
                VerrechnungaufHF(Schuldner, HFNr, Zahlung, False)
            End If
        End If

        ' A remainder reduces the bank claim, which may go negative as a credit; without a bank
        ' claim it counts as overpayment.
        If Zahlung > 0 Then
            If BankHFNr > 0 Then 'ExtraMerker (Bank oder Extra)
                HauptForderung(BankHFNr) -= Zahlung
                DruckSpalten(9) -= Zahlung
                Zahlung = 0
            Else
                Ueberzahlung += Zahlung
                UeberzahlungBool = True
            End If
        End If

        ' Prints the payment row with every reduced column, then an underlined new balance.
        DruckBeiZahlung()
    End Sub

    Private Sub DruckBeiZahlung()
        DruckBuchung()
        Ber_Saldo()
        Unterstreichen = True
        NeuSaldo = True
        DruckSaldo(0)
    End Sub
    ''' <summary>
    ''' Reduces accrued interest of claims whose cost-type flag matches Kosten, in claim-number
    ''' order, until the payment is used. Example: interest 30 and 50, payment 40 leaves 0 and 40.
    ''' </summary>
    Private Sub VerrechnungAufZinsen(ByVal Spalte As Integer, ByRef Zahlung As Double, ByVal Kosten As Boolean)
        Dim Vorgang As Integer
        Dim ZinsWo As Double
        For Vorgang = 1 To HauptForderungen
            If Kosten = (Code(Me.Vorgang(Vorgang)) = FordEnums.eCodetypen.KVB) Then
                ZinsWo = ZinsWert(Vorgang)
                ZinsWert(Vorgang) -= Zahlung
                If ZinsWert(Vorgang) < 0 Then
                    DruckSpalten(Spalte) -= ZinsWo
                    Zahlung = -ZinsWert(Vorgang)
                    ZinsWert(Vorgang) = 0
                Else
                    DruckSpalten(Spalte) -= Zahlung
                    Zahlung = 0
                    Exit For
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reduces principal of matching claims. The named claim goes first, then the others in Compare
    ''' mode 3 order: higher rate first, then older start date. HFZ and zero claims are never
    ''' reduced.
    ''' </summary>
    Private Sub VerrechnungaufHF(ByVal Schuldner As Integer, ByVal HFNr As Integer, ByRef Zahlung As Double, ByVal Kosten As Boolean)
        Dim Anzahl As Integer, Datenschlange As Integer
        If Kosten = (Code(Vorgang(HFNr)) = FordEnums.eCodetypen.KVB) Then
            BestimmteHF(HFNr, Zahlung)
        End If

        Dim HFIndex, HF, Index, Naechste As Integer
        If Zahlung > 0 Then
            ' Collects non-zero claims of the requested kind, so sorting and the loop only see
            ' candidates.
            ReDim Folge366(HauptForderungen)

            Anzahl = 0
            Dim Summe, Tilgung, Teilbetrag As Double
            Dim Spalte As Integer
            For Datenschlange = 1 To HauptForderungen
                If Not HauptForderung(Datenschlange) = 0 Then
                    If Kosten = (Code(Vorgang(Datenschlange)) = FordEnums.eCodetypen.KVB) Then
                        Anzahl += 1
                        Folge366(Anzahl) = Datenschlange
                    End If
                End If
            Next

            Quicksort(1, Anzahl, Me, 3)

            Index = 0
            If Kosten Then
                Spalte = 7
            Else
                Spalte = 9
            End If
            Do While Zahlung > 0 And Index < Anzahl
                Index += 1
                Datenschlange = Folge366(Index)
                If Index < Anzahl Then Naechste = Folge366(Index + 1)
                If Not Code(Vorgang(Datenschlange)) = FordEnums.eCodetypen.HFZ Then
                    Summe = HauptForderung(Datenschlange)
                    ' Neighbours with the same rate and start date form a group paid together, so
                    ' none of them is preferred.
                    If Index < Anzahl AndAlso Not Code(Vorgang(Naechste)) = FordEnums.eCodetypen.HFZ AndAlso ZinsSatzHF(Datenschlange) = ZinsSatzHF(Naechste) AndAlso VonDatum(Vorgang(Datenschlange)) = VonDatum(Vorgang(Naechste)) Then
                        HF = 1
                        Do While Naechste > 0 AndAlso Not Code(Vorgang(Naechste)) = FordEnums.eCodetypen.HFZ AndAlso ZinsSatzHF(Datenschlange) = ZinsSatzHF(Naechste) AndAlso VonDatum(Vorgang(Datenschlange)) = VonDatum(Vorgang(Naechste))
                            HF += 1
                            Summe += HauptForderung(Naechste)
                            If Not Index + HF > Anzahl Then
                                Naechste = Folge366(Index + HF)
                            Else
                                Naechste = 0
                            End If
                        Loop

                        ' Group fully covered: every member is set to 0 and the rest is rounded to
                        ' currency digits.
                        If Summe <= Zahlung Then
                            For Datenschlange = 1 To HF
                                HauptForderung(Folge366(Index - 1 + Datenschlange)) = 0
                            Next
                            Zahlung = Math.Round(Zahlung - Summe, Curr_Digits)
                            DruckSpalten(Spalte) -= Summe
                        Else
                            ' Partial group payment is split in proportion to size, and the last
                            ' member takes what is left so rounding loses nothing. Example: 600
                            ' and 400 with payment 500 become 300 and 200.
                            Tilgung = Zahlung / Summe
                            DruckSpalten(Spalte) -= Zahlung
                            For Datenschlange = 1 To HF
                                HFIndex = Folge366(Index - 1 + Datenschlange)
                                If Datenschlange = HF Then
                                    Teilbetrag = Zahlung : Zahlung = 0#
                                Else
                                    Teilbetrag = HauptForderung(HFIndex) * Tilgung
                                    Runden(Curr_Digits, Teilbetrag)
                                    Zahlung = Zahlung - Teilbetrag
                                End If
                                HauptForderung(HFIndex) -= Teilbetrag
                            Next
                        End If
                    Else
                        ' Single claim: an overpayment moves the excess back into Zahlung for the
                        ' next claim.
                        HauptForderung(Datenschlange) -= Zahlung
                        If HauptForderung(Datenschlange) < 0 Then
                            DruckSpalten(Spalte) -= Summe
                            Zahlung = -HauptForderung(Datenschlange)
                            HauptForderung(Datenschlange) = 0
                        Else
                            DruckSpalten(Spalte) -= Zahlung
                            Zahlung = 0
                        End If
                    End If
                End If
            Loop

            Folge366 = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Reduces one claim by up to the payment and leaves the rest in Zahlung; claim number 0, HFZ
    ''' claims and zero claims are left alone.
    ''' </summary>
    Private Sub BestimmteHF(ByVal HFNr As Integer, ByRef Zahlung As Double)
        Dim Spalte As Integer
        Dim Betrag As Double
        If HFNr > 0 Then
            If Not Code(Vorgang(HFNr)) = FordEnums.eCodetypen.HFZ Then
                If Code(Vorgang(HFNr)) = FordEnums.eCodetypen.KVB Then
                    Spalte = 7
                Else
                    Spalte = 9
                End If
                Betrag = HauptForderung(HFNr)
                If Not Betrag = 0 Then
                    HauptForderung(HFNr) -= Zahlung
                    If HauptForderung(HFNr) < 0 Then
                        DruckSpalten(Spalte) -= Betrag
                        Zahlung = -HauptForderung(HFNr)
                        HauptForderung(HFNr) = 0
                    Else
                        DruckSpalten(Spalte) -= Zahlung
                        Zahlung = 0
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes the smaller of payment and open amount from both and records it as negative in the
    ''' given column. Example: payment 100, amount 30 leaves payment 70, amount 0, column −30.
    ''' </summary>
    Private Sub VerrechneBetrag(ByVal Spalte As Integer, ByRef Zahlung As Double, ByRef Betrag As Double)
        If Not Zahlung = 0 Then
            If Betrag >= Zahlung Then
                DruckSpalten(Spalte) -= Zahlung
                Betrag -= Zahlung
                Zahlung = 0
            Else
                DruckSpalten(Spalte) -= Betrag
                Zahlung -= Betrag
                Betrag = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' When the bank claim is negative (a credit), offsets it against the item just booked, at most
    ''' the credit or the item. Example: credit 200, new costs 150 leaves costs 0 and bank claim
    ''' −50. Each offset is printed as its own "Umbuchung" row.
    ''' </summary>
    Private Sub CheckGutHaben()
        Dim Betrag, BankBetrag As Double
        If BankHFNr > 0 Then
            BankBetrag = -HauptForderung(BankHFNr)
            If BankBetrag > 0 Then
                Select Case CodeLng
                    Case FordEnums.eCodetypen.KU
                        If KostenUnverzinslich > 0 Then
                            If KostenUnverzinslich > BankBetrag Then
                                Betrag = BankBetrag
                            Else
                                Betrag = KostenUnverzinslich
                            End If
                            KostenUnverzinslich -= Betrag
                            HauptForderung(BankHFNr) += Betrag
                            DruckSpalten(6) = -Betrag
                            DruckSpalten(9) = Betrag
                            DruckVermerk = "Umbuchung"
                            PrintRow()
                        End If
                    Case FordEnums.eCodetypen.KV
                        If KostenVerzinslich > 0 Then
                            If KostenVerzinslich > BankBetrag Then
                                Betrag = BankBetrag
                            Else
                                Betrag = KostenVerzinslich
                            End If
                            KostenVerzinslich -= Betrag
                            HauptForderung(BankHFNr) += Betrag
                            DruckSpalten(7) = -Betrag
                            DruckSpalten(9) = Betrag
                            DruckVermerk = "Umbuchung"
                            PrintRow()
                        End If
                    Case Else
                        If HauptForderung(LfdHFNr) > 0 Then
                            If HauptForderung(LfdHFNr) > BankBetrag Then
                                Betrag = BankBetrag
                            Else
                                Betrag = HauptForderung(LfdHFNr)
                            End If
                            HauptForderung(LfdHFNr) -= Betrag
                            HauptForderung(BankHFNr) += Betrag
                            If Code(Vorgang(LfdHFNr)) = FordEnums.eCodetypen.KVB Then
                                DruckSpalten(7) = -Betrag
                                DruckSpalten(9) = Betrag
                            Else
                                DruckSpalten(9) = 0
                            End If
                            DruckVermerk = "Umbuchung %1->%2"
                            InsertMsgNr(DruckVermerk, 1, BankHFNr)
                            InsertMsgNr(DruckVermerk, 2, LfdHFNr)
                            PrintRow()
                        End If
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints the row for the current booking: date, remark or code name, claim number, amount and
    ''' rate. A second remark line becomes its own row beneath it.
    ''' </summary>
    Private Sub DruckBuchung()
        Dim Unterstrichen As Boolean
        Dim Betrag As Boolean
        Betrag = Len(Vermerk(1, LfdVorgang)) > 0
        DruckDatum = DateTo8(BisDatumStr)
        DruckVermerk = Vermerk(0, LfdVorgang)
        If Len(DruckVermerk) = 0 Then DruckVermerk = clsVorgaenge(CodeLng, FordEnums.eCodeName.CodeNameLang)

        If IstEigenGeld Then
            DruckSpalten(3) = 0 'leerstring geht nicht
        Else
            DruckSpalten(3) = LfdHFNr
        End If
        DruckSpalten(4) = LfdWert
        ' A rate of −0.125 marks a claim without interest; it is printed unchanged and PrintRow
        ' turns it into "---".
        If Not ZinsSatz(LfdVorgang) = -0.125 Then
            DruckSpalten(5) = ZinsSatz(LfdVorgang) + ExtraZins
        Else
            DruckSpalten(5) = ZinsSatz(LfdVorgang)
        End If
        ExtraZins = 0

        ' Holds back a pending underline during the first row and restores it for the remark row,
        ' so the line comes under the remark.
        If Betrag Then clsRtm.Swap(Unterstrichen, Unterstreichen)

        PrintRow()

        If Betrag Then
            clsRtm.Swap(Unterstrichen, Unterstreichen)
            DruckDatum = vbNullString
            DruckVermerk = Vermerk(1, LfdVorgang)
            PrintRow()
        End If

    End Sub

    ''' <summary>
    ''' Reference rate of the given money-market column valid at the date.
    ''' </summary>
    Private Function FindeZins(ByVal Datum As String, ByVal Spalte As Integer) As Double
        Return DBs.DBs.GeldmarktSaetze.Zinssatz(Datum, Spalte)
    End Function

    ''' <summary>
    ''' Bank rate by balance tier: rate 4 above the threshold in column 5, rate 1 for other positive
    ''' balances, rate 2 for balances at or below minus column 3, else 0.
    ''' </summary>
    Private Function FindeBankZins(ByVal Datum As String, ByVal Saldo As Double) As Double
        Dim Zinssatz As Double
        With Workshop.GVDaten.DBs.DBs.BankZinsSaetze
            Dim Datensatz As Integer = .ZinsIndex(Datum)

            If Saldo > .Zinsen(5, Datensatz) Then
                Zinssatz = .Zinsen(4, Datensatz)
            ElseIf Saldo > 0 Then
                Zinssatz = .Zinsen(1, Datensatz)
            ElseIf Saldo <= -.Zinsen(3, Datensatz) Then
                Zinssatz = .Zinsen(2, Datensatz)
            Else
                Zinssatz = 0
            End If
        End With

        Return Zinssatz
    End Function
    ''' <summary>
    ''' Scans the extra table for the last row dated on or before the date and returns its rate; a
    ''' date before the first row gives row 0.
    ''' </summary>
    Private Function FindeExtraZins(ByVal Datum As String, ByVal Extra As Integer) As Double
        Dim Index As Integer
        Dim Ber As Integer

        Index = 1
        Ber = JulianDay(Datum)
        Do While Index <= DBs.DBs.ExtraZinsSaetze(Extra).Count And DBs.DBs.ExtraZinsSaetze(Extra)(Index) <= Ber
            Index += 1
        Loop
        Index -= 1

        Return DBs.DBs.ExtraZinsSaetze(Extra).Zinsen(1, Index)
    End Function

    ''' <summary>
    ''' Prints a balance row. SaldoTyp 0 is a normal balance, 1 the final one (with an optional
    ''' converted line), and 2 the start record, which turns output on.
    ''' </summary>
    Private Sub DruckSaldo(ByVal SaldoTyp As Integer)
        Dim Spalte As Integer

        DoEvents()
        Runden(Curr_Digits, ZinswertKosten)

        ' Computed again here from the current sums, because costs or cost interest may have
        ' changed since Ber_Saldo ran.
        GesamtForderung = SummeHF + SummeZinsenHF + KostenUnverzinslich + KostenVerzinslich + ZinswertKosten + SummeKostenF + SummeZinsenKostenF

        DruckDatum = vbNullString 'Linie und Saldo
        ' After a payment the interest was printed just before, so only the baselines move and the
        ' row is labelled "neuer Saldo".
        If NeuSaldo Then
            If MitZinsBuchung Then SetzZinsWerte()
            DruckVermerk = "neuer Saldo"
            NeuSaldo = False

        Else
            If MitZinsBuchung Then
                DruckZinsBuchungen()
                DruckDatum = vbNullString 'Linie und Saldo
            End If
            ' Output turns on after the pending interest rows (still suppressed) and before the
            ' balance row, so the first printed row is this balance.
            If SaldoTyp = 2 Then DruckAktiv = True
            DruckVermerk = "Saldo per %1"
            InsertMsg(DruckVermerk, 1, DateTo8(BisDatumStr))
        End If

        DruckSpalten(6) = KostenUnverzinslich
        DruckSpalten(7) = KostenVerzinslich + SummeKostenF
        DruckSpalten(8) = ZinswertKosten + SummeZinsenKostenF
        DruckSpalten(9) = SummeHF
        DruckSpalten(10) = SummeZinsenHF
        DruckSpalten(11) = GesamtForderung

        SaldoDruck = True
        PrintRow()
        SaldoDruck = False

        If SaldoTyp = 1 AndAlso DoppelDruck Then
            DruckVermerk = "Saldo in %1"
            InsertMsg(DruckVermerk, 1, Akte.WaehrungsTextAlt)

            DruckSpalten(6) = KostenUnverzinslich
            DruckSpalten(7) = KostenVerzinslich + SummeKostenF
            DruckSpalten(8) = ZinswertKosten + SummeZinsenKostenF
            DruckSpalten(9) = SummeHF
            DruckSpalten(10) = SummeZinsenHF
            DruckSpalten(11) = GesamtForderung
            Spalte = 6
            Do
                ' Only the amount columns 6 to 11 are converted for the second line.
                DruckSpalten(Spalte) = ConvertEuro(DruckSpalten(Spalte), Akte.UseDM)
                Spalte += 1
            Loop While Spalte <= 11
            SaldoDruck = True
            PrintRow()
            SaldoDruck = False
        End If

        DoEvents()
    End Sub

    ''' <summary>
    ''' Prints one row per claim whose interest changed since the last baseline, then one for cost
    ''' interest, and underlines the last of these rows. SetzZinsWerte then moves the baselines so
    ''' the same interest is not printed twice.
    ''' </summary>
    Private Sub DruckZinsBuchungen()
        Dim LaufendeZeile As Integer
        Dim Unterstrich As Boolean
        Dim Vorgang As Integer
        Dim Zw As Integer

        Unterstrich = Unterstreichen
        Zw = 0
        ' Zw finds the last changed claim, which gets the underline, but only when cost interest
        ' is unchanged; otherwise the cost row is last and is underlined.
        If ZinswertKosten = ZinsWertAlt(0) Then
            For Vorgang = 1 To HauptForderungen
                If HauptForderungNr(Me.Vorgang(Vorgang)) <> 0 Then
                    If Not ZinsWert(Vorgang) = ZinsWertAlt(Vorgang) Then
                        Zw = Vorgang
                    End If
                End If
            Next Vorgang
        End If

        If BerechnungsModus = 1 Then
            LaufendeZeile = BankDay(BisDatumStr)
        Else
            LaufendeZeile = JulianDay(BisDatumStr)
        End If

        For Vorgang = 1 To HauptForderungen
            If HauptForderungNr(Me.Vorgang(Vorgang)) <> 0 Then
                If Not ZinsWert(Vorgang) = ZinsWertAlt(Vorgang) Then
                    DruckSpalten(3) = HauptForderungNr(Me.Vorgang(Vorgang))
                    DruckSpalten(4) = ZinsWert(Vorgang) - ZinsWertAlt(Vorgang)
                    If Code(Me.Vorgang(Vorgang)) = FordEnums.eCodetypen.KVB Then
                        DruckSpalten(8) = DruckSpalten(4)
                    Else
                        DruckSpalten(10) = DruckSpalten(4)
                    End If
                    SummeAlleZinsen += DruckSpalten(4)
                    DruckDatum = DateTo8(BisDatumStr)

                    ' Monthly surcharge claims show started months from ZinsTag − 1; others show
                    ' the day difference in the active counting mode.
                    If Code(Me.Vorgang(Vorgang)) = FordEnums.eCodetypen.HFSGB OrElse Code(Me.Vorgang(Vorgang)) = FordEnums.eCodetypen.HFSZ Then
                        DruckVermerk = "Säumnisz. für %1 Monate"
                        InsertMsgNr(DruckVermerk, 1, FordGemeinsam.AngefangeneMonate(Kalenderday(ZinsDatum(Vorgang)), Kalenderday(LaufendeZeile), False, ZinsTag(Vorgang) - 1))
                    Else
                        DruckVermerk = "Zins für %1 Tage"
                        InsertMsgNr(DruckVermerk, 1, LaufendeZeile - ZinsDatum(Vorgang))
                    End If
                    If Vorgang = Zw Then Unterstreichen = True
                    PrintRow()

                End If
            End If
        Next Vorgang
        If Not ZinswertKosten = ZinsWertAlt(0) Then
            DruckSpalten(4) = ZinswertKosten - ZinsWertAlt(0)
            DruckSpalten(8) = DruckSpalten(4)
            SummeAlleZinsen += DruckSpalten(4)
            DruckDatum = DateTo8(BisDatumStr)
            DruckVermerk = "Zins für %1 Tage"
            InsertMsgNr(DruckVermerk, 1, LaufendeZeile - ZinsDatum(0))
            Unterstreichen = True
            PrintRow()
        End If

        SetzZinsWerte()

        Unterstreichen = Unterstrich
    End Sub

    ''' <summary>
    ''' Prints DruckSpalten columns 1 to 11 at the overlay positions, with a page break when the row
    ''' would pass LetzteZeileMM. It clears the buffer and underline flag in every case, so
    ''' calculation-only runs carry nothing into the next row.
    ''' </summary>
    Private Sub PrintRow()
        Dim Ausgabe As String = String.Empty
        Dim ZZ_temp As Double
        Dim Spalte As Integer
        Dim Zwischenzeile As String = String.Empty, SondervorgabeSpalten As Double, Schriftattribut As Druck.eWSDruckKonstantenVB6

        SondervorgabeSpalten = 0
        ' Error 9 (subscript out of range), for example when a page layout has fewer positions
        ' than columns, skips that statement and continues.
        On Error GoTo ueberschrieben

        If UeberzahlungBool Then
            Ausgabe = FUSSNOTE
            UeberzahlungBool = False
        End If

        If DoDrucken AndAlso DruckAktiv Then
            LetzteZeileMM = (AnzahlZeilen - RestZeilen - 2) * 4.233333333333333
            ' Page break: closes the table with a rule and vertical lines, prints the next header,
            ' and continues at the table start row.
            If ZZ > LetzteZeileMM Then
                ZZ = ZZ - 4.233333333333333 + 1
                DruckenLinie(ZZ, RandLinks, ZZ, RandRechts)
                If MitLinien Then SenkrechteLinien(LinieOben, ZZ - 4.233333333333333, 11)
                SeitenUebertrag(eDruckTyp.dtNormalDruck)
                ZZ = Positionen(UBound(Positionen)).Text
                LinieOben = ZZ - 4.233333333333333
            End If

            If Not m_Abbruch Then
                For Spalte = 1 To 11
                    ZZ_temp = ZZ
                    Schriftattribut = CType(eFormat.RechtsBuendig, Druck.eWSDruckKonstantenVB6)
                    Select Case Spalte
                        Case 1
                            Zwischenzeile = DruckDatum
                        Case 2
                            ' Width limit for the remark text: column 2's line start less its text
                            ' x less twice the gap from column 1's line. Example: 60 − 32 − 2 ×
                            ' (32 − 30) = 24.
                            SondervorgabeSpalten = Positionen(Spalte).Spalte - Positionen(Spalte).Text - 2 * (Positionen(Spalte).Text - Positionen(Spalte - 1).Spalte)
                            Zwischenzeile = DruckVermerk
                            Schriftattribut = CType(eFormat.Linksbuendig, Druck.eWSDruckKonstantenVB6)
                        Case 3
                            Zwischenzeile = CStr(DruckSpalten(Spalte))
                        Case 5
                            Zwischenzeile = WSStr(DruckSpalten(Spalte), Curr_Digits + 1, False, False)
                        Case Else
                            Waehrung(DruckSpalten(Spalte), Zwischenzeile)
                    End Select

                    ' Zero amounts print blank. Column 2 is text, column 11 stays on balance rows,
                    ' and the no-interest marker rate shows as "---".
                    If Not Spalte = 2 Then
                        If Spalte = 11 AndAlso SaldoDruck Then
                            'finger weg
                        ElseIf Spalte = 5 AndAlso DruckSpalten(Spalte) = -0.125 Then
                            Zwischenzeile = "---"
                        ElseIf WSVal(Zwischenzeile) = 0 Then
                            Zwischenzeile = Nothing
                        End If
                    End If
                    If Spalte = 1 Then
                        If Zwischenzeile = "01.01.1900" Then Zwischenzeile = Nothing
                    End If
                    Drucken(ZZ_temp, Positionen(Spalte).Text, Zwischenzeile, SCHRIFTBREITE, Schriftattribut,
                            0, eDruckart.eText, , SondervorgabeSpalten)
                Next Spalte

                If Len(Ausgabe) > 0 Then
                    ZZ_temp = ZZ
                    Drucken(ZZ_temp, RandRechts + 1, Ausgabe, SCHRIFTBREITE)
                End If

                ' The underline is drawn 1 mm below the row top; ZZ then takes the position the
                ' last Drucken call advanced to.
                ZZ += 1
                If Unterstreichen Then
                    DruckenLinie(ZZ, RandLinks, ZZ, RandRechts)
                End If
                ZZ = ZZ_temp
            End If
        End If

        Unterstreichen = False
        WSErase(DruckSpalten)
        Exit Sub

ueberschrieben:
        Select Case Err.Number
            Case 9
                Resume Next
        End Select

    End Sub


    ''' <summary>
    ''' Takes the printed interest as the new baseline. Monthly claims keep their month-boundary
    ''' date in ZinsDatumNeu; all others restart at the current date.
    ''' </summary>
    Private Sub SetzZinsWerte()
        Dim Vorgang As Integer
        ZinsWertAlt(0) = ZinswertKosten
        ZinsDatum(0) = BisDatumLng
        For Vorgang = 1 To HauptForderungen
            ZinsWertAlt(Vorgang) = ZinsWert(Vorgang)
            If Code(Me.Vorgang(Vorgang)) = FordEnums.eCodetypen.HFSGB OrElse Code(Me.Vorgang(Vorgang)) = FordEnums.eCodetypen.HFSZ Then
                ZinsDatum(Vorgang) = ZinsDatumNeu(Vorgang)
            Else
                ZinsDatum(Vorgang) = BisDatumLng
            End If
        Next Vorgang
    End Sub

    ''' <summary>
    ''' Accrues interest for every claim and the costs from LetztesDatum to BisDatumStr. With
    ''' variable rates, it splits the interval at each rate-table change: the part before each
    ''' change is accrued at the old row, printed, and the current row advanced. The final part is
    ''' then accrued at the current rows. BisDatumStr is changed on the way and restored, and the
    ''' caller recomputes BisDatumLng.
    ''' </summary>
    Private Sub Ber_BisDatum()
        'Für alle Zinssatzänderungen TagesZins ausrechnen und ZinsWert addieren
        Dim Nr, Z, Tag As Integer
        Dim Datum, Zins, Schwelle As Double
        Dim BisDatum, Extra As Integer
        Dim Faktor, FaktorBank, FaktorD As Double
        Dim FaktorExtra(9) As Double
        Dim FaktorHF, FaktorL As Double
        Dim Anzahl As Integer
        Dim LetzterD, LetzterB, LetzterL As String
        Dim LetzterE(9) As String
        Dim Satz, NeuesDatumLng As Integer
        Dim NeuesDatum As String
        Dim ZinsId As Integer
        Dim NeuerSatz, AlterSatz As Double
        Dim CodeA, CodeB As Integer
        Dim Saetze As clsZinsen
        Dim Saldo As Double

        If SonderMerker Then

            Datum = JulianDay(LetztesDatum)
            BisDatum = JulianDay(BisDatumStr)

            Vorgaenge2 = Nothing
            Anzahl = 0
            Saetze = DBs.DBs.GeldmarktSaetze
            For Nr = 1 To Saetze.Count
                ' The table's default property gives a row's day number; rows are read in
                ' ascending date order, and the loop stops at the first row after the interval.
                If Saetze(Nr) > Datum Then
                    If Not Saetze(Nr) > BisDatum Then
                        ' A money-market row counts as a change for a column only when that
                        ' column's value differs from the previous row.
                        If Not Saetze.Zinsen(1, Nr) = Saetze.Zinsen(1, Nr - 1) Then
                            Anzahl += 1
                            ReDim Preserve Vorgaenge2(Anzahl)
                            With Vorgaenge2(Anzahl)
                                .VonDatum = DBs.DBs.GeldmarktSaetze(Nr)
                                .Code = CType(Nr, FordEnums.eCodetypen)
                                .Index = 1
                            End With
                        End If
                        If Not Saetze.Zinsen(2, Nr) = Saetze.Zinsen(2, Nr - 1) Then
                            Anzahl += 1
                            ReDim Preserve Vorgaenge2(Anzahl)
                            With Vorgaenge2(Anzahl)
                                .VonDatum = DBs.DBs.GeldmarktSaetze(Nr)
                                .Code = CType(Nr, FordEnums.eCodetypen)
                                .Index = 2
                            End With
                        End If
                    Else
                        Exit For
                    End If
                End If
            Next Nr
            Saetze = Nothing

            For Extra = 0 To 9
                If ExtraHFNr(Extra) > 0 Then
                    For Nr = 1 To DBs.DBs.ExtraZinsSaetze(Extra).Count
                        If DBs.DBs.ExtraZinsSaetze(Extra)(Nr) > Datum Then
                            If Not DBs.DBs.ExtraZinsSaetze(Extra)(Nr) > BisDatum Then
                                Anzahl += 1
                                ReDim Preserve Vorgaenge2(Anzahl)
                                With Vorgaenge2(Anzahl)
                                    .VonDatum = DBs.DBs.ExtraZinsSaetze(Extra)(Nr)
                                    .Code = CType(Nr, FordEnums.eCodetypen)
                                    .Index = 10 + Extra
                                End With
                            Else
                                Exit For
                            End If
                        End If
                    Next Nr
                End If
            Next Extra

            If BankHFNr > 0 Then
                Saetze = DBs.DBs.BankZinsSaetze
                For Nr = 1 To Saetze.Count
                    If Saetze(Nr) > Datum Then
                        If Not Saetze(Nr) > BisDatum Then
                            Anzahl += 1
                            ReDim Preserve Vorgaenge2(Anzahl)
                            With Vorgaenge2(Anzahl)
                                .VonDatum = DBs.DBs.BankZinsSaetze(Nr)
                                .Code = CType(Nr, FordEnums.eCodetypen)
                                .Index = 0
                            End With
                        Else
                            Exit For
                        End If
                    End If
                Next Nr
                Saetze = Nothing
            End If

            If Anzahl > 0 Then

                ' Sort mode 2 orders changes by day only, so changes from different tables on one
                ' day keep no fixed order.
                Quicksort(1, UBound(Vorgaenge2), Me, 2)

                LetzterD = LetztesDatum
                LetzterL = LetztesDatum
                LetzterB = LetztesDatum
                For Nr = 0 To 9
                    LetzterE(Nr) = LetztesDatum
                Next Nr
                For Z = 1 To UBound(Vorgaenge2)

                    With Vorgaenge2(Z)
                        NeuesDatumLng = .VonDatum
                        Satz = CInt(.Code)
                        ZinsId = .Index
                    End With

                    NeuesDatum = Kalenderday(NeuesDatumLng)
                    BisDatumStr = NeuesDatum
                    If BerechnungsModus = 1 Then
                        BisDatumLng = BankDay(BisDatumStr)
                    Else
                        BisDatumLng = JulianDay(BisDatumStr)
                    End If

                    ' Extra-table change: claims of code 19 + table get interest at their own rate
                    ' plus the old row's rate up to this date, and a row with the new rate is
                    ' printed.
                    If ZinsId >= 10 AndAlso Not ZinsId > 19 Then
                        'ExtraZins
                        Extra = ZinsId - 10
                        NeuerSatz = DBs.DBs.ExtraZinsSaetze(Extra).Zinsen(1, Satz)

                        ' Each rate kind keeps its own last-change date, so its factor only covers
                        ' the time since its own last change.
                        Multiplikator(BerechnungsModus, LetzterE(Extra), NeuesDatum, FaktorExtra(Extra), TagesFaktor)
                        LetzterE(Extra) = NeuesDatum
                        StartG(Extra) = Satz
                        For Nr = 1 To HauptForderungen
                            If CInt(Code(Vorgang(Nr))) = 19 + Extra Then
                                If HauptForderung(Nr) <> 0 AndAlso Not ZinsSatzHF(Nr) = -0.125 Then
                                    Zins = ZinsSatzHF(Nr) + DBs.DBs.ExtraZinsSaetze(Extra).Zinsen(1, Satz - 1)
                                    Zins = HauptForderung(Nr) * Zins * 0.01
                                    TagesZins(Nr) = Zins * TagesFaktor
                                    ZinsWert(Nr) = ZinsWert(Nr) + Zins * FaktorExtra(Extra)
                                    Runden(Curr_Digits, ZinsWert(Nr))
                                    If MitZinsBuchung Then DruckDieseZinsBuchung(Nr)

                                    DruckSpalten(5) = ZinsSatzHF(Nr) + NeuerSatz
                                    DruckDatum = DateTo8(NeuesDatum)
                                    If Len(DBs.DBs.ExtraZinsSaetze(Extra).TabellenName) > 0 Then
                                        DruckVermerk = DBs.DBs.ExtraZinsSaetze(Extra).TabellenName
                                    Else
                                        DruckVermerk = "Extrazins " & CStr(Extra)
                                    End If
                                    DruckVermerk = DruckVermerk & ":" & WSStr(DBs.DBs.ExtraZinsSaetze(Extra).Zinsen(1, Satz), 2) & "%"
                                    DruckSpalten(3) = HauptForderungNr(Vorgang(Nr))
                                    PrintRow()
                                Else
                                    TagesZins(Nr) = 0
                                End If
                            End If
                        Next Nr
                    ElseIf ZinsId > 0 Then
                        ' Money-market change: column 1 affects claims of code 9 or 29, column 2
                        ' claims of code 16; old-row interest is bounded by the floor and cap.
                        AlterSatz = DBs.DBs.GeldmarktSaetze.Zinsen(ZinsId, Satz - 1)
                        NeuerSatz = DBs.DBs.GeldmarktSaetze.Zinsen(ZinsId, Satz)
                        If ZinsId = 1 Then
                            Multiplikator(BerechnungsModus, LetzterD, NeuesDatum, FaktorD, TagesFaktor)
                            LetzterD = NeuesDatum
                            CodeA = 9
                            CodeB = 29
                            StartD = Satz
                        Else
                            Multiplikator(BerechnungsModus, LetzterL, NeuesDatum, FaktorD, TagesFaktor)
                            LetzterL = NeuesDatum
                            CodeA = 16
                            CodeB = 0
                            StartL = Satz
                        End If

                        For Nr = 1 To HauptForderungen
                            If CInt(Code(Vorgang(Nr))) <> 0 AndAlso (CInt(Code(Vorgang(Nr))) = CodeA OrElse CInt(Code(Vorgang(Nr))) = CodeB) Then
                                If HauptForderung(Nr) <> 0 AndAlso Not ZinsSatzHF(Nr) = -0.125 Then

                                    Zins = ZinsSatzHF(Nr) + DBs.DBs.GeldmarktSaetze.Zinsen(ZinsId, Satz - 1)

                                    If MindestZins(Nr) > Zins Then Zins = MindestZins(Nr)
                                    If MaximalZins(Nr) > 0 AndAlso MaximalZins(Nr) < Zins Then Zins = MaximalZins(Nr)

                                    Zins = HauptForderung(Nr) * Zins * 0.01
                                    TagesZins(Nr) = Zins * TagesFaktor
                                    ZinsWert(Nr) = ZinsWert(Nr) + Zins * FaktorD
                                    Runden(Curr_Digits, ZinsWert(Nr))
                                    If MitZinsBuchung Then DruckDieseZinsBuchung(Nr)

                                    DruckSpalten(5) = ZinsSatzHF(Nr) + NeuerSatz
                                    If MindestZins(Nr) > DruckSpalten(5) Then DruckSpalten(5) = MindestZins(Nr)
                                    If MaximalZins(Nr) > 0 AndAlso MaximalZins(Nr) < DruckSpalten(5) Then DruckSpalten(5) = MaximalZins(Nr)
                                    DruckDatum = DateTo8(NeuesDatum)
                                    ' The label depends on whether the change date lies before
                                    ' 01.01.1999.
                                    If Not JulianDay(NeuesDatum) < JulianDay("01011999") Then
                                        If ZinsId = 1 Then
                                            DruckVermerk = "Basiszinssatz: "
                                        Else
                                            DruckVermerk = "SRF-Satz: "
                                        End If
                                    Else
                                        If ZinsId = 1 Then
                                            DruckVermerk = "Diskontsatz: "
                                        Else
                                            DruckVermerk = "Lombardsatz: "
                                        End If
                                    End If
                                    DruckVermerk = DruckVermerk & WSStr(CDbl(DBs.DBs.GeldmarktSaetze.Zinsen(ZinsId, Satz)), 2) & "%"
                                    DruckSpalten(3) = HauptForderungNr(Vorgang(Nr))
                                    PrintRow()
                                Else
                                    TagesZins(Nr) = 0
                                End If
                            End If
                        Next Nr

                    Else
                        'BankZinsSaetze
                        With DBs.DBs.BankZinsSaetze
                            NeuerSatz = .Zinsen(1, Satz)

                            Multiplikator(BerechnungsModus, LetzterB, NeuesDatum, FaktorBank, TagesFaktor)
                            LetzterB = NeuesDatum
                            StartB = Satz
                            For Nr = 1 To HauptForderungen
                                If Code(Vorgang(Nr)) = FordEnums.eCodetypen.HFB Then
                                    If Not HauptForderung(Nr) = 0 Then
                                        Zins = HauptForderung(Nr)
                                        Schwelle = .Zinsen(5, Satz - 1)
                                        If Zins > Schwelle Then
                                            ' Above the threshold, the excess earns rate 4 and the
                                            ' threshold amount rate 1. Example: balance 15000,
                                            ' threshold 10000, rates 2 and 5 give 5000 × 2 % +
                                            ' 10000 × 5 % = 600 a year.
                                            Zins = (Zins - Schwelle) * .Zinsen(4, Satz - 1) * 0.01 + Schwelle * .Zinsen(1, Satz - 1) * 0.01
                                        ElseIf Zins > 0 Then
                                            Zins = Zins * .Zinsen(1, Satz - 1) * 0.01
                                        ElseIf Zins <= -.Zinsen(3, Satz - 1) Then
                                            Zins = Zins * .Zinsen(2, Satz - 1) * 0.01
                                        Else
                                            Zins = 0
                                        End If

                                        TagesZins(Nr) = Zins * TagesFaktor
                                        ZinsWert(Nr) = ZinsWert(Nr) + Zins * FaktorBank
                                        Runden(Curr_Digits, ZinsWert(Nr))
                                        If MitZinsBuchung Then DruckDieseZinsBuchung(Nr)

                                        DruckSpalten(5) = NeuerSatz
                                        DruckDatum = DateTo8(NeuesDatum)
                                        DruckVermerk = "Bankzins:" & WSStr(NeuerSatz, 2) & "%/" & WSStr(.Zinsen(2, Satz), 2) & "%"
                                        DruckSpalten(3) = HauptForderungNr(Vorgang(Nr))
                                        PrintRow()
                                    Else
                                        TagesZins(Nr) = 0
                                    End If
                                End If
                            Next Nr
                        End With
                    End If

                    ZeigDatum()

                Next Z
                Vorgaenge2 = Nothing
                BisDatumStr = Kalenderday(BisDatum)

                ' Factors for the last part, from each kind's last change to the interval end;
                ' without a change in a table this is the whole interval.
                Multiplikator(BerechnungsModus, LetzterD, BisDatumStr, FaktorD, TagesFaktor)
                Multiplikator(BerechnungsModus, LetzterL, BisDatumStr, FaktorL, TagesFaktor)
                Multiplikator(BerechnungsModus, LetzterB, BisDatumStr, FaktorBank, TagesFaktor)

                For Nr = 0 To 9
                    Multiplikator(BerechnungsModus, LetzterE(Nr), BisDatumStr, FaktorExtra(Nr), TagesFaktor)
                Next
            Else
                ' No changes in the interval: every rate kind uses the full-interval factor.
                Multiplikator(BerechnungsModus, LetztesDatum, BisDatumStr, Faktor, TagesFaktor)
                FaktorD = Faktor
                FaktorL = Faktor
                FaktorBank = Faktor
                For Nr = 0 To 9
                    FaktorExtra(Nr) = Faktor
                Next
            End If
        End If
        ' Full-interval factor for fixed-rate claims and costs; it also sets TagesFaktor for the
        ' end date's year.
        Multiplikator(BerechnungsModus, LetztesDatum, BisDatumStr, Faktor, TagesFaktor)

        For Nr = 1 To HauptForderungen

            If Not HauptForderung(Nr) = 0 Then

                ' Monthly surcharge: principal × rate ÷ 100 ÷ 12 for each started month since
                ' ZinsDatumNeu, which then moves forward by those months. HFSGB first rounds the
                ' principal down to a multiple of 50. Example: 1234.56 at 1 % gives 1200 × 0.01 ÷
                ' 12 = 1.00 a month.
                If Code(Vorgang(Nr)) = FordEnums.eCodetypen.HFSZ OrElse Code(Vorgang(Nr)) = FordEnums.eCodetypen.HFSGB Then
                    Zins = Math.Abs(HauptForderung(Nr))
                    If Code(Vorgang(Nr)) = FordEnums.eCodetypen.HFSGB Then
                        Tag = CInt(Int(Zins))
                        Zins = (Tag \ 50) * 50
                    End If
                    Zins = Zins * ZinsSatzHF(Nr) * 0.01 / 12
                    Runden(Curr_Digits, Zins)
                    TagesZins(Nr) = Zins

                    If Not ZinsDatumNeu(Nr) > 0 Then ZinsDatumNeu(Nr) = ZinsDatum(Nr)
                    Tag = FordGemeinsam.AngefangeneMonate(Kalenderday(ZinsDatumNeu(Nr)), BisDatumStr, False, ZinsTag(Nr) - 1)
                    If Tag > 0 Then
                        ZinsWert(Nr) = ZinsWert(Nr) + Zins * Tag
                        ZinsDatumNeu(Nr) = JulianDay(clsDatum.AddMonth(Kalenderday(ZinsDatumNeu(Nr)), Tag))
                    End If
                Else
                    Zins = ZinsSatzHF(Nr)
                    Ueber = False
                    ' The −0.125 marker leaves the claim without interest and with a zero daily
                    ' amount.
                    If Not Zins = -0.125 Then

                        Select Case Code(Vorgang(Nr))
                            Case FordEnums.eCodetypen.HFD, FordEnums.eCodetypen.KVB
                                Zins += DBs.DBs.GeldmarktSaetze.Zinsen(1, StartD)

                                If MindestZins(Nr) > Zins Then Zins = MindestZins(Nr)
                                If MaximalZins(Nr) > 0 AndAlso MaximalZins(Nr) < Zins Then Zins = MaximalZins(Nr)

                                FaktorHF = FaktorD
                            Case FordEnums.eCodetypen.HFL
                                Zins += DBs.DBs.GeldmarktSaetze.Zinsen(2, StartL)

                                If MindestZins(Nr) > Zins Then Zins = MindestZins(Nr)
                                If MaximalZins(Nr) > 0 AndAlso MaximalZins(Nr) < Zins Then Zins = MaximalZins(Nr)

                                FaktorHF = FaktorL
                            Case 19 To 28
                                Extra = CInt(Code(Vorgang(Nr))) - 19
                                Zins += DBs.DBs.ExtraZinsSaetze(Extra).Zinsen(1, StartG(Extra))

                                FaktorHF = FaktorExtra(Extra)
                            Case FordEnums.eCodetypen.HFB
                                'bank
                                With DBs.DBs.BankZinsSaetze
                                    Saldo = HauptForderung(Nr)
                                    ' Uses the bank row valid at the end of the interval; Ueber
                                    ' marks the tier whose interest is split at the threshold.
                                    If Saldo > .Zinsen(5, StartB) Then
                                        Zins = .Zinsen(4, StartB)
                                        Ueber = True
                                    ElseIf Saldo > 0 Then
                                        Zins = .Zinsen(1, StartB)
                                    ElseIf Saldo <= -.Zinsen(3, StartB) Then
                                        Zins = .Zinsen(2, StartB)
                                    Else
                                        Zins = 0
                                    End If
                                End With

                                FaktorHF = FaktorBank
                            Case Else
                                FaktorHF = Faktor
                        End Select

                        If Ueber Then
                            With DBs.DBs.BankZinsSaetze
                                Schwelle = .Zinsen(5, StartB)
                                Zins = ((HauptForderung(Nr) - Schwelle) * Zins + Schwelle * .Zinsen(1, StartB)) * 0.01
                            End With
                        Else
                            ' Zins is the yearly amount; TagesZins is a day's share and the
                            ' accrual uses the interval factor. Example: 10000 at 5 % gives 500 a
                            ' year; with 1/365 that is about 1.37 a day and 41.10 over 30 days.
                            Zins = HauptForderung(Nr) * Zins * 0.01
                        End If
                        TagesZins(Nr) = Zins * TagesFaktor
                        If FaktorHF > 0 Then ZinsWert(Nr) = ZinsWert(Nr) + Zins * FaktorHF
                    Else
                        TagesZins(Nr) = 0
                    End If
                End If
            Else
                TagesZins(Nr) = 0
            End If
        Next Nr


        ' Costs accrue at one rate over the full interval, regardless of reference-rate changes.
        TagesZinsKosten = KostenVerzinslich * ZinsSatzKosten * 0.01 * TagesFaktor

        ZinswertKosten += KostenVerzinslich * ZinsSatzKosten * 0.01 * Faktor

        ZeigDatum()
    End Sub

    ''' <summary>
    ''' Prints interest accrued since the last baseline for one claim, or for costs when HFNr is 0,
    ''' then moves its baseline and ZinsDatum to the current date. Nothing happens when ZinsDatum
    ''' already equals the current date.
    ''' </summary>
    Private Sub DruckDieseZinsBuchung(ByVal HFNr As Integer)
        Dim Spalte As Integer
        If HFNr = 0 OrElse HauptForderungNr(Vorgang(HFNr)) <> 0 Then
            If Not BisDatumLng = ZinsDatum(HFNr) Then
                If HFNr > 0 Then
                    If Code(Vorgang(HFNr)) = FordEnums.eCodetypen.KVB Then
                        Spalte = 8
                    Else
                        Spalte = 10
                    End If

                    If Not ZinsWert(HFNr) = 0 Then
                        DruckSpalten(3) = HauptForderungNr(Vorgang(HFNr))
                        DruckSpalten(4) = ZinsWert(HFNr) - ZinsWertAlt(HFNr)
                        DruckSpalten(Spalte) = DruckSpalten(4)
                    End If
                Else
                    If Not ZinswertKosten = 0 Then
                        DruckSpalten(4) = ZinswertKosten - ZinsWertAlt(0)
                        DruckSpalten(8) = DruckSpalten(4)
                    End If
                End If
                If Not DruckSpalten(4) = 0 Then
                    SummeAlleZinsen += DruckSpalten(4)
                    DruckDatum = DateTo8(BisDatumStr)
                    If Code(Vorgang(HFNr)) = FordEnums.eCodetypen.HFSZ OrElse Code(Vorgang(HFNr)) = FordEnums.eCodetypen.HFSGB Then
                        DruckVermerk = "Säumnisz. für %1 Monate"
                        InsertMsgNr(DruckVermerk, 1, FordGemeinsam.AngefangeneMonate(Kalenderday(ZinsDatum(HFNr)), Kalenderday(BisDatumLng), False, ZinsTag(HFNr) - 1))
                    Else
                        DruckVermerk = "Zins für %1 Tage"
                        InsertMsgNr(DruckVermerk, 1, BisDatumLng - ZinsDatum(HFNr))
                    End If
                    PrintRow()
                    If HFNr = 0 Then
                        ZinsWertAlt(0) = ZinswertKosten
                    Else
                        ZinsWertAlt(HFNr) = ZinsWert(HFNr)
                    End If
                End If
                ZinsDatum(HFNr) = BisDatumLng
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rounds each claim's principal and interest to currency digits in place and adds them to the
    ''' category sums. Code 8 principal is left out of the sums, code 29 counts as cost-type, and
    ''' codes 30 and 31 add their TagesZins to the monthly total.
    ''' </summary>
    Private Sub Ber_Saldo()
        Dim Code As Integer
        Dim Vorgang As Integer

        SummeHF = 0
        SummeZinsenHF = 0
        SummeTagesZinsHF = 0
        SummeMonatsZinsHF = 0
        SummeKostenF = 0
        SummeZinsenKostenF = 0
        SummeTagesZinsKostenF = 0

        For Vorgang = 1 To HauptForderungen
            Code = CInt(Me.Code(Me.Vorgang(Vorgang)))
            If Not Code = 8 Then
                Runden(Curr_Digits, HauptForderung(Vorgang))
                If Code = 29 Then
                    SummeKostenF += HauptForderung(Vorgang)
                Else
                    SummeHF += HauptForderung(Vorgang)
                End If
            End If
            Runden(Curr_Digits, ZinsWert(Vorgang))
            If Code = 29 Then
                SummeZinsenKostenF += ZinsWert(Vorgang)
                SummeTagesZinsKostenF += TagesZins(Vorgang)
            Else
                SummeZinsenHF += ZinsWert(Vorgang)
                If Code = 30 OrElse Code = 31 Then
                    SummeMonatsZinsHF += TagesZins(Vorgang)
                Else
                    SummeTagesZinsHF += TagesZins(Vorgang)
                End If
            End If
        Next Vorgang

        ' The total includes both cost amounts and their interest in addition to the claim sums.
        GesamtForderung = SummeHF + SummeZinsenHF + KostenUnverzinslich + KostenVerzinslich + ZinswertKosten + SummeKostenF + SummeZinsenKostenF

        If ZeigSaldo Then ZeigSalden(True)

    End Sub

    ''' <summary>
    ''' Formats all totals into Saldenmaske 1 to 9, copies them to the balance form when asked, and
    ''' writes the main values back into Akte.
    ''' </summary>
    Private Sub ZeigSalden(ByVal Anzeigen As Boolean)
        Dim Spalte As Integer
        Dim Wert As Double
        DoEvents()

        'KostenAusgabe
        Runden(Curr_Digits, KostenUnverzinslich, Saldenmaske(1))
        Wert = KostenVerzinslich + SummeKostenF
        Runden(Curr_Digits, Wert, Saldenmaske(2))
        Wert = ZinswertKosten + SummeZinsenKostenF
        Runden(Curr_Digits, Wert, Saldenmaske(3))
        Runden(Curr_Digits, SummeHF, Saldenmaske(4))
        Runden(Curr_Digits, SummeZinsenHF, Saldenmaske(5))
        GesamtForderung = SummeHF + SummeZinsenHF + KostenUnverzinslich + KostenVerzinslich + ZinswertKosten + SummeKostenF + SummeZinsenKostenF
        Runden(Curr_Digits, GesamtForderung, Saldenmaske(6))
        Runden(Curr_Digits, Ueberzahlung, Saldenmaske(7))

        Wert = SummeTagesZinsHF + TagesZinsKosten + SummeTagesZinsKostenF
        ' The daily interest keeps one digit more than the amounts.
        Runden(Curr_Digits + 1, Wert, Saldenmaske(8)) 'Genauere Ausgabe s.SaldenMaske
        Runden(Curr_Digits, SummeMonatsZinsHF, Saldenmaske(9))

        If Anzeigen AndAlso Not m_Salden Is Nothing Then
            With m_Salden
                For Spalte = 1 To 9
                    m_Salden(Spalte) = Saldenmaske(Spalte)
                Next Spalte
            End With
        End If

        SaldoNachDatenSatz()

        DoEvents()
    End Sub

    ''' <summary>
    ''' Stores date, total, daily interest, principal and interest in the file record by parsing the
    ''' display strings, so the file keeps exactly the rounded values shown.
    ''' </summary>
    Private Sub SaldoNachDatenSatz()
        Akte.SaldoDatum = DateTo6(Saldenmaske(0))
        Akte.Saldo = WSVal(Saldenmaske(6))
        Akte.TagesZins = WSVal(Saldenmaske(8))
        Akte.Forderung = WSVal(Saldenmaske(4))
        Akte.Zinsen = WSVal(Saldenmaske(5))
    End Sub

    ''' <summary>
    ''' Puts the current date in Saldenmaske(0) and in the form; Ber_BisDatum calls it at each rate
    ''' change, so the form follows the progress.
    ''' </summary>
    Public Sub ZeigDatum()
        Saldenmaske(0) = DateTo8(BisDatumStr)
        If ZeigSaldo Then
            If Not m_Salden Is Nothing Then
                m_Salden(0) = Saldenmaske(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the chain into the per-booking arrays; record n of Kette becomes index n + 1. Columns
    ''' used: 0 date, 1 code, 3 claim number, 4 amount, 5 rate, 6 and 7 remarks.
    ''' </summary>
    Private Sub KetteLesen()
        'HF-Nr, Id --- Hf-Wert, VonDatum, ZinsSatz, HF-Indicator
        'KostenUnverzinslich, KostenVerzinsliche, KostenZinssatz, ZZSs,LeZ, Zinswert-Kosten
        'Auszahlung

        Dim What As Integer

        Buchungen = 0
        If Not Gelesen Then

            If Akte.KetteLesen(Kette) AndAlso IsBound(Kette) Then

                Buchungen = UBound(Kette, 2) + 1

                WSErase(VonDatum)
                WSErase(Code)
                WSErase(Schuldner)
                WSErase(HauptForderungNr)
                WSErase(Werte)
                WSErase(ZinsSatz)
                WSErase(Vermerk)

                For What = 0 To UBound(Kette, 2)
                    ' Grows all arrays by one per record; ReDim Preserve on the two-dimensional
                    ' remark array only changes its last dimension.
                    ReDim Preserve VonDatum(What + 1), Code(What + 1), Schuldner(What + 1), HauptForderungNr(What + 1), Werte(What + 1), ZinsSatz(What + 1), Vermerk(1, What + 1)
                    VonDatum(What + 1) = JulianDay(Kette(0, What))

                    ' An empty code leaves the default code 0.
                    If Len(Kette(1, What)) > 0 Then
                        Code(What + 1) = CType(CInt(WSVal(Kette(1, What))), FordEnums.eCodetypen)
                    End If

                    Schuldner(What + 1) = 0
                    ' Only positive claim numbers are taken; others stay 0.
                    If Val(Kette(3, What)) > 0 Then
                        HauptForderungNr(What + 1) = CInt(WSVal(Kette(3, What)))
                    End If
                    Werte(What + 1) = WSVal(Kette(4, What))
                    ZinsSatz(What + 1) = CSng(WSVal(Kette(5, What)))
                    Vermerk(0, What + 1) = Kette(6, What)
                    Vermerk(1, What + 1) = Kette(7, What)

                Next What
            End If
        End If

    End Sub


    ''' <summary>
    ''' Year fraction between two DDMMYYYY dates. Mode 1 counts bank days over 360. Otherwise,
    ''' within one year days are divided by the year length. Across years it adds the rest of the
    ''' start year, the part of the end year and the whole years between. Example: 45 days to year
    ''' end and 31 days into the next 365-day year gives (1 + 45)/365 + 31/365 + 0 = 77/365.
    ''' </summary>
    Private Sub Multiplikator(ByVal Modus As Integer, ByVal VonDatum As String, ByVal BisDatum As String, ByRef Faktor As Double, ByRef TagesFaktor As Double)
        Dim BB As String, BC As String
        If Modus = 1 Then

            TagesFaktor = 1 / 360
            Faktor = TagesFaktor * DifDateB(VonDatum, BisDatum)
        Else
            BB = Mid$(VonDatum, 5)
            BC = Mid$(BisDatum, 5)

            ' The year length is taken from the end date's year, so TagesFaktor follows the last
            ' year of the interval.
            TagesFaktor = 1 / (1 + DifDateC("0101" & BC, "3112" & BC))
            If BB = BC Then
                Faktor = TagesFaktor * DifDateC(VonDatum, BisDatum)
            Else
                Faktor = ((1 + DifDateC(VonDatum, "3112" & BB)) / (1 + DifDateC("0101" & BB, "3112" & BB))) + DifDateC("0101" & BC, BisDatum) * TagesFaktor + Val(BC) - Val(BB) - 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Setting it also sets the shared Break flag, and BerechnenDrucken checks it at the start and
    ''' end of each event.
    ''' </summary>
    Public Property Abbrechen As Boolean
        Get
            Return m_Abbruch
        End Get
        Set(ByVal value As Boolean)
            Break = value
            m_Abbruch = value
        End Set
    End Property

    ''' <summary>
    ''' Selects whether the header shows the global user name and "DR" or the configured user and
    ''' "AZ".
    ''' </summary>
    Property IstGV As Boolean
        Get
            Return mIstGV
        End Get
        Set(ByVal value As Boolean)
            mIstGV = value
        End Set
    End Property

    ''' <summary>
    ''' Closes the current page and prints the next header. It then reads the overlay text line by
    ''' line and passes each line to DruckString, which draws the frame and rebuilds Positionen and
    ''' RandRechts.
    ''' </summary>
    Private Sub SeitenUebertrag(ByVal Drucktyp As eDruckTyp)
        Dim DBOVL As WSDatareader = Nothing
        If DoDrucken Then
            SeitenEnde()

            DruckTitel()

            Positionen = Nothing

            If Not m_Abbruch Then
                Dim Ausgabe As String, DruckName As String
                Dim Y As Integer, Leer As Integer

                If Drucktyp = eDruckTyp.dtNormalDruck Then
                    Leer = 0
                    DBOVL = FordGemeinsam.OpenFordDB("SELECT * FROM FordOverlay WHERE Bezeichnung = 'Tabelle" & Tabelle & "'", Leer)
                ElseIf Drucktyp = eDruckTyp.dtZusammenstellung Then
                    ' DruckTitel resets RandLinks on every page, so the 15 mm summary shift is
                    ' applied per page and does not add up.
                    RandLinks += 15
                    Leer = 0
                    DBOVL = FordGemeinsam.OpenFordDB("SELECT * FROM FordOverlay WHERE Bezeichnung = 'Zusammen" & Tabelle & "'", Leer)
                End If
                With DBOVL
                    DruckName = .Item("Baustein").ToString()

                    RandRechts = 0
                    Do
                        Y = InStr(DruckName, vbCrLf)
                        If Y > 0 Then
                            Ausgabe = Mid$(DruckName, 1, Y - 1)
                            DruckName = Mid$(DruckName, Y + 2)
                        Else
                            Ausgabe = DruckName
                        End If
                        If Drucktyp = eDruckTyp.dtZusammenstellung Then
                            ' Overlay placeholders: "00.00.0000" becomes the current date (summary
                            ' only), and "^" the currency text.
                            Ausgabe = Replace(Ausgabe, "00.00.0000", DateTo8(BisDatumStr))
                        End If
                        Ausgabe = Replace(Ausgabe, "^", Akte.WaehrungsText)
                        Drucken(ZZ, RandLinks, Ausgabe, SCHRIFTBREITE, , 0, eDruckart.eOverlay, RandRechts)
                    Loop While Not Y = 0

                    If Len(AZUeberschrift) > 0 Then
                        Drucken(ZeileTextFORDERUNGSAUFSTELLUNG, RandRechts, AZUeberschrift, GroesseTextForderungsaufstellung, CType(eFormat.RechtsBuendig + 1, Druck.eWSDruckKonstantenVB6))
                    End If

                    Drucken(ZeileUeberschrift, RandRechts, Seitentext, SCHRIFTBREITE, CType(eFormat.RechtsBuendig, Druck.eWSDruckKonstantenVB6))
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Increments the page count and prints user name, heading and case title. In the text modes
    ''' only the first page gets this header.
    ''' </summary>
    Private Sub DruckTitel()
        Dim e As String, Ausgabe As String, Alt As Integer, Breit As Double

        NichtHochzaehlen = False
        Seite += 1
        Call New clsFord367Code().DemoDruck(Drucker)

        If Seite = 1 OrElse Not MachAscii Then
            ' Example: the default top value 4 gives (4 + 1) × 4.2333 ≈ 21.17 mm.
            If Not MachAscii Then RandOben = (RandObenDOS + 1) * 4.233333333333333

            If IstGV Then
                e = Allgemein.Anwender.Name
            Else
                e = clsConfig.Anwender
            End If
            ' A leading "*" in the user name is removed before printing; SeitenEnde reads the same
            ' mark to leave out the footer.
            If Left(e, 1) = "*" Then
                e = Mid$(e, 2)
            End If

            Alt = 12

            ' Example: a configured value of 5 gives 5 × 120 ÷ 47.244 ≈ 12.7 mm.
            RandLinks = RandLinksDOS * 120 / 47.24409448818898
            ZZ = RandOben

            Breit = ZZ

            Drucken(ZZ, RandLinks, e, Alt)

            If NichtHochzaehlen Then ZZ = Breit
            ZeileTextFORDERUNGSAUFSTELLUNG = ZZ
            Drucken(ZZ, RandLinks, "FORDERUNGSAUFSTELLUNG", Alt)
            GroesseTextForderungsaufstellung = Alt

            If IstGV Then
                e = NUMMERTEXT_DR
            Else
                e = NUMMERTEXT_AZ
            End If
            e += ": "
            AZUeberschrift = e & Akte.AZ

            e = Akte.Rubrum
            ZeileUeberschrift = ZZ
            Drucken(ZZ, RandLinks, e, SCHRIFTBREITE)

            If MachAscii Then Ausgabe = vbNullString Else Ausgabe = "  Seite " & Seite
            Seitentext = Ausgabe

            ' Outside the "DR" case the file number goes into the page text line, and the separate
            ' right-aligned file number is dropped.
            If Not IstGV Then
                Seitentext = AZUeberschrift & Seitentext
                AZUeberschrift = vbNullString
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sends text to the file, the clipboard buffer or the printer. Plain text moves Zeile one row
    ''' unless ZeileNichtHochzaehlen is set. Multi-line RTF text moves it only when PrintRTF changed
    ''' the available height U. Overlay lines go to DruckString. The return value is PrintRTF's
    ''' continuation position, 0 otherwise.
    ''' </summary>
    Private Function Drucken(ByRef Zeile As Double, ByVal Spalte As Double, ByVal Text As String, Optional ByVal BREIT As Integer = 0, Optional ByVal Attr As Druck.eWSDruckKonstantenVB6 = -1, Optional ByVal Winkel As Integer = 0, Optional ByVal Druckart As eDruckart = eDruckart.eText, Optional ByRef RechterRand As Double = 0, Optional ByVal MaxBreite As Double = 0, Optional ByVal AnfangsPositionImText As Integer = 0, Optional ByVal ZeileNichtHochzaehlen As Boolean = False) As Integer
        Dim PrintRet As Integer

        If DruckUmleiten Then
            WS_Print(Datei, Text)
        ElseIf MachAscii Then
            ' The clipboard text stops growing once it reaches 30000 characters.
            If Len(ClipText) < 30000 Then ClipText = ClipText & Text & vbCrLf
        Else
            With Drucker
                Select Case Druckart
                    Case eDruckart.eText
                        .mmExt(Zeile, Spalte, Text, BREIT, Attr, Winkel, MaxBreite)

                        If Not ZeileNichtHochzaehlen Then
                            Zeile += 4.233333333333333
                        End If
                    Case eDruckart.eMehrzeiligerText
                        ' The RTF block may use the page height below Zeile less a 29.63 mm bottom
                        ' reserve.
                        Dim U As Double = Drucker.PrintJob.Height - Zeile - 29.633333333333333
                        Dim UAlt As Double = U
                        Dim RTFText As String = ConvertTextToRTF(Text)
                        PrintRet = .PrintRTF(RTFText, Spalte, Zeile, RandRechts - Spalte, U, AnfangsPositionImText, True, False)
                        If Not U = UAlt Then
                            If Not ZeileNichtHochzaehlen Then
                                Zeile += U + 4.233333333333333
                            End If
                        End If
                    Case eDruckart.eOverlay
                        DruckString(Drucker, Zeile, Spalte, Text, SCHRIFTBREITE, Positionen, RechterRand)
                End Select
            End With
        End If
        Return PrintRet
    End Function

    ''' <summary>
    ''' Draws nothing in the text modes. A horizontal line moves StartY down one row; callers pass
    ''' ZZ by reference, so ZZ moves too.
    ''' </summary>
    Private Sub DruckenLinie(ByRef StartY As Double, ByRef StartX As Double, ByRef EndeY As Double, ByRef EndeX As Double, Optional ByVal Rechteck As Boolean = False, Optional ByVal Dicke As Integer = 0)
        If DruckUmleiten Then Exit Sub
        If MachAscii Then Exit Sub

        With Drucker
            .LinieMM(StartY, StartX, EndeY, EndeX, Rechteck, System.Drawing.Drawing2D.DashStyle.Solid, Dicke)
        End With

        If StartY = EndeY Then StartY += 4.233333333333333

    End Sub

    Private Sub SeitenEnde()
        If DoDrucken AndAlso Not MachAscii Then
            If Not ZZ = 0 Then
                If Not Left(clsConfig.Anwender, 1) = "*" Then
                    Call New clsFord367Code().FordCopyRightDruck(Drucker, ZZ, RandLinks, Akte)
                End If
                Drucker.AddPage()
            End If
        End If
        ZZ = 0
    End Sub

    ''' <summary>
    ''' Draws AnzahlSpalten + 1 vertical rules: at the left margin, at the line starts of Positionen
    ''' 1 to AnzahlSpalten − 1, and at RandRechts.
    ''' </summary>
    Private Sub SenkrechteLinien(ByRef StartZeile As Double, ByRef EndZeile As Double, ByVal AnzahlSpalten As Integer)
        Dim Spalte As Integer, x As Double
        For Spalte = 0 To AnzahlSpalten
            If Spalte = 0 Then
                x = RandLinks
            ElseIf Spalte = AnzahlSpalten Then
                x = RandRechts
            Else
                x = Positionen(Spalte).Spalte
            End If
            DruckenLinie(StartZeile, x, EndZeile, x)
        Next
    End Sub

    ''' <summary>
    ''' Converts the amounts in chain column 4 and the stored total and daily interest into the
    ''' other currency (direction from Akte.UseDM), and writes the chain back.
    ''' </summary>
    Public Sub WaehrungWechseln()
        Dim a As Integer, Count As Integer, Datenschlange As Boolean, Daten(,) As String = Nothing
        Datenschlange = Akte.KetteLesen(Daten)
        If Datenschlange Then
            If IsBound(Daten) Then Count = UBound(Daten, 2) + 1
            If Count > 0 Then
                For a = 0 To Count - 1
                    If Len(Daten(4, a)) <> 0 Then Daten(4, a) = WSStr(ConvertEuro(WSVal(Daten(4, a)), Not Akte.UseDM), 2)
                Next a
                Akte.KetteSchreiben(Daten)
            End If
            If Len(Akte.Saldo) > 0 Then Akte.Saldo = ConvertEuro(Akte.Saldo, Not Akte.UseDM)
            If Len(Akte.TagesZins) > 0 Then Akte.TagesZins = ConvertEuro(Akte.TagesZins, Not Akte.UseDM)
        End If

    End Sub

    ''' <summary>
    ''' "B" selects bank counting (1), any other non-empty value calendar days (2), and an empty
    ''' value the configured default.
    ''' </summary>
    Public Sub BerechnungsModusSetzen()
        If Len(Akte.ArtBerechnung) > 0 Then
            If Akte.ArtBerechnung = "B" Then
                BerechnungsModus = 1
            Else
                BerechnungsModus = 2
            End If
        Else
            BerechnungsModus = clsConfig.BerechnungsModus
        End If

    End Sub

#Region "CompareAbstract"
    Private WriteOnly Property iSortHelper_Suchbegriff As Object Implements Workshop.WSRtmNet.iSortHelper.Suchbegriff
        Set(ByVal value As Object)

        End Set
    End Property

    ''' <summary>
    ''' Reads one overlay line. The first letter picks L line, R rectangle, W rotated text, P column
    ''' position, S table-start row or G font size; anything else is text. Positions are "+"/"−"
    ''' offsets from the start point, 3 characters or 5 when the next four end in ".". Column
    ''' offsets scale by BREIT ÷ Groesse (offset 30, G12, width 10 gives 25 mm); row offsets do not.
    ''' </summary>
    Private Sub DruckString(ByRef Drucker As WSRtmNet.Druck, ByRef StartZeile As Double, ByRef StartSpalte As Double, ByVal Zeichenfolge As String, ByVal BREIT As Integer, ByRef Pos() As tPosition, Optional ByRef RechterRand As Double = 0)
        ' PosIndex survives between calls, so P lines fill consecutive entries until an S line
        ' stores the row y and resets it.
        Static PosIndex As Integer
        Dim Zeile1, Spalte1, Zeile2, Spalte2 As Double
        Dim Dicke As Integer
        Dim Attribut As Druck.eWSDruckKonstantenVB6
        Dim Drehwinkel As Integer
        Dim Zeichen As Integer, Textposition As Integer
        Dim Aktion As eProzedur
        Dim Endevorgabe As Boolean
        Dim Teil As Integer, Laenge As Integer

        Select Case UCase(Left(Zeichenfolge, 1))
            Case "L"
                Aktion = eProzedur.Linie
            Case "R"
                Aktion = eProzedur.Rechteck
            Case "W"
                Aktion = eProzedur.Winkel
            Case "P"
                Aktion = eProzedur.SpaltenPosition
            Case "S"
                Aktion = eProzedur.DruckZeile
            Case "G"
                Aktion = eProzedur.SchriftGroesse
            Case Else
                Aktion = eProzedur.Text
        End Select
        If Not Aktion = eProzedur.Text Then Zeichenfolge = Mid$(Zeichenfolge, 2)
        Zeichen = 1

        Teil = 0

        If Not (Aktion = eProzedur.SpaltenPosition OrElse Aktion = eProzedur.DruckZeile OrElse Aktion = eProzedur.SchriftGroesse) Then
            Do
                ' Groesse persists across calls, so one G line must come before any drawing line;
                ' otherwise the message is shown and the application exits.
                If Groesse = 0 Then
                    WSMsgBox("Es muß zuerst eine Schriftgröße gesetzt werden." & vbCr & "Beispiel: G12", "Fehler", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning_Orange, Nothing)
                    WSStart.MyApplication.DoExit(True)
                End If

                Teil += 1

                ' Parts 1 to 4 give row 1, column 1, row 2 and column 2; column 2 also widens
                ' RechterRand.
                If Mid$(Zeichenfolge, Zeichen, 1) = "+" Then 'relative positionierung
                    If Mid$(Zeichenfolge, Zeichen + 1, 4) Like "*." Then
                        Laenge = 5
                    Else
                        Laenge = 3
                    End If
                    Zeichen += 1
                    Select Case Teil
                        Case 1
                            Zeile1 = StartZeile + Val(Mid$(Zeichenfolge, Zeichen, Laenge))
                        Case 2
                            Spalte1 = StartSpalte + Val(Mid$(Zeichenfolge, Zeichen, Laenge)) / Groesse * BREIT
                        Case 3
                            Zeile2 = StartZeile + Val(Mid$(Zeichenfolge, Zeichen, Laenge))
                        Case 4
                            Spalte2 = StartSpalte + Val(Mid$(Zeichenfolge, Zeichen, Laenge)) / Groesse * BREIT
                            If Spalte2 > RechterRand Then RechterRand = Spalte2
                    End Select
                    Zeichen += Laenge
                ElseIf Mid$(Zeichenfolge, Zeichen, 1) = "-" Then
                    If Mid$(Zeichenfolge, Zeichen + 1, 4) Like "*." Then
                        Laenge = 5
                    Else
                        Laenge = 3
                    End If
                    Zeichen += 1

                    Select Case Teil
                        Case 1
                            Zeile1 = StartZeile - Val(Mid$(Zeichenfolge, Zeichen, Laenge))
                        Case 2
                            Spalte1 = StartSpalte - Val(Mid$(Zeichenfolge, Zeichen, Laenge)) / Groesse * BREIT
                        Case 3
                            Zeile2 = StartZeile - Val(Mid$(Zeichenfolge, Zeichen, Laenge))
                        Case 4
                            Spalte2 = StartSpalte - Val(Mid$(Zeichenfolge, Zeichen, Laenge)) / Groesse * BREIT
                            If Spalte2 > RechterRand Then RechterRand = Spalte2
                    End Select
                    Zeichen += Laenge
                ElseIf Mid$(Zeichenfolge, Zeichen, 1) = "'" Then
                    Exit Sub
                Else
                    ' Fixed values are only read from part 3 on: thickness, angle or attribute,
                    ' depending on the directive.
                    If Teil < 3 Then
                        WSMsgBox("Es können keine festen Positionen angegeben werden." & vbCr & vbCr & "Falscher String: " & vbCr & Zeichenfolge, "Fehler", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning_Orange, Nothing)
                        WSStart.MyApplication.DoExit(True)
                    End If

                    Laenge = 3

                    Select Case Teil
                        Case 3
                            If Aktion = eProzedur.Winkel Then
                                Drehwinkel = IntVal(Mid$(Zeichenfolge, Zeichen, Laenge))
                            Else
                                Dicke = IntVal(Val(Mid$(Zeichenfolge, Zeichen, Laenge)) / Groesse * BREIT)
                            End If
                        Case 4
                            If Aktion = eProzedur.Winkel Then
                                Dicke = IntVal(Val(Mid$(Zeichenfolge, Zeichen, Laenge)) / Groesse * BREIT)
                            Else
                                Attribut = CType(IntVal(Mid$(Zeichenfolge, Zeichen, Laenge)), Druck.eWSDruckKonstantenVB6)
                            End If
                        ' Part 5 ends the loop: text directives keep the rest as the text, and W
                        ' reads a 3-character attribute and then takes the rest as text.
                        Case 5
                            If Aktion = eProzedur.Text Then
                                Zeichenfolge = Mid$(Zeichenfolge, Zeichen)
                            ElseIf Aktion = eProzedur.Linie OrElse Aktion = eProzedur.Rechteck Then
                                Dicke = IntVal(Mid$(Zeichenfolge, Zeichen, Laenge))
                            ElseIf Aktion = eProzedur.Winkel Then
                                Attribut = CType(IntVal(Mid$(Zeichenfolge, Zeichen, Laenge)), Druck.eWSDruckKonstantenVB6)
                                Zeichen += 3
                                Zeichenfolge = Mid$(Zeichenfolge, Zeichen)
                            End If
                    End Select
                    Zeichen += Laenge

                End If
            Loop While Not Teil = 5

        Else
            ' A G line may carry a comment after an apostrophe, which is cut off before the size
            ' is parsed.
            If Aktion = eProzedur.SchriftGroesse Then
                Textposition = InStr(Zeichenfolge, "'")
                If Textposition > 0 Then Zeichenfolge = Trim(Left(Zeichenfolge, Textposition - 1))
                Groesse = CInt(Zeichenfolge)
            End If

            If Not Aktion = eProzedur.SchriftGroesse Then
                PosIndex += 1
                If Mid$(Zeichenfolge, Zeichen, 1) = "+" Then 'relative positionierung
                    If Mid$(Zeichenfolge, 2, 4) Like "*." Then
                        Laenge = 5
                    Else
                        Laenge = 3
                    End If
                    Zeichen += 1

                    If Aktion = eProzedur.SpaltenPosition Then
                        Spalte1 = StartSpalte + Val(Mid$(Zeichenfolge, Zeichen, Laenge)) / Groesse * BREIT
                    Else
                        Zeile1 = StartZeile + Val(Mid$(Zeichenfolge, Zeichen, Laenge))
                    End If
                ElseIf Mid$(Zeichenfolge, Zeichen, 1) = "-" Then
                    If Mid$(Zeichenfolge, 2, 4) Like "*." Then
                        Laenge = 5
                    Else
                        Laenge = 3
                    End If
                    Zeichen += 1
                    If Aktion = eProzedur.SpaltenPosition Then
                        Spalte1 = StartSpalte - Val(Mid$(Zeichenfolge, Zeichen, Laenge)) / Groesse * BREIT
                    Else
                        Zeile1 = StartZeile - Val(Mid$(Zeichenfolge, Zeichen, Laenge))
                    End If
                End If
                ' Once a P line has been seen, an S line is accepted; an S line before any P shows
                ' the message and exits.
                If Aktion = eProzedur.DruckZeile Then
                    If Not Positionspeichern Then
                        WSMsgBox("Spaltenpositionsangaben (P) dürfen nicht nach der Druckzeilenangabe (S) kommen.", "Fehler", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning_Orange, Nothing)
                        WSStart.MyApplication.DoExit(True)
                    End If
                Else
                    If Not Positionspeichern Then
                        Positionspeichern = True
                    End If
                End If

                Endevorgabe = False
                On Error Resume Next
                ' UBound throws when Pos is Nothing; the error is skipped, so Endevorgabe then
                ' stays False.
                Endevorgabe = IsNumeric(UBound(Pos))
                On Error GoTo 0
                If Not Endevorgabe Then
                    If Aktion = eProzedur.SpaltenPosition Then
                        WSMsgBox("Die Linien müssen vor der Angabe der Textpositionen gezogen werden.", "Fehler", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning_Orange, Nothing)
                        WSStart.MyApplication.DoExit(True)
                    End If
                ElseIf Not PosIndex > UBound(Pos) Then
                    Pos(PosIndex).Text = Spalte1
                Else
                    ReDim Preserve Pos(UBound(Pos) + 1)
                    If Aktion = eProzedur.SpaltenPosition Then
                        Pos(PosIndex).Text = Spalte1
                    Else
                        Pos(PosIndex).Text = Zeile1
                        PosIndex = 0
                    End If
                End If

            End If
        End If

        Select Case Aktion
            Case eProzedur.Text
                Drucker.mm(Zeile1, Spalte1, Zeichenfolge, Dicke, Attribut, 0)
            ' Each line adds a layout entry whose Spalte is its start x, so P entries later attach
            ' text positions to these lines in order.
            Case eProzedur.Linie
                Endevorgabe = False
                On Error Resume Next
                Endevorgabe = IsNumeric(UBound(Pos))
                On Error GoTo 0
                If Not Endevorgabe Then
                    ReDim Pos(1)
                Else
                    ReDim Preserve Pos(UBound(Pos) + 1)
                End If
                Pos(UBound(Pos)).Spalte = Spalte1 'Linie bekommt keinen Text, sondern Position als Minimum
                Drucker.LinieMM(Zeile1, Spalte1, Zeile2, Spalte2, False, System.Drawing.Drawing2D.DashStyle.Solid, Dicke)
            Case eProzedur.Rechteck
                Drucker.LinieMM(Zeile1, Spalte1, Zeile2, Spalte2, True, System.Drawing.Drawing2D.DashStyle.Solid, Dicke)
            Case eProzedur.Winkel
                Drucker.mm(Zeile1, Spalte1, Zeichenfolge, Dicke, Attribut, Drehwinkel)
        End Select

    End Sub

#End Region

#Region "IDisposable-Support"

    ''' <summary>
    ''' Releases the file and helper objects when the base class raises DisposeWS.
    ''' </summary>
    Private Sub clsForderungsaufstellung_DisposeWS() Handles MyBase.DisposeWS
        IstGV = False
        Akte = Nothing

        clsVorgaenge = Nothing

        clsConfig = Nothing

    End Sub

#End Region

    ''' <summary>
    ''' Compares elements for Quicksort in three modes selected by Zusatz. The pivot is copied into
    ''' Suchbegriff/Suchbegriff3 when PivotNeu is −1 and reused until the next pivot. Mode 1 orders
    ''' by day, end record last, code weight, then booking index, so equal keys still sort in a
    ''' fixed order. Mode 3 puts zero and HFZ claims last, then higher rates first, then older start
    ''' dates.
    ''' </summary>
    Public Function Compare(ByVal Vergleich As Integer, ByVal Pivot As Integer, ByVal PivotNeu As Workshop.WSRtmNet.Declarations.eCompareMethod, ByRef Zusatz As Object) As Workshop.WSRtmNet.Declarations.eCompareResults Implements Workshop.WSRtmNet.iSortHelper.Compare
        Static ZI As tVorgang, ZIndex As Integer
        Dim Suchindex As Integer = CInt(Zusatz)
        Select Case Suchindex
            Case 1
                ZI = Vorgaenge(Vergleich)
            Case 2
                ZI = Vorgaenge2(Vergleich)
            Case 3
                ZIndex = Folge366(Vergleich)
        End Select

        Select Case PivotNeu
            Case -1
                Select Case Suchindex
                    Case 1
                        Suchbegriff = Vorgaenge(Pivot)
                    Case 2
                        Suchbegriff = Vorgaenge2(Pivot)
                    Case 3
                        Suchbegriff3 = Folge366(Pivot)
                End Select
        End Select

        Select Case Suchindex
            Case 1, 2
                Compare = CType(Math.Sign(ZI.VonDatum - Suchbegriff.VonDatum), Workshop.WSRtmNet.Declarations.eCompareResults)

                If Compare = Workshop.WSRtmNet.Declarations.eCompareResults.Gleich Then

                    If ZI.Code = FordEnums.eCodetypen.OBERGRENZE Then
                        Compare = Workshop.WSRtmNet.Declarations.eCompareResults.Groesser
                    ElseIf Suchbegriff.Code = FordEnums.eCodetypen.OBERGRENZE Then
                        Compare = Workshop.WSRtmNet.Declarations.eCompareResults.Kleiner
                    Else
                        If Suchindex = 1 Then
                            ' The code weight decides which of several same-day bookings is
                            ' applied first, for example whether a payment comes before a new cost
                            ' on that day.
                            Compare = CType(Math.Sign(IntVal(clsVorgaenge.Wichtung(CInt(ZI.Code), FordEnums.eWichtung.WichtungSortierfolge)) - IntVal(clsVorgaenge.Wichtung(CInt(Suchbegriff.Code), FordEnums.eWichtung.WichtungSortierfolge))), Workshop.WSRtmNet.Declarations.eCompareResults)
                            If Compare = Workshop.WSRtmNet.Declarations.eCompareResults.Gleich Then
                                Compare = CType(Math.Sign(ZI.Index - Suchbegriff.Index), Workshop.WSRtmNet.Declarations.eCompareResults)
                            End If
                        End If
                    End If
                End If
            Case 3
                If HauptForderung(ZIndex) = 0 OrElse Me.Code(Vorgang(ZIndex)) = FordEnums.eCodetypen.HFZ Then
                    Compare = Workshop.WSRtmNet.Declarations.eCompareResults.Groesser

                ElseIf HauptForderung(Suchbegriff3) = 0 OrElse Me.Code(Vorgang(Suchbegriff3)) = FordEnums.eCodetypen.HFZ Then
                    Compare = Workshop.WSRtmNet.Declarations.eCompareResults.Kleiner
                Else
                    ' The sign is negated so higher rates come first in the allocation order.
                    Compare = CType(-Math.Sign(ZinsSatzHF(ZIndex) - ZinsSatzHF(Suchbegriff3)), Workshop.WSRtmNet.Declarations.eCompareResults)
                    If Compare = Workshop.WSRtmNet.Declarations.eCompareResults.Gleich Then
                        Compare = CType(Math.Sign(VonDatum(Vorgang(ZIndex)) - VonDatum(Vorgang(Suchbegriff3))), Workshop.WSRtmNet.Declarations.eCompareResults)
                    End If
                End If

        End Select
    End Function

    ''' <summary>
    ''' Swaps two elements of the array selected by Zusatz, matching the mode used in Compare.
    ''' </summary>
    Public Sub Swap(ByVal v1 As Integer, ByVal v2 As Integer, ByRef Zusatz As Object) Implements Workshop.WSRtmNet.iSortHelper.Swap
        Dim hdat As tVorgang, vd As Integer
        Select Case CInt(Zusatz)
            Case 1
                hdat = Vorgaenge(v1)
                Vorgaenge(v1) = Vorgaenge(v2)
                Vorgaenge(v2) = hdat
            Case 2
                hdat = Vorgaenge2(v1)
                Vorgaenge2(v1) = Vorgaenge2(v2)
                Vorgaenge2(v2) = hdat
            Case 3
                vd = Folge366(v1)
                Folge366(v1) = Folge366(v2)
                Folge366(v2) = vd
        End Select
    End Sub
End Class
