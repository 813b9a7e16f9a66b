<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Runtime.InteropServices.ComVisible(False)> _
Partial Class wsAdresse
    Inherits WsUserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If mAdresse IsNot Nothing Then
                    mAdresse.Dispose()
                    mAdresse = Nothing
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnAdressDB = New System.Windows.Forms.Button()
        Me.btnSuchen = New System.Windows.Forms.Button()
        Me.btnSpeichern = New System.Windows.Forms.Button()
        Me.btnExpand = New System.Windows.Forms.Button()
        Me.lblInfo0 = New System.Windows.Forms.Label()
        Me.txtOrt = New Workshop.WSRtmNet.Editfield()
        Me.txtHausNr = New Workshop.WSRtmNet.Editfield()
        Me.txtAz = New Workshop.WSRtmNet.Editfield()
        Me.txtLand = New Workshop.WSRtmNet.Editfield()
        Me.txtPLZ = New Workshop.WSRtmNet.Editfield()
        Me.txtStrasse = New Workshop.WSRtmNet.Editfield()
        Me.txtZusatz = New Workshop.WSRtmNet.Editfield()
        Me.txtNachname = New Workshop.WSRtmNet.Editfield()
        Me.txtVorname = New Workshop.WSRtmNet.Editfield()
        Me.lblInfo1 = New System.Windows.Forms.Label()
        Me.lblInfo2 = New System.Windows.Forms.Label()
        Me.lblInfo3 = New System.Windows.Forms.Label()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'btnAdressDB
        '
        Me.btnAdressDB.Location = New System.Drawing.Point(332, 1)
        Me.btnAdressDB.Name = "btnAdressDB"
        Me.btnAdressDB.Size = New System.Drawing.Size(20, 19)
        Me.btnAdressDB.TabIndex = 10
        Me.btnAdressDB.TabStop = False
        Me.btnAdressDB.UseVisualStyleBackColor = True
        '
        'btnSuchen
        '
        Me.btnSuchen.Location = New System.Drawing.Point(332, 27)
        Me.btnSuchen.Name = "btnSuchen"
        Me.btnSuchen.Size = New System.Drawing.Size(20, 19)
        Me.btnSuchen.TabIndex = 11
        Me.btnSuchen.TabStop = False
        Me.btnSuchen.UseVisualStyleBackColor = True
        Me.btnSuchen.Visible = False
        '
        'btnSpeichern
        '
        Me.btnSpeichern.Location = New System.Drawing.Point(332, 52)
        Me.btnSpeichern.Name = "btnSpeichern"
        Me.btnSpeichern.Size = New System.Drawing.Size(20, 19)
        Me.btnSpeichern.TabIndex = 12
        Me.btnSpeichern.TabStop = False
        Me.btnSpeichern.UseVisualStyleBackColor = True
        Me.btnSpeichern.Visible = False
        '
        'btnExpand
        '
        Me.btnExpand.Location = New System.Drawing.Point(332, 77)
        Me.btnExpand.Name = "btnExpand"
        Me.btnExpand.Size = New System.Drawing.Size(20, 19)
        Me.btnExpand.TabIndex = 13
        Me.btnExpand.TabStop = False
        Me.btnExpand.UseVisualStyleBackColor = True
        Me.btnExpand.Visible = False
        '
        'lblInfo0
        '
        Me.lblInfo0.Location = New System.Drawing.Point(178, 104)
        Me.lblInfo0.Name = "lblInfo0"
        Me.lblInfo0.Size = New System.Drawing.Size(23, 22)
        Me.lblInfo0.TabIndex = 14
        Me.lblInfo0.Text = "Info"
        Me.lblInfo0.Visible = False
        '
        'txtOrt
        '
        Me.txtOrt.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtOrt.AutoSelect = False
        Me.txtOrt.AutoTab = False
        Me.txtOrt.CalcMode = False
        Me.txtOrt.Capitals = False
        Me.txtOrt.Caption = ""
        Me.txtOrt.Changed = False
        Me.txtOrt.ClearOnClick = False
        Me.txtOrt.CueBanner = Nothing
        Me.txtOrt.Decimals = 0
        Me.txtOrt.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtOrt.InhaltWidth = 157
        Me.txtOrt.Location = New System.Drawing.Point(169, 78)
        Me.txtOrt.Max = 0R
        Me.txtOrt.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtOrt.MaxLength = 0
        Me.txtOrt.Message = Nothing
        Me.txtOrt.Min = 0R
        Me.txtOrt.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtOrt.MsgControl = Nothing
        Me.txtOrt.Name = "txtOrt"
        Me.txtOrt.NoCursorTab = False
        Me.txtOrt.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtOrt.ReadOnly = False
        Me.txtOrt.SelLength = 0
        Me.txtOrt.SelStart = 0
        Me.txtOrt.ShortcutsEnabled = True
        Me.txtOrt.ShowUpDown = False
        Me.txtOrt.Size = New System.Drawing.Size(157, 20)
        Me.txtOrt.SpecialCR = True
        Me.txtOrt.TabIndex = 8
        Me.txtOrt.Text = Nothing
        Me.txtOrt.TitelAutoSize = False
        Me.txtOrt.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtOrt.TitleWidth = 0
        Me.txtOrt.TooltipText = Nothing
        Me.txtOrt.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'txtHausNr
        '
        Me.txtHausNr.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtHausNr.AutoSelect = False
        Me.txtHausNr.AutoTab = False
        Me.txtHausNr.CalcMode = False
        Me.txtHausNr.Capitals = False
        Me.txtHausNr.Caption = ""
        Me.txtHausNr.Changed = False
        Me.txtHausNr.ClearOnClick = False
        Me.txtHausNr.CueBanner = Nothing
        Me.txtHausNr.Decimals = 0
        Me.txtHausNr.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtHausNr.InhaltWidth = 44
        Me.txtHausNr.Location = New System.Drawing.Point(282, 52)
        Me.txtHausNr.Max = 0R
        Me.txtHausNr.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtHausNr.MaxLength = 0
        Me.txtHausNr.Message = Nothing
        Me.txtHausNr.Min = 0R
        Me.txtHausNr.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtHausNr.MsgControl = Nothing
        Me.txtHausNr.Name = "txtHausNr"
        Me.txtHausNr.NoCursorTab = False
        Me.txtHausNr.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtHausNr.ReadOnly = False
        Me.txtHausNr.SelLength = 0
        Me.txtHausNr.SelStart = 0
        Me.txtHausNr.ShortcutsEnabled = True
        Me.txtHausNr.ShowUpDown = False
        Me.txtHausNr.Size = New System.Drawing.Size(44, 20)
        Me.txtHausNr.SpecialCR = True
        Me.txtHausNr.TabIndex = 7
        Me.txtHausNr.Text = Nothing
        Me.txtHausNr.TitelAutoSize = False
        Me.txtHausNr.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHausNr.TitleWidth = 0
        Me.txtHausNr.TooltipText = Nothing
        Me.txtHausNr.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'txtAz
        '
        Me.txtAz.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtAz.AutoSelect = False
        Me.txtAz.AutoTab = False
        Me.txtAz.CalcMode = False
        Me.txtAz.Capitals = False
        Me.txtAz.Caption = "AZ"
        Me.txtAz.Changed = False
        Me.txtAz.ClearOnClick = False
        Me.txtAz.CueBanner = Nothing
        Me.txtAz.Decimals = 0
        Me.txtAz.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtAz.InhaltWidth = 60
        Me.txtAz.Location = New System.Drawing.Point(3, 130)
        Me.txtAz.Max = 0R
        Me.txtAz.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtAz.MaxLength = 0
        Me.txtAz.Message = Nothing
        Me.txtAz.Min = 0R
        Me.txtAz.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtAz.MsgControl = Nothing
        Me.txtAz.Name = "txtAz"
        Me.txtAz.NoCursorTab = False
        Me.txtAz.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtAz.ReadOnly = False
        Me.txtAz.SelLength = 0
        Me.txtAz.SelStart = 0
        Me.txtAz.ShortcutsEnabled = True
        Me.txtAz.ShowUpDown = False
        Me.txtAz.Size = New System.Drawing.Size(160, 20)
        Me.txtAz.SpecialCR = True
        Me.txtAz.TabIndex = 6
        Me.txtAz.Text = Nothing
        Me.txtAz.TitelAutoSize = False
        Me.txtAz.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtAz.TitleWidth = 100
        Me.txtAz.TooltipText = Nothing
        Me.txtAz.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'txtLand
        '
        Me.txtLand.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtLand.AutoSelect = False
        Me.txtLand.AutoTab = False
        Me.txtLand.CalcMode = False
        Me.txtLand.Capitals = False
        Me.txtLand.Caption = "Land"
        Me.txtLand.Changed = False
        Me.txtLand.ClearOnClick = False
        Me.txtLand.CueBanner = Nothing
        Me.txtLand.Decimals = 0
        Me.txtLand.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtLand.InhaltWidth = 60
        Me.txtLand.Location = New System.Drawing.Point(3, 104)
        Me.txtLand.Max = 0R
        Me.txtLand.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtLand.MaxLength = 0
        Me.txtLand.Message = Nothing
        Me.txtLand.Min = 0R
        Me.txtLand.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtLand.MsgControl = Nothing
        Me.txtLand.Name = "txtLand"
        Me.txtLand.NoCursorTab = False
        Me.txtLand.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtLand.ReadOnly = False
        Me.txtLand.SelLength = 0
        Me.txtLand.SelStart = 0
        Me.txtLand.ShortcutsEnabled = True
        Me.txtLand.ShowUpDown = False
        Me.txtLand.Size = New System.Drawing.Size(160, 20)
        Me.txtLand.SpecialCR = True
        Me.txtLand.TabIndex = 5
        Me.txtLand.Text = Nothing
        Me.txtLand.TitelAutoSize = False
        Me.txtLand.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtLand.TitleWidth = 100
        Me.txtLand.TooltipText = Nothing
        Me.txtLand.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'txtPLZ
        '
        Me.txtPLZ.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtPLZ.AutoSelect = False
        Me.txtPLZ.AutoTab = False
        Me.txtPLZ.CalcMode = False
        Me.txtPLZ.Capitals = False
        Me.txtPLZ.Caption = "&PLZ/Ort"
        Me.txtPLZ.Changed = False
        Me.txtPLZ.ClearOnClick = False
        Me.txtPLZ.CueBanner = Nothing
        Me.txtPLZ.Decimals = 0
        Me.txtPLZ.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtPLZ.InhaltWidth = 60
        Me.txtPLZ.Location = New System.Drawing.Point(3, 78)
        Me.txtPLZ.Max = 0R
        Me.txtPLZ.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtPLZ.MaxLength = 5
        Me.txtPLZ.Message = Nothing
        Me.txtPLZ.Min = 0R
        Me.txtPLZ.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtPLZ.MsgControl = Nothing
        Me.txtPLZ.Name = "txtPLZ"
        Me.txtPLZ.NoCursorTab = False
        Me.txtPLZ.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPLZ.ReadOnly = False
        Me.txtPLZ.SelLength = 0
        Me.txtPLZ.SelStart = 0
        Me.txtPLZ.ShortcutsEnabled = True
        Me.txtPLZ.ShowUpDown = False
        Me.txtPLZ.Size = New System.Drawing.Size(160, 20)
        Me.txtPLZ.SpecialCR = True
        Me.txtPLZ.TabIndex = 4
        Me.txtPLZ.Text = Nothing
        Me.txtPLZ.TitelAutoSize = False
        Me.txtPLZ.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtPLZ.TitleWidth = 100
        Me.txtPLZ.TooltipText = Nothing
        Me.txtPLZ.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN
        '
        'txtStrasse
        '
        Me.txtStrasse.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtStrasse.AutoSelect = False
        Me.txtStrasse.AutoTab = False
        Me.txtStrasse.CalcMode = False
        Me.txtStrasse.Capitals = False
        Me.txtStrasse.Caption = "&Straße/Nr."
        Me.txtStrasse.Changed = False
        Me.txtStrasse.ClearOnClick = False
        Me.txtStrasse.CueBanner = Nothing
        Me.txtStrasse.Decimals = 0
        Me.txtStrasse.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtStrasse.InhaltWidth = 173
        Me.txtStrasse.Location = New System.Drawing.Point(3, 52)
        Me.txtStrasse.Max = 0R
        Me.txtStrasse.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtStrasse.MaxLength = 0
        Me.txtStrasse.Message = Nothing
        Me.txtStrasse.Min = 0R
        Me.txtStrasse.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtStrasse.MsgControl = Nothing
        Me.txtStrasse.Name = "txtStrasse"
        Me.txtStrasse.NoCursorTab = False
        Me.txtStrasse.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtStrasse.ReadOnly = False
        Me.txtStrasse.SelLength = 0
        Me.txtStrasse.SelStart = 0
        Me.txtStrasse.ShortcutsEnabled = True
        Me.txtStrasse.ShowUpDown = False
        Me.txtStrasse.Size = New System.Drawing.Size(273, 20)
        Me.txtStrasse.SpecialCR = True
        Me.txtStrasse.TabIndex = 3
        Me.txtStrasse.Text = Nothing
        Me.txtStrasse.TitelAutoSize = False
        Me.txtStrasse.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtStrasse.TitleWidth = 100
        Me.txtStrasse.TooltipText = Nothing
        Me.txtStrasse.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'txtZusatz
        '
        Me.txtZusatz.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtZusatz.AutoSelect = False
        Me.txtZusatz.AutoTab = False
        Me.txtZusatz.CalcMode = False
        Me.txtZusatz.Capitals = False
        Me.txtZusatz.Caption = "Zusatz"
        Me.txtZusatz.Changed = False
        Me.txtZusatz.ClearOnClick = False
        Me.txtZusatz.CueBanner = Nothing
        Me.txtZusatz.Decimals = 0
        Me.txtZusatz.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtZusatz.InhaltWidth = 223
        Me.txtZusatz.Location = New System.Drawing.Point(3, 26)
        Me.txtZusatz.Max = 0R
        Me.txtZusatz.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtZusatz.MaxLength = 0
        Me.txtZusatz.Message = Nothing
        Me.txtZusatz.Min = 0R
        Me.txtZusatz.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtZusatz.MsgControl = Nothing
        Me.txtZusatz.Name = "txtZusatz"
        Me.txtZusatz.NoCursorTab = False
        Me.txtZusatz.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtZusatz.ReadOnly = False
        Me.txtZusatz.SelLength = 0
        Me.txtZusatz.SelStart = 0
        Me.txtZusatz.ShortcutsEnabled = True
        Me.txtZusatz.ShowUpDown = False
        Me.txtZusatz.Size = New System.Drawing.Size(323, 20)
        Me.txtZusatz.SpecialCR = True
        Me.txtZusatz.TabIndex = 2
        Me.txtZusatz.Text = Nothing
        Me.txtZusatz.TitelAutoSize = False
        Me.txtZusatz.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtZusatz.TitleWidth = 100
        Me.txtZusatz.TooltipText = Nothing
        Me.txtZusatz.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'txtNachname
        '
        Me.txtNachname.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtNachname.AutoSelect = False
        Me.txtNachname.AutoTab = False
        Me.txtNachname.CalcMode = False
        Me.txtNachname.Capitals = False
        Me.txtNachname.Caption = "&Nachname"
        Me.txtNachname.Changed = False
        Me.txtNachname.ClearOnClick = False
        Me.txtNachname.CueBanner = Nothing
        Me.txtNachname.Decimals = 0
        Me.txtNachname.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtNachname.InhaltWidth = 160
        Me.txtNachname.Location = New System.Drawing.Point(166, 0)
        Me.txtNachname.Max = 0R
        Me.txtNachname.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtNachname.MaxLength = 0
        Me.txtNachname.Message = Nothing
        Me.txtNachname.Min = 0R
        Me.txtNachname.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtNachname.MsgControl = Nothing
        Me.txtNachname.Name = "txtNachname"
        Me.txtNachname.NoCursorTab = False
        Me.txtNachname.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtNachname.ReadOnly = False
        Me.txtNachname.SelLength = 0
        Me.txtNachname.SelStart = 0
        Me.txtNachname.ShortcutsEnabled = True
        Me.txtNachname.ShowUpDown = False
        Me.txtNachname.Size = New System.Drawing.Size(160, 20)
        Me.txtNachname.SpecialCR = True
        Me.txtNachname.TabIndex = 1
        Me.txtNachname.Text = Nothing
        Me.txtNachname.TitelAutoSize = False
        Me.txtNachname.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNachname.TitleWidth = 0
        Me.txtNachname.TooltipText = Nothing
        Me.txtNachname.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'txtVorname
        '
        Me.txtVorname.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtVorname.AutoSelect = False
        Me.txtVorname.AutoTab = False
        Me.txtVorname.CalcMode = False
        Me.txtVorname.Capitals = False
        Me.txtVorname.Caption = "&Vor-/Nachname"
        Me.txtVorname.Changed = False
        Me.txtVorname.ClearOnClick = False
        Me.txtVorname.CueBanner = Nothing
        Me.txtVorname.Decimals = 0
        Me.txtVorname.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtVorname.InhaltWidth = 60
        Me.txtVorname.Location = New System.Drawing.Point(0, 0)
        Me.txtVorname.Max = 0R
        Me.txtVorname.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtVorname.MaxLength = 0
        Me.txtVorname.Message = Nothing
        Me.txtVorname.Min = 0R
        Me.txtVorname.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtVorname.MsgControl = Nothing
        Me.txtVorname.Name = "txtVorname"
        Me.txtVorname.NoCursorTab = False
        Me.txtVorname.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtVorname.ReadOnly = False
        Me.txtVorname.SelLength = 0
        Me.txtVorname.SelStart = 0
        Me.txtVorname.ShortcutsEnabled = True
        Me.txtVorname.ShowUpDown = False
        Me.txtVorname.Size = New System.Drawing.Size(160, 20)
        Me.txtVorname.SpecialCR = True
        Me.txtVorname.TabIndex = 0
        Me.txtVorname.Text = Nothing
        Me.txtVorname.TitelAutoSize = False
        Me.txtVorname.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtVorname.TitleWidth = 100
        Me.txtVorname.TooltipText = Nothing
        Me.txtVorname.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'lblInfo1
        '
        Me.lblInfo1.Location = New System.Drawing.Point(207, 104)
        Me.lblInfo1.Name = "lblInfo1"
        Me.lblInfo1.Size = New System.Drawing.Size(23, 22)
        Me.lblInfo1.TabIndex = 15
        Me.lblInfo1.Text = "Info"
        Me.lblInfo1.Visible = False
        '
        'lblInfo2
        '
        Me.lblInfo2.Location = New System.Drawing.Point(236, 104)
        Me.lblInfo2.Name = "lblInfo2"
        Me.lblInfo2.Size = New System.Drawing.Size(23, 22)
        Me.lblInfo2.TabIndex = 16
        Me.lblInfo2.Text = "Info"
        Me.lblInfo2.Visible = False
        '
        'lblInfo3
        '
        Me.lblInfo3.Location = New System.Drawing.Point(265, 104)
        Me.lblInfo3.Name = "lblInfo3"
        Me.lblInfo3.Size = New System.Drawing.Size(23, 22)
        Me.lblInfo3.TabIndex = 17
        Me.lblInfo3.Text = "Info"
        Me.lblInfo3.Visible = False
        '
        'wsAdresse
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblInfo3)
        Me.Controls.Add(Me.lblInfo2)
        Me.Controls.Add(Me.lblInfo1)
        Me.Controls.Add(Me.lblInfo0)
        Me.Controls.Add(Me.btnExpand)
        Me.Controls.Add(Me.btnSpeichern)
        Me.Controls.Add(Me.btnSuchen)
        Me.Controls.Add(Me.btnAdressDB)
        Me.Controls.Add(Me.txtOrt)
        Me.Controls.Add(Me.txtHausNr)
        Me.Controls.Add(Me.txtAz)
        Me.Controls.Add(Me.txtLand)
        Me.Controls.Add(Me.txtPLZ)
        Me.Controls.Add(Me.txtStrasse)
        Me.Controls.Add(Me.txtZusatz)
        Me.Controls.Add(Me.txtNachname)
        Me.Controls.Add(Me.txtVorname)
        Me.Name = "wsAdresse"
        Me.Size = New System.Drawing.Size(358, 154)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtVorname As Editfield
    Friend WithEvents txtNachname As Editfield
    Friend WithEvents txtZusatz As Editfield
    Friend WithEvents txtStrasse As Editfield
    Friend WithEvents txtPLZ As Editfield
    Friend WithEvents txtLand As Editfield
    Friend WithEvents txtAz As Editfield
    Friend WithEvents txtHausNr As Editfield
    Friend WithEvents txtOrt As Editfield
    Friend WithEvents btnAdressDB As System.Windows.Forms.Button
    Friend WithEvents btnSuchen As System.Windows.Forms.Button
    Friend WithEvents btnSpeichern As System.Windows.Forms.Button
    Friend WithEvents btnExpand As System.Windows.Forms.Button
    Friend WithEvents lblInfo0 As System.Windows.Forms.Label
    Friend WithEvents lblInfo1 As System.Windows.Forms.Label
    Friend WithEvents lblInfo2 As System.Windows.Forms.Label
    Friend WithEvents lblInfo3 As System.Windows.Forms.Label
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
End Class
