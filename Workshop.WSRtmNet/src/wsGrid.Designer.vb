Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wsGrid
    Inherits WsUserControl

    'Wird für das Windows Form-Design-Tool benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(wsGrid))
        Me.lblRowHeader = New System.Windows.Forms.Label()
        Me.lblSaetze = New System.Windows.Forms.Label()
        Me.lblPfad = New System.Windows.Forms.Label()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.lblFinden = New System.Windows.Forms.Label()
        Me.Grid = New System.Windows.Forms.DataGridView()
        Me.wsToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnSpaltenbreite = New System.Windows.Forms.Button()
        Me.btnGeheZu = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.mnuPopUpIndex = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPopupMemo = New System.Windows.Forms.ContextMenuStrip(Me.components)
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblRowHeader
        '
        Me.lblRowHeader.BackColor = System.Drawing.SystemColors.Control
        Me.lblRowHeader.Location = New System.Drawing.Point(244, 80)
        Me.lblRowHeader.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblRowHeader.Name = "lblRowHeader"
        Me.lblRowHeader.Size = New System.Drawing.Size(69, 32)
        Me.lblRowHeader.TabIndex = 9
        Me.lblRowHeader.Tag = ""
        Me.lblRowHeader.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSaetze
        '
        Me.lblSaetze.AutoSize = True
        Me.lblSaetze.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblSaetze.Location = New System.Drawing.Point(355, 0)
        Me.lblSaetze.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSaetze.Name = "lblSaetze"
        Me.lblSaetze.Size = New System.Drawing.Size(75, 20)
        Me.lblSaetze.TabIndex = 2
        Me.lblSaetze.Text = "lblSaetze"
        Me.lblSaetze.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPfad
        '
        Me.lblPfad.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblPfad.Location = New System.Drawing.Point(126, 0)
        Me.lblPfad.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPfad.Name = "lblPfad"
        Me.lblPfad.Size = New System.Drawing.Size(62, 22)
        Me.lblPfad.TabIndex = 1
        Me.lblPfad.Text = "lblPfad"
        Me.lblPfad.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSearch
        '
        Me.txtSearch.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtSearch.Location = New System.Drawing.Point(236, 0)
        Me.txtSearch.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(106, 26)
        Me.txtSearch.TabIndex = 4
        Me.txtSearch.Visible = False
        '
        'lblFinden
        '
        Me.lblFinden.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblFinden.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFinden.Location = New System.Drawing.Point(126, 0)
        Me.lblFinden.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFinden.Name = "lblFinden"
        Me.lblFinden.Size = New System.Drawing.Size(114, 35)
        Me.lblFinden.TabIndex = 3
        Me.lblFinden.Text = "Finden"
        Me.lblFinden.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblFinden.Visible = False
        '
        'Grid
        '
        Me.Grid.AllowUserToAddRows = False
        Me.Grid.AllowUserToDeleteRows = False
        Me.Grid.AllowUserToResizeRows = False
        Me.Grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Grid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.Grid.Location = New System.Drawing.Point(4, 42)
        Me.Grid.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Grid.Name = "Grid"
        Me.Grid.RowHeadersWidth = 62
        Me.Grid.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.Grid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Grid.Size = New System.Drawing.Size(426, 198)
        Me.Grid.TabIndex = 0
        '
        'btnSpaltenbreite
        '
        Me.btnSpaltenbreite.Image = My.Resources.Leer16
        Me.btnSpaltenbreite.Location = New System.Drawing.Point(78, 0)
        Me.btnSpaltenbreite.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnSpaltenbreite.Name = "btnSpaltenbreite"
        Me.btnSpaltenbreite.Size = New System.Drawing.Size(38, 38)
        Me.btnSpaltenbreite.TabIndex = 8
        Me.btnSpaltenbreite.TabStop = False
        Me.btnSpaltenbreite.Tag = ""
        Me.wsToolTip.SetToolTip(Me.btnSpaltenbreite, "Spaltenbreiten wiederherstellen")
        Me.btnSpaltenbreite.UseVisualStyleBackColor = True
        '
        'btnGeheZu
        '
        Me.btnGeheZu.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnGeheZu.Image = My.Resources.Leer16
        Me.btnGeheZu.Location = New System.Drawing.Point(39, 0)
        Me.btnGeheZu.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnGeheZu.Name = "btnGeheZu"
        Me.btnGeheZu.Size = New System.Drawing.Size(38, 38)
        Me.btnGeheZu.TabIndex = 7
        Me.btnGeheZu.TabStop = False
        Me.wsToolTip.SetToolTip(Me.btnGeheZu, "Gehe zu")
        Me.btnGeheZu.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        Me.btnSearch.Font = New System.Drawing.Font("Webdings", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.btnSearch.Image = My.Resources.Leer16
        Me.btnSearch.Location = New System.Drawing.Point(0, 0)
        Me.btnSearch.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(38, 38)
        Me.btnSearch.TabIndex = 6
        Me.btnSearch.TabStop = False
        Me.wsToolTip.SetToolTip(Me.btnSearch, "Finden")
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'mnuPopUpIndex
        '
        Me.mnuPopUpIndex.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mnuPopUpIndex.Name = "mnuPopUp"
        Me.mnuPopUpIndex.Size = New System.Drawing.Size(61, 4)
        '
        'mnuPopupMemo
        '
        Me.mnuPopupMemo.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mnuPopupMemo.Name = "mnuPopupMemo"
        Me.mnuPopupMemo.Size = New System.Drawing.Size(61, 4)
        '
        'wsGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblRowHeader)
        Me.Controls.Add(Me.lblSaetze)
        Me.Controls.Add(Me.btnSpaltenbreite)
        Me.Controls.Add(Me.btnGeheZu)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.lblPfad)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.lblFinden)
        Me.Controls.Add(Me.Grid)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "wsGrid"
        Me.Size = New System.Drawing.Size(430, 245)
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblRowHeader As Label
    Friend WithEvents lblSaetze As Label
    Friend WithEvents btnSpaltenbreite As Button
    Friend WithEvents btnGeheZu As Button
    Friend WithEvents btnSearch As Button
    Friend WithEvents lblPfad As Label
    Friend WithEvents txtSearch As TextBox
    Friend WithEvents lblFinden As Label
    Friend WithEvents Grid As DataGridView
    Friend WithEvents wsToolTip As ToolTip
    Friend WithEvents mnuPopUpIndex As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPopupMemo As System.Windows.Forms.ContextMenuStrip
End Class
