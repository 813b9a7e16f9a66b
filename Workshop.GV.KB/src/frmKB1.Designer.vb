<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmKB1
    Inherits Workshop.WSRtmNet.WSFormUC

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.panOben = New System.Windows.Forms.Panel()
        Me.lblGlaeubiger = New System.Windows.Forms.Label()
        Me.optSchuldnerScheck = New System.Windows.Forms.RadioButton()
        Me.optVorschuss = New System.Windows.Forms.RadioButton()
        Me.optNormaleBuchung = New System.Windows.Forms.RadioButton()
        Me.lblSchuldner = New System.Windows.Forms.Label()
        Me.txtVermerke = New Workshop.WSRtmNet.Editfield()
        Me.txtBetrag = New Workshop.WSRtmNet.Editfield()
        Me.txtDatum = New Workshop.WSRtmNet.Editfield()
        Me.txtNr = New Workshop.WSRtmNet.Editfield()
        Me.grpEntnahmen = New System.Windows.Forms.GroupBox()
        Me.lstView = New System.Windows.Forms.ListView()
        Me.panUnten = New System.Windows.Forms.Panel()
        Me.chkGedruckt = New System.Windows.Forms.CheckBox()
        Me.txtFortsetzung = New Workshop.WSRtmNet.Editfield()
        Me.txtNachNr = New Workshop.WSRtmNet.Editfield()
        Me.txtNextYear = New Workshop.WSRtmNet.Editfield()
        Me.mDRNr = New Workshop.GV.wsGVControls.wsDR()
        Me.panContent.SuspendLayout()
        Me.panOben.SuspendLayout()
        Me.grpEntnahmen.SuspendLayout()
        Me.panUnten.SuspendLayout()
        Me.SuspendLayout()
        '
        'panContent
        '
        Me.panContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panContent.Controls.Add(Me.grpEntnahmen)
        Me.panContent.Controls.Add(Me.panOben)
        Me.panContent.Dock = System.Windows.Forms.DockStyle.None
        Me.panContent.Size = New System.Drawing.Size(366, 351)
        '
        'panButtons
        '
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Right
        Me.panButtons.Location = New System.Drawing.Point(366, 0)
        Me.panButtons.Size = New System.Drawing.Size(88, 351)
        '
        'panOben
        '
        Me.panOben.Controls.Add(Me.mDRNr)
        Me.panOben.Controls.Add(Me.lblGlaeubiger)
        Me.panOben.Controls.Add(Me.optSchuldnerScheck)
        Me.panOben.Controls.Add(Me.optVorschuss)
        Me.panOben.Controls.Add(Me.optNormaleBuchung)
        Me.panOben.Controls.Add(Me.lblSchuldner)
        Me.panOben.Controls.Add(Me.txtVermerke)
        Me.panOben.Controls.Add(Me.txtBetrag)
        Me.panOben.Controls.Add(Me.txtDatum)
        Me.panOben.Controls.Add(Me.txtNr)
        Me.panOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.panOben.Location = New System.Drawing.Point(0, 0)
        Me.panOben.Name = "panOben"
        Me.panOben.Size = New System.Drawing.Size(366, 180)
        Me.panOben.TabIndex = 0
        '
        'lblGlaeubiger
        '
        Me.lblGlaeubiger.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGlaeubiger.Location = New System.Drawing.Point(238, 23)
        Me.lblGlaeubiger.Name = "lblGlaeubiger"
        Me.lblGlaeubiger.Size = New System.Drawing.Size(10, 13)
        Me.lblGlaeubiger.TabIndex = 15
        Me.lblGlaeubiger.Text = "Gläubiger"
        Me.lblGlaeubiger.Visible = False
        '
        'optSchuldnerScheck
        '
        Me.optSchuldnerScheck.AutoSize = True
        Me.optSchuldnerScheck.Location = New System.Drawing.Point(263, 143)
        Me.optSchuldnerScheck.Name = "optSchuldnerScheck"
        Me.optSchuldnerScheck.Size = New System.Drawing.Size(108, 17)
        Me.optSchuldnerScheck.TabIndex = 5
        Me.optSchuldnerScheck.TabStop = True
        Me.optSchuldnerScheck.Text = "Schuldnerscheck"
        Me.optSchuldnerScheck.UseVisualStyleBackColor = True
        '
        'optVorschuss
        '
        Me.optVorschuss.AutoSize = True
        Me.optVorschuss.Location = New System.Drawing.Point(165, 143)
        Me.optVorschuss.Name = "optVorschuss"
        Me.optVorschuss.Size = New System.Drawing.Size(74, 17)
        Me.optVorschuss.TabIndex = 4
        Me.optVorschuss.TabStop = True
        Me.optVorschuss.Text = "Vorschuss"
        Me.optVorschuss.UseVisualStyleBackColor = True
        '
        'optNormaleBuchung
        '
        Me.optNormaleBuchung.AutoSize = True
        Me.optNormaleBuchung.Location = New System.Drawing.Point(8, 143)
        Me.optNormaleBuchung.Name = "optNormaleBuchung"
        Me.optNormaleBuchung.Size = New System.Drawing.Size(108, 17)
        Me.optNormaleBuchung.TabIndex = 3
        Me.optNormaleBuchung.TabStop = True
        Me.optNormaleBuchung.Text = "normale Buchung"
        Me.optNormaleBuchung.UseVisualStyleBackColor = True
        '
        'lblSchuldner
        '
        Me.lblSchuldner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSchuldner.Location = New System.Drawing.Point(236, 65)
        Me.lblSchuldner.Name = "lblSchuldner"
        Me.lblSchuldner.Size = New System.Drawing.Size(13, 13)
        Me.lblSchuldner.TabIndex = 16
        Me.lblSchuldner.Text = "Schuldner"
        Me.lblSchuldner.Visible = False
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
        Me.txtVermerke.Caption = "Vermerke"
        Me.txtVermerke.Changed = False
        Me.txtVermerke.ClearOnClick = False
        Me.txtVermerke.CueBanner = Nothing
        Me.txtVermerke.Decimals = 0
        Me.txtVermerke.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtVermerke.InhaltWidth = 58
        Me.txtVermerke.Location = New System.Drawing.Point(3, 117)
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
        Me.txtVermerke.Size = New System.Drawing.Size(183, 20)
        Me.txtVermerke.SpecialCR = True
        Me.txtVermerke.TabIndex = 2
        Me.txtVermerke.Text = Nothing
        Me.txtVermerke.TitelAutoSize = False
        Me.txtVermerke.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtVermerke.TitleWidth = 125
        Me.txtVermerke.TooltipText = Nothing
        Me.txtVermerke.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'txtBetrag
        '
        Me.txtBetrag.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtBetrag.AutoSelect = False
        Me.txtBetrag.AutoTab = False
        Me.txtBetrag.CalcMode = False
        Me.txtBetrag.Capitals = False
        Me.txtBetrag.Caption = "Eingez. Betrag"
        Me.txtBetrag.Changed = False
        Me.txtBetrag.ClearOnClick = False
        Me.txtBetrag.CueBanner = Nothing
        Me.txtBetrag.Decimals = 2
        Me.txtBetrag.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtBetrag.InhaltWidth = 59
        Me.txtBetrag.Location = New System.Drawing.Point(3, 91)
        Me.txtBetrag.Max = 0R
        Me.txtBetrag.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtBetrag.MaxLength = 9
        Me.txtBetrag.Message = Nothing
        Me.txtBetrag.Min = 0R
        Me.txtBetrag.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtBetrag.MsgControl = Nothing
        Me.txtBetrag.Name = "txtBetrag"
        Me.txtBetrag.NoCursorTab = False
        Me.txtBetrag.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtBetrag.ReadOnly = False
        Me.txtBetrag.SelLength = 0
        Me.txtBetrag.SelStart = 0
        Me.txtBetrag.ShortcutsEnabled = True
        Me.txtBetrag.ShowUpDown = False
        Me.txtBetrag.Size = New System.Drawing.Size(152, 20)
        Me.txtBetrag.SpecialCR = True
        Me.txtBetrag.TabIndex = 1
        Me.txtBetrag.Text = Nothing
        Me.txtBetrag.TitelAutoSize = False
        Me.txtBetrag.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBetrag.TitleWidth = 93
        Me.txtBetrag.TooltipText = Nothing
        Me.txtBetrag.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typWERT
        '
        'txtDatum
        '
        Me.txtDatum.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtDatum.AutoSelect = False
        Me.txtDatum.AutoTab = False
        Me.txtDatum.CalcMode = False
        Me.txtDatum.Capitals = False
        Me.txtDatum.Caption = "Eingezahlt am"
        Me.txtDatum.Changed = False
        Me.txtDatum.ClearOnClick = False
        Me.txtDatum.CueBanner = Nothing
        Me.txtDatum.Decimals = 0
        Me.txtDatum.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtDatum.InhaltWidth = 93
        Me.txtDatum.Location = New System.Drawing.Point(3, 39)
        Me.txtDatum.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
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
        Me.txtDatum.ReadOnly = False
        Me.txtDatum.SelLength = 0
        Me.txtDatum.SelStart = 0
        Me.txtDatum.ShortcutsEnabled = True
        Me.txtDatum.ShowUpDown = False
        Me.txtDatum.Size = New System.Drawing.Size(218, 20)
        Me.txtDatum.SpecialCR = True
        Me.txtDatum.TabIndex = 7
        Me.txtDatum.Text = Nothing
        Me.txtDatum.TitelAutoSize = False
        Me.txtDatum.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDatum.TitleWidth = 125
        Me.txtDatum.TooltipText = Nothing
        Me.txtDatum.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typDATUM
        '
        'txtNr
        '
        Me.txtNr.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtNr.AutoSelect = True
        Me.txtNr.AutoTab = False
        Me.txtNr.CalcMode = False
        Me.txtNr.Capitals = False
        Me.txtNr.Caption = "Lfd.-Nr."
        Me.txtNr.Changed = False
        Me.txtNr.ClearOnClick = False
        Me.txtNr.CueBanner = Nothing
        Me.txtNr.Decimals = 0
        Me.txtNr.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtNr.InhaltWidth = 50
        Me.txtNr.Location = New System.Drawing.Point(3, 13)
        Me.txtNr.Max = 0R
        Me.txtNr.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtNr.MaxLength = 4
        Me.txtNr.Message = Nothing
        Me.txtNr.Min = 0R
        Me.txtNr.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtNr.MsgControl = Nothing
        Me.txtNr.Name = "txtNr"
        Me.txtNr.NoCursorTab = False
        Me.txtNr.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtNr.ReadOnly = False
        Me.txtNr.SelLength = 0
        Me.txtNr.SelStart = 0
        Me.txtNr.ShortcutsEnabled = True
        Me.txtNr.ShowUpDown = False
        Me.txtNr.Size = New System.Drawing.Size(175, 20)
        Me.txtNr.SpecialCR = True
        Me.txtNr.TabIndex = 6
        Me.txtNr.Text = Nothing
        Me.txtNr.TitelAutoSize = False
        Me.txtNr.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNr.TitleWidth = 125
        Me.txtNr.TooltipText = Nothing
        Me.txtNr.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN
        '
        'grpEntnahmen
        '
        Me.grpEntnahmen.Controls.Add(Me.lstView)
        Me.grpEntnahmen.Controls.Add(Me.panUnten)
        Me.grpEntnahmen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpEntnahmen.Location = New System.Drawing.Point(0, 180)
        Me.grpEntnahmen.Name = "grpEntnahmen"
        Me.grpEntnahmen.Size = New System.Drawing.Size(366, 171)
        Me.grpEntnahmen.TabIndex = 1
        Me.grpEntnahmen.TabStop = False
        Me.grpEntnahmen.Text = "Entnahmen"
        '
        'lstView
        '
        Me.lstView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstView.HideSelection = False
        Me.lstView.LabelEdit = True
        Me.lstView.Location = New System.Drawing.Point(3, 16)
        Me.lstView.Name = "lstView"
        Me.lstView.Size = New System.Drawing.Size(360, 96)
        Me.lstView.TabIndex = 9
        Me.lstView.TabStop = False
        Me.lstView.UseCompatibleStateImageBehavior = False
        Me.lstView.View = System.Windows.Forms.View.Details
        '
        'panUnten
        '
        Me.panUnten.Controls.Add(Me.chkGedruckt)
        Me.panUnten.Controls.Add(Me.txtFortsetzung)
        Me.panUnten.Controls.Add(Me.txtNachNr)
        Me.panUnten.Controls.Add(Me.txtNextYear)
        Me.panUnten.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panUnten.Location = New System.Drawing.Point(3, 112)
        Me.panUnten.Name = "panUnten"
        Me.panUnten.Size = New System.Drawing.Size(360, 56)
        Me.panUnten.TabIndex = 0
        '
        'chkGedruckt
        '
        Me.chkGedruckt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkGedruckt.AutoCheck = False
        Me.chkGedruckt.AutoSize = True
        Me.chkGedruckt.Location = New System.Drawing.Point(427, 36)
        Me.chkGedruckt.Name = "chkGedruckt"
        Me.chkGedruckt.Size = New System.Drawing.Size(68, 17)
        Me.chkGedruckt.TabIndex = 11
        Me.chkGedruckt.TabStop = False
        Me.chkGedruckt.Text = "gedruckt"
        Me.chkGedruckt.UseVisualStyleBackColor = True
        '
        'txtFortsetzung
        '
        Me.txtFortsetzung.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtFortsetzung.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtFortsetzung.AutoSelect = False
        Me.txtFortsetzung.AutoTab = False
        Me.txtFortsetzung.CalcMode = False
        Me.txtFortsetzung.Capitals = False
        Me.txtFortsetzung.Caption = "Forts. von Nr./Forts. bei Nr."
        Me.txtFortsetzung.Changed = False
        Me.txtFortsetzung.ClearOnClick = False
        Me.txtFortsetzung.CueBanner = Nothing
        Me.txtFortsetzung.Decimals = 2
        Me.txtFortsetzung.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtFortsetzung.InhaltWidth = 68
        Me.txtFortsetzung.Location = New System.Drawing.Point(0, 33)
        Me.txtFortsetzung.Max = 0R
        Me.txtFortsetzung.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtFortsetzung.MaxLength = 9
        Me.txtFortsetzung.Message = Nothing
        Me.txtFortsetzung.Min = 0R
        Me.txtFortsetzung.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtFortsetzung.MsgControl = Nothing
        Me.txtFortsetzung.Name = "txtFortsetzung"
        Me.txtFortsetzung.NoCursorTab = False
        Me.txtFortsetzung.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtFortsetzung.ReadOnly = True
        Me.txtFortsetzung.SelLength = 0
        Me.txtFortsetzung.SelStart = 0
        Me.txtFortsetzung.ShortcutsEnabled = True
        Me.txtFortsetzung.ShowUpDown = False
        Me.txtFortsetzung.Size = New System.Drawing.Size(418, 20)
        Me.txtFortsetzung.SpecialCR = True
        Me.txtFortsetzung.TabIndex = 10
        Me.txtFortsetzung.TabStop = False
        Me.txtFortsetzung.Text = Nothing
        Me.txtFortsetzung.TitelAutoSize = False
        Me.txtFortsetzung.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFortsetzung.TitleWidth = 350
        Me.txtFortsetzung.TooltipText = Nothing
        Me.txtFortsetzung.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'txtNachNr
        '
        Me.txtNachNr.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtNachNr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtNachNr.AutoSelect = False
        Me.txtNachNr.AutoTab = False
        Me.txtNachNr.CalcMode = False
        Me.txtNachNr.Capitals = False
        Me.txtNachNr.Caption = "nach Nr."
        Me.txtNachNr.Changed = False
        Me.txtNachNr.ClearOnClick = False
        Me.txtNachNr.CueBanner = Nothing
        Me.txtNachNr.Decimals = 0
        Me.txtNachNr.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtNachNr.InhaltWidth = 48
        Me.txtNachNr.Location = New System.Drawing.Point(427, 7)
        Me.txtNachNr.Max = 0R
        Me.txtNachNr.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtNachNr.MaxLength = 4
        Me.txtNachNr.Message = Nothing
        Me.txtNachNr.Min = 0R
        Me.txtNachNr.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtNachNr.MsgControl = Nothing
        Me.txtNachNr.Name = "txtNachNr"
        Me.txtNachNr.NoCursorTab = False
        Me.txtNachNr.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtNachNr.ReadOnly = True
        Me.txtNachNr.SelLength = 0
        Me.txtNachNr.SelStart = 0
        Me.txtNachNr.ShortcutsEnabled = True
        Me.txtNachNr.ShowUpDown = False
        Me.txtNachNr.Size = New System.Drawing.Size(135, 20)
        Me.txtNachNr.SpecialCR = True
        Me.txtNachNr.TabIndex = 9
        Me.txtNachNr.TabStop = False
        Me.txtNachNr.Text = Nothing
        Me.txtNachNr.TitelAutoSize = False
        Me.txtNachNr.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNachNr.TitleWidth = 87
        Me.txtNachNr.TooltipText = Nothing
        Me.txtNachNr.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'txtNextYear
        '
        Me.txtNextYear.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtNextYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtNextYear.AutoSelect = False
        Me.txtNextYear.AutoTab = False
        Me.txtNextYear.CalcMode = False
        Me.txtNextYear.Capitals = False
        Me.txtNextYear.Caption = "Ins KB-1 des nächsten Jahres übertragen"
        Me.txtNextYear.Changed = False
        Me.txtNextYear.ClearOnClick = False
        Me.txtNextYear.CueBanner = Nothing
        Me.txtNextYear.Decimals = 2
        Me.txtNextYear.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtNextYear.InhaltWidth = 68
        Me.txtNextYear.Location = New System.Drawing.Point(3, 7)
        Me.txtNextYear.Max = 0R
        Me.txtNextYear.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtNextYear.MaxLength = 9
        Me.txtNextYear.Message = Nothing
        Me.txtNextYear.Min = 0R
        Me.txtNextYear.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtNextYear.MsgControl = Nothing
        Me.txtNextYear.Name = "txtNextYear"
        Me.txtNextYear.NoCursorTab = False
        Me.txtNextYear.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtNextYear.ReadOnly = True
        Me.txtNextYear.SelLength = 0
        Me.txtNextYear.SelStart = 0
        Me.txtNextYear.ShortcutsEnabled = True
        Me.txtNextYear.ShowUpDown = False
        Me.txtNextYear.Size = New System.Drawing.Size(418, 20)
        Me.txtNextYear.SpecialCR = True
        Me.txtNextYear.TabIndex = 8
        Me.txtNextYear.TabStop = False
        Me.txtNextYear.Text = Nothing
        Me.txtNextYear.TitelAutoSize = False
        Me.txtNextYear.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNextYear.TitleWidth = 350
        Me.txtNextYear.TooltipText = Nothing
        Me.txtNextYear.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typWERT
        '
        'mDRNr
        '
        Me.mDRNr.Akte = Nothing
        Me.mDRNr.AutoSize = True
        Me.mDRNr.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.mDRNr.BackColor = System.Drawing.SystemColors.Control
        Me.mDRNr.BisDRNr = Nothing
        Me.mDRNr.BtnOKVisible = True
        Me.mDRNr.BtnRegisterVisible = True
        Me.mDRNr.BtnSuchenVisible = True
        Me.mDRNr.Caption = "DR-&Nr."
        Me.mDRNr.DRNr = ""
        Me.mDRNr.DRRegister = Workshop.GVDaten.Enums.eSperren.DR1
        Me.mDRNr.DRVisible = False
        Me.mDRNr.EmptyMode = False
        Me.mDRNr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.mDRNr.Jahr = "20"
        Me.mDRNr.Location = New System.Drawing.Point(6, 60)
        Me.mDRNr.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.mDRNr.MsgControl = Nothing
        Me.mDRNr.Name = "mDRNr"
        Me.mDRNr.ReadOnly = False
        Me.mDRNr.Size = New System.Drawing.Size(344, 22)
        Me.mDRNr.SucheWeiterleiten = False
        Me.mDRNr.TabIndex = 17
        Me.mDRNr.TitleWidth = 60
        Me.mDRNr.VonBisMode = False
        '
        'frmKB1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ButtonsRight = True
        Me.Name = "frmKB1"
        Me.panContent.ResumeLayout(False)
        Me.panOben.ResumeLayout(False)
        Me.panOben.PerformLayout()
        Me.grpEntnahmen.ResumeLayout(False)
        Me.panUnten.ResumeLayout(False)
        Me.panUnten.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panOben As System.Windows.Forms.Panel
    Friend WithEvents lblGlaeubiger As System.Windows.Forms.Label
    Friend WithEvents optSchuldnerScheck As System.Windows.Forms.RadioButton
    Friend WithEvents optVorschuss As System.Windows.Forms.RadioButton
    Friend WithEvents optNormaleBuchung As System.Windows.Forms.RadioButton
    Friend WithEvents lblSchuldner As System.Windows.Forms.Label
    Friend WithEvents txtVermerke As Workshop.WSRtmNet.Editfield
    Friend WithEvents txtBetrag As Workshop.WSRtmNet.Editfield
    Friend WithEvents txtDatum As Workshop.WSRtmNet.Editfield
    Friend WithEvents txtNr As Workshop.WSRtmNet.Editfield
    Friend WithEvents grpEntnahmen As System.Windows.Forms.GroupBox
    Friend WithEvents panUnten As System.Windows.Forms.Panel
    Friend WithEvents chkGedruckt As System.Windows.Forms.CheckBox
    Friend WithEvents txtFortsetzung As Workshop.WSRtmNet.Editfield
    Friend WithEvents txtNachNr As Workshop.WSRtmNet.Editfield
    Friend WithEvents txtNextYear As Workshop.WSRtmNet.Editfield
    Friend WithEvents lstView As System.Windows.Forms.ListView
    Friend WithEvents mDRNr As Workshop.GV.wsGVControls.wsDR

End Class
