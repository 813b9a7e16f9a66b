' Wraps a ToolStrip named Toolbar in a user control that is exposed to COM, and builds buttons,
' check buttons, radio-style button groups, combo boxes and separators from item descriptions.
' Every CreateToolbarItem overload except the raw ToolStripItem one ends in the WSToolbarItem
' overload. That overload tags each non-separator item with an ItemTag holding its ID, icon, args
' and group flag. ID lookups, click dispatch, icon refresh and combo handling all read that tag.
' Icon size lives in Toolbar.ImageScalingSize; changing it reloads every button image from the
' icon ID kept in Image.Tag and raises SizeChange. Right-clicks open either a size/hide/design
' menu or a menu whose entries the host supplies through GetContextMenu.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms

    ''' <summary>
    ''' Eine Toolbar mit einfacher Anwendung
    ''' </summary>
    ''' <remarks></remarks>
<Microsoft.VisualBasic.ComClass(wsToolbar.ClassId, wsToolbar.InterfaceId, wsToolbar.EventsId)> _
Partial Public Class wsToolbar

#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "2fd81726-146b-4d99-838c-8ec10bee3dcf"
    Public Const InterfaceId As String = "708f7215-2d04-4d21-8fe5-4315bca4bcec"
    Public Const EventsId As String = "03796849-0d72-4080-b049-a8fe6038a17f"

    ''' <summary>
    ''' Resource identifier handed to ComRegistration.RegisterControl when the class is registered
    ''' for COM.
    ''' </summary>
    Private Const BITMAPID As Integer = 101

    'Buttongroups
    Private ButtonGroups() As ArrayList

    ''' <summary>
    ''' Gates two things: cycling the icon size on double-click, and the built-in size menu on
    ''' right-click. When False, a right-click on the strip goes to the host's context menu instead.
    ''' </summary>
    Private mUseDoubleClickIconSize As Boolean = False
    ''' <summary>
    ''' Decides what the first entry of the size menu does: when False it calls
    ''' WSStart.CallProgID(77), when True it raises Ausblenden so the host handles it.
    ''' </summary>
    Private mInsideVB6 As Boolean = False
    ''' <summary>
    ''' When True, the size menu gets a separator and an extra entry that calls clsRtm.ChangeDesign.
    ''' </summary>
    Private mAllowDesignChange As Boolean = False
    ''' <summary>
    ''' Set only while a double-click resize runs, so wsToolbar_SizeChanged does not raise a second
    ''' SizeChange on top of the one from UpdateToolStripSize.
    ''' </summary>
    Private mNoSizeEvent As Boolean
    ''' <summary>
    ''' Zero-based index of the last item that raised ItemClicked, or -1 before any click; only
    ''' ItemClickedIntern writes it.
    ''' </summary>
    Private mLastItemClicked As Integer = -1
    ''' <summary>
    ''' One tooltip for the whole strip, created in the constructor; button hover handlers switch it
    ''' off and on so it does not overlap a button's own tooltip.
    ''' </summary>
    Private ReadOnly ToolTip As ToolTip
    ''' <summary>
    ''' Text for the strip tooltip; ToolbarTooltipEnabled reads it each time the tooltip is switched
    ''' on.
    ''' </summary>
    Private mTooltipText As String
#End Region

#Region "Interop-Stuff (nicht berühren !!!) ;)))"
    ' A creatable COM class must have a Public Sub New() 
    ' with no parameters, otherwise, the class will not be 
    ' registered in the COM registry and cannot be created 
    ' via CreateObject.

    ' The class is specified as a ComClass in the attributes 
    ' above. ComClass is better than the older Interop features 
    ' because you can specify GUIDs, method names, and you can
    ' control which interfaces are exposed to COM.
#End Region


#Region "Atributes"

    ''' <summary>
    ''' Called by COM registration of the assembly; hidden from the editor's member lists.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)> _
    <System.Runtime.InteropServices.ComRegisterFunction()> _
    Private Overloads Shared Sub Register(ByVal t As Type)
        ComRegistration.RegisterControl(t, BITMAPID)
    End Sub

    ''' <summary>
    ''' Counterpart of Register, called when the assembly is unregistered from COM.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)> _
    <System.Runtime.InteropServices.ComUnregisterFunction()> _
    Private Overloads Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub

#End Region


#Region "Interop UserControl Template (nicht berühren!!!)"
#Region "Common Properties"
    ''' <summary>
    ''' Redeclared with Shadows so the property is declared on this class and appears on its
    ''' ComClass interface; it only forwards to the base.
    ''' </summary>
    Public Shadows Property Visible() As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Visible = Value
        End Set
    End Property

    Public Shadows Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' COM clients pass colors as OLE color integers; the value is converted to and from the base
    ''' ForeColor on every access.
    ''' </summary>
    Public Property ForegroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(ByVal Value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(Value)
        End Set
    End Property

    ''' <summary>
    ''' Same OLE color conversion as ForegroundColor, applied to BackColor.
    ''' </summary>
    Public Property BackgroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(ByVal Value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(Value)
        End Set
    End Property

    ''' <summary>
    ''' The getter always returns Nothing. The setter shows an information box for any non-null
    ''' image and then clears the base image either way.
    ''' </summary>
    Public Overrides Property BackgroundImage() As Image
        Get
            Return Nothing
        End Get
        Set(ByVal value As Image)
            If value IsNot Nothing Then
                MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If

            MyBase.BackgroundImage = Nothing
        End Set
    End Property
#End Region

#Region "Common Methods"
    ''' <summary>
    ''' Only forwards to the base, so Refresh is declared on this class for COM callers.
    ''' </summary>
    Public Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub
#End Region

#Region "Common Focus/Validation Handling"
    ''' <summary>
    ''' Parameterless event for COM hosts; it hides the base Click, which carries sender and
    ''' EventArgs.
    ''' </summary>
    Public Shadows Event Click()
    Public Event DblClick()

    ''' <summary>
    ''' Turns the base Click into the parameterless COM event.
    ''' </summary>
    Private Sub InteropUserControl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Click
        RaiseEvent Click()
    End Sub
    ''' <summary>
    ''' Double-clicks on the control itself raise DblClick here; Toolbar_DoubleClick also raises
    ''' DblClick, but only after it has resized the icons.
    ''' </summary>
    Private Sub InteropUserControl_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DoubleClick
        RaiseEvent DblClick()
    End Sub
    ''' <summary>
    ''' Lets the helper restore focus handling when the host activates and then deactivates the
    ''' control before it ever gets focus.
    ''' </summary>
    Private Sub UserControl_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.LostFocus
        ' This occurs when the container that is hosting the UserControl performs a UIActivate call followed directly 
        ' by a UIDeactivate call, without ever giving the focus to the newly activated control.

        ActiveXControlHelpers.HandleFocus(Me)
    End Sub
    ''' <summary>
    ''' Order matters here. InitializeComponent must run first because the IconSize setter reads
    ''' Toolbar, and ToolTip must exist before any tooltip setter runs. The DesignChanged
    ''' subscription is to a shared event, so it keeps this instance referenced until
    ''' wsToolbar_DisposeWS removes it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'Toolbar
        ToolTip = New ToolTip
        ' If Toolbar has no items yet, the setter only sets ImageScalingSize to 32 by 32 and
        ' raises SizeChange.
        IconSize = wsIcons.eIconSizes.X32
        Me.OnCreateControl()

        ' On a design change the handler reloads every item's icon from the icon ID stored in its
        ' tag.
        AddHandler wsIcons.DesignChanged, AddressOf DesignChanged
    End Sub

    ''' <summary>
    ''' Turns raw window messages into Enter events, because a COM host does not deliver them the
    ''' way a WinForms form does. It also disposes the control when its window is destroyed. Every
    ''' message still reaches the base WndProc afterwards.
    ''' </summary>
    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overloads Overrides Sub WndProc(ByRef m As Message)
        ' Handle notifications that the control has been entered.
        Const WM_SETFOCUS As Integer = &H7
        ' A parent-notify message with wParam 513 or 516 (left or right button down) means a child
        ' window was clicked.
        Const WM_PARENTNOTIFY As Integer = &H210
        Const WM_DESTROY As Integer = &H2

        ' Focus came straight to the control's own window.
        If m.Msg = WM_SETFOCUS Then
            OnEnter(New EventArgs)
        ElseIf m.Msg = WM_PARENTNOTIFY AndAlso (m.WParam.ToInt32() = 513 OrElse m.WParam.ToInt32() = 516) Then
            ' The check keeps Enter from firing again when focus already sits inside the control.
            If Not ContainsFocus Then
                OnEnter(New EventArgs)
            End If
        ElseIf m.Msg = WM_DESTROY Then
            ' The guard skips Dispose when disposal is already under way, so destruction during
            ' Dispose does not start a second one.
            If Not IsDisposed AndAlso Not Disposing Then
                MyBase.Dispose()
            End If
        End If

        ' Always forwarded so default processing still runs after the notifications above.
        MyBase.WndProc(m)
    End Sub
    ''' <summary>
    ''' Each child control added gets ValidationHandler wired up, so leaving a child can trigger the
    ''' control's own Leave and validation.
    ''' </summary>
    Private Sub InteropUserControl_ControlAdded(ByVal sender As Object, ByVal e As ControlEventArgs) Handles Me.ControlAdded
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
    End Sub
    ''' <summary>
    ''' Runs only once focus has left the whole control. It raises Leave and, if CausesValidation is
    ''' set, Validating. When Validating is cancelled and a child is active, focus goes back to that
    ''' child. Otherwise Validated is raised, even when a cancel had no active child to return to.
    ''' </summary>
    Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As EventArgs)
        If Not ContainsFocus Then
            OnLeave(e)

            If CausesValidation Then
                Dim args As New CancelEventArgs()
                OnValidating(args)

                If args.Cancel AndAlso Me.ActiveControl IsNot Nothing Then
                    Me.ActiveControl.Focus()
                Else
                    OnValidated(e)
                End If
            End If
        End If
    End Sub
#End Region
#End Region

#Region "Hole Buttons"

    'Zusätzliche Events
    Public Event _
                 ItemClicked(ByVal ItemIndex As Integer _
                           , ByVal ID As Integer _
                           , ByVal Args As String)
    ''' <summary>
    ''' Raised for each TextChanged of a combo box that carries an ItemTag, with the combo's ID and
    ''' its current text.
    ''' </summary>
    Public Event _
                ComboBoxTextChanged(ID As Integer _
                                  , Value As String)
    ''' <summary>
    ''' Raised after a combo's selection changes; sender is the ToolStripComboBox itself.
    ''' </summary>
    Public Event _
                ComboBoxIndexChanged(sender As Object)
    Public Event _
                ComboBoxLostFocus(sender As Object _
                                , e As EventArgs)
    ''' <summary>
    ''' IconHeight is ImageScalingSize.Height and ToolbarHeight is Toolbar.Height at the moment of
    ''' raising.
    ''' </summary>
    Public Event _
                 SizeChange(IconHeight As Integer _
                          , ToolbarHeight As Integer)
    ''' <summary>
    ''' Raised only after the user picks an icon size from the built-in right-click menu.
    ''' </summary>
    Public Event _
                 MouseDownRight()
    ''' <summary>
    ''' The host fills Items by reference with menu entries separated by "|". ID is -1 when the
    ''' right-click was not on a tagged button. Leaving Items empty means no menu is shown.
    ''' </summary>
    Public Event _
                 GetContextMenu(ID As Integer _
                              , ByRef Items As String)
    ''' <summary>
    ''' Raised only when ShowPopupMenue returns a value above -1; Item is that returned value,
    ''' unchanged.
    ''' </summary>
    Public Event _
                ContextMenuItemClicked(ID As Integer _
                                     , Item As Integer)
    'Für VB6: Hole diese Toolbar aus!
    Public Event _
                Ausblenden()


#Region "Properties"
    ''' <summary>
    ''' True, wenn die Toolbar eine Aktion ausführt.
    ''' </summary>
    ''' <remarks>Aufpassen: <c>(True oder False)</c></remarks>
    Public ReadOnly Property IsWorking() As Boolean
        Get
            ' Reports whether wsIcons currently holds any icons; it does not look at this
            ' toolbar's items.
            Return wsIcons.IconsCount > 0
        End Get
    End Property

    ''' <summary>
    ''' Wenn TRUE, handelt es sich um die VB6-Version
    ''' </summary>
    <Browsable(True)> _
    Public Property InsideVB6() As Boolean
        Get
            Return mInsideVB6
        End Get
        Set(ByVal Value As Boolean)
            mInsideVB6 = Value
        End Set
    End Property
    ''' <summary>
    ''' Der aktivierte Tooltip-Text.
    ''' </summary>
    ''' <remarks> </remarks>
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Property ToolTipText As String
        Get
            Return mTooltipText
        End Get
        Set(value As String)
            ' Assigning the text also turns the tooltip on, so the new text shows at once.
            mTooltipText = value
            ToolbarTooltipEnabled = True
        End Set
    End Property

    ''' <summary>
    ''' The obsolete flag is only a warning here; the property is a plain alias of ToolTipText.
    ''' </summary>
    <System.Obsolete("Nur für VB6!", False)> _
    Public Property ToolTipTextVB6() As String
        Get
            Return ToolTipText
        End Get
        Set(value As String)
            ToolTipText = value
        End Set
    End Property

    ''' <summary>
    ''' Aktiviert oder deaktiviert die Anzeige des Tooltips der Toolbar.
    ''' </summary>
    ''' <remarks>INTERN!</remarks>
    Private WriteOnly Property ToolbarTooltipEnabled() As Boolean
        Set(value As Boolean)
            ' Passing Nothing to SetToolTip removes the tooltip from the strip; True brings back
            ' the stored text.
            ToolTip.SetToolTip(Toolbar, If(value, mTooltipText, Nothing))
        End Set
    End Property


    ''' <summary>
    '''     Die Größe der Icons in der Toolbar.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property IconSize() As wsIcons.eIconSizes
        Get
            ' eIconSizes values are used directly as pixel sizes, so the height of the scaling
            ' size reads back as the enum value.
            Return CType(Toolbar.ImageScalingSize.Height, wsIcons.eIconSizes)
        End Get
        Set(ByVal Value As wsIcons.eIconSizes)
            ' With items present, every button image must be reloaded at the new size. Passing
            ' DEFAULT here therefore steps through the size cycle in UpdateToolStripSize instead
            ' of setting a fixed size. With no items, only the scaling size changes. Both branches
            ' raise SizeChange.
            If Toolbar.Items.Count > 0 Then
                UpdateToolStripSize(Value)
            Else
                Toolbar.ImageScalingSize = New System.Drawing.Size(CInt(Value), CInt(Value))
                RaiseSizeChangeEvent()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Reloads every item's icon after a design change, using the IconID kept in either tag type.
    ''' ItemChangeIcon leaves items that are not ToolStripButtons unchanged.
    ''' </summary>
    Private Sub DesignChanged()
        Dim i As Integer
        Dim ID As Integer

        For i = 0 To Toolbar.Items.Count - 1
            If TypeOf Toolbar.Items(i).Tag Is WSMenuTagObject Then
                ID = CType(Toolbar.Items(i).Tag, WSMenuTagObject).IconID
            ElseIf TypeOf Toolbar.Items(i).Tag Is ItemTag Then
                ID = CType(Toolbar.Items(i).Tag, ItemTag).IconID
            End If

            ' ItemChangeIcon takes a one-based index, so the zero-based loop counter is raised by
            ' one.
            ItemChangeIcon(i + 1, CType(ID, wsIcons.eIcons))
        Next
    End Sub

    ''' <summary>
    ''' Raised ein SizeChange-Event über die größe des Controls und der icons.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RaiseSizeChangeEvent()
        ' Both values are read live, so the event reports the state after any resize that came
        ' before it.
        RaiseEvent SizeChange(Toolbar.ImageScalingSize.Height, Toolbar.Height)
    End Sub

#End Region

#Region "Toolbar Funktionen"

    ''' <summary>
    ''' Gibt den Handle (ID) der Toolbar zurück.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function hWnd() As Integer
        ' The value comes from GetHashCode, not from the control's Handle property.
        Return GetHashCode()
    End Function
    ''' <summary>
    '''     Gibt die Anzahl der Icons zurück.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ItemsCount() As Integer
        ' The count includes separators and combo boxes, and equals the highest valid index for
        ' the one-based Item members.
        Return Toolbar.Items.Count
    End Function

    ''' <summary>
    ''' Entfernt alle Items aus der Toolbar.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        ' Only the ToolStrip items are removed; the ButtonGroups lists keep their entries.
        Toolbar.Items.Clear()
    End Sub

    ''' <summary>
    ''' Entfent ein Item aus der Toolbar.
    ''' </summary>
    ''' <param name="Item"></param>
    ''' <remarks></remarks>
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Sub RemoveItem(ByVal Item As ToolStripItem)
        ' Used for items added through the raw ToolStripItem overload or fetched from
        ' ToolbarButton.
        Toolbar.Items.Remove(Item)
    End Sub

    ''' <summary>
    ''' Entfernt ein Item per Key
    ''' </summary>
    ''' <param name="Key"></param>
    ''' <remarks></remarks>
    Public Sub RemoveItemByKey(ByVal Key As String)
        ' Key is matched against ToolStripItem.Name.
        Toolbar.Items.RemoveByKey(Key)
    End Sub
    ''' <summary>
    ''' Entfernt ein Item per Index.
    ''' </summary>
    ''' <param name="Index">Item-Index</param>
    ''' <remarks></remarks>
    Public Sub RemoveItemByIndex(ByVal Index As Integer)
        ' Unlike ItemEnabled, ItemVisible and the other index members, this takes a zero-based
        ' index.
        Toolbar.Items.RemoveAt(Index)
    End Sub
    ''' <summary>
    ''' Erzeugt einen ToolBarButton.
    ''' </summary>
    ''' <param name="Item"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Function CreateToolbarItem(ByVal Item As ToolStripItem) As Integer
        ' Adds the item as it is and returns its zero-based index. The item gets no ItemTag, so ID
        ' lookups and click events pass over it.
        Return Toolbar.Items.Add(Item)
    End Function
    ''' <summary>
    ''' Erstellt ein Item des angegebenen Stils.
    ''' </summary>
    ''' <param name="Style"></param>
    ''' <remarks></remarks>
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Sub CreateToolbarItem(ByVal Style As eItemStyle)
        ' Creates an item with ID 0 and the DEFAULT icon, enabled, not pressed and visible.
        CreateToolbarItem(Style, 0, wsIcons.eIcons.DEFAULT, Nothing, Nothing, True, False, True)
    End Sub


    ''' <summary>
    ''' Zeigt eine Test-Meldung an (nur für VB6).
    ''' </summary>
    ''' <remarks></remarks>
    <Obsolete("Sub nur für VB6!", True)> _
    Public Sub TestSub()
        ' Marked obsolete as an error, so .NET code that calls it does not compile.
        clsRtm.WSMsgBox("Test")
    End Sub

    ''' <summary>
    '''     Erstellt ein Item per WSToolbarItem-Objekt.
    ''' </summary>
    ''' <param name="Item"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Function CreateToolbarItem(ByVal Item As WSToolbarItem) As Integer

        ' Static locals live per instance in an instance method, so this flag survives between
        ' calls. Consecutive tbrButtonGroup items join one group, and any other style ends it.
        ' Example: styles Group, Group, Separator, Group give ButtonGroups(0) with two buttons and
        ' ButtonGroups(1) with one.
        Static GroupButtonStarted As Boolean
        Dim NewButton As ToolStripItem = Nothing
        Dim NewToolbarButton As ToolStripButton
        Dim NewComboBox As ToolStripComboBox
        Dim Index As Integer
        ' Stays Nothing; the real image is set later by ButtonChangeIcon.
        Dim Bmp As Image = Nothing
        ' Becomes True when a button is added to an empty strip, so the first button raises
        ' SizeChange at the end.
        Dim SmallToolbar As Boolean

        Select Case Item.Style
            Case eItemStyle.tbrDefault, eItemStyle.tbrCheck, eItemStyle.tbrButtonGroup
                ' Font size keeps the default unless ButtonTextSize is above zero; bold is added
                ' or removed according to ButtonTextBold. The Args tag set here is replaced by an
                ' ItemTag once the item is added.
                NewToolbarButton = New ToolStripButton(Nothing, Bmp, Nothing) With {.Text = Item.Text _
                                 , .DisplayStyle = Item.DisplayStyle _
                                 , .ToolTipText = Item.Tooltiptext _
                                 , .Enabled = Item.Enabled _
                                 , .Checked = Item.Pressed _
                                 , .Visible = Item.Visible _
                                 , .Tag = Item.Args _
                                 , .DoubleClickEnabled = True _
                                 , .Font = New Font(.Font.FontFamily _
                                                  , If(Item.ButtonTextSize > 0, Item.ButtonTextSize, .Font.Size) _
                                                  , If(Item.ButtonTextBold, .Font.Style Or FontStyle.Bold, .Font.Style And Not FontStyle.Bold)) _
                }
                With NewToolbarButton
                    ' Text-only buttons are centered.
                    If .DisplayStyle = ToolStripItemDisplayStyle.Text Then
                        .TextAlign = ContentAlignment.MiddleCenter
                    End If

                    ' DoubleClick goes to a no-op handler. A right mouse-down opens the host
                    ' context menu. Hover and leave switch the strip tooltip off and on.
                    AddHandler .DoubleClick, AddressOf ButtonDoubleClick
                    AddHandler .MouseDown, AddressOf ButtonMouseDown
                    AddHandler .MouseHover, AddressOf ButtonMouseHover
                    AddHandler .MouseLeave, AddressOf ButtonMouseLeave

                    Select Case Item.Style
                        Case eItemStyle.tbrDefault

                        ' CheckOnClick toggles the state. CheckedChanged then raises ItemClicked,
                        ' and Toolbar_ItemClicked skips CheckOnClick buttons, so one click gives
                        ' one event.
                        Case eItemStyle.tbrCheck
                            .CheckOnClick = True
                            AddHandler .CheckedChanged, AddressOf ItemCheckedChanged

                        ' The first button of a run appends a new empty list to ButtonGroups;
                        ' later buttons of the run go into that same last list.
                        Case eItemStyle.tbrButtonGroup
                            If Not GroupButtonStarted Then
                                If clsRtm.IsBound(ButtonGroups) Then
                                    ReDim Preserve ButtonGroups(UBound(ButtonGroups) + 1)
                                Else
                                    ReDim ButtonGroups(0)
                                End If
                                ButtonGroups(UBound(ButtonGroups)) = New ArrayList
                            End If

                            ' Group buttons do not toggle on click. GroupButtonClick only checks
                            ' them, and GroupButtonCheckChanged unchecks the rest of the group.
                            AddHandler .Click, AddressOf GroupButtonClick
                            AddHandler .CheckedChanged, AddressOf GroupButtonCheckChanged
                            With ButtonGroups(UBound(ButtonGroups))
                                .Add(NewToolbarButton)
                            End With
                            GroupButtonStarted = True
                    End Select

                    'Change bitmaps
                    If Toolbar.Items.Count = 0 Then SmallToolbar = True
                    ' The icon is loaded at the current IconSize.
                    ButtonChangeIcon(NewToolbarButton, Item.Icon)
                End With
                NewButton = NewToolbarButton
            ' DropDownList limits the user to picking from the list; text and selection changes
            ' are forwarded as events.
            Case eItemStyle.tbrComboBox
                NewComboBox = New ToolStripComboBox
                With NewComboBox
                    .ToolTipText = Item.Tooltiptext
                    .Enabled = Item.Enabled
                    .Visible = Item.Visible
                    .Tag = Item.Args
                    .DropDownStyle = ComboBoxStyle.DropDownList
                    AddHandler .TextChanged, AddressOf ComboBoxTextChange
                    AddHandler .SelectedIndexChanged, AddressOf ComboBoxIndexChange
                End With
                NewButton = NewComboBox
            Case eItemStyle.tbrSeparator
                ' Separators get no ItemTag, so ItemID returns 0 for them and lookups by ID skip
                ' them.
                NewButton = New ToolStripSeparator
        End Select

        If Not Item Is Nothing Then
            ' Index is zero-based, while ItemClicked later reports positions one-based.
            Index = Toolbar.Items.Add(NewButton)
            If Not Item.Style = eItemStyle.tbrSeparator Then
                ' Every tagged item raises events (RaiseClickevent True). The icon is stored as an
                ' integer for later reloads, and the group flag lets Toolbar_ItemClicked skip
                ' group buttons.
                Toolbar.Items(Index).Tag = New ItemTag(True _
                                                      , Item.ID _
                                                      , CInt(Item.Icon) _
                                                      , Item.Args _
                                                      , Item.Style = eItemStyle.tbrButtonGroup)
            End If

        End If

        ' Any style other than tbrButtonGroup ends the current group, so the next group button
        ' starts a new list.
        If Not Item.Style = eItemStyle.tbrButtonGroup Then
            GroupButtonStarted = False
        End If

        ' Lets the host react to the strip's height after its first button appears.
        If SmallToolbar Then RaiseSizeChangeEvent()

        ' Zero-based position of the new item.
        Return Index

    End Function

    ''' <summary>
    ''' Blendet den Tooltip der Toolbar aus, wenn die Maus über dem Item hovert.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonMouseHover(sender As Object, e As EventArgs)
        ' Hides the strip tooltip while a button is hovered so only the button's own tooltip
        ' shows.
        ToolbarTooltipEnabled = False
    End Sub

    ''' <summary>
    ''' Setzt das ToolTipp normal, wenn die Maus das Item verlässt.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonMouseLeave(sender As Object, e As EventArgs)
        ' Restores the strip tooltip with the stored text.
        ToolbarTooltipEnabled = True
    End Sub

    ''' <summary>
    ''' A right mouse-down on a button opens the host menu with that button's ID.
    ''' </summary>
    Private Sub ButtonMouseDown(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            PopUpMenu(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Erstellt einen ToolbarButton.
    ''' </summary>
    ''' <param name="Style"></param>
    ''' <param name="ID"></param>
    ''' <param name="Icon"></param>
    ''' <param name="Tooltiptext"></param>
    ''' <param name="Args"></param>
    ''' <param name="Enabled"></param>
    ''' <param name="Pressed">Gedrückter Zustand (für den Style tbrCheck).</param>
    ''' <param name="Visible"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Function CreateToolbarItem(ByVal Style As eItemStyle, _
                                      ByVal ID As Integer, _
                                      ByVal Icon As wsIcons.eIcons, _
                                      Optional ByVal Tooltiptext As String = Nothing, _
                                      Optional ByVal Args As String = Nothing, _
                                      Optional ByVal Enabled As Boolean = True, _
                                      Optional ByVal Pressed As Boolean = False, _
                                      Optional ByVal Visible As Boolean = True) As Integer

        ' Only the given values are set; DisplayStyle, Text, ButtonTextSize and ButtonTextBold
        ' keep whatever WSToolbarItem starts with.
        Dim NewItem As New WSToolbarItem

        With NewItem
            .Style = Style
            .ID = ID
            .Icon = Icon
            .Tooltiptext = Tooltiptext
            .Args = Args
            .Enabled = Enabled
            .Pressed = Pressed
            .Visible = Visible
        End With

        Return CreateToolbarItem(NewItem)

    End Function
    Private Sub ButtonDoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Does nothing; it only has to exist for the AddHandler in CreateToolbarItem.
        Exit Sub
    End Sub

    Private Sub ItemCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Also fires when Checked is set in code, for example through ItemChecked, so such changes
        ' raise ItemClicked too.
        ItemClickedIntern(CType(sender, ToolStripItem))
    End Sub

    Private Sub ComboBoxTextChange(ByVal sender As Object, ByVal e As EventArgs)
        ' Forwards to the method that raises ComboBoxTextChanged with the combo's ID.
        ComboBoxTextChangeIntern(CType(sender, ToolStripItem))
    End Sub

    Private Sub ComboBoxIndexChange(ByVal sender As Object, ByVal e As EventArgs)
        ' Forwards to the method that syncs the index and raises ComboBoxIndexChanged.
        ComboBoxIndexChangeIntern(CType(sender, ToolStripItem))
    End Sub

    ''' <summary>
    ''' Gibt einen ToolbarButton mit der abgefragten ID zurück.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Runtime.InteropServices.ComVisible(False)> _
    Default Public ReadOnly Property ToolbarButton(ByVal ID As Integer) As ToolStripButton
        Get
            ' Returns the first item whose ItemTag ID matches, so with duplicate IDs the earliest
            ' one wins. If no item matches, the result is Nothing. If the match is a combo box,
            ' the cast throws InvalidCastException.
            For Each Button As ToolStripItem In Toolbar.Items
                If Not Button.Tag Is Nothing Then
                    If TypeOf Button.Tag Is ItemTag Then
                        With CType(Button.Tag, ItemTag)
                            If .ID = ID Then
                                Return CType(Button, ToolStripButton)
                            End If
                        End With
                    End If
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Fügt Daten in die Drop-Down-Liste ein.
    ''' </summary>
    ''' <param name="ID"></param>
    ''' <param name="Items"></param>
    ''' <param name="DefaultObj"></param>
    ''' <remarks></remarks>
    Public Sub AddComboBoxItemList(ByVal ID As Integer, ByVal Items() As Object, Optional ByVal DefaultObj As Object = Nothing)
        ' Unlike the other combo members, there is no early exit, so every item with this ID gets
        ' the entries. New entries are appended to the existing ones. DefaultObj is then assigned
        ' as SelectedItem.
        With Toolbar
            For Each Button As ToolStripItem In .Items
                If Not Button.Tag Is Nothing Then
                    If TypeOf Button.Tag Is ItemTag Then
                        With CType(Button.Tag, ItemTag)
                            If .ID = ID Then
                                CType(Button, ToolStripComboBox).Items.AddRange(Items)
                                If DefaultObj IsNot Nothing Then
                                    CType(Button, ToolStripComboBox).SelectedItem = DefaultObj
                                End If
                            End If
                        End With
                    End If
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Gibt die ID für das gesuchte Item zurück.
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ItemID(ByVal Index As Integer) As Integer
        Get
            ' Takes a one-based index. Any exception, such as an index out of range or a tag that
            ' is not an ItemTag, is swallowed and the getter returns 0. A separator also gives 0
            ' because its tag is Nothing.
            Dim obj As Object

            Try
                obj = Toolbar.Items(Index - 1).Tag
                If obj IsNot Nothing Then
                    Return CType(obj, ItemTag).ID
                End If
            Catch ex As Exception

            End Try
        End Get
    End Property

    ''' <summary>
    ''' Zeigt den Status des Elements an (aktiviert/deaktiviert).
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Runtime.InteropServices.ComVisible(True)> _
    Public Property ItemEnabled(ByVal Index As Integer) As Boolean
        Get
            ' Takes a one-based index and casts to ToolStripButton, so a combo box or separator at
            ' that index throws InvalidCastException.
            Return CType(Toolbar.Items(Index - 1), ToolStripButton).Enabled
        End Get
        Set(value As Boolean)
            CType(Toolbar.Items(Index - 1), ToolStripButton).Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Zeigt an, ob der Element gedrückt oder nicht gedrückt sind.
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Runtime.InteropServices.ComVisible(True)> _
    Public Property ItemChecked(ByVal Index As Integer) As Boolean
        Get
            ' Setting Checked here raises CheckedChanged, so check and group buttons also raise
            ' ItemClicked.
            Return CType(Toolbar.Items(Index - 1), ToolStripButton).Checked
        End Get
        Set(value As Boolean)
            CType(Toolbar.Items(Index - 1), ToolStripButton).Checked = value
        End Set
    End Property
    ''' <summary>
    ''' Ändert das Toolbarbutton-Tooltip-Text.
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <param name="TooltipText"></param>
    ''' <remarks></remarks>
    Public Sub ItemChangeTooltipText(ByVal Index As Integer, ByVal TooltipText As String)
        ' Items(Index - 1) throws for an index out of range before the null check is reached.
        Dim Item As ToolStripItem = Toolbar.Items(Index - 1)
        If Item IsNot Nothing Then
            Item.ToolTipText = TooltipText
        End If
    End Sub
    ''' <summary>
    ''' Geben an den Statum der Elemente an (gesehen/umgesehen).
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Runtime.InteropServices.ComVisible(True)> _
    Public Property ItemVisible(ByVal Index As Integer) As Boolean
        Get
            ' Works for every item type, because Visible is defined on ToolStripItem.
            Return Toolbar.Items(Index - 1).Visible
        End Get
        Set(value As Boolean)
            Toolbar.Items(Index - 1).Visible = value
        End Set
    End Property
    ''' <summary>
    ''' Ändert das Bild für ein Element.
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <param name="NewIcon"></param>
    ''' <remarks></remarks>
    Public Sub ItemChangeIcon(ByVal Index As Integer, ByVal NewIcon As wsIcons.eIcons)

        ' One-based index; items that are not ToolStripButtons keep their current image.
        Dim Item As ToolStripItem = Toolbar.Items(Index - 1)
        If Item IsNot Nothing Then
            If TypeOf Item Is ToolStripButton Then
                ButtonChangeIcon(CType(Item, ToolStripButton), NewIcon)
            End If
        End If

    End Sub

    ''' <summary>
    ''' NOICON clears the image; any other icon is loaded at the current IconSize. The icon enum is
    ''' kept in Image.Tag so UpdateToolStripSize can load the same icon at another size. No tag is
    ''' stored when no image results.
    ''' </summary>
    Private Sub ButtonChangeIcon(ByVal Button As ToolStripButton, ByVal NewIcon As wsIcons.eIcons)

        If Button Is Nothing Then Exit Sub
        With Button
            If Not NewIcon = wsIcons.eIcons.NOICON Then
                .Image = wsIcons.GetImageIcon(NewIcon, IconSize)
            Else
                .Image = Nothing
            End If
            If Not .Image Is Nothing Then
                .Image.Tag = NewIcon
            End If
        End With

    End Sub


#End Region

#Region "Elemente drücken"

    ''' <summary>
    ''' Only ever checks, never unchecks. Clicking a group button that is already checked therefore
    ''' changes nothing and raises no event.
    ''' </summary>
    Private Sub GroupButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim Button As ToolStripButton = CType(sender, ToolStripButton)
        If Not Button.Checked Then Button.Checked = True
    End Sub

    ''' <summary>
    ''' Busy stops re-entry: setting Checked on the other buttons raises their CheckedChanged, which
    ''' returns at once. Example: group A, B, C with A checked; clicking B checks it, sets A and C
    ''' to False, and raises ItemClicked only for B. Unchecking a button in code instead sets every
    ''' other button in its group to checked.
    ''' </summary>
    Private Sub GroupButtonCheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        Static Busy As Boolean
        Dim OtherButton As ToolStripButton
        Dim Button As ToolStripButton
        Dim i As Integer

        If Not Busy Then
            Busy = True
            Button = CType(sender, ToolStripButton)
            ' Searches every group for the one holding the sender; a button belongs to exactly one
            ' group.
            For i = 0 To UBound(ButtonGroups)
                If ButtonGroups(i).Contains(Button) Then
                    For Each OtherButton In ButtonGroups(i)
                        If Not OtherButton Is Button Then
                            OtherButton.Checked = Not Button.Checked
                        End If
                    Next
                    Exit For
                End If
            Next
            ' Raised once, for the button whose state changed first, after the others in its group
            ' have been updated.
            ItemClickedIntern(Button)
            Busy = False
        End If
    End Sub

#End Region

#Region "DblClick-Code (IconSize Change)"

    ''' <summary>
    ''' Erlaubt das Ändern des Designs über das Kontextmenü.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(True)> _
    Public Property AllowDesignChange() As Boolean
        Get
            Return mAllowDesignChange
        End Get
        Set(ByVal Value As Boolean)
            mAllowDesignChange = Value
        End Set
    End Property
    ''' <summary>
    ''' Gibt die Erlaubnis zur Änderung der Icongröße per Mausklick.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(True)> _
    Public Property UseDoubleClickIconSize() As Boolean
        Get
            Return mUseDoubleClickIconSize
        End Get
        Set(ByVal Value As Boolean)
            mUseDoubleClickIconSize = Value
        End Set
    End Property

#End Region


#Region "Läd-Vorgang"

    Private Sub wsToolbar_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ' On load the control height is matched to the strip's height.
        Me.Size = New Drawing.Size(Me.Width, Toolbar.Height)
    End Sub
    ''' <summary>
    ''' Check and group buttons are skipped here because their CheckedChanged handlers raise
    ''' ItemClicked themselves. Every other clicked item goes on to ItemClickedIntern.
    ''' </summary>
    Private Sub Toolbar_ItemClicked(sender As System.Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles Toolbar.ItemClicked
        Dim Result As Boolean = True

        If TypeOf e.ClickedItem Is ToolStripButton Then
            If CType(e.ClickedItem, ToolStripButton).CheckOnClick Then
                Result = False
            Else
                If TypeOf e.ClickedItem.Tag Is ItemTag Then
                    If CType(e.ClickedItem.Tag, ItemTag).GroupButton Then
                        Result = False
                    End If
                End If
            End If
        End If

        If Result Then
            ItemClickedIntern(e.ClickedItem)
        End If

    End Sub

    ''' <summary>
    ''' Only items with an ItemTag whose RaiseClickevent is set raise the event. Example: a click on
    ''' the third item stores 2 in mLastItemClicked and reports ItemIndex 3 together with the tag's
    ''' ID and Args.
    ''' </summary>
    Private Sub ItemClickedIntern(ByVal Item As ToolStripItem)
        If TypeOf Item.Tag Is ItemTag Then
            With CType(Item.Tag, ItemTag)
                If .RaiseClickevent Then
                    Dim ItemID As Integer = .ID
                    Dim Args As String = CType(Item.Tag, ItemTag).Args
                    Dim ItemIndex As Integer = Toolbar.Items.IndexOf(Item)
                    mLastItemClicked = ItemIndex
                    RaiseEvent ItemClicked(ItemIndex + 1, ItemID, Args)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Combos created here always carry an ItemTag, so the tag is cast without a type check.
    ''' </summary>
    Private Sub ComboBoxTextChangeIntern(ByVal Item As ToolStripItem)
        If TypeOf Item Is ToolStripComboBox Then
            With CType(Item.Tag, ItemTag)
                If .RaiseClickevent Then
                    Dim ItemID As Integer = .ID
                    Dim Value As String = CType(Item, ToolStripComboBox).Text
                    RaiseEvent ComboBoxTextChanged(ItemID, Value)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Writes the new index back to the first combo with the same ID. When two combos share an ID,
    ''' the first one follows the second's selection before the event is raised.
    ''' </summary>
    Private Sub ComboBoxIndexChangeIntern(ByVal Item As ToolStripItem)
        If TypeOf Item Is ToolStripComboBox Then
            With CType(Item.Tag, ItemTag)
                If .RaiseClickevent Then
                    Dim ItemID As Integer = .ID
                    Dim Value As Integer = CType(Item, ToolStripComboBox).SelectedIndex
                    ChangeComboBoxIndex(ItemID, Value, False)
                    RaiseEvent ComboBoxIndexChanged(Item)
                End If
            End With
        End If
    End Sub
    ''' <summary>
    '''     Addiert einen Wert zum Index der ComboBox oder setzt den Index direkt.
    ''' </summary>
    ''' <param name="ProgID"></param>
    ''' <param name="Value">Der Wert, der zum Index addiert bzw. als Index gesetzt wird.</param>
    ''' <param name="AddValue">True: Wert wird addiert, False: Wert wird als Index gesetzt.</param>
    ''' <remarks></remarks>
    Public Sub ChangeComboBoxIndex(ByVal ProgID As Integer, _
                                   ByVal Value As Integer, _
                                   Optional ByVal AddValue As Boolean = True)

        ' Acts on the first combo with ProgID. With AddValue, the step applies only if the result
        ' stays between 0 and Count - 1. Example: 5 items, SelectedIndex 3: Value 2 gives 5 and is
        ' ignored, while Value -1 gives 2. Without AddValue, Value is assigned directly, and
        ' ComboBox throws for values below -1 or not below Count.
        Dim CB As ToolStripComboBox

        For Each Item As ToolStripItem In Toolbar.Items
            If TypeOf Item Is ToolStripComboBox Then
                If CType(Item.Tag, ItemTag).ID = ProgID Then
                    CB = CType(Item, ToolStripComboBox)
                    If AddValue Then
                        If (CB.SelectedIndex + Value <= CB.Items.Count - 1) And _
                           (CB.SelectedIndex + Value >= 0) Then
                            CB.SelectedIndex += Value
                        End If
                    Else
                        CB.SelectedIndex = Value
                    End If
                    Exit For
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Ändert den Text in einem gewünschten ComboBox.
    ''' </summary>
    ''' <param name="ProgID">ID, des im Toolbar als Tag hinterlegten ItemTag (.ID).</param>
    ''' <param name="Value">Der neue Text</param>
    ''' <remarks></remarks>
    Public Sub ChangeComboBoxText(ByVal ProgID As Integer, _
                                  ByVal Value As String)

        ' Sets Text on the first combo with ProgID; later combos with the same ID stay unchanged.
        Dim CB As ToolStripComboBox

        For Each Item As ToolStripItem In Toolbar.Items
            If TypeOf Item Is ToolStripComboBox Then
                If CType(Item.Tag, ItemTag).ID = ProgID Then
                    CB = CType(Item, ToolStripComboBox)
                    CB.Text = Value
                    Exit For
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Gibt den aktuell eingestellten Text des ComboBox als String aus.
    ''' </summary>
    ''' <param name="ProgID">ID des im Toolbar als Tag hinterlegten ItemTags.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetComboBoxText(ByVal ProgID As Integer) As String

        ' Returns an empty string when no combo has ProgID.
        Dim CB As ToolStripComboBox
        Dim Result As String = String.Empty

        For Each Item As ToolStripItem In Toolbar.Items
            If TypeOf Item Is ToolStripComboBox Then
                If CType(Item.Tag, ItemTag).ID = ProgID Then
                    CB = CType(Item, ToolStripComboBox)
                    Result = CB.Text
                    Exit For
                End If
            End If
        Next

        Return Result

    End Function
    ''' <summary>
    ''' Wählt einen Eintrag per Namen aus der Liste aus.
    ''' </summary>
    ''' <param name="ProgID">ID des im Toolbar als Tag hinterlegten ItemTags.</param>
    ''' <param name="Name">Name des zu selektierenden Items</param>
    ''' <remarks></remarks>
    Public Sub SelectComboBoxItemByName(ByVal ProgID As Integer, _
                                        ByVal Name As String, _
                                        Optional ByVal IsNumeric As Boolean = False, _
                                        Optional ByVal Prefix As String = "", _
                                        Optional ByVal Suffix As String = "")
        ' With IsNumeric, Name may first be advanced in steps of 10 by GetNextValidNumber. Then
        ' every entry whose text equals Name is selected in turn, so the last equal entry stays
        ' selected. Example: items "50%", "100%" and Name "70%" with Suffix "%" become "80%",
        ' "90%", "100%", and "100%" is selected.
        Dim CB As ToolStripComboBox
        For Each Item As ToolStripItem In Toolbar.Items
            If TypeOf Item Is ToolStripComboBox Then
                If CType(Item.Tag, ItemTag).ID = ProgID Then
                    CB = CType(Item, ToolStripComboBox)
                    If IsNumeric Then GetNextValidNumber(Name, CB.Items, 10, Prefix, Suffix)
                    For Each obj As Object In CB.Items
                        If obj.ToString = Name Then
                            CB.SelectedItem = obj
                        End If
                    Next
                    Exit For
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' When name is already in the list it stays unchanged. Otherwise Prefix, Suffix and "%" are
    ''' stripped, the number is increased by Increment and wrapped in Prefix and Suffix, then the
    ''' check repeats. With Suffix "%", Increment 10 and items "50%" and "100%", the name "30%"
    ''' becomes "40%" and then "50%". A number not below the highest one in the list stays as it is.
    ''' </summary>
    Private Sub GetNextValidNumber(ByRef name As String, ByVal items As ComboBox.ObjectCollection, Optional ByVal Increment As Integer = 1, Optional ByVal Prefix As String = "", Optional ByVal Suffix As String = "")
        ' Hoechste starts at Integer.MinValue, so with an empty list no number is below it and the
        ' name stays unchanged. Val turns text without a leading number into 0.
        Dim f As String = String.Empty, Hoechste As Integer = Integer.MinValue
        Dim Zahl = Function(s As String) CInt(Val(Replace(Replace(Replace(s, Prefix, ""), Suffix, ""), "%", "")))
        For Each obj As Object In items
            If obj.ToString = name Then
                f = obj.ToString
            End If
            Hoechste = Math.Max(Hoechste, Zahl(obj.ToString))
        Next
        ' Past the highest number in the list no next value can be found.
        If f = String.Empty AndAlso Zahl(name) < Hoechste Then
            ' + binds tighter than &, so the number is incremented before the strings are joined.
            name = Prefix & Zahl(name) + Increment & Suffix
            ' Each step recurses until the name is found or reaches the highest number. Example:
            ' items "50%", "100%" with name "95%" give "105%"; that is not below 100, so it stops,
            ' and the caller finds no match and selects nothing.
            GetNextValidNumber(name, items, Increment, Prefix, Suffix)
        End If
    End Sub

#End Region

#Region "Maus-Doppelklick"
    ''' <summary>
    ''' Forwards every resize of the control as SizeChange, except during a double-click resize,
    ''' which raises its own.
    ''' </summary>
    Private Sub wsToolbar_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        If Not mNoSizeEvent Then
            RaiseSizeChangeEvent()
        End If
    End Sub

    ''' <summary>
    ''' Ändert die Icongröße der Toolbar beim Doppelklick auf vordefinierte Icongröße.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Toolbar_DoubleClick(sender As System.Object, e As System.EventArgs) Handles Toolbar.DoubleClick

        ' Both the double-click cycle and the size menu depend on this flag.
        If Not mUseDoubleClickIconSize Then Exit Sub

        'Ablauf ignorieren, wenn man ein Item geklickt/markiert hat! (Diese Configuration schließt sich aus.)
        If OneItemSelected() Then
            Exit Sub
        End If


        ' The flag is cleared right after the resize; UpdateToolStripSize has already raised
        ' SizeChange by then.
        mNoSizeEvent = True
        UpdateToolStripSize()
        mNoSizeEvent = False

        ' DblClick from the strip is raised only after a resize actually happened.
        RaiseEvent DblClick()

    End Sub

    ''' <summary>
    ''' Gibt zurück, ob ein Item in der Toolbar selektiert ist.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function OneItemSelected() As Boolean

        ' Returns False when no item is selected, because the function ends without an explicit
        ' Return.
        For Each Item As ToolStripItem In Toolbar.Items
            If Item.Selected Then
                Return True
            End If
        Next

    End Function

    ''' <summary>
    ''' Verändert gezielt die Größe der Toolbar.
    ''' </summary>
    Private Sub UpdateToolStripSize(Optional ByVal newSize As wsIcons.eIconSizes = wsIcons.eIconSizes.DEFAULT)
        ' DEFAULT steps the size on by one: 16 gives 32, 32 gives 48, 48 gives 64 and 64 wraps to
        ' 16. Any other width goes to 32. Any other value is used as the size directly.
        Dim SetSize As wsIcons.eIconSizes
        If newSize = wsIcons.eIconSizes.DEFAULT Then
            Select Case Toolbar.ImageScalingSize.Width
                Case 16
                    SetSize = wsIcons.eIconSizes.X32
                Case 32
                    SetSize = wsIcons.eIconSizes.X48
                Case 48
                    SetSize = wsIcons.eIconSizes.X64
                Case 64
                    SetSize = wsIcons.eIconSizes.X16
                Case Else
                    SetSize = wsIcons.eIconSizes.X32
            End Select
        Else
            SetSize = newSize
        End If

        ' The scaling size is set first, so IconSize already reports the new value while the
        ' images are reloaded.
        Toolbar.ImageScalingSize = New System.Drawing.Size(CInt(SetSize), CInt(SetSize))
        Dim TBB As ToolStripButton
        Dim ID As wsIcons.eIcons
        For Each Item As ToolStripItem In Toolbar.Items
            If TypeOf Item Is ToolStripButton Then
                TBB = CType(Item, ToolStripButton)
                If TBB.Image IsNot Nothing Then
                    ' The icon ID comes from the Image.Tag that ButtonChangeIcon set; buttons
                    ' without an image are skipped.
                    ID = CType(TBB.Image.Tag, wsIcons.eIcons)
                    TBB.Image = wsIcons.GetImageIcon(ID, SetSize)
                    TBB.Image.Tag = ID
                End If
            End If
        Next

        ' One SizeChange after all images are reloaded.
        RaiseSizeChangeEvent()

    End Sub


#End Region

#Region "Kon­text­menü"

    ''' <summary>
    ''' With mUseDoubleClickIconSize set, a right-click shows the built-in menu: Hide, then four
    ''' icon sizes, plus a separator and a design entry when mAllowDesignChange is set. The chosen
    ''' value is handled by position. Otherwise the host's context menu is shown.
    ''' </summary>
    Private Sub Toolbar_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Toolbar.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then

            If mUseDoubleClickIconSize Then

                Dim Ergebnis As Integer
                Dim UpdateSize As Integer
                Dim Muster() As String = _
                            New String() {"&Ausblenden", _
                                          "K&leine Symbole", _
                                          "&Mittlere Symbole", _
                                          "&Große Symbole", _
                                          "E&xtragroße Symbole"}

                If mAllowDesignChange Then
                    ' Grows the list from five to seven entries: a separator at the sixth position
                    ' and the design entry at the seventh.
                    ReDim Preserve Muster(UBound(Muster) + 2)
                    Muster(UBound(Muster) - 1) = "-"
                    Muster(UBound(Muster)) = "&Design ändern"
                End If

                ' Maps the current width to the menu position of the matching size entry, for
                ' example 32 to position 3, the medium entry. Unknown widths get 0 and nothing is
                ' marked.
                Select Case Toolbar.ImageScalingSize.Width
                    Case 16
                        UpdateSize = 2
                    Case 32
                        UpdateSize = 3
                    Case 48
                        UpdateSize = 4
                    Case 64
                        UpdateSize = 5
                    Case Else
                        UpdateSize = 0
                End Select
                If UpdateSize > 0 Then
                    Try
                        ' The current size entry gets a "#111" prefix before it goes to
                        ' ShowPopupMenue.
                        Muster(UpdateSize - 1) = "#111" & Muster(UpdateSize - 1)
                    Catch ex As Exception
                    End Try
                End If

                ' The cases below treat the result as a one-based position in Muster.
                Ergebnis = WSStart.ShowPopupMenue(Toolbar, e.X, e.Y, 1, "x", Muster)

                Select Case Ergebnis
                    Case 1
                        If Not mInsideVB6 Then
                            ' Without mInsideVB6 the hide entry calls CallProgID(77); with it, the
                            ' host gets Ausblenden.
                            WSStart.CallProgID(77)
                        Else
                            RaiseEvent Ausblenden()
                        End If
                    ' Positions 2 to 5 map to 16, 32, 48 and 64 pixels.
                    Case 2 To 5
                        Select Case Ergebnis
                            Case 2
                                UpdateSize = 16
                            Case 3
                                UpdateSize = 32
                            Case 4
                                UpdateSize = 48
                            Case 5
                                UpdateSize = 64
                        End Select
                        UpdateToolStripSize(CType(UpdateSize, wsIcons.eIconSizes))
                        RaiseEvent MouseDownRight()
                    ' With the design entry, UBound is 6, so position 7 matches here. Without it,
                    ' UBound + 1 is 5, which the size case above has already handled.
                    Case UBound(Muster) + 1
                        clsRtm.ChangeDesign()
                End Select

            Else
                ' sender here is the strip, not a button, so the host receives ID -1.
                PopUpMenu(sender, e)
            End If
        End If

    End Sub
    ''' <summary>
    ''' The ID comes from the clicked button's ItemTag, or stays -1. The host supplies the entries
    ''' through GetContextMenu as one "|"-separated string; for example, "A|B" gives two entries.
    ''' The selection is passed back through ContextMenuItemClicked together with the ID.
    ''' </summary>
    Private Sub PopUpMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim ID As Integer = -1
        Dim ItemTag As ItemTag
        Dim ret As String = String.Empty
        Dim Itemlist() As String = Nothing
        Dim Sel As Integer

        If TypeOf sender Is ToolStripButton Then
            With CType(sender, ToolStripButton)
                If TypeOf .Tag Is ItemTag Then
                    ItemTag = CType(.Tag, ItemTag)
                    ID = ItemTag.ID
                End If
            End With
        End If
        ' ret starts empty, so if the host does not fill it, no menu appears.
        RaiseEvent GetContextMenu(ID, ret)

        If Len(ret) > 0 Then

            Itemlist = Split(ret, "|")


            If clsRtm.IsBound(Itemlist) Then
                Sel = WSStart.ShowPopupMenue(Toolbar, e.X, e.Y, 0, "x", Itemlist)
                If Sel > -1 Then
                    RaiseEvent ContextMenuItemClicked(ID, Sel)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Removes the shared-event subscription made in the constructor so wsIcons no longer holds
    ''' this instance.
    ''' </summary>
    Private Sub wsToolbar_DisposeWS() Handles MyBase.DisposeWS
        RemoveHandler wsIcons.DesignChanged, AddressOf DesignChanged
    End Sub

#End Region

#Region "Hilfsklassen"

    ''' <summary>
    ''' Immutable data attached as Tag to every item made from a WSToolbarItem. Lookups by ID, click
    ''' and combo events, and icon reloads all read it. RaiseClickevent gates every event the item
    ''' can raise.
    ''' </summary>
    Private Class ItemTag
        Private ReadOnly mRaiseClickevent As Boolean
        Private ReadOnly mID As Integer
        Private ReadOnly mIconID As Integer
        Private ReadOnly mArgs As String
        Private ReadOnly mGroupButton As Boolean

        ''' <summary>
        ''' IconID holds the integer value of the eIcons member, so DesignChanged can turn it back
        ''' into the enum.
        ''' </summary>
        Public Sub New(ByVal RaiseClickevent As Boolean, _
                       ByVal ID As Integer, _
                       ByVal IconID As Integer, _
                       Optional ByVal Args As String = Nothing, _
                       Optional ByVal GroupButton As Boolean = False)
            mRaiseClickevent = RaiseClickevent
            mID = ID
            mArgs = Args
            mGroupButton = GroupButton
            mIconID = IconID
        End Sub

        Public ReadOnly Property RaiseClickevent() As Boolean
            Get
                Return mRaiseClickevent
            End Get
        End Property

        Public ReadOnly Property Args() As String
            Get
                Return mArgs
            End Get
        End Property

        Public ReadOnly Property GroupButton() As Boolean
            Get
                Return mGroupButton
            End Get
        End Property

        Public ReadOnly Property ID() As Integer
            Get
                Return mID
            End Get
        End Property

        Public ReadOnly Property IconID() As Integer
            Get
                Return mIconID
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The numeric values match those of ToolStripItemDisplayStyle.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Enum eItemDisplayStyle As Integer
        None = 0
        Text = 1
        Image = 2
        ImageAndText = 3
    End Enum

    ''' <summary>
    ''' Default, Check and ButtonGroup become ToolStripButtons, ComboBox becomes a ToolStripComboBox
    ''' and Separator a ToolStripSeparator without a tag.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Enum eItemStyle As Integer
        tbrDefault = 0
        tbrCheck = 1
        tbrButtonGroup = 2
        tbrSeparator = 3
        tbrComboBox = 4
    End Enum

#End Region
#End Region
End Class
