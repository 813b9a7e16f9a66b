<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDRList
    Inherits WSRtmNet.WSFormUC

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
        Me.tblLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.wsDR = New Workshop.GV.wsGVControls.wsDR()
        Me.lblHilfe = New System.Windows.Forms.Label()
        Me.chkSortierung = New System.Windows.Forms.CheckBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lstView = New System.Windows.Forms.ListView()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.panContent.SuspendLayout()
        Me.tblLayout.SuspendLayout()
        Me.SuspendLayout()
        '
        'panContent
        '
        Me.panContent.Controls.Add(Me.tblLayout)
        Me.panContent.Size = New System.Drawing.Size(480, 328)
        '
        'panButtons
        '
        Me.panButtons.Location = New System.Drawing.Point(0, 328)
        Me.panButtons.Size = New System.Drawing.Size(480, 32)
        '
        'tblLayout
        '
        Me.tblLayout.ColumnCount = 2
        Me.tblLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 93.23467!))
        Me.tblLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.765328!))
        Me.tblLayout.Controls.Add(Me.wsDR, 0, 0)
        Me.tblLayout.Controls.Add(Me.lblHilfe, 0, 1)
        Me.tblLayout.Controls.Add(Me.chkSortierung, 0, 2)
        Me.tblLayout.Controls.Add(Me.lblInfo, 1, 2)
        Me.tblLayout.Controls.Add(Me.lstView, 0, 3)
        Me.tblLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblLayout.Location = New System.Drawing.Point(0, 0)
        Me.tblLayout.Name = "tblLayout"
        Me.tblLayout.RowCount = 4
        Me.tblLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblLayout.Size = New System.Drawing.Size(480, 328)
        Me.tblLayout.TabIndex = 0
        '
        'wsDR
        '
        Me.wsDR.Akte = Nothing
        Me.wsDR.AutoSize = True
        Me.wsDR.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.wsDR.BackColor = System.Drawing.SystemColors.Control
        Me.wsDR.BisDRNr = Nothing
        Me.wsDR.BtnOKVisible = True
        Me.wsDR.BtnRegisterVisible = True
        Me.wsDR.BtnSuchenVisible = True
        Me.wsDR.Caption = "DR-&Nr."
        Me.tblLayout.SetColumnSpan(Me.wsDR, 2)
        Me.wsDR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wsDR.DRNr = Nothing
        Me.wsDR.DRRegister = Workshop.GVDaten.Enums.eSperren.DR1
        Me.wsDR.DRVisible = True
        Me.wsDR.EmptyMode = False
        Me.wsDR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.wsDR.Jahr = "20"
        Me.wsDR.Location = New System.Drawing.Point(3, 3)
        Me.wsDR.MsgControl = Nothing
        Me.wsDR.Name = "wsDR"
        Me.wsDR.ReadOnly = False
        Me.wsDR.Size = New System.Drawing.Size(474, 23)
        Me.wsDR.SucheWeiterleiten = False
        Me.wsDR.TabIndex = 0
        Me.wsDR.TitleWidth = 0
        Me.wsDR.VonBisMode = False
        '
        'lblHilfe
        '
        Me.lblHilfe.AutoSize = True
        Me.tblLayout.SetColumnSpan(Me.lblHilfe, 2)
        Me.lblHilfe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHilfe.Location = New System.Drawing.Point(3, 29)
        Me.lblHilfe.Name = "lblHilfe"
        Me.lblHilfe.Size = New System.Drawing.Size(474, 26)
        Me.lblHilfe.TabIndex = 1
        Me.lblHilfe.Text = "Um einzelne Akten zu wählen, lassen Sie ""Bis-DR"" leer und bestätigen Sie die einzel" &
    "ne Akte in ""Von-DR"" mit F10"
        '
        'chkSortierung
        '
        Me.chkSortierung.AutoSize = True
        Me.chkSortierung.Location = New System.Drawing.Point(3, 58)
        Me.chkSortierung.Name = "chkSortierung"
        Me.chkSortierung.Size = New System.Drawing.Size(300, 17)
        Me.chkSortierung.TabIndex = 2
        Me.chkSortierung.Text = "&Sortieren (Klick auf den Spaltenkopf ändert die Sortierung)"
        Me.chkSortierung.UseVisualStyleBackColor = True
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInfo.Location = New System.Drawing.Point(450, 55)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(27, 23)
        Me.lblInfo.TabIndex = 3
        Me.lblInfo.Text = "0/0"
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lstView
        '
        Me.tblLayout.SetColumnSpan(Me.lstView, 2)
        Me.lstView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstView.FullRowSelect = True
        Me.lstView.GridLines = True
        Me.lstView.HideSelection = False
        Me.lstView.Location = New System.Drawing.Point(3, 81)
        Me.lstView.MultiSelect = False
        Me.lstView.Name = "lstView"
        Me.lstView.ShowGroups = False
        Me.lstView.ShowItemToolTips = True
        Me.lstView.Size = New System.Drawing.Size(474, 244)
        Me.lstView.TabIndex = 4
        Me.lstView.UseCompatibleStateImageBehavior = False
        Me.lstView.View = System.Windows.Forms.View.Details
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmDRList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "frmDRList"
        Me.Size = New System.Drawing.Size(480, 360)
        Me.panContent.ResumeLayout(False)
        Me.tblLayout.ResumeLayout(False)
        Me.tblLayout.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tblLayout As TableLayoutPanel
    Friend WithEvents wsDR As wsGVControls.wsDR
    Friend WithEvents lblHilfe As Label
    Friend WithEvents chkSortierung As CheckBox
    Friend WithEvents lblInfo As Label
    Friend WithEvents lstView As ListView
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
End Class
