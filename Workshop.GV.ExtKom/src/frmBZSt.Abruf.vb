' Retrieves inbox results from the BZSt portal inside the frmBZSt form. After a confirmed login,
' DoErgebnisAbrufen opens the inbox, has SearchInTable page through the message table and tick the
' accepted rows, then starts the download. It adds the number of expected files to mWantedPDFFiles
' and sets mWarteaufDocument to the download state. For Elster-stick logins a directory watcher
' counts arriving files; otherwise the browser's file-dialog handler counts them. Once
' mCounterPDFDownloads equals the expected total, DoAfterFileDownload receives the last file's
' path. Ticked DR numbers accumulate in mGefundeneDRNrn, which DRNrVorhanden searches, and in test
' mode saved inbox pages from TESTURL replace the live portal.
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Allgemein
Imports System.IO
Imports CefSharp
Imports System.ComponentModel
Imports CefSharp.WinForms

Partial Public Class frmBZSt
    Inherits WSForm


    ''' <summary>
    ''' Returns True only when a download has been started. It stays False when the login marker is
    ''' missing, no row was ticked, the download button is absent or an exception occurs, and every
    ''' path here that shows a message also logs out.
    ''' </summary>
    Private Function DoErgebnisAbrufen() As Boolean
        Dim KeinFehler As Boolean
        Dim BZStDownloadDir As String
        Dim ToDir As String
        Dim obj As wsHTMLElement = Nothing
        Dim DRNrErgebnis As String
        Dim CountTables As Integer
        Dim Suchen As String

        Dim neuHinweis As String = String.Empty

        Try
            BZStDownloadDir = clsRtm.MakePath(clsRtm.GetFolderPath(Environment.SpecialFolder.UserProfile), AUTHENTICATORDIR, "docs")
            ' This call's expected count is cleared and any watcher left from an earlier call is
            ' stopped before a new round starts; the null-conditional call does nothing when no
            ' watcher exists.
            mLastWantedPDFFiles = 0
            WarteAufVerzeichnis?.StopWatch()
            ' Work only proceeds when the page shows the configured login-success text, so calling
            ' this before the login has completed does nothing and returns False.
            If CheckBrowser() Then
                mWarteaufDocument = eBZStDocument.eBZStDocNoDocument
                If Browser.FindText(WSSetting(SECTION, "KennungLoginErfolgreich", KENNUNGLOGINERFOLGREICH)) Then
                    BrowserEnabled = False
                    Hinweis = "Posteingang wird geöffnet"

                    ' Suchen is the text that marks a loaded inbox page; both navigation paths
                    ' below wait for it before the table is read.
                    Suchen = WSSetting(SECTION, "TabellenSpalte", "Ordnungskriterium@" & eFindObject.eFOText)

                    ' In test mode mIDELoeschCounter selects a numbered saved snapshot and the
                    ' unnumbered file is the fallback, e.g. counter 2 tries '12 Mein
                    ' Posteingang-2' first.
                    If TestIntern Then
                        ToDir = clsRtm.MakePath(TESTURL, "12 Mein Posteingang-" & mIDELoeschCounter & ENDUNGMHT)
                        If Not clsRtm.Exist(ToDir) Then ToDir = clsRtm.MakePath(TESTURL, "12 Mein Posteingang" & ENDUNGMHT)
                        BrowseandWaitForComplete(ToDir, Suchen)
                    Else
                        obj = FindObject(WSSetting(SECTION, "Posteingang", "meinposteingang@1"))
                        If obj IsNot Nothing Then
                            ClickandWaitForComplete(obj, Suchen)
                        Else
                            clsRtm.WSMsgBox("Der Posteingang kann nicht geöffnet werden." & vbCr & "Versuchen Sie es später eventuell erneut. Beachten Sie die Hinweise auf der Internet-Seite des BZSt.")
                            DoLogout()
                            Exit Function
                        End If
                    End If

                    Hinweis = "Versuche Ergebnis abzurufen..."
                    ' The search key is the formatted file reference plus '_' and the debtor
                    ' number; SearchInTable only compares it in single-result mode.
                    DRNrErgebnis = GibAktenzeichen() & "_" & mSchuldnerNr

                    ' SearchInTable returns the number of ticked rows, 0 when none, or -1 for
                    ' result rows that matched but could not be taken.
                    CountTables = SearchInTable(DRNrErgebnis, True)

                    ' Advanced after every search so the next test-mode call loads the next
                    ' numbered snapshot.
                    mIDELoeschCounter += 1

                    If CountTables > 0 Then
                        ' The download button acts on the rows ticked by SearchInTable; if it
                        ' cannot be found the function ends without a message and returns False.
                        obj = FindObject(WSSetting(SECTION, "Herunterladen", "Ausgewählte herunterladen@3"))
                        If obj IsNot Nothing Then
                            mLoading = True

                            If Not TestIntern Then
                                If mLoginWith = eLoginWith.eLoginZertifikatsdatei Then
                                    If CInt(WSSetting(SECTION, "AutomatikZertifikatSpeichern", "0")) = 1 Then
                                        Hinweis = "Ergebnis(se) speichern..."
                                    End If
                                End If
                                ' Clicks download and waits for the confirmation pop-up text; test
                                ' mode makes no click because the files are placed by hand.
                                ClickandWaitForComplete(obj, WSSetting("BZSt", "PopUpHerunterladen", "Postfachnachrichten herunterladen@" & eFindObject.eFOText))
                            End If
                            ' obj is cleared so that from here on it only holds the Elster decrypt
                            ' element, which is the one clicked further down.
                            obj = Nothing

                            KeinFehler = False

                            ' For an Elster-stick login the download counts as started only if the
                            ' pop-up's decrypt element exists; other logins and test mode continue
                            ' unconditionally.
                            If Not TestIntern Then
                                If mLoginWith = eLoginWith.eLoginElsterStick Then
                                    obj = FindObject(WSSetting(SECTION, "ElsterPopUp", "EntschluesseleDokumente@1"))
                                    Hinweis = "ElsterAuthenticator-Login wird gestartet. Bitte beachten Sie die Meldungen. Klicken Sie auf 'Speichern' NICHT 'Öffnen', um die Dokumente abzulegen."
                                    KeinFehler = (obj IsNot Nothing)
                                Else
                                    KeinFehler = True
                                End If
                            Else
                                KeinFehler = True
                            End If

                            If KeinFehler Then
                                ToDir = GetDownloadDrive()

                                ' Expected files are one per ticked row, or one archive in ZIP
                                ' mode. Example: 3 ticked rows add 3 to mWantedPDFFiles normally
                                ' and 1 in ZIP mode. mWantedPDFFiles accumulates across calls
                                ' while mLastWantedPDFFiles holds only this call's share.
                                If Not mZIPDownload Then
                                    mWantedPDFFiles += CountTables
                                    mLastWantedPDFFiles = CountTables
                                Else
                                    mWantedPDFFiles += 1
                                    mLastWantedPDFFiles = 1
                                End If

                                ' Elster-stick downloads are detected by watching the download
                                ' drive for new files rather than through the file dialog;
                                ' WarteAufVerzeichnis_Change counts them.
                                If mLoginWith = eLoginWith.eLoginElsterStick Then
                                    WarteAufVerzeichnis = New clsWatch
                                    WarteAufVerzeichnis.Watch(Me, ToDir, True, NotifyFilters.FileName Or
                                        NotifyFilters.DirectoryName Or
                                        NotifyFilters.LastAccess)
                                End If
                                Hinweis = HINWEISWARTEAUFPDF
                                BrowserEnabled = False
                                ' The download state is set before the decrypt click, so file
                                ' dialogs and file events raised by that click are already counted
                                ' by Browser_FileDialog and WarteAufVerzeichnis_Change.
                                If Not TestIntern Then
                                    mWarteaufDocument = eBZStDocument.eBZSTDocDownload
                                    If obj IsNot Nothing Then obj.Click(True)
                                Else
                                    mWarteaufDocument = eBZStDocument.eBZSTDocDownload
                                    ' In test mode the user stands in for the download by copying
                                    ' files onto the watched drive.
                                    If CountTables > 1 Then
                                        clsRtm.WSMsgBox("Jetzt Dateien in irgendein Verzeichnis auf '" & ToDir & "' hinzufügen...(Anzahl Dateien = " & mWantedPDFFiles & ")")
                                    Else
                                        MsgBox("Jetzt den Ordner mit der PDF-Datei in das DocVerzeichnis legen:" & vbCr & ToDir)
                                    End If
                                End If
                                DoErgebnisAbrufen = True
                            Else
                                clsRtm.WSMsgBox("Nachrichten konnten nicht heruntergeladen werden." & vbCr & "Sie werden jetzt automatisch abgemeldet.", "Nachrichten", , TDStandardIcon.Critical)
                                DoLogout()
                            End If
                        End If
                    Else
                        ' Zero ticked rows with an empty found list means nothing to process. Zero
                        ' rows while the list already holds numbers from earlier calls matches
                        ' neither branch and returns False without a message.
                        If CountTables = 0 AndAlso Not clsRtm.IsBound(mGefundeneDRNrn) Then
                            clsRtm.WSMsgBox("Es konnten keine Ergebnisse zum automatischen Verarbeiten gefunden werden." & vbCr & "Sie werden jetzt automatisch abgemeldet.", "Nachrichten", , TDStandardIcon.Critical)
                            DoLogout()
                        ElseIf CountTables = -1 Then
                            clsRtm.WSMsgBox("Es wurden Ergebnisse gefunden, die nicht mit dem GV Büro System, sondern manuell im BZStOnline-Portal (BOP) angefragt wurden. Eine automatische Verarbeitung ist daher nicht möglich." & vbCr & "Bitte loggen Sie sich im BZSt-Portal ein, führen dort die manuelle Verarbeitung durch und löschen das Ergebnis, sofern alles erfolgreich war." & vbCr & "Weitere Infos finden Sie in unserer Onlinehilfe im Bereich EV / BZSt." & vbCr & vbCr &
                            "Sie werden jetzt automatisch abgemeldet.", "Nachrichten", , TDStandardIcon.Critical)
                            DoLogout()
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ' The page-building and search flags are reset so the form does not stay busy after an
            ' exception.
            mSeitenaufbau = False
            SucheAktiv = False
            Hinweis = "Fehler aufgetreten"
            Fehlermeldung("DoErgebnisAbrufen", ex, neuHinweis, Nothing)
            DoLogout()
        End Try
        Return DoErgebnisAbrufen
    End Function


    ''' <summary>
    ''' Walks the inbox table page by page, ticks the checkbox of each accepted row and records its
    ''' DR number in mGefundeneDRNrn. In single mode the first matching row is ticked and the row
    ''' scan stops; in all mode or with Loeschen every accepted row on the page is ticked. Paging
    ''' ends at the first page that yields a tick or at the last page, and the result is 0 after an
    ''' exception.
    ''' </summary>
    Private Function SearchInTable(Optional ByVal SuchDRNr As String = Nothing, Optional ByVal NurErgebnisse As Boolean = True, Optional ByVal Loeschen As Boolean = False) As Integer
        Dim bt As wsHTMLElement
        Dim bt2 As wsHTMLElement
        Dim table As wsHTMLElement
        Dim Cnt As Integer
        Dim Cnt2 As Integer
        Dim neuHinweis As String = String.Empty
        Dim CountRows As Integer
        Dim Ergebnis As Boolean
        Dim AdditionalContinue As Boolean
        Dim GefundenDRNr As String
        Dim i As Integer
        Dim s As String

        Dim zeile As wsHTMLElement
        Dim spaltanzahl As Integer
        Dim FoundInvalidResults As Boolean
        Dim origHinweis As String
        Dim vRueckgabe As Integer

        Try
            bt = Nothing

            ' The status hint is overwritten with page progress during the search and restored at
            ' the end.
            origHinweis = Hinweis

            ' mTableActiveSite persists between calls and is only initialised while still zero, so
            ' it keeps counting across repeated searches.
            If mTableActiveSite = 0 Then mTableActiveSite = 1
            Do
                WaitForComplete(WSSetting(SECTION, "TabellenSpalte", "Ordnungskriterium@" & eFindObject.eFOText))
                Try
                    ' Errors reading the pagination element are swallowed, and neuHinweis then
                    ' keeps whatever text it held before.
                    bt2 = Browser.GetElementByClassName(WSSetting(SECTION, "TableAllSites", "pagination__allpages"), 0)
                    If bt2 IsNot Nothing Then
                        neuHinweis = bt2.innerText
                    End If
                Catch ex As System.Exception
                End Try

                ' The last word of the pagination text is taken as the total row count and divided
                ' by the configured rows per page, rounding up. Example: 23 rows with 10 per page
                ' gives 23 \ 10 = 2, plus 1 for the remainder 3, so mTableSites = 3.
                If Len(neuHinweis) > 0 Then
                    i = InStrRev(neuHinweis, " ")
                    If i > 0 Then
                        neuHinweis = Mid(neuHinweis, i + 1)
                        Dim iCountRows As Integer = IntVal(neuHinweis)
                        Dim iMaxRows As Integer = IntVal(WSSetting(SECTION, "TableLinesPerPage", "10"))
                        mTableSites = IntVal(iCountRows \ iMaxRows) + If(iCountRows Mod iMaxRows > 0, 1, 0)
                    End If
                End If

                ' A next-page button whose disabled attribute yields a value is treated as absent,
                ' so bt Is Nothing marks the last page and ends the loop.
                bt = FindObject(WSSetting(SECTION, "NextPageObj", "MeinPosteingangTable_pagination_next_page@3"))

                If bt IsNot Nothing Then
                    Try
                        ' Schauen, ob das letzte Element noch einen Button besitzt
                        neuHinweis = bt.PropertyName(".getAttribute('disabled')")
                    Catch ex As System.Exception
                    End Try
                    If neuHinweis IsNot Nothing Then
                        bt = Nothing
                    End If
                End If

                ' Only the first table element on the page is read.
                table = Browser.GetElementByTagName("table", 0)

                If table IsNot Nothing Then

                    ' With NurErgebnisse only rows whose upper-cased subject contains ERGEBNISTEXT
                    ' qualify; with s Nothing, InStr returns 1 for an empty search string, so
                    ' every subject matches.
                    If NurErgebnisse Then
                        s = ERGEBNISTEXT
                    Else
                        s = Nothing
                    End If

                    Hinweis = "Suche auf Seite " & mTableActiveSite & If(mTableSites > 0, " / " & mTableSites, "...")

                    CountRows = 0

                    Try
                        ' A failing row count leaves CountRows at 0, so nothing on this page is
                        ' examined.
                        CountRows = table.RowsCount
                    Catch ex As System.Exception
                    End Try

                    ' Row 0 is skipped as the header row, and rows with fewer cells than
                    ' eTableNachrSplMax are ignored.
                    For Cnt = 1 To CountRows - 1
                        Ergebnis = False
                        GefundenDRNr = Nothing
                        ' Zeile prüfen
                        With table
                            zeile = .GetSubElement(".rows[" & Cnt & "]")
                        End With
                        If zeile IsNot Nothing Then
                            With zeile
                                spaltanzahl = IntVal(.PropertyName(".cells.length"))
                                If spaltanzahl >= eTableNachrSplMax Then

                                    ' Single mode needs SuchDRNr inside the ordering-criterion
                                    ' cell, while all mode and Loeschen accept every row at this
                                    ' stage.
                                    If Not Loeschen Then
                                        Select Case mErgebnisAbrufen
                                            Case eErgebnisAbrufen.eErgebnisAbrufen_Einzeln
                                                Ergebnis = ((InStr(.PropertyName(".cells[%1].innerText", eTableNachrSplOrdnungskriterium), SuchDRNr) > 0))
                                            Case eErgebnisAbrufen.eErgebnisAbrufen_Alle
                                                Ergebnis = True
                                        End Select
                                    Else
                                        Ergebnis = True
                                    End If

                                    If Ergebnis Then
                                        Ergebnis = False
                                        ' Ergebnis
                                        If InStr(UCase(.PropertyName(".cells[%1].innerText", eTableNachrSplBetreff)), s) > 0 Then
                                            ' FoundInvalidResults records that a subject matched;
                                            ' it produces the -1 result when nothing ends up
                                            ' ticked and is cleared again when a row is skipped as
                                            ' a duplicate.
                                            FoundInvalidResults = True
                                            ' AdditionalContinue selects the validating branch
                                            ' (all mode or Loeschen), which checks the DR number
                                            ' and may tick many rows; single mode goes to the
                                            ' plain marking branch further down.
                                            If Not Loeschen Then
                                                ' Zum Suchnamen prüfen
                                                Select Case mErgebnisAbrufen
                                                    Case eErgebnisAbrufen.eErgebnisAbrufen_Alle
                                                        AdditionalContinue = True
                                                    Case eErgebnisAbrufen.eErgebnisAbrufen_Einzeln
                                                        AdditionalContinue = False
                                                End Select
                                            Else
                                                AdditionalContinue = True
                                            End If

                                            ' GefundenDRNr is the cell text after mTableDRNRPrefix
                                            ' with tabs removed and trimmed; without the prefix it
                                            ' stays Nothing and the validating branch does not
                                            ' take the row.
                                            neuHinweis = .PropertyName(".cells[%1].innerText", eTableNachrSplOrdnungskriterium)
                                            i = InStr(neuHinweis, mTableDRNRPrefix)
                                            If i > 0 Then
                                                GefundenDRNr = Mid(neuHinweis, i + Len(mTableDRNRPrefix))
                                                GefundenDRNr = Replace(GefundenDRNr, vbTab, Nothing)
                                                GefundenDRNr = Trim(GefundenDRNr)
                                            End If

                                            If AdditionalContinue Then
                                                If Len(GefundenDRNr) > 0 Then
                                                    ' Numbers containing '/' are not taken.
                                                    If InStr(GefundenDRNr, "/") = 0 Then
                                                        ' When the relevant list exists the number must be
                                                        ' in it: the found list for Loeschen, otherwise
                                                        ' column 0 of mDRNr via UseGefundene = False. An
                                                        ' unbound list accepts any number.
                                                        If Loeschen Then
                                                            Ergebnis = clsRtm.IsBound(mGefundeneDRNrn)
                                                        Else
                                                            Ergebnis = clsRtm.IsBound(mDRNr)
                                                        End If
                                                        If Ergebnis Then Ergebnis = DRNrVorhanden(GefundenDRNr, , Loeschen) Else Ergebnis = True

                                                        ' Outside Loeschen a number already in
                                                        ' mGefundeneDRNrn is skipped, so repeated calls
                                                        ' never tick or record the same result twice.
                                                        If Ergebnis AndAlso Not Loeschen Then
                                                            Ergebnis = Not DRNrVorhanden(GefundenDRNr)
                                                            If Not Ergebnis Then
                                                                FoundInvalidResults = False
                                                            End If
                                                        End If

                                                        If Ergebnis Then
                                                            Ergebnis = False


                                                            ' Ticking clicks the first input in the mark cell;
                                                            ' the found list grows by one slot even when no
                                                            ' input was found.
                                                            bt2 = .GetSubElement(".cells[" & eTableNachrSplMarkieren & "]")
                                                            If bt2 IsNot Nothing Then
                                                                With bt2
                                                                    Dim bt3 As wsHTMLElement = .GetSubElementByTagName("input", 0)

                                                                    If bt3 IsNot Nothing Then
                                                                        bt3.Click(True)
                                                                        bt3 = Nothing
                                                                    End If

                                                                    If clsRtm.IsBound(mGefundeneDRNrn) Then
                                                                        ReDim Preserve mGefundeneDRNrn(UBound(mGefundeneDRNrn) + 1)
                                                                    Else
                                                                        ReDim mGefundeneDRNrn(0)
                                                                    End If
                                                                    ' With Loeschen the new slot stays empty; only
                                                                    ' normal searches store the number.
                                                                    If Not Loeschen Then
                                                                        If neuHinweis <> GefundenDRNr Then
                                                                            ' Nur wenn eine Ergebnis-DRNr existiert
                                                                        End If
                                                                        mGefundeneDRNrn(UBound(mGefundeneDRNrn)) = GefundenDRNr
                                                                    End If
                                                                    Cnt2 = Cnt2 + 1
                                                                    ' mSuchDRNr ends up holding the last ticked number.
                                                                    mSuchDRNr = GefundenDRNr
                                                                End With
                                                            Else
                                                                ' Stop breaks into the debugger only when running in
                                                                ' the IDE; otherwise the row is simply not ticked.
                                                                If WSStart.IstIde Then Stop
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            Else
                                                ' Markieren
                                                bt2 = .GetSubElement(".cells[" & eTableNachrSplMarkieren & "]")
                                                ' Single mode ticks and records the first matching
                                                ' row and then leaves the row loop.
                                                If bt2 IsNot Nothing Then
                                                    With bt2
                                                        Dim bt3 As wsHTMLElement = .GetSubElementByTagName("input", 0)

                                                        If bt3 IsNot Nothing Then
                                                            bt3.Click(True)
                                                            bt3 = Nothing
                                                        End If

                                                        If clsRtm.IsBound(mGefundeneDRNrn) Then
                                                            ReDim Preserve mGefundeneDRNrn(UBound(mGefundeneDRNrn) + 1)
                                                        Else
                                                            ReDim mGefundeneDRNrn(0)
                                                        End If
                                                        If Not Loeschen Then mGefundeneDRNrn(UBound(mGefundeneDRNrn)) = GefundenDRNr
                                                        ' Cnt2 is set to 1, so single mode always reports
                                                        ' exactly one hit.
                                                        Cnt2 = 1
                                                        ' mDownloadDRNr receives the ordering-cell text as
                                                        ' shown in the portal.
                                                        If neuHinweis <> SuchDRNr Then
                                                            ' Nur wenn eine Ergebnis-DRNr existiert
                                                            mDownloadDRNr = neuHinweis
                                                        Else
                                                            mDownloadDRNr = SuchDRNr
                                                        End If
                                                    End With
                                                Else
                                                    If WSStart.IstIde Then Stop
                                                End If
                                                If Cnt2 > 0 Then
                                                    Exit For
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End With
                        End If
                    Next

                    ' Any tick on this page ends paging, so later pages are not searched even in
                    ' all mode.
                    If Cnt2 > 0 Then Exit Do

                    If bt IsNot Nothing Then
                        ' Test mode moves on to the next saved snapshot instead of clicking the
                        ' button.
                        If TestIntern Then
                            mIDELoeschCounter += 1
                            neuHinweis = clsRtm.MakePath(TESTURL, "12 Mein Posteingang-" & mIDELoeschCounter & ENDUNGMHT)
                            If Not clsRtm.Exist(neuHinweis) Then neuHinweis = clsRtm.MakePath(TESTURL, "12 Mein Posteingang" & ENDUNGMHT)
                            Navigate(neuHinweis)
                        Else
                            ' The page counter is advanced before the click so the hint names the
                            ' page being loaded.
                            mTableActiveSite += 1
                            Hinweis = "Suche weiter auf Seite " & mTableActiveSite & If(mTableSites > 0, " / " & mTableSites, "...")
                            Try
                                bt.Click(True)
                            Catch ex As Exception
                            End Try
                        End If

                        ' A short pause follows the page change; the next iteration then waits for
                        ' the column header text before reading.
                        Wait(500)

                    End If

                End If

            Loop Until bt Is Nothing

            ' -1 is returned only when a subject matched, nothing was ticked and no number was
            ' recorded earlier, which DoErgebnisAbrufen reports separately from 0.
            If Cnt2 = 0 Then
                If FoundInvalidResults AndAlso Not clsRtm.IsBound(mGefundeneDRNrn) Then
                    Cnt2 = -1
                End If
            End If

            Hinweis = origHinweis

            vRueckgabe = Cnt2

            mSeitenaufbau = False
        Catch ex As Exception
            SucheAktiv = False
            Hinweis = "Fehler aufgetreten"
            ' After an exception vRueckgabe is still 0 and the hint is not restored.
            Fehlermeldung("SearchInTable", ex, String.Empty, Nothing)
        End Try
        Return vRueckgabe
    End Function

    ''' <summary>
    ''' Linear search for DRNr: with UseGefundene it searches mGefundeneDRNrn, otherwise column 0 of
    ''' the two-dimensional mDRNr. Index receives the position of the first match and keeps its
    ''' passed value when none is found; an empty DRNr or an unbound list gives False.
    ''' </summary>
    Public Function DRNrVorhanden(DRNr As String, Optional ByRef Index As Integer = -1, Optional ByVal UseGefundene As Boolean = True) As Boolean
        Dim i As Integer
        If Len(DRNr) > 0 Then

            If Not UseGefundene Then
                If clsRtm.IsBound(mDRNr) Then
                    For i = LBound(mDRNr) To UBound(mDRNr)
                        If mDRNr(i, 0) = DRNr Then
                            DRNrVorhanden = True
                            Index = i
                            Exit For
                        End If
                    Next
                End If
            Else
                If clsRtm.IsBound(mGefundeneDRNrn) Then
                    For i = LBound(mGefundeneDRNrn) To UBound(mGefundeneDRNrn)
                        If mGefundeneDRNrn(i) = DRNr Then
                            DRNrVorhanden = True
                            Index = i
                            Exit For
                        End If
                    Next
                End If
            End If

        End If
    End Function

    ''' <summary>
    ''' Builds 'DR-II ' plus the MachDRNr6st result and inserts '_' before its last two characters,
    ''' e.g. 'DR-II 123456' becomes 'DR-II 1234_56'. The result is empty when no file is loaded.
    ''' </summary>
    Private Function GibAktenzeichen() As String
        GibAktenzeichen = String.Empty
        If mAkte IsNot Nothing Then
            GibAktenzeichen = "DR-II " & MachDRNr6st(mAkte.DRNr, False)
            GibAktenzeichen = Strings.Left(GibAktenzeichen, Len(GibAktenzeichen) - 2) & "_" & Strings.Right(GibAktenzeichen, 2)
        End If
    End Function

    ''' <summary>
    ''' Answers the browser's file dialog without showing it, picking the file by mWarteaufDocument:
    ''' the certificate for an upload, or a path in DownloadVerzeichnis with the suggested name for
    ''' a download. Each handled case starts FensterTimer at 100 ms to check completion; in other
    ''' states the callback is not continued.
    ''' </summary>
    Private Sub Browser_FileDialog(ByRef mode As CefFileDialogMode, ByRef callback As CefSharp.IFileDialogCallback, defaultFilePath As String) Handles Browser.FileDialog
        Dim s As String
        Dim files As New System.Collections.Generic.List(Of String)

        Select Case mWarteaufDocument
            Case eBZStDocument.eBZSTDocDialogZertifikat
                ' mIDEZertifikat, when set, replaces the user's certificate with its first entry.
                s = If((mIDEZertifikat IsNot Nothing), mIDEZertifikat(0), Anwender.Zertifikat)
                files.Add(s)
                callback.Continue(files)
                StartTimer(FensterTimer, 100)
            Case eBZStDocument.eBZSTDocDownload
                s = clsRtm.MakePath(DownloadVerzeichnis, defaultFilePath)
                files.Add(s)
                callback.Continue(files)
                ' Each dialog counts as one download, and the chosen path is kept in the timer's
                ' Tag so the tick handler can pass on the last file.
                mCounterPDFDownloads += 1
                FensterTimer.Tag = s
                StartTimer(FensterTimer, 100)
        End Select
    End Sub

    ''' <summary>
    ''' Polls in 100 ms steps: the timer is stopped on every tick and restarted until the awaited
    ''' state is reached.
    ''' </summary>
    Private Sub FensterTimer_Tick(sender As Object, e As EventArgs) Handles FensterTimer.Tick
        ' Reading Tag is guarded because it is not set for the certificate case; filename then
        ' stays Nothing.
        On Error Resume Next
        Dim pFertig As Boolean
        Dim o As wsHTMLElement
        Dim filename As String

        filename = FensterTimer.Tag.ToString
        On Error GoTo 0

        StopTimer(FensterTimer)

        Select Case mWarteaufDocument
            Case eBZStDocument.eBZSTDocDialogZertifikat
                With Browser
                    ' The certificate counts as loaded once the page's file-name field has
                    ' content, and Complete is called.
                    o = .GetElementByClassName(WSSetting(SECTION, "ZertifikatVorhandenFeld", "file-upload__fileName"), 0)
                End With

                If o IsNot Nothing Then
                    If Len(o.innerHTML) > 0 Then
                        pFertig = True
                        Complete(Nothing)
                    End If

                End If

                o = Nothing
            Case eBZStDocument.eBZSTDocDownload
                ' A download finishes when the dialog count reaches the expected total, and
                ' DoAfterFileDownload gets the last file's path. Example: with 3 wanted, ticks
                ' after the first and second dialogs keep polling and the tick after the third
                ' proceeds.
                If mCounterPDFDownloads = mWantedPDFFiles Then
                    pFertig = True
                    DoAfterFileDownload(filename)
                End If
            Case Else
                ' Unknown states stop in the IDE and keep polling.
                If IstIde Then Stop
        End Select
        If Not pFertig Then
            StartTimer(FensterTimer, 100)
        End If
    End Sub

    ''' <summary>
    ''' Counts new files in the watched directory while a download is awaited; change events and
    ''' other states are ignored.
    ''' </summary>
    Private Sub WarteAufVerzeichnis_Change(sender As Object, e As FileSystemEventArgs) Handles WarteAufVerzeichnis.Change
        Dim sPath As String
        Dim vRename As Boolean
        Dim pCnt As Integer
        Dim filename As String

        filename = e.Name

        If e.ChangeType = WatcherChangeTypes.Created Then
            Select Case mWarteaufDocument
                Case eBZStDocument.eBZSTDocDownload

                    ' Nur Dateien mit der erwarteten Endung verwenden
                    If UCase(Strings.Right(filename, Len(mDownloadEndung))) = UCase(mDownloadEndung) Then
                        ' Files must end with mDownloadEndung, compared case-insensitively.
                        ' Elster-stick files count only outside the authenticator folder and when
                        ' the upper-cased start of their name equals mPDFPrefix; certificate-file
                        ' logins take any such file.
                        Select Case mLoginWith
                            Case eLoginWith.eLoginElsterStick
                                If InStr(UCase(clsRtm.MakePath(WarteAufVerzeichnis.Path, filename)), UCase(AUTHENTICATORDIR)) = 0 Then
                                    If UCase(Strings.Left(clsRtm.FileName(filename, False), Len(mPDFPrefix))) = mPDFPrefix Then
                                        vRename = True
                                    End If
                                End If
                            Case eLoginWith.eLoginZertifikatsdatei
                                vRename = True
                        End Select

                        ' In ZIP mode, paths inside the temp directory or the internet cache are
                        ' not counted.
                        If mZIPDownload Then
                            Dim kompl As String
                            kompl = UCase(clsRtm.MakePath(WarteAufVerzeichnis.Path, filename))
                            If InStr(kompl, UCase(clsCommon.TempDir)) > 0 Then
                                DebugHinweis = "TempDir im Namen gefunden: " & clsCommon.TempDir
                                vRename = False
                            ElseIf InStr(kompl, UCase(clsRtm.GetFolderPath(Environment.SpecialFolder.InternetCache))) > 0 Then
                                DebugHinweis = "InternetCache im Namen gefunden: " & clsRtm.GetFolderPath(Environment.SpecialFolder.InternetCache)
                                vRename = False
                            Else
                                Hinweis = "Datei ok"
                            End If
                        End If

                        ' When accepted files reach mWantedPDFFiles, the watcher is stopped,
                        ' disposed and cleared before DoAfterFileDownload runs with the last path,
                        ' so later events cannot count again.
                        If vRename Then
                            pCnt = mWantedPDFFiles
                            sPath = clsRtm.MakePath(WarteAufVerzeichnis.Path, filename)
                            mCounterPDFDownloads += 1
                            If mCounterPDFDownloads = pCnt Then
                                WarteAufVerzeichnis.StopWatch()
                                DirectCast(WarteAufVerzeichnis, WSDispose).Dispose()
                                WarteAufVerzeichnis = Nothing
                                DoAfterFileDownload(sPath)
                            End If
                        End If

                    End If
            End Select
        ElseIf e.ChangeType = WatcherChangeTypes.Changed Then
        End If
    End Sub


End Class
