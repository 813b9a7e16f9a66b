<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Runtime.InteropServices.ComVisible(False)> _
Partial Class frmBigEdit
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                m_Inhalt = Inhalt
                m_Position = Position
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Textfeld = New Workshop.WSRtmNet.wsRTF()
        Me.Toolbar = New Workshop.WSRtmNet.wsRTFToolbar()
        Me.SuspendLayout()
        '
        'Textfeld
        '
        Me.Textfeld.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Textfeld.Location = New System.Drawing.Point(0, 26)
        Me.Textfeld.MaxLength = Integer.MaxValue
        Me.Textfeld.Name = "Textfeld"
        Me.Textfeld.Options = Workshop.WSRtmNet.Declarations.eBigEdit.STANDARD
        Me.Textfeld.Position = 0
        Me.Textfeld.ReadOnly = False
        Me.Textfeld.SelectedText = ""
        Me.Textfeld.SelectionLength = 0
        Me.Textfeld.SelectionStart = 0
        Me.Textfeld.Size = New System.Drawing.Size(754, 447)
        Me.Textfeld.StatusbarText = "Label"
        Me.Textfeld.TabIndex = 0
        '
        'Toolbar
        '
        Me.Toolbar.AutoSize = True
        Me.Toolbar.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Toolbar.Dock = System.Windows.Forms.DockStyle.Top
        Me.Toolbar.Enabled = False
        Me.Toolbar.IsRTF = False
        Me.Toolbar.Location = New System.Drawing.Point(0, 0)
        Me.Toolbar.Name = "Toolbar"
        Me.Toolbar.Options = Workshop.WSRtmNet.Declarations.eBigEdit.STANDARD
        Me.Toolbar.Referenz = Nothing
        Me.Toolbar.Size = New System.Drawing.Size(754, 26)
        Me.Toolbar.TabIndex = 1
        Me.Toolbar.Textfeld = Nothing
        '
        'frmBigEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(754, 473)
        Me.Controls.Add(Me.Textfeld)
        Me.Controls.Add(Me.Toolbar)
        Me.Name = "frmBigEdit"
        Me.Text = "Überschrift"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Toolbar As WSRtmNet.wsRTFToolbar
    Friend WithEvents Textfeld As WSRtmNet.wsRTF
End Class
