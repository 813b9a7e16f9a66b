' Runs menu entries of Start_Funktionen the way the main window does and checks what they produce.
' Each test first builds case files through D, or writes files under D.Ordner, RuntimeDataDir or
' the user profile. Inside Bedienung.ImUI it then starts an entry by its number, either with
' B.Starte or with GetMenuComponent followed by Go, and clicks through the wizard pages. It reads
' the result from mask fields, list cells, preview page texts, messages, or the files the entry
' wrote. A modal window blocks the call that opens it, so its answer is registered beforehand with
' B.Danach as a condition plus an action. The EGVP tests share the client folder from
' EGVPPostfach, the govello20.properties file in the user profile (deleted in Finally) and the
' client's import folder.
Imports Workshop.GV.Funktionen

''' <summary>
''' The menu entries of Start_Funktionen, run as the main window runs them (GetMenuComponent and Go),
''' on case files made here; the result is read from the mask, the list or the print preview.
''' </summary>
<Collection("GV")>
Public Class JobTests
    ''' <summary>
    ''' Data area that xUnit hands to the constructor; the tests create their case files with
    ''' D.NeueAkte and their folders under D.Ordner.
    ''' </summary>
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    ''' <summary>
    ''' Reads a non-public instance field by name through reflection and casts it to T. GetField
    ''' searches only K's runtime type, so a private field declared on a base class is not found;
    ''' then GetField returns Nothing and GetValue throws. The tests use it to reach _mIOM, the mask
    ''' a component creates while Go runs.
    ''' </summary>
    Private Shared Function Feld(Of T)(K As Object, Name As String) As T
        Return CType(K.GetType.GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(K), T)
    End Function

    <Fact>
    Public Sub GUI_Init_HaengtRechnenUndDruckenEin()
        ' Collects the text of each top-level menu item and of its first dropdown level only, so
        ' entries nested deeper would not be found.
        Dim Eintraege As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                ' GUI_Init receives Nothing and hooks its entries into the main window's menu
                ' strip, which is read right afterwards.
                Call New Start_Funktionen().GUI_Init(Nothing)
                For Each M As ToolStripMenuItem In WSStart.MainForm.MainMenuStrip.Items.OfType(Of ToolStripMenuItem)
                    Eintraege.Add(M.Text)
                    Eintraege.AddRange(M.DropDownItems.OfType(Of ToolStripItem).Select(Function(x) x.Text))
                Next
            End Sub)
        ' The expected texts keep the "&" that marks the access key, because ToolStripItem.Text
        ' returns it unchanged.
        Assert.Contains("Rec&hnen", Eintraege)
        Assert.Contains("Auslagen&pauschale", Eintraege)
        Assert.Contains("GV 1&3 drucken", Eintraege)
    End Sub

    ''' <summary>
    ''' The mask sums the fees (field 11) and the allowances (field 12) that GebuehrNeu finds for KV 716 in the fee
    ''' schedule KV2022.DBD, which the update brings from the update server as KV2022.zip into RuntimeDataDir\GV:
    ''' 20 % of each fee, at least 6,00 EUR, at most 12,00 EUR.
    ''' </summary>
    <Fact>
    Public Sub Auslagenpauschale_96600_BerechnetKV716AusDemKostenverzeichnis()
        ' KV is a directory named like the file; the archive is unpacked from the test assembly's
        ' folder only when that directory is missing, so later runs reuse it.
        Dim KV As String = Path.Combine(clsCommon.RuntimeDataDir, "GV", "KV2022.DBD")
        If Not Directory.Exists(KV) Then IO.Compression.ZipFile.ExtractToDirectory(Path.Combine(Path.GetDirectoryName(GetType(JobTests).Assembly.Location), "KV2022.zip"), KV)
        Dim Werte As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                ' ProgItem carries the menu number; GetMenuComponent only builds the component,
                ' and nothing is shown until Go.
                Dim Item As New ProgItem(96600)
                Dim K As iWSComponent = New Start_Funktionen().GetMenuComponent(Item, New Dictionary(Of String, Object))
                ' The mask opens as the entry's window (modal or not): it is filled and read while it is open, then closed.
                B.Danach(Function() Feld(Of IOM)(K, "_mIOM") IsNot Nothing AndAlso B.Fenster(Of frmIOM)() IsNot Nothing,
                         Sub()
                             Dim M As IOM = Feld(Of IOM)(K, "_mIOM")
                             ' Worked numbers, 20 % capped between 6,00 and 12,00: field 1 = 100
                             ' gives 20,00, cut to 12,00 in field 2; field 3 = 12 gives 2,40,
                             ' raised to 6,00 in field 4; field 5 = 45,50 gives 9,10 in field 6,
                             ' unchanged.
                             M.Text(1) = "100"
                             M.Text(3) = "12"
                             M.Text(5) = "45,50"
                             ' Field 11 sums the fees: 100 + 12 + 45,50 = 157,50. Field 12 sums
                             ' the allowances: 12,00 + 6,00 + 9,10 = 27,10. The values are read
                             ' while the mask is still open.
                             Werte.AddRange({M.Text(2), M.Text(4), M.Text(6), M.Text(11), M.Text(12)})
                             ' Closing the window ends the mask, whether it was opened modal or
                             ' not, so Go and Warte can return.
                             B.Fenster(Of frmIOM)().Close()
                         End Sub)
                ' GoParams is filled from the item's own MDIChild, Owner and Icon, as the main
                ' window passes them.
                K.Go(New GoParams(Item, New Dictionary(Of String, Object), Item.MDIChild, Item.Owner, Item.Icon, Nothing))
                ' Go may return while a non-modal mask is still open; Warte follows so that the
                ' Danach action has run before ImUI returns and Werte is checked.
                B.Warte()
            End Sub)
        ' The order matches the reads above: fields 2, 4, 6, 11, 12, with the comma as decimal
        ' separator.
        Assert.Equal({"12,00", "6,00", "9,10", "157,50", "27,10"}, Werte)
    End Sub

    ''' <summary>A calling screen that hands the mask its fee and allowance fields and is disabled while the mask is open.</summary>
    Private Class Aufrufer
        Inherits WSForm
        ''' <summary>
        ''' Two edit fields that the mask looks up by name through the Object property below.
        ''' </summary>
        Public ReadOnly Gebuehr As New Editfield, Auslagen As New Editfield
        Public Overrides ReadOnly Property [Object](ObjType As String) As Object
            Get
                ' "GEBUEHR" and "AUSLAGEN" map to the two fields; any other name gives Nothing.
                Return If(ObjType = "GEBUEHR", Gebuehr, If(ObjType = "AUSLAGEN", CObj(Auslagen), Nothing))
            End Get
        End Property
    End Class

    <Fact>
    Public Sub Auslagenpauschale_96600_UebernehmenGibtDenAufruferFrei()
        Dim KV As String = Path.Combine(clsCommon.RuntimeDataDir, "GV", "KV2022.DBD")
        If Not Directory.Exists(KV) Then IO.Compression.ZipFile.ExtractToDirectory(Path.Combine(Path.GetDirectoryName(GetType(JobTests).Assembly.Location), "KV2022.zip"), KV)
        Dim Auslagen As String = Nothing, Frei As Boolean
        Bedienung.ImUI(
            Sub(B)
                Dim A As New Aufrufer
                Dim Item As New ProgItem(96600)
                ' The caller goes in under "Owner", and the entry takes it from this dictionary as
                ' the screen that receives the allowance.
                Dim Args As New Dictionary(Of String, Object) From {{"Owner", A}}
                Dim K As iWSComponent = New Start_Funktionen().GetMenuComponent(Item, Args)
                B.Danach(Function() Feld(Of IOM)(K, "_mIOM") IsNot Nothing AndAlso B.Fenster(Of frmIOM)() IsNot Nothing,
                         Sub()
                             ' With a fee of 100 the allowance is 20 % = 20,00, capped at 12,00,
                             ' which the caller's field must receive.
                             Feld(Of IOM)(K, "_mIOM").Text(1) = "100"
                             B.Fenster(Of frmIOM)().PerformButtonClick(0)     ' Übernehmen
                         End Sub)
                K.Go(New GoParams(Item, Args, Item.MDIChild, Item.Owner, Item.Icon, Nothing))
                B.Warte()
                ' Read after Warte, when the mask has been closed by Übernehmen and has written
                ' back to the caller.
                Auslagen = A.Auslagen.Text
                Frei = A.Enabled
            End Sub)
        Assert.Equal("12,00", Auslagen)
        ' The caller was disabled while the mask was open; Übernehmen must enable it again.
        Assert.True(Frei)
    End Sub

    Private Shared Function Zeilen(L As frmList, Spalte As Integer) As List(Of String)
        Dim Z As New List(Of String)
        For i As Integer = 0 To L.GridRows - 1
            Z.Add(L.CellText(i, Spalte))
        Next
        Return Z
    End Function

    <Fact>
    Public Sub Strassenstatistik_96715_ZaehltDieStrassenDerSchuldner()
        ' Both debtors live at the same street in the same city, so the statistic must count that
        ' street twice.
        For Each Name As String In {"Sven Strasse", "Sina Strasse"}
            Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", Name)
            A.Schuldner(1) = New clsSchuldner With {.Name1 = Name, .Strasse = "Zählweg 7", .PLZOrt = "50667 Köln"}
            ' Schreiben returns True when the case was stored; the assert stops the test before
            ' the statistic counts a case that is missing.
            Assert.True(A.Schreiben())
        Next
        Dim Liste As New List(Of String), Seiten As List(Of String) = Nothing
        Bedienung.ImUI(
            Sub(B)
                ' B.Starte runs the entry by its menu number; ReadyButton then finishes its
                ' wizard, and the list window opens.
                B.Starte(New Start_Funktionen, 96715)
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)
                Dim L As frmList = B.Fenster(Of frmList)()
                For i As Integer = 0 To L.GridRows - 1
                    ' Columns 1 to 3 are joined with "|"; the expected row reads place and street,
                    ' then 0, then the count 2. The house number 7 does not appear in the row.
                    Liste.Add(L.CellText(i, 1) & "|" & L.CellText(i, 2) & "|" & L.CellText(i, 3))
                Next
                ' In this list the preview is button 99; Warte lets the preview build before its
                ' page texts are read.
                L.PerformButtonClick(99)    ' Vorschau
                B.Warte()
                Seiten = B.Vorschauseiten()
            End Sub)
        Assert.Contains("50667 Köln, Zählweg|0|2", Liste)
        ' The pages are joined with line feeds so that the text is searched across all pages at
        ' once.
        Assert.Contains("Köln, Zählweg", String.Join(vbLf, Seiten))
    End Sub

    <Fact>
    Public Sub ErledigteZVs_96723_ListetDieErledigtenAkten()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Erwin Erledigt")
        ' A completion date and a reason mark this case as closed; the second case below gets
        ' neither.
        A.ErledigungsDatum = Allgemein.GVDatum
        A.Erledigung = "Zahlung"
        Assert.True(A.Schreiben())
        D.NeueAkte("Stadtwerke Köln GmbH", "Olga Offen")
        Dim Liste As New List(Of String), Seiten As List(Of String) = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Funktionen, 96723)
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)
                Dim L As frmList = B.Fenster(Of frmList)()
                For i As Integer = 0 To L.GridRows - 1
                    ' Columns 0 to 5 go in as separate cells, so the asserts look for the name in
                    ' any cell of any row.
                    For c As Integer = 0 To 5
                        Liste.Add(L.CellText(i, c))
                    Next
                Next
                ' Button numbers differ per list: here the preview is 10, in the street statistic
                ' 99.
                L.PerformButtonClick(10)    ' Vorschau
                B.Warte()
                Seiten = B.Vorschauseiten()
            End Sub)
        Assert.Contains(Liste, Function(x) x.Contains("Erwin Erledigt"))
        Assert.DoesNotContain(Liste, Function(x) x.Contains("Olga Offen"))
        Assert.Contains("Erwin Erledigt", String.Join(vbLf, Seiten))
    End Sub

    <Fact>
    Public Sub GV12_96730_ZaehltDieNeuenAktenDesJahres()
        D.NeueAkte("Stadtwerke Köln GmbH", "Gustav Zwoelf")
        Dim Seiten As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Funktionen, 96730)
                ' The settings page is left with Weiter; on the selection page, button 101 opens
                ' the preview.
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)     ' Einstellungen: Weiter
                B.Klick(101)                                    ' Auswahl: Vorschau
                Seiten.AddRange(B.Vorschauseiten())
            End Sub)
        ' Assert.Single returns the only page and fails if there are none or more than one.
        Dim Seite As String = Assert.Single(Seiten)
        ' GVDatum is dd.mm.yyyy, so the last four characters are the year; for 15.12.2026 that is
        ' 2026.
        Dim Jahr As String = Right(Allgemein.GVDatum, 4)
        Assert.Contains("GV 12 " & Jahr & " (01.01." & Jahr & " bis ", Seite)
        ' 2b: every case file of the DR II received in the period.
        Assert.Contains("2b: " & Allgemein.Register.LetzteAkte(eSperren.DR2, CInt(Right(Jahr, 2))) & " ", Seite)
    End Sub

    <Fact>
    Public Sub Personalbedarf_96740_DrucktDieBerechnung()
        D.NeueAkte("Stadtwerke Köln GmbH", "Paula Personal")
        Dim Seiten As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Funktionen, 96740)
                ' This entry has no settings page; button 101 opens the preview directly.
                B.Klick(101)        ' Vorschau
                Seiten.AddRange(B.Vorschauseiten())
            End Sub)
        Assert.Contains("Personalbedarfsberechnung", String.Join(vbLf, Seiten))
    End Sub

    <Fact>
    Public Sub NichtErledigteZVs_96716_ListetDieOffenenAkten()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Norbert Nochoffen")
        Dim Liste As New List(Of String), Seiten As List(Of String) = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Funktionen, 96716)
                ' The year page's field 1 takes the four-digit year, so the list covers the cases
                ' of the current year.
                B.Fenster(Of frmWSAssistent)().Text(1) = Right(Allgemein.GVDatum, 4)
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)     ' Jahrgang: Weiter
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)  ' DR-Nummern: Fertigstellen
                Dim L As frmList = B.Fenster(Of frmList)()
                For i As Integer = 0 To L.GridRows - 1
                    ' Columns 1, 6 and 8 hold the DR number, the debtor and the stack; a new case
                    ' is expected on stack 0.
                    Liste.Add(L.CellText(i, 1) & "|" & L.CellText(i, 6) & "|" & L.CellText(i, 8))
                Next
                ' Vorschau: the printer choice opens modal and is answered from the timer.
                B.Danach(Function() B.Fenster(Of frmWSAssistent)() IsNot Nothing, Sub() B.Fenster(Of frmWSAssistent)().PerformButtonClick(frmWSAssistent.WSButtons.ReadyButton))
                ' Button 12 starts the preview. The printer choice it opens is answered by the
                ' Danach action registered just above.
                L.PerformButtonClick(12)
                B.Warte()
                Seiten = B.Vorschauseiten()
            End Sub)
        Assert.Contains(Allgemein.MachDRNr6st(A.DRNr, True) & "|Norbert Nochoffen|Stapel 0", Liste)
        Assert.Contains("Norbert Nochoffen", String.Join(vbLf, Seiten))
    End Sub

    <Fact>
    Public Sub NichtErledigteZVs_96716_SortiertNachDemNeuEinlesenWiederNachDerSpalte()
        ' The names start with A and Z, so their order shows the sort direction.
        D.NeueAkte("Stadtwerke Köln GmbH", "Anton Aaron")
        D.NeueAkte("Stadtwerke Köln GmbH", "Zora Zander")
        Dim Reihenfolge As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Funktionen, 96716)
                B.Fenster(Of frmWSAssistent)().Text(1) = Right(Allgemein.GVDatum, 4)
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)     ' Jahrgang: Weiter
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)  ' DR-Nummern: Fertigstellen
                Dim L As frmList = B.Fenster(Of frmList)()
                ' Controls.Find with True searches nested controls as well; indexing with (0)
                ' throws if no control of that name exists.
                Dim Liste As ListView = CType(L.Controls.Find("lstView", True)(0), ListView)
                ' OnColumnClick is protected, so it is invoked through reflection to raise
                ' ColumnClick as a click on the header does.
                Dim Kopf As Reflection.MethodInfo = GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                ' Header "Schuldner" (column 5), "Neu einlesen", then "Schuldner" once more.
                Kopf.Invoke(Liste, {New ColumnClickEventArgs(5)})
                ' Button 7 reloads the list; Warte lets it refill before the header is clicked
                ' again.
                L.PerformButtonClick(7)
                B.Warte()
                Kopf.Invoke(Liste, {New ColumnClickEventArgs(5)})
                For i As Integer = 0 To L.GridRows - 1
                    Reihenfolge.Add(L.CellText(i, 6))
                Next
            End Sub)
        Assert.Contains("Anton Aaron", Reihenfolge)
        ' StringComparer.Ordinal compares character codes. The assert holds only if the rows read
        ' ascending after sorting, reloading and sorting again, with "Anton Aaron" before "Zora
        ' Zander".
        Assert.Equal(Reihenfolge.OrderBy(Function(x) x, StringComparer.Ordinal), Reihenfolge)
    End Sub

    <Fact>
    Public Sub Tourenplan_93075_DrucktDieAktenInTourfolge()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Toni Tour")
        Dim Seiten As New List(Of String), Zeilen As Integer
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Funktionen, 93075)
                Dim L As DR.frmDRList = B.Fenster(Of DR.frmDRList)()
                Dim DRC As Control = L.Controls.Find("wsDR", True)(0)
                ' Takes the first four characters of the DR number and converts them to a number,
                ' dropping leading zeros. For "000126" this gives "0001", then 1, then "1".
                DRC.Controls.Find("txtVonDR", True)(0).Text = CStr(CInt(Left(A.DRNr, 4)))
                ' OK loads the cases from the given number on into the list, and Warte lets the
                ' list fill.
                CType(DRC.Controls.Find("btnOK", True)(0), Button).PerformClick()
                B.Warte()
                ' The list must hold exactly the one case just created.
                Zeilen = CType(L.Controls.Find("lstView", True)(0), ListView).Items.Count
                ' The preview opens a wizard that blocks the button click; the action finishes
                ' that wizard and collects the pages itself.
                B.Danach(Function() B.Fenster(Of frmWSAssistent)() IsNot Nothing,
                         Sub()
                             B.Fenster(Of frmWSAssistent)().PerformButtonClick(frmWSAssistent.WSButtons.ReadyButton)
                             B.Warte()
                             Seiten.AddRange(B.Vorschauseiten())
                         End Sub)
                L.PerformButtonClick(0)     ' Vorschau
                B.Warte()
                ' If the Danach action collected no pages, they are read here after Warte.
                If Seiten.Count = 0 Then Seiten.AddRange(B.Vorschauseiten())
            End Sub)
        Assert.Equal(1, Zeilen)
        Assert.Contains("Toni Tour", String.Join(vbLf, Seiten))
    End Sub

    <Fact>
    Public Sub Einlieferungsliste_97901_DrucktDieDreiBlaetter()
        ' The scanned form of the Deutsche Post that the list is printed over: a blank page stands in for it.
        Dim Vorlage As String = Path.Combine(WSStart.App.Path, "Grafiken", "ELPost.jpg")
        ' CreateDirectory does nothing if the folder already exists. Save overwrites any earlier
        ' file, so each run prints over a blank 210 × 297 pixel image.
        Directory.CreateDirectory(Path.GetDirectoryName(Vorlage))
        Using Bild As New Drawing.Bitmap(210, 297)
            Bild.Save(Vorlage, Drawing.Imaging.ImageFormat.Jpeg)
        End Using
        Dim Seiten As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Funktionen, 97901)
                With B.Fenster(Of frmWSAssistent)()
                    ' The wizard fields are filled before the preview because the printed sheets
                    ' take their values from them.
                    .Text(11) = "1234567890"                    ' Kundennummer
                    .Text(12) = "12"                            ' Anzahl Post-ZU
                    .Text(14) = clsCommon.DateTo6(Allgemein.GVDatum)  ' Einlieferungsdatum
                End With
                B.Klick(100)    ' Vorschau
                Seiten.AddRange(B.Vorschauseiten())
            End Sub)
        ' The list must print as three sheets, and the first one names its addressee.
        Assert.Equal(3, Seiten.Count)
        Assert.Contains("Blatt 1 für die Deutsche Post AG", Seiten(0))
    End Sub

    <Fact>
    Public Sub PostZURueckseite_97300_DrucktSeiteZweiDerPostZU()
        Dim Seiten As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Funktionen, 97300)
                B.Klick(99)     ' Vorschau
                Seiten.AddRange(B.Vorschauseiten())
            End Sub)
        ' The back of the Post-ZU must be a single page.
        Assert.Contains("Post-Zustellungsurkunde", Assert.Single(Seiten))
    End Sub

    <Fact>
    Public Sub GV13_97400_DrucktDasLeereFormular()
        Dim Seiten As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Funktionen, 97400)
                B.Klick(99)     ' Vorschau
                Seiten.AddRange(B.Vorschauseiten())
            End Sub)
        Assert.Contains("GV 13", String.Join(vbLf, Seiten))
    End Sub

    <Fact>
    Public Sub Eingangsbestaetigung_93118_MachtAusDerQuittungEinPDF()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Egon Eingang")
        ' A sent message of the EGVP mailbox: its attachment names the case, the acknowledgement beside it.
        Dim Ordner As String = Path.Combine(D.Ordner, "EGVP93118", "Gesendet")
        Dim Nachricht As String = Path.Combine(Ordner, "nachricht_1")
        Directory.CreateDirectory(Path.Combine(Nachricht, "attachments"))
        ' Only a PDF header is written; the entry takes the case from the file name.
        File.WriteAllText(Path.Combine(Nachricht, "attachments", "Zustellung_DR-II_" & A.DRNr & ".pdf"), "%PDF-1.4")
        File.WriteAllText(Path.Combine(Nachricht, "eingangsbestaetigung.html"),
                          "<html><body><h1>Eingangsbestätigung</h1><p>Die Nachricht ist am 15.12.2026 um 10:15 Uhr eingegangen.</p></body></html>")
        Bedienung.ImUI(
            Sub(B)
                ' Folder, DR number and register are passed as an EGVP screen would pass them, so
                ' the entry needs no selection.
                B.Starte(New Start_Funktionen, 93118, New Dictionary(Of String, Object) From {{"Ordner", Ordner}, {"DRNr", A.DRNr}, {"Register", 2}})
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)      ' Einstellungen: sucht und macht das PDF
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)
            End Sub)
        ' The PDF must land in the case's document folder and have one page.
        Dim PDF As String = Path.Combine(A.DocPath, "Eingangsbestätigung.pdf")
        Assert.True(File.Exists(PDF))
        Dim Doc As PdfSharp.Pdf.PdfDocument = PdfSharp.Pdf.IO.PdfReader.Open(PDF, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
        Assert.Equal(1, Doc.PageCount)
        ' A marker file beside the message records that its acknowledgement has been turned into a
        ' PDF.
        Assert.True(File.Exists(Path.Combine(Nachricht, "Eingangsbestätigung fertig.ws")))
    End Sub

    ''' <summary>93116's run over the stored e-ZUs (SerialUse): the notice on the case without a third-party debtor keeps its lines.</summary>
    <Fact>
    Public Sub Eingangsbestaetigung_93118_DerHinweisBehaeltSeineZeilen()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Egon Reihe")
        ' A sent e-ZU as 93116 stores it, its message in the sent folder with the acknowledgement.
        Dim Ordner As String = Path.Combine(D.Ordner, "EGVP93118Serie", "Gesendet")
        Dim Nachricht As String = Path.Combine(Ordner, "nachricht_1")
        Directory.CreateDirectory(Path.Combine(Nachricht, "attachments"))
        File.WriteAllText(Path.Combine(Nachricht, "attachments", "Zustellung_DR-II_" & A.DRNr & ".pdf"), "%PDF-1.4")
        ' The eigeneNachrichtenID ezu-4711 matches the ID of the stored e-ZU entry below, which
        ' links the message to that entry.
        File.WriteAllText(Path.Combine(Nachricht, "attachments", "xjustiz_nachricht.xml"), "<nachricht><eigeneNachrichtenID>ezu-4711</eigeneNachrichtenID></nachricht>")
        File.WriteAllText(Path.Combine(Nachricht, "eingangsbestaetigung.html"), "<html><body><h1>Eingangsbestätigung</h1></body></html>")
        ' Stored as sent, with the message folder and ID, and saved before the run, since the
        ' serial run reads the stored e-ZUs.
        EZUDaten.Add(Allgemein.GVDatum, "10:15", A.SchoenDRNr, Nothing, "Egon Reihe", "safe-ds", "Pfueb.pdf", Nachricht, "ezu-4711", "nein", eZUStatus.stVersendet, "Pfueb.pdf")
        EZUDaten.Save()
        Dim Zeilen As String() = Nothing
        Bedienung.ImUI(
            Sub(B)
                ' Looks up the newest visible form with this title each time it is called, because
                ' the notice exists only after the run has started.
                Dim Hinweis As Func(Of Form) = Function() Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Visible AndAlso x.Text = "Akten ohne Post-ZU")
                ' Both modal windows are answered by actions registered before Starte, because the
                ' serial run opens them one after the other.
                B.Danach(Function() Hinweis() IsNot Nothing,
                         Sub()
                             ' Alle walks all nested controls; Single fails unless the notice
                             ' holds exactly one rich text box. Its lines are taken before the
                             ' notice is closed.
                             Zeilen = Alle(Hinweis()).OfType(Of ExtendedRichTextBox).Single.Lines
                             Hinweis().Controls.OfType(Of frmWSAssistent).Single.PerformButtonClick(frmWSAssistent.WSButtons.ReadyButton)
                         End Sub)
                B.Danach(Function() Application.OpenForms.Cast(Of Form).Any(Function(x) x.Visible AndAlso x.Text = "Ergebnis"),
                         Sub() Application.OpenForms.Cast(Of Form).Last(Function(x) x.Visible AndAlso x.Text = "Ergebnis").Controls.OfType(Of frmWSAssistent).Single.PerformButtonClick(frmWSAssistent.WSButtons.ReadyButton))
                B.Starte(New Start_Funktionen, 93118, New Dictionary(Of String, Object) From {{"SerialUse", True}, {"Ordner", Ordner}})
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)      ' Einstellungen: sucht und macht das PDF
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)
            End Sub)
        Assert.NotNull(Zeilen)
        Assert.Contains("Für die folgenden Akten wurde keine Post-ZU gespeichert:", Zeilen)
        ' The notice's last line must be the case number written without the "True" form of
        ' SchoenDRNr.
        Assert.Equal(A.SchoenDRNr(False), Zeilen.Last)
    End Sub

    <Fact>
    Public Sub PDFKeyword_93121_93122_SchreibtUndLiestDieStichwoerter()
        Dim Datei As String = Path.Combine(D.Ordner, "Stichwort.pdf")
        ' A PDF with one empty page, saved so that 93121 has a file to write into.
        Dim Doc As New PdfSharp.Pdf.PdfDocument
        Doc.AddPage()
        Doc.Save(Datei)
        Dim Args As New Dictionary(Of String, Object) From {{"PDFFile", Datei}, {"KeyWord", "DR-II 0001/26"}}
        Dim Lesen As New Dictionary(Of String, Object) From {{"PDFFile", Datei}}
        Bedienung.ImUI(
            Sub(B)
                ' 93121 writes the keyword from Args into the file; 93122 reads it back and stores
                ' it in the dictionary it was given under "KeyWord".
                B.Starte(New Start_Funktionen, 93121, Args)
                B.Starte(New Start_Funktionen, 93122, Lesen)
            End Sub)
        Assert.Equal("DR-II 0001/26", Lesen("KeyWord"))
    End Sub

    ''' <summary>The EGVP client's mailbox as clsEGVP finds it (govello20.properties in the user profile): its import folder is returned.</summary>
    Private Function EGVPPostfach() As String
        ' Builds a client folder with one mailbox whose pobox.preferences names the import folder,
        ' and points govello20.properties in the real user profile at that client folder.
        Dim Client As String = Path.Combine(D.Ordner, "EGVP-Client")
        Dim Import As String = Path.Combine(Client, "Import")
        Dim Postfach As String = Path.Combine(Client, "eBO_justiz", "postfach_mailbox_1")
        Directory.CreateDirectory(Postfach)
        Directory.CreateDirectory(Import)
        File.WriteAllText(Path.Combine(Postfach, "pobox.preferences"), "NAME=GV Max Muster" & vbCrLf & "IMPORT_OUTBOX_FOLDER=" & Import & vbCrLf)
        ' This file lies outside the test folders, so each caller deletes it in a Finally block.
        File.WriteAllText(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "govello20.properties"), "osci.folder=" & Client & vbCrLf)
        ' The versions of the message libraries, as the vendor's wssettings.ini names them (Workshop.GVDaten clsXMLVersion).
        File.WriteAllText(Path.Combine(clsCommon.RuntimeDataDir, "GV", "wssettings.ini"),
                          "[XJustiz]" & vbCrLf & "VersionVesuv=3.5.1" & vbCrLf & "VersionForumstar=3.5.1" & vbCrLf & "[XMeld]" & vbCrLf & "VersionMRA=25.11a" & vbCrLf)
        Return Import
    End Function

    <Fact>
    Public Sub DRUebergabe_911121_LegtDieNachricht2500001InsPostfach()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Uwe Uebergabe")
        Dim Import As String = EGVPPostfach(), Meldungen As New List(Of String)
        Try
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(New Start_Funktionen, 911121, New Dictionary(Of String, Object) From {
                             {"DR2", A.DRNr}, {"Datei", Path.Combine(D.Ordner, "Uebergabe", "xjustiz_nachricht.xml")},
                             {"SafeID", "safe-gv-schulz"}, {"EmpfName", "GV Schulz"}, {"EmpfID", "safe-gv-schulz"}})
                    ' B.Meldungen holds the messages the run showed; exactly one, the success
                    ' notice, is expected.
                    Meldungen.AddRange(B.Meldungen)
                End Sub)
        Finally
            File.Delete(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "govello20.properties"))
        End Try
        ' Single needs exactly one xjustiz_nachricht.xml anywhere below the import folder.
        Dim X As String = Directory.GetFiles(Import, "xjustiz_nachricht.xml", SearchOption.AllDirectories).Single
        Assert.Contains("nachricht.gvz.datenaustausch.2500001", File.ReadAllText(X))
        ' The case number must appear as the content of an element whose name ends in dr.nummer.
        Assert.Contains("dr.nummer>" & A.Nummer & "</", File.ReadAllText(X))
        Assert.Contains("Die Nachricht wurde erfolgreich für EGVP bereitgestellt.", Meldungen.Single)
    End Sub

    <Fact>
    Public Sub DRUebergabe_911121_FindetDenImportordnerMitPolnischemNamen()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Lech Lodz")
        EGVPPostfach()
        ' The EGVP client writes letters above code 255 as \uXXXX into its settings: here the folder "Łódź".
        Dim Import As String = Path.Combine(D.Ordner, "EGVP-Client", "Łódź")
        Directory.CreateDirectory(Import)
        ' This line replaces the preferences written by EGVPPostfach, so the import folder becomes
        ' the escaped name, written after a "/" separator.
        File.WriteAllText(Path.Combine(D.Ordner, "EGVP-Client", "eBO_justiz", "postfach_mailbox_1", "pobox.preferences"),
                          "NAME=GV Max Muster" & vbCrLf & "IMPORT_OUTBOX_FOLDER=" & Path.Combine(D.Ordner, "EGVP-Client") & "/\u0141\u00f3d\u017a" & vbCrLf)
        Try
            Bedienung.ImUI(
                Sub(B) B.Starte(New Start_Funktionen, 911121, New Dictionary(Of String, Object) From {
                                {"DR2", A.DRNr}, {"Datei", Path.Combine(D.Ordner, "Uebergabe", "xjustiz_nachricht.xml")},
                                {"SafeID", "safe-gv-schulz"}, {"EmpfName", "GV Schulz"}, {"EmpfID", "safe-gv-schulz"}}))
        Finally
            File.Delete(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "govello20.properties"))
        End Try
        ' Exactly one message must land in the folder whose name comes from the escapes.
        Assert.Single(Directory.GetFiles(Import, "xjustiz_nachricht.xml", SearchOption.AllDirectories))
    End Sub

    <Fact>
    Public Sub Loeschliste_91009_MeldetDieLeereListe()
        Dim Meldungen As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Funktionen, 91009)
                Meldungen.AddRange(B.Meldungen)
            End Sub)
        ' StartsWith lets the notice carry further text after its first sentence.
        Assert.StartsWith("Es wurden keine Dateien in der Löschliste gefunden.", Meldungen.Single)
    End Sub

    <Fact>
    Public Sub EGVPNotiz_911162_VerlangtDieDatenDerNachricht()
        ' From the menu no message is passed (the EGVP inbox passes Ordner, Absender, Az ...).
        Dim Meldungen As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Funktionen, 911162)
                Meldungen.AddRange(B.Meldungen)
            End Sub)
        Assert.StartsWith("Es wurden unvollständige Daten übergeben.", Meldungen.Single)
    End Sub


    ''' <summary>A message of the EGVP client's import folder arrives in the mailbox as a message folder.</summary>
    Private Function Posteingang(Import As String, Name As String, SafeID As String) As String
        ' The file sits in message\attachments, so two GetDirectoryName calls give the sent
        ' message folder. Single needs exactly one message in the import folder.
        Dim Gesendet As String = Path.GetDirectoryName(Path.GetDirectoryName(Directory.GetFiles(Import, "xjustiz_nachricht.xml", SearchOption.AllDirectories).Single))
        Dim Eingang As String = Path.Combine(D.Ordner, "Posteingang", Name)
        Directory.CreateDirectory(Path.Combine(Eingang, "attachments"))
        File.Copy(Path.Combine(Gesendet, "attachments", "xjustiz_nachricht.xml"), Path.Combine(Eingang, "attachments", "xjustiz_nachricht.xml"))
        ' Govello.txt marks the folder as an inbox message and gives the sender's SafeID.
        File.WriteAllText(Path.Combine(Eingang, "Govello.txt"), "typ=Allgemeine Nachricht" & vbCrLf & "ID=" & SafeID & vbCrLf)
        ' The sent folder is deleted. A later call, after the other GV has replied, then finds
        ' only the new message.
        Directory.Delete(Gesendet, True)
        Return Eingang
    End Function

    <Fact>
    Public Sub DRUebernahme_911131_911151_UebernimmtDieAkteUndBestaetigt()
        Dim Alt As DRAkte = D.NeueAkte("Sparkasse Bonn", "Otto Uebernahme")
        ' Title, claim and order type are set so the assertions below can check that the new case
        ' received them.
        Alt.Titel.Add("Vollstreckungsbescheid", "AG Hagen", "12.03.2024", "24-1234567-0-1", "20.03.2024", False)
        Alt.Forderung_Betrag = 1234.56
        Alt.ArtAuftrag = "Z"
        Assert.True(Alt.Schreiben())
        Dim Import As String = EGVPPostfach(), Meldungen As New List(Of String)
        ' Messages of earlier tests leave the client's import folder.
        Array.ForEach(Directory.GetDirectories(Import), Sub(x) Directory.Delete(x, True))
        Dim Jahr As String = Right(Allgemein.GVDatum, 2)
        ' The taken-over case is expected to get the next number in the same register.
        ' Format(NeuNr, "0000") & Jahr makes, for example, 3 and "26" into "000326".
        Dim NeuNr As Integer = Alt.Nummer + 1
        Try
            Bedienung.ImUI(
                Sub(B)
                    ' The handing-over GV sends the case (911121) ...
                    B.Starte(New Start_Funktionen, 911121, New Dictionary(Of String, Object) From {
                             {"DR2", Alt.DRNr}, {"Datei", Path.Combine(D.Ordner, "Uebergabe2", "xjustiz_nachricht.xml")},
                             {"EmpfName", "GV Schulz"}, {"EmpfID", "safe-gv-schulz"}})
                    ' ... the taking-over GV reads it from his mailbox (911131) and numbers the case in his register;
                    ' Fertigstellen sends the confirmation 2500002 (as 911141).
                    B.Starte(New Start_Funktionen, 911131, New Dictionary(Of String, Object) From {{"NachrichtenOrdner", Posteingang(Import, "Uebernahme", "safe-gv-muster")}})
                    ' Two Weiter steps and Fertigstellen take over the case and send the
                    ' confirmation. That confirmation is what the second Posteingang call moves
                    ' into the inbox.
                    B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                    B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                    B.Klick(frmWSAssistent.WSButtons.ReadyButton)
                    ' ... and the handing-over GV reads the confirmation (911151).
                    B.Starte(New Start_Funktionen, 911151, New Dictionary(Of String, Object) From {{"NachrichtenOrdner", Posteingang(Import, "Bestaetigung", "safe-gv-schulz")}})
                    Meldungen.AddRange(B.Meldungen)
                End Sub)
        Finally
            File.Delete(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "govello20.properties"))
        End Try
        ' The register files are closed before the two cases are read again with new DRAkte
        ' objects.
        Allgemein.Register.CloseFiles()
        Dim Neu As New DRAkte
        Neu.Lesen(eSperren.DR2, Format(NeuNr, "0000") & Jahr)
        ' keinFehler means the new number was read as a stored case.
        Assert.Equal(AktenFehler.keinFehler, Neu.Fehler)
        Assert.StartsWith("Übern. v.", Neu.Vermerk(1))
        Assert.Equal("Sparkasse Bonn", Neu.Glaeubiger.Name1)
        Assert.Equal("Otto Uebernahme", Neu.Schuldner(1).Name1)
        Assert.Equal(1234.56, Neu.Forderung_Betrag)
        Assert.Equal("Z", Neu.ArtAuftrag)
        Dim Akte As New DRAkte
        Akte.Lesen(eSperren.DR2, Alt.DRNr)
        ' Vermerk 4 of the old case names the handover and ends with the new case number in
        ' MachDRNr6st form.
        Assert.StartsWith("Überg. an ", Akte.Vermerk(4))
        Assert.EndsWith(Allgemein.MachDRNr6st(NeuNr & Jahr, True), Akte.Vermerk(4))
    End Sub

    ''' <summary>Mono's open file dialog: the file name is typed in and Open is clicked.</summary>
    Private Shared Sub DateiWaehlen(Titel As String, Datei As String)
        ' Takes the newest visible form with the given title; First and Last throw if nothing
        ' matches.
        Dim F As Form = Application.OpenForms.Cast(Of Form).Last(Function(x) x.Visible AndAlso x.Text = Titel)
        ' The first combo box with DropDown style is the file-name box; a multiple choice is typed
        ' as quoted names separated by spaces.
        Alle(F).OfType(Of ComboBox).First(Function(x) x.DropDownStyle = ComboBoxStyle.DropDown).Text = Datei
        ' The "&" is removed before comparing, since the button text may carry an access key.
        Alle(F).OfType(Of Button).First(Function(x) x.Text.Replace("&", "") = "Open").PerformClick()
    End Sub

    ''' <summary>
    ''' Yields every nested control depth first, each parent before its children; the sequence is
    ''' built lazily while it is walked.
    ''' </summary>
    Private Shared Iterator Function Alle(C As Control) As IEnumerable(Of Control)
        For Each K As Control In C.Controls
            Yield K
            For Each U As Control In Alle(K)
                Yield U
            Next
        Next
    End Function

    <Fact>
    Public Sub EGVPWeiterleiten_911161_LegtDieWeitergeleiteteNachrichtInsPostfach()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Willi Weiter")
        Dim Import As String = EGVPPostfach(), Meldungen As New List(Of String), Gelistet As New List(Of String)
        ' The import folder is emptied so that the Single below finds only this test's message.
        Array.ForEach(Directory.GetDirectories(Import), Sub(x) Directory.Delete(x, True))
        ' The original attachments are offered for forwarding where the settings allow it.
        File.AppendAllText(Path.Combine(clsCommon.RuntimeDataDir, "GV", "wssettings.ini"), "[EGVP]" & vbCrLf & "ForwardDetailed=1" & vbCrLf)
        ' A message of the EGVP inbox, which passes its folder, the sender's SafeID and the subject.
        Dim Nachricht As String = Path.Combine(D.Ordner, "Posteingang", "Weiterleiten")
        Directory.CreateDirectory(Path.Combine(Nachricht, "attachments"))
        Dim Auftrag As String = Path.Combine(Nachricht, "attachments", "Zustellungsauftrag.pdf")
        File.WriteAllText(Auftrag, "%PDF-1.4")
        ' The xjustiz namespace is set, and its eigeneNachrichtenID 4711-ab reappears in the
        ' forwarded attachment's name.
        File.WriteAllText(Path.Combine(Nachricht, "attachments", "xjustiz_nachricht.xml"),
                          "<nachricht xmlns=""http://www.xjustiz.de""><eigeneNachrichtenID>4711-ab</eigeneNachrichtenID></nachricht>")
        Try
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(New Start_Funktionen, 911161, New Dictionary(Of String, Object) From {
                             {"Verzeichnis", Nachricht}, {"SafeID", "safe-gv-schulz"}, {"Betreff", "DR II " & A.SchoenDRNr(False) & ": Zustellungsauftrag"}})
                    ' Field 3 takes the recipient's name and field 10 the accompanying text of the
                    ' forwarded message.
                    Dim W As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                    W.Text(3) = "GV Schulz"
                    W.Text(10) = "Bitte stellen Sie zu."
                    ' The dialog lists the attachments (its pattern is "*.*"), then they are chosen by name.
                    B.Danach(Function() Application.OpenForms.Cast(Of Form).Any(Function(x) x.Visible AndAlso x.Text = "Wählen Sie Anhänge aus"),
                             Sub()
                                 ' The listed names are taken before the choice is typed, to check
                                 ' that the original attachment was offered.
                                 Gelistet.AddRange(Alle(Application.OpenForms.Cast(Of Form).Last(Function(x) x.Text = "Wählen Sie Anhänge aus")).OfType(Of ListView).SelectMany(Function(L) L.Items.Cast(Of ListViewItem)).Select(Function(I) I.Text))
                                 DateiWaehlen("Wählen Sie Anhänge aus", """Zustellungsauftrag.pdf"" ""xjustiz_nachricht.xml""")
                             End Sub)
                    ' The click opens the attachment dialog, which blocks until the Danach action
                    ' above has chosen the files.
                    Alle(W).OfType(Of Button).Single(Function(x) x.Text = "Attach&ments aus der Originalnachricht").PerformClick()
                    B.Warte()
                    B.Klick(frmWSAssistent.WSButtons.ReadyButton)
                    Meldungen.AddRange(B.Meldungen)
                End Sub)
        Finally
            File.Delete(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "govello20.properties"))
        End Try
        ' Messages in the client's import folder would be read by the other EGVP tests.
        Try
            Assert.Contains("Zustellungsauftrag.pdf", Gelistet)
            Assert.StartsWith("Die Nachricht wurde für EGVP bereitgestellt.", Meldungen.Single)
            Dim Ordner As String = Directory.GetFiles(Import, "nachricht.xml", SearchOption.AllDirectories).Single
            Dim Inhalt As String = File.ReadAllText(Ordner)
            Assert.Contains("<Empfaengerkennung>safe-gv-schulz</Empfaengerkennung>", Inhalt)
            Assert.Contains("<Betreff>Weiterleitung einer EGVP-Nachricht</Betreff>", Inhalt)
            Dim Anlagen As String() = Directory.GetFiles(Path.Combine(Path.GetDirectoryName(Ordner), "attachments")).Select(Function(x) Path.GetFileName(x)).ToArray
            ' The attachment is renamed with the message ID before its extension:
            ' Zustellungsauftrag.pdf becomes Zustellungsauftrag-4711-ab.pdf.
            Assert.Contains("Zustellungsauftrag-4711-ab.pdf", Anlagen)
            ' A status file in the original message folder records that the message was forwarded.
            Assert.StartsWith("weitergeleitet am ", File.ReadAllText(Path.Combine(Nachricht, "WSStatus.Inbox")))
        Finally
            ' Emptied in Finally so that a failed assert does not leave a message for the other
            ' EGVP tests.
            Array.ForEach(Directory.GetDirectories(Import), Sub(x) Directory.Delete(x, True))
        End Try
    End Sub

    <Fact>
    Public Sub AnfrageEMA_91218_LegtDieXMeld1330InsPostfach()
        ' The name is given as "surname, first name"; the request must carry the two parts as
        ' separate values.
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Müßig, Else")
        Dim Import As String = EGVPPostfach(), Meldungen As New List(Of String)
        Array.ForEach(Directory.GetDirectories(Import), Sub(x) Directory.Delete(x, True))
        ' The SafeID of the population register, as the vendor's settings name it.
        File.AppendAllText(Path.Combine(clsCommon.RuntimeDataDir, "GV", "wssettings.ini"), "[SAFEID]" & vbCrLf & "MRA=safe-meldebehoerde-koeln" & vbCrLf)
        ' The sender's own SafeID, from the business card of his mailbox.
        File.WriteAllText(Path.Combine(D.Ordner, "EGVP-Client", "eBO_justiz", "postfach_mailbox_1", "visitenkarte_businesscard"), "USER_ID=safe-gv-muster" & vbCrLf)
        Try
            Bedienung.ImUI(
                Sub(B)
                    ' A case screen passes the case number.
                    B.Starte(New Start_Funktionen, 91218, New Dictionary(Of String, Object) From {{"DRNR", A.DRNr}})
                    B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)      ' Allgemein: Schuldner 1, § 755 ZPO
                    B.Klick(frmWSAssistent.WSButtons.ReadyButton)   ' Name: aus der Akte
                    Meldungen.AddRange(B.Meldungen)
                End Sub)
        Finally
            File.Delete(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "govello20.properties"))
        End Try
        ' Messages in the client's import folder would be read by the other EGVP tests.
        Try
            Assert.StartsWith("EGVP-Nachricht wurde erfolgreich bereitgestellt.", Meldungen.Single)
            Dim Nachricht As String = Directory.GetFiles(Import, "nachricht.xml", SearchOption.AllDirectories).Single
            Dim Inhalt As String = File.ReadAllText(Nachricht)
            Assert.Contains("<Empfaengerkennung>safe-meldebehoerde-koeln</Empfaengerkennung>", Inhalt)
            Assert.Contains("<Betreff>Anfrage Melderegister ", Inhalt)
            ' The request lies beside nachricht.xml in its attachments folder.
            Dim Meld As XDocument = XDocument.Load(Path.Combine(Path.GetDirectoryName(Nachricht), "attachments", "xmeld_anfrage.xml"))
            Assert.Equal("datenabruf.personensuche.suchanfrage.1330", Meld.Root.Name.LocalName)
            ' Only the values of leaf elements are compared, so the asserts do not depend on the
            ' XML nesting.
            Dim Texte As List(Of String) = Meld.Descendants.Where(Function(e) Not e.HasElements).Select(Function(e) e.Value).ToList
            Assert.Contains("ags:05315000", Texte)
            Assert.Contains("Müßig", Texte)
            Assert.Contains("Else", Texte)
            Assert.Contains("50667", Texte)
        Finally
            Array.ForEach(Directory.GetDirectories(Import), Sub(x) Directory.Delete(x, True))
        End Try
    End Sub

    <Fact>
    Public Sub AnfrageStA_910080_DrucktDenBriefMitDenAnlagen()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Sigrid Strafe")
        Dim Jahr As String = Right(Allgemein.GVDatum, 4)
        ' As the debtor search passes its ticked cases: DR numbers and debtor numbers from 1 on, the recipient.
        Dim Args As New Dictionary(Of String, Object) From {
            {"TOPRINT", "|" & A.DRNr}, {"SCHNUMMERN", "|1"}, {"SCHULDNERNAME", "Strafe"},
            {"VONDATUM", "01.01." & Jahr}, {"BISDATUM", Allgemein.GVDatum},
            {"EMPFAENGER", "Staatsanwaltschaft Köln||Am Justizzentrum 13|50939 Köln|123 Js 456/" & Right(Jahr, 2)}}
        Dim Seiten As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Funktionen, 910080, Args)
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)     ' Parteien / Titel
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)     ' Forderung / Vermerke
                ' Field 5 of the third page takes the letter's free text, which must appear in the
                ' preview.
                B.Fenster(Of frmWSAssistent)().Text(5) = "Ich bitte um Mitteilung des Aktenzeichens."
                B.Klick(101)                                    ' Fertigstellen: Vorschau
                Seiten.AddRange(B.Vorschauseiten())
            End Sub)
        ' The pages are joined so the letter and its enclosures are searched as one text.
        Dim Alles As String = String.Join(vbLf, Seiten)
        Assert.Contains("Staatsanwaltschaft Köln", Alles)
        Assert.Contains("Sigrid Strafe", Alles)
        Assert.Contains(A.SchoenDRNr, Alles)
        Assert.Contains("Ich bitte um Mitteilung des Aktenzeichens.", Alles)
    End Sub
End Class
