' Drives the DR takeover wizard (911131) as a user would: an old record is written, job 911121 is
' run with its number and a recipient, then 911131 is run on the message folder built from the
' import postbox. The plain text of the wizard's rich text boxes is captured on the first page and
' again two Weiter clicks later. All assertions run after the UI block.
Imports Workshop.GV.Funktionen

''' <summary>DR-Übernahme (911131): the wizard's pages show their notices as text, not as RTF code.</summary>
Partial Public Class JobTests

    <Fact>
    Public Sub DRUebernahme_911131_ZeigtDieHinweiseAlsText()
        Dim Alt As DRAkte = D.NeueAkte("Sparkasse Bonn", "Olga Lesbar")
        Alt.Titel.Add("Vollstreckungsbescheid", "AG Hagen", "12.03.2024", "24-1234567-0-1", "20.03.2024", False)
        Alt.ArtAuftrag = "Z"
        Assert.True(Alt.Schreiben())
        Dim Import As String = EGVPPostfach(), Seiten As New List(Of String)
        ' Subfolders from earlier runs are removed so that the wizard finds only this run's
        ' message.
        Array.ForEach(Directory.GetDirectories(Import), Sub(x) Directory.Delete(x, True))
        Try
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(New Start_Funktionen, 911121, New Dictionary(Of String, Object) From {
                             {"DR2", Alt.DRNr}, {"Datei", Path.Combine(D.Ordner, "Uebergabe3", "xjustiz_nachricht.xml")},
                             {"EmpfName", "GV Schulz"}, {"EmpfID", "safe-gv-schulz"}})
                    B.Starte(New Start_Funktionen, 911131, New Dictionary(Of String, Object) From {{"NachrichtenOrdner", Posteingang(Import, "Lesbar", "safe-gv-muster")}})
                    Dim Seite As Func(Of String) = Function() String.Join(vbLf, Alle(B.Fenster(Of frmWSAssistent)()).OfType(Of ExtendedRichTextBox).Select(Function(x) x.Text))
                    Seiten.Add(Seite())
                    B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                    B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                    Seiten.Add(Seite())
                    B.Fenster(Of frmWSAssistent)().ParentForm.Close()
                End Sub)
        Finally
            ' Removed even when the UI block fails.
            File.Delete(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "govello20.properties"))
        End Try
        Assert.Contains("Übergabe erzeugt von:", Seiten(0))
        Assert.Contains("Es wurden insgesamt 1 Akten in dieser Übergabedatei gefunden.", Seiten(0))
        Assert.Contains("Wenn Sie nun auf ""Fertigstellen"" klicken, werden insgesamt 1 neue Akte gespeichert.", Seiten(1))
        Assert.DoesNotContain("\rtf", String.Join(vbLf, Seiten))
    End Sub

End Class
