<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class wsCalendar
    Inherits WsUserControl

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If mGraphics IsNot Nothing Then
                    mGraphics.Dispose()
                End If
                mGraphics = Nothing
                If mPen IsNot Nothing Then
                    mPen.Dispose()
                    mPen = Nothing
                End If
                If mSolidBrush IsNot Nothing Then
                    mSolidBrush.Dispose()
                    mSolidBrush = Nothing
                End If
                If mBoldFont IsNot Nothing Then
                    mBoldFont.Dispose()
                    mBoldFont = Nothing
                End If
                If Me.ToolTip IsNot Nothing Then
                    Me.ToolTip.Dispose()
                End If
                Me.ToolTip = Nothing
                Me.StopChecking()
                If components IsNot Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Erforderlich für den Windows Form-Designer
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgenden Prozeduren sind für den Windows Form-Designer erforderlich
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.timAsyncStart = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.cboYear = New System.Windows.Forms.ComboBox()
        Me.cboMonth = New System.Windows.Forms.ComboBox()
        Me.lblHeute = New System.Windows.Forms.Label()
        Me.lblNext = New System.Windows.Forms.Label()
        Me.lblBack = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cboYear
        '
        Me.cboYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboYear.FormattingEnabled = True
        Me.cboYear.Location = New System.Drawing.Point(105, 3)
        Me.cboYear.Name = "cboYear"
        Me.cboYear.Size = New System.Drawing.Size(44, 21)
        Me.cboYear.TabIndex = 2
        Me.cboYear.TabStop = False
        '
        'cboMonth
        '
        Me.cboMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonth.FormattingEnabled = True
        Me.cboMonth.Location = New System.Drawing.Point(3, 3)
        Me.cboMonth.Name = "cboMonth"
        Me.cboMonth.Size = New System.Drawing.Size(96, 21)
        Me.cboMonth.TabIndex = 1
        Me.cboMonth.TabStop = False
        '
        'lblHeute
        '
        Me.lblHeute.AutoEllipsis = True
        Me.lblHeute.Location = New System.Drawing.Point(35, 27)
        Me.lblHeute.Name = "lblHeute"
        Me.lblHeute.Size = New System.Drawing.Size(38, 15)
        Me.lblHeute.TabIndex = 10
        Me.lblHeute.Text = "Heute"
        Me.lblHeute.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNext
        '
        Me.lblNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNext.AutoSize = True
        Me.lblNext.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNext.Location = New System.Drawing.Point(79, 27)
        Me.lblNext.Name = "lblNext"
        Me.lblNext.Size = New System.Drawing.Size(18, 14)
        Me.lblNext.TabIndex = 9
        Me.lblNext.Text = "►"
        '
        'lblBack
        '
        Me.lblBack.AutoSize = True
        Me.lblBack.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBack.Location = New System.Drawing.Point(6, 25)
        Me.lblBack.Name = "lblBack"
        Me.lblBack.Size = New System.Drawing.Size(18, 14)
        Me.lblBack.TabIndex = 8
        Me.lblBack.Text = "◄"
        '
        'wsCalendar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblHeute)
        Me.Controls.Add(Me.lblNext)
        Me.Controls.Add(Me.cboYear)
        Me.Controls.Add(Me.lblBack)
        Me.Controls.Add(Me.cboMonth)
        Me.Name = "wsCalendar"
        Me.Size = New System.Drawing.Size(140, 140)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents timAsyncStart As System.Windows.Forms.Timer
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents cboYear As System.Windows.Forms.ComboBox
    Friend WithEvents cboMonth As System.Windows.Forms.ComboBox
    Friend WithEvents lblHeute As System.Windows.Forms.Label
    Friend WithEvents lblNext As System.Windows.Forms.Label
    Friend WithEvents lblBack As System.Windows.Forms.Label

End Class
