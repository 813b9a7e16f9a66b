' Part of a step-by-step wizard form: it declares the wizard's data types, delegates and enums,
' fills the preset element slots in mData and group slots in mGruppenInfo through the Create
' functions, and drives page changes. Every page change from the command buttons, the keyboard or
' the step tabs goes through EndeSeite, which validates and closes the current page, and then
' through StartSeite, which builds the target page. Both work on the shared page counters
' mAktuelleSeite and mNaechsteSeite. The flags mNoTabEvent, ft and fs keep tab changes made by
' this code from running the tab handler a second time. A popup calendar is tied to one field
' through mKalenderFeld, and a right-click on a step tab opens a context menu whose item clicks
' are raised as AssContextMenuClick.
Partial Public Class frmWSAssistent
    Inherits WSFormUC


#Region "Class AssGruppe"
    ''' <summary>
    ''' Describes one group of wizard elements: the element range VonElement to BisElement, a
    ''' caption, the kind of container and its split percentage. CreateGruppe fills it and keeps
    ''' VonElement no greater than BisElement.
    ''' </summary>
    Public Class AssGruppe
        Friend Sub New()
        End Sub
#Region "Properties"
        Public Property VonElement As Int32
        Public Property BisElement As Int32
        Public Property Caption As String
        Public Property Typ As GroupboxTypen
        Private mSplitPercent As Integer = 50
        Public Property SplitPercent As Integer
            Get
                Return mSplitPercent
            End Get
            Private Set(value As Integer)
                ' Values below 0 or above STEPWIDTH are ignored without an error, so the previous
                ' value stays; it starts at 50.
                If value < 0 OrElse value > STEPWIDTH Then Exit Property
                mSplitPercent = value
            End Set
        End Property

        ''' <summary>
        ''' Backing field for Container; it can only be set from inside this class.
        ''' </summary>
        Private mGroupbox As GroupBox
        Public Property Container As GroupBox
            Get
                Return mGroupbox
            End Get
            Private Set(value As GroupBox)
                mGroupbox = value
            End Set
        End Property
#End Region
    End Class
#End Region

#Region "Delegates"
    ''' <summary>
    ''' ByRef parameters let a handler pass values back to the wizard: Cancel to stop an action,
    ''' Titel and Hilfe for the page text, and Msg and ErrObjNr for a validation failure.
    ''' </summary>
    Public Delegate Sub AssAbbruchEventHandler(Page As Int32, ByRef Cancel As Boolean)
    Public Delegate Sub AssBeforeEditEventHandler(Page As Int32)
    Public Delegate Sub AssChangeEventHandler(Page As Int32, Index As Int32)
    Public Delegate Sub AssCommandEventHandler(Page As Int32, ID As Int32)
    Public Delegate Sub AssContextMenuClickEventHandler(Page As Int32, Index As Int32, Text As String)
    Public Delegate Sub AssControlClickEventHandler(Page As Int32, Index As Int32)
    Public Delegate Sub AssControlDblClickEventHandler(Page As Int32, Index As Int32)
    Public Delegate Sub AssFKeyEventHandler(Page As Int32, Index As Int32, FKeyNumber As Int32)
    Public Delegate Sub AssGotFocusEventHandler(Page As Int32, Index As Int32)
    Public Delegate Sub AssInitializeEventHandler()
    Public Delegate Sub AssLoadPageEventHandler(Page As Int32, ByRef Titel As String, ByRef Hilfe As String)
    Public Delegate Sub AssLostFocusEventHandler(Page As Int32, Index As Int32)
    Public Delegate Sub AssReadyEventHandler()
    Public Delegate Sub AssSaveResultsEventHandler(Page As Int32)
    Public Delegate Sub AssTerminateEventHandler()
    Public Delegate Sub AssValidateEventHandler(Page As Int32, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Int32)
    Public Delegate Sub GetObjectEventHandler(ObjType As String, ByRef This As Object)
    Public Delegate Sub GetValueEventHandler(ValType As String, ByRef This As Object)
#End Region

#Region "Events"

#End Region

#Region "Enums"
    ''' <summary>
    ''' Kind of container a group of elements is placed in; it is stored in AssGruppe.Typ.
    ''' </summary>
    Public Enum GroupboxTypen
        Groupbox = 0
        Panel = 1
        Split = 2
        FlowLayout = 3
        TableLayOut = 4
    End Enum

    ' IDs of the wizard's command buttons (see New): finish, cancel, forward, back.
    Public Enum WSButtons
        ReadyButton = 0
        CancelButton = 1
        WeiterKnopf = 2
        ZurueckKnopf = 3
    End Enum

    ''' <summary>
    ''' Page state, where -1 means no state has been set.
    ''' </summary>
    Public Enum ePageStatus
        eNoStatus = -1
        eStatusOK = 1
        eStatusError = 2
        eStatusIncomplete = 3
    End Enum
#End Region

#Region "Members"

#Region "Private-Klasse AssElement"
    ''' <summary>
    ''' Layout data for one element: vertical offset, width limits, caption and the index of the
    ''' group it belongs to.
    ''' </summary>
    Private Class AssElement
        Friend Property TopOffset As Int32
        Friend Property MinWidth As Int32
        Friend Property MaxWidth As Int32
        Friend Property Caption As String
        Friend Property GroupboxIndex As Int32
    End Class
#End Region

#End Region


#Region "Properties"

    ''' <summary>
    ''' Liefert eine Command-Button anhand seiner ID.
    ''' </summary>
    ''' <param name="ID">ID des Command-Buttons</param>
    Public ReadOnly Property Command(ID As Int32) As Button
        Get
            ' Looks first for a button whose numeric Tag holds the ID in its low 16 bits, and only
            ' then falls back to CommandButton(ID).
            Dim Btn As Button = Nothing

            ' Finden über die ID als Tag
            For Each Ctrl As Control In Me.Controls
                If TypeOf Ctrl Is Button AndAlso IsNumeric(Ctrl.Tag) Then
                    ' Only the low word of the Tag is compared, so a Tag of 65538 (&H10002)
                    ' matches ID 2 and the high word may carry other data.
                    If (clsRtm.IntVal(Ctrl.Tag) And &HFFFF%) = ID Then
                        Btn = Ctrl
                        Exit For
                    End If
                End If
            Next

            If Btn Is Nothing Then Btn = CommandButton(ID)

            Return Btn
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Prüft, welcher Button vorhanden ist, simuliert dann einen Klick auf den entsprechenden Button
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Schliessen()
        ' When cancelling is switched off, closing goes through the finish button instead of the
        ' cancel button.
        If mNoCancel Then
            PerformButtonClick(WSButtons.ReadyButton)
        Else
            PerformButtonClick(WSButtons.CancelButton)
        End If
    End Sub

#Region "Calendar"

    Private Sub mCalendar_TextChanged(sender As Object, e As EventArgs) Handles mCalendar.TextChanged
        ' A field number of 0 or less means the calendar is not bound to any field.
        If mKalenderFeld <= 0 Then Exit Sub

        Dim Ctrl As Control
        Dim Index As Int32 = 0
        ' The text is copied into the field only while mKalenderReady is set. Otherwise Index
        ' stays 0 and AssChange is not raised.
        If mKalenderReady Then
            Ctrl = FindControl(mKalenderFeld, False)
            If Ctrl IsNot Nothing Then
                Index = FindData(mKalenderFeld)
                Ctrl.Text = mCalendar.Text
            End If
        End If

        ' AssChange is raised only for a field whose data entry has RaiseEvents set.
        If Index > 0 AndAlso mData(Index).RaiseEvents Then
            RaiseEvent AssChange(mAktuelleSeite, mKalenderFeld)
        End If
    End Sub

    Private Sub mCalendar_Leave(sender As Object, e As EventArgs) Handles mCalendar.Leave
        ' Unbinds and hides the calendar and clears the field number, so later TextChanged events
        ' stop at the first check.
        mCalendar.Terminkalender = Nothing
        mCalendar.Visible = False
        mKalenderFeld = 0
    End Sub


    ''' <summary>
    ''' A double-click on a date returns the focus to the field the calendar belongs to.
    ''' </summary>
    Private Sub mCalendar_DoubleClick(sender As Object, e As EventArgs) Handles mCalendar.DoubleClick
        'Focus zum Control zurückschieben
        clsRtm.WSSetFocus(FindControl(mKalenderFeld, False))
    End Sub


    ''' <summary>
    ''' A click on the control area while the calendar is open returns the focus to the field and
    ''' closes the calendar.
    ''' </summary>
    Private Sub picControls_MouseUp(sender As Object, e As MouseEventArgs) Handles picControls.MouseUp
        If mCalendar IsNot Nothing AndAlso mCalendar.Visible Then
            'Focus zurück zum Control und Kalender zurücksetzen
            clsRtm.WSSetFocus(FindControl(mKalenderFeld, False))
            mCalendar_Leave(Nothing, Nothing)
        End If
    End Sub

#End Region

#Region "Public Functions"

#Region "Create.."

#Region "Yes Not No"
    ''' <summary>
    ''' Erzeugt ein VVz-Steuerelement für Ja-Nein-Nich
    ''' </summary>
    Public Function CreateVVzYesNo(Index As Int32, Caption As String, VVzOption As wsVvzYesNo.eVvzOption, Text As String,
                                   Optional UseWidth As Int32 = -1, Optional JaText As String = Nothing, Optional NeinText As String = Nothing,
                                   Optional ShowOptions As Boolean = True) As AssDataExt
        ' Valid slots run from 1 to mElemente. Any other index returns Nothing, so callers must
        ' check the result.
        If Index < 1 OrElse Index > mElemente Then Return Nothing

        Dim This As AssDataExt = mData(Index)
        This.TypeOfControl = Declarations.assControlType.eVvzYesNo
        This.Caption = Caption
        This.Result = CInt(VVzOption)
        This.Result2 = Text
        This.UseWidth = UseWidth
        ' Len of Nothing is 0, so the Yes and No texts are stored only when they are given.
        If Len(JaText) > 0 Then This.AddProperty(JaText, "JATEXT")
        If Len(NeinText) > 0 Then This.AddProperty(NeinText, "NEINTEXT")
        ' The option is stored only when it is False, so if the property is missing the options
        ' are shown.
        If Not ShowOptions Then This.AddProperty(ShowOptions, "SHOWOPTIONS")
        This = Nothing
        Return mData(Index)
    End Function
#End Region

    ''' <summary>
    ''' Erstellt eine Optionsgruppe
    ''' </summary>
    Public Function CreateOptions(Index As Int32, ByRef FrameCaption As String, ByRef Options As String, ByVal Columns As Int32, Result As Int64, Optional ByRef Hilfe As String = Nothing) As AssDataExt
        ' Like every Create function, it only changes the preset slot in mData and returns that
        ' same entry.
        If Index < 1 OrElse Index > mElemente Then Return Nothing

        Dim This As AssDataExt = mData(Index)
        This.TypeOfControl = Declarations.assControlType.eOptionButton
        If Len(FrameCaption) > 0 Then
            ' The frame caption and the option list share one string, split by "~": "Art" and the
            ' options give "Art~" followed by the options. Without a frame caption only the
            ' options are stored.
            This.Caption = FrameCaption & "~" & Options
        Else
            This.Caption = Options
        End If
        This.Columns = Columns
        This.Result = Result
        This.Hilfe = Hilfe
        This = Nothing
        Return mData(Index)
    End Function


    Public Function CreateGruppe(Index As Int32, Caption As String, VonElement As Int32, BisElement As Int32, Optional TooltipText As String = Nothing) As AssGruppe
        ' Group slots run from 1 to mGruppen. The element range itself is not checked against
        ' mElemente.
        If Index < 1 OrElse Index > mGruppen Then Return Nothing

        Dim This As AssGruppe = mGruppenInfo(Index)
        This.Caption = Caption
        ' A reversed range is swapped, so VonElement 7 and BisElement 3 are stored as 3 to 7.
        If VonElement > BisElement Then
            This.VonElement = BisElement
            This.BisElement = VonElement
        Else
            This.VonElement = VonElement
            This.BisElement = BisElement
        End If
        This = Nothing

        Return mGruppenInfo(Index)
    End Function

#Region "CHECKBOX"
    ''' <summary>
    ''' Erzeugt eine Checkbox in der aktuellen Seite
    ''' </summary>
    Public Function CreateCheckbox(Index As Int32, ByRef Caption As String, Result As Boolean, Optional ByRef TooltipText As String = Nothing, Optional ByRef Hilfe As String = Nothing) As AssDataExt
        If Index < 1 OrElse Index > mElemente Then Return Nothing

        Dim This As AssDataExt = mData(Index)
        This.TypeOfControl = Declarations.assControlType.eChkBox
        This.Caption = Caption
        This.TooltipText = TooltipText

        ' The checked state is stored as the string "1" or "0", not as a Boolean.
        If Result Then
            This.Result = "1"
        Else
            This.Result = "0"
        End If
        This.Hilfe = Hilfe
        This = Nothing
        Return mData(Index)
    End Function
#End Region

    ''' <summary>
    ''' Liefert die gewünschte Textbreite der angegebenen ID.
    ''' </summary>
    Public Function TextWidth(ByRef Text As String, Optional UseGDIPlus As Boolean = False) As Int32
        Dim DummyText As String
        ' The width is measured for a run of "0" characters as long as the text, so it depends
        ' only on the text's length: "abc" is measured as "000".
        DummyText = New String("0"c, Len(Text))
        ' Adds both 3D borders, the caret width and 3 extra pixels to the measured width.
        Return clsRtm.WSMeasureText(DummyText, Me.Font, True).Width + 2 * SystemInformation.Border3DSize.Width +
                SystemInformation.CaretWidth + 3

    End Function


    ''' <summary>
    ''' Daten als allgemeine Rückgabe für PropertyGrid oder DataGrids eintragen
    ''' </summary>
    Public Function CreateData(Index As Int32, Typ As Declarations.assControlType, Optional ByRef Result As String = Nothing,
                           Optional EditTyp As Declarations.eEditfieldTypen = Declarations.eEditfieldTypen.typALLES, Optional ByRef Caption As String = Nothing,
                           Optional ByRef Hilfe As String = Nothing, Optional ByRef TooltipText As String = Nothing) As AssDataExt
        ' Shared base for the typed Create functions: it sets the control type, the edit type and
        ' the texts on the slot and returns it.
        If Index < 1 OrElse Index > mElemente Then Return Nothing

        Dim This As AssDataExt = mData(Index)
        This.TypeOfControl = Typ
        This.Typ = EditTyp
        This.Caption = Caption
        This.TooltipText = TooltipText
        This.Hilfe = Hilfe
        This.Result = Result
        This = Nothing
        Return mData(Index)
    End Function


    Public Function CreateEditfield(Index As Int32, Caption As String, Result As String, EditTyp As Declarations.eEditfieldTypen,
                                    Optional ShowUpDown As Boolean = False, Optional Tooltip As String = Nothing, Optional Hilfe As String = Nothing,
                                    Optional MaxLen As Int32 = -1, Optional ShowLength As Int32 = -1) As AssDataExt

        ' Index checking and the basic fields are handled by CreateData; this overload then adds
        ' the up-down option and the length settings.
        Dim This As AssDataExt = CreateData(Index, Declarations.assControlType.eEditField, Result, EditTyp, Caption, Hilfe, Tooltip)
        With This
            .ShowUpDown = ShowUpDown
            If MaxLen > 0 Then .MaxLength = MaxLen
            ' The display length goes into Extensions as "@6" followed by the number, so 20
            ' becomes "@620". Values of 0 or less leave Extensions alone.
            If ShowLength > 0 Then .Extensions = "@6" & ShowLength
        End With

        Return This
    End Function


    Public Function CreateEditfield(Index As Int32, Caption As String, Result As String,
                                    Optional Tooltip As String = Nothing, Optional Hilfe As String = Nothing,
                                    Optional MaxLen As Int32 = -1, Optional ShowLength As Int32 = -1) As AssDataExt

        ' Same as the overload above, but with the edit type fixed to typALLES and without the
        ' up-down option.
        Dim This As AssDataExt = CreateData(Index, Declarations.assControlType.eEditField, Result, Declarations.eEditfieldTypen.typALLES, Caption, Hilfe, Tooltip)
        With This
            If MaxLen > 0 Then .MaxLength = MaxLen
            If ShowLength > 0 Then .Extensions = "@6" & ShowLength
        End With

        Return This
    End Function

#Region "Printer"
    Public Function CreateWSPrinter(Index As Int32, DeviceName As String, Schacht As Int32, AnzahlDrucke As Int32, Optional Duplex As Boolean = False) As AssDataExt
        ' The duplex option is shown and the documentation option is hidden, with no tooltip or
        ' help and no splitter distance.
        Return CreateWSPrinter(Index, DeviceName, Schacht, AnzahlDrucke, True, Duplex, False, False, Nothing, Nothing, -1)
    End Function

    Public Function CreateWSPrinter(Index As Int32, DeviceName As String, Schacht As Int32, AnzahlDrucke As Int32, Optional SplitterDistance As Int32 = -1) As AssDataExt
        ' Both the duplex and the documentation options are hidden and left off, and only the
        ' splitter distance is passed on.
        Return CreateWSPrinter(Index, DeviceName, Schacht, AnzahlDrucke, False, False, False, False, Nothing, Nothing, SplitterDistance)
    End Function

    Public Function CreateWSPrinter(Index As Int32, DeviceName As String, Schacht As Int32, AnzahlDrucke As Int32,
                                    ShowDuplex As Boolean, Duplex As Boolean, ShowDokumentation As Boolean, Dokumentation As Boolean,
                                    Optional Tooltip As String = Nothing, Optional Hilfe As String = Nothing, Optional SplitterDistance As Int32 = -1) As AssDataExt

        If Index < 1 OrElse Index > mElemente Then Return Nothing

        ' -1 leaves the stored copy count as it is. Any other value outside 1 to 99 becomes 1, so
        ' 0 and 150 both become 1.
        If AnzahlDrucke <> -1 Then
            If AnzahlDrucke < 1 OrElse AnzahlDrucke > 99 Then AnzahlDrucke = 1
        End If

        Dim This As AssDataExt = mData(Index)
        With This
            .TypeOfControl = Declarations.assControlType.ePrinter
            .Druckername = DeviceName
            .Schacht = Schacht
            ' The printer element always gets a height of 6.
            .UseHeight = 6

            If AnzahlDrucke <> -1 Then .AnzahlDrucke = AnzahlDrucke
            .Duplex = Duplex
            .Dokumentation = Dokumentation
            .SplitterDistance = SplitterDistance

            .AllowDuplex = ShowDuplex
            .AllowDokumentation = ShowDokumentation
            .Hilfe = Hilfe
            .TooltipText = Tooltip
        End With
        This = Nothing
        Return mData(Index)
    End Function
#End Region

#End Region

#Region "Page Navigation"
    ''' <summary>
    ''' Private names for the four command buttons, in the same order as WSButtons (0 to 3).
    ''' </summary>
    Private Enum af
        btnFertigStellen
        btnAbbrechen
        btnWeiter
        btnZurueck
    End Enum

#End Region

#End Region

#Region "EventHandlers"

    ''' <summary>
    ''' Beim Formular-Unload auslösen
    ''' </summary>
    Private Sub frmWSAssistent_Unload(ByRef Cancel As Boolean) _
        Handles Me.Unload
        ' When the form unloads, the wizard's data and objects are released through WegMitMirAssi.
        Dim Abbruch As Boolean
        If Not Abbruch Then
            'Assi aufräumen
            WegMitMirAssi()
        Else
            Cancel = Abbruch
        End If
    End Sub

    ''' <summary>
    ''' Tastenabfrage in Formular.Keydown()
    ''' </summary>
    Private Sub frmWSAssistent_KeyDownWS(sender As Object, e As KeyEventArgs) _
        Handles Me.KeyDownWS
        ' Page Up goes back, Page Down or F10 goes forward, and Shift with either of those keys
        ' goes back. Each is done only when the target button is visible and enabled.
        Select Case e.KeyCode
            Case Keys.Escape    'Escape

                'wenn der Kalender offen ist, nur den Kalender schließen, aber nicht den Wizard
                If mCalendar IsNot Nothing AndAlso mCalendar.Visible Then
                    ' Escape only closes the open calendar. Clearing mKalenderReady first stops
                    ' any TextChanged during the reset from copying calendar text into the field.
                    ' With no calendar open, e.Handled stays False.
                    e.Handled = True
                    mKalenderReady = False
                    mCalendar_Leave(Nothing, New EventArgs)
                    Exit Select
                End If
            Case Keys.PageUp    'Bild-hoch
                With CommandButton(WSButtons.ZurueckKnopf)
                    If .Visible AndAlso .Enabled Then
                        e.Handled = True
                        CommandButton(WSButtons.ZurueckKnopf).PerformClick()
                    End If
                End With
            Case Keys.PageDown, Keys.F10
                If Not e.Shift Then
                    'NEXT
                    With CommandButton(WSButtons.WeiterKnopf)
                        If .Visible AndAlso .Enabled Then
                            e.Handled = True
                            CommandButton(WSButtons.WeiterKnopf).PerformClick()
                        End If
                    End With
                Else
                    'SHIFT-PageDown, SHIFT-F10
                    With CommandButton(WSButtons.ZurueckKnopf)
                        If .Visible AndAlso .Enabled Then
                            e.Handled = True
                            CommandButton(WSButtons.ZurueckKnopf).PerformClick()
                        End If
                    End With
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Nach dem ersten Anzeigen der Maske
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub frmWSAssistent_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        'Assistent initialisieren (1. Seite laden)
        StartSeite()
        ChangeButtonStatus(mAktuelleSeite)

        ShowAndHideSteps()

        ShowAndHidePageTitle()
        ResumeLayout()

        clsRtm.WSSetFocus(mFirstCtrl)
        mLoaded = True
    End Sub


    ''' <summary>
    ''' After any command button click, the button states are refreshed for the page that is now
    ''' current.
    ''' </summary>
    Private Sub frmWSAssistent_AfterButtonClick(sender As Object, e As WSCommandClickEventArgs) Handles Me.AfterButtonClick
        ChangeButtonStatus(mAktuelleSeite)
    End Sub

    ''' <summary>
    ''' Guard against running LabelClick again while a tab change it started is still being handled.
    ''' </summary>
    Private fs As Boolean
    Private Sub LabelClick(sender As Object, e As EventArgs)
        If fs Then Exit Sub
        fs = True

        If TypeOf sender Is Label Then
            Dim Sender2 As Label = CType(sender, Label)
            ' The step label's name, after its first ten characters, is parsed as the tab index.
            ' Selecting that tab starts the normal tab change, with validation.
            Dim Index As Int32 = CInt(Sender2.Name.Substring(10))
            tabSteps.SelectedIndex = Index
        End If

        fs = False
    End Sub

    ''' <summary>
    ''' Guard against running again while this handler itself resets SelectedIndex. mNoTabEvent is
    ''' set by the button navigation when it switches tabs itself.
    ''' </summary>
    Private ft As Boolean
    Private Sub tabSteps_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabSteps.SelectedIndexChanged
        If mNoTabEvent OrElse ft Then Exit Sub
        ft = True

        Dim Cancel As Boolean
        Dim Invalid As Int32
        Dim Msg As String = Nothing
        ' The current page must pass EndeSeite before the tab may change. On failure the tab goes
        ' back to the current page, because tab indexes start at 0 and pages at 1: on page 3 that
        ' is tab 2.
        If Not EndeSeite(Cancel, Msg, Invalid) Then
            'Validierung fehlgeschlagen
            tabSteps.SelectedIndex = mAktuelleSeite - 1
            ft = False
            Exit Sub
        End If

        'Zur gewünschten Seite gehen
        mAktuelleSeite = tabSteps.SelectedIndex + 1
        StartSeite()
        ChangeButtonStatus(mAktuelleSeite)
        ft = False
    End Sub

    ''' <summary>
    ''' Central handler for all command buttons. Setting e.Cancel keeps the click from taking
    ''' effect, for example when validation fails or a handler vetoes cancelling.
    ''' </summary>
    Private Sub frmWSAssistent_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles Me.CommandClick
        Dim Cancel As Boolean
        Dim Invalid As Int32
        Dim Step2 As String = String.Empty

        Select Case e.ID
            Case WSButtons.ReadyButton     'Default-OK "Fertigstellen"
                ' With a report as the last page, Fertigstellen on the page before it goes on to
                ' the report as Weiter does (AssReady, then the report page); the form stays open.
                If LastPageIsReport AndAlso mAktuelleSeite = mAnzahlSchritte - 1 Then
                    ' The rerouted call runs the forward branch with its own event args, so this
                    ' click is only marked as cancelled.
                    frmWSAssistent_CommandClick(sender, New WSCommandClickEventArgs(WSButtons.WeiterKnopf))
                    e.Cancel = True
                    Exit Sub
                End If
                'Schritt ist größer als Schritt mit ReportEngine --> RaiseEvent AssInit aufrufen
                mNaechsteSeite = mAnzahlSchritte + 1
                'Schritt fertigstellen
                If EndeSeite(Cancel, Step2, Invalid) Then
                    RaiseEvent AssReady()
                    ' A restart page set by an AssReady handler rebuilds that page instead of
                    ' closing the wizard.
                    If mRestartPage > 0 Then
                        'auf gewünschte Restart-Page zurückspringen
                        mAktuelleSeite = mRestartPage
                        StartSeite()
                    Else
                        'Form unladen
                        WegMitMirAssi()
                    End If
                Else
                    ' Validation failed, so the wizard stays on the current page.
                    e.Cancel = True
                End If

            Case WSButtons.CancelButton      'Cancel
                ' Cancel starts as False. An AssAbbruch handler sets it to True to keep the wizard
                ' open.
                Cancel = False
                RaiseEvent AssAbbruch(mAktuelleSeite, Cancel)
                If Cancel Then e.Cancel = True
            ' The result of EndeSeite is ignored when going back, so leaving a page backwards is
            ' never blocked by validation.
            Case WSButtons.ZurueckKnopf         '<<Zurück Button Back
                'Zur vorherigen, sichtbaren Seite springen
                If mAktuelleSeite > 1 Then
                    'Zielseite
                    mNaechsteSeite = mAktuelleSeite - 1
                    'Seite ist fertig
                    EndeSeite(Cancel, Step2, Invalid)
                    'Zur nächst- kleineren Seite springen, bei der Text <> "" 
                    While mNaechsteSeite > 1
                        ' Steps with empty tab or step text count as hidden and are skipped. From
                        ' page 5, with pages 4 and 3 empty, the target moves 4 to 3 to 2. Page 1
                        ' is never tested.
                        Dim Text As String
                        If mUseTabstrip Then
                            Text = tabSteps.TabPages(mNaechsteSeite - 1).Text
                        Else
                            Text = mSteps(mNaechsteSeite - 1).Text
                        End If
                        If Len(Text) = 0 Then
                            mNaechsteSeite -= 1
                            Continue While
                        Else
                            Exit While
                        End If
                    End While
                    'Tab weiterschalten
                    If mNaechsteSeite > 0 Then
                        ' mNoTabEvent stops the tab handler from running EndeSeite a second time
                        ' while the tab is switched from code.
                        mNoTabEvent = True
                        tabSteps.SelectedIndex = mNaechsteSeite - 1
                        mNoTabEvent = False
                    End If

                    'Schritt aufbauen
                    mAktuelleSeite = mNaechsteSeite
                    StartSeite()
                End If
            ' Page 0 means the wizard has not started yet. The first page is then StartPage if it
            ' is set, otherwise 1, and nothing is validated.
            Case WSButtons.WeiterKnopf          'Weiter Next>>
                'Zur nächsten, sichtbaren Seite springen
                If mAktuelleSeite > 0 Then
                    'Schritt-Nr.
                    mNaechsteSeite = mAktuelleSeite + 1
                    'Seite ist fertig
                    If Not EndeSeite(Cancel, Step2, Invalid) Then
                        ' Validation failed, so the wizard stays on the current page.
                        Exit Sub
                    End If
                ElseIf StartPage > 0 Then
                    'Schritt-Nr.
                    mNaechsteSeite = StartPage
                Else
                    mNaechsteSeite = 1
                End If
                'Tab weiterschalten
                If mNaechsteSeite <= AnzahlSchritte Then
                    mNoTabEvent = True
                    tabSteps.SelectedIndex = mNaechsteSeite - 1
                    mNoTabEvent = False
                End If

                'letzte Seite überschritten???
                If mAktuelleSeite = mAnzahlSchritte Then
                    'ja
                    If Not LastPageIsReport Then
                        RaiseEvent AssReady()
                    End If
                    If mRestartPage > 0 Then
                        'auf gewünschte Restart-Page zurückspringen
                        mAktuelleSeite = mRestartPage
                        StartSeite()
                    Else
                        'Form unladen
                        WegMitMirAssi()
                    End If
                Else
                    ' Moving from the page before the report onto the report page raises AssReady
                    ' first, so results are ready before the report is built.
                    If mAktuelleSeite = mAnzahlSchritte - 1 AndAlso LastPageIsReport Then
                        RaiseEvent AssReady()
                    End If
                    'Zur nächst-Höheren Seite springen, bei der Caption <> "" 
                    While mNaechsteSeite < mAnzahlSchritte
                        ' Skips forward over steps with empty text, but never past the last step.
                        ' With 6 steps on page 2 and page 3 empty, the target becomes 4.
                        Dim Text As String
                        If mUseTabstrip Then
                            Text = tabSteps.TabPages(mNaechsteSeite - 1).Text
                        Else
                            Text = mSteps(mNaechsteSeite - 1).Text
                        End If
                        If Len(Text) = 0 Then
                            mNaechsteSeite += 1
                            Continue While
                        Else
                            Exit While
                        End If
                    End While

                    'Schritt aufbauen
                    mAktuelleSeite = mNaechsteSeite
                    StartSeite()
                End If
            ' Any other button ID runs as a page command: the page must pass EndeSeite first, then
            ' AssCommand is raised with the page and the button ID, and SetResult runs.
            Case Else
                'alle anderen Kommandos als Command2.Click() auffassen und eigenen Event auslösen, wenn alles in Ordnung ist
                If EndeSeite(Cancel, Step2, Invalid) Then
                    RaiseEvent AssCommand(PageNr, e.ID)
                    SetResult()
                End If
        End Select
    End Sub


    ''' <summary>
    ''' Alle Objekt-Verweise freigeben beim Unload.
    ''' </summary>
    Private Sub frmWSAssistent_DisposeWS() Handles Me.DisposeWS
        ' Drops the owner, the element and group arrays and the width arrays, and resets the
        ' counters. The calendar control is disposed before its reference is cleared.
        Owner = Nothing
        mElemente = 0
        mElementInfo = Nothing
        mData = Nothing
        mMaxWidth = Nothing
        mMinWidth = Nothing
        mGruppen = 0
        mGruppenInfo = Nothing

        If mCalendar IsNot Nothing Then
            mCalendar.Dispose()
        End If
        mCalendar = Nothing

    End Sub


#End Region


#Region "Context-Menu"

    ''' <summary>
    ''' Only the tab strip mode has a tab context menu, and only a right-click opens it.
    ''' </summary>
    Private Sub tabSteps_MouseDown(sender As Object, e As MouseEventArgs) Handles tabSteps.MouseDown
        If Not mUseTabstrip Then Exit Sub
        If e.Button <> MouseButtons.Right Then Exit Sub

        'Context-Menu öffnen für Tab i
        Dim i As Int32
        ' -1 stays in place when the click hits no tab, and then no menu opens.
        mSelectedTab = -1 'df. nicht getroffen
        For i = 0 To tabSteps.TabPages.Count - 1
            Dim R As Rectangle = tabSteps.GetTabRect(i)
            If R.Contains(e.Location) Then
                mSelectedTab = i

                ' The menu opens in screen coordinates at the lower left corner of the tab that
                ' was hit.
                Dim pt As Point = tabSteps.PointToScreen(New Point(R.Left, R.Bottom))
                mTabPopupMenu.Show(pt)
                Exit Sub
            End If
        Next
    End Sub

#Region "Einlesen und Menü erzeugen"
#Region "Struktur"
    ''' <summary>
    ''' cmSeparator has no explicit value and so takes the next one, 3.
    ''' </summary>
    Public Enum eContextMenuType
        cmSimpleMenu = 1
        cmCombobox = 2
        cmSeparator
    End Enum

    ''' <summary>
    ''' One context menu entry. Action is not read by InitContextMenu.
    ''' </summary>
    Public Structure tContextMenu
        Public Caption As String     'Der anzuzeigende Text
        Public Tooltip As String
        Public IconID As wsIcons.eIcons     'optional: die ID eines Icons in der ResourceFile-Collection
        Public Typ As eContextMenuType     'Typ des Menuitems
        Public Action As String 'Platzhalter für Kommando
    End Structure
#End Region

    ''' <summary>
    ''' The tab menu field is passed ByRef, so a menu created inside InitContextMenu is stored back
    ''' in mTabPopupMenu.
    ''' </summary>
    Public Function InitTabContextMenu(MenuItems As List(Of tContextMenu)) As Boolean
        Return InitContextMenu(mTabPopupMenu, MenuItems)
    End Function

    Private Function InitContextMenu(ByRef UseMenu As ContextMenuStrip, MenuItems As List(Of tContextMenu)) As Boolean
        ' The shared icon list is created on first use and is then assigned to every menu built
        ' here.
        If mIconImageList Is Nothing Then InitIconImages()

        'Popupmenu erzeugen und zuweisen
        If UseMenu Is Nothing Then
            ' A missing menu is created. An existing one is emptied, so calling this again
            ' replaces the entries instead of adding to them.
            UseMenu = New ContextMenuStrip
        Else
            UseMenu.Items.Clear()
        End If
        UseMenu.ImageList = mIconImageList

        'Menu-Items einlesen
        Dim MItm As ToolStripMenuItem
        Dim MCtl As ToolStripControlHost
        Dim CmbValues As ComboBox
        ' Every combobox, separator and simple entry moves the counter up by one, so a simple
        ' item's Tag is its zero-based position in MenuItems. In the list Separator, Simple,
        ' Combobox, Simple the two simple items get Tags 1 and 3. Entries of any other type are
        ' skipped and not counted.
        Dim Index As Int32 = 0
        For Each Item As tContextMenu In MenuItems
            Select Case Item.Typ
                Case eContextMenuType.cmCombobox
                    'ComboBox-Options als MenuItem
                    '------------------------------------------------------------
                    Index += 1

                    CmbValues = New ComboBox
                    With CmbValues
                        .Sorted = True
                        .DropDownStyle = ComboBoxStyle.DropDown
                        .Width = 600
                        .AutoCompleteMode = AutoCompleteMode.Suggest
                        .AutoCompleteSource = AutoCompleteSource.ListItems
                        .Items.AddRange(New String() {"Das ist die Option 1", "Das ist eiei",
                         "Hiermit kann man die Option 2 auswählen", "Zum Schluss gibt es noch die Option 3"})
                    End With

                    MCtl = New ToolStripControlHost(CmbValues)
                    MCtl.Name = "ComboBox"
                    UseMenu.Items.Add(MCtl)

                Case eContextMenuType.cmSeparator
                    '------------------------------------------------------------
                    UseMenu.Items.Add(New ToolStripSeparator)
                    Index += 1
                Case eContextMenuType.cmSimpleMenu
                    'Standard-Menuitem
                    '------------------------------------------------------------
                    MItm = New ToolStripMenuItem(Item.Caption)
                    MItm.ToolTipText = Item.Tooltip

                    ' Only a positive IconID sets an image, and the IconID value is used as the
                    ' index into the icon list.
                    If Item.IconID > 0 Then
                        MItm.Image = mIconImageList.Images(Item.IconID)
                    End If
                    MItm.Tag = Index
                    Index += 1
                    UseMenu.Items.Add(MItm)

                    ' Only simple items get a click handler, so only they raise
                    ' AssContextMenuClick.
                    AddHandler MItm.Click, AddressOf ContextMenuItemClick
            End Select
        Next

        ' The function returns True in every case.
        Return True
    End Function

    Private Sub ContextMenuItemClick(sender As Object, e As EventArgs)
        Dim Item As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        ' Reports the tab that was right-clicked, the item's position from its Tag and its
        ' caption.
        RaiseEvent AssContextMenuClick(mSelectedTab, clsRtm.IntVal(Item.Tag), Item.Text)
    End Sub

#End Region
#End Region

End Class
