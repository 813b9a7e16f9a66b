Imports Workshop.GV.Funktionen

''' <summary>
''' The menu entries of Start_Funktionen, run as the main window runs them (GetMenuComponent and Go),
''' on case files made here; the result is read from the mask, the list or the print preview.
''' </summary>
<Collection("GV")>
Public Class JobTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    Private Shared Function Feld(Of T)(K As Object, Name As String) As T
        Return CType(K.GetType.GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(K), T)
    End Function

    <Fact>
    Public Sub GUI_Init_HaengtRechnenUndDruckenEin()
        Dim Eintraege As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                Call New Start_Funktionen().GUI_Init(Nothing)
                For Each M As ToolStripMenuItem In WSStart.MainForm.MainMenuStrip.Items.OfType(Of ToolStripMenuItem)
                    Eintraege.Add(M.Text)
                    Eintraege.AddRange(M.DropDownItems.OfType(Of ToolStripItem).Select(Function(x) x.Text))
                Next
            End Sub)
        Assert.Contains("Rec&hnen", Eintraege)
        Assert.Contains("Auslagen&pauschale", Eintraege)
        Assert.Contains("GV 1&3 drucken", Eintraege)
    End Sub

    ''' <summary>
    ''' The mask sums the fees (field 11) and the allowances (field 12) that GebuehrNeu finds for KV 716 in the fee
    ''' schedule KV2022.DBD. That schedule comes from the update server only and is not on this machine: without it
    ''' GebuehrNeu finds no record, so each allowance stays blank and their sum is 0.
    ''' </summary>
    <Fact>
    Public Sub Auslagenpauschale_96600_SummiertGebuehrenOhneKVVerzeichnis()
        Dim Werte As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                Dim Item As New ProgItem(96600)
                Dim K As iWSComponent = New Start_Funktionen().GetMenuComponent(Item, New Dictionary(Of String, Object))
                ' The mask opens as the entry's window (modal or not): it is filled and read while it is open, then closed.
                B.Danach(Function() Feld(Of IOM)(K, "_mIOM") IsNot Nothing AndAlso B.Fenster(Of frmIOM)() IsNot Nothing,
                         Sub()
                             Dim M As IOM = Feld(Of IOM)(K, "_mIOM")
                             M.Text(1) = "100"
                             M.Text(3) = "12"
                             Werte.AddRange({M.Text(2), M.Text(4), M.Text(11), M.Text(12)})
                             B.Fenster(Of frmIOM)().Close()
                         End Sub)
                K.Go(New GoParams(Item, New Dictionary(Of String, Object), Item.MDIChild, Item.Owner, Item.Icon, Nothing))
                B.Warte()
            End Sub)
        Assert.Equal({"", "", "112,00", "0,00"}, Werte)
    End Sub
End Class
