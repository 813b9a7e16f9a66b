' A calculator dialog that applies typed entries to a running total. Each entry may start with an
' operator. The total is shown rounded in txtResult, and each entry is logged in a stack of
' history labels built at load time above the input box. Berechne is the one path that parses an
' entry, updates Ergebnis and StaticErgebnis and shifts the history; the key handlers, buttons and
' Shown all feed it. The decimal count in mNachkomma drives both CreateFormatString and the
' rounding in ShowErgebnis. A caller sets Nachkomma, Result and Op before showing the form, and
' after command 0 reads Okay and Result.
Imports System.ComponentModel

Public Class frmSpeziNeu
    ''' <summary>
    ''' Set True only by command 0; Load resets it to False.
    ''' </summary>
    Private mOkay As Boolean

    ''' <summary>
    ''' Text placed into the input box once in Shown, then cleared.
    ''' </summary>
    Dim mOP As String
    Dim FormatString As String
    ''' <summary>
    ''' Working total that Berechne changes; StaticErgebnis holds the total as of the last
    ''' calculation and is what F2 and ChangeNachKomma read back.
    ''' </summary>
    Dim Ergebnis As Double
    Dim StaticErgebnis As Double

    ''' <summary>
    ''' Decimal count the caller set before loading, captured in Load and used on OK to round the
    ''' returned result.
    ''' </summary>
    Dim mOriNachKomma As Integer
    Dim mResult As String
    Dim mNachkomma As Integer
    Dim mLabelArray() As Label
    ''' <summary>
    ''' True from the end of Load until Shown has run once, so Shown's setup happens a single time.
    ''' </summary>
    Dim mLoaded As Boolean
    ReadOnly mCaption As String = "Spezi"

    ''' <summary>
    ''' An empty caption, or Nothing since Len returns 0 for it, keeps the default "Spezi".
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


#Region "Properties"
    Public Property Nachkomma As Integer
        Get
            Return mNachkomma
        End Get
        Set(value As Integer)
            mNachkomma = value
        End Set
    End Property
    Public Property Result As String
        Get
            Return mResult
        End Get
        Set(value As String)
            mResult = value
        End Set
    End Property

    Public Property Op As String
        Get
            Return mOP
        End Get
        Set(value As String)
            mOP = value
        End Set
    End Property

    Public Property Okay As Boolean
        Get
            Return mOkay
        End Get
        Set(value As Boolean)
            mOkay = value
        End Set
    End Property
#End Region

    Private Sub frmSpeziNeu_KeyDownWS(sender As Object, e As KeyEventArgs) Handles Me.KeyDownWS
        Select Case e.KeyCode
            Case Keys.F1
                Dim Deposit As Boolean
                Dim Rabatt As Boolean
                Deposit = False
                Rabatt = False
            ' Sends the current total with an "@" prefix, which Berechne logs as an "=" line
            ' before resetting both totals to zero; a zero total is ignored.
            Case Keys.F2
                Dim Zwischen As Boolean
                Zwischen = True
                e.Handled = True
                Berechne("@" & CStr(StaticErgebnis))
            Case Keys.F7
                e.Handled = True
                Call ChangeNachKomma(False)
            Case Keys.F8
                e.Handled = True
                Call ChangeNachKomma(True)
            Case Keys.C
                e.Handled = True
                Call cmdClear_Click(sender, e)
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Keeps mNachkomma in 0 to 7; an increase is also refused once txtResult's text is as long as
    ''' txtInput's MaxLength.
    ''' </summary>
    Private Sub ChangeNachKomma(Inc As Boolean)

        ' Resyncs the working total with the stored one, so the redisplay in CreateFormatString
        ' shows the last calculated total.
        Ergebnis = StaticErgebnis

        If Inc Then
            If mNachkomma < 7 And Len(txtResult.Text) < txtInput.MaxLength Then mNachkomma += 1
        Else
            If mNachkomma > 0 Then mNachkomma -= 1
        End If

        Call CreateFormatString()
        txtInput.Focus()

    End Sub

    ''' <summary>
    ''' "=" is mapped to CR and "." to the comma code; only the local Value changes, never
    ''' e.KeyChar.
    ''' </summary>
    Private Sub frmSpeziNeu_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        Dim Value As Integer
        Value = Asc(e.KeyChar)
        If Value = 61 Then Value = 13 '=
        If Value = 46 Then Value = 44 ' . 
        Select Case Value
            Case 48 To 57, 42 To 47, 13, 37, 61, 60, 62
                Select Case Value
                    Case 60
                        e.Handled = True
                        Call ChangeNachKomma(False)
                    Case 62
                        e.Handled = True
                        Call ChangeNachKomma(True)
                    ' An operator key or CR commits the pending entry, which keeps any operator
                    ' typed at its start, and empties the box; only CR is marked handled. With an
                    ' empty box, CR confirms the dialog as command 0.
                    Case 13, 37, 42, 43, 45, 47 '* / + - % CR
                        Dim StrTemp As String
                        If Value = 13 Then e.Handled = True
                        StrTemp = txtInput.Text
                        If Len(StrTemp) > 0 Then
                            Call Berechne(StrTemp)
                            txtInput.Text = Nothing
                            txtInput.Focus()
                        Else
                            If Value = 13 OrElse
                               Value = 61 Then
                                Call PerformButtonClick(0)
                            End If
                        End If
                    Case Else
                End Select
            Case Else
        End Select
    End Sub

    Private Sub frmSpeziNeu_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Dim Key As Keys
        Dim StrTemp As String
        Key = e.KeyCode
        ' Shift+0 is handled exactly like Enter.
        If Key = Keys.D0 AndAlso
            e.Shift Then
            Key = Keys.Enter
        End If
        Select Case Key
            Case Keys.Enter
                e.Handled = True
                StrTemp = txtInput.Text
                If Len(StrTemp) > 0 Then
                    Call Berechne(StrTemp)
                    txtInput.Text = Nothing
                    txtInput.Focus()
                Else
                    Call PerformButtonClick(0)
                End If
            Case Else
        End Select
    End Sub

    Private Sub frmSpeziNeu_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim i As Integer
        Dim T As Integer
        txtInput.CalcMode = True
        mLoaded = False
        Text = mCaption

        T = txtInput.Top

        ' Labels are stacked upward from the input box, each one gABSTAND above the previous,
        ' while room for another label plus a gap remains above txtResult's bottom edge; index 0
        ' sits nearest the input.
        Do While T - 2 * rtmMain.gABSTAND - txtInput.Height > txtResult.Top + txtResult.Height
            If Not clsRtm.IsBound(mLabelArray) Then
                ReDim mLabelArray(0)
            Else
                ReDim Preserve mLabelArray(UBound(mLabelArray) + 1)
            End If
            i = UBound(mLabelArray)
            mLabelArray(i) = New Label
            With mLabelArray(i)
                .Parent = panContent
                mLabelArray(i).Parent.Controls.Add(mLabelArray(i))
                .Name = "lblHistory" & i
                .Text = ""
                .Visible = True
                .TextAlign = ContentAlignment.MiddleRight
                .Size = txtInput.Size
                .Font = txtInput.Font
                .Location = New Point(txtInput.Left, T - .Height - rtmMain.gABSTAND)
                ' Bottom anchoring keeps the stack attached to the input box when the form
                ' resizes.
                .Anchor = (AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right)
                T = mLabelArray(i).Top
            End With
        Loop

        mLoaded = True

        mOkay = False

        ' CreateFormatString rebuilds FormatString from mNachkomma anyway and clamps it to 7, so
        ' mOriNachKomma stores the clamped count.
        If Len(FormatString) = 0 Then FormatString = "#0.00"

        Call CreateFormatString()
        mOriNachKomma = mNachkomma

    End Sub

    Private Sub ClearAll()
        Dim i As Integer
        For i = 0 To UBound(mLabelArray)
            mLabelArray(i).Text = ""
        Next i
        Ergebnis = 0
        StaticErgebnis = 0
        Call ShowErgebnis()
        txtInput.Clear()
        txtInput.Focus()
    End Sub


    ''' <summary>
    ''' Example with "#0.00": "12" gives total 12 and line "+12.00"; then "*3" gives 36 and line
    ''' "*3.00", with "+12.00" moved down one label.
    ''' </summary>
    Private Sub Berechne(A As String)

        Dim B As Double
        Dim C As String
        Dim i As Integer

        ' A leading digit means an implicit "+"; any other first character is taken as the
        ' operator and stripped.
        Select Case Strings.Left(A, 1)
            Case "0" To "9" : C = "+"
            Case Else : C = Strings.Left(A, 1) : A = Mid(A, 2)
        End Select

        B = clsRtm.WSVal(A)

        ' A zero operand, or text that WSVal turns into 0, leaves the total and the history
        ' untouched.
        If B = 0 Then Exit Sub

        Select Case C
            ' "@" leaves the total unchanged and only marks the logged line as "=".
            Case "@" : C = "="
            Case "+" : Ergebnis += B
            Case "-" : Ergebnis -= B
            Case "*" : Ergebnis *= B
            Case "/"
                If B Then
                    Ergebnis /= B
                Else
                    Beep()
                End If
            ' Example: total 200 and "%15" gives 200 * 0.15 = 30.
            Case "%" : Ergebnis *= B / 100
            Case Else
        End Select

        StaticErgebnis = Ergebnis
        Call ShowErgebnis()

        ' The oldest text, in the highest index, is dropped.
        For i = UBound(mLabelArray) To 1 Step -1
            mLabelArray(i).Text = mLabelArray(i - 1).Text
        Next i

        ' The history line shows the operand with its operator, not the new total.
        mLabelArray(0).Text = C & Format(clsRtm.WSVal(A), FormatString)

        ' After "=" the next entry starts from zero, and txtResult shows zero in the current
        ' format.
        If C = "=" Then
            Ergebnis = 0
            StaticErgebnis = 0
            txtResult.Text = Format(StaticErgebnis, FormatString)
        End If

    End Sub

    Private Sub ShowErgebnis()
        Dim StrTemp As String
        StrTemp = ""
        ' Runden writes Ergebnis, rounded to mNachkomma places, into StrTemp.
        Call clsRtm.Runden(mNachkomma, Ergebnis, StrTemp)
        txtResult.Text = StrTemp
    End Sub

    Private Sub CreateFormatString()
        ' Example: mNachkomma 3 gives "#0.000"; 0 gives "#0".
        If mNachkomma > 7 Then mNachkomma = 7
        If mNachkomma > 0 Then
            FormatString = "#0." & New String("0"c, mNachkomma)
        Else
            FormatString = "#0"
        End If
        Call ShowErgebnis()
    End Sub

    Private Sub cmdClear_Click(sender As Object, e As EventArgs) Handles cmdClear.Click
        Call ClearAll()
    End Sub

    Private Sub frmSpeziNeu_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles Me.CommandClick
        Dim StrTemp As String
        StrTemp = ""

        Select Case e.ID
            Case 0
                mOkay = True
                If mOriNachKomma > 0 Then
                    Call clsRtm.Runden(mOriNachKomma, clsRtm.WSVal(txtResult.Text), StrTemp)
                    ' Restoring the caller's count also redisplays txtResult at that precision.
                    mNachkomma = mOriNachKomma
                    Call CreateFormatString()
                Else
                    StrTemp = txtResult.Text
                End If
                ' The returned string uses the caller's decimal count, or with none the one chosen in the dialog.
                mResult = Format(clsRtm.WSVal(StrTemp), FormatString)
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Lowers the decimal count, like F7 and "&lt;".
    ''' </summary>
    Private Sub cmdKommaRechts_Click(sender As Object, e As EventArgs) Handles cmdKommaRechts.Click
        Call ChangeNachKomma(False)
    End Sub

    ''' <summary>
    ''' Raises the decimal count, like F8 and "&gt;".
    ''' </summary>
    Private Sub cmdKommaLinks_Click(sender As Object, e As EventArgs) Handles cmdKommaLinks.Click
        Call ChangeNachKomma(True)

    End Sub

    Private Sub frmSpeziNeu_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If Not mLoaded Then Exit Sub

        Call ShowErgebnis()

        ' A preset Result is fed in as the first entry through a simulated CR, so it becomes the
        ' starting total with a "+" history line.
        If Len(mResult) > 0 Then
            txtInput.Text = mResult
            OnKeyPress(New KeyPressEventArgs(Convert.ToChar(13)))
        End If

        ' Op replaces the input text even when it is empty, with the caret after it, so the next
        ' digits follow the preset operator.
        txtInput.Text = Op
        txtInput.SelStart = Len(Op) + 1
        Op = Nothing
        mLoaded = False
    End Sub

    ''' <summary>
    ''' Clears only the pending entry; the total and the history stay.
    ''' </summary>
    Private Sub cmdClearEntry_Click(sender As Object, e As EventArgs) Handles cmdClearEntry.Click
        txtInput.Clear()
        clsRtm.WSSetFocus(txtInput)
    End Sub

End Class
