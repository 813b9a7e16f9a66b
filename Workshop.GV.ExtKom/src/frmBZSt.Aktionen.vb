' Drives an embedded browser through the BZSt web portal to send account query forms and fetch
' result files, and works out the local folders for documents and downloads. Page loads raise
' DocumentComplete, which starts WaitTimer; WaitTimer_Tick keeps calling CheckPage until it
' succeeds. The StarteAktion tick then acts on mWarteaufDocument, the page the form is waiting
' for. Each branch resets that field and may set the next expected page, and RefreshTimer is
' started while something is still awaited. Shared state includes mLoading, mLoginWith,
' mErgebnisAbrufen and the mAnfrageDRNR queue of pending queries.
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten
Imports System.IO
Imports CefSharp
Imports System.ComponentModel

Partial Class frmBZSt
    Inherits Workshop.WSRtmNet.WSForm

    ''' <summary>
    ''' Builds App_DataDir\Dok\&lt;two digits&gt;\DR2\&lt;number&gt; from the last two characters of
    ''' DRNr, giving an empty string for an empty DRNr. Adding 100 before taking the right two
    ''' characters pads to two digits: a suffix of 5 gives 105, so the folder is "05", while 24
    ''' gives "24". In the last part, slashes from MachDRNr6st become dots, so the number stays a
    ''' single folder name.
    ''' </summary>
    Private Function MakeDocPath(DRNr As String) As String
        Dim Verzeichnis As Integer
        Dim DocDir As String = String.Empty

        If Len(DRNr) > 0 Then
            Verzeichnis = IntVal(Strings.Right(DRNr, 2))
            DocDir = MakePath(WSStart.App_DataDir, "Dok", Strings.Right(100 + Verzeichnis, 2), _
                                              "DR2", Replace(Allgemein.MachDRNr6st(DRNr, True), "/", "."))
        End If

        MakeDocPath = DocDir
    End Function

    ''' <summary>
    ''' Splits a combined key in place into the DR number and the debtor number.
    ''' </summary>
    Private Sub TrenneDRNrSchuldnerNr(ByRef DRNr As String, ByRef SchuldnerNr As Integer)
        Dim PosUS As Integer
        Dim Position As Integer
        Dim Laenge As Integer

        ' Drops any leading characters before the first digit, so "DR12_24_3" becomes "12_24_3". A
        ' string with no digit is left unchanged.
        If Len(DRNr) > 0 Then
            Laenge = Len(DRNr)
            Position = 1
            Do While Position <= Laenge
                If IsNumeric(Mid(DRNr, Position, 1)) Then
                    DRNr = Mid(DRNr, Position)
                    Exit Do
                End If
                Position = Position + 1
            Loop
        End If

        'Nun den US suchen
        If Tally(DRNr, "_", False) >= 2 Then
            ' With two or more underscores the part after the last one is the debtor number. In
            ' "12_24_3" the last underscore is at position 6, so SchuldnerNr is 3 and DRNr becomes
            ' "12_24" and then "1224". With fewer underscores DRNr is kept and SchuldnerNr is 0.
            PosUS = InStrRev(DRNr, "_")

            If PosUS > 0 Then
                SchuldnerNr = Mid(DRNr, PosUS + 1)
                DRNr = Strings.Left(DRNr, PosUS - 1)

                DRNr = Replace(DRNr, "_", Nothing)
            End If
        Else
            SchuldnerNr = 0
        End If
    End Sub

    ''' <summary>
    ''' Returns only the drive of the download folder. If no folder is known, the user is told and
    ''' offered a folder dialog that starts in the personal documents folder, and the choice is
    ''' stored through the property. If the result is still empty, the SYSTEMDRIVE environment
    ''' variable is used.
    ''' </summary>
    Private Function GetDownloadDrive() As String
        Dim pfad As String

        pfad = DownloadVerzeichnis

        If Len(pfad) = 0 Then
            WSMsgBox("Bitte legen Sie jetzt zuerst das Verzeichnis fest, in dem Sie die BZSt-Dateien ablegen möchten.", "Downloadverzeichnis", WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
            pfad = clsStandarddialoge.DirBox(Me.Handle, "Downloadverzeichnis", Nothing, GetFolderPath(Environment.SpecialFolder.Personal), 0, 0, Nothing)
            DownloadVerzeichnis = pfad
        End If

        If Len(pfad) = 0 Then
            pfad = Environ("SYSTEMDRIVE")
        Else
            pfad = DriveName(pfad)
        End If

        Return pfad
    End Function

    ''' <summary>
    ''' With the ELSTER stick login the folder is read from and written to the user's registry on
    ''' each access. Other login types compute it once and cache it in
    ''' mZertifikatDownloadVerzeichnis, and the setter does not store their value.
    ''' </summary>
    Private Property DownloadVerzeichnis As String
        Get
            Dim pfad As String = String.Empty

            If mLoginWith = eLoginWith.eLoginElsterStick Then
                pfad = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "DownloadVerzeichnis")
            Else
                If Len(mZertifikatDownloadVerzeichnis) = 0 Then
                    ' In debug runs a TestPfad registry value can redirect the folder. Otherwise,
                    ' or when that value is empty, the default BZStErgebnisse folder under the
                    ' application data directory is used.
                    If WSDebug Then
                        pfad = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "TestPfad")
                    Else
                    End If

                    If Len(pfad) = 0 Then
                        pfad = MakePath(WSStart.App_DataDir, "BZStErgebnisse")
                    End If

                    ' The folder is created here so later downloads can write to it without
                    ' checking.
                    If Not System.IO.Directory.Exists(pfad) Then
                        System.IO.Directory.CreateDirectory(pfad)
                    End If

                    mZertifikatDownloadVerzeichnis = pfad
                End If

                pfad = mZertifikatDownloadVerzeichnis
            End If

            Return pfad
        End Get
        Set(value As String)
            If mLoginWith = eLoginWith.eLoginElsterStick Then
                RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "DownloadVerzeichnis", value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Marks the page as complete and, only while a load is pending and WaitTimer is not already
    ''' running, starts WaitTimer at 100 ms. This keeps a burst of completion events from restarting
    ''' the check.
    ''' </summary>
    Private Sub Browser_DocumentComplete(URL As String) Handles Browser.DocumentComplete
        If Not mFirstPageLoaded Then mFirstPageLoaded = True

        mPageNotCompleted = False
        If mLoading AndAlso Not WaitTimer.Enabled AndAlso OK Then
            If mLoading Then StartTimer(WaitTimer, 100)
        End If
    End Sub

    ''' <summary>
    ''' A maximized window is set back to Normal and sized to the main form's client area, or to the
    ''' screen's working area when VB6App is true. The search then starts.
    ''' </summary>
    Private Sub frmBZSt_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
            If Not VB6App() Then
                Me.Bounds = WSStart.MainForm.ClientRectangle
            Else
                Me.Bounds = Screen.FromControl(Me).WorkingArea
            End If
        End If

        DoTheSearch()
    End Sub

    ''' <summary>
    ''' Stops every timer and the directory watcher before disposal so no tick or watch event
    ''' reaches a form being torn down.
    ''' </summary>
    Private Sub frmBZSt_DisposeWS() Handles Me.DisposeWS
        StopAllTimer()
        RefreshTimer.Stop()
        RefreshTimer.Dispose()
        If WarteAufVerzeichnis IsNot Nothing Then
            WarteAufVerzeichnis.StopWatch()
            CType(WarteAufVerzeichnis, WSDispose)?.Dispose()
            WarteAufVerzeichnis = Nothing
        End If
    End Sub

    ''' <summary>
    ''' While the page is still loading, each tick does nothing and the timer keeps running. Once
    ''' loading is done, the timer stops and CheckPage is retried every 100 ms until it returns
    ''' True, then the wait texts are cleared.
    ''' </summary>
    Private Sub WaitTimer_Tick(sender As Object, e As EventArgs) Handles WaitTimer.Tick
        If Not mPageNotCompleted Then
            StopTimer(WaitTimer)
            If Not CheckPage() Then
                StartTimer(WaitTimer, 100)
            Else
                WaitTexte.Clear()
            End If

        End If
    End Sub

    ''' <summary>
    ''' One-shot dispatcher: it stops its own timer and clears mLoading, then handles the page
    ''' recorded in mWarteaufDocument. Branches that reset that field to eBZStDocNoDocument end the
    ''' waiting, and any other value restarts RefreshTimer at the end.
    ''' </summary>
    Private Sub StarteAktion_Tick(sender As Object, e As EventArgs) Handles StarteAktion.Tick
        Dim Ergebnis As Boolean
        Dim Document As Integer
        Dim Adressati(5) As String
        Dim seite As String

        StopTimer(StarteAktion)
        mLoading = False

        Select Case mWarteaufDocument
            Case eBZStDocument.eBZSTDocDateienLoeschen
                ' If the deletion step fails, waiting ends and the session logs out. If it
                ' succeeds, the pages it opens drive the next steps.
                If Not DoErgebnisseLoeschen() Then
                    mWarteaufDocument = eBZStDocument.eBZStDocNoDocument
                    DoLogout()
                Else
                    'beim Löschen werden 2 Seiten kommen und auch wieder gehen
                    'dann muss aber nicht nochmals der Timer angestossen werden
                End If
            Case eBZStDocument.eBZSTDocEndeLoeschen
                mWarteaufDocument = eBZStDocument.eBZStDocNoDocument
                DoLogout()
            Case eBZStDocument.eBZSTDocDownload
                Ergebnis = False
                mWarteaufDocument = eBZStDocument.eBZStDocNoDocument
                ' Downloads are assigned at once in single-fetch mode, or when DoErgebnisAbrufen
                ' returns False, which this branch reads as no further batch to fetch.
                If mErgebnisAbrufen = eErgebnisAbrufen.eErgebnisAbrufen_Einzeln Then
                    Ergebnis = True
                Else
                    If Not DoErgebnisAbrufen() Then Ergebnis = True
                End If

                If Ergebnis Then
                    DoElsterDownloadsZuweisen()
                Else
                    'beim Download werden wieder 2 Seiten kommen und auch wieder gehen
                End If
            Case eBZStDocument.eBZStDocLogin
                mWarteaufDocument = eBZStDocument.eBZStDocNoDocument

                ' If no fetch mode is set and no debtor is selected, the login defaults to
                ' fetching all results.
                If mErgebnisAbrufen = Nothing AndAlso mSchuldner Is Nothing Then mErgebnisAbrufen = eErgebnisAbrufen.eErgebnisAbrufen_Alle
                If mErgebnisAbrufen = eErgebnisAbrufen.eErgebnisAbrufen_Anfrage Then
                    Hinweis = "Eingabeformular wird aufgerufen..."
                    If DoFillinSeiteAufrufen() Then
                        ' After the form is filled, HinweisPin shows the login-specific hint, and
                        ' the form then waits for the user to check and send the data.
                        If DoFuelleMaske(mAkte) Then
                            'An dieser Seite ist ab jetzt zu arbeiten!
                            'den Refresh ausschalten!
                            HinweisPin()
                            mWarteaufDocument = eBZStDocument.eBZStPruefeDaten
                            If TestIntern Then
                                'die Verarbeitung dieser Seite ausschalten

                                Navigate(MakePath(TESTURL, "11 Privater Bereich.htm"))
                            End If
                        Else
                            'nach den maximalen Versuchen gescheitert!
                        End If
                    Else

                    End If
                Else
                    StarteErgebnisAbruf()
                End If

            Case eBZStDocument.eBZStPruefeDaten
                mWarteaufDocument = eBZStDocument.eBZStDocNoDocument
                ErzeugeStatistikeintrag()

                EingabemaskeOffen = False

                ' The processed DR number is removed from the front of the queue. When the queue
                ' is empty the user is told and logged out; otherwise Start runs again with
                ' mWeitereAnfrage set for the next number.
                mAnfrageDRNR.RemoveAt(0)

                If mAnfrageDRNR.Count = 0 Then
                    WSMsgBox("Es wurde alles an das BZSt versendet. Sie können dieses Fenster nun schließen, dabei werden Sie automatisch abgemeldet." & vbCrLf & "Bitte beachten Sie die Meldungen im Browser.", "Versandbestätigung BZSt", WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
                    DoLogout()
                Else
                    'wiederholen
                    mWeitereAnfrage = True
                    Start(Nothing)

                End If


            Case eBZStDocument.eBZSTPruefFehlerAufgetreten
                ' Reading the page index is shielded from errors. If it fails or the page is not
                ' one of the listed ones, Document stays 0 and mWarteaufDocument keeps this error
                ' state, so the refresh check repeats.
                On Error Resume Next

                If Me.Browser.Document IsNot Nothing Then
                    seite = GibAktuellenSeitenIndex()
                    Select Case seite
                        Case SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselVersicherungen)
                            'Weiter klicken, da muss ein Fehler aufgetreten sein.
                            Document = 1
                        Case SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselPruefenAbsenden), SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselPruefenAbsenden_2), SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselPruefenAbsenden_3)
                            Document = 2
                    End Select
                End If
                On Error GoTo 0

                If Document > 0 Then mWarteaufDocument = eBZStDocument.eBZStDocNoDocument
                Select Case Document
                    Case 1
                        If DoFuelleMaskeBeenden() Then
                            'An dieser Seite ist ab jetzt zu arbeiten!
                            'den Refresh ausschalten!
                            HinweisPin()
                            mWarteaufDocument = eBZStDocument.eBZStPruefeDaten
                            If TestIntern Then Navigate(MakePath(TESTURL, "Versandbestätigung.mht"))
                        Else
                            'nach den maximalen Versuchen gescheitert!
                        End If

                    Case 2
                        FertigstellenKlicken()

                End Select

            ' HinweisPin sets mWarteaufDocument to eBZStPruefeDaten again, so after completing the
            ' remaining pages the form waits for the user's check once more.
            Case eBZStDocument.eBZSTPruefFehlerAufgetreten_2
                mWarteaufDocument = eBZStDocument.eBZStDocNoDocument
                'bei weiteren Seiten und nach dem Fertigstellen sind fehler aufgetreten
                'auch die restlichen Seite bearbeiten!
                FertigstellenKlicken()
                HinweisPin()


        End Select

        ' RefreshTimer is started only when MitRefresh is set.
        If mWarteaufDocument <> eBZStDocument.eBZStDocNoDocument Then
            If MitRefresh Then StartTimer(RefreshTimer, 100)
        End If
    End Sub

    ''' <summary>
    ''' Chooses the hint for the login type (ELSTER stick, certificate file, otherwise the Java
    ''' text) and sets the wait state to eBZStPruefeDaten. Any caller therefore moves into waiting
    ''' for the user's data check.
    ''' </summary>
    Private Sub HinweisPin()
        Dim hinweisText As String

        Select Case mLoginWith
            Case eLoginWith.eLoginElsterStick
                hinweisText = HINWEISUEBERPRUEFENELSTERAUTHENTICATOR
            Case eLoginWith.eLoginZertifikatsdatei
                hinweisText = HINWEISUEBERPRUEFENZERTIFIKAT
            Case Else
                hinweisText = HINWEISUEBERPRUEFENJAVA
        End Select

        mWarteaufDocument = eBZStDocument.eBZStPruefeDaten
        Hinweis = hinweisText
    End Sub

    ''' <summary>
    ''' Clicks step by step from the logged-in start page to the query form. Each element lookup
    ''' uses a settings key with a built-in default, so labels can change without changing code. A
    ''' missing element ends the chain with False. The result is True only when the form's start
    ''' page is reached, either directly or through the page shown to first-time users.
    ''' </summary>
    Private Function DoFillinSeiteAufrufen() As Boolean
        Dim Hauptmenue As wsHTMLElement
        Dim GewaehlteMenue As wsHTMLElement
        Dim Link As String
        Dim Seite As String
        Dim OK As Boolean

        If CheckBrowser() Then
            ' Works only if the login success marker text is found on the current page.
            If Browser.FindText(WSStart.WSSetting(SECTION, "KennungLoginErfolgreich", KENNUNGLOGINERFOLGREICH)) Then

                Hauptmenue = FindObject(WSStart.WSSetting(SECTION, "LinkFormulareLeistungen", LINKFORMULARELEISTUNGEN))
                If Hauptmenue IsNot Nothing Then
                    Link = WSStart.WSSetting(SECTION, "LinkFormulare", LINKFORMULARE)
                    ClickandWaitForComplete(Hauptmenue, Link)
                    Hauptmenue = FindObject(WSStart.WSSetting(SECTION, "LinkFormulare", LINKFORMULARE))
                End If

                If Hauptmenue IsNot Nothing Then
                    Link = WSStart.WSSetting(SECTION, "LinkAbrufersuchen", LINKKONTENABRUFERSUCHEN)
                    If TestIntern Then
                        BrowseandWaitForComplete(MakePath(TESTURL, "03 Alle Formulare.mht"), Link)
                    Else
                        ClickandWaitForComplete(Hauptmenue, Link)
                    End If

                    GewaehlteMenue = Nothing
                    If CheckBrowser() Then GewaehlteMenue = FindObject(WSStart.WSSetting(SECTION, "LinkAbrufersuchen", LINKKONTENABRUFERSUCHEN))
                    If GewaehlteMenue IsNot Nothing Then

                        Link = WSStart.WSSetting(SECTION, "Datenschutzhinweis", "Weiter ins Formular@" & eFindObject.eFOButton)
                        ClickandWaitForComplete(GewaehlteMenue, Link)

                        GewaehlteMenue = FindObject(WSStart.WSSetting(SECTION, "DatenschutzhinweisWeiter", "Weiter ins Formular@" & eFindObject.eFOButton))
                        If GewaehlteMenue IsNot Nothing Then

                            Link = WSStart.WSSetting(SECTION, "OeffneFormular", "Weiter ins Formular@" & eFindObject.eFOButton)
                            If TestIntern Then
                                BrowseandWaitForComplete(MakePath(TESTURL, "04 Privater Bereich.mht"), Link)
                            Else
                                ClickandWaitForComplete(GewaehlteMenue, Link)
                            End If

                            Seite = GibAktuellenSeitenIndex()
                            Select Case Seite
                                Case SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselKontenabrufersuchenNochNie)
                                    Link = WSStart.WSSetting(SECTION, "StartseiteFormular", "Aktenzeichen und Bedarfsträgerkennung der ersuchenden Stelle@" & eFindObject.eFOText)
                                    If TestIntern Then
                                        BrowseandWaitForComplete(MakePath(TESTURL, "04 Privater Bereich.mht"), Link)
                                    Else
                                        GewaehlteMenue = FindObject(WSStart.WSSetting(SECTION, "ZumFormularObj", "Weiter ins Formular@3"))
                                        If GewaehlteMenue IsNot Nothing Then
                                            ClickandWaitForComplete(GewaehlteMenue, Link)
                                        End If

                                    End If

                                    If GibAktuellenSeitenIndex() = SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselKontenabrufersuchenStart) Then
                                        OK = True
                                        'es wurde das neue Formular aufgerufen.
                                        'nun muss das erste ausgefüllt werden
                                    End If
                                Case SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselKontenabrufersuchenStart)
                                    OK = True
                                Case Else
                                    OK = False
                            End Select

                        Else
                            OK = False
                            ' Only a missing "continue to form" button is reported to the user.
                            ' Other failures return False silently.
                            WSMsgBox("Das Formular zum Kontenabrufersuchen konnte nicht gefunden werden. Evtl. sind Sie beim BZSt falsch registriert worden. Melden Sie sich bitte dort in der Hotline. Bitte schauen Sie sich auch die momentan angezeigte Seite in Ihrem Browser genau an.", "Nicht erwartete Seite im BZSt", WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
                        End If

                    End If
                End If
            End If
        End If

        Return OK
    End Function

    ''' <summary>
    ''' Clears the found numbers, download paths and all counters before fetching, so a repeated
    ''' fetch does not mix in the previous run's state. In test mode a local inbox page numbered by
    ''' mIDELoeschCounter is loaded, or the unnumbered one if that file is absent.
    ''' </summary>
    Private Sub StarteErgebnisAbruf()
        Dim Seite As String

        mGefundeneDRNrn = Nothing
        mCounterPDFDownloads = 0
        mWantedPDFFiles = 0
        mIDELoeschCounter = 0
        mZIPCounter = 0
        mDownloadPathes = Nothing

        DoErgebnisAbrufen()

        If TestIntern Then
            Seite = MakePath(TESTURL, "12 Mein Posteingang-" & mIDELoeschCounter & ENDUNGMHT)
            If Not Exist(Seite) Then Seite = MakePath(TESTURL, "12 Mein Posteingang" & ".mht")
            Navigate(Seite)
        End If
    End Sub

    ''' <summary>
    ''' Builds the field id from the page prefix, the fields prefix, the page field prefix, the name
    ''' and a closing bracket. With empty page prefixes and the default fields prefix, the name X
    ''' gives "fields(eruX)". If no element has that id, the bare name is tried. Lookup errors are
    ''' skipped, so the result is Nothing rather than an exception.
    ''' </summary>
    Private Function Element(ElementName As String) As wsHTMLElement
        Static defaultFieldsPraefix As String = String.Empty
        Dim ElementFullName As String
        Dim tempElement As wsHTMLElement

        On Error Resume Next
        ' The fields prefix is read from settings once and kept in a Static local for later calls.
        If Len(defaultFieldsPraefix) = 0 Then defaultFieldsPraefix = WSStart.WSSetting(SECTION, "FieldsPraefix", "fields(eru")
        ElementFullName = mElementSeitenPraefix & defaultFieldsPraefix & mElementSeitenFieldPraefix & ElementName & ")"
        tempElement = Browser.GetElementById(ElementFullName)
        If tempElement Is Nothing Then
            tempElement = Browser.GetElementById(ElementName)
        End If
        Return tempElement
    End Function

End Class
