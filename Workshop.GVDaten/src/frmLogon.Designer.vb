<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogon
    Inherits WSRtmNet.WSForm

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogon))
        Me.fraLogin = New System.Windows.Forms.GroupBox()
        Me.cmdCode0 = New System.Windows.Forms.Button()
        Me.cmdAendern = New System.Windows.Forms.Button()
        Me.txtCode = New WSRtmNet.Editfield()
        Me.lblDaten = New System.Windows.Forms.Label()
        Me.cmbDaten = New System.Windows.Forms.ComboBox()
        Me.lblProgrammname = New System.Windows.Forms.Label()
        Me.lblLetzterStart = New System.Windows.Forms.Label()
        Me.lblWSAdresse = New System.Windows.Forms.Label()
        Me.fraChangePW = New System.Windows.Forms.GroupBox()
        Me.cmdCode1 = New System.Windows.Forms.Button()
        Me.txtPW2 = New WSRtmNet.Editfield()
        Me.txtPW1 = New WSRtmNet.Editfield()
        Me.txtPW0 = New WSRtmNet.Editfield()
        Me.WSLogo = New System.Windows.Forms.PictureBox()
        Me.panContent.SuspendLayout()
        Me.fraLogin.SuspendLayout()
        Me.fraChangePW.SuspendLayout()
        CType(Me.WSLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panButtons
        '
        Me.panButtons.Location = New System.Drawing.Point(0, 380)
        Me.panButtons.Size = New System.Drawing.Size(572, 30)
        Me.panButtons.TabIndex = 1
        '
        'panContent
        '
        Me.panContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.panContent.Controls.Add(Me.fraLogin)
        Me.panContent.Controls.Add(Me.fraChangePW)
        Me.panContent.Controls.Add(Me.WSLogo)
        Me.panContent.Dock = System.Windows.Forms.DockStyle.None
        Me.panContent.Size = New System.Drawing.Size(572, 380)
        '
        'fraLogin
        '
        Me.fraLogin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraLogin.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.fraLogin.Controls.Add(Me.cmdCode0)
        Me.fraLogin.Controls.Add(Me.cmdAendern)
        Me.fraLogin.Controls.Add(Me.txtCode)
        Me.fraLogin.Controls.Add(Me.lblDaten)
        Me.fraLogin.Controls.Add(Me.cmbDaten)
        Me.fraLogin.Controls.Add(Me.lblProgrammname)
        Me.fraLogin.Controls.Add(Me.lblLetzterStart)
        Me.fraLogin.Controls.Add(Me.lblWSAdresse)
        Me.fraLogin.Location = New System.Drawing.Point(5, 128)
        Me.fraLogin.Name = "fraLogin"
        Me.fraLogin.Size = New System.Drawing.Size(557, 139)
        Me.fraLogin.TabIndex = 0
        Me.fraLogin.TabStop = False
        '
        'cmdCode0
        '
        Me.cmdCode0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCode0.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdCode0.Location = New System.Drawing.Point(501, 106)
        Me.cmdCode0.Name = "cmdCode0"
        Me.cmdCode0.Size = New System.Drawing.Size(22, 22)
        Me.cmdCode0.TabIndex = 6
        Me.cmdCode0.Text = "?"
        Me.cmdCode0.UseVisualStyleBackColor = True
        '
        'cmdAendern
        '
        Me.cmdAendern.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAendern.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdAendern.Location = New System.Drawing.Point(529, 106)
        Me.cmdAendern.Name = "cmdAendern"
        Me.cmdAendern.Size = New System.Drawing.Size(22, 22)
        Me.cmdAendern.TabIndex = 7
        Me.cmdAendern.Text = "<>"
        Me.cmdAendern.UseVisualStyleBackColor = True
        '
        'txtCode
        '
        Me.txtCode.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCode.AutoSelect = False
        Me.txtCode.AutoTab = False
        Me.txtCode.CalcMode = False
        Me.txtCode.Capitals = False
        Me.txtCode.Caption = "Passwort"
        Me.txtCode.Changed = False
        Me.txtCode.ClearOnClick = False
        Me.txtCode.CueBanner = "Geben Sie Ihr Passwort ein"
        Me.txtCode.Decimals = 0
        Me.txtCode.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtCode.InhaltWidth = 410
        Me.txtCode.Location = New System.Drawing.Point(5, 106)
        Me.txtCode.Max = 0.0R
        Me.txtCode.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtCode.MaxLength = 0
        Me.txtCode.Message = Nothing
        Me.txtCode.Min = 0.0R
        Me.txtCode.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtCode.MsgControl = Nothing
        Me.txtCode.Name = "txtCode"
        Me.txtCode.NoCursorTab = False
        Me.txtCode.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtCode.ReadOnly = False
        Me.txtCode.SelLength = 0
        Me.txtCode.SelStart = 0
        Me.txtCode.ShortcutsEnabled = True
        Me.txtCode.ShowUpDown = False
        Me.txtCode.Size = New System.Drawing.Size(490, 20)
        Me.txtCode.SpecialCR = True
        Me.txtCode.TabIndex = 5
        Me.txtCode.Tag = "-1"
        Me.txtCode.Text = "40000000"
        Me.txtCode.TitelAutoSize = False
        Me.txtCode.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtCode.TitleWidth = 80
        Me.txtCode.TooltipText = Nothing
        Me.txtCode.Typ = WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'lblDaten
        '
        Me.lblDaten.AutoSize = True
        Me.lblDaten.Location = New System.Drawing.Point(5, 79)
        Me.lblDaten.Name = "lblDaten"
        Me.lblDaten.Size = New System.Drawing.Size(114, 20)
        Me.lblDaten.TabIndex = 3
        Me.lblDaten.Tag = "-1"
        Me.lblDaten.Text = "Datenbereiche"
        '
        'cmbDaten
        '
        Me.cmbDaten.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbDaten.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDaten.FormattingEnabled = True
        Me.cmbDaten.Location = New System.Drawing.Point(112, 76)
        Me.cmbDaten.Name = "cmbDaten"
        Me.cmbDaten.Size = New System.Drawing.Size(439, 28)
        Me.cmbDaten.TabIndex = 4
        '
        'lblProgrammname
        '
        Me.lblProgrammname.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProgrammname.Location = New System.Drawing.Point(6, 55)
        Me.lblProgrammname.Name = "lblProgrammname"
        Me.lblProgrammname.Size = New System.Drawing.Size(549, 19)
        Me.lblProgrammname.TabIndex = 2
        Me.lblProgrammname.Tag = "-1"
        Me.lblProgrammname.Text = "Gerichtsvollzieher-Büro-System  Version %1.%2"
        Me.lblProgrammname.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblProgrammname.UseMnemonic = False
        '
        'lblLetzterStart
        '
        Me.lblLetzterStart.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLetzterStart.Location = New System.Drawing.Point(6, 33)
        Me.lblLetzterStart.Name = "lblLetzterStart"
        Me.lblLetzterStart.Size = New System.Drawing.Size(549, 19)
        Me.lblLetzterStart.TabIndex = 1
        Me.lblLetzterStart.Tag = "-1"
        Me.lblLetzterStart.Text = "letzter Start"
        Me.lblLetzterStart.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblLetzterStart.UseMnemonic = False
        '
        'lblWSAdresse
        '
        Me.lblWSAdresse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWSAdresse.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWSAdresse.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblWSAdresse.Location = New System.Drawing.Point(6, 12)
        Me.lblWSAdresse.Name = "lblWSAdresse"
        Me.lblWSAdresse.Size = New System.Drawing.Size(545, 21)
        Me.lblWSAdresse.TabIndex = 0
        Me.lblWSAdresse.Tag = ""
        Me.lblWSAdresse.Text = "Muster GmbH     Beispielweg 1    12345 Musterstadt"
        Me.lblWSAdresse.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblWSAdresse.UseMnemonic = False
        '
        'fraChangePW
        '
        Me.fraChangePW.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraChangePW.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.fraChangePW.Controls.Add(Me.cmdCode1)
        Me.fraChangePW.Controls.Add(Me.txtPW2)
        Me.fraChangePW.Controls.Add(Me.txtPW1)
        Me.fraChangePW.Controls.Add(Me.txtPW0)
        Me.fraChangePW.Location = New System.Drawing.Point(5, 246)
        Me.fraChangePW.Name = "fraChangePW"
        Me.fraChangePW.Size = New System.Drawing.Size(557, 115)
        Me.fraChangePW.TabIndex = 1
        Me.fraChangePW.TabStop = False
        Me.fraChangePW.Visible = False
        '
        'cmdCode1
        '
        Me.cmdCode1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCode1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdCode1.Location = New System.Drawing.Point(530, 21)
        Me.cmdCode1.Name = "cmdCode1"
        Me.cmdCode1.Size = New System.Drawing.Size(22, 22)
        Me.cmdCode1.TabIndex = 3
        Me.cmdCode1.Text = "?"
        Me.cmdCode1.UseVisualStyleBackColor = True
        '
        'txtPW2
        '
        Me.txtPW2.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtPW2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPW2.AutoSelect = False
        Me.txtPW2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtPW2.AutoTab = False
        Me.txtPW2.CalcMode = False
        Me.txtPW2.Capitals = False
        Me.txtPW2.Caption = "Passwort &wiederholen"
        Me.txtPW2.Changed = False
        Me.txtPW2.ClearOnClick = False
        Me.txtPW2.CueBanner = "Wiederholen Sie das neue Passwort"
        Me.txtPW2.Decimals = 0
        Me.txtPW2.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtPW2.InhaltWidth = 373
        Me.txtPW2.Location = New System.Drawing.Point(5, 72)
        Me.txtPW2.Max = 0.0R
        Me.txtPW2.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtPW2.MaxLength = 0
        Me.txtPW2.Message = Nothing
        Me.txtPW2.Min = 0.0R
        Me.txtPW2.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtPW2.MsgControl = Nothing
        Me.txtPW2.Name = "txtPW2"
        Me.txtPW2.NoCursorTab = False
        Me.txtPW2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPW2.ReadOnly = False
        Me.txtPW2.SelLength = 0
        Me.txtPW2.SelStart = 0
        Me.txtPW2.ShortcutsEnabled = True
        Me.txtPW2.ShowUpDown = False
        Me.txtPW2.Size = New System.Drawing.Size(523, 20)
        Me.txtPW2.SpecialCR = True
        Me.txtPW2.TabIndex = 2
        Me.txtPW2.Text = Nothing
        Me.txtPW2.TitelAutoSize = False
        Me.txtPW2.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtPW2.TitleWidth = 150
        Me.txtPW2.TooltipText = Nothing
        Me.txtPW2.Typ = WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'txtPW1
        '
        Me.txtPW1.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtPW1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPW1.AutoSelect = False
        Me.txtPW1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtPW1.AutoTab = False
        Me.txtPW1.CalcMode = False
        Me.txtPW1.Capitals = False
        Me.txtPW1.Caption = "&Neues Passwort"
        Me.txtPW1.Changed = False
        Me.txtPW1.ClearOnClick = False
        Me.txtPW1.CueBanner = "Geben Sie das neue Passwort ein"
        Me.txtPW1.Decimals = 0
        Me.txtPW1.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtPW1.InhaltWidth = 373
        Me.txtPW1.Location = New System.Drawing.Point(5, 46)
        Me.txtPW1.Max = 0.0R
        Me.txtPW1.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtPW1.MaxLength = 0
        Me.txtPW1.Message = Nothing
        Me.txtPW1.Min = 0.0R
        Me.txtPW1.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtPW1.MsgControl = Nothing
        Me.txtPW1.Name = "txtPW1"
        Me.txtPW1.NoCursorTab = False
        Me.txtPW1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPW1.ReadOnly = False
        Me.txtPW1.SelLength = 0
        Me.txtPW1.SelStart = 0
        Me.txtPW1.ShortcutsEnabled = True
        Me.txtPW1.ShowUpDown = False
        Me.txtPW1.Size = New System.Drawing.Size(523, 20)
        Me.txtPW1.SpecialCR = True
        Me.txtPW1.TabIndex = 1
        Me.txtPW1.Text = Nothing
        Me.txtPW1.TitelAutoSize = False
        Me.txtPW1.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtPW1.TitleWidth = 150
        Me.txtPW1.TooltipText = Nothing
        Me.txtPW1.Typ = WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'txtPW0
        '
        Me.txtPW0.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtPW0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPW0.AutoSelect = False
        Me.txtPW0.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtPW0.AutoTab = False
        Me.txtPW0.CalcMode = False
        Me.txtPW0.Capitals = False
        Me.txtPW0.Caption = "&Altes Passwort"
        Me.txtPW0.Changed = False
        Me.txtPW0.ClearOnClick = False
        Me.txtPW0.CueBanner = "Geben Sie das bisherige Passwort ein"
        Me.txtPW0.Decimals = 0
        Me.txtPW0.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtPW0.InhaltWidth = 373
        Me.txtPW0.Location = New System.Drawing.Point(5, 21)
        Me.txtPW0.Max = 0.0R
        Me.txtPW0.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtPW0.MaxLength = 0
        Me.txtPW0.Message = Nothing
        Me.txtPW0.Min = 0.0R
        Me.txtPW0.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtPW0.MsgControl = Nothing
        Me.txtPW0.Name = "txtPW0"
        Me.txtPW0.NoCursorTab = False
        Me.txtPW0.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPW0.ReadOnly = False
        Me.txtPW0.SelLength = 0
        Me.txtPW0.SelStart = 0
        Me.txtPW0.ShortcutsEnabled = True
        Me.txtPW0.ShowUpDown = False
        Me.txtPW0.Size = New System.Drawing.Size(523, 20)
        Me.txtPW0.SpecialCR = True
        Me.txtPW0.TabIndex = 0
        Me.txtPW0.Text = Nothing
        Me.txtPW0.TitelAutoSize = False
        Me.txtPW0.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtPW0.TitleWidth = 150
        Me.txtPW0.TooltipText = Nothing
        Me.txtPW0.Typ = WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'WSLogo
        '
        Me.WSLogo.BackColor = System.Drawing.Color.Transparent
        Me.WSLogo.Dock = System.Windows.Forms.DockStyle.Top
        Me.WSLogo.Image = New System.Drawing.Bitmap(GetType(WSRtmNet.WSForm).Assembly.GetManifestResourceStream("Workshop.WSRtmNet.WSLogo.png"))
        Me.WSLogo.InitialImage = Nothing
        Me.WSLogo.Location = New System.Drawing.Point(0, 0)
        Me.WSLogo.Name = "WSLogo"
        Me.WSLogo.Size = New System.Drawing.Size(572, 128)
        Me.WSLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.WSLogo.TabIndex = 1
        Me.WSLogo.TabStop = False
        '
        'frmLogon
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(572, 410)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogon"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GV-Anmeldung"
        Me.TopMost = True
        Me.panContent.ResumeLayout(False)
        Me.fraLogin.ResumeLayout(False)
        Me.fraLogin.PerformLayout()
        Me.fraChangePW.ResumeLayout(False)
        CType(Me.WSLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WSLogo As System.Windows.Forms.PictureBox
    Friend WithEvents fraLogin As System.Windows.Forms.GroupBox
    Friend WithEvents cmdCode0 As System.Windows.Forms.Button
    Friend WithEvents cmdAendern As System.Windows.Forms.Button
    Friend WithEvents txtCode As WSRtmNet.Editfield
    Friend WithEvents lblDaten As System.Windows.Forms.Label
    Friend WithEvents cmbDaten As System.Windows.Forms.ComboBox
    Friend WithEvents lblProgrammname As System.Windows.Forms.Label
    Friend WithEvents lblLetzterStart As System.Windows.Forms.Label
    Friend WithEvents lblWSAdresse As System.Windows.Forms.Label
    Friend WithEvents fraChangePW As System.Windows.Forms.GroupBox
    Friend WithEvents cmdCode1 As System.Windows.Forms.Button
    Friend WithEvents txtPW2 As WSRtmNet.Editfield
    Friend WithEvents txtPW1 As WSRtmNet.Editfield
    Friend WithEvents txtPW0 As WSRtmNet.Editfield
End Class
