' Lists the files of a folder, and of any folders added with AddPath, in a ListView with a preview
' pane, and carries out toolbar, context-menu, key, activation and drag-and-drop actions on them.
' The built-in commands mostly meet in RunCmd. RunCmd opens, prints, deletes, renames and uses the
' clipboard itself. It passes adding, scanning, signing, PDF editing and host commands to the host
' as events. RefreshList rebuilds the list from disk after each change, and UpdateCommands then
' shows and enables items according to the Can… flags, ReadOnly and the selection. The list size
' is kept in mListHeight and reapplied at every layout.
Imports System.ComponentModel
Imports System.IO

''' <summary>
''' Document explorer: the files of one folder (Path, filtered by Pattern, plus folders added with
''' AddPath) in a list with a preview beside or below it, a toolbar and a context menu. File work that
''' belongs to the host (adding, scanning, signing, PDF editing, own commands) is handed on by events.
''' The list serves both explorer views.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class wsDoku
  Inherits UserControl

  ''' <summary>
  ''' Raised only by the Path setter, after the list has been read again.
  ''' </summary>
  Public Event Change()
  Public Event Scan()
  ''' <summary>
  ''' Sign and EditPDF receive only the first selected file, even when several are selected.
  ''' </summary>
  Public Event Sign(ByVal FileName As String)
  Public Event EditPDF(ByVal FileName As String)
  ''' <summary>
  ''' Raised for items added with AddCommand: ID is the number the host passed, and FileName is the
  ''' first selected file or Nothing.
  ''' </summary>
  Public Event Command(ByVal ID As Integer, ByVal FileName As String)
  ''' <summary>
  ''' Args always holds "TargetDir" (the current Path); for pasted or dropped files InsertFiles adds
  ''' "Files", "DropEffect" and, where they apply, "Kopieren" and "Silent".
  ''' </summary>
  Public Event AddDocFile(ByVal Args As Dictionary(Of String, Object))

  ''' <summary>Values as ListView.View.</summary>
  Public Enum eViews
    lvLargeIcon = 0
    lvReport = 1
    lvSmallIcon = 2
    lvList = 3
    ''' <summary>
    ''' lvTile is accepted by the View property but is not offered in the view menu.
    ''' </summary>
    lvTile = 4
  End Enum

  Public Enum eOrientation
    ''' <summary>List and preview side by side.</summary>
    orHorizontal = 0
    ''' <summary>List above the preview.</summary>
    orVertical = 1
  End Enum

  Public Enum eExplorerViews
    ExplorerListView = 0
    ExplorerBrowser = 1
  End Enum

  ''' <summary>Values are the list's column indexes.</summary>
  Public Enum eSortKeys
    SortName = 0
    SortSize = 1
    SortType = 2
    SortDate = 3
  End Enum

  Public Enum eDokuCmds
    ''' <summary>
    ''' Numbering starts at 200 and goes up by one to 211 for DokuCmdREFRESH; 0 is no member and is
    ''' treated as "no command" by AddCmd and SelectItem.
    ''' </summary>
    DokuCmdOPEN = 200
    DokuCmdPRINT
    DokuCmdSIGN
    DokuCmdEDITPDF
    DokuCmdRENAME
    DokuCmdDELETE
    DokuCmdCOPY
    DokuCmdCUT
    DokuCmdPASTE
    DokuCmdADD
    DokuCmdSCAN
    DokuCmdREFRESH
  End Enum

  ''' <summary>
  ''' ShowPreview matches these against the lower-cased result of clsRtm.ExtName; rtf is handled on
  ''' its own so it can be loaded as formatted text.
  ''' </summary>
  Private Shared ReadOnly IMAGETYPES As String() = {"bmp", "gif", "jpg", "jpeg", "png", "tif", "tiff"}
  Private Shared ReadOnly TEXTTYPES As String() = {"txt", "log", "csv", "xml", "ini", "htm", "html"}

  Private ReadOnly tsTools As New ToolStrip With {.GripStyle = ToolStripGripStyle.Hidden}
  ''' <summary>
  ''' Panel1 holds the list and keeps its size when the control is resized, so only the preview
  ''' grows or shrinks.
  ''' </summary>
  Private WithEvents mSplit As New SplitContainer With {.FixedPanel = FixedPanel.Panel1}
  Private WithEvents lvFiles As New ListView With {.Dock = DockStyle.Fill, .HideSelection = False}
  ''' <summary>
  ''' The three preview controls fill Panel2 on top of each other; whichever was brought to the
  ''' front last is the one seen.
  ''' </summary>
  Private ReadOnly picPreview As New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom}
  Private ReadOnly txtPreview As New RichTextBox With {.Dock = DockStyle.Fill, .ReadOnly = True, .BorderStyle = BorderStyle.None, .BackColor = SystemColors.Window}
  Private ReadOnly lblPreview As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
  Private ReadOnly lblInfo As New Label With {.Dock = DockStyle.Bottom, .Height = 18, .Visible = False}
  Private WithEvents cmsFiles As New ContextMenuStrip
  Private WithEvents tsbView As New ToolStripDropDownButton
  ''' <summary>
  ''' Both image lists receive each icon under the same key in the same order, so one ImageIndex
  ''' fits every view.
  ''' </summary>
  Private ReadOnly imgSmall As New ImageList With {.ColorDepth = ColorDepth.Depth32Bit, .ImageSize = New Size(16, 16)}
  Private ReadOnly imgLarge As New ImageList With {.ColorDepth = ColorDepth.Depth32Bit, .ImageSize = New Size(32, 32)}
  ''' <summary>Items that need a selected file, and the command ID of each item.</summary>
  Private ReadOnly mNeedsFile As New List(Of ToolStripItem)
  ''' <summary>
  ''' Built-in command items from both strips, grouped by command, so UpdateCommands can show and
  ''' enable the toolbar button and menu item together; host commands are not listed here.
  ''' </summary>
  Private ReadOnly mCmdItems As New Dictionary(Of eDokuCmds, List(Of ToolStripItem))
  ''' <summary>
  ''' Each entry is {folder, pattern} as passed to AddPath; the list is emptied whenever Path is
  ''' set.
  ''' </summary>
  Private ReadOnly mExtraPaths As New List(Of String())

  Private mPath, mPattern, mExplorerPath As String
  Private mExplorerView As eExplorerViews
  Private mOrientation As eOrientation = eOrientation.orVertical
  Private mSortKey As eSortKeys
  Private mSortOrder As SortOrder = SortOrder.None
  ''' <summary>
  ''' OnLayout places the list at the larger of this value and the toolbar height.
  ''' </summary>
  Private mListTop As Integer = 38
  Private mListHeight As Integer = 90
  Private mCanChangeView, mCanChangeOrientation, mCanCopyMove, mCanPrint As Boolean
  ''' <summary>
  ''' mApplying is set while the ListHeight setter moves the splitter, so SplitterMoved does not
  ''' take that as a user change; mDragging marks a drag started from this list.
  ''' </summary>
  Private mCanScan, mCanSign, mCanEditPDF, mReadOnly, mUseModifiedDate, mShowBrowseInfo, mDragging, mApplying As Boolean

  Public Sub New()
    lvFiles.SmallImageList = imgSmall
    lvFiles.LargeImageList = imgLarge
    lvFiles.ContextMenuStrip = cmsFiles
    lvFiles.AllowDrop = True
    lvFiles.Columns.Add("Name", 200)
    lvFiles.Columns.Add("Größe", 80, HorizontalAlignment.Right)
    lvFiles.Columns.Add("Typ", 60)
    lvFiles.Columns.Add("Datum", 120)
    ' Docking is off because OnLayout sets the split container's bounds itself, below the toolbar
    ' and above the info line.
    mSplit.Dock = DockStyle.None
    mSplit.Panel1.Controls.Add(lvFiles)
    mSplit.Panel2.Controls.AddRange({picPreview, txtPreview, lblPreview})
    Controls.AddRange({mSplit, tsTools, lblInfo})

    ' Each view entry carries its eViews value in Tag, which tsbView_DropDownItemClicked reads
    ' back.
    tsbView.Image = wsIcons.GetImageIcon(wsIcons.eIcons.ANSICHT, wsIcons.eIconSizes.X16)
    tsbView.ToolTipText = "Ansicht"
    tsbView.DropDownItems.Add("Große Symbole", wsIcons.GetImageIcon(wsIcons.eIcons.ANSICHT_ICONS_GROSS, wsIcons.eIconSizes.X16)).Tag = eViews.lvLargeIcon
    tsbView.DropDownItems.Add("Kleine Symbole", wsIcons.GetImageIcon(wsIcons.eIcons.ANSICHT_ICONS_KLEIN, wsIcons.eIconSizes.X16)).Tag = eViews.lvSmallIcon
    tsbView.DropDownItems.Add("Liste", wsIcons.GetImageIcon(wsIcons.eIcons.ANSICHT_LISTE, wsIcons.eIconSizes.X16)).Tag = eViews.lvList
    tsbView.DropDownItems.Add("Details", wsIcons.GetImageIcon(wsIcons.eIcons.ANSICHT_DETAILS, wsIcons.eIconSizes.X16)).Tag = eViews.lvReport
    tsTools.Items.Add(tsbView)
    AddCmd(eDokuCmds.DokuCmdREFRESH, False, False, "Aktualisieren", wsIcons.eIcons.SEITEN)
    ' Toolbar only and without a command (Tag 0 from AddCmd); the Tag is then replaced by "O",
    ' which Cmd_Click and CanChangeOrientation look for.
    AddCmd(Nothing, False, False, "Anordnung@Vorschau neben oder unter der Liste", wsIcons.eIcons.FENSTER_ANORDNEN_VERTIKAL).Tag = "O"
    tsTools.Items.Add(New ToolStripSeparator)
    ' From here on items go to both the toolbar and the context menu; those that need a file stay
    ' disabled until something is selected.
    AddCmd(eDokuCmds.DokuCmdOPEN, True, True, "Ö&ffnen", wsIcons.eIcons.OEFFNEN_ORDNER)
    AddCmd(eDokuCmds.DokuCmdPRINT, True, True, "&Drucken", wsIcons.eIcons.DRUCKER)
    AddCmd(eDokuCmds.DokuCmdADD, True, False, "&Hinzufügen@Dokument hinzufügen", wsIcons.eIcons.NEU_DATEI)
    AddCmd(eDokuCmds.DokuCmdSCAN, True, False, "S&cannen@Dokument scannen", wsIcons.eIcons.SCANNER)
    AddCmd(eDokuCmds.DokuCmdSIGN, True, True, "&Signieren@Dokument signieren", wsIcons.eIcons.PASSWORT)
    AddCmd(eDokuCmds.DokuCmdEDITPDF, True, True, "&PDF bearbeiten", wsIcons.eIcons.KORREKTUR)
    cmsFiles.Items.Add(New ToolStripSeparator)
    ' The last argument keeps these off the toolbar, so they appear only in the context menu,
    ' after the separator.
    AddCmd(eDokuCmds.DokuCmdRENAME, True, True, "&Umbenennen", Nothing, False)
    AddCmd(eDokuCmds.DokuCmdDELETE, True, True, "&Löschen", wsIcons.eIcons.LOESCHEN, False)
    AddCmd(eDokuCmds.DokuCmdCUT, True, True, "&Ausschneiden", wsIcons.eIcons.ZWISCHENABLAGE_AUSSCHNEIDEN, False)
    AddCmd(eDokuCmds.DokuCmdCOPY, True, True, "&Kopieren", wsIcons.eIcons.ZWISCHENABLAGE_KOPIEREN, False)
    AddCmd(eDokuCmds.DokuCmdPASTE, True, False, "&Einfügen", wsIcons.eIcons.ZWISCHENABLAGE_EINFUEGEN, False)
    ' These are set after all items exist because the setters change the items' visibility: view,
    ' arrangement, copy/move and print are shown, while scan, sign and PDF editing are hidden.
    CanChangeView = True : CanChangeOrientation = True : CanCopyMove = True : CanPrint = True
    CanScan = False : CanSign = False : CanEditPDF = False
    ' Assigning the field to its own property pushes the default vertical arrangement into the
    ' split container.
    Orientation = mOrientation
    View = eViews.lvList
    UpdateCommands()
  End Sub

#Region "Properties"

  ''' <summary>The folder shown. A folder that does not exist yet shows an empty list.</summary>
  <DefaultValue(CStr(Nothing))>
  Public Property Path As String
    Get
      Return mPath
    End Get
    Set(value As String)
      ' The preview is emptied and folders added with AddPath are dropped, so AddPath has to be
      ' called after Path is set.
      Clear()
      mPath = value
      mExtraPaths.Clear()
      RefreshList()
      RaiseEvent Change()
    End Set
  End Property

  ''' <summary>File filters separated by ";" (default all files).</summary>
  Public Property Pattern As String
    Get
      Return mPattern
    End Get
    Set(value As String)
      ' Takes effect at once, but only for Path; folders added with AddPath keep their own
      ' pattern.
      mPattern = value
      RefreshList()
    End Set
  End Property

  Public Property View As eViews
    Get
      Return CType(lvFiles.View, eViews)
    End Get
    Set(value As eViews)
      ' Values outside eViews are ignored, and the view stays as it was.
      If [Enum].IsDefined(GetType(eViews), value) Then lvFiles.View = CType(value, System.Windows.Forms.View)
    End Set
  End Property

  Public Property Orientation As eOrientation
    Get
      Return mOrientation
    End Get
    Set(value As eOrientation)
      ' Any value other than orHorizontal counts as vertical. SplitContainer names the direction
      ' of the splitter bar, so side by side (orHorizontal) needs a vertical bar, and the other
      ' way round.
      mOrientation = If(value = eOrientation.orHorizontal, eOrientation.orHorizontal, eOrientation.orVertical)
      mSplit.Orientation = If(mOrientation = eOrientation.orHorizontal, System.Windows.Forms.Orientation.Vertical, System.Windows.Forms.Orientation.Horizontal)
      ' The stored size is reapplied because the splitter distance now measures the other
      ' direction, width instead of height.
      ListHeight = mListHeight
    End Set
  End Property

  ''' <summary>Height of the list above the preview (width beside it), in pixels.</summary>
  Public Property ListHeight As Integer
    Get
      Return mListHeight
    End Get
    Set(value As Integer)
      ' The value is kept even when it cannot be applied, so each later layout tries it again.
      mListHeight = value
      mApplying = True
      Try
        ' Zero or negative values are stored but not applied. A distance the split container
        ' rejects, for example one larger than its size, raises an exception that is ignored here.
        If value > 0 Then mSplit.SplitterDistance = value
      Catch ex As Exception
      Finally
        mApplying = False
      End Try
    End Set
  End Property

  ''' <summary>Distance of the list from the top of the control (at least the toolbar height).</summary>
  Public Property ListTop As Integer
    Get
      Return mListTop
    End Get
    Set(value As Integer)
      mListTop = value
      PerformLayout()
    End Set
  End Property

  Public Property SortKey As eSortKeys
    Get
      Return mSortKey
    End Get
    Set(value As eSortKeys)
      ' The list is sorted at once, but only when SortOrder is not None.
      mSortKey = value
      SortList()
    End Set
  End Property

  Public Property SortOrder As SortOrder
    Get
      Return mSortOrder
    End Get
    Set(value As SortOrder)
      mSortOrder = value
      SortList()
    End Set
  End Property

  ''' <summary>Column widths separated by ";".</summary>
  Public Property ColumnWidths As String
    Get
      ' Widths are given in column order, for example "200;80;60;120" for the initial columns.
      Return String.Join(";", lvFiles.Columns.Cast(Of ColumnHeader).Select(Function(c) CStr(c.Width)))
    End Get
    Set(value As String)
      ' Nothing counts as an empty string, and entries beyond the column count are ignored. For
      ' example, "250;0;90" leaves column 1 as it is, because only values above zero are applied,
      ' and also leaves column 3, which has no entry.
      Dim w() As String = Split(If(value, ""), ";")
      For i As Integer = 0 To Math.Min(UBound(w), lvFiles.Columns.Count - 1)
        If clsRtm.IntVal(w(i)) > 0 Then lvFiles.Columns(i).Width = clsRtm.IntVal(w(i))
      Next
    End Set
  End Property

  Public Property ExplorerView As eExplorerViews
    Get
      Return mExplorerView
    End Get
    Set(value As eExplorerViews)
      mExplorerView = value
    End Set
  End Property

  Public Property ExplorerPath As String
    Get
      Return mExplorerPath
    End Get
    Set(value As String)
      mExplorerPath = value
    End Set
  End Property

  Public Property CanChangeView As Boolean
    Get
      Return mCanChangeView
    End Get
    Set(value As Boolean)
      mCanChangeView = value : tsbView.Visible = value
    End Set
  End Property

  Public Property CanChangeOrientation As Boolean
    Get
      Return mCanChangeOrientation
    End Get
    Set(value As Boolean)
      mCanChangeOrientation = value
      For Each it As ToolStripItem In tsTools.Items
        ' The arrangement button is found by its "O" tag rather than through a field of its own.
        If "O".Equals(it.Tag) Then it.Visible = value
      Next
    End Set
  End Property

  Public Property CanCopyMove As Boolean
    Get
      Return mCanCopyMove
    End Get
    Set(value As Boolean)
      mCanCopyMove = value : UpdateCommands()
    End Set
  End Property

  Public Property CanPrint As Boolean
    Get
      Return mCanPrint
    End Get
    Set(value As Boolean)
      mCanPrint = value : UpdateCommands()
    End Set
  End Property

  Public Property CanScan As Boolean
    Get
      Return mCanScan
    End Get
    Set(value As Boolean)
      mCanScan = value : UpdateCommands()
    End Set
  End Property

  Public Property CanSign As Boolean
    Get
      Return mCanSign
    End Get
    Set(value As Boolean)
      mCanSign = value : UpdateCommands()
    End Set
  End Property

  Public Property CanEditPDF As Boolean
    Get
      Return mCanEditPDF
    End Get
    Set(value As Boolean)
      mCanEditPDF = value : UpdateCommands()
    End Set
  End Property

  ''' <summary>No renaming, deleting, pasting or dropping.</summary>
  Public Property [ReadOnly] As Boolean
    Get
      Return mReadOnly
    End Get
    Set(value As Boolean)
      ' Also switches label editing off, and UpdateCommands hides add, rename, delete, cut, paste
      ' and scan.
      mReadOnly = value : UpdateCommands()
    End Set
  End Property

  ''' <summary>The date column shows the last change instead of the creation.</summary>
  Public Property UseModifiedDate As Boolean
    Get
      Return mUseModifiedDate
    End Get
    Set(value As Boolean)
      ' The list is read again because the date text is fixed when each item is created.
      mUseModifiedDate = value : RefreshList()
    End Set
  End Property

  ''' <summary>Files grouped by type.</summary>
  Public Property ShowGroups As Boolean
    Get
      Return lvFiles.ShowGroups
    End Get
    Set(value As Boolean)
      ' The list is rebuilt because groups are assigned only while items are created.
      lvFiles.ShowGroups = value : RefreshList()
    End Set
  End Property

  ''' <summary>A line below the list with the folder and the number of files.</summary>
  Public Property ShowBrowseInfo As Boolean
    Get
      Return mShowBrowseInfo
    End Get
    Set(value As Boolean)
      ' Only visibility changes here; OnLayout leaves room for the line's height when it places
      ' the split container.
      mShowBrowseInfo = value : lblInfo.Visible = value
    End Set
  End Property

  ''' <summary>True while files of this list are being dragged.</summary>
  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public ReadOnly Property Dragging As Boolean
    Get
      Return mDragging
    End Get
  End Property

  Private ReadOnly Property SelectedFile As String
    Get
      ' Returns the full path of the first selected item, stored in Tag, or Nothing without a
      ' selection.
      Return If(lvFiles.SelectedItems.Count > 0, CStr(lvFiles.SelectedItems(0).Tag), Nothing)
    End Get
  End Property

#End Region

#Region "Methods"

  ''' <summary>Releases the preview, and with it the shown file.</summary>
  Public Sub Clear()
    ' The image is disposed before it is dropped, so its memory is freed at once.
    If picPreview.Image IsNot Nothing Then picPreview.Image.Dispose() : picPreview.Image = Nothing
    txtPreview.Clear()
    lblPreview.Text = Nothing
    ' With all three preview controls emptied, the empty label is brought to the front.
    lblPreview.BringToFront()
  End Sub

  ''' <summary>Shows the files of one more folder in the list.</summary>
  Public Sub AddPath(ByVal Path As String, Optional ByVal Pattern As String = "*.*")
    ' No duplicate check is made: the same folder added twice is listed twice.
    mExtraPaths.Add({Path, Pattern})
    RefreshList()
  End Sub

  ''' <summary>
  ''' Adds a command of the host: Caption is "Text@Tooltip", ContextMenu puts it into the context menu
  ''' (else onto the toolbar), NeedsFile enables it only with a selected file. Command reports the
  ''' click. Returns the number of the item in its strip.
  ''' </summary>
  Public Function AddCommand(ByVal ID As Integer, ByVal ContextMenu As Boolean, ByVal NeedsFile As Boolean, ByRef Caption As String) As Integer
    ' The item goes into exactly one strip, the context menu or the toolbar. Cmd 0 keeps it out of
    ' mCmdItems, and the Integer ID in Tag makes Cmd_Click raise Command for it.
    Dim it As ToolStripItem = AddCmd(Nothing, ContextMenu, NeedsFile, Caption, Nothing, Not ContextMenu)
    it.Tag = ID
    UpdateCommands()
    ' The index counts every item in that strip, separators and built-in commands included.
    Return If(ContextMenu, cmsFiles.Items.IndexOf(it), tsTools.Items.IndexOf(it))
  End Function

  ''' <summary>Carries out a file operation (WSStart.FileOp), a print command or an eDokuCmds command; False when it is none of them.</summary>
  Public Function DoCommand(ByVal Cmd As Integer) As Boolean
    ' The host numbers for open, new and print are first translated into the matching eDokuCmds
    ' value; any other number must already be an eDokuCmds value.
    Select Case Cmd
      Case WSStart.FileOp.opOpen : Cmd = eDokuCmds.DokuCmdOPEN
      Case WSStart.FileOp.opNew : Cmd = eDokuCmds.DokuCmdADD
      Case WSPrint.wsPrintCmds.Drucken : Cmd = eDokuCmds.DokuCmdPRINT
    End Select
    If Not [Enum].IsDefined(GetType(eDokuCmds), Cmd) Then Return False
    RunCmd(CType(Cmd, eDokuCmds))
    Return True
  End Function

  ''' <summary>Selects the file with this name (with extension) and carries out Cmd on it.</summary>
  Public Sub SelectItem(ByVal Name As String, Optional ByVal Cmd As eDokuCmds = 0)
    Dim it As ListViewItem = FindItem(Name)
    ' If the file is not listed yet, for example because the host has just created it, the folders
    ' are read once more before giving up.
    If it Is Nothing Then RefreshList() : it = FindItem(Name)
    If it Is Nothing Then Return
    ' Other selected items are cleared, so RunCmd works on this file alone.
    lvFiles.SelectedItems.Clear()
    it.Selected = True : it.Focused = True
    it.EnsureVisible()
    lvFiles.Focus()
    ' With Cmd 0 the file is only selected.
    If Cmd <> 0 Then RunCmd(Cmd)
  End Sub

  Private Function FindItem(ByVal Name As String) As ListViewItem
    For Each it As ListViewItem In lvFiles.Items
      ' Compares clsRtm.FileName of each stored path, ignoring case; when folders added with
      ' AddPath hold the same name, the first match in list order wins.
      If String.Equals(clsRtm.FileName(CStr(it.Tag)), Name, StringComparison.OrdinalIgnoreCase) Then Return it
    Next
    Return Nothing
  End Function

  Private Function AddCmd(ByVal Cmd As eDokuCmds, ByVal InMenu As Boolean, ByVal NeedsFile As Boolean, ByVal Caption As String,
                          ByVal Icon As wsIcons.eIcons, Optional ByVal OnToolbar As Boolean = True) As ToolStripItem
    ' Splits into at most two parts: "&Signieren@Dokument signieren" gives the text and the
    ' tooltip, and without "@" the text minus its "&" is also the tooltip.
    Dim Txt() As String = Split(Caption, "@", 2)
    ' Icon 0, which is also what Nothing gives, means no image.
    Dim Img As Image = If(Icon = 0, Nothing, wsIcons.GetImageIcon(Icon, wsIcons.eIconSizes.X16))
    Dim First As ToolStripItem = Nothing, it As ToolStripItem
    ' The toolbar comes first in this array, so when an item goes to both strips the toolbar
    ' button is returned; a Nothing entry skips that strip.
    For Each Strip As ToolStrip In {If(OnToolbar, tsTools, Nothing), If(InMenu, CType(cmsFiles, ToolStrip), Nothing)}
      If Strip Is Nothing Then Continue For
      If Strip Is tsTools Then
        ' The mnemonic "&" is removed on the toolbar; a button with an image shows only the image,
        ' and one without shows its text.
        it = New ToolStripButton(Txt(0).Replace("&", ""), Img) With {.DisplayStyle = If(Img Is Nothing, ToolStripItemDisplayStyle.Text, ToolStripItemDisplayStyle.Image)}
      Else
        it = New ToolStripMenuItem(Txt(0), Img)
      End If
      it.ToolTipText = If(UBound(Txt) > 0, Txt(1), Txt(0).Replace("&", ""))
      ' Tag carries the command; callers may overwrite it, as AddCommand and the arrangement
      ' button do.
      it.Tag = Cmd
      AddHandler it.Click, AddressOf Cmd_Click
      Strip.Items.Add(it)
      ' Each strip's item is tracked separately, so the toolbar button and the menu item change
      ' together.
      If NeedsFile Then mNeedsFile.Add(it)
      If Cmd <> 0 Then
        If Not mCmdItems.ContainsKey(Cmd) Then mCmdItems.Add(Cmd, New List(Of ToolStripItem))
        mCmdItems(Cmd).Add(it)
      End If
      If First Is Nothing Then First = it
    Next
    Return First
  End Function

  ''' <summary>Shows, enables and hides the commands after the Can… settings and the selection.</summary>
  Private Sub UpdateCommands()
    Dim HasFile As Boolean = lvFiles.SelectedItems.Count > 0
    ' True only when the upper-cased clsRtm.ExtName of the first selected file is "PDF"; with
    ' several files selected, only the first counts.
    Dim IsPDF As Boolean = HasFile AndAlso UCase(clsRtm.ExtName(SelectedFile)) = "PDF"
    ' General enabling runs first; the cases below then override Enabled for sign and PDF editing
    ' (file type) and for paste (clipboard content).
    For Each it As ToolStripItem In mNeedsFile
      it.Enabled = HasFile
    Next
    For Each kv As KeyValuePair(Of eDokuCmds, List(Of ToolStripItem)) In mCmdItems
      For Each it As ToolStripItem In kv.Value
        Select Case kv.Key
          ' Visibility is set per command; OPEN, REFRESH and host commands have no case here and
          ' keep their visibility.
          Case eDokuCmds.DokuCmdPRINT : it.Visible = mCanPrint
          Case eDokuCmds.DokuCmdSCAN : it.Visible = mCanScan AndAlso Not mReadOnly
          Case eDokuCmds.DokuCmdSIGN : it.Visible = mCanSign : it.Enabled = IsPDF
          Case eDokuCmds.DokuCmdEDITPDF : it.Visible = mCanEditPDF : it.Enabled = IsPDF
          Case eDokuCmds.DokuCmdADD, eDokuCmds.DokuCmdRENAME, eDokuCmds.DokuCmdDELETE : it.Visible = Not mReadOnly
          Case eDokuCmds.DokuCmdCUT : it.Visible = mCanCopyMove AndAlso Not mReadOnly
          Case eDokuCmds.DokuCmdCOPY : it.Visible = mCanCopyMove
          ' Paste depends on the clipboard content at this moment; cmsFiles_Opening calls this
          ' method again before the menu shows.
          Case eDokuCmds.DokuCmdPASTE : it.Visible = mCanCopyMove AndAlso Not mReadOnly : it.Enabled = Clipboard.ContainsFileDropList
        End Select
      Next
    Next
    lvFiles.LabelEdit = Not mReadOnly
  End Sub

  Private Sub Cmd_Click(ByVal sender As Object, ByVal e As EventArgs)
    ' The checks come in this order because the arrangement button's Tag is a String, built-in
    ' items hold a boxed eDokuCmds, which TypeOf does not treat as Integer, and host items hold an
    ' Integer.
    Dim Tag As Object = CType(sender, ToolStripItem).Tag
    If "O".Equals(Tag) Then
      Orientation = If(mOrientation = eOrientation.orVertical, eOrientation.orHorizontal, eOrientation.orVertical)
    ElseIf TypeOf Tag Is eDokuCmds Then
      RunCmd(CType(Tag, eDokuCmds))
    ElseIf TypeOf Tag Is Integer Then
      RaiseEvent Command(CInt(Tag), SelectedFile)
    End If
  End Sub

  ''' <summary>
  ''' Commands in the first Select need no selection; for everything after it, nothing selected
  ''' means return. Files holds every selected path, Datei only the first.
  ''' </summary>
  Private Sub RunCmd(ByVal Cmd As eDokuCmds)
    Dim Datei As String = SelectedFile
    Dim Files() As String = lvFiles.SelectedItems.Cast(Of ListViewItem).Select(Function(it) CStr(it.Tag)).ToArray()
    Select Case Cmd
      Case eDokuCmds.DokuCmdREFRESH : RefreshList()
      Case eDokuCmds.DokuCmdSCAN : RaiseEvent Scan()
      Case eDokuCmds.DokuCmdADD : RaiseEvent AddDocFile(New Dictionary(Of String, Object) From {{"TargetDir", mPath}})
      Case eDokuCmds.DokuCmdPASTE
        Dim Eff As DragDropEffects
        ' Files and Eff are passed to clsRtm.ClipboardPasteFiles; only when it reports more than
        ' zero are they handed on for this folder with that effect. ReadOnly blocks this even when
        ' it comes from DoCommand or a key.
        If Not mReadOnly AndAlso clsRtm.ClipboardPasteFiles(Files, Eff) > 0 Then InsertFiles(Files, Eff, False)
    End Select
    ' Returning here also skips the UpdateCommands call at the end.
    If Len(Datei) = 0 Then Return
    Select Case Cmd
      Case eDokuCmds.DokuCmdOPEN
        ' Each selected file is opened by the shell with its associated program.
        For Each f As String In Files
          Process.Start(New ProcessStartInfo(f) With {.UseShellExecute = True})
        Next
      Case eDokuCmds.DokuCmdPRINT
        If mCanPrint Then
          For Each f As String In Files
            ' Files are printed one by one; a failure shows a warning, and the remaining files are
            ' still tried.
            If Not WSPrintPDF(f, Nothing, 1, False) Then WSMsgBox("Die Datei """ & f & """ konnte nicht gedruckt werden.", Text, WSMsgBoxButtons.OKOnly, TDStandardIcon.Warning_Orange)
          Next
        End If
      Case eDokuCmds.DokuCmdSIGN
        ' The preview is emptied before the host works on the file, and the list is read again
        ' afterwards so the size and date shown match the file as the host left it.
        Clear()
        RaiseEvent Sign(Datei)
        RefreshList()
      Case eDokuCmds.DokuCmdEDITPDF
        Clear()
        RaiseEvent EditPDF(Datei)
        ' After the event has returned, the file is also opened by the shell.
        Process.Start(New ProcessStartInfo(Datei) With {.UseShellExecute = True})
      Case eDokuCmds.DokuCmdRENAME
        ' Starts in-place editing of the first selected item; lvFiles_AfterLabelEdit does the
        ' actual rename.
        If Not mReadOnly Then lvFiles.SelectedItems(0).BeginEdit()
      Case eDokuCmds.DokuCmdDELETE
        ' Asks once for all selected files: one file is named, several are counted, for example "3
        ' Dateien löschen?".
        If Not mReadOnly AndAlso WSMsgBox(If(Files.Length = 1, "Die Datei """ & clsRtm.FileName(Datei) & """", Files.Length & " Dateien") & " löschen?", Text, WSMsgBoxButtons.YesNo, TDStandardIcon.Question) = TaskDialogResult.Yes Then
          Clear()
          ' A file that cannot be deleted shows its error, and the loop goes on with the next.
          For Each f As String In Files
            Try
              File.Delete(f)
            Catch ex As Exception
              WSMsgBox("Die Datei """ & f & """ konnte nicht gelöscht werden." & vbCr & ex.Message, Text, WSMsgBoxButtons.OKOnly, TDStandardIcon.Warning_Orange)
            End Try
          Next
          RefreshList()
        End If
      Case eDokuCmds.DokuCmdCOPY, eDokuCmds.DokuCmdCUT
        Dim Data As New DataObject(DataFormats.FileDrop, Files)
        ' "Preferred DropEffect" is read by the shell as a 4-byte integer in a stream: Move (2)
        ' for cut and Copy (1) for copy, so pasting elsewhere moves or copies accordingly.
        Data.SetData("Preferred DropEffect", New MemoryStream(BitConverter.GetBytes(If(Cmd = eDokuCmds.DokuCmdCUT, DragDropEffects.Move, DragDropEffects.Copy))))
        ' True leaves the data on the clipboard after the application exits.
        Clipboard.SetDataObject(Data, True)
    End Select
    UpdateCommands()
  End Sub

  ''' <summary>Hands files for this folder to the host, which copies or moves them.</summary>
  Private Sub InsertFiles(ByVal Files() As String, ByVal Effect As DragDropEffects, ByVal Silent As Boolean)
    ' Example: moving two files gives TargetDir, Files, DropEffect Move and "Kopieren" "0"; a copy
    ' gives "-1"; None adds no "Kopieren". Drops also add "Silent".
    Dim Args As New Dictionary(Of String, Object) From {{"TargetDir", mPath}, {"Files", Files}, {"DropEffect", Effect}}
    If Effect = DragDropEffects.Move Then Args.Add("Kopieren", "0") Else If Effect <> DragDropEffects.None Then Args.Add("Kopieren", "-1")
    If Silent Then Args.Add("Silent", "-1")
    RaiseEvent AddDocFile(Args)
    ' The list is read again after the host returns, so copied or moved files show at once.
    RefreshList()
  End Sub

  ''' <summary>Reads the folder(s) again and keeps the selection.</summary>
  Public Sub RefreshList()
    ' The selected path is remembered before the items are cleared and is matched again below.
    Dim Sel As String = SelectedFile, Datei As FileInfo, it As ListViewItem
    lvFiles.BeginUpdate()
    lvFiles.Items.Clear()
    lvFiles.Groups.Clear()
    ' Path comes first with its Pattern, then each AddPath entry; empty or missing folders are
    ' skipped without an error.
    Dim Folders As New List(Of String()) From {New String() {mPath, mPattern}}
    Folders.AddRange(mExtraPaths)
    For Each Folder As String() In Folders
      If Len(Folder(0)) = 0 OrElse Not Directory.Exists(Folder(0)) Then Continue For
      ' An empty pattern means "*.*"; "*.pdf; *.tif" is split at ";" and each part is trimmed. A
      ' file that matches two parts is added once for each.
      For Each Filter As String In Split(If(Len(Folder(1)) > 0, Folder(1), "*.*"), ";")
        For Each Name As String In Directory.GetFiles(Folder(0), Trim(Filter))
          Datei = New FileInfo(Name)
          ' Size is shown in whole KB, rounded up: 1,500 bytes is 1.46 KB, shown as "2 KB", and an
          ' empty file shows "0 KB". The type is the extension in capitals without the dot, and
          ' Tag keeps the full path that every command uses.
          it = New ListViewItem({Datei.Name, Format(Math.Ceiling(Datei.Length / 1024), "#,##0") & " KB", UCase(Datei.Extension.TrimStart("."c)),
                                 Format(If(mUseModifiedDate, Datei.LastWriteTime, Datei.CreationTime), "dd.MM.yyyy HH:mm")}) With {.Tag = Name, .ImageIndex = IconIndex(Name)}
          If lvFiles.ShowGroups Then
            ' Groups are keyed by the type text, so all "PDF" files share one group, and files
            ' without an extension share the group with empty text.
            If lvFiles.Groups(it.SubItems(2).Text) Is Nothing Then lvFiles.Groups.Add(it.SubItems(2).Text, it.SubItems(2).Text)
            it.Group = lvFiles.Groups(it.SubItems(2).Text)
          End If
          lvFiles.Items.Add(it)
          ' The path is compared ignoring case, so the earlier selection is restored after the
          ' list is rebuilt.
          If String.Equals(Name, Sel, StringComparison.OrdinalIgnoreCase) Then it.Selected = True
        Next
      Next
    Next
    ' Sorting happens inside BeginUpdate/EndUpdate, so the list is drawn only once.
    SortList()
    lvFiles.EndUpdate()
    ' Shows only Path, but counts the items from all folders.
    lblInfo.Text = mPath & "   (" & lvFiles.Items.Count & " Dateien)"
    UpdateCommands()
  End Sub

  ''' <summary>The icon of the file type, read once per extension.</summary>
  Private Function IconIndex(ByVal FileName As String) As Integer
    ' Icons are cached per upper-cased extension, so the first file of each type decides the icon
    ' for every other file of that type.
    Dim Key As String = UCase(clsRtm.ExtName(FileName))
    If Not imgSmall.Images.ContainsKey(Key) Then
      Dim Ico As Icon = Nothing
      Try
        ' If the associated icon cannot be read, the failure is ignored and the wsIcons ZETTEL
        ' icon is used instead.
        Ico = Icon.ExtractAssociatedIcon(FileName)
      Catch ex As Exception
      End Try
      If Ico Is Nothing Then Ico = wsIcons.GetIcon(wsIcons.eIcons.ZETTEL, wsIcons.eIconSizes.X32)
      ' -1 leaves the item without an image.
      If Ico Is Nothing Then Return -1
      ' Adding under the same key to both lists keeps their indexes equal, so the index taken from
      ' imgSmall also fits imgLarge.
      imgSmall.Images.Add(Key, Ico)
      imgLarge.Images.Add(Key, Ico)
    End If
    Return imgSmall.Images.IndexOfKey(Key)
  End Function

  Private Sub SortList()
    ' With SortOrder None the sorter is removed and items keep the order in which they were read;
    ' assigning a new comparer makes the ListView sort at once.
    lvFiles.ListViewItemSorter = If(mSortOrder = SortOrder.None, Nothing, New ItemComparer(mSortKey, mSortOrder = SortOrder.Descending))
  End Sub

  Private Class ItemComparer
    Implements IComparer
    Private ReadOnly mKey As eSortKeys
    Private ReadOnly mDesc As Boolean
    Public Sub New(ByVal Key As eSortKeys, ByVal Desc As Boolean)
      mKey = Key : mDesc = Desc
    End Sub
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
      ' Each comparison builds FileInfo objects from the stored paths, so size and date come from
      ' the file system, not from the shown text.
      Dim a As New FileInfo(CStr(CType(x, ListViewItem).Tag)), b As New FileInfo(CStr(CType(y, ListViewItem).Tag)), r As Integer
      Select Case mKey
        ' SortName has no case here; r stays 0 and the name comparison below decides.
        Case eSortKeys.SortSize : r = a.Length.CompareTo(b.Length)
        Case eSortKeys.SortType : r = String.Compare(a.Extension, b.Extension, True)
        ' The date key always compares LastWriteTime.
        Case eSortKeys.SortDate : r = a.LastWriteTime.CompareTo(b.LastWriteTime)
      End Select
      ' Equal values fall back to the name, ignoring case: two files of 2,048 bytes are ordered by
      ' name.
      If r = 0 Then r = String.Compare(a.Name, b.Name, True)
      ' Descending negates the whole result, including the name tie-break.
      Return If(mDesc, -r, r)
    End Function
  End Class

  ''' <summary>An image or text file is shown in the preview, any other file by its data.</summary>
  Private Sub ShowPreview(ByVal Datei As String)
    Dim Ext As String = LCase(clsRtm.ExtName(Datei))
    Clear()
    ' Clear runs first, so no selection or a file that no longer exists leaves an empty preview.
    If Len(Datei) = 0 OrElse Not File.Exists(Datei) Then Return
    Try
      If IMAGETYPES.Contains(Ext) Then
        ' All bytes are read into memory first, so the image does not keep the file open, and the
        ' file can still be renamed, moved or deleted while it is shown.
        picPreview.Image = Image.FromStream(New MemoryStream(File.ReadAllBytes(Datei)))
        picPreview.BringToFront()
      ElseIf Ext = "rtf" Then
        ' RTF goes through the Rtf property so its formatting shows; the other text types are
        ' loaded as plain text with Encoding.Default.
        txtPreview.Rtf = File.ReadAllText(Datei, System.Text.Encoding.Default)
        txtPreview.BringToFront()
      ElseIf TEXTTYPES.Contains(Ext) Then
        txtPreview.Text = File.ReadAllText(Datei, System.Text.Encoding.Default)
        txtPreview.BringToFront()
      Else
        With New FileInfo(Datei)
          ' Other files show their name, exact size and last change, for example "12,345 Bytes".
          lblPreview.Text = .Name & vbCrLf & Format(.Length, "#,##0") & " Bytes" & vbCrLf & Format(.LastWriteTime, "dd.MM.yyyy HH:mm")
        End With
      End If
    Catch ex As Exception
      ' Any read error, such as a locked file or a bad image or RTF, is shown as its message in
      ' the label, which Clear has already brought to the front.
      lblPreview.Text = ex.Message
    End Try
  End Sub

#End Region

#Region "Events"

  Protected Overrides Sub OnLayout(e As LayoutEventArgs)
    MyBase.OnLayout(e)
    ' OnLayout can run from the base constructor before the field initializers have created these
    ' controls, so it returns while any of them is still Nothing.
    If tsTools Is Nothing OrElse mSplit Is Nothing OrElse lblInfo Is Nothing Then Return
    tsTools.SetBounds(0, 0, ClientSize.Width, tsTools.PreferredSize.Height)
    ' The list starts at ListTop but never under the toolbar: ListTop 38 with a 25-pixel toolbar
    ' gives 38, and ListTop 0 gives 25.
    Dim Top As Integer = Math.Max(mListTop, tsTools.Height)
    ' The height leaves room for the info line while it is visible: a client height of 300, top 38
    ' and info 18 give 244. The height never goes below 0.
    mSplit.SetBounds(0, Top, ClientSize.Width, Math.Max(0, ClientSize.Height - Top - If(lblInfo.Visible, lblInfo.Height, 0)))
    ' Reapplying the stored size after each resize keeps the list at its pixel value.
    ListHeight = mListHeight
  End Sub

  Private Sub lvFiles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvFiles.SelectedIndexChanged
    ' The preview follows the first selected item and is cleared when nothing is selected.
    ShowPreview(SelectedFile)
    UpdateCommands()
  End Sub

  Private Sub lvFiles_ItemActivate(sender As Object, e As EventArgs) Handles lvFiles.ItemActivate
    ' Activation opens every selected file, not just the one under the mouse.
    RunCmd(eDokuCmds.DokuCmdOPEN)
  End Sub

  Private Sub lvFiles_KeyDown(sender As Object, e As KeyEventArgs) Handles lvFiles.KeyDown
    ' KeyData must match exactly, so Ctrl+Shift+C does nothing. Unlisted keys return before
    ' Handled is set and keep their default behaviour.
    Select Case e.KeyData
      Case Keys.F2 : RunCmd(eDokuCmds.DokuCmdRENAME)
      Case Keys.Delete : RunCmd(eDokuCmds.DokuCmdDELETE)
      Case Keys.F5 : RefreshList()
      ' Copy, cut and paste keys also need CanCopyMove; ReadOnly is checked inside RunCmd.
      Case Keys.Control Or Keys.C : If mCanCopyMove Then RunCmd(eDokuCmds.DokuCmdCOPY)
      Case Keys.Control Or Keys.X : If mCanCopyMove Then RunCmd(eDokuCmds.DokuCmdCUT)
      Case Keys.Control Or Keys.V : If mCanCopyMove Then RunCmd(eDokuCmds.DokuCmdPASTE)
      Case Else : Return
    End Select
    e.Handled = True
  End Sub

  Private Sub lvFiles_AfterLabelEdit(sender As Object, e As LabelEditEventArgs) Handles lvFiles.AfterLabelEdit
    Dim Alt As String = CStr(lvFiles.Items(e.Item).Tag), Neu As String
    ' An empty label, or Nothing when the edit was cancelled, ends the edit and the old text
    ' stays.
    If Len(e.Label) = 0 Then e.CancelEdit = True : Return
    ' The new name keeps the folder of the old path.
    Neu = clsRtm.MakePath(clsRtm.PathName(Alt), e.Label)
    ' The comparison is case-sensitive, so a change of case alone is still passed to File.Move.
    If String.Equals(Alt, Neu, StringComparison.Ordinal) Then Return
    Try
      Clear()
      File.Move(Alt, Neu)
      ' Tag is updated so later commands use the new path; the type and date columns are not
      ' refreshed here.
      lvFiles.Items(e.Item).Tag = Neu
    Catch ex As Exception
      ' On failure the label returns to the old name and the error is shown.
      e.CancelEdit = True
      WSMsgBox("Die Datei konnte nicht umbenannt werden." & vbCr & ex.Message, Text, WSMsgBoxButtons.OKOnly, TDStandardIcon.Warning_Orange)
    End Try
  End Sub

  Private Sub lvFiles_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvFiles.ColumnClick
    ' Clicking the sorted column while it is ascending switches to descending; any other click
    ' sorts ascending. For example, two clicks on "Größe" give ascending, then descending.
    If e.Column = mSortKey AndAlso mSortOrder = SortOrder.Ascending Then mSortOrder = SortOrder.Descending Else mSortOrder = SortOrder.Ascending
    ' The property setter installs the sorter with the order set just above.
    SortKey = CType(e.Column, eSortKeys)
  End Sub

  Private Sub lvFiles_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles lvFiles.ItemDrag
    ' Dragging out checks only CanCopyMove; ReadOnly does not stop it.
    If Not mCanCopyMove Then Return
    Dim Files() As String = lvFiles.SelectedItems.Cast(Of ListViewItem).Select(Function(it) CStr(it.Tag)).ToArray()
    ' mDragging makes lvFiles_DragOver refuse drops onto this same list while the drag runs.
    mDragging = True
    Try
      Clear()
      ' DoDragDrop returns when the drop ends; Finally resets the flag even if it throws.
      lvFiles.DoDragDrop(New DataObject(DataFormats.FileDrop, Files), DragDropEffects.Copy Or DragDropEffects.Move)
    Finally
      mDragging = False
    End Try
    ' Reading the folders again removes files that the drop target moved away.
    RefreshList()
  End Sub

  Private Sub lvFiles_DragOver(sender As Object, e As DragEventArgs) Handles lvFiles.DragOver
    ' A drop needs a folder, write access, CanCopyMove and file-drop data; a drag started from
    ' this list is refused.
    If mDragging OrElse mReadOnly OrElse Not mCanCopyMove OrElse Len(mPath) = 0 OrElse Not e.Data.GetDataPresent(DataFormats.FileDrop) Then
      e.Effect = DragDropEffects.None
    Else
      ' Ctrl (8) copies, otherwise moved where allowed.
      e.Effect = If((e.KeyState And 8) <> 0 OrElse (e.AllowedEffect And DragDropEffects.Move) = 0, DragDropEffects.Copy, DragDropEffects.Move)
    End If
  End Sub

  Private Sub lvFiles_DragDrop(sender As Object, e As DragEventArgs) Handles lvFiles.DragDrop
    Dim Files() As String = TryCast(e.Data.GetData(DataFormats.FileDrop), String())
    ' e.Effect is the effect DragOver chose; dropped files are handed on marked as Silent.
    If Files IsNot Nothing AndAlso Files.Length > 0 Then InsertFiles(Files, e.Effect, True)
  End Sub

  Private Sub mSplit_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles mSplit.SplitterMoved
    ' Only user moves of the splitter are kept; moves made by the ListHeight setter are skipped
    ' through mApplying.
    If Not mApplying Then mListHeight = mSplit.SplitterDistance
  End Sub

  Private Sub tsbView_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles tsbView.DropDownItemClicked
    ' Tag holds the eViews value stored in the constructor.
    View = CType(e.ClickedItem.Tag, eViews)
  End Sub

  Private Sub cmsFiles_Opening(sender As Object, e As CancelEventArgs) Handles cmsFiles.Opening
    ' Refreshes enabled states before the menu shows, above all Paste, which depends on the
    ' clipboard content at that moment.
    UpdateCommands()
  End Sub

#End Region

End Class
