<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmEB2Overview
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
        Me.lblInfo = New WSRtmNet.wsRTF()
        Me.lblAbschnittB = New WSRtmNet.wsLabel()
        Me.lstView = New System.Windows.Forms.ListView()
        Me.panContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'panButtons
        '
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Right
        Me.panButtons.Location = New System.Drawing.Point(712, 0)
        Me.panButtons.Size = New System.Drawing.Size(88, 428)
        '
        'panContent
        '
        Me.panContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.panContent.AutoSize = True
        Me.panContent.Controls.Add(Me.lstView)
        Me.panContent.Controls.Add(Me.lblInfo)
        Me.panContent.Controls.Add(Me.lblAbschnittB)
        Me.panContent.Dock = System.Windows.Forms.DockStyle.None
        Me.panContent.Size = New System.Drawing.Size(712, 428)
        '
        'lblInfo
        '
        Me.lblInfo.IsRTF = True
        Me.lblInfo.Location = New System.Drawing.Point(35, 27)
        Me.lblInfo.MaxLength = 2147483647
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Options = CType(66, WSRtmNet.Declarations.eBigEdit)
        Me.lblInfo.Position = 0
        Me.lblInfo.ReadOnly = False
        Me.lblInfo.RTF = "{\rtf1\ansi\ansicpg1252\deff0\nouicompat\deflang1031{\fonttbl{\f0\fnil\fcharset0 Mi" &
    "crosoft Sans Serif;}}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) &
    "{\*\generator Riched20 10.0.18362}\viewkind4\uc1 " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) &
    "\pard\f0\fs17\par" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) &
    "}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblInfo.SelectedText = ""
        Me.lblInfo.SelectionLength = 0
        Me.lblInfo.SelectionStart = 0
        Me.lblInfo.ShowRuler = False
        Me.lblInfo.ShowStatusBar = False
        Me.lblInfo.Size = New System.Drawing.Size(303, 68)
        Me.lblInfo.StatusbarText = "Label"
        Me.lblInfo.TabIndex = 0
        Me.lblInfo.TabStop = False
        '
        'lblAbschnittB
        '
        Me.lblAbschnittB.AutoSize = True
        Me.lblAbschnittB.Location = New System.Drawing.Point(40, 354)
        Me.lblAbschnittB.Name = "lblAbschnittB"
        Me.lblAbschnittB.Size = New System.Drawing.Size(124, 13)
        Me.lblAbschnittB.TabIndex = 2
        Me.lblAbschnittB.Text = "Abschnitt B nicht erfasst."
        Me.lblAbschnittB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lstView
        '
        Me.lstView.FullRowSelect = True
        Me.lstView.GridLines = True
        Me.lstView.HideSelection = False
        Me.lstView.Location = New System.Drawing.Point(125, 174)
        Me.lstView.Name = "lstView"
        Me.lstView.ShowGroups = False
        Me.lstView.Size = New System.Drawing.Size(419, 108)
        Me.lstView.TabIndex = 3
        Me.lstView.UseCompatibleStateImageBehavior = False
        Me.lstView.View = System.Windows.Forms.View.Details
        '
        'frmEB2Overview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ButtonsRight = True
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Name = "frmEB2Overview"
        Me.ShowStatusbar = True
        Me.Text = "frmEB2Overview"
        Me.Controls.SetChildIndex(Me.panButtons, 0)
        Me.Controls.SetChildIndex(Me.panContent, 0)
        Me.panContent.ResumeLayout(False)
        Me.panContent.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblAbschnittB As WSRtmNet.wsLabel
    Friend WithEvents lblInfo As WSRtmNet.wsRTF
    Friend WithEvents lstView As System.Windows.Forms.ListView
End Class
