<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTest
	Inherits Workshop.WSRtmNet.WSForm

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
		Me.Button1 = New System.Windows.Forms.Button()
		Me.WsVvzYesNo1 = New Workshop.WSRtmNet.wsVvzYesNo()
		Me.panContent.SuspendLayout()
		Me.SuspendLayout()
		'
		'panButtons
		'
		Me.panButtons.Location = New System.Drawing.Point(0, 420)
		Me.panButtons.Size = New System.Drawing.Size(800, 30)
		'
		'panContent
		'
		Me.panContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.panContent.Controls.Add(Me.WsVvzYesNo1)
		Me.panContent.Controls.Add(Me.Button1)
		Me.panContent.Dock = System.Windows.Forms.DockStyle.None
		Me.panContent.Size = New System.Drawing.Size(800, 420)
		'
		'Button1
		'
		Me.Button1.Location = New System.Drawing.Point(716, 382)
		Me.Button1.Name = "Button1"
		Me.Button1.Size = New System.Drawing.Size(75, 23)
		Me.Button1.TabIndex = 0
		Me.Button1.Text = "Button1"
		Me.Button1.UseVisualStyleBackColor = True
		'
		'WsVvzYesNo1
		'
		Me.WsVvzYesNo1.Caption = "Caption"
		Me.WsVvzYesNo1.HideOptionKA = False
		Me.WsVvzYesNo1.IsRTF = True
		Me.WsVvzYesNo1.JaText = "&ja, und zwar"
		Me.WsVvzYesNo1.KAText = "keine Aus&wahlmöglichkeit"
		Me.WsVvzYesNo1.Location = New System.Drawing.Point(105, 171)
		Me.WsVvzYesNo1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.WsVvzYesNo1.Name = "WsVvzYesNo1"
		Me.WsVvzYesNo1.NeinText = "&nein"
		Me.WsVvzYesNo1.RTF = "{\rtf1\ansi\ansicpg1252\deff0\nouicompat\deflang1031{\fonttbl{\f0\fnil\fcharset0" & _
    " Microsoft Sans Serif;}}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "{\*\generator Riched20 10.0.19041}\viewkind4\uc1 " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "\pard\f0\fs17\par" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
		Me.WsVvzYesNo1.ShowCaption = True
		Me.WsVvzYesNo1.ShowOptions = True
		Me.WsVvzYesNo1.Size = New System.Drawing.Size(471, 155)
		Me.WsVvzYesNo1.TabIndex = 2
		Me.WsVvzYesNo1.VvzOption = Workshop.WSRtmNet.wsVvzYesNo.eVvzOption.optJa
		'
		'frmTest
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(9!, 20!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(800, 450)
		Me.Name = "frmTest"
		Me.Text = "frmTest"
		Me.panContent.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents WsVvzYesNo1 As Workshop.WSRtmNet.wsVvzYesNo
End Class
