' Shows a record set or an index in a data grid on a WSFormUC form, with optional grid and record
' masks. When the data is writable it adds delete, delete-all, reactivate-all and reorganise
' commands to the host's file menu and toolbar, and MenuVerteiler dispatches them by the eToolbar
' IDs. Bulk delete and reactivate run through the index's ActionLoop, whose Action event reaches
' this form only while mAktIndex holds that index. The chosen record is kept in mRecord, updated
' on row change, click, double-click and button 0, so a caller can still read Record after the
' form is hidden. Key presses from the form and the grid go through one handler, and printing and
' object lookup are passed on to the owner.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

<ComVisible(False)> Partial Public Class frmDatengrid
    Inherits WSFormUC


    Public Event GUIExtras(ByVal Main As frmMain)
    ''' <summary>
    ''' Caps is passed ByRef so a handler can fill it in; FileCaps hands its own return variable to
    ''' this event and returns whatever the handler wrote.
    ''' </summary>
    Public Event FileCapabilities(ByRef Caps As WSStart.FileCapabilities)
    Public Event Tastendruck(ByVal e As KeyEventArgs)
    Public Event GridDblClick(ByVal R As clsWSRecord, ByVal RecordMaske As clsControl)
    Public Event ChangeDataBase()
    Public Event RowChange()

    ''' <summary>
    ''' Program IDs used both for the menu entries and the toolbar button added in GUI_Extras, and
    ''' matched again in MenuVerteiler and DatenbankDaten.
    ''' </summary>
    <ComVisible(False)> Enum eToolbar
        idLoeschen = 101
        idAlleLoeschen = 102
        idAlleReaktivieren = 103
        idReorganisation = 105
        idStrich = 199
    End Enum

    Private mCaption As String
    Private mButtonsRight As Boolean
    Private mReadOnly As Boolean
    Private mMaske As clsControl
    Private mUseExtraButtons As Boolean
    ''' <summary>
    ''' Registry path for per-database settings, built as PROG_ID &amp; "\Datenbanken\" &amp; the
    ''' base name of the record set caption; Grid_RestoreColWidth may append the grid mask name to
    ''' it.
    ''' </summary>
    Private REGKEY As String
    Private ReadOnly Running As Boolean

    Private mStyle As DatengridStyles

    Private WithEvents IOM As frmIOM

    Private ExtraButtons As Object

    'aus DoEvents-Klasse
    Private mStrgPressed As Boolean

    Private mHideMasks As Boolean

    Private ReadOnly mGridMaske As String
    Private ReadOnly mRecordMaske As String

    ''' <summary>
    ''' Holds the grid's index only for the length of DeleteReactivate, so that the index's Action
    ''' events during ActionLoop reach mAktIndex_Action; it is reset to Nothing afterwards to detach
    ''' the handler.
    ''' </summary>
    Private WithEvents mAktIndex As clsWSIndex

    Private ReadOnly mPanelText As String

    Private ReadOnly mSource As clsWSIndex

    ''' <summary>
    ''' Assigned once in each constructor before InitGrid runs, because both InitGrid overloads
    ''' write the sources they receive into it.
    ''' </summary>
    Private ReadOnly mStartParams As StartParams
    Private mRecord As clsWSRecord

    ''' <summary>
    ''' Records the arguments of the last InitGrid call: either the record set, or the index with
    ''' its grid and record mask names.
    ''' </summary>
    Private Class StartParams
        Public SourceIndex As clsWSIndex
        Public SourceRS As clsWSRecordSet
        Public GridMaske As String
        Public RecordMaske As String

        Public Sub New()
            SourceIndex = Nothing
            SourceRS = Nothing
            GridMaske = Nothing
            RecordMaske = Nothing
        End Sub

    End Class


    ''' <summary>
    ''' Das DataGrid des Datengrid-Formulars
    ''' </summary>
    Public ReadOnly Property DatenGrid As wsGrid
        Get
            DatenGrid = Grid
        End Get
    End Property

    Public ReadOnly Property Record As clsWSRecord
        Get
            Record = mRecord
        End Get
    End Property


    ''' <summary>
    ''' stellt den Recordset ein oder liest ihn aus, den das Grid fuer die Anzeige bekommen hat. Verwendet man sonst nie, aber wenn man eine Rs hat,
    ''' ist s nett
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property RecordSet() As clsWSRecordSet
        Get
            RecordSet = Grid.RecordSet
        End Get
        Set(ByVal value As clsWSRecordSet)
            'Der Recordset kann auch Nothing sein...
            If value IsNot Nothing Then
                ' A Nothing value leaves key, read-only flag and grid unchanged. The read-only
                ' flag is set before the record set is handed to the grid, so the grid already has
                ' it when the new data arrives.
                REGKEY = Trim(PROG_ID & "\Datenbanken\" & BaseName(value.Caption))
                [ReadOnly] = value.ReadOnly
                Grid.RecordSet = value
            End If
        End Set
    End Property

    Public Overrides Function FileCaps() As WSStart.FileCapabilities
        ' If no handler is attached, the function returns the default value of FileCapabilities.
        RaiseEvent FileCapabilities(FileCaps)
    End Function

    'ueberschrieben aus frmDatengrid für Auswertungssteuerelement
    Public Overrides Sub Drucken(ByVal OwnerObject As IWin32Window, ByVal Preview As Boolean, ByVal NoGUI As Boolean)
        ' Printing happens only when the owner is a WSClass; with any other owner, or none, the
        ' call does nothing.
        If Owner IsNot Nothing Then
            If TypeOf (Owner) Is WSClass Then
                Dim Klasse As WSClass = Owner
                Klasse.Drucken(OwnerObject, Preview, NoGUI)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Menu entries and the toolbar button are added only when a main form is given and the grid
    ''' has a writable data source, so read-only data gets no delete or reorganise commands.
    ''' </summary>
    Public Overrides Function GUI_Extras(ByVal Main As frmMain) As Boolean
        If Main IsNot Nothing Then
            If Grid.GetDataSource IsNot Nothing Then
                If Not Grid.GetDataSource.ReadOnly Then
                    ' * ----Standard-Eintraege einfügen
                    On Error Resume Next
                    Dim FileMenu As ToolStripMenuItem
                    FileMenu = GetMenuItem(MenuIDs.MenuFile)

                    AddMenuEntry(New MenuEntryParams(FileMenu, 0, "-"))
                    AddMenuEntry(New MenuEntryParams(FileMenu, eToolbar.idLoeschen, "Datensat&z löschen", "Diesen Datensatz als gelöscht markieren"))
                    AddMenuEntry(New MenuEntryParams(FileMenu, eToolbar.idAlleLoeschen, "All&e Datensätze löschen", "Alle Datensätze als gelöscht markieren"))
                    AddMenuEntry(New MenuEntryParams(FileMenu, eToolbar.idAlleReaktivieren, "Alle Datensätze rea&ktivieren", "Alle als gelöscht markierten Datensätze reaktiveren"))
                    AddMenuEntry(New MenuEntryParams(FileMenu, 0, "-"))
                    AddMenuEntry(New MenuEntryParams(FileMenu, eToolbar.idReorganisation, "&Reorganisation", "Datenbank reorganisieren"))

                    AddToolButton(wsToolStripItemStyle.Image, eToolbar.idLoeschen, wsIcons.eIcons.ABBRECHEN, "Akte zur Löschung markieren", True, True)

                    ' Raised after the standard entries exist so handlers can add their own items
                    ' after them; DatenbankDaten then sets the enable state of the commands.
                    RaiseEvent GUIExtras(Main)
                    DatenbankDaten()
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' An empty database puts the commands in GUIVisible, any records put them in GUINormal. The
    ''' same state goes to three further numeric program IDs and to the three delete/reactivate IDs.
    ''' </summary>
    Private Sub DatenbankDaten()
        Dim State As GUIStates
        If Grid.IndexObj.DB.AnzahlDSaetze = 0 Then
            State = GUIStates.GUIVisible
        Else
            State = GUIStates.GUINormal
        End If
        SetProgIDState(23, State)
        SetProgIDState(21, State)
        SetProgIDState(12, State)
        SetProgIDState(eToolbar.idLoeschen, State)
        SetProgIDState(eToolbar.idAlleLoeschen, State)
        SetProgIDState(eToolbar.idAlleReaktivieren, State)
    End Sub

    'Ueberschrieben von WSFormUC
    Public Overrides Sub MenuVerteiler(ByRef e As MenuVerteilerEventArgs)
        Select Case e.ProgID
            ' Single delete focuses the grid and sends it a Delete key, so the grid's own delete
            ' handling marks the current record.
            Case eToolbar.idLoeschen
                WSSetFocus(Grid)
                WSSendKeys(Keys.Delete)
                e.Handled = True
            Case eToolbar.idAlleLoeschen, eToolbar.idAlleReaktivieren
                ' Delete-all and reactivate-all share one routine; the flag is True only for
                ' reactivate.
                DeleteReactivate((e.ProgID = eToolbar.idAlleReaktivieren))
                e.Handled = True
            Case eToolbar.idReorganisation
                Reorganisieren()
                e.Handled = True
            Case Else
                ' Unknown IDs stay unhandled so other handlers can process them.
                e.Handled = False
        End Select
    End Sub

    ''' <summary>
    ''' After a Yes, Pack removes the records marked as deleted. Sort and PackMemoKette run only if
    ''' Pack succeeded, and nothing at all runs on an empty database. On failure a message asks the
    ''' user to make sure nobody else is using the data.
    ''' </summary>
    Private Sub Reorganisieren()
        If WSMsgBox("Sollen jetzt alle als gelöscht markierten Akten aus der Datenbank endgültig entfernt werden?", "Reorganisation", WSMsgBoxButtons.YesNo, TDStandardIcon.Question, vbNullString) = TaskDialogResult.Yes Then

            ChangeMouse(True)

            Dim DB As clsWSDB
            DB = Grid.IndexObj.DB
            If DB.AnzahlDSaetze > 0 Then
                If DB.Pack Then
                    DB.Sort()
                    DB.PackMemoKette()
                Else
                    WSMsgBox("Die Reorganisation konnte nicht durchgeführt werden." & vbCrLf & vbCrLf & "Stellen Sie sicher, dass kein Benutzer außer Ihnen die Forderungsaufstellung benutzt.", "FEHLER", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red)
                End If
            End If
            DB = Nothing

            ' Refresh and DoEvents update the display before DatenbankDaten re-reads the record
            ' count, which may now be zero and switch the commands to GUIVisible.
            Grid.Refresh()
            DoEvents()
            DatenbankDaten()
            WSSetFocus(Grid)

            ChangeMouse(False)
        End If
    End Sub

    ''' <summary>
    ''' InsertMsg puts the verb in place of %1 in Msg, e.g. "Möchten Sie jetzt alle Datensätze
    ''' löschen?". The dialog defaults to Button2, so pressing Return leaves the data unchanged.
    ''' </summary>
    Private Sub DeleteReactivate(ByVal Reaktivieren As Boolean)
        If Grid.GetDataSource IsNot Nothing Then
            Dim Msg As String = "Möchten Sie jetzt alle Datensätze %1?"
            Dim ValueString As String
            If Reaktivieren Then
                ValueString = "reaktivieren"
            Else
                ValueString = "löschen"
            End If
            InsertMsg(Msg, 1, ValueString)

            Dim Antwort As TaskDialogResult
            Antwort = WSMsgBox(Msg, "Datensätze " & ValueString, WSMsgBoxButtons.YesNo, TDStandardIcon.Question, MessageBoxDefaultButton.Button2)
            If Antwort = TaskDialogResult.Yes Then
                ChangeMouse(True)
                mAktIndex = Grid.IndexObj
                ' The reactivate flag becomes the Zusatz for every record; the parentheses pass a
                ' copy, so a ByRef parameter in ActionLoop cannot change the local variable.
                mAktIndex.ActionLoop(Nothing, Nothing, True, (Reaktivieren))
                mAktIndex = Nothing
                Grid.Refresh()
                ChangeMouse(False)
            End If
        End If
    End Sub

#Region "Properties und Methoden, die man vor dem Go setzen kann"
    ''' <summary>
    ''' Hiermit lässt sich GUI-Extras außer Kraft setzen; die Masken werden dann gar nicht angezeigt, auch wenn welche zugewiesen sind
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property HideMasks() As Boolean
        Get
            HideMasks = mHideMasks
        End Get
        Set(ByVal value As Boolean)
            mHideMasks = value
        End Set
    End Property

    Public Property IndexObj As clsWSIndex
        Get
            IndexObj = Grid.IndexObj
        End Get
        Set(ByVal value As clsWSIndex)
            ' Like the RecordSet setter but taking key and read-only flag from the index's record
            ' set; Nothing is ignored.
            If value IsNot Nothing Then
                REGKEY = Trim(PROG_ID & "\Datenbanken\" & BaseName(value.Recordset.Caption))
                [ReadOnly] = value.Recordset.ReadOnly
                Grid.IndexObj = value
            End If
        End Set
    End Property

    ' führt dazu, dass beim Aufruf von Go vor dem Anzeigen des Formulars noch extra-Buttons beschriftet werden
    Public Property UseExtraButtons() As Boolean
        Get
            UseExtraButtons = mUseExtraButtons
        End Get
        Set(ByVal value As Boolean)
            mUseExtraButtons = value
        End Set
    End Property

    Public Property Maske() As clsControl
        Get
            Maske = mMaske
        End Get
        Set(ByVal value As clsControl)
            mMaske = value
        End Set
    End Property

    Public Property [ReadOnly]() As Boolean
        Get
            [ReadOnly] = mReadOnly
        End Get
        Set(ByVal value As Boolean)
            ' The flag is mirrored to the grid at once, so the grid's editability follows every
            ' assignment, including those from the RecordSet and IndexObj setters.
            mReadOnly = value
            Grid.ReadOnly = mReadOnly
        End Set
    End Property

    Public Property Caption() As String
        Get
            Caption = mCaption
        End Get
        Set(ByVal value As String)
            mCaption = value

        End Set
    End Property

#End Region

    'ueberschrieben
    Public Overrides Function Go(ByVal GoParams As GoParams) As DialogResult
        ' A missing, custom or empty icon is replaced by the address-book icon before the base
        ' class shows the form.
        If GoParams IsNot Nothing Then
            With GoParams
                Select Case .Icon
                    Case wsIcons.eIcons.NOICON, wsIcons.eIcons.Custom, wsIcons.eIcons.NONE
                        .Icon = wsIcons.eIcons.ADRESSBUCH
                End Select
            End With
        End If
        Return MyBase.Go(GoParams)
    End Function

    ''' <summary>
    ''' InitializeComponent has to run before any InitGrid call, because InitGrid uses the Grid
    ''' control created there.
    ''' </summary>
    Private Sub NewIntern()
        InitializeComponent()
        mButtonsRight = True
    End Sub

    Public Sub InitGrid(ByVal SourceRS As clsWSRecordSet)
        mStartParams.SourceRS = SourceRS
        Grid.Init(SourceRS, 1, vbNullString, vbNullString)
    End Sub

    Public Sub InitGrid(ByVal Source As clsWSIndex, ByVal GridMaske As String, ByVal RecordMaske As String)
        With mStartParams
            .SourceIndex = Source
            .GridMaske = GridMaske
            .RecordMaske = RecordMaske
        End With

        ' The mask names are passed on as strings; vbNullString from the shorter constructors
        ' means no grid mask or no record mask.
        Grid.Init(Source, GridMaske, RecordMaske)
    End Sub

    ''' <summary>
    ''' Each constructor creates mStartParams, then the components, then initialises the grid; the
    ''' shorter overloads forward to this one with vbNullString for the missing masks.
    ''' </summary>
    Public Sub New(ByVal Source As clsWSIndex, ByVal GridMaske As String, ByVal RecordMaske As String)
        mStartParams = New StartParams
        NewIntern()
        InitGrid(Source, GridMaske, RecordMaske)
    End Sub

    Public Sub New(ByVal Source As clsWSIndex, ByVal GridMaske As String)
        Me.New(Source, GridMaske, vbNullString)
    End Sub

    Public Sub New(ByVal Source As clsWSIndex)
        Me.New(Source, vbNullString, vbNullString)
    End Sub

    Public Sub New(ByVal SourceRS As clsWSRecordSet)
        mStartParams = New StartParams
        NewIntern()
        InitGrid(SourceRS)
    End Sub

    Private Sub Adjust()

        ' Gives the form a default registry name when none was set before loading.
        If Len(RegistryName) = 0 Then
            RegistryName = "frmDatengrid"
        End If

        If mButtonsRight Then
        Else
        End If
    End Sub

    Private Sub frmDatengrid_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Adjust()
        Grid.BorderStyle = BorderStyle.None
    End Sub

    Private Sub frmDatengrid_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        BeschrifteStandardButtons(Me, ToolTipIntern)

        ' An empty caption falls back to "Workshop-Datenbank" when the form is first shown.
        If Len(mCaption) = 0 Then
            mCaption = "Workshop-Datenbank"
        End If
        Text = mCaption

        ' Moves the grid to the row named by "#" followed by the index's LogSatz(-1) value.
        Grid.GeheZu("#" + Grid.IndexObj.LogSatz(-1).ToString, False)
    End Sub

    Private Sub frmDatengrid_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.FormClosing
        If mMaske IsNot Nothing Then
            mMaske = Nothing
        End If
    End Sub

    Private Sub SaveColWidth(Optional ByVal UseKey As String = Nothing)
        On Error Resume Next

        On Error GoTo 0
    End Sub

    Private Sub Grid_RestoreColWidth()
        If WSMsgBox("Möchten Sie die Original-Spaltenbreiten wieder herstellen?", "Spaltenbreiten wiederherstellen", WSMsgBoxButtons.YesNo, TDStandardIcon.Question, MessageBoxDefaultButton.Button2) = TaskDialogResult.Yes Then
            If Grid.GridMaske IsNot Nothing Then
                ' Checks case-insensitively whether the mask name already occurs anywhere in the
                ' key, so repeated restores do not append it twice: with mask "Liste",
                ' "...\Kunden" becomes "...\Kunden\Liste" once, and a second call finds "LISTE"
                ' and keeps the key.
                If InStr(1, UCase(REGKEY), UCase(Grid.GridMaske.Name)) = 0 Then ' *   sonst ist sie ja evtl. schon draufgesetzt worden nach dem zuletzt Speichern
                    REGKEY = MakePath(REGKEY, Grid.GridMaske.Name)
                End If
            End If
            ' Deletes the stored "Spaltenbreiten" value under the current user for this key.
            RegLoeschen(HKeys.HKEY_CURRENT_USER, REGKEY, "Spaltenbreiten")
            With Grid
                ' Assigning the grid mask to itself runs the grid's GridMaske setter again with
                ' the same mask.
                .GridMaske = .GridMaske
            End With
        End If
    End Sub

    Private Sub frmDatengrid_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveColWidth()
        If ExtraButtons IsNot Nothing Then
        End If
        ExtraButtons = Nothing
    End Sub

    ''' <summary>
    ''' Ctrl+F1 shows the form version, Ctrl+W raises ChangeDataBase, and Ctrl+Shift+R restores the
    ''' column widths. No Ctrl combination raises Tastendruck. Without Ctrl, Escape closes the
    ''' grid's search controls if they are open, and otherwise clicks button 1. Escape is not
    ''' forwarded; every other key is passed on as Tastendruck.
    ''' </summary>
    Private Sub frmDatengrid_KeyDownWS(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDownWS
        Dim RaiseEvFlag As Boolean
        RaiseEvFlag = True
        If e.Control Then
            Select Case e.KeyCode
                Case Keys.F1
                    Formularversion(Version, Caption & " (" & TypeName(Me) & ")")
                    e.Handled = True
                    mStrgPressed = False
                Case Keys.W
                    e.Handled = True
                    mStrgPressed = False
                    RaiseEvent ChangeDataBase()
                Case Keys.R
                    If e.Shift Then
                        e.Handled = True
                        Grid_RestoreColWidth()
                    End If
                Case Else

            End Select
        Else
            Select Case e.KeyCode
                Case Keys.Escape
                    'Suppress system beep
                    RaiseEvFlag = False
                    e.Handled = True
                    ' SuppressKeyPress stops the Escape key press from going any further.
                    e.SuppressKeyPress = True

                    If Grid.FindenAktiv Then
                        Grid.HideSearchControls()
                    Else
                        CommandButton(1).PerformClick()
                    End If

                Case Keys.F1

                Case Else

            End Select

            If RaiseEvFlag Then
                RaiseEvent Tastendruck(e)
            End If
        End If

    End Sub

    Private Sub Grid_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Grid.KeyDown
        ' Grid keys go through the same handler, so the shortcuts also work while the grid has
        ' focus.
        frmDatengrid_KeyDownWS(sender, e)
    End Sub

    ''' <summary>
    ''' Zusatz carries the reactivate flag from DeleteReactivate: True gives Deleted = False
    ''' (reactivated), False gives Deleted = True (marked as deleted).
    ''' </summary>
    Private Sub mAktIndex_Action(ByVal Record As clsWSRecord, ByRef Zusatz As Object) Handles mAktIndex.Action
        Record.Deleted = Not CBool(Zusatz)
    End Sub

    Private Sub Grid_RowChange() Handles Grid.RowChange
        ' mRecord is updated before the event is raised, so handlers that read Record see the new
        ' row. A hidden form keeps the record it was hidden with: Mono's grid still moves on to the
        ' next row after the Return that chose it.
        If Visible Then mRecord = Grid.Record
        ' Raised on every row change, even when the form is hidden and mRecord was kept.
        RaiseEvent RowChange()
    End Sub

    ''' <summary>
    ''' sagt nur aus, ob Strg gedrückt ist und Auswertung nur in Textdatei gewünscht; macht selbst nichts
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public ReadOnly Property STRGPressed() As Boolean
        Get
            STRGPressed = mStrgPressed
        End Get
    End Property

    ''' <summary>
    ''' Changes take effect only when the style differs from the current one. OK/Cancel shows both
    ''' buttons, CloseOnly shows only button 1 and hides button 0, tagging it "x", and CloseEdit
    ''' labels the buttons Close and Edit.
    ''' </summary>
    Public Property Style() As DatengridStyles
        Get
            Style = mStyle
        End Get
        Set(ByVal value As DatengridStyles)
            If Not (mStyle = value) Then
                mStyle = value
                Select Case mStyle
                    Case DatengridStyles.StyleOKCancel
                        With CommandButton(1)
                            .Visible = True
                            .Text = StandardText(StringIDs.Cancel)
                        End With
                        With CommandButton(0)
                            .Visible = True
                            .Text = StandardText(StringIDs.OK)
                        End With
                    Case DatengridStyles.StyleCloseOnly
                        With CommandButton(1)
                            .Visible = True
                            .Text = StandardText(StringIDs.Close)
                        End With
                        With CommandButton(0)
                            .Visible = False
                            .Tag = "x"
                        End With
                    Case DatengridStyles.StyleCloseEdit
                        With CommandButton(1)
                            .Visible = True
                            .Text = StandardText(StringIDs.Close)
                        End With
                        With CommandButton(0)
                            .Visible = True
                            .Text = StandardText(StringIDs.Edit)
                        End With
                End Select
            End If
        End Set
    End Property

    ''' <summary>
    ''' Both mask properties read and write the grid directly, without going through mStartParams.
    ''' </summary>
    Public Property RecordMaske() As clsControl
        Get
            RecordMaske = Grid.RecordMaske
        End Get
        Set(ByVal value As clsControl)
            Grid.RecordMaske = value
        End Set
    End Property

    Public Property GridMaske() As clsControl
        Get
            GridMaske = Grid.GridMaske
        End Get
        Set(ByVal value As clsControl)
            Grid.GridMaske = value
        End Set
    End Property

    Private Sub frmDatengrid_CommandClick(ByVal sender As Object, ByVal e As WSCommandClickEventArgs) Handles Me.CommandClick
        ' Button 0 takes the record of the row the grid stands on and only hides a modal form, so
        ' the instance and its Record stay available to the caller. Button 1 hides just the grid.
        If e.ID = 0 Then
            mRecord = Grid.Record
            If Modal Then Me.Hide()
        ElseIf e.ID = 1 Then
            Grid.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The R argument is not used; the current grid record is taken, and clicking button 0 runs the
    ''' same path as the OK/Edit button, which hides a modal form.
    ''' </summary>
    Private Sub Grid_DblClick(ByVal R As clsWSRecord, ByVal RecordMaske As clsControl) Handles Grid.DblClick
        ' Workshop Rtm schließt, wenn bei eingeschalteter Maske ein Doppelklick im Datengrid gemacht wird.
        ' Der DBLClick-Event wird früher ausgelöst als das Show oder Hide?
        mRecord = Grid.Record
        PerformButtonClick(0)
    End Sub

    Private Sub Grid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.Click
        ' A plain click also updates the held record, so Record follows the user's selection
        ' whether or not the form is visible.
        mRecord = Grid.Record
    End Sub

    Private Sub frmDatengrid_HandleCreated(sender As Object, e As EventArgs) Handles Me.HandleCreated
        ' just for checking where the focus goes when creating the form
    End Sub

    ''' <summary>
    ''' Looks up ObjType through a WSClass or WSFormBase owner; with no owner, or an owner of
    ''' another type, the result is Nothing.
    ''' </summary>
    Default Public Overrides ReadOnly Property [Object](ByVal ObjType As String) As Object
        Get
            'Make sure this grid is being used for the record mask exit handling
            If Owner IsNot Nothing Then

                'If this object is owned by the WSClass class then let that class
                'handle the call
                If TypeOf (Owner) Is WSClass Then
                    [Object] = CType(Owner, WSClass).Object(ObjType)

                    'If this object is owned by a WSForm then let the form
                    'try to find the object
                ElseIf TypeOf (Owner) Is WSFormBase Then
                    [Object] = CType(Owner, WSFormBase).Object(ObjType)
                End If
            End If
        End Get
    End Property

End Class
