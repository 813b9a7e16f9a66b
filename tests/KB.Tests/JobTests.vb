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
                Assert.NotNull(Liste)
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
        D.BucheKB1(Akte.DRNr, 80, "Vorschuss Zustellung")
        Dim Alt As Integer = Allgemein.KB1.Count
        Dim Offen As Integer = Enumerable.Range(1, Alt).Count(Function(N) Allgemein.KB1.Buchung(N).Rest > 0)
        Dim Jahr As Integer = Allgemein.BuchungsJahr(Enums.eSperren.KASSENBUCH1)
        If WeekNr(Allgemein.GVDatum) <= 4 Then Jahr -= 1

        Bedienung.ImUI(
            Sub(B)
                ' This workstation's seat, as the logon takes it (VB file numbers belong to the thread).
                Allgemein.InitLicence()
                B.Starte(92130)
                B.Klick(frmWSAssistent.WSButtons.WegKnopf)      ' Hinweise
                ' A second workstation holds a seat: the closing is refused.
                Using Platz As Process = D.ZweiterArbeitsplatz()
                    B.Klick(frmWSAssistent.WSButtons.WegKnopf)  ' Einstellungen
                    Assert.Contains(B.Meldungen, Function(M) M.Contains("nur ein Arbeitsplatz"))
                    Platz.Kill()
                End Using
                B.Meldungen.Clear()
                B.Klick(frmWSAssistent.WSButtons.WegKnopf)      ' Einstellungen: the old book is printed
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
    End Sub

    Private Shared Function Betrag(Wert As Double) As String
        Return clsRtm.WSStr(Wert, 2, False, False)
    End Function
End Class
