' A dialog that offers up to three choices: option 0 has no date, while options 1 and 2 each have
' a date field. A checkbox lets the user change the order type. The caller passes captions, an
' info text and a permission flag to the constructor, calls Go, and then reads Result, Datum and
' ArtAuftragAendern. Clicking an option sets Result and fills that option's date box from Datum.
' On confirm, the chosen option's date is checked and copied into Datum, while any other command
' resets Result to -1.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations

Public Class frmStatistik

    ''' <summary>
    ''' Set in Go from the GV date and prefilled into the date boxes; it keeps that value when
    ''' option 0 is confirmed.
    ''' </summary>
    Private mDatum As String
    ''' <summary>
    ''' Holds -1 when nothing is chosen or the dialog is cancelled, otherwise 0, 1 or 2 for the
    ''' chosen option.
    ''' </summary>
    Private mResult As Integer
    ''' <summary>
    ''' On input it allows the checkbox to be used; after confirm it is True only if changing was
    ''' allowed and the box was checked.
    ''' </summary>
    Private mArtAuftragAendern As Boolean
    Private mCaptions() As String
    Private mInfo As String
    Private mKalenderHelper As clsKalenderHelper

    ''' <summary>
    ''' With an option height of 20 and an ABSTAND of 5, hoehe is 25, so the rows sit at
    ''' lblInfo.Height+5, +30, +55 and +80.
    ''' </summary>
    Private Sub Adjust()

        Dim LP As Point
        Dim hoehe As Integer

        hoehe = optStatistik0.Height + clsCommon.ABSTAND

        LP = New Point(clsCommon.ABSTAND, lblInfo.Height + clsCommon.ABSTAND)

        optStatistik0.Location = LP

        LP.Y += hoehe

        optStatistik1.Location = LP

        ' The date box starts past the measured caption width plus four margins, so a longer
        ' caption pushes it right.
        txtDatum0.Location = New Point(clsRtm.WSMeasureText(optStatistik1.Text, Me.Font, True).Width + 4 * clsCommon.ABSTAND, optStatistik1.Top)

        LP.Y += hoehe

        optStatistik2.Location = LP

        txtDatum1.Location = New Point(clsRtm.WSMeasureText(optStatistik2.Text, Me.Font, True).Width + 4 * clsCommon.ABSTAND, optStatistik2.Top)

        LP.Y += hoehe

        chkArtAuftrag.Location = LP
        ' The checkbox spans the client width less one margin on each side.
        chkArtAuftrag.Width = Me.ClientRectangle.Width - 2 * clsCommon.ABSTAND

    End Sub

    Public Sub New(ByRef Captions() As String, Info As String, ArtAuftragAendern As Boolean)

        InitializeComponent()

        mCaptions = Captions
        mInfo = Info
        mArtAuftragAendern = ArtAuftragAendern

        ' Button 1 becomes Cancel; CommandClick treats every ID other than 0 as a cancel.
        ButtonsRight = False
        ChangeButton(1, clsRtm.StandardText(StringIDs.Cancel), "Vorgang abbrechen")

    End Sub

    Private Sub frmStatistik_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        FRMRELEASE = "1.0"
        FRMDATE = "05.03.2019"
        FRMERSTELLTVON = "Max Mustermann"

        'Übernahmefeldgruppe ist für diese Maske nicht einrichten
        'Formularsteuerung ist für diese Maske nicht einrichten


        'Thread-Events sind für diese Maske nicht einrichten
        'Online-Events sind für diese Maske nicht einrichten

        mKalenderHelper = New clsKalenderHelper()

        ' Both date boxes are registered before Resize so the helper lays out each one.
        With mKalenderHelper
            'Adds für TerminKalender (TK)
            .Add(Me, txtDatum0, Nothing)
            .Add(Me, txtDatum1, Nothing)

            .Resize()
        End With

        Adjust()

    End Sub

    Public ReadOnly Property Datum() As String
        Get
            Return mDatum
        End Get
    End Property

    Public ReadOnly Property Result() As Integer
        Get
            Return mResult
        End Get
    End Property

    Public ReadOnly Property ArtAuftragAendern() As Boolean
        Get
            Return mArtAuftragAendern
        End Get
    End Property

    Public Overrides Function Go(GoParams As GoParams) As DialogResult

        ' Go returns the base dialog's result whether or not the captions were applied.
        If clsRtm.IsBound(mCaptions) Then
            ' Only one to three captions are applied; otherwise Result and Datum keep their
            ' previous values.
            If UBound(mCaptions) < 3 Then
                Dim index As Integer

                mResult = -1
                mDatum = clsCommon.DateTo6(Allgemein.GVDatum)

                ' Options 1 and 2 and their date boxes are shown only when a caption exists for
                ' them.
                For index = 0 To UBound(mCaptions)
                    Select Case index
                        Case 0
                            optStatistik0.Text = mCaptions(index)
                        Case 1
                            optStatistik1.Visible = True
                            optStatistik1.Text = mCaptions(index)
                            txtDatum0.Visible = True
                        Case 2
                            optStatistik2.Visible = True
                            optStatistik2.Text = mCaptions(index)
                            txtDatum1.Visible = True
                    End Select
                Next index

                lblInfo.Text = mInfo
                chkArtAuftrag.Enabled = mArtAuftragAendern
            End If
        End If

        Return MyBase.Go(GoParams)

    End Function

    ''' <summary>
    ''' Only the selected option's date box is checked: EingabeChecken runs first, then the date
    ''' counts as valid when DateTo6 yields 8 characters. Result 0 or -1 always passes.
    ''' </summary>
    Private Function CheckDate() As Boolean

        If mResult = 1 Then
            txtDatum0.EingabeChecken()
            CheckDate = (Len(clsCommon.DateTo6(txtDatum0.Text)) = 8)
        ElseIf mResult = 2 Then
            txtDatum1.EingabeChecken()
            CheckDate = (Len(clsCommon.DateTo6(txtDatum1.Text)) = 8)
        Else
            CheckDate = True
        End If

    End Function

    Private Sub frmStatistik_CommandClick(sender As Object, e As WSRtmNet.WSCommandClickEventArgs) Handles Me.CommandClick

        ' The shared flag makes a click that arrives while one is still being handled, for example
        ' during the message box, do nothing.
        Static once As Boolean

        If Not once Then
            once = True

            If e.ID = 0 Then
                If CheckDate() Then
                    ' This can only turn the flag off, never on, because an unchecked box clears
                    ' it.
                    If mArtAuftragAendern Then mArtAuftragAendern = chkArtAuftrag.Checked
                    If mResult = 1 Then
                        mDatum = clsCommon.DateTo6(txtDatum0.Text)
                    ElseIf mResult = 2 Then
                        mDatum = clsCommon.DateTo6(txtDatum1.Text)
                    End If
                Else
                    If mResult = 1 Then
                        clsRtm.WSMsgBox(txtDatum0.Text & " ist ein ungültiges Datum.", "Fehleingabe", WSMsgBoxButtons.OKOnly, TDStandardIcon.Warning_Orange, Nothing)
                        clsRtm.WSSetFocus(txtDatum0)
                    ElseIf mResult = 2 Then
                        clsRtm.WSMsgBox(txtDatum1.Text & " ist ein ungültiges Datum.", "Fehleingabe", WSMsgBoxButtons.OKOnly, TDStandardIcon.Warning_Orange, Nothing)
                        clsRtm.WSSetFocus(txtDatum1)
                    End If
                    ' The dialog stays open until the date is valid. once must be reset before leaving
                    ' early, otherwise every later click would be ignored.
                    e.Cancel = True
                    once = False
                    Exit Sub
                End If
            Else
                ' A cancel chooses no option and leaves the order type as it is.
                mResult = -1
                mArtAuftragAendern = False
            End If

            once = False
        End If

    End Sub

    ''' <summary>
    ''' Selecting option 1 or 2 again replaces anything typed in its box with the current Datum.
    ''' </summary>
    Private Sub optStatistik0_Click(sender As Object, e As EventArgs) Handles optStatistik2.Click, optStatistik1.Click, optStatistik0.Click

        Select Case True
            Case sender Is optStatistik0
                mResult = 0
            Case sender Is optStatistik1
                mResult = 1
                txtDatum0.Clear()
                txtDatum0.Text = mDatum
            Case sender Is optStatistik2
                mResult = 2
                txtDatum1.Clear()
                txtDatum1.Text = mDatum
        End Select

    End Sub

    ''' <summary>
    ''' Focusing a date box selects its option, so mResult follows the field the user is editing.
    ''' </summary>
    Private Sub txtDatum0_GotFocus(sender As Object, e As EventArgs) Handles txtDatum1.GotFocus, txtDatum0.GotFocus

        Select Case True
            Case sender Is txtDatum0
                optStatistik1.Checked = True
            Case sender Is txtDatum1
                optStatistik2.Checked = True
        End Select

    End Sub

    ''' <summary>
    ''' The calendar helper is released before components and set to Nothing, so the Resize handler
    ''' skips it afterwards.
    ''' </summary>
    Private Sub frmStatistik_DisposeWS() Handles Me.DisposeWS

        'TerminKalender (TK)
        If Not mKalenderHelper Is Nothing Then
            mKalenderHelper.Dispose()
            mKalenderHelper = Nothing
        End If

        'Online-Info ist nicht verfügbar in dieser Maske

        'Images/Cursor ist nicht verfügbar in dieser Maske

        'Diese Dialogmaske verfügt über keine Unterformulare

        'HFC (Called/Delayed Events) ist nicht verfügbar in dieser Maske

        If Not components Is Nothing Then components.Dispose()

    End Sub

    Private Sub frmStatistik_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        ' The helper is Nothing before Load and after DisposeWS.
        If Not mKalenderHelper Is Nothing Then mKalenderHelper.Resize()

    End Sub

End Class
