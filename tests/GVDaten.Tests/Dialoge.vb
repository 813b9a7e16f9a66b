Imports System.Threading

''' <summary>
''' Runs a job on a UI thread of its own, as the program runs its jobs. Each open window goes to the
''' test's Bediener (which answers it, as a user would); any other window that comes up (a message the
''' job shows) is noted with its texts and closed, so that the test fails on it instead of waiting.
''' </summary>
Public Module Dialoge

    Public Function Ausfuehren(Of T)(Job As Func(Of T), Optional Bediener As Func(Of Form, Boolean) = Nothing,
                                    Optional Sekunden As Integer = 120) As (Ergebnis As T, Meldungen As List(Of String))
        Dim Ergebnis As T
        Dim Meldungen As New List(Of String)
        Dim Fehler As Exception = Nothing
        Dim UI As New Thread(
            Sub()
                Dim Uhr As New Windows.Forms.Timer With {.Interval = 200}
                AddHandler Uhr.Tick,
                    Sub()
                        For Each F As Form In Application.OpenForms.Cast(Of Form).ToArray
                            If Not F.Visible Then Continue For
                            If Bediener IsNot Nothing AndAlso Bediener(F) Then Continue For
                            SyncLock Meldungen
                                Meldungen.Add(F.Text & ": " & Texte(F))
                            End SyncLock
                            Schliessen(F)
                        Next
                    End Sub
                Uhr.Start()
                Try
                    Ergebnis = Job()
                Catch ex As Exception
                    Fehler = ex
                Finally
                    Uhr.Dispose()
                End Try
            End Sub)
        UI.IsBackground = True
        UI.SetApartmentState(ApartmentState.STA)
        UI.Start()
        Assert.True(UI.Join(Sekunden * 1000), "The job did not end. Windows: " & String.Join(" / ", Meldungen))
        If Fehler IsNot Nothing Then Throw New Exception("The job failed. Windows: " & String.Join(" / ", Meldungen), Fehler)
        Return (Ergebnis, Meldungen)
    End Function

    ''' <summary>Closes a window as a user would: with its cancel button, or its closing or OK button.</summary>
    Private Sub Schliessen(F As Form)
        Dim Knopf As IButtonControl = F.CancelButton
        If Knopf Is Nothing Then Knopf = Knoepfe(F).FirstOrDefault(Function(B) {"&Schließen", "Schließen", "&Abbrechen", "Abbrechen", "&Nein", "&OK", "OK"}.Contains(B.Text))
        If Knopf IsNot Nothing Then Knopf.PerformClick() Else F.Close()
    End Sub

    Private Function Knoepfe(C As Control) As IEnumerable(Of Button)
        Return C.Controls.OfType(Of Button).Concat(C.Controls.Cast(Of Control).SelectMany(Function(K) Knoepfe(K)))
    End Function

    ''' <summary>The texts of a window's controls, for the test's message.</summary>
    Public Function Texte(C As Control) As String
        Return String.Join(" ", C.Controls.Cast(Of Control).Select(Function(K) (K.Text & " " & Texte(K)).Trim).Where(Function(S) S.Length > 0))
    End Function

End Module
