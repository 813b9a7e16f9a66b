Partial Class frmGerichtsAdresse
    Inherits Workshop.WSRtmNet.WSFormUC

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents tblInfoboxen As TableLayoutPanel
    Friend WithEvents grpZustellbezirk As GroupBox
    Friend WithEvents grpPostfach As GroupBox
    Friend WithEvents grpGrossempfaenger As GroupBox
    Friend WithEvents tblListBoxen As TableLayoutPanel
    Friend WithEvents grpGerichte As GroupBox
    Friend WithEvents grpSozialgerichte As GroupBox
    Friend WithEvents grpKommunikation As GroupBox
    Friend WithEvents lblEGVP As Label
    Friend WithEvents lblXJustizID As Label
    Friend WithEvents lblURL As LinkLabel
    Friend WithEvents lblEmail As LinkLabel
    Friend WithEvents lblZustellbezirk As Label
    Friend WithEvents lblPostfach As Label
    Friend WithEvents lblGrossempfaenger As Label
    Friend WithEvents lstGerichte As ListBox
    Friend WithEvents lstSozialgerichte As ListBox
    Friend WithEvents txtPLZ As WSRtmNet.Editfield
    Private Sub InitializeComponent()
    Me.txtPLZ = New Workshop.WSRtmNet.Editfield()
    Me.tblListBoxen = New System.Windows.Forms.TableLayoutPanel()
    Me.grpGerichte = New System.Windows.Forms.GroupBox()
    Me.lstGerichte = New System.Windows.Forms.ListBox()
    Me.grpSozialgerichte = New System.Windows.Forms.GroupBox()
    Me.lstSozialgerichte = New System.Windows.Forms.ListBox()
    Me.tblInfoboxen = New System.Windows.Forms.TableLayoutPanel()
    Me.grpZustellbezirk = New System.Windows.Forms.GroupBox()
    Me.btnZustellbezirk = New System.Windows.Forms.Button()
    Me.lblZustellbezirk = New System.Windows.Forms.Label()
    Me.grpPostfach = New System.Windows.Forms.GroupBox()
    Me.btnPostfach = New System.Windows.Forms.Button()
    Me.lblPostfach = New System.Windows.Forms.Label()
    Me.grpGrossempfaenger = New System.Windows.Forms.GroupBox()
    Me.btnGrossempfaenger = New System.Windows.Forms.Button()
    Me.lblGrossempfaenger = New System.Windows.Forms.Label()
    Me.grpKommunikation = New System.Windows.Forms.GroupBox()
    Me.lblXJustizID = New System.Windows.Forms.Label()
    Me.lblEGVP = New System.Windows.Forms.Label()
    Me.lblURL = New System.Windows.Forms.LinkLabel()
    Me.lblEmail = New System.Windows.Forms.LinkLabel()
    Me.cmdGericht = New System.Windows.Forms.Button()
    Me.panContent.SuspendLayout
    Me.tblListBoxen.SuspendLayout
    Me.grpGerichte.SuspendLayout
    Me.grpSozialgerichte.SuspendLayout
    Me.tblInfoboxen.SuspendLayout
    Me.grpZustellbezirk.SuspendLayout
    Me.grpPostfach.SuspendLayout
    Me.grpGrossempfaenger.SuspendLayout
    Me.grpKommunikation.SuspendLayout
    Me.SuspendLayout
    '
    'panContent
    '
    Me.panContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
    Me.panContent.Controls.Add(Me.cmdGericht)
    Me.panContent.Controls.Add(Me.grpKommunikation)
    Me.panContent.Controls.Add(Me.tblInfoboxen)
    Me.panContent.Controls.Add(Me.tblListBoxen)
    Me.panContent.Controls.Add(Me.txtPLZ)
    Me.panContent.Dock = System.Windows.Forms.DockStyle.None
    Me.panContent.Size = New System.Drawing.Size(1913, 1181)
    '
    'panButtons
    '
    Me.panButtons.Location = New System.Drawing.Point(0, 847)
    Me.panButtons.Size = New System.Drawing.Size(1310, 30)
    '
    'txtPLZ
    '
    Me.txtPLZ.Alignment = System.Windows.Forms.HorizontalAlignment.Left
    Me.txtPLZ.AutoCompleteCustomSource = Nothing
    Me.txtPLZ.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
    Me.txtPLZ.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
    Me.txtPLZ.AutoSelect = true
    Me.txtPLZ.AutoSize = true
    Me.txtPLZ.AutoTab = false
    Me.txtPLZ.CalcMode = false
    Me.txtPLZ.Capitals = false
    Me.txtPLZ.Caption = "&PLZ/Ort"
    Me.txtPLZ.Changed = false
    Me.txtPLZ.ClearOnClick = false
    Me.txtPLZ.CueBanner = Nothing
    Me.txtPLZ.DBConnected = false
    Me.txtPLZ.Decimals = 0
    Me.txtPLZ.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
    Me.txtPLZ.InhaltWidth = 185
    Me.txtPLZ.Location = New System.Drawing.Point(4, 4)
    Me.txtPLZ.Max = 0R
    Me.txtPLZ.MaximumSize = New System.Drawing.Size(0, 20)
    Me.txtPLZ.MaxLength = 20
    Me.txtPLZ.Message = Nothing
    Me.txtPLZ.Min = 0R
    Me.txtPLZ.MinimumSize = New System.Drawing.Size(0, 20)
    Me.txtPLZ.MsgControl = Nothing
    Me.txtPLZ.Name = "txtPLZ"
    Me.txtPLZ.NoCursorTab = false
    Me.txtPLZ.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
    Me.txtPLZ.ReadOnly = false
    Me.txtPLZ.SelLength = 0
    Me.txtPLZ.SelStart = 0
    Me.txtPLZ.ShortcutsEnabled = true
    Me.txtPLZ.ShowUpDown = false
    Me.txtPLZ.Size = New System.Drawing.Size(264, 20)
    Me.txtPLZ.SpecialCR = true
    Me.txtPLZ.TabIndex = 0
    Me.txtPLZ.Text = Nothing
    Me.txtPLZ.TitelAutoSize = true
    Me.txtPLZ.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.txtPLZ.TitleWidth = 79
    Me.txtPLZ.TooltipText = Nothing
    Me.txtPLZ.Typ = WSRtmNet.Declarations.eEditfieldTypen.typALLES
    '
    'tblListBoxen
    '
    Me.tblListBoxen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
    Me.tblListBoxen.ColumnCount = 2
    Me.tblListBoxen.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50!))
    Me.tblListBoxen.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50!))
    Me.tblListBoxen.Controls.Add(Me.grpGerichte, 0, 0)
    Me.tblListBoxen.Controls.Add(Me.grpSozialgerichte, 1, 0)
    Me.tblListBoxen.Location = New System.Drawing.Point(3, 28)
    Me.tblListBoxen.Name = "tblListBoxen"
    Me.tblListBoxen.RowCount = 1
    Me.tblListBoxen.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
    Me.tblListBoxen.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20!))
    Me.tblListBoxen.Size = New System.Drawing.Size(892, 152)
    Me.tblListBoxen.TabIndex = 1
    '
    'grpGerichte
    '
    Me.grpGerichte.Controls.Add(Me.lstGerichte)
    Me.grpGerichte.Dock = System.Windows.Forms.DockStyle.Fill
    Me.grpGerichte.Location = New System.Drawing.Point(3, 3)
    Me.grpGerichte.Name = "grpGerichte"
    Me.grpGerichte.Size = New System.Drawing.Size(440, 146)
    Me.grpGerichte.TabIndex = 0
    Me.grpGerichte.TabStop = false
    Me.grpGerichte.Text = "Gerichtsadressen:"
    '
    'lstGerichte
    '
    Me.lstGerichte.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lstGerichte.FormattingEnabled = true
    Me.lstGerichte.IntegralHeight = false
    Me.lstGerichte.ItemHeight = 20
    Me.lstGerichte.Location = New System.Drawing.Point(3, 22)
    Me.lstGerichte.Name = "lstGerichte"
    Me.lstGerichte.Size = New System.Drawing.Size(434, 121)
    Me.lstGerichte.TabIndex = 2
    '
    'grpSozialgerichte
    '
    Me.grpSozialgerichte.Controls.Add(Me.lstSozialgerichte)
    Me.grpSozialgerichte.Dock = System.Windows.Forms.DockStyle.Fill
    Me.grpSozialgerichte.Location = New System.Drawing.Point(449, 3)
    Me.grpSozialgerichte.Name = "grpSozialgerichte"
    Me.grpSozialgerichte.Size = New System.Drawing.Size(440, 146)
    Me.grpSozialgerichte.TabIndex = 1
    Me.grpSozialgerichte.TabStop = false
    Me.grpSozialgerichte.Text = "Sozialgerichtsadressen:"
    '
    'lstSozialgerichte
    '
    Me.lstSozialgerichte.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lstSozialgerichte.FormattingEnabled = true
    Me.lstSozialgerichte.IntegralHeight = false
    Me.lstSozialgerichte.ItemHeight = 20
    Me.lstSozialgerichte.Location = New System.Drawing.Point(3, 22)
    Me.lstSozialgerichte.Name = "lstSozialgerichte"
    Me.lstSozialgerichte.Size = New System.Drawing.Size(434, 121)
    Me.lstSozialgerichte.TabIndex = 3
    '
    'tblInfoboxen
    '
    Me.tblInfoboxen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
    Me.tblInfoboxen.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    Me.tblInfoboxen.BackColor = System.Drawing.Color.Transparent
    Me.tblInfoboxen.ColumnCount = 3
    Me.tblInfoboxen.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33332!))
    Me.tblInfoboxen.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
    Me.tblInfoboxen.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
    Me.tblInfoboxen.Controls.Add(Me.grpZustellbezirk, 0, 0)
    Me.tblInfoboxen.Controls.Add(Me.grpPostfach, 1, 0)
    Me.tblInfoboxen.Controls.Add(Me.grpGrossempfaenger, 2, 0)
    Me.tblInfoboxen.Location = New System.Drawing.Point(5, 186)
    Me.tblInfoboxen.Name = "tblInfoboxen"
    Me.tblInfoboxen.RowCount = 1
    Me.tblInfoboxen.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
    Me.tblInfoboxen.Size = New System.Drawing.Size(890, 323)
    Me.tblInfoboxen.TabIndex = 0
    '
    'grpZustellbezirk
    '
    Me.grpZustellbezirk.Controls.Add(Me.btnZustellbezirk)
    Me.grpZustellbezirk.Controls.Add(Me.lblZustellbezirk)
    Me.grpZustellbezirk.Dock = System.Windows.Forms.DockStyle.Fill
    Me.grpZustellbezirk.Location = New System.Drawing.Point(3, 3)
    Me.grpZustellbezirk.Name = "grpZustellbezirk"
    Me.grpZustellbezirk.Size = New System.Drawing.Size(290, 317)
    Me.grpZustellbezirk.TabIndex = 0
    Me.grpZustellbezirk.TabStop = false
    Me.grpZustellbezirk.Text = "Zustellbezirk:"
    '
    'btnZustellbezirk
    '
    Me.btnZustellbezirk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
    Me.btnZustellbezirk.AutoSize = true
    Me.btnZustellbezirk.Location = New System.Drawing.Point(195, 276)
    Me.btnZustellbezirk.Name = "btnZustellbezirk"
    Me.btnZustellbezirk.Size = New System.Drawing.Size(82, 30)
    Me.btnZustellbezirk.TabIndex = 4
    Me.btnZustellbezirk.TabStop = false
    Me.btnZustellbezirk.Text = "&Kopieren"
    Me.btnZustellbezirk.UseVisualStyleBackColor = true
    '
    'lblZustellbezirk
    '
    Me.lblZustellbezirk.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
    Me.lblZustellbezirk.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblZustellbezirk.Location = New System.Drawing.Point(3, 22)
    Me.lblZustellbezirk.Name = "lblZustellbezirk"
    Me.lblZustellbezirk.Size = New System.Drawing.Size(279, 248)
    Me.lblZustellbezirk.TabIndex = 0
    '
    'grpPostfach
    '
    Me.grpPostfach.Controls.Add(Me.btnPostfach)
    Me.grpPostfach.Controls.Add(Me.lblPostfach)
    Me.grpPostfach.Dock = System.Windows.Forms.DockStyle.Fill
    Me.grpPostfach.Location = New System.Drawing.Point(299, 3)
    Me.grpPostfach.Name = "grpPostfach"
    Me.grpPostfach.Size = New System.Drawing.Size(290, 317)
    Me.grpPostfach.TabIndex = 1
    Me.grpPostfach.TabStop = false
    Me.grpPostfach.Text = "Postfach:"
    '
    'btnPostfach
    '
    Me.btnPostfach.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
    Me.btnPostfach.AutoSize = true
    Me.btnPostfach.Location = New System.Drawing.Point(195, 276)
    Me.btnPostfach.Name = "btnPostfach"
    Me.btnPostfach.Size = New System.Drawing.Size(82, 30)
    Me.btnPostfach.TabIndex = 5
    Me.btnPostfach.TabStop = false
    Me.btnPostfach.Text = "&Kopieren"
    Me.btnPostfach.UseVisualStyleBackColor = true
    '
    'lblPostfach
    '
    Me.lblPostfach.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
    Me.lblPostfach.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblPostfach.Location = New System.Drawing.Point(3, 22)
    Me.lblPostfach.Name = "lblPostfach"
    Me.lblPostfach.Size = New System.Drawing.Size(280, 248)
    Me.lblPostfach.TabIndex = 0
    '
    'grpGrossempfaenger
    '
    Me.grpGrossempfaenger.Controls.Add(Me.btnGrossempfaenger)
    Me.grpGrossempfaenger.Controls.Add(Me.lblGrossempfaenger)
    Me.grpGrossempfaenger.Dock = System.Windows.Forms.DockStyle.Fill
    Me.grpGrossempfaenger.Location = New System.Drawing.Point(595, 3)
    Me.grpGrossempfaenger.Name = "grpGrossempfaenger"
    Me.grpGrossempfaenger.Size = New System.Drawing.Size(292, 317)
    Me.grpGrossempfaenger.TabIndex = 2
    Me.grpGrossempfaenger.TabStop = false
    Me.grpGrossempfaenger.Text = "Großempfänger:"
    '
    'btnGrossempfaenger
    '
    Me.btnGrossempfaenger.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
    Me.btnGrossempfaenger.AutoSize = true
    Me.btnGrossempfaenger.Location = New System.Drawing.Point(193, 276)
    Me.btnGrossempfaenger.Margin = New System.Windows.Forms.Padding(6)
    Me.btnGrossempfaenger.Name = "btnGrossempfaenger"
    Me.btnGrossempfaenger.Size = New System.Drawing.Size(82, 30)
    Me.btnGrossempfaenger.TabIndex = 6
    Me.btnGrossempfaenger.TabStop = false
    Me.btnGrossempfaenger.Text = "&Kopieren"
    Me.btnGrossempfaenger.UseVisualStyleBackColor = true
    '
    'lblGrossempfaenger
    '
    Me.lblGrossempfaenger.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
    Me.lblGrossempfaenger.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblGrossempfaenger.Location = New System.Drawing.Point(3, 22)
    Me.lblGrossempfaenger.Name = "lblGrossempfaenger"
    Me.lblGrossempfaenger.Size = New System.Drawing.Size(279, 248)
    Me.lblGrossempfaenger.TabIndex = 0
    '
    'grpKommunikation
    '
    Me.grpKommunikation.Controls.Add(Me.lblXJustizID)
    Me.grpKommunikation.Controls.Add(Me.lblURL)
    Me.grpKommunikation.Controls.Add(Me.lblEmail)
    Me.grpKommunikation.Controls.Add(Me.lblEGVP)
    Me.grpKommunikation.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.grpKommunikation.Location = New System.Drawing.Point(0, 1052)
    Me.grpKommunikation.Name = "grpKommunikation"
    Me.grpKommunikation.Size = New System.Drawing.Size(1913, 160)
    Me.grpKommunikation.TabIndex = 2
    Me.grpKommunikation.TabStop = false
    Me.grpKommunikation.Text = "Elektronische Kommunikation"
    '
    'lblXJustizID
    '
    Me.lblXJustizID.AutoSize = true
    Me.lblXJustizID.Location = New System.Drawing.Point(7, 125)
    Me.lblXJustizID.Name = "lblXJustizID"
    Me.lblXJustizID.Size = New System.Drawing.Size(87, 20)
    Me.lblXJustizID.TabIndex = 2
    Me.lblXJustizID.Text = "XJustiz-ID:"
    Me.lblXJustizID.Visible = false
    '
    'lblEGVP
    '
    Me.lblEGVP.AutoSize = true
    Me.lblEGVP.Location = New System.Drawing.Point(7, 32)
    Me.lblEGVP.Name = "lblEGVP"
    Me.lblEGVP.Size = New System.Drawing.Size(87, 20)
    Me.lblEGVP.TabIndex = 2
    Me.lblEGVP.Text = "EGVP:"
    Me.lblEGVP.Visible = false
    '
    'lblURL
    '
    Me.lblURL.AutoSize = true
    Me.lblURL.Location = New System.Drawing.Point(7, 94)
    Me.lblURL.Name = "lblURL"
    Me.lblURL.Size = New System.Drawing.Size(69, 20)
    Me.lblURL.TabIndex = 1
    Me.lblURL.TabStop = true
    Me.lblURL.Text = "Internet:"
    Me.lblURL.Visible = false
    '
    'lblEmail
    '
    Me.lblEmail.AutoSize = true
    Me.lblEmail.Location = New System.Drawing.Point(7, 63)
    Me.lblEmail.Name = "lblEmail"
    Me.lblEmail.Size = New System.Drawing.Size(57, 20)
    Me.lblEmail.TabIndex = 0
    Me.lblEmail.TabStop = true
    Me.lblEmail.Text = "E-Mail:"
    Me.lblEmail.Visible = false
    '
    'cmdGericht
    '
    Me.cmdGericht.AutoSize = true
    Me.cmdGericht.Location = New System.Drawing.Point(274, 2)
    Me.cmdGericht.Name = "cmdGericht"
    Me.cmdGericht.Size = New System.Drawing.Size(17, 22)
    Me.cmdGericht.TabIndex = 1
    Me.cmdGericht.TabStop = false
    Me.cmdGericht.UseVisualStyleBackColor = true
    '
    'frmGerichtsAdresse
    '
    Me.Name = "frmGerichtsAdresse"
    Me.Size = New System.Drawing.Size(1310, 877)
    Me.panContent.ResumeLayout(false)
    Me.panContent.PerformLayout
    Me.tblListBoxen.ResumeLayout(false)
    Me.grpGerichte.ResumeLayout(false)
    Me.grpSozialgerichte.ResumeLayout(false)
    Me.tblInfoboxen.ResumeLayout(false)
    Me.grpZustellbezirk.ResumeLayout(false)
    Me.grpZustellbezirk.PerformLayout
    Me.grpPostfach.ResumeLayout(false)
    Me.grpPostfach.PerformLayout
    Me.grpGrossempfaenger.ResumeLayout(false)
    Me.grpGrossempfaenger.PerformLayout
    Me.grpKommunikation.ResumeLayout(false)
    Me.grpKommunikation.PerformLayout
    Me.ResumeLayout(false)

End Sub
    Friend WithEvents btnZustellbezirk As Button
    Friend WithEvents btnPostfach As Button
    Friend WithEvents btnGrossempfaenger As Button
    Friend WithEvents cmdGericht As Button
End Class
