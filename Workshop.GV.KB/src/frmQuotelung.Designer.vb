<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmQuotelung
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
        Me.flowErloes = New Workshop.WSRtmNet.wsFlowLayoutPanel()
        Me.txtErloes = New Workshop.WSRtmNet.Editfield()
        Me.txtBerechnungsDatum = New Workshop.WSRtmNet.Editfield()
        Me.flowDR = New Workshop.WSRtmNet.wsFlowLayoutPanel()
        Me.wsDR = New Workshop.GV.wsGVControls.wsDR()
        Me.cmdSchuldnersuchen = New System.Windows.Forms.Button()
        Me.wsTxt0 = New Workshop.WSRtmNet.Editfield()
        Me.wsTxt1 = New Workshop.WSRtmNet.Editfield()
        Me.wsTxt2 = New Workshop.WSRtmNet.Editfield()
        Me.cmdUebernehmen = New System.Windows.Forms.Button()
        Me.chkEinstellungen = New System.Windows.Forms.CheckBox()
        Me.lstView = New System.Windows.Forms.ListView()
        Me.panContent.SuspendLayout()
        Me.flowErloes.SuspendLayout()
        Me.flowDR.SuspendLayout()
        Me.SuspendLayout()
        '
        'panContent
        '
        Me.panContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panContent.Controls.Add(Me.lstView)
        Me.panContent.Controls.Add(Me.flowDR)
        Me.panContent.Controls.Add(Me.flowErloes)
        Me.panContent.Dock = System.Windows.Forms.DockStyle.None
        Me.panContent.Size = New System.Drawing.Size(366, 351)
        '
        'panButtons
        '
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Right
        Me.panButtons.Location = New System.Drawing.Point(366, 0)
        Me.panButtons.Size = New System.Drawing.Size(88, 351)
        '
        'flowErloes
        '
        Me.flowErloes.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.flowErloes.AutoSize = True
        Me.flowErloes.Controls.Add(Me.txtErloes)
        Me.flowErloes.Controls.Add(Me.txtBerechnungsDatum)
        Me.flowErloes.Dock = System.Windows.Forms.DockStyle.Top
        Me.flowErloes.DockAll = System.Windows.Forms.DockStyle.None
        Me.flowErloes.Location = New System.Drawing.Point(0, 0)
        Me.flowErloes.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.flowErloes.Name = "flowErloes"
        Me.flowErloes.Size = New System.Drawing.Size(366, 48)
        Me.flowErloes.TabIndex = 0
        '
        'txtErloes
        '
        Me.txtErloes.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtErloes.AutoSelect = False
        Me.txtErloes.AutoTab = False
        Me.txtErloes.CalcMode = False
        Me.txtErloes.Capitals = False
        Me.txtErloes.Caption = "&Erlös"
        Me.txtErloes.Changed = False
        Me.txtErloes.ClearOnClick = False
        Me.txtErloes.CueBanner = Nothing
        Me.txtErloes.Decimals = 2
        Me.txtErloes.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtErloes.InhaltWidth = 120
        Me.txtErloes.Location = New System.Drawing.Point(2, 2)
        Me.txtErloes.Margin = New System.Windows.Forms.Padding(2)
        Me.txtErloes.Max = 0.0R
        Me.txtErloes.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtErloes.MaxLength = 11
        Me.txtErloes.Message = Nothing
        Me.txtErloes.Min = 0.0R
        Me.txtErloes.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtErloes.MsgControl = Nothing
        Me.txtErloes.Name = "txtErloes"
        Me.txtErloes.NoCursorTab = False
        Me.txtErloes.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtErloes.ReadOnly = False
        Me.txtErloes.SelLength = 0
        Me.txtErloes.SelStart = 0
        Me.txtErloes.ShortcutsEnabled = True
        Me.txtErloes.ShowUpDown = False
        Me.txtErloes.Size = New System.Drawing.Size(200, 20)
        Me.txtErloes.SpecialCR = True
        Me.txtErloes.TabIndex = 0
        Me.txtErloes.Text = Nothing
        Me.txtErloes.TitelAutoSize = False
        Me.txtErloes.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtErloes.TitleWidth = 80
        Me.txtErloes.TooltipText = Nothing
        Me.txtErloes.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typWERT
        '
        'txtBerechnungsDatum
        '
        Me.txtBerechnungsDatum.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtBerechnungsDatum.AutoSelect = False
        Me.txtBerechnungsDatum.AutoTab = False
        Me.txtBerechnungsDatum.CalcMode = False
        Me.txtBerechnungsDatum.Capitals = False
        Me.txtBerechnungsDatum.Caption = "&Berechnungsdatum"
        Me.txtBerechnungsDatum.Changed = False
        Me.txtBerechnungsDatum.ClearOnClick = False
        Me.txtBerechnungsDatum.CueBanner = Nothing
        Me.txtBerechnungsDatum.Decimals = 0
        Me.txtBerechnungsDatum.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtBerechnungsDatum.InhaltWidth = 120
        Me.txtBerechnungsDatum.Location = New System.Drawing.Point(2, 26)
        Me.txtBerechnungsDatum.Margin = New System.Windows.Forms.Padding(2)
        Me.txtBerechnungsDatum.Max = 0.0R
        Me.txtBerechnungsDatum.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtBerechnungsDatum.MaxLength = 8
        Me.txtBerechnungsDatum.Message = Nothing
        Me.txtBerechnungsDatum.Min = 0.0R
        Me.txtBerechnungsDatum.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtBerechnungsDatum.MsgControl = Nothing
        Me.txtBerechnungsDatum.Name = "txtBerechnungsDatum"
        Me.txtBerechnungsDatum.NoCursorTab = False
        Me.txtBerechnungsDatum.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtBerechnungsDatum.ReadOnly = False
        Me.txtBerechnungsDatum.SelLength = 0
        Me.txtBerechnungsDatum.SelStart = 0
        Me.txtBerechnungsDatum.ShortcutsEnabled = True
        Me.txtBerechnungsDatum.ShowUpDown = False
        Me.txtBerechnungsDatum.Size = New System.Drawing.Size(200, 20)
        Me.txtBerechnungsDatum.SpecialCR = True
        Me.txtBerechnungsDatum.TabIndex = 1
        Me.txtBerechnungsDatum.TabStop = False
        Me.txtBerechnungsDatum.Text = Nothing
        Me.txtBerechnungsDatum.TitelAutoSize = False
        Me.txtBerechnungsDatum.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBerechnungsDatum.TitleWidth = 80
        Me.txtBerechnungsDatum.TooltipText = Nothing
        Me.txtBerechnungsDatum.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typDATUM
        '
        'flowDR
        '
        Me.flowDR.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.flowDR.AutoSize = True
        Me.flowDR.Controls.Add(Me.wsDR)
        Me.flowDR.Controls.Add(Me.cmdSchuldnersuchen)
        Me.flowDR.Controls.Add(Me.wsTxt0)
        Me.flowDR.Controls.Add(Me.wsTxt1)
        Me.flowDR.Controls.Add(Me.wsTxt2)
        Me.flowDR.Controls.Add(Me.cmdUebernehmen)
        Me.flowDR.Controls.Add(Me.chkEinstellungen)
        Me.flowDR.Dock = System.Windows.Forms.DockStyle.Top
        Me.flowDR.DockAll = System.Windows.Forms.DockStyle.None
        Me.flowDR.Location = New System.Drawing.Point(0, 48)
        Me.flowDR.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.flowDR.Name = "flowDR"
        Me.flowDR.Size = New System.Drawing.Size(366, 140)
        Me.flowDR.TabIndex = 1
        '
        'wsDR
        '
        Me.wsDR.Akte = Nothing
        Me.wsDR.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.wsDR.AutoSize = True
        Me.wsDR.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.wsDR.BackColor = System.Drawing.SystemColors.Control
        Me.wsDR.BisDRNr = Nothing
        Me.wsDR.BtnOKVisible = True
        Me.wsDR.BtnRegisterVisible = True
        Me.wsDR.BtnSuchenVisible = True
        Me.wsDR.Caption = "DR-&Nr."
        Me.wsDR.DRNr = Nothing
        Me.wsDR.DRRegister = Workshop.GVDaten.Enums.eSperren.DR2
        Me.wsDR.DRVisible = False
        Me.wsDR.EmptyMode = False
        Me.wsDR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.wsDR.Jahr = "20"
        Me.wsDR.Location = New System.Drawing.Point(2, 0)
        Me.wsDR.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.wsDR.MsgControl = Nothing
        Me.wsDR.Name = "wsDR"
        Me.wsDR.ReadOnly = False
        Me.wsDR.Size = New System.Drawing.Size(344, 22)
        Me.wsDR.SucheWeiterleiten = False
        Me.wsDR.TabIndex = 0
        Me.wsDR.TitleWidth = 60
        Me.wsDR.VonBisMode = False
        '
        'cmdSchuldnersuchen
        '
        Me.flowDR.SetFlowBreak(Me.cmdSchuldnersuchen, True)
        Me.cmdSchuldnersuchen.Location = New System.Drawing.Point(2, 22)
        Me.cmdSchuldnersuchen.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.cmdSchuldnersuchen.Name = "cmdSchuldnersuchen"
        Me.cmdSchuldnersuchen.Size = New System.Drawing.Size(265, 22)
        Me.cmdSchuldnersuchen.TabIndex = 1
        Me.cmdSchuldnersuchen.Text = "Wei&tere Suche nach Akten des Schuldn. (F7)"
        Me.cmdSchuldnersuchen.UseVisualStyleBackColor = True
        '
        'wsTxt0
        '
        Me.wsTxt0.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.wsTxt0.AutoSelect = False
        Me.wsTxt0.AutoTab = False
        Me.wsTxt0.CalcMode = False
        Me.wsTxt0.Capitals = False
        Me.wsTxt0.Caption = "DR-Nr."
        Me.wsTxt0.Changed = False
        Me.wsTxt0.ClearOnClick = False
        Me.wsTxt0.CueBanner = Nothing
        Me.wsTxt0.Decimals = 0
        Me.flowDR.SetFlowBreak(Me.wsTxt0, True)
        Me.wsTxt0.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.wsTxt0.InhaltWidth = 120
        Me.wsTxt0.Location = New System.Drawing.Point(2, 46)
        Me.wsTxt0.Margin = New System.Windows.Forms.Padding(2)
        Me.wsTxt0.Max = 0.0R
        Me.wsTxt0.MaximumSize = New System.Drawing.Size(0, 20)
        Me.wsTxt0.MaxLength = 0
        Me.wsTxt0.Message = Nothing
        Me.wsTxt0.Min = 0.0R
        Me.wsTxt0.MinimumSize = New System.Drawing.Size(0, 20)
        Me.wsTxt0.MsgControl = Nothing
        Me.wsTxt0.Name = "wsTxt0"
        Me.wsTxt0.NoCursorTab = False
        Me.wsTxt0.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.wsTxt0.ReadOnly = True
        Me.wsTxt0.SelLength = 0
        Me.wsTxt0.SelStart = 0
        Me.wsTxt0.ShortcutsEnabled = True
        Me.wsTxt0.ShowUpDown = False
        Me.wsTxt0.Size = New System.Drawing.Size(200, 20)
        Me.wsTxt0.SpecialCR = True
        Me.wsTxt0.TabIndex = 2
        Me.wsTxt0.Text = Nothing
        Me.wsTxt0.TitelAutoSize = False
        Me.wsTxt0.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.wsTxt0.TitleWidth = 80
        Me.wsTxt0.TooltipText = Nothing
        Me.wsTxt0.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN
        '
        'wsTxt1
        '
        Me.wsTxt1.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.wsTxt1.AutoSelect = False
        Me.wsTxt1.AutoTab = False
        Me.wsTxt1.CalcMode = False
        Me.wsTxt1.Capitals = False
        Me.wsTxt1.Caption = "&Forderung"
        Me.wsTxt1.Changed = False
        Me.wsTxt1.ClearOnClick = False
        Me.wsTxt1.CueBanner = Nothing
        Me.wsTxt1.Decimals = 2
        Me.flowDR.SetFlowBreak(Me.wsTxt1, True)
        Me.wsTxt1.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.wsTxt1.InhaltWidth = 120
        Me.wsTxt1.Location = New System.Drawing.Point(2, 70)
        Me.wsTxt1.Margin = New System.Windows.Forms.Padding(2)
        Me.wsTxt1.Max = 0.0R
        Me.wsTxt1.MaximumSize = New System.Drawing.Size(0, 20)
        Me.wsTxt1.MaxLength = 11
        Me.wsTxt1.Message = Nothing
        Me.wsTxt1.Min = 0.0R
        Me.wsTxt1.MinimumSize = New System.Drawing.Size(0, 20)
        Me.wsTxt1.MsgControl = Nothing
        Me.wsTxt1.Name = "wsTxt1"
        Me.wsTxt1.NoCursorTab = False
        Me.wsTxt1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.wsTxt1.ReadOnly = False
        Me.wsTxt1.SelLength = 0
        Me.wsTxt1.SelStart = 0
        Me.wsTxt1.ShortcutsEnabled = True
        Me.wsTxt1.ShowUpDown = False
        Me.wsTxt1.Size = New System.Drawing.Size(200, 20)
        Me.wsTxt1.SpecialCR = True
        Me.wsTxt1.TabIndex = 3
        Me.wsTxt1.Text = Nothing
        Me.wsTxt1.TitelAutoSize = False
        Me.wsTxt1.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.wsTxt1.TitleWidth = 80
        Me.wsTxt1.TooltipText = Nothing
        Me.wsTxt1.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typWERT
        '
        'wsTxt2
        '
        Me.wsTxt2.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.wsTxt2.AutoSelect = False
        Me.wsTxt2.AutoTab = False
        Me.wsTxt2.CalcMode = False
        Me.wsTxt2.Capitals = False
        Me.wsTxt2.Caption = "E&rlös"
        Me.wsTxt2.Changed = False
        Me.wsTxt2.ClearOnClick = False
        Me.wsTxt2.CueBanner = Nothing
        Me.wsTxt2.Decimals = 2
        Me.wsTxt2.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.wsTxt2.InhaltWidth = 120
        Me.wsTxt2.Location = New System.Drawing.Point(2, 94)
        Me.wsTxt2.Margin = New System.Windows.Forms.Padding(2)
        Me.wsTxt2.Max = 0.0R
        Me.wsTxt2.MaximumSize = New System.Drawing.Size(0, 20)
        Me.wsTxt2.MaxLength = 11
        Me.wsTxt2.Message = Nothing
        Me.wsTxt2.Min = 0.0R
        Me.wsTxt2.MinimumSize = New System.Drawing.Size(0, 20)
        Me.wsTxt2.MsgControl = Nothing
        Me.wsTxt2.Name = "wsTxt2"
        Me.wsTxt2.NoCursorTab = False
        Me.wsTxt2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.wsTxt2.ReadOnly = False
        Me.wsTxt2.SelLength = 0
        Me.wsTxt2.SelStart = 0
        Me.wsTxt2.ShortcutsEnabled = True
        Me.wsTxt2.ShowUpDown = False
        Me.wsTxt2.Size = New System.Drawing.Size(200, 20)
        Me.wsTxt2.SpecialCR = False
        Me.wsTxt2.TabIndex = 4
        Me.wsTxt2.Text = Nothing
        Me.wsTxt2.TitelAutoSize = False
        Me.wsTxt2.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.wsTxt2.TitleWidth = 80
        Me.wsTxt2.TooltipText = Nothing
        Me.wsTxt2.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typWERT
        '
        'cmdUebernehmen
        '
        Me.flowDR.SetFlowBreak(Me.cmdUebernehmen, True)
        Me.cmdUebernehmen.Location = New System.Drawing.Point(206, 94)
        Me.cmdUebernehmen.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdUebernehmen.Name = "cmdUebernehmen"
        Me.cmdUebernehmen.Size = New System.Drawing.Size(28, 23)
        Me.cmdUebernehmen.TabIndex = 5
        Me.cmdUebernehmen.TabStop = False
        Me.cmdUebernehmen.UseVisualStyleBackColor = True
        '
        'chkEinstellungen
        '
        Me.chkEinstellungen.AutoSize = True
        Me.chkEinstellungen.Location = New System.Drawing.Point(2, 121)
        Me.chkEinstellungen.Margin = New System.Windows.Forms.Padding(2)
        Me.chkEinstellungen.Name = "chkEinstellungen"
        Me.chkEinstellungen.Size = New System.Drawing.Size(163, 17)
        Me.chkEinstellungen.TabIndex = 6
        Me.chkEinstellungen.Text = "Erlös automatisc&h berechnen"
        Me.chkEinstellungen.UseVisualStyleBackColor = True
        '
        'lstView
        '
        Me.lstView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstView.FullRowSelect = True
        Me.lstView.GridLines = True
        Me.lstView.HideSelection = False
        Me.lstView.Location = New System.Drawing.Point(0, 188)
        Me.lstView.Margin = New System.Windows.Forms.Padding(6)
        Me.lstView.MultiSelect = False
        Me.lstView.Name = "lstView"
        Me.lstView.ShowGroups = False
        Me.lstView.ShowItemToolTips = True
        Me.lstView.Size = New System.Drawing.Size(366, 163)
        Me.lstView.TabIndex = 2
        Me.lstView.UseCompatibleStateImageBehavior = False
        Me.lstView.View = System.Windows.Forms.View.Details
        '
        'frmQuotelung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ButtonsRight = True
        Me.Name = "frmQuotelung"
        Me.panContent.ResumeLayout(False)
        Me.panContent.PerformLayout()
        Me.flowErloes.ResumeLayout(False)
        Me.flowDR.ResumeLayout(False)
        Me.flowDR.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents flowErloes As WSRtmNet.wsFlowLayoutPanel
    Friend WithEvents txtErloes As WSRtmNet.Editfield
    Friend WithEvents txtBerechnungsDatum As WSRtmNet.Editfield
    Friend WithEvents lstView As System.Windows.Forms.ListView
    Friend WithEvents flowDR As WSRtmNet.wsFlowLayoutPanel
    Friend WithEvents wsDR As Workshop.GV.wsGVControls.wsDR
    Friend WithEvents cmdSchuldnersuchen As System.Windows.Forms.Button
    Friend WithEvents wsTxt0 As WSRtmNet.Editfield
    Friend WithEvents wsTxt1 As WSRtmNet.Editfield
    Friend WithEvents wsTxt2 As WSRtmNet.Editfield
    Friend WithEvents cmdUebernehmen As System.Windows.Forms.Button
    Friend WithEvents chkEinstellungen As System.Windows.Forms.CheckBox
End Class
