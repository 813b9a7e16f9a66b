''' <summary>The address search in the register (frmSuchAdrInReg) for a debtor, as a job opens it.</summary>
<Collection("GV")>
Public Class SuchAdrInRegTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    <Fact>
    Public Sub Adressensuche_ListetDenGefundenenSchuldner()
        Dim Jahr As String = Right(Allgemein.GVDatum, 2)
        Dim Akte As DRAkte = Datenbereich.NeueAkte("Ottilie Suchbar", "Hohe Straße 12", "50667 Köln")
        Assert.True(Akte.Schreiben())

        Dim Lauf = Dialoge.Ausfuehren(
            Function()
                Dim Zeilen As New List(Of String)
                Using F As New frmSuchAdrInReg
                    F.Go(New GoParams(New ProgItem(1), Nothing, Declarations.MDITypes.NoMDICHild), eSperren.DR2, Jahr, "Suchbar",
                         "Suche eines Schuldners", "Schuldner # ", eAdresse.Schldner)
                    ' The search starts when the form is shown. On .NET the message loop raises Shown
                    ' after Go has set the search up; Mono raises it within Show, before that: so it
                    ' is raised here once more, after Go, as on .NET. The search runs to its end in it.
                    GetType(Form).GetMethod("OnShown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F, {EventArgs.Empty})
                    For Each Z As ListViewItem In CType(F.Controls.Find("lstView", True)(0), ListView).Items
                        Zeilen.Add(Z.Text)
                    Next
                End Using
                Return Zeilen
            End Function,
            Function(Fenster) TypeOf Fenster Is frmSuchAdrInReg)
        Assert.Empty(Lauf.Meldungen)
        Assert.Equal({"Ottilie Suchbar, , Hohe Straße 12, 50667 Köln"}, Lauf.Ergebnis.ToArray)
    End Sub
End Class
