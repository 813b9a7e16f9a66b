' Runs the menu jobs of Start_Protokolle inside Bedienung.ImUI and checks what they leave behind.
' A test starts a job by number through Starte, optionally with named parameters. It finds the
' window with Fenster, fills fields by index and presses buttons with Klick. Danach registers an
' action for a window that only appears later, and Vorschauseiten collects the preview pages as
' text. Case files come from the shared Datenbereich, and results are read from wizard fields,
' preview text, the registry, files in the data folder or the case history through Vorgaenge.
' Several tests change shared state (open items, the working date, registry options, AssiData
' rows, files) and put it back in a Finally.
Imports Workshop.GV.Protokolle

''' <summary>
''' The menu entries of Start_Protokolle (menu "EV"), run as the main window runs them (GetMenuComponent
''' and Go), on case files made here; the result is read from the wizard or the print preview.
''' </summary>
<Collection("GV")>
Public Class JobTests
    ''' <summary>
    ''' The data area shared by the GV collection, passed in by xUnit as the collection fixture.
    ''' NeueAkte creates the case files, and its Ordner is the base for the EGVP client folders.
    ''' </summary>
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    <Fact>
    Public Sub GUI_Init_HaengtDasMenueEVEin()
        Dim Eintraege As New List(Of String)
        ' Eintraege is filled inside the UI block and checked only after ImUI returns.
        Bedienung.ImUI(
            Sub(B)
                ' VB needs Call to start a statement with New. This creates the start object and
                ' runs GUI_Init with Nothing in one step.
                Call New Start_Protokolle().GUI_Init(Nothing)
                For Each M As ToolStripMenuItem In WSStart.MainForm.MainMenuStrip.Items.OfType(Of ToolStripMenuItem)
                    Eintraege.Add(M.Text)
                    Eintraege.AddRange(M.DropDownItems.OfType(Of ToolStripItem).Select(Function(x) x.Text))
                Next
            End Sub)
        ' Only the top-level items and their direct drop-down items were collected. Text keeps the
        ' ampersand that marks the access key, so the expected strings contain it.
        Assert.Contains("&EV", Eintraege)
        Assert.Contains("GV &9 drucken", Eintraege)
        Assert.Contains("Statisti&k elektronischer Eingänge", Eintraege)
    End Sub

    <Fact>
    Public Sub Eingangsstatistik_96725_ZaehltDieElektronischenEingaenge()
        ' Two cases are made, and only the first is flagged as received electronically and written
        ' back. The range below spans both, so the statistic counts two with one of them
        ' electronic.
        Dim A1 As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Emil Elektronisch")
        A1.EingangElektronisch = True
        Assert.True(A1.Schreiben())
        Dim A2 As DRAkte = D.NeueAkte("Sparkasse Bonn", "Paula Papier")
        Dim Seiten As List(Of String) = Nothing, Ergebnis As String = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Protokolle, 96725)
                Dim A As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                ' The wizard wants the plain running number. For a DRNr such as 000126, Left gives
                ' 0001 and CInt turns it into 1, dropping the leading zeros and the year.
                A.Text(3) = CStr(CInt(Left(A1.DRNr, 4)))        ' von Nr.
                A.Text(4) = CStr(CInt(Left(A2.DRNr, 4)))        ' bis Nr.
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)     ' Einstellungen: Weiter
                ' PageNr 2 shows that Weiter was accepted. On failure the assertion message lists
                ' the messages collected by Bedienung.
                Assert.True(A.PageNr = 2, String.Join(" | ", B.Meldungen))
                ' Numbered buttons differ per wizard: Vorschau is 99 here but 100, 101 or 103 in
                ' other jobs.
                B.Klick(99)                                     ' Ergebnis: Vorschau
                Seiten = B.Vorschauseiten()
            End Sub)
        ' Single fails unless the preview has exactly one page.
        Dim Seite As String = Assert.Single(Seiten)
        Assert.Contains("Statistik elektronisch eingegangener Aufträge", Seite)
        Assert.Contains("2 Zwangsvollstreckungen ausgewertet", Seite)
        Assert.Contains("davon elektronisch eingegangen: 1.", Seite)
    End Sub

    <Fact>
    Public Sub GV9_93110_DrucktDasFormularFuerDieAkte()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Gustav Neun")
        Dim Seiten As List(Of String) = Nothing, Titel As String = Nothing
        Bedienung.ImUI(
            Sub(B)
                ' The case is passed under the key AKTE, so the wizard opens for this case without
                ' asking for a number.
                B.Starte(New Start_Protokolle, 93110, New Dictionary(Of String, Object) From {{"AKTE", A}})
                Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                Titel = F.FindForm.Text
                F.Text(2) = "Gerichtskasse Köln"
                B.Klick(100)                                    ' Vorschau
                Seiten = B.Vorschauseiten()
            End Sub)
        ' The title uses the six-place number from MachDRNr6st.
        Assert.Equal("GV 9 für " & Allgemein.MachDRNr6st(A.DRNr, True) & " drucken", Titel)
        Assert.Contains("GV 9", Assert.Single(Seiten))
    End Sub

    <Fact>
    Public Sub GV10_93101_FuehrtDurchTypAngabenUndBetraege()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Zora Zehn")
        Dim Seiten As List(Of String) = Nothing, Titel As String = Nothing, Empfaenger As String = Nothing, Summe As String = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Protokolle, 93101, New Dictionary(Of String, Object) From {{"Akte", A}})
                Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                Titel = F.FindForm.Text
                ' Page 1 is accepted as preset. Page 2's first field is read before moving on.
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)     ' Typ: Weiter
                Assert.True(F.PageNr = 2, String.Join(" | ", B.Meldungen))
                Empfaenger = F.Text(1)
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)     ' Angaben: Weiter
                Assert.True(F.PageNr = 3, String.Join(" | ", B.Meldungen))
                F.Text(1) = "12,50"
                F.Text(2) = "3,00"
                B.Warte()
                ' Text(Elemente) is the last field on page 3, the sum. After Warte it must be
                ' 12,50 + 3,00 = 15,50, in the German decimal comma format.
                Summe = F.Text(F.Elemente)
                B.Klick(101)                                    ' Vorschau
                Seiten = B.Vorschauseiten()
            End Sub)
        ' The GV 10 title is built from SchoenDRNr(False) and the rubrum, not from MachDRNr6st as
        ' GV 9's is.
        Assert.Equal("GV 10 für " & A.SchoenDRNr(False) & ": " & A.Rubrum(False), Titel)
        Assert.Equal("das AG/LG", Empfaenger)
        Assert.Equal("15,50", Summe)
        Assert.Contains("GV 10", Assert.Single(Seiten))
    End Sub

    <Fact>
    Public Sub GV10_93101_DrucktEinGeleertesBetragsfeldOhneSeinenBetrag()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Lea Leer")
        Dim Seiten As List(Of String) = Nothing, Summe As String = Nothing
        Bedienung.ImUI(
            Sub(B)
                ' GEBUEHR1 passes a label and an amount separated by |. The amount shows up in
                ' page 3's first amount field.
                B.Starte(New Start_Protokolle, 93101, New Dictionary(Of String, Object) From {{"Akte", A}, {"GEBUEHR1", "Gebühren|10,00"}})
                Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)     ' Typ: Weiter
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)     ' Angaben: Weiter
                Assert.True(F.PageNr = 3, String.Join(" | ", B.Meldungen))
                Assert.Equal("10,00", F.Text(1))                    ' the amount passed in
                ' Once the preset amount is cleared, only 3,00 remains. The sum and the printed
                ' Summe line must both drop the cleared amount.
                F.Text(1) = ""
                F.Text(2) = "3,00"
                B.Warte()
                Summe = F.Text(F.Elemente)
                B.Klick(101)                                    ' Vorschau
                Seiten = B.Vorschauseiten()
            End Sub)
        ' The sum equals the one remaining amount.
        Assert.Equal("3,00", Summe)
        Assert.Contains("Summe: 3,00", Assert.Single(Seiten))      ' as the wizard shows it
    End Sub

    <Fact>
    Public Sub GV10_93101_BuchtDenOffenenPostenInDieForderungsaufstellungDerAkte()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Paul Posten")
        ' Adds an open-item row for this case on the working date: the case number, the date in
        ' six-place form, 12.00 in the first two value columns, zeros and empty text columns
        ' after. Commit stores it so the wizard can offer it on its type page.
        DirectCast(Allgemein.OffenePosten, DatenTab).Add({A.DRNr, clsCommon.DateTo6(Allgemein.GVDatum), "12.00", "12.00", "0.00", "0.00", "0.00", "0.00", "0.00", "0.00", "", "", "", "", "", "", "", ""}, False)
        Allgemein.OffenePosten.Commit()
        Dim Posten As String = Nothing
        Try
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(New Start_Protokolle, 93101, New Dictionary(Of String, Object) From {{"Akte", A}})
                    Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                    Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                    Assert.Empty(B.Meldungen)
                    ' The option named 2-1 is found anywhere in the form. Its text is read before
                    ' it is checked, so the assertion below sees what the wizard offered.
                    Dim Option2 As RadioButton = CType(F.Controls.Find("2-1", True).Single, RadioButton)
                    Posten = Option2.Text
                    Option2.Checked = True                          ' der offene Posten
                    B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)     ' Typ: Weiter
                    B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)     ' Angaben: Weiter
                    Assert.True(F.PageNr = 3, String.Join(" | ", B.Meldungen))
                    F.Text(F.Elemente) = "1"                        ' In die Forderungsaufstellung der Akte buchen
                    B.Klick(frmWSAssistent.WSButtons.ReadyButton)  ' Fertigstellen: druckt und bucht
                End Sub)
        Finally
            ' Remove(Count) drops the last row, which is the one added above as long as nothing
            ' else was appended since. Commit makes the removal permanent for later tests.
            Allgemein.OffenePosten.Remove(Allgemein.OffenePosten.Count)     ' the other tests' lists stay as they were
            Allgemein.OffenePosten.Commit()
        End Try
        Assert.StartsWith("offener Posten", Posten)                 ' Typ: the case's open item is offered
        ' The case is read again from the register, so the amount booked by Fertigstellen shows up
        ' in SonstZVKosten.
        Assert.Equal(12.0#, Allgemein.Register.Akte(A.Register, A.DRNr, True).SonstZVKosten)     ' as stored
    End Sub

    ''' <summary>
    ''' Reads the case afresh from the register so that entries written by a job after A was loaded
    ''' are included. Returns every history entry's Vorgang text, indexed from 1 to Count.
    ''' </summary>
    Friend Shared Function Vorgaenge(A As DRAkte) As List(Of String)
        Dim Neu As DRAkte = Allgemein.Register.Akte(A.Register, A.DRNr, False)
        Return Enumerable.Range(1, Neu.History.Count).Select(Function(i) Neu.History.Eintrag(i).Vorgang).ToList
    End Function

    <Fact>
    Public Sub Zahlungsverbot_93045_DrucktDieZUFuerDenDrittschuldner()
        ' The case goes into the DR1 register, and its third-party debtor is written before the
        ' job looks for it.
        Dim A As DRAkte = D.NeueAkte("Finanzamt Köln", "Vera Verbot", eSperren.DR1)
        A.DrittSchuldner(1) = New Adresse With {.Name1 = "Sparkasse KölnBonn", .Strasse = "Hahnenstraße 57", .PLZOrt = "50667 Köln"}
        Assert.True(A.Schreiben())
        Dim Nr As String = CStr(CInt(Left(A.DRNr, 4)))
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Protokolle, 93045)
                Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                F.Text(4) = "Herr Kassierer"                   ' Übergabeperson
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                Assert.True(F.PageNr = 2, String.Join(" | ", B.Meldungen))
                ' The same plain number as From and To limits the print to this case.
                F.Text(1) = Nr
                F.Text(2) = Nr
                F.Text(6) = "10:15"
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)  ' Fertigstellen: druckt
            End Sub)
        ' The print must appear in the case history, and the DR1 register must then hold exactly
        ' one ZUStatistik entry for the case.
        Assert.Contains("Druck ZU 122", Vorgaenge(A))
        Assert.Equal(1, Allgemein.Register.Akte(eSperren.DR1, A.DRNr, False).ZUStatistik.Count)
    End Sub

    <Fact>
    Public Sub Zahlungsverbot_93045_DrucktImVorjahrWennDasJahrOhneAktenEingegebenIst()
        Dim A As DRAkte = D.NeueAkte("Finanzamt Köln", "Vera Vorjahr", eSperren.DR1)
        A.DrittSchuldner(1) = New Adresse With {.Name1 = "Sparkasse KölnBonn", .Strasse = "Hahnenstraße 57", .PLZOrt = "50667 Köln"}
        Assert.True(A.Schreiben())
        Dim Nr As String = CStr(CInt(Left(A.DRNr, 4)))
        ' A new year without cases: the case above is in the previous one.
        Dim Datum As String = Allgemein.GVDatum
        ' GVDatum ends in a four-digit year. Right takes it and one is added, so a year N becomes
        ' N + 1.
        Dim Jahr As String = CStr(CInt(Right(Datum, 4)) + 1)
        ' Left(Datum, 6) keeps day and month with their dots (dd.mm.), so only the year changes.
        Allgemein.GVDatum = Left(Datum, 6) & Jahr
        Try
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(New Start_Protokolle, 93045)     ' "Akten aus dem Vorjahr?" Ja
                    Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                    Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                    F.Text(1) = Jahr                               ' the year without cases: Weiter asks again, Ja
                    F.Text(4) = "Herr Kassierer"
                    B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                    Assert.True(F.PageNr = 2, String.Join(" | ", B.Meldungen))
                    F.Text(1) = Nr
                    F.Text(2) = Nr
                    F.Text(6) = "10:15"
                    B.Klick(frmWSAssistent.WSButtons.ReadyButton)  ' Fertigstellen: druckt
                End Sub)
        Finally
            ' The working date goes back even when a UI step fails, since the other tests build
            ' their cases on it.
            Allgemein.GVDatum = Datum
        End Try
        Assert.Contains("Druck ZU 122", Vorgaenge(A))
    End Sub

    <Fact>
    Public Sub SeriendruckEZU_96726_ZeigtDieZUDerAktenMitDrittschuldner()
        Dim A As DRAkte = D.NeueAkte("Amtsgericht Köln", "Ezra Zustell", eSperren.DR1)
        ' The order type Z and the third-party debtor are set before the case is written. The
        ' serial print must then list it when its range is this one number.
        A.ArtAuftrag = "Z"
        A.DrittSchuldner(1) = New Adresse With {.Name1 = "Volksbank Köln", .Strasse = "Ringstraße 1", .PLZOrt = "50667 Köln"}
        Assert.True(A.Schreiben())
        Dim Nr As String = CStr(CInt(Left(A.DRNr, 4)))
        Dim Seiten As List(Of String) = Nothing, Titel As String = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Protokolle, 96726)
                Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                Titel = F.FindForm.Text
                F.Text(3) = Nr
                F.Text(4) = Nr
                B.Klick(100)                                    ' Vorschau
                Seiten = B.Vorschauseiten()
            End Sub)
        Assert.Equal("Seriendruck für E-Zustellungsurkunden", Titel)
        Assert.Contains("Seriendruck E-ZU", Assert.Single(Seiten))
    End Sub

    <Fact>
    Public Sub StatistikEZU_96724_ZaehltDieElektronischenZustellungenImMonat()
        Dim A As DRAkte = D.NeueAkte("Amtsgericht Bonn", "Elke Elektro", eSperren.DR1)
        ' Two electronic services, completed on the working date. The month's row and the Summe
        ' row must both read 2.
        A.ZustElektronisch = 2
        A.ErlDatum_4a = Allgemein.GVDatum
        Assert.True(A.Schreiben())
        Dim Seiten As List(Of String) = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Protokolle, 96724)
                Assert.True(B.Fenster(Of frmWSAssistent)() IsNot Nothing, String.Join(" | ", B.Meldungen))
                B.Klick(100)                                    ' Vorschau
                Seiten = B.Vorschauseiten()
            End Sub)
        ' The page text is split on line feeds. Each value is the line directly after its label.
        Dim Zeilen As String() = Split(Assert.Single(Seiten), vbLf)
        Assert.Contains("Statistik der elektronischen Zustellungen", Zeilen)
        ' Mid(..., 4, 2) takes the two characters after the day and its dot in the DateTo8 form,
        ' which is the month. MonthName with False gives the full name, and its line is looked up.
        Dim Monat As Integer = Array.IndexOf(Zeilen, clsCommon.MonthName(CInt(Mid(clsCommon.DateTo8(Allgemein.GVDatum), 4, 2)), False))
        Assert.Equal("2", Zeilen(Monat + 1))
        Assert.Equal("2", Zeilen(Array.IndexOf(Zeilen, "Summe") + 1))
    End Sub

    <Fact>
    Public Sub EGVPVertrag_93117_ZeigtDenVertragMitDenAngaben()
        Dim Seiten As List(Of String) = Nothing, Zusammenfassung As String = Nothing
        Bedienung.ImUI(
            Sub(B)
                ' No case is passed. The job starts on its settings page, and page 2's field 4
                ' takes the e-mail address.
                B.Starte(New Start_Protokolle, 93117)
                Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)     ' Einstellungen: Weiter
                Assert.True(F.PageNr = 2, String.Join(" | ", B.Meldungen))
                F.Text(4) = "max.muster@example.org"
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)     ' Weitere Angaben: Weiter
                Assert.True(F.PageNr = 3, String.Join(" | ", B.Meldungen))
                ' The summary on page 3 is the caption of the second data element. It must show
                ' the contract holder from the settings and the address entered.
                Zusammenfassung = F.Data(2).Caption
                B.Klick(99)                                     ' Vorschau
                Seiten = B.Vorschauseiten()
            End Sub)
        Assert.Contains("Vertragsnehmer: Max Muster", Zusammenfassung)
        Assert.Contains("E-Mail-Adresse: max.muster@example.org", Zusammenfassung)
        Assert.Contains("EGVP-Vertrag", Assert.Single(Seiten))
    End Sub

    <Fact>
    Public Sub KostenDoku_91151_DrucktDieDokumentationMitDemZustelldatum()
        Dim A As DRAkte = D.NeueAkte("Amtsgericht Köln", "Konrad Kosten", eSperren.DR1)
        Dim Seiten As List(Of String) = Nothing
        ' Printer, tray and Preview are all passed in, so no wizard is searched for. The pages are
        ' read straight after Starte, and the date and time passed in must appear together on the
        ' page.
        Bedienung.ImUI(
            Sub(B)
                ' As the ZU jobs call it (clsZahlungsverbot, clsZU840): the case, the date and time of
                ' service and the printer, here into the preview.
                B.Starte(New Start_Protokolle, 91151, New Dictionary(Of String, Object) From {
                         {"Akte", A}, {"ZUSTDatum", "03.12.2026"}, {"Uhrzeit", "10:15"},
                         {"Druckername", clsRtm.GetDefaultPrinter()}, {"Schacht", 0}, {"Preview", True}})
                Seiten = B.Vorschauseiten()
            End Sub)
        Dim Seite As String = Assert.Single(Seiten)
        Assert.Contains("Kosten- und Zustellungsdokumentation", Seite)
        Assert.Contains("Erledigt am: 03.12.2026 um 10:15 Uhr", Seite)
        Assert.Contains("Konrad Kosten", Seite)
    End Sub

    <Fact>
    Public Sub KostenDoku_91151_TraegtDenDruckAusDemAssistentenEinmalEin()
        Dim A As DRAkte = D.NeueAkte("Amtsgericht Köln", "Erna Einmal", eSperren.DR1)
        Bedienung.ImUI(
            Sub(B)
                ' Without a printer from the caller or the settings the wizard asks for one.
                B.Starte(New Start_Protokolle, 91151, New Dictionary(Of String, Object) From {{"Akte", A}})
                ' Without a printer the wizard opens. Picking the default printer and finishing
                ' must print once without messages, and Assert.Single requires exactly one history
                ' entry with this text.
                Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                F.Text(1) = clsRtm.GetDefaultPrinter()
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)  ' Fertigstellen: druckt
                Assert.Empty(B.Meldungen)
            End Sub)
        Assert.Single(Vorgaenge(A), "Kosten- und Zustellungsdokumentation")
    End Sub

    <Fact>
    Public Sub KostenDoku_91151_SpeichertDenSchachtAusDemAssistenten()
        Dim A As DRAkte = D.NeueAkte("Amtsgericht Köln", "Sigrid Schacht", eSperren.DR1)
        ' The earlier printer value is kept in Drucker and written back in the Finally.
        Dim Schluessel As String = clsCommon.PROG_ID & "\KostenzustellungsDoku"
        Dim Drucker As String = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Schluessel, "Drucker")
        ' Printer and tray of an earlier run; that printer is gone, so the wizard asks again.
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, Schluessel, "Drucker", "Alter Drucker")
        ' An unknown printer makes the wizard ask again. The stored tray 7 lets the test see
        ' whether the tray chosen in the panel replaces it.
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, Schluessel, "Schacht", 7)
        Dim Schacht As Integer = -1
        Try
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(New Start_Protokolle, 91151, New Dictionary(Of String, Object) From {{"Akte", A}})
                    Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                    Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                    F.Text(1) = clsRtm.GetDefaultPrinter()
                    ' Steuerelemente walks the whole control tree, so the printer panel is found
                    ' inside nested containers. Single fails if there is none or more than one.
                    Schacht = Steuerelemente(F).OfType(Of WsPrinter).Single.Schacht   ' the tray chosen in the printer panel
                    B.Klick(frmWSAssistent.WSButtons.ReadyButton)  ' Fertigstellen: druckt
                End Sub)
            ' The registry returns the tray as text, so the chosen tray is compared as a string.
            Assert.Equal(CStr(Schacht), clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Schluessel, "Schacht"))
        Finally
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, Schluessel, "Drucker", Drucker)
        End Try
    End Sub

    <Fact>
    Public Sub KostenDokuSeriendruck_93022_DrucktDieDokumentationDerZustellungenImBereich()
        Dim A As DRAkte = D.NeueAkte("Amtsgericht Köln", "Doris Doku", eSperren.DR1)
        ' From and To on page 2 are both this case's plain number, so only its documentation is
        ' printed and entered.
        Dim Nr As String = CStr(CInt(Left(A.DRNr, 4)))
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Protokolle, 93022)
                Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)     ' Einstellungen: Weiter
                Assert.True(F.PageNr = 2, String.Join(" | ", B.Meldungen))
                F.Text(1) = Nr
                F.Text(2) = Nr
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)  ' Fertigstellen: druckt
                Assert.Empty(B.Meldungen)
            End Sub)
        Assert.Contains("Kosten- und Zustellungsdokumentation", Vorgaenge(A))
    End Sub

    <Fact>
    Public Sub OeffentlicheZustellung_93115_DrucktDieZustellungUndTraegtSieEin()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Otto Unbekannt")
        Dim Seiten As List(Of String) = Nothing, Titel As String = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Protokolle, 93115, New Dictionary(Of String, Object) From {{"Akte", A}})
                Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                Titel = F.FindForm.Text
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)     ' Einstellungen: Weiter
                Assert.True(F.PageNr = 2, String.Join(" | ", B.Meldungen))
                F.Text(4) = "Zimmer 12"                        ' Zimmer / Raum
                ' The preview is taken before Fertigstellen. The print itself then writes the
                ' history entry checked below.
                B.Klick(99)                                     ' Vorschau
                Seiten = B.Vorschauseiten()
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)  ' Fertigstellen: druckt
            End Sub)
        Assert.Equal("Öffentliche Zustellung zu " & A.SchoenDRNr, Titel)
        Assert.Contains("Öffentliche Zustellung", Assert.Single(Seiten))
        Assert.Contains("öffentliche Zustellung erzeugt", Vorgaenge(A))
    End Sub
    <Fact>
    Public Sub OeffentlicheZustellung_93115_WaehltDenSchuldnerDerNummer()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Otto Erster")
        A.Schuldner(2) = New clsSchuldner With {.Name1 = "Olga Zweite", .Strasse = "Breite Straße 3", .PLZOrt = "50667 Köln"}
        Assert.True(A.Schreiben())
        Dim Schuldner As String = Nothing
        Bedienung.ImUI(
            Sub(B)
                ' As a caller passes it: case number, hyphen, debtor index.
                B.Starte(New Start_Protokolle, 93115, New Dictionary(Of String, Object) From {{"DRNR", A.DRNr & "-2"}})
                Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                Schuldner = F.Text(3)                           ' Schuldner?
            End Sub)
        Assert.Equal("Olga Zweite", Schuldner)
    End Sub

    <Fact>
    Public Sub Seriendruck840_93040_DrucktDieZUFuerDenDrittschuldner()
        Dim A As DRAkte = D.NeueAkte("Finanzamt Bonn", "Sven Serie", eSperren.DR1)
        Dim DS As New Adresse With {.Name1 = "Kreissparkasse Köln", .Strasse = "Neumarkt 18", .PLZOrt = "50667 Köln"}
        DS.Property("ZU") = "3"                                 ' Zustellung nach § 840 ZPO
        A.DrittSchuldner(1) = DS
        Assert.True(A.Schreiben())
        Dim Nr As String = CStr(CInt(Left(A.DRNr, 4)))
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Protokolle, 93040)
                Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                F.Text(5) = "Herr Pförtner"                     ' Übergabeperson
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                Assert.True(F.PageNr = 2, String.Join(" | ", B.Meldungen))
                F.Text(1) = Nr
                F.Text(2) = Nr
                ' Page 2's fields 10 and 11 take the working date and a time.
                F.Text(10) = Allgemein.GVDatum
                F.Text(11) = "09:30"
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)  ' Fertigstellen: druckt
            End Sub)
        ' The history entry names the third-party debtor by name and by postcode with town.
        Assert.Contains("Druck ZU 122 an Kreissparkasse Köln, 50667 Köln", Vorgaenge(A))
    End Sub

    <Fact>
    Public Sub Seriendruck840_93040_DrucktBeiEinerAkteJedenDrittschuldnerEinmal()
        Dim A As DRAkte = D.NeueAkte("Finanzamt Bonn", "Doris Doppel", eSperren.DR1)
        For Each Name As String In {"Kreissparkasse Köln", "Volksbank Bonn"}
            Dim DS As New Adresse With {.Name1 = Name, .Strasse = "Neumarkt 18", .PLZOrt = "50667 Köln"}
            DS.Property("ZU") = "3"
            ' AnzahlDrittschuldner + 1 puts the two debtors at places 1 and 2.
            A.DrittSchuldner(A.AnzahlDrittschuldner + 1) = DS
        Next
        Assert.True(A.Schreiben())
        Dim Nr As String = CStr(CInt(Left(A.DRNr, 4)))
        Try
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(New Start_Protokolle, 93040)
                    Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                    Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                    ' Checkbox 2 is saved as the option GleicheDrittschuldner, which the Finally
                    ' switches back off for later tests.
                    Steuerelemente(F).OfType(Of CheckBox).First(Function(x) x.Name = "2").Checked = True  ' Drittschuldner wie in der ersten Akte
                    F.Text(5) = "Herr Pförtner"
                    B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                    Assert.True(F.PageNr = 2, String.Join(" | ", B.Meldungen))
                    F.Text(1) = Nr
                    ' Focusing field 1 and then field 2 makes From lose focus the way leaving it
                    ' by keyboard would. That triggers the debtor choice, and Warte lets it finish
                    ' before To is set.
                    Steuerelemente(F).First(Function(x) x.Name = "1").Focus()
                    Steuerelemente(F).First(Function(x) x.Name = "2").Focus()      ' leaving Von-DR: both third-party debtors are chosen
                    B.Warte()
                    F.Text(2) = Nr
                    F.Text(10) = Allgemein.GVDatum
                    F.Text(11) = "09:30"
                    B.Klick(frmWSAssistent.WSButtons.ReadyButton)  ' Fertigstellen: druckt
                    ' The wizard must be gone after Fertigstellen, so no prompt is left open.
                    Assert.True(B.Fenster(Of frmWSAssistent)() Is Nothing, String.Join(" | ", B.Meldungen))
                End Sub)
        Finally
            clsRtm.BoolOption("GV\Seriendruck 840", "GleicheDrittschuldner") = False
        End Try
        ' Exactly two ZU prints in the history, one per third-party debtor. One or three would
        ' mean a debtor was skipped or printed twice.
        Assert.Equal(2, Vorgaenge(A).Where(Function(V) V.StartsWith("Druck ZU 122")).Count)
    End Sub

    <Fact>
    Public Sub Haftbefehl_93080_DrucktDenAntragUndTraegtIhnEin()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Harald Haft")
        Dim Seiten As List(Of String) = Nothing
        Bedienung.ImUI(
            Sub(B)
                ' After the print the wizard asks for the next case file: none.
                B.Danach(Function() B.Fenster(Of GV.Funktionen.frmDRNr)() IsNot Nothing, Sub() B.Fenster(Of GV.Funktionen.frmDRNr)().PerformButtonClick(1))
                ' Danach is registered before Starte because the case-number dialog only comes up
                ' after Fertigstellen. Its button 1 ends the job without another case.
                B.Starte(New Start_Protokolle, 93080, New Dictionary(Of String, Object) From {{"Akte", A}})
                Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                F.Text(2) = "Amtsgericht Köln"
                F.Text(3) = "Luxemburger Straße 101"
                F.Text(4) = "50939 Köln"
                F.Text(5) = Allgemein.GVDatum
                F.Text(6) = "10:00"
                B.Klick(100)                                    ' Vorschau
                Seiten = B.Vorschauseiten()
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)  ' Fertigstellen: druckt
                ' The longer Warte gives the follow-up dialog time to open and be answered before
                ' ImUI returns.
                B.Warte(1000)
            End Sub)
        Assert.Contains("Antrag auf Erlass eines Haftbefehls", Assert.Single(Seiten))
        Assert.Contains("Haftbefehl beantragt", Vorgaenge(A))
    End Sub
    ''' <summary>
    ''' Depth-first walk: yields each child and then all of its descendants, parent before child.
    ''' The control passed in is not yielded itself.
    ''' </summary>
    Friend Shared Iterator Function Steuerelemente(C As Control) As IEnumerable(Of Control)
        For Each K As Control In C.Controls
            Yield K
            For Each U As Control In Steuerelemente(K)
                Yield U
            Next
        Next
    End Function

    ''' <summary>Answers the case-number dialog (Workshop.GV.Funktionen frmDRNr) with the case file and OK.</summary>
    Private Shared Sub AkteWaehlen(B As Bedienung, A As DRAkte)
        ' Only registers the answer, so it must be called before the button that opens the dialog.
        ' The dialog must contain exactly one wsDR control, and button 0 confirms it.
        B.Danach(Function() B.Fenster(Of GV.Funktionen.frmDRNr)() IsNot Nothing,
                 Sub()
                     Dim F As GV.Funktionen.frmDRNr = B.Fenster(Of GV.Funktionen.frmDRNr)()
                     Dim DR As GV.wsGVControls.wsDR = Steuerelemente(F).OfType(Of GV.wsGVControls.wsDR).Single
                     DR.DRNr = A.DRNr
                     F.PerformButtonClick(0)
                 End Sub)
    End Sub

    <Fact>
    Public Sub VvzPrivat_95111_SpeichertDasVerzeichnisUndDruckt()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Vera Vermögen")
        Dim Seiten As List(Of String) = Nothing, Zeilen As Integer
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Protokolle, 95111)
                Dim L As frmList = B.Fenster(Of frmList)()
                Assert.True(L IsNot Nothing, String.Join(" | ", B.Meldungen))
                AkteWaehlen(B, A)
                L.PerformButtonClick(5)                         ' Neu: asks for the case file, then the wizard «VVzNeu»
                Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                F.Text(3) = "01.02.1980"                        ' Geburtsdatum
                F.Text(4) = "Bonn"                              ' Geburtsort
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)  ' Fertigstellen: saves, the list shows it
                ' The list is counted right after saving and before the print settings come into
                ' play.
                Zeilen = L.ItemsCount
                ' The print settings (clsVvzPrintAssi) wait for Fertigstellen.
                B.Danach(Function() B.Fenster(Of frmWSAssistent)()?.FindForm.Text = "Druckeinstellungen",
                         Sub() B.Fenster(Of frmWSAssistent)().PerformButtonClick(frmWSAssistent.WSButtons.ReadyButton))
                ' Row 0 is this draft; the count asserted afterwards is 1.
                L.SelectListItem(0)
                L.PerformButtonClick(99)                        ' Vorschau of the saved draft
                B.Warte(1000)
                Seiten = B.Vorschauseiten()
            End Sub)
        Assert.Equal(1, Zeilen)
        ' The draft is stored in the data folder as vvz followed by the case's Ordinal, with the
        ' .xml extension.
        Dim Xml As String = File.ReadAllText(Path.Combine(WSStart.App_DataDir, "vvz" & A.Ordinal & ".xml"))
        Assert.Contains("<Geburtsort>Bonn</Geburtsort>", Xml)
        Assert.Contains("<Ort>Köln</Ort>", Xml)                 ' from the postcode, in the Orte database
        Assert.Contains("<DRNr>" & A.DRNr & "</DRNr>", Xml)
        Dim Text As String = String.Join(vbLf, Seiten)
        Assert.Contains("Vermögensverzeichnis", Text)
        ' RTF writes ö as \'F6, so the debtor's name appears in the preview in that escaped form.
        Assert.Contains("Verm\'F6gen", Text)                  ' the debtor's name in the RTF of its answer
    End Sub

    <Fact>
    Public Sub VvzPrivat_95111_BehaeltDieDruckeinstellungenFuerDenNaechstenDruck()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Bernd Belehrt")
        Dim Belehrung As Boolean
        Try
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(New Start_Protokolle, 95111)
                    Dim L As frmList = B.Fenster(Of frmList)()
                    Assert.True(L IsNot Nothing, String.Join(" | ", B.Meldungen))
                    AkteWaehlen(B, A)
                    L.PerformButtonClick(5)                     ' Neu: the case file, then the wizard «VVzNeu»
                    Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                    Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                    B.Klick(frmWSAssistent.WSButtons.ReadyButton)  ' Fertigstellen: saves
                    ' Finds the row whose third column ends with this case's file name, since
                    ' other drafts may be listed too.
                    Dim Zeile As Integer = L.ListView.Items.Cast(Of ListViewItem).ToList.FindIndex(Function(x) x.SubItems(2).Text.EndsWith("vvz" & A.Ordinal & ".xml"))
                    ' On the first preview the print settings get Belehrung checked and
                    ' Fertigstellen. On the second the box is only read and the dialog cancelled,
                    ' so a true result means the setting was kept between runs.
                    B.Danach(Function() B.Fenster(Of frmWSAssistent)()?.FindForm.Text = "Druckeinstellungen",
                             Sub()
                                 Dim W As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                                 Steuerelemente(W).OfType(Of CheckBox).First(Function(x) x.Name = "12").Checked = True     ' Belehrung drucken
                                 W.PerformButtonClick(frmWSAssistent.WSButtons.ReadyButton)
                             End Sub)
                    L.SelectListItem(Zeile)
                    L.PerformButtonClick(99)                    ' Vorschau, with the instruction
                    B.Warte(1000)
                    B.Danach(Function() B.Fenster(Of frmWSAssistent)()?.FindForm.Text = "Druckeinstellungen",
                             Sub()
                                 Dim W As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                                 Belehrung = Steuerelemente(W).OfType(Of CheckBox).First(Function(x) x.Name = "12").Checked
                                 W.PerformButtonClick(frmWSAssistent.WSButtons.CancelButton)
                             End Sub)
                    L.SelectListItem(Zeile)
                    L.PerformButtonClick(99)                    ' Vorschau again: the print settings as chosen before
                    B.Warte(1000)
                End Sub)
        Finally
            ' The choice lives in the registry under VVz. Turning it off again keeps later tests
            ' from starting with the instruction checked.
            clsRtm.BoolOption(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID & "\VVz", "Belehrung") = False
            File.Delete(Path.Combine(WSStart.App_DataDir, "vvz" & A.Ordinal & ".xml"))
        End Try
        Assert.True(Belehrung)
    End Sub

    <Fact>
    Public Sub VvzPrivat_95111_WaehltDenFamilienstandDesSchuldners()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Frieda Familie")
        ' The debtor's address record with the marital status, and an option group for it in the wizard «VVzNeu».
        Dim R As clsWSRecord = DBs.DBs.Adressen.Add()
        ' The address record gets the debtor's name, street, postcode with town, gender and
        ' marital status.
        R.Fields(DBs.DBs.fAdrName1) = "Frieda Familie"
        R.Fields(DBs.DBs.fAdrStrasse) = "Hohe Straße 12"
        R.Fields(DBs.DBs.fAdrPLZOrt) = "50667 Köln"
        R.Fields(DBs.DBs.fAdrGeschlecht) = CStr(eGeschlecht.gsWeiblich)
        R.Fields(DBs.DBs.fAdrFamStand) = "verheiratet"
        R.Update()
        ' Adds an AssiData row with ID 216: a four-option group on page 21 at index 7, bound to
        ' Familienstand. The caption holds the label before ~ and the options separated by |. The
        ' Finally deletes only this row.
        WSAllgemeinCode.OpenWorkshopMDB("INSERT INTO AssiData (ID, SeiteID, [Index], TypeOfControl, Caption, XMLProperty, Columns, SameLine, Enabled) VALUES (216, 21, 7, 4, 'Familienstand~ledig|verheiratet|geschieden|verwitwet', 'Familienstand', 4, 0, 1)")
        Dim Gewaehlt As String = Nothing
        Try
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(New Start_Protokolle, 95111)
                    Dim L As frmList = B.Fenster(Of frmList)()
                    Assert.True(L IsNot Nothing, String.Join(" | ", B.Meldungen))
                    AkteWaehlen(B, A)
                    L.PerformButtonClick(5)                         ' Neu: the case file, then the wizard «VVzNeu»
                    Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                    Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                    ' The ?. yields Nothing when no option is checked, which the final assertion
                    ' would catch.
                    Gewaehlt = Steuerelemente(F).OfType(Of RadioButton).FirstOrDefault(Function(x) x.Checked)?.Text
                    ' Antwort chooses the button pressed on the prompts that follow, so the
                    ' cancelled wizard is not saved.
                    B.Antwort = "&Nein"
                    B.Klick(frmWSAssistent.WSButtons.CancelButton)
                End Sub)
        Finally
            WSAllgemeinCode.OpenWorkshopMDB("DELETE FROM AssiData WHERE ID = 216")
        End Try
        Assert.Equal("verheiratet", Gewaehlt)
    End Sub

    <Fact>
    Public Sub EB2Uebersicht_GibtDasLoeschenEinesAbschnittsABeimSchliessenZurueck()
        ' One section A is given. The handler on Ready captures the data the overview hands back
        ' when it closes.
        Dim Daten As New clsEB2Data With {.AbschnitteA = New List(Of clsEB2AbschnittA) From {New clsEB2AbschnittA With {.GrundStueck = "Wohnhaus"}}}
        Dim Ergebnis As clsEB2Data = Nothing
        Bedienung.ImUI(
            Sub(B)
                Dim U As New frmEB2Overview("000126", Daten, Nothing)
                AddHandler U.Ready, Sub(s, e) Ergebnis = e.EB2Data
                ' Go with job number 95111 and NoMDIChild shows the overview on its own, without a
                ' job around it.
                U.Go(New GoParams(New ProgItem(95111), Nothing, MDITypes.NoMDICHild, Nothing, Nothing))
                B.Warte()
                ' The section's row must be selected before button 4 can delete it.
                Steuerelemente(U).OfType(Of ListView).Single.Items(0).Selected = True
                U.PerformButtonClick(4)                         ' Abschnitt A löschen: Ja
                B.Warte()
                U.PerformButtonClick(1)                         ' Abbruch: "Änderungen speichern?" Ja
                B.Warte()
            End Sub)
        ' Ready must have fired, and its data must no longer contain the deleted section.
        Assert.NotNull(Ergebnis)
        Assert.Empty(Ergebnis.AbschnitteA)
    End Sub

    <Fact>
    Public Sub VvzJuristisch_95300_SpeichertDenEntwurfUndZeigtIhn()
        Dim A As DRAkte = D.NeueAkte("Finanzamt Köln", "Muster Bau GmbH")
        Dim Seiten As List(Of String) = Nothing, Zeilen As Integer, Schritte As Integer
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Protokolle, 95300)
                Dim L As frmList = B.Fenster(Of frmList)()
                Assert.True(L IsNot Nothing, String.Join(" | ", B.Meldungen))
                AkteWaehlen(B, A)
                L.PerformButtonClick(5)                         ' Neu: the case file, then "mark as legal person?" Ja
                Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                ' AnzahlSchritte is read first, and Weiter is pressed until the last page whatever
                ' the table yields. The count is asserted afterwards.
                Schritte = F.AnzahlSchritte
                F.Text(2) = "Köln"                              ' Sitz
                Do While F.PageNr < Schritte                    ' the question pages from the table VvzJuristisch
                    B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                Loop
                Steuerelemente(F).OfType(Of CheckBox).First(Function(x) x.Name = "9").Checked = True   ' Belehrung drucken
                B.Klick(103)                                    ' Vorschau
                Seiten = B.Vorschauseiten()
                ' The button named 2 saves the draft. The list then holds one row for it.
                Steuerelemente(F).OfType(Of Button).First(Function(x) x.Name = "2").PerformClick()    ' Entwurf speichern
                B.Warte()
                Zeilen = L.ItemsCount
            End Sub)
        ' 3 + 15 + 1 = 19.
        Assert.Equal(19, Schritte)                              ' 3 pages, 15 of two questions, Drucken
        ' Answering Ja to marking a legal person sets Juristisch on the case in the DR2 register.
        Assert.True(Allgemein.Register.Akte(eSperren.DR2, A.DRNr, False).Juristisch)
        Assert.Equal(1, Zeilen)
        Assert.Contains("<Sitz>Köln</Sitz>", File.ReadAllText(Path.Combine(WSStart.App_DataDir, "vvj" & A.Ordinal & ".xml")))
        Dim Text As String = String.Join(vbLf, Seiten)
        Assert.Contains("Kraftfahrzeuge der Gesellschaft", Text)
        Assert.Contains("23bb.", Text)
        Assert.Contains("Die Vermögensauskunft wird seit 2013 elektronisch erfasst.", Text)
        Assert.Contains("Schuldner: Muster Bau GmbH", Seiten.Last)   ' the instruction (layout 221) with the values the job sets
    End Sub

    <Fact>
    Public Sub VvzJuristisch_95300_BearbeitetDenGespeichertenEntwurf()
        Dim A As DRAkte = D.NeueAkte("Finanzamt Köln", "Entwurf Bau GmbH")
        ' Another case held open, whose number is this case's number followed by its year (1/26 and 126/26).
        Dim Jahr As String = Right(A.DRNr, 2)
        ' For a DRNr of 000126, the part before the year is 0001, CInt gives 1, and 1 * 100 + 26 =
        ' 126. Appending the year gives 12626. The list must still pick this case's draft by its
        ' file name.
        Dim Andere As New DRAkte With {.Register = eSperren.DR2, .AuftragsEingang = Allgemein.GVDatum, .DRNr = CStr(CInt(Left(A.DRNr, Len(A.DRNr) - 2)) * 100 + CInt(Jahr)) & Jahr}
        Andere.Schuldner(1) = New clsSchuldner With {.Name1 = "Andere GmbH"}
        Assert.True(Andere.Schreiben())
        Dim Datei As String = Path.Combine(WSStart.App_DataDir, "vvj" & A.Ordinal & ".xml")
        ' A draft written directly with Sitz Bonn. Editing changes it to Köln, and the saved file
        ' must show Köln.
        Assert.True(clsRtm.WSXMLSerialize(Datei, New clsDataVvzJuristisch With {.Schuldner = "Entwurf Bau GmbH", .Sitz = "Bonn"}, GetType(clsDataVvzJuristisch), Nothing))
        Dim Titel As String = Nothing
        Try
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(New Start_Protokolle, 95300)
                    Dim L As frmList = B.Fenster(Of frmList)()
                    Assert.True(L IsNot Nothing, String.Join(" | ", B.Meldungen))
                    ' FindIndex matches the path in the third column and gives -1 if the draft is
                    ' not listed.
                    L.SelectListItem(L.ListView.Items.Cast(Of ListViewItem).ToList.FindIndex(Function(x) x.SubItems(2).Text.EndsWith(Path.GetFileName(Datei))))
                    L.PerformButtonClick(4)                     ' Bearbeiten
                    Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                    Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                    Titel = F.FindForm.Text
                    F.Text(2) = "Köln"                          ' Sitz
                    Do While F.PageNr < F.AnzahlSchritte
                        B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                    Loop
                    Steuerelemente(F).OfType(Of Button).First(Function(x) x.Name = "2").PerformClick()    ' Entwurf speichern
                    B.Warte()
                End Sub)
            ' The title carries the case number and the debtor name taken from the draft.
            Assert.Equal("Vvz juristische Personen (" & A.SchoenDRNr(False) & " - Entwurf Bau GmbH)", Titel)
            Assert.Contains("<Sitz>Köln</Sitz>", File.ReadAllText(Datei))
        Finally
            File.Delete(Datei)
        End Try
    End Sub

    <Fact>
    Public Sub VvzJuristisch_95300_SpeichertDenEntwurfDesZweitenSchuldnersImmerInSeineDatei()
        Dim A As DRAkte = D.NeueAkte("Finanzamt Köln", "Erste Bau GmbH")
        A.Schuldner(2) = New clsSchuldner With {.Name1 = "Zweite Bau GmbH"}
        Assert.True(A.Schreiben())
        Dim Datei As String = Path.Combine(WSStart.App_DataDir, "vvj" & A.Ordinal & ".xml")
        ' The second debtor's draft is named with -2 after the Ordinal.
        Dim Datei2 As String = Path.Combine(WSStart.App_DataDir, "vvj" & A.Ordinal & "-2.xml")
        Try
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(New Start_Protokolle, 95300)
                    Dim L As frmList = B.Fenster(Of frmList)()
                    Assert.True(L IsNot Nothing, String.Join(" | ", B.Meldungen))
                    B.Danach(Function() B.Fenster(Of GV.Funktionen.frmDRNr)() IsNot Nothing,
                             Sub()
                                 Dim F As GV.Funktionen.frmDRNr = B.Fenster(Of GV.Funktionen.frmDRNr)()
                                 Steuerelemente(F).OfType(Of GV.wsGVControls.wsDR).Single.DRNr = A.DRNr
                                 Steuerelemente(F).OfType(Of ListBox).Single.SelectedIndex = 1     ' der zweite Schuldner
                                 F.PerformButtonClick(0)
                             End Sub)
                    L.PerformButtonClick(5)                     ' Neu: the case file, then "mark as legal person?" Ja
                    Dim W As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                    Assert.True(W IsNot Nothing, String.Join(" | ", B.Meldungen))
                    Do While W.PageNr < W.AnzahlSchritte
                        B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                    Loop
                    ' Both saves must go to the -2 file. After them, the first debtor's file name
                    ' must still not exist.
                    For i As Integer = 1 To 2                   ' Entwurf speichern, twice
                        Steuerelemente(W).OfType(Of Button).First(Function(x) x.Name = "2").PerformClick()
                        B.Warte()
                    Next
                End Sub)
            Assert.True(File.Exists(Datei2))
            Assert.False(File.Exists(Datei))                    ' the first debtor's draft is not written
        Finally
            File.Delete(Datei)
            File.Delete(Datei2)
        End Try
    End Sub

    <Fact>
    Public Sub VvzJuristisch_95300_FuelltDenNeuenEntwurfNachEinemAbgebrochenenAus()
        Dim A As DRAkte = D.NeueAkte("Finanzamt Köln", "Offen Bau GmbH")
        Dim Datei As String = Path.Combine(WSStart.App_DataDir, "vvj" & A.Ordinal & ".xml")
        Assert.True(clsRtm.WSXMLSerialize(Datei, New clsDataVvzJuristisch With {.Schuldner = "Offen Bau GmbH", .Sitz = "Bonn"}, GetType(clsDataVvzJuristisch), Nothing))
        Dim N As DRAkte = D.NeueAkte("Finanzamt Köln", "Neu Bau GmbH")
        Dim Schuldner As String = Nothing
        Try
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(New Start_Protokolle, 95300)
                    Dim L As frmList = B.Fenster(Of frmList)()
                    Assert.True(L IsNot Nothing, String.Join(" | ", B.Meldungen))
                    ' The stored draft is opened and then cancelled without saving. A new draft
                    ' for another case must afterwards start with that case's debtor.
                    L.SelectListItem(L.ListView.Items.Cast(Of ListViewItem).ToList.FindIndex(Function(x) x.SubItems(2).Text.EndsWith(Path.GetFileName(Datei))))
                    L.PerformButtonClick(4)                     ' Bearbeiten
                    Assert.True(B.Fenster(Of frmWSAssistent)() IsNot Nothing, String.Join(" | ", B.Meldungen))
                    B.Antwort = "&Nein"
                    B.Klick(frmWSAssistent.WSButtons.CancelButton)     ' Abbrechen, not saved
                    ' Set back so the legal-person question of the next Neu is answered Ja.
                    B.Antwort = "&Ja"
                    AkteWaehlen(B, N)
                    L.PerformButtonClick(5)                     ' Neu: the other case file, then "mark as legal person?" Ja
                    Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                    Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                    ' Field 1 of the new draft's first page holds the debtor name.
                    Schuldner = F.Text(1)
                    B.Antwort = "&Nein"
                    B.Klick(frmWSAssistent.WSButtons.CancelButton)
                End Sub)
        Finally
            File.Delete(Datei)
        End Try
        Assert.Equal("Neu Bau GmbH", Schuldner)
    End Sub

    <Fact>
    Public Sub EZustellung_93116_SigniertUndLegtDieNachrichtInsEGVPPostfach()
        Dim A As DRAkte = D.NeueAkte("Amtsgericht Köln", "Egon Zustell", eSperren.DR1)
        A.DrittSchuldner(1) = New Adresse With {.Name1 = "Sparkasse KölnBonn", .Strasse = "Hahnenstraße 57", .PLZOrt = "50667 Köln"}
        Assert.True(A.Schreiben())
        ' The EGVP client's folders as clsEGVP finds them: the properties file in the user profile,
        ' the mailbox with its preferences naming the import folder.
        Dim Client As String = Path.Combine(D.Ordner, "EGVP")
        Dim Import As String = Path.Combine(Client, "Import")
        Dim Postfach As String = Path.Combine(Client, "eBO_justiz", "postfach_mailbox_1")
        Directory.CreateDirectory(Import)
        Directory.CreateDirectory(Postfach)
        File.WriteAllText(Path.Combine(Postfach, "pobox.preferences"), "NAME=GV Muster" & vbCrLf & "IMPORT_OUTBOX_FOLDER=" & Import & vbCrLf)
        ' The properties file in the user profile points at the client folder. The Finally deletes
        ' it.
        Dim Properties As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "govello20.properties")
        File.WriteAllText(Properties, "osci.folder=" & Client & vbCrLf)
        ' The message text that the code names, in the text database.
        Dim T As clsWSRecord = DBs.DBs.Texte.Add()
        ' A text record with the abbreviation EZU, whose text contains the placeholder for the
        ' document name. Wizard field 9 picks it by that abbreviation.
        T.Fields(1) = "EZU"
        T.Fields(2) = "Zustellung Drittschuldner"
        T.Fields(3) = "anbei erhalten Sie das Schriftstück «ZUSCHRIFTSTUECK» zur Zustellung nach § 193a ZPO."
        T.Update()
        ' The document to serve, in the case's documents.
        Directory.CreateDirectory(A.DocPath)
        Dim Html As String = Path.Combine(A.DocPath, "Pfueb.html")
        File.WriteAllText(Html, "<html><body><h1>Pfändungs- und Überweisungsbeschluss</h1></body></html>")
        Dim Pdf As String = Path.Combine(A.DocPath, "Pfueb.pdf")
        ' HtmlToPDF must succeed, since the PDF is the document that gets served and signed.
        Assert.True(modPDFHelper.HtmlToPDF(Html, Pdf, True))
        ' Signing over HTTP, as the options set it, with the service's stand-in.
        Allgemein.Schalter.SignHTTP = True
        Dim Port As Integer = StandIn.FreierPort()
        ' The program's settings: the service's address and the XJustiz version of the messages.
        File.WriteAllText(Path.Combine(clsCommon.RuntimeDataDir, "GV", "wssettings.ini"), "[URL]" & vbCrLf & "SignLifeCC=http://127.0.0.1:" & Port & vbCrLf &
                          "[XJustiz]" & vbCrLf & "VersionVesuv=3.6.2" & vbCrLf & "VersionForumstar=3.6.2" & vbCrLf)
        Try
            ' The Using keeps the service running until its Protokoll has been checked for the
            ' PDF's name.
            Using Dienst As New StandIn("SignLifeCC", CStr(Port))
                Bedienung.ImUI(
                    Sub(B)
                        B.Starte(New Start_Protokolle, 93116)
                        Dim L As frmList = B.Fenster(Of frmList)()
                        Assert.True(L IsNot Nothing, String.Join(" | ", B.Meldungen))
                        AkteWaehlen(B, A)
                        L.PerformButtonClick(100)                   ' Neu: the case file, then the wizard
                        Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                        Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                        ' The file-open dialog: the document's path as file name, then Open.
                        B.Danach(Function() Application.OpenForms.Cast(Of Form).Any(Function(x) x.Visible AndAlso x.Text = "Wählen Sie ein zuzustellendes Schriftstück aus"),
                                 Sub()
                                     ' The file name box is the combo box whose text is not the
                                     ' *.pdf filter. The Open button is found by its English text.
                                     Dim X As Form = Application.OpenForms.Cast(Of Form).First(Function(y) y.Text = "Wählen Sie ein zuzustellendes Schriftstück aus")
                                     Steuerelemente(X).OfType(Of ComboBox).First(Function(c) c.Text <> "*.pdf").Text = Pdf
                                     Steuerelemente(X).OfType(Of Button).First(Function(c) c.Text = "Open").PerformClick()
                                 End Sub)
                        Steuerelemente(F).OfType(Of Button).First(Function(x) x.Name = "6").PerformClick()    ' zuzustellendes Schriftstück
                        B.Warte()
                        Steuerelemente(F).OfType(Of CheckBox).First(Function(x) x.Name = "8").Checked = True   ' signieren
                        F.Text(4) = "safe-sp-1234567890"                ' Safe-ID of the third-party debtor
                        F.Text(9) = "EZU"                               ' Textkürzel
                        ' "Schriftstück..." (once the page is complete): the document in Workshop.GV.ExtKom's PDF view, without Signieren.
                        Dim Ansicht As Func(Of WSFormUC) = Function() Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).SelectMany(Function(x) x.Controls.OfType(Of WSFormUC)).FirstOrDefault(Function(u) u.GetType.Name = "frmShowURL")
                        Dim Vorschau As Boolean
                        B.Danach(Function() Ansicht() IsNot Nothing, Sub()
                                                                         ' Opened through button 101, before signing: command
                                                                         ' button 102 must be absent. Button 1 closes the
                                                                         ' view.
                                                                         Vorschau = Ansicht().CommandButton(102) Is Nothing
                                                                         Ansicht().PerformButtonClick(1)
                                                                     End Sub)
                        ' Runs the view check registered just above. Vorschau is set inside it and
                        ' asserted next.
                        B.Klick(101)
                        Assert.True(Vorschau)
                        B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                        Assert.True(F.PageNr = 2, String.Join(" | ", B.Meldungen))
                        ' Signieren in the PDF view (Workshop.GV.ExtKom frmShowURL)
                        B.Danach(Function() Ansicht() IsNot Nothing, Sub() Ansicht().PerformButtonClick(102))
                        ' Fertigstellen opens the view again, and the registered action presses
                        ' 102 to sign there.
                        B.Klick(frmWSAssistent.WSButtons.ReadyButton)  ' Fertigstellen: signs, writes the notice, hands the message to EGVP
                        B.Warte(1000)
                        Assert.Contains(B.Meldungen, Function(M) M.StartsWith("Die elektronische Zustellung wurde für EGVP bereitgestellt."))
                    End Sub)
                ' The service log must name the PDF that was sent for signing.
                Assert.Contains("Pfueb.pdf", Dienst.Protokoll)
            End Using
            ' One message folder in the client's import folder: the signed document, the notice and the XJustiz message.
            Dim Nachricht As String = Assert.Single(Directory.GetDirectories(Path.Combine(Import, "Nachrichten")))
            Dim Anlagen As String = Path.Combine(Nachricht, "attachments")
            Assert.True(File.Exists(Path.Combine(Anlagen, "Pfueb-signed.pdf")))
            Assert.True(File.Exists(Path.Combine(Anlagen, "DRI-" & A.DRNr & "_E-ZU.pdf")))
            Dim XJustiz As String = File.ReadAllText(Path.Combine(Anlagen, "xjustiz_nachricht.xml"))
            Assert.Contains("<nachricht.gds.uebermittlungSchriftgutobjekte.0005005", XJustiz)
            Assert.Contains("<dateiname>Pfueb-signed.pdf</dateiname>", XJustiz)
            ' nachricht.xml beside the attachments must carry the Safe-ID entered in field 4.
            Assert.Contains("<Empfaengerkennung>safe-sp-1234567890</Empfaengerkennung>", File.ReadAllText(Path.Combine(Nachricht, "nachricht.xml")))
            Assert.Contains(Vorgaenge(A), Function(V) V.StartsWith("E-ZU ("))
        Finally
            ' Only the properties file is removed here.
            File.Delete(Properties)
        End Try
    End Sub

    <Fact>
    Public Sub PersZU_93089_OeffnetImBereichsmodusUndBehaeltDieDruckeraufteilung()
        Dim Modus As Boolean, Aufteilung As Integer
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Protokolle, 93089)
                Dim F As WSFormUC = B.Fenster(Of GV.Protokolle.frmPersZU)()
                Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                Modus = Steuerelemente(F).OfType(Of GV.wsGVControls.wsDR).Single.VonBisMode
                Dim Drucker As WsPrinter = Steuerelemente(F).OfType(Of WsPrinter).Single
                ' Moving the splitter by 25 gives a value that differs from the one stored before,
                ' so the registry check shows that closing wrote the new one.
                Drucker.SplitterDistance += 25
                Aufteilung = Drucker.SplitterDistance
                F.Schliessen()                                  ' Unload keeps the printer panel's layout
                B.Warte()
            End Sub)
        Assert.True(Modus)                                      ' the case number as a range (von - bis)
        ' The registry returns the distance as text, so it is compared as a string.
        Assert.Equal(CStr(Aufteilung), clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, "GV\Pers.-ZU", "Splitterdistance"))
    End Sub

End Class
