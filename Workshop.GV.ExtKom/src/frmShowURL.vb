' Shows a URL or a PDF file in an embedded browser. ShowPDFFile builds the form from a file path,
' passes Signiermodus as an argument and runs it modally. Go picks PDF mode when ".pdf" appears
' anywhere in the URL, ignoring case; there, Signiermodus adds a Signieren button that closes the
' form with OK. Otherwise it adds a Startseite button, which navigates back to the start URL and
' which Browser_DocumentComplete enables only while another URL is loaded.
Imports Workshop.WSRtmNet

Partial Public Class frmShowURL : Inherits WSRtmNet.WSFormUC

    Private mShowPDF As Boolean
    Private mSignierModus As Boolean
    ''' <summary>
    ''' Set only by the URL constructor. After the parameterless constructor it stays Nothing, so Go
    ''' shows the "no page" message and returns Cancel.
    ''' </summary>
    Private ReadOnly mURL As String

    ''' <summary>
    ''' btnAbbrechen is only relabelled through ChangeButton, while Go adds 101 or 102 depending on
    ''' the mode.
    ''' </summary>
    Private Enum myButtons
        btnAbbrechen = 1
        btnStartseite = 101
        btnSignieren = 102
    End Enum

    ''' <summary>
    ''' Shows the PDF modally. Returns True only when the user pressed Signieren (without
    ''' Signiermodus: a preview, which returns False). A missing file returns False without
    ''' showing the form.
    ''' </summary>
    Public Shared Function ShowPDFFile(PDFFileName As String, Optional Signiermodus As Boolean = False) As Boolean

        If clsRtm.Exist(PDFFileName) Then
            Dim frm As New frmShowURL(PDFFileName)
            Dim args As New Dictionary(Of String, Object)
            args.Add("Signiermodus", Signiermodus)
            ' 93116 is the menu entry "Elektronische Zustellung" (Workshop.GV.Protokolle), from which the PDF is shown.
            Return frm.Go(New WSRtmNet.GoParams(New WSRtmNet.ProgItem(93116), args, Declarations.MDITypes.Modal)) = DialogResult.OK
        End If

    End Function

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub New(URL As String)
        Me.New()
        mURL = URL
        ' A match anywhere counts: "C:\X.PDF" and "a.pdfx" both select PDF mode.
        mShowPDF = (InStr(UCase(mURL), UCase(".pdf")) > 0)
    End Sub

    Public Overloads Overrides Function Go(GoParams As GoParams) As DialogResult

        Dim SignierModus As Boolean

        If Len(mURL) > 0 Then
            If mShowPDF Then
                If GoParams.Args IsNot Nothing Then
                    If GoParams.Args.WSContainsKey("Signiermodus") Then
                        SignierModus = CBool(GoParams.Args("Signiermodus"))
                    End If
                End If
                ' In signing mode, cancel gets a signing-specific label and Signieren becomes the
                ' default button, so the result is OK only after Signieren is pressed.
                If SignierModus Then
                    Me.ChangeButton(myButtons.btnAbbrechen, clsRtm.StandardText(WSRtmNet.Declarations.StringIDs.Cancel), "Signieren abbrechen")
                    Me.AddCommand(myButtons.btnSignieren, "Signieren", "F10 = weiter um diese Datei zu signieren", False, True, Nothing, Nothing, 0, False)
                    Me.DefaultButton = myButtons.btnSignieren
                End If
                Browser.Navigate(Me.mURL)
                WSStart.ChangeMouse(False)
                ' PDF mode passes new GoParams that carry only the ProgID and the window mode, so the
                ' Signiermodus argument does not reach the base form.
                Return MyBase.Go(New WSRtmNet.GoParams(GoParams.ProgID, Nothing, GoParams.MDIChild))
            Else
                ' In web mode, the Startseite button returns the browser to mURL and starts out
                ' enabled.
                Me.AddCommand(myButtons.btnStartseite, "&Startseite", "Zurück zur Startseite", True, False, Nothing, Nothing, 0, False)
                With Me.CommandButton(myButtons.btnStartseite)
                    .Image = wsIcons.GetImageIcon(wsIcons.eIcons.BROWSER_BACK, 16)
                    .ImageAlign = ContentAlignment.MiddleCenter
                    .TextAlign = ContentAlignment.MiddleCenter
                    .FlatStyle = FlatStyle.Flat
                    .TextImageRelation = TextImageRelation.ImageBeforeText
                End With
                Browser.Navigate(Me.mURL)
                Return MyBase.Go(GoParams)
            End If
        Else
            WSRtmNet.clsRtm.WSMsgBox("Es wurde keine Internetseite zum Anzeigen übergeben.", "frmShowURL", WSRtmNet.Declarations.WSMsgBoxButtons.OKOnly)
            Return DialogResult.Cancel
        End If

    End Function


    Private Sub frmShowURL_CommandClick(ByVal sender As System.Object, ByVal e As Global.Workshop.WSRtmNet.WSCommandClickEventArgs) Handles Me.CommandClick
        Select Case e.ID
            Case myButtons.btnStartseite
                Browser.Navigate(Me.mURL)
            Case myButtons.btnSignieren
                ' OK here is what makes ShowPDFFile return True.
                DialogResult = DialogResult.OK
                Schliessen()
            Case Else
        End Select
    End Sub

    Private Sub Browser_DocumentComplete(URL As String) Handles Browser.DocumentComplete

        ' The compare is an exact string match, so a start page that loads under a different URL
        ' (for example after a redirect) also enables the button.
        Me.ButtonEnabled(myButtons.btnStartseite) = (URL <> Me.mURL)

    End Sub

End Class
