' Builds the annual GV 12 statistics print-out and its side reports through a wizard. The wizard
' events collect the printer, year, options and file-number ranges and store most of them in the
' user registry. Drucken then walks the file register for the chosen years and adds counts per
' district, month and statistic column into mDaten and the related arrays, and prints them over
' overlay templates loaded from the Overlay table. The shared state comes from several steps: mBis
' and the column tables mKennziffern/mKennung come from the Statistik2013 rows, and mDrucker
' points at the current paper or PDF job. So InitVars must run before AssSaveResults,
' InitDataForAnalyse and DoTheLoop, and all of them before any Print method. Optional outputs are
' the assaults overview, the evictions overview, the Bavarian monthly sheet, per-code lists of
' file numbers, and PDF copies sent by e-mail.
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten.Enums

''' <summary>
''' The host calls Go, which opens the wizard. From then on the wizard events (AssInitialize,
''' AssLoadPage, AssValidate, AssSaveResults, AssCommand, AssReady) drive all data collection and
''' printing.
''' </summary>
Public Class clsDruckStatistikNeu
  Inherits Workshop.WSRtmNet.WSClass

#Region "Deklarationen"
  ''' <summary>
  ''' The numbering starts at 1 because AssSaveResults casts the index of the chosen ctTyp option
  ''' straight to this enum. The order must match the option texts "GV 12 Standard|Liste von
  ''' DR-Nummern|Geschäftsbelastung".
  ''' </summary>
  Private Enum eArtAuswertung
    ''' <summary>
    ''' Standardauswertung GV 12 (mit Übergriffen und DR-, Räumungsübersicht)
    ''' </summary>
    GV12Standard = 1
    ''' <summary>
    ''' Liste der Sachen mit DR-Nummern
    ''' </summary>
    ListeDRNummern = 2
    ''' <summary>
    ''' Belastung je Monat
    ''' </summary>
    Geschaeftsbelastung = 3
  End Enum

  ''' <summary>
  ''' The wizard keeps page numbers, command IDs and control indices apart, so the values may
  ''' overlap. ctTyp is 1 and the implicit values run up to ctFehltage = 14. The twelve absence-day
  ''' fields take indices 14 to 25, which is why page 1 sets Elemente to 25 for Schleswig-Holstein
  ''' and to ctEmailAdresse (12) otherwise.
  ''' </summary>
  Private Enum eAssi
    'Seiten
    apgAllgemein = 1
    apgNummern = 2
    idVorschau = 101

    ctTyp = 1
    ctInfo
    ctPrinter
    ctJahrgang
    ctJustizAuftraegeOhne3a_f
    ctAlleBezirke
    ctVorkommnisse
    ctBlanko
    ctUebersichtRaeumungen
    ctDRListeDrucken
    ctChkPerEmail
    ctEmailAdresse
    ctHinweis
    ctFehltage

    ctNummern = 10
  End Enum

  ''' <summary>
  ''' Values 1 to 3 match the three options of ctDRListeDrucken. AnalyseDRI records DR-I file
  ''' numbers only for dAlleDR, while AnalyseStats always records the numbers of counted entries.
  ''' Any value above dKeinDR prints the lists.
  ''' </summary>
  Private Enum eDRDruckTyp
    dKeinDR = 1
    dNurDR2
    dAlleDR
  End Enum

  ''' <summary>
  ''' Monat is 0 and Max names the last column, Summe3c_RwRs, which is 9.
  ''' </summary>
  Private Enum eSpalteZusatzblatt
    Monat
    AnzahlGV12_3b
    AnzahlGV12_3c
    Summe3b3c
    Anzahl3b_RW
    Anzahl3b_RS
    Summe3b_RwRs
    Anzahl3c_RW
    Anzahl3c_RS
    Summe3c_RwRs
    Max = Summe3c_RwRs
  End Enum

  ''' <summary>
  ''' This caption also serves as the registry subkey, the wizard's registry name, the key for
  ''' finding an already open wizard, and the main print job name. Changing it moves the saved
  ''' settings.
  ''' </summary>
  Const FRMCAPTIONNEU = "GV 12 - Übersicht über die Geschäftstätigkeit"
  Const CAPTIONSCHRITTALLGEMEIN = "Allgemein"
  Const CAPTIONSCHRITTNUMMERN = "DR-Nummern"
  Const CAPTIONSCHRITTFERTIG = "Fertig"

  ''' <summary>
  ''' Set once in the constructor from the program ID and FRMCAPTIONNEU. All settings are read and
  ''' written under this key in HKEY_CURRENT_USER.
  ''' </summary>
  Private ReadOnly REGKEY As String

  ' Links, Rechts, Unten
  Const LR As Double = 8
  ''' <summary>
  ''' The layout positions are in millimetres, as passed to mm and LinieMM. RR is the right edge
  ''' used for right-aligned text, and RR1 ends the underline of the assaults heading.
  ''' </summary>
  Const RR As Double = 289
  Const RR1 As Double = 195
  Const UR As Double = 202
  Const SP1 As Double = 30
  Const Z1 As Double = 20
  Const Z2 As Double = 100
  Const Z3 As Double = 105
  ''' <summary>
  ''' PrintData places data row Y at STANDARDSTARTZEILE + (Y + inserted quarter rows) * mZeilenHoehe
  ''' - 1. MAXHOEHE + 190 = 287 is the right-aligned header column.
  ''' </summary>
  Const STANDARDSTARTZEILE As Double = 75
  Const MAXHOEHE As Double = 97

  Private Const FSIZE = 8
  ''' <summary>
  ''' Each PRTID value is an Overlay.ProtokollID that selects the text blocks of one form.
  ''' PRTID_GV12_BERLIN_DRNR is also converted to eStatistikNeu to look up the code used for protest
  ''' counts.
  ''' </summary>
  Private Const PRTID_GV12 = 365
  Private Const PRTID_GV12_BW = 396
  Private Const PRTID_GV12_LISTE = 390
  Private Const PRTID_GV12_BAYERN = 366
  Private Const PRTID_GV12_BERLIN = 393
  Private Const PRTID_GV12_BERLIN_DRNR = 430
  Private Const PRTID_GV12MONAT_BAYERN = 369
  Private Const PRTID_UEBERGRIFFE = 368

  ' Zum Testen Wert kleiner 50 angeben
  Private Const MAXCOUNT = 100

  ' Variablen zum Druck der Anlage GV 12 Berlin
  Private Const OFFSETZEILEBERLIN_DRNRLISTE As Double = 65
  ''' <summary>
  ''' Berlin row n lands at the offset + row * 6. The monthly sheet uses offset 77 and 12 rows. The
  ''' DR-number list uses offset 65 and 21 rows per page, after which it starts a new page.
  ''' </summary>
  Private Const OFFSETZEILEBERLIN As Double = 77
  Private Const MAXDATALINESBERLIN = 12
  Private Const MAXDATALINESBERLIN_DRNRLISTE = 21

  ''' <summary>
  ''' Holds one entry per statistic column, taken from the Statistik2013 columns Key, AlsEingang and
  ''' GV12Key. Index 0 is never filled, so its Key stays 0.
  ''' </summary>
  Private Structure tStatistik2013
    Public Key As Integer
    Public AlsEingang As Boolean
    Public GV12Key As Integer
  End Structure

  ''' <summary>
  ''' Chosen report type. Lists of DR numbers go to DruckenListe, and the two other types go to
  ''' Drucken.
  ''' </summary>
  Private mTyp As eArtAuswertung
  ''' <summary>
  ''' Number of statistic columns, taken from the row count InitRecordSets reports. InitVars then
  ''' shortens it by 3 for Schleswig-Holstein and by 2 for Baden-Württemberg and
  ''' Rhineland-Palatinate, which drops the last rows in Reihenfolge order.
  ''' </summary>
  Private mBis As Integer
  ''' <summary>
  ''' Number of assault categories, i.e. rows of the Vorkommnisse table. It stays 0 when assaults
  ''' are not evaluated, which leaves the assault arrays with a single column.
  ''' </summary>
  Private mBisVorkommnisse As Integer
  ' Breite einer Spalte im Ausdruck
  Private mSpaltenBreite As Double
  ' Höhe der Zeilen im Ausdruck
  Private mZeilenHoehe As Double
  ''' <summary>
  ''' Zero until a wizard result is saved. InitAssi maps any value outside 1 to 3 to dKeinDR.
  ''' </summary>
  Private mDruckDRTyp As eDRDruckTyp
  Private mDevName As String
  Private mSchacht As Integer
  Private mAnzahl As Integer
  Private mBlanko As Boolean
  Private mUebersichtRaeumungen As Boolean
  Private mMitVorkommnisse As Boolean
  Private mDuplex As Boolean
  Private mVonJahr As Integer
  Private mBisJahr As Integer
  ''' <summary>
  ''' Row 0 holds the year totals and rows 1 to 12 the months. In the Berlin DR list each row is one
  ''' file instead. District 0 means "no district", or all files when districts are not printed
  ''' separately. Column 0 is filled only by PrintDataBerlin with intake counts.
  ''' </summary>
  Private mDaten(,,) As Integer ' Bezirk, Zeile, Spalte
  ''' <summary>
  ''' Captions for the Berlin DR-number list, one per data line plus "SUMME" at index 0. When it is
  ''' Nothing, the caption column prints empty.
  ''' </summary>
  Private mDatenLineCaptions() As String
  ''' <summary>
  ''' Third index is a column of the evictions overview. Columns 4 and 5 belong to unknown
  ''' residence, 7 and 8 to not determinable, and 6 and 9 are their sums. AnalyseStats picks the
  ''' column.
  ''' </summary>
  Private mDatenRaeumung(,,) As Integer ' Bezirk, Zeile, Spalte
  ''' <summary>
  ''' Third index is the assault category number, from 1 to mBisVorkommnisse. Row 0 holds year
  ''' totals.
  ''' </summary>
  Private mVorkommnisse(,,) As Integer ' Bezirk, Zeile, Key
  ''' <summary>
  ''' File numbers per assault category. The second index is the position in the list, and it grows
  ''' in steps of MAXCOUNT.
  ''' </summary>
  Private mDRNummernVorkommnisse(,) As String
  ''' <summary>
  ''' Element (category, 0) holds how many numbers are stored in mDRNummernVorkommnisse for that
  ''' category.
  ''' </summary>
  Private mDRNrCountVorkommnisse(,) As Integer
  ''' <summary>
  ''' File numbers per statistic column, grown by InsertToDRArray. The fill count is kept in
  ''' mDRNrCount(column, 0).
  ''' </summary>
  Private mDRNummern(,) As String
  Private mDRNrCount(,) As Integer
  ''' <summary>
  ''' Code text per column. ReadDatabase prefixes Chr(0) when the row has a GV12Key, and every print
  ''' loop skips columns whose first byte is 0. Such entries also never equal a plain code in
  ''' FindStringInArray.
  ''' </summary>
  Private mKennziffern() As String
  Private mKennung() As tStatistik2013
  ''' <summary>
  ''' Intake count per month (index 1 to 12) of the DR-I files whose intake year equals mThisYear.
  ''' It is cleared by InitDataForAnalyse and becomes column 0 of the Berlin monthly sheet.
  ''' </summary>
  Private ReadOnly mZustellungen(12) As Integer
  Private mBezeichnungStatistik() As String
  Private mBezirke() As String
  ''' <summary>
  ''' Bavarian extras per district. Slots 0 and 1 count entries of two code groups. Slots 2 to 4 are
  ''' age buckets for open entries (under 6, under 12, 12 or more months). Slot 5 is the total and
  ''' decides whether a district's monthly sheet is printed.
  ''' </summary>
  Private mZusatzBayern(,) As Integer
  Private mThisYear As String
  Private mPerMailSenden As Boolean
  Private meMailAdresse As String
  ''' <summary>
  ''' Brandenburg per month: slot 1 is the highest file number reached by that month, slot 2 the
  ''' running count of archived files. Filled by BerechneMonatsWerte.
  ''' </summary>
  Private mBrandenburg(,) As Integer
  Private mFehltage() As Integer
  ''' <summary>
  ''' Ten ranges. Slot 0 is the first and slot 1 the last number, each written as file number times
  ''' 100 plus the two-digit year; for example 1523 means file 15 of year 23.
  ''' </summary>
  Private mNummern(,) As Integer
  Private mCountIrrige As Integer
  Private mCount As Integer
  Private mCountVorkommnisse As Integer
  Private mHID As Integer
  ''' <summary>
  ''' Number of years counted backwards from mVonJahr. With 5, a run for 2024 reaches back to 2020.
  ''' </summary>
  Private mZeitraum As Integer
  Private mPreview As Boolean
  Private mStandardAuswertung As Boolean ' Kennzeichen Abwahl der Standardauswertung
  Private mAlleBezirkeSeparatDrucken As Boolean
  Private mJustizOhne3af As Boolean
  Private ReadOnly mUsedPRTID As Integer
  Private mKennzPostZU As String
  Private mKennzPersZU As String
  Private mKennzProtest As String
  Private mIsRP_BW As Boolean = False
  ''' <summary>
  ''' Makes DoTheLoop look up the three delivery/protest codes only once per wizard session.
  ''' </summary>
  Private mVarsInitialized As Boolean
  Private mAnzahlBezirke As Integer
  ''' <summary>
  ''' Local copy of the global DR1imDR2 switch, read at the start of each DoTheLoop.
  ''' </summary>
  Private mDR1imDR2 As Boolean

  Private mRecSet As WSRtmNet.WSDatareader
  Private mRecVorkommnisse As WSRtmNet.WSDatareader
  ''' <summary>
  ''' Overlay records of the form being printed, reused when further pages need the same overlay.
  ''' </summary>
  Private mPrtRS As WSRtmNet.WSDatareader
  ''' <summary>
  ''' Alias of whichever job, mPrintPDF or mPrintPage, InitPrinter selected last. All print methods
  ''' draw through this.
  ''' </summary>
  Private mDrucker As WSRtmNet.Druck
  Private mPrintPDF As WSRtmNet.Druck
  Private mPrintPage As WSRtmNet.Druck
  Private mInfo As WSRtmNet.clsProgress
  ''' <summary>
  ''' Set per sheet (monthly sheet or DR list) before PrintSpalteBerlin computes row positions.
  ''' </summary>
  Private mOffSetZeileBerlin As Double
  Private mMaxDataLinesPerPageBerlin As Integer
#End Region

  Public Sub New()
    ' PROG_ID plus the caption form the registry path, so settings are kept per program and per
    ' report.
    REGKEY = WSRtmNet.clsCommon.PROG_ID & "\" & FRMCAPTIONNEU
  End Sub

#Region "Assi funktionen"
  'HINWEIS:
  'Bei der Erzeugung des Assisten in der Prozedur InitAssi muss der Assi explizit GoParams.Icon übergeben werden
  Private WithEvents Assi As WSRtmNet.frmWSAssistent


  ''' <summary>
  ''' When a wizard with this caption is already open, it only gets the focus. Otherwise the help ID
  ''' is stored and a new wizard opens. Both cases return OK.
  ''' </summary>
  Public Overrides Function Go(GoParams As WSRtmNet.GoParams) As System.Windows.Forms.DialogResult
    Dim lForm As System.Windows.Forms.Form

    MyBase.Go(GoParams)

    lForm = Nothing

    ' Bavaria is the only region using the alternative evaluation: different Statistik2013 rows,
    ' its own overlays, and the monthly overview.
    mStandardAuswertung = GVDaten.Allgemein.Schalter.Bundesland <> WSRtmNet.Declarations.eBundeslaender.BAYERN

    Select Case GVDaten.Allgemein.Schalter.Bundesland
      Case WSRtmNet.Declarations.eBundeslaender.BADENW,
           WSRtmNet.Declarations.eBundeslaender.RHEINLANDPFALZ
        ' mIsRP_BW selects the Baden-Württemberg overlay, drops two columns in InitVars, and
        ' triggers the column remapping in AnalyseStats.
        mIsRP_BW = True
    End Select

    If WSRtmNet.WSAllgemeinCode.GibForm(lForm, "frmWSAssistent", FRMCAPTIONNEU) Then
      clsRtm.WSSetFocus(lForm)
    Else
      mHID = GoParams.ProgID.ID
      InitAssi()
    End If
    Return System.Windows.Forms.DialogResult.OK
  End Function

  ''' <summary>
  ''' Builds the compacted district list once per instance. Each entry keeps the original district
  ''' number before " - ", so Val(mBezirke(i)) recovers it. Example: Bezirke "Nord", "", "Süd"
  ''' become mBezirke(1) = "1 - Nord" and mBezirke(2) = "3 - Süd", with mAnzahlBezirke = 2.
  ''' </summary>
  Private Sub CountBezirke()
    Dim lItem As Integer

    If Not WSRtmNet.clsRtm.IsBound(mBezirke) Then
      ReDim mBezirke(GVDaten.Allgemein.Bezirke.Count)
      mAnzahlBezirke = 0
      ' 0 = keinem Bezirk zugeordnet
      For lItem = 1 To GVDaten.Allgemein.Bezirke.Count
        If Len(Trim(GVDaten.Allgemein.Bezirke(lItem))) > 0 Then
          mAnzahlBezirke += 1
          mBezirke(mAnzahlBezirke) = lItem & " - " & Trim(GVDaten.Allgemein.Bezirke(lItem))
        End If
      Next
      ' Shrinks the array to the districts that have names, so index mAnzahlBezirke is the last
      ' one printed.
      ReDim Preserve mBezirke(mAnzahlBezirke)
    End If
  End Sub

  ''' <summary>
  ''' Opens the Statistik2013 column definitions, ordered by Reihenfolge, and returns the count
  ''' OpenWorkshopMDB leaves in its last argument. That count becomes mBis.
  ''' </summary>
  Private Function InitRecordSets() As Integer
    Dim lErr As Integer
    Dim lString As String

    ' The %1 placeholder decides which rows are used. Standard regions keep rows whose Laender
    ' text does not start with '1' (InStr <> 1); Bavaria keeps rows where it does (InStr = 1).
    lString = "SELECT Statistik2013.ID, Statistik2013.Nr, Statistik2013.Titel, Statistik2013.Tooltip, Statistik2013.Laender, Statistik2013.Reihenfolge, Statistik2013.Key, Statistik2013.AlsEingang, Statistik2013.GV12Key FROM Statistik2013 WHERE (InStr([Statistik2013].[Laender],'1') %1 1) ORDER BY Statistik2013.Reihenfolge ;"
    If mStandardAuswertung Then
      clsRtm.InsertMsg(lString, 1, "<>")
    Else
      clsRtm.InsertMsg(lString, 1, "=")
    End If
    ' InitVars runs on every page-1 validation and every preview, so the previous reader is
    ' released before reopening.
    mRecSet?.Dispose()
    mRecSet = WSRtmNet.WSAllgemeinCode.OpenWorkshopMDB(lString, Nothing, Nothing, Nothing, False, lErr)

    If mMitVorkommnisse Then
      mRecVorkommnisse?.Dispose()
      ' Opened only when assaults are evaluated. The count returned in the last argument sets how
      ' many assault categories are counted and printed.
      mRecVorkommnisse = WSRtmNet.WSAllgemeinCode.OpenWorkshopMDB("SELECT * FROM Vorkommnisse ORDER BY Nr",
                                                                  Nothing, Nothing, Nothing, False, mBisVorkommnisse)
    End If

    Return lErr
  End Function

  ''' <summary>
  ''' Loads the saved settings with defaults, then shows the wizard. The evaluation year starts as
  ''' the last four characters of GVDatum, and the printer falls back to the system default when
  ''' none was stored.
  ''' </summary>
  Private Sub InitAssi()
    ' Init der Struktur
    CountBezirke()
    ' Forces DoTheLoop to look up the delivery/protest codes again for this wizard session.
    mVarsInitialized = False

    mTyp = eArtAuswertung.GV12Standard
    mDevName = WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
    mSchacht = WSRtmNet.clsRtm.IntVal(WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
    mDuplex = WSRtmNet.clsRtm.BoolOption(REGKEY, "Duplex")
    mAnzahl = WSRtmNet.clsRtm.IntVal(WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke"))
    mMitVorkommnisse = WSRtmNet.clsRtm.BoolOption(REGKEY, "Vorkommnisse")
    mAlleBezirkeSeparatDrucken = WSRtmNet.clsRtm.BoolOption(REGKEY, "AlleBezirke")
    mPerMailSenden = WSRtmNet.clsRtm.BoolOption(REGKEY, "PerEmailSenden")
    meMailAdresse = WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "EmailAdresse")
    mJustizOhne3af = WSRtmNet.clsRtm.BoolOption(REGKEY, "JustizOhne3af")

    ' mDruckDRTyp is not read from the registry. On first use it is 0, which this clamp turns into
    ' dKeinDR.
    If mDruckDRTyp < eDRDruckTyp.dKeinDR OrElse mDruckDRTyp > eDRDruckTyp.dAlleDR Then mDruckDRTyp = eDRDruckTyp.dKeinDR

    mVonJahr = WSRtmNet.clsRtm.IntVal(Right(GVDaten.Allgemein.GVDatum, 4))
    mZeitraum = 5

    If Len(mDevName) = 0 Then
      mDevName = WSRtmNet.clsRtm.GetDefaultPrinter(mSchacht)
    End If

    ' Copies outside 1 to 10 fall back to 1.
    If mAnzahl < 1 OrElse mAnzahl > 10 Then mAnzahl = 1
    Assi = New WSRtmNet.frmWSAssistent
    With Assi
      .Symbol = GoParams.Icon
      .Owner = Me
      .AutoTitleWidth = True
      .RegistryName = "ass" & FRMCAPTIONNEU
      .MinimumSize = New System.Drawing.Size(700, 600)
      .FormCaption = FRMCAPTIONNEU
      .HelpContextID = mHID

      .Go(GoParams)
    End With
  End Sub

  ''' <summary>
  ''' Resets the counters, reopens the recordsets and recomputes mBis. mMitVorkommnisse is read from
  ''' the wizard first so InitRecordSets knows whether to open the assault table.
  ''' </summary>
  Private Sub InitVars()
    mBisVorkommnisse = 0
    mCount = 0
    mCountVorkommnisse = 0
    mCountIrrige = 0

    mMitVorkommnisse = Assi.ResultBoolean(eAssi.ctVorkommnisse)

    mBis = InitRecordSets()

    If GVDaten.Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.SCHLESWIG Then
      ' Only the first mBis rows are read by ReadDatabase. Reducing it leaves out the last columns
      ' in Reihenfolge order; for example 40 rows become 37 columns here.
      mBis -= 3
    Else
      If mIsRP_BW Then mBis -= 2
    End If
  End Sub

  ''' <summary>
  ''' Adds the year totals (row 0) of columns 1 to mBis for a district and stops as soon as the sum
  ''' is positive. Callers therefore use the result only as "has data". On Error Resume Next skips
  ''' any index error in the loop.
  ''' </summary>
  Private Function DatenVorhanden(ByVal UseBezirk As Integer, Optional ByVal Vorkommnisse As Boolean = False) As Integer
    ' Best-Abfrage für die Existenz von Daten
    On Error Resume Next
    Dim lAnzahl As Integer
    Dim I As Integer

    For I = 1 To mBis
      If Vorkommnisse Then
        lAnzahl += mVorkommnisse(UseBezirk, 0, I)
      Else
        lAnzahl += mDaten(UseBezirk, 0, I)
      End If
      If lAnzahl > 0 Then Exit For
    Next
    On Error GoTo 0
    Return lAnzahl
  End Function

  Private Sub PrintDataBerlin()
    Dim I As eMonat
    Dim N As Integer

    If mDrucker Is Nothing Then Exit Sub
    'Anlage GV 12
    ' Jahr
    mOffSetZeileBerlin = OFFSETZEILEBERLIN
    mMaxDataLinesPerPageBerlin = MAXDATALINESBERLIN
    mDrucker.mm(25, 17, CStr(mVonJahr), 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
    ' Summen
    I = eMonat.Januar
    Do
      Dim lFakt As Integer = mZustellungen(I)
      mDaten(0, I, 0) = lFakt

      ' Only positive monthly counts go into the year total N.
      If lFakt > 0 Then N += lFakt

      I += 1
    Loop While I <= MAXDATALINESBERLIN
    mDaten(0, 0, 0) = N

    ' 1 Zeile je Monat
    For I = eMonat.Januar To MAXDATALINESBERLIN
      PrintDataLineBerlin(I, "-", 0)
    Next

    ' Drucken der Summenzeile
    PrintDataLineBerlin(0, "0", mDrucker.LetzteZeile + 8)
  End Sub

  Private Sub PrintSpalteBerlin(ByVal DataLine As Integer, ByVal DataColumn As Integer, ByVal DataColumn2 As Integer,
                                ByVal Spalte As Double, Optional ByVal Druckwertfuer0 As String = "-",
                                Optional ByVal DruckZeile As Double = 0)

    Dim lFakt As Integer
    Dim lText As String = String.Empty
    Dim lFormat As WSRtmNet.Druck.eWSDruckKonstantenVB6

    If mDrucker Is Nothing Then Exit Sub

    ' Standard-Position
    If DruckZeile = 0 Then
      Dim lRow As Integer = DataLine Mod mMaxDataLinesPerPageBerlin

      ' Without this step, every line that is a multiple of the page size would fall on row 0, on
      ' top of the header area.
      If lRow = 0 Then lRow = mMaxDataLinesPerPageBerlin

      DruckZeile = mOffSetZeileBerlin + (lRow * 6)
    End If

    If DataColumn = -1 Then
      If mDatenLineCaptions IsNot Nothing Then
        lFormat = WSRtmNet.Druck.eWSDruckKonstantenVB6.wsNormal
        lText = mDatenLineCaptions(DataLine)
      End If
    Else
      lFakt = mDaten(0, DataLine, DataColumn)
      If DataColumn2 > 0 Then lFakt += mDaten(0, DataLine, DataColumn2)

      If lFakt > 0 Then
        lFormat = WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig Or WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett
        lText = CStr(lFakt)
      Else
        lFormat = WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig
        lText = Druckwertfuer0
      End If
    End If

    ' The sum line (DataLine 0) is always bold. Its numbers keep the right alignment, while its
    ' caption is not right-aligned.
    If DataLine = 0 Then
      lFormat = WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett

      If DataColumn <> -1 Then lFormat = lFormat Or WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig
    End If

    mDrucker.mm(DruckZeile, Spalte, lText, 10, lFormat)
  End Sub

  ''' <summary>
  ''' Prints one Berlin line with fixed x positions: caption at 17, intake at 55, then one column
  ''' every 22 mm from 77 to 275. FindKey resolves each code to its column; an unknown code yields 0
  ''' and so shows the intake column.
  ''' </summary>
  Private Sub PrintDataLineBerlin(ByVal DataLine As Integer, Optional ByVal Druckwertfuer0 As String = "-",
                                  Optional ByVal DruckZeile As Double = 0)
    If mDrucker Is Nothing Then Exit Sub

    ' Text: Monat bzw. DR-Nummer
    PrintSpalteBerlin(DataLine, -1, 0, 17, "-", DruckZeile)
    ' Anzahl der Eingänge
    PrintSpalteBerlin(DataLine, 0, 0, 55, Druckwertfuer0, DruckZeile)
    PrintSpalteBerlin(DataLine, FindKey(eStatistikNeu.Erlass_Unterlassungsanordnung_4777), 0, 77, Druckwertfuer0, DruckZeile)
    ' Unknown residence and not determinable share one printed column; PrintSpalteBerlin adds the
    ' two counts.
    PrintSpalteBerlin(DataLine, FindKey(eStatistikNeu.Aufenthaltsort_unbekannt),
                      FindKey(eStatistikNeu.Nichtermittelbar), 99, Druckwertfuer0, DruckZeile)
    PrintSpalteBerlin(DataLine, FindKey(eStatistikNeu.Zustell_4i), 0, 121, Druckwertfuer0, DruckZeile)
    PrintSpalteBerlin(DataLine, FindKey(eStatistikNeu.Raeumung_5), 0, 143, Druckwertfuer0, DruckZeile)
    PrintSpalteBerlin(DataLine, FindKey(eStatistikNeu.DRIBis6a), 0, 165, Druckwertfuer0, DruckZeile)
    PrintSpalteBerlin(DataLine, FindKey(eStatistikNeu.DRIBis12b), 0, 187, Druckwertfuer0, DruckZeile)
    PrintSpalteBerlin(DataLine, FindKey(eStatistikNeu.DRIBis60b), 0, 209, Druckwertfuer0, DruckZeile)
    PrintSpalteBerlin(DataLine, FindKey(eStatistikNeu.DRIUEBer60b), 0, 231, Druckwertfuer0, DruckZeile)
    PrintSpalteBerlin(DataLine, FindKey(eStatistikNeu.Durchs_Vollsteckungsprogramm_3), 0, 253, Druckwertfuer0, DruckZeile)
    PrintSpalteBerlin(DataLine, FindKey(eStatistikNeu.Akteinsichtnahme), 0, 275, Druckwertfuer0, DruckZeile)
  End Sub

  ''' <summary>
  ''' Prints the GV 12 grid: one page per district with data, twelve month rows with their printed
  ''' columns, and a bold total row. Standard regions also get quarter sums on inserted rows,
  ''' Brandenburg two extra columns, and Bavaria its last column taken from StatistikAnfrageStA.
  ''' </summary>
  Private Sub PrintData()
    Dim Y As Integer
    Dim X As Integer
    Dim I As Integer
    Dim lStart As Integer
    Dim lEnd As Integer
    Dim lLetzterBezirk As Integer
    Dim lFakt As Integer
    Dim lSumme As Integer
    Dim lOffsetStart As Integer
    Dim lOffsetStellen As Double
    Dim lZeile As Double
    Dim lStdAuswertung As Boolean
    Dim lDontPrint As Boolean
    Dim lMinMoveAdjust As Integer
    Dim lPageStart As Boolean
    Dim lZaehlerSpalte As Integer

    If mDrucker Is Nothing Then Exit Sub

    mZeilenHoehe = 7
    If mStandardAuswertung Then
      ' Standard regions fit more columns at 8 mm each. Bavaria uses 12 mm and shifts everything
      ' right by 7 mm.
      mSpaltenBreite = 8 'Tab Abstand
    Else
      mSpaltenBreite = 12 'Tab Abstand
    End If

    If mAlleBezirkeSeparatDrucken Then
      lLetzterBezirk = mAnzahlBezirke
    Else
      lLetzterBezirk = 0
    End If

    Dim lBezirkName As String

    lPageStart = False

    With mDrucker
      For I = 0 To lLetzterBezirk 'alle Bezirke durchlaufen...
        If I = 0 Then
          If mAlleBezirkeSeparatDrucken Then
            lBezirkName = "Keinem Bezirk zugeordnet"
          Else
            lBezirkName = Nothing
          End If
        Else
          lBezirkName = mBezirke(I)
        End If
        If DatenVorhanden(I, False) > 0 Then
          ' Only pages after the first district with data get AddPage and a fresh overlay. The
          ' first page uses the overlay Drucken already printed.
          If lPageStart Then
            If I > 0 Then
              .AddPage()
              GVDaten.Allgemein.PrintOverlay(mDrucker, mPrtRS, Nothing, False, 0, Nothing, 0, False, False, Nothing, 1, Nothing, -1, False, False, Nothing)
            End If
          End If

          lPageStart = True

          .mm(10, MAXHOEHE + 190, "GV 12 - Übersicht über die Geschäftstätigkeit für " &
               Right(mVonJahr.ToString(), 4), 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
          .mm(16, MAXHOEHE + 190, lBezirkName, 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

          lZaehlerSpalte = 0
          lStdAuswertung = False

          ' Monat 1-12 je Zeile
          For Y = 1 To MAXDATALINESBERLIN
            lMinMoveAdjust = 0

            If mStandardAuswertung Then
              ' A quarter row is inserted before months 4, 7 and 10. lZaehlerSpalte counts these
              ' so month 4 lands at 75 + (4 + 1) * 7 - 1 = 109 instead of 102, leaving 102 for the
              ' first quarter sum.
              lStdAuswertung = (Y Mod 3 = 1) And (Y > 1)
              If lStdAuswertung Then
                lZaehlerSpalte += 1 ' in Auswertung erzeugte Leerzeile berücksichtigen
              End If
            Else
              If I = 0 Then
                ' For Bavaria, the last column of each month is replaced by the
                ' StatistikAnfrageStA value of that month for the GV year, and is added to row 0.
                ' Other districts get 0 in this column.
                mDaten(0, Y, mBis) = WSRtmNet.clsRtm.IntVal(GVDaten.Allgemein.StatistikAnfrageStA(Right(GVDaten.Allgemein.GVDatum, 2))(Y))
                mDaten(0, 0, mBis) += mDaten(0, Y, mBis)
              Else
                mDaten(I, Y, mBis) = 0
                mDaten(I, 0, mBis) = 0
              End If
              lStdAuswertung = False
              lZaehlerSpalte = 0
            End If

            lZeile = STANDARDSTARTZEILE + (Y + lZaehlerSpalte) * mZeilenHoehe - 1

            For X = 1 To mBis
              ' Soll diese Kennziffer überhaupt gedruckt werden?
              lDontPrint = True

              ' A column whose code starts with Chr(0) is not printed and counts as hidden. Each
              ' hidden column shifts the later columns left by one slot.
              If WSRtmNet.clsRtm.ByteVal(mKennziffern(X), 1) = 0 Then
                lMinMoveAdjust += 1
                lDontPrint = False
              End If

              If lDontPrint Then
                ' The centre x is SP1 + (column - hidden before it) * width - width / 2. Example:
                ' standard width 8, column 3 with one hidden column before it gives 30 + 2 * 8 - 4
                ' = 42 mm.
                lOffsetStellen = SP1 + (X - lMinMoveAdjust) * mSpaltenBreite -
                                 (mSpaltenBreite / 2)
                If Not mStandardAuswertung Then lOffsetStellen = lOffsetStellen + 7
                lFakt = mDaten(I, Y, X)

                If lFakt > 0 Then
                  .mm(lZeile, lOffsetStellen, CStr(lFakt), 8, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsZentriert, 0)
                Else
                  .mm(lZeile, lOffsetStellen, "-", 8, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsZentriert, 0)
                End If

                ' For months 4, 7 and 10 the sum covers the three previous months and goes one row
                ' above, into the inserted row. For month 12 it covers months 10 to 12 and goes
                ' one row below.
                If Y = MAXDATALINESBERLIN Then
                  lStart = 10
                  lEnd = MAXDATALINESBERLIN
                Else
                  lStart = Y - 3
                  lEnd = Y - 1
                End If

                ' Quartalssummen pro Kennziffer drucken
                If mStandardAuswertung Then
                  If lStdAuswertung OrElse Y = MAXDATALINESBERLIN Then
                    lSumme = 0

                    For lOffsetStart = lEnd To lStart Step -1
                      lSumme = lSumme + mDaten(I, lOffsetStart, X)
                    Next

                    If lSumme > 0 Then
                      If Y = MAXDATALINESBERLIN Then
                        .mm(lZeile + mZeilenHoehe, lOffsetStellen,
                            CStr(lSumme), 8, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsZentriert Or WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
                      Else
                        .mm(lZeile - mZeilenHoehe, lOffsetStellen,
                            CStr(lSumme), 8, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsZentriert Or WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
                      End If
                    Else
                      If Y = MAXDATALINESBERLIN Then
                        .mm(lZeile + mZeilenHoehe, lOffsetStellen, "-",
                            8, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsZentriert Or WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
                      Else
                        .mm(lZeile - mZeilenHoehe, lOffsetStellen, "-",
                            8, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsZentriert Or WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
                      End If
                    End If
                  End If
                End If
              End If
            Next

            If GVDaten.Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.BRANDENBURG Then
              For X = 1 To 2
                ' Brandenburg's two extra columns sit at 271.5 and 276.5 mm and take their values
                ' from mBrandenburg(month, 1 and 2).
                lOffsetStellen = (269 + X * 5) - 2.5

                lFakt = mBrandenburg(Y, X)

                If lFakt > 0 Then
                  .mm(lZeile, lOffsetStellen, CStr(lFakt), 6, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsZentriert, 0)
                Else
                  .mm(lZeile, lOffsetStellen, "-", 8, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsZentriert, 0)
                End If
              Next
            End If
          Next

          ' Summenzeile drucken

          If mStandardAuswertung Then
            ' The total row sits at 75 + 17 * 7 = 194 mm for standard regions (12 months plus 4
            ' quarter rows below the start). For Bavaria it is 75 + 13 * 7 - 1 = 165 mm.
            lZeile = STANDARDSTARTZEILE + (17 * mZeilenHoehe)
          Else
            lZeile = STANDARDSTARTZEILE + (13 * mZeilenHoehe) - 1
          End If

          lMinMoveAdjust = 0

          For Y = 1 To mBis
            lDontPrint = True

            If WSRtmNet.clsRtm.ByteVal(mKennziffern(Y), 1) = 0 Then
              lMinMoveAdjust += 1
              lDontPrint = False
            End If

            If lDontPrint Then
              lOffsetStellen = SP1 + (Y - lMinMoveAdjust) * mSpaltenBreite -
                               (mSpaltenBreite / 2)
              If Not mStandardAuswertung Then lOffsetStellen = lOffsetStellen + 7
              lFakt = mDaten(I, 0, Y)

              If lFakt > 0 Then
                .mm(lZeile, lOffsetStellen, CStr(lFakt), 8, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsZentriert Or WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett, 0)
              Else
                .mm(lZeile, lOffsetStellen, "-", 8, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsZentriert Or WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett, 0)
              End If
            End If
          Next
        End If
      Next

      ' The region name is printed once at the bottom right of the last page.
      .mm(200, RR, GVDaten.Allgemein.LandName(GVDaten.Allgemein.Schalter.Bundesland, False), 7,
          WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
    End With
  End Sub

  ''' <summary>
  ''' Reads the next mBis Statistik2013 rows into the column tables, column 1 first. Rows are
  ''' consumed as they are read, so each call continues where the last one stopped until InitVars
  ''' reopens the reader. Nothing happens until AssSaveResults has allocated mKennziffern.
  ''' </summary>
  Private Sub ReadDatabase()
    Dim lLoop As Integer

    If mRecSet Is Nothing OrElse
       mRecSet.EOF Then Exit Sub

    For lLoop = 1 To mBis
      If WSRtmNet.clsRtm.IsBound(mKennziffern) Then
        'Erweiterungen der Sammlung
        If UBound(mKennziffern) < lLoop Then
          ReDim Preserve mKennziffern(lLoop)
          ReDim Preserve mKennung(lLoop)
          ReDim Preserve mBezeichnungStatistik(lLoop)
        End If

        mKennziffern(lLoop) = mRecSet.Item("Nr").ToString()
        mBezeichnungStatistik(lLoop) = mRecSet.Item("Titel").ToString()

        With mKennung(lLoop)
          .Key = WSRtmNet.clsRtm.IntVal(mRecSet.Item("Key").ToString())
          .AlsEingang = CBool(mRecSet.Item("AlsEingang").ToString())
          ' A row with a GV12Key sends its counts to another column (see AnalyseStats). The Chr(0)
          ' prefix hides its own column in print.
          If Not IsDBNull(mRecSet.Item("GV12Key")) Then
            .GV12Key = WSRtmNet.clsRtm.IntVal(mRecSet.Item("GV12Key").ToString())
            mKennziffern(lLoop) = Chr(0) & mKennziffern(lLoop)
          End If
        End With
      End If

      mRecSet.Read()
    Next
  End Sub

  ''' <summary>
  ''' Keeps one paper job and one PDF job alive between calls and points mDrucker at the requested
  ''' one. Later reports become further pages of the same job: a page is added when the job already
  ''' has pages. Duplex, paper size and orientation are reapplied on every call.
  ''' </summary>
  Private Sub InitPrinter(ByVal OwnerObject As System.Windows.Forms.IWin32Window, ByVal JobName As String,
                          Optional ByVal Vorkommnisse As Boolean = False, Optional ByVal AlsPDF As Boolean = False)
    Dim lDuplex As Integer

    If mDuplex Then
      lDuplex = WSRtmNet.Druck.eWSDruckKonstantenVB6.wsDuplexVertikal
    Else
      lDuplex = 0
    End If

    Dim lJobNew As Boolean

    If AlsPDF Then
      If mPrintPDF Is Nothing Then
        mPrintPDF = New WSRtmNet.Druck(OwnerObject, JobName, mAnzahl, mPreview, If(AlsPDF, "PDF", mDevName), mSchacht)
        With mPrintPDF
          .PageOrientation = WSRtmNet.Druck.ePageOrientation.Portrait
          .Duplex = WSRtmNet.clsPrintFunctions.ConvertToDuplex(CType(lDuplex, WSRtmNet.Druck.eWSDruckKonstantenVB6))
        End With
        lJobNew = True
      End If

      mDrucker = mPrintPDF
    Else
      If mPrintPage Is Nothing Then
        mPrintPage = New WSRtmNet.Druck(OwnerObject, JobName, mAnzahl, mPreview, If(AlsPDF, "PDF", mDevName), mSchacht)
        With mPrintPage
          .PageOrientation = WSRtmNet.Druck.ePageOrientation.Portrait
          .Duplex = WSRtmNet.clsPrintFunctions.ConvertToDuplex(CType(lDuplex, WSRtmNet.Druck.eWSDruckKonstantenVB6))
        End With
        lJobNew = True
      End If

      mDrucker = mPrintPage
    End If

    With mDrucker
      If .PrintJobsPageCount > 0 Then .AddPage()
      .DocPath = WSRtmNet.clsRtm.MakePath(WSRtmNet.WSStart.App_DataDir, "Dok", Right(WSRtmNet.clsCommon.DA8, 2), "Register")
      .PaperSize = System.Drawing.Printing.PaperKind.A4
      .PageOrientation = WSRtmNet.Druck.ePageOrientation.Portrait
      .Duplex = If(mDuplex, System.Drawing.Printing.Duplex.Default, System.Drawing.Printing.Duplex.Simplex)
      .Copytype = WSRtmNet.Druck.eCopyTypes.NoCopy

      ' Deletes a PDF of the same job name in the document folder first, so the file found
      ' afterwards is the one just produced.
      If AlsPDF Then
        If clsRtm.Exist(WSRtmNet.clsRtm.MakePath(.PrintJob.DocPath, JobName & ".pdf")) Then
          On Error Resume Next
          clsRtm.WSKill(WSRtmNet.clsRtm.MakePath(.PrintJob.DocPath, JobName & ".pdf"))
          On Error GoTo 0
        End If
      End If

      ' Application name and author are set only when the job was created in this call.
      If lJobNew Then
        .ApplicationName = WSRtmNet.WSStart.App.Title
        .Author = GVDaten.Allgemein.Anwender.Name & " " & GVDaten.Allgemein.Amtsbezeichnung
      End If

      .JobName = JobName
    End With
  End Sub

  ''' <summary>
  ''' Fills GVDaten.Allgemein.CVars with the values of one district for the Bavarian monthly
  ''' overlay. The month comes from characters 4-5 of GVDatum. Keys SP1 to SP14 map to fixed mDaten
  ''' columns, so their meaning depends on the Reihenfolge order of the Statistik2013 rows.
  ''' </summary>
  Private Sub FuelleVars(ByVal BezirkNr As Integer)
    Dim lMonat As Integer

    lMonat = WSRtmNet.clsRtm.IntVal(Mid(GVDaten.Allgemein.GVDatum, 4, 2))

    GVDaten.Allgemein.CVars = New Collection

    With GVDaten.Allgemein.CVars
      If BezirkNr = 0 Then
        ' District 0 gets a name only when districts are printed separately; otherwise no
        ' BEZIRKNAME key is added.
        If mAlleBezirkeSeparatDrucken Then .Add("Keinem Bezirk zugeordnet", "BEZIRKNAME")
      Else
        ' Val of the compacted entry gives back the original district number, which selects the
        ' name in the full district list.
        .Add(GVDaten.Allgemein.Bezirke(CInt(Val(mBezirke(BezirkNr)))), "BEZIRKNAME")
      End If

      .Add(WSRtmNet.clsCommon.MonthName(lMonat, False), "MONAT")

      .Add(InsertValue(mDaten(BezirkNr, lMonat, 1)), "SP1")
      .Add(InsertValue(mDaten(BezirkNr, lMonat, 2)), "SP2")
      .Add(InsertValue(mDaten(BezirkNr, lMonat, 3)), "SP3")
      .Add(InsertValue(mDaten(BezirkNr, lMonat, 4)), "SP4")
      ' SP5 is the sum of columns 6 and 7, while SP5a repeats column 7 alone.
      .Add(InsertValue(mDaten(BezirkNr, lMonat, 6) + mDaten(BezirkNr, lMonat, 7)), "SP5")
      .Add(InsertValue(mDaten(BezirkNr, lMonat, 7)), "SP5a")
      .Add(InsertValue(mDaten(BezirkNr, lMonat, 8)), "SP6a")
      .Add(InsertValue(mDaten(BezirkNr, lMonat, 9)), "SP6b")
      .Add(InsertValue(mDaten(BezirkNr, lMonat, 10)), "SP7")
      .Add(InsertValue(mDaten(BezirkNr, lMonat, 11)), "SP8")
      .Add(InsertValue(mDaten(BezirkNr, lMonat, 12)), "SP9")
      .Add(InsertValue(mDaten(BezirkNr, lMonat, 13)), "SP10")
      .Add(InsertValue(mDaten(BezirkNr, lMonat, 14)), "SP11")
      .Add(InsertValue(mDaten(BezirkNr, lMonat, 18)), "SP12")
      .Add(InsertValue(mDaten(BezirkNr, lMonat, 21)), "SP13a")
      .Add(InsertValue(mDaten(BezirkNr, lMonat, 22)), "SP13b")

      If Not mStandardAuswertung Then
        .Add(InsertValue(WSRtmNet.clsRtm.IntVal(GVDaten.Allgemein.StatistikAnfrageStA(
                                                Right(GVDaten.Allgemein.GVDatum, 2))(lMonat))), "SP14")
      End If

      ' SP1_1 to SP1_5 carry the Bavarian extra slots 0 to 4; slot 5 (the total) is not passed on.
      For X As Integer = 0 To 4
        .Add(InsertValue(mZusatzBayern(BezirkNr, X)), "SP1_" & (X + 1))
      Next
    End With
  End Sub

  ''' <summary>
  ''' Zero and negative counts print as "-".
  ''' </summary>
  Private Function InsertValue(ByVal Value As Integer) As String
    If Value > 0 Then
      Return CStr(Value)
    Else
      Return "-"
    End If
  End Function

  ''' <summary>
  ''' Sizes all count arrays for the districts, the given number of rows (12 months or the files of
  ''' a Berlin list) and mBis columns. It then clears the intake counts, sets mThisYear and reads
  ''' the column definitions.
  ''' </summary>
  Private Sub InitDataForAnalyse(ByVal AnzahlZeilen As Integer)
    ReDim mDaten(mAnzahlBezirke, AnzahlZeilen, mBis) ' 1 = Januar bis 12 = Dezember
    ' Third dimension 9 leaves room for the eviction columns 4 to 9 used by AnalyseStats.
    ReDim mDatenRaeumung(mAnzahlBezirke, AnzahlZeilen, 9)
    ReDim mVorkommnisse(mAnzahlBezirke, AnzahlZeilen, mBisVorkommnisse)
    ' The file-number lists start with MAXCOUNT + 1 slots per code and grow in steps of MAXCOUNT.
    ReDim mDRNummernVorkommnisse(mBisVorkommnisse, MAXCOUNT)
    ReDim mDRNrCountVorkommnisse(mBisVorkommnisse, 0)
    ReDim mDRNummern(mBis, MAXCOUNT)
    ReDim mDRNrCount(mBis, 0)
    ReDim mZusatzBayern(mAnzahlBezirke, 5)

    WSRtmNet.clsRtm.WSErase(mZustellungen)

    ' All year comparisons during the analysis use this text, so it must be set before DoTheLoop
    ' runs.
    mThisYear = CStr(mVonJahr)

    mCount = 0
    mCountVorkommnisse = 0
    mCountIrrige = 0

    ReadDatabase()
  End Sub

  ''' <summary>
  ''' Runs a whole statistics print in a fixed order: collect data unless blank, main form, optional
  ''' e-mail PDF, assaults, Bavarian monthly sheet, evictions overview. Finally it restores the
  ''' global DR1imDR2 switch for NRW.
  ''' </summary>
  Public Overrides Sub Drucken(ByVal OwnerObject As System.Windows.Forms.IWin32Window, ByVal Preview As Boolean,
                               ByVal NoGUI As Boolean)
    Dim Jahr As Integer
    Dim min As Integer
    Dim lGedruckt As Boolean

    WSRtmNet.WSStart.ChangeMouse(True)
    If GVDaten.Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.BRANDENBURG Then
      ' Brandenburg's month columns must exist before DoTheLoop calls BerechneMonatsWerte.
      ReDim mBrandenburg(12, 2)
    End If

    InitPrinter(OwnerObject, FRMCAPTIONNEU, False, False)

    With mDrucker
      InitDataForAnalyse(MAXDATALINESBERLIN)

      If Not mBlanko Then
        Jahr = mVonJahr

        If GVDaten.Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.NRW Then
          ' For NRW from 2020 the files are counted in two passes. Example: year 2022 with
          ' mZeitraum 5 counts 2022 to 2020 with DR1imDR2 on, then 2019 down to 2018 with it off.
          If mVonJahr >= 2020 Then
            min = mVonJahr
            ' drehe für Justizauswertung die Sicht so, als ob die DR1 bis 2019 auch noch in DR2 vorhanden waren
            GVDaten.Allgemein.Schalter.DR1imDR2 = True
            mBisJahr = 2020
          End If
        End If

        DoTheLoop()

        If GVDaten.Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.NRW Then
          If mVonJahr >= 2020 Then
            mBisJahr = min - mZeitraum + 1
            ' drehe für Justizauswertung die Sicht so, als ob die DR1 bis 2019 NICHT mehr in DR2 vorhanden waren
            mVonJahr = 2019
            GVDaten.Allgemein.Schalter.DR1imDR2 = False
            DoTheLoop()
          End If
        End If

        ' Restores the chosen year, which the second NRW pass changed to 2019.
        mVonJahr = Jahr
      End If

      Select Case mTyp
        Case eArtAuswertung.GV12Standard
          ' Ausdruck
          If mStandardAuswertung Then
            If mIsRP_BW Then
              mPrtRS =
                WSRtmNet.WSAllgemeinCode.OpenWorkshopMDB(
                  "Select Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, " &
                  "Textbausteine.Textbaustein" &
                  " FROM Textbausteine INNER JOIN Overlay On Textbausteine.ID = Overlay.BausteinID" &
                  " WHERE (((Overlay.ProtokollID) = " & PRTID_GV12_BW & "))" &
                  " ORDER BY Overlay.Seite, Overlay.Zeile, Overlay.Spalte",
                  Nothing, Nothing, Nothing, False, 0)
            Else
              mPrtRS =
                WSRtmNet.WSAllgemeinCode.OpenWorkshopMDB(
                  "Select Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, " &
                  "Textbausteine.Textbaustein" &
                  " FROM Textbausteine INNER JOIN Overlay On Textbausteine.ID = Overlay.BausteinID" &
                  " WHERE (((Overlay.ProtokollID) = " & PRTID_GV12 & "))" &
                  " ORDER BY Overlay.Seite, Overlay.Zeile, Overlay.Spalte",
                  Nothing, Nothing, Nothing, False, 0)
            End If
          Else
            mPrtRS =
              WSRtmNet.WSAllgemeinCode.OpenWorkshopMDB(
                "Select Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, " &
                "Textbausteine.Textbaustein" &
                " FROM Textbausteine INNER JOIN Overlay On Textbausteine.ID = Overlay.BausteinID" &
                " WHERE (((Overlay.ProtokollID) = " & PRTID_GV12_BAYERN & "))" &
                " ORDER BY Overlay.Seite, Overlay.Zeile, Overlay.Spalte",
                Nothing, Nothing, Nothing, False, 0)
          End If
          GVDaten.Allgemein.PrintOverlay(mDrucker, mPrtRS, Nothing, False, 0, Nothing, 0, False, False, Nothing, 1, Nothing, -1, False, False, Nothing)
          If Not mBlanko Then
            ' Values are printed only when at least one entry was counted. Otherwise only the
            ' empty form remains.
            If mCount > 0 Then
              PrintData()
              If GVDaten.Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.SCHLESWIG Then
                PrintFehlTage()
              End If
            End If
          Else
            .mm(15, 287,
                "GV 12 - Übersicht über die Geschäftstätigkeit für " & Right(GVDaten.Allgemein.GVDatum, 4), 10,
                WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
          End If
          ' Ends the form page, so the next report starts on a fresh page of the same job.
          .AddPage()

        Case eArtAuswertung.Geschaeftsbelastung
          ' Ausdruck Berlin GV 12
          mPrtRS =
            WSRtmNet.WSAllgemeinCode.OpenWorkshopMDB(
              "Select Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, " &
              "Textbausteine.Textbaustein" &
              " FROM Textbausteine INNER JOIN Overlay On Textbausteine.ID = Overlay.BausteinID" &
              " WHERE (((Overlay.ProtokollID) = " & PRTID_GV12_BERLIN & "))" &
              " ORDER BY Overlay.Seite, Overlay.Zeile, Overlay.Spalte",
              Nothing, Nothing, Nothing, False, 0)

          GVDaten.Allgemein.PrintOverlay(mDrucker, mPrtRS, Nothing, False, 0, Nothing, 0, False, False, Nothing, 1, Nothing, -1, False, False, Nothing)

          ' The Berlin workload form uses the monthly intake counts and the 12-line layout of
          ' PrintDataBerlin.
          PrintDataBerlin()

          .AddPage()
      End Select
    End With

    ' Per Mail senden oder nicht
    If mPerMailSenden AndAlso mStandardAuswertung Then
      If mPreview = False Then
        If mCount > 0 Then
          If mTyp = eArtAuswertung.GV12Standard Then
            InitPrinter(OwnerObject, FRMCAPTIONNEU, False, True)

            ' Ausdruck
            If mStandardAuswertung Then
              If mIsRP_BW Then
                mPrtRS =
                  WSRtmNet.WSAllgemeinCode.OpenWorkshopMDB(
                    "Select Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, " &
                    "Textbausteine.Textbaustein" &
                    " FROM Textbausteine INNER JOIN Overlay On Textbausteine.ID = Overlay.BausteinID" &
                    " WHERE (((Overlay.ProtokollID) = " & PRTID_GV12_BW & "))" &
                    " ORDER BY Overlay.Seite, Overlay.Zeile, Overlay.Spalte",
                    Nothing, Nothing, Nothing, False, 0)
              Else
                mPrtRS =
                  WSRtmNet.WSAllgemeinCode.OpenWorkshopMDB(
                    "Select Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, " &
                    "Textbausteine.Textbaustein" &
                    " FROM Textbausteine INNER JOIN Overlay On Textbausteine.ID = Overlay.BausteinID" &
                    " WHERE (((Overlay.ProtokollID) = " & PRTID_GV12 & "))" &
                    " ORDER BY Overlay.Seite, Overlay.Zeile, Overlay.Spalte",
                    Nothing, Nothing, Nothing, False, 0)
              End If
            Else
              mPrtRS =
                WSRtmNet.WSAllgemeinCode.OpenWorkshopMDB(
                  "Select Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, " &
                  "Textbausteine.Textbaustein" &
                  " FROM Textbausteine INNER JOIN Overlay On Textbausteine.ID = Overlay.BausteinID" &
                  " WHERE (((Overlay.ProtokollID) = " & PRTID_GV12_BAYERN & "))" &
                  " ORDER BY Overlay.Seite, Overlay.Zeile, Overlay.Spalte",
                  Nothing, Nothing, Nothing, False, 0)
            End If
            GVDaten.Allgemein.PrintOverlay(mDrucker, mPrtRS, Nothing, False, 0, Nothing, 0, False, False, Nothing, 1, Nothing, -1, False, False, Nothing)

            PrintData()
          ElseIf mTyp = eArtAuswertung.Geschaeftsbelastung Then
            mPrtRS =
              WSRtmNet.WSAllgemeinCode.OpenWorkshopMDB(
                "Select Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, " &
                "Textbausteine.Textbaustein" &
                " FROM Textbausteine INNER JOIN Overlay On Textbausteine.ID = Overlay.BausteinID" &
                " WHERE (((Overlay.ProtokollID) = " & PRTID_GV12_BERLIN & "))" &
                " ORDER BY Overlay.Seite, Overlay.Zeile, Overlay.Spalte",
                Nothing, Nothing, Nothing, False, 0)
            GVDaten.Allgemein.PrintOverlay(mDrucker, mPrtRS, Nothing, False, 0, Nothing, 0, False, False, Nothing, 1, Nothing, -1, False, False, Nothing)

            PrintDataBerlin()
          End If

          ' Writes only the PDF. The paper job keeps collecting the following reports.
          DruckBeenden(True)

          ' The mail is sent only when the PDF file exists. A failed send shows a message but does
          ' not stop the remaining reports.
          If clsRtm.Exist(mDrucker.DocFile) Then
            If Not clsRtm.SendMail(meMailAdresse,
                                   ("Sehr geehrter Empfänger," & vbCrLf & vbCrLf & "anbei die Geschäftsbelastung GV 12" &
                                    " von " & GVDaten.Allgemein.Anwender.Dienstbezeichnung & " " &
                                    GVDaten.Allgemein.Anwender.Name & vbCrLf & vbCrLf &
                                    GVDaten.Allgemein.Anreden.StandardGruss & vbCrLf & vbCrLf &
                                    GVDaten.Allgemein.Anwender.DienstKurz & " " & GVDaten.Allgemein.Anwender.NameKurz),
                                   "Empfänger GV 12",
                                   "Geschäftsbelastung GV 12 " & GVDaten.Allgemein.Anwender.DienstKurz & " " &
                                   GVDaten.Allgemein.Anwender.NameKurz, mDrucker.DocFile) Then
              clsRtm.WSMsgBox(
                "Der Versand des GV 12 an """ & meMailAdresse & """ ist gescheitert.", "Versand GV 12",
                WSRtmNet.Declarations.WSMsgBoxButtons.OKOnly, WSRtmNet.Declarations.TDStandardIcon.Information, Nothing)
            End If
          End If
        End If
      End If
    End If

    ' The assaults overview prints on blank runs and whenever at least one assault was counted.
    If mBlanko OrElse (mMitVorkommnisse AndAlso mCountVorkommnisse > 0) Then
      ''''''''''''''''''''''''''''''
      ' Ausdruck Vorkommnisse
      ''''''''''''''''''''''''''''''
      mPrtRS =
        WSRtmNet.WSAllgemeinCode.OpenWorkshopMDB(
          "Select Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, " &
          "Textbausteine.Textbaustein" &
          " FROM Textbausteine INNER JOIN Overlay On Textbausteine.ID = Overlay.BausteinID" &
          " WHERE (((Overlay.ProtokollID) = " & PRTID_UEBERGRIFFE & "))" &
          " ORDER BY Overlay.Seite, Overlay.Zeile, Overlay.Spalte",
          Nothing, Nothing, Nothing, False, 0)

      InitPrinter(OwnerObject, "Übergriffe", True, False)

      GVDaten.Allgemein.PrintOverlay(mDrucker, mPrtRS, Nothing, False, 0, Nothing, 0, False, False, Nothing, 1, Nothing, -1, False, False, Nothing)
      If Not mBlanko Then
        PrintVorkommnisse()
      Else
        mDrucker.mm(15, 15, "Übersicht über die Übergriffe von Schuldnern " &
                            Right(GVDaten.Allgemein.GVDatum, 4), 14, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsNormal)
      End If
      GVDaten.Allgemein.CopyRightDruck(mDrucker, False, 0, Nothing, False, 13)
      ' The assaults PDF is mailed under the same conditions as the main form, but it requires
      ' counted assaults instead of counted entries.
      If mPreview = False Then
        If mPerMailSenden AndAlso mStandardAuswertung Then
          ' Übergriffe per Mail senden
          If mCountVorkommnisse > 0 Then
            InitPrinter(OwnerObject, "Übergriffe auf den GV", True, True)

            GVDaten.Allgemein.PrintOverlay(mDrucker, mPrtRS, Nothing, False, 0, Nothing, 0, False, False, Nothing, 1, Nothing, -1, False, False, Nothing)

            PrintVorkommnisse()

            GVDaten.Allgemein.CopyRightDruck(mDrucker, False, 0, Nothing, False, 13)

            DruckBeenden(True)

            If clsRtm.Exist(mDrucker.DocFile) Then
              If Not clsRtm.SendMail(meMailAdresse,
                                     ("Sehr geehrter Empfänger," & vbCr & vbCr &
                                      "anbei die Statistik über Übergriffe auf den GV von " &
                                      GVDaten.Allgemein.Anwender.Dienstbezeichnung & " " &
                                      GVDaten.Allgemein.Anwender.Name & vbCr & vbCr &
                                      GVDaten.Allgemein.Anreden.StandardGruss & vbCr & vbCr &
                                      GVDaten.Allgemein.Anwender.DienstKurz & " " &
                                      GVDaten.Allgemein.Anwender.NameKurz),
                                     "Empfänger Übergriffe GV",
                                     "Übergriffe auf den GV " & GVDaten.Allgemein.Anwender.DienstKurz & " " &
                                     GVDaten.Allgemein.Anwender.NameKurz, mDrucker.DocFile) Then
                clsRtm.WSMsgBox(
                  "Der Versand der Übergriffe auf den GV an """ & meMailAdresse & """ ist gescheitert.",
                  "Versand Übergriffe GV", WSRtmNet.Declarations.WSMsgBoxButtons.OKOnly,
                  WSRtmNet.Declarations.TDStandardIcon.Information, Nothing)
              End If
            End If
          End If
        End If
      End If
    End If

    ' The Bavarian monthly overview fills overlay 369 from CVars. With separate districts there is
    ' one sheet per district whose slot-5 total is positive; otherwise one sheet for district 0.
    If Not mStandardAuswertung Then
      ' Monatsübersicht für Bayern
      mPrtRS =
        WSRtmNet.WSAllgemeinCode.OpenWorkshopMDB(
          "Select Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, " &
          "Textbausteine.Textbaustein" &
          " FROM Textbausteine INNER JOIN Overlay On Textbausteine.ID = Overlay.BausteinID" &
          " WHERE (((Overlay.ProtokollID) = " & PRTID_GV12MONAT_BAYERN & "))" &
          " ORDER BY Overlay.Seite, Overlay.Zeile, Overlay.Spalte",
          Nothing, Nothing, Nothing, False, 0)

      If mPrtRS IsNot Nothing Then
        If Not mBlanko Then
          ' Bayern, nach Bezirken drucken
          If mAlleBezirkeSeparatDrucken Then
            For I As Integer = 0 To mAnzahlBezirke
              InitPrinter(OwnerObject, "Monatsübersicht", False, False)
              If mZusatzBayern(I, 5) > 0 Then
                FuelleVars(I)
                GVDaten.Allgemein.PrintOverlay(mDrucker, mPrtRS, Nothing, False, 0, Nothing, 0, False, False, Nothing, 1, Nothing, -1, False, False, Nothing)
                GVDaten.Allgemein.CopyRightDruck(mDrucker, True, 284, Nothing, False, 13)
              End If
            Next
          Else
            InitPrinter(OwnerObject, "Monatsübersicht", False, False)
            FuelleVars(0)
            GVDaten.Allgemein.PrintOverlay(mDrucker, mPrtRS, Nothing, False, 0, Nothing, 0, False, False, Nothing, 1, Nothing, -1, False, False, Nothing)
            GVDaten.Allgemein.CopyRightDruck(mDrucker, True, 284, Nothing, False, 13)
          End If
        Else
          ' Bayern, blanko
          InitPrinter(OwnerObject, "Monatsübersicht Blanko", False, False)

          GVDaten.Allgemein.PrintOverlay(mDrucker, mPrtRS, Nothing, False, 0, Nothing, 0, False, False, Nothing, 1, Nothing, -1, False, False, Nothing)

          GVDaten.Allgemein.CopyRightDruck(mDrucker, True, 284, Nothing, False, 13)
        End If
      End If
    End If

    ' Übersicht Räumungen
    If mUebersichtRaeumungen Then
      ' The evictions overview is printed on paper first. The PDF copy is made only when the mail
      ' option is set and the paper version printed at least one district.
      lGedruckt = PrintUebersichtRaemungen(OwnerObject, False)

      If mPerMailSenden AndAlso lGedruckt Then
        PrintUebersichtRaemungen(OwnerObject, True)

        DruckBeenden(True)

        If clsRtm.Exist(mDrucker.DocFile) Then
          If Not clsRtm.SendMail(meMailAdresse,
                                 ("Sehr geehrter Empfänger," & vbCr & vbCr & "anbei die Übersicht der Räumungen von " &
                                  GVDaten.Allgemein.Anwender.Dienstbezeichnung & " " & GVDaten.Allgemein.Anwender.Name &
                                  vbCr & vbCr & GVDaten.Allgemein.Anreden.StandardGruss & vbCr & vbCr &
                                  GVDaten.Allgemein.Anwender.DienstKurz & " " & GVDaten.Allgemein.Anwender.NameKurz),
                                 "Empfänger Übersicht Räumungen GV",
                                 "Übersicht Räumungen " & GVDaten.Allgemein.Anwender.DienstKurz & " " &
                                 GVDaten.Allgemein.Anwender.NameKurz, mDrucker.DocFile) Then
            clsRtm.WSMsgBox(
              "Der Versand der Übersicht der Räumungen an """ & meMailAdresse & """ ist gescheitert.",
              "Versand Übersicht Räumungen", WSRtmNet.Declarations.WSMsgBoxButtons.OKOnly,
              WSRtmNet.Declarations.TDStandardIcon.Information, Nothing)
          End If
        End If
      End If
    End If

    ' 2020 provisorisch zurücksetzen
    If GVDaten.Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.NRW AndAlso Val(mThisYear) >= 2020 Then
      GVDaten.Allgemein.Schalter.DR1imDR2 = True
    End If

    WSRtmNet.WSStart.ChangeMouse(False)
  End Sub

  ''' <summary>
  ''' Prints the evictions overview for each district with data. Column 0 holds the month. Columns 1
  ''' and 2 hold the unknown-residence and not-determinable counts from mDaten, column 3 is their
  ''' sum, and columns 4 to 9 come from mDatenRaeumung. Returns True only when at least one district
  ''' was printed.
  ''' </summary>
  Private Function PrintUebersichtRaemungen(ByVal OwnerObject As System.Windows.Forms.IWin32Window,
                                            Optional ByVal AlsPDF As Boolean = False) As Boolean
    Dim lText As String
    Dim lEnd As Integer
    Dim lMonat As Integer
    Dim lAnzahlaber As Integer
    Dim lAnzahlint As Integer
    Dim lAnzahloffset As Double
    Dim lStart As Double
    Dim lSpalte As New System.Drawing.Point(9, 19)
    Dim lStartZeile As Double = lSpalte.Y + 5
    Dim lSpaltenArray(9) As Double
    Dim lLoop As Integer
    Dim lSpaltenNr As Integer
    Dim lLinienBreite As Integer
    Dim lMonatNr As Integer
    Dim lPrintJob As Boolean
    Dim lKennziffer As GVDaten.Enums.eStatistikNeu
    Dim lStatKey As String = GVDaten.Allgemein.GibStatistikKennziffer(eStatistikNeu.Aufenthaltsort_unbekannt)
    Dim lStatBezeichnung As String = GVDaten.Allgemein.GibStatistikTitel(eStatistikNeu.Aufenthaltsort_unbekannt)
    Dim lStatKey2 As String = GVDaten.Allgemein.GibStatistikKennziffer(eStatistikNeu.Nichtermittelbar)
    Dim lStatBezeichnung2 As String = GVDaten.Allgemein.GibStatistikTitel(eStatistikNeu.Nichtermittelbar)
    Dim lStatKey3 As String = GVDaten.Allgemein.GibStatistikKennziffer(eStatistikNeu.RaeumungDurchUnterhalt_wechsel_FamiliengerichtlicheZuweisung)
    Dim lStatBezeichnung3 As String = GVDaten.Allgemein.GibStatistikTitel(eStatistikNeu.RaeumungDurchUnterhalt_wechsel_FamiliengerichtlicheZuweisung)
    Dim lStatKey4 As String = GVDaten.Allgemein.GibStatistikKennziffer(eStatistikNeu.RaeumungVollstreckungGegenMitbewohner)
    Dim lStatBezeichnung4 As String = GVDaten.Allgemein.GibStatistikTitel(eStatistikNeu.RaeumungVollstreckungGegenMitbewohner)

    InitPrinter(OwnerObject, "Übersicht Räumungen", False, AlsPDF)
    ' Without a print job the function ends and returns its default False.
    If mDrucker Is Nothing Then Exit Function

    With mDrucker
      If mAlleBezirkeSeparatDrucken Then
        lEnd = mAnzahlBezirke
      Else
        lEnd = 0
      End If

      Dim lFirstBez As Boolean = False

      For lBezirk As Integer = 0 To lEnd
        If lBezirk = 0 Then
          If mAlleBezirkeSeparatDrucken Then
            lText = "Keinem Bezirk zugeordnet"
          Else
            lText = Nothing
          End If
        Else
          lText = mBezirke(lBezirk)
        End If

        If DatenVorhanden(lBezirk, False) > 0 Then
          If lFirstBez Then
            If lBezirk > 0 Then
              .AddPage()
            End If
          End If

          lFirstBez = True

          ' Column x positions: 10, 32, then every 18 mm (50, 68 … 176). The table's right edge is
          ' column 9 + 17 = 193 mm.
          lSpaltenArray(0) = lSpalte.X + 1

          lSpaltenArray(1) = lSpaltenArray(0) + 22

          For lLoop = 2 To 9
            lSpaltenArray(lLoop) = lSpaltenArray(lLoop - 1) + 18
          Next

          lStart = 10

          .mm(lStart, 10, GVDaten.Allgemein.Anwender.Dienstbezeichnung & " " & GVDaten.Allgemein.Anwender.Name, 14)
          .mm(lStart, 287, "Übersicht Räumungen für " & Right(mVonJahr.ToString(), 4), 10,
              WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

          lStart += 6

          .mm(lStart, 10, "beim Amtsgericht " & GVDaten.Allgemein.Anwender.Gericht, 14)
          .mm(lStart, 287, lText, 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

          lStart = lStartZeile

          .mm(lStart, SpalteZentriert(lSpaltenArray(0), lSpaltenArray(1) - 1), "Monat", WSRtmNet.Druck.eWSDruckKonstantenVB6.wsZentriert)
          .mm(lStart, SpalteZentriert(lSpaltenArray(1), lSpaltenArray(4) - 1), "Anzahl aus GV12", WSRtmNet.Druck.eWSDruckKonstantenVB6.wsZentriert)
          .mm(lStart, SpalteZentriert(lSpaltenArray(4), lSpaltenArray(7) - 1), "Anzahl aus " & lStatKey, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsZentriert)
          .mm(lStart, SpalteZentriert(lSpaltenArray(7), lSpaltenArray(9) + 18 - 1),
              "Anzahl aus " & lStatKey2, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsZentriert)
          'Überschrift Spalte unterstreichen
          lStart += 1
          .LinieMM(lStart, lSpaltenArray(1) - 1, lStart, lSpaltenArray(9) + 18 - 1)

          lStart += 5

          .mm(lStart, lSpaltenArray(1), "Anzahl " & lStatKey)
          .mm(lStart, lSpaltenArray(2), "Anzahl " & lStatKey2)

          .mm(lStart, SpalteZentriert(lSpaltenArray(3), lSpaltenArray(4) - 1), "Summe", WSRtmNet.Druck.eWSDruckKonstantenVB6.wsZentriert)
          .mm(lStart, lSpaltenArray(4), "aus " & lStatKey3)
          .mm(lStart, lSpaltenArray(5), "aus " & lStatKey4)

          .mm(lStart, SpalteZentriert(lSpaltenArray(6), lSpaltenArray(7) - 1), "Summe", WSRtmNet.Druck.eWSDruckKonstantenVB6.wsZentriert)
          .mm(lStart, lSpaltenArray(7), "aus " & lStatKey3)
          .mm(lStart, lSpaltenArray(8), "aus " & lStatKey4)

          .mm(lStart, SpalteZentriert(lSpaltenArray(9), lSpaltenArray(9) + 18 - 1),
              "Summe", WSRtmNet.Druck.eWSDruckKonstantenVB6.wsZentriert)

          'Überschriftszeile unterstreichen
          lStart += 1
          .LinieMM(lStart, lSpaltenArray(0) - 1, lStart, lSpaltenArray(9) + 18 - 1, 30)

          ' Runs 13 times. Runs 1 to 12 print the months, and run 13 prints the "Summe" line using
          ' data row 0.
          For lLoop = 1 To (MAXDATALINESBERLIN + 1)
            lStart += 8

            lMonatNr = lLoop

            Select Case lMonatNr
              Case MAXDATALINESBERLIN + 1
                .mm(lStart, lSpaltenArray(0), "Summe", 12,
                    WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
                lMonatNr = 0
              Case Else
                .mm(lStart, lSpaltenArray(0), WSRtmNet.clsCommon.MonthName(lMonatNr, False), 10,
                    WSRtmNet.Druck.eWSDruckKonstantenVB6.wsNormal)
            End Select

            For lSpaltenNr = 1 To 9
              Select Case lSpaltenNr
                Case 1, 2, 3
                  If lSpaltenNr = 1 Then
                    lKennziffer = eStatistikNeu.Aufenthaltsort_unbekannt
                  Else
                    If lSpaltenNr = 2 Then
                      lKennziffer = eStatistikNeu.Nichtermittelbar
                    Else
                      lKennziffer = CType(-1, GVDaten.Enums.eStatistikNeu)
                    End If
                  End If

                  If lKennziffer <> CType(-1, GVDaten.Enums.eStatistikNeu) Then
                    lMonat = FindKey(lKennziffer)

                    lAnzahlaber = mDaten(lBezirk, lMonatNr, lMonat)

                    ' Columns 1 and 2 add into lAnzahlint. Column 3 prints that sum and resets it
                    ' for the next line.
                    lAnzahlint += lAnzahlaber
                  Else
                    lAnzahlaber = lAnzahlint
                    lAnzahlint = 0
                  End If

                Case 4, 5, 6, 7, 8, 9
                  lAnzahlaber = mDatenRaeumung(lBezirk, lMonatNr, lSpaltenNr)
              End Select

              If lAnzahlaber > 0 Then
                lText = lAnzahlaber.ToString()
              Else
                lText = "-"
              End If

              ' Every third column (3, 6, 9) is a sum and prints in bold.
              .mm(lStart, lSpaltenArray(lSpaltenNr), lText, 10,
                  If(((lSpaltenNr Mod 3) = 0), WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsNormal))
              .LinieMM(lStart + 1, lSpaltenArray(0) - 1, lStart + 1, lSpaltenArray(9) + 18 - 1,
                  If((lLoop < MAXDATALINESBERLIN), 10, 30))
            Next
          Next

          ' Vertical lines before columns 1, 4 and 7 start at the top frame and are thick. The
          ' others start below the group headings, and the lines before columns 3, 6 and 9 are
          ' dashed.
          For lLoop = 1 To 9
            Select Case lLoop
              Case 1, 4, 7
                lAnzahloffset = lStartZeile - 5
                lLinienBreite = 30
              Case Else
                lAnzahloffset = lStartZeile + 1
                lLinienBreite = 10
            End Select

            .LinieMM(lAnzahloffset, lSpaltenArray(lLoop) - 1, lStart + 1, lSpaltenArray(lLoop) - 1,
                     If(((lLoop Mod 3) <> 0), System.Drawing.Drawing2D.DashStyle.Solid, System.Drawing.Drawing2D.DashStyle.Dash), lLinienBreite)
          Next

          'Deckel zu
          .LinieMM(lSpalte.Y, lSpaltenArray(0) - 1, lStart + 1, lSpaltenArray(9) + 18 - 1, True, CType(-1, System.Drawing.Drawing2D.DashStyle), 30)

          lPrintJob = True
        End If
      Next

      ' The legend explaining the four codes is printed once, below the last table.
      If lPrintJob Then
        lStart += 8
        .mm(lStart, lSpaltenArray(0), "*", WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
        lAnzahloffset = lSpaltenArray(0) + 4
        .mm(lStart, lAnzahloffset, lStatKey & " = " & lStatBezeichnung, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsNormal)
        lStart += 4
        .mm(lStart, lAnzahloffset, lStatKey2 & " = " & lStatBezeichnung2)
        lStart += 4
        .mm(lStart, lAnzahloffset, lStatKey3 & " = " & lStatBezeichnung3)
        lStart += 4
        .mm(lStart, lAnzahloffset, lStatKey4 & " = " & lStatBezeichnung4)
        PrintUebersichtRaemungen = True
      End If
    End With
  End Function

  ''' <summary>
  ''' Returns the midpoint of two column starts, each reduced by 1 mm. Example: (50, 67) gives (49 +
  ''' 66) / 2 = 57.5.
  ''' </summary>
  Private Function SpalteZentriert(ByVal Spalte1 As Double, ByVal Spalte2 As Double) As Double
    ' Millimeter-Einheiten sind Startpunkte für Spaltenwerte,
    ' deshalb für Zentrierung für beide Spalten 1 abziehen
    ' und halbieren
    Return (Spalte1 - 1 + (Spalte2 - 1)) / 2
  End Function

  ' Liste der angegebenen Akten
  Private Sub DruckenListe(ByVal OwnerObject As System.Windows.Forms.IWin32Window)
    Dim lSeite As Integer
    Dim lAkte As GVDaten.DRAkte
    Dim lAkten As New System.Collections.Generic.List(Of GVDaten.DRAkte)
    Dim C1 As Integer
    Dim C3 As Integer
    Dim C4 As Integer
    Dim C2, I, lZaehler, lDatenLine, lListStart, lListEnd, lPrtId As Integer

    ' Prints the check list of the file numbers entered on wizard page 2. Berlin gets one
    ' statistic line per file on form 430; other regions get one detailed row per file on form
    ' 390, 17 rows per page.
    WSRtmNet.WSStart.ChangeMouse(True)
    GVDaten.Allgemein.CVars = New Collection

    ReadDatabase()

    Select Case GVDaten.Allgemein.Schalter.Bundesland
      Case WSRtmNet.Declarations.eBundeslaender.BERLIN
        lPrtId = PRTID_GV12_BERLIN_DRNR
      Case Else
        lPrtId = PRTID_GV12_LISTE
    End Select

    ' Ausdruck
    mPrtRS =
      WSRtmNet.WSAllgemeinCode.OpenWorkshopMDB(
        "Select Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, " &
        "Textbausteine.Textbaustein" &
        " FROM Textbausteine INNER JOIN Overlay On Textbausteine.ID = Overlay.BausteinID" &
        " WHERE (((Overlay.ProtokollID) = " & lPrtId & "))" &
        " ORDER BY Overlay.Seite, Overlay.Zeile, Overlay.Spalte",
        Nothing, Nothing, Nothing, False, 0)
    InitPrinter(OwnerObject, "GV 12 - Prüfliste", False, False)

    lZaehler = 0
    lSeite = 0

    With mDrucker
      For C1 = 1 To 10 'alle Nummernbereiche durchlaufen...
        C2 = mNummern(C1, 0)

        If C2 > 0 Then
          ' A stored value like 1523 splits into year 23 (value mod 100) and file 15 (value \
          ' 100). An empty "Bis" means a single file.
          C4 = C2 Mod MAXCOUNT
          C2 = C2 \ MAXCOUNT

          C3 = mNummern(C1, 1)
          If C3 = 0 Then
            C3 = C2
          Else
            C3 = C3 \ MAXCOUNT
          End If

          For lListStart = C2 To C3
            ' The key is the file number plus a two-digit year. Adding 100 before taking the right
            ' two digits keeps a leading zero: year 5 gives "105", so the key ends in "05".
            ' Missing files are skipped.
            lAkte =
              GVDaten.Allgemein.Register.Akte(GVDaten.Enums.eSperren.Erledigt,
                                     lListStart & Right(CStr(MAXCOUNT + C4), 2), False, Nothing, False)
            If lAkte IsNot Nothing Then
              lAkten.Add(lAkte)
            Else
              Continue For
            End If
          Next
        End If
      Next

      If lAkten.Count > 0 Then
        C3 = lAkten.Count - 1

        For C1 = 0 To C3
          If lAkten(C1) IsNot Nothing Then
            lZaehler += 1

            ' The first file on a page triggers the overlay and the page header. The non-Berlin
            ' branch resets lZaehler after 17 files to start the next page.
            If lZaehler = 1 Then
              lSeite += 1
              GVDaten.Allgemein.PrintOverlay(mDrucker, mPrtRS, Nothing, False, 0, Nothing, 0, False, False, Nothing, 1, Nothing, -1, False, False, Nothing)
              .mm(11, MAXHOEHE + 190,
                  "GV 12 - Prüfliste - Seite " & lSeite, 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
              .mm(15, MAXHOEHE + 190, GVDaten.Allgemein.GVDatum, 10,
                  WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            End If
          End If

          Select Case GVDaten.Allgemein.Schalter.Bundesland
            Case WSRtmNet.Declarations.eBundeslaender.BERLIN
              ' alle neuen Variablen initialisieren
              If C1 = 0 Then
                mOffSetZeileBerlin = OFFSETZEILEBERLIN_DRNRLISTE
                mMaxDataLinesPerPageBerlin = MAXDATALINESBERLIN_DRNRLISTE

                InitDataForAnalyse(lAkten.Count)
                ReDim mDatenLineCaptions(lAkten.Count)
              End If

              lDatenLine += 1

              If lAkten(C1) IsNot Nothing Then
                With lAkten(C1)
                  lListEnd = .StatistikNeu.Count

                  If lListEnd > 0 Then
                    mDatenLineCaptions(lDatenLine) = .DRNr

                    For I = 1 To lListEnd
                      AnalyseStats(lAkten(C1), .AuftragsEingang, .StatistikNeu.Eintrag(I), 0, False, lDatenLine)
                    Next
                  End If
                End With
              End If

              PrintDataLineBerlin(lDatenLine, "-", 0)

              ' After the last file, the sum line with caption "SUMME" goes 6 mm below the last
              ' printed line.
              If C1 = C3 Then
                mDatenLineCaptions(0) = "SUMME"

                PrintDataLineBerlin(0, "0", .LetzteZeile + 6)
              End If

              If (lDatenLine Mod mMaxDataLinesPerPageBerlin) = 0 AndAlso C3 > (lDatenLine - 1) Then
                .AddPage()
                GVDaten.Allgemein.PrintOverlay(mDrucker, mPrtRS, Nothing, False, 0, Nothing, 0, False, False, Nothing, 1, Nothing, -1, False, False, Nothing)
                .mm(11, MAXHOEHE + 190, "Seite " & ((lDatenLine \ mMaxDataLinesPerPageBerlin) + 1), 10,
                    WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
              End If
            Case Else
              ' detailiert aufgeschlüsselte Akte...
              If lAkten(C1) IsNot Nothing Then
                PrintAkte(lAkten(C1), lZaehler)

                If lZaehler >= 17 Then
                  .AddPage()
                  lZaehler = 0
                End If
              End If
          End Select
        Next
      End If
    End With
    WSRtmNet.WSStart.ChangeMouse(False)
  End Sub

  ''' <summary>
  ''' Releases both jobs and the alias mDrucker, so the next InitPrinter creates fresh jobs.
  ''' </summary>
  Private Sub DruckerDispose()
    mPrintPage?.Dispose()
    mPrintPage = Nothing

    mPrintPDF?.Dispose()
    mPrintPDF = Nothing

    mDrucker?.Dispose()
    mDrucker = Nothing
  End Sub

#Region "Statistik ausdrucken"

  ''' <summary>
  ''' Prints one file as a row of the check list at 74 + row * 7 mm. Completed files show their
  ''' statistic counts per column. Other files show only the flags for irregular entry, carried
  ''' over, protest, and deliveries. Columns follow the same hidden-column shift as PrintData, at 8
  ''' mm each.
  ''' </summary>
  Private Sub PrintAkte(ByVal Akte As GVDaten.DRAkte, ByVal Zeile As Integer)
    Dim I As Integer
    Dim lZeile As Double
    Dim Y As Integer
    Dim X As Integer
    Dim lZaehler As Double
    Dim lDontPrint As Boolean
    Dim lTempArr(mBis) As Integer

    If Akte Is Nothing Then Exit Sub
    lZeile = 74 + (Zeile * 7)
    ' Aktenzeichen
    mDrucker.mm(lZeile, 9, GVDaten.Allgemein.MachDRNr6st(Akte.DRNr, True), 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsNormal, 0)

    If Akte.Register = GVDaten.Enums.eSperren.Erledigt Then
      For I = 1 To Akte.StatistikNeu.Count
        With Akte.StatistikNeu.Eintrag(I)
          ' Steht eine Kennziffer in der Statistik
          Y = FindStringInArray(GVDaten.Allgemein.GibStatistikKennziffer(CType(CInt(Val(.KZ)), GVDaten.Enums.eStatistikNeu)))

          ' An entry without a positive Anzahl counts as 1.
          X = .Anzahl

          If X <= 0 Then X = 1

          ' A code not found in the column table gives index 0. That slot is never printed because
          ' the print loop starts at 1.
          lTempArr(Y) += X
        End With
      Next
    Else
      If Akte.IrrigerEintrag Then
        Y = FindStringInArray(GVDaten.Allgemein.GibStatistikKennziffer(eStatistikNeu.Irrtuemliches_Aktenzeichen))
        lTempArr(Y) = 1
      End If

      If Len(Akte.Vorgetragen_Aus) > 0 Then
        Y = FindStringInArray(GVDaten.Allgemein.GibStatistikKennziffer(eStatistikNeu.Vorgetragen_aus))
        lTempArr(Y) = 1
      End If

      If Akte.IstProtest Then
        Y = FindStringInArray(GVDaten.Allgemein.GibStatistikKennziffer(CType(PRTID_GV12_BERLIN_DRNR, GVDaten.Enums.eStatistikNeu)))
        lTempArr(Y) = Akte.Protest_4e
      Else
        Y = FindStringInArray(GVDaten.Allgemein.GibStatistikKennziffer(eStatistikNeu.ZustellungenPostD))
        lTempArr(Y) = Akte.ZustPers_4d + Akte.Zust840_4c
        Y = FindStringInArray(GVDaten.Allgemein.GibStatistikKennziffer(eStatistikNeu.ZustellungenPostD_Einschreiben))
        lTempArr(Y) = Akte.ZustPost_4b
      End If
    End If

    lZaehler = 0
    Dim lSpaltennummer As Integer = 0

    For I = 1 To UBound(lTempArr)
      lDontPrint = True

      If WSRtmNet.clsRtm.ByteVal(mKennziffern(I), 1) = 0 Then
        lSpaltennummer += 1
        lDontPrint = False
      End If

      If lDontPrint Then
        X = lTempArr(I)
        lZaehler = SP1 + ((I - lSpaltennummer) * 8) - 4

        If X > 0 Then
          mDrucker.mm(lZeile, lZaehler, CStr(X), 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsZentriert)
        End If
      End If
    Next
  End Sub

  Private Sub PrintFehlTage()
    Dim lSumme As Integer
    Dim I As Integer
    Dim lSumme2 As Double

    If mDrucker Is Nothing Then Exit Sub

    For I = 1 To MAXDATALINESBERLIN
      If mFehltage(I) <> 0 Then
        lSumme = ((I - 1) \ 3) + 1
        lSumme2 = 68 + ((I + lSumme) * mZeilenHoehe) - 1
        mDrucker.mm(lSumme2, 278, CStr(mFehltage(I)), 8, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
      End If

      ' After each third month, the quarter sum goes one row lower. Month 3 gives 68 + 5 * 7 - 1 =
      ' 102, the row PrintData uses for the first quarter sum.
      If (I Mod 3) = 0 Then
        lSumme2 = 68 + (((I + lSumme) + 1) * mZeilenHoehe) - 1
        lSumme = mFehltage(I - 2) + mFehltage(I - 1) + mFehltage(I)

        If lSumme <> 0 Then
          mDrucker.mm(lSumme2, 278, CStr(lSumme), 8, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig Or WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
        End If
      End If
    Next

    ' Summe der Fehltage
    lSumme = 0

    For I = 1 To MAXDATALINESBERLIN
      lSumme = lSumme + mFehltage(I)
    Next

    If lSumme <> 0 Then
      ' The year total sits at 68 + 18 * 7 - 1 = 193 mm.
      lSumme2 = 68 + ((18 * mZeilenHoehe) - 1)

      mDrucker.mm(lSumme2, 278, CStr(lSumme), 8, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig Or WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
    End If
  End Sub

  ' Übersicht der Übergriffe, bei jedem neuen Bezirk eine neue Seite
  Private Sub PrintVorkommnisse()
    Dim X As Integer
    Dim lZeile As Double
    Dim lOffset As Double
    Dim lFakt As Integer

    Dim I As Integer
    Dim lPrintfehlt As Integer
    Dim lEnd As Integer
    Dim lBezirkName As String
    Dim lBezirkLast As Boolean

    ' Prints the assault counts per district, one page each. lOffset carries the vertical position
    ' and lZeile the horizontal one. Month rows start at 74 mm, 7 mm apart, with a bold
    ' quarter-sum row after every third month. Category X sits at 52.5 + (X - 1) * 25 mm.
    If mDrucker Is Nothing Then Exit Sub

    With mDrucker
      If mAlleBezirkeSeparatDrucken Then
        lEnd = mAnzahlBezirke
      Else
        lEnd = 0
      End If

      lBezirkLast = False

      For lBezirk As Integer = 0 To lEnd
        'Prüfen, ob überhaupt Daten vorhanden sind
        If DatenVorhanden(lBezirk, True) <> 0 Then
          If lBezirk = 0 Then
            If mAlleBezirkeSeparatDrucken Then
              lBezirkName = "Keinem Bezirk zugeordnet"
            Else
              lBezirkName = Nothing
            End If
          Else
            lBezirkName = mBezirke(lBezirk)
          End If

          If lBezirkLast Then
            If lBezirk > 0 Then
              GVDaten.Allgemein.CopyRightDruck(mDrucker, False, 0, Nothing, False, 13)

              .AddPage()
              GVDaten.Allgemein.PrintOverlay(mDrucker, mPrtRS, Nothing, False, 0, Nothing, 0, False, False, Nothing, 1, Nothing, -1, False, False, Nothing)
            End If
          End If

          lBezirkLast = True

          lOffset = 15
          lZeile = 15

          .mm(lOffset, lZeile, "Übersicht über die Übergriffe von Schuldnern " &
                               Right(CStr(mVonJahr), 4), 14, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsNormal)
          lOffset += 5
          .mm(lOffset, lZeile, lBezirkName, 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsNormal)

          lOffset += 1
          .LinieMM(lOffset, lZeile, lOffset, RR1, False, 30)

          lOffset = 67

          For I = 1 To MAXDATALINESBERLIN
            lOffset += 7

            For X = 1 To mBisVorkommnisse
              lZeile = 52.5 + ((X - 1) * 25)

              .mm(lOffset, lZeile, InsertValue(mVorkommnisse(lBezirk, I, X)), 12,
                  WSRtmNet.Druck.eWSDruckKonstantenVB6.wsZentriert)
            Next

            If (I Mod 3) = 0 Then
              lOffset += 7

              ' Quartalssumme drucken
              For X = 1 To mBisVorkommnisse
                lFakt = 0

                For lPrintfehlt = (I - 2) To I
                  lFakt += mVorkommnisse(lBezirk, lPrintfehlt, X)
                Next

                lZeile = 52.5 + ((X - 1) * 25)

                .mm(lOffset, lZeile, InsertValue(lFakt), 12,
                    WSRtmNet.Druck.eWSDruckKonstantenVB6.wsZentriert Or WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
              Next
            End If
          Next

          ' After 12 month rows and 4 quarter rows the position is 67 + 16 * 7 = 179, so the year
          ' totals print at 186 mm.
          lOffset += 7

          For X = 1 To mBisVorkommnisse
            lZeile = 52.5 + ((X - 1) * 25)

            .mm(lOffset, lZeile, InsertValue(mVorkommnisse(lBezirk, 0, X)), 12,
                WSRtmNet.Druck.eWSDruckKonstantenVB6.wsZentriert Or WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett,
                0)
          Next
        End If
      Next
    End With
  End Sub

  ''' <summary>
  ''' Returns True only when the justice option is set and one of the first Bis statistic entries
  ''' has code value 220. In every other case it returns False.
  ''' </summary>
  Private Function HatJustizKennziffer(ByVal Akte As GVDaten.DRAkte, ByVal Bis As Integer) As Boolean
    ' Ermittelt, ob es sich um eine Justizakte handelt
    Dim I As Integer

    If mJustizOhne3af Then
      If Akte IsNot Nothing Then
        With Akte
          For I = 1 To Bis
            Select Case Val(.StatistikNeu.Eintrag(I).KZ)
              Case 220
                Return True
            End Select
          Next
        End With
      End If
    End If
  End Function

  ''' <summary>
  ''' Walks every file of each register from Archiviert to lRegSperre, for each year from mVonJahr
  ''' down to mBisJahr. It assigns each file to a district and feeds its entries to AnalyseStats
  ''' (completed files) or AnalyseDRI (other files). A progress dialog shows the file in work.
  ''' </summary>
  Private Sub DoTheLoop()
    Dim Akte As GVDaten.DRAkte
    Dim writeCounter, y As Integer
    Dim lJahr, AnzahlEintrags, BezirkInDB, lEintrag As Integer
    Dim EintragZaehlt As Boolean
    Dim ErlMonat As Integer
    Dim lSpalte As Integer
    Dim lZusatz As Boolean
    Dim lJustiz As Boolean
    Dim lRegister As GVDaten.Enums.eSperren
    Dim lRegSperre As GVDaten.Enums.eSperren

    If mInfo Is Nothing Then
      mInfo = New WSRtmNet.clsProgress
      mInfo.Go(Nothing, WSRtmNet.clsProgress.ProgressDialogTyp.ProgressBar, Nothing, "Ich bearbeite...", 0, True, Nothing)
    End If

    If Not mVarsInitialized Then
      mKennzPostZU = GVDaten.Allgemein.GibStatistikKennziffer(eStatistikNeu.ZustellungenPostD_Einschreiben)
      mKennzPersZU = GVDaten.Allgemein.GibStatistikKennziffer(eStatistikNeu.ZustellungenPostD)
      mKennzProtest = GVDaten.Allgemein.GibStatistikKennziffer(CType(PRTID_GV12_BERLIN_DRNR, GVDaten.Enums.eStatistikNeu))
      mVarsInitialized = True
    End If

    mDR1imDR2 = GVDaten.Allgemein.Schalter.DR1imDR2

    ' With DR1imDR2 on, only the Archiviert register is walked; otherwise the loop runs up to
    ' Erledigt.
    If mDR1imDR2 Then
      lRegSperre = GVDaten.Enums.eSperren.Archiviert
    Else
      lRegSperre = GVDaten.Enums.eSperren.Erledigt
    End If

    If GVDaten.Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.BRANDENBURG Then BerechneMonatsWerte()

    ' For Hamburg, Hesse and Lower Saxony, years before 2024 turn the global DR1imDR2 switch off.
    ' It is switched back on after the loop.
    Dim lDR1Umstellung As Boolean = ((GVDaten.Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.HAMBURG) Or
                                     (GVDaten.Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.HESSEN) Or
                                     (GVDaten.Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.NIEDERSACHSEN))

    Akte = New GVDaten.DRAkte

    For lRegister = GVDaten.Enums.eSperren.Archiviert To lRegSperre
      For lJahr = mVonJahr To mBisJahr Step -1
        If lDR1Umstellung AndAlso lJahr < 2024 Then
          lRegSperre = GVDaten.Enums.eSperren.Erledigt
          mDR1imDR2 = False
          GVDaten.Allgemein.Schalter.DR1imDR2 = False
        End If
        ' LetzteAkte gives the highest file number of the register and year. Every number up to it
        ' is tried, and files that cannot be loaded or report an error are skipped.
        writeCounter = GVDaten.Allgemein.Register.LetzteAkte(lRegister, lJahr)

        For y = 1 To writeCounter
          If mInfo IsNot Nothing Then
            mInfo.InfoText = "Ich bearbeite Akte " &
                             GVDaten.Allgemein.MachDRNr6st(y & Right(CStr(lJahr), 2), True) & "..."
          End If
          Akte =
            GVDaten.Allgemein.Register.Akte(lRegister, y & Right(CStr(lJahr), 2), True, Nothing, True)

          If Akte IsNot Nothing Then
            If Akte.Fehler = 0 Then
              With Akte
                AnzahlEintrags = 0

                ' Aufträge nach Bezirken zählen
                If mAlleBezirkeSeparatDrucken Then
                  EintragZaehlt = False
                  BezirkInDB = WSRtmNet.clsRtm.IntVal(.InterneBezNr)

                  If mAnzahlBezirke > 0 Then
                    ' The file's stored district number is compared with the original numbers in
                    ' mBezirke, and the compacted index is used. Files with an unknown district go
                    ' to district 0.
                    For Bez As Integer = 1 To mAnzahlBezirke
                      If Val(mBezirke(Bez)) = BezirkInDB Then
                        EintragZaehlt = True
                        BezirkInDB = Bez
                        Exit For
                      End If
                    Next
                  End If
                Else
                  BezirkInDB = 0
                End If

                If EintragZaehlt = False AndAlso mAlleBezirkeSeparatDrucken Then BezirkInDB = 0

                If .Register = GVDaten.Enums.eSperren.Erledigt Then
                  AnzahlEintrags = .StatistikNeu.Count

                  If AnzahlEintrags > 0 Then
                    lJustiz = False

                    If mStandardAuswertung Then
                      lJustiz = HatJustizKennziffer(Akte, AnzahlEintrags)
                    End If

                    lZusatz = False

                    For lEintrag = 1 To AnzahlEintrags
                      ' The Or keeps lZusatz True once any entry reported an open Bavarian extra
                      ' entry.
                      lZusatz =
                        AnalyseStats(Akte, .AuftragsEingang, .StatistikNeu.Eintrag(lEintrag), BezirkInDB, lJustiz, -1) Or lZusatz
                    Next

                    If lZusatz Then
                      ' zähle es für die separate Übersicht
                      ErlMonat = WSRtmNet.clsDatum.MonthFloat(GVDaten.Allgemein.GVDatum) -
                                 WSRtmNet.clsDatum.MonthFloat(.AuftragsEingang)

                      Select Case ErlMonat
                        Case Is < 6
                          lSpalte = 2
                        Case Is < 12
                          lSpalte = 3
                        Case Else
                          lSpalte = 4
                      End Select

                      mZusatzBayern(BezirkInDB, lSpalte) += 1
                      mZusatzBayern(BezirkInDB, 5) += 1
                    End If
                  End If

                  ' Übergriffe auswerten
                  If mMitVorkommnisse Then
                    For Each VorkommnisEntry As GVDaten.clsVorkommnis In Akte.Vorkommnisse
                      AnalyseVorkommnis(Akte, .EingetragenAm, VorkommnisEntry, BezirkInDB)
                    Next
                  End If
                Else
                  AnalyseDRI(Akte, BezirkInDB)
                End If
              End With
            End If
          End If
        Next
      Next
    Next

    If lDR1Umstellung Then
      GVDaten.Allgemein.Schalter.DR1imDR2 = True
    End If

    If mInfo IsNot Nothing Then
      mInfo.Close()
      mInfo.Dispose()
    End If

    mInfo = Nothing
  End Sub

  ''' <summary>
  ''' Counts a file from the DR-I register. Its intake month goes into mZustellungen when the intake
  ''' year is the evaluated year. Its completion date (4a) decides the month for the irregular-entry
  ''' flag, postal deliveries (4b), personal deliveries (4c + 4d) and protests (4e). Each of these
  ''' finds its column by code text.
  ''' </summary>
  Private Sub AnalyseDRI(ByVal Akte As GVDaten.DRAkte, ByVal UseBezirk As Integer)
    Dim strTemp As String
    Dim intMonat As Integer
    Dim intjahr As Integer
    Dim lArgument As Integer

    If WSRtmNet.clsRtm.IsBound(mKennziffern) Then
      If UBound(mKennziffern) >= mBis Then
        If Akte IsNot Nothing Then
          With Akte
            WSRtmNet.clsCommon.CToD(.AuftragsEingang, 0, intMonat, intjahr)

            ' An intake month above 12 shows a message and the file is not counted at all.
            If intMonat > MAXDATALINESBERLIN Then
              WSRtmNet.clsRtm.WSMsgBox(
                "Bei der Akte " & .SchoenDRNr(False) & " ist ein fehlerhaftes Eingangsdatum gespeichert:" & vbCrLf &
                "Gespeichertes Datum: " & WSRtmNet.clsCommon.DateTo8(.AuftragsEingang) & vbCrLf &
                "Die Akte wird nicht gezählt, bitte korrigieren!", "ACHTUNG", WSRtmNet.Declarations.WSMsgBoxButtons.OKOnly,
                Declarations.TDStandardIcon.Critical, Nothing)
              Exit Sub
            End If

            If intjahr = CInt(mThisYear) Then
              mZustellungen(intMonat) += 1
            End If

            ' ErledigungsDatum, ab hier nur als Erledigungsdatum verarbeiten
            strTemp = .ErlDatum_4a

            If Len(strTemp) > 0 Then
              WSRtmNet.clsCommon.CToD(strTemp, 0, intMonat, intjahr)

              ' A completion in another year sets the month to 0, which the 1 to 12 check below
              ' rejects, so no delivery counts are added.
              If intjahr <> CInt(mThisYear) Then
                intMonat = 0
              End If

              If intMonat >= 1 AndAlso intMonat <= MAXDATALINESBERLIN Then
                ' irrtümliches Aktenzeichen
                If .IrrigerEintrag Then
                  lArgument = FindStringInArray(
                    GVDaten.Allgemein.GibStatistikKennziffer(eStatistikNeu.Irrtuemliches_Aktenzeichen))

                  If lArgument > 0 Then
                    mDaten(UseBezirk, intMonat, lArgument) += 1
                    mDaten(UseBezirk, 0, lArgument) += 1
                  End If
                End If

                ' 4b
                intjahr = .ZustPost_4b

                If intjahr > 0 AndAlso Len(mKennzPostZU) > 0 Then
                  lArgument = FindStringInArray(mKennzPostZU)

                  If lArgument > 0 Then
                    mCount += 1
                    mDaten(UseBezirk, intMonat, lArgument) += intjahr
                    mDaten(UseBezirk, 0, lArgument) += intjahr

                    ' sichere den Namen der Akte je Statistikkennziffer
                    If mDruckDRTyp = eDRDruckTyp.dAlleDR Then
                      InsertToDRArray(lArgument, Akte.SchoenDRNr(False), False)
                    End If
                  End If
                End If

                ' 4c + 4d
                intjahr = .Zust840_4c + .ZustPers_4d

                If intjahr > 0 AndAlso Len(mKennzPersZU) > 0 Then
                  lArgument = FindStringInArray(mKennzPersZU)

                  If lArgument > 0 Then
                    mCount += 1
                    mDaten(UseBezirk, intMonat, lArgument) += intjahr
                    mDaten(UseBezirk, 0, lArgument) += intjahr

                    ' sichere den Namen der Akte je Statistikkennziffer
                    If mDruckDRTyp = eDRDruckTyp.dAlleDR Then
                      InsertToDRArray(lArgument, Akte.SchoenDRNr(False), False)
                    End If
                  End If
                End If

                ' 4e
                intjahr = .Protest_4e

                If intjahr > 0 AndAlso Len(mKennzProtest) > 0 Then
                  lArgument = FindStringInArray(mKennzProtest)

                  If lArgument > 0 Then
                    mCount += 1
                    mDaten(UseBezirk, intMonat, lArgument) += intjahr
                    mDaten(UseBezirk, 0, lArgument) += intjahr

                    ' sichere den Namen der Akte je Statistikkennziffer
                    If mDruckDRTyp = eDRDruckTyp.dAlleDR Then
                      InsertToDRArray(lArgument, Akte.SchoenDRNr(False), False)
                    End If
                  End If
                End If
              End If
            End If
          End With
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Returns the first column from 0 to mBis whose code text equals Kennz, or 0 when none matches
  ''' or the column table is shorter than mBis. Entries with the Chr(0) prefix never match a plain
  ''' code.
  ''' </summary>
  Private Function FindStringInArray(ByVal Kennz As String) As Integer
    Dim I As Integer

    If WSRtmNet.clsRtm.IsBound(mKennziffern) Then
      If UBound(mKennziffern) >= mBis Then
        For I = 0 To mBis
          If mKennziffern(I) = Kennz Then
            FindStringInArray = I

            Exit For
          End If
        Next
      End If
    End If
  End Function

  ''' <summary>
  ''' Returns the first column whose Key equals the code, or 0 when none does. Unused index 0 has
  ''' Key 0 and so matches a code of value 0.
  ''' </summary>
  Private Function FindKey(ByVal Key As GVDaten.Enums.eStatistikNeu) As Integer
    Dim I As Integer

    For I = 0 To mBis
      If Key = mKennung(I).Key Then
        Return I
      End If
    Next
  End Function

  ''' <summary>
  ''' Sets the month to 0 for the listed codes. AnalyseStats then skips them for justice files, so
  ''' these codes are not summed when the justice option is on.
  ''' </summary>
  Private Sub ExcludeItem(ByVal Itm As GVDaten.clsStatNeuEintrag, ByRef Monat As Integer)
    ' Entfernt einen Eintrag aus der Analyse, wenn er dort nicht hingehört
    If Itm IsNot Nothing Then
      With Itm
        Select Case .KZ
          Case eStatistikNeu.Zustell_4i, eStatistikNeu.ZustellNeuitel_Titelum,
               eStatistikNeu.Erlass_Unterlassungsanordnung_4777, eStatistikNeu.Aufenthaltsort_unbekannt,
               eStatistikNeu.Nichtermittelbar, eStatistikNeu.Durchs_Vollsteckungsprogramm_3,
               eStatistikNeu.RaeumungInsolvenz
            Monat = 0
        End Select
      End With
    End If
  End Sub

#Region "Analyse Originalreihenfolge"

  ''' <summary>
  ''' Counts one assault when its date lies in the evaluated year. The month comes from characters
  ''' 3-4 of the date and the category from Kennzeichen, which must lie between 1 and
  ''' mBisVorkommnisse. The file number goes into the per-category list. It always returns True.
  ''' </summary>
  Private Function AnalyseVorkommnis(ByVal Akte As GVDaten.DRAkte, ByVal TagEingang As String, ByVal Itm As GVDaten.clsVorkommnis, ByVal UseBezirk As Integer) As Boolean
    Dim strEntry As String
    Dim intMonat As Integer
    Dim lArgument As Integer
    Dim lLine As Integer

    If Right(Itm.Datum, 4) = mThisYear Then
      intMonat = WSRtmNet.clsRtm.IntVal(Mid(Itm.Datum, 3, 2))
    Else
      intMonat = 0 'wird nicht in die Auswertung gebracht, da Vorkommnisse nur innerhalb des Jahres gezählt werden
    End If

    If intMonat > 0 Then
      lArgument = WSRtmNet.clsRtm.IntVal(Itm.Kennzeichen)

      If lArgument > 0 AndAlso lArgument <= mBisVorkommnisse Then
        strEntry = Akte.SchoenDRNr(False)

        'Eintrag zählen...
        mCountVorkommnisse += 1
        mVorkommnisse(UseBezirk, 0, lArgument) += 1
        mVorkommnisse(UseBezirk, intMonat, lArgument) += 1

        lLine = mDRNrCountVorkommnisse(lArgument, 0)

        If UBound(mDRNummernVorkommnisse, 2) <= (lLine - 1) Then
          ReDim Preserve mDRNummernVorkommnisse(mBisVorkommnisse, (lLine + MAXCOUNT))
        End If

        ' sichere den Namen der Akte je Übergriffart
        mDRNummernVorkommnisse(lArgument, lLine) = strEntry
        mDRNrCountVorkommnisse(lArgument, 0) = lLine + 1
      End If
    End If

    Return True
  End Function

  ''' <summary>
  ''' Adds one statistic entry of a completed file to the counts. The code selects a column, and a
  ''' GV12Key redirects the counts to another column. The relevant date selects the month, and the
  ''' file number is recorded under the original code. Eviction codes also fill the evictions
  ''' overview. Returns True only for Bavarian extra entries that are still open.
  ''' </summary>
  Private Function AnalyseStats(ByVal Akte As GVDaten.DRAkte, ByVal TagEingang As String,
                                ByVal Itm As GVDaten.clsStatNeuEintrag, ByVal UseBezirk As Integer,
                                Optional ByVal IstJustiz As Boolean = False,
                                Optional ByVal LineInDataArray As Integer = -1) As Boolean
    Dim strEntry As String
    Dim lArgument As Integer
    Dim lSummenSpalte As Integer
    Dim lArgument2 As Boolean
    Dim strTemp As String
    Dim strMsg As String
    Dim Dummy As Integer
    Dim ZusatzBayern As Boolean

    If Itm Is Nothing Then Exit Function

    With Itm
      strEntry = Akte.SchoenDRNr(False)

      lArgument2 = False

      lArgument = 0

      If CInt(.KZ) <> -1 Then
        lArgument = FindKey(.KZ)
        ' For Baden-Württemberg/Rhineland-Palatinate, columns 36, 13 and 14 get a fixed GV12Key
        ' before the redirect check below.
        If mIsRP_BW Then
          If lArgument = 36 Then mKennung(lArgument).GV12Key = 231
          If lArgument = 13 Then mKennung(lArgument).GV12Key = 251
          If lArgument = 14 Then mKennung(lArgument).GV12Key = 9000
        End If
      End If

      lArgument2 = lArgument > 0

      ' A file marked as an irregular entry counts only under the irregular-entry code; all its
      ' other entries are ignored.
      If Akte.IrrigerEintrag AndAlso .KZ <> eStatistikNeu.Irrtuemliches_Aktenzeichen Then lArgument2 = False

      If lArgument2 Then
        ' The original column is kept because the file number is listed under it, even when the
        ' count goes to the GV12Key column.
        Dim lModif As Integer = lArgument

        ' prüfe, ob diese Kennziffer auf eine andere mit GV12Key verweist, dann deren Spalte verwenden
        If mKennung(lArgument).GV12Key > 0 Then
          lArgument = FindKey(mKennung(lArgument).GV12Key)
        End If

        ' Intake-type columns use the entry's intake date and fall back to the completion date
        ' when it is empty. All other columns use the completion date.
        If mKennung(lArgument).AlsEingang Then
          strTemp = .EingangsDatum

          If Len(strTemp) = 0 Then strTemp = .ErledigungsDatum
        Else
          strTemp = .ErledigungsDatum
        End If

        Dummy = WSRtmNet.clsRtm.IntVal(Mid(strTemp, 3, 2))

        ' Only dates in the evaluated year keep their month. An invalid month (outside 1 to 12) is
        ' reported with the matching date kind and the entry is not counted.
        If Len(strTemp) > 0 Then
          If Right(strTemp, 4) = mThisYear Then
            If Dummy > MAXDATALINESBERLIN OrElse Dummy < 1 Then
              Dummy = 0
              strMsg = "In der Akte " & strEntry & " ist ein fehlerhaftes %1Datum """ &
                       WSRtmNet.clsCommon.DateTo8(strTemp) & """ In der Statistik gespeichert."

              If mKennung(lArgument).AlsEingang Then
                clsRtm.InsertMsg(strMsg, 1, "Eingangs")
              Else
                clsRtm.InsertMsg(strMsg, 1, "Erledigungs")
              End If
              WSRtmNet.clsRtm.WSMsgBox(strMsg, "Statistikauswertung", WSRtmNet.Declarations.WSMsgBoxButtons.OKOnly,
                                       Declarations.TDStandardIcon.Information, Nothing)
            End If
          Else
            Dummy = 0
          End If
        End If

        If Not mStandardAuswertung Then
          If Val(.KZ) = 340 Then Dummy = 0
        End If

        If IstJustiz AndAlso Dummy > 0 Then
          ExcludeItem(Itm, Dummy)
        End If

        If Dummy > 0 Then
          ' Ist der Eintrag im zählbaren Bereich?
          If Itm.Anzahl > MAXCOUNT Then
            Itm.Anzahl = 1

            WSRtmNet.clsRtm.WSMsgBox("Achtung" & vbCr & "Bitte prüfen Sie die Statistik der Akte " & strEntry & vbCr & vbCr &
                                     "Die Statistik enthält eine Anzahl größer als 100." & vbCr & vbCr &
                                     "Der Wert dieser Akte wird für diese Auswertung auf 1 zurückgesetzt.", "Hinweis",
                                     WSRtmNet.Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
          End If

          mCount += 1

          If Itm.Anzahl <= 0 Then
            Itm.Anzahl = 1
          End If

          ' The Berlin DR list passes its line number, so the count lands on that file's line
          ' instead of the month row. Row 0 always receives the total.
          mDaten(UseBezirk, If(LineInDataArray >= 0, LineInDataArray, Dummy), lArgument) += Itm.Anzahl
          mDaten(UseBezirk, 0, lArgument) += Itm.Anzahl
          ' sichere den Namen der Akte je Statistikkennziffer
          InsertToDRArray(lModif, strEntry, False)

          lArgument = -1

          Select Case .KZ
            Case eStatistikNeu.RaeumungDurchUnterhalt_wechsel_FamiliengerichtlicheZuweisung,
                 eStatistikNeu.RaeumungVollstreckungGegenMitbewohner
              ' An eviction entry goes to column 4 (unknown residence) or 7 (not determinable),
              ' plus 1 for the Mitbewohner code, and adds to the sum column base + 2. Example:
              ' Mitbewohner with unknown residence fills columns 5 and 6. With neither code,
              ' lArgument stays -1 or becomes 0, and nothing is recorded.
              If Akte.HatStatistikNeu(eStatistikNeu.Aufenthaltsort_unbekannt) > 0 Then
                lArgument = 4
              ElseIf Akte.HatStatistikNeu(eStatistikNeu.Nichtermittelbar) > 0 Then
                lArgument = 7
              End If

              lSummenSpalte = lArgument + 2

              If .KZ = eStatistikNeu.RaeumungVollstreckungGegenMitbewohner Then lArgument += 1
          End Select

          If lArgument > 0 Then
            mDatenRaeumung(UseBezirk, If(LineInDataArray >= 0, LineInDataArray, Dummy), lArgument) += Itm.Anzahl
            mDatenRaeumung(UseBezirk, 0, lArgument) += Itm.Anzahl

            mDatenRaeumung(UseBezirk, If(LineInDataArray >= 0, LineInDataArray, Dummy), lSummenSpalte) += Itm.Anzahl
            mDatenRaeumung(UseBezirk, 0, lSummenSpalte) += Itm.Anzahl
          End If
        End If

        ' Zusatz für Bayern
        If Not mStandardAuswertung Then
          ' The Bavarian extras count only entries whose own intake month equals the file's intake
          ' month in the evaluated year. This runs even when the entry was not counted by month
          ' above.
          If Right(TagEingang, 4) = mThisYear Then
            Dummy = WSRtmNet.clsRtm.IntVal(Mid(.EingangsDatum, 3, 2))

            If Val(Mid(TagEingang, 3, 2)) = Dummy Then
              Select Case Val(.KZ)
                Case eStatistikNeu.Erlass_Unterlassungsanordnung_4777, eStatistikNeu.Durchs_Vollsteckungsprogramm_3, 460,
                     450, eStatistikNeu.Titel_ausgesetzt_ersetzt_eingestellt
                  mZusatzBayern(UseBezirk, 0) += 1
                  mZusatzBayern(UseBezirk, 5) += 1

                  ZusatzBayern = Len(.ErledigungsDatum) = 0
                Case 230, eStatistikNeu.ZustellNeuitel_Titelum
                  mZusatzBayern(UseBezirk, 1) += 1
                  mZusatzBayern(UseBezirk, 5) += 1

                  ZusatzBayern = Len(.ErledigungsDatum) = 0
              End Select
            End If
          End If
        End If
      End If
    End With
    Return ZusatzBayern
  End Function

  ''' <summary>
  ''' Appends a file number to the list of one column, or of one assault category when Vorkommnisse
  ''' is True, and raises the stored count. The list grows by MAXCOUNT when the count reaches the
  ''' current upper bound plus one.
  ''' </summary>
  Private Sub InsertToDRArray(ByVal Index As Integer, ByVal DRNr As String, Optional ByVal Vorkommnisse As Boolean = False)
    Dim lLine As Integer

    If Vorkommnisse Then
      lLine = mDRNrCountVorkommnisse(Index, 0)

      If UBound(mDRNummernVorkommnisse, 2) = (lLine - 1) Then
        ReDim Preserve mDRNummernVorkommnisse(mBisVorkommnisse, (lLine + MAXCOUNT))
      End If

      mDRNummernVorkommnisse(Index, lLine) = DRNr
      mDRNrCountVorkommnisse(Index, 0) = lLine + 1
    Else
      lLine = mDRNrCount(Index, 0)

      If UBound(mDRNummern, 2) = (lLine - 1) Then
        ReDim Preserve mDRNummern(mBis, (lLine + MAXCOUNT))
      End If

      mDRNummern(Index, lLine) = DRNr
      mDRNrCount(Index, 0) = lLine + 1
    End If
  End Sub

#End Region

  ''' <summary>
  ''' Prints the heading of one DR-number list page. Zeile is set to 15 and comes back as 21, where
  ''' the numbers start. The count reads "(1 Akte)" or "(n Akten)", and the Chr(0) prefix is removed
  ''' from the code.
  ''' </summary>
  Private Sub PrintListHeader(ByRef Zeile As Double, ByVal Kennziffer As String, ByVal Bezeichnung As String,
                              ByVal AnzahlAkten As Integer, ByVal Vorkommnisse As Boolean)
    Dim strAkten As String
    Dim strText As String

    strAkten = "(" & AnzahlAkten & " Akte"

    If AnzahlAkten > 1 Then strAkten = strAkten & "n"

    strAkten = strAkten & ")"

    If mDrucker Is Nothing Then Exit Sub

    With mDrucker
      Zeile = 15

      If Vorkommnisse Then
        .mm(Zeile, LR, "Liste der Akten je Übergriffart " & Kennziffer, 12, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
      Else
        If Len(Bezeichnung) > 0 Then
          strText = " (" & Bezeichnung & ")"
        Else
          strText = Nothing
        End If
        .mm(Zeile, LR, "Liste der Akten je Statistikkennziffer " & Replace(Kennziffer, Chr(0), Nothing) & strText, 12,
            WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
      End If

      .mm(Zeile, RR, strAkten, 14, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
      Zeile = Zeile + 2
      .LinieMM(Zeile, LR, Zeile, RR, False, 30)
      Zeile = Zeile + 4
    End With
  End Sub

  ' Liste der Akten in einer Statistikkennziffer
  Private Sub PrintDRList(ByVal OwnerObject As System.Windows.Forms.IWin32Window,
                          Optional ByVal Vorkommnisse As Boolean = False)
    Dim intE As Integer
    Dim intZ As Integer
    Dim sngLft As Double
    Dim sngTop As Double
    Dim intAnzahl As Integer
    Dim lLoopAnzahl As Integer
    Dim lTitleShown As Boolean = False
    Dim lOffset As Integer = 0

    ' Prints the collected file numbers per code, or per assault category, with each code with
    ' entries on its own page. Numbers are placed 11 per line, 25 mm apart from x 8, with 4 mm
    ' between lines. A page is full at 194 mm, where the header repeats. Example: 25 numbers take
    ' three lines.
    WSRtmNet.WSStart.ChangeMouse(True)
    InitPrinter(OwnerObject, "Liste der DR-Nummern", False, False)

    With mDrucker
      .PrintJob.JobName = "Liste der DR-Akten für die Statistik"

      If Vorkommnisse Then
        lLoopAnzahl = mBisVorkommnisse
      Else
        lLoopAnzahl = mBis
      End If

      For intE = 1 To lLoopAnzahl
        lOffset = 0

        If Vorkommnisse Then
          intAnzahl = mDRNrCountVorkommnisse(intE, 0)
        Else
          intAnzahl = mDRNrCount(intE, 0)
        End If

        If intAnzahl > 0 Then
          ' A new page starts only after a list has already been printed. The first code with
          ' entries uses the page InitPrinter prepared.
          If intE > 1 Then
            If lTitleShown Then
              GVDaten.Allgemein.CopyRightDruck(mDrucker, False, 0, Nothing, False, 13)

              .AddPage()
            End If
          End If

          If Vorkommnisse Then
            PrintListHeader(sngTop, CStr(intE), Nothing, intAnzahl, True)
          Else
            PrintListHeader(sngTop, mKennziffern(intE), mBezeichnungStatistik(intE), intAnzahl, Vorkommnisse)
          End If

          For intZ = 0 To intAnzahl - 1
            If lOffset > 10 Then
              lOffset = 0
              sngTop += 4
            End If

            If sngTop >= 194 Then
              lOffset = 0

              GVDaten.Allgemein.CopyRightDruck(mDrucker, False, 0, Nothing, False, 13)

              .AddPage()

              If Vorkommnisse Then
                PrintListHeader(sngTop, CStr(intE), Nothing, intAnzahl, True)
              Else
                PrintListHeader(sngTop, mKennziffern(intE), mBezeichnungStatistik(intE), intAnzahl, Vorkommnisse)
              End If
            End If

            sngLft = 8 + (lOffset * 25)

            If Vorkommnisse Then
              .mm(sngTop, sngLft, GVDaten.Allgemein.MachDRNr6st(mDRNummernVorkommnisse(intE, intZ), True), 8,
                  WSRtmNet.Druck.eWSDruckKonstantenVB6.wsNormal)
            Else
              .mm(sngTop, sngLft, GVDaten.Allgemein.MachDRNr6st(mDRNummern(intE, intZ), True), 8,
                  WSRtmNet.Druck.eWSDruckKonstantenVB6.wsNormal)
            End If

            lOffset += 1
          Next

          If Not lTitleShown Then
            lTitleShown = True
          End If
        End If
      Next

      GVDaten.Allgemein.CopyRightDruck(mDrucker, False, 0, Nothing, False, 13)

    End With
    WSRtmNet.WSStart.ChangeMouse(False)
  End Sub

  ''' <summary>
  ''' Brandenburg: walks the completed-register files of the evaluated year in number order.
  ''' Whenever a file's intake month passes the current month, it stores the last file number and
  ''' the archived count reached so far. Example: files 1 to 40 from January and file 41 from
  ''' February give mBrandenburg(1, 1) = 40.
  ''' </summary>
  Private Sub BerechneMonatsWerte()
    'Brandenburg
    Dim z As Integer
    Dim lLoop As Integer
    Dim lJahr, lAktenMonat, lAktenJahr, FullCount, PrintLine As Integer
    Dim Akte As GVDaten.DRAkte
    Dim lTempDate As String
    Dim lIntDummy As Integer

    If Len(mThisYear) = 0 Then
      mThisYear = Right(GVDaten.Allgemein.GVDatum, 4)

      lTempDate = WSRtmNet.clsCommon.DateTo6(GVDaten.Allgemein.GVDatum)

      ' Jahr bestimmen
      WSRtmNet.clsCommon.CToD(lTempDate, 0, lIntDummy, lJahr)
    End If

    ' mThisYear is normally already set by InitDataForAnalyse, so the year comes from it.
    If lJahr = 0 Then lJahr = WSRtmNet.clsRtm.IntVal(mThisYear)

    ' Akte 1 laden
    Akte = GVDaten.Allgemein.Register.Akte(GVDaten.Enums.eSperren.Erledigt, "1" & Right(mThisYear, 2), True, Nothing, False)

    ' File 1 of the year must load without error, or the month values stay at 0.
    If Akte IsNot Nothing Then
      If Akte.Fehler = 0 Then
        z = GVDaten.Allgemein.Register.Count
        PrintLine = 1

        If z > 0 Then
          For lLoop = 1 To z
            ' für jede Akte das Eingangsdatum prüfen
            Akte =
              GVDaten.Allgemein.Register.Akte(GVDaten.Enums.eSperren.Erledigt,
                                     lLoop & Right(mThisYear, 2), True, Nothing, False)

            If Akte IsNot Nothing Then
              With Akte
                WSRtmNet.clsCommon.CToD(.AuftragsEingang, 0, lAktenMonat, lAktenJahr)

                If lAktenMonat >= 1 AndAlso lAktenMonat <= MAXDATALINESBERLIN Then
                  If .Register = GVDaten.Enums.eSperren.Archiviert Then
                    FullCount += 1
                  End If

                  If lAktenJahr = lJahr Then
                    If lAktenMonat > PrintLine Then
                      ' Anz. der Aktenzeichen
                      mBrandenburg(PrintLine, 1) = lLoop - 1
                      ' Anz. der gezählten Akten
                      mBrandenburg(PrintLine, 2) = FullCount
                      ' Neu aufsetzen...
                      PrintLine = lAktenMonat
                    End If
                  End If
                End If
              End With
            End If
          Next

          ' letzten Wert speichern
          mBrandenburg(PrintLine, 1) = z
          mBrandenburg(PrintLine, 2) = FullCount
        End If
      End If
    End If
  End Sub

#End Region

  ''' <summary>
  ''' Page 1, when moving forward, checks the printer, the number of copies, a year of 2013 or
  ''' later, and, when e-mail is ticked, a non-empty, valid address. The empty ElseIf skips the
  ''' address checks when e-mail is not ticked. After these pass, InitVars opens the column
  ''' definitions and fails the page when no columns were found.
  ''' </summary>
  Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String,
                               ByRef ErrObjNr As Integer) Handles Assi.AssValidate
    Dim lZaehler As Integer
    Dim lLast, lAktuell As Double
    Dim lBoolTemp As Boolean

    With Assi
      Select Case Page
        Case 1
          If Page < .NextPageNr Then
            If Len(.Data(eAssi.ctPrinter).Result) = 0 Then
              Msg = "Sie müssen einen Drucker auswählen"
              ErrObjNr = eAssi.ctPrinter
            ElseIf WSRtmNet.clsRtm.IntVal(.Data(eAssi.ctPrinter).Property.Item("ANZAHLDRUCKE")) < 1 Then
              Msg = "Sie müssen die Anzahl der zu druckenden Seiten angeben"
              ErrObjNr = eAssi.ctPrinter
            ElseIf Val(.Data(eAssi.ctJahrgang).Result) < 2013 Then
              Msg = "Sie müssen einen gültigen Jahrgang eingeben"
              ErrObjNr = eAssi.ctJahrgang
            ElseIf Val(.Data(eAssi.ctChkPerEmail).Result) = 0 Then
            ElseIf Len(.Data(eAssi.ctEmailAdresse).Result) = 0 Then
              Msg = "Sie müssen eine E-Mail-/EGVP-Adresse angeben"
              ErrObjNr = eAssi.ctEmailAdresse
            ElseIf Not GVDaten.Gemeinsam.CheckEmailAdress(.Data(eAssi.ctEmailAdresse).Result) Then
              Msg = "Dies scheint keine gültige E-Mail-/EGVP-Adresse zu sein"
              ErrObjNr = eAssi.ctEmailAdresse
            End If

            If ErrObjNr <= 0 Then
              InitVars()

              If mBis <= 0 Then
                Msg = "Es konnte kein Recordset erzeugt werden!"
                ErrObjNr = eAssi.ctPrinter
              End If
            End If
          End If

        ' For the number list, fields 2n-1 and 2n hold the "Von" and "Bis" of range n. A range
        ' with a Bis must stay in one year (same value mod 100), be ascending, and have a Von of
        ' at least 100, i.e. with its year. Example: 1523 to 1024 is rejected because the years 23
        ' and 24 differ. At least one Von must be filled.
        Case 2
          If Assi.NextPageNr >= Page Then
            Select Case mTyp
              Case eArtAuswertung.ListeDRNummern
                ' eine Eingabe ist notwendig
                lBoolTemp = False

                For lZaehler = 1 To 10
                  lLast = .ResultValue((lZaehler * 2) - 1)
                  lAktuell = .ResultValue(lZaehler * 2)

                  If lBoolTemp = False Then
                    lBoolTemp = lLast > 0
                  End If

                  If lAktuell > 0 Then
                    'Gleiche Jahrgänge?
                    If (lLast Mod MAXCOUNT) <> (lAktuell Mod MAXCOUNT) Then
                      ErrObjNr = (lZaehler * 2)
                      Msg = "Nummernbereiche müssen aus einem Jahrgang sein"

                      Exit For
                    Else
                      If lLast > lAktuell Then
                        ' Andere Reihenfolge als aufsteigende
                        ErrObjNr = (lZaehler * 2)
                        Msg = "Nummer müssen aufsteigend angegeben werden"

                        Exit For
                      ElseIf lLast < MAXCOUNT Then
                        ' Nummer ohne Jahrgang
                        ErrObjNr = (lZaehler * 2) - 1
                        Msg = "Nummern müssen mit Jahrgang angegeben werden"

                        Exit For
                      End If
                    End If
                  End If
                Next

                If Len(Msg) = 0 Then
                  If Not lBoolTemp Then
                    Msg = "Es wurden keine DR-Nummern angegeben"
                  End If
                End If
            End Select
          End If
      End Select

      ' Any message cancels the page change.
      Cancel = Len(Msg) > 0
    End With
  End Sub

  ''' <summary>
  ''' The preview button exists only on the last page. It discards old jobs, reloads the columns and
  ''' prints the chosen report in preview mode, plus the file-number lists when requested.
  ''' DruckBeenden then keeps the jobs because mPreview is set.
  ''' </summary>
  Private Sub Assi_AssCommand(ByVal Page As Integer, ByVal ID As Integer) Handles Assi.AssCommand
    With Assi
      If Page = .AnzahlSchritte Then
        Select Case ID
          Case eAssi.idVorschau
            ' Drucken
            DruckStarten()
            InitVars()
            mPreview = True

            If (mTyp = eArtAuswertung.GV12Standard) OrElse
               (mTyp = eArtAuswertung.Geschaeftsbelastung) Then
              ' With a one-step wizard, the year and the district and assault options are read
              ' straight from the controls before printing.
              If Page = 1 Then
                mMitVorkommnisse = .ResultBoolean(eAssi.ctVorkommnisse)
                mAlleBezirkeSeparatDrucken = .ResultBoolean(eAssi.ctAlleBezirke)
                mVonJahr = WSRtmNet.clsRtm.IntVal(.Data(eAssi.ctJahrgang).Result)
              End If

              Drucken(Assi, False, False)
            Else
              DruckenListe(Assi)
            End If

            If Page = 1 Then
              mDruckDRTyp = CInt(.ResultValue(eAssi.ctDRListeDrucken))
            End If

            If mDruckDRTyp > eDRDruckTyp.dKeinDR Then
              PrintDRList(Assi, False)

              If mMitVorkommnisse Then
                PrintDRList(Assi, True)
              End If
            End If

            DruckBeenden(False)
        End Select
      End If
    End With
  End Sub

  Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
    Dim lZaehler, lBis As Integer
    Dim lItem As String

    With Assi
      .AutoTitleWidth = True
      .MainTitle = "Statistik"
      ' The preview button is enabled only on the last step.
      .ButtonEnabled(eAssi.idVorschau) = (Page = .AnzahlSchritte)

      Select Case Page
        Case 1
          Titel = "Bitte treffen Sie Ihre Einstellungen"

          If GVDaten.Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.SCHLESWIG Then
            .Elemente = 25
          Else
            .Elemente = eAssi.ctEmailAdresse
          End If

          ' Only NRW and Berlin offer a choice of report type. Elsewhere ctTyp stays without a
          ' control, and AssSaveResults falls back to GV12Standard.
          Select Case GVDaten.Allgemein.Schalter.Bundesland
            Case WSRtmNet.Declarations.eBundeslaender.NRW
              .CreateOptions(eAssi.ctTyp, ("Art der Auswertung"),
                             "GV 12 Standard|Liste von DR-Nummern", 2, CLng(mTyp), Nothing)
            Case WSRtmNet.Declarations.eBundeslaender.BERLIN
              .CreateOptions(eAssi.ctTyp, ("Art der Auswertung"),
                             "GV 12 Standard|Liste von DR-Nummern|Geschäftsbelastung", 3, CLng(mTyp), Nothing)
          End Select

          With .Data(eAssi.ctInfo)
            .TypeOfControl = WSRtmNet.Declarations.assControlType.eLabel
            .IconID = WSRtmNet.wsIcons.eIcons.WSHNisthwe
            .Caption = "Wählen Sie aus, was gedruckt und wie gezählt werden soll! Sie können auch eine Liste der Akten drucken."
          End With

          .CreateWSPrinter(eAssi.ctPrinter, mDevName, mSchacht, mAnzahl, True, mDuplex, False, False, Nothing, Nothing, -1)

          With .Data(eAssi.ctJahrgang)
            .FirstControl = True
            .TypeOfControl = WSRtmNet.Declarations.assControlType.eEditField
            .Typ = WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN
            .MaxLength = 4
            .Caption = "&Jahrgang"
            .ShowUpDown = True
            .Result = CStr(mVonJahr)
          End With

          If mStandardAuswertung Then
            .CreateCheckbox(eAssi.ctJustizAuftraegeOhne3a_f,
                            "Bei &Justizaufträgen die Spalten 3a-f nicht auswerten", mJustizOhne3af,
                            "Wenn angehakt, werden die Kennziffern 3a-f bei der Summierung nicht berücksichtigt.", Nothing)
          End If

          .CreateCheckbox(eAssi.ctAlleBezirke, "A&lle Bezirke separat auswerten", mAlleBezirkeSeparatDrucken, Nothing, Nothing)
          .CreateCheckbox(eAssi.ctVorkommnisse, "&Übergriffe auf d. Gerichtsvollz. auswerten", mMitVorkommnisse, Nothing, Nothing)
          .CreateCheckbox(eAssi.ctBlanko, "&Blanko-Druck", mBlanko, Nothing, Nothing)
          .CreateCheckbox(eAssi.ctUebersichtRaeumungen, "Übersicht &Räumungen", mUebersichtRaeumungen, Nothing, Nothing)
          .CreateOptions(eAssi.ctDRListeDrucken, ("Liste der DR-Akten drucken"),
                         "&1 Keine Liste|&2 Nur DR-II-Akten|&3 DR-I + DR-II-Akten", 3, CLng(mDruckDRTyp), Nothing)

          If mStandardAuswertung Then
            .CreateCheckbox(eAssi.ctChkPerEmail, "GV &12 per E-Mail versenden", mPerMailSenden, Nothing, Nothing)
          End If

          With .Data(eAssi.ctEmailAdresse)
            If mStandardAuswertung Then
              .TypeOfControl = WSRtmNet.Declarations.assControlType.eEditField
              .Cuebanner = "Geben Sie hier eine E-Mail-Adresse an"
              .Caption = "E-&Mail-Adresse"
              .Extensions = "@0ME"
              .UseWidth = -3
              .Result = meMailAdresse
            End If
          End With

          If GVDaten.Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.SCHLESWIG Then
            .CreateData(eAssi.ctHinweis, WSRtmNet.Declarations.assControlType.eLabel, Nothing,
                        WSRtmNet.Declarations.eEditfieldTypen.typALLES, ("Fehltage"), Nothing, Nothing)

            ' The twelve absence-day fields share one title width, measured on "DEZ". They start a
            ' new line at January and July, giving two rows of six.
            lBis = .TextWidth("DEZ", False) + WSRtmNet.clsCommon.ABSTAND
            ' 12 Felder einlesen
            For X As Integer = 1 To 12
              With .CreateData(eAssi.ctFehltage + X - 1, WSRtmNet.Declarations.assControlType.eEditField, CStr(mFehltage(X)),
                               WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN, WSRtmNet.clsCommon.MonthName(X, True), Nothing, Nothing)
                .MaxLength = 2
                .TitleWidth = lBis

                If X <> 1 AndAlso X <> 7 Then
                  .SameLine = True
                End If
              End With
            Next
          End If


        ' Page 2 shows ten Von/Bis pairs for the number list. Fields allow the DR number length
        ' plus 2 digits for the year. For other report types it is the closing page.
        Case eAssi.apgNummern
          If mTyp = eArtAuswertung.ListeDRNummern Then
            .Schritt(eAssi.apgNummern) = CAPTIONSCHRITTNUMMERN

            Titel = CAPTIONSCHRITTNUMMERN
            Hilfe =
              "Geben Sie hier die zu druckenden Akten an, bei einzelnen Akten nur ""Von"", bei Bereichen auch ""Bis""."

            .Elemente = 20

            For lZaehler = 1 To 10
              With .CreateData((lZaehler * 2) - 1, WSRtmNet.Declarations.assControlType.eEditField,
                               If(mNummern(lZaehler, 0) > 0, CStr(mNummern(lZaehler, 0)), Nothing),
                               WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN, "Von Nummer", Nothing, Nothing)
                .MaxLength = GVDaten.Allgemein.DrNummerLength + 2
              End With

              With .CreateData(lZaehler * 2, WSRtmNet.Declarations.assControlType.eEditField,
                               If(mNummern(lZaehler, 1) > 0, CStr(mNummern(lZaehler, 1)), Nothing),
                               WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN, "Bis Nummer", Nothing, Nothing)
                .SameLine = True
                .MaxLength = GVDaten.Allgemein.DrNummerLength + 2
              End With
            Next
          Else
            .Schritt(eAssi.apgNummern) = CAPTIONSCHRITTFERTIG

            Titel = WSRtmNet.clsRtm.OptText(WSRtmNet.clsRtm.StandardText(WSRtmNet.Declarations.StringIDs.Ready))

            .Elemente = 1

            lItem =
              "Mit """ & Titel & """ geben Sie die Statistik aus."

            .CreateData(1, WSRtmNet.Declarations.assControlType.eLabel, Nothing, WSRtmNet.Declarations.eEditfieldTypen.typALLES, lItem, Nothing, Nothing)
          End If
      End Select
    End With
  End Sub

  ''' <summary>
  ''' Finishing the wizard stores the printer and report settings, discards old jobs, and prints the
  ''' chosen report. For the statistics types it also stores the absence days in Fehltage.dat and
  ''' prints the file-number list. It then sends the paper job and releases it.
  ''' </summary>
  Private Sub Assi_AssReady() Handles Assi.AssReady
    WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
    WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke", CStr(mAnzahl))
    WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", CStr(mSchacht))
    WSRtmNet.clsRtm.BoolOption(REGKEY, "Duplex") = mDuplex

    DruckStarten()

    Select Case mTyp
      Case eArtAuswertung.GV12Standard, eArtAuswertung.Geschaeftsbelastung
        WSRtmNet.clsRtm.BoolOption(REGKEY, "Vorkommnisse") = mMitVorkommnisse
        WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Zeitraum", CStr(mZeitraum))
        WSRtmNet.clsRtm.BoolOption(REGKEY, "AlleBezirke") = mAlleBezirkeSeparatDrucken
        WSRtmNet.clsRtm.BoolOption(REGKEY, "PerEmailSenden") = mPerMailSenden
        WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "EmailAdresse", meMailAdresse)
        WSRtmNet.clsRtm.BoolOption(REGKEY, "JustizOhne3af") = mJustizOhne3af

        'Speichern für zukünftige Einträge....
        If WSRtmNet.clsRtm.IsBound(mFehltage) Then
          ' The absence days are saved so the next start can preload them (see AssInitialize).
          Using lFehltage As New WSRtmNet.DatenSeq(WSRtmNet.clsRtm.MakePath(WSRtmNet.WSStart.App_DataDir, "Fehltage.dat"), MAXDATALINESBERLIN)
            For X As Integer = 1 To MAXDATALINESBERLIN
              lFehltage(X) = CStr(mFehltage(X))
            Next
          End Using
        End If

        Drucken(Assi, False, False)

        ' Ausdruck einer Liste der DR-Nummern am Ende des Ausdrucks der Statistik
        If mDruckDRTyp <> eDRDruckTyp.dKeinDR Then
          PrintDRList(Assi, False)
        End If
      Case Else
        DruckenListe(Assi)
    End Select

    DruckBeenden(False)
  End Sub

  ''' <summary>
  ''' Discards any jobs left from a preview, so the run starts with empty jobs. Clearing the
  ''' captions keeps the Berlin monthly sheet from showing file numbers of an earlier list.
  ''' </summary>
  Private Sub DruckStarten()
    DruckerDispose()

    ' Ab hier Ausdruck vorbereiten
    mDatenLineCaptions = Nothing
  End Sub

  ''' <summary>
  ''' Writes the PDF job when one exists and, unless NurPDF is set, prints the paper job. Outside
  ''' preview, a full finish releases both jobs. NurPDF keeps the paper job open so Drucken can keep
  ''' adding reports. mPreview is always cleared at the end.
  ''' </summary>
  Private Sub DruckBeenden(Optional ByVal NurPDF As Boolean = False)
    If mPrintPDF IsNot Nothing Then
      mPrintPDF.PrintToPDF(False)
    End If

    If Not NurPDF Then
      If mPrintPage IsNot Nothing Then
        mPrintPage.Print(-1)
      End If
    End If

    If mPreview = False Then
      If Not NurPDF Then
        DruckerDispose()
      End If
    End If

    mPreview = False
  End Sub

  ''' <summary>
  ''' Page 1 copies the type, printer, options, e-mail address and year into the fields and
  ''' allocates the column tables to mBis, which AssValidate just computed. Number-list runs force
  ''' the statistic-only options off. Page 2 stores the ten ranges.
  ''' </summary>
  Private Sub Assi_AssSaveResults(ByVal Page As Integer) Handles Assi.AssSaveResults
    Dim lZaehler As Integer

    With Assi
      Select Case Page
        Case 1
          If .Data(eAssi.ctTyp).TypeOfControl = WSRtmNet.Declarations.assControlType.eNothing Then
            mTyp = eArtAuswertung.GV12Standard
          Else
            mTyp = CType(.ResultInteger(eAssi.ctTyp), eArtAuswertung)
          End If

          With .Data(eAssi.ctPrinter)
            mDevName = .Result
            mSchacht = WSRtmNet.clsRtm.IntVal(.Result2)
            mAnzahl = WSRtmNet.clsRtm.IntVal(.Property.Item("ANZAHLDRUCKE"))
            mDuplex = WSRtmNet.clsRtm.IntVal(.Property.Item("Duplex")) <> 0
          End With

          If mStandardAuswertung Then
            mJustizOhne3af = .ResultBoolean(eAssi.ctJustizAuftraegeOhne3a_f)
          Else
            mJustizOhne3af = False
          End If

          If (mTyp = eArtAuswertung.GV12Standard) OrElse
             (mTyp = eArtAuswertung.Geschaeftsbelastung) Then
            mAlleBezirkeSeparatDrucken = .ResultBoolean(eAssi.ctAlleBezirke)
            mBlanko = .ResultBoolean(eAssi.ctBlanko)
            mDruckDRTyp = CType(.ResultInteger(eAssi.ctDRListeDrucken), eDRDruckTyp)
            mPerMailSenden = .ResultBoolean(eAssi.ctChkPerEmail)
          Else
            'Sicherheitsdefaults
            mAlleBezirkeSeparatDrucken = False
            mBlanko = False
            mDruckDRTyp = eDRDruckTyp.dKeinDR
            mPerMailSenden = False
          End If

          mUebersichtRaeumungen = .ResultBoolean(eAssi.ctUebersichtRaeumungen)
          mMitVorkommnisse = .ResultBoolean(eAssi.ctVorkommnisse)

          ' 97 / 13 gives a row height of about 7.46 mm. PrintData later sets its own height of 7.
          mZeilenHoehe = MAXHOEHE / 13
          WSRtmNet.clsRtm.Runden(3, mZeilenHoehe, Nothing)

          ReDim mKennziffern(mBis)
          ReDim mKennung(mBis)
          ReDim mBezeichnungStatistik(mBis)

          meMailAdresse = .Result(eAssi.ctEmailAdresse)

          mVonJahr = .ResultInteger(eAssi.ctJahrgang)
          ' The year range counts backwards: with mZeitraum 5, year 2024 reaches back to 2020.
          mBisJahr = mVonJahr - mZeitraum + 1

          If GVDaten.Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.SCHLESWIG Then
            For lZaehler = 1 To 12
              mFehltage(lZaehler) = .ResultInteger(eAssi.ctFehltage + lZaehler - 1)
            Next
          End If

        Case eAssi.apgNummern
          If mTyp = eArtAuswertung.ListeDRNummern Then
            For lZaehler = 1 To 10
              mNummern(lZaehler, 0) = .ResultInteger((lZaehler * 2) - 1)
              mNummern(lZaehler, 1) = .ResultInteger(lZaehler * 2)
            Next
          End If
      End Select

    End With
  End Sub

#End Region

  ''' <summary>
  ''' Releases the progress dialog and the readers when the base object is disposed. The print jobs
  ''' are released by DruckerDispose.
  ''' </summary>
  Private Sub clsDruckStatistikNeu_DisposeWS() Handles MyBase.DisposeWS
    mInfo?.Close()
    mInfo?.Dispose()

    mInfo = Nothing

    mRecSet?.Dispose()
    mRecSet = Nothing

    mRecVorkommnisse?.Dispose()
    mRecVorkommnisse = Nothing

    mPrtRS?.Dispose()
    mPrtRS = Nothing
    'Dispose von Assi
    Assi = Nothing
  End Sub

  ''' <summary>
  ''' Berlin and NRW get a second step for the number ranges, and other regions a single step. Every
  ''' region gets the preview command.
  ''' </summary>
  Private Sub Assi_AssInitialize() Handles Assi.AssInitialize

    Dim C1 As Integer

    With Assi
      Select Case GVDaten.Allgemein.Schalter.Bundesland
        Case WSRtmNet.Declarations.eBundeslaender.BERLIN, WSRtmNet.Declarations.eBundeslaender.NRW
          .AnzahlSchritte = eAssi.apgNummern
          .Schritt(eAssi.apgNummern) = CAPTIONSCHRITTNUMMERN
          ReDim mNummern(10, 1)
        Case Else
          .AnzahlSchritte = 1
      End Select

      .Schritt(eAssi.apgAllgemein) = CAPTIONSCHRITTALLGEMEIN

      .AddCommand(eAssi.idVorschau, "&Vorschau", "Vorschau des Ausdrucks", False, True, Nothing, Nothing, 0, False)
    End With

    If GVDaten.Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.SCHLESWIG Then
      ReDim mFehltage(12)

      'Lesen für zukünftige Einträge....
      WSRtmNet.clsCommon.CToD(GVDaten.Allgemein.GVDatum, 0, C1, 0)

      ' The stored absence days are loaded only when the GV date's month is after January, so a
      ' January run starts with zeros.
      If C1 > 1 Then
        Using lfehltage As New WSRtmNet.DatenSeq(WSRtmNet.clsRtm.MakePath(WSRtmNet.WSStart.App_DataDir, "Fehltage.dat"), MAXDATALINESBERLIN)
          For C1 = 1 To MAXDATALINESBERLIN
            mFehltage(C1) = WSRtmNet.clsRtm.IntVal(lfehltage(C1))
          Next
        End Using
      End If
    End If
  End Sub

  ''' <summary>
  ''' Closing the wizard disposes this object, which runs DisposeWS above.
  ''' </summary>
  Private Sub Assi_DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean) Handles Assi.DisposeWS
    Me.Dispose()
  End Sub

End Class
