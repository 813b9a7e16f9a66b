Imports Workshop.GV.Funktionen

''' <summary>
''' The data that the prints of Start_Funktionen carry from workshop.mdb: the labels of the staffing
''' need and the GV 12 indicators that the statistic entries of a case count under.
''' </summary>
<Collection("GV")>
Public Class DruckdatenTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    <Fact>
    Public Sub GV12_96730_ZaehltDieKennzifferDerStatistikeintraege()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Rita Raeumung")
        A.StatistikNeu.Add(eStatistikNeu.sZwangsvollstreckung_Ohne_Raeumung, Allgemein.GVDatum, Allgemein.GVDatum, 2)
        A.StatistikNeu.Add(eStatistikNeu.sVerhaftung, Allgemein.GVDatum, Allgemein.GVDatum, 1)
        Assert.True(A.Schreiben())
        Dim Seiten As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Funktionen, 96730)
                B.Klick(frmWSAssistent.WSButtons.WegKnopf)     ' Einstellungen: Weiter
                B.Klick(101)                                    ' Auswahl: Vorschau
                Seiten.AddRange(B.Vorschauseiten())
            End Sub)
        Dim Seite As String = Assert.Single(Seiten)
        Assert.Contains("3a: 2 ", Seite)
        Assert.Contains("3b: 1 ", Seite)
    End Sub

    <Fact>
    Public Sub Personalbedarf_96740_BeschriftetZeilenUndSpalten()
        D.NeueAkte("Stadtwerke Köln GmbH", "Paula Personal")
        Dim Seiten As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Funktionen, 96740)
                B.Klick(101)        ' Vorschau
                Seiten.AddRange(B.Vorschauseiten())
            End Sub)
        Dim Text As String = String.Join(vbLf, Seiten)
        Assert.Contains("DR II", Text)
        Assert.Contains("Dezember", Text)
        Assert.Contains("4. Quartal", Text)
    End Sub

End Class
