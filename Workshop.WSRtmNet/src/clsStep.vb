' Holds one step or tab of a tabbed or wizard dialog: its ID, caption, tooltip, content panel, a
' free Tag and a validation flag. The filling constructors chain into the four-argument one, and
' the panel constructor can then take ID, caption and tooltip from a clsStep stored in the panel's
' Tag. GetUIStepHeader builds a bordered header panel whose Tag points back to this step, and
' SetToolTip attaches the tooltip through the owning WSTabbedDialog.
Imports System.Runtime.InteropServices

''' <summary>
''' Stellt einen Wizzardschritt/Register in einem TabbedDialog/WizzardDialog dar
''' </summary>
<ComVisible(False)>
Public Class clsStep : Inherits WSDispose
    ''' <summary>
    ''' Thickness in pixels of the top and bottom border strips built by GetUIStepHeader;
    ''' BorderWidth is the width of the left and right strips.
    ''' </summary>
    Public Const BorderHeight As Integer = 2
    Public Const BorderWidth As Integer = 2
    Private ReadOnly mCaption As String
    Private ReadOnly mIndex As Integer
    Private mStepContent As Panel ' Control
    Private ReadOnly mStepID As Long
    Private ReadOnly mTooltipText As String
    Private mValidateOK As Boolean
    Private mTag As Object 

    Public Property Tag As Object
        Get
            Return Me.mTag
        End Get
        Set(value As Object)
            Me.mTag = value
        End Set
    End Property
    Public Sub New(StepID As Long, Caption As String)
        Me.New(StepID, Caption, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Tag alias Step selbst
    ''' </summary>
    Public Sub New(StepID As Long, Caption As String, Tag As Object)
        ' Tooltip and content stay Nothing here, and the tag is set after chaining because the
        ' four-argument constructor has no tag parameter.
        Me.New(StepID, Caption, Nothing, Nothing)
        Me.Tag = Tag
    End Sub

    Public Sub New(StepID As Long, Caption As String, Tooltiptext As String)
        Me.New(StepID, Caption, Tooltiptext, Nothing)
    End Sub

    Public Sub New(StepContent As Panel)
        ' A Nothing StepContent fails on the Tag check below with a NullReferenceException; the
        ' ReadOnly fields may still be reassigned because this is a constructor, so the Tag step's
        ' values replace the 0 and Nothing set by the chained call.
        Me.New(0, Nothing, Nothing, StepContent)
        'falls Steps aus dem Designer der TabbedDialoge heraus übernommen werden
        If TypeOf StepContent.Tag Is clsStep Then
            mStepID = CType(StepContent.Tag, clsStep).StepID
            mCaption = CType(StepContent.Tag, clsStep).Caption
            mTooltipText = CType(StepContent.Tag, clsStep).TooltipText
        End If
    End Sub


    Public Sub New(newStep As clsStep)
        ' Both steps share the same StepContent panel instance, and Tag and ValidateOK are not
        ' carried over.
        Me.New(newStep.StepID, newStep.Caption, newStep.TooltipText, newStep.StepContent)
    End Sub

    Public Sub New(StepID As Long, Caption As String, Tooltiptext As String, StepContent As Panel)
        MyBase.New()
        mStepID = StepID
        mCaption = Caption
        mTooltipText = Tooltiptext
        mStepContent = StepContent
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub


    Public ReadOnly Property Caption As String
        Get
            Return mCaption
        End Get
    End Property


    Public Property StepContent As Panel
        Get
            Return mStepContent
        End Get
        Set(value As Panel)
            mStepContent = value
        End Set
    End Property

    Public ReadOnly Property StepID As Long
        Get
            Return mStepID
        End Get
    End Property

    Public ReadOnly Property TooltipText As String
        Get
            Return mTooltipText
        End Get
    End Property

    Public Property ValidateOK As Boolean
        Get
            Return mValidateOK
        End Get
        Set(value As Boolean)
            mValidateOK = value
        End Set
    End Property

    ''' <summary>
    '''     Darstellung als Befehlsarten Key/Header im Automatik- Layout
    ''' </summary>
    ''' <remarks>Caption als Label / Caption als Icon und Textfärbung bzw. Hintergrund anders als Head </remarks>
    Public Function GetUIStepHeader(ByRef c As wsTabControl) As Panel
        Dim StepKey As New Panel
        Dim lblStepKey As New Label
        Dim pnlStepLeft As New Panel
        Dim pnlStepTop As New Panel
        Dim pnlStepRight As New Panel
        Dim pnlStepBottom As New Panel
        With pnlStepLeft
            .Width = BorderWidth
            .Dock = DockStyle.Left
        End With
        With pnlStepTop
            .Height = BorderHeight
            .Dock = DockStyle.Top
        End With
        With pnlStepRight
            .Width = BorderWidth
            .Dock = DockStyle.Right
        End With
        With pnlStepBottom
            .Height = BorderHeight
            .Dock = DockStyle.Bottom
        End With
        With lblStepKey
            .Text = Caption
            .Location = New Point(10, 10)
        End With

        ' The top and bottom strips are added last, and WinForms docks the last-added control
        ' first, so they span the full width while the left and right strips fit between them; Tag
        ' = Me lets code holding the header find its step.
        With StepKey
            .Controls.Add(lblStepKey)
            .Controls.Add(pnlStepRight)
            .Controls.Add(pnlStepLeft)
            .Controls.Add(pnlStepBottom)
            .Controls.Add(pnlStepTop)
            .Tag = Me
        End With

        Return StepKey
    End Function

    Private Sub clsStep_DisposeWS() Handles Me.DisposeWS
    End Sub

    Friend Sub SetToolTip(p As Panel, ByRef c As wsTabControl)
        ' CType throws InvalidCastException unless the tab control's parent is a WSTabbedDialog.
        Dim tod As WSTabbedDialog = CType(c.Parent, WSTabbedDialog)
        tod.ToolTipIntern.SetToolTip(p, Me.TooltipText)
    End Sub

End Class
