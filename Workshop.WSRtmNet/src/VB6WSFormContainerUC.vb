Imports System.Runtime.InteropServices

''' <summary>
''' These ids form the COM identity that registered legacy clients refer to, so they must stay
''' stable.
''' </summary>
<ComClass(VB6WSFormContainerUC.ClassId, VB6WSFormContainerUC.InterfaceId, VB6WSFormContainerUC.EventsId)>
<ComVisible(True)>
Public Class VB6WSFormContainerUC
    Inherits WsUserControl

    Public Event CloseForm()

#Region "VB6MigrationHelpers"

    ''' <summary>
    ''' Resource id of the toolbox bitmap passed to ComRegistration at registration time.
    ''' </summary>
    Private Shadows Const BITMAPID As Int32 = 101

#Region "ComClass"
    Public Const ClassId As String = "3015a963-c1f7-4009-aaee-211a52452546"
    Public Const InterfaceId As String = "0a13fedb-dde7-4c3c-8fa3-d7ece0b0b485"
    Public Const EventsId As String = "b9461e9f-cd2b-4532-b5d6-9d1b3b551ff4"

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    <ComRegisterFunction()>
    Private Shared Sub Register(ByVal t As Type)
        ComRegistration.RegisterControl(t, BITMAPID)
    End Sub

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    <ComUnregisterFunction()>
    Private Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub

#End Region


#Region "Events"

    ''' <summary>
    ''' Parameterless events so COM clients receive plain Click and DblClick through the events
    ''' interface.
    ''' </summary>
    Public Shadows Event Click()
    Public Shadows Event DblClick()

    ''' <summary>
    ''' Handles the Click event for the InteropUserControl.
    ''' </summary>
    ''' <param name="sender">The source of the event. </param>
    ''' <param name="e">The EventArgs associated with the event.</param>
    Private Sub InteropUserControl_Click(sender As Object, e As EventArgs) Handles MyBase.Click
        RaiseEvent Click()
    End Sub

    ''' <summary>
    ''' Handles the DoubleClick event for the InteropUserControl.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The EventArgs associated with the event.</param>
    Private Sub InteropUserControl_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
        RaiseEvent DblClick()
    End Sub

#End Region


#Region "PropertyWrappers"

    ''' <summary>
    ''' Sets or retrieves if the User Control is visible.
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Shadows Property Visible() As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets or retrieves a value indicating whether this User Control responds to
    ''' user interaction.
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Shadows Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' *This property is only for migration compatibility and should not be used 
    ''' in new code*.
    ''' </summary>
    ''' <returns>Integer</returns>
    ''' <remarks>*This property is provided for migration compatibility and should 
    ''' not be used in new code*.</remarks>
    Public Property ForegroundColor() As Integer
        Get
            ' COM clients exchange OLE colour integers. They are converted to and from Color on
            ' every access.
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(ByVal Value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(Value)
        End Set
    End Property

    ''' <summary>
    ''' Sets or retrieves the background color of the object.
    ''' </summary>
    ''' <returns>int type</returns>
    Public Property BackgroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(ByVal Value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(Value)
        End Set

    End Property

    ''' <summary>
    ''' *This property is not supported and should not be used*.
    ''' </summary>
    ''' <returns>Nothing</returns>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Public Overrides Property BackgroundImage() As System.Drawing.Image
        Get
            ' The getter always returns Nothing and the setter always clears the base image.
            Return Nothing
        End Get
        Set(ByVal Value As System.Drawing.Image)
            If Value IsNot Nothing Then
                MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If
            MyBase.BackgroundImage = Nothing
        End Set

    End Property

#End Region

#Region "MethodOverrides"

    ''' <summary>
    ''' Forces a complete repaint of the object.
    ''' </summary>
    Public Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub
#End Region

#End Region

    Private Sub UserControl_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        Me.LostFocus

        ' Do validation on the control hosted by this User Control, if necessary.
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub


    Public Sub New()
        MyBase.New()
        InitializeComponent()
        OnCreateControl()


    End Sub

    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Const WM_SETFOCUS As Integer = 7
        Const WM_PARENTNOTIFY As Integer = 528
        Const WM_LBUTTONDOWN As Integer = 513
        Const WM_RBUTTONDOWN As Integer = 516
        Const WM_DESTROY As Integer = 2

        ' Only the first matching case runs. Every message, including WM_DESTROY, is still passed
        ' to MyBase.WndProc afterwards.
        Select Case True
            ' A COM host can give focus without raising Enter, so Enter is raised here.
            Case m.Msg = WM_SETFOCUS
                OnEnter(New EventArgs())
                Exit Select
            ' A mouse click on a child raises Enter only if focus is not already inside, so Enter
            ' is not raised twice.
            Case m.Msg = WM_PARENTNOTIFY AndAlso _
                (m.WParam.ToInt32() = WM_LBUTTONDOWN OrElse m.WParam.ToInt32() = WM_RBUTTONDOWN)
                If Not ContainsFocus Then
                    OnEnter(New EventArgs())
                End If
                Exit Select
            ' The guard keeps Dispose from being entered again while the control is already
            ' disposing.
            Case m.Msg = WM_DESTROY AndAlso Not (Me.IsDisposed OrElse Me.Disposing)
                'End of the line. Not much use continueing.
                MyBase.Dispose()
                Exit Select
        End Select
        MyBase.WndProc(m)

    End Sub

    ''' <summary>
    ''' Every directly added child gets ValidationHandler, so validation runs inside the control
    ''' rather than through the COM host.
    ''' </summary>
    Private Sub InteropUserControl_ControlAdded(sender As Object, e As ControlEventArgs) Handles Me.ControlAdded
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
    End Sub


    ''' <summary>
    ''' Validation is a special case, we handle this internally, notify the container with the Lost focus 
    ''' event and then reset focus to the control if validation was cancelled.
    ''' </summary>
    Friend Sub ValidationHandler(sender As Object, e As EventArgs)
        ' Acts only once focus has left the whole container. Leave is always raised, and
        ' validation only when CausesValidation is set. A cancelled validation puts focus back on
        ' ActiveControl, and otherwise Validated follows.
        If Not (Me.ContainsFocus) Then
            Me.OnLeave(e)

            If Me.CausesValidation Then
                Dim ev As New System.ComponentModel.CancelEventArgs
                Me.OnValidating(ev)
                If ev.Cancel AndAlso Not (Me.ActiveControl Is Nothing) Then
                    Me.ActiveControl.Focus()
                Else
                    Me.OnValidated(e)
                End If
            End If
        End If
    End Sub

    Public WriteOnly Property SetWSFormUC As WSFormUC
        Set(value As WSFormUC)
            ' Nothing is ignored. Dock is set after adding, so the hosted form fills the
            ' container.
            If value IsNot Nothing Then
                FormUC = value
                Me.Controls.Add(FormUC)
                FormUC.Dock = DockStyle.Fill
            End If
        End Set
    End Property

    ''' <summary>
    ''' WithEvents so that CloseForm from the hosted form can be forwarded to COM clients.
    ''' </summary>
    Private WithEvents FormUC As WSFormUC

    <ComVisible(True)>
    Public Enum eUnloadmode
        ''' <summary>
        ''' The values mirror the legacy unload-mode numbers that the host passes to FormClosing.
        ''' </summary>
        FormControlMenu = 0 '           User clicked Close on Control menu. 
        FormCode = 1 '  Unload statement was invoked from code. 
        AppWindows = 2 '        Windows is shutting down. 
        AppTaskManager = 3 '    Task Manager is closing the application. 
        FormMDIForm = 4 '       MDI child form is closing because the MDI form is closing. 
        FormOwner = 5 ' Owner form is closing. 
    End Enum


    Public ReadOnly Property [WSFormUC] As WSFormUC
        Get
            Return FormUC
        End Get
    End Property

    ''' <summary>
    ''' Cancel is passed in from the host, may be changed by the hosted form's handler, and is
    ''' written back. Throws if no WSFormUC has been set. The sender is Nothing.
    ''' </summary>
    Public Sub FormClosing(ByRef Cancel As Boolean, Unloadmode As eUnloadmode)
        Dim e As FormClosingEventArgs = New FormClosingEventArgs(UnloadModeToCloseReason(Unloadmode), Cancel)
        FormUC.OnFormClosing(Nothing, e)
        Cancel = e.Cancel
    End Sub


    Private Function UnloadModeToCloseReason(ByVal Unloadmode As eUnloadmode) As System.Windows.Forms.CloseReason
        ' Values outside the enum map to CloseReason.None.
        Dim b As CloseReason = CloseReason.None
        Select Case Unloadmode
            ' Both the control menu and code map to UserClosing.
            Case eUnloadmode.FormControlMenu, eUnloadmode.FormCode
                b = CloseReason.UserClosing
            Case eUnloadmode.AppWindows
                b = CloseReason.WindowsShutDown
            Case eUnloadmode.AppTaskManager
                b = CloseReason.TaskManagerClosing
            Case eUnloadmode.FormMDIForm
                b = CloseReason.MdiFormClosing
            Case eUnloadmode.FormOwner
                b = CloseReason.FormOwnerClosing
        End Select

        Return b
    End Function

    Private Sub FormUC_CloseForm() Handles FormUC.CloseForm
        RaiseEvent CloseForm()
    End Sub

    Private Sub WSFormContainerUC_DisposeWS() Handles Me.DisposeWS

    End Sub


End Class
