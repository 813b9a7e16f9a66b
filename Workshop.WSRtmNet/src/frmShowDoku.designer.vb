<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShowDoku
#Region "Windows Designer generated code"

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
  Me.imgOrdner = New System.Windows.Forms.ImageList(Me.components)
  Me.Splitter = New System.Windows.Forms.SplitContainer
  Me.tvOrdner = New System.Windows.Forms.TreeView
  Me.wsDoku = New Workshop.WSRtmNet.wsDoku
  Me.timDragging = New System.Windows.Forms.Timer(Me.components)
  Me.panContent.SuspendLayout()
  CType(Me.Splitter, System.ComponentModel.ISupportInitialize).BeginInit()
  Me.Splitter.Panel1.SuspendLayout()
  Me.Splitter.Panel2.SuspendLayout()
  Me.Splitter.SuspendLayout()
  Me.SuspendLayout()
  '
  'panButtons
  '
  Me.panButtons.Location = New System.Drawing.Point(0, 398)
  Me.panButtons.Size = New System.Drawing.Size(800, 30)
  '
  'panContent
  '
  Me.panContent.Controls.Add(Me.Splitter)
  Me.panContent.Size = New System.Drawing.Size(800, 398)
  '
  'imgOrdner
  '
  Me.imgOrdner.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
  Me.imgOrdner.ImageSize = New System.Drawing.Size(16, 16)
  Me.imgOrdner.TransparentColor = System.Drawing.Color.Transparent
  '
  'Splitter
  '
  Me.Splitter.Dock = System.Windows.Forms.DockStyle.Fill
  Me.Splitter.Location = New System.Drawing.Point(0, 0)
  Me.Splitter.Name = "Splitter"
  '
  'Splitter.Panel1
  '
  Me.Splitter.Panel1.Controls.Add(Me.tvOrdner)
  '
  'Splitter.Panel2
  '
  Me.Splitter.Panel2.Controls.Add(Me.wsDoku)
  Me.Splitter.Size = New System.Drawing.Size(800, 398)
  Me.Splitter.SplitterDistance = 266
  Me.Splitter.TabIndex = 2
  '
  'tvOrdner
  '
  Me.tvOrdner.Dock = System.Windows.Forms.DockStyle.Fill
  Me.tvOrdner.FullRowSelect = True
  Me.tvOrdner.Location = New System.Drawing.Point(0, 0)
  Me.tvOrdner.Name = "tvOrdner"
  Me.tvOrdner.ShowNodeToolTips = True
  Me.tvOrdner.Size = New System.Drawing.Size(266, 398)
  Me.tvOrdner.TabIndex = 1
  '
  'wsDoku
  '
  Me.wsDoku.AllowDrop = True
  Me.wsDoku.CanChangeOrientation = True
  Me.wsDoku.CanChangeView = True
  Me.wsDoku.CanCopyMove = True
  Me.wsDoku.CanEditPDF = False
  Me.wsDoku.CanPrint = True
  Me.wsDoku.CanScan = False
  Me.wsDoku.CanSign = False
  Me.wsDoku.ColumnWidths = Nothing
  Me.wsDoku.Dock = System.Windows.Forms.DockStyle.Fill
  Me.wsDoku.ExplorerPath = Nothing
  Me.wsDoku.ExplorerView = Workshop.WSRtmNet.wsDoku.eExplorerViews.ExplorerListView
  Me.wsDoku.ListHeight = 90
  Me.wsDoku.ListTop = 38
  Me.wsDoku.Location = New System.Drawing.Point(0, 0)
  Me.wsDoku.Name = "wsDoku"
  Me.wsDoku.Orientation = Workshop.WSRtmNet.wsDoku.eOrientation.orHorizontal
  Me.wsDoku.Path = Nothing
  Me.wsDoku.Pattern = Nothing
  Me.wsDoku.ReadOnly = False
  Me.wsDoku.ShowBrowseInfo = False
  Me.wsDoku.ShowGroups = False
  Me.wsDoku.Size = New System.Drawing.Size(530, 398)
  Me.wsDoku.SortKey = Workshop.WSRtmNet.wsDoku.eSortKeys.SortName
  Me.wsDoku.SortOrder = System.Windows.Forms.SortOrder.None
  Me.wsDoku.TabIndex = 2
  Me.wsDoku.Text = "Dokumente"
  Me.wsDoku.UseModifiedDate = False
  Me.wsDoku.View = Workshop.WSRtmNet.wsDoku.eViews.lvLargeIcon
  '
  'timDragging
  '
  Me.timDragging.Interval = 1000
  '
  'frmShowDoku
  '
  Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
  Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
  Me.ClientSize = New System.Drawing.Size(800, 450)
  Me.Name = "frmShowDoku"
  Me.Text = "frmShowDoku"
  Me.panContent.ResumeLayout(False)
  Me.Splitter.Panel1.ResumeLayout(False)
  Me.Splitter.Panel2.ResumeLayout(False)
  CType(Me.Splitter, System.ComponentModel.ISupportInitialize).EndInit()
  Me.Splitter.ResumeLayout(False)
  Me.ResumeLayout(False)
  Me.PerformLayout()

End Sub
Friend WithEvents imgOrdner As System.Windows.Forms.ImageList
Friend WithEvents Splitter As System.Windows.Forms.SplitContainer
Friend WithEvents tvOrdner As System.Windows.Forms.TreeView
Friend WithEvents wsDoku As Workshop.WSRtmNet.wsDoku
Friend WithEvents timDragging As System.Windows.Forms.Timer

#End Region

End Class
