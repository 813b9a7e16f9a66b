<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmList
    Inherits WSFormUC

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblHinweis = New System.Windows.Forms.Label()
        Me.lblAnzahl = New System.Windows.Forms.Label()
        Me.lstView = New System.Windows.Forms.ListView()
        Me.TabStrip = New System.Windows.Forms.TabControl()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.picHinweis = New System.Windows.Forms.PictureBox()
        Me.picInfo = New System.Windows.Forms.PictureBox()
        Me.panContent.SuspendLayout()
        CType(Me.picHinweis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panContent
        '
        Me.panContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panContent.Controls.Add(Me.picInfo)
        Me.panContent.Controls.Add(Me.picHinweis)
        Me.panContent.Controls.Add(Me.lblInfo)
        Me.panContent.Controls.Add(Me.TabStrip)
        Me.panContent.Controls.Add(Me.lstView)
        Me.panContent.Controls.Add(Me.lblAnzahl)
        Me.panContent.Controls.Add(Me.lblHinweis)
        Me.panContent.Dock = System.Windows.Forms.DockStyle.None
        Me.panContent.Size = New System.Drawing.Size(501, 404)
        '
        'panButtons
        '
        Me.panButtons.Location = New System.Drawing.Point(0, 351)
        Me.panButtons.Size = New System.Drawing.Size(475, 30)
        '
        'lblHinweis
        '
        Me.lblHinweis.AutoSize = True
        Me.lblHinweis.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblHinweis.Location = New System.Drawing.Point(28, 1)
        Me.lblHinweis.Name = "lblHinweis"
        Me.lblHinweis.Size = New System.Drawing.Size(64, 20)
        Me.lblHinweis.TabIndex = 1
        Me.lblHinweis.Text = "Hinweis"
        Me.lblHinweis.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblHinweis.Visible = False
        '
        'lblAnzahl
        '
        Me.lblAnzahl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAnzahl.AutoSize = True
        Me.lblAnzahl.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblAnzahl.Location = New System.Drawing.Point(465, 3)
        Me.lblAnzahl.Name = "lblAnzahl"
        Me.lblAnzahl.Size = New System.Drawing.Size(31, 20)
        Me.lblAnzahl.TabIndex = 2
        Me.lblAnzahl.Text = "1/1"
        Me.lblAnzahl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lstView
        '
        Me.lstView.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstView.FullRowSelect = True
        Me.lstView.GridLines = True
        Me.lstView.HideSelection = False
        Me.lstView.LabelWrap = False
        Me.lstView.Location = New System.Drawing.Point(3, 19)
        Me.lstView.MultiSelect = False
        Me.lstView.Name = "lstView"
        Me.lstView.ShowGroups = False
        Me.lstView.ShowItemToolTips = True
        Me.lstView.Size = New System.Drawing.Size(470, 110)
        Me.lstView.TabIndex = 0
        Me.lstView.UseCompatibleStateImageBehavior = False
        Me.lstView.View = System.Windows.Forms.View.Details
        '
        'TabStrip
        '
        Me.TabStrip.Location = New System.Drawing.Point(43, 225)
        Me.TabStrip.Multiline = True
        Me.TabStrip.Name = "TabStrip"
        Me.TabStrip.SelectedIndex = 0
        Me.TabStrip.ShowToolTips = True
        Me.TabStrip.Size = New System.Drawing.Size(197, 78)
        Me.TabStrip.TabIndex = 4
        Me.TabStrip.TabStop = False
        Me.TabStrip.Visible = False
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Location = New System.Drawing.Point(25, 336)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(37, 20)
        Me.lblInfo.TabIndex = 5
        Me.lblInfo.Text = "Info"
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picHinweis
        '
        Me.picHinweis.Location = New System.Drawing.Point(3, 3)
        Me.picHinweis.Name = "picHinweis"
        Me.picHinweis.Size = New System.Drawing.Size(25, 26)
        Me.picHinweis.TabIndex = 8
        Me.picHinweis.TabStop = False
        '
        'picInfo
        '
        Me.picInfo.Location = New System.Drawing.Point(3, 345)
        Me.picInfo.Name = "picInfo"
        Me.picInfo.Size = New System.Drawing.Size(213, 26)
        Me.picInfo.TabIndex = 9
        Me.picInfo.TabStop = False
        '
        'frmList
        '
        Me.Name = "frmList"
        Me.Size = New System.Drawing.Size(475, 381)
        Me.panContent.ResumeLayout(False)
        Me.panContent.PerformLayout()
        CType(Me.picHinweis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstView As ListView
    Friend WithEvents lblAnzahl As Label
    Friend WithEvents lblHinweis As Label
    Friend WithEvents TabStrip As TabControl
    Friend WithEvents ImageList As ImageList
    Friend WithEvents lblInfo As Label
    Friend WithEvents picHinweis As PictureBox
    Friend WithEvents picInfo As PictureBox
End Class
