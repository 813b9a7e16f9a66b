<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wsDR
    Inherits Workshop.WSRtmNet.WsUserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.optDR1 = New System.Windows.Forms.RadioButton()
        Me.optDR2 = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.btnSuchen = New System.Windows.Forms.Button()
        Me.tblPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.txtVonDR = New Workshop.WSRtmNet.Editfield()
        Me.txtVonJahr = New Workshop.WSRtmNet.Editfield()
        Me.txtBisDR = New Workshop.WSRtmNet.Editfield()
        Me.txtBisJahr = New Workshop.WSRtmNet.Editfield()
        Me.tblPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'optDR1
        '
        Me.optDR1.AutoSize = True
        Me.optDR1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.optDR1.Location = New System.Drawing.Point(3, 3)
        Me.optDR1.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.optDR1.Name = "optDR1"
        Me.optDR1.Size = New System.Drawing.Size(50, 17)
        Me.optDR1.TabStop = False
        Me.optDR1.Text = "DR-&1"
        Me.ToolTip.SetToolTip(Me.optDR1, "Auswahl des Dienstregisters")
        Me.optDR1.UseVisualStyleBackColor = True
        '
        'optDR2
        '
        Me.optDR2.AutoSize = True
        Me.optDR2.Checked = True
        Me.optDR2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.optDR2.Location = New System.Drawing.Point(56, 3)
        Me.optDR2.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.optDR2.Name = "optDR2"
        Me.optDR2.Size = New System.Drawing.Size(50, 17)
        Me.optDR2.TabStop = False
        Me.optDR2.Text = "DR-&2"
        Me.ToolTip.SetToolTip(Me.optDR2, "Auswahl des Dienstregisters")
        Me.optDR2.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.AutoSize = True
        Me.btnOK.Location = New System.Drawing.Point(382, 0)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(22, 22)
        Me.btnOK.TabStop = False
        Me.ToolTip.SetToolTip(Me.btnOK, "DR-Nummer übernehmen (F10)")
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnRegister
        '
        Me.btnRegister.Location = New System.Drawing.Point(407, 0)
        Me.btnRegister.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(80, 22)
        Me.btnRegister.TabStop = False
        Me.btnRegister.Text = "Register (F&6)"
        Me.ToolTip.SetToolTip(Me.btnRegister, "Anzeigen aller bisher gespeicherten Akten")
        Me.btnRegister.UseVisualStyleBackColor = True
        '
        'btnSuchen
        '
        Me.btnSuchen.Location = New System.Drawing.Point(490, 0)
        Me.btnSuchen.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.btnSuchen.Name = "btnSuchen"
        Me.btnSuchen.Size = New System.Drawing.Size(80, 22)
        Me.btnSuchen.TabStop = False
        Me.btnSuchen.Text = "Suchen (F&8)"
        Me.ToolTip.SetToolTip(Me.btnSuchen, "Suchen in allen bisher gespeicherten Akten")
        Me.btnSuchen.UseVisualStyleBackColor = True
        '
        'tblPanel
        '
        Me.tblPanel.AutoSize = True
        Me.tblPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblPanel.ColumnCount = 7
        Me.tblPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanel.Controls.Add(Me.optDR1, 0, 0)
        Me.tblPanel.Controls.Add(Me.optDR2, 1, 0)
        Me.tblPanel.Controls.Add(Me.txtVonDR, 2, 0)
        Me.tblPanel.Controls.Add(Me.txtVonJahr, 3, 0)
        Me.tblPanel.Controls.Add(Me.txtBisDR, 2, 1)
        Me.tblPanel.Controls.Add(Me.txtBisJahr, 3, 1)
        Me.tblPanel.Controls.Add(Me.btnOK, 4, 0)
        Me.tblPanel.Controls.Add(Me.btnRegister, 5, 0)
        Me.tblPanel.Controls.Add(Me.btnSuchen, 6, 0)
        Me.tblPanel.Location = New System.Drawing.Point(0, 0)
        Me.tblPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.tblPanel.Name = "tblPanel"
        Me.tblPanel.RowCount = 2
        Me.tblPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblPanel.Size = New System.Drawing.Size(573, 43)
        '
        'txtVonDR
        '
        Me.txtVonDR.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtVonDR.AutoSelect = False
        Me.txtVonDR.AutoTab = False
        Me.txtVonDR.CalcMode = False
        Me.txtVonDR.Capitals = False
        Me.txtVonDR.Caption = "DR-&Nr."
        Me.txtVonDR.Changed = False
        Me.txtVonDR.ClearOnClick = False
        Me.txtVonDR.CueBanner = Nothing
        Me.txtVonDR.Decimals = 0
        Me.txtVonDR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtVonDR.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtVonDR.InhaltWidth = 17
        Me.txtVonDR.Location = New System.Drawing.Point(106, 0)
        Me.txtVonDR.Margin = New System.Windows.Forms.Padding(0)
        Me.txtVonDR.Max = 0R
        Me.txtVonDR.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtVonDR.MaxLength = 3
        Me.txtVonDR.Message = Nothing
        Me.txtVonDR.Min = 0R
        Me.txtVonDR.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtVonDR.MsgControl = Nothing
        Me.txtVonDR.Name = "txtVonDR"
        Me.txtVonDR.NoCursorTab = False
        Me.txtVonDR.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtVonDR.ReadOnly = False
        Me.txtVonDR.SelLength = 0
        Me.txtVonDR.SelStart = 0
        Me.txtVonDR.ShortcutsEnabled = True
        Me.txtVonDR.ShowUpDown = False
        Me.txtVonDR.Size = New System.Drawing.Size(77, 20)
        Me.txtVonDR.SpecialCR = False
        Me.txtVonDR.TabIndex = 0
        Me.txtVonDR.Text = Nothing
        Me.txtVonDR.TitelAutoSize = False
        Me.txtVonDR.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtVonDR.TitleWidth = 60
        Me.txtVonDR.TooltipText = Nothing
        Me.txtVonDR.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN
        '
        'txtVonJahr
        '
        Me.txtVonJahr.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtVonJahr.AutoSelect = False
        Me.txtVonJahr.AutoSize = True
        Me.txtVonJahr.AutoTab = False
        Me.txtVonJahr.CalcMode = False
        Me.txtVonJahr.Capitals = False
        Me.txtVonJahr.Caption = ""
        Me.txtVonJahr.Changed = False
        Me.txtVonJahr.ClearOnClick = False
        Me.txtVonJahr.CueBanner = Nothing
        Me.txtVonJahr.Decimals = 0
        Me.txtVonJahr.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtVonJahr.InhaltWidth = 196
        Me.txtVonJahr.Location = New System.Drawing.Point(183, 0)
        Me.txtVonJahr.Margin = New System.Windows.Forms.Padding(0)
        Me.txtVonJahr.Max = 0R
        Me.txtVonJahr.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtVonJahr.MaxLength = 2
        Me.txtVonJahr.Message = Nothing
        Me.txtVonJahr.Min = 0R
        Me.txtVonJahr.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtVonJahr.MsgControl = Nothing
        Me.txtVonJahr.Name = "txtVonJahr"
        Me.txtVonJahr.NoCursorTab = False
        Me.txtVonJahr.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtVonJahr.ReadOnly = False
        Me.txtVonJahr.SelLength = 0
        Me.txtVonJahr.SelStart = 0
        Me.txtVonJahr.ShortcutsEnabled = True
        Me.txtVonJahr.ShowUpDown = True
        Me.txtVonJahr.Size = New System.Drawing.Size(196, 20)
        Me.txtVonJahr.SpecialCR = True
        Me.txtVonJahr.TabStop = False
        Me.txtVonJahr.Text = "0"
        Me.txtVonJahr.TitelAutoSize = False
        Me.txtVonJahr.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtVonJahr.TitleWidth = 0
        Me.txtVonJahr.TooltipText = Nothing
        Me.txtVonJahr.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN
        '
        'txtBisDR
        '
        Me.txtBisDR.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtBisDR.AutoSelect = False
        Me.txtBisDR.AutoTab = False
        Me.txtBisDR.CalcMode = False
        Me.txtBisDR.Capitals = False
        Me.txtBisDR.Caption = "&Bis-DR-Nr."
        Me.txtBisDR.Changed = False
        Me.txtBisDR.ClearOnClick = False
        Me.txtBisDR.CueBanner = Nothing
        Me.txtBisDR.Decimals = 0
        Me.txtBisDR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtBisDR.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtBisDR.InhaltWidth = 17
        Me.txtBisDR.Location = New System.Drawing.Point(106, 23)
        Me.txtBisDR.Margin = New System.Windows.Forms.Padding(0)
        Me.txtBisDR.Max = 0R
        Me.txtBisDR.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtBisDR.MaxLength = 0
        Me.txtBisDR.Message = Nothing
        Me.txtBisDR.Min = 0R
        Me.txtBisDR.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtBisDR.MsgControl = Nothing
        Me.txtBisDR.Name = "txtBisDR"
        Me.txtBisDR.NoCursorTab = False
        Me.txtBisDR.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtBisDR.ReadOnly = False
        Me.txtBisDR.SelLength = 0
        Me.txtBisDR.SelStart = 0
        Me.txtBisDR.ShortcutsEnabled = True
        Me.txtBisDR.ShowUpDown = False
        Me.txtBisDR.Size = New System.Drawing.Size(77, 20)
        Me.txtBisDR.SpecialCR = True
        Me.txtBisDR.Text = Nothing
        Me.txtBisDR.TitelAutoSize = False
        Me.txtBisDR.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBisDR.TitleWidth = 60
        Me.txtBisDR.TooltipText = Nothing
        Me.txtBisDR.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN
        Me.txtBisDR.Visible = False
        '
        'txtBisJahr
        '
        Me.txtBisJahr.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtBisJahr.AutoSelect = False
        Me.txtBisJahr.AutoSize = True
        Me.txtBisJahr.AutoTab = False
        Me.txtBisJahr.CalcMode = False
        Me.txtBisJahr.Capitals = False
        Me.txtBisJahr.Caption = ""
        Me.txtBisJahr.Changed = False
        Me.txtBisJahr.ClearOnClick = False
        Me.txtBisJahr.CueBanner = Nothing
        Me.txtBisJahr.Decimals = 0
        Me.txtBisJahr.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtBisJahr.InhaltWidth = 196
        Me.txtBisJahr.Location = New System.Drawing.Point(183, 23)
        Me.txtBisJahr.Margin = New System.Windows.Forms.Padding(0)
        Me.txtBisJahr.Max = 0R
        Me.txtBisJahr.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtBisJahr.MaxLength = 2
        Me.txtBisJahr.Message = Nothing
        Me.txtBisJahr.Min = 0R
        Me.txtBisJahr.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtBisJahr.MsgControl = Nothing
        Me.txtBisJahr.Name = "txtBisJahr"
        Me.txtBisJahr.NoCursorTab = False
        Me.txtBisJahr.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtBisJahr.ReadOnly = False
        Me.txtBisJahr.SelLength = 0
        Me.txtBisJahr.SelStart = 0
        Me.txtBisJahr.ShortcutsEnabled = True
        Me.txtBisJahr.ShowUpDown = True
        Me.txtBisJahr.Size = New System.Drawing.Size(196, 20)
        Me.txtBisJahr.SpecialCR = True
        Me.txtBisJahr.TabStop = False
        Me.txtBisJahr.Text = "0"
        Me.txtBisJahr.TitelAutoSize = False
        Me.txtBisJahr.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBisJahr.TitleWidth = 0
        Me.txtBisJahr.TooltipText = Nothing
        Me.txtBisJahr.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN
        Me.txtBisJahr.Visible = False
        '
        'wsDR
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.tblPanel)
        Me.Name = "wsDR"
        Me.Size = New System.Drawing.Size(573, 43)
        Me.tblPanel.ResumeLayout(False)
        Me.tblPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents tblPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents optDR1 As System.Windows.Forms.RadioButton
    Friend WithEvents optDR2 As System.Windows.Forms.RadioButton
    Friend WithEvents txtVonDR As Workshop.WSRtmNet.Editfield
    Friend WithEvents txtVonJahr As Workshop.WSRtmNet.Editfield
    Friend WithEvents txtBisDR As Workshop.WSRtmNet.Editfield
    Friend WithEvents txtBisJahr As Workshop.WSRtmNet.Editfield
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents btnSuchen As System.Windows.Forms.Button
End Class
