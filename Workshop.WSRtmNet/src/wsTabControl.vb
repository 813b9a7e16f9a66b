' Holds a list of clsStep objects and shows them either as tab pages in TabControl1 or as a column
' of clickable step headers in UcSteps1, with the selected step's content panel shown beside them.
' mSteps is the data and mCurrentStepID the selection. The visible UI is regenerated only by
' Rebuild, which clears both hosts, inserts one tab or header per step in list order and shows the
' host matching UIStyle. Adding steps does not touch the UI, so steps must be in the list before
' Rebuild runs for them to appear. Selection flows one way: a header click or tab change reaches
' SetNewStepsIndex, which sets CurrentStepID. That change raises SelectedStepIDChanged, then
' UIStepClicked, and finally ActivateUIStep, which restyles the headers and swaps in the step
' content.
Imports Workshop.WSRtmNet.WSColor

Public Class wsTabControl
    Public Enum eStepPositions
        [Current] = 0
        [First] = 1
        [Before] = 2
        [Next] = 3
        [Last] = 4
    End Enum
    Public Enum eUIColorStyles
        [Default] = 0
        [Normal] = 1
        [Dark] = 2
        [Light] = 3
    End Enum
    Public Enum eUIStepStyles
        [Tabs] = 0
        [Steps] = 1
    End Enum


    ''' <summary>
    ''' Ordered list of steps; tabs and headers are generated in this order, and the First, Last,
    ''' Before and Next positions refer to it.
    ''' </summary>
    Private ReadOnly mSteps As New List(Of clsStep)
    ''' <summary>
    ''' Selection is held as a StepID rather than an index, so CurrentStep and CurrentStepIndex are
    ''' looked up on each read and give Nothing and -1 when no listed step has this ID.
    ''' </summary>
    Private mCurrentStepID As Long
    Private mInactiveStepBackColor As Color
    Private mInactiveStepFontColor As Color
    Private mShowBorder As Boolean
    Private mShowUIStepCaptions As Boolean = True
    Private mStepBackColor As Color
    Private mStepBorderColor As Color
    Private mStepFontColor As Color
    Private mStyle As eUIStepStyles
    Private mUIColorStyle As eUIColorStyles


    ''' <summary>
    ''' The only public event; it is raised only on a real change of CurrentStepID and also drives
    ''' the internal chain that redraws the selection.
    ''' </summary>
    Public Event SelectedStepIDChanged(sender As Object, e As EventArgs)
    ''' <summary>
    ''' These private events are raised and handled only inside this class, so restyling and
    ''' activation run as side effects of property changes.
    ''' </summary>
    Private Event StepAdded()
    Private Event StepRemoved()
    Private Event UIColorStyleChanged()
    Private Event UIStepAdded()
    Private Event UIStepClicked(sender As Object, e As EventArgs)
    Private Event UIStepStyleChanged()


    Sub New()
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' Hidden keeps the designer from serializing these derived selection properties.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property CurrentStep As clsStep
        Get
            Return GetStep(eStepPositions.Current)
        End Get
        Set(value As clsStep)
            ' Only the ID is stored, so a step that is not in mSteps leaves CurrentStep returning
            ' Nothing; a Nothing value throws NullReferenceException.
            CurrentStepID = value.StepID
        End Set
    End Property
    Public Property CurrentStepID As Long
        Get
            Return mCurrentStepID
        End Get
        Set(value As Long)
            ' The guard stops the SelectedStepIDChanged, UIStepClicked, ActivateUIStep chain from
            ' recursing, because ActivateUIStep assigns this property again with the same ID.
            If Not (mCurrentStepID = value) Then
                mCurrentStepID = value
                RaiseEvent SelectedStepIDChanged(Me, Nothing)
            End If
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property CurrentStepIndex As Integer
        Get
            Return mSteps.IndexOf(CurrentStep)
        End Get
        Set(value As Integer)
            ' An index outside 0 to StepCount - 1 throws ArgumentOutOfRangeException from the
            ' list.
            CurrentStepID = mSteps(value).StepID
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property SelectedIndex As Integer
        Get
            Return CurrentStepIndex
        End Get
        Set(value As Integer)
            CurrentStepIndex = value
        End Set
    End Property
    Public ReadOnly Property StepCount As Integer
        Get
            Return mSteps.Count
        End Get
    End Property
    ''' <summary>
    ''' The step color properties only store values; they take effect the next time ActivateUIStep
    ''' restyles the headers, and SetUIColorStyle overwrites them whenever UIColorStyle changes.
    ''' </summary>
    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("Steps")>
    Public Property InactiveStepBackColor() As Color
        Get
            Return mInactiveStepBackColor
        End Get
        Set(value As Color)
            mInactiveStepBackColor = value
        End Set
    End Property
    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("Steps")>
    Public Property InactiveStepFontColor() As Color
        Get
            Return mInactiveStepFontColor
        End Get
        Set(value As Color)
            mInactiveStepFontColor = value
        End Set
    End Property
    Public Property ShowBorder() As Boolean
        Get
            Return mShowBorder
        End Get
        Set(value As Boolean)
            mShowBorder = value
        End Set
    End Property
    Public Property ShowUIStepCaptions() As Boolean
        Get
            Return mShowUIStepCaptions
        End Get
        Set(value As Boolean)
            mShowUIStepCaptions = value
        End Set
    End Property
    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("Steps")>
    Public Property StepBackColor() As Color
        Get
            Return mStepBackColor
        End Get
        Set(value As Color)
            mStepBackColor = value
        End Set
    End Property
    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("Steps")>
    Public Property StepBorderColor() As Color
        Get
            Return mStepBorderColor
        End Get
        Set(value As Color)
            mStepBorderColor = value
        End Set
    End Property
    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("Steps")>
    Public Property StepFontColor() As Color
        Get
            Return mStepFontColor
        End Get
        Set(value As Color)
            mStepFontColor = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the live list, so changes made through it raise neither StepAdded nor StepRemoved.
    ''' </summary>
    Public ReadOnly Property Steps() As List(Of clsStep)
        Get
            Return mSteps
        End Get
    End Property
    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Category("Steps")>
    Public Property UIColorStyle() As eUIColorStyles
        Get
            Return mUIColorStyle
        End Get
        Set(value As eUIColorStyles)
            ' A real change raises UIColorStyleChanged, which reapplies the palette through
            ' SetUIColorStyle and then rebuilds.
            If value.Equals(mUIColorStyle) Then
                'do nothing
            Else
                mUIColorStyle = value
                RaiseEvent UIColorStyleChanged()
            End If
        End Set
    End Property
    Public Property UIStyle() As eUIStepStyles
        Get
            Return mStyle
        End Get
        Set(value As eUIStepStyles)
            ' A real change rebuilds with the other host control; content is not reloaded until
            ' ActivateUIStep runs again.
            If mStyle.Equals(value) Then
                'do nothing
            Else
                mStyle = value
                RaiseEvent UIStepStyleChanged()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Routing selection changes into UIStepClicked makes code-driven and click-driven changes take
    ''' the same activation path.
    ''' </summary>
    Private Sub OnSelectedStepIDChanged(sender As Object, e As EventArgs) Handles Me.SelectedStepIDChanged
        RaiseEvent UIStepClicked(sender, e)
    End Sub
    Private Sub OnStepAdded() Handles Me.StepAdded

    End Sub
    Private Sub OnUIColorStyleChanged() Handles Me.UIColorStyleChanged
        SetUIColorStyle()
        Rebuild()
    End Sub
    Private Sub OnUIStepAdded() Handles Me.UIStepAdded

    End Sub
    Private Sub OnUIStepClicked(sender As Object, e As EventArgs) Handles Me.UIStepClicked
        ' Activation reads the stored ID, not the sender, so it reflects whatever CurrentStepID
        ' now holds.
        ActivateUIStep(CurrentStepID)
    End Sub
    Private Sub OnUIStepStyleChanged() Handles Me.UIStepStyleChanged
        Rebuild()
    End Sub

    ''' <summary>
    ''' Restyles the UI for the step with this ID according to UIStyle and records it as current.
    ''' When no step has the ID, it falls back to the first step; with an empty list, GetStep(First)
    ''' throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub ActivateUIStep(StepID As Long)
        Dim s As clsStep = GetStep(StepID)
        If Not IsNothing(s) Then
            Select Case UIStyle
                Case eUIStepStyles.Tabs : ActivateUIStep_Tabs(s)
                Case eUIStepStyles.Steps : ActivateUIStep_Steps(s)
            End Select
            CurrentStepID = s.StepID
        Else
            ' This resolves to the eStepPositions overload, which activates the first step by its
            ' ID, so the assignment below is already equal and raises nothing.
            ActivateUIStep(eStepPositions.First)
            CurrentStepID = GetStep(eStepPositions.First).StepID
        End If
    End Sub
    ''' <summary>
    ''' Attaches the panel to the step before activating it, so the new panel is the one shown; an
    ''' unknown ID gives Nothing and the assignment throws NullReferenceException.
    ''' </summary>
    Public Sub ActivateUIStep(StepID As Integer, Content As Panel)
        Dim s As clsStep = GetStep(StepID)
        s.StepContent = Content
        ActivateUIStep(StepID)
    End Sub
    Public Sub ActivateUIStep()
        ActivateUIStep(Me.CurrentStepID)
    End Sub
    ''' <summary>
    ''' The position is resolved against the current list order; for example, Next from the last
    ''' step returns the last step again.
    ''' </summary>
    Public Sub ActivateUIStep(Position As eStepPositions)
        ActivateUIStep(GetStep(Position).StepID)
    End Sub
    Private Sub ActivateUIStep_Steps(ThisStep As clsStep)
        ' The cast requires every control in flowSteps to be a Panel whose Tag is a clsStep; the
        ' matching header is highlighted and its content loaded, and all others are drawn
        ' inactive.
        For Each c As Panel In UcSteps1.flowSteps.Controls
            If CType(c.Tag, clsStep).Equals(ThisStep) Then
                HighlightUIStep(c)
                LoadStepContent(ThisStep.StepContent)
            Else
                NormalizeUIStep(c)
            End If
        Next
        With UcSteps1
            .panContent.BackColor = StepBackColor
            If ShowBorder Then
                .panContentBorder.BackColor = StepBorderColor
                .panContentBorder.Visible = True
            Else
                .panContentBorder.Visible = False
            End If
        End With
    End Sub
    Private Sub ActivateUIStep_Tabs(ThisStep As clsStep)
        ' Finds the page whose Tag is this step and replaces its controls with the step content;
        ' the selected tab itself is not changed here.
        For Each c As TabPage In TabControl1.TabPages
            If CType(c.Tag, clsStep).Equals(ThisStep) Then
                c.Controls.Clear()
                c.Controls.Add(ThisStep.StepContent)
            End If
        Next
    End Sub
    Private Sub LoadStepContent(p As Panel)
        With UcSteps1
            ' The content area holds one panel at a time, so the earlier content is removed first.
            .panContent.Controls.Clear()
            .panContent.Controls.Add(p)
        End With
    End Sub

    ''' <summary>
    ''' Updates only the data list; the new step shows after the next Rebuild.
    ''' </summary>
    Public Sub AddStep(newStep As clsStep)
        mSteps.Add(newStep)
        RaiseEvent StepAdded()
    End Sub
    Public Sub AddStep(newSteps As IEnumerable(Of clsStep))
        For Each s As clsStep In newSteps
            AddStep(s)
        Next
    End Sub
    ''' <summary>
    ''' Clears data only; tabs and headers remain until Rebuild, and CurrentStepID keeps its old
    ''' value.
    ''' </summary>
    Public Sub Clear()
        mSteps.Clear()
    End Sub
    Public Sub ClearSteps()
        Clear()
    End Sub
    ''' <summary>
    ''' The factories build a step without adding it to the list; a Nothing argument falls back to a
    ''' blank step.
    ''' </summary>
    Public Function CreateStep() As clsStep
        Return New clsStep
    End Function
    Public Function CreateStep(knownStep As clsStep) As clsStep
        If knownStep IsNot Nothing Then Return New clsStep(knownStep) Else Return CreateStep()
    End Function
    Public Function CreateStep(newStepContent As Panel) As clsStep
        If newStepContent IsNot Nothing Then Return New clsStep(newStepContent) Else Return CreateStep()
    End Function
    Private Sub InsertUISteps(s As clsStep)
        InsertUISteps(s, UIStyle)
    End Sub
    Private Sub InsertUISteps(s As clsStep, tempstyle As eUIStepStyles)
        Select Case tempstyle
            Case eUIStepStyles.Tabs : InsertUISteps_Tabs(s)
            Case eUIStepStyles.Steps : InsertUISteps_Steps(s)
        End Select
    End Sub
    ''' <summary>
    ''' With onlylast True, only the final step gets its UI; otherwise every step does, in list
    ''' order. An empty list inserts nothing.
    ''' </summary>
    Private Sub InsertUISteps(onlylast As Boolean)
        Dim tempstyle As eUIStepStyles = UIStyle
        If Steps.Count > 0 Then
            If onlylast Then
                InsertUISteps(Steps.Last, tempstyle)
            Else
                For Each s As clsStep In Steps
                    InsertUISteps(s, tempstyle)
                Next
            End If
        End If
    End Sub
    Private Sub InsertUISteps_Steps(s As clsStep)
        With UcSteps1.flowSteps.Controls
            Dim p As New Panel
            p = s.GetUIStepHeader(Me)
            ' Click is wired on the header and on each direct child, because a click on a child
            ' control does not reach the header's own Click; SetNewStepsIndex maps any of them
            ' back to the step.
            AddHandler p.Click, AddressOf SetNewStepsIndex
            For Each ctl As Control In p.Controls
                AddHandler ctl.Click, AddressOf SetNewStepsIndex
            Next
            ' Fixed header height; HighlightUIStep sizes the hide strip from it.
            p.Height = 50
            .Add(p)
        End With
    End Sub
    Private Sub InsertUISteps_Tabs(s As clsStep)
        With TabControl1.TabPages
            ' The page key is the StepID as text and the Tag is the step, which lets
            ' ActivateUIStep_Tabs and SetNewStepsIndex map a page back to its step.
            .Add(CStr(s.StepID), s.Caption)
            .Item(CStr(s.StepID)).Tag = s
        End With
    End Sub
    ''' <summary>
    ''' Removal uses list equality for clsStep; a step not in the list is ignored, but StepRemoved
    ''' is still raised.
    ''' </summary>
    Public Sub RemoveStep(item As clsStep)
        mSteps.Remove(item)
        RaiseEvent StepRemoved()
    End Sub
    Public Sub RemoveStep(index As Integer)
        ' The clamp works only from above: with 3 steps, index 7 becomes 2; with no steps it
        ' becomes -1, and negative indexes remove nothing.
        index = GetIndexWithinRange(index)
        If index >= 0 And mSteps.Count >= 0 Then
            RemoveStep(mSteps(index))
        End If
    End Sub
    Public Sub RemoveStep(index As Integer, count As Integer)
        If mSteps.Count > 0 And count > 0 Then
            index = GetIndexWithinRange(index)
            ' The whole range must fit; with 5 steps, index 3 and count 2 removes the last two,
            ' while count 3 removes nothing.
            If (index + count) <= mSteps.Count Then
                mSteps.RemoveRange(index, count)
                RaiseEvent StepRemoved()
            End If
        End If
    End Sub
    Public Sub RemoveStep(index As Integer, count As Integer, deleteall As Boolean)
        If mSteps.Count > 0 And count > 0 Then
            index = GetIndexWithinRange(index)
            ' When the range runs past the end and deleteall is set, the call repeats with the
            ' count trimmed to the end: with 5 steps, index 3 and count 4 becomes count 2,
            ' removing indexes 3 and 4.
            If IsStepsRangeValid(index, count) Then
                mSteps.RemoveRange(index, count)
                RaiseEvent StepRemoved()
            Else
                If deleteall Then
                    RemoveStep(index, mSteps.Count - index, deleteall)
                End If
            End If
        End If
    End Sub
    Public Sub RemoveStep(index As Integer, deleteall As Boolean)
        ' deleteall True removes only the step at index; False passes the full count with
        ' deleteall set, which trims the range and removes from index through the last step.
        If deleteall Then
            RemoveStep(index)
        Else
            RemoveStep(index, mSteps.Count, deleteall:=True)
        End If
    End Sub
    ''' <summary>
    ''' First and Last throw InvalidOperationException on an empty list.
    ''' </summary>
    Public Sub RemoveStep_First()
        RemoveStep(mSteps.First)
    End Sub
    Public Sub RemoveStep_Last()
        RemoveStep(mSteps.Last)
    End Sub
    ''' <summary>
    ''' Builds a new clsStep from the panel and removes that, so a step is removed only if clsStep
    ''' equality matches the new object to a listed step.
    ''' </summary>
    Private Sub RemoveStep(oldStepContent As Panel)
        If oldStepContent IsNot Nothing Then
            RemoveStep(New clsStep(oldStepContent))
        End If
    End Sub

    ''' <summary>
    ''' Relies on children 1 to 4 of the header being the border strips labelled below, with child 0
    ''' the header itself; a strip gets StepBorderColor only when ShowBorder and its own flag are
    ''' both set.
    ''' </summary>
    Private Sub ActivateStepBorder(p As Panel, ShowBorderLeft As Boolean, ShowBorderTop As Boolean, ShowBorderRight As Boolean, ShowBorderBottom As Boolean)
        With p
            If ShowBorder Then
                .Controls(1).BackColor = If(ShowBorderRight, StepBorderColor, Color.Transparent) 'right border
                .Controls(2).BackColor = If(ShowBorderLeft, StepBorderColor, Color.Transparent) 'left border
                .Controls(3).BackColor = If(ShowBorderBottom, StepBorderColor, Color.Transparent) 'bottom border
                .Controls(4).BackColor = If(ShowBorderTop, StepBorderColor, Color.Transparent) 'top border
            Else
                .Controls(1).BackColor = Color.Transparent 'right border
                .Controls(2).BackColor = Color.Transparent 'left border
                .Controls(3).BackColor = Color.Transparent 'bottom border
                .Controls(4).BackColor = Color.Transparent 'top border
            End If
        End With
    End Sub
    Private Sub HighlightUIStep(p As Panel)
        With UcSteps1.flowSteps
            With p
                .BackColor = StepBackColor
                .Controls(0).BackColor = StepBackColor 'panHeader
                .Controls(0).ForeColor = StepFontColor
                .Margin = New Padding(0)
                .Padding = New Padding(0)
                ' The active header gets a 5 percent left margin and fills the rest; with
                ' flowSteps 200 wide, the margins are 10 left and 2 top and bottom (CInt rounds
                ' 2.5 to even) and the width is 190, against 20 and 180 for inactive headers.
                .Margin = New Padding(CInt(UcSteps1.flowSteps.Width * 0.05), CInt(UcSteps1.flowSteps.Width * 0.0125), 0, CInt(UcSteps1.flowSteps.Width * 0.0125))
                .Width = CInt(UcSteps1.flowSteps.Width - .Margin.Left)
            End With
            With UcSteps1.panContentBorderHide
                .BackColor = StepBackColor
                .Visible = True
                ' A strip in the active color sits level with the header, inset 2 pixels at top
                ' and bottom and shifted down by the menu header height, across the full parent
                ' width; with the header's right border off, header and content read as one area.
                .Location = New Point(0, p.Location.Y + 2 + UcSteps1.panMenuHeader.Height)
                .Height = p.Height - 4
                .Width = .Parent.Width
            End With
            ActivateStepBorder(p, ShowBorderLeft:=True, ShowBorderTop:=True, ShowBorderRight:=False, ShowBorderBottom:=True)
        End With
    End Sub
    Private Sub NormalizeUIStep(p As Panel)
        With UcSteps1.flowSteps
            With p
                .BackColor = InactiveStepBackColor
                .Controls(0).BackColor = InactiveStepBackColor 'panHeader
                .Controls(0).ForeColor = InactiveStepFontColor
            End With
            p.Margin = New Padding(0)
            p.Padding = New Padding(0)
            ' Inactive headers use twice the active left margin and have all borders off.
            p.Margin = New Padding(CInt(.Width * 0.1), CInt(.Width * 0.0125), 0, CInt(.Width * 0.0125))
            p.Width = CInt(UcSteps1.flowSteps.Width - p.Margin.Left)
            ActivateStepBorder(p, ShowBorderLeft:=False, ShowBorderTop:=False, ShowBorderRight:=False, ShowBorderBottom:=False)
        End With
    End Sub
    Private Sub ClearUISteps()
        ' Both hosts are cleared, so a style switch leaves no stale pages or headers in the hidden
        ' one.
        TabControl1.TabPages.Clear()
        UcSteps1.flowSteps.Controls.Clear()
    End Sub
    Friend Function GetStep(StepID As Long) As clsStep
        ' Returns Nothing when no step has this ID; with duplicate IDs, the first in list order
        ' wins.
        Return mSteps.Find(Function(value) value.StepID = StepID)
    End Function
    ''' <summary>
    ''' Before and Next clamp at the ends. When the current ID is not found, IndexOf gives -1, so
    ''' both Before and Next return index 0. Current returns Nothing instead of throwing, while the
    ''' other positions throw ArgumentOutOfRangeException on an empty list.
    ''' </summary>
    Private Function GetStep(Position As eStepPositions) As clsStep
        Select Case Position
            Case eStepPositions.Current : Return mSteps.Find(Function(value) value.StepID = CurrentStepID)
            Case eStepPositions.First : Return mSteps.Item(0)
            Case eStepPositions.Before
                Dim p As clsStep = mSteps.Find(Function(value) value.StepID = CurrentStepID)
                Dim i As Integer = mSteps.IndexOf(p)
                If i > 0 Then Return mSteps.Item(i - 1) Else Return mSteps.Item(0)
            Case eStepPositions.Next
                Dim p As clsStep = mSteps.Find(Function(value) value.StepID = CurrentStepID)
                Dim i As Integer = mSteps.IndexOf(p)
                If i < mSteps.Count - 1 Then Return mSteps.Item(i + 1) Else Return mSteps.Item(mSteps.Count - 1)
            Case eStepPositions.Last : Return mSteps.Item(mSteps.Count - 1)
            Case Else : Return mSteps.Item(0)
        End Select
    End Function

    Public Sub ActivateStyleControl()
        Select Case UIStyle
            Case eUIStepStyles.Tabs
                ActivateStyleControl(TabControl1)
                DeactivateStyleControl(UcSteps1)
            Case eUIStepStyles.Steps
                ActivateStyleControl(UcSteps1)
                DeactivateStyleControl(TabControl1)
        End Select
    End Sub
    ''' <summary>
    ''' The host and its parent fill their containers and the host takes the parent's back color;
    ''' BringToFront lifts it above the hidden host.
    ''' </summary>
    Private Sub ActivateStyleControl(c As Control)
        With c
            .Visible = True
            .BringToFront()
            If Not IsNothing(.Parent) Then
                .Parent.Dock = DockStyle.Fill
                .BackColor = .Parent.BackColor
            End If
            .Dock = DockStyle.Fill
            .Margin = New Padding(0)
            .Padding = New Padding(0)
        End With
    End Sub
    Private Sub DeactivateStyleControl(c As Control)
        With c
            c.Visible = False
        End With
    End Sub

    ''' <summary>
    ''' Order matters: the UI is cleared, rebuilt from mSteps in the current style, and then the
    ''' matching host is shown. No step is activated here, so content appears only after
    ''' ActivateUIStep.
    ''' </summary>
    Public Sub Rebuild()
        ClearUISteps()
        InsertUISteps(onlylast:=False)
        ActivateStyleControl()
    End Sub
    ''' <summary>
    ''' Resolves a clicked header part or a tab change to its step. A Panel inside a Panel is a
    ''' header child, so the parent's Tag is used; a top-level header carries the step itself; a
    ''' Label uses its parent's Tag. Other sender types break into the debugger when WSStart.IstIde
    ''' is true. Setting CurrentStepID then triggers activation through the event chain.
    ''' </summary>
    Public Sub SetNewStepsIndex(sender As Object, e As EventArgs)
        Dim s As clsStep = Nothing
        Select Case sender.GetType
            Case GetType(Panel)
                If CType(sender, Panel).Parent.GetType = GetType(Panel) Then
                    s = CType(CType(CType(sender, Panel).Parent, Panel).Tag, clsStep)
                Else
                    s = CType(CType(sender, Panel).Tag, clsStep)
                End If
            Case GetType(Label)
                s = CType(CType(CType(sender, Label).Parent, Panel).Tag, clsStep)
            Case GetType(TabControl)
                If UIStyle = eUIStepStyles.Tabs Then
                    s = CType(CType(sender, TabControl).TabPages(CType(sender, TabControl).SelectedIndex).Tag, clsStep)
                End If
            Case Else
                If WSStart.IstIde Then Debugger.Break()
        End Select
        If Not IsNothing(s) Then
            CurrentStepID = s.StepID
        End If
    End Sub
    Public Sub SetUIColorStyle()
        Select Case UIColorStyle
            ' Default is rewritten to Normal; that setter raises UIColorStyleChanged, which
            ' already applies Normal and rebuilds, and the recursive call then applies Normal once
            ' more.
            Case eUIColorStyles.Default : UIColorStyle = eUIColorStyles.Normal : SetUIColorStyle()
            Case eUIColorStyles.Normal
                StepBackColor = WSColor.WSColor.Blau25
                InactiveStepBackColor = WSColor.WSColor.Dunkelblau50
                Me.BackColor = WSColor.WSColor.Blau75
                StepFontColor = Color.Black
                InactiveStepFontColor = Color.Black
                StepBorderColor = Color.White
            Case eUIColorStyles.Dark
                StepBackColor = WSColor.WSColor.Dunkelblau
                InactiveStepBackColor = WSColor.WSColor.Hellblau
                Me.BackColor = WSColor.WSColor.Blau
                StepFontColor = Color.White
                InactiveStepFontColor = Color.Black
                StepBorderColor = Color.White
            ' This differs from Normal only in the inactive font color, white instead of black.
            Case eUIColorStyles.Light
                StepBackColor = WSColor.WSColor.Blau25
                InactiveStepBackColor = WSColor.WSColor.Dunkelblau50
                Me.BackColor = WSColor.WSColor.Blau75
                StepFontColor = Color.Black
                InactiveStepFontColor = Color.White
                StepBorderColor = Color.White
        End Select
    End Sub

    Private Function GetIndexWithinRange(index As Integer) As Integer
        ' Only indexes above Count - 1 are clamped, to Count - 1; negative indexes pass through
        ' unchanged.
        Return If(index <= mSteps.Count - 1, index, mSteps.Count - 1)
    End Function
    Private Function IsStepsRangeValid(index As Integer, count As Integer) As Boolean
        ' True when the range ends at or before the list end; a negative index is not rejected
        ' here.
        Return (index + count) <= mSteps.Count
    End Function

    ''' <summary>
    ''' Tab changes go through the same resolver as header clicks.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        SetNewStepsIndex(sender, e)
    End Sub

End Class
