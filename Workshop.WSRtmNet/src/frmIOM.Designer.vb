Partial Class frmIOM
   Inherits WSFormUC

   Private ReadOnly components As System.ComponentModel.IContainer

   Friend WithEvents tabIO As System.Windows.Forms.TabControl
   Friend WithEvents TabPage1 As System.Windows.Forms.TabPage

   Private Sub InitializeComponent()
      Me.tabIO = New System.Windows.Forms.TabControl()
      Me.TabPage1 = New System.Windows.Forms.TabPage()
      Me.panContent.SuspendLayout()
      Me.tabIO.SuspendLayout()
      Me.SuspendLayout()
      '
      'panButtons
      '
      Me.panButtons.Dock = System.Windows.Forms.DockStyle.Right
      Me.panButtons.Location = New System.Drawing.Point(301, 0)
      Me.panButtons.Size = New System.Drawing.Size(88, 361)
      '
      'panContent
      '
      Me.panContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
      Me.panContent.Controls.Add(Me.tabIO)
      Me.panContent.Dock = System.Windows.Forms.DockStyle.None
      Me.panContent.Location = New System.Drawing.Point(0, -1)
      Me.panContent.Size = New System.Drawing.Size(301, 361)
      '
      'tabIO
      '
      Me.tabIO.Controls.Add(Me.TabPage1)
      Me.tabIO.Dock = System.Windows.Forms.DockStyle.Fill
      Me.tabIO.Location = New System.Drawing.Point(0, 0)
      Me.tabIO.Name = "tabIO"
      Me.tabIO.SelectedIndex = 0
      Me.tabIO.Size = New System.Drawing.Size(301, 361)
      Me.tabIO.TabIndex = 0
      Me.tabIO.TabStop = False
      '
      'TabPage1
      '
      Me.TabPage1.AutoScroll = True
      Me.TabPage1.Location = New System.Drawing.Point(4, 22)
      Me.TabPage1.Name = "TabPage1"
      Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
      Me.TabPage1.Size = New System.Drawing.Size(293, 335)
      Me.TabPage1.TabIndex = 0
      Me.TabPage1.Text = "TabPage1"
      Me.TabPage1.UseVisualStyleBackColor = True
      '
      'frmIOM
      '
      Me.ButtonsRight = True
      Me.ClientSize = New System.Drawing.Size(389, 383)
      Me.Name = "frmIOM"
      Me.ShowStatusbar = True
      Me.Controls.SetChildIndex(Me.panContent, 0)
      Me.Controls.SetChildIndex(Me.panButtons, 0)
      Me.panContent.ResumeLayout(False)
      Me.tabIO.ResumeLayout(False)
      Me.ResumeLayout(False)
      Me.PerformLayout()

   End Sub

End Class
