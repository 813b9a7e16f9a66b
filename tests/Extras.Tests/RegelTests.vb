''' <summary>The rules the jobs rest on: a backup restores the data area; the number adjustment resets the numbers.</summary>
<Collection("GV")>
Public Class RegelTests
    ''' <summary>
    ''' The data area of the "GV" collection, shared with the other test classes in it, so case
    ''' files written here stay in the same App_DataDir.
    ''' </summary>
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    <Fact>
    Public Sub Datensicherung_SichertUndSpeichertZurueck()
        Dim Ziel As String = Path.Combine(D.Ordner, "Sicherung")
        Dim Akte As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Erika Musterfrau", "Hohe Straße 12", "50667 Köln")
        ' The register's name is "DRII" plus the last two digits of the GV date, the same year
        ' NeueAkte numbers the case under; a GV date ending in "24" gives DRII24.GVReg. Its bytes
        ' are kept for the comparison after the restore.
        Dim Register As String = Path.Combine(WSStart.App_DataDir, "DRII" & Right(Allgemein.GVDatum, 2) & ".GVReg")
        Dim Inhalt As Byte() = File.ReadAllBytes(Register)
        ' A file under Dok, so the archive check below can show that this folder is left out of
        ' the backup.
        Directory.CreateDirectory(Path.Combine(WSStart.App_DataDir, "Dok"))
        File.WriteAllText(Path.Combine(WSStart.App_DataDir, "Dok", "Brief.pdf"), "nicht in der Sicherung")
        Allgemein.CloseAll()

        ' 99010: backup without the choice of mode, to a folder that the wizard creates.
        Bedienung.ImUI(
            Sub(B)
                B.Starte(99010)
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)      ' Modus
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)      ' Hinweis
                ' Field 4 takes the target folder; it is set only after the two Weiter clicks have
                ' brought up that page.
                B.Fenster(Of frmWSAssistent)().Text(4) = Ziel     ' Speicherort
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)   ' Einpacken
                Assert.Contains("Datensicherung fertig", B.Fenster(Of frmWSAssistent)().Titeltext)
                B.Schliesse()
            End Sub)
        ' All three files must lie in the target folder after the backup.
        For Each Datei As String In {"Backup.zip", "Backup.dir", "Sicher.tim"}
            Assert.True(File.Exists(Path.Combine(Ziel, Datei)), Datei)
        Next
        Using Z As IO.Compression.ZipArchive = IO.Compression.ZipFile.OpenRead(Path.Combine(Ziel, "Backup.zip"))
            ' Entry names are relative to the data area: the register lies at the top and nothing
            ' under Dok/ was packed.
            Assert.Contains(Z.Entries, Function(E) E.FullName = Path.GetFileName(Register))
            Assert.DoesNotContain(Z.Entries, Function(E) E.FullName.StartsWith("Dok/"))
        End Using
        ' The first entry of Allgemein.Sicherung must hold clsCommon.DA8 after the backup.
        Assert.Equal(clsCommon.DA8, Allgemein.Sicherung.Item(1))
        Assert.False(File.Exists(Path.Combine(Ziel, "test.tst")))
        Assert.False(File.Exists(Path.Combine(WSStart.App_DataDir, "WSUser.Reg")))

        ' The register is lost; 99011 restores it from the backup.
        Allgemein.CloseAll()
        ' The data files are closed first, so the register can be deleted; the restore must bring
        ' it back.
        File.Delete(Register)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(99011)
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)      ' Modus
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)      ' Hinweis
                B.Fenster(Of frmWSAssistent)().Text(4) = Ziel     ' Quelle
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                ' Bedienung answers the confirmation box with Antwort, "&Ja" by default, and keeps
                ' its text in Meldungen for the check below.
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)   ' Auspacken, "wirklich?" - Ja
                Dim A As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                ' With errors, the second element lists the files that were not restored.
                Assert.True(A.Titeltext.Contains("Datenrückspeicherung fertig"), A.Titeltext & ": " & If(A.Elemente > 1, String.Join(", ", CType(A.Data(2).Data, String())), ""))
                B.Schliesse()
                Assert.Contains(B.Meldungen, Function(M) M.Contains("Rückspeicherung jetzt wirklich"))
            End Sub)
        ' The register must be byte for byte as before the loss, and reading the case back by its
        ' DRNr shows it is usable.
        Assert.Equal(Inhalt, File.ReadAllBytes(Register))
        Dim Gelesen As New DRAkte
        Gelesen.Lesen(Enums.eSperren.DR2, Akte.DRNr)
        Assert.Equal("Erika Musterfrau", Gelesen.Schuldner(1).Name1)
    End Sub

    <Fact>
    Public Sub Nummernanpassung_SetztDRIIUndLastschriftenlisteZurueck()
        Dim Jahr As Integer = CInt(Right(Allgemein.GVDatum, 2))
        D.NeueAkte("Stadtwerke Köln GmbH", "Max Mustermann", "Schildergasse 5", "50667 Köln")
        ' Both list numbers are committed with values other than 1, so the reset of the one and
        ' the keeping of the other can be told apart.
        Allgemein.KB2.ListNrLastschriften = 7
        Allgemein.KB2.ListNrUeberweisungen = 4
        Allgemein.KB2.Commit()
        Assert.True(Allgemein.Register.LetzteAkte(Enums.eSperren.DR2, Jahr) > 0)

        Bedienung.ImUI(
            Sub(B)
                B.Starte(99017)
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)      ' Warnung
                Dim A As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                ' The caption of element 5 shows the number 7 committed above.
                Assert.Contains("Lastschriftenliste auf Nr. 1 zurücksetzen (Aktuell: 7)", A.Data(5).Caption)
                ' Only fields 1 and 5 get "1"; the checks after the run show DR-II and the
                ' Lastschriften reset while the Überweisungen stay at 4.
                A.Text(1) = "1"                                   ' DR-II
                A.Text(5) = "1"                                   ' Lastschriftenliste
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)   ' Zusammenfassung
                ' After the summary no wizard window is left, unlike the backup, which needed
                ' Schliesse.
                Assert.Null(B.Fenster(Of frmWSAssistent)())
            End Sub)
        Allgemein.CloseAll()
        ' The year's DR-II registers are gone, not just emptied, and LetzteAkte for that year
        ' falls to 0.
        Assert.Empty(Directory.GetFiles(WSStart.App_DataDir, "DRII" & Jahr & "*.GVReg"))
        Assert.Equal(0, Allgemein.Register.LetzteAkte(Enums.eSperren.DR2, Jahr))
        Assert.Equal(1, Allgemein.KB2.ListNrLastschriften)
        Assert.Equal(4, Allgemein.KB2.ListNrUeberweisungen)
        ' The adjustment must leave NoStart unset.
        Assert.False(WSStart.MyApplication.NoStart)
    End Sub

End Class
