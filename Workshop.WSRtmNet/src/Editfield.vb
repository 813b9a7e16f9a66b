' Implements a composite input control: a title label (Titel) beside a text box (Inhalt),
' optionally covered by a NumericUpDown, that filters and reformats typing according to the field
' type (eEditfieldTypen) and the Decimals and MaxLength settings. Keystrokes pass through
' Inhalt_KeyDown (function keys, navigation, clipboard) and then Inhalt_KeyPress (per-type
' filtering, date stepping, calculator operators). Focus changes swap date fields between a raw
' digit form for editing and a formatted display form. EingabeChecken, called from Validating and
' LostFocus, completes and checks the entry. The field mText mirrors the box text, and the layout
' fields (title width, content width, spin-button width, appended-control width) must stay
' consistent, so SetLength, the width properties and the resize handlers recompute them together.
Imports System.ComponentModel

''' <summary>
''' Most property setters store a value in a private field and copy it at once to the inner box
''' Inhalt or the label Titel, while mirrored properties such as Locked or Changed read the box
''' itself.
''' </summary>
Public Class Editfield

#Region "Private Variable"
    ''' <summary>
    ''' Raw digit count of a full date; the MaxLength of a date field without decimals is capped at
    ''' this value, and date checks compare typed lengths against it.
    ''' </summary>
    Private Const DATUMLANG = 8
    ''' <summary>
    ''' Height forced onto MinimumSize and MaximumSize while the control is in design mode.
    ''' </summary>
    Private Const MAXHEIGHT = 20
    Private mAutoSize As Boolean
    Private mTitelAutoSize As Boolean
    Private mAenderung As Boolean
    Private mCalcMode As Boolean
    Private mCapitals As Boolean
    Private mClearOnClick As Boolean
    ''' <summary>
    ''' Set by Enter and cleared by Leave; while true, Text and MaxLength keep the raw editing form
    ''' and do not widen the box for a formatted date.
    ''' </summary>
    Private mControlHasFocus As Boolean
    Private mCueBanner As String
    Private ReadOnly mCueBannerEnabled As Boolean
    Private ReadOnly mCueFont As Font
    Private mDecimals As Integer
    Private ReadOnly mDesignMode As Boolean
    ''' <summary>
    ''' Set once Validating has accepted the input, so LostFocus does not run EingabeChecken a
    ''' second time.
    ''' </summary>
    Private mGecheckt As Boolean
    Private mInhaltAlign As HorizontalAlignment
    Private mInhaltWidth As Integer
    ''' <summary>
    ''' Backing field of AutoSelect: when true, focusing selects the whole content instead of
    ''' placing the caret at the end, and calculator results come back selected.
    ''' </summary>
    Private mMarkieren As Boolean
    Private mMaximum As Double
    Private mMaxLength As Integer
    Private mMinimum As Double
    Private mMsg As String
    Private mNoCursorTab As Boolean
    ''' <summary>
    ''' While true, text changes made by this class (reformatting on focus loss) do not raise the
    ''' control's own TextChanged.
    ''' </summary>
    Private mNoEvent As Boolean
    ''' <summary>
    ''' Control that shows Message while the box has focus; LostFocus clears the message again.
    ''' </summary>
    Private mStatus As Control
    ''' <summary>
    ''' Cached content of Inhalt, refreshed by Inhalt_TextChanged; Text returns it unless the
    ''' up-down is shown. Starts as empty so length checks begin at zero.
    ''' </summary>
    Private mText As String = String.Empty
    Private mTitelWidth As Integer
    Private mTitleAlign As ContentAlignment
    Private mTooltipText As String
    Private mTyp As eEditfieldTypen
    Private mSpecialCR As Boolean
    ''' <summary>
    ''' Holds a ShowUpDown request made while the type was not typZIFFERN; the Typ setter applies it
    ''' once the type becomes typZIFFERN.
    ''' </summary>
    Private mShowUpDownTresor As Boolean
    Private mShowUpDown As Boolean = False
    Private mSelectedByMouse As Boolean = False
    ''' <summary>
    ''' Created lazily by CreateUpDown; when shown it covers Inhalt, which is hidden but still
    ''' receives the value through UpDown_ValueChanged.
    ''' </summary>
    Private WithEvents UpDown As NumericUpDown
    ''' <summary>
    ''' Back colour of Inhalt captured in the constructor; Inhalt_ReadOnlyChanged restores it
    ''' whenever the box becomes read-only.
    ''' </summary>
    Private ReadOnly mInhaltStdBackColor As Color
    Private mAutoTab As Boolean = False
    Private mLocked As Boolean
    Private mShortCutsEnabled As Boolean = True
    ''' <summary>
    ''' Width of the spin buttons; ResizeUpDown adds it to the control width, and CreateUpDown and
    ''' the font handler subtract it again.
    ''' </summary>
    Private mUpDownWidth As Integer
    ''' <summary>
    ''' Total width of extra controls appended at the right edge, spacing included; width
    ''' calculations subtract it so the content box does not cover them.
    ''' </summary>
    Private mAddedControlsSizes As Integer
    Private mDBConnected As Boolean
    Private mAutoCompleteMode As AutoCompleteMode = AutoCompleteMode.SuggestAppend
    Private mAutoCompleteSource As AutoCompleteSource = AutoCompleteSource.CustomSource
    Private mAutoCompleteCustomSource As AutoCompleteStringCollection
    ''' <summary>
    ''' Raised for function keys that are not handled internally; FKeyNumber is the key index (F1 =
    ''' 1) plus 100 times a modifier code and is passed ByRef.
    ''' </summary>
    Public Event FKey(ByVal sender As Object, ByRef FKeyNumber As Integer)
    ''' <summary>
    ''' Raised for Page Up and Page Down with the Shift state; the key itself is then marked
    ''' handled.
    ''' </summary>
    Public Event PageUp(ByRef Shift As Boolean)
    Public Event PageDown(ByRef Shift As Boolean)
    Public Event StatusChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
#End Region

#Region "Public Property"

    ''' <summary>
    ''' When true, F3 raises FKey at once instead of first trying the Kuerzel word replacement.
    ''' </summary>
    Public Property DBConnected As Boolean
        Get
            Return mDBConnected
        End Get
        Set(value As Boolean)
            mDBConnected = value
        End Set
    End Property

    Public Property AutoCompleteCustomSource As AutoCompleteStringCollection
        Get
            Return mAutoCompleteCustomSource
        End Get
        Set(value As AutoCompleteStringCollection)
            mAutoCompleteCustomSource = value
            ' Setters in this group push the value straight into Inhalt, so at runtime it takes
            ' effect immediately.
            Inhalt.AutoCompleteCustomSource = mAutoCompleteCustomSource
        End Set
    End Property

    Public Property AutoCompleteSource As AutoCompleteSource
        Get
            Return mAutoCompleteSource
        End Get
        Set(value As AutoCompleteSource)
            mAutoCompleteSource = value
            Inhalt.AutoCompleteSource = mAutoCompleteSource
        End Set
    End Property

    Public Property AutoCompleteMode As AutoCompleteMode
        Get
            Return mAutoCompleteMode
        End Get
        Set(value As AutoCompleteMode)
            mAutoCompleteMode = value
            Inhalt.AutoCompleteMode = mAutoCompleteMode
        End Set
    End Property

    Public Property ShortcutsEnabled As Boolean
        Get
            Return mShortCutsEnabled
        End Get
        Set(value As Boolean)
            mShortCutsEnabled = value
            Inhalt.ShortcutsEnabled = mShortCutsEnabled
        End Set
    End Property

    Public Property Locked As Boolean
        Get
            ' Reads Inhalt.ReadOnly, so Locked also reflects changes made through the ReadOnly
            ' property.
            mLocked = Inhalt.ReadOnly
            Return mLocked
        End Get
        Set(value As Boolean)
            mLocked = value
            Inhalt.ReadOnly = mLocked
        End Set
    End Property

    ''' <summary>
    ''' Cursor automatisch an das nächste Control geben, wenn MaxLength erreicht ist
    ''' </summary>
    <Browsable(True)>
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Visible)>
    <Description("Cursor automatisch an das nächste Control geben, wenn MaxLength erreicht ist")>
    <Category("Workshop")>
    Public Property AutoTab As Boolean
        Get
            Return mAutoTab
        End Get
        Set(value As Boolean)
            ' Read in Inhalt_KeyUp: once the text length equals MaxLength, focus moves on to the
            ' next control.
            mAutoTab = value
        End Set
    End Property

    ''' <summary>
    ''' Nur möglich, wenn Typ = typZIFFERN
    ''' </summary>
    <Browsable(True)>
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Visible)>
    <Description("Nur möglich, wenn Typ = typZIFFERN")>
    <Category("Workshop")>
    Public Property ShowUpDown As Boolean
        Get
            Return mShowUpDown
        End Get
        Set(ByVal Value As Boolean)

            ' The up-down works only for digit fields; for other types the request is parked in
            ' mShowUpDownTresor and the up-down stays off, so CreateUpDown takes its removal path.
            If mTyp = eEditfieldTypen.typZIFFERN Then
                mShowUpDown = Value
            Else
                mShowUpDownTresor = Value
                mShowUpDown = False
            End If
            CreateUpDown()
        End Set
    End Property

    Public Property SpecialCR As Boolean
        Get
            ' When true (the constructor default), Enter is swallowed and turned into a Tab to the
            ' next control.
            SpecialCR = mSpecialCR
        End Get
        Set(value As Boolean)
            mSpecialCR = value
        End Set
    End Property

    Public Property PasswordChar As String
        Get
            Return Inhalt.PasswordChar
        End Get
        Set(ByVal Value As String)
            Inhalt.PasswordChar = Value
        End Set
    End Property

    Public Property SelLength As Integer
        Get
            Return Inhalt.SelectionLength
        End Get
        Set(ByVal Value As Integer)
            Inhalt.SelectionLength = Value
        End Set
    End Property

    Public Property SelStart As Integer
        Get
            Return Inhalt.SelectionStart
        End Get
        Set(ByVal Value As Integer)
            Inhalt.SelectionStart = Value
        End Set
    End Property

    Public ReadOnly Property SelText As String
        Get
            Return Inhalt.SelectedText
        End Get
    End Property

    Public Property [ReadOnly] As Boolean
        Get
            [ReadOnly] = Inhalt.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            ' Also locks the up-down: Increment 0 stops the spin buttons from changing the value,
            ' and copying Inhalt's back colour keeps both alike, since Inhalt_ReadOnlyChanged has
            ' just reset that colour.
            Inhalt.ReadOnly = Value
            If mShowUpDown Then
                If UpDown IsNot Nothing Then
                    UpDown.ReadOnly = Value
                    UpDown.Increment = If(Value, 0, 1)
                    UpDown.BackColor = Inhalt.BackColor
                End If
            End If
            ' Raised on every assignment, also when the value stays the same.
            RaiseEvent StatusChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Public Property Max As Double
        Get
            Return mMaximum
        End Get
        Set(ByVal Value As Double)
            ' Used as the up-down's Maximum only when CreateUpDown runs; changing it later does
            ' not reach an existing up-down. The same holds for Min.
            mMaximum = Value
        End Set
    End Property

    Public Property Min As Double
        Get
            Min = mMinimum
        End Get
        Set(ByVal Value As Double)
            mMinimum = Value
        End Set
    End Property

    Public Property NoCursorTab As Boolean
        Get
            NoCursorTab = mNoCursorTab
        End Get
        Set(ByVal Value As Boolean)
            ' When false, Up and Down arrows without Shift move focus backward and forward like
            ' Shift+Tab and Tab.
            mNoCursorTab = Value
        End Set
    End Property

    Public Property MsgControl As Control
        Get
            Return mStatus
        End Get
        Set(ByVal Value As Control)
            mStatus = Value
        End Set
    End Property

    Public Property Message As String
        Get
            Return mMsg
        End Get
        Set(ByVal Value As String)
            ' Expanded by clsRtm.ExpandSpecial on each focus gain and shown in MsgControl; the
            ' stored text itself stays unchanged.
            mMsg = Value
        End Set
    End Property

    Public Property ClearOnClick As Boolean
        Get
            Return mClearOnClick
        End Get
        Set(ByVal Value As Boolean)
            ' When set, a left mouse-up inside the box empties it.
            mClearOnClick = Value
        End Set
    End Property

    Public Property Changed As Boolean
        Get
            Return Inhalt.Modified
        End Get
        Set(ByVal Value As Boolean)
            Inhalt.Modified = Value
        End Set
    End Property

    Public Overrides Property MaximumSize As Size
        Get
            ' In design mode the height is pinned to MAXHEIGHT; outside design mode the getter
            ' returns the default Size and the setter does nothing. MinimumSize follows the same
            ' rule.
            If mDesignMode Then
                MaximumSize = New Size(MyBase.MaximumSize.Width, MAXHEIGHT)
            End If
        End Get
        Set(ByVal Value As Size)
            If mDesignMode Then MyBase.MaximumSize = New Size(Value.Width, MAXHEIGHT)
        End Set
    End Property

    Public Overrides Property MinimumSize As Size
        Get
            If mDesignMode Then
                MinimumSize = New Size(MyBase.MinimumSize.Width, MAXHEIGHT)
            End If
        End Get
        Set(ByVal Value As Size)
            If mDesignMode Then MyBase.MinimumSize = New Size(Value.Width, MAXHEIGHT)
        End Set
    End Property

    ''' <summary>
    ''' Legt die Textausrichtung des Titels fest oder gibt sie zurück
    ''' </summary>
    <Description("Legt die Textausrichtung des Titels fest oder gibt sie zurück")>
    <Category("Workshop")>
    Public Property TitleAlign As ContentAlignment
        Get
            TitleAlign = mTitleAlign
        End Get
        Set(ByVal Value As ContentAlignment)
            mTitleAlign = Value
            Titel.TextAlign = mTitleAlign
            ' Invalidated only in design mode so the designer surface repaints with the new
            ' alignment.
            If mDesignMode Then Me.Invalidate()
        End Set
    End Property

    Public Property CalcMode As Boolean
        Get
            Return mCalcMode
        End Get
        Set(value As Boolean)
            ' When true, arithmetic keys in value and time fields only set an operator prefix
            ' through InsertOperator instead of calculating at once, and F2 no longer opens the
            ' calculator.
            mCalcMode = value
        End Set
    End Property

    <Browsable(True)>
    <Category("Workshop")>
    Public Property AutoSelect As Boolean
        Get
            AutoSelect = mMarkieren
        End Get
        Set(ByVal Value As Boolean)
            mMarkieren = Value
        End Set
    End Property

    Public WriteOnly Property Aenderung As Boolean
        Set(ByVal Value As Boolean)
            mAenderung = Value
        End Set
    End Property

    ''' <summary>
    ''' Legt den InhaltWidth fest oder gibt ihn zurück
    ''' </summary>
    <Browsable(True)>
    <Description("Legt den InhaltWidth fest oder gibt ihn zurück")>
    <Category("Workshop")>
    Public Property InhaltWidth As Integer
        Get
            ' The getter reads the actual box width, so it also reflects resizing done by
            ' anchoring.
            mInhaltWidth = Inhalt.Width
            Return mInhaltWidth
        End Get

        Set(ByVal Value As Integer)
            mInhaltWidth = Value
            ' The outer width is rebuilt from title, content and appended controls, so InhaltWidth
            ' drives the control size; e.g. title 80, content 120 and nothing appended gives width
            ' 200.
            Me.Width = mTitelWidth + mInhaltWidth + mAddedControlsSizes
            Inhalt.Width = mInhaltWidth

            If mDesignMode Then Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Legt den TooltiptText fest oder gibt ihn zurück
    ''' </summary>
    <Browsable(True)>
    <Description("Legt den TooltiptText fest oder gibt ihn zurück")>
    <Category("Workshop")>
    Public Property TooltipText As String
        Get
            Return mTooltipText
        End Get
        Set(ByVal Value As String)
            mTooltipText = Value
        End Set
    End Property

    ''' <summary>
    ''' Legt den Cuebanner-Text fest oder gibt ihn zurück
    ''' </summary>
    <Browsable(True)>
    <Description("Legt den Cuebanner-Text fest oder gibt ihn zurück")>
    <Category("Workshop")>
    Public Property CueBanner As String
        Get
            Return mCueBanner
        End Get
        Set(ByVal Value As String)
            mCueBanner = Value
            ' Applied only at runtime and only for non-empty text; clearing the property leaves
            ' any banner already set on Inhalt.
            If mDesignMode Then
                ' nix
            Else
                If Len(mCueBanner) > 0 Then
                    clsRtm.SetCuebanner(Inhalt, mCueBanner)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Legt fest, ob nur Großbuchstaben zugelassen sind
    ''' </summary>
    <Browsable(True)>
    <Description("Legt fest, ob nur Großbuchstaben zugelassen sind")>
    <Category("Workshop")>
    Public Property Capitals As Boolean
        Get
            Return mCapitals
        End Get
        Set(ByVal Value As Boolean)
            mCapitals = Value
            ' Existing text is converted too, not just later keystrokes; switching Capitals off
            ' leaves the text uppercase.
            If mCapitals Then Inhalt.Text = Inhalt.Text.ToUpper
        End Set
    End Property

    ''' <summary>
    ''' Legt den Typ fest oder gibt ihn zurück
    ''' </summary>
    <Browsable(True)>
    <Description("Legt den Typ fest oder gibt ihn zurück")>
    <Category("Workshop")>
    Public Property Typ As eEditfieldTypen
        Get
            Return mTyp
        End Get
        Set(ByVal Value As eEditfieldTypen)
            Dim mLen As Integer

            ' Out-of-range values are mapped: below 0 to typALLES, above 7 to typDATUM.
            If Value < 0 Then
                Value = eEditfieldTypen.typALLES
            ElseIf Value > 7 Then
                Value = eEditfieldTypen.typDATUM
            End If
            If Value <> mTyp Then
                mTyp = Value
                ' For dates with 0 or 1 decimals an odd length is made even, e.g. 7 becomes 6;
                ' with 2 or more decimals they are reduced and length 5 is requested, which the
                ' MaxLength setter may raise again to fit the decimals.
                If mTyp = eEditfieldTypen.typDATUM Then
                    mLen = mMaxLength
                    If mDecimals < 2 Then
                        If mLen Mod 2 = 1 Then mLen -= 1
                    Else
                        If mDecimals > 4 Then
                            Decimals = 4
                        ElseIf mDecimals > 2 Then
                            Decimals = 2
                        End If
                        mLen = 5
                    End If
                    If mLen <> mMaxLength Then MaxLength = mLen
                End If
            End If
            ' Runs even when the type did not change, so setting typZIFFERN again flushes a parked
            ' ShowUpDown request; the parked flag is cleared afterwards so it applies only once.
            If Value = eEditfieldTypen.typZIFFERN Then
                If mShowUpDownTresor Then
                    ShowUpDown = mShowUpDownTresor
                    mShowUpDownTresor = False
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Legt die Maximallänge fest oder gibt sie zurück
    ''' </summary>
    <Browsable(True)>
    <Description("Legt die Maximallänge fest oder gibt sie zurück")>
    <Category("Workshop")>
    Public Property MaxLength As Integer
        Get
            MaxLength = mMaxLength
        End Get
        Set(ByVal Value As Integer)
            ' For times (2 or 4 decimals) the length is raised to at least decimals + 3, e.g. 5
            ' for 2 decimals; for plain dates it is capped at DATUMLANG and rounded down to an
            ' even count, e.g. 7 becomes 6.
            If mTyp = eEditfieldTypen.typDATUM Then
                If (mDecimals = 2) OrElse (mDecimals = 4) Then
                    If Value < (mDecimals + 3) Then
                        Value = mDecimals + 3
                    End If
                Else
                    If Value > DATUMLANG Then
                        Value = DATUMLANG
                    End If
                    If Value Mod 2 = 1 Then
                        Value -= 1
                    End If
                End If
            End If
            If mMaxLength <> Value Then
                mMaxLength = Value

                ' When not editing, the box gets room for the formatted date: lengths 4 and 8 gain
                ' 2 characters and length 2 gains 1, matching what LostFocus and the Text setter
                ' write; mMaxLength keeps the raw digit count.
                If Not mControlHasFocus OrElse mDesignMode Then
                    If mTyp = eEditfieldTypen.typDATUM Then
                        If mDecimals = 0 Then
                            If mMaxLength = 4 OrElse mMaxLength = 8 Then
                                Value = mMaxLength + 2
                            ElseIf mMaxLength = 2 Then
                                Value = mMaxLength + 1
                            End If
                        End If
                    End If
                End If

                Inhalt.MaxLength = Value
                ' The width is recalculated for the new length only while AutoSize is on.
                If mAutoSize Then
                    SetLength(False)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stellt ein, dass die Inhaltwidth sich automatisch einstellt
    ''' </summary>
    <Description("Stellt ein, dass die Inhaltwidth sich automatisch einstellt")>
    <Category("Workshop")>
    Public Shadows Property AutoSize As Boolean
        Get
            Return mAutoSize
        End Get
        Set(ByVal Value As Boolean)
            ' SetLength runs only when the option is switched on; switching it off keeps the
            ' current widths. TitelAutoSize below behaves the same.
            If Value <> mAutoSize Then
                mAutoSize = Value
                If mAutoSize Then SetLength(False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stellt ein, dass die Titelwidth sich automatisch einstellt
    ''' </summary>
    <Description("Stellt ein, dass die Titelwidth sich automatisch einstellt")>
    <Category("Workshop")>
    Public Property TitelAutoSize As Boolean
        Get
            Return mTitelAutoSize
        End Get
        Set(ByVal Value As Boolean)
            If Value <> mTitelAutoSize Then
                mTitelAutoSize = Value
                If mTitelAutoSize Then SetLength(False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Legt die Anzahl der Nachkommastellen fest oder gibt sie zurück
    ''' </summary>
    <Description("Legt die Anzahl der Nachkommastellen fest oder gibt sie zurück")>
    <Category("Workshop")>
    Public Property Decimals As Integer
        Get
            Return mDecimals
        End Get
        Set(ByVal Value As Integer)
            Dim mVal As Integer

            ' Clamped in stages: first to 0..7, then to at most MaxLength - 2 when a length is
            ' set, then for dates 3 becomes 2 and anything above 4 becomes 4, leaving 0, 1, 2 or
            ' 4. Example: MaxLength 5 and Value 6 give 3, then 2 for a date field.
            mVal = Value

            If mVal < 0 Then
                Value = 0
            ElseIf mVal > 7 Then
                Value = 7
            End If

            If mMaxLength > 0 Then
                If Value > (mMaxLength - 2) Then
                    Value = mMaxLength - 2
                    If Value < 0 Then Value = 0
                End If
            End If

            If Value > 0 Then
                If mTyp = eEditfieldTypen.typDATUM Then
                    If Value > 4 Then
                        Value = 4
                    ElseIf Value > 2 Then
                        Value = 2
                    End If
                End If
            End If


            If Value <> mDecimals Then
                mDecimals = Value
                If mAutoSize Then
                    SetLength(False)
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Legt die Bezeichnung des Editfield fest  oder gibt sie zurück
    ''' </summary>
    <Description("Legt die Bezeichnung des Editfield fest  oder gibt sie zurück")>
    <Category("Workshop")>
    Public Property Caption As String
        Get
            Return Titel.Text
        End Get
        Set(value As String)
            Titel.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Legt den Text fest oder gibt ihn zurück
    ''' </summary>
    <Browsable(True)>
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Visible)>
    Public Overrides Property Text As String
        Get
            ' With the up-down shown, its text is the value; without it, the cached mText kept up
            ' to date by Inhalt_TextChanged.
            If mShowUpDown Then
                If UpDown IsNot Nothing Then
                    Return UpDown.Text
                Else
                    Return String.Empty
                End If
            Else
                Return mText
            End If
        End Get
        Set(ByVal Value As String)
            Dim Saved As String = String.Empty

            ' Uppercasing the assigned text keeps it consistent with what KeyPress lets through
            ' when Capitals is on.
            If mCapitals Then
                mText = UCase(Value)
            Else
                mText = Value
            End If

            ' Outside editing, a plain date is written in display form: for lengths 4 or 8
            ' clsCommon.DateTo8 formats it and the box length grows by 2; for length 2 the date
            ' separator is appended and the length grows by 1.
            If Not mControlHasFocus OrElse mDesignMode Then
                If mTyp = eEditfieldTypen.typDATUM Then
                    If mDecimals = 0 Then
                        If mMaxLength = 4 OrElse mMaxLength = 8 Then
                            Saved = clsCommon.DateTo8(mText)
                            Inhalt.MaxLength = mMaxLength + 2
                        ElseIf mMaxLength = 2 Then
                            Saved = mText & clsCommon.Sep_Date
                            Inhalt.MaxLength = mMaxLength + 1
                        End If
                    End If
                End If
            End If

            ' Saved stays empty for all other cases, so the text goes to the up-down or to Inhalt
            ' unchanged.
            If Len(Saved) > 0 Then
                Inhalt.Text = Saved
            Else
                If mTyp = eEditfieldTypen.typZIFFERN Then
                    If mShowUpDown Then
                        If UpDown IsNot Nothing Then
                            With UpDown
                                ' When the up-down has no maximum yet, one is derived from the
                                ' text so the value fits: numeric text n gives n \ 100 + n (e.g.
                                ' "500" gives 505), other text gives 10 per character, and empty
                                ' text gives 99999.
                                If .Maximum = 0 Then
                                    If Len(mText) > 0 Then
                                        If IsNumeric(mText) Then
                                            .Maximum = CInt(mText) \ 100 + CInt(mText)
                                        Else
                                            .Maximum = 10 * Len(mText)
                                        End If
                                    Else
                                        .Maximum = 99999
                                    End If
                                End If
                                If Len(mText) > 0 Then
                                    ' Values below the up-down's minimum are raised to it before
                                    ' assignment; empty text leaves the up-down untouched.
                                    If clsRtm.IntVal(mText) < .Minimum Then mText = CStr(.Minimum)
                                    .Text = mText
                                End If
                            End With
                        Else
                            Inhalt.Text = mText
                        End If
                    Else
                        Inhalt.Text = mText
                    End If
                Else
                    Inhalt.Text = mText
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Legt die Breite des Titels fest oder gibt sie zurück
    ''' </summary>
    <Description("Legt die Breite des Titels fest oder gibt sie zurück")>
    <Category("Workshop")>
    Public Property TitleWidth As Integer
        Get
            Return (mTitelWidth)
        End Get
        Set(ByVal Value As Integer)
            mTitelWidth = Value
            ' The content box takes whatever width remains after the title and appended controls
            ' while the outer width stays unchanged; e.g. width 300, title 100 and nothing
            ' appended give content 200.
            mInhaltWidth = Me.Width - mTitelWidth - mAddedControlsSizes


            Titel.Width = mTitelWidth
            Inhalt.Left = mTitelWidth
            Inhalt.Width = mInhaltWidth

            If mShowUpDown Then
                If UpDown IsNot Nothing Then
                    ' The up-down follows Inhalt's new place and size because it lies over it.
                    UpDown.Location = Inhalt.Location
                    UpDown.Size = Inhalt.Size
                End If
            End If

            If mDesignMode Then Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Legt die Textausrichtung des Eingabefeldes fest oder gibt sie zurück
    ''' </summary>
    <Description("Legt die Textausrichtung des Eingabefeldes fest oder gibt sie zurück")>
    <Category("Workshop")>
    Public Property InhaltAlign As HorizontalAlignment
        Get
            Return mInhaltAlign
        End Get
        Set(ByVal Value As HorizontalAlignment)
            mInhaltAlign = Value
            Inhalt.TextAlign = mInhaltAlign
            If mDesignMode Then Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Siehe InhaltAlign - Legt die Textausrichtung des Eingabefeldes fest oder gibt sie zurück
    ''' </summary>
    <Description("Siehe InhaltAlign - Legt die Textausrichtung des Eingabefeldes fest oder gibt sie zurück")>
    <Category("Workshop")>
    Public Property Alignment As HorizontalAlignment
        Get
            ' Alias of InhaltAlign, so both properties always share one value.
            Return InhaltAlign
        End Get
        Set(ByVal Value As HorizontalAlignment)
            InhaltAlign = Value
        End Set
    End Property

#End Region

#Region "Private Event"

    ''' <summary>
    ''' Marks the title as active, switches a date back to raw digits for editing, places the
    ''' selection according to AutoSelect, shows the expanded message and then raises the control's
    ''' own GotFocus.
    ''' </summary>
    Private Sub Inhalt_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Inhalt.GotFocus
        Dim mMsg As String = String.Empty

        ' Errors while styling the title are swallowed so focus handling still continues.
        Try
            With Titel
                .BackColor = SystemColors.Info
                .BorderStyle = BorderStyle.Fixed3D
            End With
        Catch ex As Exception
        End Try

        With Inhalt
            If mTyp = eEditfieldTypen.typDATUM Then
                If mDecimals = 0 Then
                    ' Separators are removed and MaxLength reset to the raw count, so the user
                    ' edits digits only; LostFocus restores the formatted form.
                    If (mMaxLength = 2) OrElse (mMaxLength = 4) OrElse (mMaxLength = DATUMLANG) Then
                        .Text = Replace(mText, clsCommon.Sep_Date, "")
                        .MaxLength = mMaxLength
                    End If
                End If
            End If

            If mMarkieren Then
                .SelectionStart = 0
                .SelectionLength = Len(.Text)
            Else
                .SelectionStart = .Text.Length
            End If
        End With

        If Not mStatus Is Nothing Then
            ' Expansion works on a local copy so the stored message template stays intact for the
            ' next focus.
            mMsg = Me.mMsg
            clsRtm.ExpandSpecial(mMsg)
            clsRtm.SetMessage(mMsg, mStatus)
        End If

        Me.OnGotFocus(e)
    End Sub

    Private Sub Inhalt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Inhalt.LostFocus
        Dim Flag As Boolean

        With Inhalt
            If Not .ReadOnly Then
                ' EingabeChecken may rewrite the text (padded decimals, completed dates) before it
                ' is reformatted for display; a rejected entry is handled by Validating, not here.
                If Not mGecheckt Then Flag = EingabeChecken()
            End If

            ' Kept set while the display form is written, so reformatting does not reach listeners
            ' as a user edit.
            mNoEvent = True

            If mTyp = eEditfieldTypen.typDATUM Then
                If mDecimals = 0 Then
                    If (mMaxLength = DATUMLANG) OrElse (mMaxLength = 4) Then
                        .MaxLength = mMaxLength + 2
                        .Text = clsCommon.DateTo8(mText)
                    ElseIf mMaxLength = 2 Then
                        .MaxLength = mMaxLength + 1
                        .Text = mText & clsCommon.Sep_Date
                    End If
                End If
            End If
            With Titel
                .BackColor = Color.Transparent
                .BorderStyle = BorderStyle.None
            End With
            ' Clears the status message that was shown on focus gain.
            clsRtm.SetMessage(Nothing, mStatus)

            mNoEvent = False

            Me.OnLostFocus(e)
        End With
    End Sub

    ''' <summary>
    ''' Sets defaults after InitializeComponent: left-aligned content, 80-pixel title and content
    ''' widths, free-text type and Enter acting as Tab.
    ''' </summary>
    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        mDesignMode = clsRtm.WSDesignMode(Me)
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        mInhaltAlign = HorizontalAlignment.Left
        mTitleAlign = ContentAlignment.MiddleLeft
        mTyp = eEditfieldTypen.typALLES
        mTitelWidth = 80
        mInhaltWidth = 80

        With Inhalt
            .Multiline = False
            .AutoCompleteMode = mAutoCompleteMode
            .AutoCompleteSource = mAutoCompleteSource
            .AutoCompleteCustomSource = mAutoCompleteCustomSource
        End With

        ' The outer height follows the single-line box, one pixel taller.
        Me.Height = Inhalt.Height + 1
        mSpecialCR = True
        ' Captured after InitializeComponent, so the designer's colour is the one restored when
        ' the box turns read-only.
        mInhaltStdBackColor = Inhalt.BackColor

        Inhalt.ShortcutsEnabled = mShortCutsEnabled
    End Sub

    Private Sub Editfield_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The tooltip goes to the visible input (up-down or text box) and always to the title.
        With ToolTip
            If mShowUpDown Then
                If UpDown IsNot Nothing Then .SetToolTip(UpDown, mTooltipText)
            Else
                .SetToolTip(Inhalt, mTooltipText)
            End If
            .SetToolTip(Titel, mTooltipText)
        End With

        If Parent IsNot Nothing Then
            If TypeOf Parent Is FlowLayoutPanel Then
                ' Inside a FlowLayoutPanel each side gets half of clsCommon.ABSTAND as margin.
                Margin = New Padding(clsCommon.ABSTAND \ 2)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Works on local copies of text and caret, maps function keys to numbered FKey events, turns
    ''' arrows and Enter into focus moves, and writes the copy back only when a branch changed it
    ''' and the box is editable. Unhandled keys are forwarded to the control's own KeyDown.
    ''' </summary>
    Private Sub Inhalt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Inhalt.KeyDown
        ' Any runtime error resumes at the next statement, so a failing clipboard or calculator
        ' call does not abort key handling.
        On Error GoTo CheckKeyDownError

        Dim mText As String = Inhalt.Text
        Dim mCursorPosition As Integer = Inhalt.SelectionStart
        Dim mTextChanged As Boolean
        Dim FKeyNumber As Integer
        Dim mFkey As Integer

        ' Modifier code: Shift 1, Ctrl 2, Ctrl+Shift 3, Alt 4, Alt+Shift 5, Ctrl+Alt 6, also with
        ' Shift added, because that test comes first.
        If e.Alt AndAlso e.Control Then
            mFkey = 6
        ElseIf e.Alt AndAlso e.Shift Then
            mFkey = 5
        ElseIf e.Control AndAlso e.Shift Then
            mFkey = 3
        ElseIf e.Alt Then
            mFkey = 4
        ElseIf e.Control Then
            mFkey = 2
        ElseIf e.Shift Then
            mFkey = 1
        Else
            mFkey = 0
        End If

        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.F1 To System.Windows.Forms.Keys.F24
                ' For example Shift+F3 gives 3 + 100 = 103 and Alt+F4 gives 404, while plain F2
                ' and F3 stay 2 and 3.
                FKeyNumber = e.KeyCode - Keys.F1 + 1 + (mFkey * 100)
                e.Handled = True
                Select Case FKeyNumber
                    Case 2
                        ' Plain F2 opens clsRtm.Calculator with the current text; for value fields
                        ' the result replaces the text after clsRtm.WSVal, for other types it is
                        ' appended. Nothing happens in CalcMode.
                        If Not mCalcMode Then
                            Dim Value As String = mText
                            If clsRtm.Calculator(Value, Nothing, 2) Then
                                If mTyp = eEditfieldTypen.typWERT Then
                                    mText = clsRtm.WSVal(Value)
                                Else
                                    mText = mText & Value
                                End If
                                mCursorPosition = Len(mText)
                                mTextChanged = True
                            End If
                        End If
                    Case 3
                        ' Read-only boxes pass F3 straight out; editable boxes not bound to a
                        ' database first try Kuerzel in word mode and raise FKey only when no
                        ' replacement happened.
                        If Inhalt.ReadOnly Then
                            RaiseEvent FKey(Me, FKeyNumber)
                        Else
                            If Not mDBConnected Then
                                If Not Kuerzel(True) Then
                                    RaiseEvent FKey(Me, FKeyNumber)
                                End If
                            Else
                                RaiseEvent FKey(Me, FKeyNumber)
                            End If
                        End If
                    Case 10
                        ' F10 is left unhandled so it reaches the control's KeyDown and default
                        ' processing.
                        e.Handled = False
                    Case 404
                        ' Alt+F4 is forwarded and the method returns early, skipping the
                        ' write-back below.
                        Me.OnKeyDown(e)
                        Exit Sub

                    Case Else
                        RaiseEvent FKey(Me, FKeyNumber)
                End Select

            Case Keys.PageUp
                e.Handled = True
                RaiseEvent PageUp(e.Shift)
            Case Keys.PageDown
                e.Handled = True
                RaiseEvent PageDown(e.Shift)
            Case System.Windows.Forms.Keys.Down
                ' Without Shift, Down and Up move focus forward and back; Shift+arrow keeps the
                ' normal selection behaviour.
                If Not mNoCursorTab Then
                    If Not e.Shift Then
                        e.Handled = True
                        SendKeys.Send("{TAB}")
                    End If
                End If
            Case System.Windows.Forms.Keys.Up
                If Not mNoCursorTab Then
                    If Not e.Shift Then
                        e.Handled = True
                        SendKeys.Send("+{TAB}")
                    End If
                End If
            Case Keys.Home
                ' Ctrl+Home deletes everything before the caret.
                If e.Control Then
                    e.Handled = True
                    mText = Mid(mText, mCursorPosition + 1)
                    mTextChanged = True
                End If
            Case Keys.End
                ' Ctrl+End deletes everything after the caret and leaves the caret at the new end.
                If e.Control Then
                    e.Handled = True
                    mText = Strings.Left(mText, mCursorPosition)
                    mCursorPosition = Len(mText)
                    mTextChanged = True
                End If
            Case Keys.C
                ' Ctrl+C copies the whole text, not just the selection, and changes nothing.
                If e.Control Then
                    e.Handled = True
                    Clipboard.Clear()
                    Clipboard.SetText(mText)
                    mTextChanged = False
                End If
            Case Keys.X, Keys.Y
                ' Ctrl+X and Ctrl+Y copy the whole text to the clipboard and then empty the box.
                If e.Control Then
                    e.Handled = True
                    Clipboard.Clear()
                    Clipboard.SetText(mText)
                    mText = Nothing
                    mTextChanged = True
                End If

            Case Keys.Enter
                ' With SpecialCR the Enter key is suppressed before KeyPress and replaced by a
                ' Tab.
                If mSpecialCR Then
                    e.SuppressKeyPress = True
                    e.Handled = True
                    SendKeys.Send("{TAB}")
                Else
                    e.Handled = False
                End If

            ' V has no action here, so Ctrl+V falls through to default handling.
            Case Keys.V

        End Select
        If mTextChanged Then
            With Inhalt
                ' Read-only boxes keep their text even when a branch computed a change.
                If Not .ReadOnly Then
                    .Text = mText
                    .SelectionStart = mCursorPosition
                End If
            End With
        End If
        If Not e.Handled Then Me.OnKeyDown(e)
        Exit Sub
CheckKeyDownError:
        Resume Next
    End Sub

    ''' <summary>
    ''' Runs in two passes: the first handles letter shortcuts and date stepping for value and date
    ''' fields, the second, only for a still unhandled key, filters characters by type and applies
    ''' sign and calculator keys. Read-only boxes, Backspace and Enter skip it all.
    ''' </summary>
    Private Sub Inhalt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Inhalt.KeyPress
        On Error GoTo CheckKeyPressError
        Dim mAddNumber As Integer
        Dim DecPos As Integer

        If Inhalt.ReadOnly Then Exit Sub

        If e.KeyChar = Chr(Keys.Back) Then Exit Sub
        If e.KeyChar = Chr(Keys.Enter) Then Exit Sub

        Dim mText As String = Inhalt.Text
        Dim mSelLength As Integer
        Dim mCursorPosition As Integer

        With Inhalt
            mText = .Text
            mSelLength = .SelectionLength
            mCursorPosition = .SelectionStart
        End With

        Dim mTextChanged As Boolean
        Dim NewText As String = String.Empty
        Dim measure As String = String.Empty
        If mCapitals Then
            If Char.IsLower(e.KeyChar) Then
                e.KeyChar = Char.ToUpper(e.KeyChar)
            End If
        End If

        Select Case mTyp
            Case eEditfieldTypen.typWERT
                Select Case AscW(e.KeyChar)
                    ' 'C' or 'c' empties a value field.
                    Case 67, 99
                        NewText = Nothing
                        e.Handled = True
                        mTextChanged = True
                    ' 'D', 'E' and their lowercase forms convert and round the number; AscW And 69
                    ' equals 69 only for 'E' and 'e' (101 And 69 = 69, 100 And 69 = 68), which
                    ' selects the second argument of clsRtm.ConvertEuro. The result gets the local
                    ' decimal separator.
                    Case 68, 69, 100, 101
                        If Len(mText) > 0 Then
                            clsRtm.Runden(mDecimals, clsRtm.ConvertEuro(CDbl(mText), (AscW(e.KeyChar) And 69) = 69), measure)
                            NewText = Replace(measure, ".", clsCommon.Sep_Dec)
                            mCursorPosition = Len(measure)
                            e.Handled = True
                            mTextChanged = True
                        End If
                End Select
            Case eEditfieldTypen.typDATUM
                If mDecimals = 0 Then
                    measure = mText
                    DecPos = Len(measure)
                    ' With an empty box or a full 8-digit date, '+' and '-' step the date by one
                    ' day; an empty box starts from clsCommon.DateTo6(clsCommon.DA8).
                    If (DecPos = DATUMLANG) OrElse (DecPos = 0) Then
                        Select Case AscW(e.KeyChar)
                            Case 45
                                mAddNumber = -1
                            Case 43
                                mAddNumber = 1
                            Case Else
                                mAddNumber = 0
                        End Select
                        ' mAddNumber is an Integer used as a condition, so any non-zero step
                        ' counts.
                        If mAddNumber Then
                            If DecPos = 0 Then
                                measure = clsCommon.DateTo6(clsCommon.DA8)
                            End If
                            NewText = clsCommon.Kalenderday(clsCommon.JulianDay(measure) + mAddNumber)
                            mCursorPosition = Len(measure)
                            e.Handled = True
                            mTextChanged = True
                        End If
                    ElseIf DecPos > 0 Then
                        ' With 1 to 3 typed characters the number is a day count: e.g. "5"
                        ' followed by '-' gives the date 5 days before clsCommon.DA8, computed
                        ' through JulianDay and Kalenderday.
                        If DecPos < 4 Then
                            Select Case AscW(e.KeyChar)
                                Case 45
                                    mAddNumber = -clsRtm.IntVal(measure)
                                Case 43
                                    mAddNumber = clsRtm.IntVal(measure)
                            End Select
                            If mAddNumber Then
                                NewText = clsCommon.Kalenderday(clsCommon.JulianDay(clsCommon.DA8) + mAddNumber)
                                mCursorPosition = Len(NewText)
                                e.Handled = True
                                mTextChanged = True
                            End If
                        End If
                    End If
                End If
        End Select

        If mTextChanged Then
            ' The first pass writes its result back and, with e.Handled set, skips the type filter
            ' below.
            mText = NewText
            mSelLength = 0
            With Inhalt
                .Text = mText
                If mCursorPosition > 0 Then .SelectionStart = mCursorPosition
                .SelectionLength = mSelLength
            End With
        End If

        If Not e.Handled Then
            Select Case mTyp
                Case eEditfieldTypen.typALLES, eEditfieldTypen.typDRUCKBAR
                    'DIN:   alle Zeichen
                Case eEditfieldTypen.typBUCHSTABEN
                    ' Letters are marked handled and so rejected, while all other characters pass.
                    If Char.IsLetter(e.KeyChar) Then
                        e.Handled = True
                    End If
                Case eEditfieldTypen.typTELEFON
                    'DIN:   *
                    'DIN:   -
                    Select Case e.KeyChar
                        ' Accepts '*', '-' and the range '/' to '9', which covers '/' and the
                        ' digits; everything else is rejected.
                        Case "*"c, "-"c
                        Case "/"c To "9"c
                        Case Else
                            e.Handled = True
                    End Select
                Case eEditfieldTypen.typZIFFERN
                    ' '+' and '-' step the number by one: 44 - AscW gives +1 for '+' (43) and -1
                    ' for '-' (45), so "12" with '+' becomes "13". Applied only when the result is
                    ' 0 or more and fits MaxLength, where 0 means no limit.
                    If e.KeyChar = "+"c OrElse e.KeyChar = "-"c Then
                        mAddNumber = clsRtm.IntVal(mText) + 44 - AscW(e.KeyChar)
                        If mAddNumber >= 0 Then
                            If (mMaxLength <= 0) OrElse (Len(CStr(mAddNumber)) <= mMaxLength) Then
                                NewText = CStr(mAddNumber)
                                e.Handled = True
                                mTextChanged = True
                            End If
                        End If
                    ElseIf Char.IsDigit(e.KeyChar) Then
                    Else
                        e.Handled = True
                    End If
                Case eEditfieldTypen.typWERT, eEditfieldTypen.typDATUM
                    ' Without decimals only digits pass.
                    If mDecimals = 0 Then
                        If Char.IsDigit(e.KeyChar) Then
                            'DIN:   Ziffern
                        Else
                            e.Handled = True
                        End If
                    Else
                        ' The separator looked for is the decimal separator for values and the
                        ' time separator for date-type fields with decimals.
                        Dim Zeichen As Integer = If(mTyp = eEditfieldTypen.typWERT, Asc(clsCommon.Sep_Dec), Asc(clsCommon.Sep_Time))
                        Dim CursorAnfang As Integer = mCursorPosition
                        ' A selection is removed from the working copy first, because the typed
                        ' key will replace it.
                        If mSelLength > 0 Then
                            'Teil der SelText wird gelöscht 
                            mText = Strings.Left(mText, mCursorPosition) & Mid(mText, mCursorPosition + mSelLength + 1)
                            mSelLength = 0
                        End If
                        Dim SepPos As Integer = InStr(mText, Chr(Zeichen))
                        Dim LenText As Integer = Len(mText)
                        ' Room for the integer part; e.g. MaxLength 8 and Decimals 2 give 6.
                        Dim MaxLen As Integer = mMaxLength - mDecimals

                        Select Case e.KeyChar
                            ' A separator is accepted only when none exists yet, the caret leaves
                            ' at most Decimals characters after it and lies within MaxLen; any of
                            ' '.', ',' or ':' is then replaced by the proper separator. With
                            ' "12345" and 2 decimals, caret 3 is accepted and caret 2 rejected.
                            Case "."c, ","c, ":"c
                                If mDecimals > 0 Then
                                    If SepPos > 0 Then
                                        e.Handled = True
                                    Else
                                        If CursorAnfang < (LenText - mDecimals) OrElse CursorAnfang > MaxLen Then
                                            e.Handled = True
                                        Else
                                            If mTyp = eEditfieldTypen.typDATUM Then
                                                e.KeyChar = clsCommon.Sep_Time
                                            Else
                                                e.KeyChar = clsCommon.Sep_Dec
                                            End If
                                        End If
                                    End If
                                End If
                            Case "%"c
                                e.Handled = True
                                ' In CalcMode the key only sets the operator prefix; otherwise
                                ' clsRtm.Calculator applies it to the text and the result is
                                ' written back, selected when AutoSelect is on. '*', '+', '-' and
                                ' '/' follow the same pattern.
                                If mCalcMode Then
                                    InsertOperator("%")
                                Else
                                    If Len(mText) > 0 Then
                                        If clsRtm.Calculator(mText, "%", mDecimals) Then
                                            NewText = mText
                                            If mMarkieren Then
                                                mCursorPosition = 0
                                                mSelLength = Len(NewText)
                                            Else
                                                mCursorPosition = Len(NewText)
                                            End If
                                            mTextChanged = True
                                        End If
                                    End If
                                End If
                            Case "*"c
                                e.Handled = True
                                If mCalcMode Then
                                    InsertOperator("*")
                                Else
                                    If Len(mText) > 0 Then
                                        If clsRtm.Calculator(mText, "*", mDecimals) Then
                                            NewText = mText
                                            If mMarkieren Then
                                                mCursorPosition = 0
                                                mSelLength = Len(NewText)
                                            Else
                                                mCursorPosition = Len(NewText)
                                            End If
                                            mTextChanged = True
                                        End If
                                    End If
                                End If
                            Case "+"c
                                e.Handled = True
                                If mCalcMode Then
                                    InsertOperator("+")
                                Else
                                    ' '+' on a negative number removes the sign instead of
                                    ' calculating.
                                    If Strings.Left(mText, 1) = "-" Then
                                        NewText = Mid(mText, 2)
                                        mCursorPosition = Len(NewText)
                                        mTextChanged = True
                                    Else
                                        If Len(mText) > 0 Then
                                            If clsRtm.Calculator(mText, "+", mDecimals) Then
                                                NewText = mText
                                                If mMarkieren Then
                                                    mCursorPosition = 0
                                                    mSelLength = Len(NewText)
                                                Else
                                                    mCursorPosition = Len(NewText)
                                                End If
                                                mTextChanged = True
                                            End If
                                        End If
                                    End If
                                End If
                            Case "-"c
                                e.Handled = True
                                If mCalcMode Then
                                    InsertOperator("-")
                                Else
                                    ' '-' on a positive number prefixes a sign if the length
                                    ' leaves room: fewer than MaxLength characters without
                                    ' decimals, fewer than MaxLength - Decimals - 1 with decimals.
                                    ' On a negative number it calculates.
                                    If Strings.Left(mText, 1) <> "-" Then
                                        If mDecimals = 0 Then
                                            mAddNumber = mMaxLength
                                        Else
                                            mAddNumber = mMaxLength - mDecimals - 1
                                        End If
                                        If Len(mText) < mAddNumber Then
                                            NewText = "-" & mText
                                            mCursorPosition = Len(NewText)
                                            mTextChanged = True
                                        End If
                                    Else
                                        If Len(mText) > 0 Then
                                            If clsRtm.Calculator(mText, "-", mDecimals) Then
                                                NewText = mText
                                                If mMarkieren Then
                                                    mCursorPosition = 0
                                                    mSelLength = Len(NewText)
                                                Else
                                                    mCursorPosition = Len(NewText)
                                                End If
                                                mTextChanged = True
                                            End If
                                        End If
                                    End If
                                End If
                            Case "/"c
                                e.Handled = True
                                If mCalcMode Then
                                    InsertOperator("/")
                                Else
                                    If Len(mText) > 0 Then
                                        If clsRtm.Calculator(mText, "/", mDecimals) Then
                                            NewText = mText
                                            If mMarkieren Then
                                                mCursorPosition = 0
                                                mSelLength = Len(NewText)
                                            Else
                                                mCursorPosition = Len(NewText)
                                            End If
                                            mTextChanged = True
                                        End If
                                    End If
                                End If
                            ' With decimals: without a separator, digits pass while the length is
                            ' below MaxLen - 1; before the separator only while it sits below
                            ' MaxLen; after it only while fewer than Decimals digits follow. With
                            ' MaxLength 8 and Decimals 2, "123,4" takes one more digit at the end,
                            ' "123,45" none.
                            Case "0"c To "9"c
                                If mDecimals > 0 Then
                                    If SepPos = 0 AndAlso LenText < (MaxLen - 1) Then
                                    ElseIf CursorAnfang < SepPos Then
                                        If SepPos >= MaxLen Then
                                            e.Handled = True
                                        End If
                                    Else
                                        If LenText < (SepPos + mDecimals) Then
                                        Else
                                            e.Handled = True
                                        End If
                                    End If
                                End If
                            Case Else
                                e.Handled = True
                        End Select
                    End If
            End Select

            ' The second pass writes its calculated text back and restores caret and selection.
            If mTextChanged Then
                With Inhalt
                    .Text = NewText
                    If mCursorPosition > 0 Then .SelectionStart = mCursorPosition
                    If mSelLength > 0 Then .SelectionLength = mSelLength
                End With
            End If

            If Not e.Handled Then
                Me.OnKeyPress(e)
            End If

        End If
        Exit Sub
CheckKeyPressError:
        ' Here errors are shown in a message box with the line from clsRtm.GetErrorLine before
        ' resuming at the next statement.
        MsgBox("Fehler " & Err.Number & " in Zeile " & clsRtm.GetErrorLine(Err.GetException()) & vbCr & Err.Description, MsgBoxStyle.Critical, "CheckKeyPress")
        Resume Next
    End Sub

    ''' <summary>
    ''' A rejected entry beeps and cancels, which keeps focus in the box; an accepted entry sets
    ''' mGecheckt so LostFocus skips a repeat check.
    ''' </summary>
    Private Sub Inhalt_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Inhalt.Validating
        If Not EingabeChecken() Then
            Beep()
            e.Cancel = True
        Else
            mGecheckt = True
        End If
    End Sub

    Private Sub Inhalt_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Inhalt.MouseDown
        Me.OnMouseDown(e)
    End Sub

    Private Sub Inhalt_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Inhalt.MouseMove
        Me.OnMouseMove(e)
    End Sub

    Private Sub Inhalt_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Inhalt.MouseUp
        ' The control's own MouseUp is raised before any clearing, so handlers still see the old
        ' text.
        Me.OnMouseUp(e)
        If mClearOnClick Then
            If (e.Button = System.Windows.Forms.MouseButtons.Left) Then
                Inhalt.Clear()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps mText in step with the box, fills the tooltip from clsCommon.DayName for 6- or
    ''' 8-character dates while no tooltip text is set, and forwards the event unless mNoEvent marks
    ''' an internal change.
    ''' </summary>
    Private Sub Inhalt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Inhalt.TextChanged
        mText = Inhalt.Text
        If mTyp = eEditfieldTypen.typDATUM Then
            If mDecimals = 0 Then
                If mMaxLength >= 6 Then
                    If Len(mTooltipText) = 0 Then
                        ' Errors from DayName are skipped so incomplete dates do not interrupt
                        ' typing.
                        On Error Resume Next
                        If Len(mText) = 6 OrElse Len(mText) = 8 Then
                            TooltipText = clsCommon.DayName(mText)
                        Else
                            TooltipText = Nothing
                        End If
                        On Error GoTo 0
                    End If
                End If
            End If
        End If

        If Not mNoEvent Then Me.OnTextChanged(e)
    End Sub

#End Region

#Region "Private Function/Macro"
    ''' <summary>
    ''' Builds or reuses the NumericUpDown, copies font and the Min/Max range, seeds a positive
    ''' minimum as value, and lays it over Inhalt through ResizeUpDown. Switching off shrinks the
    ''' control by the spin-button width and shows Inhalt again.
    ''' </summary>
    Private Sub CreateUpDown()
        If mShowUpDown Then
            If UpDown Is Nothing Then UpDown = New NumericUpDown

            With UpDown
                .Parent = Me
                Controls.Add(UpDown)
                .UpDownAlign = LeftRightAlignment.Right
                .TextAlign = HorizontalAlignment.Right
                .Increment = 1
                .DecimalPlaces = 0
                .Font = Me.Font
                .Maximum = mMaximum
                .Minimum = mMinimum
                ' Only a positive minimum seeds the value: text that is not a non-zero number is
                ' replaced by the minimum, e.g. Min 5 with empty text shows "5".
                If mMinimum > 0 Then
                    If IsNumeric(mText) AndAlso CDec(mText) <> 0 Then
                        .Text = mText
                    Else
                        .Text = CStr(mMinimum)
                    End If
                End If
                ResizeUpDown()
            End With
        Else
            Me.Width = Me.Width - mUpDownWidth
            Inhalt.Visible = True
            If UpDown IsNot Nothing Then Controls.Remove(UpDown)
        End If
    End Sub

    ''' <summary>
    ''' Anchoring is switched off while the up-down is sized so the following change of the control
    ''' width does not stretch it, then restored so it follows later width changes.
    ''' </summary>
    Private Sub ResizeUpDown()
        If UpDown IsNot Nothing Then
            With UpDown
                .Anchor = AnchorStyles.None
                ' Controls(0) of the NumericUpDown is taken as its spin-button part; its width
                ' widens both the up-down and the whole control.
                mUpDownWidth = .Controls(0).Width
                .Font = Me.Font
                .Height = Inhalt.Height - 1
                .Width = Inhalt.Width + mUpDownWidth
                Me.Width = Me.Width + .Controls(0).Width
                .Location = Inhalt.Location
                .Visible = True
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                ' Inhalt is hidden but stays in place, so its size and position remain the
                ' reference for the up-down.
                Inhalt.Visible = False
            End With
        End If
    End Sub

    Public Sub Clear()
        Inhalt.Clear()
    End Sub

    Sub SelAll()
        Inhalt.SelectAll()
    End Sub

    ''' <summary>
    ''' Replaces text through clsRtm.Table for text-like types, or fills date fields from clsCommon
    ''' values. With NurWort only the selection, or the word around the caret, is looked up and
    ''' spliced back in; otherwise the whole text is replaced. Erfolg is set only for a word
    ''' replacement or a date-type field, which lets F3 skip raising FKey.
    ''' </summary>
    Private Function Kuerzel(Optional ByVal NurWort As Boolean = False) As Boolean
        Dim Tabelle As String = String.Empty
        Dim Term As String = String.Empty
        Dim CursorPosition As Integer
        Dim LenX As Integer
        Dim Erfolg = False
        With Inhalt
            Select Case mTyp
                Case eEditfieldTypen.typALLES, eEditfieldTypen.typBUCHSTABEN, eEditfieldTypen.typTELEFON, eEditfieldTypen.typDRUCKBAR
                    If Not NurWort Then
                        Tabelle = .Text
                    ElseIf .SelectionLength > 0 Then
                        Tabelle = .SelectedText
                    ElseIf Len(.Text) > 0 Then
                        Tabelle = .Text
                        CursorPosition = .SelectionStart
                        ' The word is bounded by spaces: e.g. "ab cd" with the caret at 4 finds
                        ' the space at 3, selects from 3 to the end and looks up "cd".
                        If CursorPosition > 0 Then
                            If Mid(Tabelle, CursorPosition, 1) <> " " Then
                                LenX = InStrRev(Tabelle, " ", CursorPosition)
                                .SelectionStart = LenX
                                LenX = InStr(LenX + 1, Tabelle, " ")
                                If LenX = 0 Then
                                    ' 32767 stands for "up to the end" when no space follows.
                                    .SelectionLength = 32767
                                Else
                                    .SelectionLength = LenX - .SelectionStart - 1
                                End If
                            End If
                        End If
                        ' When the caret was at a space or the start, the word after it is
                        ' selected instead.
                        If .SelectionLength = 0 Then
                            If Mid(Tabelle, CursorPosition + 1, 1) <> " " Then
                                LenX = InStr(CursorPosition + 2, Tabelle, " ")
                                If LenX = 0 Then
                                    .SelectionLength = 32767
                                Else
                                    .SelectionLength = LenX - .SelectionStart - 1
                                End If
                            End If
                        End If
                        If .SelectionLength > 0 Then
                            Tabelle = .SelectedText
                        Else
                            Tabelle = Nothing
                        End If
                    End If
                    If Len(Tabelle) > 0 Then
                        Term = Tabelle
                        If clsRtm.Table(Term, 0) Then
                            ' Line breaks in the result become spaces because the box is
                            ' single-line.
                            Term = Replace(Term, vbCr, " ")
                            CursorPosition = .SelectionStart
                            If NurWort Then
                                .Text = Strings.Left(.Text, CursorPosition) & Term &
                                                Mid(.Text, CursorPosition + .SelectionLength + 1)
                                .SelectionStart = CursorPosition + Len(Term)
                                Erfolg = True
                            Else
                                .Text = Term
                                .SelectionStart = CursorPosition + Len(Term)
                            End If
                        End If
                    End If
                Case eEditfieldTypen.typDATUM
                    ' Decimals 0 inserts clsCommon.DateTo6(clsCommon.DA8) cut to MaxLength,
                    ' Decimals 1 the same without its first two characters, Decimals 2
                    ' clsCommon.TI_ cut to MaxLength.
                    Select Case mDecimals
                        Case 0
                            .Text = Strings.Left(clsCommon.DateTo6(clsCommon.DA8), mMaxLength)
                            .SelectionStart = mMaxLength
                        Case 1
                            .Text = Strings.Left(Mid(clsCommon.DateTo6(clsCommon.DA8), 3), mMaxLength)
                            .SelectionStart = mMaxLength
                        Case 2
                            .Text = Strings.Left(clsCommon.TI_, mMaxLength)
                    End Select
                    Erfolg = True
            End Select
        End With

        Return Erfolg
    End Function

    ''' <summary>
    ''' Removes every one of the five operator characters from the text and then prefixes the chosen
    ''' one, so a field holds at most one operator, placed first, with the caret at the end.
    ''' </summary>
    Private Sub InsertOperator(ByVal ThisOperator As String)
        Dim I As Integer
        With Inhalt
            For I = 1 To Len("+-*/%")
                .Text = Replace(.Text, Mid("+-*/%", I, 1), Nothing)
            Next
            If InStr(1, .Text, ThisOperator) = 0 Then
                .Text = ThisOperator & .Text
                .SelectionStart = Len(.Text)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Returns False for an invalid entry and may rewrite Inhalt with a completed form. Value
    ''' fields with decimals are padded by Normiere; date fields are checked as dates (Decimals 0),
    ''' month plus year (1) or times (2 and 4); other types with MaxLength above 4 or unlimited run
    ''' a whole-text Kuerzel lookup.
    ''' </summary>
    Public Function EingabeChecken() As Boolean
        Dim mVal As String
        Dim mErr As Boolean = True
        With Inhalt
            mVal = .Text
            Select Case mTyp
                Case eEditfieldTypen.typWERT
                    If mDecimals > 0 Then mErr = Normiere(mVal, clsCommon.Sep_Dec)

                Case eEditfieldTypen.typDATUM
                    Dim DT As String
                    Dim PLen As Integer
                    Dim mTag As Integer
                    Dim mMonat As Integer
                    Dim mJahr As Integer
                    Dim mFaktor As Integer
                    Select Case mDecimals
                        Case 0
                            ' A lone digit 1 to 9 becomes two digits, e.g. "7" becomes "07".
                            If Len(mVal) = 1 Then
                                If (clsRtm.IntVal(mVal) > 0) AndAlso (clsRtm.IntVal(mVal) < 10) Then
                                    mVal = "0" & mVal
                                End If
                            End If
                            ' PLen counts only the characters that are not date separators, as
                            ' counted by clsRtm.Tally.
                            PLen = Len(mVal) - clsRtm.Tally(mVal, clsCommon.Sep_Date, False)
                            If PLen > 0 Then
                                If mMaxLength = 8 Then

                                    ' With 2 or 4 typed digits the rest is completed from the
                                    ' matching tail of clsCommon.DateTo6(clsCommon.DA8), and the
                                    ' result is shown through LokalDatum.
                                    If PLen = 2 OrElse PLen = 4 Then
                                        mVal = clsCommon.LokalDatum(clsCommon.NormDatum(mVal) & Mid(clsCommon.DateTo6(clsCommon.DA8), PLen + 1))
                                        PLen = 8
                                        .Text = mVal
                                    ElseIf PLen = 6 Then
                                        ' DT starts as characters 7 and 8 of clsCommon.DA8; when
                                        ' the typed last two digits exceed DA8's last two by more
                                        ' than 3, DT + 99 keeps its last two digits, i.e. one less
                                        ' modulo 100 ("20" gives 119, so "19"). DT is inserted
                                        ' before the typed last two digits.
                                        DT = Mid(clsCommon.DA8, 7, 2)
                                        mVal = clsCommon.NormDatum(mVal)
                                        If clsRtm.IntVal(Strings.Right(clsCommon.DA8, 2)) - clsRtm.IntVal(Mid(mVal, 5)) < -3 Then
                                            DT = Strings.Right(CStr(clsRtm.IntVal(DT) + 99), 2)
                                        End If
                                        mVal = clsCommon.LokalDatum(Strings.Left(mVal, 4) & DT & Strings.Right(mVal, 2))
                                        PLen = 8
                                        .Text = mVal
                                    End If
                                End If

                                ' The digit count must equal MaxLength, or DATUMLANG when no
                                ' length is set.
                                If PLen <> If(mMaxLength > 0, mMaxLength, DATUMLANG) Then
                                    mErr = False
                                Else
                                    clsCommon.CToD(mVal, mTag, mMonat, mJahr)

                                    ' A valid month requires a day between 1 and the month's
                                    ' length from clsCommon.DaysInMonth.
                                    If (mMonat >= 1) AndAlso (mMonat <= 12) Then
                                        If (mTag < 1) OrElse (mTag > clsCommon.DaysInMonth(mMonat, mJahr)) Then mErr = False
                                    Else
                                        ' For a 2-digit field only the day is checked, up to 31;
                                        ' otherwise any non-zero month plus day with an invalid
                                        ' month is an error.
                                        If mMaxLength = 2 Then
                                            mErr = mTag <= 31
                                        Else
                                            If mMonat + mTag Then mErr = False
                                        End If
                                    End If
                                End If
                            End If
                        Case 1
                            PLen = Len(mVal)
                            If PLen > 0 Then
                                ' For length 6, two digits are completed with the last four
                                ' characters of DateTo6(DA8), and four digits get DT inserted
                                ' before their last two by the same rule as above; the first two
                                ' digits must then be a month from 1 to 12.
                                If mMaxLength = 6 Then
                                    If PLen = 2 Then
                                        mVal = mVal & Strings.Right(clsCommon.DateTo6(clsCommon.DA8), 4)
                                        PLen = mMaxLength

                                        .Text = mVal

                                    ElseIf PLen = 4 Then
                                        DT = Mid(clsCommon.DA8, 7, 2)

                                        If clsRtm.IntVal(Strings.Right(clsCommon.DA8, 2)) - clsRtm.IntVal(Mid(mVal, 3)) < -3 Then
                                            DT = Strings.Right(CStr(Val(DT) + 99), 2)
                                        End If
                                        mVal = Strings.Left(mVal, 2) & DT & Strings.Right(mVal, 2)
                                        PLen = mMaxLength

                                        .Text = mVal

                                    End If
                                End If
                                If PLen < mMaxLength Then
                                    mErr = False
                                Else
                                    mMonat = clsRtm.IntVal(Strings.Left(mVal, 2))
                                    If (mMonat < 1) OrElse (mMonat > 12) Then
                                        mErr = False
                                    End If
                                End If
                            End If
                        Case 2
                            ' Normiere pads the part after the separator; the whole part from
                            ' clsRtm.WSVal must be 0 to 23, as mFaktor is never assigned and stays
                            ' 0. The last Decimals digits must be minutes below 60, or with 4
                            ' decimals minutes and seconds each below 60 (1275 fails because 75 is
                            ' 60 or more).
                            mErr = Normiere(mVal, clsCommon.Sep_Time)
                            If mErr Then
                                PLen = CInt(clsRtm.WSVal(mVal))
                                If (PLen >= 0) AndAlso ((PLen < 24) OrElse (mFaktor > mDecimals + 3)) Then
                                    PLen = clsRtm.IntVal(Strings.Right(mVal, mDecimals))
                                    If mDecimals = 2 Then
                                        If PLen >= 60 Then mErr = False
                                    Else
                                        If (PLen \ 100 >= 60) OrElse (PLen Mod 100 >= 60) Then
                                            mErr = False
                                        End If
                                    End If
                                Else
                                    mErr = False
                                End If
                            End If
                    End Select
                Case Else
                    ' Other types run a whole-text Kuerzel lookup; its result does not affect the
                    ' return value.
                    If (mMaxLength > 4) OrElse (mMaxLength = 0) Then
                        Kuerzel()
                    End If
            End Select
        End With
        Return mErr
    End Function

    ''' <summary>
    ''' Measures a string of zeros as long as MaxLength, shaped like the field's display, with
    ''' clsRtm.WSMeasureText, then adds both 3D borders, the caret width and 3 pixels; the same is
    ''' done for the caption when TitelAutoSize is on. KeepWidth keeps the outer width and gives the
    ''' title the rest.
    ''' </summary>
    Private Sub SetLength(ByVal KeepWidth As Boolean)
        Dim NewWidth As Integer
        Dim NewTitleWidth As Integer

        ' With no MaxLength nothing is measured and the widths stay as they are.
        If MaxLength > 0 Then

            Dim LenX As Integer = SystemInformation.CaretWidth
            Dim Teststring As String = New String("0", mMaxLength)

            If mTyp = eEditfieldTypen.typDATUM Then
                If mDecimals = 0 Then
                    If mMaxLength = 4 OrElse mMaxLength = 8 Then
                        Teststring = clsCommon.DateTo8(Teststring)
                    ElseIf mMaxLength = 2 Then
                        Teststring = Teststring & clsCommon.Sep_Date
                    End If
                ElseIf mDecimals = 2 Then
                    ' The Mid statement overwrites the third character, so length 5 gives two
                    ' zeros, the time separator and two zeros.
                    Mid(Teststring, 3, 1) = clsCommon.Sep_Time
                End If
            ElseIf mTyp = eEditfieldTypen.typWERT Then
                If mDecimals > 0 Then
                    ' Only the second character is replaced, so the measured string keeps its
                    ' length with one separator in it.
                    Mid(Teststring, 2, 1) = clsCommon.Sep_Dec
                End If
            End If

            NewWidth = clsRtm.WSMeasureText(Teststring, Font, True).Width + 2 * SystemInformation.Border3DSize.Width +
                            LenX + 3

            If mTitelAutoSize Then
                Teststring = New String("0", Caption.Length)
                NewTitleWidth = clsRtm.WSMeasureText(Teststring, Font, True).Width + 2 * SystemInformation.Border3DSize.Width +
                            LenX + 3
            End If

            ' Errors while assigning widths are ignored so a layout problem does not stop the
            ' caller.
            On Error Resume Next

            ' While the title is narrower than twice clsCommon.ScreenX, the measured width goes to
            ' the content; the InhaltWidth setter then recomputes the outer width as title plus
            ' content plus appended controls, replacing the Me.Width set just before.
            If Titel.Width < clsCommon.ScreenX * 2 Then
                Me.Width = NewWidth
                InhaltWidth = NewWidth
            Else

                If KeepWidth Then
                    TitleWidth = Me.Width - NewWidth
                Else
                    ' Without a measured caption the current title width is kept.
                    If NewTitleWidth = 0 Then NewTitleWidth = Titel.Width
                    TitleWidth = NewTitleWidth
                    Me.Width = TitleWidth + NewWidth
                    InhaltWidth = NewWidth
                End If
            End If
            On Error GoTo 0
        End If
    End Sub

    ''' <summary>
    ''' Pads a number to exactly Decimals digits after the separator Sep and writes it back to
    ''' Inhalt. With MaxLength 8, Decimals 2 and a comma, "12" becomes "12,00" and ",5" becomes
    ''' "0,50". Empty input returns True unchanged.
    ''' </summary>
    Public Function Normiere(ByRef A As String,
                               ByVal Sep As String) As Boolean
        Dim mPos As Integer
        Normiere = True
        If Len(A) > 0 Then
            ' A leading separator gets a zero in front, e.g. ",5" becomes "0,5".
            If Strings.Left(A, 1) = Sep Then A = "0" & A
            mPos = InStr(A, Sep)
            ' Without a separator, text already filling the integer room is rejected and the caret
            ' placed at the last integer position; otherwise the separator is appended.
            If mPos = 0 Then
                If Len(A) >= (mMaxLength - mDecimals) Then
                    Inhalt.SelectionStart = mMaxLength - mDecimals - 1
                    Normiere = False
                Else
                    mPos = Len(A) + 1
                    A = A & Sep
                End If
            End If

            If Normiere Then
                ' Zeros are added until Decimals digits follow the separator: for "12," at
                ' position 3 with 2 decimals, 2 - 3 + 3 = 2 zeros.
                If mPos > Len(A) - mDecimals Then
                    A = A & New String("0", mDecimals - Len(A) + mPos)
                End If

                ' Writes only when the text differs, so an unchanged entry raises no TextChanged.
                If Inhalt.Text <> A Then Inhalt.Text = A
            End If
        End If
    End Function

#End Region

#Region "Control-Event"
    ''' <summary>
    ''' Keeps the title one pixel lower than the box and the control one pixel higher than the
    ''' title, so all three follow font-driven height changes.
    ''' </summary>
    Private Sub Inhalt_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Inhalt.SizeChanged
        Titel.Height = Inhalt.Height - 1
        Me.Height = Titel.Height + 1
        If mTitelAutoSize Then
            Dim mAnchor As AnchorStyles
            mAnchor = Inhalt.Anchor
            ' Anchoring is suspended while the title width changes so moving the box does not
            ' resize it.
            Inhalt.Anchor = AnchorStyles.None

            TitleWidth = Me.Width - Inhalt.Width
            Inhalt.Left = Titel.Width
            Inhalt.Anchor = mAnchor
        End If
    End Sub

    ''' <summary>
    ''' Gives the title the same active look as Inhalt_GotFocus does when the up-down has focus.
    ''' </summary>
    Private Sub UpDown_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDown.GotFocus
        With Titel
            .BackColor = SystemColors.Info
            .BorderStyle = BorderStyle.Fixed3D
        End With
    End Sub

    Private Sub UpDown_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDown.LostFocus
    End Sub

    Private Sub UpDown_TextChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles UpDown.TextChanged
        ' Forwards up-down edits as the control's TextChanged unless an internal change is in
        ' progress.
        If Not mNoEvent Then Me.OnTextChanged(e)
    End Sub

    Private Sub Editfield_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Inhalt.Click
        Me.OnClick(e)
    End Sub

    Private Sub Editfield_FontChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.FontChanged
        ' The spin-button width is removed first because SetLength and ResizeUpDown add it back;
        ' this order keeps the control from growing with each font change.
        If mShowUpDown Then Me.Width = Me.Width - mUpDownWidth
        If mAutoSize Then SetLength(False)
        If mShowUpDown Then ResizeUpDown()
    End Sub

    Private Sub Inhalt_ReadOnlyChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Inhalt.ReadOnlyChanged
        ' Read-only boxes get back the colour captured in the constructor.
        If Inhalt.ReadOnly Then Inhalt.BackColor = mInhaltStdBackColor
    End Sub

    Private Sub Editfield_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Enter
        mControlHasFocus = True
    End Sub

    Private Sub Editfield_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Leave
        mControlHasFocus = False
    End Sub

    Private Sub Inhalt_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Inhalt.KeyUp
        ' The text length is compared with the raw mMaxLength, and Backspace, Delete and Tab never
        ' trigger the jump.
        If mAutoTab Then
            Dim Text As String = Inhalt.Text

            If mMaxLength > 0 Then
                If Len(Text) > 0 Then
                    If Len(Text) = mMaxLength Then
                        If e.KeyCode <> Keys.Back AndAlso e.KeyCode <> Keys.Delete AndAlso e.KeyCode <> Keys.Tab Then
                            SendKeys.Send("{TAB}")
                            e.SuppressKeyPress = False
                            e.Handled = True
                        End If

                    End If
                End If
            End If
        End If
    End Sub

    Private Sub Editfield_DockChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DockChanged
        ' When docked to the top, the box is anchored top-left only.
        If Dock = System.Windows.Forms.DockStyle.Top Then
            Inhalt.Anchor = (CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left),
                System.Windows.Forms.AnchorStyles))
        End If
    End Sub

    Private Sub UpDown_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDown.ValueChanged
        ' Mirrors the up-down value into the hidden Inhalt, so Inhalt_TextChanged updates mText
        ' and Changed.
        Inhalt.Text = UpDown.Text
    End Sub

    Private Sub UpDown_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDown.Enter
        ' Mono raises Enter again from within Select: the second call only returns.
        Static ImEnter As Boolean
        ' With AutoSelect, selects the up-down and then its whole text; a left button held during
        ' Enter is remembered so the following MouseUp, which would place the caret, selects
        ' everything again.
        If mMarkieren AndAlso Not ImEnter Then
            ImEnter = True
            UpDown.Select()
            ImEnter = False
            UpDown.Select(0, Len(UpDown.Text))
            If Control.MouseButtons = MouseButtons.Left Then mSelectedByMouse = True
        End If
    End Sub

    Private Sub UpDown_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UpDown.MouseUp
        If mMarkieren Then
            If mSelectedByMouse Then
                UpDown.Select(0, Len(UpDown.Text))
                mSelectedByMouse = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the title styling when the up-down is left, using the system Control colour.
    ''' </summary>
    Private Sub UpDown_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDown.Leave
        With Titel
            .BackColor = SystemColors.Control
            .BorderStyle = BorderStyle.None
        End With
    End Sub

    Private Sub Editfield_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' The InhaltWidth setter sets the outer width to title plus content plus appended
        ' controls, which equals the current width here, so this handler does not trigger itself
        ' again.
        InhaltWidth = Me.Width - TitleWidth - mAddedControlsSizes
    End Sub

    ''' <summary>
    ''' A control placed exactly at the right edge is appended: moved next to the previous child,
    ''' counted in mAddedControlsSizes with clsCommon.ABSTAND spacing, and the control widened by
    ''' the same amount. Anchor and Dock are cleared during the change and restored afterwards.
    ''' </summary>
    Private Sub Editfield_ControlAdded(sender As Object, e As ControlEventArgs) Handles Me.ControlAdded
        Dim mAnchor As AnchorStyles
        Dim mDock As DockStyle

        If e.Control.Left = Me.Right Then
            mAnchor = Me.Anchor
            mDock = Me.Dock
            Me.Anchor = AnchorStyles.None
            Me.Dock = DockStyle.None
            With Controls
                ' The new control is the last child, so Count - 2 is the one before it.
                e.Control.Left = .Item(.Count - 2).Right
            End With
            mAddedControlsSizes += e.Control.Width + clsCommon.ABSTAND
            Me.Width += e.Control.Width + clsCommon.ABSTAND
            e.Control.Anchor = (CType((System.Windows.Forms.AnchorStyles.Top _
                        Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)),
                                      System.Windows.Forms.AnchorStyles))
            Me.Anchor = mAnchor
            Me.Dock = mDock
        End If
    End Sub

    Private Sub Editfield_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown

    End Sub

#End Region

End Class
