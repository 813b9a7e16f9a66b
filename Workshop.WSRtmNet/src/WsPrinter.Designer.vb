<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WsPrinter
    Inherits Workshop.WSRtmNet.WsUserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.txtAnzahlDrucke = New Workshop.WSRtmNet.Editfield()
        Me.cbDuplex = New System.Windows.Forms.CheckBox()
        Me.cbPDFPrint = New System.Windows.Forms.CheckBox()
        Me.SplitContainer = New System.Windows.Forms.SplitContainer()
        Me.lstPrinters = New System.Windows.Forms.ListBox()
        Me.lstPrinterTrays = New System.Windows.Forms.ListBox()
        Me.FlowLayoutPanel1.SuspendLayout()
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer.Panel1.SuspendLayout()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.Controls.Add(Me.txtAnzahlDrucke)
        Me.FlowLayoutPanel1.Controls.Add(Me.cbDuplex)
        Me.FlowLayoutPanel1.Controls.Add(Me.cbPDFPrint)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 66)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(394, 24)
        Me.FlowLayoutPanel1.TabIndex = 3
        '
        'txtAnzahlDrucke
        '
        Me.txtAnzahlDrucke.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtAnzahlDrucke.AutoSelect = False
        Me.txtAnzahlDrucke.AutoSize = True
        Me.txtAnzahlDrucke.AutoTab = False
        Me.txtAnzahlDrucke.CalcMode = False
        Me.txtAnzahlDrucke.Capitals = False
        Me.txtAnzahlDrucke.Caption = "Anzahl Drucke"
        Me.txtAnzahlDrucke.Changed = False
        Me.txtAnzahlDrucke.ClearOnClick = False
        Me.txtAnzahlDrucke.CueBanner = Nothing
        Me.txtAnzahlDrucke.Decimals = 0
        Me.txtAnzahlDrucke.InhaltAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtAnzahlDrucke.InhaltWidth = 43
        Me.txtAnzahlDrucke.Location = New System.Drawing.Point(2, 2)
        Me.txtAnzahlDrucke.Margin = New System.Windows.Forms.Padding(2)
        Me.txtAnzahlDrucke.Max = 99.0R
        Me.txtAnzahlDrucke.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtAnzahlDrucke.MaxLength = 2
        Me.txtAnzahlDrucke.Message = Nothing
        Me.txtAnzahlDrucke.Min = 1.0R
        Me.txtAnzahlDrucke.MinimumSize = New System.Drawing.Size(0, 20)
        Me.txtAnzahlDrucke.MsgControl = Nothing
        Me.txtAnzahlDrucke.Name = "txtAnzahlDrucke"
        Me.txtAnzahlDrucke.NoCursorTab = False
        Me.txtAnzahlDrucke.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtAnzahlDrucke.ReadOnly = False
        Me.txtAnzahlDrucke.SelLength = 0
        Me.txtAnzahlDrucke.SelStart = 0
        Me.txtAnzahlDrucke.ShortcutsEnabled = True
        Me.txtAnzahlDrucke.ShowUpDown = True
        Me.txtAnzahlDrucke.Size = New System.Drawing.Size(123, 20)
        Me.txtAnzahlDrucke.SpecialCR = True
        Me.txtAnzahlDrucke.TabIndex = 11
        Me.txtAnzahlDrucke.Text = "1"
        Me.txtAnzahlDrucke.TitelAutoSize = True
        Me.txtAnzahlDrucke.TitleAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtAnzahlDrucke.TitleWidth = 80
        Me.txtAnzahlDrucke.TooltipText = "Anzahl der Drucke"
        Me.txtAnzahlDrucke.Typ = Workshop.WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN
        '
        'cbDuplex
        '
        Me.cbDuplex.AutoSize = True
        Me.cbDuplex.Location = New System.Drawing.Point(127, 2)
        Me.cbDuplex.Margin = New System.Windows.Forms.Padding(0, 2, 2, 2)
        Me.cbDuplex.Name = "cbDuplex"
        Me.cbDuplex.Size = New System.Drawing.Size(59, 17)
        Me.cbDuplex.TabIndex = 12
        Me.cbDuplex.Text = "Duplex"
        Me.cbDuplex.UseVisualStyleBackColor = True
        '
        'cbPDFPrint
        '
        Me.cbPDFPrint.AutoSize = True
        Me.cbPDFPrint.Location = New System.Drawing.Point(190, 2)
        Me.cbPDFPrint.Margin = New System.Windows.Forms.Padding(2)
        Me.cbPDFPrint.Name = "cbPDFPrint"
        Me.cbPDFPrint.Size = New System.Drawing.Size(113, 17)
        Me.cbPDFPrint.TabIndex = 13
        Me.cbPDFPrint.Text = "Als PDF speichern"
        Me.cbPDFPrint.UseVisualStyleBackColor = True
        '
        'SplitContainer
        '
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer.MinimumSize = New System.Drawing.Size(1, 1)
        Me.SplitContainer.Name = "SplitContainer"
        '
        'SplitContainer.Panel1
        '
        Me.SplitContainer.Panel1.Controls.Add(Me.lstPrinters)
        '
        'SplitContainer.Panel2
        '
        Me.SplitContainer.Panel2.Controls.Add(Me.lstPrinterTrays)
        Me.SplitContainer.Size = New System.Drawing.Size(394, 66)
        Me.SplitContainer.SplitterDistance = 139
        Me.SplitContainer.SplitterWidth = 3
        Me.SplitContainer.TabIndex = 4
        Me.SplitContainer.TabStop = False
        '
        'lstPrinters
        '
        Me.lstPrinters.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstPrinters.FormattingEnabled = True
        Me.lstPrinters.IntegralHeight = False
        Me.lstPrinters.Location = New System.Drawing.Point(0, 0)
        Me.lstPrinters.Name = "lbPrinters"
        Me.lstPrinters.Size = New System.Drawing.Size(139, 66)
        Me.lstPrinters.TabIndex = 0
        '
        'lstPrinterTrays
        '
        Me.lstPrinterTrays.BackColor = System.Drawing.SystemColors.Window
        Me.lstPrinterTrays.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstPrinterTrays.FormattingEnabled = True
        Me.lstPrinterTrays.IntegralHeight = False
        Me.lstPrinterTrays.Location = New System.Drawing.Point(0, 0)
        Me.lstPrinterTrays.Name = "lbPrinterTrays"
        Me.lstPrinterTrays.Size = New System.Drawing.Size(252, 66)
        Me.lstPrinterTrays.TabIndex = 0
        '
        'WsPrinter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Name = "WsPrinter"
        Me.Size = New System.Drawing.Size(394, 90)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents SplitContainer As SplitContainer
    Friend WithEvents lstPrinters As ListBox
    Friend WithEvents lstPrinterTrays As ListBox
    Friend WithEvents txtAnzahlDrucke As Editfield
    Friend WithEvents cbDuplex As CheckBox
    Friend WithEvents cbPDFPrint As CheckBox
End Class
