Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class wsBank
    Inherits WsUserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If mBankverbindung IsNot Nothing Then
                    mBankverbindung.Dispose()
                    mBankverbindung = Nothing
                End If
                If mVHelper IsNot Nothing Then
                    mVHelper.Dispose()
                    mVHelper = Nothing
                End If
                If components IsNot Nothing Then
                    components.Dispose()
                End If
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
    <DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        ToolTip = New System.Windows.Forms.ToolTip(components)
        btnIBAN = New Button()
        btnBank = New Button()
        btnBIC = New Button()
        tblBank = New TableLayoutPanel()
        txtIBAN = New Editfield()
        txtBic = New Editfield()
        txtBank = New Editfield()
        tblBank.SuspendLayout()
        SuspendLayout()
        ' 
        ' btnIBAN
        ' 
        btnIBAN.AutoSize = True
        btnIBAN.AutoSizeMode = AutoSizeMode.GrowAndShrink
        btnIBAN.Dock = DockStyle.Top
        btnIBAN.Font = New Font("Wingdings", 8.25F)
        btnIBAN.Location = New Point(291, 1)
        btnIBAN.Margin = New Padding(1, 1, 1, 0)
        btnIBAN.Name = "btnIBAN"
        btnIBAN.Size = New Size(27, 22)
        btnIBAN.TabIndex = 6
        btnIBAN.TabStop = False
        btnIBAN.Tag = "-1"
        btnIBAN.Text = "ó"
        btnIBAN.TextAlign = ContentAlignment.BottomCenter
        ToolTip.SetToolTip(btnIBAN, "Zugriff auf die Datenbank (F3)")
        btnIBAN.UseVisualStyleBackColor = True
        btnIBAN.Visible = False
        ' 
        ' btnBank
        ' 
        btnBank.AutoSize = True
        btnBank.AutoSizeMode = AutoSizeMode.GrowAndShrink
        btnBank.Dock = DockStyle.Top
        btnBank.Font = New Font("Wingdings", 8.25F)
        btnBank.Location = New Point(291, 47)
        btnBank.Margin = New Padding(1, 1, 1, 0)
        btnBank.Name = "btnBank"
        btnBank.Size = New Size(27, 22)
        btnBank.TabIndex = 4
        btnBank.TabStop = False
        btnBank.Tag = "-1"
        btnBank.Text = "ê"
        btnBank.TextAlign = ContentAlignment.BottomCenter
        ToolTip.SetToolTip(btnBank, "Zugriff auf die Datenbank (F3)")
        btnBank.UseVisualStyleBackColor = True
        ' 
        ' btnBIC
        ' 
        btnBIC.AutoSize = True
        btnBIC.AutoSizeMode = AutoSizeMode.GrowAndShrink
        btnBIC.Dock = DockStyle.Top
        btnBIC.Font = New Font("Wingdings", 8.25F)
        btnBIC.Location = New Point(291, 24)
        btnBIC.Margin = New Padding(1, 1, 1, 0)
        btnBIC.Name = "btnBIC"
        btnBIC.Size = New Size(27, 22)
        btnBIC.TabIndex = 7
        btnBIC.TabStop = False
        btnBIC.Tag = "-1"
        btnBIC.Text = "ê"
        btnBIC.TextAlign = ContentAlignment.BottomCenter
        ToolTip.SetToolTip(btnBIC, "Zugriff auf die Datenbank (F3)")
        btnBIC.UseVisualStyleBackColor = True
        ' 
        ' tblBank
        ' 
        tblBank.AutoSize = True
        tblBank.AutoSizeMode = AutoSizeMode.GrowAndShrink
        tblBank.ColumnCount = 2
        tblBank.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        tblBank.ColumnStyles.Add(New ColumnStyle())
        tblBank.Controls.Add(btnIBAN, 1, 0)
        tblBank.Controls.Add(btnBank, 1, 2)
        tblBank.Controls.Add(btnBIC, 1, 1)
        tblBank.Controls.Add(txtIBAN, 0, 0)
        tblBank.Controls.Add(txtBic, 0, 1)
        tblBank.Controls.Add(txtBank, 0, 2)
        tblBank.Location = New Point(0, 0)
        tblBank.Name = "tblBank"
        tblBank.RowCount = 3
        tblBank.RowStyles.Add(New RowStyle())
        tblBank.RowStyles.Add(New RowStyle())
        tblBank.RowStyles.Add(New RowStyle())
        tblBank.Size = New Size(319, 69)
        tblBank.TabIndex = 6
        ' 
        ' txtIBAN
        ' 
        txtIBAN.Alignment = HorizontalAlignment.Left
        txtIBAN.AutoSelect = False
        txtIBAN.AutoSizeMode = AutoSizeMode.GrowAndShrink
        txtIBAN.AutoTab = False
        txtIBAN.CalcMode = False
        txtIBAN.Capitals = True
        txtIBAN.Caption = "IBAN"
        txtIBAN.Changed = False
        txtIBAN.ClearOnClick = False
        txtIBAN.CueBanner = Nothing
        txtIBAN.Decimals = 0
        txtIBAN.Dock = DockStyle.Fill
        txtIBAN.InhaltAlign = HorizontalAlignment.Left
        txtIBAN.InhaltWidth = 209
        txtIBAN.Location = New Point(0, 0)
        txtIBAN.Margin = New Padding(0, 0, 1, 1)
        txtIBAN.Max = 0R
        txtIBAN.MaximumSize = New Size(0, 20)
        txtIBAN.MaxLength = 34
        txtIBAN.Message = Nothing
        txtIBAN.Min = 0R
        txtIBAN.MinimumSize = New Size(0, 20)
        txtIBAN.MsgControl = Nothing
        txtIBAN.Name = "txtIBAN"
        txtIBAN.NoCursorTab = False
        txtIBAN.PasswordChar = ChrW(0)
        txtIBAN.ReadOnly = False
        txtIBAN.SelLength = 0
        txtIBAN.SelStart = 0
        txtIBAN.ShortcutsEnabled = True
        txtIBAN.ShowUpDown = False
        txtIBAN.Size = New Size(289, 20)
        txtIBAN.SpecialCR = True
        txtIBAN.TabIndex = 0
        txtIBAN.TitelAutoSize = False
        txtIBAN.TitleAlign = ContentAlignment.MiddleLeft
        txtIBAN.TitleWidth = 80
        txtIBAN.TooltipText = Nothing
        txtIBAN.Typ = Declarations.eEditfieldTypen.typDRUCKBAR
        ' 
        ' txtBic
        ' 
        txtBic.Alignment = HorizontalAlignment.Left
        txtBic.AutoSelect = False
        txtBic.AutoSizeMode = AutoSizeMode.GrowAndShrink
        txtBic.AutoTab = False
        txtBic.CalcMode = False
        txtBic.Capitals = True
        txtBic.Caption = "BIC"
        txtBic.Changed = False
        txtBic.ClearOnClick = False
        txtBic.CueBanner = Nothing
        txtBic.Decimals = 0
        txtBic.Dock = DockStyle.Fill
        txtBic.InhaltAlign = HorizontalAlignment.Left
        txtBic.InhaltWidth = 209
        txtBic.Location = New Point(0, 23)
        txtBic.Margin = New Padding(0, 0, 1, 1)
        txtBic.Max = 0R
        txtBic.MaximumSize = New Size(0, 20)
        txtBic.MaxLength = 11
        txtBic.Message = Nothing
        txtBic.Min = 0R
        txtBic.MinimumSize = New Size(0, 20)
        txtBic.MsgControl = Nothing
        txtBic.Name = "txtBic"
        txtBic.NoCursorTab = False
        txtBic.PasswordChar = ChrW(0)
        txtBic.ReadOnly = False
        txtBic.SelLength = 0
        txtBic.SelStart = 0
        txtBic.ShortcutsEnabled = True
        txtBic.ShowUpDown = False
        txtBic.Size = New Size(289, 20)
        txtBic.SpecialCR = True
        txtBic.TabIndex = 1
        txtBic.TitelAutoSize = False
        txtBic.TitleAlign = ContentAlignment.MiddleLeft
        txtBic.TitleWidth = 80
        txtBic.TooltipText = Nothing
        txtBic.Typ = Declarations.eEditfieldTypen.typDRUCKBAR
        ' 
        ' txtBank
        ' 
        txtBank.Alignment = HorizontalAlignment.Left
        txtBank.AutoSelect = False
        txtBank.AutoSizeMode = AutoSizeMode.GrowAndShrink
        txtBank.AutoTab = False
        txtBank.CalcMode = False
        txtBank.Capitals = False
        txtBank.Caption = "Bank"
        txtBank.Changed = False
        txtBank.ClearOnClick = False
        txtBank.CueBanner = Nothing
        txtBank.Decimals = 0
        txtBank.Dock = DockStyle.Fill
        txtBank.InhaltAlign = HorizontalAlignment.Left
        txtBank.InhaltWidth = 209
        txtBank.Location = New Point(0, 46)
        txtBank.Margin = New Padding(0, 0, 1, 1)
        txtBank.Max = 0R
        txtBank.MaximumSize = New Size(0, 20)
        txtBank.MaxLength = 0
        txtBank.Message = Nothing
        txtBank.Min = 0R
        txtBank.MinimumSize = New Size(0, 20)
        txtBank.MsgControl = Nothing
        txtBank.Name = "txtBank"
        txtBank.NoCursorTab = False
        txtBank.PasswordChar = ChrW(0)
        txtBank.ReadOnly = False
        txtBank.SelLength = 0
        txtBank.SelStart = 0
        txtBank.ShortcutsEnabled = True
        txtBank.ShowUpDown = False
        txtBank.Size = New Size(289, 20)
        txtBank.SpecialCR = True
        txtBank.TabIndex = 2
        txtBank.Text = Nothing
        txtBank.TitelAutoSize = False
        txtBank.TitleAlign = ContentAlignment.MiddleLeft
        txtBank.TitleWidth = 80
        txtBank.TooltipText = Nothing
        txtBank.Typ = Declarations.eEditfieldTypen.typDRUCKBAR
        ' 
        ' wsBank
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        Controls.Add(tblBank)
        Name = "wsBank"
        Size = New Size(322, 72)
        tblBank.ResumeLayout(False)
        tblBank.PerformLayout()
        ResumeLayout(False)
        PerformLayout()

    End Sub

    Friend WithEvents btnBank As Button
    Friend WithEvents tblBank As TableLayoutPanel
    Friend WithEvents btnIBAN As Button
    Friend WithEvents btnBIC As Button
    Friend WithEvents txtIBAN As Editfield
    Friend WithEvents txtBic As Editfield
    Friend WithEvents txtBank As Editfield
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
End Class
