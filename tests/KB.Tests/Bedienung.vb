Imports System.Threading

''' <summary>
''' Runs a menu entry of Start_KB as frmMain's MenuVerteiler does (GetMenuComponent, then Go with
''' the entry's GoParams) in the main window, and works the windows it opens, on an STA thread that
''' pumps the messages. Message boxes are answered with Antwort (else OK); their texts are kept in
''' Meldungen.
''' </summary>
Public Class Bedienung
    Public ReadOnly Meldungen As New List(Of String)
    Public Antwort As String = "&Ja"
    ''' <summary>What to do with a dialog of this type (its class name, or that of the screen it holds) when it shows; each is worked once.</summary>
    Public ReadOnly Dialoge As New Dictionary(Of String, Action(Of Control))
    Private ReadOnly Bearbeitet As New HashSet(Of Form)

    Public Shared Sub ImUI(Aktion As Action(Of Bedienung))
        Dim B As New Bedienung
        Dim Fehler As Exception = Nothing
        Dim UI As New Thread(
            Sub()
                Dim Uhr As New Windows.Forms.Timer With {.Interval = 100}
                AddHandler Uhr.Tick, AddressOf B.Beantworte
                Uhr.Start()
                Try
                    ' The main window, with the cash-book menu as the plug-in sets it up.
                    WSStart.MainForm = New frmMain
                    WSStart.MainForm.Show()
                    WSStart.MainForm.Init(0, Nothing)
                    Call New Start_KB().GUI_Init(Nothing)
                    Aktion(B)
                Catch ex As Exception
                    Fehler = ex
                End Try
                Uhr.Dispose()
                For Each F As Form In Application.OpenForms.Cast(Of Form).Reverse.ToList
                    F.Dispose()
                Next
                WSStart.MainForm = Nothing
            End Sub)
        UI.IsBackground = True
        UI.SetApartmentState(ApartmentState.STA)
        UI.Start()
        Assert.True(UI.Join(120000), "Die Bedienung ist nicht fertig geworden.")
        If Fehler IsNot Nothing Then Throw New Exception(Fehler.Message, Fehler)
    End Sub

    Public Function Starte(ID As Integer, Optional Args As Dictionary(Of String, Object) = Nothing, Optional Plugin As Plugins.iWSApplicationPlugin = Nothing) As iWSComponent
        Dim Item As New ProgItem(ID)
        If Args Is Nothing Then Args = New Dictionary(Of String, Object)
        Dim K As iWSComponent = If(Plugin, New Start_KB()).GetMenuComponent(Item, Args)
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

    ''' <summary>The last opened window of type T, or the control of type T in it (a screen is a control in its window).</summary>
    Public Function Fenster(Of T As Control)() As T
        For Each F As Form In Application.OpenForms.Cast(Of Form).Reverse
            If TypeOf F Is T Then Return CType(CObj(F), T)
            Dim U As T = F.Controls.OfType(Of T).FirstOrDefault
            If U IsNot Nothing Then Return U
        Next
        Return Nothing
    End Function

    ''' <summary>The control with this name in the window (the screens' fields are Friend to the plug-in).</summary>
    Public Function Feld(Of T As Control)(Fenster As Control, Name As String) As T
        Return CType(CObj(Fenster.Controls.Find(Name, True).FirstOrDefault), T)
    End Function

    ''' <summary>Clicks a command of a screen by its ID.</summary>
    Public Sub Befehl(Fenster As WSFormUC, ID As Integer)
        Fenster.CommandButton(ID).PerformClick()
        Warte()
    End Sub

    ''' <summary>Presses a key on a screen whose field Feld has the focus (the screen's KeyDown, as the form passes it on).</summary>
    Public Sub Taste(Fenster As WSFormUC, Feld As Control, Key As Keys)
        Fenster.ActiveControl = Feld
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Fenster, {New KeyEventArgs(Key)})
        Warte()
    End Sub

    ''' <summary>Clicks a button of the open wizard: Weiter, Fertigstellen or Abbrechen/Schließen.</summary>
    Public Sub Klick(Knopf As frmWSAssistent.WSButtons)
        Dim A As frmWSAssistent = Fenster(Of frmWSAssistent)()
        Assert.NotNull(A)
        A.Command(Knopf).PerformClick()
        Warte()
    End Sub

    ''' <summary>Clicks a command of the open wizard by its ID (Vorschau and the like).</summary>
    Public Sub KlickID(ID As Integer)
        Dim A As frmWSAssistent = Fenster(Of frmWSAssistent)()
        Assert.NotNull(A)
        A.Command(ID).PerformClick()
        Warte()
    End Sub

    ''' <summary>The text of each page in the open preview (frmPreview), its print commands joined by "|".</summary>
    Public Function Vorschauseiten() As List(Of String)
        Dim Vorschau As frmPreview = Fenster(Of frmPreview)()
        Assert.NotNull(Vorschau)
        Return Vorschau.ThisDruck.PrintJob.PrintPages.Select(Function(P) String.Join("|", P.PrintCommands.Select(Function(C) C.Text))).ToList
    End Function

    ''' <summary>The pages of the open preview as a PDF in Ordner; returns the file.</summary>
    Public Function VorschauPDF(Ordner As String) As String
        Fenster(Of frmPreview)().ThisDruck.PrintToPDF(Ordner)
        Return Directory.GetFiles(Ordner, "*.pdf").Single
    End Function

    Private Sub Beantworte(sender As Object, e As EventArgs)
        For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
            ' A progress display (clsProgress) is left alone: it closes itself when the work is done.
            If (F.GetType.FullName.Contains("TaskDialog") OrElse F.GetType.Name = "MessageBoxForm") AndAlso F.Visible AndAlso Not Texte(F).Any(Function(T) T.StartsWith("Ich bearbeite")) Then
                Meldungen.Add(String.Join(" ", Texte(F)) & If(F.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(F), ""))
                Dim Knoepfe = F.Controls.OfType(Of Button).ToList
                Dim K As Button = If(Knoepfe.FirstOrDefault(Function(x) x.Text = Antwort), If(Knoepfe.FirstOrDefault(Function(x) x.Text = "OK"), Knoepfe.FirstOrDefault))
                If K IsNot Nothing Then F.BeginInvoke(New MethodInvoker(AddressOf K.PerformClick))
            ElseIf F.Visible Then
                Dim Dialog As Control = If(Dialoge.ContainsKey(F.GetType.Name), F, F.Controls.OfType(Of WSFormUC).FirstOrDefault(Function(U) Dialoge.ContainsKey(U.GetType.Name)))
                If Dialog IsNot Nothing AndAlso Bearbeitet.Add(F) Then F.BeginInvoke(New MethodInvoker(Sub() Dialoge(Dialog.GetType.Name)(Dialog)))
            End If
        Next
    End Sub

    Private Shared Iterator Function Texte(C As Control) As IEnumerable(Of String)
        For Each K As Control In C.Controls
            If TypeOf K Is Label AndAlso Len(K.Text) > 0 Then Yield K.Text
            For Each T As String In Texte(K)
                Yield T
            Next
        Next
    End Function
End Class

