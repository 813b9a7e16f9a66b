' These tests drive the menu jobs as the main window does. Inside Bedienung.ImUI each test starts
' a job through Start_Protokolle with its numeric ID, finds controls with JobTests.Steuerelemente,
' presses buttons by index and waits with B.Warte. Results are copied into local variables and
' asserted only after ImUI returns. When a job asks for a case number while it starts, B.Danach is
' set up before Starte: its condition waits for frmDRNr to appear, and its action fills in the
' number and presses a button. The collection fixture D supplies the case files, and the asserts
' read back case history, printed PDFs or database rows.
Imports Workshop.GV.Protokolle

''' <summary>
''' The service jobs of the menu "EV" (Persönliche Zustellung, Post-ZU, Öffentliche Zustellung), the layout editor
''' (Protokolle erstellen) and the case-number dialog, run as the main window runs them.
''' </summary>
<Collection("GV")>
Public Class ZustellungTests
    ''' <summary>
    ''' The "GV" collection fixture is shared by every test in the collection. Each test therefore
    ''' creates its own case files through NeueAkte rather than relying on existing data.
    ''' </summary>
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    <Fact>
    Public Sub PersZU_93089_DrucktDieUrkundeJederAkteDesBereichs()
        ' Two cases in register DR1 form the range from A1 to A2 that one print run must cover.
        Dim A1 As DRAkte = D.NeueAkte("Amtsgericht Köln", "Petra Persönlich", eSperren.DR1)
        Dim A2 As DRAkte = D.NeueAkte("Amtsgericht Köln", "Paul Persönlich", eSperren.DR1)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Protokolle, 93089)
                Dim F As WSFormUC = B.Fenster(Of frmPersZU)()
                ' If the form did not open, the failure message lists every message the job
                ' produced, joined by " | ".
                Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                Dim DR As GV.wsGVControls.wsDR = JobTests.Steuerelemente(F).OfType(Of GV.wsGVControls.wsDR).Single
                DR.DRRegister = eSperren.DR1
                DR.DRNr = A1.DRNr
                ' Only the running number goes into BisDRNr. CInt drops leading zeros from the
                ' first four characters, so a DRNr of "001224" gives "12".
                DR.BisDRNr = CStr(CInt(Left(A2.DRNr, 4)))
                F.PerformButtonClick(0)                         ' OK: druckt
                B.Warte()
            End Sub)
        ' Each case's history must hold its own print entry, which shows that both ends of the
        ' range were printed.
        Assert.Contains("Druck Pers.-ZU an Petra Persönlich, Hohe Straße 12, 50667 Köln", JobTests.Vorgaenge(A1))
        Assert.Contains("Druck Pers.-ZU an Paul Persönlich, Hohe Straße 12, 50667 Köln", JobTests.Vorgaenge(A2))
    End Sub

    <Fact>
    Public Sub PersZU_93089_DieUrkundeTraegtKeinenPlatzhalter()
        Dim A As DRAkte = D.NeueAkte("Amtsgericht Köln", "Dora Datumlos", eSperren.DR1)
        ' Seit is taken before the job runs, so only PDFs written from that moment on (with one
        ' second of slack) are read.
        Dim Seit As Date = Now
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Protokolle, 93089)
                Dim F As WSFormUC = B.Fenster(Of frmPersZU)()
                Dim DR As GV.wsGVControls.wsDR = JobTests.Steuerelemente(F).OfType(Of GV.wsGVControls.wsDR).Single
                DR.DRRegister = eSperren.DR1
                DR.DRNr = A.DRNr
                F.PerformButtonClick(0)                         ' OK: druckt auf den Standarddrucker (CUPS-PDF)
                B.Warte()
            End Sub)
        ' cups-pdf writes to ~/PDF of the user in /etc/passwd.
        Dim Ordner As String = Path.Combine(File.ReadAllLines("/etc/passwd").Select(Function(Z) Z.Split(":"c)).First(Function(F) F(0) = Environment.UserName)(5), "PDF")
        Dim Text As String = Nothing, Ende As Date = Now.AddSeconds(60)
        ' The PDF appears after the job has returned, so the folder is polled every 500 ms for up
        ' to 60 seconds.
        Do
            Threading.Thread.Sleep(500)
            For Each Datei As String In Directory.GetFiles(Ordner, "*.pdf").Where(Function(F) File.GetLastWriteTime(F) >= Seit.AddSeconds(-1))
                ' pdftotext with "-" as the output writes the text to standard output, which is
                ' read here. Only a PDF that contains this case's name is kept, so other PDFs in
                ' the folder do not count.
                Using P As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & Datei & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                    Dim T As String = P.StandardOutput.ReadToEnd
                    If T.Contains("Dora Datumlos") Then Text = T
                End Using
            Next
        Loop Until Text IsNot Nothing OrElse Now > Ende
        Assert.NotNull(Text)
        ' The test treats « in the printed text as a placeholder that was left unfilled.
        Assert.DoesNotContain("«", Text)
    End Sub

    <Fact>
    Public Sub PostZU_93090_DrucktBeimErstenDruckenUndSchliesst()
        Dim A As DRAkte = D.NeueAkte("Amtsgericht Bonn", "Paula Post", eSperren.DR1)
        Dim Offen As Boolean = True
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Protokolle, 93090)
                Dim F As frmPostZU = B.Fenster(Of frmPostZU)()
                Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                Dim DR As GV.wsGVControls.wsDR = JobTests.Steuerelemente(F).OfType(Of GV.wsGVControls.wsDR).Single
                DR.DRRegister = eSperren.DR1
                DR.DRNr = A.DRNr
                ' The case is loaded before Drucken is pressed; Drucken is pressed without opening
                ' the options first.
                DR.ReadData()                                   ' F10: die Akte lesen
                B.Warte()
                F.PerformButtonClick(0)                         ' Drucken, the options never opened
                B.Warte()
                ' After the first print the form must still be enabled; on failure the collected
                ' messages explain why.
                Assert.True(F.Enabled, String.Join(" | ", B.Meldungen))
                F.PerformButtonClick(2)                         ' Schließen
                B.Warte()
                ' Offen is true only if a frmPostZU is still found after Schließen.
                Offen = B.Fenster(Of frmPostZU)() IsNot Nothing
            End Sub)
        ' A history entry starting with "Post-ZU" is the proof that the first Drucken printed.
        Assert.Contains(JobTests.Vorgaenge(A), Function(V) V.StartsWith("Post-ZU"))
        Assert.False(Offen)
    End Sub

    <Fact>
    Public Sub PostZU_93090_NimmtDieUhrzeitDerVAKAlsUhrzeitAn()
        Dim Angenommen As Boolean, Uhrzeit As String = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Protokolle, 93090)
                Dim F As frmPostZU = B.Fenster(Of frmPostZU)()
                Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                Dim T As Editfield = JobTests.Steuerelemente(F).OfType(Of Editfield).First(Function(x) x.Name = "txtUhrzeitVAK")
                T.Text = "14:45"
                ' EingabeChecken returns whether the input was accepted. Text is read afterwards,
                ' so a check that rewrote the time would fail at the compare below.
                Angenommen = T.EingabeChecken()                 ' as leaving the field checks it
                Uhrzeit = T.Text
                F.PerformButtonClick(2)                         ' Schließen
                B.Warte()
            End Sub)
        Assert.True(Angenommen)
        Assert.Equal("14:45", Uhrzeit)
    End Sub

    <Fact>
    Public Sub OeffentlicheZustellung_93115_FragtDieAkteAbUndOeffnetDenAssistenten()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Olga Unbekannt", eSperren.DR2)
        Dim Titel As String = Nothing
        Bedienung.ImUI(
            Sub(B)
                ' The handler is set up before Starte because the case-number dialog opens while
                ' job 93115 starts.
                B.Danach(Function() B.Fenster(Of GV.Funktionen.frmDRNr)() IsNot Nothing,
                         Sub()
                             Dim F As GV.Funktionen.frmDRNr = B.Fenster(Of GV.Funktionen.frmDRNr)()
                             Dim DR As GV.wsGVControls.wsDR = JobTests.Steuerelemente(F).OfType(Of GV.wsGVControls.wsDR).Single
                             DR.DRNr = A.DRNr
                             F.PerformButtonClick(0)
                         End Sub)
                B.Starte(New Start_Protokolle, 93115)
                ' With ?. the title stays Nothing if no assistant opened, so the assert fails as a
                ' mismatch instead of throwing.
                Titel = B.Fenster(Of frmWSAssistent)()?.FindForm.Text
            End Sub)
        Assert.Equal("Öffentliche Zustellung zu " & A.SchoenDRNr, Titel)
    End Sub

    <Fact>
    Public Sub DRNr_EineNummerUeberDerLetztenAkteWirdAbgewiesen()
        ' A DR2 case is created so that the year has a last case to stay above.
        D.NeueAkte("Stadtwerke Köln GmbH", "Lars Letzter", eSperren.DR2)
        Dim Angenommen As Boolean = True, Offen As Boolean
        Bedienung.ImUI(
            Sub(B)
                ' Above the last case of the year: the dialog steps back one year only and keeps the number from OK.
                B.Danach(Function() B.Fenster(Of GV.Funktionen.frmDRNr)() IsNot Nothing,
                         Sub()
                             Dim F As GV.Funktionen.frmDRNr = B.Fenster(Of GV.Funktionen.frmDRNr)()
                             Dim DR As GV.wsGVControls.wsDR = JobTests.Steuerelemente(F).OfType(Of GV.wsGVControls.wsDR).Single
                             ' "9999" plus the last two characters of GVDatum forms running number
                             ' 9999 in the current year. A GVDatum ending in "24" gives "999924".
                             DR.DRNr = "9999" & Right(Allgemein.GVDatum, 2)
                             DR.ReadData()                      ' F10, as Enter checks it
                             ' Rejection is read right after ReadData: OK must be false while the
                             ' dialog stays visible.
                             Angenommen = F.OK
                             Offen = F.Visible
                             ' Abbrechen closes the dialog so that Starte can return.
                             F.PerformButtonClick(1)            ' Abbrechen
                         End Sub)
                B.Starte(New Start_Protokolle, 93115)
            End Sub)
        Assert.False(Angenommen)
        Assert.True(Offen)
    End Sub

    <Theory>
    <InlineData(93080)>
    <InlineData(93115)>
    Public Sub DRNr_EineNummerOhneAkteWirdBeimOKMitMeldungAbgewiesen(ID As Integer)
        D.NeueAkte("Stadtwerke Köln GmbH", "Nora Nummer", eSperren.DR2)
        Dim Offen As Boolean, Assistent As Boolean = True, Meldungen As List(Of String) = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Danach(Function() B.Fenster(Of GV.Funktionen.frmDRNr)() IsNot Nothing,
                         Sub()
                             Dim F As GV.Funktionen.frmDRNr = B.Fenster(Of GV.Funktionen.frmDRNr)()
                             JobTests.Steuerelemente(F).OfType(Of GV.wsGVControls.wsDR).Single.DRNr = "9999" & Right(Allgemein.GVDatum, 2)
                             ' No ReadData here, so the check is the one that OK itself performs.
                             F.PerformButtonClick(0)            ' OK, no case under the number
                             B.Warte()
                             ' This counts only if the dialog is still visible and has not set OK.
                             Offen = F.Visible AndAlso Not F.OK
                             F.PerformButtonClick(1)            ' Abbrechen
                         End Sub)
                B.Starte(New Start_Protokolle, ID)
                ' Once the dialog is cancelled, the job must not go on to open its assistant.
                Assistent = B.Fenster(Of frmWSAssistent)() IsNot Nothing
                Meldungen = B.Meldungen
            End Sub)
        Assert.True(Offen, "Der Dialog ist nicht offen geblieben.")
        Assert.Contains(Meldungen, Function(M) M.Contains("ist nicht vorhanden"))
        Assert.False(Assistent)
    End Sub

    <Fact>
    Public Sub ProtokollErstellen_93010_SpeichertDasProtokollMitSeinemTextbaustein()
        Dim Baustein As String = Nothing, Gruppe As String = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Protokolle, 93010)
                Dim F As frmProtokollErstellen = B.Fenster(Of frmProtokollErstellen)()
                Assert.True(F IsNot Nothing, String.Join(" | ", B.Meldungen))
                Dim C As List(Of Control) = JobTests.Steuerelemente(F).ToList
                Dim P As ComboBox = C.OfType(Of ComboBox).First(Function(x) x.Name = "cmbProtokoll")
                Dim T As ComboBox = C.OfType(Of ComboBox).First(Function(x) x.Name = "cmbTextbaustein")
                ' The existing layout is selected first; if the name is missing, IndexOf returns
                ' -1 and the selection is cleared.
                P.SelectedIndex = P.Items.IndexOf("Zustellungsurkunde")
                C.OfType(Of Editfield).First(Function(x) x.Name = "txtPrtID").Text = "901"   ' new, under an ID of its own
                C.OfType(Of Editfield).First(Function(x) x.Name = "txtGruppe").Text = "10"
                ' The text block is chosen after the ID and group are typed, and it is the value
                ' checked on reopening.
                T.SelectedIndex = T.Items.IndexOf("Deckblatt DR")
                F.PerformButtonClick(0)                         ' OK: speichert
                B.Warte()
                ' Reopened: the new layout is listed with its group and text block.
                B.Starte(New Start_Protokolle, 93010)
                F = B.Fenster(Of frmProtokollErstellen)()
                C = JobTests.Steuerelemente(F).ToList
                P = C.OfType(Of ComboBox).First(Function(x) x.Name = "cmbProtokoll")
                ' Each entry is selected in turn until txtPrtID shows 901. If none matches, the
                ' last entry stays selected and the asserts fail.
                For i As Integer = 0 To P.Items.Count - 1
                    P.SelectedIndex = i
                    If C.OfType(Of Editfield).First(Function(x) x.Name = "txtPrtID").Text = "901" Then Exit For
                Next
                Gruppe = C.OfType(Of Editfield).First(Function(x) x.Name = "txtGruppe").Text
                Baustein = C.OfType(Of ComboBox).First(Function(x) x.Name = "cmbTextbaustein").Text
            End Sub)
        Assert.Equal("10", Gruppe)
        Assert.Equal("Deckblatt DR", Baustein)
    End Sub

    <Fact>
    Public Sub ProtokollErstellen_93010_ZeigtUndAendertDenDatenbausteinDesLayouts()
        Dim Gezeigt As String = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Protokolle, 93010)
                Dim F As frmProtokollErstellen = B.Fenster(Of frmProtokollErstellen)()
                Dim C As List(Of ComboBox) = JobTests.Steuerelemente(F).OfType(Of ComboBox).ToList
                Dim P As ComboBox = C.First(Function(x) x.Name = "cmbProtokoll"), T As ComboBox = C.First(Function(x) x.Name = "cmbTextbaustein")
                P.SelectedIndex = P.Items.IndexOf("Seriendruck E-ZU")   ' 411: the name row (text block 1) and a data row
                ' The combo is read straight after the layout is selected. It must show the
                ' layout's data block, not the name row.
                Gezeigt = T.Text
                T.SelectedIndex = T.Items.IndexOf("Zustellungsurkunde: Daten")
                F.PerformButtonClick(0)                         ' OK: speichert
                B.Warte()
            End Sub)
        Dim Bausteine As New List(Of Integer), Anzahl As Integer
        ' This reads the Overlay rows of layout 411 in order of Seite and ID, with Anzahl
        ' receiving the row count. Item is read before Read, so the reader is taken to be on the
        ' first row already.
        Dim RS As WSDatareader = WSAllgemeinCode.OpenWorkshopMDB("SELECT BausteinID FROM Overlay WHERE ProtokollID = 411 ORDER BY Seite, ID", Nothing, Nothing, Nothing, False, Anzahl)
        For i As Integer = 1 To Anzahl
            Bausteine.Add(clsRtm.IntVal(RS.Item("BausteinID")))
            RS.Read()
        Next
        Assert.Equal("Seriendruck E-ZU: Daten", Gezeigt)
        ' The first row keeps text block 1; only the data row takes the block chosen above.
        Assert.Equal({1, 2201}, Bausteine)
    End Sub

    <Fact>
    Public Sub VvzJuristisch_95300_DrucktAufPapierMitDerPDFKopie()
        ' No register is passed here, unlike the cases in the other tests.
        Dim A As DRAkte = D.NeueAkte("Finanzamt Köln", "Papier Bau GmbH")
        Dim Meldungen As List(Of String) = Nothing, Seiten As List(Of String) = Nothing
        ' The option is set before the job starts, so the preview contains the certificate page.
        clsRtm.BoolOption(clsCommon.PROG_ID & "\Vvz juristisch", "Bescheinigung") = True    ' with the certificate
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Protokolle, 95300)
                Dim L As frmList = B.Fenster(Of frmList)()
                Assert.True(L IsNot Nothing, String.Join(" | ", B.Meldungen))
                ' The handler is set up before Neu, because Neu asks for the case file first.
                B.Danach(Function() B.Fenster(Of GV.Funktionen.frmDRNr)() IsNot Nothing,
                         Sub()
                             Dim F As GV.Funktionen.frmDRNr = B.Fenster(Of GV.Funktionen.frmDRNr)()
                             JobTests.Steuerelemente(F).OfType(Of GV.wsGVControls.wsDR).Single.DRNr = A.DRNr
                             F.PerformButtonClick(0)
                         End Sub)
                L.PerformButtonClick(5)                         ' Neu: the case file, then "mark as legal person?" Ja
                Dim W As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Assert.True(W IsNot Nothing, String.Join(" | ", B.Meldungen))
                W.Text(2) = "Köln"                              ' Sitz
                ' Weiter is clicked until PageNr reaches AnzahlSchritte, that is, the assistant's
                ' last step.
                Do While W.PageNr < W.AnzahlSchritte
                    B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                Loop
                B.Klick(103)                                    ' Vorschau, with the certificate
                ' The preview pages are captured before Fertigstellen; the certificate is expected
                ' to be the last page.
                Seiten = B.Vorschauseiten()
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)  ' Fertigstellen: prints on paper, then saves
                ' This wait is longer than usual because finishing both prints and saves the PDF
                ' copy.
                B.Warte(1000)
                Meldungen = B.Meldungen
            End Sub)
        ' A message about a failed PDF would mean the paper print went through but the copy was
        ' not written.
        Assert.DoesNotContain(Meldungen, Function(M) M.StartsWith("Die Erstellung der PDF-Datei ist fehlgeschlagen."))
        ' The PDF copy has to be in the case's DocPath.
        Assert.NotEmpty(Directory.GetFiles(A.DocPath, "Vermögensverzeichnis*.pdf"))
        Dim Bescheinigung As String = Seiten.Last
        ' The register prefix must appear exactly once, followed by the six-digit form of the case
        ' number.
        Assert.Contains("DR-II " & Allgemein.MachDRNr6st(A.DRNr), Bescheinigung)
        Assert.DoesNotContain("DR-II DR-II", Bescheinigung)
    End Sub

End Class
