<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBeenden
   Inherits WSForm

   'Form overrides dispose to clean up the component list.
   <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing AndAlso components IsNot Nothing Then
         components.Dispose()
      End If
      MyBase.Dispose(disposing)
   End Sub

   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   'NOTE: The following procedure is required by the Windows Form Designer
   'It can be modified using the Windows Form Designer.  
   'Do not modify it using the code editor.
   <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBeenden))
      Me.GroupBox1 = New System.Windows.Forms.GroupBox()
      Me.WsLabel1 = New Workshop.WSRtmNet.wsLabel()
      Me.Label1 = New System.Windows.Forms.Label()
      Me.WSLogo = New System.Windows.Forms.PictureBox()
      Me.ShowItAgainCheckBox = New System.Windows.Forms.CheckBox()
      Me.panContent.SuspendLayout()
      Me.GroupBox1.SuspendLayout()
      CType(Me.WSLogo, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'panButtons
      '
      Me.panButtons.Location = New System.Drawing.Point(0, 453)
      Me.panButtons.Size = New System.Drawing.Size(582, 30)
      '
      'panContent
      '
      Me.panContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                  Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
      Me.panContent.Controls.Add(Me.GroupBox1)
      Me.panContent.Controls.Add(Me.WSLogo)
      Me.panContent.Controls.Add(Me.ShowItAgainCheckBox)
      Me.panContent.Dock = System.Windows.Forms.DockStyle.None
      Me.panContent.Size = New System.Drawing.Size(582, 453)
      '
      'GroupBox1
      '
      Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.GroupBox1.Controls.Add(Me.WsLabel1)
      Me.GroupBox1.Controls.Add(Me.Label1)
      Me.GroupBox1.Location = New System.Drawing.Point(0, 199)
      Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
      Me.GroupBox1.Name = "GroupBox1"
      Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
      Me.GroupBox1.Size = New System.Drawing.Size(582, 117)
      Me.GroupBox1.TabIndex = 10
      Me.GroupBox1.TabStop = False
      '
      'WsLabel1
      '
      Me.WsLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.WsLabel1.AutoSize = True
      Me.WsLabel1.BackColor = System.Drawing.Color.Transparent
      Me.WsLabel1.Location = New System.Drawing.Point(40, 39)
      Me.WsLabel1.Name = "WsLabel1"
      Me.WsLabel1.Size = New System.Drawing.Size(521, 17)
      Me.WsLabel1.TabIndex = 2
      Me.WsLabel1.Text = "Wollen Sie das Programm wirklich beenden?"
      Me.WsLabel1.TextAlign = System.Drawing.ContentAlignment.TopCenter
      Me.WsLabel1.WordWrap = True
      '
      'Label1
      '
      Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Top
      Me.Label1.AutoSize = True
      Me.Label1.BackColor = System.Drawing.Color.Transparent
      Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label1.Location = New System.Drawing.Point(13, 19)
      Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
      Me.Label1.Name = "Label1"
      Me.Label1.Size = New System.Drawing.Size(484, 17)
      Me.Label1.TabIndex = 0
      Me.Label1.Text = "Vielen Dank, dass Sie mit unserem Programm gearbeitet haben !!!"
      Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
      '
      'WSLogo
      '
      Me.WSLogo.Dock = System.Windows.Forms.DockStyle.Top
      Me.WSLogo.Image = My.Resources.WSLogo
      Me.WSLogo.Location = New System.Drawing.Point(0, 0)
      Me.WSLogo.Margin = New System.Windows.Forms.Padding(4)
      Me.WSLogo.Name = "WSLogo"
      Me.WSLogo.Size = New System.Drawing.Size(582, 199)
      Me.WSLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
      Me.WSLogo.TabIndex = 9
      Me.WSLogo.TabStop = False
      '
      'ShowItAgainCheckBox
      '
      Me.ShowItAgainCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
      Me.ShowItAgainCheckBox.AutoSize = True
      Me.ShowItAgainCheckBox.Location = New System.Drawing.Point(9, 425)
      Me.ShowItAgainCheckBox.Margin = New System.Windows.Forms.Padding(4)
      Me.ShowItAgainCheckBox.Name = "ShowItAgainCheckBox"
      Me.ShowItAgainCheckBox.Size = New System.Drawing.Size(345, 21)
      Me.ShowItAgainCheckBox.TabIndex = 6
      Me.ShowItAgainCheckBox.Text = "Diesen Dialog beim Beenden &nicht mehr anzeigen"
      Me.ShowItAgainCheckBox.UseVisualStyleBackColor = True
      '
      'frmBeenden
      '
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
      Me.ClientSize = New System.Drawing.Size(582, 483)
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "frmBeenden"
      Me.Text = "Programm beenden"
      Me.panContent.ResumeLayout(False)
      Me.panContent.PerformLayout()
      Me.GroupBox1.ResumeLayout(False)
      Me.GroupBox1.PerformLayout()
      CType(Me.WSLogo, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)

   End Sub
   Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
   Friend WithEvents WsLabel1 As Workshop.WSRtmNet.wsLabel
   Friend WithEvents Label1 As System.Windows.Forms.Label
   Friend WithEvents WSLogo As System.Windows.Forms.PictureBox
   Friend WithEvents ShowItAgainCheckBox As System.Windows.Forms.CheckBox
End Class
