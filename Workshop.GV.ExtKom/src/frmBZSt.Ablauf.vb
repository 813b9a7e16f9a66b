' Runs one portal session for a case file. Go reads registry flags and call arguments, settles the
' login method and the requester ID, and then hands over to Start. Start resolves the case file
' and debtor, checks the address data and prepares the download folder. It then either assigns
' downloads and logs out, or runs the base form's Go. Each navigation or click sets mLoading and a
' list of wait texts in "text@kind" form. CheckPage completes a step once the browser is done and
' any one of those texts is found. Logout and errors end in StopAllTimer and then CloseMe.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations

Partial Public Class frmBZSt
    Inherits WSRtmNet.WSForm

    'Ausgefüllte und akzeptierte Eingaben aus Eingabe-Fenster

    Private mProzessID As String
    Private d As String

    ''' <summary>
    ''' Returns the result of Start once the column order and a valid requester ID are available. If
    ''' the column order cannot be read, it shows a warning and returns DialogResult.No.
    ''' </summary>
    Public Overrides Function Go(GoParams As WSRtmNet.GoParams) As DialogResult
        Dim anz As Integer
        Dim a As Boolean
        Dim ergebnis As DialogResult
        Dim msg As String = ""
        Dim dummyakte As GVDaten.DRAkte = Nothing

        ' These fields outlive a single call, so each Go starts from plain request mode with no
        ' login-only and no test flags.
        mNurLogin = False
        mTestmodus = False

        mErgebnisAbrufen = eErgebnisAbrufen.eErgebnisAbrufen_Anfrage

        ' Val of a missing or empty registry value gives 0, so by default debugging is off and
        ' refresh is on. Debug is enabled only by exactly 1, and refresh is disabled only by
        ' OhneRefresh = 1.
        WSDebug = Val(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Debug")) = 1
        MitRefresh = (Val(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "OhneRefresh")) <> 1)

        If WSDebug Then StartTimer(DebugTimer, 100)

        mArgs = GoParams.Args

        ' The test path runs only inside the IDE and only when a "Testmodus" key is passed. It
        ' adds a DRNR argument built from a fetched case number plus "-1", so a number X becomes
        ' "X-1".
        If WSStart.IstIde Then
            If Not (mArgs Is Nothing) Then
                If mArgs.ContainsKey("Testmodus") Then mTestmodus = True
                If mTestmodus Then
                    With mArgs
                        dummyakte = GVDaten.Allgemein.GibAkte(GVDaten.Enums.eSperren.DR2)
                        If Not dummyakte Is Nothing Then .Add("DRNR", dummyakte.DRNr & "-1")
                    End With
                End If
            End If
        End If

        ' Runs after the test argument is added, so ExtractArgs also sees the injected DRNR.
        ExtractArgs(mArgs)

        If Not (GoParams Is Nothing) Then
            Select Case GoParams.ProgID.ID
                Case GVDaten.Enums.ProgIDs.DR2BZStErgebnis
                    ' For the result program ID, plain request mode becomes "retrieve all". A mode
                    ' that ExtractArgs already set to something else is kept.
                    If (mErgebnisAbrufen = eErgebnisAbrufen.eErgebnisAbrufen_Anfrage) Then mErgebnisAbrufen = eErgebnisAbrufen.eErgebnisAbrufen_Alle
                Case Else
            End Select
        End If

        ' Everything below needs the column order; without it the method goes straight to the
        ' warning at the end.
        a = ReadTableOrder()

        If a Then
            If clsRtm.IsBound(mAbrufDRNR) Then
                ' Gives mDRNr three columns (0 to 2) and one row per entry of mAbrufDRNR, with
                ' matching indexes. Only column 0 is filled here, with the number itself.
                ReDim mDRNr(UBound(mAbrufDRNR), 2)
                For anz = LBound(mAbrufDRNR) To UBound(mAbrufDRNR)
                    mDRNr(anz, 0) = mAbrufDRNR(anz)
                Next
            End If

            ' Offered only while stick login is active and a certificate file is stored for the
            ' user. Answering yes changes the stored option, so the question does not come again.
            If Not GVDaten.Allgemein.Options.Sachaufklaerung.ZertifikatStattStick Then
                If Len(GVDaten.Allgemein.Anwender.Zertifikat) > 0 Then
                    If clsRtm.WSMsgBox(
                        "Sie haben in Ihrem Anwenderstamm eine Zertifikatsdatei hinterlegt. Soll der Login jetzt von Stick auf Zertifikat geändert werden?",
                        "Login per Zertifikat?",
                        WSMsgBoxButtons.YesNo, TDStandardIcon.None, Nothing) = TaskDialogResult.Yes Then
                        GVDaten.Allgemein.Options.Sachaufklaerung.ZertifikatStattStick = True
                    End If
                End If
            End If

            ' Certificate login works with ZIP downloads and sets mZIPDownload. Stick login
            ' expects PDF files and leaves mZIPDownload as it is.
            If GVDaten.Allgemein.Options.Sachaufklaerung.ZertifikatStattStick Then
                mLoginWith = eLoginWith.eLoginZertifikatsdatei
                mDownloadEndung = ".zip"
                mZIPDownload = True
            Else
                mLoginWith = eLoginWith.eLoginElsterStick
                mDownloadEndung = ".pdf"
            End If

            ' Both login methods use the same portal URL.
            Select Case mLoginWith
                Case eLoginWith.eLoginElsterStick
                    mPortal = GVDaten.Allgemein.UrlElster
                Case eLoginWith.eLoginZertifikatsdatei
                    mPortal = GVDaten.Allgemein.UrlElster
            End Select

            ' Spaces are removed from the stored ID itself, so "G 01234" becomes "G01234" before
            ' it is validated.
            If InStr(GVDaten.Allgemein.Anwender.BedarfsTraegerKennung, " ") > 0 Then GVDaten.Allgemein.Anwender.BedarfsTraegerKennung = Replace(GVDaten.Allgemein.Anwender.BedarfsTraegerKennung, " ", String.Empty)

            mBedarfstraegerKennung = GVDaten.Allgemein.Anwender.BedarfsTraegerKennung

            If Len(mBedarfstraegerKennung) = 0 Then
                ' The entry is upper-cased and saved only if it is not empty. Cancelling leaves
                ' the ID empty, which leads to the no-access message below.
                mBedarfstraegerKennung = UCase(InputBox("Sie haben noch keine Bedarfsträgerkennung in Ihrem Anwenderstamm eingetragen." & vbCr & vbCr &
                                                      "Bitte geben Sie Ihre Bedarfsträgerkennung für das BZSt-Portal nun ein:",
                                                      "Bedarfsträgerkennung"))
                If Len(mBedarfstraegerKennung) > 0 Then
                    GVDaten.Allgemein.Anwender.BedarfsTraegerKennung = mBedarfstraegerKennung
                End If
            End If

            If Len(mBedarfstraegerKennung) > 0 Then

                ' A valid ID has six characters: a first character that is not numeric and five
                ' following characters that are numeric. "G01234" passes. "012345" fails on its
                ' first character, and "G0123" fails on its length. Each failure asks again with
                ' the old value prefilled, and an empty answer ends the loop with an empty ID.
                Do
                    a = False
                    If Len(mBedarfstraegerKennung) = 6 Then
                        If Not IsNumeric(Microsoft.VisualBasic.Left(mBedarfstraegerKennung, 1)) Then
                            If IsNumeric(Mid(mBedarfstraegerKennung, 2)) Then a = True
                        End If
                    End If

                    If Not a Then
                        mBedarfstraegerKennung = UCase(InputBox("Bitte überprüfen Sie Ihre Bedarfsträgerkennung. Diese besteht aus einem Buchstaben gefolgt von 5 Ziffern. Beispiel: G01234", "Bedarfsträgerkennung", mBedarfstraegerKennung))
                        If Len(mBedarfstraegerKennung) = 0 Then a = True
                    End If
                Loop Until a

            End If

            If Len(mBedarfstraegerKennung) > 0 Then

                ' Writes the validated, upper-cased ID back before Start, so later reads see the
                ' corrected value.
                GVDaten.Allgemein.Anwender.BedarfsTraegerKennung = mBedarfstraegerKennung
                ergebnis = Start(GoParams)

            Else

                msg = "Keine Zugangsdaten gefunden." & vbCr &
                        "Ohne Bedarfsträgerkennung können Sie sich nicht ins Portal einloggen."

            End If
        Else

            clsRtm.WSMsgBox("Die zugeordnete Reihenfolge der Spalten im Portal konnte nicht aus der Datei ""WSSettings"" gelesen werden.@" &
                     "Bitte beenden Sie das Programm und starten neu, um das Problem zu beheben." &
                     " Sollte das Problem dann weiterhin bestehen, wenden Sie sich bitte mit dieser Information an die Hotline.", "WSSettings", WSMsgBoxButtons.OKOnly, TDStandardIcon.Warning, "Die Variablenzuweisung hat leider nicht funktioniert.")
            ergebnis = DialogResult.No

        End If

        Return ergebnis

    End Function

    ''' <summary>
    ''' abbrechen stays True while the run may go on, and each blocking condition sets it to False.
    ''' A message in msg may carry a title before a "|". The case file comes from the first request
    ''' number (split into file text and debtor number), otherwise from an "Akte" object argument,
    ''' otherwise from a lookup by "AkteDRNr".
    ''' </summary>
    Private Function Start(ByRef GoParams As WSRtmNet.GoParams) As DialogResult
        Dim ergebnis As DialogResult
        Dim abbrechen As Boolean
        Dim AkteText As String
        Dim msg As String = String.Empty
        Dim goErgebnis As DialogResult
        Dim hasMDB As Boolean
        Dim titel As String = "Portal", pp As Integer

        abbrechen = True

        If Not (mArgs Is Nothing) Then
            ' Only the first request number is used to pick the case file.
            If mAnfrageDRNR.Count > 0 Then
                TrenneAkteSchuldnerNr(mAnfrageDRNR(0), AkteText, mSchuldnerNr)
                mAkte = GVDaten.Allgemein.Register.Akte(GVDaten.Enums.eSperren.DR2, AkteText, False, , False)
            Else
                If (mArgs.ContainsKey("Akte") OrElse (mArgs.ContainsKey("AkteDRNr"))) Then
                    If mArgs.ContainsKey("Akte") Then
                        mAkte = CType(mArgs("Akte"), GVDaten.DRAkte)
                    ElseIf mArgs.ContainsKey("AkteDRNr") Then
                        mAkte = GVDaten.Allgemein.Register.Akte(GVDaten.Enums.eSperren.DR2, CStr(mArgs("AkteDRNr")), False, , False)
                    End If
                    If Not mAkte Is Nothing Then
                        ' The debtor number is taken from the "SchuldnerNr" argument only when a
                        ' case file was found.
                        mSchuldnerNr = clsRtm.IntVal(mArgs("SchuldnerNr"))
                    End If
                End If
            End If

            If Not mAkte Is Nothing Then
                If mSchuldnerNr > 0 Then
                    If Not mAkte Is Nothing Then
                        ' The duplicate-request question is asked only in request mode and only
                        ' for files with exactly one debtor. Answering No stops the run without
                        ' any message, because msg stays empty.
                        If mErgebnisAbrufen = eErgebnisAbrufen.eErgebnisAbrufen_Anfrage Then
                            If mAkte.AnzahlSchuldner = 1 Then
                                If (mAkte.HatStatistikNeu(GVDaten.Enums.eStatistikNeu.sAuskunft_BZAfSteuern) <> 0) Then
                                    If clsRtm.WSMsgBox(
                        "Für diese Akte wurde bereits eine Anfrage beim BZSt gestellt." & vbCrLf &
                                 "Wollen Sie trotzdem fortfahren?",
                        "BZSt - Anfrage bereits gestellt",
                                WSMsgBoxButtons.YesNo, TDStandardIcon.Warning, Nothing) = TaskDialogResult.No Then
                                        abbrechen = False
                                    End If
                                End If
                            End If
                        End If

                        If abbrechen Then
                            mSchuldner = mAkte.Schuldner(mSchuldnerNr)
                            If Not mSchuldner Is Nothing Then
                                mSchRec = mSchuldner.AdressSatz
                                If Not mSchRec Is Nothing Then
                                    ' With no birth date, the run can go on only if hasMDB ends
                                    ' True. hasMDB starts from the address's juristic-person flag
                                    ' and is set True when mBeteiligter is already a natural
                                    ' person. Otherwise a message blocks the request.
                                    If Len(mSchRec.Fields(GVDaten.DBs.DBs.fAdrGebDatum)) = 0 Then ' Geburtsdatum unbekannt
                                        AkteText = mSchRec.Fields(GVDaten.DBs.DBs.fAdrVorname) & " " & mSchRec.Fields(GVDaten.DBs.DBs.fAdrNachname)
                                        If Len(Trim(AkteText)) = 0 Then AkteText = mSchRec.Fields(GVDaten.DBs.DBs.fAdrName1) & " " & mSchRec.Fields(GVDaten.DBs.DBs.fAdrName2)
                                        hasMDB = (Val(mSchRec.Fields(GVDaten.DBs.DBs.fAdrIstJuristisch)) <> 0)
                                        GVDaten.Allgemein.FindeVornamen(AkteText, Nothing, Nothing, Nothing, Nothing, Nothing, GVDaten.Enums.eGeschlecht.gsUnbekannt)
                                        If Not hasMDB AndAlso (mBeteiligter = GVDaten.Enums.eBeteiligter.NatuerlichePerson) Then
                                            hasMDB = True
                                        ElseIf hasMDB Then
                                            mBeteiligter = GVDaten.Enums.eBeteiligter.NatuerlichePerson
                                        Else
                                            mBeteiligter = GVDaten.Enums.eBeteiligter.JuristischePerson
                                        End If
                                        If Not hasMDB Then
                                            msg = "Zu dem ausgewählten Schuldner ist kein Geburtsdatum in der Stammadresse eingetragen. Ohne Geburtsdatum kann keine Anfrage beim BZSt durchgeführt werden."
                                        End If
                                    End If
                                Else
                                    ' With no address record, the value of hasMDB after the
                                    ' FindeVornamen call sets the party type. In request mode a
                                    ' False value blocks the run with a message.
                                    GVDaten.Allgemein.FindeVornamen(mSchuldner.Name2 & " " & mSchuldner.Name1, Nothing, Nothing, Nothing, Nothing, Nothing, GVDaten.Enums.eGeschlecht.gsUnbekannt, hasMDB)
                                    If hasMDB Then
                                        mBeteiligter = GVDaten.Enums.eBeteiligter.NatuerlichePerson
                                    Else
                                        mBeteiligter = GVDaten.Enums.eBeteiligter.JuristischePerson
                                    End If
                                    If mErgebnisAbrufen = eErgebnisAbrufen.eErgebnisAbrufen_Anfrage Then
                                        If Not hasMDB Then
                                            msg = "Es existiert keine Stammadresse zu dem ausgewählten Schuldner, somit kann keine Anfrage beim BZSt erfolgen, da ein Geburtsdatum benötigt wird.@" &
                                                    "Bitte legen Sie für diesen Schuldner eine Stammadresse an und speichern dort das Geburtsdatum."
                                        End If
                                    End If
                                End If
                            Else
                                ' For debtor 3 in a file with 2 debtors, the message gains a
                                ' second paragraph naming the file and its count of 2.
                                msg = "Der ausgewählte Schuldner Nr. " & mSchuldnerNr.ToString & " konnte nicht in der Akte gefunden werden."
                                If mSchuldnerNr > mAkte.AnzahlSchuldner Then
                                    msg &= vbCr & vbCr &
                                        "Die Akte '" & mAkte.SchoenDRNr(False) & "' hat nur " & CStr(mAkte.AnzahlSchuldner) & " Schuldner."
                                End If
                            End If
                            If Len(msg) > 0 Then
                                abbrechen = False
                                ' The text before "|" becomes the message box title when the
                                ' message is shown further down.
                                msg = "Probleme mit Stammadresse|" & msg
                            End If
                        End If
                    End If
                Else
                    'akte vorgegeben, aber keine Schuldner-Nummer
                    abbrechen = False
                    msg = "Fehlende Angaben im Programm|" & "Es wurde keine Schuldner-Nummer angegeben, bitte setzen Sie sich mit der Hotline in Verbindung."
                End If
                ' mAkte is set on this branch, so this clears the login-only flag.
                mNurLogin = (mAkte Is Nothing)
            Else
                ' Without a case file the session is login-only, except in assignment mode, which
                ' needs no file.
                If Not (mErgebnisAbrufen = eErgebnisAbrufen.eErgebnisAbrufen_Zuordnen) Then
                    'keine Akte vorgegeben
                    mNurLogin = True
                End If
            End If

            ' A "NurLogin" argument forces login-only even when a case file was given.
            If Not mNurLogin Then mNurLogin = mArgs.ContainsKey("NurLogin")

        End If

        If abbrechen Then
            ' A download folder is needed in every mode except assignment. With certificate login,
            ' every file in that folder is deleted first, and errors from the delete are ignored.
            If mErgebnisAbrufen <> eErgebnisAbrufen.eErgebnisAbrufen_Zuordnen Then
                GetDownloadDrive()
                If Len(DownloadVerzeichnis) = 0 Then
                    clsRtm.WSMsgBox("Es wurde kein Downloadverzeichnis von Ihnen festgelegt." & vbCr & vbCr &
                       "Ohne ein Downloadverzeichnis kann kein Abruf gemacht werden.", "Fehler", WSMsgBoxButtons.OKOnly, TDStandardIcon.[Error], Nothing)
                    abbrechen = False
                Else
                    If mLoginWith = eLoginWith.eLoginZertifikatsdatei Then
                        On Error Resume Next
                        clsRtm.WSKill(clsRtm.MakePath(DownloadVerzeichnis, "*.*"))
                        On Error GoTo 0
                    End If
                End If
            End If
        End If

        If abbrechen Then
            ' Assignment mode clears the download paths, assigns downloads and logs out; DoLogout
            ' also closes the form. Other modes run the base form's Go unless another request is
            ' pending.
            If mErgebnisAbrufen = eErgebnisAbrufen.eErgebnisAbrufen_Zuordnen Then
                mDownloadPathes = Nothing
                DoElsterDownloadsZuweisen()
                DoLogout()
            Else
                If Not mWeitereAnfrage Then
                    goErgebnis = MyBase.Go(GoParams)
                End If
                On Error Resume Next
                On Error GoTo 0
            End If
        Else
            If Len(msg) > 0 Then
                ' "Probleme mit Stammadresse|Der ausgewählte…" gives the title "Probleme mit
                ' Stammadresse" and the text after the "|". A message without "|" keeps the title
                ' "Portal".
                pp = InStr(msg, "|")
                If pp > 0 Then
                    titel = Microsoft.VisualBasic.Left(msg, pp - 1)
                    msg = Mid(msg, pp + 1)
                End If
                clsRtm.WSMsgBox(msg, titel, WSMsgBoxButtons.OKOnly, TDStandardIcon.[Error], Nothing)
            End If
            ' Timers are stopped and disposed before the form closes. Disposed timers cannot be
            ' restarted, so this must come last.
            StopAllTimer()
            MyBase.CloseMe()
        End If

        Return ergebnis

    End Function

    ''' <summary>
    ''' Leaves an open input form without saving, then clicks logout. It always stops the timers and
    ''' closes the form. The result is True only when a logout button was found and clicked. Element
    ''' keys come from settings, with defaults in "text@kind" form.
    ''' </summary>
    Private Function DoLogout() As Boolean
        Dim button As wsHTMLElement, link As String = ""
        Dim komplett As Boolean

        If EingabemaskeOffen Then
            ' Two setting keys are tried for the save-and-leave button. "Leave without saving" is
            ' clicked only after its dialog reports that it is shown.
            button = FindObject(WSStart.WSSetting(SECTION, "SpeichernUndVerlassen1", KENNUNGSPEICHERNUNDVERLASSEN))
            If button Is Nothing Then
                button = FindObject(WSStart.WSSetting(SECTION, "SpeichernUndVerlassen2", "Speichern und Formular verlassen@2"))
            End If
            If Not button Is Nothing Then
                link = WSStart.WSSetting(SECTION, "OhneSpeichern", "Ohne Speichern verlassen@" & CStr(eFindObject.eFOText))
                ClickandWaitForComplete(button, link)
                If WaitForDialogShown(WSStart.WSSetting(SECTION, "OhneSpeichernDialogID", "modal.form.standard.speichernundverlassen.standard")) Then
                    button = FindObject(link)
                    If Not button Is Nothing Then
                        ClickandWaitForComplete(button, WSStart.WSSetting(SECTION, "KennungLoginErfolgreichObj", "Abmelden@" & CStr(eFindObject.eFOText)))
                        EingabemaskeOffen = False
                    End If
                End If
            End If
        End If

        ' With TestIntern set, no logout button is searched for, so the method only closes the
        ' form and returns False.
        If Not TestIntern Then
            On Error Resume Next
            button = FindObject(WSStart.WSSetting(SECTION, "KennungLoginErfolgreichObj", "Abmelden@" & CStr(eFindObject.eFOText)))
            On Error GoTo 0
        Else
            button = Nothing
        End If

        If Not button Is Nothing Then
            mLoading = True
            ClickandWaitForComplete(button, WSStart.WSSetting(SECTION, "BestaetigungLogout", "Bestätigung Logout@" & CStr(eFindObject.eFOButton)))
            komplett = True
        End If
        ' Reset whether or not a logout happened, since the form closes next.
        mLoading = False

        StopAllTimer()
        MyBase.CloseMe()

        Return komplett

    End Function

    ''' <summary>
    ''' Polls the dialog's hidden attribute, which is configurable and "aria-hidden" by default,
    ''' until it no longer reads as true, or for at most about five seconds. An attribute value of
    ''' "false" ends the wait with True. A missing element or a timeout returns False.
    ''' </summary>
    Private Function WaitForDialogShown(DialogID As String) As Boolean
        Dim obj As wsHTMLElement = Browser.GetElementById(DialogID)
        Dim attr As String, komplett As Boolean, s As Date

        If Not obj Is Nothing Then
            s = Now
            Do
                ' Read or conversion errors are ignored, so komplett keeps its previous value for
                ' that pass.
                On Error Resume Next
                attr = obj.PropertyName(".getAttribute('" & WSStart.WSSetting(SECTION, "DialogHiddenAttr", "aria-hidden") & "')")
                komplett = Not CBool(attr)
                On Error GoTo 0
                clsRtm.DoEvents()
            Loop Until komplett Or (Now - s).TotalSeconds > 5
        End If

        Return komplett

    End Function

    ''' <summary>
    ''' Stops and then disposes four timers. Both callers close the form right afterwards.
    ''' </summary>
    Private Sub StopAllTimer()

        StopTimer(StarteAktion)
        StopTimer(DebugTimer)
        StopTimer(WaitTimer)
        StopTimer(FensterTimer)

        StarteAktion.Dispose()
        DebugTimer.Dispose()
        WaitTimer.Dispose()
        FensterTimer.Dispose()

    End Sub

    ''' <summary>
    ''' Reads and writes the hint label only after the form is loaded. Before that, reads give an
    ''' empty string and writes are dropped.
    ''' </summary>
    Private Property Hinweis As String
        Get
            Hinweis = String.Empty
            If MyBase.FormLoaded Then Hinweis = lblHinweis.Text
        End Get
        Set(value As String)
            If MyBase.FormLoaded Then lblHinweis.Text = value
        End Set
    End Property

    ''' <summary>
    ''' An empty URL does nothing. Otherwise the refresh timer is stopped before navigating, and the
    ''' wait text is handed to WaitForComplete.
    ''' </summary>
    Private Sub BrowseandWaitForComplete(URL As String, Text As String)
        If Len(URL) > 0 Then
            mLoading = True
            StopTimer(RefreshTimer)
            Navigate(URL)
            WaitForComplete(Text)
        End If
    End Sub

    ''' <summary>
    ''' A missing element does nothing, so callers can pass FindObject results without checking them
    ''' first.
    ''' </summary>
    Private Sub ClickandWaitForComplete(ClickObj As wsHTMLElement, Text As String)
        If Not ClickObj Is Nothing Then
            mLoading = True
            ClickObj.Click(True)
            WaitForComplete(Text)
        End If
    End Sub

    ''' <summary>
    ''' An empty Text leaves the current wait texts unchanged. Otherwise the texts are replaced by
    ''' the "|"-separated alternatives, each stored under its index as a key. Only one of them has
    ''' to match.
    ''' </summary>
    Private Sub SetWaitText(Optional Text As String = Nothing)
        Dim i As Integer, l As Integer, anz As Integer

        If Len(Text) > 0 Then

            mLoading = True
            ' In debug mode the hint keeps only the part before its first "/" and then appends the
            ' new wait text, so the entries do not pile up.
            If WSDebug Then
                i = InStr(Hinweis, "/")
                If i > 0 Then
                    Hinweis = Trim(Microsoft.VisualBasic.Left(Hinweis, i - 1))
                End If
                Hinweis &= "/ Warte auf: " & Text
            End If

            WaitTexte.Clear()

            If InStr(Text, "|") > 0 Then

                ' A trailing "|" is added, so every alternative ends in a separator. "A@1|B@3"
                ' becomes "A@1|B@3|", and the loop then runs Tally(Text, "|") times. Each pass
                ' stores the text before the first "|" and drops it, giving "0"→"A@1" and
                ' "1"→"B@3".
                If Microsoft.VisualBasic.Right(Text, 1) <> "|" Then Text = Text & "|"
                anz = clsRtm.Tally(Text, "|") - 1

                For i = 0 To anz
                    l = InStr(Text, "|")
                    WaitTexte.Add(CStr(i), Microsoft.VisualBasic.Left(Text, l - 1))
                    Text = Microsoft.VisualBasic.Mid(Text, l + 1)
                Next

            Else
                If InStr(Text, "@") > 0 Then
                    WaitTexte.Add("0", Text)
                Else
                    WaitTexte.Add("0", Text)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the text of the element with id "prozessId", or an empty string when the page has no
    ''' such element.
    ''' </summary>
    Private Function GibAktuelleProzessID() As String
        Dim obj As wsHTMLElement
        Dim ProzessID As String = String.Empty

        obj = Browser.GetElementById("prozessId")
        If Not obj Is Nothing Then
            ProzessID = obj.textContent
        End If

        Return ProzessID
    End Function

    ''' <summary>
    ''' Each wait text has the form "text@kind". The kind is read as an eFindObject number and
    ''' selects a link, link-title, button or plain text search. The first entry that is found makes
    ''' the result True. An empty list counts as found, and an empty document counts as not found.
    ''' </summary>
    Private Function CheckWaittextInPage(Optional Checktext As String = Nothing) As Boolean
        Dim komplett As Boolean
        Dim i As Integer, pp As Integer
        Dim suchText As String, FindObj As eFindObject
        Dim obj As wsHTMLElement, fehler As String, GesicherteWaitTexte As Dictionary(Of String, String) = Nothing

        ' A given Checktext is checked in place of the stored wait texts. The copy in
        ' GesicherteWaitTexte is put back at the end. SetWaitText also sets mLoading.
        If Not Checktext Is Nothing Then
            GesicherteWaitTexte = New Dictionary(Of String, String)(WaitTexte)
            WaitTexte.Clear()
            SetWaitText(Checktext)
        End If

        If Not (WaitTexte Is Nothing) AndAlso (Len(Browser.Document) > 0) Then
            If WaitTexte.Count > 0 Then
                komplett = False
                For i = 0 To WaitTexte.Count - 1
                    suchText = WaitTexte.ElementAt(i).Value
                    pp = InStr(suchText, "@")
                    If pp > 0 Then
                        FindObj = CType(clsRtm.IntVal(Mid(suchText, pp + 1)), eFindObject)
                        suchText = Microsoft.VisualBasic.Left(suchText, pp - 1)
                    End If
                    ' An entry with an empty text or a kind of zero is not searched. Inside the
                    ' IDE it is reported in a message box instead.
                    If Len(suchText) > 0 AndAlso FindObj > 0 Then
                        Select Case FindObj
                            Case eFindObject.eFOLink
                                obj = Browser.FindLink(suchText, Nothing, Nothing)
                                komplett = (Not obj Is Nothing)
                            Case eFindObject.eFOLinkTitle
                                obj = Browser.FindLink(Nothing, suchText, Nothing)
                                komplett = (Not obj Is Nothing)
                            Case eFindObject.eFOButton
                                obj = Browser.FindButton(suchText, Nothing)
                                komplett = (Not obj Is Nothing)
                            Case eFindObject.eFOText
                                komplett = Browser.FindText(suchText)
                            Case Else
                        End Select
                    Else
                        If WSStart.IstIde Then
                            If Len(suchText) = 0 Then
                                fehler = "Text ist leer"
                            Else
                                fehler = suchText
                            End If
                            If (FindObj = eFindObject.eFONone) Then fehler &= "| FindObject ist leer"
                            clsRtm.WSMsgBox("In CheckPage besteht folgendes Problem: " & vbCr & vbCr & fehler, "CheckPage", WSMsgBoxButtons.OKOnly, TDStandardIcon.[Error], Nothing)
                        End If
                    End If
                    If komplett Then Exit For
                Next
            Else
                komplett = True
            End If
        End If
        ' Puts back the caller's wait texts that were saved before Checktext replaced them.
        If Not GesicherteWaitTexte Is Nothing Then
            WaitTexte.Clear()
            WaitTexte = GesicherteWaitTexte
        End If

        Return komplett
    End Function

    ''' <summary>
    ''' Returns False until the first page has loaded. It reads the process ID once and adds it to
    ''' the window title. It checks the wait texts only after CheckBrowser reports the browser
    ''' ready.
    ''' </summary>
    Private Function CheckPage() As Boolean
        Dim komplett As Boolean, BrowserComplete As Boolean

        If Not mFirstPageLoaded Then Return False

        ' mProzessID stays empty until a page shows the id, so the lookup is repeated on each
        ' check until then.
        If Len(mProzessID) = 0 Then
            mProzessID = GibAktuelleProzessID()
            If Len(mProzessID) > 0 Then
                Me.Text &= " (" & mProzessID & ")" & If(WSDebug, " ->DebugMode<-", String.Empty)
                If WSDebug Then
                    WriteInDebugfile("Prozess-ID = " & mProzessID)
                End If
            End If
        End If

        BrowserComplete = CheckBrowser()

        If BrowserComplete Then
            komplett = CheckWaittextInPage()
        End If

        ' WSComplete is raised only when no navigation error is recorded.
        If komplett Then
            If mNavigateErrorEventArgs Is Nothing Then
                Complete("WSComplete")
            Else
            End If
        End If

        Return komplett
    End Function

    ''' <summary>Waits MSec milliseconds; the browser goes on loading and rendering meanwhile.</summary>
    Private Sub Wait(MSec As Integer)
        ' The end time is fixed once, so a zero or negative MSec returns at once. Wait(500) runs
        ' roughly 50 passes of DoEvents and a 10 ms sleep.
        Dim Ende As Date = Now.AddMilliseconds(MSec)
        Do While Now < Ende
            clsRtm.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

End Class
