' Prints one page of a three-page Druck job, both straight to the default printer with a PDF copy
' and through the preview form. Each test builds its pages with mm and AddPage. It then checks
' that printing one page still leaves PrintJob.PrintPages holding every page in order. One test
' reads the printed output back through the PDF printer and pdftotext. The constructor sets a
' private static field by reflection before any Druck is built.
Imports System.Drawing.Printing

''' <summary>Druck with one page of a job: to the default printer with its PDF copy, as the preview's "print this page" uses it, and in the preview.</summary>
Public Class DruckTests

    ''' <summary>
    ''' xUnit creates a new instance for each test, so the assembly field is set again before every
    ''' test.
    ''' </summary>
    Public Sub New()
        ' The program assembly, as GV.exe is to the running program (the version that Druck puts in the document).
        GetType(Plugins.PluginModule).GetField("mProgrammAssembly", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, GetType(DruckTests).Assembly)
    End Sub

    <Fact>
    Public Sub Print_EineSeiteMitPDFKopie_BehaeltAlleSeiten()
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "DruckTest" & Guid.NewGuid.ToString("N"))
        Try
            Dim Brief As New Druck(Nothing, "Drei Seiten", 1, False, New PrinterSettings().PrinterName, 0)
            Brief.mm(20, 20, "Seite 1")
            Brief.AddPage()
            Brief.mm(20, 20, "Seite 2")
            Brief.AddPage()
            Brief.mm(20, 20, "Seite 3")
            Brief.DocPath = Ordner
            Brief.Copytype = Druck.eCopyTypes.CopyToPDF
            ' Print(False, 1) prints page 1 without a preview. With CopyToPDF and DocPath set,
            ' exactly one PDF is expected in the folder, and the page list must still hold all
            ' three pages in order.
            Brief.Print(False, 1)
            Assert.Equal(1, Directory.GetFiles(Ordner, "*.pdf").Length)
            Assert.Equal({"Seite 1", "Seite 2", "Seite 3"}, Brief.PrintJob.PrintPages.Select(Function(P) P.PrintCommands.Single.Text))
        Finally
            If Directory.Exists(Ordner) Then Directory.Delete(Ordner, True)
        End Try
    End Sub

    <Fact>
    Public Sub Print_VorschauEinerSeite_GibtNachDemSchliessenAlleSeitenZurueck()
        Dim Brief As New Druck(Nothing, "Drei Seiten", 1, False, New PrinterSettings().PrinterName, 0)
        Brief.mm(20, 20, "Seite 1")
        Brief.AddPage()
        Brief.mm(20, 20, "Seite 2")
        Brief.AddPage()
        Brief.mm(20, 20, "Seite 3")
        ' Print(True, 1) opens the preview for page 1. DoEvents lets it load before it is closed,
        ' and after that the job must again list all three pages.
        Brief.Print(True, 1)
        Dim Vorschau As frmPreview = Application.OpenForms.OfType(Of frmPreview).Single
        Application.DoEvents()
        Vorschau.Close()
        Assert.Equal({"Seite 1", "Seite 2", "Seite 3"}, Brief.PrintJob.PrintPages.Select(Function(P) P.PrintCommands.Single.Text))
    End Sub

    <Fact>
    Public Sub Print_NachDerVorschau_DrucktDieSeiteOhneRandmaskenUndDuplexbalken()
        ' A duplex job built with the trailing Duplex.Vertical argument. The assertion checks that
        ' its single page holds only its own text command and nothing added for printing.
        Dim Brief As New Druck(Nothing, "Duplex", 1, True, New PrinterSettings().PrinterName, 0, Duplex.Vertical)
        Brief.mm(20, 20, "Seite 1")
        Brief.Print(True)
        Dim Vorschau As frmPreview = Application.OpenForms.OfType(Of frmPreview).Single
        Try
            Application.DoEvents()
            ' The page as the preview's print button hands it to the printer.
            Assert.Equal({"Seite 1"}, Brief.PrintJob.PrintPages.Single.PrintCommands.Select(Function(C) C.Text))
        Finally
            Vorschau.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Print_AusDerVorschau_KommtAusDemDrucker()
        Dim Marke As String = "Vorschaubrief " & Guid.NewGuid.ToString("N")
        Dim Brief As New Druck(Nothing, "Vorschaubrief", 1, True, New PrinterSettings().PrinterName, 0)
        Brief.mm(20, 20, Marke)
        Brief.Print(True)
        Dim Vorschau As frmPreview = Application.OpenForms.OfType(Of frmPreview).Single
        ' Taken before printing, so that only PDFs written from one second earlier onward are
        ' searched for the marker.
        Dim Seit As Date = Now
        Try
            Application.DoEvents()
            Brief.Print(-1)     ' the preview's "print all pages"
        Finally
            Vorschau.Close()
        End Try
        ' cups-pdf writes to ~/PDF of the user in /etc/passwd; pdftotext reads the page back.
        Dim Ordner As String = Path.Combine(File.ReadAllLines("/etc/passwd").Select(Function(Z) Z.Split(":"c)).First(Function(F) F(0) = Environment.UserName)(5), "PDF")
        Dim Gefunden As Boolean
        ' Polls every half second for up to 60 seconds because the PDF printer writes its file
        ' later. The GUID in the marker keeps an older PDF from matching.
        Do Until Gefunden OrElse Now > Seit.AddSeconds(60)
            Threading.Thread.Sleep(500)
            For Each Datei As String In If(Directory.Exists(Ordner), Directory.GetFiles(Ordner, "*.pdf"), {}).Where(Function(F) File.GetLastWriteTime(F) >= Seit.AddSeconds(-1))
                Using P As Process = Process.Start(New ProcessStartInfo("pdftotext", """" & Datei & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                    If P.StandardOutput.ReadToEnd.Contains(Marke) Then Gefunden = True
                End Using
            Next
        Loop
        Assert.True(Gefunden)
    End Sub

End Class
