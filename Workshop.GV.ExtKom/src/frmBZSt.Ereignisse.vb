' Handles events and download and close bookkeeping for the frmBZSt portal form, which is hosted
' in a CefSharp browser. After each download, DoAfterFileDownload waits until the file can be
' opened and records its folder in mDownloadPathes. It may also rename ZIP files with a running
' counter, then restarts the StarteAktion timer; if the user cancels while it waits, it logs out.
' Command 1 (closing) asks for confirmation based on which page mWarteaufDocument says is awaited,
' and setting Abbruch passes the cancel flag on to the browser. Navigation errors are filtered
' through the IgnoreErrors setting and reported 100 ms later by ErrorTimer, and BeforeNavigate
' resets the error, loading and per-URL state.
Imports CefSharp
Imports CefSharp.WinForms
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.wsIcons

Partial Class frmBZSt : Inherits WSRtmNet.WSForm

    ''' <summary>
    ''' Members take implicit values from 0 in declaration order, so inserting a member shifts the
    ''' value of every later one.
    ''' </summary>
    Private Enum eSeitenSchluesselIndizes

        SeitenSchluesselSicherheitsstick
        SeitenSchluesselHinweis
        SeitenSchluesselZertifikat
        SeitenSchluesselMeinBOP
        SeitenSchluesselPosteingang
        SeitenSchluesselKontenabrufersuchenStart
        SeitenSchluesselKontenabrufersuchenNochNie
        SeitenSchluesselVersandbestätigung
        SeitenSchluesselAuthenticatorKonfigError
        SeitenSchluesselAuthenticatorKonfigError2
        SeitenSchluesselAngabenzumBedarfstraeger
        SeitenSchluesselBeschreibungderAnhaltsdaten
        SeitenSchluesselVersicherungen
        SeitenSchluesselPruefenAbsenden
        SeitenSchluesselPruefenAbsenden_2
        SeitenSchluesselPruefenAbsenden_3
        SeitenSchluesselFormularVersenden
        SeitenSchluesselKonfigAssistent
        SeitenSchluesselFormularWiederherstellen

    End Enum

    Private Enum eErgebnisAbrufen
        eErgebnisAbrufen_Anfrage = 0
        eErgebnisAbrufen_Einzeln = 1
        eErgebnisAbrufen_Alle = 2
        eErgebnisAbrufen_Zuordnen = 3
        eErgebnisAbrufen_Neu = 4
    End Enum

    Private Enum eLoginWith
        eLoginElsterStick = 1
        eLoginZertifikatsdatei = 2
    End Enum

    Private Enum eFindObject
        eFONone = 0
        eFOLink = 1
        eFOLinkTitle = 2
        eFOButton = 3
        eFOText = 4
    End Enum

    ''' <summary>
    ''' ErrorTimer_Tick treats any value above 0 as "a page is awaited", so eBZStDocNoDocument has
    ''' to stay 0.
    ''' </summary>
    Private Enum eBZStDocument

        eBZStDocNoDocument = 0
        eBZStDocJavaLoginApplet
        eBZStDocJavaLoginApplet_Bereitseingeloggt

        eBZStDocLogin
        eBZStPruefeDaten
        eBZSTPruefFehlerAufgetreten
        eBZSTPruefFehlerAufgetreten_2
        eBZSTDocElsterAuthenticatorLogin
        ''' <summary>
        ''' Pinned to 9, although the eight members before it only reach 7, so 8 has no member and
        ''' the members that follow run from 10 to 15.
        ''' </summary>
        eBZSTDocDownload = 9
        eBZSTDocEndeLoeschen
        eBZSTDocElsterZertifikatLogin
        eBZSTDocDateienLoeschen
        eBZSTDocStartSeite
        eBZSTDocDialogZertifikat
        eBZSTDocPosteingang

    End Enum

    ''' <summary>
    ''' Hinweis is saved first because CheckForDownloadComplete overwrites it with the waiting text.
    ''' It is restored only when the wait ends without Abbruch; on cancel, the waiting text stays
    ''' and the user is logged out.
    ''' </summary>
    Private Sub DoAfterFileDownload(File As String)
        ' File downloaded

        Dim HintSave As String = Hinweis

        ' Blocks until the file can be opened or Abbruch is set, for example by the close command.
        Call CheckForDownloadComplete(File)

        If Not Abbruch Then
            Hinweis = HintSave
            Call PathToDownloadPathes(clsRtm.PathName(File))

            ' HintSave is reused here as the rename target: the same folder, the base name plus
            ' "_" plus the incremented counter, and ".zip". With mZIPCounter at 2, the file gets
            ' the suffix "_3.zip".
            If mZIPDownload Then
                mZIPCounter += 1
                HintSave = clsRtm.MakePath(clsRtm.PathName(File), clsRtm.BaseName(File) + "_" + CStr(mZIPCounter) + ".zip")

                ' An existing target is never overwritten. Rename errors are swallowed, so the
                ' file then keeps its downloaded name while the counter still advances.
                If Not clsRtm.Exist(HintSave) Then
                    On Error Resume Next
                    Rename(File, HintSave)
                    On Error GoTo 0
                End If
            End If

            ' The next step of the sequence runs from the StarteAktion timer 100 ms later. Return
            ' keeps the cancel message below from showing.
            StartTimer(StarteAktion, 100)
            Return
        End If

        ' Reached only when Abbruch was set while waiting for the file.
        WSRtmNet.clsRtm.WSMsgBox("Der Vorgang wurde abgebrochen. Bitte versuchen Sie es später noch einmal." + vbCr + "Sie werden nun ausgeloggt.", "Vorgang abgebrochen")
        Call DoLogout()

    End Sub


    ''' <summary>
    ''' Polls until the file opens or Abbruch is set, and leaves the result in the form's OK field.
    ''' The hint always starts with HINWEISWARTEAUFPDF, which frmBZSt_CommandClick tests with
    ''' StartsWith to detect a pending download.
    ''' </summary>
    Private Sub CheckForDownloadComplete(File As String)


        Do       ' abfragen ob letzte PDF-Datei komplett geschrieben ist und geschlossen
            Hinweis = HINWEISWARTEAUFPDF
            OK = FileDownloadCompleted(File)

            If Not OK Then
                Hinweis = HINWEISWARTEAUFPDF + "  PDF-Datei '" + clsRtm.FileName(File) + "' ist momentan noch geöffnet. Bitte schließen Sie evtl. PDF-Reader um den Vorgang zu beenden."
            End If

            ' This is the only point in the loop where queued UI events, such as the close command
            ' that sets Abbruch, can run. Without it, a file that stays locked would keep the loop
            ' running with no way out.
            clsRtm.DoEvents()

        Loop Until OK Or Abbruch

    End Sub

    ''' <summary>
    ''' Adds a folder to mDownloadPathes only once: an unbound array is created with one element,
    ''' and otherwise grows by one with ReDim Preserve. For example, the calls "C:\A", "C:\A",
    ''' "C:\B" leave {"C:\A", "C:\B"}.
    ''' </summary>
    Private Sub PathToDownloadPathes(Path As String)

        If clsRtm.IsBound(mDownloadPathes) AndAlso mDownloadPathes.Contains(Path) Then
            Return
        End If

        If clsRtm.IsBound(mDownloadPathes) Then
            ReDim Preserve mDownloadPathes(UBound(mDownloadPathes) + 1)
        Else
            ReDim mDownloadPathes(0)
        End If

        mDownloadPathes(UBound(mDownloadPathes)) = Path

    End Sub

    ''' <summary>
    ''' Returns True only when clsRtm.Open in input mode raises no error; otherwise, for example
    ''' while a PDF reader still holds the file, the default False remains. The stream is closed at
    ''' once, and any close error is also swallowed by On Error Resume Next.
    ''' </summary>
    Private Function FileDownloadCompleted(File As String) As Boolean

        Dim FC As FileStream

        On Error Resume Next
        FC = WSRtmNet.clsRtm.Open(File, WSRtmNet.clsRtm.FileModes.FILEMODE_INPUT, False)

        If Err.Number = 0 Then
            FileDownloadCompleted = True
        End If

        If FC IsNot Nothing Then
            FC.Close()
            FC.Dispose()
            FC = Nothing
        End If
        On Error GoTo 0

    End Function

    ''' <summary>
    ''' The setter mirrors the value into Browser.Abbruch, so the form and the browser see the same
    ''' cancel state.
    ''' </summary>
    Private Property Abbruch As Boolean
        Get
            Return mAbbruch
        End Get
        Set(value As Boolean)
            mAbbruch = value
            Browser.Abbruch = value
        End Set
    End Property


    ''' <summary>
    ''' The static Guard drops nested calls, for example a second command that arrives while one of
    ''' the modal message boxes below is open. Only command 1 (closing) is handled.
    ''' </summary>
    Private Sub frmBZSt_CommandClick(ByVal sender As System.Object, ByVal e As Global.Workshop.WSRtmNet.WSCommandClickEventArgs) Handles Me.CommandClick

        Static Guard As Boolean
        Dim Quit As Boolean

        If Guard Then Return
        Guard = True

        Select Case e.ID

            Case 0

            Case 1
                ' After a confirmed close, cmdClosedClicked stays True, so later command 1 clicks
                ' skip all of this, and e.Cancel is then left untouched.
                If Not cmdClosedClicked Then

                    ' Quit starts as True, and each confirmation branch clears it when the user
                    ' picks Cancel.
                    Quit = True

                    If Not SucheAktiv Then

                        If mSeitenaufbau Then
                            If WSRtmNet.clsRtm.WSMsgBox("Die Seite wird noch geladen..." + vbCr + vbCr + "Wollen Sie den Zugriff auf das Portal wirklich beenden?",
                                                           "Portal schließen", WSRtmNet.Declarations.WSMsgBoxButtons.OKCancel, WSRtmNet.Declarations.TDStandardIcon.warning, MessageBoxDefaultButton.Button2) = WSRtmNet.TaskDialogResult.Cancel Then
                                Quit = False
                            Else
                                Abbruch = True
                            End If
                        Else
                            ' With the page built, the question depends on which page is awaited.
                            ' Every branch that does not clear Quit ends in DoLogout below.
                            Select Case mWarteaufDocument

                                Case eBZStDocument.eBZSTDocDateienLoeschen, eBZStDocument.eBZSTDocEndeLoeschen
                                    If WSRtmNet.clsRtm.WSMsgBox("Das Löschen der Ergebnisse ist noch nicht abgeschlossen." + vbCr + vbCr + "Wollen Sie den Zugriff auf das Portal wirklich beenden?",
                                                   "Portal schließen", WSRtmNet.Declarations.WSMsgBoxButtons.OKCancel, WSRtmNet.Declarations.TDStandardIcon.warning, MessageBoxDefaultButton.Button2) = WSRtmNet.TaskDialogResult.Cancel Then
                                        Quit = False
                                    Else
                                        Abbruch = True
                                    End If

                                Case eBZStDocument.eBZSTDocDownload
                                    ' Only while CheckForDownloadComplete is waiting on a file.
                                    ' Otherwise the download case asks nothing, Quit stays True
                                    ' and the user is logged out at once.
                                    If Hinweis IsNot Nothing AndAlso Hinweis.StartsWith(HINWEISWARTEAUFPDF, StringComparison.Ordinal) Then
                                        ' With stick login the user may choose a download folder
                                        ' instead. If SetDownloadPath returns a count above 0, the
                                        ' sequence resumes and the portal stays open; a count of 0
                                        ' cancels and logs out.
                                        If mLoginWith = eLoginWith.eLoginElsterStick Then
                                            Dim Msg As String = "Das Herunterladen der PDF-Dateien ist noch nicht abgeschlossen." + vbCr + vbCr +
                                                     "Möchten Sie jetzt das Downloadverzeichnis angeben, falls nicht, werden Sie automatisch abgemeldet. "
                                            If WSRtmNet.clsRtm.WSMsgBox(Msg, "Download noch nicht abgeschlossen", WSRtmNet.Declarations.WSMsgBoxButtons.OKCancel, WSRtmNet.Declarations.TDStandardIcon.warning, MessageBoxDefaultButton.Button2) = WSRtmNet.TaskDialogResult.OK Then

                                                ' The null-conditional call stops the watch only if
                                                ' WarteAufVerzeichnis exists.
                                                WarteAufVerzeichnis?.StopWatch()

                                                Dim AnzahlPDF As Integer = SetDownloadPath()

                                                If AnzahlPDF > 0 Then
                                                    Call StartTimer(StarteAktion, 100)
                                                    Quit = False
                                                Else
                                                    Abbruch = True
                                                End If
                                            Else
                                                Abbruch = True
                                            End If
                                        Else
                                            Dim Msg As String = "Das Herunterladen der PDF-Dateien ist noch nicht abgeschlossen." + vbCr + vbCr +
                                                     "Möchten Sie jetzt den Download abbrechen (Sie werden dann automatisch abgemeldet)?"
                                            If WSRtmNet.clsRtm.WSMsgBox(Msg, "Download noch nicht abgeschlossen", WSRtmNet.Declarations.WSMsgBoxButtons.OKCancel, WSRtmNet.Declarations.TDStandardIcon.warning, MessageBoxDefaultButton.Button2) = WSRtmNet.TaskDialogResult.OK Then
                                                Abbruch = True
                                            Else
                                                Quit = False
                                            End If
                                        End If

                                    End If

                                Case eBZStDocument.eBZStDocLogin
                                    If WSRtmNet.clsRtm.WSMsgBox("Sie müssen Ihre Login-Daten angeben..." + vbCr + vbCr + "Wollen Sie den Zugriff auf das Portal wirklich beenden?",
                                                       "Portal schließen", WSRtmNet.Declarations.WSMsgBoxButtons.OKCancel, WSRtmNet.Declarations.TDStandardIcon.warning, MessageBoxDefaultButton.Button2) = WSRtmNet.TaskDialogResult.Cancel Then
                                        Quit = False
                                    Else
                                        Abbruch = True
                                    End If
                                Case eBZStDocument.eBZStPruefeDaten

                                    ' If the confirmation text is already on the page, closing
                                    ' goes ahead without asking. The default setting is
                                    ' "Versandbestätigung@4", where 4 is eFOText, a text search.
                                    If Not CheckWaittextInPage(WSStart.WSSetting(SECTION, "Versandbestaetigung", "Versandbestätigung@" + CStr(eFindObject.eFOText))) Then
                                        If WSRtmNet.clsRtm.WSMsgBox("Bitte prüfen Sie Ihre Daten und bestätigen Sie mit Ihrer PIN..." + vbCr + vbCr + "Wollen Sie den Zugriff auf das Portal wirklich beenden?",
                                                       "Portal schließen", WSRtmNet.Declarations.WSMsgBoxButtons.OKCancel, WSRtmNet.Declarations.TDStandardIcon.warning, MessageBoxDefaultButton.Button2) = WSRtmNet.TaskDialogResult.Cancel Then
                                            Quit = False
                                        Else
                                            Abbruch = True
                                        End If
                                    Else
                                        ' The confirmation text is already on the page, so closing
                                        ' cancels and logs out without asking.
                                        Abbruch = True
                                    End If

                                Case eBZStDocument.eBZSTPruefFehlerAufgetreten

                                    If WSRtmNet.clsRtm.WSMsgBox("Es sind noch Fehler im Formular vorhanden. Bitte überprüfen Sie diese..." + vbCr + vbCr + "Wollen Sie den Zugriff auf das Portal wirklich beenden?",
                                                   "Portal schließen", WSRtmNet.Declarations.WSMsgBoxButtons.OKCancel, WSRtmNet.Declarations.TDStandardIcon.warning, MessageBoxDefaultButton.Button2) = WSRtmNet.TaskDialogResult.Cancel Then
                                        Quit = False
                                    Else
                                        Abbruch = True
                                    End If

                                ' Pages not listed above cancel and log out without asking.
                                Case Else
                                    Abbruch = True
                            End Select

                        End If
                    Else
                        ' While a search runs, the portal stays open unless the user confirms with
                        ' OK, which also clears SucheAktiv.
                        Quit = False

                        If WSRtmNet.clsRtm.WSMsgBox("Die Anfrage ist noch nicht abgeschlossen..." + vbCr + vbCr + "Wollen Sie den Zugriff auf das Portal wirklich beenden?",
                         "Abfrage noch aktiv", WSRtmNet.Declarations.WSMsgBoxButtons.OKCancel, WSRtmNet.Declarations.TDStandardIcon.warning, MessageBoxDefaultButton.Button2) = WSRtmNet.TaskDialogResult.OK Then
                            SucheAktiv = False
                            Abbruch = True
                            Quit = True
                        End If

                    End If

                    ' Marks the form as closed and stops the refresh timer before logging out.
                    If Quit Then
                        cmdClosedClicked = True
                        StopTimer(RefreshTimer)
                        Call DoLogout()
                    End If

                    ' Set on every first close command, whether confirmed or not, so the command's
                    ' default handling never runs.
                    e.Cancel = True
                End If

            Case Else

        End Select

        Guard = False

    End Sub

    ''' <summary>
    ''' Errors that are not ignored are kept and reported by ErrorTimer after 100 ms, and only the
    ''' latest one is kept. If BeforeNavigate clears it within that time, the timer finds nothing
    ''' and shows nothing.
    ''' </summary>
    Private Sub Browser_NavigateError(e As LoadErrorEventArgs) Handles Browser.NavigateError

        If Not IgnoreError(e) Then
            mNavigateErrorEventArgs = e
            StartTimer(ErrorTimer, 100)
        End If

    End Sub

    ''' <summary>
    ''' The timer is stopped first, so each stored error is handled once. While a page is awaited,
    ''' only an ElsterAuthenticatorLogin error whose failed URL points at the local machine gives a
    ''' message, resets the awaited page to 0 and logs out; every other awaited page gives no
    ''' message.
    ''' </summary>
    Private Sub ErrorTimer_Tick(sender As Object, e As EventArgs) Handles ErrorTimer.Tick


        StopTimer(ErrorTimer)
        ' Anzeige des Textes

        If CInt(mWarteaufDocument) > 0 Then
            Select Case mWarteaufDocument

                Case eBZStDocument.eBZSTDocElsterAuthenticatorLogin
                    If mNavigateErrorEventArgs Is Nothing OrElse mNavigateErrorEventArgs.FailedUrl Is Nothing Then Return
                    If mNavigateErrorEventArgs.FailedUrl.Contains("127.0.0.1") Then
                        WSRtmNet.clsRtm.WSMsgBox("Der ElsterAuthenticator konnte nicht gefunden werden." + vbCr + "Evtl. haben Sie diesen noch nicht installiert bzw. gestartet. Oder Sie verwenden nicht die aktuellste Version." + vbCr + vbCr + "Wir helfen Ihnen gerne im Rahmen unserer kostenpflichtigen Serviceleistungen bei der Installation. Bitte buchen Sie dazu die entsprechende Serviceleistung über unsere Homepage.",
                                          "ElsterAuthenticator")

                        mWarteaufDocument = eBZStDocument.eBZStDocNoDocument

                        Call Me.DoLogout()
                    End If

            End Select

        Else
            If mNavigateErrorEventArgs IsNot Nothing Then
                With mNavigateErrorEventArgs
                    ' The error code is shown both as its number and as its enum name.
                    WSRtmNet.clsRtm.WSMsgBox("Es ist ein Fehler im Portal aufgetreten." + vbCr + "Fehlernr.: " + CStr(CType(.ErrorCode, Integer)) + " (" + .ErrorCode.ToString + ") - " + .ErrorText + vbCr + "Url: " + .FailedUrl,
                                "Fehler im Portal" + vbCr + vbCr + "Bitte melden Sie diesen Fehler in der Hotline")
                    mNavigateErrorEventArgs = Nothing
                End With
            End If

        End If

    End Sub

    Private Function IgnoreError(e As LoadErrorEventArgs) As Boolean

        Dim Fehler As String = WSStart.WSSetting(SECTION, "IgnoreErrors", Nothing)
        Dim i As Integer
        Dim ErrorList As List(Of String)
        Dim Ignoriere As Boolean

        If Len(Fehler) > 0 Then
            ErrorList = WSSplit(Fehler, "|")

            For Each Eintrag As String In ErrorList

                i = InStr(Eintrag, "@")

                If i > 0 Then

                    Select Case e.ErrorCode
                        ' The text before "@" must convert with CInt; otherwise the conversion
                        ' raises an exception.
                        Case CInt(Strings.Left(Eintrag, i - 1))
                            Fehler = Mid(Eintrag, i + 1)

                            If Fehler <> "*" Then

                                If Fehler.StartsWith("*") AndAlso Fehler.EndsWith("*") Then
                                    ' Strips the enclosing asterisks: "*abc*" becomes "abc".
                                    Fehler = Mid(Fehler, 2, Len(Fehler) - 2)
                                    Ignoriere = e.FailedUrl IsNot Nothing AndAlso e.FailedUrl.Contains(Fehler)

                                Else
                                    Ignoriere = (Fehler = e.FailedUrl)
                                End If
                            Else : Ignoriere = True
                            End If

                    End Select

                End If

                ' The first matching entry wins. Ignoriere is assigned only when an entry's code
                ' matches, so entries for other codes leave it unchanged.
                If Ignoriere Then Exit For

            Next
        End If


        Return Ignoriere

    End Function

    ''' <summary>
    ''' Starting a navigation discards any pending error, marks the page as loading and resets that
    ''' URL's counter in Pages to 0, adding the URL if it is new.
    ''' </summary>
    Private Sub Browser_BeforeNavigate(frame As IFrame, request As IRequest, ByRef Cancel As Boolean) Handles Browser.BeforeNavigate


        If WSDebug Then
            If InStr(UCase(request.Url), "WWW.") > 0 Then
                WriteInDebugfile("BeforeNavigate: " & request.Url)
            End If
        End If

        StopTimer(RefreshTimer)

        mNavigateErrorEventArgs = Nothing       ' BeforeNavigate -> bedeutet es ist egal ob wir früher eine NavigateError Meldung bekommen haben

        mLoading = True
        mPageNotCompleted = True        ' set the state into in progress state.

        If Not Pages.ContainsKey(request.Url) Then
            Pages.Add(request.Url, 0)
        Else
            Pages(request.Url) = 0
        End If

    End Sub

    Private Sub RefreshTimer_Tick(sender As Object, e As EventArgs) Handles RefreshTimer.Tick

        RefreshWindow()

    End Sub

    ''' <summary>
    ''' Grows and shrinks Height by one pixel when MitRefresh is set, which forces two size changes
    ''' and leaves the net size unchanged.
    ''' </summary>
    Private Sub RefreshWindow()

        If MitRefresh Then
            Height += 1
            Height -= 1
        End If

    End Sub


    Private Sub Browser_DoRefresh() Handles Browser.DoRefresh

        RefreshWindow()

    End Sub

    Private Sub Browser_DragDrop(sender As Object, e As DragEventArgs) Handles Browser.DragDrop

    End Sub
End Class
