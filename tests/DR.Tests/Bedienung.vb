Imports System.Threading
Imports Workshop.WSRtmNet.Plugins

''' <summary>
''' Runs a menu entry as frmMain's MenuVerteiler does (the plug-in's GetMenuComponent, then Go with
''' the entry's GoParams) and works the windows it opens, on an STA thread that pumps the messages.
''' Message boxes are answered with Antwort (else OK); their texts are kept in Meldungen.
''' </summary>
Public Class Bedienung
    Public ReadOnly Meldungen As New List(Of String)
    Public Antwort As String = "&Ja"
    Private ReadOnly Schritte As New Queue(Of Tuple(Of Func(Of Boolean), Action))
    Private SchrittFehler As Exception

    ''' <summary>
    ''' A step for a window that blocks (a modal wizard): the timer runs Aktion once Bedingung holds,
    ''' one step after the other.
    ''' </summary>
    Public Sub Danach(Bedingung As Func(Of Boolean), Aktion As Action)
        Schritte.Enqueue(Tuple.Create(Bedingung, Aktion))
    End Sub

    Public Shared Sub ImUI(Aktion As Action(Of Bedienung))
        Dim B As New Bedienung
        Dim Fehler As Exception = Nothing
        Dim UI As New Thread(
            Sub()
                ' An error inside a window message shows no dialog here: it fails the test, unless Mono's own window code raised it.
                Dim Fang As ThreadExceptionEventHandler = Sub(s, e)
                                                              Console.WriteLine(e.Exception.ToString)
                                                              If B.SchrittFehler Is Nothing AndAlso VomProjekt(e.Exception) Then B.SchrittFehler = e.Exception
                                                          End Sub
                AddHandler Application.ThreadException, Fang
                ' A thread timer that posts to the main window: it also reaches modal loops, where
                ' Mono's window timers stop after other UI threads have come and gone.
                Dim Uhr As New Threading.Timer(
                    Sub()
                        Dim M As Form = WSStart.MainForm
                        Try
                            If M IsNot Nothing AndAlso M.IsHandleCreated AndAlso Not M.IsDisposed Then M.BeginInvoke(New EventHandler(AddressOf B.Beantworte), Nothing, EventArgs.Empty)
                        Catch ex As Exception
                        End Try
                    End Sub, Nothing, 100, 100)
                Try
                    ' The main window with the menus of both plug-ins.
                    WSStart.MainForm = New frmMain
                    WSStart.MainForm.Init(0, Nothing)
                    WSStart.MainForm.Show()
                    ' Init loads the plug-ins of the Plugins folder; without them there the menus are set up here.
                    If Not WSStart.MainForm.ProgItems.ContainsKey(91202) Then Call New GV.DR.Start_DR().GUI_Init(Nothing)
                    If Not WSStart.MainForm.ProgItems.ContainsKey(71300) Then Call New GV.Aussen.Start_Aussen().GUI_Init(Nothing)
                    Aktion(B)
                    If B.SchrittFehler IsNot Nothing Then Throw B.SchrittFehler
                    Assert.True(B.Schritte.Count = 0, "Nicht alle Schritte sind gelaufen.")
                Catch ex As Exception
                    Fehler = ex
                End Try
                Uhr.Dispose()
                RemoveHandler Application.ThreadException, Fang
                For Each F As Form In Application.OpenForms.Cast(Of Form).Reverse.ToList
                    F.Dispose()
                Next
                WSStart.MainForm = Nothing
            End Sub)
        UI.IsBackground = True
        UI.SetApartmentState(ApartmentState.STA)
        UI.Start()
        Assert.True(UI.Join(180000), "Die Bedienung ist nicht fertig geworden.")
        If Fehler IsNot Nothing Then Throw New Exception(Fehler.Message, Fehler)
    End Sub

    ''' <summary>The menu entry ID of the plug-in, started as MenuVerteiler starts it.</summary>
    Public Function Starte(Plugin As iWSPlugin, ID As Integer, Optional Args As Dictionary(Of String, Object) = Nothing) As iWSComponent
        Dim Item As New ProgItem(ID)
        If Args Is Nothing Then Args = New Dictionary(Of String, Object)
        Dim K As iWSComponent = Plugin.GetMenuComponent(Item, Args)
        Assert.NotNull(K)
        K.Go(New GoParams(Item, Args, Item.MDIChild, Item.Owner, Item.Icon, Nothing))
        Warte()
        Return K
    End Function

    Public Sub Warte(Optional Millisekunden As Integer = 300)
        Dim Ende As Date = Now.AddMilliseconds(Millisekunden)
        Do
            Application.DoEvents()
            Thread.Sleep(10)
        Loop While Now < Ende
    End Sub

    ''' <summary>The last opened window of type T, or the control of type T in it (a wizard is a control in its window).</summary>
    Public Function Fenster(Of T As Control)() As T
        For Each F As Form In Application.OpenForms.Cast(Of Form).Reverse
            If Not F.Visible Then Continue For
            If TypeOf F Is T Then Return CType(CObj(F), T)
            Dim U As T = F.Controls.OfType(Of T).FirstOrDefault
            If U IsNot Nothing Then Return U
        Next
        Return Nothing
    End Function

    ''' <summary>Clicks a button of the open wizard.</summary>
    Public Sub Klick(Knopf As Integer)
        Dim A As frmWSAssistent = Fenster(Of frmWSAssistent)()
        Assert.NotNull(A)
        A.PerformButtonClick(Knopf)
        Warte()
    End Sub

    ''' <summary>The text of every page in the open print previews, one string a page.</summary>
    Public Function Vorschauseiten() As List(Of String)
        Dim Seiten As New List(Of String)
        For Each F As frmPreview In Application.OpenForms.OfType(Of frmPreview)()
            For Each P As clsPrintPage In F.ThisDruck.PrintJob.PrintPages
                Seiten.Add(String.Join(vbLf, P.PrintCommands.Where(Function(C) Len(C.Text) > 0).Select(Function(C) C.Text)))
            Next
        Next
        If Len(Environment.GetEnvironmentVariable("DR_TESTS_TEXT")) > 0 Then Console.WriteLine(String.Join(vbLf & "--- Seite ---" & vbLf, Seiten))
        Return Seiten
    End Function

    ''' <summary>With DR_TESTS_PDF set, the open previews are also saved as PDF files there, to look at.</summary>
    Public Sub VorschauAblegen()
        Dim Ordner As String = Environment.GetEnvironmentVariable("DR_TESTS_PDF")
        If Len(Ordner) = 0 Then Exit Sub
        For Each F As frmPreview In Application.OpenForms.OfType(Of frmPreview)()
            F.ThisDruck.PrintToPDF(Ordner)
        Next
    End Sub

    Private Sub Beantworte(sender As Object, e As EventArgs)
        Try
            ' The step runs from the message loop, not in this tick, so that message boxes it opens are answered.
            If Schritte.Count > 0 AndAlso Schritte.Peek.Item1.Invoke() Then WSStart.MainForm.BeginInvoke(Schritte.Dequeue.Item2)
        Catch ex As Exception
            SchrittFehler = ex
        End Try
        For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
            ' A progress dialog (clsProgress shows it on a thread of its own) is left alone: it closes itself when the
            ' work is done, and its Abbrechen would stop the job.
            If (F.GetType.FullName.Contains("TaskDialog") OrElse F.GetType.Name.Contains("MessageBox")) AndAlso F.Visible AndAlso F.IsHandleCreated AndAlso Not F.InvokeRequired Then
                Meldungen.Add(String.Join(" ", Texte(F)))
                If Len(Environment.GetEnvironmentVariable("DR_TESTS_TEXT")) > 0 Then Console.WriteLine("Meldung: " & Meldungen.Last)
                Dim Knoepfe = F.Controls.OfType(Of Button).ToList
                Dim K As Button = If(Knoepfe.FirstOrDefault(Function(x) x.Text = Antwort), If(Knoepfe.FirstOrDefault(Function(x) x.Text = "OK"), Knoepfe.FirstOrDefault))
                K?.PerformClick()
            End If
        Next
    End Sub

    Private Shared Iterator Function Texte(C As Control) As IEnumerable(Of String)
        For Each K As Control In C.Controls
            If (TypeOf K Is Label OrElse TypeOf K Is TextBoxBase) AndAlso Len(K.Text) > 0 Then Yield K.Text
            For Each T As String In Texte(K)
                Yield T
            Next
        Next
    End Function
End Class
