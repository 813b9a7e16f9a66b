''' <summary>
''' Shows a word with spelling suggestions and reports the user's choice to listeners through the
''' ButtonClick event. Init fills the dialog from Word's suggestions. Every way of closing it (a
''' button, a double-click, F10, or the window's close box) goes through Buttons_Click, which reads
''' the selected suggestion, hides the form and raises the event with the action, the searched word
''' and the result.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Public Class frmCorrections
    Private Const WM_SYSCOMMAND As Integer = &H112
    Private Const SC_CLOSE As Integer = &HF060
    ''' <summary>
    ''' The order of Buttons must match the order of CorrAction, because a button's position in this
    ''' array is cast to that enum when the event is raised.
    ''' </summary>
    Private ReadOnly Buttons() As Button = New Button(3) {}
    Private mResult As String
    Private mSuchBegriff As String

    Private ReadOnly UnloadFormControlMenu As Boolean

    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Enum CorrAction
        caErsetzen
        caIgnorieren
        caHinzu
        caAbbruch
    End Enum

    Public Event ButtonClick(ByVal Index As CorrAction, ByVal Suchbegriff As String, ByVal Result As String)

    'Wenn neu in NotInDict eingefügt, Hinzu-Button aktivieren!
    Private mNotInDict As Boolean

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Buttons(0) = btnAendern
        Buttons(1) = btnIgnorieren
        Buttons(2) = btnHinzufuegen
        Buttons(3) = btnAbbrechen
    End Sub

    Public Overloads Sub Init(ByVal Suchbegriff As String, ByVal Suggs As Microsoft.Office.Interop.Word.SpellingSuggestions,
            ByVal DictError As Integer)
        Dim i As Integer
        ' Any nonzero DictError enables the Add button; zero leaves it disabled.
        mNotInDict = (DictError <> 0)
        mSuchBegriff = Suchbegriff
        lblWort.Text = mSuchBegriff
        btnHinzufuegen.Enabled = mNotInDict
        If Suggs IsNot Nothing Then
            lstAuswahl.Items.Clear()
            With Suggs
                ' Word's SpellingSuggestions is indexed from 1, so the loop runs from 1 to Count.
                For i = 1 To .Count
                    lstAuswahl.Items.Add(.Item(i).Name)
                Next
            End With
            ' The first suggestion is preselected so Replace has a value. With no suggestions,
            ' Replace is disabled. If Suggs is Nothing, the list and Replace keep their earlier
            ' state.
            If lstAuswahl.Items.Count > 0 Then
                lstAuswahl.SelectedIndex = 0
                btnAendern.Enabled = True
            Else
                btnAendern.Enabled = False
            End If
        End If
    End Sub

    Private Sub Buttons_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnAendern.Click, btnAbbrechen.Click, btnIgnorieren.Click, btnHinzufuegen.Click
        mResult = Nothing
        clsRtm.WSSetFocus(lstAuswahl)
        ' Cancel reports Nothing as the result. The other buttons report the list's current text.
        If CType(sender, Button) IsNot btnAbbrechen Then mResult = lstAuswahl.Text
        Me.Hide()
        'Damit Hook aufgehoben
        RaiseEvent ButtonClick(CType(clsRtm.SearchCtrlInArray(CType(sender, Control), Buttons), CorrAction), mSuchBegriff, mResult)
    End Sub

    Private Sub frmCorrections_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Subclass.HookForm(Me)
    End Sub

    Private Sub frmCorrections_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
            Handles Me.KeyDown
        Select Case e.KeyCode
        ' F10 acts like the Replace button.
        Case System.Windows.Forms.Keys.F10
            Buttons_Click(btnAendern, Nothing)
        End Select
        'Keydown wirkt nur auf die einzelnen Buttons, nicht aber auf die Form selbst
    End Sub


    Private Sub lstAuswahl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAuswahl.DoubleClick
        Buttons_Click(btnAendern, Nothing)
    End Sub

    Private Sub frmCorrections_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A user close is cancelled and turned into Cancel, so the form is only hidden and
        ' listeners still get an event.
        If e.CloseReason = Windows.Forms.CloseReason.UserClosing Then
            e.Cancel = True
            Buttons_Click(btnAbbrechen, Nothing)
        End If
    End Sub

End Class
