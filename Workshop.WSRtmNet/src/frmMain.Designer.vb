<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Runtime.InteropServices.ComVisible(False)>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.Menuleiste = New System.Windows.Forms.MenuStrip()
        Me.mnuDatei = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDatei_Neu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDatei_Oeffnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDatei_DateiSchliessen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDatei_Speichern = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDatei_SpeichernUnter = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDatei_Vorschau = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDatei_Drucken = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDatei_Version = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDatei_FensterSchließen = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDatei_Beenden = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFenster = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFenster_Ueberlappend = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFenster_Anordnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFenster_SymboleAnordnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFenster_AlleMinimieren = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFenster_AlleSchliessen = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFenster_Werkzeugleiste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFenster_Statusleiste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFenster_Expressleiste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFenster_Desktop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp_Hilfe = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp_Inhalt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp_Search = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHelp_Videos = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp_Dokumente = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHelp_Service = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp_Service_Fernwartung = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp_Service_Updates = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHelp_Service_Explorer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp_Service_Drucker = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp_Service_Cmd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp_Service_Link = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp_Info = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkshop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkshop_GeladeneForms = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkshop_AktiveControls = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkshop_ErrorPartner = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWorkshop_Test = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkshop_Test_Juergen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkshop_Test_HGT = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkshop_Test_Joerg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkshop_Test_KarlHeinz = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWorkshop_Test_Marco = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.Statusleiste = New System.Windows.Forms.StatusStrip()
        Me.CtMSBackground = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.HintergrundbildÄndernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HintergrundbildNebeneinanderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HintergrundbildAnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.PrintDialog = New System.Windows.Forms.PrintDialog()
        Me.PrintPreviewDialog = New System.Windows.Forms.PrintPreviewDialog()
        Me.panDesktop = New System.Windows.Forms.TableLayoutPanel()
        Me.Toolbar = New Workshop.WSRtmNet.wsToolbar()
        Me.Menuleiste.SuspendLayout()
        Me.CtMSBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'Menuleiste
        '
        Me.Menuleiste.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.Menuleiste.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDatei, Me.mnuFenster, Me.mnuHelp, Me.mnuWorkshop})
        Me.Menuleiste.Location = New System.Drawing.Point(0, 0)
        Me.Menuleiste.Name = "Menuleiste"
        Me.Menuleiste.Size = New System.Drawing.Size(955, 24)
        Me.Menuleiste.TabIndex = 0
        Me.Menuleiste.Text = "Menuleiste"
        '
        'mnuDatei
        '
        Me.mnuDatei.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDatei_Neu, Me.mnuDatei_Oeffnen, Me.mnuDatei_DateiSchliessen, Me.mnuDatei_Speichern, Me.mnuDatei_SpeichernUnter, Me.ToolStripSeparator9, Me.mnuDatei_Vorschau, Me.mnuDatei_Drucken, Me.mnuDatei_Version, Me.toolStripSeparator2, Me.mnuDatei_FensterSchließen, Me.toolStripSeparator3, Me.mnuDatei_Beenden})
        Me.mnuDatei.Name = "mnuDatei"
        Me.mnuDatei.Size = New System.Drawing.Size(46, 20)
        Me.mnuDatei.Tag = "1"
        Me.mnuDatei.Text = "&Datei"
        '
        'mnuDatei_Neu
        '
        Me.mnuDatei_Neu.Enabled = False
        Me.mnuDatei_Neu.Name = "mnuDatei_Neu"
        Me.mnuDatei_Neu.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuDatei_Neu.Size = New System.Drawing.Size(244, 22)
        Me.mnuDatei_Neu.Tag = "11"
        Me.mnuDatei_Neu.Text = "#106"
        Me.mnuDatei_Neu.Visible = False
        '
        'mnuDatei_Oeffnen
        '
        Me.mnuDatei_Oeffnen.Enabled = False
        Me.mnuDatei_Oeffnen.Name = "mnuDatei_Oeffnen"
        Me.mnuDatei_Oeffnen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuDatei_Oeffnen.Size = New System.Drawing.Size(244, 22)
        Me.mnuDatei_Oeffnen.Tag = "12"
        Me.mnuDatei_Oeffnen.Text = "#113...&f"
        Me.mnuDatei_Oeffnen.Visible = False
        '
        'mnuDatei_DateiSchliessen
        '
        Me.mnuDatei_DateiSchliessen.Enabled = False
        Me.mnuDatei_DateiSchliessen.Name = "mnuDatei_DateiSchliessen"
        Me.mnuDatei_DateiSchliessen.Size = New System.Drawing.Size(244, 22)
        Me.mnuDatei_DateiSchliessen.Tag = "13"
        Me.mnuDatei_DateiSchliessen.Text = "#7&c"
        Me.mnuDatei_DateiSchliessen.Visible = False
        '
        'mnuDatei_Speichern
        '
        Me.mnuDatei_Speichern.Enabled = False
        Me.mnuDatei_Speichern.Name = "mnuDatei_Speichern"
        Me.mnuDatei_Speichern.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuDatei_Speichern.Size = New System.Drawing.Size(244, 22)
        Me.mnuDatei_Speichern.Tag = "14"
        Me.mnuDatei_Speichern.Text = "#102"
        Me.mnuDatei_Speichern.Visible = False
        '
        'mnuDatei_SpeichernUnter
        '
        Me.mnuDatei_SpeichernUnter.Enabled = False
        Me.mnuDatei_SpeichernUnter.Name = "mnuDatei_SpeichernUnter"
        Me.mnuDatei_SpeichernUnter.Size = New System.Drawing.Size(244, 22)
        Me.mnuDatei_SpeichernUnter.Tag = "15"
        Me.mnuDatei_SpeichernUnter.Text = "#131"
        Me.mnuDatei_SpeichernUnter.Visible = False
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(241, 6)
        Me.ToolStripSeparator9.Visible = False
        '
        'mnuDatei_Vorschau
        '
        Me.mnuDatei_Vorschau.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuDatei_Vorschau.Name = "mnuDatei_Vorschau"
        Me.mnuDatei_Vorschau.Size = New System.Drawing.Size(244, 22)
        Me.mnuDatei_Vorschau.Tag = "21"
        Me.mnuDatei_Vorschau.Text = "#101"
        '
        'mnuDatei_Drucken
        '
        Me.mnuDatei_Drucken.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuDatei_Drucken.Name = "mnuDatei_Drucken"
        Me.mnuDatei_Drucken.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuDatei_Drucken.Size = New System.Drawing.Size(244, 22)
        Me.mnuDatei_Drucken.Tag = "23"
        Me.mnuDatei_Drucken.Text = "#100"
        '
        'mnuDatei_Version
        '
        Me.mnuDatei_Version.Name = "mnuDatei_Version"
        Me.mnuDatei_Version.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.mnuDatei_Version.Size = New System.Drawing.Size(244, 22)
        Me.mnuDatei_Version.Tag = "25"
        Me.mnuDatei_Version.Text = "&Version"
        '
        'toolStripSeparator2
        '
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        Me.toolStripSeparator2.Size = New System.Drawing.Size(241, 6)
        '
        'mnuDatei_FensterSchließen
        '
        Me.mnuDatei_FensterSchließen.Name = "mnuDatei_FensterSchließen"
        Me.mnuDatei_FensterSchließen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.mnuDatei_FensterSchließen.Size = New System.Drawing.Size(244, 22)
        Me.mnuDatei_FensterSchließen.Tag = "26"
        Me.mnuDatei_FensterSchließen.Text = "Fenster &schließen"
        '
        'toolStripSeparator3
        '
        Me.toolStripSeparator3.Name = "toolStripSeparator3"
        Me.toolStripSeparator3.Size = New System.Drawing.Size(241, 6)
        '
        'mnuDatei_Beenden
        '
        Me.mnuDatei_Beenden.Name = "mnuDatei_Beenden"
        Me.mnuDatei_Beenden.Size = New System.Drawing.Size(244, 22)
        Me.mnuDatei_Beenden.Tag = "29"
        Me.mnuDatei_Beenden.Text = "&Beenden"
        '
        'mnuFenster
        '
        Me.mnuFenster.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFenster_Ueberlappend, Me.mnuFenster_Anordnen, Me.mnuFenster_SymboleAnordnen, Me.mnuFenster_AlleMinimieren, Me.mnuFenster_AlleSchliessen, Me.toolStripSeparator6, Me.mnuFenster_Werkzeugleiste, Me.mnuFenster_Statusleiste, Me.mnuFenster_Expressleiste, Me.mnuFenster_Desktop})
        Me.mnuFenster.Name = "mnuFenster"
        Me.mnuFenster.Size = New System.Drawing.Size(57, 20)
        Me.mnuFenster.Tag = "1"
        Me.mnuFenster.Text = "&Fenster"
        '
        'mnuFenster_Ueberlappend
        '
        Me.mnuFenster_Ueberlappend.Name = "mnuFenster_Ueberlappend"
        Me.mnuFenster_Ueberlappend.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.mnuFenster_Ueberlappend.ShowShortcutKeys = False
        Me.mnuFenster_Ueberlappend.Size = New System.Drawing.Size(174, 22)
        Me.mnuFenster_Ueberlappend.Tag = "71"
        Me.mnuFenster_Ueberlappend.Text = "Ü&berlappend"
        '
        'mnuFenster_Anordnen
        '
        Me.mnuFenster_Anordnen.Name = "mnuFenster_Anordnen"
        Me.mnuFenster_Anordnen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.mnuFenster_Anordnen.ShowShortcutKeys = False
        Me.mnuFenster_Anordnen.Size = New System.Drawing.Size(174, 22)
        Me.mnuFenster_Anordnen.Tag = "72"
        Me.mnuFenster_Anordnen.Text = "&Anordnen"
        '
        'mnuFenster_SymboleAnordnen
        '
        Me.mnuFenster_SymboleAnordnen.Name = "mnuFenster_SymboleAnordnen"
        Me.mnuFenster_SymboleAnordnen.Size = New System.Drawing.Size(174, 22)
        Me.mnuFenster_SymboleAnordnen.Tag = "73"
        Me.mnuFenster_SymboleAnordnen.Text = "&Symbole anordnen"
        '
        'mnuFenster_AlleMinimieren
        '
        Me.mnuFenster_AlleMinimieren.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuFenster_AlleMinimieren.Name = "mnuFenster_AlleMinimieren"
        Me.mnuFenster_AlleMinimieren.ShowShortcutKeys = False
        Me.mnuFenster_AlleMinimieren.Size = New System.Drawing.Size(174, 22)
        Me.mnuFenster_AlleMinimieren.Tag = "74"
        Me.mnuFenster_AlleMinimieren.Text = "Alle &minimieren"
        '
        'mnuFenster_AlleSchliessen
        '
        Me.mnuFenster_AlleSchliessen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuFenster_AlleSchliessen.Name = "mnuFenster_AlleSchliessen"
        Me.mnuFenster_AlleSchliessen.ShortcutKeys = System.Windows.Forms.Keys.None
        Me.mnuFenster_AlleSchliessen.ShowShortcutKeys = False
        Me.mnuFenster_AlleSchliessen.Size = New System.Drawing.Size(174, 22)
        Me.mnuFenster_AlleSchliessen.Tag = "75"
        Me.mnuFenster_AlleSchliessen.Text = "Alle s&chliessen"
        '
        'toolStripSeparator6
        '
        Me.toolStripSeparator6.Name = "toolStripSeparator6"
        Me.toolStripSeparator6.Size = New System.Drawing.Size(171, 6)
        '
        'mnuFenster_Werkzeugleiste
        '
        Me.mnuFenster_Werkzeugleiste.Checked = True
        Me.mnuFenster_Werkzeugleiste.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuFenster_Werkzeugleiste.Name = "mnuFenster_Werkzeugleiste"
        Me.mnuFenster_Werkzeugleiste.Size = New System.Drawing.Size(174, 22)
        Me.mnuFenster_Werkzeugleiste.Tag = "76"
        Me.mnuFenster_Werkzeugleiste.Text = "&Werkzeugleiste"
        '
        'mnuFenster_Statusleiste
        '
        Me.mnuFenster_Statusleiste.Checked = True
        Me.mnuFenster_Statusleiste.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuFenster_Statusleiste.Name = "mnuFenster_Statusleiste"
        Me.mnuFenster_Statusleiste.Size = New System.Drawing.Size(174, 22)
        Me.mnuFenster_Statusleiste.Tag = "77"
        Me.mnuFenster_Statusleiste.Text = "Status&leiste"
        '
        'mnuFenster_Expressleiste
        '
        Me.mnuFenster_Expressleiste.Checked = True
        Me.mnuFenster_Expressleiste.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuFenster_Expressleiste.Name = "mnuFenster_Expressleiste"
        Me.mnuFenster_Expressleiste.Size = New System.Drawing.Size(174, 22)
        Me.mnuFenster_Expressleiste.Tag = "78"
        Me.mnuFenster_Expressleiste.Text = "&Expressleiste"
        '
        'mnuFenster_Desktop
        '
        Me.mnuFenster_Desktop.Name = "mnuFenster_Desktop"
        Me.mnuFenster_Desktop.Size = New System.Drawing.Size(174, 22)
        Me.mnuFenster_Desktop.Tag = "90100"
        Me.mnuFenster_Desktop.Text = "Desktop"
        Me.mnuFenster_Desktop.Visible = False
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelp_Hilfe, Me.mnuHelp_Inhalt, Me.mnuHelp_Search, Me.ToolStripSeparator1, Me.mnuHelp_Videos, Me.mnuHelp_Dokumente, Me.HelpSeparator, Me.mnuHelp_Service, Me.mnuHelp_Info})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(24, 20)
        Me.mnuHelp.Tag = "1"
        Me.mnuHelp.Text = "&?"
        '
        'mnuHelp_Hilfe
        '
        Me.mnuHelp_Hilfe.Name = "mnuHelp_Hilfe"
        Me.mnuHelp_Hilfe.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.mnuHelp_Hilfe.Size = New System.Drawing.Size(231, 22)
        Me.mnuHelp_Hilfe.Tag = "81"
        Me.mnuHelp_Hilfe.Text = "#8"
        '
        'mnuHelp_Inhalt
        '
        Me.mnuHelp_Inhalt.Name = "mnuHelp_Inhalt"
        Me.mnuHelp_Inhalt.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.mnuHelp_Inhalt.Size = New System.Drawing.Size(231, 22)
        Me.mnuHelp_Inhalt.Tag = "82"
        Me.mnuHelp_Inhalt.Text = "I&nhalt"
        '
        'mnuHelp_Search
        '
        Me.mnuHelp_Search.Name = "mnuHelp_Search"
        Me.mnuHelp_Search.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.mnuHelp_Search.Size = New System.Drawing.Size(231, 22)
        Me.mnuHelp_Search.Tag = "80"
        Me.mnuHelp_Search.Text = "&Menüsuche"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(228, 6)
        '
        'mnuHelp_Videos
        '
        Me.mnuHelp_Videos.Name = "mnuHelp_Videos"
        Me.mnuHelp_Videos.Size = New System.Drawing.Size(231, 22)
        Me.mnuHelp_Videos.Tag = "83"
        Me.mnuHelp_Videos.Text = "&Lernvideos"
        Me.mnuHelp_Videos.Visible = False
        '
        'mnuHelp_Dokumente
        '
        Me.mnuHelp_Dokumente.Name = "mnuHelp_Dokumente"
        Me.mnuHelp_Dokumente.Size = New System.Drawing.Size(231, 22)
        Me.mnuHelp_Dokumente.Tag = "86"
        Me.mnuHelp_Dokumente.Text = "&Weitere hilfreiche Dokumente"
        Me.mnuHelp_Dokumente.Visible = False
        '
        'HelpSeparator
        '
        Me.HelpSeparator.Name = "HelpSeparator"
        Me.HelpSeparator.Size = New System.Drawing.Size(228, 6)
        Me.HelpSeparator.Tag = "87"
        Me.HelpSeparator.Visible = False
        '
        'mnuHelp_Service
        '
        Me.mnuHelp_Service.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelp_Service_Fernwartung, Me.mnuHelp_Service_Updates, Me.ToolStripSeparator5, Me.mnuHelp_Service_Explorer, Me.mnuHelp_Service_Drucker, Me.mnuHelp_Service_Cmd, Me.mnuHelp_Service_Link})
        Me.mnuHelp_Service.Name = "mnuHelp_Service"
        Me.mnuHelp_Service.Size = New System.Drawing.Size(231, 22)
        Me.mnuHelp_Service.Tag = "1"
        Me.mnuHelp_Service.Text = "&Service"
        '
        'mnuHelp_Service_Fernwartung
        '
        Me.mnuHelp_Service_Fernwartung.Name = "mnuHelp_Service_Fernwartung"
        Me.mnuHelp_Service_Fernwartung.Size = New System.Drawing.Size(236, 22)
        Me.mnuHelp_Service_Fernwartung.Tag = "66"
        Me.mnuHelp_Service_Fernwartung.Text = "Fernwartung &Musterfirma"
        '
        'mnuHelp_Service_Updates
        '
        Me.mnuHelp_Service_Updates.Name = "mnuHelp_Service_Updates"
        Me.mnuHelp_Service_Updates.Size = New System.Drawing.Size(236, 22)
        Me.mnuHelp_Service_Updates.Tag = "68"
        Me.mnuHelp_Service_Updates.Text = "Programm-&Updates"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(233, 6)
        '
        'mnuHelp_Service_Explorer
        '
        Me.mnuHelp_Service_Explorer.Name = "mnuHelp_Service_Explorer"
        Me.mnuHelp_Service_Explorer.Size = New System.Drawing.Size(236, 22)
        Me.mnuHelp_Service_Explorer.Tag = "61"
        Me.mnuHelp_Service_Explorer.Text = "&Explorer starten"
        '
        'mnuHelp_Service_Drucker
        '
        Me.mnuHelp_Service_Drucker.Name = "mnuHelp_Service_Drucker"
        Me.mnuHelp_Service_Drucker.Size = New System.Drawing.Size(236, 22)
        Me.mnuHelp_Service_Drucker.Tag = "62"
        Me.mnuHelp_Service_Drucker.Text = "&Drucker und Faxgeräte"
        '
        'mnuHelp_Service_Cmd
        '
        Me.mnuHelp_Service_Cmd.Name = "mnuHelp_Service_Cmd"
        Me.mnuHelp_Service_Cmd.Size = New System.Drawing.Size(236, 22)
        Me.mnuHelp_Service_Cmd.Tag = "63"
        Me.mnuHelp_Service_Cmd.Text = "Eingabe&aufforderung"
        '
        'mnuHelp_Service_Link
        '
        Me.mnuHelp_Service_Link.Name = "mnuHelp_Service_Link"
        Me.mnuHelp_Service_Link.Size = New System.Drawing.Size(236, 22)
        Me.mnuHelp_Service_Link.Tag = "64"
        Me.mnuHelp_Service_Link.Text = "&Verknüpfung auf dem Desktop"
        '
        'mnuHelp_Info
        '
        Me.mnuHelp_Info.Name = "mnuHelp_Info"
        Me.mnuHelp_Info.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.mnuHelp_Info.Size = New System.Drawing.Size(231, 22)
        Me.mnuHelp_Info.Tag = "89"
        Me.mnuHelp_Info.Text = "Info"
        '
        'mnuWorkshop
        '
        Me.mnuWorkshop.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWorkshop_GeladeneForms, Me.mnuWorkshop_AktiveControls, Me.mnuWorkshop_ErrorPartner, Me.toolStripSeparator7, Me.mnuWorkshop_Test})
        Me.mnuWorkshop.Name = "mnuWorkshop"
        Me.mnuWorkshop.Size = New System.Drawing.Size(36, 20)
        Me.mnuWorkshop.Tag = "1"
        Me.mnuWorkshop.Text = "&WS"
        '
        'mnuWorkshop_GeladeneForms
        '
        Me.mnuWorkshop_GeladeneForms.Name = "mnuWorkshop_GeladeneForms"
        Me.mnuWorkshop_GeladeneForms.Size = New System.Drawing.Size(211, 22)
        Me.mnuWorkshop_GeladeneForms.Tag = "91"
        Me.mnuWorkshop_GeladeneForms.Text = "Geladene &Forms anzeigen"
        '
        'mnuWorkshop_AktiveControls
        '
        Me.mnuWorkshop_AktiveControls.Name = "mnuWorkshop_AktiveControls"
        Me.mnuWorkshop_AktiveControls.Size = New System.Drawing.Size(211, 22)
        Me.mnuWorkshop_AktiveControls.Tag = "92"
        Me.mnuWorkshop_AktiveControls.Text = "&Controls der aktiven Form"
        '
        'mnuWorkshop_ErrorPartner
        '
        Me.mnuWorkshop_ErrorPartner.Name = "mnuWorkshop_ErrorPartner"
        Me.mnuWorkshop_ErrorPartner.Size = New System.Drawing.Size(211, 22)
        Me.mnuWorkshop_ErrorPartner.Tag = "93"
        Me.mnuWorkshop_ErrorPartner.Text = "&Error-Partner zeigen"
        '
        'toolStripSeparator7
        '
        Me.toolStripSeparator7.Name = "toolStripSeparator7"
        Me.toolStripSeparator7.Size = New System.Drawing.Size(208, 6)
        '
        'mnuWorkshop_Test
        '
        Me.mnuWorkshop_Test.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWorkshop_Test_Juergen, Me.mnuWorkshop_Test_HGT, Me.mnuWorkshop_Test_Joerg, Me.mnuWorkshop_Test_KarlHeinz, Me.mnuWorkshop_Test_Marco})
        Me.mnuWorkshop_Test.Name = "mnuWorkshop_Test"
        Me.mnuWorkshop_Test.Size = New System.Drawing.Size(211, 22)
        Me.mnuWorkshop_Test.Tag = "1"
        Me.mnuWorkshop_Test.Text = "&Test"
        '
        'mnuWorkshop_Test_Juergen
        '
        Me.mnuWorkshop_Test_Juergen.Name = "mnuWorkshop_Test_Juergen"
        Me.mnuWorkshop_Test_Juergen.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.mnuWorkshop_Test_Juergen.Size = New System.Drawing.Size(260, 22)
        Me.mnuWorkshop_Test_Juergen.Tag = "99992"
        Me.mnuWorkshop_Test_Juergen.Text = "&Anton"
        '
        'mnuWorkshop_Test_HGT
        '
        Me.mnuWorkshop_Test_HGT.Name = "mnuWorkshop_Test_HGT"
        Me.mnuWorkshop_Test_HGT.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.F5), System.Windows.Forms.Keys)
        Me.mnuWorkshop_Test_HGT.Size = New System.Drawing.Size(260, 22)
        Me.mnuWorkshop_Test_HGT.Tag = "99990"
        Me.mnuWorkshop_Test_HGT.Text = "&XYZ"
        '
        'mnuWorkshop_Test_Joerg
        '
        Me.mnuWorkshop_Test_Joerg.Name = "mnuWorkshop_Test_Joerg"
        Me.mnuWorkshop_Test_Joerg.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.F6), System.Windows.Forms.Keys)
        Me.mnuWorkshop_Test_Joerg.Size = New System.Drawing.Size(260, 22)
        Me.mnuWorkshop_Test_Joerg.Tag = "99991"
        Me.mnuWorkshop_Test_Joerg.Text = "B&erta"
        '
        'mnuWorkshop_Test_KarlHeinz
        '
        Me.mnuWorkshop_Test_KarlHeinz.Name = "mnuWorkshop_Test_KarlHeinz"
        Me.mnuWorkshop_Test_KarlHeinz.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.F8), System.Windows.Forms.Keys)
        Me.mnuWorkshop_Test_KarlHeinz.Size = New System.Drawing.Size(260, 22)
        Me.mnuWorkshop_Test_KarlHeinz.Tag = "99993"
        Me.mnuWorkshop_Test_KarlHeinz.Text = "&Claus-Dieter"
        '
        'mnuWorkshop_Test_Marco
        '
        Me.mnuWorkshop_Test_Marco.Name = "mnuWorkshop_Test_Marco"
        Me.mnuWorkshop_Test_Marco.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.F9), System.Windows.Forms.Keys)
        Me.mnuWorkshop_Test_Marco.Size = New System.Drawing.Size(260, 22)
        Me.mnuWorkshop_Test_Marco.Tag = "99994"
        Me.mnuWorkshop_Test_Marco.Text = "&Dora"
        '
        'Statusleiste
        '
        Me.Statusleiste.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.Statusleiste.Location = New System.Drawing.Point(0, 679)
        Me.Statusleiste.Name = "Statusleiste"
        Me.Statusleiste.ShowItemToolTips = True
        Me.Statusleiste.Size = New System.Drawing.Size(955, 22)
        Me.Statusleiste.TabIndex = 5
        Me.Statusleiste.Text = "StatusStrip1"
        '
        'CtMSBackground
        '
        Me.CtMSBackground.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CtMSBackground.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HintergrundbildÄndernToolStripMenuItem, Me.ToolStripMenuItem1, Me.HintergrundbildNebeneinanderToolStripMenuItem, Me.HintergrundbildAnToolStripMenuItem})
        Me.CtMSBackground.Name = "CtMSBackground"
        Me.CtMSBackground.Size = New System.Drawing.Size(287, 92)
        '
        'HintergrundbildÄndernToolStripMenuItem
        '
        Me.HintergrundbildÄndernToolStripMenuItem.Enabled = False
        Me.HintergrundbildÄndernToolStripMenuItem.Name = "HintergrundbildÄndernToolStripMenuItem"
        Me.HintergrundbildÄndernToolStripMenuItem.Size = New System.Drawing.Size(286, 22)
        Me.HintergrundbildÄndernToolStripMenuItem.Text = "Hintergrundbild ändern"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Enabled = False
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(286, 22)
        Me.ToolStripMenuItem1.Text = "Hintergrundbild zentrieren"
        '
        'HintergrundbildNebeneinanderToolStripMenuItem
        '
        Me.HintergrundbildNebeneinanderToolStripMenuItem.Enabled = False
        Me.HintergrundbildNebeneinanderToolStripMenuItem.Name = "HintergrundbildNebeneinanderToolStripMenuItem"
        Me.HintergrundbildNebeneinanderToolStripMenuItem.Size = New System.Drawing.Size(286, 22)
        Me.HintergrundbildNebeneinanderToolStripMenuItem.Text = "Hintergrundbild nebeneinander"
        '
        'HintergrundbildAnToolStripMenuItem
        '
        Me.HintergrundbildAnToolStripMenuItem.Enabled = False
        Me.HintergrundbildAnToolStripMenuItem.Name = "HintergrundbildAnToolStripMenuItem"
        Me.HintergrundbildAnToolStripMenuItem.Size = New System.Drawing.Size(286, 22)
        Me.HintergrundbildAnToolStripMenuItem.Text = "Hintergrundbild an Bildschrim anpassen"
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog"
        '
        'PrintDialog
        '
        Me.PrintDialog.UseEXDialog = True
        '
        'PrintPreviewDialog
        '
        Me.PrintPreviewDialog.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog.Enabled = True
        Me.PrintPreviewDialog.Icon = My.Resources.PrintPreview
        Me.PrintPreviewDialog.Name = "PrintPreviewDialog"
        Me.PrintPreviewDialog.Visible = False
        '
        'panDesktop
        '
        Me.panDesktop.ColumnCount = 1
        Me.panDesktop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.panDesktop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.panDesktop.Dock = System.Windows.Forms.DockStyle.Left
        Me.panDesktop.Location = New System.Drawing.Point(0, 49)
        Me.panDesktop.Name = "panDesktop"
        Me.panDesktop.RowCount = 1
        Me.panDesktop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.panDesktop.Size = New System.Drawing.Size(150, 630)
        Me.panDesktop.TabIndex = 9
        Me.panDesktop.Visible = False
        '
        'Toolbar
        '
        Me.Toolbar.AllowDesignChange = True
        Me.Toolbar.AutoSize = True
        Me.Toolbar.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Toolbar.BackColor = System.Drawing.SystemColors.Control
        Me.Toolbar.BackgroundColor = -2147483633
        Me.Toolbar.Dock = System.Windows.Forms.DockStyle.Top
        Me.Toolbar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Toolbar.ForegroundColor = -2147483630
        Me.Toolbar.IconSize = Workshop.WSRtmNet.wsIcons.eIconSizes.X32
        Me.Toolbar.InsideVB6 = False
        Me.Toolbar.Location = New System.Drawing.Point(0, 24)
        Me.Toolbar.Margin = New System.Windows.Forms.Padding(4)
        Me.Toolbar.MinimumSize = New System.Drawing.Size(245, 25)
        Me.Toolbar.Name = "Toolbar"
        Me.Toolbar.Size = New System.Drawing.Size(955, 25)
        Me.Toolbar.TabIndex = 3
        Me.Toolbar.UseDoubleClickIconSize = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(955, 701)
        Me.Controls.Add(Me.panDesktop)
        Me.Controls.Add(Me.Statusleiste)
        Me.Controls.Add(Me.Toolbar)
        Me.Controls.Add(Me.Menuleiste)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.Menuleiste
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Muster"
        Me.Menuleiste.ResumeLayout(False)
        Me.Menuleiste.PerformLayout()
        Me.CtMSBackground.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Menuleiste As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolTips As System.Windows.Forms.ToolTip
    Friend WithEvents mnuDatei As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFenster As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFenster_Ueberlappend As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFenster_Anordnen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFenster_AlleMinimieren As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFenster_AlleSchliessen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFenster_Werkzeugleiste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp_Hilfe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp_Inhalt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkshop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkshop_GeladeneForms As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkshop_AktiveControls As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkshop_ErrorPartner As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuWorkshop_Test As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFenster_Statusleiste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFenster_Expressleiste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFenster_SymboleAnordnen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp_Service As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp_Service_Explorer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp_Service_Drucker As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp_Service_Cmd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp_Service_Link As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp_Info As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkshop_Test_HGT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkshop_Test_Joerg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkshop_Test_Juergen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkshop_Test_KarlHeinz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWorkshop_Test_Marco As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Statusleiste As System.Windows.Forms.StatusStrip
    Friend WithEvents CtMSBackground As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents HintergrundbildÄndernToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp_Videos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp_Dokumente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HintergrundbildNebeneinanderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HintergrundbildAnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PrintDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintPreviewDialog As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents mnuDatei_Oeffnen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDatei_DateiSchliessen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDatei_Speichern As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDatei_SpeichernUnter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDatei_Vorschau As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDatei_Drucken As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDatei_Version As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDatei_FensterSchließen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDatei_Beenden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDatei_Neu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHelp_Service_Fernwartung As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp_Service_Updates As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents panDesktop As TableLayoutPanel
    Friend WithEvents mnuFenster_Desktop As ToolStripMenuItem
    Friend WithEvents Toolbar As wsToolbar
    Friend WithEvents mnuHelp_Search As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
End Class
