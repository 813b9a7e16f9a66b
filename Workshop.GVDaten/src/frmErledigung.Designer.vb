<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmErledigung
    Inherits Workshop.WSRtmNet.WSForm

    'Erforderlich für den Windows Form-Designer
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblHinweis = New System.Windows.Forms.Label()
        Me.frVermerk = New System.Windows.Forms.GroupBox()
        Me.chkAufStapel = New System.Windows.Forms.CheckBox()
        Me.wsText5 = New Workshop.WSRtmNet.Editfield()
        Me.wsText4 = New Workshop.WSRtmNet.Editfield()
        Me.wsText3 = New Workshop.WSRtmNet.Editfield()
        Me.wsText2 = New Workshop.WSRtmNet.Editfield()
        Me.wsText1 = New Workshop.WSRtmNet.Editfield()
        Me.wsText0 = New Workshop.WSRtmNet.Editfield()
        Me.cmdText0 = New System.Windows.Forms.Button()
        Me.cmdText1 = New System.Windows.Forms.Button()
        Me.cmdText2 = New System.Windows.Forms.Button()
        Me.cmdText3 = New System.Windows.Forms.Button()
        Me.cmdText4 = New System.Windows.Forms.Button()
        Me.cmdText5 = New System.Windows.Forms.Button()
        Me.panContent.SuspendLayout()
        Me.frVermerk.SuspendLayout()
        Me.SuspendLayout()
        '
        'panButtons
        '
        Me.panButtons.Location = New System.Drawing.Point(0, 246)
        Me.panButtons.Size = New System.Drawing.Size(635, 30)
        '
        'panContent
        '
        Me.panContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.panContent.Controls.Add(Me.cmdText5)
        Me.panContent.Controls.Add(Me.cmdText4)
        Me.panContent.Controls.Add(Me.cmdText3)
        Me.panContent.Controls.Add(Me.cmdText2)
        Me.panContent.Controls.Add(Me.cmdText1)
        Me.panContent.Controls.Add(Me.cmdText0)
        Me.panContent.Controls.Add(Me.frVermerk)
        Me.panContent.Dock = System.Windows.Forms.DockStyle.None
        Me.panContent.Size = New System.Drawing.Size(635, 246)
        '
        'lblHinweis
        '
        Me.lblHinweis.AutoSize = True
        Me.lblHinweis.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHinweis.Location = New System.Drawing.Point(0, 0)
        Me.lblHinweis.Name = "lblHinweis"
        Me.lblHinweis.Size = New System.Drawing.Size(44, 13)
        Me.lblHinweis.TabIndex = 8
        Me.lblHinweis.Text = "Hinweis"
        '
        'frVermerk
        '
        Me.frVermerk.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.frVermerk.Controls.Add(Me.chkAufStapel)
        Me.frVermerk.Controls.Add(Me.wsText5)
        Me.frVermerk.Controls.Add(Me.wsText4)
        Me.frVermerk.Controls.Add(Me.wsText3)
        Me.frVermerk.Controls.Add(Me.wsText2)
        Me.frVermerk.Controls.Add(Me.wsText1)
        Me.frVermerk.Controls.Add(Me.wsText0)
        Me.frVermerk.Location = New System.Drawing.Point(12, 32)
        Me.frVermerk.Name = "frVermerk"
        Me.frVermerk.Size = New System.Drawing.Size(406, 209)
        Me.frVermerk.TabIndex = 0
        Me.frVermerk.TabStop = False
        Me.frVermerk.Text = "Vermerke"
        '
        'chkAufStapel
        '
        Me.chkAufStapel.AutoSize = True
        Me.chkAufStapel.Location = New System.Drawing.Point(6, 152)
        Me.chkAufStapel.Name = "chkAufStapel"
        Me.chkAufStapel.Size = New System.Drawing.Size(346, 17)
        Me.chkAufStapel.TabIndex = 12
        Me.chkAufStapel.Text = "Auf den Stapel ""Erledigt"" verschieben (sonst keine Stapeländerung)"
        Me.chkAufStapel.UseVisualStyleBackColor = True
        '
        'wsText5
        '
        Me.wsText5.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.wsText5.AutoSelect = False
        Me.wsText5.AutoTab = False
        Me.wsText5.CalcMode = False
        Me.wsText5.Capitals = False
        Me.wsText5.Caption = "Erl.-&Datum"
        Me.wsText5.Changed = False
        Me.wsText5.ClearOnClick = False
        Me.wsText5.CueBanner = Nothing
        Me.wsText5.Decimals = 0
        Me.wsText5.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.wsText5.InhaltWidth = 80
        Me.wsText5.Location = New System.Drawing.Point(6, 175)
        Me.wsText5.Max = 0R
        Me.wsText5.MaximumSize = New System.Drawing.Size(0, 20)
        Me.wsText5.MaxLength = 8
        Me.wsText5.Message = Nothing
        Me.wsText5.Min = 0R
        Me.wsText5.MinimumSize = New System.Drawing.Size(0, 20)
        Me.wsText5.MsgControl = Nothing
        Me.wsText5.Name = "wsText5"
        Me.wsText5.NoCursorTab = False
        Me.wsText5.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.wsText5.ReadOnly = False
        Me.wsText5.SelLength = 0
        Me.wsText5.SelStart = 0
        Me.wsText5.ShortcutsEnabled = True
        Me.wsText5.ShowUpDown = False
        Me.wsText5.Size = New System.Drawing.Size(180, 20)
        Me.wsText5.SpecialCR = True
        Me.wsText5.TabIndex = 11
        Me.wsText5.Text = Nothing
        Me.wsText5.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.wsText5.TitleWidth = 100
        Me.wsText5.TooltipText = Nothing
        Me.wsText5.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typDATUM
        '
        'wsText4
        '
        Me.wsText4.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.wsText4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.wsText4.AutoSelect = False
        Me.wsText4.AutoTab = False
        Me.wsText4.CalcMode = False
        Me.wsText4.Capitals = False
        Me.wsText4.Caption = "&Erledigung"
        Me.wsText4.Changed = False
        Me.wsText4.ClearOnClick = False
        Me.wsText4.CueBanner = Nothing
        Me.wsText4.Decimals = 0
        Me.wsText4.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.wsText4.InhaltWidth = 60
        Me.wsText4.Location = New System.Drawing.Point(6, 123)
        Me.wsText4.Max = 0R
        Me.wsText4.MaximumSize = New System.Drawing.Size(0, 20)
        Me.wsText4.MaxLength = 0
        Me.wsText4.Message = Nothing
        Me.wsText4.Min = 0R
        Me.wsText4.MinimumSize = New System.Drawing.Size(0, 20)
        Me.wsText4.MsgControl = Nothing
        Me.wsText4.Name = "wsText4"
        Me.wsText4.NoCursorTab = False
        Me.wsText4.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.wsText4.ReadOnly = False
        Me.wsText4.SelLength = 0
        Me.wsText4.SelStart = 0
        Me.wsText4.ShortcutsEnabled = True
        Me.wsText4.ShowUpDown = False
        Me.wsText4.Size = New System.Drawing.Size(160, 20)
        Me.wsText4.SpecialCR = True
        Me.wsText4.TabIndex = 10
        Me.wsText4.Text = Nothing
        Me.wsText4.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.wsText4.TitleWidth = 100
        Me.wsText4.TooltipText = Nothing
        Me.wsText4.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'wsText3
        '
        Me.wsText3.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.wsText3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.wsText3.AutoSelect = False
        Me.wsText3.AutoTab = False
        Me.wsText3.CalcMode = False
        Me.wsText3.Capitals = False
        Me.wsText3.Caption = "Zeile &4"
        Me.wsText3.Changed = False
        Me.wsText3.ClearOnClick = False
        Me.wsText3.CueBanner = Nothing
        Me.wsText3.Decimals = 0
        Me.wsText3.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.wsText3.InhaltWidth = 60
        Me.wsText3.Location = New System.Drawing.Point(6, 97)
        Me.wsText3.Max = 0R
        Me.wsText3.MaximumSize = New System.Drawing.Size(0, 20)
        Me.wsText3.MaxLength = 0
        Me.wsText3.Message = Nothing
        Me.wsText3.Min = 0R
        Me.wsText3.MinimumSize = New System.Drawing.Size(0, 20)
        Me.wsText3.MsgControl = Nothing
        Me.wsText3.Name = "wsText3"
        Me.wsText3.NoCursorTab = False
        Me.wsText3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.wsText3.ReadOnly = False
        Me.wsText3.SelLength = 0
        Me.wsText3.SelStart = 0
        Me.wsText3.ShortcutsEnabled = True
        Me.wsText3.ShowUpDown = False
        Me.wsText3.Size = New System.Drawing.Size(160, 20)
        Me.wsText3.SpecialCR = True
        Me.wsText3.TabIndex = 9
        Me.wsText3.Text = Nothing
        Me.wsText3.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.wsText3.TitleWidth = 100
        Me.wsText3.TooltipText = Nothing
        Me.wsText3.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'wsText2
        '
        Me.wsText2.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.wsText2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.wsText2.AutoSelect = False
        Me.wsText2.AutoTab = False
        Me.wsText2.CalcMode = False
        Me.wsText2.Capitals = False
        Me.wsText2.Caption = "Zeile &3"
        Me.wsText2.Changed = False
        Me.wsText2.ClearOnClick = False
        Me.wsText2.CueBanner = Nothing
        Me.wsText2.Decimals = 0
        Me.wsText2.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.wsText2.InhaltWidth = 60
        Me.wsText2.Location = New System.Drawing.Point(6, 71)
        Me.wsText2.Max = 0R
        Me.wsText2.MaximumSize = New System.Drawing.Size(0, 20)
        Me.wsText2.MaxLength = 0
        Me.wsText2.Message = Nothing
        Me.wsText2.Min = 0R
        Me.wsText2.MinimumSize = New System.Drawing.Size(0, 20)
        Me.wsText2.MsgControl = Nothing
        Me.wsText2.Name = "wsText2"
        Me.wsText2.NoCursorTab = False
        Me.wsText2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.wsText2.ReadOnly = False
        Me.wsText2.SelLength = 0
        Me.wsText2.SelStart = 0
        Me.wsText2.ShortcutsEnabled = True
        Me.wsText2.ShowUpDown = False
        Me.wsText2.Size = New System.Drawing.Size(160, 20)
        Me.wsText2.SpecialCR = True
        Me.wsText2.TabIndex = 8
        Me.wsText2.Text = Nothing
        Me.wsText2.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.wsText2.TitleWidth = 100
        Me.wsText2.TooltipText = Nothing
        Me.wsText2.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'wsText1
        '
        Me.wsText1.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.wsText1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.wsText1.AutoSelect = False
        Me.wsText1.AutoTab = False
        Me.wsText1.CalcMode = False
        Me.wsText1.Capitals = False
        Me.wsText1.Caption = "Zeile &2"
        Me.wsText1.Changed = False
        Me.wsText1.ClearOnClick = False
        Me.wsText1.CueBanner = Nothing
        Me.wsText1.Decimals = 0
        Me.wsText1.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.wsText1.InhaltWidth = 60
        Me.wsText1.Location = New System.Drawing.Point(6, 45)
        Me.wsText1.Max = 0R
        Me.wsText1.MaximumSize = New System.Drawing.Size(0, 20)
        Me.wsText1.MaxLength = 0
        Me.wsText1.Message = Nothing
        Me.wsText1.Min = 0R
        Me.wsText1.MinimumSize = New System.Drawing.Size(0, 20)
        Me.wsText1.MsgControl = Nothing
        Me.wsText1.Name = "wsText1"
        Me.wsText1.NoCursorTab = False
        Me.wsText1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.wsText1.ReadOnly = False
        Me.wsText1.SelLength = 0
        Me.wsText1.SelStart = 0
        Me.wsText1.ShortcutsEnabled = True
        Me.wsText1.ShowUpDown = False
        Me.wsText1.Size = New System.Drawing.Size(160, 20)
        Me.wsText1.SpecialCR = True
        Me.wsText1.TabIndex = 7
        Me.wsText1.Text = Nothing
        Me.wsText1.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.wsText1.TitleWidth = 100
        Me.wsText1.TooltipText = Nothing
        Me.wsText1.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'wsText0
        '
        Me.wsText0.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.wsText0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.wsText0.AutoSelect = False
        Me.wsText0.AutoTab = False
        Me.wsText0.CalcMode = False
        Me.wsText0.Capitals = False
        Me.wsText0.Caption = "Zeile &1"
        Me.wsText0.Changed = False
        Me.wsText0.ClearOnClick = False
        Me.wsText0.CueBanner = Nothing
        Me.wsText0.Decimals = 0
        Me.wsText0.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.wsText0.InhaltWidth = 60
        Me.wsText0.Location = New System.Drawing.Point(6, 19)
        Me.wsText0.Max = 0R
        Me.wsText0.MaximumSize = New System.Drawing.Size(0, 20)
        Me.wsText0.MaxLength = 0
        Me.wsText0.Message = Nothing
        Me.wsText0.Min = 0R
        Me.wsText0.MinimumSize = New System.Drawing.Size(0, 20)
        Me.wsText0.MsgControl = Nothing
        Me.wsText0.Name = "wsText0"
        Me.wsText0.NoCursorTab = False
        Me.wsText0.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.wsText0.ReadOnly = False
        Me.wsText0.SelLength = 0
        Me.wsText0.SelStart = 0
        Me.wsText0.ShortcutsEnabled = True
        Me.wsText0.ShowUpDown = False
        Me.wsText0.Size = New System.Drawing.Size(160, 20)
        Me.wsText0.SpecialCR = True
        Me.wsText0.TabIndex = 6
        Me.wsText0.Text = Nothing
        Me.wsText0.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.wsText0.TitleWidth = 100
        Me.wsText0.TooltipText = Nothing
        Me.wsText0.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'cmdText0
        '
        Me.cmdText0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdText0.Location = New System.Drawing.Point(430, 38)
        Me.cmdText0.Name = "cmdText0"
        Me.cmdText0.Size = New System.Drawing.Size(200, 22)
        Me.cmdText0.TabIndex = 0
        Me.cmdText0.Text = "Button0"
        Me.cmdText0.UseVisualStyleBackColor = True
        '
        'cmdText1
        '
        Me.cmdText1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdText1.Location = New System.Drawing.Point(430, 67)
        Me.cmdText1.Name = "cmdText1"
        Me.cmdText1.Size = New System.Drawing.Size(200, 22)
        Me.cmdText1.TabIndex = 1
        Me.cmdText1.Text = "Button1"
        Me.cmdText1.UseVisualStyleBackColor = True
        '
        'cmdText2
        '
        Me.cmdText2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdText2.Location = New System.Drawing.Point(430, 96)
        Me.cmdText2.Name = "cmdText2"
        Me.cmdText2.Size = New System.Drawing.Size(200, 22)
        Me.cmdText2.TabIndex = 2
        Me.cmdText2.Text = "Button2"
        Me.cmdText2.UseVisualStyleBackColor = True
        '
        'cmdText3
        '
        Me.cmdText3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdText3.Location = New System.Drawing.Point(430, 125)
        Me.cmdText3.Name = "cmdText3"
        Me.cmdText3.Size = New System.Drawing.Size(200, 22)
        Me.cmdText3.TabIndex = 3
        Me.cmdText3.Text = "Button3"
        Me.cmdText3.UseVisualStyleBackColor = True
        '
        'cmdText4
        '
        Me.cmdText4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdText4.Location = New System.Drawing.Point(430, 154)
        Me.cmdText4.Name = "cmdText4"
        Me.cmdText4.Size = New System.Drawing.Size(200, 22)
        Me.cmdText4.TabIndex = 4
        Me.cmdText4.Text = "Button4"
        Me.cmdText4.UseVisualStyleBackColor = True
        '
        'cmdText5
        '
        Me.cmdText5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdText5.Location = New System.Drawing.Point(430, 183)
        Me.cmdText5.Name = "cmdText5"
        Me.cmdText5.Size = New System.Drawing.Size(200, 22)
        Me.cmdText5.TabIndex = 5
        Me.cmdText5.Text = "Button5"
        Me.cmdText5.UseVisualStyleBackColor = True
        '
        'frmErledigung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(635, 276)
        Me.Controls.Add(Me.lblHinweis)
        Me.Name = "frmErledigung"
        Me.Text = "frmErledigung"
        Me.Controls.SetChildIndex(Me.panButtons, 0)
        Me.Controls.SetChildIndex(Me.panContent, 0)
        Me.Controls.SetChildIndex(Me.lblHinweis, 0)
        Me.panContent.ResumeLayout(False)
        Me.frVermerk.ResumeLayout(False)
        Me.frVermerk.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents frVermerk As System.Windows.Forms.GroupBox
    Friend WithEvents lblHinweis As System.Windows.Forms.Label
    Friend WithEvents cmdText5 As System.Windows.Forms.Button
    Friend WithEvents cmdText4 As System.Windows.Forms.Button
    Friend WithEvents cmdText3 As System.Windows.Forms.Button
    Friend WithEvents cmdText2 As System.Windows.Forms.Button
    Friend WithEvents cmdText1 As System.Windows.Forms.Button
    Friend WithEvents cmdText0 As System.Windows.Forms.Button
    Friend WithEvents chkAufStapel As System.Windows.Forms.CheckBox
    Friend WithEvents wsText5 As Workshop.WSRtmNet.Editfield
    Friend WithEvents wsText4 As Workshop.WSRtmNet.Editfield
    Friend WithEvents wsText3 As Workshop.WSRtmNet.Editfield
    Friend WithEvents wsText2 As Workshop.WSRtmNet.Editfield
    Friend WithEvents wsText1 As Workshop.WSRtmNet.Editfield
    Friend WithEvents wsText0 As Workshop.WSRtmNet.Editfield
End Class
