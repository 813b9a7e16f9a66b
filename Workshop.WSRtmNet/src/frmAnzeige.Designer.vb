<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnzeige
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
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdDrucken = New System.Windows.Forms.Button()
        Me.TextfeldTextBox = New System.Windows.Forms.TextBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(646, 828)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(101, 28)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdDrucken
        '
        Me.cmdDrucken.Location = New System.Drawing.Point(537, 828)
        Me.cmdDrucken.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdDrucken.Name = "cmdDrucken"
        Me.cmdDrucken.Size = New System.Drawing.Size(101, 28)
        Me.cmdDrucken.TabIndex = 1
        Me.cmdDrucken.Text = "&Drucken"
        Me.cmdDrucken.UseVisualStyleBackColor = True
        '
        'TextfeldTextBox
        '
        Me.TextfeldTextBox.Location = New System.Drawing.Point(13, 13)
        Me.TextfeldTextBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TextfeldTextBox.Multiline = True
        Me.TextfeldTextBox.Name = "TextfeldTextBox"
        Me.TextfeldTextBox.Size = New System.Drawing.Size(734, 807)
        Me.TextfeldTextBox.TabIndex = 2
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 16
        Me.ListBox1.Location = New System.Drawing.Point(25, 196)
        Me.ListBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(224, 20)
        Me.ListBox1.TabIndex = 3
        '
        'frmAnzeige
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 869)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.TextfeldTextBox)
        Me.Controls.Add(Me.cmdDrucken)
        Me.Controls.Add(Me.cmdOK)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmAnzeige"
        Me.Text = "Programminformation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdDrucken As System.Windows.Forms.Button
    Friend WithEvents TextfeldTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
End Class
