' Runs menu entries of the DR and field-service plug-ins inside Bedienung.ImUI, the way the main
' window starts them, and checks what they produce. Each test first writes its own case files
' through the shared Datenbereich. It then drives the windows by control name or button index,
' collects the preview pages as text, and makes its asserts after the UI block returns. Every test
' in the collection shares the register, so ranges are narrowed to the test's own file numbers and
' texts are matched by content.
Imports Workshop.GV.DR
Imports Workshop.GV.Aussen

''' <summary>
''' Each menu entry of Start_DR and Start_Aussen, run as the main window runs it (GetMenuComponent and
''' Go), on case files made here; the result is read from the print preview, the list or the files.
''' </summary>
<Collection("GV")>
Public Class JobTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    ''' <summary>
    ''' Returns the first control of that name anywhere under C, nested ones included. When there is
    ''' none, Find returns an empty array, the index throws, and the test fails at that point.
    ''' </summary>
    Private Shared Function Knopf(C As Control, Name As String) As Control
        Return C.Controls.Find(Name, True)(0)
    End Function

    <Fact>
    Public Sub DR2Drucken_91202_DrucktDieRegisterseite()
        Dim A1 As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Erika Musterfrau")
        Dim A2 As DRAkte = D.NeueAkte("Sparkasse Bonn", "Hans Meier")
        Dim Seiten As List(Of String) = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_DR, 91202)
                ' Von/Bis: the two new case files (the register holds the files of the other tests too).
                B.Fenster(Of frmWSAssistent)().Text(2) = CStr(CInt(Left(A1.DRNr, 4)))
                B.Fenster(Of frmWSAssistent)().Text(3) = CStr(CInt(Left(A2.DRNr, 4)))
                B.Klick(101)        ' Vorschau
                Seiten = B.Vorschauseiten()
                B.VorschauAblegen()
            End Sub)
        ' Ten case files to a page: the two may lie on two pages.
        Assert.InRange(Seiten.Count, 1, 2)
        Dim Seite As String = String.Join(vbLf, Seiten)
        Assert.Contains("Dienstregister II - Jahrgang " & Right(Allgemein.GVDatum, 2), Seite)
        Assert.Contains("Seite ", Seite)
        ' The register shows a file as number/year, so DRNr 003124 appears as 31/24.
        Assert.Contains(CInt(Left(A1.DRNr, 4)) & "/" & Right(A1.DRNr, 2), Seite)
        Assert.Contains("Stadtwerke Köln GmbH", Seite)
        Assert.Contains("Hans Meier", Seite)
    End Sub

    <Fact>
    Public Sub DR1Drucken_91105_DrucktDieSeiteDesDR1()
        ' Of the shown tests only this one writes to DR I, which is why the preview is expected to
        ' hold a single page.
        D.NeueAkte("Amtsgericht Köln", "Paul Protest", eSperren.DR1)
        Dim Seiten As List(Of String) = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_DR, 91105)
                B.Klick(101)
                Seiten = B.Vorschauseiten()
            End Sub)
        ' Assert.Single fails on zero pages or on several, and otherwise returns the one page.
        Dim Seite As String = Assert.Single(Seiten)
        Assert.Contains("Dienstregister I - Jahrgang", Seite)
        Assert.Contains("Paul Protest", Seite)
    End Sub

    <Fact>
    Public Sub History_91120_ZeigtUndDrucktDieHistoryDerAkte()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Erika History")
        A.History.Add("N", "Zahlungsaufforderung an Schuldner")
        A.History.Add("P", "Protokoll Pfändung")
        Assert.True(A.Schreiben())
        Dim Zeilen As New List(Of String), Seiten As List(Of String) = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_DR, 91120, New Dictionary(Of String, Object) From {{"Akte", A}})
                Dim L As frmList = B.Fenster(Of frmList)()
                ' Column 4 holds each entry's text. The rows are read before the preview, so their
                ' order is the grid's.
                For i As Integer = 0 To L.GridRows - 1
                    Zeilen.Add(L.CellText(i, 4))
                Next
                L.PerformButtonClick(0)     ' Vorschau
                B.Warte()
                Seiten = B.Vorschauseiten()
            End Sub)
        ' Both entries must appear, in the order in which they were added.
        Assert.Equal({"Zahlungsaufforderung an Schuldner", "Protokoll Pfändung"}, Zeilen)
        Assert.Contains("History zu " & A.SchoenDRNr(False), Seiten(0))
        Assert.Contains("Protokoll Pfändung", Seiten(0))
    End Sub

    <Fact>
    Public Sub Saldenliste_91007_FindetSchuldnerUndDrucktSalden()
        ' Two files share the searched debtor name under different creditors and a third file does
        ' not, so the search must find exactly two.
        D.NeueAkte("Stadtwerke Köln GmbH", "Otto Saldo")
        D.NeueAkte("Sparkasse Bonn", "Otto Saldo")
        D.NeueAkte("Sparkasse Bonn", "Anna Anders")
        Dim Treffer As Integer, Seiten As List(Of String) = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_DR, 91007)
                Dim F As frmSchuldnerSuche = B.Fenster(Of frmSchuldnerSuche)()
                Knopf(F, "txtName").Text = "Saldo"
                CType(Knopf(F, "optUebersicht0"), RadioButton).Checked = True     ' Schnellübersicht
                F.PerformButtonClick(4)     ' Starten
                B.Warte()
                Treffer = CType(Knopf(F, "lView"), ListView).Items.Count
                ' Checked inside the UI block so that a wrong count stops the test before
                ' printing, with the info label and the collected messages as the failure text.
                Assert.True(Treffer = 2, Knopf(F, "lblInfo").Text & " " & String.Join(" | ", B.Meldungen))
                F.PerformButtonClick(3)     ' Drucken: Druckerauswahl der Saldenliste
                B.Klick(100)                ' Vorschau
                Seiten = B.Vorschauseiten()
            End Sub)
        Assert.Equal(2, Treffer)
        Assert.Contains("Stadtwerke Köln GmbH", String.Join(vbLf, Seiten))
        Assert.Contains("Gesamtsumme", String.Join(vbLf, Seiten))
        ' The debtor that does not match must not appear in the balance list.
        Assert.DoesNotContain("Anna Anders", String.Join(vbLf, Seiten))
    End Sub

    <Fact>
    Public Sub AnfrageStaatsanwalt_91008_SchreibtDenBriefMitDerListe()
        D.NeueAkte("Stadtwerke Köln GmbH", "Stefan Strafe")
        Dim Seiten As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_DR, 91008)
                Dim F As frmSchuldnerSuche = B.Fenster(Of frmSchuldnerSuche)()
                Knopf(F, "txtName").Text = "Strafe"
                With CType(Knopf(F, "wsAdresse"), wsAdr)
                    .Name1 = "Staatsanwaltschaft Köln"
                    .Strasse = "Am Justizzentrum 13"
                    .PLZOrt = "50939 Köln"
                End With
                F.PerformButtonClick(4)     ' Starten
                B.Warte()
                ' The wizard is modal: its pages are worked by the timer while Drucken waits.
                Dim Assi As Func(Of frmWSAssistent) = Function() B.Fenster(Of frmWSAssistent)()
                ' Each step waits for its wizard page. The first also waits for the wizard to
                ' exist, since the wizard appears only after the Drucken click below.
                B.Danach(Function() Assi() IsNot Nothing AndAlso Assi().PageNr = 1, Sub() Assi().PerformButtonClick(2))
                B.Danach(Function() Assi().PageNr = 2, Sub() Assi().PerformButtonClick(2))
                B.Danach(Function() Assi().PageNr = 3,
                         Sub()
                             ' Ergänzung zum Anschreiben: clicked into, then typed key by key (WM_CHAR).
                             Dim Ergaenzung As Control = Knopf(Knopf(Assi(), "5"), "ExtendedRTFBox")
                             Ergaenzung.Focus()
                             B.Warte()
                             For Each Zeichen As Char In "Bitte um Mitteilung des Aktenzeichens."
                                 ' Control.WndProc is protected, so it is called by reflection.
                                 ' Each character goes in as message &H102 with its code in
                                 ' wParam, the way typing delivers it.
                                 GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ergaenzung, {Message.Create(Ergaenzung.Handle, &H102, New IntPtr(AscW(Zeichen)), IntPtr.Zero)})
                             Next
                             Assi().PerformButtonClick(100)     ' Vorschau
                             B.Warte()
                             Seiten.AddRange(B.Vorschauseiten())
                             ' Cancelled after the preview, so the letter is checked from the
                             ' preview only and nothing reaches a printer.
                             Assi().PerformButtonClick(1)       ' Abbrechen
                         End Sub)
                F.PerformButtonClick(3)     ' Drucken
            End Sub)
        Dim Alles As String = String.Join(vbLf, Seiten)
        Assert.Contains("Staatsanwaltschaft Köln", Alles)
        Assert.Contains("Stefan Strafe", Alles)
        ' The letter with the list of the cases, besides the annex.
        Assert.Contains("anbei eine Aufstellung der bei mir zwischen dem 01.01." & Right(Allgemein.GVDatum, 4), Alles)
        Assert.Contains("Stadtwerke Köln GmbH", Alles)
        Assert.Contains("Bitte um Mitteilung des Aktenzeichens.", Alles)
    End Sub

    <Fact>
    Public Sub Uebergabeverhandlung_91006_DrucktDieUebergabeUndLeertDieListe()
        Dim A1 As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Ulla Uebergabe")
        Dim A2 As DRAkte = D.NeueAkte("Sparkasse Bonn", "Udo Uebergabe")
        ' Danach starts at -1, so a run that never reaches the count after the handover fails with
        ' -1 rather than passing as an empty list.
        Dim Liste As Integer, Danach As Integer = -1, Seiten As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_DR, 91006)
                Dim L As frmDRList = B.Fenster(Of frmDRList)()
                Dim DR As Control = Knopf(L, "wsDR")
                Knopf(DR, "txtVonDR").Text = CStr(CInt(Left(A1.DRNr, 4)))
                Knopf(DR, "txtBisDR").Text = CStr(CInt(Left(A2.DRNr, 4)))
                CType(Knopf(DR, "btnOK"), Button).PerformClick()
                B.Warte()
                Liste = CType(Knopf(L, "lstView"), ListView).Items.Count
                Dim Assi As Func(Of frmWSAssistent) = Function() B.Fenster(Of frmWSAssistent)()
                ' Waits only for the wizard to appear. The wizard opens from the Übergeben click
                ' below and is filled, previewed and finished in one step.
                B.Danach(Function() Assi() IsNot Nothing,
                         Sub()
                             Assi().Text(2) = "Gerichtsvollzieherin Erika Nachfolger"
                             Assi().PerformButtonClick(101)     ' Vorschau
                             Seiten.AddRange(B.Vorschauseiten())
                             Assi().PerformButtonClick(0)       ' Fertigstellen
                         End Sub)
                L.PerformButtonClick(6)     ' Übergeben
                B.Warte()
                Danach = CType(Knopf(L, "lstView"), ListView).Items.Count
            End Sub)
        ' Both files of the Von/Bis range are in the list before the handover and none after it,
        ' and the file DRII.UGW is gone from the data folder.
        Assert.Equal(2, Liste)
        Dim Seite As String = Assert.Single(Seiten)
        Assert.Contains("Übergabeverhandlung", Seite)
        Assert.Contains("Erika Nachfolger", Seite)
        Assert.Contains(A1.SchoenDRNr, Seite)
        Assert.Contains("Udo Uebergabe", Seite)
        Assert.Equal(0, Danach)
        Assert.False(File.Exists(Path.Combine(WSStart.App_DataDir, "DRII.UGW")))
    End Sub

    <Fact>
    Public Sub Sammeleintragung_91010_ListetDieSchuldner()
        Dim A1 As DRAkte = D.NeueAkte("Finanzamt Köln", "Sabine Sammel")
        Dim A2 As DRAkte = D.NeueAkte("Finanzamt Bonn", "Simon Sammel")
        Dim Zeilen As New List(Of String), Titel As String = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_DR, 91010)
                Dim L As frmDRList = B.Fenster(Of frmDRList)()
                Titel = L.FindForm.Text
                Dim DR As Control = Knopf(L, "wsDR")
                Knopf(DR, "txtVonDR").Text = CStr(CInt(Left(A1.DRNr, 4)))
                Knopf(DR, "txtBisDR").Text = CStr(CInt(Left(A2.DRNr, 4)))
                CType(Knopf(DR, "btnOK"), Button).PerformClick()
                B.Warte()
                For Each I As ListViewItem In CType(Knopf(L, "lstView"), ListView).Items
                    Zeilen.Add(I.SubItems(1).Text & " ./. " & I.SubItems(2).Text)
                Next
            End Sub)
        Assert.Contains("Sammelanfrage BzSt", Titel)
        ' SubItems 1 and 2 each end in a space, which gives the doubled space before the
        ' separator; the rows come in the order in which the files were created.
        Assert.Equal({"Finanzamt Köln  ./. Sabine Sammel ", "Finanzamt Bonn  ./. Simon Sammel "}, Zeilen)
    End Sub

    <Fact>
    Public Sub Deckblatt_97402_DrucktDasDeckblattDesRegisters()
        D.NeueAkte("Stadtwerke Köln GmbH", "Dora Deckblatt")
        Dim Seiten As List(Of String) = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_DR, 97402)
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)    ' Einstellungen: Weiter
                B.Klick(101)                                    ' Ergebnis: Vorschau
                Seiten = B.Vorschauseiten()
            End Sub)
        Dim Alles As String = String.Join(vbLf, Seiten)
        Assert.Contains("Deckblatt DR II", Alles)
        ' The cover sheet must give the highest DR II number of the current year as its count of
        ' new entries.
        Assert.Contains("Neueintragungen im Zeitraum: " & Allgemein.Register.LetzteAkte(eSperren.DR2, CInt(Right(Allgemein.GVDatum, 2))), Alles)
    End Sub

    <Fact>
    Public Sub Aussendienst_71300_DrucktProtokolleUndMitteilungen()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Adam Aussen")
        ' The test needs a field-service setting other than adKEIN.
        Assert.NotEqual(Aussendienst.eAD.adKEIN, Aussendienst.Lormeza)
        Dim Ordner As String = Path.Combine(Allgemein.ADDir, Aussendienst.DIR_ADRESULT)
        Directory.CreateDirectory(Ordner)
        ' Both pages are spooled into this one file in the field service's results folder.
        Dim Spool As String = Path.Combine(Ordner, "Tour1.spl")
        ' A record page and a notice, spooled by the field service as clsADSeite writes them.
        Dim P As New clsADSeite With {.Seite = 1, .SeitenTitel = "Pfändungsprotokoll", .Params = "/Akte:" & A.DRNr & " /Register:2"}
        P.Add("S01")
        P.Add("@FONT,Arial")
        P.AddText(30, 20, "Pfändungsprotokoll in der Sache " & A.SchoenDRNr, 14, 1)
        P.AddText(45, 20, "Der Schuldner Adam Aussen wurde angetroffen.", 10)
        P.LinieMM(50, 20, 50, 190)
        Assert.True(P.SpoolToNamedFile(Spool))
        ' No Seite is set for the notice. Its Params add /Adresse:S and /PDF, and the test later
        ' expects a PDF in the case's document folder.
        Dim M As New clsADSeite With {.SeitenTitel = "Mitteilung", .Params = "/Akte:" & A.DRNr & " /Register:2 /Adresse:S /PDF"}
        M.Add(".")
        M.Add("@TEXT")
        M.Add("Sehr geehrter Herr Aussen, ich habe Sie heute nicht angetroffen.")
        ' Appended to the same spool file, after the record page.
        Assert.True(M.SpoolToNamedFile(Spool))

        Dim Seiten As List(Of String) = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Aussen, 71300)
                B.Klick(101)                                        ' Vorschau
                Seiten = B.Vorschauseiten()
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)      ' Fertigstellen
            End Sub)
        ' Exactly one preview page is expected, holding the record page's two lines.
        Dim Seite As String = Assert.Single(Seiten)
        Assert.Contains("Pfändungsprotokoll in der Sache " & A.SchoenDRNr, Seite)
        Assert.Contains("Der Schuldner Adam Aussen wurde angetroffen.", Seite)
        ' Finishing the job removes the spool file and leaves at least one PDF in the case's
        ' document folder.
        Assert.False(File.Exists(Spool))
        Assert.NotEmpty(Directory.GetFiles(A.DocPath, "*.pdf"))
    End Sub
End Class
