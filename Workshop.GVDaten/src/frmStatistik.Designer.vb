<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStatistik
    Inherits Workshop.WSRtmNet.WSForm

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.optStatistik0 = New System.Windows.Forms.RadioButton()
        Me.optStatistik1 = New System.Windows.Forms.RadioButton()
        Me.optStatistik2 = New System.Windows.Forms.RadioButton()
        Me.chkArtAuftrag = New System.Windows.Forms.CheckBox()
        Me.txtDatum0 = New Workshop.WSRtmNet.Editfield()
        Me.txtDatum1 = New Workshop.WSRtmNet.Editfield()
        Me.panContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'panButtons
        '
        Me.panButtons.Location = New System.Drawing.Point(0, 141)
        Me.panButtons.Size = New System.Drawing.Size(344, 30)
        '
        'panContent
        '
        Me.panContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panContent.Controls.Add(Me.txtDatum1)
        Me.panContent.Controls.Add(Me.txtDatum0)
        Me.panContent.Controls.Add(Me.chkArtAuftrag)
        Me.panContent.Controls.Add(Me.optStatistik2)
        Me.panContent.Controls.Add(Me.optStatistik1)
        Me.panContent.Controls.Add(Me.optStatistik0)
        Me.panContent.Controls.Add(Me.lblInfo)
        Me.panContent.Dock = System.Windows.Forms.DockStyle.None
        Me.panContent.Size = New System.Drawing.Size(344, 141)
        '
        'lblInfo
        '
        Me.lblInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblInfo.Location = New System.Drawing.Point(0, 0)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(344, 26)
        Me.lblInfo.TabIndex = 0
        Me.lblInfo.Text = "Info"
        '
        'optStatistik0
        '
        Me.optStatistik0.AutoSize = True
        Me.optStatistik0.Location = New System.Drawing.Point(4, 35)
        Me.optStatistik0.Name = "optStatistik0"
        Me.optStatistik0.Size = New System.Drawing.Size(90, 17)
        Me.optStatistik0.TabIndex = 1
        Me.optStatistik0.TabStop = True
        Me.optStatistik0.Text = "RadioButton1"
        Me.optStatistik0.UseVisualStyleBackColor = True
        '
        'optStatistik1
        '
        Me.optStatistik1.AutoSize = True
        Me.optStatistik1.Location = New System.Drawing.Point(4, 58)
        Me.optStatistik1.Name = "optStatistik1"
        Me.optStatistik1.Size = New System.Drawing.Size(90, 17)
        Me.optStatistik1.TabIndex = 2
        Me.optStatistik1.TabStop = True
        Me.optStatistik1.Text = "RadioButton2"
        Me.optStatistik1.UseVisualStyleBackColor = True
        Me.optStatistik1.Visible = False
        '
        'optStatistik2
        '
        Me.optStatistik2.AutoSize = True
        Me.optStatistik2.Location = New System.Drawing.Point(4, 81)
        Me.optStatistik2.Name = "optStatistik2"
        Me.optStatistik2.Size = New System.Drawing.Size(90, 17)
        Me.optStatistik2.TabIndex = 3
        Me.optStatistik2.TabStop = True
        Me.optStatistik2.Text = "RadioButton3"
        Me.optStatistik2.UseVisualStyleBackColor = True
        Me.optStatistik2.Visible = False
        '
        'chkArtAuftrag
        '
        Me.chkArtAuftrag.AutoSize = True
        Me.chkArtAuftrag.Enabled = False
        Me.chkArtAuftrag.Location = New System.Drawing.Point(3, 104)
        Me.chkArtAuftrag.Name = "chkArtAuftrag"
        Me.chkArtAuftrag.Size = New System.Drawing.Size(207, 17)
        Me.chkArtAuftrag.TabIndex = 4
        Me.chkArtAuftrag.Text = "Art d. Auftrags von ""a"" auf ""A"" ändern"
        Me.chkArtAuftrag.UseVisualStyleBackColor = True
        '
        'txtDatum0
        '
        Me.txtDatum0.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtDatum0.AutoSelect = False
        Me.txtDatum0.AutoTab = False
        Me.txtDatum0.CalcMode = False
        Me.txtDatum0.Capitals = False
        Me.txtDatum0.Caption = ""
        Me.txtDatum0.Changed = False
        Me.txtDatum0.ClearOnClick = False
        Me.txtDatum0.CueBanner = Nothing
        Me.txtDatum0.Decimals = 0
        Me.txtDatum0.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtDatum0.InhaltWidth = 92
        Me.txtDatum0.Location = New System.Drawing.Point(248, 58)
        Me.txtDatum0.Max = 0R
        Me.txtDatum0.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtDatum0.MaxLength = 8
        Me.txtDatum0.Message = Nothing
        Me.txtDatum0.Min = 0R
        Me.txtDatum0.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtDatum0.MsgControl = Nothing
        Me.txtDatum0.Name = "txtDatum0"
        Me.txtDatum0.NoCursorTab = False
        Me.txtDatum0.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDatum0.ReadOnly = False
        Me.txtDatum0.SelLength = 0
        Me.txtDatum0.SelStart = 0
        Me.txtDatum0.ShortcutsEnabled = True
        Me.txtDatum0.ShowUpDown = False
        Me.txtDatum0.Size = New System.Drawing.Size(92, 20)
        Me.txtDatum0.SpecialCR = True
        Me.txtDatum0.TabIndex = 5
        Me.txtDatum0.Text = Nothing
        Me.txtDatum0.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDatum0.TitleWidth = 0
        Me.txtDatum0.TooltipText = Nothing
        Me.txtDatum0.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typDATUM
        Me.txtDatum0.Visible = False
        '
        'txtDatum1
        '
        Me.txtDatum1.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtDatum1.AutoSelect = False
        Me.txtDatum1.AutoTab = False
        Me.txtDatum1.CalcMode = False
        Me.txtDatum1.Capitals = False
        Me.txtDatum1.Caption = ""
        Me.txtDatum1.Changed = False
        Me.txtDatum1.ClearOnClick = False
        Me.txtDatum1.CueBanner = Nothing
        Me.txtDatum1.Decimals = 0
        Me.txtDatum1.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtDatum1.InhaltWidth = 92
        Me.txtDatum1.Location = New System.Drawing.Point(248, 84)
        Me.txtDatum1.Max = 0R
        Me.txtDatum1.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtDatum1.MaxLength = 8
        Me.txtDatum1.Message = Nothing
        Me.txtDatum1.Min = 0R
        Me.txtDatum1.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtDatum1.MsgControl = Nothing
        Me.txtDatum1.Name = "txtDatum1"
        Me.txtDatum1.NoCursorTab = False
        Me.txtDatum1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDatum1.ReadOnly = False
        Me.txtDatum1.SelLength = 0
        Me.txtDatum1.SelStart = 0
        Me.txtDatum1.ShortcutsEnabled = True
        Me.txtDatum1.ShowUpDown = False
        Me.txtDatum1.Size = New System.Drawing.Size(92, 20)
        Me.txtDatum1.SpecialCR = True
        Me.txtDatum1.TabIndex = 6
        Me.txtDatum1.Text = Nothing
        Me.txtDatum1.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDatum1.TitleWidth = 0
        Me.txtDatum1.TooltipText = Nothing
        Me.txtDatum1.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typDATUM
        Me.txtDatum1.Visible = False
        '
        'frmStatistik
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(344, 171)
        Me.MaximizeBox = False
        Me.Name = "frmStatistik"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Statistik zu..."
        Me.panContent.ResumeLayout(False)
        Me.panContent.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents txtDatum1 As Workshop.WSRtmNet.Editfield
    Friend WithEvents txtDatum0 As Workshop.WSRtmNet.Editfield
    Friend WithEvents chkArtAuftrag As System.Windows.Forms.CheckBox
    Friend WithEvents optStatistik2 As System.Windows.Forms.RadioButton
    Friend WithEvents optStatistik1 As System.Windows.Forms.RadioButton
    Friend WithEvents optStatistik0 As System.Windows.Forms.RadioButton
    Friend WithEvents lblInfo As System.Windows.Forms.Label
End Class
