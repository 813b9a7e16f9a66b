' Runs a wizard that answers an inquiry from a prosecutor's office or court by listing the
' enforcement files that hold a named debtor, or by sending a short letter saying no cases are
' pending. Go passes the call arguments to ExtractArgs, and InitAssi then loads the saved options
' from the current-user registry and opens the wizard. The wizard's events carry control values to
' and from the shared option fields. AssReady writes the options back and runs DruckeAnfrage,
' which first prints the attachment pages through DruckeAnlagen and then the cover letter.
' CreateEGVP then bundles the PDF files those two steps recorded, and SchreibeStatistik may count
' the inquiry. The running page counter mSeite and the debtor cursor mLetzterSchuldner are shared
' between the print routines, so their call order matters.
Imports System.Drawing.Printing
Imports Workshop.GVDaten
Imports Workshop.WSRtmNet

Public Class clsPrintAnfrageStA
    Inherits WSClass

    ''' <summary>
    ''' Limit for the estimated bottom of an attachment block in combined layout. DruckeAnlagen
    ''' starts a new page before a block whose measured end exceeds 250, in the same units as the
    ''' Zeile positions passed to the Druck calls.
    ''' </summary>
    Private Const MAXZEILE As Integer = 250

    ''' <summary>
    ''' Registry subkey under PROG_ID. InitAssi reads every saved option from it under
    ''' HKEY_CURRENT_USER, and AssReady writes them back.
    ''' </summary>
    Private ReadOnly mRegkey As String = clsCommon.PROG_ID & "\AnfrageStaatsanwalt"
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses of the Assi_ event methods bind to the wizard
    ''' that InitAssi creates.
    ''' </summary>
    WithEvents Assi As frmWSAssistent
    ''' <summary>
    ''' Holds 1 for printing or 2 for EGVP. It decides whether page 3 shows a printer control or a
    ''' SafeID field, and whether PDFs are produced and sent.
    ''' </summary>
    Private mAusgabeTyp As eAusgabe
    ''' <summary>
    ''' This flag and the Boolean flags after it up to mErlDat mirror the wizard checkboxes.
    ''' PrintAnfrageDetail reads them to decide which rows each attachment block contains.
    ''' </summary>
    Private mTag As Boolean
    ''' <summary>
    ''' Number of copies. SavePrintResults raises it to at least 1, and the cover letter and the
    ''' combined attachment print use it.
    ''' </summary>
    Private mAnzahl As Integer
    Private mArt As Boolean
    Private mGLV As Boolean
    Private mDritt As Boolean
    Private mSchV As Boolean
    Private mTitel As Boolean
    Private m758 As Boolean
    Private mHaft As Boolean
    Private mWeitereAZ As Boolean
    Private mVerfahrensNummerDrucken As Boolean
    Private mAktFord As Boolean
    Private mEingFord As Boolean
    ''' <summary>
    ''' Payment option index from page 2. A value of 1 prints only the sum and count of payments, 2
    ''' prints each payment, and any other value prints no payment rows.
    ''' </summary>
    Private mZahl As Integer
    Private mVermerk As Boolean
    Private mErl As Boolean
    Private mErlDat As Boolean
    Private mDruckerName As String
    Private mSchacht As Integer
    Private mDuplex As Boolean
    ''' <summary>
    ''' When set, each file gets its own attachment page and the attachment Druck is created with
    ''' one copy. When clear, the blocks run on and the Druck uses mAnzahl copies.
    ''' </summary>
    Private mSeparat As Boolean
    ''' <summary>
    ''' Set to True by InitAssi at every start rather than loaded from the registry. AssReady calls
    ''' SchreibeStatistik only when this is set and no preview is running.
    ''' </summary>
    Private mStatistik As Boolean
    Private mFetteLinien As Boolean
    ''' <summary>
    ''' Text abbreviation entered on page 2. AssValidate looks it up with GibText. When the lookup
    ''' yields mNachrichtenText, that text replaces the default supplement in the letter.
    ''' </summary>
    Private mKuerzel As String
    ''' <summary>
    ''' Persisted under the registry value "UnterschriftDrucken" and passed to the letter as
    ''' KeineUnterSchrift.
    ''' </summary>
    Private mKeineUnterschrift As Boolean
    ''' <summary>
    ''' Set from the KEINEVERFAHREN argument. It reduces the wizard to a single finishing page and
    ''' makes DruckeAnfrage print only the no-pending-cases letter, with no attachments.
    ''' </summary>
    Private mKeineVerfahrenAnhaengig As Boolean
    Private mNachrichtenText As String
    ''' <summary>
    ''' True only while AssCommand runs the preview. DruckeAnfrage passes it to every Druck and
    ''' letter, and CreateEGVP and the statistics step do nothing while it is set.
    ''' </summary>
    Private mPreview As Boolean
    ''' <summary>
    ''' Letter text used in no-case mode. InitPrintPage fills it from a template, and
    ''' SavePrintResults overwrites it with the edited field content.
    ''' </summary>
    Private mTextKeinVerfahren As String
    Private mText As String
    Private mVon As String
    Private mBis As String
    Private mSchuldnerName As String
    ''' <summary>
    ''' Recipient address built from the EMPFAENGER argument. It is the letter's address and the
    ''' "Empfänger" line in each attachment header.
    ''' </summary>
    Private mAdr As Adresse
    ''' <summary>
    ''' File keys taken from the TOPRINT argument. Each loop over it starts at index 1 and passes
    ''' the entry to Allgemein.Register.Akte.
    ''' </summary>
    Private mToPrint() As String
    ''' <summary>
    ''' Runs parallel to mToPrint. The entry at index i is the debtor number inside file
    ''' mToPrint(i), which DruckeAnlagen uses to choose the debtor address for that block.
    ''' </summary>
    Private mSchNummern() As String
    ''' <summary>
    ''' Element count of mToPrint, index 0 included. DruckeAnfrage therefore loops to mAnzahlAkten -
    ''' 1, which is the array's upper bound.
    ''' </summary>
    Private mAnzahlAkten As Integer
    ''' <summary>
    ''' Attachment page counter. DruckeAnlagen and MakeNewPage advance it, and the cover letter then
    ''' states it as the number of enclosed pages.
    ''' </summary>
    Private mSeite As Integer
    ''' <summary>
    ''' Register passed to every Akte lookup. InitAssi always sets it to DR2.
    ''' </summary>
    Private mRegister As Enums.eSperren
    ''' <summary>
    ''' PDF paths recorded by DruckeAnlagen (attachments) and DruckeAnfrage (letter) in EGVP mode.
    ''' CreateEGVP attaches them.
    ''' </summary>
    Private mFileAnlage As String
    Private mFileNachricht As String
    Private ReadOnly mSplitterDistance As Integer
    ''' <summary>
    ''' Cursor into the debtors of the current file. CheckSchuldner resumes after it, and
    ''' DruckeAnlagen sets it directly from mSchNummern.
    ''' </summary>
    Private mLetzterSchuldner As Integer
    Private ReadOnly mNurPDF As Boolean
    ''' <summary>
    ''' EGVP address of the recipient. It is loaded from the registry only when the saved output
    ''' type is EGVP, and otherwise stays empty until entered on the last page.
    ''' </summary>
    Private mSafeID As String
    ''' <summary>
    ''' Display name of the recipient. It is shown next to the SafeID field and passed to
    ''' CreateEGVPNachricht, and defaults to "Staatsanwaltschaft".
    ''' </summary>
    Private mEmpfaenger As String

    ''' <summary>
    ''' The wizard opens only when ExtractArgs accepts the arguments. The method returns OK in both
    ''' cases, so the caller cannot tell whether anything was shown.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        MyBase.Go(GoParams)

        If ExtractArgs() Then
            Call InitAssi()
        End If

        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' Returns True only when TOPRINT yields a bound array and, if SCHNUMMERN is given, that array
    ''' is bound too. A missing SCHNUMMERN leaves the result as TOPRINT decided it. For example,
    ''' TOPRINT "A|B" gives {"A","B"} and mAnzahlAkten 2.
    ''' </summary>
    Private Function ExtractArgs() As Boolean
        Dim Ok As Boolean

        If GoParams.Args IsNot Nothing Then
            With GoParams.Args
                If CheckDictItem(GoParams.Args, "KEINEVERFAHREN") Then
                    mKeineVerfahrenAnhaengig = CBool(.Item("KEINEVERFAHREN"))
                End If

                If CheckDictItem(GoParams.Args, "VONDATUM") Then
                    mVon = .Item("VONDATUM").ToString
                End If

                If CheckDictItem(GoParams.Args, "BISDATUM") Then
                    mBis = .Item("BISDATUM").ToString
                End If

                If CheckDictItem(GoParams.Args, "TOPRINT") Then
                    mToPrint = Split(.Item("TOPRINT").ToString, "|")
                    Ok = clsRtm.IsBound(mToPrint)
                End If

                If Ok Then
                    If CheckDictItem(GoParams.Args, "SCHNUMMERN") Then
                        mSchNummern = Split(.Item("SCHNUMMERN").ToString, "|")
                        Ok = clsRtm.IsBound(mSchNummern)
                    End If
                End If

                If CheckDictItem(GoParams.Args, "SCHULDNERNAME") Then
                    mSchuldnerName = .Item("SCHULDNERNAME").ToString
                End If

                If CheckDictItem(GoParams.Args, "EMPFAENGER") Then
                    ' EMPFAENGER is read as pipe-separated fields in the order Name1, Name2,
                    ' Strasse, PLZ, Az, so at least five fields are indexed.
                    Dim adr() As String = Split(.Item("EMPFAENGER").ToString, "|")

                    If clsRtm.IsBound(adr) Then
                        mAdr = New Adresse
                        With mAdr
                            .Name1 = adr(0)
                            .Name2 = adr(1)
                            .Strasse = adr(2)
                            .PLZ = adr(3)
                            .Az = adr(4)

                            ' The display name joins Name1 and a non-empty Name2 with one space.
                            mEmpfaenger = .Name1
                            If Len(.Name2) > 0 Then
                                mEmpfaenger &= " " & .Name2
                            End If
                        End With
                    End If
                End If

                ' Runs whenever no recipient name was built, including when EMPFAENGER is absent,
                ' but only when arguments were passed at all.
                If Len(mEmpfaenger) = 0 Then
                    mEmpfaenger = "Staatsanwaltschaft"
                End If
            End With
        End If

        If Ok Then
            mAnzahlAkten = mToPrint.Count
        End If

        Return Ok
    End Function

    ''' <summary>
    ''' Loads the options for this run and builds the wizard. mTag, mArt and mStatistik are forced
    ''' to True each time, and every other option comes from the registry.
    ''' </summary>
    Private Sub InitAssi()
        mTag = True
        mAnzahl = IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegkey, "Anzahl Drucke"))
        mArt = True
        mGLV = clsRtm.BoolOption(mRegkey, "GlV")
        mDritt = clsRtm.BoolOption(mRegkey, "Dritt")
        mSchV = clsRtm.BoolOption(mRegkey, "SchV")
        mTitel = clsRtm.BoolOption(mRegkey, "Titel")
        m758 = clsRtm.BoolOption(mRegkey, "758")
        mHaft = clsRtm.BoolOption(mRegkey, "Haft")
        mWeitereAZ = clsRtm.BoolOption(mRegkey, "WeitereAZ")
        mVerfahrensNummerDrucken = clsRtm.BoolOption(mRegkey, "Verfahrensnummer")
        mAktFord = clsRtm.BoolOption(mRegkey, "AktFord")
        mEingFord = clsRtm.BoolOption(mRegkey, "EingFord")
        mZahl = IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegkey, "Zahlung"))
        mVermerk = clsRtm.BoolOption(mRegkey, "Vermerk")
        mErl = clsRtm.BoolOption(mRegkey, "Erl")
        mErlDat = clsRtm.BoolOption(mRegkey, "ErlDat")
        mDruckerName = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegkey, "Drucker")
        mSchacht = IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegkey, "Schacht"))
        mDuplex = (IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegkey, "Duplex")) <> 0)
        mSeparat = clsRtm.BoolOption(mRegkey, "Separat")
        mStatistik = True
        mFetteLinien = clsRtm.BoolOption(mRegkey, "FetteLinien")
        mKuerzel = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegkey, "Kürzel")
        mKeineUnterschrift = clsRtm.BoolOption(mRegkey, "UnterschriftDrucken")

        ' Only the stored values 1 and 2 are accepted. A missing or other value, for example 3,
        ' falls back to printing.
        Dim eingabe As Integer = IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegkey, "AusgabeTyp"))
        If eingabe > 0 AndAlso eingabe <= 2 Then
            mAusgabeTyp = CType(eingabe, eAusgabe)
        Else
            mAusgabeTyp = eAusgabe.ausDrucken
        End If
        mRegister = Enums.eSperren.DR2

        ' The SafeID is restored only when the last saved output was EGVP. Switching to EGVP on
        ' page 1 starts with an empty field.
        If mAusgabeTyp = eAusgabe.ausEGVP Then
            mSafeID = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegkey, "SafeID")
        End If

        Assi = New frmWSAssistent
        With Assi
            .Owner = Me
            .RegistryName = "assAnfrageStA"
            .FormCaption = "Anfrage Staatsanwaltschaft / Gericht"

            ' No-case mode has one page and no preview button. The three-page layout adds the
            ' preview command under ID 101, which is kept clear of the control indices.
            If mKeineVerfahrenAnhaengig Then
                .AnzahlSchritte = 1
            Else
                .AnzahlSchritte = 3
                .Schritt(1) = "Parteien / Titel"
                .Schritt(2) = "Ford. / Verm."
                .Schritt(3) = clsRtm.StandardText(StringIDs.Ready)

                .AddCommand(CInt(eAssiCtrls.btnVorschau), clsRtm.StandardText(StringIDs.Preview), "Seitenansicht des Ausdrucks anzeigen",
                            True, True)
            End If

            .Symbol = GoParams.Icon
            .Go(GoParams)
        End With
    End Sub

    ''' <summary>
    ''' Builds the controls of a page from the current field values. AssSaveResults reads them back,
    ''' so the control indices used here must match the ones read there.
    ''' </summary>
    Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        ' Seite laden

        With Assi
            If Not mKeineVerfahrenAnhaengig Then
                ' Preview is only offered on the final page, after the print settings exist.
                .ButtonEnabled(CInt(eAssiCtrls.btnVorschau)) = (Page = 3)
            End If

            Select Case Page
                Case 1
                    ' In no-case mode the single page is the finishing page, so it reuses
                    ' InitPrintPage.
                    If mKeineVerfahrenAnhaengig Then
                        Titel = "Fertigstellen des Assistenten"
                        Hilfe = "Druckerauswahl und Mitteilung"

                        Call InitPrintPage()
                    Else
                        Titel = "Parteien und Titel"
                        Hilfe = "Welche Informationen sollen ausgedruckt werden"

                        ' The count 13 covers ctTagEingangDrucken through ctAusgabeverfahren,
                        ' numbered 1 to 13 in eAssiCtrls.
                        .Elemente = 13

                        .CreateCheckbox(CInt(eAssiCtrls.ctTagEingangDrucken), "&Tag des Eingangs drucken", mTag)
                        .CreateCheckbox(CInt(eAssiCtrls.ctArtAuftragDrucken), "&Art des Auftrags drucken", mArt)
                        .CreateCheckbox(CInt(eAssiCtrls.ctGLVDrucken), "Gläu&b.-Vertr. drucken (falls vorhanden, sonst nur Gläub.)", mGLV, , "Parteien:")
                        .CreateCheckbox(CInt(eAssiCtrls.ctDrittschDrucken), "&Drittschuldner drucken", mDritt)
                        .CreateCheckbox(CInt(eAssiCtrls.ctSchuldnerVertrDrucken), "&Schuldner-Vetreter drucken", mSchV)
                        .CreateCheckbox(CInt(eAssiCtrls.ctAlleTitelDrucken), "A&lle Titel drucken", mTitel, , "Titel:")
                        .CreateCheckbox(CInt(eAssiCtrls.ct758Drucken), "§ &758a drucken", m758)
                        .CreateCheckbox(CInt(eAssiCtrls.ctHaftbefehlDrucken), "&Haftbefehl drucken", mHaft)
                        .CreateCheckbox(CInt(eAssiCtrls.ctWeitereAZDrucken), "Wei&tere AZ d. Titel drucken", mWeitereAZ)
                        .CreateCheckbox(CInt(eAssiCtrls.ctVerfahrensNummer), "Ver&fahrensnummer drucken", mVerfahrensNummerDrucken)
                        .CreateCheckbox(CInt(eAssiCtrls.ctTrennlinieDrucken), "Trenn&linien fett drucken", mFetteLinien)

                        ' Index 12 is only a separator line and holds no result.
                        .Data(CInt(eAssiCtrls.ctLinie)).TypeOfControl = assControlType.eLine

                        ' The selected position (1 or 2) equals the eAusgabe value, so
                        ' AssSaveResults can cast ResultInteger straight to eAusgabe.
                        .CreateOptions(CInt(eAssiCtrls.ctAusgabeverfahren), "Ausgabeverfahren",
                            "&1. Ergebnisse drucken@Versand erfolgt per Post|&2. Ergebnisse per EGVP versenden@Versand erfolgt elektronisch", 2, mAusgabeTyp)
                    End If

                Case 2
                    Titel = "Forderungsaufstellung und Vermerke"
                    Hilfe = "Welche Informationen sollen ausgedruckt werden"

                    ' The count 7 covers the page-2 indices ctAktFordHoeheDrucken through
                    ' ctKuerzel.
                    .Elemente = 7

                    .CreateCheckbox(CInt(eAssiCtrls.ctAktFordHoeheDrucken), "Aktuelle &Forderungshöhe (abzgl. aller Zahlungen)", mAktFord)
                    .CreateCheckbox(CInt(eAssiCtrls.ctFordHoeheTagEingangDrucken), "F&orderungshöhe am Tag des Eingangs", mEingFord)

                    ' The option positions 1 and 2 are the mZahl values that PrintAnfrageDetail
                    ' branches on.
                    .CreateOptions(CInt(eAssiCtrls.ctOptZahlungen), (Nothing), "&Nur Summe und Anzahl der Zahlungen drucken|Alle &Zahlungen detailliert drucken", 1, mZahl)

                    .CreateCheckbox(CInt(eAssiCtrls.ctVermerkeDrucken), "A&lle Vermerke drucken", mVermerk)
                    .CreateCheckbox(CInt(eAssiCtrls.ctErledigungDrucken), "&Erledigung drucken", mErl)
                    .CreateCheckbox(CInt(eAssiCtrls.ctErledigungsDatumDrucken), "E&rledigungsdatum drucken", mErlDat)

                    ' Edit field for the text abbreviation, limited to DBs.KuerzelLength. Its
                    ' value is checked in AssValidate before the page can be left.
                    With .Data(CInt(eAssiCtrls.ctKuerzel))
                        .TypeOfControl = assControlType.eEditField
                        .MaxLength = DBs.KuerzelLength
                        .Typ = WSRtmNet.Declarations.eEditfieldTypen.typALLES
                        .Caption = "&Textkürzel"
                        .Extensions = "@1" & DBs.Texte.DBName & ":" & DBs.Texte.Control.IndexNr(1) & ":Nachrichtentexte:0=" & CStr(1)
                        .Hilfe = vbCr & "Geben Sie hier ein Textkürzel ein (F3 = Datenbankzugriff). wenn Sie einen speziellen Text als Anlage drucken möchten."
                        .Result = mKuerzel
                    End With

                ' Finishing page of the three-page mode. It shares its layout with the no-case
                ' page through InitPrintPage.
                Case 3
                    Titel = "Fertigstellen des Assistenten"
                    Hilfe = "Druckerauswahl und Eingabe eines Schlußwortes"

                    Call InitPrintPage()
            End Select
        End With
    End Sub

    ''' <summary>
    ''' pNo selects the checks. In no-case mode the single page is validated like page 3. Page 1 of
    ''' the three-page mode has no checks.
    ''' </summary>
    Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        Dim pNo As Integer = Page
        If mKeineVerfahrenAnhaengig Then
            pNo = 3
        ElseIf Page = 3 Then
            pNo = 3
        End If
        With Assi
            Select Case pNo
                Case 2
                    ' An empty abbreviation skips the lookup. A non-empty one that GibText cannot
                    ' resolve blocks the page and points the error at the abbreviation field.
                    If Len(.Data(CInt(eAssiCtrls.ctKuerzel)).Result) > 0 Then
                        If Not GibText(.Data(CInt(eAssiCtrls.ctKuerzel)).Result, mNachrichtenText, mKuerzel, 0, False, False, Nothing, 0, False) Then
                            Cancel = True
                            Msg = "Das Textkürzel """ & .Data(CInt(eAssiCtrls.ctKuerzel)).Result & """ konnte nicht gefunden werden."
                            ErrObjNr = CInt(eAssiCtrls.ctKuerzel)
                        End If
                    End If

                Case 3
                    ' For printing, a printer name is required first and then a copy count other
                    ' than zero. For EGVP only a SafeID is required. ctPrinter and ctSafeID share
                    ' index 1 because only one of them is created.
                    If mAusgabeTyp = eAusgabe.ausDrucken Then
                        If Len(.Data(CInt(eAssiCtrls.ctPrinter)).Druckername) = 0 Then
                            Msg = "Sie müssen einen Drucker auswählen"
                            Cancel = True
                            ErrObjNr = CInt(eAssiCtrls.ctPrinter)
                            Exit Sub
                        ElseIf .Data(CInt(eAssiCtrls.ctPrinter)).AnzahlDrucke = 0 Then
                            Cancel = True
                            Msg = "Sie müssen die Anzahl der Drucke angeben"
                            ErrObjNr = CInt(eAssiCtrls.ctPrinter)
                        End If
                    Else
                        If Len(.Result(CInt(eAssiCtrls.ctSafeID))) = 0 Then
                            Msg = "Sie müssen eine SafeID/OSCI-ID angeben"
                            Cancel = True
                            ErrObjNr = CInt(eAssiCtrls.ctSafeID)
                        End If
                    End If

            End Select
        End With
    End Sub

    ''' <summary>
    ''' Copies control results into the option fields page by page. In no-case mode page 1 holds the
    ''' print settings, so it goes through SavePrintResults.
    ''' </summary>
    Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
        ' Seite speichern
        With Assi
            Select Case Page
                Case 1
                    If mKeineVerfahrenAnhaengig Then
                        Call SavePrintResults()
                    Else
                        mTag = .ResultBoolean(eAssiCtrls.ctTagEingangDrucken)
                        mArt = .ResultBoolean(eAssiCtrls.ctArtAuftragDrucken)
                        mGLV = .ResultBoolean(eAssiCtrls.ctGLVDrucken)
                        mDritt = .ResultBoolean(eAssiCtrls.ctDrittschDrucken)
                        mSchV = .ResultBoolean(eAssiCtrls.ctSchuldnerVertrDrucken)
                        mTitel = .ResultBoolean(eAssiCtrls.ctAlleTitelDrucken)
                        m758 = .ResultBoolean(eAssiCtrls.ct758Drucken)
                        mHaft = .ResultBoolean(eAssiCtrls.ctHaftbefehlDrucken)
                        mWeitereAZ = .ResultBoolean(eAssiCtrls.ctWeitereAZDrucken)
                        mVerfahrensNummerDrucken = .ResultBoolean(eAssiCtrls.ctVerfahrensNummer)
                        mFetteLinien = .ResultBoolean(eAssiCtrls.ctTrennlinieDrucken)
                        ' The output type chosen here decides whether InitPrintPage builds a
                        ' printer control or a SafeID field on page 3.
                        mAusgabeTyp = CType(.ResultInteger(eAssiCtrls.ctAusgabeverfahren), eAusgabe)
                    End If

                Case 2
                    mAktFord = .ResultBoolean(eAssiCtrls.ctAktFordHoeheDrucken)
                    mEingFord = .ResultBoolean(eAssiCtrls.ctFordHoeheTagEingangDrucken)
                    mZahl = .ResultInteger(eAssiCtrls.ctOptZahlungen)
                    mVermerk = .ResultBoolean(eAssiCtrls.ctVermerkeDrucken)
                    mErl = .ResultBoolean(eAssiCtrls.ctErledigungDrucken)
                    mErlDat = .ResultBoolean(eAssiCtrls.ctErledigungsDatumDrucken)
                    mKuerzel = .Data(CInt(eAssiCtrls.ctKuerzel)).Result

                Case 3
                    Call SavePrintResults()
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Persists the options, then produces the output. DruckeAnfrage must run before CreateEGVP
    ''' because it sets mFileAnlage and mFileNachricht, which CreateEGVP attaches.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady

        ' The page 1 and 2 options are only written back in the three-page mode, where the user
        ' could change them.
        If Not mKeineVerfahrenAnhaengig Then
            clsRtm.BoolOption(mRegkey, "GlV") = mGLV
            clsRtm.BoolOption(mRegkey, "Dritt") = mDritt
            clsRtm.BoolOption(mRegkey, "SchV") = mSchV
            clsRtm.BoolOption(mRegkey, "Titel") = mTitel
            clsRtm.BoolOption(mRegkey, "758") = m758
            clsRtm.BoolOption(mRegkey, "Haft") = mHaft
            clsRtm.BoolOption(mRegkey, "WeitereAZ") = mWeitereAZ
            clsRtm.BoolOption(mRegkey, "Verfahrensnummer") = mVerfahrensNummerDrucken
            clsRtm.BoolOption(mRegkey, "AktFord") = mAktFord
            clsRtm.BoolOption(mRegkey, "EingFord") = mEingFord
            ' mZahl is stored as text, and InitAssi turns it back into a number with IntVal.
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegkey, "Zahlung", CStr(mZahl))
            clsRtm.BoolOption(mRegkey, "Vermerk") = mVermerk
            clsRtm.BoolOption(mRegkey, "Erl") = mErl
            clsRtm.BoolOption(mRegkey, "ErlDat") = mErlDat
            clsRtm.BoolOption(mRegkey, "Separat") = mSeparat
            clsRtm.BoolOption(mRegkey, "FetteLinien") = mFetteLinien
        End If

        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegkey, "AusgabeTyp", CInt(mAusgabeTyp))
        ' Printer settings are saved only for printed output and the SafeID only for EGVP, so the
        ' other set keeps its previous registry values.
        If mAusgabeTyp = eAusgabe.ausDrucken Then
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegkey, "Drucker", mDruckerName)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegkey, "Schacht", CStr(mSchacht))
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegkey, "Anzahl Drucke", CStr(mAnzahl))
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegkey, "Duplex", CStr(mDuplex))
        Else
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegkey, "SafeID", mSafeID)
        End If

        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegkey, "Kürzel", mKuerzel)
        clsRtm.BoolOption(mRegkey, "UnterschriftDrucken") = mKeineUnterschrift

        Call DruckeAnfrage()
        Call CreateEGVP()

        If mStatistik And Not mPreview Then
            Call SchreibeStatistik()
        End If
    End Sub

    ''' <summary>
    ''' Preview runs the same DruckeAnfrage path with mPreview set, so the Druck objects only
    ''' preview. The flag is reset afterwards so the final run in AssReady produces real output.
    ''' </summary>
    Private Sub Assi_AssCommand(Page As Integer, ID As Integer) Handles Assi.AssCommand
        Select Case Page
            Case 3
                Select Case ID
                    Case CInt(eAssiCtrls.btnVorschau)      ' Seitenansicht
                        mPreview = True
                        Call DruckeAnfrage()
                        mPreview = False
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Runs only for real EGVP output. It composes the message body from a fixed greeting line, the
    ''' standard closing and the user's title and name, then hands it with the PDF files to
    ''' CreateEGVPNachricht and reports the outcome in a message box.
    ''' </summary>
    Private Sub CreateEGVP()
        If Not mPreview Then
            If mAusgabeTyp = eAusgabe.ausEGVP Then

                Dim Inhalt As String = "Sehr geehrter Empfänger,"
                Inhalt &= vbCrLf
                Inhalt &= vbCrLf
                Inhalt &= "hiermit übersende ich Ihnen meine Antwort auf Ihre Anfrage."
                Inhalt &= vbCrLf
                Inhalt &= vbCrLf
                Inhalt &= Allgemein.Anreden.StandardGruss
                Inhalt &= vbCrLf
                Inhalt &= vbCrLf
                Inhalt &= Allgemein.Anwender.Dienstbezeichnung & " " & Allgemein.Anwender.Name

                Dim colAnl As System.Collections.Generic.List(Of String) = New System.Collections.Generic.List(Of String)

                ' in Schönwetterbetrieb -> ohne Abfrage
                If clsRtm.Exist(mFileAnlage) Then
                    ' Each file is attached only when clsRtm.Exist reports it, so the message can
                    ' carry one, two or no attachments.
                    colAnl.Add(mFileAnlage)
                End If
                If clsRtm.Exist(mFileNachricht) Then
                    colAnl.Add(mFileNachricht)
                End If

                ' The sender line combines the user's short service title and short name.
                If CreateEGVPNachricht(mSafeID, mEmpfaenger, "Ihre Anfrage an mich", Allgemein.Anwender.DienstKurz & " " & Allgemein.Anwender.NameKurz, Inhalt, colAnl) Then
                    clsRtm.WSMsgBox("Die Nachricht wurde erfolgreich für EGVP bereitgestellt.", "Hinweis")
                Else
                    clsRtm.WSMsgBox("Die Nachricht konnte nicht für EGVP bereitgestellt werden.", "Hinweis", , WSRtmNet.Declarations.TDStandardIcon.Error)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the finishing-page controls. Printer values are read only in print mode and the SafeID
    ''' only in EGVP mode. The shared checkboxes and the text field are read in both.
    ''' </summary>
    Private Sub SavePrintResults()
        With Assi
            If mAusgabeTyp = eAusgabe.ausDrucken Then
                mDruckerName = .Data((CInt(eAssiCtrls.ctPrinter))).Druckername
                mSchacht = .Data(CInt(eAssiCtrls.ctPrinter)).Schacht
                mAnzahl = .Data(CInt(eAssiCtrls.ctPrinter)).AnzahlDrucke
                mDuplex = .Data(CInt(eAssiCtrls.ctPrinter)).Duplex
            Else
                mSafeID = .Result(CInt(eAssiCtrls.ctSafeID))
            End If
            ' Guarantees at least one copy, for example a control value of 0 becomes 1. This also
            ' applies in EGVP mode, where mAnzahl keeps its registry value.
            If mAnzahl <= 0 Then
                mAnzahl = 1
            End If
            mSeparat = .ResultBoolean(eAssiCtrls.ctDRNrSeparat)
            mStatistik = .ResultBoolean(eAssiCtrls.ctStatistikErfassen)
            mKeineUnterschrift = .ResultBoolean(eAssiCtrls.ctKeineUnterschrift)
            ' The edited text goes to mTextKeinVerfahren in no-case mode, where DruckeAnfrage
            ' prints it as the whole letter, and to mText otherwise.
            If mKeineVerfahrenAnhaengig Then
                mTextKeinVerfahren = .Result(CInt(eAssiCtrls.ctErgaenzung))
            Else
                mText = .Result(CInt(eAssiCtrls.ctErgaenzung))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds the finishing page with five elements (indices 1 to 5), matching ctSafeID through
    ''' ctErgaenzung, with ctPrinter reusing index 1.
    ''' </summary>
    Private Sub InitPrintPage()
        If mKeineVerfahrenAnhaengig Then
            ' The template is rebuilt each time the page loads. %1 receives the trimmed debtor
            ' name and %2 and %3 the period bounds, so a reload replaces earlier edits that were
            ' not yet saved.
            mTextKeinVerfahren = "gegen den Schuldner %1 sind im Zeitraum %2 - %3 keine Verfahren bei mir anhängig."
            InsertMsg(mTextKeinVerfahren, 1, Trim(mSchuldnerName))
            InsertMsg(mTextKeinVerfahren, 2, mVon)
            InsertMsg(mTextKeinVerfahren, 3, mBis)
        End If

        With Assi
            .Elemente = 5

            ' Print mode shows the printer selector filled with the saved printer, tray, copies
            ' and duplex. EGVP mode shows an edit field for the SafeID labelled with mEmpfaenger.
            If mAusgabeTyp = eAusgabe.ausDrucken Then
                .CreateWSPrinter(CInt(eAssiCtrls.ctPrinter), mDruckerName, mSchacht, mAnzahl, True, mDuplex, False, False, Nothing, Nothing, mSplitterDistance)
            Else
                With .CreateEditfield(CInt(eAssiCtrls.ctSafeID), "Sa&feID", mSafeID, "SafeID des Empfängers", mEmpfaenger)
                    .UseWidth = -1
                End With
            End If

            ' Index ctDRNrSeparat is an edit field with a prompt in no-case mode and the
            ' separate-page checkbox otherwise.
            If mKeineVerfahrenAnhaengig Then
                .CreateData(CInt(eAssiCtrls.ctDRNrSeparat), assControlType.eEditField, , Declarations.eEditfieldTypen.typALLES,
                    "Ergänzen Sie den unten angezeigten Text nach Ihren Vorstellungen.")
            Else
                .CreateCheckbox(CInt(eAssiCtrls.ctDRNrSeparat), "für jede DR-&Sache eine separate Seite", mSeparat)
            End If

            ' The caption includes the statistics code from GibStatistikKennziffer. The box is
            ' only enabled when the configured federal state is Bayern.
            .CreateCheckbox(CInt(eAssiCtrls.ctStatistikErfassen), "Anfrage der StA statistisch erfassen (Kennz. " & Allgemein.GibStatistikKennziffer(Enums.eStatistikNeu.sAnfrageStrafverfolgungsbehoerde, False) & ")", mStatistik, "Im Menü ""Rechnen"" kann diese Statistik ausgewertet werden").Enabled = (Allgemein.Schalter.Bundesland = eBundeslaender.BAYERN)

            .CreateCheckbox(CInt(eAssiCtrls.ctKeineUnterschrift), "Keine Unterschrift unter die Nachricht drucken", mKeineUnterschrift)

            ' The supplement field is preloaded with the text found for the abbreviation when
            ' there is one. Otherwise it shows the mode's own text: the no-case template or the
            ' previous supplement.
            With .Data(CInt(eAssiCtrls.ctErgaenzung))
                .TypeOfControl = assControlType.eEditField

                If mKeineVerfahrenAnhaengig Then
                    .Hilfe = "Mitteilung an die Staatsanwaltschaft"
                    If Len(mKuerzel) > 0 And Len(mNachrichtenText) > 0 Then
                        .Result = mNachrichtenText
                    Else
                        .Result = mTextKeinVerfahren
                    End If
                Else
                    .Hilfe = "Ergänzung zu&m Anschreiben"

                    If Len(mKuerzel) > 0 And Len(mNachrichtenText) > 0 Then
                        .Result = mNachrichtenText
                    Else
                        .Result = mText
                    End If
                End If
                .UseHeight = -1
            End With
        End With
    End Sub

    ''' <summary>
    ''' Finds the next debtor in Akte, after mLetzterSchuldner, whose Name1 and Name2 together
    ''' contain every word of Name. It returns that debtor's number and sets SchAdr, or returns 0
    ''' when no further debtor matches.
    ''' </summary>
    Private Function CheckSchuldner(Name As String, Akte As DRAkte, ByRef SchAdr As Adresse) As Integer
        Dim Ok As Boolean = False
        Dim Nummer As Integer = 0

        If Len(Name) > 0 Then
            If Akte IsNot Nothing Then
                With Akte
                    Dim z As Integer = 0
                    Dim i As Integer
                    Dim j As Integer
                    Dim No() As String
                    Dim name1 As String
                    Dim gefunden As Boolean

                    ' Cuts the name before the first literal " |, ", for example "A B |, C"
                    ' becomes "A B".
                    z = InStr(1, Name, " |, ")
                    If z > 0 Then
                        Name = Trim(Left(Name, z - 1))
                    End If

                    ' Resumes after the last examined debtor, so repeated calls with the same Akte
                    ' walk through all matches.
                    If mLetzterSchuldner > 0 Then
                        j = mLetzterSchuldner + 1
                    Else
                        j = 1
                    End If

                    ' Normalises the search name: commas become spaces, double spaces become
                    ' single, and the result is upper case. For example "x, y" becomes "X Y". The
                    ' debtor name below gets the same treatment, so the match ignores case.
                    Name = UCase(Trim(Replace(Replace(Name, ",", " "), "  ", " ")))

                    For i = j To .AnzahlSchuldner
                        ' The cursor advances on every examined debtor, not only on matches. Once
                        ' the list is exhausted it equals AnzahlSchuldner and the next call
                        ' returns 0.
                        mLetzterSchuldner = i

                        gefunden = False
                        No = Split(Name, " ")
                        If clsRtm.IsBound(No) Then
                            name1 = UCase(Trim(Replace(Replace(.Schuldner(i).Name1 & " " & .Schuldner(i).Name2, ",", " "), "  ", " ")))

                            For z = 0 To UBound(No)
                                ' Each word is matched as a substring anywhere in the debtor name,
                                ' in any order. One missing word rejects the debtor.
                                gefunden = (InStr(1, name1, No(z)) > 0)
                                If Not gefunden Then
                                    Ok = False
                                    Exit For
                                End If
                            Next

                            If gefunden Then
                                SchAdr = .Schuldner(i)
                                Nummer = i
                                Ok = True
                                Exit For
                            End If
                        End If
                    Next
                End With
            End If
        End If

        Return Nummer
    End Function

    ''' <summary>
    ''' Produces the letter. In the three-page mode it prints the attachments first, so mSeite and
    ''' mFileAnlage are known, then lists every matching debtor per file and prints the cover
    ''' letter. In no-case mode it prints only the no-case letter.
    ''' </summary>
    Private Sub DruckeAnfrage()
        Dim Nachricht As clsNachricht
        Dim SchAdr As Adresse = Nothing
        Dim Akte As DRAkte = Nothing
        Dim i As Integer
        Dim j As Integer
        Dim Betreff As String
        Dim Schuldner As String
        Dim Drucker As Druck

        If Not mKeineVerfahrenAnhaengig Then
            ' erst die beiliegenden Akten drucken
            If mAnzahlAkten > 0 Then
                Call DruckeAnlagen()
                Betreff = Nothing
                ' Index 0 is skipped, so this covers indices 1 to UBound(mToPrint), the same range
                ' as DruckeAnlagen.
                For i = 1 To mAnzahlAkten - 1
                    With Allgemein.Register
                        Akte = .Akte(mRegister, mToPrint(i))
                    End With
                    If Akte IsNot Nothing Then
                        With Akte
                            ' The cursor is reset per file. CheckSchuldner is then called until it
                            ' returns 0, so each matching debtor adds one line. For example,
                            ' matches at debtors 1 and 3 return 1, 3, then 0, which gives two
                            ' lines.
                            mLetzterSchuldner = 0
                            Do
                                j = CheckSchuldner(mSchuldnerName, Akte, SchAdr)
                                If j > 0 Then
                                    With SchAdr
                                        Schuldner = .Name1
                                        If Len(.Name2) > 0 Then
                                            Schuldner &= ", " & .Name2
                                        End If
                                        If Len(.Strasse) > 0 Then
                                            Schuldner &= ", " & .Strasse
                                        End If
                                        If Len(.PLZOrt) > 0 Then
                                            Schuldner &= ", " & .PLZOrt
                                        End If
                                        ' .DR-Nummer
                                        Betreff &= Schuldner & " - " & Akte.SchoenDRNr & vbCrLf
                                    End With
                                End If
                            Loop While j > 0
                            SchAdr = Nothing
                        End With
                    End If
                Next
                ' Prefixes the list with the introductory sentence naming the period mVon to mBis.
                Betreff = vbCrLf & "anbei eine Aufstellung der bei mir zwischen dem " & mVon & " und dem " & mBis & " eingegangenen ZV-Aufträge gegen" & vbCrLf & vbCrLf &
                      Betreff
                Schuldner = "Dieses Schreiben enthält %1 Anlagen mit weiteren Informationen!"
                ' States the attachment page count with the plural only above one. For example,
                ' mSeite 1 gives "1 Seite" and 3 gives "3 Seiten".
                InsertMsg(Schuldner, 1, CStr(mSeite) & " Seite" & If(mSeite > 1, "n", Nothing))
                Betreff &= vbCrLf & vbCrLf & Schuldner & vbCrLf

                ' A text found for the abbreviation takes precedence over the user's supplement.
                Betreff &= vbCrLf & If(Len(mNachrichtenText) > 0, mNachrichtenText, mText)

                ' Printed output uses the chosen printer, tray and duplex. EGVP output goes to a
                ' PDF in a directory built from App_DataDir, "Dok", the last two characters of
                ' GVDatum and "Register", always A4 portrait simplex.
                If mAusgabeTyp = eAusgabe.ausDrucken Then
                    Drucker = New Druck(Assi, "Anfrage StA", mAnzahl, mPreview, mDruckerName, mSchacht, If(mDuplex, Druck.eWSDruckKonstantenVB6.wsDuplex, Druck.eWSDruckKonstantenVB6.wsNormal))
                Else
                    Drucker = New Druck(Assi, "Anfrage StA", mAnzahl, mPreview, clsRtm.MakePath(WSStart.App_DataDir, "Dok", Right(Allgemein.GVDatum, 2), "Register"),
                        Application.ProductName, Allgemein.Anwender.NameKurz, "PDF", 0, PaperKind.A4, Druck.ePageOrientation.Portrait, Duplex.Simplex, False)
                End If

                mDuplex = Allgemein.Options.EinstellungenNachrichten.Duplex
                Nachricht = New clsNachricht
                With Nachricht
                    .KeineUnterSchrift = mKeineUnterschrift
                    .Adresse = mAdr
                    .Anrede = Allgemein.Anreden.StandardAnrede
                    .AnzahlDrucke = mAnzahl
                    .Datum = Allgemein.GVDatum
                    .Drucker = Drucker
                    .CopyType = Druck.eCopyTypes.CopyToPDF
                    .Gruss = Allgemein.Anreden.StandardGruss
                    .TextLaenge = Len(Betreff)
                    .Text = Betreff
                    .Vorschau = mPreview
                End With

                ' The second argument is True only for EGVP. Afterwards the letter's DocFile is
                ' kept for CreateEGVP.
                DruckeNachricht(Nachricht, mAusgabeTyp = eAusgabe.ausEGVP)
                If mAusgabeTyp = eAusgabe.ausEGVP Then
                    If Drucker IsNot Nothing Then
                        mFileNachricht = Drucker.DocFile
                    End If
                End If
            End If
        Else
            ' In no-case mode the letter body is the possibly edited mTextKeinVerfahren, passed
            ' through RTFBox rather than Text.
            Betreff = mTextKeinVerfahren

            mDuplex = Allgemein.Options.EinstellungenNachrichten.Duplex
            If mAusgabeTyp = eAusgabe.ausDrucken Then
                Drucker = New Druck(Assi, "Anfrage StA", mAnzahl, mPreview, mDruckerName, mSchacht, If(mDuplex, Druck.eWSDruckKonstantenVB6.wsDuplex, Druck.eWSDruckKonstantenVB6.wsNormal))
            Else
                Drucker = New Druck(Assi, "Anfrage StA", mAnzahl, mPreview, clsRtm.MakePath(WSStart.App_DataDir, "Dok", Right(Allgemein.GVDatum, 2), "Register"),
                        Application.ProductName, Allgemein.Anwender.NameKurz, "PDF", 0, PaperKind.A4, Druck.ePageOrientation.Portrait, Duplex.Simplex, False)
            End If
            Nachricht = New clsNachricht
            With Nachricht
                .Adresse = mAdr
                .Akte = Akte
                If Akte IsNot Nothing Then .DRNr = Akte.DRNr
                .Anrede = Allgemein.Anreden.StandardAnrede
                .AnzahlDrucke = mAnzahl
                .Datum = Allgemein.GVDatum
                .Drucker = Drucker
                .Gruss = Allgemein.Anreden.StandardGruss
                .TextLaenge = Len(Betreff)
                .RTFBox = Betreff
                .Vorschau = mPreview
            End With

            DruckeNachricht(Nachricht, mNurPDF)
            If mAusgabeTyp = eAusgabe.ausEGVP Then
                If Drucker IsNot Nothing Then
                    mFileNachricht = Drucker.DocFile
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints the attachment pages, one block per file in mToPrint, either to the printer or to a
    ''' PDF under the data directory. Sets mSeite to the number of attachment pages and, for EGVP,
    ''' mFileAnlage to the PDF file. Entry 0 of mToPrint is empty (TOPRINT starts with "|"), as
    ''' DruckeAnfrage reads it: nothing is produced unless a case follows it.
    ''' </summary>
    Private Sub DruckeAnlagen()
        Dim Akte As DRAkte
        Dim SchAdr As Adresse
        Dim Drucker As Druck = Nothing
        Dim akt As Integer
        Dim i As Integer
        Dim Seiten As Double

        ' Attachments are produced only when ExistPrinter accepts mDruckerName. Otherwise an error
        ' box appears and mSeite and mFileAnlage are left as they were.
        If ExistPrinter(mDruckerName) Then
            If IsBound(mToPrint) Then
                akt = UBound(mToPrint)
            Else
                akt = -1
            End If

            ' Requires at least one entry after index 0. mSeite restarts at 1 for each run,
            ' including a preview.
            If akt > 0 Then
                mSeite = 1
                For i = 1 To akt
                    With Allgemein.Register
                        Akte = .Akte(mRegister, mToPrint(i))
                    End With
                    If Akte IsNot Nothing Then
                        With Akte
                            If .Fehler = Enums.AktenFehler.keinFehler Then
                                ' The Druck object is created only while handling index 1, and all
                                ' later files write into it. The first file therefore has to load
                                ' with Fehler = Kein.
                                If i = 1 Then
                                    If Drucker Is Nothing Then
                                        If mAusgabeTyp = eAusgabe.ausDrucken Then
                                            ' Separate pages are printed with one copy, combined
                                            ' output with mAnzahl copies, and a PDF always with
                                            ' one.
                                            Drucker = New Druck(Assi, "Anlagen Anfrage StA", If(mSeparat, 1, mAnzahl), mPreview, mDruckerName, mSchacht, If(mDuplex, Druck.eWSDruckKonstantenVB6.wsDuplex, Druck.eWSDruckKonstantenVB6.wsNormal))
                                        Else
                                            Drucker = New Druck(Assi, "Anlagen Anfrage StA", 1, mPreview, clsRtm.MakePath(WSStart.App_DataDir, "Dok", Right(Allgemein.GVDatum, 2), "Register"),
                        Application.ProductName, Allgemein.Anwender.NameKurz, "PDF", 0, PaperKind.A4, Druck.ePageOrientation.Portrait, Duplex.Simplex, False)
                                        End If
                                    End If
                                End If

                                ' The debtor for the block comes from the matching mSchNummern
                                ' entry rather than from a name search.
                                mLetzterSchuldner = IntVal(mSchNummern(i))
                                SchAdr = .Schuldner(mLetzterSchuldner)

                                If mSeparat Then
                                    Call PrintHeaderAnfrage(Drucker, Seiten)
                                    Drucker.mm(20, 180, "Seite: " & CStr(mSeite))
                                    mSeite += 1

                                    Call Allgemein.CopyRightDruck(Drucker, False, 0, Nothing, False, 13)
                                    Seiten += 5
                                    Call PrintAnfrageDetail(Drucker, Akte, Seiten, SchAdr)
                                Else
                                    If i = 1 Then
                                        Call PrintHeaderAnfrage(Drucker, Seiten)
                                    End If
                                    ' Combined layout: a measuring pass with Testen prints nothing
                                    ' and returns the estimated end of the block. Above MAXZEILE
                                    ' the current page is closed and a fresh header is printed
                                    ' before the real pass.
                                    Dim x As Double = PrintAnfrageDetail(Drucker, Akte, Seiten, SchAdr, True)
                                    If x > MAXZEILE Then
                                        Call MakeNewPage(Drucker, Seiten)
                                    End If

                                    Call PrintAnfrageDetail(Drucker, Akte, Seiten, SchAdr)
                                    ' Leaves a 6-unit gap before the next block.
                                    Seiten += 6
                                End If
                            End If
                        End With
                    End If

                    If mSeparat Then
                        Drucker.AddPage()
                    Else
                        If i = akt Then
                            Drucker.mm(20, 180, "Seite: " & CStr(mSeite))
                            Drucker.mm(272, 15, clsCommon.Copyright, 6, 0, 90)
                        End If
                    End If
                Next
                ' Builds a fresh variable collection holding the SafeID and abbreviation, which
                ' DruckForm.ReplaceVar receives together with mNachrichtenText.
                Allgemein.CVars = New Collection
                With Allgemein.CVars
                    .Add(mSafeID, "SAFEID")
                    .Add(mKuerzel, "TXTKUERZEL")
                End With

                DruckForm.ReplaceVar(mNachrichtenText, Nothing, Allgemein.CVars, 0, False, Nothing, Nothing, Nothing)

                ' Separate layout advances mSeite once per file, so it ends one too high. For
                ' example, 3 files leave it at 4, and the decrement gives 3.
                If mSeparat Then
                    mSeite -= 1
                End If

                ' Printing sends the job. EGVP output writes the PDF and stores its path in
                ' mFileAnlage for CreateEGVP.
                If mAusgabeTyp = eAusgabe.ausDrucken Then
                    Drucker.Print()
                Else
                    Drucker.DocPath = clsRtm.MakePath(WSStart.App_DataDir, "Dok", Right(Allgemein.GVDatum, 2), "Register")
                    Drucker.PrintToPDF(False)
                    mFileAnlage = Drucker.DocFile
                End If
            End If
        Else
            clsRtm.WSMsgBox("Der Drucker " & mDruckerName & " konnte nicht gefunden werden." & vbCr & vbCr & "Bitte verwenden Sie einen anderen Drucker.",
                    "Anfrage Staatsanwaltschaft", , WSRtmNet.Declarations.TDStandardIcon.Error)
        End If

    End Sub

    Private Sub MakeNewPage(Drucker As Druck, ByRef Zeile As Double)

        If Drucker IsNot Nothing Then
            Drucker.mm(20, 180, "Seite: " & CStr(mSeite), 8, 0, 0)
            mSeite += 1
            Drucker.mm(272, 15, clsCommon.Copyright, 6, 0, 90)

            Drucker.AddPage()

            Call PrintHeaderAnfrage(Drucker, Zeile)
        End If
    End Sub

    ''' <summary>
    ''' Sets Zeile to 15 and, when a Druck exists, writes the user's title and name and then the
    ''' "Empfänger" line built from mAdr, each 5 units apart. It ends at 25, or stays at 15 without
    ''' a Druck.
    ''' </summary>
    Private Sub PrintHeaderAnfrage(Drucker As Druck, ByRef Zeile As Double)
        Dim Schuldner As String = String.Empty

        Zeile = 15
        If Drucker IsNot Nothing Then
            With Drucker
                .mm(Zeile, 20, Allgemein.Anwender.Dienstbezeichnung & " " & Allgemein.Anwender.Name, 14, 0, 0)
                Zeile += 5

                If mAdr IsNot Nothing Then
                    With mAdr
                        Schuldner = .Name1
                        If Len(.Name2) > 0 Then
                            Schuldner &= ", " & .Name2
                        End If
                        If Len(.Strasse) > 0 Then
                            Schuldner &= ", " & .Strasse
                        End If
                        If Len(.PLZOrt) > 0 Then
                            Schuldner &= ", " & .PLZOrt
                        End If
                    End With
                End If

                .mm(Zeile, 20, "Empfänger: " & Schuldner, 8, 0, 0)
                Zeile += 5
            End With
        End If
    End Sub

    ''' <summary>
    ''' Writes the "Anlage zu" line with the debtor's address and file number. In test mode it
    ''' writes nothing but still advances Zeile by 1.5, so measurement and print stay aligned.
    ''' Without SchAdr it neither writes nor advances.
    ''' </summary>
    Private Sub PrintSchAnlage(Drucker As Druck, SchAdr As Adresse, DRNr As String, ByRef Zeile As Double, Optional Testen As Boolean = False)

        If Drucker IsNot Nothing Then
            If SchAdr IsNot Nothing Then
                Dim adr As String

                With SchAdr
                    adr = .Name1
                    If Len(.Name2) > 0 Then
                        adr &= ", " & .Name2
                    End If
                    If Len(.Strasse) > 0 Then
                        adr &= ", " & .Strasse
                    End If
                    If Len(.PLZOrt) > 0 Then
                        adr &= ", " & .PLZOrt
                    End If
                End With
                adr &= ", " & DRNr
                If Not Testen Then
                    Drucker.SetzTextMMVB6("Anlage zu " & adr, Zeile, 20, 175, 8)
                End If
                Zeile += 1.5
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lays out one attachment block with labels at 20 and values at 55, rows Schritt (3.5) apart.
    ''' With Testen it writes nothing and counts rows in Faktor to return an estimated end.
    ''' Otherwise it draws and returns 0.
    ''' </summary>
    Private Function PrintAnfrageDetail(Drucker As Druck, Akte As DRAkte, ByRef Zeile As Double, Optional SchAdr As Adresse = Nothing, Optional Testen As Boolean = False) As Double
        Dim FontLinien As Integer
        Dim ObenLinien As Double
        Dim Text As String
        Dim Schritt As Double = 3.5
        Dim Versatz As Double = 0
        Dim Gesamt As Double
        Dim i As Integer
        Dim x As Integer
        Dim xv As Boolean
        Dim Faktor As Integer
        Dim Summe As Double

        If Drucker IsNot Nothing Then
            If Akte IsNot Nothing Then
                ' The weight passed to every LinieMM call is 30 for bold rules and 10 otherwise.
                If mFetteLinien Then
                    FontLinien = 30
                Else
                    FontLinien = 10
                End If

                With Drucker
                    PrintSchAnlage(Drucker, SchAdr, Akte.SchoenDRNr, Zeile, Testen)

                    ' The top rule lies 4 units above the first row. The vertical rule and the
                    ' bottom rule drawn at the end close the frame from this position.
                    ObenLinien = Zeile - 4
                    If Not Testen Then
                        .LinieMM(ObenLinien, 20, ObenLinien, 195,,, FontLinien)
                        .mm(Zeile, 20, "DR-Nr.:", 8, 0)
                        .mm(Zeile, 55, Akte.SchoenDRNr)
                    End If
                    Zeile += Schritt

                    With Akte
                        ' Faktor starts at 1 for the file-number row. Most later rows add 1 in
                        ' test mode, and each title adds 2.
                        Faktor = 1

                        If mTag Then
                            If Testen Then
                                Faktor += 1
                            Else
                                Drucker.mm(Zeile, 20, "Tag des Eingangs:", 8, 0)
                                Drucker.mm(Zeile, 55, DateTo8(.AuftragsEingang))
                            End If
                            Zeile += Schritt
                        End If

                        If mArt Then
                            If Testen Then
                                Faktor += 1
                            Else
                                Drucker.mm(Zeile, 20, "Art des Auftrags:")
                                Drucker.mm(Zeile, 55, .ArtAuftrag)
                            End If
                            Zeile += Schritt
                        End If

                        Text = Nothing
                        With .Glaeubiger
                            If Testen Then
                                Faktor += 1
                            Else
                                Drucker.mm(Zeile, 20, "Name d. Gläubigers:", 8, 0)
                                Versatz = .DruckenKompakt(Drucker, Zeile, 55, 0, 8, 140)
                            End If
                            ' Bank details appear when the creditor's first address line equals
                            ' the cost debtor's. They are the cost debtor's IBAN and BIC.
                            If .Adr1Zeile = Akte.KostenSchuldner.Adr1Zeile Then
                                Text = "IBAN: " & Akte.KostenSchuldner.IBAN & ", BIC: " & Akte.KostenSchuldner.BIC
                            End If
                        End With
                        ' Versatz is the extra height returned by DruckenKompakt. In test mode it
                        ' stays 0, so multi-line addresses are counted as one row.
                        Zeile += Schritt + Versatz

                        If Len(Text) > 0 Then
                            If Testen Then
                                Faktor += 1
                            Else
                                Drucker.mm(Zeile, 20, "Bankverbindung:", 8, 0)
                                Drucker.mm(Zeile, 55, Text)
                            End If
                            Zeile += Schritt
                        End If
                        Text = Nothing

                        ' The creditor's representative is shown only when the option is on and
                        ' the file has one. A blank row comes first, and the same bank-detail rule
                        ' applies to it.
                        If mGLV Then
                            If .HatGlVertreter Then
                                Zeile += Schritt
                                Versatz = 0

                                With .GlVertreter
                                    If Testen Then
                                        Faktor += 1
                                    Else
                                        Drucker.mm(Zeile, 20, "vertreten durch:")
                                        Versatz = .DruckenKompakt(Drucker, Zeile, 55, 0, 8, 140)
                                    End If
                                    If .Adr1Zeile = Akte.KostenSchuldner.Adr1Zeile Then
                                        Text = "IBAN: " & Akte.KostenSchuldner.IBAN & ", BIC: " & Akte.KostenSchuldner.BIC
                                    End If
                                End With
                                Zeile += Schritt + Versatz

                                If Len(Text) > 0 Then
                                    If Testen Then
                                        Faktor += 1
                                    Else
                                        Drucker.mm(Zeile, 20, "Bankverbindung:", 8, 0)
                                        Drucker.mm(Zeile, 55, Text)
                                    End If
                                    Zeile += Schritt
                                End If
                                Text = Nothing
                            End If
                        End If

                        ' Third-party debtors get a blank row, a label row and one row per entry,
                        ' each followed by its address height.
                        If mDritt Then
                            If .AnzahlDrittschuldner > 0 Then
                                Zeile += Schritt
                                If Testen Then
                                    Faktor += 1
                                Else
                                    Drucker.mm(Zeile, 20, "Drittschuldner:")
                                End If

                                For i = 1 To .AnzahlDrittschuldner
                                    Versatz = 0

                                    With .DrittSchuldner(i)
                                        If Testen Then
                                            Faktor += 1
                                        Else
                                            Versatz = .DruckenKompakt(Drucker, Zeile, 55, 0, 8, 140)
                                        End If
                                        Zeile += Schritt + Versatz
                                    End With
                                Next
                            End If
                        End If

                        If mSchV Then
                            If .HatSchVertreter Then
                                Zeile += Schritt
                                Versatz = 0
                                With .SchVertreter
                                    If Testen Then
                                        Faktor += 1
                                    Else
                                        Drucker.mm(Zeile, 20, "Schuldner-Vetreter:")
                                        Versatz = .DruckenKompakt(Drucker, Zeile, 55, 0, 8, 140)
                                    End If
                                End With
                                Zeile += Schritt + Versatz
                            End If
                        End If

                        ' Each title gets a row with name and date, plus a court row with the
                        ' file's court entry, the title court and AZ when Gericht is set.
                        If mTitel Then
                            x = .Titel.Count
                            If x > 0 Then
                                With Akte
                                    If Not Testen Then
                                        Drucker.mm(Zeile, 20, "Titel:")
                                    End If
                                    For i = 1 To x
                                        With .Titel.Titel(i)
                                            If Testen Then
                                                Faktor += 2
                                            Else
                                                Drucker.mm(Zeile, 55, .Name & " vom " & DateTo8(.Datum))
                                            End If
                                            Zeile += Schritt
                                            If Len(.Gericht) > 0 Then
                                                If Testen Then
                                                    Faktor += 1
                                                Else
                                                    Drucker.mm(Zeile, 55, Akte.Gericht(i) & " " & Trim(.Gericht) & ", AZ: " & .AZ)
                                                End If
                                                Zeile += Schritt
                                            End If
                                        End With
                                    Next
                                End With
                            End If
                        End If
                        ' Only DR2 files carry the order, warrant, reference, claim and payment
                        ' rows. Any other register gets a single "Zustellungsauftrag!" row
                        ' instead.
                        If .Register = Enums.eSperren.DR2 Then
                            If m758 Then
                                If Len(.Par758AG) > 0 Then
                                    With Akte
                                        Text = .Par758AG
                                        If Len(.Par758Datum) > 0 Then
                                            Text &= " vom " & DateTo8(.Par758Datum)
                                        End If
                                        If Len(.Par758AZ) > 0 Then
                                            Text &= ", AZ: " & .Par758AZ
                                        End If
                                    End With
                                    If Testen Then
                                        Faktor += 1
                                    Else
                                        Drucker.mm(Zeile, 20, "§ 758a des Amtsgerichts:")
                                        Drucker.mm(Zeile, 55, Text)
                                    End If
                                    Zeile += Schritt
                                End If
                            End If
                            If mHaft Then
                                If Len(.HBAG) > 0 Then
                                    With Akte
                                        Text = .HBAG
                                        If Len(.HBDatum) > 0 Then
                                            Text &= " vom " & DateTo8(.HBDatum)
                                        End If
                                        If Len(.HBAZ) > 0 Then
                                            Text &= ", AZ: " & .HBAZ
                                        End If
                                    End With
                                    If Testen Then
                                        Faktor += 1
                                    Else
                                        Drucker.mm(Zeile, 20, "Haftbefehl d. Amtsgerichts:")
                                        Drucker.mm(Zeile, 55, Text)
                                    End If
                                    Zeile += Schritt
                                End If
                            End If
                            If mWeitereAZ And Len(.WeitereAZ) > 0 Then
                                If Testen Then
                                    Faktor += 1
                                Else
                                    Drucker.mm(Zeile, 20, "weitere AZ. der Titel:")
                                    Drucker.mm(Zeile, 55, .WeitereAZ)
                                End If
                                Zeile += Schritt
                            End If
                            If mVerfahrensNummerDrucken Then
                                If Len(.Verfahrensnummer) > 0 Then
                                    If Testen Then
                                        Faktor += 1
                                    Else
                                        Drucker.mm(Zeile, 20, "Verfahrensnr. EAO:")
                                        Drucker.mm(Zeile, 55, .Verfahrensnummer)
                                    End If
                                    Zeile += Schritt
                                End If
                            End If
                            If mAktFord Then
                                If Testen Then
                                    Faktor += 1
                                Else
                                    Drucker.mm(Zeile, 20, "Aktuelle Forderungshöhe:")
                                    Drucker.mm(Zeile, 55, FormatCurrency(.GesamtForderung))
                                End If
                                Zeile += Schritt
                            End If
                            If mEingFord Then
                                If Testen Then
                                    Faktor += 1
                                Else
                                    Drucker.mm(Zeile, 20, "ursprüngliche Forderung:")
                                    Drucker.mm(Zeile, 55, FormatCurrency(.Forderung_Betrag))
                                End If
                                Zeile += Schritt
                            End If
                            With Akte.Zahlungen
                                ' Option 1 prints the total with the count, singular or plural,
                                ' for example "(3 Zahlungen)". Option 2 prints a label and one row
                                ' per payment with amount and date. Without payments neither
                                ' applies.
                                If mZahl = 1 And .Count > 0 Then
                                    Summe = .Summe
                                    If .Count = 1 Then
                                        Text = " Zahlung)"
                                    Else
                                        Text = " Zahlungen)"
                                    End If
                                    If Testen Then
                                        Faktor += 1
                                    Else
                                        Drucker.mm(Zeile, 20, "Summe d. Zahlungen:")
                                        Drucker.mm(Zeile, 55, FormatCurrency(Summe) & " (" & .Count & Text)
                                    End If
                                    Zeile += Schritt
                                ElseIf mZahl = 2 And .Count > 0 Then
                                    If Not Testen Then
                                        Drucker.mm(Zeile, 20, "Zahlungen:")
                                    End If
                                    For i = 1 To .Count
                                        If Testen Then
                                            Faktor += 1
                                        Else
                                            With .Zahlung(i)
                                                Drucker.mm(Zeile, 55, FormatCurrency(.Betrag) & " vom " & DateTo8(.Datum))
                                            End With
                                        End If
                                        Zeile += Schritt
                                    Next
                                End If
                            End With
                        Else
                            If Testen Then
                                Faktor += 1
                            Else
                                Drucker.mm(Zeile, 20, "Zustellungsauftrag!")
                            End If
                            Zeile += Schritt
                        End If

                        ' Notes 1 to 4 are printed when non-empty. xv makes the label appear only
                        ' once, on the row of the first note.
                        If mVermerk Then
                            With Akte
                                For i = 1 To 4
                                    If Len(.Vermerk(i)) > 0 Then
                                        If Not xv Then
                                            If Not Testen Then
                                                Drucker.mm(Zeile, 20, "Vermerke:")
                                            End If
                                            xv = True
                                        End If
                                        If Testen Then
                                            Faktor += 1
                                        Else
                                            Drucker.mm(Zeile, 55, .Vermerk(i))
                                        End If
                                        Zeile += Schritt
                                    End If
                                Next
                            End With
                        End If

                        If mErl And Len(.Erledigung) > 0 Then
                            If Testen Then
                                Faktor += 1
                            Else
                                Drucker.mm(Zeile, 20, "Erledigung:")
                                Drucker.mm(Zeile, 55, .Erledigung)
                            End If
                            Zeile += Schritt
                        End If
                        If mErlDat And Len(.ErledigungsDatum) > 0 Then
                            If Testen Then
                                Faktor += 1
                            Else
                                Drucker.mm(Zeile, 20, "Erledigungsdatum:")
                                Drucker.mm(Zeile, 55, DateTo8(.ErledigungsDatum))
                            End If
                            Zeile += Schritt
                        End If
                    End With

                    ' Closes the frame with the column divider at 54 and the bottom rule, both 2.5
                    ' above the current row.
                    If Not Testen Then
                        .LinieMM(ObenLinien, 54, Zeile - 2.5, 54,,, FontLinien)
                        .LinieMM(Zeile - 2.5, 20, Zeile - 2.5, 195,,, FontLinien)
                    End If
                End With
            End If
        End If

        ' Test mode sets Zeile back to its value just after the PrintSchAnlage call. The estimate
        ' is that row plus Faktor rows, for example Faktor 4 gives Zeile + 14.
        If Testen Then
            Zeile = ObenLinien + 4
            Gesamt = Zeile + Faktor * Schritt
        End If

        Return Gesamt
    End Function

    ''' <summary>
    ''' Increments one inquiry counter in the statistics table for the year of GVDatum, keyed by the
    ''' year's last two digits. The counter is chosen by the j value that CToD returns, stored as
    ''' text, and committed immediately.
    ''' </summary>
    Private Sub SchreibeStatistik()
        Dim j As Integer
        Dim Jahr As Integer
        Dim Tag As Integer = 0

        CToD(Allgemein.GVDatum, Tag, j, Jahr)
        With Allgemein.StatistikAnfrageStA(Right(CStr(Jahr), 2))
            .Item(j) = CStr(IntVal(.Item(j)) + 1)

            .Commit()
        End With
    End Sub

    ''' <summary>
    ''' The values 1 and 2 equal the option positions on page 1 and the only registry values
    ''' InitAssi accepts.
    ''' </summary>
    Private Enum eAusgabe
        ausDrucken = 1                             ' Druckerausgabe
        ausEGVP = 2
    End Enum

    ''' <summary>
    ''' Control indices restart at 1 for each page, because each page numbers its own elements.
    ''' ctPrinter and ctSafeID both use 1 as alternatives. btnVorschau uses 101 to stay apart from
    ''' them.
    ''' </summary>
    Private Enum eAssiCtrls As Integer
        apgParteien = 1
        apgForderung
        apgFertigstellen

        ctTagEingangDrucken = 1
        ctArtAuftragDrucken
        ctGLVDrucken
        ctDrittschDrucken
        ctSchuldnerVertrDrucken
        ctAlleTitelDrucken
        ct758Drucken
        ctHaftbefehlDrucken
        ctWeitereAZDrucken
        ctVerfahrensNummer
        ctTrennlinieDrucken
        ctLinie
        ctAusgabeverfahren

        ctAktFordHoeheDrucken = 1
        ctFordHoeheTagEingangDrucken
        ctOptZahlungen
        ctVermerkeDrucken
        ctErledigungDrucken
        ctErledigungsDatumDrucken
        ctKuerzel

        ctPrinter = 1

        ctSafeID = 1
        ctDRNrSeparat
        ctStatistikErfassen
        ctKeineUnterschrift
        ctErgaenzung

        btnVorschau = 101
    End Enum

End Class
