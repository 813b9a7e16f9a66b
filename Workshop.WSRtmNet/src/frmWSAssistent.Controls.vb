' Builds the wizard's radio-button groups, function buttons and caption labels at run time, and
' routes their clicks, focus changes, function keys and validation back to the element table
' mData. Each element is found either from the number that clsRtm.IntVal reads out of a control's
' Name or from Kennung/HashCode through FindData. Most handlers call BuildResult before raising
' the form's events and SetResult after them. Funktion_Click, reached from a function button or
' from F3/F9 in an edit field, opens a calendar, a folder or file dialog, or a database lookup
' that fills other elements. Several handlers set a Boolean field while they run, so a nested call
' returns at once.
Imports System.ComponentModel

Partial Public Class frmWSAssistent
    Inherits WSFormUC

#Region "CreateControls"

#Region "CreateOptButtons"
    ''' <summary>
    ''' Lays out one radio button per Caption entry inside ThisContainer, in Spalten columns of
    ''' equal width b1. Prefixes change how an entry is placed: "+" forces a new row, "/" jumps
    ''' toward the next row, text after "@" becomes a description, and "#" disables that button.
    ''' Afterwards the group's option range is in OptVon..OptBis, its widest button is in
    ''' mMaxWidth(Index), and the container is as tall as its lowest control.
    ''' </summary>
    Private Sub CreateOptButtons(ByVal ThisContainer As Control, ByRef Caption() As String, ByVal Index As Integer, ByVal Spalten As Integer, ByVal Enabled As Boolean)

        Dim i As Integer, a As Integer, b As Integer, c As Integer, t As String
        Dim r As Integer, MaxReihen As Integer, j As Integer = 0, Zeile As Integer = 0, Spalte As Integer = 0
        Dim b1 As Integer
        Dim rbCtrl As RadioButton = Nothing
        Dim YEnd As Integer
        Dim NextY As Integer = 0
        Dim FirstY As Integer
        Dim ts As String

        ' Nothing is created for an array that clsRtm.IsBound rejects, and a column count of 0 is
        ' treated as one column.
        If Not clsRtm.IsBound(Caption) Then Exit Sub
        If Spalten = 0 Then Spalten = 1

        ' MaxReihen is the last index, not the count: four captions give 3.
        MaxReihen = UBound(Caption)
        'Abstand von oben vom Fenster
        If Len(ThisContainer.Text) > 0 Then
            ' When the container shows its own text, the first row starts below it, at the
            ' measured text height plus one ABSTAND.
            j = clsRtm.WSMeasureText(ThisContainer.Text, ThisContainer.Font, False).Height + clsCommon.ABSTAND
        End If

        'Abstand vom linken Rand
        a = 2 * clsCommon.ABSTAND
        Zeile = 1

        'Breite Einer Spalte
        b1 = (ThisContainer.Width - 2 * a) \ Spalten
        ' r is the number of rows per column, e.g. seven captions (MaxReihen 6) in 3 columns give
        ' r = 1 + 6 \ 3 = 3.
        r = 1 + MaxReihen \ Spalten

        ' The group claims the next block of option numbers: with mOptionCounter at 10 and four
        ' captions, OptVon = 11 and OptBis = 14. The loop advances mOptionCounter once per button,
        ' so the next group continues after 14.
        mData(Index).OptVon = mOptionCounter + 1
        mData(Index).OptBis = mOptionCounter + 1 + MaxReihen

        'Controls erzeugen
        For i = 0 To MaxReihen

            t = Caption(i)
            'Neue Zeile erzeugen?
            If i > 0 Then
                ' Only checked from the second caption on, so a "+" on the first caption stays in
                ' its text.
                If Strings.Left(t, 1) = "+" Then
                    'setzt neue Zeile voraus, wenn das erste Zeichen ein + ist
                    j = CalculateNewPosition(j, rbCtrl, 0, False)
                    t = Mid(t, 2)
                End If
            End If

            If Spalten > 1 Then
                ' "/" is only recognised with more than one column. It sets the counter to r, so
                ' the increment below starts a new row whenever r + 1 exceeds Spalten.
                If Strings.Left(t, 1) = "/" Then
                    'setzt neue Spalte voraus, wenn das erste Zeichen ein / ist
                    Spalte = r
                    t = Mid(t, 2)
                End If
            End If
            ' Spalte is 1-based after this increment, and wraps back to 1 below.
            Spalte = Spalte + 1

            'Sollte in der laufenden Zeile noch eine größere Höhe stehen verwenden
            If j > NextY Then NextY = j
            'Wenn nötig eine neue Zeile beginnen
            If Spalte > Spalten Then
                ' A new row starts at the left margin and at YEnd, the lowest bottom seen so far,
                ' so it clears every earlier button and description label.
                Spalte = 1
                j = YEnd
                a = 2 * clsCommon.ABSTAND
            End If

            'Tooltip?
            c = InStr(t, "@")
            ' Example: "Ja@immer" gives the button text "Ja" and the description "immer".
            If c > 0 Then
                ts = Mid(t, c + 1)
                t = Strings.Left(t, c - 1)
            Else
                ' Without "@" there is no tooltip and no description label for this button.
                ts = Nothing
            End If
            mOptionCounter += 1
            rbCtrl = New RadioButton
            ' Only the first button of the first group built is remembered as mFirstCtrl.
            If i = 0 AndAlso mFirstCtrl Is Nothing Then mFirstCtrl = rbCtrl

            With rbCtrl
                ' The button uses the container's font only when its size equals the form's;
                ' otherwise it gets a new font with the form's name and size.
                If ThisContainer.Font.Size = Font.Size Then
                    .Font = ThisContainer.Font
                Else
                    '12-09-2012
                    .Font = New Font(Me.Font.Name, Me.Font.Size)
                End If

                ' A "#" anywhere in the caption disables just this button, whatever Enabled says,
                ' and every "#" is removed from the text.
                If InStr(1, t, "#") > 0 Then
                    .Enabled = False
                    t = Replace(t, "#", Nothing)
                Else
                    .Enabled = Enabled
                End If

                .Text = t
                If i = 0 Then
                    ' When the container had no text, the first row starts one text height down.
                    If j = 0 Then j = clsRtm.WSMeasureText(.Text, .Font, False).Height
                    FirstY = j
                End If
                ' The Name has the form "Index-i", e.g. "3-0". Handlers such as Control_GotFocus
                ' pass a Name through clsRtm.IntVal to get an element number.
                .Name = CStr(Index) + "-" + CStr(i)
                .Tag = CStr(Zeile)
                .TabStop = True
                .TabIndex = mTabCounter
                .AutoSize = True
                ' The size comes from clsRtm.OptimalSize after AutoSize is switched on, and its
                ' width feeds mMaxWidth.
                .Size = clsRtm.OptimalSize(rbCtrl, Nothing)

                b = .Size.Width
                If b > mMaxWidth(Index) Then
                    mMaxWidth(Index) = b
                End If

                ' x comes from a, which grows by one column width per button; y comes from j, the
                ' current row.
                .Location = New Point(a, j)
                .BackColor = ThisContainer.BackColor
                .ForeColor = ThisContainer.ForeColor
                .Visible = True

                .Checked = False
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                ' Tooltips are set only for multi-column groups, and ts may be Nothing here.
                If Spalten > 1 Then
                    ToolTip.SetToolTip(rbCtrl, ts)
                End If

                .Parent = ThisContainer
                .Parent.Controls.Add(rbCtrl)
                ' YEnd keeps the largest bottom edge, which later gives both the next row's top
                ' and the container height.
                c = CalculateNewPosition(j, rbCtrl, 0, False)
                If c > YEnd Then YEnd = c

                ' The description goes just under the button, indented by 6 * ABSTAND and one
                ' column wide, in a font scaled to 75 %. It is enabled like the button, and its
                ' bottom can raise YEnd further.
                If Len(ts) > 0 Then
                    c = CreateLabel(ts, c - clsCommon.ABSTAND, a + 6 * clsCommon.ABSTAND, b1, ThisContainer, CustomFont(rbCtrl.Font, "/FontSize:75%"), .Enabled, False, Nothing)
                    If c > YEnd Then YEnd = c
                End If

                a = a + b1
                ' Clicks go to Control_TextChanged, which raises AssChange for radio buttons.
                AddHandler rbCtrl.Click, AddressOf Control_TextChanged
            End With

            mTabCounter += 1
            mControls.Add(rbCtrl)
            ' The group takes its HashCode from its first button. FindData(Kennung(...)) lookups
            ' and the function button's Tag depend on it.
            If i = 0 Then mData(Index).HashCode = Kennung(rbCtrl)

            NextY = CalculateNewPosition(j, rbCtrl, 0, False)

        Next i

        'Breite des Rahmens bestimmen
        mMinWidth(Index) = mMaxWidth(Index)
        b = (mMinWidth(Index) + clsCommon.ABSTAND) * Spalten - clsCommon.ABSTAND
        ' The container is resized to end at the lowest control placed.
        ThisContainer.Height = YEnd

    End Sub
#End Region

#Region "CreateFunktion"
    Private Function CreateFunktion(ByVal Index As Integer, Optional ByRef DBConnected As Boolean = False) As Button
        Dim s As String, Modus As String
        Dim i As Integer, j As Integer
        Dim newButton As Button = Nothing
        s = mData(Index).Extensions
        If Len(s) > 0 Then
            i = InStr(s, "@1")
            If i > 0 Then
                DBConnected = True
                'Text anpassen
                j = InStr(i + 2, s, "@")
                If j > 0 Then
                    ' This keeps only the section between "@1" and the next "@". Turning "^" into
                    ' "@" afterwards lets that same character split off the tooltip below.
                    s = Mid(s, i + 2, j - i - 2)
                Else
                    s = Mid(s, i + 2)
                End If
                s = Replace(s, "^", "@")
                newButton = New Button
                With newButton
                    ' The Tag carries the element's HashCode, which Funktion_Click reads back with
                    ' clsRtm.IntVal to find the element.
                    .Tag = mData(Index).HashCode
                    .Parent = PicControls
                    j = InStr(s, "@")
                    If j > 0 Then
                        ToolTip.SetToolTip(newButton, Mid(s, j + 1))
                        s = Strings.Left(s, j - 1)
                    End If
                    ' Fewer than three ":" mean a glyph or dialog spec; three or more mean a
                    ' database query, shown with a fixed Marlett glyph. Funktion_Click makes the
                    ' same test to choose between dialogs and DataFromDB.
                    If clsRtm.Tally(s, ":", False) < 3 Then
                        ' With a two-character spec, the first letter picks the font (M, W or A,
                        ' any other letter keeps the default) and the second character is the
                        ' button text.
                        If Len(s) = 2 Then
                            Select Case UCase(Strings.Left(s, 1))
                                Case "M"
                                    .Font = New Font("Marlett", Me.Font.Size)
                                Case "W"
                                    .Font = New Font("WingDings", Me.Font.Size)
                                Case "A"
                                    .Font = New Font("Arial", Me.Font.Size)
                            End Select
                            .Text = Mid(s, 2)
                        Else
                            ' Otherwise the mode is the uppercased text before the first "|".
                            ' DIR/PATH show an ellipsis, and OPEN/LOAD/FILE/SAVE show a WingDings
                            ' character; any other mode leaves the text empty.
                            j = InStr(s, "|")
                            If j > 0 Then
                                Modus = Strings.Left(s, j - 1)
                            Else
                                Modus = s
                            End If
                            Modus = UCase(Modus)

                            Select Case Modus
                                Case "DIR", "PATH"
                                    .Font = New Font("Arial", Me.Font.Size)
                                    .Text = "…"
                                Case "OPEN", "LOAD", "FILE", "SAVE"
                                    .Font = New Font("WingDings", Me.Font.Size)
                                    If Modus = "SAVE" Then
                                        .Text = "<"
                                    Else
                                        .Text = "1"
                                    End If
                            End Select
                        End If
                    Else
                        .Text = "u"
                        .Font = New Font("Marlett", Me.Font.Size)
                    End If
                    j = clsRtm.WSMeasureText(.Text, .Font, False).Width
                    ' The width fits the measured text, falling back to 20 pixels when the text
                    ' measures 0, e.g. for an unknown mode.
                    If j = 0 Then j = 20
                    .Width = j
                    ' The button stays out of the tab order, and cmdFunktion keeps it with the
                    ' other function buttons.
                    .TabStop = False
                    .Visible = True
                    AddHandler .Click, AddressOf Funktion_Click
                End With
                cmdFunktion.Add(newButton)
            End If
        End If
        Return newButton
    End Function

#End Region

#Region "CreateCaption"
    ''' <summary>
    ''' Places a label for Caption at Top + 4 and returns the x where the next control may start.
    ''' That is Left plus the label width, or Left unchanged for an empty caption. Width -2 means
    ''' the measured width of clsRtm.OptText(Caption) plus 2 * ABSTAND; a positive value is used as
    ''' given; anything else uses mEditTitleWidth. Example: Left 10 and Width 120 return 130.
    ''' </summary>
    Private Function CreateCaption(ByRef Caption As String, ByVal Top As Integer, ByVal Left As Integer, ByVal Width As Integer, ByRef Ctrl As Control) As Integer
        Dim i As Integer

        If Len(Caption) > 0 Then
            If Width = -2 Then
                i = clsRtm.WSMeasureText(clsRtm.OptText(Caption), Ctrl.Font, False).Width + 2 * clsCommon.ABSTAND
            ElseIf Width > 0 Then
                i = Width
            ElseIf mEditTitleWidth > 0 Then
                i = mEditTitleWidth
            Else
                i = mEditTitleWidth
            End If

            '09.03.2015: Top+4
            CreateLabel(Caption, Top + 4, Left, i, Nothing, Ctrl.Font, True, False, Ctrl)

            Return Left + i
        Else
            Return Left
        End If

    End Function
#End Region

#End Region
#Region "Ereignisprozeduren"


    Private fm As Boolean
    ''' <summary>
    ''' Clicks on radio buttons (and calls from buttons) raise AssChange for the element found from
    ''' the sender, and button clicks run BuildResult first. Nothing happens while Loading is set.
    ''' </summary>
    Private Sub Control_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim Ctrl As Control
        Dim i As Integer

        ' The flag stays set until the end, so an AssChange handler that triggers this method
        ' again is ignored.
        If fm OrElse Loading Then Exit Sub
        fm = True
        Ctrl = sender
        '15-05-2008
        If TypeOf Ctrl Is Button Then
            BuildResult()
        End If
        i = FindData(Kennung(Ctrl))
        ' A found element raises AssChange when its RaiseEvents is set; radio buttons raise it in
        ' either case.
        If i > 0 Then
            If mData(i).RaiseEvents Then
                RaiseEvent AssChange(mAktuelleSeite, i)
            Else
                If TypeOf Ctrl Is RadioButton Then
                    RaiseEvent AssChange(mAktuelleSeite, i)
                End If
            End If
        Else
            'NEU 10/08/2005 (Kandidat für mehrseitige Blätter
            If TypeOf Ctrl Is RadioButton Then
                ' When Kennung finds no element, a radio button falls back to the number
                ' clsRtm.IntVal reads from its Name.
                i = clsRtm.IntVal(Ctrl.Name)
                If i > 0 Then
                    RaiseEvent AssChange(mAktuelleSeite, i)
                End If
            End If
        End If
        fm = False
    End Sub

    'TextBox/PictureBox/Editfield nRightFill FKey
    Private Sub Control_FKey(ByVal sender As Object, ByRef FKeyNumber As Integer)
        Dim E As Editfield
        Dim i4 As Integer

        ' Handles function keys from an Editfield. i4 is the element index that goes with the
        ' AssFKey event.
        If sender Is Nothing Then Exit Sub
        E = sender
        If E Is Nothing Then Exit Sub

        '09-12-2006: mData anstatt mData_iObject
        i4 = FindData(Kennung(E))

        ' F3 runs the database lookup in DB-connected fields; elsewhere it first tries a
        ' postal-code lookup and passes the key on only when none succeeds. F9 always runs
        ' Funktion_Click. Other keys raise AssFKey between BuildResult and SetResult.
        Select Case FKeyNumber
            Case 3 '05-12-2016
                If TypeOf E Is Editfield Then
                    If CType(E, Editfield).DBConnected Then
                        Funktion_Click(E, Nothing)
                    Else
                        If Not PLZOrt(E) Then
                            BuildResult()
                            RaiseEvent AssFKey(mAktuelleSeite, i4, FKeyNumber)
                            SetResult()
                        End If
                    End If
                End If
            Case 9
                'DB-Abfrage generieren
                Funktion_Click(E, Nothing)
            Case Else
                BuildResult()
                RaiseEvent AssFKey(mAktuelleSeite, i4, FKeyNumber)
                SetResult()
        End Select
    End Sub

    ''' <summary>
    ''' Returns the word that ends at the 1-based Position, trimmed; for empty or blank text, or
    ''' Position 0, it returns an empty string. Example: Text "ab cd ef" with Position 5 finds the
    ''' space at 3 and returns "cd". A space at Position moves it one left first, so a caret just
    ''' after a word still finds that word.
    ''' </summary>
    Private Function WortVorPosition(ByVal Text As String, ByVal Position As Integer) As String
        Dim i As Integer
        Dim strReturn As String = String.Empty

        If Len(Trim(Text)) > 0 Then
            If Position > 0 Then
                If Mid(Text, Position, 1) = " " Then Position = Position - 1
                i = InStrRev(Text, " ", Position)
                ' With no space before the word, InStrRev gives 0 and the word starts at character
                ' 1.
                strReturn = Trim(Mid(Text, i + 1, Position - i))
            End If
        End If
        Return strReturn
    End Function

    '31.03.2012 neu 
    Private Function PLZOrt(ByVal Ctrl As Editfield) As Boolean
        Dim s As String, Von As String
        Dim strOrt As String = String.Empty
        Dim strPLZ As String = String.Empty

        ' Only fields with MaxLength 0 or above 20 are tried. The caret offset SelStart +
        ' SelLength (0-based) equals the 1-based position of the character before the caret, which
        ' is what WortVorPosition expects.
        If Ctrl IsNot Nothing Then
            If Ctrl.MaxLength > 20 OrElse Ctrl.MaxLength = 0 Then
                On Error Resume Next

                Dim strVorgabe As String
                Dim Index As Integer
                Dim iPos As Integer = Ctrl.SelStart + Ctrl.SelLength
                Von = Ctrl.Text
                s = WortVorPosition(Von, iPos)
                strVorgabe = Nothing

                Index = FindData(Kennung(Ctrl))
                If Index > 0 Then
                    If mData(Index).TypeOfControl = Declarations.assControlType.eEditField Then
                        'Eventuell zwischen Strasse und Ort trennen und Editfeld füllen
                    End If
                End If

                ' On a match the whole field text becomes "PLZ Ort" and the method returns True,
                ' so the caller skips its own function-key handling.
                If clsPlzOrt.PLZOrt(s, strVorgabe, strPLZ, strOrt, Nothing, False) Then
                    'Name der Editfelder bereits bei Prüfsubs mitgeben...
                    '<PLZ> <Ort>
                    Ctrl.Text = strPLZ + " " + strOrt
                    Return True
                End If
                On Error GoTo 0
            End If
        End If
        Return False
    End Function


    ''' <summary>
    ''' When a GroupBox is resized, its radio buttons are spread again across D.Columns columns of
    ''' width tw = (w - 4 * ABSTAND) \ D.Columns. Only Left changes; the rows keep their vertical
    ''' positions.
    ''' </summary>
    Private Sub Option_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim CB As GroupBox
        Dim rb As RadioButton
        Dim w As Integer, l As Integer, Spalten As Integer
        Dim i As Integer, tw As Integer
        Dim D As AssDataExt

        If TypeOf sender Is GroupBox Then
            CB = sender
            w = CB.Width

            i = CB.GetAssIndex

            ' Index comes from the box's GetAssIndex and must lie in 1..mElemente.
            If i <= 0 OrElse i > mElemente Then Exit Sub
            D = mData(i)
            l = 2 * clsCommon.ABSTAND
            tw = (w - 2 * l) \ D.Columns

            Spalten = 0
            For Each c As Control In CB.Controls
                If TypeOf c Is RadioButton Then
                    rb = c
                    rb.Left = l
                    Spalten += 1
                    ' Buttons are visited in Controls order. After the last column, x returns to
                    ' the left margin for the next row.
                    If Spalten < D.Columns Then
                        l = l + tw
                    Else
                        Spalten = 0
                        l = 2 * clsCommon.ABSTAND
                    End If
                End If
            Next

        End If
    End Sub
    '26/10/2003 Richtiger DblClick statt 2 * Click
    Private fn As Boolean
    ''' <summary>
    ''' Raises AssControlDblClick between BuildResult and SetResult, only for elements with
    ''' RaiseEvents; the element number comes from the sender's Name.
    ''' </summary>
    Private Sub Control_DblClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim i As Integer

        If fn Then Exit Sub
        fn = True
        i = clsRtm.IntVal(CType(sender, Control).Name)
        If i < 0 OrElse i > UBound(mData) OrElse mData(i) Is Nothing Then
            ' The flag has to be cleared before this early exit, or every later double-click would
            ' be ignored.
            fn = False
            Exit Sub
        End If
        If mData(i).RaiseEvents Then
            BuildResult()
            RaiseEvent AssControlDblClick(mAktuelleSeite, i)
            SetResult()
        End If
        fn = False
    End Sub
    Private fo As Boolean
    ''' <summary>
    ''' For a link element without RaiseEvents, its Data is passed as a quoted "/URL:" argument to
    ''' WSStart.CallProgID and its Text becomes " - 1". Every other element raises AssControlClick.
    ''' Both paths run between BuildResult and SetResult.
    ''' </summary>
    Private Sub Control_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer
        If fo Then Exit Sub
        fo = True
        BuildResult()
        Index = clsRtm.IntVal(CType(sender, Control).Name)

        If mData(Index).TypeOfControl = Declarations.assControlType.eLink AndAlso Not mData(Index).RaiseEvents Then
            WSStart.CallProgID(53, """/URL:" & CStr(mData(Index).Data) & """")
            Text(Index) = " - 1"
        Else
            RaiseEvent AssControlClick(mAktuelleSeite, Index)
        End If
        SetResult()
        fo = False
    End Sub

    Private fp As Boolean
    Private Sub Control_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The toolbar is bound to a focused wsRTF even when the guard below blocks the AssGotFocus
        ' event.
        Select Case True
            Case TypeOf sender Is wsRTF
                If mThisToolbar IsNot Nothing Then
                    mThisToolbar.Textfeld = CType(sender, wsRTF)
                End If
            Case TypeOf sender Is ComboBox
        End Select


        If fp Then Exit Sub
        fp = True
        RaiseEvent AssGotFocus(mAktuelleSeite, clsRtm.IntVal(CType(sender, Control).Name))
        fp = False
    End Sub

    Private Sub Control_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)

        ' Only the right button shows mCtrlPopupMenu, at the click point, which is relative to the
        ' clicked control, and resets mSelectedCtrl to -1.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            mCtrlPopupMenu.Show(e.Location)
            mSelectedCtrl = -1
        End If

    End Sub


    Private fq As Boolean
    Private Sub Control_LostFocus(ByVal sender As Object, ByVal e As EventArgs)

        ' Mirrors Control_GotFocus: a wsRTF losing focus is detached from the toolbar before
        ' AssLostFocus is raised.
        Select Case True
            Case TypeOf sender Is wsRTF
                If mThisToolbar IsNot Nothing Then
                    mThisToolbar.Textfeld = Nothing
                End If
        End Select


        If fq Then Exit Sub
        fq = True
        RaiseEvent AssLostFocus(mAktuelleSeite, clsRtm.IntVal(CType(sender, Control).Name))
        fq = False

    End Sub
    Private Sub Control_Validating(ByVal sender As Object, ByVal e As CancelEventArgs)

        ' An Editfield whose caption contains "PLZ" in any case, after its first "&" is removed,
        ' gets the postal-code lookup on leaving. Validation is never cancelled.
        If TypeOf sender Is Editfield Then
            Dim EF As Editfield = CType(sender, Editfield)
            If Not String.IsNullOrEmpty(EF.Caption) Then
                If Replace(EF.Caption, "&", Nothing, 1, 1).ToUpper.Contains("PLZ") Then PLZOrt(EF)
            End If
        End If
    End Sub

    Private Sub Funktion_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim Extensions As String = String.Empty
        Dim index As Integer, ID As Integer = 0
        Dim i As Integer
        Dim xPos As Integer, yPos As Integer
        Dim d As String
        Dim Control As Control = Nothing
        Dim SourceControl As Control = Nothing
        Dim v() As String
        Dim w As Object = Nothing
        Dim iCtrl As Integer
        Dim oButton As Button
        '29.10.2012
        Dim D1 As AssDataExt = Nothing

        If TypeOf sender Is Button Then
            oButton = CType(sender, Button)
            iCtrl = clsRtm.IntVal(CType(sender, Button).Tag)
        ElseIf TypeOf sender Is Editfield Then
            iCtrl = Kennung(sender)
            oButton = FindButton(CType(sender, Editfield))
        Else
            Exit Sub
        End If

        index = FindData(iCtrl)

        ' Senders without a matching element are ignored.
        If index <= 0 Then Exit Sub

        D1 = mData(index)

        '12-02-2008
        SourceControl = FindControl(iCtrl, False)
        '29/10/2012
        'DateBox aufrufen, wenn Datumsfeld
        If D1.TypeOfControl = 0 AndAlso D1.Typ = Declarations.eEditfieldTypen.typDATUM Then
            '05-12-2008
            mKalenderReady = False
            ' mKalenderFeld records which element receives the picked date, and mKalenderReady
            ' stays False until the calendar is fully set up.
            mKalenderFeld = iCtrl

            With oButton
                xPos = .Left
                yPos = .Top
            End With

            If mCalendar Is Nothing Then mCalendar = New wsCalendar()
            With mCalendar
                .Text = SourceControl.Text
                .Font = Font

                'If this assistent has associated date
                If D1.Data IsNot Nothing Then
                    w = D1.Data
                    ' D1.Data only serves as the calendar's appointment source when it is a
                    ' clsTerminKalender.
                    If w IsNot Nothing AndAlso TypeOf w IsNot clsTerminKalender Then w = Nothing
                End If

                .Parent = PicControls
                '29.10.2012: Auch hier Terminevents abstellen
                .TerminEvents = False
                .Terminkalender = w
                '29.10.2012: Auch hier Terminevents einschalten
                .TerminEvents = w IsNot Nothing

                ' Keeps the calendar inside PicControls with an ABSTAND margin. Example: client
                ' height 400, calendar height 150 and yPos 300 move the top to 250 - ABSTAND.
                If yPos + .Height + clsCommon.ABSTAND > PicControls.ClientRectangle.Height Then
                    yPos = PicControls.ClientRectangle.Height - .Height - clsCommon.ABSTAND
                End If

                If xPos + .Width + clsCommon.ABSTAND > PicControls.ClientRectangle.Width Then
                    xPos = PicControls.ClientRectangle.Width - .Width - clsCommon.ABSTAND
                End If

                ' After clamping, the calendar is shifted right by one ABSTAND from the button.
                .Location = New Point(xPos + clsCommon.ABSTAND, yPos)
                .Visible = True
                .BringToFront()
                '05-12-2008 SetFocus retten
                clsRtm.WSSetFocus(mCalendar)
            End With

            mKalenderReady = True
            'Damit nicht abspringt
            CancelButton = Nothing
        Else

            '29.10.2012 
            With D1
                Extensions = .Extensions
            End With

            '<@1=Temp:0°C|38°C@ToolTipp>
            'Funktion aufrufen, Ergebnis in Control eintragen
            i = InStr(Extensions, "@1")

            ' The spec is cut as in CreateFunktion, with "^" and the text after it dropped, then
            ' split at "|". v(0) is the mode, v(1) the default, and v(2) a filter whose "\0"
            ' becomes NUL. Example: "SAVE|neu.txt" is padded to three entries with the all-files
            ' filter.
            If i > 0 Then
                d = SourceControl.Text

                Extensions = Mid(Extensions, i + 2)

                'Bis zum nächsten Wert aufzeichnen
                i = InStr(Extensions, "@")
                If i > 0 Then Extensions = Strings.Left(Extensions, i - 1)

                If clsRtm.Tally(Extensions, ":", False) < 3 Then
                    i = InStr(Extensions, "^")
                    If i > 0 Then Extensions = Strings.Left(Extensions, i - 1)

                    v = Split(Extensions, "|")
                    If UBound(v) < 2 Then
                        ReDim Preserve v(2)
                        v(2) = "Alle Dateien (*.*)" + vbNullChar + "*.*"
                    Else
                        v(2) = Replace(v(2), "\0", vbNullChar)
                    End If

                    Select Case UCase(v(0))
                        Case "DIR", "PATH"
                            If TypeOf Owner Is iFolderChecker Then
                                w = Owner
                            Else
                                w = Nothing
                            End If
                            'Beimn Aufruf muss darauf geachtet werden, das der LabelText keinen angehängten FKey
                            'enthält
                            '29.10.2012 
                            d = clsStandarddialoge.DirBox(Me.Handle, Trim(clsRtm.OptText(D1.Caption)) + vbCr + D1.Hilfe, d, , , , Nothing)
                        Case "OPEN", "LOAD", "FILE"
                            ' A v(1) ending in SEP_PATH is used as the start folder; any other
                            ' value is used as the default file name, with the folder taken from
                            ' the current field text.
                            If Strings.Right(v(1), 1) = clsCommon.SEP_PATH Then
                                '29.10.2012 
                                i = clsStandarddialoge.ShowOpen(v, Trim(clsRtm.OptText(D1.Caption)), Nothing, v(2), 0, v(1), Nothing, clsStandarddialoge.eFileDialogFlags.NoFlags, Me)
                            Else
                                '29.10.2012 
                                i = clsStandarddialoge.ShowOpen(v, Trim(clsRtm.OptText(D1.Caption)), v(1), v(2), 0, clsRtm.PathName(d), Nothing, clsStandarddialoge.eFileDialogFlags.NoFlags, Me)
                            End If
                            ' A positive result means a file was chosen, and its path is read back
                            ' from v(0).
                            If i > 0 Then d = v(0)
                        Case "SAVE"
                            '29.10.2012 
                            d = clsStandarddialoge.ShowSave(Trim(clsRtm.OptText(D1.Caption)), v(1), v(2), 0, clsRtm.PathName(d), Nothing, clsStandarddialoge.eFileDialogFlags.NoFlags, Me)
                        ' An unknown mode raises AssControlClick instead and writes nothing back.
                        Case Else
                            RaiseEvent AssControlClick(mAktuelleSeite, index)
                            d = Nothing
                    End Select

                    ' An empty result, e.g. a cancelled dialog, leaves the field as it was. Combo
                    ' boxes select the matching entry instead of taking the text.
                    If Len(d) > 0 Then
                        '29.10.2012 
                        Select Case D1.TypeOfControl
                            Case Declarations.assControlType.eEditField, Declarations.assControlType.eComboEdit
                                SourceControl.Text = d

                            Case Declarations.assControlType.eComboBox

                                '13-03-2008
                                CType(SourceControl, ComboBox).SelectedIndex = clsRtm.FindStringinListControl(SourceControl, d, True, True)
                        End Select
                    End If
                Else
                    ' Each element slot starts as Chr(0), marking "no value". An empty string
                    ' returned by GetDataFromDB therefore still counts as a value and clears its
                    ' field.
                    ReDim v(mElemente)
                    Dim j As Integer
                    For j = 0 To mElemente
                        v(j) = Chr(0)
                    Next
                    If DataFromDB.GetDataFromDB(Extensions, index, SourceControl.Text, v, ID) Then
                        ' Each returned value goes to element j's control, found by its HashCode,
                        ' written in the way that control type expects.
                        For j = 0 To mElemente
                            '06-08-2008: Test auf Null statt Len(...)=0
                            If v(j) <> Chr(0) Then
                                '10-03-2008
                                Control = FindControl(mData(j).HashCode, False)
                                '29.10.2012 
                                Select Case mData(j).TypeOfControl
                                    Case Declarations.assControlType.eEditField, Declarations.assControlType.eMehrzeiligesTextfeld, Declarations.assControlType.eRTF
                                        Control.Text = v(j)
                                    Case Declarations.assControlType.eOptionButton
                                        '29.10.2012 
                                        With D1
                                            If .OptVon >= 0 Then
                                                iCtrl = clsRtm.IntVal(v(j))
                                                If iCtrl > 0 AndAlso iCtrl <= .OptBis - .OptVon + 1 Then
                                                End If
                                            End If
                                        End With
                                    Case Declarations.assControlType.eChkBox
                                        With CType(Control, CheckBox)
                                            ' The box is checked when the first character is a
                                            ' nonzero digit or "J", e.g. "1" or "Ja"; "0" or
                                            ' "Nein" clear it.
                                            If clsRtm.IntVal(Strings.Left(v(j), 1)) <> 0 OrElse UCase(Strings.Left(v(j), 1)) = "J" Then
                                                .CheckState = CheckState.Checked
                                            Else
                                                .CheckState = CheckState.Unchecked
                                            End If
                                        End With
                                    Case Declarations.assControlType.eComboBox, Declarations.assControlType.eListBox, Declarations.assControlType.eComboEdit, Declarations.assControlType.eListChecked
                                        ' Empty values leave list selections untouched.
                                        If Len(v(j)) > 0 Then
                                            '23-02-2012
                                            CType(Control, ListControl).SelectedIndex = clsRtm.FindStringinListControl(Control, v(j), True, True)
                                        End If
                                End Select
                            End If
                        Next
                    End If
                End If
            End If
        End If
    End Sub
    'Bilder: Doppelklick auto. Click(1):
    Private Sub BilderChange(ByVal Index As Integer)
        ' Only indices 1..mElemente with RaiseEvents set raise AssChange.
        If Index > 0 AndAlso Index <= mElemente Then
            If mData(Index).RaiseEvents Then RaiseEvent AssChange(mAktuelleSeite, Index)
        End If
    End Sub

    ''' <summary>
    ''' Same range and RaiseEvents check as BilderChange, but raises AssControlClick.
    ''' </summary>
    Private Sub BilderClick(ByVal Index As Integer)
        If Index > 0 AndAlso Index <= mElemente Then
            If mData(Index).RaiseEvents Then RaiseEvent AssControlClick(mAktuelleSeite, Index)
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Shows Text with Hilfe through ShowMsg, passing False as its first argument.
    ''' </summary>
    Public Sub ChangeTitel(ByVal Text As String, ByVal Hilfe As String)

        ShowMsg(False, Text, Hilfe)

    End Sub

End Class
