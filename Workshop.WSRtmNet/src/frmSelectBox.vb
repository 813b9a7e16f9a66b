''' <summary>
''' A modal pick-list dialog: the caller fills ListBox, the 1-based Hilfetexte, StandardHilfe and
''' NeuSchaltflaeche before calling Go, because the Load handler reads them to size the form and
''' show the hint label. Mouse, keyboard and command buttons all end in mListBox_DoubleClick or the
''' cancel branch of CommandClick, which store the result in Zahl and hide the form, and that ends
''' the modal Go. Afterwards the caller reads Zahl (chosen row, last row for Insert/New, -1 for
''' cancel) and Tastendruck (Delete, Insert or 0) to tell what the user asked for.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Public Class frmSelectBox
    Inherits WSForm

    Private Enum efrmButtons
        btnNeu = 2
    End Enum

    Private ReadOnly BUTTONABSTAND As Integer = rtmMain.gABSTAND
    Private mHilfeTexte() As String
    Private mNeuSchaltflaecheSichtbar As Boolean
    Private mMitHinweis As Boolean
    Private mStandardHilfe As String
    Private mZahl As Integer
    Private mTastendruck As Integer
    Private mMinHeight As Integer
    Private mMinWidth As Integer
    Private ReadOnly RestHoehe As Integer
    Private QuerySchliessen As Boolean

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        NoWindowPos = True
        StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Icon = wsIcons.GetIcon(wsIcons.eIcons.QUESTION, wsIcons.eIconSizes.X16)
        ' The New command is created but hidden; only the NeuSchaltflaeche setter shows it.
        AddCommand(efrmButtons.btnNeu, "&Neu", False)
        HideButton(efrmButtons.btnNeu)
        lblHinweis.Left = rtmMain.gABSTAND
        lblHinweis.Top = rtmMain.gABSTAND
        mTastendruck = 0
        QuerySchliessen = False
        ' Makes the array bound so the Hilfetexte setter, which requires IsBound, can grow it;
        ' slot 0 stays unused because help texts are numbered from 1.
        ReDim mHilfeTexte(0)
    End Sub

    Public Overloads Function Go(ByVal HelpContextID As Integer) As DialogResult
        ' A context of 0 is turned into -1, so the value passed on is never 0.
        If HelpContextID = 0 Then
            HelpContextID = -1
        End If
        Return MyBase.Go(New GoParams(New ProgItem(HelpContextID), Nothing, MDITypes.Modal, Nothing, wsIcons.eIcons.NOICON, Nothing))
    End Function

    Private Sub frmSelectBox_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        mListBox.Focus()
        ' Refreshes the status text for whatever row is selected when the form gets focus.
        mListBox_Click(sender, e)
    End Sub

    Private Sub mListBox_Click(sender As Object, e As EventArgs) Handles mListBox.Click
        Dim Index As Integer

        ' Help texts are 1-based, so list row 0 maps to mHilfeTexte(1); with no selection
        ' SelectedIndex is -1, giving 0 and the else branch.
        Index = mListBox.SelectedIndex + 1
        If Index >= 1 And Index <= UBound(mHilfeTexte) Then
            If Len(mHilfeTexte(Index)) <> 0 Then
                Statustext(wsIcons.eIcons.NOICON, 0) = mHilfeTexte(Index)
            Else
                ' When the hint label is shown it already carries the standard help, so the status
                ' bar then stays unchanged or is cleared instead of repeating it.
                If Not mMitHinweis Then Statustext(wsIcons.eIcons.NOICON, 0) = mStandardHilfe
            End If
        Else
            If mMitHinweis Then
                Statustext(wsIcons.eIcons.NOICON, 0) = vbNullString
            Else
                Statustext(wsIcons.eIcons.NOICON, 0) = mStandardHilfe
            End If
        End If
    End Sub

    Private Sub frmSelectBox_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Reset on every key, so Tastendruck only reports Delete or Insert when one of those keys
        ' closed the dialog.
        mTastendruck = 0
        If e.Control Then
            Select Case e.KeyCode
                Case Keys.F1
                    clsRtm.Formularversion(Version(), Text)
            End Select
        Else
            Select Case e.KeyCode
                Case Keys.F1                'Hilfe
                    If Me.HelpContextID > 0 Then WSStart.GetHelp(Me.HelpContextID)
                Case Keys.Delete
                    mTastendruck = CInt(e.KeyCode)
                    ' Delete returns the selected row with Tastendruck = Delete, leaving the
                    ' caller to delete it.
                    mListBox_DoubleClick(sender, e)
                Case Keys.Insert
                    mTastendruck = CInt(e.KeyCode)
                    ' Insert returns the last row index with Tastendruck = Insert, the same result
                    ' as the New button.
                    mListBox_DoubleClick(sender, e)
                Case Keys.Escape
                    frmSelectBox_CommandClick(sender, New WSCommandClickEventArgs(1))
            End Select
        End If
    End Sub

    Private Sub mListBox_DoubleClick(sender As Object, e As EventArgs) Handles mListBox.DoubleClick
        ' For Insert, Zahl is Count - 1, e.g. 4 for five items; otherwise it is the selected row,
        ' or -1 if none is selected.
        If Tastendruck = Keys.Insert Then
            mZahl = mListBox.Items.Count - 1
        Else
            mZahl = mListBox.SelectedIndex
        End If
        ' The flag stops a second close request from hiding the form again once a result has been
        ' stored.
        If Not QuerySchliessen Then
            QuerySchliessen = True
            Me.Hide()
        End If
    End Sub

    Private Sub frmSelectBox_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles Me.CommandClick
        Select Case e.ID
            ' ID 1 is cancel: Zahl = -1 tells the caller nothing was chosen.
            Case 1
                If Not QuerySchliessen Then
                    QuerySchliessen = True
                    mZahl = -1
                    Me.Hide()
                End If
            ' ID 0 accepts the current selection like a double-click.
            Case 0
                mListBox_DoubleClick(sender, e)
            Case efrmButtons.btnNeu
                mTastendruck = Keys.Insert
                mListBox_DoubleClick(sender, e)
        End Select
    End Sub

    Private Sub mListBox_KeyDown(sender As Object, e As KeyEventArgs) Handles mListBox.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                With mListBox
                    ' Up on the first row wraps to the last; Handled keeps the list from applying
                    ' its own move afterwards.
                    If .SelectedIndex = 0 Then .SelectedIndex = .Items.Count - 1 : e.Handled = True
                End With
            Case Keys.Down
                With mListBox
                    ' Down on the last row wraps to the first.
                    If .SelectedIndex = (.Items.Count - 1) Then .SelectedIndex = 0 : e.Handled = True
                End With
            Case Keys.Enter
                mListBox_DoubleClick(sender, e)
        End Select
    End Sub

    Private Sub frmSelectBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Index As Integer
        Dim Zeile As Integer
        Dim Breite As Integer
        Dim sStandardHilfe As String
        Dim YSchaltflaechen As Integer

        sStandardHilfe = String.Empty
        If mStandardHilfe IsNot Nothing Then
            If Strings.Left(mStandardHilfe, 1) = "@" Then
                sStandardHilfe = Mid(mStandardHilfe, 2)
            ElseIf InStr(mStandardHilfe, vbCr) > 0 Then
                sStandardHilfe = mStandardHilfe
            Else
                sStandardHilfe = mStandardHilfe
            End If
        End If
        ' A non-empty standard help is shown in the label above the list and sets mMitHinweis,
        ' which later keeps it out of the status bar.
        If Len(sStandardHilfe) > 0 Then
            mMitHinweis = True
            lblHinweis.AutoSize = False
            lblHinweis.Visible = True
            lblHinweis.Text = sStandardHilfe
            lblHinweis.AutoSize = True
        End If

        Zeile = 0
        With mListBox
            For Index = 0 To .Items.Count - 1
                Breite = clsRtm.WSMeasureText(.Items(Index).ToString, .Font, False).Width
                If Breite > Zeile Then Zeile = Breite
            Next Index
            ' Widest item text plus one pixel and twice the horizontal and vertical focus frame
            ' thickness.
            Zeile = Zeile + (1 + 2 * (SystemInformation.HorizontalFocusThickness + SystemInformation.VerticalFocusThickness))
            Index = .Items.Count
            ' At most 15 rows are sized for; beyond that the list scrolls, so the scrollbar width
            ' is added.
            If Index > 15 Then
                Index = 15
                Zeile = Zeile + rtmMain.gCXVScroll
            End If
            ' CInt(True) is -1 in VB, so the factor is 3 buttons with New visible and 2 without;
            ' with button width 75 and spacing 8: 83 * 3 + 8 = 257 with New, 174 without.
            Breite = (CommandButton(0).Width + BUTTONABSTAND) * (2 - CInt(mNeuSchaltflaecheSichtbar)) + BUTTONABSTAND
            If Breite > Zeile Then Zeile = Breite 'Breite sollte nicht unter Gesamtlänge von Knöpfen + Trennstrichen liegen

            mMinWidth = Zeile
            Width = MinWidth()
            ' Uses the list's row height and its frame, so the shown rows fit whole.
            YSchaltflaechen = Index * .ItemHeight + .Height - .ClientSize.Height + BUTTONABSTAND + RestHoehe
            ' Rows plus spacing, plus the status bar when it is shown.
            mMinHeight = YSchaltflaechen + If(StatusbarVisible, Statusbar.Height, 0)
            If Len(lblHinweis.Text) > 0 Then
                mMinHeight = mMinHeight + lblHinweis.Height + lblHinweis.Top + rtmMain.gABSTAND
                Height = MinHeight()
                ' With the hint the list is placed under the label and anchored on all sides;
                ' without it, it fills the client area.
                mListBox.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                mListBox.Top = lblHinweis.Top + lblHinweis.Height + rtmMain.gABSTAND
                mListBox.Height = YSchaltflaechen
                mListBox.Width = mMinWidth
            Else
                mListBox.Dock = DockStyle.Fill
                Height = MinHeight()
            End If
            ' Keeps the user from resizing below the list width plus margins or the list, button
            ' and label height.
            MinimumSize = New Size(mMinWidth + 4 * clsCommon.ABSTAND, YSchaltflaechen + ButtonSize.Height + lblHinweis.Height + 3 * clsCommon.ABSTAND)
        End With
    End Sub

    Public Overrides Function MinWidth() As Integer
        ' Converts the client width needed into an outer form width by adding the frame (Width -
        ' ClientSize.Width).
        MinWidth = mMinWidth + Width - ClientSize.Width
    End Function

    Public Overrides Function MinHeight() As Integer
        ' Same for height, plus whatever the base form reserves.
        MinHeight = mMinHeight + Height - ClientSize.Height + MyBase.MinHeight()
    End Function

    Public Property NeuSchaltflaeche() As Boolean
        Get
            Return mNeuSchaltflaecheSichtbar
        End Get
        Set(Value As Boolean)
            ' Also read by the Load handler to reserve width for the third button.
            mNeuSchaltflaecheSichtbar = Value
            ButtonVisible(efrmButtons.btnNeu) = mNeuSchaltflaecheSichtbar
        End Set
    End Property

    Public Property StandardHilfe() As String
        Get
            Return mStandardHilfe
        End Get
        Set(ByVal Value As String)
            mStandardHilfe = Value
        End Set
    End Property

    Default Public Property Hilfetexte(ByVal Index As Integer) As String
        Get
            ' Outside 1..UBound, including index 0, the getter returns Nothing.
            If Index > 0 And Index <= UBound(mHilfeTexte) Then
                Hilfetexte = mHilfeTexte(Index)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As String)
            ' Index 0 and negative indexes are ignored; a larger index grows the array, keeping
            ' earlier texts.
            If Index > 0 Then
                If clsRtm.IsBound(mHilfeTexte) Then
                    If UBound(mHilfeTexte) < Index Then
                        ReDim Preserve mHilfeTexte(Index)
                    End If
                    mHilfeTexte(Index) = Value
                End If
            End If
        End Set
    End Property

    Public WriteOnly Property StartPositionListe() As Integer
        Set(Value As Integer)
            ' Sets the status text as for no selection; a selected row only updates it on its next
            ' Click or Activated.
            If mMitHinweis Then
                Statustext(wsIcons.eIcons.NOICON, 0) = vbNullString
            Else
                Statustext(wsIcons.eIcons.NOICON, 0) = mStandardHilfe
            End If
            ' Out-of-range values leave the selection as it is.
            If Value >= 0 AndAlso Value <= (mListBox.Items.Count - 1) Then mListBox.SelectedIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' Chosen row index, last row for Insert/New, or -1 after cancel.
    ''' </summary>
    Public ReadOnly Property Zahl() As Integer
        Get
            Return mZahl
        End Get
    End Property

    Public ReadOnly Property Tastendruck() As Integer
        Get
            Return mTastendruck
        End Get
    End Property

    Public ReadOnly Property ListBox() As System.Windows.Forms.ListBox
        Get
            Return mListBox
        End Get
    End Property

    Private Sub mListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles mListBox.SelectedIndexChanged
    End Sub

    Private Sub frmSelectBox_Resize(sender As Object, e As EventArgs) Handles Me.Resize
    End Sub
End Class
