' PDF helpers of the runtime: merge, split, password and keywords with PDFsharp; printing through the
' system's print service (CUPS "lp" on Linux, the "printto" verb on Windows).
' HtmlToPDF is a plain stand-in: no served package renders HTML, so it writes a real PDF that holds the
' text content of the HTML file (tags dropped, line and paragraph breaks kept) on A4 pages.
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

<System.Runtime.InteropServices.ComVisible(False)>
Public Module modPDFHelper

  Private Const PDFCAPTION As String = "PDF-Datei"

  Public Class WSPrint
    ''' <summary>Print commands that a document view carries out like a file operation.</summary>
    Public Enum wsPrintCmds
      Drucken = WSStart.StdProgIDs.FilePrint
    End Enum
  End Class

  ''' <summary>Joins the pages of all files in list order into TargetFile, optionally with a password.</summary>
  Public Function MergePDF(ByVal PDFFiles As List(Of String), ByVal TargetFile As String, Optional ByVal PWProtected As Boolean = False) As Boolean
    Try
      Using Ziel As New PdfDocument
        For Each Datei As String In PDFFiles
          Using Quelle As PdfDocument = PdfReader.Open(Datei, PdfDocumentOpenMode.Import)
            For Each Seite As PdfPage In Quelle.Pages
              Ziel.AddPage(Seite)
            Next
          End Using
        Next
        Ziel.Save(TargetFile)
      End Using
    Catch ex As Exception
      WSMsgBox("Die PDF-Dateien konnten nicht zusammengefügt werden." & vbCr & ex.Message, PDFCAPTION, WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red)
      Return False
    End Try
    Return If(PWProtected, SetPDFPassword(TargetFile), True)
  End Function

  ''' <summary>
  ''' Writes every page as a file of its own into PathToSave (default: the folder of SourceFile). The
  ''' name pattern takes the page number at {0}; without one, "_{0}" is appended (brief.pdf gives
  ''' brief_1.pdf, brief_2.pdf …).
  ''' </summary>
  Public Function SeperatePDF(ByVal SourceFile As String, Optional ByVal FileNamePattern As String = Nothing, Optional ByVal PathToSave As String = Nothing) As Boolean
    If Len(FileNamePattern) = 0 Then FileNamePattern = BaseName(SourceFile)
    If Not FileNamePattern.Contains("{0}") Then FileNamePattern &= "_{0}"
    If Len(PathToSave) = 0 Then PathToSave = PathName(SourceFile)
    Try
      CreatePath(PathToSave)
      Using Quelle As PdfDocument = PdfReader.Open(SourceFile, PdfDocumentOpenMode.Import)
        For i As Integer = 0 To Quelle.PageCount - 1
          Using Ziel As New PdfDocument
            Ziel.AddPage(Quelle.Pages(i))
            Ziel.Save(MakePath(PathToSave, String.Format(FileNamePattern, i + 1) & ".pdf"))
          End Using
        Next
      End Using
      Return True
    Catch ex As Exception
      WSMsgBox("Die PDF-Datei """ & SourceFile & """ konnte nicht getrennt werden." & vbCr & ex.Message, PDFCAPTION, WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red)
      Return False
    End Try
  End Function

  ''' <summary>Protects the file with a password for opening; without UseThisPW the user is asked for one.</summary>
  Public Function SetPDFPassword(ByVal Targetfile As String, Optional ByVal UseThisPW As String = Nothing) As Boolean
    If Len(UseThisPW) = 0 Then
      UseThisPW = WSInputBox(Declarations.eEditfieldTypen.typALLES, PDFCAPTION, "Kennwort für die Datei """ & FileName(Targetfile) & """")
      If Len(UseThisPW) = 0 Then Return False
    End If
    Try
      Using Doc As PdfDocument = PdfReader.Open(Targetfile, PdfDocumentOpenMode.Modify)
        Doc.SecuritySettings.UserPassword = UseThisPW
        Doc.SecuritySettings.OwnerPassword = UseThisPW
        Doc.Save(Targetfile)
      End Using
      Return True
    Catch ex As Exception
      WSMsgBox("Die PDF-Datei """ & Targetfile & """ konnte nicht geschützt werden." & vbCr & ex.Message, PDFCAPTION, WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red)
      Return False
    End Try
  End Function

  ''' <summary>Adds KeyWord to the keywords of the document information.</summary>
  Public Function AddPDFKeywords(ByVal PDFFile As String, ByVal KeyWord As String) As Boolean
    Try
      Using Doc As PdfDocument = PdfReader.Open(PDFFile, PdfDocumentOpenMode.Modify)
        With Doc.Info
          .Keywords = If(Len(.Keywords) > 0, .Keywords & "; ", Nothing) & KeyWord
        End With
        Doc.Save(PDFFile)
      End Using
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

  Public Function ReadPDFKeywords(ByVal PDFFile As String) As String
    Try
      Using Doc As PdfDocument = PdfReader.Open(PDFFile, PdfDocumentOpenMode.ReadOnly)
        Return Doc.Info.Keywords
      End Using
    Catch ex As Exception
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Hands the file to the print service of the system, AnzahlDrucke copies on DeviceName (empty: the
  ''' default printer). True when the job was taken. The spooler shows the progress of the job.
  ''' </summary>
  Public Function WSPrintPDF(ByVal PDFFile As String, ByVal DeviceName As String, ByVal AnzahlDrucke As Integer, ByVal Duplexdruck As Boolean, Optional ByVal ShowPrintProgress As Boolean = False) As Boolean
    Dim psi As ProcessStartInfo
    If Not File.Exists(PDFFile) Then Return False
    If AnzahlDrucke < 1 Then AnzahlDrucke = 1
    Try
      If Environment.OSVersion.Platform = PlatformID.Unix Then
        psi = New ProcessStartInfo("lp", If(Len(DeviceName) > 0, "-d """ & DeviceName & """ ", Nothing) & "-n " & AnzahlDrucke &
                                   If(Duplexdruck, " -o sides=two-sided-long-edge", Nothing) & " """ & PDFFile & """")
        psi.UseShellExecute = False
        Using p As Process = Process.Start(psi)
          p.WaitForExit()
          Return p.ExitCode = 0
        End Using
      Else
        For i As Integer = 1 To AnzahlDrucke
          psi = New ProcessStartInfo(PDFFile) With {.Verb = If(Len(DeviceName) > 0, "printto", "print"), .Arguments = """" & DeviceName & """", .WindowStyle = ProcessWindowStyle.Hidden}
          Process.Start(psi)?.WaitForExit(60000)
        Next
        Return True
      End If
    Catch ex As Exception
      Return False
    End Try
  End Function

  ''' <summary>Prints every file of the list; False when at least one failed.</summary>
  Public Function WSPrintPDF(ByVal PDFFiles As List(Of String), ByVal DeviceName As String, ByVal AnzahlDrucke As Integer, ByVal Duplexdruck As Boolean, Optional ByVal ShowPrintProgress As Boolean = False) As Boolean
    Dim ok As Boolean = True
    For Each Datei As String In PDFFiles
      ok = WSPrintPDF(Datei, DeviceName, AnzahlDrucke, Duplexdruck, ShowPrintProgress) And ok
    Next
    Return ok
  End Function

  ''' <summary>Writes the text content of the HTML file HTMLSource as PDF to PDFTarget (see the top of the file).</summary>
  Public Function HtmlToPDF(ByVal HTMLSource As String, ByVal PDFTarget As String, ByVal Overwrite As Boolean) As Boolean
    Const RAND As Double = 56.7   ' 2 cm in points
    Dim Text As String, Zeile As String
    Dim Seite As PdfPage = Nothing, gfx As XGraphics = Nothing
    Dim y As Double
    If Not File.Exists(HTMLSource) OrElse (File.Exists(PDFTarget) AndAlso Not Overwrite) Then Return False
    Try
      If GlobalFontSettings.FontResolver Is Nothing AndAlso GlobalFontSettings.FallbackFontResolver Is Nothing Then
        GlobalFontSettings.FallbackFontResolver = New PdfSharp.Snippets.Font.FailsafeFontResolver()
      End If
      Text = File.ReadAllText(HTMLSource, System.Text.Encoding.Default)
      Text = Regex.Replace(Text, "<(script|style|head)[^>]*>.*?</\1>", "", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
      Text = Regex.Replace(Text, "\s+", " ")
      Text = Regex.Replace(Text, "<(br|/p|/div|/tr|/h\d|/li|/table)[^>]*>", vbLf, RegexOptions.IgnoreCase)
      Text = WebUtility.HtmlDecode(Regex.Replace(Text, "<[^>]*>", " "))
      Dim Schrift As New XFont("Arial", 10)
      Using Doc As New PdfDocument
        Doc.Info.Title = FileName(HTMLSource, True)
        For Each Absatz As String In Text.Split(CChar(vbLf))
          Absatz = Regex.Replace(Absatz, " +", " ").Trim()
          Do
            If Seite Is Nothing OrElse y > Seite.Height.Point - RAND Then
              gfx?.Dispose()
              Seite = Doc.AddPage()
              gfx = XGraphics.FromPdfPage(Seite)
              y = RAND
            End If
            ' As many words as fit into the line width.
            Zeile = Absatz
            While Zeile.Contains(" ") AndAlso gfx.MeasureString(Zeile, Schrift).Width > Seite.Width.Point - 2 * RAND
              Zeile = Zeile.Substring(0, Zeile.LastIndexOf(" "c))
            End While
            gfx.DrawString(Zeile, Schrift, XBrushes.Black, RAND, y + Schrift.Height)
            y += Schrift.Height * 1.2
            Absatz = Absatz.Substring(Zeile.Length).TrimStart()
          Loop While Absatz.Length > 0
        Next
        gfx?.Dispose()
        If Doc.PageCount = 0 Then Doc.AddPage()
        If Len(PathName(PDFTarget)) > 0 Then CreatePath(PathName(PDFTarget))
        Doc.Save(PDFTarget)
      End Using
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

End Module
