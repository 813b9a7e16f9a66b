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
End Class
