' Searches the DR1 or DR2 register year by year for files whose debtors match a name, or lists the
' files linked to one DR number, and then prints either a balance list or an inquiry answer to the
' public prosecutor. The constructor's eAnfrageTyp fixes the mode for the form's lifetime and,
' with it, the registry key, the window title and whether a recipient address is edited. A search
' fills mDaten, and FuelleListe filters that array into lView, whose checked rows later drive
' every print path. When rows are checked, ErzeugeAusdruck opens a printer wizard in search mode,
' whose Ready event prints the list. In prosecutor mode it opens a page wizard whose AssReady
' handler stores the options in HKEY_CURRENT_USER and calls DruckeAnfrage.
Imports Workshop.GVDaten
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Adresse


''' <summary>
''' The form builds on WSFormUC, whose Go, ButtonEnabled, ChangeButton, AddCommand and CommandClick
''' members drive the button bar used throughout this class.
''' </summary>
Public Class frmSchuldnerSuche
    Inherits Workshop.WSRtmNet.WSFormUC

    ''' <summary>
    ''' Passed to the constructor. tpAnfrageStaatsanwalt (1) switches on prosecutor mode, with its
    ''' own registry key, a recipient address and the page wizard; any other value gives the debtor
    ''' search.
    ''' </summary>
    Public Enum eAnfrageTyp
        tpSchuldnerSuche = 0
        tpAnfrageStaatsanwalt
    End Enum

    ''' <summary>
    ''' IDs of the command buttons, compared against e.ID in the CommandClick handlers. The first
    ''' eight are numbered 0 to 7 and live on the form's bar.
    ''' </summary>
    Private Enum myButtons As Integer
        btnAuswahl
        btnAbbruch
        btnVorschau
        btnDrucken
        btnOK
        btnDRII
        btnErledigung
        btnHistory
        ''' <summary>
        ''' Set to 100 and only ever added to the wizard's button bar in Assi_AssInitialize, so it
        ''' is handled by Assi_CommandClick, not by the form's CommandClick.
        ''' </summary>
        btnAssiVorschau = 100
    End Enum

    ''' <summary>
    ''' stName searches the registers by debtor name through SearchData. stDRNr lists the files
    ''' linked to the DR number in wsDR through ReadLinkedFiles. The value is stored as "SuchTyp"
    ''' under mRegKey.
    ''' </summary>
    Private Enum eSuchTyp As Integer
        stName
        stDRNr
    End Enum

    ''' <summary>
    ''' Page and control numbers for the wizard. The values restart at 1 for each group, so
    ''' apgParteien, ctTagEingangDrucken, ctAktFordHoeheDrucken and ctPrinter are all 1. A control
    ''' number only means something together with the page it was created on.
    ''' </summary>
    Private Enum eAssiCtrls As Integer
        ''' <summary>
        ''' The three pages of the wizard when at least one file is checked. With nothing checked
        ''' there is a single page, and it is built like page 3.
        ''' </summary>
        apgParteien = 1
        apgForderung
        apgFertigstellen

        ''' <summary>
        ''' Page 1 controls, numbered 1 to 11. Assi_AssLoadPage sets .Elemente to
        ''' ctTrennlinieDrucken (11), the highest number on that page.
        ''' </summary>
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

        ''' <summary>
        ''' Page 2 controls, numbered 1 to 7. ctKuerzel (7) is the highest, and .Elemente is set to
        ''' it.
        ''' </summary>
        ctAktFordHoeheDrucken = 1
        ctFordHoeheTagEingangDrucken
        ctOptZahlungen
        ctVermerkeDrucken
        ctErledigungDrucken
        ctErledigungsDatumDrucken
        ctKuerzel

        ''' <summary>
        ''' Print-page controls, numbered 1 to 5. ctPrinter (1) is the control SavePrintResults
        ''' reads as Data(1), and ctErgaenzung (5) is both the RTF text field and the .Elemente
        ''' value of that page.
        ''' </summary>
        ctPrinter = 1
        ctDRNrSeparat
        ctStatistikErfassen
        ctKeineUnterschrift
        ctErgaenzung
    End Enum

    ''' <summary>
    ''' Registry subkeys below the program ID. The constructor copies REGKEYA (prosecutor mode) or
    ''' REGKEYB (search mode) into mRegKey, and every option the form reads or writes goes through
    ''' mRegKey.
    ''' </summary>
    Private ReadOnly REGKEYA As String = clsCommon.PROG_ID & "\AnfrageStaatsanwalt"
    Private ReadOnly REGKEYB As String = clsCommon.PROG_ID & "\SchuldnerSuchen"
    Private ReadOnly REGKEYC As String = clsCommon.PROG_ID & "\Sammeleintragung"
    ''' <summary>
    ''' Column headers for lView, split at "|" by Allgemein.AdjustListView. The seven columns are
    ''' SubItems 0 to 6. Column 5 (debtor name) and column 6 (debtor number) are read back by index
    ''' in Akte, DruckeAnlagen and mPrinterAssi_Ready, so the column order must not change.
    ''' </summary>
    Private Const FORMATSTRING As String = "DR-Nr.|Datum|Auftrag|Saldo EUR|Gläubiger|Schuldner|Sch-Nr."
    ''' <summary>
    ''' Horizontal positions passed to Druck.mm and LinieMM. Spalte1 is the label column. SPALTE2 is
    ''' where party addresses start in the balance list, and SPALTEDET (44 + 62 = 106) is the value
    ''' column of its detailed view. Spalte1 is also used as the starting line, 20.
    ''' </summary>
    Private Const Spalte1 As Double = 20
    Private Const SPALTE2 As Double = 44
    Private Const SPALTEDET As Double = SPALTE2 + 62
    ''' <summary>
    ''' Vertical limit for page breaks. The balance list starts a new page once Zeile reaches it,
    ''' and DruckeAnlagen starts one when the measured end of a block would pass it.
    ''' </summary>
    Private Const MAXZEILE As Integer = 250
    ''' <summary>
    ''' Registry value name under PROG_ID\Forms\&lt;mRegistryName&gt; that holds the list's column
    ''' widths as numbers joined by "|".
    ''' </summary>
    Private Const SPALTENBREITE As String = "pxSpaltenbreite"

    ''' <summary>
    ''' Search rows, with the field index first and the file second: 0 DR number, 1 date, 2 order
    ''' type, 3 creditor, 4 debtor, 5 debtor number. SearchData sets it to Nothing before a search,
    ''' and ReadLinkedFiles redimensions it. FuelleListe only reads it.
    ''' </summary>
    Private mDaten(,) As String
    ''' <summary>
    ''' Width of the txtVon caption plus ABSTAND. It is shared as the title width of txtName,
    ''' txtVon, txtBis and wsDR, so their input areas line up.
    ''' </summary>
    Private mTitleWidth As Integer
    ''' <summary>
    ''' Fixed in the constructor. It decides the registry key, the list's column 4 header, the
    ''' recipient group and whether printing goes through the wizard or the printer assistant.
    ''' </summary>
    Private ReadOnly mAnfrageStaatsanwalt As Boolean
    Private mKalenderHelper As WSRtmNet.clsKalenderHelper
    Private ReadOnly mRegKey As String
    ''' <summary>
    ''' Register being searched and printed (DR1 or DR2). It is set from optDR1/optDR2 in SearchData
    ''' and optSuche0_Click, and is forced to DR2 for the DR-number search. It is used again when
    ''' files are reopened for printing.
    ''' </summary>
    Private mRegister As GVDaten.Enums.eSperren
    ''' <summary>
    ''' Day numbers from clsCommon.JulianDay, set when a name search starts. FuelleListe compares
    ''' each file's order date with them, and a value of 0 disables that bound.
    ''' </summary>
    Private VonDatum As Integer
    Private BisDatum As Integer
    ''' <summary>
    ''' Resume point for CheckSchuldner: the index of the last debtor it examined. The next call
    ''' continues at LetzterSchuldner + 1. PrintParteien and DruckeAnfrage reset it to 0 to start
    ''' over with debtor 1.
    ''' </summary>
    Private LetzterSchuldner As Integer
    ''' <summary>
    ''' Period shown on printouts, set by ErzeugeAusdruck from txtVon/txtBis, with defaults when a
    ''' field is empty.
    ''' </summary>
    Private Von As String
    Private Bis As String
    ''' <summary>
    ''' Copies of the oldest-first, quick-search and only-open options, taken when a name search
    ''' starts. DisposeWS stores these copies, not the current control states.
    ''' </summary>
    Private mAeltesteZuerst As Boolean
    Private mNurNichtErledigte As Boolean
    Private mSchnell As Boolean
    ''' <summary>
    ''' Sum of the claims of all rows added since the last Starten click. btnOK resets it, and
    ''' FuelleListe adds to it and shows it in lblInfo.
    ''' </summary>
    Private mSummeFord As Double
    ''' <summary>
    ''' Target state for the select-all toggle. Go sets it to True, so the first click on btnAuswahl
    ''' unchecks every row.
    ''' </summary>
    Private mAlleAusgewaehlt As Boolean
    ''' <summary>
    ''' Passed to PrintAnfrageDetail as the line argument: 30 when set, 10 otherwise.
    ''' </summary>
    Private mFetteLinien As Boolean

    'der Antrag zum Druck der Anfrage beim Staatsanwalt
    Private mTag As Boolean
    ''' <summary>
    ''' Number of copies. SavePrintResults raises any value of 0 or less to 1. DruckeAnlagen ignores
    ''' it when mSeparat is set.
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
    Private mAktFord As Boolean
    Private mEingFord As Boolean
    ''' <summary>
    ''' Payment detail level from the page 2 option buttons: 1 prints the sum and count, 2 prints
    ''' each payment with its date, and any other value prints no payments.
    ''' </summary>
    Private mZahl As Integer
    Private mVermerk As Boolean
    Private mErl As Boolean
    Private mErlDat As Boolean
    ''' <summary>
    ''' Text abbreviation entered on page 2. Assi_AssValidate looks it up in DBs.Texte. Only when it
    ''' and mNachrichtenText are both non-empty does the found text replace the default addition on
    ''' the print page.
    ''' </summary>
    Private mKuerzel As String
    Private mKeineUnterschrift As Boolean
    ''' <summary>
    ''' Addition to the cover letter as RTF from the wizard's ctErgaenzung field. DruckeAnfrage
    ''' converts it to plain text before appending it.
    ''' </summary>
    Private mText As String
    Private mDruckerName As String
    Private mSchacht As Integer
    ''' <summary>
    ''' Either Druck.eDruckAttribute.Duplex or 0.
    ''' </summary>
    Private mDuplex As Integer
    ''' <summary>
    ''' Field 3 of the DBs.Texte record found for mKuerzel during page 2 validation.
    ''' </summary>
    Private mNachrichtenText As String
    ''' <summary>
    ''' True only while Assi_CommandClick runs a preview. Assi_AssReady tests it so that previews
    ''' never write statistics.
    ''' </summary>
    Private mPreview As Boolean
    ''' <summary>
    ''' One page per file in the attachments. It also forces the attachment job to one copy.
    ''' </summary>
    Private mSeparat As Boolean
    Private mStatistik As Boolean
    ''' <summary>
    ''' True when ErzeugeAusdruck found no checked row. The wizard then has one page, and the letter
    ''' carries mTextKeinVerfahren instead of a file list.
    ''' </summary>
    Private mKeineVerfahrenAnhaengig As Boolean
    ''' <summary>
    ''' "No proceedings" message. InitPrintPage fills it from a template with %1 to %3, and
    ''' SavePrintResults takes back the edited text.
    ''' </summary>
    Private mTextKeinVerfahren As String


    ''' <summary>
    ''' Printer wizard for the balance list in search mode. Its Preview and Ready events do the
    ''' actual printing.
    ''' </summary>
    Private WithEvents mPrinterAssi As clsPrinterAssi
    Private mSuchTyp As eSuchTyp
    Private ReadOnly mRegistryName As String
    Private mVerfahrensNummerDrucken As Boolean
    Private mJahr As Integer
    ''' <summary>
    ''' Row that last had focus, kept by lView_SelectedIndexChanged. It stays set after the list is
    ''' cleared.
    ''' </summary>
    Private mSelectedItm As ListViewItem = Nothing
    ''' <summary>
    ''' Number of checked rows counted in DruckeAnfrage. It is the upper index of the 1-based
    ''' mToPrint built there.
    ''' </summary>
    Private mAnzahlAkten As Integer
    ''' <summary>
    ''' Page counter for the attachments. After DruckeAnlagen it equals the number of attachment
    ''' pages, which the cover letter quotes.
    ''' </summary>
    Private mSeite As Integer
    ''' <summary>
    ''' DR numbers of the checked rows. ErzeugeAusdruck fills it from index 0 for the balance list,
    ''' and DruckeAnfrage rebuilds it from index 1 for the attachments.
    ''' </summary>
    Private mToPrint() As String
    ''' <summary>
    ''' List row index of each checked row, filled from index 0 by ErzeugeAusdruck only.
    ''' DruckeAnlagen therefore reads mSelIndex(i - 1) for its 1-based file i.
    ''' </summary>
    Private mSelIndex() As Integer
    ''' <summary>
    ''' Quick overview (True) or detailed print, taken from optUebersicht0 when printing starts.
    ''' </summary>
    Private mSchnellUebersicht As Boolean
    ''' <summary>
    ''' Recipient address for the attachment header and the letter. DruckeAnfrage sets it from
    ''' wsAdresse, and PrintHeaderAnfrage prints it.
    ''' </summary>
    Private Adr As Adresse
    Private mSchuldnerName As String
    Private ReadOnly mExportFileNr As Integer
    ''' <summary>
    ''' Stored column widths, split from the registry string and handed to Allgemein.AdjustListView.
    ''' </summary>
    Private mColWidth() As String
    ''' <summary>
    ''' Progress dialog that exists only while SearchData runs. DisposeWS also disposes it if it
    ''' still exists.
    ''' </summary>
    Private mInfo As clsProgress
    ''' <summary>
    ''' Prosecutor wizard. InitAssi creates it, shows it modally and disposes it, and its events
    ''' build the pages and trigger printing.
    ''' </summary>
    Private WithEvents Assi As WSRtmNet.frmWSAssistent
    ''' <summary>
    ''' Splitter position of the wizard's printer control. Go reads it, CreateWSPrinter gets it, and
    ''' SavePrintResults writes it back.
    ''' </summary>
    Private mSplitterDistance As Integer
    ''' <summary>
    ''' The mode is decided before InitializeComponent, but the mode-dependent settings follow it
    ''' because they touch wsAdresse and Me.Text. mRegistryName and mRegKey are ReadOnly, so they
    ''' can only be set here.
    ''' </summary>
    Public Sub New(Typ As eAnfrageTyp)

        ' A Typ outside the enum leaves mAnfrageStaatsanwalt False, which means search mode.
        Select Case Typ
            Case eAnfrageTyp.tpSchuldnerSuche
                mAnfrageStaatsanwalt = False
            Case eAnfrageTyp.tpAnfrageStaatsanwalt
                mAnfrageStaatsanwalt = True
        End Select

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        If mAnfrageStaatsanwalt Then
            mRegistryName = "frmAnfrageSTA"
            mRegKey = REGKEYA
            Me.Text = "Anfrage Staatsanwaltschaft"
            ' Only in prosecutor mode is the address control given the address records. In search
            ' mode it gets none.
            wsAdresse.RecordSet = DBs.Adressen.Records
        Else
            mRegistryName = "frmSaldenListe"
            mRegKey = REGKEYB
            Me.Text = "Schuldnersuche"
            wsAdresse.RecordSet = Nothing
        End If

        ' btnAuswahl and btnAbbruch exist already and are only relabelled; the other five are
        ' added. Load then disables all of them except Abbruch until there is input or a result.
        ChangeButton(myButtons.btnAuswahl, "alle Aus&wählen")
        ChangeButton(myButtons.btnAbbruch, WSRtmNet.clsRtm.StandardText(WSRtmNet.Declarations.StringIDs.Cancel), "Abbruch")
        AddCommand(myButtons.btnDrucken, WSRtmNet.clsRtm.StandardText(WSRtmNet.Declarations.StringIDs.Print), "Drucken", False, True, Nothing, Nothing, 0, False)
        AddCommand(myButtons.btnOK, "&Starten", "Suche starten", False, True, Nothing, Nothing, 0, False)
        AddCommand(myButtons.btnDRII, "Re&gister", "Akte im Register öffnen", False, True, Nothing, Nothing, 0, False)
        AddCommand(myButtons.btnErledigung, "Er&ledigung (F7)", "Erledigung anzeigen", False, True, Nothing, Nothing, 0, False)
        AddCommand(myButtons.btnHistory, "Histor&y", "Zeigt die History zur gewählten Akte", False, True, Nothing, Nothing, 0, False)

        ' Skipped when WSDesignMode reports the designer. The four year options count down from
        ' the year in the last four characters of clsCommon.DA8: for year YY they read "ab YY" to
        ' "ab YY-3". IndexWert holds the bare year, which Load and optJahr0_Click copy into mJahr.
        If Not clsRtm.WSDesignMode(Me) Then
            Dim YY As Integer = clsRtm.IntVal(Strings.Right(clsCommon.DA8, 4))
            optJahr0.Text = $"ab {YY}"
            optJahr1.Text = $"ab {YY - 1}"
            optJahr2.Text = $"ab {YY - 2}"
            optJahr3.Text = $"ab {YY - 3}"
            optJahr0.IndexWert = YY
            optJahr1.IndexWert = YY - 1
            optJahr2.IndexWert = YY - 2
            optJahr3.IndexWert = YY - 3
        End If

    End Sub

    ''' <summary>
    ''' Runs the base Go, then prepares the select-all toggle and reads the splitter position that
    ''' InitPrintPage later gives to the printer control. It always returns OK.
    ''' </summary>
    Public Overrides Function Go(GoParams As WSRtmNet.GoParams) As DialogResult
        MyBase.Go(GoParams)
        mAlleAusgewaehlt = True

        mSplitterDistance = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "SplitterDistance"))

        Return DialogResult.OK

    End Function

    ''' <summary>
    ''' Called from FontChanged. It lays the filter controls out from measured text. H is the
    ''' caption height of grpDR, used as the top offset inside the groups. TopPos is the left
    ''' panel's client width, used for the group widths.
    ''' </summary>
    Private Sub Adjust()

        Dim Liste As New List(Of Editfield)
        Dim H As Integer
        Dim TopPos As Integer = flowLeft.ClientRectangle.Width
        H = clsRtm.WSMeasureText(grpDR.Text, Font, True).Height
        optDR1.Location = New Point(clsCommon.ABSTAND, H)
        optDR2.Location = New Point(optDR1.Right + clsCommon.ABSTAND, H)
        With grpDR
            .Width = TopPos
            .Height = optDR1.Bottom + clsCommon.ABSTAND
        End With

        grpJahrgang.Width = TopPos
        mTitleWidth = clsRtm.WSMeasureText(txtVon.Caption, Font, True).Width + clsCommon.ABSTAND
        wsDR.TitleWidth = mTitleWidth
        With Liste
            .Add(txtName)
            .Add(txtVon)
            .Add(txtBis)
        End With

        clsRtm.SizeEditfield(Liste, mTitleWidth, False)
        With txtVon
            .Location = New Point(clsCommon.ABSTAND, H)
            ' The date input is sized by measuring the sample "33.33.33333", a string of the
            ' length of a date. txtBis copies the width so both fields match.
            .InhaltWidth = clsRtm.WSMeasureText("33.33.33333", Font, True).Width + clsCommon.ABSTAND
        End With

        With txtBis
            ' txtBis sits below txtVon with a gap of three ABSTAND.
            .Location = New Point(clsCommon.ABSTAND, txtVon.Top + txtVon.Height + (3 * clsCommon.ABSTAND))
            .InhaltWidth = txtVon.InhaltWidth
        End With

        ' The year options sit right of the date fields, two per row: optJahr0 and optJahr1 beside
        ' txtVon, optJahr2 and optJahr3 beside txtBis.
        optJahr0.Location = New Point(txtVon.Right + (8 * clsCommon.ABSTAND), txtVon.Top)
        optJahr1.Location = New Point(optJahr0.Right + clsCommon.ABSTAND, optJahr0.Top)

        optJahr2.Location = New Point(txtBis.Right + (8 * clsCommon.ABSTAND), txtBis.Top)
        optJahr3.Location = New Point(optJahr2.Right + clsCommon.ABSTAND, optJahr2.Top)

        ' Each mode shows exactly one of the two option groups: recipient address for the
        ' prosecutor, search settings otherwise.
        If mAnfrageStaatsanwalt Then
            grpEmpfaenger.Visible = True
            grpEinstellungen.Visible = False
        Else
            grpEinstellungen.Visible = True
            grpEmpfaenger.Visible = False
        End If

        ToolTipText(optSuche0) = "Standardeinstellung, sucht nach dem Namen d. Schuldn."
        ToolTipText(optSuche1) = "Findet miteinander verknüpfte Akten"

    End Sub

    ''' <summary>
    ''' Starts with every action button disabled, hooks calendar pickers to both date fields,
    ''' restores the year, column widths and search options from mRegKey, and in prosecutor mode
    ''' fixes the search to names in DR2 and restores the recipient.
    ''' </summary>
    Private Sub frmSchuldnerSuche_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        FRMRELEASE = "1.0"
        FRMERSTELLTVON = "Erika Muster"
        FRMDATE = "26.08.2019"


        ButtonEnabled(myButtons.btnHistory) = False
        ButtonEnabled(myButtons.btnErledigung) = False
        ButtonEnabled(myButtons.btnDRII) = False
        ButtonEnabled(myButtons.btnOK) = False
        ButtonEnabled(myButtons.btnDrucken) = False
        ButtonEnabled(myButtons.btnAuswahl) = False
        lblInfo.Text = vbNullString
        mKalenderHelper = New WSRtmNet.clsKalenderHelper
        mKalenderHelper.Add(Me, txtVon, Nothing)
        mKalenderHelper.Add(Me, txtBis, Nothing)

        lblInfo.Text = vbNullString
        ' The DR1/DR2 choice is hidden when Allgemein.Schalter.DR1imDR2 is set. SearchData still
        ' reads optDR1/optDR2 to pick mRegister.
        grpDR.Visible = Not Allgemein.Schalter.DR1imDR2
        optSuche0.Checked = True
        ' The current year from the last four characters of clsCommon.DA8. It is the upper limit
        ' for the stored year.
        Dim DRYear As Integer = CInt(Strings.Right(clsCommon.DA8, 4))


        mJahr = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "OptIndex"))
        ' A stored year is only kept if it lies between 1 and the current year. A missing value,
        ' which IntVal turns into 0, or a future year falls back to the current year.
        If mJahr > DRYear OrElse mJahr <= 0 Then mJahr = DRYear

        ' Checks the year option whose IndexWert equals mJahr. If none of the four matches, for
        ' example an older stored year, no option is checked here.
        For Each C As Control In grpJahrgang.Controls
            If TypeOf C Is wsRadiobutton Then
                With DirectCast(C, wsRadiobutton)
                    If .IndexWert = mJahr Then
                        DirectCast(C, RadioButton).Checked = True
                        Exit For
                    End If
                End With
            End If
        Next

        ' The widths must be read before AdjustListView applies them together with the headers
        ' from FORMATSTRING.
        ReadColWidth()
        Allgemein.AdjustListView(lView, FORMATSTRING, mColWidth)
        ' Prosecutor mode always searches by name in DR2. The register group is locked, and column
        ' 4 is relabelled "Forderung".
        If mAnfrageStaatsanwalt Then
            mSuchTyp = eSuchTyp.stName
            optDR2.Checked = True
            grpDR.Enabled = False
            lView.Columns(4).Text = "Forderung"

            ReadReg()

        Else
            ' Search mode restores the last search type. optSuche0 was checked above regardless of
            ' the stored type.
            mSuchTyp = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "SuchTyp"))
        End If


        ' DRYear is only a scratch integer from here on. The year it held is no longer needed.
        ' The quick overview is the default; the stored choice (True = quick) is taken back.
        Dim Schnell As String = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Schnellsuche")
        optUebersicht0.Checked = Len(Schnell) = 0 OrElse clsRtm.IntVal(Schnell) <> 0
        optUebersicht1.Checked = Not optUebersicht0.Checked

        ' chkOpt1 (oldest first) and tblOben (only open files) are restored with any nonzero
        ' stored value meaning checked.
        DRYear = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "AlteZuerst"))
        chkOpt1.Checked = DRYear <> 0

        DRYear = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "NurNichtErledigte"))
        tblOben.Checked = DRYear <> 0

    End Sub


    ''' <summary>
    ''' Every font change redoes the measured layout in Adjust.
    ''' </summary>
    Private Sub frmSchuldnerSuche_FontChanged(sender As Object, e As EventArgs) Handles Me.FontChanged

        Adjust()

    End Sub

    ''' <summary>
    ''' Keeps the groups and the name field as wide as the left panel less one ABSTAND. The year
    ''' group is as high as its lower date field. The two option groups follow the height of
    ''' tblEinstellungen.
    ''' </summary>
    Private Sub flowLeft_SizeChanged(sender As Object, e As EventArgs) Handles flowLeft.SizeChanged
        Dim TopPos As Integer = flowLeft.ClientRectangle.Width - clsCommon.ABSTAND
        grpDR.Width = TopPos
        grpEmpfaenger.Width = TopPos
        txtName.Width = TopPos
        grpJahrgang.Width = TopPos
        grpJahrgang.Height = txtBis.Bottom + clsCommon.ABSTAND

        grpEinstellungen.Width = TopPos - clsCommon.ABSTAND
        grpEinstellungen.Height = tblEinstellungen.Height - (2 * clsCommon.ABSTAND)

        grpEmpfaenger.Width = TopPos - clsCommon.ABSTAND
        grpEmpfaenger.Height = tblEinstellungen.Height - (2 * clsCommon.ABSTAND)
    End Sub

    ''' <summary>
    ''' Answers requests for objects by name; the match ignores case. "AKTE" gives the selected file
    ''' through the Akte property. "ADRESSE" gives the recipient only in prosecutor mode. Every
    ''' other name gives Nothing.
    ''' </summary>
    Default Public Overrides ReadOnly Property [Object](ObjType As String) As Object
        Get
            [Object] = Nothing
            Select Case Strings.UCase(ObjType)
                Case "AKTE"
                    [Object] = Akte
                Case "ADRESSE"
                    If mAnfrageStaatsanwalt Then
                        [Object] = wsAdresse.Adresse
                    End If
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Opens the file of the last focused row from the DR2 register and sets its current debtor
    ''' from column 6. A missing, zero or negative debtor number becomes 1. The result is Nothing
    ''' when no row has had focus or the file cannot be opened.
    ''' </summary>
    Public ReadOnly Property Akte As DRAkte
        Get
            Dim A As DRAkte = Nothing

            If mSelectedItm IsNot Nothing Then
                With mSelectedItm
                    Dim OldSchuldner As Integer
                    OldSchuldner = clsRtm.IntVal(.SubItems(6).Text)
                    If OldSchuldner < 1 Then OldSchuldner = 1
                    A = Allgemein.Register.Akte(GVDaten.Enums.eSperren.DR2, .Text, False, Enums.AktenFehler.keinFehler, False)
                    If A IsNot Nothing Then
                        A.AktuellerSchuldner = OldSchuldner
                    End If
                End With
            End If

            Return A
        End Get
    End Property

    ''' <summary>
    ''' Builds the print page of the wizard. It holds the printer control, slot 2 (a hint label with
    ''' nothing checked, otherwise the separate-page checkbox), the statistics and signature
    ''' checkboxes, and an RTF field. The RTF field is prefilled with the letter text of the current
    ''' mode.
    ''' </summary>
    Private Sub InitPrintPage()

        With Assi
            If mKeineVerfahrenAnhaengig Then
                ' The template is rebuilt on each call. %1 gets the trimmed search name, and %2
                ' and %3 get the Von and Bis strings that ErzeugeAusdruck set before the wizard
                ' opened.
                mTextKeinVerfahren = "gegen den Schuldner %1 sind im Zeitraum %2 - %3 keine Verfahren bei mir anhängig."
                clsRtm.InsertMsg(mTextKeinVerfahren, 1, Trim(txtName.Text))
                clsRtm.InsertMsg(mTextKeinVerfahren, 2, Von)
                clsRtm.InsertMsg(mTextKeinVerfahren, 3, Bis)
            End If

            .Elemente = eAssiCtrls.ctErgaenzung
            ' The printer control starts from the stored printer, tray, copies and duplex flag. A
            ' stored duplex value other than 0 counts as on.
            .CreateWSPrinter(eAssiCtrls.ctPrinter, mDruckerName, mSchacht, mAnzahl, True, mDuplex <> 0, False, False, Nothing, vbNullString, mSplitterDistance)

            If mKeineVerfahrenAnhaengig Then
                .CreateData(eAssiCtrls.ctDRNrSeparat, Declarations.assControlType.eLabel, , Declarations.eEditfieldTypen.typALLES, "Ergänzen Sie den unten angezeigten Text nach Ihren Vorstellungen.")
            Else
                .CreateCheckbox(eAssiCtrls.ctDRNrSeparat, "für jede DR-&Sache eine separate Seite", mSeparat)
            End If

            ' The statistics checkbox is only enabled when the configured state is Bayern. Its
            ' caption shows the code from GibStatistikKennziffer(340, False), and its tooltip
            ' points to the Rechnen menu.
            .CreateCheckbox(eAssiCtrls.ctStatistikErfassen, "Anfrage der StA statistisch erfassen (Kennz. " & Allgemein.GibStatistikKennziffer(340, False) & ")", mStatistik,
                            "Im Menü ""Rechnen"" kann diese Statistik ausgewertet werden").Enabled = (Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.Bayern)
            .CreateCheckbox(eAssiCtrls.ctKeineUnterschrift, "Keine Unterschrift unter die Nachricht drucken", mKeineUnterschrift)

            With .Data(eAssiCtrls.ctErgaenzung)
                .TypeOfControl = Declarations.assControlType.eRTF
                If mKeineVerfahrenAnhaengig Then
                    .Hilfe = "Mitteilung an die Staatsanwaltschaft"
                    ' A text chosen by abbreviation on page 2 wins over the default text only when
                    ' both the abbreviation and the looked-up text are non-empty.
                    If Len(mKuerzel) > 0 AndAlso Len(mNachrichtenText) > 0 Then
                        .Result = mNachrichtenText
                    Else
                        .Result = mTextKeinVerfahren
                    End If
                Else
                    .Hilfe = "Ergänzung zu&m Anschreiben"
                    If Len(mKuerzel) > 0 AndAlso Len(mNachrichtenText) > 0 Then
                        .Result = mNachrichtenText
                    Else
                        .Result = mText
                    End If
                End If

                ' UseHeight lets the RTF field take the remaining height of the page.
                .UseHeight = True
            End With
        End With

    End Sub

    ''' <summary>
    ''' Copies the print page back into fields: printer, tray, copies and duplex from the printer
    ''' control (Data(1) is ctPrinter), and the edited text into the field that the current mode
    ''' prints. The splitter position is written to the registry at once. The other values are only
    ''' written in Assi_AssReady.
    ''' </summary>
    Private Sub SavePrintResults()

        With Assi
            With .Data(1)
                mDruckerName = .Druckername
                mSchacht = .Schacht
                mAnzahl = .AnzahlDrucke
                If .Duplex Then
                    ' mDuplex only ever holds Druck.eDruckAttribute.Duplex or 0, so a duplex
                    ' setting can be stored as a number.
                    mDuplex = Druck.eDruckAttribute.Duplex
                Else
                    mDuplex = 0
                End If
                mSplitterDistance = .SplitterDistance
                clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Splitterdistance", mSplitterDistance)
            End With

            ' A copy count of 0 or less becomes 1, so the jobs built later never have zero copies.
            If mAnzahl <= 0 Then mAnzahl = 1
            mSeparat = .ResultBoolean(eAssiCtrls.ctDRNrSeparat)
            mStatistik = .ResultBoolean(eAssiCtrls.ctStatistikErfassen)
            mKeineUnterschrift = .ResultBoolean(eAssiCtrls.ctKeineUnterschrift)
            If mKeineVerfahrenAnhaengig Then
                mTextKeinVerfahren = .Result(eAssiCtrls.ctErgaenzung)
            Else
                mText = .Result(eAssiCtrls.ctErgaenzung)
            End If

        End With

    End Sub

    ''' <summary>
    ''' Reads one register year at a time into mDaten and calls FuelleListe after each, so the list
    ''' and lblInfo grow year by year. JahrArray holds two-digit year suffixes. With VonJahr 2010
    ''' and BisJahr 2012 it holds "12", "11", "10", or "10", "11", "12" with mAeltesteZuerst.
    ''' </summary>
    Private Sub SearchData(VonJahr As Integer, BisJahr As Integer, SuchString As String, Optional Clear As Boolean = True, Optional Export As Boolean = False)

        Dim JahrArray(BisJahr - VonJahr) As String
        Dim i As Integer
        If clsRtm.IsBound(JahrArray) Then
            For i = LBound(JahrArray) To UBound(JahrArray)
                If Not mAeltesteZuerst Then
                    JahrArray(i) = Strings.Right(CStr(VonJahr + UBound(JahrArray) - i), 2)
                Else
                    JahrArray(i) = Strings.Right(CStr(VonJahr + i), 2)
                End If

            Next
        End If

        mDaten = Nothing
        ' The register comes from the DR1/DR2 options on every call, whatever mRegister held
        ' before.
        If optDR1.Checked Then
            mRegister = GVDaten.Enums.eSperren.DR1
        Else
            mRegister = GVDaten.Enums.eSperren.DR2
        End If

        ' Clear = False keeps the rows already in the list, and new hits are added below them.
        If Clear Then lView.Items.Clear()

        ' A progress dialog is only created if none is open. It is disposed after the last year,
        ' so mInfo is Nothing between searches.
        If mInfo Is Nothing Then
            mInfo = New clsProgress
            mInfo.Go(GoParams, clsProgress.ProgressDialogTyp.ProgressBar, "Durchsuche Register")
        End If

        If clsRtm.IsBound(JahrArray) Then
            For i = LBound(JahrArray) To UBound(JahrArray)
                If mInfo IsNot Nothing Then
                    mInfo.Caption = "Suche im Jahrgang " & JahrArray(i)
                End If
                lblInfo.Text = "Ich durchsuche das Dienstregister " & JahrArray(i) & "..."
                lblInfo.Refresh()
                ' With mSchnell set, only the debtor of the register entry is searched
                ' (eSearchIn.sSchuldner), otherwise every debtor of each file.
                If Not mSchnell Then
                    Allgemein.LeseGanzesRegister(mRegister, clsRtm.IntVal(JahrArray(i)), mDaten, SuchString, GVDaten.Enums.eSearchIn.sAlleSchuldner, True, , mInfo)
                Else
                    Allgemein.LeseGanzesRegister(mRegister, clsRtm.IntVal(JahrArray(i)), mDaten, SuchString, GVDaten.Enums.eSearchIn.sSchuldner, True, , mInfo)
                End If
                ' FuelleListe applies the date and completion filters to each year's rows and
                ' updates the hit count and claim total.
                FuelleListe(Export)
            Next
        End If
        If mInfo IsNot Nothing Then
            mInfo.Dispose()
            mInfo = Nothing
        End If

    End Sub


    ''' <summary>
    ''' Sets every row's check box to mAlleAusgewaehlt through the Checked property.
    ''' </summary>
    Private Sub SelectItems()

        Dim i As Integer

        With lView
            For i = 0 To .Items.Count - 1
                Checked(i) = mAlleAusgewaehlt
            Next

        End With

    End Sub
    ''' <summary>
    ''' Restores the recipient from the values Adresse0 to Adresse4 under mRegKey. DisposeWS writes
    ''' the same names in prosecutor mode.
    ''' </summary>
    Private Sub ReadReg()
        With wsAdresse
            .Name1 = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Adresse0")
            .Name2 = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Adresse1")
            .Strasse = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Adresse2")
            .PLZOrt = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Adresse3")
            .AZ = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Adresse4")
        End With

    End Sub
    ''' <summary>
    ''' Walks mDaten file by file and opens each one into a single reused DRAkte, with
    ''' NoRecordSearch set only during the read. A file is kept when its order date lies within
    ''' VonDatum..BisDatum and, if only open files are wanted, it has no completion date. Kept files
    ''' become checked list rows, or a semicolon-separated line when Export is set, and add their
    ''' claim to mSummeFord.
    ''' </summary>
    Private Sub FuelleListe(Optional Export As Boolean = False)

        Dim i As Integer
        Dim Item As ListViewItem = Nothing
        Dim A As DRAkte = Nothing
        Dim Forderung As Double
        Dim Passt As Boolean
        Dim UExport As String = String.Empty
        If clsRtm.IsBound(mDaten) Then
            A = New DRAkte
            For i = 0 To UBound(mDaten, 2)
                If A IsNot Nothing Then
                    With A
                        .NoRecordSearch = True
                        .Lesen(mRegister, mDaten(0, i), True)
                        ' A bound of 0 is ignored. For example, with VonDatum set and BisDatum 0,
                        ' every file from VonDatum on is kept.
                        If VonDatum > 0 Then
                            Passt = clsCommon.JulianDay(.AuftragsEingang) >= VonDatum
                        Else
                            Passt = True
                        End If
                        If Passt Then
                            If BisDatum > 0 Then Passt = clsCommon.JulianDay(.AuftragsEingang) <= BisDatum
                        End If
                        If mNurNichtErledigte Then
                            If Passt Then
                                ' Completion is read from ErledigungsDatum for DR2 files and from
                                ' ErlDatum_4a for all others. Any non-empty value drops the file.
                                If .Register = GVDaten.Enums.eSperren.DR2 Then
                                    Passt = Len(.ErledigungsDatum) = 0
                                Else
                                    Passt = Len(.ErlDatum_4a) = 0
                                End If
                            End If
                        End If

                        If Passt Then
                            If Export Then
                                UExport = Allgemein.MachDRNr6st(mDaten(0, i), True) & ";"
                            Else
                                Item = lView.Items.Add(Allgemein.MachDRNr6st(mDaten(0, i), False))

                            End If
                            ' In prosecutor mode the claim is first recalculated with
                            ' AusrechnenForderung for the day number of the order date. In search
                            ' mode GesamtForderung is used as read.
                            If Not mAnfrageStaatsanwalt Then
                                Forderung = .GesamtForderung
                            Else
                                .AusrechnenForderung(clsCommon.JulianDay(.AuftragsEingang))
                                Forderung = .GesamtForderung
                            End If
                            ' mSummeFord is not reset here. btnOK clears it before a search, so it
                            ' totals all rows added by every FuelleListe call of that search.
                            mSummeFord += Forderung
                        End If
                        .NoRecordSearch = False
                    End With
                End If
                If Passt Then
                    If Export Then
                        UExport &= clsCommon.DateTo8(mDaten(1, i)) & ";" & mDaten(2, i) & ";" & WSRtmNet.clsRtm.WSStr(Forderung, WSRtmNet.clsCommon.Curr_Digits, True) & ";" & mDaten(3, i) & ";" & mDaten(4, i) & vbCr
                    Else
                        With Item
                            ' A new item has only its main text, so six empty sub-items are added
                            ' once, making indices 1 to 6 exist before they are written.
                            If .SubItems.Count <= 1 Then
                                .SubItems.AddRange(New String() {"", "", "", "", "", ""})
                            End If

                            .SubItems(1).Text = clsCommon.DateTo8(mDaten(1, i))
                            .SubItems(2).Text = mDaten(2, i)
                            .SubItems(3).Text = clsRtm.WSStr(Forderung, clsCommon.Curr_Digits, True)
                            ' SubItems 4 to 6 take the creditor, the debtor name and the debtor
                            ' number. Column 6 is what Akte, DruckeAnlagen and mPrinterAssi_Ready
                            ' later turn back into the current debtor.
                            .SubItems(4).Text = mDaten(3, i)
                            .SubItems(5).Text = mDaten(4, i)
                            .SubItems(6).Text = mDaten(5, i)
                            ' Every new hit starts checked, so printing includes it unless the
                            ' user unchecks it.
                            Checked(Item.Index) = True
                        End With

                    End If

                End If
            Next
        End If

        ' The count is of all rows now in the list, including those from earlier years or earlier
        ' calls.
        lblInfo.Text = lView.Items.Count.ToString & " Treffer - Summe der Forderungen: " & FormatCurrency(mSummeFord)

        ' Passt is reused as "the list has rows". Register, completion, history and select-all are
        ' enabled only then, and focus moves to the list.
        Passt = lView.Items.Count > 0
        ButtonEnabled(myButtons.btnDRII) = Passt
        ButtonEnabled(myButtons.btnErledigung) = Passt
        ButtonEnabled(myButtons.btnHistory) = Passt
        ButtonEnabled(myButtons.btnAuswahl) = Passt
        If Passt Then
            clsRtm.WSSetFocus(lView)
        End If

        If Not A Is Nothing Then
            A = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Prints the line "Anlage zu" followed by the debtor's name parts, street, place and the DR
    ''' number, with empty parts left out. Zeile moves on by 1.5 even when Testen suppresses the
    ''' print. It exits without moving Zeile when Drucker or SchAdr is Nothing.
    ''' </summary>
    Private Sub PrintSchAnlage(Drucker As Druck, SchAdr As Adresse, DRNr As String, ByRef Zeile As Double, Optional Testen As Boolean = False)

        If Drucker Is Nothing Then Exit Sub
        If SchAdr Is Nothing Then Exit Sub
        Dim text As String
        With SchAdr
            text = .Name1
            If Len(.Name2) > 0 Then text = text & ", " & .Name2
            If Len(.Strasse) > 0 Then text = text & ", " & .Strasse
            If Len(.PLZOrt) > 0 Then text = text & ", " & .PLZOrt
        End With
        text = text & ", " & DRNr
        If Not Testen Then Drucker.SetzTextMM("Anlage zu " & text, Zeile, Spalte1, 175, 8, 0)
        Zeile += 1.5
    End Sub

    Private Sub PrintHeaderAnfrage(Drucker As Druck, ByRef Zeile As Double)
        Dim text As String = String.Empty

        Zeile = 15
        If Not Drucker Is Nothing Then
            With Drucker
                .mm(Zeile, Spalte1, Allgemein.Anwender.Dienstbezeichnung & " " & Allgemein.Anwender.Name, 14, 0, 0)
                Zeile += 5

                If Not Me.Adr Is Nothing Then
                    With Adr
                        text = .Name1
                        If Len(.Name2) > 0 Then text = text & ", " & .Name2
                        If Len(.Strasse) > 0 Then text = text & ", " & .Strasse
                        If Len(.PLZOrt) > 0 Then text = text & ", " & .PLZOrt

                    End With
                End If

                .mm(Zeile, Spalte1, "Empfänger: " & text, 8, 0, 0)

                Zeile += 5

            End With
        End If
    End Sub

    ''' <summary>
    ''' Prints one file's block for the prosecutor, or with Testen only counts the rows it would
    ''' print, so DruckeAnlagen can check the page fit first. Each section switched on by the wizard
    ''' flags moves Zeile by ZZ (3.5). Printed parties also add the height DruckenKompakt returns,
    ''' while in test mode each party counts as one row. Without Testen the function returns the
    ''' default 0, which callers ignore.
    ''' </summary>
    Private Function PrintAnfrageDetail(Drucker As Druck, Akte As DRAkte, ByRef Zeile As Double, Optional SchAdr As Adresse = Nothing, Optional Testen As Boolean = False) As Double

        Dim FontStyle As Integer
        Dim ZeileA As Double
        Dim ZZ As Double
        Dim Rows As Integer

        If Drucker IsNot Nothing AndAlso Akte IsNot Nothing Then

            ' The frame lines use 30 with mFetteLinien and 10 otherwise, the same 10 that the
            ' balance list uses for its rules.
            If mFetteLinien Then
                FontStyle = 30
            Else
                FontStyle = 10
            End If

            With Drucker
                ' Assigning ZeileA after this call places the top rule 4 above the DR-Nr. line,
                ' that is 2.5 above the "Anlage zu" line.
                PrintSchAnlage(Drucker, SchAdr, Akte.SchoenDRNr, Zeile, Testen)
                ' OK ende - Jetzt geht es richtig los: Text rauschreiben

                ZeileA = Zeile - 4

                If Not Testen Then
                    .LinieMM(ZeileA, Spalte1, ZeileA, 195, , , FontStyle)

                    .mm(Zeile, Spalte1, "DR-Nr.:", 8)
                    .mm(Zeile, 55, Akte.SchoenDRNr)
                End If

                ZZ = 3.5
                Dim Groesse As Double = 0

                Zeile += ZZ + Groesse

                ' Rows starts at 1 for the DR-Nr. line printed above.
                Rows = 1


                If mTag Then
                    If Testen Then
                        Rows += 1
                    Else
                        .mm(Zeile, Spalte1, "Tag des Eingangs:", 8)
                        .mm(Zeile, 55, clsCommon.DateTo8(Akte.AuftragsEingang))
                    End If
                    Zeile += ZZ
                End If
                If mArt Then
                    If Testen Then
                        Rows += 1
                    Else
                        .mm(Zeile, Spalte1, "Art des Auftrags:")
                        .mm(Zeile, 55, Akte.ArtAuftrag)
                    End If
                    Zeile += ZZ
                End If


                Dim Bankverbindung As String = Nothing

                ' The bank details of the cost debtor are printed only when its one-line address
                ' equals the creditor's, that is when the creditor also bears the costs.
                With Akte.Glaeubiger
                    If Testen Then
                        Rows += 1
                    Else
                        Drucker.mm(Zeile, Spalte1, "Name d. Gläubigers:", 8)
                        Groesse = .DruckenKompakt(Drucker, Zeile, 55, 0, 8, 140)
                    End If
                    If .Adr1Zeile = Akte.KostenSchuldner.Adr1Zeile Then
                        Bankverbindung = Akte.KostenSchuldner.Bankverbindung.bu()
                    End If

                End With

                ' Groesse still holds the creditor's printed height here. In test mode it stays 0,
                ' and the creditor was counted as one row.
                Zeile += ZZ + Groesse
                If Len(Bankverbindung) > 0 Then
                    If Testen Then
                        Rows += 1
                    Else
                        .mm(Zeile, Spalte1, "Bankverbindung:", 8)
                        .mm(Zeile, 55, Bankverbindung, 8)
                    End If
                    Zeile += ZZ
                End If
                Bankverbindung = Nothing
                ' The representative block is only printed if both the option is set and the file
                ' has a representative. It starts with an extra gap of ZZ and repeats the bank
                ' check against the cost debtor.
                If mGLV Then
                    If Akte.HatGlVertreter Then
                        Zeile += ZZ
                        Groesse = 0.0
                        With Akte.GlVertreter
                            If Testen Then
                                Rows += 1
                            Else
                                Drucker.mm(Zeile, Spalte1, "vertreten durch:", 8)
                                Groesse = .DruckenKompakt(Drucker, Zeile, 55, 0, 8, 140)
                            End If
                            If .Adr1Zeile = Akte.KostenSchuldner.Adr1Zeile Then
                                Bankverbindung = Akte.KostenSchuldner.Bankverbindung.bu()
                            End If
                        End With
                        Zeile += ZZ + Groesse
                        If Len(Bankverbindung) > 0 Then
                            If Testen Then
                                Rows += 1
                            Else
                                .mm(Zeile, Spalte1, "Bankverbindung:", 8)
                                .mm(Zeile, 55, Bankverbindung)
                            End If
                            Zeile += ZZ
                        End If
                    End If
                End If
                Bankverbindung = Nothing


                ' Third parties get a label row, then one entry each at column 55. In test mode
                ' that counts one row for the label and one per third party.
                If mDritt Then
                    If Akte.AnzahlDrittschuldner > 0 Then
                        Zeile += ZZ
                        If Testen Then
                            Rows += 1
                        Else
                            .mm(Zeile, Spalte1, "Drittschuldner:")
                        End If
                        For i As Integer = 1 To Akte.AnzahlDrittschuldner
                            Groesse = 0.0
                            With Akte.DrittSchuldner(i)
                                If Testen Then
                                    Rows += 1
                                Else
                                    Groesse = .DruckenKompakt(Drucker, Zeile, 55, 0, 8, 140)
                                End If
                            End With
                            Zeile += (ZZ + Groesse)
                        Next
                    End If
                End If

                If mSchV Then
                    If Akte.HatSchVertreter Then
                        Zeile += ZZ
                        Groesse = 0.0
                        With Akte.SchVertreter
                            If Testen Then
                                Rows += 1
                            Else
                                Drucker.mm(Zeile, Spalte1, "Schuldner-Vetreter:", 8)
                                Groesse = .DruckenKompakt(Drucker, Zeile, 55, 0, 8, 140)
                            End If
                        End With
                        Zeile += (ZZ + Groesse)
                    End If
                End If


                ' In test mode each title counts two rows whether or not a court line follows. The
                ' court line combines Akte.Gericht(SType) with the title's own court name and
                ' reference.
                If mTitel Then
                    With Akte
                        Dim AnzahlTitel As Integer = .Titel.Count

                        If AnzahlTitel > 0 Then
                            If Not Testen Then Drucker.mm(Zeile, Spalte1, "Titel:", 8)

                            For SType As Integer = 1 To AnzahlTitel
                                With Akte.Titel.Titel(SType)
                                    If Testen Then
                                        Rows += 2
                                    Else
                                        Drucker.mm(Zeile, 55, .Name & " vom " & clsCommon.DateTo8(.Datum), 8)
                                    End If
                                    Zeile += ZZ
                                    If Len(.Gericht) > 0 Then
                                        If Testen Then
                                            Rows += 1
                                        Else
                                            Drucker.mm(Zeile, 55, Akte.Gericht(SType) & " " & Trim(.Gericht) & ", AZ: " & .AZ, 8)
                                        End If
                                        Zeile += ZZ
                                    End If
                                End With
                            Next
                        End If
                    End With
                End If

                ' § 758a, arrest warrant, further references, process number, claims and payments
                ' are printed only for DR2 files. Files of any other register get the single line
                ' "Zustellungsauftrag!" instead.
                If Akte.Register = GVDaten.Enums.eSperren.DR2 Then
                    With Akte
                        Dim Text As String


                        If m758 Then
                            ' The line is only printed when the court is set. Date and reference
                            ' are appended only if present, giving for example "court vom date,
                            ' AZ: ref".
                            If Len(.Par758AG) > 0 Then
                                Text = .Par758AG
                                If Len(.Par758Datum) > 0 Then Text &= " vom " & clsCommon.DateTo8(.Par758Datum)
                                If Len(.Par758AZ) > 0 Then Text &= ", AZ: " & .Par758AZ
                                If Testen Then
                                    Rows += 1
                                Else
                                    Drucker.mm(Zeile, Spalte1, "§ 758a des Amtsgerichts:", 8)
                                    Drucker.mm(Zeile, 55, Text, 8)
                                End If
                                Zeile += ZZ
                            End If
                        End If

                        If mHaft Then
                            If Len(.HBAG) > 0 Then
                                Text = .HBAG
                                If Len(.HBDatum) > 0 Then Text &= " vom " & clsCommon.DateTo8(.HBDatum)
                                If Len(.HBAZ) > 0 Then Text &= ", AZ: " & .HBAZ
                                If Testen Then
                                    Rows += 1
                                Else
                                    Drucker.mm(Zeile, Spalte1, "Haftbefehl d. Amtsgerichts:", 8)
                                    Drucker.mm(Zeile, 55, Text, 8)
                                End If
                                Zeile += ZZ
                            End If
                        End If

                        If mWeitereAZ Then
                            If Len(.WeitereAZ) > 0 Then
                                If Testen Then
                                    Rows += 1
                                Else
                                    Drucker.mm(Zeile, Spalte1, "weitere AZ. der Titel:", 8)
                                    Drucker.mm(Zeile, 55, .WeitereAZ, 8)
                                End If
                                Zeile += ZZ
                            End If
                        End If

                        If mVerfahrensNummerDrucken Then
                            If Len(.Verfahrensnummer) > 0 Then
                                If Testen Then
                                    Rows += 1
                                Else
                                    Drucker.mm(Zeile, Spalte1, "Verfahrensnr. EAO:", 8)
                                    Drucker.mm(Zeile, 55, .Verfahrensnummer, 8)
                                End If
                                Zeile += ZZ
                            End If

                        End If

                        If mAktFord Then
                            If Testen Then
                                Rows += 1
                            Else
                                Drucker.mm(Zeile, Spalte1, "Aktuelle Forderungshöhe:", 8)
                                Drucker.mm(Zeile, 55, clsRtm.WSStr(.GesamtForderung, clsCommon.Curr_Digits, True), 8)
                            End If
                            Zeile += ZZ
                        End If
                        If mEingFord Then
                            If Testen Then
                                Rows += 1
                            Else
                                Drucker.mm(Zeile, Spalte1, "ursprüngliche Forderung:", 8)
                                Drucker.mm(Zeile, 55, clsRtm.WSStr(.Forderung_Betrag, clsCommon.Curr_Digits, True), 8)
                            End If
                            Zeile += ZZ
                        End If

                        With .Zahlungen
                            ' mZahl 1 prints one line with the sum and the count, in singular for
                            ' one payment and plural otherwise. mZahl 2 prints a "Zahlungen:"
                            ' label and one row per payment. No line appears for a file without
                            ' payments.
                            If mZahl = 1 AndAlso .Count > 0 Then
                                Dim Summe As Double = .Summe
                                Dim Text2 As String
                                If .Count = 1 Then
                                    Text2 = " Zahlung)"
                                Else
                                    Text2 = " Zahlungen)"
                                End If
                                If Testen Then
                                    Rows += 1
                                Else
                                    Drucker.mm(Zeile, Spalte1, "Summe d. Zahlungen:", 8)
                                    Drucker.mm(Zeile, 55, FormatCurrency(Summe) & " (" & CStr(.Count) & Text2, 8)
                                End If

                                Zeile += ZZ
                            Else
                                If mZahl = 2 AndAlso .Count > 0 Then
                                    If Not Testen Then Drucker.mm(Zeile, Spalte1, "Zahlungen:", 8)
                                    For i As Integer = 1 To .Count
                                        If Testen Then
                                            Rows += 1
                                        Else
                                            With .Zahlung(i)
                                                Drucker.mm(Zeile, 55, FormatCurrency(.Betrag) & " vom " & clsCommon.DateTo8(.Datum), 8)

                                            End With
                                        End If
                                        Zeile += ZZ
                                    Next
                                End If
                            End If
                        End With
                    End With
                Else
                    If Testen Then
                        Rows += 1
                    Else
                        Drucker.mm(Zeile, Spalte1, "Zustellungsauftrag!", 8)
                    End If
                    Zeile += ZZ
                End If

                If mVermerk Then
                    With Akte
                        Dim Printed As Boolean
                        ' Notes 1 to 4 are checked in turn. The "Vermerke:" label is printed once,
                        ' beside the first non-empty note, and empty notes take no space.
                        For i As Integer = 1 To 4
                            If Len(.Vermerk(i)) > 0 Then
                                If Not Printed Then
                                    If Not Testen Then Drucker.mm(Zeile, Spalte1, "Vermerke:", 8)
                                    Printed = True
                                End If
                                If Testen Then
                                    Rows += 1
                                Else
                                    Drucker.mm(Zeile, 55, .Vermerk(i), 8)
                                End If
                                Zeile += ZZ
                            End If
                        Next
                    End With
                End If

                If mErl Then
                    If Len(Akte.Erledigung) > 0 Then
                        If Testen Then
                            Rows += 1
                        Else
                            .mm(Zeile, Spalte1, "Erledigung:", 8)
                            .mm(Zeile, 55, Akte.Erledigung, 8)
                        End If
                        Zeile += ZZ
                    End If
                End If

                If mErlDat Then
                    If Len(Akte.ErledigungsDatum) > 0 Then
                        If Testen Then
                            Rows += 1
                        Else
                            .mm(Zeile, Spalte1, "Erledigungsdatum:", 8)
                            .mm(Zeile, 55, clsCommon.DateTo8(Akte.ErledigungsDatum), 8)
                        End If
                        Zeile += ZZ
                    End If
                End If

                ' The frame is closed with a vertical line at x 54 from ZeileA down to Zeile - 2.5
                ' and a bottom rule at that height. Together with the top rule this boxes the
                ' label column.
                If Not Testen Then
                    .LinieMM(ZeileA, 54, Zeile - 2.5, 54, , , FontStyle)
                    .LinieMM(Zeile - 2.5, Spalte1, Zeile - 2.5, 195, , , FontStyle)
                End If

            End With
        End If

        ' In test mode Zeile is set back to ZeileA + 4, the position just after the "Anlage zu"
        ' line. The result is that position plus Rows × ZZ, the expected bottom of the block.
        If Testen Then
            Zeile = ZeileA + 4
            Return Zeile + (Rows * ZZ)
        End If

    End Function

    ''' <summary>
    ''' Runs for the Drucken button. It fixes the printed period, collects the checked rows in list
    ''' order into mToPrint (DR numbers) and mSelIndex (row indices), and then branches. With rows
    ''' checked it opens the prosecutor wizard or the printer assistant. With no row checked it
    ''' opens the wizard in either mode, as a "no proceedings" message.
    ''' </summary>
    Private Sub ErzeugeAusdruck()
        Dim Akte As DRAkte = Nothing
        Von = txtVon.Text
        If Len(Von) = 0 Then
            ' An empty Von becomes "01.01." followed by the selected year. An empty Bis becomes
            ' the current GV date. Both are normalised with DateTo8 for printing.
            Von = "01.01." & CStr(mJahr)
        Else
            Von = clsCommon.DateTo8(Von)
        End If

        Bis = txtBis.Text
        If Len(Bis) = 0 Then
            Bis = clsCommon.DateTo8(Allgemein.GVDatum)
        Else
            Bis = clsCommon.DateTo8(Bis)
        End If

        ' The quick-or-detailed choice is taken now, so changing the option while the printer
        ' assistant is open does not affect that print.
        mSchnellUebersicht = optUebersicht0.Checked

        clsRtm.WSErase(mToPrint)
        clsRtm.WSErase(mSelIndex)

        Dim i As Integer
        Dim Cnt As Integer
        Dim Gewaehlt As Boolean
        With lView.Items
            ' Both arrays are first sized to the full row count and then shrunk to the slots
            ' actually used.
            ReDim mToPrint(0 To .Count - 1)
            ReDim mSelIndex(0 To .Count - 1)

            For i = 0 To .Count - 1
                If Checked(i) Then
                    mToPrint(Cnt) = ItemText(i)
                    mSelIndex(Cnt) = i
                    Gewaehlt = True
                    ' Cnt is the next free slot but is not advanced after the last row. With rows
                    ' 0 and 2 of 3 checked, slot 0 holds row 0, slot 1 holds row 2, and Cnt ends
                    ' at 1. ReDim Preserve (Cnt) then keeps slots 0 and 1.
                    If i < .Count - 1 Then Cnt += 1
                End If
            Next i
        End With
        ReDim Preserve mToPrint(Cnt)
        ReDim Preserve mSelIndex(Cnt)
        ' With no checked row, Gewaehlt stays False and the form switches to the "no proceedings"
        ' letter.
        mKeineVerfahrenAnhaengig = Not Gewaehlt
        If Not mKeineVerfahrenAnhaengig Then
            If mAnfrageStaatsanwalt Then
                InitAssi()
                Exit Sub
            End If
            ' The assistant starts from the printer, tray, copies and duplex flag stored under
            ' PROG_ID\SaldenDruck. mPrinterAssi_Ready writes these back after each print.
            mPrinterAssi = New clsPrinterAssi("Saldenliste",
                                          False, False, False,
                                          clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER,
                                                          clsCommon.PROG_ID &
                                                          "\SaldenDruck", "Drucker"),
                                          clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER,
                                                              clsCommon.PROG_ID &
                                                              "\SaldenDruck", "Schacht")),
                                          clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER,
                                                              clsCommon.PROG_ID &
                                                              "\SaldenDruck", "Anzahl")),
                                          CBool(Val(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER,
                                                               clsCommon.PROG_ID &
                                                               "\SaldenDruck", "Duplex"))),
                                          0, Nothing,,
                                          "Druckerauswahl",,)

            With mPrinterAssi
                ' Go only shows the assistant. The balance list is printed in the
                ' mPrinterAssi_Ready handler, which mPrinterAssi_Preview also calls.
                .Go(New WSRtmNet.GoParams(GoParams.ProgID, , , , GoParams.Icon))
            End With


        Else
            InitAssi()
        End If



    End Sub

    ''' <summary>
    ''' Finds the next debtor of the file, after LetzterSchuldner, whose Name1 and Name2 together
    ''' contain every blank-separated word of Name, ignoring case and commas. On a match it returns
    ''' the debtor's index and sets SchAdr. Otherwise it returns 0 and leaves SchAdr as it was. It
    ''' also returns 0 for an empty name or a missing file.
    ''' </summary>
    Private Function CheckSchuldner(Name As String, Akte As DRAkte, ByRef SchAdr As Adresse) As Integer

        Dim SchuldnerNeu As Boolean = False
        Dim iz As Integer
        Dim Suchen As Integer
        Dim az() As String
        Dim Adr0Up As String
        Dim Passt As Boolean

        If Len(Name) = 0 Then Exit Function
        If Akte Is Nothing Then Exit Function
        With Akte
            ' Everything from the first occurrence of the literal text " |, " on is dropped from
            ' Name. The existing note asks that its leading blank be kept.
            Dim SPos As Integer = InStr(1, Name, " |, ") 'Blank nicht entfernen!
            If SPos > 0 Then Name = Trim(Strings.Left(Name, SPos - 1))

            If LetzterSchuldner > 0 Then
                iz = LetzterSchuldner + 1
            Else
                iz = 1
            End If
            ' Commas become blanks and one pass of Replace merges double blanks, so "ALPHA, BETA"
            ' becomes "ALPHA BETA", split into the words ALPHA and BETA.
            Name = UCase(Trim(Replace(Replace(Name, ",", " "), "  ", " ")))

            For i As Integer = iz To .AnzahlSchuldner
                ' Every examined index is stored, so after a full pass without a match
                ' LetzterSchuldner equals AnzahlSchuldner. PrintParteien relies on this to end its
                ' loop.
                LetzterSchuldner = i
                Passt = False
                az = Strings.Split(Name, " ")
                If clsRtm.IsBound(az) Then
                    Adr0Up = UCase(Trim(Replace(Replace(.Schuldner(i).Name1 & " " & .Schuldner(i).Name2, ",", " "), "  ", " ")))
                    For Suchen = 0 To UBound(az)
                        ' A plain substring test: a word also matches inside a longer name, for
                        ' example "BERG" within "BERGER". An empty word left by extra blanks
                        ' matches any name, because InStr with an empty search string returns the
                        ' start position.
                        Passt = InStr(1, Adr0Up, az(Suchen)) > 0
                        If Not Passt Then
                            SchuldnerNeu = False
                            Exit For
                        End If
                    Next
                    If Passt Then
                        SchAdr = .Schuldner(i)
                        CheckSchuldner = i
                        SchuldnerNeu = True
                        Exit For
                    End If
                End If
            Next
        End With

    End Function

    ''' <summary>
    ''' Prints the two bold heading lines of the balance list, the period and the officer, and moves
    ''' Zeile down by 14 in total.
    ''' </summary>
    Private Sub PrintHeader(Drucker As Druck, ByRef Zeile As Double)

        If Not Drucker Is Nothing Then
            With Drucker
                .mm(Zeile, Spalte1, "Saldenauflistung, Zeitraum " & Von & " - " & Bis & ":", 14, Druck.eWSDruckKonstantenVB6.wsFett)
                Zeile += 8
                .mm(Zeile, Spalte1, Allgemein.Anwender.Dienstbezeichnung & " " & Allgemein.Anwender.NameKurz, 14, Druck.eWSDruckKonstantenVB6.wsFett)
                Zeile += 6
            End With
        End If

    End Sub

    ''' <summary>
    ''' Prints one file's parties for the balance list. The output starts with the DR number, then
    ''' the creditor, or the creditor's representative when there is one. Last comes the first
    ''' debtor whose name matches SchuldnerName. Detailliert switches to size 10 and adds bank data,
    ''' dates, order type, titles, court references, completion, and the creditor itself below a
    ''' representative.
    ''' </summary>
    Private Sub PrintParteien(Drucker As Druck, Akte As DRAkte, ByRef Zeile As Double, SchuldnerName As String, Optional Detailliert As Boolean = False)

        Dim Text As String
        Dim Adresse As Adresse = Nothing
        Dim Bankverbindung As String
        Dim Size As Integer
        Dim SizeD As Double
        Dim ErlSize As Integer
        Dim SchuldnerAdresse As Adresse = Nothing
        ' Resets the CheckSchuldner resume point, so the debtor search below starts again at
        ' debtor 1 for this file.
        LetzterSchuldner = 0
        If Not Drucker Is Nothing Then
            If Not Akte Is Nothing Then
                If Not Akte.HatGlVertreter Then
                    Text = "Gläubiger:"
                    Adresse = Akte.Glaeubiger
                Else
                    Text = "Gläub.vertr.:"
                    Adresse = Akte.GlVertreter
                End If
                With Drucker
                    .mm(Zeile, Spalte1, Akte.SchoenDRNr, 10, Druck.eWSDruckKonstantenVB6.wsFett Or Druck.eWSDruckKonstantenVB6.wsUnterstrichen)
                    Zeile += 5

                    If Detailliert Then
                        Size = 10
                    Else
                        Size = 8
                    End If
                    .mm(Zeile, Spalte1, Text, Size, Druck.eWSDruckKonstantenVB6.wsFett)

                    ' DruckenKompakt returns the extra height the address took. It is added to the
                    ' 5 mm step, so the next line clears a wrapped address.
                    SizeD = Adresse.DruckenKompakt(Drucker, Zeile, SPALTE2, 0, Size, 195 - SPALTE2)
                    Zeile += (5 + SizeD)
                    If Detailliert Then
                        ' Bank details come from the payment recipient if the file has one,
                        ' otherwise from the cost debtor. IBAN, BIC and bank name are printed from
                        ' that same address.
                        If Akte.HatZahlungsempfaenger Then
                            Adresse = Akte.Zahlungsempfaenger
                            Zeile += 7
                            .mm(Zeile, Spalte1, "Zahlungsempf.", Size)
                            SizeD = Adresse.DruckenKompakt(Drucker, Zeile, SPALTE2, 0, Size, 195 - SPALTE2)
                            Bankverbindung = Akte.Zahlungsempfaenger.Kosteneinzug
                        Else
                            Adresse = Akte.KostenSchuldner
                            Bankverbindung = Akte.KostenSchuldner.Kosteneinzug
                        End If
                        Zeile += (5 + SizeD)

                        .mm(Zeile, SPALTE2, "IBAN:", Size)
                        .mm(Zeile, SPALTEDET, Adresse.IBAN, Size)
                        Zeile += 4
                        .mm(Zeile, SPALTE2, "BIC:", Size)
                        .mm(Zeile, SPALTEDET, Adresse.BIC, Size)
                        Zeile += 4
                        .mm(Zeile, SPALTE2, "Bank", Size)
                        .mm(Zeile, SPALTEDET, Adresse.Bank, Size)
                        Zeile += 6
                        .mm(Zeile, SPALTE2, "Tag d. Eingangs:", Size)
                        .mm(Zeile, SPALTEDET, clsCommon.DateTo8(Akte.AuftragsEingang), Size)
                        Zeile += 4
                        .mm(Zeile, SPALTE2, "Kosteneinzug:", Size)
                        ' The Kosteneinzug value is produced by letting DruckForm.ReplaceVar
                        ' resolve the placeholder «KOSTENEINZUG» for this file.
                        Bankverbindung = "«KOSTENEINZUG»"
                        DruckForm.ReplaceVar(Bankverbindung, Akte)
                        .mm(Zeile, SPALTEDET, Bankverbindung, Size)
                        Zeile += 4
                        .mm(Zeile, SPALTE2, "Art des Auftrags:", Size)
                        .mm(Zeile, SPALTEDET, Akte.ArtAuftrag, Size)
                        Zeile += 4
                        If Akte.Titel.Count > 0 Then
                            .mm(Zeile, SPALTE2, "Titel:", Size)
                            Dim TVolltext As String
                            For iz As Integer = 1 To Akte.Titel.Count
                                TVolltext = Akte.Titel.Titel(iz).Volltext(True)
                                ' Titles are numbered right-aligned at SPALTEDET + 3, and their
                                ' full text is set from SPALTEDET + 4.
                                .mm(Zeile, SPALTEDET + 3, CStr(iz) & ".", Size, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                                .SetzTextMM(TVolltext, Zeile, SPALTEDET + 4, 85, Size, 0, 5)
                            Next
                        End If
                        Dim String758 As String = Akte.Par758AG
                        If Len(String758) > 0 Then
                            Zeile += 5
                            String758 &= " vom " & clsCommon.DateTo8(Akte.Par758Datum) & ", AZ " & Akte.Par758AZ
                            .mm(Zeile, SPALTE2, "§ 758a d. Gerichts in:", Size)
                            .mm(Zeile, SPALTEDET, String758, Size)
                        End If

                        String758 = Akte.HBAG
                        If Len(String758) > 0 Then
                            Zeile += 5
                            String758 &= " vom " & clsCommon.DateTo8(Akte.HBDatum) & ", AZ " & Akte.HBAZ
                            .mm(Zeile, SPALTE2, "HB/HL d. Gerichts in:", Size)
                            .mm(Zeile, SPALTEDET, String758, Size)
                        End If

                        String758 = Akte.WeitereAZ
                        If Len(String758) > 0 Then
                            Zeile += 5
                            .mm(Zeile, SPALTE2, "weitere AZ. d. Titel:", Size)
                            .mm(Zeile, SPALTEDET, String758, Size)
                        End If
                        Zeile += 5
                        .mm(Zeile, SPALTE2, "Erledigt am:", Size)
                        .mm(Zeile, SPALTEDET, clsCommon.DateTo8(Akte.ErledigungsDatum), Size)
                        Zeile += 5
                        .mm(Zeile, SPALTE2, "Erl.-Vermerk:", Size)
                        ' Completion notes longer than 50 characters are printed at size 8 to fit
                        ' the line. Shorter ones keep the block's size.
                        If Len(Akte.Erledigung) > 50 Then
                            ErlSize = 8
                        Else
                            ErlSize = Size
                        End If
                        .mm(Zeile, SPALTEDET, Akte.Erledigung, ErlSize)
                        Zeile += 1
                        .LinieMM(Zeile, SPALTE2, Zeile, 190, , , 10)
                        Zeile += 4
                        If Akte.HatGlVertreter Then
                            .mm(Zeile, Spalte1, "Gläubiger:", Size, Druck.eWSDruckKonstantenVB6.wsFett)
                            SizeD = Akte.Glaeubiger.DruckenKompakt(Drucker, Zeile, SPALTE2, 0, Size, 195 - SPALTE2)
                            Zeile += (1 + SizeD)
                            .LinieMM(Zeile, SPALTE2, Zeile, 190, , , 10)
                        End If
                        Zeile += 5
                    Else
                        If Akte.HatGlVertreter Then
                            .mm(Zeile, Spalte1, "Gläubiger:", Size, Druck.eWSDruckKonstantenVB6.wsFett)
                            SizeD = Akte.Glaeubiger.DruckenKompakt(Drucker, Zeile, SPALTE2, 0, Size, 195 - SPALTE2)
                            Zeile += (5 + SizeD)

                        End If
                    End If
                    .mm(Zeile, Spalte1, "Schuldner:", Size, Druck.eWSDruckKonstantenVB6.wsFett)


                    Dim Found As Boolean
                    ' CheckSchuldner is called until it finds a debtor or LetzterSchuldner has
                    ' reached the last debtor. With no match SchuldnerAdresse stays Nothing, and
                    ' no debtor address is printed after the label.
                    Do
                        Found = CheckSchuldner(SchuldnerName, Akte, SchuldnerAdresse) > 0
                        If Not Found AndAlso LetzterSchuldner >= Akte.AnzahlSchuldner Then
                            Found = True
                        End If
                    Loop Until Found

                    If Not SchuldnerAdresse Is Nothing Then
                        SizeD = SchuldnerAdresse.DruckenKompakt(Drucker, Zeile, SPALTE2, 0, Size, 195 - SPALTE2)
                    End If
                    If Detailliert Then
                        ' When a process number follows, the debtor's height is used up by the
                        ' Zeile step before it, and SizeD is set to 0 so it is not added twice.
                        If Len(Akte.Verfahrensnummer) > 0 Then
                            Zeile += (5 + SizeD)
                            .mm(Zeile, SPALTE2, "Verfahrensnummer EAO:", Size)
                            .mm(Zeile, SPALTEDET, Akte.Verfahrensnummer, Size)
                            SizeD = 0
                        End If
                        Zeile += (1 + SizeD)
                        .LinieMM(Zeile, SPALTE2, Zeile, 190, , , 10)
                    End If

                End With
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the selected row's file in the editing program of the searched register, passing
    ''' "/DRNr:" plus the list text. For a register other than DR1 or DR2, ProgID stays 0 and
    ''' nothing is opened.
    ''' </summary>
    Private Sub ShowRegister()

        Dim ProgID As GVDaten.Enums.ProgIDs
        Dim DRNr As String

        If lView.Items.Count <= 0 Then Exit Sub
        If Not lView.SelectedItems Is Nothing Then
            If lView.SelectedItems.Count > 0 Then
                DRNr = lView.SelectedItems(0).Text
                If mRegister = GVDaten.Enums.eSperren.DR2 Then
                    ProgID = GVDaten.Enums.ProgIDs.DR2BearbeitenAkte
                ElseIf mRegister = GVDaten.Enums.eSperren.DR1 Then
                    ProgID = GVDaten.Enums.ProgIDs.DR1BearbeitenAkte
                End If
                If ProgID <> CType(0, GVDaten.Enums.ProgIDs) AndAlso Len(DRNr) > 0 Then
                    WSStart.CallProgID(ProgID, "/DRNr:" & DRNr)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the file of the first selected row from the DR2 register and shows its completion
    ''' through Allgemein.Erledigung. Nothing happens without a selection or when the file cannot be
    ''' opened.
    ''' </summary>
    Private Sub ShowErledigung()

        If lView.Items.Count <= 0 Then Exit Sub
        If Not lView.SelectedItems Is Nothing Then
            If lView.SelectedItems.Count > 0 Then
                Dim A As DRAkte
                Dim DRNr As String = lView.SelectedItems(0).Text
                A = Allgemein.Register.Akte(GVDaten.Enums.eSperren.DR2, DRNr, False, Enums.AktenFehler.keinFehler, False)

                If A IsNot Nothing Then Allgemein.Erledigung(A, 0)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Text of a list row, or an empty string for an index outside 0..Count-1.
    ''' </summary>
    Public ReadOnly Property ItemText(Index As Integer) As String
        Get
            Dim Result As String = String.Empty
            Dim I As ListViewItem

            If Index >= 0 AndAlso Index <= lView.Items.Count - 1 Then
                I = lView.Items(Index)
                If Not I Is Nothing Then Result = I.Text
            End If
            Return Result
        End Get
    End Property

    ''' <summary>
    ''' Check state of a list row. Reading an index out of range gives False, and writing one does
    ''' nothing.
    ''' </summary>
    Public Property Checked(Index As Integer) As Boolean
        Get
            Dim Result As Boolean
            If Index < 0 OrElse Index > lView.Items.Count - 1 Then Exit Property
            Result = lView.Items(Index).Checked
            Return Result
        End Get
        Set(value As Boolean)
            If Index < 0 OrElse Index > lView.Items.Count - 1 Then Exit Property
            lView.Items(Index).Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the wizard's starting values from mRegKey under the same names Assi_AssReady writes.
    ''' Order date, order type and statistics always start switched on. A stored copy count of 0 is
    ''' raised to 1 later by SavePrintResults. mKeineUnterschrift is kept under the name
    ''' "UnterschriftDrucken".
    ''' </summary>
    Private Sub InitAssiVars()

        mTag = True
        mAnzahl = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Anzahl Drucke"))
        mArt = True
        mGLV = clsRtm.BoolOption(mRegKey, "GlV")
        mDritt = clsRtm.BoolOption(mRegKey, "Dritt")
        mSchV = clsRtm.BoolOption(mRegKey, "SchV")
        mTitel = clsRtm.BoolOption(mRegKey, "Titel")
        m758 = clsRtm.BoolOption(mRegKey, "758")
        mHaft = clsRtm.BoolOption(mRegKey, "Haft")
        mWeitereAZ = clsRtm.BoolOption(mRegKey, "WeitereAZ")
        mVerfahrensNummerDrucken = clsRtm.BoolOption(mRegKey, "Verfahrensnummer")

        mAktFord = clsRtm.BoolOption(mRegKey, "AktFord")
        mEingFord = clsRtm.BoolOption(mRegKey, "EingFord")
        mZahl = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Zahlung"))
        mVermerk = clsRtm.BoolOption(mRegKey, "Vermerk")
        mErl = clsRtm.BoolOption(mRegKey, "Erl")
        mErlDat = clsRtm.BoolOption(mRegKey, "ErlDat")
        mDruckerName = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Drucker")
        mSchacht = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Schacht"))
        mDuplex = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Duplex"))
        mSeparat = clsRtm.BoolOption(mRegKey, "Separat")
        mStatistik = True
        mFetteLinien = clsRtm.BoolOption(mRegKey, "FetteLinien")
        mKuerzel = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Kürzel")
        mKeineUnterschrift = clsRtm.BoolOption(mRegKey, "UnterschriftDrucken")

    End Sub
    ''' <summary>
    ''' Loads the defaults and shows a new wizard modally. Its events build the pages, validate them
    ''' and print on finish. Go only returns when the wizard closes, and Assi is then disposed and
    ''' cleared in either branch. The ?. operator skips Dispose when Assi_AssAbbruch has already set
    ''' Assi to Nothing.
    ''' </summary>
    Private Sub InitAssi()

        If Assi Is Nothing Then
            InitAssiVars()
            Assi = New frmWSAssistent
            With Assi
                .MinimumSize = New Size(560, 390)
                .RegistryName = "AssAnfrageSTA"
                .FormCaption = "Quotelung drucken"

                .Go(New GoParams(GoParams.ProgID, , Declarations.MDITypes.Modal, , GoParams.Icon))

            End With

        Else
            clsRtm.WSSetFocus(Assi)
        End If

        Assi?.Dispose()
        Assi = Nothing

    End Sub

    Private Sub DruckeAnlagen()

        Dim Drucker As Druck
        Dim Akte As DRAkte
        Dim SchAdr As Adresse = Nothing
        Dim Zeile As Double

        If Not Allgemein.ExistPrinter(mDruckerName) Then
            clsRtm.WSMsgBox("Der Drucker " & mDruckerName & " konnte nicht gefunden werden." & vbCr & vbCr & "Bitte verwenden Sie einen anderen Drucker.", "Anfrage Staatsanwaltschaft")
            Exit Sub
        End If

        Dim UP As Integer
        ' mToPrint is filled from index 1 here, so its upper bound equals the number of files.
        If clsRtm.IsBound(mToPrint) Then UP = UBound(mToPrint) Else UP = 0
        If UP <= 0 Then Exit Sub

        mSeite = 1

        ' Separate pages force one copy per job. Otherwise the wizard's copy count applies.
        Drucker = New Druck(Me, "Anlagen Anfrage StA", If(mSeparat, 1, mAnzahl), mPreview, mDruckerName, mSchacht)


        With Drucker
            For i As Integer = 1 To UP
                Akte = Allgemein.Register.Akte(mRegister, mToPrint(i), False, Enums.AktenFehler.keinFehler, False)
                If Akte IsNot Nothing Then
                    With Akte
                        If .Fehler = Enums.AktenFehler.keinFehler Then
                            ' mSelIndex still holds ErzeugeAusdruck's 0-based row numbers in the
                            ' same list order, so file i maps to row mSelIndex(i - 1). That row's
                            ' column 6 picks the debtor to print.
                            LetzterSchuldner = clsRtm.IntVal(lView.Items(mSelIndex(i - 1)).SubItems(6).Text)
                            SchAdr = .Schuldner(LetzterSchuldner)
                            If mSeparat Then
                                PrintHeaderAnfrage(Drucker, Zeile)
                                Drucker.mm(Spalte1, 180, "Seite: " & CStr(mSeite))
                                mSeite += 1
                                Allgemein.CopyRightDruck(Drucker, False, 285, , , 13)
                                Zeile += 5
                                PrintAnfrageDetail(Drucker, Akte, Zeile, SchAdr, False)
                            Else
                                If i = 1 Then PrintHeaderAnfrage(Drucker, Zeile)
                                ' The test pass returns the expected bottom of the block. If it
                                ' exceeds MAXZEILE, MakeNewPage finishes the page and Zeile
                                ' restarts below the new header before the real pass.
                                Dim PrintSize As Double = PrintAnfrageDetail(Drucker, Akte, Zeile, SchAdr, True)
                                If PrintSize > MAXZEILE Then
                                    MakeNewPage(Drucker, Zeile)
                                End If
                                PrintAnfrageDetail(Drucker, Akte, Zeile, SchAdr, False)
                                ' A gap of 6 between consecutive blocks.
                                Zeile += 6
                            End If
                        End If
                    End With
                End If
                If mSeparat Then
                    Drucker.AddPage()
                Else
                    If i = UP Then
                        .mm(Spalte1, 180, "Seite: " & CStr(mSeite))
                        .mm(272, 15, clsCommon.Copyright, 6, 0, 90)
                    End If
                End If
            Next
            ' With separate pages, mSeite was raised after every page. With 3 files it ends at 4,
            ' and subtracting 1 gives the 3 pages the cover letter quotes.
            If mSeparat Then mSeite -= 1
            .Print()
        End With

    End Sub

    Private Sub MakeNewPage(Drucker As Druck, ByRef Zeile As Double)

        If Drucker Is Nothing Then Exit Sub
        With Drucker
            .mm(Spalte1, 180, "Seite: " & CStr(mSeite), 8, 0, 0)
            mSeite += 1
            .mm(272, 15, clsCommon.Copyright, 6, 0, 90)

            .AddPage()
            PrintHeaderAnfrage(Drucker, Zeile)
        End With

    End Sub

    ''' <summary>
    ''' Prints the prosecutor letter to the recipient in wsAdresse. With checked files it first
    ''' prints the attachments, which leaves mSeite at their page count. It then lists each matching
    ''' debtor of each file as "address - DR number" and sends an intro, that list, the page count
    ''' note and the plain-text addition through Nachrichten.DruckeNachricht. With no checked file
    ''' it sends mTextKeinVerfahren alone.
    ''' </summary>
    Private Sub DruckeAnfrage()

        Dim Adr As Adresse = Nothing
        Dim Akte As DRAkte = Nothing
        Dim i As Integer
        Dim Index As Integer
        Dim Addr_Text As String
        Dim SendText As String
        Dim Drucker As Druck = Nothing
        Dim DirekteNachricht As clsNachricht
        mSchuldnerName = txtName.Text
        Me.Adr = wsAdresse.Adresse
        With lView
            If Not mKeineVerfahrenAnhaengig Then
                mAnzahlAkten = 0
                For i = 0 To .Items.Count - 1
                    If .Items(i).Checked Then
                        mAnzahlAkten += 1
                        ' mToPrint grows by one slot per checked row, and slot 0 is not used in
                        ' this layout.
                        ReDim Preserve mToPrint(mAnzahlAkten)
                        mToPrint(mAnzahlAkten) = .Items(i).Text
                    End If
                Next
                If mAnzahlAkten > 0 Then
                    DruckeAnlagen()

                    SendText = vbNullString

                    For i = 1 To mAnzahlAkten
                        Akte = Allgemein.Register.Akte(mRegister, mToPrint(i), False, Enums.AktenFehler.keinFehler, False)
                        If Akte IsNot Nothing Then
                            With Akte
                                LetzterSchuldner = 0

                                ' With LetzterSchuldner at 0, CheckSchuldner starts at debtor 1
                                ' and is called until it finds no further match. A file with two
                                ' debtors matching the name therefore adds two lines.
                                Do
                                    Index = CheckSchuldner(txtName.Text, Akte, Adr)
                                    If Index > 0 Then
                                        With Adr
                                            Addr_Text = .Name1
                                            If Len(.Name2) > 0 Then Addr_Text &= ", " & .Name2
                                            If Len(.Strasse) > 0 Then Addr_Text &= ", " & .Strasse
                                            If Len(.PLZOrt) > 0 Then Addr_Text &= ", " & .PLZOrt

                                        End With
                                        SendText &= Addr_Text & " - " & Akte.SchoenDRNr & vbNewLine
                                    End If
                                Loop While Index > 0
                                Adr = Nothing
                            End With
                        End If
                    Next
                    ' The intro with the period from Von and Bis is put in front once the list of
                    ' debtors is complete.
                    SendText = vbNewLine & "anbei eine Aufstellung der bei mir zwischen dem " & Von & " und dem " & Bis & " eingegangenen ZV-Aufträge gegen" & vbNewLine & vbNewLine & SendText
                    Dim msgText As String = "Dieses Schreiben enthält %1 Anlagen mit weiteren Informationen!"
                    ' The count reads for example "1 Seite" for one page and "3 Seiten" for three.
                    clsRtm.InsertMsg(msgText, 1, mSeite.ToString & " Seite" & If(mSeite > 1, "n", Nothing))
                    SendText &= vbNewLine & vbNewLine & msgText & vbNewLine
                    ' The addition comes from the wizard's RTF field; the letter here is plain text.
                    SendText &= vbNewLine & clsRtm.ConvertRTFToText(mText)

                    ' The job's duplex mode comes from the message settings and is converted by
                    ' clsPrintFunctions.ConvertToDuplex.
                    Dim Duplex As Integer = Allgemein.Options.EinstellungenNachrichten.Duplex
                    Drucker = New Druck(Me, "Drucke Anfrage", mAnzahl, mPreview, mDruckerName, mSchacht)
                    Drucker.Duplex = clsPrintFunctions.ConvertToDuplex(Duplex)

                    DirekteNachricht = New clsNachricht
                    With DirekteNachricht
                        .KeineUnterSchrift = mKeineUnterschrift
                        .Adresse = Me.Adr
                        .Anrede = Allgemein.Anreden.StandardAnrede
                        .AnzahlDrucke = mAnzahl
                        .Datum = Allgemein.GVDatum
                        .Drucker = Drucker
                        .Gruss = Allgemein.Anreden.StandardGruss
                        .TextLaenge = Len(SendText)

                        .RTFBox = clsRtm.ConvertTextToRtf(SendText) 'Nicht doppelt Verwenden
                        .Duplex = Druck.eDruckAttribute.Duplex
                        .Vorschau = mPreview
                    End With
                    Nachrichten.DruckeNachricht(DirekteNachricht)
                End If
            Else
                SendText = mTextKeinVerfahren
                Drucker = New Druck(Me, "Drucke Anfrage", mAnzahl, mPreview, mDruckerName, mSchacht)
                Dim Duplex As Integer = Allgemein.Options.EinstellungenNachrichten.Duplex
                Drucker.Duplex = clsPrintFunctions.ConvertToDuplex(Duplex)

                DirekteNachricht = New clsNachricht
                With DirekteNachricht
                    .Adresse = Me.Adr
                    .Akte = Akte
                    If Akte IsNot Nothing Then .DRNr = Akte.DRNr
                    .Anrede = Allgemein.Anreden.StandardAnrede
                    .AnzahlDrucke = mAnzahl
                    .Datum = Allgemein.GVDatum
                    .Drucker = Drucker
                    .Gruss = Allgemein.Anreden.StandardGruss
                    .TextLaenge = Len(SendText)

                    .RTFBox = clsRtm.ConvertTextToRtf(SendText) 'Nicht doppelt Verwenden
                    .Duplex = Druck.eDruckAttribute.Duplex
                    .Vorschau = mPreview
                End With
                Nachrichten.DruckeNachricht(DirekteNachricht)
            End If
        End With

    End Sub


    ''' <summary>
    ''' Adds 1 to the current month's counter in the prosecutor-inquiry statistics of the current
    ''' year, then commits it. GVDatum is read as dd.mm.yyyy: Mid(…, 4, 2) gives the month used as
    ''' the index, and Right(…, 2) the year's last two digits passed to StatistikAnfrageStA.
    ''' </summary>
    Private Sub SchreibeStatistik()

        Dim Statistik As DatenSeq = Allgemein.StatistikAnfrageStA(Strings.Right(Allgemein.GVDatum, 2))
        Statistik(clsRtm.IntVal(Strings.Mid(Allgemein.GVDatum, 4, 2))) = CStr(clsRtm.IntVal(Statistik(clsRtm.IntVal(Strings.Mid(Allgemein.GVDatum, 4, 2)))) + 1)
        Statistik.Commit()

    End Sub

    ''' <summary>
    ''' Serves the DR-number search. It takes the file in wsDR, asks it for its linked DR numbers
    ''' and writes one mDaten column per linked file in the layout FuelleListe expects, then calls
    ''' FuelleListe. Creditor and first debtor are stored as "Name1 Name2", and the debtor number is
    ''' always "1". A linked file that cannot be opened leaves its column Nothing.
    ''' </summary>
    Private Sub ReadLinkedFiles()

        Dim varTemp As String() = Nothing
        Dim varText As String
        Dim i As Integer
        Dim HighBound As Integer
        Dim A As DRAkte = Nothing
        A = wsDR.Akte
        If A Is Nothing Then Exit Sub
        With A
            .GetLinked(varTemp)
            If clsRtm.IsBound(varTemp) Then
                HighBound = UBound(varTemp)
                ' Six fields, indices 0 to 5, per linked file.
                ReDim mDaten(5, HighBound)

                For i = 0 To HighBound
                    A = Allgemein.Register.Akte(mRegister, varTemp(i), False, Enums.AktenFehler.keinFehler, False)
                    If A IsNot Nothing Then
                        With A
                            mDaten(0, i) = Allgemein.MachDRNr6st(varTemp(i), False)
                            mDaten(1, i) = clsCommon.DateTo8(.AuftragsEingang)
                            mDaten(2, i) = .ArtAuftrag
                            With .Glaeubiger
                                varText = .Name1
                                If Len(.Name2) > 0 Then varText = varText & " " & .Name2
                            End With
                            mDaten(3, i) = varText
                            varText = vbNullString
                            With .Schuldner(1)
                                varText = .Name1
                                If Len(.Name2) > 0 Then varText = varText & " " & .Name2
                            End With
                            mDaten(4, i) = varText
                            mDaten(5, i) = "1"
                        End With
                    End If
                Next
                ' FuelleListe applies VonDatum, BisDatum and mNurNichtErledigte as they were left
                ' by the last name search, since btnOK only sets them in the name branch.
                FuelleListe()
            Else
                ' A is still the file from wsDR here, because the loop that reassigns it did not
                ' run.
                clsRtm.WSMsgBox($"Es sind keine Akten mit der Akte {A.SchoenDRNr} verbunden.", "Saldenliste")
                clsRtm.WSSetFocus(wsDR)
            End If

        End With

    End Sub

    ''' <summary>
    ''' Joins the current column widths with "|", for example widths 80, 70 and 120 give
    ''' "80|70|120". The string is stored under PROG_ID\Forms\&lt;mRegistryName&gt; for
    ''' ReadColWidth.
    ''' </summary>
    Private Sub WriteColWidth()

        Dim Path As String
        Dim ColWidthStr As String
        Dim i As Integer

        If lView.Columns.Count <= 0 Then Exit Sub
        Path = clsCommon.PROG_ID & "\Forms\" & mRegistryName
        With lView
            ColWidthStr = String.Empty
            For i = 0 To .Columns.Count - 1
                ColWidthStr &= .Columns(i).Width
                If i < .Columns.Count - 1 Then
                    ColWidthStr &= "|"
                End If
            Next
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, Path, SPALTENBREITE, ColWidthStr)
        End With

    End Sub

    ''' <summary>
    ''' Splits the stored widths at "|" into mColWidth. Without a registry name mColWidth stays as
    ''' it was. A missing value gives a one-element array holding an empty string.
    ''' </summary>
    Private Sub ReadColWidth()

        If Len(mRegistryName) <= 0 Then Exit Sub
        Dim Path As String = clsCommon.PROG_ID & "\Forms\" & mRegistryName
        Dim C As String = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Path, SPALTENBREITE)
        mColWidth = Strings.Split(C, "|")

    End Sub


    ''' <summary>
    ''' With nothing checked the wizard has one step, the print page. Otherwise it has three steps
    ''' and gets the extra Vorschau button on its own bar.
    ''' </summary>
    Private Sub Assi_AssInitialize() Handles Assi.AssInitialize

        With Assi
            .Symbol = wsIcons.eIcons.DIENSTREGISTER_2
            .AutoTitleWidth = True

            .FormCaption = "Anfrage Staatsanwaltschaft / Gericht"


            If mKeineVerfahrenAnhaengig Then
                .AnzahlSchritte = 1
            Else
                .AnzahlSchritte = 3
                .Schritt(eAssiCtrls.apgParteien) = "Parteien / Titel"
                .Schritt(eAssiCtrls.apgForderung) = "Ford. / Verm."
                .Schritt(eAssiCtrls.apgFertigstellen) = WSRtmNet.clsRtm.StandardText(WSRtmNet.Declarations.StringIDs.Ready)
                .AddCommand(myButtons.btnAssiVorschau, "&Vorschau", "Seitenansicht des Ausdrucks anzeigen", False, True, Nothing, Nothing, 0, False)
            End If


        End With

    End Sub

    ''' <summary>
    ''' Checks a page before it is left. With nothing checked the only page is treated as page 3.
    ''' Page 2 looks the abbreviation up in DBs.Texte through index 1 and takes field 3 as the
    ''' message text, cancelling with a message if none is found. An empty abbreviation is not
    ''' checked and leaves mKuerzel as it was. Page 3 requires a printer name and at least one copy.
    ''' </summary>
    Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate

        Dim Rec As WSRtmNet.clsWSRecord

        Dim iPage As Integer = Page
        If mKeineVerfahrenAnhaengig Then
            iPage = 3
        Else
            If Page = 3 Then
                iPage = 3
            End If
        End If
        Select Case iPage
            Case 2
                With Assi
                    If Len(.Result(eAssiCtrls.ctKuerzel)) > 0 Then
                        mKuerzel = .Result(eAssiCtrls.ctKuerzel)
                        Rec = DBs.Texte.Records.Index(1).FindRecord(mKuerzel)
                        If Not Rec Is Nothing Then
                            mNachrichtenText = Rec.Fields(3)
                        Else
                            Msg = "Der Nachrichtentext mit dem Kürzel """ & mKuerzel & """ wird nicht gefunden"
                            Cancel = True
                            ErrObjNr = eAssiCtrls.ctKuerzel
                        End If
                    End If
                End With
            Case 3

                With Assi
                    With .Data(eAssiCtrls.ctPrinter)
                        If Len(.Druckername) = 0 Then
                            Msg = "Sie müssen einen Drucker auswählen"
                            Cancel = True
                            ErrObjNr = eAssiCtrls.ctPrinter
                            ' Return stops after the first error, so a missing printer is reported
                            ' before the copy count is checked.
                            Return
                        End If
                        If .AnzahlDrucke <= 0 Then
                            Cancel = True
                            Msg = "Sie müssen die Anzahl der Drucke angeben"
                            ErrObjNr = eAssiCtrls.ctPrinter
                        End If
                    End With
                End With

        End Select

    End Sub

    ''' <summary>
    ''' Builds each page from the current field values, so going back shows what was chosen before.
    ''' Preview stays disabled everywhere except on page 3.
    ''' </summary>
    Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage

        With Assi
            If Not mKeineVerfahrenAnhaengig Then
                .ButtonEnabled(myButtons.btnAssiVorschau) = False
            End If
            Select Case Page
                Case 1
                    .ButtonEnabled(myButtons.btnAssiVorschau) = False
                    If mKeineVerfahrenAnhaengig Then
                        Titel = "Fertigstellen des Assistenten"
                        Hilfe = "Druckerauswahl und Mitteilung"
                        ' In the one-page wizard, page 1 is the print page with the "no
                        ' proceedings" text.
                        InitPrintPage()
                    Else

                        Titel = "Parteien und Titel"
                        Hilfe = "Welche Informationen sollen ausgedruckt werden"
                        .Elemente = eAssiCtrls.ctTrennlinieDrucken
                        .CreateCheckbox(eAssiCtrls.ctTagEingangDrucken, "&Tag des Eingangs drucken", mTag)
                        .CreateCheckbox(eAssiCtrls.ctArtAuftragDrucken, "&Art des Auftrags drucken", mArt)
                        .CreateCheckbox(eAssiCtrls.ctGLVDrucken, "Gläu&b.-Vertr. drucken (falls vorhanden, sonst nur Gläub.)", mGLV, , "Parteien:")
                        .CreateCheckbox(eAssiCtrls.ctDrittschDrucken, "&Drittschuldner drucken", mDritt)
                        .CreateCheckbox(eAssiCtrls.ctSchuldnerVertrDrucken, "&Schuldner-Vetreter drucken", mSchV)
                        .CreateCheckbox(eAssiCtrls.ctAlleTitelDrucken, "A&lle Titel drucken", mTitel, , "Titel:")
                        .CreateCheckbox(eAssiCtrls.ct758Drucken, "§ &758a drucken", m758)
                        .CreateCheckbox(eAssiCtrls.ctHaftbefehlDrucken, "&Haftbefehl drucken", mHaft)
                        .CreateCheckbox(eAssiCtrls.ctWeitereAZDrucken, "Wei&tere AZ d. Titel drucken", mWeitereAZ)
                        .CreateCheckbox(eAssiCtrls.ctVerfahrensNummer, "Ver&fahrensnummer drucken", mVerfahrensNummerDrucken)
                        .CreateCheckbox(eAssiCtrls.ctTrennlinieDrucken, "Trenn&linien fett drucken", mFetteLinien)

                    End If

                Case 2
                    .ButtonEnabled(myButtons.btnAssiVorschau) = False
                    Titel = "Forderungsaufstellung und Vermerke"
                    Hilfe = "Welche Informationen sollen ausgedruckt werden"
                    .Elemente = eAssiCtrls.ctKuerzel
                    .CreateCheckbox(eAssiCtrls.ctAktFordHoeheDrucken, "Aktuelle &Forderungshöhe (abzgl. aller Zahlungen)", mAktFord)
                    .CreateCheckbox(eAssiCtrls.ctFordHoeheTagEingangDrucken, "F&orderungshöhe am Tag des Eingangs", mEingFord)
                    With .Data(eAssiCtrls.ctOptZahlungen)
                        .TypeOfControl = Declarations.assControlType.eOptionButton
                        ' The two option captions are separated by "|". mZahl is shown as the
                        ' selected value and read back in Assi_AssSaveResults through ResultValue.
                        .Caption = "&Nur Summe und Anzahl der Zahlungen drucken|Alle &Zahlungen detailliert drucken"
                        .Result = CStr(mZahl)
                    End With
                    .CreateCheckbox(eAssiCtrls.ctVermerkeDrucken, "A&lle Vermerke drucken", mVermerk)
                    .CreateCheckbox(eAssiCtrls.ctErledigungDrucken, "&Erledigung drucken", mErl)
                    .CreateCheckbox(eAssiCtrls.ctErledigungsDatumDrucken, "E&rledigungsdatum drucken", mErlDat)
                    With .Data(eAssiCtrls.ctKuerzel)
                        .TypeOfControl = Declarations.assControlType.eEditField
                        .MaxLength = DBs.KuerzelLength
                        .Typ = Declarations.eEditfieldTypen.typALLES
                        .Caption = "&Textkürzel"
                        ' Links the field to the first index of DBs.Texte, so F3 can look up a
                        ' text, as the help line tells the user.
                        .Extensions = "@1" & DBs.Texte.DBName & ":" & CStr(DBs.Texte.Control.IndexNr(1)) & ":Nachrichtentexte:0=" & CStr(1)
                        .Hilfe = vbCr & "Geben Sie hier ein Textkürzel ein (F3 = Datenbankzugriff). wenn Sie einen speziellen Text als Anlage drucken möchten."
                        .Result = mKuerzel
                    End With
                Case 3
                    .ButtonEnabled(myButtons.btnAssiVorschau) = True
                    Titel = "Fertigstellen des Assistenten"
                    Hilfe = "Druckerauswahl und Eingabe eines Schlußwortes"
                    ButtonEnabled(myButtons.btnAssiVorschau) = True
                    InitPrintPage()
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Runs when the wizard is finished. The page 1 and page 2 options are stored only when files
    ''' were checked, because only then did those pages exist. Printer, tray, copies, duplex,
    ''' abbreviation and signature option are stored in every case. It then prints the letter and,
    ''' for a real print, writes statistics.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady

        If Not mKeineVerfahrenAnhaengig Then
            clsRtm.BoolOption(mRegKey, "GlV") = mGLV
            clsRtm.BoolOption(mRegKey, "Dritt") = mDritt
            clsRtm.BoolOption(mRegKey, "SchV") = mSchV
            clsRtm.BoolOption(mRegKey, "Titel") = mTitel
            clsRtm.BoolOption(mRegKey, "758") = m758
            clsRtm.BoolOption(mRegKey, "Haft") = mHaft
            clsRtm.BoolOption(mRegKey, "WeitereAZ") = mWeitereAZ
            clsRtm.BoolOption(mRegKey, "Verfahrensnummer") = mVerfahrensNummerDrucken

            clsRtm.BoolOption(mRegKey, "AktFord") = mAktFord
            clsRtm.BoolOption(mRegKey, "EingFord") = mEingFord
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Zahlung", CStr(mZahl))
            clsRtm.BoolOption(mRegKey, "Vermerk") = mVermerk
            clsRtm.BoolOption(mRegKey, "Erl") = mErl
            clsRtm.BoolOption(mRegKey, "ErlDat") = mErlDat

            clsRtm.BoolOption(mRegKey, "Separat") = mSeparat
            clsRtm.BoolOption(mRegKey, "FetteLinien") = mFetteLinien
        End If
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Drucker", mDruckerName)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Schacht", CStr(mSchacht))
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Anzahl Drucke", CStr(mAnzahl))
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Duplex", CStr(mDuplex))
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Kürzel", mKuerzel)

        clsRtm.BoolOption(mRegKey, "UnterschriftDrucken") = mKeineUnterschrift

        DruckeAnfrage()

        ' Statistics are counted only when enabled and not previewing. Previews run through
        ' Assi_CommandClick, which calls DruckeAnfrage directly.
        If mStatistik AndAlso Not mPreview Then
            SchreibeStatistik()
        End If

    End Sub

    ''' <summary>
    ''' Copies each page's controls into the fields when the page is left. In the one-page wizard
    ''' page 1 is the print page and goes through SavePrintResults, like page 3 otherwise.
    ''' </summary>
    Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults

        With Assi
            Select Case Page
                Case 1
                    If mKeineVerfahrenAnhaengig Then
                        SavePrintResults()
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

                    End If
                Case 2

                    mAktFord = .ResultBoolean(eAssiCtrls.ctAktFordHoeheDrucken)
                    mEingFord = .ResultBoolean(eAssiCtrls.ctFordHoeheTagEingangDrucken)
                    mZahl = clsRtm.IntVal(.ResultValue(eAssiCtrls.ctOptZahlungen))
                    mVermerk = .ResultBoolean(eAssiCtrls.ctVermerkeDrucken)
                    mErl = .ResultBoolean(eAssiCtrls.ctErledigungDrucken)
                    mErlDat = .ResultBoolean(eAssiCtrls.ctErledigungsDatumDrucken)
                    mKuerzel = .Data(eAssiCtrls.ctKuerzel).Result
                Case 3
                    SavePrintResults()

            End Select

        End With

    End Sub

    ''' <summary>
    ''' The Static flag blocks a second command while one runs, for example when optDR1_Click or the
    ''' key handler call this method directly. Every early exit in the btnOK branch clears it first,
    ''' since a flag left set would block all later clicks.
    ''' </summary>
    Private Sub frmSchuldnerSuche_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles MyBase.CommandClick
        Static loading As Boolean
        If loading Then Exit Sub
        loading = True
        Select Case e.ID
            Case myButtons.btnOK
                'Auswahl starten
                mSummeFord = 0
                ' The year comes from the checked year option and falls back to the current year
                ' when none is checked.
                mJahr = Allgemein.GetSelctedwsRadiobutton(grpJahrgang)
                If mJahr <= 0 Then mJahr = clsRtm.IntVal(Strings.Right(clsCommon.DA8, 4))
                If mSuchTyp = eSuchTyp.stName Then
                    If Not txtVon.EingabeChecken() Then
                        clsRtm.WSMsgBox("Ungültiges Datum angegeben.", "Fehleingabe", , Declarations.TDStandardIcon.[Critical])
                        loading = False
                        clsRtm.WSSetFocus(txtVon)
                        Exit Sub
                    End If
                    If Not txtBis.EingabeChecken() Then
                        clsRtm.WSMsgBox("Ungültiges Datum angegeben.", "Fehleingabe", , Declarations.TDStandardIcon.[Critical])
                        loading = False
                        clsRtm.WSSetFocus(txtBis)
                        Exit Sub
                    End If

                    ' A local VonDatum string shadows the field, so the field is always written as
                    ' Me.VonDatum. An empty Von becomes "0101" followed by the chosen year, the
                    ' first day of that year. Its last four characters give VonJahr.
                    Dim VonDatum As String = txtVon.Text
                    Dim VonJahr As Integer
                    If Len(VonDatum) = 0 Then VonDatum = "0101" & CStr(mJahr)
                    Me.VonDatum = clsCommon.JulianDay(VonDatum)
                    VonJahr = clsRtm.IntVal(Strings.Right(VonDatum, 4))
                    Dim BisJahr As Integer
                    ' An empty Bis uses the current GV date for both the day number and the end
                    ' year.
                    If Len(txtBis.Text) > 0 Then
                        Me.BisDatum = clsCommon.JulianDay(txtBis.Text)
                        BisJahr = clsRtm.IntVal(Strings.Right(txtBis.Text, 4))
                    Else
                        Me.BisDatum = clsCommon.JulianDay(Allgemein.GVDatum)
                        BisJahr = clsRtm.IntVal(Strings.Right(Allgemein.GVDatum, 4))
                    End If

                    ' A Bis date before the Von date is rejected. A Bis day number of 0 skips this
                    ' check.
                    If Me.BisDatum < Me.VonDatum AndAlso Me.BisDatum > 0 Then
                        loading = False
                        clsRtm.WSMsgBox("Bis-Datum liegt vor Von-Datum.", "Fehleingabe", , Declarations.TDStandardIcon.[Critical])
                        clsRtm.WSSetFocus(txtBis)
                        Exit Sub
                    End If

                    ' The options are copied when the search starts. FuelleListe, SearchData and
                    ' DisposeWS use these copies.
                    mSchnell = optUebersicht0.Checked
                    mAeltesteZuerst = chkOpt1.Checked
                    mNurNichtErledigte = tblOben.Checked

                    SearchData(VonJahr, BisJahr, txtName.Text, True, False)
                Else
                    ' The linked-file search always starts from an empty list.
                    lView.Items.Clear()
                    ReadLinkedFiles()
                End If
            Case myButtons.btnDrucken
                ErzeugeAusdruck()
            Case myButtons.btnAuswahl
                If mAlleAusgewaehlt Then
                    ChangeButton(myButtons.btnAuswahl, "alle Ab&wählen")
                    mAlleAusgewaehlt = False
                Else
                    ChangeButton(myButtons.btnAuswahl, "alle Ab&wählen")
                    mAlleAusgewaehlt = True
                End If
                ' Applies the new state to every row's check box. mAlleAusgewaehlt now holds the
                ' state just applied.
                SelectItems()


            Case myButtons.btnDRII
                ShowRegister()

            Case myButtons.btnErledigung
                ShowErledigung()
            Case myButtons.btnHistory
                ' Starts the history program with the parameter "/Object:Akte", converted by
                ' clsRtm.ConvertToDict.
                WSStart.CallProgID(GVDaten.Enums.ProgIDs.DRHistory, clsRtm.ConvertToDict("/Object:Akte", True))
        End Select
        loading = False
    End Sub

    ''' <summary>
    ''' Return or F10 opens the register when the list has focus, or starts the search from the name
    ''' or DR field when it holds text. F7 shows the completion of the selected file.
    ''' </summary>
    Private Sub frmSchuldnerSuche_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Return, Keys.F10
                e.SuppressKeyPress = True
                e.Handled = True
                If Not ActiveControl Is Nothing Then
                    If TypeOf ActiveControl Is ListView Then
                        ShowRegister()
                    ElseIf ActiveControl Is txtName OrElse ActiveControl Is wsDR Then
                        If Len(ActiveControl.Text) > 0 Then
                            frmSchuldnerSuche_CommandClick(Nothing, New WSCommandClickEventArgs(myButtons.btnOK))
                        End If
                    End If
                End If
            Case Keys.F7
                e.Handled = True
                ShowErledigung()

        End Select

    End Sub

    ''' <summary>
    ''' Saves the search options and column widths, and then either the recipient address
    ''' (prosecutor mode) or the chosen year (search mode) under mRegKey. It also releases the
    ''' progress dialog, the calendar helper, both wizards and the address control.
    ''' </summary>
    Private Sub frmSchuldnerSuche_DisposeWS() Handles Me.DisposeWS

        If Not mInfo Is Nothing Then
            mInfo.Dispose()
            mInfo = Nothing
        End If

        WriteColWidth()

        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Schnellsuche", mSchnell)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "AlteZuerst", mAeltesteZuerst)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "NurNichtErledigte", mNurNichtErledigte)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "SuchTyp", CStr(mSuchTyp))
        If mAnfrageStaatsanwalt Then
            With wsAdresse
                clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Adresse0", .Name1)
                clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Adresse1", .Name2)
                clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Adresse2", .Strasse)
                clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Adresse3", .PLZOrt)
                clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "Adresse4", .AZ)
            End With
        Else

            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "OptIndex", CStr(mJahr))

        End If

        If Not mKalenderHelper Is Nothing Then
            mKalenderHelper.Dispose()
            mKalenderHelper = Nothing
        End If


        If Not Assi Is Nothing Then
            Assi.Schliessen()
            Assi = Nothing
        End If

        If Not mPrinterAssi Is Nothing Then
            mPrinterAssi.Dispose()
            mPrinterAssi = Nothing
        End If

        Adr = Nothing
        wsAdresse.Dispose()
    End Sub

    ''' <summary>
    ''' Switching register clears the list and, when a name is entered, reruns the search through
    ''' the btnOK path, which reads the new register choice.
    ''' </summary>
    Private Sub optDR1_Click(sender As Object, e As EventArgs) Handles optDR2.Click, optDR1.Click
        lView.Items.Clear()
        If Len(txtName.Text) > 0 Then
            frmSchuldnerSuche_CommandClick(Nothing, New WSCommandClickEventArgs(myButtons.btnOK))
        End If
        clsRtm.WSSetFocus(txtName)

    End Sub

    ''' <summary>
    ''' Remembers the year of the clicked option through its IndexWert. btnOK reads the checked
    ''' option again, and DisposeWS stores mJahr.
    ''' </summary>
    Private Sub optJahr0_Click(sender As Object, e As EventArgs) Handles optJahr0.Click, optJahr1.Click, optJahr2.Click, optJahr3.Click
        mJahr = DirectCast(sender, wsRadiobutton).IndexWert

    End Sub

    ''' <summary>
    ''' Switches between name search and DR-number search. The DR-number search always uses DR2 and
    ''' shows wsDR in place of the name field, with the same height.
    ''' </summary>
    Private Sub optSuche0_Click(sender As Object, e As EventArgs) Handles optSuche0.Click, optSuche1.Click

        Dim optNameClicked As Boolean = sender Is optSuche0

        If optNameClicked Then
            mSuchTyp = eSuchTyp.stName
        Else

            mSuchTyp = eSuchTyp.stDRNr
        End If

        Select Case mSuchTyp
            Case eSuchTyp.stName
                If optDR1.Checked Then
                    mRegister = GVDaten.Enums.eSperren.DR1
                Else
                    mRegister = GVDaten.Enums.eSperren.DR2
                End If
                wsDR.Visible = False
                txtName.Visible = True
                clsRtm.WSSetFocus(txtName)
            Case eSuchTyp.stDRNr
                mRegister = GVDaten.Enums.eSperren.DR2
                With wsDR
                    .Visible = True
                    .DRVisible = False
                    .DRRegister = mRegister
                    .Height = txtName.Height
                End With

                txtName.Visible = False
                clsRtm.WSSetFocus(wsDR)

        End Select


    End Sub

    ''' <summary>
    ''' Start and print are only possible while a DR number is entered.
    ''' </summary>
    Private Sub wsDR_Change(DRRegister As Integer, DRNr As String, Jahr As String) Handles wsDR.Change
        Dim Enabled As Boolean = Len(DRNr) > 0
        ButtonEnabled(myButtons.btnOK) = Enabled
        ButtonEnabled(myButtons.btnDrucken) = Enabled
    End Sub

    ''' <summary>
    ''' Start and print are only possible while a name is entered.
    ''' </summary>
    Private Sub txtName_TextChanged(sender As Object, e As EventArgs) Handles txtName.TextChanged
        Dim Enabled As Boolean = Len(txtName.Text) > 0
        ButtonEnabled(myButtons.btnOK) = Enabled
        ButtonEnabled(myButtons.btnDrucken) = Enabled
    End Sub

    ''' <summary>
    ''' Remembers the clicked column and flips the direction when the same column is clicked again,
    ''' starting at ascending for a new column, then asks the list to sort.
    ''' </summary>
    Private Sub lView_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lView.ColumnClick
        Static mLastSortedColumn As Integer
        Static mSortDirection As SortOrder

        Dim mSortColumn As Integer = e.Column
        If mSortColumn = mLastSortedColumn Then
            If mSortDirection = SortOrder.Ascending Then
                mSortDirection = SortOrder.Descending
            Else
                mSortDirection = SortOrder.Ascending
            End If
        Else
            mSortDirection = SortOrder.Ascending
        End If

        mLastSortedColumn = mSortColumn
        lView.Sort()

    End Sub

    ''' <summary>
    ''' A preview prints the same balance list with one copy and no recipient.
    ''' </summary>
    Private Sub mPrinterAssi_Preview(DevName As String, Schacht As Integer, Duplex As Boolean) Handles mPrinterAssi.Preview

        mPrinterAssi_Ready(DevName, Schacht, True, 1, Duplex, Nothing, Enums.eNachrichtenVersand.nvDrucken)

    End Sub
    ''' <summary>
    ''' Prints the balance list for the rows ErzeugeAusdruck collected. The chosen printer settings
    ''' go back to PROG_ID\SaldenDruck. In quick mode files follow each other, with a header at each
    ''' page top, a running claim total, a "Zwischensumme" at page breaks and a "Gesamtsumme" at the
    ''' end, DR2 only. In detailed mode each file gets its own page, with the claim calculation for
    ''' DR2.
    ''' </summary>
    Private Sub mPrinterAssi_Ready(DevName As String, Schacht As Integer, Vorschau As Boolean, AnzahlDrucke As Integer, Duplex As Boolean, Empfaenger As String, VersandArt As Enums.eNachrichtenVersand) Handles mPrinterAssi.Ready

        If Len(DevName) <= 0 Then Exit Sub

        Dim Drucker As Druck = New Druck(mPrinterAssi.AssiForm, "Saldenliste", AnzahlDrucke, Vorschau, DevName, Schacht)
        Dim i As Integer
        Dim Version As Double
        Dim Akte As DRAkte = Nothing
        Dim Schuldnername As String
        Dim Zeile As Double
        Dim First As Boolean
        Dim Size As Double

        ' The duplex flag maps to vertical duplex or simplex.
        Drucker.Duplex = If(Duplex, Printing.Duplex.Vertical, Printing.Duplex.Simplex)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID & "\SaldenDruck", "Drucker", DevName)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID & "\SaldenDruck", "Schacht", CStr(Schacht))
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID & "\SaldenDruck", "Duplex", Duplex)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID & "\SaldenDruck", "Anzahl", AnzahlDrucke)

        ' Spalte1 (20) doubles as the top line of each page.
        Zeile = Spalte1
        Size = 0
        First = True
        With Drucker
            ' mToPrint(i) and mSelIndex(i) are the 0-based pairs from ErzeugeAusdruck. The Count
            ' check keeps the row index inside the list.
            For i = 0 To UBound(mToPrint)
                If i <= lView.Items.Count - 1 Then
                    Akte = Allgemein.Register.Akte(mRegister, mToPrint(i), False, Enums.AktenFehler.keinFehler, False)
                    If Not Akte Is Nothing Then

                        ' The list row gives the debtor name to match in PrintParteien and the
                        ' debtor number set as the file's current debtor.
                        With lView.Items(mSelIndex(i))
                            Schuldnername = .SubItems(5).Text
                            Akte.AktuellerSchuldner = clsRtm.IntVal(.SubItems(6).Text)
                        End With

                        If mSchnellUebersicht Then
                            If First Then
                                PrintHeader(Drucker, Zeile)
                                First = False
                            End If

                            PrintParteien(Drucker, Akte, Zeile, Schuldnername)
                            If mRegister = GVDaten.Enums.eSperren.DR2 Then
                                With Akte
                                    If Len(.Verfahrensnummer) > 0 Then
                                        Zeile += 5
                                        Drucker.mm(Zeile, Spalte1, "Verfahrensnr. EAO: " & .Verfahrensnummer, 8)

                                    End If
                                    Zeile += 5
                                    Drucker.mm(Zeile, Spalte1, "Saldo der " & .ForderungsartText & " per " & Allgemein.GVDatum & ":", 10, Druck.eWSDruckKonstantenVB6.wsFett)
                                    ' Size holds the running claim total here, not a height. It is
                                    ' printed as the subtotal and the grand total.
                                    Size += .GesamtForderung
                                    Drucker.mm(Zeile, 105 + 16, clsRtm.WSStr(.GesamtForderung, clsCommon.Curr_Digits, True), 10, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                                End With
                            End If
                            Zeile += 1
                            Drucker.LinieMM(Zeile, Spalte1, Zeile, 190, , , 10)
                            Zeile += 8
                            If Zeile >= MAXZEILE Then
                                If mRegister = GVDaten.Enums.eSperren.DR2 Then
                                    Drucker.mm(Zeile, Spalte1, "Zwischensumme:", 10, Druck.eWSDruckKonstantenVB6.wsFett)
                                    Drucker.mm(Zeile, 105 + 16, clsRtm.WSStr(Size, clsCommon.Curr_Digits, True), 10, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                                    Zeile += 5
                                End If
                                Allgemein.CopyRightDruck(Drucker, False, 285, , , 13)
                                Drucker.AddPage()
                                Zeile = Spalte1
                                First = True
                            End If
                        Else
                            Zeile = Spalte1
                            PrintHeader(Drucker, Zeile)
                            PrintParteien(Drucker, Akte, Zeile, Schuldnername, True)
                            Zeile += 10

                            If mRegister = GVDaten.Enums.eSperren.DR2 Then
                                Drucker.mm(Zeile, Spalte1, "Forderungsberechnung:", 10)
                                ' Version receives the height MacheForderung used for the claim
                                ' calculation. It stays 0 for other registers, which only print a
                                ' "Kosten:" label.
                                Version = GVDaten.DruckForm.MacheForderung(Drucker, Zeile, 70, Akte, Nothing, True, True, False, False, 0, False, False)
                            Else
                                Drucker.mm(Zeile, Spalte1, "Kosten:", 10)
                            End If


                            Zeile += (5 + Version)

                            Allgemein.CopyRightDruck(Drucker, False, 285, , , 13)
                            Drucker.AddPage()
                        End If

                        Akte = Nothing
                    End If
                End If
            Next
            If mSchnellUebersicht Then
                If mRegister = GVDaten.Enums.eSperren.DR2 Then
                    Drucker.mm(Zeile, Spalte1, "Gesamtsumme:", 10, Druck.eWSDruckKonstantenVB6.wsFett)
                    Drucker.mm(Zeile, 105 + 16, clsRtm.WSStr(Size, clsCommon.Curr_Digits, True), 10, 128, 0)
                    Zeile += 5
                End If
                Allgemein.CopyRightDruck(Drucker, False, 285, , , 13)
            End If

            .Print()
            ' A preview keeps the Druck object undisposed. A real print disposes it right after
            ' Print.
            If Not Vorschau Then
                Drucker.Dispose()
                Drucker = Nothing
            End If
        End With

    End Sub

    ''' <summary>
    ''' After a cancel Assi is Nothing, so the Dispose in InitAssi is skipped, and the next InitAssi
    ''' builds a new wizard.
    ''' </summary>
    Private Sub Assi_AssAbbruch(Page As Integer, ByRef Cancel As Boolean) Handles Assi.AssAbbruch

        Assi = Nothing

    End Sub

    ''' <summary>
    ''' The Vorschau button prints the letter and attachments as a preview. mPreview is True only
    ''' during this call, so the preview writes no statistics.
    ''' </summary>
    Private Sub Assi_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles Assi.CommandClick

        If e.ID = myButtons.btnAssiVorschau Then
            mPreview = True
            DruckeAnfrage()
            mPreview = False

        End If

    End Sub

    ''' <summary>
    ''' Keeps the focused row for the Akte property.
    ''' </summary>
    Private Sub lView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lView.SelectedIndexChanged
        mSelectedItm = lView.FocusedItem

    End Sub

    Private Sub Assi_AutoSizeChanged(sender As Object, e As EventArgs) Handles Assi.AutoSizeChanged


    End Sub

End Class
