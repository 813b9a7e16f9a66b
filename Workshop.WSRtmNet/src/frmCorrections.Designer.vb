<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCorrections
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
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lblWort = New System.Windows.Forms.Label()
        Me.frVorschlag = New System.Windows.Forms.GroupBox()
        Me.lstAuswahl = New System.Windows.Forms.ListBox()
        Me.btnAendern = New System.Windows.Forms.Button()
        Me.btnAbbrechen = New System.Windows.Forms.Button()
        Me.btnIgnorieren = New System.Windows.Forms.Button()
        Me.btnHinzufuegen = New System.Windows.Forms.Button()
        Me.frVorschlag.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo.Location = New System.Drawing.Point(12, 9)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(105, 17)
        Me.lblInfo.TabIndex = 0
        Me.lblInfo.Text = "Nicht gefunden"
        '
        'lblWort
        '
        Me.lblWort.AutoSize = True
        Me.lblWort.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWort.ForeColor = System.Drawing.Color.Red
        Me.lblWort.Location = New System.Drawing.Point(123, 8)
        Me.lblWort.Name = "lblWort"
        Me.lblWort.Size = New System.Drawing.Size(41, 18)
        Me.lblWort.TabIndex = 1
        Me.lblWort.Text = "Wort"
        '
        'frVorschlag
        '
        Me.frVorschlag.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.frVorschlag.Controls.Add(Me.lstAuswahl)
        Me.frVorschlag.Location = New System.Drawing.Point(15, 38)
        Me.frVorschlag.Name = "frVorschlag"
        Me.frVorschlag.Size = New System.Drawing.Size(315, 129)
        Me.frVorschlag.TabIndex = 2
        Me.frVorschlag.TabStop = False
        Me.frVorschlag.Text = "Korrekturvorschlag"
        '
        'lstAuswahl
        '
        Me.lstAuswahl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstAuswahl.FormattingEnabled = True
        Me.lstAuswahl.Location = New System.Drawing.Point(7, 20)
        Me.lstAuswahl.Name = "lstAuswahl"
        Me.lstAuswahl.Size = New System.Drawing.Size(302, 95)
        Me.lstAuswahl.TabIndex = 0
        '
        'btnAendern
        '
        Me.btnAendern.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAendern.Location = New System.Drawing.Point(344, 38)
        Me.btnAendern.Name = "btnAendern"
        Me.btnAendern.Size = New System.Drawing.Size(75, 23)
        Me.btnAendern.TabIndex = 3
        Me.btnAendern.Text = "Än&dern"
        Me.btnAendern.UseVisualStyleBackColor = True
        '
        'btnAbbrechen
        '
        Me.btnAbbrechen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAbbrechen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAbbrechen.Location = New System.Drawing.Point(344, 144)
        Me.btnAbbrechen.Name = "btnAbbrechen"
        Me.btnAbbrechen.Size = New System.Drawing.Size(75, 23)
        Me.btnAbbrechen.TabIndex = 3
        Me.btnAbbrechen.Text = "Abbrechen"
        Me.btnAbbrechen.UseVisualStyleBackColor = True
        '
        'btnIgnorieren
        '
        Me.btnIgnorieren.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnIgnorieren.DialogResult = System.Windows.Forms.DialogResult.Ignore
        Me.btnIgnorieren.Location = New System.Drawing.Point(344, 67)
        Me.btnIgnorieren.Name = "btnIgnorieren"
        Me.btnIgnorieren.Size = New System.Drawing.Size(75, 23)
        Me.btnIgnorieren.TabIndex = 3
        Me.btnIgnorieren.Text = "Ignorieren"
        Me.btnIgnorieren.UseVisualStyleBackColor = True
        '
        'btnHinzufuegen
        '
        Me.btnHinzufuegen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHinzufuegen.Enabled = False
        Me.btnHinzufuegen.Location = New System.Drawing.Point(344, 96)
        Me.btnHinzufuegen.Name = "btnHinzufuegen"
        Me.btnHinzufuegen.Size = New System.Drawing.Size(75, 23)
        Me.btnHinzufuegen.TabIndex = 3
        Me.btnHinzufuegen.Text = "&Hinzufügen"
        Me.btnHinzufuegen.UseVisualStyleBackColor = True
        '
        'frmCorrections
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(431, 179)
        Me.Controls.Add(Me.btnHinzufuegen)
        Me.Controls.Add(Me.btnIgnorieren)
        Me.Controls.Add(Me.btnAbbrechen)
        Me.Controls.Add(Me.btnAendern)
        Me.Controls.Add(Me.frVorschlag)
        Me.Controls.Add(Me.lblWort)
        Me.Controls.Add(Me.lblInfo)
        Me.Name = "frmCorrections"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Rechtschreibprüfung"
        Me.frVorschlag.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lblWort As System.Windows.Forms.Label
    Friend WithEvents frVorschlag As System.Windows.Forms.GroupBox
    Friend WithEvents lstAuswahl As System.Windows.Forms.ListBox
    Friend WithEvents btnAendern As System.Windows.Forms.Button
    Friend WithEvents btnAbbrechen As System.Windows.Forms.Button
    Friend WithEvents btnIgnorieren As System.Windows.Forms.Button
    Friend WithEvents btnHinzufuegen As System.Windows.Forms.Button
End Class
