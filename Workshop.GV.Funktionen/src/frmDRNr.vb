' Dialog that asks for a case number in a register, made of a number part and a two-digit year,
' and can list the debtors of that case. The caller may preset DRNr before the form loads. Load
' then splits it into number and year for the wsDR control. Each change in the control rechecks
' the OK button and, when the list is shown, reloads the debtors. OK checks that the case exists
' and hands back DRNr and DRRegister, and also SchuldnerNr and WeitereDR when the list is shown.
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten
Imports Workshop.GV.wsGVControls

Public Class frmDRNr

    ''' <summary>
    ''' Decides whether the debtor list is shown, whether debtors are read on each change, and
    ''' whether SchuldnerNr and WeitereDR are filled on OK.
    ''' </summary>
    Private ReadOnly mMitListBox As Boolean
    Private ReadOnly mMitSuchen As Boolean
    ''' <summary>
    ''' Not ReadOnly because Load resets out-of-range values and OK overwrites it with the register
    ''' chosen in the control.
    ''' </summary>
    Private mDRRegister As Enums.eSperren
    Private ReadOnly mAllowRegisterChange As Boolean
    Private mAkte As DRAkte
    Private mLiestSchuldner As Boolean

    ''' <summary>
    ''' The full case number, number part followed by the two-digit year; the caller may preset it,
    ''' and it holds the result after OK.
    ''' </summary>
    Public DRNr As String
    ''' <summary>
    ''' One-based position of the chosen debtor; it is 0 when no entry is selected, since
    ''' SelectedIndex is then -1.
    ''' </summary>
    Public SchuldnerNr As Integer
    Public WeitereDR As String

    Public Sub New(ByVal MitListbox As Boolean, ByVal MitSuchen As Boolean, ByVal DRRegister As Enums.eSperren, Optional ByVal AllowRegisterChange As Boolean = True)
        MyBase.New
        Me.InitializeComponent()
        mMitListBox = MitListbox
        mMitSuchen = MitSuchen
        mDRRegister = DRRegister
        mAllowRegisterChange = AllowRegisterChange
    End Sub

    Public ReadOnly Property DRRegister() As Enums.eSperren
        Get
            DRRegister = mDRRegister
        End Get
    End Property

    Public Overrides Function Go(ByVal GoParams As GoParams) As DialogResult
        ' The control gets the register before the base Go runs.
        wsDR.DRRegister = mDRRegister
        Go = MyBase.Go(GoParams)
    End Function

    Private Sub Pruefen()
        ' Called from Load and from every change in the control; OK is enabled only with a
        ' non-empty number and exactly two year characters.
        If Len(wsDR.DRNr) > 0 And Len(wsDR.Jahr) = 2 Then ButtonEnabled(0) = True Else ButtonEnabled(0) = False
    End Sub

    Private Sub ReadSchuldner()
        Dim DRNr As String
        Dim Jahr As String
        Dim Akte As DRAkte

        Dim LetzteAkte As Integer
        Dim AnzSchuldner As Integer
        Dim AktenNr As Integer
        Dim sName As String

        ' Setting wsDR.Jahr below raises Change, which calls this again: the year steps back once only.
        If mLiestSchuldner Then Exit Sub
        mLiestSchuldner = True
        DRNr = wsDR.DRNr
        Jahr = wsDR.Jahr
        If Len(DRNr) > 0 Then
            LetzteAkte = Register.LetzteAkte(CInt(wsDR.DRRegister), clsRtm.IntVal(Jahr))
            ' A number above the last case of that year is taken as one from the year before: "24"
            ' gives 24 + 99 = 123, whose right two characters are "23", and "00" gives "99".
            If CInt(DRNr) > LetzteAkte Then
                Jahr = Strings.Right(CStr(Val(Jahr) + 99#), 2)
                wsDR.Jahr = Jahr
            End If
            Akte = Register.Akte(wsDR.DRRegister, DRNr & Jahr)
            mAkte = Akte
            If Not Akte Is Nothing Then
                With Akte
                    If .Fehler = Enums.AktenFehler.keinFehler Then
                        AnzSchuldner = .AnzahlSchuldner
                        lstSchuldner.Items.Clear()
                        For AktenNr = 1 To AnzSchuldner
                            With .Schuldner(AktenNr)
                                sName = .Name1
                                If Len(.Name2) > 0 Then sName = sName & ", " & .Name2
                                lstSchuldner.Items.Add(sName)
                            End With
                        Next
                        If AnzSchuldner > 0 Then lstSchuldner.SelectedIndex = 0
                    Else
                        ' A case with an error empties the list and resets the year to the current
                        ' year from GVDatum.
                        lstSchuldner.Items.Clear()
                        wsDR.Jahr = Strings.Right(GVDatum, 2)
                    End If
                End With
            Else
                lstSchuldner.Items.Clear()
            End If
        Else
            lstSchuldner.Items.Clear()
        End If
        mLiestSchuldner = False
    End Sub

    Private Sub frmDRNr_CommandClick(ByVal sender As Object, ByVal e As WSCommandClickEventArgs) Handles MyBase.CommandClick

        If ButtonEnabled(e.ID) Then
            WSSetFocus(wsDR)
            Select Case e.ID
                Case 0
                    OK = True
                    DRNr = wsDR.DRNr & wsDR.Jahr
                    ' The register chosen in the control, which the caller reads back through DRRegister.
                    mDRRegister = wsDR.DRRegister
                    ' A number with no case is refused with a message; the dialog stays for another number.
                    If Register.Akte(mDRRegister, DRNr) Is Nothing Then
                        clsRtm.WSMsgBox("Die Akte " & MachDRNr6st(DRNr, True) & " ist nicht vorhanden.", "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
                        OK = False
                        e.Cancel = True
                    End If
                    If mMitListBox Then
                        ' SelectedIndex is zero-based, hence the +1; this still runs when the
                        ' existence check above has cancelled the click.
                        SchuldnerNr = (lstSchuldner.SelectedIndex) + 1
                        WeitereDR = txtWeitere.Text
                    End If
                Case 1
                    OK = False
            End Select
        End If
    End Sub

    Private Sub frmDRNr_KeyDownWS(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDownWS
        Select Case e.KeyCode
            Case Keys.F10
                e.Handled = True
                ' F10 triggers the OK button through PerformButtonClick, the same path as
                ' wsDR_Ready.
                PerformButtonClick(0)
            ' Enter moves to the next field the way Tab does, instead of confirming.
            Case Keys.Enter
                e.Handled = True
                wsSendKeys(Keys.Tab)
        End Select
    End Sub

    Private Sub frmDRNr_DisposeWS() Handles Me.DisposeWS
        ' Drops the reference to the last case read when the form is disposed.
        mAkte = Nothing
    End Sub

    Private Sub frmDRNr_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lstSchuldner.Visible = mMitListBox
        If mMitListBox Then
            With lstSchuldner
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                ' The list fills the space between the control at the top and the button panel at
                ' the bottom, and its anchors let it grow with the form.
                .Location = New Point(0, wsDR.Height)
                .Size = New Size(ClientSize.Width, ClientSize.Height - wsDR.Height - panButtons.Height)
            End With
        End If
        If mMitSuchen Then mAkte = New DRAkte

        ' Only registers 1 and 2 are kept; any other value becomes Undefined before it reaches the
        ' control.
        If CInt(mDRRegister) < 1 OrElse CInt(mDRRegister) > 2 Then mDRRegister = Enums.eSperren.Undefined
        If Len(DRNr) < 6 Then If Len(DRNr) > 0 Then DRNr = MachDRNr6st(DRNr)
        With wsDR
            .DRRegister = mDRRegister
            .DRVisible = mAllowRegisterChange
            ' The last two characters are the year and the rest is the number part, so "012324"
            ' gives year "24" and number "0123".
            If Len(DRNr) > 0 Then
                .Jahr = Strings.Right(DRNr, 2)
                .DRNr = Strings.Left(DRNr, Len(DRNr) - 2)
            Else
                ' With no preset number, the year defaults to the last two characters of GVDatum.
                .Jahr = Strings.Right(GVDatum, 2)
                .DRNr = vbNullString
            End If
        End With
        Pruefen()
    End Sub

    Private Sub wsDR_Change(ByVal DRRegister As Integer, ByVal DRNr As String, ByVal Jahr As String) Handles wsDR.Change
        Pruefen()
        If mMitListBox Then ReadSchuldner()
    End Sub

    ''' <summary>
    ''' When the control reports it is ready, the OK click runs at once, with the same checks as the
    ''' button.
    ''' </summary>
    Private Sub wsDR_Ready(ByVal Register As Integer, ByVal DRNr As String, ByVal Jahr As String, ByVal AkteVorhanden As Boolean) Handles wsDR.Ready
        PerformButtonClick(0)
    End Sub

End Class
