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
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)     ' Einstellungen: Weiter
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
        Dim Seiten As New List(Of String), Koepfe As List(Of clsPrintCommand) = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Funktionen, 96740)
                B.Klick(101)        ' Vorschau
                Seiten.AddRange(B.Vorschauseiten())
                ' The column heads: above the first month's row (46 mm), from the first count's column (59 mm) on.
                Koepfe = Application.OpenForms.OfType(Of frmPreview).Single.ThisDruck.PrintJob.PrintPages(0).PrintCommands.Where(Function(C) C.CommandType = clsPrintCommand.ePrintCommandTypes.TEXT AndAlso C.PrintArea.X >= 59 AndAlso C.PrintArea.Y < 46).ToList
            End Sub)
        Dim Text As String = String.Join(vbLf, Seiten)
        Assert.Contains("DR II", Text)
        Assert.Contains("Dezember", Text)
        Assert.Contains("4. Quartal", Text)
        ' Each head ends before the next one on its line begins (widths in mm from the pixels at the bitmap's resolution).
        Using G As Drawing.Graphics = Drawing.Graphics.FromImage(New Drawing.Bitmap(1, 1))
            For Each Zeile In Koepfe.GroupBy(Function(C) C.PrintArea.Y)
                Dim Folge As List(Of clsPrintCommand) = Zeile.OrderBy(Function(C) C.PrintArea.X).ToList
                For i As Integer = 1 To Folge.Count - 1
                    Dim Breite As Single = G.MeasureString(Folge(i - 1).Text, Folge(i - 1).Font).Width / G.DpiX * 25.4F
                    Assert.True(Folge(i - 1).PrintArea.X + Breite < Folge(i).PrintArea.X, Folge(i - 1).Text & " reicht in " & Folge(i).Text & ": " & Breite & " mm")
                Next
            Next
        End Using
    End Sub

End Class
