Partial Class wsWebBrowser
    Inherits Global.Workshop.WSRtmNet.WsUserControl

    Friend WithEvents lblInfo As System.Windows.Forms.Label

    Private Sub InitializeComponent()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Location = New System.Drawing.Point(3, 3)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(120, 13)
        Me.lblInfo.TabIndex = 0
        Me.lblInfo.Text = "Workshop WebBrowser"
        '
        'wsWebBrowser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.lblInfo)
        Me.Name = "wsWebBrowser"
        Me.Size = New System.Drawing.Size(150, 30)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
