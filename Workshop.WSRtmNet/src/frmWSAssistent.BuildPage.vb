' Builds all controls of one assistant page from the element descriptions in mData and stacks them
' top to bottom inside picControls. A running cursor, lngLastLine, holds the next free y value. An
' element flagged SameLine is placed to the right of the previously built control (ctrlLast), at
' that control's recorded top (lngLastTop). For each element type the method creates and sizes a
' Windows Forms control, wires it to the shared Control_* handlers, appends it to mControls and
' stores its Kennung value in the element's HashCode. Old controls are removed first with
' UnloadControls, Loading stays True while the controls are built, and mTabCounter hands out tab
' indices so the navigation buttons come after the page controls.
Imports System.Data.Common
Imports System.ComponentModel

Partial Public Class frmWSAssistent
    Inherits WSFormUC

    ''' <summary>
    ''' Expects mGruppenInfo, mElementInfo, mData, mMaxWidth and mMinWidth to be indexed from 1,
    ''' with mData holding at least mElemente entries. Each control created here gets element number
    ''' i as its Name, which ties it back to mData(i). mTabCounter, mFirstCtrl, mThisToolbar and
    ''' mWatchCtrl are used as they stand and are not reset in this method.
    ''' </summary>
    Private Sub BuildPage()

        ' strText is scratch text that gets reused: first the page title, then the parsed
        ' Extensions sections, caption parts and finally the tooltip text of each element.
        Dim strText As String       'Text in Control
        Dim strResult As String
        Dim strFormatString As String
        ' Layout origin for the page. It is set to 0 further down, and an element's UseTop is
        ' added to it, so UseTop counts from the top of picControls and not from the end of the
        ' previous row.
        Dim lngValue As Integer
        Dim lngPos As Integer
        ' Reused for several jobs: the position of the closing "@" in a format section, the item
        ' count of a list, and the computed height of several control types.
        Dim lngDataIndex As Integer
        Dim lngWidth As Integer
        Dim i As Integer            'Zählvariable
        ' Right-hand limit of the usable area. Most full-width controls get the width
        ' lngListLength - intLeft, and the limit is pushed further right when a control starts
        ' beyond it.
        Dim lngListLength As Integer
        ' Running vertical cursor: the y value where the next element that is not on a SameLine
        ' row starts. Most branches set it from the return value of CalculateNewPosition or
        ' CreateLabel.
        Dim lngLastLine As Integer
        ' Top of the previous element as it was before any help label or icon pushed it down. A
        ' following SameLine element starts at this y value.
        Dim lngLastTop As Integer
        Dim lngMaxTop As Integer
        Dim lngGroupWidth As Integer
        Dim lngHelpBottom As Integer
        Dim curData As Object        'Data-Variant der Elemente
        Dim intLeft As Integer
        Dim thisFont As Font
        ' Previous control that was actually built. SameLine elements measure their left edge from
        ' it, and a SameLine button can shrink it.
        Dim ctrlLast As Control = Nothing
        Dim k As Integer
        Dim lngFirstIndex As Integer
        Dim lngLastIndex As Integer

        ' Writes the group number into every element in that group's range from VonElement to
        ' BisElement. If ranges overlap, the later group wins. A range whose end lies before its
        ' start assigns nothing.
        For i = 1 To mGruppen
            With mGruppenInfo(i)
                lngFirstIndex = .VonElement
                lngLastIndex = .BisElement
                For k = lngFirstIndex To lngLastIndex
                    mElementInfo(k).GroupboxIndex = i
                Next

            End With
        Next

        ' In tab-strip mode the controls container is moved onto the currently selected tab page.
        ' Controls.Add on that page re-parents picControls, so the tab page becomes its final
        ' parent.
        If Me.mUseTabstrip Then
            Me.picControls.Parent = Me.panContent
            tabSteps.SelectedTab.Controls.Add(picControls)
        End If
        ' The form tooltip text falls back in this order: the page title label, then mMainTitle,
        ' then FormCaption. The first one that is not empty is used.
        strText = Me.lblPageTitle.Text
        If Len(strText) = 0 Then
            If Len(mMainTitle) > 0 Then
                strText = mMainTitle
            Else
                strText = Me.FormCaption
            End If
        Else

        End If
        Me.ToolTip.SetToolTip(Me, strText)
        ' 12000 ms, so every tooltip of the form stays visible for 12 seconds.
        ToolTip.AutoPopDelay = 12000


        'Tooltip-Helper: reinit
        mVHelper = Nothing
        ' The previous page's controls are removed before any new ones are made. Loading stays
        ' True until every element has been processed and is cleared again after the loop.
        UnloadControls()
        Loading = True

        'locale Variable
        Dim ctrlAnzeige As Control = Nothing    'Anzeigecontrol
        Dim aLoop As AssDataExt

        ' With AutoTitleWidth, the shared caption column width for edit fields is the widest
        ' measured edit caption plus 2 * ABSTAND. A widest caption of 120 therefore gives 120 + 2
        ' * ABSTAND. If there are no edit fields, or every caption measures 0, the width falls
        ' back to 160.
        If AutoTitleWidth Then
            ' Hier müssen wir für das Form das TitleWidth mit einem mittleren Wert (75%?) belegen
            ' Es gibt zwar einige Controls, die sehr weiten Text in TitleWidth haben können,
            ' aber nicht jede Edit-Zeile kann (oder gar muss)
            ' gleich viel Platz für die Titelzeile haben.
            ' Deshalb suche ich den LängstenText als Basis
            mEditTitleWidth = 0
            ' The help-control mode is cleared only in this branch. It is switched on again only
            ' when a multi-line element with UseAsHelpControl is built, so only that element and
            ' the ones after it receive SetHilfe.
            mUseHelpControl = False
            If mData IsNot Nothing Then
                For Each aLoop In mData
                    ' The null-conditional access skips empty entries in mData, so a Nothing entry
                    ' does not stop the measuring loop.
                    If aLoop?.TypeOfControl = Declarations.assControlType.eEditField Then
                        lngListLength = TextWidth(clsRtm.OptText(aLoop.Caption), False)
                        If lngListLength > mEditTitleWidth Then mEditTitleWidth = lngListLength
                    End If
                Next
            End If

            If mEditTitleWidth = 0 Then
                mEditTitleWidth = 160
            Else
                mEditTitleWidth += clsCommon.ABSTAND * 2
            End If
        End If


        lngValue = clsCommon.ABSTAND
        mLeftPosition = clsCommon.ABSTAND
        ' The first estimate of the right limit is the container's client width minus ABSTAND. It
        ' never drops below ABSTAND, even for a container that has not been sized yet.
        lngListLength = Me.picControls.ClientSize.Width - clsCommon.ABSTAND
        If lngListLength <= 0 Then lngListLength = clsCommon.ABSTAND

        ' Function legt die von mir gewünschte Position fest:
        lngValue = 0
        mLeftPosition = 0
        lngLastLine = lngValue
        ' Counts picture elements on this page. The ePicture branch numbers at most 5 of them.
        mPicCount = 0

        ' Main pass over the elements in order. Each element's position depends on the cursor
        ' values left behind by the element before it, so the order of mData is the visual order.
        For i = 1 To mElemente
            ' btnClick is set only by the multi-line/RTF-label and RTF branches, when the element
            ' starts at x = 0. With a single element on the page, this makes that control dock
            ' Fill. btnClickSameLine marks that the previous control spans exactly the whole list
            ' width, so a following SameLine button has to cut it down.
            Dim btnClick As Boolean = False
            Dim btnClickSameLine As Boolean = False
            ' intTop keeps the element's starting top before a help label or an icon moves lngTop
            ' down. At the end of the iteration it becomes lngLastTop for the next element.
            Dim intTop As Integer = lngLastLine
            thisFont = Nothing

            ' Für mehrfach geteilte Elemente müsste eine Zuordnung erfolgen.
            aLoop = mData(i)

            Dim blnNextSameLine As Boolean
            Dim lngIconTop As Integer

            If i < mElemente AndAlso mData(i + 1) IsNot Nothing Then
                blnNextSameLine = mData(i + 1).SameLine
            Else
                blnNextSameLine = False
            End If

            ' A Nothing entry is skipped entirely. No control is created, mTabCounter is
            ' unchanged, and ctrlLast still points to the control before it.
            If aLoop IsNot Nothing Then
                Dim aUnit As AssDataExt
                aUnit = CType(aLoop, AssDataExt)
                ' Falls Raise-Funktion für diese Aktion...
                If mRaiseEvents Then
                    aUnit.RaiseEvents = mRaiseEvents
                End If
                ' Geht zu dieser Position!

                Dim lngStart As Integer
                Dim lngTop As Integer
                ' SameLine placement: the new left edge is the previous control's right edge plus
                ' LeftDistance plus ABSTAND. For example, Left 10 and Width 100 with LeftDistance
                ' 0 give 110 + ABSTAND. When no control has been built yet, SameLine is ignored
                ' and the new-line branch runs instead.
                If aUnit.SameLine AndAlso ctrlLast IsNot Nothing Then
                    lngStart = lngLastLine

                    lngTop = lngLastTop
                    ' The exact comparison with lngListLength detects a previous control that was
                    ' stretched across the whole list width. Only the button branch uses this
                    ' flag.
                    If ctrlLast.Width = lngListLength Then
                        btnClickSameLine = True
                    End If
                    intLeft = ctrlLast.Left + ctrlLast.Width + aUnit.LeftDistance + clsCommon.ABSTAND
                Else
                    lngStart = 0
                    ' A positive UseTop is an absolute y offset from lngValue, which is 0. UseTop
                    ' 40 therefore puts the element at y = 40 no matter where the previous row
                    ' ended. Otherwise the element continues at the cursor.
                    If aUnit.UseTop > 0 Then
                        lngTop = lngValue + aUnit.UseTop
                    Else
                        lngTop = lngLastLine
                    End If
                    ' UseLeft = 1 is a special value that aligns the element with the end of the
                    ' shared edit caption column (mEditTitleWidth). Any other value is a pixel
                    ' offset from mLeftPosition, so 0 means the left edge.
                    If aUnit.UseLeft = 1 Then
                        intLeft = mLeftPosition + mEditTitleWidth
                    Else
                        intLeft = mLeftPosition + aUnit.UseLeft
                    End If
                End If
                intTop = lngTop
                Dim ctrlHelp As Control

                ' Help text becomes a wrapping label above the control. lngTop is moved to the y
                ' value returned by CreateLabel, so the control is placed below the label.
                If Len(aUnit.Hilfe) > 0 Then
                    ' ------------------------------------------------------------------------------------------------
                    ' Label zur Beschreibung, wenn nicht SameLine:
                    ' ------------------------------------------------------------------------------------------------
                    If aUnit.SameLine AndAlso i > 1 Then
                        ' On a SameLine row the label starts at the previous element's top plus
                        ' TopDistance. The cursor only grows when the label reaches further down
                        ' than the current cursor.
                        lngHelpBottom = CreateLabel(aUnit.Hilfe, lngLastTop + aUnit.TopDistance, intLeft, aUnit.UseWidth, Nothing, Nothing, True, True, Nothing)
                        lngTop = lngHelpBottom
                        If lngTop > lngLastLine Then lngLastLine = lngTop
                    Else
                        ' lngtop enthält den nächsten y-Wert UNTER dem Label!!!
                        lngLastLine = CreateLabel(aUnit.Hilfe, lngLastLine + aUnit.TopDistance, intLeft, aUnit.UseWidth, Nothing, Nothing, True, True, Nothing)
                        ' On a new row the label starts at the cursor plus TopDistance, and both
                        ' the cursor and the control's top move to the returned y value.
                        lngTop = lngLastLine
                    End If
                    ' Because the label is the most recently added entry, the last index of
                    ' mControls identifies it. IndexInArray keeps that index and HelpHashCode
                    ' keeps its Kennung value. Without help text, IndexInArray is 0.
                    aUnit.IndexInArray = mControls.Count - 1
                    aUnit.HelpHashCode = Kennung(mControls(aUnit.IndexInArray))
                Else
                    aUnit.IndexInArray = 0
                End If
                ' An icon is only made when the element builds something (not eNothing) and has a
                ' non-default icon. The return value of CreateLabelIcon is added to intLeft, which
                ' shifts the control right, and lngIconTop comes back as an output value.
                If aUnit.TypeOfControl <> Declarations.assControlType.eNothing AndAlso aUnit.IconID <> wsIcons.eIcons.DEFAULT Then
                    intLeft = intLeft + CreateLabelIcon(i, aUnit.IconID, intLeft, lngTop, lngIconTop)
                    ' The control moves down to lngIconTop only when it does not start at y = 0.
                    ' For the very first row the icon never pushes the control down.
                    If lngIconTop > lngTop AndAlso lngTop > 0 Then
                        lngTop = lngIconTop
                    End If
                End If

                ' If the control would start at or past the right limit, the limit is moved to 14
                ' * ScreenX beyond intLeft. Widths computed as lngListLength - intLeft then stay
                ' positive.
                If lngListLength <= intLeft Then
                    lngListLength = intLeft + 14 * clsCommon.ScreenX
                End If

                Dim lngFC As Color = aUnit.ForeColor
                Dim lngBC As Color = aUnit.BackColor
                ' strText now holds the Extensions string, which is made of sections that each
                ' start with "@" plus a code. The "@6" section is looked for first, and "@8" is
                ' the fallback.
                strText = aUnit.Extensions
                ' Enhanced Format   ab 6/2004
                ' mit neuem Extensions-Format:
                ' neu: @6
                lngPos = InStr(strText, "@" & 6)
                ' Muss aber noch alten code unterstützen:
                If lngPos = 0 Then
                    'alter code: kein Default mehr!
                    lngPos = InStr(strText, "@8")
                End If
                ' The section runs from just after its two-character marker up to the next "@".
                ' For example, "x@6abc@0def" gives lngPos 2, then "abc@0def", then "abc".
                ' strFormatString is later passed to CustomFont for most control types.
                If lngPos > 0 Then
                    ' 1.   Vordergrundfarbe
                    ' 2.   Hintergrundfarbe
                    strFormatString = Mid(strText, lngPos + 2)
                    lngDataIndex = InStr(strFormatString, "@")
                    If lngDataIndex > 0 Then
                        strFormatString = Strings.Left(strFormatString, lngDataIndex - 1)
                    End If
                    ' "ForeColor" is tried first and "Color" second. If neither is present,
                    ' strText is cleared so that no foreground value is read. A numeric value is
                    ' treated as a packed ARGB integer, and anything else is looked up by name
                    ' through FindColor.
                    If clsRtm.GetParamFromArgs(strFormatString, "ForeColor", strText) = False AndAlso clsRtm.GetParamFromArgs(strFormatString, "Color", strText) = False Then
                        strText = Nothing
                    End If
                    If Len(strText) > 0 Then
                        If IsNumeric(strText) Then
                            lngFC = Color.FromArgb(CInt(Val(strText)))
                        Else
                            lngFC = clsRtm.FindColor(strText)
                        End If
                    End If
                    If clsRtm.GetParamFromArgs(strFormatString, "BackColor", strText) = True Then
                        If IsNumeric(strText) Then
                            lngBC = Color.FromArgb(CInt(Val(strText)))
                        Else
                            lngBC = clsRtm.FindColor(strText)
                        End If
                    End If
                Else
                    ' Without a format section, CustomFont receives Nothing as its format string.
                    strFormatString = Nothing
                End If

                ' If Data holds a Font, that font (thisFont) is used directly, and most branches
                ' below then skip CustomFont and the format string.
                curData = Nothing
                If aUnit.Data IsNot Nothing Then curData = aUnit.Data
                If curData IsNot Nothing Then
                    If TypeOf curData Is System.Drawing.Font Then
                        thisFont = CType(curData, System.Drawing.Font)
                    End If
                ElseIf aUnit.Data IsNot Nothing Then
                    If VarType(aUnit.Data) = vbObject AndAlso TypeOf aUnit.Data Is System.Drawing.Font Then
                        thisFont = CType(aUnit.Data, System.Drawing.Font)
                    End If
                End If
                Select Case aUnit.TypeOfControl
                    ' A user-defined element brings its own control in UserControl.Control. It is
                    ' placed at mLeftPosition + UseLeft on the cursor line after UseTop is added
                    ' to the cursor, and the computed intLeft is ignored. If UserControl is
                    ' Nothing, nothing is built.
                    Case Declarations.assControlType.eUserDefined
                        ' ---------------------------------------------------------------------------
                        ' UserDefined-Control!
                        ' ---------------------------------------------------------------------------
                        If aUnit.UserControl IsNot Nothing Then
                            ' es gibt kein Array ctrl, sondern nur EIN Control, mit
                            ' CtrlIndex = Indexnummer!
                            ctrlAnzeige = aUnit.UserControl.Control
                            lngLastLine = lngLastLine + aUnit.UseTop
                            ' Define new Line, Set Container ToPosition
                            Dim wsCtrl As Control = ctrlAnzeige
                            If mUseHelpControl Then
                                wsCtrl.SetHilfe(mData(i).Hilfe)
                            End If
                            wsCtrl.Parent = Me.picControls
                            ' A negative UseWidth stretches the control to the list width and
                            ' anchors it right. A negative UseHeight fills the remaining container
                            ' height minus ABSTAND and anchors it to the bottom, and a positive
                            ' UseHeight is a pixel height.
                            If mData(i).UseWidth < 0 Then
                                wsCtrl.Width = lngListLength
                                wsCtrl.Anchor = wsCtrl.Anchor Or AnchorStyles.Right
                            End If
                            If mData(i).UseHeight < 0 Then
                                wsCtrl.Height = picControls.ClientRectangle.Height - lngLastLine - clsCommon.ABSTAND
                                wsCtrl.Anchor = wsCtrl.Anchor Or AnchorStyles.Bottom
                            ElseIf mData(i).UseHeight > 0 Then
                                wsCtrl.Height = mData(i).UseHeight
                            End If
                            wsCtrl.Location = New System.Drawing.Point(mLeftPosition + aUnit.UseLeft, lngLastLine)
                            mControls.Add(ctrlAnzeige)
                            mData(i).HashCode = Kennung(ctrlAnzeige)
                            ' The cursor is set to the value CalculateNewPosition derives from
                            ' this row's top and the placed control.
                            lngLastLine = CalculateNewPosition(lngTop, ctrlAnzeige, 0, False)
                            wsCtrl = Nothing
                        End If
                        ' ########## Type of Control ##########
                    Case Declarations.assControlType.eNothing
                    ' A horizontal rule is drawn as a bordered PictureBox across the list width.
                    ' UseTop is added both before and after it, together with ABSTAND, so the rule
                    ' sits centred in its spacing. For example, cursor 50 with UseTop 4 puts the
                    ' rule at 54, and the next cursor becomes 54 + ABSTAND + 4.
                    Case Declarations.assControlType.eLine              '\\ 2 ===========================
                        ' ---------------------------------------------------------------------------
                        ' Line
                        ' ---------------------------------------------------------------------------
                        lngLastLine = lngLastLine + aUnit.UseTop
                        ctrlAnzeige = New PictureBox
                        With CType(ctrlAnzeige, PictureBox)
                            .Name = CType(i, String)
                            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                            .Parent = Me.picControls
                            .BorderStyle = BorderStyle.FixedSingle
                            .Location = New System.Drawing.Point(mLeftPosition + aUnit.UseLeft, lngLastLine)
                            .Width = lngListLength
                            ' Decimals sets the thickness only when it is 2 or 3. Any other value
                            ' gives a 1-pixel line.
                            If aUnit.Decimals > 1 AndAlso aUnit.Decimals <= 3 Then
                                .Height = aUnit.Decimals
                            Else
                                .Height = 1
                            End If
                        End With
                        mControls.Add(ctrlAnzeige)
                        mData(i).HashCode = Kennung(ctrlAnzeige)
                        lngLastLine = lngLastLine + clsCommon.ABSTAND + aUnit.UseTop
                    ' Link element: the caption is split at its first "@". The part before it is
                    ' the link text and the rest becomes a small note below the link.
                    ' "Open@details" shows "Open" with the note "details".
                    Case Declarations.assControlType.eLink              '\\ 102 =================================
                        ' ---------------------------------------------------------------------------
                        ' LinkLabel-Control
                        ' ---------------------------------------------------------------------------
                        ctrlAnzeige = New System.Windows.Forms.LinkLabel
                        With CType(ctrlAnzeige, System.Windows.Forms.LinkLabel)
                            .Name = CType(i, String)
                            .Parent = Me.picControls
                            .TabStop = True
                            .TabIndex = mTabCounter
                            ' Ersetzung für Länder-Tabs:  @LC@TEXT@cx@cy
                            strText = aUnit.Caption
                            k = InStr(strText, "@")
                            If k > 0 Then
                                strResult = Mid(strText, k + 1)
                                strText = Strings.Left(strText, k - 1)
                            Else
                                strResult = Nothing
                            End If
                            .Text = strText
                            ' Appending " /Underline" makes CustomFont underline the link. If no
                            ' format section was found, the string becomes just " /Underline".
                            strFormatString = strFormatString & " /Underline"
                            If thisFont Is Nothing Then
                                .Font = CustomFont(.Font, strFormatString)
                            Else
                                .Font = CustomFont(thisFont, strFormatString)
                            End If
                            ' The minimum and maximum width of the element are both set to the
                            ' optimal size measured after text and font are applied.
                            Me.mMaxWidth(i) = clsRtm.OptimalSize(ctrlAnzeige, Nothing).Width
                            mMinWidth(i) = mMaxWidth(i)
                            ' On a SameLine row the current cursor is saved in lngStart, and the
                            ' cursor is set to the previous control's top before
                            ' CalculateNewPosition runs.
                            If aUnit.SameLine AndAlso i > 1 Then
                                lngStart = lngLastLine
                                lngLastLine = ctrlLast.Top
                            End If
                            .Location = New System.Drawing.Point(intLeft, lngTop)
                            If Not .Font.Height <= .Height Then .Height = .Font.Height
                            ' A UseWidth above STEPWIDTH is a fixed pixel width. Anything else
                            ' lets the control size itself with AutoSize.
                            If aUnit.UseWidth > STEPWIDTH Then
                                .Width = aUnit.UseWidth
                            Else
                                CType(ctrlAnzeige, System.Windows.Forms.Label).AutoSize = True
                            End If
                            ' A UseHeight from 1 to 9 multiplies the single-line height, so 3 with
                            ' a height of 17 gives 51. A value of 10 or more is a pixel height,
                            ' and 0 or a negative value keeps the font-based height.
                            k = aUnit.UseHeight
                            If k > 0 Then
                                If k < 10 Then
                                    .Height = .Height * k
                                Else
                                    .Height = k
                                End If
                            End If
                            .Visible = True
                            lngLastLine = CalculateNewPosition(lngTop, ctrlAnzeige, lngStart, False)

                            ' ##14.2.2013: KeyName
                            If Len(strResult) > 0 Then
                                ' The note is placed ABSTAND above the new cursor, indented by 6 *
                                ' ABSTAND, at 75% font size and with the link's width. The cursor
                                ' then moves below the note.
                                lngLastLine = Me.CreateLabel(strResult, lngLastLine - clsCommon.ABSTAND, intLeft + 6 * clsCommon.ABSTAND, .Width, Me.picControls, CustomFont(picControls.Font, "/FontSize:75%"), .Enabled, False, Nothing)
                            End If
                            ' A click on the link is reported through the change handler, and
                            ' LinkClicked goes to the shared click handler.
                            AddHandler .Click, AddressOf Control_TextChanged
                            AddHandler .GotFocus, AddressOf Control_GotFocus
                            AddHandler .LostFocus, AddressOf Control_LostFocus
                            AddHandler .LinkClicked, AddressOf Control_Click
                            .Enabled = aUnit.Enabled
                        End With
                        mControls.Add(ctrlAnzeige)
                        mData(i).HashCode = Kennung(ctrlAnzeige)
                    Case Declarations.assControlType.eLabel             '\\ 0 ============================
                        ' ---------------------------------------------------------------------------
                        ' Label
                        ' ---------------------------------------------------------------------------
                        If thisFont Is Nothing Then
                            ' CreateLabel adds the label to mControls itself. That is why the
                            ' label is taken back as the last item below. It makes none for an
                            ' empty caption, so an empty label gets a blank one.
                            lngLastLine = CreateLabel(If(Len(aUnit.Caption) > 0, aUnit.Caption, " "), lngTop, intLeft, 0, Nothing, CustomFont(Me.Font, strFormatString), True, False, Nothing)
                        Else
                            lngLastLine = CreateLabel(If(Len(aUnit.Caption) > 0, aUnit.Caption, " "), lngTop, intLeft, 0, Nothing, thisFont, True, False, Nothing)
                        End If

                        ' CreateLabel appended the label, so the last item in mControls is that
                        ' label. OptVon records its index, and Tag combines its Name with the
                        ' element number, for example "label|7".
                        ctrlAnzeige = mControls(mControls.Count - 1)
                        aUnit.OptVon = mControls.Count - 1
                        ctrlAnzeige.Tag = ctrlAnzeige.Name & "|" & i.ToString
                        ' A label either has a fixed pixel width above STEPWIDTH or stretches to
                        ' the right limit. It is anchored left and right, so it resizes with the
                        ' page.
                        If aUnit.UseWidth > STEPWIDTH Then
                            ctrlAnzeige.Width = aUnit.UseWidth
                        Else
                            ctrlAnzeige.Width = lngListLength - intLeft
                        End If
                        If aUnit.TextAlignment <> ContentAlignment.MiddleLeft Then
                            CType(ctrlAnzeige, wsLabel).TextAlign = aUnit.TextAlignment
                        End If
                        ctrlAnzeige.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

                        mData(i).HashCode = Kennung(ctrlAnzeige)
                    ' Command button. TabStop is on only when TypZusatz is 0. The font defaults to
                    ' the system message-box font unless the element's Data carries a Font.
                    Case Declarations.assControlType.eCommandButton     '\\ 1 ==================================
                        ' ---------------------------------------------------------------------------
                        ' Button
                        ' ---------------------------------------------------------------------------
                        ctrlAnzeige = New Windows.Forms.Button
                        Dim wsCtrl = CType(ctrlAnzeige, Windows.Forms.Button)
                        If mUseHelpControl Then
                            wsCtrl.SetHilfe(mData(i).Hilfe)
                        End If
                        With wsCtrl
                            .Name = CType(i, String)
                            .Parent = Me.picControls
                            ' Erstmal auf TabStop definieren
                            .TabStop = (aUnit.TypZusatz = 0)
                            .TabIndex = mTabCounter
                            .Text = aUnit.Caption
                            .Location = New System.Drawing.Point(intLeft, lngTop)
                            .Visible = True
                            If thisFont Is Nothing Then
                                .Font = CustomFont(SystemFonts.MessageBoxFont, strFormatString)
                            Else
                                .Font = thisFont
                            End If
                            ' The height is either UseHeight lines of the text height of "A" plus
                            ' ButtonExtra (for 1 to 9), a pixel height (for 10 or more), or a
                            ' single line plus ButtonExtra.
                            If aUnit.UseHeight > 0 Then
                                If aUnit.UseHeight < 10 Then
                                    .Height = (clsRtm.TextHeightScreen("A", wsCtrl.Font) * aUnit.UseHeight) + rtmMain.ButtonExtra
                                Else
                                    .Height = aUnit.UseHeight
                                End If
                            Else
                                .Height = clsRtm.TextHeightScreen("A", wsCtrl.Font) + rtmMain.ButtonExtra
                            End If
                            ' UseWidth codes: 0 sizes to the caption plus ButtonExtra, 1 uses the
                            ' preferred width of a fixed sample text, 2 uses the shared edit
                            ' caption width, a negative value stretches to the right limit, and
                            ' any other value is pixels.
                            Select Case aUnit.UseWidth
                                Case 0 '
                                    .Width = clsRtm.WSMeasureText(clsRtm.OptText(wsCtrl.Text), wsCtrl.Font, False).Width + rtmMain.ButtonExtra
                                ' The fixed sample text is measured and the real caption is then
                                ' put back. Every button with UseWidth 1 therefore gets the same
                                ' width, whatever its caption.
                                Case 1 ' z.B für "Abbrechen?"
                                    ' 1.Abfragetext entfernen
                                    wsCtrl.Text = "Abbrechen Abf"
                                    lngWidth = .PreferredSize.Width
                                    ' 2. Text reinsetzen
                                    wsCtrl.Text = aUnit.Caption
                                    ' Vergrößerung auf diesen Text
                                    .Width = lngWidth
                                Case 2 ' TitelWidth für Buttons reinsetzen
                                    .Width = mEditTitleWidth
                                Case Is < 0
                                    .Width = lngListLength - intLeft
                                Case Else
                                    .Width = aUnit.UseWidth
                            End Select
                            ' Falls DIESE Schaltfläche SameLine ist, müssen wir feststellen
                            If btnClickSameLine AndAlso Not ctrlLast Is Nothing Then
                                ' Dann wird vorherige Schaltfl. zurechtgestutzt:
                                ctrlLast.Width = ctrlLast.Width - aUnit.LeftDistance - clsCommon.ABSTAND - ctrlAnzeige.Width
                                intLeft = ctrlLast.Left + ctrlLast.Width + aUnit.LeftDistance + clsCommon.ABSTAND
                                wsCtrl.Location = New System.Drawing.Point(intLeft, lngTop)
                                ' Anchoring top-right keeps the button at the right edge while the
                                ' shortened control to its left keeps its own anchoring.
                                wsCtrl.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                            End If
                            AddHandler wsCtrl.Click, AddressOf Control_Click
                        End With
                        mControls.Add(ctrlAnzeige)
                        mData(i).HashCode = Kennung(ctrlAnzeige)
                        lngLastLine = CalculateNewPosition(lngTop, ctrlAnzeige, 0, False)
                    ' Yes/No element. If both a popup menu and a positive menu ID are given, the
                    ' form's single mCtrlPopupMenu is initialised with this element's menu and
                    ' attached. Every element that attaches a menu uses that same strip instance.
                    Case Declarations.assControlType.eVvzYesNo
                        '\\ 800001 =====================================================================
                        ' ---------------------------------------------------------------------------
                        ' YesNo Control
                        ' ---------------------------------------------------------------------------
                        ctrlAnzeige = New wsVvzYesNo
                        Dim wsCtrl As wsVvzYesNo = CType(ctrlAnzeige, wsVvzYesNo)
                        ' ---------------------------------------------------------------
                        ' 22.4.2023 Kontextmenü hinzufügen (andocken)
                        ' ---------------------------------------------------------------
                        If aUnit.CtrlPopupMenu IsNot Nothing AndAlso aUnit.IDCtrlPopupMenu > 0 Then
                            InitContextMenu(mCtrlPopupMenu, aUnit.CtrlPopupMenu)
                            AddHandler wsCtrl.MouseDown, AddressOf Control_MouseDown
                            wsCtrl.ContextMenuStrip = mCtrlPopupMenu
                        End If
                        ' ----------------------------------------------------------------

                        If mUseHelpControl Then
                            wsCtrl.SetHilfe(mData(i).Hilfe)
                        End If

                        With wsCtrl

                            ' Erstmal auf TabStop definieren
                            .Name = CType(i, String)
                            .Parent = Me.picControls
                            .TabStop = True
                            .TabIndex = mTabCounter
                            ' Erweiterung: 15.5.2017 Kann nun eigene Werte
                            ' für Ja/Nein nehmen
                            If mData(i).Properties IsNot Nothing Then
                                If mData(i).Properties.Contains("JATEXT") Then
                                    CType(ctrlAnzeige, wsVvzYesNo).JaText = CType(mData(i).Properties("JATEXT"), String)
                                End If
                                If mData(i).Properties.Contains("NEINTEXT") Then
                                    CType(ctrlAnzeige, wsVvzYesNo).NeinText = CType(mData(i).Properties("NEINTEXT"), String)
                                End If
                                If mData(i).Properties.Contains("SHOWOPTIONS") Then
                                    CType(ctrlAnzeige, wsVvzYesNo).ShowOptions = CType(mData(i).Properties("SHOWOPTIONS"), Boolean)
                                End If
                            Else
                                If Len(mData(i).VvzJaText) > 0 Then
                                    CType(ctrlAnzeige, wsVvzYesNo).JaText = mData(i).VvzJaText
                                End If
                                If Len(mData(i).VvzNeinText) > 0 Then
                                    CType(ctrlAnzeige, wsVvzYesNo).NeinText = mData(i).VvzNeinText
                                End If
                                CType(ctrlAnzeige, wsVvzYesNo).ShowOptions = mData(i).VvzShowOptions
                            End If
                            If thisFont Is Nothing Then
                                .Font = CustomFont(.Font, strFormatString)
                            Else
                                .Font = thisFont
                            End If
                            ' An empty caption hides the caption area completely instead of
                            ' showing an empty one.
                            If Len(aUnit.Caption) > 0 Then
                                .Caption = aUnit.Caption
                                .ShowCaption = True
                            Else
                                .ShowCaption = False
                            End If
                            If aUnit.SameLine AndAlso i > 1 Then
                                lngStart = lngLastLine
                                lngLastLine = ctrlLast.Top
                            End If
                            .Location = New System.Drawing.Point(intLeft, lngTop)
                            If aUnit.SameLine Then
                                .Anchor = AnchorStyles.Top Or AnchorStyles.Right
                            Else
                                .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                            End If
                            ' Width rules: above STEPWIDTH it is pixels, -1 means the full client
                            ' width minus ABSTAND, 1 up to STEPWIDTH - 1 is a percentage of the
                            ' container width, and anything else reaches to the right limit. For
                            ' example, 50 on a 600-wide container gives 300 - ABSTAND.
                            If aUnit.UseWidth > STEPWIDTH Then
                                .Width = aUnit.UseWidth
                            Else
                                ' UseWidth ist VW-Angabe%
                                If aUnit.UseWidth = -1 Then
                                    .Width = picControls.ClientRectangle.Width - clsCommon.ABSTAND
                                ElseIf aUnit.UseWidth < STEPWIDTH AndAlso aUnit.UseWidth > 0 Then
                                    .Width = CInt(picControls.Width * 0.01 * aUnit.UseWidth) - clsCommon.ABSTAND
                                Else
                                    .Width = lngListLength - intLeft
                                End If
                            End If
                            ' Height rules: negative fills to the container bottom and anchors to
                            ' it, 0 keeps the default height, 11 up to STEPWIDTH - 1 is a
                            ' percentage of the client height, and 1 to 10 counts text lines plus
                            ' two frame borders. For example, 3 lines of 15 give 45 plus the
                            ' borders. Any larger value is used as pixels.
                            lngDataIndex = aUnit.UseHeight
                            If lngDataIndex < 0 Then
                                lngDataIndex = picControls.ClientRectangle.Height - clsCommon.ABSTAND - lngTop
                                .Anchor = .Anchor Or AnchorStyles.Bottom
                            ElseIf lngDataIndex = 0 Then
                                lngDataIndex = .Height
                            ElseIf lngDataIndex < STEPWIDTH AndAlso lngDataIndex > 10 Then
                                lngDataIndex = CInt(picControls.ClientRectangle.Height * lngDataIndex * 0.01)
                                .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                            ElseIf lngDataIndex <= 10 Then
                                lngDataIndex = clsRtm.WSMeasureText("A", Me.Font, False).Height * lngDataIndex + 2 * SystemInformation.FixedFrameBorderSize.Height
                            End If
                            .Height = lngDataIndex
                            .Visible = True
                            ' Unlike most branches, this one computes the new cursor before the
                            ' control is added to mControls.
                            lngLastLine = CalculateNewPosition(lngTop, ctrlAnzeige, lngStart, False)
                            mControls.Add(ctrlAnzeige)
                            mData(i).HashCode = Kennung(ctrlAnzeige)
                            AddHandler .TextChanged, AddressOf Control_TextChanged
                            AddHandler .Click, AddressOf Control_TextChanged
                            AddHandler .GotFocus, AddressOf Control_GotFocus
                            AddHandler .LostFocus, AddressOf Control_LostFocus
                        End With
                    ' Checkbox: the caption is split at the first "@" into box text and a small
                    ' note below it, like the link element, but the font gets no underline.
                    Case Declarations.assControlType.eChkBox            '\\ 32 =============================
                        ' ---------------------------------------------------------------------------
                        ' Checkbox
                        ' ---------------------------------------------------------------------------
                        ctrlAnzeige = New CheckBox
                        With CType(ctrlAnzeige, CheckBox)
                            .Name = CType(i, String)
                            .Parent = Me.picControls
                            .TabStop = True
                            .TabIndex = mTabCounter
                            ' Ersetzung für Länder-Tabs:  @LC@TEXT@cx@cy
                            strText = aUnit.Caption
                            k = InStr(strText, "@")
                            If k > 0 Then
                                strResult = Mid(strText, k + 1)
                                strText = Strings.Left(strText, k - 1)
                            Else
                                strResult = Nothing
                            End If
                            .Text = strText
                            If thisFont Is Nothing Then
                                .Font = CustomFont(.Font, strFormatString)
                            Else
                                .Font = thisFont
                            End If
                            mMaxWidth(i) = clsRtm.OptimalSize(ctrlAnzeige, Nothing).Width
                            mMinWidth(i) = mMaxWidth(i)
                            If aUnit.SameLine AndAlso i > 1 Then
                                lngStart = lngLastLine
                                lngLastLine = ctrlLast.Top
                            End If
                            .Location = New System.Drawing.Point(intLeft, lngTop)
                            ' A control shorter than its font is grown to the font height before
                            ' the UseHeight multiplier is applied.
                            If Not .Font.Height <= .Height Then .Height = .Font.Height
                            If aUnit.UseWidth > STEPWIDTH Then
                                .Width = aUnit.UseWidth
                            Else
                                CType(ctrlAnzeige, Windows.Forms.CheckBox).AutoSize = True
                            End If
                            k = aUnit.UseHeight
                            If k > 0 Then
                                If k < 10 Then
                                    .Height = .Height * k
                                Else
                                    .Height = k
                                End If
                            End If
                            .Visible = True
                            lngLastLine = CalculateNewPosition(lngTop, ctrlAnzeige, lngStart, False)
                            ' If the caption carried "@" text, it becomes a small label under the
                            ' checkbox, and the cursor then moves below that label.
                            If Len(strResult) > 0 Then
                                'Ansonsten als Label erzeugen
                                lngLastLine = Me.CreateLabel(strResult, lngLastLine - clsCommon.ABSTAND, intLeft + 6 * clsCommon.ABSTAND, .Width, Me.picControls, CustomFont(picControls.Font, "/FontSize:75%"), .Enabled, False, Nothing)
                            End If
                            AddHandler .Click, AddressOf Control_TextChanged
                            AddHandler .GotFocus, AddressOf Control_GotFocus
                            AddHandler .LostFocus, AddressOf Control_LostFocus
                            .Enabled = aUnit.Enabled
                        End With
                        mControls.Add(ctrlAnzeige)
                        mData(i).HashCode = Kennung(ctrlAnzeige)
                        ' ########## Type of Control ##########
                    Case Declarations.assControlType.eOptionButton      '\\ 8 ===========================
                        ' ---------------------------------------------------------------------------
                        ' Radiobutton
                        ' ---------------------------------------------------------------------------
                        '-Seit 10.09.2010: Vermeiden des | am Ende
                        If aUnit.Caption.EndsWith("|") Then
                            aUnit.Caption = Strings.Left(aUnit.Caption, Len(aUnit.Caption) - 1)
                        End If
                        If Len(aUnit.Caption) > 0 Then
                            Dim strLine() As String
                            ' Caption format "Title~A|B|C": the text before "~" becomes the frame
                            ' title and the rest is split on "|" into option texts. "Title~A|B|"
                            ' gives the title "Title" and the options "A" and "B". Without "~" the
                            ' frame has no title.
                            If InStr(aUnit.Caption, "~") > 0 Then
                                strText = Strings.Left(aUnit.Caption, InStr(aUnit.Caption, "~") - 1)
                                strResult = Mid(aUnit.Caption, Len(strText) + 2)
                            Else
                                strText = Nothing
                                strResult = aUnit.Caption
                            End If
                            strLine = Split(strResult, "|")
                            ' option: mit Rahmen:
                            Dim newGroup As New GroupBox
                            With newGroup
                                ' A frame title is shown at 75% font size. Without a title the
                                ' group keeps the default font.
                                If Len(strText) > 0 Then
                                    .Font = Me.CustomFont(Me.Font, "/FontSize:75%")
                                End If
                                If aUnit.SameLine Then
                                    .Anchor = AnchorStyles.Top Or AnchorStyles.Right
                                Else
                                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                                End If
                                .Parent = Me.picControls
                                ' The group takes a tab index of its own and advances mTabCounter
                                ' here, and the shared code after the Select advances it again. An
                                ' option group therefore uses two tab numbers.
                                .TabIndex = mTabCounter
                                mTabCounter += 1
                                .Enabled = (aUnit.Enabled)
                                .Text = strText
                                If aUnit.SameLine AndAlso i > 1 Then
                                    lngStart = lngLastLine
                                    lngLastLine = lngTop
                                End If
                                .Location = New System.Drawing.Point(intLeft, lngTop)
                                ' Width: above STEPWIDTH it is pixels, a positive value up to
                                ' STEPWIDTH is a percentage of the list width, and 0 or a negative
                                ' value reaches to the right limit minus 4 * ABSTAND.
                                If aUnit.UseWidth > STEPWIDTH Then
                                    .Width = aUnit.UseWidth
                                Else
                                    If aUnit.UseWidth > 0 Then
                                        .Width = CInt(lngListLength * aUnit.UseWidth * 0.01)
                                    Else
                                        .Width = lngListLength - intLeft - 4 * clsCommon.ABSTAND
                                    End If
                                End If

                                .Visible = True
                                .SetAssIndex(i)
                                AddHandler .GotFocus, AddressOf Control_GotFocus
                                AddHandler .LostFocus, AddressOf Control_LostFocus
                                AddHandler .Resize, AddressOf Option_Resize
                            End With

                            ' The option buttons are created inside the group from the split
                            ' texts, laid out in Columns columns and enabled as the element is.
                            ' The cursor is computed only after that, from the filled group.
                            Me.CreateOptButtons(newGroup, strLine, i, aUnit.Columns, aUnit.Enabled)
                            lngLastLine = CalculateNewPosition(lngTop, newGroup, lngStart, False)
                            ctrlAnzeige = newGroup
                            If mUseHelpControl Then
                                ctrlAnzeige.SetHilfe(aUnit.Hilfe)
                            End If
                        End If
                    ' The data grid fills the container from this row down to ABSTAND above the
                    ' bottom and is anchored on all sides. The cursor is left unchanged after it.
                    Case Declarations.assControlType.eDatengrid ' \\ 16
                        ' ---------------------------------------------------------------------------
                        ' Datengrid
                        ' ---------------------------------------------------------------------------
                        ctrlAnzeige = New wsGrid
                        With CType(ctrlAnzeige, wsGrid)
                            .Name = CType(i, String)
                            .Parent = Me.picControls
                            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                            If .Visible = True Then
                                If thisFont Is Nothing Then
                                    .Font = CustomFont(.Font, strFormatString)
                                Else
                                    .Font = thisFont
                                End If
                                .Location = New System.Drawing.Point(intLeft, lngTop)
                                .Height = picControls.ClientRectangle.Height - lngTop - clsCommon.ABSTAND
                                .Width = lngListLength - intLeft
                                ' A non-empty Result is passed to GeheZu before the data is shown.
                                ' Data must be a clsWSDB or Nothing, because the cast otherwise
                                ' throws.
                                If Len(aUnit.Result) > 0 Then
                                    .GeheZu(aUnit.Result, False)
                                End If
                                .Show(CType(aUnit.Data, clsWSDB))
                                .Visible = True
                                AddHandler .Click, AddressOf Control_Click
                            End If
                        End With
                        mControls.Add(ctrlAnzeige)
                        mData(i).HashCode = Kennung(ctrlAnzeige)

                        ' ########## Type of Control ##########
                    Case Declarations.assControlType.eComboBox, Declarations.assControlType.eComboEdit '\\ 176
                        ' ---------------------------------------------------------------------------
                        ' Combobox
                        ' ---------------------------------------------------------------------------
                        ctrlAnzeige = New Windows.Forms.ComboBox
                        With CType(ctrlAnzeige, Windows.Forms.ComboBox)
                            If mUseHelpControl Then
                                .SetHilfe(aUnit.Hilfe)
                            End If

                            .Name = CType(i, String)
                            If aUnit.TypeOfControl = Declarations.assControlType.eComboEdit Then
                                .DropDownStyle = ComboBoxStyle.DropDown
                                If mData(i).Data IsNot Nothing Then
                                    .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                                End If

                            Else
                                .DropDownStyle = ComboBoxStyle.DropDownList
                            End If

                            .Parent = Me.picControls
                            .TabStop = True
                            .TabIndex = mTabCounter
                            .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                            ToolTip.SetToolTip(ctrlAnzeige, aUnit.TooltipText)
                            If thisFont Is Nothing Then
                                .Font = CustomFont(.Font, strFormatString)
                            Else
                                .Font = thisFont
                            End If
                            ' CreateCaption places the caption for the combo and returns the left
                            ' edge where the combo itself starts.
                            intLeft = CreateCaption(aUnit.Caption, lngTop, intLeft, aUnit.TitleWidth, ctrlAnzeige)
                            .Location = New System.Drawing.Point(intLeft, lngTop)
                            If aUnit.UseWidth > STEPWIDTH Then
                                .Width = aUnit.UseWidth
                            Else
                                .Width = lngListLength - intLeft
                                .Anchor = .Anchor Or AnchorStyles.Right
                            End If
                            .Visible = True
                            lngLastLine = CalculateNewPosition(lngTop, ctrlAnzeige, lngStart, False)

                            AddHandler .TextChanged, AddressOf Control_TextChanged
                            AddHandler .SelectedIndexChanged, AddressOf Control_TextChanged
                            AddHandler .GotFocus, AddressOf Control_GotFocus
                            AddHandler .LostFocus, AddressOf Control_LostFocus
                            mControls.Add(ctrlAnzeige)
                            mData(i).HashCode = Kennung(ctrlAnzeige)

                            ' NEU 21.05.2008:
                            Dim addFunc As Boolean = False
                            ' If CreateFunktion returns an extra function control, the combo gives
                            ' up that control's width plus ABSTAND, and the function control sits
                            ' just right of it at the same height. For example, a combo at Left
                            ' 100 and Width 300 with a 24-wide function control shrinks to 276 -
                            ' ABSTAND.
                            Dim aFunction As Control = CreateFunktion(i, addFunc)
                            If aFunction IsNot Nothing Then
                                .Width = .Width - aFunction.Width - clsCommon.ABSTAND
                                aFunction.Location = New System.Drawing.Point(.Left + .Width + clsCommon.ScreenX, lngTop)
                                aFunction.Height = .Height
                                mData(i).FunktionHashCode = Kennung(aFunction)
                            End If
                        End With
                    ' IntegralHeight is turned off so that the list takes exactly the height
                    ' computed below and is not rounded to whole rows.
                    Case Declarations.assControlType.eListBox, Declarations.assControlType.eListChecked '\\ 4 & 256 ===========================
                        ' ---------------------------------------------------------------------------
                        ' Listbox und CheckedListBox
                        ' ---------------------------------------------------------------------------
                        If aUnit.TypeOfControl = Declarations.assControlType.eListBox Then
                            ctrlAnzeige = New ListBox
                            CType(ctrlAnzeige, ListBox).IntegralHeight = False
                        Else
                            ctrlAnzeige = New CheckedListBox
                            CType(ctrlAnzeige, CheckedListBox).IntegralHeight = False
                        End If
                        With ctrlAnzeige '
                            If mUseHelpControl Then
                                .SetHilfe(aUnit.Hilfe)
                            End If
                            .Name = CType(i, String)
                            .Parent = Me.picControls
                            .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                            .TabStop = True
                            .TabIndex = mTabCounter
                            If thisFont Is Nothing Then
                                .Font = CustomFont(.Font, strFormatString)
                            Else
                                .Font = thisFont
                            End If
                            ' TitleWidth
                            intLeft = CreateCaption(aUnit.Caption, lngTop, intLeft, aUnit.TitleWidth, ctrlAnzeige)
                            .Location = New System.Drawing.Point(intLeft, lngTop)
                            If aUnit.SameLine Then
                                lngStart = lngLastLine
                                lngLastLine = lngTop
                            End If
                            ' A UseWidth above 10 is pixels, and 0 or a negative value reaches to
                            ' the right limit. Values 1 to 10 are tenths of the free width, using
                            ' integer division: 400 free pixels with UseWidth 3 give 120.
                            If aUnit.UseWidth > 10 Then
                                .Width = aUnit.UseWidth
                            Else
                                If aUnit.UseWidth > 10 Then
                                    .Width = lngListLength - intLeft
                                Else
                                    If aUnit.UseWidth <= 0 Then
                                        .Width = lngListLength - intLeft
                                    Else
                                        .Width = ((lngListLength - intLeft) * aUnit.UseWidth) \ 10
                                    End If
                                End If
                                If aUnit.SameLine Then
                                    .Anchor = AnchorStyles.Top Or AnchorStyles.Right
                                Else
                                    .Anchor = .Anchor Or AnchorStyles.Right
                                End If
                            End If
                            ' Row height is the text height of "A", plus 2 for a checked list
                            ' because of its check boxes.
                            lngPos = clsRtm.WSMeasureText("A", .Font, False).Height
                            If aUnit.TypeOfControl = Declarations.assControlType.eListChecked Then
                                lngPos += 2
                            End If

                            lngDataIndex = 0
                            ' If Data is an array with bounds, its element count becomes the
                            ' default row count. Otherwise the count stays 0.
                            If IsArray(aUnit.Data) AndAlso clsRtm.IsBound(CType(aUnit.Data, Array)) Then
                                lngDataIndex = UBound(CType(aUnit.Data, Array)) + 1
                            End If
                            ' When the list top reaches past the container, the height falls
                            ' back to one text line.
                            If aUnit.UseHeight < 0 Then
                                If picControls.ClientRectangle.Height - lngTop > 0 Then
                                    .Height = picControls.ClientRectangle.Height - lngTop - clsCommon.ABSTAND
                                Else
                                    .Height = clsRtm.WSMeasureText("A", .Font, False).Height
                                End If
                                .Anchor = .Anchor Or AnchorStyles.Bottom Or AnchorStyles.Right
                            Else
                                ' UseHeight 1 shows one row per array element, and with no array
                                ' data the height is only the borders. Values 2 to 25 are an
                                ' explicit row count. Any other value gives 4 rows when there are
                                ' more than 6 items, or 2 rows otherwise.
                                If aUnit.UseHeight = 1 Then
                                    ' Höhe nach Anzahl der Einträge
                                ElseIf aUnit.UseHeight > 1 AndAlso aUnit.UseHeight <= 25 Then
                                    lngDataIndex = aUnit.UseHeight
                                ElseIf lngDataIndex > 6 Then
                                    lngDataIndex = 4  ' MinItems
                                Else
                                    lngDataIndex = 2  ' MinItems
                                End If
                                ' Height = rows * row height + two 3D borders. For example, 4 rows
                                ' of 15 give 60 plus the borders. A UseHeight larger than that
                                ' result is then taken as a pixel height instead.
                                .Height = (lngDataIndex * lngPos) + (2 * SystemInformation.Border3DSize.Height)
                                If aUnit.UseHeight > .Height Then
                                    .Height = aUnit.UseHeight
                                End If
                            End If
                            .Visible = True
                            AddHandler .Click, AddressOf Control_TextChanged
                            AddHandler .DoubleClick, AddressOf Control_DblClick
                            AddHandler .GotFocus, AddressOf Control_GotFocus
                            AddHandler .LostFocus, AddressOf Control_LostFocus
                        End With

                        lngLastLine = CalculateNewPosition(lngTop, ctrlAnzeige, lngStart, False)

                        mControls.Add(ctrlAnzeige)
                        mData(i).HashCode = Kennung(ctrlAnzeige)
                    ' Print editor. UseHeight 1 to 15 counts text lines plus 3D borders, a larger
                    ' value is pixels, and 0 or a negative value fills to the container bottom
                    ' with a bottom anchor.
                    Case Declarations.assControlType.ePrinter     '\\ 64 ======================================
                        ' ---------------------------------------------------------------------------
                        ' Unser neuer Druck-Editor
                        ' ---------------------------------------------------------------------------
                        ctrlAnzeige = New WsPrinter
                        Dim wsCtrl = CType(ctrlAnzeige, WsPrinter)
                        With wsCtrl
                            .Name = CType(i, String)
                            .Parent = Me.picControls
                            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                            If thisFont Is Nothing Then
                                .Font = CustomFont(.Font, strFormatString)
                            Else
                                .Font = thisFont
                            End If
                            .Location = New System.Drawing.Point(intLeft, lngTop)
                            .Width = lngListLength - intLeft
                            If aUnit.UseHeight > 0 Then
                                If aUnit.UseHeight <= 15 Then
                                    .Height = (clsRtm.WSMeasureText("A", .Font, False).Height * aUnit.UseHeight) + 2 * SystemInformation.Border3DSize.Height
                                Else
                                    .Height = aUnit.UseHeight
                                End If
                            Else
                                .Height = picControls.ClientRectangle.Height - lngTop - clsCommon.ABSTAND
                                .Anchor = .Anchor Or AnchorStyles.Bottom
                            End If

                            .TabStop = True
                            .TabIndex = mTabCounter
                            .Visible = True
                            ' This branch advances mTabCounter by itself as well, so the printer
                            ' control also uses two tab numbers.
                            mTabCounter += 1
                            ExtensionMethods.DoubleBuffered(wsCtrl, True)
                            ' Printer, tray, splitter, copy count, duplex and PDF settings are
                            ' copied from the element, and the element's flags decide whether the
                            ' duplex and PDF options are shown.
                            .DeviceName = mData(i).Druckername
                            .Schacht = mData(i).Schacht
                            .SplitterDistance = mData(i).SplitterDistance
                            .AnzahlDrucke = mData(i).AnzahlDrucke
                            .ShowAnzahl = True
                            .ShowDuplex = mData(i).AllowDuplex
                            .ShowPDFPrint = mData(i).AllowDokumentation
                            .Duplex = mData(i).Duplex
                            .PrintPDF = mData(i).Dokumentation


                            AddHandler wsCtrl.GotFocus, AddressOf Control_GotFocus
                            AddHandler wsCtrl.LostFocus, AddressOf Control_LostFocus
                        End With
                        lngLastLine = CalculateNewPosition(lngTop, ctrlAnzeige, lngStart, False)
                        mControls.Add(ctrlAnzeige)
                        mData(i).HashCode = Kennung(ctrlAnzeige)
                    ' Edit field. The AutoTab value is taken from Properties only when the key
                    ' exists. The null-conditional lookup treats missing Properties like a missing
                    ' key.
                    Case Declarations.assControlType.eEditField         '\\ &H80 =========================
                        ' ---------------------------------------------------------------------------
                        ' Edit Area
                        ' ---------------------------------------------------------------------------
                        ctrlAnzeige = New Editfield
                        Dim wsCtrl As Editfield = CType(ctrlAnzeige, Editfield)
                        If mUseHelpControl Then
                            wsCtrl.SetHilfe(mData(i).Hilfe)
                        End If
                        With CType(ctrlAnzeige, Editfield)
                            .Name = CType(i, String)
                            .Parent = Me.picControls
                            If mData(i).Properties?.Contains("AutoTab") Then
                                .AutoTab = CType(mData(i).Properties("AutoTab"), Boolean)
                            End If
                            If thisFont Is Nothing Then
                                .Font = CustomFont(.Font, strFormatString)
                            Else
                                .Font = thisFont
                            End If
                            .Location = New System.Drawing.Point(intLeft, lngTop)
                            ' Typ receives only the bits that aUnit.Typ shares with typDATUM. The
                            ' date rules apply when all of those bits are set.
                            .Typ = aUnit.Typ And Declarations.eEditfieldTypen.typDATUM
                            If .Typ = Declarations.eEditfieldTypen.typDATUM Then
                                With aUnit
                                    ' Date fields limit MaxLength: without decimals it must lie
                                    ' between 1 and 8 and is otherwise forced to 8. With decimals
                                    ' the limit is 3 + Decimals, so Decimals 2 caps it at 5.
                                    If .Decimals = 0 Then
                                        If .MaxLength < 1 OrElse .MaxLength > 8 Then
                                            .MaxLength = 8
                                        End If
                                    Else
                                        If .MaxLength < 1 OrElse .MaxLength > (3 + .Decimals) Then
                                            .MaxLength = (3 + .Decimals)
                                        End If
                                    End If
                                End With
                            End If
                            ' TitleWidth
                            If aUnit.TitleWidth = -2 Then
                                Dim longestText As String = clsRtm.OptText(aUnit.Caption)
                                .Width = clsRtm.WSMeasureText(longestText, .Font, False).Width + 2 * clsCommon.ABSTAND
                                .TitleWidth = .Width
                            ElseIf aUnit.TitleWidth > 0 Then
                                .Width = aUnit.TitleWidth
                                .TitleWidth = .Width
                            Else
                                If aUnit.TitleWidth = 0 Then
                                    If Len(aUnit.Caption) > 0 Then
                                        .Width = mEditTitleWidth
                                    Else
                                        .Width = 0
                                    End If
                                    .TitleWidth = .Width
                                End If
                            End If
                            ' --- End TitleWidth ---------------

                            lngPos = aUnit.MaxLength
                            ' Digit fields get the up-down setting, AutoSize and the decimal
                            ' places, and one extra character is counted for the width.
                            If aUnit.Typ = Declarations.eEditfieldTypen.typZIFFERN Then
                                .ShowUpDown = aUnit.ShowUpDown
                                .AutoSize = True
                                .Decimals = aUnit.Decimals
                                lngPos += 1
                            Else
                                .ShowUpDown = False
                            End If
                            ' Field width: above STEPWIDTH it is pixels. Otherwise, with a length
                            ' limit, a positive UseWidth gives chars * m9_Width + mW_Width +
                            ' caption width, so 5 chars with 7, 10 and 100 give 145. A negative
                            ' UseWidth spans the client width, and 0 gives chars * width of "W" +
                            ' mEditTitleWidth.
                            If aUnit.UseWidth > STEPWIDTH Then
                                lngWidth = aUnit.UseWidth
                            Else
                                If lngPos > 0 Then
                                    If aUnit.UseWidth > 0 Then
                                        lngWidth = lngPos * m9_Width + mW_Width + .TitleWidth
                                    Else
                                        If aUnit.Typ <> Declarations.eEditfieldTypen.typDATUM Then
                                            If aUnit.UseWidth < 0 Then
                                                .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                                                lngWidth = picControls.ClientRectangle.Width - clsCommon.ABSTAND
                                            Else
                                                lngWidth = lngPos * clsRtm.WSMeasureText("W", Me.Font, True).Width + mEditTitleWidth
                                            End If
                                        End If
                                    End If
                                Else
                                    ' Immer 0 bei breitem Datum-Feld. Verhindern, dass es SameLine ignoriert wird.
                                    lngWidth = 0
                                    If aUnit.UseWidth = 0 Then
                                        aUnit.UseWidth = -1
                                    End If
                                End If
                            End If
                            .TabStop = Not aUnit.NoTabstop
                            .TabIndex = mTabCounter
                            .Caption = aUnit.Caption

                            ' Die Settings reinsetzen:
                            .AutoSelect = aUnit.AutoSelect
                            .TitelAutoSize = aUnit.TitelAutoSize
                            ' For Typ values up to 3, bit 0 of Decimals switches capital letters
                            ' on. Higher types use Decimals as the number of decimal places.
                            If .Typ <= 3 Then
                                .Capitals = (aUnit.Decimals And 1) <> 0
                            Else
                                .Decimals = aUnit.Decimals
                            End If
                            .MaxLength = aUnit.MaxLength
                            .ReadOnly = aUnit.Locked
                            .Min = aUnit.Min
                            ' Max is set only when it is not below Min, so an inverted range
                            ' leaves the control's own maximum.
                            If aUnit.Max >= aUnit.Min Then
                                .Max = aUnit.Max
                            End If
                            ' Vertikale Anpassung
                            If aUnit.MaxLength > 0 AndAlso (.Typ = Declarations.eEditfieldTypen.typDATUM OrElse .Typ = Declarations.eEditfieldTypen.typZIFFERN OrElse .Typ = Declarations.eEditfieldTypen.typWERT) Then
                                .InhaltWidth = clsRtm.WSMeasureText("33.33.3333", Me.Font, False).Width
                                .Width = .TitleWidth + .InhaltWidth
                                .AutoSize = True
                            ElseIf lngWidth > 0 Then
                                .AutoSize = aUnit.AutoSize
                                .Width = lngWidth
                            End If

                            If aUnit.UseHeight > 0 Then
                                .Height = aUnit.UseHeight
                            End If
                            ' SameLine stores the old cursor in lngStart and moves the cursor up
                            ' to this row. Otherwise a positive UseTop sets the cursor to that
                            ' absolute offset from the origin.
                            If aUnit.SameLine AndAlso i > 1 Then
                                lngStart = lngLastLine
                                lngLastLine = lngTop
                            Else
                                If aUnit.UseTop > 0 Then
                                    lngLastLine = lngValue + aUnit.UseTop
                                End If
                            End If
                            .CueBanner = aUnit.Cuebanner
                            .Visible = True
                            .AutoSelect = aUnit.AutoSelect
                            ' Objekt geht bis zum rechten Rand:
                            If lngWidth = 0 Then
                                If aUnit.UseWidth < 0 Then
                                    .Width = lngListLength + 1 + aUnit.UseWidth
                                    .Anchor = .Anchor Or AnchorStyles.Right
                                ElseIf aUnit.UseWidth > 0 AndAlso aUnit.UseWidth < STEPWIDTH Then
                                    .Width = CInt(lngListLength * aUnit.UseWidth * 0.01)
                                    If aUnit.SameLine Then
                                        ' The first percentage-width SameLine field is remembered
                                        ' in mWatchCtrl and never replaced by later ones. Such
                                        ' fields are anchored top-right so that they move with the
                                        ' right edge.
                                        If mWatchCtrl Is Nothing Then
                                            mWatchCtrl = ctrlAnzeige
                                        End If
                                        .Anchor = AnchorStyles.Top Or AnchorStyles.Right
                                    Else
                                        .Anchor = .Anchor Or AnchorStyles.Right
                                    End If
                                Else
                                    If aUnit.SameLine Then
                                        .Anchor = AnchorStyles.Top
                                    End If
                                End If
                            End If
                            '############ NEU: AutoComplete; 07.08.2012 ###############
                            If aUnit.AutoCompleteData IsNot Nothing AndAlso aUnit.AutoCompleteData.Count > 0 Then
                                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                                .AutoCompleteSource = AutoCompleteSource.CustomSource
                                .AutoCompleteCustomSource = aUnit.AutoCompleteData
                            End If

                            ' ---------------------------------------------------------
                            ' Popupmenü im Ctrl andocken, falls vorhanden
                            ' ---------------------------------------------------------
                            If aUnit.CtrlPopupMenu IsNot Nothing AndAlso aUnit.IDCtrlPopupMenu > 0 Then
                                .ShortcutsEnabled = False ' mit STRG+C, V,X
                                InitContextMenu(mCtrlPopupMenu, aUnit.CtrlPopupMenu)
                                .ContextMenuStrip = mCtrlPopupMenu
                            End If

                            ' ############ NEU: neue Erweiterung: 29.03.2010; NEU 12.06.2015
                            AddHandler .MouseDoubleClick, AddressOf Control_MouseDown
                            AddHandler .GotFocus, AddressOf Control_GotFocus
                            AddHandler .LostFocus, AddressOf Control_LostFocus
                            AddHandler .Click, AddressOf Control_Click
                            AddHandler .TextChanged, AddressOf Control_TextChanged
                            AddHandler .FKey, AddressOf Control_FKey
                            AddHandler .Validating, AddressOf Control_Validating
                            ' --------------------------------------------------------------------------------------------------------

                            mControls.Add(ctrlAnzeige)
                            mData(i).HashCode = Kennung(ctrlAnzeige)

                            ' -------------------------------------------------------------
                            ' Folgende Elemente werden generell an Control angehängt:
                            '    -> Funktions-Button für Kalender-Suche
                            ' -> Datum-Edit-Box, falls Decimals = 0
                            If .Typ = Declarations.eEditfieldTypen.typDATUM AndAlso .Decimals = 0 Then
                                ' Dann hier abfangen:
                                Dim aButton As System.Windows.Forms.Button = New System.Windows.Forms.Button
                                With aButton
                                    If ctrlAnzeige IsNot Nothing Then .Tag = Kennung(ctrlAnzeige)
                                    .Name = CType(i, String)
                                    .Parent = Me.picControls
                                    ' If the requested symbol font is not available, the created
                                    ' font reports a different family name, and the button falls
                                    ' back to its other text.
                                    .Font = New Font("WebDings", ctrlAnzeige.Font.Size)
                                    If UCase(.Font.Name) <> "WEBDINGS" Then
                                        Err.Clear()
                                        .Text = "2"
                                    Else
                                        .Text = "¦"
                                    End If
                                    .Location = New System.Drawing.Point(ctrlAnzeige.Right, lngTop)
                                    .Size = New Size(clsRtm.WSMeasureText(.Text, aButton.Font, False).Width, ctrlAnzeige.Height)
                                    .TabStop = False
                                    Me.ToolTip.SetToolTip(aButton, "Öffnet den Kalender zur Datumsauswahl")
                                    .Visible = (aUnit.Enabled AndAlso Not aUnit.Locked)
                                    AddHandler aButton.Click, AddressOf Funktion_Click
                                End With
                                ' The calendar button goes to cmdFunktion. Unlike the standard
                                ' function control, no FunktionHashCode is recorded for it.
                                cmdFunktion.Add(aButton)
                            Else
                                ' Standardfunktion
                                Dim isDBConnected As Boolean
                                ' The standard function control is placed at the field's right
                                ' edge with the field's height, and isDBConnected is copied to
                                ' DBConnected.
                                Dim ctrlFunk = CreateFunktion(i, isDBConnected)
                                If ctrlFunk IsNot Nothing Then
                                    ' Neue Eigenschaft, um festzustellen,
                                    ' ob das Feld mit DB-Anbindung versehen ist.
                                    .DBConnected = isDBConnected

                                    ctrlFunk.Location = New System.Drawing.Point(ctrlAnzeige.Right, lngTop)
                                    ctrlFunk.Height = ctrlAnzeige.Height
                                    ' Weiter
                                    mData(i).FunktionHashCode = Kennung(ctrlFunk)
                                End If
                            End If
                        End With
                        ' Wieder oberhalb!
                        lngLastLine = CalculateNewPosition(lngTop, ctrlAnzeige, lngStart, mData(i).SameLine)
                    Case Declarations.assControlType.eMehrzeiligesTextfeld, Declarations.assControlType.eRTFLabel '\\ 96 / 512 =======================================
                        ' ---------------------------------------------------------------------------
                        ' mehrzeiliger Text / Editor / RTF-Label
                        ' -----------------------------------------
                        btnClick = (intLeft = 0)
                        ctrlAnzeige = New ExtendedRichTextBox
                        ' A help-control element stores its own index in mThisIsHelp and switches
                        ' help mode on. From then on, this element and the following ones get
                        ' SetHilfe calls, while elements built earlier do not.
                        If aUnit.UseAsHelpControl Then
                            mThisIsHelp = i
                            mUseHelpControl = True
                        End If

                        With CType(ctrlAnzeige, ExtendedRichTextBox)
                            'Neu 28.8.12
                            If aUnit.TypeOfControl = Declarations.assControlType.eMehrzeiligesTextfeld Then
                                ' Menüs, falls gegeben, andocken
                                If aUnit.CtrlPopupMenu IsNot Nothing AndAlso aUnit.IDCtrlPopupMenu > 0 Then
                                    .ShortcutsEnabled = False ' mit STRG+C, V,X
                                    InitContextMenu(mCtrlPopupMenu, aUnit.CtrlPopupMenu)
                                    .ContextMenuStrip = mCtrlPopupMenu
                                    AddHandler .MouseDown, AddressOf Control_MouseDown
                                End If
                            End If
                            If mUseHelpControl Then
                                .SetHilfe(aUnit.Hilfe)
                            End If
                            .Name = CType(i, String)
                            .Parent = Me.picControls
                            ' Only the editable multi-line type takes part in tab navigation. The
                            ' RTF label is read-only and borderless, with a light-yellow
                            ' background in help mode or the form's background otherwise.
                            .TabStop = (aUnit.TypeOfControl = Declarations.assControlType.eMehrzeiligesTextfeld)
                            .TabIndex = mTabCounter
                            .MaxLength = aUnit.MaxLength
                            ' NEU: Property WordWrap (Abfragen):
                            If mData(i).Properties IsNot Nothing AndAlso mData(i).Properties.Contains("WordWrap") Then
                                .WordWrap = CType(mData(i).Properties("WordWrap"), Boolean)
                            End If

                            ' Option: ReadOnly / Labeldarstellung!
                            If aUnit.TypeOfControl = Declarations.assControlType.eRTFLabel Then
                                .ReadOnly = True
                                .BorderStyle = BorderStyle.None
                                If mUseHelpControl Then
                                    .BackColor = Color.LightYellow
                                Else
                                    .BackColor = Me.BackColor
                                End If
                            Else
                                .ReadOnly = aUnit.Locked
                            End If
                            ' The height follows the same code as the Yes/No element: negative
                            ' fills to the bottom, 0 keeps the default, 11 up to STEPWIDTH - 1 is
                            ' a percentage of the client height, 1 to 10 counts lines, and larger
                            ' values are pixels.
                            lngDataIndex = aUnit.UseHeight
                            If lngDataIndex < 0 Then
                                lngDataIndex = picControls.ClientRectangle.Height - clsCommon.ABSTAND - lngTop
                                .Anchor = .Anchor Or AnchorStyles.Bottom
                            ElseIf lngDataIndex = 0 Then
                                lngDataIndex = .Height
                            ElseIf lngDataIndex < STEPWIDTH AndAlso lngDataIndex > 10 Then
                                lngDataIndex = CInt(picControls.ClientRectangle.Height * lngDataIndex * 0.01)
                            ElseIf lngDataIndex <= 10 Then
                                lngDataIndex = clsRtm.WSMeasureText("A", Me.Font, False).Height * lngDataIndex + 2 * SystemInformation.FixedFrameBorderSize.Height
                            End If

                            '**** Caption **************************************************************
                            intLeft = CreateCaption(aUnit.Caption, lngTop, intLeft, aUnit.TitleWidth, ctrlAnzeige)
                            ' -----------------------------------------------------------------------

                            lngPos = aUnit.UseWidth
                            ' A UseWidth of 0 or below reaches to the right limit. Any positive
                            ' value is taken as pixels.
                            If lngPos <= 0 Then
                                lngPos = lngListLength - intLeft
                            End If
                            .Location = New System.Drawing.Point(intLeft, lngTop)
                            .Width = lngPos
                            .Height = lngDataIndex
                            'Anchor Top
                            .Anchor = .Anchor Or AnchorStyles.Right
                            .Visible = True
                            ' Content is loaded before the TextChanged handler is attached, so
                            ' loading it raises no change event. Mono's RichTextBox takes no Nothing.
                            If aUnit.Result IsNot Nothing Then .RTF = aUnit.Result
                            AddHandler .TextChanged, AddressOf Control_TextChanged
                            AddHandler .GotFocus, AddressOf Control_GotFocus
                            AddHandler .LostFocus, AddressOf Control_LostFocus
                            ' When the control's Tag holds a wsLabel, that label is given a fixed
                            ' size, anchored top-left and aligned middle-left.
                            If .Tag IsNot Nothing Then
                                If TypeOf .Tag Is wsLabel Then
                                    With CType(.Tag, wsLabel)
                                        .AutoSize = False
                                        .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                                        .TextAlign = ContentAlignment.MiddleLeft
                                    End With
                                End If
                            End If
                        End With

                        lngLastLine = CalculateNewPosition(lngTop, ctrlAnzeige, lngStart, False)
                        mControls.Add(ctrlAnzeige)
                        mData(i).HashCode = Kennung(ctrlAnzeige)
                    ' Pictures create no control. Up to 5 get the numbers 1 to 5 in IndexInArray.
                    ' Every further picture shows a warning each time and keeps the IndexInArray
                    ' it already had.
                    Case Declarations.assControlType.ePicture     '\\ 128 ====================================
                        ' ---------------------------------------------------------------------------
                        ' Bild einfügen
                        ' ---------------------------------------------------------------------------
                        ' Für diesen Typ existiert kein Control
                        If mPicCount < 5 Then
                            mPicCount += 1
                            aUnit.IndexInArray = mPicCount
                            ' Ziel: wenn man die Box rauseditiert, dürfte es keine Ungleichheit nach sich ziehen.
                        Else
                            clsRtm.WSMsgBox("Nur " & 5 & " Bilder auf der Assistenten-Seite.", "Assistent", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning_Orange, Nothing)
                        End If
                    Case Declarations.assControlType.eRTF '\\ 192 =========================================
                        ' ---------------------------------------------------------------------------
                        ' RTF
                        ' ---------------------------------------------------------------------------
                        ' Falls eine Toolbar notwendig ist:
                        btnClick = (intLeft = 0)
                        ' An editable RTF element gets a toolbar. One toolbar, mThisToolbar, is
                        ' created once and reused for every RTF element. It spans the free width
                        ' at the current position, and lngTop moves below it so that the editor
                        ' starts under the toolbar.
                        If Not aUnit.Locked Then
                            If mThisToolbar Is Nothing Then
                                mThisToolbar = New wsRTFToolbar
                            End If
                            ' Ersteinmal floaten lassen.
                            With mThisToolbar
                                .Parent = Me.picControls
                                .Location = New System.Drawing.Point(intLeft, lngTop)
                                .IsRTF = True
                                .Visible = True
                                Dim lngSpace As Integer = lngListLength - intLeft
                                .Width = lngSpace
                                ' und auch den nächsten freien Top-Wert erhöhen.
                                ' Erhöhung nach unten:
                                lngTop = lngTop + .Height + clsCommon.ABSTAND
                                .TabStop = False
                                .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                            End With
                        End If

                        ' Neue Instanz
                        ctrlAnzeige = New wsRTF
                        Dim wsCtrl As wsRTF = CType(ctrlAnzeige, wsRTF)
                        With wsCtrl
                            If mUseHelpControl Then
                                .SetHilfe(aUnit.Hilfe)
                            End If
                            .Name = CType(i, String)
                            .Parent = Me.picControls
                            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                            .TabStop = True
                            .TabIndex = mTabCounter
                            .MaxLength = aUnit.MaxLength
                            .ReadOnly = aUnit.Locked
                            ' Height: negative fills to ABSTAND above the container bottom, 0
                            ' keeps the default, and anything else is pixels. Width: 0 or below,
                            ' or wider than the free space, is clamped to the free width.
                            lngDataIndex = aUnit.UseHeight
                            If lngDataIndex < 0 Then
                                lngDataIndex = picControls.ClientRectangle.Height - clsCommon.ABSTAND - lngTop
                            ElseIf lngDataIndex = 0 Then
                                lngDataIndex = .Height
                            End If
                            lngPos = aUnit.UseWidth
                            If lngPos <= 0 OrElse lngPos > lngListLength - intLeft Then
                                lngPos = lngListLength - intLeft
                            End If
                            .Width = lngPos
                            .Location = New System.Drawing.Point(intLeft, lngTop)
                            .Dock = If(aUnit.Dock = DockStyle.None, aUnit.Dock, If(Elemente = 1, DockStyle.Fill, DockStyle.None))
                            .Visible = True
                            ' The result text is loaded through the indexed Text property in its
                            ' NormalerText mode.
                            wsCtrl.Text(wsRTF.eTextRueckgabe.NormalerText) = aUnit.Result
                            AddHandler .GotFocus, AddressOf Control_GotFocus
                            AddHandler .LostFocus, AddressOf Control_LostFocus
                            AddHandler .TextChanged, AddressOf Control_TextChanged
                            AddHandler .Click, AddressOf Control_Click
                        End With
                        lngLastLine = CalculateNewPosition(lngTop, ctrlAnzeige, lngStart, False)
                        mControls.Add(ctrlAnzeige)
                        mData(i).HashCode = Kennung(ctrlAnzeige)
                    Case Declarations.assControlType.eKalender          '\\ 2048 ======================
                        ' ---------------------------------------------------------------------------
                        ' Kalender-Control
                        ' ---------------------------------------------------------------------------
                        ctrlAnzeige = New wsCalendar
                        ' Bei Kalender wird eventl. mit User-Angabe in TitleWidth als
                        ' Kontrollbox anstelle eines Labels eingefügt.
                        ' Genau durch diese Angabe wird sie definiert:
                        intLeft = CreateCaption(aUnit.Caption, lngTop, intLeft, aUnit.TitleWidth, ctrlAnzeige)
                        ' The calendar's caption is placed first, and the returned left edge
                        ' positions the calendar.
                        With CType(ctrlAnzeige, wsCalendar)
                            .Sizeable = False
                            .Name = CType(i, String)
                            .Parent = Me.picControls
                            .TabStop = True
                            .TabIndex = mTabCounter
                            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                            ' Mod 8.8.2012: Übergabe als Terminkalender (z.B. Radiologie)
                            If aUnit.Data IsNot Nothing AndAlso TypeOf aUnit.Data Is clsTerminKalender Then
                                .TerminEvents = False
                                .Terminkalender = CType(aUnit.Data, clsTerminKalender)
                                .TerminEvents = (.Terminkalender IsNot Nothing)
                            End If
                            If thisFont Is Nothing Then
                                .Font = CustomFont(.Font, strFormatString)
                            Else
                                .Font = thisFont
                            End If
                            ' Labelauswertung für neue Positionierung
                            If aUnit.SameLine Then
                                lngStart = lngLastLine
                                lngLastLine = lngTop
                            End If
                            .Location = New System.Drawing.Point(intLeft, lngTop)

                            .Visible = True
                            .Text = aUnit.Result ' NEU 11.11.2015
                            AddHandler .TextChanged, AddressOf Control_TextChanged
                        End With
                        lngLastLine = CalculateNewPosition(lngTop, ctrlAnzeige, lngStart, False)
                        mControls.Add(ctrlAnzeige)
                        mData(i).HashCode = Kennung(ctrlAnzeige)
                        ' ########## Type of Control ##########
                    Case Declarations.assControlType.eProgressBar
                    Case Declarations.assControlType.eUniText
                End Select
                ' The element keeps a reference in Ctrl to whichever control was built for it.
                ' Nothing is written when no control was made.
                If ctrlAnzeige IsNot Nothing OrElse ctrlHelp IsNot Nothing Then
                    If ctrlHelp Is Nothing Then
                        aUnit.Ctrl = ctrlAnzeige
                    Else
                        aUnit.Ctrl = ctrlHelp
                        ctrlHelp.Enabled = aUnit.Enabled
                    End If
                End If
                If ctrlAnzeige IsNot Nothing Then
                    ' Tooltip einfügen:
                    strText = aUnit.TooltipText
                    ' A tooltip that starts with "@", is longer than 80 characters or contains a
                    ' carriage return has its leading "@" removed. The net effect is that a
                    ' leading "@" is never shown: "@Hint" displays as "Hint".
                    If Len(strText) > 0 Then
                        If Not (Strings.Left(strText, 1) <> "@" AndAlso Len(strText) <= 80) OrElse InStr(strText, vbCr) > 0 Then
                            If Strings.Left(strText, 1) = "@" Then
                                strText = Mid(strText, 2)
                            End If
                        End If
                        Me.ToolTip.SetToolTip(ctrlAnzeige, strText)
                    End If
                    ' Falls Funktionserkennung zur Validierung, hier Validator Control erzeugen:
                    strText = aUnit.Extensions
                    ' An "@0" section holds the validation rule for CreateValidator, cut off at
                    ' the next "@". For "@0rule@1" that gives "rule".
                    lngPos = InStr(strText, "@0")
                    If lngPos > 0 Then
                        strText = Mid(strText, lngPos + 2)
                        lngDataIndex = InStr(strText, "@")
                        If lngDataIndex > 0 Then
                            strText = Strings.Left(strText, lngDataIndex - 1)
                        End If

                        ' When the element also has "@1", the width of the function control at
                        ' position i in cmdFunktion is passed as an offset, but only if that index
                        ' exists. Otherwise the offset is 0.
                        If InStr(aUnit.Extensions, "@1") > 0 Then
                            If i < cmdFunktion.Count Then
                                lngPos = cmdFunktion(i).Width
                            Else
                                lngPos = 0
                            End If
                        Else
                            lngPos = 0
                        End If
                        CreateValidator(aUnit.Ctrl, strText, lngPos)
                    End If
                End If
                aUnit = Nothing

                If lngLastLine > lngMaxTop Then lngMaxTop = lngLastLine
                If ctrlAnzeige IsNot Nothing Then
                    If aLoop.SameLine Then
                        If ctrlLast IsNot Nothing Then
                            lngPos = ctrlLast.Left
                        End If
                    Else
                        lngPos = ctrlAnzeige.Left
                    End If

                    If lngPos > lngGroupWidth Then lngGroupWidth = lngPos
                    ' Auch eventuelle Größenangabe mitberücksichtigen!
                    If Not aLoop.UseWidth = 0 AndAlso aLoop.UseWidth <= STEPWIDTH Then
                        ' wir haben Prozentzahlangabe
                    Else
                        If aLoop.TypeOfControl = Declarations.assControlType.ePicture Then
                        Else
                            lngPos += ctrlAnzeige.Width
                        End If
                        If lngPos > lngGroupWidth Then lngGroupWidth = lngPos

                    End If
                    ' set first ctrl
                    If mFirstCtrl Is Nothing AndAlso aLoop.TypeOfControl <> Declarations.assControlType.eLabel OrElse aLoop.FirstControl Then
                        ' erstmal kein Label!
                        If ctrlHelp Is Nothing Then
                            mFirstCtrl = ctrlAnzeige
                        Else
                            mFirstCtrl = ctrlHelp
                        End If
                    End If
                    ' An explicit Dock on the element wins. Otherwise the control docks Fill only
                    ' when btnClick was set and the page has exactly one element.
                    ctrlAnzeige.Dock = If(aLoop.Dock <> DockStyle.None, aLoop.Dock, If(btnClick AndAlso mElemente = 1, DockStyle.Fill, DockStyle.None))
                    ' The built control and its original top become the reference for a following
                    ' SameLine element, and each built control uses one tab number.
                    ctrlLast = ctrlAnzeige
                    lngLastTop = intTop
                    ctrlAnzeige = Nothing
                    ctrlHelp = Nothing
                    mTabCounter += 1
                End If
            End If
        Next i
        ' Neu 7.1.2013: Variable
        Loading = False
        ctrlLast = Nothing
        ' The Back, Next and Cancel buttons get tab indices right after the highest one used by
        ' the page, so tabbing reaches them last.
        Me.CommandButton(WSButtons.ZurueckKnopf).TabIndex = mTabCounter
        Me.CommandButton(WSButtons.WeiterKnopf).TabIndex = mTabCounter + 1
        Me.CommandButton(WSButtons.CancelButton).TabIndex = mTabCounter + 2
    End Sub

End Class
