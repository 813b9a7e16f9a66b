<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSuchAdrInReg
    Inherits WSRtmNet.WSForm

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            mAkte = Nothing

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
        Me.components = New System.ComponentModel.Container()
        Me.frVertreter = New System.Windows.Forms.GroupBox()
        Me.lblVertreter = New System.Windows.Forms.Label()
        Me.chkVertreter = New System.Windows.Forms.CheckBox()
        Me.frKostenSchuldner = New System.Windows.Forms.GroupBox()
        Me.lblKostenSchuldner = New System.Windows.Forms.Label()
        Me.chkKostenschuldner = New System.Windows.Forms.CheckBox()
        Me.frEVGeleistet = New System.Windows.Forms.GroupBox()
        Me.lblEVGeleistet = New System.Windows.Forms.Label()
        Me.frDrittschuldner = New System.Windows.Forms.GroupBox()
        Me.lstDrittschuldner = New System.Windows.Forms.ListBox()
        Me.frAdresse = New System.Windows.Forms.GroupBox()
        Me.lblGlaeubiger = New System.Windows.Forms.Label()
        Me.chkGlaeubiger = New System.Windows.Forms.CheckBox()
        Me.frStrasse = New System.Windows.Forms.GroupBox()
        Me.lblStrasse = New System.Windows.Forms.Label()
        Me.frInsolvenz = New System.Windows.Forms.GroupBox()
        Me.lblInsolvenz = New System.Windows.Forms.Label()
        Me.frVermerke = New System.Windows.Forms.GroupBox()
        Me.lblVermerke = New System.Windows.Forms.Label()
        Me.frSuche = New System.Windows.Forms.GroupBox()
        Me.btnSuche = New System.Windows.Forms.Button()
        Me.txtSuche = New WSRtmNet.Editfield()
        Me.lstView = New System.Windows.Forms.ListView()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.panContent.SuspendLayout()
        Me.frVertreter.SuspendLayout()
        Me.frKostenSchuldner.SuspendLayout()
        Me.frEVGeleistet.SuspendLayout()
        Me.frDrittschuldner.SuspendLayout()
        Me.frAdresse.SuspendLayout()
        Me.frStrasse.SuspendLayout()
        Me.frInsolvenz.SuspendLayout()
        Me.frVermerke.SuspendLayout()
        Me.frSuche.SuspendLayout()
        Me.SuspendLayout()
        '
        'panButtons
        '
        Me.panButtons.Location = New System.Drawing.Point(0, 395)
        Me.panButtons.Size = New System.Drawing.Size(725, 30)
        '
        'panContent
        '
        Me.panContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panContent.Controls.Add(Me.lstView)
        Me.panContent.Controls.Add(Me.frSuche)
        Me.panContent.Controls.Add(Me.frStrasse)
        Me.panContent.Controls.Add(Me.frVermerke)
        Me.panContent.Controls.Add(Me.frInsolvenz)
        Me.panContent.Controls.Add(Me.frAdresse)
        Me.panContent.Controls.Add(Me.frDrittschuldner)
        Me.panContent.Controls.Add(Me.frEVGeleistet)
        Me.panContent.Controls.Add(Me.frKostenSchuldner)
        Me.panContent.Controls.Add(Me.frVertreter)
        Me.panContent.Dock = System.Windows.Forms.DockStyle.None
        Me.panContent.Size = New System.Drawing.Size(725, 395)
        '
        'frVertreter
        '
        Me.frVertreter.Controls.Add(Me.lblVertreter)
        Me.frVertreter.Controls.Add(Me.chkVertreter)
        Me.frVertreter.Location = New System.Drawing.Point(3, 3)
        Me.frVertreter.Name = "frVertreter"
        Me.frVertreter.Size = New System.Drawing.Size(220, 50)
        Me.frVertreter.TabIndex = 0
        Me.frVertreter.TabStop = False
        Me.frVertreter.Text = "Vertreter"
        '
        'lblVertreter
        '
        Me.lblVertreter.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVertreter.Location = New System.Drawing.Point(13, 20)
        Me.lblVertreter.Name = "lblVertreter"
        Me.lblVertreter.Size = New System.Drawing.Size(121, 20)
        Me.lblVertreter.TabIndex = 1
        Me.lblVertreter.Text = "lblVertreter"
        '
        'chkVertreter
        '
        Me.chkVertreter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkVertreter.AutoSize = True
        Me.chkVertreter.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkVertreter.Location = New System.Drawing.Point(205, 9)
        Me.chkVertreter.Name = "chkVertreter"
        Me.chkVertreter.Size = New System.Drawing.Size(15, 14)
        Me.chkVertreter.TabIndex = 0
        Me.chkVertreter.UseVisualStyleBackColor = True
        '
        'frKostenSchuldner
        '
        Me.frKostenSchuldner.Controls.Add(Me.lblKostenSchuldner)
        Me.frKostenSchuldner.Controls.Add(Me.chkKostenschuldner)
        Me.frKostenSchuldner.Location = New System.Drawing.Point(3, 59)
        Me.frKostenSchuldner.Name = "frKostenSchuldner"
        Me.frKostenSchuldner.Size = New System.Drawing.Size(220, 50)
        Me.frKostenSchuldner.TabIndex = 1
        Me.frKostenSchuldner.TabStop = False
        Me.frKostenSchuldner.Text = "Kostenschuldner"
        '
        'lblKostenSchuldner
        '
        Me.lblKostenSchuldner.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblKostenSchuldner.Location = New System.Drawing.Point(6, 16)
        Me.lblKostenSchuldner.Name = "lblKostenSchuldner"
        Me.lblKostenSchuldner.Size = New System.Drawing.Size(121, 20)
        Me.lblKostenSchuldner.TabIndex = 2
        Me.lblKostenSchuldner.Text = "lblKostenschuldner"
        '
        'chkKostenschuldner
        '
        Me.chkKostenschuldner.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkKostenschuldner.AutoSize = True
        Me.chkKostenschuldner.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkKostenschuldner.Location = New System.Drawing.Point(205, 9)
        Me.chkKostenschuldner.Name = "chkKostenschuldner"
        Me.chkKostenschuldner.Size = New System.Drawing.Size(15, 14)
        Me.chkKostenschuldner.TabIndex = 1
        Me.chkKostenschuldner.UseVisualStyleBackColor = True
        '
        'frEVGeleistet
        '
        Me.frEVGeleistet.Controls.Add(Me.lblEVGeleistet)
        Me.frEVGeleistet.Location = New System.Drawing.Point(3, 115)
        Me.frEVGeleistet.Name = "frEVGeleistet"
        Me.frEVGeleistet.Size = New System.Drawing.Size(220, 50)
        Me.frEVGeleistet.TabIndex = 2
        Me.frEVGeleistet.TabStop = False
        Me.frEVGeleistet.Text = "EV geleistet"
        '
        'lblEVGeleistet
        '
        Me.lblEVGeleistet.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEVGeleistet.Location = New System.Drawing.Point(13, 16)
        Me.lblEVGeleistet.Name = "lblEVGeleistet"
        Me.lblEVGeleistet.Size = New System.Drawing.Size(121, 20)
        Me.lblEVGeleistet.TabIndex = 2
        Me.lblEVGeleistet.Text = "lblEVGeleistet"
        '
        'frDrittschuldner
        '
        Me.frDrittschuldner.Controls.Add(Me.lstDrittschuldner)
        Me.frDrittschuldner.Location = New System.Drawing.Point(3, 171)
        Me.frDrittschuldner.Name = "frDrittschuldner"
        Me.frDrittschuldner.Size = New System.Drawing.Size(220, 50)
        Me.frDrittschuldner.TabIndex = 3
        Me.frDrittschuldner.TabStop = False
        Me.frDrittschuldner.Text = "Drittschuldner"
        Me.frDrittschuldner.Visible = False
        '
        'lstDrittschuldner
        '
        Me.lstDrittschuldner.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstDrittschuldner.FormattingEnabled = True
        Me.lstDrittschuldner.Location = New System.Drawing.Point(3, 16)
        Me.lstDrittschuldner.Name = "lstDrittschuldner"
        Me.lstDrittschuldner.Size = New System.Drawing.Size(214, 31)
        Me.lstDrittschuldner.TabIndex = 0
        '
        'frAdresse
        '
        Me.frAdresse.Controls.Add(Me.lblGlaeubiger)
        Me.frAdresse.Controls.Add(Me.chkGlaeubiger)
        Me.frAdresse.Location = New System.Drawing.Point(476, 3)
        Me.frAdresse.Name = "frAdresse"
        Me.frAdresse.Size = New System.Drawing.Size(220, 50)
        Me.frAdresse.TabIndex = 4
        Me.frAdresse.TabStop = False
        Me.frAdresse.Text = "Gläubiger aus"
        '
        'lblGlaeubiger
        '
        Me.lblGlaeubiger.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGlaeubiger.Location = New System.Drawing.Point(13, 16)
        Me.lblGlaeubiger.Name = "lblGlaeubiger"
        Me.lblGlaeubiger.Size = New System.Drawing.Size(121, 20)
        Me.lblGlaeubiger.TabIndex = 2
        Me.lblGlaeubiger.Text = "lblGlaeubiger"
        '
        'chkGlaeubiger
        '
        Me.chkGlaeubiger.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkGlaeubiger.AutoSize = True
        Me.chkGlaeubiger.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGlaeubiger.Location = New System.Drawing.Point(205, 10)
        Me.chkGlaeubiger.Name = "chkGlaeubiger"
        Me.chkGlaeubiger.Size = New System.Drawing.Size(15, 14)
        Me.chkGlaeubiger.TabIndex = 1
        Me.chkGlaeubiger.UseVisualStyleBackColor = True
        '
        'frStrasse
        '
        Me.frStrasse.Controls.Add(Me.lblStrasse)
        Me.frStrasse.Location = New System.Drawing.Point(319, 23)
        Me.frStrasse.Name = "frStrasse"
        Me.frStrasse.Size = New System.Drawing.Size(220, 69)
        Me.frStrasse.TabIndex = 7
        Me.frStrasse.TabStop = False
        Me.frStrasse.Visible = False
        '
        'lblStrasse
        '
        Me.lblStrasse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStrasse.Location = New System.Drawing.Point(4, 12)
        Me.lblStrasse.Name = "lblStrasse"
        Me.lblStrasse.Size = New System.Drawing.Size(121, 54)
        Me.lblStrasse.TabIndex = 3
        Me.lblStrasse.Text = "lblStrasse"
        '
        'frInsolvenz
        '
        Me.frInsolvenz.Controls.Add(Me.lblInsolvenz)
        Me.frInsolvenz.Location = New System.Drawing.Point(3, 283)
        Me.frInsolvenz.Name = "frInsolvenz"
        Me.frInsolvenz.Size = New System.Drawing.Size(220, 50)
        Me.frInsolvenz.TabIndex = 5
        Me.frInsolvenz.TabStop = False
        Me.frInsolvenz.Text = "Insolvenz"
        '
        'lblInsolvenz
        '
        Me.lblInsolvenz.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInsolvenz.Location = New System.Drawing.Point(13, 16)
        Me.lblInsolvenz.Name = "lblInsolvenz"
        Me.lblInsolvenz.Size = New System.Drawing.Size(121, 20)
        Me.lblInsolvenz.TabIndex = 3
        Me.lblInsolvenz.Text = "lblInsolvenz"
        '
        'frVermerke
        '
        Me.frVermerke.Controls.Add(Me.lblVermerke)
        Me.frVermerke.Location = New System.Drawing.Point(3, 339)
        Me.frVermerke.Name = "frVermerke"
        Me.frVermerke.Size = New System.Drawing.Size(220, 50)
        Me.frVermerke.TabIndex = 6
        Me.frVermerke.TabStop = False
        Me.frVermerke.Text = "Vermerke"
        '
        'lblVermerke
        '
        Me.lblVermerke.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVermerke.Location = New System.Drawing.Point(13, 16)
        Me.lblVermerke.Name = "lblVermerke"
        Me.lblVermerke.Size = New System.Drawing.Size(121, 20)
        Me.lblVermerke.TabIndex = 3
        Me.lblVermerke.Text = "lblVermerke"
        '
        'frSuche
        '
        Me.frSuche.Controls.Add(Me.btnSuche)
        Me.frSuche.Controls.Add(Me.txtSuche)
        Me.frSuche.Location = New System.Drawing.Point(330, 88)
        Me.frSuche.Name = "frSuche"
        Me.frSuche.Size = New System.Drawing.Size(372, 45)
        Me.frSuche.TabIndex = 8
        Me.frSuche.TabStop = False
        '
        'btnSuche
        '
        Me.btnSuche.Location = New System.Drawing.Point(285, 12)
        Me.btnSuche.Name = "btnSuche"
        Me.btnSuche.Size = New System.Drawing.Size(80, 22)
        Me.btnSuche.TabIndex = 10
        Me.btnSuche.Text = "Start"
        Me.btnSuche.UseVisualStyleBackColor = True
        '
        'txtSuche
        '
        Me.txtSuche.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtSuche.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSuche.AutoSelect = False
        Me.txtSuche.AutoTab = False
        Me.txtSuche.CalcMode = False
        Me.txtSuche.Capitals = False
        Me.txtSuche.Caption = "Suchen nach"
        Me.txtSuche.Changed = False
        Me.txtSuche.ClearOnClick = False
        Me.txtSuche.CueBanner = Nothing
        Me.txtSuche.Decimals = 0
        Me.txtSuche.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtSuche.InhaltWidth = 153
        Me.txtSuche.Location = New System.Drawing.Point(4, 12)
        Me.txtSuche.Max = 0.0R
        Me.txtSuche.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtSuche.MaxLength = 0
        Me.txtSuche.Message = Nothing
        Me.txtSuche.Min = 0.0R
        Me.txtSuche.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtSuche.MsgControl = Nothing
        Me.txtSuche.Name = "txtSuche"
        Me.txtSuche.NoCursorTab = False
        Me.txtSuche.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtSuche.ReadOnly = False
        Me.txtSuche.SelLength = 0
        Me.txtSuche.SelStart = 0
        Me.txtSuche.ShortcutsEnabled = True
        Me.txtSuche.ShowUpDown = False
        Me.txtSuche.Size = New System.Drawing.Size(273, 20)
        Me.txtSuche.SpecialCR = True
        Me.txtSuche.TabIndex = 9
        Me.txtSuche.Text = Nothing
        Me.txtSuche.TitelAutoSize = False
        Me.txtSuche.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSuche.TitleWidth = 120
        Me.txtSuche.TooltipText = Nothing
        Me.txtSuche.Typ = CType(0, WSRtmNet.Declarations.eEditfieldTypen)
        '
        'lstView
        '
        Me.lstView.FullRowSelect = True
        Me.lstView.GridLines = True
        Me.lstView.HideSelection = False
        Me.lstView.Location = New System.Drawing.Point(339, 165)
        Me.lstView.Name = "lstView"
        Me.lstView.Size = New System.Drawing.Size(356, 62)
        Me.lstView.TabIndex = 9
        Me.lstView.UseCompatibleStateImageBehavior = False
        Me.lstView.View = System.Windows.Forms.View.Details
        '
        'frmSuchAdrInReg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(725, 447)
        Me.MinimumSize = New System.Drawing.Size(720, 340)
        Me.Name = "frmSuchAdrInReg"
        Me.ShowStatusbar = True
        Me.Text = "frmSuchAdrInReg"
        Me.Controls.SetChildIndex(Me.panButtons, 0)
        Me.Controls.SetChildIndex(Me.panContent, 0)
        Me.panContent.ResumeLayout(False)
        Me.frVertreter.ResumeLayout(False)
        Me.frVertreter.PerformLayout()
        Me.frKostenSchuldner.ResumeLayout(False)
        Me.frKostenSchuldner.PerformLayout()
        Me.frEVGeleistet.ResumeLayout(False)
        Me.frDrittschuldner.ResumeLayout(False)
        Me.frAdresse.ResumeLayout(False)
        Me.frAdresse.PerformLayout()
        Me.frStrasse.ResumeLayout(False)
        Me.frInsolvenz.ResumeLayout(False)
        Me.frVermerke.ResumeLayout(False)
        Me.frSuche.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents frSuche As System.Windows.Forms.GroupBox
    Friend WithEvents btnSuche As System.Windows.Forms.Button
    Friend WithEvents txtSuche As WSRtmNet.Editfield
    Friend WithEvents frStrasse As System.Windows.Forms.GroupBox
    Friend WithEvents lblStrasse As System.Windows.Forms.Label
    Friend WithEvents frVermerke As System.Windows.Forms.GroupBox
    Friend WithEvents lblVermerke As System.Windows.Forms.Label
    Friend WithEvents frInsolvenz As System.Windows.Forms.GroupBox
    Friend WithEvents lblInsolvenz As System.Windows.Forms.Label
    Friend WithEvents frAdresse As System.Windows.Forms.GroupBox
    Friend WithEvents lblGlaeubiger As System.Windows.Forms.Label
    Friend WithEvents chkGlaeubiger As System.Windows.Forms.CheckBox
    Friend WithEvents frDrittschuldner As System.Windows.Forms.GroupBox
    Friend WithEvents lstDrittschuldner As System.Windows.Forms.ListBox
    Friend WithEvents frEVGeleistet As System.Windows.Forms.GroupBox
    Friend WithEvents lblEVGeleistet As System.Windows.Forms.Label
    Friend WithEvents frKostenSchuldner As System.Windows.Forms.GroupBox
    Friend WithEvents lblKostenSchuldner As System.Windows.Forms.Label
    Friend WithEvents chkKostenschuldner As System.Windows.Forms.CheckBox
    Friend WithEvents frVertreter As System.Windows.Forms.GroupBox
    Friend WithEvents lblVertreter As System.Windows.Forms.Label
    Friend WithEvents chkVertreter As System.Windows.Forms.CheckBox
    Friend WithEvents lstView As System.Windows.Forms.ListView
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
End Class
