<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Runtime.InteropServices.ComVisible(False)> _
Partial Class ucSteps
    Inherits System.Windows.Forms.UserControl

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
        Me.flowSteps = New Workshop.WSRtmNet.wsFlowLayoutPanel()
        Me.panContent = New System.Windows.Forms.Panel()
        Me.panContentBorder = New System.Windows.Forms.Panel()
        Me.panContentBorderHide = New System.Windows.Forms.Panel()
        Me.panMenu = New System.Windows.Forms.Panel()
        Me.panMenuNavigation = New System.Windows.Forms.Panel()
        Me.panMenuHeader = New System.Windows.Forms.Panel()
        Me.panMenuFooter = New System.Windows.Forms.Panel()
        Me.panNavUp = New System.Windows.Forms.Panel()
        Me.panNavToStart = New System.Windows.Forms.Panel()
        Me.panNavBack = New System.Windows.Forms.Panel()
        Me.panNavForward = New System.Windows.Forms.Panel()
        Me.panNavToEnd = New System.Windows.Forms.Panel()
        Me.panContentBorder.SuspendLayout()
        Me.panMenu.SuspendLayout()
        Me.panMenuNavigation.SuspendLayout()
        Me.SuspendLayout()
        '
        'flowSteps
        '
        Me.flowSteps.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.flowSteps.AutoScroll = True
        Me.flowSteps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flowSteps.DockAll = System.Windows.Forms.DockStyle.None
        Me.flowSteps.Location = New System.Drawing.Point(0, 30)
        Me.flowSteps.Name = "flowSteps"
        Me.flowSteps.Size = New System.Drawing.Size(200, 385)
        Me.flowSteps.TabIndex = 0
        '
        'panContent
        '
        Me.panContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panContent.Location = New System.Drawing.Point(202, 0)
        Me.panContent.Name = "panContent"
        Me.panContent.Padding = New System.Windows.Forms.Padding(4)
        Me.panContent.Size = New System.Drawing.Size(575, 420)
        Me.panContent.TabIndex = 1
        '
        'panContentBorder
        '
        Me.panContentBorder.Controls.Add(Me.panContentBorderHide)
        Me.panContentBorder.Dock = System.Windows.Forms.DockStyle.Left
        Me.panContentBorder.Location = New System.Drawing.Point(200, 0)
        Me.panContentBorder.Margin = New System.Windows.Forms.Padding(0)
        Me.panContentBorder.Name = "panContentBorder"
        Me.panContentBorder.Size = New System.Drawing.Size(2, 420)
        Me.panContentBorder.TabIndex = 0
        '
        'panContentBorderHide
        '
        Me.panContentBorderHide.Location = New System.Drawing.Point(0, 0)
        Me.panContentBorderHide.Name = "panContentBorderHide"
        Me.panContentBorderHide.Size = New System.Drawing.Size(2, 100)
        Me.panContentBorderHide.TabIndex = 0
        '
        'panMenu
        '
        Me.panMenu.Controls.Add(Me.flowSteps)
        Me.panMenu.Controls.Add(Me.panMenuNavigation)
        Me.panMenu.Controls.Add(Me.panMenuHeader)
        Me.panMenu.Controls.Add(Me.panMenuFooter)
        Me.panMenu.Dock = System.Windows.Forms.DockStyle.Left
        Me.panMenu.Location = New System.Drawing.Point(0, 0)
        Me.panMenu.Name = "panMenu"
        Me.panMenu.Size = New System.Drawing.Size(200, 420)
        Me.panMenu.TabIndex = 2
        '
        'panMenuNavigation
        '
        Me.panMenuNavigation.Controls.Add(Me.panNavToEnd)
        Me.panMenuNavigation.Controls.Add(Me.panNavForward)
        Me.panMenuNavigation.Controls.Add(Me.panNavBack)
        Me.panMenuNavigation.Controls.Add(Me.panNavToStart)
        Me.panMenuNavigation.Controls.Add(Me.panNavUp)
        Me.panMenuNavigation.Dock = System.Windows.Forms.DockStyle.Top
        Me.panMenuNavigation.Location = New System.Drawing.Point(0, 5)
        Me.panMenuNavigation.Margin = New System.Windows.Forms.Padding(0)
        Me.panMenuNavigation.Name = "panMenuNavigation"
        Me.panMenuNavigation.Size = New System.Drawing.Size(200, 25)
        Me.panMenuNavigation.TabIndex = 0
        '
        'panMenuHeader
        '
        Me.panMenuHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.panMenuHeader.Location = New System.Drawing.Point(0, 0)
        Me.panMenuHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.panMenuHeader.Name = "panMenuHeader"
        Me.panMenuHeader.Size = New System.Drawing.Size(200, 5)
        Me.panMenuHeader.TabIndex = 1
        '
        'panMenuFooter
        '
        Me.panMenuFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panMenuFooter.Location = New System.Drawing.Point(0, 415)
        Me.panMenuFooter.Name = "panMenuFooter"
        Me.panMenuFooter.Size = New System.Drawing.Size(200, 5)
        Me.panMenuFooter.TabIndex = 2
        '
        'panNavUp
        '
        Me.panNavUp.BackColor = System.Drawing.Color.Firebrick
        Me.panNavUp.Dock = System.Windows.Forms.DockStyle.Left
        Me.panNavUp.Location = New System.Drawing.Point(0, 0)
        Me.panNavUp.Name = "panNavUp"
        Me.panNavUp.Size = New System.Drawing.Size(36, 25)
        Me.panNavUp.TabIndex = 0
        '
        'panNavToStart
        '
        Me.panNavToStart.BackColor = System.Drawing.Color.DarkOrange
        Me.panNavToStart.Dock = System.Windows.Forms.DockStyle.Left
        Me.panNavToStart.Location = New System.Drawing.Point(36, 0)
        Me.panNavToStart.Name = "panNavToStart"
        Me.panNavToStart.Size = New System.Drawing.Size(36, 25)
        Me.panNavToStart.TabIndex = 1
        '
        'panNavBack
        '
        Me.panNavBack.BackColor = System.Drawing.Color.Olive
        Me.panNavBack.Dock = System.Windows.Forms.DockStyle.Left
        Me.panNavBack.Location = New System.Drawing.Point(72, 0)
        Me.panNavBack.Name = "panNavBack"
        Me.panNavBack.Size = New System.Drawing.Size(36, 25)
        Me.panNavBack.TabIndex = 2
        '
        'panNavForward
        '
        Me.panNavForward.BackColor = System.Drawing.Color.LightGreen
        Me.panNavForward.Dock = System.Windows.Forms.DockStyle.Left
        Me.panNavForward.Location = New System.Drawing.Point(108, 0)
        Me.panNavForward.Name = "panNavForward"
        Me.panNavForward.Size = New System.Drawing.Size(36, 25)
        Me.panNavForward.TabIndex = 3
        '
        'panNavToEnd
        '
        Me.panNavToEnd.BackColor = System.Drawing.Color.Blue
        Me.panNavToEnd.Dock = System.Windows.Forms.DockStyle.Left
        Me.panNavToEnd.Location = New System.Drawing.Point(144, 0)
        Me.panNavToEnd.Name = "panNavToEnd"
        Me.panNavToEnd.Size = New System.Drawing.Size(36, 25)
        Me.panNavToEnd.TabIndex = 4
        '
        'ucSteps
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.panContent)
        Me.Controls.Add(Me.panContentBorder)
        Me.Controls.Add(Me.panMenu)
        Me.Name = "ucSteps"
        Me.Size = New System.Drawing.Size(777, 420)
        Me.panContentBorder.ResumeLayout(false)
        Me.panMenu.ResumeLayout(false)
        Me.panMenuNavigation.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub

    Friend WithEvents flowSteps As wsFlowLayoutPanel
    Friend WithEvents panContent As Panel
    Friend WithEvents panContentBorder As Panel
    Friend WithEvents panContentBorderHide As Panel
    Friend WithEvents panMenu As Panel
    Friend WithEvents panMenuFooter As Panel
    Friend WithEvents panMenuHeader As Panel
    Friend WithEvents panMenuNavigation As Panel
    Friend WithEvents panNavToEnd As Panel
    Friend WithEvents panNavForward As Panel
    Friend WithEvents panNavBack As Panel
    Friend WithEvents panNavToStart As Panel
    Friend WithEvents panNavUp As Panel
End Class
