<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wsVvzYesNo
    Inherits Workshop.WSRtmNet.WsUserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblCaption = New Workshop.WSRtmNet.wsLabel()
        Me.panOptions = New System.Windows.Forms.Panel()
        Me.optKA = New Workshop.WSRtmNet.wsRadiobutton()
        Me.optYes = New Workshop.WSRtmNet.wsRadiobutton()
        Me.optNo = New Workshop.WSRtmNet.wsRadiobutton()
        Me.wsRTF = New Workshop.WSRtmNet.wsRTF()
        Me.panOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblCaption
        '
        Me.lblCaption.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCaption.Location = New System.Drawing.Point(0, 0)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Size = New System.Drawing.Size(421, 13)
        Me.lblCaption.TabIndex = 2
        Me.lblCaption.Text = "Caption"
        Me.lblCaption.WordWrap = False
        '
        'panOptions
        '
        Me.panOptions.AutoSize = True
        Me.panOptions.Controls.Add(Me.optKA)
        Me.panOptions.Controls.Add(Me.optYes)
        Me.panOptions.Controls.Add(Me.optNo)
        Me.panOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.panOptions.Location = New System.Drawing.Point(0, 13)
        Me.panOptions.Name = "panOptions"
        Me.panOptions.Size = New System.Drawing.Size(421, 23)
        Me.panOptions.TabIndex = 1
        '
        'optKA
        '
        Me.optKA.AutoSize = True
        Me.optKA.IndexWert = 0
        Me.optKA.Location = New System.Drawing.Point(3, 3)
        Me.optKA.Name = "optKA"
        Me.optKA.Size = New System.Drawing.Size(91, 17)
        Me.optKA.TabIndex = 2
        Me.optKA.Text = "keine An&gabe"
        Me.optKA.UseVisualStyleBackColor = True
        '
        'optYes
        '
        Me.optYes.AutoSize = True
        Me.optYes.IndexWert = 2
        Me.optYes.Location = New System.Drawing.Point(151, 3)
        Me.optYes.Name = "optYes"
        Me.optYes.Size = New System.Drawing.Size(82, 17)
        Me.optYes.TabIndex = 1
        Me.optYes.Text = "&ja, und zwar"
        Me.optYes.UseVisualStyleBackColor = True
        '
        'optNo
        '
        Me.optNo.AutoSize = True
        Me.optNo.IndexWert = 1
        Me.optNo.Location = New System.Drawing.Point(100, 3)
        Me.optNo.Name = "optNo"
        Me.optNo.Size = New System.Drawing.Size(45, 17)
        Me.optNo.TabIndex = 0
        Me.optNo.Text = "&nein"
        Me.optNo.UseVisualStyleBackColor = True
        '
        'wsRTF
        '
        Me.wsRTF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wsRTF.IsRTF = True
        Me.wsRTF.Location = New System.Drawing.Point(0, 36)
        Me.wsRTF.MaxLength = 2147483647
        Me.wsRTF.Name = "wsRTF"
        Me.wsRTF.Options = Workshop.WSRtmNet.eBigEdit.WordWrap
        Me.wsRTF.Position = 0
        Me.wsRTF.ReadOnly = False
        Me.wsRTF.RTF = "{\rtf1\ansi\ansicpg1252\deff0\nouicompat\deflang1031{\fonttbl{\f0\fnil\fcharset0 M" &
    "icrosoft Sans Serif;}}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "{\*\generator Riched20 10.0.18362}\viewkind4\uc1 " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "\pard\f0\fs17\par" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.wsRTF.SelectedText = ""
        Me.wsRTF.SelectionLength = 0
        Me.wsRTF.SelectionStart = 0
        Me.wsRTF.ShowRuler = False
        Me.wsRTF.ShowStatusBar = False
        Me.wsRTF.Size = New System.Drawing.Size(421, 114)
        Me.wsRTF.StatusbarText = "Label"
        Me.wsRTF.TabIndex = 0
        '
        'wsVvzYesNo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.wsRTF)
        Me.Controls.Add(Me.panOptions)
        Me.Controls.Add(Me.lblCaption)
        Me.Name = "wsVvzYesNo"
        Me.Size = New System.Drawing.Size(421, 150)
        Me.panOptions.ResumeLayout(False)
        Me.panOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCaption As wsLabel
    Friend WithEvents panOptions As System.Windows.Forms.Panel
    Friend WithEvents optKA As wsRadiobutton
    Friend WithEvents optNo As wsRadiobutton
    Friend WithEvents optYes As wsRadiobutton
    Friend WithEvents wsRTF As wsRTF

End Class
