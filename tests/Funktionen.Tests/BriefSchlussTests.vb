' Prints the letter of job 910080 for a new case through the wizard, using a closing text long
' enough to wrap over several lines. It then polls the cups-pdf output folder for up to 60
' seconds. Each PDF written since the start is turned by pdftotext into line boxes, and only the
' PDF that contains the closing text's last word is parsed. The test passes when the bottom of the
' line ending in "Schlussworts." lies above the top of the greeting line.
Imports System.Text.RegularExpressions
Imports Workshop.GV.Funktionen

''' <summary>
''' The letter of Assistent Anfrage StA (910080) printed on CUPS-PDF (cups-pdf writes to ~/PDF of the
''' user in /etc/passwd): its text ends above the greeting; the lines are read back with pdftotext -bbox.
''' </summary>
Partial Public Class JobTests

    <Fact>
    Public Sub AnfrageStA_910080_DerSchlusstextEndetUeberDemGruss()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Sigrid Schluss")
        ' Jahr is the last four characters of GVDatum, so the period runs from 1 January of the
        ' current year to today, and the file number ends in its last two digits, e.g. 456/26.
        ' Seit is the moment from which new PDFs count.
        Dim Jahr As String = Right(Allgemein.GVDatum, 4), Seit As Date = Now
        Dim Args As New Dictionary(Of String, Object) From {
            {"TOPRINT", "|" & A.DRNr}, {"SCHNUMMERN", "|1"}, {"SCHULDNERNAME", "Schluss"},
            {"VONDATUM", "01.01." & Jahr}, {"BISDATUM", Allgemein.GVDatum},
            {"EMPFAENGER", "Staatsanwaltschaft Köln||Am Justizzentrum 13|50939 Köln|123 Js 456/" & Right(Jahr, 2)}}
        Bedienung.ImUI(
            Sub(B)
                B.Starte(New Start_Funktionen, 910080, Args)
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                ' Eight repeats of the sentence make the text wrap. The last word appears only
                ' here, so it picks out both the right PDF and the last line of the text.
                B.Fenster(Of frmWSAssistent)().Text(5) = String.Concat(Enumerable.Repeat("Ich bitte um Mitteilung des Aktenzeichens, sobald das Verfahren gegen den Schuldner abgeschlossen ist. ", 8)) & "Ende des Schlussworts."
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)     ' Drucken
            End Sub)
        ' The lines of the letter with their top and bottom (points), once the printer has written it.
        Dim Heim As String = File.ReadAllLines("/etc/passwd").Select(Function(Z) Z.Split(":"c)).First(Function(F) F(0) = Environment.UserName)(5)
        Dim Zeilen As New List(Of Tuple(Of Double, Double, String)), Ende As Date = Now.AddSeconds(60)
        Do While Zeilen.Count = 0 AndAlso Now < Ende
            Threading.Thread.Sleep(500)
            ' One second of slack keeps a PDF whose write time falls just before Seit.
            For Each Datei As String In Directory.GetFiles(Path.Combine(Heim, "PDF"), "*.pdf").Where(Function(F) File.GetLastWriteTime(F) >= Seit.AddSeconds(-1))
                Using P As Process = Process.Start(New ProcessStartInfo("pdftotext", "-bbox-layout """ & Datei & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                    Dim Html As String = P.StandardOutput.ReadToEnd
                    If Not Html.Contains(">Schlussworts.<") Then Continue For
                    ' Group 1 is the line's top and group 2 its bottom, with smaller y higher on
                    ' the page. Group 3 holds the word elements, which are joined with spaces into
                    ' the line text.
                    For Each M As Match In Regex.Matches(Html, "<line xMin=""[\d.]+"" yMin=""([\d.]+)"" xMax=""[\d.]+"" yMax=""([\d.]+)"">(.*?)</line>", RegexOptions.Singleline)
                        Zeilen.Add(Tuple.Create(Val(M.Groups(1).Value), Val(M.Groups(2).Value), String.Join(" ", Regex.Matches(M.Groups(3).Value, ">([^<]+)</word>").Cast(Of Match).Select(Function(W) W.Groups(1).Value))))
                    Next
                End Using
            Next
        Loop
        ' Single fails the test if no line, or more than one, ends this way.
        Dim Schluss = Zeilen.Single(Function(Z) Z.Item3.EndsWith("Schlussworts."))
        Dim Gruss = Zeilen.Single(Function(Z) Z.Item3 = "Mit freundlichen Grüßen")
        Assert.True(Schluss.Item2 < Gruss.Item1, $"Der Schlusstext endet bei {Schluss.Item2}, der Gruß beginnt bei {Gruss.Item1}.")
    End Sub

End Class
