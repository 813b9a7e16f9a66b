Imports System.Threading

''' <summary>
''' Runs a menu entry of Start_Extras as frmMain's MenuVerteiler does (GetMenuComponent, then Go with
''' the entry's GoParams) and works the windows it opens, on an STA thread that pumps the messages.
''' Message boxes are answered with Antwort (else OK); their texts are kept in Meldungen.
''' </summary>
Public Class Bedienung
    Public ReadOnly Meldungen As New List(Of String)
    Public Antwort As String = "&Ja"

    Public Shared Sub ImUI(Aktion As Action(Of Bedienung))
        Dim B As New Bedienung
        Dim Fehler As Exception = Nothing
        Dim UI As New Thread(
            Sub()
                ' Every 100 ms the open dialogs are answered on this thread, in whatever message loop runs.
                Dim Bote As New Control
                Bote.CreateControl()
                Dim Uhr As New Threading.Timer(Sub() Bote.BeginInvoke(New MethodInvoker(AddressOf B.Beantworte)), Nothing, 100, 100)
                ' Errors of the window system (Mono) are written down instead of stopping the run in a dialog.
                AddHandler Application.ThreadException, Sub(s, e) Console.WriteLine("Fenstersystem: " & e.Exception.Message)
                Try
                    ' The main window, with the Extras menu as the plug-in sets it up.
                    WSStart.MainForm = New frmMain
                    WSStart.MainForm.Show()
                    WSStart.MainForm.Init(0, Nothing)
                    Call New Start_Extras().GUI_Init(Nothing)
                    Aktion(B)
                Catch ex As Exception
                    Fehler = ex
                End Try
                Uhr.Dispose()
                Bote.Dispose()
                For Each F As Form In Application.OpenForms.Cast(Of Form).Reverse.ToList
                    F.Dispose()
                Next
                WSStart.MainForm = Nothing
                ' A job that restarted the program (the restore) leaves it ending; the next run starts anew.
                WSStart.MyApplication.AppEnding = False
                WSStart.MyApplication.Restarting = False
            End Sub)
        UI.IsBackground = True
        UI.SetApartmentState(ApartmentState.STA)
        UI.Start()
        Assert.True(UI.Join(60000), "Die Bedienung ist nicht fertig geworden.")
        If Fehler IsNot Nothing Then Throw New Exception(Fehler.Message, Fehler)
    End Sub

    Public Function Starte(ID As Integer, Optional Args As Dictionary(Of String, Object) = Nothing) As iWSComponent
        Dim Item As New ProgItem(ID)
        If Args Is Nothing Then Args = New Dictionary(Of String, Object)
        Dim K As iWSComponent = New Start_Extras().GetMenuComponent(Item, Args)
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
        Dim Alle As IEnumerable(Of Form) = Application.OpenForms.Cast(Of Form)
        If WSStart.MainForm IsNot Nothing Then Alle = Alle.Concat(WSStart.MainForm.MdiChildren)
        For Each F As Form In Alle.Reverse
            If TypeOf F Is T Then Return CType(CObj(F), T)
            Dim U As T = Innen(Of T)(F)
            If U IsNot Nothing Then Return U
        Next
        Return Nothing
    End Function

    ''' <summary>The window of type T, waited for up to ten seconds.</summary>
    Public Function WarteAuf(Of T As Control)() As T
        Dim Ende As Date = Now.AddSeconds(10)
        Do While Fenster(Of T)() Is Nothing AndAlso Now < Ende
            Warte(100)
        Loop
        Return Fenster(Of T)()
    End Function

    Private Shared Function Innen(Of T As Control)(C As Control) As T
        For Each K As Control In C.Controls
            If TypeOf K Is T Then Return CType(K, T)
            Dim U As T = Innen(Of T)(K)
            If U IsNot Nothing Then Return U
        Next
        Return Nothing
    End Function

    ''' <summary>Clicks a button of the open wizard: Weiter, Fertigstellen or Abbrechen/Schließen.</summary>
    Public Sub Klick(Knopf As frmWSAssistent.WSButtons)
        Dim A As frmWSAssistent = Fenster(Of frmWSAssistent)()
        Assert.NotNull(A)
        A.Command(Knopf).PerformClick()
        Warte()
    End Sub

    ''' <summary>Closes the window of the open wizard, as its close box does.</summary>
    Public Sub Schliesse()
        Fenster(Of frmWSAssistent)().ParentForm.Close()
        Warte()
    End Sub

    Private Sub Beantworte()
        For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not F.Visible OrElse Beantwortet.Contains(F) Then Continue For
            If TypeOf F Is frmSelectBox Then
                ' A choice from a list: the entry that holds Auswahl, else the first.
                Dim S As frmSelectBox = CType(F, frmSelectBox)
                Dim i As Integer = S.ListBox.Items.Cast(Of Object).ToList.FindIndex(Function(x) x.ToString.Contains(If(Auswahl, "")))
                Beantwortet.Add(F)
                F.BeginInvoke(New MethodInvoker(Sub()
                                                    Try
                                                        S.ListBox.SelectedIndex = Math.Max(0, i)
                                                    Catch ex As ArgumentOutOfRangeException
                                                        ' Mono's ListBox fails to redraw the entry here; the choice is made.
                                                    End Try
                                                    S.PerformButtonClick(0)
                                                End Sub))
            ElseIf F.GetType.FullName.Contains("TaskDialog") OrElse F.GetType.Name = "MessageBoxForm" Then
                Meldungen.Add(String.Join(" ", Texte(F)) & If(F.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(F), ""))
                Dim Knoepfe As List(Of Button) = F.Controls.OfType(Of Button).ToList
                Dim K As Button = {Antwort, "OK", "&Schließen"}.Select(Function(T) Knoepfe.FirstOrDefault(Function(x) x.Text = T)).FirstOrDefault(Function(x) x IsNot Nothing)
                Beantwortet.Add(F)
                If K IsNot Nothing Then F.BeginInvoke(New MethodInvoker(AddressOf K.PerformClick))
            End If
        Next
    End Sub

    Private ReadOnly Beantwortet As New HashSet(Of Form)
    ''' <summary>The entry to choose in a list box (frmSelectBox); Nothing: the first.</summary>
    Public Auswahl As String

    ''' <summary>A control of a window by its name.</summary>
    Public Shared Function Finde(Of T As Control)(C As Control, Name As String) As T
        Return CType(C.Controls.Find(Name, True).First, T)
    End Function

    Private Shared Iterator Function Texte(C As Control) As IEnumerable(Of String)
        For Each K As Control In C.Controls
            If TypeOf K Is Label AndAlso Len(K.Text) > 0 Then Yield K.Text
            For Each T As String In Texte(K)
                Yield T
            Next
        Next
    End Function
End Class
