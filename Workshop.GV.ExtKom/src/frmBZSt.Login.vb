' Drives the BZSt portal login in the embedded browser and handles what follows it: error reports,
' choosing the download folder and making file names unique. DoTheSearch starts the process. On
' the first request it calls DoLogin. On later requests it sets mWarteaufDocument to the login
' page and starts a timer instead. DoLogin loads the portal, works out which page is shown with
' GibAktuellenSeitenIndex and LoginSeiteGeoeffnet, and records the page it expects next in
' mWarteaufDocument together with the wait text. The form-level OK flag, Hinweis, mLoginWith and
' TestIntern are shared by these methods, and exceptions are routed to Fehlermeldung.
Option Strict Off
Option Explicit On

Imports Workshop.GVDaten
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Win32
Imports System.IO


Partial Public Class frmBZSt
    Inherits WSRtmNet.WSForm

#Region "Variablendefinitionen"
#End Region
#Region "Funktionen"
    ''' <summary>
    ''' Returns True once a login step has been started or an existing login has been detected.
    ''' Returns False when the ID is missing, the portal is under maintenance, the page cannot be
    ''' used, the certificate login page is not recognised, or an exception occurs.
    ''' </summary>
    Private Function DoLogin() As Boolean

        Dim AdminObj As wsHTMLElement
        Dim Portal As String
        Dim dateiliste As List(Of String) = Nothing
        Dim dialogitems As List(Of WSRtmNet.SelectboxItem) = Nothing
        Dim i As Integer
        Dim auswahl As Integer
        Dim pathzuKennungsdatei As String
        ' Holds a "|"-separated list of "text@search kind" targets built from WSSetting defaults,
        ' passed to the browse and click helpers.
        Dim BuildList As String = String.Empty


        Try
            ' OK is a form-level member, reused here as a step flag; login is only attempted when
            ' a Bedarfsträger ID is set.
            OK = Len(mBedarfstraegerKennung) > 0
            If OK Then
                OK = False
                ' The first wait target depends on the login method: the ElsterAuthenticator link
                ' for the stick, or the Login button for a certificate file.
                Select Case mLoginWith
                    Case eLoginWith.eLoginElsterStick
                        BuildList = WSSetting(SECTION, "LoginStick", "buttonZumStartenElsterAuthenticator" & "@" & eFindObject.eFOLink)
                    Case eLoginWith.eLoginZertifikatsdatei
                        BuildList = WSSetting(SECTION, "LoginZert", "Login" & "@" & eFindObject.eFOButton)
                End Select
                ' The update and maintenance texts are also wait targets, so a maintenance page
                ' ends the wait as well as the login page does.
                BuildList = BuildList & "|" & WSSetting(SECTION, "AlleFormulare", "Alle Formulare" & "@" & eFindObject.eFOText)
                BuildList = BuildList & "|" & WSSetting(SECTION, "Aktualisierung", "Aktualisierung" & "@" & eFindObject.eFOText)
                BuildList = BuildList & "|" & WSSetting(SECTION, "Wartung", "Wartung" & "@" & eFindObject.eFOText)

                BrowseandWaitForComplete(mPortal, BuildList)

                WriteInDebugfile("Weiter geht's")

                ' An empty page index means the page matched none of the known page keys; this is
                ' handled further down.
                Portal = GibAktuellenSeitenIndex()
                DebugHinweis = Portal

                Select Case Portal

                    ' The configuration assistant or "Mein BOP" page means an earlier session is
                    ' still active, so the portal is loaded again to reach the login page.
                    Case SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselKonfigAssistent), SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselMeinBOP)
                        ' In der Regel bei wieder aufgesetztem Browser, vermutlich noch eingeloggt
                        If Portal = SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselMeinBOP) Then
                            ' On "Mein BOP", the logout button is clicked and the logout
                            ' confirmation is added to the wait targets before the portal is
                            ' loaded again.
                            AdminObj = FindObject(WSSetting(SECTION, "KennungLoginErfolgreichObj", "Abmelden" & "@" & eFindObject.eFOButton))
                            If AdminObj IsNot Nothing Then     ' Warum auch immer: weg mit dem alten Login
                                BuildList = BuildList & "|" & WSSetting(SECTION, "BestaetigungLogout", "Bestätigung Logout" & "@" & eFindObject.eFOText)
                                ClickandWaitForComplete(AdminObj, BuildList)
                            End If
                        End If

                        ' Hinweis is saved and restored, so the reload message is only shown while
                        ' the second load runs.
                        Dim AlterHinweis As String = Hinweis
                        Hinweis = "Seite wird nochmals geladen..."
                        BrowseandWaitForComplete(mPortal, BuildList)
                        Hinweis = AlterHinweis

                        ' noch nicht als Enduser angemeldet
                    Case ""

                        ' Either the update text or the maintenance text stops the login with a
                        ' message and a False result.
                        If FindObject(WSSetting(SECTION, "Aktualisierung", "Aktualisierung" & "@" & eFindObject.eFOText)) IsNot Nothing OrElse
                           FindObject(WSSetting(SECTION, "Wartung", "Wartung" & "@" & eFindObject.eFOText)) IsNot Nothing Then
                            Hinweis = "Aktualisierung / Wartung"
                            WSMsgBox("Momentan findet eine Aktualisierung / Wartung des Portals statt. " &
                                     "Bitte beachten Sie die Meldung im Hintergrund im Browser.", "Aktualisierung / Wartung", , TDStandardIcon.Information)
                            Return False
                        End If

                End Select


                ' Vermutlich bereits angemeldet
                If Len(Browser.Document) > 0 Then

                    ' The same wait targets are used by every branch below, so that a later page
                    ' load can detect a successful login.
                    BuildList = WSSetting(SECTION, "Eingeloggt", "Erfolgreich eingeloggt" & "@" & eFindObject.eFOText &
                                          "|" & "Alle Formulare" & "@" & eFindObject.eFOText)
                    ' When the success text is already present, the login is skipped and the
                    ' already-logged-in state is recorded.
                    If Browser.FindText(WSSetting(SECTION, "KennungLoginErfolgreich", KENNUNGLOGINERFOLGREICH)) Then
                        mWarteaufDocument = eBZStDocument.eBZStDocJavaLoginApplet_Bereitseingeloggt
                        SetWaitText(BuildList)
                        Return True
                    Else
                        ' A document without forms cannot contain the login form, so the user is
                        ' sent to the BZSt.
                        If Browser.DocumentFormsLength = 0 Then
                            WSMsgBox("Die Anmeldeseite konnte nicht geladen werden." & vbCr &
                                     "Es besteht ein Problem beim Starten des BZSt-Portal. Bitte wenden Sie sich direkt an das BZSt.", "BZSt-Portal",, TDStandardIcon.Critical)
                        Else
                            ' den Login vorbereiten

                            If Browser.DocumentFormsLength > 0 Then

                                ' The login page may not be ready yet, so the check is retried
                                ' once after a 500 ms wait.
                                OK = LoginSeiteGeoeffnet()
                                If Not OK Then
                                    Wait(500)
                                    OK = LoginSeiteGeoeffnet()
                                End If

                                DebugHinweis = "OK? = " & OK

                                ' In the IDE, execution stops here when the login page was not
                                ' recognised.
                                If WSStart.IstIde Then
                                    If Not OK Then
                                        Stop
                                    End If
                                End If

                                BuildList = WSSetting(SECTION, "Eingeloggt", "Erfolgreich eingeloggt" & "@" & eFindObject.eFOText &
                                                      "|" & "Alle Formulare" & "@" & eFindObject.eFOText)

                                If OK Then
                                    OK = False
                                    Select Case mLoginWith
                                        Case eLoginWith.eLoginElsterStick

                                            ' For the stick login, the texts "Vorgang abgebrochen"
                                            ' and "Fehler" are added as wait targets, so a
                                            ' cancelled or failed authentication also ends the
                                            ' wait.
                                            mWarteaufDocument = eBZStDocument.eBZSTDocElsterAuthenticatorLogin
                                            BuildList = BuildList & "|" & WSSetting(SECTION, "StickVorgangAbgebrochen", "Vorgang abgebrochen" & "@" & eFindObject.eFOText) &
                                                                "|" & WSSetting(SECTION, "Fehlertext", "Fehler" & "@" & eFindObject.eFOText)

                                            ' Outside TestIntern mode, the live
                                            ' ElsterAuthenticator link is clicked. In TestIntern
                                            ' mode, a saved "01 Mein BOP.mht" page from TESTURL is
                                            ' loaded instead.
                                            If Not TestIntern OrElse mLoginWith = eLoginWith.eLoginZertifikatsdatei Then
                                                AdminObj = FindObject(WSSetting(SECTION, "LoginStick", "buttonZumStartenElsterAuthenticator" & "@" & eFindObject.eFOLink))
                                                If AdminObj IsNot Nothing Then
                                                    Hinweis = "ElsterAuthenticator-Login wird gestartet. Bitte beachten Sie die Meldungen im Browser."
                                                    ' The browser stays disabled while the Authenticator
                                                    ' runs, so the user cannot interfere with the page.
                                                    BrowserEnabled = False
                                                    ClickandWaitForComplete(AdminObj, BuildList)
                                                    Return True
                                                Else
                                                    ' If the link is missing, the browser is enabled so
                                                    ' the user can start the Authenticator, and the
                                                    ' method still returns True.
                                                    BrowserEnabled = True
                                                    SetWaitText(BuildList)
                                                    Return True
                                                End If
                                            Else
                                                mLoading = True
                                                ' The result is assigned rather than returned, so
                                                ' the test branch leaves through the end of the
                                                ' function with True.
                                                DoLogin = True
                                                BrowseandWaitForComplete(clsRtm.MakePath(TESTURL,
                                                                                         "01 Mein BOP.mht"),
                                                                         BuildList)

                                            End If
                                        ' For a certificate file, the user chooses the certificate
                                        ' and password in the page; the browser is enabled and the
                                        ' method waits for the login result.
                                        Case eLoginWith.eLoginZertifikatsdatei
                                            Hinweis = "Bitte wählen Sie nun Ihr Zertifkat aus und geben Ihr Kennwort ein. Danach klicken Sie bitte auf 'Login'."
                                            clsRtm.DoEvents()
                                            mWarteaufDocument = eBZStDocument.eBZSTDocElsterZertifikatLogin
                                            BrowserEnabled = True
                                            SetWaitText(BuildList)
                                            ' Automatic certificate login only runs when the
                                            ' setting AutomatikZertifikatLogin is 1; its result is
                                            ' kept in Me.OK.
                                            If CInt(WSSetting(SECTION, "AutomatikZertifikatLogin", "0")) = 1 Then
                                                Dim auto_login_error As String = Nothing

                                                Me.OK = True
                                                ' In the IDE, every .pfx file in the folder of the
                                                ' stored certificate is offered. The choice and the
                                                ' password read for it go into mIDEZertifikat: index
                                                ' 0 is the file and index 1 is the password.
                                                If WSStart.IstIde Then
                                                    ' Anstelle direkt des Pfades, den Pfad dahinter heraussuchen
                                                    If Len(Anwender.Zertifikat) > 0 Then
                                                        Dim path As String = clsRtm.PathName(Anwender.Zertifikat)
                                                        If clsRtm.GetAllFiles(path, "*.pfx", dateiliste, True) > 0 Then
                                                            ' With more than one file the user picks one in a
                                                            ' select box; auswahl is 1-based, so 0 means nothing
                                                            ' was picked.
                                                            If dateiliste.Count > 1 Then
                                                                dialogitems = New List(Of WSRtmNet.SelectboxItem)
                                                                For i = 0 To dateiliste.Count - 1
                                                                    dialogitems.Add(New WSRtmNet.SelectboxItem(clsRtm.BaseName(dateiliste.Item(i))))
                                                                Next

                                                                clsRtm.SelectBox(dialogitems, "Bitte Auswahl treffen", auswahl, Nothing)
                                                            Else
                                                                ' A single file is chosen without asking, as index
                                                                ' 1.
                                                                auswahl = 1
                                                            End If

                                                            If auswahl > 0 Then
                                                                mIDEZertifikat(0) = dateiliste.Item(auswahl - 1)
                                                                ' The password file is looked for next to the chosen
                                                                ' certificate. Its name is the base name of
                                                                ' KENNWORTDATEI followed by the certificate's base
                                                                ' name, with the extension of KENNWORTDATEI.
                                                                pathzuKennungsdatei = clsRtm.MakePath(clsRtm.PathName(dateiliste.Item(auswahl - 1)),
                                                                                                      clsRtm.BaseName(KENNWORTDATEI) & clsRtm.BaseName(clsRtm.FileName(dateiliste.Item(auswahl - 1))) & "." & clsRtm.ExtName(KENNWORTDATEI))
                                                                If clsRtm.Exist(pathzuKennungsdatei) Then
                                                                    Using filekennwort As WSRtmNet.WSStreamReader = clsRtm.OpenWSStream(pathzuKennungsdatei)
                                                                        ' Only the first line of the password file is read
                                                                        ' and used as the password.
                                                                        If filekennwort IsNot Nothing Then mIDEZertifikat(1) = clsRtm.WS_LineInput(filekennwort) : clsRtm.WS_Close(filekennwort)
                                                                    End Using
                                                                    ' An empty password, or a missing password file,
                                                                    ' clears mIDEZertifikat completely, not just the
                                                                    ' password.
                                                                    If Len(mIDEZertifikat(1)) = 0 Then
                                                                        mIDEZertifikat = Nothing
                                                                    End If
                                                                Else
                                                                    mIDEZertifikat = Nothing
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                Else
                                                    ' Outside the IDE, mIDEZertifikat is always cleared.
                                                    mIDEZertifikat = Nothing
                                                End If
                                                pathzuKennungsdatei = Nothing
                                                ' The stored certificate path must exist; the
                                                ' message differs between a missing entry and a path
                                                ' that cannot be read.
                                                If Not clsRtm.Exist(Anwender.Zertifikat) Then
                                                    If Len(Anwender.Zertifikat) = 0 Then
                                                        auto_login_error = "Um das Login zu automatisieren, hinterlegen Sie bitte in 'Stammdaten' bei Ihrem Anwenderstamm unter 'Zugangsdaten' Ihr Zertifikat und das dazugehörige Passwort."
                                                    Else
                                                        auto_login_error = "Der automatische Login konnte nicht durchgeführt werden. Ihre Zertifikatsdatei '" & Anwender.Zertifikat & "' konnte nicht gelesen werden. Bitte überprüfen Sie in 'Stammdaten' bei Ihrem Anwenderstamm unter 'Zugangsdaten' den Pfad des Zertifkats."
                                                    End If
                                                End If
                                                ' Any message ends the automatic login, but the
                                                ' method still returns True, because the user can
                                                ' log in by hand.
                                                If Len(auto_login_error) > 0 Then
                                                    WSMsgBox(auto_login_error, "Stammdaten - Zugangsdaten", , TDStandardIcon.Information)
                                                    Me.OK = False
                                                End If

                                                If Me.OK Then
                                                    ' The "durchsuchen" button opens the certificate
                                                    ' file dialog; mWarteaufDocument is set before the
                                                    ' click so that the dialog is recognised as the
                                                    ' expected next step.
                                                    AdminObj = FindObject(WSSetting(SECTION, "ZertifikatSuchen", "durchsuchen" & "@" & eFindObject.eFOButton))
                                                    If AdminObj IsNot Nothing Then
                                                        mWarteaufDocument = eBZStDocument.eBZSTDocDialogZertifikat
                                                        AdminObj.Click(True)
                                                    End If
                                                End If
                                            End If

                                            Return True
                                    End Select


                                Else

                                    ' When the login page was not recognised, only the stick login
                                    ' continues, by asking the user to start the Authenticator by
                                    ' hand. For a certificate file nothing happens and the result
                                    ' stays False.
                                    Select Case mLoginWith
                                        Case eLoginWith.eLoginElsterStick
                                            WSMsgBox("Der Elster-Authenticator konnte nicht automatisch gestartet werden. " &
                                                     "Bitte klicken Sie auf die entsprechende Schaltfläche auf der Seite. " &
                                                     "Danach geht es automatisch weiter.", SECTION, , TDStandardIcon.Information)
                                            BrowserEnabled = True
                                            mWarteaufDocument = eBZStDocument.eBZSTDocElsterAuthenticatorLogin
                                            SetWaitText(BuildList)
                                            Return True
                                        Case eLoginWith.eLoginZertifikatsdatei

                                    End Select
                                End If

                            Else
                                If Browser.FindText("Wartungsarbeiten") Then
                                    Hinweis = "Wartungsarbeiten"
                                Else
                                    Hinweis = "Anmeldeseite konnte nicht geladen werden."
                                End If
                                WSMsgBox("Die Anmeldeseite konnte nicht geladen werden." & vbCr &
                                         "Bitte lesen Sie den Text im Internet Browser.", SECTION, , TDStandardIcon.Information)
                            End If
                        End If
                    End If
                Else
                    ' In the IDE, an empty document after loading stops execution here; otherwise
                    ' the result stays False.
                    If WSStart.IstIde Then
                        Stop
                    End If
                End If

            Else
                WSMsgBox("Sie haben keine bzw. unvollständige Anmeldeinformationen für das Portal im Anwenderstamm eingegeben.", SECTION, WSMsgBoxButtons.OKOnly, TDStandardIcon.Information)
            End If
        Catch ex As Exception
            ' Exceptions are reported through Fehlermeldung, so the result stays False.
            Fehlermeldung(NameOf(DoLogin), ex)
        End Try

    End Function

    Private Sub ErrPtnr_OnError(ProzedurName As String, Ex As Exception)
        ' Forwards an error to the error log, tagged with the form name and the procedure name.
        ErrPtnr.ErstelleFehlerprotokoll(Ex, NameOf(frmBZSt), ProzedurName)
    End Sub

    ''' <summary>
    ''' Prüfen, ob die richtige Seite vorhanden ist
    ''' </summary>
    Private Function LoginSeiteGeoeffnet() As Boolean

        ' Compares the current page index with the key expected for the login method. For any
        ' other login method the default False is returned.
        Dim Portal = GibAktuellenSeitenIndex()

        Select Case mLoginWith
            Case eLoginWith.eLoginElsterStick
                Return Portal = SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselSicherheitsstick)
            Case eLoginWith.eLoginZertifikatsdatei
                Return Portal = SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselZertifikat)
        End Select

    End Function
    ''' <summary>
    ''' Builds a text made of the executable name, two spaces, "V" and the standard program version.
    ''' </summary>
    Private Function GVVersion() As String

        ' With Resume Next, a failing expression leaves AnwendungsName as Nothing. The length test
        ' below then supplies the fallback text instead of raising an error.
        On Error Resume Next

        Dim AnwendungsName As String

        AnwendungsName = WSStart.App.Exename & "  " & "V" & WSStart.ProgrammVersion(WSStart.eProgVersion.pvStandard)
        If Len(AnwendungsName) = 0 Then AnwendungsName = "Application not available"
        GVVersion = AnwendungsName

    End Function
    ''' <summary>
    ''' Builds an error report and shows it. If the user agrees, it is mailed to the hotline
    ''' together with a screenshot and the current page HTML.
    ''' </summary>
    Private Sub Fehlermeldung(FehlerSub As String, Ex As Exception, Optional TextMeldung As String = Nothing, Optional Version As String = Nothing)

        Dim FehlerStrom As StreamWriter

        Dim FehleranzeigeText As String
        Dim FehlerprotokollText As String
        Dim Buildlist As String
        Dim AttachmentText As String

        AttachmentText = String.Empty
        Buildlist = String.Empty

        ' When Abbruch is set, nothing is reported at all.
        If Abbruch Then Exit Sub

        ' The report is built in this order: version, headline, formatted exception, then the
        ' optional field, definition version and extra text, each block separated by blank lines.
        FehlerprotokollText = GVVersion() & vbNewLine & vbNewLine &
                              "Fehler beim Abruf von Informationen aus dem Portal"

        FehlerprotokollText = FehlerprotokollText & vbNewLine & vbNewLine &
                              ErrPtnr.ErstelleFehlerMeldung(Ex, FehlerSub)


        If Len(mAbzurufenderText) > 0 Then
            FehlerprotokollText = FehlerprotokollText & vbNewLine & vbNewLine & "Feld: " & mAbzurufenderText
        End If
        If Len(Version) > 0 Then
            FehlerprotokollText = FehlerprotokollText & vbNewLine & "Def-Version: " & Version
        End If
        FehlerprotokollText = FehlerprotokollText & vbNewLine & vbNewLine
        If Len(TextMeldung) > 0 Then
            FehlerprotokollText = FehlerprotokollText & TextMeldung & vbNewLine & vbNewLine
        End If

        ' The screenshot is taken before the dialog opens, so it shows the portal rather than the
        ' message box.
        ScreenCopy(clsRtm.MakePath(clsCommon.TempDir, "bzst_error.jpg"), True)

        FehleranzeigeText = ConvertTextToRTF("~fBitte melden Sie diese Information an die Hotline." & vbNewLine &
                                             "Möchten Sie jetzt diese Meldung per E-Mail verschicken?~f" & vbNewLine & vbNewLine &
                                             FehlerprotokollText)

        ' Only the Yes answer sends anything; No just closes the dialog.
        Select Case MsgBoxPrint(FehleranzeigeText, WSMsgBoxButtons.YesNo,, "Fehler beim Abruf im BZSt")

            Case TaskDialogResult.Yes

                ' Attachments are collected as a "|"-separated list of paths; the screenshot is
                ' only added if the file was actually written.
                If clsRtm.Exist(clsRtm.MakePath(clsCommon.TempDir, "bzst_error.jpg")) Then
                    AttachmentText = clsRtm.MakePath(clsCommon.TempDir, "bzst_error.jpg") & "|"
                End If

                If Len(Browser.Document) > 0 Then

                    Dim HtmlCode As String = Nothing

                    ' Reading the document may fail, so errors are trapped locally and any error
                    ' sets the HTML to Nothing.
                    On Error Resume Next

                    HtmlCode = Browser.Document

                    If Err.Number Then
                        HtmlCode = Nothing
                    End If
                    On Error GoTo 0
                    If Len(HtmlCode) > 0 Then
                        ' The page HTML is saved to bzst_error.txt in the temp folder, and its
                        ' path is appended to the attachment list.
                        FehlerStrom = New StreamWriter(clsRtm.MakePath(clsCommon.TempDir, "bzst_error.txt"))
                        If FehlerStrom IsNot Nothing Then
                            FehlerStrom.Write(HtmlCode)
                            FehlerStrom.Flush()
                            FehlerStrom.Dispose()
                            FehlerStrom = Nothing
                            AttachmentText = AttachmentText & clsRtm.MakePath(clsCommon.TempDir, "bzst_error.txt")
                        End If
                    Else
                        ' When the HTML is unreadable, the report gets a note about the missing
                        ' attachment instead.
                        FehlerprotokollText = FehlerprotokollText & vbNewLine & vbNewLine &
                                              "Der HTML-Code konnte nicht ausgelesen werden, deshalb kein Anhang."
                    End If

                End If

                ' Normally the report is mailed with the user's one-line address appended. In
                ' TestIntern mode the attachment list is opened with ShellExecute instead.
                If Not TestIntern Then
                    clsRtm.SendMail(WSStart.EMAIL_ADRESSE,
                                    FehlerprotokollText & vbNewLine & Anwender.Adresse(False).Adr1Zeile,
                                    RecipDisplayName:=Workshop.GVDaten.Allgemein.MacheRecipDisplayName(WSStart.EMAIL_ADRESSE, "Hotline Beispielsoftware", String.Empty),
                                    Subject:="Fehler beim Abruf im BZSt " & WSStart.ProgrammVersion(WSStart.eProgVersion.pvStandard) & ", KundenID:" & WSStart.KUNDENIDENTIFIKATION,
                                    Attachment:=AttachmentText)
                Else
                    clsRtm.ShellExecute(AttachmentText)
                End If


        End Select

    End Sub
    Private Sub DoTheSearch()

        Hinweis = "BZSt wird gestartet..."

        ' The first request logs in directly. Later requests set mWarteaufDocument to the login
        ' page and start the timer with StarteAktion and 100.
        If Not mWeitereAnfrage Then
            DoLogin()
        Else
            mWarteaufDocument = eBZStDocument.eBZStDocLogin
            StartTimer(StarteAktion, 100)
        End If

        ' The browser only gets focus once the form has loaded.
        If FormLoaded Then WSSetFocus(Browser)

    End Sub
    ''' <summary>
    ''' Returns the number of result files found in the chosen folder, or -1 when the user cancels
    ''' the folder dialog or declines to choose another folder.
    ''' </summary>
    Private Function SetDownloadPath() As Integer

        ' Downloadverzeichnis der ZIP-Datei(en) bzw. der PDF-Datei(en) festlegen

        Dim Verzeichnis As String
        Dim dateiliste() As String = Nothing
        Dim Label As String

        ' "%1" is replaced by "ElsterAuthenticator-" for the stick login; for a certificate file,
        ' InsertMsg is called without a replacement text.
        Label = "Bitte wählen Sie jetzt das %1Downloadverzeichnis."
        If mLoginWith = eLoginWith.eLoginElsterStick Then
            InsertMsg(Label, 1, "ElsterAuthenticator-")
        Else
            InsertMsg(Label, 1)
        End If

        Hinweis = Label

        ' The loop repeats only while the result is 0, that is while no files were found and the
        ' user wants to choose another folder.
        Do
            Label = "Geben Sie bitte das %1Downloadverzeichnis der PDF-Ergebnisse an:"
            If mLoginWith = eLoginWith.eLoginElsterStick Then
                InsertMsg(Label, 1, "ElsterAuthenticator-")
            Else
                InsertMsg(Label, 1)
            End If

            ' An empty result from the folder dialog means it was cancelled, and the function
            ' returns -1.
            Verzeichnis = WSRtmNet.clsStandarddialoge.DirBox(Handle, Label)

            If Len(Verzeichnis) > 0 Then
                If mZIPDownload Then
                    ' In ZIP mode, every file with the download extension counts. Otherwise only
                    ' files starting with mPDFPrefix count. The search includes the same final
                    ' True flag as the certificate search.
                    SetDownloadPath = clsRtm.GetAllFiles(Verzeichnis, "*" & mDownloadEndung, dateiliste, True)
                Else
                    SetDownloadPath = clsRtm.GetAllFiles(Verzeichnis, mPDFPrefix & "*" & mDownloadEndung, dateiliste, True)
                End If

                ' Answering Yes leaves the result at 0, so the folder dialog opens again.
                ' Answering No returns -1.
                If SetDownloadPath = 0 Then
                    If WSMsgBox("In dem von Ihnen angegebenen Ordner konnten keine BZSt-Ergebnisse gefunden werden." & vbCr &
                                "Wollen Sie einen anderen Ordner auswählen?", "Keine Dateien gefunden", WSMsgBoxButtons.YesNo, TDStandardIcon.Question) = TaskDialogResult.No Then SetDownloadPath = -1
                Else
                    ' For example, a folder with 3 matching PDFs returns 3, after its path has
                    ' been passed to PathToDownloadPathes and stored as DownloadVerzeichnis.
                    PathToDownloadPathes(Verzeichnis)
                    DownloadVerzeichnis = Verzeichnis
                End If
            Else
                SetDownloadPath = -1
            End If

        Loop Until SetDownloadPath > 0 Or SetDownloadPath = -1

    End Function
    ''' <summary>
    ''' Returns a path in the same folder that does not yet exist, adding "_n" to the base name when
    ''' needed.
    ''' </summary>
    Private Function CreateUniqueFileName(ByVal OriginalFileName As String) As String
        Dim OriginalFilePath As String = OriginalFileName

        ' Verify a file does not already exist with the same path and name.
        ' If there is a match, a numeric identifier will be added to the file.

        Dim nameIdentifier As Integer = 1
        Dim PathOnly As String = clsRtm.PathName(OriginalFileName)
        Dim fileNameOnly As String = System.IO.Path.GetFileNameWithoutExtension(OriginalFileName)
        Dim extension As String = System.IO.Path.GetExtension(OriginalFileName)
        ' The first check uses the original name itself. After that, each candidate is built from
        ' the original base name, so the suffixes do not pile up.
        Do While (clsRtm.Exist(System.IO.Path.Combine(PathOnly, OriginalFilePath)))

            ' For example, if C:\x\a.pdf and C:\x\a_1.pdf both exist, the loop tries a_1.pdf and
            ' then a_2.pdf, and returns C:\x\a_2.pdf.
            OriginalFilePath = fileNameOnly & "_" & nameIdentifier & extension
            nameIdentifier += 1

        Loop

        Return System.IO.Path.Combine(PathOnly, OriginalFilePath)

    End Function
#End Region
End Class
