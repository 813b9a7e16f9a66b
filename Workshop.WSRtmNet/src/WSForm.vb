' Provides a window that hosts caller content in a content panel beside a button panel, with an
' optional status strip underneath. Buttons are the two designer buttons (IDs 0 and 1) plus
' buttons added at run time, each identified by the ID in its WSButtonAttributes tag and looked up
' through FindButton. Adjust recomputes the panel sizes and button positions after every change to
' visibility, count, status strip or orientation. Clicks go through PerformButtonClick or
' Command_Click into Command_ClickIntern, which locks the buttons, raises CommandClick and
' AfterButtonClick, and sets the dialog result. Display goes through Go, and a user close is
' handled like an Escape press.
Imports System.ComponentModel

Public Class WSForm
  Inherits WSFormBase

  ''' <summary>
  ''' IDs of the two built-in buttons; the values match the IDs placed in the tags of cmdButton0 and
  ''' cmdButton1 by the constructor.
  ''' </summary>
  Public Enum eButtons
    btnOK = 0
    btnSchliessen = 1
    ' The privacy-notice button; this form has none, so HideButton leaves it at that.
    DatenschutzVerbergen = 2
  End Enum

  Private Const CS_NOCLOSE = &H200

  ''' <summary>
  ''' Set through ResultDialog; a modal Go returns it instead of ShowDialog's result when it is
  ''' nonzero, and DialogResult.None is 0.
  ''' </summary>
  Private mResultDialog As DialogResult

  Private MyID As ProgItem

  Public DEFAULTHEIGHT As Integer = -1
  Public DEFAULTWIDTH As Integer = -1
  Protected BUTTONSINFRAME As Boolean = False

  'Other variables.
  Protected USESTATUSBAR As Boolean = False
  Protected USESCROLLER As Boolean = False
  Protected HSCROLLER As Boolean = False
  Public Event CommandClick As EventHandler(Of WSCommandClickEventArgs)
  Public Delegate Sub CommandGotFocusEventHandler(ID As Integer)
  Public Event CommandGotFocus As CommandGotFocusEventHandler
  Public Delegate Sub CommandLostFocusEventHandler(ID As Integer)
  Public Event CommandLostFocus As CommandLostFocusEventHandler
  Public Event AfterButtonClick As EventHandler(Of WSCommandClickEventArgs)
  Public Delegate Sub UnloadEventHandler(ByRef Cancel As Boolean)
  Public Event Unload As UnloadEventHandler
  Public Delegate Sub KeyDownWSEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
  Public Event KeyDownWS As KeyDownWSEventHandler

  ''' <summary>
  ''' Positions 0 and 1 hold the designer buttons, and AddCommand appends later buttons in order. A
  ''' list position is not a button ID: FindButton maps IDs to buttons, while mButtonStatus and
  ''' ButtonHeight work by position.
  ''' </summary>
  Private ReadOnly cmdButtons As List(Of Button)

  Private mShowStatusbar As Boolean = False
  Private mShowSeparator As Boolean = True
  Private mButtonsRight As Boolean = False
  Private mButtons As String
  Private mStatusText As String
  Private mStatusImage As wsIcons.eIcons
  ''' <summary>
  ''' Enabled snapshot per list position taken by DisableButtons. While it exists, ButtonEnabled
  ''' reads and writes the snapshot, so EnableButtons later restores the caller's value rather than
  ''' the stale one.
  ''' </summary>
  Private mButtonStatus() As Boolean
  Private mOK As Boolean
  ''' <summary>
  ''' Set by CloseMe just before Close, so FormClosing treats the close as coming from code and does
  ''' not replay it as Escape; FormClosing resets it.
  ''' </summary>
  Private KontrolliertGeschlossen As Boolean
  ''' <summary>
  ''' Button ID, not a button; -1 means unset, and WSForm_Shown then picks 1 when cmdButton1 is
  ''' visible.
  ''' </summary>
  Private mCancelButton As Integer = -1
  Private ReadOnly mOwner As Object
  Private mNotCloseable As Boolean
  ''' <summary>
  ''' When True, clicking button 0 or 1 through PerformButtonClick also closes the form.
  ''' </summary>
  Private mWegMitMir As Boolean = False
  Private mHelpContextID As Integer

  Private sbStd As StatusStrip = Nothing

  Private mOnlyCloseButton As Boolean
  ''' <summary>
  ''' Records whether the status strip was hidden before the Statustext setter made it visible, so
  ''' the layout is recomputed only when it has to be.
  ''' </summary>
  Private AdjustAufrufen As Boolean
  Private FormIsModal As Boolean
  Private mGoParams As GoParams

  ''' <summary>
  ''' Tags are set after InitializeComponent because that call creates the buttons. Every button
  ''' needs a WSButtonAttributes tag, because GetButtonID casts Tag without checking its type.
  ''' </summary>
  Public Sub New()
    MyBase.New()
    ToggleAntiFlicker(True)
    StartPosition = FormStartPosition.Manual
    WSGrundeinstellungen()

    ' Dieser Aufruf ist für den Designer erforderlich.
    InitializeComponent()

    cmdButton0.Tag = New WSButtonAttributes(0, False, Nothing, False)
    cmdButton1.Tag = New WSButtonAttributes(1, False, Nothing, False)
    cmdButtons = New List(Of Button) From {cmdButton0, cmdButton1}
  End Sub

  Public WriteOnly Property ResultDialog As DialogResult
    Set(value As DialogResult)
      mResultDialog = value
    End Set
  End Property

  Public Property HelpContextID As Integer
    Get
      Return mHelpContextID
    End Get
    Set(value As Integer)
      mHelpContextID = value
      ' The ID is registered as the form's help keyword, in its decimal text form.
      HelpProvider.SetHelpKeyword(Me, CStr(value))
    End Set
  End Property

  Public ReadOnly Property HelpContextID(ByVal Ctrl As Control) As Integer
    Get
      On Error Resume Next

      HelpContextID = clsRtm.IntVal(HelpProvider.GetHelpKeyword(Ctrl))
    End Get
  End Property

  ''' <summary>
  ''' AddCommand and CreateControls give new buttons this size.
  ''' </summary>
  Public ReadOnly Property ButtonSize As Drawing.Size
    Get
      Return cmdButton0.Size
    End Get
  End Property

  <Browsable(False)>
  Public Property WegMitMir As Boolean
    Get
      Return mWegMitMir
    End Get
    Set(value As Boolean)
      mWegMitMir = value
    End Set
  End Property

  ''' <summary>
  ''' The ProgItem taken from the GoParams passed to Go; Nothing until Go has run.
  ''' </summary>
  Public Overrides ReadOnly Property ID As ProgItem
    Get
      Return MyID
    End Get
  End Property

  Public Overrides ReadOnly Property [Object](ObjType As String) As Object
    Get
      Return Nothing
    End Get
  End Property

  Private Sub WSForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    ShowStatusbar = mShowStatusbar
  End Sub

  ''' <summary>
  ''' The base call's result is not used. The minimum is the button panel height plus the status
  ''' strip height when the strip is shown, e.g. 39 + 22 = 61.
  ''' </summary>
  Public Overrides Function MinHeight() As Integer
    MyBase.MinHeight()

    MinHeight = panButtons.Height + CInt(If(mShowStatusbar, sbStd.Height, 0))
  End Function

  ''' <summary>
  ''' Works in two phases: size the panels, then place the buttons. The variable b tracks the left
  ''' edge (bottom layout) or top (right layout) of the last visible placed button, so hidden
  ''' buttons leave no gap. With a panel 400 wide, buttons 75 wide and clsCommon.ABSTAND taken as 5:
  ''' button 1 goes to 320, button 0 to 240 and a third right-aligned button to 160. If button 1 is
  ''' hidden, b stays 400, so button 0 moves to 320.
  ''' </summary>
  Private Sub Adjust()
    ' Next left edge for SetLeft buttons; c collects the tallest SetLeft button plus margins.
    Dim x As Integer = clsCommon.ABSTAND
    Dim a As Integer
    Dim b, c As Integer
    Dim Size0 As Drawing.Size

    'Panel dimensionieren.
    If mButtonsRight Then
      panButtons.Dock = DockStyle.Right
      panButtons.Size = New Drawing.Size(cmdButton0.Width + 2 * clsCommon.ABSTAND, panButtons.Height)
      panContent.Dock = DockStyle.None
      panContent.Size = New Drawing.Size(ClientRectangle.Width - panButtons.Width,
                ClientRectangle.Height - CInt(If(mShowStatusbar, sbStd.Height, 0)))
      panContent.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
    Else
      panButtons.Dock = DockStyle.Bottom
      a = 0
      ' The panel height becomes the tallest button plus a margin above and below, so buttons made
      ' taller through Zusatz still fit; heights 23 and 48 give 48 + 2 * ABSTAND.
      For Each Btn As Button In cmdButtons
        If Btn.Height > a Then a = Btn.Height
      Next Btn
      panButtons.Size = New Drawing.Size(panButtons.Width, a + 2 * clsCommon.ABSTAND)
      panContent.Dock = DockStyle.None
      panContent.Size = New Drawing.Size(ClientRectangle.Width, ClientRectangle.Height -
                                        panButtons.Height - CInt(If(mShowStatusbar, sbStd.Height, 0)))
      panContent.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
    End If

    'Die Buttons platzieren.
    If mButtonsRight Then
      ' Starting b at minus the button height makes the first extra button land at ABSTAND (-h + h
      ' + ABSTAND) when button 0 is hidden. Button 1 is pinned to the bottom of the panel.
      b = 0 - cmdButtons(1).Size.Height
      Size0 = cmdButtons(1).Size
      With cmdButtons(0)
        .Location = New Drawing.Point(clsCommon.ABSTAND, clsCommon.ABSTAND)
        .Anchor = AnchorStyles.Top Or AnchorStyles.Right
        If .Visible Then
          b = .Top
          Size0 = .Size
        End If
      End With
      With cmdButtons(1)
        .Location = New Drawing.Point(clsCommon.ABSTAND, panButtons.ClientRectangle.Height - cmdButtons(0).Height - clsCommon.ABSTAND)
        .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
      End With
    Else
      b = panButtons.ClientRectangle.Width
      Size0 = cmdButtons(0).Size
      With cmdButtons(1)
        .Location = New Drawing.Point(b - clsCommon.ABSTAND - cmdButtons(1).Width, clsCommon.ABSTAND)
        .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        If .Visible Then
          b = .Left
          Size0 = .Size
        End If
      End With
      With cmdButtons(0)
        .Location = New Drawing.Point(b - clsCommon.ABSTAND - .Width, clsCommon.ABSTAND)
        .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        If .Visible Then
          b = .Left
          Size0 = .Size
        End If
      End With
    End If

    ' Extra buttons follow in list order. In the right layout they stack downward. In the bottom
    ' layout, SetLeft buttons run rightward from the left margin and the others continue leftward
    ' from b.
    If cmdButtons.Count > 2 Then
      For a = 2 To cmdButtons.Count - 1
        With cmdButtons(a)
          If .Visible Then
            Dim DontChangeHeight As Boolean
            If TypeOf .Tag Is WSButtonAttributes Then
              DontChangeHeight = CType(.Tag, WSButtonAttributes).DontChangeHeight
            End If

            If mButtonsRight Then
              .Location = New Drawing.Point(clsCommon.ABSTAND, b + Size0.Height + clsCommon.ABSTAND)
              .Anchor = AnchorStyles.Top Or AnchorStyles.Right
              b = .Top
              Size0 = .Size
            Else
              ' The tag is cast directly here, so every extra button must carry
              ' WSButtonAttributes.
              If CType(.Tag, WSButtonAttributes).SetLeft Then
                .Location = New Drawing.Point(x, cmdButtons(0).Top)
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                x = .Left + .Width + clsCommon.ABSTAND
                If c < .Height + 2 * clsCommon.ABSTAND Then c = .Height + 2 * clsCommon.ABSTAND
              Else
                .Location = New Drawing.Point(b - clsCommon.ABSTAND - .Width, cmdButtons(0).Top)
                .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
                b = .Left
              End If
            End If
          End If
        End With
      Next a
    End If

    ' Only the bottom layout moves x. If any SetLeft button was placed, the panel height becomes
    ' the tallest SetLeft button plus margins, replacing the height set above.
    If x > clsCommon.ABSTAND Then
      panButtons.Size = New Drawing.Size(panButtons.Width, c)
    End If
    OnResize(Nothing)
  End Sub

  ''' <summary>
  ''' Pipe-separated button spec; setting it rebuilds the buttons through CreateControls.
  ''' </summary>
  Protected Property Buttons() As String
    Get
      Return mButtons
    End Get
    Set(value As String)
      mButtons = value
      CreateControls()
    End Set
  End Property

  ''' <summary>
  ''' ID is a list position here; out-of-range values return the function's default of 0.
  ''' </summary>
  Public Function ButtonHeight(ByVal ID As Integer) As Integer
    If Not (cmdButtons Is Nothing) Then
      If ID >= 0 Then
        If Not (ID >= cmdButtons.Count) Then
          Return cmdButtons(ID).Height
        End If
      End If
    End If
  End Function


  ''' <summary>
  ''' Controls go into the content panel, so they get the space that Adjust leaves beside the
  ''' buttons.
  ''' </summary>
  Public Sub AddControl(c As Control)
    panContent.Controls.Add(c)
  End Sub

  Public Function AddCommand(ByVal ID As Integer, ByVal Caption As String, Optional ByVal DefaultButton As Boolean = False) As Integer
    Return AddCommand(ID, Caption, Nothing, False, True, Nothing, Nothing, 0, DefaultButton)
  End Function

  ''' <summary>
  ''' Returns the new button's list position, not its ID. The new button's TabIndex follows the last
  ''' button in the list. The DontChangeHeight local is not set, so the tag receives False.
  ''' </summary>
  Public Function AddCommand(ByVal ID As Integer, ByVal Caption As String, ByVal TooltipText As String,
            Optional ByVal SetLeft As Boolean = False,
            Optional ByVal Enabled As Boolean = True, Optional ByVal Name As String = Nothing,
            Optional ByVal Tag As String = Nothing, Optional ByVal Zusatz As Integer = 0,
            Optional DefaultButton As Boolean = False) As Integer

    Dim i As Integer
    Dim FremdleBreite As String = String.Empty
    Dim iTab As Integer
    Dim DontChangeHeight As Boolean

    iTab = cmdButtons.Item(cmdButtons.Count - 1).TabIndex

    cmdButtons.Add(New Button)
    i = cmdButtons.Count - 1
    With cmdButtons.Item(i)
      .Parent = panButtons
      ' Len of Nothing is 0, so a missing name leaves the default name in place.
      If Len(Name) > 0 Then .Name = Name

      If Len(Caption) > 0 Then
        ' Line feeds are dropped and carriage returns become spaces, so a multi-line caption is
        ' shown on one line.
        If Caption.Contains(vbCr) Then
          Caption = Replace(Replace(Caption, vbLf, Nothing), vbCr, " ")
          If Zusatz = 0 Then Zusatz = clsRtm.Tally(Caption, vbCr, False) + 1
        End If
      End If

      .Size = cmdButton0.Size
      ' Zusatz 1 uses cmdButton0's height, 2 gives 35 and 3 gives 48; any other value keeps
      ' cmdButton0's size.
      Select Case Zusatz
        Case 1
          .Height = cmdButton0.Height
        Case 2
          .Height = 35
        Case 3
          .Height = 48
        Case Else
      End Select

      .Font = cmdButton0.Font
      .Text = NormiereCaption(Caption)
      'Vorher Änderungen in Text, sonst wird Position verändert
      ToolTipIntern.SetToolTip(cmdButtons.Item(i), TooltipText)
      .Visible = True
      .Enabled = Enabled
      .UseVisualStyleBackColor = True
      .TabIndex = iTab + 1
      ' The tag carries the ID that FindButton matches. FindButton returns the first match, so a
      ' button added with an ID already in use cannot be reached by ID.
      .Tag = New WSButtonAttributes(ID, SetLeft, Tag, DontChangeHeight)
      ' Added buttons route clicks to Command_Click, not PerformButtonClick, so the WegMitMir and
      ' cancel-button closing rules do not apply to them.
      AddHandler .Click, AddressOf Command_Click
      AddHandler .GotFocus, AddressOf Command_GotFocus
      AddHandler .LostFocus, AddressOf Command_LostFocus
    End With

    If DefaultButton Then Me.DefaultButton = ID

    ' The layout is recomputed after every single addition.
    Adjust()

    Return i
  End Function

  ''' <summary>
  ''' Reads False for an unknown ID; the setter goes through ShowButton and HideButton so the
  ''' remaining buttons close ranks.
  ''' </summary>
  Public Property ButtonVisible(ByVal ID As Integer) As Boolean
    Get
      Dim b As Button = FindButton(ID)
      If b IsNot Nothing Then
        ButtonVisible = b.Visible
      End If
    End Get
    Set(value As Boolean)
      If value Then
        ShowButton(ID)
      Else
        HideButton(ID)
      End If
    End Set
  End Property

  Public Property ButtonEnabled(ByVal ID As Integer) As Boolean
    Get
      Dim b As Button = FindButton(ID)
      If b IsNot Nothing Then
        If mButtonStatus Is Nothing OrElse cmdButtons.IndexOf(b) > UBound(mButtonStatus) Then
          ButtonEnabled = b.Enabled
        Else
          ' A button added after DisableButtons has no slot in the snapshot, so it is read from
          ' the button itself above.
          ButtonEnabled = mButtonStatus(cmdButtons.IndexOf(b))
        End If
      End If
    End Get
    Set(value As Boolean)
      ' While a DisableButtons snapshot exists, the new value goes into the snapshot and takes
      ' effect at EnableButtons, not immediately.
      Dim b As Button = FindButton(ID)
      If b IsNot Nothing Then
        If mButtonStatus Is Nothing Then
          b.Enabled = value
        Else
          mButtonStatus(cmdButtons.IndexOf(b)) = value
        End If
      End If
    End Set
  End Property

  Public Sub ShowButton(ByVal ID As Integer)
    Dim b As Button = FindButton(ID)
    If b IsNot Nothing Then
      b.Show()
      Adjust()
    End If
  End Sub

  Public Sub HideButton(ByVal ID As Integer)
    Dim b As Button = FindButton(ID)
    If b IsNot Nothing Then
      b.Hide()
      Adjust()
    End If
  End Sub

  Public Sub ChangeButton(ByVal ID As Integer, ByVal Caption As String)
    ChangeButton(ID, Caption, Nothing, Nothing, 0, Nothing)
  End Sub

  Public Sub ChangeButton(ByVal ID As Integer, ByVal Caption As String, ByVal ToolTiptext As String)
    ChangeButton(ID, Caption, ToolTiptext, Nothing, 0, Nothing)
  End Sub

  Public Sub ChangeButton(ByVal ID As Integer, ByVal Caption As String, ByVal ToolTiptext As String, ByVal Tag As String)
    ChangeButton(ID, Caption, ToolTiptext, Tag, 0, Nothing)
  End Sub

  ''' <summary>
  ''' Nothing or an empty value leaves the matching property unchanged, and Color.Empty leaves the
  ''' back colour. Zusatz 1 to 3 scales the current height: with a height of 23 and ButtonExtra
  ''' taken as 7, Zusatz 2 gives 16 * 2 + 7 = 39. The scale applies to the current height, so a
  ''' second call scales again, giving 71.
  ''' </summary>
  Public Sub ChangeButton(ByVal ID As Integer, ByVal Caption As String, ByVal TooltipText As String,
                ByVal Tag As String, ByVal Zusatz As Integer, ByVal Backcolor As Drawing.Color)
    Dim Btn As Button = FindButton(ID)
    If Btn IsNot Nothing Then
      With Btn
        Dim Attr As WSButtonAttributes = If(CType(.Tag, WSButtonAttributes),
                 New WSButtonAttributes(ID, False, Nothing, False))
        If Caption IsNot Nothing Then .Text = NormiereCaption(Caption)
        If TooltipText IsNot Nothing Then ToolTipIntern.SetToolTip(Btn, TooltipText)
        If Len(Tag) > 0 Then Attr.Tag = Tag

        If Zusatz >= 1 And Zusatz <= 3 Then
          .Height = (.Height - rtmMain.ButtonExtra) * Zusatz + rtmMain.ButtonExtra
          Attr.DontChangeHeight = True
        End If

        If Not Backcolor.IsEmpty Then
          .BackColor = Backcolor
        End If

        .Tag = Attr
      End With
    End If
  End Sub

  ''' <summary>
  ''' A caption of the form "#&lt;number&gt;" is replaced by the standard text with that ID. A
  ''' trailing non-digit is taken as the hotkey letter. For "#123S", the text for 123 loses any
  ''' existing "&amp;", and its first "S" becomes "&amp;S". If the letter does not occur in the
  ''' text, the text stays as looked up. Captions without "#" pass through unchanged.
  ''' </summary>
  Private Function NormiereCaption(ByVal Text As String) As String
    Dim Hotkey As String = Nothing

    If Text IsNot Nothing Then
      If Text.StartsWith("#") Then
        If Not IsNumeric(Strings.Right(Text, 1)) Then
          Hotkey = Strings.Right(Text, 1)
          Text = Strings.Left(Text, Len(Text) - 1)
        End If
        Text = clsRtm.StandardText(CType(CInt(Mid(Text, 2)), Declarations.StringIDs))
      End If

      If Hotkey IsNot Nothing Then
        If Text IsNot Nothing Then
          Dim p As Integer = InStr(Text, Hotkey)
          If p > 0 Then
            Text = Replace(Text, "&", "")
            Text = Replace(Text, Hotkey, "&" & Hotkey, 1, 1)
          End If
        End If
      End If
    End If

    Return Text
  End Function

  Public Sub DisableButtons()
    Dim i As Integer

    ' The snapshot is sized to the current list, so buttons added afterwards have no slot in it.
    ReDim mButtonStatus(0 To cmdButtons.Count - 1)
    For i = 0 To cmdButtons.Count - 1
      mButtonStatus(i) = cmdButtons(i).Enabled
      cmdButtons(i).Enabled = False
    Next
  End Sub

  Public Sub EnableButtons()
    Dim i As Integer

    ' Restores by list position, then erases the snapshot so ButtonEnabled again works on the
    ' buttons directly.
    If clsRtm.IsBound(mButtonStatus) Then
      For i = 0 To UBound(mButtonStatus)
        cmdButtons(i).Enabled = mButtonStatus(i)
      Next
      Erase mButtonStatus
    End If
  End Sub

  ''' <summary>
  ''' The count includes the two built-in buttons.
  ''' </summary>
  Public Function AnzahlButtons() As Integer
    Return cmdButtons.Count
  End Function

  ''' <summary>
  ''' Index is a button ID resolved through FindButton; an unknown ID returns Nothing.
  ''' </summary>
  Public Function CommandButton(ByVal Index As Integer) As Button
    If cmdButtons?.Count > 0 Then
      Return FindButton(Index)
    End If
  End Function

  ''' <summary>
  ''' Linear search in list order; the first button whose tag ID matches wins.
  ''' </summary>
  Private Function FindButton(ByVal ID As Integer) As Button
    FindButton = Nothing
    For Each Btn As Button In cmdButtons
      If GetButtonID(Btn) = ID Then
        FindButton = Btn
        Exit Function
      End If
    Next
  End Function

  Private Function GetButtonID(Btn As Button) As Integer
    ' -1 for Nothing, which never matches the built-in IDs.
    GetButtonID = -1
    If Btn IsNot Nothing Then GetButtonID = CType(Btn.Tag, WSButtonAttributes).ID
  End Function

  Public WriteOnly Property DefaultButton() As Integer
    Set(value As Integer)
      ' Becomes the form's AcceptButton, so Enter clicks it, and F10 and a click on a hidden OK
      ' button use it too. An unknown ID clears AcceptButton.
      AcceptButton = FindButton(value)
    End Set
  End Property


  ''' <summary>
  ''' Holds a button ID that Escape, user closing and PerformButtonClick look up; -1 means unset.
  ''' </summary>
  Public Property CancelButton As Integer
    Get
      Return mCancelButton
    End Get
    Set(value As Integer)
      mCancelButton = value
    End Set
  End Property

  <Browsable(False)>
  Public Property OK As Boolean
    Get
      Return mOK
    End Get
    Set(value As Boolean)
      mOK = value
    End Set
  End Property

  Public Property OnlyCloseButton As Boolean
    Get
      Return mOnlyCloseButton
    End Get
    Set(value As Boolean)
      mOnlyCloseButton = value
      ' Hides button 0 without calling Adjust; the layout catches up at the next Adjust, such as
      ' when the form is shown.
      cmdButton0.Visible = Not value
    End Set
  End Property

  ''' <summary>
  ''' Für Anwendung als modaler Dialog
  ''' </summary>
  Friend Sub DoButtonClickModal(OK As Boolean)
    ' Goes straight to Command_ClickIntern and bypasses PerformButtonClick, so CloseMe is not
    ' called here. An uncancelled OK still sets DialogResult.OK, which closes a modal dialog.
    If OK Then
      Command_ClickIntern(cmdButton0, New WSCommandClickEventArgs(0))
    Else
      Command_ClickIntern(cmdButton1, New WSCommandClickEventArgs(1))
    End If
  End Sub

  ''' <summary>
  ''' Button 1 runs only while visible and then closes the form. Button 0 closes it only when it is
  ''' the cancel button or WegMitMir is set. With mCancelButton = 0, a click on 0 runs CommandClick
  ''' and then CloseMe, unless a handler set e.Cancel. Other buttons pass ImmerAusfuehren, so they
  ''' run even while another click is in progress.
  ''' </summary>
  Public Sub PerformButtonClick(ByVal ID As Integer)
    Dim Btn As Button = FindButton(ID)
    Dim Btn2 As Button
    Dim Close As Boolean

    If Btn IsNot Nothing Then
      Dim e As New WSCommandClickEventArgs(ID)
      Select Case True
        Case Btn Is cmdButton1, Btn Is cmdButton0
          If Btn Is cmdButton1 Then
            If cmdButton1.Visible Then
              Command_ClickIntern(Btn, e)
              Close = True
            End If
          Else
            Command_ClickIntern(Btn, e)
            Btn2 = FindButton(mCancelButton)
            If Btn2 IsNot Nothing Then If Btn2 Is Btn Then Close = True
          End If

          If mWegMitMir Then Close = True
          If Close And Not e.Cancel Then CloseMe()
        Case Else
          Command_ClickIntern(Btn, e, True)
      End Select
    End If
  End Sub

  Private Sub Command_ClickIntern(ByVal sender As Object, e As WSCommandClickEventArgs, Optional ByVal ImmerAusfuehren As Boolean = False)
    ' A static local in an instance method is kept per form instance. The flag drops clicks that
    ' arrive while a click is being handled, such as a double click during a long handler.
    Static InProgress As Boolean

    If Not InProgress OrElse ImmerAusfuehren Then
      InProgress = True
      Dim MyButtonID As Integer = GetButtonID(CType(sender, Button))
      Dim ExitSub As Boolean = False
      Dim SetzeOK As Boolean = False

      Select Case MyButtonID
        Case eButtons.btnOK, eButtons.btnSchliessen
          ' A click on a hidden OK button is redirected by giving the event args the
          ' AcceptButton's ID. With no AcceptButton, nothing runs, and in the IDE a hint is shown.
          If MyButtonID = 0 AndAlso Not FindButton(MyButtonID).Visible Then
            'Überprüfen, ob Ok-Button ausgeblendet und andere aktiv sind
            If AcceptButton IsNot Nothing Then
              e = New WSCommandClickEventArgs(GetButtonID(CType(AcceptButton, Button)))
            Else
              ExitSub = True
              If WSStart.IstIde Then
                clsRtm.WSMsgBox("OK-Button ist ausgeblendet und es wurde kein 'DefaultButton' festgelegt.", "Programmiererhinweis",
                        Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, Nothing)
              End If
            End If
          Else
            ' Only forms without an MDI parent get mOK and DialogResult set.
            If MdiParent Is Nothing Then
              Select Case MyButtonID
                Case 0
                  SetzeOK = True
                  mOK = True
                Case 1
                  Me.DialogResult = DialogResult.None
                  mOK = False
                Case Else
              End Select
            End If
          End If
      End Select

      ' The OK button sets DialogResult.OK after CommandClick, and only when no handler set
      ' e.Cancel, which keeps a modal dialog open (Mono closes a modal form as soon as DialogResult
      ' is set). AfterButtonClick runs only when no handler cancelled.
      If Not ExitSub Then
        ' All buttons stay disabled while handlers run. On an exception they are restored and the
        ' guard is cleared before rethrowing, so the form is not left locked.
        DisableButtons()
        Try
          OnCommandClick(e)
        Catch
          If FormLoaded Then EnableButtons()
          InProgress = False
          Throw
        End Try
        If FormLoaded Then EnableButtons()
        If Not e.Cancel Then OnAfterButtonClick(e)
        If e.Cancel Then
          Me.DialogResult = DialogResult.None
        ElseIf SetzeOK AndAlso Not IsDisposed Then
          Me.DialogResult = DialogResult.OK
        End If
      End If
      InProgress = False
    End If
  End Sub

  ''' <summary>
  ''' Entry point for buttons added by AddCommand; it wraps the tag ID in fresh event args.
  ''' </summary>
  Private Sub Command_Click(ByVal sender As Object, e As EventArgs)
    Dim NewEvent As New WSCommandClickEventArgs(GetButtonID(CType(sender, Button)))
    Command_ClickIntern(sender, NewEvent)
  End Sub

  ''' <summary>
  ''' Overridable so derived forms can act after a click that was not cancelled.
  ''' </summary>
  Protected Overridable Sub OnAfterButtonClick(e As WSCommandClickEventArgs)
    RaiseEvent AfterButtonClick(Me, e)
  End Sub

  ''' <summary>
  ''' Overridable so derived forms can act on a click before subscribers see it or instead of them.
  ''' </summary>
  Protected Overridable Sub OnCommandClick(e As WSCommandClickEventArgs)
    RaiseEvent CommandClick(Me, e)
  End Sub

  ''' <summary>
  ''' Handles only the built-in buttons; AddCommand attaches the same handler to added buttons.
  ''' </summary>
  Private Sub Command_GotFocus(ByVal sender As Object, e As EventArgs) Handles cmdButton0.GotFocus, cmdButton1.GotFocus
    RaiseEvent CommandGotFocus(GetButtonID(CType(sender, Button)))
  End Sub

  Private Sub Command_LostFocus(ByVal sender As Object, e As EventArgs) Handles cmdButton0.LostFocus, cmdButton1.LostFocus
    RaiseEvent CommandLostFocus(GetButtonID(CType(sender, Button)))
  End Sub

  ''' <summary>
  ''' Id is a strip item index. The setter shows the strip and appends at most one item, so Id may
  ''' be at most the current item count. Widths are then split evenly: a 600-wide strip with 3 items
  ''' gives 200 each. The image is replaced only when the text is non-empty. The getter returns
  ''' Nothing while the strip is hidden or the index is out of range.
  ''' </summary>
  Public Property Statustext(Optional ByVal ImageID As wsIcons.eIcons = wsIcons.eIcons.NOICON,
                              Optional ByVal Id As Integer = 0) As String
    Get
      If mShowStatusbar Then
        If sbStd IsNot Nothing Then
          If Id >= 0 AndAlso sbStd.Items.Count > Id Then Return sbStd.Items(Id).Text
        End If
      End If
    End Get
    Set(ByVal value As String)
      Dim MyImage As Image = Nothing
      mStatusText = value
      mStatusImage = ImageID
      If mStatusImage <> wsIcons.eIcons.NOICON Then
        MyImage = wsIcons.GetImageIcon(mStatusImage)
      End If
      ShowStatusbar = True
      With sbStd
        Dim NewWidth, i As Integer
        If Id > .Items.Count - 1 Then
          .Items.Add("")
        End If
        .Items(Id).Text = mStatusText
        If Len(mStatusText) > 0 Then .Items(Id).Image = MyImage

        If .Items.Count > 1 Then
          NewWidth = .ClientRectangle.Width \ .Items.Count
          For i = 0 To .Items.Count - 1
            .Items(i).Width = NewWidth
          Next
        End If
      End With

      AdjustAufrufen = Not sbStd.Visible

      sbStd.Visible = True

      If AdjustAufrufen Then Adjust()
    End Set
  End Property


  ''' <summary>
  ''' mButtons holds "|"-separated entries of "caption@tooltip", and entry i configures list
  ''' position i. For "OK@Save|Close": InStr gives 3, so button 0 gets "OK" and tooltip "Save";
  ''' "Close" has no "@", so cBreite is 6, giving text "Close" and an empty tooltip. An entry
  ''' starting with "@" keeps the existing text. Positions above 1 replace existing list entries
  ''' with new buttons whose ID equals the position, so the list must already hold that many
  ''' buttons.
  ''' </summary>
  Protected Sub CreateControls()
    Dim cBreite, fBreite As Integer

    If Len(mButtons) > 0 Then
      Dim sTxt() As String
      sTxt = Split(mButtons, "|")
      For i As Integer = 0 To sTxt.Count - 1
        Dim Text As String
        If i > 1 Then
          cmdButtons(i).Dispose()
          cmdButtons(i) = New Button With {.Tag = New WSButtonAttributes(i, False, Nothing, False)}
        End If
        Text = sTxt(i)
        With cmdButtons(i)
          .Parent = cmdButton0.Parent
          cBreite = InStr(Text, "@")
          If cBreite <= 0 Then cBreite = Len(Text) + 1
          If cBreite > 1 Then
            fBreite = cBreite - 1
            .Text = Text.Substring(0, fBreite)
          End If
          ToolTipIntern.SetToolTip(cmdButtons(i), Mid(Text, cBreite + 1))
          If i > 0 Then
            .Name = "cmdButton" & i.ToString
            .Size = cmdButton0.Size
          End If
          .Anchor = AnchorStyles.Top Or AnchorStyles.Right
          .BringToFront()
          .Visible = True
          ' Rebuilt buttons click through cmdButton_Click and therefore PerformButtonClick.
          If i > 1 Then AddHandler .Click, AddressOf cmdButton_Click
        End With
      Next i
    End If
  End Sub

  Public Property ToolTipText(ByVal Ctrl As Control) As String
    Get
      Return ToolTipIntern.GetToolTip(Ctrl)
    End Get
    Set(ByVal value As String)
      ToolTipIntern.SetToolTip(Ctrl, value)
    End Set
  End Property


  <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
  Public Property ButtonsRight As Boolean
    Get
      Return mButtonsRight
    End Get
    Set(value As Boolean)
      ' Switching orientation re-runs the whole layout.
      mButtonsRight = value
      Adjust()
    End Set
  End Property


  <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
  Public Shadows Property ShowStatusbar() As Boolean
    Get
      Return mShowStatusbar
    End Get
    Set(ByVal value As Boolean)
      ' Acts only on a change. Hiding disposes the strip, so its items and texts are lost, and
      ' showing it again creates a new, empty strip docked at the bottom.
      If mShowStatusbar <> value Then
        mShowStatusbar = value
        If value Then
          If sbStd Is Nothing Then
            sbStd = New StatusStrip With {.Dock = DockStyle.Bottom, .Parent = Me}
          End If
          sbStd.Visible = value
        Else
          sbStd?.Dispose()
          sbStd = Nothing
        End If
        Adjust()
      End If
    End Set
  End Property

  ''' <summary>
  ''' False while no strip exists.
  ''' </summary>
  Public ReadOnly Property StatusbarVisible As Boolean
    Get
      If sbStd IsNot Nothing Then
        Return sbStd.Visible
      End If
    End Get
  End Property

  ''' <summary>
  ''' Nothing unless the strip is visible.
  ''' </summary>
  Public ReadOnly Property Statusbar As StatusStrip
    Get
      If StatusbarVisible Then
        Return sbStd
      End If
    End Get
  End Property

  ''' <summary>
  ''' Overridable; it handles the built-in buttons and those rebuilt by CreateControls.
  ''' </summary>
  Public Overridable Sub cmdButton_Click(sender As Object, e As EventArgs) Handles cmdButton0.Click, cmdButton1.Click
    PerformButtonClick(GetButtonID(CType(sender, Button)))
  End Sub

#Region "Schliesse Button und Form"

  Public Sub Schliessen()
    CloseMe()
    MyBase.Dispose()
  End Sub

  ''' <summary>
  ''' The flag must be set before Close so FormClosing accepts the close without replaying it as
  ''' Escape. The form is disposed afterwards and cannot be shown again.
  ''' </summary>
  Public Sub CloseMe()
    KontrolliertGeschlossen = True
    Close()
    MyBase.Dispose()
  End Sub


#End Region

#Region "Initialisierung"

  ''' <summary>
  ''' Nothing for GoParams means an MDI child with defaults. In the IDE, a ProgID with ID 0 aborts.
  ''' The help keyword comes from the ProgID, the Owner is taken only if none is set, and MDIChild
  ''' chooses between MDI child, standalone and modal display. Modal display returns after the
  ''' dialog closes, preferring a nonzero mResultDialog. Non-modal display returns OK at once.
  ''' Exceptions are logged and return Cancel.
  ''' </summary>
  Public Overrides Function Go(GoParams As GoParams) As DialogResult
    Dim ret As DialogResult = DialogResult.OK

    If GoParams Is Nothing Then GoParams = New GoParams(Nothing, Nothing, Declarations.MDITypes.MDIChild, Nothing, wsIcons.eIcons.NOICON, Nothing)
    If GoParams IsNot Nothing AndAlso WSStart.IstIde Then
      If GoParams.ProgID IsNot Nothing Then
        If GoParams.ProgID.ID = 0 Then
          clsRtm.WSMsgBox("Es wurde keine Prog_ID übergeben", "WSForm:Go", Declarations.WSMsgBoxButtons.OKOnly)
          Return DialogResult.Abort
        End If
      End If
    End If

    If GoParams IsNot Nothing Then
      mGoParams = GoParams
      If GoParams.ProgID IsNot Nothing Then HelpContextID = GoParams.ProgID.ID
    End If
    MyID = GoParams.ProgID

    If Owner Is Nothing Then
      Owner = GoParams.Owner
    End If

    WSGrundeinstellungen()

    ' A VB6 host always gets modal display.
    If clsRtm.VB6App() Then GoParams.MDIChild = Declarations.MDITypes.Modal

    Select Case GoParams.MDIChild
      Case Declarations.MDITypes.MDIChild
        MdiParent = WSStart.MainForm
      Case Declarations.MDITypes.NoMDICHild
        MdiParent = Nothing
      Case Declarations.MDITypes.Modal
        MdiParent = Nothing
        FormIsModal = True
    End Select

    If GoParams.Icon <> wsIcons.eIcons.NOICON Then
      Icon = wsIcons.GetIcon(GoParams.Icon, wsIcons.eIconSizes.X16)
    End If

    ' A given rectangle switches to manual placement at that position.
    If GoParams.MDIRectangle <> Rectangle.Empty Then
      StartPosition = FormStartPosition.Manual
      MDIRectangle = GoParams.MDIRectangle
    End If

    If MyID IsNot Nothing Then
      If Len(MyID.Caption) > 0 Then Text = clsRtm.OptText(MyID.Caption)
    End If

    Try
      If FormIsModal Then
        If ParentForm Is Nothing Then
          ret = ShowDialog()
        Else
          ret = ParentForm.ShowDialog()
        End If
        If FormIsModal Then
          If mResultDialog <> 0 Then
            ret = mResultDialog
          End If
        End If
      Else
        MyBase.Show()
      End If
    Catch ex As Exception
      ErrPtnr.ErstelleFehlerprotokoll(ex, "Fehler in WSForm", Nothing)
      ret = DialogResult.Cancel
    End Try

    Return ret
  End Function

  ''' <summary>
  ''' The error flag makes calling Show on a WSForm-typed reference fail to compile, which steers
  ''' callers to Go.
  ''' </summary>
  <Obsolete("Darf nicht benutzt werden. Statt dessen 'Go' benutzen.", True)>
  Public Overloads Sub Show()
  End Sub
#End Region

  ''' <summary>
  ''' Defaults the cancel button to 1 when it is visible, then lays out again once the form has its
  ''' real size.
  ''' </summary>
  Private Sub WSForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
    If mCancelButton = -1 Then
      If cmdButtons(1).Visible Then mCancelButton = 1
    End If

    Adjust()
  End Sub

  Private Sub WSForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    ' Per-instance guard: CloseMe calls Close while this handler may still be running, and the
    ' nested call then returns at once.
    Static InProgress As Boolean
    Dim oc As Boolean

    If Not InProgress Then
      InProgress = True
      If Not KontrolliertGeschlossen Then
        If e.CloseReason = CloseReason.UserClosing Then oc = True
      End If
      ' Unload receives e.Cancel by reference, so subscribers can veto the close.
      RaiseEvent Unload(e.Cancel)
      If Not e.Cancel Then
        If Not Me.KontrolliertGeschlossen Then
          ' A user close (title bar or Alt+F4) is replayed as Escape, which clicks the cancel
          ' button. If that click reached CloseMe, the close goes ahead. Otherwise it is cancelled
          ' while DialogResult is None, for example when the handler set e.Cancel or no cancel
          ' button is visible.
          If oc Then
            Dim ex As New KeyEventArgs(Keys.Escape)
            WSForm_KeyDown(Me, ex)
            e.Cancel = Not KontrolliertGeschlossen AndAlso Me.DialogResult = DialogResult.None
          End If
        End If
      End If
      KontrolliertGeschlossen = False
      InProgress = False
    End If
  End Sub

  ''' <summary>
  ''' In the IDE, Ctrl+Home is swallowed and not forwarded. KeyDownWS subscribers see the key first,
  ''' and setting Handled suppresses the defaults. With no modifiers, Escape clicks the visible
  ''' cancel button, or button 1 while none is set, and F10 clicks AcceptButton or a visible button
  ''' 0.
  ''' </summary>
  Private Sub WSForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
    Dim ForwardKeyEvent As Boolean = True
    If WSStart.IstIde Then
      If e.Control Then
        If e.KeyCode = Keys.Home Then
          e.Handled = True
          ForwardKeyEvent = False
        End If
      End If
    End If

    If ForwardKeyEvent Then
      RaiseEvent KeyDownWS(sender, e)
    End If

    If Not e.Handled Then
      If e.Modifiers = Keys.None Then
        Select Case e.KeyCode
          Case Keys.Escape
            e.Handled = True
            If mCancelButton = -1 Then
              If cmdButton1.Visible Then cmdButton1.PerformClick()
            Else
              Dim CancelBtn As Button = FindButton(mCancelButton)
              If CancelBtn IsNot Nothing Then
                If CancelBtn.Visible Then CancelBtn.PerformClick()
              End If
            End If
          Case Keys.F10
            e.Handled = True
            If AcceptButton Is Nothing Then
              If cmdButton0.Visible Then cmdButton0.PerformClick()
            Else
              AcceptButton.PerformClick()
            End If
          Case Else
        End Select
      End If
    End If
  End Sub

  ''' <summary>
  ''' Walks nested container controls depth first and turns on double buffering for each container.
  ''' </summary>
  Private Sub Mach(ByVal ThisControls As Control.ControlCollection)
    For Each c As Control In ThisControls
      If clsRtm.IsContainerControl(c) Then
        SetDoubleBuffered(c)
        Mach(c.Controls)
      End If
    Next
  End Sub

  Private Sub SetDoubleBuffered(ByVal c As Control)
    ' Terminal server sessions are left unchanged.
    If SystemInformation.TerminalServerSession Then
      Return
    End If

    ' DoubleBuffered is not public on Control, so it is set through reflection.
    Dim aProp As System.Reflection.PropertyInfo =
          GetType(Control).GetProperty("DoubleBuffered",
              System.Reflection.BindingFlags.NonPublic Or
              System.Reflection.BindingFlags.Instance)

    aProp.SetValue(c, True, Nothing)
  End Sub

#Region "Form-Eigenschaften"

  <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
  Public Shadows Property ShowSeparator As Boolean
    Get
      Return mShowSeparator
    End Get
    Set(ByVal Value As Boolean)
      ' Invalidate forces a repaint so the change shows at once.
      mShowSeparator = Value
      Me.Invalidate()
    End Set
  End Property

  Public Property NotCloseable As Boolean
    Get
      Return mNotCloseable
    End Get
    Set(ByVal Value As Boolean)
      mNotCloseable = Value
      ' Hiding button 1 also removes the default target for Escape and for a user close, so such a
      ' close is cancelled unless another cancel button is set.
      cmdButton1.Visible = Not Value
    End Set
  End Property

#End Region

  ''' <summary>
  ''' The content panel's own collection, the same one AddControl adds to.
  ''' </summary>
  Public ReadOnly Property ContentControls As System.Windows.Forms.Control.ControlCollection
    Get
      Return panContent.Controls
    End Get
  End Property

  Private Sub WSForm_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
  End Sub

  ''' <summary>
  ''' The parameters from the last Go call; Nothing before Go.
  ''' </summary>
  Public ReadOnly Property GoParams As GoParams
    Get
      Return mGoParams
    End Get
  End Property
End Class
