<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Runtime.InteropServices.ComVisible(False)> _
Partial Class WSTabbedDialog
    Inherits Workshop.WSRtmNet.WSForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Me.mKalenderhelper IsNot Nothing Then
                    Me.mKalenderhelper.Dispose()
                    Me.mKalenderhelper = Nothing
                End If
                If components IsNot Nothing Then
                    components.Dispose()
                End If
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
        Me.TabControl = New Workshop.WSRtmNet.wsTabControl()
        Me.lblTitel = New System.Windows.Forms.Label()
        Me.panNavigation = New System.Windows.Forms.Panel()
        Me.cmdZurueck = New System.Windows.Forms.Button()
        Me.cmdWeiter = New System.Windows.Forms.Button()
        Me.cmdFertigstellen = New System.Windows.Forms.Button()
        Me.cmdAbbruch = New System.Windows.Forms.Button()
        Me.panContent.SuspendLayout
        Me.TabControl.SuspendLayout
        Me.panNavigation.SuspendLayout
        Me.SuspendLayout
        '
        'panButtons
        '
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Right
        Me.panButtons.Location = New System.Drawing.Point(712, 0)
        Me.panButtons.Size = New System.Drawing.Size(88, 450)
        '
        'panContent
        '
        Me.panContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.panContent.Controls.Add(Me.panNavigation)
        Me.panContent.Controls.Add(Me.lblTitel)
        Me.panContent.Controls.Add(Me.TabControl)
        Me.panContent.Dock = System.Windows.Forms.DockStyle.None
        Me.panContent.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.panContent.Size = New System.Drawing.Size(712, 450)
        '
        'TabControl
        '
        Me.TabControl.Location = New System.Drawing.Point(3, 20)
        Me.TabControl.Name = "tabSteps"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(231, 304)
        Me.TabControl.TabIndex = 11
        '
        'lblTitel
        '
        Me.lblTitel.AutoSize = true
        Me.lblTitel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTitel.Location = New System.Drawing.Point(168, 2)
        Me.lblTitel.Name = "lblTitel"
        Me.lblTitel.Size = New System.Drawing.Size(47, 15)
        Me.lblTitel.TabIndex = 12
        Me.lblTitel.Text = "Anzeige"
        Me.lblTitel.Visible = false
        '
        'panNavigation
        '
        Me.panNavigation.AutoSize = true
        Me.panNavigation.Controls.Add(Me.cmdZurueck)
        Me.panNavigation.Controls.Add(Me.cmdWeiter)
        Me.panNavigation.Controls.Add(Me.cmdFertigstellen)
        Me.panNavigation.Controls.Add(Me.cmdAbbruch)
        Me.panNavigation.Location = New System.Drawing.Point(335, 367)
        Me.panNavigation.Margin = New System.Windows.Forms.Padding(4, 4, 0, 4)
        Me.panNavigation.Name = "panNavigation"
        Me.panNavigation.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.panNavigation.Size = New System.Drawing.Size(335, 22)
        Me.panNavigation.TabIndex = 14
        '
        'cmdZurueck
        '
        Me.cmdZurueck.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdZurueck.Location = New System.Drawing.Point(15, 0)
        Me.cmdZurueck.Name = "cmdZurueck"
        Me.cmdZurueck.Size = New System.Drawing.Size(80, 22)
        Me.cmdZurueck.TabIndex = 2
        Me.cmdZurueck.Text = "#111"
        Me.cmdZurueck.UseVisualStyleBackColor = true
        '
        'cmdWeiter
        '
        Me.cmdWeiter.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdWeiter.Location = New System.Drawing.Point(95, 0)
        Me.cmdWeiter.Name = "cmdWeiter"
        Me.cmdWeiter.Size = New System.Drawing.Size(80, 22)
        Me.cmdWeiter.TabIndex = 1
        Me.cmdWeiter.Text = "#112"
        Me.cmdWeiter.UseVisualStyleBackColor = true
        '
        'cmdFertigstellen
        '
        Me.cmdFertigstellen.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdFertigstellen.Location = New System.Drawing.Point(175, 0)
        Me.cmdFertigstellen.Name = "cmdFertigstellen"
        Me.cmdFertigstellen.Size = New System.Drawing.Size(80, 22)
        Me.cmdFertigstellen.TabIndex = 0
        Me.cmdFertigstellen.Text = "#110"
        Me.cmdFertigstellen.UseVisualStyleBackColor = true
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdAbbruch.Location = New System.Drawing.Point(255, 0)
        Me.cmdAbbruch.Name = "cmdAbbruch"
        Me.cmdAbbruch.Size = New System.Drawing.Size(80, 22)
        Me.cmdAbbruch.TabIndex = 3
        Me.cmdAbbruch.Text = "#2"
        Me.cmdAbbruch.UseVisualStyleBackColor = true
        '
        'WSTabbedDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ButtonsRight = true
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Name = "WSTabbedDialog"
        Me.OnlyCloseButton = true
        Me.Text = "WSTabbedDialog"
        Me.panContent.ResumeLayout(false)
        Me.panContent.PerformLayout
        Me.TabControl.ResumeLayout(false)
        Me.panNavigation.ResumeLayout(false)
        Me.panNavigation.PerformLayout
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents lblTitel As Label
    Friend WithEvents Schritt2 As TabPage
    Friend WithEvents panNavigation As Panel
    Friend WithEvents cmdZurueck As Button
    Friend WithEvents cmdWeiter As Button
    Friend WithEvents cmdFertigstellen As Button
    Friend WithEvents TabControl As wsTabControl
    Friend WithEvents Schritt1 As TabPage
    Friend WithEvents cmdAbbruch As Button
End Class
