' Hosts a user control inside a WSFormForUC window and gives it a content panel, a button bar with
' two built-in buttons (IDs 0 and 1) plus optional extra buttons, and an optional status strip. Go
' takes a GoParams and passes the control to FormForUC.AddWSFormUC. It then shows the host form as
' a modal dialog, an MDI child or a modeless window, or, when clsRtm.VB6App() is true and the form
' is not modal, hands the window to WSStart.VB6ConnectorClass instead. Window-level properties
' such as Text, Icon, Font, sizes and visibility go through FormValue, which either raises
' GetFormValue/SetFormValue to the host or reads and writes FormForUC by reflection. Button clicks
' flow through Command_ClickIntern, which disables the bar, raises CommandClick, restores the bar
' and then raises AfterButtonClick. Escape and F10 map to the cancel and accept buttons, and
' CloseMe raises CloseForm, or defers it while a KeyDownWS handler is running.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

<ComClass(WSFormUC.ClassId, WSFormUC.InterfaceId, WSFormUC.EventsId), ComVisible(True)>
Partial Public Class WSFormUC
    Inherits WsUserControl
    Implements iWSComponent


#Region "constant definitions"
    ''' <summary>
    ''' btnOK = 0 and btnSchliessen = 1 match the IDs that the constructor stores in the
    ''' WSButtonAttributes tags of cmdButton0 and cmdButton1.
    ''' </summary>
    Public Enum eButtons
        btnOK = 0
        btnSchliessen = 1
    End Enum

    ''' <summary>
    ''' COM identities passed to the ComClass attribute on the class, for the class, its interface
    ''' and its event interface; COM clients bind to these values.
    ''' </summary>
    Public Const ClassId As String = "4c83048a-58ca-43ea-8d66-41563f70eff1"
    Public Const InterfaceId As String = "f3269374-9cd5-4906-a216-ee1b2c1ea251"
    Public Const EventsId As String = "f3ebfdd4-c077-4af1-b0af-ca53e13652ac"

#End Region

    ''' <summary>
    ''' Version joins these three strings with "|", unless the pending owner in mOwner is a WSClass
    ''' whose FRMRELEASE is non-empty.
    ''' </summary>
    Public FRMRELEASE As String
    Public FRMDATE As String
    Public FRMERSTELLTVON As String

    ''' <summary>
    ''' Every button of the bar, in creation order: indexes 0 and 1 are the designer buttons and
    ''' AddCommand appends the rest. A list index is not a button ID; IDs live in each button's
    ''' WSButtonAttributes tag, so lookups by ID must go through FindButton.
    ''' </summary>
    Private cmdButtons As List(Of Button)

    ''' <summary>
    ''' Backing field of the FormForUC property, which creates the host form on first use; setters
    ''' such as MaximizeBox, Sizeable and Owner create it as a side effect.
    ''' </summary>
    Private mFormForUC As WSFormForUC
    Private mNoWindowPos As Boolean
    Private mNoFontChange As Boolean
    ''' <summary>
    ''' True once Go runs with MDITypes.Modal. It makes Go use ShowDialog, and it makes FormValue
    ''' use reflection on FormForUC even in VB6App mode.
    ''' </summary>
    Private FormModal As Boolean

    ''' <summary>
    ''' Set to True each time the base MinHeight or MinWidth runs.
    ''' </summary>
    Public StandardMinHeight As Boolean
    Public StandardMinWidth As Boolean

    ''' <summary>
    ''' Created by ShowStatusbar when it is switched on, and disposed and reset to Nothing when it
    ''' is switched off; code checks mShowStatusbar before it reads sbStd.Height.
    ''' </summary>
    Private sbStd As StatusStrip = Nothing
    Private MyID As ProgItem

    ''' <summary>
    ''' Button ID used for Escape. -1 means unset: OnShown then picks button 1 if it is visible, and
    ''' WSFormUC_KeyDown falls back to cmdButton1.
    ''' </summary>
    Private mCancelButton As Integer = -1

    ''' <summary>
    ''' When True, PerformButtonClick closes the form after either built-in button, unless a handler
    ''' set Cancel.
    ''' </summary>
    Private mWegMitMir As Boolean = False
    ''' <summary>
    ''' Enabled states saved by DisableButtons, indexed like cmdButtons. While this is not Nothing,
    ''' ButtonEnabled reads and writes it instead of the buttons, so state set inside a click
    ''' handler is what EnableButtons restores.
    ''' </summary>
    Private mButtonStatus() As Boolean
    Private mDialogResult As DialogResult
    ''' <summary>
    ''' Set True by button 0 and False by button 1, but only when ParentForm has no MdiParent.
    ''' </summary>
    Private mOKClicked As Boolean
    Private mLoaded As Boolean
    Private mButtonsRight As Boolean = False
    Private mShowStatusbar As Boolean = False
    ''' <summary>
    ''' Copied from GoParams.MDIRectangle when it is not Rectangle.Empty; Go then switches the
    ''' parent form to a manual start position.
    ''' </summary>
    Private mMDIRectangle As Rectangle
    Private ReadOnly mResultDialog As DialogResult
    ''' <summary>
    ''' Set by CloseMe before it raises CloseForm, so OnFormClosing treats the close as programmatic
    ''' and skips the Escape emulation.
    ''' </summary>
    Private KontrolliertGeschlossen As Boolean
    Private mRegistryname As String
    Private mHelpContextID As Integer
    ''' <summary>
    ''' Pipe-separated button specification, read by CreateControls.
    ''' </summary>
    Private mButtons As String
    ''' <summary>
    ''' Set by DefaultButton. F10 clicks it, and a click routed to a hidden button 0 is redirected
    ''' to its ID.
    ''' </summary>
    Private mAcceptButton As Button
    Private mOnlyCloseButton As Boolean
    Private mStatusText As String
    Private mStatusImage As wsIcons.eIcons
    ''' <summary>
    ''' -1 until CreateParams first runs; after that it holds the base extended style, so switching
    ''' anti-flicker off restores the original style.
    ''' </summary>
    Private mOriginalExStyle As Integer = -1
    Private mEnableAntiFlicker As Boolean
    Private mShowSeparator As Boolean = True
    Private mNotCloseable As Boolean
    ''' <summary>
    ''' Holds an owner that could not be applied yet: Go stores GoParams.Owner here when FormForUC
    ''' has no owner, and a later Go moves it into Owner and clears it. Version also reads it.
    ''' </summary>
    Private mOwner As Object
    Private mFormIcon As Icon
    Private mFormCaption As String
    ''' <summary>
    ''' Set through the Friend Item and Args properties; only VB6StartUC reads them, to build its
    ''' GoParams.
    ''' </summary>
    Private mItem As ProgItem
    Private mArgs As Dictionary(Of String, Object)

    Private mFormFontSizeDone As Boolean
    Private mMaximizeBox As Boolean = True
    Private mMinimizeBox As Boolean = False
    ''' <summary>
    ''' mKeyDownActive is True while KeyDownWS handlers run. A CloseMe during that time only sets
    ''' mCloseMe, and WSFormUC_KeyDown performs the close after the key has been processed.
    ''' </summary>
    Private mKeyDownActive As Boolean
    Private mCloseMe As Boolean
    Private mMinimumSize As Size
    Private mCaption As String
    ''' <summary>
    ''' Set by Go on every path that sets up the window; FormValue takes the host event path only if
    ''' this is set, VB6App is true and the form is not modal.
    ''' </summary>
    Private mBounded As Boolean
    Private mSizeable As Boolean
    Private mStartSize As Size
    Private mResizing As Boolean
    Private mGoParams As GoParams

    ''' <summary>
    ''' CommandClick fires for every button click while the bar is disabled; AfterButtonClick
    ''' follows only if no CommandClick handler set Cancel.
    ''' </summary>
    Public Event CommandClick As EventHandler(Of WSCommandClickEventArgs)
    Public Event CommandGotFocus(ByVal ID As Integer)
    Public Event CommandLostFocus(ByVal ID As Integer)
    Public Event AfterButtonClick As EventHandler(Of WSCommandClickEventArgs)
    ''' <summary>
    ''' Raised from OnFormClosing with the closing args' Cancel passed by reference, so a handler
    ''' can veto the close.
    ''' </summary>
    Public Event Unload(ByRef Cancel As Boolean)
    Public Event KeyDownWS(ByVal sender As Object, ByVal e As KeyEventArgs)
    ''' <summary>
    ''' Raised only by CloseMe; Friend, so only code in this assembly can handle it.
    ''' </summary>
    Friend Event CloseForm()
    Public Event Load(ByVal sender As Object, ByVal e As EventArgs)
    Public Event Shown(ByVal sender As Object, ByVal e As EventArgs)
    Public Event FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
    Public Event FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
    Public Event Activated(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised by FormValue in host-bound mode. GetFormValue fills Value by reference; if no handler
    ''' sets it, the caller gets Nothing.
    ''' </summary>
    Public Event SetFormValue(ByVal Name As String, ByVal Value As Object)
    Public Event GetFormValue(ByVal Propertyname As String, ByRef Value As Object)
    ''' <summary>
    ''' Used only when clsRtm.VB6App() is true: the host returns or accepts StdFont and StdPicture
    ''' objects, which VB6Converter turns into .NET Font, Image and Icon values and back.
    ''' </summary>
    Public Event GetFont(ByRef StdFont As Object)
    Public Event SetFont(ByVal StdFont As Object)
    Public Event VB6GetIcon(ByRef StdPicture As Object)
    Public Event VB6SetIcon(ByVal StdPicture As Object)
    ''' <summary>
    ''' VB6App mode only: ClientSize raises these instead of touching FormForUC.
    ''' </summary>
    Public Event GetClientSize(ByRef MinWidth As Integer, ByRef MinHeight As Integer)
    Public Event SetClientSize(ByVal MinWidth As Integer, ByVal MinHeight As Integer)
    ''' <summary>
    ''' VB6SetFormFocus is raised by VB6FormFocus in VB6App mode; HideForm by Hide outside that
    ''' mode; ShowForm by Go when the host shows the window.
    ''' </summary>
    Public Event VB6SetFormFocus()
    Public Event HideForm()
    Public Event ShowForm()

    ''' <summary>
    ''' Builds a KeyEventArgs from every previewed message that is not a character message,
    ''' combining the key code in WParam with the current ModifierKeys. Only key-down messages reach
    ''' TrappedKeyDown. If a handler sets SuppressKeyPress, the queued character messages are
    ''' drained so the key yields no text, and a Handled result stops the base preview.
    ''' </summary>
    Protected Overrides Function ProcessKeyPreview(ByRef m As Message) As Boolean

        'WM_CHAR, WM_SYSCHAR, WM_IME_CHAR
        If m.Msg <> &H102 AndAlso
            m.Msg <> &H106 AndAlso
            Not m.Msg = &H286 Then
            ' Built for key-up messages too; those never reach a handler, so e stays unhandled and
            ' the message goes on to the base class.
            Dim e As KeyEventArgs = New KeyEventArgs(CType(m.WParam.ToInt32(), Keys) Or ModifierKeys)
            'WM_KEYDOWN, WM_SYSKEYDOWN
            If (m.Msg = &H100 OrElse m.Msg = &H104) Then
                TrappedKeyDown(e)
            End If

            If (e.SuppressKeyPress) Then
                ' Without this drain, character messages already queued would still deliver the
                ' typed character after the key was suppressed.
                RemovePendingMessages(&H102, &H102)
                RemovePendingMessages(&H106, &H106)
                RemovePendingMessages(&H286, &H286)
            End If

            If e.Handled Then Return e.Handled
        End If
        Return MyBase.ProcessKeyPreview(m)
    End Function

    ''' <summary>
    ''' Removes every queued message in the range msgMin to msgMax by calling PeekMessage with the
    ''' remove flag until it finds none. It is skipped once the control is disposed.
    ''' </summary>
    Private Sub RemovePendingMessages(ByVal msgMin As Integer, ByVal msgMax As Integer)
        If Not IsDisposed Then
            Dim msg As MS.API.MSG = Nothing
            ' Handle is the shadowed property of this class, so this is FormForUC's window handle,
            ' not the user control's own handle.
            Dim hwnd As IntPtr = Handle
            'PM_REMOVE
            While (MS.API.NativeMethods.PeekMessage(msg, New HandleRef(Me, hwnd), msgMin, msgMax, 1))
            End While
        End If
    End Sub

    ''' <summary>
    ''' PerformKeydown calls OnKeyDown, which raises KeyDown and so runs WSFormUC_KeyDown.
    ''' </summary>
    Private Sub TrappedKeyDown(e As KeyEventArgs)
        PerformKeydown(Nothing, e)
    End Sub

    ''' <summary>
    ''' Creates the host form on first access; every later access returns the same instance.
    ''' </summary>
    Private ReadOnly Property FormForUC As WSFormForUC
        Get
            If mFormForUC Is Nothing Then
                mFormForUC = New WSFormForUC
            End If
            Return mFormForUC
        End Get
    End Property

    Public Sub New()
        MyClass.New(String.Empty, String.Empty)
    End Sub

    ''' <summary>
    ''' Order matters: the designer controls must exist before the two buttons get their
    ''' WSButtonAttributes tags, and cmdButtons must be filled before anything calls FindButton or
    ''' Adjust. Setting Sizeable here creates FormForUC outside VB6App mode and sets its border
    ''' style.
    ''' </summary>
    Public Sub New(ByVal Caption As String, ByVal RegName As String)
        Call WSGrundeinstellungen()
        InitializeComponent()
        ' IDs 0 and 1, not left-aligned, no tag text; Adjust and GetButtonID rely on every button
        ' carrying such a tag.
        cmdButton0.Tag = New WSButtonAttributes(0, False, Nothing, False)
        cmdButton1.Tag = New WSButtonAttributes(1, False, Nothing, False)

        cmdButtons = New List(Of Button) From {cmdButton0, cmdButton1}

        ' Called explicitly so control creation runs during construction.
        OnCreateControl()
        Sizeable = True
        mCaption = Caption
        mRegistryname = RegName
    End Sub

    ''' <summary>
    ''' VB6App mode only: builds a modal GoParams from the Item and Args set earlier, taking Owner
    ''' and Icon from Item, so Item must be set before this call.
    ''' </summary>
    Public Sub VB6StartUC()
        If clsRtm.VB6App() Then
            Go(New GoParams(mItem, mArgs, Declarations.MDITypes.Modal, mItem.Owner, mItem.Icon, Nothing))
        End If
    End Sub

    ''' <summary>
    ''' Runs the OnShown logic without a sender or event args, for the path where the host shows the
    ''' window itself.
    ''' </summary>
    Public Sub VB6ShowUC()
        OnShown(Nothing, Nothing)
    End Sub

    Public Overridable Function Go(GoParams As GoParams) As DialogResult Implements iWSComponent.Go

        ' Returned unchanged when the form is shown modeless or handed to the host.
        Dim rtrDialogResult As DialogResult = DialogResult.OK

        ' Only inside the IDE: a missing GoParams, or a ProgID whose ID is 0, shows a message and
        ' aborts.
        If GoParams Is Nothing AndAlso WSStart.IstIde Then
            clsRtm.WSMsgBox("GoParams darf nicht Nothing sein.", "WSForm:Go", Declarations.WSMsgBoxButtons.OKOnly)
            Return DialogResult.Abort
        End If

        If GoParams IsNot Nothing AndAlso WSStart.IstIde Then
            If GoParams.ProgID IsNot Nothing Then
                If GoParams.ProgID.ID = 0 Then
                    clsRtm.WSMsgBox("Es wurde keine Prog_ID übergeben", "WSForm:Go", Declarations.WSMsgBoxButtons.OKOnly)
                    Return DialogResult.Abort
                End If
            End If
        End If

        ' A ProgID's ID also becomes the help keyword through HelpContextID.
        If GoParams IsNot Nothing Then
            mGoParams = GoParams
            FormModal = GoParams.MDIChild = Declarations.MDITypes.Modal
            If GoParams.ProgID IsNot Nothing Then
                HelpContextID = GoParams.ProgID.ID
            End If
        End If

        ' Creates FormForUC here if nothing has touched it yet.
        FormForUC.AddWSFormUC(Me)

        ' Unless the window is handed to the host, the control fills its form and any owner held
        ' in mOwner is applied and cleared.
        If Not clsRtm.VB6App() OrElse FormModal Then
            mBounded = True
            Dock = DockStyle.Fill

            If mOwner IsNot Nothing Then
                Owner = mOwner
                mOwner = Nothing
            End If
        End If

        ' The icon is loaded at 16x16 size; NOICON leaves the form icon unchanged.
        If GoParams.Icon <> wsIcons.eIcons.NOICON Then
            Me.FormIcon = wsIcons.GetIcon(GoParams.Icon, wsIcons.eIconSizes.X16)
        End If
        ' The ProgID caption is passed through clsRtm.OptText before it becomes the form caption;
        ' an empty caption is ignored.
        MyID = GoParams.ProgID
        If Not MyID Is Nothing Then
            If Len(MyID.Caption) > 0 Then Me.FormCaption = clsRtm.OptText(MyID.Caption)
        End If

        'Owner übernehmen oder Owner zwischenladen
        If Me.Owner Is Nothing Then
            ' The form has no owner yet: GoParams.Owner is kept in mOwner for a later Go and for
            ' Version.
            mOwner = GoParams.Owner
        End If

        'Grundeinstellungen
        WSGrundeinstellungen()

        ' Modeless in VB6App mode: the connector opens the window and the saved window position
        ' for clsCommon.PROG_ID is loaded.
        If clsRtm.VB6App() AndAlso FormModal = False Then
            WSStart.VB6ConnectorClass.OpenForm(Me, GoParams.MDIChild = Declarations.MDITypes.Modal)
            mBounded = True
            ' FormForUC's own Text is read directly, but the assignment goes through FormValue;
            ' with mBounded now True this raises SetFormValue to the host.
            Text = DirectCast(FormForUC, Form).Text
            Call clsRtm.LoadWindowPos(clsCommon.PROG_ID, FormForUC, Nothing, Nothing)
        End If

        If Not clsRtm.VB6App() OrElse FormModal Then

            ' MDIChild attaches the form to WSStart.MainForm; the other two types detach it, and
            ' Modal also forces FormModal.
            Select Case GoParams.MDIChild
                Case Declarations.MDITypes.MDIChild
                    ParentForm.MdiParent = WSStart.MainForm
                Case Declarations.MDITypes.NoMDICHild
                    ParentForm.MdiParent = Nothing
                Case Declarations.MDITypes.Modal
                    ParentForm.MdiParent = Nothing
                    FormModal = True
            End Select

            ' A non-empty rectangle switches the form to manual start position and is stored for
            ' MDIRectangle.
            If GoParams.MDIRectangle <> Rectangle.Empty Then
                ParentForm.StartPosition = FormStartPosition.Manual
                mMDIRectangle = GoParams.MDIRectangle
            End If
        End If

        Try
            If Not clsRtm.VB6App() OrElse FormModal Then
                If FormModal Then
                    ' Mono leaves the other windows disabled when the dialog ends by Hide (frmDatengrid's button 0).
                    Dim Frei As List(Of Form) = Application.OpenForms.Cast(Of Form).Where(Function(F) F.Enabled).ToList
                    ' Blocks until the dialog closes.
                    ParentForm.ShowDialog()
                    Frei.ForEach(Sub(F) F.Enabled = True)
                    ' The result is this control's DialogResult property, set by button clicks,
                    ' not the value ShowDialog returns.
                    rtrDialogResult = DialogResult
                Else
                    ParentForm.Show()
                End If
            Else
                ' Host path: ShowForm lets the host display the window, then VB6ShowUC runs the
                ' Shown logic here.
                RaiseEvent ShowForm()
                VB6ShowUC()
            End If
        Catch ex As Exception
            ' Any exception while showing is logged and the call returns Cancel.
            ErrPtnr.ErstelleFehlerprotokoll(ex, "Fehler in WSFormUC", Nothing)
            rtrDialogResult = DialogResult.Cancel
        End Try

        Return rtrDialogResult
    End Function

    Public Property NoWindowPos As Boolean
        Get
            Return mNoWindowPos
        End Get
        Set(ByVal value As Boolean)
            mNoWindowPos = value
        End Set
    End Property

    ''' <summary>
    ''' Called when the host form is shown, or by VB6ShowUC. It marks the control loaded, which lets
    ''' Command_ClickIntern re-enable the bar, defaults the cancel button, lays out the bar and then
    ''' raises Shown.
    ''' </summary>
    Public Sub OnShown(ByVal sender As Object, ByVal e As System.EventArgs)

        mLoaded = True
        ' An unset cancel button becomes button 1 only if button 1 is visible at this moment;
        ' otherwise it stays -1.
        If mCancelButton = -1 Then
            If cmdButtons(1).Visible Then
                mCancelButton = 1
            End If
        End If

        If clsRtm.VB6App() Then
        End If

        Adjust()
        RaiseEvent Shown(sender, e)
    End Sub

    ''' <summary>
    ''' Handles the host form closing. For a close by the user that CloseMe did not start, the
    ''' Unload handlers run first; if they do not cancel, an Escape key is simulated so the cancel
    ''' button's click handlers run. A plain Escape always ends Handled in WSFormUC_KeyDown, so the
    ''' close then proceeds.
    ''' </summary>
    Public Sub OnFormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)

        ' A static local, kept per instance, that stops nested closes started by the Unload or
        ' Escape handlers from running this block again; a nested call only raises FormClosing.
        Static Ereignis As Boolean

        If Ereignis = False Then
            Ereignis = True

            Dim mUserKlick As Boolean
            If KontrolliertGeschlossen = False Then
                If e.CloseReason = CloseReason.UserClosing Then
                    mUserKlick = True

                End If
            End If

            ' e.Cancel is a property, so it is passed by copy and written back after the event,
            ' which lets Unload handlers veto the close.
            RaiseEvent Unload(e.Cancel)

            If e.Cancel = False Then
                If KontrolliertGeschlossen = False Then
                    If mUserKlick Then
                        Dim ke As New KeyEventArgs(Keys.Escape)
                        WSFormUC_KeyDown(Me, ke)
                        e.Cancel = Not ke.Handled
                    End If
                End If
            End If
            Ereignis = False
        End If

        ' Raised on every call, including nested ones and cancelled closes.
        RaiseEvent FormClosing(sender, e)

    End Sub

    Public Sub OnFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        RaiseEvent FormClosed(sender, e)
    End Sub

    Public Sub OnActivated(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent Activated(sender, e)
    End Sub

    ''' <summary>
    ''' Activates the hosting form and always reports success.
    ''' </summary>
    Public Function Activate() As Boolean Implements iWSComponent.Activate
        If ParentForm IsNot Nothing Then   'child window got focus => focus parent instead!
            ParentForm.Activate()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Called from the constructor and from Go so the control is never auto-scaled; the layout in
    ''' Adjust works in fixed pixels.
    ''' </summary>
    Public Sub WSGrundeinstellungen()
        AutoScaleMode = AutoScaleMode.None
    End Sub

    ''' <summary>
    ''' Handles the designer buttons, and the extra buttons created by CreateControls, through
    ''' PerformButtonClick, so the cancel and WegMitMir closing rules apply.
    ''' </summary>
    Public Overridable Sub cmdButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdButton1.Click, cmdButton0.Click
        PerformButtonClick(GetButtonID(CType(sender, Button)))
    End Sub

    ''' <summary>
    ''' Restores the states captured by DisableButtons, then clears mButtonStatus so ButtonEnabled
    ''' goes back to the live buttons; without a snapshot it does nothing.
    ''' </summary>
    Public Sub EnableButtons()
        If clsRtm.IsBound(mButtonStatus) Then
            Dim i As Integer
            For i = 0 To UBound(mButtonStatus)
                cmdButtons.Item(i).Enabled = mButtonStatus(i)
            Next
            mButtonStatus = Nothing
        End If

    End Sub

    Public Function AnzahlButtons() As Integer
        Return cmdButtons.Count
    End Function

    ''' <summary>
    ''' Index is a button ID, looked up through the tags, not a list position.
    ''' </summary>
    Public Function CommandButton(ByVal Index As Integer) As Button
        If cmdButtons?.Count > 0 Then
            Return FindButton(Index)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the first button whose tag ID matches, so with duplicate IDs the earliest button
    ''' wins; returns Nothing if none matches.
    ''' </summary>
    Private Function FindButton(ByVal ID As Integer) As Button
        Dim rtrButton As Button = Nothing

        For Each cmdButton As Button In cmdButtons
            If GetButtonID(cmdButton) = ID Then
                rtrButton = cmdButton
                Exit For
            End If
        Next
        Return rtrButton
    End Function

    ''' <summary>
    ''' Returns -1 for Nothing; any other button must carry a WSButtonAttributes tag.
    ''' </summary>
    Private Function GetButtonID(ByVal Btn As Button) As Integer
        Dim rtrID As Integer = -1

        If Btn IsNot Nothing Then rtrID = CType(Btn.Tag, WSButtonAttributes).ID

        Return rtrID
    End Function

    Public Property DialogResult() As DialogResult
        Get
            Return mDialogResult
        End Get
        Set(ByVal value As DialogResult)
            mDialogResult = value
        End Set
    End Property

    ''' <summary>
    ''' Central click path. It handles the hidden-OK redirect and sets DialogResult and OKClicked
    ''' for forms without an MDI parent. It then disables the bar, raises CommandClick, re-enables
    ''' the bar if the control is still loaded, and raises AfterButtonClick unless cancelled.
    ''' Example: a visible button 0 in a modal dialog sets DialogResult to OK and OKClicked to True;
    ''' if a CommandClick handler sets Cancel, AfterButtonClick is skipped and DialogResult returns
    ''' to None.
    ''' </summary>
    Private Sub Command_ClickIntern(ByVal sender As Object, ByVal e As WSCommandClickEventArgs,
                                    Optional ByVal ImmerAusfuehren As Boolean = False)
        ' A static local, kept per instance, that is True while a click is being processed; nested
        ' clicks are ignored unless ImmerAusfuehren is passed.
        Static Ereignis As Boolean

        If Ereignis = False OrElse ImmerAusfuehren Then
            Ereignis = True

            Dim ButtonID As Integer = GetButtonID(CType(sender, Button))
            Dim bAbbruch As Boolean = False

            Select Case ButtonID
                Case 0, 1
                    'Falls OK-Button ausgeblendet, Standardbutton durchführen
                    If ButtonID = 0 AndAlso Not CType(sender, Button).Visible Then
                        If AcceptButton IsNot Nothing Then
                            e = New WSCommandClickEventArgs(GetButtonID(AcceptButton))
                        Else
                            bAbbruch = True
                            If WSStart.IstIde Then
                                clsRtm.WSMsgBox("OK-Button ist ausgeblendet und es wurde kein 'DefaultButton' festgelegt.", "Programmiererhinweis",
                                                Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, Nothing)
                            End If
                        End If
                    Else
                        ' True for modal and NoMDIChild windows alike; MDI children never get
                        ' DialogResult or OKClicked set here.
                        Dim mModaless As Boolean = False
                        If ParentForm IsNot Nothing Then
                            mModaless = ParentForm.MdiParent Is Nothing
                        End If

                        If mModaless Then
                            Select Case ButtonID
                                Case 0
                                    DialogResult = System.Windows.Forms.DialogResult.OK
                                    mOKClicked = True
                                Case 1
                                    DialogResult = System.Windows.Forms.DialogResult.None
                                    mOKClicked = False
                            End Select
                        End If
                    End If
            End Select

            If Not bAbbruch Then
                ' Prevents further clicks while handlers run and saves the states the handlers may
                ' change through ButtonEnabled.
                DisableButtons()
                OnCommandClick(e)
                'Falls disabled, nicht EnableButtons aufrufen.
                If FormLoaded Then
                    EnableButtons()
                End If

                ' A handler that sets Cancel suppresses AfterButtonClick and resets DialogResult
                ' to None, so a modal Go reports None.
                If e.Cancel = False Then OnAfterButtonClick(e)
                If e.Cancel = True Then
                    DialogResult = System.Windows.Forms.DialogResult.None
                End If
            End If
            Ereignis = False
        End If
    End Sub

    Public ReadOnly Property FormLoaded As Boolean
        Get
            Return mLoaded
        End Get
    End Property

    ''' <summary>
    ''' The setter writes FormForUC at once, creating it if needed; the Sizeable setter later
    ''' combines this flag with Sizeable.
    ''' </summary>
    Public Property MaximizeBox As Boolean
        Get
            Return mMaximizeBox
        End Get
        Set(ByVal Value As Boolean)
            mMaximizeBox = Value
            FormForUC.MaximizeBox = mMaximizeBox
        End Set
    End Property

    Public Property MinimizeBox As Boolean
        Get
            Return mMinimizeBox
        End Get
        Set(ByVal Value As Boolean)
            mMinimizeBox = Value
            FormForUC.MinimizeBox = mMinimizeBox
        End Set
    End Property

    ''' <summary>
    ''' Snapshots each button's Enabled state into mButtonStatus and disables it. A second call
    ''' before EnableButtons replaces the snapshot with the already-disabled states, which are all
    ''' False.
    ''' </summary>
    Public Sub DisableButtons()

        Dim i As Integer
        ReDim mButtonStatus(cmdButtons.Count - 1)
        For i = 0 To cmdButtons.Count - 1
            mButtonStatus(i) = cmdButtons.Item(i).Enabled
            cmdButtons.Item(i).Enabled = False
        Next

    End Sub

    ''' <summary>
    ''' sender is ignored; the key goes through OnKeyDown and so reaches WSFormUC_KeyDown.
    ''' </summary>
    Public Sub PerformKeydown(ByVal sender As Object, ByVal e As KeyEventArgs)
        OnKeyDown(e)
    End Sub

    Public ReadOnly Property MDIRectangle As Rectangle
        Get
            Return mMDIRectangle
        End Get
    End Property

    ''' <summary>
    ''' Write-only alias that sets DialogResult.
    ''' </summary>
    Public WriteOnly Property ResultDialog As DialogResult
        Set(ByVal value As DialogResult)
            DialogResult = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the whole bar layout on each call. With ButtonsRight the bar is a right-hand
    ''' column: button 0 sits at the top, extra buttons stack below it and button 1 sits at the
    ''' bottom. Otherwise the bar is a bottom row: button 1 sits at the right edge, button 0 and the
    ''' extra buttons continue leftward, and SetLeft buttons run left to right from the left edge.
    ''' Hidden buttons still get a position but do not move the running edge.
    ''' </summary>
    Private Sub Adjust()
        Dim i, ButtonsLeft, MinHeight As Integer
        Dim Pos As Integer = clsCommon.ABSTAND
        Dim szLast As Size
        Dim bDontChange As Boolean

        If mButtonsRight Then
            panButtons.Dock = DockStyle.Right
            ' The column is one cmdButton0 width plus ABSTAND on each side.
            panButtons.Size = New Size(cmdButton0.Width + 2 * clsCommon.ABSTAND, panButtons.Height)
            panContent.Dock = DockStyle.None
            panContent.Size = New Size(ClientRectangle.Width - panButtons.Width,
                                       ClientRectangle.Height - If(mShowStatusbar, sbStd.Height, 0))
            panContent.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Else
            panButtons.Dock = DockStyle.Bottom
            Dim MaxHeight As Integer = 0
            For Each btn As Button In cmdButtons
                If btn.Height > MaxHeight Then MaxHeight = btn.Height
            Next
            ' The row is as tall as the tallest button plus ABSTAND above and below.
            panButtons.Size = New Size(panButtons.Width, MaxHeight + 2 * clsCommon.ABSTAND)
            panContent.Dock = DockStyle.None
            ' The content panel takes the rest of the client area; the status strip height is
            ' subtracted only while it is shown.
            panContent.Size = New Size(Me.ClientRectangle.Width,
                                       Me.ClientRectangle.Height - panButtons.Height - If(mShowStatusbar, sbStd.Height, 0))
            panContent.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        End If

        'Standard 2 Buttons
        If mButtonsRight Then
            ' In column mode ButtonsLeft holds the top of the last placed button. It starts at
            ' minus button 1's height so that, with button 0 hidden, the first extra button lands
            ' at -h + h + ABSTAND = ABSTAND, the top slot.
            ButtonsLeft = -cmdButtons.Item(1).Size.Height
            szLast = cmdButtons.Item(1).Size
            With cmdButtons.Item(0)
                .Location = New Point(clsCommon.ABSTAND, clsCommon.ABSTAND)
                .Anchor = AnchorStyles.Top Or AnchorStyles.Right
                If .Visible Then
                    ButtonsLeft = .Top
                    szLast = .Size
                End If
            End With
            With cmdButtons.Item(1)
                ' The close button sits at the panel bottom, offset by its own height.
                .Location = New Point(clsCommon.ABSTAND, panButtons.ClientRectangle.Height - cmdButtons.Item(1).Height - clsCommon.ABSTAND)
                .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            End With
        Else
            ' In row mode ButtonsLeft is the running left edge, starting at the panel width.
            ButtonsLeft = panButtons.ClientRectangle.Width
            szLast = cmdButtons.Item(0).Size
            With cmdButtons.Item(1)
                ' Example with a panel width of 400, buttons 75 wide and an ABSTAND of 6: button 1
                ' goes to x = 319 and button 0 to 319 - 6 - 75 = 238. If button 1 is hidden,
                ' button 0 moves to 319.
                .Location = New Point(ButtonsLeft - clsCommon.ABSTAND - cmdButtons.Item(1).Width, clsCommon.ABSTAND)
                .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
                If .Visible Then
                    ButtonsLeft = .Left
                    szLast = .Size
                End If
            End With
            With cmdButtons.Item(0)
                .Location = New Point(ButtonsLeft - clsCommon.ABSTAND - .Width, clsCommon.ABSTAND)
                .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
                If .Visible Then
                    ButtonsLeft = .Left
                    szLast = .Size
                End If
            End With
        End If

        ' Extra buttons are placed in list order, so their order on screen follows the order of
        ' AddCommand calls.
        If cmdButtons.Count > 2 Then
            For i = 2 To cmdButtons.Count - 1
                With cmdButtons.Item(i)
                    If .Visible Then
                        If TypeOf .Tag Is WSButtonAttributes Then
                            bDontChange = CType(.Tag, WSButtonAttributes).DontChangeHeight
                        End If

                        If mButtonsRight Then
                            ' Stacks below the previous visible button: its top plus its height
                            ' plus ABSTAND.
                            .Location = New Point(clsCommon.ABSTAND, ButtonsLeft + szLast.Height + clsCommon.ABSTAND)
                            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
                            ButtonsLeft = .Top
                            szLast = .Size
                        Else
                            If CType(.Tag, WSButtonAttributes).SetLeft Then
                                ' SetLeft buttons share button 0's top and advance Pos to the
                                ' right; MinHeight tracks the tallest of them plus 2 * ABSTAND.
                                .Location = New Point(Pos, cmdButtons.Item(0).Top)
                                .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                                Pos = .Left + .Width + clsCommon.ABSTAND
                                If MinHeight < .Height + 2 * clsCommon.ABSTAND Then
                                    MinHeight = .Height + 2 * clsCommon.ABSTAND
                                End If
                            Else
                                ' Continues the right-aligned row leftward from the last visible
                                ' button.
                                .Location = New Point(ButtonsLeft - clsCommon.ABSTAND - .Width, cmdButtons.Item(0).Top)
                                .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
                                ButtonsLeft = .Left
                            End If
                        End If
                    End If
                End With
            Next
        End If
        ' Pos grows only if a SetLeft button was placed. The bar height then becomes MinHeight,
        ' replacing the tallest-of-all height set above.
        If Pos > clsCommon.ABSTAND Then panButtons.Size = New Size(panButtons.Width, MinHeight)
        ' Raises Resize so handlers that depend on the layout react.
        OnResize(Nothing)
    End Sub

    ''' <summary>
    ''' ID is used as a list index here, not a tag ID; an index out of range, or no button list,
    ''' yields 0.
    ''' </summary>
    Public Function ButtonHeight(ByVal ID As Integer) As Integer
        Dim rtrHeight As Integer

        If Not cmdButtons Is Nothing Then
            If ID >= 0 AndAlso ID < cmdButtons.Count _
            Then
                rtrHeight = cmdButtons.Item(ID).Height
            End If
        End If

        Return rtrHeight
    End Function

    ''' <summary>
    ''' Adds a button with no tooltip, right-aligned, enabled and with default height.
    ''' </summary>
    Public Function AddCommand(ByVal ID As Integer, ByVal Caption As String,
                               Optional ByVal DefaultButton As Boolean = False) As Integer
        Return AddCommand(ID, Caption, Nothing, False, True, Nothing, Nothing, 0, DefaultButton)
    End Function

    ''' <summary>
    ''' Does nothing for an unknown ID; otherwise it shows the button and redoes the layout.
    ''' </summary>
    Public Shadows Sub ShowButton(ByVal ID As Integer)
        Dim BtnShow As Button = FindButton(ID)
        If BtnShow IsNot Nothing Then
            BtnShow.Show()
            Adjust()
        End If
    End Sub

    Public Shadows Sub HideButton(ByVal ID As Integer)
        Dim BtnHide As Button = FindButton(ID)
        If BtnHide IsNot Nothing Then
            BtnHide.Hide()
            Adjust()
        End If
    End Sub

    ''' <summary>
    ''' Nothing or an empty value for a field leaves that field unchanged.
    ''' </summary>
    Public Sub ChangeButton(ByVal ID As Integer, ByVal Caption As String)
        ChangeButton(ID, Caption, Nothing, Nothing, 0, Nothing)
    End Sub

    Public Sub ChangeButton(ByVal ID As Integer, ByVal Caption As String, ByVal ToolTiptext As String)
        ChangeButton(ID, Caption, ToolTiptext, Nothing, 0, Nothing)
    End Sub

    Public Sub ChangeButton(ByVal ID As Integer, ByVal Caption As String, ByVal ToolTiptext As String, ByVal Tag As String)
        ChangeButton(ID, Caption, ToolTiptext, Tag, 0, Nothing)
    End Sub

    ''' <summary>
    ''' Updates the caption, tooltip, tag text, height and back color of an existing button; an
    ''' unknown ID does nothing. A button without a tag gets a new WSButtonAttributes carrying this
    ''' ID.
    ''' </summary>
    Public Sub ChangeButton(ByVal ID As Integer, ByVal Caption As String, ByVal TooltipText As String, ByVal Tag As String, ByVal Zusatz As Integer, ByVal Backcolor As Color)
        Dim wsBtn As WSButtonAttributes
        Dim Button As Button = FindButton(ID)
        If Button IsNot Nothing Then
            With Button
                wsBtn = CType(.Tag, WSButtonAttributes)
                If wsBtn Is Nothing Then wsBtn = New WSButtonAttributes(ID, False, Nothing, False)

                If Not Caption Is Nothing Then
                    .Text = NormiereCaption(Caption)
                End If
                If Not TooltipText Is Nothing Then
                    ToolTipIntern.SetToolTip(Button, TooltipText)
                End If
                If Len(Tag) > 0 Then wsBtn.Tag = Tag
                If (Zusatz >= 1) AndAlso (Zusatz <= 3) Then
                    ' Height scales from the current height: (H - ButtonExtra) * Zusatz +
                    ' ButtonExtra. With H = 23 and ButtonExtra = 3, Zusatz 2 gives 43, and a
                    ' second call scales the result again.
                    .Height = (.Height - rtmMain.ButtonExtra) * Zusatz + rtmMain.ButtonExtra
                    wsBtn.DontChangeHeight = True
                End If
                ' A Nothing Backcolor arrives as Color.Empty and keeps the current color.
                If Not Backcolor.IsEmpty Then
                    .BackColor = Backcolor
                End If
                .Tag = wsBtn
            End With
        End If

    End Sub

    ''' <summary>
    ''' Appends a new button to the bar and returns its list index, which differs from ID. A caption
    ''' with line breaks is flattened to one line and, if Zusatz was 0, the button gets a larger
    ''' height class. The button takes its size and font from cmdButton0 and its tab index from the
    ''' last button in the list.
    ''' </summary>
    Public Function AddCommand(ByVal ID As Integer, ByVal Caption As String, ByVal TooltipText As String,
                               Optional ByVal SetLeft As Boolean = False, Optional ByVal Enabled As Boolean = True,
                               Optional ByVal Name As String = Nothing, Optional ByVal Tag As String = Nothing,
                               Optional ByVal Zusatz As Integer = 0, Optional ByVal DefaultButton As Boolean = False) _
                                As Integer
        Dim ButtonIndex As Integer
        ' The new button comes one tab stop after the last button in the list.
        Dim TabIndex As Integer = cmdButtons.Item(cmdButtons.Count - 1).TabIndex

        cmdButtons.Add(New Button)
        ButtonIndex = cmdButtons.Count - 1
        Dim LastAnchor As Boolean

        With cmdButtons.Item(ButtonIndex)

            .Parent = panButtons
            If Len(Name) > 0 Then .Name = Name
            If Len(Caption) > 0 AndAlso Caption.Contains(vbCr) Then
                ' Example: "A" & vbCrLf & "B" loses its LF characters and its CR becomes a space,
                ' giving "A B".
                If Zusatz = 0 Then Zusatz = clsRtm.Tally(Caption, vbCr, False) + 1
                Caption = Replace(Replace(Caption, vbLf, Nothing), vbCr, " ")
            End If

            .Size = cmdButton0.Size
            ' Zusatz 1 keeps button 0's height, 2 and 3 use fixed pixel heights of 35 and 48, and
            ' any other value keeps cmdButton0's size.
            Select Case Zusatz
                Case 1
                    .Height = cmdButton0.Height
                Case 2
                    .Height = 35
                Case 3
                    .Height = 48
            End Select

            .Font = cmdButton0.Font
            .Text = NormiereCaption(Caption)

            ToolTipIntern.SetToolTip(cmdButtons.Item(ButtonIndex), TooltipText)
            .Visible = True
            .Enabled = Enabled
            .UseVisualStyleBackColor = True
            .TabIndex = TabIndex + 1
            ' Adjust reads SetLeft from this tag to choose left or right alignment.
            .Tag = New WSButtonAttributes(ID, SetLeft, Tag, LastAnchor)

            ' Added buttons click through Command_Click, which goes straight to
            ' Command_ClickIntern: the re-entry guard applies and the close logic of
            ' PerformButtonClick does not.
            AddHandler .Click, AddressOf Command_Click
            AddHandler .GotFocus, AddressOf Command_GotFocus
            AddHandler .LostFocus, AddressOf Command_LostFocus
        End With

        ' Set after the button joins cmdButtons, so FindButton can resolve the ID.
        If DefaultButton Then Me.DefaultButton = ID

        Adjust()

        Return ButtonIndex
    End Function

    ''' <summary>
    ''' Disposes at once, even when CloseMe only deferred the close because a key handler is
    ''' running.
    ''' </summary>
    Public Sub Schliessen()
        CloseMe()
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Closes the host form directly without setting KontrolliertGeschlossen. Form.Close reports
    ''' CloseReason.UserClosing, so OnFormClosing runs the Escape emulation.
    ''' </summary>
    Public Shadows Sub Close()
        FormForUC.Close()
    End Sub

    ''' <summary>
    ''' Inside a KeyDownWS handler the close is only flagged; WSFormUC_KeyDown performs it
    ''' afterwards.
    ''' </summary>
    Public Sub CloseMe()
        If mKeyDownActive = False Then
            KontrolliertGeschlossen = True
            RaiseEvent CloseForm()
        Else
            mCloseMe = True
        End If
    End Sub

    Protected Overridable Sub OnAfterButtonClick(ByVal e As WSCommandClickEventArgs)
        RaiseEvent AfterButtonClick(Me, e)
    End Sub

    Protected Overridable Sub OnCommandClick(ByVal e As WSCommandClickEventArgs)
        RaiseEvent CommandClick(Me, e)
    End Sub

    ''' <summary>
    ''' Wraps the sender's tag ID in click args; it is used only for buttons added by AddCommand.
    ''' </summary>
    Private Sub Command_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim ce As New WSCommandClickEventArgs(GetButtonID(CType(sender, Button)))

        Command_ClickIntern(sender, ce, False)

    End Sub

    ''' <summary>
    ''' Added buttons are wired to these handlers in AddCommand; the designer buttons through
    ''' Handles.
    ''' </summary>
    Private Sub Command_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles cmdButton0.GotFocus, cmdButton1.GotFocus
        RaiseEvent CommandGotFocus(GetButtonID(CType(sender, Button)))
    End Sub

    Private Sub Command_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles cmdButton0.LostFocus, cmdButton1.LostFocus
        RaiseEvent CommandLostFocus(GetButtonID(CType(sender, Button)))
    End Sub

    ''' <summary>
    ''' In VB6App mode the font size of the parent's controls is changed before Load is raised.
    ''' </summary>
    Public Sub OnLoad(ByVal sender As Object, ByVal e As System.EventArgs)
        ShowStatusbar = mShowStatusbar

        If clsRtm.VB6App() Then
            clsRtm.ChangeFormFontSize(Me.Parent.Controls, False)
        End If
        RaiseEvent Load(sender, e)
    End Sub

    ''' <summary>
    ''' It's not possible to automate VB6 forms, ActiveX UserControl or user seeing the statusbar
    ''' </summary>
    ''' <value>boolean</value>
    ''' <returns>boolean</returns>
    ''' <remarks></remarks>
    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Property ShowStatusbar() As Boolean
        Get
            Return mShowStatusbar
        End Get
        Set(ByVal value As Boolean)
            ' Only a real change acts: switching on creates or shows a strip docked to the bottom,
            ' switching off disposes it, and either way the layout is redone.
            If mShowStatusbar <> value Then
                mShowStatusbar = value
                If value = True Then
                    If sbStd Is Nothing Then
                        sbStd = New StatusStrip With {
                            .Dock = DockStyle.Bottom,
                            .Parent = Me
                        }
                    End If
                    sbStd.Visible = value
                Else
                    If Not sbStd Is Nothing Then sbStd.Dispose()
                    sbStd = Nothing
                End If
                Adjust()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The ID is also stored as the HelpProvider keyword text for this control; Go sets it from
    ''' ProgID.ID.
    ''' </summary>
    Public Property HelpContextID() As Integer
        Get
            HelpContextID = mHelpContextID
        End Get
        Set(ByVal value As Integer)
            mHelpContextID = value

            HelpProvider.SetHelpKeyword(Me, CStr(value))
        End Set
    End Property

    Public ReadOnly Property HelpContextID(ByVal Ctrl As Control) As Integer
        Get
            On Error Resume Next

            ' Errors are ignored, so a keyword that cannot be read yields the default 0.
            HelpContextID = clsRtm.IntVal(HelpProvider.GetHelpKeyword(Ctrl))
        End Get
    End Property

    Public ReadOnly Property ButtonSize As Size
        Get
            Return cmdButton0.Size
        End Get
    End Property

    ''' <summary>
    ''' Der Formularkey (ProgID-Caption)
    ''' </summary>
    ''' <value>string</value>
    ''' <returns>string</returns>
    ''' <remarks></remarks>
    Public Property RegistryName() As String
        Get
            Return mRegistryname
        End Get
        Set(ByVal value As String)
            mRegistryname = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the specification rebuilds the bar at once through CreateControls.
    ''' </summary>
    Protected Property Buttons As String
        Get
            Return mButtons
        End Get
        Set(value As String)
            mButtons = value
            CreateControls()
        End Set
    End Property

    ''' <summary>
    ''' Builds buttons from mButtons, written as "Text@Tooltip|Text@Tooltip|..."; entry i configures
    ''' cmdButtons(i) and gets ID i. Example: "OK@Save|Close" sets button 0's text to OK with
    ''' tooltip Save, and button 1's text to Close with an empty tooltip. Entries 0 and 1 reuse the
    ''' designer buttons.
    ''' </summary>
    Protected Sub CreateControls()
        If Len(mButtons) > 0 Then
            Dim ButtonArray() As String = Split(mButtons, "|")
            Dim s As String
            Dim i, p As Integer

            For i = 0 To ButtonArray.Count - 1
                If i > 1 Then
                    ' From index 2 on, the button already at that list index is disposed and
                    ' replaced, so cmdButtons must already hold that many entries.
                    cmdButtons(i).Dispose()
                    cmdButtons(i) = New Button With {.Tag = New WSButtonAttributes(i, False, Nothing, False)}
                End If
                s = ButtonArray(i)

                With cmdButtons(i)
                    .Parent = cmdButton0.Parent
                    ' With no "@" the whole entry is the text. An "@" at the first position keeps
                    ' the current text and uses the rest as the tooltip.
                    p = InStr(s, "@")
                    If p <= 0 Then p = Len(s) + 1
                    If p > 1 Then .Text = s.Substring(0, p - 1)
                    ToolTipIntern.SetToolTip(cmdButtons(i), Mid(s, p + 1))
                    If i > 0 Then
                        .Name = "cmdButton" & i.ToString
                        .Size = cmdButton0.Size
                    End If
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    .BringToFront()
                    .Visible = True
                    ' Buttons from index 2 click through cmdButton_Click, so PerformButtonClick's
                    ' rules apply to them.
                    If i > 1 Then AddHandler .Click, AddressOf cmdButton_Click
                End With
            Next
        End If
    End Sub

    Public Sub AddControl(ByVal c As Control)
        panContent.Controls.Add(c)
    End Sub

    ''' <summary>
    ''' Reading returns False for an unknown ID; writing shows or hides the button and redoes the
    ''' layout.
    ''' </summary>
    Public Shadows Property ButtonVisible(ByVal ID As Integer) As Boolean
        Get
            Dim cmd As Button = FindButton(ID)
            If cmd IsNot Nothing Then Return cmd.Visible
            Return False
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                ShowButton(ID)
            Else
                HideButton(ID)
            End If
        End Set
    End Property

    ''' <summary>
    ''' In VB6App mode the host form is hidden directly; otherwise HideForm is raised for the host
    ''' to handle.
    ''' </summary>
    Public Shadows Sub Hide()
        If clsRtm.VB6App() Then
            FormForUC.Hide()
        Else
            RaiseEvent HideForm()
        End If
    End Sub

    ''' <summary>
    ''' While a click is being handled, the value is read from and written to the snapshot, so the
    ''' new state takes effect when EnableButtons runs; otherwise the button itself is used.
    ''' </summary>
    Public Shadows Property ButtonEnabled(ByVal ID As Integer) As Boolean
        Get
            Dim cmd As Button = FindButton(ID)
            If cmd IsNot Nothing Then
                If mButtonStatus Is Nothing Then
                    Return cmd.Enabled
                Else
                    Return mButtonStatus(cmdButtons.IndexOf(cmd))
                End If
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Dim cmd As Button = FindButton(ID)
            If cmd IsNot Nothing Then
                If mButtonStatus Is Nothing Then
                    cmd.Enabled = value
                Else
                    mButtonStatus(cmdButtons.IndexOf(cmd)) = value
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Turns a caption of the form "#nnn" into the text that clsRtm.StandardText returns for ID
    ''' nnn. A trailing non-digit after the number becomes the mnemonic: all "&amp;" are removed and
    ''' one is placed before the first occurrence of that character. Other captions are returned as
    ''' given, and Nothing stays Nothing.
    ''' </summary>
    Private Function NormiereCaption(ByVal Text As String) As String
        Dim EscChar As String
        Dim p As Integer

        Dim rtrText As String = Nothing

        If Text IsNot Nothing Then
            ' Example: "#12S" yields the standard text for 12, with "&" put before its first "S".
            If Text.StartsWith("#") Then
                If Not IsNumeric(Strings.Right(Text, 1)) Then
                    EscChar = Strings.Right(Text, 1)
                    Text = Strings.Left(Text, Len(Text) - 1)
                End If
                Text = clsRtm.StandardText(CType(CInt(Mid(Text, 2)), Declarations.StringIDs))
            End If

            ' If the mnemonic character does not occur in the looked-up text, the text is left as
            ' returned.
            If Not EscChar Is Nothing Then
                If Not Text Is Nothing Then
                    p = InStr(Text, EscChar)
                    If p > 0 Then
                        Text = Replace(Text, "&", "")
                        Text = Replace(Text, EscChar, "&" & EscChar, Count:=1)
                    End If
                End If
            End If
            rtrText = Text
        End If

        Return rtrText
    End Function

    ''' <summary>
    ''' An ID that matches no button clears the accept button.
    ''' </summary>
    Public WriteOnly Property DefaultButton As Integer
        Set(value As Integer)
            mAcceptButton = FindButton(value)
        End Set
    End Property

    Public ReadOnly Property AcceptButton As Button
        Get
            Return mAcceptButton
        End Get
    End Property

    ''' <summary>
    ''' Stores an ID, not an index; Escape and PerformButtonClick resolve it through FindButton.
    ''' </summary>
    Public Property CancelButton As Integer
        Get
            Return mCancelButton
        End Get
        Set(value As Integer)
            mCancelButton = value
        End Set
    End Property

    <Browsable(False)>
    Public Property OKClicked As Boolean
        Get
            Return mOKClicked
        End Get
        Set(ByVal Value As Boolean)
            mOKClicked = Value
        End Set
    End Property

    Public Property OnlyCloseButton As Boolean
        Get
            Return mOnlyCloseButton
        End Get
        Set(ByVal Value As Boolean)
            mOnlyCloseButton = Value
            cmdButton0.Visible = Not Value
        End Set
    End Property

    ''' <summary>
    ''' Goes straight to Command_ClickIntern, so the close rules of PerformButtonClick do not run.
    ''' </summary>
    Friend Sub DoButtonClickModal(ByVal OK As Boolean)
        If OK Then
            Command_ClickIntern(cmdButton0, New WSCommandClickEventArgs(0))
        Else
            Command_ClickIntern(cmdButton1, New WSCommandClickEventArgs(1))
        End If
    End Sub

    ''' <summary>
    ''' Button 1 is clicked only if it is visible, and then closes the form. Button 0 is always
    ''' clicked and closes only if it is the cancel button. Any other ID bypasses the re-entry guard
    ''' and never closes here. Example: with CancelButton = 0, Escape clicks button 0, its handlers
    ''' run and CloseMe follows unless one set Cancel.
    ''' </summary>
    Public Sub PerformButtonClick(ByVal ID As Integer)
        'Button rausfinden und Perform-Click
        Dim cmd As Button = FindButton(ID)
        If cmd IsNot Nothing Then
            Dim Action As WSCommandClickEventArgs = New WSCommandClickEventArgs(ID)
            Dim bSchliessen As Boolean
            Select Case True
                Case cmd Is cmdButton1, cmd Is cmdButton0
                    If cmd Is cmdButton1 Then
                        If cmdButton1.Visible Then
                            Command_ClickIntern(cmd, Action)
                            bSchliessen = True
                        End If
                    Else
                        'Für eine eigeschobene Messagebox eines Application_Exception immer Schließen
                        Command_ClickIntern(cmd, Action)
                        Dim cancel As Button = FindButton(mCancelButton)
                        If cancel IsNot Nothing Then
                            If cancel Is cmd Then
                                bSchliessen = True
                            End If
                        End If
                    End If
                    ' This also closes after button 1 when button 1 was hidden and therefore not
                    ' clicked.
                    If mWegMitMir Then bSchliessen = True
                    ' The cancel button (also OK where it is the cancel button) and WegMitMir close
                    ' after the handlers unless one set Cancel.
                    If bSchliessen AndAlso Action.Cancel = False Then CloseMe()
                Case Else
                    Command_ClickIntern(cmd, Action, True)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Reading returns the text of the first item whatever Id is passed, or Nothing when the strip
    ''' is off or empty.
    ''' </summary>
    Public Shadows Property Statustext(Optional ByVal ImageID As wsIcons.eIcons = wsIcons.eIcons.NOICON,
                                       Optional ByVal Id As Integer = 0) As String
        Get
            ' The setter always switches the status bar on and adds at most one item per call, so
            ' Id may be at most the current item count.
            If mShowStatusbar Then
                If sbStd IsNot Nothing Then
                    If sbStd.Items.Count > 0 _
                    Then
                        Return sbStd.Items.Item(0).Text
                    End If
                End If
            End If
            Return Nothing
        End Get
        Set(ByVal value As String)

            Dim mImage As Image = Nothing
            mStatusText = value
            mStatusImage = ImageID
            If Not mStatusImage = wsIcons.eIcons.NOICON Then
                mImage = wsIcons.GetImageIcon(mStatusImage)
            End If

            ' An empty text leaves the item's earlier image in place.
            ShowStatusbar = True

            Dim i, w As Integer
            Dim change As Boolean

            With sbStd
                If Id > .Items.Count - 1 Then .Items.Add("")
                .Items(Id).Text = mStatusText
                If Len(mStatusText) > 0 Then .Items(Id).Image = mImage
                If .Items.Count > 1 Then
                    ' With several items the width is split evenly: 600 pixels and 3 items give
                    ' 200 each.
                    w = .ClientRectangle.Width \ .Items.Count
                    For i = 0 To .Items.Count - 1
                        .Items(i).Width = w
                    Next
                End If
            End With

            change = Not sbStd.Visible
            sbStd.Visible = True
            If change = True Then Adjust()
        End Set
    End Property

    Public Property ToolTipText(ByVal Ctrl As Control) As String
        Get
            Return ToolTipIntern.GetToolTip(Ctrl)
        End Get
        Set(ByVal value As String)
            ToolTipIntern.SetToolTip(Ctrl, value)
        End Set
    End Property

    Public ReadOnly Property StatusbarVisible() As Boolean
        Get
            If sbStd IsNot Nothing Then
                Return sbStd.Visible
            End If
            Return False
        End Get
    End Property

    Public ReadOnly Property Statusbar() As StatusStrip
        Get
            If StatusbarVisible Then
                Return sbStd
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Marks the control unloaded, so a click still in progress does not re-enable the bar, and
    ''' drops the pending owner.
    ''' </summary>
    Private Sub WSFormUC_DisposeWS() Handles MyBase.DisposeWS
        mLoaded = False
        mOwner = Nothing
    End Sub

    Public ReadOnly Property Loaded() As Boolean
        Get
            Return mLoaded
        End Get
    End Property

    ''' <summary>
    ''' Runs for every key that reaches KeyDown, including those from ProcessKeyPreview. KeyDownWS
    ''' handlers go first; unmodified Escape then clicks the cancel button and F10 the accept button
    ''' or button 0. A modified key such as Shift+Escape gets no default action.
    ''' </summary>
    Private Sub WSFormUC_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim ok As Boolean = True
        If WSStart.IstIde Then
            ' Inside the IDE, Ctrl+Home is swallowed before any handler sees it.
            If e.Control Then
                If e.KeyCode = Keys.Home Then
                    e.Handled = True
                    ok = False
                End If
            End If
        End If

        If ok Then
            mKeyDownActive = True
            RaiseEvent KeyDownWS(sender, e)
            mKeyDownActive = False
        End If

        ' A KeyDownWS handler that sets Handled suppresses the default Escape and F10 actions.
        If Not e.Handled Then
            If e.Modifiers = Keys.None Then
                Select Case e.KeyCode
                    Case Keys.Escape
                        e.Handled = True
                        If mCancelButton = -1 Then
                            If cmdButton1.Visible Then
                                cmdButton1.PerformClick()
                            End If
                        Else
                            Dim cancel As Button = FindButton(mCancelButton)
                            If cancel IsNot Nothing Then
                                If cancel.Visible Then
                                    cancel.PerformClick()
                                End If
                            End If
                        End If

                    Case Keys.F10
                        e.Handled = True
                        ' A hidden button 0 is not clicked when no accept button is set.
                        If AcceptButton Is Nothing Then
                            If cmdButton0.Visible Then
                                cmdButton0.PerformClick()
                            End If
                        Else
                            AcceptButton.PerformClick()
                        End If
                End Select
            End If
        End If

        ' A deferred close runs once the key has been processed.
        If mCloseMe Then
            mCloseMe = False
            CloseMe()
        End If
    End Sub

    ''' <summary>
    ''' Walks the control tree depth-first; only controls that clsRtm.IsContainerControl accepts get
    ''' double buffering and are descended into.
    ''' </summary>
    Private Sub Mach(ThisControls As System.Windows.Forms.Control.ControlCollection)

        For Each ctrl As Control In ThisControls
            If clsRtm.IsContainerControl(ctrl) Then
                SetDoubleBuffered(ctrl)
                Mach(ctrl.Controls)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Does nothing in a terminal server session.
    ''' </summary>
    Private Sub SetDoubleBuffered(c As Control)
        'disable on Terminal services  
        If Not SystemInformation.TerminalServerSession Then
            ' DoubleBuffered is a protected property of Control, so it can only be set from
            ' outside the control by reflection.
            Dim aProp As PropertyInfo =
            GetType(Control).GetProperty("DoubleBuffered",
                                         BindingFlags.NonPublic Or
                                         BindingFlags.Instance)
            aProp.SetValue(c, True, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Windows Forms reads CreateParams when the handle is created, so ToggleAntiFlicker takes
    ''' effect only when the handle is created next.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            ' Captured once, before any flag is added, so later reads can restore the base style.
            If mOriginalExStyle = -1 Then mOriginalExStyle = MyBase.CreateParams.ExStyle
            'Flimmerfrei
            Dim cp As CreateParams = MyBase.CreateParams
            ' The anti-flicker style bit is added only at run time and only while
            ' mEnableAntiFlicker is set.
            If ((Not clsRtm.WSDesignMode(Me)) AndAlso mEnableAntiFlicker) Then
                cp.ExStyle = cp.ExStyle Or &H2000000
            Else
                cp.ExStyle = mOriginalExStyle
            End If
            Return cp
        End Get
    End Property

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Property ShowSeparator() As Boolean
        Get
            Return mShowSeparator
        End Get
        Set(ByVal value As Boolean)
            mShowSeparator = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Hiding button 1 also means Escape with the default cancel button does nothing, and
    ''' PerformButtonClick(1) neither clicks nor closes.
    ''' </summary>
    Public Property NotCloseable() As Boolean
        Get
            Return mNotCloseable
        End Get
        Set(ByVal value As Boolean)
            mNotCloseable = value
            cmdButton1.Visible = Not value
        End Set
    End Property

    ''' <summary>
    ''' Only stores the flag; CreateParams reads it.
    ''' </summary>
    Public Sub ToggleAntiFlicker(ByVal Enable As Boolean)
        mEnableAntiFlicker = Enable
    End Sub

    Private Sub WSFormUC_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub

    Public ReadOnly Property ContentControls As Control.ControlCollection
        Get
            Return panContent.Controls
        End Get
    End Property

    ''' <summary>
    ''' The ProgID from the last Go, or Nothing before Go has run.
    ''' </summary>
    Public ReadOnly Property ID() As ProgItem Implements iWSComponent.ID
        Get
            Return MyID
        End Get
    End Property

    ''' <summary>
    ''' Overridable hooks; the base returns 0 and Nothing.
    ''' </summary>
    Public Overridable ReadOnly Property Wert(ByVal ValType As String) As Double Implements iWSComponent.Wert
        Get
            Return 0.0#
        End Get
    End Property

    Public Overridable ReadOnly Property Value(ByVal ValType As String) As Object
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' The icon is kept even when there is no parent form yet; FormIconToVB6 reads the stored
    ''' value.
    ''' </summary>
    Public WriteOnly Property FormIcon As Icon
        Set(ByVal value As Icon)
            mFormIcon = value
            If ParentForm IsNot Nothing Then ParentForm.Icon = mFormIcon
        End Set
    End Property

    ''' <summary>
    ''' Converts the stored icon through a bitmap into a host picture object; it yields Nothing when
    ''' no icon is set.
    ''' </summary>
    Public ReadOnly Property FormIconToVB6 As Object
        Get
            Dim mPicture As Object = Nothing
            Dim mBitmap As Bitmap

            If mFormIcon IsNot Nothing Then
                Using VB6 As New VB6Converter()
                    mBitmap = mFormIcon.ToBitmap()
                    mPicture = VB6.ImageToStdPicture(mBitmap)
                End Using
            End If
            Return mPicture
        End Get
    End Property

    ''' <summary>
    ''' The caption is stored and copied to the parent form when one exists.
    ''' </summary>
    Public Property FormCaption As String
        Get
            Return mFormCaption
        End Get
        Set(ByVal value As String)
            mFormCaption = value
            If ParentForm IsNot Nothing Then ParentForm.Text = mFormCaption
        End Set
    End Property

    ''' <summary>
    ''' Item and Args are stored only for VB6StartUC.
    ''' </summary>
    Friend WriteOnly Property Item As ProgItem

        Set(ByVal value As ProgItem)
            mItem = value
        End Set
    End Property

    Friend WriteOnly Property Args As Dictionary(Of String, Object)
        Set(ByVal ArgsValue As Dictionary(Of String, Object))
            mArgs = ArgsValue
        End Set
    End Property

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Property ButtonsRight() As Boolean
        Get
            Return mButtonsRight
        End Get
        Set(ByVal value As Boolean)
            mButtonsRight = value
            Adjust()
        End Set
    End Property

    Public ReadOnly Property Modal() As Boolean
        Get
            Return FormModal
        End Get
    End Property

    ''' <summary>
    ''' Fetches [Object](ObjType) and treats an exception as no value. "AKTE", compared
    ''' case-insensitively, is converted by the connector into a string; other values come back
    ''' unchanged; no value yields an empty string.
    ''' </summary>
    Public Overridable ReadOnly Property VB6Object(ByVal ObjType As String) As Object
        Get
            Dim rtrObject As String
            Dim tempStorage As Object

            rtrObject = String.Empty
            Try
                tempStorage = [Object](ObjType)
            Catch ex As Exception
                tempStorage = Nothing
            End Try

            If tempStorage IsNot Nothing Then
                ' Example: ObjType "akte" matches the AKTE case after UCase.
                Select Case UCase(ObjType)
                    Case "AKTE"
                        WSStart.VB6ConnectorClass.DatenConvert2VB6(ObjType, tempStorage, rtrObject)
                        Return rtrObject
                    Case Else
                        If TypeOf tempStorage Is String Then
                            Return CType(tempStorage, String)
                        Else
                            Return tempStorage
                        End If
                End Select
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Public Overridable ReadOnly Property [Object](ByVal ObjType As String) As Object
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' In row mode this is the bar height plus the status strip height, and 0 in column mode,
    ''' raised to mMinimumSize.Height if that is larger. Example: bar 35 and strip 22 give 57; a
    ''' minimum height of 100 gives 100.
    ''' </summary>
    Public Overridable Function MinHeight() As Integer
        Dim rtrHeight As Integer

        StandardMinHeight = True
        If Not ButtonsRight Then
            rtrHeight = panButtons.Height + If(mShowStatusbar, sbStd.Height, 0)
        End If

        If rtrHeight < mMinimumSize.Height Then
            rtrHeight = mMinimumSize.Height
        End If

        Return rtrHeight
    End Function

    ''' <summary>
    ''' The column width in column mode and 0 in row mode, raised to mMinimumSize.Width if that is
    ''' larger.
    ''' </summary>
    Public Overridable Function MinWidth() As Integer
        Dim rtrWidth As Integer

        StandardMinWidth = True

        If ButtonsRight Then
            rtrWidth = panButtons.Width
        End If

        If rtrWidth < mMinimumSize.Width Then
            rtrWidth = mMinimumSize.Width
        End If

        Return rtrWidth
    End Function

    ''' <summary>
    ''' Empty overridable hook for derived forms.
    ''' </summary>
    Public Overridable Sub Drucken(ByVal OwnerObject As IWin32Window, ByVal Preview As Boolean, ByVal NoGUI As Boolean)
    End Sub

    Public Overridable Function GUI_Extras(ByVal Main As frmMain) As Boolean
        ': 14.03.06, Function muss True zurück geben, sonst wird nach außen eine Messagebox erzeugt.
        Return True
    End Function

    Public Overridable Function FileCaps() As WSStart.FileCapabilities
        Return WSStart.FileCapabilities.NotDefined
    End Function

    Public Overridable Sub FileOperation(ByVal Prog_ID As WSStart.FileOp)
    End Sub

    ''' <summary>
    ''' The base reports the menu action as not handled, so the caller keeps its own handling.
    ''' </summary>
    Public Overridable Sub MenuVerteiler(ByRef e As MenuVerteilerEventArgs)
        e.Handled = False
    End Sub

    ''' <summary>
    ''' Returns "release|date|creator". Example: FRMRELEASE "3" with the other two fields empty
    ''' gives "3||".
    ''' </summary>
    Public Overridable Function Version() As String
        Dim mRelease As String = String.Empty
        Dim mDate As String = String.Empty
        Dim mCreator As String = String.Empty

        mRelease = FRMRELEASE
        mDate = FRMDATE
        mCreator = FRMERSTELLTVON


        ' The owner's three values replace all three fields together, and only when its release is
        ' non-empty.
        If mOwner IsNot Nothing Then
            If TypeOf mOwner Is WSClass Then
                With DirectCast(mOwner, WSClass)
                    If Len(.FRMRELEASE) > 0 Then
                        mRelease = .FRMRELEASE
                        mDate = .FRMDATE
                        mCreator = .FRMERSTELLTVON
                    End If
                End With
            End If
        End If

        Return mRelease & "|" & mDate & "|" & mCreator
    End Function

    ''' <summary>
    ''' VB6App mode converts through host picture events; otherwise the value is read from FormForUC
    ''' and written through FormValue.
    ''' </summary>
    Public Shadows Property Icon As Icon
        Get
            Dim vbIcoPic1 As Object = Nothing
            Dim img As Image = Nothing
            If clsRtm.VB6App() Then
                Dim mIcon As Icon
                RaiseEvent VB6GetIcon(vbIcoPic1)
                Using VB6 As New VB6Converter()
                    img = VB6.StdPictureToImage(vbIcoPic1)
                End Using
                If Not img Is Nothing Then
                    'nur 32x32 möglich
                    mIcon = VB6Converter.ImageToIcon(img)
                Else
                    mIcon = Nothing
                End If
                Return mIcon
            Else
                Return FormForUC.Icon
            End If

        End Get
        Set(ByVal value As Icon)
            ' value must not be Nothing here, because it is converted to a bitmap before the event
            ' is raised.
            If clsRtm.VB6App() Then
                Dim vbIcoPic1 As Object
                Using vb6 As New VB6Converter()
                    vbIcoPic1 = vb6.ImageToStdPicture(value.ToBitmap())
                End Using
                RaiseEvent VB6SetIcon(vbIcoPic1)
            Else
                FormValue("Icon") = value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Only raised in VB6App mode.
    ''' </summary>
    Friend Sub VB6FormFocus()
        If clsRtm.VB6App() Then
            RaiseEvent VB6SetFormFocus()
        End If
    End Sub

    ''' <summary>
    ''' Read from and written to FormForUC, so it touches or creates the host form.
    ''' </summary>
    <ComVisible(False)>
    Public Property Owner() As Object
        Get
            Return FormForUC.Owner
        End Get
        Set(ByVal value As Object)
            FormForUC.Owner = value
        End Set
    End Property

    ''' <summary>
    ''' Routed through FormValue, so in bound mode the host supplies the text; no value yields
    ''' Nothing.
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Dim v As Object = FormValue("Text")
            If v Is Nothing Then Return Nothing
            Return v.ToString()
        End Get
        Set(ByVal value As String)
            FormValue("Text") = value
        End Set
    End Property

    <Browsable(False)>
    Public Property WegMitMir() As Boolean
        Get
            Return mWegMitMir
        End Get
        Set(ByVal value As Boolean)
            mWegMitMir = value
        End Set
    End Property

    ''' <summary>
    ''' Outside VB6App mode it sets FormForUC's border to Sizable or FixedDialog. The maximize and
    ''' minimize boxes appear only when the form is sizeable and their own flag is set.
    ''' </summary>
    Public Property Sizeable As Boolean
        Get
            Return mSizeable
        End Get
        Set(ByVal value As Boolean)
            mSizeable = value
            If Not clsRtm.VB6App() Then
                FormForUC.FormBorderStyle = If(mSizeable, FormBorderStyle.Sizable, FormBorderStyle.FixedDialog)
                With FormForUC
                    .MaximizeBox = MaximizeBox AndAlso mSizeable
                    .MinimizeBox = MinimizeBox AndAlso mSizeable
                End With
            End If
        End Set
    End Property

    ''' <summary>
    ''' Errors are ignored, so a value that cannot be converted leaves the default 0.
    ''' </summary>
    Public Property WindowState As Integer
        Get
            On Error Resume Next
            Dim obj As Object = FormValue("WindowState")
            If obj IsNot Nothing Then
                WindowState = obj.ToString().ToInteger()
            Else
                WindowState = 0
            End If
        End Get
        Set(ByVal value As Integer)
            FormValue("WindowState") = value
        End Set
    End Property

    Public Property NoFontChange As Boolean
        Set(ByVal value As Boolean)
            mNoFontChange = value
        End Set
        Get
            Return mNoFontChange
        End Get
    End Property

    Public Property FormFontSizeDone As Boolean
        Get
            Return mFormFontSizeDone
        End Get
        Set(ByVal Value As Boolean)
            mFormFontSizeDone = Value
        End Set
    End Property

    ''' <summary>
    ''' Applied to FormForUC only outside VB6App mode; otherwise it is only stored.
    ''' </summary>
    Public Property StartSize As Size
        Get
            Return mStartSize
        End Get
        Set(ByVal value As Size)
            mStartSize = value
            If Not clsRtm.VB6App() Then
                FormForUC.Size = mStartSize
            End If
        End Set
    End Property

    ''' <summary>
    ''' In VB6App mode the minimum is kept locally for MinHeight and MinWidth; otherwise FormForUC
    ''' holds it as well.
    ''' </summary>
    Public Overrides Property MinimumSize As Size
        Get
            If clsRtm.VB6App() Then
                Return mMinimumSize
            Else
                Return FormForUC.MinimumSize
            End If
        End Get
        Set(ByVal value As Size)
            mMinimumSize = value
            If Not clsRtm.VB6App() Then
                FormForUC.MinimumSize = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter reports FormForUC's size outside VB6App mode, while the setter always resizes
    ''' this control itself.
    ''' </summary>
    Public Shadows Property Size As Size
        Get
            If Not clsRtm.VB6App() Then
                Return FormForUC.Size
            Else
                Return MyBase.Size
            End If
        End Get
        Set(ByVal value As Size)
            MyBase.Size = value
        End Set
    End Property

    Public Property Resizing As Boolean
        Get
            Return mResizing
        End Get
        Set(ByVal value As Boolean)
            mResizing = value
        End Set
    End Property

    ''' <summary>
    ''' In VB6App mode the host's font is requested and converted.
    ''' </summary>
    Public Overrides Property Font() As System.Drawing.Font
        Get

            Dim vbStdFont As Object = Nothing
            Dim mFont As Font = Nothing
            If clsRtm.VB6App() Then
                RaiseEvent GetFont(vbStdFont)
                Using vb6 As New VB6Converter()
                    mFont = vb6.StdFontToFont(vbStdFont)
                End Using

            End If
            ' Falls back to FormForUC's font when no host font was converted.
            If mFont Is Nothing Then
                mFont = FormForUC.Font
            End If
            Return mFont
        End Get
        Set(ByVal value As Font)

            If clsRtm.VB6App() Then
                Dim mStdFont As Object
                Using vb6 As New VB6Converter()
                    mStdFont = vb6.FontToStdFont(value)
                End Using
                RaiseEvent SetFont(mStdFont)
            Else
                FormValue("Font") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' A Nothing from the host converts to 0, which is FormStartPosition.Manual.
    ''' </summary>
    Public Property StartPosition() As FormStartPosition
        Get
            Return CType(FormValue("StartPosition"), FormStartPosition)
        End Get
        Set(ByVal value As FormStartPosition)
            FormValue("StartPosition") = value
        End Set
    End Property

    ''' <summary>
    ''' Returns FormForUC's handle; RemovePendingMessages uses it.
    ''' </summary>
    <ComVisible(False)>
    Public Shadows ReadOnly Property Handle() As IntPtr
        Get
            Return Me.FormForUC.Handle
        End Get
    End Property

    ''' <summary>
    ''' Errors are ignored, so a missing value reads as 0; Width behaves the same way.
    ''' </summary>
    Public Shadows Property Height() As Integer
        Get
            On Error Resume Next
            Return FormValue("Height").ToString.ToInteger
        End Get
        Set(ByVal value As Integer)
            FormValue("Height") = value
        End Set
    End Property

    ''' <summary>
    ''' VB6App mode asks and tells the host through events; otherwise FormForUC is read directly and
    ''' written through FormValue.
    ''' </summary>
    Public Shadows Property ClientSize As Size
        Get
            Dim MinWidth, MinHeight As Integer
            If clsRtm.VB6App() Then
                RaiseEvent GetClientSize(MinWidth, MinHeight)
                Return New Size(MinWidth, MinHeight)
            Else
                Return FormForUC.ClientSize
            End If
        End Get
        Set(value As Size)
            If clsRtm.VB6App() Then
                RaiseEvent SetClientSize(value.Width, value.Height)
            Else
                FormValue("ClientSize") = value
            End If

        End Set
    End Property

    Public Shadows Property Width() As Integer
        Get
            On Error Resume Next
            Return FormValue("Width").ToString.ToInteger
        End Get
        Set(ByVal value As Integer)
            FormValue("Width") = value
        End Set
    End Property

    ''' <summary>
    ''' A missing value converts to False.
    ''' </summary>
    Public Shadows Property Visible() As Boolean
        Get
            Return CBool(FormValue("Visible"))
        End Get
        Set(ByVal value As Boolean)
            FormValue("Visible") = value
        End Set
    End Property

    Public Shadows Property Name As String
        Get
            Return MyBase.Name
        End Get
        Set(value As String)
            MyBase.Name = value
        End Set
    End Property

    ''' <summary>
    ''' Reads or writes a property of the host window by name. Example: Text on a modeless form in
    ''' VB6App mode raises GetFormValue("Text"); everywhere else it reads FormForUC.Text by
    ''' reflection, with Parameters passed as index arguments.
    ''' </summary>
    Private Property FormValue(ByVal PropertyName As String, ParamArray Parameters() As Object) As Object
        Get
            Dim rtrValue As Object = Nothing
            ' This local shadows the field of the same name; Me.mBounded reads the field, which Go
            ' sets.
            Dim mBounded As Boolean = clsRtm.VB6App() AndAlso Me.mBounded AndAlso Not FormModal
            If mBounded Then
                'Nur im Bounded Mode
                RaiseEvent GetFormValue(PropertyName, rtrValue)
            Else
                rtrValue = clsRtm.ReflectionValue(Me.FormForUC, PropertyName, Parameters)
            End If
            Return rtrValue

        End Get
        Set(ByVal value As Object)
            Dim mBounded As Boolean = clsRtm.VB6App() AndAlso Me.mBounded AndAlso Not FormModal
            If mBounded Then
                RaiseEvent SetFormValue(PropertyName, value)
            Else
                clsRtm.ReflectionValue(Me.FormForUC, PropertyName, Parameters) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The GoParams from the last Go that received one; Nothing until then.
    ''' </summary>
    Public ReadOnly Property GoParams As GoParams
        Get
            Return mGoParams
        End Get
    End Property
End Class
