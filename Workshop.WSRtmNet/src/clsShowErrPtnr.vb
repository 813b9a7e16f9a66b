' Shows an error message in a task dialog with a Close button and three command buttons that mail,
' print or save the message as a PDF. Go stores the message in mMeldung with uniform line breaks
' and shows the dialog, and ButtonClick dispatches the command buttons by ID. Drucken lays the
' text out page by page on a Druck job, and CreatePDF reuses it by setting MakePDF only around its
' call. Drucken reads ErrorDialog.Caption and mMeldung, so it relies on Go having run first.
Imports Workshop.WSRtmNet.MS.WindowsAPICodePack.Dialogs

<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsShowErrPtnr : Inherits WSDispose
    Private Const STANDARDCAPTION As String = "Fehler in NET-Modul"
    Private WithEvents ErrorDialog As TaskDialog
    Private Btn As TaskDialogButton
    Private mPDFFile As String
    Private MakePDF As Boolean
    Private mMeldung As String
    Private Enum eButtons As Integer
        ''' <summary>
        ''' The IDs run 101, 102 and 103, so ButtonClick can tell the three command buttons apart by
        ''' ID.
        ''' </summary>
        btnPrint = 101
        btnPDF
        btnMail
    End Enum
    Public Function Go(ByVal Meldung As String, Optional ByVal Caption As String = Nothing) As TaskDialogResult
        mMeldung = Meldung
        ' CRLF must become LF before LF becomes CR; in the other order "a" CRLF "b" would turn
        ' into two CRs and an empty line, while this order yields "a" CR "b".
        mMeldung = Replace(mMeldung, vbCrLf, vbLf)
        mMeldung = Replace(mMeldung, vbLf, vbCr)

        ErrorDialog = New TaskDialog
        With ErrorDialog
            ' From here on, a failing property assignment is skipped and the remaining settings
            ' are still applied.
            On Error Resume Next
            If MainformHandle <> IntPtr.Zero Then
                .OwnerWindowHandle = MainformHandle
            Else
                .OwnerWindowHandle = MS.API.NativeMethods.GetActiveWindow
            End If
            .StandardButtons = TaskDialogStandardButtons.Close


            Btn = New TaskDialogButton(eButtons.btnMail, "E-Mail")
            AddHandler Btn.Click, AddressOf ButtonClick
            .Controls.Add(Btn)

            Btn = New TaskDialogButton(eButtons.btnPrint, StandardText(StringIDs.Print))
            AddHandler Btn.Click, AddressOf ButtonClick
            .Controls.Add(Btn)

            Btn = New TaskDialogButton(eButtons.btnPDF, "PDF erstellen")
            AddHandler Btn.Click, AddressOf ButtonClick
            .Controls.Add(Btn)

            .DefaultButtonIndex = TaskDialogDefaultID.IDClose
            ' Len of Nothing is 0, so both a missing and an empty caption fall back to
            ' STANDARDCAPTION, which is shown as the instruction heading while the window caption
            ' stays fixed.
            If Len(Caption) = 0 Then Caption = STANDARDCAPTION
            .Caption = "Fehler aufgetreten"
            .IconImage = wsIcons.GetImageIcon(wsIcons.eIcons.ERROR).GetHicon
            .Text = mMeldung
            .InstructionText = Caption
            .Cancelable = False
        End With
        Go = ErrorDialog.Show
    End Function
    Private Sub ButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        Select Case DirectCast(sender, TaskDialogButton).ID
            Case eButtons.btnPrint
                Drucken(Nothing, False)

            Case eButtons.btnPDF
                CreatePDF(Nothing)

            Case eButtons.btnMail
                ' CR breaks are turned back into CRLF for the mail body, and the subject joins the
                ' window caption and the customer ID.
                SendMail(EMAIL_ADRESSE, Replace(mMeldung, vbCr, vbCrLf), "", ErrorDialog.Caption + ", KundenID: " + ErrPtnr.AnwenderID)

        End Select
    End Sub

    Public Sub Drucken(ByVal OwnerObject As System.Windows.Forms.IWin32Window, ByVal Preview As Boolean)
        Dim Job As Druck = Nothing
        Dim Result As String = String.Empty
        Dim Temp As String
        Dim MeldungPart As String
        Dim Pos As Integer
        Dim Sperre As Integer
        Dim Seite As Integer
        Dim YPos As Double
        Dim MeldungArray() As String = Nothing

        ' For a PDF the job takes its folder and name from mPDFFile without asking; otherwise Wahl
        ' lets the user pick a printer, and an empty result means nothing is printed.
        If MakePDF Then
            Job = New Druck(OwnerObject, ErrorDialog.Caption, 1, Preview) With {.Protected = True, .Copytype = Druck.eCopyTypes.NoCopy, .DocPath = PathName(mPDFFile), .JobName = FileName(mPDFFile, False)}
        Else
            Job = New Druck(OwnerObject, ErrorDialog.Caption, 1, Preview) With {.JobName = ErrorDialog.Caption}
            Result = Job.Wahl(Nothing, False)
            If Len(Result) = 0 Then
                Job.Dispose()
                Job = Nothing
            End If
        End If

        If Not Job Is Nothing Then
            With Job
                ChangeMouse(True)


                MeldungPart = mMeldung
                Seite = 0
                ' Each outer pass fills one page: a heading, then lines until YPos passes 260 or
                ' the text runs out, with the remainder starting the next page.
                Do While Len(MeldungPart) > 0
                    Seite += 1

                    .mm(20, 25, ErrorDialog.Caption, 16, Druck.eWSDruckKonstantenVB6.wsFett)

                    YPos = 30
                    MeldungPart = Replace(MeldungPart, vbCrLf, vbLf)
                    MeldungPart = Replace(MeldungPart, vbLf, vbCr)

                    Do
                        Pos = InStr(MeldungPart, vbCr)
                        ' With no CR left, Pos becomes Len + 1 and the whole rest is taken; for
                        ' "ab", Pos is 3, Temp is "ab" and MeldungPart becomes empty.
                        If Pos = 0 Then Pos = Len(MeldungPart) + 1
                        Temp = Left(MeldungPart, Pos)
                        ' Sperre is how many characters follow Temp's content to be dropped: 1 for
                        ' a lone CR, 2 for CR followed by LF.
                        If Mid(MeldungPart, Pos + 1, 1) = vbLf Then
                            Sperre = 2
                        Else
                            Sperre = 1
                        End If
                        MeldungPart = Mid(MeldungPart, Pos + Sperre)
                        .SetzTextMM(Replace(Temp, vbTab, "  |  "), YPos, 25, 150, 10, Druck.eWSDruckKonstantenVB6.wsNormal)
                    Loop While YPos <= 260 And Len(MeldungPart) > 0

                    ' A page number is printed only when the text spans several pages, so a
                    ' one-page message gets none.
                    If Len(MeldungPart) > 0 OrElse Seite > 1 Then .mm(20, 190, "Seite " & CStr(Seite), 20, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                    CopyRightDruck(Job, .PageOrientation = Druck.ePageOrientation.Landscape, 0, Nothing, False, 13)
                    .AddPage()
                Loop

                If MakePDF Then
                    .PrintToPDF(False)
                Else
                    .Print(-1)
                End If

                ' A preview job is not disposed here.
                If Not Job.Preview Then
                    Job?.Dispose()
                    Job = Nothing
                End If

                ChangeMouse(False)
            End With
        End If
    End Sub
    Private Sub CreatePDF(ByVal OwnerObject As System.Windows.Forms.IWin32Window)
        mPDFFile = ShowSave("PDF-Datei erstellen", Nothing, "PDF-Dokument (*.pdf)|*.pdf", 0, "pdf", Nothing, 12, Nothing)   '//4+8
        ' An empty path means the save dialog was cancelled and nothing is written.
        If Len(mPDFFile) > 0 Then
            MakePDF = True
            Drucken(OwnerObject, False)
            ' Resetting MakePDF makes a later Print click go to a printer again.
            MakePDF = False
        End If
    End Sub
End Class
