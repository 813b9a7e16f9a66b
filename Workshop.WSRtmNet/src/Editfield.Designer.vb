<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
<System.Runtime.InteropServices.ComVisible(False)>
Partial Class Editfield
    Inherits WsUserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Titel = New System.Windows.Forms.Label()
        Me.Inhalt = New System.Windows.Forms.TextBox()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'Titel
        '
        Me.Titel.Location = New System.Drawing.Point(0, 0)
        Me.Titel.Name = "Titel"
        Me.Titel.Size = New System.Drawing.Size(80, 20)
        Me.Titel.TabIndex = 0
        Me.Titel.Tag = "-1"
        Me.Titel.Text = "WSText"
        Me.Titel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Inhalt
        '
        Me.Inhalt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                                 Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Inhalt.Location = New System.Drawing.Point(80, 0)
        Me.Inhalt.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.Inhalt.Name = "Inhalt"
        Me.Inhalt.Size = New System.Drawing.Size(80, 20)
        Me.Inhalt.TabIndex = 1
        '
        'Editfield
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.Titel)
        Me.Controls.Add(Me.Inhalt)
        Me.MinimumSize = New System.Drawing.Size(0, 20)
        Me.Name = "Editfield"
        Me.Size = New System.Drawing.Size(160, 20)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents Titel As System.Windows.Forms.Label
    Friend WithEvents Inhalt As System.Windows.Forms.TextBox
End Class
