' Each test starts a job of Start_Funktionen inside Bedienung.ImUI, works its window by clicks,
' keys, field texts and helper handlers, and then checks what stays behind: the deletion list and
' its files, EGVP message folders and settings, a registry value, control bounds, a field's text,
' or PDF keywords. Allgemein.LoeschListe, Allgemein.Schalter and NoStart are shared across tests,
' so the tests that change them restore or empty them in Finally. The same goes for
' govello20.properties in the user profile and the import subfolders, which the EGVP tests remove
' even when an assert fails.
Imports Workshop.GV.Funktionen

''' <summary>
''' What the user answers, chooses and types in the jobs of Start_Funktionen reaches the result: the
''' Ja of a question, the option picked, a name typed into a field, the file chosen in the dialog.
''' (Part of JobTests, whose mailbox, postcode and file dialog helpers they use.)
''' </summary>
Partial Public Class JobTests

    <Fact>
    Public Sub Loeschliste_91009_EntferntUndLoeschtNachJa()
        Dim Bleibt As String = Path.Combine(D.Ordner, "Bleibt.txt"), Weg As String = Path.Combine(D.Ordner, "Weg.txt")
        File.WriteAllText(Bleibt, "1")
        File.WriteAllText(Weg, "2")
        Allgemein.LoeschListe.Add(MakeArrayStr(Bleibt, Allgemein.GVDatum), True)
        Allgemein.LoeschListe.Add(MakeArrayStr(Weg, Allgemein.GVDatum), True)
        ' Starting at -1 means a run that never reaches the count fails the check against 0.
        Dim Zeilen As Integer = -1
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Funktionen, 91009)
                Dim L As frmList = B.Fenster(Of frmList)()
                L.LVItem(0).Selected = True
                ' Button 4 removes only the list entry. Bleibt keeps its file, which the asserts
                ' below check.
                L.PerformButtonClick(4)     ' Entfernen: the first entry leaves the list, its file stays
                B.Warte()
                ' After the removal, row 0 holds Weg's entry, so the delete button removes that
                ' file and leaves both the window and LoeschListe empty.
                L.LVItem(0).Selected = True
                L.PerformButtonClick(5)     ' Löschen: the checked entry's file is deleted
                B.Warte()
                Zeilen = L.AnzahlEintraege
            End Sub)
        Assert.Equal(0, Zeilen)
        Assert.Equal(0, Allgemein.LoeschListe.Count)
        Assert.True(File.Exists(Bleibt))
        Assert.False(File.Exists(Weg))
    End Sub

    ''' <summary>With a cut-off date the entry not yet due is hidden: Entfernen takes the shown row's entry.</summary>
    <Fact>
    Public Sub Loeschliste_91009_EntferntMitStichtagDenGezeigtenEintrag()
        Dim Spaeter As String = Path.Combine(D.Ordner, "Spaeter.txt"), Faellig As String = Path.Combine(D.Ordner, "Faellig.txt")
        ' Spaeter falls due three months after GVDatum and is added first, so it is entry 1.
        ' Faellig is due today.
        Allgemein.LoeschListe.Add(MakeArrayStr(Spaeter, clsDatum.AddMonth(Allgemein.GVDatum, 3)), True)
        Allgemein.LoeschListe.Add(MakeArrayStr(Faellig, Allgemein.GVDatum), True)
        Dim Bleibt As String = Nothing
        Try
            Bedienung.ImUI(
                Sub(B)
                    ' With GVDatum as the Datum argument, only Faellig is shown. Row 0 is
                    ' therefore Faellig, and Spaeter must be the entry that remains.
                    B.Starte(New Start_Funktionen, 91009, New Dictionary(Of String, Object) From {{"Datum", Allgemein.GVDatum}})
                    Dim L As frmList = B.Fenster(Of frmList)()
                    L.LVItem(0).Selected = True
                    L.PerformButtonClick(4)     ' Entfernen
                    B.Warte()
                End Sub)
            ' The entry is read before Finally empties the list.
            Bleibt = Allgemein.LoeschListe.Item(1, 1)
        Finally
            ' The list is emptied and committed even when the job fails, so later tests start with
            ' no entries.
            Do While Allgemein.LoeschListe.Count > 0
                Allgemein.LoeschListe.Remove(1)
            Loop
            Allgemein.LoeschListe.Commit()
        End Try
        Assert.Equal(Spaeter, Bleibt)
    End Sub

    ''' <summary>In the forced mode of a state that demands the deletion (Auto) no remove button is offered: Delete drops no entry either.</summary>
    <Fact>
    Public Sub Loeschliste_91009_EntfImZwangsbetriebEntferntNichts()
        Dim Datei As String = Path.Combine(D.Ordner, "Pflicht.txt")
        File.WriteAllText(Datei, "1")
        Allgemein.LoeschListe.Add(MakeArrayStr(Datei, Allgemein.GVDatum), True)
        ' The state and NoStart are shared settings. They are saved here and put back in Finally.
        Dim Land As Declarations.eBundeslaender = Allgemein.Schalter.Bundesland, NoStart As Boolean = WSStart.MyApplication.NoStart
        Dim Anzahl As Integer = -1
        Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.Bayern
        Try
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(New Start_Funktionen, 91009, New Dictionary(Of String, Object) From {{"Auto", True}})
                    Dim L As frmList = B.Fenster(Of frmList)()
                    L.LVItem(0).Selected = True
                    ' In this mode the Delete key is the only remaining way to drop an entry, so
                    ' it is sent straight to the list.
                    L.PerformKeydown(L, New KeyEventArgs(Keys.Delete))
                    B.Warte()
                End Sub)
            Anzahl = Allgemein.LoeschListe.Count
        Finally
            Allgemein.Schalter.Bundesland = Land
            WSStart.MyApplication.NoStart = NoStart
            Do While Allgemein.LoeschListe.Count > 0
                Allgemein.LoeschListe.Remove(1)
            Loop
            Allgemein.LoeschListe.Commit()
        End Try
        ' One entry means the key press in the forced mode removed nothing.
        Assert.Equal(1, Anzahl)
    End Sub

    ''' <summary>Nothing stores a printer under the job's key: the preview takes the default printer.</summary>
    <Fact>
    Public Sub Loeschliste_91009_VorschauOhneGespeichertenDrucker()
        Dim Datei As String = Path.Combine(D.Ordner, "Vorgemerkt.txt")
        ' The file is never created; only its name has to appear in the preview.
        Allgemein.LoeschListe.Add(MakeArrayStr(Datei, Allgemein.GVDatum), True)
        Dim Seiten As New List(Of String)
        Try
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(New Start_Funktionen, 91009)
                    ' Button 2 of the list window opens the preview.
                    B.Fenster(Of frmList)().PerformButtonClick(2)     ' Vorschau
                    B.Warte()
                    Seiten.AddRange(B.Vorschauseiten())
                End Sub)
        Finally
            ' Only the single entry added above is removed before committing.
            Allgemein.LoeschListe.Remove(1)
            Allgemein.LoeschListe.Commit()
        End Try
        Assert.Contains("Vorgemerkt.txt", String.Join(vbLf, Seiten))
    End Sub

    <Fact>
    Public Sub AnfrageEMA_91218_ZeigtDieAngabenZeilenweise()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Emma Zeile")
        ' EGVPPostfach prepares the mailbox; the govello20.properties in the user profile is
        ' deleted again in Finally.
        EGVPPostfach()
        Dim Feld As TextBoxBase = Nothing, Zeilen As String() = Nothing
        Try
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(New Start_Funktionen, 91218, New Dictionary(Of String, Object) From {{"DRNR", A.DRNr}})
                    ' The field is found among the wizard's controls by its first line, which
                    ' starts with the DR-Nr.
                    Feld = Alle(B.Fenster(Of frmWSAssistent)()).OfType(Of TextBoxBase).Single(Function(x) x.Text.StartsWith("DR-Nr. "))
                    ' The lines are read inside the UI run. Zeilen(0) is the DR-Nr line, so the
                    ' creditor and the debtor count follow at 1 and 2.
                    Zeilen = Feld.Lines
                End Sub)
        Finally
            File.Delete(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "govello20.properties"))
        End Try
        Assert.True(Feld.Multiline)
        Assert.Equal("Gläubiger: Stadtwerke Köln GmbH", Zeilen(1))
        Assert.Equal("Anzahl Schuldner: 1", Zeilen(2))
    End Sub

    <Fact>
    Public Sub AnfrageEMA_91218_SendetDasGewaehlteGeschlecht()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Müller, Erna")
        ' The import folder is cleared first, so Single below finds just the message this job
        ' writes.
        Dim Import As String = EGVPPostfach()
        Array.ForEach(Directory.GetDirectories(Import), Sub(x) Directory.Delete(x, True))
        ' The [SAFEID] entry MRA and the USER_ID of the mailbox's business card give the job a
        ' recipient and a sender.
        File.AppendAllText(Path.Combine(clsCommon.RuntimeDataDir, "GV", "wssettings.ini"), "[SAFEID]" & vbCrLf & "MRA=safe-meldebehoerde-koeln" & vbCrLf)
        File.WriteAllText(Path.Combine(D.Ordner, "EGVP-Client", "eBO_justiz", "postfach_mailbox_1", "visitenkarte_businesscard"), "USER_ID=safe-gv-muster" & vbCrLf)
        Try
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(New Start_Funktionen, 91218, New Dictionary(Of String, Object) From {{"DRNR", A.DRNr}})
                    B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                    ' The option text may carry an "&" mnemonic, which is stripped before
                    ' comparing.
                    Alle(B.Fenster(Of frmWSAssistent)()).OfType(Of RadioButton).Single(Function(x) x.Text.Replace("&", "") = "weiblich").PerformClick()
                    B.Klick(frmWSAssistent.WSButtons.ReadyButton)
                End Sub)
        Finally
            File.Delete(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "govello20.properties"))
        End Try
        Try
            Dim Nachricht As String = Directory.GetFiles(Import, "nachricht.xml", SearchOption.AllDirectories).Single
            ' The message's attachments folder holds xmeld_anfrage.xml. The geschlecht element is
            ' matched by its local name, so its namespace does not matter, and "weiblich" must
            ' arrive as "w".
            Dim Meld As XDocument = XDocument.Load(Path.Combine(Path.GetDirectoryName(Nachricht), "attachments", "xmeld_anfrage.xml"))
            Assert.Equal("w", Meld.Descendants.Single(Function(e) e.Name.LocalName = "geschlecht").Value)
        Finally
            Array.ForEach(Directory.GetDirectories(Import), Sub(x) Directory.Delete(x, True))
        End Try
    End Sub

    ''' <summary>
    ''' Without the original-attachments setting a file of the message is taken with the plain add button; the
    ''' mailbox has no import folder yet, so clsEGVP writes the default one into its settings file.
    ''' </summary>
    <Fact>
    Public Sub EGVPWeiterleiten_911161_OhneOriginalanhaenge()
        EGVPPostfach()
        ' The settings file holds only NAME and no import folder. The assert at the end reads it
        ' in code page 1252 and checks that NAME is still its first line.
        Dim Einstellungen As String = Path.Combine(D.Ordner, "EGVP-Client", "eBO_justiz", "postfach_mailbox_1", "pobox.preferences")
        File.WriteAllText(Einstellungen, "NAME=GV Max Muster" & vbCrLf)
        Dim Nachricht As String = Path.Combine(D.Ordner, "Posteingang", "OhneDetails")
        Directory.CreateDirectory(Path.Combine(Nachricht, "attachments"))
        Dim Auftrag As String = Path.Combine(Nachricht, "attachments", "Auftrag.pdf")
        File.WriteAllText(Auftrag, "%PDF-1.4")
        Dim Meldungen As New List(Of String), Postfach As String = Nothing
        Try
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(New Start_Funktionen, 911161, New Dictionary(Of String, Object) From {
                             {"Verzeichnis", Nachricht}, {"SafeID", "safe-gv-schulz"}, {"Betreff", "Zustellungsauftrag"}})
                    Dim W As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                    ' Text(3) is the recipient's name, which together with SafeID fills the
                    ' address that is stored in the registry.
                    W.Text(3) = "GV Schulz"
                    ' The handler is registered before the click that opens the document dialog.
                    ' It picks Auftrag once a visible window with that title appears.
                    B.Danach(Function() Application.OpenForms.Cast(Of Form).Any(Function(x) x.Visible AndAlso x.Text = "Wählen Sie die Dokumente aus"),
                             Sub() DateiWaehlen("Wählen Sie die Dokumente aus", Auftrag))
                    Alle(W).OfType(Of Button).Single(Function(x) x.Text.EndsWith(" aus der Akte")).PerformClick()
                    B.Warte()
                    B.Klick(frmWSAssistent.WSButtons.ReadyButton)
                    Meldungen.AddRange(B.Meldungen)
                    ' The mailbox as the next job finds it.
                    Using E As New clsEGVP
                        ' A new clsEGVP lists the mailboxes it finds; element 1 must be named from
                        ' NAME and the mailbox folder, as the last assert checks.
                        Postfach = Feld(Of String())(E, "mGefundenePostfaecher")(1)
                    End Using
                End Sub)
        Finally
            File.Delete(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "govello20.properties"))
        End Try
        Assert.StartsWith("Die Nachricht wurde für EGVP bereitgestellt.", Meldungen.Single)
        ' The stored addresses are joined by "|". An empty part would mean an empty address was
        ' saved.
        Assert.DoesNotContain("", clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID & "\EGVP-Weiterleiten", "Adressen").Split("|"c))
        Assert.StartsWith("NAME=GV Max Muster", File.ReadAllText(Einstellungen, Text.Encoding.GetEncoding(1252)))
        Assert.Equal("GV Max Muster - postfach_mailbox_1", Postfach)
    End Sub

    <Fact>
    Public Sub EGVPWeiterleiten_911161_ZeigtUndSendetDieMitteilungZeilenweise()
        Dim Import As String = EGVPPostfach(), Nachricht As String = Path.Combine(D.Ordner, "Posteingang", "Zeilen")
        Directory.CreateDirectory(Nachricht)
        Array.ForEach(Directory.GetDirectories(Import), Sub(x) Directory.Delete(x, True))
        Dim Feld As TextBoxBase = Nothing, Zeilen As String() = Nothing
        Try
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(New Start_Funktionen, 911161, New Dictionary(Of String, Object) From {
                             {"Verzeichnis", Nachricht}, {"SafeID", "safe-gv-schulz"}, {"Betreff", "Zustellungsauftrag"}})
                    Dim W As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                    W.Text(3) = "GV Schulz"
                    ' Picking "&Freier Text" makes the free text field, Text(10), the one that is
                    ' sent. Its CRLF pairs must stay as separate lines.
                    Alle(W).OfType(Of RadioButton).Single(Function(x) x.Text = "&Freier Text").PerformClick()
                    W.Text(10) = "Sehr geehrter Empfänger," & vbCrLf & vbCrLf & "bitte stellen Sie zu."
                    Feld = Alle(W).OfType(Of TextBoxBase).Single(Function(x) x.Text.StartsWith("Sehr geehrter "))
                    Zeilen = Feld.Lines
                    B.Klick(frmWSAssistent.WSButtons.ReadyButton)
                End Sub)
        Finally
            File.Delete(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "govello20.properties"))
        End Try
        Try
            Assert.True(Feld.Multiline)
            ' The greeting and the blank line after it show that the text box split the CRLFs into
            ' lines.
            Assert.Equal({"Sehr geehrter Empfänger,", ""}, Zeilen.Take(2))
            ' The file written into the import folder must hold the same lines the field showed.
            Assert.Equal(Zeilen, File.ReadAllLines(Directory.GetFiles(Import, "Mitteilung_an_Empfaenger.txt", SearchOption.AllDirectories).Single))
        Finally
            Array.ForEach(Directory.GetDirectories(Import), Sub(x) Directory.Delete(x, True))
        End Try
    End Sub

    ''' <summary>Without an EGVP client (no govello20.properties) the user is told so, and the message is not marked as forwarded.</summary>
    <Fact>
    Public Sub EGVPWeiterleiten_911161_MeldetDasFehlendeEGVP()
        ' Without govello20.properties no EGVP client is found. The job must report this and must
        ' not mark the message.
        File.Delete(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "govello20.properties"))
        Dim Nachricht As String = Path.Combine(D.Ordner, "Posteingang", "OhneEGVP"), Meldungen As New List(Of String)
        Directory.CreateDirectory(Nachricht)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Funktionen, 911161, New Dictionary(Of String, Object) From {
                         {"Verzeichnis", Nachricht}, {"SafeID", "safe-gv-schulz"}, {"Betreff", "Zustellungsauftrag"}})
                B.Fenster(Of frmWSAssistent)().Text(3) = "GV Schulz"
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)
                Meldungen.AddRange(B.Meldungen)
            End Sub)
        Assert.StartsWith("EGVP scheint nicht sauber installiert zu sein.", Meldungen.Single)
        ' WSStatus.Inbox in the message folder is the mark of a forwarded message, so it must be
        ' missing.
        Assert.False(File.Exists(Path.Combine(Nachricht, "WSStatus.Inbox")))
    End Sub

    <Fact>
    Public Sub Einlieferungsliste_97901_FelderUeberdeckenSichNicht()
        ' The scanned form of the Deutsche Post, without which the list does not start: a blank page stands in for it.
        Dim Vorlage As String = Path.Combine(WSStart.App.Path, "Grafiken", "ELPost.jpg")
        ' Bitmap.Save needs an existing folder, so Grafiken is created first.
        Directory.CreateDirectory(Path.GetDirectoryName(Vorlage))
        Using Bild As New Drawing.Bitmap(210, 297)
            Bild.Save(Vorlage, Drawing.Imaging.ImageFormat.Jpeg)
        End Using
        Dim Ueberdeckt As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Funktionen, 97901)
                ' The page is the parent control of the Vorname field; all its visible controls
                ' are checked.
                Dim Seite As Control = Alle(B.Fenster(Of frmWSAssistent)()).OfType(Of Editfield).Single(Function(x) x.Caption = "V&orname").Parent
                Dim Felder As List(Of Control) = Seite.Controls.Cast(Of Control).Where(Function(x) x.Visible).ToList
                ' Every ordered pair is compared, so each overlap is listed twice, once for each
                ' order.
                For Each F As Control In Felder
                    For Each G As Control In Felder
                        If F IsNot G AndAlso F.Bounds.IntersectsWith(G.Bounds) Then Ueberdeckt.Add(F.Text & " / " & G.Text)
                    Next
                Next
                ' Cancel closes the wizard without creating a list.
                B.Klick(frmWSAssistent.WSButtons.CancelButton)
            End Sub)
        Assert.Empty(Ueberdeckt)
    End Sub

    <Fact>
    Public Sub GV13_97400_NimmtDenNamenDesGerichts()
        Dim Feldinhalt As String = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Funktionen, 97400)
                Dim F As Editfield = Alle(B.Fenster(Of frmWSAssistent)()).OfType(Of Editfield).Single(Function(x) x.Caption = "&Beim AG / LG")
                ' The first inner TextBox of the Editfield receives the keys.
                Dim T As TextBox = Alle(F).OfType(Of TextBox).First
                T.Text = Nothing
                ' Typed key by key: the field's key filter decides what it keeps.
                For Each Zeichen As Char In "Amtsgericht Köln"
                    Dim E As New KeyPressEventArgs(Zeichen)
                    ' The protected OnKeyPress is invoked by reflection so that the field's
                    ' KeyPress handlers run. A character they do not mark as handled is inserted
                    ' at the caret, as typing would do.
                    GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(T, {E})
                    If Not E.Handled Then T.SelectedText = Zeichen
                Next
                Feldinhalt = F.Text
                B.Klick(frmWSAssistent.WSButtons.CancelButton)
            End Sub)
        ' The space and the umlaut must both pass the filter.
        Assert.Equal("Amtsgericht Köln", Feldinhalt)
    End Sub

    <Fact>
    Public Sub PDFKeyword_93121_93122_AusDemMenue()
        Dim Datei As String = Path.Combine(D.Ordner, "Menue.pdf")
        ' A one-page empty PDF made with PdfSharp is the file whose keywords are written and read
        ' back.
        Dim Doc As New PdfSharp.Pdf.PdfDocument
        Doc.AddPage()
        Doc.Save(Datei)
        Dim Meldungen As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                ' Both handlers are set before job 93121 starts. The first picks the file, and the
                ' second fills Text(2) with the keyword and finishes the wizard once it is open.
                B.Danach(Function() Application.OpenForms.Cast(Of Form).Any(Function(x) x.Visible AndAlso x.Text = "PDF-Datei auswählen"),
                         Sub() DateiWaehlen("PDF-Datei auswählen", Datei))
                B.Danach(Function() B.Fenster(Of frmWSAssistent)() IsNot Nothing,
                         Sub()
                             B.Fenster(Of frmWSAssistent)().Text(2) = "DR-II 0002/26"
                             B.Fenster(Of frmWSAssistent)().PerformButtonClick(frmWSAssistent.WSButtons.ReadyButton)
                         End Sub)
                B.Starte(New Start_Funktionen, 93121)
                ' Job 93122 gets its own file handler. It reads the keyword back, and its single
                ' message must contain it.
                B.Danach(Function() Application.OpenForms.Cast(Of Form).Any(Function(x) x.Visible AndAlso x.Text = "PDF-Datei auswählen"),
                         Sub() DateiWaehlen("PDF-Datei auswählen", Datei))
                B.Starte(New Start_Funktionen, 93122)
                Meldungen.AddRange(B.Meldungen)
            End Sub)
        ' The file is opened read-only to check the keyword that job 93121 saved.
        Assert.Equal("DR-II 0002/26", PdfSharp.Pdf.IO.PdfReader.Open(Datei, PdfSharp.Pdf.IO.PdfDocumentOpenMode.ReadOnly).Info.Keywords)
        Assert.Contains("DR-II 0002/26", Meldungen.Single)
    End Sub
End Class
