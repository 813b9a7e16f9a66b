' Shows a task dialog as a Windows Forms window that is built anew on each Show. TaskDialog holds
' the settings, the custom buttons and the events, and its private DialogForm turns them into an
' icon, labels, a progress bar, a button row and a footer. Property setters and control changes
' call Apply, which asks an open form to redraw on its own thread and merges bursts of changes
' into one update. Every way of closing (button, Escape, close box, Close from code) goes through
' CloseWith, which raises Closing, stores the result and ends ShowDialog so Show can return it.
' Frm, FrmOpen and CloseRequest are shared between the caller's thread and the form's thread and
' are set under SyncLock on the TaskDialog.
Imports System.Drawing
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace MS.WindowsAPICodePack.Dialogs
    ''' <summary>
    ''' Stands in for the API Code Pack's TaskDialog, which calls comctl32 TaskDialogIndirect (Windows
    ''' only): the same members, shown as a Windows Forms dialog. Show blocks until the dialog closes
    ''' and may run on a thread of its own; the properties may then be changed from any thread.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Class TaskDialog
        Implements IDialogControlHost, IDisposable

        ''' <summary>
        ''' Custom buttons with a lower ID close the dialog as the native ones do; from this ID on a
        ''' click only raises the button's Click.
        ''' </summary>
        Private Const MinimumDialogControlId As Integer = 9

        ''' <summary>
        ''' The form raises these through the private Raise helpers at the end, on its own thread.
        ''' Opened follows the moment the dialog counts as open, Tick carries the milliseconds since
        ''' it was shown, and a Closing handler may cancel or change the result.
        ''' </summary>
        Public Event Opened As EventHandler
        Public Event Closing As EventHandler(Of TaskDialogClosingEventArgs)
        Public Event Tick As EventHandler(Of TaskDialogTickEventArgs)
        Public Event HyperlinkClick As EventHandler(Of TaskDialogHyperlinkClickedEventArgs)

        ''' <summary>
        ''' Created with Me as host. The form reads the TaskDialogButton entries only once, while it
        ''' is built, and IsCollectionChangeAllowed refuses changes while the dialog is open.
        ''' </summary>
        Private ReadOnly mControls As DialogControlCollection(Of DialogControl)
        Private mCaption As String
        Private mInstructionText As String
        Private mText As String
        Private mProgressBar As TaskDialogProgressBar
        ''' <summary>
        ''' Button_Click sets this for every custom button, including IDs of 9 and up that only
        ''' raise Click and leave the dialog open.
        ''' </summary>
        Private mCustomButtonClickedID As Integer
        ''' <summary>
        ''' Show resets this to Cancel. Only CloseWith overwrites it, so Cancel stays if the form
        ''' ends some other way.
        ''' </summary>
        Private mResult As TaskDialogResult
        ''' <summary>
        ''' Frm is set just before ShowDialog, but FrmOpen turns True only in OnShown. In between,
        ''' Apply and Close treat the dialog as not open.
        ''' </summary>
        Private Frm As DialogForm
        Private FrmOpen As Boolean
        ''' <summary>
        ''' Holds a Close that came before OnShown. A later such call overwrites an earlier one.
        ''' </summary>
        Private CloseRequest As TaskDialogResult?

        Public Sub New()
            mControls = New DialogControlCollection(Of DialogControl)(Me)
        End Sub

#Region "Properties"
        ''' <summary>
        ''' Read when the form is built. Together with a standard Cancel button it decides
        ''' ControlBox, and ControlBox decides whether Escape and the close box close the dialog.
        ''' </summary>
        Public Property Cancelable As Boolean
        ''' <summary>
        ''' Each set flag adds one button, in the fixed order Ok, Yes, No, Retry, Cancel, Close,
        ''' after all custom buttons.
        ''' </summary>
        Public Property StandardButtons As TaskDialogStandardButtons
        ''' <summary>
        ''' ID of the button that has the focus at the start: a TaskDialogDefaultID or a custom
        ''' button's ID. 0 leaves it to the custom button marked Default, else the first button.
        ''' </summary>
        Public Property DefaultButtonIndex As Integer
        ''' <summary>
        ''' Used only if Control.FromHandle finds a control of this process for the handle. For any
        ''' other window there is no owner and the dialog is not made TopMost.
        ''' </summary>
        Public Property OwnerWindowHandle As IntPtr
        ''' <summary>
        ''' An icon handle (HICON, as Bitmap.GetHicon gives it) shown instead of Icon.
        ''' </summary>
        Public Property IconImage As IntPtr
        Public Property Icon As Declarations.TDStandardIcon
        ''' <summary>
        ''' Shown only while the details are expanded into the footer.
        ''' </summary>
        Public Property FooterIcon As Declarations.TDStandardIcon
        Public Property HelpIndex As Integer
        Public Property FooterCheckBoxText As String
        Public Property FooterCheckBoxChecked As Boolean
        Public Property HyperlinksEnabled As Boolean
        ''' <summary>
        ''' Hide suppresses the details and their switch, ExpandFooter puts them below the buttons,
        ''' and any other value shows them in the content area.
        ''' </summary>
        Public Property ExpansionMode As TaskDialogExpandedDetailsLocation
        ''' <summary>
        ''' Only Nothing falls back to the built-in German label in UpdateView. An empty string is
        ''' kept and gives an empty link.
        ''' </summary>
        Public Property DetailsCollapsedLabel As String
        Public Property DetailsExpandedLabel As String
        Public Property DetailsExpandedText As String

        ''' <summary>
        ''' An empty or Nothing caption shows Application.ProductName in the title bar. Each setter
        ''' stores the value and calls Apply, which redraws only an open dialog.
        ''' </summary>
        Public Property Caption As String
            Get
                Return mCaption
            End Get
            Set(value As String)
                mCaption = value
                Apply()
            End Set
        End Property

        Public Property InstructionText As String
            Get
                Return mInstructionText
            End Get
            Set(value As String)
                mInstructionText = value
                Apply()
            End Set
        End Property

        Public Property Text As String
            Get
                Return mText
            End Get
            Set(value As String)
                mText = value
                Apply()
            End Set
        End Property

        Public Property ProgressBar As TaskDialogProgressBar
            Get
                Return mProgressBar
            End Get
            Set(value As TaskDialogProgressBar)
                ' Detaches the old bar from this dialog before the new one is hooked up. Nothing
                ' on either side only skips that end.
                If mProgressBar IsNot Nothing Then mProgressBar.HostingDialog = Nothing
                mProgressBar = value
                If value IsNot Nothing Then value.HostingDialog = Me
                Apply()
            End Set
        End Property

        Public ReadOnly Property Controls As DialogControlCollection(Of DialogControl)
            Get
                Return mControls
            End Get
        End Property

        ''' <summary>
        ''' The ID of the custom button clicked last; it closed the dialog when Show returns
        ''' CustomButtonClicked.
        ''' </summary>
        Public ReadOnly Property CustomButtonClickedID As Integer
            Get
                Return mCustomButtonClickedID
            End Get
        End Property
#End Region

#Region "Show and Close"
        ''' <summary>
        ''' Blocks until the form closes and returns the result CloseWith stored, or Cancel.
        ''' </summary>
        Public Function Show() As TaskDialogResult
            Dim Owner As Control = Nothing
            Dim F As DialogForm

            ' Resolved before the form exists, so an owner whose handle does not belong to a
            ' control here gives Nothing.
            If OwnerWindowHandle <> IntPtr.Zero Then Owner = Control.FromHandle(OwnerWindowHandle)
            mResult = TaskDialogResult.Cancel
            F = New DialogForm(Me)
            ' Published before ShowDialog so that OnShown, running inside it, finds the form
            ' through Dlg.
            SyncLock Me
                Frm = F
            End SyncLock
            Try
                ' An owner on another thread cannot own the form; the dialog then stays on top.
                If Owner IsNot Nothing AndAlso Not Owner.InvokeRequired Then
                    F.ShowDialog(Owner)
                Else
                    ' An owner on another thread makes the dialog TopMost instead. Without any
                    ' owner it is an ordinary modal window.
                    F.TopMost = (Owner IsNot Nothing)
                    F.ShowDialog()
                End If
            Finally
                ' From here on FrmOpen is False again, so Apply does nothing and Close stores its
                ' result in CloseRequest.
                SyncLock Me
                    Frm = Nothing
                    FrmOpen = False
                End SyncLock
                ' Releases the form and, through its Dispose override, the tick timer.
                F.Dispose()
            End Try
            Return mResult
        End Function

        Public Sub Close()
            Close(TaskDialogResult.Cancel)
        End Sub

        ''' <summary>
        ''' Closes the dialog as a click on a button with that result would, so Closing is raised.
        ''' A call before the dialog is open closes it as soon as it opens.
        ''' </summary>
        Public Sub Close(ByVal closingResult As TaskDialogResult)
            ' The form is taken under the lock, but the close is posted outside it, so the lock is
            ' never held while Closing handlers run.
            Dim F As DialogForm
            SyncLock Me
                If Not FrmOpen Then
                    CloseRequest = closingResult
                    Return
                End If
                F = Frm
            End SyncLock
            ' Post runs CloseWith at once on the form's thread or queues it from another thread.
            ' CloseWith ignores a second close.
            F.Post(Sub() F.CloseWith(closingResult))
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Only an open dialog is asked to close, with Cancel. Dispose does not wait for Show
            ' to return.
            If FrmOpen Then Close()
        End Sub

        ''' <summary>
        ''' Called by every visible property change. It does nothing unless OnShown has marked the
        ''' form open.
        ''' </summary>
        Private Sub Apply()
            Dim F As DialogForm
            SyncLock Me
                F = If(FrmOpen, Frm, Nothing)
            End SyncLock
            ' Called outside the lock, so the lock is never held while the view is rebuilt.
            If F IsNot Nothing Then F.PostUpdate()
        End Sub
#End Region

#Region "IDialogControlHost"
        Private Function IsCollectionChangeAllowed() As Boolean Implements IDialogControlHost.IsCollectionChangeAllowed
            ' Custom buttons are fixed once the form is open. Changes before or after Show are
            ' allowed.
            Return Not FrmOpen
        End Function

        Private Sub ApplyCollectionChanged() Implements IDialogControlHost.ApplyCollectionChanged
        End Sub

        Private Function IsControlPropertyChangeAllowed(propertyName As String, control As DialogControl) As Boolean Implements IDialogControlHost.IsControlPropertyChangeAllowed
            Return True
        End Function

        ''' <summary>
        ''' Any control property change redraws the whole view. UpdateView re-reads each custom
        ''' button's Text and Enabled.
        ''' </summary>
        Private Sub ApplyControlPropertyChange(propertyName As String, control As DialogControl) Implements IDialogControlHost.ApplyControlPropertyChange
            Apply()
        End Sub
#End Region

        ''' <summary>
        ''' The window of one Show. It reads the dialog's properties again on every UpdateView.
        ''' </summary>
        Private Class DialogForm
            Inherits Form

            ''' <summary>
            ''' Margin in pixels around the content and between the main blocks.
            ''' </summary>
            Private Const PAD As Integer = 10
            ''' <summary>
            ''' At least 460; UpdateView widens it when the button row needs more room.
            ''' </summary>
            Private DialogWidth As Integer = 460

            Private ReadOnly Dlg As TaskDialog
            Private ReadOnly Buttons As New List(Of Button)
            Private ReadOnly pnlContent As New Panel With {.BackColor = SystemColors.Window}
            Private ReadOnly picIcon As New PictureBox With {.SizeMode = PictureBoxSizeMode.Zoom}
            Private ReadOnly lblInstruction As New Label With {.AutoSize = False}
            Private ReadOnly lblText As New LinkLabel With {.AutoSize = False}
            Private ReadOnly lblDetails As New LinkLabel With {.AutoSize = False}
            Private ReadOnly prgBar As New System.Windows.Forms.ProgressBar
            Private ReadOnly lnkExpand As New LinkLabel With {.AutoSize = True}
            Private ReadOnly chkFooter As New CheckBox With {.AutoSize = True}
            Private ReadOnly picFooter As New PictureBox With {.SizeMode = PictureBoxSizeMode.Zoom, .Size = New Size(16, 16)}
            ''' <summary>
            ''' A Windows Forms timer, so Tick runs on the form's thread, about five times a second.
            ''' </summary>
            Private WithEvents TickTimer As New Timer With {.Interval = 200}
            Private Started As Date
            Private Expanded As Boolean
            ''' <summary>
            ''' Set only by a CloseWith that completed. It stops a second close and lets
            ''' OnFormClosing pass the close it triggers.
            ''' </summary>
            Private Closed As Boolean
            ''' <summary>
            ''' 0 or 1, swapped atomically. It is 1 while an UpdateView is queued and has not
            ''' started yet.
            ''' </summary>
            Private UpdatePending As Integer
            ''' <summary>
            ''' With ShownIcon, this remembers what picIcon shows, so the bitmap is rebuilt only
            ''' when IconImage or Icon changes.
            ''' </summary>
            Private ShownIconImage As IntPtr
            Private ShownIcon As Declarations.TDStandardIcon

            Public Sub New(ByVal Dialog As TaskDialog)
                ' Three parallel arrays. Index i pairs a button ID, its flag and its caption, and
                ' the order gives the order of the standard buttons.
                Dim Ids As Integer() = {1, 6, 7, 4, 2, 8}
                Dim Std As TaskDialogStandardButtons() = {TaskDialogStandardButtons.Ok, TaskDialogStandardButtons.Yes,
                    TaskDialogStandardButtons.No, TaskDialogStandardButtons.Retry, TaskDialogStandardButtons.Cancel, TaskDialogStandardButtons.Close}
                Dim Texte As String() = {"OK", "&Ja", "&Nein", "&Wiederholen", "Abbrechen", "&Schließen"}

                Dlg = Dialog
                FormBorderStyle = FormBorderStyle.FixedDialog
                MaximizeBox = False
                MinimizeBox = False
                ShowInTaskbar = False
                StartPosition = FormStartPosition.CenterParent
                ' ControlBox also gates Escape and the close box, so a dialog with neither
                ' Cancelable nor a Cancel button can only close through its buttons or Close.
                ControlBox = Dlg.Cancelable OrElse (Dlg.StandardButtons And TaskDialogStandardButtons.Cancel) <> 0
                ' The instruction uses the form's font family, 3 points larger.
                lblInstruction.Font = New Font(Font.FontFamily, Font.Size + 3)
                pnlContent.Controls.AddRange(New Control() {picIcon, lblInstruction, lblText, lblDetails, prgBar})
                Controls.AddRange(New Control() {pnlContent, lnkExpand, chkFooter, picFooter})
                AddHandler lblText.LinkClicked, AddressOf Link_Clicked
                AddHandler lblDetails.LinkClicked, AddressOf Link_Clicked
                AddHandler lnkExpand.LinkClicked, Sub() ToggleDetails()
                ' Writes back at once, so FooterCheckBoxChecked holds the user's choice after Show
                ' returns.
                AddHandler chkFooter.CheckedChanged, Sub() Dlg.FooterCheckBoxChecked = chkFooter.Checked

                ' Custom buttons come first, then the standard ones in the native order. The Tag
                ' holds the TaskDialogButton or the standard button's result.
                For Each C As DialogControl In Dlg.Controls
                    ' Custom buttons keep their own ID in Name and the control in Tag. Their text
                    ' comes in later from UpdateView.
                    If TypeOf C Is TaskDialogButton Then AddButton(C.ID, C, Nothing)
                Next
                For i As Integer = 0 To Std.Length - 1
                    ' The flag value is cast to TaskDialogResult and stored as the result this
                    ' button returns.
                    If (Dlg.StandardButtons And Std(i)) <> 0 Then AddButton(Ids(i), CType(Std(i), TaskDialogResult), Texte(i))
                Next
                ' Without any button the native dialog shows OK.
                If Buttons.Count = 0 Then AddButton(1, TaskDialogResult.Ok, Texte(0))
                ' Set after the handler is attached, so the handler writes back the same value.
                chkFooter.Checked = Dlg.FooterCheckBoxChecked
                ' The first layout happens before the form is shown, so the form has its final
                ' size when it is centred.
                UpdateView()
            End Sub

            Private Sub AddButton(ByVal ID As Integer, ByVal Tag As Object, ByVal Text As String)
                ' Name keeps the ID as text, and OnShown compares it to DefaultButtonIndex.
                Dim B As New Button With {.Tag = Tag, .Text = Text, .Name = CStr(ID)}
                AddHandler B.Click, AddressOf Button_Click
                Buttons.Add(B)
                Controls.Add(B)
            End Sub

            ''' <summary>
            ''' Runs Action on the form's thread; from another thread it is queued.
            ''' </summary>
            Friend Sub Post(ByVal Action As MethodInvoker)
                Try
                    ' BeginInvoke returns at once, so the caller never waits for the form's
                    ' thread. It throws InvalidOperationException when the window handle no longer
                    ' exists.
                    If InvokeRequired Then BeginInvoke(Action) Else Action()
                Catch ex As InvalidOperationException
                    ' The window is gone already.
                End Try
            End Sub

            ''' <summary>
            ''' Like Post(UpdateView), but many changes from another thread are drawn by one queued
            ''' update.
            ''' </summary>
            Friend Sub PostUpdate()
                ' On the form's thread the view is redrawn at once. From another thread only the
                ' caller that flips UpdatePending from 0 to 1 queues an update. Three property
                ' sets before the form's thread runs therefore give a single UpdateView, which
                ' reads all three new values.
                If Not InvokeRequired Then
                    UpdateView()
                ElseIf Threading.Interlocked.Exchange(UpdatePending, 1) = 0 Then
                    Post(AddressOf UpdateView)
                End If
            End Sub

            Private Shared Function StandardIconImage(ByVal Icon As Declarations.TDStandardIcon) As Drawing.Icon
                ' Several native variants share one system icon. Every value not named here, such
                ' as Shield_Blue or OK_Icon_Green, shows the shield.
                Select Case Icon
                    Case Declarations.TDStandardIcon.None
                        Return Nothing
                    Case Declarations.TDStandardIcon.Error_Red, Declarations.TDStandardIcon.Error, Declarations.TDStandardIcon.Hand
                        Return SystemIcons.Error
                    Case Declarations.TDStandardIcon.Warning_Orange, Declarations.TDStandardIcon.Warning, Declarations.TDStandardIcon.Exclamation_Original
                        Return SystemIcons.Warning
                    Case Declarations.TDStandardIcon.Question
                        Return SystemIcons.Question
                    Case Declarations.TDStandardIcon.Information
                        Return SystemIcons.Information
                    Case Else
                        Return SystemIcons.Shield
                End Select
            End Function

            ''' <summary>
            ''' The coloured bar behind icon and instruction that the native shield icons bring.
            ''' </summary>
            Private Shared Function BandColor(ByVal Icon As Declarations.TDStandardIcon) As Color
                ' Color.Empty means no bar, and UpdateView tests Band.IsEmpty.
                Select Case Icon
                    Case Declarations.TDStandardIcon.Shield_Gray : Return Color.FromArgb(110, 110, 110)
                    Case Declarations.TDStandardIcon.OK_Icon_Green : Return Color.FromArgb(30, 130, 60)
                    Case Declarations.TDStandardIcon.Error_Red : Return Color.FromArgb(180, 20, 20)
                    Case Declarations.TDStandardIcon.Warning_Orange : Return Color.FromArgb(220, 150, 0)
                    Case Declarations.TDStandardIcon.Shield_Blue : Return Color.FromArgb(20, 90, 170)
                    Case Else : Return Color.Empty
                End Select
            End Function

            ''' <summary>
            ''' Shows Text in the label; with HyperlinksEnabled each &lt;a href="x"&gt;y&lt;/a&gt;
            ''' shows as the link y that carries x.
            ''' </summary>
            Private Sub SetLinkText(ByVal L As LinkLabel, ByVal Text As String)
                ' Example: "See <a href="u">help</a>." becomes "See help." with one link from
                ' position 4, 4 characters long, whose LinkData is "u".
                Dim Plain As New System.Text.StringBuilder
                Dim Pos As Integer
                Dim Links As New List(Of LinkLabel.Link)

                ' Nothing is treated as empty text.
                Text = If(Text, String.Empty)
                If Dlg.HyperlinksEnabled Then
                    ' The lazy (.*?) ends each link at the first closing tag, Singleline lets link
                    ' text span lines, and an href cannot contain a double quote.
                    For Each M As Match In Regex.Matches(Text, "<a\s+href\s*=\s*""([^""]*)""\s*>(.*?)</a>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                        Plain.Append(Text, Pos, M.Index - Pos)
                        ' The link starts at the current length of the plain text, before its
                        ' words are appended, so the positions match what is shown.
                        Links.Add(New LinkLabel.Link(Plain.Length, M.Groups(2).Length, M.Groups(1).Value))
                        Plain.Append(M.Groups(2).Value)
                        Pos = M.Index + M.Length
                    Next
                End If
                ' Without HyperlinksEnabled, Pos stays 0 and the whole text, tags included, is
                ' shown as it is.
                Plain.Append(Text.Substring(Pos))
                L.Text = Plain.ToString
                ' Clearing drops the link a LinkLabel keeps over its whole text by default, so
                ' text without tags is not clickable.
                L.Links.Clear()
                For Each Lnk As LinkLabel.Link In Links
                    L.Links.Add(Lnk)
                Next
            End Sub

            ''' <summary>
            ''' Sizes C to its wrapped text at X, Y and width W. Returns where the next one goes;
            ''' without text C is hidden and Y is returned.
            ''' </summary>
            Private Function Place(ByVal C As Control, ByVal X As Integer, ByVal Y As Integer, ByVal W As Integer) As Integer
                ' The height comes from wrapping the text at width W with no height limit, plus 2
                ' pixels.
                Dim H As Integer = TextRenderer.MeasureText(C.Text & " ", C.Font, New Size(W, Integer.MaxValue), TextFormatFlags.WordBreak).Height + 2
                Dim Shown As Boolean = Len(C.Text) > 0
                ' Visible reads False until the form shows, so the local value decides.
                C.Visible = Shown
                C.SetBounds(X, Y, W, H)
                ' A 6-pixel gap follows a shown control. A hidden one takes no room.
                Return If(Shown, Y + H + 6, Y)
            End Function

            ''' <summary>
            ''' Takes the dialog's properties into the controls and lays them out.
            ''' </summary>
            Friend Sub UpdateView()
                Dim Img As Image = Nothing
                Dim Ico As Drawing.Icon
                Dim Band As Color = BandColor(Dlg.Icon)
                Dim X, Y, W As Integer
                Dim HasBar As Boolean = Dlg.ProgressBar IsNot Nothing
                Dim HasCheck As Boolean = Len(Dlg.FooterCheckBoxText) > 0
                ' Details exist only with expanded text and a mode other than Hide. InFooter also
                ' needs them to be expanded now.
                Dim Details As Boolean = Len(Dlg.DetailsExpandedText) > 0 AndAlso Dlg.ExpansionMode <> TaskDialogExpandedDetailsLocation.Hide
                Dim InFooter As Boolean = Details AndAlso Expanded AndAlso Dlg.ExpansionMode = TaskDialogExpandedDetailsLocation.ExpandFooter

                ' Cleared first, so a change from another thread while this runs queues one more
                ' update instead of being lost.
                Threading.Interlocked.Exchange(UpdatePending, 0)
                SuspendLayout()
                ' The dialog is wide enough for the button row.
                lnkExpand.Text = If(Expanded, If(Dlg.DetailsExpandedLabel, "Details ausblenden"), If(Dlg.DetailsCollapsedLabel, "Details einblenden"))
                ' Width of the button row: margins, the details switch if any, and each button
                ' plus a 6-pixel gap. Three 75-pixel buttons without details give 20 + 3 × 81 =
                ' 263, so the dialog stays 460 wide.
                W = 2 * PAD + If(Details, lnkExpand.PreferredWidth + PAD, 0)
                For Each B As Button In Buttons
                    Dim Ctl As TaskDialogButton = TryCast(B.Tag, TaskDialogButton)
                    If Ctl IsNot Nothing Then
                        B.Text = Ctl.Text
                        B.Enabled = Ctl.Enabled
                    End If
                    ' Each button is at least 75 pixels wide, or its text width plus 20.
                    B.Width = Math.Max(75, TextRenderer.MeasureText(B.Text, B.Font).Width + 20)
                    W += B.Width + 6
                Next
                DialogWidth = Math.Max(460, W)
                Text = If(String.IsNullOrEmpty(Dlg.Caption), Application.ProductName, Dlg.Caption)
                ' Same handle and same standard icon as last time, so the bitmap already in
                ' picIcon is kept.
                If Dlg.IconImage = ShownIconImage AndAlso Dlg.Icon = ShownIcon Then
                    Img = picIcon.Image
                Else
                    ShownIconImage = Dlg.IconImage
                    ShownIcon = Dlg.Icon
                    If Dlg.IconImage <> IntPtr.Zero Then
                        Try
                            ' Any failure to read the handle falls back to the standard icon
                            ' below.
                            Img = Drawing.Icon.FromHandle(Dlg.IconImage).ToBitmap
                        Catch ex As Exception
                            Img = Nothing
                        End Try
                    End If
                    Ico = StandardIconImage(Dlg.Icon)
                    ' A custom icon wins over the standard one.
                    If Img Is Nothing AndAlso Ico IsNot Nothing Then Img = Ico.ToBitmap
                    picIcon.Image = Img
                End If
                picIcon.Visible = Img IsNot Nothing
                picIcon.SetBounds(PAD, PAD, 32, 32)
                picIcon.BackColor = If(Band.IsEmpty, SystemColors.Window, Band)
                ' Text starts right of the 32-pixel icon, at 2 × 10 + 32 = 52, or at the margin
                ' when there is no icon.
                X = If(Img Is Nothing, PAD, 2 * PAD + 32)
                W = DialogWidth - X - PAD

                lblInstruction.Text = Dlg.InstructionText
                Y = Place(lblInstruction, X, PAD, W)
                If Band.IsEmpty Then
                    lblInstruction.ForeColor = Color.FromArgb(0, 51, 153)
                    lblInstruction.BackColor = SystemColors.Window
                Else
                    ' The bar reaches across the top of the dialog.
                    lblInstruction.ForeColor = Color.White
                    lblInstruction.BackColor = Band
                    lblInstruction.Padding = New Padding(X, 0, PAD, 0)
                    lblInstruction.TextAlign = ContentAlignment.MiddleLeft
                    lblInstruction.Visible = True
                    ' The bar is at least 2 × PAD + 32 = 52 pixels high, so it covers the icon,
                    ' and the instruction is centred in it vertically.
                    lblInstruction.SetBounds(0, 0, DialogWidth, Math.Max(Y, 2 * PAD + 32))
                    ' The label now lies under the icon's area, so the icon is brought back on
                    ' top.
                    picIcon.BringToFront()
                    Y = lblInstruction.Bottom + PAD
                End If
                SetLinkText(lblText, Dlg.Text)
                Y = Place(lblText, X, Y, W)
                SetLinkText(lblDetails, Dlg.DetailsExpandedText)
                ' Hidden first. Place shows it again only where the details really go.
                lblDetails.Visible = False
                ' Expanded into the footer, the details leave the content area.
                lblDetails.Parent = If(InFooter, CType(Me, Control), pnlContent)
                If Details AndAlso Expanded AndAlso Not InFooter Then Y = Place(lblDetails, X, Y, W)
                prgBar.Visible = HasBar
                If HasBar Then
                    With Dlg.ProgressBar
                        prgBar.Style = If(.State = TaskDialogProgressBarState.Marquee, ProgressBarStyle.Marquee, ProgressBarStyle.Continuous)
                        ' The bar's Value must lie within Minimum to Maximum, or ProgressBar
                        ' throws. The range is therefore set in full before Value.
                        prgBar.Minimum = 0
                        prgBar.Maximum = .Maximum
                        prgBar.Minimum = .Minimum
                        prgBar.Value = .Value
                    End With
                    prgBar.SetBounds(X, Y, W, 16)
                    Y += 16 + 6
                End If
                ' The content area is at least as tall as the icon with its margins.
                Y = Math.Max(Y, If(Img Is Nothing, 0, 2 * PAD + 32))
                pnlContent.SetBounds(0, 0, DialogWidth, Y + PAD)

                ' Button row: the details switch on the left, the buttons on the right.
                Y = pnlContent.Bottom + PAD
                lnkExpand.Visible = Details
                lnkExpand.Location = New Point(PAD, Y + 4)
                X = DialogWidth - PAD
                ' Placed from the right edge leftwards with 6-pixel gaps, so the buttons keep
                ' their list order from left to right.
                For i As Integer = Buttons.Count - 1 To 0 Step -1
                    Dim B As Button = Buttons(i)
                    X -= B.Width
                    B.SetBounds(X, Y, B.Width, 23)
                    X -= 6
                Next
                Y += 23 + PAD
                chkFooter.Text = Dlg.FooterCheckBoxText
                chkFooter.Visible = HasCheck
                If HasCheck Then
                    chkFooter.Location = New Point(PAD, Y)
                    Y += chkFooter.Height + PAD
                End If
                ' The footer icon shows only when the details are expanded into the footer. Its
                ' text is then indented past the 16-pixel icon.
                Ico = StandardIconImage(Dlg.FooterIcon)
                picFooter.Visible = InFooter AndAlso Ico IsNot Nothing
                If InFooter AndAlso Ico IsNot Nothing Then
                    picFooter.Image = Ico.ToBitmap
                    picFooter.Location = New Point(PAD, Y)
                End If
                If InFooter Then
                    X = If(Ico IsNot Nothing, 2 * PAD + 16, PAD)
                    Y = Place(lblDetails, X, Y, DialogWidth - X - PAD) + PAD
                End If
                ' The client height is what the layout used, down to the last footer element.
                ClientSize = New Size(DialogWidth, Y)
                ResumeLayout()
            End Sub

            ''' <summary>
            ''' Triggered by the details link. It flips the state and lays the dialog out again at
            ''' once.
            ''' </summary>
            Private Sub ToggleDetails()
                Expanded = Not Expanded
                UpdateView()
            End Sub

            Protected Overrides Sub OnShown(e As EventArgs)
                Dim Def As Button = Nothing
                Dim Request As TaskDialogResult?

                MyBase.OnShown(e)
                ' A button whose ID equals DefaultButtonIndex wins and ends the search. Until
                ' then, the first custom button marked Default is kept.
                For Each B As Button In Buttons
                    Dim Ctl As TaskDialogButton = TryCast(B.Tag, TaskDialogButton)
                    If Dlg.DefaultButtonIndex <> 0 AndAlso CInt(B.Name) = Dlg.DefaultButtonIndex Then
                        Def = B
                        Exit For
                    End If
                    If Def Is Nothing AndAlso Ctl IsNot Nothing AndAlso Ctl.Default Then Def = B
                Next
                ' Buttons always holds at least one entry, because the constructor adds OK when no
                ' other button exists.
                If Def Is Nothing Then Def = Buttons(0)
                AcceptButton = Def
                Def.Select()
                ' Tick reports the time since this moment.
                Started = Now
                TickTimer.Start()
                ' Locks the same object as TaskDialog's SyncLock Me. Marking the form open and
                ' taking CloseRequest in one step means a Close racing with the opening is either
                ' stored here or posted to the form, never lost.
                SyncLock Dlg
                    Dlg.FrmOpen = True
                    Request = Dlg.CloseRequest
                    Dlg.CloseRequest = Nothing
                End SyncLock
                Dlg.RaiseOpened()
                ' A Close that came before the dialog opened is carried out now, after Opened.
                If Request.HasValue Then CloseWith(Request.Value)
            End Sub

            Private Sub TickTimer_Tick(sender As Object, e As EventArgs) Handles TickTimer.Tick
                Dlg.RaiseTick(CInt((Now - Started).TotalMilliseconds))
            End Sub

            ''' <summary>
            ''' A standard button's Tag is its boxed result. A custom button's Tag is the
            ''' TaskDialogButton itself.
            ''' </summary>
            Private Sub Button_Click(sender As Object, e As EventArgs)
                Dim B As Button = CType(sender, Button)
                Dim Ctl As TaskDialogButton = TryCast(B.Tag, TaskDialogButton)

                If Ctl Is Nothing Then
                    CloseWith(CType(B.Tag, TaskDialogResult))
                Else
                    Dlg.mCustomButtonClickedID = Ctl.ID
                    ' Custom IDs below 9 close the dialog with CustomButtonClicked. Higher IDs
                    ' only raise the button's Click, and the dialog stays open.
                    If Ctl.ID < MinimumDialogControlId Then
                        CloseWith(TaskDialogResult.CustomButtonClicked)
                    Else
                        Ctl.RaiseClickEvent()
                    End If
                End If
            End Sub

            Private Sub Link_Clicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
                ' The event gets the href of the clicked link, as SetLinkText stored it.
                Dlg.RaiseHyperlinkClick(CStr(e.Link.LinkData))
            End Sub

            ''' <summary>
            ''' Raises Closing and, unless a handler cancels it, ends the dialog with Result.
            ''' </summary>
            Friend Sub CloseWith(ByVal Result As TaskDialogResult)
                If Closed Then Exit Sub
                Dim E As New TaskDialogClosingEventArgs With {.TaskDialogResult = Result}
                ' For a custom button the Closing arguments carry its ID as text.
                If Result = TaskDialogResult.CustomButtonClicked Then E.CustomButton = CStr(Dlg.mCustomButtonClickedID)
                Dlg.RaiseClosing(E)
                ' Checked again because a Closing handler on this thread may already have closed
                ' the dialog through Close, which then runs CloseWith at once.
                If E.Cancel OrElse Closed Then Exit Sub
                Closed = True
                TickTimer.Stop()
                ' A Closing handler may change TaskDialogResult, and Show returns whatever it
                ' leaves there.
                Dlg.mResult = E.TaskDialogResult
                ' Ends ShowDialog also while another modal form is the active one, where Mono ignores Close.
                DialogResult = DialogResult.Cancel
            End Sub

            Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
                ' Escape counts as Cancel where the dialog may be cancelled.
                If keyData = Keys.Escape Then
                    ' Escape is consumed even when the dialog cannot be cancelled, so it never
                    ' reaches the default key handling.
                    If ControlBox Then CloseWith(TaskDialogResult.Cancel)
                    Return True
                End If
                Return MyBase.ProcessDialogKey(keyData)
            End Function

            Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
                ' The title bar's close box counts as Cancel and goes through Closing.
                If Not Closed AndAlso e.CloseReason = CloseReason.UserClosing Then
                    e.Cancel = True
                    If ControlBox Then CloseWith(TaskDialogResult.Cancel)
                End If
                MyBase.OnFormClosing(e)
            End Sub

            Protected Overrides Sub Dispose(disposing As Boolean)
                ' The timer is a separate component and is released with the form.
                If disposing Then TickTimer.Dispose()
                MyBase.Dispose(disposing)
            End Sub
        End Class


        ''' <summary>
        ''' Private but called from the nested DialogForm, which can reach the private members of
        ''' the enclosing class.
        ''' </summary>
        Private Sub RaiseOpened()
            RaiseEvent Opened(Me, EventArgs.Empty)
        End Sub

        Private Sub RaiseTick(ByVal Ticks As Integer)
            RaiseEvent Tick(Me, New TaskDialogTickEventArgs(Ticks))
        End Sub

        Private Sub RaiseClosing(ByVal e As TaskDialogClosingEventArgs)
            RaiseEvent Closing(Me, e)
        End Sub

        Private Sub RaiseHyperlinkClick(ByVal Link As String)
            RaiseEvent HyperlinkClick(Me, New TaskDialogHyperlinkClickedEventArgs(Link))
        End Sub
    End Class
End Namespace
