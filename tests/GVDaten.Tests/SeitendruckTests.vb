Imports System.Drawing.Printing

''' <summary>Allgemein.DruckeSeiten: a layout of workshop.mdb printed onto the printer's pages, as the print jobs call it.</summary>
<Collection("GV")>
Public Class SeitendruckTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    ''' <summary>The texts that the layout put on the printer's pages, page by page.</summary>
    Private Shared Function Texte(Drucker As Druck) As String()
        Return Drucker.PrintJob.PrintPages.Select(Function(P) String.Join(" ", P.PrintCommands.Select(Function(C) C.Text))).ToArray
    End Function

    ''' <summary>In DIN A3 (clsGV13's option) the pages of the layout go onto the halves of the sheet.</summary>
    <Fact>
    Public Sub DruckeSeiten_DINA3_DrucktBeideSeitenDesProtokolls()
        Dim Drucker As New Druck(Nothing, "Dauerauftrag", 1, False, New PrinterSettings().PrinterName, 0)
        ' Layout 321 (Dauerauftrag): its name on page 1 and on page 2.
        Allgemein.DruckeSeiten(321, False, Drucker, Nothing, DIN_A3:=True)
        Assert.Equal(2, String.Join(" ", Texte(Drucker)).Split({"Dauerauftrag"}, StringSplitOptions.None).Length - 1)
    End Sub

End Class
