<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDatengrid
    Inherits Workshop.WSRtmNet.WSFormUC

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
        Me.Grid = New Workshop.WSRtmNet.wsGrid()
        Me.panContent.SuspendLayout
        Me.SuspendLayout
        '
        'panContent
        '
        Me.panContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.panContent.Controls.Add(Me.Grid)
        Me.panContent.Dock = System.Windows.Forms.DockStyle.None
        Me.panContent.Size = New System.Drawing.Size(426, 366)
        '
        'panButtons
        '
        Me.panButtons.Location = New System.Drawing.Point(0, 321)
        Me.panButtons.Size = New System.Drawing.Size(454, 30)
        '
        'Grid
        '
        Me.Grid.CurrentRow = -1
        Me.Grid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Grid.GridMaske = Nothing
        Me.Grid.IndexObj = Nothing
        Me.Grid.Location = New System.Drawing.Point(0, 0)
        Me.Grid.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Grid.Name = "Grid"
        Me.Grid.NoHallo = true
        Me.Grid.ReadOnly = false
        Me.Grid.RecordMaske = Nothing
        Me.Grid.RecordSet = Nothing
        Me.Grid.Size = New System.Drawing.Size(426, 366)
        Me.Grid.TabIndex = 0
        '
        'frmDatengrid
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.MinimumSize = New System.Drawing.Size(730, 445)
        Me.Name = "frmDatengrid"
        Me.panContent.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub

    Friend WithEvents Grid As wsGrid
End Class
