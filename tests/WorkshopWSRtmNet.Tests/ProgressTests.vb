Imports System.Threading

''' <summary>clsProgress, the progress dialog of the long jobs, shown and closed from a modal wizard under Xvfb.</summary>
Public Class ProgressTests

    <Fact>
    Public Sub Progress_ArbeitFertigBevorDerDialogAktivIst_SchliesstIhn()
        Dim Offen As Boolean = True
        Dim Fehler As Exception = Nothing
        Dim UI As New Thread(
            Sub()
                Try
                    Dim Assistent As New Form With {.Text = "Assistent"}
                    AddHandler Assistent.Shown,
                        Sub()
                            ' The wizard gets the focus, as from the click on its Fertigstellen (xdotool; Xvfb has no window manager).
                            Process.Start("xdotool", "search --name ^Assistent$ windowfocus").WaitForExit()
                            Do While Form.ActiveForm IsNot Assistent
                                Application.DoEvents()
                            Loop
                            Dim P As New clsProgress
                            P.Go(Nothing, clsProgress.ProgressDialogTyp.ProgressBar, "Suchlauf", Nothing, 10, True, Nothing)
                            P.Dispose()     ' the work is done at once
                            Dim Ende As Date = Now.AddSeconds(2)
                            Do While Now < Ende
                                Application.DoEvents()
                                Thread.Sleep(10)
                            Loop
                            Offen = Application.OpenForms.Cast(Of Form).Any(Function(F) F.Text = "Suchlauf" AndAlso F.Visible)
                            Assistent.DialogResult = DialogResult.Cancel
                        End Sub
                    Assistent.ShowDialog()
                Catch ex As Exception
                    Fehler = ex
                End Try
            End Sub)
        UI.IsBackground = True
        UI.SetApartmentState(ApartmentState.STA)
        UI.Start()
        Assert.True(UI.Join(60000), "Der Assistent ist nicht fertig geworden.")
        Assert.Null(Fehler)
        Assert.False(Offen, "Der Fortschrittsdialog ist offen geblieben.")
    End Sub

    <Fact>
    Public Sub Progress_CaptionNachGo_SetztDenFenstertitel()
        ' frmSchuldnerSuche names each year in the title of the dialog it showed with Go.
        Dim P As New clsProgress
        Dim Titel As Boolean
        Try
            P.Go(Nothing, clsProgress.ProgressDialogTyp.ProgressBar, "Durchsuche Register", Nothing, 10, True, Nothing)
            P.Caption = "Suche im Jahrgang 2024"
            Dim Ende As Date = Now.AddSeconds(5)
            Do Until Titel OrElse Now > Ende
                Application.DoEvents()
                Thread.Sleep(10)
                Titel = Application.OpenForms.Cast(Of Form).Any(Function(F) F.Text = "Suche im Jahrgang 2024")
            Loop
        Finally
            P.Dispose()
        End Try
        Assert.True(Titel, "Der Titel des Fortschrittsdialogs ist nicht geändert worden.")
    End Sub

End Class
