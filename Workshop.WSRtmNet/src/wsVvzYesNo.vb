''' <summary>
''' Combines a caption label, three option buttons for "no answer", "no" and "yes", and a
''' word-wrapping text editor into one answer field. VvzOption maps the checked button to
''' eVvzOption, and the remaining properties pass straight through to the label, buttons and editor.
''' Getters read back from the child controls, so the backing fields are refreshed on each read.
''' Setting any button caption lays the buttons out again from left to right. Focus, mouse-down,
''' text edits and option changes are forwarded so that users of the control see them as its own
''' events.
''' </summary>
Public Class wsVvzYesNo
	Inherits WsUserControl

	Public Enum eVvzOption
		optKein = 0
		optNein = 1
		optJa = 2
	End Enum

	Public Sub New()

		' Dieser Aufruf ist für den Designer erforderlich.
		InitializeComponent()
		' Places the buttons in one row at y = 0, each starting clsCommon.ABSTAND to the right of
		' the previous one's right edge.
		wsRTF.Options = eBigEdit.WordWrap
		optKA.Location = New Point(0, 0)
		optNo.Location = New Point(optKA.Right + clsCommon.ABSTAND, 0)
		optYes.Location = New Point(optNo.Right + clsCommon.ABSTAND, 0)

	End Sub

	Private Sub wsRTF_GotFocus(sender As Object, e As EventArgs) Handles wsRTF.GotFocus
		' Raises this control's GotFocus when the inner editor receives focus.
		OnGotFocus(e)
	End Sub

	Dim mHideOptionKA As Boolean = False
	Property HideOptionKA As Boolean
		Get
			Return mHideOptionKA
		End Get
		Set(value As Boolean)
			mHideOptionKA = value
			optKA.Visible = Not mHideOptionKA
			If mHideOptionKA Then
				' A hidden button is unchecked so that a hidden "no answer" cannot stay selected.
				optKA.Checked = False
			End If
		End Set
	End Property
	''' <summary>
	''' Recomputes the row from the current button widths; with "no answer" hidden, optNo moves to x
	''' = 0 to take its place.
	''' </summary>
	Private Sub AdjustOptions()
		If mHideOptionKA Then
			optNo.Location = New Point(0, 0)
			optYes.Location = New Point(optNo.Right + clsCommon.ABSTAND, 0)
		Else
			optNo.Location = New Point(optKA.Right + clsCommon.ABSTAND, 0)
			optYes.Location = New Point(optNo.Right + clsCommon.ABSTAND, 0)
		End If
	End Sub

	Dim mShowOptions As Boolean = True
	Property ShowOptions As Boolean
		Get
			' Reports the panel's real visibility, which can differ from the last value set.
			mShowOptions = panOptions.Visible
			Return mShowOptions
		End Get
		Set(value As Boolean)
			mShowOptions = value
			panOptions.Visible = mShowOptions
		End Set
	End Property

	Property VvzOption As eVvzOption
		Get
			' Returns optKein whenever neither "no" nor "yes" is checked, whether or not optKA is
			' checked or visible.
			Dim Ergebnis As eVvzOption = eVvzOption.optKein
			If optNo.Checked Then
				Ergebnis = eVvzOption.optNein
			ElseIf optYes.Checked Then
				Ergebnis = eVvzOption.optJa
			End If
			Return Ergebnis
		End Get
		Set(value As eVvzOption)
			Select Case value
				' Values below optKein or above optJa match these empty cases, so the buttons are
				' left as they were.
				Case Is < eVvzOption.optKein
				Case Is > eVvzOption.optJa
				Case eVvzOption.optJa
					optYes.Checked = True
				Case eVvzOption.optNein
					optNo.Checked = True
				Case Else
					' Only optKein is left to reach this case.
					optKA.Checked = True
			End Select
		End Set
	End Property
	Dim mKAText As String = "keine An&gabe"
	Public Property KAText As String
		Get
			mKAText = optKA.Text
			Return mKAText
		End Get
		Set(value As String)
			mKAText = value
			optKA.Text = mKAText
			' A new caption can change the button's width, so the buttons to its right are moved.
			AdjustOptions()
		End Set
	End Property

	Dim mJaText As String = "&ja, und zwar"
	Public Property JaText As String
		Get
			mJaText = optYes.Text
			Return mJaText
		End Get
		Set(value As String)
			mJaText = value
			optYes.Text = mJaText
			AdjustOptions()
		End Set
	End Property

	Dim mNeinText As String = "&nein"
	Public Property NeinText As String
		Get
			mNeinText = optNo.Text
			Return mNeinText
		End Get
		Set(value As String)
			mNeinText = value
			optNo.Text = mNeinText
			AdjustOptions()
		End Set
	End Property

	Dim mCaption As String
	Public Property Caption As String
		Get
			mCaption = lblCaption.Text
			Return mCaption
		End Get
		Set(value As String)
			mCaption = value
			lblCaption.Text = mCaption
		End Set
	End Property

	Dim mIsRTF As Boolean
	Property IsRTF As Boolean
		Get
			mIsRTF = wsRTF.IsRTF
			Return mIsRTF
		End Get
		Set(value As Boolean)
			mIsRTF = value
			wsRTF.IsRTF = mIsRTF
		End Set
	End Property

	Dim mText As String
	Public Shadows Property Text As String
		Get
			' Returns RTF markup when IsRTF was set, and plain text otherwise.
			If mIsRTF Then
				mText = wsRTF.RTF
			Else
				mText = wsRTF.Text(wsRTF.eTextRueckgabe.NormalerText)
			End If
			Return mText
		End Get
		Set(value As String)
			mText = value
			' Always writes through the editor's plain-text path.
			wsRTF.Text(wsRTF.eTextRueckgabe.NormalerText) = mText
		End Set
	End Property

	Dim mRTF As String
	Public Property RTF As String
		Get
			mRTF = wsRTF.RTF
			Return mRTF
		End Get
		Set(value As String)
			mRTF = value
			wsRTF.RTF = mRTF
		End Set
	End Property

	Dim mShowCaption As Boolean = True
	Property ShowCaption As Boolean
		Get
			mShowCaption = lblCaption.Visible
			Return mShowCaption
		End Get
		Set(value As Boolean)
			mShowCaption = value
			lblCaption.Visible = mShowCaption
		End Set
	End Property

	Private Sub wsVvzYesNo_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
	End Sub
	Private Sub optKA_Click(sender As Object, e As EventArgs) Handles optYes.Click, optNo.Click, optKA.Click
		' Moves the caret to the editor after any option is clicked so the user can type at once.
		wsRTF.Focus()
	End Sub

	Private Sub wsRTF_TextChanged(sender As Object, e As EventArgs) Handles wsRTF.TextChanged, optYes.CheckedChanged, optNo.CheckedChanged, optKA.CheckedChanged
		' Option changes also raise TextChanged, so one handler sees both the answer text and the
		' option change.
		OnTextChanged(e)
	End Sub
	Private Sub wsRTF_MouseDown(sender As Object, e As MouseEventArgs) Handles wsRTF.MouseDown
		' Raises this control's MouseDown for clicks inside the editor.
		MyBase.OnMouseDown(e)
	End Sub

	Private Sub wsRTF_WSTextfeldMouseDown(sender As Object, e As MouseEventArgs) Handles wsRTF.WSTextfeldMouseDown
	End Sub
End Class
