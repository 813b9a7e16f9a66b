<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEingabeWert
    Inherits Workshop.WSRtmNet.WSForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Windows Form Designer generated code"

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.wsBetrag = New Workshop.WSRtmNet.Editfield()
        Me.lblHaupt = New System.Windows.Forms.Label()
        Me.lblRest = New System.Windows.Forms.Label()
        Me.panContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'panButtons
        '
        Me.panButtons.Location = New System.Drawing.Point(0, 96)
        Me.panButtons.Size = New System.Drawing.Size(320, 30)
        '
        'panContent
        '
        Me.panContent.Controls.Add(Me.lblRest)
        Me.panContent.Controls.Add(Me.lblHaupt)
        Me.panContent.Controls.Add(Me.wsBetrag)
        Me.panContent.Size = New System.Drawing.Size(320, 96)
        '
        'wsBetrag
        '
        Me.wsBetrag.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.wsBetrag.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.wsBetrag.AutoSelect = False
        Me.wsBetrag.CalcMode = False
        Me.wsBetrag.Capitals = False
        Me.wsBetrag.Caption = "&Wert"
        Me.wsBetrag.Changed = False
        Me.wsBetrag.ClearOnClick = False
        Me.wsBetrag.CueBanner = Nothing
        Me.wsBetrag.Decimals = 0
        Me.wsBetrag.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.wsBetrag.InhaltWidth = 80
        Me.wsBetrag.Location = New System.Drawing.Point(3, 72)
        Me.wsBetrag.Max = 0R
        Me.wsBetrag.MaxLength = 12
        Me.wsBetrag.Message = Nothing
        Me.wsBetrag.Min = 0R
        Me.wsBetrag.MsgControl = Nothing
        Me.wsBetrag.Name = "wsBetrag"
        Me.wsBetrag.NoCursorTab = False
        Me.wsBetrag.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.wsBetrag.ReadOnly = False
        Me.wsBetrag.SelLength = 0
        Me.wsBetrag.SelStart = 0
        Me.wsBetrag.ShowUpDown = False
        Me.wsBetrag.Size = New System.Drawing.Size(160, 21)
        Me.wsBetrag.SpecialCR = True
        Me.wsBetrag.TabIndex = 8
        Me.wsBetrag.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.wsBetrag.TitleWidth = 80
        Me.wsBetrag.TooltipText = Nothing
        Me.wsBetrag.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typWERT
        '
        'lblHaupt
        '
        Me.lblHaupt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHaupt.AutoSize = True
        Me.lblHaupt.Location = New System.Drawing.Point(3, 9)
        Me.lblHaupt.Name = "lblHaupt"
        Me.lblHaupt.Size = New System.Drawing.Size(71, 13)
        Me.lblHaupt.TabIndex = 9
        Me.lblHaupt.Text = "Haupthinweis"
        '
        'lblRest
        '
        Me.lblRest.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRest.AutoSize = True
        Me.lblRest.Location = New System.Drawing.Point(0, 45)
        Me.lblRest.Name = "lblRest"
        Me.lblRest.Size = New System.Drawing.Size(74, 13)
        Me.lblRest.TabIndex = 10
        Me.lblRest.Text = "Zusatzhinweis"
        '
        'frmEingabeWert
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(320, 148)
        Me.Name = "frmEingabeWert"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmEingabeWert"
        Me.panContent.ResumeLayout(False)
        Me.panContent.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblRest As System.Windows.Forms.Label
    Friend WithEvents lblHaupt As System.Windows.Forms.Label
    Friend WithEvents wsBetrag As Workshop.WSRtmNet.Editfield

#End Region
End Class
