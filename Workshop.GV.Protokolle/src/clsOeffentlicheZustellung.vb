' Produces the protocol for an öffentliche Zustellung of one debtor of a DR file through a
' two-page wizard, optionally with text messages to the creditor side and to the Anwender.AG()
' address. Go first resolves the file from the call arguments (ExtractArgs) or from a number
' dialog (GibDRAkte), and opens the wizard only when that lookup reports success. InitAssi seeds
' the m-fields from the options, the registry and the file. AssLoadPage shows those fields and
' AssSaveResults copies control values back into them. AssReady, or the preview command, then
' turns them into template variables with FuelleVars before printing. The wizard events share
' their state through these fields and CVars, and the Busy flag blocks disposal while printing
' runs.
Imports Workshop.GVDaten
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations

Public Class clsOeffentlicheZustellung
    Inherits WSClass
    ''' <summary>
    ''' The values follow the option order in CreateOptions ("1." = VAK, "2." = EAO) and are emitted
    ''' as the numeric VAK template variable.
    ''' </summary>
    Private Enum eOZTyp As Integer
        VAK = 1
        EAO = 2
    End Enum
    ''' <summary>
    ''' Page numbers and control numbers share this enum, so values overlap: control numbering
    ''' starts again at 1 on each page (ctGlaeubiger..ctOptTyp = 1..5, ctDatum..ctFreierText =
    ''' 1..8), and btnVorschau sits at 99 to stay clear of both.
    ''' </summary>
    Private Enum assCtrls As Integer
        pgEinstellungen = 1
        pgWeitereDaten = 2
        ctGlaeubiger = 1
        ctStrich1
        ctSchuldner
        ctPrinter
        ctOptTyp
        ctDatum = 1
        ctEndeDatum
        ctTerminendeSpeichern
        ctZimmer
        ctchkRechtsnachteile
        ctNachrGl
        ctNachrAG
        ctFreierText
        btnVorschau = 99
    End Enum
    ''' <summary>
    ''' Registry subkey under the program ID where the wizard remembers the splitter position, room,
    ''' reminder flag, Rechtsnachteile flag, both text abbreviations and the free text between runs.
    ''' </summary>
    Private REGKEY As String = clsCommon.PROG_ID + "\assOeffentlicheZustellung"
    Private Const FRMCAPTION As String = "Öffentliche Zustellung"
    ''' <summary>
    ''' Form ID passed to Allgemein.DruckeSeiten to select the protocol layout that gets printed.
    ''' </summary>
    Private Const IDOEFFZU As Integer = 399
    Private mTyp As eOZTyp = eOZTyp.VAK
    Private mDatum As String
    Private mEndeDatum As String
    Private mRechtsnachteile As Boolean
    Private mTerminEintragen As Boolean
    Private mZimmer As String
    Private mKuerzelGL As String
    Private mKuerzelAG As String
    Private mTextVerfuegung As String
    Private mPreView As Boolean
    Private mDevName As String
    Private mSchacht As Integer
    Private mAnzahlDrucke As Integer
    Private mSplitterDistance As Integer
    ''' <summary>
    ''' mDRNr holds the file number without its trailing two-digit year, and mJahr holds that year,
    ''' so mDRNr &amp; mJahr rebuilds the full key for Register.Akte.
    ''' </summary>
    Private mDRNr As String
    Private mJahr As String
    Private mDRRegister As Enums.eSperren
    Private mAktenFehler As Enums.AktenFehler
    ''' <summary>
    ''' Display names of the debtors in file order, so list position IX corresponds to debtor index
    ''' IX, which is what mSchuldnerNr stores.
    ''' </summary>
    Private mSchuldner As List(Of String)
    Private mAnzahlSchuldner As Integer
    ''' <summary>
    ''' One-based index of the selected debtor; it may come from a "-n" suffix in the DRNR argument
    ''' and is clamped into range by LiesAkte.
    ''' </summary>
    Private mSchuldnerNr As Integer
    Private mGlaeubiger As String
    Private mAkte As DRAkte
    Private mDrucker As Druck

    ''' <summary>
    ''' WithEvents binds the Assi_* handlers below; the field is set to Nothing in DisposeWS, which
    ''' detaches them.
    ''' </summary>
    Private WithEvents Assi As frmWSAssistent
    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        MyBase.Go(GoParams)
        Dim LiesAkte As Boolean = ExtractArgs()
        ' A file handed over in the arguments skips the dialog even when it has no debtors; in
        ' that case LiesAkte stays False and only the message below appears.
        If mAkte Is Nothing Then
            LiesAkte = GibDRAkte()
        End If
        If LiesAkte Then
            InitAssi()
        Else
            ' The message is shown only when a file number was known; a passed file outside DR2
            ' leaves mDRNr Nothing, so that case ends silently.
            If Len(mDRNr) > 0 Then
                clsRtm.WSMsgBox("Es sind keine Schuldner in der Akte " & mAkte?.SchoenDRNr & " gespeichert.", "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information)
            End If
        End If
        Return DialogResult.OK
    End Function
    ''' <summary>
    ''' Returns the dialog's OK value, replaced by "has at least one debtor" whenever a file was
    ''' actually loaded.
    ''' </summary>
    Private Function GibDRAkte() As Boolean
        Dim LiesAkte As Boolean
        Dim DRNr As New Funktionen.frmDRNr(True, True, mDRRegister)
        With DRNr
            .Go(New GoParams(MyBase.GoParams.ProgID, Nothing, MDITypes.Modal, Nothing, MyBase.GoParams.Icon))
            LiesAkte = .OK
            If LiesAkte Then
                ' The dialog returns number and year as one string, e.g. "12324" splits into mDRNr
                ' "123" and mJahr "24".
                mDRNr = Left(.DRNr, Len(.DRNr) - 2)
                mJahr = Right(.DRNr, 2)
                mDRRegister = .DRRegister
                ' A file is looked up only for a non-trivial number and for registers ordered
                ' below KASSENBUCH1; mAktenFehler receives the lookup result that LiesAkte checks
                ' later.
                If Len(mDRNr & mJahr) > 2 AndAlso mDRRegister < Enums.eSperren.KASSENBUCH1 Then
                    mAkte = Register.Akte(mDRRegister, mDRNr & mJahr, False, mAktenFehler, False)
                End If
                If Not mAkte Is Nothing Then
                    LiesAkte = (mAkte.AnzahlSchuldner > 0)
                End If
            End If
        End With
        DRNr.Schliessen()
        DRNr?.Dispose()
        DRNr = Nothing
        Return LiesAkte
    End Function
    ''' <summary>
    ''' Reads the optional "Akte" or "DRNR" argument; "Akte" wins when both are present. Returns
    ''' True only when a file with at least one debtor was found.
    ''' </summary>
    Private Function ExtractArgs() As Boolean
        Dim LiesAkte As Boolean
        Dim DRNr As String = String.Empty
        Dim Pos As Integer
        mDRNr = Nothing
        ' The year defaults to the last two characters of the current GV date until an argument
        ' supplies one.
        mJahr = Right(GVDatum, 2)
        If Not GoParams.Args Is Nothing Then
            With GoParams.Args
                If .ContainsKey("Akte") Then
                    mAkte = .Item("Akte")
                    If Not mAkte Is Nothing Then
                        ' Only a DR2 file provides a number and year here; other registers keep
                        ' the passed file but leave mDRNr Nothing.
                        If mAkte.Register = Enums.eSperren.DR2 Then
                            DRNr = mAkte.DRNr
                            mDRNr = Left(DRNr, Len(DRNr) - 2)
                            mJahr = Right(DRNr, 2)
                        End If
                    End If
                ElseIf .ContainsKey("DRNR") Then
                    DRNr = .Item("DRNR").ToString
                    ' DRNR must carry a debtor suffix, e.g. "12324-2" gives debtor 2, year "24"
                    ' and number "123"; without a "-" mDRNr stays Nothing and no file is loaded.
                    Pos = InStr(DRNr, "-")
                    If Pos > 0 Then
                        mSchuldnerNr = CInt(Mid(DRNr, Pos + 1))
                        DRNr = Left(DRNr, Pos - 1)
                        mJahr = Right(DRNr, 2)
                        mDRNr = Left(DRNr, Len(DRNr) - 2)
                    End If
                    If Len(mDRNr) > 0 AndAlso Len(mJahr) > 0 Then
                        mAkte = Register.Akte(Enums.eSperren.DR2, mDRNr & mJahr, False, Enums.AktenFehler.keinFehler, False)
                    End If
                End If
                ' Any missing or non-positive debtor index from the arguments falls back to the
                ' first debtor.
                If mSchuldnerNr <= 0 Then mSchuldnerNr = 1
            End With
        End If
        If Not mAkte Is Nothing Then
            LiesAkte = (mAkte.AnzahlSchuldner > 0)
        End If
        Return LiesAkte
    End Function
    ''' <summary>
    ''' Must run after a file is known: it reads printer options, registry defaults and the file's
    ''' parties, then opens the wizard modelessly through Assi.Go.
    ''' </summary>
    Private Sub InitAssi()
        With Options.EinstellungenNachrichten
            mDevName = .Drucker
            mSchacht = .Schacht
            mAnzahlDrucke = .AnzahlDrucke
        End With
        ' An empty configured printer name falls back to the system default printer, which may
        ' also adjust mSchacht.
        If Len(mDevName) = 0 Then
            mDevName = GetDefaultPrinter(mSchacht)
        End If
        mSplitterDistance = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Splitterdistance"))
        ' At least one copy is always printed, even if the options store 0.
        If mAnzahlDrucke < 1 Then mAnzahlDrucke = 1
        mDatum = GVDatum
        ' The end date of the posting defaults to 31 calendar days after the GV date, computed
        ' through Julian day numbers so month and year boundaries roll over correctly.
        mEndeDatum = Kalenderday(JulianDay(mDatum) + 31)
        mTerminEintragen = BoolOption(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Termineintragen")
        mZimmer = RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Zimmer")
        mRechtsnachteile = BoolOption(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Rechtsnachteile")
        mKuerzelGL = RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelGL")
        mKuerzelAG = RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelAG")
        mTextVerfuegung = RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Verfuegung")
        ' Fills mGlaeubiger and the debtor list; LiesAkte may drop mAkte again, so the caption
        ' below uses the null-conditional operator.
        If Not mAkte Is Nothing Then
            LiesAkte()
        End If

        Assi = New frmWSAssistent
        With Assi
            .Owner = Me
            .MinimumSize = New Size(900, 600)
            .RegistryName = "assÖffentliche Zustellung"
            .AnzahlSchritte = 2
            .Schritt(1) = "Einstellungen"
            .Schritt(2) = "Weitere Daten"
            .FormCaption = "Öffentliche Zustellung zu " & mAkte?.SchoenDRNr
            ' The preview command is registered once here; AssLoadPage enables it only on the
            ' second page.
            .AddCommand(assCtrls.btnVorschau, StandardText(Declarations.StringIDs.Preview), "Zeigt eine Vorschau an", True)
            .Go(New GoParams(New ProgItem(93115), GoParams.Args))
        End With
    End Sub
    ''' <summary>
    ''' Cancelling while Assi.Busy is set keeps the printer and file alive during AssReady or a
    ''' preview run.
    ''' </summary>
    Private Sub clsOeffentlicheZustellung_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS
        If Assi?.Busy Then
            Cancel = True
        Else
            mAkte = Nothing
            Assi?.Schliessen()
            Assi = Nothing
            mDrucker?.Dispose()
            mDrucker = Nothing
        End If
    End Sub

    Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        Dim slDrucker As String = String.Empty
        With Assi
            ' Preview needs both pages' values, so it becomes available only once the user reaches
            ' the second page.
            .ButtonEnabled(assCtrls.btnVorschau) = (Page = assCtrls.pgWeitereDaten)
            Select Case Page
                Case assCtrls.pgEinstellungen
                    Titel = "Treffen Sie Ihre Einstellungen"
                    ' Elemente is the number of controls on the page and equals the highest
                    ' control number, 5 here and 8 on the second page.
                    .Elemente = assCtrls.ctOptTyp
                    With .Data(assCtrls.ctGlaeubiger)
                        .TypeOfControl = Declarations.assControlType.eEditField
                        .Caption = mGlaeubiger
                    End With
                    .Data(assCtrls.ctStrich1).TypeOfControl = Declarations.assControlType.eLine
                    With .Data(assCtrls.ctSchuldner)
                        .TypeOfControl = Declarations.assControlType.eListBox
                        .Caption = "Schuldner?"
                        ' The list shows mSchuldner, and Result preselects the entry whose
                        ' one-based position equals mSchuldnerNr.
                        .Data = mSchuldner
                        .Result = mSchuldnerNr.ToString
                    End With
                    With .CreateWSPrinter(assCtrls.ctPrinter, mDevName, mSchacht, mAnzahlDrucke, mSplitterDistance)
                        .Hilfe = "Wählen Sie einen Drucker aus"
                    End With
                    ' Two option buttons whose result is 1 or 2, matching eOZTyp; mTyp preselects
                    ' the previous choice.
                    .CreateOptions(assCtrls.ctOptTyp, "Typ wählen", "&1. Ladung zur VA|&2. EAO", 2, mTyp)
                Case assCtrls.pgWeitereDaten
                    Titel = "Weitere Daten"
                    .Elemente = assCtrls.ctFreierText
                    With .CreateEditfield(assCtrls.ctDatum, "&Datum VAK/EAO", mDatum, Declarations.eEditfieldTypen.typDATUM, False, "Bitte ein Datum wählen", Nothing, 8, -1)
                        If Not mAkte Is Nothing Then .FirstControl = True
                    End With
                    With .CreateEditfield(assCtrls.ctEndeDatum, "&Ende-Datum Aushang", mEndeDatum, Declarations.eEditfieldTypen.typDATUM, False, "Bitte ein Datum wählen, an dem die ÖZU abgehängt werden soll (ggfls. als Erinnerung im Terminkalender)", Nothing, 8, -1)
                        .LeftDistance = 50
                        .SameLine = True
                    End With
                    .CreateCheckbox(assCtrls.ctTerminendeSpeichern, "Dieses Ende-Datum als Erinnerung im Terminkalender eintragen",
                                mTerminEintragen, "Erzeugt einen Eintrag im Kalender zum Ende-Datum")
                    With .CreateEditfield(assCtrls.ctZimmer, "Zimme&r / Raum", mZimmer, Declarations.eEditfieldTypen.typALLES, False, Nothing, Nothing, 30, 10)
                        .UseWidth = True
                    End With
                    .CreateCheckbox(assCtrls.ctchkRechtsnachteile, """Hinweis auf Rechtsnachteile"" im Dokument ankreuzen",
                        mRechtsnachteile, "Wenn angehakt, wird das Ankreuzfeld auf dem Protokoll angekreuzt.")
                    ' The Extensions string is built from the text database name and its first
                    ' index, so the field offers a lookup in the Nachrichtentexte table, as the F3
                    ' hint says.
                    .CreateEditfield(assCtrls.ctNachrGl, "Textkürzel &GL/GLV", mKuerzelGL,
                                        Declarations.eEditfieldTypen.typALLES, False, "Text, welcher an den GL/GLV gesendet werden soll",
                                        "F3 = Textdatenbank", 10, 10).Extensions = "@1" & Workshop.GVDaten.DBs.DBs.Texte.DBName & ":" & Workshop.GVDaten.DBs.DBs.Texte.Control.IndexNr(1) & ":Nachrichtentexte:0=" & 1
                    .CreateEditfield(assCtrls.ctNachrAG, "Textkürzel &AG", mKuerzelAG,
                                        Declarations.eEditfieldTypen.typALLES, False, "Text, welcher an das AG gesendet werden soll",
                                        "F3 = Textdatenbank", 10, 10).Extensions = "@1" & Workshop.GVDaten.DBs.DBs.Texte.DBName & ":" & Workshop.GVDaten.DBs.DBs.Texte.Control.IndexNr(1) & ":Nachrichtentexte:0=" & 1
                    With .Data(assCtrls.ctFreierText)
                        .TypeOfControl = Declarations.assControlType.eEditField
                        .Hilfe = "Ergänzende Verfügung / Bewilligungsbeschluss"
                        .UseHeight = True
                        .UseWidth = True
                        .Result = mTextVerfuegung
                    End With
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Copies control results back into the m-fields for one page; the preview command also calls
    ''' it for both pages so printing sees current values.
    ''' </summary>
    Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
        With Assi
            Select Case Page
                Case assCtrls.pgEinstellungen
                    ' The list result is the selected one-based position as text, the same form
                    ' AssLoadPage wrote into it.
                    mSchuldnerNr = IntVal(.Data(assCtrls.ctSchuldner).Result)
                    mDevName = .Data(assCtrls.ctPrinter).Druckername
                    mSchacht = .Data(assCtrls.ctPrinter).Schacht
                    mSplitterDistance = .Data(assCtrls.ctPrinter).SplitterDistance
                    ' The splitter position is stored as soon as the first page is saved, unlike
                    ' the other settings, which are persisted only in AssReady.
                    RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Splitterdistance", mSplitterDistance)
                    mTyp = CInt(.Data(assCtrls.ctOptTyp).Result)
                Case assCtrls.pgWeitereDaten
                    ' DateTo8 normalises the date fields into the eight-character form that
                    ' AssValidate checks by length.
                    mDatum = DateTo8(.Data(assCtrls.ctDatum).Result)
                    mEndeDatum = DateTo8(.Data(assCtrls.ctEndeDatum).Result)
                    ' Checkbox results are numeric text, and any non-zero value counts as checked.
                    mTerminEintragen = (IntVal(.Data(assCtrls.ctTerminendeSpeichern).Result) <> 0)
                    mZimmer = .Data(assCtrls.ctZimmer).Result
                    mRechtsnachteile = (IntVal(.Data(assCtrls.ctchkRechtsnachteile).Result) <> 0)
                    mKuerzelGL = .Data(assCtrls.ctNachrGl).Result
                    mKuerzelAG = .Data(assCtrls.ctNachrAG).Result
                    mTextVerfuegung = .Data(assCtrls.ctFreierText).Result
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Final step: persist settings, build the template variables, print for real, then record the
    ''' run in the file's history.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady
        ' Busy makes DisposeWS refuse to close while printing and saving run.
        Assi.Busy = True

        mDrucker?.Dispose()
        mDrucker = Nothing

        ' The splitter distance is absent here because AssSaveResults already stored it.
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Termineintragen", mTerminEintragen)
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Zimmer", mZimmer)
        BoolOption(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Rechtsnachteile") = mRechtsnachteile
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelGL", mKuerzelGL)
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelAG", mKuerzelAG)
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Verfuegung", mTextVerfuegung)

        FuelleVars()
        ' Reset explicitly because a preview run toggles the same flag, and history entries are
        ' only added when it is False.
        mPreView = False
        PrintProtokolle()
        PrintNachrichten()
        CreatePDF()
        ' PrintNachrichten has already written the file, so the second Schreiben below is what
        ' stores this "ÖZ" entry.
        mAkte?.History.Add("ÖZ", "öffentliche Zustellung erzeugt", WSStart.USERNAME)
        mAkte?.Schreiben()
        ' The reminder is created only when requested and when an end date exists.
        If mTerminEintragen AndAlso Len(mEndeDatum) > 0 Then
            ErstelleTermin(mAkte, mEndeDatum, Nothing, Nothing, Nothing, "ÖZ", "Öffentliche Zustellung abhängen")
        End If
        Assi.Busy = False
    End Sub
    Private Sub CreatePDF()

    End Sub
    ''' <summary>
    ''' Rebuilds CVars from scratch each time, so the keyed Add calls never meet a key left over
    ''' from an earlier run.
    ''' </summary>
    Private Sub FuelleVars()
        Dim Rubrum As String = String.Empty
        CVars = New Collection
        With CVars
            If Not mAkte Is Nothing Then
                ' AMTSGERICHT is added only when a court is found for the file's AGXJustizID,
                ' otherwise that variable is absent.
                With New clsGerAdressen
                    If Not .Gericht(mAkte.AGXJustizID) Is Nothing Then
                        CVars.Add(.Gericht(mAkte.AGXJustizID).Name1, "AMTSGERICHT")
                    End If
                End With
                ' The creditor rubrum is Name1, followed by " " and Name2 only when Name2 is not
                ' empty.
                Rubrum = mAkte.Glaeubiger.Name1
                If Len(mAkte.Glaeubiger.Name2) > 0 Then
                    Rubrum &= " " & mAkte.Glaeubiger.Name2
                End If
                .Add(Rubrum, "RUBRUMGL")
                ' Uses the debtor chosen on the first page; mSchuldnerNr was kept within
                ' 1..AnzahlSchuldner by LiesAkte.
                .Add(mAkte.Schuldner(mSchuldnerNr).Adr1Zeile, "RUBRUMSCH")
            End If
            .Add(DateTo8(GVDatum), "DATUM")
            ' Emits 1 for VAK or 2 for EAO.
            .Add(IntVal(mTyp), "VAK")
            .Add(mDatum, "DATUMOEFFZU")
            ' ANGEHEFTET is "1" whenever an end date exists; since validation demands an end date,
            ' a finished wizard always yields "1".
            If Len(mEndeDatum) > 0 Then
                .Add("1", "ANGEHEFTET")
            Else
                .Add("0", "ANGEHEFTET")
            End If
            .Add(mEndeDatum, "ENDEDATUM")
            .Add(mZimmer, "ZIMMER")
            ' ANGEHAKT and FREIERTEXT are added only when set, so the layout sees them as missing
            ' rather than as 0 or empty.
            If mRechtsnachteile Then
                .Add(1, "ANGEHAKT")
            End If
            If Len(mTextVerfuegung) > 0 Then
                .Add(mTextVerfuegung, "FREIERTEXT")
            End If
        End With
    End Sub
    ''' <summary>
    ''' Prints the protocol through a fresh Druck object that is disposed again before returning, so
    ''' PrintNachrichten starts with its own printer.
    ''' </summary>
    Private Sub PrintProtokolle()
        mDrucker?.Dispose()
        mDrucker = Nothing
        ' The Druck itself is created for one copy, while mAnzahlDrucke is passed to DruckeSeiten
        ' as the copy count.
        mDrucker = New Druck(Assi, Allgemein.DokumentName(mAkte?.PrintJobName(FRMCAPTION, True)), 1, mPreView, mDevName, mSchacht)
        If Not mDrucker Is Nothing Then
            ' The pages are also copied to PDF under the file's DocPath; mPreView decides between
            ' screen preview and real printing.
            Allgemein.DruckeSeiten(IDOEFFZU, mPreView, mDrucker, "ZU", mAkte, False, 0, Nothing, 0, False, False, Nothing, mAnzahlDrucke, False, mSchacht, Nothing, mAkte?.DocPath, Nothing, Druck.eCopyTypes.CopyToPDF, -1, False, False, Nothing, mDrucker.JobName)
            mDrucker.Print(mPreView)
        End If
        mDrucker?.Dispose()
        mDrucker = Nothing
    End Sub
    ''' <summary>
    ''' Prints up to two messages, the first to the creditor side for mKuerzelGL and the second to
    ''' the AG address for mKuerzelAG, each only when its abbreviation is set and resolves to
    ''' non-empty text.
    ''' </summary>
    Private Sub PrintNachrichten()
        Dim Nachricht As clsNachricht = Nothing
        Dim Text As String = String.Empty
        Dim KurzBezeichnung As String = String.Empty
        ' Without a file neither message is produced, but the printer fields are still reset at
        ' the end.
        If Not mAkte Is Nothing Then
            mDrucker?.Dispose()
            mDrucker = Nothing
            ' Each message gets its own Druck object, created and disposed around it.
            If Len(mKuerzelGL) > 0 Then
                mDrucker = New Druck(Assi, Allgemein.DokumentName(FRMCAPTION), mAnzahlDrucke, mPreView, mDevName, mSchacht)
                Text = DruckForm.GetTextFromDB(mKuerzelGL, mAkte, KurzBezeichnung)
                If Len(Text) > 0 Then
                    If Not mDrucker Is Nothing Then
                        Nachricht = New clsNachricht()
                        With Nachricht
                            ' A creditor with a representative receives the message through that
                            ' representative.
                            If mAkte.HatGlVertreter Then
                                .Adresse = mAkte.GlaeubigerVertreter
                            Else
                                .Adresse = mAkte.Glaeubiger
                            End If
                            .Akte = mAkte
                            .AnDenGlaeubiger = True
                            .AnzahlDrucke = 1
                            .Anrede = Anreden.StandardAnrede
                            .CopyType = Druck.eCopyTypes.CopyToPDF
                            .Datum = GVDatum
                            .DRNr = mAkte.DRNr
                            .Drucker = mDrucker
                            .DruckeKostenrechnung = False
                            .DruckeZahlungsHinweis = False
                            .Duplex = Druck.eDruckAttribute.None
                            .Gruss = Anreden.StandardGruss
                            .KostenVerbuchen = False
                            .Kuerzel = mKuerzelGL
                            .Text = Text
                            .Kurzbezeichnung = KurzBezeichnung
                            .Rubrum = mAkte.RubrumLang(False)
                            .Vorschau = mPreView
                            .ZustellArt = Enums.eNachrZU.eKeineZU
                            ' the history entry "N" is written below, not by DruckeNachricht as well
                            .InsertHistory = False
                        End With
                        DruckeNachricht(Nachricht)
                        ' In preview no history entry is written, so repeated previews leave the
                        ' file's history unchanged.
                        If Not mPreView Then
                            mAkte.History.Add("N", "", KurzBezeichnung)
                        End If
                    End If
                End If
                mDrucker?.Dispose()
                mDrucker = Nothing
            End If
            ' Only the creditor message is disposed here; when its text was empty no message
            ' exists and nothing needs disposing.
            If Nachricht Is Nothing Then

            Else
                Nachricht.Dispose()
            End If
            ' KurzBezeichnung and Text are cleared first so values from the creditor message
            ' cannot carry over into this one.
            If Len(mKuerzelAG) > 0 Then
                mDrucker = New Druck(Assi, Allgemein.DokumentName(FRMCAPTION), mAnzahlDrucke, mPreView, mDevName, mSchacht)
                KurzBezeichnung = Nothing
                Text = Nothing
                Text = DruckForm.GetTextFromDB(mKuerzelAG, mAkte, KurzBezeichnung)
                If Len(Text) > 0 Then
                    If Not mDrucker Is Nothing Then
                        Nachricht = New clsNachricht()
                        With Nachricht
                            .Adresse = Anwender.AG()
                            .Akte = mAkte
                            .AnDenGlaeubiger = False
                            .AnzahlDrucke = 1
                            .Anrede = Anreden.StandardAnrede
                            .CopyType = Druck.eCopyTypes.CopyToPDF
                            .Datum = GVDatum
                            .DRNr = mAkte.DRNr
                            .Drucker = mDrucker
                            .DruckeKostenrechnung = False
                            .DruckeZahlungsHinweis = False
                            .Duplex = Druck.eDruckAttribute.None
                            .Gruss = Anreden.StandardGruss
                            .KostenVerbuchen = False
                            .Kuerzel = mKuerzelAG
                            .Text = Text
                            .Kurzbezeichnung = KurzBezeichnung
                            .Rubrum = mAkte.RubrumLang(False)
                            .Vorschau = mPreView
                            .ZustellArt = Enums.eNachrZU.eKeineZU
                            ' the history entry "N" is written below, not by DruckeNachricht as well
                            .InsertHistory = False
                        End With
                        DruckeNachricht(Nachricht)
                        If Not mPreView Then
                            mAkte.History.Add("N", "", KurzBezeichnung)
                        End If
                    End If
                End If
            End If
        End If
        ' Writes the file so the "N" entries added above are stored; this also runs in preview,
        ' when none were added.
        mAkte?.Schreiben()
        mDrucker?.Dispose()
        mDrucker = Nothing
    End Sub
    ''' <summary>
    ''' Only the preview button on the second page is handled; it prints with mPreView set, so no
    ''' history entry, registry write or reminder is produced.
    ''' </summary>
    Private Sub Assi_AssCommand(Page As Integer, ID As Integer) Handles Assi.AssCommand
        Select Case Page
            Case assCtrls.pgWeitereDaten
                Select Case ID
                    Case assCtrls.btnVorschau
                        ' CreateTempResults runs before the results are read, and the two
                        ' AssSaveResults calls pick up what the user has entered so far on both
                        ' pages.
                        Assi.CreateTempResults()
                        Assi.Busy = True
                        mPreView = True
                        Assi_AssSaveResults(assCtrls.pgEinstellungen)
                        Assi_AssSaveResults(assCtrls.pgWeitereDaten)
                        FuelleVars()
                        PrintProtokolle()
                        PrintNachrichten()
                        ' Reset so a following AssReady prints for real; AssReady also resets it
                        ' itself.
                        mPreView = False
                        Assi.Busy = False
                End Select
        End Select

    End Sub

    ''' <summary>
    ''' Checks stop at the first failure, so ErrObjNr names exactly one control, the first one in
    ''' page order that is wrong.
    ''' </summary>
    Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        With Assi
            Select Case Page
                Case assCtrls.pgEinstellungen
                    If Len(.Data(assCtrls.ctPrinter).Druckername) = 0 Then
                        Cancel = True
                        Msg = "Sie müssen einen Drucker wählen"
                        ErrObjNr = assCtrls.ctPrinter
                        Exit Sub
                    End If
                Case assCtrls.pgWeitereDaten
                    ' A date counts as given only with at least eight characters, the length
                    ' DateTo8 produces for a full date.
                    If Len(.Data(assCtrls.ctDatum).Result) < 8 Then
                        Cancel = True
                        Msg = "Sie müssen ein Datum angeben"
                        ErrObjNr = assCtrls.ctDatum
                        Exit Sub
                    End If
                    If Len(.Data(assCtrls.ctEndeDatum).Result) < 8 Then
                        Cancel = True
                        Msg = "Sie müssen ein Ende-Datum angeben"
                        ErrObjNr = assCtrls.ctEndeDatum
                        Exit Sub
                    End If
                    If Len(.Data(assCtrls.ctZimmer).Result) = 0 Then
                        Cancel = True
                        Msg = "Sie müssen ein Zimmer oder einen Raum angeben"
                        ErrObjNr = assCtrls.ctZimmer
                        Exit Sub
                    End If
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Fills the creditor caption and the debtor list from mAkte; a file from another DR type is
    ''' rejected with a message and dropped.
    ''' </summary>
    Private Sub LiesAkte()
        Dim IX As Integer
        Dim Schuldner As clsSchuldner
        Dim NameSch As String = String.Empty
        If Not mAkte Is Nothing Then
            ' An AnderesDR result clears mAkte, and the checks below then skip all further
            ' reading.
            If mAktenFehler = Enums.AktenFehler.AnderesDR Then
                clsRtm.WSMsgBox("Diese Akte ist kein Zwangsvollstreckungsauftrag", "Fehler", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error)
                mAkte = Nothing
            End If
            If Not mAkte Is Nothing Then
                ' Any other error code keeps mAkte but leaves mGlaeubiger and mSchuldner unset.
                If mAktenFehler = Enums.AktenFehler.keinFehler Then
                    With mAkte
                        mGlaeubiger = "Gläubiger: " & .Glaeubiger.Name1
                        If Len(.Glaeubiger.Name2) > 0 Then
                            mGlaeubiger &= " " & .Glaeubiger.Name2
                        End If
                        mAnzahlSchuldner = .AnzahlSchuldner
                        mSchuldner = New List(Of String)
                        ' Debtors are read with one-based indexes, e.g. a file with 3 debtors
                        ' gives list entries 1..3 whose names are Name1 plus " " and Name2 when
                        ' present.
                        For IX = 1 To mAnzahlSchuldner
                            Schuldner = .Schuldner(IX)
                            NameSch = Schuldner.Name1
                            If Len(Schuldner.Name2) > 0 Then
                                NameSch &= " " & Schuldner.Name2
                            End If
                            mSchuldner.Add(NameSch)
                        Next
                        ' The list preselects the debtor index from the arguments, or the first
                        ' debtor when none or none within the list was supplied.
                        If mSchuldnerNr < 1 OrElse mSchuldnerNr > mAnzahlSchuldner Then mSchuldnerNr = 1
                    End With
                End If
            End If
        End If
    End Sub
End Class
