' Manages a panel of configurable express-function buttons on a form. A PictureBox named
' picExtraButtons holds clsExtraButton instances in Col. Each button's definition is kept in the
' current user's registry as "B1" to "Bn" under MyRegKey, with their number in "Buttons". The
' buttons call back here to run actions, remove, reorder, reset and restore focus; these routines
' rewrite the registry values and then call LoadButtons. Resize keeps the panel at a set distance
' from the chosen form edges.
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsFiles
Imports Workshop.WSRtmNet.clsStringFuncs
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet

Public Class clsExtraButtons
    Inherits WSDispose

    Private Const CONTAINERNAME As String = "picExtraButtons"
    Private WithEvents MyForm As Form
    Private WithEvents TheContainer As PictureBox
    Private WithEvents ExpressConfig As clsExpressConfig
    Private Signals As clsSignal
    Private ProgItems As Dictionary(Of String, Object)
    Private mLastCtrl As Control
    Private Col As Collection

    Private TheConfigButton As clsExtraButton
    Private MyRegKey As String
    Private mRegKey As String
    Private mCanConfigure As Boolean
    Private mDoResize As Boolean
    Private mDistanceH As Integer
    Private mDistanceV As Integer
    Private mFromLeft As Boolean
    Private mFromTop As Boolean
    Private mMaxButtons As Integer
    Private mButtons As Integer

    Public Sub Init(ByVal Frm As Form, _
                    ByVal RegKey As String, _
                    ByVal MaxButtons As Integer, _
                    ByVal FromTop As Boolean, _
                    ByVal FromLeft As Boolean, _
                    ByVal DistanceH As Integer, _
                    ByVal DistanceV As Integer, _
                    Optional ByVal DoResize As Boolean = True, _
                    Optional ByVal CanConfigure As Boolean = True)


    End Sub


    ''' <summary>
    ''' Wraps the program ID in a new ProgItem and runs it through clsExpressAction with no MDI
    ''' child and no icon, returning that dialog result; clsExtraButton passes its HelpContextID and
    ''' Tag arguments here.
    ''' </summary>
    Friend Function DoAction(ByVal ProgID As Enums.ProgIDs, _
                             ByVal Args As Dictionary(Of String, Object)) As DialogResult
        Dim expressAction As New workshop.gvdaten.clsExpressAction
        Return expressAction.Go(New GoParams(New ProgItem(ProgID), Args, MDITypes.NoMDICHild, Nothing, wsIcons.eIcons.None, Nothing))

    End Function

    ''' <summary>
    ''' Number of defined buttons; the registry value "Buttons" is kept equal to it, and a new
    ''' button takes Count + 1 as its index.
    ''' </summary>
    Public ReadOnly Property Count As Integer
        Get
            Return mButtons
        End Get
    End Property

    Public Sub Destroy()
        Col = Nothing
    End Sub

    Public Property DistanceV As Integer
        Get
            Return mDistanceV
        End Get
        Set(value As Integer)
            mDistanceV = value
            MyForm_Resize()
        End Set
    End Property
    Public Property DistanceH As Integer
        Get
            Return mDistanceH
        End Get
        Set(value As Integer)
            mDistanceH = value
            MyForm_Resize()
        End Set
    End Property
    Public Property Visible As Boolean
        Get
            If Not TheContainer Is Nothing Then
                Return TheContainer.Visible
            End If
        End Get
        Set(value As Boolean)
            If Not TheContainer Is Nothing Then
                On Error Resume Next
                TheContainer.Visible = value
                On Error GoTo 0
            End If
        End Set
    End Property
    Public ReadOnly Property RegKey As String
        Get
            Return mRegKey
        End Get
    End Property

    Private Function LoadButtons(Optional ByVal DoReset As Boolean = False) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Closes the gap by shifting each later definition down one slot, then deletes the duplicate
    ''' last value. With 4 buttons, removing index 2 sets mButtons to 3, copies B3 into B2 and B4
    ''' into B3, deletes B4 and writes 3 to "Buttons".
    ''' </summary>
    Friend Sub Remove(ByVal Button As clsExtraButton)
        mButtons -= 1
        For i As Integer = Button.Index To mButtons
            RegSchreiben(HKeys.HKEY_CURRENT_USER, MyRegKey, "B" & i,
                         RegLesen(HKeys.HKEY_CURRENT_USER, MyRegKey, "B" & (i + 1)))
        Next
        ' "&" binds more weakly than "+", so this is "B" followed by the number mButtons + 1.
        RegLoeschen(HKeys.HKEY_CURRENT_USER, MyRegKey, "B" & mButtons + 1)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, MyRegKey, "Buttons", mButtons)
        LoadButtons()

    End Sub

    ''' <summary>
    ''' Step1 stays 0 at either end, so nothing is swapped and the result is False. Moving index 3
    ''' up gives Step1 = -1 and swaps B2 with B3; the same precedence makes "B" &amp; Index + Step1
    ''' read as "B2".
    ''' </summary>
    Friend Function Reorder(ByVal Index As Integer, ByVal NachOben As Boolean) As Boolean
        Dim Step1 As Integer
        If NachOben Then
            If Index > 1 Then
                Step1 = -1
            End If
        Else
            If Index < mButtons Then
                Step1 = 1
            End If
        End If
        If Step1 Then
            Dim Kern As String = RegLesen(HKeys.HKEY_CURRENT_USER, MyRegKey, "B" & Index + Step1)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, MyRegKey, "B" & Index + Step1, RegLesen(HKeys.HKEY_CURRENT_USER, MyRegKey, "B" & Index))
            RegSchreiben(HKeys.HKEY_CURRENT_USER, MyRegKey, "B" & Index, Kern)
            LoadButtons()
            Reorder = True
        End If
    End Function

    ''' <summary>
    ''' Like mouse movement over a button, typing records the focused control that a button click
    ''' later returns to.
    ''' </summary>
    Private Sub MyForm_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles MyForm.KeyPress
        SetLastCtrl()
    End Sub

    ''' <summary>
    ''' With DoResize set, the panel sits mDistanceV from the top or bottom and mDistanceH from the
    ''' left or right. A bottom-anchored panel 40 high in a 600-high client area with DistanceV 10
    ''' gets Top = 600 - 40 - 10 = 550. Errors, such as a missing container, are skipped.
    ''' </summary>
    Private Sub MyForm_Resize() Handles MyForm.Resize
        If mDoResize Then
            On Error Resume Next
            If mFromTop Then
                TheContainer.Top = mDistanceV
            Else
                TheContainer.Top = MyForm.ClientRectangle.Height - TheContainer.Height - mDistanceV
            End If
            If mFromLeft Then
                TheContainer.Left = mDistanceH
            Else
                TheContainer.Left = MyForm.ClientRectangle.Width - TheContainer.Width - mDistanceH
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only if the user confirms and reloading with defaults succeeds; clsExtraButton
    ''' clears its name only in that case.
    ''' </summary>
    Friend Function Reset(ByVal ThisButton As clsExtraButton) As Boolean
        If WSMsgBox("Sollen die Standardbelegungen der Buttons wiederhergestellt werden?", _
                    "Wiederherstellung", WSMsgBoxButtons.YesNo) = TaskDialogResult.Yes Then
            Reset = LoadButtons(True)
        End If
    End Function
    Friend Sub ConfigThisButton(ByVal ThisButton As clsExtraButton)
    End Sub
    Friend ReadOnly Property LastCtrl As Control
        Get
            Return mLastCtrl
        End Get
    End Property
    ''' <summary>
    ''' Stores the form's active control for LastCtrl, which a button click hands to WSSetFocus.
    ''' </summary>
    Friend Sub SetLastCtrl()
        mLastCtrl = MyForm.ActiveControl
    End Sub

    Friend WriteOnly Property Height(ByVal Button As clsExtraButton) As Integer
        Set(value As Integer)
        End Set
    End Property

    Private Sub ExpressConfig_AssiReady(Caption As String, Tooltip As String, Height As Integer, ProgID As Integer, ByRef Definition As Dictionary(Of String, Object)) Handles ExpressConfig.AssiReady

        Dim Registrieren As Boolean
        Dim bT As Button = TheConfigButton.Button

        bT = Nothing
        If Registrieren Then
            TheConfigButton = Nothing
            LoadButtons()
        End If

    End Sub

    ''' <summary>
    ''' Setting the WithEvents field to Nothing detaches its handlers, so no further events from
    ''' this assistant reach this class.
    ''' </summary>
    Private Sub ExpressConfig_AssiTerminate() Handles ExpressConfig.AssiTerminate
        TheConfigButton = Nothing
        ExpressConfig = Nothing
    End Sub

    ''' <summary>
    ''' Removes the panel from the form by its fixed name and drops references; a failed removal
    ''' does not stop the cleanup.
    ''' </summary>
    Private Sub clsExtraButtons_DisposeWS() Handles Me.DisposeWS
        Col = Nothing
        If Not MyForm Is Nothing Then
            On Error Resume Next
            MyForm.Controls.RemoveByKey(CONTAINERNAME)
            On Error GoTo 0
        End If
        MyForm = Nothing
        Signals = Nothing
        ProgItems = Nothing
    End Sub

    ''' <summary>
    ''' A right-click on free panel space, allowed only when configuration is enabled, offers "new"
    ''' and "reset" as "text@hint" entries; the menu result is 1-based.
    ''' </summary>
    Private Sub TheContainer_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TheContainer.MouseDown
        Dim ctxt As Integer
        Dim PopItems() As String = Nothing
        Dim ThisButton As clsExtraButton = Nothing
        Dim LastButton As Control = Nothing
        Dim Hinweis As String = String.Empty
        If mCanConfigure Then
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ReDim PopItems(1)
                PopItems(0) = "&Neue Funktion@Richten Sie eine neue Express-Funktion ein"
                PopItems(1) = "&Zurücksetzen@Stellt die Standardbelegungen der Buttonleiste wieder her"
                ctxt = WSStart.ShowPopupMenue(TheContainer, e.X, e.Y, 1, Hinweis, PopItems)
                Erase PopItems
                Select Case ctxt
                    Case 1
                        ' A new button is allowed only while below mMaxButtons. It is placed under
                        ' the last button in Col, a 1-based Collection, so Col(Col.Count) is the
                        ' last. It gets index Count + 1 and the placeholder "(frei)", which makes
                        ' it one line high.
                        If mButtons < mMaxButtons Then
                            If Col.Count > 0 Then LastButton = CType(Col(Col.Count), clsExtraButton).Button
                            ThisButton = New clsExtraButton
                            If ThisButton.Init(Me, Signals, MyForm, TheContainer, mButtons + 1, _
                                               LastButton, "(frei)", mCanConfigure) Then
                                LastButton = Nothing
                                ' Only after a successful Init is the button kept and counted, the
                                ' count persisted and configuration opened for it.
                                Col.Add(ThisButton)
                                mButtons += 1
                                RegSchreiben(HKeys.HKEY_CURRENT_USER, MyRegKey, "Buttons", mButtons)
                                Me.ConfigThisButton(ThisButton)
                            End If
                            ThisButton = Nothing
                        End If
                    Case 2
                        If WSMsgBox("Sollen die Standardbelegungen der Buttons wiederhergestellt werden?", _
                                    "Wiederherstellung", WSMsgBoxButtons.YesNo) = TaskDialogResult.Yes Then
                            LoadButtons(True)
                        End If
                End Select
            End If
        End If
    End Sub


End Class
