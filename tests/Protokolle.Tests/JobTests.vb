Imports Workshop.GV.Protokolle

''' <summary>
''' The menu entries of Start_Protokolle (menu "EV"), run as the main window runs them (GetMenuComponent
''' and Go), on case files made here; the result is read from the wizard or the print preview.
''' </summary>
<Collection("GV")>
Public Class JobTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    <Fact>
    Public Sub GUI_Init_HaengtDasMenueEVEin()
        Dim Eintraege As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                Call New Start_Protokolle().GUI_Init(Nothing)
                For Each M As ToolStripMenuItem In WSStart.MainForm.MainMenuStrip.Items.OfType(Of ToolStripMenuItem)
                    Eintraege.Add(M.Text)
                    Eintraege.AddRange(M.DropDownItems.OfType(Of ToolStripItem).Select(Function(x) x.Text))
                Next
            End Sub)
        Assert.Contains("&EV", Eintraege)
        Assert.Contains("GV &9 drucken", Eintraege)
        Assert.Contains("Statisti&k elektronischer Eingänge", Eintraege)
    End Sub

    <Fact>
    Public Sub Eingangsstatistik_96725_ZaehltDieElektronischenEingaenge()
        Dim A1 As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Emil Elektronisch")
        A1.EingangElektronisch = True
        Assert.True(A1.Schreiben())
        Dim A2 As DRAkte = D.NeueAkte("Sparkasse Bonn", "Paula Papier")
        Dim Seiten As List(Of String) = Nothing, Ergebnis As String = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Protokolle, 96725)
                Dim A As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                A.Text(3) = CStr(CInt(Left(A1.DRNr, 4)))        ' von Nr.
                A.Text(4) = CStr(CInt(Left(A2.DRNr, 4)))        ' bis Nr.
                B.Klick(frmWSAssistent.WSButtons.WegKnopf)     ' Einstellungen: Weiter
                Assert.True(A.PageNr = 2, String.Join(" | ", B.Meldungen))
                B.Klick(99)                                     ' Ergebnis: Vorschau
                Seiten = B.Vorschauseiten()
            End Sub)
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
                B.Starte(New Start_Protokolle, 93110, New Dictionary(Of String, Object) From {{"AKTE", A}})
                Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                Titel = F.FindForm.Text
                F.Text(2) = "Gerichtskasse Köln"
                B.Klick(100)                                    ' Vorschau
                Seiten = B.Vorschauseiten()
            End Sub)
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
                B.Klick(frmWSAssistent.WSButtons.WegKnopf)     ' Typ: Weiter
                Assert.True(F.PageNr = 2, String.Join(" | ", B.Meldungen))
                Empfaenger = F.Text(1)
                B.Klick(frmWSAssistent.WSButtons.WegKnopf)     ' Angaben: Weiter
                Assert.True(F.PageNr = 3, String.Join(" | ", B.Meldungen))
                F.Text(1) = "12,50"
                F.Text(2) = "3,00"
                B.Warte()
                Summe = F.Text(F.Elemente)
                B.Klick(101)                                    ' Vorschau
                Seiten = B.Vorschauseiten()
            End Sub)
        Assert.Equal("GV 10 für " & A.SchoenDRNr(False) & ": " & A.Rubrum(False), Titel)
        Assert.Equal("das AG/LG", Empfaenger)
        Assert.Equal("15,50", Summe)
        Assert.Contains("GV 10", Assert.Single(Seiten))
    End Sub

    Private Shared Function Vorgaenge(A As DRAkte) As List(Of String)
        Dim Neu As DRAkte = Allgemein.Register.Akte(A.Register, A.DRNr, False)
        Return Enumerable.Range(1, Neu.History.Count).Select(Function(i) Neu.History.Eintrag(i).Vorgang).ToList
    End Function

    <Fact>
    Public Sub Zahlungsverbot_93045_DrucktDieZUFuerDenDrittschuldner()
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
                B.Klick(frmWSAssistent.WSButtons.WegKnopf)
                Assert.True(F.PageNr = 2, String.Join(" | ", B.Meldungen))
                F.Text(1) = Nr
                F.Text(2) = Nr
                F.Text(6) = "10:15"
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)  ' Fertigstellen: druckt
            End Sub)
        Assert.Contains("Druck ZU 122", Vorgaenge(A))
        Assert.Equal(1, Allgemein.Register.Akte(eSperren.DR1, A.DRNr, False).ZUStatistik.Count)
    End Sub

    <Fact>
    Public Sub SeriendruckEZU_96726_ZeigtDieZUDerAktenMitDrittschuldner()
        Dim A As DRAkte = D.NeueAkte("Amtsgericht Köln", "Ezra Zustell", eSperren.DR1)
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
        Dim Zeilen As String() = Split(Assert.Single(Seiten), vbLf)
        Assert.Contains("Statistik der elektronischen Zustellungen", Zeilen)
        Dim Monat As Integer = Array.IndexOf(Zeilen, clsCommon.MonthName(CInt(Mid(clsCommon.DateTo8(Allgemein.GVDatum), 4, 2)), False))
        Assert.Equal("2", Zeilen(Monat + 1))
        Assert.Equal("2", Zeilen(Array.IndexOf(Zeilen, "Summe") + 1))
    End Sub

    <Fact>
    Public Sub EGVPVertrag_93117_ZeigtDenVertragMitDenAngaben()
        Dim Seiten As List(Of String) = Nothing, Zusammenfassung As String = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Protokolle, 93117)
                Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                B.Klick(frmWSAssistent.WSButtons.WegKnopf)     ' Einstellungen: Weiter
                Assert.True(F.PageNr = 2, String.Join(" | ", B.Meldungen))
                F.Text(4) = "max.muster@example.org"
                B.Klick(frmWSAssistent.WSButtons.WegKnopf)     ' Weitere Angaben: Weiter
                Assert.True(F.PageNr = 3, String.Join(" | ", B.Meldungen))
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
    Public Sub KostenDokuSeriendruck_93022_DrucktDieDokumentationDerZustellungenImBereich()
        Dim A As DRAkte = D.NeueAkte("Amtsgericht Köln", "Doris Doku", eSperren.DR1)
        Dim Nr As String = CStr(CInt(Left(A.DRNr, 4)))
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Protokolle, 93022)
                Dim F As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                B.Klick(frmWSAssistent.WSButtons.WegKnopf)     ' Einstellungen: Weiter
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
                B.Klick(frmWSAssistent.WSButtons.WegKnopf)     ' Einstellungen: Weiter
                Assert.True(F.PageNr = 2, String.Join(" | ", B.Meldungen))
                F.Text(4) = "Zimmer 12"                        ' Zimmer / Raum
                B.Klick(99)                                     ' Vorschau
                Seiten = B.Vorschauseiten()
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)  ' Fertigstellen: druckt
            End Sub)
        Assert.Equal("Öffentliche Zustellung zu " & A.SchoenDRNr, Titel)
        Assert.Contains("Öffentliche Zustellung", Assert.Single(Seiten))
        Assert.Contains("öffentliche Zustellung erzeugt", Vorgaenge(A))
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
                B.Klick(frmWSAssistent.WSButtons.WegKnopf)
                Assert.True(F.PageNr = 2, String.Join(" | ", B.Meldungen))
                F.Text(1) = Nr
                F.Text(2) = Nr
                F.Text(10) = Allgemein.GVDatum
                F.Text(11) = "09:30"
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)  ' Fertigstellen: druckt
            End Sub)
        Assert.Contains("Druck ZU 122 an Kreissparkasse Köln, 50667 Köln", Vorgaenge(A))
    End Sub

    <Fact>
    Public Sub Haftbefehl_93080_DrucktDenAntragUndTraegtIhnEin()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Harald Haft")
        Dim Seiten As List(Of String) = Nothing
        Bedienung.ImUI(
            Sub(B)
                ' After the print the wizard asks for the next case file: none.
                B.Danach(Function() B.Fenster(Of GV.Funktionen.frmDRNr)() IsNot Nothing, Sub() B.Fenster(Of GV.Funktionen.frmDRNr)().PerformButtonClick(1))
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
                B.Warte(1000)
            End Sub)
        Assert.Contains("Antrag auf Erlass eines Haftbefehls", Assert.Single(Seiten))
        Assert.Contains("Haftbefehl beantragt", Vorgaenge(A))
    End Sub
    Private Shared Iterator Function Steuerelemente(C As Control) As IEnumerable(Of Control)
        For Each K As Control In C.Controls
            Yield K
            For Each U As Control In Steuerelemente(K)
                Yield U
            Next
        Next
    End Function

    <Fact>
    Public Sub PostZU_93090_ZeigtUrkundeUndVorblattInDerVorschau()
        Dim A As DRAkte = D.NeueAkte("Amtsgericht Bonn", "Paul Post", eSperren.DR1)
        Dim Seiten As List(Of String) = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Protokolle, 93090)
                Dim F As frmPostZU = B.Fenster(Of frmPostZU)()
                Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                Dim DR As GV.wsGVControls.wsDR = Steuerelemente(F).OfType(Of GV.wsGVControls.wsDR).Single
                DR.DRRegister = eSperren.DR1
                DR.DRNr = A.DRNr
                DR.ReadData()                                   ' F10: die Akte lesen
                B.Warte()
                Dim L As ListBox = Steuerelemente(F).OfType(Of ListBox).First(Function(x) x.Name = "lstFormulare")
                L.SelectedIndex = 0                             ' Post-Zustellungsurkunde
                For Each Seite As String In {"chkVorderseite", "chkRueckseite", "chkUebergabe", "chkVorblatt"}
                    Steuerelemente(F).OfType(Of CheckBox).First(Function(x) x.Name = Seite).Checked = True
                Next
                F.PerformButtonClick(2)                         ' Vorschau
                B.Warte()
                Seiten = B.Vorschauseiten()
            End Sub)
        ' The cover sheet with the hand-over certificate, then front and back of the service form.
        Assert.Equal({"Postübergabeurkunde + Vorblatt", "Post-Zustellungsurkunde", "Post-Zustellungsurkunde"}, Seiten)
    End Sub
End Class
