<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmBrowser
    Inherits WSForm

    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents Browser As System.Windows.Forms.WebBrowser

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        lblInfo = New System.Windows.Forms.Label()
        Browser = New System.Windows.Forms.WebBrowser()
        panContent.SuspendLayout()
        SuspendLayout()
        ' 
        ' panButtons
        ' 
        panButtons.Location = New System.Drawing.Point(0, 420)
        panButtons.Size = New System.Drawing.Size(800, 30)
        ' 
        ' panContent
        ' 
        panContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        panContent.Controls.Add(Browser)
        panContent.Controls.Add(lblInfo)
        panContent.Dock = System.Windows.Forms.DockStyle.None
        panContent.Size = New System.Drawing.Size(800, 420)
        ' 
        ' lblInfo
        ' 
        lblInfo.AutoSize = True
        lblInfo.Dock = System.Windows.Forms.DockStyle.Top
        lblInfo.Location = New System.Drawing.Point(0, 0)
        lblInfo.Name = "lblInfo"
        lblInfo.Size = New System.Drawing.Size(57, 20)
        lblInfo.TabIndex = 0
        lblInfo.Text = "Label1"
        ' 
        ' Browser
        ' 
        Browser.Dock = System.Windows.Forms.DockStyle.Fill
        Browser.Location = New System.Drawing.Point(0, 20)
        Browser.MinimumSize = New System.Drawing.Size(20, 20)
        Browser.Name = "Browser"
        Browser.Size = New System.Drawing.Size(800, 400)
        Browser.TabIndex = 1
        ' 
        ' frmBrowser
        ' 
        AutoScaleDimensions = New System.Drawing.SizeF(9F, 20F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        ClientSize = New System.Drawing.Size(800, 450)
        Name = "frmBrowser"
        Text = "frmBrowser"
        panContent.ResumeLayout(False)
        panContent.PerformLayout()
        ResumeLayout(False)
    End Sub

End Class
