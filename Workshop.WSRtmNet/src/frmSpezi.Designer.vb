Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.Runtime.InteropServices.ComVisible(False)> _
Partial Class frmSpezi
    Inherits System.Windows.Forms.Form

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
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnAbbrechen = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.cmdClearEntry = New System.Windows.Forms.Button()
        Me.cmdKommaRechts = New System.Windows.Forms.Button()
        Me.cmdKommaLinks = New System.Windows.Forms.Button()
        Me.txtResult = New Workshop.WSRtmNet.Editfield()
        Me.txtInput = New Workshop.WSRtmNet.Editfield()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.Location = New System.Drawing.Point(96, 349)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(112, 35)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnAbbrechen
        '
        Me.btnAbbrechen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAbbrechen.Location = New System.Drawing.Point(218, 349)
        Me.btnAbbrechen.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnAbbrechen.Name = "btnAbbrechen"
        Me.btnAbbrechen.Size = New System.Drawing.Size(112, 35)
        Me.btnAbbrechen.TabIndex = 3
        Me.btnAbbrechen.Text = "&Abbrechen"
        Me.btnAbbrechen.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(273, 18)
        Me.cmdClear.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(42, 35)
        Me.cmdClear.TabIndex = 5
        Me.cmdClear.Text = "&C"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'cmdClearEntry
        '
        Me.cmdClearEntry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClearEntry.Location = New System.Drawing.Point(256, 271)
        Me.cmdClearEntry.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdClearEntry.Name = "cmdClearEntry"
        Me.cmdClearEntry.Size = New System.Drawing.Size(58, 35)
        Me.cmdClearEntry.TabIndex = 6
        Me.cmdClearEntry.Text = "C&L"
        Me.cmdClearEntry.UseVisualStyleBackColor = True
        '
        'cmdKommaRechts
        '
        Me.cmdKommaRechts.Location = New System.Drawing.Point(273, 182)
        Me.cmdKommaRechts.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdKommaRechts.Name = "cmdKommaRechts"
        Me.cmdKommaRechts.Size = New System.Drawing.Size(42, 35)
        Me.cmdKommaRechts.TabIndex = 7
        Me.cmdKommaRechts.Text = ", >"
        Me.cmdKommaRechts.UseVisualStyleBackColor = True
        '
        'cmdKommaLinks
        '
        Me.cmdKommaLinks.Location = New System.Drawing.Point(273, 226)
        Me.cmdKommaLinks.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdKommaLinks.Name = "cmdKommaLinks"
        Me.cmdKommaLinks.Size = New System.Drawing.Size(42, 35)
        Me.cmdKommaLinks.TabIndex = 8
        Me.cmdKommaLinks.Text = "< ,"
        Me.cmdKommaLinks.UseVisualStyleBackColor = True
        '
        'txtResult
        '
        Me.txtResult.Alignment = System.Windows.Forms.HorizontalAlignment.Right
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
        Me.txtResult.InhaltWidth = 204
        Me.txtResult.Location = New System.Drawing.Point(20, 18)
        Me.txtResult.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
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
        Me.txtResult.Size = New System.Drawing.Size(204, 20)
        Me.txtResult.SpecialCR = True
        Me.txtResult.TabIndex = 9
        Me.txtResult.Text = Nothing
        Me.txtResult.TitelAutoSize = False
        Me.txtResult.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtResult.TitleWidth = 0
        Me.txtResult.TooltipText = Nothing
        Me.txtResult.Typ = Declarations.eEditfieldTypen.typALLES
        '
        'txtInput
        '
        Me.txtInput.Alignment = System.Windows.Forms.HorizontalAlignment.Right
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
        Me.txtInput.InhaltWidth = 189
        Me.txtInput.Location = New System.Drawing.Point(20, 274)
        Me.txtInput.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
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
        Me.txtInput.Size = New System.Drawing.Size(189, 20)
        Me.txtInput.SpecialCR = False
        Me.txtInput.TabIndex = 10
        Me.txtInput.Text = Nothing
        Me.txtInput.TitelAutoSize = False
        Me.txtInput.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtInput.TitleWidth = 0
        Me.txtInput.TooltipText = Nothing
        Me.txtInput.Typ = Declarations.eEditfieldTypen.typWERT
        '
        'frmSpezi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnAbbrechen
        Me.ClientSize = New System.Drawing.Size(333, 403)
        Me.Controls.Add(Me.txtInput)
        Me.Controls.Add(Me.txtResult)
        Me.Controls.Add(Me.cmdKommaLinks)
        Me.Controls.Add(Me.cmdKommaRechts)
        Me.Controls.Add(Me.cmdClearEntry)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.btnAbbrechen)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSpezi"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Spezi"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnOK As Button
    Friend WithEvents btnAbbrechen As Button
    Friend WithEvents cmdClear As Button
    Friend WithEvents cmdClearEntry As Button
    Friend WithEvents cmdKommaRechts As Button
    Friend WithEvents cmdKommaLinks As Button
    Friend WithEvents txtResult As Editfield
    Friend WithEvents txtInput As Editfield
End Class
