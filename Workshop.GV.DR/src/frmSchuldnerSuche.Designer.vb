<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSchuldnerSuche
#Region "Vom Windows Form-Designer generierter Code"

    ''' <summary>
    ''' Overrides dispose to clean up the component list.
    ''' </summary>

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(disposing As Boolean)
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
        Dim Adresse1 As Workshop.WSRtmNet.Adresse = New Workshop.WSRtmNet.Adresse()
        Dim Bankverbindung1 As Workshop.WSRtmNet.Bankverbindung = New Workshop.WSRtmNet.Bankverbindung()
        Me.tblEinstellungen = New System.Windows.Forms.TableLayoutPanel()
        Me.flowLeft = New Workshop.WSRtmNet.wsFlowLayoutPanel()
        Me.grpDR = New System.Windows.Forms.GroupBox()
        Me.optDR2 = New Workshop.WSRtmNet.wsRadiobutton()
        Me.optDR1 = New Workshop.WSRtmNet.wsRadiobutton()
        Me.txtName = New Workshop.WSRtmNet.Editfield()
        Me.grpJahrgang = New System.Windows.Forms.GroupBox()
        Me.optJahr3 = New Workshop.WSRtmNet.wsRadiobutton()
        Me.optJahr2 = New Workshop.WSRtmNet.wsRadiobutton()
        Me.optJahr1 = New Workshop.WSRtmNet.wsRadiobutton()
        Me.optJahr0 = New Workshop.WSRtmNet.wsRadiobutton()
        Me.txtBis = New Workshop.WSRtmNet.Editfield()
        Me.txtVon = New Workshop.WSRtmNet.Editfield()
        Me.flowRight = New Workshop.WSRtmNet.wsFlowLayoutPanel()
        Me.grpEinstellungen = New System.Windows.Forms.GroupBox()
        Me.panSuche = New System.Windows.Forms.Panel()
        Me.optSuche1 = New Workshop.WSRtmNet.wsRadiobutton()
        Me.optSuche0 = New Workshop.WSRtmNet.wsRadiobutton()
        Me.panUebersicht = New System.Windows.Forms.Panel()
        Me.optUebersicht1 = New Workshop.WSRtmNet.wsRadiobutton()
        Me.optUebersicht0 = New Workshop.WSRtmNet.wsRadiobutton()
        Me.grpEmpfaenger = New System.Windows.Forms.GroupBox()
        Me.wsAdresse = New Workshop.WSRtmNet.wsAdr()
        Me.flowCheckboxen = New Workshop.WSRtmNet.wsFlowLayoutPanel()
        Me.chkOpt0 = New System.Windows.Forms.CheckBox()
        Me.chkOpt1 = New System.Windows.Forms.CheckBox()
        Me.tblOben = New System.Windows.Forms.CheckBox()
        Me.lblInfo = New Workshop.WSRtmNet.wsLabel()
        Me.lView = New System.Windows.Forms.ListView()
        Me.wsDR = New Workshop.GV.wsGVControls.wsDR()
        Me.panContent.SuspendLayout()
        Me.tblEinstellungen.SuspendLayout()
        Me.flowLeft.SuspendLayout()
        Me.grpDR.SuspendLayout()
        Me.grpJahrgang.SuspendLayout()
        Me.flowRight.SuspendLayout()
        Me.grpEinstellungen.SuspendLayout()
        Me.panSuche.SuspendLayout()
        Me.panUebersicht.SuspendLayout()
        Me.grpEmpfaenger.SuspendLayout()
        Me.flowCheckboxen.SuspendLayout()
        Me.SuspendLayout()
        '
        'panContent
        '
        Me.panContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.panContent.Controls.Add(Me.lView)
        Me.panContent.Controls.Add(Me.lblInfo)
        Me.panContent.Controls.Add(Me.flowCheckboxen)
        Me.panContent.Controls.Add(Me.tblEinstellungen)
        Me.panContent.Dock = System.Windows.Forms.DockStyle.None
        Me.panContent.Size = New System.Drawing.Size(716, 401)
        '
        'panButtons
        '
        Me.panButtons.Location = New System.Drawing.Point(0, 435)
        Me.panButtons.Size = New System.Drawing.Size(737, 30)
        '
        'tblEinstellungen
        '
        Me.tblEinstellungen.AutoSize = True
        Me.tblEinstellungen.ColumnCount = 2
        Me.tblEinstellungen.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.18774!))
        Me.tblEinstellungen.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 49.81226!))
        Me.tblEinstellungen.Controls.Add(Me.flowLeft, 0, 0)
        Me.tblEinstellungen.Controls.Add(Me.flowRight, 1, 0)
        Me.tblEinstellungen.Dock = System.Windows.Forms.DockStyle.Top
        Me.tblEinstellungen.Location = New System.Drawing.Point(0, 0)
        Me.tblEinstellungen.Name = "tblEinstellungen"
        Me.tblEinstellungen.RowCount = 1
        Me.tblEinstellungen.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblEinstellungen.Size = New System.Drawing.Size(716, 200)
        Me.tblEinstellungen.TabIndex = 0
        '
        'flowLeft
        '
        Me.flowLeft.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.flowLeft.Controls.Add(Me.grpDR)
        Me.flowLeft.Controls.Add(Me.wsDR)
        Me.flowLeft.Controls.Add(Me.txtName)
        Me.flowLeft.Controls.Add(Me.grpJahrgang)
        Me.flowLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flowLeft.DockAll = System.Windows.Forms.DockStyle.Top
        Me.flowLeft.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flowLeft.Location = New System.Drawing.Point(3, 3)
        Me.flowLeft.Name = "flowLeft"
        Me.flowLeft.Size = New System.Drawing.Size(353, 194)
        Me.flowLeft.TabIndex = 0
        '
        'grpDR
        '
        Me.grpDR.Controls.Add(Me.optDR2)
        Me.grpDR.Controls.Add(Me.optDR1)
        Me.grpDR.Location = New System.Drawing.Point(3, 3)
        Me.grpDR.Name = "grpDR"
        Me.grpDR.Size = New System.Drawing.Size(312, 40)
        Me.grpDR.TabIndex = 0
        Me.grpDR.TabStop = False
        Me.grpDR.Text = "Register"
        '
        'optDR2
        '
        Me.optDR2.AutoSize = True
        Me.optDR2.Checked = True
        Me.optDR2.IndexWert = 0
        Me.optDR2.Location = New System.Drawing.Point(122, 19)
        Me.optDR2.Name = "optDR2"
        Me.optDR2.Size = New System.Drawing.Size(50, 17)
        Me.optDR2.TabIndex = 1
        Me.optDR2.TabStop = True
        Me.optDR2.Text = "DR-&II"
        Me.optDR2.UseVisualStyleBackColor = True
        '
        'optDR1
        '
        Me.optDR1.AutoSize = True
        Me.optDR1.IndexWert = 0
        Me.optDR1.Location = New System.Drawing.Point(6, 19)
        Me.optDR1.Name = "optDR1"
        Me.optDR1.Size = New System.Drawing.Size(47, 17)
        Me.optDR1.TabIndex = 0
        Me.optDR1.Text = "D&R-I"
        Me.optDR1.UseVisualStyleBackColor = True
        '
        'txtName
        '
        Me.txtName.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtName.AutoSelect = False
        Me.txtName.AutoTab = False
        Me.txtName.CalcMode = False
        Me.txtName.Capitals = False
        Me.txtName.Caption = "&Name:"
        Me.txtName.Changed = False
        Me.txtName.ClearOnClick = False
        Me.txtName.CueBanner = Nothing
        Me.txtName.Decimals = 0
        Me.txtName.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtName.InhaltWidth = 139
        Me.txtName.Location = New System.Drawing.Point(2, 74)
        Me.txtName.Margin = New System.Windows.Forms.Padding(2)
        Me.txtName.Max = 0.0R
        Me.txtName.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtName.MaxLength = 0
        Me.txtName.Message = Nothing
        Me.txtName.Min = 0.0R
        Me.txtName.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtName.MsgControl = Nothing
        Me.txtName.Name = "txtName"
        Me.txtName.NoCursorTab = False
        Me.txtName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtName.ReadOnly = False
        Me.txtName.SelLength = 0
        Me.txtName.SelStart = 0
        Me.txtName.ShortcutsEnabled = True
        Me.txtName.ShowUpDown = False
        Me.txtName.Size = New System.Drawing.Size(219, 20)
        Me.txtName.SpecialCR = True
        Me.txtName.TabIndex = 2
        Me.txtName.Text = Nothing
        Me.txtName.TitelAutoSize = False
        Me.txtName.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtName.TitleWidth = 80
        Me.txtName.TooltipText = Nothing
        Me.txtName.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typALLES
        '
        'grpJahrgang
        '
        Me.grpJahrgang.Controls.Add(Me.optJahr3)
        Me.grpJahrgang.Controls.Add(Me.optJahr2)
        Me.grpJahrgang.Controls.Add(Me.optJahr1)
        Me.grpJahrgang.Controls.Add(Me.optJahr0)
        Me.grpJahrgang.Controls.Add(Me.txtBis)
        Me.grpJahrgang.Controls.Add(Me.txtVon)
        Me.grpJahrgang.Location = New System.Drawing.Point(3, 99)
        Me.grpJahrgang.Name = "grpJahrgang"
        Me.grpJahrgang.Size = New System.Drawing.Size(378, 65)
        Me.grpJahrgang.TabIndex = 3
        Me.grpJahrgang.TabStop = False
        Me.grpJahrgang.Text = "Jahrgang"
        '
        'optJahr3
        '
        Me.optJahr3.AutoSize = True
        Me.optJahr3.IndexWert = 3
        Me.optJahr3.Location = New System.Drawing.Point(255, 45)
        Me.optJahr3.Name = "optJahr3"
        Me.optJahr3.Size = New System.Drawing.Size(64, 17)
        Me.optJahr3.TabIndex = 5
        Me.optJahr3.TabStop = True
        Me.optJahr3.Text = "ab 2019"
        Me.optJahr3.UseVisualStyleBackColor = True
        '
        'optJahr2
        '
        Me.optJahr2.AutoSize = True
        Me.optJahr2.IndexWert = 2
        Me.optJahr2.Location = New System.Drawing.Point(185, 45)
        Me.optJahr2.Name = "optJahr2"
        Me.optJahr2.Size = New System.Drawing.Size(64, 17)
        Me.optJahr2.TabIndex = 4
        Me.optJahr2.TabStop = True
        Me.optJahr2.Text = "ab 2019"
        Me.optJahr2.UseVisualStyleBackColor = True
        '
        'optJahr1
        '
        Me.optJahr1.AutoSize = True
        Me.optJahr1.IndexWert = 1
        Me.optJahr1.Location = New System.Drawing.Point(255, 17)
        Me.optJahr1.Name = "optJahr1"
        Me.optJahr1.Size = New System.Drawing.Size(64, 17)
        Me.optJahr1.TabIndex = 3
        Me.optJahr1.TabStop = True
        Me.optJahr1.Text = "ab 2019"
        Me.optJahr1.UseVisualStyleBackColor = True
        '
        'optJahr0
        '
        Me.optJahr0.AutoSize = True
        Me.optJahr0.IndexWert = 0
        Me.optJahr0.Location = New System.Drawing.Point(185, 17)
        Me.optJahr0.Name = "optJahr0"
        Me.optJahr0.Size = New System.Drawing.Size(64, 17)
        Me.optJahr0.TabIndex = 2
        Me.optJahr0.TabStop = True
        Me.optJahr0.Text = "ab 2019"
        Me.optJahr0.UseVisualStyleBackColor = True
        '
        'txtBis
        '
        Me.txtBis.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtBis.AutoSelect = False
        Me.txtBis.AutoTab = False
        Me.txtBis.CalcMode = False
        Me.txtBis.Capitals = False
        Me.txtBis.Caption = "b&is Datum"
        Me.txtBis.Changed = False
        Me.txtBis.ClearOnClick = False
        Me.txtBis.CueBanner = Nothing
        Me.txtBis.Decimals = 0
        Me.txtBis.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtBis.InhaltWidth = 76
        Me.txtBis.Location = New System.Drawing.Point(5, 45)
        Me.txtBis.Max = 0.0R
        Me.txtBis.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtBis.MaxLength = 8
        Me.txtBis.Message = Nothing
        Me.txtBis.Min = 0.0R
        Me.txtBis.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtBis.MsgControl = Nothing
        Me.txtBis.Name = "txtBis"
        Me.txtBis.NoCursorTab = False
        Me.txtBis.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtBis.ReadOnly = False
        Me.txtBis.SelLength = 0
        Me.txtBis.SelStart = 0
        Me.txtBis.ShortcutsEnabled = True
        Me.txtBis.ShowUpDown = False
        Me.txtBis.Size = New System.Drawing.Size(156, 20)
        Me.txtBis.SpecialCR = True
        Me.txtBis.TabIndex = 1
        Me.txtBis.Text = Nothing
        Me.txtBis.TitelAutoSize = False
        Me.txtBis.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBis.TitleWidth = 80
        Me.txtBis.TooltipText = Nothing
        Me.txtBis.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typDATUM
        '
        'txtVon
        '
        Me.txtVon.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtVon.AutoSelect = False
        Me.txtVon.AutoTab = False
        Me.txtVon.CalcMode = False
        Me.txtVon.Capitals = False
        Me.txtVon.Caption = "v&on Datum"
        Me.txtVon.Changed = False
        Me.txtVon.ClearOnClick = False
        Me.txtVon.CueBanner = Nothing
        Me.txtVon.Decimals = 0
        Me.txtVon.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtVon.InhaltWidth = 75
        Me.txtVon.Location = New System.Drawing.Point(6, 19)
        Me.txtVon.Max = 0.0R
        Me.txtVon.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtVon.MaxLength = 8
        Me.txtVon.Message = Nothing
        Me.txtVon.Min = 0.0R
        Me.txtVon.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtVon.MsgControl = Nothing
        Me.txtVon.Name = "txtVon"
        Me.txtVon.NoCursorTab = False
        Me.txtVon.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtVon.ReadOnly = False
        Me.txtVon.SelLength = 0
        Me.txtVon.SelStart = 0
        Me.txtVon.ShortcutsEnabled = True
        Me.txtVon.ShowUpDown = False
        Me.txtVon.Size = New System.Drawing.Size(155, 20)
        Me.txtVon.SpecialCR = True
        Me.txtVon.TabIndex = 0
        Me.txtVon.Text = Nothing
        Me.txtVon.TitelAutoSize = False
        Me.txtVon.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtVon.TitleWidth = 80
        Me.txtVon.TooltipText = Nothing
        Me.txtVon.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typDATUM
        '
        'flowRight
        '
        Me.flowRight.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.flowRight.Controls.Add(Me.grpEinstellungen)
        Me.flowRight.Controls.Add(Me.grpEmpfaenger)
        Me.flowRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flowRight.DockAll = System.Windows.Forms.DockStyle.None
        Me.flowRight.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flowRight.Location = New System.Drawing.Point(362, 3)
        Me.flowRight.Name = "flowRight"
        Me.flowRight.Size = New System.Drawing.Size(351, 194)
        Me.flowRight.TabIndex = 1
        '
        'grpEinstellungen
        '
        Me.grpEinstellungen.Controls.Add(Me.panSuche)
        Me.grpEinstellungen.Controls.Add(Me.panUebersicht)
        Me.grpEinstellungen.Location = New System.Drawing.Point(3, 3)
        Me.grpEinstellungen.Name = "grpEinstellungen"
        Me.grpEinstellungen.Size = New System.Drawing.Size(326, 91)
        Me.grpEinstellungen.TabIndex = 0
        Me.grpEinstellungen.TabStop = False
        Me.grpEinstellungen.Text = "Einstellungen"
        '
        'panSuche
        '
        Me.panSuche.AutoSize = True
        Me.panSuche.Controls.Add(Me.optSuche1)
        Me.panSuche.Controls.Add(Me.optSuche0)
        Me.panSuche.Dock = System.Windows.Forms.DockStyle.Top
        Me.panSuche.Location = New System.Drawing.Point(3, 50)
        Me.panSuche.Name = "panSuche"
        Me.panSuche.Size = New System.Drawing.Size(320, 34)
        Me.panSuche.TabIndex = 1
        '
        'optSuche1
        '
        Me.optSuche1.AutoSize = True
        Me.optSuche1.Dock = System.Windows.Forms.DockStyle.Top
        Me.optSuche1.IndexWert = 1
        Me.optSuche1.Location = New System.Drawing.Point(0, 17)
        Me.optSuche1.Name = "optSuche1"
        Me.optSuche1.Size = New System.Drawing.Size(320, 17)
        Me.optSuche1.TabIndex = 1
        Me.optSuche1.Text = "Suc&he über DR-Nr. (nur DR-II)"
        Me.optSuche1.UseVisualStyleBackColor = True
        '
        'optSuche0
        '
        Me.optSuche0.AutoSize = True
        Me.optSuche0.Checked = True
        Me.optSuche0.Dock = System.Windows.Forms.DockStyle.Top
        Me.optSuche0.IndexWert = 0
        Me.optSuche0.Location = New System.Drawing.Point(0, 0)
        Me.optSuche0.Name = "optSuche0"
        Me.optSuche0.Size = New System.Drawing.Size(320, 17)
        Me.optSuche0.TabIndex = 0
        Me.optSuche0.TabStop = True
        Me.optSuche0.Text = "S&uche über Schuldn.-Name"
        Me.optSuche0.UseVisualStyleBackColor = True
        '
        'panUebersicht
        '
        Me.panUebersicht.AutoSize = True
        Me.panUebersicht.Controls.Add(Me.optUebersicht1)
        Me.panUebersicht.Controls.Add(Me.optUebersicht0)
        Me.panUebersicht.Dock = System.Windows.Forms.DockStyle.Top
        Me.panUebersicht.Location = New System.Drawing.Point(3, 16)
        Me.panUebersicht.Name = "panUebersicht"
        Me.panUebersicht.Size = New System.Drawing.Size(320, 34)
        Me.panUebersicht.TabIndex = 0
        '
        'optUebersicht1
        '
        Me.optUebersicht1.AutoSize = True
        Me.optUebersicht1.Dock = System.Windows.Forms.DockStyle.Top
        Me.optUebersicht1.IndexWert = 1
        Me.optUebersicht1.Location = New System.Drawing.Point(0, 17)
        Me.optUebersicht1.Name = "optUebersicht1"
        Me.optUebersicht1.Size = New System.Drawing.Size(320, 17)
        Me.optUebersicht1.TabIndex = 1
        Me.optUebersicht1.Text = "D&etaillierte Übersicht"
        Me.optUebersicht1.UseVisualStyleBackColor = True
        '
        'optUebersicht0
        '
        Me.optUebersicht0.AutoSize = True
        Me.optUebersicht0.Checked = True
        Me.optUebersicht0.Dock = System.Windows.Forms.DockStyle.Top
        Me.optUebersicht0.IndexWert = 0
        Me.optUebersicht0.Location = New System.Drawing.Point(0, 0)
        Me.optUebersicht0.Name = "optUebersicht0"
        Me.optUebersicht0.Size = New System.Drawing.Size(320, 17)
        Me.optUebersicht0.TabIndex = 0
        Me.optUebersicht0.TabStop = True
        Me.optUebersicht0.Text = "Sc&hnellübersicht"
        Me.optUebersicht0.UseVisualStyleBackColor = True
        '
        'grpEmpfaenger
        '
        Me.grpEmpfaenger.Controls.Add(Me.wsAdresse)
        Me.grpEmpfaenger.Location = New System.Drawing.Point(3, 100)
        Me.grpEmpfaenger.Name = "grpEmpfaenger"
        Me.grpEmpfaenger.Size = New System.Drawing.Size(326, 46)
        Me.grpEmpfaenger.TabIndex = 1
        Me.grpEmpfaenger.TabStop = False
        Me.grpEmpfaenger.Text = "Empfänger"
        Me.grpEmpfaenger.Visible = False
        '
        'wsAdresse
        '
        Adresse1.AdrAnrede = ""
        Adresse1.Anrede = ""
        Adresse1.Az = Nothing
        Adresse1.Bank = ""
        Bankverbindung1.Bank = ""
        Bankverbindung1.BIC = ""
        Bankverbindung1.IBAN = ""
        Adresse1.Bankverbindung = Bankverbindung1
        Adresse1.BIC = ""
        Adresse1.Email = ""
        Adresse1.Fax = ""
        Adresse1.IBAN = ""
        Adresse1.Land = ""
        Adresse1.Mobil = ""
        Adresse1.Nachname = ""
        Adresse1.Name1 = ""
        Adresse1.Name2 = ""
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
        Me.wsAdresse.Adresse = Adresse1
        Me.wsAdresse.AdressTyp = 0
        Me.wsAdresse.AllowExpanding = False
        Me.wsAdresse.AutoSelect = False
        Me.wsAdresse.AutoSize = True
        Me.wsAdresse.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.wsAdresse.AZ = Nothing
        Me.wsAdresse.BankControl = Nothing
        Me.wsAdresse.CaptionAZ = Nothing
        Me.wsAdresse.CaptionName1 = Nothing
        Me.wsAdresse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wsAdresse.Land = ""
        Me.wsAdresse.Location = New System.Drawing.Point(3, 16)
        Me.wsAdresse.Margin = New System.Windows.Forms.Padding(4)
        Me.wsAdresse.MitAdressButton = True
        Me.wsAdresse.MitAktenzeichen = True
        Me.wsAdresse.MitButtons = True
        Me.wsAdresse.MitLand = False
        Me.wsAdresse.MitSuchen = False
        Me.wsAdresse.MitZusatz = False
        Me.wsAdresse.MsgControl = Nothing
        Me.wsAdresse.Name = "wsAdresse"
        Me.wsAdresse.Name1 = ""
        Me.wsAdresse.Name2 = ""
        Me.wsAdresse.PLZOrt = " "
        Me.wsAdresse.Record = Nothing
        Me.wsAdresse.RecordSet = Nothing
        Me.wsAdresse.RecTresor = Nothing
        Me.wsAdresse.SaveType = Workshop.WSRtmNet.wsAdr.eSaveType.sMitSpeichern
        Me.wsAdresse.ShowInfoImages = False
        Me.wsAdresse.Size = New System.Drawing.Size(320, 27)
        Me.wsAdresse.SpecialCR = True
        Me.wsAdresse.Strasse = Nothing
        Me.wsAdresse.SuchMessage = Nothing
        Me.wsAdresse.TabIndex = 0
        Me.wsAdresse.TitelAutosize = False
        Me.wsAdresse.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.wsAdresse.TitleWidth = 100
        Me.wsAdresse.Zusatz = Nothing
        '
        'flowCheckboxen
        '
        Me.flowCheckboxen.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.flowCheckboxen.AutoSize = True
        Me.flowCheckboxen.Controls.Add(Me.chkOpt0)
        Me.flowCheckboxen.Controls.Add(Me.chkOpt1)
        Me.flowCheckboxen.Controls.Add(Me.tblOben)
        Me.flowCheckboxen.Dock = System.Windows.Forms.DockStyle.Top
        Me.flowCheckboxen.DockAll = System.Windows.Forms.DockStyle.None
        Me.flowCheckboxen.Location = New System.Drawing.Point(0, 200)
        Me.flowCheckboxen.Name = "flowCheckboxen"
        Me.flowCheckboxen.Size = New System.Drawing.Size(716, 23)
        Me.flowCheckboxen.TabIndex = 1
        '
        'chkOpt0
        '
        Me.chkOpt0.AutoSize = True
        Me.chkOpt0.Location = New System.Drawing.Point(3, 3)
        Me.chkOpt0.Name = "chkOpt0"
        Me.chkOpt0.Size = New System.Drawing.Size(186, 17)
        Me.chkOpt0.TabIndex = 0
        Me.chkOpt0.Text = "Suche nur in &1. Schuldneradresse"
        Me.chkOpt0.UseVisualStyleBackColor = True
        '
        'chkOpt1
        '
        Me.chkOpt1.AutoSize = True
        Me.chkOpt1.Location = New System.Drawing.Point(195, 3)
        Me.chkOpt1.Name = "chkOpt1"
        Me.chkOpt1.Size = New System.Drawing.Size(114, 17)
        Me.chkOpt1.TabIndex = 1
        Me.chkOpt1.Text = "Älteste A&kte zuerst"
        Me.chkOpt1.UseVisualStyleBackColor = True
        '
        'tblOben
        '
        Me.tblOben.AutoSize = True
        Me.tblOben.Location = New System.Drawing.Point(315, 3)
        Me.tblOben.Name = "tblOben"
        Me.tblOben.Size = New System.Drawing.Size(98, 17)
        Me.tblOben.TabIndex = 2
        Me.tblOben.Text = "N&ur unerledigte"
        Me.tblOben.UseVisualStyleBackColor = True
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblInfo.Location = New System.Drawing.Point(0, 388)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(25, 13)
        Me.lblInfo.TabIndex = 2
        Me.lblInfo.Text = "Info"
        Me.lblInfo.WordWrap = False
        '
        'lView
        '
        Me.lView.CheckBoxes = True
        Me.lView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lView.FullRowSelect = True
        Me.lView.GridLines = True
        Me.lView.HideSelection = False
        Me.lView.Location = New System.Drawing.Point(0, 223)
        Me.lView.Name = "lView"
        Me.lView.Size = New System.Drawing.Size(716, 165)
        Me.lView.TabIndex = 3
        Me.lView.UseCompatibleStateImageBehavior = False
        Me.lView.View = System.Windows.Forms.View.Details
        '
        'wsDR
        '
        Me.wsDR.Akte = Nothing
        Me.wsDR.AutoSize = True
        Me.wsDR.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.wsDR.BackColor = System.Drawing.SystemColors.Control
        Me.wsDR.BisDRNr = Nothing
        Me.wsDR.BtnOKVisible = True
        Me.wsDR.BtnRegisterVisible = False
        Me.wsDR.BtnSuchenVisible = False
        Me.wsDR.Caption = "DR-&Nr."
        Me.wsDR.DRNr = Nothing
        Me.wsDR.DRRegister = Workshop.GVDaten.Enums.eSperren.DR2
        Me.wsDR.DRVisible = False
        Me.wsDR.EmptyMode = False
        Me.wsDR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.wsDR.Jahr = "21"
        Me.wsDR.Location = New System.Drawing.Point(2, 48)
        Me.wsDR.Margin = New System.Windows.Forms.Padding(2)
        Me.wsDR.MsgControl = Nothing
        Me.wsDR.Name = "wsDR"
        Me.wsDR.ReadOnly = False
        Me.wsDR.Size = New System.Drawing.Size(175, 22)
        Me.wsDR.SucheWeiterleiten = False
        Me.wsDR.TabIndex = 1
        Me.wsDR.TitleWidth = 60
        Me.wsDR.Visible = False
        Me.wsDR.VonBisMode = False
        '
        'frmSchuldnerSuche
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "frmSchuldnerSuche"
        Me.Size = New System.Drawing.Size(737, 465)
        Me.panContent.ResumeLayout(False)
        Me.panContent.PerformLayout()
        Me.tblEinstellungen.ResumeLayout(False)
        Me.flowLeft.ResumeLayout(False)
        Me.flowLeft.PerformLayout()
        Me.grpDR.ResumeLayout(False)
        Me.grpDR.PerformLayout()
        Me.grpJahrgang.ResumeLayout(False)
        Me.grpJahrgang.PerformLayout()
        Me.flowRight.ResumeLayout(False)
        Me.grpEinstellungen.ResumeLayout(False)
        Me.grpEinstellungen.PerformLayout()
        Me.panSuche.ResumeLayout(False)
        Me.panSuche.PerformLayout()
        Me.panUebersicht.ResumeLayout(False)
        Me.panUebersicht.PerformLayout()
        Me.grpEmpfaenger.ResumeLayout(False)
        Me.grpEmpfaenger.PerformLayout()
        Me.flowCheckboxen.ResumeLayout(False)
        Me.flowCheckboxen.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents flowCheckboxen As WSRtmNet.wsFlowLayoutPanel
    Friend WithEvents chkOpt0 As CheckBox
    Friend WithEvents chkOpt1 As CheckBox
    Friend WithEvents tblOben As CheckBox

    Friend WithEvents tblEinstellungen As TableLayoutPanel
    Friend WithEvents flowLeft As WSRtmNet.wsFlowLayoutPanel
    Friend WithEvents flowRight As WSRtmNet.wsFlowLayoutPanel
    Friend WithEvents grpDR As GroupBox
    Friend WithEvents grpEinstellungen As GroupBox
    Friend WithEvents grpEmpfaenger As GroupBox
    Friend WithEvents wsDR As GV.wsGVControls.wsDR
    Friend WithEvents txtName As WSRtmNet.Editfield
    Friend WithEvents grpJahrgang As GroupBox
    Friend WithEvents RadioButton4 As RadioButton
    Friend WithEvents RadioButton3 As RadioButton
    Friend WithEvents RadioButton2 As RadioButton
    Friend WithEvents txtBis As WSRtmNet.Editfield
    Friend WithEvents txtVon As WSRtmNet.Editfield
    Friend WithEvents optJahr3 As WSRtmNet.wsRadiobutton
    Friend WithEvents optJahr2 As WSRtmNet.wsRadiobutton
    Friend WithEvents optJahr1 As WSRtmNet.wsRadiobutton
    Friend WithEvents optJahr0 As WSRtmNet.wsRadiobutton
    Friend WithEvents optDR2 As WSRtmNet.wsRadiobutton
    Friend WithEvents optDR1 As WSRtmNet.wsRadiobutton
    Friend WithEvents panUebersicht As Panel
    Friend WithEvents optUebersicht1 As WSRtmNet.wsRadiobutton
    Friend WithEvents optUebersicht0 As WSRtmNet.wsRadiobutton
    Friend WithEvents panSuche As Panel
    Friend WithEvents optSuche1 As WSRtmNet.wsRadiobutton
    Friend WithEvents optSuche0 As WSRtmNet.wsRadiobutton
    Friend WithEvents wsAdresse As WSRtmNet.wsAdr
    Friend WithEvents lblInfo As WSRtmNet.wsLabel
    Friend WithEvents lView As System.Windows.Forms.ListView
End Class
