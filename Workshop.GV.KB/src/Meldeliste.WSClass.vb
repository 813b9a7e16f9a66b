' Builds a monthly list of turnover records in landscape format, with a portrait page of input-tax
' records after it, and then prints it, previews it or turns it into a PDF for sending. A two-step
' wizard (Assi) drives the whole flow. Go loads the saved settings and opens the wizard.
' AssValidate on page 1 works out the date range and loads the record sets through FindData.
' AssReady saves the settings and calls PrintList, then SendFile when the output is a PDF.
' PrintList runs a fixed order of calls: header, row loop, vertical lines, footer. These calls
' share the mutable layout state in mSpalten, mStartVerticalLines, mUebertrag and the total
' arrays, so they must run in that order. Page breaks inside the row loops call footer and header
' again, with mUebertrag set, so each page carries the running totals over to the next.
Imports Workshop.GVDaten
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsRtm

Public Class clsMeldelisteMwSt
    Inherits WSRtmNet.WSClass
    Implements iRecordChecker

    ''' <summary>
    ''' Control IDs are slot numbers within one wizard page and are not unique across the enum. Page
    ''' 1 fills slots 1 to 7 (ctInfo to ctBlanko), where the unnumbered members count up from
    ''' ctVersand = 2. Page 2 reuses slot 1 for its info label and slots 2 and 3 for ctPrinter and
    ''' ctMailAdresse. cmdVorschau is a command-button ID and is kept at 99, away from the slots.
    ''' </summary>
    Private Enum eAssCtrl
        pgEinstellungen = 1
        pgFertigStellen = 2

        cmdVorschau = 99

        ctInfo = 1
        ctVersand = 2
        ctKopieDrucken
        ctJahr
        ctMonat

        ctSignieren

        ctBlanko

        ctPrinter = 2
        ctMailAdresse = 3

    End Enum

    ''' <summary>
    ''' The values 1 to 3 follow the option order "&amp;1 E-Mail|&amp;2 EGVP|&amp;3 nur drucken" on
    ''' page 1 and are stored as an integer under "Versand". Go maps any stored value outside this
    ''' range back to optEMail.
    ''' </summary>
    Private Enum eVersand
        optEMail = 1
        optEGVP
        optNurDrucken
    End Enum

    Private Const FRMCAPTION As String = "Meldeliste für umsatzsteuerrelevante Leistungen"
    ''' <summary>
    ''' Vertical step between text lines. Each printed data row advances Zeile by 1 plus ZAB, which
    ''' is 3.5 units.
    ''' </summary>
    Private Const ZAB As Double = 2.5
    ''' <summary>
    ''' Number of turnover rows per landscape page. Record 42 is the first record on page 2.
    ''' </summary>
    Private Const MAXDATEN As Integer = 41
    Private Const MAXDATENVORSTEUER As Integer = 65

    ''' <summary>
    ''' Per-user settings key built from the program ID and the caption. Go reads it and AssReady
    ''' writes it back.
    ''' </summary>
    Private ReadOnly REGKEY As String = PROG_ID & "\" & FRMCAPTION

    Private mAlleMonate As String()
    Private mAnzahlDrucke As Integer
    Private mDevName As String
    Private mDocPath As String
    Private mDocFile As String
    Private mDrucker As WSRtmNet.Druck
    Private mDuplex As Boolean
    Private mEnde As String
    Private mIstNRW_NDS As Boolean
    Private mJahr As String
    Private mKopieDrucken As Boolean
    Private mMailAdresse As String
    Private mMonat As String
    Private mPreview As Boolean
    ''' <summary>
    ''' Index in mSpalten of the rightmost column border: 11 normally, 14 for NRW/Niedersachsen,
    ''' which add three columns. It also sets the size of mSummen and the default range of
    ''' PrintVerticalLines and PrintSummenZeile.
    ''' </summary>
    Private mRechterRand As Integer
    Private mRecSetUmsatzsteuer As WSRtmNet.clsWSRecordSet
    Private mRecSetVorsteuer As WSRtmNet.clsWSRecordSet
    Private mSchacht As Integer
    Private mSignieren As Boolean
    ''' <summary>
    ''' X positions of the column borders, filled in Go as 50 + 17 * index. That gives 50, 67, 84,
    ''' ..., 237 at index 11 and 288 at index 14.
    ''' </summary>
    Private ReadOnly mSpalten(14) As Double
    ''' <summary>
    ''' Running totals for the turnover page. General amounts sit at the index of their source field
    ''' (3, 4, 8, 9, 10). State-specific amounts sit at mRechterRand - 2 to mRechterRand.
    ''' PrintSummenZeile reads the same indexes.
    ''' </summary>
    Private mSummen() As Double
    ''' <summary>
    ''' Running totals for the input-tax page. Only indexes 5 and 6 are filled.
    ''' </summary>
    Private mSummenVorsteuer() As Double
    Private mSplitterDistance As Integer

    ''' <summary>
    ''' Range bounds for the record query, built in AssValidate. They are strings starting with year
    ''' and month.
    ''' </summary>
    Private mStart As String
    ''' <summary>
    ''' Top y of the current segment of vertical lines. The header methods reset it after each
    ''' horizontal rule, so PrintVerticalLines only draws below that rule.
    ''' </summary>
    Private mStartVerticalLines As Double
    ''' <summary>
    ''' True only while a page break is being printed. It makes the footer write "Übertrag" and skip
    ''' the evaluation box, and it makes the header repeat the running totals.
    ''' </summary>
    Private mUebertrag As Boolean
    ''' <summary>
    ''' mBlanko is set by the user on page 1, and FindData also sets it when no turnover records are
    ''' found for the month.
    ''' </summary>
    Private mVersand As eVersand, mBlanko As Boolean

    Private WithEvents Assi As WSRtmNet.frmWSAssistent

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Releases the record sets, the wizard and any printer object. The null-conditional calls
    ''' allow each of them to be Nothing already.
    ''' </summary>
    Private Sub clsMeldelisteMwSt_DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS

        mRecSetUmsatzsteuer?.Dispose()
        mRecSetVorsteuer?.Dispose()

        mRecSetUmsatzsteuer = Nothing
        mRecSetVorsteuer = Nothing
        Assi?.Dispose()
        Assi = Nothing
        mDrucker?.Dispose()
        mDrucker = Nothing
    End Sub

    ''' <summary>
    ''' Loads the stored settings, sets up the column layout and opens the wizard. It returns OK
    ''' straight away; the actual output is produced later in the wizard event handlers.
    ''' </summary>
    Public Overrides Function Go(ByVal GoParams As WSRtmNet.GoParams) As System.Windows.Forms.DialogResult

        Dim i As Integer

        MyBase.Go(GoParams)

        ' NRW and Niedersachsen both get three extra columns, so the right border moves from index
        ' 11 to 14.
        mIstNRW_NDS = Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.NRW Or Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.NIEDERSACHSEN
        mRechterRand = 11
        If mIstNRW_NDS Then mRechterRand += 3

        Allgemein.GibMonatsArray(mAlleMonate)
        mDevName = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
        mSchacht = IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
        mAnzahlDrucke = IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke"))
        mDuplex = IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex")) <> 0
        mKopieDrucken = IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Kopie")) <> 0
        mMailAdresse = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "EMailAdresse")
        i = IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Versand"))
        mSignieren = IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Signieren")) <> 0
        mSplitterDistance = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance"))
        ' When no printer name is stored, the default printer is used with one copy and no duplex,
        ' and the stored count and duplex flag are ignored.
        If Len(mDevName) = 0 Then
            mDevName = GetDefaultPrinter(mSchacht)
            mAnzahlDrucke = 1
            mDuplex = False
        End If

        ' Guards against stored values outside 1 to 3, which would make the CType below produce an
        ' undefined eVersand.
        If i < eVersand.optEMail Or i > eVersand.optNurDrucken Then
            mVersand = eVersand.optEMail
        Else
            mVersand = CType(i, eVersand)
        End If

        ' The year is taken from the last four characters of DA8 and the month from characters 4
        ' and 5. The month stays a two-digit string and becomes the preselected value of the month
        ' combobox.
        mJahr = Right(DA8, 4)
        mMonat = Mid(DA8, 4, 2)

        ' Equally spaced borders 17 units apart, starting at 50, for all 15 entries whatever
        ' mRechterRand is.
        mSpalten(0) = 50
        For i = 1 To mSpalten.Count - 1
            mSpalten(i) = mSpalten(i - 1) + 17
        Next

        InitAssi()

        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' Opens at most one wizard with this caption. If one is already open, it is brought to the
    ''' front instead.
    ''' </summary>
    Private Sub InitAssi()

        Dim pForm As Form = Nothing

        If WSAllgemeinCode.GibForm(pForm, "frmWSAssistent", FRMCAPTION) Then
            WSSetFocus(pForm)
            pForm = Nothing
        Else
            Assi = New WSRtmNet.frmWSAssistent
            With Assi
                .RegistryName = "assMeldelisteMwSt"

                .FormCaption = FRMCAPTION
                .AutoTitleWidth = True
                .SymbolSize = WsRtmNet.wsIcons.eIconSizes.SMALL
                .Symbol = WsRtmNet.wsIcons.eIcons.BROWSER_NEXT

                ' The step numbers 1 and 2 are the Page values that AssLoadPage, AssSaveResults
                ' and AssValidate switch on.
                .AnzahlSchritte = 2
                .Schritt(1) = "Einstellungen"
                .Schritt(2) = "Fertigstellen"

                .MinimumSize = New Size(900, 600)

                ' Preview command. AssLoadPage enables it only on page 2, because the records and
                ' the printer choice exist only after page 1 has been validated.
                .AddCommand(eAssCtrl.cmdVorschau, clsRtm.StandardText(WSRtmNet.Declarations.StringIDs.Preview), "Erzeugt eine Vorschau der Meldeliste", True, False, Nothing, Nothing, 0, False)

                .Go(GoParams)
            End With
        End If


    End Sub

    ''' <summary>
    ''' Rebuilds a page's controls every time the page is shown, using the current field values as
    ''' defaults. Values read back in AssSaveResults or AssValidate therefore show up again when the
    ''' user goes back.
    ''' </summary>
    Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage

        Dim pZahl As Integer
        Dim pZahlVor As Integer

        With Assi
            .ButtonEnabled(eAssCtrl.cmdVorschau) = (Page = 2)
            Select Case Page
                Case 1
                    .MainTitle = "Einstellungen"
                    Titel = "Treffen Sie Ihre Einstellungen"

                    ' Seven slots, ctInfo through ctBlanko, matching the enum numbering.
                    .Elemente = 7

                    With .Data(eAssCtrl.ctInfo)
                        .TypeOfControl = WsRtmNet.Declarations.assControlType.eLabel
                        .Caption = "Wenn Sie die Meldeliste per E-Mail oder EGVP" & vbNewLine & "versenden möchten, können Sie eine Kopie der" & vbNewLine & "Liste für Ihre Unterlagen anfertigen, in dem" & vbNewLine & "Sie die Checkbox anhaken."
                        .IconID = WsRtmNet.wsIcons.eIcons.INFORMATION
                    End With
                    .CreateOptions(eAssCtrl.ctVersand, "Versand per", "&1 = per E-Mail|&2 = per EGVP|&3 = nur drucken", 3, mVersand, vbNewLine)
                    .CreateCheckbox(eAssCtrl.ctKopieDrucken, "&Kopie drucken", mKopieDrucken, "Möchten Sie eine Kopie der Meldeliste drucken?", Nothing)
                    .CreateEditfield(eAssCtrl.ctJahr, "&Jahr/Monat", mJahr, WsRtmNet.Declarations.eEditfieldTypen.typZIFFERN, True, "Welches Jahr (JJJJ)", vbNewLine, 4, -1)

                    ' The month combobox is set up by hand. SameLine puts it next to the year
                    ' field, and Result preselects mMonat from the list in mAlleMonate.
                    With .Data(eAssCtrl.ctMonat)
                        .TypeOfControl = WsRtmNet.Declarations.assControlType.eComboBox
                        .Hilfe = vbNewLine
                        .Caption = Nothing
                        .SameLine = True
                        .Data = mAlleMonate
                        .Result = mMonat
                    End With
                    .CreateCheckbox(eAssCtrl.ctSignieren, "S&ignieren", mSignieren, "Soll die Meldeliste signiert werden?", Nothing)
                    .CreateCheckbox(eAssCtrl.ctBlanko, "&Blanko-Druck", mBlanko, "Sollen Blanko-Listen gedruckt werden?", Nothing)

                Case 2
                    .MainTitle = "Fertigstellen"

                    ' Three slots. The printer and address controls take slots 2 and 3. A control
                    ' that is not wanted gets type eNothing, so no control from an earlier visit
                    ' stays on the page.
                    .Elemente = 3

                    ' These counts come from the last FindData call. With no record set, for
                    ' example in blank mode, the count shows as 0.
                    If mRecSetUmsatzsteuer IsNot Nothing Then
                        pZahl = mRecSetUmsatzsteuer?.Count
                    Else
                        pZahl = 0
                    End If
                    If mRecSetVorsteuer IsNot Nothing Then
                        pZahlVor = mRecSetVorsteuer?.Count
                    Else
                        pZahlVor = 0
                    End If

                    With .Data(eAssCtrl.ctInfo)
                        .TypeOfControl = WsRtmNet.Declarations.assControlType.eLabel
                        .IconID = WsRtmNet.wsIcons.eIcons.INFORMATION
                        ' Right(100 + month, 2) pads the month to two digits; month 3 gives 103
                        ' and then "03".
                        .Caption = "Es wurden " & pZahl.ToString & " passende Umsätze und " & vbNewLine & "und " & pZahlVor.ToString & " Vorsteuerdatensätze" & vbNewLine &
                        "für den Zeitraum " & mJahr & "/" & Right(100 + mMonat.ToInteger(), 2) & " gefunden."
                    End With

                    ' The printer picker appears only when paper is produced: print-only mode, or
                    ' a copy printed next to the e-mail or EGVP sending.
                    If mVersand = eVersand.optNurDrucken Or mKopieDrucken Then
                        .CreateWSPrinter(eAssCtrl.ctPrinter, mDevName, mSchacht, mAnzahlDrucke, True, mDuplex, False, False, Nothing, vbCr, mSplitterDistance)
                    Else
                        .Data(eAssCtrl.ctPrinter).TypeOfControl = WsRtmNet.Declarations.assControlType.eNothing
                    End If

                    ' A single edit field serves both sending modes. It is labelled Safe-ID for
                    ' EGVP and E-Mail otherwise, and both values are kept in mMailAdresse.
                    If mVersand = eVersand.optEGVP Or mVersand = eVersand.optEMail Then
                        .CreateEditfield(eAssCtrl.ctMailAdresse, If(mVersand = eVersand.optEGVP, "S&afe-ID", "E-Mail"), mMailAdresse, "Geben Sie die Adresse des Empfängers an.", "Safe-ID oder E-Mail-Adresse", -1, -1)
                    Else
                        .Data(eAssCtrl.ctMailAdresse).TypeOfControl = WsRtmNet.Declarations.assControlType.eNothing
                    End If

            End Select
        End With

    End Sub

    ''' <summary>
    ''' Runs after the last page. It saves the settings and then produces the final output. The
    ''' printer settings are saved under the same condition that showed the printer picker, because
    ''' only then were they read back from page 2.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady

        If mKopieDrucken Or mVersand = eVersand.optNurDrucken Then
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke", mAnzahlDrucke)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex", mDuplex)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance", mSplitterDistance)
        End If
        If mVersand <> eVersand.optNurDrucken Then
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "EMailAdresse", mMailAdresse)
        End If
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Versand", CInt(mVersand))
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Signieren", mSignieren)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Kopie", mKopieDrucken)

        ' With mPreview False, PrintList sends the output to the real printer or creates the PDF,
        ' depending on mVersand.
        mPreview = False
        PrintList()
        ' For e-mail and EGVP, PrintList leaves the PDF path in mDocFile. The file is sent only if
        ' it really exists on disk.
        If mVersand <> eVersand.optNurDrucken Then
            If clsRtm.Exist(mDocFile) Then
                SendFile()
            Else
                clsRtm.WSMsgBox("Es wurde keine PDF-Datei erzeugt.", "Hinweis", WsRtmNet.Declarations.WSMsgBoxButtons.OKOnly, WsRtmNet.Declarations.TDStandardIcon.Information, Nothing)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies the entered values into the fields. Page 2 controls are read only under the same
    ''' conditions that AssLoadPage used to create them, so a slot set to eNothing is never read.
    ''' </summary>
    Private Sub Assi_AssSaveResults(ByVal Page As Integer) Handles Assi.AssSaveResults

        With Assi
            Select Case Page
                Case 1

                    ' The option result is assigned directly to the enum. This relies on the
                    ' option indexes 1 to 3 matching eVersand.
                    mVersand = .Data(eAssCtrl.ctVersand).Result
                    mJahr = .Data(eAssCtrl.ctJahr).Result
                    mMonat = .Data(eAssCtrl.ctMonat).Result
                    mSignieren = IntVal(.Data(eAssCtrl.ctSignieren).Result) <> 0
                    mBlanko = IntVal(.Data(eAssCtrl.ctBlanko).Result) <> 0

                    mKopieDrucken = IntVal(.Data(eAssCtrl.ctKopieDrucken).Result) <> 0

                Case 2
                    If mKopieDrucken Or mVersand = eVersand.optNurDrucken Then
                        mDevName = .Data(eAssCtrl.ctPrinter).Druckername
                        mSchacht = IntVal(.Data(eAssCtrl.ctPrinter).Schacht)
                        mAnzahlDrucke = .Data(eAssCtrl.ctPrinter).AnzahlDrucke
                        mSplitterDistance = .Data(eAssCtrl.ctPrinter).SplitterDistance
                    End If

                    If mVersand <> eVersand.optNurDrucken Then
                        mMailAdresse = .Data(eAssCtrl.ctMailAdresse).Result
                    End If


            End Select
        End With

    End Sub

    ''' <summary>
    ''' Page 1 validation derives the query range and loads the records, so page 2 can show the
    ''' record counts.
    ''' </summary>
    Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate

        With Assi
            Select Case Page
                Case 1

                    ' Makes the Data(...).Result values reflect the current input before
                    ' AssSaveResults has run for this page.
                    .CreateTempResults()

                    mVersand = .Data(eAssCtrl.ctVersand).Result
                    mJahr = .Data(eAssCtrl.ctJahr).Result
                    mMonat = .Data(eAssCtrl.ctMonat).Result

                    ' For month "3", Right(103, 2) gives "03", so mStart is the year plus "03".
                    ' mEnde then appends the number of days in that month (31) and LastChar, and
                    ' mStart finally gets "01" appended.
                    mStart = mJahr & Right(100 + CInt(mMonat), 2)
                    mEnde = mStart & DaysInMonth(IntVal(mMonat), IntVal(mJahr)) & LastChar
                    mStart = mStart & "01"
                    mSignieren = IntVal(.Data(eAssCtrl.ctSignieren).Result) <> 0
                    mBlanko = IntVal(.Data(eAssCtrl.ctBlanko).Result) <> 0

                    ' Cancel takes the result of FindData. The message is tied to the year field
                    ' so that the wizard can point to it.
                    Cancel = FindData()
                    If Cancel Then
                        Msg = "Es wurden keine Daten für den Zeitraum gefunden."
                        ErrObjNr = eAssCtrl.ctJahr
                    End If

            End Select
        End With

    End Sub

    ''' <summary>
    ''' In non-blank mode, loads the turnover records between mStart and mEnde and passes Me, which
    ''' implements iRecordChecker through Okay. An empty turnover result turns on mBlanko and sets
    ''' the return value back to False, so the wizard moves on and blank forms are printed.
    ''' </summary>
    Private Function FindData() As Boolean

        If Not mBlanko Then
            ' Wait cursor around the two range queries.
            WSStart.ChangeMouse(True)
            ' The previous record set is disposed before it is replaced, because validation can
            ' run many times.
            mRecSetUmsatzsteuer?.Dispose()
            mRecSetUmsatzsteuer = GVDaten.DBs.DBs.Umsatzsteuer.Records.GetRange(1, mStart, mEnde, Me)

            If mRecSetUmsatzsteuer IsNot Nothing Then
                FindData = mRecSetUmsatzsteuer.Count = 0
            End If
            ' Input-tax records are loaded only when FindData is still False: when turnover
            ' records were found, or when the turnover query returned Nothing.
            If Not FindData Then
                mRecSetVorsteuer?.Dispose()
                mRecSetVorsteuer = GVDaten.DBs.DBs.Vorsteuer.Records.GetRange(1, mStart, mEnde, Me)
            End If
            WSStart.ChangeMouse(False)
            If FindData Then
                mBlanko = True
                FindData = False
            End If
        End If

    End Function

    ''' <summary>
    ''' Record filter for this class. Field 1 must be exactly 8 characters long, its first four
    ''' characters must equal mJahr, and characters 5 and 6 must equal the month as integers, so
    ''' "03" matches an mMonat of "3". A Nothing record fails.
    ''' </summary>
    Public Function Okay(ByVal R As WSRtmNet.clsWSRecord) As Boolean Implements WSRtmNet.iRecordChecker.Okay

        Dim pVal As String

        If R IsNot Nothing Then
            pVal = R.Fields(1)
            Okay = Len(pVal) = 8
            If Okay Then
                Okay = Left(pVal, 4) = mJahr
                If Okay Then Okay = IntVal(Mid(pVal, 5, 2)) = IntVal(mMonat)
            End If
        End If

    End Function

    ''' <summary>
    ''' Prints one row per input-tax record and advances Zeile by reference, so the caller continues
    ''' below the last row.
    ''' </summary>
    Private Sub DoTheLoopVorsteuer(ByRef Zeile As Double)

        Dim pZahl As Integer
        Dim pAnzahl As Integer
        Dim pUmbruch As Boolean
        Dim pVal As Double

        ' Blank mode prints 65 empty ruled rows across borders 0 to 7, which is one full portrait
        ' page (65 × 3.5 = 227.5 units), so no page break is needed.
        If mBlanko Then
            pAnzahl = 65
            For pZahl = 1 To pAnzahl
                Zeile += 1
                mDrucker.LinieMM(Zeile, mSpalten(0), Zeile, mSpalten(7), 10)
                Zeile += ZAB
            Next
        Else

            If mRecSetVorsteuer IsNot Nothing Then

                With mRecSetVorsteuer
                    pAnzahl = .Count
                    For pZahl = 1 To pAnzahl
                        ' Paging works as in DoTheLoop, but with MAXDATENVORSTEUER = 65 rows
                        ' per portrait page, so record 66 starts page 2.
                        pUmbruch = (pZahl Mod MAXDATENVORSTEUER) = 1 AndAlso pZahl > 1
                        If pUmbruch Then
                            mUebertrag = True

                            PrintFooterVorsteuer(Zeile)
                            mDrucker.AddPage(WSRtmNet.Druck.ePageOrientation.Portrait)
                            PrintHeaderVorsteuer(Zeile)

                            mUebertrag = False
                        End If

                        ' Field 2 starts at border 0. Border 1 is never drawn on this page, so
                        ' field 2 has the space of two columns. Field 3 goes in column 2 and field
                        ' 4, converted by DateTo8, in column 3.
                        mDrucker.mm(Zeile, mSpalten(0) + 1, .Record(pZahl, False, False).Fields(2), 6, Druck.eWSDruckKonstantenVB6.wsNormal)
                        mDrucker.mm(Zeile, mSpalten(2) + 1, .Record(pZahl, False, False).Fields(3), 6, Druck.eWSDruckKonstantenVB6.wsNormal)
                        mDrucker.mm(Zeile, mSpalten(3) + 1, DateTo8(.Record(pZahl, False, False).Fields(4)), 6, Druck.eWSDruckKonstantenVB6.wsNormal)

                        ' Each amount is rounded to Curr_Digits before it is added, so the printed
                        ' total equals the sum of the printed values. The amount is right-aligned
                        ' one unit left of the next border.
                        pVal = Runden(Curr_Digits, WSVal(.Record(pZahl, False, False).Fields(5)), Nothing)
                        mSummenVorsteuer(5) += pVal
                        Runden(Curr_Digits, mSummen(5), Nothing)
                        mDrucker.mm(Zeile, mSpalten(5) - 1, WSStr(pVal, 2, False, False), 6, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                        pVal = Runden(Curr_Digits, WSVal(.Record(pZahl, False, False).Fields(6)), Nothing)
                        mSummenVorsteuer(6) += pVal
                        Runden(Curr_Digits, mSummen(6), Nothing)
                        mDrucker.mm(Zeile, mSpalten(6) - 1, WSStr(pVal, 2, False, False), 6, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                        ' Field 7 is right-aligned against border 7, which is the right edge of
                        ' the table.
                        mDrucker.mm(Zeile, mSpalten(7) - 1, .Record(pZahl, False, False).Fields(7), 6, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        ' The rule is drawn one unit below the text, then ZAB more gives the start
                        ' of the next row.
                        Zeile += 1
                        mDrucker.LinieMM(Zeile, mSpalten(0), Zeile, mSpalten(7), 10)

                        Zeile += ZAB

                    Next
                End With
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prints one row per turnover record on the landscape page. It keeps the totals in mSummen and
    ''' starts new pages as needed. Zeile is passed by reference.
    ''' </summary>
    Private Sub DoTheLoop(ByRef Zeile As Double)

        Dim pZahl As Integer
        Dim pAnzahl As Integer
        Dim pUmbruch As Boolean
        Dim pVal As Double

        ' Blank mode prints 31 empty ruled rows across the full width, including the state columns
        ' when present.
        If mBlanko Then
            pAnzahl = 31
            For pZahl = 1 To pAnzahl
                Zeile += 1
                mDrucker.LinieMM(Zeile, mSpalten(0), Zeile, mSpalten(mRechterRand), 10)
                Zeile += ZAB
            Next
        Else

            If mRecSetUmsatzsteuer IsNot Nothing Then

                With mRecSetUmsatzsteuer
                    pAnzahl = .Count
                    For pZahl = 1 To pAnzahl
                        ' A break happens before records 42, 83 and so on. At that point mSummen
                        ' already holds records 1 to 41, so the carry-over row equals the totals
                        ' so far. The footer closes the old page before AddPage, and the header on
                        ' the new page repeats the totals.
                        pUmbruch = (pZahl Mod MAXDATEN) = 1 AndAlso pZahl > 1
                        If pUmbruch Then
                            mUebertrag = True

                            PrintFooter(Zeile)
                            mDrucker.AddPage(WSRtmNet.Druck.ePageOrientation.Landscape)
                            PrintHeader(Zeile)

                            mUebertrag = False
                        End If

                        ' Field 2 goes in column 0, left-aligned one unit right of the border.
                        mDrucker.mm(Zeile, mSpalten(0) + 1, .Record(pZahl, False, False).Fields(2), 6, Druck.eWSDruckKonstantenVB6.wsNormal)

                        ' Fields 3 and 4 are amounts for columns 1 and 2. They are right-aligned
                        ' against borders 2 and 3, and their totals are stored at indexes 3 and 4.
                        pVal = Runden(Curr_Digits, WSVal(.Record(pZahl, False, False).Fields(3)), Nothing)
                        mSummen(3) += pVal
                        Runden(Curr_Digits, mSummen(3), Nothing)
                        mDrucker.mm(Zeile, mSpalten(2) - 1, WSStr(pVal, 2, False, False), 6, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                        pVal = Runden(Curr_Digits, WSVal(.Record(pZahl, False, False).Fields(4)), Nothing)
                        mSummen(4) += pVal
                        Runden(Curr_Digits, mSummen(4), Nothing)
                        mDrucker.mm(Zeile, mSpalten(3) - 1, WSStr(pVal, 2, False, False), 6, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                        ' Fields 5, 6 and 7 are text in columns 3, 4 and 5.
                        mDrucker.mm(Zeile, mSpalten(3) + 1, .Record(pZahl, False, False).Fields(5), 6, Druck.eWSDruckKonstantenVB6.wsNormal)
                        mDrucker.mm(Zeile, mSpalten(4) + 1, .Record(pZahl, False, False).Fields(6), 6, Druck.eWSDruckKonstantenVB6.wsNormal)
                        mDrucker.mm(Zeile, mSpalten(5) + 1, .Record(pZahl, False, False).Fields(7), 6, Druck.eWSDruckKonstantenVB6.wsNormal)

                        ' Fields 8, 9 and 10 are amounts in columns 6, 7 and 8, right-aligned
                        ' against borders 7, 8 and 9, with totals at the same index as the field.
                        pVal = Runden(Curr_Digits, WSVal(.Record(pZahl, False, False).Fields(8)), Nothing)
                        mSummen(8) += pVal
                        Runden(Curr_Digits, mSummen(8), Nothing)
                        mDrucker.mm(Zeile, mSpalten(7) - 1, WSStr(pVal, 2, False, False), 6, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                        pVal = Runden(Curr_Digits, WSVal(.Record(pZahl, False, False).Fields(9)), Nothing)
                        mSummen(9) += pVal
                        Runden(Curr_Digits, mSummen(9), Nothing)
                        mDrucker.mm(Zeile, mSpalten(8) - 1, WSStr(pVal, 2, False, False), 6, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                        pVal = Runden(Curr_Digits, WSVal(.Record(pZahl, False, False).Fields(10)), Nothing)
                        mSummen(10) += pVal
                        Runden(Curr_Digits, mSummen(10), Nothing)
                        mDrucker.mm(Zeile, mSpalten(9) - 1, WSStr(pVal, 2, False, False), 6, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                        ' Field 11 is text in column 9. Field 12 in column 10 is given a width of
                        ' 237 - 220 - 2 = 15 units through mmExt.
                        mDrucker.mm(Zeile, mSpalten(9) + 1, .Record(pZahl, False, False).Fields(11), 6, Druck.eWSDruckKonstantenVB6.wsNormal)
                        mDrucker.mmExt(Zeile, mSpalten(10) + 1, .Record(pZahl, False, False).Fields(12), 6, Druck.eWSDruckKonstantenVB6.wsNormal, 0, mSpalten(11) - mSpalten(10) - 2)

                        ' The state-specific columns 11 to 13 exist only when mIstNRW_NDS is set,
                        ' which makes mRechterRand 14.
                        If mIstNRW_NDS Then
                            Select Case Allgemein.Schalter.Bundesland
                                ' Niedersachsen: fields 13, 14 and 15 go in columns 11, 12 and 13,
                                ' right-aligned against borders 12, 13 and 14, with totals at
                                ' indexes 12, 13 and 14.
                                Case WSRtmNet.Declarations.eBundeslaender.NIEDERSACHSEN
                                    pVal = Runden(Curr_Digits, WSVal(.Record(pZahl, False, False).Fields(13)), Nothing)
                                    mSummen(mRechterRand - 2) += pVal
                                    Runden(Curr_Digits, mSummen(mRechterRand - 2), Nothing)
                                    mDrucker.mm(Zeile, mSpalten(12) - 1, WSStr(pVal, 2, False, False), 6, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                                    pVal = Runden(Curr_Digits, WSVal(.Record(pZahl, False, False).Fields(14)), Nothing)
                                    mSummen(mRechterRand - 1) += pVal
                                    Runden(Curr_Digits, mSummen(mRechterRand - 1), Nothing)
                                    mDrucker.mm(Zeile, mSpalten(13) - 1, WSStr(pVal, 2, False, False), 6, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                                    pVal = Runden(Curr_Digits, WSVal(.Record(pZahl, False, False).Fields(15)), Nothing)
                                    mSummen(mRechterRand) += pVal
                                    Runden(Curr_Digits, mSummen(mRechterRand), Nothing)
                                    mDrucker.mm(Zeile, mSpalten(mRechterRand) - 1, WSStr(pVal, 2, False, False), 6, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                                ' NRW: field 16 is text in column 11. Fields 17 and 18 are amounts
                                ' in columns 12 and 13 with totals at 13 and 14. Index 12 stays 0,
                                ' and PrintSummenZeile skips it for NRW.
                                Case WSRtmNet.Declarations.eBundeslaender.NRW
                                    mDrucker.mm(Zeile, mSpalten(11) + 1, .Record(pZahl, False, False).Fields(16), 6, Druck.eWSDruckKonstantenVB6.wsNormal)

                                    pVal = Runden(Curr_Digits, WSVal(.Record(pZahl, False, False).Fields(17)), Nothing)
                                    mSummen(mRechterRand - 1) += pVal
                                    Runden(Curr_Digits, mSummen(mRechterRand - 1), Nothing)
                                    mDrucker.mm(Zeile, mSpalten(13) - 1, WSStr(pVal, 2, False, False), 6, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                                    pVal = Runden(Curr_Digits, WSVal(.Record(pZahl, False, False).Fields(18)), Nothing)
                                    mSummen(mRechterRand) += pVal
                                    Runden(Curr_Digits, mSummen(mRechterRand), Nothing)
                                    mDrucker.mm(Zeile, mSpalten(mRechterRand) - 1, WSStr(pVal, 2, False, False), 6, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            End Select

                        End If

                        Zeile += 1
                        mDrucker.LinieMM(Zeile, mSpalten(0), Zeile, mSpalten(mRechterRand), 10)

                        Zeile += ZAB

                    Next
                End With
            End If
        End If

    End Sub

    ''' <summary>
    ''' Preview button. It refreshes the temporary results, prints with mPreview True and resets the
    ''' flag, so AssReady later produces real output.
    ''' </summary>
    Private Sub Assi_CommandClick(ByVal sender As Object, ByVal e As WsRtmNet.WSCommandClickEventArgs) Handles Assi.CommandClick

        If e.ID = eAssCtrl.cmdVorschau Then
            Assi.CreateTempResults()
            mPreview = True
            PrintList()
            mPreview = False
        End If

    End Sub

    ''' <summary>
    ''' Renders the whole document: turnover page(s), optional input-tax page(s), then preview,
    ''' print or PDF. It runs once per preview and once for the final output.
    ''' </summary>
    Private Sub PrintList()

        ' The totals restart for every run. mSummen gets an upper bound of mRechterRand + 1 (12 or
        ' 15), which covers all indexes written by DoTheLoop.
        WSErase(mSummen)
        WSErase(mSummenVorsteuer)
        ReDim mSummen(mRechterRand + 1)
        ReDim mSummenVorsteuer(6)

        ' The output folder is App_DataDir\Dok\, then the last two digits of mJahr, then
        ' Kassenbücher.
        mDocPath = MakePath(WSStart.App_DataDir, "Dok", Mid(mJahr, 3, 2), "Kassenbücher")

        ' A real device is used for print-only mode and for preview. Otherwise the device named
        ' "PDF" with tray 1 is used, so that PrintToPDF can produce the file to send.
        If mVersand = eVersand.optNurDrucken Or mPreview Then
            mDrucker = New WSRtmNet.Druck(Assi, "Meldeliste Umsatzsteuer " & mJahr & mMonat, mAnzahlDrucke, mPreview, mDocPath, Application.ProductName, Allgemein.Anwender.NameKurz, mDevName, mSchacht, Drawing.Printing.PaperKind.A4, WSRtmNet.Druck.ePageOrientation.Landscape, If(mDuplex, Drawing.Printing.Duplex.Vertical, Drawing.Printing.Duplex.Simplex), False)
        Else
            mDrucker = New WSRtmNet.Druck(Assi, "Meldeliste Umsatzsteuer " & mJahr & mMonat, mAnzahlDrucke, mPreview, mDocPath, Application.ProductName, Allgemein.Anwender.NameKurz, "PDF", 1, Drawing.Printing.PaperKind.A4, WSRtmNet.Druck.ePageOrientation.Landscape, If(mDuplex, Drawing.Printing.Duplex.Vertical, Drawing.Printing.Duplex.Simplex), False)
        End If

        Dim Zeile As Double
        Dim pVorsteuerLeer As Boolean

        With mDrucker
            ' When a paper copy is wanted next to sending, the printer object gets CopyToPrinter.
            If mKopieDrucken AndAlso mVersand <> eVersand.optNurDrucken Then
                .Copytype = WSRtmNet.Druck.eCopyTypes.CopyToPrinter
            End If
            ' The order matters. PrintHeader resets Zeile and mStartVerticalLines, DoTheLoop moves
            ' Zeile past the last row, the vertical lines run from the header down to one unit
            ' below it, and the footer writes the totals.
            PrintHeader(Zeile)
            DoTheLoop(Zeile)
            PrintVerticalLines(Zeile + 1)
            PrintFooter(Zeile)

            ' pVorsteuerLeer is True when there is at least one input-tax record. The portrait
            ' page is then added, and it is also added in blank mode.
            If mRecSetVorsteuer IsNot Nothing Then
                pVorsteuerLeer = mRecSetVorsteuer?.Count > 0
            End If
            If pVorsteuerLeer OrElse mBlanko Then
                .AddPage(WSRtmNet.Druck.ePageOrientation.Portrait)
                PrintHeaderVorsteuer(Zeile)
                DoTheLoopVorsteuer(Zeile)
                ' Draws only border 0 and borders 2 to 7. Leaving border 1 out makes columns 0 to
                ' 2 one cell for the business number.
                PrintVerticalLines(Zeile + 1, 0, 0)
                PrintVerticalLines(Zeile + 1, 2, 7)
                PrintFooterVorsteuer(Zeile)
            End If
            ' Preview shows the document on screen, print-only prints it, and every other mode
            ' writes the PDF and stores its path for SendFile.
            If mPreview Then
                .Print(mPreview, -1)
            Else
                If mVersand = eVersand.optNurDrucken Then
                    .Print(-1)
                Else
                    .PrintToPDF(mDocPath, False)
                    mDocFile = .DocFile
                End If
            End If

        End With

        ' The printer object lives only for one PrintList run. The helper methods check mDrucker
        ' for Nothing for this reason.
        mDrucker?.Dispose()
        mDrucker = Nothing

    End Sub

    ''' <summary>
    ''' Centre x between two column borders. For example, GibMitte(0, 1) = 50 + 17 / 2 = 58.5 and
    ''' GibMitte(5, 11) = 135 + (237 - 135) / 2 = 186.
    ''' </summary>
    Private Function GibMitte(ByVal SpLinks As Integer, ByVal SpRechts As Integer) As Double
        Return mSpalten(SpLinks) + (mSpalten(SpRechts) - mSpalten(SpLinks)) / 2
    End Function

    ''' <summary>
    ''' Draws vertical lines from mStartVerticalLines down to BisZeile. The given range is used only
    ''' when both bounds are 0 or more. Otherwise, including when only VonSpalte is given, the full
    ''' range from 0 to mRechterRand is drawn.
    ''' </summary>
    Private Sub PrintVerticalLines(ByVal BisZeile As Double, Optional ByVal VonSpalte As Integer = -1, Optional ByVal BisSpalte As Integer = -1)

        Dim pZahl As Integer
        Dim pBis As Integer
        Dim pVon As Integer

        If mDrucker IsNot Nothing Then
            If VonSpalte >= 0 AndAlso Not BisSpalte < 0 Then
                pVon = VonSpalte
                pBis = BisSpalte
            Else
                pVon = 0
                pBis = mRechterRand
            End If

            For pZahl = pVon To pBis
                mDrucker.LinieMM(mStartVerticalLines, mSpalten(pZahl), BisZeile, mSpalten(pZahl), 10)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Adds the "Übertrag" label when a page break is being printed. The loop over 3 and 4 with
    ''' offset 2 prints totals 5 and 6 against borders 5 and 6, the same positions
    ''' DoTheLoopVorsteuer uses for those amounts.
    ''' </summary>
    Private Sub PrintSummenZeileVorsteuer(ByRef Zeile As Double)

        Dim pZahl As Integer
        Dim pZeige As Boolean
        Dim pDif As Integer

        If mDrucker IsNot Nothing Then

            With mDrucker

                If mUebertrag Then
                    .mm(Zeile, GibMitte(0, 2), "Übertrag", 6, Druck.eWSDruckKonstantenVB6.wsZentriert Or Druck.eWSDruckKonstantenVB6.wsFett)
                End If
                pDif = 2
                For pZahl = 3 To 4
                    pZeige = True
                    Select Case pZahl
                        Case 3, 4
                            pZeige = True
                        Case Else
                            pZeige = False
                    End Select
                    If pZeige Then .mm(Zeile, mSpalten(pZahl + pDif) - 1, WSStr(mSummenVorsteuer(pZahl + pDif), 2, False, False), Druck.eWSDruckKonstantenVB6.wsRechtsbuendig Or Druck.eWSDruckKonstantenVB6.wsFett)
                Next
            End With
        End If

    End Sub

    ''' <summary>
    ''' Maps the loop index to border pZahl + 1 and total index pZahl + pDif. For example, 1 prints
    ''' total 3 at border 2, and 6, 7 and 8 print totals 8, 9 and 10 at borders 7, 8 and 9. For 11
    ''' to 13 with state columns, pDif drops to 1, so totals 12, 13 and 14 land at borders 12, 13
    ''' and 14, and NRW skips 11 because its column 11 is text. Without state columns the loop ends
    ''' at 11, which is hidden.
    ''' </summary>
    Private Sub PrintSummenZeile(ByRef Zeile As Double)

        Dim pZahl As Integer
        Dim pZeige As Boolean
        Dim pDif As Integer

        If mDrucker IsNot Nothing Then

            With mDrucker

                If mUebertrag Then
                    .mm(Zeile, GibMitte(0, 1), "Übertrag", 6, Druck.eWSDruckKonstantenVB6.wsZentriert Or Druck.eWSDruckKonstantenVB6.wsFett)
                End If
                pDif = 2
                For pZahl = 1 To mRechterRand
                    pZeige = True
                    Select Case pZahl
                        Case 1, 2, 6, 7, 8
                            pZeige = True
                        Case 11, 12, 13
                            If mIstNRW_NDS Then
                                pDif = 1
                                If Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.NRW AndAlso pZahl = 11 Then pZeige = False
                            Else
                                pZeige = False
                            End If
                        Case Else
                            pZeige = False
                    End Select
                    If pZeige Then .mm(Zeile, mSpalten(pZahl + 1) - 1, WSStr(mSummen(pZahl + pDif), 2, False, False), Druck.eWSDruckKonstantenVB6.wsRechtsbuendig Or Druck.eWSDruckKonstantenVB6.wsFett)
                Next
            End With
        End If

    End Sub

    ''' <summary>
    ''' Zeile is passed by value, so the footer rows do not move the caller's position.
    ''' </summary>
    Private Sub PrintFooterVorsteuer(ByVal Zeile As Double)

        'Summen Zeile
        If mDrucker IsNot Nothing Then
            With mDrucker
                ' The label is centred over columns 0 to 2, the same cell the business number
                ' uses.
                .mm(Zeile, GibMitte(0, 2), If(mUebertrag, "Übertrag", "Summe"), 6, Druck.eWSDruckKonstantenVB6.wsZentriert Or Druck.eWSDruckKonstantenVB6.wsFett)
                PrintSummenZeileVorsteuer(Zeile)

                'Prlinie
                Zeile += 1
                .LinieMM(Zeile, mSpalten(0), Zeile, mSpalten(7), 10)

                PrintVerticalLines(Zeile, 0, 0)
                PrintVerticalLines(Zeile, 2, 7)

            End With
            Allgemein.CopyRightDruck(mDrucker, False, 0, Nothing, False, 13)
        End If

    End Sub

    ''' <summary>
    ''' Writes the totals row. Only on the final page it adds the evaluation box below. Zeile is
    ''' passed by value.
    ''' </summary>
    Private Sub PrintFooter(ByVal Zeile As Double)

        'Summen Zeile
        If mDrucker IsNot Nothing Then
            With mDrucker
                .mm(Zeile, GibMitte(0, 1), If(mUebertrag, "Übertrag", "Summe"), 6, Druck.eWSDruckKonstantenVB6.wsZentriert Or Druck.eWSDruckKonstantenVB6.wsFett)
                PrintSummenZeile(Zeile)

                'Prlinie
                Zeile += 1
                .LinieMM(Zeile, mSpalten(0), Zeile, mSpalten(mRechterRand), 10)

                ' The evaluation box appears only in the final footer, never at a page break. It
                ' spans borders 0 to 3 with three column headings and three labelled rows, each
                ' separated by a rule.
                If Not mUebertrag Then
                    Zeile += ZAB
                    .mm(Zeile, GibMitte(0, 1), "Auswertung", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                    .mm(Zeile, GibMitte(1, 2), "Nettoumsatz", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                    .mm(Zeile, GibMitte(2, 3), "Umsatzsteuer", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                    ' Niedersachsen adds a Bruttoumsatz box over columns mRechterRand - 3 to
                    ' mRechterRand - 2. Zeile is moved down for its rule and moved back, so the
                    ' following rows stay aligned with the main box.
                    If Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.NIEDERSACHSEN Then
                        .mm(Zeile, GibMitte(mRechterRand - 3, mRechterRand - 2), "Bruttoumsatz", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                        Zeile += 1
                        .LinieMM(Zeile, mSpalten(mRechterRand - 3), Zeile, mSpalten(mRechterRand - 2), 10)
                        PrintVerticalLines(Zeile, mRechterRand - 3, mRechterRand - 2)
                        Zeile -= 1
                    End If
                    Zeile += 1
                    .LinieMM(Zeile, mSpalten(0), Zeile, mSpalten(3), 10)
                    Zeile += ZAB
                    .mm(Zeile, GibMitte(0, 1), "eigene", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                    Zeile += ZAB
                    .mm(Zeile, GibMitte(0, 1), "Steuerschuld", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                    Zeile += 1
                    .LinieMM(Zeile, mSpalten(0), Zeile, mSpalten(3), 10)
                    If Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.NIEDERSACHSEN Then
                        .LinieMM(Zeile, mSpalten(mRechterRand - 3), Zeile, mSpalten(mRechterRand - 2), 10)
                        PrintVerticalLines(Zeile, mRechterRand - 3, mRechterRand - 2)
                    End If
                    Zeile += ZAB
                    .mm(Zeile, GibMitte(0, 1), "Leistung", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                    Zeile += ZAB
                    .mm(Zeile, GibMitte(0, 1), "EU-Ausland", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                    Zeile += 1
                    .LinieMM(Zeile, mSpalten(0), Zeile, mSpalten(3), 10)
                    Zeile += ZAB
                    .mm(Zeile, GibMitte(0, 1), "Leistung", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                    Zeile += ZAB
                    .mm(Zeile, GibMitte(0, 1), "Drittland", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                    Zeile += 1
                    .LinieMM(Zeile, mSpalten(0), Zeile, mSpalten(3), 10)
                    PrintVerticalLines(Zeile, 0, 3)
                Else
                    ' In a page-break footer, the vertical lines close all columns down to the
                    ' totals rule.
                    PrintVerticalLines(Zeile, 0, mRechterRand)
                End If
                Allgemein.CopyRightDruck(mDrucker, True, 0, Nothing, False, 13)
            End With
        End If

    End Sub

    ''' <summary>
    ''' Starts the portrait input-tax page at y = 15. It sets mStartVerticalLines so that later
    ''' vertical lines begin below the title block.
    ''' </summary>
    Private Sub PrintHeaderVorsteuer(ByRef Zeile As Double)

        Zeile = 15
        Dim pStart As Double = mSpalten(0)

        If mDrucker IsNot Nothing Then
            With mDrucker
                .mm(Zeile, pStart, "Meldung Vorsteuer", 12, Druck.eWSDruckKonstantenVB6.wsNormal)
                Zeile += 5
                .mm(Zeile, pStart, "Gerichtsvollzieher " & Allgemein.Anwender.Dienstbezeichnung & " " & Allgemein.Anwender.Name, 8)
                Zeile += 3
                .mm(Zeile, pStart, "Monat/Jahr: " & clsCommon.MonthName(CInt(mMonat), False) & "/" & mJahr)
                Zeile += ZAB
                mStartVerticalLines = Zeile
                ' Niedersachsen only: a rule and the heading "Nur <state>" over columns 5 to 7,
                ' with their borders drawn down through the heading block.
                If Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.NIEDERSACHSEN Then
                    .LinieMM(Zeile, mSpalten(5), Zeile, mSpalten(7), False, Drawing2D.DashStyle.Solid, 10)
                    Zeile += 2
                    .mm(Zeile, GibMitte(5, 7), "Nur " & Allgemein.LandName(Allgemein.Schalter.Bundesland, False), 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                    PrintVerticalLines(Zeile + 7, 5, 5)
                    PrintVerticalLines(Zeile + 7, 7, 7)
                    mStartVerticalLines += 3.5
                    PrintVerticalLines(Zeile + 7, 6, 6)
                    Zeile += 1
                    mStartVerticalLines = Zeile
                End If
                .LinieMM(Zeile, pStart, Zeile, mSpalten(7), 10)

                Zeile += ZAB
                ' The column headings are stacked in lines of ZAB spacing, each centred over its
                ' column pair. Columns 0 to 2 form the business-number cell.
                .mm(Zeile, GibMitte(5, 6), "Bruttobetrag", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                Zeile += ZAB
                .mm(Zeile, GibMitte(5, 6), "der Eingangs-", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                Zeile += ZAB
                .mm(Zeile, GibMitte(3, 4), "Datum der", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(5, 6), "leistung", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(6, 7), "Steuersatz", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                Zeile += ZAB
                .mm(Zeile, GibMitte(0, 2), "Geschäfts-", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(2, 3), "Rechnungsnr.", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(3, 4), "Auftragnehmer-", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(4, 5), "Betrag des", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(5, 6), "mit Vorsteuer-", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(6, 7), "Eingangs-", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                Zeile += ZAB
                .mm(Zeile, GibMitte(0, 2), "nummer GV", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(2, 3), "Auftragnehmer", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(3, 4), "rechnung", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(4, 5), "Vorsteuerabzugs", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(5, 6), "abzug", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(6, 7), "leistung in %", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                Zeile += 1
                .LinieMM(Zeile, pStart, Zeile, mSpalten(7), 10)
                PrintVerticalLines(Zeile, 0, 0)
                PrintVerticalLines(Zeile, 2, 7)
                Zeile += ZAB
                ' On a continuation page the running totals are repeated under the headings before
                ' the data rows continue.
                If mUebertrag Then
                    Zeile += ZAB
                    PrintSummenZeileVorsteuer(Zeile)
                    Zeile += 1
                    .LinieMM(Zeile, mSpalten(0), Zeile, mSpalten(7), 10)
                End If
                PrintVerticalLines(Zeile, 0, 0)
                PrintVerticalLines(Zeile, 2, 7)
                Zeile += ZAB

            End With
        End If

    End Sub

    ''' <summary>
    ''' Starts the landscape turnover page at y = 15 and writes the title lines. It then draws the
    ''' heading block in horizontal bands; each band resets mStartVerticalLines so that only the
    ''' borders meant for that band are drawn.
    ''' </summary>
    Private Sub PrintHeader(ByRef Zeile As Double)

        Zeile = 15
        Dim pStart As Double = mSpalten(0)

        If mDrucker IsNot Nothing Then
            With mDrucker
                .mm(Zeile, pStart, "Meldeliste für umsatzsteuerrelevante Leistungen der Gerichtsvollzieher (Inland, EU-Ausland, Drittland)", 12, Druck.eWSDruckKonstantenVB6.wsNormal)
                Zeile += 5
                .mm(Zeile, pStart, "Amtsgericht (Stammdienststelle): " & Allgemein.Anwender.AG(Nothing).Name1, 8, Druck.eWSDruckKonstantenVB6.wsNormal)
                Zeile += 3
                .mm(Zeile, pStart, "Gerichtsvollzieher " & Allgemein.Anwender.Dienstbezeichnung & " " & Allgemein.Anwender.Name, 8)
                Zeile += 3
                .mm(Zeile, pStart, "Monat/Jahr: " & clsCommon.MonthName(CInt(mMonat), False) & "/" & mJahr)
                mStartVerticalLines = Zeile
                ' For NRW and Niedersachsen, a captioned group heading over the last three
                ' columns, with the group's outer borders 11 and mRechterRand.
                If mIstNRW_NDS Then
                    .LinieMM(Zeile, mSpalten(mRechterRand - 3), Zeile, mSpalten(mRechterRand), False, Drawing2D.DashStyle.Solid, 10)
                    Zeile += 2
                    .mm(Zeile, GibMitte(mRechterRand - 3, mRechterRand), "Zusatzspalten nur " & Allgemein.LandName(Allgemein.Schalter.Bundesland, False), 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                    PrintVerticalLines(Zeile + 7, 11, 11)
                    PrintVerticalLines(Zeile + 7, mRechterRand, mRechterRand)
                End If
                ' Border 11 is drawn through the top band for every state. It starts one unit
                ' below the title line.
                mStartVerticalLines += 1
                PrintVerticalLines(Zeile + 7, 11, 11)
                Zeile += 1
                mStartVerticalLines = Zeile
                .LinieMM(Zeile, pStart, Zeile, mSpalten(mRechterRand), 10)

                Zeile += ZAB
                .mm(Zeile, GibMitte(2, 3), "Steuerschuld", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(3, 5), "Steuerschuld des", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                Zeile += ZAB
                .mm(Zeile, GibMitte(2, 3), "d. Gerichts", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(3, 5), "Leistungsempfängers", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                ' The group headings span columns 3 to 5 and 5 to 11. The band therefore draws
                ' only borders 0 to 3 and 5, leaving out the borders inside these groups.
                .mm(Zeile, GibMitte(5, 11), "Berichtigung", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                If Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.NRW Then .mm(Zeile, GibMitte(11, 14), "Summe Eingang", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                Zeile += 1
                .LinieMM(Zeile, mSpalten(0), Zeile, mSpalten(mRechterRand), 10)
                PrintVerticalLines(Zeile, 0, 3)
                PrintVerticalLines(Zeile, 5, 5)
                mStartVerticalLines = Zeile

                Zeile += ZAB
                .mm(Zeile, GibMitte(4, 5), "USt-ID des", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(8, 9), "Differenz", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(3, 4), "Land des", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                Zeile += ZAB
                .mm(Zeile, GibMitte(3, 4), "Leistungs-", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(4, 5), "Leistungs-", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(8, 9), "ursprünglicher", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                Zeile += ZAB
                .mm(Zeile, GibMitte(0, 1), "(ursprüngliche)", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(1, 2), "(ursprünglicher)", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(2, 3), "abzuführende", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(3, 4), "empfängers", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(4, 5), "empfängers", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(7, 8), "abzuführende", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(8, 9), "abzüglich", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(9, 10), "zu", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                If Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.NRW Then .mm(Zeile, GibMitte(mRechterRand - 2, mRechterRand - 1), "umsatzsteuer-", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                Zeile += ZAB
                .mm(Zeile, GibMitte(0, 1), "Rechnungsnr.", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(1, 2), "Nettoumsatz", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(2, 3), "Umsatzsteuer", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(3, 4), "EU-Ausland", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(4, 5), "(zwingend bei", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(5, 6), "Rechnungsnr.", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(6, 7), "Nettoumsatz", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(7, 8), "Umsatzsteuer", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(8, 9), "Nettoumsatz", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(9, 10), "berichtigender", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                If Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.NIEDERSACHSEN Then
                    .mm(Zeile, GibMitte(mRechterRand - 1, mRechterRand), "Differenz Sp.", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                ElseIf Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.NRW Then
                    .mm(Zeile, GibMitte(mRechterRand - 2, mRechterRand - 1), "pflichtiges", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                End If
                Zeile += ZAB
                .mm(Zeile, GibMitte(1, 2), "in EUR", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(2, 3), "in EUR", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(3, 4), "Drittland", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(4, 5), "EU-Ausland)", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(5, 6), "neu", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(6, 7), "neu", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(7, 8), "neu", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(8, 9), "neu", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(9, 10), "Meldezeitraum", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, GibMitte(10, 11), "Grund", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                If Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.NIEDERSACHSEN Then
                    .mm(Zeile, GibMitte(mRechterRand - 3, mRechterRand - 2), "Summe Sp. 2+3", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                    .mm(Zeile, GibMitte(mRechterRand - 2, mRechterRand - 1), "Summe Sp. 7+8", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                    .mm(Zeile, GibMitte(mRechterRand - 1, mRechterRand), "Sp. 13 - Sp. 12", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                ElseIf Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.NRW Then
                    .mm(Zeile, GibMitte(mRechterRand - 3, mRechterRand - 2), "Meldung am", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                    .mm(Zeile, GibMitte(mRechterRand - 2, mRechterRand - 1), "Entgelt", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                    .mm(Zeile, GibMitte(mRechterRand - 1, mRechterRand), "Umsatzsteuer", 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                End If
                Zeile += 1
                .LinieMM(Zeile, mSpalten(0), Zeile, mSpalten(mRechterRand), 10)
                Zeile += ZAB
                ' Numbers each column, from 1 up to mRechterRand (11 or 14 numbers), centred
                ' between its borders.
                For i As Integer = 0 To mRechterRand - 1
                    .mm(Zeile, GibMitte(i, i + 1), CStr(i + 1), 6, Druck.eWSDruckKonstantenVB6.wsZentriert)
                Next
                Zeile += 1
                .LinieMM(Zeile, mSpalten(0), Zeile, mSpalten(mRechterRand), 10)
                ' On a continuation page the carried totals are printed in a row of their own
                ' under the column numbers.
                If mUebertrag Then
                    Zeile += ZAB
                    PrintSummenZeile(Zeile)
                    Zeile += 1
                    .LinieMM(Zeile, mSpalten(0), Zeile, mSpalten(mRechterRand), 10)
                End If
                PrintVerticalLines(Zeile, 0, mRechterRand)
                Zeile += ZAB
            End With
        End If

    End Sub

    ''' <summary>
    ''' Signs the PDF if that was chosen and mails it to mMailAdresse. For EGVP this field holds the
    ''' Safe-ID.
    ''' </summary>
    Private Sub SendFile()

        If mSignieren Then
            ' A result greater than 0 from SignThis counts as a failure. The user is told, and
            ' mSignieren is cleared so that the message text below leaves out "signierte".
            If Allgemein.SignThis(mDocFile, Nothing, False, Nothing) > 0 Then
                clsRtm.WSMsgBox("Das Signieren hat nicht funktioniert.", "Hinweis", WsRtmNet.Declarations.WSMsgBoxButtons.OKOnly, WsRtmNet.Declarations.TDStandardIcon.Information, "Signieren fehlgeschlagen")
                mSignieren = False
            End If
        End If

        Dim pText As String

        ' The message body is built from the standard greeting and the user's title and name.
        pText = "Hiermit übersende ich Ihnen die " & If(mSignieren, "signierte ", Nothing) & "Meldeliste für umsatzsteuerrelevante Leistungen." & vbNewLine & vbNewLine &
        Allgemein.Anreden.StandardGruss & vbNewLine & vbNewLine &
        Allgemein.Anwender.Dienstbezeichnung & " " & Allgemein.Anwender.Name

        SendMail(mMailAdresse, pText, "Empfänger", FRMCAPTION, mDocFile)

    End Sub

End Class
