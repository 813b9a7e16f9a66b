Public Class WsUserControl

    ''DisposeWS Event 
    Public Event DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean)

    Private mDisposeCalled As Boolean 'Variable zum Speichern, ob das Ereignis schon ausgelöst wurde
    Private mCancelDispose As Boolean
    Private mInCallDisposeEvent As Boolean
    ''' <summary>
    ''' Raises DisposeWS at most once unless a handler sets Cancel. Cancel keeps the base Dispose
    ''' from running and allows the event again on the next Dispose. The flag blocks re-raising if a
    ''' handler disposes during the event.
    ''' </summary>
    Private Sub CallDisposeEvent()
        If Not mInCallDisposeEvent Then
            mInCallDisposeEvent = True
            'Wenn das Ereignis noch nicht ausgelöst wurde, dann jetzt auslösen
            If Not mDisposeCalled Then
                mCancelDispose = False
                RaiseEvent DisposeWS(Me, mCancelDispose)
                If Not mCancelDispose Then
                    ''Sicher stellen, dass kein zweites mal ausgelöst wird
                    mDisposeCalled = True
                End If
            End If
            mInCallDisposeEvent = False
        End If
    End Sub

    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    ''' <summary>
    ''' WM_SETFOCUS (7) selects the control's ActiveControl again. Mono can leave that on the text
    ''' box of a neighbouring user control (after the focus moved from one Editfield to another)
    ''' and then throws; the focus then goes to this control's first own field instead.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Try
            MyBase.WndProc(m)
        Catch ex As ArgumentException When m.Msg = 7
            SelectNextControl(Nothing, True, True, True, False)
        End Try
    End Sub

    Private Sub WsUserControl_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FontChanged
        MyBase.Font = Me.Font
    End Sub
End Class
