''' <summary>
''' Base form for the workshop components: the constructor turns on the anti-flicker extended style,
''' fixes a manual start position and switches off autoscaling, and CreateParams applies that style
''' until the user first starts a resize. Shown and FormClosed track whether the form is on screen,
''' and Hide records that it was called. The overridable members (Go, Version, FileCaps, Drucken,
''' FileOperation, GUI_Extras, MenuVerteiler and the iWSComponent properties) return defaults that
''' derived forms replace. The Owner property holds an arbitrary object that Go fills and that
''' Version reads.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> Public Class WSFormBase
    Inherits System.Windows.Forms.Form
    Implements iWSComponent

#Region "WSRtms original form enhancements and changes"
    ''' <summary>
    ''' Raised only by CallDisposeEvent; a handler keeps the round open by setting Cancel to True.
    ''' </summary>
    Public Event DisposeWS(sender As Object, ByRef Cancel As Boolean)

    ''' <summary>
    ''' Set once a DisposeWS round ends without a cancel; after that, CallDisposeEvent raises
    ''' nothing more.
    ''' </summary>
    Private mDisposeCalled As Boolean
    Private mCancelDispose As Boolean

    Private mOwner As Object 'Owner object for this form

    ''' <summary>
    ''' -1 means "not captured yet"; the first CreateParams read replaces it.
    ''' </summary>
    Private mOriginalExStyle As Integer = -1
    ''' <summary>
    ''' Read by CreateParams. The constructor turns it on and ResizeBegin turns it off; only
    ''' ToggleAntiFlicker turns it back on.
    ''' </summary>
    Private mEnableAntiFlicker As Boolean
    Private mNoWindowPos As Boolean
    Private mRegistryname As String
    Private mMDIRectangle As Rectangle
    Private mLoaded As Boolean
    Private mSavedWindowPos As Boolean

    Private mNoFontChange As Boolean
    Private mFormFontSizeDone As Boolean
    Public FRMRELEASE As String
    Public FRMDATE As String
    Public FRMERSTELLTVON As String

    ''' <summary>
    ''' Set True by the base MinHeight and MinWidth, so a caller can tell that the default 0 came
    ''' from here and not from an override that skips the base call.
    ''' </summary>
    Public StandardMinHeight As Boolean
    Public StandardMinWidth As Boolean

    ''' <summary>
    ''' Anti-flicker is enabled before InitializeComponent, so the first CreateParams read already
    ''' adds the bit. With a Manual StartPosition, the Location set by the caller is used as is.
    ''' </summary>
    Public Sub New()

        ToggleAntiFlicker(True)

        StartPosition = FormStartPosition.Manual

        WSGrundeinstellungen()
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Public Sub WSGrundeinstellungen()
        AutoScaleMode = Windows.Forms.AutoScaleMode.None
    End Sub

    Public Sub ToggleAntiFlicker(ByVal Enable As Boolean)
        mEnableAntiFlicker = Enable
    End Sub

    Public Overridable Function MinHeight() As Integer
        StandardMinHeight = True
        Return 0
    End Function

    Public Overridable Function MinWidth() As Integer
        StandardMinWidth = True
        Return 0
    End Function

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            ' Captured on the first read only, before any bit is added. The Else branch keeps
            ' the style the base reports now, without the anti-flicker bit.
            If mOriginalExStyle = -1 Then
                mOriginalExStyle = MyBase.CreateParams.ExStyle
            End If
            Dim cp As CreateParams = MyBase.CreateParams
            ' The bit is added only at run time while enabled. Otherwise it is cleared, even if
            ' the base style already carried it.
            If clsRtm.WSDesignMode(Me) = False AndAlso mEnableAntiFlicker Then
                cp.ExStyle = (cp.ExStyle Or 33554432)
            Else
                cp.ExStyle = (cp.ExStyle And Not 33554432)
            End If
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' The static mDisposing flag makes a nested call from inside a DisposeWS handler return at
    ''' once. mCancelDispose is reset to False before raising, so a handler must set it to cancel.
    ''' Example: the first call is cancelled, so mDisposeCalled stays False; the second is not, so
    ''' it becomes True; a third call raises nothing.
    ''' </summary>
    Private Sub CallDisposeEvent()
        Static mDisposing As Boolean
        If Not mDisposing Then
            mDisposing = True
            If mDisposeCalled = False Then
                mCancelDispose = False
                RaiseEvent DisposeWS(Me, mCancelDispose)
                If mCancelDispose = False Then
                    mDisposeCalled = True
                End If
            End If
            mDisposing = False
        End If
    End Sub

    ''' <summary>
    ''' Sends the key through OnKeyDown, so KeyDown handlers and overrides run; sender is not used.
    ''' </summary>
    Public Sub PerformKeydown(sender As Object, e As KeyEventArgs)
        OnKeyDown(e)
    End Sub

    ''' <summary>
    ''' CreateParams is only read when a window handle is created, so this changes the style only
    ''' for later handles, not for the current window.
    ''' </summary>
    Private Sub WSFormBase_ResizeBegin(sender As Object, e As EventArgs) Handles MyBase.ResizeBegin
        ToggleAntiFlicker(False)
    End Sub

    ''' <summary>
    ''' FormLoaded is True from Shown until FormClosed, so it is still False while Load runs.
    ''' </summary>
    Private Sub WSFormBase_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        mLoaded = False
    End Sub

    Private Sub WSFormBase_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        mLoaded = True
    End Sub

    Private Sub WSFormBase_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Subclass.HookForm(Me)
    End Sub

    Public ReadOnly Property FormLoaded() As Boolean
        Get
            Return mLoaded
        End Get
    End Property

    Public Property MDIRectangle() As Rectangle
        Get
            Return mMDIRectangle
        End Get
        Set(ByVal Value As Rectangle)
            mMDIRectangle = Value
        End Set
    End Property

    Public Overridable Property NoWindowPos() As Boolean
        Get
            'Gibt an, ob die Window-Größe und Position
            'dieses Fensters gespeichert und beim Wiederauffinden
            'eingestellt werden sollen oder nicht
            Return mNoWindowPos
        End Get
        Set(ByVal value As Boolean)
            mNoWindowPos = value
        End Set
    End Property
    Public Overridable Property RegistryName() As String
        Get
            'Unter diesem Namen wird die
            'Window-Größe und Position dieses Fensters gespeichert
            Return mRegistryname
        End Get
        Set(ByVal value As String)
            mRegistryname = value
        End Set
    End Property

    Public Property SavedWindowPos() As Boolean
        Get
            Return mSavedWindowPos
        End Get
        Set(ByVal value As Boolean)
            mSavedWindowPos = value
        End Set
    End Property

    Public Overridable Function FileCaps() As WSStart.FileCapabilities
        Return WSStart.FileCapabilities.NotDefined
    End Function

    Public Overridable Sub Drucken(ByVal OwnerObject As System.Windows.Forms.IWin32Window, ByVal Preview As Boolean, NoGUI As Boolean)

    End Sub

    Public Overridable Sub FileOperation(ByVal Prog_ID As WSStart.FileOp)

    End Sub

    Public Overridable Function GUI_Extras(ByVal Main As frmMain) As Boolean
        'wird vom mainform aufgefruden, um Menus oder Buttons anzufügen
        Return True
    End Function

    Public Overridable Sub MenuVerteiler(ByRef e As MenuVerteilerEventArgs)
        e.Handled = False
    End Sub

    Public Sub Schliessen()
        Dispose()
    End Sub

    ''' <summary>
    ''' Joins FRMRELEASE, FRMDATE and FRMERSTELLTVON with "|". If Owner is a WSClass with a
    ''' non-empty FRMRELEASE, all three come from it instead. Example: the form has "2" and the
    ''' owner has "", so the form's values are used. Fields that are Nothing give empty segments,
    ''' and "||" when all three are empty.
    ''' </summary>
    Public Overridable Function Version() As String
        Dim versionText As New System.Text.StringBuilder
        Dim Version2 As String = String.Empty
        Dim FILE_VER As String = String.Empty
        Dim FILE_VER2 As String = String.Empty

        Version2 = FRMRELEASE
        FILE_VER = FRMDATE
        FILE_VER2 = FRMERSTELLTVON

        If Not mOwner Is Nothing Then
            If TypeOf mOwner Is WSClass Then
                Dim OwnerWSClass As WSClass
                OwnerWSClass = CType(mOwner, WSClass)
                If Len(OwnerWSClass.FRMRELEASE) > 0 Then
                    Version2 = OwnerWSClass.FRMRELEASE
                    FILE_VER = OwnerWSClass.FRMDATE
                    FILE_VER2 = OwnerWSClass.FRMERSTELLTVON
                End If
                OwnerWSClass = Nothing
            End If
        End If

        Return Version2 & "|" & FILE_VER & "|" & FILE_VER2
    End Function

    ''' <summary>
    ''' WSForm and WSFormForUC override this. The base takes the owner and shows the form.
    ''' </summary>
    Public Overridable Function Go(ByVal GoParams As GoParams) As DialogResult Implements iWSComponent.Go
        ' Owner here is this class's Object property, not Form.Owner, so no window ownership is
        ' set. A null GoParams or owner leaves the previous value. Show is modeless, and the
        ' result is always OK.
        If GoParams IsNot Nothing AndAlso GoParams.Owner IsNot Nothing Then Owner = GoParams.Owner
        MyBase.Show()
        Return DialogResult.OK
    End Function

    Public Function Activate() As Boolean Implements iWSComponent.Activate
        MyBase.Activate()
        Return True 'immer, weil banane
    End Function

    ''' <summary>
    ''' Declared without Overrides, so it hides Form.Owner: code holding a Form reference still
    ''' reaches the Windows Forms owner, while this one only stores mOwner for Version.
    ''' </summary>
    Public Property Owner() As Object
        Get
            Return mOwner
        End Get
        Set(ByVal value As Object)
            mOwner = value
        End Set
    End Property

    Private mHideCalled As Boolean
    ''' <summary>
    ''' Hides Form.Hide. Because the call is not virtual, a Hide made through a Form or Control
    ''' reference skips the flag. Once set, HideCalled never resets.
    ''' </summary>
    Public Sub Hide()
        mHideCalled = True
        MyBase.Hide()
    End Sub
    Public ReadOnly Property HideCalled As Boolean
        Get
            Return mHideCalled
        End Get
    End Property

    Public Overridable Property FormFontSizeDone As Boolean
        Get
            Return mFormFontSizeDone
        End Get
        Set(value As Boolean)
            mFormFontSizeDone = value
        End Set
    End Property

    Public Overridable Property NoFontChange As Boolean
        Get
            Return mNoFontChange
        End Get
        Set(value As Boolean)
            mNoFontChange = value
        End Set
    End Property
#End Region
#Region "Schnittfläche zu WSClass"
    Public Overridable ReadOnly Property ID As ProgItem Implements iWSComponent.ID
        Get
            Return Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property [Object](ObjType As String) As Object
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Nothing converts to 0 for a Double, so the base Wert returns 0 for every ValType.
    ''' </summary>
    Public Overridable ReadOnly Property Wert(ValType As String) As Double Implements iWSComponent.Wert
        Get
            Return Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property Value(ValType As String) As Object
        Get
            Return Nothing
        End Get
    End Property

#End Region

End Class
