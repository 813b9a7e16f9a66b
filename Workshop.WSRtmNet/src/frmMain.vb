' Main MDI window of the runtime: it registers program items and builds menu entries, toolbar
' buttons and status panels that carry a program ID in their Tag or Name, then turns every click
' into a HauptVerteilerEventArgs for HauptVerteiler. HauptVerteiler routes by ID range: built-in
' commands go to MainVerteiler, IDs 100 to 999 go to the owner or the active child's
' MenuVerteiler, and the rest go to MyApplication.MenuVerteiler. While ChildActivating is set,
' each created item is recorded in ChildMenue so that ChildDeactivate can remove it later. The
' constructor wires the designer menus, Init builds items, plugins and menu order, Load hooks the
' window, Shown runs StartNext, and closing goes through ProgrammEnde.
Imports System.IO

Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Joins the release, date and author constants with "|" separators; when no MDI child is
    ''' active, the FileVersion command shows this string together with the main window title.
    ''' </summary>
    Public Function Version() As String
        Return FRMRELEASE + "|" + FRMDATE + "|" + FRMERSTELLTVON
    End Function

#Region "Shared Constants"
    Public Const FRMRELEASE As String = "2.00"
    Public Const FRMDATE As String = "17.03.2017"
    Public Const FRMERSTELLTVON As String = " Max Mustermann"

    ''' <summary>
    ''' Tooltip of the single close button that InitToolbar puts on the toolbar; CLOSEWINDOWTOOLTIP
    ''' below is the title of the FileWinClose program item.
    ''' </summary>
    Private Const CLOSEPROGTOOLTIP As String = "Programm schließen"
    Private Const CLOSEWINDOWTOOLTIP As String = "Fenster schließen"

#End Region

    ''' <summary>
    ''' Positions of the entries inside the Datei dropdown, so this order must match the designer's
    ''' item order. Members without a value continue counting from the previous one: MNUFILE_SEP1 is
    ''' 5, MNUFILE_PRINT 7, MNUFILE_VERSION 8, MNUFILE_SEP2 9, MNUFILE_CLOSEWINDOW 10 and
    ''' MNUFILE_SEP3 11. ChildActivate and ChildDeactivate loop over indexes 0 to MNUFILE_SEP1, and
    ''' SetStandardFileMenu indexes the dropdown directly with these values.
    ''' </summary>
    Private Enum StdMenuItems
        MNUFILE_NEW = 0
        MNUFILE_OPEN = 1
        MNUFILE_CLOSE = 2
        MNUFILE_SAVE = 3
        MNUFILE_SAVEAS = 4
        MNUFILE_SEP1
        MNUFILE_PREVIEW = 6
        MNUFILE_PRINT
        MNUFILE_VERSION
        MNUFILE_SEP2
        MNUFILE_CLOSEWINDOW
        MNUFILE_SEP3

        MNUWIN_CASCADE = 0
        MNUWIN_CLOSEALL = 12
    End Enum

#Region "Shared Declarations"
    ''' <summary>
    ''' VB runtime error numbers. HauptVerteiler checks Err.Number after calling the active child's
    ''' MenuVerteiler under On Error Resume Next: 91 and 438 make it fall back to the application's
    ''' MenuVerteiler instead of reporting an error.
    ''' </summary>
    Public Const eeObJNotSet As Integer = 91 'Object Variable or with Block not set
    Public Const eeOLENNoPropOrMethod As Integer = 438 ' Object support this Property/Methode?
    Public Const eeFuncArityMismatch As Integer = 450 'Wrong number of arguments or invalid property assigment

#End Region

    Private ReadOnly mDesktopControls() As Panel

#Region "Shared Variables"

    ''' <summary>
    ''' Built in InitializeContextMenuStrip and attached to the MdiClient in SearchMDIClient.
    ''' cms_Background_Items_Click tells the items apart only by their caption text, so renaming a
    ''' caption changes which branch runs.
    ''' </summary>
    Dim BackgroundContextMenuStrip As ContextMenuStrip


#End Region

#Region "Global Variables"
    'Set the private Variables to use in module
    Public MenuIndex As Integer = 0  'Speichert den index der Menüpunkte
    Public Laden As Boolean 'gibt an ob das Programm neu geladen wurde

    ''' <summary>
    ''' Starts as NotDefined in the constructor. ChildDeactivate makes the first File entries
    ''' visible only when this is defined, and calls SetStandardFileMenu only when it is greater
    ''' than zero; SetStandardFileMenu uses it when no child supplies its own capabilities.
    ''' </summary>
    Public DefaultFileCaps As WSStart.FileCapabilities
    ''' <summary>
    ''' Created fresh in InitProgItems before any AddProgItem call. SetProgIDState looks items up
    ''' here by ID to store their status and returns early while this is Nothing, which is the case
    ''' before Init and again after FormClosed.
    ''' </summary>
    Public ProgItems As Dictionary(Of Integer, ProgItem)

    ''' <summary>
    ''' True only while ChildActivate runs. During that time, CreateMenuEntry, AddToolButton and
    ''' AddStatusPanel append every item they create to ChildMenue.
    ''' </summary>
    Private ChildActivating As Boolean
    ''' <summary>
    ''' Nothing means that no child's items are currently recorded. ChildActivate creates the list
    ''' and calls the child's GUI_Extras only in that state, and ChildDeactivate sets it back to
    ''' Nothing after removing the items.
    ''' </summary>
    Private ChildMenue As List(Of Object)

    ''' <summary>
    ''' Forced end. It is set by FileEndProgNow and by a restart, and FormClosing sets it on a
    ''' Windows shutdown. It makes ProgrammEnde skip App_ExitOK and the confirmation dialog, and it
    ''' is passed to DoExit.
    ''' </summary>
    Private ZwangsEnde As Boolean
    ''' <summary>
    ''' Incremented once per toolbar item in AddToolButton, separators included.
    ''' </summary>
    Private ToolButtonKey As Integer

#End Region

#Region "Local Variables"
    ''' <summary>
    ''' When True outside design mode, CreateParams adds the extended window style &amp;H2000000
    ''' (WS_EX_COMPOSITED).
    ''' </summary>
    Private ReadOnly mEnableAntiFlicker As Boolean
    ''' <summary>
    ''' -1 means the base ExStyle has not been captured yet. CreateParams stores it on its first
    ''' call so that it can restore the original style whenever anti-flicker is off.
    ''' </summary>
    Private mOriginalExStyle As Integer = -1
    ''' <summary>
    ''' Arguments given to Init. The same dictionary is passed to GUI_Init and to each plugin's
    ''' GUI_Init, and Init then writes it back into the caller's ByRef Args.
    ''' </summary>
    Private mArgs As Dictionary(Of String, Object)
    ''' <summary>
    ''' Queue read by StartNext, always at position 1, so its indexing is 1-based.
    ''' </summary>
    Private ReadOnly mStartObjects As clsStartObjects

#End Region

#Region "Constructor"
    ''' <summary>
    ''' Order matters here. InitializeComponent creates the designer controls, the background menu
    ''' must exist before SearchMDIClient attaches it in Load, and HandlerEinrichten wires the
    ''' designer menu items before any later entry is added with its own handler.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()

        InitializeContextMenuStrip()

        HandlerEinrichten()

        ' The first status panel gets ID -1. AddStatusPanel gives it no Name, because only IDs
        ' above 1 receive a "K" name, and its Tag "-1" makes PanelDoubleClick ignore it. Spring
        ' makes it take the remaining width, which pushes later panels to the right.
        Dim stp As ToolStripItem = AddStatusPanel(-1, ContentAlignment.MiddleCenter, True, "", "")
        If stp IsNot Nothing Then CType(stp, ToolStripStatusLabel).Spring = True
        Me.Text = WSStart.WINTITLE_MAIN
        mStartObjects = New clsStartObjects
        DefaultFileCaps = WSStart.FileCapabilities.NotDefined
        mnuFenster_Desktop.Visible = WSStart.USES_DESKTOP

    End Sub

    ''' <summary>
    ''' Fills the background context menu. The first entry only serves as a heading: its text
    ''' matches no branch in cms_Background_Items_Click, so clicking it just closes the menu.
    ''' </summary>
    Private Sub InitializeContextMenuStrip()
        BackgroundContextMenuStrip = New ContextMenuStrip()
        With BackgroundContextMenuStrip.Items
            .Add("Hintergrundbild")
            .Add("-")
            .Add("ändern")
            .Add("an Bildschirmgröße anpassen")
            .Add("nebeneinander")
            .Add("zentriert")
        End With
        AddHandler BackgroundContextMenuStrip.ItemClicked, AddressOf cms_Background_Items_Click
    End Sub

#End Region

    <Obsolete("Wird nicht mehr unterstützt. Bei 'ShowPopUpMenue' kann ein Eventhandler übergeben werden um auf den Click zu reagieren.", True)>
    Public Sub Popup()

    End Sub

    ''' <summary>
    ''' Places the panel in column 0 of the last row of panDesktop, using the column/row overload of
    ''' Controls.Add.
    ''' </summary>
    Public Sub AddDesktopItem(DesktopItem As Panel)
        panDesktop.Controls.Add(DesktopItem, 0, panDesktop.RowCount - 1)
    End Sub

    Public Sub RemoveDesktopItem(DesktopItem As Panel)

    End Sub

    Private ctlMDI As MdiClient

    ''' <summary>
    ''' An MDI container keeps its MdiClient among its Controls. Each control is cast in turn, and
    ''' the InvalidCastException from every other control type is caught so that the loop stops at
    ''' the first MdiClient. The form must be an MDI container at Load; otherwise ctlMDI is still
    ''' Nothing when the handler is attached below.
    ''' </summary>
    Private Sub SearchMDIClient()
        For Each the_Control As Control In Controls
            Try
                ctlMDI = CType(the_Control, MdiClient)
                Exit For
            Catch cex As InvalidCastException
                Continue For
            End Try
        Next the_Control

        ' The MouseClick event is used because MDIDoubleClick measures the interval between clicks
        ' itself.
        AddHandler ctlMDI.MouseClick, AddressOf MDIDoubleClick
        ' The background menu (image, layout) opens on the MDI background.
        ctlMDI.ContextMenuStrip = BackgroundContextMenuStrip

    End Sub

    ''' <summary>
    ''' The Static locals keep their values between clicks. The handler only acts when running in
    ''' the IDE. The first click arms it, and a second click within 300 ms sends FileEndProg through
    ''' HauptVerteiler. For clicks at 0 and 250 ms, the program ends. For clicks at 0 and 400 ms,
    ''' the start time moves to 400 ms while the flag stays armed, so a third click at 600 ms (200
    ''' ms later) ends it.
    ''' </summary>
    Private Sub MDIDoubleClick(sender As Object, e As EventArgs)
        Static LastDoubleClick As Date
        Static DoubleClickTime As Boolean
        If WSStart.IstIde Then
            If Not DoubleClickTime Then
                DoubleClickTime = True
                LastDoubleClick = Now
            Else
                Dim millsecs As Double = (Now - LastDoubleClick).TotalMilliseconds

                If millsecs < 300 Then
                    DoubleClickTime = False
                    HauptVerteiler(New HauptVerteilerEventArgs(WSStart.StdProgIDs.FileEndProg, Nothing, Nothing, False))
                Else
                    LastDoubleClick = Now
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Hooks the form, then registers the "GUIExtras" window message once, since 0 means it is not
    ''' registered yet and RegisterWindowMessage returns the same ID for the same string. Next it
    ''' finds the MdiClient and sets the icons, installs the hooks, and reports readiness to
    ''' WSProgramm last.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        Subclass.HookForm(Me)
        If Subclass.WM_GUIExtras = 0 Then
            Subclass.WM_GUIExtras = NativeMethods.RegisterWindowMessage("GUIExtras")
        End If
        SearchMDIClient()
        LoadMenuIcons()

        Subclass.InitHooks()

        WSProgramm.MainReady()
    End Sub

    ''' <summary>
    ''' Wires MenuClick to the designer menu bar down to three levels and skips separators and other
    ''' non-menu items. Any exception is swallowed. Entries added later through CreateMenuEntry
    ''' attach their own handler, so they are not wired twice.
    ''' </summary>
    Private Sub HandlerEinrichten()
        Try
            For Each MenuItem As ToolStripItem In Me.Menuleiste.Items
                If TypeOf MenuItem Is ToolStripMenuItem Then
                    AddHandler MenuItem.Click, AddressOf MenuClick
                    For Each SubMenu As ToolStripItem In CType(MenuItem, ToolStripMenuItem).DropDownItems
                        If TypeOf SubMenu Is ToolStripMenuItem Then
                            AddHandler SubMenu.Click, AddressOf MenuClick
                            For Each SubSubMenu As ToolStripItem In CType(SubMenu, ToolStripMenuItem).DropDownItems
                                If TypeOf SubSubMenu Is ToolStripMenuItem Then
                                    AddHandler SubSubMenu.Click, AddressOf MenuClick
                                End If
                            Next
                        End If
                    Next
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sets the icons of the designer File menu entries; it runs in Load, after the constructor.
    ''' </summary>
    Private Sub LoadMenuIcons()
        Me.mnuDatei_Speichern.Image = wsIcons.GetImageIcon(wsIcons.eIcons.SPEICHERN)
        Me.mnuDatei_SpeichernUnter.Image = wsIcons.GetImageIcon(wsIcons.eIcons.SPEICHERN_UNTER)
        Me.mnuDatei_Vorschau.Image = wsIcons.GetImageIcon(wsIcons.eIcons.DRUCKVORSCHAU)
        Me.mnuDatei_Drucken.Image = wsIcons.GetImageIcon(wsIcons.eIcons.DRUCKER)
        Me.mnuDatei_FensterSchließen.Image = wsIcons.GetImageIcon(wsIcons.eIcons.FORM_SCHLIESSEN)
        Me.mnuDatei_Beenden.Image = wsIcons.GetImageIcon(wsIcons.eIcons.PROGRAMM_SCHLIESSEN)
    End Sub

    ''' <summary>
    ''' Gibt ein Objekt zurück, mit dem man bestimmen kann, welchen Start eine Applikation durchführt, kann auch geändert werden.
    ''' </summary>
    Public ReadOnly Property StartObjects() As clsStartObjects
        Get
            Return mStartObjects
        End Get
    End Property

    ''' <summary>
    ''' Takes the entry at position 1 and removes it before dispatching, so a nested StartNext
    ''' reached through StartNextItem does not run it again. An ID of 0 is dropped without dispatch.
    ''' The loop ends when the queue is empty, or after an entry flagged as waiting whose dispatch
    ''' came back handled. For example, with entries (50, waiting) and (60, not waiting), a handled
    ''' 50 stops the loop and leaves 60 queued; an unhandled 50 clears Wait, so 60 runs next.
    ''' </summary>
    Public Function StartNext() As Integer
        'Diese Routine wird vom Startform gestartet und arbeitet in Erwartung von MainReady die
        'Liste der Startobjekte ab.
        'Jedes einzelne soll so lange ausgeführt werden, bis es die Arbeit allein nicht mehr durchführen kann oder
        ' ein Fehler auftritt. Dabei soll immer zuerst das oberste Aufgrufen werden. Wenn es von sich aus die Arbeit
        'alleine nicht mehr machen kann, soll es sich selber so ändern, dass es für das alte Startobject mit neuen 
        'Parametern noch mal neu aufgerufen wird.
        Dim MVEA As HauptVerteilerEventArgs
        Dim WaitID As StdProgIDs
        Dim Wait As Boolean
        Dim Args As Object
        Dim rc As Integer 'Returncode

        With mStartObjects
            Do While .Count > 0 And Not Wait
                WaitID = CType(.Item(1), StdProgIDs)
                Wait = .Waiting(1)
                Args = .Args(1)
                .Remove(1)
                If WaitID <> 0 Then
                    MVEA = New HauptVerteilerEventArgs(WaitID, Args, Nothing, False)
                    HauptVerteiler(MVEA)
                    ' An unhandled waiting entry must not block the queue, so processing goes on.
                    If Not MVEA.Handled Then Wait = False
                    MVEA = Nothing
                End If

            Loop
        End With
        Return rc
    End Function

    ''' <summary>
    ''' InitProgItems must run first because it creates ProgItems, which SetProgIDState needs. Each
    ''' GUI bar is either restored from the saved option or, when its bit is set in
    ''' DontUseGUIElements, its item is set to GUINothing. Then the application, plugins and
    ''' extensions add their entries, and the menus are sorted last so that those entries are
    ''' included. The function returns False.
    ''' </summary>
    Public Function Init(ByRef StartID As Integer, ByRef Args As Dictionary(Of String, Object)) As Boolean
        'Menuleiste generieren
        InitProgItems()
        InitToolbar()

        If (MyApplication.DontUseGUIElements And WSProgramm.GUIElements.GUI_ToolBar) = 0 Then
            ToolBarState(clsRtm.WSOptions.ToolBar)
        Else
            SetProgIDState(76, WSStart.GUIStates.GUINothing)
        End If
        If (MyApplication.DontUseGUIElements And WSProgramm.GUIElements.GUI_StatusBar) = 0 Then
            StatusBarState(clsRtm.WSOptions.StatusBar)
        Else
            SetProgIDState(77, WSStart.GUIStates.GUINothing)
        End If
        If (MyApplication.DontUseGUIElements And WSProgramm.GUIElements.GUI_ExpressBar) = 0 Then
            ' ExpressBar noch nicht implementiert
        Else
            SetProgIDState(78, WSStart.GUIStates.GUINothing)
        End If

        ' Stored before GUI_Init, so the application and every plugin receive the same dictionary.
        ' The caller's Args later gets whatever mArgs refers to at the end.
        mArgs = Args
        MyApplication.SplashMessage = "Einrichten der Oberfläche"
        'Init von Applikation ausführen
        MyApplication.GUI_Init(0, mArgs)

        InitPlugins()
        ' Von Erweiterungen durchgeführt
        RtmProgInit()

        'mArgs als Ganzes oder in Teilen später dem gestarteten oder aktiven Formular übergeben
        Args = mArgs

        'Menü sortieren

        SortMenuItems(Menuleiste.Items)

        ' The first call already recurses into submenus. Items that were placed carry Sorted =
        ' True, so this second pass over each top-level dropdown skips them.
        For Each M As ToolStripMenuItem In Menuleiste.Items
            SortMenuItems(M.DropDownItems)
        Next

        ' Shows the desktop panel at startup by running the same toggle as the menu click.
        If WSStart.DeskTopStatus Then
            mnuFenster_Desktop_Click(Nothing, Nothing)
        End If

        Return False

    End Function

    Friend Plugins As Global.Workshop.WSRtmNet.Plugins.WSPlugin()
    ''' <summary>
    ''' Index of the plugin whose GUI_Init is running, or -1 otherwise. CreateMenuEntry reads it to
    ''' chain consecutive entries from the same plugin.
    ''' </summary>
    Friend ActivePluginNr As Integer = -1

    ''' <summary>
    ''' Sets ActivePluginNr before each plugin's GUI_Init so that its CreateMenuEntry calls are
    ''' grouped, and resets it to -1 afterwards. An exception from one plugin is swallowed, so the
    ''' remaining plugins still initialise. When Plugins is Nothing, the null-conditional comparison
    ''' yields Nothing, which If treats as False.
    ''' </summary>
    Private Sub InitPlugins()
        Me.Plugins = Global.Workshop.WSRtmNet.Plugins.PluginModule.GetGlobalPlugins()
        If Me.Plugins?.Count() > 0 Then
            For i As Integer = 0 To Me.Plugins.Count() - 1
                Dim plug As Global.Workshop.WSRtmNet.Plugins.iWSApplicationPlugin = Me.Plugins(i).Plugin
                Me.ActivePluginNr = i
                Try
                    If plug.CheckRequirements Then plug.GUI_Init(mArgs, 0)
                Catch ex As Exception

                End Try
                plug = Nothing

            Next i
        End If
        Me.ActivePluginNr = -1
    End Sub

    ''' <summary>
    ''' Every item whose WSMenuTagObject names a HinterProgID above 0 must sit right after the item
    ''' with that ID. A misplaced item is cut out together with the chain of followers linked
    ''' through NachfolgendeProgID and reinserted after its predecessor. The scan then restarts,
    ''' because the indexes have shifted, and repeats until a full pass moves nothing. Example:
    ''' [A(10), C(30 after 20), B(20 after 10)]: C is moved behind B, giving [A, B, C]; the next
    ''' pass finds B already after A and flags it.
    ''' </summary>
    Private Sub SortMenuItems(ByRef Items As ToolStripItemCollection)
        If Items Is Nothing Then Exit Sub
        If Items.Count <= 0 Then Exit Sub


        Dim sorted As Boolean
        Dim MItem As ToolStripMenuItem = Nothing
        Dim ts() As ToolStripItem

        With Items
            Do
                sorted = True
                For i As Integer = 0 To .Count - 1
                    If TypeOf (.Item(i).Tag) Is WSMenuTagObject Then
                        Dim Name As String = .Item(i).Name
                        Dim msto As WSMenuTagObject = CType(.Item(i).Tag, WSMenuTagObject)
                        If Not msto.Sorted Then
                            If msto.HinterProgID > 0 Then
                                Dim index As Integer = SucheMenuepunktPosition(Items, msto.HinterProgID)
                                If index > -1 Then
                                    ' The predecessor sits at index, so the correct position for
                                    ' this item is index + 1.
                                    If index + 1 <> i Then
                                        sorted = False
                                        msto.Sorted = True
                                        'Die anderen abgearbeiteten Elemente anpassen
                                        CType(Items.Item(index).Tag, WSMenuTagObject).NachfolgendeProgID = IntVal(Items.Item(i).Name)
                                        'Untermenüpunkt verschieben
                                        ReDim ts(0)
                                        ts(0) = Items.Item(i)
                                        Dim NextItem As ToolStripItem = Items.Item(i)
                                        Items.RemoveAt(i)
                                        ' Follows the NachfolgendeProgID links and removes each
                                        ' follower too. The walk stops at -1 or at an item without
                                        ' a WSMenuTagObject, so the whole group moves as one
                                        ' block.
                                        Do
                                            If TypeOf NextItem.Tag Is WSMenuTagObject Then
                                                Dim NextId As Integer = CType(NextItem.Tag, WSMenuTagObject).NachfolgendeProgID
                                                If NextId > -1 Then
                                                    Dim j As Integer = SucheMenuepunktPosition(Items, NextId)
                                                    NextItem = Items.Item(j)
                                                    ReDim Preserve ts(ts.GetUpperBound(0) + 1)
                                                    ts(UBound(ts)) = NextItem
                                                    Items.RemoveAt(j)
                                                Else
                                                    Exit Do
                                                End If
                                            Else
                                                Exit Do
                                            End If
                                        Loop

                                        ' The position is looked up again because the removals
                                        ' above may have shifted the predecessor.
                                        index = SucheMenuepunktPosition(Items, msto.HinterProgID)
                                        For j As Integer = 0 To ts.Count - 1
                                            Items.Insert(index + 1 + j, ts(j))
                                        Next
                                        Erase ts
                                        ' The collection has changed, so the For loop's indexes
                                        ' are stale; leaving it with sorted = False starts a fresh
                                        ' pass.
                                        Exit For
                                    Else
                                        msto.Sorted = True
                                        CType(Items.Item(index).Tag, WSMenuTagObject).NachfolgendeProgID = IntVal(Items.Item(i).Name)
                                    End If
                                End If
                            End If
                        End If
                        msto = Nothing
                    End If
                Next
            Loop Until sorted
        End With

        ' Recurses into every submenu so that nested levels are sorted by the same rules.
        For Each mnu As ToolStripItem In Items
            If TypeOf (mnu) Is ToolStripMenuItem Then MItem = CType(mnu, ToolStripMenuItem)
            If MItem?.DropDownItems.Count > 0 Then
                SortMenuItems(MItem.DropDownItems)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Puts one image button on the toolbar that sends FileWinClose.
    ''' </summary>
    Private Sub InitToolbar()
        Dim ctrl As String = System.Windows.Forms.Keys.ControlKey.ToString
        AddToolButton(wsToolStripItemStyle.Image,
                      StdProgIDs.FileWinClose,
                      wsIcons.eIcons.PROGRAMM_SCHLIESSEN,
                      CLOSEPROGTOOLTIP,
                      True, True, False)
    End Sub

    <Obsolete("Bitte statt dessen 'SetStatustext' benutzen", True)>
    Public Sub StatusText()

    End Sub

    ''' <summary>
    ''' Adds a first item when the status bar is empty. Otherwise, it updates the panel named by
    ''' Key, such as "K500" from AddStatusPanel, or else the first panel, which is the spring panel
    ''' from the constructor. Passing no icon sets Image to Nothing, which also clears an existing
    ''' icon. Len of a Nothing Key is 0, so Nothing behaves like an empty key.
    ''' </summary>
    Public Sub SetStatustext(ByVal StatusText As String, Optional ByVal Key As String = Nothing, Optional ByVal ImageID As wsIcons.eIcons = wsIcons.eIcons.NOICON)

        Dim img As Image = Nothing
        If ImageID <> wsIcons.eIcons.NOICON Then img = wsIcons.GetImageIcon(ImageID)
        If Statusleiste.Items.Count = 0 Then
            Statusleiste.Items.Add(StatusText, img)
        Else
            With Statusleiste
                Dim stp As ToolStripItem
                If Len(Key) > 0 Then
                    stp = Statusleiste.Items(Key)
                Else
                    stp = Statusleiste.Items(0)
                End If
                If stp IsNot Nothing Then
                    stp.Text = StatusText
                    stp.Image = img
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Registers a program item for the panel and adds a label. Only IDs above 1 get a Name, "K"
    ''' followed by the ID; the Tag always holds the ID as text. For ID 500 that gives the Name
    ''' "K500" and the Tag "500", so SetStatustext can find the panel by key and a double-click
    ''' calls program 500. Panels created during child activation are recorded for removal.
    ''' </summary>
    Public Function AddStatusPanel(ProgID As Integer,
                                   Align As ContentAlignment,
                                   AutoSize As Boolean,
                                   Text As String,
                                   TooltipText As String,
                                   Optional Args As String = Nothing,
                                   Optional Icon As wsIcons.eIcons = wsIcons.eIcons.NOICON) As ToolStripItem
        Dim p As ToolStripStatusLabel
        Dim Index As Integer
        AddProgItem(New ProgItemParams(ProgID, Text, Nothing, TooltipText, ProgItem.ConfigTypes.NoConfig, Icon, Nothing, False, Nothing, Args, False, Nothing))
        p = New ToolStripStatusLabel
        Index = Statusleiste.Items.Add(p)
        If Index >= 0 Then
            With p
                If ProgID > 1 Then .Name = "K" + CStr(ProgID)
                ' ContentAlignment values start at 1, so only 0 falls back to MiddleCenter.
                If Align > 0 Then
                    .TextAlign = Align
                Else
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                End If

                .BorderSides = ToolStripStatusLabelBorderSides.Left
                .AutoSize = AutoSize
                .Text = Text
                .ToolTipText = TooltipText
                .Tag = CStr(ProgID)
                .Enabled = True
                .Visible = True
            End With
            If ChildActivating Then
                ChildMenue.Add(p)
            End If
            p.DoubleClickEnabled = True
            AddHandler p.DoubleClick, AddressOf PanelDoubleClick
            AddHandler p.MouseDown, AddressOf PanelMouseDown
        End If
        Return p
    End Function

    ''' <summary>
    ''' Creates a new ProgItems dictionary, which replaces any earlier one, and registers the
    ''' standard program items. File and window items exist only when the main form is an MDI
    ''' container, and each bar toggle exists only when that bar is not disabled in
    ''' DontUseGUIElements.
    ''' </summary>
    Private Sub InitProgItems()
        'Expressleiste erzeugen
        ProgItems = New Dictionary(Of Integer, ProgItem)

        AddProgItem(New ProgItemParams(StdProgIDs.FileEndProg, "Programm beenden", StandardText(StringIDs.[End]), "Beendet das laufende Programm"))
        AddProgItem(New ProgItemParams(StdProgIDs.FileEndProgNow, "Programm sofort beenden", StandardText(StringIDs.[End]), "Beendet das laufende Programm ohne Rückfragen"))
        AddProgItem(New ProgItemParams(StdProgIDs.FileRestart, "Programm neu starten", "&Neu Starten", "Beendet das laufende Programm und startet es sofort neu"))

        If WSStart.MainForm.IsMdiContainer Then
            AddProgItem(New ProgItemParams(StdProgIDs.FileNew, "Neue Datei", StandardText(StringIDs.[New])))
            AddProgItem(New ProgItemParams(StdProgIDs.FileOpen, "Datei öffnen", CreateDefaultText("#" & CStr(113) & "&f")))
            AddProgItem(New ProgItemParams(StdProgIDs.FileClose, "Datei schließen", CreateDefaultText("#" & CStr(807) & "&c")))
            AddProgItem(New ProgItemParams(StdProgIDs.FileSave, "Datei speichern", CreateDefaultText("#" & CStr(102) & "&s")))
            AddProgItem(New ProgItemParams(StdProgIDs.FileSaveAs, "Datei speichern unter ...", CreateDefaultText("#" & CStr(131) & "...")))
            AddProgItem(New ProgItemParams(StdProgIDs.FilePreview, "Seitenansicht...", "Seitenansic&ht", Nothing, ProgItem.ConfigTypes.NoConfig, wsIcons.eIcons.DRUCKVORSCHAU, Nothing, False, Nothing, "", False, Nothing))
            AddProgItem(New ProgItemParams(StdProgIDs.FilePreviewNow, "Seitenansicht", "Seitenansic&ht", Nothing, ProgItem.ConfigTypes.NoConfig, wsIcons.eIcons.DRUCKVORSCHAU, Nothing, False, Nothing, "", False, Nothing))
            AddProgItem(New ProgItemParams(StdProgIDs.FilePrint, CreateDefaultText("#" & CStr(100) & "...&-"), CreateDefaultText("#" & CStr(100) & "&d"), Nothing, ProgItem.ConfigTypes.NoConfig, wsIcons.eIcons.DRUCKER, Nothing, False, Nothing, "", False, Nothing))
            AddProgItem(New ProgItemParams(StdProgIDs.FilePrintNow, OptText(StandardText(StringIDs.Print)), CreateDefaultText("#" & CStr(100) & "&d"), Nothing, ProgItem.ConfigTypes.NoConfig, wsIcons.eIcons.DRUCKER, Nothing, False, Nothing, "", False, Nothing))
            AddProgItem(New ProgItemParams(StdProgIDs.FileVersion, "Version der Programmfunktion anzeigen", "&Version", "Zeigt die Versionsinformationen zu dem gerade offenen Programmfunktionsfenster an"))
            AddProgItem(New ProgItemParams(StdProgIDs.FileWinClose, CLOSEWINDOWTOOLTIP, "F&enster schließen", "Schließt das aktive Programmfunktionsfenster", ProgItem.ConfigTypes.NoConfig, wsIcons.eIcons.PROGRAMM_SCHLIESSEN, Nothing, False, Nothing, "", False, Nothing))
            AddProgItem(New ProgItemParams(StdProgIDs.WinCascade, "Fenster überlappend anordnen", "Ü&berlappend", "Stapelt alle Programmfunktionsfenster von oben links nach unten rechts"))
            AddProgItem(New ProgItemParams(StdProgIDs.WinTile, "Fenster anordnen", "&Anordnen", "Versucht alle Fenster vollständig neben- und untereinander zu legen"))
            AddProgItem(New ProgItemParams(StdProgIDs.WinArrange, "Symbole anordnen", "&Symbole anordnen", "Legt alle minimierten Programmfunktionsfenster von unten links beginnend nebeneinander"))
            AddProgItem(New ProgItemParams(StdProgIDs.WinMin, "Alle Fenster minimieren", "Alle &minimieren", "Minimiert alle geöffneten Programmfunktionsfenster"))
            AddProgItem(New ProgItemParams(StdProgIDs.WinCloseAll, "Alle Fenster schließen", "Alle s&chließen", "Schließt alle geöffneten Programmfunktionsfenster und lässt nur das Hauptfenster offen"))
        End If
        If (MyApplication.DontUseGUIElements And WSProgramm.GUIElements.GUI_ToolBar) = 0 Then AddProgItem(New ProgItemParams(StdProgIDs.WinToolState, "Werkzeugleiste ein-/ausschalten", "&Werkzeugleiste"))
        If (MyApplication.DontUseGUIElements And WSProgramm.GUIElements.GUI_StatusBar) = 0 Then AddProgItem(New ProgItemParams(StdProgIDs.WinStatusState, "Statusleiste ein-/ausschalten", "Status&leiste"))
        If (MyApplication.DontUseGUIElements And WSProgramm.GUIElements.GUI_ExpressBar) = 0 Then AddProgItem(New ProgItemParams(StdProgIDs.WinExpressState, "Expressleiste ein-/ausschalten", "&Expressleiste"))

        AddProgItem(New ProgItemParams(StdProgIDs.HelpHelp, OptText(StandardText(StringIDs.Help)), CreateDefaultText("#" & CStr(808) & "&h")))
        AddProgItem(New ProgItemParams(StdProgIDs.HelpContents, "Inhaltsverzeichnis der Hilfe", "I&nhalt"))

        ' From here on, a failure while reading a setting is skipped. tempVideos is set to False
        ' before each read, so a failing read leaves it False and the optional help entry is left
        ' out.
        On Error Resume Next
        Dim tempVideos As Boolean = False
        tempVideos = WSStart.HasHelpVideos

        If tempVideos Then
            AddProgItem(New ProgItemParams(StdProgIDs.HelpVideo, "Lernvideos anzeigen", "Lern&videos"))
        End If

        tempVideos = False
        tempVideos = WSStart.UseInternet

        If tempVideos Then
            ' The documentation entry needs both internet use and a non-empty
            ' "URL"/"AdditionalDocs" setting; MainVerteiler reads the same setting when the entry
            ' is used.
            tempVideos = Len(WSStart.WSSetting("URL", "AdditionalDocs", Nothing)) > 0
            If tempVideos Then
                AddProgItem(New ProgItemParams(StdProgIDs.HelpDocumentation, "Dokumentation", "&Weitere hilfreiche Dokumentationen", "Öffnet ein Fenster zur Anzeige weiterer hilfreicher Dokumente"))
            End If
        End If

        AddProgItem(New ProgItemParams(StdProgIDs.HelpLicence, "Lizenzinformationen anzeigen", "&Lizenzinformation", "Anzeigen der Informationen zur Lizensierung"))
        AddProgItem(New ProgItemParams(StdProgIDs.HelpAbout, "Programminformation anzeigen", "&Info"))
        AddProgItem(New ProgItemParams(StdProgIDs.HelpMail, "E-Mail an Musterfirma schicken", "E-&Mail"))
        AddProgItem(New ProgItemParams(StdProgIDs.HelpHomepage, "Internetseite von Musterfirma aufrufen", "&Homepage"))

        AddProgItem(New ProgItemParams(StdProgIDs.ServiceLinks, "Verknüpfung auf dem Desktop erstellen", "&Verknüpfung auf dem Desktop", "Hiermit wird eine Verknüpfung zum Aufrufen des Programms auf dem Desktop erstellt"))
    End Sub

    ''' <summary>
    ''' Central dispatcher for every program ID. NoAction is marked handled silently, a critical
    ''' section only beeps, and StartNextItem runs StartNext. Everything else is counted in Depth
    ''' and routed by ID range while showing a wait cursor. Only the outermost call closes the form
    ''' once AppEnding is set, so a close request made during a nested dispatch waits until the
    ''' outer one has finished.
    ''' </summary>
    Public Sub HauptVerteiler(ByRef e As HauptVerteilerEventArgs)
        ' Nesting depth of re-entrant calls, kept across calls as a Static local.
        Static Depth As Integer
        Dim OldCursor As Cursor
        Dim Args As Dictionary(Of String, Object) = Nothing
        Dim f As Integer
        Dim MVEA As MenuVerteilerEventArgs


        'Mögliche Argumente: ID (Zahl),ParamString (File, Ini,...),Args (ArrayVariable)
        If e.ProgID = StdProgIDs.NoAction Then
            'Tu nix, Ohne Fehlerausgabe
            e.Handled = True
        ElseIf MyApplication.CriticalSection Then
            Beep()
        ElseIf e.ProgID = StdProgIDs.StartNextItem Then
            StartNext()
        Else
            Depth += 1
            ' While NoStart is set, IDs above 999, such as 1500, are refused, whereas form
            ' commands from 100 to 999 still pass. The cursor has not been changed yet at this
            ' point, so jumping to TidyUp only needs to undo Depth.
            If MyApplication.NoStart And (e.ProgID > 999) Then
                WSMsgBox("Der laufende Vorgang darf nicht durch andere Funktionen unterbrochen werden", "Hauptverteiler", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
                Depth -= 1
                GoTo TidyUp
            End If

            ' The converted dictionary is used only on the path to a non-plugin owner or the
            ' active child; plugin and application handlers get the raw e.Args.
            If e.Args IsNot Nothing Then
                Args = ConvertToDict(e.Args, True)
            End If
            OldCursor = Me.Cursor
            Me.Cursor = Cursors.WaitCursor
            'Hier werden alle globalen Windows Events erledigt
            Select Case e.ProgID
                ' ID 0 is expected on root items, such as top-level menus and entries with
                ' submenus, which MenuClick flags through IsRootItem. Those are ignored quietly.
                ' Any other item without an ID gets an error box and is marked handled, so the
                ' unhandled message below does not appear as well.
                Case 0
                    'Tu nix, Mit Fehlerausgabe
                    If Not e.IsRootItem Then
                        WSMsgBox("Dieser Aufruf hat keine Programm-ID.", "Menü-Verteiler", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
                        e.Handled = True
                    End If

                ' Built-in commands, the window-size IDs 99900 to 99920 and the desktop toggle go
                ' to MainVerteiler. Any error there lands in ErrHandlerEvent.
                Case 10 To 99, 99900 To 99920, StdProgIDs.idDesktop
                    'Hier werden Funktionen aufgerufen, die grundsätzlich vor dem Urlauf des zum Menüpunkt gehörenden Ereignisses
                    'ausgeführt werden
                    On Error GoTo ErrHandlerEvent
                    MainVerteiler(e)

                ' Form-level commands. With an owner, a plugin sends the command to the
                ' application's MenuVerteiler, and any other owner is called directly. Without an
                ' owner, the active child gets it, falling back to the application on errors 91 or
                ' 438. With no child at all, the application handles it.
                Case 100 To 999
                    ' Cleared so that the Err.Number check below sees only errors raised by this
                    ' dispatch.
                    Err.Clear()
                    'Weiterführen des Events an das aktive Formular
                    'Damit dieses das Event selbstständig abarbeiten kann
                    On Error Resume Next
                    If e.Owner IsNot Nothing Then
                        If TypeOf e.Owner Is Global.Workshop.WSRtmNet.Plugins.WSPlugin Then
                            On Error GoTo ErrHandlerEvent
                            MVEA = New MenuVerteilerEventArgs(e.ProgID, e.Args)
                            MyApplication.MenuVerteiler(MVEA)
                            e.Handled = MVEA.Handled
                        Else
                            MVEA = New MenuVerteilerEventArgs(e.ProgID, Args)
                            Dim owner As Object = e.Owner
                            ' Direktaufrufen = True skips offering the command to the owner's own
                            ' owners first.
                            CallMenuVerteiler(owner, MVEA, True)
                            e.Handled = MVEA.Handled
                        End If
                    Else
                        If WSStart.MainForm.ActiveMdiChild IsNot Nothing Then
                            MVEA = New MenuVerteilerEventArgs(e.ProgID, Args)
                            Dim maform As Object = WSStart.MainForm.ActiveMdiChild
                            CallMenuVerteiler(maform, MVEA)
                            e.Handled = MVEA.Handled

                            ' Under Resume Next, a child without a MenuVerteiler or without a
                            ' usable object leaves error 438 or 91 here and the command goes to
                            ' the application. 0 means success, and any other error is raised
                            ' again.
                            Select Case Err.Number
                                Case eeObJNotSet, eeOLENNoPropOrMethod
                                    On Error GoTo ErrHandlerEvent
                                    MVEA = New MenuVerteilerEventArgs(e.ProgID, e.Args)
                                    MyApplication.MenuVerteiler(MVEA)
                                    e.Handled = MVEA.Handled
                                Case 0
                                Case Else
                                    Dim errNum As Integer = Err.Number
                                    Dim errSrc As String = Err.Source
                                    Dim errDesc As String = Err.Description
                                    On Error GoTo ErrHandlerEvent
                                    ' Raised again after switching to ErrHandlerEvent, so the
                                    ' message shows the child's original number, source and text.
                                    Err.Raise(errNum, errSrc, errDesc)
                            End Select
                        Else
                            On Error GoTo ErrHandlerEvent
                            MVEA = New MenuVerteilerEventArgs(e.ProgID, e.Args)
                            MyApplication.MenuVerteiler(MVEA)
                            e.Handled = MVEA.Handled
                        End If
                    End If

                ' Every other ID, for example 1 to 9 or 1000 and above outside the explicit cases,
                ' goes straight to the application's MenuVerteiler.
                Case Else
                    MVEA = New MenuVerteilerEventArgs(e.ProgID, e.Args)
                    MyApplication.MenuVerteiler(MVEA)
                    e.Handled = MVEA.Handled

            End Select
            ' The cursor is restored and the local error handler is switched off before Depth is
            ' counted down.
            Me.Cursor = OldCursor
            On Error GoTo 0
            Depth -= 1
            ' The form closes only when the outermost dispatch returns after the application was
            ' marked as ending.
            If Depth <= 0 Then
                If MyApplication.AppEnding Then
                    If WSStart.MainForm IsNot Nothing Then Me.Close()
                End If
            End If
TidyUp:
        End If
        ' Commands that stayed unhandled get a message, except for root items.
        If Not e.Handled And Not e.IsRootItem Then
            MsgBox("Die Programmfunktion mit der ID """ & e.ProgID.ToString & """ (" & e.ProgID.ToString &
                   ") konnte nicht aufgerufen werden. Bitte melden Sie diese Informationen und die Umstände, die zu diesem Fehler geführt haben, bei der Hotline." & vbCr &
                   vbCr & "Es wird jetzt versucht, die Anwendung fortzusetzen. Danke für Ihr Verständnis", MsgBoxStyle.Critical, "Hauptverteiler")
        End If
        Exit Sub
' Reports the error with number, text and source, then Resume Next continues after the failing
' statement, so the cursor and Depth are still restored on the normal path.
ErrHandlerEvent:
        MsgBox("Die Programmfunktion mit der ID """ & e.ProgID.ToString & """ (" & e.ProgID.ToString &
               ") konnte nicht aufgerufen werden. Es ist folgender Fehler aufgetreten:" & vbCr &
               "Fehlernr.: " & Err.Number.ToString & vbCr &
               "Fehlertext: " & Err.Description & vbCr &
               "Quelle: " & Err.Source & vbCr & vbCr &
               " Bitte melden Sie diese Informationen und die Umstände, die zu diesem Fehler geführt haben, bei der Hotline." & vbCr &
               vbCr & "Es wird jetzt versucht, die Anwendung fortzusetzen. Danke für Ihr Verständnis.", MsgBoxStyle.Critical, "Hauptverteiler")
        f = -1
        Resume Next
        Resume
    End Sub

    ''' <summary>
    ''' For WSForm and WSClass objects, the command is first offered recursively to the owner chain,
    ''' so the outermost owner sees it first, and the object itself handles it only when no owner
    ''' did. Objects of other types are not called and leave Handled unchanged. Example: a child
    ''' form owned by a WSClass that is in turn owned by a plugin: the plugin is skipped, the class
    ''' gets the command, and the form gets it only when the class leaves it unhandled.
    ''' </summary>
    Private Sub CallMenuVerteiler(ByRef Obj As Object, ByRef e As MenuVerteilerEventArgs, Optional ByVal Direktaufrufen As Boolean = False)
        'Hier kann noch abgeprüft werden, ob es sich um ein Plugin oder eine Erweiterung handelt und ggfs. deren Übergeordneten zu aktivieren.
        If TypeOf Obj Is WSForm Then
            Dim WSFrm As WSForm

            If Not Direktaufrufen Then
                If CType(Obj, WSForm).Owner IsNot Nothing Then
                    Dim Parent As Object = CType(Obj, WSForm).Owner
                    CallMenuVerteiler(Parent, e)
                    WSFrm = CType(Obj, WSForm)
                    WSFrm.Owner = Parent
                    Parent = Nothing
                End If
            End If
            If Not e.Handled Then CType(Obj, WSForm).MenuVerteiler(e)
        ElseIf TypeOf Obj Is WSClass Then
            Dim WSCl As WSClass
            If Not Direktaufrufen Then
                If CType(Obj, WSClass).Owner IsNot Nothing Then
                    Dim Parent As Object = CType(Obj, WSClass).Owner
                    CallMenuVerteiler(Parent, e)
                    WSCl = CType(Obj, WSClass)
                    WSCl.Owner = Parent
                    Parent = Nothing
                End If
            End If
            If Not e.Handled Then CType(Obj, WSClass).MenuVerteiler(e)
        End If

    End Sub

    'Wrapper für clsRTM => CreateMenuEntry
    Friend Function CreateMenuEntry(
                                   MenuItem As ToolStripItemCollection,
                                   ProgID As Integer,
                                   Caption As String,
                                   Optional ToolTipText As String = "",
                                   Optional IconNr As wsIcons.eIcons = wsIcons.eIcons.NOICON,
                                   Optional Args As String = "",
                                   Optional KeyCode As Keys = Keys.None,
                                   Optional Status As WSStart.GUIStates = WSStart.GUIStates.GUINormal,
                                   Optional Owner As Object = Nothing,
                                   Optional PositionHinterProgID As Integer = -1
                                   ) As ToolStripMenuItem
        'Wichtig beim Aufruf. die Entsprechenden Vorgaben der entsprechenden DLL müssen vorab  aufgerufen sein (Initialisierung)
        'Wenn keine Eigenteilung, dann kann auch alles über die ID gesteuert werden

        Static LastPositionHinterProgID As Integer = -1
        ' These Static values, together with LastPositionHinterProgID, persist across calls. They
        ' remember the plugin and the ID of the previous entry, and LastCollection remembers the
        ' last item created, so consecutive calls without a position are chained.
        Static LastPluginNr As Integer = -1
        Static LastCollection As ToolStripItem = Nothing
        Dim NewMenuIndex As Integer = -1
        Dim NewItem As ToolStripItem = Nothing
        Dim FoundGroupMenuItem As ToolStripMenuItem = Nothing
        Dim changeGroup As Boolean = False

        'FileOperations haben einen Parent wenn sie angezeigt werden, sonst nicht
        Dim GroupText As String = String.Empty

        ' An existing entry with the same caption is returned instead of creating a duplicate, so
        ' repeated registrations of a caption share one item.
        For Each mi As ToolStripItem In MenuItem
            If mi.Text = Caption Then
                Return CType(mi, ToolStripMenuItem)
            End If
        Next

        If MenuItem IsNot Nothing Then
            ' A caption of "-" creates a separator. It is named after ProgID when that is above 0,
            ' otherwise after the parent item's name plus "SEP" and the number following
            ' FindInStr's result. The method returns Nothing for separators.
            If Caption = "-" Then
                NewItem = New ToolStripSeparator
                If ProgID > 0 Then
                    NewItem.Name = ProgID.ToString
                Else
                    If MenuItem.Count > 0 Then
                        Dim Dummy As String
                        Dim Index As Integer
                        Dummy = MenuItem.Item(0).OwnerItem.Name + "SEP"
                        Index = FindInStr(MenuItem, Dummy)
                        NewItem.Name = Dummy + CStr(Index + 1)
                    End If
                End If
                NewItem.Tag = New WSMenuTagObject(ProgID, Nothing, PositionHinterProgID, Nothing, -1)
            Else
                ' The Name is the ProgID as text, which lets SucheMenuepunktPosition and
                ' SortMenuItems find the entry by ID. Each GUIStates bit maps to one property:
                ' GUIVisible to Visible, GUIChecked to Checked and GUIEnabled to Enabled.
                NewItem = New ToolStripMenuItem(Caption, Nothing, Nothing, ProgID.ToString)
                With CType(NewItem, ToolStripMenuItem)
                    'How to automatically close a menu after a minute if the user did not click it https://stackoverflow.com/a/1047834
                    .DropDown.AutoClose = True
                    .Visible = (Status And WSStart.GUIStates.GUIVisible) <> 0
                    .Checked = (Status And WSStart.GUIStates.GUIChecked) <> 0
                    .Enabled = (Status And WSStart.GUIStates.GUIEnabled) <> 0
                    If KeyCode <> Nothing Then .ShortcutKeys = KeyCode
                    .ToolTipText = ToolTipText
                    .Tag = New WSMenuTagObject(ProgID, Owner, PositionHinterProgID, Args, CInt(IconNr))
                    If IconNr <> wsIcons.eIcons.NOICON Then .Image = wsIcons.GetImageIcon(IconNr)
                    AddHandler NewItem.Click, AddressOf MenuClick
                End With

                FoundGroupMenuItem = CType(NewItem, ToolStripMenuItem)
            End If

            'ermitteln der Parameter für die Positionierung
            If ActivePluginNr > -1 Then 'soll die Eintragung durch ein Plugin erfolgen?
                If LastPluginNr = ActivePluginNr Then
                    If PositionHinterProgID = -1 Then 'wurde eine Vorgabe gesetzt? -> nein
                        If LastPositionHinterProgID > -1 Then 'hat die Vornachfolgende (oder vorherige) Routine eine Positionierungsvorgabe gemacht?
                            PositionHinterProgID = LastPositionHinterProgID 'ja -> Vorgabe übernehmen
                        End If
                    End If
                    LastPositionHinterProgID = ProgID 'abspeichern der Position der letzten Eintragung
                Else
                    changeGroup = True
                    LastPluginNr = ActivePluginNr 'Abspeichern für den nächsten Lauf
                    If LastPluginNr > -1 Then
                        LastPositionHinterProgID = ProgID 'abspeichern der Position der letzten Eintragung
                    Else
                        LastPositionHinterProgID = -1
                    End If

                End If
            Else
                LastPluginNr = -1
                LastPositionHinterProgID = -1
            End If
            ' Without a position, the entry follows the item created just before it, provided that
            ' item is in this collection. In that case PositionHinterProgID holds a collection
            ' index, not an ID, and NewMenuIndex carries the same index.
            If PositionHinterProgID = -1 Then
                If LastCollection IsNot Nothing Then
                    NewMenuIndex = SucheMenuepunktPosition(MenuItem, LastCollection.Name)
                    PositionHinterProgID = NewMenuIndex
                End If
            End If

            If PositionHinterProgID > -1 Then
                ' Position 0 without a found index means insert at the top.
                If PositionHinterProgID = 0 AndAlso NewMenuIndex = -1 Then
                    NewMenuIndex = 0
                Else
                    Dim VorgangerIndex As Integer
                    If NewMenuIndex = -1 Then
                        VorgangerIndex = SucheMenuepunktPosition(MenuItem, PositionHinterProgID)
                    Else
                        VorgangerIndex = NewMenuIndex
                    End If
                    If VorgangerIndex > -1 Then
                        NewMenuIndex = VorgangerIndex + 1
                        With MenuItem(VorgangerIndex)
                            ' A predecessor whose Tag is still a plain string gets a
                            ' WSMenuTagObject, so it can store its successor link.
                            If TypeOf .Tag Is String Then .Tag = New WSMenuTagObject(CStr(.Tag), Nothing, 0)
                        End With
                        ' The link is not written for the first entry of a new plugin group, so
                        ' that entry does not join the previous plugin's chain.
                        If Not changeGroup Then CType(MenuItem(VorgangerIndex).Tag, WSMenuTagObject).NachfolgendeProgID = ProgID
                    End If
                End If
            End If
            ' On the top-level menu bar, an entry without a position goes in front of
            ' "mnuFenster", or at the end if that item is not found.
            If MenuItem Is Menuleiste.Items Then
                If NewMenuIndex = -1 Then
                    NewMenuIndex = SucheMenuepunktPosition(MenuItem, "mnuFenster")
                End If
            End If

            If NewMenuIndex >= 0 Then
                ' Top-level entries stay unflagged, so the SortMenuItems pass in Init can still
                ' move them.
                If Not MenuItem Is Menuleiste.Items Then
                    With CType(NewItem.Tag, WSMenuTagObject)
                        .Sorted = True 'Da an der richtigen Position eingefügt, kein nachträgliches sortieren notwendig
                    End With
                End If
                MenuItem.Insert(NewMenuIndex, NewItem)
            Else
                MenuItem.Add(NewItem)
            End If
            ' Recorded so that ChildDeactivate removes the entry when the child loses focus.
            If ChildActivating Then
                ChildMenue.Add(NewItem)
            End If
            ' Remembered for the next call without a position.
            LastCollection = NewItem
        End If
        CreateMenuEntry = FoundGroupMenuItem

        Exit Function
    End Function

    ''' <summary>
    ''' Looks an item up by its ID, given as text.
    ''' </summary>
    Private Function SucheMenuepunktPosition(MenuItem As ToolStripItemCollection, ID As Integer) As Integer
        Return SucheMenuepunktPosition(MenuItem, CStr(ID))
    End Function

    ''' <summary>
    ''' Searches by Name first; IndexOfKey matches without regard to case. The fallback finds
    ''' designer menu items whose Tag is the ID string. Items tagged with a WSMenuTagObject are
    ''' found only through their Name, and -1 means not found.
    ''' </summary>
    Private Function SucheMenuepunktPosition(MenuItem As ToolStripItemCollection, Name As String) As Integer
        'Finde einen bestimmten Menüpunkt

        SucheMenuepunktPosition = MenuItem.IndexOfKey(Name)
        If SucheMenuepunktPosition = -1 Then
            For Each itm As ToolStripItem In MenuItem
                If TypeOf itm Is ToolStripMenuItem Then
                    If TypeOf itm.Tag Is String Then
                        If Name = itm.Tag.ToString Then
                            SucheMenuepunktPosition = MenuItem.IndexOfKey(itm.Name)
                            Exit For
                        End If
                    End If
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Removes a given item, or the first item per collection whose tag ID equals ProgID, searching
    ''' depth-first through submenus. In item mode, the search stops after the first removal. In
    ''' ProgID mode, the scan goes on through sibling submenus, so each submenu can lose one match.
    ''' The result is True when anything was removed.
    ''' </summary>
    Friend Function RemoveMenuItem(ByRef Collection As ToolStripItemCollection,
                                   Optional ByRef MenuItem As ToolStripItem = Nothing,
                                   Optional ProgID As Integer = -1) As Boolean

        Dim Removed As Boolean
        Dim MI As ToolStripMenuItem
        Dim Matched As Boolean
        Dim Dummy As StdProgIDs

        For Each Item As ToolStripItem In Collection
            ' MI Is MenuItem => Direktlöschen
            If MenuItem IsNot Nothing Then
                Matched = (Item Is MenuItem)
            Else
                'Keine Item angegeben => Suchen nach ProgID und in Tag Nummer mit ProgID vergleichen
                If ProgID > -1 Then
                    Call SplitMenuTag(Item.Tag, Dummy, Nothing, Nothing)
                    Matched = Dummy = ProgID
                End If
            End If

            If Matched Then
                'Element löschen
                If MenuItem IsNot Nothing Then
                    Collection.Remove(MenuItem)
                Else
                    Collection.Remove(Item)
                End If
                Removed = True
                Exit For

            ElseIf TypeOf Item Is ToolStripMenuItem Then
                'In Untermenüs weitersuchen
                MI = CType(Item, ToolStripMenuItem)
                If MI.DropDownItems.Count > 0 Then
                    Removed = RemoveMenuItem(MI.DropDownItems, MenuItem, ProgID) OrElse Removed
                    If Removed AndAlso ProgID = -1 Then Exit For
                End If
            End If
        Next
        RemoveMenuItem = Removed
    End Function

    ''' <summary>
    ''' Depth-first search that checks each menu item's tag ID before its submenu and returns the
    ''' first match, or Nothing. Separators and other non-menu items are skipped.
    ''' </summary>
    Friend Function GetMenuItem(ByRef ItemCollection As ToolStripItemCollection, ProgID As Integer) As ToolStripMenuItem
        Dim Dummy As StdProgIDs
        Dim Item As ToolStripItem
        Dim MItem As ToolStripMenuItem
        Dim FoundMenuItem As ToolStripMenuItem = Nothing

        For Each Item In ItemCollection
            If TypeOf Item Is ToolStripMenuItem Then
                MItem = CType(Item, ToolStripMenuItem)
                Call SplitMenuTag(MItem.Tag, Dummy, Nothing, Nothing)
                If CInt(Dummy) = ProgID Then
                    FoundMenuItem = MItem
                    Exit For
                Else
                    If MItem.DropDownItems.Count > 0 Then
                        FoundMenuItem = GetMenuItem(MItem.DropDownItems, ProgID)
                        If FoundMenuItem IsNot Nothing Then
                            Exit For
                        End If
                    End If
                End If
            End If
        Next

        Return FoundMenuItem

    End Function

    ''' <summary>
    ''' Registers a program item for IDs above NoAction, passing PluginOwner rather than the Owner
    ''' argument. A button is created only when that registration returned an item, or for IDs at or
    ''' below NoAction when UserCheck accepts Rights. Buttons are named after their ID so that
    ''' ChildDeactivate can remove them by key.
    ''' </summary>
    Friend Function AddToolButton(Style As wsToolStripItemStyle,
                                  ProgID As Integer,
                                  ImageNr As wsIcons.eIcons,
                                  ToolTipText As String,
                                  Optional Visible As Boolean = True,
                                  Optional Enabled As Boolean = True,
                                  Optional Pressed As Boolean = False,
                                  Optional Args As String = "",
                                  Optional Rights As String = "",
                                  Optional Owner As Object = Nothing
                                 ) As ToolStripItem


        Dim pi As ProgItem = Nothing
        Dim NewToolButton As New ToolStripButton
        Dim NewSeparator As ToolStripSeparator
        Dim NewItem As ToolStripItem = Nothing

        If ProgID > StdProgIDs.NoAction Then
            pi = AddProgItem(New ProgItemParams(ProgID, Nothing, Nothing, ToolTipText, ProgItem.ConfigTypes.NoConfig, ImageNr, Rights, False, PluginOwner, "", False, Nothing))
        End If

        ' Or and And evaluate both operands, so UserCheck runs on every call whatever the other
        ' conditions are.
        If pi IsNot Nothing Or (ProgID <= StdProgIDs.NoAction And WSStart.UserCheck(Rights, Nothing)) Then
            If Me.Toolbar IsNot Nothing Then
                ' From here on, failures while building the item are skipped, and the method
                ' returns whatever NewItem holds at that point.
                On Error Resume Next

                Me.ToolButtonKey += 1
                Select Case Style
                    Case wsToolStripItemStyle.Seperator
                        ' Toolbar separators are left without a Name; ChildDeactivate relies on
                        ' this to tell them from menu separators.
                        NewSeparator = New ToolStripSeparator
                        Me.Toolbar.CreateToolbarItem(NewSeparator)
                        NewItem = NewSeparator
                        If ChildActivating Then
                            ChildMenue.Add(NewSeparator)
                        End If
                    Case Else
                        NewToolButton = New ToolStripButton
                        If NewToolButton IsNot Nothing Then
                            With NewToolButton
                                ' Values below 4 cover the ToolStripItemDisplayStyle members None,
                                ' Text, Image and ImageAndText; any higher style keeps the default
                                ' display style.
                                If CInt(Style) < 4 Then .DisplayStyle = Style
                                .Image = wsIcons.GetImageIcon(ImageNr, Toolbar.IconSize)
                                .Image.Tag = ImageNr 'WorkshopStarter Vorstartsuche nach Iconnummer
                                .ToolTipText = ToolTipText
                                .Tag = New WSMenuTagObject(ProgID, Owner, 0, Args, CInt(ImageNr))
                                .Checked = Pressed
                                .Enabled = Enabled
                                .Visible = Visible
                                .Name = ProgID.ToString
                                AddHandler .Click, AddressOf MenuClick
                            End With
                            If NewToolButton IsNot Nothing Then
                                Me.Toolbar.CreateToolbarItem(NewToolButton)

                            End If
                            If ChildActivating Then ChildMenue.Add(NewToolButton)
                            NewItem = NewToolButton
                        End If
                End Select
            End If
        End If
        Return NewItem
    End Function

    ''' <summary>
    ''' Handles the built-in commands. Handled is set to True up front, and only Case Else sets it
    ''' back to False and returns -1. File commands go to the active child, or to the application's
    ''' MenuVerteiler when there is none.
    ''' </summary>
    Private Function MainVerteiler(ByVal e As HauptVerteilerEventArgs) As Integer
        Static m_DocHelpUrl As String
        Dim blnZeit As Boolean
        Dim S As String
        Dim P As Integer
        Dim MVEA As MenuVerteilerEventArgs

        blnZeit = False
        Err.Clear()

        Dim actCH As WSFormBase = CType(Me.ActiveMdiChild, WSFormBase)

        e.Handled = True
        Select Case e.ProgID
            Case WSStart.StdProgIDs.FileNew To 19
                If actCH Is Nothing Then
                    MVEA = New MenuVerteilerEventArgs(e.ProgID, e.Args)
                    MyApplication.MenuVerteiler(MVEA)
                    e.Handled = MVEA.Handled
                Else
                    ' The ProgID is passed to the child as a FileOp, so IDs from FileNew to 19
                    ' must line up with FileOp values.
                    actCH.FileOperation(CType(e.ProgID, FileOp))
                End If

            Case WSStart.StdProgIDs.FilePreview, WSStart.StdProgIDs.FilePreviewNow, WSStart.StdProgIDs.FilePrint, WSStart.StdProgIDs.FilePrintNow
                If actCH Is Nothing Then

                    MVEA = New MenuVerteilerEventArgs(e.ProgID, e.Args)
                    MyApplication.MenuVerteiler(MVEA)
                    e.Handled = MVEA.Handled
                Else
                    ' The two flags are preview and immediate: FilePreview gives (True, False),
                    ' FilePreviewNow (True, True), FilePrint (False, False) and FilePrintNow
                    ' (False, True).
                    actCH.Drucken(actCH, e.ProgID = StdProgIDs.FilePreview Or e.ProgID = StdProgIDs.FilePreviewNow, e.ProgID = StdProgIDs.FilePreviewNow Or e.ProgID = StdProgIDs.FilePrintNow)
                End If
            Case WSStart.StdProgIDs.FileWinClose
                ' With no child window open, closing the window ends the whole program; otherwise
                ' only the active child closes.
                If Me.MdiChildren.Length = 0 Then 'Nicht insgesamt schließen sondern nur das aktuelle Child-Fenster
                    ProgrammEnde()
                Else
                    If actCH IsNot Nothing Then
                        actCH.Schliessen()
                    End If
                End If
            Case WSStart.StdProgIDs.FileVersion
                If actCH Is Nothing Then
                    Formularversion(Version, Me.Text)
                Else
                    Formularversion(actCH.Version, CType(actCH, Form).Text)
                End If
            Case WSStart.StdProgIDs.WinCascade
                Me.LayoutMdi(MdiLayout.Cascade)
            Case WSStart.StdProgIDs.WinTile
                Me.LayoutMdi(MdiLayout.TileHorizontal)
            Case WSStart.StdProgIDs.WinArrange
                Me.LayoutMdi(MdiLayout.ArrangeIcons)
            Case WSStart.StdProgIDs.WinMin
                For Each _child As Form In Me.MdiChildren
                    _child.WindowState = FormWindowState.Minimized
                Next
            Case WSStart.StdProgIDs.WinCloseAll
                For Each chField As Form In MdiChildren
                    ' Each child's Schliessen member is reached by name through
                    ' clsRtm.ReflectionValue instead of a typed call; the returned value is not
                    ' used.
                    Dim chFormSchliessen As Object = clsRtm.ReflectionValue(chField, "Schliessen")
                Next
            Case WSStart.StdProgIDs.FileEndProg
                ProgrammEnde()
            Case WSStart.StdProgIDs.FileEndProgNow
                ' A forced end skips App_ExitOK and the confirmation dialog in ProgrammEnde.
                ZwangsEnde = True
                ProgrammEnde()
            Case WSStart.StdProgIDs.FileRestart
                ProgrammRestart()

            ' Same toggle as mnuFenster_Desktop_Click. OnOpenDesktop is raised before the panel is
            ' shown, and OnCloseDesktop after it is hidden.
            Case StdProgIDs.idDesktop
                With Me.mnuFenster_Desktop
                    If .Checked Then
                        .Checked = False
                        Me.panDesktop.Visible = False
                        MyApplication.OnCloseDesktop()
                    Else
                        .Checked = True
                        MyApplication.OnOpenDesktop()
                        Me.panDesktop.Visible = True
                    End If
                End With
            Case StdProgIDs.WinToolState
                ' Toggles from the current visibility; ToolBarState also updates the menu check
                ' and the saved option.
                ToolBarState(Not Toolbar.Visible)

            Case StdProgIDs.WinStatusState
                StatusBarState(Not Statusleiste.Visible)

            Case StdProgIDs.WinExpressState
                Dim bem As String = "Bitte noch die Expressleiste einbinden. (Code für Routine existiert!)"
                NotAktiv(bem)

            ' Sizes the main window from a "Size" argument such as "800x600". After OptText, the
            ' text is split at the first "x", and Val gives 800 for the width and 600 for the
            ' height. Text without an "x" does nothing, and conversion errors are ignored.
            Case 99900 To 99920
                If e.Args IsNot Nothing Then
                    If e.Args.ContainsKey("Size") Then
                        Dim s1 As String = e.Args.Item("Size").ToString
                        S = OptText(s1)
                        P = InStr(S, "x")
                        If P > 0 Then
                            On Error Resume Next
                            Me.Size = New Size(CInt(Val(Strings.Left(S, P - 1))), CInt(Val(Mid(S, P + 1))))
                            On Error GoTo 0
                        End If
                    End If
                End If
            Case StdProgIDs.HelpMail

            Case StdProgIDs.HelpHomepage
                ShellExecute("https://www.musterfirma.example")
            Case StdProgIDs.HelpDatenschutz
                ' The privacy URL comes from the settings, with a built-in address as the
                ' fallback.
                S = WSSetting("URL", "Datenschutz", Nothing)
                If Len(S) = 0 Then
                    S = "https://www.musterfirma.example/cms/index.php/datenschutz"
                End If
                ShellExecute(S)

            Case StdProgIDs.HelpMenueSuche
                ' The menu search is a component of the application (the GV program's wizard with ID 80).
                Dim Suche As iWSComponent = MyApplication.GetMenuComponent(New ProgItem(e.ProgID), New Dictionary(Of String, Object))
                ' The value returned by the component's Go becomes this function's result.
                If Suche IsNot Nothing Then MainVerteiler = CInt(Suche.Go(New GoParams(New ProgItem(e.ProgID), Nothing, MDITypes.MDIChild, Nothing, wsIcons.eIcons.NOICON, Nothing)))
            Case StdProgIDs.HelpDocumentation
                ' The URL is cached in a Static after its first non-empty read, and InsertMsg runs
                ' only on that read. An empty setting is read again on every call.
                If Len(m_DocHelpUrl) = 0 Then
                    m_DocHelpUrl = WSSetting("URL", "AdditionalDocs", Nothing)
                    If Len(m_DocHelpUrl) > 0 Then
                        InsertMsg(m_DocHelpUrl, 1, PROG_ID)
                    End If
                End If
                If Len(m_DocHelpUrl) > 0 Then
                    ShellExecute(m_DocHelpUrl)
                End If


            ' Select Case takes the first matching case, so help IDs handled explicitly above win
            ' even when they fall inside this range.
            Case StdProgIDs.HelpHelp To StdProgIDs.HelpAbout
                ShowHelp(e.ProgID)

            Case StdProgIDs.ServiceFernwartung
                Dim bem As String = "Aufruf der Fernwartung ist noch nicht implementiert"
                NotAktiv(bem)
            Case StdProgIDs.ServiceUpdate
                MainVerteiler = CInt(WSStart.Internet().Go(New GoParams(New ProgItem(StdProgIDs.ServiceUpdate), e.Args, MDITypes.MDIChild, Nothing, wsIcons.eIcons.NOICON, Nothing)))

            Case StdProgIDs.ServiceExplorer
                Shell("explorer.exe " & App_DataDir, AppWinStyle.MaximizedFocus)

            Case StdProgIDs.ServicePrinters
                S = Nothing
                ' With no arguments, the null-conditional yields Nothing and the test is False.
                ' Quotes are removed from the printer name so that it stays one quoted argument;
                ' without a name, the printers folder opens.
                If e.Args?.ContainsKey("Printer") Then S = e.Args("Printer").ToString
                If Len(S) > 0 Then
                    Shell("rundll32.exe printui.dll,PrintUIEntry /p /n """ & S.Replace("""", "") & """", AppWinStyle.NormalFocus)
                Else
                    Shell("rundll32.exe shell32.dll,SHHelpShortcuts_RunDLL PrintersFolder", AppWinStyle.NormalFocus)
                End If

            Case StdProgIDs.ServiceCmd
                ' COMSPEC, if set, picks the shell, otherwise cmd.exe, started with the data
                ' folder as its quoted argument.
                S = Environ("COMSPEC")
                If Len(S) = 0 Then S = "cmd.exe"

                Shell(S & " """ & App_DataDir & """", AppWinStyle.NormalFocus)

            ' Accepted as handled but does nothing.
            Case StdProgIDs.ShellFavoriteFolder, StdProgIDs.ShellSendToFolder 'geht im Moment nicht, erst Exe starten, dann Browsen.

            Case StdProgIDs.ServiceLinks
                CreateDesktopIcon()

            Case StdProgIDs.StdDateTime 'Datum & UhrzeitEinstellen
                On Error Resume Next
                On Error GoTo 0
                If Not blnZeit Then Shell("rundll32 shell32.dll,Control_RunDLL timedate.cpl", AppWinStyle.NormalFocus)

            Case StdProgIDs.StdKeyboard 'Eigenschaften von Maus, Tastatur und Sound
                Shell("rundll32 shell32.dll,Control_RunDLL main.cpl,@1", AppWinStyle.NormalFocus)

            Case StdProgIDs.StdShellExecute
                DoExecute(e.Args)

            Case StdProgIDs.WSVisible
                ' Inverts the visibility of the Workshop menu.
                MenuItemVisible(mnuWorkshop) = Not MenuItemVisible(mnuWorkshop)
            Case StdProgIDs.WSForms
                ShowForms()
            Case StdProgIDs.WSControls
                ShowControls()

            Case Else
                e.Handled = False
                Return -1

        End Select

        MVEA = Nothing
    End Function

    ''' <summary>
    ''' Uses "URL" if present, otherwise "Link". "Admin" requests the runas verb when the user is
    ''' not an administrator or holds a limited elevated token. Errors from Process.Start are
    ''' ignored.
    ''' </summary>
    Private Function DoExecute(Args As Dictionary(Of String, Object)) As Boolean
        Dim lnk As String = Nothing
        Dim verb As String = Nothing

        If Args IsNot Nothing Then
            If Args.WSContainsKey("URL") Then
                lnk = CStr(Args.Item("URL"))
            Else
                If Args.WSContainsKey("Link") Then
                    lnk = CStr(Args.Item("Link"))
                End If
            End If

            If Args.WSContainsKey("Admin") Then
                If Not IsUserAdmin Or ElevationType = MS.API.TOKEN_ELEVATION_TYPE.TokenElevationTypeLimited Then
                    verb = "runas"
                End If
            End If

            If Len(lnk) > 0 Then
                On Error Resume Next
                Process.Start(New ProcessStartInfo(lnk) With {.Verb = verb})
                On Error GoTo 0
            End If
        End If

    End Function

    ''' <summary>
    ''' About and Licence open their own windows and return early. Contents sets HelpID to -1 and
    ''' Video sets it to 10100, while other IDs use the current HelpID. After GetHelp, HelpID is
    ''' reset to 0.
    ''' </summary>
    Private Sub ShowHelp(ProgID As StdProgIDs)
        Select Case ProgID
            Case StdProgIDs.HelpAbout
                Dim F = New frmAbout
                On Error Resume Next
                F.CanShowLicence = WSStart.CANSHOWLICENCE
                On Error GoTo 0
                F.ShowDialog()
                F.Dispose()
                F = Nothing
                Exit Sub

            Case StdProgIDs.HelpLicence
                MyApplication.ShowLicence()
                Exit Sub

            Case StdProgIDs.HelpContents
                MyApplication.HelpID = -1
            Case StdProgIDs.HelpVideo
                MyApplication.HelpID = 10100
        End Select
        GetHelp(MyApplication.HelpID)
        MyApplication.HelpID = 0
    End Sub

    ''' <summary>
    ''' Shows or hides the toolbar, marks its toggle item as visible, enabled and checked, or resets
    ''' it to GUINormal, and saves the choice in WSOptions. Init restores it at startup.
    ''' </summary>
    Private Sub ToolBarState(State As Boolean)
        If Toolbar IsNot Nothing Then
            Toolbar.Visible = State
            Dim GState As WSStart.GUIStates
            If State Then
                GState = WSStart.GUIStates.GUIVisible Or WSStart.GUIStates.GUIEnabled Or WSStart.GUIStates.GUIChecked
            Else
                GState = WSStart.GUIStates.GUINormal
            End If
            SetProgIDState(StdProgIDs.WinToolState, GState)
            clsRtm.WSOptions.ToolBar = State
        End If
    End Sub
    ''' <summary>
    ''' Same pattern for the status bar, saving the choice in WSOptions.StatusBar.
    ''' </summary>
    Private Sub StatusBarState(State As Boolean)
        If Statusleiste IsNot Nothing Then
            Statusleiste.Visible = State
            Dim GState As WSStart.GUIStates
            If State Then
                GState = WSStart.GUIStates.GUIVisible Or WSStart.GUIStates.GUIEnabled Or WSStart.GUIStates.GUIChecked
            Else
                GState = WSStart.GUIStates.GUINormal
            End If
            SetProgIDState(StdProgIDs.WinStatusState, GState)
            clsRtm.WSOptions.StatusBar = State
        End If
    End Sub
    ''' <summary>
    ''' Lists WSForm and WSFormForUC children with name, owner, caption and help ID; the entries are
    ''' separated by vbNullChar for MsgBoxPrint. A HelpContextID of 0 falls back to the ID of the
    ''' form's GoParams.
    ''' </summary>
    Private Sub ShowForms()
        Dim frm As Form
        Dim sb As New System.Text.StringBuilder(1024)
        Dim hasLoadedOwner As Boolean
        Dim ownerFormText As Object = Nothing
        Dim ownerName As String = String.Empty
        Dim helpConextID As Integer
        Dim gpobj As Object

        If Me.MdiChildren.Length > 0 Then

            For Each frm In Me.MdiChildren

                If TypeOf (frm) Is WSForm OrElse TypeOf (frm) Is WSFormForUC Then
                    ownerFormText = clsRtm.ReflectionValue(frm, "Owner")
                    helpConextID = clsRtm.ReflectionValue(frm, "HelpContextID")
                    If helpConextID = 0 Then
                        gpobj = clsRtm.ReflectionValue(frm, "GoParams")
                        If gpobj IsNot Nothing Then
                            helpConextID = CType(gpobj, GoParams).ProgID.ID
                        End If
                    End If
                End If
                If ownerFormText IsNot Nothing Then
                    ownerName = String.Empty

                    If TypeOf (ownerFormText) Is Form Then
                        hasLoadedOwner = True
                        ' The owner's Name is used only when the owner reports that it is loaded;
                        ' otherwise the chain of owner type names from GetOwnerTypeName is used.
                        hasLoadedOwner = clsRtm.ReflectionValue(ownerFormText, "Loaded")
                        If hasLoadedOwner Then ownerName = clsRtm.ReflectionValue(ownerFormText, "Name")?.ToString()
                    End If
                    If Len(ownerName) = 0 Then
                        ownerName = GetOwnerTypeName(ownerFormText)
                    End If
                    If Len(ownerName) > 0 Then
                        ownerName = "(" & ownerName & ")"
                    End If
                End If

                sb.Append(frm.Name & ownerName)
                sb.Append(": ")
                sb.Append(frm.Text)
                sb.Append(" HelpID: " & helpConextID)
                sb.Append(vbNullChar)
            Next frm

            MsgBoxPrint(sb.ToString, WSMsgBoxButtons.OKOnly, wsIcons.eIcons.NOICON, "Geladene Forms - Anzahl: " & Me.MdiChildren.Length.ToString, False, False, True)
        Else
            MessageBox.Show("Es wurden keine Forms geladen.", "Geladene Forms anzeigen", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If
    End Sub

    ''' <summary>
    ''' Gives a plugin's Name or the object's type name, then recursively adds the owners of WSForm
    ''' and WSClass objects, joined by " - ". For example, a WSClass named clsA owned by plugin P
    ''' yields "clsA - P".
    ''' </summary>
    Private Function GetOwnerTypeName(Owner As Object) As String
        Dim ownerTypNameStr As String
        Dim secondTypeName As String
        Dim nextOwner As Object = Nothing

        If TypeOf Owner Is Global.Workshop.WSRtmNet.Plugins.WSPlugin Then
            ownerTypNameStr = CType(Owner, Global.Workshop.WSRtmNet.Plugins.WSPlugin).Name
        Else
            ownerTypNameStr = TypeName(Owner)
        End If
        If TypeOf Owner Is WSForm Then
            nextOwner = CType(Owner, WSForm).Owner
        ElseIf TypeOf Owner Is WSClass Then
            nextOwner = CType(Owner, WSClass).Owner
        End If
        If nextOwner IsNot Nothing Then
            secondTypeName = GetOwnerTypeName(nextOwner)
            If Len(secondTypeName) > 0 Then
                ownerTypNameStr += " - " & secondTypeName
            End If
        End If

        Return ownerTypNameStr
    End Function

    ''' <summary>
    ''' Lists only the direct controls of the active child with tab index, name and type. When there
    ''' is an active control, it is put first with the prefix "Aktiv:". Any error jumps to the label
    ''' at the end, and the list is not shown.
    ''' </summary>
    Private Sub ShowControls()
        Dim ctrl As Control
        Dim frm As Form = Nothing
        If Me.ActiveMdiChild Is Nothing Then
            MessageBox.Show("Es ist kein MDI-Child geladen.", "Geladene Controls anzeigen", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            frm = CType(Me.ActiveMdiChild, Form)
        End If

        If frm Is Nothing Then Exit Sub

        Dim no As Long = 0
        Dim s As String = Nothing, sname As String
        Dim t As String

        On Error GoTo NoControlsOnForm

        For Each ctrl In frm.Controls
            no = no + 1
            t = vbNullString
            t = ctrl.TabIndex & ":"
            sname = vbNullString
            ' Every entry starts with vbNullChar, which separates it from the active-control line
            ' or is dropped by Mid when there is no active control.
            s = s & vbNullChar & t & vbTab & ctrl.Name & sname & " - " & ctrl.GetType.ToString
        Next
        If frm.ActiveControl IsNot Nothing Then
            With frm.ActiveControl
                t = vbNullString
                t = .TabIndex & ":"
                sname = vbNullString
                sname = .Name & sname

            End With
            s = "Aktiv: " & t & vbTab & sname & " - " & TypeName(frm.ActiveControl) & s

        Else
            s = Mid(s, 2)
        End If

        MsgBoxPrint(s, WSMsgBoxButtons.OKOnly, wsIcons.eIcons.NOICON, "Controls auf der aktiven Form (" & frm.Name & ") - Anzahl: " & no, False, False, True)
        frm = Nothing
NoControlsOnForm:
    End Sub

    Public ReadOnly Property ActiveForm() As WSFormBase
        Get
            If WSStart.MainForm IsNot Nothing Then
                Dim tchild As System.Windows.Forms.Form = WSStart.MainForm.ActiveMdiChild
                If tchild IsNot Nothing Then
                    ' Children that are not WSForm or WSFormForUC give Nothing.
                    If TypeOf tchild Is WSFormBase Then Return CType(tchild, WSFormBase)
                End If
            End If
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Removes the child's recorded items and builds them again; since ChildDeactivate leaves
    ''' ChildMenue Nothing, ChildActivate calls the child's GUI_Extras once more.
    ''' </summary>
    Public Sub ChildReset(TheChild As WSFormBase)
        ChildDeactivate(TheChild)
        ChildActivate(TheChild)
    End Sub

    ''' <summary>
    ''' Captures the original extended style once, then either adds the composited bit or restores
    ''' the original, so the style can be switched back.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As Windows.Forms.CreateParams
        Get
            If mOriginalExStyle = -1 Then
                mOriginalExStyle = MyBase.CreateParams.ExStyle
            End If

            Dim cpObj As System.Windows.Forms.CreateParams
            cpObj = MyBase.CreateParams

            If Not (WSDesignMode(Me)) AndAlso mEnableAntiFlicker Then
                cpObj.ExStyle = cpObj.ExStyle Or &H2000000
            Else
                cpObj.ExStyle = mOriginalExStyle
            End If

            Return cpObj
        End Get
    End Property

    ''' <summary>
    ''' Called before the child's own Activate. It removes the previous child's items first, so
    ''' ChildMenue is Nothing afterwards, then sets the File and print entries from the child's
    ''' FileCaps and lets the child add its extras while ChildActivating records them.
    ''' </summary>
    Public Sub ChildActivate(ByRef TheChild As WSFormBase)
        Dim FF As FileCapabilities

        'Hinzufügen aller zum Form gehörenden Menüpunkte
        'Wird VOR der Activate Routine der Form aufgerufen

        ChildActivating = True

        ' Errors are skipped so that activation always reaches the line that clears
        ' ChildActivating.
        On Error Resume Next

        If ChildMenue IsNot Nothing Then
            Dim defaultChild As WSFormBase = Nothing
            ChildDeactivate(defaultChild)
        End If

        FF = TheChild.FileCaps

        If FF <> FileCapabilities.NotDefined Then

            If CInt(FF And FileCapabilities.CanFileOperation) <> 0 Then
                ' CanFileOperation shows File entries 0 to 5, from New to the first separator.
                For i As Integer = 0 To CInt(StdMenuItems.MNUFILE_SEP1)
                    mnuDatei.DropDownItems.Item(i).Visible = True 'New-Open-Close-Save
                Next i
            End If

            If CInt(FF And FileCapabilities.CanPrint) <> 0 Then
                SetProgIDState(CInt(StdProgIDs.FilePrint), WSStart.GUIStates.GUINormal)
                SetProgIDState(CInt(StdProgIDs.FilePrintNow), WSStart.GUIStates.GUINormal)
            Else
                ' Without the capability, the state is only GUIVisible; since SetProgIDState
                ' enables items only for the GUIEnabled bit, the entry stays visible but disabled.
                SetProgIDState(CInt(StdProgIDs.FilePrint), WSStart.GUIStates.GUIVisible)
                SetProgIDState(CInt(StdProgIDs.FilePrintNow), WSStart.GUIStates.GUIVisible)
            End If
            If CInt(FF And FileCapabilities.CanPreview) <> 0 Then
                SetProgIDState(CInt(StdProgIDs.FilePreview), WSStart.GUIStates.GUINormal)
                SetProgIDState(CInt(StdProgIDs.FilePreviewNow), WSStart.GUIStates.GUINormal)
            Else
                SetProgIDState(CInt(StdProgIDs.FilePreview), WSStart.GUIStates.GUIVisible)
                SetProgIDState(CInt(StdProgIDs.FilePreviewNow), WSStart.GUIStates.GUIVisible)
            End If
        End If

        ' The list is created here, so everything GUI_Extras adds is recorded for ChildDeactivate.
        If ChildMenue Is Nothing Then
            ChildMenue = New List(Of Object)

            TheChild.GUI_Extras(WSStart.MainForm)
        End If
        ChildActivating = False

    End Sub

    ''' <summary>
    ''' First disables File entries 0 to 7, then enables them from the active child's FileCaps, or
    ''' from DefaultFileCaps when no child is open. A child without defined capabilities gets only
    ''' Print and Preview enabled. The first separator is enabled only when a print capability and a
    ''' file capability are both present; for example, CanOpen and CanPrint enable Open, Print and
    ''' that separator.
    ''' </summary>
    Private Sub SetStandardFileMenu()
        On Error Resume Next
        Dim _tempForm = WSStart.MainForm
        Dim FF As FileCapabilities
        Dim myNew, myPrint As Boolean
        For i As Integer = 0 To 7
            mnuDatei.DropDownItems.Item(i).Enabled = False
        Next i
        FF = DefaultFileCaps

        If WSStart.MainForm.ActiveMdiChild Is Nothing Then
            mnuDatei.DropDownItems.Item(StdMenuItems.MNUFILE_CLOSEWINDOW).Enabled = False
        Else
            mnuDatei.DropDownItems.Item(StdMenuItems.MNUFILE_CLOSEWINDOW).Enabled = True
            ' Assumes the active child is a WSForm; errors are skipped.
            FF = CType(WSStart.MainForm.ActiveMdiChild, WSForm).FileCaps
        End If

        If FF = FileCapabilities.NotDefined Then
            If WSStart.MainForm.ActiveMdiChild IsNot Nothing Then
                mnuDatei.DropDownItems.Item(StdMenuItems.MNUFILE_PRINT).Enabled = True
                mnuDatei.DropDownItems.Item(StdMenuItems.MNUFILE_PREVIEW).Enabled = True
            End If
        Else
            If (FF And FileCapabilities.CanPreview) <> 0 Then
                mnuDatei.DropDownItems.Item(StdMenuItems.MNUFILE_PREVIEW).Enabled = True
                myPrint = True
            End If
            If (FF And FileCapabilities.CanPrint) <> 0 Then
                mnuDatei.DropDownItems.Item(StdMenuItems.MNUFILE_PRINT).Enabled = True
                myPrint = True
            End If
            If (FF And FileCapabilities.CanNew) <> 0 Then
                mnuDatei.DropDownItems.Item(StdMenuItems.MNUFILE_NEW).Enabled = True
                myNew = True
            End If
            If (FF And FileCapabilities.CanOpen) <> 0 Then
                mnuDatei.DropDownItems.Item(StdMenuItems.MNUFILE_OPEN).Enabled = True
                myNew = True
            End If
            If (FF And FileCapabilities.CanClose) <> 0 Then
                mnuDatei.DropDownItems.Item(StdMenuItems.MNUFILE_CLOSE).Enabled = True
                myNew = True
            End If
            If (FF And FileCapabilities.CanSave) <> 0 Then
                mnuDatei.DropDownItems.Item(StdMenuItems.MNUFILE_SAVE).Enabled = True
                myNew = True
            End If
            If (FF And FileCapabilities.CanSaveAs) <> 0 Then
                mnuDatei.DropDownItems.Item(StdMenuItems.MNUFILE_SAVEAS).Enabled = True
                myNew = True
            End If

            If myPrint And myNew Then
                mnuDatei.DropDownItems.Item(StdMenuItems.MNUFILE_SEP1).Enabled = True
            End If

        End If
        _tempForm = Nothing

    End Sub

#Region "Hier gibt es noch Aufrufe für Routinen, die aber gecheckt werden müssen"
    ''' <summary>
    ''' Shows File entries 0 to 5 only when DefaultFileCaps is defined and resets all print and
    ''' preview items to GUINormal. It then removes every recorded item by its type and sets
    ''' ChildMenue to Nothing. It returns True only when there was a list to clear.
    ''' </summary>
    Public Function ChildDeactivate(ByRef TheChild As WSFormBase) As Boolean
        'Entfernen aller zum Form gehörenden Menüpunkte
        Dim tempdefault As Boolean
        tempdefault = DefaultFileCaps <> FileCapabilities.NotDefined
        For i = 0 To CInt(StdMenuItems.MNUFILE_SEP1)
            mnuDatei.DropDownItems.Item(i).Visible = tempdefault
        Next i
        SetProgIDState(CInt(StdProgIDs.FilePrint), WSStart.GUIStates.GUINormal)
        SetProgIDState(CInt(StdProgIDs.FilePrintNow), WSStart.GUIStates.GUINormal)
        SetProgIDState(CInt(StdProgIDs.FilePreview), WSStart.GUIStates.GUINormal)
        SetProgIDState(CInt(StdProgIDs.FilePreviewNow), WSStart.GUIStates.GUINormal)

        If DefaultFileCaps > 0 Then
            SetStandardFileMenu()
        End If

        If ChildMenue IsNot Nothing Then
            With ChildMenue
                ' Runs backwards so that RemoveAt(i) never shifts entries not yet visited.
                For i As Integer = .Count - 1 To 0 Step -1
                    If TypeOf .Item(i) Is ToolStripMenuItem Then
                        Dim MenuItem As ToolStripItem = CType(.Item(i), ToolStripMenuItem)
                        WSStart.RemoveMenuItem(MenuItem)
                    ElseIf TypeOf .Item(i) Is ToolStripButton Then
                        On Error Resume Next
                        Me.Toolbar.RemoveItemByKey(CType(.Item(i), ToolStripButton).Name)
                        On Error GoTo 0
                    ElseIf TypeOf .Item(i) Is ToolStripStatusLabel Then
                        Statusleiste.Items.Remove(CType(.Item(i), ToolStripStatusLabel))
                    Else
                        If TypeOf .Item(i) Is ToolStripSeparator Then
                            With CType(.Item(i), ToolStripSeparator)
                                ' Menu separators carry a Name from CreateMenuEntry, while toolbar
                                ' separators from AddToolButton have none; this tells the two
                                ' kinds apart.
                                If Len(.Name) > 0 Then
                                    Dim MenuItem As ToolStripItem = CType(ChildMenue.Item(i), ToolStripItem)
                                    WSStart.RemoveMenuItem(MenuItem)
                                Else
                                    Me.Toolbar.RemoveItem(CType(ChildMenue(i), ToolStripItem))
                                End If
                            End With
                        End If
                    End If
                    .RemoveAt(i)
                Next i
            End With
            ChildMenue = Nothing
            ChildDeactivate = True
        End If
    End Function

    Public Sub StateChanged()

    End Sub

    ''' <summary>
    ''' Suspend or standby closes all windows, while resume events and failed suspend queries start
    ''' the desktop again. Each event is then written to the log, with the numeric value for states
    ''' without their own text.
    ''' </summary>
    Public Sub PowerBroadcast(PowerState As Subclass.PBT)
        Select Case PowerState
            Case Subclass.PBT.PBT_APMSUSPEND,
                 Subclass.PBT.PBT_APMSTANDBY

                MyApplication.CloseAll()
            Case Subclass.PBT.PBT_APMQUERYSUSPENDFAILED,
                 Subclass.PBT.PBT_APMQUERYSTANDBYFAILED,
                 Subclass.PBT.PBT_APMRESUMECRITICAL,
                 Subclass.PBT.PBT_APMRESUMESUSPEND,
                 Subclass.PBT.PBT_APMRESUMESTANDBY,
                 Subclass.PBT.PBT_APMRESUMEAUTOMATIC

                MyApplication.StartDesktop()
        End Select
        Dim s As String

        Select Case PowerState
            Case (Subclass.PBT.PBT_APMSUSPEND)
                s = "Status: SUSPEND"
            Case (Subclass.PBT.PBT_APMRESUMESUSPEND)
                s = "Status: RESUMESUSPEND"
            Case (Subclass.PBT.PBT_APMPOWERSTATUSCHANGE)
                s = "Status: POWERSTATUSCHANGE"
            Case Else
                s = "Status: " & PowerState
        End Select
        SchreibeLogBuch("PowerBroadcast", s, 0)
    End Sub

#End Region

    ''' <summary>
    ''' A forced end marks the application as ending without asking. Otherwise, App_ExitOK must
    ''' agree and then AskForEnd must confirm. On the way out, the window position is saved before
    ''' App_Exit and DoExit, and DoExit is called only from here.
    ''' </summary>
    Private Sub ProgrammEnde()
        'System herunterfahren?
        If ZwangsEnde Then
            MyApplication.AppEnding = True
        Else
            Dim Beenden As Boolean = MyApplication.App_ExitOK

            If Beenden Then
                Beenden = AskForEnd(PROG_ID, Me.Text)
            End If
            MyApplication.AppEnding = Beenden
        End If

        'Hauptprogramm beenden
        If MyApplication.AppEnding Then

            SaveWindowPos(PROG_ID, Me)

            MyApplication.App_Exit() 'Prüft nur, ob es ok ist
            MyApplication.DoExit(ZwangsEnde)  'Routine findet nur hier statt (wichtig)
        End If

    End Sub

    ''' <summary>
    ''' Ends the program as a forced end, sets Restarting and then starts the executable again with
    ''' "/Restart"; errors are ignored.
    ''' </summary>
    Private Sub ProgrammRestart()
        ZwangsEnde = True
        ProgrammEnde()

        'Neustart, sofern er gewünscht ist
        On Error Resume Next
        'Die Hauptroutine wird erst nach dem Restart aufgerufen
        MyApplication.Restarting = True

        'Das Programm wird neu gestartet
        Shell("""" & clsRtm.MakePath(App.Path, App.Exename & ".exe") & """ /Restart", AppWinStyle.NormalFocus)
    End Sub

    ''' <summary>
    ''' Shows the end dialog only when the ShowEndeDialog option is on; otherwise, ending is
    ''' confirmed.
    ''' </summary>
    Private Function AskForEnd(ProgID As String, AppName As String) As Boolean
        Dim Ret As Boolean
        Dim F As frmBeenden

        Ret = True
        If WSOptions.ShowEndeDialog Then
            F = New frmBeenden
            Ret = F.Go(ProgID, AppName)
            F = Nothing
        End If
        Return Ret
    End Function

    ''' <summary>
    ''' Shared click handler for menu entries and toolbar buttons. Items without a Tag are ignored.
    ''' Top-level items of the menu bar and entries with their own submenu are marked as root items,
    ''' which suppresses HauptVerteiler's messages about a missing ID or an unhandled command. The
    ''' Tag is split into ID, text and arguments for the dispatch.
    ''' </summary>
    Private Sub MenuClick(sender As Object, e As System.EventArgs)
        Dim MenuInput As Object
        Dim ProgID As StdProgIDs
        Dim String1 As String = Nothing
        Dim Args As Object = Nothing
        Dim FromMenuStrip As Boolean = False

        Dim MI As ToolStripItem = CType(sender, ToolStripItem)

        If MI.Tag Is Nothing Then Exit Sub

        MenuInput = MI.Tag
        If TypeOf (sender) Is ToolStripMenuItem Then
            Dim TMI As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            If TMI.Owner IsNot Nothing Then
                If TMI.Owner Is Me.Menuleiste Then FromMenuStrip = True
            End If
            If TMI.OwnerItem IsNot Nothing Then
                If TMI.DropDownItems.Count > 0 Then FromMenuStrip = True
            End If
            TMI = Nothing
        End If

        SplitMenuTag(MenuInput, ProgID, String1, Args)
        ' Übergabe des Ereignisses

        Dim HVEA As HauptVerteilerEventArgs = New HauptVerteilerEventArgs(
            ProgID,
            String1,
            Args,
            FromMenuStrip)

        HauptVerteiler(HVEA)
        MI = Nothing

    End Sub

    ''' <summary>
    ''' Creates a shortcut through the WSH COM library on the user's desktop, named after the
    ''' product name followed by " .lnk". It points to the running executable and uses the startup
    ''' folder as its working directory.
    ''' </summary>
    Private Sub CreateDesktopIcon()
        Dim shell As IWshRuntimeLibrary.WshShell = New IWshRuntimeLibrary.WshShell
        Dim shortcutPrg As String = MakePath(
                Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory),
                Application.ProductName & " .lnk")

        Dim currentProgramPrg As String = Application.ExecutablePath
        Dim myShortcut As IWshRuntimeLibrary.WshShortcut = shell.CreateShortcut(shortcutPrg)

        If myShortcut IsNot Nothing Then
            With myShortcut
                .Description = Application.ProductName & Application.ProductVersion & " starten"
                .TargetPath = currentProgramPrg
                .WorkingDirectory = Application.StartupPath
                .Save()
            End With
        End If

        shortcutPrg = Nothing
        currentProgramPrg = Nothing
        shell = Nothing
        myShortcut = Nothing
    End Sub

    ''' <summary>
    ''' Acts on the caption of the clicked entry. "ändern" lets the user pick a JPEG or bitmap,
    ''' replaces the background and stretches it. The old image is disposed only after the new one
    ''' is set, so the form never shows a disposed image.
    ''' </summary>
    Private Sub cms_Background_Items_Click(sender As Object, e As ToolStripItemClickedEventArgs)
        'Bild ändern
        BackgroundContextMenuStrip.Close()
        If e.ClickedItem.Text.Equals("ändern") Then
            Dim fileDialog As OpenFileDialog = New OpenFileDialog
            With fileDialog
                .CheckFileExists = True
                .CheckPathExists = True
                .Filter = "JPEG (*.jpg)|*.jpg|Bitmap (*.bmp)|*.bmp"
                .FilterIndex = 1
                .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
                .Multiselect = False
                .ShowReadOnly = True
                .SupportMultiDottedExtensions = True
                .Title = "Wählen Sie Ihr Hintergrundbild für die Anwendung aus"
                .ValidateNames = True
                .ShowDialog()
            End With

            ' A cancelled dialog leaves FileName empty, and in VB an empty string compares equal
            ' to Nothing.
            If fileDialog.FileName <> Nothing Then
                Dim oldImage As Image = Me.BackgroundImage
                Me.BackgroundImage = Image.FromFile(fileDialog.FileName)
                oldImage?.Dispose()
                Me.BackgroundImageLayout = ImageLayout.Stretch
            End If
            fileDialog = Nothing
        Else
            If e.ClickedItem.Text.Equals("nebeneinander") Then
                Me.BackgroundImageLayout = ImageLayout.Tile
            Else
                If e.ClickedItem.Text.Equals("zentriert") Then
                    Me.BackgroundImageLayout = ImageLayout.Center
                Else
                    If e.ClickedItem.Text.Equals("an Bildschirmgröße anpassen") Then
                        Me.BackgroundImageLayout = ImageLayout.Stretch
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub mnuWorkshop_GeladeneForms_Click(sender As Object, e As EventArgs) Handles mnuWorkshop_GeladeneForms.Click

    End Sub

    Private Sub mnuWorkshop_AktiveControls_Click(sender As Object, e As EventArgs) Handles mnuWorkshop_AktiveControls.Click

    End Sub

    ''' <summary>
    ''' A Windows shutdown turns the close into a forced end. If the application is not already
    ''' ending, a critical section cancels the close; otherwise ProgrammEnde runs, and the close is
    ''' cancelled when the user declined. When the application is already marked as ending, for
    ''' example through HauptVerteiler, the form closes without asking again.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ZwangsEnde = ZwangsEnde Or e.CloseReason = CloseReason.WindowsShutDown


        If Not (MyApplication.AppEnding Or e.Cancel) Then
            If MyApplication.CriticalSection Then
                e.Cancel = True
            Else
                'Laufende Arbeiten abschließen
                ProgrammEnde()
                If Not MyApplication.AppEnding Then e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works through the queued start objects once the window is visible.
    ''' </summary>
    Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        StartNext()
    End Sub

    ''' <summary>
    ''' Stores the state in the program item, then applies it to every matching item in each
    ''' MenuStrip, recursively, and to the buttons of each other ToolStrip directly on the main
    ''' form. MenuStrip derives from ToolStrip, so it has to be tested first. It does nothing before
    ''' ProgItems exists or without a main form.
    ''' </summary>
    Public Sub SetProgIDState(ProgID As Integer, State As WSStart.GUIStates)
        Dim ProgramItem As ProgItem
        Dim MStroptString As WSStart.StdProgIDs
        Dim ControlObj As Control

        If ProgItems Is Nothing Or WSStart.MainForm Is Nothing Then
            Exit Sub
        End If
        'Zentral
        If ProgItems.ContainsKey(ProgID) Then
            ProgramItem = CType(ProgItems.Item(ProgID), ProgItem)

            ProgramItem.Status = State
        End If
        'Statusleiste:
        For Each ControlObj In WSStart.MainForm.Controls
            If TypeOf (ControlObj) Is MenuStrip Then
                ChangeMenuState(CType(ControlObj, MenuStrip).Items, ProgID, State)
            ElseIf TypeOf (ControlObj) Is ToolStrip Then
                Dim TStrpB As ToolStripButton
                Dim TStrip As ToolStrip

                If CType(ControlObj, ToolStrip).Items.Count > 0 Then
                    TStrip = CType(ControlObj, ToolStrip)
                    For Each TStrp As ToolStripItem In TStrip.Items
                        Select Case True
                            Case TypeOf TStrp Is ToolStripButton
                                TStrpB = CType(TStrp, ToolStripButton)
                                Call SplitMenuTag(TStrpB.Tag, MStroptString, Nothing, Nothing)
                                If Val(MStroptString) = ProgID Then
                                    TStrpB.Enabled = (State And WSStart.GUIStates.GUIEnabled) <> 0
                                    If (State And WSStart.GUIStates.GUIChecked) <> 0 Then
                                        TStrpB.Checked = True
                                    Else
                                        TStrpB.Checked = False
                                    End If
                                    TStrpB.Visible = (State And WSStart.GUIStates.GUIVisible) <> 0
                                End If
                        End Select
                    Next TStrp
                    TStrip = Nothing
                End If
            ElseIf TypeOf (ControlObj) Is Button Then
                WSMsgBox("frmMain: SetProgIDState für Button muss noch gemacht werden.")
            End If
        Next ControlObj
    End Sub

    ''' <summary>
    ''' Each GUIStates bit sets one property, and separators are skipped. The method recurses into
    ''' every entry's submenu, even after a match, so all entries sharing the ID are updated.
    ''' </summary>
    Private Sub ChangeMenuState(Items As ToolStripItemCollection, ProgID As Integer, State As WSStart.GUIStates)
        Dim MStrpt As ToolStripItem
        Dim MStrpt2 As ToolStripMenuItem
        Dim MStroptString As WSStart.StdProgIDs

        If Items IsNot Nothing Then
            For Each MStrpt In Items
                If TypeOf (MStrpt) Is ToolStripSeparator Then

                Else
                    MStrpt2 = CType(MStrpt, ToolStripMenuItem)
                    Call SplitMenuTag(MStrpt2.Tag, MStroptString, Nothing, Nothing)
                    If MStroptString = ProgID Then
                        MStrpt2.Enabled = (State And WSStart.GUIStates.GUIEnabled) <> 0
                        MStrpt2.Checked = (State And WSStart.GUIStates.GUIChecked) <> 0
                        MStrpt2.Visible = (State And WSStart.GUIStates.GUIVisible) <> 0
                    End If
                    MStrpt2 = Nothing
                    ChangeMenuState(CType(MStrpt, ToolStripMenuItem).DropDownItems, ProgID, State)
                End If
            Next MStrpt
        End If
    End Sub


    ''' <summary>
    ''' Recomputes which File entries are enabled each time the File menu is clicked.
    ''' </summary>
    Private Sub mnuDatei_Click(sender As Object, e As EventArgs) Handles mnuDatei.Click
        SetStandardFileMenu()
    End Sub

    ''' <summary>
    ''' Remembers the last window state other than minimized in MainWinState.
    ''' </summary>
    Private Sub frmMain_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        If Me.WindowState = FormWindowState.Minimized Then
        Else
            MainWinState = Me.WindowState
        End If

    End Sub

    ''' <summary>
    ''' In the IDE only, double-clicking the menu bar ends the program.
    ''' </summary>
    Private Sub Menuleiste_DoubleClick(sender As Object, e As EventArgs) Handles Menuleiste.DoubleClick
        If WSStart.IstIde Then
            Dim HVEA As New HauptVerteilerEventArgs(StdProgIDs.FileEndProg, Nothing, Nothing, False)
            HauptVerteiler(HVEA)
        End If
    End Sub

    ''' <summary>
    ''' Toggles the check mark and the desktop panel and raises the matching application event; Init
    ''' calls it directly when DeskTopStatus is set.
    ''' </summary>
    Private Sub mnuFenster_Desktop_Click(sender As Object, e As EventArgs)
        With Me.mnuFenster_Desktop
            If .Checked Then
                .Checked = False
                Me.panDesktop.Visible = False
                MyApplication.OnCloseDesktop()
            Else
                .Checked = True
                MyApplication.OnOpenDesktop()
                Me.panDesktop.Visible = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Afterwards, SetProgIDState returns early instead of touching the program items.
    ''' </summary>
    Private Sub frmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ProgItems = Nothing
    End Sub

    ''' <summary>
    ''' The panel Tag is either "ID" or "ID:text", and only the part before the first colon counts.
    ''' "500:x" gives 500 and calls that program, while the spring panel's "-1" is ignored.
    ''' </summary>
    Private Sub PanelDoubleClick(sender As Object, e As EventArgs)
        Dim Inf As String
        Dim P As Integer
        Dim Obj As ToolStripStatusLabel = Nothing

        If TypeOf (sender) Is ToolStripStatusLabel Then Obj = CType(sender, ToolStripStatusLabel)

        If Obj IsNot Nothing Then
            If TypeOf (Obj.Tag) Is String Then
                Inf = CStr(Obj.Tag)
                P = InStr(Inf, ":")
                If P = 0 Then P = Len(Inf) + 1
                If Val(Strings.Left(Inf, P - 1)) <> -1 Then CallProgID(IntVal(Strings.Left(Inf, P - 1)))
            End If
        End If
    End Sub

    ''' <summary>
    ''' A right click shows a two-entry popup: the first entry shows a message, and the second
    ''' toggles the status bar through WinStatusState.
    ''' </summary>
    Private Sub PanelMouseDown(sender As Object, e As MouseEventArgs)
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            With Me.Statusleiste
                Select Case ShowPopupMenue(Statusleiste, -1, -1, 2, "x", {"#000&Konfigurieren", "&Ausblenden"})
                    Case 1
                        WSMsgBox("Jetzt konfigurieren")
                    Case 2
                        CallProgID(WSStart.StdProgIDs.WinStatusState)
                End Select
            End With
        End If
    End Sub

    ''' <summary>
    ''' When the last child closes, ActiveMdiChild is Nothing, so the TypeOf test fails and the
    ''' child items are removed.
    ''' </summary>
    Private Sub frmMain_MdiChildActivate(sender As Object, e As EventArgs) Handles Me.MdiChildActivate
        'Abfangen der Aktivierung eines Child-Fensters (Mono sendet den Kindern kein WM_MDIACTIVATE, das Subclass.WMHandler weiterleitet)
        If TypeOf ActiveMdiChild Is WSFormBase Then ChildActivate(DirectCast(ActiveMdiChild, WSFormBase)) Else ChildDeactivate(Nothing)
    End Sub
End Class
