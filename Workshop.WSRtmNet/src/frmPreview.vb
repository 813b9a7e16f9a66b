' Shows a print preview window built around a PrintPreviewControl. It has a toolbar for zoom, page
' navigation, crosshair, printing and closing, and a status strip showing printer name, paper
' format, duplex mode, resolution, page, zoom and cursor position. The caller sets PageCount and
' ThisDruck, and optionally ShowPrintIcons, before the form loads; Preview_Load then binds the
' document, fits the page, fills the status strip and builds the toolbar. Zoom changes pass
' through the two SetZoomLevel overloads, which store the active mode in mZoomType so resizing can
' refit the page. Mouse moves set the shared point arrays mXline and mYline, which the preview's
' Paint handler draws as crosshair lines after each Refresh.
Imports System.Drawing.Printing

Public Class frmPreview

#Region "Declarations"

#Region "Constants"

    ''' <summary>
    ''' Identifiers given to the toolbar when InitToolbar creates its items and handed back as the
    ''' ID in PreviewToolbar_ItemClicked, which dispatches on them; NONE is zero.
    ''' </summary>
    Public Enum ePreviewProgItem

        NONE = 0

        DRUCKVORSCHAU_GANZE_SEITE = 773843900

        DRUCKVORSCHAU_SEITENBREITE = 773843901

        ZOOM_VERGROESSERN = 773843902

        ZOOM_VERKLEINERN = 773843903

        ZOOM_LEVEL = 773843904

        FADENKREUZ = 773843905

        DRUCKVORSCHAU_NAVIGATION_ERSTE_SEITE = 773843906

        DRUCKVORSCHAU_NAVIGATION_VORHERIGE_SEITE = 773843907
        DRUCKVORSCHAU_NAVIGATION_NAECHSTE_SEITE = 773843908
        DRUCKVORSCHAU_NAVIGATION_LETZTE_SEITE = 773843909

        DRUCKVORSCHAU_DRUCKEN_SEITE = 773843910
        DRUCKVORSCHAU_DRUCKEN_ALLE_SEITEN = 773843911

        FORM_SCHLIESSEN = 773843912
        RAND_ANZEIGEN = 773843913
        DRUCK_SPEICHERN = 773843914

    End Enum

    ''' <summary>
    ''' German tooltip texts; AddToolBarElement also derives a button's Name from the tooltip it
    ''' receives.
    ''' </summary>
    Const CLOSEWINDOWTOOLTIP As String = "Fenster schließen"
    Const CROSSHAIRSTOOLTIP As String = "Fadenkreuz"
    Const GOTOFIRSTPAGETOOLTIP As String = "erste Seite "
    Const GOTOLASTPAGETOOLTIP As String = "letzte Seite"
    Const GOTONEXTPAGETOOLTIP As String = "nächste Seite"
    Const GOTOPAGEBEFORETOOLTIP As String = "vorherige Seite"
    Const PRINTALLTOOLTIP As String = "alle Seiten drucken"
    Const PRINTCURRENTPAGETOOLTIP As String = "aktuelle Seite drucken"
    Const ZOOMENTIREPAGEWIDTHTOOLTIP As String = "Seitenbreite"
    Const ZOOMFULLPAGETOOLTIP As String = "ganze Seite"
    Const ZOOMINTOOLTIP As String = "hineinzoomen"
    Const ZOOMOUTTOOLTIP As String = "herauszoomen"

    ''' <summary>
    ''' Win32 scroll message and scroll-bar codes that PpcPreview_MouseWheel sends to the preview
    ''' control's window to scroll it one page at a time.
    ''' </summary>
    Const SB_ENDSCROLL As Integer = 8
    Const SB_PAGEDOWN As Integer = 3
    Const SB_PAGEUP As Integer = 2
    Const WM_HSCROLL As Integer = &H114
    Const WM_VSCROLL As Integer = &H115

#End Region

#Region "Fields"

    ''' <summary>
    ''' Graphics created for the form in the constructor, read only for its DpiX in
    ''' PpcPreview_MouseMove and disposed together with the form.
    ''' </summary>
    Public mG As System.Drawing.Graphics

    ''' <summary>
    ''' Number of pages, set by the caller before the form loads; Preview_Load copies it into
    ''' mMaximumPage once, so later changes are not picked up.
    ''' </summary>
    Friend PageCount As Integer

    ''' <summary>
    ''' Two-point arrays for the horizontal and vertical crosshair lines, allocated in the
    ''' constructor, written by the mouse handlers and HideCrosshair, and drawn by PpcPreview_Paint.
    ''' </summary>
    Private ReadOnly mXline As Point()
    Private ReadOnly mYline As Point()
    ''' <summary>
    ''' Screen coordinates recorded by the mouse-down and mouse-up handlers while Ctrl is held with
    ''' the left button.
    ''' </summary>
    Private mDragEnd As Point
    Private mDragStart As Point
    Private mMaximumPage As Integer
    ''' <summary>
    ''' Zoom bounds set in Preview_Load to 0.1 and 16; SetZoomLevel with an explicit level ignores
    ''' any value outside them.
    ''' </summary>
    Private mMaximumZoomLevel As Double
    Private mMinimumZoomLevel As Double
    Private mShowCrosshair As Boolean
    ''' <summary>
    ''' Last zoom mode applied; Preview_ResizeEnd reapplies FullPage or EntirePageWidth after a
    ''' resize, while Custom keeps the current factor.
    ''' </summary>
    Private mZoomType As eZoomTypes

#End Region

#Region "Enumerations"

    Public Enum ePageNavigationTypes
        FirstPage = 0
        BeforePage = 1
        NextPage = 2
        LastPage = 3
    End Enum

    ''' <summary>
    ''' Custom is a fixed factor; the other two are recomputed from the control size and paper size
    ''' each time SetZoomLevel(eZoomTypes) runs.
    ''' </summary>
    Public Enum eZoomTypes
        Custom = 0
        FullPage = 1
        EntirePageWidth = 2
    End Enum

#End Region

#Region "Structures"

    ''' <summary>
    ''' Four margin values, with a text form that lists all four.
    ''' </summary>
    Public Structure RAND
        Public BOTTOM As Single
        Public LEFT As Single
        Public RIGHT As Single
        Public TOP As Single

        Public Overrides Function ToString() As String
            Return "TOP: " + TOP.ToString + " | BOTTOM: " + BOTTOM.ToString + " | LEFT: " + LEFT.ToString + " | RIGHT: " + RIGHT.ToString
        End Function

    End Structure

    ''' <summary>
    ''' Snapshot of the horizontal and vertical scroll positions taken from two SCROLLINFO records,
    ''' with each position also available as a fraction of its scroll range.
    ''' </summary>
    Public Structure SCROLLPOSITION

        Public H_ENDE As Integer
        Public H_POSITION As Integer
        Public V_ENDE As Integer

        Public V_POSITION As Integer

        Public Sub New(HSI As SCROLLINFO, VSI As SCROLLINFO)
            ' The last position the thumb can reach is nMax minus one page plus one; for nMax 999
            ' and nPage 200 that is 800. The mix of Integer and UInteger is evaluated as Long
            ' before being cast back to Integer.
            H_ENDE = CType(HSI.nMax - (HSI.nPage - 1), Integer)
            H_POSITION = HSI.nPos
            V_ENDE = CType(VSI.nMax - (VSI.nPage - 1), Integer)
            V_POSITION = VSI.nPos
        End Sub

        Public ReadOnly Property H_POSITIONPROZENT As Single
            Get
                ' Position divided by the end position, so 400 of 800 gives 0.5. Because the
                ' division is done in Double, an end of zero yields Infinity or NaN rather than an
                ' exception, which is why VISIBLEPREVIEWRANGE checks the end first.
                Return CType(H_POSITION / CType(H_ENDE, Double), Single)
            End Get
        End Property

        Public ReadOnly Property V_POSITIONPROZENT As Single
            Get
                Return CType(V_POSITION / CType(V_ENDE, Double), Single)
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return "H_POSITION_%: " + H_POSITIONPROZENT.ToString + " | V_POSITION_%: " + V_POSITIONPROZENT.ToString
        End Function

    End Structure

    ''' <summary>
    ''' Pixel range of the paper that is currently visible, derived from the scroll fractions, the
    ''' paper size and the visible share of each axis.
    ''' </summary>
    Public Structure VISIBLEPREVIEWRANGE
        Public H_ENDE As Integer
        Public H_START As Integer
        Public V_ENDE As Integer
        Public V_START As Integer

        Public Sub New(sp As SCROLLPOSITION, papier As Size, sichtbar As SizeF)
            If sp.H_ENDE > 0 Then
                ' The scrollable share of the paper is the part that is not visible, scaled by the
                ' scroll fraction. For width 800, visible 0.25 and fraction 0.5 that gives 800 ×
                ' 0.75 × 0.5 = 300, and H_ENDE becomes 300 + 800 × 0.25 = 500, so WIDTH is 200.
                H_START = CType(papier.Width * (1.0! - sichtbar.Width) * sp.H_POSITIONPROZENT, Integer)
            Else
                ' Without a horizontal scroll range the view starts at the left edge, and
                ' H_POSITIONPROZENT is never evaluated.
                H_START = 0
            End If
            H_ENDE = CType(H_START + papier.Width * sichtbar.Width, Integer)
            '-------------------------------------------------------------------------------------------------------------------
            If sp.V_ENDE > 0 Then
                ' Same computation as for the horizontal axis, using heights and the vertical
                ' scroll fraction.
                V_START = CType(papier.Height * (1.0! - sichtbar.Height) * sp.V_POSITIONPROZENT, Integer)
            Else
                V_START = 0
            End If
            V_ENDE = CType(V_START + papier.Height * sichtbar.Height, Integer)
        End Sub

        Public ReadOnly Property HEIGHT As Integer
            Get
                Return V_ENDE - V_START
            End Get
        End Property

        Public ReadOnly Property WIDTH As Integer
            Get
                Return H_ENDE - H_START
            End Get
        End Property

    End Structure

    ''' <summary>
    ''' Win32 mask flags that select which SCROLLINFO members are read or written; SIF_ALL combines
    ''' range, page, position and track position, but not SIF_DISABLENOSCROLL.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Enum eScrollInfo
        SIF_RANGE = &H1
        SIF_PAGE = &H2
        SIF_POS = &H4
        SIF_DISABLENOSCROLL = &H8
        SIF_TRACKPOS = &H10
        SIF_ALL = SIF_RANGE Or SIF_PAGE Or SIF_POS Or SIF_TRACKPOS
    End Enum

    ''' <summary>
    ''' Scroll-bar state with the fields of the Win32 SCROLLINFO record; SCROLLPOSITION reads nMax,
    ''' nPage and nPos from it.
    ''' </summary>
    Public Structure SCROLLINFO
        Public cbSize As Integer
        Public fMask As UInteger
        Public nMax As Integer
        Public nMin As Integer
        Public nPage As UInteger
        Public nPos As Integer
        Public nTrackPos As Integer
    End Structure

#End Region

#End Region

#Region "Constructor"

    Public Sub New()
        MyBase.New()

        ' The Graphics is kept for the form's lifetime and released in FrmPreview_Disposed.
        Me.mG = Me.CreateGraphics
        ' ReDim with upper bound 1 gives each crosshair array two points, both at the origin until
        ' the mouse first moves over the page.
        ReDim Me.mXline(1)
        ReDim Me.mYline(1)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Page count captured from PageCount in Preview_Load; used in the page label and as the target
    ''' of LastPage navigation.
    ''' </summary>
    Public ReadOnly Property MaximumPage As Integer
        Get
            Return Me.mMaximumPage
        End Get
    End Property

    ''' <summary>
    ''' Read by InitToolbar during Load, so it must be set before the form is shown for the two
    ''' print buttons to appear.
    ''' </summary>
    Public Property ShowPrintIcons As Boolean

    ''' <summary>
    ''' Schnittstelle nach aussen
    ''' </summary>
    Public Property ThisDruck As Druck
    ''' <summary>
    ''' Passes straight through to the preview control; Preview_Load overwrites it with the form's
    ''' PrintDocument, so a value set before loading does not survive.
    ''' </summary>
    Public Property Document As Drawing.Printing.PrintDocument
        Get
            Return Me.ppcPreview.Document
        End Get
        Set(value As Drawing.Printing.PrintDocument)
            Me.ppcPreview.Document = value
        End Set
    End Property

    Private ReadOnly Property MaximumZoomLevel As Double
        Get
            Return Me.mMaximumZoomLevel
        End Get
    End Property

    Private ReadOnly Property MinimumZoomLevel As Double
        Get
            Return Me.mMinimumZoomLevel
        End Get
    End Property

    ''' <summary>
    ''' Flipped by SwapCrosshair; it only decides whether mouse moves place the crosshair lines and
    ''' whether the cursor becomes a cross.
    ''' </summary>
    Private Property ShowCrosshair As Boolean
        Get
            Return Me.mShowCrosshair
        End Get
        Set(value As Boolean)
            Me.mShowCrosshair = value
        End Set
    End Property

#End Region

#Region "Subs"

    ''' <summary>
    ''' Signature matching a Click handler, so any such method can be passed with AddressOf to
    ''' AddToolBarElement.
    ''' </summary>
    Private Delegate Sub ToolBarClick(ByVal sender As Object, ByVal e As EventArgs)

    Private Sub AddToolBarClick(ByVal tsb As ToolStripButton, ByVal action As ToolBarClick)
        ' Wraps the delegate's Invoke in an EventHandler, because a ToolBarClick instance cannot
        ' be attached to the Click event directly.
        AddHandler tsb.Click, New EventHandler(AddressOf action.Invoke)
    End Sub

    ''' <summary>
    ''' Adds a separator or a plain ToolStripButton whose Click calls the given handler directly
    ''' rather than going through PreviewToolbar_ItemClicked. The styles None and ImageAndText add
    ''' nothing, and nothing is added when the toolbar does not exist.
    ''' </summary>
    Private Sub AddToolBarElement(ByVal Style As wsToolStripItemStyle, ByVal ImageNr As wsIcons.eIcons,
                                    ByVal Caption As String, ByVal ToolTipText As String, ByVal action As ToolBarClick,
                                    Optional ByVal Visible As Boolean = True, Optional ByVal Enabled As Boolean = True,
                                    Optional ByVal Pressed As Boolean = False)
        If Me.PreviewToolbar IsNot Nothing Then
            With Me.PreviewToolbar
                Select Case Style
                    Case wsToolStripItemStyle.Seperator
                        Dim NewSeparator As New ToolStripSeparator
                        .CreateToolbarItem(NewSeparator)

                    Case wsToolStripItemStyle.None

                    Case wsToolStripItemStyle.Text, wsToolStripItemStyle.Image
                        Dim NewToolButton As ToolStripButton = New ToolStripButton
                        If NewToolButton IsNot Nothing Then
                            With NewToolButton
                                If Style < wsToolStripItemStyle.Seperator Then .DisplayStyle = CType(Style, ToolStripItemDisplayStyle) 'werte übereinstimmend
                                If Style = wsToolStripItemStyle.Image Then
                                    ' The icon is fetched at the toolbar's icon size, and its enum
                                    ' value is stored in the image's Tag.
                                    .Image = wsIcons.GetImageIcon(ImageNr, Me.PreviewToolbar.IconSize)
                                    .Image.Tag = ImageNr
                                Else
                                    .Text = Caption
                                    ' Text buttons get a 14-point font in the button's current
                                    ' font family.
                                    .Font = New Font(.Font.FontFamily, 14)
                                End If
                                .ToolTipText = ToolTipText
                                .Checked = Pressed
                                .Enabled = Enabled
                                .Visible = Visible
                                ' The name is "cmd" plus the tooltip with spaces and hyphens
                                ' removed and umlauts and ß spelled out, so "nächste Seite"
                                ' becomes "cmdnaechsteSeite"; two buttons with the same tooltip
                                ' get the same name.
                                .Name = "cmd" & ToolTipText.Replace(" ", "").Replace("ä", "ae").Replace("ö", "oe").Replace("ü", "ue").Replace("ß", "ss").Replace("-", "")
                                AddToolBarClick(NewToolButton, action)
                            End With
                            If Not NewToolButton Is Nothing Then .CreateToolbarItem(NewToolButton)
                        End If

                    Case wsToolStripItemStyle.ImageAndText

                    Case Else
                        ' Unknown styles reach a Stop statement when WSStart.IstIde is true and
                        ' are skipped otherwise.
                        If WSStart.IstIde Then
                            Stop
                        End If

                End Select

            End With

        End If

    End Sub

    Private Sub FrmPreview_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        ' Escape closes the preview.
        If e.KeyChar = ChrW(System.Windows.Forms.Keys.Escape) Then Me.Close()
    End Sub

    Private Sub FrmPreview_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Releases the Graphics created in the constructor.
        If Me.mG IsNot Nothing Then Me.mG.Dispose()
    End Sub

    Private Sub frmPreview_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Maximizing refits the whole page; other window states keep the current zoom, and
        ' ordinary drag resizes are handled in Preview_ResizeEnd.
        Select Case Me.WindowState
            Case FormWindowState.Maximized
                Me.SetZoomLevel(eZoomTypes.FullPage)
            Case Else
                'not an autozoom
        End Select
    End Sub

    Private Function GetPrinterFormat(ByVal size As PaperSize) As String
        Dim result As String = "unbekanntes Format"
        Select Case size.Kind
            Case PaperKind.Custom
                ' Paper sizes are in hundredths of an inch, so width / 100 × 25.4 gives
                ' millimetres: 827 and 1169 become "210 mm x 297 mm". Predefined kinds show their
                ' enum name instead.
                result = "Format: " & CType(Math.Round(size.Width / 100.0 * 25.4), String) & " mm x " & CType(Math.Round(size.Height / 100.0 * 25.4), String) & " mm"
            Case Else
                result = "Format: " & size.Kind.ToString
        End Select
        Return result
    End Function

    Private Overloads Function GetPrinterName(ByVal adress As String) As String
        ' A name that is not an absolute URI, such as a plain local printer name, raises
        ' UriFormatException and comes back unchanged.
        Try
            Dim url As Uri = New Uri(adress)
            Return GetPrinterName(url)

        Catch ex As UriFormatException
            Return adress
        End Try
    End Function

    Private Overloads Function GetPrinterName(ByVal adress As System.Uri) As String
        ' A UNC printer name parses as a file URI. Only its last path segment is kept, with %20
        ' turned back into spaces and other escapes left as they are, behind a fixed "\\...\"
        ' prefix in place of the server part.
        Return "\\...\" & adress.Segments(adress.Segments.Count - 1).Replace("%20", " ")
    End Function

    Private Function GetPrinterResolution(ByVal resolution As PrinterResolution) As String
        Dim result As String = "unbekannte Auflösung"
        ' Equal X and Y give "Auflösung: 600 dpi"; differing values give "Auflösung: 600 x 1200"
        ' without a unit.
        If resolution.X = resolution.Y Then
            result = "Auflösung: " & CType(resolution.X, String) & " dpi"
        Else
            result = "Auflösung: " & CType(resolution.X, String) & " x " & CType(resolution.Y, String)
        End If
        Return result
    End Function

    Private Sub HideCrosshair()
        ' Collapses the horizontal line onto x = 0 and the vertical line onto y = 0, so neither
        ' spans the preview any more, then Refresh repaints.
        Me.mXline(0).X = 0
        Me.mXline(1).X = 0
        Me.mYline(0).Y = 0
        Me.mYline(1).Y = 0
        Me.Refresh()
    End Sub

    Private Sub InitToolbar()
        ' Items are added in display order, and each default item carries an ePreviewProgItem ID
        ' that comes back in PreviewToolbar_ItemClicked.
        Me.PreviewToolbar.CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, ePreviewProgItem.DRUCKVORSCHAU_GANZE_SEITE,
                                            wsIcons.eIcons.DRUCKVORSCHAU_GANZE_SEITE, ZOOMFULLPAGETOOLTIP,
                                            vbNullString, True, False, True)
        Me.PreviewToolbar.CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, ePreviewProgItem.DRUCKVORSCHAU_SEITENBREITE,
                                            wsIcons.eIcons.DRUCKVORSCHAU_SEITENBREITE, ZOOMENTIREPAGEWIDTHTOOLTIP,
                                            vbNullString, True, False, True)
        Me.PreviewToolbar.CreateToolbarItem(wsToolbar.eItemStyle.tbrSeparator, 0, wsIcons.eIcons.NONE, "", vbNullString, True, False, True)
        Me.PreviewToolbar.CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, ePreviewProgItem.ZOOM_VERGROESSERN,
                                            wsIcons.eIcons.ZOOM_VERGROESSERN, "Zoom +",
                                            vbNullString, True, False, True)
        Me.PreviewToolbar.CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, ePreviewProgItem.ZOOM_VERKLEINERN,
                                            wsIcons.eIcons.ZOOM_VERKLEINERN, "Zoom -",
                                            vbNullString, True, False, True)
        ' The crosshair button and, in the development environment, the dimensions button are plain
        ' buttons with their own click handler.
        Me.AddToolBarElement(wsToolStripItemStyle.Image, wsIcons.eIcons.FADENKREUZ, Nothing, CROSSHAIRSTOOLTIP, AddressOf TsbCrosshairs_Click)
        ' The dimensions button is added only when WSStart.IstIde is true.
        If WSStart.IstIde Then Me.AddToolBarElement(wsToolStripItemStyle.Text, wsIcons.eIcons.NONE, "mm", "Abmessungen", AddressOf TsbAbmessungen_Click)
        Me.PreviewToolbar.CreateToolbarItem(wsToolbar.eItemStyle.tbrSeparator, 0, wsIcons.eIcons.NONE, "", vbNullString, True, False, True)

        Me.PreviewToolbar.CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, ePreviewProgItem.DRUCKVORSCHAU_NAVIGATION_ERSTE_SEITE,
                                            wsIcons.eIcons.DRUCKVORSCHAU_NAVIGATION_ERSTE_SEITE, "erste Seite",
                                            vbNullString, True, False, True)

        Me.PreviewToolbar.CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, ePreviewProgItem.DRUCKVORSCHAU_NAVIGATION_VORHERIGE_SEITE,
                                            wsIcons.eIcons.DRUCKVORSCHAU_NAVIGATION_VORHERIGE_SEITE, GOTOPAGEBEFORETOOLTIP,
                                            vbNullString, True, False, True)

        Me.PreviewToolbar.CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, ePreviewProgItem.DRUCKVORSCHAU_NAVIGATION_NAECHSTE_SEITE,
                                            wsIcons.eIcons.DRUCKVORSCHAU_NAVIGATION_NAECHSTE_SEITE, GOTONEXTPAGETOOLTIP,
                                            vbNullString, True, False, True)

        Me.PreviewToolbar.CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, ePreviewProgItem.DRUCKVORSCHAU_NAVIGATION_LETZTE_SEITE,
                                            wsIcons.eIcons.DRUCKVORSCHAU_NAVIGATION_LETZTE_SEITE, GOTOLASTPAGETOOLTIP,
                                            vbNullString, True, False, True)

        Me.PreviewToolbar.CreateToolbarItem(wsToolbar.eItemStyle.tbrSeparator, 0, wsIcons.eIcons.NONE, "", vbNullString, True, False, True)

        ' The two print buttons and their separator depend on ShowPrintIcons as it stood when the
        ' form loaded.
        If Me.ShowPrintIcons Then
            Me.PreviewToolbar.CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, ePreviewProgItem.DRUCKVORSCHAU_DRUCKEN_SEITE,
                                                wsIcons.eIcons.DRUCKVORSCHAU_DRUCKEN_SEITE, PRINTCURRENTPAGETOOLTIP,
                                                vbNullString, True, False, True)
            Me.PreviewToolbar.CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, ePreviewProgItem.DRUCKVORSCHAU_DRUCKEN_ALLE_SEITEN,
                                                wsIcons.eIcons.DRUCKVORSCHAU_DRUCKEN_ALLE_SEITEN, PRINTALLTOOLTIP,
                                                vbNullString, True, False, True)
            Me.PreviewToolbar.CreateToolbarItem(wsToolbar.eItemStyle.tbrSeparator, 0, wsIcons.eIcons.NONE, "", vbNullString, True, False, True)
        End If

        Me.PreviewToolbar.CreateToolbarItem(wsToolbar.eItemStyle.tbrDefault, ePreviewProgItem.FORM_SCHLIESSEN,
                                            wsIcons.eIcons.FORM_SCHLIESSEN, CLOSEWINDOWTOOLTIP,
                                            vbNullString, True, False, True)

    End Sub

    Private Function IsInRange(ByVal value As Double, ByVal min As Double, ByVal max As Double) As Boolean
        ' Both bounds are inclusive, so exactly 0.1 and exactly 16 are accepted.
        Return value >= min And value <= max
    End Function

    Private Sub PageNavigation(ByVal type As ePageNavigationTypes)
        ' StartPage is zero-based, and BeforePage stops at the first page. The label shows
        ' StartPage + 1 over MaximumPage, e.g. "Seite 3/5" for StartPage 2.
        Select Case type

            Case ePageNavigationTypes.FirstPage
                Me.ppcPreview.StartPage = 0

            Case ePageNavigationTypes.BeforePage
                If Me.ppcPreview.StartPage > 0 Then
                    Me.ppcPreview.StartPage -= 1
                End If

            Case ePageNavigationTypes.NextPage
                Me.ppcPreview.StartPage += 1

            Case ePageNavigationTypes.LastPage
                Me.ppcPreview.StartPage = Me.MaximumPage

        End Select
        Me.tsslPage.Text = "Seite " & CType(Me.ppcPreview.StartPage + 1, String) & "/" & CType(Me.MaximumPage, String)
    End Sub

    Private Sub PpcPreview_GotFocus(sender As Object, e As EventArgs) Handles ppcPreview.GotFocus
    End Sub

    Private Sub PpcPreview_LostFocus(sender As Object, e As EventArgs) Handles ppcPreview.LostFocus
    End Sub

    Private Sub PpcPreview_MouseClick(sender As Object, e As MouseEventArgs) Handles ppcPreview.MouseClick
        ' Plain clicks zoom by one step, left in and right out; with Ctrl held, the mouse-down and
        ' mouse-up handlers record drag points instead.
        If My.Computer.Keyboard.CtrlKeyDown = False Then
            Select Case e.Button
                Case Windows.Forms.MouseButtons.Left
                    Me.ZoomIn()
                Case Windows.Forms.MouseButtons.Right
                    Me.ZoomOut()
            End Select
        End If
    End Sub

    Private Sub ppcPreview_MouseDown(sender As Object, e As MouseEventArgs) Handles ppcPreview.MouseDown
        If My.Computer.Keyboard.CtrlKeyDown Then
            Select Case e.Button
                Case Windows.Forms.MouseButtons.Left
                    ' Control.MousePosition is in screen coordinates, not relative to the preview
                    ' control.
                    Me.mDragStart = Control.MousePosition
                Case Windows.Forms.MouseButtons.Right
                    'nichts
            End Select
        End If

    End Sub

    Private Sub PpcPreview_MouseEnter(sender As Object, e As EventArgs) Handles ppcPreview.MouseEnter
        ' Only the cursor changes here; the lines themselves follow mouse moves.
        If ShowCrosshair Then
            ppcPreview.Cursor = Cursors.Cross
        End If
    End Sub

    Private Sub PpcPreview_MouseLeave(sender As Object, e As EventArgs) Handles ppcPreview.MouseLeave
        ' Leaving the preview always clears the crosshair and restores the cursor, even when the
        ' crosshair is switched off.
        HideCrosshair()
        ppcPreview.Cursor = Cursors.Default
    End Sub

    Private Sub PpcPreview_MouseMove(sender As Object, e As MouseEventArgs) Handles ppcPreview.MouseMove
        'Note: the MouseLocation is not the exact location of the cursor.
        'Therefore, the computed percentage is not exact.

        'location on screen in percent

        Dim dpPrintPreview_X As Double
        Dim dpPrintPreview_Y As Double
        Dim dpPage_X As Double
        Dim dpPage_Y As Double

        Dim cPreviewPage_Width As Integer = 0
        Dim cPreviewPage_X As Double
        Dim cPreviewPage_Y As Double = 0
        Dim cPreviewPage_Height As Integer

        Dim dpi As Single
        dpi = Me.mG.DpiX

        For Each cntrl As Control In Me.ppcPreview.Controls

        Next

        ' The page is taken as centred in the control. Its pixel size is the page size in
        ' hundredths of an inch times DpiX / 100 times the zoom, and half the leftover space is
        ' its offset. With 827, 96 dpi and zoom 0.5 that is 397 px, so in a 600 px wide control
        ' the page starts at 101.5 px.
        cPreviewPage_Width = cPreviewPage_Width * (dpi / 100.0!) * Me.ppcPreview.Zoom
        cPreviewPage_Height = cPreviewPage_Height * (dpi / 100.0!) * Me.ppcPreview.Zoom

        dpPrintPreview_X = (Me.ppcPreview.Width - cPreviewPage_Width) / 2.0
        dpPrintPreview_Y = (Me.ppcPreview.Height - cPreviewPage_Height) / 2.0

        'e.x/y = location of mouse
        'dpprintpreview_x/y = real! location of the printpreview in screen

        'calculate percent
        dpPage_X = (e.X - dpPrintPreview_X) / cPreviewPage_Width
        ' The mouse offset from the page corner divided by the page size gives a fraction from 0
        ' to 1 on each axis; mouse x 300 in the example gives (300 − 101.5) / 397 ≈ 0.5.
        dpPage_Y = (e.Y - dpPrintPreview_Y) / cPreviewPage_Height

        'calculate millimeter
        Dim dpMilliMeter_X As Double
        Dim dpMilliMeter_Y As Double
        ' The fraction times cPreviewPage_X or cPreviewPage_Y gives the millimetre reading shown
        ' in the status strip.
        dpMilliMeter_X = dpPage_X * cPreviewPage_X
        dpMilliMeter_Y = dpPage_Y * cPreviewPage_Y

        ' Only a point inside the page on both axes updates the location text and the crosshair.
        ' The crosshair lines then pass through the mouse and run across the full form width and
        ' height.
        If (dpPage_X >= 0 And dpPage_X <= 1 And dpPage_Y >= 0 And dpPage_Y <= 1) Then
            Me.tsslLocation.Text = Math.Round(dpMilliMeter_X, 2).ToString & " mm x " & Math.Round(dpMilliMeter_Y, 2).ToString & " mm"
            If ShowCrosshair Then
                Me.mXline(0).X = 0
                Me.mXline(1).X = Me.Width
                Me.mXline(0).Y = e.Y
                Me.mXline(1).Y = e.Y
                Me.mYline(0).X = e.X
                Me.mYline(1).X = e.X
                Me.mYline(0).Y = 0
                Me.mYline(1).Y = Me.Height
            End If
        Else
            ' Outside the page the location text is cleared, and the lines collapse to points at
            ' −1, off the visible area.
            Me.tsslLocation.Text = String.Empty
            If ShowCrosshair Then
                Me.mXline(0).X = -1
                Me.mXline(1).X = -1
                Me.mYline(0).Y = -1
                Me.mYline(1).Y = -1
            End If
        End If
        ' Refresh on every move repaints the preview, so PpcPreview_Paint redraws the lines at
        ' their new place.
        Me.Refresh()

    End Sub

    Private Sub ppcPreview_MouseUp(sender As Object, e As MouseEventArgs) Handles ppcPreview.MouseUp
        If My.Computer.Keyboard.CtrlKeyDown Then
            Select Case e.Button
                Case Windows.Forms.MouseButtons.Left
                    Me.mDragEnd = Control.MousePosition
                Case Windows.Forms.MouseButtons.Right
                    'nichts
            End Select
        End If
    End Sub

    Private Sub PpcPreview_MouseWheel(sender As Object, e As MouseEventArgs) Handles ppcPreview.MouseWheel
        ' Only Ctrl on its own turns the wheel into zoom; any other modifier combination, or none,
        ' scrolls instead.
        If Control.ModifierKeys = Keys.Control Then
            If e.Delta > 0 Then
                Me.ZoomIn()
            Else
                Me.ZoomOut()
            End If
        Else
            If e.Delta > 0 Then
                ' A positive delta scrolls one page up, otherwise one page down, and SB_ENDSCROLL
                ' follows so the control completes the scroll as after a scroll-bar action.
                MS.API.NativeMethods.SendMessage(Me.ppcPreview.Handle, WM_VSCROLL, SB_PAGEUP, IntPtr.Zero)
            Else
                MS.API.NativeMethods.SendMessage(Me.ppcPreview.Handle, WM_VSCROLL, SB_PAGEDOWN, IntPtr.Zero)
            End If
            MS.API.NativeMethods.SendMessage(Me.ppcPreview.Handle, WM_VSCROLL, SB_ENDSCROLL, IntPtr.Zero)
        End If
    End Sub

    Private Sub PpcPreview_Paint(sender As Object, e As PaintEventArgs) Handles ppcPreview.Paint
        'Kreuz zur Bestimmung d. Koordinaten
        e.Graphics.DrawLine(Pens.Black, mXline(0), mXline(1))
        ' Both lines are drawn in black on every repaint, including the collapsed ones left by
        ' HideCrosshair or by the off-page case.
        e.Graphics.DrawLine(Pens.Black, mYline(0), mYline(1))
    End Sub

    Private Sub Preview_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The form stays hidden while the document, zoom, status strip and toolbar are set up, and
        ' is shown only at the end.
        Me.Visible = False
        Subclass.HookForm(Me)
        Me.Icon = wsIcons.GetIcon(wsIcons.eIcons.DRUCKVORSCHAU, wsIcons.eIconSizes.X16)
        Me.DoubleBuffered = True
        ' This replaces any document assigned earlier through the Document property.
        Me.ppcPreview.Document = Me.PrintDocument
        ' These limits feed the range check that ZoomIn, ZoomOut and the zoom menu go through.
        Me.mMaximumZoomLevel = 16.0
        Me.mMinimumZoomLevel = 0.1
        Me.SetZoomLevel(eZoomTypes.FullPage)
        Me.tsslPrinterName.Text = Me.GetPrinterName(adress:=Me.ppcPreview.Document.DefaultPageSettings.PrinterSettings.PrinterName)
        Me.tsslPrinterFormat.Text = Me.GetPrinterFormat(size:=Me.ppcPreview.Document.DefaultPageSettings.PaperSize)
        ' Horizontal duplex is labelled short-edge and vertical duplex long-edge; simplex and the
        ' default setting add nothing.
        Select Case ppcPreview.Document.PrinterSettings.Duplex
            Case Duplex.Horizontal
                tsslPrinterFormat.Text &= " | Duplex kurz"
            Case Duplex.Simplex
            Case Duplex.Vertical
                tsslPrinterFormat.Text &= " | Duplex lang"
        End Select
        Me.tsslPrinterResolution.Text = Me.GetPrinterResolution(resolution:=Me.ppcPreview.Document.DefaultPageSettings.PrinterResolution)
        ' PageCount must be set before the form is shown, since it is read only here.
        Me.mMaximumPage = Me.PageCount
        Me.tsslPage.Text = "Seite " & CType(Me.ppcPreview.StartPage + 1, String) & "/" & CType(Me.MaximumPage, String)
        ' Status fields take fixed fractions of the strip's width at load time, summing to the
        ' whole strip: 10, 10, 30, 20, 15 and 15 percent.
        Me.tsddbZoomLevel.Width = CType(Me.StatusStrip.Width * 0.1, Integer)
        Me.tsslPage.Width = CType(Me.StatusStrip.Width * 0.1, Integer)
        Me.tsslPrinterName.Width = CType(Me.StatusStrip.Width * 0.3, Integer)
        Me.tsslPrinterFormat.Width = CType(Me.StatusStrip.Width * 0.2, Integer)
        Me.tsslPrinterResolution.Width = CType(Me.StatusStrip.Width * 0.15, Integer)
        Me.tsslLocation.Width = CType(Me.StatusStrip.Width * 0.15, Integer)
        Me.InitToolbar()
        ' ThisDruck must be assigned before the form loads, since its JobName forms the caption.
        Me.Text = "Druckvorschau " & Me.ThisDruck.JobName
        Me.Visible = True
        ' Makes the preview regenerate its pages once all settings are in place.
        Me.ppcPreview.InvalidatePreview()
        Me.Refresh()
    End Sub

    Private Sub Preview_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd
        ' A custom zoom keeps its factor after a resize; the fitted modes are recomputed for the
        ' new control size.
        Select Case Me.mZoomType
            Case eZoomTypes.Custom
            Case Else
                Me.SetZoomLevel(Me.mZoomType)
        End Select
    End Sub

    Private Sub PreviewToolbar_ItemClicked(ItemIndex As Integer, ID As Integer, Args As String) Handles PreviewToolbar.ItemClicked
        ' Toolbar IDs dispatch to the same handlers the buttons use. Printing calls ThisDruck
        ' directly with either the zero-based current page or −1 for all pages, and
        ' DRUCK_SPEICHERN does nothing.
        Select Case ID
            Case ePreviewProgItem.DRUCKVORSCHAU_GANZE_SEITE
                Me.TsbZoomFullPage_Click(Me, EventArgs.Empty)
            Case ePreviewProgItem.DRUCKVORSCHAU_SEITENBREITE
                Me.TsbZoomEntirePageWidth_Click(Me, EventArgs.Empty)
            Case ePreviewProgItem.ZOOM_VERGROESSERN
                Me.TsbZoomIn_Click(Me, EventArgs.Empty)
            Case ePreviewProgItem.ZOOM_VERKLEINERN
                Me.TsbZoomOut_Click(Me, EventArgs.Empty)
            Case ePreviewProgItem.FADENKREUZ
                Me.TsbCrosshairs_Click(Me, EventArgs.Empty)
            Case ePreviewProgItem.DRUCKVORSCHAU_NAVIGATION_ERSTE_SEITE
                Me.TsbGoToFirstPage_Click(Me, EventArgs.Empty)
            Case ePreviewProgItem.DRUCKVORSCHAU_NAVIGATION_VORHERIGE_SEITE
                Me.TsbGoToPageBefore_Click(Me, EventArgs.Empty)
            Case ePreviewProgItem.DRUCKVORSCHAU_NAVIGATION_NAECHSTE_SEITE
                Me.TsbGoToNextPage_Click(Me, EventArgs.Empty)
            Case ePreviewProgItem.DRUCKVORSCHAU_NAVIGATION_LETZTE_SEITE
                Me.TsbGoToLastPage_Click(Me, EventArgs.Empty)
            Case ePreviewProgItem.DRUCKVORSCHAU_DRUCKEN_SEITE
                Me.ThisDruck.Print(Me.ppcPreview.StartPage)
            Case ePreviewProgItem.DRUCKVORSCHAU_DRUCKEN_ALLE_SEITEN
                Me.ThisDruck.Print(-1)
            Case ePreviewProgItem.DRUCK_SPEICHERN
                '
            Case ePreviewProgItem.FORM_SCHLIESSEN
                Me.TsbClose_Click(Me, EventArgs.Empty)
        End Select
    End Sub

    Private Sub SettsmiZoomLevel(ByVal lvl As Integer)
        ' Converts a percentage from the zoom menu into a factor, so 140 becomes 1.4.
        Me.SetZoomLevel(CType(lvl, Double) / 100.0, eZoomTypes.Custom)
    End Sub

    Private Sub SetZoomLevel(ByVal zoomlevel As Double, Optional ByVal zoomtype As eZoomTypes = eZoomTypes.Custom)
        ' Values outside the limits are ignored without changing the zoom or the stored mode.
        ' Custom factors are rounded to one decimal and fitted factors to three.
        If Me.IsInRange(zoomlevel, Me.MinimumZoomLevel, Me.MaximumZoomLevel) Then
            Me.mZoomType = zoomtype
            Select Case zoomtype
                Case eZoomTypes.Custom
                    Me.ppcPreview.Zoom = Math.Round(zoomlevel, 1)
                Case eZoomTypes.FullPage
                    Me.ppcPreview.AutoZoom = True
                    Me.ppcPreview.Zoom = Math.Round(zoomlevel, 3)
                Case eZoomTypes.EntirePageWidth
                    Me.ppcPreview.AutoZoom = False
                    Me.ppcPreview.Zoom = Math.Round(zoomlevel, 3)
            End Select
            Me.UpdateZoomDisplay(Me.ppcPreview.Zoom)
        End If
    End Sub

    ''' <summary>
    ''' Computes a fitted zoom from the control size and the paper size in hundredths of an inch,
    ''' without a range check; any other type leaves the zoom unchanged but still refreshes the zoom
    ''' text.
    ''' </summary>
    Private Sub SetZoomLevel(ByVal zoomtype As eZoomTypes)
        Select Case zoomtype
            Case eZoomTypes.FullPage
                Me.mZoomType = zoomtype
                Me.ppcPreview.AutoZoom = True
                ' Full page divides the control height by the paper height, e.g. 800 / 1169 ≈
                ' 0.684.
                Me.ppcPreview.Zoom = Math.Round(Me.ppcPreview.Height / CType(Me.ppcPreview.Document.PrinterSettings.DefaultPageSettings.PaperSize.Height, Double), 3)
            Case eZoomTypes.EntirePageWidth
                Me.mZoomType = zoomtype
                Me.ppcPreview.AutoZoom = False
                ' Page width first takes 20 pixels off the control width, e.g. (847 − 20) / 827 =
                ' 1.0.
                Me.ppcPreview.Zoom = Math.Round((Me.ppcPreview.Width - 20) / CType(Me.ppcPreview.Document.PrinterSettings.DefaultPageSettings.PaperSize.Width, Double), 3)
            Case Else
        End Select
        Me.UpdateZoomDisplay(Me.ppcPreview.Zoom)
    End Sub

    Private Sub SwapCrosshair()
        ' Only the flag flips here; lines already drawn stay in place until the next mouse move or
        ' until the mouse leaves the preview.
        Me.ShowCrosshair = Not ShowCrosshair
        If Me.ShowCrosshair Then
        Else
        End If
    End Sub

    Private Sub TsbAbmessungen_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Shows a message box with the paper width and the preview control's position, size and
        ' padding.
        With Me.ppcPreview.Document.PrinterSettings.DefaultPageSettings
            MessageBox.Show("PaperSize: " & CType(.PaperSize.Width, String) & " in (1/100)" & vbNewLine &
                            "PaperSize: " & vbNewLine &
                            "Breite Preview: " & CType(Me.ppcPreview.Width, String) & " px" & vbNewLine &
                            "Top : " & CType(Me.ppcPreview.Top, String) & " px" & vbNewLine &
                            "Bottom : " & CType(Me.ppcPreview.Bottom, String) & " px" & vbNewLine &
                            "Left : " & CType(Me.ppcPreview.Left, String) & " px" & vbNewLine &
                            "Right : " & CType(Me.ppcPreview.Right, String) & " px" & vbNewLine &
                            "ClientSize : " & Me.ppcPreview.ClientSize.ToString & vbNewLine &
                            "Bounds : " & Me.ppcPreview.Bounds.ToString & vbNewLine &
                            "Padding : " & Me.ppcPreview.Padding.ToString)
        End With
    End Sub

    ''' <summary>
    ''' The handlers below only forward to Close, SwapCrosshair, PageNavigation, SetZoomLevel,
    ''' ZoomIn or ZoomOut.
    ''' </summary>
    Private Sub TsbClose_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub

    Private Sub TsbCrosshairs_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.SwapCrosshair()
    End Sub

    Private Sub TsbGoToFirstPage_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.PageNavigation(ePageNavigationTypes.FirstPage)
    End Sub

    Private Sub TsbGoToLastPage_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.PageNavigation(ePageNavigationTypes.LastPage)
    End Sub

    Private Sub TsbGoToNextPage_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.PageNavigation(ePageNavigationTypes.NextPage)
    End Sub

    Private Sub TsbGoToPageBefore_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.PageNavigation(ePageNavigationTypes.BeforePage)
    End Sub

    Private Sub TsbZoomEntirePageWidth_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.SetZoomLevel(eZoomTypes.EntirePageWidth)
    End Sub

    Private Sub TsbZoomFullPage_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.SetZoomLevel(eZoomTypes.FullPage)
    End Sub

    Private Sub TsbZoomIn_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.ZoomIn()
    End Sub

    Private Sub TsbZoomOut_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.ZoomOut()
    End Sub

    ''' <summary>
    ''' Each zoom menu entry applies a fixed custom percentage through SettsmiZoomLevel.
    ''' </summary>
    Private Sub tsmiZoomLevel100_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiZoomLevel100.Click
        Me.SettsmiZoomLevel(100)

    End Sub

    Private Sub tsmiZoomLevel120_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiZoomLevel120.Click
        Me.SettsmiZoomLevel(120)
    End Sub

    Private Sub tsmiZoomLevel140_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiZoomLevel140.Click
        Me.SettsmiZoomLevel(140)
    End Sub

    Private Sub tsmiZoomLevel160_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiZoomLevel160.Click
        Me.SettsmiZoomLevel(160)
    End Sub

    Private Sub tsmiZoomLevel180_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiZoomLevel180.Click
        Me.SettsmiZoomLevel(180)
    End Sub

    Private Sub tsmiZoomLevel20_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiZoomLevel20.Click
        Me.SettsmiZoomLevel(20)
    End Sub

    Private Sub tsmiZoomLevel200_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiZoomLevel200.Click
        Me.SettsmiZoomLevel(200)
    End Sub

    Private Sub tsmiZoomLevel40_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiZoomLevel40.Click
        Me.SettsmiZoomLevel(40)
    End Sub

    Private Sub tsmiZoomLevel60_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiZoomLevel60.Click
        Me.SettsmiZoomLevel(60)
    End Sub

    Private Sub tsmiZoomLevel80_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiZoomLevel80.Click
        Me.SettsmiZoomLevel(80)
    End Sub

    Private Sub UpdateZoomDisplay(ByVal zoomlevel As Double)

        ' Shows the factor as a percentage, so 1.5 appears as "150%".
        Me.tsddbZoomLevel.Text = CType(zoomlevel * 100.0, String) & "%"

    End Sub

    Private Sub ZoomIn()
        ' Zooming moves in steps of 0.1 and goes through the range check. The mode becomes Custom
        ' even when a step past 16 is rejected, so later resizes no longer refit the page.
        Me.ppcPreview.AutoZoom = False
        Me.mZoomType = eZoomTypes.Custom
        Me.SetZoomLevel(Me.ppcPreview.Zoom + 0.1, eZoomTypes.Custom)
    End Sub

    Private Sub ZoomOut()
        ' Zooming out from 0.1 gives 0.0, which is below the minimum, so the zoom stays at 0.1.
        Me.ppcPreview.AutoZoom = False
        Me.mZoomType = eZoomTypes.Custom
        Me.SetZoomLevel(Me.ppcPreview.Zoom - 0.1, eZoomTypes.Custom)
    End Sub

#End Region

End Class
