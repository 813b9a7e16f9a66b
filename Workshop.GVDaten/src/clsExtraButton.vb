' Creates one configurable button for an extra-button panel and parses its definition string into
' height, caption, tooltip, program ID and arguments. It keeps the button's enabled and visible
' state in step with program-item state signals. Init must run first: it builds the control on the
' form and stores the owning clsExtraButtons. The click, mouse and context-menu handlers then call
' back into that collection for actions, focus restoring, removal, reordering and reset. The
' control is found by its name "btnExtra" plus index, both for removal and for recovery after
' error 727.
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet

Public Class clsExtraButton
    Inherits WSDispose


    ''' <summary>
    ''' Ein Button bestimmt sich ab Position 1 durch ^ (ein bis drei)
    ''' </summary>
    Private Const HEIGHT_INDICATOR As String = "^"
    ''' <summary>
    ''' Upper bound for the line count taken from the "^n" prefix; Init and Height fall back to, or
    ''' reject, values outside 1 to MAX_HEIGHT.
    ''' </summary>
    Private Const MAX_HEIGHT As Integer = 3
    Private MyCollection As clsExtraButtons
    Private TheForm As Form
    Private WithEvents TheButton As wsButton
    Private WithEvents Signals As clsSignal
    Private MyIndex As Integer
    Private MyName As String
    Private mCanConfigure As Boolean
    Private mHeight As Integer

    ''' <summary>
    ''' Values match the 1-based positions the context menu returns in TheButton_MouseDown; 4 and 8
    ''' are absent because those positions are the "-" separators.
    ''' </summary>
    Private Enum eContext As Integer
        ctOpen = 1
        ctConfigure = 2
        ctReset = 3
        ctDelete = 5
        ctUp = 6
        ctDown = 7
        ct1Zeile = 9
        ct2Zeilen = 10
        ct3Zeilen = 11
    End Enum

    ''' <summary>
    ''' Returns True once the button is built; for any error other than 727 the handler ends without
    ''' a return value, so the result is False. Information is an optional "^n", then
    ''' caption@tooltip@program ID,arguments: "^2Open@Tip@123,a=b" gives height 2, text "Open",
    ''' tooltip "Tip", HelpContextID 123 and Tag "a=b".
    ''' </summary>
    Public Function Init(ByVal ButtonCollection As clsExtraButtons, _
                         ByVal Signal As clsSignal, _
                         ByVal Frm As Form, _
                         ByVal Container As Control, _
                         ByVal Index As Integer, _
                         ByVal NachControl As Control, _
                         ByVal Information As String, _
                         ByVal CanConfigure As Boolean) As Boolean

        'Nach Fehler "727" wegen in Reset() gelöschtem Button (Ctrl wird nicht sofort gelöscht, sondern erst zum Garbage collecting übergeben)
        MyCollection = ButtonCollection
        TheForm = Frm
        mCanConfigure = CanConfigure
        MyIndex = Index
        MyName = "btnExtra" & MyIndex
        ' Error handling covers only creating and adding the control; error 727 jumps to L0, which
        ' adopts the control of the same name and resumes at the next statement.
        On Error GoTo L0
        TheButton = New wsButton
        With TheButton
            .Name = MyName
            .Parent = Container
        End With

        TheForm.Controls.Add(TheButton)
        On Error GoTo 0
        If Not TheButton Is Nothing Then
            ' Only one digit is read; a definition without the prefix, such as "(frei)", leaves
            ' mHeight at 0, which the next line turns into 1.
            If Left$(Information, 1) = HEIGHT_INDICATOR Then
                mHeight = IntVal(Mid$(Information, 2, 1))
                Information = Mid$(Information, 3)
            End If
            If mHeight < 1 OrElse mHeight > MAX_HEIGHT Then mHeight = 1

            With TheButton
                .Font = GetSystemFont(eSystemFonts.SF_Message)

                Dim Height As Integer = TextHeightScreen("A", .Font)

                .Left = 0
                If NachControl Is Nothing Then
                    .Top = 0
                Else
                    ' Buttons stack vertically, each below the previous one plus the ABSTAND gap,
                    ' and each spans the container's full client width.
                    .Top = NachControl.Top + NachControl.Height + ABSTAND
                End If
                .Height = mHeight * Height
                .Width = Container.ClientRectangle.Width
                Dim n As Integer = InStr(Information, "@")
                ' Without an "@" the whole rest becomes the caption; for "(frei)" n is 7, and Mid$
                ' past the end yields an empty string, so the later fields are empty.
                If n = 0 Then n = Len(Information) + 1
                .Text = Left$(Information, n - 1)
                Information = Mid$(Information, n + 1)
                n = InStr(Information, "@")
                If n = 0 Then n = Len(Information) + 1
                .TooltipText = Left$(Information, n - 1)
                Information = Mid$(Information, n + 1)
                n = InStr(Information, ",")
                If n = 0 Then n = Len(Information) + 1
                ' HelpContextID doubles as the program ID: it is the key into ProgItems, the ID
                ' compared in Signals_ProgItemState and the ID passed to DoAction on click.
                .HelpContextID = IntVal(Left$(Information, n - 1))
                .Tag = Mid$(Information, n + 1)

                Dim pi As ProgItem
                ' Enabled and Visible come from bit flags in the item's status; an unknown ID
                ' leaves the button active and shown.
                If Not WSStart.MainForm Is Nothing Then
                    If Not WSStart.MainForm.ProgItems Is Nothing Then
                        If WSStart.MainForm.ProgItems.ContainsKey(.HelpContextID) Then
                            pi = WSStart.MainForm.ProgItems.Item(.HelpContextID)
                            .Enabled = pi.Status And WSStart.GUIStates.GUIEnabled
                            .Visible = pi.Status And WSStart.GUIStates.GUIVisible
                            pi = Nothing
                        Else
                            .Enabled = True
                            .Visible = True
                        End If
                    End If
                End If
            End With
        End If
        Signals = Signal
        Return True
L0:
        Select Case Err.Number
            Case 727
                ' Scans the form for the name in MyName and reuses that control, so the rest of
                ' Init configures the existing button.
                For Each Ctrl As Control In TheForm.Controls
                    If Ctrl.Name = MyName Then
                        TheButton = Ctrl
                        Exit For
                    End If
                Next
                Resume Next
            Case Else
        End Select
    End Function

    Public ReadOnly Property Button As Button
        Get
            Return TheButton
        End Get
    End Property
    Public ReadOnly Property Index As Integer
        Get
            Return MyIndex
        End Get
    End Property
    ''' <summary>
    ''' Reads clamp an out-of-range stored value to 1; writes outside 1 to MAX_HEIGHT are ignored.
    ''' </summary>
    Public Property Height As Integer
        Get
            If mHeight >= 1 AndAlso mHeight <= MAX_HEIGHT Then
                Return mHeight
            Else
                Return 1
            End If
        End Get
        Set(value As Integer)
            If value >= 1 AndAlso value <= MAX_HEIGHT Then
                mHeight = value
            End If
        End Set
    End Property

    Private Sub Signals_ProgItemState(ByVal ProgID As Integer, ByVal State As WSStart.GUIStates) Handles Signals.ProgItemState
        If Not TheButton Is Nothing Then
            If ProgID = TheButton.HelpContextID Then
                TheButton.Enabled = State And WSStart.GUIStates.GUIEnabled
                TheButton.Visible = State And WSStart.GUIStates.GUIVisible
            End If
        End If
    End Sub


    Private Sub clsExtraButton_DisposeWS() Handles Me.DisposeWS
        If Not TheForm Is Nothing Then
            ' MyName is cleared after delete, move or a confirmed reset, so this removal by name
            ' is skipped and no control now carrying that name is removed here.
            If Len(MyName) > 0 Then
                On Error Resume Next
                TheForm.Controls.RemoveByKey(MyName)
                On Error GoTo 0
            End If
        End If
        TheButton = Nothing
        TheForm = Nothing
        MyCollection = Nothing
        Signals = Nothing

    End Sub


    Private Sub TheButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TheButton.MouseDown
        Dim Hinweis As String = String.Empty
        If mCanConfigure Then
            If e.Button = Windows.Forms.MouseButtons.Right Then
                With TheButton
                    Dim ctxt As eContext = WSStart.ShowPopupMenue(TheButton, e.X, e.Y, 1, Hinweis, _
                                                            New String() {StandardText(StringIDs.Close), _
                                                                          "&Konfigurieren", _
                                                                          "&Zurücksetzen", _
                                                                          "-", _
                                                                          StandardText(StringIDs.Delete), _
                                                                          "Nach &oben", _
                                                                          "Nach &unten", _
                                                                          "-", _
                                                                          "&1 Zeile", _
                                                                          "&2 Zeilen", _
                                                                          "&3 Zeilen"})
                    Select Case ctxt
                        Case eContext.ctOpen
                            TheButton_Click(Nothing, New EventArgs())
                        Case eContext.ctConfigure
                            MyCollection.ConfigThisButton(Me)
                        Case eContext.ctReset
                            If MyCollection.Reset(Me) Then
                                MyName = Nothing
                            End If
                        Case eContext.ctDelete
                            If WSMsgBox("Express-Funktion """ & OptText(TheButton.Text) & """ jetzt löschen?", _
                                        OptText(StandardText(StringIDs.Delete)), WSMsgBoxButtons.YesNo) = TaskDialogResult.Yes Then
                                ' The control leaves the form before the collection drops this
                                ' button, and the cleared name keeps disposal from removing it
                                ' again.
                                TheForm.Controls.RemoveByKey(MyName)
                                MyCollection.Remove(Me)
                                MyName = Nothing
                            End If
                        Case eContext.ctUp
                            ' The first button can't move up and the last can't move down; Reorder
                            ' swaps the stored definitions of this index and its neighbour.
                            If Index > 1 Then
                                TheForm.Controls.RemoveByKey(MyName)
                                MyName = Nothing
                                MyCollection.Reorder(Index, True)
                            End If
                        Case eContext.ctDown
                            If Index < MyCollection.Count Then
                                TheForm.Controls.RemoveByKey(MyName)
                                MyName = Nothing
                                MyCollection.Reorder(Index, False)
                            End If
                        Case eContext.ct1Zeile, eContext.ct2Zeilen, eContext.ct3Zeilen
                            ' Menu positions 9 to 11 map to 1 to 3 lines, e.g. 10 - 9 + 1 = 2; the
                            ' collection is asked only when the height changes.
                            Dim h As Integer = ctxt - eContext.ct1Zeile + 1
                            If mHeight <> h Then
                                MyCollection.Height(Me) = h
                            End If
                    End Select
                End With
            End If
        End If
    End Sub
    Private Sub TheButton_Click(sender As Object, e As EventArgs) Handles TheButton.Click

        ' Focus returns to the control recorded before the click, then the Tag is turned into the
        ' argument dictionary for the action.
        WSSetFocus(MyCollection.LastCtrl)
        MyCollection.DoAction(TheButton.HelpContextID, WSRtmNet.clsRtm.ConvertToDict(TheButton.Tag, True))

    End Sub

    ''' <summary>
    ''' Mouse movement comes before a click moves focus to the button, so the active control
    ''' recorded here is the one the user was working in.
    ''' </summary>
    Private Sub TheButton_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TheButton.MouseMove
        MyCollection.SetLastCtrl()
    End Sub
End Class
