''' <summary>
''' The job of Signing: a PDF signed through the local service of the signing software (Sign Life CC),
''' here its stand-in stubs/SignLifeCC, as Workshop.GVDaten's SignThis calls it (Copy:=True).
''' </summary>
<Collection("GV")>
Public Class SigningTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    <Fact>
    Public Sub SignLocalhost_PDFKommtSigniertNebenDemOriginalZurueck()
        Dim Port As Integer = StandIn.FreierPort()
        Using Dienst As New StandIn("SignLifeCC", CStr(Port))
            D.SetzeURL("SignLifeCC", "http://127.0.0.1:" & Port)
            ' A PDF as the program makes one from a record (Workshop.WSRtmNet HtmlToPDF).
            Dim Ordner As String = Path.Combine(WSStart.App_DataDir, "Dok", "Signieren")
            Directory.CreateDirectory(Ordner)
            Dim Html As String = Path.Combine(Ordner, "Protokoll.html")
            File.WriteAllText(Html, "<html><body><h1>Zustellungsurkunde</h1><p>Zugestellt an Jürgen Müßig, Königsallee 12, 40212 Düsseldorf.</p></body></html>")
            Dim Datei As String = Path.Combine(Ordner, "Protokoll.pdf")
            Assert.True(modPDFHelper.HtmlToPDF(Html, Datei, True))
            Dim Original As Byte() = File.ReadAllBytes(Datei)

            Dim Signiert As String = Nothing
            Dim Lauf = Dialoge.Ausfuehren(Function() New Signing.wsSigning().SignLocalhost(Datei, False, True, Signiert))
            Assert.True(Lauf.Ergebnis, "Not signed. Windows: " & String.Join(" / ", Lauf.Meldungen) & " Service: " & Dienst.Protokoll)
            Assert.Empty(Lauf.Meldungen)
            Assert.Equal(Path.Combine(Ordner, "Protokoll-signed.pdf"), Signiert)
            ' The original stays as it was; the signed copy is the service's answer: the document with the signature box.
            Assert.Equal(Original, File.ReadAllBytes(Datei))
            Using Pdf As PdfSharp.Pdf.PdfDocument = PdfSharp.Pdf.IO.PdfReader.Open(Signiert, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
                Assert.Equal(1, Pdf.PageCount)
            End Using
            Assert.True(New FileInfo(Signiert).Length > Original.Length)
            Assert.Contains("Protokoll.pdf (" & Original.Length & " bytes)", Dienst.Protokoll)
        End Using
    End Sub

    <Fact>
    Public Sub SignThis_AufrufFehler_KeinErfolg()
        Dim Ordner As String = Path.Combine(WSStart.App_DataDir, "Dok", "Signieren")
        Directory.CreateDirectory(Ordner)
        Dim Datei As String = Path.Combine(Ordner, "Gesperrt.pdf")
        File.WriteAllText(Datei, "%PDF-1.4")
        Dim Karte As clsSchalter.eKartentypen = Allgemein.Schalter.Signaturkarte
        Allgemein.Schalter.Signaturkarte = clsSchalter.eKartentypen.ktAndere
        Try
            ' The PDF is held open by another program, so the call of the signing function fails.
            Using Gesperrt As New FileStream(Datei, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                Dim Signiert As String = Nothing
                Dim Lauf = Dialoge.Ausfuehren(Function() Allgemein.SignThis(Datei, Nothing, False, Signiert))
                Assert.Equal(-1, Lauf.Ergebnis)
                Assert.Null(Signiert)
                Assert.Contains(Lauf.Meldungen, Function(M) M.Contains("beim Aufruf der Signierfunktion"))
            End Using
        Finally
            Allgemein.Schalter.Signaturkarte = Karte
        End Try
    End Sub

End Class
