' Automates a web portal shown in Browser, one page load at a time. Complete runs after a load,
' records the URL in Pages and dispatches on mWarteaufDocument, the step the form is waiting for,
' together with the page key read from the page. Depending on both, it fills in a certificate
' password, clicks an element, shows a hint or message box, logs out, or sets a flag that restarts
' StarteAktion through a 100 ms timer. FindObject turns setting strings of the form "text|id@type"
' into link, button or text lookups. WaitForComplete pumps events until Complete clears mLoading.
Imports System.Threading.Timer
Imports System.IO
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten
Partial Public Class frmBZSt
    Inherits WSForm

#Region "Konstanten"
#End Region

#Region "Private Variables"

#End Region

#Region "private properties"

#End Region

#Region "Private Subs"
    Private Sub Complete(URL As String)
        WriteInDebugfile("Complete-Sub aufgerufen")
        ' Clearing mLoading is what ends the event loop in WaitForComplete.
        mLoading = False
        ' In the IDE the caption shows whether the "WSComplete" marker arrived, with a one second
        ' pause so it can be seen.
        If IstIde Then
            If URL = "WSComplete" Then
                Text = "Complete"
                Wait(1000)
            Else
                Text = ""
            End If
        End If

        If CheckBrowser() Then
            If Len(Browser.Document) > 0 Then
                ' URL is replaced by the browser's URL here, so the parameter only affects the IDE
                ' caption above. Repeated loads of the same URL overwrite the entry, so Pages
                ' holds each URL once.
                URL = Browser.URL
                If Pages.ContainsKey(URL) Then
                    Pages(URL) = 1
                Else
                    Pages.Add(URL, 1)
                End If
            End If
        End If

        ' Collects whether the awaited step is satisfied. Only a True value lets StarteAktion run
        ' afterwards.
        Dim VorherWeiterErmöglichen As Boolean
        ' A step value of zero or less skips the whole dispatch.
        If CInt(mWarteaufDocument) > 0 Then
            Select Case mWarteaufDocument
                Case eBZStDocument.eBZSTDocDialogZertifikat
                    ' The step is reset first, so if no login element is found the form stops
                    ' waiting instead of re-entering this case on the next load.
                    mWarteaufDocument = eBZStDocument.eBZStDocNoDocument
                    ' The password is taken from mIDEZertifikat(1) when that array is set,
                    ' otherwise from the user's stored certificate password.
                    Dim CertPW As String = If(mIDEZertifikat IsNot Nothing, mIDEZertifikat(1), Allgemein.Anwender.ZertifikatPW)
                    If Len(CertPW) > 0 Then
                        Hinweis = "Passwort wird eingetragen..."
                        Browser.GetElementById(WSSetting(SECTION, "ZertifikatPW", "password")).Value = CertPW
                        Dim Obj As wsHTMLElement = FindObject(WSSetting(SECTION, "ZertifikatLoginObj", "Login@3"))
                        If Obj IsNot Nothing Then
                            ' The next step is set before the click, so the load caused by the
                            ' click is handled by the login case below.
                            mWarteaufDocument = eBZStDocument.eBZSTDocElsterZertifikatLogin
                            Hinweis = "Starte BZSt... (Bitte etwas Geduld)"
                            Obj.Click(True)
                        End If
                    Else
                        ' Without a stored password nothing further is awaited. The user types the
                        ' password into the focused field.
                        Hinweis = "Bitte tragen Sie nun das Passwort ein. Für eine Automatik bitte in 'Stammdaten - Zugangsdaten' eintragen."
                        Browser.GetElementById(WSSetting(SECTION, "ZertifikatPW", "password")).Focus()
                    End If
                Case eBZStDocument.eBZSTDocDateienLoeschen
                    Dim AktSeitenIndex As String = GibAktuellenSeitenIndex()
                    ' Only the inbox page moves this step on: more deletions while mFilesToDelete
                    ' > 0, otherwise the ending step. On any other page the step stays and nothing
                    ' proceeds.
                    If AktSeitenIndex = SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselPosteingang) Then
                        If mFilesToDelete > 0 Then
                            Hinweis = "Es wird weiter nach Ergebnissen gesucht..."
                            mWarteaufDocument = eBZStDocument.eBZSTDocDateienLoeschen
                        Else
                            Hinweis = "Keine weiteren Ergebnisse gefunden. Sie werden jetzt ausgeloggt."
                            mWarteaufDocument = eBZStDocument.eBZSTDocEndeLoeschen
                        End If
                        VorherWeiterErmöglichen = True
                    End If

                Case eBZStDocument.eBZSTDocDownload

                Case eBZStDocument.eBZSTDocElsterAuthenticatorLogin, eBZStDocument.eBZSTDocElsterZertifikatLogin, eBZStDocument.eBZSTDocStartSeite
                    ' After a login attempt, the page key decides between showing a message,
                    ' continuing, declining a prompt, reporting an error or logging out.
                    Dim AktSeitenIndex As String = GibAktuellenSeitenIndex()
                    Select Case AktSeitenIndex
                        Case SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselHinweis)
                            BrowserEnabled = True
                            Hinweis = "Bitte beachten Sie die Meldung im Browser. Nach Bestätigung der Meldung geht es automatisch weiter."
                        ' Reaching either of these pages counts as a successful start. The step
                        ' becomes eBZStDocLogin and StarteAktion runs next.
                        Case SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselMeinBOP), SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselZertifikat)
                            BrowserEnabled = True
                            mWarteaufDocument = eBZStDocument.eBZStDocLogin
                            VorherWeiterErmöglichen = True
                        ' A form-restore prompt is declined with the "no" link. In internal test
                        ' mode a saved local page is loaded instead.
                        Case SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselFormularWiederherstellen)
                            If TestIntern Then
                                Navigate(MakePath(TESTURL, "01 Mein BOP.mht"))
                            Else
                                Dim Obj As wsHTMLElement = FindObject(WSSetting(SECTION, "ConfirmNo", "confirm=no@1"))
                                If Obj IsNot Nothing Then Obj.Click(True)
                            End If
                        Case SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselAuthenticatorKonfigError), SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselAuthenticatorKonfigError2)
                            WSMsgBox("Der Login mit Hilfe des ElsterAuthenticator konnte nicht durchgeführt werden. (" & AktSeitenIndex & ")" & vbCr &
                                     "Bitte lesen Sie den Text im Internet Browser.", SECTION, , TDStandardIcon.Critical)
                            BrowserEnabled = True
                        ' An empty key means no page-key element or empty text. Only when the
                        ' error text is found is the user warned and logged out. Otherwise the
                        ' step keeps waiting.
                        Case ""
                            'Hier kann nur ein Fehler aufgetreten sein
                            If FindObject(WSSetting(SECTION, "Fehlertext", "Fehler@" & eFindObject.eFOText)) IsNot Nothing Then
                                Hinweis = "Fehler aufgetreten. Bitte beachten Sie die Meldung im Browser."
                                Dim BZStDownload As String = WSSetting(SECTION, "ElsterAuthDownload", "https://www.elster.de/bportal/infoseite/download_elsterauthenticator")
                                WSMsgBox("Beim Aufruf des ElsterAuthenticator ist ein Fehler aufgetreten." & vbCr &
                                         "Evtl. haben Sie nicht die aktuellste Version im Einsatz." & vbCr &
                                         CreateHyperlink(BZStDownload, "Bitte überprüfen Sie die Version beim BZSt.") &
                                         vbCr & "Sollte das Problem weiterhin bestehen, wenden Sie sich bitte an das BZSt." & vbCr & vbCr &
                                         "Wir empfehlen Ihnen einen Umstieg auf eine Zertifkatsdatei. Damit ist der ElsterAuthenticator nicht mehr nötig und derartige Probleme entstehen nicht mehr.",
                                         "Fehler aufgetreten", , TDStandardIcon.[Error], CreateHyperlink(BZStDownload, "ElsterAuthenticator-Version prüfen"))
                                DoLogout()
                            End If
                        Case Else
                            BrowserEnabled = True
                            Hinweis = "Bitte beachten Sie die Meldung im Browser. Nach Beachtung der Meldung(en) geht es automatisch weiter."
                    End Select

                Case eBZStDocument.eBZStDocLogin
                    ' Login success is judged only by the presence of the configured marker text
                    ' on the page.
                    If Browser.FindText(WSSetting(SECTION, "KennungLoginErfolgreich", KENNUNGLOGINERFOLGREICH)) Then VorherWeiterErmöglichen = True

                Case eBZStDocument.eBZStPruefeDaten
                    Dim AktSeitenIndex As String = GibAktuellenSeitenIndex()
                    If AktSeitenIndex = SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselVersandbestätigung) Then VorherWeiterErmöglichen = True

                Case eBZStDocument.eBZSTPruefFehlerAufgetreten
                    Dim AktSeitenIndex As String = GibAktuellenSeitenIndex()
                    Select Case AktSeitenIndex
                        Case SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselVersicherungen)
                            VorherWeiterErmöglichen = True
                        Case Else
                            ' On any other page, processing continues only when the body contains
                            ' both "Prüfungsmodus" and "Keine Fehler". InStr returns 0 for absent
                            ' text.
                            If InStr(Browser.BodyInnerText, "Prüfungsmodus") > 0 Then
                                If InStr(Browser.BodyInnerText, "Keine Fehler") > 0 Then VorherWeiterErmöglichen = True
                            End If
                    End Select
                Case eBZStDocument.eBZSTPruefFehlerAufgetreten_2
                    Dim AktSeitenIndex As String = GibAktuellenSeitenIndex()
                    Select Case AktSeitenIndex
                        ' Unlike the case above, only these two page keys are checked. On every
                        ' other page the step keeps waiting.
                        Case SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselPruefenAbsenden), SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselPruefenAbsenden_2)
                            If InStr(Browser.BodyInnerText, "Prüfungsmodus") > 0 Then
                                If InStr(Browser.BodyInnerText, "Keine Fehler") > 0 Then VorherWeiterErmöglichen = True
                            End If
                    End Select

            End Select
            ' Proceeding is handed to StarteAktion through a 100 ms timer rather than a direct
            ' call.
            If VorherWeiterErmöglichen Then StartTimer(StarteAktion, 100)
        End If
    End Sub

    ''' <summary>
    ''' Parses "text|id@type". "Login@3" gives text "Login", type 3 and an empty ID. "abc|x@2" gives
    ''' text "abc" and ID "x". The last "@" splits off the type, so text may contain "@", but the
    ''' first "|" splits off the ID. Without "@", or with an unmatched type, the result is Nothing.
    ''' </summary>
    Private Function FindObject(ObjectText As String) As wsHTMLElement
        Dim ID As String = String.Empty
        Dim ObjekteNummer As Integer
        Dim [Type] As eFindObject
        Dim Obj As wsHTMLElement = Nothing

        ObjekteNummer = InStrRev(ObjectText, "@")
        If ObjekteNummer > 0 Then
            [Type] = IntVal(Mid(ObjectText, ObjekteNummer + 1))
            ObjectText = Strings.Left(ObjectText, ObjekteNummer - 1)
            ObjekteNummer = InStr(ObjectText, "|")
            If ObjekteNummer > 0 Then
                ID = Mid(ObjectText, ObjekteNummer + 1)
                ObjectText = Strings.Left(ObjectText, ObjekteNummer - 1)
            End If
            Select Case [Type]
                Case eFindObject.eFOLink
                    Obj = Browser.FindLink(ObjectText, Nothing, ID)
                Case eFindObject.eFOLinkTitle
                    Obj = Browser.FindLink(Nothing, ObjectText, ID)

                Case eFindObject.eFOButton
                    Obj = Browser.FindButton(ObjectText, ID)
                Case eFindObject.eFOText
                    ' For text matches a new wrapper around the text is returned, not a page
                    ' element. Callers here only test it for Nothing.
                    If Browser.FindText(ObjectText) Then Obj = New wsHTMLElement(ObjectText, Browser)
            End Select
        End If
        Return Obj

    End Function
    Private Sub Navigate(URL As String)
        ' Navigation requests are ignored until the form has loaded.
        If FormLoaded Then Browser.Navigate(URL)
    End Sub

    Private WriteOnly Property BrowserEnabled As Boolean
        Set(value As Boolean)
            ' In the IDE the panel is never disabled. Elsewhere False disables input and shows the
            ' wait cursor.
            If Not IstIde Then
                panContent.Enabled = value
                Cursor = If(value, Cursors.Default, Cursors.WaitCursor)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Callers must set mLoading to True beforehand, otherwise the loop ends at once. The loop also
    ''' stops when the form unloads, and DoEvents keeps browser events, including Complete, running
    ''' meanwhile.
    ''' </summary>
    Private Sub WaitForComplete(Optional Text As String = Nothing)

        ShowProgress = True
        If Len(Text) > 0 Then SetWaitText(Text)
        StartTimer(WaitTimer, 100)
        Do While mLoading And FormLoaded
            DoEvents()
        Loop
        If WSDebug Then Hinweis = "Ende Wait"
        ShowProgress = False

    End Sub

    Private WriteOnly Property ShowProgress As Boolean
        Set(value As Boolean)
            Progressbar.Visible = value
        End Set
    End Property

    Private Sub WriteInDebugfile(Text As String)
        If WSDebug Then
            OpenDebugFile()
            If DebugFile IsNot Nothing Then
                ' Each entry carries a time stamp and is followed by two carriage returns.
                ' Flushing at once keeps the text in the file even if the program stops abruptly.
                DebugFile.Write("-> (" & clsCommon.Time & ") " & Text)
                DebugFile.Write(vbCr & vbCr)
                DebugFile.Flush()
            End If
        End If
    End Sub

    Private Sub OpenDebugFile()
        If WSDebug Then
            ' The first call deletes any old BZStDebug.txt, ignoring errors, and starts a new
            ' file. Later calls reuse DebugFile, so a session writes one file.
            If DebugFile Is Nothing Then
                Dim Datei As String = MakePath(App_DataDir, "BZStDebug.txt")
                Try
                    WSKill(Datei)
                Catch
                End Try
                DebugFile = New StreamWriter(Datei)
            End If
        End If
    End Sub

    Private Function GibAktuellenSeitenIndex() As String
        Dim seitenIDAktuell As wsHTMLElement
        Dim SeitenIndexAktuell As String = String.Empty

        ' Reads the text of the page-key element, whose id comes from settings. Returns an empty
        ' string when the element is missing, which Complete treats as the error case.
        seitenIDAktuell = Browser.GetElementById(WSSetting(SECTION, "SeitenID", "seitenSchluessel"))
        If seitenIDAktuell IsNot Nothing Then SeitenIndexAktuell = seitenIDAktuell.outerText
        Return SeitenIndexAktuell
    End Function

    Private Function SeitenIndex(Index As eSeitenSchluesselIndizes) As String
        ' Page keys are looked up in settings by the enum member's name, so renaming a member
        ' changes the key it reads.
        Return WSSetting(SECTION, Index.ToString, Nothing)
    End Function

    Private WriteOnly Property DebugHinweis As String
        Set(value As String)
            ' Hints set this way appear only in debug mode.
            If WSDebug Then Hinweis = value
        End Set
    End Property

#End Region

End Class
