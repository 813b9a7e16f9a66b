<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPersZU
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
        Me.tabDialog = New System.Windows.Forms.TabControl()
        Me.pgPersZU = New System.Windows.Forms.TabPage()
        Me.tblPersZU = New System.Windows.Forms.TableLayoutPanel()
        Me.wsDR = New Workshop.GV.wsGVControls.wsDR()
        Me.grpStreichung = New System.Windows.Forms.GroupBox()
        Me.pgOptionen = New System.Windows.Forms.TabPage()
        Me.tblOptionen = New System.Windows.Forms.TableLayoutPanel()
        Me.txtVersatzY = New Workshop.WSRtmNet.Editfield()
        Me.txtVersatzX = New Workshop.WSRtmNet.Editfield()
        Me.prnPersZU = New Workshop.WSRtmNet.WsPrinter()
        Me.lstFormulare = New System.Windows.Forms.ListBox()
        Me.grpSchalter = New System.Windows.Forms.GroupBox()
        Me.chkDruckKopf = New System.Windows.Forms.CheckBox()
        Me.grpNiederlegung = New System.Windows.Forms.GroupBox()
        Me.tblNiederlegung = New System.Windows.Forms.TableLayoutPanel()
        Me.txtNichtVor = New Workshop.WSRtmNet.Editfield()
        Me.txtPLZOrt = New System.Windows.Forms.TextBox()
        Me.txtStrasse = New System.Windows.Forms.TextBox()
        Me.txtName2 = New System.Windows.Forms.TextBox()
        Me.txtName1 = New System.Windows.Forms.TextBox()
        Me.tblStreichung = New System.Windows.Forms.TableLayoutPanel()
        Me.chkNurSchriftstueck = New System.Windows.Forms.CheckBox()
        Me.chkUrschrift = New System.Windows.Forms.CheckBox()
        Me.chkAusfertigung = New System.Windows.Forms.CheckBox()
        Me.chkBeglAbschrift = New System.Windows.Forms.CheckBox()
        Me.grpZuzustellendeSchriftstuecke = New System.Windows.Forms.GroupBox()
        Me.tblSchriftstuecke = New System.Windows.Forms.TableLayoutPanel()
        Me.optAkte = New System.Windows.Forms.RadioButton()
        Me.optSonstige = New System.Windows.Forms.RadioButton()
        Me.lstSchriftstuecke = New System.Windows.Forms.ListBox()
        Me.txtSonstige = New System.Windows.Forms.TextBox()
        Me.tblLadung = New System.Windows.Forms.TableLayoutPanel()
        Me.optLadungEV = New System.Windows.Forms.RadioButton()
        Me.optLadungVAK = New System.Windows.Forms.RadioButton()
        Me.optEintragungsanordnung = New System.Windows.Forms.RadioButton()
        Me.panContent.SuspendLayout()
        Me.tabDialog.SuspendLayout()
        Me.pgPersZU.SuspendLayout()
        Me.tblPersZU.SuspendLayout()
        Me.grpStreichung.SuspendLayout()
        Me.pgOptionen.SuspendLayout()
        Me.tblOptionen.SuspendLayout()
        Me.grpSchalter.SuspendLayout()
        Me.grpNiederlegung.SuspendLayout()
        Me.tblNiederlegung.SuspendLayout()
        Me.tblStreichung.SuspendLayout()
        Me.grpZuzustellendeSchriftstuecke.SuspendLayout()
        Me.tblSchriftstuecke.SuspendLayout()
        Me.tblLadung.SuspendLayout()
        Me.SuspendLayout()
        '
        'panContent
        '
        Me.panContent.Controls.Add(Me.tabDialog)
        '
        'tabDialog
        '
        Me.tabDialog.Controls.Add(Me.pgPersZU)
        Me.tabDialog.Controls.Add(Me.pgOptionen)
        Me.tabDialog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabDialog.Location = New System.Drawing.Point(0, 0)
        Me.tabDialog.Name = "tabDialog"
        Me.tabDialog.SelectedIndex = 0
        Me.tabDialog.Size = New System.Drawing.Size(454, 319)
        Me.tabDialog.TabIndex = 0
        '
        'pgPersZU
        '
        Me.pgPersZU.Controls.Add(Me.tblPersZU)
        Me.pgPersZU.Location = New System.Drawing.Point(4, 22)
        Me.pgPersZU.Name = "pgPersZU"
        Me.pgPersZU.Padding = New System.Windows.Forms.Padding(3)
        Me.pgPersZU.Size = New System.Drawing.Size(446, 293)
        Me.pgPersZU.TabIndex = 0
        Me.pgPersZU.Text = "Pers.-ZU"
        Me.pgPersZU.UseVisualStyleBackColor = True
        '
        'tblPersZU
        '
        Me.tblPersZU.AutoSize = True
        Me.tblPersZU.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblPersZU.ColumnCount = 2
        Me.tblPersZU.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblPersZU.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblPersZU.Controls.Add(Me.wsDR, 0, 0)
        Me.tblPersZU.Controls.Add(Me.grpStreichung, 0, 1)
        Me.tblPersZU.Controls.Add(Me.grpZuzustellendeSchriftstuecke, 0, 2)
        Me.tblPersZU.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblPersZU.Location = New System.Drawing.Point(3, 3)
        Me.tblPersZU.Name = "tblPersZU"
        Me.tblPersZU.RowCount = 4
        Me.tblPersZU.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPersZU.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPersZU.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 70.05347!))
        Me.tblPersZU.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.tblPersZU.Size = New System.Drawing.Size(440, 287)
        Me.tblPersZU.TabIndex = 0
        '
        'wsDR
        '
        Me.wsDR.Akte = Nothing
        Me.wsDR.AutoSize = True
        Me.wsDR.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.wsDR.BackColor = System.Drawing.Color.Transparent
        Me.wsDR.BisDRNr = Nothing
        Me.wsDR.BtnOKVisible = True
        Me.wsDR.BtnRegisterVisible = True
        Me.wsDR.BtnSuchenVisible = True
        Me.wsDR.Caption = "DR-&Nr."
        Me.tblPersZU.SetColumnSpan(Me.wsDR, 2)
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
        Me.wsDR.Size = New System.Drawing.Size(434, 23)
        Me.wsDR.SucheWeiterleiten = False
        Me.wsDR.TabIndex = 1
        Me.wsDR.TitleWidth = 0
        Me.wsDR.VonBisMode = False
        '
        'grpStreichung
        '
        Me.grpStreichung.AutoSize = True
        Me.grpStreichung.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblPersZU.SetColumnSpan(Me.grpStreichung, 2)
        Me.grpStreichung.Controls.Add(Me.tblStreichung)
        Me.grpStreichung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpStreichung.Location = New System.Drawing.Point(3, 32)
        Me.grpStreichung.Name = "grpStreichung"
        Me.grpStreichung.Size = New System.Drawing.Size(434, 65)
        Me.grpStreichung.TabIndex = 2
        Me.grpStreichung.TabStop = False
        Me.grpStreichung.Text = "Streichung von ""Urschrift - Ausfertigung - Beglaubigte Abschrift"" auf der Über" &
    "gabe"
        '
        'pgOptionen
        '
        Me.pgOptionen.Controls.Add(Me.tblOptionen)
        Me.pgOptionen.Location = New System.Drawing.Point(4, 22)
        Me.pgOptionen.Name = "pgOptionen"
        Me.pgOptionen.Padding = New System.Windows.Forms.Padding(3)
        Me.pgOptionen.Size = New System.Drawing.Size(446, 293)
        Me.pgOptionen.TabIndex = 1
        Me.pgOptionen.Text = "Optionen"
        Me.pgOptionen.UseVisualStyleBackColor = True
        '
        'tblOptionen
        '
        Me.tblOptionen.AutoSize = True
        Me.tblOptionen.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblOptionen.ColumnCount = 2
        Me.tblOptionen.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblOptionen.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblOptionen.Controls.Add(Me.txtVersatzY, 1, 2)
        Me.tblOptionen.Controls.Add(Me.txtVersatzX, 0, 2)
        Me.tblOptionen.Controls.Add(Me.prnPersZU, 0, 1)
        Me.tblOptionen.Controls.Add(Me.lstFormulare, 0, 0)
        Me.tblOptionen.Controls.Add(Me.grpSchalter, 0, 3)
        Me.tblOptionen.Controls.Add(Me.grpNiederlegung, 0, 4)
        Me.tblOptionen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblOptionen.Location = New System.Drawing.Point(3, 3)
        Me.tblOptionen.Name = "tblOptionen"
        Me.tblOptionen.RowCount = 5
        Me.tblOptionen.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblOptionen.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblOptionen.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblOptionen.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblOptionen.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblOptionen.Size = New System.Drawing.Size(440, 287)
        Me.tblOptionen.TabIndex = 0
        '
        'txtVersatzY
        '
        Me.txtVersatzY.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtVersatzY.AutoSelect = False
        Me.txtVersatzY.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtVersatzY.AutoTab = False
        Me.txtVersatzY.CalcMode = False
        Me.txtVersatzY.Capitals = False
        Me.txtVersatzY.Caption = "Versatz Y (mm)"
        Me.txtVersatzY.Changed = False
        Me.txtVersatzY.ClearOnClick = False
        Me.txtVersatzY.CueBanner = Nothing
        Me.txtVersatzY.Decimals = 1
        Me.txtVersatzY.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtVersatzY.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtVersatzY.InhaltWidth = 134
        Me.txtVersatzY.Location = New System.Drawing.Point(223, 79)
        Me.txtVersatzY.Max = 0R
        Me.txtVersatzY.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtVersatzY.MaxLength = 4
        Me.txtVersatzY.Message = Nothing
        Me.txtVersatzY.Min = 0R
        Me.txtVersatzY.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtVersatzY.MsgControl = Nothing
        Me.txtVersatzY.Name = "txtVersatzY"
        Me.txtVersatzY.NoCursorTab = False
        Me.txtVersatzY.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtVersatzY.ReadOnly = False
        Me.txtVersatzY.SelLength = 0
        Me.txtVersatzY.SelStart = 0
        Me.txtVersatzY.ShortcutsEnabled = True
        Me.txtVersatzY.ShowUpDown = False
        Me.txtVersatzY.Size = New System.Drawing.Size(214, 20)
        Me.txtVersatzY.SpecialCR = True
        Me.txtVersatzY.TabIndex = 6
        Me.txtVersatzY.Text = Nothing
        Me.txtVersatzY.TitelAutoSize = False
        Me.txtVersatzY.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtVersatzY.TitleWidth = 80
        Me.txtVersatzY.TooltipText = Nothing
        Me.txtVersatzY.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typWERT
        '
        'txtVersatzX
        '
        Me.txtVersatzX.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtVersatzX.AutoSelect = False
        Me.txtVersatzX.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtVersatzX.AutoTab = False
        Me.txtVersatzX.CalcMode = False
        Me.txtVersatzX.Capitals = False
        Me.txtVersatzX.Caption = "Versatz X (mm)"
        Me.txtVersatzX.Changed = False
        Me.txtVersatzX.ClearOnClick = False
        Me.txtVersatzX.CueBanner = Nothing
        Me.txtVersatzX.Decimals = 1
        Me.txtVersatzX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtVersatzX.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtVersatzX.InhaltWidth = 134
        Me.txtVersatzX.Location = New System.Drawing.Point(3, 79)
        Me.txtVersatzX.Max = 0R
        Me.txtVersatzX.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtVersatzX.MaxLength = 4
        Me.txtVersatzX.Message = Nothing
        Me.txtVersatzX.Min = 0R
        Me.txtVersatzX.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtVersatzX.MsgControl = Nothing
        Me.txtVersatzX.Name = "txtVersatzX"
        Me.txtVersatzX.NoCursorTab = False
        Me.txtVersatzX.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtVersatzX.ReadOnly = False
        Me.txtVersatzX.SelLength = 0
        Me.txtVersatzX.SelStart = 0
        Me.txtVersatzX.ShortcutsEnabled = True
        Me.txtVersatzX.ShowUpDown = False
        Me.txtVersatzX.Size = New System.Drawing.Size(214, 20)
        Me.txtVersatzX.SpecialCR = True
        Me.txtVersatzX.TabIndex = 5
        Me.txtVersatzX.Text = Nothing
        Me.txtVersatzX.TitelAutoSize = False
        Me.txtVersatzX.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtVersatzX.TitleWidth = 80
        Me.txtVersatzX.TooltipText = Nothing
        Me.txtVersatzX.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typWERT
        '
        'prnPersZU
        '
        Me.prnPersZU.AnzahlDrucke = 1
        Me.prnPersZU.AutoSize = True
        Me.prnPersZU.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblOptionen.SetColumnSpan(Me.prnPersZU, 2)
        Me.prnPersZU.DeviceName = "\\PRINTSRV01.example\Kyocera FS-4000DN KX"
        Me.prnPersZU.Dock = System.Windows.Forms.DockStyle.Fill
        Me.prnPersZU.Duplex = False
        Me.prnPersZU.Location = New System.Drawing.Point(3, 41)
        Me.prnPersZU.Name = "prnPersZU"
        Me.prnPersZU.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.prnPersZU.Preview = False
        Me.prnPersZU.PrinterTrayName = Nothing
        Me.prnPersZU.PrintPDF = False
        Me.prnPersZU.Result = Nothing
        Me.prnPersZU.Schacht = 0
        Me.prnPersZU.ShortDeviceName = False
        Me.prnPersZU.ShowAnzahl = False
        Me.prnPersZU.ShowDuplex = False
        Me.prnPersZU.ShowPDFPrint = False
        Me.prnPersZU.ShowPreview = False
        Me.prnPersZU.Size = New System.Drawing.Size(434, 32)
        Me.prnPersZU.SplitterDistance = 153
        Me.prnPersZU.TabIndex = 4
        Me.prnPersZU.TitleWidthAnzahlDrucke = 80
        '
        'lstFormulare
        '
        Me.tblOptionen.SetColumnSpan(Me.lstFormulare, 2)
        Me.lstFormulare.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstFormulare.FormattingEnabled = True
        Me.lstFormulare.Location = New System.Drawing.Point(3, 3)
        Me.lstFormulare.Name = "lstFormulare"
        Me.lstFormulare.Size = New System.Drawing.Size(434, 32)
        Me.lstFormulare.TabIndex = 0
        '
        'grpSchalter
        '
        Me.grpSchalter.AutoSize = True
        Me.grpSchalter.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblOptionen.SetColumnSpan(Me.grpSchalter, 2)
        Me.grpSchalter.Controls.Add(Me.chkDruckKopf)
        Me.grpSchalter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpSchalter.Location = New System.Drawing.Point(3, 105)
        Me.grpSchalter.Name = "grpSchalter"
        Me.grpSchalter.Size = New System.Drawing.Size(434, 36)
        Me.grpSchalter.TabIndex = 7
        Me.grpSchalter.TabStop = False
        Me.grpSchalter.Text = "Schalter"
        '
        'chkDruckKopf
        '
        Me.chkDruckKopf.AutoSize = True
        Me.chkDruckKopf.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkDruckKopf.Location = New System.Drawing.Point(3, 16)
        Me.chkDruckKopf.Name = "chkDruckKopf"
        Me.chkDruckKopf.Size = New System.Drawing.Size(428, 17)
        Me.chkDruckKopf.TabIndex = 0
        Me.chkDruckKopf.Text = "Druck des Kopfes OHNE Telefon- oder Faxnummer"
        Me.chkDruckKopf.UseVisualStyleBackColor = True
        '
        'grpNiederlegung
        '
        Me.grpNiederlegung.AutoSize = True
        Me.grpNiederlegung.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblOptionen.SetColumnSpan(Me.grpNiederlegung, 2)
        Me.grpNiederlegung.Controls.Add(Me.tblNiederlegung)
        Me.grpNiederlegung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpNiederlegung.Location = New System.Drawing.Point(3, 147)
        Me.grpNiederlegung.Name = "grpNiederlegung"
        Me.grpNiederlegung.Size = New System.Drawing.Size(434, 137)
        Me.grpNiederlegung.TabIndex = 8
        Me.grpNiederlegung.TabStop = False
        Me.grpNiederlegung.Text = "Niedergelegt bei:"
        '
        'tblNiederlegung
        '
        Me.tblNiederlegung.AutoSize = True
        Me.tblNiederlegung.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblNiederlegung.ColumnCount = 1
        Me.tblNiederlegung.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblNiederlegung.Controls.Add(Me.txtNichtVor, 0, 4)
        Me.tblNiederlegung.Controls.Add(Me.txtPLZOrt, 0, 3)
        Me.tblNiederlegung.Controls.Add(Me.txtStrasse, 0, 2)
        Me.tblNiederlegung.Controls.Add(Me.txtName2, 0, 1)
        Me.tblNiederlegung.Controls.Add(Me.txtName1, 0, 0)
        Me.tblNiederlegung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblNiederlegung.Location = New System.Drawing.Point(3, 16)
        Me.tblNiederlegung.Name = "tblNiederlegung"
        Me.tblNiederlegung.RowCount = 5
        Me.tblNiederlegung.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblNiederlegung.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblNiederlegung.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblNiederlegung.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblNiederlegung.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblNiederlegung.Size = New System.Drawing.Size(428, 118)
        Me.tblNiederlegung.TabIndex = 0
        '
        'txtNichtVor
        '
        Me.txtNichtVor.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtNichtVor.AutoSelect = False
        Me.txtNichtVor.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtNichtVor.AutoTab = False
        Me.txtNichtVor.CalcMode = False
        Me.txtNichtVor.Capitals = False
        Me.txtNichtVor.Caption = "nicht vor (Uhrzeit)"
        Me.txtNichtVor.Changed = False
        Me.txtNichtVor.ClearOnClick = False
        Me.txtNichtVor.CueBanner = Nothing
        Me.txtNichtVor.Decimals = 1
        Me.txtNichtVor.Dock = System.Windows.Forms.DockStyle.Left
        Me.txtNichtVor.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtNichtVor.InhaltWidth = 134
        Me.txtNichtVor.Location = New System.Drawing.Point(3, 95)
        Me.txtNichtVor.Max = 0R
        Me.txtNichtVor.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtNichtVor.MaxLength = 4
        Me.txtNichtVor.Message = Nothing
        Me.txtNichtVor.Min = 0R
        Me.txtNichtVor.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtNichtVor.MsgControl = Nothing
        Me.txtNichtVor.Name = "txtNichtVor"
        Me.txtNichtVor.NoCursorTab = False
        Me.txtNichtVor.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtNichtVor.ReadOnly = False
        Me.txtNichtVor.SelLength = 0
        Me.txtNichtVor.SelStart = 0
        Me.txtNichtVor.ShortcutsEnabled = True
        Me.txtNichtVor.ShowUpDown = False
        Me.txtNichtVor.Size = New System.Drawing.Size(214, 20)
        Me.txtNichtVor.SpecialCR = True
        Me.txtNichtVor.TabIndex = 7
        Me.txtNichtVor.Text = Nothing
        Me.txtNichtVor.TitelAutoSize = False
        Me.txtNichtVor.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNichtVor.TitleWidth = 80
        Me.txtNichtVor.TooltipText = Nothing
        Me.txtNichtVor.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typDRUCKBAR
        '
        'txtPLZOrt
        '
        Me.txtPLZOrt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPLZOrt.Location = New System.Drawing.Point(3, 72)
        Me.txtPLZOrt.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.txtPLZOrt.Name = "txtPLZOrt"
        Me.txtPLZOrt.Size = New System.Drawing.Size(422, 20)
        Me.txtPLZOrt.TabIndex = 3
        '
        'txtStrasse
        '
        Me.txtStrasse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtStrasse.Location = New System.Drawing.Point(3, 49)
        Me.txtStrasse.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.txtStrasse.Name = "txtStrasse"
        Me.txtStrasse.Size = New System.Drawing.Size(422, 20)
        Me.txtStrasse.TabIndex = 2
        '
        'txtName2
        '
        Me.txtName2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtName2.Location = New System.Drawing.Point(3, 26)
        Me.txtName2.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.txtName2.Name = "txtName2"
        Me.txtName2.Size = New System.Drawing.Size(422, 20)
        Me.txtName2.TabIndex = 1
        '
        'txtName1
        '
        Me.txtName1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtName1.Location = New System.Drawing.Point(3, 3)
        Me.txtName1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.txtName1.Name = "txtName1"
        Me.txtName1.Size = New System.Drawing.Size(422, 20)
        Me.txtName1.TabIndex = 0
        '
        'tblStreichung
        '
        Me.tblStreichung.AutoSize = True
        Me.tblStreichung.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblStreichung.ColumnCount = 3
        Me.tblStreichung.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblStreichung.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblStreichung.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblStreichung.Controls.Add(Me.chkNurSchriftstueck, 0, 0)
        Me.tblStreichung.Controls.Add(Me.chkUrschrift, 0, 1)
        Me.tblStreichung.Controls.Add(Me.chkAusfertigung, 1, 1)
        Me.tblStreichung.Controls.Add(Me.chkBeglAbschrift, 2, 1)
        Me.tblStreichung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblStreichung.Location = New System.Drawing.Point(3, 16)
        Me.tblStreichung.Name = "tblStreichung"
        Me.tblStreichung.RowCount = 2
        Me.tblStreichung.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblStreichung.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblStreichung.Size = New System.Drawing.Size(428, 46)
        Me.tblStreichung.TabIndex = 0
        '
        'chkNurSchriftstueck
        '
        Me.chkNurSchriftstueck.AutoSize = True
        Me.chkNurSchriftstueck.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkNurSchriftstueck.Location = New System.Drawing.Point(3, 3)
        Me.chkNurSchriftstueck.Name = "chkNurSchriftstueck"
        Me.chkNurSchriftstueck.Size = New System.Drawing.Size(121, 17)
        Me.chkNurSchriftstueck.TabIndex = 0
        Me.chkNurSchriftstueck.Text = "Nur ""Schriftstück"""
        Me.chkNurSchriftstueck.UseVisualStyleBackColor = True
        '
        'chkUrschrift
        '
        Me.chkUrschrift.AutoSize = True
        Me.chkUrschrift.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkUrschrift.Location = New System.Drawing.Point(3, 26)
        Me.chkUrschrift.Name = "chkUrschrift"
        Me.chkUrschrift.Size = New System.Drawing.Size(121, 17)
        Me.chkUrschrift.TabIndex = 1
        Me.chkUrschrift.Text = """Urschrift"" streichen"
        Me.chkUrschrift.UseVisualStyleBackColor = True
        '
        'chkAusfertigung
        '
        Me.chkAusfertigung.AutoSize = True
        Me.chkAusfertigung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkAusfertigung.Location = New System.Drawing.Point(130, 26)
        Me.chkAusfertigung.Name = "chkAusfertigung"
        Me.chkAusfertigung.Size = New System.Drawing.Size(121, 17)
        Me.chkAusfertigung.TabIndex = 2
        Me.chkAusfertigung.Text = """Ausfertigung"" streichen"
        Me.chkAusfertigung.UseVisualStyleBackColor = True
        '
        'chkBeglAbschrift
        '
        Me.chkBeglAbschrift.AutoSize = True
        Me.chkBeglAbschrift.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkBeglAbschrift.Location = New System.Drawing.Point(257, 26)
        Me.chkBeglAbschrift.Name = "chkBeglAbschrift"
        Me.chkBeglAbschrift.Size = New System.Drawing.Size(168, 17)
        Me.chkBeglAbschrift.TabIndex = 3
        Me.chkBeglAbschrift.Text = """Beglaub. Abschrift"" streichen"
        Me.chkBeglAbschrift.UseVisualStyleBackColor = True
        '
        'grpZuzustellendeSchriftstuecke
        '
        Me.grpZuzustellendeSchriftstuecke.AutoSize = True
        Me.grpZuzustellendeSchriftstuecke.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblPersZU.SetColumnSpan(Me.grpZuzustellendeSchriftstuecke, 2)
        Me.grpZuzustellendeSchriftstuecke.Controls.Add(Me.tblSchriftstuecke)
        Me.grpZuzustellendeSchriftstuecke.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpZuzustellendeSchriftstuecke.Location = New System.Drawing.Point(3, 103)
        Me.grpZuzustellendeSchriftstuecke.Name = "grpZuzustellendeSchriftstuecke"
        Me.grpZuzustellendeSchriftstuecke.Size = New System.Drawing.Size(434, 133)
        Me.grpZuzustellendeSchriftstuecke.TabIndex = 3
        Me.grpZuzustellendeSchriftstuecke.TabStop = False
        Me.grpZuzustellendeSchriftstuecke.Text = "Zuzustellende Schriftstücke"
        '
        'tblSchriftstuecke
        '
        Me.tblSchriftstuecke.AutoSize = True
        Me.tblSchriftstuecke.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblSchriftstuecke.ColumnCount = 2
        Me.tblSchriftstuecke.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblSchriftstuecke.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblSchriftstuecke.Controls.Add(Me.optAkte, 0, 0)
        Me.tblSchriftstuecke.Controls.Add(Me.optSonstige, 1, 0)
        Me.tblSchriftstuecke.Controls.Add(Me.lstSchriftstuecke, 0, 1)
        Me.tblSchriftstuecke.Controls.Add(Me.txtSonstige, 1, 1)
        Me.tblSchriftstuecke.Controls.Add(Me.tblLadung, 1, 2)
        Me.tblSchriftstuecke.Controls.Add(Me.optEintragungsanordnung, 1, 4)
        Me.tblSchriftstuecke.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblSchriftstuecke.Location = New System.Drawing.Point(3, 16)
        Me.tblSchriftstuecke.Name = "tblSchriftstuecke"
        Me.tblSchriftstuecke.RowCount = 5
        Me.tblSchriftstuecke.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblSchriftstuecke.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblSchriftstuecke.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblSchriftstuecke.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblSchriftstuecke.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 13.0!))
        Me.tblSchriftstuecke.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblSchriftstuecke.Size = New System.Drawing.Size(428, 114)
        Me.tblSchriftstuecke.TabIndex = 4
        '
        'optAkte
        '
        Me.optAkte.AutoSize = True
        Me.optAkte.Location = New System.Drawing.Point(3, 3)
        Me.optAkte.Name = "optAkte"
        Me.optAkte.Size = New System.Drawing.Size(67, 17)
        Me.optAkte.TabIndex = 0
        Me.optAkte.TabStop = True
        Me.optAkte.Text = "aus Akte"
        Me.optAkte.UseVisualStyleBackColor = True
        '
        'optSonstige
        '
        Me.optSonstige.AutoSize = True
        Me.optSonstige.Location = New System.Drawing.Point(217, 3)
        Me.optSonstige.Name = "optSonstige"
        Me.optSonstige.Size = New System.Drawing.Size(66, 17)
        Me.optSonstige.TabIndex = 1
        Me.optSonstige.TabStop = True
        Me.optSonstige.Text = "Sonstige"
        Me.optSonstige.UseVisualStyleBackColor = True
        '
        'lstSchriftstuecke
        '
        Me.lstSchriftstuecke.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSchriftstuecke.FormattingEnabled = True
        Me.lstSchriftstuecke.IntegralHeight = False
        Me.lstSchriftstuecke.Location = New System.Drawing.Point(3, 26)
        Me.lstSchriftstuecke.Name = "lstSchriftstuecke"
        Me.tblSchriftstuecke.SetRowSpan(Me.lstSchriftstuecke, 4)
        Me.lstSchriftstuecke.Size = New System.Drawing.Size(208, 85)
        Me.lstSchriftstuecke.TabIndex = 2
        '
        'txtSonstige
        '
        Me.txtSonstige.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSonstige.Location = New System.Drawing.Point(217, 26)
        Me.txtSonstige.Name = "txtSonstige"
        Me.txtSonstige.Size = New System.Drawing.Size(208, 20)
        Me.txtSonstige.TabIndex = 3
        '
        'tblLadung
        '
        Me.tblLadung.AutoSize = True
        Me.tblLadung.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblLadung.ColumnCount = 2
        Me.tblLadung.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblLadung.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblLadung.Controls.Add(Me.optLadungEV, 0, 0)
        Me.tblLadung.Controls.Add(Me.optLadungVAK, 0, 1)
        Me.tblLadung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblLadung.Location = New System.Drawing.Point(217, 52)
        Me.tblLadung.Name = "tblLadung"
        Me.tblLadung.RowCount = 2
        Me.tblSchriftstuecke.SetRowSpan(Me.tblLadung, 2)
        Me.tblLadung.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblLadung.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblLadung.Size = New System.Drawing.Size(208, 46)
        Me.tblLadung.TabIndex = 4
        '
        'optLadungEV
        '
        Me.optLadungEV.AutoSize = True
        Me.optLadungEV.Location = New System.Drawing.Point(3, 3)
        Me.optLadungEV.Name = "optLadungEV"
        Me.optLadungEV.Size = New System.Drawing.Size(95, 17)
        Me.optLadungEV.TabIndex = 0
        Me.optLadungEV.TabStop = True
        Me.optLadungEV.Text = "Ladung zur EV"
        Me.optLadungEV.UseVisualStyleBackColor = True
        '
        'optLadungVAK
        '
        Me.optLadungVAK.AutoSize = True
        Me.optLadungVAK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.optLadungVAK.Location = New System.Drawing.Point(3, 26)
        Me.optLadungVAK.Name = "optLadungVAK"
        Me.optLadungVAK.Size = New System.Drawing.Size(98, 17)
        Me.optLadungVAK.TabIndex = 1
        Me.optLadungVAK.TabStop = True
        Me.optLadungVAK.Text = "Ladung zur VAK"
        Me.optLadungVAK.UseVisualStyleBackColor = True
        '
        'optEintragungsanordnung
        '
        Me.optEintragungsanordnung.AutoSize = True
        Me.optEintragungsanordnung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.optEintragungsanordnung.Location = New System.Drawing.Point(217, 104)
        Me.optEintragungsanordnung.Name = "optEintragungsanordnung"
        Me.optEintragungsanordnung.Size = New System.Drawing.Size(208, 7)
        Me.optEintragungsanordnung.TabIndex = 5
        Me.optEintragungsanordnung.TabStop = True
        Me.optEintragungsanordnung.Text = "Eintragungsanordnung"
        Me.optEintragungsanordnung.UseVisualStyleBackColor = True
        '
        'frmPersZU
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "frmPersZU"
        Me.panContent.ResumeLayout(False)
        Me.tabDialog.ResumeLayout(False)
        Me.pgPersZU.ResumeLayout(False)
        Me.pgPersZU.PerformLayout()
        Me.tblPersZU.ResumeLayout(False)
        Me.tblPersZU.PerformLayout()
        Me.grpStreichung.ResumeLayout(False)
        Me.grpStreichung.PerformLayout()
        Me.pgOptionen.ResumeLayout(False)
        Me.pgOptionen.PerformLayout()
        Me.tblOptionen.ResumeLayout(False)
        Me.tblOptionen.PerformLayout()
        Me.grpSchalter.ResumeLayout(False)
        Me.grpSchalter.PerformLayout()
        Me.grpNiederlegung.ResumeLayout(False)
        Me.grpNiederlegung.PerformLayout()
        Me.tblNiederlegung.ResumeLayout(False)
        Me.tblNiederlegung.PerformLayout()
        Me.tblStreichung.ResumeLayout(False)
        Me.tblStreichung.PerformLayout()
        Me.grpZuzustellendeSchriftstuecke.ResumeLayout(False)
        Me.grpZuzustellendeSchriftstuecke.PerformLayout()
        Me.tblSchriftstuecke.ResumeLayout(False)
        Me.tblSchriftstuecke.PerformLayout()
        Me.tblLadung.ResumeLayout(False)
        Me.tblLadung.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tabDialog As TabControl
    Friend WithEvents pgPersZU As TabPage
    Friend WithEvents pgOptionen As TabPage
    Friend WithEvents tblPersZU As TableLayoutPanel
    Friend WithEvents tblOptionen As TableLayoutPanel
    Friend WithEvents lstFormulare As ListBox
    Friend WithEvents prnPersZU As WSRtmNet.WsPrinter
    Friend WithEvents txtVersatzX As WSRtmNet.Editfield
    Friend WithEvents txtVersatzY As WSRtmNet.Editfield
    Friend WithEvents grpSchalter As GroupBox
    Friend WithEvents chkDruckKopf As CheckBox
    Friend WithEvents grpNiederlegung As GroupBox
    Friend WithEvents tblNiederlegung As TableLayoutPanel
    Friend WithEvents txtPLZOrt As TextBox
    Friend WithEvents txtStrasse As TextBox
    Friend WithEvents txtName2 As TextBox
    Friend WithEvents txtName1 As TextBox
    Friend WithEvents txtNichtVor As WSRtmNet.Editfield
    Friend WithEvents wsDR As GV.wsGVControls.wsDR
    Friend WithEvents grpStreichung As GroupBox
    Friend WithEvents tblStreichung As TableLayoutPanel
    Friend WithEvents chkNurSchriftstueck As CheckBox
    Friend WithEvents chkUrschrift As CheckBox
    Friend WithEvents chkAusfertigung As CheckBox
    Friend WithEvents chkBeglAbschrift As CheckBox
    Friend WithEvents grpZuzustellendeSchriftstuecke As GroupBox
    Friend WithEvents tblSchriftstuecke As TableLayoutPanel
    Friend WithEvents optAkte As RadioButton
    Friend WithEvents optSonstige As RadioButton
    Friend WithEvents lstSchriftstuecke As ListBox
    Friend WithEvents txtSonstige As TextBox
    Friend WithEvents tblLadung As TableLayoutPanel
    Friend WithEvents optLadungEV As RadioButton
    Friend WithEvents optLadungVAK As RadioButton
    Friend WithEvents optEintragungsanordnung As RadioButton
End Class
