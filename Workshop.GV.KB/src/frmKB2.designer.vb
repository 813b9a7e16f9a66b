Partial Class frmKB2
    Inherits wsRtmNet.WSFormUC


    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.grpSperren = New System.Windows.Forms.Panel()
        Me.grpSummen = New System.Windows.Forms.GroupBox()
        Me.grpLetzteBuchung = New System.Windows.Forms.GroupBox()
        Me.grpBuchung = New System.Windows.Forms.GroupBox()
        Me.wsDRNr = New wsGVControls.wsDR()
        Me.lblDatum = New System.Windows.Forms.Label()
        Me.grpBetraege = New System.Windows.Forms.GroupBox()
        Me.txtEntnahme10B = New wsRtmNet.Editfield()
        Me.txt10B = New wsRtmNet.Editfield()
        Me.btnRestInsKBI = New System.Windows.Forms.Button()
        Me.cmdStornoLK = New System.Windows.Forms.Button()
        Me.chkInAkteBuchen = New System.Windows.Forms.CheckBox()
        Me.chkBuchungAlt = New System.Windows.Forms.CheckBox()
        Me.lblVorbKosten = New System.Windows.Forms.Label()
        Me.txtEingezahlt = New wsRtmNet.Editfield()
        Me.txtVermerke = New wsRtmNet.Editfield()
        Me.txtGebuehren = New wsRtmNet.Editfield()
        Me.txtPKHAuslagen = New wsRtmNet.Editfield()
        Me.txtKleinbetrag = New wsRtmNet.Editfield()
        Me.txtPKHWegegeld = New wsRtmNet.Editfield()
        Me.txtDokuPausch = New wsRtmNet.Editfield()
        Me.txtAuszuzahlen = New wsRtmNet.Editfield()
        Me.txt711 = New wsRtmNet.Editfield()
        Me.txt10A = New wsRtmNet.Editfield()
        Me.txt712 = New wsRtmNet.Editfield()
        Me.txtAuslagenPauschale = New wsRtmNet.Editfield()
        Me.txtDatum = New wsRtmNet.Editfield()
        Me.txtKBNr = New wsRtmNet.Editfield()
        Me.lblUebListe = New System.Windows.Forms.Label()
        Me.panContent.SuspendLayout()
        Me.tPanel.SuspendLayout()
        Me.grpBuchung.SuspendLayout()
        Me.grpBetraege.SuspendLayout()
        Me.SuspendLayout()
        '
        'panContent
        '
        Me.panContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panContent.Controls.Add(Me.lblUebListe)
        Me.panContent.Controls.Add(Me.tPanel)
        Me.panContent.Dock = System.Windows.Forms.DockStyle.None
        Me.panContent.Size = New System.Drawing.Size(366, 329)
        '
        'panButtons
        '
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Right
        Me.panButtons.Location = New System.Drawing.Point(366, 0)
        Me.panButtons.Size = New System.Drawing.Size(88, 329)
        '
        'tPanel
        '
        Me.tPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tPanel.ColumnCount = 4
        Me.tPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.tPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tPanel.Controls.Add(Me.grpSperren, 0, 0)
        Me.tPanel.Controls.Add(Me.grpSummen, 3, 0)
        Me.tPanel.Controls.Add(Me.grpLetzteBuchung, 2, 0)
        Me.tPanel.Controls.Add(Me.grpBuchung, 1, 0)
        Me.tPanel.Location = New System.Drawing.Point(0, 0)
        Me.tPanel.Name = "tPanel"
        Me.tPanel.RowCount = 1
        Me.tPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tPanel.Size = New System.Drawing.Size(702, 478)
        Me.tPanel.TabIndex = 0
        '
        'grpSperren
        '
        Me.grpSperren.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpSperren.Location = New System.Drawing.Point(0, 0)
        Me.grpSperren.Margin = New System.Windows.Forms.Padding(0)
        Me.grpSperren.Name = "grpSperren"
        Me.grpSperren.Size = New System.Drawing.Size(33, 478)
        Me.grpSperren.TabIndex = 1
        '
        'grpSummen
        '
        Me.grpSummen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpSummen.Location = New System.Drawing.Point(555, 3)
        Me.grpSummen.Name = "grpSummen"
        Me.grpSummen.Size = New System.Drawing.Size(144, 472)
        Me.grpSummen.TabIndex = 0
        Me.grpSummen.TabStop = False
        Me.grpSummen.Text = "Summen"
        '
        'grpLetzteBuchung
        '
        Me.grpLetzteBuchung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpLetzteBuchung.Location = New System.Drawing.Point(405, 3)
        Me.grpLetzteBuchung.Name = "grpLetzteBuchung"
        Me.grpLetzteBuchung.Size = New System.Drawing.Size(144, 472)
        Me.grpLetzteBuchung.TabIndex = 1
        Me.grpLetzteBuchung.TabStop = False
        Me.grpLetzteBuchung.Text = "letzte Buchung"
        '
        'grpBuchung
        '
        Me.grpBuchung.Controls.Add(Me.wsDRNr)
        Me.grpBuchung.Controls.Add(Me.lblDatum)
        Me.grpBuchung.Controls.Add(Me.grpBetraege)
        Me.grpBuchung.Controls.Add(Me.txtDatum)
        Me.grpBuchung.Controls.Add(Me.txtKBNr)
        Me.grpBuchung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpBuchung.Location = New System.Drawing.Point(36, 3)
        Me.grpBuchung.Name = "grpBuchung"
        Me.grpBuchung.Size = New System.Drawing.Size(363, 472)
        Me.grpBuchung.TabIndex = 0
        Me.grpBuchung.TabStop = False
        Me.grpBuchung.Text = "KB-2-Buchung"
        '
        'wsDRNr
        '
        Me.wsDRNr.Akte = Nothing
        Me.wsDRNr.AutoSize = True
        Me.wsDRNr.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.wsDRNr.BackColor = System.Drawing.SystemColors.Control
        Me.wsDRNr.BisDRNr = Nothing
        Me.wsDRNr.BtnOKVisible = True
        Me.wsDRNr.BtnRegisterVisible = True
        Me.wsDRNr.BtnSuchenVisible = True
        Me.wsDRNr.Caption = "DR-&Nr."
        Me.wsDRNr.DRNr = ""
        Me.wsDRNr.DRRegister = Workshop.GVDaten.Enums.eSperren.DR2
        Me.wsDRNr.DRVisible = True
        Me.wsDRNr.EmptyMode = False
        Me.wsDRNr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.wsDRNr.Jahr = "20"
        Me.wsDRNr.Location = New System.Drawing.Point(9, 72)
        Me.wsDRNr.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.wsDRNr.MsgControl = Nothing
        Me.wsDRNr.Name = "wsDRNr"
        Me.wsDRNr.ReadOnly = False
        Me.wsDRNr.Size = New System.Drawing.Size(450, 28)
        Me.wsDRNr.SucheWeiterleiten = False
        Me.wsDRNr.TabIndex = 2
        Me.wsDRNr.TitleWidth = 60
        Me.wsDRNr.VonBisMode = False
        '
        'lblDatum
        '
        Me.lblDatum.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDatum.Location = New System.Drawing.Point(244, 50)
        Me.lblDatum.Name = "lblDatum"
        Me.lblDatum.Size = New System.Drawing.Size(118, 17)
        Me.lblDatum.TabIndex = 17
        Me.lblDatum.Text = "muss heute sein"
        Me.lblDatum.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblDatum.Visible = False
        '
        'grpBetraege
        '
        Me.grpBetraege.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpBetraege.Controls.Add(Me.txtEntnahme10B)
        Me.grpBetraege.Controls.Add(Me.txt10B)
        Me.grpBetraege.Controls.Add(Me.btnRestInsKBI)
        Me.grpBetraege.Controls.Add(Me.cmdStornoLK)
        Me.grpBetraege.Controls.Add(Me.chkInAkteBuchen)
        Me.grpBetraege.Controls.Add(Me.chkBuchungAlt)
        Me.grpBetraege.Controls.Add(Me.lblVorbKosten)
        Me.grpBetraege.Controls.Add(Me.txtEingezahlt)
        Me.grpBetraege.Controls.Add(Me.txtVermerke)
        Me.grpBetraege.Controls.Add(Me.txtGebuehren)
        Me.grpBetraege.Controls.Add(Me.txtPKHAuslagen)
        Me.grpBetraege.Controls.Add(Me.txtKleinbetrag)
        Me.grpBetraege.Controls.Add(Me.txtPKHWegegeld)
        Me.grpBetraege.Controls.Add(Me.txtDokuPausch)
        Me.grpBetraege.Controls.Add(Me.txtAuszuzahlen)
        Me.grpBetraege.Controls.Add(Me.txt711)
        Me.grpBetraege.Controls.Add(Me.txt10A)
        Me.grpBetraege.Controls.Add(Me.txt712)
        Me.grpBetraege.Controls.Add(Me.txtAuslagenPauschale)
        Me.grpBetraege.Enabled = False
        Me.grpBetraege.Location = New System.Drawing.Point(0, 98)
        Me.grpBetraege.Name = "grpBetraege"
        Me.grpBetraege.Size = New System.Drawing.Size(363, 374)
        Me.grpBetraege.TabIndex = 3
        Me.grpBetraege.TabStop = False
        Me.grpBetraege.Text = "Buchungsdaten"
        '
        'txtEntnahme10B
        '
        Me.txtEntnahme10B.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtEntnahme10B.AutoSelect = False
        Me.txtEntnahme10B.AutoTab = False
        Me.txtEntnahme10B.CalcMode = False
        Me.txtEntnahme10B.Capitals = False
        Me.txtEntnahme10B.Caption = "E&ntnahmen"
        Me.txtEntnahme10B.Changed = False
        Me.txtEntnahme10B.ClearOnClick = False
        Me.txtEntnahme10B.CueBanner = Nothing
        Me.txtEntnahme10B.Decimals = 2
        Me.txtEntnahme10B.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtEntnahme10B.InhaltWidth = 90
        Me.txtEntnahme10B.Location = New System.Drawing.Point(4, 270)
        Me.txtEntnahme10B.Max = 0R
        Me.txtEntnahme10B.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtEntnahme10B.MaxLength = 10
        Me.txtEntnahme10B.Message = Nothing
        Me.txtEntnahme10B.Min = 0R
        Me.txtEntnahme10B.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtEntnahme10B.MsgControl = Nothing
        Me.txtEntnahme10B.Name = "txtEntnahme10B"
        Me.txtEntnahme10B.NoCursorTab = False
        Me.txtEntnahme10B.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtEntnahme10B.ReadOnly = False
        Me.txtEntnahme10B.SelLength = 0
        Me.txtEntnahme10B.SelStart = 0
        Me.txtEntnahme10B.ShortcutsEnabled = True
        Me.txtEntnahme10B.ShowUpDown = False
        Me.txtEntnahme10B.Size = New System.Drawing.Size(230, 20)
        Me.txtEntnahme10B.SpecialCR = True
        Me.txtEntnahme10B.TabIndex = 11
        Me.txtEntnahme10B.Text = Nothing
        Me.txtEntnahme10B.TitelAutoSize = False
        Me.txtEntnahme10B.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtEntnahme10B.TitleWidth = 140
        Me.txtEntnahme10B.TooltipText = Nothing
        Me.txtEntnahme10B.Typ = Workshop.wsRtmNet.Declarations.eEditfieldTypen.typWERT
        '
        'txt10B
        '
        Me.txt10B.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.txt10B.AutoSelect = False
        Me.txt10B.AutoTab = False
        Me.txt10B.CalcMode = False
        Me.txt10B.Capitals = False
        Me.txt10B.Caption = "Auslagen 10B"
        Me.txt10B.Changed = False
        Me.txt10B.ClearOnClick = False
        Me.txt10B.CueBanner = Nothing
        Me.txt10B.Decimals = 2
        Me.txt10B.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txt10B.InhaltWidth = 90
        Me.txt10B.Location = New System.Drawing.Point(4, 218)
        Me.txt10B.Max = 0R
        Me.txt10B.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txt10B.MaxLength = 9
        Me.txt10B.Message = Nothing
        Me.txt10B.Min = 0R
        Me.txt10B.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txt10B.MsgControl = Nothing
        Me.txt10B.Name = "txt10B"
        Me.txt10B.NoCursorTab = False
        Me.txt10B.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txt10B.ReadOnly = False
        Me.txt10B.SelLength = 0
        Me.txt10B.SelStart = 0
        Me.txt10B.ShortcutsEnabled = True
        Me.txt10B.ShowUpDown = False
        Me.txt10B.Size = New System.Drawing.Size(230, 20)
        Me.txt10B.SpecialCR = True
        Me.txt10B.TabIndex = 9
        Me.txt10B.Text = Nothing
        Me.txt10B.TitelAutoSize = False
        Me.txt10B.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txt10B.TitleWidth = 140
        Me.txt10B.TooltipText = Nothing
        Me.txt10B.Typ = Workshop.wsRtmNet.Declarations.eEditfieldTypen.typWERT
        '
        'btnRestInsKBI
        '
        Me.btnRestInsKBI.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRestInsKBI.Location = New System.Drawing.Point(243, 36)
        Me.btnRestInsKBI.Name = "btnRestInsKBI"
        Me.btnRestInsKBI.Size = New System.Drawing.Size(114, 33)
        Me.btnRestInsKBI.TabIndex = 16
        Me.btnRestInsKBI.Text = "Rest ins KB-I"
        Me.btnRestInsKBI.UseVisualStyleBackColor = True
        Me.btnRestInsKBI.Visible = False
        '
        'cmdStornoLK
        '
        Me.cmdStornoLK.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdStornoLK.Location = New System.Drawing.Point(243, 270)
        Me.cmdStornoLK.Name = "cmdStornoLK"
        Me.cmdStornoLK.Size = New System.Drawing.Size(114, 31)
        Me.cmdStornoLK.TabIndex = 0
        Me.cmdStornoLK.TabStop = False
        Me.cmdStornoLK.Text = "Storno PKH"
        Me.cmdStornoLK.UseVisualStyleBackColor = True
        '
        'chkInAkteBuchen
        '
        Me.chkInAkteBuchen.AutoSize = True
        Me.chkInAkteBuchen.Location = New System.Drawing.Point(245, 247)
        Me.chkInAkteBuchen.Name = "chkInAkteBuchen"
        Me.chkInAkteBuchen.Size = New System.Drawing.Size(99, 17)
        Me.chkInAkteBuchen.TabIndex = 17
        Me.chkInAkteBuchen.TabStop = False
        Me.chkInAkteBuchen.Text = "In Akte buchen"
        Me.chkInAkteBuchen.UseVisualStyleBackColor = True
        '
        'chkBuchungAlt
        '
        Me.chkBuchungAlt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkBuchungAlt.AutoSize = True
        Me.chkBuchungAlt.Location = New System.Drawing.Point(243, 10)
        Me.chkBuchungAlt.Name = "chkBuchungAlt"
        Me.chkBuchungAlt.Size = New System.Drawing.Size(66, 17)
        Me.chkBuchungAlt.TabIndex = 15
        Me.chkBuchungAlt.TabStop = False
        Me.chkBuchungAlt.Text = "Vor BKE"
        Me.chkBuchungAlt.UseVisualStyleBackColor = True
        Me.chkBuchungAlt.Visible = False
        '
        'lblVorbKosten
        '
        Me.lblVorbKosten.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVorbKosten.ForeColor = System.Drawing.Color.Red
        Me.lblVorbKosten.Location = New System.Drawing.Point(240, 114)
        Me.lblVorbKosten.Name = "lblVorbKosten"
        Me.lblVorbKosten.Size = New System.Drawing.Size(123, 20)
        Me.lblVorbKosten.TabIndex = 16
        Me.lblVorbKosten.Tag = "-1"
        Me.lblVorbKosten.Text = "vorb. Kosten vom 20.11.2018"
        Me.lblVorbKosten.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblVorbKosten.Visible = False
        '
        'txtEingezahlt
        '
        Me.txtEingezahlt.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtEingezahlt.AutoSelect = False
        Me.txtEingezahlt.AutoTab = False
        Me.txtEingezahlt.CalcMode = False
        Me.txtEingezahlt.Capitals = False
        Me.txtEingezahlt.Caption = "E&ingezahlt"
        Me.txtEingezahlt.Changed = False
        Me.txtEingezahlt.ClearOnClick = False
        Me.txtEingezahlt.CueBanner = Nothing
        Me.txtEingezahlt.Decimals = 2
        Me.txtEingezahlt.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtEingezahlt.InhaltWidth = 90
        Me.txtEingezahlt.Location = New System.Drawing.Point(4, 10)
        Me.txtEingezahlt.Max = 0R
        Me.txtEingezahlt.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtEingezahlt.MaxLength = 10
        Me.txtEingezahlt.Message = Nothing
        Me.txtEingezahlt.Min = 0R
        Me.txtEingezahlt.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtEingezahlt.MsgControl = Nothing
        Me.txtEingezahlt.Name = "txtEingezahlt"
        Me.txtEingezahlt.NoCursorTab = False
        Me.txtEingezahlt.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtEingezahlt.ReadOnly = False
        Me.txtEingezahlt.SelLength = 0
        Me.txtEingezahlt.SelStart = 0
        Me.txtEingezahlt.ShortcutsEnabled = True
        Me.txtEingezahlt.ShowUpDown = False
        Me.txtEingezahlt.Size = New System.Drawing.Size(230, 20)
        Me.txtEingezahlt.SpecialCR = True
        Me.txtEingezahlt.TabIndex = 1
        Me.txtEingezahlt.Text = Nothing
        Me.txtEingezahlt.TitelAutoSize = False
        Me.txtEingezahlt.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtEingezahlt.TitleWidth = 140
        Me.txtEingezahlt.TooltipText = Nothing
        Me.txtEingezahlt.Typ = Workshop.wsRtmNet.Declarations.eEditfieldTypen.typWERT
        '
        'txtVermerke
        '
        Me.txtVermerke.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtVermerke.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVermerke.AutoSelect = False
        Me.txtVermerke.AutoTab = False
        Me.txtVermerke.CalcMode = False
        Me.txtVermerke.Capitals = False
        Me.txtVermerke.Caption = "&Vermerke"
        Me.txtVermerke.Changed = False
        Me.txtVermerke.ClearOnClick = False
        Me.txtVermerke.CueBanner = Nothing
        Me.txtVermerke.Decimals = 0
        Me.txtVermerke.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtVermerke.InhaltWidth = 213
        Me.txtVermerke.Location = New System.Drawing.Point(4, 348)
        Me.txtVermerke.Max = 0R
        Me.txtVermerke.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtVermerke.MaxLength = 0
        Me.txtVermerke.Message = Nothing
        Me.txtVermerke.Min = 0R
        Me.txtVermerke.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtVermerke.MsgControl = Nothing
        Me.txtVermerke.Name = "txtVermerke"
        Me.txtVermerke.NoCursorTab = False
        Me.txtVermerke.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtVermerke.ReadOnly = False
        Me.txtVermerke.SelLength = 0
        Me.txtVermerke.SelStart = 0
        Me.txtVermerke.ShortcutsEnabled = True
        Me.txtVermerke.ShowUpDown = False
        Me.txtVermerke.Size = New System.Drawing.Size(353, 20)
        Me.txtVermerke.SpecialCR = True
        Me.txtVermerke.TabIndex = 14
        Me.txtVermerke.Text = Nothing
        Me.txtVermerke.TitelAutoSize = False
        Me.txtVermerke.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtVermerke.TitleWidth = 140
        Me.txtVermerke.TooltipText = Nothing
        Me.txtVermerke.Typ = Workshop.wsRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'txtGebuehren
        '
        Me.txtGebuehren.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtGebuehren.AutoSelect = False
        Me.txtGebuehren.AutoTab = False
        Me.txtGebuehren.CalcMode = False
        Me.txtGebuehren.Capitals = False
        Me.txtGebuehren.Caption = "Geb&ühren"
        Me.txtGebuehren.Changed = False
        Me.txtGebuehren.ClearOnClick = False
        Me.txtGebuehren.CueBanner = Nothing
        Me.txtGebuehren.Decimals = 2
        Me.txtGebuehren.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtGebuehren.InhaltWidth = 90
        Me.txtGebuehren.Location = New System.Drawing.Point(4, 36)
        Me.txtGebuehren.Max = 0R
        Me.txtGebuehren.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtGebuehren.MaxLength = 9
        Me.txtGebuehren.Message = Nothing
        Me.txtGebuehren.Min = 0R
        Me.txtGebuehren.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtGebuehren.MsgControl = Nothing
        Me.txtGebuehren.Name = "txtGebuehren"
        Me.txtGebuehren.NoCursorTab = False
        Me.txtGebuehren.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtGebuehren.ReadOnly = False
        Me.txtGebuehren.SelLength = 0
        Me.txtGebuehren.SelStart = 0
        Me.txtGebuehren.ShortcutsEnabled = True
        Me.txtGebuehren.ShowUpDown = False
        Me.txtGebuehren.Size = New System.Drawing.Size(230, 20)
        Me.txtGebuehren.SpecialCR = True
        Me.txtGebuehren.TabIndex = 2
        Me.txtGebuehren.Text = Nothing
        Me.txtGebuehren.TitelAutoSize = False
        Me.txtGebuehren.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGebuehren.TitleWidth = 140
        Me.txtGebuehren.TooltipText = Nothing
        Me.txtGebuehren.Typ = Workshop.wsRtmNet.Declarations.eEditfieldTypen.typWERT
        '
        'txtPKHAuslagen
        '
        Me.txtPKHAuslagen.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPKHAuslagen.AutoSelect = False
        Me.txtPKHAuslagen.AutoTab = False
        Me.txtPKHAuslagen.CalcMode = False
        Me.txtPKHAuslagen.Capitals = False
        Me.txtPKHAuslagen.Caption = "&Sonst. Ausl."
        Me.txtPKHAuslagen.Changed = False
        Me.txtPKHAuslagen.ClearOnClick = False
        Me.txtPKHAuslagen.CueBanner = Nothing
        Me.txtPKHAuslagen.Decimals = 2
        Me.txtPKHAuslagen.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPKHAuslagen.InhaltWidth = 90
        Me.txtPKHAuslagen.Location = New System.Drawing.Point(4, 322)
        Me.txtPKHAuslagen.Max = 0R
        Me.txtPKHAuslagen.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtPKHAuslagen.MaxLength = 9
        Me.txtPKHAuslagen.Message = Nothing
        Me.txtPKHAuslagen.Min = 0R
        Me.txtPKHAuslagen.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtPKHAuslagen.MsgControl = Nothing
        Me.txtPKHAuslagen.Name = "txtPKHAuslagen"
        Me.txtPKHAuslagen.NoCursorTab = False
        Me.txtPKHAuslagen.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPKHAuslagen.ReadOnly = False
        Me.txtPKHAuslagen.SelLength = 0
        Me.txtPKHAuslagen.SelStart = 0
        Me.txtPKHAuslagen.ShortcutsEnabled = True
        Me.txtPKHAuslagen.ShowUpDown = False
        Me.txtPKHAuslagen.Size = New System.Drawing.Size(230, 20)
        Me.txtPKHAuslagen.SpecialCR = True
        Me.txtPKHAuslagen.TabIndex = 13
        Me.txtPKHAuslagen.Text = Nothing
        Me.txtPKHAuslagen.TitelAutoSize = False
        Me.txtPKHAuslagen.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtPKHAuslagen.TitleWidth = 140
        Me.txtPKHAuslagen.TooltipText = Nothing
        Me.txtPKHAuslagen.Typ = Workshop.wsRtmNet.Declarations.eEditfieldTypen.typWERT
        '
        'txtKleinbetrag
        '
        Me.txtKleinbetrag.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtKleinbetrag.AutoSelect = False
        Me.txtKleinbetrag.AutoTab = False
        Me.txtKleinbetrag.CalcMode = False
        Me.txtKleinbetrag.Capitals = False
        Me.txtKleinbetrag.Caption = "K&leinbeträge"
        Me.txtKleinbetrag.Changed = False
        Me.txtKleinbetrag.ClearOnClick = False
        Me.txtKleinbetrag.CueBanner = Nothing
        Me.txtKleinbetrag.Decimals = 2
        Me.txtKleinbetrag.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtKleinbetrag.InhaltWidth = 90
        Me.txtKleinbetrag.Location = New System.Drawing.Point(4, 62)
        Me.txtKleinbetrag.Max = 0R
        Me.txtKleinbetrag.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtKleinbetrag.MaxLength = 9
        Me.txtKleinbetrag.Message = Nothing
        Me.txtKleinbetrag.Min = 0R
        Me.txtKleinbetrag.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtKleinbetrag.MsgControl = Nothing
        Me.txtKleinbetrag.Name = "txtKleinbetrag"
        Me.txtKleinbetrag.NoCursorTab = False
        Me.txtKleinbetrag.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtKleinbetrag.ReadOnly = False
        Me.txtKleinbetrag.SelLength = 0
        Me.txtKleinbetrag.SelStart = 0
        Me.txtKleinbetrag.ShortcutsEnabled = True
        Me.txtKleinbetrag.ShowUpDown = False
        Me.txtKleinbetrag.Size = New System.Drawing.Size(230, 20)
        Me.txtKleinbetrag.SpecialCR = True
        Me.txtKleinbetrag.TabIndex = 3
        Me.txtKleinbetrag.Text = Nothing
        Me.txtKleinbetrag.TitelAutoSize = False
        Me.txtKleinbetrag.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKleinbetrag.TitleWidth = 140
        Me.txtKleinbetrag.TooltipText = Nothing
        Me.txtKleinbetrag.Typ = Workshop.wsRtmNet.Declarations.eEditfieldTypen.typWERT
        '
        'txtPKHWegegeld
        '
        Me.txtPKHWegegeld.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPKHWegegeld.AutoSelect = False
        Me.txtPKHWegegeld.AutoTab = False
        Me.txtPKHWegegeld.CalcMode = False
        Me.txtPKHWegegeld.Capitals = False
        Me.txtPKHWegegeld.Caption = "&Wegegeld PKH"
        Me.txtPKHWegegeld.Changed = False
        Me.txtPKHWegegeld.ClearOnClick = False
        Me.txtPKHWegegeld.CueBanner = Nothing
        Me.txtPKHWegegeld.Decimals = 2
        Me.txtPKHWegegeld.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPKHWegegeld.InhaltWidth = 90
        Me.txtPKHWegegeld.Location = New System.Drawing.Point(4, 296)
        Me.txtPKHWegegeld.Max = 0R
        Me.txtPKHWegegeld.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtPKHWegegeld.MaxLength = 9
        Me.txtPKHWegegeld.Message = Nothing
        Me.txtPKHWegegeld.Min = 0R
        Me.txtPKHWegegeld.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtPKHWegegeld.MsgControl = Nothing
        Me.txtPKHWegegeld.Name = "txtPKHWegegeld"
        Me.txtPKHWegegeld.NoCursorTab = False
        Me.txtPKHWegegeld.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPKHWegegeld.ReadOnly = False
        Me.txtPKHWegegeld.SelLength = 0
        Me.txtPKHWegegeld.SelStart = 0
        Me.txtPKHWegegeld.ShortcutsEnabled = True
        Me.txtPKHWegegeld.ShowUpDown = False
        Me.txtPKHWegegeld.Size = New System.Drawing.Size(230, 20)
        Me.txtPKHWegegeld.SpecialCR = True
        Me.txtPKHWegegeld.TabIndex = 12
        Me.txtPKHWegegeld.Text = Nothing
        Me.txtPKHWegegeld.TitelAutoSize = False
        Me.txtPKHWegegeld.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtPKHWegegeld.TitleWidth = 140
        Me.txtPKHWegegeld.TooltipText = Nothing
        Me.txtPKHWegegeld.Typ = Workshop.wsRtmNet.Declarations.eEditfieldTypen.typWERT
        '
        'txtDokuPausch
        '
        Me.txtDokuPausch.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtDokuPausch.AutoSelect = False
        Me.txtDokuPausch.AutoTab = False
        Me.txtDokuPausch.CalcMode = False
        Me.txtDokuPausch.Capitals = False
        Me.txtDokuPausch.Caption = "D&oku-Pausch."
        Me.txtDokuPausch.Changed = False
        Me.txtDokuPausch.ClearOnClick = False
        Me.txtDokuPausch.CueBanner = Nothing
        Me.txtDokuPausch.Decimals = 2
        Me.txtDokuPausch.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtDokuPausch.InhaltWidth = 90
        Me.txtDokuPausch.Location = New System.Drawing.Point(4, 88)
        Me.txtDokuPausch.Max = 0R
        Me.txtDokuPausch.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtDokuPausch.MaxLength = 9
        Me.txtDokuPausch.Message = Nothing
        Me.txtDokuPausch.Min = 0R
        Me.txtDokuPausch.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtDokuPausch.MsgControl = Nothing
        Me.txtDokuPausch.Name = "txtDokuPausch"
        Me.txtDokuPausch.NoCursorTab = False
        Me.txtDokuPausch.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDokuPausch.ReadOnly = False
        Me.txtDokuPausch.SelLength = 0
        Me.txtDokuPausch.SelStart = 0
        Me.txtDokuPausch.ShortcutsEnabled = True
        Me.txtDokuPausch.ShowUpDown = False
        Me.txtDokuPausch.Size = New System.Drawing.Size(230, 20)
        Me.txtDokuPausch.SpecialCR = True
        Me.txtDokuPausch.TabIndex = 4
        Me.txtDokuPausch.Text = Nothing
        Me.txtDokuPausch.TitelAutoSize = False
        Me.txtDokuPausch.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDokuPausch.TitleWidth = 140
        Me.txtDokuPausch.TooltipText = Nothing
        Me.txtDokuPausch.Typ = Workshop.wsRtmNet.Declarations.eEditfieldTypen.typWERT
        '
        'txtAuszuzahlen
        '
        Me.txtAuszuzahlen.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtAuszuzahlen.AutoSelect = False
        Me.txtAuszuzahlen.AutoTab = False
        Me.txtAuszuzahlen.CalcMode = False
        Me.txtAuszuzahlen.Capitals = False
        Me.txtAuszuzahlen.Caption = "Auszuza&hlen"
        Me.txtAuszuzahlen.Changed = False
        Me.txtAuszuzahlen.ClearOnClick = False
        Me.txtAuszuzahlen.CueBanner = Nothing
        Me.txtAuszuzahlen.Decimals = 2
        Me.txtAuszuzahlen.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtAuszuzahlen.InhaltWidth = 90
        Me.txtAuszuzahlen.Location = New System.Drawing.Point(4, 244)
        Me.txtAuszuzahlen.Max = 0R
        Me.txtAuszuzahlen.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtAuszuzahlen.MaxLength = 10
        Me.txtAuszuzahlen.Message = Nothing
        Me.txtAuszuzahlen.Min = 0R
        Me.txtAuszuzahlen.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtAuszuzahlen.MsgControl = Nothing
        Me.txtAuszuzahlen.Name = "txtAuszuzahlen"
        Me.txtAuszuzahlen.NoCursorTab = False
        Me.txtAuszuzahlen.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtAuszuzahlen.ReadOnly = False
        Me.txtAuszuzahlen.SelLength = 0
        Me.txtAuszuzahlen.SelStart = 0
        Me.txtAuszuzahlen.ShortcutsEnabled = True
        Me.txtAuszuzahlen.ShowUpDown = False
        Me.txtAuszuzahlen.Size = New System.Drawing.Size(230, 20)
        Me.txtAuszuzahlen.SpecialCR = True
        Me.txtAuszuzahlen.TabIndex = 10
        Me.txtAuszuzahlen.Text = Nothing
        Me.txtAuszuzahlen.TitelAutoSize = False
        Me.txtAuszuzahlen.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtAuszuzahlen.TitleWidth = 140
        Me.txtAuszuzahlen.TooltipText = Nothing
        Me.txtAuszuzahlen.Typ = Workshop.wsRtmNet.Declarations.eEditfieldTypen.typWERT
        '
        'txt711
        '
        Me.txt711.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.txt711.AutoSelect = False
        Me.txt711.AutoTab = False
        Me.txt711.CalcMode = False
        Me.txt711.Capitals = False
        Me.txt711.Caption = "Wegegeld KV &711"
        Me.txt711.Changed = False
        Me.txt711.ClearOnClick = False
        Me.txt711.CueBanner = Nothing
        Me.txt711.Decimals = 2
        Me.txt711.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txt711.InhaltWidth = 90
        Me.txt711.Location = New System.Drawing.Point(4, 114)
        Me.txt711.Max = 0R
        Me.txt711.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txt711.MaxLength = 9
        Me.txt711.Message = Nothing
        Me.txt711.Min = 0R
        Me.txt711.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txt711.MsgControl = Nothing
        Me.txt711.Name = "txt711"
        Me.txt711.NoCursorTab = False
        Me.txt711.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txt711.ReadOnly = False
        Me.txt711.SelLength = 0
        Me.txt711.SelStart = 0
        Me.txt711.ShortcutsEnabled = True
        Me.txt711.ShowUpDown = False
        Me.txt711.Size = New System.Drawing.Size(230, 20)
        Me.txt711.SpecialCR = True
        Me.txt711.TabIndex = 5
        Me.txt711.Text = Nothing
        Me.txt711.TitelAutoSize = False
        Me.txt711.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txt711.TitleWidth = 140
        Me.txt711.TooltipText = Nothing
        Me.txt711.Typ = Workshop.wsRtmNet.Declarations.eEditfieldTypen.typWERT
        '
        'txt10A
        '
        Me.txt10A.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.txt10A.AutoSelect = False
        Me.txt10A.AutoTab = False
        Me.txt10A.CalcMode = False
        Me.txt10A.Capitals = False
        Me.txt10A.Caption = "Auslagen 10A"
        Me.txt10A.Changed = False
        Me.txt10A.ClearOnClick = False
        Me.txt10A.CueBanner = Nothing
        Me.txt10A.Decimals = 2
        Me.txt10A.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txt10A.InhaltWidth = 90
        Me.txt10A.Location = New System.Drawing.Point(4, 192)
        Me.txt10A.Max = 0R
        Me.txt10A.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txt10A.MaxLength = 9
        Me.txt10A.Message = Nothing
        Me.txt10A.Min = 0R
        Me.txt10A.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txt10A.MsgControl = Nothing
        Me.txt10A.Name = "txt10A"
        Me.txt10A.NoCursorTab = False
        Me.txt10A.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txt10A.ReadOnly = False
        Me.txt10A.SelLength = 0
        Me.txt10A.SelStart = 0
        Me.txt10A.ShortcutsEnabled = True
        Me.txt10A.ShowUpDown = False
        Me.txt10A.Size = New System.Drawing.Size(230, 20)
        Me.txt10A.SpecialCR = True
        Me.txt10A.TabIndex = 8
        Me.txt10A.Text = Nothing
        Me.txt10A.TitelAutoSize = False
        Me.txt10A.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txt10A.TitleWidth = 140
        Me.txt10A.TooltipText = Nothing
        Me.txt10A.Typ = Workshop.wsRtmNet.Declarations.eEditfieldTypen.typWERT
        '
        'txt712
        '
        Me.txt712.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.txt712.AutoSelect = False
        Me.txt712.AutoTab = False
        Me.txt712.CalcMode = False
        Me.txt712.Capitals = False
        Me.txt712.Caption = "Reisekosten KV 71&2"
        Me.txt712.Changed = False
        Me.txt712.ClearOnClick = False
        Me.txt712.CueBanner = Nothing
        Me.txt712.Decimals = 2
        Me.txt712.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txt712.InhaltWidth = 90
        Me.txt712.Location = New System.Drawing.Point(4, 140)
        Me.txt712.Max = 0R
        Me.txt712.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txt712.MaxLength = 9
        Me.txt712.Message = Nothing
        Me.txt712.Min = 0R
        Me.txt712.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txt712.MsgControl = Nothing
        Me.txt712.Name = "txt712"
        Me.txt712.NoCursorTab = False
        Me.txt712.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txt712.ReadOnly = False
        Me.txt712.SelLength = 0
        Me.txt712.SelStart = 0
        Me.txt712.ShortcutsEnabled = True
        Me.txt712.ShowUpDown = False
        Me.txt712.Size = New System.Drawing.Size(230, 20)
        Me.txt712.SpecialCR = True
        Me.txt712.TabIndex = 6
        Me.txt712.Text = Nothing
        Me.txt712.TitelAutoSize = False
        Me.txt712.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txt712.TitleWidth = 140
        Me.txt712.TooltipText = Nothing
        Me.txt712.Typ = Workshop.wsRtmNet.Declarations.eEditfieldTypen.typWERT
        '
        'txtAuslagenPauschale
        '
        Me.txtAuslagenPauschale.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtAuslagenPauschale.AutoSelect = False
        Me.txtAuslagenPauschale.AutoTab = False
        Me.txtAuslagenPauschale.CalcMode = False
        Me.txtAuslagenPauschale.Capitals = False
        Me.txtAuslagenPauschale.Caption = "Ausl.-&Pauschale"
        Me.txtAuslagenPauschale.Changed = False
        Me.txtAuslagenPauschale.ClearOnClick = False
        Me.txtAuslagenPauschale.CueBanner = Nothing
        Me.txtAuslagenPauschale.Decimals = 2
        Me.txtAuslagenPauschale.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtAuslagenPauschale.InhaltWidth = 90
        Me.txtAuslagenPauschale.Location = New System.Drawing.Point(4, 166)
        Me.txtAuslagenPauschale.Max = 0R
        Me.txtAuslagenPauschale.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtAuslagenPauschale.MaxLength = 9
        Me.txtAuslagenPauschale.Message = Nothing
        Me.txtAuslagenPauschale.Min = 0R
        Me.txtAuslagenPauschale.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtAuslagenPauschale.MsgControl = Nothing
        Me.txtAuslagenPauschale.Name = "txtAuslagenPauschale"
        Me.txtAuslagenPauschale.NoCursorTab = False
        Me.txtAuslagenPauschale.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtAuslagenPauschale.ReadOnly = False
        Me.txtAuslagenPauschale.SelLength = 0
        Me.txtAuslagenPauschale.SelStart = 0
        Me.txtAuslagenPauschale.ShortcutsEnabled = True
        Me.txtAuslagenPauschale.ShowUpDown = False
        Me.txtAuslagenPauschale.Size = New System.Drawing.Size(230, 20)
        Me.txtAuslagenPauschale.SpecialCR = True
        Me.txtAuslagenPauschale.TabIndex = 7
        Me.txtAuslagenPauschale.Text = Nothing
        Me.txtAuslagenPauschale.TitelAutoSize = False
        Me.txtAuslagenPauschale.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtAuslagenPauschale.TitleWidth = 140
        Me.txtAuslagenPauschale.TooltipText = Nothing
        Me.txtAuslagenPauschale.Typ = Workshop.wsRtmNet.Declarations.eEditfieldTypen.typWERT
        '
        'txtDatum
        '
        Me.txtDatum.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtDatum.AutoSelect = False
        Me.txtDatum.AutoTab = False
        Me.txtDatum.CalcMode = False
        Me.txtDatum.Capitals = False
        Me.txtDatum.Caption = "Buchungsdatu&m"
        Me.txtDatum.Changed = False
        Me.txtDatum.ClearOnClick = False
        Me.txtDatum.CueBanner = Nothing
        Me.txtDatum.Decimals = 0
        Me.txtDatum.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtDatum.InhaltWidth = 90
        Me.txtDatum.Location = New System.Drawing.Point(4, 48)
        Me.txtDatum.Max = 0R
        Me.txtDatum.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtDatum.MaxLength = 8
        Me.txtDatum.Message = Nothing
        Me.txtDatum.Min = 0R
        Me.txtDatum.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtDatum.MsgControl = Nothing
        Me.txtDatum.Name = "txtDatum"
        Me.txtDatum.NoCursorTab = False
        Me.txtDatum.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDatum.ReadOnly = True
        Me.txtDatum.SelLength = 0
        Me.txtDatum.SelStart = 0
        Me.txtDatum.ShortcutsEnabled = True
        Me.txtDatum.ShowUpDown = False
        Me.txtDatum.Size = New System.Drawing.Size(230, 20)
        Me.txtDatum.SpecialCR = True
        Me.txtDatum.TabIndex = 1
        Me.txtDatum.Text = Nothing
        Me.txtDatum.TitelAutoSize = False
        Me.txtDatum.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDatum.TitleWidth = 140
        Me.txtDatum.TooltipText = Nothing
        Me.txtDatum.Typ = Workshop.wsRtmNet.Declarations.eEditfieldTypen.typDATUM
        '
        'txtKBNr
        '
        Me.txtKBNr.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtKBNr.AutoSelect = False
        Me.txtKBNr.AutoTab = False
        Me.txtKBNr.CalcMode = False
        Me.txtKBNr.Capitals = False
        Me.txtKBNr.Caption = "&KB-II Nr."
        Me.txtKBNr.Changed = False
        Me.txtKBNr.ClearOnClick = False
        Me.txtKBNr.CueBanner = Nothing
        Me.txtKBNr.Decimals = 0
        Me.txtKBNr.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtKBNr.InhaltWidth = 58
        Me.txtKBNr.Location = New System.Drawing.Point(4, 22)
        Me.txtKBNr.Max = 0R
        Me.txtKBNr.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtKBNr.MaxLength = 5
        Me.txtKBNr.Message = Nothing
        Me.txtKBNr.Min = 0R
        Me.txtKBNr.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtKBNr.MsgControl = Nothing
        Me.txtKBNr.Name = "txtKBNr"
        Me.txtKBNr.NoCursorTab = False
        Me.txtKBNr.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtKBNr.ReadOnly = False
        Me.txtKBNr.SelLength = 0
        Me.txtKBNr.SelStart = 0
        Me.txtKBNr.ShortcutsEnabled = True
        Me.txtKBNr.ShowUpDown = False
        Me.txtKBNr.Size = New System.Drawing.Size(198, 20)
        Me.txtKBNr.SpecialCR = True
        Me.txtKBNr.TabIndex = 0
        Me.txtKBNr.TabStop = False
        Me.txtKBNr.Text = "55555"
        Me.txtKBNr.TitelAutoSize = False
        Me.txtKBNr.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKBNr.TitleWidth = 140
        Me.txtKBNr.TooltipText = Nothing
        Me.txtKBNr.Typ = Workshop.wsRtmNet.Declarations.eEditfieldTypen.typZIFFERN
        '
        'lblUebListe
        '
        Me.lblUebListe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUebListe.Location = New System.Drawing.Point(0, 481)
        Me.lblUebListe.Name = "lblUebListe"
        Me.lblUebListe.Size = New System.Drawing.Size(699, 25)
        Me.lblUebListe.TabIndex = 1
        Me.lblUebListe.Text = "Position in Überweisungsliste..."
        Me.lblUebListe.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmKB2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ButtonsRight = True
        Me.Name = "frmKB2"
        Me.ShowStatusbar = True
        Me.Controls.SetChildIndex(Me.panButtons, 0)
        Me.Controls.SetChildIndex(Me.panContent, 0)
        Me.panContent.ResumeLayout(False)
        Me.tPanel.ResumeLayout(False)
        Me.grpBuchung.ResumeLayout(False)
        Me.grpBuchung.PerformLayout()
        Me.grpBetraege.ResumeLayout(False)
        Me.grpBetraege.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
