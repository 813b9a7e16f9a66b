<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmListen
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
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lstView = New System.Windows.Forms.ListView()
        Me.lblFaelligkeit = New System.Windows.Forms.Label()
        Me.lblGesamtsumme = New System.Windows.Forms.Label()
        Me.frOptionen = New System.Windows.Forms.GroupBox()
        Me.txtDatum = New Workshop.WSRtmNet.Editfield()
        Me.txtAuszug = New Workshop.WSRtmNet.Editfield()
        Me.chkStapel = New System.Windows.Forms.CheckBox()
        Me.chkErledigung = New System.Windows.Forms.CheckBox()
        Me.chkListeDrucken = New System.Windows.Forms.CheckBox()
        Me.panContent.SuspendLayout()
        Me.frOptionen.SuspendLayout()
        Me.SuspendLayout()
        '
        'panButtons
        '
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Right
        Me.panButtons.Location = New System.Drawing.Point(563, 0)
        Me.panButtons.Size = New System.Drawing.Size(88, 353)
        '
        'panContent
        '
        Me.panContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panContent.Controls.Add(Me.frOptionen)
        Me.panContent.Controls.Add(Me.lblGesamtsumme)
        Me.panContent.Controls.Add(Me.lblFaelligkeit)
        Me.panContent.Controls.Add(Me.lstView)
        Me.panContent.Controls.Add(Me.lblInfo)
        Me.panContent.Dock = System.Windows.Forms.DockStyle.None
        Me.panContent.Size = New System.Drawing.Size(563, 353)
        '
        'lblInfo
        '
        Me.lblInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblInfo.Location = New System.Drawing.Point(0, 0)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(563, 21)
        Me.lblInfo.TabIndex = 0
        Me.lblInfo.Text = "Info"
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lstView
        '
        Me.lstView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstView.CheckBoxes = True
        Me.lstView.FullRowSelect = True
        Me.lstView.GridLines = True
        Me.lstView.HideSelection = False
        Me.lstView.Location = New System.Drawing.Point(3, 24)
        Me.lstView.MultiSelect = False
        Me.lstView.Name = "lstView"
        Me.lstView.ShowGroups = False
        Me.lstView.Size = New System.Drawing.Size(0, 0)
        Me.lstView.TabIndex = 1
        Me.lstView.UseCompatibleStateImageBehavior = False
        Me.lstView.View = System.Windows.Forms.View.Details
        '
        'lblFaelligkeit
        '
        Me.lblFaelligkeit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblFaelligkeit.AutoSize = True
        Me.lblFaelligkeit.Location = New System.Drawing.Point(0, -504)
        Me.lblFaelligkeit.Name = "lblFaelligkeit"
        Me.lblFaelligkeit.Size = New System.Drawing.Size(48, 13)
        Me.lblFaelligkeit.TabIndex = 2
        Me.lblFaelligkeit.Text = "Fälligkeit"
        Me.lblFaelligkeit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblGesamtsumme
        '
        Me.lblGesamtsumme.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGesamtsumme.AutoSize = True
        Me.lblGesamtsumme.Location = New System.Drawing.Point(-489, -504)
        Me.lblGesamtsumme.Name = "lblGesamtsumme"
        Me.lblGesamtsumme.Size = New System.Drawing.Size(82, 13)
        Me.lblGesamtsumme.TabIndex = 3
        Me.lblGesamtsumme.Text = "Gesamtsumme: "
        Me.lblGesamtsumme.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frOptionen
        '
        Me.frOptionen.Controls.Add(Me.txtDatum)
        Me.frOptionen.Controls.Add(Me.txtAuszug)
        Me.frOptionen.Controls.Add(Me.chkStapel)
        Me.frOptionen.Controls.Add(Me.chkErledigung)
        Me.frOptionen.Controls.Add(Me.chkListeDrucken)
        Me.frOptionen.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.frOptionen.Location = New System.Drawing.Point(0, 260)
        Me.frOptionen.Name = "frOptionen"
        Me.frOptionen.Size = New System.Drawing.Size(563, 93)
        Me.frOptionen.TabIndex = 4
        Me.frOptionen.TabStop = False
        Me.frOptionen.Text = "Optionen"
        '
        'txtDatum
        '
        Me.txtDatum.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtDatum.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDatum.AutoSelect = False
        Me.txtDatum.AutoTab = False
        Me.txtDatum.CalcMode = False
        Me.txtDatum.Capitals = False
        Me.txtDatum.Caption = "Datum"
        Me.txtDatum.Changed = False
        Me.txtDatum.ClearOnClick = False
        Me.txtDatum.CueBanner = Nothing
        Me.txtDatum.Decimals = 0
        Me.txtDatum.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtDatum.InhaltWidth = 95
        Me.txtDatum.Location = New System.Drawing.Point(271, 42)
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
        Me.txtDatum.Size = New System.Drawing.Size(195, 20)
        Me.txtDatum.SpecialCR = True
        Me.txtDatum.TabIndex = 6
        Me.txtDatum.Text = Nothing
        Me.txtDatum.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDatum.TitleWidth = 100
        Me.txtDatum.TooltipText = Nothing
        Me.txtDatum.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typDATUM
        '
        'txtAuszug
        '
        Me.txtAuszug.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtAuszug.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAuszug.AutoSelect = False
        Me.txtAuszug.AutoTab = False
        Me.txtAuszug.CalcMode = False
        Me.txtAuszug.Capitals = False
        Me.txtAuszug.Caption = "Aus&zug-Nr.:"
        Me.txtAuszug.Changed = False
        Me.txtAuszug.ClearOnClick = False
        Me.txtAuszug.CueBanner = Nothing
        Me.txtAuszug.Decimals = 0
        Me.txtAuszug.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtAuszug.InhaltWidth = 95
        Me.txtAuszug.Location = New System.Drawing.Point(271, 19)
        Me.txtAuszug.Max = 0R
        Me.txtAuszug.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtAuszug.MaxLength = 0
        Me.txtAuszug.Message = Nothing
        Me.txtAuszug.Min = 0R
        Me.txtAuszug.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtAuszug.MsgControl = Nothing
        Me.txtAuszug.Name = "txtAuszug"
        Me.txtAuszug.NoCursorTab = False
        Me.txtAuszug.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtAuszug.ReadOnly = False
        Me.txtAuszug.SelLength = 0
        Me.txtAuszug.SelStart = 0
        Me.txtAuszug.ShortcutsEnabled = True
        Me.txtAuszug.ShowUpDown = False
        Me.txtAuszug.Size = New System.Drawing.Size(195, 20)
        Me.txtAuszug.SpecialCR = True
        Me.txtAuszug.TabIndex = 5
        Me.txtAuszug.Text = Nothing
        Me.txtAuszug.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtAuszug.TitleWidth = 100
        Me.txtAuszug.TooltipText = Nothing
        Me.txtAuszug.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'chkStapel
        '
        Me.chkStapel.AutoSize = True
        Me.chkStapel.Location = New System.Drawing.Point(6, 65)
        Me.chkStapel.Name = "chkStapel"
        Me.chkStapel.Size = New System.Drawing.Size(205, 17)
        Me.chkStapel.TabIndex = 4
        Me.chkStapel.Text = "Auf den Stapel ""Erledigt"" verschieben"
        Me.chkStapel.UseVisualStyleBackColor = True
        '
        'chkErledigung
        '
        Me.chkErledigung.AutoSize = True
        Me.chkErledigung.Location = New System.Drawing.Point(6, 42)
        Me.chkErledigung.Name = "chkErledigung"
        Me.chkErledigung.Size = New System.Drawing.Size(150, 17)
        Me.chkErledigung.TabIndex = 3
        Me.chkErledigung.Text = "&Erledigt-Vermerk eintragen"
        Me.chkErledigung.UseVisualStyleBackColor = True
        '
        'chkListeDrucken
        '
        Me.chkListeDrucken.AutoSize = True
        Me.chkListeDrucken.Location = New System.Drawing.Point(6, 19)
        Me.chkListeDrucken.Name = "chkListeDrucken"
        Me.chkListeDrucken.Size = New System.Drawing.Size(90, 17)
        Me.chkListeDrucken.TabIndex = 2
        Me.chkListeDrucken.Text = "Liste drucken"
        Me.chkListeDrucken.UseVisualStyleBackColor = True
        '
        'frmListen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ButtonsRight = True
        Me.ClientSize = New System.Drawing.Size(651, 353)
        Me.Name = "frmListen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Listen verbuchen"
        Me.panContent.ResumeLayout(False)
        Me.panContent.PerformLayout()
        Me.frOptionen.ResumeLayout(False)
        Me.frOptionen.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblGesamtsumme As Label
    Friend WithEvents lblFaelligkeit As Label
    Friend WithEvents lstView As System.Windows.Forms.ListView
    Friend WithEvents lblInfo As Label
    Friend WithEvents frOptionen As GroupBox
    Friend WithEvents chkStapel As CheckBox
    Friend WithEvents chkErledigung As CheckBox
    Friend WithEvents chkListeDrucken As CheckBox
    Friend WithEvents txtDatum As WSRtmNet.Editfield
    Friend WithEvents txtAuszug As WSRtmNet.Editfield
End Class
