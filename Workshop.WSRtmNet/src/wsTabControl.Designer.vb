<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Runtime.InteropServices.ComVisible(False)> _
Partial Class wsTabControl
    Inherits System.Windows.Forms.UserControl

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
        Me.UcSteps1 = New Workshop.WSRtmNet.ucSteps()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.SuspendLayout()
        '
        'UcSteps1
        '
        Me.UcSteps1.AccessibleName = ""
        Me.UcSteps1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UcSteps1.Location = New System.Drawing.Point(25, 56)
        Me.UcSteps1.Name = "UcSteps1"
        Me.UcSteps1.Size = New System.Drawing.Size(61, 65)
        Me.UcSteps1.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Location = New System.Drawing.Point(20, 20)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(140, 140)
        Me.TabControl1.TabIndex = 1
        '
        'wsTabControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "wsTabControl"
        Me.Size = New System.Drawing.Size(200, 400)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents UcSteps1 As Workshop.WSRtmNet.ucSteps
    Friend WithEvents TabControl1 As TabControl
End Class
