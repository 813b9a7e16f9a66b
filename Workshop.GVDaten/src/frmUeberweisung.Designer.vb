<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmUeberweisung
    Inherits WSRtmNet.WSForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim Bankverbindung1 As WSRtmNet.Bankverbindung = New WSRtmNet.Bankverbindung()
        Dim Adresse1 As WSRtmNet.Adresse = New WSRtmNet.Adresse()
        Dim Bankverbindung2 As WSRtmNet.Bankverbindung = New WSRtmNet.Bankverbindung()
        Me.txtDRNr = New WSRtmNet.Editfield()
        Me.lblHinweis = New System.Windows.Forms.Label()
        Me.chkErsatzbeleg = New System.Windows.Forms.CheckBox()
        Me.txtVermerk = New WSRtmNet.Editfield()
        Me.frKBII = New System.Windows.Forms.Panel()
        Me.txtBetrag = New WSRtmNet.Editfield()
        Me.txtKBNr = New WSRtmNet.Editfield()
        Me.wsBank = New WSRtmNet.wsBank()
        Me.wsAdr = New WSRtmNet.wsAdr()
        Me.tblAdresse = New System.Windows.Forms.TableLayoutPanel()
        Me.panContent.SuspendLayout()
        Me.frKBII.SuspendLayout()
        Me.tblAdresse.SuspendLayout()
        Me.SuspendLayout()
        '
        'panButtons
        '
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Right
        Me.panButtons.Location = New System.Drawing.Point(526, 0)
        Me.panButtons.Size = New System.Drawing.Size(88, 450)
        '
        'panContent
        '
        Me.panContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.panContent.Controls.Add(Me.tblAdresse)
        Me.panContent.Controls.Add(Me.frKBII)
        Me.panContent.Controls.Add(Me.txtVermerk)
        Me.panContent.Controls.Add(Me.chkErsatzbeleg)
        Me.panContent.Controls.Add(Me.lblHinweis)
        Me.panContent.Controls.Add(Me.txtDRNr)
        Me.panContent.Dock = System.Windows.Forms.DockStyle.None
        Me.panContent.Size = New System.Drawing.Size(526, 450)
        '
        'txtDRNr
        '
        Me.txtDRNr.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtDRNr.AutoSelect = False
        Me.txtDRNr.AutoTab = False
        Me.txtDRNr.CalcMode = False
        Me.txtDRNr.Capitals = False
        Me.txtDRNr.Caption = "DR-Nr."
        Me.txtDRNr.Changed = False
        Me.txtDRNr.ClearOnClick = False
        Me.txtDRNr.CueBanner = Nothing
        Me.txtDRNr.Decimals = 0
        Me.txtDRNr.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtDRNr.InhaltWidth = 96
        Me.txtDRNr.Location = New System.Drawing.Point(0, 16)
        Me.txtDRNr.Max = 0R
        Me.txtDRNr.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtDRNr.MaxLength = 0
        Me.txtDRNr.Message = Nothing
        Me.txtDRNr.Min = 0R
        Me.txtDRNr.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtDRNr.MsgControl = Nothing
        Me.txtDRNr.Name = "txtDRNr"
        Me.txtDRNr.NoCursorTab = False
        Me.txtDRNr.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtDRNr.ReadOnly = True
        Me.txtDRNr.SelLength = 0
        Me.txtDRNr.SelStart = 0
        Me.txtDRNr.ShortcutsEnabled = True
        Me.txtDRNr.ShowUpDown = False
        Me.txtDRNr.Size = New System.Drawing.Size(176, 20)
        Me.txtDRNr.SpecialCR = True
        Me.txtDRNr.TabIndex = 8
        Me.txtDRNr.TabStop = False
        Me.txtDRNr.Text = Nothing
        Me.txtDRNr.TitelAutoSize = False
        Me.txtDRNr.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDRNr.TitleWidth = 80
        Me.txtDRNr.TooltipText = Nothing
        Me.txtDRNr.Typ = Global.Workshop.WSRtmNet.eEditfieldTypen.typALLES
        '
        'lblHinweis
        '
        Me.lblHinweis.AutoSize = True
        Me.lblHinweis.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHinweis.Location = New System.Drawing.Point(0, 0)
        Me.lblHinweis.Name = "lblHinweis"
        Me.lblHinweis.Size = New System.Drawing.Size(54, 13)
        Me.lblHinweis.TabIndex = 9
        Me.lblHinweis.Text = "lblHinweis"
        '
        'chkErsatzbeleg
        '
        Me.chkErsatzbeleg.AutoSize = True
        Me.chkErsatzbeleg.Location = New System.Drawing.Point(6, 249)
        Me.chkErsatzbeleg.Name = "chkErsatzbeleg"
        Me.chkErsatzbeleg.Size = New System.Drawing.Size(123, 17)
        Me.chkErsatzbeleg.TabIndex = 2
        Me.chkErsatzbeleg.Text = "Ersatz&beleg drucken"
        Me.chkErsatzbeleg.UseVisualStyleBackColor = True
        '
        'txtVermerk
        '
        Me.txtVermerk.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtVermerk.AutoSelect = False
        Me.txtVermerk.AutoTab = False
        Me.txtVermerk.CalcMode = False
        Me.txtVermerk.Capitals = False
        Me.txtVermerk.Caption = "&Vermerke"
        Me.txtVermerk.Changed = False
        Me.txtVermerk.ClearOnClick = False
        Me.txtVermerk.CueBanner = Nothing
        Me.txtVermerk.Decimals = 0
        Me.txtVermerk.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtVermerk.InhaltWidth = 80
        Me.txtVermerk.Location = New System.Drawing.Point(6, 333)
        Me.txtVermerk.Max = 0R
        Me.txtVermerk.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtVermerk.MaxLength = 0
        Me.txtVermerk.Message = Nothing
        Me.txtVermerk.Min = 0R
        Me.txtVermerk.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtVermerk.MsgControl = Nothing
        Me.txtVermerk.Name = "txtVermerk"
        Me.txtVermerk.NoCursorTab = False
        Me.txtVermerk.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtVermerk.ReadOnly = False
        Me.txtVermerk.SelLength = 0
        Me.txtVermerk.SelStart = 0
        Me.txtVermerk.ShortcutsEnabled = True
        Me.txtVermerk.ShowUpDown = False
        Me.txtVermerk.Size = New System.Drawing.Size(160, 20)
        Me.txtVermerk.SpecialCR = True
        Me.txtVermerk.TabIndex = 5
        Me.txtVermerk.Text = Nothing
        Me.txtVermerk.TitelAutoSize = False
        Me.txtVermerk.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtVermerk.TitleWidth = 80
        Me.txtVermerk.TooltipText = Nothing
        Me.txtVermerk.Typ = Global.Workshop.WSRtmNet.eEditfieldTypen.typALLES
        '
        'frKBII
        '
        Me.frKBII.Controls.Add(Me.txtBetrag)
        Me.frKBII.Controls.Add(Me.txtKBNr)
        Me.frKBII.Enabled = False
        Me.frKBII.Location = New System.Drawing.Point(3, 272)
        Me.frKBII.Name = "frKBII"
        Me.frKBII.Size = New System.Drawing.Size(330, 55)
        Me.frKBII.TabIndex = 10
        '
        'txtBetrag
        '
        Me.txtBetrag.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtBetrag.AutoSelect = False
        Me.txtBetrag.AutoTab = False
        Me.txtBetrag.CalcMode = False
        Me.txtBetrag.Capitals = False
        Me.txtBetrag.Caption = "&Betrag"
        Me.txtBetrag.Changed = False
        Me.txtBetrag.ClearOnClick = False
        Me.txtBetrag.CueBanner = Nothing
        Me.txtBetrag.Decimals = 2
        Me.txtBetrag.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtBetrag.InhaltWidth = 112
        Me.txtBetrag.Location = New System.Drawing.Point(-1, 30)
        Me.txtBetrag.Max = 0R
        Me.txtBetrag.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtBetrag.MaxLength = 9
        Me.txtBetrag.Message = Nothing
        Me.txtBetrag.Min = 0R
        Me.txtBetrag.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtBetrag.MsgControl = Nothing
        Me.txtBetrag.Name = "txtBetrag"
        Me.txtBetrag.NoCursorTab = False
        Me.txtBetrag.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtBetrag.ReadOnly = True
        Me.txtBetrag.SelLength = 0
        Me.txtBetrag.SelStart = 0
        Me.txtBetrag.ShortcutsEnabled = True
        Me.txtBetrag.ShowUpDown = False
        Me.txtBetrag.Size = New System.Drawing.Size(192, 20)
        Me.txtBetrag.SpecialCR = True
        Me.txtBetrag.TabIndex = 6
        Me.txtBetrag.Text = Nothing
        Me.txtBetrag.TitelAutoSize = False
        Me.txtBetrag.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBetrag.TitleWidth = 80
        Me.txtBetrag.TooltipText = Nothing
        Me.txtBetrag.Typ = Global.Workshop.WSRtmNet.eEditfieldTypen.typWERT
        '
        'txtKBNr
        '
        Me.txtKBNr.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtKBNr.AutoSelect = False
        Me.txtKBNr.AutoTab = False
        Me.txtKBNr.CalcMode = False
        Me.txtKBNr.Capitals = False
        Me.txtKBNr.Caption = "KB-&II Nr."
        Me.txtKBNr.Changed = False
        Me.txtKBNr.ClearOnClick = False
        Me.txtKBNr.CueBanner = Nothing
        Me.txtKBNr.Decimals = 0
        Me.txtKBNr.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtKBNr.InhaltWidth = 116
        Me.txtKBNr.Location = New System.Drawing.Point(-5, 4)
        Me.txtKBNr.Max = 0R
        Me.txtKBNr.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtKBNr.MaxLength = 5
        Me.txtKBNr.Message = Nothing
        Me.txtKBNr.Min = 0R
        Me.txtKBNr.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtKBNr.MsgControl = Nothing
        Me.txtKBNr.Name = "txtKBNr"
        Me.txtKBNr.NoCursorTab = False
        Me.txtKBNr.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtKBNr.ReadOnly = True
        Me.txtKBNr.SelLength = 0
        Me.txtKBNr.SelStart = 0
        Me.txtKBNr.ShortcutsEnabled = True
        Me.txtKBNr.ShowUpDown = False
        Me.txtKBNr.Size = New System.Drawing.Size(196, 20)
        Me.txtKBNr.SpecialCR = True
        Me.txtKBNr.TabIndex = 5
        Me.txtKBNr.Text = Nothing
        Me.txtKBNr.TitelAutoSize = False
        Me.txtKBNr.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKBNr.TitleWidth = 80
        Me.txtKBNr.TooltipText = Nothing
        Me.txtKBNr.Typ = Global.Workshop.WSRtmNet.eEditfieldTypen.typZIFFERN
        '
        'wsBank
        '
        Me.wsBank.AdressControl = Nothing
        Me.wsBank.AutoSize = True
        Me.wsBank.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.wsBank.Bank = Nothing
        Bankverbindung1.Bank = Nothing
        Bankverbindung1.BIC = ""
        Bankverbindung1.IBAN = Nothing
        Me.wsBank.Bankverbindung = Bankverbindung1
        Me.wsBank.BIC = ""
        Me.wsBank.IBAN = Nothing
        Me.wsBank.Location = New System.Drawing.Point(3, 132)
        Me.wsBank.Name = "wsBank"
        Me.wsBank.Size = New System.Drawing.Size(320, 68)
        Me.wsBank.TabIndex = 1
        Me.wsBank.TitelAutosize = False
        Me.wsBank.TitleWidth = 80
        '
        'wsAdr
        '
        Adresse1.AdrAnrede = ""
        Adresse1.Anrede = ""
        Adresse1.Az = Nothing
        Adresse1.Bank = ""
        Bankverbindung2.Bank = ""
        Bankverbindung2.BIC = ""
        Bankverbindung2.IBAN = ""
        Adresse1.Bankverbindung = Bankverbindung2
        Adresse1.BIC = ""
        Adresse1.Email = ""
        Adresse1.Fax = ""
        Adresse1.IBAN = ""
        Adresse1.Land = ""
        Adresse1.Mobil = ""
        Adresse1.Nachname = ""
        Adresse1.Name1 = Nothing
        Adresse1.Name2 = Nothing
        Adresse1.Ort = ""
        Adresse1.OSCI = ""
        Adresse1.Parent = Nothing
        Adresse1.PLZ = ""
        Adresse1.PLZOrt = " "
        Adresse1.Strasse = Nothing
        Adresse1.Telefon = ""
        Adresse1.Telefon_Geschaeftlich = ""
        Adresse1.Titel = ""
        Adresse1.Vorname = ""
        Adresse1.Zusatz = Nothing
        Adresse1.Zusatz2 = ""
        Me.wsAdr.Adresse = Adresse1
        Me.wsAdr.AdressTyp = CType(0, Long)
        Me.wsAdr.AllowExpanding = False
        Me.wsAdr.AutoSelect = False
        Me.wsAdr.AutoSize = True
        Me.wsAdr.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.wsAdr.AZ = Nothing
        Me.wsAdr.BankControl = Nothing
        Me.wsAdr.CaptionAZ = "A&Z"
        Me.wsAdr.CaptionName1 = "Name &1"
        Me.wsAdr.Land = ""
        Me.wsAdr.Location = New System.Drawing.Point(3, 3)
        Me.wsAdr.MitAdressButton = False
        Me.wsAdr.MitAktenzeichen = True
        Me.wsAdr.MitButtons = True
        Me.wsAdr.MitLand = False
        Me.wsAdr.MitSuchen = True
        Me.wsAdr.MitZusatz = False
        Me.wsAdr.MsgControl = Nothing
        Me.wsAdr.Name = "wsAdr"
        Me.wsAdr.Name1 = Nothing
        Me.wsAdr.Name2 = Nothing
        Me.wsAdr.PLZOrt = " "
        Me.wsAdr.Record = Nothing
        Me.wsAdr.RecordSet = Nothing
        Me.wsAdr.RecTresor = Nothing
        Me.wsAdr.SaveType = WSRtmNet.wsAdr.eSaveType.sMitSpeichern
        Me.wsAdr.ShowInfoImages = False
        Me.wsAdr.Size = New System.Drawing.Size(404, 123)
        Me.wsAdr.SpecialCR = True
        Me.wsAdr.Strasse = Nothing
        Me.wsAdr.SuchMessage = "Suche im Register"
        Me.wsAdr.TabIndex = 11
        Me.wsAdr.TitelAutosize = False
        Me.wsAdr.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.wsAdr.TitleWidth = 100
        Me.wsAdr.Zusatz = Nothing
        '
        'tblAdresse
        '
        Me.tblAdresse.AutoSize = True
        Me.tblAdresse.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblAdresse.ColumnCount = 1
        Me.tblAdresse.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblAdresse.Controls.Add(Me.wsBank, 0, 1)
        Me.tblAdresse.Controls.Add(Me.wsAdr, 0, 0)
        Me.tblAdresse.Location = New System.Drawing.Point(3, 42)
        Me.tblAdresse.Name = "tblAdresse"
        Me.tblAdresse.RowCount = 2
        Me.tblAdresse.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblAdresse.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblAdresse.Size = New System.Drawing.Size(410, 205)
        Me.tblAdresse.TabIndex = 12
        '
        'frmUeberweisung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ButtonsRight = True
        Me.ClientSize = New System.Drawing.Size(614, 450)
        Me.Name = "frmUeberweisung"
        Me.Text = "Überweisung"
        Me.panContent.ResumeLayout(False)
        Me.panContent.PerformLayout()
        Me.frKBII.ResumeLayout(False)
        Me.tblAdresse.ResumeLayout(False)
        Me.tblAdresse.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblHinweis As Label
    Friend WithEvents txtDRNr As WSRtmNet.Editfield
    Friend WithEvents wsBank As WSRtmNet.wsBank
    Friend WithEvents txtVermerk As WSRtmNet.Editfield
    Friend WithEvents chkErsatzbeleg As CheckBox
    Friend WithEvents frKBII As Panel
    Friend WithEvents txtBetrag As WSRtmNet.Editfield
    Friend WithEvents txtKBNr As WSRtmNet.Editfield
    Friend WithEvents wsAdr As WSRtmNet.wsAdr
    Friend WithEvents tblAdresse As TableLayoutPanel
End Class
