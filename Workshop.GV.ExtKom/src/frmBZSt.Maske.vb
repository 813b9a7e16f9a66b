' Automates the BZSt account-query web form in an embedded browser, filling it from the debtor's
' file data. DoFuelleMaske moves from the identifier page through the requester page to the
' description page and writes name, birth date and address. When the insurance page is reached, it
' hands over to DoFuelleMaskeBeenden, which ticks the insurance checkbox, switches to check mode
' and, if the portal reports no errors, calls FertigstellenKlicken; that method records statistics
' through ErzeugeStatistikeintrag and submits. Each step clicks a button or, in TestIntern mode,
' loads a saved page, then waits for an expected text. The prefixes mElementSeitenPraefix and
' mElementSeitenFieldPraefix are reassigned before each section's Element calls, and
' mSeitenaufbau, SucheAktiv and mWarteaufDocument carry the progress between methods.
Imports Workshop.GV.Dokumenterstellung
Imports CefSharp.WinForms
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums
Imports Workshop.GVDaten.DBs

Partial Public Class frmBZSt
    Inherits Workshop.WSRtmNet.WSForm

#Region "Definitionen"
    ''' <summary>
    ''' Fallback values for the query-type field, used when the AbfrageJuristisch or
    ''' AbfrageNatuerlichePerson setting is absent.
    ''' </summary>
    Private Const AUSWAHLJURISTISCHEPESRON As String = "JURIST"
    Private Const AUSWAHLNATUERLICHEPESRON As String = "NATUERLICH"
#End Region

#Region "Properties"

#End Region

    ''' <summary>
    ''' Drives the form from the identifier page to the insurance page and returns True only when
    ''' DoFuelleMaskeBeenden reports a finished check without errors; every other outcome, including
    ''' an unexpected page, yields False. Field data comes from mSchRec, falling back to mSchuldner,
    ''' not from the Akte argument.
    ''' </summary>
    Private Function DoFuelleMaske(Akte As DRAkte) As Boolean
        Dim Professional As Boolean
        On Error GoTo Err_

        Dim Vorname As String
        Dim LeerzeichenVorname As Integer
        Dim LeerzeichenNachname As Integer
        Dim Ret As Integer
        Dim VorVorname As String = String.Empty
        Dim VorNachname As String = String.Empty
        Dim VorFirmenname As String = String.Empty
        Dim Geschlecht As eGeschlecht
        Dim GebDat As String = String.Empty
        Dim strPLZ As String
        Dim SeitenName As String
        Dim Zusatz As String = String.Empty
        Dim Button As wsHTMLElement = Nothing
        Dim Pruefobjekt As wsHTMLElement
        Dim FehlerBarcode As String = String.Empty
        Dim ErrMsg As String = String.Empty


        Hinweis = "Felder werden gefüllt. Bitte haben Sie etwas Geduld..."

        ' User input is blocked while the automation runs; in TestIntern mode the panel stays
        ' usable. Both exit paths re-enable it.
        If Not TestIntern Then panContent.Enabled = False
        Cursor = Cursors.WaitCursor

        ' Marks a page build in progress; the success path here leaves it set, and it is cleared
        ' in DoFuelleMaskeBeenden or by Err_.
        mSeitenaufbau = True

        ' Only the start page of the account query is accepted; any other page raises WS_ERROR
        ' with the identifier-page message.
        If GibAktuellenSeitenIndex() = SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselKontenabrufersuchenStart) Then
            SucheAktiv = True

            ' The search reference is the file number joined to the debtor number, e.g. file A1
            ' and debtor 3 give A1_3.
            mSuchDRNr = GibAktenzeichen() & "_" & mSchuldnerNr
            mElementSeitenPraefix = WSSetting(SECTION, "ElementSeitenPraefix1", "Startseite(0)_")
            mElementSeitenFieldPraefix = WSSetting(SECTION, "StammdatenPraefix", "Stammdaten")

            Element(WSSetting(SECTION, "Bedarfstraegerkennung", "beKennung")).Value = mBedarfstraegerKennung
            Element(WSSetting(SECTION, "AZ", "aktenzeichen")).Value = mSuchDRNr

            ' dann zur Person wechseln ...............................
            mLoading = True
            ' In TestIntern mode a saved page is loaded and Button stays Nothing when passed on.
            ' The second argument of ClickandWaitForComplete is the expected text joined by @ to
            ' its eFindObject kind.
            If TestIntern Then
                Navigate(clsRtm.MakePath(TESTURL, "05 Privater Bereich.mht"))
            Else
                Button = Element(WSSetting(SECTION, "NextPage", "NextPage"))
            End If
            ClickandWaitForComplete(Button, WSSetting(SECTION, "FormularSeite1", "Telefon@" & eFindObject.eFOText))

            If Not (Browser.Document Is Nothing) Then
                DebugHinweis = "Loading: " & mLoading & ", SeitenID= " & GibAktuellenSeitenIndex()
                ' Only the requester page leads on; any other page ID is just shown in
                ' DebugHinweis and the function returns False without raising.
                Select Case GibAktuellenSeitenIndex()
                    Case SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselAngabenzumBedarfstraeger)
                        EingabemaskeOffen = True
                        mLoading = True
                        If TestIntern Then
                            Navigate(clsRtm.MakePath(TESTURL, "06 Privater Bereich.mht"))
                        Else
                            Button = Element(WSSetting(SECTION, "NextPage", "NextPage"))
                        End If
                        ClickandWaitForComplete(Button, WSSetting(SECTION, "FormularSeite2", "Art der Abfrage@" & eFindObject.eFOText))
                        If Not (Browser.Document Is Nothing) Then
                            ' A page other than the description page matches no case, so no field
                            ' is filled and the function returns False.
                            Select Case GibAktuellenSeitenIndex()
                                Case SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselBeschreibungderAnhaltsdaten)
                                    Dim Strasse As String
                                    Dim HS As String
                                    Dim PLZOrt As String
                                    ' Names, address supplement and birth date come from the
                                    ' debtor record when it exists. Otherwise only street and
                                    ' postcode/town come from mSchuldner, and birth date and
                                    ' supplement stay empty.
                                    If Not (mSchRec Is Nothing) Then
                                        With mSchRec
                                            SeitenName = .Fields(fAdrVorname)
                                            If Len(SeitenName) > 0 Then VorVorname = SeitenName
                                            SeitenName = .Fields(fAdrNachname)
                                            If Len(SeitenName) > 0 Then VorNachname = SeitenName
                                            Strasse = .Fields(fAdrStrasse)
                                            PLZOrt = .Fields(fAdrPLZOrt)
                                            Zusatz = .Fields(fAdrAnschriftenZusatz)
                                            ' The stored birth date is passed through JulianDay
                                            ' and Kalenderday and then formatted by DateTo8 for
                                            ' the birth-date field.
                                            GebDat = clsCommon.DateTo8(clsCommon.Kalenderday(clsCommon.JulianDay(.Fields(fAdrGebDatum))))
                                        End With
                                    Else
                                        Strasse = mSchuldner.Strasse
                                        PLZOrt = mSchuldner.PLZOrt
                                    End If
                                    ' House number and postcode are split out of the combined
                                    ' street and postcode/town texts; the full texts still go to
                                    ' the street and town fields below.
                                    HS = MachStrasseHsNr(Strasse)
                                    strPLZ = MachPLZOrt(PLZOrt, Nothing, 0)
                                    ' With no first or last name in the record, FindeVornamen
                                    ' splits the full name. The last name is then replaced by
                                    ' Name1, cut to ANZAHLBESTANDTEILENACHNAME parts.
                                    If Len(VorVorname) + Len(VorNachname) = 0 Then
                                        Vorname = mSchuldner.NameKomplett
                                        Call FindeVornamen(Vorname, VorVorname, VorNachname, Nothing, Nothing, Nothing, Geschlecht)
                                        VorNachname = NamensbestandteileAnpassen(mSchuldner.Name1, ANZAHLBESTANDTEILENACHNAME)
                                    End If
                                    ' Space counts from Tally decide whether the name is treated
                                    ' as a company. With up to 8 spaces in total, 4 or more in
                                    ' either part makes it one: first name A B (1 space) and last
                                    ' name C D E F G (4 spaces) total 5, so the firm name becomes
                                    ' A B C D E F G.
                                    LeerzeichenVorname = Tally(VorVorname, " ")
                                    LeerzeichenNachname = Tally(VorNachname, " ")
                                    If (LeerzeichenVorname + LeerzeichenNachname) <= 8 Then
                                        If LeerzeichenVorname >= 4 Or LeerzeichenNachname >= 4 Then
                                            VorFirmenname = VorVorname & " " & VorNachname
                                        End If
                                    Else
                                        ' Over 8 spaces, the first name is cut first. If the total
                                        ' still exceeds 8, the last name loses its final part: its
                                        ' own space count is passed, so P Q R S becomes P Q R.
                                        ' Otherwise, more than 4 spaces in the last name still
                                        ' marks a company.
                                        VorVorname = NamensbestandteileAnpassen(VorVorname, ANZAHLBESTANDTEILEVORNAME)
                                        LeerzeichenVorname = Tally(VorVorname, " ")
                                        If LeerzeichenVorname + LeerzeichenNachname > 8 Then
                                            VorNachname = NamensbestandteileAnpassen(VorNachname, LeerzeichenNachname)
                                        Else

                                            If LeerzeichenNachname > 4 Then VorFirmenname = VorVorname & " " & VorNachname
                                        End If
                                    End If
                                    ' A company name replaces the person fields, so first and last
                                    ' name are cleared and the natural-person fields stay empty.
                                    If Len(VorFirmenname) > 0 Then
                                        VorVorname = String.Empty
                                        VorNachname = String.Empty
                                    End If


                                    ' The field prefixes switch to the description section before
                                    ' its Element calls.
                                    mElementSeitenPraefix = WSSetting(SECTION, "ElementSeitenPraefix2", "Startseite(0)_Beschreibung(0)_")
                                    mElementSeitenFieldPraefix = WSSetting(SECTION, "AnhaltsdatenPraefix", "Anhaltsdaten")

                                    ' The query type and the fields filled below must agree.
                                    ' eBeteiligter.JuristischePerson selects the juristic setting and fills
                                    ' only the company name. Every other value selects the
                                    ' natural-person setting and fills the name and birth-date
                                    ' fields.
                                    Element(WSSetting(SECTION, "ArtAbfrage", "artAbfrage")).Value = WSSetting(SECTION, If(mBeteiligter <> eBeteiligter.JuristischePerson, "AbfrageNatuerlichePerson", "AbfrageJuristisch"), If(mBeteiligter <> eBeteiligter.JuristischePerson, AUSWAHLNATUERLICHEPESRON, AUSWAHLJURISTISCHEPESRON))


                                    ' For a juristic person the company name joins Name1 and Name2
                                    ' and is cut to ANZAHLBESTANDTEILEJURISTISCHEPERSON parts. For
                                    ' a natural person the firm field still receives
                                    ' VorFirmenname, which is empty unless the name rule above set
                                    ' it.
                                    If mBeteiligter = eBeteiligter.JuristischePerson Then
                                        Element(WSSetting(SECTION, "Firmenname", "firmenname")).Value = NamensbestandteileAnpassen(mSchuldner.Name1 & " " & mSchuldner.Name2, ANZAHLBESTANDTEILEJURISTISCHEPERSON)
                                    Else
                                        Element(WSSetting(SECTION, "Firmenname", "firmenname")).Value = VorFirmenname
                                        Element(WSSetting(SECTION, "Nachname", "natNachname")).Value = VorNachname
                                        Element(WSSetting(SECTION, "Vorname", "natVorname")).Value = VorVorname
                                        Element(WSSetting(SECTION, "Geburtsdatum", "natGeburtsdatum")).Value = GebDat
                                    End If

                                    'Anschrift einfügen
                                    mElementSeitenPraefix = WSSetting(SECTION, "ElementAnschriftPraefix", "Startseite(0)_Beschreibung(0)_ANSCHRIFT(0)_")
                                    ' The address fields use their own prefix. Street and town get
                                    ' the original texts; house number and postcode get the parts
                                    ' extracted above.
                                    Element(WSSetting(SECTION, "Strasse", "anStrasse")).Value = Strasse
                                    Element(WSSetting(SECTION, "Hausnummer", "anHausnummer")).Value = HS
                                    Element(WSSetting(SECTION, "Zusatz", "anZusatz")).Value = Zusatz
                                    Element(WSSetting(SECTION, "Plz", "anPlz")).Value = strPLZ
                                    Element(WSSetting(SECTION, "Ort", "anOrt")).Value = PLZOrt


                                    ' Outside TestIntern the add button is clicked to attach the
                                    ' entered address, and the wait looks for the
                                    ' AnschriftVorhanden text as a button.
                                    If Not TestIntern Then
                                        Button = Element(WSSetting(SECTION, "AdresseHinzuObj", "CreateMzbItem/Startseite[0]/Beschreibung[0]/ANSCHRIFT[0]"))
                                    Else
                                        Call Navigate(clsRtm.MakePath(TESTURL, "06_2 Privater Bereich.mht"))
                                    End If
                                    ClickandWaitForComplete(Button, WSSetting(SECTION, "AnschriftVorhanden", "Weitere Daten hinzufügen@" & eFindObject.eFOButton))
                                    ' Gives the page one extra 2-second pause if the edit entry
                                    ' for the added address is not yet found. Resume Next turns a
                                    ' failed lookup into Nothing, and after the second try the
                                    ' flow continues either way.
                                    For Ret = 1 To 2
                                        Pruefobjekt = Nothing
                                        On Error Resume Next
                                        Pruefobjekt = Element(WSSetting(SECTION, "AdresseVorhanden", "EditMzbItem/Startseite[0]/Beschreibung[0]/ANSCHRIFT[0]"))
                                        On Error GoTo Err_
                                        If Pruefobjekt Is Nothing Then
                                            If Ret = 1 Then
                                                Call Wait(2000)
                                            Else
                                                Exit For
                                            End If
                                        Else
                                            Exit For
                                        End If
                                    Next

                                    If TestIntern Then
                                        Call Navigate(clsRtm.MakePath(TESTURL, "07 Privater Bereich.mht"))
                                    Else
                                        Button = Element(WSSetting(SECTION, "NextPage", "NextPage"))
                                    End If
                                    ' The wait lists two texts separated by |, one for the next
                                    ' page and one for the page-error notice, so both outcomes end
                                    ' the wait.
                                    ClickandWaitForComplete(Button, WSSetting(SECTION, "FormularSeite3", "Das Ersuchen ist@" & eFindObject.eFOText & "|Fehler innerhalb der Seite@" & eFindObject.eFOText))
                                    If Not (Browser.Document Is Nothing) Then
                                        ' Staying on the description page means the portal
                                        ' rejected the input. Reaching the insurance page hands
                                        ' over to DoFuelleMaskeBeenden, whose result becomes the
                                        ' return value.
                                        If GibAktuellenSeitenIndex() = SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselBeschreibungderAnhaltsdaten) Then
                                            If InStr(Browser.GetText("document.body.innerText"), WSSetting(SECTION, "FehlerInSeite", "Fehler innerhalb der Seite")) > 0 Then
                                                Professional = False
                                                ' SeitenName is reused for the message text: a
                                                ' generic phrase, replaced by the quoted label of
                                                ' the NextPage button when that element exists.
                                                SeitenName = " den entsprechenden Button zur Fortsetzung"

                                                Pruefobjekt = Browser.GetElementById("NextPage")
                                                If Not (Pruefobjekt Is Nothing) Then
                                                    SeitenName = """" & Pruefobjekt.innerText & """"
                                                End If

                                                ' If the portal's error dialog appears, its
                                                ' correct-now control is clicked; the
                                                ' null-conditional call skips a control that is not
                                                ' found.
                                                If WaitForDialogShown(WSSetting(SECTION, "FehlerDialog", "modal.form.standard.fehler")) Then
                                                    Pruefobjekt = FindObject(WSSetting(SECTION, "JetztKorrigieren", "correctnow@3"))
                                                    Pruefobjekt?.Click()
                                                End If


                                                Call clsRtm.WSMsgBox("Es sind Prüffehler aufgetreten. Bitte beachten Sie die Meldungen im Browser." & vbNewLine & "Nach Ihrer erforderlichen Korrektur und einem Klick auf " & SeitenName & " geht es automatisch weiter.", "Prüffehler BZSt", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning)

                                                ' Records that the form is waiting for the user to
                                                ' correct check errors; the function then returns
                                                ' False.
                                                mWarteaufDocument = eBZStDocument.eBZSTPruefFehlerAufgetreten
                                            End If
                                        ElseIf GibAktuellenSeitenIndex() = SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselVersicherungen) Then
                                            Professional = DoFuelleMaskeBeenden()
                                        End If
                                    Else
                                        ' ErrMsg is set before each Err.Raise so that Err_ passes
                                        ' this text to Fehlermeldung.
                                        ErrMsg = "Seite 3 - Versicherung konnte nicht geladen werden."
                                        Err.Raise(WS_ERROR)
                                    End If
                            End Select
                        Else
                            ErrMsg = "Seite 2 - Beschreibung der Anhaltsdaten konnte nicht geladen werden."
                            Err.Raise(WS_ERROR)
                        End If

                    Case Else
                        DebugHinweis = "Unerwartete SeitenID= " & GibAktuellenSeitenIndex()
                End Select
            Else
                ErrMsg = "Seite zum Starten der Eingabe der Anhaltsdaten konnte nicht geladen werden."
                Err.Raise(WS_ERROR)
            End If
        Else
            ErrMsg = "Seite zur Eingabe Ihrer Bedarfsträgerkennung konnte nicht geladen werden."
            Err.Raise(WS_ERROR)
        End If
        Hinweis = Nothing

        panContent.Enabled = True
        Cursor = Cursors.Default
        DoFuelleMaske = Professional
        Exit Function

' The error exit clears the page-build and search flags, re-enables the panel and reports with the
' collected ErrMsg. It returns whatever Professional held, normally False.
Err_:
        mSeitenaufbau = False
        SucheAktiv = False
        Hinweis = "Fehler aufgetreten"
        panContent.Enabled = True
        Cursor = Cursors.Default
        Call Fehlermeldung(NameOf(DoFuelleMaske), Err.GetException, ErrMsg)
        DoFuelleMaske = Professional

    End Function

    ''' <summary>
    ''' Cuts a space-separated name to its first AnzahlBestandteile parts, but only when it has more
    ''' than one space and no more spaces than AnzahlBestandteile. Otherwise, and for an empty name,
    ''' Name comes back unchanged. With a limit of 3, A B C D (3 spaces) gives A B C, while A B (1
    ''' space) and A B C D E (4 spaces) stay as they are.
    ''' </summary>
    Private Function NamensbestandteileAnpassen(Name As String, AnzahlBestandteile As Integer) As String
        Dim aryname As List(Of String)
        Dim b As Integer
        Dim strRet As String = String.Empty

        NamensbestandteileAnpassen = Name
        If Len(Name) > 0 Then
            b = Tally(Name, " ")
            If b > 1 Then
                If b <= AnzahlBestandteile Then
                    aryname = WSSplit(Name, " ")

                    ' Parts are joined with single spaces and the trailing space is trimmed; when
                    ' the limit exceeds the part count, every part is kept.
                    For b = 0 To AnzahlBestandteile - 1
                        If b > aryname.Count - 1 Then Exit For
                        strRet = strRet & aryname(b) & " "
                    Next
                    NamensbestandteileAnpassen = strRet.Trim

                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Completes the form from the insurance page and returns True only when check mode reports no
    ''' errors and FertigstellenKlicken has run. If the document is missing, no step is taken and
    ''' False is returned. The normal exit re-enables the browser and clears the search and
    ''' page-build flags.
    ''' </summary>
    Private Function DoFuelleMaskeBeenden() As Boolean
        Dim AktuellerSeitenIndex As String
        Dim ErrMsg As String = String.Empty
        Dim Button As wsHTMLElement = Nothing

        On Error GoTo Err_
        ' The browser is disabled during the automated clicks, and mLoading is cleared before the
        ' check step.
        BrowserEnabled = False
        mLoading = False

        Hinweis = "Eingaben werden abgeschlossen..."

        If Not Browser.Document Is Nothing Then
            Select Case GibAktuellenSeitenIndex()
                Case SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselVersicherungen)
                    VersicherungHakenKlicken()

                    If TestIntern Then
                        Call Navigate(clsRtm.MakePath(TESTURL, "08 Privater Bereich.mht"))
                    Else
                        Button = Element(WSSetting(SECTION, "Pruefen", "SwitchModusPruefen"))
                    End If
                    ClickandWaitForComplete(Button, WSSetting(SECTION, "Pruefungsmodus", "Prüfungsmodus@" & eFindObject.eFOText))

                    If Not Browser.Document Is Nothing Then
                        ' When Abbruch is set, the check result is not evaluated and False is
                        ' returned.
                        If Not Abbruch Then
                            AktuellerSeitenIndex = GibAktuellenSeitenIndex()
                            Select Case AktuellerSeitenIndex
                                ' An empty page index means the loaded page could not be matched,
                                ' and the user is asked to retry.
                                Case ""
                                    Call clsRtm.WSMsgBox("Die Seite konnte nicht identifiziert werden." & vbCr & "Es besteht ein Problem beim Prüfen und Senden im BZSt-Portal. Bitte versuchen Sie den Vorgang erneut.", SECTION, Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning)

                                ' Both variants of the check-and-send page are accepted. Success
                                ' needs both Prüfungsmodus and keine Fehler in the page body;
                                ' without Prüfungsmodus no step is taken and False is returned.
                                Case SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselPruefenAbsenden), SeitenIndex(eSeitenSchluesselIndizes.SeitenSchluesselPruefenAbsenden_2)
                                    If InStr(Browser.BodyInnerText, "Prüfungsmodus") > 0 Then
                                        If InStr(Browser.BodyInnerText, "keine Fehler") > 0 Then
                                            FertigstellenKlicken()
                                            DoFuelleMaskeBeenden = True
                                        Else
                                            DoFuelleMaskeBeenden = False
                                            Call clsRtm.WSMsgBox("Es sind Prüffehler aufgetreten. Bitte beachten Sie die Meldungen im Browser.", "Prüffehler BZSt", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning)

                                            ' Records the second check-error state, distinct from
                                            ' the one set on the description page.
                                            mWarteaufDocument = eBZStDocument.eBZSTPruefFehlerAufgetreten_2
                                        End If
                                    End If

                                Case Else
                                    Call clsRtm.WSMsgBox("Nicht erwartete Seite wurde geladen (ID = " & AktuellerSeitenIndex & ")" & vbCr & "Bitte schließen Sie dieses BZSt-Fenster und versuchen Sie den Login erneut.", SECTION, Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning)

                            End Select
                        End If
                    Else
                        ErrMsg = "Erwartete Formularseite konnte nicht geladen werden."
                        Err.Raise(WS_ERROR)
                    End If
                ' Any page other than the insurance page raises WS_ERROR, so the completion steps
                ' run only there.
                Case Else
                    ErrMsg = "Seite 3 - Versicherung konnte nicht geladen werden."
                    Err.Raise(WS_ERROR)

            End Select
        End If
        Hinweis = Nothing
        BrowserEnabled = True

        SucheAktiv = False
        mSeitenaufbau = False

        Exit Function
Err_:
        mSeitenaufbau = False
        SucheAktiv = False
        BrowserEnabled = True

        Hinweis = "Fehler aufgetreten"
        Call Fehlermeldung(NameOf(DoFuelleMaskeBeenden), Err.GetException, ErrMsg)
    End Function

    ''' <summary>
    ''' Switches the prefix to the insurance section and clears the field prefix before the lookup,
    ''' then ticks the confirmation checkbox that must be set before checking.
    ''' </summary>
    Private Sub VersicherungHakenKlicken()
        'Seite: Hinweise zur Rückmeldung von Kraftfahrzeugversicherungsdaten gemäß § 1 KfzSchStG
        mElementSeitenPraefix = WSSetting(SECTION, "ElementVersicherungPraefix", "Startseite(0)_Versicherungen(0)_")
        mElementSeitenFieldPraefix = ""
        Element(WSSetting(SECTION, "VorraussetzungenErfuellt", "VersicherungversKAErforderlich")).Click()
    End Sub

    ''' <summary>
    ''' Submits the checked form. It sets the waiting state to eBZStPruefeDaten, shows the PIN hint,
    ''' records statistics, clicks the default button while waiting for the send-form text, and
    ''' finally sets the dispatch-confirmation text as the next one awaited. Statistics are written
    ''' before the submit click, so they exist even if sending does not complete.
    ''' </summary>
    Private Sub FertigstellenKlicken()
        Dim Aktion As String

        'Seite: Prüfen & Absenden
        mWarteaufDocument = eBZStDocument.eBZStPruefeDaten
        HinweisPin()

        Aktion = WSSetting(SECTION, "FormularAbsenden", "Formular absenden@" & eFindObject.eFOText)

        Call ErzeugeStatistikeintrag()

        If TestIntern Then
            Call BrowseandWaitForComplete(clsRtm.MakePath(TESTURL, "09 Privater Bereich.mht"), Aktion)
        Else
            ClickandWaitForComplete(Element(WSSetting(SECTION, "Fertigstellen", "defaultbutton")), Aktion)
        End If

        SetWaitText(WSSetting(SECTION, "Versandbestaetigung", "Versandbestätigung@" & eFindObject.eFOText))

    End Sub

    ''' <summary>
    ''' Adds the history line and the BZSt statistic entry and writes the file only when
    ''' HatStatistikNeu returns 0 for that statistic, so a repeated query on the same file adds none
    ''' of these twice. MachVorgang runs on every call, even when mAkte is Nothing. Any exception is
    ''' reported through ErrPtnr_OnError and not rethrown, so submission in FertigstellenKlicken
    ''' continues.
    ''' </summary>
    Private Sub ErzeugeStatistikeintrag()
        Try
            If Not mAkte Is Nothing Then
                With mAkte
                    If .HatStatistikNeu(eStatistikNeu.sAuskunft_BZAfSteuern) = 0 Then
                        .History.Add("AB", "Anfrage an das Bundeszentralamt für Steuern", USERNAME)
                        Call .AddStatistikEntry(eStatistikNeu.sAuskunft_BZAfSteuern)
                        .Schreiben()
                    End If
                End With
            End If

            DBs.Vorgaenge.MachVorgang(eVorgaenge.BZStAnfrage, mAkte, "BZSt-Anfrage erstellt")
        Catch ex As Exception
            ErrPtnr_OnError(NameOf(ErzeugeStatistikeintrag), Err.GetException)
        End Try
    End Sub

End Class
