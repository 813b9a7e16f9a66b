Imports System.ComponentModel
Public Class frmBigEdit
    ''' <summary>
    ''' Öffentliche Bearbeitung von Inhalten
    ''' </summary>
    ''' <remarks> erstellt eine grosze Texteditor-Objekt, mit den Möglichkeiten von Rich Text zu komponieren Inhalte</remarks> 

#Region "Dateiattribute"
    ''' <summary>
    ''' True after Escape, and always when the ReadOnly option is set. F10 on an editable field
    ''' leaves it False.
    ''' </summary>
    Public Break As Boolean                             'wird true, wenn über escape verlassen
    ''' <summary>
    ''' Kept here because Options is write-only. Load, Ready and KeyDown read it.
    ''' </summary>
    Private m_Options As Declarations.eBigEdit          'lokale Kopie der übergebenen Optionen
    Private mSpiegel As clsSpiegel
    ''' <summary>
    ''' Filled in Dispose so Inhalt stays readable after the form is gone.
    ''' </summary>
    Private m_Inhalt As String                          'Gibt den Inhalt des einstelligen aufrufenden Feldes bei der Disposed Ereignis angegeben
    Private m_Position As Integer                       'Gibt die Startschlitten Position des Aufrufgeräts bei Disposed Ereignis
#End Region

    ''' <summary>
    ''' The designer sets Toolbar.Textfeld to Nothing, so the link is made after
    ''' InitializeComponent.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Toolbar.Textfeld = Textfeld
    End Sub

    Private Sub frmText_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'Methode zum subclassing aufrufen
        Subclass.HookForm(Me)

        'Spiegelung aktivieren, nachdem die Größe gesetzt ist
        If (m_Options And Declarations.eBigEdit.Mirroring) <> 0 Then
            ' Options must be set before the form loads for the Mirroring flag to take effect.
            mSpiegel = New clsSpiegel() With {.Original = Me}
            mSpiegel.Show()
        End If

        'Fokus setzen: Subene im MDI-Interface erhalten "Focus"
        Textfeld.Focus()
    End Sub

    ''' <summary>
    ''' sobald das Ereignis gefeuert wird, dann handelt es sich um bestimmte Tasten Escape, F10 im ToolbarTextfeld
    ''' </summary>
    ''' <param name="Key"></param>
    ''' <remarks>wird im design noch ausgeblendet (enabled) -> nur im Einzeiler vorhanden</remarks>
    Private Sub Ready(ByVal Key As Keys) Handles Toolbar.Ready, Textfeld.Ready
        ' With ReadOnly set, whatever key raised Ready is treated as Escape and always reaches the
        ' exit branch.
        If (m_Options And Declarations.eBigEdit.ReadOnly) <> 0 Then Key = Keys.Escape 'readonly Feld reagiert nur auf escape
        frmBigEdit_KeyDown(Nothing, New System.Windows.Forms.KeyEventArgs(Key))
    End Sub

    Private Sub frmBigEdit_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        Toolbar.Textfeld = Nothing  'Problem mit hooking bzw. Zielklasse ist Wichtig sonst Absturz
    End Sub

    ''' <summary>
    ''' Inhalt bearbeiten oder abholen
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Inhalt() As String
        Get
            ' Returns the value captured in Dispose once the form is disposed.
            If Me.IsDisposed Then Return m_Inhalt Else Return Textfeld.Inhalt
        End Get
        Set(ByVal value As String)
            Textfeld.Inhalt = value
        End Set
    End Property

    ''' <summary>
    ''' Festlegen, ob der Inhalt als RTF oder als Text zu handhaben ist. Die Toolbar wird entsprechend verändert
    ''' </summary>
    ''' <value>boolean flag für RTF</value>
    ''' <remarks>macht Textfeld veranötig nur gesetzt</remarks>
    Public WriteOnly Property IsRTF() As Boolean
        Set(ByVal value As Boolean)
            Toolbar.IsRTF = value
            Textfeld.IsRTF = value
            ' The toolbar is switched first so its width reflects the new mode.
            Width = Toolbar.Width() 'sicherstellen dass alle Tasten sichtbar sind
        End Set
    End Property

    ''' <summary>
    ''' Merkt sich die Optionen lokal, und schalte bestimmte Optionen durch (Außer Referenz)
    ''' </summary>
    ''' <value>eBigEdit Optionen-enumeration mit flagsattribut</value>
    ''' <remarks>Toolbar eingeschraenkter Zugriff checken!!!,</remarks>
    Public WriteOnly Property Options() As Declarations.eBigEdit
        Set(ByVal value As Declarations.eBigEdit)
            m_Options = value
            Toolbar.Options = value
            Textfeld.Options = value
        End Set
    End Property

    ''' <summary>
    ''' Ermöglicht ein Objekt mitzugeben, das über das Addinobjekt Objektspezifische Funktionalität
    ''' bereitstellt. In dieser Routine als Beispiel die Erzeugung des "gendern" Buttons und die Umleitung
    ''' des Buttonklicks. Muß eventuell noch durch entsprechende Argumente im Konstruktor verallgemeinert werden.
    ''' </summary>
    ''' <value>iBigEditAddin: Objekt das zur Verfügung gestellt wird</value>
    ''' <remarks></remarks>
    Public Property Referenz() As iBigeditAddin
        Get
            Return Toolbar.Referenz
        End Get
        Set(ByVal value As iBigeditAddin)
            Toolbar.Referenz = value
        End Set
    End Property

    ''' <summary>
    ''' Position der Schlittenmarke setzen und nach dem Dispose zurücklesen
    ''' </summary>
    ''' <value>integer wert des textarrays</value>
    ''' <returns>integer wert des textarrays</returns>
    ''' <remarks></remarks>
    Public Property Position() As Integer
        Get
            ' Returns the value captured in Dispose once the form is disposed.
            If Me.IsDisposed Then Return m_Position Else Return Textfeld.Position
        End Get
        Set(ByVal value As Integer)
            Textfeld.Position = value
        End Set

    End Property

    ''' <summary>
    ''' Also called directly from Ready and, through OnKeyDown, from FormClosing.
    ''' </summary>
    Private Sub frmBigEdit_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        With e
            'Wegsagen, falls alle Modifier-Keys gedrückt sind
            If .Alt And .Control And .Shift Then Exit Sub
        End With

        'bestimmte Sondertasten abfragen
        Select Case e.KeyCode
            ' Both keys hide rather than close, so the caller can still read Break, Inhalt and
            ' Position.
            Case Keys.Escape, Keys.F10
                e.Handled = True
                If (m_Options And Declarations.eBigEdit.ReadOnly) <> 0 Then Break = True Else Break = (e.KeyCode = Keys.Escape)

                ' Stored before Hide so the caret position survives for the caller.
                Position = Textfeld.ExtendedRTFBox.SelectionStart       'Position vor
                Hide()
        End Select
    End Sub

    ''' <summary>
    ''' Framework Bug mit dem Windows Form Close wird hier Umlenkung erst gemacht
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmBigEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A user close is routed through the Escape branch, so Break and Position are set as for
        ' Escape. The close is cancelled only if no handler marks the key handled.
        If e.CloseReason = CloseReason.UserClosing Then
            ' Carries no modifier flags, so the all-modifiers exit in KeyDown is not taken.
            Dim ea As KeyEventArgs = New System.Windows.Forms.KeyEventArgs(Keys.Escape)
            OnKeyDown(ea)
            e.Cancel = Not ea.Handled
        End If
    End Sub

End Class
