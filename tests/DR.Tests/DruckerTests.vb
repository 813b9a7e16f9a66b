' Prints real jobs to the CUPS-PDF queue and checks the PDF files that come out, not the preview.
' Each test notes the time and drives the UI through Bedienung.ImUI. Gedruckt then polls the
' user's PDF folder for files written since that time whose text holds a marker. Werkzeug runs the
' poppler tools, so each result string is pdfinfo's report followed by the page text, and the
' tests match on both: page count, rotation, page size and wording.
Imports Workshop.GV.DR

''' <summary>
''' Jobs printed on the virtual printer CUPS-PDF (cups-pdf writes to ~/PDF of the user in /etc/passwd);
''' the pages are read back with pdfinfo and pdftotext (poppler-utils).
''' </summary>
<Collection("GV")>
Public Class DruckerTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    ''' <summary>
    ''' Starts the tool without the shell so that its standard output can be redirected, then reads
    ''' that output to the end and returns all of it.
    ''' </summary>
    Private Shared Function Werkzeug(Name As String, Argumente As String) As String
        Using P As Process = Process.Start(New ProcessStartInfo(Name, Argumente) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Return P.StandardOutput.ReadToEnd
        End Using
    End Function

    ''' <summary>pdfinfo and text of every PDF printed since Seit whose text holds Marke (waits for the printer).</summary>
    Private Shared Function Gedruckt(Seit As Date, Marke As String) As String
        ' In a passwd line the sixth colon-separated field is the home directory, under which
        ' cups-pdf writes its PDF folder; First throws if the current user has no line.
        Dim Heim As String = File.ReadAllLines("/etc/passwd").Select(Function(Z) Z.Split(":"c)).First(Function(F) F(0) = Environment.UserName)(5)
        ' Polls for up to 60 seconds, every half second, because the PDF file is written some time
        ' after the job has been handed to the printer.
        Dim Ende As Date = Now.AddSeconds(60)
        Do
            Dim Texte As New List(Of String)
            If Directory.Exists(Path.Combine(Heim, "PDF")) Then
                ' A file stamped up to one second before Seit still counts, so a job written in
                ' the same second as the start is not missed.
                For Each Datei As String In Directory.GetFiles(Path.Combine(Heim, "PDF"), "*.pdf").Where(Function(F) File.GetLastWriteTime(F) >= Seit.AddSeconds(-1))
                    Dim Text As String = Werkzeug("pdftotext", "-layout """ & Datei & """ -")
                    If Text.Contains(Marke) Then Texte.Add(Werkzeug("pdfinfo", """" & Datei & """") & Text)
                Next
            End If
            ' Returns on the first round that finds any match, or with an empty string once time
            ' is up, so a missing print shows up as a failed Contains.
            If Texte.Count > 0 OrElse Now > Ende Then Return String.Join(vbLf, Texte)
            Threading.Thread.Sleep(500)
        Loop
    End Function

    <Fact>
    Public Sub AnfrageStaatsanwalt_91008_DerBriefKommtAufrechtMitSeinemTextAusDemDrucker()
        D.NeueAkte("Stadtwerke Köln GmbH", "Gustav Gedruckt")
        ' Taken after the case file is written; together with the marker text, only this job's
        ' output qualifies.
        Dim Seit As Date = Now
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_DR, 91008)
                Dim F As frmSchuldnerSuche = B.Fenster(Of frmSchuldnerSuche)()
                F.Controls.Find("txtName", True)(0).Text = "Gedruckt"
                CType(F.Controls.Find("wsAdresse", True)(0), wsAdr).Name1 = "Staatsanwaltschaft Köln"
                F.PerformButtonClick(4)     ' Starten
                B.Warte()
                Dim Assi As Func(Of frmWSAssistent) = Function() B.Fenster(Of frmWSAssistent)()
                ' These steps are registered before the Drucken click below, because that click
                ' opens the modal wizard and returns only when the wizard closes. Each step waits
                ' for its page number before it clicks.
                B.Danach(Function() Assi() IsNot Nothing AndAlso Assi().PageNr = 1, Sub() Assi().PerformButtonClick(2))
                B.Danach(Function() Assi().PageNr = 2, Sub() Assi().PerformButtonClick(2))
                B.Danach(Function() Assi().PageNr = 3, Sub() Assi().PerformButtonClick(frmWSAssistent.WSButtons.ReadyButton))  ' Drucken
                F.PerformButtonClick(3)
            End Sub)
        Dim Brief As String = Gedruckt(Seit, "Dieses Schreiben enthält")
        ' The body (RTF) with its umlauts, under the letterhead set upright and above the whole greeting.
        Assert.Contains("eingegangenen ZV-Aufträge", Brief)
        Assert.Contains("Gustav Gedruckt, Hohe Straße 12, 50667 Köln - DR-II", Brief)
        ' The name sits at least 20 columns in, and the title is on the next line indented at
        ' least as far, so the letterhead block is laid out as printed.
        Assert.Matches("\s{20}Max Muster\s*\n\s{20,}Gerichtsvollzieher", Brief)
        Assert.Contains("Mit freundlichen Grüßen", Brief)
        Assert.DoesNotContain("\rtf", Brief)
        ' pdfinfo reports one page with a rotation of 0, that is, an upright letter.
        Assert.Matches("Pages:\s+1\s", Brief)
        Assert.Matches("Page rot:\s+0\s", Brief)
    End Sub

    ''' <summary>A preview, then a print on the same engine: the printer gets the one register page, not the preview's too.</summary>
    <Fact>
    Public Sub DR2Drucken_NachDerVorschauKommtNurDieSeiteAusDemDrucker()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Paula Zweimal")
        ' The register number is the first four digits of DRNr. For DRNr 001724, Nr is 17, and 17
        ' as both Von and Bis prints just this file.
        Dim Nr As Integer = CInt(Left(A.DRNr, 4)), Seit As Date = Now
        Bedienung.ImUI(
            Sub(B)
                Using DRII As New clsDRII
                    For Each Vorschau As Boolean In {True, False}
                        ' Called twice on the one clsDRII: first as a preview, then to the
                        ' printer.
                        DRII.DR2Drucken(Nothing, Nr, Nr, Right(Allgemein.GVDatum, 2), "CUPS-PDF", 0, 1, False, Vorschau, False, False)
                        B.Warte()
                    Next
                End Using
            End Sub)
        ' A single page in the PDF means that the preview's page did not go to the printer along
        ' with it.
        Assert.Matches("Pages:\s+1\s", Gedruckt(Seit, "Paula Zweimal"))
    End Sub

    <Fact>
    Public Sub History_91120_DieListeKommtQuerAusDemDrucker()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Hedwig Querformat")
        A.History.Add("N", "Mitteilung an Hedwig Querformat")
        Assert.True(A.Schreiben())
        Dim Seit As Date = Now
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_DR, 91120, New Dictionary(Of String, Object) From {{"Akte", A}})
                B.Fenster(Of frmList)().PerformButtonClick(2)      ' Drucken
            End Sub)
        Dim Liste As String = Gedruckt(Seit, "Mitteilung an Hedwig Querformat")
        ' 841 x 595 points is A4 lying on its long side, so the list comes out landscape.
        Assert.Matches("Page size:\s+841 x 595", Liste)
        Assert.Matches("History zu DR-II \d+/\d+\s+Seite 1 von 1", Liste)
    End Sub
End Class
