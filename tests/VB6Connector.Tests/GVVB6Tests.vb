Imports System.Threading

''' <summary>
''' The VB6 host's side of GVVB6 (Workshop.GVVB6Connector): HelperClassVB6 with VB6AppPath, the KB and Extras plug-ins in the host's
''' Plugins folder, GVVB6 with the GV date and user, on a data area of its own (behind the logon).
''' </summary>
Public Class Host
    Implements IDisposable

    Public ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "VB6" & Guid.NewGuid.ToString("N"))
    Public ReadOnly Plugins As String = Path.Combine(Application.StartupPath, "Plugins")
    Private ReadOnly Neu As Boolean = Not Directory.Exists(Plugins)
    Private ReadOnly Dlls As String() = {"WorkshopGVKB.dll", "WorkshopGVExtras.dll"}
    Public ReadOnly Ereignisse As New List(Of String)
    Public GV As GVVB6

    Public Sub New()
        Directory.CreateDirectory(Plugins)
        For Each Dll As String In Dlls
            File.Copy(Path.Combine(Path.GetDirectoryName(GetType(Host).Assembly.Location), Dll), Path.Combine(Plugins, Dll), True)
        Next
        clsCommon.RuntimeDataDir = Path.Combine(Ordner, "Runtime")
        Directory.CreateDirectory(Path.Combine(clsCommon.RuntimeDataDir, "GV"))
        Directory.CreateDirectory(Path.Combine(Ordner, "GVDat"))
        ImUI(Sub()
                 Dim Helper As New HelperClassVB6 With {.PROG_ID = "GV", .VB6AppExeName = "GV.exe", .VB6AppDataDir = Path.Combine(Ordner, "GVDat")}
                 Helper.VB6AppPath = Application.StartupPath
                 GV = New GVVB6 With {.GVDatum = clsCommon.DA8, .ADDatum = clsCommon.DA8, .UserID = "1", .UserName = "PFIFFIG"}
             End Sub)
        AddHandler GV.StartVB6ProgID, Sub(ID, Args) Ereignisse.Add("StartVB6ProgID " & ID & " " & Args)
        AddHandler GV.OpenVB6Form, Sub(Modal) Ereignisse.Add("OpenVB6Form " & GV.GetFormUC.GetType.Name & " " & Modal)
    End Sub

    ''' <summary>Runs on an STA thread as the host's UI; a message box is answered "Ja" (else OK), its title kept.</summary>
    Public Sub ImUI(Aktion As Action)
        Dim Fehler As Exception = Nothing
        Dim UI As New Thread(
            Sub()
                Dim Uhr As New Windows.Forms.Timer With {.Interval = 200}
                AddHandler Uhr.Tick,
                    Sub()
                        For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
                            Dim K As Button = F.Controls.OfType(Of Button).FirstOrDefault(Function(B) B.Text = "&Ja" OrElse B.Text = "OK")
                            If F.GetType.FullName.Contains("TaskDialog") AndAlso F.Visible AndAlso K IsNot Nothing Then
                                Ereignisse.Add("Meldung " & F.Text)
                                F.BeginInvoke(New MethodInvoker(AddressOf K.PerformClick))
                            End If
                        Next
                    End Sub
                Uhr.Start()
                Try
                    Aktion()
                Catch ex As Exception
                    Fehler = ex
                End Try
                Uhr.Dispose()
                ' A progress dialog closes itself on its own thread; the host's forms (this thread's) are closed here, not
                ' by the next test's CallProgID from another thread.
                Dim Ende As Date = Now.AddSeconds(10)
                Do While Application.OpenForms.Cast(Of Form).Any(Function(F) F.InvokeRequired) AndAlso Now < Ende
                    Thread.Sleep(50)
                Loop
                For Each F As Form In Application.OpenForms.Cast(Of Form).Reverse.Where(Function(x) Not x.InvokeRequired).ToList
                    F.Dispose()
                Next
            End Sub)
        UI.IsBackground = True
        UI.SetApartmentState(ApartmentState.STA)
        UI.Start()
        Assert.True(UI.Join(60000), "Der Host ist nicht fertig geworden.")
        If Fehler IsNot Nothing Then Throw New Exception(Fehler.Message, Fehler)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        GV.DatenCloseAll()
        For Each Dll As String In Dlls
            File.Delete(Path.Combine(Plugins, Dll))
        Next
        If Neu Then Directory.Delete(Plugins)
        If Directory.Exists(Ordner) Then Directory.Delete(Ordner, True)
    End Sub
End Class

Public Class GVVB6Tests
    Implements IClassFixture(Of Host)

    Private ReadOnly H As Host

    Public Sub New(H As Host)
        Me.H = H
        H.Ereignisse.Clear()
    End Sub

    <Fact>
    Public Sub ProgIDs_HasProgID_FindenDieVB6EintraegeDerPlugins()
        Assert.Equal(2, H.GV.AnzahlPlugins)
        Dim IDs As String() = H.GV.ProgIDs.Split("|"c)
        Assert.Contains("92240", IDs)   ' KB-II-Info-Datenbank (KB)
        Assert.Contains("99007", IDs)   ' Gerichtsadressen (Extras)
        Assert.True(H.GV.HasProgID(92105))
        ' Booking into KB II is not for a VB6 host (VB6Useable False), so it is not there.
        Assert.False(H.GV.HasProgID(92210))
        Assert.Contains("Quotelung (92105)", H.GV.GetProgItemsList)
    End Sub

    <Fact>
    Public Sub StartProgItem_GibtDieMaskeDemHost()
        Dim Ok, Unbekannt As Boolean
        H.ImUI(Sub()
                   Ok = H.GV.StartProgItem(92105, -1, -1, -1, -1)
                   Unbekannt = H.GV.StartProgItem(4711, -1, -1, -1, -1)
               End Sub)
        Assert.True(Ok)
        Assert.False(Unbekannt)
        Assert.Equal({"OpenVB6Form frmQuotelung False"}, H.Ereignisse)
    End Sub

    <Fact>
    Public Sub StartVB6ProgID_DatensicherungVorDemMonatsabschluss()
        ' No backup today: "Ja" asks the host for its own backup program 99010, and no closing starts.
        Dim Ok As Boolean = True
        H.ImUI(Sub() Ok = H.GV.StartProgItem(82101, -1, -1, -1, -1))
        Assert.False(Ok)
        Assert.Equal({"Meldung Abschlüsse", "StartVB6ProgID 99010 "}, H.Ereignisse)
    End Sub

    <Fact>
    Public Sub StartVB6ProgID_SchalterAusDictToStr()
        ' As the court address search (99007) hands a chosen address back to the calling VB6 program.
        Dim Args As New Dictionary(Of String, Object) From {{"ProgID", 4711}, {"Result", "ADRESSE:|AG Mitte|"}, {"Uebernehmen", True}, {"Liste", New Integer() {1, 2}}, {"Leer", ""}}
        H.ImUI(Sub() WSStart.CallProgID(111111, Args))
        Assert.Equal({"StartVB6ProgID 111111 /ProgID:4711 ""/Result:ADRESSE:|AG Mitte|"" /Uebernehmen:-1 /Leer "}, H.Ereignisse)
    End Sub
End Class
