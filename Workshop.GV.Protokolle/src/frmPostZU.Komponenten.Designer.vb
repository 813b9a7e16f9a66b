Partial Class frmPostZU
    Inherits WSRtmNet.WSFormUC

    'Hinweis: Die folgende Prozedur ist für den Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
      Me.components = New System.ComponentModel.Container()
      Dim Adresse2 As Workshop.WSRtmNet.Adresse = New Workshop.WSRtmNet.Adresse()
      Dim Bankverbindung1 As Workshop.WSRtmNet.Bankverbindung = New Workshop.WSRtmNet.Bankverbindung()
      Me.tabControl = New System.Windows.Forms.TabControl()
      Me.pgPostZU = New System.Windows.Forms.TabPage()
      Me.panPostZU = New System.Windows.Forms.Panel()
      Me.tblPostZU = New System.Windows.Forms.TableLayoutPanel()
      Me.tblDRNr = New System.Windows.Forms.TableLayoutPanel()
      Me.wsDR = New Workshop.GV.wsGVControls.wsDR()
      Me.grpSeiten = New System.Windows.Forms.GroupBox()
      Me.tblSeiten = New System.Windows.Forms.TableLayoutPanel()
      Me.chkVorderseite = New System.Windows.Forms.CheckBox()
      Me.chkRueckseite = New System.Windows.Forms.CheckBox()
      Me.chkUebergabe = New System.Windows.Forms.CheckBox()
      Me.chkUebergabeHinweis = New System.Windows.Forms.CheckBox()
      Me.chkVorblatt = New System.Windows.Forms.CheckBox()
      Me.chkVorblattHinweis = New System.Windows.Forms.CheckBox()
      Me.cmdRueckseiten = New System.Windows.Forms.Button()
      Me.cmdEinlieferung = New System.Windows.Forms.Button()
      Me.grpStreichung = New System.Windows.Forms.GroupBox()
      Me.tblSchriftstuecke = New System.Windows.Forms.TableLayoutPanel()
      Me.chkNurSchriftstueck = New System.Windows.Forms.CheckBox()
      Me.chkUrschrift = New System.Windows.Forms.CheckBox()
      Me.chkAusfertigung = New System.Windows.Forms.CheckBox()
      Me.chkAbschrift = New System.Windows.Forms.CheckBox()
      Me.grpSchriftstuecke = New System.Windows.Forms.GroupBox()
      Me.tblZuzustellende = New System.Windows.Forms.TableLayoutPanel()
      Me.txtUebergabedatum = New Workshop.WSRtmNet.Editfield()
      Me.optAkte = New System.Windows.Forms.RadioButton()
      Me.lstSchriftstuecke = New System.Windows.Forms.CheckedListBox()
      Me.txtSonstige = New System.Windows.Forms.TextBox()
      Me.optLadungEV = New System.Windows.Forms.RadioButton()
      Me.txtDatumEV = New Workshop.WSRtmNet.Editfield()
      Me.optLadungVAK = New System.Windows.Forms.RadioButton()
      Me.txtUhrzeitVAK = New Workshop.WSRtmNet.Editfield()
      Me.optSonstige = New System.Windows.Forms.RadioButton()
      Me.chkAVR15 = New System.Windows.Forms.CheckBox()
      Me.optEintragungsanordnung = New System.Windows.Forms.RadioButton()
      Me.grpPostunternehmen = New System.Windows.Forms.GroupBox()
      Me.tblPost = New System.Windows.Forms.TableLayoutPanel()
      Me.optPost = New System.Windows.Forms.RadioButton()
      Me.optPostAndere = New System.Windows.Forms.RadioButton()
      Me.txtPost = New System.Windows.Forms.TextBox()
      Me.txtBarcode = New Workshop.WSRtmNet.Editfield()
      Me.lstAdresse = New System.Windows.Forms.ListBox()
      Me.wsAdr = New Workshop.WSRtmNet.wsAdr()
      Me.panDRNr = New System.Windows.Forms.Panel()
      Me.pgOptionen = New System.Windows.Forms.TabPage()
      Me.panOptionen = New System.Windows.Forms.Panel()
      Me.tblOptUnten = New System.Windows.Forms.TableLayoutPanel()
      Me.grpWeitersenden = New System.Windows.Forms.GroupBox()
      Me.chkInland = New System.Windows.Forms.CheckBox()
      Me.chkBezirkLG = New System.Windows.Forms.CheckBox()
      Me.chkBezirkAG = New System.Windows.Forms.CheckBox()
      Me.grpSchalter = New System.Windows.Forms.GroupBox()
      Me.txtOrt = New Workshop.WSRtmNet.Editfield()
      Me.txtStrasse = New Workshop.WSRtmNet.Editfield()
      Me.chkAbweichendeAnschrift = New System.Windows.Forms.CheckBox()
      Me.chkRueckAG = New System.Windows.Forms.CheckBox()
      Me.chkDruckRuecksendeanschrift = New System.Windows.Forms.CheckBox()
      Me.chkZugestelltVorblatt = New System.Windows.Forms.CheckBox()
      Me.chkDruckTagesdatum = New System.Windows.Forms.CheckBox()
      Me.chkZuzustellendesSchriftstueck = New System.Windows.Forms.CheckBox()
      Me.chk2Urkunden = New System.Windows.Forms.CheckBox()
      Me.grpVermerke = New System.Windows.Forms.GroupBox()
      Me.chkErsatzzustellungAusgeschlossen = New System.Windows.Forms.CheckBox()
      Me.chkKeineErsatzzustellung = New System.Windows.Forms.CheckBox()
      Me.txtErsatzzustellungAn = New System.Windows.Forms.TextBox()
      Me.chkNiederlegung = New System.Windows.Forms.CheckBox()
      Me.chkAngabeUhrzeit = New System.Windows.Forms.CheckBox()
      Me.tblOptOben = New System.Windows.Forms.TableLayoutPanel()
      Me.grpFormulare = New System.Windows.Forms.GroupBox()
      Me.lstFormulare = New System.Windows.Forms.ListBox()
      Me.grpGelb = New System.Windows.Forms.GroupBox()
      Me.tblGelb = New System.Windows.Forms.TableLayoutPanel()
      Me.txtVersatzX = New Workshop.WSRtmNet.Editfield()
      Me.txtVersatzY = New Workshop.WSRtmNet.Editfield()
      Me.prnGelb = New Workshop.WSRtmNet.WsPrinter()
      Me.grpWeiss = New System.Windows.Forms.GroupBox()
      Me.prnWeiss = New Workshop.WSRtmNet.WsPrinter()
      Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
      Me.panContent.SuspendLayout
      Me.tabControl.SuspendLayout
      Me.pgPostZU.SuspendLayout
      Me.panPostZU.SuspendLayout
      Me.tblPostZU.SuspendLayout
      Me.tblDRNr.SuspendLayout
      Me.grpSeiten.SuspendLayout
      Me.tblSeiten.SuspendLayout
      Me.grpStreichung.SuspendLayout
      Me.tblSchriftstuecke.SuspendLayout
      Me.grpSchriftstuecke.SuspendLayout
      Me.tblZuzustellende.SuspendLayout
      Me.grpPostunternehmen.SuspendLayout
      Me.tblPost.SuspendLayout
      Me.pgOptionen.SuspendLayout
      Me.panOptionen.SuspendLayout
      Me.tblOptUnten.SuspendLayout
      Me.grpWeitersenden.SuspendLayout
      Me.grpSchalter.SuspendLayout
      Me.grpVermerke.SuspendLayout
      Me.tblOptOben.SuspendLayout
      Me.grpFormulare.SuspendLayout
      Me.grpGelb.SuspendLayout
      Me.tblGelb.SuspendLayout
      Me.grpWeiss.SuspendLayout
      Me.SuspendLayout
      '
      'panContent
      '
      Me.panContent.Controls.Add(Me.tabControl)
      Me.panContent.Size = New System.Drawing.Size(837, 515)
      '
      'panButtons
      '
      Me.panButtons.Location = New System.Drawing.Point(0, 515)
      Me.panButtons.Size = New System.Drawing.Size(837, 32)
      '
      'tabControl
      '
      Me.tabControl.Controls.Add(Me.pgPostZU)
      Me.tabControl.Controls.Add(Me.pgOptionen)
      Me.tabControl.Dock = System.Windows.Forms.DockStyle.Fill
      Me.tabControl.Location = New System.Drawing.Point(0, 0)
      Me.tabControl.Name = "tabControl"
      Me.tabControl.SelectedIndex = 0
      Me.tabControl.Size = New System.Drawing.Size(837, 515)
      Me.tabControl.TabIndex = 0
      '
      'pgPostZU
      '
      Me.pgPostZU.Controls.Add(Me.panPostZU)
      Me.pgPostZU.Controls.Add(Me.panDRNr)
      Me.pgPostZU.Location = New System.Drawing.Point(4, 29)
      Me.pgPostZU.Name = "pgPostZU"
      Me.pgPostZU.Padding = New System.Windows.Forms.Padding(3)
      Me.pgPostZU.Size = New System.Drawing.Size(829, 482)
      Me.pgPostZU.TabIndex = 0
      Me.pgPostZU.Text = "Post-ZU"
      Me.pgPostZU.UseVisualStyleBackColor = True
      '
      'panPostZU
      '
      Me.panPostZU.AutoSize = True
      Me.panPostZU.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.panPostZU.Controls.Add(Me.tblPostZU)
      Me.panPostZU.Dock = System.Windows.Forms.DockStyle.Fill
      Me.panPostZU.Location = New System.Drawing.Point(3, 3)
      Me.panPostZU.Name = "panPostZU"
      Me.panPostZU.Size = New System.Drawing.Size(823, 476)
      Me.panPostZU.TabIndex = 0
      '
      'tblPostZU
      '
      Me.tblPostZU.AutoSize = True
      Me.tblPostZU.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.tblPostZU.ColumnCount = 2
      Me.tblPostZU.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50!))
      Me.tblPostZU.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50!))
      Me.tblPostZU.Controls.Add(Me.tblDRNr, 0, 0)
      Me.tblPostZU.Controls.Add(Me.grpSeiten, 0, 1)
      Me.tblPostZU.Controls.Add(Me.grpStreichung, 0, 2)
      Me.tblPostZU.Controls.Add(Me.grpSchriftstuecke, 0, 3)
      Me.tblPostZU.Controls.Add(Me.grpPostunternehmen, 0, 4)
      Me.tblPostZU.Controls.Add(Me.lstAdresse, 0, 5)
      Me.tblPostZU.Controls.Add(Me.wsAdr, 1, 5)
      Me.tblPostZU.Dock = System.Windows.Forms.DockStyle.Fill
      Me.tblPostZU.Location = New System.Drawing.Point(0, 0)
      Me.tblPostZU.Name = "tblPostZU"
      Me.tblPostZU.RowCount = 6
      Me.tblPostZU.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.tblPostZU.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.tblPostZU.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.tblPostZU.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.tblPostZU.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.tblPostZU.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.tblPostZU.Size = New System.Drawing.Size(823, 476)
      Me.tblPostZU.TabIndex = 2
      '
      'tblDRNr
      '
      Me.tblDRNr.AutoSize = True
      Me.tblDRNr.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.tblDRNr.ColumnCount = 2
      Me.tblPostZU.SetColumnSpan(Me.tblDRNr, 2)
      Me.tblDRNr.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
      Me.tblDRNr.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 817!))
      Me.tblDRNr.Controls.Add(Me.wsDR, 1, 0)
      Me.tblDRNr.Dock = System.Windows.Forms.DockStyle.Fill
      Me.tblDRNr.Location = New System.Drawing.Point(3, 3)
      Me.tblDRNr.Name = "tblDRNr"
      Me.tblDRNr.RowCount = 1
      Me.tblDRNr.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.tblDRNr.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36!))
      Me.tblDRNr.Size = New System.Drawing.Size(817, 36)
      Me.tblDRNr.TabIndex = 1
      '
      'wsDR
      '
      Me.wsDR.Akte = Nothing
      Me.wsDR.AutoSize = True
      Me.wsDR.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.wsDR.BackColor = System.Drawing.Color.Transparent
      Me.wsDR.BisDRNr = Nothing
      Me.wsDR.BtnOKVisible = False
      Me.wsDR.BtnRegisterVisible = False
      Me.wsDR.BtnSuchenVisible = False
      Me.wsDR.Caption = "DR-&Nr."
      Me.wsDR.DRNr = Nothing
      Me.wsDR.DRRegister = Workshop.GVDaten.Enums.eSperren.DR1
      Me.wsDR.DRVisible = True
      Me.wsDR.EmptyMode = False
      Me.wsDR.ForeColor = System.Drawing.SystemColors.ControlText
      Me.wsDR.Jahr = "23"
      Me.wsDR.Location = New System.Drawing.Point(3, 3)
      Me.wsDR.MsgControl = Nothing
      Me.wsDR.Name = "wsDR"
      Me.wsDR.ReadOnly = False
      Me.wsDR.Size = New System.Drawing.Size(321, 30)
      Me.wsDR.SucheWeiterleiten = False
      Me.wsDR.TabIndex = 0
      Me.wsDR.TitleWidth = 0
      Me.wsDR.VonBisMode = False
      '
      'grpSeiten
      '
      Me.grpSeiten.AutoSize = True
      Me.grpSeiten.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.tblPostZU.SetColumnSpan(Me.grpSeiten, 2)
      Me.grpSeiten.Controls.Add(Me.tblSeiten)
      Me.grpSeiten.Dock = System.Windows.Forms.DockStyle.Fill
      Me.grpSeiten.Location = New System.Drawing.Point(0, 42)
      Me.grpSeiten.Margin = New System.Windows.Forms.Padding(0)
      Me.grpSeiten.Name = "grpSeiten"
      Me.grpSeiten.Size = New System.Drawing.Size(823, 73)
      Me.grpSeiten.TabIndex = 3
      Me.grpSeiten.TabStop = False
      Me.grpSeiten.Text = "Zu druckende Seiten"
      '
      'tblSeiten
      '
      Me.tblSeiten.AutoSize = True
      Me.tblSeiten.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.tblSeiten.ColumnCount = 5
      Me.tblSeiten.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25!))
      Me.tblSeiten.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25!))
      Me.tblSeiten.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25!))
      Me.tblSeiten.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25!))
      Me.tblSeiten.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 114!))
      Me.tblSeiten.Controls.Add(Me.chkVorderseite, 0, 0)
      Me.tblSeiten.Controls.Add(Me.chkRueckseite, 1, 0)
      Me.tblSeiten.Controls.Add(Me.chkUebergabe, 2, 0)
      Me.tblSeiten.Controls.Add(Me.chkUebergabeHinweis, 2, 1)
      Me.tblSeiten.Controls.Add(Me.chkVorblatt, 3, 0)
      Me.tblSeiten.Controls.Add(Me.chkVorblattHinweis, 3, 1)
      Me.tblSeiten.Controls.Add(Me.cmdRueckseiten, 4, 1)
      Me.tblSeiten.Controls.Add(Me.cmdEinlieferung, 4, 0)
      Me.tblSeiten.Dock = System.Windows.Forms.DockStyle.Fill
      Me.tblSeiten.Location = New System.Drawing.Point(3, 22)
      Me.tblSeiten.Margin = New System.Windows.Forms.Padding(0)
      Me.tblSeiten.Name = "tblSeiten"
      Me.tblSeiten.RowCount = 2
      Me.tblSeiten.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50!))
      Me.tblSeiten.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50!))
      Me.tblSeiten.Size = New System.Drawing.Size(817, 48)
      Me.tblSeiten.TabIndex = 0
      '
      'chkVorderseite
      '
      Me.chkVorderseite.AutoSize = True
      Me.chkVorderseite.Dock = System.Windows.Forms.DockStyle.Fill
      Me.chkVorderseite.Location = New System.Drawing.Point(3, 0)
      Me.chkVorderseite.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
      Me.chkVorderseite.Name = "chkVorderseite"
      Me.chkVorderseite.Size = New System.Drawing.Size(172, 24)
      Me.chkVorderseite.TabIndex = 0
      Me.chkVorderseite.Text = "Vorderseite"
      Me.chkVorderseite.UseVisualStyleBackColor = True
      '
      'chkRueckseite
      '
      Me.chkRueckseite.AutoSize = True
      Me.chkRueckseite.Dock = System.Windows.Forms.DockStyle.Fill
      Me.chkRueckseite.Location = New System.Drawing.Point(178, 0)
      Me.chkRueckseite.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
      Me.chkRueckseite.Name = "chkRueckseite"
      Me.chkRueckseite.Size = New System.Drawing.Size(172, 24)
      Me.chkRueckseite.TabIndex = 1
      Me.chkRueckseite.Text = "Rückseite"
      Me.chkRueckseite.UseVisualStyleBackColor = True
      '
      'chkUebergabe
      '
      Me.chkUebergabe.AutoSize = True
      Me.chkUebergabe.Dock = System.Windows.Forms.DockStyle.Top
      Me.chkUebergabe.Location = New System.Drawing.Point(350, 0)
      Me.chkUebergabe.Margin = New System.Windows.Forms.Padding(0)
      Me.chkUebergabe.Name = "chkUebergabe"
      Me.chkUebergabe.Size = New System.Drawing.Size(175, 24)
      Me.chkUebergabe.TabIndex = 2
      Me.chkUebergabe.Text = "Übergabe"
      Me.chkUebergabe.UseVisualStyleBackColor = True
      '
      'chkUebergabeHinweis
      '
      Me.chkUebergabeHinweis.AutoSize = True
      Me.chkUebergabeHinweis.Dock = System.Windows.Forms.DockStyle.Top
      Me.chkUebergabeHinweis.Location = New System.Drawing.Point(360, 24)
      Me.chkUebergabeHinweis.Margin = New System.Windows.Forms.Padding(GROUPPZU, 0, 3, 0)
      Me.chkUebergabeHinweis.Name = "chkUebergabeHinweis"
      Me.chkUebergabeHinweis.Size = New System.Drawing.Size(162, 24)
      Me.chkUebergabeHinweis.TabIndex = 3
      Me.chkUebergabeHinweis.Text = "mit Hinweis"
      Me.ToolTip.SetToolTip(Me.chkUebergabeHinweis, "Drucke Hinweis auf Nichtzuständigkeit")
      Me.chkUebergabeHinweis.UseVisualStyleBackColor = True
      '
      'chkVorblatt
      '
      Me.chkVorblatt.AutoSize = True
      Me.chkVorblatt.Dock = System.Windows.Forms.DockStyle.Top
      Me.chkVorblatt.Location = New System.Drawing.Point(525, 0)
      Me.chkVorblatt.Margin = New System.Windows.Forms.Padding(0)
      Me.chkVorblatt.Name = "chkVorblatt"
      Me.chkVorblatt.Size = New System.Drawing.Size(175, 24)
      Me.chkVorblatt.TabIndex = 4
      Me.chkVorblatt.Text = "Vorblatt"
      Me.chkVorblatt.UseVisualStyleBackColor = True
      '
      'chkVorblattHinweis
      '
      Me.chkVorblattHinweis.AutoSize = True
      Me.chkVorblattHinweis.Dock = System.Windows.Forms.DockStyle.Top
      Me.chkVorblattHinweis.Location = New System.Drawing.Point(535, 24)
      Me.chkVorblattHinweis.Margin = New System.Windows.Forms.Padding(GROUPPZU, 0, 3, 0)
      Me.chkVorblattHinweis.Name = "chkVorblattHinweis"
      Me.chkVorblattHinweis.Size = New System.Drawing.Size(162, 24)
      Me.chkVorblattHinweis.TabIndex = 5
      Me.chkVorblattHinweis.Text = "mit Hinweis"
      Me.ToolTip.SetToolTip(Me.chkVorblattHinweis, "Drucke Hinweis auf Nichtzuständigkeit")
      Me.chkVorblattHinweis.UseVisualStyleBackColor = True
      '
      'cmdRueckseiten
      '
      Me.cmdRueckseiten.Dock = System.Windows.Forms.DockStyle.Top
      Me.cmdRueckseiten.Location = New System.Drawing.Point(703, 24)
      Me.cmdRueckseiten.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
      Me.cmdRueckseiten.Name = "cmdRueckseiten"
      Me.cmdRueckseiten.Size = New System.Drawing.Size(111, 22)
      Me.cmdRueckseiten.TabIndex = 6
      Me.cmdRueckseiten.Text = "Rückseiten"
      Me.cmdRueckseiten.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      Me.ToolTip.SetToolTip(Me.cmdRueckseiten, "Post-ZU vorbereiten für Drucker ohne Duplex")
      Me.cmdRueckseiten.UseVisualStyleBackColor = True
      '
      'cmdEinlieferung
      '
      Me.cmdEinlieferung.Dock = System.Windows.Forms.DockStyle.Top
      Me.cmdEinlieferung.Location = New System.Drawing.Point(703, 0)
      Me.cmdEinlieferung.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
      Me.cmdEinlieferung.Name = "cmdEinlieferung"
      Me.cmdEinlieferung.Size = New System.Drawing.Size(111, 22)
      Me.cmdEinlieferung.TabIndex = 7
      Me.cmdEinlieferung.Text = "Einlieferung..."
      Me.cmdEinlieferung.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      Me.ToolTip.SetToolTip(Me.cmdEinlieferung, "Erstellen und Drucken einer Einlieferungsliste für Zustellungen")
      Me.cmdEinlieferung.UseVisualStyleBackColor = True
      '
      'grpStreichung
      '
      Me.grpStreichung.AutoSize = True
      Me.grpStreichung.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.tblPostZU.SetColumnSpan(Me.grpStreichung, 2)
      Me.grpStreichung.Controls.Add(Me.tblSchriftstuecke)
      Me.grpStreichung.Dock = System.Windows.Forms.DockStyle.Fill
      Me.grpStreichung.Location = New System.Drawing.Point(0, 115)
      Me.grpStreichung.Margin = New System.Windows.Forms.Padding(0)
      Me.grpStreichung.Name = "grpStreichung"
      Me.grpStreichung.Size = New System.Drawing.Size(823, 73)
      Me.grpStreichung.TabIndex = 4
      Me.grpStreichung.TabStop = False
      Me.grpStreichung.Text = "Streichung von ""Urschrift - Ausfertigung - Beglaubigte Abschrift"" auf der Übergab" &
    "e"
      '
      'tblSchriftstuecke
      '
      Me.tblSchriftstuecke.AutoSize = True
      Me.tblSchriftstuecke.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.tblSchriftstuecke.ColumnCount = 3
      Me.tblSchriftstuecke.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 34!))
      Me.tblSchriftstuecke.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33!))
      Me.tblSchriftstuecke.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33!))
      Me.tblSchriftstuecke.Controls.Add(Me.chkNurSchriftstueck, 0, 0)
      Me.tblSchriftstuecke.Controls.Add(Me.chkUrschrift, 0, 1)
      Me.tblSchriftstuecke.Controls.Add(Me.chkAusfertigung, 1, 1)
      Me.tblSchriftstuecke.Controls.Add(Me.chkAbschrift, 2, 1)
      Me.tblSchriftstuecke.Dock = System.Windows.Forms.DockStyle.Fill
      Me.tblSchriftstuecke.Location = New System.Drawing.Point(3, 22)
      Me.tblSchriftstuecke.Name = "tblSchriftstuecke"
      Me.tblSchriftstuecke.RowCount = 2
      Me.tblSchriftstuecke.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.tblSchriftstuecke.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.tblSchriftstuecke.Size = New System.Drawing.Size(817, 48)
      Me.tblSchriftstuecke.TabIndex = 0
      '
      'chkNurSchriftstueck
      '
      Me.chkNurSchriftstueck.AutoSize = True
      Me.chkNurSchriftstueck.Dock = System.Windows.Forms.DockStyle.Top
      Me.chkNurSchriftstueck.Location = New System.Drawing.Point(0, 0)
      Me.chkNurSchriftstueck.Margin = New System.Windows.Forms.Padding(0)
      Me.chkNurSchriftstueck.Name = "chkNurSchriftstueck"
      Me.chkNurSchriftstueck.Size = New System.Drawing.Size(277, 24)
      Me.chkNurSchriftstueck.TabIndex = 0
      Me.chkNurSchriftstueck.Text = "Nur ""Schriftstück"""
      Me.ToolTip.SetToolTip(Me.chkNurSchriftstueck, "Es wird nur das Wort ""Schriftstück""  vor das zuzustellende Schriftstück gedruckt")
      Me.chkNurSchriftstueck.UseVisualStyleBackColor = True
      '
      'chkUrschrift
      '
      Me.chkUrschrift.AutoSize = True
      Me.chkUrschrift.Dock = System.Windows.Forms.DockStyle.Top
      Me.chkUrschrift.Location = New System.Drawing.Point(0, 24)
      Me.chkUrschrift.Margin = New System.Windows.Forms.Padding(0)
      Me.chkUrschrift.Name = "chkUrschrift"
      Me.chkUrschrift.Size = New System.Drawing.Size(277, 24)
      Me.chkUrschrift.TabIndex = 1
      Me.chkUrschrift.Text = """Urschrift"" streichen"
      Me.chkUrschrift.UseVisualStyleBackColor = True
      '
      'chkAusfertigung
      '
      Me.chkAusfertigung.AutoSize = True
      Me.chkAusfertigung.Dock = System.Windows.Forms.DockStyle.Top
      Me.chkAusfertigung.Location = New System.Drawing.Point(277, 24)
      Me.chkAusfertigung.Margin = New System.Windows.Forms.Padding(0)
      Me.chkAusfertigung.Name = "chkAusfertigung"
      Me.chkAusfertigung.Size = New System.Drawing.Size(269, 24)
      Me.chkAusfertigung.TabIndex = 2
      Me.chkAusfertigung.Text = """Ausfertigung"" streichen"
      Me.chkAusfertigung.UseVisualStyleBackColor = True
      '
      'chkAbschrift
      '
      Me.chkAbschrift.AutoSize = True
      Me.chkAbschrift.Dock = System.Windows.Forms.DockStyle.Top
      Me.chkAbschrift.Location = New System.Drawing.Point(546, 24)
      Me.chkAbschrift.Margin = New System.Windows.Forms.Padding(0)
      Me.chkAbschrift.Name = "chkAbschrift"
      Me.chkAbschrift.Size = New System.Drawing.Size(271, 24)
      Me.chkAbschrift.TabIndex = 3
      Me.chkAbschrift.Text = """Beglaub. Abschrift"" streichen"
      Me.chkAbschrift.UseVisualStyleBackColor = True
      '
      'grpSchriftstuecke
      '
      Me.grpSchriftstuecke.AutoSize = True
      Me.grpSchriftstuecke.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.tblPostZU.SetColumnSpan(Me.grpSchriftstuecke, 2)
      Me.grpSchriftstuecke.Controls.Add(Me.tblZuzustellende)
      Me.grpSchriftstuecke.Dock = System.Windows.Forms.DockStyle.Fill
      Me.grpSchriftstuecke.Location = New System.Drawing.Point(0, 188)
      Me.grpSchriftstuecke.Margin = New System.Windows.Forms.Padding(0)
      Me.grpSchriftstuecke.Name = "grpSchriftstuecke"
      Me.grpSchriftstuecke.Size = New System.Drawing.Size(823, 184)
      Me.grpSchriftstuecke.TabIndex = 5
      Me.grpSchriftstuecke.TabStop = False
      Me.grpSchriftstuecke.Text = "Zuzustellende Schriftstücke"
      '
      'tblZuzustellende
      '
      Me.tblZuzustellende.AutoSize = True
      Me.tblZuzustellende.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.tblZuzustellende.ColumnCount = 3
      Me.tblZuzustellende.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40!))
      Me.tblZuzustellende.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40!))
      Me.tblZuzustellende.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20!))
      Me.tblZuzustellende.Controls.Add(Me.txtUebergabedatum, 0, 5)
      Me.tblZuzustellende.Controls.Add(Me.optAkte, 0, 0)
      Me.tblZuzustellende.Controls.Add(Me.lstSchriftstuecke, 0, 1)
      Me.tblZuzustellende.Controls.Add(Me.txtSonstige, 1, 1)
      Me.tblZuzustellende.Controls.Add(Me.optLadungEV, 1, 2)
      Me.tblZuzustellende.Controls.Add(Me.txtDatumEV, 2, 2)
      Me.tblZuzustellende.Controls.Add(Me.optLadungVAK, 1, 3)
      Me.tblZuzustellende.Controls.Add(Me.txtUhrzeitVAK, 2, 3)
      Me.tblZuzustellende.Controls.Add(Me.optSonstige, 1, 0)
      Me.tblZuzustellende.Controls.Add(Me.chkAVR15, 1, 5)
      Me.tblZuzustellende.Controls.Add(Me.optEintragungsanordnung, 1, 4)
      Me.tblZuzustellende.Dock = System.Windows.Forms.DockStyle.Fill
      Me.tblZuzustellende.Location = New System.Drawing.Point(3, 22)
      Me.tblZuzustellende.Name = "tblZuzustellende"
      Me.tblZuzustellende.RowCount = 6
      Me.tblZuzustellende.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.tblZuzustellende.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.tblZuzustellende.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.tblZuzustellende.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.tblZuzustellende.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.tblZuzustellende.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.tblZuzustellende.Size = New System.Drawing.Size(817, 159)
      Me.tblZuzustellende.TabIndex = 0
      '
      'txtUebergabedatum
      '
      Me.txtUebergabedatum.Alignment = System.Windows.Forms.HorizontalAlignment.Left
      Me.txtUebergabedatum.AutoSelect = False
      Me.txtUebergabedatum.AutoSize = True
      Me.txtUebergabedatum.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.txtUebergabedatum.AutoTab = False
      Me.txtUebergabedatum.CalcMode = False
      Me.txtUebergabedatum.Capitals = False
      Me.txtUebergabedatum.Caption = "Datum "
      Me.txtUebergabedatum.Changed = False
      Me.txtUebergabedatum.ClearOnClick = False
      Me.txtUebergabedatum.CueBanner = Nothing
      Me.txtUebergabedatum.Decimals = 0
      Me.txtUebergabedatum.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
      Me.txtUebergabedatum.InhaltWidth = 63
      Me.txtUebergabedatum.Location = New System.Drawing.Point(0, 138)
      Me.txtUebergabedatum.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
      Me.txtUebergabedatum.Max = 0R
      Me.txtUebergabedatum.MaximumSize = New System.Drawing.Size(0, 20)
      Me.txtUebergabedatum.MaxLength = 8
      Me.txtUebergabedatum.Message = Nothing
      Me.txtUebergabedatum.Min = 0R
      Me.txtUebergabedatum.MinimumSize = New System.Drawing.Size(0, 20)
      Me.txtUebergabedatum.MsgControl = Nothing
      Me.txtUebergabedatum.Name = "txtUebergabedatum"
      Me.txtUebergabedatum.NoCursorTab = False
      Me.txtUebergabedatum.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
      Me.txtUebergabedatum.ReadOnly = False
      Me.txtUebergabedatum.SelLength = 0
      Me.txtUebergabedatum.SelStart = 0
      Me.txtUebergabedatum.ShortcutsEnabled = True
      Me.txtUebergabedatum.ShowUpDown = False
      Me.txtUebergabedatum.Size = New System.Drawing.Size(158, 20)
      Me.txtUebergabedatum.SpecialCR = True
      Me.txtUebergabedatum.TabIndex = 8
      Me.txtUebergabedatum.Text = Nothing
      Me.txtUebergabedatum.TitelAutoSize = False
      Me.txtUebergabedatum.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
      Me.txtUebergabedatum.TitleWidth = 95
      Me.txtUebergabedatum.TooltipText = Nothing
      Me.txtUebergabedatum.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typDATUM
      '
      'optAkte
      '
      Me.optAkte.AutoSize = True
      Me.optAkte.Checked = True
      Me.optAkte.Dock = System.Windows.Forms.DockStyle.Left
      Me.optAkte.Location = New System.Drawing.Point(0, 0)
      Me.optAkte.Margin = New System.Windows.Forms.Padding(0)
      Me.optAkte.Name = "optAkte"
      Me.optAkte.Size = New System.Drawing.Size(97, 24)
      Me.optAkte.TabIndex = 9
      Me.optAkte.TabStop = True
      Me.optAkte.Text = "aus Akte"
      Me.optAkte.UseVisualStyleBackColor = True
      '
      'lstSchriftstuecke
      '
      Me.lstSchriftstuecke.Dock = System.Windows.Forms.DockStyle.Fill
      Me.lstSchriftstuecke.FormattingEnabled = True
      Me.lstSchriftstuecke.IntegralHeight = False
      Me.lstSchriftstuecke.Location = New System.Drawing.Point(3, 24)
      Me.lstSchriftstuecke.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
      Me.lstSchriftstuecke.Name = "lstSchriftstuecke"
      Me.tblZuzustellende.SetRowSpan(Me.lstSchriftstuecke, 4)
      Me.lstSchriftstuecke.Size = New System.Drawing.Size(323, 111)
      Me.lstSchriftstuecke.TabIndex = 1
      '
      'txtSonstige
      '
      Me.tblZuzustellende.SetColumnSpan(Me.txtSonstige, 2)
      Me.txtSonstige.Dock = System.Windows.Forms.DockStyle.Fill
      Me.txtSonstige.Location = New System.Drawing.Point(329, 24)
      Me.txtSonstige.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
      Me.txtSonstige.Name = "txtSonstige"
      Me.txtSonstige.Size = New System.Drawing.Size(488, 26)
      Me.txtSonstige.TabIndex = 2
      '
      'optLadungEV
      '
      Me.optLadungEV.AutoSize = True
      Me.optLadungEV.Location = New System.Drawing.Point(329, 50)
      Me.optLadungEV.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
      Me.optLadungEV.Name = "optLadungEV"
      Me.optLadungEV.Size = New System.Drawing.Size(140, 24)
      Me.optLadungEV.TabIndex = 3
      Me.optLadungEV.TabStop = True
      Me.optLadungEV.Text = "Ladung zur EV"
      Me.optLadungEV.UseVisualStyleBackColor = True
      '
      'txtDatumEV
      '
      Me.txtDatumEV.Alignment = System.Windows.Forms.HorizontalAlignment.Left
      Me.txtDatumEV.AutoSelect = False
      Me.txtDatumEV.AutoTab = False
      Me.txtDatumEV.CalcMode = False
      Me.txtDatumEV.Capitals = False
      Me.txtDatumEV.Caption = "am"
      Me.txtDatumEV.Changed = False
      Me.txtDatumEV.ClearOnClick = False
      Me.txtDatumEV.CueBanner = Nothing
      Me.txtDatumEV.Decimals = 0
      Me.txtDatumEV.Dock = System.Windows.Forms.DockStyle.Fill
      Me.txtDatumEV.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
      Me.txtDatumEV.InhaltWidth = 85
      Me.txtDatumEV.Location = New System.Drawing.Point(652, 53)
      Me.txtDatumEV.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
      Me.txtDatumEV.Max = 0R
      Me.txtDatumEV.MaximumSize = New System.Drawing.Size(0, 20)
      Me.txtDatumEV.MaxLength = 8
      Me.txtDatumEV.Message = Nothing
      Me.txtDatumEV.Min = 0R
      Me.txtDatumEV.MinimumSize = New System.Drawing.Size(0, 20)
      Me.txtDatumEV.MsgControl = Nothing
      Me.txtDatumEV.Name = "txtDatumEV"
      Me.txtDatumEV.NoCursorTab = False
      Me.txtDatumEV.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
      Me.txtDatumEV.ReadOnly = False
      Me.txtDatumEV.SelLength = 0
      Me.txtDatumEV.SelStart = 0
      Me.txtDatumEV.ShortcutsEnabled = True
      Me.txtDatumEV.ShowUpDown = False
      Me.txtDatumEV.Size = New System.Drawing.Size(165, 20)
      Me.txtDatumEV.SpecialCR = True
      Me.txtDatumEV.TabIndex = 4
      Me.txtDatumEV.Text = Nothing
      Me.txtDatumEV.TitelAutoSize = False
      Me.txtDatumEV.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
      Me.txtDatumEV.TitleWidth = 80
      Me.txtDatumEV.TooltipText = Nothing
      Me.txtDatumEV.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typDATUM
      '
      'optLadungVAK
      '
      Me.optLadungVAK.AutoSize = True
      Me.optLadungVAK.Dock = System.Windows.Forms.DockStyle.Fill
      Me.optLadungVAK.Location = New System.Drawing.Point(329, 77)
      Me.optLadungVAK.Margin = New System.Windows.Forms.Padding(3, 3, 0, 0)
      Me.optLadungVAK.Name = "optLadungVAK"
      Me.optLadungVAK.Size = New System.Drawing.Size(323, 24)
      Me.optLadungVAK.TabIndex = 5
      Me.optLadungVAK.Text = "Ladung zur VAK"
      Me.optLadungVAK.UseVisualStyleBackColor = True
      '
      'txtUhrzeitVAK
      '
      Me.txtUhrzeitVAK.Alignment = System.Windows.Forms.HorizontalAlignment.Left
      Me.txtUhrzeitVAK.AutoSelect = False
      Me.txtUhrzeitVAK.AutoTab = False
      Me.txtUhrzeitVAK.CalcMode = False
      Me.txtUhrzeitVAK.Capitals = False
      Me.txtUhrzeitVAK.Caption = "um"
      Me.txtUhrzeitVAK.Changed = False
      Me.txtUhrzeitVAK.ClearOnClick = False
      Me.txtUhrzeitVAK.CueBanner = Nothing
      Me.txtUhrzeitVAK.Decimals = 2
      Me.txtUhrzeitVAK.Dock = System.Windows.Forms.DockStyle.Fill
      Me.txtUhrzeitVAK.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
      Me.txtUhrzeitVAK.InhaltWidth = 85
      Me.txtUhrzeitVAK.Location = New System.Drawing.Point(652, 77)
      Me.txtUhrzeitVAK.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
      Me.txtUhrzeitVAK.Max = 0R
      Me.txtUhrzeitVAK.MaximumSize = New System.Drawing.Size(0, 20)
      Me.txtUhrzeitVAK.MaxLength = 5
      Me.txtUhrzeitVAK.Message = Nothing
      Me.txtUhrzeitVAK.Min = 0R
      Me.txtUhrzeitVAK.MinimumSize = New System.Drawing.Size(0, 20)
      Me.txtUhrzeitVAK.MsgControl = Nothing
      Me.txtUhrzeitVAK.Name = "txtUhrzeitVAK"
      Me.txtUhrzeitVAK.NoCursorTab = False
      Me.txtUhrzeitVAK.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
      Me.txtUhrzeitVAK.ReadOnly = False
      Me.txtUhrzeitVAK.SelLength = 0
      Me.txtUhrzeitVAK.SelStart = 0
      Me.txtUhrzeitVAK.ShortcutsEnabled = True
      Me.txtUhrzeitVAK.ShowUpDown = False
      Me.txtUhrzeitVAK.Size = New System.Drawing.Size(165, 20)
      Me.txtUhrzeitVAK.SpecialCR = True
      Me.txtUhrzeitVAK.TabIndex = 7
      Me.txtUhrzeitVAK.Text = Nothing
      Me.txtUhrzeitVAK.TitelAutoSize = False
      Me.txtUhrzeitVAK.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
      Me.txtUhrzeitVAK.TitleWidth = 80
      Me.txtUhrzeitVAK.TooltipText = Nothing
      Me.txtUhrzeitVAK.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typDATUM
      '
      'optSonstige
      '
      Me.optSonstige.AutoSize = True
      Me.optSonstige.Location = New System.Drawing.Point(326, 0)
      Me.optSonstige.Margin = New System.Windows.Forms.Padding(0)
      Me.optSonstige.Name = "optSonstige"
      Me.optSonstige.Size = New System.Drawing.Size(97, 24)
      Me.optSonstige.TabIndex = 1
      Me.optSonstige.TabStop = True
      Me.optSonstige.Text = "Sonstige"
      Me.optSonstige.UseVisualStyleBackColor = True
      '
      'chkAVR15
      '
      Me.chkAVR15.AutoSize = True
      Me.chkAVR15.Dock = System.Windows.Forms.DockStyle.Fill
      Me.chkAVR15.Location = New System.Drawing.Point(336, 135)
      Me.chkAVR15.Margin = New System.Windows.Forms.Padding(GROUPPZU, 0, 0, 0)
      Me.chkAVR15.Name = "chkAVR15"
      Me.chkAVR15.Size = New System.Drawing.Size(316, 24)
      Me.chkAVR15.TabIndex = 11
      Me.chkAVR15.Text = "AVR 15 verwenden (nur bei EAO)"
      Me.ToolTip.SetToolTip(Me.chkAVR15, "Spezial-ZU für die EAO (z. Zt. nur BW)")
      Me.chkAVR15.UseVisualStyleBackColor = True
      '
      'optEintragungsanordnung
      '
      Me.optEintragungsanordnung.AutoSize = True
      Me.optEintragungsanordnung.Dock = System.Windows.Forms.DockStyle.Fill
      Me.optEintragungsanordnung.Location = New System.Drawing.Point(329, 104)
      Me.optEintragungsanordnung.Margin = New System.Windows.Forms.Padding(3, 3, 0, 0)
      Me.optEintragungsanordnung.Name = "optEintragungsanordnung"
      Me.optEintragungsanordnung.Size = New System.Drawing.Size(323, 31)
      Me.optEintragungsanordnung.TabIndex = 6
      Me.optEintragungsanordnung.Text = "Eintragungsanordnung"
      Me.optEintragungsanordnung.UseVisualStyleBackColor = True
      '
      'grpPostunternehmen
      '
      Me.grpPostunternehmen.AutoSize = True
      Me.grpPostunternehmen.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.tblPostZU.SetColumnSpan(Me.grpPostunternehmen, 2)
      Me.grpPostunternehmen.Controls.Add(Me.tblPost)
      Me.grpPostunternehmen.Dock = System.Windows.Forms.DockStyle.Fill
      Me.grpPostunternehmen.Location = New System.Drawing.Point(0, 372)
      Me.grpPostunternehmen.Margin = New System.Windows.Forms.Padding(0)
      Me.grpPostunternehmen.Name = "grpPostunternehmen"
      Me.grpPostunternehmen.Size = New System.Drawing.Size(823, 77)
      Me.grpPostunternehmen.TabIndex = 6
      Me.grpPostunternehmen.TabStop = False
      Me.grpPostunternehmen.Text = "Zustellunternehmen"
      '
      'tblPost
      '
      Me.tblPost.AutoSize = True
      Me.tblPost.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.tblPost.ColumnCount = 3
      Me.tblPost.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50!))
      Me.tblPost.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
      Me.tblPost.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50!))
      Me.tblPost.Controls.Add(Me.optPost, 0, 0)
      Me.tblPost.Controls.Add(Me.optPostAndere, 1, 0)
      Me.tblPost.Controls.Add(Me.txtPost, 2, 0)
      Me.tblPost.Controls.Add(Me.txtBarcode, 0, 1)
      Me.tblPost.Dock = System.Windows.Forms.DockStyle.Fill
      Me.tblPost.Location = New System.Drawing.Point(3, 22)
      Me.tblPost.Name = "tblPost"
      Me.tblPost.RowCount = 2
      Me.tblPost.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.tblPost.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.tblPost.Size = New System.Drawing.Size(817, 52)
      Me.tblPost.TabIndex = 0
      '
      'optPost
      '
      Me.optPost.AutoSize = True
      Me.optPost.Dock = System.Windows.Forms.DockStyle.Fill
      Me.optPost.Location = New System.Drawing.Point(3, 0)
      Me.optPost.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
      Me.optPost.Name = "optPost"
      Me.optPost.Size = New System.Drawing.Size(393, 26)
      Me.optPost.TabIndex = 0
      Me.optPost.TabStop = True
      Me.optPost.Text = "Deutsche Post-AG"
      Me.optPost.UseVisualStyleBackColor = True
      '
      'optPostAndere
      '
      Me.optPostAndere.AutoSize = True
      Me.optPostAndere.Dock = System.Windows.Forms.DockStyle.Fill
      Me.optPostAndere.Location = New System.Drawing.Point(399, 0)
      Me.optPostAndere.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
      Me.optPostAndere.Name = "optPostAndere"
      Me.optPostAndere.Size = New System.Drawing.Size(21, 26)
      Me.optPostAndere.TabIndex = 1
      Me.optPostAndere.TabStop = True
      Me.ToolTip.SetToolTip(Me.optPostAndere, "Klicken Sie hier, falls nicht Deutsche Post-AG")
      Me.optPostAndere.UseVisualStyleBackColor = True
      '
      'txtPost
      '
      Me.txtPost.Dock = System.Windows.Forms.DockStyle.Fill
      Me.txtPost.Location = New System.Drawing.Point(423, 0)
      Me.txtPost.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
      Me.txtPost.Name = "txtPost"
      Me.txtPost.Size = New System.Drawing.Size(394, 26)
      Me.txtPost.TabIndex = 2
      Me.txtPost.WordWrap = False
      '
      'txtBarcode
      '
      Me.txtBarcode.Alignment = System.Windows.Forms.HorizontalAlignment.Left
      Me.txtBarcode.AutoSelect = False
      Me.txtBarcode.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.txtBarcode.AutoTab = False
      Me.txtBarcode.CalcMode = False
      Me.txtBarcode.Capitals = False
      Me.txtBarcode.Caption = "Barcode"
      Me.txtBarcode.Changed = False
      Me.txtBarcode.ClearOnClick = False
      Me.txtBarcode.CueBanner = Nothing
      Me.txtBarcode.Decimals = 0
      Me.txtBarcode.Dock = System.Windows.Forms.DockStyle.Fill
      Me.txtBarcode.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
      Me.txtBarcode.InhaltWidth = 310
      Me.txtBarcode.Location = New System.Drawing.Point(3, 29)
      Me.txtBarcode.Max = 0R
      Me.txtBarcode.MaximumSize = New System.Drawing.Size(0, 20)
      Me.txtBarcode.MaxLength = 0
      Me.txtBarcode.Message = Nothing
      Me.txtBarcode.Min = 0R
      Me.txtBarcode.MinimumSize = New System.Drawing.Size(0, 20)
      Me.txtBarcode.MsgControl = Nothing
      Me.txtBarcode.Name = "txtBarcode"
      Me.txtBarcode.NoCursorTab = False
      Me.txtBarcode.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
      Me.txtBarcode.ReadOnly = False
      Me.txtBarcode.SelLength = 0
      Me.txtBarcode.SelStart = 0
      Me.txtBarcode.ShortcutsEnabled = True
      Me.txtBarcode.ShowUpDown = False
      Me.txtBarcode.Size = New System.Drawing.Size(390, 20)
      Me.txtBarcode.SpecialCR = True
      Me.txtBarcode.TabIndex = 3
      Me.txtBarcode.Text = Nothing
      Me.txtBarcode.TitelAutoSize = False
      Me.txtBarcode.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
      Me.txtBarcode.TitleWidth = 80
      Me.txtBarcode.TooltipText = Nothing
      Me.txtBarcode.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
      '
      'lstAdresse
      '
      Me.lstAdresse.Dock = System.Windows.Forms.DockStyle.Fill
      Me.lstAdresse.FormattingEnabled = True
      Me.lstAdresse.IntegralHeight = False
      Me.lstAdresse.ItemHeight = 20
      Me.lstAdresse.Location = New System.Drawing.Point(3, 452)
      Me.lstAdresse.Name = "lstAdresse"
      Me.lstAdresse.ScrollAlwaysVisible = True
      Me.lstAdresse.Size = New System.Drawing.Size(405, 135)
      Me.lstAdresse.TabIndex = 7
      '
      'wsAdr
      '
      Adresse2.AdrAnrede = ""
      Adresse2.Anrede = ""
      Adresse2.Az = Nothing
      Adresse2.Bank = ""
      Bankverbindung1.Bank = ""
      Bankverbindung1.BIC = ""
      Bankverbindung1.IBAN = ""
      Adresse2.Bankverbindung = Bankverbindung1
      Adresse2.BIC = ""
      Adresse2.Email = ""
      Adresse2.Fax = ""
      Adresse2.IBAN = ""
      Adresse2.Land = ""
      Adresse2.Mobil = ""
      Adresse2.Nachname = ""
      Adresse2.Name1 = ""
      Adresse2.Name2 = ""
      Adresse2.Ort = ""
      Adresse2.OSCI = ""
      Adresse2.Parent = Nothing
      Adresse2.PLZ = ""
      Adresse2.PLZOrt = " "
      Adresse2.Strasse = Nothing
      Adresse2.Telefon = ""
      Adresse2.Telefon_Geschaeftlich = ""
      Adresse2.Titel = ""
      Adresse2.Vorname = ""
      Adresse2.Zusatz = Nothing
      Adresse2.Zusatz2 = ""
      Me.wsAdr.Adresse = Adresse2
      Me.wsAdr.AdressTyp = 0
      Me.wsAdr.AllowExpanding = False
      Me.wsAdr.AutoSelect = False
      Me.wsAdr.AutoSize = True
      Me.wsAdr.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.wsAdr.AZ = Nothing
      Me.wsAdr.BankControl = Nothing
      Me.wsAdr.CaptionAZ = "A&Z"
      Me.wsAdr.CaptionName1 = "Name &1"
      Me.wsAdr.Dock = System.Windows.Forms.DockStyle.Fill
      Me.wsAdr.Land = ""
      Me.wsAdr.Location = New System.Drawing.Point(415, 454)
      Me.wsAdr.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
      Me.wsAdr.MitAdressButton = True
      Me.wsAdr.MitAktenzeichen = False
      Me.wsAdr.MitButtons = True
      Me.wsAdr.MitLand = False
      Me.wsAdr.MitSuchen = False
      Me.wsAdr.MitZusatz = False
      Me.wsAdr.MsgControl = Nothing
      Me.wsAdr.Name = "wsAdr"
      Me.wsAdr.Name1 = ""
      Me.wsAdr.Name2 = ""
      Me.wsAdr.PLZOrt = " "
      Me.wsAdr.Record = Nothing
      Me.wsAdr.RecordSet = Nothing
      Me.wsAdr.RecTresor = Nothing
      Me.wsAdr.SaveType = Workshop.WSRtmNet.wsAdr.eSaveType.sOhneSpeichern
      Me.wsAdr.ShowInfoImages = False
      Me.wsAdr.Size = New System.Drawing.Size(404, 131)
      Me.wsAdr.SpecialCR = True
      Me.wsAdr.Strasse = Nothing
      Me.wsAdr.SuchMessage = Nothing
      Me.wsAdr.TabIndex = 8
      Me.wsAdr.TitelAutosize = False
      Me.wsAdr.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
      Me.wsAdr.TitleWidth = 100
      Me.wsAdr.Zusatz = Nothing
      '
      'panDRNr
      '
      Me.panDRNr.AutoSize = True
      Me.panDRNr.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.panDRNr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      Me.panDRNr.Location = New System.Drawing.Point(513, 186)
      Me.panDRNr.Name = "panDRNr"
      Me.panDRNr.Size = New System.Drawing.Size(2, 2)
      Me.panDRNr.TabIndex = 1
      '
      'pgOptionen
      '
      Me.pgOptionen.Controls.Add(Me.panOptionen)
      Me.pgOptionen.Location = New System.Drawing.Point(4, 29)
      Me.pgOptionen.Name = "pgOptionen"
      Me.pgOptionen.Padding = New System.Windows.Forms.Padding(3)
      Me.pgOptionen.Size = New System.Drawing.Size(446, 286)
      Me.pgOptionen.TabIndex = 1
      Me.pgOptionen.Text = "Optionen"
      Me.pgOptionen.UseVisualStyleBackColor = True
      '
      'panOptionen
      '
      Me.panOptionen.AutoSize = True
      Me.panOptionen.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.panOptionen.Controls.Add(Me.tblOptUnten)
      Me.panOptionen.Controls.Add(Me.tblOptOben)
      Me.panOptionen.Dock = System.Windows.Forms.DockStyle.Fill
      Me.panOptionen.Location = New System.Drawing.Point(3, 3)
      Me.panOptionen.Name = "panOptionen"
      Me.panOptionen.Size = New System.Drawing.Size(440, 280)
      Me.panOptionen.TabIndex = 1
      Me.panOptionen.Visible = False
      '
      'tblOptUnten
      '
      Me.tblOptUnten.AutoSize = True
      Me.tblOptUnten.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.tblOptUnten.ColumnCount = 2
      Me.tblOptUnten.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50!))
      Me.tblOptUnten.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50!))
      Me.tblOptUnten.Controls.Add(Me.grpWeitersenden, 0, 0)
      Me.tblOptUnten.Controls.Add(Me.grpSchalter, 1, 0)
      Me.tblOptUnten.Controls.Add(Me.grpVermerke, 0, 1)
      Me.tblOptUnten.Dock = System.Windows.Forms.DockStyle.Fill
      Me.tblOptUnten.Location = New System.Drawing.Point(0, 251)
      Me.tblOptUnten.Name = "tblOptUnten"
      Me.tblOptUnten.RowCount = 2
      Me.tblOptUnten.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.tblOptUnten.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.tblOptUnten.Size = New System.Drawing.Size(440, 29)
      Me.tblOptUnten.TabIndex = 1
      '
      'grpWeitersenden
      '
      Me.grpWeitersenden.AutoSize = True
      Me.grpWeitersenden.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.grpWeitersenden.Controls.Add(Me.chkInland)
      Me.grpWeitersenden.Controls.Add(Me.chkBezirkLG)
      Me.grpWeitersenden.Controls.Add(Me.chkBezirkAG)
      Me.grpWeitersenden.Dock = System.Windows.Forms.DockStyle.Fill
      Me.grpWeitersenden.Location = New System.Drawing.Point(3, 3)
      Me.grpWeitersenden.Name = "grpWeitersenden"
      Me.grpWeitersenden.Size = New System.Drawing.Size(214, 97)
      Me.grpWeitersenden.TabIndex = 0
      Me.grpWeitersenden.TabStop = False
      Me.grpWeitersenden.Text = "Weitersenden innerhalb des"
      '
      'chkInland
      '
      Me.chkInland.AutoSize = True
      Me.chkInland.Dock = System.Windows.Forms.DockStyle.Top
      Me.chkInland.Location = New System.Drawing.Point(3, 70)
      Me.chkInland.Name = "chkInland"
      Me.chkInland.Size = New System.Drawing.Size(208, 24)
      Me.chkInland.TabIndex = 2
      Me.chkInland.Text = "Inlands"
      Me.chkInland.UseVisualStyleBackColor = True
      '
      'chkBezirkLG
      '
      Me.chkBezirkLG.AutoSize = True
      Me.chkBezirkLG.Dock = System.Windows.Forms.DockStyle.Top
      Me.chkBezirkLG.Location = New System.Drawing.Point(3, 46)
      Me.chkBezirkLG.Name = "chkBezirkLG"
      Me.chkBezirkLG.Size = New System.Drawing.Size(208, 24)
      Me.chkBezirkLG.TabIndex = 1
      Me.chkBezirkLG.Text = "Bezirk des Landgerichts"
      Me.chkBezirkLG.UseVisualStyleBackColor = True
      '
      'chkBezirkAG
      '
      Me.chkBezirkAG.AutoSize = True
      Me.chkBezirkAG.Dock = System.Windows.Forms.DockStyle.Top
      Me.chkBezirkAG.Location = New System.Drawing.Point(3, 22)
      Me.chkBezirkAG.Name = "chkBezirkAG"
      Me.chkBezirkAG.Size = New System.Drawing.Size(208, 24)
      Me.chkBezirkAG.TabIndex = 0
      Me.chkBezirkAG.Text = "Bezirk des Amtsgerichts"
      Me.chkBezirkAG.UseVisualStyleBackColor = True
      '
      'grpSchalter
      '
      Me.grpSchalter.AutoSize = True
      Me.grpSchalter.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.grpSchalter.Controls.Add(Me.txtOrt)
      Me.grpSchalter.Controls.Add(Me.txtStrasse)
      Me.grpSchalter.Controls.Add(Me.chkAbweichendeAnschrift)
      Me.grpSchalter.Controls.Add(Me.chkRueckAG)
      Me.grpSchalter.Controls.Add(Me.chkDruckRuecksendeanschrift)
      Me.grpSchalter.Controls.Add(Me.chkZugestelltVorblatt)
      Me.grpSchalter.Controls.Add(Me.chkDruckTagesdatum)
      Me.grpSchalter.Controls.Add(Me.chkZuzustellendesSchriftstueck)
      Me.grpSchalter.Controls.Add(Me.chk2Urkunden)
      Me.grpSchalter.Dock = System.Windows.Forms.DockStyle.Fill
      Me.grpSchalter.Location = New System.Drawing.Point(223, 3)
      Me.grpSchalter.Name = "grpSchalter"
      Me.tblOptUnten.SetRowSpan(Me.grpSchalter, 2)
      Me.grpSchalter.Size = New System.Drawing.Size(214, 250)
      Me.grpSchalter.TabIndex = 1
      Me.grpSchalter.TabStop = False
      Me.grpSchalter.Text = "Schalter"
      '
      'txtOrt
      '
      Me.txtOrt.Alignment = System.Windows.Forms.HorizontalAlignment.Left
      Me.txtOrt.AutoSelect = False
      Me.txtOrt.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.txtOrt.AutoTab = False
      Me.txtOrt.CalcMode = False
      Me.txtOrt.Capitals = False
      Me.txtOrt.Caption = "Ort"
      Me.txtOrt.Changed = False
      Me.txtOrt.ClearOnClick = False
      Me.txtOrt.CueBanner = Nothing
      Me.txtOrt.Decimals = 0
      Me.txtOrt.Dock = System.Windows.Forms.DockStyle.Top
      Me.txtOrt.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
      Me.txtOrt.InhaltWidth = 128
      Me.txtOrt.Location = New System.Drawing.Point(3, 210)
      Me.txtOrt.Margin = New System.Windows.Forms.Padding(3, GROUPPZU, 3, 3)
      Me.txtOrt.Max = 0R
      Me.txtOrt.MaximumSize = New System.Drawing.Size(0, 20)
      Me.txtOrt.MaxLength = 0
      Me.txtOrt.Message = Nothing
      Me.txtOrt.Min = 0R
      Me.txtOrt.MinimumSize = New System.Drawing.Size(0, 20)
      Me.txtOrt.MsgControl = Nothing
      Me.txtOrt.Name = "txtOrt"
      Me.txtOrt.NoCursorTab = False
      Me.txtOrt.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
      Me.txtOrt.ReadOnly = False
      Me.txtOrt.SelLength = 0
      Me.txtOrt.SelStart = 0
      Me.txtOrt.ShortcutsEnabled = True
      Me.txtOrt.ShowUpDown = False
      Me.txtOrt.Size = New System.Drawing.Size(208, 20)
      Me.txtOrt.SpecialCR = True
      Me.txtOrt.TabIndex = 8
      Me.txtOrt.Text = Nothing
      Me.txtOrt.TitelAutoSize = False
      Me.txtOrt.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
      Me.txtOrt.TitleWidth = 80
      Me.txtOrt.TooltipText = Nothing
      Me.txtOrt.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
      '
      'txtStrasse
      '
      Me.txtStrasse.Alignment = System.Windows.Forms.HorizontalAlignment.Left
      Me.txtStrasse.AutoSelect = False
      Me.txtStrasse.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.txtStrasse.AutoTab = False
      Me.txtStrasse.CalcMode = False
      Me.txtStrasse.Capitals = False
      Me.txtStrasse.Caption = "Straße"
      Me.txtStrasse.Changed = False
      Me.txtStrasse.ClearOnClick = False
      Me.txtStrasse.CueBanner = Nothing
      Me.txtStrasse.Decimals = 0
      Me.txtStrasse.Dock = System.Windows.Forms.DockStyle.Top
      Me.txtStrasse.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
      Me.txtStrasse.InhaltWidth = 128
      Me.txtStrasse.Location = New System.Drawing.Point(3, 190)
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
      Me.txtStrasse.Size = New System.Drawing.Size(208, 20)
      Me.txtStrasse.SpecialCR = True
      Me.txtStrasse.TabIndex = 7
      Me.txtStrasse.Text = Nothing
      Me.txtStrasse.TitelAutoSize = False
      Me.txtStrasse.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
      Me.txtStrasse.TitleWidth = 80
      Me.txtStrasse.TooltipText = Nothing
      Me.txtStrasse.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
      '
      'chkAbweichendeAnschrift
      '
      Me.chkAbweichendeAnschrift.AutoSize = True
      Me.chkAbweichendeAnschrift.Dock = System.Windows.Forms.DockStyle.Top
      Me.chkAbweichendeAnschrift.Location = New System.Drawing.Point(3, 166)
      Me.chkAbweichendeAnschrift.Margin = New System.Windows.Forms.Padding(GROUPPZU, 3, 3, GROUPPZU)
      Me.chkAbweichendeAnschrift.Name = "chkAbweichendeAnschrift"
      Me.chkAbweichendeAnschrift.Size = New System.Drawing.Size(208, 24)
      Me.chkAbweichendeAnschrift.TabIndex = 6
      Me.chkAbweichendeAnschrift.Text = "Abweichende Rücksendeanschrift"
      Me.ToolTip.SetToolTip(Me.chkAbweichendeAnschrift, "Soll statt der Anwenderstamm-Adresse eine andere Adresse eingedruckt werden?")
      Me.chkAbweichendeAnschrift.UseVisualStyleBackColor = True
      '
      'chkRueckAG
      '
      Me.chkRueckAG.AutoSize = True
      Me.chkRueckAG.Dock = System.Windows.Forms.DockStyle.Top
      Me.chkRueckAG.Location = New System.Drawing.Point(3, 142)
      Me.chkRueckAG.Margin = New System.Windows.Forms.Padding(GROUPPZU, 3, 3, 3)
      Me.chkRueckAG.Name = "chkRueckAG"
      Me.chkRueckAG.Size = New System.Drawing.Size(208, 24)
      Me.chkRueckAG.TabIndex = 5
      Me.chkRueckAG.Text = "Rücksendung über Ihr Amtsgericht"
      Me.ToolTip.SetToolTip(Me.chkRueckAG, "Rücksendung der Post-ZU über Ihr Amtsgericht")
      Me.chkRueckAG.UseVisualStyleBackColor = True
      '
      'chkDruckRuecksendeanschrift
      '
      Me.chkDruckRuecksendeanschrift.AutoSize = True
      Me.chkDruckRuecksendeanschrift.Dock = System.Windows.Forms.DockStyle.Top
      Me.chkDruckRuecksendeanschrift.Location = New System.Drawing.Point(3, 118)
      Me.chkDruckRuecksendeanschrift.Name = "chkDruckRuecksendeanschrift"
      Me.chkDruckRuecksendeanschrift.Size = New System.Drawing.Size(208, 24)
      Me.chkDruckRuecksendeanschrift.TabIndex = 4
      Me.chkDruckRuecksendeanschrift.Text = "Druck Rücksendeanschrift"
      Me.chkDruckRuecksendeanschrift.UseVisualStyleBackColor = True
      '
      'chkZugestelltVorblatt
      '
      Me.chkZugestelltVorblatt.AutoSize = True
      Me.chkZugestelltVorblatt.Dock = System.Windows.Forms.DockStyle.Top
      Me.chkZugestelltVorblatt.Location = New System.Drawing.Point(3, 94)
      Me.chkZugestelltVorblatt.Name = "chkZugestelltVorblatt"
      Me.chkZugestelltVorblatt.Size = New System.Drawing.Size(208, 24)
      Me.chkZugestelltVorblatt.TabIndex = 3
      Me.chkZugestelltVorblatt.Text = "Druck ""zugestellt am"" auf dem Vorblatt"
      Me.chkZugestelltVorblatt.UseVisualStyleBackColor = True
      '
      'chkDruckTagesdatum
      '
      Me.chkDruckTagesdatum.AutoSize = True
      Me.chkDruckTagesdatum.Dock = System.Windows.Forms.DockStyle.Top
      Me.chkDruckTagesdatum.Location = New System.Drawing.Point(3, 70)
      Me.chkDruckTagesdatum.Name = "chkDruckTagesdatum"
      Me.chkDruckTagesdatum.Size = New System.Drawing.Size(208, 24)
      Me.chkDruckTagesdatum.TabIndex = 2
      Me.chkDruckTagesdatum.Text = "Druck des Tagesdatums auf der Übergabe"
      Me.chkDruckTagesdatum.UseVisualStyleBackColor = True
      '
      'chkZuzustellendesSchriftstueck
      '
      Me.chkZuzustellendesSchriftstueck.AutoSize = True
      Me.chkZuzustellendesSchriftstueck.Dock = System.Windows.Forms.DockStyle.Top
      Me.chkZuzustellendesSchriftstueck.Location = New System.Drawing.Point(3, 46)
      Me.chkZuzustellendesSchriftstueck.Name = "chkZuzustellendesSchriftstueck"
      Me.chkZuzustellendesSchriftstueck.Size = New System.Drawing.Size(208, 24)
      Me.chkZuzustellendesSchriftstueck.TabIndex = 1
      Me.chkZuzustellendesSchriftstueck.Text = "Druck des zuzust. Schriftstücks auf ZU"
      Me.chkZuzustellendesSchriftstueck.UseVisualStyleBackColor = True
      '
      'chk2Urkunden
      '
      Me.chk2Urkunden.AutoSize = True
      Me.chk2Urkunden.Dock = System.Windows.Forms.DockStyle.Top
      Me.chk2Urkunden.Location = New System.Drawing.Point(3, 22)
      Me.chk2Urkunden.Name = "chk2Urkunden"
      Me.chk2Urkunden.Size = New System.Drawing.Size(208, 24)
      Me.chk2Urkunden.TabIndex = 0
      Me.chk2Urkunden.Text = "2 Übergabeurkunden auf einem Blatt"
      Me.ToolTip.SetToolTip(Me.chk2Urkunden, "Falls Sie die Übergabe als A5 Blatt auseinander schneiden")
      Me.chk2Urkunden.UseVisualStyleBackColor = True
      '
      'grpVermerke
      '
      Me.grpVermerke.AutoSize = True
      Me.grpVermerke.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.grpVermerke.Controls.Add(Me.chkErsatzzustellungAusgeschlossen)
      Me.grpVermerke.Controls.Add(Me.chkKeineErsatzzustellung)
      Me.grpVermerke.Controls.Add(Me.txtErsatzzustellungAn)
      Me.grpVermerke.Controls.Add(Me.chkNiederlegung)
      Me.grpVermerke.Controls.Add(Me.chkAngabeUhrzeit)
      Me.grpVermerke.Dock = System.Windows.Forms.DockStyle.Fill
      Me.grpVermerke.Location = New System.Drawing.Point(3, 106)
      Me.grpVermerke.Name = "grpVermerke"
      Me.grpVermerke.Size = New System.Drawing.Size(214, 147)
      Me.grpVermerke.TabIndex = 2
      Me.grpVermerke.TabStop = False
      Me.grpVermerke.Text = "Bei der Zustellung zu beachtende Vermerke"
      '
      'chkErsatzzustellungAusgeschlossen
      '
      Me.chkErsatzzustellungAusgeschlossen.AutoSize = True
      Me.chkErsatzzustellungAusgeschlossen.Dock = System.Windows.Forms.DockStyle.Top
      Me.chkErsatzzustellungAusgeschlossen.Location = New System.Drawing.Point(3, 22)
      Me.chkErsatzzustellungAusgeschlossen.Name = "chkErsatzzustellungAusgeschlossen"
      Me.chkErsatzzustellungAusgeschlossen.Size = New System.Drawing.Size(208, 24)
      Me.chkErsatzzustellungAusgeschlossen.TabIndex = 0
      Me.chkErsatzzustellungAusgeschlossen.Text = "Ersatzzustellung ausgeschlossen"
      Me.chkErsatzzustellungAusgeschlossen.UseVisualStyleBackColor = True
      '
      'chkKeineErsatzzustellung
      '
      Me.chkKeineErsatzzustellung.AutoSize = True
      Me.chkKeineErsatzzustellung.Dock = System.Windows.Forms.DockStyle.Bottom
      Me.chkKeineErsatzzustellung.Location = New System.Drawing.Point(3, 46)
      Me.chkKeineErsatzzustellung.Name = "chkKeineErsatzzustellung"
      Me.chkKeineErsatzzustellung.Size = New System.Drawing.Size(208, 24)
      Me.chkKeineErsatzzustellung.TabIndex = 1
      Me.chkKeineErsatzzustellung.Text = "Keine Ersatzzustellung an"
      Me.chkKeineErsatzzustellung.UseVisualStyleBackColor = True
      '
      'txtErsatzzustellungAn
      '
      Me.txtErsatzzustellungAn.Dock = System.Windows.Forms.DockStyle.Bottom
      Me.txtErsatzzustellungAn.Location = New System.Drawing.Point(3, 70)
      Me.txtErsatzzustellungAn.Name = "txtErsatzzustellungAn"
      Me.txtErsatzzustellungAn.Size = New System.Drawing.Size(208, 26)
      Me.txtErsatzzustellungAn.TabIndex = 2
      '
      'chkNiederlegung
      '
      Me.chkNiederlegung.AutoSize = True
      Me.chkNiederlegung.Dock = System.Windows.Forms.DockStyle.Bottom
      Me.chkNiederlegung.Location = New System.Drawing.Point(3, 96)
      Me.chkNiederlegung.Name = "chkNiederlegung"
      Me.chkNiederlegung.Size = New System.Drawing.Size(208, 24)
      Me.chkNiederlegung.TabIndex = 3
      Me.chkNiederlegung.Text = "Nicht durch Niederlegung zustellen"
      Me.chkNiederlegung.UseVisualStyleBackColor = True
      '
      'chkAngabeUhrzeit
      '
      Me.chkAngabeUhrzeit.AutoSize = True
      Me.chkAngabeUhrzeit.Dock = System.Windows.Forms.DockStyle.Bottom
      Me.chkAngabeUhrzeit.Location = New System.Drawing.Point(3, 120)
      Me.chkAngabeUhrzeit.Name = "chkAngabeUhrzeit"
      Me.chkAngabeUhrzeit.Size = New System.Drawing.Size(208, 24)
      Me.chkAngabeUhrzeit.TabIndex = 4
      Me.chkAngabeUhrzeit.Text = "Mit Angabe der Uhrzeit zustellen"
      Me.chkAngabeUhrzeit.UseVisualStyleBackColor = True
      '
      'tblOptOben
      '
      Me.tblOptOben.ColumnCount = 2
      Me.tblOptOben.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 350!))
      Me.tblOptOben.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
      Me.tblOptOben.Controls.Add(Me.grpFormulare, 0, 0)
      Me.tblOptOben.Controls.Add(Me.grpGelb, 1, 0)
      Me.tblOptOben.Controls.Add(Me.grpWeiss, 1, 1)
      Me.tblOptOben.Dock = System.Windows.Forms.DockStyle.Top
      Me.tblOptOben.Location = New System.Drawing.Point(0, 0)
      Me.tblOptOben.Name = "tblOptOben"
      Me.tblOptOben.RowCount = 2
      Me.tblOptOben.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 56.89656!))
      Me.tblOptOben.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 43.10345!))
      Me.tblOptOben.Size = New System.Drawing.Size(440, 251)
      Me.tblOptOben.TabIndex = 0
      '
      'grpFormulare
      '
      Me.grpFormulare.AutoSize = True
      Me.grpFormulare.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.grpFormulare.Controls.Add(Me.lstFormulare)
      Me.grpFormulare.Dock = System.Windows.Forms.DockStyle.Fill
      Me.grpFormulare.Location = New System.Drawing.Point(3, 3)
      Me.grpFormulare.Name = "grpFormulare"
      Me.tblOptOben.SetRowSpan(Me.grpFormulare, 2)
      Me.grpFormulare.Size = New System.Drawing.Size(344, 245)
      Me.grpFormulare.TabIndex = 3
      Me.grpFormulare.TabStop = False
      Me.grpFormulare.Text = "Formular-Auswahl"
      '
      'lstFormulare
      '
      Me.lstFormulare.Dock = System.Windows.Forms.DockStyle.Fill
      Me.lstFormulare.FormattingEnabled = True
      Me.lstFormulare.ItemHeight = 20
      Me.lstFormulare.Location = New System.Drawing.Point(3, 22)
      Me.lstFormulare.Name = "lstFormulare"
      Me.lstFormulare.Size = New System.Drawing.Size(338, 220)
      Me.lstFormulare.TabIndex = 0
      '
      'grpGelb
      '
      Me.grpGelb.AutoSize = True
      Me.grpGelb.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.grpGelb.Controls.Add(Me.tblGelb)
      Me.grpGelb.Dock = System.Windows.Forms.DockStyle.Fill
      Me.grpGelb.Location = New System.Drawing.Point(353, 3)
      Me.grpGelb.Name = "grpGelb"
      Me.grpGelb.Size = New System.Drawing.Size(84, 136)
      Me.grpGelb.TabIndex = 4
      Me.grpGelb.TabStop = False
      Me.grpGelb.Text = "Drucker für Post-ZU (gelbe Blätter)"
      '
      'tblGelb
      '
      Me.tblGelb.AutoSize = True
      Me.tblGelb.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.tblGelb.ColumnCount = 2
      Me.tblGelb.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50!))
      Me.tblGelb.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50!))
      Me.tblGelb.Controls.Add(Me.txtVersatzX, 0, 1)
      Me.tblGelb.Controls.Add(Me.txtVersatzY, 1, 1)
      Me.tblGelb.Controls.Add(Me.prnGelb, 0, 0)
      Me.tblGelb.Dock = System.Windows.Forms.DockStyle.Fill
      Me.tblGelb.Location = New System.Drawing.Point(3, 22)
      Me.tblGelb.Name = "tblGelb"
      Me.tblGelb.RowCount = 2
      Me.tblGelb.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
      Me.tblGelb.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.tblGelb.Size = New System.Drawing.Size(78, 111)
      Me.tblGelb.TabIndex = 0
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
      Me.txtVersatzX.InhaltWidth = 0
      Me.txtVersatzX.Location = New System.Drawing.Point(3, 88)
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
      Me.txtVersatzX.Size = New System.Drawing.Size(33, 20)
      Me.txtVersatzX.SpecialCR = True
      Me.txtVersatzX.TabIndex = 0
      Me.txtVersatzX.Text = Nothing
      Me.txtVersatzX.TitelAutoSize = False
      Me.txtVersatzX.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
      Me.txtVersatzX.TitleWidth = 80
      Me.txtVersatzX.TooltipText = Nothing
      Me.txtVersatzX.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typWERT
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
      Me.txtVersatzY.InhaltWidth = 0
      Me.txtVersatzY.Location = New System.Drawing.Point(42, 88)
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
      Me.txtVersatzY.Size = New System.Drawing.Size(33, 20)
      Me.txtVersatzY.SpecialCR = True
      Me.txtVersatzY.TabIndex = 1
      Me.txtVersatzY.Text = Nothing
      Me.txtVersatzY.TitelAutoSize = False
      Me.txtVersatzY.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
      Me.txtVersatzY.TitleWidth = 80
      Me.txtVersatzY.TooltipText = Nothing
      Me.txtVersatzY.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typWERT
      '
      'prnGelb
      '
      Me.prnGelb.AnzahlDrucke = 1
      Me.prnGelb.AutoSize = True
      Me.prnGelb.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.tblGelb.SetColumnSpan(Me.prnGelb, 2)
      Me.prnGelb.DeviceName = "\\PRINTSRV01.office.example\Kyocera FS-4000DN KX"
      Me.prnGelb.Dock = System.Windows.Forms.DockStyle.Fill
      Me.prnGelb.Duplex = False
      Me.prnGelb.Location = New System.Drawing.Point(4, 5)
      Me.prnGelb.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
      Me.prnGelb.Name = "prnGelb"
      Me.prnGelb.Orientation = System.Windows.Forms.Orientation.Vertical
      Me.prnGelb.Preview = False
      Me.prnGelb.PrinterTrayName = Nothing
      Me.prnGelb.PrintPDF = False
      Me.prnGelb.Result = Nothing
      Me.prnGelb.Schacht = 0
      Me.prnGelb.ShortDeviceName = False
      Me.prnGelb.ShowAnzahl = False
      Me.prnGelb.ShowDuplex = False
      Me.prnGelb.ShowPDFPrint = False
      Me.prnGelb.ShowPreview = False
      Me.prnGelb.Size = New System.Drawing.Size(70, 75)
      Me.prnGelb.SplitterDistance = 25
      Me.prnGelb.TabIndex = 2
      Me.prnGelb.TitleWidthAnzahlDrucke = 80
      '
      'grpWeiss
      '
      Me.grpWeiss.AutoSize = True
      Me.grpWeiss.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.grpWeiss.Controls.Add(Me.prnWeiss)
      Me.grpWeiss.Dock = System.Windows.Forms.DockStyle.Fill
      Me.grpWeiss.Location = New System.Drawing.Point(353, 145)
      Me.grpWeiss.Name = "grpWeiss"
      Me.grpWeiss.Size = New System.Drawing.Size(84, 103)
      Me.grpWeiss.TabIndex = 5
      Me.grpWeiss.TabStop = False
      Me.grpWeiss.Text = "Drucker für Rest (weiße Blätter)"
      '
      'prnWeiss
      '
      Me.prnWeiss.AnzahlDrucke = 1
      Me.prnWeiss.AutoSize = True
      Me.prnWeiss.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.prnWeiss.DeviceName = "\\PRINTSRV01.office.example\Kyocera FS-4000DN KX"
      Me.prnWeiss.Dock = System.Windows.Forms.DockStyle.Fill
      Me.prnWeiss.Duplex = False
      Me.prnWeiss.Location = New System.Drawing.Point(3, 22)
      Me.prnWeiss.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
      Me.prnWeiss.Name = "prnWeiss"
      Me.prnWeiss.Orientation = System.Windows.Forms.Orientation.Vertical
      Me.prnWeiss.Preview = False
      Me.prnWeiss.PrinterTrayName = Nothing
      Me.prnWeiss.PrintPDF = False
      Me.prnWeiss.Result = Nothing
      Me.prnWeiss.Schacht = 0
      Me.prnWeiss.ShortDeviceName = False
      Me.prnWeiss.ShowAnzahl = False
      Me.prnWeiss.ShowDuplex = False
      Me.prnWeiss.ShowPDFPrint = False
      Me.prnWeiss.ShowPreview = False
      Me.prnWeiss.Size = New System.Drawing.Size(78, 78)
      Me.prnWeiss.SplitterDistance = 27
      Me.prnWeiss.TabIndex = 2
      Me.prnWeiss.TabStop = False
      Me.prnWeiss.TitleWidthAnzahlDrucke = 80
      '
      'frmPostZU
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(9!, 20!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.Name = "frmPostZU"
      Me.Size = New System.Drawing.Size(837, 547)
      Me.panContent.ResumeLayout(false)
      Me.tabControl.ResumeLayout(false)
      Me.pgPostZU.ResumeLayout(false)
      Me.pgPostZU.PerformLayout
      Me.panPostZU.ResumeLayout(false)
      Me.panPostZU.PerformLayout
      Me.tblPostZU.ResumeLayout(false)
      Me.tblPostZU.PerformLayout
      Me.tblDRNr.ResumeLayout(false)
      Me.tblDRNr.PerformLayout
      Me.grpSeiten.ResumeLayout(false)
      Me.grpSeiten.PerformLayout
      Me.tblSeiten.ResumeLayout(false)
      Me.tblSeiten.PerformLayout
      Me.grpStreichung.ResumeLayout(false)
      Me.grpStreichung.PerformLayout
      Me.tblSchriftstuecke.ResumeLayout(false)
      Me.tblSchriftstuecke.PerformLayout
      Me.grpSchriftstuecke.ResumeLayout(false)
      Me.grpSchriftstuecke.PerformLayout
      Me.tblZuzustellende.ResumeLayout(false)
      Me.tblZuzustellende.PerformLayout
      Me.grpPostunternehmen.ResumeLayout(false)
      Me.grpPostunternehmen.PerformLayout
      Me.tblPost.ResumeLayout(false)
      Me.tblPost.PerformLayout
      Me.pgOptionen.ResumeLayout(false)
      Me.pgOptionen.PerformLayout
      Me.panOptionen.ResumeLayout(false)
      Me.panOptionen.PerformLayout
      Me.tblOptUnten.ResumeLayout(false)
      Me.tblOptUnten.PerformLayout
      Me.grpWeitersenden.ResumeLayout(false)
      Me.grpWeitersenden.PerformLayout
      Me.grpSchalter.ResumeLayout(false)
      Me.grpSchalter.PerformLayout
      Me.grpVermerke.ResumeLayout(false)
      Me.grpVermerke.PerformLayout
      Me.tblOptOben.ResumeLayout(false)
      Me.tblOptOben.PerformLayout
      Me.grpFormulare.ResumeLayout(false)
      Me.grpGelb.ResumeLayout(false)
      Me.grpGelb.PerformLayout
      Me.tblGelb.ResumeLayout(false)
      Me.tblGelb.PerformLayout
      Me.grpWeiss.ResumeLayout(false)
      Me.grpWeiss.PerformLayout
      Me.ResumeLayout(false)

End Sub

End Class
