<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmShowURL
    Inherits Workshop.WSRtmNet.WSFormUC

    Friend WithEvents Browser As wsWebBrowser

    Private Sub InitializeComponent()
        Me.Browser = New Workshop.GV.ExtKom.wsWebBrowser()
        panContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'panButtons
        '
        panButtons.Location = New System.Drawing.Point(0, 415)
        panButtons.Size = New System.Drawing.Size(730, 30)
        '
        'panContent
        '
        panContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        panContent.Controls.Add(Me.Browser)
        panContent.Dock = System.Windows.Forms.DockStyle.None
        panContent.Size = New System.Drawing.Size(730, 415)
        '
        'Browser
        '
        Me.Browser.Abbruch = False
        Me.Browser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Browser.Location = New System.Drawing.Point(0, 0)
        Me.Browser.Name = "Browser"
        Me.Browser.Size = New System.Drawing.Size(730, 415)
        Me.Browser.TabIndex = 0
        '
        'frmShowURL
        '
        Me.ClientSize = New System.Drawing.Size(730, 445)
        Me.Name = "frmShowURL"
        Me.OnlyCloseButton = True
        panContent.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
