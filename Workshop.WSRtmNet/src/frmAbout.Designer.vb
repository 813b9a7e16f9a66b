<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Runtime.InteropServices.ComVisible(False)> _
Partial Class frmAbout
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.imgPrgIcon = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblDatum = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblFirmenname = New System.Windows.Forms.Label()
        Me.lblTelefax = New System.Windows.Forms.Label()
        Me.lblTelefon = New System.Windows.Forms.Label()
        Me.lblBesuchen = New System.Windows.Forms.Label()
        Me.lblEMail = New System.Windows.Forms.Label()
        Me.lblLinkHomepage = New System.Windows.Forms.LinkLabel()
        Me.lblLinkEMail = New System.Windows.Forms.LinkLabel()
        Me.cmdProgrammInfo = New System.Windows.Forms.Button()
        Me.cmdLogbuch = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblAdresse_Str = New System.Windows.Forms.Label()
        Me.lblAdresse_Ort = New System.Windows.Forms.Label()
        Me.lblTelefonNr = New System.Windows.Forms.Label()
        Me.lblFaxNr = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdLicence = New System.Windows.Forms.Button()
        Me.lblDisclaimer = New System.Windows.Forms.Label()
        Me.Tooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblHotlineNr = New System.Windows.Forms.Label()
        Me.lblHotline = New System.Windows.Forms.Label()
        Me.cmdSysinfo = New Workshop.WSRtmNet.CommandLink()
        CType(Me.imgPrgIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgPrgIcon
        '
        Me.imgPrgIcon.Location = New System.Drawing.Point(34, 20)
        Me.imgPrgIcon.Name = "imgPrgIcon"
        Me.imgPrgIcon.Size = New System.Drawing.Size(126, 73)
        Me.imgPrgIcon.TabIndex = 0
        Me.imgPrgIcon.TabStop = False
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(251, 24)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(127, 20)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Anwendungstitel"
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(251, 73)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(70, 20)
        Me.lblVersion.TabIndex = 2
        Me.lblVersion.Text = "Version"
        '
        'lblDatum
        '
        Me.lblDatum.AutoSize = True
        Me.lblDatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatum.Location = New System.Drawing.Point(252, 104)
        Me.lblDatum.Name = "lblDatum"
        Me.lblDatum.Size = New System.Drawing.Size(34, 17)
        Me.lblDatum.TabIndex = 3
        Me.lblDatum.Text = "vom"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(252, 134)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(175, 17)
        Me.lblDescription.TabIndex = 4
        Me.lblDescription.Text = "Anwendungsbeschreibung"
        '
        'lblFirmenname
        '
        Me.lblFirmenname.AutoSize = True
        Me.lblFirmenname.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirmenname.Location = New System.Drawing.Point(30, 184)
        Me.lblFirmenname.Name = "lblFirmenname"
        Me.lblFirmenname.Size = New System.Drawing.Size(200, 20)
        Me.lblFirmenname.TabIndex = 5
        Me.lblFirmenname.Text = "Musterfirma AG"
        '
        'lblTelefax
        '
        Me.lblTelefax.AutoSize = True
        Me.lblTelefax.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTelefax.Location = New System.Drawing.Point(30, 256)
        Me.lblTelefax.Name = "lblTelefax"
        Me.lblTelefax.Size = New System.Drawing.Size(60, 20)
        Me.lblTelefax.TabIndex = 6
        Me.lblTelefax.Text = "Telefax"
        '
        'lblTelefon
        '
        Me.lblTelefon.AutoSize = True
        Me.lblTelefon.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTelefon.Location = New System.Drawing.Point(30, 236)
        Me.lblTelefon.Name = "lblTelefon"
        Me.lblTelefon.Size = New System.Drawing.Size(135, 20)
        Me.lblTelefon.TabIndex = 7
        Me.lblTelefon.Text = "Telefon (Zentrale)"
        '
        'lblBesuchen
        '
        Me.lblBesuchen.AutoSize = True
        Me.lblBesuchen.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBesuchen.Location = New System.Drawing.Point(30, 319)
        Me.lblBesuchen.Name = "lblBesuchen"
        Me.lblBesuchen.Size = New System.Drawing.Size(248, 20)
        Me.lblBesuchen.TabIndex = 8
        Me.lblBesuchen.Text = "Besuchen Sie unsere Homepage "
        '
        'lblEMail
        '
        Me.lblEMail.AutoSize = True
        Me.lblEMail.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEMail.Location = New System.Drawing.Point(30, 349)
        Me.lblEMail.Name = "lblEMail"
        Me.lblEMail.Size = New System.Drawing.Size(205, 20)
        Me.lblEMail.TabIndex = 9
        Me.lblEMail.Text = "oder schreiben Sie uns eine"
        '
        'lblLinkHomepage
        '
        Me.lblLinkHomepage.AutoSize = True
        Me.lblLinkHomepage.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLinkHomepage.Location = New System.Drawing.Point(303, 319)
        Me.lblLinkHomepage.Name = "lblLinkHomepage"
        Me.lblLinkHomepage.Size = New System.Drawing.Size(242, 20)
        Me.lblLinkHomepage.TabIndex = 10
        Me.lblLinkHomepage.TabStop = True
        Me.lblLinkHomepage.Text = "http://www.musterfirma.example"
        '
        'lblLinkEMail
        '
        Me.lblLinkEMail.AutoSize = True
        Me.lblLinkEMail.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLinkEMail.Location = New System.Drawing.Point(303, 349)
        Me.lblLinkEMail.Name = "lblLinkEMail"
        Me.lblLinkEMail.Size = New System.Drawing.Size(53, 20)
        Me.lblLinkEMail.TabIndex = 11
        Me.lblLinkEMail.TabStop = True
        Me.lblLinkEMail.Text = "E-Mail"
        '
        'cmdProgrammInfo
        '
        Me.cmdProgrammInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdProgrammInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProgrammInfo.Location = New System.Drawing.Point(460, 395)
        Me.cmdProgrammInfo.Name = "cmdProgrammInfo"
        Me.cmdProgrammInfo.Size = New System.Drawing.Size(136, 32)
        Me.cmdProgrammInfo.TabIndex = 12
        Me.cmdProgrammInfo.Text = "&Programminfo"
        Me.cmdProgrammInfo.UseVisualStyleBackColor = True
        '
        'cmdLogbuch
        '
        Me.cmdLogbuch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLogbuch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdLogbuch.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLogbuch.Location = New System.Drawing.Point(460, 471)
        Me.cmdLogbuch.Name = "cmdLogbuch"
        Me.cmdLogbuch.Size = New System.Drawing.Size(136, 32)
        Me.cmdLogbuch.TabIndex = 13
        Me.cmdLogbuch.Text = "&Logbuch"
        Me.cmdLogbuch.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.Location = New System.Drawing.Point(460, 547)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(136, 32)
        Me.cmdOK.TabIndex = 15
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lblAdresse_Str
        '
        Me.lblAdresse_Str.AutoSize = True
        Me.lblAdresse_Str.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdresse_Str.Location = New System.Drawing.Point(303, 184)
        Me.lblAdresse_Str.Name = "lblAdresse_Str"
        Me.lblAdresse_Str.Size = New System.Drawing.Size(139, 20)
        Me.lblAdresse_Str.TabIndex = 16
        Me.lblAdresse_Str.Text = "Musterweg 1"
        '
        'lblAdresse_Ort
        '
        Me.lblAdresse_Ort.AutoSize = True
        Me.lblAdresse_Ort.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdresse_Ort.Location = New System.Drawing.Point(303, 204)
        Me.lblAdresse_Ort.Name = "lblAdresse_Ort"
        Me.lblAdresse_Ort.Size = New System.Drawing.Size(96, 20)
        Me.lblAdresse_Ort.TabIndex = 17
        Me.lblAdresse_Ort.Text = "12345 Musterstadt"
        '
        'lblTelefonNr
        '
        Me.lblTelefonNr.AutoSize = True
        Me.lblTelefonNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTelefonNr.Location = New System.Drawing.Point(303, 236)
        Me.lblTelefonNr.Name = "lblTelefonNr"
        Me.lblTelefonNr.Size = New System.Drawing.Size(136, 20)
        Me.lblTelefonNr.TabIndex = 18
        Me.lblTelefonNr.Text = "0 12 34 / 56 78 - 0"
        '
        'lblFaxNr
        '
        Me.lblFaxNr.AutoSize = True
        Me.lblFaxNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFaxNr.Location = New System.Drawing.Point(303, 256)
        Me.lblFaxNr.Name = "lblFaxNr"
        Me.lblFaxNr.Size = New System.Drawing.Size(145, 20)
        Me.lblFaxNr.TabIndex = 19
        Me.lblFaxNr.Text = "0 12 34 / 56 78 - 99"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Location = New System.Drawing.Point(34, 167)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(546, 1)
        Me.Panel2.TabIndex = 21
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(34, 304)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(546, 1)
        Me.Panel1.TabIndex = 22
        '
        'cmdLicence
        '
        Me.cmdLicence.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLicence.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLicence.Location = New System.Drawing.Point(460, 433)
        Me.cmdLicence.Name = "cmdLicence"
        Me.cmdLicence.Size = New System.Drawing.Size(136, 32)
        Me.cmdLicence.TabIndex = 23
        Me.cmdLicence.Text = "Lizenz"
        Me.cmdLicence.UseVisualStyleBackColor = True
        '
        'lblDisclaimer
        '
        Me.lblDisclaimer.AutoSize = True
        Me.lblDisclaimer.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDisclaimer.Location = New System.Drawing.Point(30, 395)
        Me.lblDisclaimer.Name = "lblDisclaimer"
        Me.lblDisclaimer.Size = New System.Drawing.Size(89, 20)
        Me.lblDisclaimer.TabIndex = 24
        Me.lblDisclaimer.Text = "Achtung: ..."
        '
        'lblHotlineNr
        '
        Me.lblHotlineNr.AutoSize = True
        Me.lblHotlineNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHotlineNr.Location = New System.Drawing.Point(303, 276)
        Me.lblHotlineNr.Name = "lblHotlineNr"
        Me.lblHotlineNr.Size = New System.Drawing.Size(0, 20)
        Me.lblHotlineNr.TabIndex = 25
        '
        'lblHotline
        '
        Me.lblHotline.AutoSize = True
        Me.lblHotline.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHotline.Location = New System.Drawing.Point(30, 276)
        Me.lblHotline.Name = "lblHotline"
        Me.lblHotline.Size = New System.Drawing.Size(0, 20)
        Me.lblHotline.TabIndex = 26
        '
        'cmdSysinfo
        '
        Me.cmdSysinfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSysinfo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSysinfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSysinfo.Location = New System.Drawing.Point(460, 509)
        Me.cmdSysinfo.Name = "cmdSysinfo"
        Me.cmdSysinfo.Size = New System.Drawing.Size(136, 32)
        Me.cmdSysinfo.TabIndex = 14
        Me.cmdSysinfo.Text = "&Systeminfo"
        Me.cmdSysinfo.UseVisualStyleBackColor = True
        '
        'frmAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(608, 591)
        Me.Controls.Add(Me.lblHotline)
        Me.Controls.Add(Me.lblHotlineNr)
        Me.Controls.Add(Me.lblDisclaimer)
        Me.Controls.Add(Me.cmdLicence)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.lblFaxNr)
        Me.Controls.Add(Me.lblTelefonNr)
        Me.Controls.Add(Me.lblAdresse_Ort)
        Me.Controls.Add(Me.lblAdresse_Str)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdSysinfo)
        Me.Controls.Add(Me.cmdLogbuch)
        Me.Controls.Add(Me.cmdProgrammInfo)
        Me.Controls.Add(Me.lblLinkEMail)
        Me.Controls.Add(Me.lblLinkHomepage)
        Me.Controls.Add(Me.lblEMail)
        Me.Controls.Add(Me.lblBesuchen)
        Me.Controls.Add(Me.lblTelefon)
        Me.Controls.Add(Me.lblTelefax)
        Me.Controls.Add(Me.lblFirmenname)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.lblDatum)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.imgPrgIcon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Info zu ..."
        CType(Me.imgPrgIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents imgPrgIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblDatum As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblFirmenname As System.Windows.Forms.Label
    Friend WithEvents lblTelefax As System.Windows.Forms.Label
    Friend WithEvents lblTelefon As System.Windows.Forms.Label
    Friend WithEvents lblBesuchen As System.Windows.Forms.Label
    Friend WithEvents lblEMail As System.Windows.Forms.Label
    Friend WithEvents lblLinkHomepage As System.Windows.Forms.LinkLabel
    Friend WithEvents lblLinkEMail As System.Windows.Forms.LinkLabel
    Friend WithEvents cmdProgrammInfo As System.Windows.Forms.Button
    Friend WithEvents cmdLogbuch As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lblAdresse_Str As System.Windows.Forms.Label
    Friend WithEvents lblAdresse_Ort As System.Windows.Forms.Label
    Friend WithEvents lblTelefonNr As System.Windows.Forms.Label
    Friend WithEvents lblFaxNr As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdSysinfo As Workshop.WSRtmNet.CommandLink
    Friend WithEvents cmdLicence As System.Windows.Forms.Button
    Friend WithEvents lblDisclaimer As System.Windows.Forms.Label
    Friend WithEvents Tooltip As System.Windows.Forms.ToolTip
    Friend WithEvents lblHotlineNr As System.Windows.Forms.Label
    Friend WithEvents lblHotline As System.Windows.Forms.Label
End Class
