<Global.System.Runtime.InteropServices.ComVisible(False)> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSplash
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSplash))
        Me.lblText = New System.Windows.Forms.TextBox()
        Me.lblCopyright = New System.Windows.Forms.Label()
        Me.lblURL = New System.Windows.Forms.Label()
        Me.lblOS = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblText
        '
        Me.lblText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblText.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblText.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Me.lblText.Location = New System.Drawing.Point(32, 230)
        Me.lblText.Margin = New System.Windows.Forms.Padding(4)
        Me.lblText.Multiline = True
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(522, 49)
        Me.lblText.TabIndex = 1
        Me.lblText.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.lblText.UseWaitCursor = True
        '
        'lblCopyright
        '
        Me.lblCopyright.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCopyright.AutoSize = True
        Me.lblCopyright.BackColor = System.Drawing.Color.Transparent
        Me.lblCopyright.Font = New System.Drawing.Font("Arial Narrow", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyright.ForeColor = System.Drawing.Color.White
        Me.lblCopyright.Location = New System.Drawing.Point(12, 291)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(70, 22)
        Me.lblCopyright.TabIndex = 2
        Me.lblCopyright.Tag = "0"
        Me.lblCopyright.Text = "Copyright"
        Me.lblCopyright.UseWaitCursor = True
        '
        'lblURL
        '
        Me.lblURL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblURL.AutoSize = True
        Me.lblURL.BackColor = System.Drawing.Color.Transparent
        Me.lblURL.Font = New System.Drawing.Font("Arial Narrow", 10.2!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblURL.ForeColor = System.Drawing.Color.White
        Me.lblURL.Location = New System.Drawing.Point(475, 291)
        Me.lblURL.Name = "lblURL"
        Me.lblURL.Size = New System.Drawing.Size(99, 22)
        Me.lblURL.TabIndex = 3
        Me.lblURL.Tag = "0"
        Me.lblURL.Text = "www.blabla.de"
        Me.lblURL.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblURL.UseWaitCursor = True
        '
        'lblOS
        '
        Me.lblOS.AutoSize = True
        Me.lblOS.BackColor = System.Drawing.Color.Transparent
        Me.lblOS.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOS.ForeColor = System.Drawing.Color.White
        Me.lblOS.Location = New System.Drawing.Point(32, 190)
        Me.lblOS.Name = "lblOS"
        Me.lblOS.Size = New System.Drawing.Size(189, 24)
        Me.lblOS.TabIndex = 4
        Me.lblOS.Text = "für Windows 64 Bit"
        Me.lblOS.UseWaitCursor = True
        '
        'frmSplash
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackgroundImage = My.Resources.Splash
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ClientSize = New System.Drawing.Size(586, 322)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblOS)
        Me.Controls.Add(Me.lblURL)
        Me.Controls.Add(Me.lblCopyright)
        Me.Controls.Add(Me.lblText)
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmSplash"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.UseWaitCursor = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblText As TextBox
    Friend WithEvents lblCopyright As Label
    Friend WithEvents lblURL As Label
    Friend WithEvents lblOS As Label
End Class
