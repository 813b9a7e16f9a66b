<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProtokollErstellen
    Inherits Workshop.WSRtmNet.WSForm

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
        Me.wsToolbar = New Workshop.WSRtmNet.wsToolbar()
        Me.tblOben = New System.Windows.Forms.TableLayoutPanel()
        Me.grpTextbausteine = New System.Windows.Forms.GroupBox()
        Me.tblTextbausteine = New System.Windows.Forms.TableLayoutPanel()
        Me.txtTextID = New Workshop.WSRtmNet.Editfield()
        Me.cmbTextbaustein = New System.Windows.Forms.ComboBox()
        Me.grpProtokolle = New System.Windows.Forms.GroupBox()
        Me.tblProtokolle = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbProtokoll = New System.Windows.Forms.ComboBox()
        Me.txtPrtID = New Workshop.WSRtmNet.Editfield()
        Me.txtGruppe = New Workshop.WSRtmNet.Editfield()
        Me.txtParameter = New Workshop.WSRtmNet.Editfield()
        Me.chkNurSichtbare = New System.Windows.Forms.CheckBox()
        Me.tblUnten = New System.Windows.Forms.TableLayoutPanel()
        Me.panContent.SuspendLayout()
        Me.tblOben.SuspendLayout()
        Me.grpTextbausteine.SuspendLayout()
        Me.tblTextbausteine.SuspendLayout()
        Me.grpProtokolle.SuspendLayout()
        Me.tblProtokolle.SuspendLayout()
        Me.SuspendLayout()
        '
        'panButtons
        '
        Me.panButtons.Location = New System.Drawing.Point(0, 551)
        Me.panButtons.Size = New System.Drawing.Size(969, 30)
        '
        'panContent
        '
        Me.panContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panContent.Controls.Add(Me.tblUnten)
        Me.panContent.Controls.Add(Me.tblOben)
        Me.panContent.Controls.Add(Me.wsToolbar)
        Me.panContent.Dock = System.Windows.Forms.DockStyle.None
        Me.panContent.Size = New System.Drawing.Size(969, 551)
        '
        'wsToolbar
        '
        Me.wsToolbar.AllowDesignChange = False
        Me.wsToolbar.AutoSize = True
        Me.wsToolbar.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.wsToolbar.BackColor = System.Drawing.Color.White
        Me.wsToolbar.BackgroundColor = CType(16777215, Long)
        Me.wsToolbar.Dock = System.Windows.Forms.DockStyle.Top
        Me.wsToolbar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.wsToolbar.ForegroundColor = CType(-2147483630, Long)
        Me.wsToolbar.IconSize = Workshop.WSRtmNet.wsIcons.eIconSizes.X32
        Me.wsToolbar.InsideVB6 = False
        Me.wsToolbar.Location = New System.Drawing.Point(0, 0)
        Me.wsToolbar.MinimumSize = New System.Drawing.Size(245, 25)
        Me.wsToolbar.Name = "wsToolbar"
        Me.wsToolbar.Size = New System.Drawing.Size(969, 25)
        Me.wsToolbar.TabIndex = 0
        Me.wsToolbar.ToolTipText = Nothing
        Me.wsToolbar.UseDoubleClickIconSize = False
        '
        'tblOben
        '
        Me.tblOben.AutoSize = True
        Me.tblOben.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblOben.ColumnCount = 1
        Me.tblOben.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblOben.Controls.Add(Me.grpTextbausteine, 0, 1)
        Me.tblOben.Controls.Add(Me.grpProtokolle, 0, 0)
        Me.tblOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.tblOben.Location = New System.Drawing.Point(0, 25)
        Me.tblOben.Name = "tblOben"
        Me.tblOben.RowCount = 2
        Me.tblOben.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 60.8!))
        Me.tblOben.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 39.2!))
        Me.tblOben.Size = New System.Drawing.Size(969, 133)
        Me.tblOben.TabIndex = 1
        '
        'grpTextbausteine
        '
        Me.grpTextbausteine.AutoSize = True
        Me.grpTextbausteine.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpTextbausteine.Controls.Add(Me.tblTextbausteine)
        Me.grpTextbausteine.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpTextbausteine.Location = New System.Drawing.Point(3, 83)
        Me.grpTextbausteine.Name = "grpTextbausteine"
        Me.grpTextbausteine.Size = New System.Drawing.Size(963, 47)
        Me.grpTextbausteine.TabIndex = 100
        Me.grpTextbausteine.TabStop = False
        Me.grpTextbausteine.Text = "Textbausteine"
        '
        'tblTextbausteine
        '
        Me.tblTextbausteine.AutoSize = True
        Me.tblTextbausteine.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblTextbausteine.ColumnCount = 3
        Me.tblTextbausteine.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblTextbausteine.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblTextbausteine.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblTextbausteine.Controls.Add(Me.txtTextID, 1, 0)
        Me.tblTextbausteine.Controls.Add(Me.cmbTextbaustein, 0, 0)
        Me.tblTextbausteine.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblTextbausteine.Location = New System.Drawing.Point(3, 16)
        Me.tblTextbausteine.Name = "tblTextbausteine"
        Me.tblTextbausteine.RowCount = 1
        Me.tblTextbausteine.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblTextbausteine.Size = New System.Drawing.Size(957, 28)
        Me.tblTextbausteine.TabIndex = 0
        '
        'txtTextID
        '
        Me.txtTextID.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtTextID.AutoSelect = False
        Me.txtTextID.AutoSize = True
        Me.txtTextID.AutoTab = False
        Me.txtTextID.CalcMode = False
        Me.txtTextID.Capitals = False
        Me.txtTextID.Caption = "ID"
        Me.txtTextID.Changed = False
        Me.txtTextID.ClearOnClick = False
        Me.txtTextID.CueBanner = Nothing
        Me.txtTextID.Decimals = 0
        Me.txtTextID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTextID.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtTextID.InhaltWidth = 153
        Me.txtTextID.Location = New System.Drawing.Point(481, 3)
        Me.txtTextID.Max = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTextID.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtTextID.MaxLength = 0
        Me.txtTextID.Message = Nothing
        Me.txtTextID.Min = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTextID.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtTextID.MsgControl = Nothing
        Me.txtTextID.Name = "txtTextID"
        Me.txtTextID.NoCursorTab = False
        Me.txtTextID.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtTextID.ReadOnly = False
        Me.txtTextID.SelLength = 0
        Me.txtTextID.SelStart = 0
        Me.txtTextID.ShortcutsEnabled = True
        Me.txtTextID.ShowUpDown = False
        Me.txtTextID.Size = New System.Drawing.Size(233, 20)
        Me.txtTextID.SpecialCR = True
        Me.txtTextID.TabIndex = 5
        Me.txtTextID.TabStop = False
        Me.txtTextID.Text = Nothing
        Me.txtTextID.TitelAutoSize = False
        Me.txtTextID.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTextID.TitleWidth = 80
        Me.txtTextID.TooltipText = Nothing
        Me.txtTextID.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN
        '
        'cmbTextbaustein
        '
        Me.cmbTextbaustein.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbTextbaustein.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTextbaustein.FormattingEnabled = True
        Me.cmbTextbaustein.Location = New System.Drawing.Point(3, 3)
        Me.cmbTextbaustein.Name = "cmbTextbaustein"
        Me.cmbTextbaustein.Size = New System.Drawing.Size(472, 21)
        Me.cmbTextbaustein.TabIndex = 0
        '
        'grpProtokolle
        '
        Me.grpProtokolle.AutoSize = True
        Me.grpProtokolle.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpProtokolle.Controls.Add(Me.tblProtokolle)
        Me.grpProtokolle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpProtokolle.Location = New System.Drawing.Point(3, 3)
        Me.grpProtokolle.Name = "grpProtokolle"
        Me.grpProtokolle.Size = New System.Drawing.Size(963, 74)
        Me.grpProtokolle.TabIndex = 99
        Me.grpProtokolle.TabStop = False
        Me.grpProtokolle.Text = "vorhandene Protokolle"
        '
        'tblProtokolle
        '
        Me.tblProtokolle.AutoSize = True
        Me.tblProtokolle.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblProtokolle.ColumnCount = 3
        Me.tblProtokolle.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblProtokolle.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblProtokolle.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblProtokolle.Controls.Add(Me.cmbProtokoll, 0, 0)
        Me.tblProtokolle.Controls.Add(Me.txtPrtID, 1, 0)
        Me.tblProtokolle.Controls.Add(Me.txtGruppe, 2, 0)
        Me.tblProtokolle.Controls.Add(Me.txtParameter, 2, 1)
        Me.tblProtokolle.Controls.Add(Me.chkNurSichtbare, 0, 1)
        Me.tblProtokolle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblProtokolle.Location = New System.Drawing.Point(3, 16)
        Me.tblProtokolle.Name = "tblProtokolle"
        Me.tblProtokolle.RowCount = 2
        Me.tblProtokolle.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblProtokolle.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblProtokolle.Size = New System.Drawing.Size(957, 55)
        Me.tblProtokolle.TabIndex = 0
        '
        'cmbProtokoll
        '
        Me.cmbProtokoll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbProtokoll.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProtokoll.FormattingEnabled = True
        Me.cmbProtokoll.Location = New System.Drawing.Point(3, 3)
        Me.cmbProtokoll.Name = "cmbProtokoll"
        Me.cmbProtokoll.Size = New System.Drawing.Size(472, 21)
        Me.cmbProtokoll.TabIndex = 0
        '
        'txtPrtID
        '
        Me.txtPrtID.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtPrtID.AutoSelect = False
        Me.txtPrtID.AutoTab = False
        Me.txtPrtID.CalcMode = False
        Me.txtPrtID.Capitals = False
        Me.txtPrtID.Caption = "ID"
        Me.txtPrtID.Changed = False
        Me.txtPrtID.ClearOnClick = False
        Me.txtPrtID.CueBanner = Nothing
        Me.txtPrtID.Decimals = 0
        Me.txtPrtID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPrtID.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtPrtID.InhaltWidth = 153
        Me.txtPrtID.Location = New System.Drawing.Point(481, 3)
        Me.txtPrtID.Max = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtPrtID.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtPrtID.MaxLength = 0
        Me.txtPrtID.Message = Nothing
        Me.txtPrtID.Min = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtPrtID.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtPrtID.MsgControl = Nothing
        Me.txtPrtID.Name = "txtPrtID"
        Me.txtPrtID.NoCursorTab = False
        Me.txtPrtID.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPrtID.ReadOnly = False
        Me.txtPrtID.SelLength = 0
        Me.txtPrtID.SelStart = 0
        Me.txtPrtID.ShortcutsEnabled = True
        Me.txtPrtID.ShowUpDown = False
        Me.txtPrtID.Size = New System.Drawing.Size(233, 20)
        Me.txtPrtID.SpecialCR = True
        Me.txtPrtID.TabIndex = 1
        Me.txtPrtID.Text = Nothing
        Me.txtPrtID.TitelAutoSize = False
        Me.txtPrtID.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtPrtID.TitleWidth = 80
        Me.txtPrtID.TooltipText = Nothing
        Me.txtPrtID.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN
        '
        'txtGruppe
        '
        Me.txtGruppe.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtGruppe.AutoSelect = False
        Me.txtGruppe.AutoSize = True
        Me.txtGruppe.AutoTab = False
        Me.txtGruppe.CalcMode = False
        Me.txtGruppe.Capitals = False
        Me.txtGruppe.Caption = "Gruppe"
        Me.txtGruppe.Changed = False
        Me.txtGruppe.ClearOnClick = False
        Me.txtGruppe.CueBanner = Nothing
        Me.txtGruppe.Decimals = 0
        Me.txtGruppe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtGruppe.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtGruppe.InhaltWidth = 134
        Me.txtGruppe.Location = New System.Drawing.Point(720, 3)
        Me.txtGruppe.Max = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtGruppe.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtGruppe.MaxLength = 0
        Me.txtGruppe.Message = Nothing
        Me.txtGruppe.Min = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtGruppe.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtGruppe.MsgControl = Nothing
        Me.txtGruppe.Name = "txtGruppe"
        Me.txtGruppe.NoCursorTab = False
        Me.txtGruppe.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtGruppe.ReadOnly = False
        Me.txtGruppe.SelLength = 0
        Me.txtGruppe.SelStart = 0
        Me.txtGruppe.ShortcutsEnabled = True
        Me.txtGruppe.ShowUpDown = False
        Me.txtGruppe.Size = New System.Drawing.Size(234, 20)
        Me.txtGruppe.SpecialCR = True
        Me.txtGruppe.TabIndex = 2
        Me.txtGruppe.TabStop = False
        Me.txtGruppe.Text = Nothing
        Me.txtGruppe.TitelAutoSize = False
        Me.txtGruppe.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGruppe.TitleWidth = 100
        Me.txtGruppe.TooltipText = Nothing
        Me.txtGruppe.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN
        '
        'txtParameter
        '
        Me.txtParameter.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtParameter.AutoSelect = False
        Me.txtParameter.AutoSize = True
        Me.txtParameter.AutoTab = False
        Me.txtParameter.CalcMode = False
        Me.txtParameter.Capitals = False
        Me.txtParameter.Caption = "Parameter"
        Me.txtParameter.Changed = False
        Me.txtParameter.ClearOnClick = False
        Me.txtParameter.CueBanner = Nothing
        Me.txtParameter.Decimals = 0
        Me.txtParameter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtParameter.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtParameter.InhaltWidth = 134
        Me.txtParameter.Location = New System.Drawing.Point(720, 30)
        Me.txtParameter.Max = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtParameter.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtParameter.MaxLength = 0
        Me.txtParameter.Message = Nothing
        Me.txtParameter.Min = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtParameter.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtParameter.MsgControl = Nothing
        Me.txtParameter.Name = "txtParameter"
        Me.txtParameter.NoCursorTab = False
        Me.txtParameter.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtParameter.ReadOnly = False
        Me.txtParameter.SelLength = 0
        Me.txtParameter.SelStart = 0
        Me.txtParameter.ShortcutsEnabled = True
        Me.txtParameter.ShowUpDown = False
        Me.txtParameter.Size = New System.Drawing.Size(234, 20)
        Me.txtParameter.SpecialCR = True
        Me.txtParameter.TabIndex = 3
        Me.txtParameter.TabStop = False
        Me.txtParameter.Text = Nothing
        Me.txtParameter.TitelAutoSize = False
        Me.txtParameter.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtParameter.TitleWidth = 100
        Me.txtParameter.TooltipText = Nothing
        Me.txtParameter.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'chkNurSichtbare
        '
        Me.chkNurSichtbare.AutoSize = True
        Me.chkNurSichtbare.Location = New System.Drawing.Point(3, 30)
        Me.chkNurSichtbare.Name = "chkNurSichtbare"
        Me.chkNurSichtbare.Size = New System.Drawing.Size(218, 17)
        Me.chkNurSichtbare.TabIndex = 5
        Me.chkNurSichtbare.TabStop = False
        Me.chkNurSichtbare.Text = "Nur außen sichtbare Protokolle anzeigen"
        Me.chkNurSichtbare.UseVisualStyleBackColor = True
        '
        'tblUnten
        '
        Me.tblUnten.ColumnCount = 2
        Me.tblUnten.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblUnten.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblUnten.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblUnten.Location = New System.Drawing.Point(0, 158)
        Me.tblUnten.Name = "tblUnten"
        Me.tblUnten.RowCount = 1
        Me.tblUnten.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblUnten.Size = New System.Drawing.Size(969, 393)
        Me.tblUnten.TabIndex = 2
        '
        'frmProtokollErstellen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(969, 581)
        Me.Name = "frmProtokollErstellen"
        Me.Text = "frmProtokollErstellen"
        Me.panContent.ResumeLayout(False)
        Me.panContent.PerformLayout()
        Me.tblOben.ResumeLayout(False)
        Me.tblOben.PerformLayout()
        Me.grpTextbausteine.ResumeLayout(False)
        Me.grpTextbausteine.PerformLayout()
        Me.tblTextbausteine.ResumeLayout(False)
        Me.grpProtokolle.ResumeLayout(False)
        Me.grpProtokolle.PerformLayout()
        Me.tblProtokolle.ResumeLayout(False)
        Me.tblProtokolle.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tblOben As TableLayoutPanel
    Friend WithEvents grpTextbausteine As GroupBox
    Friend WithEvents tblTextbausteine As TableLayoutPanel
    Friend WithEvents grpProtokolle As GroupBox
    Friend WithEvents tblProtokolle As TableLayoutPanel
    Friend WithEvents wsToolbar As WSRtmNet.wsToolbar
    Friend WithEvents txtTextID As WSRtmNet.Editfield
    Friend WithEvents cmbTextbaustein As ComboBox
    Friend WithEvents cmbProtokoll As ComboBox
    Friend WithEvents txtPrtID As WSRtmNet.Editfield
    Friend WithEvents txtGruppe As WSRtmNet.Editfield
    Friend WithEvents txtParameter As WSRtmNet.Editfield
    Friend WithEvents chkNurSichtbare As CheckBox
    Friend WithEvents tblUnten As TableLayoutPanel
End Class
