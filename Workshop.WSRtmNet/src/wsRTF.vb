' Wraps an extended rich text box in a user control that pairs it with a ruler and a status bar,
' and passes the box's focus, mouse, click and text events on as the control's own. Dragging the
' ruler writes the current paragraph's indents. Each selection change reads those indents back
' into the ruler and shows the selection's font in the status bar. Key handling adds caret jumps
' between "^" marks, style toggles, alignment shortcuts, a calculator, abbreviation expansion and
' a Ready event for leaving the editor. Content goes in and out through Inhalt, whose mode follows
' IsRTF, and Drucken prints the RTF markup.
Imports System.Windows.Forms.RichTextBox

Imports System.Windows.Forms.Control
Imports [Select].Pdf
Imports System.Drawing.Printing
Imports System.Drawing.Design
Imports System.ComponentModel.Design

Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon
Imports System.ComponentModel


Public Class wsRTF

  ''' <summary>
  ''' Design-time editor for the Options property that shows the eBigEdit flags as a checked list,
  ''' so several flags can be combined into one integer.
  ''' </summary>
  Private Class myOptionsPropertyEditor
    Inherits PropertyEditorBase

    Private WithEvents mListBox As New CheckedListBox With {.CheckOnClick = True}

    Private Sub mListBox_Click(sender As System.Object, e As System.EventArgs) Handles mListBox.Click
    End Sub

    ''' <summary>
    ''' Rebuilds the list on each open: one item per eBigEdit name, checked when that flag's bit is
    ''' set in the current value. For example, if a flag's value is 4 and the current value is 6,
    ''' then 6 And 4 is non-zero and the item is checked.
    ''' </summary>
    Protected Overloads Overrides Function GetEditControl(ByVal PropertyName As String, ByVal CurrentValue As Object) As System.Windows.Forms.Control
      Dim mValue As Int32 = CInt(CurrentValue)
      Dim mOptions As String()
      mListBox.BorderStyle = BorderStyle.None
      mListBox.Items.Clear()
      mOptions = [Enum].GetNames(GetType(eBigEdit))
      For Each innerVar As String In mOptions
        mListBox.Items.Add(innerVar)
        mListBox.SetItemChecked(mListBox.Items.Count - 1, (mValue And GetEnumInt(Of eBigEdit)(innerVar)) <> 0)
      Next
      mListBox.Height = mListBox.PreferredHeight
      Return mListBox
    End Function

    ''' <summary>
    ''' Starts from zero and ORs in the value of each checked name, so checking nothing gives 0. The
    ''' previous value is not used.
    ''' </summary>
    Protected Overloads Overrides Function GetEditedValue(ByVal EditControl As System.Windows.Forms.Control, ByVal PropertyName As String, ByVal OldValue As Object) As Object
      Dim NewValue As Int32
      For Each innerVar As String In mListBox.CheckedItems
        NewValue = NewValue Or GetEnumInt(Of eBigEdit)(innerVar)
      Next

      Return NewValue

    End Function
  End Class

  Public Enum eWSRTFAlignment
    Left = 1
    Right = 2
    Center = 3
    Justify = 4
  End Enum
  Public Enum eTextRueckgabe
    None = 0
    RTFText = 1
    NormalerText = 2
  End Enum

  ''' <summary>
  ''' Message and flag values for sending paragraph formatting to the box through a window message.
  ''' </summary>
  Private Const PFM_ALIGNMENT = &H8 'Alignment member is valid 
  Private Const EM_SETPARAFORMAT = &H400 + 71
  Private Const SCF_SELECTION = &H1

  ''' <summary>
  ''' Caret position used on the first focus. -1 means the end of the text. It starts at 0 until
  ''' Position is set.
  ''' </summary>
  Private m_Position As Integer
  Private m_IsRTF As Boolean
  Private m_ShowStatusbar As Boolean
  Private m_ShowRuler As Boolean
  ''' <summary>
  ''' eBigEdit bit set. WordWrap takes effect as soon as the set is assigned. The ReadOnly bit is
  ''' applied on the first focus or through the ReadOnly property.
  ''' </summary>
  Private m_Options As eBigEdit

  Public Event WSSelectionChanged(sender As System.Object, e As System.EventArgs)
  Public Event WSTextfeldMouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
  Public Event WSTextfeldMouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
  Public Event Ready(Key As Keys)

  ''' <summary>
  ''' The static Inside flag limits caret placement and the read-only state to the first focus only.
  ''' Later focus events keep the user's caret. On Error Resume Next swallows any exception from
  ''' setting SelectionStart to a stored position.
  ''' </summary>
  Private Sub Textfeld_GotFocus(sender As System.Object, e As System.EventArgs) Handles ExtendedRTFBox.GotFocus
    Static Inside As Boolean
    If Not Inside Then
      On Error Resume Next
      ExtendedRTFBox.SelectionStart = If(m_Position = -1, ExtendedRTFBox.TextLength(), m_Position)
      On Error GoTo 0
      ExtendedRTFBox.ReadOnly = (m_Options And eBigEdit.ReadOnly) <> 0
      Inside = True
    End If
    RaiseEvent WSSelectionChanged(sender, e)
    Me.OnGotFocus(e)
  End Sub

  Public Sub New()
    MyBase.New()
    'This Call Is Required By The Designer.
    InitializeComponent()
    m_IsRTF = True
    m_ShowStatusbar = True
    m_ShowRuler = True
  End Sub

  ''' <summary>
  ''' Mirrors the ReadOnly bit in Options. The setter keeps both in step and pushes the value to the
  ''' box at once, without waiting for the next focus.
  ''' </summary>
  Private mReadonly As Boolean
  Public Property [ReadOnly]() As Boolean
    Get
      Return Me.mReadonly
    End Get
    Set(value As Boolean)
      Me.mReadonly = value
      Me.Options = If(value, Me.Options Or eBigEdit.ReadOnly, Me.Options And Not eBigEdit.ReadOnly)
      Me.ExtendedRTFBox.ReadOnly = Me.mReadonly
      ' Either value hides the ruler and the status bar.
      Me.ShowRuler = False
      Me.ShowStatusBar = False
    End Set
  End Property

  <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> Public Property IsRTF() As Boolean
    Get
      Return m_IsRTF
    End Get
    Set(ByVal Value As Boolean)
      m_IsRTF = Value
      If m_IsRTF Then
        Me.Ruler.Visible = m_ShowRuler
        Me.StatusBar.Visible = m_ShowStatusbar
      Else
        Me.Ruler.Visible = False
        Me.StatusBar.Visible = False
      End If
      Me.Adjust()
    End Set
  End Property

  <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> Public Property ShowStatusBar() As Boolean
    Get
      Return m_ShowStatusbar
    End Get
    Set(ByVal Value As Boolean)
      m_ShowStatusbar = Value
      Me.StatusBar.Visible = m_ShowStatusbar
    End Set
  End Property

  Public Property ShowRuler() As Boolean
    Get
      Return m_ShowRuler
    End Get
    Set(value As Boolean)
      m_ShowRuler = value
      Me.Ruler.Visible = m_ShowRuler
    End Set
  End Property

  Private Sub Adjust()

  End Sub
  ''' <summary>
  ''' The ruler holds positions in its own units and ToPixel converts them for the box. The box
  ''' measures the hanging indent relative to the left indent, while the ruler places it on its own
  ''' scale. For example, if ToPixel gives 40 for the left indent and 60 for the hanging marker, the
  ''' box gets SelectionIndent 40 and SelectionHangingIndent 20.
  ''' </summary>
  Private Sub Ruler_LeftIndentChanging(ByVal NewValue As Integer) Handles Ruler.LeftIndentChanging

    With Me.Ruler
      Me.ExtendedRTFBox.SelectionIndent = .ToPixel(.LeftIndent)
      Me.ExtendedRTFBox.SelectionHangingIndent = .ToPixel(.LeftHangingIndent) - .ToPixel(.LeftIndent)
    End With
  End Sub

  ''' <summary>
  ''' Only the hanging marker moved. It is still stored relative to the unchanged left indent.
  ''' </summary>
  Private Sub Ruler_LeftHangingIndentChanging(ByVal NewValue As Integer) Handles Ruler.LeftHangingIndentChanging
    With Me.Ruler
      Me.ExtendedRTFBox.SelectionHangingIndent = .ToPixel(.LeftHangingIndent) - .ToPixel(.LeftIndent)
    End With

  End Sub

  Private Sub Ruler_RightIndentChanging(ByVal NewValue As Integer) Handles Ruler.RightIndentChanging
    With Me.Ruler
      Me.ExtendedRTFBox.SelectionRightIndent = .ToPixel(.RightIndent)
    End With
  End Sub

  ''' <summary>
  ''' Both left markers moved together, so both box values are rewritten with the same conversion as
  ''' during a single drag.
  ''' </summary>
  Private Sub Ruler_BothLeftIndentsChanged(ByVal LeftIndent As Integer, ByVal HangIndent As Integer) Handles Ruler.BothLeftIndentsChanged
    With Me.Ruler
      Me.ExtendedRTFBox.SelectionIndent = .ToPixel(.LeftIndent)
      Me.ExtendedRTFBox.SelectionHangingIndent = .ToPixel(.LeftHangingIndent) - .ToPixel(.LeftIndent)
    End With

  End Sub

  ''' <summary>
  ''' Reverse of the ruler handlers. Pixel indents are converted back with ToMillimeter, and
  ''' LeftIndent is added to the relative hanging indent to get the ruler's own position.
  ''' WSSelectionChanged is raised at the end, so listeners see the ruler already updated.
  ''' </summary>
  Private Sub Textfeld_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExtendedRTFBox.SelectionChanged

    With Me.Ruler
      .LeftIndent = .ToMillimeter(Me.ExtendedRTFBox.SelectionIndent)
      .LeftHangingIndent = .ToMillimeter(Me.ExtendedRTFBox.SelectionHangingIndent) + .LeftIndent
      .RightIndent = .ToMillimeter(Me.ExtendedRTFBox.SelectionRightIndent)
    End With
    If m_IsRTF Then
      With Me.StatusbarLabel
        ' SelectionFont is Nothing when the selection mixes fonts. The label then keeps its
        ' previous text.
        If Not ExtendedRTFBox.SelectionFont Is Nothing Then
          .Text = Me.ExtendedRTFBox.SelectionFont.Name & "   " & Me.ExtendedRTFBox.SelectionFont.SizeInPoints & " pt"
        End If
      End With
    End If
    RaiseEvent WSSelectionChanged(sender, e)
  End Sub

  ''' <summary>
  ''' Passes focus from the container to the inner box, so typing goes straight to the text.
  ''' </summary>
  Private Sub wsRTF_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.GotFocus
    Me.ExtendedRTFBox.Focus()
  End Sub

  Private Sub Textfeld_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles ExtendedRTFBox.KeyDown

    Dim Sel As Int32, Pos As Int32, sLen As Int32
    Dim mKuerzel As String = String.Empty
    Dim InFontSizeBereich As Boolean
    Dim mErgebnis As String = String.Empty

    ' Tab is always marked handled, so the box never moves focus on Tab. Tab alone inserts a tab
    ' character, and Ctrl or Shift with Tab jumps between "^" marks.
    Select Case e.KeyCode
      Case Keys.Tab
        e.Handled = True
        With ExtendedRTFBox
          Select Case ModifierKeys
            Case Keys.None
              .SelectedText = vbTab
            Case Keys.Control
              ' InStr is 1-based, so starting at SelectionStart + 1 searches from the character
              ' right after the caret. Its 1-based result, used as a 0-based SelectionStart, puts
              ' the caret just after the mark. For "ab^cd" with the caret at 0, Pos is 3 and the
              ' caret lands after the "^". A result of 0 (not found) or 1 leaves the caret alone.
              Sel = .SelectionStart + 1
              Pos = InStr(Sel, .Text, "^")
              If Pos > 1 Then
                .SelectionStart = Pos
              End If
            Case Keys.Shift
              ' Mid$ is 1-based, so the first character checked lies two characters before the
              ' caret. A mark directly behind the caret is skipped and the jump reaches the
              ' previous one. For "a^b^c" with the caret at 4, the check skips the second "^" and
              ' the caret goes to 2. When the caret is at 0, Sel becomes 1 and the loop does not
              ' run.
              Sel = .SelectionStart
              If Sel = 0 Then Sel = 1
              For Pos = Sel - 1 To 1 Step -1
                If Mid$(.Text, Pos, 1) = "^" Then
                  .SelectionStart = Pos
                  Exit For
                End If
              Next
          End Select
        End With
      Case Else
        Select Case ModifierKeys
          Case Keys.Shift
            Select Case e.KeyCode
              ' Shift with PageUp or PageDown is left unhandled for the box and skips the
              ' function-key checks below.
              Case Keys.PageUp, Keys.PageDown
                Exit Sub
            End Select
          ' Keys.Control + Keys.Shift equals the two combined flags. Only the exact Ctrl+Shift
          ' combination reaches this branch.
          Case (Keys.Control + Keys.Shift)
            With ExtendedRTFBox
              Select Case e.KeyCode
                Case Keys.F
                  ' A new Font built from the current one flips a single style bit and keeps the
                  ' others. Nothing happens when the selection mixes fonts.
                  If .SelectionFont IsNot Nothing Then .SelectionFont = New Font(.SelectionFont, If(.SelectionFont.Bold, .SelectionFont.Style And Not FontStyle.Bold, .SelectionFont.Style Or FontStyle.Bold))
                  e.Handled = True
                  InFontSizeBereich = True
                Case Keys.K
                  If .SelectionFont IsNot Nothing Then .SelectionFont = New Font(.SelectionFont, If(.SelectionFont.Italic, .SelectionFont.Style And Not FontStyle.Italic, .SelectionFont.Style Or FontStyle.Italic))
                  e.Handled = True
                  InFontSizeBereich = True
                Case Keys.U
                  If .SelectionFont IsNot Nothing Then .SelectionFont = New Font(.SelectionFont, If(.SelectionFont.Underline, .SelectionFont.Style And Not FontStyle.Underline, .SelectionFont.Style Or FontStyle.Underline))
                  e.Handled = True
                  InFontSizeBereich = True
                Case Keys.A
                  e.Handled = True
                  ExtendedRTFBox.SelectedText = "«"
                Case Keys.S
                  e.Handled = True
                  ExtendedRTFBox.SelectedText = "»"
              End Select
            End With
            ' Changing the style does not move the selection, so the event is raised here to let
            ' listeners refresh their style display.
            If InFontSizeBereich Then
              RaiseEvent WSSelectionChanged(sender, e)
            End If
          ' These shortcuts do not set e.Handled, so the key is still passed on to the box.
          Case Keys.Control
            Select Case e.KeyCode
              Case Keys.F
                Me.FindReplace()
              Case Keys.E                     ' center alignment
                Me.ExtendedRTFBox.SelectionAlignment =
                     ExtendedRichTextBox.RichTextAlign.Center
              Case Keys.L                     ' left alignment
                Me.ExtendedRTFBox.SelectionAlignment =
                     ExtendedRichTextBox.RichTextAlign.Left
              Case Keys.R                     ' right alignment
                Me.ExtendedRTFBox.SelectionAlignment =
                     ExtendedRichTextBox.RichTextAlign.Right
              Case Keys.B                     ' justified alignment
                Me.ExtendedRTFBox.SelectionAlignment =
                     ExtendedRichTextBox.RichTextAlign.Justify
              Case Keys.C

              Case Keys.D

            End Select
        End Select
        ' Runs for every key except Tab, whatever modifiers are held. Escape and F10 tell the host
        ' that editing is finished, passing the key that ended it.
        Select Case e.KeyCode
          Case Keys.Escape, Keys.F10
            e.Handled = True
            RaiseEvent Ready(e.KeyCode)
            Exit Sub
          Case Keys.F2
            e.Handled = True
            ' The calculator's result in mErgebnis replaces the selection only when Calculator
            ' returns True.
            If Calculator(mErgebnis, Nothing, 2) Then
              ExtendedRTFBox.SelectedText = mErgebnis
            End If
          Case Keys.F3
            e.Handled = True
            ' F3 expands the abbreviation typed before the caret. UpTo, searching backward to one
            ' of the delimiters, moves SelectionStart, and sLen is how far it moved. For "mfg"
            ' typed at the start with the caret at 3, UpTo reaching 0 gives sLen 3 and the key
            ' "mfg".
            Dim Selstart1 As Int32 = ExtendedRTFBox.SelectionStart
            If ExtendedRTFBox.UpTo(" .,!?:;" & vbCr & vbCrLf, -1, False) Then
              sLen = Selstart1 - ExtendedRTFBox.SelectionStart
              If ExtendedRTFBox.SelectionStart = 0 Then
                Selstart1 = 0
              Else
                Selstart1 = ExtendedRTFBox.SelectionStart
              End If
              mKuerzel = Me.ExtendedRTFBox.Text.Substring(Selstart1, sLen)
              mKuerzel = Replace(mKuerzel, vbLf, vbNullString)
              mKuerzel = Replace(mKuerzel, vbCr, vbNullString)
              mKuerzel = Trim(mKuerzel)

              ' Keys longer than the table allows are not looked up, and the caret is moved
              ' forward by sLen to where it was.
              If Len(mKuerzel) > TableKuerzelLength Then
                ExtendedRTFBox.SelectionStart = ExtendedRTFBox.SelectionStart + sLen
              Else
                ' Table is given the trimmed key. A non-empty mKuerzel afterwards is inserted over
                ' the whole sLen span, including any line breaks or spaces stripped from the key.
                Table(mKuerzel, 0)
                If Len(mKuerzel) > 0 Then
                  mKuerzel = Replace(mKuerzel, vbCr, vbCrLf)
                  ' "#D" is matched without regard to case.
                  mKuerzel = Replace(mKuerzel, "#D", DA8, 1, -1, CompareMethod.Text)
                  ExtendedRTFBox.SelectionLength = sLen
                  ExtendedRTFBox.SelectedText = mKuerzel
                End If
              End If
            End If
        End Select
    End Select
  End Sub

  Public Sub FindReplace()
    clsRtm.FindReplace(ExtendedRTFBox)
  End Sub

  Private Sub ExtendedRTFBox_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ExtendedRTFBox.MouseDown
    RaiseEvent WSTextfeldMouseDown(sender, e)
  End Sub

  Private Sub Textfeld_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ExtendedRTFBox.MouseUp
    RaiseEvent WSTextfeldMouseUp(sender, e)
  End Sub

  Private Sub StatusBar_VisibleChanged(sender As Object, e As System.EventArgs) Handles StatusBar.VisibleChanged
    If Not StatusBar.Visible Then
      Me.ExtendedRTFBox.Dock = DockStyle.Fill
    End If
  End Sub

  ''' <summary>
  ''' Shadows the inherited selection members so that they act on the inner box, not the container.
  ''' </summary>
  Public Shadows Property SelectionLength As Int32
    Get
      Return Me.ExtendedRTFBox.SelectionLength
    End Get
    Set(value As Int32)
      Me.ExtendedRTFBox.SelectionLength = value
    End Set
  End Property
  Public Shadows Property SelectionStart As Int32
    Get
      Return Me.ExtendedRTFBox.SelectionStart
    End Get
    Set(value As Int32)
      Me.ExtendedRTFBox.SelectionStart = value
    End Set
  End Property
  Public Shadows Property SelectedText As String
    Get
      Return Me.ExtendedRTFBox.SelectedText
    End Get
    Set(value As String)
      Me.ExtendedRTFBox.SelectedText = value
    End Set
  End Property
  ''' <summary>
  ''' Reading always returns RTF markup, even for an empty box. Writing goes through Inhalt, where
  ''' the mode follows IsRTF.
  ''' </summary>
  Public Property RTF() As String
    Get
      Return Me.Inhalt(eTextRueckgabe.RTFText)
    End Get
    Set(ByVal Value As String)
      Me.Inhalt(eTextRueckgabe.None) = Value
    End Set
  End Property

  ''' <summary>
  ''' With no argument, reading returns plain text, so Text and RTF differ on read but share the
  ''' same write path.
  ''' </summary>
  Public Property Text(Optional ByVal RueckgabeAls As eTextRueckgabe = eTextRueckgabe.NormalerText) As String
    Get
      Return Me.Inhalt(RueckgabeAls)
    End Get
    Set(ByVal Value As String)
      Me.Inhalt(eTextRueckgabe.None) = Value
    End Set
  End Property


  ''' <summary>
  ''' Default access to the content, as Inhalt.
  ''' </summary>
  Default Public Property Item(ByVal RueckgabeAls As eTextRueckgabe) As String
    Get
      Return Me.Inhalt(RueckgabeAls)
    End Get
    Set(ByVal Value As String)
      ' Inhalt's setter ignores RueckgabeAls, so every mode writes the same way.
      Me.Inhalt(RueckgabeAls) = Value
    End Set
  End Property

  Public Property Inhalt(Optional ByVal RueckgabeAls As eTextRueckgabe = eTextRueckgabe.None) As String
    Get
      Dim RetVal As String = String.Empty
      Select Case RueckgabeAls
        ' In RTF mode an empty box returns Nothing, not empty markup, so callers can tell "no
        ' content" from "formatted content". Plain mode returns the text, which may be empty.
        Case eTextRueckgabe.None
          If Me.m_IsRTF Then
            If Len(Me.ExtendedRTFBox.Text) > 0 Then
              RetVal = Me.ExtendedRTFBox.RTF
            Else
              RetVal = Nothing
            End If
          Else
            RetVal = Me.ExtendedRTFBox.Text
          End If
        Case eTextRueckgabe.NormalerText
          RetVal = Me.ExtendedRTFBox.Text
        Case eTextRueckgabe.RTFText
          RetVal = Me.ExtendedRTFBox.RTF
      End Select
      Return RetVal
    End Get
    Set(ByVal NewText As String)
      If Me.m_IsRTF AndAlso Len(NewText) > 0 Then
        ' Both the RTF and Text setters come here, so in RTF mode every assigned string goes
        ' through ConvertTextToRTF; an empty one clears the box as plain text.
        Me.ExtendedRTFBox.RTF = clsRtm.ConvertTextToRTF(NewText)
      Else
        Me.ExtendedRTFBox.Text = NewText
      End If
    End Set
  End Property

  Private mMaxLenght As Int32
  Public Property MaxLength() As Int32
    Get
      ' Reads back from the box each time, so the field always matches the box's current limit.
      mMaxLenght = Me.ExtendedRTFBox.MaxLength
      Return mMaxLenght
    End Get
    Set(ByVal Value As Int32)
      mMaxLenght = Value
      Me.ExtendedRTFBox.MaxLength = mMaxLenght
    End Set
  End Property

  Public ReadOnly Property TextLength() As Int32
    Get
      Return Me.ExtendedRTFBox.TextLength
    End Get
  End Property

  ''' <summary>
  ''' Reading gives the live caret position. Writing also stores the value for the first GotFocus,
  ''' where -1 places the caret at the end.
  ''' </summary>
  Public Property Position() As Int32
    Get
      Return Me.ExtendedRTFBox.SelectionStart
    End Get
    Set(value As Int32)
      m_Position = value
      Me.ExtendedRTFBox.SelectionStart = m_Position
    End Set
  End Property

  <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), Editor(GetType(myOptionsPropertyEditor), GetType(UITypeEditor))> Public Property Options() As eBigEdit
    Get
      Return m_Options
    End Get
    Set(newOptions As eBigEdit)
      m_Options = newOptions
      Me.ExtendedRTFBox.WordWrap = (m_Options And eBigEdit.WordWrap) <> 0
    End Set
  End Property

  Public Property StatusbarText() As String
    Get
      Return StatusbarLabel.Text
    End Get
    Set(value As String)
      StatusbarLabel.Text = value
    End Set
  End Property

  ''' <summary>
  ''' Calling this from outside refreshes the ruler and the status label and raises
  ''' WSSelectionChanged without an actual selection change.
  ''' </summary>
  Public Sub SelectionChangedEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExtendedRTFBox.SelectionChanged
    Call Me.Textfeld_SelectionChanged(sender, e)
  End Sub

  ''' <summary>
  ''' The handlers below re-raise the inner box's events as the container's own, so hosts can
  ''' subscribe to the control directly.
  ''' </summary>
  Private Sub Textfeld_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExtendedRTFBox.LostFocus
    Me.OnLostFocus(e)
  End Sub

  Private Sub Textfeld_Click(sender As System.Object, e As System.EventArgs) Handles ExtendedRTFBox.Click
    Me.OnClick(e)
  End Sub

  Private Sub Textfeld_TextChanged(sender As Object, e As System.EventArgs) Handles ExtendedRTFBox.TextChanged
    Me.OnTextChanged(e)
  End Sub

  Private Sub ExtendedRTFBox_VisibleChanged(sender As Object, e As System.EventArgs) Handles ExtendedRTFBox.VisibleChanged
  End Sub

  ''' <summary>
  ''' Prints the whole content as RTF markup into a fixed area. Read as millimetres, the area ends
  ''' at 195.58 across and 279.4 down, which fits within the 210 by 297 A4 sheet.
  ''' </summary>
  Public Sub Drucken(Vorschau As Boolean)
    Dim RTFText As String = Me.Inhalt(eTextRueckgabe.RTFText)
    Dim PrintArea As New System.Drawing.RectangleF(17.78F, 25.4F, 177.8F, 254.0F) ' A4
    Me.Drucken(RTFText, PrintArea, Vorschau)
  End Sub


  ''' <summary>
  ''' Builds a print job on the parent form, lays the markup into PrintArea using the box's window
  ''' handle, prints, and then disposes the job. Vorschau is passed to the job's constructor and
  ''' selects preview.
  ''' </summary>
  Public Sub Drucken(RTFText As String, PrintArea As System.Drawing.RectangleF, Vorschau As Boolean)
    Dim pdf As New Druck(Me.ParentForm, "", 1, Vorschau)
    With pdf
      .PrintRTF(RTFText, PrintArea, Me.ExtendedRTFBox.Handle)
      .Print(-1)
    End With
    pdf.Dispose()
  End Sub

  Private Sub wsRTF_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

  End Sub

End Class
