' Shows rows of string data in a details-view ListView, optionally spread over tab pages, with a
' hint label above, an info label below and a "current/total" counter at the top right. Column
' headers come from a pipe-separated format string parsed by CreateColumnHeaders, rows are added
' by EintragHinzufuegen, and cells are read or changed through CellText, UpdateCell and UpdateRow.
' Column widths are read from the current user's registry, under a key built from PROG_ID,
' RegistryName and the selected tab, before headers are built. They are written back when the tab
' changes and on DisposeWS. The selection is cached in mSelectedIndex and mSelectedItem by the
' selection events, and layout is computed in Adjust when the form is shown.
Option Explicit On
Option Strict On
Imports System.ComponentModel
''' <summary>
''' Mehrzeilige Liste zum Anzeigen von Daten
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Partial Public Class frmList
    Inherits WsFormUc

#Region "Declarations"
    ''' <summary>
    ''' Registry value name under which WriteColWidth stores the column widths as a pipe-separated
    ''' list and from which ReadColWidth reads them back.
    ''' </summary>
    Private Const SPALTENBREITE As String = "pxSpaltenbreite"
    Private Const LVM_FIRST As Integer = &H1000
    Private Const LVM_SETITEMSTATE As Integer = LVM_FIRST + 43
    Private Const LVM_GETITEMSTATE As Integer = LVM_FIRST + 44
    'Masken für Item State
    Private Const LVIF_STATE As Integer = &H8
    Private Const LVIS_STATEIMAGEMASK As Integer = &HF000
    ''' <summary>
    ''' Raised by Go for the tab that is selected when the form starts, and by TabStrip_Selected
    ''' with the new page index, so that the handler can fill the list for that tab.
    ''' </summary>
    Public Event TabstripClick(ByVal Index As Integer)
    Public Event TabstripClicked(ByVal Index As Integer)
    Public Event ColumnClick(ByVal Column As Integer)
    ''' <summary>
    ''' Raised by a double-click on a selected row only when the form is not modal; in a modal form
    ''' the double-click presses button 0 instead.
    ''' </summary>
    Public Event GridDblClick(ByVal Row As Integer)
    ''' <summary>
    ''' Carries the index of the focused item after a click on the list.
    ''' </summary>
    Public Event ItemClick(ByVal Row As Integer)
    Public Event GridClick(ByVal Row As Integer)
    Public Event SortChanged()
    ''' <summary>
    ''' Raised with the clicked column index when SortedExtern is set; the list then does no sorting
    ''' of its own.
    ''' </summary>
    Public Event SortExtern(ByVal Column As Integer)
    Private mGoParams As GoParams
    ''' <summary>
    ''' Last format string given to the constructor or CreateColumnHeaders; Load, Go and
    ''' EintragHinzufuegen reuse it when the list has no columns yet.
    ''' </summary>
    Private mFormatString As String
    Private mMitSuchen As Boolean
    ''' <summary>
    ''' Gates both the SortOrder setter and the ascending/descending toggle on column clicks.
    ''' </summary>
    Private mSorted As Boolean
    ''' <summary>
    ''' Set only in the constructor and applied as the window caption in Load and Go.
    ''' </summary>
    Private ReadOnly mFormCaption As String
    ''' <summary>
    ''' Tab definitions; a non-empty value turns the tab strip on, and CreateTabs parses it.
    ''' </summary>
    Private ReadOnly mFormatStringTab As String
    ''' <summary>
    ''' Starts as True, so no icons are drawn beside the hint and info labels unless NoLabelIcons is
    ''' set to False before the texts are assigned.
    ''' </summary>
    Private mNoLabelIcons As Boolean = True
    ''' <summary>
    ''' Decides whether column widths are stored per tab and whether Adjust lays out the tab strip
    ''' or the bare list.
    ''' </summary>
    Private mMitTabstrip As Boolean = False
    ''' <summary>
    ''' Width cache with one entry per column: -1 keeps the measured header width, 0 hides the
    ''' column. ReadColWidth allocates it, SetColwidth applies it.
    ''' </summary>
    Private mColWidth() As Integer
    Private mSearchButtonIndex As Integer
    Private mHinweisText As String
    Private mInfo As String
    Private mNoTabChangeAllowed As Boolean
    Private mUpdateLocked As Boolean
    ''' <summary>
    ''' Kept between Suchen calls, so the input box opens prefilled with the previous search term.
    ''' </summary>
    Private mSearchString As String = String.Empty
    Private mSearching As Boolean
    ''' <summary>
    ''' Row after the current one, counted from 1, wrapped back to 1 past the last row.
    ''' </summary>
    Private mLastRow As Integer
    Private mFullRowSelect As Boolean
    ''' <summary>
    ''' Cached selection, refreshed by ItemSelectionChanged and UpDateLabel and read by
    ''' SelectedItem, SelectedIndex and GridRow.
    ''' </summary>
    Private mSelectedItem As ListViewItem
    Private mSelectedIndex As Integer
    Private mCheckBoxexs As Boolean
    ''' <summary>
    ''' True while SetTab selects a tab with RaiseNoEvent; TabStrip_Selected then keeps the list
    ''' contents and raises no TabstripClick.
    ''' </summary>
    Private mNoEventTabClick As Boolean
    Private mLastTabStripIndex As Integer
    ''' <summary>
    ''' Starts Ascending; each column click on a sorted list flips it.
    ''' </summary>
    Private mSortOrder As SortOrder = SortOrder.Ascending
    Private mSortedExtern As Boolean
    ''' <summary>
    ''' NOICON here makes HinweisText fall back to the WARNING icon.
    ''' </summary>
    Private mHinweisIcon As wsIcons.eIcons = wsIcons.eIcons.NOICON
    ''' <summary>
    ''' WARNING, NONE and NOICON make the Info setter fall back to the INFORMATION icon.
    ''' </summary>
    Private mInfoIcon As wsIcons.eIcons
    Private mUseOwnerDrawMode As Boolean

#End Region 'Declarations

#Region "Public Properties"
    ''' <summary>
    ''' Forwards to the owner's "Object" property by reflection, passing ObjType as its argument; On
    ''' Error Resume Next means any error raised by the lookup leaves Nothing as the result.
    ''' </summary>
    Default Public Overrides ReadOnly Property [Object](ByVal ObjType As String) As Object

        Get
            Dim RetVal As Object = Nothing
            On Error Resume Next
            RetVal = clsRtm.ReflectionValue(CType(Me.Owner, Object), "Object", New Object() {ObjType})
            On Error GoTo 0
            Return RetVal
        End Get
    End Property
    ''' <summary>
    ''' Copied to lstView.OwnerDraw only when CreateColumnHeaders rebuilds the columns, so it must
    ''' be set before the headers are created; the DrawItem and DrawColumnHeader handlers also read
    ''' it.
    ''' </summary>
    Public Property UseOwnerDrawMode() As Boolean
        Get
            Return mUseOwnerDrawMode
        End Get
        Set(ByVal value As Boolean)
            mUseOwnerDrawMode = value
        End Set
    End Property
    Public Property SortedExtern As Boolean
        Get
            Return mSortedExtern
        End Get
        Set(value As Boolean)
            mSortedExtern = value
        End Set
    End Property
    ''' <summary>
    ''' Assignments are ignored unless Sorted is set. Values are clamped to Ascending..Descending,
    ''' so SortOrder.None (0) becomes Ascending, and the result is passed to lstView.Sorting.
    ''' </summary>
    Public Property SortOrder As SortOrder
        Get
            Return mSortOrder
        End Get
        Set(value As SortOrder)
            If mSorted Then
                If value < SortOrder.Ascending Then
                    mSortOrder = SortOrder.Ascending
                ElseIf value > SortOrder.Descending Then
                    mSortOrder = SortOrder.Descending
                Else
                    mSortOrder = value
                End If
                lstView.Sorting = mSortOrder
            End If
        End Set
    End Property
    ''' <summary>
    ''' Reading this makes the hint label visible as a side effect.
    ''' </summary>
    Public ReadOnly Property HinweisCtrl As Control
        Get
            lblHinweis.Visible = True
            Return lblHinweis
        End Get
    End Property
    Public ReadOnly Property ListView As ListView
        Get
            Return lstView
        End Get
    End Property
    ''' <summary>
    ''' Checkboxen aktivieren/abfragen
    ''' </summary>
    Public Property CheckBoxes() As Boolean
        Get
            Return mCheckBoxexs
        End Get
        Set(ByVal Value As Boolean)
            mCheckBoxexs = Value
            lstView.CheckBoxes = mCheckBoxexs
        End Set
    End Property

    Public ReadOnly Property SelectedIndex As Integer
        Get
            Return Me.mSelectedIndex
        End Get
    End Property

    ''' <summary>
    ''' Fills the cache from the first selected item only while the cache is empty; once filled, the
    ''' item is returned until a selection event or UpDateLabel replaces it.
    ''' </summary>
    Public ReadOnly Property SelectedItem As ListViewItem
        Get
            If Me.mSelectedItem Is Nothing Then
                If lstView.SelectedItems.Count > 0 Then
                    Me.mSelectedItem = CType(lstView.SelectedItems(0), ListViewItem)
                End If
            End If
            Return mSelectedItem
        End Get
    End Property
    ''' <summary>
    ''' Suspends or resumes layout of the form itself; Clear sets it around removing the items.
    ''' </summary>
    Public Property UpdateLocked As Boolean
        Get
            Return Me.mUpdateLocked
        End Get
        Set(ByVal value As Boolean)
            Me.mUpdateLocked = value
            If Me.mUpdateLocked Then
                Me.SuspendLayout()
            Else
                Me.ResumeLayout()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Icon für Info Steuerelement
    ''' </summary>
    Public WriteOnly Property InfoIcon() As wsIcons.eIcons
        Set(value As wsIcons.eIcons)
            Me.mInfoIcon = value
        End Set
    End Property
    ''' <summary>
    '''  Info Text: Zeigt das Infofeld unten an
    ''' </summary>
    Public Property Info() As String
        Get
            Return Me.mInfo
        End Get
        Set(ByVal Value As String)
            ' A non-empty text shows the label and, when label icons are on, a 32-pixel icon
            ' picked from mInfoIcon. Len treats Nothing as 0, so Nothing hides the label and icon
            ' just as an empty string does.
            Me.mInfo = Value
            If Len(Me.mInfo) > 0 Then
                If Not Me.mNoLabelIcons Then
                    If Me.mInfoIcon <> wsIcons.eIcons.WARNING AndAlso mInfoIcon <> wsIcons.eIcons.NONE AndAlso Me.mInfoIcon <> wsIcons.eIcons.NOICON Then
                        Me.picInfo.Image = CType(wsIcons.GetImageIcon(Me.mInfoIcon, wsIcons.eIconSizes.X32), Drawing.Image)
                    Else
                        Me.picInfo.Image = CType(wsIcons.GetImageIcon(wsIcons.eIcons.INFORMATION, wsIcons.eIconSizes.X32), Drawing.Image)
                    End If
                    Me.picInfo.Visible = Not Me.mNoLabelIcons
                End If 'Not mlabelicons
                Me.lblInfo.Text = Value
                Me.lblInfo.Visible = True
            Else
                Me.picInfo.Visible = False
                Me.lblInfo.Visible = False
            End If 'len >0
        End Set
    End Property
    Public Property NoTabChangeAllowed() As Boolean
        Get
            Return Me.mNoTabChangeAllowed
        End Get
        Set(ByVal Value As Boolean)
            Me.mNoTabChangeAllowed = Value
        End Set
    End Property
    ''' <summary>
    '''  Kritischer Hinweis: Rot hinterlegt, weiße Schrift
    ''' </summary>
    Public Property HinweisTextCritical() As String
        Get

            Me.mHinweisText = Me.lblHinweis.Text
            Return Me.mHinweisText
        End Get
        Set(ByVal Value As String)
            ' HinweisText runs first because it resets the label colours; the red background and
            ' white text are applied after it so they are not overwritten.
            Me.HinweisText = Value
            If Len(Value) > 0 Then
                ' The ERROR icon is assigned even when label icons are off; whether picHinweis is
                ' visible is still decided by HinweisText.
                Me.picHinweis.Image = CType(wsIcons.GetImageIcon(wsIcons.eIcons.ERROR, wsIcons.eIconSizes.SMALL), Drawing.Image)
                With Me.lblHinweis

                    .BackColor = System.Drawing.Color.Red
                    .ForeColor = System.Drawing.Color.White
                End With
            End If
        End Set
    End Property
    Public WriteOnly Property HinweisIcon As wsIcons.eIcons
        Set(value As wsIcons.eIcons)
            Me.mHinweisIcon = value
        End Set
    End Property
    ''' <summary>
    '''  Hinweis Text: Zeigt das Hinweisfeld oben an
    ''' </summary>
    Public Property HinweisText() As String
        Get

            ' Synchronises the field with the label, which may have been set through
            ' HinweisTextCritical or HinweisCtrl.
            Me.mHinweisText = Me.lblHinweis.Text
            Return Me.mHinweisText
        End Get
        Set(ByVal Value As String)
            Me.mHinweisText = Value
            With Me.lblHinweis
                ' Assigning through this setter undoes the red critical style, so a later plain
                ' hint appears in normal colours.
                .BackColor = Color.Transparent
                .ForeColor = System.Drawing.SystemColors.ControlText
            End With
            If Len(Me.mHinweisText) > 0 Then
                With Me.lblHinweis
                    .Text = Value
                    .Visible = True
                End With
                If Not Me.mNoLabelIcons Then
                    ' Same icon rule as Info but with WARNING as the fallback: the chosen icon is
                    ' used only if it is not WARNING, NONE or NOICON.
                    If Me.mHinweisIcon <> wsIcons.eIcons.WARNING AndAlso mHinweisIcon <> wsIcons.eIcons.NONE AndAlso Me.mHinweisIcon <> wsIcons.eIcons.NOICON Then
                        Me.picHinweis.Image = CType(wsIcons.GetImageIcon(Me.mHinweisIcon, wsIcons.eIconSizes.X32), Drawing.Image)
                    Else
                        Me.picHinweis.Image = CType(wsIcons.GetImageIcon(wsIcons.eIcons.WARNING, wsIcons.eIconSizes.X32), Drawing.Image)
                    End If
                    Me.picHinweis.Visible = True
                End If
            Else
                Me.picHinweis.Visible = False
                Me.lblHinweis.Visible = False
            End If
        End Set
    End Property
    ''' <summary>
    ''' GridLines anzeigen?
    ''' </summary>
    Public Property GridLines() As Boolean
        Get
            Return Me.lstView.GridLines
        End Get
        Set(ByVal value As Boolean)
            Me.lstView.GridLines = value
        End Set
    End Property
    ''' <summary>
    ''' kompletten Datensatz markieren
    ''' </summary>
    Public Property FullRowSelect() As Boolean
        Get
            Return Me.mFullRowSelect
        End Get
        Set(ByVal Value As Boolean)
            Me.mFullRowSelect = Value
            Me.lstView.FullRowSelect = Me.mFullRowSelect
        End Set
    End Property
    ''' <summary>
    ''' Spaltenzahl
    ''' </summary>
    Public ReadOnly Property GridCols() As Integer
        Get
            Return Me.lstView.Columns.Count()
        End Get
    End Property
    ''' <summary>
    ''' Zeilenzahl
    ''' </summary>
    Public ReadOnly Property GridRows() As Integer
        Get
            Return Me.lstView.Items.Count()
        End Get
    End Property
    ''' <summary>
    ''' aktuelle Zeile
    ''' </summary>
    Public Property GridRow As Integer
        Get
            ' The cache is trusted only when it is above 0. A value of 0 or -1 is recomputed from
            ' the first selected item on each read, and -1 is returned when nothing is selected.
            ' Example: row 0 selected gives 0, and it is recomputed every time.
            If Me.mSelectedIndex <= 0 Then
                If (Me.lstView.SelectedItems IsNot Nothing) Then
                    If Me.lstView.SelectedItems.Count > 0 Then
                        Me.mSelectedIndex = Me.lstView.SelectedItems(0).Index
                    Else
                        Me.mSelectedIndex = -1
                    End If
                Else
                    Me.mSelectedIndex = -1
                End If 'Selected items not nothing
            End If 'msel index < =0
            Return Me.mSelectedIndex
        End Get
        Set(ByVal Value As Integer)
            ' Any error from selecting the item, such as an index outside the list, is ignored
            ' because of On Error Resume Next.
            On Error Resume Next
            With Me.lstView.Items
                If Value <= .Count() Then
                    With .Item(Value)
                        .Selected = True
                        .EnsureVisible()

                    End With
                End If
            End With
            On Error GoTo 0


        End Set
    End Property
    ''' <summary>
    ''' ZeilenNr: als Zeilen-Index geben
    ''' </summary>
    ''' <param name="Key">Schlüssel des Eintrags</param>
    ''' <returns>Zeilen-Index, 0 wenn nicht gefunden, aktuelle Zeile wenn kein Key übergeben wird</returns>
    Public ReadOnly Property Row(Optional ByVal Key As String = Nothing) As Integer
        Get
            With Me.lstView
                ' With a key, Items.Find matches the Name of items and, because of the True
                ' argument, of their subitems; the first match's index is returned. No match or an
                ' empty list returns 0, which cannot be told apart from the first row.
                If Len(Key) > 0 Then
                    If .Items.Count > 0 Then
                        Dim lviFound() As ListViewItem = .Items.Find(Key, True)
                        If lviFound.Length > 0 Then
                            Dim lviRow As ListViewItem = lviFound(0)
                            If lviRow IsNot Nothing Then
                                Return lviRow.Index
                            End If
                        End If
                    End If
                Else
                    Return Me.GridRow
                End If
            End With
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Spaltentext
    ''' </summary>
    ''' <param name="Column">Spalte</param>
    Public ReadOnly Property ColumnText(ByVal Column As Integer) As String
        Get
            Dim RetVal As String = String.Empty
            ' Columns are counted from 0 here; an index outside the columns returns an empty
            ' string.
            If (Column >= 0) And (Column < Me.lstView.Columns.Count()) Then
                RetVal = Me.lstView.Columns(Column).Text
            End If
            Return RetVal
        End Get
    End Property
    ''' <summary>
    ''' Spaltenbreite: 
    ''' </summary>
    ''' <param name="Column">Spalte (>=0)</param>
    Public ReadOnly Property ColumnWidth(ByVal Column As Integer) As Integer
        Get
            With Me.lstView
                ' Returns 0 both for an index outside the columns and for a column hidden by
                ' HideColumn.
                If (Column >= 0) And (Column <= .Columns.Count - 1) Then
                    Return .Columns(Column).Width
                End If
            End With
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' "Spaltentext"
    ''' </summary>
    ''' <param name="Row">Zeile</param>
    ''' <param name="Col">Spalte</param>
    ''' <value>"Zeilentext"</value>
    ''' <returns>"Zeilentext"</returns>
    ''' <remarks>Zeile beginnt bei 0, Spalte bei 1</remarks>
    Public Property CellText(ByVal Row As Integer, ByVal Col As Integer) As String
        Get
            Dim RetVal As String = String.Empty
            With Me.lstView
                If .Items.Count > 0 Then
                    ' Col counts from 1 and Row from 0, and both are clamped. Example: with 3
                    ' columns and 5 rows, Col 5 and Row -2 become column 3 of row 0, read as
                    ' SubItems(2). The subitem must exist, and rows added with fewer values than
                    ' columns lack the later ones.
                    If Col < 1 Then
                        Col = 1
                    ElseIf Col > .Columns.Count Then
                        Col = .Columns.Count
                    End If
                    If Row < 0 Then
                        Row = 0
                    ElseIf Row > .Items.Count - 1 Then
                        Row = .Items.Count - 1
                    End If
                    If Col = 1 Then
                        Return .Items(Row).Text

                    Else
                        Return .Items(Row).SubItems(Col - 1).Text
                    End If
                End If
            End With
            Return RetVal
        End Get
        Set(ByVal value As String)
            With Me.lstView
                ' The setter does not clamp: an invalid column or row shows a message box and
                ' leaves the list unchanged.
                If Col < 1 Or Col > .Columns.Count Then
                    clsRtm.WSMsgBox("Ungültige Spalte " & Col, "Fehler", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information)
                Else
                    If Row < 0 Or Row >= .Items.Count Then
                        clsRtm.WSMsgBox("Ungültige Zeile " & Row, "Fehler", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information)
                    Else
                        If Col = 1 Then
                            .Items(Row).Text = value
                        Else
                            .Items(Row).SubItems(Col - 1).Text = value
                        End If
                    End If
                End If
            End With
        End Set
    End Property
    ''' <summary>
    ''' Formatstring: ("Spaltentexte getrennt durch |")
    ''' </summary>
    ''' <value>"Spaltentexte getrennt durch |"</value>
    ''' <returns>"Spaltentexte getrennt durch |"</returns>
    ''' <remarks>Formatstring (Spaltentexte getrennt durch |)</remarks>
    Public Property FormatString() As String
        Get
            Return Me.mFormatString
        End Get
        Set(ByVal value As String)
            ' The setter rebuilds the headers; CreateColumnHeaders also stores the new string.
            CreateColumnHeaders(value)
        End Set
    End Property
    ''' <summary>
    ''' Anzahl Einträge in Status Text
    ''' </summary>
    Public ReadOnly Property AnzahlEintraege As Integer
        Get
            Return Me.lstView.Items.Count
        End Get
    End Property

    Public Property NoLabelIcons() As Boolean
        Get
            Return Me.mNoLabelIcons
        End Get
        Set(ByVal Value As Boolean)
            ' Read by the Info and HinweisText setters and by Adjust, so it affects only texts and
            ' layout set after the change.
            Me.mNoLabelIcons = Value
        End Set
    End Property
    ''' <summary>
    ''' sorted
    ''' </summary>
    Public Property Sorted() As Boolean
        Get
            Return Me.mSorted
        End Get
        Set(ByVal Value As Boolean)
            ' Changes only the flag; lstView.Sorting is updated later through SortOrder or a
            ' column click.
            Me.mSorted = Value
        End Set
    End Property
    ''' <summary>
    ''' Suchfunktion auswählbar?
    ''' </summary>
    Public Property MitSuchen() As Boolean
        Get
            Return Me.mMitSuchen
        End Get
        Set(ByVal Value As Boolean)
            ' Load reads this to add the search command and the F3 handler reads it on each key
            ' press, so a change after Load affects only F3.
            Me.mMitSuchen = Value
        End Set
    End Property
    ''' <summary>
    ''' aktiver Tab bei Tablisten
    ''' </summary>
    Public ReadOnly Property GetActiveTab() As TabPage
        Get
            Dim RetVal As TabPage = Nothing
            ' Returns Nothing when there is no tab strip or it has no pages.
            If Me.mMitTabstrip Then
                If Me.TabStrip IsNot Nothing Then
                    If Me.TabStrip.TabPages.Count > 0 Then
                        RetVal = Me.TabStrip.SelectedTab
                    End If
                End If 'tabstrip not nothing
            End If 'with tabsstrip
            Return RetVal
        End Get
    End Property
    ''' <summary>
    ''' Anzahl Einträge (auch ungetippte)
    ''' </summary>
    Public ReadOnly Property ItemsCount() As Integer
        Get
            Dim RetVal As Integer
            If Me.lstView.Items.Count > 0 Then
                RetVal = Me.lstView.Items.Count
            End If
            Return RetVal
        End Get
    End Property

    ''' <summary>
    ''' Counts checked items, not selected ones, using the function name as an accumulator that
    ''' starts at 0; the result equals CheckedCount.
    ''' </summary>
    Public Function SelectedCount() As Integer
        Dim i As Integer
        Dim Anzahl As Integer
        With Me.lstView
            Anzahl = .Items.Count - 1
            If Anzahl >= 0 Then
                For i = 0 To Anzahl
                    If .Items(i).Checked Then
                        SelectedCount += 1
                    End If
                Next
            End If
        End With
    End Function
    ''' <summary>
    ''' Liste aktualisieren, wenn Highlighting unterdrückt werden soll
    ''' </summary>
    Public Sub SelectListItem(ByVal Index As Integer)
        With Me.lstView
            ' An index outside the list is ignored; the counter label is refreshed through the
            ' ItemSelectionChanged handler.
            If Index >= 0 AndAlso Index < .Items.Count Then
                .Items(Index).Selected = True
                .Items(Index).EnsureVisible()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Einzelnen Eintrag aus Liste löschen
    ''' </summary>
    ''' <param name="Index">aktuelle Nr.</param>
    Public Sub RemoveItem(ByVal Index As Integer, Optional ByVal RemoveAll As Boolean = False)

        With Me.lstView
            If .Items.Count > 0 Then
                ' Index is not checked before RemoveAt. Afterwards the item that moved into the
                ' removed position is selected, or the new last item when the last was removed.
                ' Example: with 5 items, removing index 4 leaves 4, so index 3 is selected. An
                ' empty list is left as it is, and the counter is not refreshed.
                If Not RemoveAll Then
                    .Items.RemoveAt(Index)
                    If Index < .Items.Count Then
                        .Items(Index).Selected = True
                    Else
                        If .Items.Count > 0 Then
                            .Items(.Items.Count - 1).Selected = True
                        End If 'count >0
                    End If
                Else
                    .Items.Clear()
                End If
                Me.UpDateLabel()
            End If
        End With
    End Sub
    ''' <summary>
    ''' TabStrip versorgen
    ''' </summary>
    ''' <param name="HeaderCaptions">TabStrip Inhalt mit | getrennt</param>
    Public Sub InitTabStrip(ByVal HeaderCaptions As String)
        Dim HeaderItems() As String = Split(HeaderCaptions, "|")
        Dim i As Integer
        Dim lngTxt As Integer
        ' Each caption may carry "@" followed by a tooltip. Example: "Kunden@Alle Kunden" adds a
        ' tab titled "Kunden" with the tooltip "Alle Kunden". Page keys are numbered from 1.
        Me.mMitTabstrip = clsRtm.IsBound(HeaderItems)
        If Me.mMitTabstrip Then
            With Me.TabStrip
                .TabPages.RemoveAt(1)
                .Multiline = True
                For i = LBound(HeaderItems) To UBound(HeaderItems)
                    lngTxt = InStr(1, HeaderItems(i), "@")
                    If lngTxt = 0 Then
                        .TabPages.Add(CStr(i + 1), HeaderItems(i))
                    Else
                        .TabPages.Add(CStr(i + 1), Strings.Left(HeaderItems(i), lngTxt - 1))
                        Me.ToolTipText(.TabPages.Item(.TabPages.Count - 1)) = Mid(HeaderItems(i), lngTxt + 1)
                    End If
                Next
                .Visible = True
            End With
        End If
    End Sub
    ''' <summary>
    ''' Spalte unsichtbar machen
    ''' </summary>
    ''' <param name="Col">Spalten Nummer (>0)</param>
    Public Sub HideColumn(ByVal Col As Integer)
        With Me.lstView
            ' Column 0 is never hidden here because Col must be above 0; Col is used as a 0-based
            ' column index.
            If Col > 0 AndAlso Col < .Columns.Count Then
                .Columns(Col).Width = 0
                ' The 0 is also stored in the width cache. SetColwidth applies zero widths, so the
                ' column stays hidden when widths are reapplied. The cache is only written when
                ' ReadColWidth has allocated it.
                If clsRtm.IsBound(Me.mColWidth) Then
                    Me.mColWidth(Col) = 0
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' richtiges Tab einstellen
    ''' </summary>
    ''' <param name="Nummer">Tab Nummer</param>
    ''' <param name="RaiseNoEvent">Nur vorbereiten, kein Event</param>
    Public Sub SetTab(ByVal Nummer As Integer, Optional ByVal RaiseNoEvent As Boolean = False, Optional ByVal IndexBeiNoEvent As Integer = 0)
        ' Nummer is clamped to 0..TabCount - 1. With RaiseNoEvent, IndexBeiNoEvent, clamped to
        ' 1..TabCount, replaces it. The chosen number is recorded even when there is no tab strip.
        Me.mNoEventTabClick = RaiseNoEvent
        If Me.mMitTabstrip Then
            With Me.TabStrip
                If Nummer < 0 Then
                    Nummer = 0
                ElseIf Nummer >= .TabCount Then
                    Nummer = .TabCount - 1
                End If
                If RaiseNoEvent Then
                    If IndexBeiNoEvent < 1 Then
                        IndexBeiNoEvent = 1
                    ElseIf IndexBeiNoEvent > .TabCount Then
                        IndexBeiNoEvent = .TabCount
                    End If
                    Nummer = IndexBeiNoEvent
                End If
                ' SelectTab raises Selecting and Selected, whose handlers read mNoEventTabClick,
                ' so the flag is reset only after the call, letting later user clicks clear the
                ' list and raise TabstripClick.
                .SelectTab(Nummer)
                Me.mNoEventTabClick = False
            End With
        End If
        Me.mLastTabStripIndex = Nummer
    End Sub
    ''' <summary>
    ''' Zelle aktualisieren
    ''' </summary>
    ''' <param name="Zeile">Zeilennummer &gt; 0</param>
    ''' <param name="Spalte">Spaltennummmer &gt; 0</param>
    ''' <param name="Wert">Wert</param>
    Public Sub UpdateCell(ByVal Zeile As Integer, ByVal Spalte As Integer, ByVal Wert As String)
        ' Zeile counts from 1 and is clamped to 1..Count, and Spalte counts from 1 with values
        ' above the column count ignored. Example: Zeile 0 and Spalte 3 write SubItems(2) of the
        ' first item. The list must hold at least one row.
        If Zeile < 1 Then
            Zeile = 1
        ElseIf Zeile > Me.lstView.Items.Count Then
            Zeile = Me.lstView.Items.Count
        End If
        If Spalte < 1 Then
            Spalte = 1
        End If
        If Spalte = 1 Then
            Me.lstView.Items.Item(Zeile - 1).Text = Wert
        ElseIf Spalte <= Me.lstView.Columns.Count Then
            Me.lstView.Items.Item(Zeile - 1).SubItems.Item(Spalte - 1).Text = Wert
        End If
    End Sub
    ''' <summary>
    ''' ganze Zeile aktualisieren
    ''' </summary>
    ''' <param name="Index">Index der Zeile</param>
    ''' <param name="Daten">Daten</param>
    Public Sub UpdateRow(ByVal Index As Integer, ByRef Daten() As String)

        ' Index is clamped to 0..Count - 1, and Daten(0) becomes the item text. Only min(columns - 1,
        ' UBound(Daten)) further values are copied. For example, 4 columns and 2 values update the
        ' text and subitem 1, and the rest stay unchanged.
        If clsRtm.IsBound(Daten) Then
            Dim i As Integer
            Dim UB As Integer

            With Me.lstView
                If Index < 0 Then
                    Index = 0
                ElseIf Index > .Items.Count - 1 Then
                    Index = .Items.Count - 1
                End If
                .Items.Item(Index).Text = Daten(0)
                UB = .Columns.Count - 1
                If UBound(Daten) < UB Then
                    UB = UBound(Daten)
                End If
                For i = 1 To UB
                    ' Subitems 1..UB must already exist on the row, as they do for rows added with
                    ' a full data array.
                    .Items.Item(Index).SubItems.Item(i).Text = Daten(i)
                Next
            End With
        End If
    End Sub
    ''' <summary>
    ''' Liste durchsuchen
    ''' </summary>
    ''' <param name="ShowInputBox">Inputbox bei letzter Zeile anzeigen</param>
    ''' <param name="Suchbegriff">Suchbegriff</param>
    Public Sub Suchen(Optional ByVal ShowInputBox As Boolean = True, Optional ByVal Suchbegriff As String = Nothing)
        Dim iLastRowNr As Integer
        If Me.lstView.Items.Count > 0 Then
            ' A given Suchbegriff replaces the stored term; the input box then lets the user edit
            ' it, and cancelling the box yields an empty string, so nothing is searched.
            If Len(Suchbegriff) > 0 Then
                Me.mSearchString = Suchbegriff
            End If
            If ShowInputBox Then
                Me.mSearchString = InputBox("Wonach soll gesucht werden?", "Suchen", Me.mSearchString)
            End If
            If Len(Me.mSearchString) > 0 Then
                Me.mSearching = True
                WSStart.ChangeMouse(True)
                ' Row() without a key is GridRow, which is -1 when nothing is selected, so the
                ' search starts at row 0; from the last row the start lies beyond the list and
                ' FindItemContainingText restarts at 0.
                iLastRowNr = Me.Row() + 1
                Me.mLastRow = Me.Row + 1
                If Me.mLastRow > Me.GridRows Then
                    Me.mLastRow = 1
                End If
                Me.OKClicked = False

                ' The search begins at the row after the current one.
                Dim item As ListViewItem = Me.FindItemContainingText(Me.mSearchString, True, iLastRowNr)
                If item IsNot Nothing Then
                    item.Selected = True
                    item.Focused = True
                    item.EnsureVisible()
                End If
            End If
        End If
        ' The wait cursor is reset on every path, including an empty list.
        WSStart.ChangeMouse(False)
    End Sub

    Public Sub Clear(Optional DisableWindowUpdate As Boolean = True)
        ' Layout is suspended only while the items are removed and is then always released,
        ' whatever UpdateLocked was before; the counter then shows "-/-".
        Me.UpdateLocked = DisableWindowUpdate
        Me.lstView.Items.Clear()
        Me.UpdateLocked = False
        Me.UpDateLabel()
    End Sub
    ''' <summary>
    ''' Spaltenköpfe definieren (Format: "Text@Tag^Pivotable|Text2#Tag2")
    ''' </summary>
    ''' <param name="FormatString">Spaltentexte getrennt durch |</param>
    Public Sub CreateColumnHeaders(ByVal FormatString As String)
        ' Each "|"-separated term is one column. ">" makes it right-aligned, "^" centred, "<" is
        ' removed, and text after "@" goes into the column Tag. Example: "Name|Betrag>@amt" gives
        ' "Name" left-aligned and "Betrag" right-aligned with Tag "amt". An empty string is stored
        ' but changes nothing.
        Dim terms() As String = Nothing
        Dim h As Integer
        Dim s As String = String.Empty
        Dim ColWidthOK As Boolean
        Dim intPos As Integer
        Dim vtag As String = String.Empty

        Me.mFormatString = FormatString
        If Len(FormatString) > 0 Then
            Me.mFormatString = FormatString
            terms = Split(Me.mFormatString, "|")
            If clsRtm.IsBound(terms) Then
                ' Headers are rebuilt only when the term count differs from the current column
                ' count; with the same count the existing headers stay and no stored widths are
                ' reapplied.
                If UBound(terms) <> (Me.lstView.Columns.Count - 1) Then
                    ' Reads the stored widths for the current tab key and sizes mColWidth to the
                    ' number of terms, before the old columns are cleared.
                    ColWidthOK = Me.ReadColWidth(terms.Length())
                    With lstView
                        .OwnerDraw = mUseOwnerDrawMode
                        .View = System.Windows.Forms.View.Details

                        With .Columns
                            .Clear()
                            For h = 0 To UBound(terms)
                                ' The markers are stripped before splitting at "@", so they never
                                ' appear in the header text or the Tag; alignment is tested on the
                                ' raw term.
                                s = Replace(Replace(Replace(terms(h), ">", Nothing), "^", Nothing), "<", Nothing)
                                intPos = InStr(s, "@")
                                If intPos > 0 Then
                                    vtag = Mid(s, intPos + 1)
                                    s = Strings.Left(s, intPos - 1)
                                Else
                                    vtag = Nothing
                                End If
                                ' The header width is the measured text plus 20 pixels of padding;
                                ' SetColwidth replaces it where a stored width is 0 or more.
                                With .Add(s, clsRtm.WSMeasureText(s, Me.Font, True).Width + 20)
                                    ' Rechtsbündig wenn > (..etc.)
                                    If (InStr(1, terms(h), ">") > 0) Then
                                        .TextAlign = HorizontalAlignment.Right
                                    ElseIf (InStr(1, terms(h), "^") > 0) Then
                                        .TextAlign = HorizontalAlignment.Center
                                    End If
                                    If Len(vtag) > 0 Then
                                        .Tag = vtag
                                    End If
                                End With
                            Next 'Spalten füllen
                        End With 'columns
                    End With
                End If
                ' True only when RegistryName is set, so forms without a registry name keep the
                ' measured widths.
                If ColWidthOK Then
                    Me.SetColwidth()
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Anzahl getickter Zeilen
    ''' </summary>
    Public ReadOnly Property CheckedCount() As Integer
        Get
            Dim i As Integer
            Dim AnzGefunden As Integer = 0

            For i = 0 To Me.lstView.Items.Count - 1
                ' Uses Checked, whose index is always within range inside this loop.
                If Checked(i) Then
                    AnzGefunden += 1
                End If
            Next
            Return AnzGefunden
        End Get
    End Property
    ''' <summary>
    ''' Zeile checked?
    ''' </summary>
    ''' <value>Checked/nicht</value>
    ''' <returns>Checked/nicht</returns>
    Public Property Checked(ByVal Index As Integer) As Boolean
        Get
            Dim RetVal As Boolean = False
            ' Any index outside 0..Count-1 raises error 9 (subscript out of range) in both the
            ' getter and the setter.
            If (Index >= 0 And Index <= (Me.lstView.Items.Count() - 1)) Then
                RetVal = Me.lstView.Items(Index).Checked
            Else
                Err.Raise(9)
            End If
            Return RetVal
        End Get
        Set(ByVal value As Boolean)
            If (Index >= 0 And Index <= (Me.lstView.Items.Count - 1)) Then
                ListView.Items(Index).Checked = value
            Else
                Err.Raise(9)
            End If
        End Set
    End Property

    ''' <summary>
    ''' neuen  Eintrag hinufügen; falls Anzahl der Einträge kleiner Ubound(Daten) ist
    ''' </summary>
    ''' <param name="Daten">Daten</param>
    ''' <param name="Tag">Tag für Eintrag</param>
    Public Function EintragHinzufuegen(ByRef Daten() As String, ByVal Tag As String) As ListViewItem
        ' Calls the image-index overload with 0, so the row gets no image, then stores Tag on the
        ' returned item.
        EintragHinzufuegen = Me.EintragHinzufuegen(Daten, 0)
        EintragHinzufuegen.Tag = Tag
    End Function
    ''' <summary>
    ''' neuen  Eintrag hinufügen; falls Anzahl der Einträge kleiner Ubound(Daten) ist
    ''' </summary>
    ''' <param name="Daten">Daten</param>
    ''' <returns>hinzugefügtes Objekt</returns>
    Public Function EintragHinzufuegen(ByRef Daten() As String, Optional ByVal ImageIndex As Integer = 0) As ListViewItem
        ' An unallocated array, or one whose UBound is -1, raises error 9 with a message naming
        ' the method.
        If Not clsRtm.IsBound(Daten) Then
            Err.Raise(9, TypeName(Me) & ":EintragHinzufuegen", "Datenfeld ist nicht dimensioniert")
        Else
            If (UBound(Daten) < 0) Then
                Err.Raise(9, TypeName(Me) & ":EintragHinzufuegen", "Datenfeld ist leer dimensioniert (Ubound=-1)")
            End If
        End If
        Dim r As Integer
        Dim lvOBJECT As ListViewItem
        Dim i As Integer

        ' An ImageIndex of 0 means no image, so the first image list entry cannot be assigned
        ' through this method.
        If ImageIndex > 0 Then
            lvOBJECT = Me.lstView.Items.Add(Daten(0), ImageIndex)
        Else

            lvOBJECT = Me.lstView.Items.Add(Daten(0))
        End If

        ' When no columns exist yet, as after a tab change cleared the list, the headers are built
        ' from mFormatString after the item is added, so the subitem count below already sees the
        ' new columns.
        If Me.lstView.Columns.Count = 0 Then
            Me.CreateColumnHeaders(Me.mFormatString)

        End If
        On Error GoTo 0
        If lvOBJECT Is Nothing Then
            clsRtm.WSMsgBox("Der Eintrag """ & Daten(0) & """ konnte nicht zur Liste hinzugefügt werden." & vbCr & "Eventuell sollen hier zu viele Datensätze angezeigt werden. Falls möglich, löschen Sie überflüssige Daten.", Me.Text, Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red)
        Else
            With lvOBJECT
                ' Daten(1) up to Daten(min(UBound, columns - 1)) become subitems. Example: 3
                ' columns and 5 values add subitems for values 1 and 2 and drop 3 and 4; 3 columns
                ' and 1 value add none.
                r = Me.lstView.Columns.Count - 1
                i = UBound(Daten)
                If i < r Then
                    r = i
                End If
                For i = 1 To r
                    .SubItems.Add(Daten(i))
                Next
            End With
        End If
        ' The first row added to an empty list is selected, which also refreshes the counter
        ' through ItemSelectionChanged.
        If Me.lstView.Items.Count = 1 Then
            Me.lstView.Items(0).Selected = True
        End If
        EintragHinzufuegen = lvOBJECT
    End Function
    ''' <summary>
    ''' Focus zu Listview bewegen 
    ''' </summary>
    Public Sub SetFocusToListView()
        clsRtm.WSSetFocus(Me.lstView)
    End Sub
    ''' <summary>
    ''' Zeilennummer (ab 0) auf der Cursor gesetzt werden soll
    ''' </summary>
    ''' <param name="Row"></param>
    Public Sub SetCursorToRow(ByVal Row As Integer)
        With Me.lstView
            ' A row outside the list is ignored, but the counter label is refreshed in either
            ' case.
            If Row >= 0 And Row < .Items.Count Then
                .Items(Row).Selected = True
                .Items(Row).EnsureVisible()
            End If
        End With
        Me.UpDateLabel()
    End Sub
    ''' <summary>
    ''' Konstuktor mit Tabstrip
    ''' </summary>
    ''' <param name="FormatString">Spaltentexte getrennt durch |</param>
    ''' <param name="FormatStringTab">Tabs mit | getrennt und # für den Tag</param>
    ''' <param name="FormCaption">Aufschrift der Form</param>
    ''' <param name="MitSuchen">Suchfunktion aktiv?</param>
    ''' <param name="Sorted">sorted</param>
    Public Sub New(Owner As Object, ByVal FormatString As String, ByVal FormatStringTab As String, ByVal FormCaption As String, ByVal MitSuchen As Boolean, ByVal Sorted As Boolean, ButtonsRight As Boolean)
        ' The tab strip is enabled by a non-empty FormatStringTab and CreateTabs runs here, so the
        ' tabs exist before Load; the column headers are built later, in Load or Go.
        MyBase.New()
        InitializeComponent()

        Me.mFormatString = FormatString
        Me.mFormCaption = FormCaption
        Me.mFormatStringTab = FormatStringTab

        Me.mSorted = Sorted
        Me.mMitSuchen = MitSuchen
        Me.mMitTabstrip = (Len(Me.mFormatStringTab) > 0)


        Me.ButtonsRight = ButtonsRight
        Me.Owner = Owner
        Me.CreateTabs()

    End Sub
    ''' <summary>
    ''' Konstuktor ohne Tabstrip
    ''' </summary>
    ''' <param name="FormatString">Spaltentexte getrennt durch |</param>
    ''' <param name="FormCaption">Aufschrift der Form</param>
    ''' <param name="MitSuchen">Suchfunktion aktiv?</param>
    ''' <param name="Sorted">Gittersortieren können?</param>
    Public Sub New(ByVal Owner As Object, ByVal FormatString As String, ByVal FormCaption As String, ByVal MitSuchen As Boolean, ByVal Sorted As Boolean, ButtonsRight As Boolean)
        ' Without a tab string the tab strip stays off and CreateTabs is not called.
        MyBase.New()
        InitializeComponent()
        Me.mFormatString = FormatString
        Me.mFormCaption = FormCaption
        Me.mSorted = Sorted
        Me.mMitSuchen = MitSuchen

        Me.mMitTabstrip = False
        Me.Owner = Owner
        Me.ButtonsRight = ButtonsRight
    End Sub

    <Obsolete("Bitte Aufruf mit Owner benutzen", False)>
    Public Sub New(ByVal FormatString As String, ByVal FormatStringTab As String, ByVal FormCaption As String, ByVal MitSuchen As Boolean, ByVal Sorted As Boolean, ButtonsRight As Boolean)
        ' Forwards with no owner; the second obsolete overload also passes an empty tab string, so
        ' it never gets a tab strip.
        Me.New(Nothing, FormatString, FormatStringTab, FormCaption, MitSuchen, Sorted, ButtonsRight)
    End Sub
    <Obsolete("Bitte Aufruf mit Owner benutzen", False)>
    Public Sub New(ByVal FormatString As String, ByVal FormCaption As String, ByVal MitSuchen As Boolean, ByVal Sorted As Boolean, ButtonsRight As Boolean)
        Me.New(Nothing, FormatString, String.Empty, FormCaption, MitSuchen, Sorted, ButtonsRight)
    End Sub
    ''' <summary>
    ''' Form in Go-Modus aktivieren
    ''' </summary>
    ''' <param name="GoParams">Parameter</param>
    ''' <returns>Formstartergebnis (OK)</returns>
    Public Overloads Function Go(GoParams As GoParams) As System.Windows.Forms.DialogResult
        ' Stores the parameters, sets the caption and icon (TEXT_SPALTEN_LINKS when none is
        ' given), builds the headers, and raises TabstripClick so the caller can fill the first
        ' tab before the base Go runs. The result is always DialogResult.OK, whatever the base
        ' call did.
        Me.mGoParams = GoParams
        Me.Text = Me.mFormCaption
        If Me.mGoParams.Icon <> wsIcons.eIcons.NOICON Then
            Me.Icon = wsIcons.GetIcon(Me.mGoParams.Icon, wsIcons.eIconSizes.SMALL)
        Else
            Me.Icon = wsIcons.GetIcon(wsIcons.eIcons.TEXT_SPALTEN_LINKS, wsIcons.eIconSizes.SMALL)
        End If
        Me.CreateColumnHeaders(Me.mFormatString)
        If Me.mMitTabstrip Then
            If Me.TabStrip.SelectedTab IsNot Nothing Then
                RaiseEvent TabstripClick(Me.TabStrip.SelectedTab.TabIndex)
            End If
        End If
        MyBase.Go(GoParams)
        Return DialogResult.OK
    End Function

    Public Sub CreateTabs()
        Dim strTerms() As String
        Dim strTab As String = Nothing
        Dim i As Integer
        Dim iNum As Integer
        Dim lngPos As Integer

        If Len(Me.mFormatStringTab) > 0 Then
            ' "&" characters are removed first. Each term may be "Text@Tooltip~IconNumber"; for
            ' example "Offen@Offene Posten~5" gives the title "Offen", the tooltip "Offene Posten"
            ' and icon enum value 5, added to ImageList under key "5". Page keys count from 0
            ' here.
            strTerms = CType(Split(Replace(Me.mFormatStringTab, "&", ""), "|"), String())

            If clsRtm.IsBound(strTerms) Then
                Dim hasIcon As Boolean
                With Me.TabStrip
                    .Visible = True
                    For i = 0 To strTerms.Length - 1
                        hasIcon = False
                        strTab = Nothing
                        lngPos = InStr(strTerms(i), "@")
                        If (lngPos > 0) Then
                            strTab = Mid(strTerms(i), lngPos + 1)
                            strTerms(i) = Strings.Left(strTerms(i), lngPos - 1)

                        End If
                        ' lngPos is reused: without "~" it stays 0, and after a "~" it is -1 or
                        ' the new image's index, so only a positive icon number leads to an image
                        ' index. Without "@", strTab is Nothing and InStr returns 0.
                        lngPos = InStr(strTab, "~")
                        If (lngPos > 0) Then
                            iNum = clsRtm.IntVal(Mid(strTab, lngPos + 1))
                            strTab = Strings.Left(strTab, lngPos - 1)
                            lngPos = -1
                            If (iNum > 0) Then
                                Me.ImageList.Images.Add(CStr(iNum), wsIcons.GetIcon(CType(iNum, wsIcons.eIcons), wsIcons.eIconSizes.SMALL))
                                lngPos = Me.ImageList.Images.Count - 1
                                hasIcon = True
                            End If
                        End If

                        .TabPages.Add(CStr(i), strTerms(i))
                        With .TabPages(.TabCount - 1)
                            .ToolTipText = strTab
                            If lngPos >= 0 AndAlso hasIcon Then
                                .ImageIndex = lngPos
                            End If
                        End With
                        ' The same ImageList is assigned on each pass; it holds every icon added
                        ' so far.
                        .ImageList = ImageList
                    Next
                    .SelectTab(0)
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' ListViewItem bezogen auf Index zurückgeben
    ''' </summary>
    ''' <param name="Index">ListViewItem</param>
    Public ReadOnly Property LVItem(ByVal Index As Integer) As ListViewItem
        Get
            ' Returns Nothing instead of raising an error for an index outside the list.
            If Index >= 0 AndAlso Index < Me.lstView.Items.Count Then
                Return Me.lstView.Items(Index)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Datensatz bezogen auf Zeile aus Listview ermitteln
    ''' </summary>
    ''' <returns>Daten</returns>
    Public Function GibDatensatz(ByVal Zeile As Integer) As String()
        Dim daten() As String = Nothing
        Dim i As Integer
        Dim AnzSpalten As Integer

        If Me.lstView.Items.Count > 0 Then
            AnzSpalten = Me.lstView.Columns.Count - 1
            ' The array has one entry per column, Daten(0) being the item text. Nothing is
            ' returned for an empty list and also for a list with only one column. Zeile is not
            ' range-checked.
            If AnzSpalten > 0 Then
                ReDim daten(AnzSpalten)
                daten(0) = Me.lstView.Items(Zeile).Text()
                For i = 1 To AnzSpalten
                    daten(i) = Me.lstView.Items(Zeile).SubItems(i).Text
                Next
            End If
        End If
        Return daten

    End Function

    ''' <summary>
    ''' Ersten Eintrag ab StartIndex suchen, der den Suchtext enthält (ohne Groß-/Kleinschreibung)
    ''' </summary>
    ''' <param name="SearchText">Suchtext</param>
    ''' <param name="SearchSubs">auch in Unterspalten suchen</param>
    ''' <param name="StartIndex">Startzeile</param>
    ''' <returns>gefundener Eintrag oder Nothing</returns>
    Private Function FindItemContainingText(ByVal SearchText As String, ByVal SearchSubs As Boolean, ByVal StartIndex As Integer) As ListViewItem
        ' Matching is case-insensitive through ToLowerInvariant, and StartIndex is inclusive.
        ' There is no wrap-around, so rows above StartIndex are not found. A StartIndex below 0 or
        ' beyond the last row restarts at row 0. With an empty list the loop does not
        ' run and Nothing is returned.
        Dim OuterLoopMax As Integer
        Dim InnerLoopMax As Integer
        Dim i As Integer
        Dim j As Integer


        Dim SearchString As String = SearchText.ToLowerInvariant
        With lstView
            OuterLoopMax = .Items.Count - 1
            If (StartIndex < 0) Or (StartIndex > OuterLoopMax) Then
                StartIndex = 0
            End If

            If OuterLoopMax >= 0 Then
                WSStart.ChangeMouse(True)
                For i = StartIndex To OuterLoopMax

                    If SearchSubs Then
                        ' SubItems(0) is the item's own text, so j = 0 covers the first column in
                        ' both modes.
                        InnerLoopMax = .Items(i).SubItems.Count - 1
                    Else
                        InnerLoopMax = 0
                    End If

                    For j = 0 To InnerLoopMax

                        If .Items(i).SubItems(j).Text.ToLowerInvariant.Contains(SearchString) Then
                            ' The cursor is reset before the early return because the final reset
                            ' below is skipped.
                            WSStart.ChangeMouse(False)
                            Return .Items(i)
                        End If
                    Next
                Next
            End If
        End With
        WSStart.ChangeMouse(False)
        Return Nothing

    End Function
    Private Sub UpDateLabel()
        Dim Text As String = Nothing
        On Error Resume Next
        With lstView
            ' Builds "selected/total" with a 1-based position, "-" when nothing is selected and
            ' "-/-" for an empty list. Example: the third of 10 rows selected shows "3/10". Errors
            ' are ignored through On Error Resume Next.
            If .Items.Count > 0 Then
                If Not (.SelectedItems Is Nothing) Then
                    If (.SelectedItems.Count > 0) Then
                        Text = (.SelectedItems(0).Index + 1).ToString
                        ' Also refreshes the cached selected item, which SelectedItem returns.
                        mSelectedItem = .SelectedItems(0)
                    Else
                        Text = "-"
                    End If
                Else
                    Text = "-"
                End If
                Text &= "/" & .Items.Count

            Else
                Text = "-/-"
            End If
            lblAnzahl.Text = Text
            With lblAnzahl
                ' The text width may have changed, so the counter is re-placed against the right
                ' edge of panContent.
                .Location = New Point(panContent.ClientRectangle.Width - lblAnzahl.Width, clsCommon.ABSTAND)
                .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            End With

        End With
        On Error GoTo 0
    End Sub

    Private Sub SetColwidth()
        Dim i As Integer
        If clsRtm.IsBound(Me.mColWidth) Then
            With Me.lstView
                For i = 0 To UBound(Me.mColWidth)
                    ' -1 keeps the width measured in CreateColumnHeaders, and 0 hides a column, as
                    ' HideColumn records it.
                    If Me.mColWidth(i) >= 0 Then
                        .Columns(i).Width = Me.mColWidth(i)
                    End If
                Next
            End With
        End If 'colwidth
    End Sub

    Private Sub WriteColWidth()
        Dim sKey As String
        Dim iCol As Integer
        Dim ue As String

        ' Skipped when RegistryName is empty or there are no columns. The key is
        ' PROG_ID\Forms\RegistryName, plus \TabN with a tab strip.
        If Len(Me.RegistryName) > 0 And Me.lstView.Columns.Count > 0 Then
            sKey = clsCommon.PROG_ID & "\Forms\" & Me.RegistryName
            If Me.mMitTabstrip Then
                ' Called from TabStrip_Selecting, where SelectedIndex is still the tab being left,
                ' so the widths are filed under that tab.
                sKey &= "\Tab" & Me.TabStrip.SelectedIndex
            End If
            With Me.lstView
                ue = Nothing
                For iCol = 0 To (.Columns.Count - 1)
                    ' Widths are joined with "|", e.g. "120|0|80"; the trailing separator is cut
                    ' off below.
                    ue = ue & .Columns(iCol).Width & "|"
                Next
                If Len(ue) > 1 Then
                    ue = Strings.Left$(ue, Len(ue) - 1)
                End If
                clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, sKey, Me.SPALTENBREITE, ue)
            End With
        End If
    End Sub

    Private Function ReadColWidth(ByVal ColCount As Integer) As Boolean
        Dim sKey As String
        Dim iCol As Integer
        Dim colw() As String
        Dim ue As String
        ' Returns True only when RegistryName is set and ColCount is above 0. The cache is
        ' re-created with ColCount entries, which drops any zeros HideColumn stored before.
        If (Len(Me.RegistryName) > 0) And ColCount > 0 Then
            ReadColWidth = True

            sKey = clsCommon.PROG_ID & "\Forms\" & Me.RegistryName
            If Me.mMitTabstrip Then
                sKey &= "\Tab" & Me.TabStrip.SelectedIndex
            End If
            ReDim Me.mColWidth(ColCount - 1)
            ue = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, sKey, Me.SPALTENBREITE)
            colw = Split(ue, "|")
            If UBound(colw) < 0 Then
                Dim wz As String = "Spaltenbreite"
                clsRtm.RegLoeschen(clsRtm.HKeys.HKEY_CURRENT_USER, sKey, wz)
            End If
            If UBound(colw) >= 0 Then
                ' The stored list is trimmed or padded to ColCount, and empty or padded entries
                ' become -1. Example: ColCount 4 and "120|0" give 120, 0, -1, -1; ColCount 3 and
                ' "120|80|60|40" give 120, 80, 60.
                If UBound(colw) > (ColCount - 1) Then
                    ReDim Preserve colw(ColCount - 1)
                ElseIf UBound(colw) < (ColCount - 1) Then
                    ReDim Preserve colw(ColCount - 1)
                End If
                For iCol = 0 To UBound(colw)
                    If Len(colw(iCol)) = 0 Then
                        Me.mColWidth(iCol) = -1
                    Else
                        Me.mColWidth(iCol) = CInt(colw(iCol))
                    End If
                Next
            Else
                For iCol = 0 To ColCount - 1
                    Me.mColWidth(iCol) = -1
                Next
            End If
        End If 'key + colcount größer 0
    End Function
    Public Overloads Overrides Function FileCaps() As WSStart.FileCapabilities
        ' Reports six file capabilities to the base form.
        Return WSStart.FileCapabilities.CanNew Or
                WSStart.FileCapabilities.CanOpen Or
                WSStart.FileCapabilities.CanClose Or
                WSStart.FileCapabilities.CanSave Or
                WSStart.FileCapabilities.CanSaveAs Or
                WSStart.FileCapabilities.CanPrint
    End Function
    Private Sub Adjust()

        Dim iAuswNr As Integer
        Dim Newpoint As Point
        ' The outer With is lblHinweis and the inner one picHinweis, so the dotted members in the
        ' inner block belong to the picture box; Newpoint carries the label's position out of it.
        With Me.lblHinweis
            With picHinweis
                'Label hinweis
                If Not Me.mNoLabelIcons Then
                    .SizeMode = PictureBoxSizeMode.AutoSize
                    .Location = New Point(clsCommon.ABSTAND, clsCommon.ABSTAND)
                    Me.lblHinweis.Height = .Height
                    .Visible = (Len(Me.mHinweisText) > 0)
                    Newpoint = New Point(.Width + clsCommon.ABSTAND, clsCommon.ABSTAND)
                Else
                    .Visible = False
                    Newpoint = New Point(clsCommon.ABSTAND, clsCommon.ABSTAND)
                End If
            End With

            .Location = Newpoint
            ' Depends on where lblAnzahl stands at this moment; the counter is placed again only
            ' at the end of this method and in UpDateLabel.
            .Width = Me.lblAnzahl.Left() - 2 * clsCommon.ABSTAND
            .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        End With
        With Me.lblInfo
            With picInfo
                'Label Info
                If Not Me.mNoLabelIcons Then
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
                    .SizeMode = PictureBoxSizeMode.AutoSize

                    .Location = New Point(clsCommon.ABSTAND, Me.panContent.ClientRectangle.Bottom - .Height)
                    Me.lblInfo.Height = .Height
                    .Visible = (Len(Me.mInfo) > 0)
                    Newpoint = New Point(.Width + clsCommon.ABSTAND, .Top)
                Else
                    .Visible = False
                    Newpoint = New Point(clsCommon.ABSTAND, Me.panContent.ClientRectangle.Bottom - Me.lblInfo.Height)
                End If
            End With

            .Location = Newpoint
            .Text = Me.mInfo
            .Visible = (Len(Me.mInfo) > 0)
            .Width = Me.ClientSize.Width
            .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
        End With
        If Len(Me.mHinweisText) > 0 Then
            ' Reserves vertical space for each label with text: its height plus 3 * ABSTAND.
            ' Example: a 32-pixel hint and a 32-pixel info label reserve 64 + 6 * ABSTAND.
            iAuswNr = Me.lblHinweis.Height + 3 * clsCommon.ABSTAND
        End If
        If Len(Me.mInfo) > 0 Then
            iAuswNr += Me.lblInfo.Height + 3 * clsCommon.ABSTAND
        End If 'info>0
        If Me.mMitTabstrip Then
            With Me.TabStrip
                'Tabstrip
                .Location = New Drawing.Point(clsCommon.ABSTAND, (If(Me.mNoLabelIcons, Me.lblAnzahl.Bottom, Me.picHinweis.Bottom) + clsCommon.ABSTAND))
                .Width = Me.panContent.ClientRectangle.Width - 2 * clsCommon.ABSTAND

                .Height = Me.panContent.ClientRectangle.Height - iAuswNr
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
                If .TabCount > 0 Then
                    If .SelectedTab IsNot Nothing Then
                        ' The list is moved into the selected page and docked to fill it;
                        ' TabStrip_Selected moves it on each later tab change.
                        Me.lstView.Parent = .SelectedTab
                        Me.lstView.Dock = DockStyle.Fill
                    End If
                End If
            End With

        Else
            With Me.lstView
                'Listview
                .Location = New Drawing.Point(clsCommon.ABSTAND, (If(Me.mNoLabelIcons, Me.lblHinweis.Bottom, Me.picHinweis.Bottom) + clsCommon.ABSTAND))

                .Width = Me.panContent.Width - 2 * clsCommon.ABSTAND
                .Height = Me.panContent.ClientRectangle.Height - iAuswNr
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
            End With
        End If
        With Me.lblAnzahl
            .Location = New Drawing.Point(Me.panContent.ClientRectangle.Width - Me.lblAnzahl.Width, clsCommon.ABSTAND)
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
        End With
    End Sub

    Private Sub frmList_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' No other member here calls Adjust, so hint or info texts set after the first show do not
        ' change the layout.
        Me.Adjust()
    End Sub

    Private Sub lstView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstView.Click
        Me.UpDateLabel()
        RaiseEvent ItemClick(Me.lstView.FocusedItem.Index)

    End Sub


    Private Sub TabStrip_Selected(sender As Object, e As TabControlEventArgs) Handles TabStrip.Selected
        If Not Me.mNoTabChangeAllowed Then
            With Me.lstView
                If Not Me.mNoEventTabClick Then
                    ' ListView.Clear removes columns as well as items; EintragHinzufuegen rebuilds
                    ' the headers on the first new row, and at that point ReadColWidth reads the
                    ' widths stored for the new tab.
                    .Clear()
                End If
                .Parent = e.TabPage
            End With

            If Not Me.mNoEventTabClick Then
                RaiseEvent TabstripClick(e.TabPageIndex)
            End If
            ' After the handler has filled the list, its first row is focused and selected.
            If Me.lstView.Items.Count > 0 Then
                Me.lstView.Items(0).Focused = True
                Me.lstView.Items(0).Selected = True
            End If
            Me.UpDateLabel()
        End If
    End Sub

    Private Sub TabStrip_Selecting(sender As Object, e As TabControlCancelEventArgs) Handles TabStrip.Selecting
        ' Cancelling here keeps the current tab when NoTabChangeAllowed is set; otherwise the
        ' widths are saved while the old tab is still selected.
        If Me.mNoTabChangeAllowed Then
            e.Cancel = True
        Else
            Me.WriteColWidth()
        End If
    End Sub

    Private Sub lstView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstView.DoubleClick
        With Me.lstView
            If Not (.SelectedItems Is Nothing) Then
                If .SelectedItems.Count > 0 Then
                    ' OKClicked is set before the button press so that the code handling button 0
                    ' can see the row was chosen.
                    Me.OKClicked = True
                    If Me.Modal Then
                        Me.PerformButtonClick(0)
                    Else
                        RaiseEvent GridDblClick(.SelectedItems(0).Index)
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub lstView_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lstView.ItemSelectionChanged
        Me.UpDateLabel()
        ' The event fires for deselection too; the cache changes only while something is selected,
        ' so after deselecting everything it keeps the last values.
        If Me.lstView.SelectedItems.Count > 0 Then
            Me.mSelectedIndex = Me.lstView.SelectedIndices(0)
            Me.mSelectedItem = Me.lstView.SelectedItems(0)
        End If
    End Sub

    Private Sub frmList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.Text = Me.mFormCaption
        If Me.mMitSuchen Then
            ' ID -1 is the search command, which the CommandClick handler maps to Suchen.
            Me.AddCommand(-1, "S&uchen", "Suchen in dieser Tabelle", False, True)
        End If
        If Me.lstView.Columns.Count = 0 Then

            Me.CreateColumnHeaders(Me.mFormatString)
        End If
    End Sub

    Private Sub frmList_KeyDownWS(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDownWS
        Select Case e.KeyCode
            Case Keys.Enter
                ' SuppressKeyPress keeps the list from also acting on Enter. Without an
                ' AcceptButton, button 0 is pressed only if it is visible.
                e.SuppressKeyPress = True
                If Me.AcceptButton Is Nothing Then
                    If Me.ButtonVisible(0) Then
                        Me.PerformButtonClick(0)
                    End If
                Else
                    Me.AcceptButton.PerformClick()
                End If
            Case Keys.F3
                If Me.mMitSuchen Then
                    e.Handled = True
                    ' F3 searches from the row after the current one and opens the input box.
                    Me.Suchen()
                End If

        End Select
    End Sub
    Private Sub frmList_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles Me.CommandClick
        ' Only a modal form reacts: -1 searches, while 0 and 1 close the form and dispose it.
        If Me.Modal Then
            Select Case e.ID
                Case -1
                    Me.Suchen()


                Case 0, 1
                    Me.Schliessen()
                    MyBase.Dispose()
            End Select
        End If
    End Sub


    Private Sub lstView_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewItemEventArgs) Handles lstView.DrawItem
        If mUseOwnerDrawMode Then
            ' Rows are drawn by the system even in owner-draw mode; only the headers are painted
            ' by hand.
            e.DrawDefault = True
        End If
    End Sub

    Private Sub lstView_DrawColumnHeader(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles lstView.DrawColumnHeader
        Using stringFormat As New System.Drawing.StringFormat()
        If mUseOwnerDrawMode Then
            ' Header alignment maps Center to Center and Right to Far; Left keeps the default
            ' Near.
            If e.Header.TextAlign = HorizontalAlignment.Center Then
                stringFormat.Alignment = StringAlignment.Center
            Else
                If e.Header.TextAlign = HorizontalAlignment.Right Then
                    stringFormat.Alignment = StringAlignment.Far
                End If
            End If

            e.DrawBackground()
            ' The background is filled with the control colour and the text is drawn in black with
            ' the form's font.
            e.Graphics.FillRectangle(SystemBrushes.Control, e.Bounds)
            e.Graphics.DrawString(e.Header.Text, Me.Font, Brushes.Black, e.Bounds, stringFormat)
            'draw the text
        End If
        End Using
    End Sub
    Private Sub lstView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstView.ColumnClick
        If Me.mSortedExtern Then
            RaiseEvent SortExtern(e.Column)
        Else
            If Me.mSorted Then
                ' Any column click flips the order and sorts again; with SortedExtern set, the
                ' SortExtern event is raised instead.
                If Me.mSortOrder = SortOrder.Ascending Then
                    Me.mSortOrder = SortOrder.Descending
                Else
                    Me.mSortOrder = SortOrder.Ascending
                End If
                Me.lstView.Sorting = mSortOrder
                Me.lstView.Sort()
            End If 'sorted
        End If
    End Sub

    Private Sub frmList_DisposeWS() Handles Me.DisposeWS
        Me.mSearchButtonIndex = 0
        ' Saves the widths for the current tab, then detaches the image list from the list and
        ' empties it.
        Me.WriteColWidth()
        Me.lstView.SmallImageList = Nothing
        Me.ImageList.Images.Clear()

    End Sub
#End Region
End Class
