''' <summary>
''' Map and phone search without an address of their own take it from the active screen, a plug-in
''' screen (WSFormUC in its WSFormForUC) as the main window holds it.
''' </summary>
<Collection("GV")>
Public Class AktiverBildschirmTests
    ''' <summary>
    ''' The one data area of the "GV" collection fixture, which every test class shares; its folder
    ''' holds the xdg-open script and its log here.
    ''' </summary>
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    <Fact>
    Public Sub KarteUndTelefon_99200_99201_NehmenDieAdresseDerGerichtsadressen()
        ' Gericht1 and Gericht2 go into the same runtime folder that JobTests writes to, so they
        ' are created here only when Gericht1.DBD is not there yet.
        Dim Ordner As String = Path.Combine(clsCommon.RuntimeDataDir, clsCommon.PROG_ID)
        If Not Directory.Exists(Path.Combine(Ordner, "Gericht1.DBD")) Then
            JobTests.Datenbank(Path.Combine(Ordner, "Gericht1"), 9, {1, 2}, New Dictionary(Of Integer, String) From {{1, "50667"}, {2, "KÖLN"}, {3, "Köln"}, {5, "0512301"}, {7, "0"}})
            JobTests.Datenbank(Path.Combine(Ordner, "Gericht2"), 32, {1},
                               New Dictionary(Of Integer, String) From {{1, "0512301"}, {9, "50939"}, {12, "Köln"}, {14, "Luxemburger Str. 101"}, {16, "Amtsgericht"}, {18, "Köln"}, {19, "0221 4770"}},
                               New Dictionary(Of Integer, String) From {{1, "0512300"}, {9, "50939"}, {12, "Köln"}, {14, "Luxemburger Str. 101"}, {16, "Landgericht"}, {18, "Köln"}})
        End If
        Allgemein.CheckRhythmDone("Gerichte")
        Dim Bin As String = Path.Combine(D.Ordner, "bin")
        Dim Protokoll As String = Path.Combine(D.Ordner, "browser-aktiv.txt")
        Directory.CreateDirectory(Bin)
        ' An xdg-open script that only appends its first argument to the log, one line per call;
        ' chmod makes it executable, and putting Bin first on PATH makes it the one that runs.
        File.WriteAllText(Path.Combine(Bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> '" & Protokoll & "'" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(Bin, "xdg-open")).WaitForExit()
        Dim Pfad As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", Bin & ":" & Pfad)
        Try
            Bedienung.ImUI(
                Sub(B)
                    ' After the search, the first court is selected so that the court address
                    ' window becomes the active MDI child. 99200 and 99201 get no Adresse
                    ' argument, so they must take the address from that screen.
                    Dim F As Control = CType(B.Starte(99007, New Dictionary(Of String, Object) From {{"Ort", "50667 Köln"}}), Control)
                    Bedienung.Finde(Of Button)(F, "cmdGericht").PerformClick()
                    B.Warte()
                    Bedienung.Finde(Of ListBox)(F, "lstGerichte").SelectedIndex = 0
                    Assert.Same(F.FindForm, WSStart.MainForm.ActiveMdiChild)
                    B.Starte(99200, clsRtm.ConvertToDict("/Object:Adresse /Function:Map"))
                    B.Starte(99201, clsRtm.ConvertToDict("/Object:Adresse /Function:Tel"))
                End Sub)
            ' The script may still be writing after the UI thread has ended, so the log is checked
            ' every 100 ms for up to ten seconds, until it has two lines.
            Dim Ende As Date = Now.AddSeconds(10)
            Do While (Not File.Exists(Protokoll) OrElse File.ReadAllLines(Protokoll).Length < 2) AndAlso Now < Ende
                Threading.Thread.Sleep(100)
            Loop
            Assert.True(File.Exists(Protokoll), "Kein Aufruf des Browsers.")
            Dim Aufrufe As String() = File.ReadAllLines(Protokoll)
            ' The lines follow the order of the calls: first the map with the court's street, then
            ' the phone search with the court's kind.
            Assert.StartsWith("http://maps.google.de/maps?", Aufrufe(0))
            Assert.Contains("Luxemburger", Aufrufe(0))
            Assert.StartsWith("https://goyellow.de/suche/", Aufrufe(1))
            Assert.Contains("Amtsgericht", Aufrufe(1))
        Finally
            ' PATH is set back even when an assertion fails, so later tests do not reach the
            ' script.
            Environment.SetEnvironmentVariable("PATH", Pfad)
        End Try
    End Sub
End Class
