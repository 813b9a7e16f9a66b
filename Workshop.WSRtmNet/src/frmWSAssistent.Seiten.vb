' Runs the page cycle of a multi-step assistant dialog. The load handler sets up the layout,
' raises AssInitialize and applies the caption, icon and main title. StartSeite then clears the
' per-page state, fills the page data either from preset data or through the AssLoadPage event,
' and hands over to InitPage, which builds the page and sets focus. The indexed Text property
' reads and writes each element's value through the element's live control, found by its HashCode.
' EndeSeite checks a page through AssValidate and stores it through AssSaveResults,
' ChangeButtonStatus sets the navigation buttons, and the label and font helpers support page
' building.
Imports System.ComponentModel
Imports System.Linq
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Windows.Forms.VisualStyles
Imports Microsoft.VisualBasic
Imports Workshop.WSRtmNet.MS.API

Partial Public Class frmWSAssistent
    Inherits WSFormUC

    ''' <summary>
    ''' Falls back to THISTITLEHEIGHT when no title height has been set. It then forces white
    ''' backgrounds on the title label and title table and white arrow text, while the steps frame
    ''' takes mStepsBackcolor. The load handler calls this after raising AssInitialize, so these
    ''' colors replace any that the event handlers set on those controls.
    ''' </summary>
    Private Sub Adjust()
        If mTitleHeight = 0 Then
            mTitleHeight = THISTITLEHEIGHT
        End If
        lblMainTitle.BackColor = Color.White
        lblArrowLeft.ForeColor = Color.White
        lblArrowRight.ForeColor = Color.White
        tblPageTitle.BackColor = Color.White
        frSteps.BackColor = mStepsBackcolor
    End Sub

    ''' <summary>
    ''' Marks the form as loaded, then lays it out: picControls goes into cell (1,1) of tblPanel and
    ''' fills it, and tabSteps stays hidden until the Resize handler checks mUseTabstrip.
    ''' AssInitialize is raised before Adjust and InitMainDialog, so its handlers can set the fields
    ''' those calls read, such as mMainTitle, mSymbol and the button texts.
    ''' </summary>
    Private Sub frmWSAssistent_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mLoaded = True
        Me.SuspendLayout()
        ' mSizeFaktor is the measured width of a fixed sample text. MulDiv scales mEditTitleWidth
        ' by mSizeFaktor/1000 with rounding, so a stored 1000 and a measured 85 give 85.
        mSizeFaktor = TextWidth("Ja, und zwar ", False)
        mEditTitleWidth = NativeMethods.MulDiv(mEditTitleWidth, mSizeFaktor, 1000)
        tblPanel.Dock = DockStyle.Fill
        picControls.Visible = True
        picControls.Dock = DockStyle.Fill
        tabSteps.Dock = DockStyle.Fill
        tabSteps.Visible = False
        tblPanel.Controls.Add(picControls, 1, 1)
        RaiseEvent AssInitialize()
        Adjust()

        ' When the first column of tblPanel has a nonzero width, that column and the second column
        ' of tblSteps switch to AutoSize, so the steps list sizes to its content.
        If tblPanel.ColumnStyles(0).Width > 0.0F Then
            tblPanel.ColumnStyles(0).SizeType = SizeType.AutoSize
            tblSteps.ColumnStyles(1).SizeType = SizeType.AutoSize
        End If

        InitMainDialog()
        ' Stores reference widths of one character in the form font and one in the standard font.
        mW_Width = WSMeasureText("W", Font, False).Width
        m9_Width = WSMeasureText("N", WSStandardFont, True).Width
        ' Writes each stored value back through its property, so the property setters run once the
        ' form has loaded.
        ReadyText = mReadyText
        ReadyIsClose = mReadyIsClose
        CancelText = mCancelText
        CancelIsClose = mCancelIsClose
        ' Measures the glyph widths of a checked checkbox and a checked radio button under the
        ' current visual style. Using disposes of the Graphics object.
        Using g As Graphics = CreateGraphics()
            mCheckboxGlyph = CheckBoxRenderer.GetGlyphSize(g, CheckBoxState.CheckedNormal).Width
            mRadiobuttonGlyph = RadioButtonRenderer.GetGlyphSize(g, RadioButtonState.CheckedNormal).Width
        End Using
    End Sub

    ''' <summary>
    ''' Returns early while the form is minimized or Loading is true; otherwise tabSteps is shown
    ''' only when mUseTabstrip is set. InitPage calls this directly with Nothing for both arguments,
    ''' and the handler reads neither of them.
    ''' </summary>
    Private Sub frmWSAssistent_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If mWatchCtrl IsNot Nothing Then
            With mWatchCtrl
            End With
        End If

        If WindowState = (FormWindowState.Minimized) OrElse Loading Then
            Exit Sub
        End If
        tabSteps.Visible = mUseTabstrip
    End Sub

    Private Sub InitMainDialog()
        ' Each start of the dialog resets the current page to 1 before the caption, help context,
        ' icons and main title are applied.
        mAktuelleSeite = 1

        If Len(FormCaption) > 0 Then
            CType(Me, WSFormUC).Text = FormCaption
        End If

        If mHelpContextID > 0 Then
            FormHelpContextID = mHelpContextID
        End If
        If mSymbol > 0 Then
            ' Errors from the icon lookups are ignored, so a symbol that cannot be loaded leaves
            ' the default icon and image in place instead of stopping the dialog. On Error GoTo 0
            ' turns normal error handling back on right after.
            On Error Resume Next
            Me.Icon = wsIcons.GetIcon(mSymbol, wsIcons.eIconSizes.X16)
            picBox.Image = wsIcons.GetImageIcon(mSymbol, mSymbolSize)
            On Error GoTo 0
        End If
        Dim p As Integer
        Dim Titel As String = mMainTitle
        ' mMainTitle may carry a tooltip after an '@'. "Export@Writes the file" shows "Export" on
        ' the label and "Writes the file" as the tooltip. Only the first '@' splits the text;
        ' without one, the whole text is the title.
        p = InStr(Titel, "@")
        If p > 0 Then
            ToolTip.SetToolTip(lblMainTitle, Mid(Titel, p + 1))
            Titel = Strings.Left(Titel, p - 1)
        End If
        lblMainTitle.Text = Titel
        lblMainTitle.BackColor = mMainTitleBackcolor
        lblMainTitle.ForeColor = mMainTitleForecolor
    End Sub

    ''' <summary>
    ''' Prepares and shows the page held in mAktuelleSeite.
    ''' </summary>
    Private Sub StartSeite()
        Dim Titel As String = String.Empty
        Dim Hilfe As String = String.Empty
        Dim i As Integer
        ' In step-list mode (no tab strip, more than one step, steps shown) the page title
        ' defaults to the step's text. Both arrow labels move to the row of the current step: the
        ' left arrow keeps its column and the right arrow goes to column 2. mSteps is zero-based,
        ' so page 3 uses mSteps(2) and row 2.
        If Not mUseTabstrip AndAlso mAnzahlSchritte > 1 AndAlso mZeigSchritte Then
            With mSteps(mAktuelleSeite - 1)
                Titel = .Text
                Dim p As TableLayoutPanelCellPosition = tblSteps.GetCellPosition(lblArrowLeft)
                p.Row = mAktuelleSeite - 1
                tblSteps.SetCellPosition(lblArrowLeft, p)
                p.Column = 2
                tblSteps.SetCellPosition(lblArrowRight, p)
            End With
        End If
        ' Drops all per-page arrays and lists so that each page starts empty. The element and
        ' group counts restart at zero, and the progress display stays off until a page handler
        ' turns it on again.
        Erase mData
        Erase mMaxWidth
        Erase mMinWidth
        Erase mGruppenInfo
        Erase mElementInfo
        mControls = New List(Of Control)
        cmdFunktion = New List(Of Button)
        mElemente = 0
        mGruppen = 0
        mShowProgress = False
        mProgressTitle = Nothing
        mProgressMessage = Nothing

        ' A single-step assistant with preset data in mAssiData skips AssLoadPage. Elemente is set
        ' to the item count before the copy, and mData is used from index 1, so three preset items
        ' fill mData(1) to mData(3), with mAssiData(0) going into mData(1).
        If mAnzahlSchritte = 1 AndAlso IsBound(mAssiData) Then
            Elemente = UBound(mAssiData) + 1
            For i = 0 To UBound(mAssiData)
                mData(i + 1) = mAssiData(i)
            Next
            Titel = mTitel
            Hilfe = mHilfe
        Else
            ' The page handler supplies the page content and receives the title and help
            ' variables, which InitPage then displays.
            RaiseEvent AssLoadPage(mAktuelleSeite, Titel, Hilfe)
        End If
        InitPage(mAktuelleSeite, Titel, Hilfe)
        ' AssBeforeEdit is raised only after InitPage has built and filled the page.
        RaiseEvent AssBeforeEdit(mAktuelleSeite)
    End Sub

    ''' <summary>
    ''' InitPage also overwrites mTitel whenever it shows a header, and EndeSeite uses mTitel as the
    ''' caption of validation messages.
    ''' </summary>
    Public Property Titeltext As String
        Get
            Return mTitel
        End Get
        Set
            mTitel = Value
        End Set
    End Property

    ''' <summary>
    ''' StartSeite reads this help text only for a single-step assistant with preset data.
    ''' </summary>
    Public Property Hilfetext As String
        Get
            Return mHilfe
        End Get
        Set
            mHilfe = Value
        End Set
    End Property
    ''' <summary>
    ''' With mZeigTitel set, the title and help text appear in the page header: errors get a bold
    ''' red help text and a beep, and normal text is black in the form font. Without a header,
    ''' normal messages are not shown at all. Errors then go into the help element mThisIsHelp when
    ''' mUseHelpControl is on, or into a message box otherwise.
    ''' </summary>
    Private Sub ShowMsg(ByVal IstFehler As Boolean, ByVal Titel As String, ByVal Hilfe As String)
        If mZeigTitel Then
            lblPageTitle.Text = Titel
            With lblHilfe
                Dim f As Font
                If IstFehler Then
                    f = New Font(Font, FontStyle.Bold)
                Else
                    f = Font
                End If
                ' Ampersands are doubled so that the label shows them literally instead of
                ' treating them as mnemonic markers.
                .Text = Replace(Hilfe, "&", "&&")
                .Font = f
                If IstFehler Then
                    Beep()
                    .ForeColor = Color.Red
                Else
                    .ForeColor = Color.Black
                End If
            End With
        Else
            If IstFehler Then
                If mThisIsHelp > 0 AndAlso mUseHelpControl Then
                    Beep()
                    ' Finds the help element by its HashCode, turns it red, and sets its text
                    ' through the Text property, which dispatches on the control type.
                    Dim c As Control = FindControl(mData(mThisIsHelp).HashCode, False)
                    c.ForeColor = Color.Red
                    Text(mThisIsHelp) = Hilfe
                Else
                    WSMsgBox(Hilfe, Titel, Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, Nothing)
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Ignores indexes outside 1..mElemente, empty slots, and elements whose control is not a
    ''' ListBox; a CheckedListBox also passes, because it derives from ListBox. Clears the items,
    ''' the stored Data and both results, then runs RefreshListControl on the emptied element.
    ''' </summary>
    Public Sub ClearListControl(ByVal Index As Integer)
        If Index < 1 OrElse Index > mElemente OrElse mData(Index) Is Nothing Then
            Exit Sub
        End If
        Dim c As Control = FindControl(mData(Index).HashCode, False)
        If c Is Nothing OrElse (Not TypeOf c Is ListBox) Then Exit Sub
        With CType(c, ListBox)
            .Items.Clear()
        End With
        With mData(Index)
            .Data = Nothing
            .Result = Nothing
            .Result2 = Nothing
        End With
        RefreshListControl(Index)
    End Sub

    ''' <summary>
    ''' Refills the element's control from its Data through FillBox. For a checked list, Result
    ''' holds the indexes of the checked items separated by '|': "0|3|7" checks items 0, 3 and 7 and
    ''' selects item 0, because it is the first entry. Entries outside 0..Items.Count-1 are skipped,
    ''' and any exception while checking items goes to the error log instead of propagating.
    ''' </summary>
    Public Sub RefreshListControl(ByVal Index As Integer)
        Dim c As Control
        Dim Vals() As String = Nothing
        Dim i As Integer
        Dim j As Integer
        If Index < 1 OrElse Index > mElemente OrElse mData(Index) Is Nothing Then Exit Sub
        c = FindControl(mData(Index).HashCode, False)
        If c Is Nothing Then Exit Sub
        With c
            FillBox(c, mData(Index).Data)
            If mData(Index).TypeOfControl = Declarations.assControlType.eListChecked Then
                Vals = Split(mData(Index).Result, "|")
                If IsBound(Vals) Then
                    j = UBound(Vals)
                    Try
                        With CType(c, CheckedListBox)
                            For i = 0 To j
                                If IntVal(Vals(i)) < 0 OrElse IntVal(Vals(i)) > .Items.Count - 1 Then Continue For
                                .SetItemCheckState(IntVal(Vals(i)), CheckState.Checked)
                                If i = 0 Then
                                    .SetSelected(IntVal(Vals(i)), True)
                                End If
                            Next
                        End With
                    Catch ex As Exception
                        ErrPtnr.ErstelleFehlerprotokoll(ex, "Listbox aktualisieren", "RefreshListControl")
                    End Try
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Reads the element's current value from its live control, chosen by TypeOfControl. An index
    ''' outside 1..mElemente, an empty slot or a control that cannot be found yields an empty
    ''' string.
    ''' </summary>
    Public Property Text(ByVal Index As Integer) As String
        Get
            Dim Value As String
            Dim j As Integer
            Dim c As Control

            Value = String.Empty
            If Index >= 1 AndAlso Index <= mElemente AndAlso mData(Index) IsNot Nothing Then
                c = FindControl(mData(Index).HashCode, False)
                If c IsNot Nothing Then
                    With mData(Index)
                        Select Case .TypeOfControl
                            Case Declarations.assControlType.eDatengrid
                                With CType(c, wsGrid)
                                    ' For a data grid, the value is the current record's number as
                                    ' text, not the displayed cell text.
                                    Value = .Record.Satznummer.ToString()
                                End With
                            Case Declarations.assControlType.eEditField
                                With CType(c, Editfield)
                                    Value = .Text
                                End With
                            Case Declarations.assControlType.eVvzYesNo
                                Value = c.Text
                            Case Declarations.assControlType.eChkBox
                                With CType(c, CheckBox)
                                    ' Checkboxes report "1" when checked and "0" when not.
                                    Value = If(.Checked, "1", "0")
                                End With
                            Case Declarations.assControlType.eOptionButton
                                If .OptVon >= 0 Then
                                End If
                            Case Declarations.assControlType.eComboBox, Declarations.assControlType.eComboEdit
                                With CType(c, ComboBox)
                                    Value = .Text
                                End With
                            Case Declarations.assControlType.eListBox
                                With CType(c, ListBox)
                                    Value = .Text
                                End With
                            Case Declarations.assControlType.eListChecked
                                With CType(c, ListBox)
                                    For j = 0 To .Items.Count - 1
                                    Next
                                End With
                            Case Declarations.assControlType.ePrinter
                                With CType(c, WsPrinter)
                                    Value = .DeviceName
                                End With
                            Case Declarations.assControlType.eLabel
                                With CType(c, wsLabel)
                                    Value = .Text
                                End With
                            Case Declarations.assControlType.eCommandButton
                                With CType(c, Button)
                                    Value = .Text
                                End With
                            Case Declarations.assControlType.eMehrzeiligesTextfeld, Declarations.assControlType.eRTFLabel
                                With CType(c, ExtendedRichTextBox)
                                    Value = .Text
                                End With
                            Case Declarations.assControlType.eRTF
                                With CType(c, ExtendedRichTextBox)
                                    Value = .Text
                                End With
                            Case Declarations.assControlType.ePicture
                            Case Declarations.assControlType.eKalender
                                With CType(c, wsCalendar)
                                    Value = .Text
                                End With
                        End Select
                    End With
                End If
            End If
            Return Value
        End Get
        Set(ByVal Value As String)
            ' Stores Value as the element's Result first, then pushes it to the control according
            ' to its type. Result is updated even for types that have no branch acting on the
            ' control.
            Dim Tmp As String = String.Empty
            Dim c As Control = Nothing

            If Index >= 1 AndAlso Index <= mElemente AndAlso Not mData(Index) Is Nothing Then
                c = FindControl(mData(Index).HashCode, False)
                If c IsNot Nothing Then
                    With mData(Index)
                        .Result = Value
                        Select Case .TypeOfControl
                            Case Declarations.assControlType.eDatengrid
                                With CType(c, wsGrid)
                                    ' For a grid, moves to the record given by Value.
                                    .GeheZu(Value, False)
                                End With
                            Case Declarations.assControlType.eEditField
                                Tmp = Value
                                ' When the type bits selected by the typDATUM mask equal typWERT,
                                ' dots become the locale decimal separator Sep_Dec. For example,
                                ' "12.5" shows as "12,5" where the separator is a comma.
                                If (.Typ And Declarations.eEditfieldTypen.typDATUM) = Declarations.eEditfieldTypen.typWERT Then
                                    Tmp = Replace(Tmp, ".", Sep_Dec)
                                End If
                                CType(c, Editfield).Text = Tmp
                            Case Declarations.assControlType.eChkBox
                                With CType(c, CheckBox)
                                    ' IntVal converts the text and the number converts implicitly
                                    ' to Boolean, so "1" checks the box and "0" clears it.
                                    .Checked = IntVal(Value)
                                End With
                            Case Declarations.assControlType.eOptionButton
                                If .OptVon >= 0 Then
                                End If
                            Case Declarations.assControlType.eComboBox, Declarations.assControlType.eComboEdit
                                CType(c, ComboBox).Text = Value
                            Case Declarations.assControlType.eListBox
                                CType(c, ListBox).Text = Value
                            Case Declarations.assControlType.eListChecked
                                With CType(c, CheckedListBox)
                                End With
                            Case Declarations.assControlType.ePrinter
                                CType(c, WsPrinter).DeviceName = Value
                            Case Declarations.assControlType.eLabel
                                With CType(c, wsLabel)
                                    .Text = Value
                                End With
                            Case Declarations.assControlType.eCommandButton
                                CType(c, Button).Text = Value
                            Case Declarations.assControlType.eRTFLabel, Declarations.assControlType.eMehrzeiligesTextfeld
                                ' Rich text elements take Value as RTF markup rather than plain
                                ' text. For these two types, DoEvents then lets pending window
                                ' messages be processed.
                                CType(c, ExtendedRichTextBox).RTF = Value

                                DoEvents()
                            Case Declarations.assControlType.eRTF
                                CType(c, ExtendedRichTextBox).RTF = Value
                            Case Declarations.assControlType.ePicture
                            Case Declarations.assControlType.eKalender
                                CType(c, wsCalendar).Text = Value
                        End Select
                    End With
                End If
            End If
        End Set
    End Property

    Private Sub InitPage(ByVal Page As Integer, ByVal Titel As String, ByVal Hilfe As String)
        ' A single-step assistant updates the header only when the title or help text is
        ' non-empty; with more steps, the header is always updated and mTitel follows the shown
        ' title.
        Dim zz As Boolean = True
        If mAnzahlSchritte = 1 Then
            zz = (Len(Titel & Hilfe) > 0)
        End If
        If zz Then
            mTitel = Titel
            ShowMsg(False, Titel, Hilfe)
        End If
        ' A page number beyond mAnzahlSchritte or equal to zero falls back to 1, so page 5 of 4
        ' shows page 1.
        If Page > mAnzahlSchritte Then
            Page = 1
        ElseIf Page = 0 Then
            Page = 1
        End If

        mAktuelleSeite = Page
        mOptionCounter = 0
        ' Builds the page and fills its results with layout suspended, so the controls are
        ' positioned once. The Resize handler is then called directly to update the visibility of
        ' the tab strip.
        Me.SuspendLayout()
        BuildPage()
        SetResult()

        frmWSAssistent_Resize(Nothing, Nothing)
        Me.ResumeLayout()
        ' Focus goes to the first control of the page. If that control is a button, focus moves on
        ' to the next tab stop within its parent, wrapping around; errors in this step are
        ' ignored.
        If mFirstCtrl IsNot Nothing Then
            WSSetFocus(mFirstCtrl)
            On Error Resume Next
            If TypeOf mFirstCtrl Is Button Then
                mFirstCtrl.Parent.SelectNextControl(mFirstCtrl, True, True, True, True)
            End If
            On Error GoTo 0
        End If
    End Sub
    ''' <summary>
    ''' Hands printing to the owner when the owner is a WSClass; with any other owner, or none,
    ''' nothing happens.
    ''' </summary>
    Public Overrides Sub Drucken(ByVal OwnerObject As IWin32Window, ByVal Preview As Boolean, ByVal NoGUI As Boolean)
        If Owner IsNot Nothing AndAlso TypeOf Owner Is WSClass Then
            CType(Owner, WSClass).Drucken(OwnerObject, Preview, NoGUI)
        End If
    End Sub

    ''' <summary>
    ''' Write-only pass-through to the base class property.
    ''' </summary>
    Public WriteOnly Property DefaultButton As Integer
        Set(ByVal Value As Integer)
            MyBase.DefaultButton = Value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the inherited CancelButton and passes reads and writes straight through to
    ''' MyBase.CancelButton.
    ''' </summary>
    Public Shadows Property CancelButton As Integer
        Get
            Return MyBase.CancelButton
        End Get
        Set
            MyBase.CancelButton = Value
        End Set
    End Property

    ''' <summary>
    ''' Shows, hides, relabels and enables WeiterKnopf, ReadyButton, ZurueckKnopf and CancelButton for
    ''' the given one-based page.
    ''' </summary>
    Private Sub ChangeButtonStatus(ByVal Page As Integer)
        Me.SuspendLayout()
        ' With one step, the assistant acts as a plain dialog. Ready is shown unless
        ' mNoOKFertigstellen is set and is labelled OK when no mOkayText was given. Next and Back
        ' are hidden, and Cancel is relabelled Close.
        If mAnzahlSchritte = 1 Then
            HideButton(WSButtons.WeiterKnopf)
            If Not mNoOKFertigstellen Then
                ShowButton(WSButtons.ReadyButton)
            End If
            If Len(mOkayText) = 0 Then
                ChangeButton(WSButtons.ReadyButton, StandardText(Declarations.StringIDs.OK))
            End If
            ChangeButton(WSButtons.ReadyButton, Nothing, TOOLTIPOK)
            HideButton(WSButtons.ZurueckKnopf)
            ChangeButton(WSButtons.CancelButton, StandardText(Declarations.StringIDs.Close))
        ElseIf Page = mAnzahlSchritte Then
            If Not mSofortFertig Then
                If LastPageIsReport Then
                    HideButton(WSButtons.WeiterKnopf)
                    ChangeButton(WSButtons.CancelButton, StandardText(Declarations.StringIDs.Close), TOOLTIPREADY)
                Else
                    HideButton(WSButtons.WeiterKnopf)
                    ShowButton(WSButtons.ReadyButton)
                End If
            End If
        ElseIf Page = mAnzahlSchritte - 1 AndAlso Not mSofortFertig AndAlso LastPageIsReport Then
            HideButton(WSButtons.WeiterKnopf)
            ShowButton(WSButtons.ReadyButton)
            ChangeButton(WSButtons.ReadyButton, Nothing, TOOLTIPOK)
            If Page > 1 Then
                ShowButton(WSButtons.ZurueckKnopf)
            Else
                HideButton(WSButtons.ZurueckKnopf)
            End If
        Else
            ShowButton(WSButtons.WeiterKnopf)
            ChangeButton(WSButtons.WeiterKnopf, StandardText(Declarations.StringIDs.[Next]), TOOLTIPWEITER)
            If Not mSofortFertig Then
                HideButton(WSButtons.ReadyButton)
            End If
        End If
        picControls.Enabled = True
        ' A report-only last page has nothing left to cancel, so Cancel is hidden and WeiterKnopf
        ' stays enabled.
        If LastPageIsReport AndAlso Page = mAnzahlSchritte Then
            HideButton(WSButtons.CancelButton)
            CommandButton(WSButtons.ZurueckKnopf).Enabled = False
            CommandButton(WSButtons.WeiterKnopf).Enabled = True
        Else
            If Not mNoCancel Then
                CommandButton(WSButtons.CancelButton).Enabled = True
            End If
            ' Outside a report-only last page, ZurueckKnopf is enabled only from page 2 on.
            CommandButton(WSButtons.ZurueckKnopf).Enabled = (Page > 1)
            ' With mSofortFertig, Ready is enabled when mKannFertig is set or on the last page,
            ' and Next is enabled on every page before the last. Page 2 of 4 without mKannFertig
            ' enables Next but not Ready.
            If mSofortFertig Then
                CommandButton(WSButtons.ReadyButton).Enabled = (mKannFertig OrElse Page = mAnzahlSchritte)
                If mShieldedReady Then
                    ' When mShieldedReady is set, sends a window message with wParam 0 and lParam
                    ' 1 to the Ready button's handle.
                    NativeMethods.SendMessage(CommandButton(WSButtons.ReadyButton).Handle, &H1600 + &HC, UIntPtr.Zero, CType(1, System.IntPtr))
                End If
                CommandButton(WSButtons.WeiterKnopf).Enabled = (Page < mAnzahlSchritte)
            Else
                CommandButton(WSButtons.WeiterKnopf).Enabled = True
            End If
        End If
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Clears only the mInProgress flag.
    ''' </summary>
    Private Sub ProgressEnd()
        mInProgress = False

    End Sub

    ''' <summary>
    ''' Sets mInProgress, removes every page control from picControls and forgets the first control,
    ''' so the page is empty while AssSaveResults runs.
    ''' </summary>
    Private Sub ProgressStart()
        mInProgress = True
        UnloadControls()

    End Sub

    ''' <summary>
    ''' Collects the page results with BuildResult. For pages with elements it then raises
    ''' AssValidate, whose handlers reject the page by setting Cancel, optionally with a message and
    ''' the number of the faulty element. An accepted page raises AssSaveResults, wrapped by
    ''' ProgressStart and ProgressEnd when mShowProgress is set, and returns True. A page without
    ''' elements is accepted without raising any event.
    ''' </summary>
    Private Function EndeSeite(ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) As Boolean
        Dim ok As Boolean = False
        Cancel = False
        BuildResult()
        Msg = Nothing
        ErrObjNr = 0
        If mElemente > 0 Then
            RaiseEvent AssValidate(mAktuelleSeite, Cancel, Msg, ErrObjNr)
            If Not Cancel Then
                If mShowProgress Then ProgressStart()

                RaiseEvent AssSaveResults(mAktuelleSeite)

                If mShowProgress Then ProgressEnd()
                ok = True
            Else
                ' An empty message falls back to a generic German text, and a message of exactly
                ' Chr(0) is not displayed at all.
                If Len(Msg) = 0 Then Msg = "Die Seite enthält fehlende oder fehlerhafte Angaben"
                If Msg <> Chr(0) Then ShowMsg(True, mTitel, Msg)

                ' With a valid element number, focus first goes to Ready or Cancel and SetResult
                ' reloads the controls; focus then lands on the faulty element's control.
                ' Otherwise focus returns to the page's first control.
                If ErrObjNr > 0 AndAlso ErrObjNr <= mElemente Then
                    If mNoCancel Then
                        CommandButton(WSButtons.ReadyButton).Focus()
                    Else
                        CommandButton(WSButtons.CancelButton).Focus()
                    End If
                    SetResult()
                    WSSetFocus(mData(ErrObjNr).Ctrl)
                Else
                    WSSetFocus(mFirstCtrl)
                End If
            End If
        Else
            ok = True
        End If
        Return ok
    End Function

    ''' <summary>
    ''' Raises AssTerminate before setting WegMitMir, so the handlers run before that flag changes.
    ''' </summary>
    Private Sub WegMitMirAssi()
        RaiseEvent AssTerminate()
        WegMitMir = True
    End Sub

    ''' <summary>
    ''' Removes every page control from picControls and forgets the first control, so later focus
    ''' calls do not target a control that has been removed.
    ''' </summary>
    Private Sub UnloadControls()
        picControls.Controls.Clear()
        mFirstCtrl = Nothing
    End Sub

    ''' <summary>
    ''' Creates a word-wrapping, auto-sized label anchored to both sides, placed in CtrlContainer or
    ''' else in picControls, and returns the top position for the next control. An empty caption
    ''' creates nothing and only advances by one text line height in UseFont plus ABSTAND.
    ''' </summary>
    Private Function CreateLabel(ByVal Caption As String, ByVal TopPosition As Integer, ByVal LeftPos As Integer,
                                 ByVal Width As Integer, ByVal CtrlContainer As Control, ByVal UseFont As Font,
                                 Optional ByVal Enabled As Boolean = True, Optional ByVal IsHelp As Boolean = False,
                                 Optional ByRef NachbarCtrl As Control = Nothing) As Integer
        Dim lbl As wsLabel

        Dim k As Integer

        If Len(Caption) > 0 Then
            lbl = New wsLabel
            With lbl
                If CtrlContainer Is Nothing Then
                    k = picControls.ClientRectangle.Width
                    .Parent = picControls
                Else
                    k = CtrlContainer.Width
                    .Parent = CtrlContainer
                End If
                .Parent.Controls.Add(lbl)
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                .Name = "wsLabel"
                .WordWrap = True
                .AutoSize = True
                .TabStop = False
                .Visible = True
                .Width = .Parent.Width

                If UseFont IsNot Nothing Then
                    .Font = UseFont
                End If

                .Text = Caption
                .Enabled = Enabled
                .Visible = True
                ' Labels take the next tab index from mTabCounter even though they are not tab
                ' stops, so the counter stays in creation order across all controls.
                .TabIndex = mTabCounter
                ' A LeftPos of 0 or less uses the common mLeftPosition.
                If LeftPos > 0 Then
                    .Location = New Point(LeftPos, TopPosition)
                Else
                    .Location = New Point(mLeftPosition, TopPosition)
                End If

                ' A non-help label with a width above 2 uses that width as given. Otherwise the
                ' label stretches to the container edge minus ABSTAND: with a container 400 wide,
                ' a left of 20 and ABSTAND at 6, the width is 374, and a result of 0 or less
                ' becomes 17.
                If Width > 2 AndAlso Not IsHelp Then
                    .Width = Width
                Else
                    'Bei Labels Länge gemäß verfügbarer Breite ausgeben
                    k = k - .Left - ABSTAND
                    If k <= 0 Then k = 17
                    .Width = k
                End If
            End With
            mTabCounter += 1

            ' The next position is the label's bottom plus ABSTAND, taken from its height after
            ' AutoSize and word wrapping have been applied.
            CreateLabel = CalculateNewPosition(TopPosition, lbl)
            mControls.Add(lbl)

            ' A rich text neighbour keeps a reference to its label in its Tag.
            If NachbarCtrl IsNot Nothing AndAlso TypeOf NachbarCtrl Is ExtendedRichTextBox Then
                NachbarCtrl.Tag = lbl
            End If

        Else

            CreateLabel = TopPosition + WSMeasureText("A", UseFont, False).Height + ABSTAND
        End If
    End Function

    ''' <summary>
    ''' Adds an icon in the X32 size at (Left, Top) in picControls, returns its width and passes its
    ''' height back through Height. An IconID of 0 creates nothing, returns 0 and leaves Height
    ''' unchanged.
    ''' </summary>
    Private Function CreateLabelIcon(ByVal Index As Integer, ByVal IconID As wsIcons.eIcons,
                                     ByVal Left As Integer, ByVal Top As Integer, Optional ByRef Height As Integer = -1) As Integer
        If IconID = 0 Then Exit Function

        Dim thisPic As PictureBox = New PictureBox
        With thisPic
            ' AutoSize makes the box take the image's size when Image is assigned; switching to
            ' CenterImage afterwards keeps that size.
            .SizeMode = PictureBoxSizeMode.AutoSize
            .Parent = picControls
            .Name = CStr(IconID)
            .Image = wsIcons.GetImageIcon(IconID, wsIcons.eIconSizes.X32)
            .Visible = True
            .Location = New Point(Left, Top)
            .SizeMode = PictureBoxSizeMode.CenterImage
            .Parent.Controls.Add(thisPic)
            Height = .Height
            CreateLabelIcon = .Width
        End With
    End Function

    ''' <summary>
    ''' Returns the top for the next control: CtrlPosition plus the control's height plus ABSTAND,
    ''' but never less than UsedHeight. With top 40, height 20 and ABSTAND at 6 the result is 66,
    ''' raised to 80 if UsedHeight is 80.
    ''' </summary>
    Private Function CalculateNewPosition(ByVal CtrlPosition As Integer, ByVal ThisControl As Control, Optional ByVal UsedHeight As Integer = 0, Optional ByVal SameLine As Boolean = False) As Integer
        CalculateNewPosition = CtrlPosition + ThisControl.Height + ABSTAND
        If CalculateNewPosition < UsedHeight Then CalculateNewPosition = UsedHeight
    End Function

    ''' <summary>
    ''' Builds a font from ThisFont plus options in Extras, read through GetParamFromArgs: FontName
    ''' or Name, FontSize or Size, and the flags Bold, Italic and Underline.
    ''' </summary>
    Private Function CustomFont(ByVal ThisFont As Font, ByVal Extras As String) As Font
        'Diese Routine checkt die font-Extras:
        Dim Changed As Boolean

        Dim fName As String = String.Empty
        Dim fFontName As String = String.Empty
        Dim fSize As Single = 0.0
        Dim fBold As Boolean = False
        Dim fItalic As Boolean = False
        Dim fUnderline As Boolean = False
        If GetParamFromArgs(Extras, "FontName", fFontName) Then
            Changed = True
        ElseIf GetParamFromArgs(Extras, "Name", fFontName) Then
            Changed = True
        End If
        If Not GetParamFromArgs(Extras, "FontSize", fName) Then
            If Not GetParamFromArgs(Extras, "Size", fName) Then fName = String.Empty
        End If
        ' "12" is an absolute size, "+2" or "-2" adds points, "150%" scales the base size, and a
        ' signed percentage changes it by that amount. With a 10 pt base, if IntVal yields 20 for
        ' "+20%" the size becomes 12, and "150%" gives 15. Results are clamped to 4..255.
        If Len(fName) > 0 Then
            fSize = IntVal(fName)
            If Strings.Right(fName, 1) = "%" Then
                Select Case Strings.Left(fName, 1)
                    Case "+", "-"
                        fSize = ThisFont.Size * (100 + fSize) * 0.01F
                    Case Else
                        fSize = ThisFont.Size * fSize * 0.01F
                End Select
            Else
                Select Case Strings.Left(fName, 1)
                    Case "+", "-"
                        fSize = ThisFont.Size + fSize
                End Select

            End If
            If fSize < 4.0 Then
                fSize = 4.0
            ElseIf fSize > 255.0 Then
                fSize = 255.0
            End If
            Changed = True
        End If

        If GetParamFromArgs(Extras, "Bold", Nothing) Then
            Changed = True
            fBold = True
        End If
        If GetParamFromArgs(Extras, "Italic", Nothing) Then
            Changed = True
            fItalic = True
        End If
        If GetParamFromArgs(Extras, "Underline", Nothing) Then
            Changed = True
            fUnderline = True
        End If

        ' Without a size option, fSize is still 0 at this point, so the base size is kept.
        If fSize <= 0.0 Then fSize = ThisFont.Size
        ' Once any option is found, the style is built only from the flags given, so a bold base
        ' font without "Bold" comes out regular. With no options at all, the result is a
        ' regular-style copy of ThisFont.
        If Changed Then
            Dim fSt As FontStyle
            fSt = If(fBold, FontStyle.Bold, 0) Or If(fItalic, FontStyle.Italic, 0) Or If(fUnderline, FontStyle.Underline, 0)
            CustomFont = New Font(If(Len(fFontName) > 0, fFontName, ThisFont.FontFamily.Name), fSize, fSt)
        Else
            CustomFont = New Font(ThisFont, FontStyle.Regular)
        End If
    End Function
End Class
