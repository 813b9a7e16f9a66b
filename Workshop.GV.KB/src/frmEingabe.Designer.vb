<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEingabe
    Inherits WSRtmNet.WSForm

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
        wsDRNr = New WSRtmNet.Editfield()
        wsBetrag = New WSRtmNet.Editfield()
        wsVermerk = New WSRtmNet.Editfield()
        lblZuDRNr = New System.Windows.Forms.Label()
        lblRest = New System.Windows.Forms.Label()
        panContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'panButtons
        '
        panButtons.Dock = System.Windows.Forms.DockStyle.Right
        panButtons.Location = New System.Drawing.Point(346, 0)
        panButtons.Size = New System.Drawing.Size(88, 141)
        '
        'panContent
        '
        panContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        panContent.Controls.Add(lblRest)
        panContent.Controls.Add(lblZuDRNr)
        panContent.Controls.Add(wsVermerk)
        panContent.Controls.Add(wsBetrag)
        panContent.Controls.Add(wsDRNr)
        panContent.Dock = System.Windows.Forms.DockStyle.None
        panContent.Size = New System.Drawing.Size(346, 141)
        '
        'wsDRNr
        '
        wsDRNr.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        wsDRNr.AutoSelect = False
        wsDRNr.AutoTab = False
        wsDRNr.CalcMode = False
        wsDRNr.Capitals = False
        wsDRNr.Caption = "&DRNr. f. KB-I"
        wsDRNr.Changed = False
        wsDRNr.ClearOnClick = False
        wsDRNr.CueBanner = Nothing
        wsDRNr.Decimals = 0
        wsDRNr.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Right
        wsDRNr.InhaltWidth = 93
        wsDRNr.Location = New System.Drawing.Point(4, 52)
        wsDRNr.Max = 0R
        wsDRNr.MaxLength = 0
        wsDRNr.Message = Nothing
        wsDRNr.Min = 0R
        wsDRNr.MsgControl = Nothing
        wsDRNr.Name = "wsDRNr"
        wsDRNr.NoCursorTab = False
        wsDRNr.PasswordChar = vbNullChar
        wsDRNr.ReadOnly = False
        wsDRNr.SelLength = 0
        wsDRNr.SelStart = 0
        wsDRNr.ShowUpDown = False
        wsDRNr.Size = New System.Drawing.Size(203, 20)
        wsDRNr.SpecialCR = True
        wsDRNr.TabIndex = 0
        wsDRNr.Text = Nothing
        wsDRNr.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        wsDRNr.TitleWidth = 110
        wsDRNr.TooltipText = Nothing
        wsDRNr.Typ = WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN
        '
        'wsBetrag
        '
        wsBetrag.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        wsBetrag.AutoSelect = True
        wsBetrag.AutoTab = False
        wsBetrag.CalcMode = False
        wsBetrag.Capitals = False
        wsBetrag.Caption = "&Betrag"
        wsBetrag.Changed = False
        wsBetrag.ClearOnClick = False
        wsBetrag.CueBanner = Nothing
        wsBetrag.Decimals = 2
        wsBetrag.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Right
        wsBetrag.InhaltWidth = 93
        wsBetrag.Location = New System.Drawing.Point(4, 79)
        wsBetrag.Max = 0R
        wsBetrag.MaxLength = 10
        wsBetrag.Message = Nothing
        wsBetrag.Min = 0R
        wsBetrag.MsgControl = Nothing
        wsBetrag.Name = "wsBetrag"
        wsBetrag.NoCursorTab = False
        wsBetrag.PasswordChar = vbNullChar
        wsBetrag.ReadOnly = False
        wsBetrag.SelLength = 0
        wsBetrag.SelStart = 0
        wsBetrag.ShowUpDown = False
        wsBetrag.Size = New System.Drawing.Size(203, 20)
        wsBetrag.SpecialCR = True
        wsBetrag.TabIndex = 1
        wsBetrag.Text = Nothing
        wsBetrag.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        wsBetrag.TitleWidth = 110
        wsBetrag.TooltipText = Nothing
        wsBetrag.Typ = WSRtmNet.Declarations.eEditfieldTypen.typWERT
        '
        'wsVermerk
        '
        wsVermerk.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        wsVermerk.AutoSelect = False
        wsVermerk.AutoTab = False
        wsVermerk.CalcMode = False
        wsVermerk.Capitals = False
        wsVermerk.Caption = "&Vermerk"
        wsVermerk.Changed = False
        wsVermerk.ClearOnClick = False
        wsVermerk.CueBanner = Nothing
        wsVermerk.Decimals = 0
        wsVermerk.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        wsVermerk.InhaltWidth = 93
        wsVermerk.Location = New System.Drawing.Point(4, 106)
        wsVermerk.Max = 0R
        wsVermerk.MaxLength = 0
        wsVermerk.Message = Nothing
        wsVermerk.Min = 0R
        wsVermerk.MsgControl = Nothing
        wsVermerk.Name = "wsVermerk"
        wsVermerk.NoCursorTab = False
        wsVermerk.PasswordChar = vbNullChar
        wsVermerk.ReadOnly = False
        wsVermerk.SelLength = 0
        wsVermerk.SelStart = 0
        wsVermerk.ShowUpDown = False
        wsVermerk.Size = New System.Drawing.Size(203, 20)
        wsVermerk.SpecialCR = True
        wsVermerk.TabIndex = 2
        wsVermerk.Text = Nothing
        wsVermerk.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        wsVermerk.TitleWidth = 110
        wsVermerk.TooltipText = Nothing
        wsVermerk.Typ = WSRtmNet.Declarations.eEditfieldTypen.typALLES
        wsVermerk.Visible = False
        '
        'lblZuDRNr
        '
        lblZuDRNr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblZuDRNr.Location = New System.Drawing.Point(4, 4)
        lblZuDRNr.Name = "lblZuDRNr"
        lblZuDRNr.Size = New System.Drawing.Size(0, 23)
        lblZuDRNr.TabIndex = 3
        lblZuDRNr.Text = "Zu DR-Nr."
        '
        'lblRest
        '
        lblRest.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblRest.Location = New System.Drawing.Point(4, 26)
        lblRest.Name = "lblRest"
        lblRest.Size = New System.Drawing.Size(0, 23)
        lblRest.TabIndex = 4
        lblRest.Text = "Restbetrag"
        '
        'frmEingabe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ButtonsRight = True
        Me.ClientSize = New System.Drawing.Size(434, 141)
        Me.Name = "frmEingabe"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Betrag eingeben"
        panContent.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents wsDRNr As WSRtmNet.Editfield
    Friend WithEvents lblRest As Label
    Friend WithEvents lblZuDRNr As Label
    Friend WithEvents wsVermerk As WSRtmNet.Editfield
    Friend WithEvents wsBetrag As WSRtmNet.Editfield

End Class
