''' <summary>Jobs of the main window's standard menus, run as the program runs them after the logon.</summary>
Public Class HauptfensterTests

    ''' <summary>Runs Aktion on an STA thread with the main window of the GV program (frmMain.Init with Anwendung).</summary>
    Friend Shared Sub ImHauptfenster(Aktion As Action)
        Dim Fehler As Exception = Nothing
        Dim UI As New Thread(
            Sub()
                Try
                    clsCommon.PROG_ID = "GV"
                    WSStart.MyApplication = New Anwendung
                    WSStart.MainForm = New frmMain
                    WSStart.MainForm.Show()
                    WSStart.MainForm.Init(0, Nothing)
                    Aktion()
                Catch ex As Exception
                    Fehler = ex
                End Try
                For Each F As Form In Application.OpenForms.Cast(Of Form).Reverse.ToList
                    F.Dispose()
                Next
                WSStart.MainForm = Nothing
            End Sub)
        UI.IsBackground = True
        UI.SetApartmentState(ApartmentState.STA)
        UI.Start()
        ' An ID that nobody handles stops in frmMain's message box "konnte nicht aufgerufen werden".
        Assert.True(UI.Join(30000), "Der Aufruf ist nicht fertig geworden.")
        If Fehler IsNot Nothing Then Throw New Exception(Fehler.Message, Fehler)
    End Sub

    ''' <summary>ID 90001 (idCloseAll), as Workshop.GV.Extras's document backup calls it: the open windows are closed.</summary>
    <Fact>
    Public Sub Id90001_SchliesstAlleFenster()
        ImHauptfenster(
            Sub()
                Call New WSForm().Go(Nothing)       ' an MDI child of the main window
                Application.DoEvents()
                Assert.Single(WSStart.MainForm.MdiChildren)
                WSStart.CallProgID(Enums.ProgIDs.idCloseAll)
                Application.DoEvents()
                Assert.Empty(WSStart.MainForm.MdiChildren)
            End Sub)
    End Sub

    ''' <summary>The start finds the error report of the last run (WSError.txt): "Nein" deletes it, so the next start does not ask.</summary>
    <Fact>
    Public Sub Start_FehlerprotokollWirdMitNeinGeloescht()
        Dim Bericht As String = Path.GetFullPath(CStr(GetType(ErrPtnr).GetField("ErrorReportFile", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)))
        Directory.CreateDirectory(Path.GetDirectoryName(Bericht))
        File.WriteAllText(Bericht, "Fehler-Nr.: 91")
        Dim Gefragt As Boolean
        ' "Nein" is clicked once the question is open, as a user would.
        Dim Uhr As New Threading.Timer(
            Sub()
                For Each F As Form In Application.OpenForms.Cast(Of Form).ToList.Where(Function(W) W.Text = "Fehlerprotokoll gefunden")
                    Dim Nein As Button = F.Controls.OfType(Of Button).FirstOrDefault(Function(B) B.Text = "&Nein")
                    If Nein Is Nothing Then Continue For
                    Gefragt = True
                    F.BeginInvoke(New MethodInvoker(AddressOf Nein.PerformClick))
                Next
            End Sub, Nothing, 500, 500)
        Try
            ImHauptfenster(Sub() Application.DoEvents())
        Finally
            Uhr.Dispose()
        End Try
        Assert.True(Gefragt)
        Assert.False(File.Exists(Bericht))
    End Sub

    ''' <summary>?-Info, the homepage link: the address goes to the host's browser (xdg-open, $BROWSER).</summary>
    <Fact>
    Public Sub Info_HomepageGehtAnDenBrowser()
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "GVBrowser" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Ordner)
        Dim Protokoll As String = Path.Combine(Ordner, "aufrufe.txt")
        Dim Browser As String = Path.Combine(Ordner, "browser.sh")
        File.WriteAllText(Browser, "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & Protokoll & """" & vbLf)
        Process.Start("chmod", "+x """ & Browser & """").WaitForExit()
        Environment.SetEnvironmentVariable("BROWSER", Browser)
        Try
            ImHauptfenster(
                Sub()
                    Dim F As New frmAbout
                    F.Show()
                    Dim Link As LinkLabel = CType(F.Controls.Find("lblLinkHomepage", True).Single, LinkLabel)
                    GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Link, {New LinkLabelLinkClickedEventArgs(Link.Links(0))})
                End Sub)
            Dim Ende As Date = Now.AddSeconds(10)
            Do Until File.Exists(Protokoll) OrElse Now > Ende
                Thread.Sleep(100)
            Loop
            Assert.Equal("https://www.musterfirma.example", File.ReadAllText(Protokoll).Trim)
        Finally
            Environment.SetEnvironmentVariable("BROWSER", Nothing)
            Directory.Delete(Ordner, True)
        End Try
    End Sub

    ''' <summary>
    ''' The program started from another folder: WSStart.App (title, version, EXE name for the splash, the About
    ''' box and the restart) reads the attributes of the program's assembly, found in the program's folder and
    ''' not in the current directory. Under the test runner that assembly is the runtime library.
    ''' </summary>
    <Fact>
    Public Sub App_AusAnderemOrdnerGestartet()
        Dim Alt As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = Path.GetTempPath()
        Try
            Assert.NotNull(GetType(clsApp).GetField("mAttributes", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(WSStart.App))
        Finally
            Environment.CurrentDirectory = Alt
        End Try
    End Sub

End Class
