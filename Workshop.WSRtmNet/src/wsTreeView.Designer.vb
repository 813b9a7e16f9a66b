<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated(), _
 Global.System.Runtime.InteropServices.ComVisibleAttribute(False)> _
Partial Class wsTreeView
	Inherits WSRtmNet.WsUserControl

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
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(wsTreeView))
		Me.lblCaption = New System.Windows.Forms.Label
		Me.imgList = New System.Windows.Forms.ImageList(Me.components)
		Me.tView = New System.Windows.Forms.TreeView
		Me.SuspendLayout()
		'
		'lblCaption
		'
		Me.lblCaption.Dock = System.Windows.Forms.DockStyle.Top
		Me.lblCaption.Location = New System.Drawing.Point(0, 0)
		Me.lblCaption.Name = "lblCaption"
		Me.lblCaption.Size = New System.Drawing.Size(150, 21)
		Me.lblCaption.TabIndex = 0
		Me.lblCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'imgList
		'
		Me.imgList.Images.AddStrip(My.Resources.wsTreeView)
		Me.imgList.TransparentColor = System.Drawing.Color.Transparent
		Me.imgList.Images.SetKeyName(0, "FolderClosed.ico")
		Me.imgList.Images.SetKeyName(1, "FolderOpen.ico")
		Me.imgList.Images.SetKeyName(2, "eMail.ico")
		Me.imgList.Images.SetKeyName(3, "Folders.ico")
		Me.imgList.Images.SetKeyName(4, "Bausteine.ico")
		'
		'tView
		'
		Me.tView.Dock = System.Windows.Forms.DockStyle.Fill
		Me.tView.Location = New System.Drawing.Point(0, 21)
		Me.tView.Name = "tView"
		Me.tView.Size = New System.Drawing.Size(150, 129)
		Me.tView.TabIndex = 1
		'
		'wsTreeView
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.tView)
		Me.Controls.Add(Me.lblCaption)
		Me.Name = "wsTreeView"
		Me.ResumeLayout(False)

	End Sub

	Friend WithEvents lblCaption As System.Windows.Forms.Label
	Friend WithEvents imgList As System.Windows.Forms.ImageList
	Friend WithEvents tView As System.Windows.Forms.TreeView

End Class
