<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class wsRTF
    Inherits WsUserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim CharStyle1 As Workshop.WSRtmNet.ExtendedRichTextBox.CharStyle = New Workshop.WSRtmNet.ExtendedRichTextBox.CharStyle()
        Dim ParaLineSpacing1 As Workshop.WSRtmNet.ExtendedRichTextBox.ParaLineSpacing = New Workshop.WSRtmNet.ExtendedRichTextBox.ParaLineSpacing()
        Dim ParaListStyle1 As Workshop.WSRtmNet.ExtendedRichTextBox.ParaListStyle = New Workshop.WSRtmNet.ExtendedRichTextBox.ParaListStyle()
        Me.Ruler = New Workshop.WSRtmNet.TextRuler()
        Me.StatusBar = New System.Windows.Forms.StatusStrip()
        Me.StatusbarLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ExtendedRTFBox = New Workshop.WSRtmNet.ExtendedRichTextBox()
        Me.StatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'Ruler
        '
        Me.Ruler.BackColor = System.Drawing.Color.Transparent
        Me.Ruler.Dock = System.Windows.Forms.DockStyle.Top
        Me.Ruler.Font = New System.Drawing.Font("Arial", 7.25!)
        Me.Ruler.LeftHangingIndent = 0
        Me.Ruler.LeftIndent = 0
        Me.Ruler.LeftMargin = 1
        Me.Ruler.Location = New System.Drawing.Point(0, 0)
        Me.Ruler.Name = "Ruler"
        Me.Ruler.NoMargins = True
        Me.Ruler.RightIndent = 0
        Me.Ruler.RightMargin = 1
        Me.Ruler.Size = New System.Drawing.Size(581, 20)
        Me.Ruler.TabIndex = 1
        '
        'StatusBar
        '
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusbarLabel})
        Me.StatusBar.Location = New System.Drawing.Point(0, 462)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Size = New System.Drawing.Size(581, 22)
        Me.StatusBar.TabIndex = 2
        '
        'StatusbarLabel
        '
        Me.StatusbarLabel.Name = "StatusbarLabel"
        Me.StatusbarLabel.Size = New System.Drawing.Size(35, 17)
        Me.StatusbarLabel.Text = "Label"
        '
        'ExtendedRTFBox
        '
        Me.ExtendedRTFBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExtendedRTFBox.Location = New System.Drawing.Point(0, 20)
        Me.ExtendedRTFBox.Name = "ExtendedRTFBox"
        CharStyle1.Bold = False
        CharStyle1.Italic = False
        CharStyle1.Link = False
        CharStyle1.Strikeout = False
        CharStyle1.Underline = False
        Me.ExtendedRTFBox.SelectionCharStyle = CharStyle1
        Me.ExtendedRTFBox.SelectionFont2 = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Inch)
        ParaLineSpacing1.ExactSpacing = 0
        ParaLineSpacing1.SpacingStyle = Workshop.WSRtmNet.ExtendedRichTextBox.ParaLineSpacing.LineSpacingStyle.Unknown
        Me.ExtendedRTFBox.SelectionLineSpacing = ParaLineSpacing1
        ParaListStyle1.BulletCharCode = 0
        ParaListStyle1.NumberingStart = 0
        ParaListStyle1.Style = Workshop.WSRtmNet.ExtendedRichTextBox.ParaListStyle.ListStyle.NumberAndParenthesis
        ParaListStyle1.Type = Workshop.WSRtmNet.ExtendedRichTextBox.ParaListStyle.ListType.None
        Me.ExtendedRTFBox.SelectionListType = ParaListStyle1
        Me.ExtendedRTFBox.SelectionOffsetType = Workshop.WSRtmNet.ExtendedRichTextBox.OffsetType.None
        Me.ExtendedRTFBox.SelectionSpaceAfter = 0
        Me.ExtendedRTFBox.SelectionSpaceBefore = 0
        Me.ExtendedRTFBox.Size = New System.Drawing.Size(581, 442)
        Me.ExtendedRTFBox.TabIndex = 0
        Me.ExtendedRTFBox.Text = ""
        Me.ExtendedRTFBox.WordWrap = False
        '
        'wsRTF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ExtendedRTFBox)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.Ruler)
        Me.Name = "wsRTF"
        Me.Size = New System.Drawing.Size(581, 484)
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Ruler As Workshop.WSRtmNet.TextRuler
    Friend WithEvents StatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusbarLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ExtendedRTFBox As ExtendedRichTextBox

End Class
