<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Runtime.InteropServices.ComVisible(False)> _
Partial Class FindReplaceDialog
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SearchLabel = New System.Windows.Forms.Label()
        Me.ReplaceLabel = New System.Windows.Forms.Label()
        Me.SearchTermText = New System.Windows.Forms.TextBox()
        Me.ReplaceText = New System.Windows.Forms.TextBox()
        Me.FindCommand = New System.Windows.Forms.Button()
        Me.ReplaceCommand = New System.Windows.Forms.Button()
        Me.ReplaceAllCommand = New System.Windows.Forms.Button()
        Me.CancelCommand = New System.Windows.Forms.Button()
        Me.CheckIgnoreCase = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'SearchLabel
        '
        Me.SearchLabel.AutoSize = True
        Me.SearchLabel.Location = New System.Drawing.Point(12, 17)
        Me.SearchLabel.Name = "SearchLabel"
        Me.SearchLabel.Size = New System.Drawing.Size(47, 13)
        Me.SearchLabel.TabIndex = 0
        Me.SearchLabel.Text = "&Suchen:"
        '
        'ReplaceLabel
        '
        Me.ReplaceLabel.AutoSize = True
        Me.ReplaceLabel.Location = New System.Drawing.Point(12, 44)
        Me.ReplaceLabel.Name = "ReplaceLabel"
        Me.ReplaceLabel.Size = New System.Drawing.Size(51, 13)
        Me.ReplaceLabel.TabIndex = 2
        Me.ReplaceLabel.Text = "&Ersetzen:"
        '
        'SearchTermText
        '
        Me.SearchTermText.Location = New System.Drawing.Point(86, 14)
        Me.SearchTermText.Name = "SearchTermText"
        Me.SearchTermText.Size = New System.Drawing.Size(223, 20)
        Me.SearchTermText.TabIndex = 1
        '
        'ReplaceText
        '
        Me.ReplaceText.Location = New System.Drawing.Point(86, 40)
        Me.ReplaceText.Name = "ReplaceText"
        Me.ReplaceText.Size = New System.Drawing.Size(223, 20)
        Me.ReplaceText.TabIndex = 3
        '
        'FindCommand
        '
        Me.FindCommand.Enabled = False
        Me.FindCommand.Location = New System.Drawing.Point(325, 12)
        Me.FindCommand.Name = "FindCommand"
        Me.FindCommand.Size = New System.Drawing.Size(75, 22)
        Me.FindCommand.TabIndex = 5
        Me.FindCommand.Text = "&Suchen"
        Me.FindCommand.UseVisualStyleBackColor = True
        '
        'ReplaceCommand
        '
        Me.ReplaceCommand.Enabled = False
        Me.ReplaceCommand.Location = New System.Drawing.Point(325, 39)
        Me.ReplaceCommand.Name = "ReplaceCommand"
        Me.ReplaceCommand.Size = New System.Drawing.Size(75, 22)
        Me.ReplaceCommand.TabIndex = 6
        Me.ReplaceCommand.Text = "&Ersetzen"
        Me.ReplaceCommand.UseVisualStyleBackColor = True
        '
        'ReplaceAllCommand
        '
        Me.ReplaceAllCommand.Enabled = False
        Me.ReplaceAllCommand.Location = New System.Drawing.Point(325, 67)
        Me.ReplaceAllCommand.Name = "ReplaceAllCommand"
        Me.ReplaceAllCommand.Size = New System.Drawing.Size(75, 22)
        Me.ReplaceAllCommand.TabIndex = 7
        Me.ReplaceAllCommand.Text = "&Alle ersetzen"
        Me.ReplaceAllCommand.UseVisualStyleBackColor = True
        '
        'CancelCommand
        '
        Me.CancelCommand.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelCommand.Location = New System.Drawing.Point(325, 95)
        Me.CancelCommand.Name = "CancelCommand"
        Me.CancelCommand.Size = New System.Drawing.Size(75, 22)
        Me.CancelCommand.TabIndex = 8
        Me.CancelCommand.Text = "Abbrechen"
        Me.CancelCommand.UseVisualStyleBackColor = True
        '
        'CheckIgnoreCase
        '
        Me.CheckIgnoreCase.AutoSize = True
        Me.CheckIgnoreCase.Location = New System.Drawing.Point(15, 99)
        Me.CheckIgnoreCase.Name = "CheckIgnoreCase"
        Me.CheckIgnoreCase.Size = New System.Drawing.Size(180, 17)
        Me.CheckIgnoreCase.TabIndex = 4
        Me.CheckIgnoreCase.Text = "&Groß-/Kleinschreibung beachten"
        Me.CheckIgnoreCase.UseVisualStyleBackColor = True
        '
        'FindReplaceDialog
        '
        Me.AcceptButton = Me.FindCommand
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelCommand
        Me.ClientSize = New System.Drawing.Size(413, 128)
        Me.Controls.Add(Me.CheckIgnoreCase)
        Me.Controls.Add(Me.CancelCommand)
        Me.Controls.Add(Me.ReplaceAllCommand)
        Me.Controls.Add(Me.ReplaceCommand)
        Me.Controls.Add(Me.FindCommand)
        Me.Controls.Add(Me.ReplaceText)
        Me.Controls.Add(Me.SearchTermText)
        Me.Controls.Add(Me.ReplaceLabel)
        Me.Controls.Add(Me.SearchLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FindReplaceDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Ersetzen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SearchLabel As System.Windows.Forms.Label
    Friend WithEvents ReplaceLabel As System.Windows.Forms.Label
    Friend WithEvents SearchTermText As System.Windows.Forms.TextBox
    Friend WithEvents ReplaceText As System.Windows.Forms.TextBox
    Friend WithEvents FindCommand As System.Windows.Forms.Button
    Friend WithEvents ReplaceCommand As System.Windows.Forms.Button
    Friend WithEvents ReplaceAllCommand As System.Windows.Forms.Button
    Friend WithEvents CancelCommand As System.Windows.Forms.Button
    Friend WithEvents CheckIgnoreCase As System.Windows.Forms.CheckBox

End Class
