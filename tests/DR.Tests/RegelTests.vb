Imports Workshop.GV.DR
Imports Workshop.GV.Aussen

''' <summary>The rules the jobs rest on.</summary>
<Collection("GV")>
Public Class RegelTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    <Fact>
    Public Sub Spool_WieClsADSeiteSchreibt_LiestClsADDruckenZurueck()
        Dim Datei As String = Path.Combine(D.Ordner, "Regel.spl")
        Dim S1 As New clsADSeite With {.Seite = 7, .SeitenTitel = "Abschrift", .Params = "/Akte:000126", .NichtSchliessen = True}
        S1.Add("S07") : S1.Add("@FONT,Arial") : S1.AddText(20, 20, "Seite eins")
        Dim S2 As New clsADSeite With {.Seite = 8, .SeitenTitel = "Abschrift"}
        S2.Add("S08") : S2.Add("@FONT,Arial") : S2.AddText(20, 20, "Seite zwei")
        Assert.True(S1.SpoolToNamedFile(Datei))
        Assert.True(S2.SpoolToNamedFile(Datei))
        Dim Seiten As List(Of clsADSeite) = clsADDrucken.LiesSpool(Datei)
        Assert.Equal(2, Seiten.Count)
        Assert.Equal({7, 8}, Seiten.Select(Function(S) S.Seite))
        Assert.Equal("/Akte:000126", Seiten(0).Params)
        ' The first page was not closed with "@": the next header starts the following page of it.
        Assert.True(Seiten(0).NichtSchliessen)
        Assert.False(Seiten(1).NichtSchliessen)
    End Sub

    <Fact>
    Public Sub Menue_JedeIDHatIhreKomponente()
        Dim Typen As New Dictionary(Of Integer, String)
        Bedienung.ImUI(
            Sub(B)
                Dim DR As New Start_DR
                For Each ID As Integer In {91202, 91105, 91120, 91007, 91008, 91006, 91010, 97402, 91002, 71300}
                    Dim K As iWSComponent = If(ID = 71300, New Start_Aussen().GetMenuComponent(New ProgItem(ID), New Dictionary(Of String, Object)),
                                               DR.GetMenuComponent(New ProgItem(ID), New Dictionary(Of String, Object)))
                    Typen(ID) = K?.GetType.Name
                    TryCast(K, IDisposable)?.Dispose()      ' not started: released here, on its own thread
                Next
                ' The named arguments of the History entry reach MenuEntryParams: after 91001, Ctrl+H, /Object:Akte.
                Assert.Equal("/Object:Akte", WSStart.MainForm.ProgItems(91120).Args)
            End Sub)
        Assert.Equal("clsDRDrucken", Typen(91202))
        Assert.Equal("clsDRDrucken", Typen(91105))
        Assert.Equal("clsShowHistory", Typen(91120))
        Assert.Equal("frmSchuldnerSuche", Typen(91007))
        Assert.Equal("frmSchuldnerSuche", Typen(91008))
        Assert.Equal("frmDRList", Typen(91006))
        Assert.Equal("frmDRList", Typen(91010))
        Assert.Equal("clsGV20", Typen(97402))
        Assert.Null(Typen(91002))
        Assert.Equal("clsADDrucken", Typen(71300))
    End Sub

    <Fact>
    Public Sub DRSeiten_ZehnAktenEineSeite_DieElfteBeginntDieNaechsteMitKopf()
        ' From the first number of a page on (a fresh page of the register), eleven files: the eleventh opens the next page.
        Dim Erste As Integer = (Allgemein.Register.LetzteAkte(eSperren.DR2, CInt(Right(Allgemein.GVDatum, 2))) \ 10 + 1) * 10 + 1
        Do While Allgemein.Register.LetzteAkte(eSperren.DR2, CInt(Right(Allgemein.GVDatum, 2))) < Erste + 10
            D.NeueAkte("Gläubiger", "Schuldner")
        Loop
        Dim Seiten As List(Of String) = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_DR, 91202)
                B.Fenster(Of frmWSAssistent)().Text(2) = CStr(Erste)
                B.Fenster(Of frmWSAssistent)().Text(3) = CStr(Erste + 10)
                B.Klick(101)
                Seiten = B.Vorschauseiten()
            End Sub)
        Assert.Equal(2, Seiten.Count)
        Assert.Equal(10, Enumerable.Range(Erste, 10).Count(Function(N) Seiten(0).Contains(N & "/" & Right(Allgemein.GVDatum, 2))))
        Assert.Contains("Seite " & (Erste \ 10 + 2), Seiten(1))
        Assert.Contains("Gläubiger", Seiten(1))
        Assert.DoesNotContain("Spalten:", Seiten(1))
        Assert.DoesNotContain("|", Seiten(1))                 ' the column line's text from its 13th character
    End Sub

    <Fact>
    Public Sub Uebergabeliste_SortiertNachDerGeklicktenSpalte()
        Dim A1 As DRAkte = D.NeueAkte("Bank B", "Zora Zander")
        Dim A2 As DRAkte = D.NeueAkte("Bank A", "Anton Ahrens")
        Dim Reihenfolge As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_DR, 91010)
                Dim L As frmDRList = B.Fenster(Of frmDRList)()
                Dim DR As Control = L.Controls.Find("wsDR", True)(0)
                DR.Controls.Find("txtVonDR", True)(0).Text = CStr(CInt(Left(A1.DRNr, 4)))
                DR.Controls.Find("txtBisDR", True)(0).Text = CStr(CInt(Left(A2.DRNr, 4)))
                CType(DR.Controls.Find("btnOK", True)(0), Button).PerformClick()
                B.Warte()
                ' A click on "Sortieren", then on the header "Schuldner" (column 2): sorted by the debtor, ascending first.
                Klick(L.Controls.Find("chkSortierung", True)(0), "OnClick", EventArgs.Empty)
                Dim Liste As ListView = CType(L.Controls.Find("lstView", True)(0), ListView)
                Klick(Liste, "OnColumnClick", New ColumnClickEventArgs(2))
                For Each I As ListViewItem In Liste.Items
                    Reihenfolge.Add(Trim(I.SubItems(2).Text))
                Next
            End Sub)
        Assert.Equal({"Anton Ahrens", "Zora Zander"}, Reihenfolge)
    End Sub

    <Fact>
    Public Sub BereinigteAuftraege_JahrNullIstDasLaufendeJahrUndDasQuartalGilt()
        ' The newest file of the year, received on the GV date.
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Quirin Quartal")
        ' A quarter other than that of the GV date, as GV 20 passes it (1 to 4).
        Dim Q As Integer = (CInt(Mid(Allgemein.GVDatum, 4, 2)) + 2) \ 3 Mod 4 + 1
        Dim Neue, LetzteImQuartal As Integer
        Bedienung.ImUI(
            Sub(B)
                Dim R As New clsBerechneBereinigteAuftraege(eSperren.DR2, 0, Q, False)
                Neue = R.Neueintragungen : LetzteImQuartal = R.LetzteImQuartal
                R.Dispose()
                B.Warte()
            End Sub)
        ' Year 0 stands for the year of the GV date ...
        Assert.Equal(A.Nummer, Neue)
        ' ... and the file lies outside the chosen quarter.
        Assert.NotEqual(A.Nummer, LetzteImQuartal)
    End Sub

    Private Shared Sub Klick(C As Control, Ereignis As String, e As EventArgs)
        C.GetType.GetMethod(Ereignis, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(C, {e})
    End Sub
End Class
