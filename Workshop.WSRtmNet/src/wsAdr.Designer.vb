<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Runtime.InteropServices.ComVisible(False)> _
Partial Class wsAdr
    Inherits WsUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If mAdr IsNot Nothing Then
                    mAdr.Dispose()
                    mAdr = Nothing
                End If
                If (components IsNot Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tblAdresse = New System.Windows.Forms.TableLayoutPanel()
        Me.txtName1 = New Workshop.WSRtmNet.Editfield()
        Me.tblAZ_Info = New System.Windows.Forms.TableLayoutPanel()
        Me.txtAZ = New Workshop.WSRtmNet.Editfield()
        Me.imgInfo0 = New System.Windows.Forms.PictureBox()
        Me.imgInfo3 = New System.Windows.Forms.PictureBox()
        Me.imgInfo2 = New System.Windows.Forms.PictureBox()
        Me.imgInfo1 = New System.Windows.Forms.PictureBox()
        Me.txtName2 = New Workshop.WSRtmNet.Editfield()
        Me.txtStrasse = New Workshop.WSRtmNet.Editfield()
        Me.txtPLZOrt = New Workshop.WSRtmNet.Editfield()
        Me.txtLand = New Workshop.WSRtmNet.Editfield()
        Me.cmdF3 = New System.Windows.Forms.Button()
        Me.cmdSuchen = New System.Windows.Forms.Button()
        Me.txtZusatz = New Workshop.WSRtmNet.Editfield()
        Me.cmdSpeichern = New System.Windows.Forms.Button()
        Me.cmdExpand = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.tblAdresse.SuspendLayout()
        Me.tblAZ_Info.SuspendLayout()
        CType(Me.imgInfo0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgInfo3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgInfo2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgInfo1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tblAdresse
        '
        Me.tblAdresse.AutoSize = True
        Me.tblAdresse.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblAdresse.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tblAdresse.ColumnCount = 2
        Me.tblAdresse.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblAdresse.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblAdresse.Controls.Add(Me.txtName1, 0, 0)
        Me.tblAdresse.Controls.Add(Me.tblAZ_Info, 0, 6)
        Me.tblAdresse.Controls.Add(Me.txtName2, 0, 1)
        Me.tblAdresse.Controls.Add(Me.txtStrasse, 0, 3)
        Me.tblAdresse.Controls.Add(Me.txtPLZOrt, 0, 4)
        Me.tblAdresse.Controls.Add(Me.txtLand, 0, 5)
        Me.tblAdresse.Controls.Add(Me.cmdF3, 1, 0)
        Me.tblAdresse.Controls.Add(Me.cmdSuchen, 1, 1)
        Me.tblAdresse.Controls.Add(Me.txtZusatz, 0, 2)
        Me.tblAdresse.Controls.Add(Me.cmdSpeichern, 1, 3)
        Me.tblAdresse.Controls.Add(Me.cmdExpand, 1, 4)
        Me.tblAdresse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblAdresse.Location = New System.Drawing.Point(0, 0)
        Me.tblAdresse.Name = "tblAdresse"
        Me.tblAdresse.RowCount = 7
        Me.tblAdresse.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblAdresse.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblAdresse.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblAdresse.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblAdresse.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblAdresse.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblAdresse.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblAdresse.Size = New System.Drawing.Size(404, 169)
        Me.tblAdresse.TabIndex = 0
        '
        'txtName1
        '
        Me.txtName1.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtName1.AutoSelect = False
        Me.txtName1.AutoSize = True
        Me.txtName1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtName1.AutoTab = False
        Me.txtName1.CalcMode = False
        Me.txtName1.Capitals = False
        Me.txtName1.Caption = "Name &1"
        Me.txtName1.Changed = False
        Me.txtName1.ClearOnClick = False
        Me.txtName1.CueBanner = Nothing
        Me.txtName1.Decimals = 0
        Me.txtName1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtName1.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtName1.InhaltWidth = 288
        Me.txtName1.Location = New System.Drawing.Point(1, 1)
        Me.txtName1.Margin = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.txtName1.Max = 0R
        Me.txtName1.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtName1.MaxLength = 0
        Me.txtName1.Message = Nothing
        Me.txtName1.Min = 0R
        Me.txtName1.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtName1.MsgControl = Nothing
        Me.txtName1.Name = "txtName1"
        Me.txtName1.NoCursorTab = False
        Me.txtName1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtName1.ReadOnly = False
        Me.txtName1.SelLength = 0
        Me.txtName1.SelStart = 0
        Me.txtName1.ShortcutsEnabled = True
        Me.txtName1.ShowUpDown = False
        Me.txtName1.Size = New System.Drawing.Size(368, 20)
        Me.txtName1.SpecialCR = True
        Me.txtName1.TabIndex = 0
        Me.txtName1.Text = Nothing
        Me.txtName1.TitelAutoSize = False
        Me.txtName1.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtName1.TitleWidth = 80
        Me.txtName1.TooltipText = Nothing
        Me.txtName1.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'tblAZ_Info
        '
        Me.tblAZ_Info.AutoSize = True
        Me.tblAZ_Info.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblAZ_Info.ColumnCount = 5
        Me.tblAZ_Info.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblAZ_Info.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblAZ_Info.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblAZ_Info.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblAZ_Info.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblAZ_Info.Controls.Add(Me.txtAZ, 0, 0)
        Me.tblAZ_Info.Controls.Add(Me.imgInfo0, 1, 0)
        Me.tblAZ_Info.Controls.Add(Me.imgInfo3, 4, 0)
        Me.tblAZ_Info.Controls.Add(Me.imgInfo2, 3, 0)
        Me.tblAZ_Info.Controls.Add(Me.imgInfo1, 2, 0)
        Me.tblAZ_Info.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblAZ_Info.Location = New System.Drawing.Point(1, 144)
        Me.tblAZ_Info.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.tblAZ_Info.Name = "tblAZ_Info"
        Me.tblAZ_Info.RowCount = 1
        Me.tblAZ_Info.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblAZ_Info.Size = New System.Drawing.Size(369, 24)
        Me.tblAZ_Info.TabIndex = 16
        '
        'txtAZ
        '
        Me.txtAZ.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtAZ.AutoSelect = False
        Me.txtAZ.AutoSize = True
        Me.txtAZ.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtAZ.AutoTab = False
        Me.txtAZ.CalcMode = False
        Me.txtAZ.Capitals = False
        Me.txtAZ.Caption = "A&z"
        Me.txtAZ.Changed = False
        Me.txtAZ.ClearOnClick = False
        Me.txtAZ.CueBanner = Nothing
        Me.txtAZ.Decimals = 0
        Me.txtAZ.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAZ.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtAZ.InhaltWidth = 216
        Me.txtAZ.Location = New System.Drawing.Point(0, 0)
        Me.txtAZ.Margin = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.txtAZ.Max = 0R
        Me.txtAZ.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtAZ.MaxLength = 0
        Me.txtAZ.Message = Nothing
        Me.txtAZ.Min = 0R
        Me.txtAZ.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtAZ.MsgControl = Nothing
        Me.txtAZ.Name = "txtAZ"
        Me.txtAZ.NoCursorTab = False
        Me.txtAZ.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtAZ.ReadOnly = False
        Me.txtAZ.SelLength = 0
        Me.txtAZ.SelStart = 0
        Me.txtAZ.ShortcutsEnabled = True
        Me.txtAZ.ShowUpDown = False
        Me.txtAZ.Size = New System.Drawing.Size(296, 20)
        Me.txtAZ.SpecialCR = True
        Me.txtAZ.TabIndex = 0
        Me.txtAZ.Text = Nothing
        Me.txtAZ.TitelAutoSize = False
        Me.txtAZ.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtAZ.TitleWidth = 80
        Me.txtAZ.TooltipText = Nothing
        Me.txtAZ.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'imgInfo0
        '
        Me.imgInfo0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.imgInfo0.Location = New System.Drawing.Point(297, 0)
        Me.imgInfo0.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.imgInfo0.Name = "imgInfo0"
        Me.imgInfo0.Size = New System.Drawing.Size(17, 24)
        Me.imgInfo0.TabIndex = 12
        Me.imgInfo0.TabStop = False
        '
        'imgInfo3
        '
        Me.imgInfo3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.imgInfo3.Location = New System.Drawing.Point(351, 0)
        Me.imgInfo3.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.imgInfo3.Name = "imgInfo3"
        Me.imgInfo3.Size = New System.Drawing.Size(17, 24)
        Me.imgInfo3.TabIndex = 15
        Me.imgInfo3.TabStop = False
        '
        'imgInfo2
        '
        Me.imgInfo2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.imgInfo2.Location = New System.Drawing.Point(333, 0)
        Me.imgInfo2.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.imgInfo2.Name = "imgInfo2"
        Me.imgInfo2.Size = New System.Drawing.Size(17, 24)
        Me.imgInfo2.TabIndex = 14
        Me.imgInfo2.TabStop = False
        '
        'imgInfo1
        '
        Me.imgInfo1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.imgInfo1.Location = New System.Drawing.Point(315, 0)
        Me.imgInfo1.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.imgInfo1.Name = "imgInfo1"
        Me.imgInfo1.Size = New System.Drawing.Size(17, 24)
        Me.imgInfo1.TabIndex = 13
        Me.imgInfo1.TabStop = False
        '
        'txtName2
        '
        Me.txtName2.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtName2.AutoSelect = False
        Me.txtName2.AutoSize = True
        Me.txtName2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtName2.AutoTab = False
        Me.txtName2.CalcMode = False
        Me.txtName2.Capitals = False
        Me.txtName2.Caption = "Name &2"
        Me.txtName2.Changed = False
        Me.txtName2.ClearOnClick = False
        Me.txtName2.CueBanner = Nothing
        Me.txtName2.Decimals = 0
        Me.txtName2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtName2.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtName2.InhaltWidth = 288
        Me.txtName2.Location = New System.Drawing.Point(1, 25)
        Me.txtName2.Margin = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.txtName2.Max = 0R
        Me.txtName2.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtName2.MaxLength = 0
        Me.txtName2.Message = Nothing
        Me.txtName2.Min = 0R
        Me.txtName2.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtName2.MsgControl = Nothing
        Me.txtName2.Name = "txtName2"
        Me.txtName2.NoCursorTab = False
        Me.txtName2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtName2.ReadOnly = False
        Me.txtName2.SelLength = 0
        Me.txtName2.SelStart = 0
        Me.txtName2.ShortcutsEnabled = True
        Me.txtName2.ShowUpDown = False
        Me.txtName2.Size = New System.Drawing.Size(368, 20)
        Me.txtName2.SpecialCR = True
        Me.txtName2.TabIndex = 1
        Me.txtName2.Text = Nothing
        Me.txtName2.TitelAutoSize = False
        Me.txtName2.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtName2.TitleWidth = 80
        Me.txtName2.TooltipText = Nothing
        Me.txtName2.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'txtStrasse
        '
        Me.txtStrasse.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtStrasse.AutoSelect = False
        Me.txtStrasse.AutoSize = True
        Me.txtStrasse.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtStrasse.AutoTab = False
        Me.txtStrasse.CalcMode = False
        Me.txtStrasse.Capitals = False
        Me.txtStrasse.Caption = "&Straße"
        Me.txtStrasse.Changed = False
        Me.txtStrasse.ClearOnClick = False
        Me.txtStrasse.CueBanner = Nothing
        Me.txtStrasse.Decimals = 0
        Me.txtStrasse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtStrasse.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtStrasse.InhaltWidth = 288
        Me.txtStrasse.Location = New System.Drawing.Point(1, 71)
        Me.txtStrasse.Margin = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.txtStrasse.Max = 0R
        Me.txtStrasse.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtStrasse.MaxLength = 0
        Me.txtStrasse.Message = Nothing
        Me.txtStrasse.Min = 0R
        Me.txtStrasse.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtStrasse.MsgControl = Nothing
        Me.txtStrasse.Name = "txtStrasse"
        Me.txtStrasse.NoCursorTab = False
        Me.txtStrasse.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtStrasse.ReadOnly = False
        Me.txtStrasse.SelLength = 0
        Me.txtStrasse.SelStart = 0
        Me.txtStrasse.ShortcutsEnabled = True
        Me.txtStrasse.ShowUpDown = False
        Me.txtStrasse.Size = New System.Drawing.Size(368, 20)
        Me.txtStrasse.SpecialCR = True
        Me.txtStrasse.TabIndex = 3
        Me.txtStrasse.Text = Nothing
        Me.txtStrasse.TitelAutoSize = False
        Me.txtStrasse.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtStrasse.TitleWidth = 80
        Me.txtStrasse.TooltipText = Nothing
        Me.txtStrasse.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'txtPLZOrt
        '
        Me.txtPLZOrt.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtPLZOrt.AutoSelect = False
        Me.txtPLZOrt.AutoSize = True
        Me.txtPLZOrt.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtPLZOrt.AutoTab = False
        Me.txtPLZOrt.CalcMode = False
        Me.txtPLZOrt.Capitals = False
        Me.txtPLZOrt.Caption = "&PLZ/Ort"
        Me.txtPLZOrt.Changed = False
        Me.txtPLZOrt.ClearOnClick = False
        Me.txtPLZOrt.CueBanner = Nothing
        Me.txtPLZOrt.Decimals = 0
        Me.txtPLZOrt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPLZOrt.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtPLZOrt.InhaltWidth = 288
        Me.txtPLZOrt.Location = New System.Drawing.Point(1, 95)
        Me.txtPLZOrt.Margin = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.txtPLZOrt.Max = 0R
        Me.txtPLZOrt.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtPLZOrt.MaxLength = 0
        Me.txtPLZOrt.Message = Nothing
        Me.txtPLZOrt.Min = 0R
        Me.txtPLZOrt.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtPLZOrt.MsgControl = Nothing
        Me.txtPLZOrt.Name = "txtPLZOrt"
        Me.txtPLZOrt.NoCursorTab = False
        Me.txtPLZOrt.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPLZOrt.ReadOnly = False
        Me.txtPLZOrt.SelLength = 0
        Me.txtPLZOrt.SelStart = 0
        Me.txtPLZOrt.ShortcutsEnabled = True
        Me.txtPLZOrt.ShowUpDown = False
        Me.txtPLZOrt.Size = New System.Drawing.Size(368, 20)
        Me.txtPLZOrt.SpecialCR = True
        Me.txtPLZOrt.TabIndex = 4
        Me.txtPLZOrt.Text = Nothing
        Me.txtPLZOrt.TitelAutoSize = False
        Me.txtPLZOrt.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtPLZOrt.TitleWidth = 80
        Me.txtPLZOrt.TooltipText = Nothing
        Me.txtPLZOrt.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'txtLand
        '
        Me.txtLand.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtLand.AutoSelect = False
        Me.txtLand.AutoSize = True
        Me.txtLand.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtLand.AutoTab = False
        Me.txtLand.CalcMode = False
        Me.txtLand.Capitals = False
        Me.txtLand.Caption = "La&nd"
        Me.txtLand.Changed = False
        Me.txtLand.ClearOnClick = False
        Me.txtLand.CueBanner = Nothing
        Me.txtLand.Decimals = 0
        Me.txtLand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLand.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtLand.InhaltWidth = 288
        Me.txtLand.Location = New System.Drawing.Point(1, 119)
        Me.txtLand.Margin = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.txtLand.Max = 0R
        Me.txtLand.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtLand.MaxLength = 0
        Me.txtLand.Message = Nothing
        Me.txtLand.Min = 0R
        Me.txtLand.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtLand.MsgControl = Nothing
        Me.txtLand.Name = "txtLand"
        Me.txtLand.NoCursorTab = False
        Me.txtLand.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtLand.ReadOnly = False
        Me.txtLand.SelLength = 0
        Me.txtLand.SelStart = 0
        Me.txtLand.ShortcutsEnabled = True
        Me.txtLand.ShowUpDown = False
        Me.txtLand.Size = New System.Drawing.Size(368, 20)
        Me.txtLand.SpecialCR = True
        Me.txtLand.TabIndex = 5
        Me.txtLand.Text = Nothing
        Me.txtLand.TitelAutoSize = False
        Me.txtLand.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtLand.TitleWidth = 80
        Me.txtLand.TooltipText = Nothing
        Me.txtLand.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        Me.txtLand.Visible = False
        '
        'cmdF3
        '
        Me.cmdF3.AutoSize = True
        Me.cmdF3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdF3.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmdF3.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.cmdF3.Location = New System.Drawing.Point(372, 2)
        Me.cmdF3.Margin = New System.Windows.Forms.Padding(1, 1, 1, 0)
        Me.cmdF3.Name = "cmdF3"
        Me.cmdF3.Size = New System.Drawing.Size(30, 22)
        Me.cmdF3.TabIndex = 6
        Me.cmdF3.TabStop = False
        Me.cmdF3.Tag = "-1"
        Me.cmdF3.Text = "ê"
        Me.cmdF3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip.SetToolTip(Me.cmdF3, "Zugriff auf die Datenbank (F3)")
        Me.cmdF3.UseVisualStyleBackColor = True
        '
        'cmdSuchen
        '
        Me.cmdSuchen.AutoSize = True
        Me.cmdSuchen.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdSuchen.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmdSuchen.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.cmdSuchen.Location = New System.Drawing.Point(372, 26)
        Me.cmdSuchen.Margin = New System.Windows.Forms.Padding(1, 1, 1, 0)
        Me.cmdSuchen.Name = "cmdSuchen"
        Me.cmdSuchen.Size = New System.Drawing.Size(30, 22)
        Me.cmdSuchen.TabIndex = 7
        Me.cmdSuchen.TabStop = False
        Me.cmdSuchen.Tag = "-1"
        Me.cmdSuchen.Text = "$"
        Me.cmdSuchen.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip.SetToolTip(Me.cmdSuchen, "Suchen (F6)")
        Me.cmdSuchen.UseVisualStyleBackColor = True
        '
        'txtZusatz
        '
        Me.txtZusatz.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtZusatz.AutoSelect = False
        Me.txtZusatz.AutoSize = True
        Me.txtZusatz.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtZusatz.AutoTab = False
        Me.txtZusatz.CalcMode = False
        Me.txtZusatz.Capitals = False
        Me.txtZusatz.Caption = "Zusatz"
        Me.txtZusatz.Changed = False
        Me.txtZusatz.ClearOnClick = False
        Me.txtZusatz.CueBanner = Nothing
        Me.txtZusatz.Decimals = 0
        Me.txtZusatz.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtZusatz.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtZusatz.InhaltWidth = 288
        Me.txtZusatz.Location = New System.Drawing.Point(1, 49)
        Me.txtZusatz.Margin = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.txtZusatz.Max = 0R
        Me.txtZusatz.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtZusatz.MaxLength = 0
        Me.txtZusatz.Message = Nothing
        Me.txtZusatz.Min = 0R
        Me.txtZusatz.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtZusatz.MsgControl = Nothing
        Me.txtZusatz.Name = "txtZusatz"
        Me.txtZusatz.NoCursorTab = False
        Me.txtZusatz.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtZusatz.ReadOnly = False
        Me.txtZusatz.SelLength = 0
        Me.txtZusatz.SelStart = 0
        Me.txtZusatz.ShortcutsEnabled = True
        Me.txtZusatz.ShowUpDown = False
        Me.txtZusatz.Size = New System.Drawing.Size(368, 20)
        Me.txtZusatz.SpecialCR = True
        Me.txtZusatz.TabIndex = 2
        Me.txtZusatz.Text = Nothing
        Me.txtZusatz.TitelAutoSize = False
        Me.txtZusatz.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZusatz.TitleWidth = 80
        Me.txtZusatz.TooltipText = Nothing
        Me.txtZusatz.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        Me.txtZusatz.Visible = False
        '
        'cmdSpeichern
        '
        Me.cmdSpeichern.AutoSize = True
        Me.cmdSpeichern.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdSpeichern.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmdSpeichern.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.cmdSpeichern.Location = New System.Drawing.Point(372, 72)
        Me.cmdSpeichern.Margin = New System.Windows.Forms.Padding(1, 1, 1, 0)
        Me.cmdSpeichern.Name = "cmdSpeichern"
        Me.cmdSpeichern.Size = New System.Drawing.Size(30, 22)
        Me.cmdSpeichern.TabIndex = 8
        Me.cmdSpeichern.TabStop = False
        Me.cmdSpeichern.Tag = "-1"
        Me.cmdSpeichern.Text = "<"
        Me.cmdSpeichern.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip.SetToolTip(Me.cmdSpeichern, "Speichern der Adresse (Shift + F3)")
        Me.cmdSpeichern.UseVisualStyleBackColor = True
        Me.cmdSpeichern.Visible = False
        '
        'cmdExpand
        '
        Me.cmdExpand.AutoSize = True
        Me.cmdExpand.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdExpand.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmdExpand.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.cmdExpand.Location = New System.Drawing.Point(372, 96)
        Me.cmdExpand.Margin = New System.Windows.Forms.Padding(1, 1, 0, 0)
        Me.cmdExpand.Name = "cmdExpand"
        Me.cmdExpand.Size = New System.Drawing.Size(31, 22)
        Me.cmdExpand.TabIndex = 9
        Me.cmdExpand.TabStop = False
        Me.cmdExpand.Tag = "-1"
        Me.cmdExpand.Text = "Ö"
        Me.cmdExpand.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip.SetToolTip(Me.cmdExpand, "Adressfeld erweitern (Shift + F9)")
        Me.cmdExpand.UseVisualStyleBackColor = True
        '
        'wsAdr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.tblAdresse)
        Me.Name = "wsAdr"
        Me.Size = New System.Drawing.Size(404, 169)
        Me.tblAdresse.ResumeLayout(False)
        Me.tblAdresse.PerformLayout()
        Me.tblAZ_Info.ResumeLayout(False)
        CType(Me.imgInfo0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgInfo3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgInfo2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgInfo1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tblAdresse As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtName1 As Editfield
    Friend WithEvents txtName2 As Editfield
    Friend WithEvents txtStrasse As Editfield
    Friend WithEvents txtPLZOrt As Editfield
    Friend WithEvents txtAZ As Editfield
    Friend WithEvents cmdSuchen As System.Windows.Forms.Button
    Friend WithEvents txtLand As Editfield
    Friend WithEvents cmdF3 As System.Windows.Forms.Button
    Friend WithEvents cmdSpeichern As System.Windows.Forms.Button
    Friend WithEvents imgInfo0 As System.Windows.Forms.PictureBox
    Friend WithEvents imgInfo1 As System.Windows.Forms.PictureBox
    Friend WithEvents imgInfo2 As System.Windows.Forms.PictureBox
    Friend WithEvents imgInfo3 As System.Windows.Forms.PictureBox
    Friend WithEvents txtZusatz As Editfield
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents cmdExpand As System.Windows.Forms.Button
    Friend WithEvents tblAZ_Info As System.Windows.Forms.TableLayoutPanel

End Class
