<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class WSFormForUC
    Inherits WSFormBase

    'Wird vom Windows Form-Designer benötigt.
    Private components As ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'WSFormForUC
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(730, 445)
        Me.KeyPreview = True
        Me.Name = "WSFormForUC"
        Me.Text = "WSFormForUC"
        Me.ResumeLayout(False)

    End Sub

End Class
