' Shows a text or a list in a one-page frmWSAssistent dialog with message-box style answer buttons
' plus PDF, print and optional e-mail commands, and prints or exports that content. Go copies its
' arguments into fields and opens the dialog, which raises AssLoadPage to build page 1 from those
' fields. Assi_CommandClick runs print, PDF and mail while the dialog stays open, and closes it
' with the button ID for other commands. Drucken reads the content back from the dialog's first
' element, so it needs the form Go created. CreatePDF sets MakePDF around its Drucken call to send
' output to a file.
Imports System.Runtime.InteropServices

<ComVisible(False)>
Public Class clsAnzeige
    Inherits WSClass
    <ComVisible(False)>
    Enum AnzeigeTypen
        Text = 0
        Liste = 1
        ''' <summary>
        ''' der Cursor wird gesetzt, um das Ende des Textes zu zeigen
        ''' </summary>
        CursorAmEnde = 8
    End Enum
    ''' <summary>
    ''' WithEvents wires CommandClick, AssLoadPage and KeyDownWS to the handlers below; each Go call
    ''' assigns a new form, and the handlers follow it.
    ''' </summary>
    Private WithEvents Assi As frmWSAssistent
    Private mTyp As AnzeigeTypen
    Private mText As String
    Private mEditable As Boolean
    Private mWordWrap As Boolean

    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Returns what the dialog's Go reports on closing; answer commands set that through
    ''' ResultDialog in Assi_CommandClick. MailButton must be set before this call, since it is read
    ''' while the commands are added.
    ''' </summary>
    Public Overloads Function Go(ByVal Typ As AnzeigeTypen, ByVal Title As String, ByVal Buttons As Declarations.WSMsgBoxButtons, ByVal TextString As String, Optional ByVal Icon As wsIcons.eIcons = wsIcons.eIcons.NOICON, Optional ByVal Editable As Boolean = False, Optional ByVal HelpContextID As Long = 0, Optional ByVal WordWrap As Boolean = True) As TaskDialogResult
        Dim result As TaskDialogResult
        Me.mTyp = Typ
        Me.mText = TextString
        Me.mEditable = Editable
        Me.mWordWrap = WordWrap
        Me.Assi = New frmWSAssistent()
        With Me.Assi
            .StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            .EditTitleWidth = 165
            .RegistryName = "Anzeige"
            .Symbol = Icon
            ' Len gives 0 for Nothing as well as for an empty string, so both fall back to the
            ' default caption.
            .FormCaption = If(Len(Title) > 0, Title, "Programminformationen")
            .ZeigTitel = False
            .AnzahlSchritte = 1
            ' And &HF keeps only the lowest four bits of Buttons, so flag bits above them do not
            ' change which button group is chosen.
            Select Case Buttons And &HF&
                Case Declarations.WSMsgBoxButtons.OKOnly
                    .NoCancel = True
                    .CancelButton = 0
                ' OKCancel keeps the dialog's own OK and cancel buttons and adds nothing.
                Case Declarations.WSMsgBoxButtons.OKCancel
                Case Declarations.WSMsgBoxButtons.AbortRetryIgnore
                    .NoOKFertigstellen = True
                    ' The IDs 64, 16, 4 and 2 reach the Case Else in Assi_CommandClick, which
                    ' stores them as ResultDialog and closes the dialog.
                    .AddCommand(64, clsRtm.StandardText(Declarations.StringIDs.Ignore), False)
                    .AddCommand(16, clsRtm.StandardText(Declarations.StringIDs.Retry), False)
                Case Declarations.WSMsgBoxButtons.YesNoCancel
                    .NoOKFertigstellen = True
                    .AddCommand(4, clsRtm.StandardText(Declarations.StringIDs.No), False)
                    .AddCommand(2, clsRtm.StandardText(Declarations.StringIDs.Yes), False)
                    ' DefaultButton names a command ID, here 2, the Yes command.
                    .DefaultButton = 2
                Case Declarations.WSMsgBoxButtons.YesNo
                    .NoCancel = True
                    .NoOKFertigstellen = True
                    .AddCommand(4, clsRtm.StandardText(Declarations.StringIDs.No), False)
                    .AddCommand(2, clsRtm.StandardText(Declarations.StringIDs.Yes), False)
                    .DefaultButton = 2
                    .CancelButton = 4
                Case Declarations.WSMsgBoxButtons.RetryCancel
                    .NoOKFertigstellen = True
                    .AddCommand(16, clsRtm.StandardText(Declarations.StringIDs.Retry), False)
                    .DefaultButton = 16
                ' Any other group hides OK/Fertigstellen and adds no answer command.
                Case Else
                    .NoOKFertigstellen = True
            End Select
            ' The btnValues IDs 100, 200 and 300 differ from every answer ID above, which lets
            ' Assi_CommandClick tell these actions apart from closing answers.
            .AddCommand(btnValues.btnPDF, "PDF erstellen", "Erzeugt eine PDF-Datei", False, True, Nothing, Nothing, 0, False)
            .AddCommand(btnValues.btnPrint, clsRtm.StandardText(Declarations.StringIDs.Print), False)
            If Me.MailButton() Then .AddCommand(btnValues.btnMail, "E-Mail", "Erzeugt eine E-Mail", False, True, Nothing, Nothing, 0, False)
            result = .Go(New GoParams(Nothing, Nothing, Declarations.MDITypes.Modal, Nothing, wsIcons.eIcons.NOICON, Nothing))
        End With

        Return result
    End Function
    Private Enum btnValues
        btnPrint = 100
        btnPDF = 200
        btnMail = 300
    End Enum
    ''' <summary>
    ''' Read by Go when it adds the commands, so changing it after Go has no effect on the open
    ''' dialog.
    ''' </summary>
    Public Property MailButton() As Boolean
        Get
            Return Me.mMailButton
        End Get
        Set(ByVal value As Boolean)
            Me.mMailButton = value
        End Set
    End Property
    Private mMailButton As Boolean
    ''' <summary>
    ''' Recipient handed to clsRtm.SendMail by the mail command.
    ''' </summary>
    Public Property MailAdress() As String
        Get
            Return Me.mMailAdress
        End Get
        Set(ByVal value As String)
            Me.mMailAdress = value
        End Set
    End Property
    Private mMailAdress As String
    ''' <summary>
    ''' Target file chosen in CreatePDF; Drucken splits it into folder and job name.
    ''' </summary>
    Private mPDFFile As String
    ''' <summary>
    ''' True only while CreatePDF's own Drucken call runs; it switches Drucken from printer
    ''' selection and Print to PDF output.
    ''' </summary>
    Private MakePDF As Boolean
    ''' <summary>
    ''' An empty path from the save dialog ends here without output. MakePDF is reset afterwards so
    ''' the next print command goes to a printer again.
    ''' </summary>
    Private Sub CreatePDF(ByVal OwnerObject As System.Windows.Forms.IWin32Window)
        mPDFFile = clsStandarddialoge.ShowSave("PDF-Datei erstellen", Nothing, "PDF-Dokument (*.pdf)|*.pdf", 0, "pdf")
        If Len(mPDFFile) > 0 Then
            Me.MakePDF = True
            Me.Drucken(OwnerObject, False, False)
            Me.MakePDF = False
        End If
    End Sub
    ''' <summary>
    ''' Builds a Druck document from the dialog's current content (the edited text or the list rows)
    ''' and sends it to the printer or to the PDF file. Assi must exist, since caption and content
    ''' come from it.
    ''' </summary>
    Public Overrides Sub Drucken(ByVal OwnerObject As System.Windows.Forms.IWin32Window, ByVal Preview As Boolean, ByVal NoGUI As Boolean)
        Dim drWSDrucken As Druck = Nothing    ' Druckausgabe
        Dim Drucker As String = String.Empty
        Dim Zeile As String
        Dim Text As String
        Dim Trenner As Integer
        Dim Page As Integer
        Dim Seite As Integer
        Dim x As Double
        Dim y As Double
        Dim VarLi() As String = Nothing     ' Enthaelt die Daten fuer eine Auflistung
        If Me.MakePDF Then
            ' PDF output skips printer selection. The file path is split into DocPath (folder) and
            ' JobName (file name without extension), and copying is disabled.
            drWSDrucken = New Druck(OwnerObject, Me.Assi.FormCaption, 1, Preview)
            With drWSDrucken
                .Protected = True
                .Copytype = Druck.eCopyTypes.NoCopy
                .DocPath = clsRtm.PathName(Me.mPDFFile)
                .JobName = clsRtm.FileName(Me.mPDFFile, False)
            End With

        Else

            drWSDrucken = New Druck(OwnerObject, Me.Assi.FormCaption, 1, Preview)
            drWSDrucken.JobName = Me.Assi.FormCaption
            ' Wahl returns the chosen printer. An empty name means nothing was chosen, so the
            ' document is disposed and the block below is skipped.
            Drucker = drWSDrucken.Wahl(Nothing, False)
            If Len(Drucker) = 0 Then
                drWSDrucken.Dispose()
                drWSDrucken = Nothing
            End If

        End If
        If Not drWSDrucken Is Nothing Then
            With drWSDrucken
                WSStart.ChangeMouse(True)
                ' Text mode: each pass of the outer loop fills one page, with the title at y 20, x
                ' 25 in bold size 16 and body lines from y 30.
                If Me.mTyp = AnzeigeTypen.Text Then
                    Text = Me.Assi.Data(1).Result
                    Seite = 0
                    Do While Len(Text) > 0
                        Seite = Seite + 1
                        .mm(20, 25, Me.Assi.FormCaption, 16, Druck.eWSDruckKonstantenVB6.wsFett)
                        y = 30
                        ' Both line-end forms become a single CR, so the inner loop searches only
                        ' for vbCr. For example, a vbCrLf b vbLf c becomes a CR b CR c.
                        Text = Replace(Text, vbCrLf, vbLf)
                        Text = Replace(Text, vbLf, vbCr)

                        Do
                            ' With no CR left, Trenner points one past the end, so Left takes the
                            ' whole rest and Mid leaves an empty string, which ends both loops.
                            Trenner = InStr(Text, vbCr)
                            If Trenner = 0 Then
                                Trenner = Len(Text) + 1
                            End If
                            Zeile = Left(Text, Trenner - 1)
                            If Mid$(Text, Trenner + 1, 1) = vbLf Then
                                Page = 2
                            Else
                                Page = 1
                            End If
                            Text = Mid(Text, Trenner + Page)
                            ' Tabs are printed as "  |  " separators. y is not assigned elsewhere
                            ' in this loop, so the page break at 260 depends on SetzTextMM moving
                            ' it down.
                            .SetzTextMM(Replace(Zeile, vbTab, "  |  "), y, 25, 150, 10, Druck.eWSDruckKonstantenVB6.wsNormal)
                        Loop While y <= 260 And Len(Text) > 0

                        ' The number is printed only when the text spans several pages: either
                        ' text still remains or this is page 2 or later. A one-page text gets
                        ' none.
                        If Len(Text) > 0 Or Seite > 1 Then
                            .mm(20, 190, "Seite " & Seite, 20, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        End If
                        clsRtm.CopyRightDruck(drWSDrucken, .PageOrientation = Druck.ePageOrientation.Landscape, 0, Nothing, False, 13)
                        .AddPage()
                    Loop

                ElseIf Me.mTyp = AnzeigeTypen.Liste Then
                    Seite = 0
                    ' y starts at 999, above the 260 limit, so the first row triggers the page
                    ' header.
                    y = 999
                    VarLi = Me.Assi.Data(1).Data
                    ' Page is reused here as the row index. With an empty array the loop does not
                    ' run and no header is printed.
                    For Page = 0 To VarLi.Count - 1
                        If y > 260 Then
                            If Seite > 0 Then
                                ' Page 1's number is written only once a second page starts, so a
                                ' list that fits on one page shows none. From page 2 on, the
                                ' number sits in the header row at x 180.
                                If Seite = 1 Then .mm(20, 180, "Seite " & Seite, 12, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig Or Druck.eWSDruckKonstantenVB6.wsFett)
                                clsRtm.CopyRightDruck(drWSDrucken, .PageOrientation = Druck.ePageOrientation.Landscape, 0, Nothing, False, 13)
                                .AddPage()
                            End If
                            Seite = Seite + 1
                            y = 20
                            .mm(y, 25, Me.Assi.FormCaption, 12, Druck.eWSDruckKonstantenVB6.wsFett)
                            If Seite > 1 Then
                                .mm(y, 180, "Seite " & Seite, 12, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig Or Druck.eWSDruckKonstantenVB6.wsFett)
                            End If
                            ' Rows start 8 below the header line and then advance by 4 each.
                            y += 8
                        End If
                        Zeile = VarLi(Page)
                        x = 25
                        ' Tabs split a row into columns 20 apart from x 25: A tab B tab C puts A
                        ' at 25, B at 45 and C at 65. The part after the last tab is printed after
                        ' the loop.
                        Do
                            Trenner = InStr(Zeile, vbTab)
                            If Trenner > 0 Then
                                .mm(y, x, Left(Zeile, Trenner - 1))
                                Zeile = Mid(Zeile, Trenner + 1)
                                x = x + 20
                            End If
                        Loop While Trenner > 0
                        .mm(y, x, Zeile)
                        y = y + 4
                    Next Page
                End If
                If Me.MakePDF Then
                    .PrintToPDF(False)
                Else
                    .Print(-1)
                End If
                ' In preview mode the Druck object is not disposed here.
                If Not drWSDrucken.Preview Then
                    drWSDrucken?.Dispose()
                    drWSDrucken = Nothing
                End If
                WSStart.ChangeMouse(False)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Print, PDF and mail act while the dialog stays open; any other ID becomes the dialog result
    ''' and closes it.
    ''' </summary>
    Private Sub Assi_CommandClick(ByVal sender As Object, ByVal e As WSCommandClickEventArgs) Handles Assi.CommandClick
        Select Case e.ID
            Case btnValues.btnPrint
                Me.Drucken(Me.Assi, False, False)
            Case btnValues.btnPDF
                Me.CreatePDF(Me.Assi)
            Case btnValues.btnMail
                ' The mail body is the first element's Result, and the subject is the caption
                ' followed by ErrPtnr.AnwenderID.
                clsRtm.SendMail(Me.mMailAdress, Me.Assi.Data(1).Result, "", Me.Assi.FormCaption & ", KundenID: " & ErrPtnr.AnwenderID)
            Case Else
                Me.Assi.ResultDialog = e.ID
                Me.Assi.CloseMe()
        End Select
    End Sub
    ''' <summary>
    ''' The dialog has one step (AnzahlSchritte = 1), so only page 1 is built: one element sized to
    ''' the form, read-only unless Go was called with Editable.
    ''' </summary>
    Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        Dim varLi() As String
        With Me.Assi
            Select Case Page
                Case 1
                    .Elemente = 1
                    With .Data(1)
                        .RaiseEvents = True
                        .UseWidth = True
                        .UseHeight = True
                        .Locked = Not Me.mEditable
                        Select Case Me.mTyp
                            Case AnzeigeTypen.Text
                                .TypeOfControl = Declarations.assControlType.eMehrzeiligesTextfeld
                                ' Result holds the text that Drucken and the mail command later
                                ' read back.
                                .AddProperty(Me.mWordWrap, "WordWrap")
                                .Result = Me.mText

                            Case AnzeigeTypen.Liste
                                ' List rows arrive NUL-separated in the text given to Go; a
                                ' vbNullChar b gives two rows. Drucken prints the same array from
                                ' Data.
                                varLi = Split(Me.mText, vbNullChar)
                                .TypeOfControl = Declarations.assControlType.eListBox
                                .Data = varLi
                        End Select
                    End With
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Releases the form created by the last Go call.
    ''' </summary>
    Private Sub clsAnzeige_DisposeWS() Handles Me.DisposeWS
        Me.Assi.Dispose()
        Me.Assi = Nothing
    End Sub

    ''' <summary>
    ''' In read-only mode Enter is consumed and clicks button 0; in editable mode Enter stays with
    ''' the text box.
    ''' </summary>
    Private Sub Assi_KeyDownWS(sender As Object, e As KeyEventArgs) Handles Assi.KeyDownWS
        If Not Me.mEditable Then
            Select Case e.KeyCode
                Case Keys.Enter
                    e.Handled = True
                    Me.Assi.PerformButtonClick(0)
            End Select
        End If
    End Sub

End Class
