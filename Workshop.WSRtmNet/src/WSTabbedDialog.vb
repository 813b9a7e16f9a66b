' Runs a step-by-step dialog form: a tab control holds the steps, an optional init page can be
' shown before the first step, and four navigation buttons move between the steps. The owning code
' supplies everything through events: DialogGetSteps fills the step list, DialogLoadInitPage and
' DialogLoadPage hand back the panel to show, DialogValidate can refuse to leave a page,
' DialogSaveResults runs once a page passes, and DialogAbbruch can veto cancelling. A current step
' index of -1 stands for the init page, so validating, saving and loading each branch on it. Going
' back, going forward, finishing or picking a tab first runs TD_EndeSeite (validate, then save),
' and then TD_StartSeite loads the new page and updates the buttons. After the last step the form
' closes when SingleUse is set, and otherwise TD_NeuStart resets it.
Imports System.ComponentModel


Public Class WSTabbedDialog : Inherits WSForm

    ''' <summary>
    ''' Command IDs registered through CreateCommand, in the order they were added; slot i belongs
    ''' with mKommandoState(i).
    ''' </summary>
    Private mButtons() As Integer
    Private mCommandsOnInitpage As Boolean = True
    Private mDesignMode As Boolean
    Private ReadOnly mExtraButtons As Object
    Private mExtraButtonstate As WSStart.GUIStates
    ''' <summary>
    ''' True only while Fertig runs; while it is set, a failed validation reloads the failing page
    ''' before the message appears.
    ''' </summary>
    Private mFertig As Boolean
    Private mHasInitpage As Boolean = False
    ''' <summary>
    ''' Panel handed back by DialogLoadInitPage; it is removed as soon as a real step (index 0 or
    ''' higher) is loaded.
    ''' </summary>
    Private mInitPage As Panel = Nothing
    Private mKalenderhelper As clsKalenderHelper
    ''' <summary>
    ''' One GUI state per entry of mButtons, always resized together with it; TD_SetButtonState
    ''' turns the GUIVisible and GUIEnabled bits into button visibility and enablement.
    ''' </summary>
    Private mKommandoState() As WSStart.GUIStates
    ''' <summary>
    ''' Set while MainButtons_Click runs, so that tabSteps_Selecting does not validate the page a
    ''' second time when the button code changes the selected tab.
    ''' </summary>
    Private mMainButtonsClickActive As Boolean = False
    Private ReadOnly mNaechsteSeite As Integer
    Private ReadOnly mRestartLastPage As Boolean
    Private mShowNavigationSeparator As Boolean = True
    Private mShowTabs As Boolean = True
    Private mSingleUse As Boolean = False
    Private mSofortFertig As Boolean = False
    ''' <summary>
    ''' When tabs are hidden, the single step panel placed directly in panContent; each page load
    ''' swaps it for the new one.
    ''' </summary>
    Private mStepPage As Panel = Nothing
    Private mUseTitelLabel As Boolean = False

#Region "Dialogklassen"
    ''' <summary>
    ''' Holds the ID, caption and tooltip of a step; the values are set only by the constructors.
    ''' </summary>
    Public Class TabbedDialogStep
        Private ReadOnly mCaption As String
        Private ReadOnly mID As Integer
        Private ReadOnly mTooltiptext As String

        Public ReadOnly Property Caption As String
            Get
                Caption = mCaption
            End Get
        End Property

        Public ReadOnly Property ID As Integer
            Get
                ID = mID
            End Get
        End Property

        Public ReadOnly Property Tooltiptext As String
            Get
                Tooltiptext = mTooltiptext
            End Get
        End Property

        Public Sub New(ID As Integer, Caption As String)
            ' The two-argument form leaves the tooltip as Nothing.
            Me.New(ID, Caption, Nothing)
        End Sub

        Public Sub New(ID As Integer, Caption As String, Tooltiptext As String)
            MyBase.New()
            mID = ID
            mCaption = Caption
            mTooltiptext = Tooltiptext
        End Sub
    End Class

    ''' <summary>
    ''' Pairs a tab index with a step ID; -1 in either one means not yet assigned.
    ''' </summary>
    Private Class TabStepInfo
        Private mIndex As Integer = -1
        Private mStepID As Integer = -1

        Public Property Index As Integer
            Get
                Return mIndex
            End Get
            Set(value As Integer)
                mIndex = value
            End Set
        End Property

        Public Property StepID As Integer
            Get
                Return mStepID
            End Get
            Set(value As Integer)
                mStepID = value
            End Set
        End Property
    End Class
#End Region

#Region "Dialogereignisse"
    ''' <summary>
    ''' Handlers set Cancel to True to keep the dialog open; DialogAbbruchIntern raises this for
    ''' real steps and the InitPage variant when the index is -1.
    ''' </summary>
    Public Event DialogAbbruch(ByVal StepID As Long, ByRef Cancel As Boolean)
    Public Event DialogAbbruchInitPage(ByRef Cancel As Boolean)
    ''' <summary>
    ''' The handler assigns a list to Steps; if it leaves Nothing, the steps already in the tab
    ''' control stay as they are.
    ''' </summary>
    Public Event DialogGetSteps(ByRef Steps As List(Of clsStep))
    Public Event DialogInit()
    Public Event DialogLoadInitPage(ByRef ReturnTabPanel As Panel)
    ''' <summary>
    ''' The handler assigns the panel for StepID to ReturnTabPanel; if it stays Nothing, no page is
    ''' shown or focused.
    ''' </summary>
    Public Event DialogLoadPage(ByVal StepID As Long, ByRef ReturnTabPanel As Panel)
    Public Event DialogReady(ByRef Cancel As Boolean)
    Public Event DialogReadyInitPage(ByRef Cancel As Boolean)
    Public Event DialogSaveResults(ByVal StepID As Long)
    Public Event DialogSaveResultsInitPage()
    ''' <summary>
    ''' Setting Cancel keeps the user on the page; an empty Msg is replaced by a default text before
    ''' it is shown.
    ''' </summary>
    Public Event DialogValidate(ByVal StepID As Long, ByRef Cancel As Boolean, ByRef Msg As String)
    Public Event DialogValidateInitPage(ByRef Cancel As Boolean, ByRef Msg As String)
#End Region

#Region "Eigenschaften"
    Public ReadOnly Property CurrentStep As clsStep
        Get
            CurrentStep = TabControl.CurrentStep
        End Get
    End Property

    Public Property CurrentStepID As Long
        Get
            CurrentStepID = TabControl.CurrentStepID
        End Get
        Set
            TabControl.CurrentStepID = value
        End Set
    End Property

    Public Property CurrentStepIndex As Integer
        Get
            CurrentStepIndex = TabControl.CurrentStepIndex
        End Get
        Set
            TabControl.CurrentStepIndex = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property ButtonsRight As Boolean
        Get
            Return MyBase.ButtonsRight
        End Get
        Set
            MyBase.ButtonsRight = value
        End Set
    End Property

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Property CommandsOnInitpage As Boolean
        Get
            CommandsOnInitpage = mCommandsOnInitpage
        End Get
        Set
            mCommandsOnInitpage = value
        End Set
    End Property

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Property HasInitpage As Boolean
        Get
            HasInitpage = mHasInitpage
        End Get
        Set
            mHasInitpage = value
        End Set
    End Property

    ''' <summary>
    ''' Based on the step ID, not the index: with current step ID 3 this gives 4, and with no
    ''' current step it gives 0.
    ''' </summary>
    Public ReadOnly Property NaechsteSeite As Integer
        Get
            NaechsteSeite = If(CurrentStep IsNot Nothing, CurrentStepID + 1, 0)
        End Get
    End Property

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Property ShowNavigationSeparator As Boolean
        Get
            ShowNavigationSeparator = mShowNavigationSeparator
        End Get
        Set
            mShowNavigationSeparator = value
            Invalidate()
        End Set
    End Property

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), Category("Steps")>
    Public Property ShowTabs As Boolean
        Get
            ShowTabs = mShowTabs
        End Get
        Set
            mShowTabs = value
        End Set
    End Property

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Property SingleUse As Boolean
        Get
            SingleUse = mSingleUse
        End Get
        Set
            mSingleUse = value
        End Set
    End Property

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Property SofortFertig As Boolean
        Get
            SofortFertig = mSofortFertig
        End Get
        Set
            mSofortFertig = value
        End Set
    End Property

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), Category("Steps")>
    Public Property UIStepStyle As wsTabControl.eUIStepStyles
        Get
            Return TabControl.UIStyle
        End Get
        Set(value As wsTabControl.eUIStepStyles)
            TabControl.UIStyle = value
        End Set
    End Property

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Property UseTitelLabel As Boolean
        Get
            UseTitelLabel = mUseTitelLabel
        End Get
        Set
            mUseTitelLabel = value
            ' Calls Adjust straight away so the title label and the tab control are laid out again
            ' at once.
            Adjust()
        End Set
    End Property
#End Region

#Region "Eigenschaften, privat"
    Private ReadOnly Property AnzahlSchritte As Integer
        Get
            AnzahlSchritte = TabControl.StepCount
        End Get
    End Property

    ''' <summary>
    ''' Turns all four navigation buttons on or off together.
    ''' </summary>
    Private WriteOnly Property MainButtonsEnabled As Boolean
        Set
            cmdZurueck.Enabled = value
            cmdWeiter.Enabled = value
            cmdFertigstellen.Enabled = value
            cmdAbbruch.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Looks the step up by its StepID, not its index, and reads or writes that step's validation
    ''' flag.
    ''' </summary>
    Private Property TabValidateOK(ByVal StepID As Long) As Boolean
        Get
            TabValidateOK = TabControl.GetStep(StepID).ValidateOK
        End Get
        Set
            TabControl.GetStep(StepID).ValidateOK = value
        End Set
    End Property
#End Region

#Region "Ereignisse"
    Sub New()

        ' Dieser Aufruf ist für Designer erforderlich.
        InitializeComponent()

        If Not clsRtm.WSDesignMode(Me) Then
            ' Outside the designer the tab control starts empty, so the runtime steps come only
            ' from DialogGetSteps.
            TabControl.Clear()
        End If
        ' A tab picked by the user validates the current page first (tabSteps_Selecting).
        AddHandler TabControl.TabControl1.Selecting, AddressOf tabSteps_Selecting

        ' The calendar helper is attached to the form's controls here, resized in TD_InitPage
        ' after each page load and disposed in the DisposeWS handler.
        mKalenderhelper = New clsKalenderHelper()
        mKalenderhelper.AddAll(Me, Nothing)

        ' ButtonsRight is shadowed and hidden from the designer, so the value is fixed here
        ' through the base class.
        MyBase.ButtonsRight = True
    End Sub

#End Region

#Region "Methoden"
    ''' <summary>
    ''' Registers the command through AddCommand and appends its ID to mButtons, growing
    ''' mKommandoState to the same upper bound; the first call makes one slot (bound 0), the second
    ''' makes two.
    ''' </summary>
    Public Sub CreateCommand(ID As Integer, Caption As String, Optional ToolTipText As String = Nothing)

        AddCommand(ID, Caption, ToolTipText, False, True, Nothing, Nothing, 0, False)

        If Not clsRtm.IsBound(mButtons) Then
            ReDim mButtons(0)
            ReDim mKommandoState(0)
        Else
            ReDim Preserve mButtons(UBound(mButtons) + 1)
            ' Uses the already grown bound of mButtons so both arrays always keep equal upper
            ' bounds.
            ReDim Preserve mKommandoState(UBound(mButtons))
        End If
        mButtons(UBound(mButtons)) = ID
    End Sub

    Public Sub RemoveLastStep()
        TabControl.RemoveStep_Last()
    End Sub

    ''' <summary>
    ''' With tabs shown, an index past the end is clamped to the last step (3 steps, Index 7 removes
    ''' index 2); with tabs hidden, Index is ignored and the current step panel is removed.
    ''' </summary>
    Public Sub RemoveStep(Index As Integer)

        If mShowTabs Then
            Dim tc = TabControl
            If Index > tc.Steps.Count - 1 Then Index = tc.Steps.Count - 1
            tc.Steps.RemoveAt(Index)
        Else
            panContent.Controls.Remove(mStepPage)
            mStepPage = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The static flag blocks re-entry while a start is in progress; this acts only while no step
    ''' is current, loads the steps and then leaves the init page (index -1) through StartNextPage,
    ''' which validates and saves it first.
    ''' </summary>
    Public Sub StartDialog()
        Static instance As Boolean

        If instance Then Exit Sub
        instance = True

        If CurrentStepIndex = -1 Then
            If GetSteps() Then
                StartNextPage()
            End If
        End If

        instance = False
    End Sub

#Region "Methoden, privat"
    ''' <summary>
    ''' Places the navigation panel in the bottom-right of panContent, inset by ABSTAND, and
    ''' stretches the tab control from the top (or from below the title) down to ABSTAND above the
    ''' navigation; with panContent 600 high, navigation 40 high and ABSTAND 8, navigation top is
    ''' 552 and the tab height is 544.
    ''' </summary>
    Private Sub Adjust()

        With TabControl
        End With

        TabControl.Visible = mShowTabs

        If Not clsRtm.WSDesignMode(TabControl) Then

            lblTitel.Visible = mUseTitelLabel
            If mUseTitelLabel Then
                lblTitel.Dock = DockStyle.Top
            End If

            ' panNavigation
            panNavigation.Location = New Point(panContent.ClientSize.Width - panNavigation.Width - clsCommon.ABSTAND, panContent.ClientSize.Height - panNavigation.Height - clsCommon.ABSTAND)
            panNavigation.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom

            ' Tabs
            With TabControl
                .Location = New Point(0, If(mUseTitelLabel, lblTitel.Top + lblTitel.Height + clsCommon.ABSTAND, 0))
                .Size = New Size(panContent.ClientSize.Width, panNavigation.Top - .Top - clsCommon.ABSTAND)
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
            End With
        End If
    End Sub

    ''' <summary>
    ''' A Nothing step is ignored; a new step starts as not yet validated.
    ''' </summary>
    Private Sub CreateStep(TabStep As clsStep)
        If TabStep Is Nothing Then Exit Sub
        With TabControl
            .AddStep(TabStep)
            TabValidateOK(TabStep.StepID) = False
        End With
    End Sub

    ''' <summary>
    ''' Returns True when cancelling may go ahead, that is when no handler set Cancel.
    ''' </summary>
    Private Function DialogAbbruchIntern() As Boolean
        Dim Cancel As Boolean

        If CurrentStepIndex = -1 Then
            RaiseEvent DialogAbbruchInitPage(Cancel)
        Else
            RaiseEvent DialogAbbruch(CurrentStepID, Cancel)
        End If
        DialogAbbruchIntern = Not Cancel
    End Function

    ''' <summary>
    ''' Index -1 puts the init page over panContent; any other index removes the init page, shows
    ''' the tabs and navigation again, selects the current tab and asks the owner for its panel.
    ''' </summary>
    Private Sub DialogLoadPageIntern(Index As Integer)
        Dim Page As Panel = Nothing
        ' Sets every command to GUINothing on the init page and to GUINormal otherwise;
        ' TD_InitPage applies these states right after this returns.
        SetButtonState(SetGUIState(Index))

        If Index = -1 Then
            RaiseEvent DialogLoadInitPage(mInitPage)
            If mInitPage IsNot Nothing Then
                panContent.Controls.Add(mInitPage)
                ActivatePage(mInitPage)
                ' Moves focus to the first tab-stop control inside the init page.
                SelectNextControl(mInitPage, True, True, True, False)
            Else
                If WSStart.IstIde Then clsRtm.WSMsgBox("Es wurde keine InitPage übergeben.", "TabbedDialog", WSMsgBoxButtons.OKOnly)
            End If
        Else
            If mInitPage IsNot Nothing Then
                RemoveInitPage()
                TabControl.Visible = mShowTabs
                panNavigation.Visible = True
            End If
            If WSStart.IstIde Then
                Debugger.Break()
            End If
            ' Keeps the visible tab in step with the current step index before the page is
            ' requested.
            TabControl.SelectedIndex = CurrentStepIndex
            RaiseEvent DialogLoadPage(CurrentStepID, Page)
            If Page IsNot Nothing Then
                If mShowTabs Then
                    Page.Dock = DockStyle.Fill
                Else
                    ' Without tabs only one step panel lives in panContent, so the previous one is
                    ' taken out and hidden before the new one is added.
                    If mStepPage IsNot Nothing Then
                        panContent.Controls.Remove(mStepPage)
                        mStepPage.Visible = False
                        mStepPage = Nothing
                    End If
                    mStepPage = Page
                    panContent.Controls.Add(mStepPage)
                    ActivatePage(mStepPage)
                End If
                Page.Visible = True

                If mShowTabs Then
                    TabControl.SelectNextControl(TabControl, True, True, True, False)
                Else
                    mStepPage.SelectNextControl(mStepPage, True, True, True, False)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the same state into every command slot; nothing happens before the first
    ''' CreateCommand.
    ''' </summary>
    Private Sub SetButtonState(State As WSStart.GUIStates)
        If mButtons IsNot Nothing Then
            Dim i As Integer
            For i = 0 To UBound(mButtons)
                mKommandoState(i) = State
            Next
        End If
    End Sub

    Private Sub RemoveInitPage()
        panContent.Controls.Remove(mInitPage)
        mInitPage.Visible = False
        mInitPage.SendToBack()
        mInitPage = Nothing
    End Sub

    ''' <summary>
    ''' Copies the tab control's position, size and anchoring, so the panel covers exactly the area
    ''' the tabs would use.
    ''' </summary>
    Private Sub ActivatePage(Page As Panel)
        With Page
            .Location = TabControl.Location
            .Size = TabControl.Size
            .Anchor = TabControl.Anchor
            .Visible = True
            .BringToFront()
        End With
    End Sub

    Private Function SetGUIState(Index As Integer) As WSStart.GUIStates
        If Index = -1 Then
            SetGUIState = WSStart.GUIStates.GUINothing
        Else
            SetGUIState = WSStart.GUIStates.GUINormal
        End If
    End Function

    Private Function DialogReadyIntern() As Boolean
        Dim Cancel As Boolean

        DialogReadyIntern = Not Cancel
    End Function

    Private Sub DialogSaveResultsIntern()
        If CurrentStepIndex = -1 Then
            RaiseEvent DialogSaveResultsInitPage()
        Else
            RaiseEvent DialogSaveResults(CInt(CurrentStep.StepID))
        End If
    End Sub

    Private Sub DialogShowMsg(Titel As String, Meldung As String)
        clsRtm.WSMsgBox(Meldung, Titel, WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
    End Sub

    ''' <summary>
    ''' StepID -1 raises the init-page variant and records nothing; for a real step the outcome is
    ''' stored in its ValidateOK flag.
    ''' </summary>
    Private Sub DialogValidateIntern(StepID As Long, ByRef Cancel As Boolean)
        Dim Msg As String = String.Empty

        If StepID = -1 Then RaiseEvent DialogValidateInitPage(Cancel, Msg) Else RaiseEvent DialogValidate(StepID, Cancel, Msg)

        If StepID <> -1 Then TabValidateOK(StepID) = Not Cancel

        If Cancel Then
            If Len(Msg) = 0 Then Msg = "Die Seite enthält fehlende oder fehlerhafte Angaben."
            ' Only during Fertig: the failing step becomes current again, its buttons are restored
            ' and its page is reloaded before the message appears.
            If mFertig Then
                CurrentStepID = StepID
                TD_EnableButtons(CurrentStepIndex)

                DialogLoadPageIntern(CurrentStepIndex)
            End If
            DialogShowMsg(Me.Text, Msg)
        End If
    End Sub

    ''' <summary>
    ''' mFertig stays set for the whole finish, so a validation failure inside it reloads the page;
    ''' afterwards the form either closes (SingleUse) or resets through TD_NeuStart.
    ''' </summary>
    Private Sub Fertig()
        mFertig = True

        If DialogReadyIntern() Then
            If mSingleUse Then
                CloseMe()
            Else
                TD_NeuStart()
            End If
        End If
        mFertig = False
    End Sub

    ''' <summary>
    ''' Returns True when the tab control holds at least one step after the event, counting steps
    ''' that were there before.
    ''' </summary>
    Private Function GetSteps() As Boolean
        Dim steps As List(Of clsStep)

        steps = Nothing
        RaiseEvent DialogGetSteps(steps)
        If steps IsNot Nothing Then
            TabControl.AddStep(steps)
        End If

        Return TabControl.StepCount > 0
    End Function

    ''' <summary>
    ''' The static flag drops clicks that arrive while a click is still being handled, for example
    ''' PerformClick calls from the key handler during a page load.
    ''' </summary>
    Private Sub MainButtons_Click(sender As Object, e As EventArgs) Handles cmdZurueck.Click, cmdWeiter.Click, cmdFertigstellen.Click, cmdAbbruch.Click

        Static inst As Boolean
        Dim Msg As String

        Msg = String.Empty

        If inst Then Exit Sub
        inst = True

        mMainButtonsClickActive = True

        If CType(sender, Button).Enabled Then
            MainButtonsEnabled = True
            Select Case True
                Case sender Is cmdZurueck
                    ' Going back is possible only from index 1 or higher, and only after the
                    ' current page has been validated and saved.
                    If CurrentStepIndex > 0 Then
                        If TD_EndeSeite(Msg) Then
                            CurrentStepIndex -= 1
                            TD_StartSeite()
                        End If
                    End If
                Case sender Is cmdWeiter
                    If Not StartNextPage() Then
                        inst = False
                        Exit Sub
                    End If
                Case sender Is cmdFertigstellen
                    If TD_EndeSeite(Msg) Then
                        Fertig()
                    End If
                Case sender Is cmdAbbruch
                    ' If a handler vetoes the cancel, the buttons are set again for the current
                    ' page.
                    If DialogAbbruchIntern() Then
                        If mSingleUse Then CloseMe() Else TD_NeuStart()
                    Else
                        TD_EnableButtons(CurrentStepIndex)
                    End If
            End Select
        End If
        mMainButtonsClickActive = False

        inst = False
    End Sub

    ''' <summary>
    ''' Works from the init page (-1) or any step: it validates and saves the current page, then on
    ''' the last step finishes instead of moving on; with 3 steps, index 2 finishes and index 1
    ''' moves to 2. Returns False when validation fails.
    ''' </summary>
    Private Function StartNextPage() As Boolean

        If CurrentStepIndex >= -1 Then
            StartNextPage = True
            Dim Msg As String = Nothing
            If Not TD_EndeSeite(Msg) Then StartNextPage = False
            If StartNextPage Then
                If CurrentStepIndex = TabControl.StepCount - 1 Then
                    Fertig()
                Else
                    CurrentStepIndex += 1
                    TD_StartSeite()
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Negative indexes, such as the init page's -1, remove nothing.
    ''' </summary>
    Private Sub TabAusblenden(Index As Integer)
        If Index >= 0 Then TabControl.RemoveStep(Index)
    End Sub

    Private Sub TabControl_Click(sender As Object, e As EventArgs) Handles TabControl.Click

        Dim Index As Integer

        ' mDesignMode is True while TD_NeuStart runs, so tab clicks during a reset are ignored.
        If Not mDesignMode Then

            If CurrentStepIndex <> TabControl.SelectedIndex Then

                If Index > 0 Then
                    DisableButtons()
                    TabAusblenden(CurrentStepIndex)
                    TD_StartSeite()
                    EnableButtons()
                End If
            End If
        End If
    End Sub

    Private Sub tabSteps_KeyDown(sender As Object, e As KeyEventArgs) Handles TabControl.KeyDown
        ' Passes key presses on the tab control to the form's own key handling, so the navigation
        ' shortcuts work while the tabs have focus.
        OnKeyDown(e)
    End Sub

    ''' <summary>
    ''' Picking a tab by hand is cancelled when the current page fails validation; when it passes,
    ''' its results are saved before the switch.
    ''' </summary>
    Private Sub tabSteps_Selecting(sender As Object, e As TabControlCancelEventArgs)
        Dim Msg = ""

        If Not mMainButtonsClickActive Then
            ' Bei Hauptbuttons direkt ausführen
            e.Cancel = Not TD_EndeSeite(Msg)
        End If
    End Sub

    ''' <summary>
    ''' With 3 steps, index 0 turns Back off and Next on, and Finish on only when SofortFertig is
    ''' set; index 2 turns Next off and Finish on. Negative indexes change nothing.
    ''' </summary>
    Private Sub TD_EnableButtons(Index As Integer)
        If Index < 0 Then Exit Sub
        ButtonEnabled(1) = True
        cmdAbbruch.Enabled = True
        cmdZurueck.Enabled = Index > 0
        cmdWeiter.Enabled = Index < (AnzahlSchritte - 1)
        cmdFertigstellen.Enabled = (SofortFertig) OrElse (Index = AnzahlSchritte - 1)
    End Sub

    ''' <summary>
    ''' Validation comes first and saving follows only when it passed; on failure the buttons are
    ''' set again for the current page.
    ''' </summary>
    Private Function TD_EndeSeite(ByRef Msg As String) As Boolean
        Dim cancel As Boolean = False

        DialogValidateIntern(CurrentStepID, cancel)

        If Not cancel Then
            DialogSaveResultsIntern()
            TD_EndeSeite = True
        Else
            TD_EnableButtons(CurrentStepIndex)
            TD_EndeSeite = False
        End If
    End Function

    ''' <summary>
    ''' The order matters: the page is loaded, which sets the command states, then those states are
    ''' applied, then the calendar helper is resized for the new page.
    ''' </summary>
    Private Sub TD_InitPage(Page As Integer)
        DialogLoadPageIntern(Page)
        TD_SetButtonState()
        If mKalenderhelper IsNot Nothing Then
            mKalenderhelper.Resize()
        End If
    End Sub

    ''' <summary>
    ''' Removes the current step's tab, lets the owner start again through DialogInit, and raises
    ''' Activated again, which brings back the init page or moves to the first step while no step is
    ''' current.
    ''' </summary>
    Private Sub TD_NeuStart()

        mDesignMode = True

        TabAusblenden(CurrentStepIndex)

        RaiseEvent DialogInit()
        TD_EnableButtons(1)

        OnActivated(Nothing)

        mDesignMode = False
    End Sub

    ''' <summary>
    ''' For each slot, the visibility and enablement of the command with the ID at the same position
    ''' in mButtons come from the GUIVisible and GUIEnabled bits.
    ''' </summary>
    Private Sub TD_SetButtonState()
        If mKommandoState IsNot Nothing Then
            Dim i As Integer
            For i = 0 To UBound(mKommandoState)
                ButtonVisible(mButtons(i)) = (mKommandoState(i) And WSStart.GUIStates.GUIVisible) <> 0
                ButtonEnabled(mButtons(i)) = (mKommandoState(i) And WSStart.GUIStates.GUIEnabled) <> 0
            Next
        End If

        ' Extrabuttons
        If mExtraButtons IsNot Nothing Then
        End If
    End Sub

    ''' <summary>
    ''' After the page loads, focus that is still on the tab control moves to Next, else to Finish,
    ''' else to Back.
    ''' </summary>
    Private Sub TD_StartSeite()

        TD_InitPage(CurrentStepIndex)

        TD_EnableButtons(CurrentStepIndex)
        If Me.ActiveControl Is TabControl Then
            If cmdWeiter.Enabled Then
                clsRtm.WSSetFocus(cmdWeiter)
            Else
                If cmdFertigstellen.Enabled Then
                    clsRtm.WSSetFocus(cmdFertigstellen)
                Else
                    clsRtm.WSSetFocus(cmdZurueck)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only while no step is current: with an init page, the commands can be hidden
    ''' (CommandsOnInitpage off), the tabs and navigation are hidden and the init page is loaded;
    ''' without one, a simulated Next click moves from -1 to the first step.
    ''' </summary>
    Private Sub WSTabbedDialog_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        If CurrentStepIndex < 0 Then
            If HasInitpage Then

                If Not CommandsOnInitpage Then
                    Dim i As Integer
                    If mKommandoState IsNot Nothing Then
                        For i = 0 To UBound(mKommandoState)
                            mKommandoState(i) = WSStart.GUIStates.GUINothing
                        Next
                    End If
                    mExtraButtonstate = WSStart.GUIStates.GUINothing
                Else
                    ' Ist ok
                End If

                TabControl.Visible = False
                panNavigation.Visible = False
                DialogLoadPageIntern(-1)
                TD_SetButtonState()
            Else
                cmdWeiter.PerformClick()
            End If
        End If
    End Sub

    Private Sub WSTabbedDialog_DisposeWS() Handles Me.DisposeWS
        If mExtraButtons IsNot Nothing Then
        End If
        ' Releases the calendar helper that was attached in the constructor.
        mKalenderhelper.Dispose()
        mKalenderhelper = Nothing
    End Sub

    Private Sub WSTabbedDialog_KeyDownWS(sender As Object, e As KeyEventArgs) Handles Me.KeyDownWS
        Select Case e.KeyCode

            ' Outside text boxes, Enter moves focus on like Tab instead of going to a button.
            Case Keys.Return
                e.Handled = True
                If ActiveControl IsNot Nothing Then
                    If TryCast(ActiveControl, TextBox) Is Nothing Then
                        clsRtm.wsSendKeys(Keys.Tab)
                    End If
                End If

            Case Keys.Prior
                If CurrentStepIndex > 0 Then
                    e.Handled = True
                    cmdZurueck.PerformClick()
                End If

            ' Page Down moves forward, or finishes on the last step; Page Up (Prior) goes back
            ' only from index 1 or higher.
            Case Keys.Next
                If CurrentStepIndex >= 0 Then
                    e.Handled = True
                    If CurrentStepIndex < TabControl.StepCount - 1 Then
                        cmdWeiter.PerformClick()
                    ElseIf CurrentStepIndex = TabControl.StepCount - 1 Then
                        cmdFertigstellen.PerformClick()
                    End If
                End If

            ' F10 finishes when Finish is enabled and otherwise moves forward; Shift+F10 goes
            ' back.
            Case Keys.F10
                If CurrentStepIndex >= 0 Then
                    e.Handled = True
                    If e.Shift Then
                        cmdZurueck.PerformClick()
                    Else
                        If cmdFertigstellen.Enabled Then
                            cmdFertigstellen.PerformClick()
                        Else
                            cmdWeiter.PerformClick()
                        End If
                    End If
                End If
        End Select
    End Sub

    Private Sub WSTabbedDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Without an init page the steps load together with the form; with one, they are fetched
        ' only by StartDialog.
        If Not HasInitpage Then
            GetSteps()
        End If

        Adjust()
    End Sub

    Private Sub WSTabbedDialog_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

    End Sub
#End Region

#End Region
End Class
