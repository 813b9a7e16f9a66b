''' <summary>
''' Each menu entry of Start_Extras, run as the main window runs it (Bedienung.Starte), on data made
''' here, and its result read.
''' </summary>
<Collection("GV")>
Public Class JobTests
    ''' <summary>
    ''' The fixture instance injected through the "GV" collection. Every test sees the globals,
    ''' runtime folder and data files that earlier tests left there.
    ''' </summary>
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    <Fact>
    Public Sub Datensicherung_99021_BietetSicherungUndRueckspeicherungAn()
        Bedienung.ImUI(
            Sub(B)
                B.Starte(99021)
                Dim A As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Assert.Contains("1. Datensicherung starten", A.Data(2).Caption)
                Assert.Contains("2. Rückspeicherung starten", A.Data(2).Caption)
                Assert.Equal("1", A.Data(2).Result)
                B.Schliesse()
            End Sub)
    End Sub

    <Fact>
    Public Sub Gerichtsadressen_99007_ZeigtDieGerichteZurPostleitzahl()
        ' The court data of the update (Gericht1: postcode -> court key, Gericht2: the courts), as of today.
        Dim Ordner As String = Path.Combine(clsCommon.RuntimeDataDir, clsCommon.PROG_ID)
        ' Gericht2 is indexed on field 1, the court key. Only the first court has field 19 set,
        ' which is the phone number that the label must show.
        Datenbank(Path.Combine(Ordner, "Gericht1"), 9, {1, 2}, New Dictionary(Of Integer, String) From {{1, "50667"}, {2, "KÖLN"}, {3, "Köln"}, {5, "0512301"}, {7, "0"}})
        Datenbank(Path.Combine(Ordner, "Gericht2"), 32, {1},
                  New Dictionary(Of Integer, String) From {{1, "0512301"}, {9, "50939"}, {12, "Köln"}, {14, "Luxemburger Str. 101"}, {16, "Amtsgericht"}, {18, "Köln"}, {19, "0221 4770"}},
                  New Dictionary(Of Integer, String) From {{1, "0512300"}, {9, "50939"}, {12, "Köln"}, {14, "Luxemburger Str. 101"}, {16, "Landgericht"}, {18, "Köln"}})
        Allgemein.CheckRhythmDone("Gerichte")
        Bedienung.ImUI(
            Sub(B)
                ' The Ort argument fills in the place. Clicking cmdGericht runs the search on
                ' these databases, and each list entry carries a running number before the court's
                ' kind and place.
                Dim F As Control = CType(B.Starte(99007, New Dictionary(Of String, Object) From {{"Ort", "50667 Köln"}}), Control)
                Bedienung.Finde(Of Button)(F, "cmdGericht").PerformClick()
                B.Warte()
                Dim Liste As ListBox = Bedienung.Finde(Of ListBox)(F, "lstGerichte")
                Assert.Equal({"1. Amtsgericht Köln", "2. Landgericht Köln"}, Liste.Items.Cast(Of String).ToArray)
                ' Both the street and the "Tel." line come from the first court's record, which is
                ' the only one with field 19.
                Assert.Contains("Luxemburger Str", Bedienung.Finde(Of Label)(F, "lblZustellbezirk").Text)
                Assert.Contains("Tel. 0221 4770", Bedienung.Finde(Of Label)(F, "lblZustellbezirk").Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub Gerichtsadressen_99007_NimmtDieAdresseDesGewaehltenSozialgerichts()
        Dim Ordner As String = Path.Combine(clsCommon.RuntimeDataDir, clsCommon.PROG_ID)
        ' The same data as in the previous test, plus a third Gericht2 record with a key of its
        ' own and another street. The window lists it under lstSozialgerichte.
        Datenbank(Path.Combine(Ordner, "Gericht1"), 9, {1, 2}, New Dictionary(Of Integer, String) From {{1, "50667"}, {2, "KÖLN"}, {3, "Köln"}, {5, "0512301"}, {7, "0"}})
        Datenbank(Path.Combine(Ordner, "Gericht2"), 32, {1},
                  New Dictionary(Of Integer, String) From {{1, "0512301"}, {9, "50939"}, {12, "Köln"}, {14, "Luxemburger Str. 101"}, {16, "Amtsgericht"}, {18, "Köln"}},
                  New Dictionary(Of Integer, String) From {{1, "0512300"}, {9, "50939"}, {12, "Köln"}, {14, "Luxemburger Str. 101"}, {16, "Landgericht"}, {18, "Köln"}},
                  New Dictionary(Of Integer, String) From {{1, "05S0101"}, {9, "50679"}, {12, "Köln"}, {14, "An den Dominikanern 2"}, {16, "Sozialgericht"}, {18, "Köln"}})
        Allgemein.CheckRhythmDone("Gerichte")
        Bedienung.ImUI(
            Sub(B)
                Dim F As frmGerichtsAdresse = CType(B.Starte(99007, New Dictionary(Of String, Object) From {{"Ort", "50667 Köln"}}), frmGerichtsAdresse)
                Bedienung.Finde(Of Button)(F, "cmdGericht").PerformClick()
                B.Warte()
                Dim Sozial As ListBox = Bedienung.Finde(Of ListBox)(F, "lstSozialgerichte")
                Assert.Equal({"1. Sozialgericht Köln"}, Sozial.Items.Cast(Of String).ToArray)
                ' Focus is set before the selection, as a click would set it. Warte lets the
                ' selection handlers run before Gerichtsadresse is read.
                Sozial.Focus()
                Sozial.SelectedIndex = 0
                B.Warte()
                Assert.Equal("An den Dominikanern 2", F.Gerichtsadresse.Strasse)
            End Sub)
    End Sub

    <Fact>
    Public Sub Aufraeumen_99114_LoeschtNurDieAltenDaten()
        ' The two old names carry the years 10 and 15. Neu carries the last two digits of GVDatum
        ' and so belongs to the current year, and the job must leave it in place.
        Dim Alt As String = Path.Combine(WSStart.App_DataDir, "DRII10.GVReg")
        Dim AltesLagerbuch As String = Path.Combine(WSStart.App_DataDir, "LABU15.DBD")
        Dim Neu As String = Path.Combine(WSStart.App_DataDir, "DRII" & Right(Allgemein.GVDatum, 2) & ".GVReg")
        File.WriteAllText(Alt, "alt")
        ' An old Lagerbuch is a folder with a Data.wsd file inside, so it must be removed as a
        ' whole directory.
        Directory.CreateDirectory(AltesLagerbuch)
        File.WriteAllText(Path.Combine(AltesLagerbuch, "Data.wsd"), "alt")
        File.WriteAllText(Neu, "neu")
        Bedienung.ImUI(
            Sub(B)
                B.Starte(99114)
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)      ' Hinweis: Daten suchen
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)      ' gefundene Daten
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)   ' Ergebnis: löschen
            End Sub)
        Assert.False(File.Exists(Alt))
        Assert.False(Directory.Exists(AltesLagerbuch))
        Assert.True(File.Exists(Neu))
        ' The current year's register is deleted by the test itself, so later tests that read it
        ' do not find this text file.
        File.Delete(Neu)
    End Sub

    <Fact>
    Public Sub Lagerbuch_99016_DrucktDasLagerbuchInDieVorschau()
        ' CreateWSDB and OpenWSDB take the base name without .DBD. Other tests check the folder
        ' LABUyy.DBD that belongs to it.
        Dim Name As String = Path.Combine(WSStart.App_DataDir, "LABU" & Right(Allgemein.GVDatum, 2))
        Assert.True(clsRtm.CreateWSDB("Lagerbuch", Name))
        Dim DB As clsWSDB = clsRtm.OpenWSDB(Name)
        ' Six fields per record. The print must show the last, eight-digit field in the form that
        ' clsCommon.DateTo8 gives.
        For Each Satz As String() In {({"1", "12/25", "Stadtwerke Köln GmbH / Erika Musterfrau", "Fernsehgerät Marke Beispiel", "Lager Nord, Regal 3", "01022025"}),
                                       ({"2", "14/25", "Bank AG / Max Mustermann", "Ölgemälde ""Rhein bei Köln"", Öl auf Leinwand", "Tresor", "03022025"})}
            Dim R As clsWSRecord = DB.Add()
            ' Fields are numbered from 1, so field i takes Satz(i - 1).
            For i As Integer = 1 To Satz.Length
                R.Fields(i) = Satz(i - 1)
            Next
            R.Update()
        Next
        ' The database is closed before the job opens it itself.
        DB.Dispose()
        Bedienung.ImUI(
            Sub(B)
                B.Starte(99016)                                  ' Auswahl des Lagerbuchs: das eine
                Dim Grid As frmDatengrid = B.Fenster(Of frmDatengrid)()
                Assert.NotNull(Grid)
                Grid.PerformButtonClick(3)                       ' Vorschau
                B.Warte()
                Dim Vorschau As frmPreview = B.Fenster(Of frmPreview)()
                Assert.NotNull(Vorschau)
                ' The texts of every command on every page are joined with "|", so that one
                ' Contains searches all pages. The quotes inside the painting's description must
                ' come through unchanged.
                Dim Texte As String = String.Join("|", Vorschau.ThisDruck.PrintJob.PrintPages.SelectMany(Function(P) P.PrintCommands).Select(Function(C) C.Text))
                Assert.Contains("Lagerbuch LABU", Texte)
                Assert.Contains("Fernsehgerät Marke Beispiel", Texte)
                Assert.Contains("Ölgemälde ""Rhein bei Köln"", Öl auf Leinwand", Texte)
                Assert.Contains("Tresor", Texte)
                Assert.Contains(clsCommon.DateTo8("01022025"), Texte)
                ' The same pages as PDF.
                Dim PDF As String = Path.Combine(D.Ordner, "PDF")
                ' PrintToPDF writes into the PDF folder. Single fails when there is no file or
                ' more than one, and the size check rules out an empty file.
                Vorschau.ThisDruck.PrintToPDF(PDF)
                Assert.True(New FileInfo(Directory.GetFiles(PDF, "*.pdf").Single).Length > 1000)
            End Sub)
    End Sub

    ''' <summary>The Lagerbuch is printed in landscape: its preview makes the page image wider than high (Mono's preview takes the paper's width and height).</summary>
    <Fact>
    Public Sub Lagerbuch_99016_VorschauZeigtDieSeiteQuer()
        Bedienung.ImUI(
            Sub(B)
                B.Starte(99016)
                B.Fenster(Of frmDatengrid)().PerformButtonClick(3)     ' Vorschau
                B.Warte()
                ' ppcPreview, page_infos and GeneratePreview are not public and are reached by
                ' reflection. When the control has not built its pages yet, GeneratePreview is
                ' called so that page_infos holds them.
                Dim Vorschau As PrintPreviewControl = CType(GetType(frmPreview).GetProperty("ppcPreview", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(B.Fenster(Of frmPreview)()), PrintPreviewControl)
                Dim Seiten As Reflection.FieldInfo = GetType(PrintPreviewControl).GetField("page_infos", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                If Seiten.GetValue(Vorschau) Is Nothing Then GetType(PrintPreviewControl).GetMethod("GeneratePreview", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Vorschau, Nothing)
                Dim Seite As Drawing.Size = CType(Seiten.GetValue(Vorschau), Drawing.Printing.PreviewPageInfo())(0).PhysicalSize
                ' The width exceeds the height only for a landscape page; the size is given as the
                ' failure message.
                Assert.True(Seite.Width > Seite.Height, Seite.ToString)
            End Sub)
    End Sub

    <Fact>
    Public Sub Lagerbuch_99016_LegtDasLagerbuchDesJahresAnUndZeigtEsLeer()
        ' With .DBD this is the folder the database lives in. It is deleted before and after the
        ' test, so the job has to create it and no later test finds it.
        Dim Name As String = Path.Combine(WSStart.App_DataDir, "LABU" & Right(Allgemein.GVDatum, 2) & ".DBD")
        If Directory.Exists(Name) Then Directory.Delete(Name, True)
        Try
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(99016)
                    Dim Grid As frmDatengrid = B.Fenster(Of frmDatengrid)()
                    ' The messages are joined into the failure text, so a window that did not open
                    ' shows what the program said. Assert.Empty then demands that creating the
                    ' year's Lagerbuch raised no message box at all.
                    Assert.True(Grid IsNot Nothing, String.Join(" / ", B.Meldungen))
                    Assert.Empty(B.Meldungen)
                    Grid.PerformButtonClick(1)
                End Sub)
            Assert.True(Directory.Exists(Name))
        Finally
            If Directory.Exists(Name) Then Directory.Delete(Name, True)
        End Try
    End Sub

    <Fact>
    Public Sub GerichtsAZ_99202_SortiertDieAktenzeichen()
        ' Clear, Add and Commit replace the stored list before the job reads it. The entries go in
        ' unsorted, so the sort has an order to change.
        With Allgemein.GerichtsAZ
            .Clear(True)
            .Add({"LG KÖLN", "12 O 34/25 1"}, True)
            .Add({"AG BONN", "5 C 6/25 1"}, True)
            .Commit()
        End With
        Bedienung.ImUI(
            Sub(B)
                B.Starte(99202)
                Dim Liste As frmList = B.Fenster(Of frmList)()
                Assert.Equal(2, Liste.AnzahlEintraege)
                Liste.PerformButtonClick(3)                      ' Sortieren
                B.Warte()
            End Sub)
        ' Item(row, column) counts from 1. Trim removes any padding around the stored text before
        ' the comparison.
        Assert.Equal("AG BONN", Trim(Allgemein.GerichtsAZ.Item(1, 1)))
        Assert.Equal("LG KÖLN", Trim(Allgemein.GerichtsAZ.Item(2, 1)))
    End Sub

    <Fact>
    Public Sub KarteUndTelefon_99200_99201_GebenDieAdresseAnDenBrowser()
        ' The host's browser: xdg-open, here one that writes down what it is handed.
        Dim Bin As String = Path.Combine(D.Ordner, "bin")
        Dim Protokoll As String = Path.Combine(D.Ordner, "browser.txt")
        Directory.CreateDirectory(Bin)
        File.WriteAllText(Path.Combine(Bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> '" & Protokoll & "'" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(Bin, "xdg-open")).WaitForExit()
        Dim Pfad As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", Bin & ":" & Pfad)
        Try
            ' Passed in as the Adresse argument, so the jobs take this address and not that of an
            ' active screen. The map query must hold street and place, with each space written as
            ' %20 and a comma between the two.
            Dim Adr As New Adresse With {.Name1 = "Erika Musterfrau", .Strasse = "Hohe Straße 12", .PLZOrt = "50667 Köln"}
            Bedienung.ImUI(
                Sub(B)
                    For Each Eintrag As KeyValuePair(Of Integer, String) In {New KeyValuePair(Of Integer, String)(99200, "/Object:Adresse /Function:Map"),
                                                                               New KeyValuePair(Of Integer, String)(99201, "/Object:Adresse /Function:Tel")}
                        ' ConvertToDict turns the "/Object:... /Function:..." string into the
                        ' argument dictionary, and the address is added to it afterwards.
                        Dim Args As Dictionary(Of String, Object) = clsRtm.ConvertToDict(Eintrag.Value)
                        Args("Adresse") = Adr
                        B.Starte(Eintrag.Key, Args)
                    Next
                End Sub)
            ' The log is checked every 100 ms for up to ten seconds, until both calls have written
            ' their line.
            Dim Ende As Date = Now.AddSeconds(10)
            Do While (Not File.Exists(Protokoll) OrElse File.ReadAllLines(Protokoll).Length < 2) AndAlso Now < Ende
                Threading.Thread.Sleep(100)
            Loop
            Dim Aufrufe As String() = File.ReadAllLines(Protokoll)
            Assert.StartsWith("http://maps.google.de/maps?", Aufrufe(0))
            Assert.Contains("q=Hohe%20Straße%2012,50667%20Köln", Aufrufe(0))
            Assert.StartsWith("https://goyellow.de/suche/", Aufrufe(1))
            Assert.Contains("Musterfrau", Aufrufe(1))
        Finally
            Environment.SetEnvironmentVariable("PATH", Pfad)
        End Try
    End Sub

    <Fact>
    Public Sub AdressenAusRegister_99106_NimmtDieParteienInDieAdressdatenbank()
        ' Writes a DR-II case for the current year with its creditor and debtor. The job then
        ' reads the register named DRIIyy.GVREG that is entered in the wizard's field 2.
        D.NeueAkte("Stadtwerke Bonn GmbH", "Klara Beispiel", "Bonner Talweg 8", "53113 Bonn")
        ' Captured from the lambda, so that its Meldungen can still be checked after ImUI has
        ' returned.
        Dim B As Bedienung = Nothing
        Bedienung.ImUI(
            Sub(X)
                B = X
                X.Starte(99106)
                X.Fenster(Of frmWSAssistent)().Text(2) = "DRII" & Right(Allgemein.GVDatum, 2) & ".GVREG"
                X.Klick(frmWSAssistent.WSButtons.ReadyButton)
            End Sub)
        Assert.Contains(B.Meldungen, Function(M) M.Contains("Adressen wurden hinzugefügt"))
        Dim Namen As New List(Of String)
        ' Adressen records count from 1 up to AnzahlDSaetze. Name1 is trimmed before the
        ' comparison.
        For i As Integer = 1 To DBs.DBs.Adressen.AnzahlDSaetze
            Namen.Add(Trim(DBs.DBs.Adressen.Record(i).Fields(DBs.DBs.fAdrName1)))
        Next
        Assert.Contains("Klara Beispiel", Namen)
        Assert.Contains("Stadtwerke Bonn GmbH", Namen)
    End Sub

    <Fact>
    Public Sub EVInsoSuche_99110_FindetDieAdresseMitAbgegebenerEV()
        ' Two addresses of the address database, one of them with a declaration of assets (EV) in its chain.
        With DBs.DBs.Adressen
            ' Both addresses share a street and place but differ in name. Only the first one gets
            ' a record in its fkEV chain.
            For Each Adr As String() In {({"Paul Pfandlos", "Am Wall 3", "28195 Bremen"}), ({"Otto Ohnesorg", "Am Wall 5", "28195 Bremen"})}
                Dim R As clsWSRecord = .Add()
                R.Fields(DBs.DBs.fAdrName1) = Adr(0)
                R.Fields(DBs.DBs.fAdrStrasse) = Adr(1)
                R.Fields(DBs.DBs.fAdrPLZOrt) = Adr(2)
                R.Update()
                ' The EV record is written first, then the chain, then the address once more.
                If Adr(0) = "Paul Pfandlos" Then
                    Dim EV As clsWSRecord = R.Kette(DBs.DBs.fAdrKetteVAK).Add()
                    EV.Fields(DBs.DBs.fkEVDatum) = "01022025"
                    EV.Fields(DBs.DBs.fkEVAmtsgericht) = "AG Bremen"
                    EV.Fields(DBs.DBs.fkEVAZ) = "12 M 345/25"
                    EV.Update()
                    R.Kette(DBs.DBs.fAdrKetteVAK).Update()
                    R.Update()
                End If
            Next
        End With
        Bedienung.ImUI(
            Sub(B)
                B.Starte(99110)
                ' The result list may open only after the wizard is done, so WarteAuf waits for it
                ' for up to ten seconds.
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)   ' EV-Suche, ohne Datum und Buchstaben
                Dim Liste As frmList = B.WarteAuf(Of frmList)()
                Assert.NotNull(Liste)
                Assert.Equal(1, Liste.AnzahlEintraege)
                ' The first row of the list. Column 0 joins name, street and place with ", ", and
                ' columns 2 and 3 hold the court and the file number, padded, so they are trimmed.
                Dim Zeile As String() = Liste.GibDatensatz(0)
                Assert.Equal("Paul Pfandlos, Am Wall 3, 28195 Bremen", Zeile(0))
                Assert.Equal("AG Bremen", Trim(Zeile(2)))
                Assert.Equal("12 M 345/25", Trim(Zeile(3)))
            End Sub)
    End Sub

    <Fact>
    Public Sub EVInsoSuche_99110_ZweiterAufrufLaesstDenOffenenAssistentenStehen()
        ' One address, so the search has data. A second start of 99110 must neither dispose the
        ' open wizard nor open another: the same instance is still found.
        Dim R As clsWSRecord = DBs.DBs.Adressen.Add()
        R.Fields(DBs.DBs.fAdrName1) = "Emil Erstaufruf"
        R.Fields(DBs.DBs.fAdrStrasse) = "Am Wall 7"
        R.Fields(DBs.DBs.fAdrPLZOrt) = "28195 Bremen"
        R.Update()
        Bedienung.ImUI(
            Sub(B)
                B.Starte(99110)
                Dim A As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Assert.NotNull(A)
                B.Starte(99110)
                Assert.False(A.IsDisposed)
                Assert.Same(A, B.Fenster(Of frmWSAssistent)())
                B.Schliesse()
            End Sub)
    End Sub

    <Fact>
    Public Sub Dokumentensicherung_99020_SichertUndSpeichertDasDokumentenverzeichnisZurueck()
        ' One file in the subfolder "25". The loop first backs it up (Modus 1), then deletes it
        ' and restores it (Modus 2), so its text must come back unchanged.
        Dim Dok As String = Path.Combine(WSStart.App_DataDir, "Dok")
        Dim Ziel As String = Path.Combine(D.Ordner, "DokSicherung")
        Directory.CreateDirectory(Path.Combine(Dok, "25"))
        File.WriteAllText(Path.Combine(Dok, "25", "Protokoll.txt"), "Pfändungsprotokoll 12/25")
        Directory.CreateDirectory(Ziel)
        For Each Modus As Integer In {1, 2}
            If Modus = 2 Then File.Delete(Path.Combine(Dok, "25", "Protokoll.txt"))
            Bedienung.ImUI(
                Sub(B)
                    B.Starte(99020, New Dictionary(Of String, Object) From {{"Modus", Modus}})
                    B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)      ' Modus
                    ' The backup goes to <Ziel>\Dok; the restore is pointed at that folder.
                    B.Fenster(Of frmWSAssistent)().Text(3) = If(Modus = 1, Ziel, Path.Combine(Ziel, "Dok"))
                    B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                    B.Klick(frmWSAssistent.WSButtons.ReadyButton)   ' Fertigstellen
                    ' Both the backup and the restore report the single file in a message box,
                    ' which Bedienung has noted down.
                    Assert.Contains(B.Meldungen, Function(M) M.Contains("Es wurden insgesamt 1 Dateien"))
                End Sub)
            If Modus = 1 Then
                ' The backup puts its zip file and DokInfo.dat into a Dok folder under Ziel, and
                ' that folder is the source of the restore.
                Assert.True(File.Exists(Path.Combine(Ziel, "Dok", "DokuSicherung.zip")))
                Assert.Contains("Anzahl Dateien: 1", File.ReadAllText(Path.Combine(Ziel, "Dok", "DokInfo.dat")))
            End If
        Next
        Assert.Equal("Pfändungsprotokoll 12/25", File.ReadAllText(Path.Combine(Dok, "25", "Protokoll.txt")))
    End Sub

    <Fact>
    Public Sub Test_99299_ZeigtDasTestfenster()
        Bedienung.ImUI(
            Sub(B)
                ' The window must be open and visible, with exactly one control named Button1.
                B.Starte(99299)
                Dim F As frmTest = B.Fenster(Of frmTest)()
                Assert.NotNull(F)
                Assert.True(F.Visible)
                Assert.Single(F.Controls.Find("Button1", True))
            End Sub)
    End Sub

    ''' <summary>A database as the court data update brings it (Control.wsd and records), with the fields the job reads.</summary>
    Friend Shared Sub Datenbank(Name As String, Felder As Integer, Indizes As Integer(), ParamArray Saetze As Dictionary(Of Integer, String)())
        ' The control text starts with the database name and the field count. One line follows for
        ' each field from 1 to Felder in the same pattern, then a line with the number of indexes
        ' and one line per index field. For Gericht1, with 9 fields and indexes {1, 2}, that gives
        ' 1 + 9 + 1 + 2 = 13 lines.
        Dim Zeilen As New List(Of String) From {Path.GetFileName(Name) & "," & Felder}
        For i As Integer = 1 To Felder
            Zeilen.Add("0," & i & ",1,40,1,""F" & i & "@@7F" & i & """")
        Next
        Zeilen.Add("1,100," & Indizes.Length)
        For Each i As Integer In Indizes
            Zeilen.Add(i & ",0,0")
        Next
        Dim Felddefinition() As WSIO = Nothing, Anzahl As Integer, Index As String = Nothing
        ' CreateIO parses the CRLF-joined lines into field definitions, count and index, and
        ' DB_Create builds the database from them.
        WSAllgemeinCode.CreateIO(String.Join(vbCrLf, Zeilen), Felddefinition, Anzahl, Index)
        Assert.True(clsRtm.DB_Create(Name, Felddefinition, Anzahl, Index))
        Dim DB As clsWSDB = clsRtm.OpenWSDB(Name)
        ' Each dictionary maps field numbers to values. Fields it does not name stay as the new
        ' record has them.
        For Each Satz As Dictionary(Of Integer, String) In Saetze
            Dim R As clsWSRecord = DB.Add()
            For Each Feld As KeyValuePair(Of Integer, String) In Satz
                R.Fields(Feld.Key) = Feld.Value
            Next
            R.Update()
        Next
        ' The database is closed, so the job under test can open it.
        DB.Dispose()
    End Sub
End Class
