''' <summary>
''' A running-total calculator dialog. Keys typed into txtInput are filtered in KeyPress, and an
''' operator or Enter passes the pending entry to Berechne. Berechne updates the total, pushes a
''' line onto a stack of history labels built at load, and shows the rounded total in txtResult. The
''' number of decimals shown can be changed by keys or buttons between 0 and 7. Callers may preset
''' Nachkomma, Result and Op before showing: Shown feeds a preset Result in as the first entry and
''' leaves Op in the input. OK rounds the total back to the decimals set at load, stores the
''' formatted text in Result and sets Okay.
''' </summary>
Public Class frmSpezi
    Private Const MATCHPATTERNWERT = "^((\-)?((0(?!\d)),?([\d]{0,2})))$|^((\-)?(([1-9]+[\d]*),?([\d]{0,%1})))$"
    Private Const MATCHPATTERNBUCHSTABEN = "^[a-zA-ZäöüÄÖÜß]+$"
    Private Const MATCHPATTERNZIFFERN = "^(\-?[0-9])+$"

    Private Const FRMRELEASE = "1.00"
    Private Const FRMDATE = "28.11.2016"
    Private Const FRMERSTELLTVON = "Hans Beispiel"

    ''' <summary>
    ''' Set to True only in btnOK_Click and reset in Load, so closing any other way leaves it False.
    ''' </summary>
    Private mOkay As Boolean
    Private mOP As String
    Private FormatString As String
    Private Ergebnis As Double
    ''' <summary>
    ''' Copy of the total after each calculation; ChangeNachKomma restores Ergebnis from it, and F2
    ''' re-enters it with an "@" prefix.
    ''' </summary>
    Private StaticErgebnis As Double
    ''' <summary>
    ''' Decimals as they were at load, after clamping to 7; OK rounds the final result back to this.
    ''' </summary>
    Private mOriNachKomma As Integer

    Private mResult As String
    Private mNachkomma As Integer
    ''' <summary>
    ''' Number of history labels, derived from the client height in Load; index 0 is the newest
    ''' entry, sitting just above txtInput.
    ''' </summary>
    Private mLabelCount As Integer
    Private mLabelArray() As Label
    ''' <summary>
    ''' True only between the end of Load and the first Shown, so the Shown setup runs once.
    ''' </summary>
    Private mLoaded As Boolean
    Private ReadOnly mCaption As String = "Spezi"

    Public Property Nachkomma() As Integer
        Get
            Return mNachkomma
        End Get
        Set
            mNachkomma = Value
        End Set
    End Property
    Public Property Result() As String
        Get
            Return mResult
        End Get
        Set
            mResult = Value
        End Set
    End Property
    Public Property Op() As String
        Get
            Return mOP
        End Get
        Set
            mOP = Value
        End Set
    End Property
    Public Property Okay() As Boolean
        Get
            Return mOkay
        End Get
        Set
            mOkay = Value
        End Set
    End Property

    Public Function Version() As String
        Return FRMRELEASE & "|" & FRMDATE & "|" & FRMERSTELLTVON & "|"
    End Function

    ''' <summary>
    ''' An empty or Nothing caption keeps the default "Spezi".
    ''' </summary>
    Public Sub New(Caption As String)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        If Len(Caption) > 0 Then mCaption = Caption
    End Sub

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    ''' <summary>
    ''' F2 sends the current total through Berechne as an "@" entry, which logs it as an "=" line
    ''' and then resets the total; F7/F8 remove or add a decimal; C clears total and history.
    ''' </summary>
    Private Sub frmSpezi_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                Dim UseZahl As Boolean = False
                Dim UseOP As Boolean = False
            Case Keys.F2
                Dim UseErgebnis As Boolean = True
                e.Handled = True
                Berechne("@" & StaticErgebnis)
            Case Keys.F7
                e.Handled = True
                ChangeNachKomma(False)
            Case Keys.F8
                e.Handled = True
                ChangeNachKomma(True)
            Case Keys.C
                e.Handled = True
                cmdClear_Click(sender, e)
        End Select
    End Sub
    ''' <summary>
    ''' Decrement stops at 0; increment stops at 7 and also needs the result text to be shorter than
    ''' the input's MaxLength, so the display cannot outgrow the field.
    ''' </summary>
    Private Sub ChangeNachKomma(Inc As Boolean)
        Ergebnis = StaticErgebnis
        If Inc Then
            If mNachkomma < 7 And Len(txtResult.Text) < txtInput.MaxLength Then mNachkomma += 1
        Else
            If mNachkomma > 0 Then mNachkomma -= 1
        End If
        CreateFormatString()
        txtInput.Focus()
    End Sub
    Private Sub frmSpezi_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        Dim tmp As String

        ' "=" is treated as Enter and "." as the decimal comma, so both keypad styles work.
        Dim AnsiVal As Integer = Asc(e.KeyChar)
        If AnsiVal = Asc("=") Then AnsiVal = Asc(Chr(13))
        If AnsiVal = Asc(".") Then AnsiVal = Asc(",")
        Select Case AnsiVal 'Erlaubte Keys
            ' Only digits, the characters 42 to 47 (* + , - . /), Enter, %, < and > get through;
            ' every other key is swallowed.
            Case 48 To 57, 42 To 47, 13, 37, Asc("="), Asc("<"), Asc(">")
            Case Else 'Alle anderen Keys verbieten
                e.Handled = True
        End Select
        If e.Handled = False Then
            Select Case AnsiVal 'Erlaubte Keys
                Case Asc("<")
                    e.Handled = True
                    ChangeNachKomma(False)
                Case Asc(">")
                    e.Handled = True
                    ChangeNachKomma(True)
                ' Only Enter is marked handled, so a typed operator still lands in the
                ' just-cleared input and becomes the prefix of the next entry: typing 5 then *
                ' computes "5" (total 5), and then typing 3 and Enter computes "*3" (total 15).
                Case 13, 37, 42, 43, 45, 47 'Enter, %, *, +, -, /
                    If AnsiVal = Asc(Chr(13)) Then e.Handled = True
                    tmp = txtInput.Text
                    If Len(tmp) > 0 Then
                        Berechne(tmp)
                        txtInput.Text = Nothing
                        txtInput.Focus()
                    Else
                        ' Enter on an empty input confirms the dialog like OK.
                        If AnsiVal = Asc(Chr(13)) Or AnsiVal = Asc("=") Then btnOK_Click(sender, e)
                    End If
            End Select
        End If
    End Sub

    Private Sub frmSpezi_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Subclass.HookForm(Me)
        Text = mCaption
        txtInput.CalcMode = True
        mLoaded = False
        ' Integer division; e.g. client height 300, input height 20 and gABSTAND 5 give
        ' (300-40-25)\20-1 = 10 labels.
        mLabelCount = (Me.ClientRectangle.Height - 2 * txtInput.Height - 5 * gABSTAND) \ txtInput.Height - 1
        ReDim mLabelArray(mLabelCount - 1)
        For i As Integer = 0 To mLabelCount - 1
            mLabelArray(i) = New Label
            With mLabelArray(i)
                .Parent = Me
                .Parent.Controls.Add(mLabelArray(i))
                .Name = "lblHistory" & i
                .Text = Nothing
                .Visible = True
                .TextAlign = ContentAlignment.MiddleRight
            End With
        Next
        Adjust()
        mLoaded = True
        mOkay = False
        If Len(FormatString) = 0 Then FormatString = "#0.00"
        CreateFormatString()
        ' Captured after CreateFormatString, so it holds the clamped value.
        mOriNachKomma = mNachkomma
    End Sub
    ''' <summary>
    ''' Lays the form out bottom-up: it widens the form if OK and Cancel don't fit, then sizes the
    ''' four side buttons to the text " CL " plus a gap and aligns them on the right. The result and
    ''' input boxes fill the space to their left, and the history labels are stacked upward from the
    ''' input, one input height each.
    ''' </summary>
    Private Sub Adjust()
        Dim tmp1 As Integer
        Dim tmpFont As Font
        Dim tmp2 As Integer = btnAbbrechen.Width + btnOK.Width + 3 * gABSTAND
        If tmp2 > Me.ClientRectangle.Width Then
            Me.Width = tmp2 + Me.Width - Me.ClientRectangle.Width
        End If
        With cmdClear
            tmp2 = clsRtm.WSMeasureText(" CL ", .Font, False).Width + gABSTAND
        End With
        cmdClear.Width = tmp2
        cmdClearEntry.Width = tmp2
        cmdKommaLinks.Width = tmp2
        cmdKommaRechts.Width = tmp2

        tmp2 = ClientRectangle.Width - gABSTAND - tmp2
        cmdKommaLinks.Left = tmp2
        cmdKommaRechts.Left = tmp2
        cmdClear.Left = tmp2
        cmdClearEntry.Left = tmp2

        ' Uses txtResult's old Left before it is moved to gABSTAND.
        tmp2 = tmp2 - txtResult.Left
        txtResult.Width = tmp2
        txtResult.Left = gABSTAND
        txtInput.Width = tmp2

        btnAbbrechen.Left = Me.ClientRectangle.Width - btnAbbrechen.Width - gABSTAND
        btnAbbrechen.Top = Me.ClientRectangle.Height - btnAbbrechen.Height - gABSTAND

        btnOK.Left = btnAbbrechen.Left - btnOK.Width - gABSTAND
        btnOK.Top = btnAbbrechen.Top

        cmdClearEntry.Top = btnAbbrechen.Top - gABSTAND - cmdClearEntry.Height
        cmdKommaRechts.Top = cmdClearEntry.Top - gABSTAND - cmdKommaRechts.Height
        cmdKommaLinks.Top = cmdKommaRechts.Top - gABSTAND - cmdKommaLinks.Height

        With txtInput
            .Left = gABSTAND
            tmp1 = btnAbbrechen.Top - gABSTAND - .Height
            .Top = tmp1
            tmp2 = .Height
            tmpFont = .Font
        End With
        For i As Integer = 0 To mLabelCount - 1
            With mLabelArray(i)
                tmp1 = tmp1 - tmp2
                .Location = New System.Drawing.Point(gABSTAND, tmp1)
                .Size = txtInput.Size
                .Font = tmpFont
            End With
        Next
    End Sub

    Private Sub ClearAll()
        For i As Integer = 0 To mLabelCount - 1
            mLabelArray(i).Text = Nothing
        Next
        Ergebnis = 0
        StaticErgebnis = 0
        ShowErgebnis()
        txtInput.Clear()
        txtInput.Focus()
    End Sub
    ''' <summary>
    ''' A leading digit means an implicit "+"; otherwise the first character is the operator and is
    ''' stripped. An operand of zero changes nothing and adds no history line. "%" multiplies the
    ''' total by the value divided by 100, e.g. total 200 with "%15" gives 30.
    ''' </summary>
    Private Sub Berechne(ByVal A As String)
        Dim tmp1 As String
        Dim tmp2 As Double
        Dim i As Integer
        tmp1 = Strings.Left(A, 1)
        If tmp1 >= "0" And tmp1 <= "9" Then
            tmp1 = "+"
        Else
            tmp1 = Strings.Left(A, 1)
            A = Mid(A, 2)
        End If
        tmp2 = clsRtm.WSVal(A)
        If tmp2 <> 0 Then
            Select Case tmp1
                Case "@"
                    tmp1 = "="
                Case "+"
                    Ergebnis += tmp2
                Case "-"
                    Ergebnis -= tmp2
                Case "*"
                    Ergebnis *= tmp2
                Case "/"
                    If tmp2 <> 0 Then
                        Ergebnis /= tmp2
                    Else
                        Beep()
                    End If
                Case "%"
                    Ergebnis = Ergebnis * tmp2 * 0.01
            End Select
            StaticErgebnis = Ergebnis
            ShowErgebnis()
            ' Shifts the history up by one; the oldest line drops off the top.
            For i = mLabelCount - 1 To 1 Step -1
                mLabelArray(i).Text = mLabelArray(i - 1).Text
            Next
            ' The history line shows the operator and operand, not the new total.
            mLabelArray(0).Text = tmp1 & Format(clsRtm.WSVal(A), FormatString)
            ' For "@", the total was logged as an "=" line; both totals then restart at 0 and the
            ' display shows 0.
            If tmp1 = "=" Then
                Ergebnis = 0
                StaticErgebnis = 0
                txtResult.Text = Format(StaticErgebnis, FormatString)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The display text comes from clsRtm.Runden with the current decimals and Ergebnis, not from
    ''' FormatString.
    ''' </summary>
    Private Sub ShowErgebnis()
        Dim tmp As String = String.Empty
        clsRtm.Runden(mNachkomma, Ergebnis, tmp)
        txtResult.Text = tmp
    End Sub
    ''' <summary>
    ''' E.g. 3 decimals give "#0.000" and 0 gives "#0"; the display is refreshed right away.
    ''' </summary>
    Private Sub CreateFormatString()
        If mNachkomma > 7 Then mNachkomma = 7
        If mNachkomma > 0 Then
            FormatString = "#0." & StrDup(mNachkomma, "0")
        Else
            FormatString = "#0"
        End If
        ShowErgebnis()
    End Sub
    Private Sub cmdClear_Click(sender As Object, e As EventArgs) Handles cmdClear.Click
        ClearAll()
    End Sub

    ''' <summary>
    ''' With load-time decimals above 0, the shown total is re-rounded to them and FormatString
    ''' restored, so Result uses the caller's decimals. With 0, the displayed text is taken as is
    ''' and formatted with the current FormatString.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim tmp As String = String.Empty
        mOkay = True
        If mOriNachKomma > 0 Then
            clsRtm.Runden(mOriNachKomma, clsRtm.WSVal(txtResult.Text), tmp)
            mNachkomma = mOriNachKomma
            CreateFormatString()
        Else
            tmp = txtResult.Text
        End If
        mResult = Format(clsRtm.WSVal(tmp), FormatString)
        Me.Close()
    End Sub

    Private Sub btnAbbrechen_Click(sender As Object, e As EventArgs) Handles btnAbbrechen.Click
        Close()
    End Sub
    ''' <summary>
    ''' The "right" button removes a decimal and the "left" button adds one.
    ''' </summary>
    Private Sub cmdKommaRechts_Click(sender As Object, e As EventArgs) Handles cmdKommaRechts.Click
        ChangeNachKomma(False)
    End Sub
    Private Sub cmdKommaLinks_Click(sender As Object, e As EventArgs) Handles cmdKommaLinks.Click
        ChangeNachKomma(True)
    End Sub
    ''' <summary>
    ''' A preset Result is typed into the input and Enter is simulated, so it becomes the first
    ''' entry of the total. Op is then left in the input with the caret after it and cleared, so it
    ''' applies only once.
    ''' </summary>
    Private Sub frmSpezi_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If mLoaded = True Then
            ShowErgebnis()
            If Len(mResult) > 0 Then
                txtInput.Text = mResult
                frmSpezi_KeyPress(sender, New KeyPressEventArgs(Convert.ToChar(Keys.Enter)))
            End If
            txtInput.Text = Op
            txtInput.SelStart = Len(Op) + 1
            Op = Nothing
            mLoaded = False
        End If
    End Sub

    ''' <summary>
    ''' Clears only the pending entry; the total and history stay.
    ''' </summary>
    Private Sub cmdClearEntry_Click(sender As Object, e As EventArgs) Handles cmdClearEntry.Click
        txtInput.Clear()
        clsRtm.WSSetFocus(txtInput)
    End Sub
End Class
