' Checks the KB-II booking files in the application data folder, repairs what it can and collects
' its findings as report text. Go dispatches on the program ID: 99100 opens a progress dialog,
' while 99099 runs Startkontrolle, which deletes stale DTA files and old database folders, then
' runs PruefKBII and shows the collected report in a message box. PruefKBII works in a fixed order
' through the print file, spool file, running-number file, sum file and info database, passing the
' booking numbers found in each step on to the next. Every finding goes through AddReport into
' mReport.
Imports System.Collections.ObjectModel
Imports Workshop.WSRtmNet

Public Class clsDatenkontrolle
    Inherits WSClass

    ''' <summary>
    ''' Progress dialog, created only in mode 99100; AddReport mirrors the report into its InfoText,
    ''' and the DisposeWS handler releases it.
    ''' </summary>
    Private WithEvents mAnzeige As clsProgress
    Private mProgID As ProgItem
    ''' <summary>
    ''' Report lines joined with vbCrLf; Nothing counts as empty because Len(Nothing) is 0, which is
    ''' how Startkontrolle tells whether anything was found.
    ''' </summary>
    Private mReport As String
    ''' <summary>
    ''' Read by AddReport only; the check steps in PruefKBII test the Stopped member instead.
    ''' </summary>
    Private ReadOnly mStopped As Boolean

    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        ' Cancel is the default result; only mode 99099 can turn it into OK.
        Go = DialogResult.Cancel
        MyBase.Go(GoParams)

        mProgID = GoParams.ProgID
        Select Case mProgID.ID
            Case 99100
                mReport = Nothing
                mAnzeige = New clsProgress
                ' The dialog starts with an empty report because mReport was cleared just before.
                mAnzeige.Go(Nothing, clsProgress.ProgressDialogTyp.ProgressBar, "Datenkontrolle", mReport, 0, True, Nothing)
            Case 99099
                ' OK here means Startkontrolle had findings to show, not that the data is in
                ' order.
                If Startkontrolle() Then Go = DialogResult.OK
        End Select

    End Function

    ''' <summary>
    ''' Kontrolle der Dateien im Programmverzeichnis
    ''' </summary>
    Private Function Startkontrolle() As Boolean
        ' Clean-up runs first, and mReport is cleared only afterwards, so the message box holds
        ' just what PruefKBII reports.
        Call DeleteOldData()
        mReport = Nothing
        Call PruefKBII()
        ' True is returned only after showing a non-empty report; otherwise the function falls
        ' through and returns the default False.
        If Len(mReport) > 0 Then
            MsgBoxPrint("Programmversion: " & WSStart.ProgrammVersion(WSStart.eProgVersion.pvBuild) & vbCrLf & mReport, Declarations.WSMsgBoxButtons.OKOnly, wsIcons.eIcons.[ERROR], "Datenkontrolle", False, False, True)
            Return True
        End If
    End Function

    ''' <summary>
    ''' Löschen alter Daten-Dateien und -Verzeichnisse.
    ''' </summary>
    Private Sub DeleteOldData()
        Dim DateiNamen() As String = Nothing
        WSStart.MyApplication.SplashMessage = "Der Datenbestand wird geprüft..."

        ' 5.) Alte DTA-Dateien in DTA-Verzeichnis
        Dim Notlauf As String

        Dim i As Integer
        Dim Anzahl As Integer
        Dim infoDTA As IO.DirectoryInfo

        ' Every *.dta file in the DTA subfolder is deleted; GetAllFiles returns the count used as
        ' loop bound and fills DateiNamen with names that are joined to the folder path again.
        Notlauf = MakePath(WSStart.App_DataDir, "DTA")
        If IO.Directory.Exists(Notlauf) Then
            infoDTA = My.Computer.FileSystem.GetDirectoryInfo(Notlauf)
            If infoDTA IsNot Nothing Then
                Anzahl = GetAllFiles(Notlauf, "*.dta", DateiNamen, False, -1, False, False)
                If Anzahl > 0 Then
                    ' The wait cursor is switched on only when files are deleted, but it is reset
                    ' further down in every case.
                    WSStart.ChangeMouse(True)
                    WSStart.MyApplication.SplashMessage = Anzahl & " veraltete DTA-Dateien werden gelöscht..."
                    For i = 0 To Anzahl - 1
                        My.Computer.FileSystem.DeleteFile(MakePath(Notlauf, DateiNamen(i)))
                    Next
                End If
                ' EnumerateFiles counts all remaining files, not only *.dta, so the folder is
                ' removed only when it is completely free of files; DeleteAllContents then also
                ' removes any empty subfolders.
                If infoDTA.EnumerateFiles.Count = 0 Then
                    infoDTA = Nothing
                    My.Computer.FileSystem.DeleteDirectory(Notlauf, FileIO.DeleteDirectoryOption.DeleteAllContents)
                End If
                WSStart.ChangeMouse(False)
            End If
        End If

        ' Alte Datenbanken löschen
        ' Sind alte Versionen vorhanden?
        WSStart.MyApplication.SplashMessage = "Veraltete Datenbanken werden gelöscht..."
        Dim subdirs As ReadOnlyCollection(Of String)
        ' If the listing throws, subdirs stays Nothing and the loop below is skipped; On Error
        ' GoTo 0 restores normal error handling right after.
        On Error Resume Next
        ' Gibt eine Exception, wenn keine Unterverzeichnisse vorhanden sind.
        subdirs = My.Computer.FileSystem.GetDirectories(WSStart.App_DataDir)
        On Error GoTo 0
        If subdirs IsNot Nothing Then
            For Each subdir As String In subdirs
                ' Folder names are uppercased before comparing, so "Adress.dbd" and "ADRESS.DBD"
                ' both match; only folders are listed, so backup files such as KBIIDruk.sik are
                ' not touched here.
                Notlauf = FileName(UCase(subdir), False)
                ' Alte Versionen löschen
                If Right(Notlauf, 4) = ".SIK" Then
                    ' .sik löschen
                    My.Computer.FileSystem.DeleteDirectory(subdir, FileIO.DeleteDirectoryOption.DeleteAllContents)
                ElseIf Notlauf = "ADRESS.DBD" Then
                    My.Computer.FileSystem.DeleteDirectory(subdir, FileIO.DeleteDirectoryOption.DeleteAllContents)
                ElseIf Notlauf = "TEXTEALT.DBD" Then
                    My.Computer.FileSystem.DeleteDirectory(subdir, FileIO.DeleteDirectoryOption.DeleteAllContents)
                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' Prüft die KB-II Dateien KBIIDruk.dat, KBIIDruk.spl, KBIINr.kb2 und KBII.sum.
    ''' </summary>
    ''' <remarks>Fehler werden vorzugsweise beseitigt</remarks>
    Private Sub PruefKBII()
        Dim Reihe As Integer                    ' Reihe in gestautsdat
        Dim ReiheKBII As Integer                ' Reihe in kbii
        Dim NummerOK As Boolean                 ' Flag Rekonstruktion der Druckdatei
        Dim NummerFehler As Boolean             ' Flag Fehler in der Nummerierung
        Dim LetzteBuchungFehlt As Boolean       ' Flag keine Buchungsnummer gefunden
        Dim Zeile As String = ""                ' Datenzeile
        Dim VorigeZeile As Integer              ' Datensatz der ersten nicht gedruckten Buchung
        ' Carries the last booking number read in unbroken sequence, from the print file on into
        ' the spool file check and the later steps.
        Dim NeueNummer As String = ""           ' neue Buchungsnummer
        Dim LetzteDruck As String = ""          ' Nummer letzte gedruckte Buchung bezogen auf Druck
        Dim LetzteDruckGef As String = ""       ' Nummer letzte gedruckte Buchung bezogen auf gef. kbii
        ' In practice this holds the first booking number still pending in the print or spool
        ' file, or else the next counter value; step 4 expects it to equal the last printed
        ' booking plus 1.
        Dim LetzteBuchung As String = ""        ' Nummer der letzten Buchung laut kb2nr.kb2
        Dim LetzteGedruckte As Integer          ' Nummer letzte gedruckte Buchung
        Dim Anzahl As Integer                   ' Anzahl Felder in gestautsdat
        Dim Daten() As String = Nothing         ' Feld für Daten
        Dim WertKB2 As Integer                  ' kb2
        Dim ZeilenZaehler As Integer            ' Zeilenzähler
        ' Despite the name, True means the data read so far is intact; False marks a truncated
        ' record or broken numbering.
        Dim DateiFehler As Boolean              ' Flag Fehler in der Datei
        Dim ReadELogDat As IO.StreamReader = Nothing
        Dim WriteELogDat As IO.StreamWriter = Nothing
        Dim Schritt As String                   ' letzter durchgeführter Vorgang
        Dim Readfile As IO.StreamReader         ' Datei lesen
        Dim WSDB As clsWSDB
        Dim kl As clsWSIndex

#If DEBUG Then
        If WSStart.IstIde Then
            'halten
        End If
#End If
        On Error GoTo DataError

        Dim ok As Boolean
        Dim pos As Boolean
        Dim File As String
        ' Used for Base64 decoding in steps 1 and 2 and for encoding when the print file is
        ' rebuilt in step 6.
        Dim crypt As New clsWSCrypt

        ' 1.) KB-II Druckdatei prüfen KBIIDruk.dat
        WSStart.MyApplication.SplashMessage = "Prüfe KB-II Druckdatei"
        ' Number of lines per booking record in the print and spool files: 21 in the new format,
        ' 16 in the old one.
        If clsKB2.KB2Neu Then
            Anzahl = 21
        Else
            Anzahl = 16
        End If
        File = MakePath(WSStart.App_DataDir, "KBIIDruk.DAT")
        Schritt = "Read KBIIDruk.dat"
        If Exist(File) Then
            ReadELogDat = OpenRead(File)
            If ReadELogDat IsNot Nothing Then
                ZeilenZaehler = 0

                DateiFehler = True
                ok = True
                ' Daten is used 1-based; index 0 stays unused.
                ReDim Daten(Anzahl)
                ' Each pass of the outer loop reads one complete record; reaching end of file
                ' inside a record marks the file as truncated.
                Do While Not WS_Eof(ReadELogDat) ' Solange bis Dateiende erreicht ist

                    For Reihe = 1 To Anzahl ' Werte einlesen
                        If WS_Eof(ReadELogDat) Then
                            DateiFehler = False
                        Else
                            Zeile = WS_LineInput(ReadELogDat)

                            If ok Then
                                ' The ok flag makes sure that only the very first line is checked
                                ' for a leading UTF-8 byte-order mark.
                                If Left(Zeile, 3) = Chr(&HEF) & Chr(&HBB) & Chr(&HBF) Then Zeile = Mid(Zeile, 4)
                                ok = False
                            End If

                            If Len(Zeile) > 0 Then
                                ' erstes Zeichen klären
                                Zeile = crypt.FromBase64(Zeile, CryptStringFlags.CRYPT_STRING_BASE64)
                                WertKB2 = Asc(Zeile)
                                Daten(Reihe) = Mid(Zeile, 2)
                                ' entschlüsseln
                                Daten(Reihe) = Schluessel(Daten(Reihe), WertKB2)
                                pos = True
                            Else
                                Daten(Reihe) = Nothing
                            End If
                        End If
                    Next

                    ' A stop request closes the file and leaves the procedure, skipping every
                    ' later step.
                    If Stopped Then WS_Close(ReadELogDat) : Exit Sub

                    ' Alle Werte erhalten
                    If DateiFehler Then

                        ' Checks that the numbering runs on without gaps. Example: after 41 the
                        ' next record must carry 42; if it carries 44, the file counts as broken
                        ' at that record, which is then not counted. The first record sets
                        ' LetzteBuchung.
                        If Len(NeueNummer) > 0 Then
                            If Val(NeueNummer) + 1 <> Val(Daten(1)) Then
                                DateiFehler = False
                            End If
                        Else
                            LetzteBuchung = Daten(1)
                        End If

                        If DateiFehler Then
                            NeueNummer = Daten(1)   ' Buchungsnummer sichern
                            ZeilenZaehler = ZeilenZaehler + 1
                        End If
                    Else
                        ' Leaves at the first fault, so ZeilenZaehler holds the number of good
                        ' records that come before it.
                        Exit Do
                    End If

                Loop
                WS_Close(ReadELogDat)
                ErrorHandler(-1)
                If Not DateiFehler Then
                    ' kbiidruck.dat reparieren
                    WSStart.SchreibeLogBuch("PruefKBII", "KBIIDruk.dat ist fehlerhaft und wird gekürzt", 0)
                    AddReport("Im KB-II Druckspeicher sind nach der Buchung " & NeueNummer & " fehlerhafte Daten gespeichert Der Speicher wird entsprechend gekürzt.")

                    ' The file is shortened only if at least one good record exists; if the very
                    ' first record is bad, the fault is only reported.
                    If ZeilenZaehler > 0 Then

                        Schritt = "Read KBIIDruk.dat Write Temp.dat"
                        'Temporäre Datei im spool Ordner anlegen
                        WriteELogDat = OpenWrite(MakePath(WSStart.App_DataDir, "Temp.dat"))

                        If WriteELogDat IsNot Nothing Then

                            ' The first ZeilenZaehler records are copied as raw encoded lines, so
                            ' nothing needs re-encoding. Example: 3 good records of 21 lines give
                            ' 63 lines.
                            ReadELogDat = OpenRead(File)
                            If ReadELogDat IsNot Nothing Then

                                For Reihe = 1 To ZeilenZaehler
                                    For ReiheKBII = 1 To Anzahl
                                        Zeile = WS_LineInput(ReadELogDat)
                                        WS_Print(WriteELogDat, Zeile)
                                    Next
                                Next
                                WS_Close(ReadELogDat)
                            End If

                            WS_Close(WriteELogDat)
                        End If

                        ErrorHandler(0)

                        ' The old backup is removed and the current file is renamed to
                        ' KBIIDruk.sik before Temp.dat takes its name, so the unshortened data
                        ' remains as the backup.
                        If Exist(MakePath(WSStart.App_DataDir, "KBIIDruk.sik")) Then
                            'Alte kbiidru.sik löschen
                            Schritt = "Kill KBIIDruk.sik"
                            SecureKill(MakePath(WSStart.App_DataDir, "KBIIDruk.sik"))
                            ErrorHandler(-1)
                        End If
                        Schritt = "Name KBIIDruk.dat"
                        ' kbiidruk.dat umbenennen 
                        Rename(File, MakePath(WSStart.App_DataDir, "KBIIDruk.sik"))
                        ' temp.dat umbenennen 
                        Rename(MakePath(WSStart.App_DataDir, "Temp.dat"), File)
                        ErrorHandler(-1)
                    End If

                Else
                    'Datei ist in Ordnung
                    If mProgID.ID = 99100 Then
                        ' In the intact case Daten(1) still holds the last record's number, so the
                        ' report shows the pending range from first to last; for an empty file
                        ' both ends are empty.
                        AddReport("Im KB-II sind die Buchungen " & LetzteBuchung & " bis " & Daten(1) & " gespeichert, aber noch nicht gedruckt.")
                    End If
                End If
                ' Last consecutive booking number in the print file, or empty if it held no good
                ' record.
                LetzteDruckGef = NeueNummer
            End If
        End If

        ' 2.) KB-II Spooldatei prüfen KBIIDruk.spl
        If Not Stopped Then
            WSStart.MyApplication.SplashMessage = "Prüfe KB-II Spooldatei"
            Schritt = "KBIIDruk.spl"
            If Exist(MakePath(WSStart.App_DataDir, "KBIIDruk.SPL")) Then
                Schritt = "Read KBIIDruk.spl"
                ReadELogDat = OpenRead(MakePath(WSStart.App_DataDir, "KBIIDruk.SPL"))
                If ReadELogDat IsNot Nothing Then

                    ZeilenZaehler = 0

                    ' NeueNummer and LetzteBuchung are not reset, so the spool file's first record
                    ' must continue the print file's numbering. Example: if the print file ends
                    ' with 43, the spool file must start with 44. LetzteBuchung is taken from the
                    ' spool file only if the print file supplied none.
                    DateiFehler = True
                    ok = True
                    ' Reuses the array from step 1 when that step ran.
                    If Daten Is Nothing Then ReDim Daten(Anzahl)

                    Do While Not WS_Eof(ReadELogDat) ' Solange bis Dateiende erreicht ist

                        For Reihe = 1 To Anzahl ' Werte einlesen
                            If WS_Eof(ReadELogDat) Then
                                DateiFehler = False
                            Else
                                Zeile = WS_LineInput(ReadELogDat)

                                If ok Then
                                    If Left(Zeile, 3) = Chr(&HEF) & Chr(&HBB) & Chr(&HBF) Then Zeile = Mid(Zeile, 4)
                                    ok = False
                                End If

                                If Len(Zeile) > 0 Then
                                    ' erstes Zeichen klären
                                    Zeile = crypt.FromBase64(Zeile, CryptStringFlags.CRYPT_STRING_BASE64)
                                    WertKB2 = Asc(Zeile)
                                    Daten(Reihe) = Mid(Zeile, 2)
                                    ' entschlüsseln
                                    Daten(Reihe) = Schluessel(Daten(Reihe), WertKB2)
                                    pos = True
                                Else
                                    Daten(Reihe) = Nothing
                                End If
                            End If
                        Next

                        ' Alle Werte erhalten
                        If DateiFehler Then

                            If Len(NeueNummer) > 0 Then
                                If Val(NeueNummer) + 1 <> Val(Daten(1)) Then
                                    DateiFehler = False
                                End If
                            Else
                                LetzteBuchung = Daten(1)
                            End If

                            If DateiFehler Then
                                NeueNummer = Daten(1)   ' Buchungsnummer sichern
                                ZeilenZaehler = ZeilenZaehler + 1
                            End If
                        Else
                            Exit Do
                        End If

                    Loop
                    WS_Close(ReadELogDat)
                    ErrorHandler(-1)

                    If Not DateiFehler Then
                        WSStart.SchreibeLogBuch("PruefKBII", "KBIIDruk.spl ist fehlerhaft und wird gekürzt", 0)
                        AddReport("Im KB-II Spool-Speicher sind nach der Buchung " & NeueNummer & " fehlerhafte Daten gespeichert! Der Speicher wird entsprechend gekürzt.")

                        If ZeilenZaehler > 0 Then

                            Schritt = Schritt & " Write Temp.dat"
                            'Temporäre Datei im spool Ordner anlegen
                            WriteELogDat = OpenWrite(MakePath(WSStart.App_DataDir, "Temp.dat"))

                            If WriteELogDat IsNot Nothing Then

                                ReadELogDat = OpenRead(MakePath(WSStart.App_DataDir, "KBIIDruk.SPL"))
                                If ReadELogDat IsNot Nothing Then

                                    For Reihe = 1 To ZeilenZaehler
                                        For ReiheKBII = 1 To Anzahl
                                            Zeile = WS_LineInput(ReadELogDat)
                                            WS_Print(WriteELogDat, Zeile)
                                        Next
                                    Next
                                    WS_Close(ReadELogDat)
                                End If

                                WS_Close(WriteELogDat)
                            End If

                            ErrorHandler(0)

                            ' The spool file uses the same backup name as the print file, so if
                            ' both are shortened in one run, the spool original replaces the print
                            ' file's backup.
                            If Exist(MakePath(WSStart.App_DataDir, "KBIIDruk.sik")) Then
                                'Alte kbiidru.sik löschen
                                Schritt = "Kill KBIIDruk.sik"
                                SecureKill(MakePath(WSStart.App_DataDir, "KBIIDruk.sik"))
                                ErrorHandler(-1)
                            End If
                            'kbiidru.spl umbenennen 
                            Schritt = "Name KBIIDruk.spl"
                            Rename(MakePath(WSStart.App_DataDir, "KBIIDruk.SPL"), MakePath(WSStart.App_DataDir, "KBIIDruk.sik"))
                            ' temp.dat umbenennen 
                            Rename(MakePath(WSStart.App_DataDir, "Temp.dat"), MakePath(WSStart.App_DataDir, "KBIIDruk.SPL"))
                            ErrorHandler(-1)
                        End If

                    Else
                        'Datei ist in Ordnung
                        If mProgID.ID = 99100 Then
                            AddReport("Im KB-II Spool-Speicher sind die Buchungen " & LetzteBuchung & " bis " & Daten(1) & " gespeichert, aber noch nicht verbucht.")
                        End If
                    End If
                    ' Last consecutive number after the spool file, which continues the count from
                    ' the print file.
                    LetzteDruck = NeueNummer
                End If
            End If
        End If

        ' 3.) KBII Nummer prüfen KBIINR.KB2
        If Not Stopped Then
            WSStart.MyApplication.SplashMessage = "Prüfe KB-II laufende Nummer"
            Schritt = "Read KBIINr.kb2"
            ' The first line holds the running booking number, which is expected to be NeueNummer
            ' + 1. Example: if the last pending booking is 44, the file must say 45; if it says
            ' 43, KB2.Nummer is set to 45.
            Readfile = OpenRead(MakePath(WSStart.App_DataDir, "KBIINr.KB2"))
            If Readfile IsNot Nothing Then
                If Not Readfile.EndOfStream Then
                    Zeile = Readfile.ReadLine
                    WS_Close(Readfile)
                    If Val(Zeile) > 1 Then
                        pos = True
                    End If
                    If Len(NeueNummer) > 0 AndAlso Val(Zeile) <> Val(NeueNummer) + 1 Then
                        Schritt = "Write KBIINr.kb2"
                        KB2.Nummer = IntVal(NeueNummer) + 1
                        WSStart.SchreibeLogBuch("PruefKBII", "KBIINr.KB2 enthält falsche Nummer: " & Zeile & ". Änderung auf " & Val(NeueNummer) + 1, 0)
                        AddReport("Die laufende KB-II Nummer ist falsch (" & Zeile & "). Die Nummer wurde auf den Wert " & Val(NeueNummer) + 1 & " gesetzt.")
                    Else
                        If mProgID.ID = 99100 Then
                            AddReport("Laufende KB-II Nummer: " & Zeile)
                        End If
                    End If
                Else
                    ' An empty counter file is reset to NeueNummer + 1; if no number is known, the
                    ' message shows 1 because Val("") is 0.
                    WS_Close(Readfile)
                    WSStart.SchreibeLogBuch("PruefKBII", "KBIINr.KB2 ist defekt, wird auf " & Val(NeueNummer) + 1 & " gesetzt.", 0)
                    Schritt = "Write KBIINr.kb2"
                    KB2.Nummer = IntVal(NeueNummer) + 1
                    AddReport("Die laufende KB-II Nummer ist defekt. Die Nummer wurde auf den Wert " & Val(NeueNummer) + 1 & " gesetzt.")
                End If

            Else
                ' A missing counter file is recreated only when a booking number is known.
                If Len(NeueNummer) > 0 Then
                    Schritt = "Write KBIINr.kb2"
                    KB2.Nummer = IntVal(NeueNummer) + 1
                    WSStart.SchreibeLogBuch("PruefKBII", "KBIINr.KB2 fehlt, wird auf " & Val(NeueNummer) + 1 & " gesetzt.", 0)
                    AddReport("Die laufende KB-II Nummer fehlt. Die Nummer wurde auf den Wert" & Val(NeueNummer) + 1 & " gesetzt.")
                End If
            End If

            If Len(NeueNummer) = 0 Then
                ' With no pending bookings, the last booking is taken from the counter: "45" gives
                ' 44. If the counter file is missing, Zeile still holds the last line read in an
                ' earlier step.
                NeueNummer = Val(Zeile) - 1
            End If

            If Len(LetzteBuchung) = 0 Then
                ' Marks that neither the print file nor the spool file supplied a first pending
                ' number; step 4 uses this flag when deciding whether to reset the counter.
                LetzteBuchungFehlt = True
                If Val(NeueNummer) > 0 Then
                    LetzteBuchung = Val(NeueNummer) + 1
                End If
            End If

            ' ggf. LetzteGedrucktebuchung übertragen
            If Len(LetzteDruckGef) = 0 AndAlso Len(LetzteDruck) = 0 Then
                ' When neither file gave a number, step 5 compares the info database with the
                ' derived last booking instead.
                LetzteDruckGef = NeueNummer
            End If

        End If

        ' 4.) KB-II Summendatei prüfen /KBII.sum
        If Not Stopped Then
            WSStart.MyApplication.SplashMessage = "Prüfe KB-II Summen"
            Schritt = "Read KBII.sum"
            Readfile = OpenRead(MakePath(WSStart.App_DataDir, "KBII.Sum"))
            If Readfile IsNot Nothing Then
                DateiFehler = True
                ZeilenZaehler = 0
                If clsKB2.KB2Neu Then
                    Anzahl = 23
                Else
                    Anzahl = 21
                End If
                ReDim Daten(Anzahl)
                ' Missing lines are filled with "0" and mark the file as incomplete; ZeilenZaehler
                ' counts only the lines actually read. Example: 19 of 21 lines gives 2 zeros.
                For Reihe = 1 To Anzahl
                    Daten(Reihe) = "0"
                    If Readfile.EndOfStream Then
                        If Reihe <= Anzahl Then
                            DateiFehler = False
                        End If
                    Else
                        Daten(Reihe) = Readfile.ReadLine
                        ZeilenZaehler = ZeilenZaehler + 1
                    End If
                Next

                WS_Close(Readfile)

                LetzteGedruckte = IntVal(Daten(21))

                If LetzteGedruckte > 0 Then
                    pos = True
                Else
                    If Val(Daten(17)) > 0 Then pos = True
                End If

                If DateiFehler Then

                    If mProgID.ID = 99100 Then
                        AddReport("Letzte KB-II Seite: " & Daten(17))
                        If LetzteGedruckte > 0 Then
                            AddReport("Letzte gedruckte Buchung: " & Daten(21))
                        End If
                    End If

                    ' With no printed booking recorded and no pending booking, the counter is
                    ' reset to 1 and LetzteDruckGef is cleared, so step 5 is skipped.
                    If LetzteGedruckte <= 0 Then
                        If LetzteBuchungFehlt Then
                            If Val(LetzteBuchung) > 1 Then
                                LetzteBuchung = "1"
                                KB2.Nummer = 1
                                LetzteDruckGef = Nothing
                            End If
                        End If
                    End If

                Else
                    WSStart.SchreibeLogBuch("PruefKBII", "KBII.Sum ist defekt, wird mit " & Anzahl - ZeilenZaehler & " Nullen aufgefüllt.", 0)
                    AddReport("KB-II Summendatei defekt, mit " & Anzahl - ZeilenZaehler & " Nullen aufgefüllt.")

                    Schritt = "Write KBII.sum"
                    With KB2.Summen

                        ' Daten kb2sum
                        .LetzteBuchung = IntVal(Daten(1))   'Letzte Buchungsnummer
                        .Eingezahlt = WSVal(Daten(4))   ' RP-Summe Eingezahlt
                        .Gebuehren = WSVal(Daten(5))    ' RP-Summe Gebühren Halber Satz
                        .Kleinbetraege = WSVal(Daten(6))    ' RP-Summe von Gebühren Kleinbeträge freigestellt
                        .DokuPauschale = WSVal(Daten(7))    ' RP-Summe Dokumentenpauschale
                        .Wegegeld = WSVal(Daten(8))     ' RP-Summe Wegegeld
                        .Reisekosten = WSVal(Daten(9))  ' RP-Summe Reisekosten
                        .AuslagenPauschale = WSVal(Daten(10))    ' RP-Summe Auslagenpausch. Ausfertigung
                        .AuslagenSp10A = WSVal(Daten(11))   ' RP-Summe Auslagen Richtigkeitsvermerk
                        .Auszuzahlen = WSVal(Daten(12))  ' RP-Summe Auszuzahlen
                        .PKHWegegeld = WSVal(Daten(13)) ' RP-Summe PKH-Wegegeld
                        .PKHAuslagen = WSVal(Daten(14))   ' RP-Summe PKH-Auslagen
                        .PKHSchreibauslagen = WSVal(Daten(15))   ' RP-Summe PKH-Schreibauslagen 
                        .Gebuehren90Prozent = WSVal(Daten(18))   ' RP-Summe Gebühren 90%
                        .GebuehrenAlt = WSVal(Daten(19))   ' RP-Summe Gebühren alter Satz
                        .DokuPauschaleAlt = WSVal(Daten(20))   ' RP-Summe Dokumentenpauschale alter Satz
                        .LetzteGedruckteBuchung = IntVal(Daten(21))   ' Letzte gedruckte Buchung

                    End With
                End If

                ' LetzteGedruckte prüfen
                DateiFehler = True
                ' The first pending booking must directly follow the last printed one. Example:
                ' last printed 37 and LetzteBuchung 41 means 38 to 40 are missing; NummerOK then
                ' triggers the rebuild in step 6.
                If LetzteGedruckte >= 0 Then
                    If Len(LetzteBuchung) > 0 Then
                        If Val(LetzteBuchung) <> LetzteGedruckte + 1 Then
                            NummerOK = True
                            WSStart.SchreibeLogBuch("PruefKBII", "Es fehlen Buchungen: Letzte Gedruckte: " & LetzteGedruckte & " - nächste Buchung: " & LetzteBuchung, 0)
                            AddReport("Es fehlen Buchungen: Letzte Gedruckte: " & LetzteGedruckte & " - nächste Buchung: " & LetzteBuchung)
                        End If
                    End If
                End If
            Else
                ' A missing sum file is reported only once the counter is past the first booking.
                If Val(LetzteBuchung) > 1 Then
                    AddReport("Keine KB-II Summendatei gefunden.")
                End If
            End If
        End If

        ' 5.) KB-II Infodatenbank prüfen
        If Not Stopped Then
            ' Runs only with a print-side number; a value of zero or less is replaced by the last
            ' printed booking from the sum file.
            If Len(LetzteDruckGef) > 0 Then
                If Val(LetzteDruckGef) <= 0 Then LetzteDruckGef = LetzteGedruckte
                WSStart.MyApplication.SplashMessage = "Prüfe KB-II Infodatenbank"
                Schritt = "KB2 Info " & Right(DA8, 2)
                ' The database name is "KB2" plus the last two digits of the booking year that
                ' BuchungsJahr returns for KASSENBUCH2.
                WSDB = OpenWSDB(MakePath(WSStart.App_DataDir, "KB2" & Right(BuchungsJahr(Enums.eSperren.KASSENBUCH2), 2)), True, False)
                If WSDB IsNot Nothing Then
                    With WSDB
                        If .AnzahlDSaetze > 0 Then
                            ' Field 1, the booking number, of the record at position
                            ' AnzahlDSaetze.
                            Zeile = .GetField(.AnzahlDSaetze, 1)
                            ' Without a usable first pending number, the number is derived from
                            ' the database's last booking plus 1; if the counter differs, it is
                            ' corrected and the rebuild in step 6 is requested.
                            If Val(LetzteBuchung) <= 1 Then
                                LetzteBuchung = IntVal(Zeile) + 1
                                If KB2.Nummer <> IntVal(LetzteBuchung) Then
                                    KB2.Nummer = IntVal(LetzteBuchung)
                                    NummerOK = True
                                End If
                            End If

                            ' Kontrolle Drucknummer, wenn Drucknummer höher als Druckdatei, dann fehlt Druckdatei
                            If Val(Zeile) > Val(LetzteDruckGef) Then
                                ' The database is ahead of the print file. Example: print-side
                                ' number 50 and database 53 reports bookings 51 to 53 as missing.
                                WSStart.SchreibeLogBuch("PruefKBII", "KBIIDruk.dat unvollständig, es fehlen Buchungen " & Val(LetzteDruckGef) + 1 & " bis " & Zeile, 0)
                                AddReport(vbCrLf & "Es fehlen Buchungen mit den Nummern " & Val(LetzteDruckGef) + 1 & " bis " & Zeile & " in der KB-II Druckdatei." & vbCrLf & vbCrLf &
                                          "Ausnahmen sind:" & vbCrLf &
                                          "- Zwei aufeinander folgende Monatsabschlüsse OHNE eine KB-II-Buchung." & vbCrLf &
                                          "- Jahresabschluss des KB-II " &
                                          "mit einer anschließenden Buchung ins KB-II" &
                                          " mit dem gleichen Datum wie beim Jahresabschluss.")
                                NummerFehler = True
                                ' Kontrolle Drucknummer, wenn Drucknummer niedriger als Druckdatei, dann ist Druckdatei vorlaufend
                            ElseIf Val(Zeile) < Val(LetzteDruckGef) - 1 Then
                                WSStart.SchreibeLogBuch("PruefKBII", "KB-II Info-DB unvollständig, es fehlen Buchungen " & Val(Zeile) + 1 & " bis " & LetzteDruckGef, 0)
                                Dim meldung As String = vbCrLf & "Es fehlen Buchungen mit den Nummern " & Val(Zeile) + 1 & " bis " & LetzteDruckGef & " in der KB-II Info-Datenbank." & vbCrLf & vbCrLf
                                meldung = meldung & "Ausnahmen sind:" & vbCrLf &
                                    "- Zwei aufeinander folgende Monatsabschlüsse OHNE eine KB-II-Buchung." & vbCrLf &
                                    "- Jahresabschluss des KB-II " &
                                    "mit einer anschließenden Buchung ins KB-II" &
                                    " mit dem gleichen Datum wie beim Jahresabschluss."
                                NummerFehler = True
                                AddReport(meldung)
                            End If
                        End If
                    End With
                    WSDB.Dispose()
                    WSDB = Nothing
                End If
            End If

        End If

        ' 6.) Fehlersituation bewerten und beheben
        If NummerOK Then
            ' Reopens the same database to rebuild the missing print records.
            WSDB = OpenWSDB(MakePath(WSStart.App_DataDir, "KB2" & Right(BuchungsJahr(Enums.eSperren.KASSENBUCH2), 2)), True, False)
            If WSDB IsNot Nothing Then
                With WSDB
                    If .AnzahlDSaetze > 0 Then
                        ' Index 0 is searched backwards for the first unprinted booking,
                        ' LetzteGedruckte + 1; if it is not found, VorigeZeile stays 0 and nothing
                        ' is rebuilt.
                        kl = .Records.Index(0)
                        For Reihe = kl.Count To 1 Step -1
                            ' Nach erster Buchung, welche nicht gedruckt wurde, suchen
                            If Val(kl.Record(Reihe, False, False).Fields(1)) = LetzteGedruckte + 1 Then
                                VorigeZeile = Reihe
                                Exit For
                            End If
                        Next
                        If VorigeZeile > 0 Then
                            WriteELogDat = OpenWrite(MakePath(WSStart.App_DataDir, "TempKBII.dat"))
                            If WriteELogDat IsNot Nothing Then
                                DateiFehler = True
                                ' Rebuilds the bookings from LetzteGedruckte + 1 to LetzteBuchung
                                ' - 1 and expects them at consecutive index positions from
                                ' VorigeZeile. Any mismatch stops with DateiFehler False, which
                                ' leaves the original print file in place. Example: 38 to 40 when
                                ' LetzteBuchung is 41.
                                For Reihe = LetzteGedruckte + 1 To IntVal(LetzteBuchung) - 1
                                    Dim Satz As clsWSRecord = kl.Record(VorigeZeile, False, False)
                                    With Satz
                                        If Val(.Fields(1)) = Reihe Then
                                            ' Each rebuilt booking is written as its 21 print-file slots (KB2Buchung's layout) in the new format, as fields 1 to 16 in the old one.
                                            Dim Neu() As String = If(clsKB2.KB2Neu, New KB2Buchung(Satz).Serialize(), Nothing)
                                            For ReiheKBII = 1 To If(clsKB2.KB2Neu, 21, 16)
                                                Zeile = If(Neu IsNot Nothing, Neu(ReiheKBII - 1), .Fields(ReiheKBII))
                                                ' Each line gets its own random key from 1 to 255,
                                                ' stored as the first character before Base64
                                                ' encoding, so steps 1 and 2 can decode it again.
                                                ' NOCRLF keeps each encoded value on a single line.
                                                WertKB2 = Zufall(1, 255)
                                                Zeile = Schluessel(Zeile, WertKB2)
                                                WS_Print(WriteELogDat, crypt.Base64(Chr(WertKB2) & Zeile, CryptStringFlags.CRYPT_STRING_BASE64 Or CryptStringFlags.CRYPT_STRING_NOCRLF))
                                            Next
                                        Else
                                            DateiFehler = False
                                            Exit For
                                        End If
                                    End With
                                    VorigeZeile = VorigeZeile + 1
                                Next
                            End If

                            ' The existing print file is appended raw after the rebuilt records,
                            ' keeping the numbers in order, for example 38 to 40 followed by 41 to
                            ' 43.
                            If DateiFehler Then
                                ' Lese Drucktempdatei falls vorhanden
                                If Exist(File) Then
                                    ReadELogDat = OpenRead(File)
                                    If ReadELogDat IsNot Nothing Then
                                        Do Until WS_Eof(ReadELogDat)
                                            Zeile = WS_LineInput(ReadELogDat)
                                            WS_Print(WriteELogDat, Zeile)
                                        Loop
                                        WS_Close(ReadELogDat)
                                    Else
                                        DateiFehler = False
                                    End If

                                End If
                            End If
                            WS_Close(WriteELogDat)
                            ' The print file is replaced only if the rebuild and the append both
                            ' succeeded; otherwise TempKBII.dat is closed and left unused.
                            If DateiFehler Then
                                ' alte Druckdatei löschen
                                ErrorHandler(0)
                                If Exist(File) Then
                                    Schritt = "Kill KBIIDruk.dat"
                                    SecureKill(File)
                                End If
                                'tempdatei umbenennen kbiidruk.dat
                                Schritt = "Name TempKBII.dat"
                                Rename(MakePath(WSStart.App_DataDir, "TempKBII.dat"), File)
                                ErrorHandler(-1)

                                WSStart.SchreibeLogBuch("PruefKBII", "In KBIIDruk.dat wurden die Buchungen " & LetzteGedruckte + 1 & " bis " & Val(LetzteBuchung) - 1 & " ergänzt!", 0)
                                AddReport("In der KB-Druckdatei wurden die Buchungen " & LetzteGedruckte + 1 & " bis " & Val(LetzteBuchung) - 1 & " aus der KBII-Infodatenbank rekonstruiert!")
                                AddReport("Bitte kontrollieren Sie im KB-II die letzte Buchung. Sie können dann ohne Probleme weiterarbeiten.")
                                ' Clears a gap reported in step 5, because the rebuild has filled
                                ' it.
                                NummerFehler = False ' kein Abort notwendig
                            End If
                        End If
                    End If
                End With
                WSDB.Dispose()
                WSDB = Nothing
            End If
        End If

        ' Asks the user to contact the hotline only while a numbering gap remains unresolved.
        If NummerFehler Then
            AddReport("Bitte buchen Sie jetzt nicht weiter und setzen Sie sich mit der Hotline (" & WSStart.HOTLINENUMMER & ") in Verbindung.")
        End If

        ' Protokoll schreiben
        If Exist(File) Then
            ' Logs the final timestamp and length of the print file.
            WSStart.SchreibeLogBuch("PruefKBII", "KBIIDruck.dat " & FileDateTime(File) & " Länge " & FileLen(File), 0)
        End If

        WSStart.MyApplication.SplashMessage = "KB-II Prüfung beendet"

        crypt.Dispose()
        crypt = Nothing

        Exit Sub
' Any runtime error after the On Error statement ends up here; Schritt names the last operation
' started, and both streams are closed.
DataError:
        WSMsgBox("In ""PruefKBII"" ist folgender Fehler aufgetreten:" & vbCrLf & ErrorMessage(Err, 0) & " in Zeile " & GetErrorLine(Err.GetException) & " von " & Err.Source & vbCrLf & "bei Vorgang " & Schritt & vbCr & "Bitte melden Sie diesen Fehler an die Hotline.", "PruefKBII", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, Nothing)
        WS_Close(ReadELogDat)
        WS_Close(WriteELogDat)
    End Sub

    Private Sub Nachricht(Text As String)
        If Stopped Then Exit Sub
        ' Does nothing once a stop is requested.
        mAnzeige.HinweisText = Text
    End Sub

    ''' <summary>
    ''' In mode 99100 text is kept only while the dialog exists, and InfoText receives the whole
    ''' accumulated report each time; in other modes the text is only collected for Startkontrolle's
    ''' message box.
    ''' </summary>
    Private Sub AddReport(Text As String)
        If mProgID.ID = 99100 Then
            If mStopped Then Exit Sub
            If mAnzeige IsNot Nothing Then
                mReport &= Text & vbCrLf
                With mAnzeige
                    .InfoText = mReport
                End With
            End If
        Else
            mReport &= Text & vbCrLf
        End If
    End Sub

    Private Sub clsDatenkontrolle_DisposeWS() Handles Me.DisposeWS
        ' Releases the progress dialog when this object is disposed.
        If mAnzeige IsNot Nothing Then
            mAnzeige.Dispose()
            mAnzeige = Nothing
        End If
    End Sub

End Class
