<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wsToolbar
    Inherits WsUserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Toolbar = New System.Windows.Forms.ToolStrip()
        Me.SuspendLayout()
        '
        'Toolbar
        '
        Me.Toolbar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Toolbar.Location = New System.Drawing.Point(0, 0)
        Me.Toolbar.Name = "Toolbar"
        Me.Toolbar.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.Toolbar.Size = New System.Drawing.Size(245, 25)
        Me.Toolbar.TabIndex = 0
        Me.Toolbar.Text = "ToolStrip1"
        '
        'wsToolbar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.Toolbar)
        Me.MinimumSize = New System.Drawing.Size(245, 25)
        Me.Name = "wsToolbar"
        Me.Size = New System.Drawing.Size(245, 25)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents Toolbar As System.Windows.Forms.ToolStrip
End Class
