' Attaches a small button to a date entry control, and the button opens a calendar over the form.
' Init must run first: it creates the button and hooks the control's key events. A click, Alt+Down
' or function key 9 builds a panel holding a wsCalendar, and each date picked there is written
' back to the control. When the calendar loses focus the panel is removed. Refresh repositions the
' button and any open panel after a layout change, and Dispose releases the button, tooltip and
' panel.
Option Explicit On
Option Infer Off

Imports System.Windows.Forms

<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsKalenderButton
    Implements IDisposable
    ''' <summary>
    ''' True only while a calendar is open. It gates both the write-back in TextChanged and the
    ''' cleanup in Leave.
    ''' </summary>
    Private Initialized As Boolean
    Private MyName As String
    ''' <summary>
    ''' -1 means not yet measured. The first opening stores the button's position, whether it comes
    ''' from a click or from a key.
    ''' </summary>
    Private OffsetX As Integer = -1, OffsetY As Integer = -1
    Private TheKalender As clsTerminKalender
    Private TheForm As ContainerControl
    Private WithEvents TheControlW As Editfield
    Private WithEvents TheControlT As TextBox
    ''' <summary>
    ''' Points at the field handed to Init. Refresh, the calendar handlers and Dispose all reach
    ''' that field through this reference.
    ''' </summary>
    Private TheControl As Control = New Control            ' New-Anweisung hinzugefügt, da sonst Standard-Dispose fehlschlägt
    Private WithEvents TheButton As Button
    Private WithEvents Kalender As wsCalendar
    Private frKalender As Panel
    Private frKalenderLocation As Point
    Private MyToolTip As ToolTip

    Friend Sub Refresh()
        ' The button sits directly to the right of the field and is shown only when the field is
        ' both visible and enabled.
        TheButton.Location = New System.Drawing.Point(TheControl.Left + TheControl.Width, TheControl.Top)
        TheButton.Visible = TheControl.Visible And TheControl.Enabled

        If Not frKalender Is Nothing Then
            Dim I, J As Integer
            With frKalender
                I = TheButton.Left + OffsetX
                ' Places the open panel relative to the button using the offsets stored at the
                ' first opening, then clamps it into the client area. For example, with a client
                ' height of 300, a panel height of 200 and J = 150, the bottom check gives J =
                ' 100. Because the bottom check is an ElseIf, a panel taller than the client area
                ' ends up at a negative position.
                J = TheButton.Top + OffsetY - clsCommon.ABSTAND - 8
                If J < 0 Then
                    J = 0
                ElseIf J + .Height > TheForm.ClientSize.Height Then
                    J = TheForm.ClientSize.Height - .Height
                End If
                If I < 0 Then
                    I = 0
                ElseIf I + .Width > TheForm.ClientSize.Width Then
                    I = TheForm.ClientSize.Width - .Width
                End If
                .Location = New Point(I, J)
                .Size = New Size(Kalender.Width + 2 * clsCommon.ABSTAND, Kalender.Height + 2 * clsCommon.ABSTAND + 8)
            End With
        End If
    End Sub

    Friend Function Init(ByVal Frm As ContainerControl, ByVal Ctrl As Control, Kalender As clsTerminKalender, ByVal ButtonWidth As Integer) As Boolean
        TheForm = Frm
        TheControl = Ctrl
        TheKalender = Kalender
        ' Builds a name from the field's name. Dispose uses this name to remove a control from the
        ' form.
        MyName = "Btn" & TheControl.Name
        If TypeOf Ctrl Is Editfield Then
            TheControlW = CType(Ctrl, Editfield)
        ElseIf TypeOf Ctrl Is TextBox Then
            TheControlT = CType(Ctrl, TextBox)
        End If

        TheButton = New Button
        With TheButton
            Dim NN As Integer
            NN = TheControl.Left + TheControl.Width
            .Left = NN
            .Top = TheControl.Top
            .Height = TheControl.Height
            .Width = ButtonWidth
            ' Font creation and CausesValidation errors are ignored, and the font name check that
            ' follows decides the glyph.
            On Error Resume Next
            .CausesValidation = TheControl.CausesValidation
            .Font = New System.Drawing.Font("WebDings", 10)
            On Error GoTo 0
            ' If WebDings is not installed, a different font is substituted and its name no longer
            ' matches, so the button falls back to Marlett with a different character.
            If UCase(.Font.Name) <> "WEBDINGS" Then
                Err.Clear()
                .Font = New System.Drawing.Font("Marlett", 10)
                .Text = "2"
            Else
                .Text = ChrW(254)
            End If
            MyToolTip = New ToolTip
            ' Set up the ToolTip text for the object.
            MyToolTip.SetToolTip(TheButton, "Öffnet eine Kalenderauswahl")
            .TabStop = False
            .Visible = True
        End With

        ' A field from the application's own company receives the button as a child at Top 0. Any
        ' other field gets the button as a sibling on its parent at the computed position.
        If Ctrl.CompanyName.Contains(Application.CompanyName) Then
            ' Nur eigene Datenfelder müssen mit Controls verankert werden, sonst kommt ein "HostingException" 
            TheButton.Top = 0
            Ctrl.Controls.Add(TheButton)
        Else
            TheButton.Parent = Ctrl.Parent
        End If

        Return True
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' Ermittlung redundanter Aufrufe.

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The disposing flag only matters on the first call; later calls change nothing.
        If Not Me.disposedValue Then
            If disposing Then
                If Not TheForm Is Nothing Then
                    On Error Resume Next
                    Call TheForm.Controls.RemoveByKey(MyName)
                    On Error GoTo 0
                End If
                TheKalender = Nothing
                frKalenderLocation = Nothing
                If Not frKalender Is Nothing Then
                    frKalender.Dispose()
                    frKalender = Nothing
                End If
                If Not Kalender Is Nothing Then
                    Kalender.Dispose()
                    Kalender = Nothing
                End If

                If Not MyToolTip Is Nothing Then
                    MyToolTip.Dispose()
                    MyToolTip = Nothing
                End If
                If Not TheButton Is Nothing Then
                    TheButton.Dispose()
                    TheButton = Nothing
                End If
                TheForm = Nothing
                TheControlT = Nothing
                TheControlW = Nothing
                If Not TheControl Is Nothing Then
                    ' The field handed to Init belongs to the caller and is only released here.
                    TheControl = Nothing
                End If

            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub
#End Region

    ''' <summary>
    ''' Fires for every date change while the calendar is open, but nothing is written while the
    ''' field is disabled. A date Editfield takes the calendar text unchanged; every other control
    ''' gets the DateTo8 form.
    ''' </summary>
    Private Sub Kalender_TextChanged(sender As Object, e As EventArgs) Handles Kalender.TextChanged
        If Initialized = True Then
            Dim Erg As Boolean = True
            On Error Resume Next
            Erg = TheControl.Enabled
            On Error GoTo 0
            If Erg = True Then
                If TypeOf TheControl Is Editfield Then
                    If DirectCast(TheControl, Editfield).Typ = Declarations.eEditfieldTypen.typDATUM Then
                        TheControl.Text = Kalender.Text
                        Exit Sub
                    End If
                End If
                If TypeOf TheControl Is Label Then
                    TheControl.Text = clsCommon.DateTo8(Kalender.Text)
                Else
                    TheControl.Text = clsCommon.DateTo8(Kalender.Text)
                End If
            End If
        End If
    End Sub
    Private Sub Kalender_DoubleClick(sender As Object, e As EventArgs) Handles Kalender.DoubleClick
        clsRtm.WSSetFocus(TheControl)
    End Sub
    ''' <summary>
    ''' Initialized is cleared first, so a repeated Leave does nothing. The panel's disposal is
    ''' queued with BeginInvoke, so the panel is not destroyed while its child's Leave event is
    ''' still running.
    ''' </summary>
    Private Sub Kalender_Leave(sender As Object, e As EventArgs) Handles Kalender.Leave
        If Initialized = True Then
            Initialized = False
            TheForm.Controls.RemoveByKey("wsKalender" & Kalender.Handle.ToString)
            Kalender = Nothing
            TheForm.Controls.RemoveByKey("frKalender" & frKalender.Handle.ToString)
            TheForm.BeginInvoke(New MethodInvoker(AddressOf frKalender.Dispose))
            frKalender = Nothing
        End If
    End Sub

    Private mNoClick As Boolean
    Private Sub TheButton_Click(sender As Object, e As EventArgs) Handles TheButton.Click
        ' mNoClick mirrors the Editfield's ReadOnly state, so a read-only field only beeps.
        If mNoClick = False Then
            If OffsetX = -1 Then
                Dim BtnPoint, FormPoint As Point
                Dim BTN As Button = If(CType(sender, Button), TheButton)
                OffsetX = 0 : OffsetY = 0
                ' sender is Nothing when opened by key, so the own button is measured then.
                If BTN IsNot Nothing Then
                    ' Right edge and Top of the button become the offsets that Refresh adds to the
                    ' button's position later.
                    OffsetX += BTN.Right : OffsetY += BTN.Top
                    'Aktueller Buttonstandort ermitteln
                    BtnPoint = BTN.PointToScreen(New Point(0, 0))
                    FormPoint = BTN.FindForm.PointToScreen(New Point(0, 0))
                    ' The button's position is converted to the form's client coordinates through
                    ' screen coordinates. It is measured only once and reused for every later
                    ' opening.
                    frKalenderLocation = New Point(BtnPoint.X - FormPoint.X, BtnPoint.Y - FormPoint.Y)
                    BTN = Nothing
                End If
            End If
            frKalender = New Panel
            ' Reading Handle creates the window handle, which gives a unique name for the
            ' RemoveByKey call in Kalender_Leave.
            frKalender.Name = "frKalender" & frKalender.Handle.ToString
            TheForm.Controls.Add(frKalender)

            Kalender = New wsCalendar
            TheForm.Controls.Add(Kalender)
            With Kalender
                .Name = "wsKalender" & Kalender.Handle.ToString
                ' Added to the form first, then reparented into the panel, so the calendar ends up
                ' inside the panel.
                .Parent = frKalender
                .Font = TheControl.Font
                .Location = New System.Drawing.Point(clsCommon.ABSTAND, 0)
                ' Seeding the calendar with the field's text happens while Initialized is still
                ' False, so this assignment is not written back by TextChanged.
                .Text = TheControl.Text
                .Visible = True
                .Terminkalender = Me.TheKalender
                ' Appointment events are switched on only when Init received a clsTerminKalender.
                .TerminEvents = CBool(Me.TheKalender IsNot Nothing)
            End With

            With frKalender
                If Not frKalenderLocation.IsEmpty Then
                    .Location = frKalenderLocation
                End If
                ' The panel is as large as the calendar plus an ABSTAND margin on each side, with
                ' 8 extra pixels of height.
                .Size = New System.Drawing.Size(Kalender.Width + 2 * clsCommon.ABSTAND, Kalender.Height + 2 * clsCommon.ABSTAND + 8)
                If .Top < 0 Then
                    .Top = 0
                ElseIf .Top + .Height > TheForm.ClientSize.Height Then
                    .Top = TheForm.ClientSize.Height - .Height
                End If
                If .Left < 0 Then
                    .Left = 0
                ElseIf .Left + .Width > TheForm.ClientSize.Width Then
                    .Left = TheForm.ClientSize.Width - .Width
                End If
                .BringToFront()
                .Visible = True
            End With

            ' Focus goes to the calendar so that its Leave event fires once the user moves
            ' elsewhere. Setting Initialized last enables the write-back and the cleanup.
            Kalender.Focus()
            Initialized = True
        Else
            Beep()
        End If
    End Sub

    Private Sub TheControlT_KeyDown(sender As Object, e As KeyEventArgs) Handles TheControlT.KeyDown
        ' TextBoxes share the Editfield handling for Alt+Down.
        TheControlW_KeyDown(sender, e)
    End Sub
    Private Sub TheControlW_FKey(sender As Object, ByRef FKeyNumber As Integer) Handles TheControlW.FKey
        If FKeyNumber = 9 Then
            ' Passing Nothing as sender makes the click handler measure the attached button
            ' itself.
            TheButton_Click(Nothing, Nothing)
        End If
    End Sub
    Private Sub TheControlW_KeyDown(sender As Object, e As KeyEventArgs) Handles TheControlW.KeyDown
        If e.KeyCode = Keys.Down And e.Alt = True Then
            ' Marks the key as handled so the field does not also process Alt+Down itself.
            e.Handled = True
            TheButton_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub TheControlW_StatusChanged() Handles TheControlW.StatusChanged
        mNoClick = TheControlW.ReadOnly
    End Sub
End Class
