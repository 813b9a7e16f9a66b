''' <summary>
''' Form that hosts a single WSFormUC control and forwards nearly everything to it: the iWSComponent
''' members, the window-position and font flags, the print, file and version calls, and the Load,
''' Shown, Activated, FormClosing, FormClosed, KeyDown and resize events. The control must be set
''' before any of these run, because the forwards use mFormUC without a null check; only Name falls
''' back to the form itself. The control steers the form back through its CloseForm and HideForm
''' events. Show is blocked at compile time, so callers go through Go, which the control answers.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> Public Class WSFormForUC
    Inherits WSFormBase

    Public Sub New()

        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub


    ''' <summary>
    ''' WithEvents attaches CloseForm and HideForm whenever the field is assigned, whether through
    ''' AddWSFormUC or the FormUC setter.
    ''' </summary>
    Private WithEvents mFormUC As WSFormUC


    ''' <summary>
    ''' Hides the base Schliessen, so the form does not Dispose itself here; the name is handed to
    ''' the control through clsRtm.ReflectionValue and the result is discarded.
    ''' </summary>
    Public Sub Schliessen()

        Dim ReturnValue As Object = clsRtm.ReflectionValue(mFormUC, "Schliessen")
    End Sub


    Public Overrides Property NoWindowPos() As Boolean
        Get
            'Gibt an, ob die Window-Größe und Position
            'dieses Fensters gespeichert und beim Wiederauffinden
            'eingestellt werden sollen oder nicht
            Return mFormUC.NoWindowPos
        End Get
        Set(ByVal value As Boolean)
            mFormUC.NoWindowPos = value
        End Set
    End Property

    Public Shadows Property Name As String

        Get
            If Not mFormUC Is Nothing Then
                Return mFormUC.Name
            Else
                Return MyBase.Name
            End If
        End Get
        Set(value As String)
            If Not mFormUC Is Nothing Then
                mFormUC.Name = value
            Else
                MyBase.Name = value
            End If

        End Set
    End Property


    ''' <summary>
    ''' An empty or Nothing RegistryName on the control falls back to its Name. Example:
    ''' RegistryName "" and Name "ucX" give "ucX". The setter writes only to the control, so setting
    ''' "" brings the Name fallback back.
    ''' </summary>
    Public Overrides Property RegistryName() As String

        Get
            Dim LinkValue As String
            LinkValue = mFormUC.RegistryName
            If Len(LinkValue) = 0 Then
                LinkValue = mFormUC.Name
            End If
            Return LinkValue
        End Get
        Set(ByVal value As String)
            mFormUC.RegistryName = value
        End Set
    End Property


    Public Overrides ReadOnly Property ID() As ProgItem

        Get
            'Bei UCs ist die ID immer evtl. von der Formid verschieden, da es vorkommen kann,
            'dass verschiedene UCs auf einem WSForm laufen.
            Return mFormUC.ID
        End Get
    End Property



    Default Public Overrides ReadOnly Property Value(ValType As String) As Object
        Get

            Return mFormUC.Value(ValType)
        End Get
    End Property

    Public Overrides ReadOnly Property Wert(ValType As String) As Double
        Get

            Return mFormUC.Wert(ValType)
        End Get
    End Property

    ''' <summary>
    ''' The error flag makes a call compile only through a base-typed reference, which then reaches
    ''' Form.Show because Shadows is not virtual.
    ''' </summary>
    <Obsolete("Darf nicht benutzt werden. Statt dessen 'Go' benutzen.", True)>
    Public Shadows Sub Show()

    End Sub

    ''' <summary>
    ''' The control's result is returned as is; the base Go (owner assignment and Show) is not run.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As System.Windows.Forms.DialogResult
        Return mFormUC.Go(GoParams)
    End Function

    ''' <summary>
    ''' The same FormClosingEventArgs is passed on, so the control can cancel the close by setting
    ''' e.Cancel.
    ''' </summary>
    Private Sub WSFormForUC_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        mFormUC.OnFormClosing(sender, e)
    End Sub

    Private Sub WSFormForUC_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        mFormUC.OnShown(sender, e)
    End Sub

    Public Property FormUC() As WSFormUC
        Get
            Return mFormUC
        End Get
        Set(ByVal value As WSFormUC)
            mFormUC = value
        End Set
    End Property

    Public Overrides ReadOnly Property [Object](ObjType As String) As Object
        Get
            Return mFormUC.Object(ObjType)
        End Get
    End Property


    ''' <summary>
    ''' The base call is kept only to set StandardMinHeight; its 0 is discarded. MinWidth is not
    ''' forwarded and stays at the base 0.
    ''' </summary>
    Public Overrides Function MinHeight() As Integer
        MyBase.MinHeight()

        Return mFormUC.MinHeight
    End Function

    Public Overrides Function FileCaps() As WSStart.FileCapabilities
        Return mFormUC.FileCaps
    End Function

    Public Overrides Sub FileOperation(Prog_ID As WSStart.FileOp)
        mFormUC.FileOperation(Prog_ID)
    End Sub

    Public Overrides Sub Drucken(OwnerObject As IWin32Window, Preview As Boolean, NoGUI As Boolean)
        mFormUC.Drucken(OwnerObject, Preview, NoGUI)
    End Sub

    Public Overrides Function GUI_Extras(Main As frmMain) As Boolean
        Return mFormUC.GUI_Extras(Main)
    End Function

    Public Overrides Property NoFontChange As Boolean
        Get
            Return mFormUC.NoFontChange
        End Get
        Set(value As Boolean)
            mFormUC.NoFontChange = value
        End Set
    End Property

    Public Overrides Property FormFontSizeDone As Boolean
        Get
            Return mFormUC.FormFontSizeDone
        End Get
        Set(value As Boolean)
            mFormUC.FormFontSizeDone = value
        End Set
    End Property

    Private Sub WSFormForUC_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mFormUC.OnLoad(sender, e)
    End Sub

    Private Sub WSFormForUC_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        mFormUC.OnFormClosed(sender, e)
    End Sub

    Private Sub WSFormForUC_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        mFormUC.OnActivated(sender, e)
    End Sub

    Public Overrides Function Version() As String
        Return mFormUC.Version
    End Function

    ''' <summary>
    ''' Unlike the FormUC setter, this also puts the control into Controls, so it becomes visible on
    ''' the form.
    ''' </summary>
    Public Sub AddWSFormUC(FormUC As WSFormUC)
        mFormUC = FormUC
        Me.Controls.Add(mFormUC)
    End Sub

    ''' <summary>
    ''' Close raises FormClosing, which is forwarded back to the control, so the control still gets
    ''' a chance to cancel its own request.
    ''' </summary>
    Private Sub mFormUC_CloseForm() Handles mFormUC.CloseForm
        Me.Close()
    End Sub

    Private Sub mFormUC_HideForm() Handles mFormUC.HideForm
        ' A modal form that is hidden ends its ShowDialog; the control stays for the caller.
        Me.Hide()
    End Sub


    Private Sub WSFormForUC_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        mFormUC.PerformKeydown(sender, e)
    End Sub

    ''' <summary>
    ''' The base ResizeBegin handler also runs and switches anti-flicker off. Resizing on the
    ''' control stays True until ResizeEnd.
    ''' </summary>
    Private Sub WSFormForUC_ResizeBegin(sender As Object, e As EventArgs) Handles MyBase.ResizeBegin
        mFormUC.Resizing = True
    End Sub

    Private Sub WSFormForUC_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd
        mFormUC.Resizing = False
    End Sub

    Public ReadOnly Property GoParams As GoParams
        Get
            Return mFormUC.GoParams
        End Get
    End Property


End Class
