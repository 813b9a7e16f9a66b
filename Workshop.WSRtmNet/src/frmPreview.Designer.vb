<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Runtime.InteropServices.ComVisible(False)> _
Partial Class frmPreview 
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPreview))
        Me.PrintDocument = New System.Drawing.Printing.PrintDocument()
        Me.MillimeterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSplitButton1 = New System.Windows.Forms.ToolStripSplitButton()
        Me.PreviewToolbar = New Workshop.WSRtmNet.wsToolbar()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.tsddbZoomLevel = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsmiZoomLevel20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiZoomLevel40 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiZoomLevel60 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiZoomLevel80 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiZoomLevel100 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiZoomLevel120 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiZoomLevel140 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiZoomLevel160 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiZoomLevel180 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiZoomLevel200 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsslPage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslLocation = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslPrinterName = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslPrinterFormat = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslPrinterResolution = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ppcPreview = New System.Windows.Forms.PrintPreviewControl()
        Me.StatusStrip.SuspendLayout
        Me.SuspendLayout
        '
        'PrintDocument
        '
        '
        'MillimeterToolStripMenuItem
        '
        Me.MillimeterToolStripMenuItem.Name = "MillimeterToolStripMenuItem"
        Me.MillimeterToolStripMenuItem.Size = New System.Drawing.Size(128, 22)
        Me.MillimeterToolStripMenuItem.Text = "Millimeter"
        '
        'ToolStripSplitButton1
        '
        Me.ToolStripSplitButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripSplitButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MillimeterToolStripMenuItem})
        Me.ToolStripSplitButton1.Image = My.Resources.Leer16
        Me.ToolStripSplitButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitButton1.Name = "ToolStripSplitButton1"
        Me.ToolStripSplitButton1.Size = New System.Drawing.Size(136, 20)
        Me.ToolStripSplitButton1.Text = "ToolStripSplitButton1"
        '
        'PreviewToolbar
        '
        Me.PreviewToolbar.AllowDesignChange = false
        Me.PreviewToolbar.AutoSize = true
        Me.PreviewToolbar.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PreviewToolbar.BackColor = System.Drawing.SystemColors.Control
        Me.PreviewToolbar.BackgroundColor = -2147483633
        Me.PreviewToolbar.Dock = System.Windows.Forms.DockStyle.Top
        Me.PreviewToolbar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PreviewToolbar.ForegroundColor = -2147483630
        Me.PreviewToolbar.IconSize = Workshop.WSRtmNet.wsIcons.eIconSizes.X32
        Me.PreviewToolbar.InsideVB6 = false
        Me.PreviewToolbar.Location = New System.Drawing.Point(0, 0)
        Me.PreviewToolbar.MinimumSize = New System.Drawing.Size(245, 25)
        Me.PreviewToolbar.Name = "PreviewToolbar"
        Me.PreviewToolbar.Size = New System.Drawing.Size(809, 25)
        Me.PreviewToolbar.TabIndex = 4
        Me.PreviewToolbar.UseDoubleClickIconSize = false
        '
        'StatusStrip
        '
        Me.StatusStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsddbZoomLevel, Me.tsslPage, Me.tsslLocation, Me.tsslPrinterName, Me.tsslPrinterFormat, Me.tsslPrinterResolution})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 653)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(809, 22)
        Me.StatusStrip.TabIndex = 5
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'tsddbZoomLevel
        '
        Me.tsddbZoomLevel.AutoSize = false
        Me.tsddbZoomLevel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsddbZoomLevel.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiZoomLevel20, Me.tsmiZoomLevel40, Me.tsmiZoomLevel60, Me.tsmiZoomLevel80, Me.tsmiZoomLevel100, Me.tsmiZoomLevel120, Me.tsmiZoomLevel140, Me.tsmiZoomLevel160, Me.tsmiZoomLevel180, Me.tsmiZoomLevel200})
        Me.tsddbZoomLevel.Image = My.Resources.Leer16
        Me.tsddbZoomLevel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsddbZoomLevel.Name = "tsddbZoomLevel"
        Me.tsddbZoomLevel.Size = New System.Drawing.Size(79, 20)
        Me.tsddbZoomLevel.Text = "ZoomLevel"
        '
        'tsmiZoomLevel20
        '
        Me.tsmiZoomLevel20.Name = "tsmiZoomLevel20"
        Me.tsmiZoomLevel20.Size = New System.Drawing.Size(102, 22)
        Me.tsmiZoomLevel20.Text = "20%"
        '
        'tsmiZoomLevel40
        '
        Me.tsmiZoomLevel40.Name = "tsmiZoomLevel40"
        Me.tsmiZoomLevel40.Size = New System.Drawing.Size(102, 22)
        Me.tsmiZoomLevel40.Text = "40%"
        '
        'tsmiZoomLevel60
        '
        Me.tsmiZoomLevel60.Name = "tsmiZoomLevel60"
        Me.tsmiZoomLevel60.Size = New System.Drawing.Size(102, 22)
        Me.tsmiZoomLevel60.Text = "60%"
        '
        'tsmiZoomLevel80
        '
        Me.tsmiZoomLevel80.Name = "tsmiZoomLevel80"
        Me.tsmiZoomLevel80.Size = New System.Drawing.Size(102, 22)
        Me.tsmiZoomLevel80.Text = "80%"
        '
        'tsmiZoomLevel100
        '
        Me.tsmiZoomLevel100.Name = "tsmiZoomLevel100"
        Me.tsmiZoomLevel100.Size = New System.Drawing.Size(102, 22)
        Me.tsmiZoomLevel100.Text = "100%"
        '
        'tsmiZoomLevel120
        '
        Me.tsmiZoomLevel120.Name = "tsmiZoomLevel120"
        Me.tsmiZoomLevel120.Size = New System.Drawing.Size(102, 22)
        Me.tsmiZoomLevel120.Text = "120%"
        '
        'tsmiZoomLevel140
        '
        Me.tsmiZoomLevel140.Name = "tsmiZoomLevel140"
        Me.tsmiZoomLevel140.Size = New System.Drawing.Size(102, 22)
        Me.tsmiZoomLevel140.Text = "140%"
        '
        'tsmiZoomLevel160
        '
        Me.tsmiZoomLevel160.Name = "tsmiZoomLevel160"
        Me.tsmiZoomLevel160.Size = New System.Drawing.Size(102, 22)
        Me.tsmiZoomLevel160.Text = "160%"
        '
        'tsmiZoomLevel180
        '
        Me.tsmiZoomLevel180.Name = "tsmiZoomLevel180"
        Me.tsmiZoomLevel180.Size = New System.Drawing.Size(102, 22)
        Me.tsmiZoomLevel180.Text = "180%"
        '
        'tsmiZoomLevel200
        '
        Me.tsmiZoomLevel200.Name = "tsmiZoomLevel200"
        Me.tsmiZoomLevel200.Size = New System.Drawing.Size(102, 22)
        Me.tsmiZoomLevel200.Text = "200%"
        '
        'tsslPage
        '
        Me.tsslPage.AutoSize = false
        Me.tsslPage.Name = "tsslPage"
        Me.tsslPage.Size = New System.Drawing.Size(32, 17)
        Me.tsslPage.Text = "Seite"
        '
        'tsslLocation
        '
        Me.tsslLocation.Name = "tsslLocation"
        Me.tsslLocation.Size = New System.Drawing.Size(0, 17)
        '
        'tsslPrinterName
        '
        Me.tsslPrinterName.AutoSize = false
        Me.tsslPrinterName.Name = "tsslPrinterName"
        Me.tsslPrinterName.Size = New System.Drawing.Size(101, 17)
        Me.tsslPrinterName.Text = "Drucker / Schacht"
        '
        'tsslPrinterFormat
        '
        Me.tsslPrinterFormat.AutoSize = false
        Me.tsslPrinterFormat.AutoToolTip = true
        Me.tsslPrinterFormat.Name = "tsslPrinterFormat"
        Me.tsslPrinterFormat.Size = New System.Drawing.Size(80, 17)
        Me.tsslPrinterFormat.Text = "PrinterFormat"
        '
        'tsslPrinterResolution
        '
        Me.tsslPrinterResolution.AutoSize = false
        Me.tsslPrinterResolution.Name = "tsslPrinterResolution"
        Me.tsslPrinterResolution.Size = New System.Drawing.Size(98, 17)
        Me.tsslPrinterResolution.Text = "PrinterResolution"
        '
        'ppcPreview
        '
        Me.ppcPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ppcPreview.Location = New System.Drawing.Point(0, 25)
        Me.ppcPreview.Margin = New System.Windows.Forms.Padding(0)
        Me.ppcPreview.Name = "ppcPreview"
        Me.ppcPreview.Size = New System.Drawing.Size(809, 628)
        Me.ppcPreview.TabIndex = 0
        '
        'frmPreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(809, 675)
        Me.Controls.Add(Me.ppcPreview)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.PreviewToolbar)
        Me.KeyPreview = true
        Me.Name = "frmPreview"
        Me.Text = "Druckvorschau"
        Me.StatusStrip.ResumeLayout(false)
        Me.StatusStrip.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents PrintDocument As System.Drawing.Printing.PrintDocument
    Friend WithEvents MillimeterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSplitButton1 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents PreviewToolbar As wsToolbar
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents tsddbZoomLevel As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsmiZoomLevel20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiZoomLevel40 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiZoomLevel60 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiZoomLevel80 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiZoomLevel100 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiZoomLevel120 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiZoomLevel140 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiZoomLevel160 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiZoomLevel180 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiZoomLevel200 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsslPage As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslLocation As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslPrinterName As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslPrinterFormat As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslPrinterResolution As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ppcPreview As System.Windows.Forms.PrintPreviewControl
End Class
