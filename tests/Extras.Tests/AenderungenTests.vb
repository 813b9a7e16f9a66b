''' <summary>
''' What an Extras job changes shows at once and where it belongs: the Lagerbuch lists and prints its
''' items, Gerichts-AZ bearbeiten changes the chosen row, the restore puts the data back while the
''' program holds its licence seat and restarts the program.
''' </summary>
<Collection("GV")>
Public Class AenderungenTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    <Fact>
    Public Sub Lagerbuch_ZeigtNeueGegenstaendeSofortUndDruecktSieZwischenDieLinien()
        Dim Name As String = Path.Combine(WSStart.App_DataDir, "LABU" & Right(Allgemein.GVDatum, 2) & ".DBD")
        If Directory.Exists(Name) Then Directory.Delete(Name, True)
        Try
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(99016)
                    Dim Grid As frmDatengrid = B.Fenster(Of frmDatengrid)()
                    For Each Satz As String() In {({"1", "Stadtwerke Köln GmbH / Erika Musterfrau", "Fernsehgerät Marke Beispiel, 55 Zoll, mit Fernbedienung"}),
                                                  ({"2", "Bank AG / Max Mustermann", "Ölgemälde ""Rhein bei Köln"", Öl auf Leinwand, Goldrahmen"})}
                        Grid.PerformButtonClick(2)                   ' Neu
                        B.Warte()
                        Dim Maske As frmIOM = B.Fenster(Of frmIOM)()
                        For i As Integer = 0 To 2
                            Maske.IO({1, 3, 4}(i)).Text = Satz(i)
                        Next
                        Maske.CommandButton(0).PerformClick()        ' OK
                        B.Warte()
                    Next
                    Assert.Equal(2, Bedienung.Finde(Of DataGridView)(Grid.DatenGrid, "Grid").RowCount)

                    Grid.PerformButtonClick(3)                       ' Vorschau
                    B.Warte()
                    Dim Befehle As List(Of clsPrintCommand) = B.Fenster(Of frmPreview)().ThisDruck.PrintJob.PrintPages(0).PrintCommands.ToList
                    Dim Linien As List(Of Single) = Befehle.Where(Function(C) C.CommandType = clsPrintCommand.ePrintCommandTypes.LINE).Select(Function(C) C.PrintArea.Y).ToList
                    ' A record's text stands on its base line at Y: its lines run from one line above Y
                    ' down by its height, and no row line may cross them.
                    Dim Zeile As Single = Befehle.First(Function(C) C.Text = "1").PrintArea.Height
                    For Each T As clsPrintCommand In Befehle.Where(Function(C) C.CommandType = clsPrintCommand.ePrintCommandTypes.TEXT AndAlso C.PrintArea.Height > 0)
                        Dim Oben As Single = T.PrintArea.Y - Zeile
                        Assert.DoesNotContain(Linien, Function(L) L > Oben AndAlso L < Oben + T.PrintArea.Height)
                    Next
                    Assert.Contains(Befehle, Function(C) Left(C.Text, 9) = "Ölgemälde")
                End Sub)
        Finally
            If Directory.Exists(Name) Then Directory.Delete(Name, True)
        End Try
    End Sub

    <Fact>
    Public Sub GerichtsAZ_BearbeitenAendertDieGewaehlteZeile()
        With Allgemein.GerichtsAZ
            .Clear(True)
            .Add({"AG BONN", "5 C"}, True)
            .Add({"LG KÖLN", "12 O"}, True)
            .Commit()
        End With
        Bedienung.ImUI(
            Sub(B)
                B.Starte(99202)
                Dim Liste As frmList = B.Fenster(Of frmList)()
                Liste.GridRow = 1
                Liste.PerformButtonClick(0)                          ' Bearbeiten
                B.Warte()
                Dim Maske As frmIOM = B.Fenster(Of frmIOM)()
                Assert.Equal("12 O", Maske.IO(2).Text)
                Maske.IO(2).Text = "28 O 17/25"
                Maske.CommandButton(0).PerformClick()
                B.Warte()
            End Sub)
        With Allgemein.GerichtsAZ
            Assert.Equal(2, .Count)
            Assert.Equal("AG BONN", Trim(.Item(1, 1)))
            Assert.Equal("5 C", Trim(.Item(1, 2)))
            Assert.Equal("LG KÖLN", Trim(.Item(2, 1)))
            Assert.Equal("28 O 17/25", Trim(.Item(2, 2)))
        End With
    End Sub

    <Fact>
    Public Sub GerichtsAZ_LoeschenWaehltDieFolgendeZeile()
        With Allgemein.GerichtsAZ
            .Clear(True)
            .Add({"AG BONN", "5 C"}, True)
            .Add({"LG KÖLN", "12 O"}, True)
            .Add({"AG AACHEN", "3 C"}, True)
            .Commit()
        End With
        Bedienung.ImUI(
            Sub(B)
                B.Starte(99202)
                Dim Liste As frmList = B.Fenster(Of frmList)()
                Liste.GridRow = 0
                Liste.PerformButtonClick(2)                          ' Löschen, mit Ja beantwortet
                B.Warte()
                Liste.PerformButtonClick(0)                          ' Bearbeiten
                B.Warte()
                Assert.Equal("LG KÖLN", Trim(B.Fenster(Of frmIOM)().IO(1).Text))
            End Sub)
        Assert.Equal(2, Allgemein.GerichtsAZ.Count)
    End Sub

    <Fact>
    Public Sub Rueckspeicherung_MitBelegtemArbeitsplatzOhneFehlerUndMitNeustart()
        Dim Ziel As String = Path.Combine(D.Ordner, "Sicherung2")
        Dim Lizenz As String = Path.Combine(WSStart.App_DataDir, "Licence.dat")
        Allgemein.CloseAll()
        Bedienung.ImUI(
            Sub(B)
                ' The running program holds its seat in Licence.dat, as after the logon (on its thread).
                Assert.True(InitLicence() > 0)
                B.Starte(99010)
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)      ' Modus
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)      ' Hinweis
                B.Fenster(Of frmWSAssistent)().Text(4) = Ziel     ' Speicherort
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                ' The free space of the drive, in any unit but not as 0.
                Assert.Matches("Dort sind ca\. [1-9]\d* (Meg|Gig|Ter)abyte verfügbar", B.Fenster(Of frmWSAssistent)().Data(1).Caption)
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)   ' Einpacken
                Assert.Contains("Datensicherung fertig", B.Fenster(Of frmWSAssistent)().Titeltext)
                B.Schliesse()

                B.Starte(99011)
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)      ' Modus
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)      ' Hinweis
                B.Fenster(Of frmWSAssistent)().Text(4) = Ziel     ' Quelle
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)   ' Auspacken, "wirklich?" - Ja
                Dim A As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Assert.True(A.Titeltext = "Datenrückspeicherung fertig", A.Titeltext & ": " & If(A.Elemente > 1, String.Join(", ", CType(A.Data(2).Data, String())), A.Data(1).Caption))
                B.Schliesse()
                ' Other jobs may start again, and the program is restarted (Datei - Neu starten).
                Assert.False(WSStart.MyApplication.NoStart)
                Assert.True(WSStart.MyApplication.Restarting)
            End Sub)
        Assert.True(New FileInfo(Lizenz).Length >= 4)
    End Sub
End Class
