<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmEditCompletionData
    Inherits WSForm


    'Fomular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich. Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.txtEingabe = New System.Windows.Forms.TextBox()
        Me.lstData = New System.Windows.Forms.ListBox()
        Me.panContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'panButtons
        '
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Right
        Me.panButtons.Location = New System.Drawing.Point(712, 0)
        Me.panButtons.Size = New System.Drawing.Size(88, 450)
        '
        'panContent
        '
        Me.panContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.panContent.Controls.Add(Me.lstData)
        Me.panContent.Controls.Add(Me.txtEingabe)
        Me.panContent.Controls.Add(Me.lblInfo)
        Me.panContent.Dock = System.Windows.Forms.DockStyle.None
        Me.panContent.Size = New System.Drawing.Size(712, 450)
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblInfo.Location = New System.Drawing.Point(0, 0)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(268, 20)
        Me.lblInfo.TabIndex = 0
        Me.lblInfo.Text = "Einträge hinzufügen oder bearbeiten"
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtEingabe
        '
        Me.txtEingabe.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtEingabe.Location = New System.Drawing.Point(0, 20)
        Me.txtEingabe.Name = "txtEingabe"
        Me.txtEingabe.Size = New System.Drawing.Size(712, 26)
        Me.txtEingabe.TabIndex = 1
        '
        'lstData
        '
        Me.lstData.FormattingEnabled = True
        Me.lstData.IntegralHeight = False
        Me.lstData.ItemHeight = 20
        Me.lstData.Location = New System.Drawing.Point(3, 55)
        Me.lstData.Name = "lstData"
        Me.lstData.Size = New System.Drawing.Size(571, 383)
        Me.lstData.Sorted = True
        Me.lstData.TabIndex = 2
        '
        'frmEditCompletionData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ButtonsRight = True
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditCompletionData"
        Me.Text = "frmEditCompletionData"
        Me.panContent.ResumeLayout(False)
        Me.panContent.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lstData As ListBox
    Friend WithEvents txtEingabe As TextBox
    Friend WithEvents lblInfo As Label
End Class
