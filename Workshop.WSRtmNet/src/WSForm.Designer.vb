Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
<System.Runtime.InteropServices.ComVisible(False)>
Partial Class WSForm
  Inherits WSFormBase

  'Required by the Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Form Designer
  'It can be modified using the Form Designer.  
  'Do not modify it using the code editor.
  <DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Me.ToolTipIntern = New System.Windows.Forms.ToolTip(Me.components)
    Me.cmdButton0 = New System.Windows.Forms.Button()
    Me.cmdButton1 = New System.Windows.Forms.Button()
    Me.panButtons = New System.Windows.Forms.Panel()
    Me.panContent = New System.Windows.Forms.Panel()
    Me.HelpProvider = New System.Windows.Forms.HelpProvider()
    Me.panButtons.SuspendLayout()
    Me.SuspendLayout()
    '
    'cmdButton0
    '
    Me.cmdButton0.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdButton0.Location = New System.Drawing.Point(562, 4)
    Me.cmdButton0.Margin = New System.Windows.Forms.Padding(4)
    Me.cmdButton0.Name = "cmdButton0"
    Me.cmdButton0.Size = New System.Drawing.Size(80, 22)
    Me.cmdButton0.TabIndex = 1
    Me.cmdButton0.Tag = "0"
    Me.cmdButton0.Text = "#0"
    Me.ToolTipIntern.SetToolTip(Me.cmdButton0, "Schließen")
    Me.cmdButton0.UseVisualStyleBackColor = True
    '
    'cmdButton1
    '
    Me.cmdButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdButton1.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.cmdButton1.Location = New System.Drawing.Point(646, 4)
    Me.cmdButton1.Margin = New System.Windows.Forms.Padding(4)
    Me.cmdButton1.Name = "cmdButton1"
    Me.cmdButton1.Size = New System.Drawing.Size(80, 22)
    Me.cmdButton1.TabIndex = 2
    Me.cmdButton1.Tag = "1"
    Me.cmdButton1.Text = "#7"
    Me.ToolTipIntern.SetToolTip(Me.cmdButton1, "Schließen")
    Me.cmdButton1.UseVisualStyleBackColor = True
    '
    'panButtons
    '
    Me.panButtons.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.panButtons.Controls.Add(Me.cmdButton1)
    Me.panButtons.Controls.Add(Me.cmdButton0)
    Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.panButtons.Location = New System.Drawing.Point(0, 413)
    Me.panButtons.Name = "panButtons"
    Me.panButtons.Size = New System.Drawing.Size(730, 32)
    Me.panButtons.TabIndex = 7
    '
    'panContent
    '
    Me.panContent.AutoScroll = True
    Me.panContent.BackColor = System.Drawing.Color.Transparent
    Me.panContent.Dock = System.Windows.Forms.DockStyle.Fill
    Me.panContent.Location = New System.Drawing.Point(0, 0)
    Me.panContent.Name = "panContent"
    Me.panContent.Size = New System.Drawing.Size(730, 413)
    Me.panContent.TabIndex = 0
    '
    'WSForm
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.ClientSize = New System.Drawing.Size(730, 445)
    Me.Controls.Add(Me.panContent)
    Me.Controls.Add(Me.panButtons)
    Me.KeyPreview = True
    Me.Margin = New System.Windows.Forms.Padding(4)
    Me.Name = "WSForm"
    Me.HelpProvider.SetShowHelp(Me, True)
    Me.Text = "WSForm"
    Me.panButtons.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents ToolTipIntern As System.Windows.Forms.ToolTip
  Protected WithEvents panButtons As System.Windows.Forms.Panel
  Private WithEvents cmdButton0 As Button
  Private WithEvents cmdButton1 As Button
  Protected WithEvents panContent As Panel
  Friend WithEvents HelpProvider As HelpProvider
End Class
