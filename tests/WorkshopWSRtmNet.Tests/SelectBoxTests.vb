' Shows the selection box with one entry on an STA thread. Once the form is open, a timer picks
' that entry and presses the first button. The test checks that the list is tall enough to show a
' whole row and that the number returned for the first entry is 1.
Imports System.Threading

''' <summary>clsRtm.SelectBox (frmSelectBox), the choice from a list that the jobs show, under Xvfb.</summary>
Public Class SelectBoxTests

    <Fact>
    Public Sub SelectBox_EinEintrag_ZeigtDieZeileGanzUndWaehltSie()
        Dim Nr As Integer
        Dim Zeile As Integer, Platz As Integer
        Dim Fehler As Exception = Nothing
        Dim UI As New Thread(
            Sub()
                Try
                    ' Once the box is open the entry is chosen, as a click on it does, then OK.
                    Dim Uhr As New Windows.Forms.Timer With {.Interval = 200}
                    AddHandler Uhr.Tick,
                        Sub()
                            For Each S As frmSelectBox In Application.OpenForms.OfType(Of frmSelectBox)()
                                Uhr.Stop()
                                ' Row height and list height are read before the click closes the
                                ' form. The InRange assertion below requires the list's client
                                ' area to be at least one row tall.
                                Zeile = S.ListBox.ItemHeight
                                Platz = S.ListBox.ClientSize.Height
                                S.ListBox.SelectedIndex = 0
                                S.PerformButtonClick(0)
                                Exit Sub
                            Next
                        End Sub
                    Uhr.Start()
                    clsRtm.SelectBox(New List(Of SelectboxItem) From {New SelectboxItem("LABU26.DBD")}, "Wählen Sie ein Lagerbuch", Nr, Nothing)
                    Uhr.Dispose()
                Catch ex As Exception
                    Fehler = ex
                End Try
            End Sub)
        UI.IsBackground = True
        UI.SetApartmentState(ApartmentState.STA)
        UI.Start()
        Assert.True(UI.Join(60000), "Die Auswahl wurde nicht beantwortet.")
        Assert.Null(Fehler)
        Assert.InRange(Platz, Zeile, Integer.MaxValue)
        Assert.Equal(1, Nr)
    End Sub

End Class
