' Collects module-level helpers for a modal editing dialog, path and file queries, folder and file
' listing, screenshots, process and installer launch, and a recursive font and button resizing
' pass over Windows Forms controls. Exist and ExistFolder both end in ExistIntern, which walks
' Win32 find results. The GetAllFiles overloads all funnel into GetAllFilesIntern, which splits a
' "|"-separated mask and gathers the results of GetAllFilesIntern2, which filters names through
' IsOkay. ChangeFormFontSize reads font settings through RegLesen, measures button padding once
' into shared module fields, and calls itself for nested containers.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.Design
Imports System.IO
Imports Workshop.WSRtmNet.MS.API


Partial Public Module clsRtm



    ''' <summary>
    ''' Short form for callers without printer, width or variable data; it forwards Nothing, 0 and
    ''' Nothing for those and returns the full overload's result.
    ''' </summary>
    Public Function BigEdit(ByVal Caption As String, ByRef Text As String, ByRef Position As Integer, ByVal IsRTF As Boolean, Optional ByVal Options As Declarations.eBigEdit = Declarations.eBigEdit.STANDARD, Optional ByVal Referenz As iBigeditAddin = Nothing) As Boolean
        Return BigEdit(Caption, Text, Position, IsRTF, Nothing, 0, Nothing, Options, Referenz)
    End Function

    ''' <summary>
    ''' Opens frmBigEdit modally and returns True only when the user did not cancel; Text and
    ''' Position are ByRef, so the edited values reach the caller only in that case.
    ''' </summary>
    Public Function BigEdit(ByVal Caption As String, ByRef Text As String, ByRef Position As Integer, ByVal IsRTF As Boolean, ByRef Druckername As String, ByRef Width As Integer, ByRef Variable(,) As String, Optional ByVal Options As Declarations.eBigEdit = Declarations.eBigEdit.STANDARD, Optional ByVal Referenz As iBigeditAddin = Nothing) As Boolean
        Dim ret As Boolean = False
        Dim frm As New frmBigEdit With {.Options = Options}

        With frm
            ' When the form has no Textfeld the dialog is never shown, and the function returns
            ' False with Text and Position untouched.
            If .Textfeld IsNot Nothing Then
                ' An empty Caption keeps the form's own title; any other caption goes through
                ' OptText first.
                If Len(Caption) > 0 Then .Text = OptText(Caption)
                .IsRTF = IsRTF
                .Referenz = Referenz
                .Inhalt = Text
                .Position = Position
                .ShowDialog()
                ' Break marks a cancelled dialog, so the caller's Text and Position are
                ' overwritten only after a confirmed edit.
                If Not .Break Then
                    Text = .Inhalt
                    Position = .Position
                End If
                ret = Not .Break
            End If
        End With
        ' A form shown with ShowDialog is hidden, not disposed, when it closes, so it is closed
        ' and disposed explicitly here.
        frm.Close()
        frm.Dispose()
        frm = Nothing
        Return ret
    End Function

#Region "Datei-Funktionen"
    Public Function PathName(ByVal FileName As String) As String
        ' Example: "C:\Data\report.txt" gives "C:\Data"; a root such as "C:\" gives Nothing.
        Return Path.GetDirectoryName(FileName)
    End Function

    Public Function BaseName(ByVal FileName As String) As String
        ' Example: "C:\Data\report.final.txt" gives "report.final", because only the last
        ' extension is removed.
        Return Path.GetFileNameWithoutExtension(FileName)
    End Function

    ''' <summary>
    ''' Returns the extension without its leading dot, e.g. "C:\Data\report.txt" gives "txt".
    ''' </summary>
    Public Function ExtName(ByVal FileName As String) As String
        Dim ret As String = String.Empty

        Try
            ' A name without an extension yields an empty extension, so Substring(1) throws and
            ' the catch leaves the empty result; a Nothing name ends the same way.
            ret = Path.GetExtension(FileName).Substring(1)
        Catch ex As Exception

        End Try
        Return ret
    End Function

    Public Function DriveName(ByVal FileName As String) As String
        ' Example: "C:\Data\report.txt" gives "C:\"; a relative name like "report.txt" gives an
        ' empty string.
        Return IO.Path.GetPathRoot(FileName)
    End Function

    Public Function DriveType(ByVal FilePath As String) As DriveType
        ' DriveInfo is built from the root found by DriveName, so the result depends on FilePath
        ' being rooted.
        Return New DriveInfo(DriveName(FilePath)).DriveType
    End Function

    Public Function FileName(ByVal FilePath As String, Optional ByVal OhneExtName As Boolean = False) As String
        Dim ret As String

        ret = Path.GetFileName(FilePath)
        ' The extension is stripped from the name already taken from the path, e.g.
        ' "C:\Data\report.txt" with OhneExtName gives "report".
        If OhneExtName Then ret = Path.GetFileNameWithoutExtension(ret)
        Return ret
    End Function

    Public Function ClearFileName(ByVal FileName As String) As String
        ' Every character Windows forbids in a file name is removed, not replaced, e.g. "a:b?.txt"
        ' becomes "ab.txt"; path separators are in that set too, so a full path collapses into a
        ' single name.
        Dim InvalidChars() As Char = Path.GetInvalidFileNameChars

        For Each cr As Char In InvalidChars
            If FileName.IndexOf(cr) >= 0 Then FileName = Replace(FileName, cr, Nothing)
        Next
        Return FileName
    End Function

    Sub RenameFile(File As String, NewName As String)

        Try
            ' FileSystem.RenameFile accepts only a bare name as the new name, so any folder part
            ' of NewName is dropped and the file stays in its folder.
            My.Computer.FileSystem.RenameFile(File, FileName(NewName))
        Catch ex As Exception
            ' Errors are shown to the user in a message box and not passed on, so callers cannot
            ' tell whether the rename succeeded.
            MsgBox("Beim Umbenennen der Datei " & File & " ist folgender Fehler aufgetreten:" & vbCr & vbCr & ex.Message, vbCritical, "Fehler")
        End Try
    End Sub

    Public Function Exist(ByVal Datei As String) As Boolean
        ' Looks only for files: ExistIntern with FindDir False counts an entry only when its
        ' directory attribute is clear, and wildcards in Datei are passed on to the search.
        Return ExistIntern(Datei, False)
    End Function

    ''' <summary>
    ''' Captures the window given by hWnd through ScreenCapturer and writes it as a JPEG; an empty
    ''' Datei does nothing.
    ''' </summary>
    Public Sub Screenshot(hWnd As IntPtr, Datei As String)
        Dim cp As New ScreenCapturer

        If Len(Datei) > 0 Then
            ' A name without an extension gets ".jpg"; any other extension is kept, although the
            ' data written is always JPEG.
            If Len(ExtName(Datei)) = 0 Then Datei &= ".jpg"
            ' An existing file at the target is handed to WSKill before the image is saved.
            If Exist(Datei) Then WSKill(Datei)
            Using img As Bitmap = cp.Capture(hWnd)
                img.Save(Datei, System.Drawing.Imaging.ImageFormat.Jpeg)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Same capture-and-save path as Screenshot, but through the Capture overload that takes
    ''' ActiveWindowOnly, and an existing target file is not removed first.
    ''' </summary>
    Public Sub ScreenCopy(Datei As String, Optional ActiveWindowOnly As Boolean = False)
        Dim cp As New ScreenCapturer

        If Len(Datei) > 0 Then
            If Len(ExtName(Datei)) = 0 Then Datei &= ".jpg"
            Using img As Bitmap = cp.Capture(ActiveWindowOnly)
                img.Save(Datei, System.Drawing.Imaging.ImageFormat.Jpeg)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' PathName is ByRef, so a wildcard path ending in SEP_PATH comes back to the caller without
    ''' that trailing separator.
    ''' </summary>
    Public Function ExistFolder(ByRef PathName As String) As Boolean
        If Not PathName Is Nothing Then
            ' Wildcard paths go to ExistIntern, which can match patterns; plain paths are answered
            ' directly by Directory.Exists.
            If PathName.Contains("*") OrElse PathName.Contains("?") Then
                If PathName.EndsWith(SEP_PATH) Then PathName = PathName.Substring(0, PathName.Length - 1)
            Else
                Return Directory.Exists(PathName)
            End If
            Return ExistIntern(PathName, True)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Reports whether any entry found for Pattern has the wanted kind: with FindDir True it must
    ''' be a directory, otherwise it must not be one.
    ''' </summary>
    Private Function ExistIntern(ByVal Pattern As String, ByVal FindDir As Boolean) As Boolean
        Dim file As Win32.WIN32_FIND_DATA = Nothing
        Dim ret As Boolean = False
        Dim FindHandle As IntPtr

        If Len(Pattern) > 0 Then
            ' A three-character drive root like "C:\" counts as an existing folder without a
            ' search, because FindFirstFile returns no entry for a bare root.
            If FindDir AndAlso Len(Pattern) = 3 AndAlso Right(Pattern, 2) = ":" & SEP_PATH Then
                ret = True
            Else
                ' FindFilter is compared with the masked directory bit, so 0 demands a file and
                ' FILE_ATTRIBUTE_DIRECTORY demands a folder.
                Dim FindFilter As Integer = If(FindDir, FILE_ATTRIBUTE_DIRECTORY, 0)

                Try
                    FindHandle = NativeMethods.FindFirstFile(Pattern, file)
                    ' New IntPtr(-1) is INVALID_HANDLE_VALUE, which FindFirstFile returns when
                    ' nothing matches or the path cannot be read.
                    If FindHandle <> New IntPtr(-1) Then
                        ' The loop ends at the first entry of the wanted kind; entries of the
                        ' other kind are skipped until FindNextFile runs out.
                        Do
                            If (file.dwFileAttributes And FILE_ATTRIBUTE_DIRECTORY) = FindFilter Then
                                ret = True
                                Exit Do
                            End If
                        Loop While NativeMethods.FindNextFile(FindHandle, file)
                        NativeMethods.FindClose(FindHandle)
                    End If
                Catch ex As Exception
                    If FindHandle <> IntPtr.Zero Then NativeMethods.FindClose(FindHandle)
                End Try
            End If
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Program path and arguments arrive in one string; the method blocks until the started process
    ''' ends and returns True when starting and waiting raised no exception.
    ''' </summary>
    Public Function ExecuteAndWait(ByVal Prog As String, ByVal Modus As Integer) As Boolean
        Dim ret As Boolean
        Dim procHandle As Integer
        Dim proc As Process
        Dim ExitCode As Integer
        Dim Arguments As String = String.Empty
        Dim Pos As Integer

        ' The split point is the sequence quote, space, quote: for "C:\p\a.exe" "x" (with its
        ' quotes) Pos is 11, Prog keeps the quoted program and Arguments the quoted "x". No match,
        ' or a match at index 0, leaves Prog whole and Arguments empty.
        Pos = Prog.IndexOf(""" """)
        If Pos > 0 Then
            Arguments = Prog.Substring(Pos + 2)
            Prog = Prog.Substring(0, Pos + 1)
        End If
        Try
            proc = Process.Start(Prog, Arguments)
            procHandle = proc.Id
            ' WaitForExit without a timeout blocks the calling thread, a UI thread included, until
            ' the process ends.
            proc.WaitForExit()

            If proc.HasExited Then ExitCode = proc.ExitCode
            ' Any exit code counts as success; only an exception while starting or waiting gives
            ' False.
            ret = True
        Catch ex As Exception
            ret = False
        End Try
        Return ret
    End Function

    ''' <summary>Holt sich den Standard-Drucker  aus der Computer-Einstellung</summary>
    ''' <param name="schachtnummer">[opt.] Nummer des ersten Papierschachts dieses Druckers</param>
    ''' <returns>Name des Druckers</returns>
    Public Function GetDefaultPrinter(Optional ByRef schachtnummer As Integer = 0) As String
        ' A new PrinterSettings starts out on the system default printer, so its name and paper
        ' sources are those of that printer.
        With New PrinterSettings
            ' schachtnummer keeps the caller's value when the printer reports no paper sources;
            ' otherwise it receives the RawKind of the first source.
            If .PaperSources.Count > 0 Then schachtnummer = .PaperSources.Item(0).RawKind
            Return .PrinterName
        End With
    End Function

    ''' <summary>Liste der Ordner ermitteln, die dem angegebenen Suchmuster entsprechen</summary>
    ''' <param name="Root">Stammordner, in dem gesucht werden soll</param>
    ''' <param name="Pattern">Suchmuster</param>
    ''' <param name="Folders">Array mit gefundennen Ordnern</param>
    ''' <returns>Anzahl gefundener Ordner</returns>
    Public Function GetAllFolders(ByVal Root As String, ByVal Pattern As String, ByRef Folders() As String, Optional ByVal IncludefullPath As Boolean = False) As Integer
        Dim FoundFolders As New List(Of String)

        ' Only the top level of Root is searched; a missing Root leads straight to a result of 0.
        If ExistFolder(Root) Then
            For Each EachFolder As String In My.Computer.FileSystem.GetDirectories(Root, FileIO.SearchOption.SearchTopLevelOnly, {Pattern})
                ' Without IncludefullPath only the last path segment of each folder is stored,
                ' taken through FileName.
                FoundFolders.Add(If(IncludefullPath, EachFolder, FileName(EachFolder)))
            Next
        End If
        ' Folders is assigned only when something was found, so on a result of 0 the caller's
        ' array stays as it was.
        If FoundFolders.Count > 0 Then
            Folders = FoundFolders.ToArray
            Return Folders.Count
        End If
        Return 0
    End Function

    ''' <summary>
    ''' List front end to the array overload; the caller's list is replaced by a new one only when
    ''' at least one entry was found.
    ''' </summary>
    Public Function GetAllFiles(ByVal Root As String, ByVal Pattern As String, ByRef Field As List(Of String), Optional ByVal IncludeFullPath As Boolean = False, Optional ByVal Counter As Integer = -1, Optional ByVal DontShowHidden As Boolean = False, Optional ByVal MitDirs As Boolean = False) As Integer
        Dim DynField() As String = Nothing
        Dim ret As Integer

        ret = GetAllFiles(Root, Pattern, DynField, IncludeFullPath, Counter, DontShowHidden, MitDirs)
        If ret > 0 Then Field = DynField.ToList
        Return ret
    End Function

    Public Function GetAllFiles(ByVal Root As String, ByVal Pattern As String, ByRef Field() As String, Optional ByVal IncludeFullPath As Boolean = False, Optional ByVal Counter As Integer = -1, Optional ByVal DontShowHidden As Boolean = False, Optional ByVal MitDirs As Boolean = False) As Integer
        ' Array front end; Field is reset to Nothing inside GetAllFilesIntern before searching, so
        ' when nothing matches the caller gets Nothing and 0.
        Return GetAllFilesIntern(Root, Pattern, Field, IncludeFullPath, Counter, DontShowHidden, MitDirs)
    End Function

    ''' <summary>
    ''' Pattern may hold several masks joined by "|", e.g. "*.txt|*.doc"; each mask is searched
    ''' separately in Root, and the results are concatenated in mask order.
    ''' </summary>
    Private Function GetAllFilesIntern(ByVal Root As String, ByVal Pattern As String, ByRef Field() As String, Optional ByVal IncludeFullPath As Boolean = False, Optional ByVal Counter As Integer = -1, Optional ByVal DontShowHidden As Boolean = False, Optional ByVal MitDirs As Boolean = False) As Integer
        Dim TmpField() As String = Nothing
        Dim lst As New List(Of String())
        Dim Files() As String
        Dim i As Integer
        Dim cnt As Integer

        Field = Nothing
        Files = Split(Pattern, "|")
        For i = 0 To Files.Count - 1
            ' TmpField is reused across masks; a result array is kept in lst only when its count
            ' is positive.
            cnt = GetAllFilesIntern2(Root, Files(i), TmpField, IncludeFullPath, Counter, DontShowHidden, MitDirs)
            If cnt > 0 Then lst.Add(TmpField)
        Next
        If lst.Count > 0 Then
            For i = 0 To lst.Count - 1
                cnt = lst(i).Count
                If Field Is Nothing Then
                    ' Example: masks yielding 3 and then 2 names first size Field to 3 and copy at
                    ' 0, then grow it to 5 and copy at 5 - 2 = 3.
                    ReDim Field(cnt - 1)
                Else
                    ReDim Preserve Field(Field.Count + cnt - 1)
                End If
                lst(i).CopyTo(Field, Field.Count - cnt)
            Next
            ' When no mask found anything, Field stays Nothing and the function returns its
            ' default of 0.
            GetAllFilesIntern = Field.Count
        End If
    End Function

    ''' <summary>
    ''' Returns the last used index plus one; with the default Counter of -1 that is the number of
    ''' entries found, stored from index 0.
    ''' </summary>
    Private Function GetAllFilesIntern2(ByVal Root As String, ByVal Pattern As String, ByRef Field() As String, Optional ByVal IncludeFullPath As Boolean = False, Optional ByVal Counter As Integer = -1, Optional ByVal DontShowHidden As Boolean = False, Optional ByVal MitDirs As Boolean = False) As Integer
        Dim FileFound As String
        Dim file As Win32.WIN32_FIND_DATA = Nothing

        Dim FindHandle As IntPtr
        Dim Cnt As Integer

        ' A Counter above -1 puts the first entry at Counter + 1, and the return includes the
        ' slots before it: Counter 2 with three matches fills indexes 3 to 5 and returns 6.
        If Counter > -1 Then
            Cnt = Counter
        Else
            Cnt = -1
        End If

        ' The mask is upper-cased once here and IsOkay upper-cases each found name, so matching
        ' ignores case.
        Pattern = UCase(Pattern)
        ' FindFirstFile already filters by the mask; IsOkay then applies VB Like rules to each
        ' returned name as well.
        FindHandle = NativeMethods.FindFirstFile(MakePath(Root, Pattern), file)
        If FindHandle <> New IntPtr(-1) Then
            Do
                ' Continue Do in this Do...Loop While jumps to the FindNextFile condition, so a
                ' skipped hidden entry still advances the search.
                If DontShowHidden AndAlso ((file.dwFileAttributes And FILE_ATTRIBUTE_HIDDEN) = FILE_ATTRIBUTE_HIDDEN) Then Continue Do
                FileFound = file.cFileName
                If Len(Pattern) = 0 OrElse IsOkay(FileFound, Pattern) Then
                    ' Cnt is raised and Field grown before the kind of entry is known; for a
                    ' directory that is not kept, both steps are undone at once.
                    Cnt += 1
                    ReDim Preserve Field(Cnt)
                    If (file.dwFileAttributes And FILE_ATTRIBUTE_DIRECTORY) = FILE_ATTRIBUTE_DIRECTORY Then
                        ' "." and ".." are always dropped; other folders are kept only with
                        ' MitDirs, and then always with their full path, whatever IncludeFullPath
                        ' says.
                        If FileFound <> "." AndAlso FileFound <> ".." AndAlso MitDirs Then
                            Field(Cnt) = MakePath(Root, FileFound)
                        Else
                            Cnt -= 1
                            ReDim Preserve Field(Cnt)
                        End If
                    Else
                        If IncludeFullPath Then
                            Field(Cnt) = MakePath(Root, FileFound)
                        Else
                            Field(Cnt) = FileFound
                        End If
                    End If
                End If
            Loop While NativeMethods.FindNextFile(FindHandle, file)
            NativeMethods.FindClose(FindHandle)
        Else
            ' Without a search handle and with the default Counter, Field becomes Nothing and the
            ' return is 0; with a given Counter, Field is left as passed in.
            If Counter = -1 Then Field = Nothing
        End If
        Return Cnt + 1
    End Function

    ''' <summary>
    ''' Builds a string from bytes up to the first zero byte, e.g. {65, 66, 0, 67} gives "AB"; Chr
    ''' maps each byte through the current ANSI code page.
    ''' </summary>
    Private Function ByteToString(ByRef Daten() As Byte) As String
        Dim i As Integer
        Dim Ret As String = String.Empty

        ' LBound and UBound follow the array's actual bounds, so without a zero byte the loop runs
        ' to the last element.
        For i = LBound(Daten) To UBound(Daten)
            If Daten(i) <> 0 Then
                Ret &= Chr(Daten(i))
            Else
                Exit For
            End If
        Next
        Return Ret
    End Function

    ''' <summary>
    ''' Ext may be a bare extension like "txt", one with a dot, or a full file name; any dot makes
    ''' ExtName take the part after the last dot.
    ''' </summary>
    Public Function FileType(ByVal Ext As String) As String
        Dim ReKey As String

        If InStr(Ext, ".") > 0 Then Ext = ExtName(Ext)
        If Len(Ext) > 0 Then
            ' The key named after the extension yields a class name, and that class key may yield
            ' a readable type name, which replaces the class name only when it is not empty.
            ReKey = RegLesenEx(HKeys.HKEY_CLASSES_ROOT, "." & Ext, Nothing)
            If Len(ReKey) = 0 Then
                ' Without a registry entry the name is built from the extension, e.g. "xyz" gives
                ' "XYZ-Datei"; an empty extension gives "Datei".
                ReKey = UCase(Ext) & "-Datei"
            Else
                Ext = RegLesenEx(HKeys.HKEY_CLASSES_ROOT, ReKey, Nothing)
                If Len(Ext) > 0 Then ReKey = Ext
            End If
        Else
            ReKey = "Datei"
        End If
        Return ReKey
    End Function

    ''' <summary>
    ''' Returns ShellExecuteAndWait's result after a successful download, -1 when an exception
    ''' occurs, and 0 when the download result is 0 or -1.
    ''' </summary>
    Public Function RunPrerequisite(Package As String, Optional ProgressDescriptionName As String = Nothing, Optional InstallParams As String = Nothing) As Integer
        Dim ferr As String
        Dim DownloadResult As Integer
        Dim Preq As String
        Dim Url As String
        Dim ret As Integer

        Using DlgProgress As New clsProgress
            Try
                ferr = "Es muss jetzt noch eine wichtige Erweiterung aus dem Internet nachgeladen werden." & vbCrLf &
                       "Die Installation startet nach dem Download."
                ' The local target is the temp folder plus the package's last path segment with
                ' invalid characters removed, so both a URL and a plain name give a usable file
                ' name.
                Preq = MakePath(TempDir, ClearFileName(FileName(Package)))
                ' Packages starting with "http" in any case, which covers https, or with "//" are
                ' used as complete URLs; any other value is appended by MakeURL to the homepage
                ' after the segments down, win and redist.
                If Package.StartsWith("HTTP", StringComparison.InvariantCultureIgnoreCase) Then
                    Url = Package
                ElseIf Package.StartsWith("//") Then
                    Url = Package
                Else
                    Url = WSStart.Internet.MakeURL(WSStart.Internet.Homepage, "down", "win", "redist", Package)
                End If
                ' ferr carries the notice text handed to the download call.
                DownloadResult = WSStart.Internet.Download(Url, Preq, True, 0, False, ferr)
                Select Case DownloadResult
                    ' A positive result shows a marquee progress dialog, runs the installer with
                    ' InstallParams and waits, then passes the downloaded file to WSKill.
                    Case Is > 0
                        DlgProgress.Go(Nothing, clsProgress.ProgressDialogTyp.ProgressBarMarquee, Nothing, "Installation der Erweiterung wird nun gestartet..." & vbCrLf &
                                       "Bitte führen Sie diese bis zum Ende durch.", 0, False, wsIcons.GetImageIcon(wsIcons.eIcons.INFORMATION))
                        ret = ShellExecuteAndWait(Preq, Nothing, InstallParams)
                        WSKill(Preq)
                    ' Results below -1 carry a negated status code, e.g. -404 is shown as 404 with
                    ' the name of that HTTPStatus value; -1 and 0 show nothing.
                    Case Is < -1
                        WSMsgBox("Beim Versuch den Download des Prerequisite '" & Package & "' zu starten, ist ein Fehler aufgetreten." & vbCrLf &
                                 "Fehler: " & 0 - DownloadResult & " (" & CType(0 - DownloadResult, HTTPStatus).ToString & ")" & StrDup(2, vbCrLf) &
                                 "Ohne diese Erweiterung stehen Ihnen bestimmte Funktionen nicht zur Verfügung, oder es kann zu Fehlern kommen." & vbCrLf &
                                 "Bitte melden Sie diesen Fehler in der Holtine.", "Fehler", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error, Nothing)
                End Select
            Catch ex As Exception
                ferr = "Bei der Installation der Erweiterung '" & Package & "'ist ein Problem aufgetreten." & vbCrLf &
                       "Fehlercode: " & ex.Message & vbCrLf & vbCrLf &
                       " Bitte melden Sie sich in der Hotline." & StrDup(2, vbCrLf) &
                       "Stacktrace:" & vbCrLf &
                       ex.WSStackTrace(True)

                ' Exceptions anywhere in download or installation are reported with message and
                ' stack trace and turned into a result of -1.
                MsgBoxPrint(ferr, WSMsgBoxButtons.OKOnly, wsIcons.eIcons.ERROR, "Fehler", False, False, True)
                ret = -1
            End Try
        End Using
        Return ret
    End Function

    ''' <summary>Dateiversion eines Programmes ermitteln</summary>
    ''' <param name="Datei">Dateiname vollständig</param>
    ''' <returns>Versionsobjekt mit aufgeteilter Versionsnummer</returns>
    Public Function FileVersion(ByVal Datei As String) As Version
        Dim info As FileVersionInfo
        Dim version As Version = Nothing

        ' GetVersionInfo throws for a file that does not exist, and that exception reaches the
        ' caller.
        info = FileVersionInfo.GetVersionInfo(Datei)
        If Not info Is Nothing AndAlso Not String.IsNullOrEmpty(info.FileVersion) Then
            System.Version.TryParse(info.FileVersion.Trim.Split(" "c)(0), version)
        End If
        Return version
    End Function

    ''' <summary>Prüfen ob der Datei dem Suchmaster entspricht</summary>
    ''' <param name="File">Name der zu prüfenden Datei</param>
    ''' <param name="Pattern">Suchmuster</param>
    ''' <returns>Ergebnis der Prüfung</returns>
    Private Function IsOkay(ByRef File As String, ByRef Pattern As String) As Boolean
        Dim ret As Boolean

        ' Pattern arrives upper-cased from GetAllFilesIntern2; Like treats "*" and "?" as
        ' wildcards, "#" as a digit and brackets as character lists.
        ret = (File.ToUpper Like Pattern)
        If Not ret Then
            If Pattern.EndsWith(".") OrElse Pattern.EndsWith(".*") Then
                ' A name without a dot fails masks such as "*.*"; appending a dot lets it match,
                ' e.g. "README" is tested as "README." against "*.*".
                ret = (File.ToUpper & "." Like Pattern)
            End If
        End If
        Return ret
    End Function
#End Region

    ''' <summary>Prüft ein Control, ob dieses Containerfähig ist (z.B.: Panel, Groupbox, ...)</summary>
    ''' <param name="ctlControl">Control, welches getestet werden soll</param>
    ''' <returns>True, wenn das Controlle Container ist</returns>
    Public Function IsContainerControl(ctlControl As Control) As Boolean
        Dim retval As Boolean = False
        ' Only DesignerAttribute entries declared on the control's own type are read, because
        ' inherit is False.
        Dim ctlType As Type = ctlControl.GetType()
        Dim atts As Object() = ctlType.GetCustomAttributes(GetType(DesignerAttribute), False)

        For Each att As Attribute In atts
            If TypeOf att Is DesignerAttribute Then
                Dim desAttr As DesignerAttribute = DirectCast(att, DesignerAttribute)
                ' Type.GetType resolves the designer by name; when it cannot, it returns Nothing,
                ' IsAssignableFrom then gives False, and the control counts as no container.
                Dim designType As Type = Type.GetType(desAttr.DesignerTypeName)
                ' A designer deriving from ParentControlDesigner is what lets a control host child
                ' controls at design time, which is the test used here.
                If GetType(ParentControlDesigner).IsAssignableFrom(designType) Then
                    retval = True
                    Exit For
                End If
            End If
        Next
        Return retval
    End Function

    Public Function GetFolderPath(Path As System.Environment.SpecialFolder) As String
        ' An empty string comes back when the special folder does not exist on this system.
        Return System.Environment.GetFolderPath(Path)
    End Function

#Region "Schriftänderungen der Windows-Formulare"
    ''' <summary>Ändert die Schriftgröße (im Allgemeinen wird vergößert) innerhalb eines Forms </summary>
    ''' <param name="CtrlsContainer">Enthaltende Controls</param>
    ''' <param name="Rekursiv">[opt.] die ändernung soll sämtliche Control enhalten die in CtrlsContainer enthalten sind</param>
    Public Sub ChangeFormFontSize(ByVal CtrlsContainer As Control.ControlCollection, Optional ByVal Rekursiv As Boolean = False)
        Dim FFontSize As String
        Dim SizeH As Integer
        Dim SizeW As Integer
        Dim ProcessCtrl As Boolean
        Dim ChangeFont As Boolean
        Dim FontSize As Single
        Dim ProgID As String
        Dim FontName As String
        Dim FontBold As Boolean
        Dim ID As Integer
        Dim status As System.Drawing.Font
        Dim minButtonHeigth As Integer
        Dim fixheight As Boolean

        ' The pass runs only when ChangeFont ends up True: Form and WSFormUC owners qualify unless
        ' already processed or opted out, UserControl owners always, other owners only through
        ' Rekursiv.
        If CtrlsContainer IsNot Nothing Then
            If TypeOf CtrlsContainer.Owner Is Form OrElse TypeOf CtrlsContainer.Owner Is WSFormUC Then
                ProcessCtrl = False
                ChangeFont = True
                If TypeOf CtrlsContainer.Owner Is WSFormBase Then
                    Dim bf As WSFormBase = CType(CtrlsContainer.Owner, WSFormBase)

                    ' FormFontSizeDone is set at the end of a pass, so a second call for the same
                    ' form is skipped; NoFontChange lets a form opt out.
                    ChangeFont = Not bf.FormFontSizeDone AndAlso Not bf.NoFontChange
                    bf = Nothing
                ElseIf TypeOf CtrlsContainer.Owner Is WSFormUC Then
                    Dim fr As WSFormUC = CType(CtrlsContainer.Owner, WSFormUC)

                    ChangeFont = Not fr.FormFontSizeDone AndAlso Not fr.NoFontChange
                    fr = Nothing
                End If
            ElseIf TypeOf CtrlsContainer.Owner Is UserControl Then
                ChangeFont = True
            End If
            ' Recursive calls for nested containers pass True, so their children are processed
            ' even though their owner is no form.
            If Rekursiv Then ChangeFont = True
            If ChangeFont Then
                ' The size is read first from the settings under PROG_ID, cut to five characters
                ' and taken only if numeric.
                If Len(PROG_ID) > 0 Then
                    FFontSize = Left(RegLesen(HKeys.HKEY_CURRENT_USER, PROG_ID, "EditFontSize"), 5)
                    If Len(FFontSize) > 0 Then
                        If IsNumeric(FFontSize) Then FontSize = CSng(WSVal(FFontSize))
                    End If
                End If
                ' Without a program-specific size the general setting is used, and ProgID stays
                ' Nothing so the remaining settings come from the same general place; otherwise
                ' they come from PROG_ID.
                If FontSize = 0 Then
                    ProgID = Nothing
                    FFontSize = Left(RegLesen(HKeys.HKEY_CURRENT_USER, Nothing, "EditFontSize"), 5)
                    If Len(FFontSize) > 0 Then
                        If IsNumeric(FFontSize) Then
                            FontSize = CSng(WSVal(FFontSize))
                        End If
                    End If
                Else
                    ProgID = PROG_ID
                End If
                FontName = RegLesen(HKeys.HKEY_CURRENT_USER, ProgID, "EditFontName")
                FontBold = BoolOption(ProgID, "EditFontBold")
                FFontSize = Left(RegLesen(HKeys.HKEY_CURRENT_USER, ProgID, "MinButtonHeight"), 4)
                If Len(FFontSize) > 0 Then
                    If IsNumeric(FFontSize) Then
                        minButtonHeigth = CInt(FFontSize)
                    End If
                End If
                ' Size rules traced: no stored size takes the system default font size, a stored 4
                ' becomes 10, and a stored 30 passes the lower check but skips every control
                ' change below.
                If FontSize = 0 Then
                    FontSize = SystemFonts.DefaultFont.Size
                End If
                If FontSize < 6 Then FontSize = 10
                If FontSize >= 6 Then
                    If FontSize <= 24 Then
                        ' The font name falls back to the owner's current font name and then to
                        ' Arial.
                        If Len(FontName) = 0 Then FontName = CtrlsContainer.Owner.Font.Name
                        If Len(FontName) = 0 Then FontName = "Arial"

                        status = GetSystemFont(eSystemFonts.SF_Message)
                        If status IsNot Nothing Then
                            ' ButtonExtraH, ButtonExtraW, ButtonWidth and ButtonTextHeight are
                            ' module-wide and measured only while ButtonExtraH is 0; later calls
                            ' reuse them.
                            If ButtonExtraH = 0 Then
                                ' A temporary auto-sizing button with the message font and
                                ' BUTTON_TESTCAPTION gives the full preferred size; subtracting
                                ' the measured caption leaves the padding, e.g. preferred width 75
                                ' minus text width 55 gives ButtonExtraW 20.
                                With New System.Windows.Forms.Button
                                    .Font = status
                                    .Text = BUTTON_TESTCAPTION
                                    .AutoSize = True
                                    .AutoSizeMode = AutoSizeMode.GrowAndShrink
                                    With .PreferredSize
                                        ButtonExtraH = .Height
                                        ButtonExtraW = .Width
                                    End With
                                End With
                                With WSMeasureText(BUTTON_TESTCAPTION, status, True)
                                    ButtonWidth = .Width
                                    ButtonTextHeight = .Height
                                End With
                                ButtonExtraH -= ButtonTextHeight
                                ButtonExtraW -= ButtonWidth
                            End If
                        End If
                        ' mFont is rebuilt on every pass from the chosen name and size, always in
                        ' regular style.
                        rtmMain.ButtonExtra = ButtonExtraH
                        mFont = New Font(FontName, FontSize, FontStyle.Regular)

                        For Each Ctl As Control In CtrlsContainer
                            Dim Text As String = Ctl.Text

                            ' Texts starting with "#" are replaced through CreateDefaultText; a
                            ' WebBrowser's text is not written back.
                            If Left(Text, 1) = "#" Then Text = CreateDefaultText(Text)
                            If Not TypeOf Ctl Is WebBrowser Then
                                Ctl.Text = Text
                            End If
                            ' A Tag whose text is "0" excludes a control from font changes; any
                            ' other Tag, a WSButtonAttributes tag included, leaves it included.
                            If Ctl.Tag IsNot Nothing Then
                                ChangeFont = Ctl.Tag.ToString <> "0"
                            Else
                                ChangeFont = True
                            End If
                            If ChangeFont Then
                                If TypeOf (Ctl) Is Label Then
                                    Ctl.Font = mFont
                                ElseIf TypeOf Ctl Is System.Windows.Forms.Button Then
                                    ' Buttons take ID and the height lock from a
                                    ' WSButtonAttributes tag, otherwise ID from the tag's integer
                                    ' value; an ID of -1 leaves the button unchanged.
                                    If TypeOf Ctl.Tag Is WSButtonAttributes Then
                                        With CType(Ctl.Tag, WSButtonAttributes)
                                            ID = .ID
                                            fixheight = .DontChangeHeight
                                        End With
                                    Else
                                        ID = IntVal(Ctl.Tag)
                                        fixheight = False
                                    End If
                                    If ID <> -1 Then
                                        ' Buttons use the system message font, not mFont, because
                                        ' their new sizes come from the values measured with that
                                        ' font.
                                        Ctl.Font = status
                                        ' Widths count as designer sizes scaled against 81 pixels:
                                        ' 80 to 84 become text width plus padding, 40 and up scale
                                        ' their inner width, narrower ones stay. With ButtonWidth
                                        ' 60 and ButtonExtraW 20, width 120 gives (100 * 60) \ 81
                                        ' + 20 = 94.
                                        Select Case Ctl.Width
                                            Case 80 To 84
                                                SizeW = ButtonWidth + ButtonExtraW
                                            Case Is >= 40
                                                SizeW = (Ctl.Width - ButtonExtraW) * ButtonWidth \ 81 + ButtonExtraW
                                            Case Else
                                                SizeW = Ctl.Width
                                        End Select
                                        Ctl.Width = SizeW
                                        ' A button docked to the top of a Panel also sets that
                                        ' panel's width, so the panel follows the new button
                                        ' width.
                                        If TypeOf Ctl.Parent Is Panel Then
                                            If Ctl.Dock = DockStyle.Top Then Ctl.Parent.Width = SizeW
                                        End If
                                        If Not fixheight Then
                                            SizeH = Ctl.Height
                                            ' Heights of 21 to 22, 35 to 38 and 48 to 50 count as
                                            ' one, two and three text lines; ButtonTextHeight 15
                                            ' and ButtonExtraH 8 give 23, 38 and 53, and other
                                            ' heights stay.
                                            Select Case SizeH
                                                Case 21 To 22
                                                    SizeH = ButtonTextHeight + ButtonExtraH
                                                Case 35 To 38
                                                    SizeH = 2 * ButtonTextHeight + ButtonExtraH
                                                Case 48 To 50
                                                    SizeH = 3 * ButtonTextHeight + ButtonExtraH
                                                Case Else
                                                    SizeH = Ctl.Height
                                            End Select
                                            Ctl.Height = SizeH
                                            ' A button docked right in a Panel also sets that
                                            ' panel's height.
                                            If TypeOf Ctl.Parent Is Panel Then
                                                If Ctl.Dock = DockStyle.Right Then Ctl.Parent.Height = SizeH
                                            End If
                                        End If
                                    End If
                                ElseIf TypeOf (Ctl) Is GroupBox Then
                                    Ctl.Font = GetSystemFont(eSystemFonts.SF_Status)
                                    ' Containers recurse with Rekursiv True so their children are
                                    ' processed regardless of owner type.
                                    ChangeFormFontSize(Ctl.Controls, True)
                                ElseIf TypeOf (Ctl) Is StatusStrip Then
                                    Ctl.Font = GetSystemFont(eSystemFonts.SF_Status)
                                    ChangeSTBar(CType(Ctl, StatusStrip))
                                ElseIf TypeOf Ctl Is FlowLayoutPanel Then
                                    ChangeFormFontSize(Ctl.Controls, True)
                                ElseIf TypeOf Ctl Is TabControl Then
                                    Ctl.Font = mFont
                                    For Each tp As TabPage In Ctl.Controls
                                        ChangeFormFontSize(tp.Controls, True)
                                    Next
                                ElseIf TypeOf Ctl Is TableLayoutPanel Then
                                    ChangeFormFontSize(Ctl.Controls, True)
                                ElseIf TypeOf Ctl Is Panel Then
                                    ChangeFormFontSize(Ctl.Controls, True)
                                ElseIf TypeOf Ctl Is MenuStrip Then
                                    Ctl.Font = GetSystemFont(eSystemFonts.SF_Menu)
                                    ChangeMenuText(CType(Ctl, MenuStrip).Items)
                                ElseIf TypeOf Ctl Is SplitContainer Then
                                    ' SplitContainers get a thin dark splitter and
                                    ' control-coloured panels before each panel's children are
                                    ' processed.
                                    Ctl.BackColor = SystemColors.ControlDark
                                    With CType(Ctl, SplitContainer)
                                        .SplitterWidth = 2
                                        .Panel1MinSize = 25
                                    End With
                                    For Each sp As SplitterPanel In Ctl.Controls
                                        sp.BackColor = SystemColors.Control
                                        ChangeFormFontSize(sp.Controls, True)
                                    Next
                                ElseIf TypeOf Ctl Is ToolStrip OrElse TypeOf Ctl Is wsRTFToolbar Then
                                    Ctl.Font = GetSystemFont(eSystemFonts.SF_Menu)
                                ElseIf TypeOf (Ctl) Is wsRTF Then
                                    With CType(Ctl, wsRTF)
                                        ' A wsRTF gets mFont only while it holds no text, so text
                                        ' already loaded is not given a new font here.
                                        If .TextLength = 0 Then
                                            .Font = mFont
                                        End If
                                    End With
                                Else
                                    ' Any other control gets mFont, and its children, if any, are
                                    ' processed recursively.
                                    Ctl.Font = mFont
                                    If Ctl.Controls.Count > 0 Then
                                        ChangeFormFontSize(Ctl.Controls, True)
                                    End If
                                End If
                            End If
                        Next
                    End If
                    ' Marking the owner done makes later non-recursive calls for the same
                    ' WSFormBase or WSFormUC skip the pass.
                    If TypeOf CtrlsContainer.Owner Is WSFormBase Then
                        With CType(CtrlsContainer.Owner, WSFormBase)
                            .FormFontSizeDone = True
                            .Font = mFont
                        End With
                    ElseIf TypeOf CtrlsContainer.Owner Is WSFormUC Then
                        With CType(CtrlsContainer.Owner, WSFormUC)
                            .FormFontSizeDone = True
                            .Font = mFont
                        End With
                    End If
                End If
            End If
        End If
    End Sub

#End Region

End Module
