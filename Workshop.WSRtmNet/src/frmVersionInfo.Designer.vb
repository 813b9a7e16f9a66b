<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.Runtime.InteropServices.ComVisible(False)> _
Partial Class frmVersionInfo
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
        Me.tvVersionen = New System.Windows.Forms.TreeView()
        Me.Splitter = New System.Windows.Forms.Splitter()
        Me.SplitContainer = New System.Windows.Forms.SplitContainer()
        Me.lstView = New System.Windows.Forms.ListView()
        Me.lblInfo = New Workshop.WSRtmNet.wsLabel()
        Me.rtfBox = New Workshop.WSRtmNet.wsRTF()
        Me.panContent.SuspendLayout()
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer.Panel1.SuspendLayout()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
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
        Me.panContent.Controls.Add(Me.SplitContainer)
        Me.panContent.Controls.Add(Me.Splitter)
        Me.panContent.Controls.Add(Me.tvVersionen)
        Me.panContent.Dock = System.Windows.Forms.DockStyle.None
        Me.panContent.Location = New System.Drawing.Point(-3, 0)
        Me.panContent.Size = New System.Drawing.Size(712, 450)
        '
        'tvVersionen
        '
        Me.tvVersionen.Dock = System.Windows.Forms.DockStyle.Left
        Me.tvVersionen.Location = New System.Drawing.Point(0, 0)
        Me.tvVersionen.Name = "tvVersionen"
        Me.tvVersionen.Size = New System.Drawing.Size(237, 450)
        Me.tvVersionen.TabIndex = 0
        '
        'Splitter
        '
        Me.Splitter.Location = New System.Drawing.Point(237, 0)
        Me.Splitter.Name = "Splitter"
        Me.Splitter.Size = New System.Drawing.Size(10, 450)
        Me.Splitter.TabIndex = 1
        Me.Splitter.TabStop = False
        '
        'SplitContainer
        '
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.Location = New System.Drawing.Point(247, 0)
        Me.SplitContainer.Name = "SplitContainer"
        Me.SplitContainer.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer.Panel1
        '
        Me.SplitContainer.Panel1.Controls.Add(Me.lstView)
        Me.SplitContainer.Panel1.Controls.Add(Me.lblInfo)
        '
        'SplitContainer.Panel2
        '
        Me.SplitContainer.Panel2.Controls.Add(Me.rtfBox)
        Me.SplitContainer.Size = New System.Drawing.Size(465, 450)
        Me.SplitContainer.SplitterDistance = 209
        Me.SplitContainer.TabIndex = 2
        '
        'lstView
        '
        Me.lstView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstView.FullRowSelect = True
        Me.lstView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstView.HideSelection = False
        Me.lstView.Location = New System.Drawing.Point(0, 17)
        Me.lstView.MultiSelect = False
        Me.lstView.Name = "lstView"
        Me.lstView.Size = New System.Drawing.Size(465, 192)
        Me.lstView.TabIndex = 1
        Me.lstView.UseCompatibleStateImageBehavior = False
        Me.lstView.View = System.Windows.Forms.View.Details
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblInfo.Location = New System.Drawing.Point(0, 0)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(255, 17)
        Me.lblInfo.TabIndex = 0
        Me.lblInfo.Text = "Liste der vorgenommenen Änderungen"
        Me.lblInfo.WordWrap = False
        '
        'rtfBox
        '
        Me.rtfBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtfBox.IsRTF = True
        Me.rtfBox.Location = New System.Drawing.Point(0, 0)
        Me.rtfBox.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rtfBox.MaxLength = 2147483647
        Me.rtfBox.Name = "rtfBox"
        Me.rtfBox.Options = CType((Declarations.eBigEdit.[ReadOnly] Or Declarations.eBigEdit.WordWrap), Declarations.eBigEdit)
        Me.rtfBox.Position = 0
        Me.rtfBox.ReadOnly = False
        Me.rtfBox.RTF = "{\rtf1\ansi\ansicpg1252\deff0\deflang1031{\fonttbl{\f0\fnil\fcharset0 Microsoft" &
    " Sans Serif;}}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "\viewkind4\uc1\pard\f0\fs17\par" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rtfBox.SelectedText = ""
        Me.rtfBox.SelectionLength = 0
        Me.rtfBox.SelectionStart = 0
        Me.rtfBox.ShowRuler = False
        Me.rtfBox.ShowStatusBar = False
        Me.rtfBox.Size = New System.Drawing.Size(465, 237)
        Me.rtfBox.StatusbarText = "Label"
        Me.rtfBox.TabIndex = 1
        '
        'frmVersionInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ButtonsRight = True
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Name = "frmVersionInfo"
        Me.OnlyCloseButton = True
        Me.Text = "frmVersionInfo"
        Me.panContent.ResumeLayout(False)
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel1.PerformLayout()
        Me.SplitContainer.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer As SplitContainer
    Friend WithEvents lstView As ListView
    Friend WithEvents lblInfo As wsLabel
    Friend WithEvents Splitter As Splitter
    Friend WithEvents tvVersionen As TreeView
    Friend WithEvents rtfBox As wsRTF

End Class
