''' <summary>One test per job of Start_KB: started from its menu entry as frmMain does, then worked and read back.</summary>
<Collection("GV")>
Public Class JobTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    <Fact>
    Public Sub KB2_Buchen_92210()
        Dim Akte As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Erika Musterfrau", "Hohe Straße 12", "50667 Köln")
        Dim Nummer As Integer = Allgemein.KB2.Nummer
        Dim Eingezahlt As Double = Allgemein.KB2.DruckBuchungen.Summe(4)
        D.BucheKB2(Akte, 100, 20, 80)
        Assert.Equal(Nummer + 1, Allgemein.KB2.Nummer)
        Assert.Equal(Eingezahlt + 100, Allgemein.KB2.DruckBuchungen.Summe(4))
        Assert.True(Directory.Exists(Path.Combine(WSStart.App_DataDir, "KB2" & Right(Allgemein.GVDatum, 2) & ".DBD")))

        ' The screen shows the booking again as the last one.
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92210)
                Dim Letzte As Control = B.Feld(Of GroupBox)(B.Fenster(Of frmKB2)(), "grpLetzteBuchung")
                Assert.Equal(CStr(Nummer), Letzte.Controls(0).Text)
                Assert.Equal(Allgemein.MachDRNr6st(Akte.DRNr, True), Letzte.Controls(2).Text)
                Assert.Equal(Betrag(100), Letzte.Controls(3).Text)
                Assert.Equal(Betrag(20), Letzte.Controls(4).Text)
                Assert.Equal(Betrag(80), Letzte.Controls(12).Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub KB2_Drucken_92220()
        Dim Akte As DRAkte = D.NeueAkte("Sparkasse KölnBonn", "Max Mustermann", "Schildergasse 5", "50667 Köln")
        Dim Nummer As Integer = D.BucheKB2(Akte, 55, 15, 40)
        Dim Seiten As List(Of String) = Nothing, PDF As String = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92220)
                B.KlickID(9)                                    ' Vorschau
                Seiten = B.Vorschauseiten()
                PDF = B.VorschauPDF(Path.Combine(D.Ordner, "KB2PDF"))
                Assert.Empty(B.Meldungen)
            End Sub)
        Dim Alles As String = String.Join("|", Seiten)
        Assert.Contains(Allgemein.MachDRNr6st(Akte.DRNr, True), Alles)
        Assert.Contains(Betrag(55), Alles)
        Assert.Contains(Betrag(40), Alles)
        Assert.True(New FileInfo(PDF).Length > 1000)
    End Sub

    <Theory>
    <InlineData(Declarations.eBundeslaender.NRW)>
    <InlineData(Declarations.eBundeslaender.HESSEN)>
    Public Sub KB2_Drucken_92220_NRWHessen(Land As Declarations.eBundeslaender)
        ' NRW and Hessen have header layouts of their own (KopfKB2NRW, KopfKB2HS) that give the columns.
        Dim Vorher As Declarations.eBundeslaender = Allgemein.Schalter.Bundesland
        Allgemein.Schalter.Bundesland = Land
        Try
            Dim Akte As DRAkte = D.NeueAkte("Stadtwerke Essen AG", "Lena Land", "Rüttenscheider Str. 2", "45128 Essen")
            D.BucheKB2(Akte, 77, 17, 60)
            Dim Befehle As List(Of clsPrintCommand) = Nothing
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(92220)
                    B.KlickID(9)                                ' Vorschau
                    Befehle = B.Fenster(Of frmPreview)().ThisDruck.PrintJob.PrintPages.SelectMany(Function(S) S.PrintCommands).ToList
                    Assert.Empty(B.Meldungen)
                End Sub)
            ' The booking stands on its row below the title: case number, paid in, fees and paid out, left to right in their columns.
            Dim Titel As Drawing.RectangleF = Befehle.First(Function(C) C.Text = "KASSENBUCH II").PrintArea
            Dim Nr As Drawing.RectangleF = Befehle.Single(Function(C) C.Text = Allgemein.MachDRNr6st(Akte.DRNr, True)).PrintArea
            Assert.True(Nr.Y > Titel.Y + 5, "Buchungszeile bei " & Nr.Y & " mm")
            Dim Spalten As List(Of Single) = {Nr.X}.Concat({Betrag(77), Betrag(17), Betrag(60)}.Select(Function(T) Befehle.Single(Function(C) C.Text = T AndAlso C.PrintArea.Y = Nr.Y).PrintArea.X)).ToList
            Assert.Equal(Spalten.Distinct.OrderBy(Function(X) X), Spalten)
        Finally
            Allgemein.Schalter.Bundesland = Vorher
        End Try
    End Sub

    <Fact>
    Public Sub KB2InfoDatenbank_92240()
        Dim Akte As DRAkte = D.NeueAkte("Rheinenergie AG", "Anna Schmitz", "Domkloster 4", "50667 Köln")
        Dim Nummer As Integer = D.BucheKB2(Akte, 70, 25, 45)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92240)
                Dim Grid As frmDatengrid = B.Fenster(Of frmDatengrid)()
                Assert.NotNull(Grid)
                ' The grid stands on the last booking; Anzeigen shows it in its mask.
                Dim Buchung As New KB2Buchung(Grid.Record)
                Assert.Equal(Nummer, Buchung.Nummer)
                Assert.Equal(70.0, Buchung.Eingezahlt)
                B.Befehl(Grid, 2)
                Dim Maske As frmIOM = B.Fenster(Of frmIOM)()
                Assert.NotNull(Maske)
                Assert.Contains(Maske.IO, Function(F) F IsNot Nothing AndAlso F.Text = CStr(Nummer))
                Assert.Empty(B.Meldungen)
            End Sub)
    End Sub

    <Fact>
    Public Sub KB2InfoDatenbank_BuchungEinesJahresOhneDatenbank_92240()
        ' A booking of a year whose info database is not there (as the case history opens it, with KB number/year and DRNr):
        ' nothing is found, and no error is shown.
        Dim Akte As DRAkte = D.NeueAkte("Rheinenergie AG", "Olaf Ohnejahr", "Domkloster 6", "50667 Köln")
        D.BucheKB2(Akte, 20, 20, 0)
        Dim Jahr As String = Format(CInt(Right(Allgemein.GVDatum, 2)) - 5, "00")
        Assert.False(Directory.Exists(Path.Combine(WSStart.App_DataDir, "KB2" & Jahr & ".DBD")))
        Bedienung.ImUI(
            Sub(B)
                B.Antwort = "&Schließen"
                B.Starte(92240, New Dictionary(Of String, Object) From {{"KBNr", "1/" & Jahr}, {"DRNr", Akte.DRNr}})
                Assert.Empty(B.Meldungen)
            End Sub)
    End Sub

    <Fact>
    Public Sub KB2Suche_92245()
        Dim Akte As DRAkte = D.NeueAkte("Kreissparkasse Köln", "Jens Becker", "Neumarkt 1", "50667 Köln")
        Dim Nummer As Integer = D.BucheKB2(Akte, 33, 13, 20)
        Dim Treffer As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92245, New Dictionary(Of String, Object) From {{"KBNAME", D.KBInfoName}})
                B.Fenster(Of frmWSAssistent)().Text(4) = Akte.DRNr        ' Suche nach DR-Nummer
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)
                Dim Liste As frmList = B.Fenster(Of frmList)()
                Assert.True(Liste IsNot Nothing, String.Join(" / ", B.Meldungen))
                For Z As Integer = 0 To Liste.AnzahlEintraege - 1
                    Treffer.Add(String.Join(";", Liste.GibDatensatz(Z)))
                Next
                Assert.Empty(B.Meldungen)
            End Sub)
        ' The hit, a blank line and the totals line.
        Assert.Equal(3, Treffer.Count)
        Assert.StartsWith(Allgemein.MachDRNr6st(Akte.DRNr, True) & ";" & Nummer & ";", Treffer(0))
        Assert.Contains(Betrag(33), Treffer(0))
        Assert.StartsWith("Summe;;;" & Betrag(33), Treffer(2))
    End Sub

    <Fact>
    Public Sub KB2InfoStatistik_92246()
        ' A case of a year no other test books to, so its line holds this booking alone.
        Dim Akte As DRAkte = D.NeueAkte("AOK Rheinland", "Paul Weber", "Breite Straße 20", "50667 Köln", JahreZurueck:=3)
        D.BucheKB2(Akte, 42, 12, 30)
        Dim Seiten As List(Of String) = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92246, New Dictionary(Of String, Object) From {{"Typ", "JAHRE"}, {"KBName", D.KBInfoName}})
                B.KlickID(99)                                   ' Vorschau
                Seiten = B.Vorschauseiten()
                Assert.Empty(B.Meldungen)
            End Sub)
        Dim Alles As String = String.Join("|", Seiten)
        ' One line for the case year: paid in, fees, ..., paid out.
        Dim Jahr As String = "20" & Right(Akte.DRNr, 2)
        Assert.Matches(Jahr & "\|" & Betrag(42) & "\|" & Betrag(12) & "\|(" & Betrag(0) & "\|){6}" & Betrag(30), Alles)
    End Sub

    <Fact>
    Public Sub DokuPauschalen_92247()
        ' A booking with document fee to a case of the year before, and one to this year's case.
        Dim Alt As DRAkte = D.NeueAkte("Telekom AG", "Lisa Braun", "Ehrenstraße 8", "50672 Köln", JahreZurueck:=1)
        Dim Neu As DRAkte = D.NeueAkte("Telekom AG", "Karl Braun", "Ehrenstraße 9", "50672 Köln")
        Dim Nummer As Integer = D.BucheKB2(Alt, 60, 20, 35, DokuPauschale:=5)
        D.BucheKB2(Neu, 60, 20, 35, DokuPauschale:=5)
        Dim Zeilen As New List(Of String), Seiten As List(Of String) = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92247, New Dictionary(Of String, Object) From {{"KBName", D.KBInfoName}})
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)
                Dim Liste As frmList = B.Fenster(Of frmList)()
                For Z As Integer = 0 To Liste.AnzahlEintraege - 1
                    Zeilen.Add(String.Join(";", Liste.GibDatensatz(Z)))
                Next
                Liste.PerformButtonClick(99)                    ' Vorschau
                B.Warte()
                Seiten = B.Vorschauseiten()
                Assert.Empty(B.Meldungen)
            End Sub)
        ' Only the older case is listed.
        Dim Zeile As String = Assert.Single(Zeilen)
        Assert.StartsWith(Allgemein.MachDRNr6st(Alt.DRNr, True) & ";" & Nummer & ";", Zeile)
        Assert.Contains(Betrag(5), Zeile)
        Assert.Contains(Allgemein.MachDRNr6st(Alt.DRNr, True), String.Join("|", Seiten))
    End Sub

    <Fact>
    Public Sub KB1_BuchenUndStorno_92110()
        Dim Akte As DRAkte = D.NeueAkte("Volksbank Köln", "Tom Schulz", "Hahnenstraße 3", "50667 Köln")
        Dim DRNr As String = Akte.DRNr
        Dim Nummer As Integer = D.BucheKB1(DRNr, 150, "Vorschuss Räumung")
        Assert.Equal(Nummer, Allgemein.KB1.Count)
        With Allgemein.KB1.Buchung(Nummer)
            Assert.Equal(150.0, .Eingang)
            Assert.Equal(DRNr, .DRNr)
        End With

        ' The booking is shown again; cancelling is refused here, as it goes through cash book II.
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92110, New Dictionary(Of String, Object) From {{"KBNr", Nummer}})
                Dim F As frmKB1 = B.Fenster(Of frmKB1)()
                Assert.Equal(clsRtm.WSVal(clsRtm.WSStr(150, 2)), clsRtm.WSVal(B.Feld(Of Editfield)(F, "txtBetrag").Text))
                Assert.Equal("Vorschuss Räumung", B.Feld(Of Editfield)(F, "txtVermerke").Text)
                B.Befehl(F, 5)                                  ' Storno
                Assert.Contains(B.Meldungen, Function(M) M.Contains("nur über das KB-II"))
            End Sub)
    End Sub

    <Fact>
    Public Sub KB2_EinVorschussAusKB1_NebenOffenemPosten_92210()
        Dim DRNr As String = D.NeueAkte("Sparda-Bank West", "Vera Vorschuss", "Breite Straße 6", "50667 Köln").DRNr
        D.BucheKB1(DRNr, 45, "Vorschuss")
        DirectCast(Allgemein.OffenePosten, DatenTab).Add({DRNr, clsCommon.DateTo6(Allgemein.GVDatum), "12.00", "12.00", "0.00", "0.00", "0.00", "0.00", "0.00", "0.00", "", "", "", "", "", "", "", ""}, False)
        Allgemein.OffenePosten.Commit()
        Dim Angeboten As Boolean = False
        Try
            Bedienung.ImUI(
                Sub(B)
                    B.Dialoge("frmSelectBox") = Sub(S) Waehle(CType(S, frmSelectBox), "Geld aus KB I verwenden")
                    B.Dialoge("frmEingabe") = Sub(E)
                                                  Angeboten = True                  ' the advance is offered for taking
                                                  CType(E, WSForm).PerformButtonClick(1)     ' Abbrechen
                                              End Sub
                    B.Starte(92210)
                    Dim DR = B.Feld(Of wsGVControls.wsDR)(B.Fenster(Of frmKB2)(), "wsDRNr")
                    DR.DRNr = DRNr
                    DR.ReadData()
                    B.Warte()
                End Sub)
        Finally
            Allgemein.OffenePosten.Remove(Allgemein.OffenePosten.Count)     ' the other tests' lists stay as they were
            Allgemein.OffenePosten.Commit()
        End Try
        Assert.True(Angeboten)
    End Sub

    <Fact>
    Public Sub KB1_Drucken_92120()
        Dim Akte As DRAkte = D.NeueAkte("Gothaer Versicherung", "Eva Klein", "Mauritiussteinweg 2", "50676 Köln")
        Dim DRNr As String = Akte.DRNr
        Dim Nummer As Integer = D.BucheKB1(DRNr, 210, "Vorschuss Pfändung")
        Dim Seiten As List(Of String) = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92120)
                B.KlickID(9)                                    ' Vorschau
                Seiten = B.Vorschauseiten()
                Assert.Empty(B.Meldungen)
            End Sub)
        Dim Alles As String = String.Join("|", Seiten)
        Assert.Contains("Vorschuss Pfändung", Alles)
        Assert.Contains(Betrag(210), Alles)
    End Sub

    <Fact>
    Public Sub KB1_Jahresabschluss_92130()
        Dim Akte As DRAkte = D.NeueAkte("Allianz AG", "Ute Wolf", "Apostelnstraße 7", "50667 Köln")
        Dim Marke As String = "Zustellung " & Format(Now, "HHmmssfff"), Seit As Date = Now
        D.BucheKB1(Akte.DRNr, 80, "Vorschuss " & Marke)
        Dim Alt As Integer = Allgemein.KB1.Count
        Dim Offen As Integer = Enumerable.Range(1, Alt).Count(Function(N) Allgemein.KB1.Buchung(N).Rest > 0)
        Dim Jahr As Integer = Allgemein.BuchungsJahr(Enums.eSperren.KASSENBUCH1)
        If WeekNr(Allgemein.GVDatum) <= 4 Then Jahr -= 1

        Bedienung.ImUI(
            Sub(B)
                ' This workstation's seat, as the logon takes it (VB file numbers belong to the thread).
                Allgemein.InitLicence()
                B.Starte(92130)
                ' The notice shows all its lines.
                Dim Hinweis As Control = B.Fenster(Of frmWSAssistent)().Controls.Find("wsLabel", True).First(Function(L) L.Text.Contains("in das neue Jahr übernommen"))
                Assert.True(Hinweis.Height >= TextRenderer.MeasureText(Hinweis.Text, Hinweis.Font, New Drawing.Size(Hinweis.Width, Integer.MaxValue), TextFormatFlags.WordBreak).Height)
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)      ' Hinweise
                ' A second workstation holds a seat: the closing is refused.
                Using Platz As Process = D.ZweiterArbeitsplatz()
                    B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)  ' Einstellungen
                    Assert.Contains(B.Meldungen, Function(M) M.Contains("nur ein Arbeitsplatz"))
                    Platz.Kill() : Platz.WaitForExit()
                End Using
                B.Meldungen.Clear()
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)      ' Einstellungen: the old book is printed
                Assert.Contains("Buchung", B.Fenster(Of frmWSAssistent)().Data(1).Caption)
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)   ' the new book
                Assert.Empty(B.Meldungen)
            End Sub)
        Assert.True(File.Exists(Path.Combine(WSStart.App_DataDir, "KBI" & Jahr & ".dat")))
        Assert.Equal(Jahr + 1, Allgemein.BuchungsJahr(Enums.eSperren.KASSENBUCH1))
        ' The new book carries the open rests forward, the last one is this booking.
        Dim Neu As clsKB1 = Allgemein.KB1
        Assert.Equal(Offen, Neu.Count)
        Assert.Equal(80.0, Neu.Buchung(Offen).Eingang)
        Assert.Equal("aus Nr. " & Alt & " Vorjahr", Neu.Buchung(Offen).Vermerk)
        ' The old book goes to the default printer with its cover (layout 500) and the value that the closing sets.
        Assert.Contains("Kassenbuch: 1", RegelTests.Gedruckt(Marke, Seit))
    End Sub

    <Fact>
    Public Sub Vorablieferung_92104()
        Dim Akte As DRAkte = D.NeueAkte("Landeskasse NRW", "Olaf Kern", "Zeughausstraße 2", "50667 Köln")
        D.BucheKB2(Akte, 120, 40, 80)
        D.GerichtskasseEintragen()
        Dim Vorschlag As Double = Allgemein.KB2.Abzuliefern
        Dim Ueberweisungen As Integer = Allgemein.Ueberweisungen.Count
        Dim Vorab As Double = Allgemein.KB2.Vorablieferungen.Summe(2)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92104)
                Dim A As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Assert.Equal(Vorschlag, clsRtm.WSVal(A.Result(1)), 2)
                A.Text(Element(A, "Ersatzbeleg drucken")) = "0"
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)
                Assert.Empty(B.Meldungen)
            End Sub)
        ' One transfer to the court's cash office and one advance delivery of the amount proposed.
        Assert.Equal(Ueberweisungen + 1, Allgemein.Ueberweisungen.Count)
        Assert.Equal(Vorab + Vorschlag, Allgemein.KB2.Vorablieferungen.Summe(2), 2)
        Assert.Equal(0.0, Allgemein.KB2.Abzuliefern, 2)
    End Sub

    <Fact>
    Public Sub KorrekturJahrestabelle_92103()
        Allgemein.KB2.Jahreswert(eMonat.Februar, eJahreswert.Gebuehren) = 77.5
        Allgemein.KB2.Commit()
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92103)
                Dim F As frmIOM = B.Fenster(Of frmIOM)()
                Assert.NotNull(F)
                ' January is shown first; a value typed there is kept when February is chosen.
                F.IO(3).Text = clsRtm.WSStr(250, 2)
                Alle(Of RadioButton)(F).First(Function(R) R.Text = clsCommon.MonthName(2, False)).PerformClick()
                B.Warte()
                Assert.Equal(Betrag(77.5), F.IO(3).Text)
                F.CommandButton(0).PerformClick()
                B.Warte()
                Assert.Empty(B.Meldungen)
            End Sub)
        Assert.Equal(250.0, Allgemein.KB2.Jahreswert(eMonat.Januar, eJahreswert.Gebuehren), 2)
        Assert.Equal(77.5, Allgemein.KB2.Jahreswert(eMonat.Februar, eJahreswert.Gebuehren), 2)
    End Sub

    <Fact>
    Public Sub LoeschenInfoDatenbank_92235()
        ' The info database of an old year, as the bookings of that year left it.
        Dim Akte As DRAkte = D.NeueAkte("Stadt Köln", "Rita Stern", "Gürzenichstraße 1", "50667 Köln")
        D.BucheKB2(Akte, 10, 10, 0)
        Dim Alt As String = Path.Combine(WSStart.App_DataDir, "KB209.DBD")
        Directory.CreateDirectory(Alt)
        For Each Datei As String In Directory.GetFiles(Path.Combine(WSStart.App_DataDir, "KB2" & Right(Allgemein.GVDatum, 2) & ".DBD"))
            File.Copy(Datei, Path.Combine(Alt, Path.GetFileName(Datei)))
        Next
        Bedienung.ImUI(
            Sub(B)
                B.Dialoge("frmSelectBox") = Sub(S) Waehle(CType(S, frmSelectBox), "KB209.DBD")
                B.Starte(92235)
                B.Warte(500)
                Assert.Contains(B.Meldungen, Function(M) M.Contains("des Jahres 09 jetzt löschen"))
            End Sub)
        Assert.False(Directory.Exists(Alt))
        Assert.True(Directory.Exists(Path.Combine(WSStart.App_DataDir, "KB2" & Right(Allgemein.GVDatum, 2) & ".DBD")))
    End Sub

    <Fact>
    Public Sub MeldelisteUmsatzsteuer_92238()
        ' A taxable sale of this month in the VAT database, as the billing writes it.
        Dim Heute As String = clsCommon.DateTo8(Allgemein.GVDatum)
        Dim Satz As clsWSRecord = DBs.DBs.Umsatzsteuer.Records.Add(False)
        Satz.Fields(1) = Right(Heute, 4) & Mid(Heute, 4, 2) & Left(Heute, 2)
        Satz.Fields(2) = "R-2024-17"
        Satz.Fields(3) = clsRtm.WSStr(200, 2)
        Satz.Fields(4) = clsRtm.WSStr(38, 2)
        Satz.Update()
        Dim Seiten As List(Of String) = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92238)
                Dim A As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Waehle(A, 2, 3)                                 ' nur drucken
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                Assert.Contains("Es wurden 1 passende", A.Data(1).Caption)
                B.KlickID(99)                                   ' Vorschau
                Seiten = B.Vorschauseiten()
                Assert.Empty(B.Meldungen)
            End Sub)
        Dim Alles As String = String.Join("|", Seiten)
        Assert.Contains("R-2024-17", Alles)
        Assert.Contains(Betrag(200), Alles)
        Assert.Contains(Betrag(38), Alles)
    End Sub

    <Fact>
    Public Sub ListeTilgungsplaene_92416()
        Dim Akte As DRAkte = D.NeueAkte("Santander Bank", "Heinz Tilger", "Venloer Straße 9", "50672 Köln")
        With Akte.TilgungsPlan
            .Datum = Allgemein.GVDatum
            .Add(Allgemein.GVDatum, 50, 0, False)
            .Add(clsCommon.DateTo8(clsCommon.Kalenderday(clsCommon.JulianDay(Allgemein.GVDatum) + 31)), 50, 0, False)
        End With
        Assert.True(Akte.Schreiben())
        Dim Zeilen As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92416)
                Dim A As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                A.Text(2) = "1"                                 ' Jahrgänge
                Waehle(A, 3, 3)                                 ' neu angelegte Tilgungspläne
                A.Text(4) = clsCommon.MonthName(1, False)
                A.Text(5) = Right(Allgemein.GVDatum, 4)
                A.Text(6) = clsCommon.MonthName(12, False)
                A.Text(7) = Right(Allgemein.GVDatum, 4)
                A.Text(8) = "Tilger"
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)
                B.Warte(1000)
                Dim Liste As frmList = B.Fenster(Of frmList)()
                Assert.True(Liste IsNot Nothing, String.Join(" / ", B.Meldungen))
                For Z As Integer = 0 To Liste.AnzahlEintraege - 1
                    Zeilen.Add(String.Join(";", Liste.GibDatensatz(Z)))
                Next
                Assert.Empty(B.Meldungen)
            End Sub)
        Dim Zeile As String = Assert.Single(Zeilen)
        Assert.StartsWith(Allgemein.MachDRNr6st(Akte.DRNr, True), Zeile)
        Assert.Contains("Tilger", Zeile)
    End Sub

    <Fact>
    Public Sub ListeRatenzahlungen_92420()
        Dim Akte As DRAkte = D.NeueAkte("Commerzbank AG", "Rosa Rate", "Ringstraße 3", "50996 Köln")
        With Akte.Ratenzahlung
            .ZahlungsDatum = Allgemein.GVDatum
            .SummeHF = 600
        End With
        Assert.True(Akte.Schreiben())
        Dim Zeilen As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92420)
                Dim A As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Waehle(A, 1, 3)                                 ' alle Ratenzahlungen
                A.Text(2) = Right(Allgemein.GVDatum, 4)
                A.Text(3) = Right(Allgemein.GVDatum, 4)
                A.Text(4) = "Rate"
                A.Text(5) = ""
                A.Text(6) = ""
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)
                B.Warte(1000)
                Dim Liste As frmList = B.Fenster(Of frmList)()
                Assert.True(Liste IsNot Nothing, String.Join(" / ", B.Meldungen))
                For Z As Integer = 0 To Liste.AnzahlEintraege - 1
                    Zeilen.Add(String.Join(";", Liste.GibDatensatz(Z)))
                Next
                Assert.Empty(B.Meldungen)
                Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(F) F.Text = "Bearbeitung")     ' its progress dialog is closed
            End Sub)
        Dim Zeile As String = Assert.Single(Zeilen)
        Assert.Contains(Allgemein.MachDRNr6st(Akte.DRNr, True), Zeile)
        Assert.Contains("Rate", Zeile)
    End Sub

    <Fact>
    Public Sub ListeRatenzahlungen_NaechsterZahlungsterminImZeitraum_92420()
        ' An agreement whose next payment date lies in the range asked for is listed with its last balance date and that date.
        Dim Naechster As String = clsCommon.DateTo8(clsCommon.Kalenderday(clsCommon.JulianDay(Allgemein.GVDatum) + 30))
        Dim Akte As DRAkte = D.NeueAkte("Postbank AG", "Tim Termin", "Ringstraße 7", "50996 Köln")
        With Akte.Ratenzahlung
            .ZahlungsDatum = Allgemein.GVDatum
            .ZahlungsDatum2 = Naechster
            .SummeHF = 300
        End With
        Assert.True(Akte.Schreiben())
        Dim Zeilen As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92420)
                Dim A As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Waehle(A, 1, 3)                                 ' alle Ratenzahlungen
                A.Text(2) = Right(Allgemein.GVDatum, 4)
                A.Text(3) = Right(Allgemein.GVDatum, 4)
                A.Text(4) = "Termin"
                A.Text(5) = Naechster
                A.Text(6) = Naechster
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)
                B.Warte(1000)
                Dim Liste As frmList = B.Fenster(Of frmList)()
                Assert.True(Liste IsNot Nothing, String.Join(" / ", B.Meldungen))
                For Z As Integer = 0 To Liste.AnzahlEintraege - 1
                    Zeilen.Add(String.Join(";", Liste.GibDatensatz(Z)))
                Next
            End Sub)
        Dim Zeile As String = Assert.Single(Zeilen)
        Assert.StartsWith(Allgemein.MachDRNr6st(Akte.DRNr, True), Zeile)
        Assert.EndsWith(";" & clsCommon.DateTo8(Allgemein.GVDatum) & ";" & Naechster, Zeile)
    End Sub

    <Fact>
    Public Sub Zahlungsverkehr_SEPAUeberweisung_92500()
        Dim Ziel As String = D.SEPAEinrichten()
        Dim Akte As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Erika Musterfrau", "Hohe Straße 12", "50667 Köln", MitKostenschuldner:=True)
        Dim Vorher As Integer = Allgemein.Ueberweisungen.Count, Seit As Date = Now, Liste As Integer = Allgemein.KB2.ListNrUeberweisungen
        Allgemein.Ueberweisungen.Add({Akte.DRNr, "Erika Musterfrau", "", "Hohe Straße 12", "50667 Köln", "DR II 12/26", "AT611904300234573201", "Bank Austria", "BKAUATWWXXX", Nothing, "80,00", "Auszahlung 12/26"}, True)
        Allgemein.Ueberweisungen.Add({Nothing, "Max Mustermann", "", "Schildergasse 5", "50667 Köln", "DR II 13/26", "NL91ABNA0417164300", "ABN AMRO", "ABNANL2AXXX", Nothing, "40,50", "Auszahlung 13/26"}, True)
        ' A German IBAN with the BIC of its bank (bank directory): not flagged, so no question stops the run.
        Allgemein.Ueberweisungen.Add({Nothing, "Karl Konto", "", "Ringstraße 9", "50667 Köln", "DR II 15/26", "DE89370400440532013000", "Commerzbank", "COBADEFFXXX", Nothing, "20,00", "Auszahlung 15/26"}, True)
        Dim Anzahl As Integer = Vorher + 3
        Dim Ausgabe As Action(Of Bedienung) =
            Sub(B)
                B.Starte(92500)
                Dim L As frmList = B.Fenster(Of frmList)()
                Assert.Equal(Anzahl, L.AnzahlEintraege)
                ' A new transfer for a file already in the list: the duplicate check reads the list's rows.
                B.Dialoge("frmSelectBox") = Sub(S) CType(S, frmSelectBox).PerformButtonClick(0)     ' the file's payee as offered
                L.PerformButtonClick(5)                         ' Neu
                Dim M As frmIOM = B.Fenster(Of frmIOM)()
                M.IO(1).Text = Akte.DRNr
                Verlasse(M.IO(1), "OnLostFocus")
                M.PerformButtonClick(1)                         ' Abbrechen
                B.Warte()
                L.PerformButtonClick(2)                         ' Ausgabe
                B.Warte(800)
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)      ' Konto und Speicherort
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)      ' Drucker
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)      ' Datei erstellen, Liste drucken
                B.Warte(1000)
                Assert.Contains("Löschen", B.Fenster(Of frmWSAssistent)().Titeltext)
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)   ' die ausgegebenen Überweisungen löschen
                B.Warte(500)
                Assert.Empty(B.Meldungen)
            End Sub
        Bedienung.ImUI(Ausgabe)
        Assert.Equal(0, Allgemein.Ueberweisungen.Count)
        Dim Datei As String = Directory.GetFiles(Ziel, "SEPA_U_*.xml").OrderBy(Function(F) File.GetLastWriteTime(F)).Last     ' the payment wizard's page test writes one too
        Dim X As XDocument = XDocument.Load(Datei)
        Dim Posten = X.Descendants.Where(Function(E) E.Name.LocalName = "CdtTrfTxInf").ToList
        Assert.Equal(3 + Vorher, Posten.Count)
        Assert.Contains(Posten, Function(P) P.Descendants.Any(Function(E) E.Name.LocalName = "IBAN" AndAlso E.Value = "NL91ABNA0417164300") AndAlso P.Descendants.Any(Function(E) E.Name.LocalName = "InstdAmt" AndAlso Decimal.Parse(E.Value, Globalization.CultureInfo.InvariantCulture) = 40.5D))
        ' The list on the default printer carries the header (layout 501) with the values the job sets.
        Assert.Matches("Liste: " & Liste & "\s+Seite 1 von 1\s+Bank: Sparkasse KölnBonn\s+Konto: DE37370501980001234567", RegelTests.Gedruckt("Erika Musterfrau", Seit))

        ' A later list (the list number is read again from its file after 5 seconds) has the next number, which
        ' the booking screen (92210) shows, and a file of its own beside the first, which stays as it was.
        Dim Erste As String = File.ReadAllText(Datei)
        Threading.Thread.Sleep(5500)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92210)
                Assert.StartsWith("nächste Überweisung in Liste-Nr. " & (Liste + 1) & ",", B.Feld(Of Label)(B.Fenster(Of frmKB2)(), "lblUebListe").Text)
            End Sub)
        Seit = Now
        Allgemein.Ueberweisungen.Add({Akte.DRNr, "Lena Zweitliste", "", "Domkloster 4", "50667 Köln", "DR II 16/26", "DE89370400440532013000", "Commerzbank", "COBADEFFXXX", Nothing, "15,00", "Auszahlung 16/26"}, True)
        Anzahl = 1
        Bedienung.ImUI(Ausgabe)
        Assert.Matches("Liste: " & (Liste + 1) & "\s+Seite 1 von 1", RegelTests.Gedruckt("Lena Zweitliste", Seit))
        Assert.NotEqual(Datei, Directory.GetFiles(Ziel, "SEPA_U_*.xml").OrderBy(Function(F) File.GetLastWriteTime(F)).Last)
        Assert.Equal(Erste, File.ReadAllText(Datei))
    End Sub

    <Fact>
    Public Sub Zahlungsverkehr_LastschriftenEinerAkte_92500()
        ' Opened for one file (as its register does): the direct-debit tab lists that file's debits only.
        Dim DRNr As String = D.NeueAkte("RheinEnergie AG", "Fritz Filter", "Ring 2", "50667 Köln").DRNr
        Dim Vorher As Integer = Allgemein.Lastschriften.Count, Zeilen As New List(Of String)
        For Each Nr As String In {DRNr, D.NeueAkte("RheinEnergie AG", "Olga Ohne", "Ring 3", "50667 Köln").DRNr}
            Allgemein.Lastschriften.Add({"2", Nr, "Zahler " & Nr, "", "Ring 2", "50667 Köln", "Az 2", "DE89370400440532013000", "Commerzbank", "COBADEFFXXX", "10,00", "", "", "", "", "", "", "Einzug", "", "2", "", ""}, True)
        Next
        Try
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(92500, New Dictionary(Of String, Object) From {{"Data", 1}, {"DRNr", DRNr}})
                    Dim L As frmList = B.Fenster(Of frmList)()
                    For Z As Integer = 0 To L.GridRows - 1
                        Zeilen.Add(L.GibDatensatz(Z)(1))
                    Next
                End Sub)
        Finally
            Allgemein.Lastschriften.RemoveRange(Vorher + 1, Vorher + 2)     ' the other tests' lists stay as they were
            Allgemein.Lastschriften.Commit()
        End Try
        Assert.Equal({Allgemein.MachDRNr6st(DRNr, True)}, Zeilen)
    End Sub

    <Fact>
    Public Sub Zahlungsverkehr_SEPALastschrift_92500()
        ' Two direct-debit lists, the second after the list number is read again from its file (after 5 seconds):
        ' the second is printed as the next list and has a SEPA file of its own. The first has two rows, each
        ' printed with its own mandate ID.
        Dim Ziel As String = D.SEPAEinrichten(), Liste As Integer = Allgemein.KB2.ListNrLastschriften
        Dim Akte As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Egon Erstlast", "Ring 1", "50667 Köln", MitKostenschuldner:=True)
        Dim Dateien As Integer = Directory.GetFiles(Ziel, "SEPA_L_*.xml").Length
        Allgemein.Anwender.GlaeubigerID = "DE98ZZZ09999999999"
        Allgemein.Anwender.Commit()
        Allgemein.Options.Zahlungsverkehr.Speicherort(False) = Ziel
        For Each Namen As String() In {New String() {"Egon Erstlast", "Anna Andere"}, New String() {"Zora Zweitlast"}}
            Dim Seit As Date = Now
            For Each Name As String In Namen
                Allgemein.Lastschriften.Add({"2", Akte.DRNr, Name, "", "Ring 1", "50667 Köln", "Az 1", "DE89370400440532013000", "Commerzbank", "COBADEFFXXX", "25,00", "", "", "", "", "", "", "Einzug", "", "2", "", ""}, True)
            Next
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(92500)
                    Dim L As frmList = B.Fenster(Of frmList)()
                    L.SetTab(1)                                 ' Lastschriften
                    B.Warte()
                    ' A new direct debit for a file (register 2) already in the list: the duplicate check reads the list's rows.
                    B.Dialoge("frmSelectBox") = Sub(S) CType(S, frmSelectBox).PerformButtonClick(0)     ' the file's payer as offered
                    L.PerformButtonClick(5)                     ' Neu
                    Dim M As frmIOM = B.Fenster(Of frmIOM)()
                    M.IO(1).Text = "2"
                    M.IO(2).Text = Akte.DRNr
                    Verlasse(M.IO(2), "OnLostFocus")
                    M.PerformButtonClick(1)                     ' Abbrechen
                    B.Warte()
                    L.PerformButtonClick(2)                     ' Ausgabe
                    B.Warte(800)
                    For i As Integer = 1 To 3                   ' Konto und Speicherort, Drucker, Datei erstellen
                        B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                    Next
                    B.Warte(1000)
                    B.Klick(frmWSAssistent.WSButtons.ReadyButton)
                    B.Warte(500)
                    Assert.Empty(B.Meldungen)
                End Sub)
            Dim Text As String = RegelTests.Gedruckt(Namen(0), Seit)
            Assert.Matches("Liste: " & Liste & "\s", Text)
            For Each Name As String In Namen                    ' its name, its number and amount, its mandate ID
                Assert.Matches(Name & ".*\n.*\n\s*MandantID:REF-Az 1/" & Name & "\s", Text)
            Next
            Liste += 1
            Threading.Thread.Sleep(5500)
        Next
        Assert.Equal(Dateien + 2, Directory.GetFiles(Ziel, "SEPA_L_*.xml").Length)
    End Sub

    <Fact>
    Public Sub Zahlungsverkehr_SEPALastschrift_92500_Gruppen()
        ' A one-off and a recurring direct debit as a batch booking: both files are written and listed,
        ' each holds its own debit only, as its NbOfTxs says.
        Dim Ziel As String = Path.Combine(D.Ordner, "SEPAGruppen")
        Directory.CreateDirectory(Ziel)
        Dim L As clsSEPALastschrift() = {
            New clsSEPALastschrift With {.SequenceTyp = Enums.eSEPASequenceType.seqOOFF, .Name1 = "Otto Einmal", .IBAN = "DE89370400440532013000", .BIC = "COBADEFFXXX", .Betrag = 10, .Vermerk1 = "Az 1", .DatumEinzugsermaechtigung = Allgemein.GVDatum},
            New clsSEPALastschrift With {.SequenceTyp = Enums.eSEPASequenceType.seqRCUR, .Name1 = "Rita Wieder", .IBAN = "DE89370400440532013000", .BIC = "COBADEFFXXX", .Betrag = 20, .Vermerk1 = "Az 2", .DatumEinzugsermaechtigung = Allgemein.GVDatum}}
        Dim SEPA As New clsCreateSEPA
        Assert.True(SEPA.GoSEPA_Lastschriften(L, True, False, Allgemein.GVDatum, Ziel, "1", "1", New Adresse With {.Name1 = "Hans Vollstrecker", .IBAN = "DE37370501980001234567", .BIC = "COLSDE33XXX"}, "DE98ZZZ09999999999", "REF", False))
        Assert.Equal(2, SEPA.Results.GetLength(1))
        For Each Datei As String In Directory.GetFiles(Ziel, "SEPA_L_*.xml")
            Assert.Single(XDocument.Load(Datei).Descendants().Where(Function(E) E.Name.LocalName = "DrctDbtTxInf"))
        Next
    End Sub

    <Fact>
    Public Sub Zahlungsverkehr_Erfassen_92500()
        ' Neu opens the entry form on each tab that has one, with the register (building the form summed amount
        ' fields not built yet and hung; the lists without an empty record opened none). Two direct debits typed in,
        ' the first changed by Bearbeiten, stand in the list, the print and the SEPA file.
        Dim Ziel As String = D.SEPAEinrichten(), Seit As Date = Now, Zeilen As New List(Of String)
        Dim Akte As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Egon Erfasst", "Ring 1", "50667 Köln", MitKostenschuldner:=True)
        Allgemein.Anwender.GlaeubigerID = "DE98ZZZ09999999999"
        Allgemein.Anwender.Commit()
        Allgemein.Options.Zahlungsverkehr.Speicherort(False) = Ziel
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92500)
                Dim L As frmList = B.Fenster(Of frmList)(), F As frmIOM = Nothing
                For Each Tab As Integer In {2, 3, 4, 5, 6, 1}   ' Nachnahmen … Offene Posten, then Lastschriften
                    L.SetTab(Tab)
                    B.Warte()
                    L.PerformButtonClick(5)                     ' Neu
                    F = B.Fenster(Of frmIOM)()
                    Assert.Equal(If(Tab = 6, "", "2"), F.IO(1).Text)
                    If Tab > 1 Then B.Befehl(F, 1)
                Next
                B.Dialoge("frmSelectBox") = Sub(S) CType(S, frmSelectBox).PerformButtonClick(0)     ' the file's payer as offered
                For Each Satz In {({"Egon Erfasst", "25,00", ""}), ({"Zora Erfasst", "12,50", "2,50"})}
                    F.IO(2).Text = Akte.DRNr
                    Verlasse(F.IO(2), "OnLostFocus")            ' the file's data fill the entry
                    For Each Feld In {(3, Satz(0)), (8, "DE89370400440532013000"), (9, "Commerzbank"), (10, "COBADEFFXXX"), (11, Satz(1)), (12, Satz(2))}
                        F.IO(Feld.Item1).Text = Feld.Item2
                    Next
                    B.Befehl(F, 0)                              ' OK: the mandate date is asked for,
                    F.IO(19).Text = "01.01.26"
                    B.Befehl(F, 0)                              ' then the sequence type
                    F.IO(20).Text = "2"
                    B.Befehl(F, 0)
                Next
                B.Befehl(F, 1)
                Assert.Contains(B.Meldungen, Function(M) M.Contains("Datum der Einzugsermächtigung"))
                Assert.Contains(B.Meldungen, Function(M) M.Contains("Typ der Lastschrift"))
                L.SelectListItem(0)
                L.PerformButtonClick(6)                         ' Bearbeiten
                F = B.Fenster(Of frmIOM)()
                F.IO(11).Text = "30,00"
                B.Befehl(F, 0)
                For Z As Integer = 0 To L.AnzahlEintraege - 1
                    Dim Satz As String() = L.GibDatensatz(Z)
                    Zeilen.Add(Satz(2) & " " & Satz(10) & " " & Satz(UBound(Satz)))
                Next
                L.PerformButtonClick(2)                         ' Ausgabe
                B.Warte(800)
                For i As Integer = 1 To 3                       ' Konto und Speicherort, Drucker, Datei erstellen
                    B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                Next
                B.Warte(1000)
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)
            End Sub)
        Assert.Equal({"Egon Erfasst 30,00 30,00", "Zora Erfasst 12,50 15,00"}, Zeilen)
        Assert.Matches("(?s)Egon Erfasst.*30,00.*Zora Erfasst.*15,00.*45,00", RegelTests.Gedruckt("Zora Erfasst", Seit))
        Dim X As XDocument = XDocument.Load(Directory.GetFiles(Ziel, "SEPA_L_*.xml").OrderBy(Function(P) File.GetLastWriteTime(P)).Last)
        Assert.Equal({"30", "15"}, X.Descendants.Where(Function(E) E.Name.LocalName = "InstdAmt").Select(Function(E) E.Value))
    End Sub

    <Fact>
    Public Sub Zahlungsverkehr_Ausgabe_92500()
        ' On Nachnahmen, Zahlscheine, Scheckeinreicher, Botenliste and Offene Posten (92500) an empty entry is
        ' refused, two are typed in and the first is changed by Bearbeiten; Ausgabe runs through the wizard
        ' (the first four lists read their rows from 1 and took every row as faulty; the sums left their table
        ' on the open items, whose rows then overwrote the list shown) and empties the first four, cash on
        ' delivery and payslips going to the open items, which print with all six. The first four print their
        ' list when the wizard leaves its printer page (nothing printed them).
        Dim Marke As String = "Ausgabe" & Format(Now, "HHmmssfff"), Seit As Date = Now
        Dim Akte As DRAkte = D.NeueAkte("Rhenag AG", "Ida " & Marke, "Venloer Straße 9", "50672 Köln")
        Akte.KostenSchuldner = New ZahlungswegAdresse With {.Name1 = "Rhenag AG", .Strasse = "Bayenthalgürtel 9", .PLZOrt = "50968 Köln"}
        Assert.True(Akte.Schreiben())
        GC.Collect() : GC.WaitForPendingFinalizers()
        Bedienung.ImUI(
            Sub(B)
                B.Dialoge("frmSelectBox") = Sub(S) CType(S, frmSelectBox).PerformButtonClick(0)     ' the file's payer as offered
                B.Starte(92500)
                Dim L As frmList = B.Fenster(Of frmList)()
                For Each Tab As Integer In {2, 3, 4, 5, 6}
                    Dim Betrag As Integer = If(Tab = 6, 4, 8)
                    L.SetTab(Tab)
                    B.Warte()
                    L.PerformButtonClick(5)                     ' Neu
                    Dim F As frmIOM = B.Fenster(Of frmIOM)()
                    B.Meldungen.Clear()
                    B.Befehl(F, 0)
                    Assert.Single(B.Meldungen)
                    For Each Wert In {"25,00", "12,50"}
                        For Each Feld In {(If(Tab = 6, 1, 2), Akte.DRNr), (If(Tab = 6, 12, 3), "Ida " & Marke), (Betrag, Wert), (15, "123456"), (16, "DE89370400440532013000"), (17, "Commerzbank"), (18, "COBADEFFXXX")}
                            If Feld.Item1 < 15 OrElse Tab = 4 Then F.IO(Feld.Item1).Text = Feld.Item2
                        Next
                        B.Befehl(F, 0)
                    Next
                    B.Befehl(F, 1)
                    L.SelectListItem(Enumerable.Range(0, L.AnzahlEintraege).First(Function(Z) L.GibDatensatz(Z).Contains("25,00")))
                    L.PerformButtonClick(6)                     ' Bearbeiten
                    F = B.Fenster(Of frmIOM)()
                    F.IO(Betrag).Text = "30,00"
                    B.Befehl(F, 0)
                    Seit = Now
                    L.PerformButtonClick(2)                     ' Ausgabe
                    B.Warte(800)
                    Dim A As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                    Do While A IsNot Nothing
                        For i As Integer = 1 To A.Elemente         ' the first form of cash on delivery
                            If A.Data(i).TypeOfControl = Declarations.assControlType.eComboBox AndAlso CType(A.Data(i).Ctrl, ComboBox).SelectedIndex < 0 Then CType(A.Data(i).Ctrl, ComboBox).SelectedIndex = 0
                        Next
                        B.Klick(If(A.PageNr = A.AnzahlSchritte, frmWSAssistent.WSButtons.ReadyButton, frmWSAssistent.WSButtons.WeiterKnopf))
                        A = B.Fenster(Of frmWSAssistent)()
                    Loop
                    Assert.Single(B.Meldungen)
                    If Tab < 6 Then
                        Assert.Equal(0, L.AnzahlEintraege)
                        ' the list printed when the wizard left its printer page
                        Assert.Matches("(?s)" & {"Nachnahmen", "Zahlscheine", "Scheckeinreicher", "Botenliste"}(Tab - 2) & " vom .*" & Marke & ".*30,00.*" & Marke & ".*12,50.*Summe: 42,50, Anzahl: 2", RegelTests.Gedruckt(Marke, Seit))
                    End If
                Next
            End Sub)
        GC.Collect() : GC.WaitForPendingFinalizers()
        Dim Zeilen = RegelTests.Gedruckt(Marke, Seit).Split(ChrW(10)).Where(Function(Z) Z.Contains(Marke)).Select(Function(Z) Z.Trim.Split(" "c).Last)
        Assert.Equal({"12,50", "12,50", "12,50", "30,00", "30,00", "30,00"}, Zeilen.OrderBy(Function(Z) Z))
    End Sub

    <Fact>
    Public Sub Quotelung_92105()
        Dim Erste As DRAkte = D.NeueAkte("Autohaus Rhein GmbH", "Bernd Quote", "Deutzer Freiheit 3", "50679 Köln")
        Dim Zweite As DRAkte = D.NeueAkte("Möbel Hansen KG", "Bernd Quote", "Deutzer Freiheit 3", "50679 Köln")
        Dim Erloese As New List(Of Double)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92105)
                Dim F As frmQuotelung = B.Fenster(Of frmQuotelung)()
                Dim Liste As ListView = B.Feld(Of ListView)(F, "lstView")
                For Each Akte As DRAkte In {Erste, Zweite}
                    Dim DR = B.Feld(Of wsGVControls.wsDR)(F, "wsDR")
                    DR.DRNr = Akte.DRNr
                    DR.ReadData()
                    B.Warte()
                Next
                Assert.Equal(2, Liste.Items.Count)
                ' Proceeds of 200 on claims typed in by hand: 300 and 100.
                Dim Erloes As Editfield = B.Feld(Of Editfield)(F, "txtErloes")
                Erloes.Text = clsRtm.WSStr(200, 2)
                Verlasse(Erloes)
                Klicke(B.Feld(Of CheckBox)(F, "chkEinstellungen"))  ' manuell
                Dim Forderung As Editfield = B.Feld(Of Editfield)(F, "wsTxt1")
                For Each Zeile In {(0, 300), (1, 100)}
                    Liste.Items(Zeile.Item1).Selected = True
                    B.Warte()
                    Forderung.Text = clsRtm.WSStr(Zeile.Item2, 2)
                    Verlasse(Forderung)
                Next
                B.Warte()
                For Each Z As ListViewItem In Liste.Items
                    Erloese.Add(clsRtm.WSVal(Z.SubItems(5).Text))
                Next
                Assert.Empty(B.Meldungen)
            End Sub)
        ' The proceeds are shared in proportion to the claims.
        Assert.Equal({150.0, 50.0}, Erloese)
    End Sub

    <Fact>
    Public Sub Quotelung_AkteNebenHandeingabe_92105()
        ' In manual mode a claim is typed for the selected row; a file given then is listed with its own claim
        ' and leaves the typed one as it is.
        Dim Erste As DRAkte = D.NeueAkte("Kaufhaus Ring GmbH", "Fritz Hand", "Ringstraße 9", "50672 Köln")
        Dim Zweite As DRAkte = D.NeueAkte("Bäckerei Lind KG", "Gerd Neben", "Lindenstraße 2", "50674 Köln")
        Dim Forderungen As New List(Of Double)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92105)
                Dim F As frmQuotelung = B.Fenster(Of frmQuotelung)()
                Dim Liste As ListView = B.Feld(Of ListView)(F, "lstView")
                Dim DR = B.Feld(Of wsGVControls.wsDR)(F, "wsDR")
                DR.DRNr = Erste.DRNr
                DR.ReadData()
                B.Warte()
                Klicke(B.Feld(Of CheckBox)(F, "chkEinstellungen"))  ' manuell
                Liste.Items(0).Selected = True
                B.Warte()
                Dim Forderung As Editfield = B.Feld(Of Editfield)(F, "wsTxt1")
                Forderung.Text = clsRtm.WSStr(300, 2)
                Verlasse(Forderung)
                DR.DRNr = Zweite.DRNr
                DR.ReadData()
                B.Warte()
                For Each Z As ListViewItem In Liste.Items
                    Forderungen.Add(clsRtm.WSVal(Z.SubItems(3).Text))
                Next
                Assert.Empty(B.Meldungen)
            End Sub)
        Assert.Equal({300.0, 0.0}, Forderungen)
    End Sub

    <Fact>
    Public Sub Quotelung_AkteZuEinemMasterInDerListe_92105()
        ' A second screen links the second file to the first; the first screen, which lists the first file
        ' already, is then given the second: the first file is not listed again.
        Dim Erste As DRAkte = D.NeueAkte("Autohaus Dom GmbH", "Carla Kette", "Domstraße 8", "50668 Köln")
        Dim Zweite As DRAkte = D.NeueAkte("Elektro Nord KG", "Carla Kette", "Domstraße 8", "50668 Köln")
        Dim Zeilen As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                Dim Gib = Sub(F As frmQuotelung, Akte As DRAkte)
                              Dim DR = B.Feld(Of wsGVControls.wsDR)(F, "wsDR")
                              DR.DRNr = Akte.DRNr
                              DR.ReadData()
                              B.Warte()
                          End Sub
                B.Starte(92105)
                Dim Eins As frmQuotelung = B.Fenster(Of frmQuotelung)()
                Gib(Eins, Erste)
                B.Starte(92105)
                Dim Zwei As frmQuotelung = B.Fenster(Of frmQuotelung)()
                Gib(Zwei, Erste)
                Gib(Zwei, Zweite)                               ' linked to the selected first file
                Gib(Eins, Zweite)
                For Each Z As ListViewItem In B.Feld(Of ListView)(Eins, "lstView").Items
                    Zeilen.Add(Z.Text)
                Next
                Assert.Empty(B.Meldungen)
            End Sub)
        Assert.Equal({Erste.DRNr, Zweite.DRNr}.Select(Function(N) Allgemein.MachDRNr6st(N)), Zeilen)
    End Sub

    <Fact>
    Public Sub Quotelung_AkteEinerGruppeNebenAndererZeile_92105()
        ' Two files linked on one screen; on a second one, with another file listed and selected, the second
        ' of them is given: it is listed with its group, and its group stays linked.
        Dim Erste As DRAkte = D.NeueAkte("Bauhaus Süd GmbH", "Dora Gruppe", "Hansaring 4", "50670 Köln")
        Dim Zweite As DRAkte = D.NeueAkte("Getränke West KG", "Dora Gruppe", "Hansaring 4", "50670 Köln")
        Dim Andere As DRAkte = D.NeueAkte("Optik Ost OHG", "Emil Einzeln", "Hansaring 6", "50670 Köln")
        Dim Zeilen As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                Dim Gib = Sub(F As frmQuotelung, Akte As DRAkte)
                              Dim DR = B.Feld(Of wsGVControls.wsDR)(F, "wsDR")
                              DR.DRNr = Akte.DRNr
                              DR.ReadData()
                              B.Warte()
                          End Sub
                B.Starte(92105)
                Dim Eins As frmQuotelung = B.Fenster(Of frmQuotelung)()
                Gib(Eins, Erste)
                Gib(Eins, Zweite)                               ' linked to the selected first file
                B.Starte(92105)
                Dim Zwei As frmQuotelung = B.Fenster(Of frmQuotelung)()
                Gib(Zwei, Andere)
                Gib(Zwei, Zweite)
                For Each Z As ListViewItem In B.Feld(Of ListView)(Zwei, "lstView").Items
                    Zeilen.Add(Z.Text)
                Next
                Assert.Empty(B.Meldungen)
            End Sub)
        Assert.Equal({Erste.DRNr, Zweite.DRNr, Andere.DRNr}.Select(Function(N) Allgemein.MachDRNr6st(N)), Zeilen)
        Assert.Equal(Erste.DRNr, Allgemein.Register.Akte(Enums.eSperren.DR2, Zweite.DRNr).MasterDRNr)
    End Sub

    <Fact>
    Public Sub Kassensturz_92600()
        Dim Akte As DRAkte = D.NeueAkte("Gas AG", "Ina Sturz", "Ebertplatz 2", "50668 Köln")
        D.BucheKB2(Akte, 90, 30, 60)
        Dim BKE As Boolean = Allgemein.Schalter.AbrechnungBKE
        Allgemein.Schalter.AbrechnungBKE = True
        Try
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(92600)
                    Dim F As frmIOM = B.Fenster(Of frmIOM)()
                    Assert.NotNull(F)
                    Assert.Contains(F.IO, Function(E) E IsNot Nothing AndAlso clsRtm.WSVal(E.Text) <> 0)
                    Assert.Empty(B.Meldungen)
                End Sub)
        Finally
            Allgemein.Schalter.AbrechnungBKE = BKE
        End Try
    End Sub

    <Fact>
    Public Sub KorrekturAbrechnungsdaten_92106_OhneDaten()
        Bedienung.ImUI(
            Sub(B)
                Dim K As iWSComponent = New Start_KB().GetMenuComponent(New ProgItem(92106), New Dictionary(Of String, Object))
                K.Go(New GoParams(New ProgItem(92106), New Dictionary(Of String, Object), Declarations.MDITypes.MDIChild, Nothing, wsIcons.eIcons.KORREKTUR, Nothing))
                B.Warte()
                Assert.Contains(B.Meldungen, Function(M) M.Contains("keine Abrechnungsdaten gespeichert"))
            End Sub)
    End Sub

    ''' <summary>Leaves a field, as the focus moving on does (its Leave handler, or another such as OnLostFocus).</summary>
    Private Shared Sub Verlasse(C As Control, Optional Ereignis As String = "OnLeave")
        GetType(Control).GetMethod(Ereignis, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(C, {EventArgs.Empty})
    End Sub

    ''' <summary>Clicks a control (its Click event).</summary>
    Private Shared Sub Klicke(C As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(C, {EventArgs.Empty})
    End Sub

    ''' <summary>The element of the wizard's page with this caption.</summary>
    Private Shared Function Element(A As frmWSAssistent, Caption As String) As Integer
        For i As Integer = 1 To A.Elemente
            If A.Data(i).Caption = Caption Then Return i
        Next
        Throw New Exception(Caption & " fehlt")
    End Function

    ''' <summary>Chooses option Nr (from 1) of the option group that is element Index of the wizard's page.</summary>
    Private Shared Sub Waehle(A As frmWSAssistent, Index As Integer, Nr As Integer)
        CType(A.Controls.Find(Index & "-" & (Nr - 1), True).Single, RadioButton).Checked = True
    End Sub

    ''' <summary>All controls of type T in C.</summary>
    Private Shared Iterator Function Alle(Of T As Control)(C As Control) As IEnumerable(Of T)
        For Each K As Control In C.Controls
            If TypeOf K Is T Then Yield CType(K, T)
            For Each U As T In Alle(Of T)(K)
                Yield U
            Next
        Next
    End Function

    ''' <summary>Chooses the entry with this text in a list box and confirms it.</summary>
    Private Shared Sub Waehle(S As frmSelectBox, Eintrag As String)
        Try
            S.ListBox.SelectedIndex = S.ListBox.Items.IndexOf(Eintrag)
        Catch ex As ArgumentOutOfRangeException
            ' Mono's ListBox fails to redraw the entry here; the choice is made.
        End Try
        S.PerformButtonClick(0)
    End Sub

    Private Shared Function Betrag(Wert As Double) As String
        Return clsRtm.WSStr(Wert, 2, False, False)
    End Function
End Class
