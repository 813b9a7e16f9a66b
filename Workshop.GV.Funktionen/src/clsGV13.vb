' Runs a one-step print wizard for the GV 13 audit report. It takes the cash count data passed in
' by the caller and lets the user pick printer, audit group, court and optional statement details.
' It then prints a form whose layout comes from overlay rows in the workshop database, filled
' through the CVars collection. Go unpacks the arguments and starts the wizard, whose events read
' stored defaults, build and validate the page, copy results into fields and, on completion, save
' defaults and print. The helpers that add DR-I and transfer entries set flags and on-form sums
' that PrintAnlage needs afterwards to print overflow entries as annex pages.
Option Strict Off
Option Explicit On
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten
Imports Workshop.GV.KB

Public Class clsGV13
    Inherits WSClass

#Region "Declarations"
    ''' <summary>
    ''' Protocol ID matched against Overlay.ProtokollID in PrintGV13 and passed to DruckeSeiten, so
    ''' it selects which overlay rows make up the printed form.
    ''' </summary>
    Private Const IDGV13 = 396
    Private Const MAXUEBERWEISUNGENALT As Integer = 20
    ''' <summary>
    ''' Transfer capacity of the form; mMaxUeberweisungen is set from this value (40), and
    ''' AddUeberweisungsVars subtotals 5 groups of 8 rows, which covers exactly these 40.
    ''' </summary>
    Private Const MAXUEBERWEISUNGENNEU As Integer = 40
    ''' <summary>
    ''' Number of DR-I entries that fit on the form: AddDR1Vars subtotals 5 groups of 9 (5 × 9 =
    ''' 45), and PrintAnlage starts the DR-I annex at index 45.
    ''' </summary>
    Private Const MAXDRI As Integer = 45
    ''' <summary>
    ''' Annex layout values: SP1 is the left column and the starting row of a page, SP2 the distance
    ''' from an entry's text to its amount, and MAXZEILE the row at which a column counts as full
    ''' and where the annex total is printed.
    ''' </summary>
    Private Const SP1 As Double = 20
    Private Const SP2 As Double = 50
    Private Const MAXZEILE As Double = 273
    Private Const AnzahlSeiten As Integer = 1 'nur eine Seite

    ''' <summary>
    ''' sDrucken is the single page number handled in the Select Case branches, btnVorschau the ID
    ''' of the extra preview command matched in Assi_CommandClick.
    ''' </summary>
    Private Enum eSeite
        sDrucken = 1
        btnVorschau = 99
    End Enum
    ''' <summary>
    ''' Indexes into Assi.Data for the page 1 controls; the first three are always created, the rest
    ''' only when data was passed, which is why AssLoadPage sets Elemente to 3 or 9.
    ''' </summary>
    Private Enum eFelder
        fDrucker = 1
        fZentralePruefgruppe = 2
        fAmtsgericht = 3
        fBlankoDruck = 4
        fKontoAuszugsNr1 = 5
        fKontoAuszugsDatum1 = 6
        fKontoAuszugsNr2 = 7
        fKontoAuszugsDatum2 = 8
        fEinzahlungsDatum = 9
    End Enum
    ''' <summary>
    ''' Selects which overflow list PrintHeader and PrintAnlage work on.
    ''' </summary>
    Private Enum ePrintAnlage
        epDRI = 0
        epUeberweisung = 1
    End Enum
    ''' <summary>
    ''' Per-user registry subkey holding the wizard's defaults between runs.
    ''' </summary>
    Private ReadOnly REGKEY As String = PROG_ID & "\GV13"

    ''' <summary>
    ''' Sum of both account balances plus deposits not yet credited, computed in ExtractArgs and
    ''' printed as SUMME.
    ''' </summary>
    Private mSumme As Double
    ''' <summary>
    ''' True when no cash count data was passed; the page then leaves out the blank checkbox and
    ''' statement fields, and AssSaveResults forces mBlanko to True, so only an empty form is
    ''' printed.
    ''' </summary>
    Private mNoBlanko As Boolean

    ''' <summary>
    ''' Result of comparing actual and target balance in PrintGV13; one of these three is assigned
    ''' per print, chosen by the sign of the difference.
    ''' </summary>
    Private mFehlBetrag As String
    Private mUeberSchuss As String
    Private mKasseGleich As String
    ''' <summary>
    ''' Statement numbers and dates from page 1; dates are stored through DateTo8 and only
    ''' overwritten when a date was entered.
    ''' </summary>
    Private mAuszugNr1 As String
    Private mAuszugNr2 As String
    Private mAuszugVom1 As String
    Private mAuszugVom2 As String
    Private mEinzahlungsBelegVom As String

    ''' <summary>
    ''' When True, PrintGV13 adds ZENTRALEPRUEFUNG = 1 plus BEIMGERICHT with mBeimAG; otherwise only
    ''' ZENTRALEPRUEFUNG = 0.
    ''' </summary>
    Private mIstZentralePruefGruppe As Boolean
    Private mPrtID As Integer

    'Anlage
    Private ReadOnly mMaxUeberweisungen As Integer = MAXUEBERWEISUNGENNEU
    ''' <summary>
    ''' Court name shown with the central audit group, falling back to Anwender.Gericht when the
    ''' registry value is empty.
    ''' </summary>
    Private mBeimAG As String
    Private mAnzahlDRI As Integer
    ''' <summary>
    ''' Entry table: index 0 of the first dimension holds the DR-I number, index 1 the amount, and
    ''' the second dimension runs over entries; mUeberweisung has the same layout with the KB-II
    ''' number at index 0.
    ''' </summary>
    Private mDRISachen(,) As String
    ''' <summary>
    ''' Set by AddDR1Vars when there are more entries than fit on the form; PrintGV13 prints the
    ''' DR-I annex afterwards when set.
    ''' </summary>
    Private mPrintAnlageDRI As Boolean
    ''' <summary>
    ''' Annex page counter, reset by PrintAnlage, advanced by each PrintHeader call and printed in
    ''' the footer.
    ''' </summary>
    Private mSeite As Integer
    ''' <summary>
    ''' Sum of the DR-I subtotals printed on the form itself; PrintAnlage subtracts it from DRI5ab
    ''' to get the annex total.
    ''' </summary>
    Private mSummeDRIGV13 As Double

    Private mAnzahlUeberweisungen As Integer
    Private mUeberweisung(,) As String
    Private mPrintAnlageUeberweisungen As Boolean
    ''' <summary>
    ''' Sum of the transfer subtotals printed on the form; PrintAnlage subtracts it from
    ''' NichtDurchgefuehrteUeberweisungen for the annex total.
    ''' </summary>
    Private mSummeUeberweisungenGV13 As Double

    'Defaults
    Private mSchacht As Integer
    Private mDeviceName As String

    Private mDINA3 As Boolean
    Private mBlanko As Boolean
    Private mAnzahlDrucke As Integer
    Private mDuplex As Boolean
    Private mPreview As Boolean
    Private mSplitterDistance As Integer

    ''' <summary>
    ''' Print job object; each print disposes the previous one before building a new one, and
    ''' DisposeWS releases the last.
    ''' </summary>
    Private mDrucker As WSRtmNet.Druck
    Private mDaten As clsKassensturz
#End Region

#Region "Init"
    Public Sub New()
        FRMRELEASE = "1.01"
        FRMDATE = "05.02.2021"
        FRMERSTELLTVON = "Erika Beispiel"
    End Sub

    ''' <summary>
    ''' Unpacks the arguments and starts the wizard, then returns OK whatever happens inside the
    ''' wizard.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        MyBase.Go(GoParams)
        ExtractArgs(GoParams.Args)
        InitAssi()

        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' Copies the cash count figures and both entry tables from the "Daten" argument; a missing
    ''' dictionary or key leaves mDaten Nothing and sets mNoBlanko, so only a blank form can be
    ''' printed.
    ''' </summary>
    Private Sub ExtractArgs(ByRef Args As Dictionary(Of String, Object))
        If Args IsNot Nothing Then
            With Args
                If .ContainsKey("Daten") Then
                    mDaten = .Item("Daten")
                    With mDaten
                        ' Example: balances 1,000.00 and 250.00 with 50.00 not yet credited give
                        ' mSumme = 1,300.00.
                        mSumme = .GuthabenKonto1 + .GuthabenKonto2 + .NichtGutgeschriebeneEinzahlungen
                        mAnzahlUeberweisungen = .AnzahlUeberweisungen
                        mUeberweisung = .AlleUeberweisungen

                        mAnzahlDRI = .AnzahlDRISachen
                        mDRISachen = .DRISachen
                    End With
                    mNoBlanko = False
                Else
                    mNoBlanko = True
                End If
            End With
        Else
            mNoBlanko = True
        End If
    End Sub

    ''' <summary>
    ''' Builds the wizard with one step and an extra preview command, then hands it GoParams; all
    ''' further work runs from its events.
    ''' </summary>
    Private Sub InitAssi()
        Assi = New WSRtmNet.frmWSAssistent
        With Assi
            .Owner = Me
            .RegistryName = "assGV13"
            .FormCaption = "Prüfbericht GV 13"
            .AnzahlSchritte = AnzahlSeiten
            .AddCommand(eSeite.btnVorschau, "&Vorschau", "Zeigt eine Seitenansicht")
            .Go(GoParams)
        End With
    End Sub

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below receive the wizard's page, validation,
    ''' completion and command events.
    ''' </summary>
    Private WithEvents Assi As WSRtmNet.frmWSAssistent

    ''' <summary>
    ''' Loads the per-user defaults from the registry; the page builder in Assi_AssLoadPage reads
    ''' these fields, so they must be loaded before it runs.
    ''' </summary>
    Private Sub ReadProperties()
        mDeviceName = RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
        mSchacht = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
        mDINA3 = BoolOption(REGKEY, "DINA3")
        mDuplex = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex"))
        mAnzahlDrucke = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Anzahl"))
        ' A missing or zero copy count becomes 1.
        If mAnzahlDrucke = 0 Then mAnzahlDrucke = 1
        mSplitterDistance = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance"))

        mIstZentralePruefGruppe = BoolOption(REGKEY, "Prüfgruppe")
        mBeimAG = RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "BeimAG")
        If Len(mBeimAG) = 0 Then mBeimAG = Anwender.Gericht
    End Sub

    ''' <summary>
    ''' Persists printer, tray, copies, paper size, duplex, audit group, court and splitter
    ''' position; the blank choice and statement fields are not stored here.
    ''' </summary>
    Private Sub WriteProperties()
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDeviceName)
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Anzahl", mAnzahlDrucke)
        BoolOption(REGKEY, "DINA3") = mDINA3
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex", mDuplex)
        BoolOption(REGKEY, "Prüfgruppe") = mIstZentralePruefGruppe
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "BeimAG", mBeimAG)
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance", mSplitterDistance)
    End Sub

    ''' <summary>
    ''' Builds the variables for the overlay form, prints it, then prints any annexes. The query
    ''' returns the overlay text blocks for protocol mPrtID in page, row, column order; if it yields
    ''' Nothing, no form is printed and the annex flags keep their False from the reset below, so
    ''' nothing else prints either.
    ''' </summary>
    Private Sub PrintGV13()
        Dim SELTB As String
        Dim rs As WSDatareader

        mPrtID = IDGV13
        ' Reset before each print so an annex prints only when this run's AddDR1Vars or
        ' AddUeberweisungsVars sets the flag.
        mPrintAnlageDRI = False
        mPrintAnlageUeberweisungen = False
        SELTB = "SELECT Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, Textbausteine.Textbaustein FROM Textbausteine INNER JOIN Overlay ON Textbausteine.ID = Overlay.BausteinID WHERE (((Overlay.ProtokollID) = " & mPrtID & ")) ORDER BY Overlay.Seite, Overlay.Zeile, Overlay.Spalte"
        rs = WSAllgemeinCode.OpenWorkshopMDB(SELTB)
        If rs IsNot Nothing Then
            mDrucker?.Dispose()
            ' The previous job is disposed and a new one built with the current copies, preview,
            ' device, tray and duplex choice, so repeated previews do not share a job.
            mDrucker = New WSRtmNet.Druck(Assi, "GV 13 drucken", mAnzahlDrucke, mPreview, mDeviceName, mSchacht, If(mDuplex, Duplex.Vertical, Duplex.Simplex))
            CVars = New Microsoft.VisualBasic.Collection
            With CVars
                ' For a filled print BLANKO is "1", for a blank print the empty string; in the
                ' blank case none of the data variables are added.
                If Not mBlanko Then
                    .Add("1", "BLANKO")
                    .Add(mAuszugNr1, "AUSZUGNR1")
                    .Add(mAuszugVom1, "AUSZUGVOM1")
                    .Add(mAuszugNr2, "AUSZUGNR2")
                    .Add(mAuszugVom2, "AUSZUGVOM2")
                    .Add(mEinzahlungsBelegVom, "EINZAHLUNGSBELEGVOM")
                    If mDaten IsNot Nothing Then
                        .Add(mDaten.VonKBNr, "VONKBNR")
                        .Add(mDaten.BisKBNr, "BISKBNR")
                        .Add(DblToString(mDaten.SummeSpalte4), "SPALTE4")
                        ' Entries and subtotals are only added when there is at least one entry;
                        ' these calls also decide whether the annexes print after the form.
                        If mAnzahlDRI > 0 Then AddDR1Vars()
                        If mAnzahlUeberweisungen > 0 Then AddUeberweisungsVars()

                        .Add(DblToString(mDaten.Bargeld), "BARGELD")
                        .Add(DblToString(mDaten.VorabLieferung), "ABLIEFERUNG")
                        .Add(DblToString(mDaten.GuthabenKonto1), "GUTHABEN1")
                        .Add(DblToString(mDaten.GuthabenKonto2), "GUTHABEN2")
                        .Add(DblToString(mDaten.NichtGutgeschriebeneEinzahlungen), "EINZAHLUNGEN")
                        .Add(DblToString(mSumme), "SUMME")
                        .Add(DblToString(mDaten.NichtAbgebuchteUeberweisungen), "UEBERWEISUNGEN")

                        .Add(DblToString(mDaten.SummeGuthaben), "SUMMEGUTHABEN")
                        .Add(DblToString(mDaten.IstBestand), "ISTBESTAND")
                        .Add(CStr(KB1.Count), "BISKBINR")
                        .Add(DblToString(mDaten.EingezahltKBI), "EINGEZAHLTKBI")
                        .Add(DblToString(mDaten.VerwendetKBI), "VERWENDETKBI")
                        .Add(DblToString(mDaten.NichtVerwendetKBI), "NICHTVERWENDETKBI")
                        .Add(DblToString(mDaten.NichtAbgeliefertSpalte5), "SPALTE5")
                        .Add(DblToString(mDaten.NichtAbgeliefertSpalte6), "SPALTE6")
                        .Add(DblToString(mDaten.NichtAbgeliefertSpalte7), "SPALTE7")
                        .Add(DblToString(mDaten.DRI5ab), "DRI5AB")
                        .Add(DblToString(mDaten.SonstigeEingegangeneBetraege), "SONSTIGES")

                        .Add(DblToString(mDaten.NichtDurchgefuehrteUeberweisungen), "SPALTE11")
                        .Add(DblToString(mDaten.SollBestand), "SOLLBESTAND")
                        ' A positive difference is a surplus, a negative one a shortfall printed
                        ' as its absolute value, and zero sets KASSEGLEICH. Example: IstBestand
                        ' 980.00 and SollBestand 1,000.00 give -20.00, so FEHLBETRAG gets the text
                        ' for 20.00.
                        Dim DiffBestand As Double = mDaten.IstBestand - mDaten.SollBestand

                        ' The difference is passed to Runden with Curr_Digits before the zero and
                        ' sign tests below.
                        Runden(Curr_Digits, DiffBestand)
                        If DiffBestand = 0 Then
                            mKasseGleich = "0"
                        Else
                            If DiffBestand > 0 Then
                                mUeberSchuss = DblToString(DiffBestand)
                            Else
                                mFehlBetrag = DblToString(Math.Abs(DiffBestand))
                            End If
                        End If
                        .Add(mFehlBetrag, "FEHLBETRAG")
                        .Add(mUeberSchuss, "UEBERSCHUSS")
                        .Add(mKasseGleich, "KASSEGLEICH")
                    End If
                Else
                    .Add("", "BLANKO")
                End If
                ' Added for blank and filled prints alike.
                If mIstZentralePruefGruppe Then
                    .Add("1", "ZENTRALEPRUEFUNG")
                    .Add(mBeimAG, "BEIMGERICHT")
                Else
                    .Add("0", "ZENTRALEPRUEFUNG")
                End If
            End With
            ' Lays the collected variables onto the overlay pages; the tray number is passed
            ' negated and the duplex choice as a flag value.
            DruckeSeiten(mPrtID, mPreview, mDrucker, Nothing, , mDINA3, , , If(mDuplex, 512, 0), , , , mAnzahlDrucke, , 0 - mSchacht)
            mDrucker.Print(mPreview)
        End If
        ' Cleared before the annexes, which print directly through mDrucker and do not use these
        ' variables.
        CVars = Nothing
        If mPrintAnlageDRI Then PrintAnlage(ePrintAnlage.epDRI)
        If mPrintAnlageUeberweisungen Then PrintAnlage(ePrintAnlage.epUeberweisung)
    End Sub

    ''' <summary>
    ''' Adds one number/amount pair per transfer (UEBn, UEBSUMn) and up to five subtotals
    ''' (UEBSUMMEn) of eight rows each. The group index rises at every multiple of 8, so rows 0–7 go
    ''' to group 0, 8–15 to group 1 and 32–39 to group 4; row 40 would be group 5, past the array,
    ''' and stays out of the subtotals, matching the annex start at 40.
    ''' </summary>
    Private Sub AddUeberweisungsVars()
        If IsBound(mUeberweisung) Then
            Dim Line As Integer, newL As Integer
            Dim i As Integer
            Dim MaxAnzahl As Integer = 8
            Dim ZwSumme() As Double = New Double(4) {}

            If CVars Is Nothing Then Exit Sub
            With CVars
                ' The annex flag is set here. It stays False when there are no transfers or
                ' when the print is blank.
                mPrintAnlageUeberweisungen = mAnzahlUeberweisungen > mMaxUeberweisungen
                If mAnzahlUeberweisungen > mMaxUeberweisungen Then
                    .Add("1", "ZUVIELEUEBERWEISUNGEN")
                    .Add(CStr(mAnzahlUeberweisungen - mMaxUeberweisungen), "ANZAHLUEBERWEISUNGEN")
                Else
                    .Add("0", "ZUVIELEUEBERWEISUNGEN")
                End If

                For Line = 0 To UBound(mUeberweisung, 2)
                    ' A KB-II number that does not give a positive IntVal prints as "ohne".
                    If IntVal(mUeberweisung(0, Line)) > 0 Then
                        .Add(mUeberweisung(0, Line), "UEB" & CStr(Line + 1))
                    Else
                        .Add("ohne", "UEB" & CStr(Line + 1))
                    End If
                    .Add(WSStr(WSVal(mUeberweisung(1, Line)), Curr_Digits, True), "UEBSUM" & CStr(Line + 1))
                    If Line > 0 Then
                        If Line Mod MaxAnzahl = 0 Then newL += 1
                    End If
                    If newL <= UBound(ZwSumme) Then ZwSumme(newL) += WSVal(mUeberweisung(1, Line))
                Next
                mSummeUeberweisungenGV13 = 0
                ' Only non-zero subtotals become variables, and their total is what the annex
                ' later subtracts.
                For i = 0 To UBound(ZwSumme)
                    If ZwSumme(i) > 0 Then
                        .Add(WSStr(ZwSumme(i), Curr_Digits, True), "UEBSUMME" & CStr(i + 1))
                        mSummeUeberweisungenGV13 += ZwSumme(i)
                    End If
                Next
            End With
        End If
    End Sub

    ''' <summary>
    ''' DR-I counterpart of AddUeberweisungsVars: each entry becomes DRIn (formatted through
    ''' MachDRNr6st) and SUMn, and amounts are subtotalled in groups of nine into SUMME1 to SUMME5.
    ''' Example: index 9 starts group 1 and index 44 is the last of group 4; index 45 and later are
    ''' not subtotalled and go to the annex.
    ''' </summary>
    Private Sub AddDR1Vars()
        Dim i As Integer, S As Integer
        Dim MaxAnzahl As Integer = MAXDRI
        Dim ZwSumme() As Double = New Double(4) {}

        If IsBound(mDRISachen) Then
            If CVars IsNot Nothing Then
                With CVars
                    ' The annex flag is set here. It stays False when there are no DR-I
                    ' entries or when the print is blank.
                    mPrintAnlageDRI = mAnzahlDRI > MaxAnzahl
                    If mAnzahlDRI > MaxAnzahl Then
                        .Add("1", "ZUVIELEDRI")
                        .Add(CStr(mAnzahlDRI - MaxAnzahl), "ANZAHLDRI")
                    Else
                        .Add("0", "ZUVIELEDRI")
                    End If

                    For i = 0 To UBound(mDRISachen, 2)
                        .Add(MachDRNr6st(mDRISachen(0, i)), "DRI" & CStr(1 + i))
                        .Add(WSStr(WSVal(mDRISachen(1, i)), Curr_Digits, True), "SUM" & CStr(1 + i))
                        If i > 0 Then
                            If i Mod 9 = 0 Then S += 1
                        End If
                        If S <= UBound(ZwSumme) Then ZwSumme(S) += WSVal(mDRISachen(1, i))
                    Next
                    mSummeDRIGV13 = 0
                    For i = 0 To UBound(ZwSumme)
                        If ZwSumme(i) > 0 Then
                            .Add(WSStr(ZwSumme(i), Curr_Digits, True), "SUMME" & CStr(i + 1))
                            mSummeDRIGV13 += ZwSumme(i)
                        End If
                    Next
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Starts an annex page: advances the page counter, prints title, user, a rule and the section
    ''' text, and returns the first entry row through Zeile. Zeile goes 20, +6, +1, +6, +9, ending
    ''' at 42, the same row PrintAnlage uses when it starts a new column.
    ''' </summary>
    Private Sub PrintHeader(ByVal Typ As ePrintAnlage, ByRef Zeile As Double)
        Dim T As String = String.Empty

        If mDrucker Is Nothing Then Exit Sub
        With mDrucker
            mSeite += 1
            Zeile = SP1
            If Typ = ePrintAnlage.epDRI Then
                T = "Anlage: Weitere DR-I-Sachen zu Punkt 4, Seite 2 des Formulars GV 13"
            ElseIf Typ = ePrintAnlage.epUeberweisung Then
                T = "Anlage: Weitere Überweisungen zu Punkt 6, Seite 2 des Formulars GV 13"
            End If
            .mm(Zeile, SP1, T, 14, Druck.eWSDruckKonstantenVB6.wsFett)
            Zeile += 6
            .mm(Zeile, SP1, Anwender.Dienstbezeichnung & " " & Anwender.Name, 12, Druck.eWSDruckKonstantenVB6.wsNormal)
            Zeile += 1
            .LinieMM(Zeile, SP1, Zeile, 195)
            Zeile += 6
            If Typ = ePrintAnlage.epDRI Then
                T = "Einzahlungen nach DR I Spalten 5a und 5b, soweit sie eingegangen, aber noch nicht in das KB-II übernommen sind:"
            ElseIf Typ = ePrintAnlage.epUeberweisung Then
                T = "In Spalte 11 des Kassenbuch II gebuchte Beträge, die noch nicht bar ausgezahlt oder überwiesen wurden:"
            End If
            .mm(Zeile, SP1, T, 9)
            Zeile += 9
        End With
    End Sub
    ''' <summary>
    ''' Prints the entries that did not fit on the form, from index MaxAnzahl to the last entry, in
    ''' up to three columns per page, then the annex total. Example: 50 DR-I entries print indexes
    ''' 45 to 49. It relies on the Add*Vars call that set the flag, since the total subtracts the
    ''' on-form sum computed there.
    ''' </summary>
    Private Sub PrintAnlage(ByVal Typ As ePrintAnlage)
        Dim Line, Zeilen As Integer
        Dim Zeile As Double
        Dim R As Integer
        Dim SpText, SpBetrag As Double
        Dim Daten(,) As String = Nothing
        Dim T As String = String.Empty
        Dim MaxAnzahl As Integer
        Dim ToDRI As Integer

        If Typ = ePrintAnlage.epDRI Then
            Daten = mDRISachen
            MaxAnzahl = MAXDRI
            ToDRI = mAnzahlDRI - 1
        ElseIf Typ = ePrintAnlage.epUeberweisung Then
            Daten = mUeberweisung
            MaxAnzahl = mMaxUeberweisungen
            ToDRI = mAnzahlUeberweisungen - 1
        End If
        If Not IsBound(Daten) Then Exit Sub

        mDrucker?.Dispose()
        mDrucker = New WSRtmNet.Druck(Assi, "anlage GV 13 drucken", mAnzahlDrucke, mPreview, mDeviceName, mSchacht, If(mDuplex, Duplex.Vertical, Duplex.Simplex))

        With mDrucker
            mSeite = 0
            PrintHeader(Typ, Zeile)
            Zeilen = 0
            R = 1
            SpText = SP1
            SpBetrag = SpText + SP2
            ' Each entry advances the row by 4, and after every five printed entries one extra
            ' unit of space is added.
            For Line = MaxAnzahl To ToDRI
                ' Line starts at MaxAnzahl (40 or 45), so this test holds for every entry printed.
                If Line > 0 Then
                    If Zeilen Mod 5 = 0 Then
                        If Zeilen > 0 Then Zeile += 1
                    End If
                    ' A full column moves right: text at SpBetrag + 10 and amount 50 further, so
                    ' columns start at 20, 80 and 140 with amounts at 70, 130 and 190. After the
                    ' third column the footer is printed, a new page added and the first column
                    ' restored.
                    If Zeile >= MAXZEILE Then
                        If R = 3 Then
                            R = 1
                            .mm(281, SP1, Copyright, 8, Druck.eWSDruckKonstantenVB6.wsNormal)
                            .mm(281, 195, "Seite: " & mSeite, 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            .AddPage()
                            PrintHeader(Typ, Zeile)
                            SpText = SP1
                            SpBetrag = SpText + SP2
                        Else
                            R += 1
                            Zeile = 42
                            SpText = SpBetrag + 10
                            SpBetrag = SP2 + SpText
                            ' Draws a separator 5 left of the new text column, from 4 above its
                            ' first row down to 269.
                            .LinieMM(Zeile - 4, SpText - 5, 269, SpText - 5)
                        End If
                    End If
                    If Typ = ePrintAnlage.epDRI Then
                        T = "DR-I " & MachDRNr6st(Daten(0, Line)) & ":"
                    ElseIf Typ = ePrintAnlage.epUeberweisung Then
                        T = "KB-II-Nr. " & Daten(0, Line)
                    End If
                    .mm(Zeile, SpText, T, 10, Druck.eWSDruckKonstantenVB6.wsNormal)
                    .mm(Zeile, SpBetrag, FormatCurrency(WSVal(Daten(1, Line))), 10, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                    Zeile += 4
                    Zeilen += 1
                End If
            Next
            ' The annex total is the overall figure minus the on-form sum, e.g. DRI5ab 1,500.00
            ' with 1,200.00 on the form prints 300.00.
            If Typ = ePrintAnlage.epDRI Then
                T = "Summe der noch nicht übernommenen Beträge dieser Anlage: " & FormatCurrency(mDaten.DRI5ab - mSummeDRIGV13)
            ElseIf Typ = ePrintAnlage.epUeberweisung Then
                T = "Summe der noch nicht ausgezahlten oder überwiesenen Beträge dieser Anlage: " & FormatCurrency(mDaten.NichtDurchgefuehrteUeberweisungen - mSummeUeberweisungenGV13)
            End If
            .mm(MAXZEILE, SP1, T, 10, Druck.eWSDruckKonstantenVB6.wsFett)
            .mm(281, SP1, Copyright, 8, Druck.eWSDruckKonstantenVB6.wsNormal)
            .mm(281, 195, "Seite: " & mSeite, 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            .Print(-1)
        End With
    End Sub

    ''' <summary>
    ''' Formats an amount with Curr_Digits and, by default, thousands separators; zero returns an
    ''' empty string unless EmptyWhenZero is False, so zero amounts leave form fields blank.
    ''' </summary>
    Private Function DblToString(ByVal Wert As Double, Optional Mit1000er As Boolean = True, Optional EmptyWhenZero As Boolean = True) As String
        Dim RetVal As String = String.Empty

        If Wert <> 0 Or Not EmptyWhenZero Then
            RetVal = WSStr(Wert, Curr_Digits, Mit1000er)
        End If

        Return RetVal
    End Function
#End Region

#Region "Assi"
    ''' <summary>
    ''' Page 1 needs a printer name and a non-zero copy count; Cancel keeps the wizard on the page
    ''' and ErrObjNr points the message at the printer control.
    ''' </summary>
    Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        With Assi
            Select Case Page
                Case 1
                    If Len(.Data(eFelder.fDrucker).Druckername) = 0 Then
                        Msg = "Sie müssen einen Drucker auswählen"
                        Cancel = True
                        ErrObjNr = eFelder.fDrucker
                    ElseIf .Data(eFelder.fDrucker).AnzahlDrucke = 0 Then
                        Msg = "Sie müssen eine Anzahl angeben"
                        Cancel = True
                        ErrObjNr = eFelder.fDrucker
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Builds page 1 from the current fields: printer control, audit group checkbox and court field
    ''' always, the blank checkbox and statement fields only when data was passed.
    ''' </summary>
    Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        With Assi
            .Symbol = wsIcons.eIcons.DRUCKER
            Select Case Page
                Case 1
                    Titel = "Wählen Sie einen Drucker aus"
                    If mNoBlanko Then
                        .Elemente = 3
                    Else
                        .Elemente = 9
                    End If

                    .CreateWSPrinter(eFelder.fDrucker, mDeviceName, mSchacht, mAnzahlDrucke, True, mDuplex, False, False, , , mSplitterDistance)
                    .CreateCheckbox(eFelder.fZentralePruefgruppe, "&Prüfung durch zentrale Prüfgruppe", mIstZentralePruefGruppe, , "Wenn das Prüfung der GV 13 durch eine zentrale Prüfgruppe erfolgt, ist beim Ausdruck die Textfläche für die Unterschrift des Rechtspflegers zu großen Teilen frei zu lassen.")
                    ' Set up directly through Data rather than a Create helper; the court text is
                    ' limited to 60 characters.
                    With .Data(eFelder.fAmtsgericht)
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typALLES
                        .Caption = "&Beim AG / LG"
                        .MaxLength = 60
                        .UseWidth = True
                        .Result = mBeimAG
                    End With
                    If Not mNoBlanko Then
                        .CreateCheckbox(eFelder.fBlankoDruck, "&Blanko-Druck", mBlanko, , "Beim Blankodruck werden die im Kassensturz eingetragenen Werte NICHT eingedruckt")
                        With .Data(eFelder.fKontoAuszugsNr1)
                            .Hilfe = "Weitere Angaben (siehe Punkt A 3, Seite 1)"
                            .TypeOfControl = assControlType.eEditField
                            .Caption = "Au&zug-Nr."
                            .MaxLength = 10
                            .Typ = eEditfieldTypen.typWERT
                            .Result = mAuszugNr1
                        End With
                        With .Data(eFelder.fKontoAuszugsDatum1)
                            .Hilfe = "."
                            .SameLine = True
                            .TypeOfControl = assControlType.eEditField
                            .Caption = "Auszug &vom"
                            .Typ = eEditfieldTypen.typDATUM
                            .MaxLength = 8
                            .Result = mAuszugVom1
                        End With
                        With .Data(eFelder.fKontoAuszugsNr2)
                            .TypeOfControl = assControlType.eEditField
                            .Caption = "Au&zug-Nr."
                            .MaxLength = 10
                            .Typ = eEditfieldTypen.typWERT
                            .Result = mAuszugNr2
                        End With
                        With .Data(eFelder.fKontoAuszugsDatum2)
                            .SameLine = True
                            .TypeOfControl = assControlType.eEditField
                            .Caption = "Auszug &vom"
                            .Typ = eEditfieldTypen.typDATUM
                            .MaxLength = 8
                            .Result = mAuszugVom2
                        End With
                        With .Data(eFelder.fEinzahlungsDatum)
                            .TypeOfControl = assControlType.eEditField
                            .Caption = "Ei&nz.-Beleg vom"
                            .Typ = eEditfieldTypen.typDATUM
                            .MaxLength = 8
                            .Result = mEinzahlungsBelegVom
                        End With
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Runs on completion; defaults are saved before printing, so they persist even if the query
    ''' returns nothing.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady
        WriteProperties()
        PrintGV13()
    End Sub

    ''' <summary>
    ''' Copies page 1 results back into the fields that PrintGV13 and WriteProperties read.
    ''' </summary>
    Private Sub Assi_AssSaveResults(ByVal Page As Integer) Handles Assi.AssSaveResults
        With Assi
            Select Case Page
                Case 1
                    With .Data(eFelder.fDrucker)
                        mDeviceName = .Druckername
                        mSchacht = .Schacht
                        mAnzahlDrucke = .AnzahlDrucke
                        mDuplex = .Duplex
                        mSplitterDistance = .SplitterDistance
                    End With
                    mIstZentralePruefGruppe = .ResultBoolean(eFelder.fZentralePruefgruppe)
                    mBeimAG = .Result(eFelder.fAmtsgericht)

                    ' Without data the print is always blank and the statement fields are not
                    ' read.
                    If mNoBlanko Then
                        mBlanko = True
                    Else
                        mBlanko = .ResultBoolean(eFelder.fBlankoDruck)
                        mAuszugNr1 = .Result(eFelder.fKontoAuszugsNr1)
                        ' Dates are stored only when entered, so an empty date field leaves the
                        ' field's previous value.
                        If Len(.Result(eFelder.fKontoAuszugsDatum1)) > 0 Then mAuszugVom1 = DateTo8(.Result(eFelder.fKontoAuszugsDatum1))
                        mAuszugNr2 = .Result(eFelder.fKontoAuszugsNr2)
                        If Len(.Result(eFelder.fKontoAuszugsDatum2)) > 0 Then mAuszugVom2 = DateTo8(.Result(eFelder.fKontoAuszugsDatum2))
                        If Len(.Result(eFelder.fEinzahlungsDatum)) > 0 Then mEinzahlungsBelegVom = DateTo8(.Result(eFelder.fEinzahlungsDatum))
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Releases the print job and the wizard when the base class disposes.
    ''' </summary>
    Private Sub clsGV13_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS
        mDrucker?.Dispose()
        mDrucker = Nothing
        Assi?.Dispose()
        Assi = Nothing
    End Sub

    ''' <summary>
    ''' Loads the registry defaults when the wizard initialises.
    ''' </summary>
    Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
        ReadProperties()
    End Sub

    ''' <summary>
    ''' The preview command captures the unfinished page into the fields, prints with mPreview set
    ''' and clears it again; defaults are not written, and without a printer only a message appears.
    ''' </summary>
    Private Sub Assi_CommandClick(ByVal sender As Object, ByVal e As WSCommandClickEventArgs) Handles Assi.CommandClick
        Select Case e.ID
            Case eSeite.btnVorschau
                mPreview = True
                Assi.CreateTempResults()
                ' eSeite.sDrucken has the value 1, so the page 1 branch runs.
                Assi_AssSaveResults(eSeite.sDrucken)
                If Len(mDeviceName) > 0 Then
                    PrintGV13()
                Else
                    WSMsgBox("Hinweis:" & vbCr & "Sie müssen einen Drucker auswählen.", "Drucker")
                End If
                mPreview = False
        End Select
    End Sub
#End Region

End Class
