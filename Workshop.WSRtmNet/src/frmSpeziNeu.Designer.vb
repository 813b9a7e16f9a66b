<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.Runtime.InteropServices.ComVisible(False)> _
Partial Class frmSpeziNeu
    Inherits WSForm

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
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.cmdClearEntry = New System.Windows.Forms.Button()
        Me.cmdKommaRechts = New System.Windows.Forms.Button()
        Me.cmdKommaLinks = New System.Windows.Forms.Button()
        Me.txtResult = New Workshop.WSRtmNet.Editfield()
        Me.txtInput = New Workshop.WSRtmNet.Editfield()
        Me.panContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'panButtons
        '
        Me.panButtons.Location = New System.Drawing.Point(0, 215)
        Me.panButtons.Size = New System.Drawing.Size(208, 30)
        '
        'panContent
        '
        Me.panContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panContent.Controls.Add(Me.txtInput)
        Me.panContent.Controls.Add(Me.txtResult)
        Me.panContent.Controls.Add(Me.cmdKommaLinks)
        Me.panContent.Controls.Add(Me.cmdKommaRechts)
        Me.panContent.Controls.Add(Me.cmdClearEntry)
        Me.panContent.Controls.Add(Me.cmdClear)
        Me.panContent.Dock = System.Windows.Forms.DockStyle.None
        Me.panContent.Size = New System.Drawing.Size(208, 215)
        '
        'cmdClear
        '
        Me.cmdClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClear.Location = New System.Drawing.Point(171, 3)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(28, 23)
        Me.cmdClear.TabIndex = 5
        Me.cmdClear.Text = "&C"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'cmdClearEntry
        '
        Me.cmdClearEntry.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClearEntry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClearEntry.Location = New System.Drawing.Point(160, 173)
        Me.cmdClearEntry.Name = "cmdClearEntry"
        Me.cmdClearEntry.Size = New System.Drawing.Size(39, 23)
        Me.cmdClearEntry.TabIndex = 2
        Me.cmdClearEntry.Text = "C&L"
        Me.cmdClearEntry.UseVisualStyleBackColor = True
        '
        'cmdKommaRechts
        '
        Me.cmdKommaRechts.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdKommaRechts.Location = New System.Drawing.Point(171, 116)
        Me.cmdKommaRechts.Name = "cmdKommaRechts"
        Me.cmdKommaRechts.Size = New System.Drawing.Size(28, 23)
        Me.cmdKommaRechts.TabIndex = 4
        Me.cmdKommaRechts.Text = ", >"
        Me.cmdKommaRechts.UseVisualStyleBackColor = True
        '
        'cmdKommaLinks
        '
        Me.cmdKommaLinks.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdKommaLinks.Location = New System.Drawing.Point(171, 145)
        Me.cmdKommaLinks.Name = "cmdKommaLinks"
        Me.cmdKommaLinks.Size = New System.Drawing.Size(28, 23)
        Me.cmdKommaLinks.TabIndex = 3
        Me.cmdKommaLinks.Text = "< ,"
        Me.cmdKommaLinks.UseVisualStyleBackColor = True
        '
        'txtResult
        '
        Me.txtResult.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtResult.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtResult.AutoSelect = False
        Me.txtResult.AutoTab = False
        Me.txtResult.CalcMode = False
        Me.txtResult.Capitals = False
        Me.txtResult.Caption = "WSText"
        Me.txtResult.Changed = False
        Me.txtResult.ClearOnClick = False
        Me.txtResult.CueBanner = Nothing
        Me.txtResult.Decimals = 0
        Me.txtResult.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtResult.InhaltWidth = 151
        Me.txtResult.Location = New System.Drawing.Point(3, 3)
        Me.txtResult.Max = 1.0E+200R
        Me.txtResult.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtResult.MaxLength = 0
        Me.txtResult.Message = Nothing
        Me.txtResult.Min = -1.0E+200R
        Me.txtResult.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtResult.MsgControl = Nothing
        Me.txtResult.Name = "txtResult"
        Me.txtResult.NoCursorTab = False
        Me.txtResult.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtResult.ReadOnly = True
        Me.txtResult.SelLength = 0
        Me.txtResult.SelStart = 0
        Me.txtResult.ShortcutsEnabled = True
        Me.txtResult.ShowUpDown = False
        Me.txtResult.Size = New System.Drawing.Size(151, 20)
        Me.txtResult.SpecialCR = True
        Me.txtResult.TabIndex = 1
        Me.txtResult.Text = Nothing
        Me.txtResult.TitelAutoSize = False
        Me.txtResult.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtResult.TitleWidth = 0
        Me.txtResult.TooltipText = Nothing
        Me.txtResult.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'txtInput
        '
        Me.txtInput.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtInput.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInput.AutoSelect = False
        Me.txtInput.AutoTab = False
        Me.txtInput.CalcMode = False
        Me.txtInput.Capitals = False
        Me.txtInput.Caption = "WSText"
        Me.txtInput.Changed = False
        Me.txtInput.ClearOnClick = False
        Me.txtInput.CueBanner = Nothing
        Me.txtInput.Decimals = 2
        Me.txtInput.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtInput.InhaltWidth = 151
        Me.txtInput.Location = New System.Drawing.Point(3, 176)
        Me.txtInput.Max = 1.0E+200R
        Me.txtInput.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtInput.MaxLength = 15
        Me.txtInput.Message = Nothing
        Me.txtInput.Min = -1.0E+200R
        Me.txtInput.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtInput.MsgControl = Nothing
        Me.txtInput.Name = "txtInput"
        Me.txtInput.NoCursorTab = False
        Me.txtInput.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtInput.ReadOnly = False
        Me.txtInput.SelLength = 0
        Me.txtInput.SelStart = 0
        Me.txtInput.ShortcutsEnabled = True
        Me.txtInput.ShowUpDown = False
        Me.txtInput.Size = New System.Drawing.Size(151, 20)
        Me.txtInput.SpecialCR = False
        Me.txtInput.TabIndex = 1
        Me.txtInput.Text = Nothing
        Me.txtInput.TitelAutoSize = False
        Me.txtInput.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtInput.TitleWidth = 0
        Me.txtInput.TooltipText = Nothing
        Me.txtInput.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typWERT
        '
        'frmSpeziNeu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(208, 245)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSpeziNeu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmSpeziNeu"
        Me.panContent.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdClear As Button
    Friend WithEvents cmdClearEntry As Button
    Friend WithEvents cmdKommaRechts As Button
    Friend WithEvents cmdKommaLinks As Button
    Friend WithEvents txtResult As Editfield
    Friend WithEvents txtInput As Editfield
End Class
