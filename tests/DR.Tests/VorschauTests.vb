Imports System.Drawing.Printing

''' <summary>Druck's pages as its preview (frmPreview's PrintPreviewControl) makes them: with a PreviewPrintController.</summary>
<Collection("GV")>
Public Class VorschauTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    <Fact>
    Public Sub Vorschau_JederDruck_MachtSeineSeiteInA4()
        ' Mono gives the printer's A4 as PaperKind.Custom to every print document after the first.
        For Each Titel As String In {"Erster Brief", "Zweiter Brief"}
            Dim Brief As New Druck(Nothing, Titel, 1, True)
            Brief.mm(20, 20, Titel)
            Brief.DruckerName = New PrinterSettings().PrinterName     ' the default printer, as Print takes it
            Dim Dokument As PrintDocument = CType(GetType(Druck).GetProperty("WSPrintDocument", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Brief), PrintDocument)
            Dim Vorschau As New PreviewPrintController
            Dokument.PrintController = Vorschau
            Dokument.Print()
            Assert.Equal(New Drawing.Size(827, 1169), Vorschau.GetPreviewPageInfo()(0).PhysicalSize)
        Next
    End Sub

End Class
