' Stand-in for the local HTTP service of the signing program "Sign Life CC", which Signing's
' wsSigning.SignLocalhost calls (POST of JSON to /smartcardsession/smartcardsession, or
' /bnotksession/bnotksession for a BNotK card). There is no card and no qualified signature here:
' a PDF comes back as the same PDF with a visible signature box drawn on its first page (PDFsharp);
' any other file gets a plain detached .p7s blob (signer name and the document's SHA-256).
' Start: mono SignLifeCC.exe [port]   (default 8080, listens on 127.0.0.1 and localhost)
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports PdfSharp.Drawing
Imports PdfSharp.Drawing.Layout
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

Module SignLifeCC
    Private Const CN As String = "SignLifeCC Stand-in"

    Sub Main(args As String())
        Dim Port As Integer = If(args.Length > 0, CInt(args(0)), 8080)
        GlobalFontSettings.FallbackFontResolver = New PdfSharp.Snippets.Font.FailsafeFontResolver()
        Dim Listener As New HttpListener
        For Each Host As String In {"127.0.0.1", "localhost"}
            Listener.Prefixes.Add("http://" & Host & ":" & Port & "/smartcardsession/")
            Listener.Prefixes.Add("http://" & Host & ":" & Port & "/bnotksession/")
        Next
        Listener.Start()
        Console.WriteLine("SignLifeCC stand-in listening on port " & Port)
        Do
            Dim Context As HttpListenerContext = Listener.GetContext()
            Try
                Answer(Context)
            Catch ex As Exception
                Console.WriteLine("Error: " & ex.Message)
                Context.Response.StatusCode = 500
                Context.Response.StatusDescription = ex.Message.Replace(vbCr, " ").Replace(vbLf, " ")
            End Try
            Context.Response.Close()
        Loop
    End Sub

    ''' <summary>Reads the JSON session request and answers with the signed document's bytes.</summary>
    Private Sub Answer(Context As HttpListenerContext)
        Dim Json As String
        Using Reader As New StreamReader(Context.Request.InputStream, Encoding.Default)
            Json = Reader.ReadToEnd()
        End Using
        Dim Name As String = JsonValue(Json, "document.name")
        Dim Content As String = JsonValue(Json, "document.content")
        If Context.Request.HttpMethod <> "POST" OrElse Content Is Nothing Then
            Context.Response.StatusCode = 400
            Context.Response.StatusDescription = "document.content missing"
            Return
        End If
        Dim Document() As Byte = Convert.FromBase64String(Content)
        Dim Signed() As Byte, ContentType As String
        If Document.Length >= 4 AndAlso Encoding.ASCII.GetString(Document, 0, 4) = "%PDF" Then
            Signed = SignPdf(Document, Json)
            ContentType = "application/pdf"
        Else
            Signed = SignDetached(Document)
            ContentType = "application/pkcs7-signature"
        End If
        Console.WriteLine(Context.Request.Url.AbsolutePath & ": " & Name & " (" & Document.Length & " bytes) -> " & Signed.Length & " bytes")
        Context.Response.ContentType = ContentType
        Context.Response.ContentLength64 = Signed.Length
        Context.Response.OutputStream.Write(Signed, 0, Signed.Length)
    End Sub

    ''' <summary>The string value of a key as wsSigning writes it ("key": "value"), or Nothing.</summary>
    Private Function JsonValue(Json As String, Key As String) As String
        Dim M As Match = Regex.Match(Json, """" & Regex.Escape(Key) & """\s*:\s*""((?:[^""\\]|\\.)*)""")
        Return If(M.Success, M.Groups(1).Value, Nothing)
    End Function

    ''' <summary>The PDF with the visible signature box (field position, size, rotation and text of the request) on its first page.</summary>
    Private Function SignPdf(Document() As Byte, Json As String) As Byte()
        Dim Pos() As String = If(JsonValue(Json, "position"), "5*620").Split("*"c)
        Dim Size() As String = If(JsonValue(Json, "size"), "52*200").Split("*"c)
        Dim Text As String = If(JsonValue(Json, "text"), "Dieses Dokument ist signiert mit ${stage.name} ${stage.version}")
        Text = Text.Replace("\n", vbLf).Replace("${stage.name}", "Sign Life CC").Replace("${stage.version}", "(Stand-in)")
        Text = Text.Replace("${digestsigner.subject.CN}", CN)
        Text = Regex.Replace(Text, "\$\{system\.millis:d\(([^)]*)\)\}", Function(M) Date.Now.ToString(M.Groups(1).Value))
        Using Input As New MemoryStream(Document), Output As New MemoryStream
            Using Pdf As PdfDocument = PdfReader.Open(Input, PdfDocumentOpenMode.Modify)
                Dim Page As PdfPage = Pdf.Pages(0)
                ' Field coordinates are PDF user space (origin bottom left); the box is rotated by 90 degrees.
                Dim W As Double = Val(Size(0)), H As Double = Val(Size(1))
                Dim Box As New XRect(Val(Pos(0)), Page.Height.Point - Val(Pos(1)) - H, W, H)
                Using Gfx As XGraphics = XGraphics.FromPdfPage(Page, XGraphicsPdfPageOptions.Append)
                    Gfx.DrawRectangle(New XPen(XColor.FromArgb(&HCC, &HCC, &HCC), 1), New XSolidBrush(XColor.FromArgb(&HF7, &HF7, &HF7)), Box)
                    Gfx.RotateAtTransform(-90, New XPoint(Box.X + W / 2, Box.Y + H / 2))
                    Dim Inner As New XRect(Box.X + W / 2 - H / 2 + 2, Box.Y + H / 2 - W / 2 + 2, H - 4, W - 4)
                    Call New XTextFormatter(Gfx).DrawString(Text, New XFont("Times New Roman", 7), XBrushes.Black, Inner)
                End Using
                Pdf.Save(Output)
            End Using
            Return Output.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' The detached signature file (.p7s) for a non-PDF document. Without a card there is no real
    ''' PKCS#7 signature: the blob names the signer and holds the document's SHA-256 digest.
    ''' </summary>
    Private Function SignDetached(Document() As Byte) As Byte()
        Using Sha As SHA256 = SHA256.Create()
            Return Encoding.ASCII.GetBytes("Sign Life CC stand-in, detached signature (not qualified)" & vbCrLf &
                                           "Signer: CN=" & CN & vbCrLf & "Time: " & Date.Now.ToString("s") & vbCrLf &
                                           "SHA-256: " & BitConverter.ToString(Sha.ComputeHash(Document)).Replace("-", "") & vbCrLf)
        End Using
    End Function
End Module
