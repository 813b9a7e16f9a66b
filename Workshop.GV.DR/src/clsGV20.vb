' Drives a two-page wizard that collects print settings and a reporting period, has
' clsBerechneBereinigteAuftraege compute the adjusted order counts, and prints a cover sheet
' followed, when needed, by a list of the affected files. Go reads the call arguments and hands
' off to InitAssi, which loads printer settings from the registry and either prints at once
' (silent mode) or opens the wizard. Validating the first page calls PreparePrinting, which builds
' the computation and picks the print layout ID; the second page shows and edits the counts.
' AssReady saves the printer settings and calls Drucken.
Option Explicit On
Imports Microsoft.VisualBasic.Interaction
Imports WorkshopDaten = Workshop.GVDaten.Allgemein
Public Class clsGV20

   Inherits WSRtmNet.WSClass

   ''' <summary>
   ''' nPages is the step count given to the wizard; it equals the last page number, so it is not a
   ''' page of its own.
   ''' </summary>
   Private Enum ePages
      nPages = 2
      assPageEinstellungen = 1
      assPageFertigstellen = 2
   End Enum

   ''' <summary>
   ''' Numeric values match the REGISTER argument, which Go casts straight into this type, and the
   ''' option values 1 and 2 on the settings page.
   ''' </summary>
   Private Enum eDeckblatt
      edbDR1 = 1
      ebdDR2 = 2
   End Enum

   ''' <summary>
   ''' Field indices restart at 1 for each page: the ct entries up to ctDruckdatum belong to the
   ''' settings page (5 fields), and those from ctNeueintragungen on belong to the result page (12
   ''' fields). btnVorschau is 101 so the command ID cannot collide with either range.
   ''' </summary>
   Private Enum eFelder
      btnVorschau = 101

      ctDeckblattTyp = 1
      ctJahr
      ctQuartal
      ctPrinter
      ctDruckdatum

      ctNeueintragungen = 1
      ctSumme4a
      ctMehrfacherfassungen4a
      ctErgebnis4a
      ctTrennstrich4a4b
      ctSumme4b
      ctUebertrag
      ctAbgegebene
      ctMehrfacherfassungen
      ctProtest
      ctErgebnis
      ctZustellungen
   End Enum

   ''' <summary>
   ''' Registry key under HKEY_LOCAL_MACHINE where InitAssi reads and AssReady writes the printer,
   ''' tray, copy count and duplex settings.
   ''' </summary>
   Private ReadOnly REGKEY As String = WSRtmNet.clsCommon.PROG_ID & "\GV"
   Private Const FRMCAPTION = "%1 drucken"
   ''' <summary>
   ''' Layout IDs passed to WorkshopDaten.DruckeSeiten; SetProtokollID picks one from the federal
   ''' state, the register type and the Hessen flag.
   ''' </summary>
   Private Const GV20PRTID = 379
   Private Const DR1PRTID = 25
   Private Const DR2PRTID = 26
   Private Const DR2PRTIDHessen = 429

   Private mDeckblattTyp As eDeckblatt
   Private mJahr As Integer
   Private mQuartal As Integer
   ''' <summary>
   ''' Print date string, from WorkshopDaten.GVDatum by default; CreateVars passes it through
   ''' DateTo8 as DRUCKDATUM.
   ''' </summary>
   Private mDruckDatum As String
   Private mDevName As String
   Private mSchacht As Integer
   ''' <summary>
   ''' Number of copies, kept within 1..9 both when read from the registry and when validated.
   ''' </summary>
   Private mAnzahlDrucke As Integer
   Private mDuplex As Boolean
   Private mRegister As GVDaten.Enums.eSperren
   Private mPreview As Boolean
   Private mDrucker As WSRtmNet.Druck
   Private mHID As Integer
   ''' <summary>
   ''' Set once the user edits a count on the result page; CreateVars then adds CHANGED = "1" for
   ''' the layout.
   ''' </summary>
   Private mChanged As Boolean
   ''' <summary>
   ''' Layout ID for the cover sheet; Drucken also compares it with GV20PRTID to choose the job
   ''' name.
   ''' </summary>
   Private mProtokollID As Integer
   ''' <summary>
   ''' Taken from mBerechneAuftraege.DruckHessenAb2020 in SetProtokollID; it adds the 4a/4b fields
   ''' to the result page and the print variables, and drops the protest list and the deliveries
   ''' field.
   ''' </summary>
   Private mDruckHessen As Boolean
   ''' <summary>
   ''' Set from the SILENT argument; when true InitAssi prints without showing the wizard.
   ''' </summary>
   Private mSilent As Boolean

   ''' <summary>
   ''' Holds all counts and file-number lists; it is Nothing until PreparePrinting runs, so the
   ''' properties below and CreateVars need that call first.
   ''' </summary>
   Private mBerechneAuftraege As clsBerechneBereinigteAuftraege

   Private WithEvents Assi As WSRtmNet.frmWSAssistent


    Public Sub New()
      MyBase.New()

      FRMRELEASE = "1.02"
      FRMDATE = "03.01.2018"
      FRMERSTELLTVON = "Evvirex Tallenix"
   End Sub


   ''' <summary>
   ''' Each of REGISTER, SILENT and JAHR is optional; REGISTER also fixes the cover-sheet type, so
   ''' InitAssi keeps it instead of defaulting to DR-II. The result is OK whether or not printing
   ''' happens.
   ''' </summary>
   Public Overrides Function Go(GoParams As WSRtmNet.GoParams) As System.Windows.Forms.DialogResult

      MyBase.Go(GoParams)
      If Not GoParams Is Nothing Then
         With GoParams
            mHID = .ProgID.ID
            If Not .Args Is Nothing Then
               If .Args.ContainsKey("REGISTER") Then
                  Me.mRegister = CInt(.Args.Item("REGISTER"))
                  Me.mDeckblattTyp = CType(Me.mRegister, eDeckblatt)
               End If
               If .Args.ContainsKey("SILENT") Then
                  Me.mSilent = CBool(.Args.Item("SILENT"))
               End If
               If .Args.ContainsKey("JAHR") Then
                  ' A year given here survives InitAssi, which would otherwise replace mJahr with
                  ' the year taken from GVDatum.
                  mJahr = WSRtmNet.clsRtm.IntVal(.Args.Item("JAHR"))
               End If
            End If
         End With
      End If
      InitAssi()
      Return Windows.Forms.DialogResult.OK
   End Function

   ''' <summary>
   ''' These read-only counts pass straight through to mBerechneAuftraege and so work only after
   ''' PreparePrinting has run.
   ''' </summary>
   Public ReadOnly Property Neueintragungen As Integer
      Get
         Return mBerechneAuftraege.Neueintragungen
      End Get
   End Property

   Public ReadOnly Property Uebertragene As Integer
      Get
         Return mBerechneAuftraege.Uebertragene
      End Get
   End Property

   Public ReadOnly Property Abgegebene As Integer
      Get
         Return mBerechneAuftraege.Abgegebene
      End Get
   End Property

   Public ReadOnly Property Mehrfacherfassungen As Integer
      Get
         Return mBerechneAuftraege.Mehrfacherfassungen
      End Get
   End Property

   Public ReadOnly Property Protestauftraege As Integer
      Get
         Return mBerechneAuftraege.Protestauftraege
      End Get
   End Property

   Public ReadOnly Property Ergebnis As Integer
      Get
         Return mBerechneAuftraege.Ergebnis
      End Get
   End Property
   ''' <summary>
   ''' Builds a new named collection of text values in WorkshopDaten.CVars for the layout printed by
   ''' DruckeSeiten. Creating a fresh Collection on each call matters because Add with an existing
   ''' key raises an error, and Drucken can run more than once (preview, then print).
   ''' </summary>
   Private Sub CreateVars()

      WorkshopDaten.CVars = New Collection
      With WorkshopDaten.CVars
         .Add(WSRtmNet.clsCommon.DateTo8(Me.mDruckDatum), "DRUCKDATUM")
         ' A quarter above 4 means the whole year, so no QUARTAL entry is added in that case.
         If mQuartal <= 4 Then .Add(CStr(mQuartal), "QUARTAL")
         .Add(mJahr.ToString(), "JAHR")
         .Add(mJahr.ToString(), "Y")
         .Add(mBerechneAuftraege.Neueintragungen.ToString(), "NEUEINTRAGUNGEN")
         .Add(mBerechneAuftraege.LetzteImQuartal.ToString(), "LETZTEDRNR")
         ' Total to subtract: for example 3 handed over, 2 multiple entries and 5 carried over
         ' give ANZAHLABZIEHEN = 10.
         .Add((mBerechneAuftraege.Abgegebene + mBerechneAuftraege.Mehrfacherfassungen + mBerechneAuftraege.Uebertragene).ToString, "ANZAHLABZIEHEN")
         .Add(mBerechneAuftraege.Uebertragene.ToString(), "UEBERTRAG")
         .Add(mBerechneAuftraege.Abgegebene.ToString(), "ABGABEINNERHALB")
         .Add(mBerechneAuftraege.Mehrfacherfassungen.ToString(), "MEHRFACHERFASSUNGEN")
         .Add(mBerechneAuftraege.Ergebnis.ToString(), "ERGEBNIS")
         .Add(mBerechneAuftraege.Zustellungen.ToString(), "ANZAHLZUSTELLUNGEN")
         .Add(mBerechneAuftraege.Protestauftraege.ToString(), "PROTESTAUFTRAEGE")
         .Add(mBerechneAuftraege.Unerledigt.ToString(), "UNERLEDIGTE")
         ' The 4a/4b values exist only on the Hessen layout, so they are added only when
         ' mDruckHessen is set.
         If mDruckHessen Then
            .Add(mBerechneAuftraege.Summe4a.ToString(), "SUMME4A")
            .Add(mBerechneAuftraege.Summe4b.ToString(), "SUMME4B")
            .Add(mBerechneAuftraege.Mehrfacherfassungen4a.ToString(), "MEHRFACHERFASSUNGEN4A")
            .Add(mBerechneAuftraege.Ergebnis4a.ToString(), "ERGEBNIS4A")
         End If
         If mChanged Then .Add("1", "CHANGED")
      End With
   End Sub

   ''' <summary>
   ''' Settings come from the registry, with fallbacks: the default printer for the saved tray if no
   ''' printer is stored, and one copy if the stored count is outside 1..9.
   ''' </summary>
   Private Sub InitAssi()

      ' Without a valid REGISTER argument the type falls back to DR-II. The layout ID chosen here
      ' is a first value only, since PreparePrinting calls SetProtokollID, which sets it again.
      If mDeckblattTyp < eDeckblatt.edbDR1 OrElse mDeckblattTyp > eDeckblatt.ebdDR2 Then
         Select Case WorkshopDaten.Schalter.Bundesland
            Case WSRtmNet.Declarations.eBundeslaender.BRANDENBURG, WSRtmNet.Declarations.eBundeslaender.HESSEN
               Me.mProtokollID = GV20PRTID
               mDeckblattTyp = eDeckblatt.ebdDR2
            Case Else
               Me.mProtokollID = DR2PRTID
               mDeckblattTyp = eDeckblatt.ebdDR2
         End Select
         mDeckblattTyp = eDeckblatt.ebdDR2
      End If
      Me.mDevName = WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Drucker")
      Me.mSchacht = WSRtmNet.clsRtm.IntVal(WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Schacht"))
      Me.mAnzahlDrucke = WSRtmNet.clsRtm.IntVal(WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_LOCAL_MACHINE, REGKEY, "AnzahlDrucke"))
      Me.mDuplex = WSRtmNet.clsRtm.IntVal(WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Duplex")) <> 0
      Me.mDruckDatum = WorkshopDaten.GVDatum
      mChanged = False
      If Len(mDevName) = 0 Then mDevName = WSRtmNet.clsRtm.GetDefaultPrinter(mSchacht)
      If mAnzahlDrucke <= 0 OrElse mAnzahlDrucke > 9 Then mAnzahlDrucke = 1

      ' CToD writes into mQuartal and mJahr; the year is put back if the caller passed one through
      ' JAHR.
      Dim argJahr As Integer = mJahr
      WSRtmNet.clsCommon.CToD(WorkshopDaten.GVDatum, 0, mQuartal, mJahr)
      If argJahr > 0 Then mJahr = argJahr
      ' Turns the value CToD wrote into mQuartal, taken as a month, into a quarter: month 8 gives
      ' (8+2)\3 = 3, month 12 gives 4, month 1 gives 1.
      mQuartal = (mQuartal + 2) \ 3
      Dim cap As String = FRMCAPTION
      ' The caption's %1 slot becomes "GV 20" in Brandenburg and "Deckblatt" elsewhere; the
      ' caption also forms the wizard's registry name.
      If WorkshopDaten.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.BRANDENBURG Then
         WSRtmNet.clsRtm.InsertMsg(cap, 1, "GV 20")
      Else
         WSRtmNet.clsRtm.InsertMsg(cap, 1, "Deckblatt")
      End If
      ' Silent mode skips the wizard and builds the computation from the values found so far
      ' before printing.
      If mSilent Then
         PreparePrinting()
         Drucken(Nothing, WSRtmNet.WSStart.IstIde, False)
      Else
         Assi = New WSRtmNet.frmWSAssistent
         With Assi
            .RegistryName = "ass" & cap
            .AutoTitleWidth = True
            .FormCaption = cap
            .AnzahlSchritte = CInt(ePages.nPages)
            .Schritt(ePages.assPageEinstellungen) = "Einstellungen"
            .Schritt(ePages.assPageFertigstellen) = "Fertigstellen"
            .HelpContextID = mHID
            .AddCommand(CInt(eFelder.btnVorschau), WSRtmNet.clsRtm.StandardText(WSRtmNet.Declarations.StringIDs.Preview), "Seitenansicht des Dokuments")
            ' The wizard receives this object through GoParams, and its events are handled by the
            ' Assi_ handlers below.
            Dim goParams As WSRtmNet.GoParams = New WSRtmNet.GoParams(New WSRtmNet.ProgItem(CInt(mHID)), Nothing, Nothing, Me)
            .Go(goParams)
         End With
      End If
   End Sub

   ''' <summary>
   ''' Prints the cover sheet with the chosen layout, then, if any file list has entries, a second
   ''' document listing those files. Preview is governed by mPreview, which AssCommand sets around
   ''' its call; in preview the Druck object is not disposed, so the preview can stay open.
   ''' </summary>
   Public Overrides Sub Drucken(OwnerObject As System.Windows.Forms.IWin32Window, Preview As Boolean, NoGUI As Boolean)

      Dim fltY As Double
      Dim tmp As String
      Dim cDrNr As String
      Dim DrArt As String
      Dim lngVal As Integer
      Dim fDuplex As Integer

      ' fDuplex is the attribute flag DruckeSeiten expects and stays 0 for single-sided printing;
      ' the Druck object gets its own Duplex setting below.
      If Me.mDuplex Then
         fDuplex = WSRtmNet.Druck.eDruckAttribute.DuplexVertikal
      End If
      ' CreateVars must run first because the layout reads its values from CVars.
      CreateVars()

      If mProtokollID = GV20PRTID Then
         DrArt = "GV 20"
      Else
         If mDeckblattTyp = eDeckblatt.ebdDR2 Then
            DrArt = "Deckblatt DR-II"
         Else
            DrArt = "Deckblatt DR-I"
         End If
      End If
      mDrucker = New WSRtmNet.Druck(OwnerObject, DrArt, Me.mAnzahlDrucke, Me.mPreview, Me.mDevName, Me.mSchacht)
      With mDrucker
         .Duplex = If(mDuplex, System.Drawing.Printing.Duplex.Vertical, System.Drawing.Printing.Duplex.Simplex)
         .JobName() = DrArt
         .ApplicationName = WSRtmNet.WSStart.App.Title
      End With
      WorkshopDaten.DruckeSeiten(mProtokollID, mPreview, mDrucker, Nothing, , , , , fDuplex, , , , mAnzahlDrucke, , , , , , , , , , , DrArt)
      mDrucker.Print()
      If Not mPreview Then mDrucker.Dispose()
      ' The list is printed only when at least one group would have entries; for example
      ' Uebertragene = 2 and all others 0 give lngVal = 2, so the list is printed.
      With mBerechneAuftraege
         lngVal = .Uebertragene + .Abgegebene + .Mehrfacherfassungen + .Mehrfacherfassungen4a + .Protestauftraege
      End With
      If lngVal > 0 Then
         DrArt = "Liste der Akten"
         mDrucker = New WSRtmNet.Druck(OwnerObject, DrArt, Me.mAnzahlDrucke, Me.mPreview, Me.mDevName, Me.mSchacht)
         With mDrucker
            .Duplex = If(mDuplex, System.Drawing.Printing.Duplex.Vertical, System.Drawing.Printing.Duplex.Simplex)
            .JobName() = DrArt
            ' The list is also copied to PDF in a folder under the app data directory, named with
            ' the last two characters of GVDatum (its last four are used as the year in
            ' AssValidate).
            .Copytype = WSRtmNet.Druck.eCopyTypes.CopyToPDF
            .DocPath = WSRtmNet.clsRtm.MakePath(WSRtmNet.WSStart.App_DataDir, "Dok", Right(GVDaten.Allgemein.GVDatum, 2), "Register")
            ' fltY is the vertical position in millimetres: title at 20, underline at 21, then
            ' each group adds 5 for its bold heading and 4 for its file numbers, which wrap in a
            ' 170 mm width starting at x 20.
            fltY = 20 : .mm(fltY, 20, "Liste der Akten", 14, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
            .mm(fltY, 190, Workshop.GVDaten.Allgemein.Anwender.DienstKurz & " " & Workshop.GVDaten.Allgemein.Anwender.Name, 12, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            fltY += 1 : .LinieMM(fltY, 20, fltY, 190, 10)
            If mBerechneAuftraege.Uebertragene > 0 Then
               fltY += 5
               .mm(fltY, 20, "Übertragene Akten (" & mBerechneAuftraege.Uebertragene & "):", 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
               tmp = Join(mBerechneAuftraege(clsBerechneBereinigteAuftraege.eArrays.Uebertrag), ", ")
               fltY += 4 : .SetzTextMM(tmp, fltY, 20, 170, 10, Nothing, 3.5)
            End If
            If mBerechneAuftraege.Abgegebene > 0 Then
               fltY += 5
               .mm(fltY, 20, "Abgegebene Akten (" & mBerechneAuftraege.Abgegebene & "):", 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
               tmp = Join(mBerechneAuftraege(clsBerechneBereinigteAuftraege.eArrays.Abgegebene), ", ")
               fltY += 4 : .SetzTextMM(tmp, fltY, 20, 170, 10, Nothing, 3.5)
            End If
            If mBerechneAuftraege.Mehrfacherfassungen4a > 0 Then
               fltY += 5
               .mm(fltY, 20, "Mehrfach erfasste Akten - 4a (" & mBerechneAuftraege.Mehrfacherfassungen4a & "):", 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
               tmp = Join(mBerechneAuftraege(clsBerechneBereinigteAuftraege.eArrays.Mehrfacherfassungen4a), ", ")
               fltY += 4 : .SetzTextMM(tmp, fltY, 20, 170, 10, Nothing, 3.5)
            End If
            If mBerechneAuftraege.Mehrfacherfassungen > 0 Then
               fltY += 5
               ' The %1 slot adds " - 4b " on the Hessen layout, to tell this group apart from the
               ' 4a group above it.
               cDrNr = "Mehrfach erfasste Akten %1("
               If mDruckHessen Then
                  WSRtmNet.clsRtm.InsertMsg(cDrNr, 1, " - 4b ")
               Else
                  WSRtmNet.clsRtm.InsertMsg(cDrNr, 1, "")
               End If
               .mm(fltY, 20, cDrNr & mBerechneAuftraege.Mehrfacherfassungen & "):", 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
               tmp = Join(mBerechneAuftraege(clsBerechneBereinigteAuftraege.eArrays.Mehrfacherfassungen), ", ")
               fltY += 4 : .SetzTextMM(tmp, fltY, 20, 170, 10, Nothing, 3.5)
            End If
            ' Protest orders are listed only outside the Hessen layout, matching CreateVars and
            ' the result page.
            If Not mDruckHessen Then
               If mBerechneAuftraege.Protestauftraege > 0 Then
                  fltY += 5
                  .mm(fltY, 20, "Akten als Protestauftrag (" & mBerechneAuftraege.Protestauftraege & "):", 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
                  tmp = Join(mBerechneAuftraege(clsBerechneBereinigteAuftraege.eArrays.Protest), ", ")
                  fltY += 4 : .SetzTextMM(tmp, fltY, 20, 170, 10, Nothing, 3.5)
               End If
            End If
            GVDaten.Allgemein.CopyRightDruck(mDrucker, False, 270, Nothing, False, 13)
            .Print()
         End With
         If Not mPreview Then
            mDrucker.Dispose() : mDrucker = Nothing
         End If
      End If
   End Sub

   ''' <summary>
   ''' Drops the reference to the print object when the base class is disposed.
   ''' </summary>
   Private Sub clsGV20_DisposeWS() Handles MyBase.DisposeWS
      mDrucker = Nothing
   End Sub
   ''' <summary>
   ''' Each edit recomputes and refreshes the two locked result fields. Fields not handled below,
   ''' such as the protest cases, still lead to the recomputation, but their value
   ''' reaches mBerechneAuftraege only in AssSaveResults.
   ''' </summary>
   Private Sub Assi_AssChange(ByVal Page As Integer, ByVal Index As Integer) Handles Assi.AssChange

      With Assi
         Select Case Page
            Case ePages.assPageEinstellungen

            Case ePages.assPageFertigstellen
               Select Case Index
                  Case eFelder.ctUebertrag
                     mChanged = True
                     ' Empty or non-numeric input goes through IntVal.
                     mBerechneAuftraege.Uebertragene = WSRtmNet.clsRtm.IntVal(.Text(Index))
                  Case eFelder.ctMehrfacherfassungen4a
                     mChanged = True
                     mBerechneAuftraege.Mehrfacherfassungen4a = WSRtmNet.clsRtm.IntVal(.Text(Index))

                  Case eFelder.ctMehrfacherfassungen
                     mChanged = True
                     mBerechneAuftraege.Mehrfacherfassungen = WSRtmNet.clsRtm.IntVal(.Text(Index))
                  Case eFelder.ctAbgegebene
                     mChanged = True
                     mBerechneAuftraege.Abgegebene = WSRtmNet.clsRtm.IntVal(.Text(Index))
               End Select
               mBerechneAuftraege.BerechneNeu()
               .Text(eFelder.ctErgebnis4a) = CStr(mBerechneAuftraege.Ergebnis4a)
               .Text(eFelder.ctErgebnis) = CStr(mBerechneAuftraege.Ergebnis)
         End Select
      End With
   End Sub

   ''' <summary>
   ''' The preview button exists only on the last page. mPreview is true only for the duration of
   ''' this call, so a later AssReady prints for real.
   ''' </summary>
   Private Sub Assi_AssCommand(ByVal Page As Integer, ByVal ID As Integer) Handles Assi.AssCommand

      With Assi
         Select Case Page
            Case ePages.assPageFertigstellen
               Select Case ID
                  Case eFelder.btnVorschau
                     Me.mPreview = True
                     Drucken(Me.Assi, Me.mPreview, False)
                     Me.mPreview = False
               End Select
         End Select
      End With
   End Sub

   ''' <summary>
   ''' Builds the controls of each page; the preview button is enabled only on the result page.
   ''' </summary>
   Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage

      Dim tmpPrefix As String
      Dim tmpTitleWidth As Integer
      Dim tmpYear As Integer
      With Assi
         .ButtonEnabled(CInt(eFelder.btnVorschau)) = (Page = ePages.assPageFertigstellen)
         If Workshop.GVDaten.Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.BRANDENBURG Then
            .MainTitle = "GV 20" & vbCr & "drucken"
         Else
            .MainTitle = "Deckblatt" & vbCr & "drucken"
         End If
         Select Case Page
            Case ePages.assPageEinstellungen
               Dim optVal As Integer
               Dim tmpData As WSRtmNet.AssDataExt
               Dim optText As String
               Dim Caption As String
               Titel = "Treffen Sie Ihre Einstellungen"

               ' Elemente is the number of fields on the page, which is the last index of the
               ' page's range (5 here, 12 on the result page).
               .Elemente = CInt(eFelder.ctDruckdatum)

               If WorkshopDaten.Schalter.DR1imDR2 Then tmpPrefix = "#" Else tmpPrefix = Nothing
               Caption = "für welches Register"
               optText = tmpPrefix & "&1 = Deckblatt DR-1" & "|&2 = Deckblatt DR-2"
               optVal = CInt(mDeckblattTyp)
               .CreateOptions(eFelder.ctDeckblattTyp, Caption, optText, 2, optVal, Nothing)
               tmpData = .CreateData(eFelder.ctJahr, WSRtmNet.Declarations.assControlType.eEditField, CStr(mJahr), WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN, "&Jahr")
               ' The year field is limited to 2013 up to the year CToD takes from GVDatum;
               ' AssValidate checks the same range again.
               tmpData.ShowUpDown = True : tmpData.TitleWidth = tmpTitleWidth : tmpData.MaxLength = 4 : tmpData.Min = 2013
               WSRtmNet.clsCommon.CToD(WorkshopDaten.GVDatum, 0, 0, tmpYear) : tmpData.Max = tmpYear : tmpData = Nothing
               ' Only Brandenburg and Hessen get a quarter choice; the fifth option, "ganzes
               ' Jahr", has value 5, which other parts of this class read as the whole year. Other
               ' states have no quarter control, and AssValidate sets 5 for them.
               Select Case WorkshopDaten.Schalter.Bundesland
                  Case WSRtmNet.Declarations.eBundeslaender.BRANDENBURG, WSRtmNet.Declarations.eBundeslaender.HESSEN
                     .CreateOptions(eFelder.ctQuartal, "welcher Zeitraum", "&1. Quartal|&2. Quartal|&3. Quartal|&4. Quartal|&ganzes Jahr", 1, mQuartal, Nothing)
                  Case Else

               End Select
               .CreateWSPrinter(eFelder.ctPrinter, mDevName, mSchacht, mAnzahlDrucke, True, mDuplex, False, False)
               tmpData = .CreateData(eFelder.ctDruckdatum, WSRtmNet.Declarations.assControlType.eEditField, mDruckDatum, , "Druckdatu&m") : tmpData.MaxLength = 8 : tmpData.TitleWidth = tmpTitleWidth : tmpData = Nothing
             
            ' The result page needs mBerechneAuftraege, which AssValidate on the settings page
            ' creates through PreparePrinting.
            Case ePages.assPageFertigstellen
               Dim tmpData As WSRtmNet.AssDataExt
               Titel = "Ergebnis"
               .Elemente = eFelder.ctZustellungen
               tmpData = .Data(CInt(eFelder.ctNeueintragungen)) : tmpData.TypeOfControl = WSRtmNet.Declarations.assControlType.eLabel
               If mQuartal > 4 Then
                  tmpPrefix = "Jahr "
               Else
                  tmpPrefix = mQuartal & ".Quartal "
               End If
               tmpData.Caption = "Letzte DR-Nr im " & tmpPrefix & mJahr.ToString() & ": " & mBerechneAuftraege.Neueintragungen & " Akten." : tmpData = Nothing
               ' Hessen adds the 4a block (total, editable multiple entries, locked result) and
               ' the 4b total, split off by a line.
               If mDruckHessen Then
                  tmpData = .Data(CInt(eFelder.ctSumme4a)) : tmpData.TypeOfControl = WSRtmNet.Declarations.assControlType.eLabel
                  tmpData.Caption = "Summe der Spalte 4a: " & mBerechneAuftraege.Summe4a : tmpData = Nothing
                  tmpData = .Data(CInt(eFelder.ctMehrfacherfassungen4a)) : tmpData.TypeOfControl = WSRtmNet.Declarations.assControlType.eEditField
                  ' RaiseEvents makes edits fire AssChange, which recalculates the locked result
                  ' fields.
                  tmpData.RaiseEvents = True
                  tmpData.Hilfe = vbCr & "davon abzuziehen:" : tmpData.Typ = WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN : tmpData.ShowUpDown = False
                  tmpData.Caption = "&Mehrfacherfassungen" : tmpData.MaxLength = WorkshopDaten.DrNummerLength : tmpData.TooltipText = "Anzahl der sachlich nicht begründeten Mehrfacherfassungen"
                  tmpData.Result = mBerechneAuftraege.Mehrfacherfassungen4a : tmpData = Nothing
                  tmpData = .Data(CInt(eFelder.ctErgebnis4a)) : tmpData.Hilfe = vbCr : tmpData.TypeOfControl = WSRtmNet.Declarations.assControlType.eEditField : tmpData.Typ = WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN : tmpData.ShowUpDown = False
                  tmpData.Caption = "&Ergebnis" : tmpData.MaxLength = WorkshopDaten.DrNummerLength : tmpData.Locked = True
                  tmpData.Result = mBerechneAuftraege.Ergebnis4a : tmpData = Nothing
                  tmpData = .Data(CInt(eFelder.ctTrennstrich4a4b)) : tmpData.TypeOfControl = WSRtmNet.Declarations.assControlType.eLine : tmpData = Nothing
                  tmpData = .Data(CInt(eFelder.ctSumme4b)) : tmpData.TypeOfControl = WSRtmNet.Declarations.assControlType.eLabel
                  tmpData.Caption = "Summe der Spalte 4b: " & mBerechneAuftraege.Summe4b : tmpData = Nothing
               End If
               tmpData = .Data(CInt(eFelder.ctUebertrag)) : tmpData.FirstControl = True : tmpData.RaiseEvents = True : tmpData.Hilfe = vbCr & "davon abzuziehen:" : tmpData.TypeOfControl = WSRtmNet.Declarations.assControlType.eEditField : tmpData.Typ = WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN : tmpData.MaxLength = WorkshopDaten.DrNummerLength : tmpData.ShowUpDown = False
               tmpData.Caption = "Übertrag" : tmpData.TooltipText = "Anzahl übertragener Aufträge" : tmpData.Result = mBerechneAuftraege.Uebertragene : tmpData = Nothing
               tmpData = .Data(CInt(eFelder.ctAbgegebene)) : tmpData.TypeOfControl = WSRtmNet.Declarations.assControlType.eEditField : tmpData.RaiseEvents = True : tmpData.Typ = WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN
               tmpData.ShowUpDown = False
               tmpData.Caption = "An Kollegen abgegeben" : tmpData.MaxLength = WorkshopDaten.DrNummerLength : tmpData.TooltipText = "Anzahl der an Kollegen innerhalb des Amtsgerichtsbezirks abgegebene Aufträge" : tmpData.Result = mBerechneAuftraege.Abgegebene : tmpData = Nothing
               tmpData = .Data(CInt(eFelder.ctMehrfacherfassungen)) : tmpData.TypeOfControl = WSRtmNet.Declarations.assControlType.eEditField : tmpData.RaiseEvents = True : tmpData.Typ = WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN
               tmpData.ShowUpDown = False
               tmpData.Caption = "&Mehrfacherfassungen" : tmpData.MaxLength = WorkshopDaten.DrNummerLength : tmpData.TooltipText = "Anzahl der sachlich nicht begründeten Mehrfacherfassungen" : tmpData.Result = mBerechneAuftraege.Mehrfacherfassungen : tmpData = Nothing
               ' The protest field is offered only for the DR-I cover sheet.
               If mDeckblattTyp = eDeckblatt.edbDR1 Then
                  tmpData = .Data(CInt(eFelder.ctProtest)) : tmpData.TypeOfControl = WSRtmNet.Declarations.assControlType.eEditField : tmpData.RaiseEvents = True : tmpData.Typ = WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN
                  tmpData.ShowUpDown = False
                  tmpData.Caption = "&Protestaufträge" : tmpData.MaxLength = WorkshopDaten.DrNummerLength : tmpData.TooltipText = "Anzahl der Protestaufträge" : tmpData.Result = mBerechneAuftraege.Protestauftraege : tmpData = Nothing
               End If
               ' The result is locked; only AssChange writes it, after BerechneNeu.
               tmpData = .Data(CInt(eFelder.ctErgebnis)) : tmpData.Hilfe = vbCr : tmpData.TypeOfControl = WSRtmNet.Declarations.assControlType.eEditField : tmpData.Typ = WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN : tmpData.ShowUpDown = False
               tmpData.Caption = "&Ergebnis" : tmpData.MaxLength = WorkshopDaten.DrNummerLength : tmpData.Locked = True
               tmpData.Result = mBerechneAuftraege.Ergebnis : tmpData = Nothing
               ' Outside the Hessen layout a locked field shows the count of deliveries.
               If mDruckHessen = False Then
                  tmpData = .Data(CInt(eFelder.ctZustellungen)) : tmpData.Hilfe = vbCr : tmpData.TypeOfControl = WSRtmNet.Declarations.assControlType.eEditField : tmpData.Typ = WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN : tmpData.ShowUpDown = False
                  tmpData.Caption = "Z&ustellungen" : tmpData.MaxLength = WorkshopDaten.DrNummerLength : tmpData.Locked = True : tmpData.TooltipText = "Anzahl der isolierten Zustellungen"
                  tmpData.Result = mBerechneAuftraege.Zustellungen : tmpData = Nothing
               End If
         End Select
      End With
   End Sub

   ''' <summary>
   ''' Checks the settings page in order: register type, year, printer, copies. Each failure sets
   ''' the message and the field to focus and stops. When all checks pass, PreparePrinting builds
   ''' the computation from the accepted type, year and quarter before the result page loads.
   ''' </summary>
   Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate

      With Assi
         Select Case Page
            Case ePages.assPageEinstellungen
               mDeckblattTyp = CType(.Data(CInt(eFelder.ctDeckblattTyp)).Result, eDeckblatt)
               Select Case mDeckblattTyp
                  Case eDeckblatt.edbDR1, eDeckblatt.ebdDR2 'OK
                  Case Else
                     Msg = "Sie müssen angeben, ob das Deckblatt für das DR-I oder DR-II gedruckt werden soll."
                     Cancel = True
                     ErrObjNr = CInt(eFelder.ctDeckblattTyp)
               End Select
               If Cancel Then Exit Sub

               ' The year range check is skipped when running in the IDE; the upper bound is the
               ' last four characters of GVDatum.
               If Not WSRtmNet.WSStart.IstIde Then
                  If .ResultValue(eFelder.ctJahr) < 2013 OrElse .ResultValue(eFelder.ctJahr) > Val(Right(WorkshopDaten.GVDatum, 4)) Then
                     Msg = "Ungültiges Jahr (min = 2013, max = " & Right(WorkshopDaten.GVDatum, 4) & ")"
                     Cancel = True
                     ErrObjNr = CInt(eFelder.ctJahr)
                     Exit Sub
                  End If
               End If
               mJahr = .ResultInteger(eFelder.ctJahr)
               Select Case Workshop.GVDaten.Allgemein.Schalter.Bundesland
                  Case WSRtmNet.Declarations.eBundeslaender.BRANDENBURG, WSRtmNet.Declarations.eBundeslaender.HESSEN
                     mQuartal = .ResultInteger(eFelder.ctQuartal)
                  Case Else
                     ' 5 stands for the whole year, since only Brandenburg and Hessen offer a
                     ' quarter choice.
                     mQuartal = 5
               End Select
               
               If Len(.Data(CInt(eFelder.ctPrinter)).Druckername) = 0 Then Msg = "Sie müssen einen Drucker auswählen" : Cancel = True : ErrObjNr = CInt(eFelder.ctPrinter) : Exit Sub
               mDevName = .Data(CInt(eFelder.ctPrinter)).Druckername
               mSchacht = .Data(CInt(eFelder.ctPrinter)).Schacht
               If .Data(CInt(eFelder.ctPrinter)).AnzahlDrucke <= 0 OrElse .Data(CInt(eFelder.ctPrinter)).AnzahlDrucke > 9 Then Msg = "Sie müssen eine gültige Anzahl Ausdrucke angeben (min =1; max = 9)" : Cancel = True : ErrObjNr = CInt(eFelder.ctPrinter) : Exit Sub
               mAnzahlDrucke = .Data(CInt(eFelder.ctPrinter)).AnzahlDrucke

               PreparePrinting()
            Case ePages.assPageFertigstellen

         End Select
      End With
   End Sub

   ''' <summary>
   ''' Any earlier computation is disposed before a new one is built, so going back and changing the
   ''' year or type starts from fresh counts. The layout ID depends on the new computation's Hessen
   ''' flag, so SetProtokollID must come after it.
   ''' </summary>
   Private Sub PreparePrinting()

      If Not mBerechneAuftraege Is Nothing Then mBerechneAuftraege.Dispose()
      mBerechneAuftraege = New clsBerechneBereinigteAuftraege(mDeckblattTyp, mJahr, mQuartal, False)
      SetProtokollID()
   End Sub

   ''' <summary>
   ''' Brandenburg always uses the GV 20 layout. Elsewhere the Hessen layout takes priority, then
   ''' DR-II or DR-I by register type. mDruckHessen changes only in the non-Brandenburg branch.
   ''' </summary>
   Private Sub SetProtokollID()

      If WorkshopDaten.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.BRANDENBURG Then
         mProtokollID = GV20PRTID
      Else
         mDruckHessen = mBerechneAuftraege.DruckHessenAb2020
         mProtokollID = 0


         If mDruckHessen Then mProtokollID = DR2PRTIDHessen

         If mProtokollID = 0 Then
            If mDeckblattTyp = eDeckblatt.ebdDR2 Then
               mProtokollID = DR2PRTID
            Else
               mProtokollID = DR1PRTID
            End If
         End If
      End If
   End Sub

   ''' <summary>
   ''' Copies the wizard values into fields: the settings page also supplies duplex and print date,
   ''' which AssValidate does not read. The result page writes every count, the locked results
   ''' included, back into the computation used by Drucken and CreateVars.
   ''' </summary>
   Private Sub Assi_AssSaveResults(ByVal Page As Integer) Handles Assi.AssSaveResults

      With Assi
         Select Case Page
            Case ePages.assPageEinstellungen

               Me.mDeckblattTyp = CType(.ResultInteger(eFelder.ctDeckblattTyp), eDeckblatt)
               Me.mJahr = CInt(.ResultInteger(eFelder.ctJahr))

               Select Case Workshop.GVDaten.Allgemein.Schalter.Bundesland
                  Case WSRtmNet.Declarations.eBundeslaender.BRANDENBURG, WSRtmNet.Declarations.eBundeslaender.HESSEN
                     mQuartal = .ResultInteger(eFelder.ctQuartal)
                  Case Else
                     mQuartal = 5
               End Select

#Disable Warning IDE1006 ' Naming Styles
               With .Data(CInt(eFelder.ctPrinter))
#Enable Warning IDE1006 ' Naming Styles
                  mDevName = .Druckername : mSchacht = .Schacht : mAnzahlDrucke = .AnzahlDrucke : mDuplex = .Duplex
               End With
               mDruckDatum = .Result(CInt(eFelder.ctDruckdatum))

            Case ePages.assPageFertigstellen
               mBerechneAuftraege.Mehrfacherfassungen4a = .ResultInteger(CInt(eFelder.ctMehrfacherfassungen4a))
               mBerechneAuftraege.Ergebnis4a = .ResultInteger(CInt(eFelder.ctErgebnis4a))
               mBerechneAuftraege.Uebertragene = .ResultInteger(CInt(eFelder.ctUebertrag))
               mBerechneAuftraege.Abgegebene = .ResultInteger(CInt(eFelder.ctAbgegebene))
               mBerechneAuftraege.Mehrfacherfassungen = .ResultInteger(CInt(eFelder.ctMehrfacherfassungen))
               mBerechneAuftraege.Protestauftraege = .ResultInteger(CInt(eFelder.ctProtest))
               mBerechneAuftraege.Ergebnis = .ResultInteger(CInt(eFelder.ctErgebnis))
               mBerechneAuftraege.Zustellungen = .ResultInteger(CInt(eFelder.ctZustellungen))
         End Select
      End With
   End Sub

   ''' <summary>
   ''' The printer settings go back to the same registry key InitAssi reads, so the next run starts
   ''' with them, before the final print.
   ''' </summary>
   Private Sub Assi_AssReady() Handles Assi.AssReady

      WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Drucker", Me.mDevName)
      WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Schacht", CStr(Me.mSchacht))
      WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_LOCAL_MACHINE, REGKEY, "AnzahlDrucke", CStr(Me.mAnzahlDrucke))
      WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Duplex", CStr(Val(Me.mDuplex)))
      Drucken(Me.Assi, Me.mPreview, False)
   End Sub

   Private Sub Assi_AssInitialize() Handles Assi.AssInitialize

      Me.Assi.AutoTitleWidth = True
   End Sub

   ''' <summary>
   ''' Closing the wizard disposes this object as well.
   ''' </summary>
   Private Sub Assi_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Assi.DisposeWS

      Me.Dispose()
   End Sub
End Class
