<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectBox
    Inherits WSForm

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

    Private components As System.ComponentModel.IContainer
    Friend WithEvents mListBox As System.Windows.Forms.ListBox
    Friend WithEvents lblHinweis As System.Windows.Forms.Label

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mListBox = New System.Windows.Forms.ListBox()
        Me.lblHinweis = New System.Windows.Forms.Label()
        Me.panContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'panButtons
        '
        Me.panButtons.Location = New System.Drawing.Point(0, 98)
        Me.panButtons.Size = New System.Drawing.Size(191, 30)
        '
        'panContent
        '
        Me.panContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.panContent.Controls.Add(Me.lblHinweis)
        Me.panContent.Controls.Add(Me.mListBox)
        Me.panContent.Dock = System.Windows.Forms.DockStyle.None
        Me.panContent.Size = New System.Drawing.Size(191, 98)
        '
        'mListBox
        '
        Me.mListBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mListBox.FormattingEnabled = True
        Me.mListBox.IntegralHeight = False
        Me.mListBox.Location = New System.Drawing.Point(0, 0)
        Me.mListBox.Margin = New System.Windows.Forms.Padding(0)
        Me.mListBox.Name = "mListBox"
        Me.mListBox.Size = New System.Drawing.Size(191, 76)
        Me.mListBox.TabIndex = 1
        '
        'lblHinweis
        '
        Me.lblHinweis.AutoSize = True
        Me.lblHinweis.Location = New System.Drawing.Point(64, 52)
        Me.lblHinweis.Name = "lblHinweis"
        Me.lblHinweis.Size = New System.Drawing.Size(0, 13)
        Me.lblHinweis.TabIndex = 2
        Me.lblHinweis.Tag = "-1"
        Me.lblHinweis.Visible = False
        '
        'frmSelectBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(191, 128)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectBox"
        Me.Text = "frmSelectBoxNeu"
        Me.panContent.ResumeLayout(False)
        Me.panContent.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
