<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDRNr
    Inherits WSRtmNet.WSForm

    Private Sub InitializeComponent()
        Me.lstSchuldner = New System.Windows.Forms.ListBox()
        Me.txtWeitere = New Workshop.WSRtmNet.Editfield()
        Me.wsDR = New Workshop.GV.wsGVControls.wsDR()
        Me.panContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'panButtons
        '
        Me.panButtons.Location = New System.Drawing.Point(0, 222)
        Me.panButtons.Size = New System.Drawing.Size(493, 30)
        '
        'panContent
        '
        Me.panContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panContent.Controls.Add(Me.wsDR)
        Me.panContent.Controls.Add(Me.txtWeitere)
        Me.panContent.Controls.Add(Me.lstSchuldner)
        Me.panContent.Dock = System.Windows.Forms.DockStyle.None
        Me.panContent.Size = New System.Drawing.Size(493, 222)
        '
        'lstSchuldner
        '
        Me.lstSchuldner.FormattingEnabled = True
        Me.lstSchuldner.ItemHeight = 20
        Me.lstSchuldner.Location = New System.Drawing.Point(41, 48)
        Me.lstSchuldner.Name = "lstSchuldner"
        Me.lstSchuldner.Size = New System.Drawing.Size(364, 124)
        Me.lstSchuldner.TabIndex = 2
        Me.lstSchuldner.Visible = False
        '
        'txtWeitere
        '
        Me.txtWeitere.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtWeitere.AutoSelect = False
        Me.txtWeitere.AutoTab = False
        Me.txtWeitere.CalcMode = False
        Me.txtWeitere.Capitals = False
        Me.txtWeitere.Caption = "WSText"
        Me.txtWeitere.Changed = False
        Me.txtWeitere.ClearOnClick = False
        Me.txtWeitere.CueBanner = Nothing
        Me.txtWeitere.Decimals = 0
        Me.txtWeitere.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtWeitere.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtWeitere.InhaltWidth = 413
        Me.txtWeitere.Location = New System.Drawing.Point(0, 202)
        Me.txtWeitere.Max = 0.0R
        Me.txtWeitere.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtWeitere.MaxLength = 0
        Me.txtWeitere.Message = Nothing
        Me.txtWeitere.Min = 0.0R
        Me.txtWeitere.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtWeitere.MsgControl = Nothing
        Me.txtWeitere.Name = "txtWeitere"
        Me.txtWeitere.NoCursorTab = False
        Me.txtWeitere.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtWeitere.ReadOnly = False
        Me.txtWeitere.SelLength = 0
        Me.txtWeitere.SelStart = 0
        Me.txtWeitere.ShortcutsEnabled = True
        Me.txtWeitere.ShowUpDown = False
        Me.txtWeitere.Size = New System.Drawing.Size(493, 20)
        Me.txtWeitere.SpecialCR = True
        Me.txtWeitere.TabIndex = 3
        Me.txtWeitere.Text = Nothing
        Me.txtWeitere.TitelAutoSize = False
        Me.txtWeitere.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtWeitere.TitleWidth = 80
        Me.txtWeitere.TooltipText = Nothing
        Me.txtWeitere.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        Me.txtWeitere.Visible = False
        '
        'wsDR
        '
        Me.wsDR.Akte = Nothing
        Me.wsDR.AutoSize = True
        Me.wsDR.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.wsDR.BackColor = System.Drawing.SystemColors.Control
        Me.wsDR.BisDRNr = Nothing
        Me.wsDR.BtnOKVisible = True
        Me.wsDR.BtnRegisterVisible = True
        Me.wsDR.BtnSuchenVisible = True
        Me.wsDR.Caption = "DR-&Nr."
        Me.wsDR.Dock = System.Windows.Forms.DockStyle.Top
        Me.wsDR.DRNr = Nothing
        Me.wsDR.DRRegister = Workshop.GVDaten.Enums.eSperren.Undefined
        Me.wsDR.DRVisible = True
        Me.wsDR.EmptyMode = False
        Me.wsDR.Location = New System.Drawing.Point(0, 0)
        Me.wsDR.MsgControl = Nothing
        Me.wsDR.Name = "wsDR"
        Me.wsDR.ReadOnly = False
        Me.wsDR.Size = New System.Drawing.Size(493, 30)
        Me.wsDR.SucheWeiterleiten = False
        Me.wsDR.TabIndex = 4
        Me.wsDR.TitleWidth = 0
        Me.wsDR.VonBisMode = False
        '
        'frmDRNr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(493, 252)
        Me.Name = "frmDRNr"
        Me.Text = "Eingabe einer DR-Nummer"
        Me.panContent.ResumeLayout(False)
        Me.panContent.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents txtWeitere As WSRtmNet.Editfield
    Friend WithEvents lstSchuldner As ListBox
    Friend WithEvents wsDR As wsGVControls.wsDR
End Class
