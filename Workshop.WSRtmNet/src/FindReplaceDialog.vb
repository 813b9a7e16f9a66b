''' <summary>
''' Das Standarddialogfeld zum Suchen/Ersetzen nach Text in einer Text-Komponente.
''' </summary>
Partial Public Class FindReplaceDialog
    Inherits System.Windows.Forms.Form

#Region " Globale Variablen"
    ''' <summary>
    ''' Null until Show(textBox) runs; Find and Replace read it without a check, so only that
    ''' overload may open the dialog.
    ''' </summary>
    Private m_TextBox As TextBoxBase ' Die zu durchsuchende Text-Box
    ''' <summary>
    ''' Index of the last match, or -1 after a failed search. It starts at 0, so the first search
    ''' wraps only if the caret sits at the end of the text.
    ''' </summary>
    Private m_LastResult As Integer ' Ergebnis für die letzte Suche
#End Region

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region " Eigenschaften und Variablen"

    ''' <summary>
    ''' When True, a search after a miss, or with the caret at the end of the text, starts again at
    ''' index 0.
    ''' </summary>
    Public Property AutoReset() As Boolean = True

    Public ReadOnly Property TextBox() As TextBoxBase
        Get
            Return m_TextBox
        End Get
    End Property

#End Region

#Region " Öffentliche Methoden - Anzeigen Überladungen"
    ''' <summary>
    ''' Versions of Form::Show/Form::ShowDialog (misdirect the user)
    ''' </summary>
    ''' <remarks></remarks>

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Overloads Sub Show()
        ' Every plain Show/ShowDialog overload throws, so callers must use Show(TextBoxBase),
        ' which sets the text box.
        Throw New System.NotSupportedException()
    End Sub

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Overloads Sub Show(ByVal owner As IWin32Window)
        Throw New System.NotSupportedException()
    End Sub

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Overloads Function ShowDialog() As DialogResult
        Throw New System.NotSupportedException()
    End Function

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Overloads Function ShowDialog(ByVal owner As IWin32Window) As DialogResult
        Throw New System.NotSupportedException()
    End Function

#End Region

#Region " Private Methoden - Anzeigen Überladungen"
    ''' <summary>
    ''' Das Feld anzeigen.
    ''' </summary>
    ''' <remarks></remarks>

    Public Overloads Sub Show(ByVal textBox As TextBoxBase)
        m_TextBox = textBox
        ' Keeps the selected match visible while focus is in this dialog.
        m_TextBox.HideSelection = False

        ' Suchen text is the selected text 
        If m_TextBox.SelectionLength > 0 Then
            SearchTermText.Text = m_TextBox.SelectedText
            SearchTermText.SelectAll()
        End If

        ' Immer positionieren Suchdialog relativ zum Parent 
        MyBase.Show(m_TextBox.FindForm)
    End Sub

    ''' <summary>
    '''  Suche nach dem Suchbegriff.  Ergebnis der Suche zurueckgeben.
    ''' </summary>
    ''' <remarks></remarks>

    Private Function Find(ByVal term As String, ByVal ignoreCase As Boolean) As Integer

        Dim comparison As StringComparison = StringComparison.CurrentCulture
        If (ignoreCase = True) Then
            comparison = StringComparison.CurrentCultureIgnoreCase
        End If

        ' set start location
        '
        ' 1) (from beginning if in auto-reset mode AND (last search had no result OR is at end of string))
        ' 2) (continuing from last cursor pos otherwise)

        Dim start As Integer
        ' Wraps to 0 after a miss or with the caret at the end. For example, a text of length 10
        ' with the caret at 10 starts at 0.
        If (Me.AutoReset And (m_LastResult = -1 OrElse m_TextBox.SelectionStart = m_TextBox.Text.Length)) Then
            start = 0
        Else
            ' Starts after the current selection so the same match is not found again. A selection
            ' at 4 with length 3 starts the search at 7.
            start = m_TextBox.SelectionStart + m_TextBox.SelectionLength
        End If

        ' search
        m_LastResult = m_TextBox.Text.IndexOf(term, start, comparison)

        ' select the the text if found
        If Not (m_LastResult = -1) Then
            m_TextBox.SelectionStart = m_LastResult
            m_TextBox.SelectionLength = term.Length
        End If

        Return m_LastResult

    End Function

    ''' <summary>
    ''' Sucht nach dem, was zu ersetzen ist, und gibt die Position des nächsten Treffers zurück.
    ''' </summary>
    ''' <remarks></remarks>

    Private Function Replace(ByVal term As String, ByVal ignoreCase As Boolean, _
          ByVal replaceWith As String) As Integer

        ' Taken before SelectedText is assigned, because that assignment moves the caret behind
        ' the inserted text.
        Dim pos As Integer = m_TextBox.SelectionStart

        ' Replaces only if the selection already equals the term under the same case rule.
        ' Otherwise this call just selects the next match.
        If (m_TextBox.SelectionLength = 0 OrElse _
              String.Compare(m_TextBox.SelectedText, term, ignoreCase) <> 0) Then
            ' find the term to replace
            pos = Find(term, ignoreCase)
            Return pos
        Else
            ' replace the selected text and re-select it
            m_TextBox.SelectedText = replaceWith
            ' Selecting the replacement makes the next Find start behind it. With term "a" and
            ' replacement "aa" at 3, the search resumes at 5.
            m_TextBox.SelectionStart = pos
            m_TextBox.SelectionLength = replaceWith.Length
            ' Returns the position of the next match, not of the replacement just made.
            Return Find(term, ignoreCase)
        End If
    End Function

    ''' <summary>
    ''' Jede weitere Treffer ggf. ersetzen.  Gibt die Anzahl der ersetzt. 
    ''' </summary>
    ''' <remarks></remarks>

    Private Function ReplaceAll(ByVal term As String, ByVal ignoreCase As Boolean, _
          ByVal replaceWith As String) As Integer

        Dim count As Integer
        ' A selection that already holds a match is replaced by the first call.
        If (m_TextBox.SelectionLength > 0 AndAlso _
              String.Compare(m_TextBox.SelectedText, term, ignoreCase) = 0) Then
            count = 1
        End If
        With Me
            ' Counts the selected match above and every call that did not return -1. The loop ends on the first -1.
            While (Not (.Replace(term, ignoreCase, replaceWith) = -1))
                count += 1
            End While
        End With

        Return count
    End Function

    ''' <summary>
    ''' Message anzeigen, wenn keine matches für eine Suche gefunden wird 
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub ShowNoMatch()
        Dim msg As String
        ' With AutoReset, -1 means the end was reached and the next search restarts at 0.
        If (Me.AutoReset = True) Then
            msg = "Das Durchsuchen des Textes wurde abgeschlossen."
        Else
            msg = String.Format("""{0}"" kann nicht gefunden werden.", SearchTermText.Text)
        End If
        MsgBox(msg, MsgBoxStyle.Information, "Suche abgeschlossen")
    End Sub
#End Region

#Region " Ereignishandler "

    Private Sub FindCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindCommand.Click
        ' The box text asks to respect case, so ignoreCase is its inverse.
        If Find(SearchTermText.Text, Not CheckIgnoreCase.Checked) = -1 Then
            ' nichts matched die verlangten Kriterien
            ShowNoMatch()
        End If
    End Sub

    ''' <summary>
    ''' All three buttons start disabled and change together.
    ''' </summary>
    Private Sub FindCommand_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FindCommand.EnabledChanged
        ' die Ersetzen-Knöpfe folgen dem Suchen-Knopf
        Me.ReplaceCommand.Enabled = Me.FindCommand.Enabled
        Me.ReplaceAllCommand.Enabled = Me.FindCommand.Enabled
    End Sub

    Private Sub CancelCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelCommand.Click
        Me.Close()
    End Sub

    Private Sub SearchTermText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchTermText.TextChanged
        ' An empty term disables the buttons, so Find never gets an empty term from them.
        FindCommand.Enabled = Not String.IsNullOrEmpty(SearchTermText.Text)
    End Sub

    Private Sub ReplaceCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReplaceCommand.Click
        If Replace(SearchTermText.Text, Not CheckIgnoreCase.Checked, ReplaceText.Text) = -1 Then
            ShowNoMatch()
        End If
    End Sub

    Private Sub ReplaceAllCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReplaceAllCommand.Click
        Dim replacements As Integer = ReplaceAll(SearchTermText.Text, Not CheckIgnoreCase.Checked, ReplaceText.Text)
        If replacements = 0 Then
            ShowNoMatch()
        Else
            MsgBox(String.Format("{0} Treffer ersetzt.", replacements), MsgBoxStyle.Information, "Ersetzen abgeschlossen")
        End If
    End Sub

    Private Sub FindReplaceDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Methode zum subclassing aufrufen
        Subclass.HookForm(Me)
    End Sub


#End Region


End Class
