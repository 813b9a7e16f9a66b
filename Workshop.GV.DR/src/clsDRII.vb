Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Druck
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.WSStart
Imports Workshop.WSRtmNet.ExtensionMethods
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.CTypes
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums
Imports Workshop.GVDaten.Allgemein

''' <summary>
''' Cleanup of the layout arrays runs through the DisposeWS event of the WSDispose base, handled
''' near the end of the class.
''' </summary>
Public Class clsDRII
Inherits WSDispose

	''' <summary>
	''' Row height per file for the landscape Bavaria/Saxony form; ZH is the portrait row used
	''' elsewhere. DR2Drucken copies one into mZeilenHoehe, which both steps the print row and
	''' spreads the name lines within a row.
	''' </summary>
	Private Const ZHBAYERN As Double = 17
	Private Const ZH As Double = 21

	''' <summary>
	''' File currently being printed; DRIIDrucken2, TextZweitschrift and the header's variable
	''' replacement read it from here, so it must be loaded before they run.
	''' </summary>
	Private Akte As DRAkte

	''' <summary>
	''' Column x positions parsed from the overlay's first entry; mPos(n) is the left edge of column
	''' n and mPos(n + 1) its right edge.
	''' </summary>
	Private mPos() As Double
	''' <summary>
	''' Per-column counters printed on the sum row in the Hessen layout. They are sized and cleared
	''' only when a run reads its first header, so they accumulate across pages within one call.
	''' </summary>
	Private mSummen() As Integer
	''' <summary>
	''' File numbers collected when a page is finished or a file is missing, filled from index 1
	''' upward with Gedruckte as the last used index.
	''' </summary>
	Private mGedruckt() As String
	''' <summary>
	''' Layout flags set from the state in DR2Drucken: the landscape Bavaria/Saxony form, the
	''' Hessen-type form with counters and closing statistics, and Bavaria itself for statistic
	''' lookups.
	''' </summary>
	Private mDruckBaySac As Boolean
	Private mDruckHessen As Boolean
	Private mIstBayern As Boolean
	''' <summary>
	''' Highest index of mPos; zero means no column entry was read, and the layout is then not
	''' drawn.
	''' </summary>
	Private mAnzahlSpalten As Integer
	Private mZweitschrift As String
	''' <summary>
	''' Set when a file is missing or when a page's tenth number was really printed; DR2Drucken then
	''' records that page's numbers and clears it.
	''' </summary>
	Private mSeiteMerken As Boolean
	Private mZeilenHoehe As Double
	Private mDrucker As Druck
	''' <summary>
	''' True once a run's first header has read the columns and start row; later headers only reset
	''' the print row.
	''' </summary>
	Private mKopfGedruckt As Boolean
	''' <summary>
	''' False when the overlay table has fewer than two entries; DR2Drucken aborts the job then.
	''' </summary>
	Private mDruck As Boolean
	Private KopfOverlay As String
	Private mDevName As String
	''' <summary>
	''' Vertical anchors from the overlay. Rows start at mStartZeile, mDruckZeile is the top of the
	''' next row, mSummenZeile holds the totals and mLetzteZeile the lowest layout row. mRechterRand
	''' is the rightmost line end, used as the right edge of the notes text.
	''' </summary>
	Private mStartZeile As Double
	Private mDruckZeile As Double
	Private mSummenZeile As Double
	Private mRechterRand As Integer
	Private mLetzteZeile As Double
	Private Gedruckte As Integer
	Private mZeile As Double
	''' <summary>
	''' Hessen counts for the protest and enforcement columns from files before VonDR, net of
	''' protests. They are added to the first entry's totals and then zeroed.
	''' </summary>
	Private mSumme4aVorherigeSeiten As Integer
	Private mSumme4bVorherigeSeiten As Integer
	Private mAnzahlProtesteVorherigeSeiten As Integer
	''' <summary>
	''' When True the row shows the bare number; otherwise it shows number/two-digit year.
	''' </summary>
	Private mDRNrOhneJahr As Boolean
	Private mRegister As eSperren

Public Sub DR2Drucken(ByVal OwnerObject As System.Windows.Forms.IWin32Window, ByVal VonDR As Integer, ByVal BisDR As Integer, ByVal Jahr As String,
ByVal Druckername As String,
ByVal Schacht As Integer, ByVal AnzahlDrucke As Integer, ByVal IsDuplex As Boolean, ByVal Preview As Boolean,
ByVal PDFKopie As Boolean, ByVal DRNrOhneJahr As Boolean, Optional ByVal DRRegister As eSperren = eSperren.DR2)
	' Static keeps the flag between calls on this instance, so a call made while a job is running
	' returns at once.
	Static mIsBusy As Boolean
	Dim TextStv As String = String.Empty
	Dim WertFuerGuetliche As Integer
	Dim WertFuerVerstehigung As Integer
	Dim Y As Double
	Dim SummenX As Double

	   Dim aDR As String
	   Dim SumDI As Integer
		Dim AnzahlErledigteProtest As Integer
	Dim RegisterAbgeschlossen As Boolean
	Dim VonSeite As Integer, BisSeite As Integer
	Dim Stamm As Integer, I As Integer
	Dim VonOrdnung As Integer

	' Bavaria and Saxony get the landscape form; the listed states share the Hessen-type form with
	' counters and closing statistics.
	Select Case Schalter.Bundesland
		Case eBundeslaender.BAYERN, eBundeslaender.Sachsen
			mDruckBaySac = True
			mIstBayern = True
		Case eBundeslaender.Hessen, eBundeslaender.RHEINLANDPFALZ, eBundeslaender.Saarland, eBundeslaender.SCHLESWIG, eBundeslaender.Thueringen, eBundeslaender.BADENW
		mDruckHessen = True
		Case Else
			mDruckBaySac = False
			mDruckHessen = False
	End Select

	mDRNrOhneJahr = DRNrOhneJahr
	mDevName = Druckername
	   mRegister = DRRegister
	   ' Job name from the page range: VonDR 1 and BisDR 30 give pages 1 and 3, so "DR-II Seiten 1
	   ' - 3"; VonDR 11 and BisDR 20 give "DR-II Seite 2".
	   aDR = If(DRRegister = eSperren.DR1, "DR-I Seite", "DR-II Seite")
	   VonSeite = VonDR \ 10 + 1
	   BisSeite = BisDR \ 10
	   If BisSeite > VonSeite Then
	      aDR = aDR & "n " & VonSeite & " - " & BisSeite
	   Else
	      aDR = aDR & " " & VonSeite
	   End If
	   If Preview Then TextStv = " (Vorschaumodus)"
	   ' The busy check comes after the job-name setup, which has no side effects, so a rejected
	   ' call changes nothing.
	   If mIsBusy Then Exit Sub

	   mIsBusy = True

      If Akte Is Nothing Then Akte = New DRAkte
      mDrucker = New Druck(OwnerObject, "DR2 drucken", AnzahlDrucke, Preview, mDevName, Schacht)
   If Not mDrucker Is Nothing Then
		mAnzahlSpalten = 0
      mZweitschrift = vbNullString
		mSeiteMerken = False
      With mDrucker
         If IsDuplex Then
            .Duplex = System.Drawing.Printing.Duplex.Vertical
         Else
            .Duplex = System.Drawing.Printing.Duplex.Simplex
         End If
         ' Row height and orientation go together: 17 with landscape for Bavaria/Saxony, 21 with
         ' portrait for all others.
         If mDruckBaySac Then
            mZeilenHoehe = ZHBAYERN
            .PageOrientation = Druck.ePageOrientation.Landscape
         Else
            mZeilenHoehe = ZH
            .PageOrientation = Druck.ePageOrientation.Portrait
         End If

		   ' The PDF copy is made only for real printing. It is filed in a Register folder below
		   ' Dok and the two-digit year in the data directory.
		   If PDFKopie Then
         	If Not .Preview Then
               .Author = Anwender.Name & " " & Amtsbezeichnung
               .ApplicationName = WSStart.App.Title
               .Copytype = Druck.eCopyTypes.CopyToPDF
               .DocPath = MakePath(WSStart.App_DataDir, "Dok", Right(Jahr, 2), "Register")
            	End If
		   End If
            .JobName = aDR

         End With

         ' Highest number in use for the year. The range is clamped to it, and it decides when the
         ' closing note is printed.
         SumDI = Register.LetzteAkte(DRRegister, Jahr)
         If mDruckHessen Then
			'Die Fkt. KopfDR2Hessen wurde komplett herausgenommen, dafür Einzelvariablen eingefügt
	   		WertFuerGuetliche = Register.ZaehlAkten(Jahr, eSperren.DR1, 0, Integer.MaxValue)
			WertFuerVerstehigung = Register.ZaehlAkten(Jahr, eSperren.DR2, 0, Integer.MaxValue)
			AnzahlErledigteProtest = Register.ZaehlProteste(Jahr)
			If AnzahlErledigteProtest > 0 Then
				WertFuerGuetliche = WertFuerGuetliche - AnzahlErledigteProtest
				WertFuerVerstehigung = WertFuerVerstehigung + AnzahlErledigteProtest
			End If
			' NUR für die Hessen DR2: Wir brauchen die Anzahl der Prot+Zwangsvollstreckung+Abgenommener Vermögensauskunft+Haftbefehl-eidesstattliche Vers.+Räumung der vorhergehenden Seite, wenn
			' wir einen weiteren DR2 Eintrag auf einer anderen Seite benötigen
			If VonDR > 1 Then
			   ' Fills the previous-page fields from the count up to VonDR - 1, so a run starting
			   ' after number 1 continues earlier totals. Protests are shifted the same way as
			   ' above so they are not counted twice.
			   Register.ZaehlDR1imDR2Akten(Jahr, VonDR - 1, mSumme4aVorherigeSeiten, mSumme4bVorherigeSeiten, mAnzahlProtesteVorherigeSeiten)
			   If mAnzahlProtesteVorherigeSeiten > 0 Then
			   	'bei Hessen wird sowohl der Protest als auch die anschließende Zwangsvollstreckung auf DR bzw. DR-Kopie A dokumentiert. Für die Zählstatistik muss die Anzahl der Proteste bereinigt werden, sonst werden sie doppelt gezählt
			   	mSumme4aVorherigeSeiten = mSumme4aVorherigeSeiten - mAnzahlProtesteVorherigeSeiten
			   	mSumme4bVorherigeSeiten = mSumme4bVorherigeSeiten + mAnzahlProtesteVorherigeSeiten
			   End If
	   		End If
      	   End If
      	   RegisterAbgeschlossen = Register.RegisterAbgeschlossen(DRRegister, Jahr)      ' Register abgeschlossen?
      If BisDR > SumDI Then BisDR = SumDI
      mKopfGedruckt = False
      For Stamm = VonDR To BisDR
         ' The lookup key joins the number and the two-digit year without a separator, e.g. number
         ' 7 and suffix 05 give "705".
         Akte = Register.Akte(DRRegister, Stamm & Right(Jahr, 2), False, AktenFehler.keinFehler, False)
         If Not Akte Is Nothing Then
            With Akte
               .NoRecordSearch = True                     ' RecSearch unterdrücken; es wird aus der Datei gelesen
               ' Each number ending in 1 starts a new page, so its header is drawn before its row.
               If Stamm Mod 10 = 1 Then
                  DruckKopfDR2(IntVal(Jahr), Stamm)
               End If
               ' Only existing files and unknown numbers print a row. A file of another register
               ' only leaves a blank row, further below.
               If .Fehler = AktenFehler.keinFehler OrElse .Fehler = AktenFehler.AkteNichtVorhanden Then
               'Akte vorhanden oder mit unbekannter DR-Nr. ---------------------------
                  If .Fehler = AktenFehler.keinFehler Then
                      ' Covers runs starting mid-page, where no number ending in 1 has drawn the
                      ' header yet.
                      If Not mKopfGedruckt Then DruckKopfDR2(IntVal(Jahr), Stamm)
                     If Not mDruck Then
                        WSMsgBox("Das Overlay '" & KopfOverlay & "' wurde nicht gefunden." & vbCr & "Der Druck kann nicht fortgesetzt werden." & vbCr & "Bitte melden Sie sich bei unserer Hotline!", "Fehlende Datei", WSMsgBoxButtons.OKOnly, TDStandardIcon.Exclamation, Nothing)
                        mIsBusy = False
                        Exit Sub
                     End If
                     If mDRNrOhneJahr Then
                        ' IsFirstNr is True only for VonDR, so the previous-page totals are seeded
                        ' exactly once per run.
                        DRIIDrucken2(Stamm, Stamm, IntVal(Jahr), Stamm = VonDR)
                     Else
                        DRIIDrucken2(Stamm, Stamm & "/" & Right(Jahr, 2), IntVal(Jahr), Stamm = VonDR)
                     End If
                  Else    ' Keine Akte vorhanden
                     mSeiteMerken = True
                  End If
				   ' Records the numbers from the current one back to the first of its page. For
				   ' Stamm 14, VonOrdnung is 13 \ 10 * 10 + 1 = 11, and 14, 13, 12 and 11 are
				   ' added.
				   If mSeiteMerken Then
                     VonOrdnung = (Stamm - 1) \ 10 * 10 + 1
                     mGedruckt = Nothing
                     For I = Stamm To VonOrdnung Step -1
                        Gedruckte += 1
                        ReDim Preserve mGedruckt(Gedruckte)
                        mGedruckt(Gedruckte) = I
                     Next I
                     mSeiteMerken = False
                  End If
               Else
                  If .Fehler = AktenFehler.AnderesDR Then
					    ' Keeps the row slot of a foreign file empty so later numbers stay on
					    ' their own rows.
					    If Stamm < SumDI Then mDruckZeile += mZeilenHoehe
                  End If
               End If
               .NoRecordSearch = False        ' RecSearch wieder einschalten
            End With

               ' AndAlso binds tighter than OrElse, so the note prints in three cases: at the last
               ' number of a closed register, for every missing file, or for a foreign file once
               ' the register is closed.
               If Stamm = BisDR AndAlso RegisterAbgeschlossen AndAlso Stamm = SumDI OrElse Akte.Fehler = AktenFehler.AkteNichtVorhanden OrElse Akte.Fehler = AktenFehler.AnderesDR AndAlso Register.RegisterAbgeschlossen(DRRegister, Jahr.ToInteger()) Then
						' Summen drucken
		            If mDruckZeile < mLetzteZeile Then mLetzteZeile = mDruckZeile
		            If mDruckHessen Then
                     ' Summen/Zählstatistik
                     If Stamm Mod 10 = 0 Then mLetzteZeile = mSummenZeile
                     Y = AbschlussVermerkHessen(mDrucker, mLetzteZeile, mPos(0), mRechterRand, SumDI, Register.RegisterAbgeschlossenDatum(DRRegister, Jahr.ToInteger()), WertFuerGuetliche, WertFuerVerstehigung)
		               If Y < mSummenZeile Then Y = 0
			Else
					AbschlussVermerk(mDrucker, mLetzteZeile, mPos(0), mRechterRand, SumDI, Register.RegisterAbgeschlossenDatum(DRRegister, Jahr.ToInteger()))
      	        End If
               End If
               ' Copyright und Summen (Summenzeile + Summen drucken)
               If Akte.Fehler = AktenFehler.AnderesDR OrElse Akte.Fehler = AktenFehler.AkteNichtVorhanden Then
                  If Stamm > SumDI Then
                     If mDruckBaySac Then
                        CopyRightDruck(mDrucker, True, 188, vbNullString, True, 13)
                     Else
                        CopyRightDruck(mDrucker, False, Y, vbNullString, False, 13)
                     End If
                     Exit For
                  End If
               End If
               ' Page end: after a number ending in 0 or after the last number of the range.
               If Stamm Mod 10 = 0 OrElse Stamm = BisDR Then
                  If mDruckBaySac Then
                     CopyRightDruck(mDrucker, True, 188, vbNullString, True, 13)
                  Else
                     CopyRightDruck(mDrucker, False, Y, vbNullString, False, 13)
                  End If
                  If mDruckHessen Then
	                  With mDrucker
                        ' Totals are right-aligned 2 units before the next column's left edge,
                        ' e.g. with mPos(3) = 120 column 2's total ends at 118. The last column
                        ' ends at 288 in landscape or 204 in portrait.
                        For I = 0 To UBound(mSummen)
                           If mSummen(I) > 0 Then
                              If I = UBound(mPos) Then
                                 If .PageOrientation = Druck.ePageOrientation.Landscape Then
                                    SummenX = 288
                                 Else
                                    SummenX = 204
                                 End If
                              Else
                                 SummenX = mPos(I + 1) - 2
                              End If
                              .mm(mSummenZeile, SummenX, mSummen(I).ToString(), 10, eWSDruckKonstantenVB6.wsRechtsbuendig Or eWSDruckKonstantenVB6.wsFett)
                           End If
                        Next I
                     End With
                  End If
                  mDrucker.AddPage()
               End If
         End If
      Next
	   ' A range without any printed header still gets one, so the job has a page. After a full
	   ' loop Stamm is BisDR + 1, which sets the page number shown.
	   If Not mKopfGedruckt Then
	       DruckKopfDR2(Jahr.ToInteger(), Stamm)
	   End If
      mDrucker.Print(-1)
      SchreibeLogBuch("DR-II gedruckt" & TextStv & ".", Nothing, 0)
   End If
   ' In preview the printer object stays alive for the preview; the next call makes its own. It is
   ' disposed only after real printing.
   If Not mDrucker.Preview Then
   	CType(mDrucker, WSDispose).Dispose()
   	mDrucker = Nothing
   End If
   ' Releasing Akte makes the next call create a fresh DRAkte.
   Akte = Nothing
   mIsBusy = False
End Sub

	''' <summary>
	'''   DRIIDrucken
	''' </summary>
	''' <param name="Nr">DRNr ohne Zähler</param>
	''' <param name="DI">DR-Nr mit Jahr</param>
	''' <param name="Jahr">Jahr 4-stellig</param>
	Private Sub DRIIDrucken2(ByVal Nr As Integer, ByVal DI As String, ByVal Jahr As Integer, ByVal IsFirstNr As Boolean)
		Dim WeitereSchuldner As Integer
		Dim ArtAuftragltString As String = String.Empty
		Dim B As Double
		Dim InterpretierteDatumsSpalte As Integer
		Dim A As Integer
		Dim Stamm As Integer, I As Integer, J As Integer
		Dim InBetween As Double
		Dim xLaenge As Integer
		Dim TextBreite As Double
		Dim VZeile(10) As String
		Dim GTitel(10) As String
		Dim STitel(10) As String
		Dim AnztVm As Integer
		Dim Rechtspfleger As String = String.Empty
		Dim VollstreckungsBeamter As String = String.Empty
		Dim ZZusatz As String = String.Empty
		Dim AnzAuftragsArt As Integer
		Dim VTitel(3) As String
		Dim ZT As String
		Dim AnzGlT As Integer, AnzScT As Integer
		Dim Attr As eWSDruckKonstantenVB6
		Dim ErledigungDrucken As Boolean
		Dim AbtauschMoeglich As Integer
		Dim Adr As Adresse
		Dim AnzGlW, AnzScW, SpwP, CpwP As Integer
		Dim TitP As Integer, ProP As Integer
		Dim mDruckStart As Integer
		Dim mDruckStartBay As Integer
		Dim VAnz(12) As Integer

	With Akte
		' Empty files skip all text building; only the number is printed after Neunz.
		If .LeereAkte Then GoTo Neunz
		AnztVm = 0
	' The first six characters of the date text are printed as the receipt date. The remainder,
	' read as a number, is printed beneath only when it differs from Jahr.
	ArtAuftragltString = DateTo8(.AuftragsEingang)
	InterpretierteDatumsSpalte = IntVal(Mid(ArtAuftragltString, 7))
	ArtAuftragltString = Left(ArtAuftragltString, 6)

	  ' Ausgabe der Schuldner oder Kläger in neuer Reihenfolge
   WSErase(STitel)
   WSErase(VZeile)
   ' WeitereSchuldner stays 0 for a single debtor, which selects the detailed single-debtor block.
   If .AnzahlSchuldner > 1 Then
   	WeitereSchuldner = .AnzahlSchuldner - 1
   End If
   AnzGlT = 1
   Adr = .Glaeubiger
      If Not Adr Is Nothing Then
         With .OriginalNamen.Glaeubiger
            GTitel(1) = .Name1
            ' If the original first name differs from the current one (ignoring trailing blanks),
            ' the original is marked struck and the current one is added in bold, giving two
            ' lines. Otherwise the original alone is printed bold.
            If RTrim(GTitel(1)) <> RTrim(Adr.Name1) Then GTitel(1) = Chr(0) & GTitel(1) : GTitel(2) = Chr(1) & Adr.Name1 : AnzGlT = 2 Else GTitel(1) = Chr(1) & GTitel(1)
            If Len(.Name2) > 0 Then
               AnzGlT = AnzGlT + 1
               GTitel(AnzGlT) = .Name2
            End If
            ' When both second lines match, the latest entry gets a Chr(1) even if it already has
            ' one; the print loop removes every Chr(1) with Replace.
            If .Name2 <> Adr.Name2 Then
               If Len(.Name2) > 0 Then GTitel(AnzGlT) = Chr(0) & GTitel(AnzGlT)
               AnzGlT = AnzGlT + 1 : GTitel(AnzGlT) = Chr(1) & Adr.Name2
            Else
               GTitel(AnzGlT) = Chr(1) & GTitel(AnzGlT)
            End If
         End With
         If Len(Adr.Strasse) > 0 Then
            AnzGlT = AnzGlT + 1
            GTitel(AnzGlT) = Adr.Strasse
         End If
         If Len(Adr.PLZOrt) > 0 Then
            AnzGlT = AnzGlT + 1
            GTitel(AnzGlT) = Adr.PLZOrt
         End If
      End If
   If WeitereSchuldner < 1 Then
      AnzScT = 1
      Adr = .Schuldner(1)
         With .OriginalNamen.Schuldner(1)
            STitel(1) = .Name1
            If RTrim(.Name1) <> RTrim(Adr.Name1) Then STitel(1) = Chr(0) & STitel(1) : STitel(2) = Chr(1) & Adr.Name1 : AnzScT = 2 Else STitel(1) = Chr(1) & STitel(1)
            If Len(.Name2) > 0 Then
               AnzScT = AnzScT + 1
               STitel(AnzScT) = .Name2
            End If
            If .Name2 <> Adr.Name2 Then
               If Len(.Name2) > 0 Then STitel(AnzScT) = Chr(0) & STitel(AnzScT)
               AnzScT = AnzScT + 1 : STitel(AnzScT) = Chr(1) & Adr.Name2
            Else
               STitel(AnzScT) = Chr(1) & STitel(AnzScT)
            End If
         End With
         ' Street and town lines carry no marker, so they print plain.
         If Len(Adr.Strasse) > 0 Then
            AnzScT = AnzScT + 1
            STitel(AnzScT) = Adr.Strasse
         End If
         If Len(Adr.PLZOrt) > 0 Then
            AnzScT = AnzScT + 1
            STitel(AnzScT) = Adr.PLZOrt
         End If
   Else
      AnzScT = 0
      ' Up to four debtors are listed, one line each or two when renamed. With five or more, three
      ' are listed plus a summary: 6 debtors give WeitereSchuldner 5, J 2, debtors 1 to 3, then
      ' "... und 3 andere".
      J = WeitereSchuldner
   	If J > 3 Then
   		J = 2
   	End If
      For I = 0 To J
         Adr = .Schuldner(I + 1)
            With .OriginalNamen.Schuldner(I + 1)
               AnzScT = AnzScT + 1
               STitel(AnzScT) = I + 1 & ". " & RTrim(.Name1) & " " & RTrim(.Name2)
               If Adr.Name1 <> RTrim(.Name1) OrElse Adr.Name2 <> .Name2 Then
                  STitel(AnzScT) = Chr(0) & STitel(AnzScT)
                  AnzScT = AnzScT + 1
                  STitel(AnzScT) = Chr(1) & I + 1 & ". " & Adr.Name1 & " " & Adr.Name2
               Else
                  STitel(AnzScT) = Chr(1) & STitel(AnzScT)
               End If
            End With
      Next I
      If WeitereSchuldner > 3 Then
         AnzScT = AnzScT + 1
         STitel(AnzScT) = "... und " & WeitereSchuldner - 2 & " andere"
      End If
   End If

   '... und Vermerke
   AnztVm = 0
   ErledigungDrucken = Schalter.ErledigtMitDatum
   If .Register = eSperren.DR2 Then
      ' AnztVm ends at the highest filled note of the first four, so empty notes in between still
      ' take a line.
      For Stamm = 1 To 4
         If Len(.Vermerk(Stamm)) > 0 Then AnztVm = Stamm
         VZeile(Stamm) = .Vermerk(Stamm)
      Next
      If Schalter.ErledigungDrucken Then
         If Len(.Vermerk(5)) > 0 Then
            AnztVm = AnztVm + 1
            VZeile(AnztVm) = .Vermerk(5)
            'Wenn der Vermerk länger als 1 Zeile ist, auf zwei Zeilen aufteilen
            If Len(VZeile(AnztVm)) > 32 Then
               Stamm = InStr(2 + 29, VZeile(AnztVm), " ")
               If Stamm > 30 AndAlso Stamm < 40 Then
                  Stamm = Stamm + 1
               Else
                  Stamm = 2 + 31
               End If
               VZeile(AnztVm + 1) = Mid(VZeile(AnztVm), Stamm)
               VZeile(AnztVm) = Left(VZeile(AnztVm), Stamm - 1)
               AnztVm = AnztVm + 1
            End If
         End If
      End If
   End If

   If .Register = eSperren.DR1 Then
      MachDrittDruck(Akte, Rechtspfleger, VollstreckungsBeamter)
      If Not mDruckBaySac Then
         If Len(.Vermerk(1)) > 0 Then
            AnztVm = AnztVm + 1 : VZeile(AnztVm) = .Vermerk(1)
         End If
         If Len(.Vermerk(2)) > 0 Then
            AnztVm = AnztVm + 1 : VZeile(AnztVm) = .Vermerk(2)
         End If
      End If
   Else
      Rechtspfleger = vbNullString
      VollstreckungsBeamter = vbNullString
   End If
   If mDruckBaySac Then
      If .Register = eSperren.DR1 Then
         ' DR-I rows in Bavaria/Saxony always use four fixed note lines: left and right note
         ' columns, first note, then reference or second note.
         VZeile(1) = .Vermerke_8(eSpalte.LinkeSpalte)
         VZeile(2) = .Vermerke_8(eSpalte.RechteSpalte)
         VZeile(3) = .Vermerk(1)
         ' Without "P" in the order type, line four shows the first title's reference and court
         ' with OhnePlz applied; with "P" it shows the second note.
         If InStr(.ArtAuftrag, "P") = 0 Then
            If .Titel.Count > 0 Then
               With .Titel.Titel(1)
                  VZeile(4) = .AZ & " " & OhnePlz(.Gericht)
               End With
            End If
         Else
         VZeile(4) = .Vermerk(2)
         End If
			AnztVm = 4
      Else
         AnzAuftragsArt = .StatistikAlt.Count
         If AnzAuftragsArt > 0 Then
            For Stamm = 1 To AnzAuftragsArt
               With .StatistikAlt.Eintrag(Stamm)
                  If .KZ > 0 AndAlso .KZ < 10 Then
                     ' Each KZ from 1 to 9 selects a three-character slot starting at KZ * 3 - 2.
                     ' KZ 3 reads positions 7–9, which trims to "Pr".
                     ZT = RTrim(Mid("pZ Z  Pr ZwVV  Vp J  EV ", (.KZ * 3) - 2, 3))
                     ZZusatz = ZZusatz & " " & ZT
                  End If
               End With
            Next
         End If
         ' The existing notes shift down one line so the legal-aid line comes first.
         If .PKH Then
            For Stamm = AnztVm To 1 Step -1
               VZeile(Stamm + 1) = VZeile(Stamm)
            Next
            VZeile(1) = " Prozess-/Verfahrenskostenhilfe bewilligt"
            AnztVm = AnztVm + 1
         End If
      End If
   End If
   If Not mDruckBaySac Then
      WSErase(VTitel)
      VTitel(0) = .ArtAuftrag
      For Stamm = 5 To 7
         If Not AnztVm > 4 Then
         If Stamm = 6 AndAlso .Register = eSperren.DR1 Then
            If (Len(Rechtspfleger) + Len(VollstreckungsBeamter)) > 0 Then VZeile(Stamm - 3) = Rechtspfleger & " " & VollstreckungsBeamter : If AnztVm < (Stamm - 3) Then AnztVm = (Stamm - 3)
         End If
         End If
      Next
   End If
Neunz:
	' Column indexes into mPos for this layout. AnzGlW and AnzScW place the number and date, SpwP
	' and CpwP the creditor and debtor columns, and ProP the notes. TitP places the completion
	' date; mDruckStart or mDruckStartBay is the first order-type or counter column.
	If mDruckBaySac Then
		If Schalter.Bundesland = eBundeslaender.Sachsen Then
			AnzGlW = 1
			AnzScW = 1
			SpwP = 2
			CpwP = 3
			TitP = 17
			ProP = 16
		Else
			AnzGlW = 3
			AnzScW = 3
			SpwP = 1
			CpwP = 0
			TitP = 18
			ProP = 17
		End If
      mDruckStartBay = 4
	Else
		If mDruckHessen Then
		AnzGlW = 1
		AnzScW = 1
		SpwP = 2
		CpwP = 3
         ' Reads as DR-II, or DR-I with a protest; such rows use column 5, all others column 4.
         If .Register = eSperren.DR2 OrElse .Register = eSperren.DR1 AndAlso .IstProtest Then mDruckStart = 5 Else mDruckStart = 4
		ProP = 6
		Else
			AnzGlW = 1
			AnzScW = 1
			SpwP = 2
			CpwP = 3
			mDruckStart = 4
			ProP = 5
		End If
	End If
	  With mDrucker
         ' The number is right-aligned to end 2 units left of column AnzGlW, the same column whose
         ' left edge the date uses.
         .mm(mDruckZeile + 5, mPos(AnzGlW) - 2, DI, 8, eWSDruckKonstantenVB6.wsRechtsbuendig Or eWSDruckKonstantenVB6.wsFett, 0)
         If Akte.LeereAkte = False Then
			.mm(mDruckZeile + 5, mPos(AnzScW), ArtAuftragltString, 8)
			If InterpretierteDatumsSpalte <> Jahr Then
				.mm(mDruckZeile + 9, mPos(AnzScW), CStr(InterpretierteDatumsSpalte), 8)
			End If
         If mDruckBaySac Then
            With Akte                                                       ' Bayern -------------------------------
               If .Register = eSperren.DR1 Then
                     VAnz(0) = .ZustPers_4d + .Zust840_4c
                     VAnz(1) = .ZustPost_4b
                     If .IstProtest Then VAnz(2) = .Protest_4e
                        If ErledigungDrucken Then
                     If Len(.ErlDatum_4a) > 0 Then
                              mDrucker.mm(mDruckZeile + 5, mPos(TitP), DateTo8(.ErlDatum_4a), 6)
                        End If
                     End If
               Else                                                        ' Räumung etc. ---
                  VAnz(2) = VAnz(2) + .GibAnzahlStatistik(eStatistikNeu.sRaeumung_Sonst, False)
                  VAnz(3) = .GibAnzahlStatistik(eStatistikNeu.sZwangsvollstreckung_Ohne_Raeumung, False) + .GibAnzahlStatistik(eStatistikNeu.sVorfuehrung, False)
                  VAnz(4) = .GibAnzahlStatistik(eStatistikNeu.sVersteigerung_Praesenz, False) + .GibAnzahlStatistik(eStatistikNeu.sVersteigerung_Internet, False)
                  VAnz(5) = .GibAnzahlStatistik(eStatistikNeu.sTatsaechlichePfaendung, mIstBayern) + .GibAnzahlStatistik(eStatistikNeu.sHerausgabe, mIstBayern)
                  VAnz(6) = .GibAnzahlStatistik(eStatistikNeu.sVorpfaendung, mIstBayern)
                  VAnz(7) = .GibAnzahlStatistik(eStatistikNeu.sSonstigerAuftrag, False)
                  VAnz(8) = .GibAnzahlStatistik(eStatistikNeu.sVAK_Abnahme, mIstBayern)
                  VAnz(9) = .GibAnzahlStatistik(eStatistikNeu.sEV_Abnahme, False)
                  VAnz(12) = .GibAnzahlStatistik(eStatistikNeu.sGuetlicheErledigung_Isoliert, mIstBayern)
                  If mIstBayern Then VAnz(12) = VAnz(12) + .GibAnzahlStatistik(eStatistikNeu.sGuetlicheErledigung_Nebengeschaeft, mIstBayern) + .GibAnzahlStatistik(eStatistikNeu.sGuetlicheErledigung_Nebengeschaeft_RTZ, mIstBayern)
                  ' Gf
                  VAnz(11) = .GibAnzahlStatistik(eStatistikNeu.sErmittlung_Einwohnermeldeamt, mIstBayern) + .GibAnzahlStatistik(eStatistikNeu.sErmittlung_AZR, mIstBayern) + .GibAnzahlStatistik(eStatistikNeu.sErmittlung_Rentenversicherer, mIstBayern)
                  'PU
                  VAnz(10) = .GibAnzahlStatistik(eStatistikNeu.sAuskunft_KBA, False) + .GibAnzahlStatistik(eStatistikNeu.sAuskunft_Rentenversicherer, False) + .GibAnzahlStatistik(eStatistikNeu.sAuskunft_BZAfSteuern, False) + .GibAnzahlStatistik(eStatistikNeu.sAuskunftsersuchenDritter, False)
						If ErledigungDrucken AndAlso Len(.ErledigungsDatum) > 0 Then
							mDrucker.mm(mDruckZeile + 5, mPos(TitP), DateTo8(.ErledigungsDatum), 6)
                  End If
               End If
            End With
            xLaenge = 0
            ' Counter n sits 7 units per slot right of mPos(mDruckStartBay). Saxony skips slot 7
            ' and shifts later ones 7 units left, so counter 8 lands at mPos(4) + 50, where slot 7
            ' would be.
            For Stamm = 0 To 12
               If Stamm = 7 AndAlso Schalter.Bundesland = eBundeslaender.Sachsen Then
                  xLaenge = -7
               Else
                  If VAnz(Stamm) > 0 Then .mm(mDruckZeile + 5, mPos(mDruckStartBay) + (Stamm * 7) + 1 + xLaenge, CStr(VAnz(Stamm)), 8, eWSDruckKonstantenVB6.wsRechtsbuendig)
               End If
            Next
         Else
            For Stamm = 0 To UBound(VTitel)
               If Len(VTitel(Stamm)) > 0 Then
                  ZT = VTitel(Stamm)
                  ' In DR1imDR2 mode a protest's "P" codes become "Pr".
                  If Akte.IstProtest AndAlso Schalter.DR1imDR2 Then ZT = ZT.Replace("P", "Pr")
		               ' Text wider than the order-type column is wrapped into it at size 6 with
		               ' 2.5 line spacing; otherwise it is printed in one line at size 8.
		               If .TextWidth(ZT) > mPos(ProP) - mPos(mDruckStart) - 1 Then
		               	.SetzTextMM(ZT, mDruckZeile + 5 + (Stamm * 5), mPos(mDruckStart), mPos(ProP) - mPos(mDruckStart) - 1, 6, 0, 2.5)
         			  Else
			               .mm(mDruckZeile + 5 + (Stamm * 5), mPos(mDruckStart), ZT, 8)
			         End If
               	If Len(VTitel(Stamm)) > 0 Then
                     ' Seeds the protest and enforcement totals from earlier pages on the run's
                     ' first entry. The fields are zeroed afterwards so a later call cannot add
                     ' them again.
                     If IsFirstNr AndAlso mDruckHessen Then
                     	'Seite wird das erste Mal gedruckt: Anzahl der Einträge der vorherigen Seiten mit den Vormerkungen 4.: Protest und zwangsweise Vollstreckung übernehmen. Diese müssen anschließend wieder 0 gesetzt werden
                     	mSummen(4) = mSumme4aVorherigeSeiten
                     	mSummen(5) = mSumme4bVorherigeSeiten
                        mSumme4aVorherigeSeiten = 0
                        mSumme4bVorherigeSeiten = 0
                     End If
                        ' Each order-type line adds one entry to its column's total.
                        mSummen(mDruckStart) += 1 + AbtauschMoeglich
                  End If
               End If
            Next
         End If
         mZeile = mDruckZeile
         If mDruckBaySac Then
            ' Name lines spread over the row: in Bavaria three creditor lines give a step of 17 /
            ' 3 - 0.5, about 5.17. Elsewhere up to four lines use step 5 at size 8, and six lines
            ' use 21 / 6 - 0.5 = 3 at size 7.
            If AnzGlT > 1 Then B = CInt(mZeilenHoehe) / AnzGlT - 0.5 Else If AnzGlT = 1 Then B = 3
            A = 7
         Else
					If AnzGlT <= 4 Then
               B = 5 : A = 8
            Else
               B = CInt(mZeilenHoehe) / AnzGlT - 0.5
               A = 7
            End If
         End If

         ' Lines start one step below the row top, since the offset is Stamm * B with Stamm from
         ' 1.
         For Stamm = 1 To AnzGlT
            ZT = GTitel(Stamm)

            If Left(ZT, 1) = Chr(0) Then
               ZT = Mid(ZT, 2)
               InBetween = 2
            Else
               InBetween = 0
            End If
            If InStr(ZT, Chr(1)) > 0 Then
               ZT = Replace(ZT, Chr(1), vbNullString)
					Attr = eWSDruckKonstantenVB6.wsFett
            Else
					Attr = eWSDruckKonstantenVB6.wsNormal
            End If
				' Text is clipped to the creditor column minus 2 units.
				TextBreite = mPos(SpwP + 1) - mPos(SpwP) - 2
					.mmExt(mZeile + (Stamm * B), mPos(SpwP), ZT, A, If(InBetween = 2, Attr Or eWSDruckKonstantenVB6.wsDurchgestrichen, Attr), TextBreite)
         Next
         mZeile = mDruckZeile
         If mDruckBaySac Then
            If AnzScT > 0 Then B = CInt(mZeilenHoehe) / AnzScT - 0.5
            A = 7
         Else
            If AnzScT <= 4 Then
               B = 5 : A = 8
            Else
               B = CInt(mZeilenHoehe) / AnzScT - 0.5
               A = 7
            End If
         End If
         ' For debtors the markers combine: a struck line may also carry Chr(1) and print bold.
         For Stamm = 1 To AnzScT
         ZT = STitel(Stamm)
         If Left(ZT, 1) = Chr(0) Then
            ZT = Mid(ZT, 2)
            Attr = eWSDruckKonstantenVB6.wsDurchgestrichen
         Else
            Attr = eWSDruckKonstantenVB6.wsNormal
         End If
         If InStr(ZT, Chr(1)) > 0 Then
            ZT = Replace(ZT, Chr(1), vbNullString)
            Attr = Attr Or eWSDruckKonstantenVB6.wsFett
         Else
            Attr = Attr Or eWSDruckKonstantenVB6.wsNormal
         End If
         TextBreite = mPos(CpwP + 1) - mPos(CpwP) - 2
				.mmExt(mZeile + (Stamm * B), mPos(CpwP), ZT, A, Attr, TextBreite)
      Next
      If mDruckBaySac Then
         If AnztVm > 0 Then B = CInt(mZeilenHoehe) / AnztVm - 0.5
         A = 6
         TextBreite = mPos(ProP + 1) - mPos(ProP)
		Else
         If AnztVm <= 4 Then
            B = 5 : A = 8
         Else
            B = CInt(mZeilenHoehe) / AnztVm - 0.5
            A = 7
         End If
		' Outside Bavaria/Saxony the notes run from the notes column to the rightmost layout line.
		TextBreite = mRechterRand - mPos(ProP)
		End If
      For Stamm = 1 To AnztVm
      If Len(VZeile(Stamm)) > 0 Then .mmExt(mDruckZeile + (Stamm * B), mPos(ProP), VZeile(Stamm), A, 0, TextBreite)
      Next
      ' Only real printing marks the file as printed and saves it, so later headers show a copy
      ' marker. After a page's tenth number it also flags the page for recording in DR2Drucken.
      If Not mDrucker.Preview Then
            If Nr Mod 10 = 0 Then mSeiteMerken = True
            Akte.SchonGedruckt = True
            Akte.Schreiben(False)
      End If
      End If
	End With
	' Every call, empty file or not, moves the print row down one row height.
	mDruckZeile += mZeilenHoehe
	End With
End Sub
	''' <summary>
	''' Builds the header's copy marker from the loaded file. It is empty for a first print, and "
	''' -" when the file was printed before or LebDR is False. With Zwang it becomes " - N. Druck",
	''' where N is DruckVersion + 1 but at least 2; DruckVersion 0 gives " - 2. Druck". In DR1imDR2
	''' mode DR-I files get no marker.
	''' </summary>
	Private Sub TextZweitschrift()
		mZweitschrift = String.Empty
	If Not Akte Is Nothing Then
      If Schalter.DR1imDR2 = False OrElse Akte.Register = eSperren.DR2 Then
			'# kein DR1 in DR2: einfach Zweitschrift-Text
            If Akte.SchonGedruckt OrElse Akte.LebDR = False Then
            mZweitschrift = " -"
            If Zwang Then
					Dim DruckVersion As Integer = Akte.DruckVersion
                If DruckVersion < 1 Then DruckVersion = 1
					mZweitschrift = " - " & DruckVersion + 1 & ". Druck"
            End If
         End If
		End If
	End If
	End Sub
	''' <summary>
	''' Draws the page header from the state's overlay table. On a run's first header it reads the
	''' layout: first entry column positions, second the start row, third an optional sum row. Later
	''' calls reset the print row and redraw the layout entries. SEITE, ZWEITSCHRIFT, JAHR and
	''' REGISTER are published through CVars for variable replacement in the overlay text.
	''' </summary>
	Private Sub DruckKopfDR2(ByVal Jahr As Integer, ByVal DRNr As Integer)
	   Dim Zeile() As String = Nothing
	   Dim ZTeile() As String
	   Dim I As Integer, J As Integer
	   Dim ZT As String
	   Dim K As Integer

	   TextZweitschrift()
         Select Case Schalter.Bundesland
            Case eBundeslaender.Sachsen : KopfOverlay = "KopfDR2Sachsen"
            Case eBundeslaender.BAYERN : KopfOverlay = "KopfDR2Bayern"
            'Hessen-Layout wegen Textdatei KopfDR2 und Maske 4
			Case eBundeslaender.Hessen, eBundeslaender.Saarland, eBundeslaender.Thueringen, eBundeslaender.SCHLESWIG, eBundeslaender.RHEINLANDPFALZ, eBundeslaender.BADENW : KopfOverlay = "KopfDR2Hessen"
            Case Else : KopfOverlay = "KopfDR2"
         End Select
		If Len(KopfOverlay) > 0 Then
			Zeile = Workshop.GVDaten.DBs.DBs.ProgrammDaten.TabArray(KopfOverlay)
		End If
		' At least two entries are needed; with fewer, mDruck stays False and DR2Drucken aborts.
		mDruck = UBound(Zeile) > 0
		If mDruck Then
				If Not mDrucker Is Nothing Then
		      'Variablen setzen
					If CVars Is Nothing Then CVars = New Collection
					  'Fehlermeldung Fehler 67 beim Aufruf der Kopfzeile umgehen: 10.10.2006
					With CVars
			      ' Remove raises an error for an absent key, as on the first header; resuming
			      ' past it lets the Add calls always run.
			      On Error Resume Next
			      .Remove("SEITE")
			      .Remove("ZWEITSCHRIFT")
			      .Remove("JAHR")
			      .Remove("REGISTER")
               ' Page number from the file number, e.g. 11 gives page 2.
               .Add(CStr(DRNr \ 10 + 1), "SEITE")
					.Add(mZweitschrift, "ZWEITSCHRIFT")
					.Add(Jahr, "JAHR")
					.Add(If(mRegister = eSperren.DR1, "I", "II"), "REGISTER")
			      On Error GoTo 0
					End With
				With mDrucker
					If Not mKopfGedruckt Then
						'Kopfzeile hinzufügen:
						I = InStr(1, Zeile(0), ":")
						'Spalten einlesen
						If I > 0 Then
							' The text after the colon is split at "|", e.g. ":10|30|60" gives
							' mPos 10, 30, 60 and mAnzahlSpalten 2; mSummen gets the same bounds.
							ZTeile = Split(Mid(Zeile(0), I + 1), "|")
							mAnzahlSpalten = UBound(ZTeile)
							ReDim mSummen(mAnzahlSpalten), mPos(mAnzahlSpalten)
						For I = 0 To UBound(ZTeile)
							mPos(I) = WSVal(ZTeile(I))
						Next I
					End If
					' Without a colon in the start-row entry, mKopfGedruckt stays False and the
					' next header reads the columns again.
					I = InStr(Zeile(1), ":")
					If I > 0 Then
						mStartZeile = WSVal(Mid(Zeile(1), I + 1))
						mDruckZeile = mStartZeile
						mKopfGedruckt = True
					End If
					J = 2
					I = InStr(Zeile(2), ":")
						' The sum row is optional; it decides whether layout entries begin at the
						' third or fourth entry.
						If I > 0 Then
							mSummenZeile = WSVal(Mid(Zeile(2), I + 1))
						J = 3
					End If
				Else
					mDruckZeile = mStartZeile
					' The layout lines start after the column, start and sum lines here too.
					J = If(mSummenZeile > 0, 3, 2)
				End If
				' Layout entries starting with an apostrophe, or having one at position 5, are
				' skipped.
				If mAnzahlSpalten > 0 Then
					For I = J To UBound(Zeile)
						ZT = Zeile(I)
						'... wir machen nur Zeilen mit Druck!
						If Left(ZT, 1) <> "'" Then
							If Mid(ZT, 5, 1) <> "'" Then
								' Entries starting with L draw a line from 3-character fields at
								' positions 2, 5, 8 and 11, plus a fifth field at 14; the field at
								' 11 also widens mRechterRand.
								If Left(ZT, 1) = "L" Then
									K = IntVal(Mid(ZT, 2, 3))
									If IntVal(Mid(ZT, 11, 3)) > mRechterRand Then mRechterRand = IntVal(Mid(ZT, 11, 3))
									.LinieMM(Val(Mid(ZT, 2, 3)), Val(Mid(ZT, 5, 3)), Val(Mid(ZT, 8, 3)), Val(Mid(ZT, 11, 3)), IntVal(Mid(ZT, 14, 3)))
								Else
									' Other entries hold row, x, size and attribute in 3-character
									' fields at 1, 4, 7 and 10, with text from position 13 after
									' variable replacement.
									K = IntVal(Mid(ZT, 1, 3))
	            ZT = Mid(Zeile(I), 13)
               DruckForm.ReplaceVar(ZT, Akte, CVars, 0, False, Nothing, Nothing, Nothing)
	                  .mm(Val(Mid(Zeile(I), 1, 3)), Val(Mid(Zeile(I), 4, 3)), ZT, IntVal(Mid(Zeile(I), 7, 3)), CType(IntVal(Mid(Zeile(I), 10, 3)), eWSDruckKonstantenVB6))
	         	End If
						' K is each entry's first field, so mLetzteZeile ends as the lowest row
						' the layout reaches.
						If K > mLetzteZeile Then mLetzteZeile = K
					End If
				End If
				Next I
			Else
				WSMsgBox("Das Layout für den DR-II-Druck konnte nicht gelesen werden.", "DR-II-Druck", WSMsgBoxButtons.OKOnly, TDStandardIcon.Exclamation, Nothing)
			End If
	   	End With
	   	End If
		End If
	End Sub

''' <summary>
''' Releases the layout and page arrays when the object is disposed.
''' </summary>
Private Sub clsDRII_DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS
Erase mPos, mSummen, mGedruckt
End Sub


    ''' <summary>
    ''' Members take the default values 0 through 12, the same range as the thirteen VAnz slots
    ''' printed for Bavaria and Saxony.
    ''' </summary>
    Private Enum eBayernStatistik
        bstPersZU
        bstPostZU
        bstProtest
        bstZvW                  'Anzahl Vollstreckung Zug-u-Wing
        bstRaeumung
        bstVersteigerung
        bstVorpfaendungen       'Anzahl Bankkonto etc.
        bstJustiz               'Nur OLG-Auftraege
        bstAbnahmeVAK           'Anzahl Abgenommene VAK
        bstAbnahmeEV            'Anzahl Abgenommene eidesst. Versicherungen (EV)
        bstAufenthaltsermittlung
        bstDrittstellenAuskunft
        bstGuetlicheErledigung
    End Enum
End Class
