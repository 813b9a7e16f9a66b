''' <summary>
''' History without a case of its own takes the case of the active screen, a plug-in screen (WSFormUC
''' in its WSFormForUC) as the main window holds it: the Saldenliste and the Übergabeverhandlung.
''' </summary>
<Collection("GV")>
Public Class AktiverBildschirmTests
    Private ReadOnly D As Datenbereich

    ''' <summary>
    ''' xUnit passes in the shared fixture of the "GV" collection, which creates the case used
    ''' below.
    ''' </summary>
    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    ''' <summary>
    ''' Searches the whole control tree by name and takes the first hit; with no hit the index
    ''' throws.
    ''' </summary>
    Private Shared Function Knopf(C As Control, Name As String) As Control
        Return C.Controls.Find(Name, True)(0)
    End Function

    <Fact>
    Public Sub History_91120_NimmtDieAkteDerSaldenlisteUndDerUebergabe()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Hilde Aktivhistory")
        A.History.Add("N", "Mahnung an Hilde")
        Assert.True(A.Schreiben())
        Dim Titel As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_DR, 91007)
                Dim F As frmSchuldnerSuche = B.Fenster(Of frmSchuldnerSuche)()
                Knopf(F, "txtName").Text = "Aktivhistory"
                CType(Knopf(F, "optUebersicht0"), RadioButton).Checked = True
                F.PerformButtonClick(4)     ' Starten
                B.Warte()
                ' Focusing and selecting the first result row makes that case the one the search
                ' screen holds when 91120 starts.
                CType(Knopf(F, "lView"), ListView).Items(0).Focused = True
                CType(Knopf(F, "lView"), ListView).Items(0).Selected = True
                B.Starte(New Start_DR, 91120)
                Titel.Add(B.Fenster(Of frmList)()?.FindForm.Text)
                B.Fenster(Of frmList)().FindForm.Close()
                B.Warte()

                B.Starte(New Start_DR, 91006)
                Dim L As frmDRList = B.Fenster(Of frmDRList)()
                Dim DR As Control = Knopf(L, "wsDR")
                ' CInt drops leading zeros from the first four characters of the number, so "0042"
                ' becomes "42".
                Knopf(DR, "txtVonDR").Text = CStr(CInt(Left(A.DRNr, 4)))
                Knopf(DR, "txtBisDR").Text = CStr(CInt(Left(A.DRNr, 4)))
                CType(Knopf(DR, "btnOK"), Button).PerformClick()
                B.Warte()
                CType(Knopf(L, "lstView"), ListView).Items(0).Selected = True
                B.Starte(New Start_DR, 91120)
                Titel.Add(B.Fenster(Of frmList)()?.FindForm.Text)
            End Sub)
        ' Both History windows must carry this case's number, one taken from the search screen and
        ' one from the list.
        Assert.Equal({"History " & A.SchoenDRNr(False), "History " & A.SchoenDRNr(False)}, Titel)
    End Sub
End Class
