' Shows a progress or info TaskDialog on a separate thread while the caller keeps working and
' feeds it text and values through the write-only properties. Go builds the dialog, starts a
' thread whose Show call blocks for the dialog's lifetime, and pumps messages until the Opened
' handler reports that the window is up. The first Tick raises Start once. The Cancel button, or
' any close not begun by Close, raises Abbruch; unless a handler sets Cancel, the instance sets
' Break and disposes itself. Caption and info text set while no dialog is live are kept and used
' by the next Go.
Imports Workshop.WSRtmNet.MS.WindowsAPICodePack.Dialogs


<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsProgress
  Inherits WSDispose

  Public Event Start(ProgressID As Integer)
  Public Event Abbruch(ByRef Cancel As Boolean, ProgressID As Integer)

  Private WithEvents Progress As TaskDialog

  ''' <summary>
  ''' Makes Tick raise Start only on the first tick.
  ''' </summary>
  Private Aufgerufen As Boolean

  Private mAllowCancel As Boolean

  Private mBreak As Boolean
  Private ButtonAbbrechen As TaskDialogButton
  ''' <summary>
  ''' Set by Close so that Progress_Closing can tell a close made in code from a user cancel.
  ''' </summary>
  Private FormWirdGeschlossen As Boolean
  ''' <summary>
  ''' Passed with Start and Abbruch so that handlers can tell several progress instances apart; it
  ''' stays -1 until set.
  ''' </summary>
  Dim mProgressID As Integer = -1
  Private mProgressShown As Boolean
  Dim ProgressThread As Threading.Thread
  Dim mInitCaption As String
  Dim mInitInfoText As String

  <System.Runtime.InteropServices.ComVisible(False)>
  Public Enum ProgressDialogTyp
    Info = 1
    InfoMitProgressbar
    ProgressBar
    ProgressBarMarquee
  End Enum

  Public Function Go(GoParams As GoParams, DialogTyp As ProgressDialogTyp, Optional Caption As String = Nothing, Optional StartInfotext As String = Nothing, Optional MaximumWert As Integer = Nothing, Optional AllowCancel As Boolean = True, Optional ByVal Icon As Bitmap = Nothing) As DialogResult

    Progress = New TaskDialog
    With Progress

      ' Without params the dialog is treated as MDIChild and so gets no owner window.
      If GoParams Is Nothing Then GoParams = New GoParams(Nothing, Nothing, Declarations.MDITypes.MDIChild, Nothing, wsIcons.eIcons.NOICON, Nothing)

      ' Only the Modal type gets an owner: the main form if its handle is known, otherwise the
      ' currently active form, if there is one.
      If GoParams.MDIChild = Declarations.MDITypes.Modal Then
        If Not rtmMain.MainformHandle = IntPtr.Zero Then
          .OwnerWindowHandle = rtmMain.MainformHandle
        Else
          If Not Form.ActiveForm Is Nothing Then .OwnerWindowHandle = Form.ActiveForm.Handle
        End If
      End If

      ButtonAbbrechen = New TaskDialogButton(100, clsRtm.StandardText(Declarations.StringIDs.Cancel))
      AddHandler ButtonAbbrechen.Click, AddressOf ButtonClick
      .Controls.Add(ButtonAbbrechen)
      ' Caption falls back to a value set earlier through the Caption property, then to a default
      ' chosen by dialog type.
      If Len(Caption) = 0 Then Caption = mInitCaption
      If Len(Caption) = 0 Then
        Select Case DialogTyp
          Case Is = ProgressDialogTyp.Info
            Caption = "Info"
          Case Is = ProgressDialogTyp.InfoMitProgressbar, ProgressDialogTyp.ProgressBarMarquee, ProgressDialogTyp.ProgressBar
            Caption = "Fortschritt"
        End Select
      End If

      .Caption = Caption

      If Not Icon Is Nothing Then
        .IconImage = Icon.GetHicon
      ElseIf Not GoParams.Icon = wsIcons.eIcons.NOICON Then
        .IconImage = wsIcons.GetImageIcon(GoParams.Icon).GetHicon
      End If

      If Len(StartInfotext) = 0 Then StartInfotext = mInitInfoText

      If Len(StartInfotext) > 0 Then
        .InstructionText = StartInfotext
      Else
        .InstructionText = "Info"
      End If
      mAllowCancel = AllowCancel
      .Cancelable = mAllowCancel

    End With
    If DialogTyp = ProgressDialogTyp.InfoMitProgressbar Then
      ' An omitted Integer is 0, so an info dialog with a bar defaults to a 0..100 range.
      If MaximumWert = Nothing Then MaximumWert = 100
    End If
    Select Case DialogTyp
      Case Is = ProgressDialogTyp.InfoMitProgressbar, ProgressDialogTyp.ProgressBarMarquee, ProgressDialogTyp.ProgressBar
        Progress.ProgressBar = New TaskDialogProgressBar(0, MaximumWert, 0)
        ' A bar of another type whose maximum is left at 0 runs as a marquee.
        If DialogTyp = ProgressDialogTyp.ProgressBarMarquee OrElse MaximumWert = Nothing Then
          Progress.ProgressBar.State = TaskDialogProgressBarState.Marquee
        End If
    End Select

    AddHandler Progress.Tick, AddressOf Tick
    ProgressThread = New Threading.Thread(AddressOf ProgressWindow)
    ProgressThread.Start()

    ' Blocks until Progress_Opened sets mProgressShown and keeps the UI responsive meanwhile, so
    ' callers can update the dialog as soon as Go returns. The result is always None.
    Do
      clsRtm.DoEvents()
    Loop Until mProgressShown

    Return DialogResult.None

  End Function

  Private Sub ProgressWindow(obj As Object)
    Progress.Show()
  End Sub

  Public Sub Close()
    FormWirdGeschlossen = True
    Progress?.Close()
  End Sub

  Public Property ProgressID As Integer
    Get
      Return mProgressID
    End Get
    Set(value As Integer)
      mProgressID = value
    End Set
  End Property

  Public ReadOnly Property Break As Boolean
    Get
      Return mBreak
    End Get
  End Property

  Private Sub ButtonClick(sender As Object, e As EventArgs)

    If sender Is ButtonAbbrechen Then
      Dim tmp As Boolean
      Abbrechen(tmp)
    End If

  End Sub

  Private Sub Abbrechen(ByRef Cancel As Boolean)

    RaiseEvent Abbruch(Cancel, mProgressID)
    If Not Cancel Then
      mBreak = True
      Dispose()
    End If

  End Sub

  Private Sub Tick(sender As Object, e As TaskDialogTickEventArgs)

    If Not Aufgerufen Then
      Aufgerufen = True
      RaiseEvent Start(mProgressID)
    End If

  End Sub

  Public WriteOnly Property Caption As String
    Set(value As String)
      ' While a dialog is live and not cancelled, the change shows at once; otherwise it is stored
      ' for the next Go.
      If Not Progress Is Nothing AndAlso Not Break Then
        Progress.Caption = value
        clsRtm.DoEvents
      Else
        mInitCaption = value
      End If
    End Set
  End Property

  Public WriteOnly Property HinweisText As String
    Set(value As String)
      InfoText = value
    End Set
  End Property

  Public WriteOnly Property InfoText As String
    Set(value As String)

      If Not Progress Is Nothing AndAlso Not mBreak Then
        Progress.InstructionText = value
      Else
        mInitInfoText = value
      End If

    End Set
  End Property

  Public ReadOnly Property MaxValue As Integer
    Get
      If Not Progress Is Nothing AndAlso Not Progress.ProgressBar Is Nothing Then
        Return Progress.ProgressBar.Maximum
      Else
        ' Returns 0 when there is no dialog or the dialog has no bar, as with type Info.
        Return 0
      End If
    End Get
  End Property

  Public WriteOnly Property ProgressValue As Integer
    Set(value As Integer)
      If Not Progress Is Nothing AndAlso Not Progress.ProgressBar Is Nothing AndAlso Not mBreak Then
        ' Values are ignored while the bar runs as a marquee.
        If Not Progress.ProgressBar.State = TaskDialogProgressBarState.Marquee Then
          With Progress.ProgressBar
            ' Stepping one past the target and then back makes the Windows progress bar show the
            ' value at once instead of animating towards it. At the maximum the overshoot is
            ' skipped because the value cannot exceed it. Example: 40 of 100 sets 41, then 40.
            If Not value = .Maximum Then
              .Value = value + 1
            End If
            .Value = value
          End With
        End If
      End If

    End Set
  End Property

  Private Sub Progress_Opened(sender As Object, e As EventArgs) Handles Progress.Opened
    ' When cancelling is not allowed, the custom Cancel button is also disabled. Setting
    ' mProgressShown releases the wait loop in Go.
    If Not mAllowCancel Then ButtonAbbrechen.Enabled = False
    mProgressShown = True
  End Sub

  Private Sub Progress_Closing(sender As Object, e As TaskDialogClosingEventArgs) Handles Progress.Closing
    ' Any close not started by Close or DisposeWS counts as a user cancel. If an Abbruch
    ' handler sets Cancel, e.Cancel keeps the dialog open.
    If Not FormWirdGeschlossen Then Abbrechen(e.Cancel)
  End Sub

  Private Sub clsProgress_DisposeWS() Handles Me.DisposeWS

    ' Close sets FormWirdGeschlossen first, so that Progress_Closing does not raise Abbruch again
    ' for this close.
    Close()
    ' Handlers are detached before disposing so the dialog keeps no references back into this
    ' instance.
    If Not Progress Is Nothing Then
      RemoveHandler Progress.Tick, AddressOf Tick
      RemoveHandler ButtonAbbrechen.Click, AddressOf ButtonClick
      Progress.Dispose()
      Progress = Nothing
    End If

    If Not ProgressThread Is Nothing Then
      ProgressThread = Nothing
    End If

  End Sub

End Class
