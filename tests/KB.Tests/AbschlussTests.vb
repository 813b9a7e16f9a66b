''' <summary>The KB-II closing (82101): refused without a backup of today; after the book is printed and a backup made, its figures.</summary>
<Collection("GV")>
Public Class AbschlussTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    <Fact>
    Public Sub Monatsabschluss_82101()
        Dim Land As Declarations.eBundeslaender = Allgemein.Schalter.Bundesland
        Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.NRW
        Try
            Dim Akte As DRAkte = D.NeueAkte("Stadtwerke Bonn", "Karl Abschluss", "Markt 1", "53111 Bonn")
            D.BucheKB2(Akte, 300, 100, 200)
            D.GerichtskasseEintragen()
            Dim Gebuehren As Double, Zusammenfassung As String = Nothing
            Bedienung.ImUI(
                Sub(B)
                    ' Without a backup of today the closing is refused.
                    B.Antwort = "&Nein"
                    B.Starte(82101)
                    Assert.Null(B.Fenster(Of frmWSAssistent)())
                    Assert.Contains(B.Meldungen, Function(M) M.Contains("muss eine aktuelle Datensicherung vorhanden sein"))
                    B.Meldungen.Clear()
                    B.Antwort = "&Ja"
                    ' The book is printed (92220) and a backup made (99010), as the closing asks.
                    B.Starte(92220)
                    B.Klick(frmWSAssistent.WSButtons.ReadyButton)
                    Assert.Equal(0, Allgemein.KB2.DruckBuchungen.Count)
                    B.Starte(99010, Plugin:=New Workshop.GV.Extras.Start_Extras)
                    B.Klick(frmWSAssistent.WSButtons.WegKnopf)      ' Modus
                    B.Klick(frmWSAssistent.WSButtons.WegKnopf)      ' Hinweis
                    B.Fenster(Of frmWSAssistent)().Text(4) = Path.Combine(D.Ordner, "Sicherung")
                    B.Klick(frmWSAssistent.WSButtons.WegKnopf)
                    B.Klick(frmWSAssistent.WSButtons.ReadyButton)   ' Einpacken
                    Assert.True(Allgemein.SicherungOK)
                    B.Fenster(Of frmWSAssistent)().ParentForm.Close()
                    B.Warte()
                    B.Meldungen.Clear()
                    Gebuehren = Allgemein.KB2.Summen.Gebuehren
                    B.Starte(82101)
                    Dim Monat As Integer = CInt(Mid(clsCommon.DateTo8(Allgemein.GVDatum), 4, 2))
                    CType(B.Fenster(Of frmWSAssistent)().Controls.Find("1-" & (Monat - 1), True).Single, RadioButton).Checked = True ' Abrechnungsmonat
                    B.Klick(frmWSAssistent.WSButtons.WegKnopf)      ' Grunddaten (NRW: 61 % bis 15.000 €)
                    B.Klick(frmWSAssistent.WSButtons.WegKnopf)      ' Einstellungen; "im Vormonat kein Abschluss": Ja
                    Zusammenfassung = B.Fenster(Of frmWSAssistent)().Text(1)
                    B.Klick(frmWSAssistent.WSButtons.ReadyButton)   ' drucken, "Abrechnung OK?": Ja
                    B.Warte(1500)
                End Sub)
            ' The month's fees: 61 % stay as the bailiff's share, 39 % are delivered; the month's sums start again.
            Assert.Contains("Eingegangene Gebühren lfd. Monat: " & clsRtm.WSStr(Gebuehren, 2) & " €", Zusammenfassung)
            Assert.Contains("Errechnete Vergütung: " & clsRtm.WSStr(Gebuehren * 0.61, 2) & " €", Zusammenfassung)
            Assert.Contains("Abzuliefernder Restbetrag: " & clsRtm.WSStr(Gebuehren * 0.39, 2) & " €", Zusammenfassung)
            Assert.Equal(0.0, Allgemein.KB2.Summen.Gebuehren)
        Finally
            Allgemein.Schalter.Bundesland = Land
        End Try
    End Sub
End Class
