' Shows the records of a database record set in a virtual-mode DataGridView, in the order of one
' of its indexes. Values are fetched per cell in CellValueNeeded. mRecNo maps each grid row to its
' record number as rows are fetched, and Record, the counter label and the row and scroll handlers
' all read it. Init, Show and the mask properties store the source, index and mask names and then
' call ShowIntern. ShowIntern resolves the masks, builds the columns and index popup in
' CreateColumnHeaders, sets RowCount and positions with NormOptik. Typing or the toolbar switches
' into the "Gehe zu" or "Finden" search state (mSearching, mFinden). Header clicks and the index
' popup re-sort through ChangeIndex. Column widths are kept under HKEY_CURRENT_USER per database
' and grid mask.
Imports System.ComponentModel
Imports Workshop.WSRtmNet.rtmMain
<System.Runtime.InteropServices.ComVisible(False)> _
Public Class wsGrid
    Inherits WsUserControl

#Region " Privat"
    ''' <summary>
    ''' Single-letter markers for the row header cells, which are drawn in the Marlett-based font
    ''' built in Grid_FontChanged. LOESCHMERKMAL marks a record flagged as deleted, and
    ''' Grid_CellClick toggles on exactly this value.
    ''' </summary>
    Private Const KAPUTTMERKMAL = "s"
    Private Const LOESCHMERKMAL = "r"
    Private Const SPERRMERKMAL = "n"


    ''' <summary>
    ''' Suffixes appended to column header names. DOPPELPFEIL marks an index column that is not
    ''' sorting. PFEILRUNTER marks the active index while Descending is False, and PFEILRAUF marks
    ''' it after ChangeIndex turns Descending on. ChangeIndex swaps them with Replace on the column
    ''' Name, so each name holds at most one of them.
    ''' </summary>
    Private Const DOPPELPFEIL As Char = "◌"c
    Private Const PFEILRAUF As Char = "▲"c
    Private Const PFEILRUNTER As Char = "▼"c
    Private Const PUNKT As Char = "•"c


    ''' <summary>
    ''' Root registry key. ShowIntern appends the database file name to it to form mRegPath for
    ''' column widths, while wsGrid_Load reads DelColor directly under this root.
    ''' </summary>
    Private Const REGKEY = "wsGrid"

    ''' <summary>
    ''' Record count of the source, captured in ShowIntern. It sets Grid.RowCount, bounds
    ''' DeleteAllRecords and is the denominator of the counter label.
    ''' </summary>
    Private mCount As Int32
    ''' <summary>
    ''' mSearching is the "Gehe zu" state, in which each key release in txtSearch repositions the
    ''' grid. mFinden is the "Finden" state, in which Enter searches. HideSearchControls clears
    ''' both.
    ''' </summary>
    Private mSearching As Boolean
    Private mFinden As Boolean
    ''' <summary>
    ''' Grid row index to record number (Satznummer). ShowIntern sizes it to mCount + 1 and fills it
    ''' with -1, and CellValueNeeded stores the number when it fetches a row. -1 therefore means the
    ''' row has not been fetched since the last rebuild.
    ''' </summary>
    Private mRecNo() As Int32
    Private mRegPath As String = String.Empty
    ''' <summary>
    ''' Number of memo fields in the column source, taken in CreateColumnHeaders. F9 uses it to
    ''' choose between the memo popup and opening the single memo directly.
    ''' </summary>
    Private mAnzahlMemos As Int32
    Private mDelColor As Color
    ''' <summary>
    ''' Number of the active index, passed to mSource.Index and compared in ChangeIndex and
    ''' CreateColumnHeaders. Init(clsWSIndex) and ChangeIndex change it; the other Init overloads
    ''' leave it as it is.
    ''' </summary>
    Private mAktuellerIndex As Int32
    Private mSpecialFont As Font
    Private mDelFont As Font
    ''' <summary>
    ''' While True, Grid_Scroll returns at once, so moving the selection from code does not drag the
    ''' current cell to the third visible row.
    ''' </summary>
    Private mNoEvents As Boolean
    Private mReadOnly As Boolean
    Private mGridMaske As clsControl
    Private mRecordMaske As clsControl
    ''' <summary>
    ''' Whether an assigned mask is in use. ShowIntern disposes a mask whose flag is False, and it
    ''' recomputes mUseGridMask after resolving mGridMaske by name.
    ''' </summary>
    Private mUseRecordMask As Boolean
    Private mUseGridMask As Boolean
    Private mNameGridMaske As String
    Private mNameRecordMaske As String
    ''' <summary>
    ''' Indexed by mask field position (1-based, sized Felder + 1). Holds the index number of each
    ''' field that belongs to an index and 0 otherwise.
    ''' </summary>
    Private mIndexFelder() As Int32
    ''' <summary>
    ''' Row last entered, set by Grid_RowEnter; -1 until a row is entered. Record and wsGrid_Resize
    ''' use it.
    ''' </summary>
    Private mCurrentRow As Int32 = -1
    ''' <summary>
    ''' Row assigned through CurrentRow whose counter update is still pending. CellValueNeeded
    ''' performs the update once that row's record number is known, and Grid_RowEnter clears it when
    ''' the row is entered.
    ''' </summary>
    Private mUpdateRow As Int32 = -1
    ''' <summary>
    ''' Row whose record is cached in the Static R of CellValueNeeded. ShowIntern resets it to -1 so
    ''' the next request always fetches anew.
    ''' </summary>
    Private mAktRowIndex As Int32 = -1
    Private WithEvents mIndexObj As clsWSIndex
    Private WithEvents mSource As clsWSRecordSet
    ''' <summary>
    ''' Grid column index of the column marked as the active index. ChangeIndex unmarks it before
    ''' marking the new column and moves the current cell to it.
    ''' </summary>
    Private mLastMarkedCol As Int32
    ''' <summary>
    ''' Passed as the third argument of mIndexObj.Record when CellValueNeeded fetches a row.
    ''' </summary>
    Private mNoHallo As Boolean

#End Region

    ''' <summary>
    ''' Creates the designer components, clears the counter label and loads 16-pixel icons for the
    ''' three toolbar buttons.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        lblSaetze.Text = Nothing

        btnSearch.Image = wsIcons.GetImageIcon(wsIcons.eIcons.SUCHEN, wsIcons.eIconSizes.X16)
        btnGeheZu.Image = wsIcons.GetImageIcon(wsIcons.eIcons.BROWSER_NEXT, wsIcons.eIconSizes.X16)
        btnSpaltenbreite.Image = wsIcons.GetImageIcon(wsIcons.eIcons.ANSICHT_LISTE, wsIcons.eIconSizes.X16)

    End Sub
    ''' <summary>
    ''' DblClick carries the record of the current row and the record mask. It is raised by a
    ''' double-click or by Enter outside the Finden state. RowChange is raised by UpdateSaetze each
    ''' time the counter label changes.
    ''' </summary>
    Public Event DblClick(ByVal R As clsWSRecord, ByVal RecordMaske As clsControl)
    Public Event Delete(ByVal R As clsWSRecord)
    Public Event RestoreColWidth()
    Public Event RowChange()

    Public Property NoHallo As Boolean
        Get
            Return mNoHallo
        End Get
        Set(value As Boolean)
            mNoHallo = value
        End Set
    End Property

    ''' <summary>
    ''' True while either search state is shown.
    ''' </summary>
    Public ReadOnly Property FindenAktiv As Boolean
        Get
            Return mFinden Or mSearching
        End Get
    End Property

    ''' <summary>
    ''' Resolves the current row through mRecNo(mCurrentRow) to a record number and reads that
    ''' record from the database, so the result does not depend on the active index. If the row has
    ''' not been fetched yet, mRecNo holds -1 and that value is passed as is.
    ''' </summary>
    Public ReadOnly Property Record As clsWSRecord
        Get
            If Grid.CurrentRow Is Nothing Then Return Nothing
            If mSource Is Nothing OrElse mSource.DB Is Nothing Then
                Return Nothing
            Else
                Return mSource.DB.Record(mRecNo(mCurrentRow), False, False)
            End If
        End Get
    End Property

    Public Property RecordSet As clsWSRecordSet
        Get
            Return mSource
        End Get
        Set(ByVal value As clsWSRecordSet)
            If value IsNot Nothing Then
                clsRtm.WSMsgBox("RecordSet wurde in wsGrid noch nicht umgesetzt")
            End If
        End Set
    End Property

    Public Property IndexObj As clsWSIndex
        Get
            Return mIndexObj
        End Get
        Set(ByVal value As clsWSIndex)
            mIndexObj = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the row last entered (Grid_RowEnter), not necessarily the value last
    ''' assigned. The setter keeps the current column, selects the row and stores it in mUpdateRow
    ''' so CellValueNeeded can update the counter once the row's record is fetched. A negative value
    ''' only sets mUpdateRow.
    ''' </summary>
    Public Property CurrentRow As Int32
        Get
            Return mCurrentRow
        End Get
        Set(ByVal Value As Int32)
            ' The current column is kept so that moving rows, for example with Ctrl+PageUp, does
            ' not jump back to the first column.
            Dim col As Int32
            With Grid
                If .CurrentCell IsNot Nothing Then
                    col = .CurrentCell.ColumnIndex
                Else
                    col = 0
                End If
                ' The selection change would fire Grid_Scroll, which is suppressed while mNoEvents
                ' is set.
                mNoEvents = True
                mUpdateRow = Value
                If Value >= 0 Then
                    .CurrentCell = .Rows(Value).Cells(col)
                    .Rows(Value).Selected = True
                End If
                mNoEvents = False
            End With
        End Set
    End Property

    Public Property [ReadOnly]() As Boolean
        Get
            Return mReadOnly
        End Get
        Set(ByVal value As Boolean)
            mReadOnly = value
        End Set
    End Property

    Public ReadOnly Property GridTop As Integer
        Get
            Return Grid.Top
        End Get
    End Property

    Public ReadOnly Property GetDataSource As clsWSRecordSet
        Get
            Return mSource
        End Get
    End Property

    ''' <summary>
    ''' Assigning a mask also records its name and flags it in use, so ShowIntern keeps it instead
    ''' of disposing it. Nothing clears both. The mask object is handed out with DblClick.
    ''' </summary>
    Public Property RecordMaske As clsControl
        'REMARK : Übergabe eines Objektes
        Get
            Return mRecordMaske
        End Get
        Set(ByVal value As clsControl)
            mRecordMaske = value
            If mRecordMaske IsNot Nothing Then
                mUseRecordMask = True
                mNameRecordMaske = mRecordMaske.Name
            Else
                mUseRecordMask = False
                mNameRecordMaske = Nothing
            End If
        End Set
    End Property

    ''' <summary>
    ''' Assigning a mask with a different name disposes the previous mask and rebuilds the grid.
    ''' Assigning the same name only saves the widths. Nothing disposes the current mask and leaves
    ''' the source's own field list for the columns.
    ''' </summary>
    Public Property GridMaske As clsControl
        'REMARK : Übergabe eines Objektes
        Get
            Return mGridMaske
        End Get
        Set(ByVal value As clsControl)
            ' Saves the current widths while mNameGridMaske still holds the old name, so they land
            ' under the old mask's registry value.
            WriteColWidth()
            If value IsNot Nothing Then
                If value.Name <> mNameGridMaske Then

                    If mGridMaske IsNot Nothing Then
                        mGridMaske.Dispose()
                        mGridMaske = Nothing
                    End If

                    mGridMaske = value
                    mUseGridMask = True
                    mNameGridMaske = mGridMaske.Name
                    ' Because mNameGridMaske is now set, ShowIntern looks the mask up by name in
                    ' the source's Masken and replaces mGridMaske with that object whenever Masken
                    ' exists.
                    ShowIntern()
                End If

            Else

                If mGridMaske IsNot Nothing Then
                    mGridMaske.Dispose()
                    mGridMaske = Nothing
                End If
                mUseGridMask = False
                mNameGridMaske = Nothing

            End If
        End Set
    End Property

#Region " Public Methoden"

    'REMARK : Für die Kompatiblität mit der alten Version
    Public Overloads Sub Show(ByVal Datenbank As clsWSDB)
        ' Takes the index through the database's own Index and LogSatzNr, and its record set
        ' becomes the source. It rebuilds the grid and moves back to the record the database was
        ' positioned on.
        If Datenbank Is Nothing Then Exit Sub
        mIndexObj = Datenbank.Records.Index(Datenbank.Index(Datenbank.LogSatzNr))
        mSource = mIndexObj.Recordset
        With Datenbank
            ' Captured before the rebuild and passed to GeheZu with a "#" prefix, so the grid
            ' reopens on the same logical record.
            Dim LogSatzNr As Int32 = Datenbank.LogSatz
            ShowIntern()
            GeheZu("#" & LogSatzNr, False)
        End With
    End Sub
    ''' <summary>
    ''' Each Init overload sets the source, the index object and the mask names and then rebuilds.
    ''' Mask names are resolved to objects in ShowIntern, and a name not found there yields no grid
    ''' mask. This overload and the record-set overload use index 0 of the record set.
    ''' </summary>
    Public Sub Init(ByVal Source As clsWSDB, Optional GridMaske As String = Nothing, Optional RecordMaske As String = Nothing)
        mSource = Source.Records
        mIndexObj = mSource.Index(0)
        mNameGridMaske = GridMaske
        mNameRecordMaske = RecordMaske
        ShowIntern()
    End Sub
    Public Sub Init(ByVal Source As clsWSIndex, Optional GridMaske As String = Nothing, Optional RecordMaske As String = Nothing)
        ' Only this overload also sets mAktuellerIndex, from the index object's IndexFeld.
        mAktuellerIndex = Source.IndexFeld
        mIndexObj = Source
        mSource = Source.Recordset
        mNameGridMaske = GridMaske
        mNameRecordMaske = RecordMaske
        ShowIntern()
    End Sub
    Public Sub Init(ByVal Source As clsWSRecordSet, Optional IndexFeldNr As Int32 = 1, Optional GridMaske As String = Nothing, Optional RecordMaske As String = Nothing)
        mSource = Source
        mIndexObj = mSource.Index(0)
        mNameGridMaske = GridMaske
        mNameRecordMaske = RecordMaske
        ShowIntern()
    End Sub

    ''' <summary>
    ''' Rebuilds columns and rows with the current source, index and mask names.
    ''' </summary>
    Public Overloads Sub Show()
        ShowIntern()
    End Sub

#End Region

#Region " Private Methoden"

    ''' <summary>
    ''' Virtual-mode callback, called for each cell the grid needs. The first requested cell of a
    ''' new row fetches the record at position row + 1 from the active index and stores its record
    ''' number in mRecNo. Later cells of the same row reuse the cached record. The column Tag
    ''' selects the field, and the low byte of the field type decides how the value is shown. An
    ''' empty field value leaves e.Value untouched.
    ''' </summary>
    Private Sub Grid_CellValueNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles Grid.CellValueNeeded

        ' Static locals of an instance method keep their values per control instance between
        ' calls. R is the record of row mAktRowIndex, and Counter only counts calls.
        Static R As clsWSRecord = Nothing
        Static Counter As Int32

        Dim iTest As Int32
        Dim iTyp As Declarations.eTyp
        Dim MK As WSIO
        Dim TmpDaten As String
        Dim isEditRow As Boolean
        Dim FirstCol As Int32
        Dim LastCol As Int32

        Dim Grd As DataGridView

        ' REMARK : Hier werden die Daten aus der Datenbank geholt
        ' Beim Start der Tabelle *ohne* Scroll-Events
        Grd = CType(sender, DataGridView)
        If Grd.Visible = False Then Exit Sub
        ' Only columns on screen get values. For example, with first displayed column 2 and four
        ' columns displayed, columns 2 to 5 are served and a request for column 6 returns empty
        ' until it scrolls into view.
        FirstCol = Grd.FirstDisplayedScrollingColumnIndex
        LastCol = FirstCol + Grd.DisplayedColumnCount(True) - 1
        If e.ColumnIndex < FirstCol OrElse e.ColumnIndex > LastCol Then Exit Sub
        Counter += 1   'Debug Verfolgung Aufrufe
        If mIndexObj Is Nothing Then Exit Sub

        ' A record fetch happens only when the row changes. The -1 reset in ShowIntern forces the
        ' first request to fetch.
        If e.RowIndex <> mAktRowIndex Then
            mAktRowIndex = e.RowIndex
            ' isEditRow can only be True on the first requested cell of the pending row, because
            ' the flag is computed when the row is fetched.
            If mUpdateRow > -1 Then
                isEditRow = (mAktRowIndex = mUpdateRow)
            End If
            ' Grid rows are 0-based and index positions 1-based, so grid row 0 reads logical
            ' record 1.
            R = mIndexObj.Record(mAktRowIndex + 1, False, mNoHallo)
            If R IsNot Nothing Then
                TmpDaten = R.Fields(R.Count)
                ' Deleted records get the marker in their row header as they are fetched.
                If R.Deleted = True Then MarkDelRecord(mAktRowIndex, True)

            End If
        End If

        If R IsNot Nothing Then
            ' Error 9 is raised with the database name before mRecNo is written, for an
            ' undimensioned array or a row outside 0 to UBound.
            If clsRtm.IsBound(mRecNo) = False Then
                Err.Raise(9, TypeName(Me), "Feld 'mRecNo' ist nicht dimensioniert für Datenbank '" & R.DB.DBName & "'.")
            ElseIf mAktRowIndex < 0 Then
                Err.Raise(9, TypeName(Me), "'mAktRowIndex' hat den falschen Wert " & mAktRowIndex & "bei Datenbank '" & R.DB.DBName & "'.")
            ElseIf mAktRowIndex > UBound(mRecNo) Then
                Err.Raise(9, TypeName(Me), "'mAktRowIndex' ist zu groß: " & mAktRowIndex & " für " & UBound(mRecNo) & " Elemente in mRecNo bei Datenbank '" & R.DB.DBName & "'.")
            End If
            ' Caching the number lets Record, Grid_RowEnter, Grid_Scroll and the counter find the
            ' record of a row without fetching it again.
            mRecNo(mAktRowIndex) = R.Satznummer
            '
            iTest = CInt(Grid.Columns(e.ColumnIndex).Tag)
            TmpDaten = R.Fields(iTest)
            If Len(TmpDaten) > 0 Then

                If mUseGridMask = True Then
                    ' Gehört in die Funktion Get Data between with and without mask
                    iTest = R.Control.Feld(iTest).DBFeld
                End If
                MK = R.Control.Feld(iTest)
                If MK.Visible = True Then
                    ' Only the low byte of Typ selects the display type.
                    iTyp = CType(MK.Typ And &HFF, Declarations.eTyp)
                    Select Case iTyp

                        Case Declarations.eTyp.wsCheckBox
                            ' Numeric text gives True when nonzero, for example "1", and other
                            ' text gives True only for "J" in either case. So "j" shows checked
                            ' and "N" unchecked.
                            If IsNumeric(TmpDaten) Then
                                e.Value = CBool(clsRtm.IntVal(TmpDaten))
                            Else
                                e.Value = (UCase(TmpDaten) = "J")
                            End If

                        Case Declarations.eTyp.wsKette, Declarations.eTyp.wsKette_ohne_F9
                            ' A five-character field is decoded by IntegerFrom5Byte, and any other
                            ' length by IntVal. A positive result shows the text "KETTE", and zero
                            ' or less shows nothing.
                            If MK.Laenge = 5 Then
                                iTest = rtmMain.IntegerFrom5Byte(TmpDaten)
                            Else
                                iTest = clsRtm.IntVal(TmpDaten)
                            End If
                            If iTest > 0 Then
                                e.Value = "KETTE"
                            Else
                                e.Value = Nothing
                            End If

                        Case Declarations.eTyp.wsMemo
                            ' Repeats the mask-55 memo test used for the memo popup in
                            ' CreateColumnHeaders. A memo field with content shows "MEMO" instead
                            ' of its text.
                            If (iTyp And &HFF) < &HFE AndAlso (iTyp And CType(55, Declarations.eTyp)) = Declarations.eTyp.wsMemo Then
                                If Len(TmpDaten) > 0 Then
                                    e.Value = "MEMO"
                                Else
                                    e.Value = Nothing
                                End If
                            End If

                        Case Declarations.eTyp.wsDate
                            ' Only an eight-character value is formatted by clsCommon.DateTo8; any
                            ' other length is shown raw.
                            If Len(TmpDaten) = 8 Then
                                e.Value = clsCommon.DateTo8(TmpDaten)
                            Else
                                e.Value = TmpDaten
                            End If

                        Case Else

                            e.Value = TmpDaten
                    End Select
                End If

            End If
            ' The counter update for a row moved to by CurrentRow waits until its record number is
            ' known. While the number is still -1, mUpdateRow stays set for a later call.
            If isEditRow = True Then
                If mRecNo(mUpdateRow) = -1 Then
                Else
                    UpdateSaetze(mRecNo(mUpdateRow))
                    mUpdateRow = -1
                End If
            End If

        Else
            ' No record at this position: when running inside the IDE, Stop breaks into the
            ' debugger, and otherwise the cell stays empty.
            If WSStart.IstIde Then Stop
        End If

    End Sub
    ''' <summary>
    ''' A click on a row header toggles the deleted flag of that row's record. It writes the flag
    ''' with Update and sets or clears the header marker and tooltip. The Delete key reuses this
    ''' handler with a synthetic column index of -1.
    ''' </summary>
    Private Sub Grid_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Grid.CellClick
        ' Nur ein Halbgleis
        If e.RowIndex < 0 Then Exit Sub

        ' Nur für die "Zeilenköpfe".
        If e.ColumnIndex <> -1 Then Exit Sub

        ' Wir markieren nur Zeilen.
        If mSource.ReadOnly Then Exit Sub

        Dim Deleted As Boolean

        With Grid.Rows(e.RowIndex).HeaderCell
            If CStr(.Value) <> LOESCHMERKMAL Then
                Deleted = True
                .Value = LOESCHMERKMAL
                .ToolTipText = "Datensatz als gelöscht markiert"
            Else
                Deleted = False
                .Value = Nothing
                .ToolTipText = Nothing
            End If
        End With
        ' The record is fetched through the active index at position row + 1 and fetched again for
        ' Update.
        mSource.Index(mAktuellerIndex).Record(e.RowIndex + 1, False, False).Deleted = Deleted
        mSource.Index(mAktuellerIndex).Record(e.RowIndex + 1, False, False).Update()

        MarkDelRecord(e.RowIndex, Deleted)
    End Sub
    Private Sub Grid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Grid.KeyDown, txtSearch.KeyDown

        If e.Alt = True Then

            If e.KeyCode = Keys.I Then
                If Not mSearching Then
                    e.SuppressKeyPress = True
                    e.Handled = True
                    ' The popup is centred horizontally just under the column headers. For
                    ' example, a 400-pixel control and a 120-pixel menu give x = 140.
                    mnuPopUpIndex.Show(Me, New System.Drawing.Point((Me.Width - mnuPopUpIndex.Width) \ 2, Grid.Top + Grid.ColumnHeadersHeight))
                End If
            End If

        Else
            Select Case e.KeyCode

                Case Keys.F9
                    e.Handled = True

                    ' With several memo fields the user picks one from the popup. With exactly
                    ' one, its field position is read from the Tag of the popup's first item.
                    If mAnzahlMemos > 1 Then
                        mnuPopupMemo.Show(Me, New System.Drawing.Point((Me.Width - mnuPopupMemo.Width) \ 2, Grid.Top + Grid.ColumnHeadersHeight))
                    ElseIf mAnzahlMemos > 0 Then
                        If mnuPopupMemo.Items.Count > 0 Then
                            ShowMemo(clsRtm.IntVal(mnuPopupMemo.Items(0).Tag.ToString))
                        End If
                    End If

                Case Keys.F8
                    e.Handled = True
                    mnuPopUpIndex.Show(Me, New System.Drawing.Point((Me.Width - mnuPopUpIndex.Width) \ 2, Grid.Top + Grid.ColumnHeadersHeight))

                Case Keys.Delete
                    If Not mSearching AndAlso Not mFinden Then
                        e.Handled = True
                        If Grid.CurrentRow IsNot Nothing Then
                            ' Column -1 makes Grid_CellClick treat the key as a row-header click
                            ' on the current row.
                            Grid_CellClick(Grid, New DataGridViewCellEventArgs(-1, Grid.CurrentRow.Index))
                        End If
                    End If
                Case Keys.Enter
                    e.SuppressKeyPress = True
                    e.Handled = True
                    Dim Neu As Int32
                    If Not mFinden Then
                        If mIndexObj Is Nothing Then
                        ElseIf Grid.CurrentRow Is Nothing Then
                        Else
                            ' Outside the Finden state, Enter opens the record at the current
                            ' row's position in the active index.
                            RaiseEvent DblClick(mIndexObj.Record(Grid.CurrentRow.Index + 1, False, False), mRecordMaske)
                        End If
                    Else
                        ' Finde searches the text in the active index. A hit's logical position
                        ' minus 1 gives its 0-based row, and no hit leaves the position unchanged.
                        Dim rec As clsWSRecord = mIndexObj.Finde(txtSearch.Text)
                        If rec IsNot Nothing Then
                            Neu = mIndexObj.LogSatz(rec.Satznummer) - 1
                            NormOptik(Neu)
                        End If
                    End If
                    ' Enter always closes an open search box, whether or not anything was found.
                    If mSearching OrElse mFinden Then HideSearchControls()

                Case Keys.Escape, Keys.Tab, Keys.Up, Keys.Down, Keys.PageUp, Keys.PageDown
                    ' With the search box shown, these keys cancel the search: the text is cleared
                    ' and the normal grid state returns.
                    If mSearching OrElse mFinden Then
                        e.SuppressKeyPress = True
                        e.Handled = True
                        txtSearch.Clear()
                        HideSearchControls()
                    Else
                        Select Case e.KeyCode
                            Case Keys.PageUp
                                If e.Control Then
                                    e.SuppressKeyPress = True
                                    e.Handled = True
                                    Me.CurrentRow = 0
                                End If
                            Case Keys.PageDown
                                If e.Control Then
                                    e.SuppressKeyPress = True
                                    e.Handled = True
                                    ' Ctrl+PageDown jumps to the last row, one below the record
                                    ' set's Count.
                                    Me.CurrentRow = RecordSet.Count - 1
                                End If
                        End Select
                    End If

                Case Keys.Space
                    If Not mSearching AndAlso Not mFinden Then
                        ' In normal state, Space opens Finden just like the toolbar button.
                        e.SuppressKeyPress = True  'Remark: Damit kein Beep erfolgt und der Record geladen wird
                        e.Handled = True
                        btnSearch_Click(Nothing, Nothing)
                    End If

                Case Keys.F
                    If Not mSearching AndAlso Not mFinden Then
                        If e.Control = True Then
                            e.SuppressKeyPress = True  'Remark: Damit kein Beep erfolgt
                            e.Handled = True
                            btnSearch_Click(Nothing, Nothing)
                        End If
                    End If
                Case Keys.G
                    If Not mSearching AndAlso Not mFinden Then
                        If e.Control = True Then
                            e.SuppressKeyPress = True  'Remark: Damit kein Beep erfolgt
                            e.Handled = True

                            btnGeheZu_Click(Nothing, Nothing)
                        End If
                    End If
            End Select
        End If

        ' Keys handled above are not forwarded to OnKeyDown.
        If Not e.Handled Then OnKeyDown(e)

    End Sub
    ''' <summary>
    ''' Any printable character typed in the grid opens Gehe zu with that character as the first
    ''' search text. Focus moves to the box, whose KeyUp positions the grid at once.
    ''' </summary>
    Private Sub Grid_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Grid.KeyPress
        ' e.KeyChar - CStr ist um Fehler durch die DeadCharacters  (z.B. "^") zu vermeiden, wenn sie am Anfang stehen.
        If e.KeyChar > " "c Then
            mSearching = True
            With lblFinden
                .BackColor = SystemColors.Info
                .Show()
                .Text = "Gehe zu"
            End With
            With txtSearch
                .Show()
                .Text = CStr(e.KeyChar)
                ' The caret goes after the first character so the next key appends.
                .SelectionStart = Len(.Text)
                .Focus()
            End With
        End If
    End Sub
    ''' <summary>
    ''' The path label shares its area with the search label (wsGrid_Resize gives both the same
    ''' Left), so it is hidden while searching.
    ''' </summary>
    Private Sub txtSearch_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtSearch.GotFocus
        lblPfad.Hide()
    End Sub
    ''' <summary>
    ''' Leaving the box ends either search state.
    ''' </summary>
    Private Sub txtSearch_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtSearch.LostFocus
        HideSearchControls()
    End Sub
    ''' <summary>
    ''' Finden state: txtSearch_KeyUp returns early, so nothing moves until Enter runs the search in
    ''' Grid_KeyDown.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearch.Click
        mSearching = False
        mFinden = True
        With lblFinden
            .BackColor = SystemColors.Info
            .Visible = True
            .Text = "Finden"
        End With
        txtSearch.Visible = True
        txtSearch.Focus()
    End Sub
    ''' <summary>
    ''' After confirmation, with No as the default button, every column from 1 onward is set to 100
    ''' pixels and column 0 keeps its width. The new widths reach the registry the next time
    ''' WriteColWidth runs.
    ''' </summary>
    Private Sub btnSpaltenbreite_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSpaltenbreite.Click
        Dim spalte As Int32
        lblFinden.Hide()
        txtSearch.Hide()
        lblPfad.Show()
        If MsgBox("Möchten Sie die Standardspaltenbreiten wieder herstellen?" _
                , MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Spaltenbreiten") = MsgBoxResult.Yes Then
            With Grid
                For spalte = 1 To .ColumnCount - 1
                    .Columns(spalte).Width = 100
                Next
            End With
        End If
        Grid.Focus()
    End Sub

    ''' <summary>
    ''' Gehe zu state: every key release in txtSearch repositions the grid on the text.
    ''' </summary>
    Private Sub btnGeheZu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGeheZu.Click
        mSearching = True
        mFinden = False
        With lblFinden
            .BackColor = SystemColors.Info
            .Visible = True
            .Text = "Gehe zu"
        End With
        txtSearch.Visible = True
        txtSearch.Focus()
    End Sub
    ''' <summary>
    ''' Positions the grid as if the target had been typed into the search box. The target is
    ''' written to the box and a KeyUp is simulated. An empty target does nothing, and in the Finden
    ''' state the KeyUp handler returns early.
    ''' </summary>
    Public Sub GeheZu(Ziel As String, Optional OhneNormiereOptik As Boolean = False)

        If Len(Ziel) > 0 Then

            txtSearch.Text = Ziel
            ' The key code comes from the last character; for example "#12" gives 50. AscW is
            ' always below the Shift bit (&H10000), so the simulated event carries no modifiers
            ' and passes KeyUp's modifier check.
            txtSearch_KeyUp(txtSearch, New KeyEventArgs(CType(AscW(Strings.Right(Ziel, 1)), Keys)))
        End If

    End Sub

    ''' <summary>
    ''' Sets or clears the row header marker only; the record itself is not touched.
    ''' </summary>
    Private Sub MarkDelRecord(ByVal Index As Int32, ByVal Deleted As Boolean)
        With Grid.Rows(Index)
            If Deleted Then
                .HeaderCell.Value = LOESCHMERKMAL
            Else
                .HeaderCell.Value = Nothing
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reads the "|"-separated widths stored by WriteColWidth, under "Spaltenbreite" plus the grid
    ''' mask name or plain "Spaltenbreite" without a mask. Entries beyond the column count are
    ''' ignored, and columns without an entry keep their width. For example, "80|120|60" on two
    ''' columns gives 80 and 120.
    ''' </summary>
    Private Sub LoadColWidth()
        Dim ColWidths As String
        Dim Items() As String
        Dim i As Int32
        Dim Bound As Int32
        If mGridMaske IsNot Nothing Then
            ColWidths = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegPath, "Spaltenbreite" & mNameGridMaske)
        Else
            ColWidths = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegPath, "Spaltenbreite")
        End If
        If Len(ColWidths) > 0 Then
            Items = Split(ColWidths, "|")
            Bound = UBound(Items)
            For i = 0 To Bound
                If i < Grid.ColumnCount Then
                    Grid.Columns(i).Width = CInt(Items(i))
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Joins all column widths with "|", for example 80 and 120 into "80|120", under the same value
    ''' name that LoadColWidth reads. Nothing is written unless the grid has at least two columns.
    ''' </summary>
    Private Sub WriteColWidth()
        Dim Spalte As Int32
        Dim Letzte As Int32
        Dim S As String = String.Empty
        With Grid
            Letzte = .ColumnCount - 1
            If Letzte > 0 Then
                For Spalte = 0 To Letzte
                    S &= .Columns(Spalte).Width.ToString & "|"
                Next
                ' Removes the separator appended after the last column.
                If S.EndsWith("|") Then S = Strings.Left(S, Len(S) - 1)
                If mGridMaske IsNot Nothing Then
                    clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegPath, "Spaltenbreite" & mNameGridMaske, S)
                Else
                    clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegPath, "Spaltenbreite", S)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' The label over the grid's top-left corner marks every record as deleted after a confirmation
    ''' whose default button is No.
    ''' </summary>
    Private Sub lblRowHeader_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblRowHeader.Click
        If Grid.Rows.Count <= 0 Then Exit Sub
        If MsgBox("Möchten Sie wirklich alle Datensätze als gelöscht markieren?" _
                  , MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2,
               "Alle Datensätze als gelöscht markieren") = MsgBoxResult.Yes Then

            DeleteAllRecords()
            Grid.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The counter shows the record number, not the row position, over the record count. For
    ''' example, record 17 of 250 shows "17/250". Each call raises RowChange.
    ''' </summary>
    Private Sub UpdateSaetze(ByVal Nr As Int32)
        lblSaetze.Text = Nr.ToString & "/" & mCount.ToString
        RaiseEvent RowChange()
    End Sub

    ''' <summary>
    ''' Needs a source with a Control object; otherwise it only shows an error box. It sets the
    ''' registry path, resets the search state, drops masks not in use and resolves mask names. Then
    ''' it clears the grid and mRecNo, configures virtual mode, builds the columns and sets
    ''' RowCount. Finally it positions on the index's current record.
    ''' </summary>
    Private Sub ShowIntern()
        mNoEvents = False
        If mSource IsNot Nothing Then
            If mSource.Control IsNot Nothing Then

                With Me
                    ' The registry path includes the database file name, so each database keeps
                    ' its own column widths.
                    mRegPath = clsRtm.MakePath(REGKEY, clsRtm.FileName(mSource.DB.DBName, False))
                    mSearching = False
                    ' Masks not flagged in use are disposed. mUseGridMask is recomputed below from
                    ' the lookup result.
                    If mUseGridMask = False AndAlso mGridMaske IsNot Nothing Then
                        mGridMaske.Dispose()
                        mGridMaske = Nothing
                    End If
                    If mUseRecordMask = False AndAlso mRecordMaske IsNot Nothing Then
                        mRecordMaske.Dispose()
                        mRecordMaske = Nothing
                    End If
                    mCount = mSource.Count
                    Dim Maske As clsControl = mSource.Control

                    ' Remark : Initialisierung der zuletzt markierten Spalte
                    ' Alle Daten werden nach der Größe des Indexfeldes und Grid
                    ' Knownissues: ---------------------------------------------
                    ' * Was ist wenn der Index (Index oder NameIndex ... inconsistent ist?
                    mLastMarkedCol = Maske.IndexNr(mAktuellerIndex)

                    If Maske.Masken IsNot Nothing Then
                        If Len(mNameGridMaske) > 0 Then
                            ' A named grid mask is looked up by name. Without a name, the mask
                            ' "Short" is tried and its name kept, so the widths key and later
                            ' lookups use it.
                            mGridMaske = Maske.Masken.Maske(mNameGridMaske)
                        Else
                            mGridMaske = Maske.Masken.Maske("Short")
                            If mGridMaske IsNot Nothing Then
                                mNameGridMaske = mGridMaske.Name
                            End If
                        End If
                        mUseGridMask = (mGridMaske IsNot Nothing)
                        If Len(mNameRecordMaske) > 0 Then mRecordMaske = Maske.Masken.Maske(mNameRecordMaske)
                    End If
                    '
                End With
                Me.Cursor = Cursors.WaitCursor
                ' Setting RowCount to 0 first discards the old rows, so every cell is requested
                ' again after the rebuild.
                Grid.RowCount = 0
                ' ReDim (mCount) gives mCount + 1 entries. Rows use 0 to mCount - 1, and every
                ' entry starts at -1.
                ReDim mRecNo(mCount)
                mAktRowIndex = -1
                For i As Int32 = 0 To UBound(mRecNo)
                    'REMARK : Sicherheitshalber auf -1 setzen
                    mRecNo(i) = -1
                Next

                lblPfad.Text = mSource.DB.DBName

                With Grid
                    .AllowUserToAddRows = False
                    .AllowUserToResizeRows = False
                    .VirtualMode = True  'REMARK : Erzeugt die Inhalte in CellValueNeeded
                    .DoubleBuffered(False)

                    ' Erste Zeile muß man kreieren, weil darüber das
                    ' Breitenmakro eines selbst erzeugten Grid nicht funktioniert.
                    CreateColumnHeaders()
                    .ScrollBars = ScrollBars.Both
                    With .RowHeadersDefaultCellStyle
                        .Font = mSpecialFont
                        .Alignment = DataGridViewContentAlignment.MiddleLeft
                    End With
                    .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
                    ' The row header is twice the measured width of the marker plus an arrow in
                    ' the special font, plus gABSTAND.
                    .RowHeadersWidth = clsRtm.WSMeasureText(LOESCHMERKMAL & PFEILRUNTER, mSpecialFont, False).Width * 2 + gABSTAND
                    ' Cells are edited only from code, so the user cannot type into the grid.
                    .EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
                    .MultiSelect = False
                    .SelectionMode = DataGridViewSelectionMode.FullRowSelect

                    With .ColumnHeadersDefaultCellStyle
                        .Alignment = DataGridViewContentAlignment.BottomLeft
                        .WrapMode = DataGridViewTriState.False
                    End With

                    .RowCount = mCount
                    Dim START As Int32
                    If mIndexObj IsNot Nothing Then

                        ' The starting row is the index's LogSatz(-1) minus 1. A negative result,
                        ' or no index, starts at row 0.
                        START = mIndexObj.LogSatz(-1) - 1
                    End If
                    If START < 0 Then START = 0
                    ' Shown and positioned with Grid_Scroll suppressed, so the initial positioning
                    ' is not overridden.
                    mNoEvents = True
                    .Show()
                    NormOptik(START)
                    mNoEvents = False
                End With
                '---------------------------------------------------
                Me.Cursor = Cursors.Default
                If mCount > 0 Then Grid.Rows(0).Selected = True
            Else
                MsgBox("Datenquelle enthält kein Control-Objekt.", MsgBoxStyle.Critical, "Fehler")
            End If
        Else
            MsgBox("Datenquelle ist nicht initialisiert.", MsgBoxStyle.Critical, "Fehler")
        End If
        Grid.Focus()
    End Sub


    ''' <summary>
    ''' Builds one column per visible mask field with a database field. Fields come from the grid
    ''' mask if present, otherwise from the source's Control. Each column's Tag holds the database
    ''' field number and its DataPropertyName the field's index number, which the header-click
    ''' handler checks. It also fills the memo popup and the index popup, then loads the stored
    ''' widths.
    ''' </summary>
    Private Sub CreateColumnHeaders()
        With Me
            Dim T As DataGridViewTextBoxColumn = Nothing
            Dim C As DataGridViewCheckBoxColumn = Nothing
            Dim Header As String = String.Empty
            Dim MK As clsControl
            Dim Feld As Int32
            Dim IT As Int32
            Dim J As Boolean
            Dim FeldObjekt As WSIO
            Dim Feldnummer As Int32
            Dim Indexfeld As Boolean
            Dim ColumnHeaderText As String = Nothing
            Dim Alignment As DataGridViewContentAlignment


            If mGridMaske IsNot Nothing Then
                MK = mGridMaske
            Else
                MK = mSource.Control
            End If

            IT = MK.Felder
            ' Sized by the field count so it can be indexed by 1-based mask position.
            ReDim mIndexFelder(IT)
            mAnzahlMemos = MK.AnzahlMemos


            Grid.Columns.Clear()
            For Feld = 1 To IT
                FeldObjekt = MK.Feld(Feld)
                With FeldObjekt
                    Feldnummer = .DBFeld
                    ' Mask fields without a database field (DBFeld of 0 or less) get no column,
                    ' index entry or memo entry.
                    J = Feldnummer > 0  ' Nur gültige DB-Felder!!!
                    If J = True Then
                        Indexfeld = mSource.Control.Feld(Feldnummer).IsMemberOfIndex
                        If Indexfeld = True Then
                            mIndexFelder(Feld) = mSource.Control.IndexNr(Feldnummer)
                        End If
                        If (.TypInfo And &HFF) < Declarations.eTyp.wsUnsichtbar AndAlso
                                .Zeile <> 0 AndAlso
                                (.TypInfo And 55) = Declarations.eTyp.wsMemo Then
                            If mAnzahlMemos > 0 Then
                                ' The memo item's Tag holds the mask field position, which
                                ' ShowMemo later uses as the field number.
                                mnuPopupMemo.Items.Add(SpecialTrim(.Caption)).Tag = Feld.ToString
                            End If
                        End If
                        ' Hidden fields (wsUnsichtbar), fields with Zeile 0, no-input fields
                        ' (wsKeine_Eingabe) and fields whose Visible is False get no column.
                        J = (.TypInfo <> Declarations.eTyp.wsUnsichtbar _
                                    AndAlso .Zeile <> 0 _
                                    AndAlso Not (.TypInfo = Declarations.eTyp.wsKeine_Eingabe))
                        If J = True Then
                            If .Visible = True Then
                                ColumnHeaderText = Trim(clsRtm.RemoveAcceleratorKey(.Caption))

                                ' The low three bits of Typ hold the field type (eEditfieldTypen), bit 32 right alignment.
                                If (.Typ And 7) = Declarations.eEditfieldTypen.typALLES Then
                                    'REMARK : Dieser Text soll wachsen
                                    Alignment = DataGridViewContentAlignment.MiddleLeft
                                ElseIf (.Typ And Declarations.eErweiterung.fRechtsbuendig) <> 0 OrElse (.Typ And 7) = Declarations.eEditfieldTypen.typWERT Then
                                    Alignment = DataGridViewContentAlignment.MiddleRight
                                Else
                                    Alignment = DataGridViewContentAlignment.MiddleLeft
                                End If

                                If .TypInfo = Declarations.eTyp.wsCheckBox Then
                                    C = New DataGridViewCheckBoxColumn
                                    If Indexfeld Then
                                        C.Name = ColumnHeaderText & " " & DOPPELPFEIL
                                    Else
                                        C.Name = ColumnHeaderText
                                    End If
                                    C.DefaultCellStyle.Alignment = Alignment
                                    C.Tag = Feldnummer
                                    ' An index number greater than 0 is what lets
                                    ' Grid_ColumnHeaderMouseClick re-sort on this column.
                                    C.DataPropertyName = mSource.Control.IndexNr(Feldnummer).ToString
                                    C.SortMode = DataGridViewColumnSortMode.Programmatic
                                    Grid.Columns.Add(C)
                                Else
                                    T = New DataGridViewTextBoxColumn
                                    If Indexfeld Then
                                        ' The mask position is compared with the active index
                                        ' number to decide which indexed column starts with
                                        ' PFEILRUNTER.
                                        If Feld = mAktuellerIndex Then
                                            T.Name = SpecialTrim(ColumnHeaderText) & " " & PFEILRUNTER
                                        Else
                                            T.Name = SpecialTrim(ColumnHeaderText) & " " & DOPPELPFEIL
                                        End If
                                    Else
                                        T.Name = SpecialTrim(ColumnHeaderText)
                                    End If
                                    T.DefaultCellStyle.Alignment = Alignment
                                    T.Tag = Feldnummer
                                    T.DataPropertyName = mSource.Control.IndexNr(Feldnummer).ToString
                                    T.SortMode = DataGridViewColumnSortMode.Programmatic
                                    Grid.Columns.Add(T)
                                End If
                                ' Collects "Caption|" of every indexed column, for example
                                ' "Name|Ort|", to filter the index popup below.
                                If Indexfeld Then Header &= ColumnHeaderText & "|"
                            End If
                        End If
                    End If

                End With
            Next

            ' Remark : Index Tabelle
            Dim IX As clsControl = mSource.Control
            Dim K As Int32 = 0
            Dim hDummy As Int32 = 0

            ' Tags have the form "K|DBFeld". mnuPopUpIndex_ItemClicked splits them into
            ' ChangeIndex(DBFeld, K), and the "Satznummer" entry is "0|0".
            mnuPopUpIndex.Items.Add("Satznummer").Tag = K.ToString & "|" & hDummy.ToString
            For Zeile As Int32 = 1 To IX.Indizes
                J = False
                ' Namen holen und NULL String entfernen.
                ColumnHeaderText = Trim(Replace(SpecialTrim(IX.Feld(IX.Index(Zeile, 1)).Caption), "&", Nothing))
                hDummy = IX.Feld(IX.Index(Zeile, 1)).DBFeld
                ' For a mask-type control, only indexes whose first field appears among the
                ' indexed columns are offered. Any other control offers every index.
                If MK.Typ = clsControl.eControlTyp.ControlTyp_Maske Then
                    If Len(Header) > 0 Then
                        J = Header.Contains(ColumnHeaderText & "|")
                    End If
                Else
                    J = True
                End If
                If J = True Then
                    ' K counts the entries added, and ChangeIndex uses it as the column to mark.
                    K += 1
                    mnuPopUpIndex.Items.Add(ColumnHeaderText).Tag = K.ToString & "|" & hDummy.ToString
                End If
            Next
            '
            IX = Nothing
            LoadColWidth()
            '
        End With
    End Sub
    ''' <summary>
    ''' Strips every ":" and "&amp;" and trims; for example "&amp;Name:" becomes "Name".
    ''' </summary>
    Private Function SpecialTrim(ByVal Text As String) As String
        Return Trim(Replace(Replace(Text, ":", Nothing), "&", Nothing))
    End Function
    ''' <summary>
    ''' Returns to the normal state: both search flags are cleared, the search label and box are
    ''' hidden, the path label is shown and focus goes to the grid.
    ''' </summary>
    Friend Sub HideSearchControls()
        With Me
            With lblFinden
                .BackColor = SystemColors.Control
                .Visible = False
            End With
            txtSearch.Hide()
            lblFinden.Hide()
            mSearching = False
            lblPfad.Show()
            Grid.Focus()

            mFinden = False
        End With
    End Sub

    ''' <summary>
    ''' Sets Deleted on record positions 1 to mCount of a writable source, then repaints the grid.
    ''' </summary>
    Private Sub DeleteAllRecords()
        If mSource Is Nothing OrElse mSource.ReadOnly Then Exit Sub
        For i As Int32 = 1 To mCount
            mSource.Record(i, False, False).Deleted = True
        Next
        Grid.Refresh()
    End Sub

    ''' <summary>
    ''' Re-runs the layout with Grid_Scroll suppressed.
    ''' </summary>
    Private Sub wsGrid_FontChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.FontChanged
        mNoEvents = True
        wsGrid_Resize(sender, e)
        mNoEvents = False
    End Sub
    ''' <summary>
    ''' While the user scrolls, the current cell follows to the third visible row (first displayed +
    ''' 2) once there are more than three rows. The counter then shows that row's record.
    ''' ChangeIndex also calls this with Nothing, as the arguments are not read.
    ''' </summary>
    Private Sub Grid_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles Grid.Scroll
        '   Remark : Ist Easily Impressed

        If mNoEvents Then Exit Sub
        With Grid
            If .RowCount > 3 Then
                .CurrentCell = .Rows(.FirstDisplayedScrollingRowIndex + 2).Cells(0)
            End If

            If Grid.CurrentRow IsNot Nothing Then
                UpdateSaetze(mRecNo(.CurrentRow.Index))
            End If
        End With

    End Sub

    ''' <summary>
    ''' Records the entered row. The counter is updated only if the row's record number is already
    ''' known, and a pending mUpdateRow for this row is cleared.
    ''' </summary>
    Private Sub Grid_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Grid.RowEnter
        mCurrentRow = e.RowIndex
        If mRecNo(e.RowIndex) = -1 Then
        Else
            UpdateSaetze(mRecNo(e.RowIndex))
            If mUpdateRow = e.RowIndex Then
                mUpdateRow = -1
            End If
        End If
    End Sub

    ''' <summary>
    ''' The three buttons are squares as tall as the search box, placed side by side with 1 pixel
    ''' gaps. For example, a height of 20 puts them at x 0, 21 and 42. The path label fills the
    ''' space up to the counter label, and the grid fills the rest below the top row. The corner
    ''' label sits on the grid's row header corner, and the current row is scrolled to the top when
    ''' it is above 0.
    ''' </summary>
    Private Sub wsGrid_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        Dim Size As Int32 = txtSearch.Height
        btnSearch.Size = New System.Drawing.Size(Size, Size)
        btnSearch.Location = New System.Drawing.Point(0, 0)
        btnGeheZu.Size = New System.Drawing.Size(Size, Size)
        btnGeheZu.Location = New System.Drawing.Point(Size + 1, 0)
        btnSpaltenbreite.Size = New System.Drawing.Size(Size, Size)
        btnSpaltenbreite.Location = New System.Drawing.Point(Size * 2 + 2, 0)
        With lblPfad
            .Left = btnSpaltenbreite.Right + gABSTAND
            .Top = 0
            .Height = Size
            .Width = ClientRectangle.Width - lblSaetze.Width - btnSpaltenbreite.Right - 2 * gABSTAND
        End With
        With lblFinden
            .Left = btnSpaltenbreite.Right + gABSTAND
            .Height = Size
            .Top = lblSaetze.Top
        End With
        With txtSearch
            .Left = lblFinden.Right
            .Height = Size
            .Width = lblSaetze.Left - .Left - gABSTAND
        End With
        Grid.Location = New System.Drawing.Point(0, Size)
        Grid.Height = ClientRectangle.Height - Grid.Top - gABSTAND
        Grid.Width = ClientRectangle.Width
        With Me.lblRowHeader
            .Location = New System.Drawing.Point(Grid.Location.X + gBorderX, Grid.Location.Y + gBorderY)
        End With

        If Grid.Rows.Count > 0 AndAlso mCurrentRow > 0 Then
            With Grid
                .FirstDisplayedCell = .Rows(mCurrentRow).Cells(0)
            End With
        End If
    End Sub


    ''' <summary>
    ''' Reads DelColor as an ARGB integer; zero, non-numeric or failing values fall back to
    ''' SystemColors.Control. It also sets the toolbar tooltips.
    ''' </summary>
    Private Sub wsGrid_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        'REMARK : Kann auch von Setup geregelt werden
        Dim Farbe As String = String.Empty
        Farbe = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "DelColor")
        If clsRtm.IntVal(Farbe) = 0 Then
            mDelColor = SystemColors.Control
        Else
            Try
                mDelColor = Color.FromArgb(CInt(Farbe))
            Catch ex As Exception
                mDelColor = SystemColors.Control
            End Try
        End If
        With wsToolTip
            .ShowAlways = True
            .SetToolTip(btnSearch, "Finden einer Zeichenkette in der Datenbank")
            .SetToolTip(btnGeheZu, "Gehe zu einem Datensatz")
            .SetToolTip(btnSpaltenbreite, "Wiederherstellen der Originalspaltenbreiten")
            .SetToolTip(lblRowHeader, "Alle Datensätze als gelöscht markieren")
        End With
    End Sub

    ''' <summary>
    ''' Splits the Tag "K|DBFeld" and calls ChangeIndex with the field number and K; for example
    ''' "2|7" gives ChangeIndex(7, 2). Tags without "|" do nothing.
    ''' </summary>
    Private Sub mnuPopUpIndex_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mnuPopUpIndex.ItemClicked
        Dim Feld As Int32
        Dim M As String 'Menu
        Dim P As Int32 ' Pfeil

        M = e.ClickedItem.Tag.ToString
        P = InStr(M, "|")
        If P > 0 Then
            M = Strings.Left(M, P - 1)
            Feld = clsRtm.IntVal(Mid(e.ClickedItem.Tag.ToString, P + 1))
            ChangeIndex(Feld, clsRtm.IntVal(M))
        End If
    End Sub

    ''' <summary>
    ''' The item Tag holds the memo's field position set in CreateColumnHeaders.
    ''' </summary>
    Private Sub mnuPopupMemo_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mnuPopupMemo.ItemClicked
        ShowMemo(clsRtm.IntVal(e.ClickedItem.Tag.ToString))
    End Sub

    ''' <summary>
    ''' In the Gehe zu state, each key release moves the active index to the typed text with MoveTo.
    ''' The grid is then positioned on that index's current record: its logical position minus 1
    ''' gives the 0-based row. Key releases with Alt, Ctrl or Shift held are ignored.
    ''' </summary>
    Private Sub txtSearch_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyUp

        'REMARK : Finden
        If mFinden Then Exit Sub
        If e.Alt OrElse e.Control OrElse e.Shift Then Exit Sub
        If mSource Is Nothing Then Exit Sub
        If mSource.Index(mAktuellerIndex) Is Nothing Then Exit Sub
        Dim LogSatz As Int32
        With mSource.Index(mAktuellerIndex)
            .MoveTo(txtSearch.Text, vbNullChar, Nothing)
            LogSatz = .LogSatz(.Satznummer(-1)) - 1
            NormOptik(LogSatz)
        End With
    End Sub

    Private Sub Grid_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles Grid.ColumnHeaderMouseClick
        If mSource Is Nothing OrElse mSource.Control Is Nothing Then Exit Sub
        Dim Spalte As DataGridViewColumn
        Dim Feld As Int32     ' Feldnummer
        Dim Index As Int32

        Spalte = Grid.Columns(e.ColumnIndex)
        Feld = clsRtm.IntVal(Spalte.Tag)
        Index = clsRtm.IntVal(Spalte.DataPropertyName)
        ' Columns whose field belongs to no index (index number 0 or less) cannot sort.
        If Index <= 0 Then Exit Sub
        ChangeIndex(Feld, e.ColumnIndex)
    End Sub

    ''' <summary>
    ''' With the active index, sorting toggles between ascending and descending, the arrow flips and
    ''' the rows are redrawn. With another index, the old column is unmarked and the new one marked,
    ''' the index object is swapped and the grid repositions on the same record in the new order.
    ''' NewIndex outside 1 to ColumnCount changes nothing. In every case the current cell then moves
    ''' to the marked column of the current row.
    ''' </summary>
    Private Sub ChangeIndex(ByVal NewIndex As Int32, ByVal MarkCol As Int32)
        ' Remark : NewIndex
        ' Ist die Index ID Nummer.
        ' Remark : MarkCol
        ' Ist der X-Achsen Wert (Spalten) im Grid

        If NewIndex <= Grid.ColumnCount AndAlso NewIndex > 0 Then
            If mSource IsNot Nothing Then
                If mAktuellerIndex = NewIndex Then
                    ' Remark : Gleicher Index, also ändern
                    mIndexObj.Descending = Not (mIndexObj.Descending)
                    If mIndexObj.Descending = True Then
                        Grid.Columns(MarkCol).Name = Replace(Grid.Columns(MarkCol).Name, PFEILRUNTER, PFEILRAUF)
                    Else
                        Grid.Columns(MarkCol).Name = Replace(Grid.Columns(MarkCol).Name, PFEILRAUF, PFEILRUNTER)
                    End If
                    ' Realigns the current cell to the visible rows before repainting in the
                    ' reversed order.
                    Grid_Scroll(Nothing, Nothing)
                    Grid.Refresh()
                Else
                    Dim GridCol As DataGridViewColumn
                    ' REMARK : Alten Index "freigeben"
                    GridCol = Grid.Columns(mLastMarkedCol)
                    ' Restores the control's normal font on the previously marked column.
                    GridCol.DefaultCellStyle.Font = Font  'Entmarkieren
                    If GridCol.Name.Contains(PFEILRUNTER) Then
                        GridCol.Name = Replace(GridCol.Name, PFEILRUNTER, DOPPELPFEIL)
                    ElseIf GridCol.Name.Contains(PFEILRAUF) Then
                        GridCol.Name = Replace(GridCol.Name, PFEILRAUF, DOPPELPFEIL)
                    End If
                    ' REMARK : Neuen Index festsetzen und neue Spalte markieren.
                    GridCol = Grid.Columns(MarkCol)
                    GridCol.Name = Replace(GridCol.Name, DOPPELPFEIL, PFEILRUNTER)
                    mLastMarkedCol = MarkCol
                    mAktuellerIndex = NewIndex

                    mIndexObj = mSource.Index(mAktuellerIndex)
                    ' Record resolves through mRecNo and not through the index, so it still names
                    ' the record on the current row. Its position in the new index gives the row
                    ' to move to.
                    If Record IsNot Nothing Then
                        NormOptik(mIndexObj.LogSatz(Record.Satznummer) - 1)
                    End If
                End If
            End If
        End If

        If Grid.CurrentCell IsNot Nothing Then
            ' Also runs for ignored calls, such as the "Satznummer" popup entry, so the current
            ' cell lands on the marked column.
            Grid.CurrentCell = Grid(mLastMarkedCol, Grid.CurrentCell.RowIndex)
        End If
    End Sub

    ''' <summary>
    ''' Moves the selection to row Ziel and scrolls so the target is the third visible row when it
    ''' is beyond row 2. For example, Ziel 10 shows row 8 first. Rows 0 to 2 leave the scroll
    ''' position unchanged. The counter is then updated.
    ''' </summary>
    Private Sub NormOptik(ByVal Ziel As Int32)
        ' Negative targets are ignored, and so is every target in a grid without rows (an empty
        ' database).
        If Ziel < 0 OrElse Grid.Rows.Count = 0 Then Exit Sub
        ' A target past the last row (a grid of one row) goes to the last row.
        If Ziel >= Grid.Rows.Count Then Ziel = Grid.Rows.Count - 1
        ' Goes through the CurrentRow setter, so mUpdateRow is set and CellValueNeeded finishes
        ' the counter update if the record number is not known yet.
        CurrentRow = Ziel
        mNoEvents = True
        With Grid
            If Ziel >= .Rows.Count Then Ziel = .Rows.Count - 1
            .Rows(Ziel).Selected = True

            If Ziel > 2 Then
                .FirstDisplayedScrollingRowIndex = Ziel - 2
            End If

            ' Die folgende Zeile macht bei Mono Probleme (segmentation fault, metachange), deshalb die Bedingung.
            If Grid.CurrentRow IsNot Nothing Then UpdateSaetze(mRecNo(.CurrentRow.Index))
        End With
        mNoEvents = False
    End Sub

    ''' <summary>
    ''' Opens the field at FeldNummer of the current record in BigEdit, captioned "Memo" plus the
    ''' field's trimmed name. Numbers of 0 or less, or no current record, do nothing.
    ''' </summary>
    Private Sub ShowMemo(ByVal FeldNummer As Int32)
        If FeldNummer <= 0 Then Exit Sub
        If Record IsNot Nothing Then
            Dim D As String = Record.Fields(FeldNummer)
            Dim Bezeichnung As String = SpecialTrim(Record.Control.Feld(FeldNummer).Name)
            Dim C As String = "Memo " & Bezeichnung
            Dim T As Int32 = 0
            clsRtm.BigEdit(C, D, T, True, Declarations.eBigEdit.STANDARD, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Raises DblClick with the current row's record and the record mask, and does nothing without
    ''' a current row.
    ''' </summary>
    Private Sub Grid_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles Grid.DoubleClick
        If Grid.CurrentRow Is Nothing Then Exit Sub
        RaiseEvent DblClick(Record, mRecordMaske)
    End Sub

    ''' <summary>
    ''' Widths are saved when the grid's window handle goes away, for example when the form closes.
    ''' </summary>
    Private Sub Grid_HandleDestroyed(ByVal sender As Object, ByVal e As EventArgs) Handles Grid.HandleDestroyed
        WriteColWidth()
    End Sub

    Private Sub Grid_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.FontChanged
        ' Builds the special row-header font in Marlett at the grid font's size and style, and an
        ' italic variant of the control font.
        mSpecialFont = New Font("Marlett", Font.Size, Font.Style)
        mDelFont = New Font(Font, FontStyle.Italic)
        With Grid
            With .RowHeadersDefaultCellStyle
                .Font = mSpecialFont
                .Alignment = DataGridViewContentAlignment.MiddleLeft
            End With
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            ' The same width formula as in ShowIntern, recomputed for the new font size.
            .RowHeadersWidth = clsRtm.WSMeasureText(LOESCHMERKMAL & PFEILRUNTER, mSpecialFont, False).Width * 2 + gABSTAND
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells
        End With
        ' The corner label shows the deleted marker in the special font and matches the row
        ' header's colour and size.
        With lblRowHeader
            .Tag = "0"
            .Font = mSpecialFont
            .Text = LOESCHMERKMAL
            .Width = Grid.RowHeadersWidth - gABSTAND
            .Height = Grid.ColumnHeadersHeight - 2
            .BackColor = Grid.RowHeadersDefaultCellStyle.BackColor
        End With
    End Sub

    Private Sub Grid_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Grid.GotFocus
        ' Updates the counter only once mRecNo exists and a row is current.
        If clsRtm.IsBound(mRecNo) AndAlso Grid.RowCount > 0 _
             AndAlso Grid.CurrentRow IsNot Nothing Then
            UpdateSaetze(mRecNo(Grid.CurrentRow.Index))
        End If
    End Sub

    Private Sub Grid_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles Grid.DataError
        ' Handling the event suppresses the grid's default data-error dialog, and Cancel abandons
        ' the failed operation.
        e.Cancel = True
    End Sub

    Private Sub Grid_ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.ClientSizeChanged

    End Sub

#End Region
End Class
