''' <summary>The search in the KB-II info database (92245) by the names of a case and by an amount.</summary>
<Collection("GV")>
Public Class SucheTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    <Fact>
    Public Sub KB2Suche_NameUndBetrag_92245()
        Dim Akte As DRAkte = D.NeueAkte("Volksbank Köln", "Greta Sucher", "Ringstraße 9", "50674 Köln")
        D.BucheKB2(Akte, 47.11, 17, 30.11)
        Dim Treffer As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92245, New Dictionary(Of String, Object) From {{"KBNAME", D.KBInfoName}})
                ' A debtor's name, then an amount in the same wizard after the first list is closed.
                For Each Suche In {(2, "sucher"), (4, "47,11")}
                    Dim A As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                    CType(A.Controls.Find("3-" & (Suche.Item1 - 1), True).Single, RadioButton).Checked = True
                    A.Text(4) = Suche.Item2
                    B.Klick(frmWSAssistent.WSButtons.ReadyButton)
                    Dim Liste As frmList = B.Fenster(Of frmList)()
                    Assert.True(Liste IsNot Nothing, String.Join(" / ", B.Meldungen))
                    Treffer.Add(String.Join(";", Liste.GibDatensatz(0)))
                    Liste.Close()                               ' the wizard stays for the next search
                    B.Warte()
                Next
                Assert.Empty(B.Meldungen)
            End Sub)
        ' The wizard starts with the DR-Nr search again, as on first use.
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID & "\Suche in der KB-II-Info-Datenbank", "Typ", 1)
        Dim DRNr As String = Allgemein.MachDRNr6st(Akte.DRNr, True)
        Assert.StartsWith("GRETA SUCHER;VOLKSBANK KÖLN;" & DRNr & ";", UCase(Treffer(0)))
        Assert.StartsWith(DRNr & ";", Treffer(1))
        Assert.Contains(clsRtm.WSStr(47.11, 2, False, False), Treffer(1))
    End Sub
    <Fact>
    Public Sub KB2Suche_VorschauDerListe_LiegtAufDerSeite_92245()
        Dim Akte As DRAkte = D.NeueAkte("Volksbank Bonn", "Olga Quer", "Markt 2", "53111 Bonn")
        D.BucheKB2(Akte, 21, 11, 10)
        Dim Seiten As List(Of clsPrintPage) = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92245, New Dictionary(Of String, Object) From {{"KBNAME", D.KBInfoName}})
                B.Fenster(Of frmWSAssistent)().Text(4) = Akte.DRNr        ' Suche nach DR-Nummer
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)
                B.Fenster(Of frmList)().PerformButtonClick(101)           ' Vorschau
                B.Warte()
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)             ' the print wizard as it stands
                Seiten = B.Fenster(Of frmPreview)().ThisDruck.PrintJob.PrintPages.ToList
                Assert.Empty(B.Meldungen)
            End Sub)
        ' The page number stands at the table's right edge (280 mm); it has to lie within the page's width.
        For Each Seite As clsPrintPage In Seiten
            Dim Breite As Double = If(Seite.PageOrientation = Druck.ePageOrientation.Landscape, 297, 210)
            Dim Nummer As clsPrintCommand = Seite.PrintCommands.First(Function(C) Left(C.Text, 6) = "Seite ")
            Assert.True(Nummer.PrintArea.Right <= Breite, "Seitenzahl bis " & Nummer.PrintArea.Right & " mm auf einer Seite von " & Breite & " mm")
        Next
    End Sub
End Class
