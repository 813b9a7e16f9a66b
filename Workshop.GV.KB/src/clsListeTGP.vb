' Builds, shows and prints a list of repayment plans taken from the case files of one or more year
' registers, filtered by a date range, a list type and an optional debtor name. Go opens a wizard
' (InitAssi, AssLoadPage), AssValidate turns the chosen months and years into the Julian-day range
' mVon..mBis, and AssSaveResults copies the other choices into fields. AssReady saves them to the
' registry and runs DoTheLoop, which fills the hit table mTreffer. Quicksort then orders mTreffer
' through the Compare and Swap callbacks, and FillData copies it into the frmList. Sorting by
' header click, the list commands and printing via DruckListe all work on that same mTreffer and
' mCount state.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.WSStart
Imports Workshop.WSRtmNet.WSAllgemeinCode
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.Druck
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums
Imports Workshop.GVDaten.Gemeinsam
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GV.KB.clsListeTGP


Public Class clsListeTGP
 Inherits WSClass
 Implements iSortHelper

 ''' <summary>
 ''' Wizard page and control indices. apgStart and ctPrinter both equal 1, so Elemente = apgStart +
 ''' 7 gives 8, which covers the controls ctPrinter (1) through ctSchuldnerName (8).
 ''' </summary>
 Private Enum eAssi
  apgStart = 1
  ctPrinter = 1
  ctAnzahlJahre
  ctSearchType
  ctVonMonat
  ctVonJahr
  ctBisMonat
  ctBisJahr
  ctSchuldnerName
 End Enum

 ''' <summary>
 ''' Registry subkey under HKEY_CURRENT_USER that keeps the printer, filter and sort settings
 ''' between sessions.
 ''' </summary>
 Private ReadOnly REGKEY As String = PROG_ID & "\Liste TGP"
 Private Const FRMCAPTION As String = "Liste von Tilgungsplänen"
 ''' <summary>
 ''' Nine column headers, in the same order as eGridSpalten and the first dimension (0..8) of
 ''' mTreffer.
 ''' </summary>
 Private Const FORMATSTRING As String = "DR-Nr.|Angelegt am|Zeitraum|>Raten|Zahlungsrhythmus|Gläubiger|Schuldner|>Saldo heute|>SchuldnerNr"
 ''' <summary>
 ''' Used both as the growth step for mTreffer and as a month offset: 100 + 3 gives "103", and
 ''' Right$(…, 2) turns that into the two-digit month "03".
 ''' </summary>
 Private Const GRENZE = 100
 ''' <summary>
 ''' Rows per printed page; DruckListe derives the page count from it.
 ''' </summary>
 Private Const MAXZEILEN = 35                    'Spalten an den verschiedenen Positionen
 ''' <summary>
 ''' LR and RR are the left and right print edges, and S2..S6 are the x positions of the printed
 ''' columns, all passed to the mm and LinieMM print calls.
 ''' </summary>
 Private Const LR = 15
 Private Const RR = 195
 Private Const S2 = 29
 Private Const S3 = 47
 Private Const S4 = 80
 Private Const S5 = 90
 Private Const S6 = 175

 ''' <summary>
 ''' Column numbers start at 1; the matching mTreffer column index is always the value minus 1.
 ''' </summary>
 Private Enum eGridSpalten
  spDRNr = 1
  spDatum
  spZeitraum
  spAnzahl
  spRhythmus
  spGlaeubiger
  spSchuldner
  spSaldoHeute
  spSchuldnerNr
 End Enum

 ''' <summary>
 ''' Listed in the same order as the three option captions on the wizard page, whose result is
 ''' stored as this number and read back as it.
 ''' </summary>
 Private Enum eListTyp
  tgpOffeneTGP = 1
  tgpErledigteTGP
  tgpAlleTGP
 End Enum

 ''' <summary>
 ''' Stored in the registry as an integer; FillData reverses the row order for sAbwaerts instead of
 ''' sorting again.
 ''' </summary>
 Private Enum eSortOrder
  sAbwaerts = 0
  sAufwaerts = 1
 End Enum

 ''' <summary>
 ''' Command IDs of the list form: btnSuchen, btnVorschau and btnDrucken are handled directly, while
 ''' 101 to 104 are the extra commands added in InitGrid.
 ''' </summary>
 Private Enum eButtons
  btnSuchen = -1
  btnVorschau = 0
  btnDrucken = 2
  btnBearbeiten = 101
  btnLoeschen
  btnRegister
  btnNeueListe
 End Enum

 '--- Private module scope variables -----------------------------------
 Private mVonJahr As Integer
 ''' <summary>
 ''' The four month and year fields hold the wizard's raw range choices; mVon and mBis hold the
 ''' range converted to Julian days.
 ''' </summary>
 Private mBisJahr As Integer
 Private mVonMonat As Integer
 Private mBisMonat As Integer
 Private mSchuldnerName As String
 Private mCancel As Boolean ' flag for break button
 ''' <summary>
 ''' During the scan this is the number of filled rows; afterwards it is the last row index, or -1
 ''' when there are no hits.
 ''' </summary>
 Private mCount As Integer
 ''' <summary>
 ''' Hit table indexed (column, row), with 9 columns; Compare and Swap address rows by their second
 ''' index.
 ''' </summary>
 Private mTreffer(,) As String
 Private mSortColumn As Integer
 Private AnzahlSeiten As Integer
 ''' <summary>
 ''' Vertical start of the column separator lines on the current page, set by PrintHeader and used
 ''' by PrintSLines.
 ''' </summary>
 Private mStartZeile As Double

 ''' <summary>
 ''' Julian-day bounds of the chosen range, set in AssValidate and used by DoTheLoop and InitGrid.
 ''' </summary>
 Private mVon As Integer
 Private mBis As Integer
 ''' <summary>
 ''' Number of year registers to scan, counted backwards from mBisJahr.
 ''' </summary>
 Private mAnzahlJahre As Integer
 Private mSearchType As eListTyp
 Private mSortOrder As eSortOrder

 '--- Printer data
 Private mDevName As String
 Private mSchacht As Integer
 Private mAnzahlDrucke As Integer
 Private mDuplex As Boolean
 Private mSplitterDistance As Integer

 ''' <summary>
 ''' Progress dialog that exists only while DoTheLoop runs; its Abbruch event sets mCancel.
 ''' </summary>
 Private WithEvents mInfo As clsProgress
 Private WithEvents Assi As frmWSAssistent

 Private WithEvents mListe As frmList
 Private mDrucker As Druck
 Private mPreview As Boolean


 Public Sub New()
  FRMRELEASE = "2.0"
  FRMDATE = "18.02.2025"
  FRMERSTELLTVON = "Max Mustermann"
 End Sub

 ''' <summary>
 ''' For "AKTE" (case-insensitive), returns the case file of the selected list row, looked up by the
 ''' DR number in column 0. It returns Nothing when there is no list or the list is empty.
 ''' </summary>
 Default Public Overrides ReadOnly Property [Object](ObjType As String) As Object
  Get
   Dim lAkte As DRAkte = Nothing

   Select Case UCase(ObjType)
    Case "AKTE"
     If mListe IsNot Nothing Then
      If mListe.AnzahlEintraege > 0 Then lAkte = Register.Akte(eSperren.DR2, MachDRNr6st(mListe.CellText(mListe.Row(Nothing), 0), False), False, Nothing, False)
     End If
   End Select
   Return lAkte
  End Get
 End Property

 ''' <summary>
 ''' If a wizard with this caption is already open, it is focused instead of opening a second one;
 ''' the result is OK in both cases.
 ''' </summary>
 Public Overrides Function Go(GoParams As GoParams) As DialogResult
  Dim frm As Form = Nothing
  MyBase.Go(GoParams)

  If GibForm(frm, "frmWSAssistent", FRMCAPTION) Then
   WSSetFocus(frm)
  Else
   InitAssi()
  End If

  Return DialogResult.OK
 End Function

 ''' <summary>
 ''' Restores the last settings from the registry, replaces missing or invalid values with defaults,
 ''' and starts the one-step wizard.
 ''' </summary>
 Private Sub InitAssi()
  mDevName = RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
  mSchacht = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
  mAnzahlDrucke = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke"))
  mDuplex = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex")) <> 0
  mSplitterDistance = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance"))

  ' An empty stored printer name falls back to the default printer, which also sets mSchacht
  ' through the ByRef argument.
  If Len(mDevName) = 0 Then mDevName = GetDefaultPrinter(mSchacht)
  If mAnzahlDrucke < 1 Then mAnzahlDrucke = 1
  mSearchType = CType(IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SearchType")), eListTyp)

  mVonJahr = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "VonJahr"))
  mBisJahr = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "BisJahr"))
  mVonMonat = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "VonMonat"))
  mBisMonat = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "BisMonat"))
  mSchuldnerName = RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SchuldnerName")
  mAnzahlJahre = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlJahre"))
  ' With no stored settings, the values become: list type "all" (new plans), both years equal to
  ' GVJahr, both months set to January, and two years to scan.
  If mSearchType < eListTyp.tgpOffeneTGP OrElse mSearchType > eListTyp.tgpAlleTGP Then mSearchType = eListTyp.tgpAlleTGP
  If mVonJahr = 0 Then mVonJahr = GVJahr()
  If mBisJahr = 0 Then mBisJahr = mVonJahr
  If mVonMonat < 1 Or mVonMonat > 12 Then mVonMonat = 1
  If mBisMonat < 1 Or mBisMonat > 12 Then mBisMonat = 1
  If mAnzahlJahre < 1 Then mAnzahlJahre = 2

  Assi = New frmWSAssistent
  With Assi
   .Owner = Me
   .AutoTitleWidth = True
   .MinimumSize = New Size(900, 780)
   .Symbol = GoParams.Icon
   .RegistryName = "assListe von Tilgungsplänen"
   .AnzahlSchritte = 1
   .ZeigSchritte = False
   .FormCaption = FRMCAPTION
   .Go(GoParams)
  End With

  ' Clears any cancel request left over from an earlier scan.
  mCancel = False
 End Sub

 ''' <summary>
 ''' Scans every case file of each year register from mBisJahr - mAnzahlJahre + 1 to mBisJahr; with
 ''' mBisJahr = Y and mAnzahlJahre = 2 it scans Y-1 and Y. Each file that has a plan with rates is
 ''' kept if it matches the list type, the date range and the debtor name, and is written as one row
 ''' of mTreffer.
 ''' </summary>
 Private Sub DoTheLoop()
  Dim Txt As String = String.Empty
  Dim mSaldoHeute As String, I As Integer, mJ As Integer, J As Integer
  Dim mTilgungsplan As clsTilgungsplan = Nothing, mEineRate As clsEineRate, mDRAkte As DRAkte
  Dim mNehmen As Boolean, mSchuldnerNr As Integer, mAktAktenNr As Integer

  mInfo = New clsProgress
  With mInfo
   .InfoText = "Ich bearbeite Akte..."
   .Go(GoParams, clsProgress.ProgressDialogTyp.ProgressBar, "Bearbeitung", Nothing, 0, True, Nothing)
  End With

  ' Starts with room for 101 rows (0..100); the table grows in steps of GRENZE.
  ReDim mTreffer(8, 100)
  mCount = 0

  ChangeMouse(True)

  ' Upper-cased once so the InStr test against the upper-cased debtor lines ignores case.
  If Len(mSchuldnerName) > 0 Then mSchuldnerName = UCase$(mSchuldnerName)

  For I = mBisJahr - mAnzahlJahre + 1 To mBisJahr
   ' Files of a year are numbered 1 to the register's Count.
   mAktAktenNr = DR(eSperren.DR2, I).Count
   '--- Für jede Datenbank ---

   For mJ = 1 To mAktAktenNr
    '--- alle Akten durchsuchen ---

    mNehmen = False
    ' The key is the running number followed by the year's last two digits, e.g. file 7 of a year
    ' ending in 23 gives "723".
    mDRAkte = Register.Akte(eSperren.DR2, CStr(mJ) & Right(CStr(I), 2), False, Nothing, True)

    If mDRAkte IsNot Nothing Then
     '--- Akte erfolgreich angelegt, also auswerten.

     If mInfo IsNot Nothing Then
      Txt = "Ich bearbeite Akte %1..."
      InsertMsg(Txt, 1, MachDRNr6st(mDRAkte.DRNr, True))
      mInfo.InfoText = Txt
     End If

     If mDRAkte.HatTilgungsplan Then
      mTilgungsplan = mDRAkte.TilgungsPlan

      If mTilgungsplan IsNot Nothing Then
       With mTilgungsplan
        If .Raten.Count > 0 Then
         Select Case mSearchType
          ' New plans: the plan's own date must lie in the range.
          Case eListTyp.tgpAlleTGP
           If JulianDay(.Datum) >= mVon And JulianDay(.Datum) <= mBis Then
            mNehmen = True
           Else
            mNehmen = False
           End If

          ' Completed plans: only the date of the last rate counts.
          Case eListTyp.tgpErledigteTGP
           mEineRate = .Raten.Rate(.Raten.Count)
           If mEineRate IsNot Nothing Then
            If JulianDay(mEineRate.Datum) >= mVon And JulianDay(mEineRate.Datum) <= mBis Then
             mNehmen = True
            Else
             mNehmen = False
            End If
           End If

          ' Open plans: the plan is kept as soon as any one rate falls in the range.
          Case eListTyp.tgpOffeneTGP
           For J = 1 To .Raten.Count
            mEineRate = .Raten.Rate(J)
            If mEineRate IsNot Nothing Then
             If JulianDay(mEineRate.Datum) >= mVon And JulianDay(mEineRate.Datum) <= mBis Then
              mNehmen = True
              Exit For
             Else
              mNehmen = False
             End If
            End If
           Next J
         End Select
        Else
         mNehmen = False
        End If
       End With
      End If
     End If
    End If

    ' Cancel is checked after each file; this leaves the inner loop, and the check after it leaves
    ' the year loop.
    If mCancel Then Exit For

    If mNehmen Then
     '------------------------------------------------------------
     ' Stimmt alles und jetzt Einträge in Treffer hinzufügen.
     '------------------------------------------------------------
     If Len(mSchuldnerName) > 0 Then
      ' The plan is kept if the first address line of any of the file's debtors contains the name;
      ' with no debtors mNehmen stays True.
      With mDRAkte
       For J = 1 To .AnzahlSchuldner
        mNehmen = InStr(1, UCase$(CType(.Schuldner(J), Adresse).Adr1Zeile), mSchuldnerName) > 0
        If mNehmen Then Exit For
       Next J
      End With
     End If

     If mNehmen Then
      ' Grows before writing once the next row index reaches the upper bound, e.g. UBound 100 with
      ' mCount 100 grows the table to 200.
      If UBound(mTreffer, 2) <= mCount Then
       ReDim Preserve mTreffer(8, UBound(mTreffer, 2) + GRENZE)
      End If

      mSchuldnerNr = mTilgungsplan.SchuldnerNr
      If mSchuldnerNr < 1 Then mSchuldnerNr = 1                                        'wg. der Altdaten

      mTreffer(eGridSpalten.spDRNr - 1, mCount) = MachDRNr6st(mDRAkte.DRNr, True)
      mTreffer(eGridSpalten.spDatum - 1, mCount) = DateTo8(mTilgungsplan.Datum)
      ' The period runs from the first rate to the last; Compare sorts this column by its first
      ' ten characters only.
      mTreffer(eGridSpalten.spZeitraum - 1, mCount) = DateTo8(mTilgungsplan.Raten.Rate(1).Datum) & " - " & DateTo8(mTilgungsplan.Raten.Rate(mTilgungsplan.Raten.Count).Datum)
      mTreffer(eGridSpalten.spAnzahl - 1, mCount) = CStr(mTilgungsplan.Raten.Count)
      ' The rhythm text is built in mSaldoHeute; a rhythm not listed here leaves the cell empty.
      Select Case mTilgungsplan.Rhythmus
       Case eRhythmus.rhMonatlich : mSaldoHeute = "monatlich"
       Case eRhythmus.rhZweiMonatlich : mSaldoHeute = "alle zwei Monate"
       Case eRhythmus.rh14Taegig : mSaldoHeute = "zwei mal im Monat"
       Case eRhythmus.rhWoechentlich : mSaldoHeute = "wöchentlich"
       Case Else : mSaldoHeute = String.Empty
      End Select
      mTreffer(eGridSpalten.spRhythmus - 1, mCount) = mSaldoHeute
      mTreffer(eGridSpalten.spGlaeubiger - 1, mCount) = mDRAkte.Glaeubiger.Name1 & ", " & mDRAkte.Glaeubiger.PLZOrt
      mTreffer(eGridSpalten.spSchuldner - 1, mCount) = CType(mDRAkte.Schuldner(mSchuldnerNr), Adresse).Name1 & ", " & CType(mDRAkte.Schuldner(mSchuldnerNr), Adresse).PLZOrt
      ' The balance is stored as formatted text; Compare turns it back into a number with WSVal.
      mTreffer(eGridSpalten.spSaldoHeute - 1, mCount) = WSStr(mDRAkte.GesamtForderung, Curr_Digits, True, False)
      mTreffer(eGridSpalten.spSchuldnerNr - 1, mCount) = CStr(mSchuldnerNr)
      mCount += 1                                                                    'beachte: im Feld Treffer /count/
     End If
    End If
   Next mJ

   If mCancel Then Exit For
  Next I


  ' Turns the count into the last index so Quicksort(0, mCount) and UBound match, e.g. 3 hits give
  ' mCount 2 and rows 0..2. With no hits mCount is -1 and the table is erased, which AssReady
  ' checks.
  If mCount > 0 Then
   mCount -= 1
   ReDim Preserve mTreffer(8, mCount)
  Else
   mCount = -1
   WSErase(mTreffer)
  End If

  mInfo?.Dispose()
  mInfo = Nothing
  ChangeMouse(False)
 End Sub
 ''' <summary>
 ''' Only sets the flag; DoTheLoop stops at its next check after the current file.
 ''' </summary>
 Private Sub mInfo_Abbruch() Handles mInfo.Abbruch
  mCancel = True
 End Sub

 ''' <summary>
 ''' Opens the list form titled by list type and range. Each list type stores its layout under its
 ''' own registry name, and Edit is disabled for completed plans.
 ''' </summary>
 Private Sub InitGrid()
  Dim Titel As String = String.Empty
  Dim Zusatz As String

  Select Case mSearchType
   Case eListTyp.tgpAlleTGP
    Titel = "neu angelegter "
   Case eListTyp.tgpErledigteTGP
    Titel = "erledigter "
   Case eListTyp.tgpOffeneTGP
    Titel = "offener "
  End Select

  Zusatz = " (Zeitraum: " & DateTo8(Kalenderday(mVon)) & " - " & DateTo8(Kalenderday(mBis)) & ")"
  mListe = New frmList(Me, FORMATSTRING, "Liste " & Titel & "Tilgungspläne" & Zusatz, True, True, True)

  With mListe
   ' Header clicks raise SortExtern, so the order always comes from mTreffer and this class.
   .SortedExtern = True
   .RegistryName = "frmListeTGP" & CStr(mSearchType)
   .GridLines = True
   .FullRowSelect = True
   .ButtonsRight = True
   .ChangeButton(eButtons.btnVorschau, StandardText(StringIDs.Preview), "Zeigt eine Seitenansicht des Ausdrucks")
   .AddCommand(eButtons.btnDrucken, StandardText(StringIDs.[Print]), "Ausdrucken der Liste auf " & mDevName, False, True, Nothing, Nothing, 0, False)
   .AddCommand(eButtons.btnBearbeiten, StandardText(StringIDs.Edit), "Diesen Tilgungsplan bearbeiten", False, True, Nothing, Nothing, 0, False)
   If mSearchType = eListTyp.tgpErledigteTGP Then .ButtonEnabled(eButtons.btnBearbeiten) = False
   .AddCommand(eButtons.btnRegister, "&Register", "Öffnen dieser Akte im Dienstregister", False, True, Nothing, Nothing, 0, False)
   .AddCommand(eButtons.btnLoeschen, StandardText(StringIDs.[Delete]), "Diesen Tilgungsplan löschen", False, True, Nothing, Nothing, 0, False)
   .AddCommand(eButtons.btnNeueListe, "Neue L&iste", "Eine neue Liste der Tilgungspläne erstellen", False, True, Nothing, Nothing, 0, False)
   .HinweisText = "Klicken Sie auf die Spaltenbezeichnung um die Sortierung zu ändern"
   .Go(GoParams)
  End With

  UpdateInfo()
 End Sub

 ''' <summary>
 ''' A negative Row means the list's current row; the record's first field, the DR number, is used
 ''' to load the case file.
 ''' </summary>
 Private Sub DeleteTGP(Row As Integer)
  Dim mRow() As String
  If Row < 0 Then Row = mListe.Row(Nothing)
  mRow = mListe.GibDatensatz(Row)
  If IsBound(mRow) Then
   Dim myDRAkte As DRAkte = Register.Akte(eSperren.DR2, mRow(0), False, Nothing, False)
  End If
 End Sub

 Private Sub FillData()
  Dim I As Integer, J As Integer, Max As Integer, LoopStart As Integer, LoopEnd As Integer, LoopStep As Integer
  Dim arrTemp() As String

  ChangeMouse(True)

  ' mTreffer is always sorted ascending; descending order is produced by walking the rows
  ' backwards, e.g. rows 0..4 are added as 4,3,2,1,0.
  If IsBound(mTreffer) Then
   '--------------------------------------------------------
   'Umgkehrte Sortierreihenfolge verwirklichen, da RTMGrid
   'immer über die letzte Spalte in alphabetischer
   'Reihefolge sortiert
   '--------------------------------------------------------
   If mSortOrder = eSortOrder.sAbwaerts Then
    LoopStart = UBound(mTreffer, 2)
    LoopEnd = 0
    LoopStep = -1
   Else
    LoopStart = 0
    LoopEnd = UBound(mTreffer, 2)
    LoopStep = 1
   End If

   '-----------------------------------------------------------------
   ' Hinzufügen der Einträge aus Treffer nach der Sortierung
   '-----------------------------------------------------------------
   Max = UBound(mTreffer, 1)
   ' One buffer is reused for every row, filled column by column from mTreffer.
   ReDim arrTemp(Max)

   With mListe
    .Clear(True)

    For I = LoopStart To LoopEnd Step LoopStep
     For J = 0 To Max
      arrTemp(J) = mTreffer(J, I)
     Next J
     .EintragHinzufuegen(arrTemp, 0)
    Next I
   End With
  End If
  ChangeMouse(False)
 End Sub

 Private Sub PrintHeader(ByRef Zeile As Double, Seite As Integer)
  Dim Txt As String, SortOrder As String

  If mDrucker IsNot Nothing Then
   With mDrucker
    If mSortOrder = eSortOrder.sAbwaerts Then
     SortOrder = "abwärts"
    Else
     SortOrder = "aufwärts"
    End If

    Txt = mListe.Text & " vom " & DateTo8(GVDatum)
    Zeile = 15

    .mm(Zeile, 15, Txt, 12, eWSDruckKonstantenVB6.wsFett)
    Zeile += 6
    ' Separator lines start 4 above the column heads.
    mStartZeile = Zeile - 4

    .mm(Zeile, LR, "DR-Nr.", 8, eWSDruckKonstantenVB6.wsLinksbuendig)
    .mm(Zeile, S2, "Datum", 8, eWSDruckKonstantenVB6.wsLinksbuendig)
    .mm(Zeile, S3, "Zeitraum", 8, eWSDruckKonstantenVB6.wsLinksbuendig)
    .mm(Zeile, S4, "Raten", 8, eWSDruckKonstantenVB6.wsLinksbuendig)
    .mm(Zeile, S5, "Parteien", 8, eWSDruckKonstantenVB6.wsLinksbuendig)
    .mm(Zeile, RR, "Saldo " & CurrName, 8, eWSDruckKonstantenVB6.wsRechtsbuendig)
    Zeile += 1

    .LinieMM(Zeile, 15, Zeile, 195, False, DashStyle.Solid, 30)
    CopyRightDruck(mDrucker, False, 285, Nothing, False, 13)
    Zeile += 4
    .mm(286, RR, "Seite " & CStr(Seite) & " von " & CStr(AnzahlSeiten), 8, eWSDruckKonstantenVB6.wsRechtsbuendig)
   End With

  End If
 End Sub
 ''' <summary>
 ''' Draws the vertical column separators from mStartZeile down to Zeile, one unit left of each
 ''' column position S2..S6.
 ''' </summary>
 Private Sub PrintSLines(Zeile As Double)
  If mDrucker IsNot Nothing Then
   With mDrucker
    .LinieMM(mStartZeile, S2 - 1, Zeile, S2 - 1, False, DashStyle.Solid, 10)
    .LinieMM(mStartZeile, S3 - 1, Zeile, S3 - 1, False, DashStyle.Solid, 10)
    .LinieMM(mStartZeile, S4 - 1, Zeile, S4 - 1, False, DashStyle.Solid, 10)
    .LinieMM(mStartZeile, S5 - 1, Zeile, S5 - 1, False, DashStyle.Solid, 10)
    .LinieMM(mStartZeile, S6 - 1, Zeile, S6 - 1, False, DashStyle.Solid, 10)
   End With
  End If
 End Sub

 ''' <summary>
 ''' Prints the rows in the order the list shows them. Page count rounds up: 70 rows give 2 pages,
 ''' 71 give 3. Each row takes two printed lines plus a separator, advancing Zeile by 7, so 35 rows
 ''' starting at 26 end near 271, above the footer at 285.
 ''' </summary>
 Private Sub DruckListe()
  Dim TextZeile As String(), I As Integer, NewPage As Boolean, MaxZeilen As Integer, Zeile As Double, Seite As Integer

  MaxZeilen = mListe.GridRows
  If MaxZeilen Mod clsListeTGP.MAXZEILEN = 0 Then
   AnzahlSeiten = MaxZeilen \ clsListeTGP.MAXZEILEN
  Else
   AnzahlSeiten = MaxZeilen \ clsListeTGP.MAXZEILEN + 1
  End If

  mDrucker = New Druck(mListe, FRMCAPTION, mAnzahlDrucke, mPreview, mDevName, mSchacht, If(mDuplex, Printing.Duplex.Vertical, Printing.Duplex.Simplex))

  With mDrucker
   '------ Kopfzeilen --------------
   Seite = 1
   PrintHeader(Zeile, Seite)

   ' Fields are read from the list record: 0 DR number, 1 date, 2 period, 3 rate count, 4 rhythm,
   ' 5 creditor, 6 debtor, 7 balance.
   For I = 1 To MaxZeilen
    TextZeile = mListe.GibDatensatz(I - 1)
    .mm(Zeile, LR, SchoenDR(TextZeile(0)), 8, eWSDruckKonstantenVB6.wsLinksbuendig)
    .mm(Zeile, S2, DateTo8(TextZeile(1)), 8, eWSDruckKonstantenVB6.wsLinksbuendig)
    .mm(Zeile, S3, TextZeile(2), 8, eWSDruckKonstantenVB6.wsLinksbuendig)
    .mm(Zeile + 3, S4 - 17, "(" & TextZeile(4) & ")", 8, CType(256, eWSDruckKonstantenVB6))
    .mm(Zeile, S5 - 2, TextZeile(3), 8, eWSDruckKonstantenVB6.wsRechtsbuendig)
    .mmExt(Zeile, S5, "GL.: " & TextZeile(5), 8, eWSDruckKonstantenVB6.wsLinksbuendig, 0, 81)
    .mmExt(Zeile + 3, S5, "Sch.: " & TextZeile(6), 8, eWSDruckKonstantenVB6.wsLinksbuendig, 0, 81)
    .mm(Zeile, RR, TextZeile(7), 8, eWSDruckKonstantenVB6.wsRechtsbuendig)

    ' Breaks after every 35th row, but not after the last row, so no empty page follows.
    If I Mod clsListeTGP.MAXZEILEN = 0 AndAlso I < MaxZeilen Then
     PrintSLines(Zeile)                                                             'Seitenabschluss
     .AddPage()                                                                     '-- Neue Seite --
     Seite += 1
     NewPage = True
     PrintHeader(Zeile, Seite)
    End If

    Zeile += 4
    .LinieMM(Zeile, LR, Zeile, RR, False, CType(-1, DashStyle), 10)
    Zeile += 3
    NewPage = False
   Next I

   ' Moves back up to close the table with a thicker rule, where the column lines also end.
   Zeile -= 2
   .LinieMM(Zeile, LR, Zeile, RR, False, DashStyle.Solid, 30)
   PrintSLines(Zeile)

   ' mPreview, set by the command handler, decides between preview and printing.
   .Print(mPreview, -1)
  End With

  mDrucker = Nothing
 End Sub

 ''' <summary>
 ''' Quicksort callback that compares two mTreffer rows by mSortColumn and maps the difference to
 ''' -1, 0 or 1. Numeric columns compare by value, so rate counts "12" and "3" give 9 and sign 1,
 ''' while a text comparison would put "12" first.
 ''' </summary>
 Public Function Compare(Vergleich As Integer, Pivot As Integer, PivotNeu As eCompareMethod, ByRef Zusatz As Object) As eCompareResults Implements iSortHelper.Compare
  Dim iTemp As Integer, D1 As String, D2 As String, Result As eCompareResults

  iTemp = mSortColumn - 1
  Select Case mSortColumn
   Case eGridSpalten.spDRNr : Result = Math.Sign(OrdNummer(mTreffer(iTemp, Vergleich)) - OrdNummer(mTreffer(iTemp, Pivot)))
   Case eGridSpalten.spDatum : Result = Math.Sign(JulianDay(mTreffer(iTemp, Vergleich)) - JulianDay(mTreffer(iTemp, Pivot)))
   Case eGridSpalten.spZeitraum
    D1 = Left$(mTreffer(iTemp, Vergleich), 10)
    D2 = Left$(mTreffer(iTemp, Pivot), 10)
    Result = Math.Sign(JulianDay(D1) - JulianDay(D2))
   Case eGridSpalten.spAnzahl : Result = Math.Sign(IntVal(mTreffer(iTemp, Vergleich)) - IntVal(mTreffer(iTemp, Pivot)))
   ' The rhythm, creditor and debtor columns compare as binary text, so upper and lower case
   ' differ.
   Case eGridSpalten.spRhythmus To eGridSpalten.spSchuldner : Result = StrComp(mTreffer(iTemp, Vergleich), mTreffer(iTemp, Pivot), CompareMethod.Binary)
   Case eGridSpalten.spSaldoHeute : Result = Math.Sign(WSVal(mTreffer(iTemp, Vergleich)) - WSVal(mTreffer(iTemp, Pivot)))
  End Select
  Return Result
 End Function


 ''' <summary>
 ''' The search term is accepted and ignored.
 ''' </summary>
 Public WriteOnly Property Suchbegriff As Object Implements iSortHelper.Suchbegriff
  Set(value As Object)
  End Set
 End Property

 ''' <summary>
 ''' Swaps all columns of the two rows, so each plan stays together.
 ''' </summary>
 Public Sub Swap(v1 As Integer, v2 As Integer, ByRef Zusatz As Object) Implements iSortHelper.Swap
  For ct As Integer = 0 To UBound(mTreffer, 1)
   clsRtm.Swap(mTreffer(ct, v1), mTreffer(ct, v2))
  Next
 End Sub

 ''' <summary>
 ''' Saves the sort column and order, which AssReady reads back for the next list, then releases the
 ''' progress dialog and the list.
 ''' </summary>
 Private Sub clsListeTGP_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Me.DisposeWS
  RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SortOrder", CInt(mSortOrder))
  RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SortColumn", mSortColumn)

  mInfo?.Dispose()
  mInfo = Nothing

  mListe?.Dispose()
  mListe = Nothing

  mDrucker = Nothing
 End Sub

 ''' <summary>
 ''' Defines the eight wizard controls and fills them from the current fields. The month combos get
 ''' the twelve localized month names joined by "|".
 ''' </summary>
 Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
  Dim Monate As String = String.Empty

  If Len(Monate) = 0 Then
   For I As Integer = 1 To 12
    Monate &= MonthName(I, False) & "|"
   Next
   Monate = Left$(Monate, Len(Monate) - 1)
  End If

  With Assi
   .Symbol = GoParams.Icon
   Titel = "Treffen Sie Ihre Auswahl"
   .Elemente = eAssi.apgStart + 7

   '--- Druckerposition abfragen
   .CreateWSPrinter(eAssi.ctPrinter, mDevName, mSchacht, mAnzahlDrucke, True, mDuplex, False, False, "Wählen Sie einen Drucker aus", Nothing, mSplitterDistance).UseHeight = 4

   With .Data(eAssi.ctAnzahlJahre)
    .Hilfe = "Am Anfang des Jahres sollten immer mindestens 2 Jahrgänge ausgewertet werden!"
    .TypeOfControl = assControlType.eEditField
    .Caption = "Anzahl &Jahrgänge"
    .Typ = eEditfieldTypen.typZIFFERN
    ' One digit allows 1 to 9 years; AssValidate rejects anything below 1.
    .MaxLength = 1
    .ShowUpDown = True
    .Result = CStr(mAnzahlJahre)
   End With

   With .Data(eAssi.ctSearchType)
    .TypeOfControl = assControlType.eOptionButton
    .Caption = "Liste der &offenen Tilgungspläne@Tilgungspläne, welche eine Rate im gewählten Zeitraum haben." &
               "|Liste der e&rledigten Tilgungspläne@Tilgungspläne, welche im gewählten Zeitraum erledigt werden." &
               "|Liste der neu angelegten &Tilgungspläne@Tilgungspläne, welche im gewählten Zeitraum neu angelegt wurden."
    .Result = CStr(mSearchType)
   End With

   '--- Indexgeschütztes Listenfeld verwenden! ---
   With .Data(eAssi.ctVonMonat)
    .FirstControl = True
    .UseWidth = 200
    .Caption = "&Von"
    .TypeOfControl = assControlType.eComboBox
    .Data = Monate
    .Result = CStr(mVonMonat)
   End With

   With .Data(eAssi.ctVonJahr)
    ' Puts the year field next to the month combo on the same line, without its own caption.
    .SameLine = True
    .TypeOfControl = assControlType.eEditField
    .Typ = eEditfieldTypen.typZIFFERN
    .MaxLength = 4
    .Caption = Nothing
    .TitleWidth = 0
    .Result = CStr(mVonJahr)
   End With

   With .Data(eAssi.ctBisMonat)
    .UseWidth = 200
    .Caption = "&Bis"
    .TypeOfControl = assControlType.eComboBox
    .Data = Monate
    .Result = CStr(mBisMonat)
   End With

   With .Data(eAssi.ctBisJahr)
    .SameLine = True
    .TypeOfControl = assControlType.eEditField
    .Typ = eEditfieldTypen.typZIFFERN
    .MaxLength = 4
    .Caption = Nothing
    .TitleWidth = 0
    .Result = CStr(mBisJahr)
   End With

   With .Data(eAssi.ctSchuldnerName)
    .Hilfe = vbCr & "Soll ein bestimmter Schuldnername enthalten sein?"
    .TypeOfControl = assControlType.eEditField
    .Typ = eEditfieldTypen.typALLES
    .Caption = "S&chuldnername"
    .UseWidth = -1
    .MaxLength = 30
    .Result = mSchuldnerName
   End With
  End With
 End Sub

 ''' <summary>
 ''' Copies the wizard results into the fields; only the splitter position is saved here, the filter
 ''' values are saved in AssReady.
 ''' </summary>
 Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
  With Assi
   With .Data(eAssi.ctPrinter)
    mDevName = .Druckername
    mSchacht = .Schacht
    mDuplex = .Duplex
    mAnzahlDrucke = .AnzahlDrucke
    mSplitterDistance = .SplitterDistance
   End With
   RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance", mSplitterDistance)

   mAnzahlJahre = IntVal(.Data(eAssi.ctAnzahlJahre).Result)
   ' The option result is the numeric text of the choice, converted straight to the list type.
   mSearchType = CType(.Data(eAssi.ctSearchType).Result, eListTyp)
   mVonMonat = IntVal(.Data(eAssi.ctVonMonat).Result)
   mVonJahr = IntVal(.Data(eAssi.ctVonJahr).Result)
   mBisMonat = IntVal(.Data(eAssi.ctBisMonat).Result)
   mBisJahr = IntVal(.Data(eAssi.ctBisJahr).Result)
   mSchuldnerName = .Data(eAssi.ctSchuldnerName).Result
  End With
 End Sub

 ''' <summary>
 ''' Saves the filter, runs the scan, then either shows the sorted list or reports that nothing
 ''' matched and sends the wizard back to its start page.
 ''' </summary>
 Private Sub Assi_AssReady() Handles Assi.AssReady
  RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SearchType", CStr(mSearchType))
  RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "VonMonat", CStr(mVonMonat))
  RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "VonJahr", CStr(mVonJahr))
  RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "BisMonat", CStr(mBisMonat))
  RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "BisJahr", CStr(mBisJahr))
  RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SchuldnerName", mSchuldnerName)
  RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlJahre", CStr(mAnzahlJahre))

  DoTheLoop()
  If mCount >= 0 Then
   Assi.RestartPage = 0
   ' The sort settings come from the registry, falling back to the DR number column when none is
   ' stored.
   mSortColumn = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SortColumn"))
   mSortOrder = CType(IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SortOrder")), eSortOrder)
   If mSortColumn = 0 Then mSortColumn = eGridSpalten.spDRNr
   InitGrid()
   ' Sorts rows 0..mCount in place through this class's Compare and Swap before FillData shows
   ' them.
   Quicksort(0, mCount, Me, Nothing)
   FillData()
  Else
   WSMsgBox("Es wurden keine den Kriterien entsprechenden Tilgungspläne gefunden.", FRMCAPTION,
            WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
   Assi.RestartPage = eAssi.apgStart
  End If
 End Sub

 ''' <summary>
 ''' Checks the year count and both years, then builds the range as day, month and year text. From
 ''' is the first of the from-month; To is the last day of the to-month, e.g. month 4 gives "30"
 ''' &amp; "04" &amp; year. Cancel is set when To lies before From.
 ''' </summary>
 Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
  With Assi
   If IntVal(.Data(eAssi.ctAnzahlJahre).Result) < 1 Then
    Cancel = True
    Msg = "Sie müssen die Anzahl der auszuwertenden Jahrgänge angeben"
    ErrObjNr = eAssi.ctAnzahlJahre

   ElseIf IntVal(.Data(eAssi.ctVonJahr).Result) <= 0 Then
    Cancel = True
    Msg = "Sie müssen ein gültiges Von-Jahr angeben"
    ErrObjNr = eAssi.ctVonJahr

   ElseIf IntVal(.Data(eAssi.ctBisJahr).Result) <= 0 Then
    Cancel = True
    Msg = "Sie müssen ein gültiges Bis-Jahr angeben"
    ErrObjNr = eAssi.ctBisJahr

   Else
    mVon = JulianDay("01" & Right$(CStr(GRENZE + IntVal(.Data(eAssi.ctVonMonat).Result)), 2) & .Data(eAssi.ctVonJahr).Result)
    ' DaysInMonth handles leap years, so February can end on day 29.
    mBis = JulianDay(CStr(DaysInMonth(IntVal(.Data(eAssi.ctBisMonat).Result), IntVal(.Data(eAssi.ctBisJahr).Result))) &
                      (Right$(CStr(GRENZE + IntVal(.Data(eAssi.ctBisMonat).Result)), 2)) & .Data(eAssi.ctBisJahr).Result)

    If mBis < mVon Then
     Cancel = True
     Msg = "Sie müssen einen gültigen Datumsbereich angeben (Von-Datum ist größer als das Bis-Datum)."
     ErrObjNr = eAssi.ctVonMonat
    End If
   End If
  End With
 End Sub

 Private DisableCommands As Boolean
 ''' <summary>
 ''' Handles the list commands; preview and print share DruckListe and differ only in mPreview.
 ''' </summary>
 Private Sub mListe_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles mListe.CommandClick
  If DisableCommands = False Then
   Select Case e.ID
    Case eButtons.btnVorschau, eButtons.btnDrucken
     ' True only for preview, false for printing.
     mPreview = e.ID = eButtons.btnVorschau
     DruckListe()

    Case eButtons.btnBearbeiten
     CallProgID(92415, "/Object:Akte")

    Case eButtons.btnLoeschen
     DeleteTGP(mListe.Row(Nothing))

    Case eButtons.btnRegister
     If mListe.Row(Nothing) >= 0 Then
      ' The register is opened only when the number's leading DrNummerLength characters give a
      ' positive value.
      Dim DRNr As String = MachDRNr6st(mListe.CellText(mListe.Row(Nothing), 1), False)
      If IntVal(Left$(DRNr, DrNummerLength)) > 0 Then CallProgID(91221, "/Seite:Ford /DRNr:" & DRNr)
     End If

    Case eButtons.btnSuchen
     mListe.Suchen(True, Nothing)

    Case eButtons.btnNeueListe
     CallProgID(92416)
   End Select
   DisableCommands = False

  End If
 End Sub

 ''' <summary>
 ''' Clicking the current sort column only flips the direction, because FillData reverses the
 ''' already sorted rows. A new column sorts mTreffer again and keeps the current direction.
 ''' </summary>
 Private Sub mListe_SortExtern(Column As Integer) Handles mListe.SortExtern
  If mSortColumn = Column Then
   If mSortOrder = eSortOrder.sAbwaerts Then
    mSortOrder = eSortOrder.sAufwaerts
   Else
    mSortOrder = eSortOrder.sAbwaerts
   End If
  Else
   mSortColumn = Column
   Quicksort(0, mCount, Me, Nothing)
  End If
  FillData()
  UpdateInfo()
 End Sub

 ''' <summary>
 ''' Shows the direction and the header text of the sort column in the list's info line.
 ''' </summary>
 Private Sub UpdateInfo()
  If mListe IsNot Nothing Then
   Dim Txt As String
   If mSortOrder = eSortOrder.sAbwaerts Then Txt = "Abwärts" Else Txt = "Aufwärts"
   With mListe
    .Info = Txt & " sortiert nach """ & .ColumnText(mSortColumn) & """"
   End With
  End If
 End Sub

 ''' <summary>
 ''' Closes the wizard and drops the reference when it ends.
 ''' </summary>
 Private Sub Assi_AssTerminate() Handles Assi.AssTerminate
  Assi.Schliessen()
  Assi = Nothing
 End Sub

End Class
