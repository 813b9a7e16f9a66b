' Shows the program's message box on its own STA thread and answers it from a timer that clicks
' the "&Nein" button. The test then checks the caption seen and the result returned. Exceptions on
' the UI thread are kept in Fehler and asserted after Join.
Imports System.Threading

''' <summary>clsRtm.WSMsgBox, the message box of the whole program, shown under Xvfb and answered.</summary>
Public Class MsgBoxTests

    <Fact>
    Public Sub WSMsgBox_JaNeinFrage_GibtDieGeklickteAntwort()
        Dim Ergebnis As TaskDialogResult
        Dim Titel As String = Nothing
        Dim Fehler As Exception = Nothing
        Dim UI As New Thread(
            Sub()
                Try
                    ' Answered by a click on "Nein", as a user would, once the box is open.
                    Dim Uhr As New Windows.Forms.Timer With {.Interval = 200}
                    AddHandler Uhr.Tick,
                        Sub()
                            For Each F As Form In Application.OpenForms
                                For Each B As Button In F.Controls.OfType(Of Button)()
                                    If B.Text = "&Nein" Then
                                        ' Stopped before the click so that a later tick cannot
                                        ' click again while the box closes.
                                        Uhr.Stop()
                                        Titel = F.Text
                                        B.PerformClick()
                                        Exit Sub
                                    End If
                                Next
                            Next
                        End Sub
                    Uhr.Start()
                    Ergebnis = clsRtm.WSMsgBox("Akte speichern?" & vbCr & "Die Änderungen gehen sonst verloren.", "Akte", WSMsgBoxButtons.YesNo, TDStandardIcon.Question, Nothing)
                    Uhr.Dispose()
                Catch ex As Exception
                    Fehler = ex
                End Try
            End Sub)
        UI.IsBackground = True
        UI.SetApartmentState(ApartmentState.STA)
        UI.Start()
        ' The 60-second limit keeps a box that never gets answered from hanging the run.
        Assert.True(UI.Join(60000), "Die Meldung wurde nicht beantwortet.")
        Assert.Null(Fehler)
        Assert.Equal("Akte", Titel)
        Assert.Equal(TaskDialogResult.No, Ergebnis)
    End Sub

End Class
