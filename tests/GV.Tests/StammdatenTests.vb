''' <summary>Stammdaten - Anwenderstamm (98001) and ? - Menüsuche (80), run from the main window as after the logon.</summary>
Public Class StammdatenTests

    Private Shared Function Maske() As frmIOM
        Return Application.OpenForms.Cast(Of Form).SelectMany(Function(F) F.Controls.OfType(Of frmIOM)).LastOrDefault
    End Function

    ''' <summary>The user master AWStammNeu: changed fields are kept on OK (also for a new read of the file), "IBAN holen" fills the IBAN.</summary>
    <Fact>
    Public Sub Anwenderstamm_98001_BehaeltDieFelderUndHoltDieIBAN()
        Dim Alt As String = WSStart.App_DataDir
        WSStart.App_DataDir = Path.Combine(Path.GetTempPath(), "GVAnwender" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(WSStart.App_DataDir)
        clsCommon.RuntimeDataDir = Path.GetDirectoryName(GetType(StammdatenTests).Assembly.Location)
        Dim Wieder As String() = Nothing, IBAN As String = Nothing, Offen As Boolean = True
        Try
            HauptfensterTests.ImHauptfenster(
                Sub()
                    WSStart.CallProgID(Enums.ProgIDs.StammAnwender)
                    Application.DoEvents()
                    Dim F As frmIOM = Maske()
                    Assert.NotNull(F)
                    F.IO(1).Text = "Erika Musterfrau"
                    F.IO(3).Text = "Obergerichtsvollzieherin"
                    F.IO(6).Text = "50667 Köln"
                    F.IO(12).Text = "532013000"
                    F.IO(14).Text = "37040044"
                    F.PerformButtonClick(4)     ' IBAN holen
                    IBAN = F.IO(15).Text
                    F.PerformButtonClick(0)     ' OK
                    Application.DoEvents()
                    Offen = Maske() IsNot Nothing
                    WSStart.CallProgID(Enums.ProgIDs.StammAnwender)
                    Application.DoEvents()
                    F = Maske()
                    Wieder = {F.IO(1).Text, F.IO(3).Text, F.IO(6).Text, F.IO(15).Text}
                End Sub)
            Assert.Equal("DE89370400440532013000", IBAN)
            Assert.False(Offen)     ' OK closes the screen
            Assert.Equal({"Erika Musterfrau", "Obergerichtsvollzieherin", "50667 Köln", IBAN}, Wieder)
            Dim Neu As New clsAnwender
            Assert.Equal({"Erika Musterfrau", "Obergerichtsvollzieherin", "50667 Köln"}, {Neu.Name, Neu.Dienstbezeichnung, Neu.PLZOrt})
        Finally
            WSStart.App_DataDir = Alt
        End Try
    End Sub

    ''' <summary>The tax number and the sales-tax e-mail/SAFE-ID are two fields of the user master: both keep their own value on OK.</summary>
    <Fact>
    Public Sub Anwenderstamm_98001_BehaeltSteuernummerUndSafeID()
        Dim Alt As String = WSStart.App_DataDir
        WSStart.App_DataDir = Path.Combine(Path.GetTempPath(), "GVAnwender" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(WSStart.App_DataDir)
        clsCommon.RuntimeDataDir = Path.GetDirectoryName(GetType(StammdatenTests).Assembly.Location)
        Try
            HauptfensterTests.ImHauptfenster(
                Sub()
                    WSStart.CallProgID(Enums.ProgIDs.StammAnwender)
                    Application.DoEvents()
                    Dim F As frmIOM = Maske()
                    F.IO(76).Text = "214/5678/9012"
                    F.IO(78).Text = "DE.Justiz.gv-musterfrau"
                    F.PerformButtonClick(0)     ' OK
                    Application.DoEvents()
                End Sub)
            Assert.Equal({"214/5678/9012", "DE.Justiz.gv-musterfrau"}, {Allgemein.Anwender.UStSteuerNummer, Allgemein.Anwender.UStEMail_SafeID})
        Finally
            WSStart.App_DataDir = Alt
        End Try
    End Sub

    ''' <summary>
    ''' Datei - Vorschau (the same print as Drucken) of the user master: the mask is one section of 78 rows, the rows
    ''' that no longer fit above the footer go on on page 2, the Wirtschafts-ID among them.
    ''' </summary>
    <Fact>
    Public Sub Anwenderstamm_98001_DruckBringtAlleFelderUeberDerFusszeile()
        Dim Alt As String = WSStart.App_DataDir
        WSStart.App_DataDir = Path.Combine(Path.GetTempPath(), "GVAnwender" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(WSStart.App_DataDir)
        clsCommon.RuntimeDataDir = Path.GetDirectoryName(GetType(StammdatenTests).Assembly.Location)
        ' The footer prints the program's version, from the assembly that the program's start names (in a test domain there is no entry assembly).
        GetType(Plugins.PluginModule).GetField("mProgrammAssembly", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, GetType(StammdatenTests).Assembly)
        Dim Seiten As List(Of clsPrintPage) = Nothing
        ' The printer choice (modal) is answered with OK once it is open.
        Dim Uhr As New Threading.Timer(
            Sub()
                For Each W As Form In Application.OpenForms.Cast(Of Form).ToList.Where(Function(F) F.Text = "Druckerauswahl")
                    Dim A As frmWSAssistent = W.Controls.OfType(Of frmWSAssistent).FirstOrDefault
                    If A IsNot Nothing Then W.BeginInvoke(New MethodInvoker(Sub() A.PerformButtonClick(frmWSAssistent.WSButtons.ReadyButton)))
                Next
            End Sub, Nothing, 500, 500)
        Try
            HauptfensterTests.ImHauptfenster(
                Sub()
                    WSStart.CallProgID(Enums.ProgIDs.StammAnwender)
                    Application.DoEvents()
                    Maske().IO(77).Text = "DE123456789"        ' Wirtschafts-ID
                    WSStart.CallProgID(WSStart.StdProgIDs.FilePreview)
                    Application.DoEvents()
                    Seiten = Application.OpenForms.OfType(Of frmPreview).Last.ThisDruck.PrintJob.PrintPages.ToList
                End Sub)
        Finally
            Uhr.Dispose()
            WSStart.App_DataDir = Alt
        End Try
        Dim Felder As List(Of clsPrintCommand) = Seiten.SelectMany(Function(P) P.PrintCommands).Where(Function(C) C.CommandType = clsPrintCommand.ePrintCommandTypes.TEXT AndAlso C.Text <> clsCommon.Copyright).ToList
        Assert.Equal(2, Seiten.Count)
        Assert.Contains(Seiten(1).PrintCommands, Function(C) C.Text = "DE123456789")
        Assert.DoesNotContain(Felder, Function(C) C.PrintArea.Y > 264)
    End Sub

    ''' <summary>The menu search: a word without a hit empties the list, a word lists the matching menu entries, the chosen one starts.</summary>
    <Fact>
    Public Sub Menuesuche_80_FindetUndStartetDenMenueeintrag()
        Dim Alt As String = WSStart.App_DataDir
        WSStart.App_DataDir = Path.Combine(Path.GetTempPath(), "GVSuche" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(WSStart.App_DataDir)
        clsCommon.RuntimeDataDir = Path.GetDirectoryName(GetType(StammdatenTests).Assembly.Location)
        Dim Treffer As String() = Nothing, Gestartet As Boolean, OhneTreffer As Integer = -1
        Try
            HauptfensterTests.ImHauptfenster(
                Sub()
                    WSStart.CallProgID(WSStart.StdProgIDs.HelpMenueSuche)
                    Application.DoEvents()
                    Dim A As frmWSAssistent = Application.OpenForms.Cast(Of Form).SelectMany(Function(F) F.Controls.OfType(Of frmWSAssistent)).LastOrDefault
                    Assert.NotNull(A)
                    Dim Liste As ListBox = A.Controls.Find("2", True).OfType(Of ListBox).Single
                    A.Text(1) = "xyzzy"
                    Application.DoEvents()
                    OhneTreffer = Liste.Items.Count
                    A.Text(1) = "anwender"
                    Application.DoEvents()
                    Treffer = Liste.Items.Cast(Of String).ToArray
                    Liste.SelectedIndex = 0
                    A.PerformButtonClick(0)     ' Aufrufen
                    Application.DoEvents()
                    Gestartet = Maske() IsNot Nothing
                End Sub)
            Assert.Equal(0, OhneTreffer)
            Assert.Equal({"Anwenderstamm"}, Treffer)
            Assert.True(Gestartet)
        Finally
            WSStart.App_DataDir = Alt
        End Try
    End Sub
End Class
