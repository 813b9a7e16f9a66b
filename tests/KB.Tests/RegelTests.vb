''' <summary>The rules of the cash books: a booking's effect on the balances, cancellation, year closing.</summary>
<Collection("GV")>
Public Class RegelTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    ''' <summary>Column totals of the KB-II bookings not yet printed: paid in (4), fees (5), to pay out (13).</summary>
    Private Shared Function Spalten() As Double()
        With Allgemein.KB2.DruckBuchungen
            Return {.Summe(4), .Summe(5), .Summe(13)}
        End With
    End Function

    <Fact>
    Public Sub KB2_Buchung_ErhoehtDieSpaltenUndLaesstDenSaldo()
        Dim Akte As DRAkte = D.NeueAkte("Deutsche Bahn AG", "Jan Vogel", "Komödienstraße 1", "50667 Köln")
        Dim Vorher As Double() = Spalten(), Saldo As Double = Allgemein.KB2.Saldo
        Dim Nummer As Integer = D.BucheKB2(Akte, 100, 20, 80)
        Dim Nachher As Double() = Spalten()
        Assert.Equal(Vorher(0) + 100, Nachher(0), 2)
        Assert.Equal(Vorher(1) + 20, Nachher(1), 2)
        Assert.Equal(Vorher(2) + 80, Nachher(2), 2)
        ' Paid in = fees + paid out: the book stays balanced.
        Assert.Equal(Saldo, Allgemein.KB2.Saldo, 2)
        Assert.Equal(0.0, Allgemein.KB2.DruckBuchungen.Buchung(Allgemein.KB2.DruckBuchungen.Count).Saldo(), 2)
    End Sub

    <Fact>
    Public Sub KB2_Storno_HebtDieBuchungAuf()
        Dim Akte As DRAkte = D.NeueAkte("Ford-Werke GmbH", "Nina Roth", "Severinstraße 30", "50678 Köln")
        Dim Nummer As Integer = D.BucheKB2(Akte, 90, 30, 60)
        Dim Vorher As Double() = Spalten()
        Bedienung.ImUI(
            Sub(B)
                ' The cancelling wizard offers the last KB-II number; it is confirmed as it stands.
                B.Dialoge("frmWSAssistent") = Sub(A) CType(A, frmWSAssistent).Command(frmWSAssistent.WSButtons.ReadyButton).PerformClick()
                B.Dialoge("frmUeberweisung") = Sub(U) CType(U, WSForm).CommandButton(2).PerformClick()
                B.Starte(92210)
                B.Befehl(B.Fenster(Of frmKB2)(), 4)
                B.Warte(1000)
                Assert.Empty(B.Meldungen)
            End Sub)
        ' The reversal is a booking of its own with the amounts negated.
        Assert.Equal(Nummer + 2, Allgemein.KB2.Nummer)
        Dim Nachher As Double() = Spalten()
        Assert.Equal(Vorher(0) - 90, Nachher(0), 2)
        Assert.Equal(Vorher(1) - 30, Nachher(1), 2)
        Assert.Equal(Vorher(2) - 60, Nachher(2), 2)
        With Allgemein.KB2.DruckBuchungen.Buchung(Allgemein.KB2.DruckBuchungen.Count)
            Assert.Equal(Nummer + 1, .Nummer)
            Assert.Equal(-90.0, .Eingezahlt, 2)
            Assert.Equal("Storno zu KB-Nr. " & Nummer, .Vermerk)
        End With
    End Sub

    <Fact>
    Public Sub Ratenzahlung_EinerAkteOhneRatenzahlung_IstNichtAktivUndWirdAngelegt()
        ' The instalment list (92420) asks every case file; one without an agreement answers.
        Dim Akte As DRAkte = D.NeueAkte("Hansa Inkasso", "Olga Ohnerate", "Aachener Straße 5", "50674 Köln")
        Assert.False(Akte.Ratenzahlung.Aktiv)
        Akte.Ratenzahlung.ZahlungsDatum = Allgemein.GVDatum
        Assert.True(Akte.Schreiben())
        Assert.True(Allgemein.Register.Akte(Enums.eSperren.DR2, Akte.DRNr, False, Nothing, True).Ratenzahlung.Aktiv)
    End Sub

    <Fact>
    Public Sub SEPASpeicherort_BleibtInSeinerSchreibweise()
        ' Paths are case-sensitive here: the folder of the SEPA files is read back as stored.
        Dim Ordner As String = Path.Combine(D.Ordner, "Sepa-Dateien")
        Allgemein.Options.Zahlungsverkehr.Speicherort(True) = Ordner & " "
        Assert.Equal(Ordner, Allgemein.Options.Zahlungsverkehr.Speicherort(True))
    End Sub

    <Fact>
    Public Sub KB2InfoDB_FeldnamenFolgenDerBuchung()
        Dim Akte As DRAkte = D.NeueAkte("Kreissparkasse Köln", "Lena Lang", "Neumarkt 3", "50667 Köln")
        D.BucheKB2(Akte, 75, 25, 50)
        ' The fields KB2Buchung.SaveToRec writes: 12 paid out, 16 note, 18 column 10B.
        With Allgemein.KB2.InfoDB(0).Control
            Assert.Equal({"AUSZUZAHLEN", "VERMERKE", "AUSLAGENSP10B"}, {12, 16, 18}.Select(Function(i) .Feld(i).Name))
        End With
    End Sub

    <Fact>
    Public Sub Startkontrolle_LiestDieKB2DruckdateiOhneFehler()
        Dim Akte As DRAkte = D.NeueAkte("Volksbank Köln", "Olaf Ost", "Ringstraße 9", "50667 Köln")
        D.BucheKB2(Akte, 30, 10, 20)
        Bedienung.ImUI(
            Sub(B)
                Call New clsDatenkontrolle().Go(New GoParams(New ProgItem(Enums.ProgIDs.ExtrasStartkontrolle)))
                Assert.Empty(B.Meldungen)
            End Sub)
    End Sub

    <Fact>
    Public Sub Startkontrolle_StelltFehlendeKB2BuchungenMitIhrenBetraegenWiederHer()
        Dim Akte As DRAkte = D.NeueAkte("Sparkasse KölnBonn", "Rita Rest", "Hahnenstraße 57", "50667 Köln")
        Dim Nummer As Integer = D.BucheKB2(Akte, 90, 30, 60)
        D.BucheKB2(Akte, 10, 10, 0)
        ' Printed up to the booking before (KBII.Sum line 21), and the print file lost this booking: it keeps
        ' only the next one (21 lines). The check rebuilds the booking from the info database.
        Dim Datei As String = Path.Combine(WSStart.App_DataDir, "KBIIDruk.DAT"), Summen As String = Path.Combine(WSStart.App_DataDir, "KBII.Sum")
        Dim Druckdatei As Byte() = File.ReadAllBytes(Datei), Alt As String() = If(File.Exists(Summen), File.ReadAllLines(Summen), Nothing)
        Dim Zeilen As String() = File.ReadAllLines(Datei)
        File.WriteAllText(Datei, String.Join(vbCrLf, Zeilen.Skip(Zeilen.Length - 21)) & vbCrLf)
        File.WriteAllLines(Summen, Enumerable.Range(1, 23).Select(Function(i) If(i = 21, CStr(Nummer - 1), If(Alt IsNot Nothing AndAlso i <= Alt.Length, Alt(i - 1), "0"))))
        Try
            Bedienung.ImUI(
                Sub(B)
                    B.Dialoge("frmWSAssistent") = Sub(A) CType(A, frmWSAssistent).Command(frmWSAssistent.WSButtons.ReadyButton).PerformClick()   ' the report
                    Call New clsDatenkontrolle().Go(New GoParams(New ProgItem(Enums.ProgIDs.ExtrasStartkontrolle)))
                End Sub)
            Dim Druck As New clsKB2Speicher(False)
            Dim Buchung As KB2Buchung = Enumerable.Range(1, Druck.Count).Select(Function(i) Druck.Buchung(i)).Single(Function(x) x.Nummer = Nummer)
            Assert.Equal(90.0, Buchung.Eingezahlt, 2)
            Assert.Equal(60.0, Buchung.Auszuzahlen, 2)
        Finally
            ' The cash book as it was, for the other tests.
            File.WriteAllBytes(Datei, Druckdatei)
            If Alt Is Nothing Then File.Delete(Summen) Else File.WriteAllLines(Summen, Alt)
        End Try
    End Sub

    <Fact>
    Public Sub KB1_Druck_SchreibtDieZeilenWaagerecht()
        Dim Akte As DRAkte = D.NeueAkte("Provinzial AG", "Pia Quer", "Hohe Straße 4", "50667 Köln")
        D.BucheKB1(Akte.DRNr, 35, "Vorschuss")
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92120)
                B.KlickID(9)                                    ' Vorschau
                Dim Texte = B.Fenster(Of frmPreview)().ThisDruck.PrintJob.PrintPages.SelectMany(Function(P) P.PrintCommands).Where(Function(C) C.CommandType = clsPrintCommand.ePrintCommandTypes.TEXT)
                Assert.NotEmpty(Texte)
                Assert.All(Texte, Sub(C) Assert.Equal(0.0F, C.Angle))
            End Sub)
    End Sub
    <Fact>
    Public Sub OffenePosten_Druck_SchreibtDieBetraegeWaagerecht()
        ' One open item of 42.75 (a list of one row, which the output takes too), printed from the list's
        ' tab "Offene Posten" (92500) on the default printer CUPS-PDF, which writes to ~/PDF of the user in
        ' /etc/passwd.
        Dim Marke As String = "Posten" & Format(Now, "HHmmssfff"), Seit As Date = Now
        Dim Akte As DRAkte = D.NeueAkte("Rhenag AG", "Otto " & Marke, "Venloer Straße 7", "50672 Köln")
        ' The list names the file's cost debtor, which a case file of the program has.
        Akte.KostenSchuldner = New ZahlungswegAdresse With {.Name1 = "Rhenag AG", .Strasse = "Bayenthalgürtel 9", .PLZOrt = "50968 Köln"}
        Assert.True(Akte.Schreiben())
        DirectCast(Allgemein.OffenePosten, DatenTab).Add({Akte.DRNr, clsCommon.DateTo6(Allgemein.GVDatum), "42.75", "42.75", "0.00", "0.00", "0.00", "0.00", "0.00", "0.00", "", "", "", "", "", "", "", ""}, False)
        Allgemein.OffenePosten.Commit()
        ' Mono's libgdiplus can free a font twice when the finalizer deletes it (GdipDeleteFont) while
        ' windows draw: the fonts left over are finalized before and after the print, with no window open.
        GC.Collect() : GC.WaitForPendingFinalizers()
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92500)
                Dim L As frmList = B.Fenster(Of frmList)()
                L.SetTab(6)                                     ' Offene Posten
                B.Warte()
                L.PerformButtonClick(2)                         ' Ausgabe
                B.Warte(800)
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)   ' Drucker, Anzahl: drucken
                Assert.Empty(B.Meldungen)
            End Sub)
        GC.Collect() : GC.WaitForPendingFinalizers()
        Dim Text As String = Gedruckt(Marke, Seit)
        ' The column titles and the totals line stand on their lines as the list sets them, not turned; the
        ' item's parts (fees 42.75, the rest 0) fill the columns, and their sum is the item's total.
        Dim Zeilen As String() = Text.Split(ChrW(10))
        Assert.Contains(Zeilen, Function(Z) Z.Contains("Kostenschuldner / Schuldner") AndAlso Z.Contains("Summe"))
        Assert.Contains(Zeilen, Function(Z) System.Text.RegularExpressions.Regex.IsMatch(Z, "Gesamtsummen:\s+42,75(\s+0,00){5}\s+42,75\s*$"))
    End Sub
    ''' <summary>The text of the newest file with Marke that the default printer CUPS-PDF wrote since Seit to ~/PDF of the user in /etc/passwd (within a minute).</summary>
    Friend Shared Function Gedruckt(Marke As String, Seit As Date) As String
        Dim Ordner As String = Path.Combine(File.ReadAllLines("/etc/passwd").Select(Function(Z) Z.Split(":"c)).First(Function(F) F(0) = Environment.UserName)(5), "PDF")
        Dim Text As String = Nothing, Ende As Date = Now.AddSeconds(60)
        Do
            Threading.Thread.Sleep(500)
            For Each Datei As String In Directory.GetFiles(Ordner, "*.pdf").Where(Function(F) File.GetLastWriteTime(F) >= Seit.AddSeconds(-1)).OrderBy(Function(F) File.GetLastWriteTime(F))
                Using P As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & Datei & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                    Dim T As String = P.StandardOutput.ReadToEnd
                    If T.Contains(Marke) Then Text = T
                End Using
            Next
        Loop Until Text IsNot Nothing OrElse Now > Ende
        Assert.NotNull(Text)
        Return Text
    End Function
    <Fact>
    Public Sub OffenePosten_AlleLoeschen_LeertDieListe()
        ' "Alle löschen" on the tab "Offene Posten" (92500) takes every row off the list; saving empties the table.
        Dim Akte As DRAkte = D.NeueAkte("Rhenag AG", "Lea Loesch", "Venloer Straße 11", "50672 Köln")
        For Each Betrag As String In {"5.00", "6.00"}
            DirectCast(Allgemein.OffenePosten, DatenTab).Add({Akte.DRNr, clsCommon.DateTo6(Allgemein.GVDatum), Betrag, Betrag, "0.00", "0.00", "0.00", "0.00", "0.00", "", "", "", "", "", "", "", "", ""}, False)
        Next
        Allgemein.OffenePosten.Commit()
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92500)
                Dim L As frmList = B.Fenster(Of frmList)()
                L.SetTab(6)                                     ' Offene Posten
                B.Warte()
                Assert.True(L.GridRows >= 2)
                L.PerformButtonClick(4)                         ' Alle löschen (confirmed with Ja)
                B.Warte()
                Assert.Equal(0, L.GridRows)
                L.PerformButtonClick(0)                         ' Speichern
                B.Warte()
            End Sub)
        Assert.Equal(0, Allgemein.OffenePosten.Count)
    End Sub
End Class
