<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBZSt
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblHinweis = New Workshop.WSRtmNet.wsLabel()
        Me.Progressbar = New System.Windows.Forms.ProgressBar()
        Me.Browser = New Workshop.GV.ExtKom.wsWebBrowser()
        Me.panButtons.SuspendLayout()
        Me.panContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'panButtons
        '
        Me.panButtons.Controls.Add(Me.lblHinweis)
        Me.panButtons.Location = New System.Drawing.Point(0, 269)
        Me.panButtons.Size = New System.Drawing.Size(415, 30)
        Me.panButtons.Controls.SetChildIndex(Me.lblHinweis, 0)
        '
        'panContent
        '
        Me.panContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panContent.Controls.Add(Me.Progressbar)
        Me.panContent.Controls.Add(Me.Browser)
        Me.panContent.Dock = System.Windows.Forms.DockStyle.None
        Me.panContent.Size = New System.Drawing.Size(415, 269)
        '
        'lblHinweis
        '
        Me.lblHinweis.AutoSize = True
        Me.lblHinweis.Location = New System.Drawing.Point(3, 8)
        Me.lblHinweis.Name = "lblHinweis"
        Me.lblHinweis.Size = New System.Drawing.Size(55, 13)
        Me.lblHinweis.TabIndex = 3
        Me.lblHinweis.Text = "WsLabel1"
        Me.lblHinweis.WordWrap = False
        '
        'Progressbar
        '
        Me.Progressbar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Progressbar.Location = New System.Drawing.Point(0, 243)
        Me.Progressbar.MarqueeAnimationSpeed = 50
        Me.Progressbar.Name = "Progressbar"
        Me.Progressbar.Size = New System.Drawing.Size(415, 27)
        Me.Progressbar.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.Progressbar.TabIndex = 6
        Me.Progressbar.Visible = False
        '
        'Browser
        '
        Me.Browser.Abbruch = False
        Me.Browser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Browser.Location = New System.Drawing.Point(0, 0)
        Me.Browser.Name = "Browser"
        Me.Browser.Size = New System.Drawing.Size(415, 269)
        Me.Browser.TabIndex = 1
        '
        'frmBZSt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(415, 299)
        Me.MaximizeBox = False
        Me.Name = "frmBZSt"
        Me.OnlyCloseButton = True
        Me.panButtons.ResumeLayout(False)
        Me.panButtons.PerformLayout()
        Me.panContent.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblHinweis As WSRtmNet.wsLabel
    Friend WithEvents Browser As wsWebBrowser
    Friend WithEvents Progressbar As System.Windows.Forms.ProgressBar

End Class
