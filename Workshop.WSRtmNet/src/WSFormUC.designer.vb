<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class WSFormUC
    Inherits WsUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.panContent = New System.Windows.Forms.Panel()
        Me.panButtons = New System.Windows.Forms.Panel()
        Me.cmdButton1 = New System.Windows.Forms.Button()
        Me.cmdButton0 = New System.Windows.Forms.Button()
        Me.ToolTipIntern = New System.Windows.Forms.ToolTip(Me.components)
        Me.HelpProvider = New System.Windows.Forms.HelpProvider()
        Me.panButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'panContent
        '
        Me.panContent.AutoScroll = True
        Me.panContent.BackColor = System.Drawing.Color.Transparent
        Me.panContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panContent.Location = New System.Drawing.Point(0, 0)
        Me.panContent.Name = "panContent"
        Me.panContent.Size = New System.Drawing.Size(454, 319)
        Me.panContent.TabIndex = 8
        '
        'panButtons
        '
        Me.panButtons.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.panButtons.Controls.Add(Me.cmdButton1)
        Me.panButtons.Controls.Add(Me.cmdButton0)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 319)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(454, 32)
        Me.panButtons.TabIndex = 9
        '
        'cmdButton1
        '
        Me.cmdButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdButton1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdButton1.Location = New System.Drawing.Point(370, 4)
        Me.cmdButton1.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdButton1.Name = "cmdButton1"
        Me.cmdButton1.Size = New System.Drawing.Size(80, 22)
        Me.cmdButton1.TabIndex = 2
        Me.cmdButton1.Tag = "1"
        Me.cmdButton1.Text = "#7"
        Me.cmdButton1.UseVisualStyleBackColor = True
        '
        'cmdButton0
        '
        Me.cmdButton0.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdButton0.Location = New System.Drawing.Point(286, 4)
        Me.cmdButton0.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdButton0.Name = "cmdButton0"
        Me.cmdButton0.Size = New System.Drawing.Size(80, 22)
        Me.cmdButton0.TabIndex = 1
        Me.cmdButton0.Tag = "0"
        Me.cmdButton0.Text = "#0"
        Me.cmdButton0.UseVisualStyleBackColor = True
        '
        'ToolTipIntern
        '
        '
        'WSFormUC
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.panContent)
        Me.Controls.Add(Me.panButtons)
        Me.Name = "WSFormUC"
        Me.Size = New System.Drawing.Size(454, 351)
        Me.panButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Protected WithEvents panContent As Panel
    Protected WithEvents panButtons As Panel
    Private WithEvents cmdButton1 As Button
    Private WithEvents cmdButton0 As Button
    Friend WithEvents ToolTipIntern As ToolTip
    Friend WithEvents HelpProvider As HelpProvider

End Class
