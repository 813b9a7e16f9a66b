Imports System.Runtime.InteropServices
Imports Workshop.WSRtmNet

Public Module Main

    ''' <summary>
    ''' Name of the failure list that is written into the scanned folder. It is deleted at the start
    ''' of each run, so it only ever lists failures from the most recent run.
    ''' </summary>
    Private Const ErrorFile As String = "RegError.txt"

    ''' <summary>
    ''' Managed mirror of the native find-data record that FindFirstFile and FindNextFile fill. The
    ''' field order and the fixed-length string buffers must match the native layout, or the file
    ''' names read back will be shifted or truncated.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto), ComVisible(False)>
    Private Structure WIN32_FIND_DATA
        Public dwFileAttributes As UInt32
        Public ftCreationTime As System.Runtime.InteropServices.ComTypes.FILETIME
        Public ftLastAccessTime As System.Runtime.InteropServices.ComTypes.FILETIME
        Public ftLastWriteTime As System.Runtime.InteropServices.ComTypes.FILETIME
        Public nFileSizeHigh As UInt32
        Public nFileSizeLow As UInt32
        Public dwReserved0 As UInt32
        Public dwReserved1 As UInt32
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)>
        Public cFileName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=14)>
        Public cAlternateFileName As String
    End Structure
    ''' <summary>
    ''' Returns a search handle and fills the record with the first match. It returns the
    ''' invalid-handle value (-1) when nothing matches or the path does not exist.
    ''' </summary>
    <DllImport("kernel32.dll", CharSet:=CharSet.Unicode)>
    Private Function FindFirstFile(ByVal lpFileName As String, ByRef lpFindFileData As WIN32_FIND_DATA) As IntPtr '// ptr to our filedat struct to fill
    End Function
    <DllImport("kernel32.dll", CharSet:=CharSet.Auto)>
    Private Function FindNextFile(ByVal hFindFile As IntPtr, ByRef lpFindFileData As WIN32_FIND_DATA) As Boolean
    End Function
    ''' <summary>
    ''' Releases a handle obtained from FindFirstFile. It must be called once the enumeration loop
    ''' ends.
    ''' </summary>
    <DllImportAttribute("kernel32", SetLastError:=True, ExactSpelling:=True, CharSet:=CharSet.Ansi)>
    Private Function FindClose(ByVal hFindFile As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' The return value becomes the process exit code. It passes on the result of DoRegistration,
    ''' and is 0 when the user is not an administrator or an exception escapes, because the function
    ''' then ends without a Return.
    ''' </summary>
    <STAThread>
    Public Function Main() As Integer

        'MEMO:
        '- Admin-Rechte in der Manifest-Datei: 
        '  <requestedExecutionLevel level="requireAdministrator" uiAccess="false" />

        WSStart.USES_ICONS = False
        'Unsere Registrierung mochen wir NIE mit Ikonen ;-)

        If UserIsAdmin() Then

            Try
                Return DoRegistration()
            Catch ex As Exception
                ' After this message the function falls through and returns 0, so a crash cannot
                ' be told apart from "nothing registered" by the exit code alone.
                MsgBox("Fehler in WSRegister:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
            End Try

        Else
            MsgBox("WSRegister muss als Administrator ausgeführt werden, damit die Komponentenregistrierung funktioniert.",
                   MsgBoxStyle.Critical,
                   "Komponentenregistrierung")
        End If

    End Function

    ''' <summary>
    ''' Reads the switches /UNREGISTER, /VB6, /SILENT and /TEST, scans a folder and registers or
    ''' unregisters each file found. It returns the number of successful operations, -1 if any file
    ''' failed, or 0 when no folder was chosen or no file matched. If the user lacks rights it stops
    ''' early and returns the count reached so far.
    ''' </summary>
    Private Function DoRegistration() As Integer

        Dim i As Integer
        Dim fi As Integer
        Dim Cnt As Integer
        Dim Argumente As String
        Dim Argument As String
        Dim Unregister As Boolean
        Dim VB6 As Boolean
        Dim Progress As clsProgress
        Dim Pfad As String
        Dim [error] As String = Nothing
        Dim meldung As String = Nothing
        Dim RS As System.Runtime.InteropServices.RegistrationServices
        Dim Sw As IO.StreamWriter
        Dim SILENT As Boolean
        Dim TEST As Boolean
        Dim Admin As Boolean
        Dim assiRes As Boolean
        Dim ass As System.Reflection.Assembly
        Dim d() As String = Nothing

        ' Each flag keeps whatever was parsed before a failure; any flag not reached stays False.
        Try
            Argumente = GetCommandLineArgs()
            Unregister = GetParamFromArgs(Argumente, "UNREGISTER", Nothing)
            VB6 = GetParamFromArgs(Argumente, "VB6", Nothing)
            SILENT = GetParamFromArgs(Argumente, "SILENT", Nothing)
            TEST = GetParamFromArgs(Argumente, "TEST", Nothing)
        Catch
            Argumente = Nothing
        End Try

        Pfad = Nothing

        ' .NET mode always scans the program's own folder. The /VB6 mode asks the user to choose
        ' between a fixed subfolder of the 32-bit Common Files folder and a folder picked in a
        ' dialog.
        If Not VB6 Then
            Pfad = Application.StartupPath
        Else
            clsRtm.SelectBox(clsRtm.SelectboxConvertTextToItemHelper("Bitte auswählen|CommonFiles - Workshop|Anderer Ordner"),
                             fi,
                             -1,
                             Declarations.eStartPosition.keine,
                             0,
                             False,
                             Declarations.eSelectboxStyle.Liste)
            ' Only the choices 1 and 2 set a path. Any other value leaves Pfad as Nothing, and the
            ' DirectoryExists test below then reports that no registrations were made.
            If fi > 0 Then
                Select Case fi
                    Case 1
                        Pfad = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFilesX86), "Workshop")
                    Case 2
                        Pfad = clsStandarddialoge.DirBox("Bitte auswählen")
                End Select
            End If
        End If


        ' The stale failure list is removed first, so that a later read of the file cannot show
        ' names from an earlier run.
        If Len(Pfad) > 0 AndAlso My.Computer.FileSystem.FileExists(IO.Path.Combine(Pfad, ErrorFile)) Then
            WSKill(IO.Path.Combine(Pfad, ErrorFile), False)
        End If

        ' DirectoryExists is False for Nothing or an empty path, which sends a cancelled choice to
        ' the "no registrations" branch with a result of 0.
        If My.Computer.FileSystem.DirectoryExists(Pfad) Then

            ' In VB6 mode the pattern becomes "*.dll|*.ocx", which GetAllFilesIntern splits and
            ' searches once per part. Only the top folder is scanned, and d receives full paths.
            GetAllFiles(Pfad, "*.dll" & If(VB6, "|*.ocx", ""), d, True)

            If TEST Then
                MsgBox("Pfad =" & Pfad)
            End If

            ' If no file matched, d stays Nothing, meldung stays empty, no message box appears and
            ' the result is 0.
            If Not d Is Nothing Then

                If TEST Then
                    MsgBox("Anzahl DLLs =" & d.Count.ToString)
                End If

                ' The progress dialog is optional. If it cannot be created, every later access is
                ' skipped through the Nothing checks.
                Try
                    Progress = New clsProgress
                    Progress.Go(Nothing, clsProgress.ProgressDialogTyp.ProgressBar, "Registriere Dlls...", Nothing, d.Count, False, Nothing)
                Catch
                    Progress = Nothing
                End Try

                For Each DllName As String In d

                    i += 1

                    If Not Progress Is Nothing Then
                        Progress.ProgressValue = i
                    End If

                    ' assiRes is reset for each file so that the TEST message and the success
                    ' count never carry over a result from the previous file.
                    assiRes = False

                    Try

                        If Not VB6 Then 'DOTNET-Komponente

                            ' LoadFile throws for files that are not managed assemblies. That
                            ' lands in the outer Catch, which logs the error and moves on to the
                            ' next file.
                            ass = System.Reflection.Assembly.LoadFile(DllName)

                            If Not ass Is Nothing Then

                                'Sicherstellen, dass es sich wirklich um eine Workshop-Komponente handelt:
                                Dim attributes = System.Reflection.CustomAttributeExtensions.GetCustomAttributes(ass)
                                ' Only an assembly whose company attribute contains the expected
                                ' marker text is processed. Assemblies without it are skipped
                                ' silently and are counted neither as successes nor as failures.
                                For Each attribute In attributes
                                    If TypeOf attribute Is System.Reflection.AssemblyCompanyAttribute Then
                                        If DirectCast(attribute, System.Reflection.AssemblyCompanyAttribute).Company.ToUpper.Contains("WORKSHOP") Then
                                            RS = New System.Runtime.InteropServices.RegistrationServices()
                                            'Hier wird die alte Registrierung gelöscht, falls vorhanden.
                                            Try
                                                If Not Progress Is Nothing Then
                                                    Progress.InfoText = "De-Registriere '" & DllName & "'"
                                                End If
                                                ' The old registration is always removed first,
                                                ' including in register mode. A failed unregister
                                                ' only counts as an error when /UNREGISTER was
                                                ' given, because an assembly that was never
                                                ' registered would otherwise be reported.
                                                assiRes = RS.UnregisterAssembly(ass)
                                            Catch ex As UnauthorizedAccessException
                                                If Unregister Then
                                                    MsgBox("Zum Registrieren der Dateien werden Administratorenrechte benötigt." & vbCrLf &
                                                           "Bitte starten Sie das Programm erneut mit Administratorenrechten.",
                                                           MsgBoxStyle.OkOnly,
                                                           "Keine Admin-Rechte")
                                                    ' Admin stops both the attribute loop and the file
                                                    ' loop, and the run then jumps to Ende.
                                                    Admin = True
                                                End If
                                            Catch ex As Exception
                                                If Unregister Then
                                                    MachFehlerProtokoll(ex)
                                                End If
                                            End Try
                                            If Unregister Then
                                                If assiRes = False Then
                                                    [error] &= IO.Path.GetFileName(DllName) & vbCrLf
                                                Else
                                                    Cnt += 1
                                                End If
                                            End If

                                            If Not Unregister Then
                                                Try
                                                    If Not Progress Is Nothing Then
                                                        Progress.InfoText = "Registriere '" & DllName & "'"
                                                    End If
                                                    ' SetCodeBase records the file's location in the
                                                    ' registration, so COM clients can load the assembly
                                                    ' from this folder.
                                                    assiRes = RS.RegisterAssembly(ass, System.Runtime.InteropServices.AssemblyRegistrationFlags.SetCodeBase)
                                                Catch ex As UnauthorizedAccessException
                                                    MsgBox("Zum Registrieren der Dateien werden Administratorenrechte benötigt." & vbCrLf &
                                                           "Bitte starten Sie das Programm erneut mit Administratorenrechten.",
                                                           MsgBoxStyle.OkOnly,
                                                           "Keine Admin-Rechte")
                                                    Admin = True
                                                Catch ex As Exception
                                                    MachFehlerProtokoll(ex)
                                                End Try
                                                If assiRes = False Then
                                                    [error] &= IO.Path.GetFileName(DllName) & vbCrLf
                                                Else
                                                    Cnt += 1
                                                End If
                                            End If

                                            ' One matching company attribute is enough. The scan
                                            ' stops so the file is not handled twice.
                                            Exit For
                                        End If
                                    End If
                                    If Admin Then Exit For
                                Next

                            End If

                        Else 'VB6-Komponente

                            If Not Progress Is Nothing Then
                                Progress.InfoText = "De-Registriere " & DllName
                            End If
                            ' regsvr32 runs silently. Its exit code is the success test, where 0
                            ' means success, and ShellExecute returns -1 if it could not be
                            ' started at all.
                            fi = ShellExecute("regsvr32", Nothing,
                                              "/s /u """ & DllName & """",
                                              True)
                            If Unregister Then
                                If fi <> 0 Then
                                    [error] &= IO.Path.GetFileName(DllName) & vbCrLf
                                Else
                                    Cnt += 1
                                End If
                            End If

                            If Not Unregister Then
                                If Not Progress Is Nothing Then
                                    Progress.InfoText = "Registriere " & DllName
                                End If
                                ' In register mode the component is unregistered first and then
                                ' registered again. Only this second call decides success or
                                ' failure.
                                fi = ShellExecute("regsvr32", Nothing,
                                                  "/s """ & DllName & """",
                                                  True)
                                If fi <> 0 Then
                                    [error] &= IO.Path.GetFileName(DllName) & vbCrLf
                                Else
                                    Cnt += 1
                                End If
                            End If

                        End If

                    Catch ex As Exception

                        ' A failure on one file is logged and shown, and the loop continues with
                        ' the next file.
                        MachFehlerProtokoll(ex)

                    End Try

                    If TEST Then
                        MsgBox("DllName =" & DllName & vbCrLf & vbCrLf &
                               "OK = " & assiRes.ToString)
                    End If

                    If Admin Then Exit For

                Next

                If Progress Is Nothing Then 'bitte so belassen...
                Else
                    DirectCast(Progress, WSDispose).Dispose()
                End If

                ' meldung is still empty here, so nothing is shown at Ende and the partial count
                ' is returned.
                If Admin Then
                    GoTo Ende
                End If

                ' [error] holds one failed file name per line, so any non-empty text means at
                ' least one file failed.
                If Len([error]) > 0 Then

                    meldung = "Registrierung mit Fehlern beendet." & vbCr &
                              "Weitere Infos in Datei '" & ErrorFile & "' im Registrierungs-Ordner."

                    Try
                        ' StreamWriter(path) overwrites the file. If it cannot be opened, the list
                        ' is dropped, but the message box still refers to it.
                        Sw = New IO.StreamWriter(IO.Path.Combine(Pfad, ErrorFile))
                    Catch ex As Exception
                        Sw = Nothing
                    End Try
                    If Not Sw Is Nothing Then
                        Sw.WriteLine([error])
                        Sw.Close()
                        Sw = Nothing
                    End If
                    ' Any failure makes the exit code -1, even when other files succeeded.
                    Cnt = -1
                Else
                    ' Example: 12 successful files give the text "...abgeschlossen. (12)". In
                    ' unregister mode the text is prefixed with "De- ".
                    meldung = "Registrierung erfolgreich abgeschlossen. (" & Cnt.ToString & ")"
                    If Unregister Then
                        meldung = "De- " & meldung
                    End If
                End If
            End If
        Else
            meldung = "Keine Registrierungen vorgenommen."
            Cnt = 0
        End If

Ende:

        ' /SILENT suppresses the final message unless /TEST is also set.
        If SILENT = False Or TEST = True Then
            If Len(meldung) > 0 Then
                MsgBox(meldung, MsgBoxStyle.OkOnly, "WSRegister")
            End If
        End If

        Return Cnt

    End Function

    ''' <summary>
    ''' Writes a formatted report of the exception to a file and shows it to the user. The message
    ''' box blocks the registration loop until it is closed.
    ''' </summary>
    Private Sub MachFehlerProtokoll(ByVal ex As Exception)

        Dim meldung As String
        Dim Sw As IO.StreamWriter

        meldung = ErrorMessage(ex, "DoRegistration")

        ' The path is built with clsRtm helpers from the common application data folder.
        ' StreamWriter(path) overwrites, so only the most recent error report is kept.
        Sw = New IO.StreamWriter(clsRtm.MakePath(clsRtm.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "WSError.txt"))
        If Not Sw Is Nothing Then
            Sw.Write(meldung)
            Sw.Flush()
            Sw.Close()
            Sw = Nothing
        End If
        MsgBox(meldung, MsgBoxStyle.Critical, "WSRegister")

    End Sub

    ''' <summary>
    ''' Builds a multi-line report with header lines, the program name, version and start folder,
    ''' the procedure name when one is given, the message and the timestamp. The stack trace is
    ''' appended at the end when there is one.
    ''' </summary>
    Private Function ErrorMessage(ByVal ex As Exception, Optional ByVal Prozedurname As String = Nothing) As String

        Dim meldung As String = Nothing
        Dim stacktrace As String = ex.StackTrace

        meldung = "-------------------------------------------------------------" & vbCr &
                  "F E H L E R P R O T O K O L L vom Workshop ErrorPartner" & vbCr &
                  "-------------------------------------------------------------" & vbCr
        meldung &= System.Windows.Forms.Application.ProductName & " V" & System.Windows.Forms.Application.ProductVersion & vbCr & System.Windows.Forms.Application.StartupPath & vbCr
        meldung &= "-------------------------------------------------------------" & vbCr
        meldung &= "FEHLERBESCHREIBUNG:" & vbCr
        ' The procedure line is left out when Prozedurname is Nothing or empty.
        meldung &= If(Len(Prozedurname) > 0, vbTab & "Prozedur: " & Prozedurname & vbCr, String.Empty)
        meldung &= vbTab & vbTab & "Fehler: " & ex.Message & vbCr & vbTab & "Datum/Uhrzeit: " & Now.ToString("dd.MM.yyyy, HH:mm") & vbCr
        meldung &= "-------------------------------------------------------------"

        If Len(stacktrace) > 0 Then
            meldung &= vbCr & "Stacktrace: " & vbCr & stacktrace
        End If

        Return meldung

    End Function

    ''' <summary>
    ''' Checks whether the current Windows identity is in the built-in Administrators role. Under
    ''' User Account Control a process that is not elevated gets False here, even for an
    ''' administrator account. Any exception also gives False.
    ''' </summary>
    Private Function UserIsAdmin() As Boolean

        Dim IstAdmin As Boolean
        Dim identity = System.Security.Principal.WindowsIdentity.GetCurrent()
        Dim principal As New System.Security.Principal.WindowsPrincipal(identity)

        Try
            IstAdmin = principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)
        Catch ex As UnauthorizedAccessException
            IstAdmin = False
        Catch ex As Exception
            IstAdmin = False
        End Try

        Return IstAdmin

    End Function

    ''' <summary>
    ''' Index 0 of Environment.GetCommandLineArgs is the program path, so the loop starts at 1.
    ''' Example: the arguments /VB6 and /SILENT give "/VB6 /SILENT".
    ''' </summary>
    Private Function GetCommandLineArgs() As String

        Dim Argumente As String
        Dim i As Integer

        Argumente = String.Empty

        For i = 1 To Environment.GetCommandLineArgs.Count - 1
            Argumente &= " " & Environment.GetCommandLineArgs(i)
        Next

        Return Argumente.Trim

    End Function

    ''' <summary>
    ''' Case is ignored. Example: for Argumente "/SILENT /TEST" and Param "TEST", the first token
    ''' "/SILENT" does not match, the space is skipped, "/TEST" matches, and the result is True with
    ''' Arg set to Nothing.
    ''' </summary>
    Private Function GetParamFromArgs(ByVal Argumente As String, ByVal Param As String, ByRef Arg As String) As Boolean

        'gibt TRUE zurück, wenn Param in Argumente enthalten ist
        'bei Param:xyz wird xyz in Arg zurückgegeben
        'Param ohne Doppelpunkt liefert nothing

        Dim p As Integer
        Dim Trenner As String
        Dim Argument As String

        ' Arg serves as the upper-case working copy that is consumed token by token. Its final
        ' value becomes the ByRef result.
        Arg = UCase(Argumente)
        Param = UCase(Param)

        GetParamFromArgs = False

        While Not GetParamFromArgs And Len(Arg) > 0

            ' A token starts either with a quote followed by a switch, or directly with one of the
            ' two switch characters tested here. Any other character is skipped one at a time by
            ' the Else branch.
            If Left(Arg, 2) = """/" Or AscW(Arg) = 47 Or AscW(Arg) = 45 Then
                If AscW(Arg) = 34 Then
                    Trenner = """ "
                    Arg = Mid(Arg, 2)
                Else
                    Trenner = " "
                End If
                ' p is the length of the token up to the separator. In the quoted form the
                ' separator is a quote followed by a space, so the closing quote is not included.
                p = InStr(1, Arg, Trenner) - 1
                If p < 0 Then
                    p = Len(Arg)
                    ' A quoted token at the very end has no following space, so its trailing quote
                    ' is removed by shortening p by one.
                    If Len(Trenner) = 2 Then
                        p -= 1
                    End If
                End If
                Argument = Left(Arg, p)
                Arg = Mid(Arg, p + 1)
                ' Mid(Argument, 2) drops the switch character, so "/TEST" is compared as "TEST".
                If Mid(Argument, 2) = Param Then
                    Arg = Nothing
                    GetParamFromArgs = True
                ElseIf Mid(Argument, 2, Len(Param) + 1) = Param & ":" Then
                    p = Len(Argument) - (Len(Param)) - 2
                    Arg = Mid(Argumente, Len(Argumente) - Len(Arg) - p + 1, p)
                    GetParamFromArgs = True
                End If
            Else
                Arg = Mid(Arg, 2)
            End If

        End While

    End Function

    ''' <summary>
    ''' Deletes a folder tree or a single file, either to the recycle bin or permanently. It returns
    ''' True when the target is gone or never existed, and False when deletion threw.
    ''' </summary>
    Private Function WSKill(ByVal Pfad As String, ByVal InPapierkorb As Boolean) As Boolean

        'Sub... löscht Verzeichnisse oder Dateien, und zwar
        '   samt Unterverzeichnissen
        '   auf oder
        '   ohne Papierkorb
        'Pfad = Verzeichnis- oder Dateiname
        'INPAPIERKORB - Wenn False, keine Zwischenstation. Wenn Wahr, geht es in den Papierkorb.

        Dim OK As Boolean
        Dim O As FileIO.RecycleOption

        WSKill = False

        If InPapierkorb Then
            O = FileIO.RecycleOption.SendToRecycleBin
        Else
            O = FileIO.RecycleOption.DeletePermanently
        End If
        If My.Computer.FileSystem.DirectoryExists(Pfad) Then
            Try
                My.Computer.FileSystem.DeleteDirectory(Pfad, FileIO.UIOption.OnlyErrorDialogs, O)
                WSKill = True
            Catch ex As Exception
                WSKill = False
            End Try
        End If
        ' This branch also runs after a failed directory delete. The path is then no file, so it
        ' reports True because neither a file nor a folder is found.
        If WSKill = False Then
            If My.Computer.FileSystem.FileExists(Pfad) Then
                Try
                    My.Computer.FileSystem.DeleteFile(Pfad, FileIO.UIOption.OnlyErrorDialogs, O)
                    WSKill = True
                Catch ex As Exception
                    WSKill = False
                End Try
            Else
                'Weder Verzeichnis noch Datei vorhanden.
                WSKill = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Compares the upper-cased file name with the pattern using Like. When the pattern ends in "."
    ''' or ".*", a name without an extension is retried with a dot appended. Example: "README" fails
    ''' "*.*", but "README." matches it. The pattern must already be upper case, which
    ''' GetAllFilesIntern2 ensures.
    ''' </summary>
    Private Function IsOkay(ByRef File As String, ByRef Pattern As String) As Boolean

        'Ersetzt LIKE, dessen Ergebnis nur zutreffend ist, wenn Filea Silastamp entspricht.
        'Bei Pattern *.* oder *. werden keine Dateien ohne Punkt gefunden, bei *.a aber.

        Dim OK As Boolean

        IsOkay = File.ToUpper Like Pattern

        If IsOkay = False Then
            If Pattern.EndsWith(".") Or Pattern.EndsWith(".*") Then
                IsOkay = (File.ToUpper & ".") Like Pattern
            End If
        End If

    End Function

    ''' <summary>
    ''' Overload for a List. It leaves Field unchanged when nothing is found, because the array is
    ''' only converted when the count is positive.
    ''' </summary>
    Private Function GetAllFiles(ByVal Root As String,
                                 ByVal Pattern As String,
                                 ByRef Field As List(Of String),
                                 Optional ByVal IncludeFullPath As Boolean = False,
                                 Optional ByVal Counter As Integer = -1,
                                 Optional ByVal DontShowHidden As Boolean = False,
                                 Optional ByVal MitDirs As Boolean = False) As Integer

        Dim d() As String = Nothing
        Dim m As Integer

        m = GetAllFiles(Root, Pattern, d, IncludeFullPath, Counter, DontShowHidden, MitDirs)

        If m > 0 Then
            Field = d.ToList
        End If

        Return m

    End Function

    Private Function GetAllFiles(ByVal Root As String,
                                 ByVal Pattern As String,
                                 ByRef Field() As String,
                                 Optional ByVal IncludeFullPath As Boolean = False,
                                 Optional ByVal Counter As Integer = -1,
                                 Optional ByVal DontShowHidden As Boolean = False,
                                 Optional ByVal MitDirs As Boolean = False) As Integer

        GetAllFiles = GetAllFilesIntern(Root, Pattern, Field, IncludeFullPath, Counter, DontShowHidden, MitDirs)

    End Function

    ''' <summary>
    ''' Splits the pattern at "|" and searches once per part, joining the results in pattern order.
    ''' Example: 3 DLLs and 2 OCXs fill Field(0..2) first, then enlarge it to five slots and copy
    ''' the OCXs to index 3. With no matches at all, Field stays Nothing and the function returns
    ''' its default of 0.
    ''' </summary>
    Private Function GetAllFilesIntern(ByVal Root As String,
                                       ByVal Pattern As String,
                                       ByRef Field() As String,
                                       Optional ByVal IncludeFullPath As Boolean = False,
                                       Optional ByVal Counter As Integer = -1,
                                       Optional ByVal DontShowHidden As Boolean = False,
                                       Optional ByVal MitDirs As Boolean = False) As Integer

        Dim fields As New List(Of String())
        Dim tempField() As String = Nothing
        Dim Cnt As Integer
        Dim Patterns() As String
        Dim i As Integer

        Field = Nothing

        'Wenn im Pattern eine | enthalten ist, dann darf der Pattern-String "aufgetrennt"
        'und separat verarbeitet werden.
        'Ja, ich nutze | hier als Trennzeichen. Weil ich es als "oder" verstehe
        'und wenn ich ein Komma verwenden würde, es a) uberlesen wird,
        '     oder b) als (immer erlaubtes) Dateinamenszeichen falsch verarbeitet.
        Patterns = Split(Pattern, "|")

        For i = 0 To Patterns.Count - 1

            Cnt = GetAllFilesIntern2(Root, Patterns(i), tempField, IncludeFullPath, Counter, DontShowHidden, MitDirs)

            If Cnt > 0 Then
                fields.Add(tempField)
            End If

        Next

        If fields.Count > 0 Then

            For i = 0 To fields.Count - 1

                Cnt = fields(i).Count 'gefundene Elemente im aktuellen Pattern

                'Fields soll gleich lang sein wie die Summe (gefundenen Elemente aller Patterns)
                If Field Is Nothing Then
                    ReDim Field(Cnt - 1)
                Else
                    ReDim Preserve Field(Field.Count + Cnt - 1)
                End If

                ' The copy goes into the slots just added at the end. For the first pattern that
                ' start index is 0.
                fields(i).CopyTo(Field, Field.Count - Cnt)

            Next

            GetAllFilesIntern = Field.Count

        End If

    End Function

    ''' <summary>
    ''' Lists the entries of a single folder, without subfolders, that match one pattern. Cnt is the
    ''' index of the last filled slot, so the function returns Cnt + 1. Example: two matching DLLs
    ''' take Cnt from -1 to 1 and return 2.
    ''' </summary>
    Private Function GetAllFilesIntern2(ByVal Root As String,
                                        ByVal Pattern As String,
                                        ByRef Field() As String,
                                        Optional ByVal IncludeFullPath As Boolean = False,
                                        Optional ByVal Counter As Integer = -1,
                                        Optional ByVal DontShowHidden As Boolean = False,
                                        Optional ByVal MitDirs As Boolean = False) As Integer

        'Liefert alle Dateien in Root, wie sie dem Pattern entsprechen.
        'Root      - Verzeichnis, bei der es zu suchen gilt.
        'PATTERN - Dateimuster. Beispielsweise *.doc, mybuch.doc, *.* oder auch mit ???
        'FIELD - In diesem wird ein String-Array mit den gefundenen Dateien zurückgegeben.
        'RESULT - Anzahl gefundener Files.
        'COUNTER - Anzahl bisher gefundener Files. Default = -1.
        'DontShowHidden = Hidden-Dateien (versteckte) werden NICHT aufgelistet.
        'MitDirs        - Verzeichnisse werden mit aufgelistet.

        Dim Cnt As Integer
        Dim Datei As String
        Dim FHandle As IntPtr 'Wie bei den API-Funcs üblich ist das ein Handle auf die Dateiliste
        Dim FDaten As WIN32_FIND_DATA

        ' A Counter from an earlier call lets new entries continue after that index in an existing
        ' Field.
        If Counter > -1 Then
            Cnt = Counter
        Else
            Cnt = -1
        End If

        Pattern = UCase(Pattern)
        ' FindFirstFile does its own wildcard match. The result is still checked again with IsOkay
        ' below.
        FHandle = FindFirstFile(IO.Path.Combine(Root, Pattern), FDaten)

        ' Both the null handle and the invalid-handle value mean "no match". FindClose is then not
        ' called.
        If FHandle <> IntPtr.Zero AndAlso FHandle <> New IntPtr(-1) Then

            Do

                ' Bit 2 is the hidden attribute, as the values noted below show.
                If DontShowHidden = False Or (FDaten.dwFileAttributes And 2) <> 2 Then
                    'a.txt: FDaten.dwFileAttributes 32
                    'hidden.txt:                    34

                    Datei = FDaten.cFileName

                    ' Only names that satisfy the pattern under Like are kept. An empty pattern
                    ' accepts everything.
                    If Len(Pattern) = 0 Or IsOkay(Datei, Pattern) Then

                        Cnt += 1
                        ' Cnt is the index of the last filled slot and starts at -1, so the count
                        ' returned is Cnt + 1. The slot is added before the directory test, and a
                        ' skipped directory gives its index back.
                        ReDim Preserve Field(Cnt)

                        If (FDaten.dwFileAttributes And IO.FileAttributes.Directory) = IO.FileAttributes.Directory Then
                            '16
                            '0x10 -        The handle identifies a directory.
                            '0x20 -        The handle identifies a file or directory that is an archive file or directory. Applications typically use this flag to mark files for backup or removal.
                            If Datei <> "." And Datei <> ".." And MitDirs Then

                                ' Directories are always stored with their full path, whatever
                                ' IncludeFullPath says.
                                Field(Cnt) = IO.Path.Combine(Root, Datei)

                            Else

                                'Verzeichnisse zählen daher nicht mit.
                                Cnt -= 1
                                ReDim Preserve Field(Cnt)

                            End If

                        Else

                            If IncludeFullPath Then
                                Field(Cnt) = IO.Path.Combine(Root, Datei)
                            Else
                                Field(Cnt) = Datei
                            End If

                        End If

                    End If

                End If

            Loop While FindNextFile(FHandle, FDaten) '// ... solange mit Daten füllen

            ' The handle must be closed once FindNextFile reports that no more entries remain.
            FindClose(FHandle)

        Else

            ' Only a top-level call, where Counter is -1, clears Field. A call that continues an
            ' earlier list keeps what that list already holds.
            If Counter = -1 Then
                'wenn nix gefunden - nach (Haupt-Aufruf) wieder leer machen.
                Field = Nothing
            End If

        End If

        Return Cnt + 1

    End Function

    ''' <summary>
    ''' Starts a program with optional verb and arguments. When Wait is True it returns the exit
    ''' code, otherwise 0. It returns -1 if starting or waiting throws.
    ''' </summary>
    Private Function ShellExecute(ByVal File As String, ByVal Operation As String,
                                  ByVal Parameters As String,
                                  ByVal Wait As Boolean) As Integer

        Using Pro As New Process
            With Pro.StartInfo
                .FileName = File
                .ErrorDialog = True
                If Operation IsNot Nothing Then
                    If Len(Operation) > 0 Then
                        .Verb = Operation
                    End If
                End If
                If Parameters IsNot Nothing Then
                    If Len(Parameters) > 0 Then
                        .Arguments = Parameters
                    End If
                End If
            End With
            Try
                Pro.Start()
                If Wait Then
                    Pro.WaitForExit()
                    ' ExitCode can only be read after WaitForExit returns. Example: regsvr32
                    ' reports 0 on success, and any other value is treated as a failure by the
                    ' caller.
                    Return Pro.ExitCode
                Else
                    'Ohne Wait gibt es keinen Exitcode, daher wird 0 zurückgegeben.
                    Return 0
                End If
            Catch ex As Exception
                Return -1
            End Try
        End Using

    End Function

End Module
