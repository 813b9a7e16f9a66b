' Files the result PDFs fetched from the BZSt portal into each record's document folder, then
' offers to print them and to delete the handled messages from the portal inbox.
' DoElsterDownloadsZuweisen scans every download folder, first unpacking ZIP archives when
' mZIPDownload is set. It takes the record and debtor numbers from each PDF name, or from the one
' selected record, and moves or copies the file. It then schedules the file for deletion and
' writes history and process entries on the record. Afterwards it either logs out or calls
' DoErgebnisseLoeschen, which drives the embedded browser to mark and delete inbox rows, using the
' form fields mAufStartseiteLoeschen, mIDELoeschCounter and mWarteaufDocument across calls.
Imports System.Runtime.InteropServices
Imports CefSharp.WinForms
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.Gemeinsam
Imports Workshop.GVDaten.Enums
Imports Workshop.GVDaten.DBs.DBs
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.modPDFHelper
Imports Workshop.WSRtmNet.WSStart
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon

Partial Public Class frmBZSt
    Inherits WSForm

#Region "Private Const"
    ''' <summary>
    ''' A download folder whose path contains this directory name has its PDFs copied instead of
    ''' moved, so the originals stay where they are.
    ''' </summary>
    Private Const AUTHENTICATORDIR As String = ".elster-authenticator"
    ''' <summary>
    ''' Extension of the saved inbox pages that the internal test mode loads instead of the live
    ''' portal.
    ''' </summary>
    Private Const ENDUNGMHT As String = ".mht"
#End Region
#Region "Private Enums"
#End Region
#Region "Private Variables"
#End Region

#Region "Runtime Funktionen"
    ''' <summary>
    ''' Runs in three modes from mErgebnisAbrufen. The batch modes ("all" and "new") derive the
    ''' record from each file name. The single mode uses mAkte or mSuchDRNr. Per-file errors are
    ''' collected in FilesNotDeleted rather than stopping the loop, and any collected error later
    ''' leads to a report and logout with no portal deletion.
    ''' </summary>
    Private Sub DoElsterDownloadsZuweisen()
        Dim ptnr, ptnr2, result As Integer
        Dim filesel() As String = Nothing
        Dim filesex() As String = Nothing
        Dim FileName As String = String.Empty
        Dim drnr As String = String.Empty
        Dim IsOK As Boolean
        Dim PNr As Integer
        Dim TestDRNr As String = String.Empty
        Dim TableDRNr As String = String.Empty
        Dim vDocPath As String
        Dim vDocName As String = String.Empty
        Dim vLoeschVorgemerkt As Boolean
        Dim Vormerkung As String
        Dim LoeschVormerkungen As String = String.Empty
        Dim akt As DRAkte

        ' One FileSystemObject serves all delete, move and copy calls below.
        Dim FSO As New Scripting.FileSystemObject
        Dim FilesNotDeleted As String = String.Empty
        Dim ArrIdx As Integer
        Dim ErrStr1 As String
        Dim ErrNumber As Integer
        Dim ErrDescription As String = String.Empty
        Dim ZIPPfad As String
        Try
            ' Clears the awaited document kind and the active table page before any file is
            ' touched.
            mWarteaufDocument = eBZStDocument.eBZStDocNoDocument
            mTableActiveSite = 0
            ' Extracting ZIP archives needs the download folders, so they are determined here if
            ' not yet known.
            If mZIPDownload Then
                If Not IsBound(mDownloadPathes) Then
                    result = SetDownloadPath()
                End If
            End If

            ' The batch modes also need the folders; the single mode works only with folders that
            ' are already set.
            Select Case mErgebnisAbrufen
                Case eErgebnisAbrufen.eErgebnisAbrufen_Alle, eErgebnisAbrufen.eErgebnisAbrufen_Neu
                    If Not IsBound(mDownloadPathes) Then
                        result = SetDownloadPath()
                    End If
            End Select
            ' If no folder could be determined, the method ends silently: no message and no
            ' logout.
            If IsBound(mDownloadPathes) Then
                FilesNotDeleted = String.Empty
                ' Each folder is handled on its own, and filesel is refilled by every search.
                For ArrIdx = LBound(mDownloadPathes) To UBound(mDownloadPathes)
                    result = GetAllFiles(mDownloadPathes(ArrIdx), "*" & mDownloadEndung, filesel, True, -1, False, False)
                    If result > 0 AndAlso mZIPDownload Then
                        For ptnr = LBound(filesel) To UBound(filesel)
                            ZIPPfad = filesel(ptnr)
                            If Exist(ZIPPfad) Then
                                ' Unpacks into the same folder. The archive is deleted only after
                                ' a successful extraction, so a failed archive stays for a later
                                ' run.
                                IsOK = WSZipExtractToDirectory(ZIPPfad, mDownloadPathes(ArrIdx), False)
                                If IsOK Then
                                    FSO.DeleteFile(ZIPPfad, True)
                                End If
                            Else
                                ' A listed archive that has vanished only triggers a notice; the
                                ' loop goes on with the next one.
                                WSMsgBox("Die Datei """ & ZIPPfad & """ wurde nicht gefunden.", "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
                            End If
                        Next ' verarbeitet alle Zip-Dateien
                        ' result counted archives, not PDFs, so it is reset to force the PDF
                        ' search below.
                        result = 0
                    End If
                    ' Without ZIP download, files found by the first search are used directly;
                    ' only when none matched are PDFs containing mPDFPrefix searched instead.
                    If result = 0 Then
                        result = GetAllFiles(mDownloadPathes(ArrIdx), "*" & mPDFPrefix & "*.pdf", filesel, True, -1, False, False)
                    End If
                    If result > 0 Then
                        vLoeschVorgemerkt = False
                        LoeschVormerkungen = Nothing
                        Select Case mErgebnisAbrufen
                            Case eErgebnisAbrufen.eErgebnisAbrufen_Alle, eErgebnisAbrufen.eErgebnisAbrufen_Neu
                                ' Progress text, e.g. "PDF 3/10" while the third of ten files is
                                ' handled.
                                ErrStr1 = "Verarbeite " + CStr(result) + " PDF-Ergebnisse"
                                Hinweis = ErrStr1
                                For ptnr = LBound(filesel) To UBound(filesel)
                                    Hinweis = ErrStr1 & vbCr & "PDF " & ptnr + 1 & "/" & UBound(filesel) + 1
                                    ' The bare file name is uppercased before it is compared with
                                    ' mPDFPrefix and the result markers.
                                    FileName = clsRtm.FileName(UCase(filesel(ptnr)), False)
                                    vLoeschVorgemerkt = InStr(UCase(FileName), mPDFPrefix) > 0
                                    If vLoeschVorgemerkt Then
                                        Dim PrefixPos As Integer
                                        vLoeschVorgemerkt = False
                                        drnr = Nothing
                                        'kann sein, daß ein Prefix fest vor dem DR steht, Testansatz 3
                                        If Len(FileName) > 0 Then
                                            ' When something stands before the prefix, the name is
                                            ' cut so it starts one character before the prefix.
                                            ' For example, with the prefix at position 4, Mid from
                                            ' position 3 keeps that preceding character.
                                            If Not FileName.StartsWith(mPDFPrefix) Then
                                                PrefixPos = InStr(1, FileName, mPDFPrefix)
                                                If PrefixPos > 0 Then
                                                    FileName = Mid(FileName, PrefixPos - 1) 'vorheriges Zeichen mitnehmen
                                                End If
                                            End If
                                        End If
                                        ' The older marker text is tried first. Everything in
                                        ' front of the marker, minus the separating character, is
                                        ' the combined record and debtor part.
                                        PrefixPos = InStr(FileName, ERGEBNISTEXT_ALT)
                                        If PrefixPos = 0 Then
                                            PrefixPos = InStr(FileName, ERGEBNISTEXT)
                                        End If
                                        If PrefixPos > 0 Then
                                            ' Left with PrefixPos - 2 drops the marker and the
                                            ' character before it. If the marker starts at
                                            ' position 22, the first 20 characters remain. The
                                            ' following Mid then strips as many leading characters
                                            ' as mPDFPrefix is long.
                                            FileName = Strings.Left(FileName, PrefixPos - 2)
                                            FileName = Mid(FileName, Len(mPDFPrefix) + 1)
                                            'Beispiele für Dateinamen:
                                            '   DR-11/076-21400 32000 EW-001-00001.pdf
                                            '   DR-10/090-20875-4000 EW-001-00004.pdf
                                            '   Dann wird die DRNr: 10090-20875 genommen, um den Ursprungsdateinamen wiederherzustellen (Aufgrund mPDFPrefix)
                                            drnr = FileName
                                            ' TestDRNr keeps the unsplit text, which is what the
                                            ' lookup in mDRNr is done with.
                                            TestDRNr = drnr
                                            ' After this call drnr is read as the record number
                                            ' and PNr as the debtor number; both must be set for
                                            ' the file to count.
                                            TrenneDRNrSchuldnerNr(drnr, PNr)
                                        End If
                                        ' Files without a record number or a positive debtor
                                        ' number are cleared in filesel, so they are neither
                                        ' filed, reported nor printed.
                                        vLoeschVorgemerkt = Len(drnr) > 0 And PNr > 0
                                    End If
                                    If vLoeschVorgemerkt Then

                                        ' Builds the list of records that is shown in the final
                                        ' result message.
                                        TableDRNr = TableDRNr & mTableDRNRPrefix & " " & SchoenDR(drnr) & vbCr
                                        vDocPath = MakeDocPath(drnr)
                                        With FSO
                                            vDocName = MakePath(vDocPath, GibNewPDFName(drnr, PNr))
                                            If IsBound(mDRNr) Then
                                                ' Marks the matching row of mDRNr as fetched and
                                                ' stores the target path in its columns 1 and 2.
                                                If DRNrVorhanden(TestDRNr, ptnr2, True) Then
                                                    mDRNr(ptnr2, 1) = "Ergebnis geholt"
                                                    mDRNr(ptnr2, 2) = vDocName
                                                End If
                                            End If
                                            Try
                                                ' Creates the record's document folder if needed
                                                ' before the file is placed there.
                                                CreatePath(vDocPath)

                                                Try
                                                    ' An earlier result with the same name is removed
                                                    ' first; failures such as a missing file are ignored
                                                    ' on purpose.
                                                    .DeleteFile(vDocName, True)
                                                Catch ex As Exception
                                                End Try

                                                ' Files from the authenticator folder are copied and
                                                ' overwrite the target. All others are moved under a
                                                ' unique name derived from vDocName.
                                                If InStr(mDownloadPathes(ArrIdx), AUTHENTICATORDIR) = 0 Then
                                                    .MoveFile(filesel(ptnr), CreateUniqueFileName(vDocName))
                                                Else
                                                    .CopyFile(filesel(ptnr), vDocName, True)
                                                End If
                                                ' From here on filesel holds the filed path, which
                                                ' later feeds printing and opening.
                                                filesel(ptnr) = vDocName

                                                ' The deletion date is three months after DA8, and
                                                ' the file is added to the general deletion list
                                                ' with that date.
                                                Vormerkung = clsDatum.AddMonth(DA8, 3)
                                                With Allgemein.LoeschListe
                                                    .Add(MakeArrayStr(InsertMacros(filesel(ptnr)), Vormerkung), True)
                                                End With
                                                ' Collects the deletion schedule for the final
                                                ' message, one line per file.
                                                LoeschVormerkungen = LoeschVormerkungen & filesel(ptnr) & " - " & DateTo8(Vormerkung) & vbCr
                                                ' If the record cannot be opened, the file stays
                                                ' filed but gets no history entry and no process
                                                ' entry.
                                                akt = Register.Akte(eSperren.DR2, drnr, False, AktenFehler.KeinFehler, False)
                                                If Not akt Is Nothing Then
                                                    With akt
                                                        .History.Add("LV", "Löschvormerkung zum " & DateTo8(Vormerkung) &
                                                             " für BZSt-Datei """ & clsRtm.FileName(filesel(ptnr), False) & """", Nothing, Nothing, Nothing)
                                                        .Schreiben(False)
                                                    End With
                                                    Vorgaenge.MachVorgang(eVorgaenge.BZStErgebnis, akt, "BZSt-Ergebnis eingegangen")
                                                End If
                                            Catch ex As Exception
                                                ' The error is recorded with its number, line and
                                                ' stack trace, and the loop continues with the next
                                                ' file.
                                                ErrNumber = GetErrorNumber(ex, ErrDescription, Nothing)
                                                FilesNotDeleted = FilesNotDeleted & "- Fehler: " & ErrNumber & "(" & ErrDescription & ") in Zeile: " & GetErrorLine(ex).ToString & " (" & filesel(ptnr) & ")" & vbCrLf & "Stacktrace:" & vbCrLf & ex.StackTrace
                                            End Try
                                        End With
                                    Else
                                        filesel(ptnr) = Nothing
                                    End If
                                Next
                            ' Single mode: an open record supplies folder, record number and
                            ' debtor number; otherwise they are derived from mSuchDRNr.
                            Case eErgebnisAbrufen.eErgebnisAbrufen_Einzeln
                                If mAkte IsNot Nothing Then
                                    vDocPath = mAkte.DocPath
                                    drnr = mAkte.DRNr
                                    PNr = mSchuldnerNr
                                Else
                                    drnr = mSuchDRNr
                                    TestDRNr = drnr
                                    TrenneDRNrSchuldnerNr(drnr, PNr)
                                    vDocPath = MakeDocPath(drnr)
                                End If
                                ' Without a record number or debtor number nothing is filed in
                                ' single mode.
                                If Len(drnr) > 0 AndAlso PNr > 0 Then
                                    vLoeschVorgemerkt = True
                                    With FSO
                                        vDocName = MakePath(vDocPath, GibNewPDFName(drnr, PNr))
                                        If IsBound(mDRNr) Then
                                            If DRNrVorhanden(drnr, ptnr, True) Then
                                                mDRNr(ptnr, 1) = "Ergebnis geholt"
                                                mDRNr(ptnr, 2) = vDocName
                                            End If
                                        End If
                                        'nach wegen + : replace
                                        FileName = MachDRNr6st(drnr, True)
                                        ' Builds a search pattern from the six-digit form: the
                                        ' part before the slash passes through Val, which drops
                                        ' leading zeros, and is joined to the rest with an
                                        ' underscore. For example, "010/00123" becomes "10_00123".
                                        ' Without a slash, Left gets a negative length and throws,
                                        ' so the outer handler takes over.
                                        ptnr = InStr(FileName, "/")
                                        FileName = Val(Strings.Left(FileName, ptnr - 1)) & "_" & Mid(FileName, ptnr + 1)
                                        ' ptnr2 stays -1 when no downloaded file contains the
                                        ' pattern; only the first match is used.
                                        ptnr2 = -1
                                        For ptnr = LBound(filesel) To UBound(filesel)
                                            If InStr(filesel(ptnr), FileName) > 0 Then 'sonst kommt durch das + eine falsche Ausgabe, wenn DR verschoben wurde
                                                ptnr2 = ptnr
                                                Exit For
                                            End If
                                        Next
                                        Try
                                            If ptnr2 > -1 Then
                                                CreatePath(vDocPath)
                                                Try
                                                    .DeleteFile(vDocName, True)
                                                Catch ex As Exception
                                                End Try
                                                ' In single mode the file is always moved, even from
                                                ' the authenticator folder.
                                                .MoveFile(filesel(ptnr2), CreateUniqueFileName(vDocName))
                                                filesel(ptnr2) = vDocName

                                                Vormerkung = clsDatum.AddMonth(DA8, 3)
                                                With Allgemein.LoeschListe
                                                    .Add(MakeArrayStr(InsertMacros(filesel(ptnr2)), Vormerkung), True)
                                                End With
                                                ' Assigned rather than appended, since single mode
                                                ' files at most one document.
                                                LoeschVormerkungen = filesel(ptnr2) & " - " & DateTo8(Vormerkung) & vbCr
                                                akt = Register.Akte(eSperren.DR2, drnr, False, AktenFehler.KeinFehler, False)
                                                If Not akt Is Nothing Then
                                                    With akt
                                                        .History.Add("LV", "Löschvormerkung zum " & DateTo8(Vormerkung) &
                                                             " für BZSt-Datei """ & filesel(ptnr2) & """", Nothing, Nothing, Nothing)
                                                        .Schreiben(False)
                                                    End With
                                                    Vorgaenge.MachVorgang(eVorgaenge.BZStErgebnis, akt, "BZSt-Ergebnis eingegangen")
                                                End If
                                            Else
                                                ' No downloaded file matched the selected record, so
                                                ' nothing is filed and the user is told.
                                                WSMsgBox("PDF-Datei konnte nicht gefunden werden, bitte melden Sie sich in der Hotline.", "BZSt-Abruf", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
                                            End If
                                        Catch ex As Exception
                                            ErrNumber = GetErrorNumber(ex, ErrDescription, Nothing)
                                            FilesNotDeleted = FilesNotDeleted & "- Fehler: " & ErrNumber & "(" & ErrDescription & ") in Zeile: " & GetErrorLine(ex).ToString & " (" & filesel(ptnr) & ")" & vbCrLf & "Stacktrace:" & vbCrLf & ex.StackTrace
                                        End Try
                                    End With
                                Else
                                    filesel(ptnr) = Nothing
                                End If
                        End Select

                        ' Gathers every filed path from this folder into filesex, which grows
                        ' across all folders and drives printing and the final messages.
                        For ptnr = LBound(filesel) To UBound(filesel)
                            If Len(filesel(ptnr)) > 0 Then
                                If IsBound(filesex) Then
                                    ReDim Preserve filesex(UBound(filesex) + 1)
                                Else
                                    ReDim filesex(0)
                                End If
                                filesex(UBound(filesex)) = filesel(ptnr)
                            End If
                        Next
                        ' The download folder is remembered only when exactly one folder was
                        ' processed.
                        If mErgebnisAbrufen = eErgebnisAbrufen.eErgebnisAbrufen_Alle OrElse mLoginWith = eLoginWith.eLoginZertifikatsdatei Then
                            If IsBound(mDownloadPathes) Then
                                If UBound(mDownloadPathes) = 0 Then
                                    DownloadVerzeichnis = mDownloadPathes(0)
                                End If
                            End If
                        End If

                        Hinweis = "Verarbeitung beendet. Sie werden automatisch ausgeloggt."
                    End If
                Next
                ' When at least one file was filed, the result is reported; otherwise the
                ' no-results branch at the end runs.
                If IsBound(filesex) Then
                    FileName = "Die Abrufergebnisse wurden im Dokumenten-Management der entsprechenden Akte gespeichert."
                    ' TableDRNr is only filled by the batch modes, so single mode goes to the open
                    ' question instead.
                    If Len(TableDRNr) > 0 Then
                        TableDRNr = FileName & vbCr & vbCr & "Ergebnisse für:" & vbCr & vbCr & TableDRNr
                        If Len(LoeschVormerkungen) > 0 Then
                            TableDRNr = TableDRNr & vbCr & vbCr & "Folgende Datei(en) wurde(n) zur automatischen Löschung vorgemerkt:" & vbCr & LoeschVormerkungen
                        End If

                        MsgBoxPrint(TableDRNr, WSMsgBoxButtons.OKOnly, wsIcons.eIcons.NOICON, "Ergebnisse", False, False, True)

                        ' A non-zero AutoPrint registry value is taken as the print answer without
                        ' asking; zero means the user is asked.
                        PNr = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "AutoPrint"))
                        If PNr = 0 Then
                            PNr = CInt(WSMsgBox("Sollen die Ergebnisse (PDF-Dateien) nun direkt gedruckt werden?", "Drucken?", WSMsgBoxButtons.YesNo Or WSMsgBoxButtons.DontShowAgain, TDStandardIcon.Question, Nothing))
                            ' The verification flag is set when "don't ask again" was ticked; the
                            ' answer without that flag is stored.
                            If (PNr And TaskDialogResult.tdcVerificationFlagChecked) <> 0 Then
                                clsRtm.RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "NoAutoPrintNet", CStr(PNr And Not TaskDialogResult.tdcVerificationFlagChecked))
                            End If
                            ' The flag bit is removed so that PNr can be compared with
                            ' TaskDialogResult.Yes.
                            PNr = PNr And Not TaskDialogResult.tdcVerificationFlagChecked
                        End If
                        If PNr = TaskDialogResult.Yes Then
                            ' DruckOK stays True while printing works. After the first failure
                            ' nothing more is printed. If the user agrees, the failed file and
                            ' all following ones are opened instead; otherwise the loop ends.
                            Dim DruckOK As Boolean = True

                            ' result is reused here as the index into filesex.
                            For result = LBound(filesex) To UBound(filesex)
                                If Exist(filesex(result)) Then
                                    If DruckOK Then
                                        DruckOK = WSPrintPDF(filesex(result), Allgemein.Options.EinstellungenNachrichten.Drucker, 1, Allgemein.Options.EinstellungenNachrichten.Duplex, True)
                                        'Neuaufbau 25.01.24 
                                        If DruckOK = False Then
                                            If WSMsgBox("Die PDF-Dateien konnten nicht automatisch gedruckt werden." & vbCrLf &
                                                   "Sollen die PDF-Dateien stattdessen geöffnet werden?", "PDF öffnen", WSMsgBoxButtons.YesNo, TDStandardIcon.Question, Nothing) = TaskDialogResult.No Then
                                                Exit For
                                            End If
                                        End If
                                    End If
                                    ' Runs for the file whose printing just failed and for every
                                    ' later file once DruckOK is False.
                                    If DruckOK = False Then ShellExecute(filesex(result))
                                End If
                            Next
                        End If
                    Else
                        ' Single mode offers to open the one filed document instead of printing.
                        If mErgebnisAbrufen = eErgebnisAbrufen.eErgebnisAbrufen_Einzeln Then
                            FileName = FileName & vbCr & vbCr & "Möchten Sie die heruntergeladene PDF-Datei zu '" & mTableDRNRPrefix & " " & SchoenDR(drnr) & "' nun öffnen?"
                            If WSMsgBox(FileName, "PDF öffnen '" & mTableDRNRPrefix & " " & SchoenDR(drnr) & "'", WSMsgBoxButtons.YesNo, TDStandardIcon.Question, Nothing) = TaskDialogResult.Yes Then
                                ShellExecute(vDocName)
                            End If
                        Else
                            WSMsgBox(FileName, "Ergebnisse verarbeitet", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
                        End If
                    End If

                    ' After any recorded error, the report is shown and the session is logged out
                    ' without deleting anything in the portal.
                    If Len(FilesNotDeleted) > 0 Then
                        FileName = "Beim Abruf sind leider folgende Probleme aufgetreten. Bitte melden Sie diese auf jeden Fall der Hotline:"
                        MsgBoxPrint(FileName & vbCrLf & vbCrLf & FilesNotDeleted, WSMsgBoxButtons.OKOnly, wsIcons.eIcons.DOKUMENTENMANAGEMENT, "Probleme beim Abruf", False, False, True)
                        DoLogout()
                    Else
                        ' Only the single and new modes go on to delete in the portal; the "all"
                        ' mode ends here without a logout.
                        Select Case mErgebnisAbrufen
                            Case eErgebnisAbrufen.eErgebnisAbrufen_Einzeln, eErgebnisAbrufen.eErgebnisAbrufen_Neu
                                IsOK = True
                                If IDETestLauf() Then
                                    WSMsgBox("IDE-Testlauf wurde automatisch gestartet." & vbCr &
                                     "Es werden keine Änderungen im BZSt vorgenommen!", "IDE-Testlauf", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
                                End If

                                If IsBound(mGefundeneDRNrn) Then
                                    ' In the IDE the default button is "No", so a hasty Enter
                                    ' keeps the portal entries.
                                    If WSMsgBox("Sollen alle Nachrichten zu den abgerufenen Ergebnissen im BZSt-Portal jetzt gelöscht werden?", "Löschen?", WSMsgBoxButtons.YesNo, TDStandardIcon.Question, If(IstIde, MessageBoxDefaultButton.Button2, MessageBoxDefaultButton.Button1), Nothing) = TaskDialogResult.Yes Then
                                        'wird nicht mehr gefragt!
                                        'und zunächst immer gelöscht!
                                        IsOK = True
                                        If IsOK Then
                                            ' Resets the counters so DoErgebnisseLoeschen starts
                                            ' by returning to the first table page.
                                            mIDELoeschCounter = 0
                                            mAufStartseiteLoeschen = False
                                            ' Logs out only when no deletion could be started.
                                            If Not DoErgebnisseLoeschen() Then
                                                DoLogout()
                                            End If
                                        Else
                                            DoLogout()
                                        End If
                                    Else
                                        DoLogout()
                                    End If
                                End If
                        End Select
                    End If
                Else
                    ' No file was filed; any collected errors are shown with the notice before the
                    ' logout.
                    FileName = "Es wurden keine Ergebnisse mit dem Prefix: '" & mPDFPrefix & "' gefunden. Bitte melden Sie sich mit diesem Problem in der GV-Hotline."
                    If Len(FilesNotDeleted) > 0 Then
                        MsgBoxPrint(FileName & vbCrLf & vbCrLf & FilesNotDeleted, WSMsgBoxButtons.OKOnly, wsIcons.eIcons.DOKUMENTENMANAGEMENT, "Keine Ergebnisse gefunden", False, False, True)
                    Else
                        WSMsgBox(FileName, "Keine Ergebnisse gefunden", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
                    End If
                    DoLogout()
                End If
            End If
        Catch ex As Exception
            ' Any unexpected error ends the whole run through the form's error handler.
            ErrPtnr_OnError("DoElsterDownloadsZuweisen", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the marked inbox rows of the portal through the embedded browser and returns True
    ''' once the delete button was found and used. The first call returns the table to its first
    ''' page; later calls only wait for the table. In the internal test mode, saved pages numbered
    ''' by mIDELoeschCounter are loaded instead of clicking.
    ''' </summary>
    Private Function DoErgebnisseLoeschen() As Boolean
        Dim Fehler As String = String.Empty
        Dim AnzahlMarkiert As Integer
        Dim HTMLele As wsHTMLElement
        Dim Tabellenname As String
        Dim PathVerschieben As String = String.Empty
        Dim result As Boolean
        Try
            mWarteaufDocument = eBZStDocument.eBZStDocNoDocument
            ' Reset so the count reflects only the rows marked in this pass.
            mFilesToDelete = 0
            If CheckBrowser() Then
                ' Acts only while the page still shows the text that marks a successful login.
                If Browser.FindText(WSSetting(SECTION, "KennungLoginErfolgreich", KENNUNGLOGINERFOLGREICH)) Then
                    BrowserEnabled = False
                    Hinweis = "Versuche Einträge zu löschen..."
                    Tabellenname = WSSetting(SECTION, "TabellenSpalte", "Ordnungskriterium@" & CStr(eFindObject.eFOText))
                    ' Only the first call of a deletion run navigates to the first table page.
                    If mAufStartseiteLoeschen = False Then
                        HTMLele = FindObject(WSSetting(SECTION, "ZumAnfang", "MeinPosteingangTable_pagination_first_page@3"))
                        If HTMLele IsNot Nothing Then
                            Try
                                ' A null attribute means the button is active. Any other value,
                                ' including the initial empty string left when the call throws,
                                ' clears HTMLele so the button is not clicked.
                                Fehler = HTMLele.PropertyName(".getAttribute('disabled')")
                            Catch ex As Exception
                            End Try
                            If Fehler IsNot Nothing Then
                                HTMLele = Nothing
                            End If
                        End If
                        ' Later calls skip the navigation to the first page.
                        mAufStartseiteLoeschen = True
                        mTableActiveSite = 0
                    Else
                        ' Later calls only wait for the table column to be present.
                        WaitForComplete(Tabellenname)
                        HTMLele = Nothing
                    End If
                    If TestIntern Then
                        Fehler = MakePath(TESTURL, "12 Mein Posteingang-" & mIDELoeschCounter & ENDUNGMHT)
                        ' Falls back to the unnumbered saved page when no page exists for the
                        ' current counter.
                        If Not Exist(Fehler) Then Fehler = MakePath(TESTURL, "12 Mein Posteingang" & ENDUNGMHT)
                        BrowseandWaitForComplete(Fehler, Tabellenname)
                    Else
                        If HTMLele IsNot Nothing Then
                            ClickandWaitForComplete(HTMLele, Tabellenname)
                        End If
                    End If
                    ' Short pause before the table is searched.
                    Wait(500)
                    ' Marks the rows to be deleted and returns how many were marked; zero means
                    ' nothing is left to delete.
                    AnzahlMarkiert = SearchInTable(Nothing, False, True) ' Wird zu einem neuen Durchlauf aufgerufen, also kein Modui
                    If AnzahlMarkiert > 0 Then
                        'DR müssen gemerkt werden
                        Wait(500)
                        ' The number of marked rows is kept for the deletion in progress.
                        mFilesToDelete = AnzahlMarkiert
                        HTMLele = FindObject(WSSetting(SECTION, "Loeschen", "Ausgewählte löschen@3"))
                        If HTMLele IsNot Nothing Then
                            ' True only once the delete button was found; every path without it
                            ' returns False.
                            result = True
                            mLoading = True
                            result = True
                            Me.Cursor = Cursors.Default
                            If TestIntern Then
                                ' Advancing the counter makes the next load use the following
                                ' saved page, simulating the table after a deletion.
                                mIDELoeschCounter += 1
                                Fehler = MakePath(TESTURL, "12 Mein Posteingang-" & mIDELoeschCounter & ENDUNGMHT)
                                If Not Exist(Fehler) Then Fehler = MakePath(TESTURL, "12 Mein Posteingang" & ENDUNGMHT)
                                Navigate(Fehler)
                            Else
                                HTMLele.Click(True)
                                ' The confirmation dialog and its "Yes" button differ for one
                                ' marked row and for several.
                                If WaitForDialogShown(WSSetting(SECTION, If(AnzahlMarkiert > 1, "Loeschen2", "Loeschen1"), If(AnzahlMarkiert > 1, "modal.confirmSelectionDelete", "modal.confirmDelete"))) Then
                                    Wait(1000)
                                    HTMLele = FindObject(WSSetting(SECTION, If(AnzahlMarkiert > 1, "ConfirmJa2", "ConfirmJa1"), If(AnzahlMarkiert > 1, "Ja|modal.multiSelection@3", "Ja|modal.singleSelection@3")))
                                    If HTMLele IsNot Nothing Then
                                        ' The awaited document kind is set before confirming,
                                        ' ahead of the table reload.
                                        mWarteaufDocument = eBZStDocument.eBZSTDocDateienLoeschen
                                        HTMLele.Click(False)
                                        WaitForComplete(WSSetting(SECTION, "TabellenSpalte", "Ordnungskriterium@" & CStr(eFindObject.eFOText)))
                                    End If
                                Else
                                    If IstIde Then
                                        ' In the IDE, execution halts in the debugger when the
                                        ' confirmation dialog did not appear.
                                        Stop
                                    End If
                                End If
                            End If
                        Else
                            If WSDebug Then
                                WSMsgBox("Die Einträge konnten nicht gelöscht werden, da die Löschen-Schaltfläche nicht gefunden werden konnte.", "Einträge löschen", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
                            End If
                        End If
                    Else
                        Hinweis = "Fertig."
                    End If
                    Me.Cursor = Cursors.Default
                End If
            End If
        Catch ex As Exception
            ' Clears the page-building and search flags; the function returns whatever result held
            ' when the error occurred.
            mSeitenaufbau = False
            SucheAktiv = False
            Hinweis = "Fehler aufgetreten"
            Fehlermeldung("DoErgebnisseLoeschen", ex, PathVerschieben, Nothing)
        End Try
        Return result
    End Function
#End Region

#Region "Hilfsfunktionen"
    ''' <summary>
    ''' True in the IDE or on the workshop domain, which shows the notice that nothing is changed in
    ''' the portal.
    ''' </summary>
    Private Function IDETestLauf() As Boolean
        Return IstIde Or IsWorkshopDomain()
    End Function
    ''' <summary>
    ''' Browser actions need both an existing browser control and a visible form.
    ''' </summary>
    Private Function CheckBrowser() As Boolean
        Return Browser IsNot Nothing AndAlso Me.Visible
    End Function
    ''' <summary>
    ''' Builds the target file name from the formatted record number and the debtor number. Debtor 2
    ''' gives a name ending in " BZSt Ergebnis 2.pdf". The same record and debtor always give the
    ''' same name, which is why the callers delete an existing file before filing.
    ''' </summary>
    Private Function GibNewPDFName(ByVal DRNr As String, ByVal SchuldnerNr As Integer) As String
        Dim ActBZStFile As String

        ActBZStFile = "DRII-" & SchoenDR(DRNr)
        'Kann es zum Problem werden, wenn einmal mehr als eine Datei im BZSt zur Abholung bereitstehen und den gleichen Dateinamen haben?
        ActBZStFile = PathCleanup(ActBZStFile) & " BZSt Ergebnis " & SchuldnerNr & ".pdf"
        Return ActBZStFile
    End Function
#End Region
End Class
