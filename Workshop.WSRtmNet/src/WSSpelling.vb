' Checks the spelling of a rich text box's text through Word automation and lets the user correct
' each rejected word. Start resets the per-run flags and calls CheckSpelling, which splits the
' text into words and shows a marquee progress dialog on a background thread. That dialog's Tick
' starts a second thread that creates the Word application, while CheckSpelling loops until Word
' has been created or Cancel has been pressed. Each rejected word is selected in the box and
' passed to a modal correction form, whose ButtonClick event replaces it, skips it or aborts the
' run.
Imports Workshop.WSRtmNet.MS.WindowsAPICodePack.Dialogs
Imports System.Runtime.InteropServices


<ComVisibleAttribute(False)>
Public Class wsSpelling
    Implements Workshop.WSRtmNet.iEditAddIn, IDisposable

    Private Wd As Microsoft.Office.Interop.Word.Application
    Private mBreak As Boolean
    ''' <summary>
    ''' Set when Word could not be created; CheckSpelling then returns False at once until Start
    ''' clears the flag.
    ''' </summary>
    Private mNoWord As Boolean
    Private RTF As ExtendedRichTextBox

    Public Function Init(AddInID As Integer, Textbox As wsRTF, IsRTF As Boolean) As Boolean Implements iEditAddIn.Init
        Init = True
    End Function

    Public Function Start(AddInID As Integer, Textbox As wsRTF, IsRTF As Boolean) As Boolean Implements iEditAddIn.Start
        mNoWord = False
        mBreak = False
        Start = CheckSpelling(Textbox)
    End Function

    Public Function CheckSpelling(wsRTF As wsRTF) As Boolean
        Dim Feld() As String
        Dim Lst As String
        Dim i As Integer
        Dim SelStart As Integer
        Dim Index As Integer
        Dim Suggestion As Microsoft.Office.Interop.Word.SpellingSuggestions

        If wsRTF Is Nothing Then GoTo L_End_
        WordGestartet = False
        Abbruch = False
        Running = False
        RTF = wsRTF.ExtendedRTFBox
        If mNoWord Then GoTo L_End_

        ' For empty text SplitText returns False, so nothing is checked and the caret is left
        ' alone.
        If Not SplitText(RTF.Text, Feld) Then GoTo L_End_
        SelStart = RTF.SelectionStart
        Index = 0
        mBreak = False

        If Wd Is Nothing Then
            TaskDialogOeffnen = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf TaskDialogStarten))
            TaskDialogOeffnen.IsBackground = True
            TaskDialogOeffnen.Start()
        End If

        ' Waits until WordGo signals that it tried to create Word or the progress dialog is
        ' cancelled; both flags are written by the background threads.
        Do
        Loop Until WordGestartet Or Abbruch

        ' WordGo sets its flag even when creating Word fails, so Nothing here means Word is
        ' unavailable. The warning is skipped when the user cancelled.
        If Wd Is Nothing Then
            mNoWord = True
            TaskDialogSchliessen()
            If Not Abbruch Then clsRtm.WSMsgBox("Die Rechtschreibprüfung konnte nicht gestartet werden." & vbCr &
                                                vbCr &
                                                "Entweder wurde kein Microsoft-Word gefunden, oder aber die Rechtschreibprüfung von MS-Word wurde noch nicht installiert.",
                                                "Rechtschreibprüfung", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning_Orange, Nothing)
        Else
            If Not SpellCheckDialog Is Nothing Then
                SpellCheckDialog.InstructionText = "Überprüfe Text..."
            End If

            ' From here on, any automation error jumps to Err_Tick, which reports it and resumes
            ' at the shared cleanup.
            On Error GoTo Err_Tick

            With Wd
                .Documents.Add()
                .DisplayAlerts = Microsoft.Office.Interop.Word.WdAlertLevel.wdAlertsNone
                .ScreenUpdating = False
            End With

            RTF.SelectionStart = 0
            For i = LBound(Feld) To UBound(Feld)
                If mBreak Then Exit For
                ' Adjacent delimiters leave empty entries in Feld, and those entries are skipped
                ' here.
                If Len(Feld(i)) > 0 Then
                    With Wd
                        If Not .CheckSpelling(Feld(i)) Then
                            If frmCorr Is Nothing Then
                                frmCorr = New frmCorrections
                                frmCorr.Location = New System.Drawing.Point((wsRTF.Parent.Width - frmCorr.Width) \ 2 + wsRTF.Parent.Location.X,
                                    (wsRTF.Parent.Height - frmCorr.Height) \ 2 + wsRTF.Parent.Location.Y)
                            End If
                            ' The progress dialog is closed before the correction form opens.
                            TaskDialogSchliessen()
                            If Not RTF Is Nothing Then
                                With RTF
                                    .SelectionLength = 0
                                    ' The search starts at Index, the end of the previous hit, so
                                    ' repeated words are found in order. The second occurrence of
                                    ' a misspelling selects the second place in the text, and the
                                    ' correction buttons act on that selection.
                                    .Find(Feld(i), Index, RichTextBoxFinds.WholeWord)
                                    .Refresh()
                                    Index = .SelectionStart + .SelectionLength
                                End With
                            End If
                            Suggestion = .GetSpellingSuggestions(Feld(i))
                            frmCorr.Init(Feld(i), Suggestion, Suggestion.SpellingErrorType)
                            ' ShowDialog blocks until the form closes; meanwhile the ButtonClick
                            ' handler applies each chosen action to the current selection.
                            frmCorr.ShowDialog()
                        End If
                    End With
                End If
            Next i

            ' Closes the progress dialog if no wrong word has closed it yet.
            TaskDialogSchliessen()

            ' The temporary document is marked saved and Word quits without saving, so no prompt
            ' appears. Wd is cleared so the next run creates Word again.
            Wd.ActiveDocument.Saved = True
            Wd.ActiveDocument.Close()
            Wd.Quit(SaveChanges:=False)
            Wd = Nothing

            If mBreak = False Then
                clsRtm.WSMsgBox("Die Rechtschreibprüfung ist abgeschlossen", "Rechtschreibprüfung", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
            End If
        End If

        ' Restores the caret position that was saved before checking moved the selection.
        RTF.SelectionStart = SelStart
        clsRtm.WSSetFocus(RTF)

L_End_:
        On Error GoTo 0
        Suggestion = Nothing
        ' True whenever Word was started, even if the user aborted part way through.
        CheckSpelling = Not mNoWord
        If Not frmCorr Is Nothing Then frmCorr.Dispose()
        frmCorr = Nothing

        RTF = Nothing
        Exit Function

' Reached only through On Error. The message shows Err.Number and Description, then execution
' resumes at L_End_.
Err_Tick:
        Lst = "Bei der Rechtsschreibprüfung ist ein Fehler aufgetreten:" & vbCr &
            vbCr &
          "Fehler: " & CStr(Err.Number) & " (" & Err.Description & ")" & vbCr &
          "Bitte überprüfen Sie die korrekte Installation der Rechtschreibprüfung von Microsoft-Word."
        clsRtm.WSMsgBox(Lst, "Rechtschreibprüfung", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, Nothing)
        Resume L_End_
    End Function

    Private Sub TaskDialogSchliessen()
        If Not SpellCheckDialog Is Nothing Then
            SpellCheckDialog.Close()
        End If
        SpellCheckDialog = Nothing
    End Sub

    Private disposed As Boolean = False
    Private TaskDialogOeffnen As System.Threading.Thread
    Private WordStarten As System.Threading.Thread
    Private WordGestartet As Boolean
    Private Abbruch As Boolean
    Private Running As Boolean

    Private WithEvents frmCorr As frmCorrections
    ''' <summary>
    ''' Only the correction form is released here; the disposed flag makes repeated calls do
    ''' nothing.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        If disposed Then
            Return
        End If

        If disposing Then
            If Not frmCorr Is Nothing Then frmCorr.Dispose()
        End If

        disposed = True
    End Sub

    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
    End Sub

    Private WithEvents SpellCheckDialog As TaskDialog

    Public Sub DisposeAddIn(AddInID As Integer) Implements iEditAddIn.DisposeAddIn
        Dispose(True)
    End Sub

    ''' <summary>
    ''' Turns line breaks, tabs and each character of the delimiter list into null characters, then
    ''' splits on them. For "ab, cd." the comma, space and period give "ab", "", "cd", "". For empty
    ''' text it exits with the default result False.
    ''' </summary>
    Private Function SplitText(Text As String, ByRef Feld() As String) As Boolean
        Dim i As Integer

        If Len(Text) <= 0 Then Exit Function

        Text = Replace(Text, vbLf, vbNullChar)
        Text = Replace(Text, vbCr, vbNullChar)
        Text = Replace(Text, vbTab, vbNullChar)

        Erase Feld
        For i = 1 To Len(" ,;.:_+*<>?\=})]()[/{&%$!@""")
            Text = Replace(Text, Mid(" ,;.:_+*<>?\=})]()[/{&%$!@""", i, 1), vbNullChar)
        Next i
        Feld = Split(Text, vbNullChar)
        SplitText = clsRtm.IsBound(Feld)
    End Function

    ''' <summary>
    ''' Runs while the correction form is shown modally. Replace overwrites the selected word with
    ''' Result. Ignore moves the caret one past the selection start and collapses the selection.
    ''' Abort sets mBreak, which ends the word loop before the next word.
    ''' </summary>
    Private Sub frmCorr_ButtonClick(Index As frmCorrections.CorrAction, Suchbegriff As String, Result As String) Handles frmCorr.ButtonClick
        Select Case Index
            Case frmCorrections.CorrAction.caAbbruch
                mBreak = True
            Case frmCorrections.CorrAction.caErsetzen
                RTF.SelectedText = Result
            Case frmCorrections.CorrAction.caIgnorieren
                With RTF
                    .SelectionStart = .SelectionStart + 1
                    .SelectionLength = 0
                End With
            Case frmCorrections.CorrAction.caHinzu
        End Select
    End Sub

    ''' <summary>
    ''' Appends the word to the active custom dictionary's file, and only if that file already
    ''' exists. When the dictionary has no name, "Benutzer.dic" in its folder is used. Any failure
    ''' is shown as an error message that includes the stack trace.
    ''' </summary>
    Private Sub AddWord(Wort As String)
        Dim Path As String
        Dim Str As System.IO.StreamWriter
        Dim Emsg As String

        If Wd Is Nothing Then Exit Sub
        Try
            With Wd.CustomDictionaries.ActiveCustomDictionary
                Path = clsRtm.MakePath(.Path)
                If (Len(.Name) > 0) Then
                    Path = clsRtm.MakePath(Path, .Name)
                Else
                    Path = clsRtm.MakePath(Path, "Benutzer.dic")
                End If
            End With
            If clsRtm.Exist(Path) Then
                Str = clsRtm.OpenAppend(Path)
                If Not Str Is Nothing Then
                    clsRtm.WS_Print(Str, Wort)
                    clsRtm.WS_Close(Str)
                End If
            End If
        Catch ex As Exception
            Emsg = Err.Description
            If Len(ex.StackTrace) > 0 Then
                Emsg = Emsg & vbCrLf & vbCrLf & "Error Stack-Trace:" & vbCrLf & ex.StackTrace
            End If
            clsRtm.WSMsgBox("Fehler " & CStr(Err.Number) & ": " & Emsg & " in " & TypeName(Me) & ":AddWord in Zeile " & CStr(clsRtm.GetErrorLine(Err.GetException)), "Rechtschreibkontrolle", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the thread started by the Tick handler. Creation errors are ignored, so Wd simply
    ''' stays Nothing, and WordGestartet is set either way to release the wait in CheckSpelling.
    ''' </summary>
    Private Sub WordGo()
        On Error Resume Next
        Wd = New Microsoft.Office.Interop.Word.Application
        On Error GoTo 0
        WordGestartet = True
    End Sub

    Private Sub SpellCheckDialog_Tick(sender As Object,
                                      e As TaskDialogTickEventArgs) Handles SpellCheckDialog.Tick
        ' Tick fires repeatedly while the dialog is open. Running, which is reset at the start of
        ' each run, limits Word creation to one thread per run.
        If Running Then Exit Sub
        Running = True
        WordStarten = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf WordGo))
        WordStarten.IsBackground = True
        WordStarten.Start()
    End Sub

    ''' <summary>
    ''' Runs on its own background thread because Show blocks until the dialog closes. A Cancel
    ''' result sets Abbruch, which ends the wait in CheckSpelling.
    ''' </summary>
    Private Sub TaskDialogStarten()
        Dim Progress As TaskDialogProgressBar

        SpellCheckDialog = New TaskDialog
        With SpellCheckDialog
            .Cancelable = False
            .Caption = "Rechtschreibprüfung"
            .InstructionText = "Rechtschreibprüfung wird gestartet..."
            .StandardButtons = TaskDialogStandardButtons.Cancel
            Progress = New TaskDialogProgressBar
            Progress.State = TaskDialogProgressBarState.Marquee
            .ProgressBar = Progress

            If .Show = TaskDialogResult.Cancel Then
                SpellCheckDialog = Nothing
                Abbruch = True
            End If
        End With
    End Sub

End Class
