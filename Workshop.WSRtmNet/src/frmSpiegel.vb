' Shows a live, scaled copy of a ContainerControl's client area in this form. Setting Original
' attaches the control and starts Timer1. SetupMonitor moves the form to a different screen when
' more than one exists and sizes it through DoResize. On each tick, CopyWindowToHDC copies the
' control's pixels with StretchBlt. DoResize lowers the requested percentage until the form fits
' its screen, and the drawing uses the same mUseProzent, so the copy fills the form. Frozen pauses
' copying, while closing the form or destroying the control's handle detaches the control.
Imports System.Linq
Imports System.Runtime.InteropServices
Imports Workshop.WSRtmNet.MS.API

Partial Public Class frmSpiegel

    Public Const SM_CMONITORS As Integer = 80

    ''' <summary>
    ''' Valid range of AnzeigeProzent; the setter rejects values outside 10 to 200.
    ''' </summary>
    Private Const MAXPROZENT As Integer = 200
    Private Const MINPROZENT As Integer = 10

    Private mAnzeigeProzent As Integer
    Private mFrozen As Boolean
    Private mLoaded As Boolean
    ''' <summary>
    ''' Percentage actually in use after DoResize has fitted the form to the screen. It is at most
    ''' mAnzeigeProzent, and CopyWindowToHDC draws with it.
    ''' </summary>
    Private mUseProzent As Integer
    ''' <summary>
    ''' Target screen for sizing, set only by SetupMonitor. DoResize reads its bounds, so
    ''' SetupMonitor must run before any resize.
    ''' </summary>
    Private mDieserScreen As Screen

    ''' <summary>
    ''' WithEvents so that the control's Resize and handle events reach this form.
    ''' </summary>
    Private WithEvents mCtrl As ContainerControl

    ''' <summary>
    ''' Festlegung des <see cref="ContainerControl">Controls</see> welches in der 
    ''' Form auszugeben ist. Null entfernt die Bildausgabe
    ''' </summary>
    Public Property Original As Object
        Get
            If mCtrl IsNot Nothing Then
                Return mCtrl
            Else
                Return Nothing
            End If
        End Get
        Set(value As Object)
            If value Is Nothing Then
                Timer1.Enabled = False
                mCtrl = Nothing
            Else
                ' DirectCast throws for any value that is not a ContainerControl.
                mCtrl = DirectCast(value, ContainerControl)
                Timer1.Enabled = True
            End If
            ' SetupMonitor returns at once when mCtrl is Nothing.
            SetupMonitor()
        End Set
    End Property

    ''' <summary>
    ''' Legt fest, ob die Ausgabe der Bildausgabe unterbrochen werden soll
    ''' </summary>
    Public Property Frozen As Boolean
        Get
            Return mFrozen
        End Get
        Set(value As Boolean)
            mFrozen = value
        End Set
    End Property

    ''' <summary>
    ''' Festlegung der prozentualen Ausgabegröße des Bildes aommnament der 
    ''' Kundenbildschirme
    ''' </summary>
    Public Property AnzeigeProzent As Integer
        Get
            Return mAnzeigeProzent
        End Get
        Set(value As Integer)
            If value >= MINPROZENT And value <= MAXPROZENT Then
                mAnzeigeProzent = value
                ' Needs Original to be set first, since it reads mCtrl and, through DoResize,
                ' mDieserScreen.
                DoResize(mCtrl.ClientRectangle.Width, mCtrl.ClientRectangle.Height)
            Else
                ' Err.Raise 380 for a value such as 5 or 250; the stored percentage is not
                ' changed.
                Err.Raise(380, TypeName(Me), "Der Prozentwert muss zwischen " & CStr(MINPROZENT) & " und " & CStr(MAXPROZENT) & " liegen.")
            End If
        End Set
    End Property

    Private Sub frmSpiegel_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' A percentage not set before Load defaults to 100. SetupMonitor runs again so the size
        ' uses that value and not the 0 that was current when Original was set.
        If mAnzeigeProzent <= 0 OrElse mAnzeigeProzent > MAXPROZENT Then
            mAnzeigeProzent = 100
        End If
        mLoaded = True
        SetupMonitor()
        Me.TopMost = True
    End Sub

    Private Sub SetupMonitor()
        Dim mDieserMonitor As Screen
        Dim mAlleMonitore() As Screen
        Dim i As Integer

        If mCtrl Is Nothing Then Exit Sub

        mDieserMonitor = Screen.FromControl(mCtrl)
        If mDieserMonitor IsNot Nothing Then
            ' With two screens and the control on the primary one, the form's top-left corner
            ' moves to the other screen's top-left. With more screens, the first different one in
            ' AllScreens order is taken.
            If Screen.AllScreens.Count > 1 Then
                mAlleMonitore = Screen.AllScreens
                For i = 0 To UBound(mAlleMonitore)
                    If mAlleMonitore(i).Bounds <> mDieserMonitor.Bounds Then
                        Me.Left = mAlleMonitore(i).Bounds.Left
                        Me.Top = mAlleMonitore(i).Bounds.Top
                        mDieserScreen = mAlleMonitore(i)
                        Exit For
                    End If
                Next
            Else
                ' On a single screen, the form stays where it is and is sized against that screen.
                mDieserScreen = mDieserMonitor
            End If
            DoResize(mCtrl.ClientRectangle.Width, mCtrl.ClientRectangle.Height)
        End If
    End Sub

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        Static bInProgress As Boolean

        ' Keeps a tick from running while an earlier tick is still in progress.
        If Not bInProgress Then
            bInProgress = True
            If Not Frozen Then
                Me.Text = "Anzeige: " & mCtrl.Text
                CopyWindowToHDC()
            End If
            bInProgress = False
        End If
    End Sub

    Private Sub DoResize(ByVal SWidth As Integer, ByVal SHeight As Integer)
        ' The frame size is measured on the first call, when mBorderX is still 0, and then kept as
        ' a Static local.
        Static mBorderX As Integer
        Static mBorderY As Integer
        Dim YScreenSize As Integer
        Dim XScreenSize As Integer
        Dim XResizeX As Integer
        Dim YResizeY As Integer

        If mBorderX <= 0 Then
            mBorderX = Me.Width - Me.ClientRectangle.Width
            mBorderY = Me.Height - Me.ClientRectangle.Height
        End If

        ' Despite the names, YScreenSize holds the screen width and XScreenSize the screen height.
        YScreenSize = mDieserScreen.Bounds.Right - mDieserScreen.Bounds.Left
        XScreenSize = mDieserScreen.Bounds.Bottom - mDieserScreen.Bounds.Top

        XResizeX = NativeMethods.MulDiv(SWidth, mAnzeigeProzent, 100) + mBorderX

        ' Example: a width of 800 at 200% plus a border of 16 gives 1616. On a screen 1280 wide,
        ' mUseProzent becomes 200*1280/1616, about 158, and the width becomes 1264+16 = 1280.
        If YScreenSize < XResizeX Then
            mUseProzent = NativeMethods.MulDiv(mAnzeigeProzent, YScreenSize, XResizeX)
            XResizeX = NativeMethods.MulDiv(SWidth, mUseProzent, 100) + mBorderX
        Else
            mUseProzent = mAnzeigeProzent
        End If
        YResizeY = NativeMethods.MulDiv(SHeight, mUseProzent, 100) + mBorderY
        ' The height is checked with the percentage from the width pass. If it is still too tall,
        ' both sides are recomputed with a further reduced percentage.
        If XScreenSize < YResizeY Then
            mUseProzent = NativeMethods.MulDiv(mUseProzent, XScreenSize, YResizeY)
            XResizeX = NativeMethods.MulDiv(SWidth, mUseProzent, 100) + mBorderX
            YResizeY = NativeMethods.MulDiv(SHeight, mUseProzent, 100) + mBorderY
        End If
        Me.Width = XResizeX
        Me.Height = YResizeY
    End Sub

    Private Sub CopyWindowToHDC()
        Dim XControlSize As Integer
        Dim YControlSize As Integer
        Dim hDC As IntPtr
        Dim hControlDC As IntPtr
        Dim Raster As Boolean
        Dim Rectangle As Rectangle
        Dim gr1 As Graphics
        Dim gr2 As Graphics
        Dim hSource As IntPtr

        hSource = mCtrl.Handle

        If mCtrl.Handle <> IntPtr.Zero Then

            Rectangle = mCtrl.ClientRectangle
            XControlSize = Rectangle.Right - Rectangle.Left
            YControlSize = Rectangle.Bottom - Rectangle.Top

            gr1 = Graphics.FromHwnd(mCtrl.Handle)
            hControlDC = gr1.GetHdc()

            gr2 = Graphics.FromHwnd(Me.Handle)
            hDC = gr2.GetHdc()

            ' Source size is the full client area; the target is scaled by mUseProzent, the same
            ' scale DoResize used for the form.
            Raster = NativeMethods.StretchBlt(hDC, 0, 0, NativeMethods.MulDiv(XControlSize, mUseProzent, 100), NativeMethods.MulDiv(YControlSize, mUseProzent, 100), hControlDC,
                                              0, 0, XControlSize, YControlSize, TernaryRasterOperations.SRCCOPY)
            ' Each GetHdc is paired with ReleaseHdc before its Graphics is disposed.
            gr2.ReleaseHdc(hDC)
            gr1.ReleaseHdc(hControlDC)
            gr2.Dispose()
            gr2 = Nothing
            gr1.Dispose()
            gr1 = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Stopping the timer and dropping mCtrl prevents further ticks and control events from
    ''' reaching a closing form.
    ''' </summary>
    Private Sub frmSpiegel_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        mLoaded = False
        Timer1.Enabled = False
        mCtrl = Nothing
    End Sub

    Private Sub mCtrl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles mCtrl.Resize
        ' Keeps the mirror's size in step with the control; the percentage is fitted to the screen
        ' again each time.
        DoResize(mCtrl.ClientRectangle.Width, mCtrl.ClientRectangle.Height)
    End Sub

    ''' <summary>
    ''' When the source control's handle is destroyed, the mirror drops the control and disposes
    ''' itself. HandleCreated turns the timer back on while a control is attached.
    ''' </summary>
    Private Sub mCtrl_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles mCtrl.HandleDestroyed
        Timer1.Enabled = False
        mCtrl = Nothing
        Dispose()
    End Sub

    Private Sub mCtrl_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles mCtrl.HandleCreated
        Timer1.Enabled = True
    End Sub

End Class
