' Runs a two-page assistant for serial printing of personal service documents (ZU) on payment
' prohibitions over a range of register files of one year, producing a print job or PDF per file.
' Go opens the assistant unless a window with the same caption is already open. InitAssi restores
' the last settings from the per-user registry, and ReadLast finds the highest file number; the
' assistant is only shown when that number is above zero. The assistant events fill each page from
' the fields, validate the input, copy the results back into the fields, and on AssReady save the
' settings and call DruckVerbot. The m-fields are the only state shared between these events, so
' DruckVerbot sees exactly what AssSaveResults stored.
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums


Public Class clsZahlungsverbot
    Inherits WSClass


    ''' <summary>
    ''' Steps of the Assistant
    ''' </summary>
    Private Enum eAssi

        ''' <summary>
        ''' Page numbers and control indices share one enum, and control values restart at 1 for
        ''' each page, since Data and Result are addressed within the current page; ctJahrgang and
        ''' ctVonDR are both 1 without clashing.
        ''' </summary>
        pgEinstellungen = 1
        pgDrucken = 2

        ctJahrgang = 1
        ctDrittschldnWieErsteAkte = 2
        ctNurZahlungsverbot = 3
        ctUebergabePerson = 4
        ctEinlegung = 5

        ''' <summary>
        ''' Controls of the print page; ctGleicheDrittSchldn (9) is only created when the
        ''' same-third-debtor option is on, which is why Elemente is 9 or 8.
        ''' </summary>
        ctVonDR = 1
        ctBisDR = 2
        ctPrinter = 3
        ctNurPDF = 4
        ctDatumZustellung = 5
        ctUhrzeit = 6
        ctAbschrift1 = 7
        ctAbschrift2 = 8
        ctGleicheDrittSchldn = 9

    End Enum

    Private Const FRMCAPTION As String = "Seriendruck Pers. ZU für Zahlungsverbote"
    ''' <summary>
    ''' Per-user registry key for every setting read in InitAssi and written in Assi_AssReady.
    ''' </summary>
    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\Seriendruck Zahlungsverbot"
    ''' <summary>
    ''' Passed as the first argument to Allgemein.DruckeSeiten for each third debtor printed.
    ''' </summary>
    Private Const ZUSTID As Integer = 39

    Private ReadOnly mHID As Integer

    Private mDrucker As Druck
    Private mDruckerName As String, mSchacht As Integer
    Private mDatum As String
    Private mUhrzeit As String
    Private mJahr As String
    ''' <summary>
    ''' mLetzte is the highest stored file number of the chosen year as set by ReadLast; mVon and
    ''' mBis bound the print loop and mBis may not exceed mLetzte.
    ''' </summary>
    Private mVon As Integer, mBis As Integer, mLetzte As Integer
    Private mRegister As eSperren
    Private mGleicheDrittSchuldner As Boolean
    Private mNurZV As Boolean
    Private mPerson As String
    ''' <summary>
    ''' Two digits, one per copy checkbox ("1" print, "0" skip); DruckVerbot prepends a digit for
    ''' page 1 before building the page filter.
    ''' </summary>
    Private mSeiten As String
    Private mMitEinlegung As Boolean
    Private mMitKostenDoku As Boolean
    Private mNurPDF As Boolean
    Private mAnzahlDrucke As Integer, mDuplex As Boolean, mSplitterDistance As Integer

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below receive its events; it is only created in
    ''' InitAssi when files exist.
    ''' </summary>
    Private WithEvents Assi As frmWSAssistent

    Public Sub New()
        MyBase.New()
        FRMRELEASE = "1.04"
        FRMDATE = "24.01.2024"
        FRMERSTELLTVON = "Max Mustermann"
    End Sub


    ''' <summary>
    ''' Starten
    ''' </summary>
    Public Overrides Function Go(ByVal GoParams As GoParams) As DialogResult

        Dim f As Form = Nothing

        MyBase.Go(GoParams)

        ' When GibForm finds no open assistant with this caption, a new one is built; otherwise
        ' the existing window is focused, so a second one is not opened.
        If Not GibForm(f, "frmWSAssistent", FRMCAPTION) Then
            InitAssi()
        Else
            clsRtm.WSSetFocus(f)
            f = Nothing
        End If

        ' Returns OK in both cases, including when InitAssi shows nothing because no files exist.
        Return DialogResult.OK

    End Function

    Private Sub InitAssi()

        ' Restores the last-used settings; empty registry values fall back to the defaults just
        ' below.
        mDruckerName = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
        mSchacht = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
        mUhrzeit = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Uhrzeit")
        mDatum = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Datum")
        mGleicheDrittSchuldner = clsRtm.BoolOption(REGKEY, "GleicheDrittSchuldner")
        mPerson = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Person")
        mNurZV = clsRtm.BoolOption(REGKEY, "Nur Zahlungsverbote")
        mNurPDF = clsRtm.BoolOption(REGKEY, "NurPDF")
        mSeiten = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Seiten")
        mMitEinlegung = clsRtm.BoolOption(REGKEY, "MitEinlegung")

        ' The default "11" ticks both copy checkboxes on the print page.
        If Len(mSeiten) = 0 Then mSeiten = "11"

        ' Without a stored date, Allgemein.GVDatum is used, converted by DateTo6.
        If Len(mDatum) = 0 Then mDatum = clsCommon.DateTo6(Allgemein.GVDatum)
        mJahr = CStr(Gemeinsam.GVJahr())
        ' Files are always taken from register eSperren.DR1 in this class.
        mRegister = eSperren.DR1
        ' The cost documentation option only applies together with the same-third-debtor option,
        ' matching the conditional checkbox on the print page.
        If mGleicheDrittSchuldner Then
            mMitKostenDoku = clsRtm.BoolOption(REGKEY, "MitKostenDoku")
        Else
            mMitKostenDoku = False
        End If

        ' ReadLast may switch mJahr to the previous year when the current one has no files.
        ReadLast()

        ' With no files in either year, no assistant is opened and nothing else happens.
        If mLetzte > 0 Then
            Assi = New frmWSAssistent
            With Assi
                .RegistryName = "assPersZUZV"
                .Symbol = GoParams.Icon
                .Owner = Me
                .Go(GoParams)
            End With
        End If

    End Sub

    Private Sub ReadLast()

        Dim answer As TaskDialogResult

        ' LetzteAkte receives the last two digits of the year as a number, e.g. a year text ending
        ' in "07" yields 7.
        mLetzte = Allgemein.Register.LetzteAkte(mRegister, clsRtm.IntVal(Microsoft.VisualBasic.Right(mJahr, 2)))

        If mLetzte = 0 Then
            answer = clsRtm.WSMsgBox("Es existieren noch keine Akten für das laufende Jahr." & vbCr & _
                                     vbCr & "Möchten Sie Akten aus dem Vorjahr bearbeiten?", FRMCAPTION, WSMsgBoxButtons.YesNo, TDStandardIcon.Question)

            ' On Yes, mJahr and mLetzte move to the previous year; on No, mLetzte stays 0, which
            ' the callers treat as having no files.
            If answer = TaskDialogResult.Yes Then
                mJahr = CStr(Gemeinsam.GVJahr() - 1)
                mLetzte = Allgemein.Register.LetzteAkte(mRegister, Gemeinsam.GVJahr() - 1)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Eigentliches Drucken
    ''' </summary>
    Private Sub DruckVerbot()

        Dim z As Integer, x As Integer
        Dim akt As DRAkte
        Dim DRS As String = "", mZV As Boolean = False
        Dim mp As String, RS As Adresse
        Dim vOptions As Dictionary(Of String, Object)
        Dim PDF As Boolean

        ' CVars is a shared collection of keyed values that holds person, time, date and flags for
        ' the whole run; it is replaced here and set to Nothing at the end.
        Allgemein.CVars = New Collection
        With Allgemein.CVars

            .Add(mPerson, "PERSON")
            .Add(mUhrzeit, "UHRZEIT")
            .Add(clsCommon.DateTo8(mDatum), "DATUM")

            .Add("1", "NOMAKEFORM")
            .Add("1", "OHNE840")

            .Add("1", "ZAHLUNGSVERBOT")
            If mMitEinlegung Then
                .Add("1", "MITEINLEGUNG")
            Else
                ' MITEINLEGUNG is always added, with an empty value when unchecked, so the key
                ' exists either way.
                .Add("", "MITEINLEGUNG")
            End If
        End With

        ' Page 1 is always selected, followed by the two copy flags; any other length falls back
        ' to all three pages. Example: "10" becomes "110" and the loop yields " AND (Seite = 1 OR
        ' Seite = 2".
        mSeiten = "1" & mSeiten
        If Len(mSeiten) <> 3 Then mSeiten = "111"
        mp = " AND ("

        For z = 1 To Len(mSeiten)
            If clsRtm.IntVal(Mid(mSeiten, z, 1)) = 1 Then mp &= "Seite = " & z & " OR "
        Next

        ' Cuts the trailing four-character " OR " and closes the parenthesis; since the first
        ' digit is always 1, at least one term exists before trimming.
        mp = Left(mp, Len(mp) - 4) & ")"

        WSStart.ChangeMouse(True)

        ' PDF mode is chosen by the printer name text, not by mNurPDF.
        PDF = UCase(mDruckerName) = "NUR PDF ERZEUGEN"
        For z = mVon To mBis

            ' A new Druck is created for every number in the range and disposed at the end of the
            ' iteration, so each file becomes its own job or PDF.
            mDrucker = New Druck(Assi, "Zahlungsverbot", 1, WSStart.IstIde, mDruckerName, mSchacht)

            ' The file key is the number followed by the two-digit year, e.g. number 15 in a year
            ' ending in "07" gives "1507".
            akt = Allgemein.Register.Akte(mRegister, CStr(z) & Right(mJahr, 2))

            ' Numbers without a stored file are skipped without a message.
            If akt IsNot Nothing Then
                With akt
                    If PDF Then
                        mDrucker.Copytype = Druck.eCopyTypes.CopyToPDF
                        mDrucker.DocPath = .DocPath
                    End If
                    ' Files without third debtors produce no pages, no history entry and no
                    ' output.
                    If .AnzahlDrittschuldner > 0 Then
                        ' With the same-third-debtor option, the first file to reach this point
                        ' stores its first third debtor's name in upper case in DRS; later files
                        ' in the run are compared against it. Both branches start the file with
                        ' mZV True.
                        If Len(DRS) = 0 And mGleicheDrittSchuldner Then
                            DRS = UCase(.DrittSchuldner(1).Name1)
                            mZV = True
                        Else
                            mZV = True
                        End If
                        ' With mNurZV, the file only qualifies when the title of one of its first
                        ' two documents contains VERBOT or VORPF; UCase makes the match
                        ' case-insensitive.
                        If mNurZV Then
                            mZV = InStr(1, UCase(.SchriftStueck(1)), "VERBOT") > 0 Or _
                                  InStr(1, UCase(.SchriftStueck(2)), "VERBOT") > 0 Or _
                                  InStr(1, UCase(.SchriftStueck(1)), "VORPF") > 0 Or _
                                  InStr(1, UCase(.SchriftStueck(2)), "VORPF") > 0
                        End If

                        ' Each third debtor gets its own service document. With the same-debtor
                        ' option, mZV is rechecked for each debtor as a substring match of DRS
                        ' within the upper-cased name, and once it is False it stays False for the
                        ' rest of this file.
                        For x = 1 To .AnzahlDrittschuldner
                            If mGleicheDrittSchuldner And mZV Then
                                mZV = InStr(1, UCase(.DrittSchuldner(x).Name1), DRS) > 0
                            End If
                            If mZV Then
                                ' A new page is started before every third debtor after the first,
                                ' so each one begins on its own page.
                                If x > 1 AndAlso x <= .AnzahlDrittschuldner Then
                                    mDrucker.AddPage()
                                End If
                                RS = .DrittSchuldner(x)
                                Allgemein.DruckeSeiten(ZUSTID, WSStart.IstIde, mDrucker, "Z", akt, False, 0, _
                                                       RS, 0, False, False, mp, 1, _
                                                       False, mSchacht)

                                ' The fields themselves are cleared, so the remaining files of the
                                ' run also get empty values, and the statistics entry below
                                ' receives them.
                                If Allgemein.Schalter.Bundesland = eBundeslaender.HESSEN Then
                                    ' HE setzt kein Datum/Uhrzeit
                                    mDatum = Nothing
                                    mUhrzeit = Nothing
                                End If

                                ' Records the personal service for third debtor x in the file's
                                ' statistics and saves the file right away.
                                .ZUStatistik.Add(clsCommon.DateTo8(mDatum), mUhrzeit, eAdresse.DrittSchldner, x, TypZUStatistik.PersZU, False, Nothing, False, True)
                                .Schreiben()
                            End If
                        Next

                        ' The history entry and the save happen for every file with third debtors,
                        ' even when no debtor passed the filters.
                        .History.Add("Z", "Druck ZU 122",, "Protokolldruck")
                        .Schreiben()

                        ' Cost documentation runs through CallProgID 91151 only when mZV is True
                        ' at this point, which reflects the last debtor examined.
                        If mMitKostenDoku Then
                            If mZV Then
                                vOptions = New Dictionary(Of String, Object)
                                With vOptions
                                    .Add("Akte", akt)
                                    .Add("ZUSTDatum", clsCommon.DateTo8(mDatum))
                                    .Add("Uhrzeit", mUhrzeit)
                                    .Add("Druckername", mDruckerName)
                                    .Add("Schacht", mSchacht)
                                End With
                                Call WSStart.CallProgID(91151, vOptions)
                            End If
                        End If

                        ' In PDF mode the output goes to the DocPath set above; otherwise the
                        ' collected pages go to the chosen printer.
                        If PDF Then
                            mDrucker.PrintToPDF(False)
                        Else
                            mDrucker.Print()
                        End If

                    End If

                End With
            End If

            ' Runs for skipped numbers too, because the Druck is created before the file lookup.
            mDrucker?.Dispose()
            mDrucker = Nothing

        Next

        WSStart.ChangeMouse(False)

        Allgemein.CVars = Nothing
        akt = Nothing

    End Sub


    Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
        With Assi
            .FormCaption = FRMCAPTION
            ' Two steps, indexed by the page values of eAssi.
            .AnzahlSchritte = 2

            .Schritt(eAssi.pgEinstellungen) = "Einstellungen"
            .Schritt(eAssi.pgDrucken) = clsRtm.OptText(clsRtm.StandardText(StringIDs.Print))

        End With

    End Sub

    Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage

        With Assi
            Select Case Page

                Case eAssi.pgEinstellungen

                    Titel = "Treffen Sie hier Ihre Einstellungen"
                    ' Five controls, ctJahrgang through ctEinlegung.
                    .Elemente = 5

                    With .Data(eAssi.ctJahrgang)
                        .Hilfe = "Wählen Sie einen Jahrgang aus"
                        .Caption = "&Jahrgang"
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typZIFFERN
                        .MaxLength = 4
                        .Result = mJahr
                        .ShowUpDown = True
                    End With

                    With .Data(eAssi.ctDrittschldnWieErsteAkte)
                        .Hilfe = vbCr & "Wenn diese Option gewählt wird, wird sichergestellt, dass alle Drittschuldner mit dem aus der ersten gewählten Sache identisch sind."
                        .TypeOfControl = assControlType.eChkBox
                        .Caption = "&Drittschuldner wie in der ersten gewählten Akte"
                        If mGleicheDrittSchuldner Then
                            .Result = "1"
                        Else
                            .Result = "0"
                        End If
                    End With

                    With .Data(eAssi.ctNurZahlungsverbot)
                        .Hilfe = vbCr & "Wenn diese Option gewählt wir, wird überprüft, ob ein zuzust. Schriftstück einer Akte ein Zahlungsverbot ist"
                        .TypeOfControl = assControlType.eChkBox
                        .Caption = "Nur Za&hlungsverbote drucken"
                        If mNurZV Then
                            .Result = "1"
                        Else
                            .Result = "0"
                        End If
                    End With

                    With .Data(eAssi.ctUebergabePerson)
                        .Hilfe = vbCr
                        .TypeOfControl = assControlType.eEditField
                        .MaxLength = 200
                        .Caption = "Übergabe&person"
                        .Result = mPerson
                        .UseWidth = True
                    End With

                    With .Data(eAssi.ctEinlegung)
                        .TypeOfControl = assControlType.eChkBox
                        .Caption = "Passus zur Ei&nlegung drucken"

                        If mMitEinlegung Then
                            .Result = "1"
                        Else
                            .Result = "0"
                        End If

                    End With


                Case eAssi.pgDrucken

                    Titel = "Drucken der ZU"
                    Hilfe = "Geben Sie den zu druckenden Bereich ein"

                    ' The ninth control only exists with the same-third-debtor option, matching
                    ' the conditional block at the end of this page.
                    If mGleicheDrittSchuldner Then
                        .Elemente = 9
                    Else
                        .Elemente = 8
                    End If

                    With .Data(eAssi.ctVonDR)
                        .AutoSelect = True
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typZIFFERN
                        .MaxLength = Allgemein.DrNummerLength
                        .ShowUpDown = False
                        .Caption = "&Von DR.-Nr."
                        ' Von stays empty until it has been saved once; Bis shows mBis, which
                        ' validation of the first page presets to mLetzte.
                        If mVon > 0 Then
                            .Result = CStr(mVon)
                        End If
                    End With

                    With .Data(eAssi.ctBisDR)
                        .AutoSelect = True
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typZIFFERN
                        .MaxLength = Allgemein.DrNummerLength
                        .ShowUpDown = False
                        .Caption = "&Bis DR.-Nr."
                        .Result = CStr(mBis)
                    End With

                    ' The printer control is filled from the printer fields and read back in
                    ' AssSaveResults through Data(ctPrinter).
                    .CreateWSPrinter(eAssi.ctPrinter, mDruckerName, _
                                     mSchacht, mAnzahlDrucke, True, mDuplex, _
                                     False, False, _
                                     "Wählen Sie einen Drucker aus", , _
                                     mSplitterDistance)

                    With .Data(eAssi.ctDatumZustellung)
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typDATUM
                        .MaxLength = 8
                        .Caption = "&Datum d. Zust."
                        .Result = mDatum
                    End With

                    With .Data(eAssi.ctUhrzeit)
                        .TypeOfControl = assControlType.eEditField
                        .MaxLength = 10
                        .Caption = "&Uhrzeit d. Zust."
                        .Result = mUhrzeit
                    End With

                    With .Data(eAssi.ctAbschrift1)
                        .TypeOfControl = assControlType.eChkBox
                        .Caption = "Abschrift &1 der ZU drucken"

                        ' Each copy checkbox takes its digit from the stored flags, e.g. "10"
                        ' ticks copy 1 only.
                        If Len(mSeiten) >= 2 Then
                            .Result = Mid(mSeiten, 1, 1)
                        Else
                            .Result = "1"
                        End If

                    End With


                    With .Data(eAssi.ctAbschrift2)
                        .TypeOfControl = assControlType.eChkBox
                        .Caption = "Abschrift &2 der ZU drucken"

                        If Len(mSeiten) >= 2 Then
                            .Result = Mid(mSeiten, 2, 1)
                        Else
                            .Result = "1"
                        End If
                    End With

                    If mGleicheDrittSchuldner Then
                        With .Data(eAssi.ctGleicheDrittSchldn)
                            .TypeOfControl = assControlType.eChkBox
                            .Caption = "&Kosten- und Zustellungsdokumentation drucken"

                            If mMitKostenDoku Then
                                .Result = "1"
                            Else
                                .Result = "0"
                            End If
                        End With
                    End If

            End Select
        End With

    End Sub

    Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate

        With Assi

            Select Case Page

                Case eAssi.pgEinstellungen
                    If Len(.Result(eAssi.ctJahrgang)) = 0 Then
                        Cancel = True
                        Msg = "Sie müssen einen Jahrgang eingeben"
                        ErrObjNr = eAssi.ctJahrgang
                        Exit Sub
                    Else
                        ' ReadLast runs for the entered year. If that year has no files, the user
                        ' may accept the previous year, which is written back into the field; a
                        ' year that is still empty blocks the page.
                        mJahr = .Result(eAssi.ctJahrgang)
                        ReadLast()
                        .Data(eAssi.ctJahrgang).Result = mJahr
                        If mLetzte = 0 Then
                            Cancel = True
                            Msg = "Für diesen Jahrgang sind (noch) keine Akten gespeichert"
                            ErrObjNr = eAssi.ctJahrgang
                            Exit Sub
                        Else
                            ' Presets the upper bound so the print page opens with the full range
                            ' up to the last file.
                            mBis = mLetzte
                        End If
                    End If

                    ' A handover person is required before the print page can be reached.
                    If Len(.Result(eAssi.ctUebergabePerson)) = 0 Then
                        Cancel = True
                        Msg = "Sie müssen eine Übergabeperson angeben"
                        ErrObjNr = eAssi.ctUebergabePerson
                    End If

                Case eAssi.pgDrucken

                    ' The checks run in order and only the first failure is reported; a value of 0
                    ' counts as missing.
                    If .ResultInteger(eAssi.ctVonDR) = 0 Then
                        Cancel = True
                        Msg = "Sie müssen eine Von-Dr.-Nr. angeben"
                        ErrObjNr = eAssi.ctVonDR
                    ElseIf .ResultInteger(eAssi.ctBisDR) = 0 Then
                        Cancel = True
                        Msg = "Sie müssen eine Bis-Dr.-Nr. angeben"
                        ErrObjNr = eAssi.ctBisDR
                    ' Bis may not exceed the last stored number, and Von may not exceed Bis; e.g.
                    ' Von 12 with Bis 10 is rejected on the Von field.
                    ElseIf .ResultInteger(eAssi.ctBisDR) > mLetzte Then
                        Cancel = True
                        Msg = "Die Bis-Dr.-Nr. ist zu gross, es sind nur " & mLetzte & " Akten gespeichert"
                        ErrObjNr = eAssi.ctBisDR
                    ElseIf .ResultInteger(eAssi.ctVonDR) > .ResultInteger(eAssi.ctBisDR) Then
                        Cancel = True
                        Msg = "Die Von-DR.-Nr. ist größer als die Bis-DR.-Nr."
                        ErrObjNr = eAssi.ctVonDR
                    End If

            End Select
        End With

    End Sub

    Private Sub Assi_AssReady() Handles Assi.AssReady
        ' The settings are saved before printing starts, so they persist whatever happens during
        ' printing.
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Person", mPerson)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDruckerName)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Uhrzeit", mUhrzeit)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Datum", mDatum)
        clsRtm.BoolOption(REGKEY, "GleicheDrittschuldner") = mGleicheDrittSchuldner
        clsRtm.BoolOption(REGKEY, "Nur Zahlungsverbote") = mNurZV
        clsRtm.BoolOption(REGKEY, "NurPDF") = mNurPDF
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Seiten", mSeiten)
        clsRtm.BoolOption(REGKEY, "MitEinlegung") = mMitEinlegung

        ' The cost option is only saved when it was offered.
        If mGleicheDrittSchuldner Then clsRtm.BoolOption(REGKEY, "MitKostenDoku") = mMitKostenDoku

        ' Printing runs inside this event handler, after all settings have been saved.
        DruckVerbot()
    End Sub

    Private Sub Assi_AssSaveResults(ByVal Page As Integer) Handles Assi.AssSaveResults

        With Assi

            Select Case Page

                Case eAssi.pgEinstellungen
                    ' Copies the page results into the fields that AssReady and DruckVerbot read.
                    mJahr = .Result(eAssi.ctJahrgang)
                    mGleicheDrittSchuldner = .ResultBoolean(eAssi.ctDrittschldnWieErsteAkte)
                    mNurZV = .ResultBoolean(eAssi.ctNurZahlungsverbot)
                    mPerson = .Result(eAssi.ctUebergabePerson)
                    mMitEinlegung = .ResultBoolean(eAssi.ctEinlegung)

                Case eAssi.pgDrucken
                    mVon = .ResultInteger(eAssi.ctVonDR)
                    mBis = .ResultInteger(eAssi.ctBisDR)
                    With .Data(eAssi.ctPrinter)
                        mDruckerName = .Druckername
                        mSchacht = .Schacht
                        mDuplex = .Duplex
                        mAnzahlDrucke = .AnzahlDrucke
                        mSplitterDistance = .SplitterDistance
                    End With
                    mDatum = .Result(eAssi.ctDatumZustellung)
                    mUhrzeit = .Result(eAssi.ctUhrzeit)
                    ' Joins the two checkbox results into mSeiten, e.g. "1" and "0" give "10".
                    mSeiten = .Result(eAssi.ctAbschrift1) & .Result(eAssi.ctAbschrift2)
                    ' Resets the cost option when its checkbox was not shown, so an earlier value
                    ' is not used.
                    If mGleicheDrittSchuldner Then
                        mMitKostenDoku = .ResultBoolean(eAssi.ctGleicheDrittSchldn)
                    Else
                        mMitKostenDoku = False
                    End If

            End Select
        End With

    End Sub

    Private Sub clsZahlungsverbot_DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS

        ' When the host disposes this class, any remaining Druck is released and an open assistant
        ' is closed and disposed.
        mDrucker?.Dispose()
        mDrucker = Nothing
        If Assi IsNot Nothing Then
            Assi.Schliessen()
            Assi.Dispose()
            Assi = Nothing
        End If

    End Sub

End Class
