<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Runtime.InteropServices.ComVisible(False)> _
Partial Class frmWSAssistent
    Inherits WSFormUC

    Public Event GetObject As GetObjectEventHandler
    Public Event GetValue As GetValueEventHandler
    Public Event AssInitialize As AssInitializeEventHandler
    Public Event AssTerminate As AssTerminateEventHandler
    Public Event AssLoadPage As AssLoadPageEventHandler
    Public Event AssBeforeEdit As AssBeforeEditEventHandler
    Public Event AssValidate As AssValidateEventHandler
    Public Event AssSaveResults As AssSaveResultsEventHandler
    Public Event AssAbbruch As AssAbbruchEventHandler
    Public Event AssReady As AssReadyEventHandler
    Public Event AssCommand As AssCommandEventHandler
    Public Event AssControlClick As AssControlClickEventHandler
    Public Event AssControlDblClick As AssControlDblClickEventHandler
    Public Event AssFKey As AssFKeyEventHandler
    Public Event AssChange As AssChangeEventHandler
    Public Event AssGotFocus As AssGotFocusEventHandler
    Public Event AssLostFocus As AssLostFocusEventHandler
    Public Event AssContextMenuClick As AssContextMenuClickEventHandler

    Private Const TOOLTIPFERTIGSTELLEN As String = "Fertigstellen des kompletten Vorgangs"
    Private Const TOOLTIPWEITER As String = "zum nächsten Schritt wechseln"
    Private Const TOOLTIPZURUECK As String = "zum vorherigen Schritt wechseln"
    Private Const TOOLTIPOK As String = "Eingaben OK, Verarbeitung starten"
    Private Const TOOLTIPREADY As String = "Verarbeitung beendet, Fenster schließen"
    Private Const STEPWIDTH As Integer = 100
    Private Const THISTITLEHEIGHT As Integer = 60
    Private Const MAXPICTURES As Integer = 5
    Private Const UNDELMARKER As String = "NODELETE"

    Private mWatchCtrl As System.Windows.Forms.Control
    Private mLoaded As Boolean
    Private mSizeFaktor As Integer
    Private mSteps As wsLabel()
    Private mAktuelleSeite As Integer
    Private mW_Width As Integer
    Private m9_Width As Integer
    Private mTitel As String
    Private mHilfe As String
    Private ReadOnly mKannFertig As Boolean
    Private mFirstCtrl As System.Windows.Forms.Control
    Private mOptionCounter As Integer
    Private mTabCounter As Integer
    Private mVHelper As clsValidationHelper
    Private ReadOnly mRTFIndex As Integer
    Private mCheckboxGlyph As Integer
    Private mRadiobuttonGlyph As Integer
    Private mThisToolbar As wsRTFToolbar
    Private mAnzahlSchritte As Integer
    Private mBusy As Boolean
    Private mCanCancel As Boolean
    Private mCancelIsClose As Boolean
    Private mCancelText As String
    Private mElemente As Integer
    Private mElementInfo As AssElement()
    Private mData As AssDataExt()
    Private mControls As System.Collections.Generic.List(Of System.Windows.Forms.Control)
    Private cmdFunktion As System.Collections.Generic.List(Of System.Windows.Forms.Button)
    Private mMaxWidth As Integer()
    Private mMinWidth As Integer()
    Private mGruppen As Integer
    Private mGruppenInfo As AssGruppe()
    Private mMainTitle As String
    Private mNaechsteSeite As Integer
    Private mNoCancel As Boolean
    Private mNoOKFertigstellen As Boolean
    Private mOkayText As String
    Private mReadyIsClose As Boolean
    Private mReadyText As String
    Private mSofortFertig As Boolean
    Private mSymbol As wsIcons.eIcons
    Private mUseTabstrip As Boolean
    Private mInProgress As Boolean
    Private mKalenderFeld As Integer
    Private mKalenderReady As Boolean
    Private mTitleHeight As Integer
    Private mNoTabEvent As Boolean
    Private mCanReady As Boolean
    Private mDefFontSize As Integer
    Private mHelpContextID As Integer
    Private mProgressMax As Integer
    Private mProgressMessage As String
    Private mProgressMin As Integer
    Private mProgressTitle As String
    Private mProgressValue As Integer
    Private mRestartPage As Integer
    Private mShowProgress As Boolean
    Private mLastPageIsReport As Boolean
    Private mShieldedReady As Boolean
    Private mStartPage As Integer
    Private mAssiData As AssDataExt()
    Private mIconImageList As System.Windows.Forms.ImageList
    Private mTabPopupMenu As System.Windows.Forms.ContextMenuStrip
    Private mCtrlPopupMenu As System.Windows.Forms.ContextMenuStrip
    Private mSelectedTab As Integer
    Private mSelectedCtrl As Integer
    Private mRaiseEvents As Boolean
    Private mThisIsHelp As Integer
    Private mUseHelpControl As Boolean
    Private mTabContextMenu As System.Collections.Generic.List(Of tContextMenu)
    Private mTabsRightSized As Boolean

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Me.mVHelper IsNot Nothing Then
                    Me.mVHelper.Dispose()
                    Me.mVHelper = Nothing
                End If
                If Not (Me.components Is Nothing) Then
                    Me.components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.tblPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.lblMainTitle = New System.Windows.Forms.Label()
        Me.frSteps = New System.Windows.Forms.Panel()
        Me.tblSteps = New System.Windows.Forms.TableLayoutPanel()
        Me.lblArrowLeft = New wsLabel()
        Me.lblArrowRight = New wsLabel()
        Me.tblPageTitle = New System.Windows.Forms.TableLayoutPanel()
        Me.lblHilfe = New wsLabel()
        Me.lblPageTitle = New wsLabel()
        Me.picBox = New System.Windows.Forms.PictureBox()
        Me.picControls = New System.Windows.Forms.Panel()
        Me.tabSteps = New System.Windows.Forms.TabControl()
        Me.panContent.SuspendLayout()
        Me.tblPanel.SuspendLayout()
        Me.frSteps.SuspendLayout()
        Me.tblSteps.SuspendLayout()
        Me.tblPageTitle.SuspendLayout()
        CType(Me.picBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panContent
        '
        Me.panContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.panContent.Controls.Add(Me.picControls)
        Me.panContent.Controls.Add(Me.tabSteps)
        Me.panContent.Controls.Add(Me.tblPanel)
        Me.panContent.Dock = System.Windows.Forms.DockStyle.None
        Me.panContent.Size = New System.Drawing.Size(463, 313)
        '
        'panButtons
        '
        Me.panButtons.Location = New System.Drawing.Point(0, 321)
        Me.panButtons.Size = New System.Drawing.Size(454, 30)
        '
        'tblPanel
        '
        Me.tblPanel.AutoSize = True
        Me.tblPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblPanel.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tblPanel.ColumnCount = 2
        Me.tblPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblPanel.Controls.Add(Me.lblMainTitle, 0, 0)
        Me.tblPanel.Controls.Add(Me.frSteps, 0, 1)
        Me.tblPanel.Controls.Add(Me.tblPageTitle, 1, 0)
        Me.tblPanel.Location = New System.Drawing.Point(0, 0)
        Me.tblPanel.Name = "tblPanel"
        Me.tblPanel.RowCount = 2
        Me.tblPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel.Size = New System.Drawing.Size(238, 78)
        Me.tblPanel.TabIndex = 0
        '
        'lblMainTitle
        '
        Me.lblMainTitle.AutoSize = True
        Me.lblMainTitle.BackColor = System.Drawing.Color.White
        Me.lblMainTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMainTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblMainTitle.Location = New System.Drawing.Point(1, 1)
        Me.lblMainTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblMainTitle.Name = "lblMainTitle"
        Me.lblMainTitle.Size = New System.Drawing.Size(72, 55)
        Me.lblMainTitle.TabIndex = 0
        Me.lblMainTitle.Tag = ""
        Me.lblMainTitle.Text = "Maintitle"
        Me.lblMainTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblMainTitle.Visible = False
        '
        'frSteps
        '
        Me.frSteps.AutoSize = True
        Me.frSteps.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.frSteps.Controls.Add(Me.tblSteps)
        Me.frSteps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frSteps.Location = New System.Drawing.Point(1, 57)
        Me.frSteps.Margin = New System.Windows.Forms.Padding(0)
        Me.frSteps.Name = "frSteps"
        Me.frSteps.Size = New System.Drawing.Size(72, 20)
        Me.frSteps.TabIndex = 1
        '
        'tblSteps
        '
        Me.tblSteps.AutoSize = True
        Me.tblSteps.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblSteps.ColumnCount = 3
        Me.tblSteps.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblSteps.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblSteps.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblSteps.Controls.Add(Me.lblArrowLeft, 0, 0)
        Me.tblSteps.Controls.Add(Me.lblArrowRight, 2, 0)
        Me.tblSteps.Dock = System.Windows.Forms.DockStyle.Top
        Me.tblSteps.Location = New System.Drawing.Point(0, 0)
        Me.tblSteps.Name = "tblSteps"
        Me.tblSteps.RowCount = 1
        Me.tblSteps.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblSteps.Size = New System.Drawing.Size(72, 20)
        Me.tblSteps.TabIndex = 2
        '
        'lblArrowLeft
        '
        Me.lblArrowLeft.AutoSize = True
        Me.lblArrowLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblArrowLeft.Location = New System.Drawing.Point(0, 0)
        Me.lblArrowLeft.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblArrowLeft.Name = "lblArrowLeft"
        Me.lblArrowLeft.Size = New System.Drawing.Size(21, 20)
        Me.lblArrowLeft.TabIndex = 0
        Me.lblArrowLeft.Tag = "-1"
        Me.lblArrowLeft.Text = "►"
        Me.lblArrowLeft.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblArrowLeft.WordWrap = False
        '
        'lblArrowRight
        '
        Me.lblArrowRight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblArrowRight.AutoSize = True
        Me.lblArrowRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblArrowRight.Location = New System.Drawing.Point(27, 0)
        Me.lblArrowRight.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblArrowRight.Name = "lblArrowRight"
        Me.lblArrowRight.Size = New System.Drawing.Size(45, 20)
        Me.lblArrowRight.TabIndex = 1
        Me.lblArrowRight.Tag = "-1"
        Me.lblArrowRight.Text = "◄"
        Me.lblArrowRight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblArrowRight.WordWrap = False
        '
        'tblPageTitle
        '
        Me.tblPageTitle.AutoSize = True
        Me.tblPageTitle.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblPageTitle.ColumnCount = 2
        Me.tblPageTitle.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblPageTitle.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPageTitle.Controls.Add(Me.lblHilfe, 0, 1)
        Me.tblPageTitle.Controls.Add(Me.lblPageTitle, 0, 0)
        Me.tblPageTitle.Controls.Add(Me.picBox, 1, 0)
        Me.tblPageTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblPageTitle.Location = New System.Drawing.Point(77, 4)
        Me.tblPageTitle.Name = "tblPageTitle"
        Me.tblPageTitle.RowCount = 2
        Me.tblPageTitle.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPageTitle.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPageTitle.Size = New System.Drawing.Size(157, 49)
        Me.tblPageTitle.TabIndex = 2
        '
        'lblHilfe
        '
        Me.lblHilfe.AutoSize = True
        Me.lblHilfe.BackColor = System.Drawing.Color.White
        Me.lblHilfe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHilfe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblHilfe.Location = New System.Drawing.Point(0, 26)
        Me.lblHilfe.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.lblHilfe.Name = "lblHilfe"
        Me.lblHilfe.Size = New System.Drawing.Size(125, 20)
        Me.lblHilfe.TabIndex = 1
        Me.lblHilfe.Tag = "-1"
        Me.lblHilfe.Text = "Hilfe"
        Me.lblHilfe.Visible = False
        Me.lblHilfe.WordWrap = True
        '
        'lblPageTitle
        '
        Me.lblPageTitle.AutoSize = True
        Me.lblPageTitle.BackColor = System.Drawing.Color.White
        Me.lblPageTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPageTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblPageTitle.Location = New System.Drawing.Point(0, 3)
        Me.lblPageTitle.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.lblPageTitle.Name = "lblPageTitle"
        Me.lblPageTitle.Size = New System.Drawing.Size(125, 20)
        Me.lblPageTitle.TabIndex = 1
        Me.lblPageTitle.Tag = ""
        Me.lblPageTitle.Text = "Seitentitel"
        Me.lblPageTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblPageTitle.Visible = False
        Me.lblPageTitle.WordWrap = False
        '
        'picBox
        '
        Me.picBox.Dock = System.Windows.Forms.DockStyle.Right
        Me.picBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.picBox.Location = New System.Drawing.Point(125, 0)
        Me.picBox.Margin = New System.Windows.Forms.Padding(0)
        Me.picBox.MaximumSize = New System.Drawing.Size(64, 64)
        Me.picBox.Name = "picBox"
        Me.tblPageTitle.SetRowSpan(Me.picBox, 2)
        Me.picBox.Size = New System.Drawing.Size(32, 49)
        Me.picBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picBox.TabIndex = 3
        Me.picBox.TabStop = False
        Me.picBox.Visible = False
        '
        'picControls
        '
        Me.picControls.AutoScroll = True
        Me.picControls.BackColor = System.Drawing.SystemColors.Control
        Me.picControls.Location = New System.Drawing.Point(257, 184)
        Me.picControls.Name = "picControls"
        Me.picControls.Size = New System.Drawing.Size(197, 96)
        Me.picControls.TabIndex = 4
        '
        'tabSteps
        '
        Me.tabSteps.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tabSteps.Location = New System.Drawing.Point(17, 184)
        Me.tabSteps.Multiline = True
        Me.tabSteps.Name = "tabSteps"
        Me.tabSteps.SelectedIndex = 0
        Me.tabSteps.ShowToolTips = True
        Me.tabSteps.Size = New System.Drawing.Size(234, 81)
        Me.tabSteps.TabIndex = 1
        Me.tabSteps.Visible = False
        '
        'frmWSAssistent
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Name = "frmWSAssistent"
        Me.panContent.ResumeLayout(False)
        Me.panContent.PerformLayout()
        Me.tblPanel.ResumeLayout(False)
        Me.tblPanel.PerformLayout()
        Me.frSteps.ResumeLayout(False)
        Me.frSteps.PerformLayout()
        Me.tblSteps.ResumeLayout(False)
        Me.tblSteps.PerformLayout()
        Me.tblPageTitle.ResumeLayout(False)
        Me.tblPageTitle.PerformLayout()
        CType(Me.picBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents tblPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblMainTitle As System.Windows.Forms.Label
    Friend WithEvents picBox As Windows.Forms.PictureBox
    Friend WithEvents lblHilfe As wsLabel
    Friend WithEvents lblPageTitle As wsLabel
    Friend WithEvents lblArrowRight As wsLabel
    Friend WithEvents lblArrowLeft As wsLabel
    Friend WithEvents picControls As Windows.Forms.Panel
    Friend WithEvents tabSteps As Windows.Forms.TabControl
    Friend WithEvents tblSteps As Windows.Forms.TableLayoutPanel
    Friend WithEvents frSteps As Windows.Forms.Panel
    Friend WithEvents tblPageTitle As Windows.Forms.TableLayoutPanel
End Class
