' Reconciles a cash count against the booked figures. Go clears every total, reads the KB II
' summary, adds the KB II print bookings on top, then reads KB I, the DR records and the transfer
' list from the shared Allgemein data, and raises Ready. Bargeld, the two account balances and the
' other manual inputs are never read by Go and stay 0 until set through their properties.
' IstBestand, SollBestand and Saldo run Calculate on every read, which also refreshes the KB II
' expense total, NochZuEntnehmen and the result text, so values written through their setters are
' overwritten on the next read.
Option Explicit On

Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet

Public Class clsKassensturz
	Inherits WSClass

	Private mNullstellung As Boolean
	Private mMitUeberweisungen As Boolean
	''' <summary>
	''' Set by LiesKB2Druck to one below the current KB II number, so it names the last booked
	''' entry.
	''' </summary>
	Private mBisKBNr As Integer
	Private mVonKBNr As Integer
	Private mAnzahlUeberweisungen As Integer
	Private mAnzahlDRISachen As Integer
	Private mBargeld As Double
	Private mVorabLieferung As Double
	Private mGuthabenKonto1 As Double
	Private mGuthabenKonto2 As Double
	Private mNichtGutgeschriebeneEinzahlungen As Double
	Private mNichtAbgebuchteUeberweisungen As Double
	Private mIstBestand As Double
	Private mEingezahltKBI As Double
	Private mVerwendetKBI As Double
	Private mNichtVerwendetKBI As Double
	Private mNichtAbgeliefertSpalte5 As Double
	Private mNichtAbgeliefertSpalte6 As Double
	Private mNichtAbgeliefertSpalte7 As Double
	Private mDRI5ab As Double
	Private mDRI5cg As Double
	Private mSonstigeEingegangenBetraege As Double
	Private mNichtDurchgefuehrteUeberweisungen As Double
	Private mSollBestand As Double
	Private mSummeAuslagenKBII As Double
	Private mBereitsEntnommen As Double
	Private mRestAuslagenKBII As Double
	Private mEntnommeneAuslagen As Double
	Private mSaldo As Double
	Private mSummeSpalte4 As Double

	Private mDokuPauschale As Double
	Private mDokuPauschaleAlt As Double
	Private mAuslagenKV711_712 As Double
	Private mAuslagenPauschale As Double
	Private mWegegeld As Double
	Private mReiseKosten As Double
	Private mAuszuzahlenSp11 As Double
	Private mAuslagenSP10A As Double
	Private mAuslagenSP10B As Double
	Private mEntnahmen As Double

	Private mNochZuEntnehmen As Double
	Private mTextKassenbestand As String
	''' <summary>
	''' Two rows per DR record: row 0 holds the record key (number followed by the two year digits)
	''' and row 1 holds the fee portion counted for it, stored as text.
	''' </summary>
	Private mDRISachen(,) As String
	''' <summary>
	''' Row 0 holds column 10 of the source transfer table and row 1 holds the column 11 amount
	''' formatted with two decimals.
	''' </summary>
	Private mUeberweisungen(,) As String
	Private mMitSpalte7 As Boolean

	Private mChecked As Boolean
	Private mAkte As DRAkte
	Private ReadOnly mIstHessen As Boolean = False
	Private ReadOnly mLetzteAbrechnung As AbrechnungsMonat
	''' <summary>
	''' Holds the transfer count seen on the last read; LiesUeberweisungen rebuilds its list only
	''' when the source count differs from this.
	''' </summary>
	Private mLastCountUeberweisungen As Integer = 0

	Public ReadOnly property LetzteAbrechnung As AbrechnungsMonat
		Get
			Return mLetzteAbrechnung
		End Get
	End Property

	''' <summary>
	''' LetzteAbrechnung is created only for the Hessen variant and stays Nothing otherwise.
	''' </summary>
	Public Sub New(IstHessen As Boolean)
		mIstHessen = IstHessen
		If mIstHessen Then mLetzteAbrechnung = New AbrechnungsMonat(mIstHessen)
	End Sub

	
	Public Event Ready()

	Public Function Go(IstNullstellung As Boolean, MitUeberweisungen As Boolean, Optional MitSpalte7 As Boolean = False) As DialogResult
		WSStart.ChangeMouse(True)
		' The Spalte 7 split in LeseAkten is also switched on whenever the BKE billing switch is
		' set, whatever the caller passes.
		mMitSpalte7 = MitSpalte7 Or Allgemein.Schalter.AbrechnungBKE
		mNullstellung = IstNullstellung
		mMitUeberweisungen = MitUeberweisungen

		Call Clear()
		' LiesKB2Sum assigns the totals and LiesKB2Druck then adds to them, so this order must be
		' kept; swapped, the summary would wipe the print bookings.
		Call LiesKB2Sum()
		Call LiesKB2Druck()
		' Already withdrawn expenses count only for a reset run; otherwise NochZuEntnehmen becomes
		' the full KB II expense total.
		If mNullstellung Then
			mBereitsEntnommen = Allgemein.KB2.Entnahme
		Else
			mBereitsEntnommen = 0
		End If

		Call LiesKB1()
		Call LiesDR1()
		Call LiesUeberweisungen()
		mVorabLieferung = Allgemein.Kb2.Vorablieferungen.Summe(2)

		RaiseEvent Ready()

		WSStart.ChangeMouse(False)
		Return DialogResult.OK
	End Function

	Public Property AuszuzahlenSP11 As Double
		Get
			Return mAuszuzahlenSp11
		End Get
		Set(value As Double)
			mAuszuzahlenSp11 = value
		End Set
	End Property

	Public Property DokuPauschaleAlt As Double
		Get
			Return mDokuPauschaleAlt
		End Get
		Set(value As Double)
			mDokuPauschaleAlt = value
		End Set
	End Property

	Public Property DokuPauschale As Double
		Get
			Return mDokuPauschale
		End Get
		Set(value As Double)
			mDokuPauschale = value
		End Set
	End Property
		
	Public Property Bargeld() As Double
		Get
			Return mBargeld
		End Get
		Set(value As Double)
			mBargeld = value
		End Set
	End Property

	Public Property VorabLieferung() As Double
		Get
			Return mVorabLieferung
		End Get
		Set(value As Double)
			mVorabLieferung = value
		End Set
	End Property

	Public Property GuthabenKonto1() As Double
		Get
			Return mGuthabenKonto1
		End Get
		Set(value As Double)
			mGuthabenKonto1 = value
		End Set
	End Property

	Public Property GuthabenKonto2() As Double
		Get
			Return mGuthabenKonto2
		End Get
		Set(value As Double)
			mGuthabenKonto2 = value
		End Set
	End Property

	Public Property NichtGutgeschriebeneEinzahlungen() As Double
		Get
			Return mNichtGutgeschriebeneEinzahlungen
		End Get
		Set(value As Double)
			mNichtGutgeschriebeneEinzahlungen = value
		End Set
	End Property

	Public Property NichtAbgebuchteUeberweisungen() As Double
		Get
			Return mNichtAbgebuchteUeberweisungen
		End Get
		Set(value As Double)
			mNichtAbgebuchteUeberweisungen = value
		End Set
	End Property

	''' <summary>
	''' Reading this, SollBestand or Saldo recalculates all derived figures from the current fields.
	''' </summary>
	Public Property IstBestand() As Double
		Get
			Call Calculate()
			Return mIstBestand
		End Get
		Set(value As Double)
			mIstBestand = value
		End Set
	End Property

	Public Property EingezahltKBI() As Double
		Get
			Return mEingezahltKBI
		End Get
		Set(value As Double)
			mEingezahltKBI = value
		End Set
	End Property

	Public Property VerwendetKBI() As Double
		Get
			Return mVerwendetKBI
		End Get
		Set(value As Double)
			mVerwendetKBI = value
		End Set
	End Property

	Public Property NichtVerwendetKBI() As Double
		Get
			Return mNichtVerwendetKBI
		End Get
		Set(value As Double)
			mNichtVerwendetKBI = value
		End Set
	End Property

	Public Property NichtAbgeliefertSpalte5() As Double
		Get
			Return mNichtAbgeliefertSpalte5
		End Get
		Set(value As Double)
			mNichtAbgeliefertSpalte5 = value
		End Set
	End Property

	Public Property NichtAbgeliefertSpalte6() As Double
		Get
			Return mNichtAbgeliefertSpalte6
		End Get
		Set(value As Double)
			mNichtAbgeliefertSpalte6 = value
		End Set
	End Property

	Public Property NichtAbgeliefertSpalte7() As Double
		Get
			Return mNichtAbgeliefertSpalte7
		End Get
		Set(value As Double)
			mNichtAbgeliefertSpalte7 = value
		End Set
	End Property

	Public Property DRI5ab() As Double
		Get
			Return mDRI5ab
		End Get
		Set(value As Double)
			mDRI5ab = value
		End Set
	End Property

	Public Property DRI5cg() As Double
		Get
			Return mDRI5cg
		End Get
		Set(value As Double)
			mDRI5cg = value
		End Set
	End Property

	Public Property SonstigeEingegangeneBetraege() As Double
		Get
			Return mSonstigeEingegangenBetraege
		End Get
		Set(value As Double)
			mSonstigeEingegangenBetraege = value
		End Set
	End Property

	Public Property NichtDurchgefuehrteUeberweisungen() As Double
		Get
			Return mNichtDurchgefuehrteUeberweisungen
		End Get
		Set(value As Double)
			mNichtDurchgefuehrteUeberweisungen = value
		End Set
	End Property

	Public Property SollBestand() As Double
		Get
			Call Calculate()
			Return mSollBestand
		End Get
		Set(value As Double)
			mSollBestand = value
		End Set
	End Property

	Public Property Saldo() As Double
		Get
			Call Calculate()
			Return mSaldo
		End Get
		Set(value As Double)
			mSaldo = value
		End Set
	End Property

	Public Property TextKassenbestand() As String
		Get
			Return mTextKassenbestand
		End Get
		Set(value As String)
			mTextKassenbestand = value
		End Set
	End Property

	Public Property SummeSpalte4() As Double
		Get
			Return mSummeSpalte4
		End Get
		Set(value As Double)
			mSummeSpalte4 = value
		End Set
	End Property

	''' <summary>
	''' Same account terms as IstBestand but without cash and advance deliveries, and not rounded.
	''' </summary>
	Public Function SummeGuthaben() As Double
			Return mGuthabenKonto1 + mGuthabenKonto2 + mNichtGutgeschriebeneEinzahlungen - mNichtAbgebuchteUeberweisungen
	End Function

	Public Property SummeAuslagenKBII() As Double
		Get
			Return mSummeAuslagenKBII
		End Get
		Set(value As Double)
			mSummeAuslagenKBII = value
		End Set
	End Property

	Public Property BereitsEntnommen() As Double
		Get
			Return mBereitsEntnommen
		End Get
		Set(value As Double)
			mBereitsEntnommen = value
		End Set
	End Property

	Public Property RestSummeAuslagenKBII() As Double
		Get
			Return mRestAuslagenKBII
		End Get
		Set(value As Double)
			mRestAuslagenKBII = value
		End Set
	End Property

	Public Property EntnommeneAuslagen() As Double
		Get
			Return mEntnommeneAuslagen
		End Get
		Set(value As Double)
			mEntnommeneAuslagen = value
		End Set
	End Property

	Public Property Nullstellung() As Boolean
		Get
			Return mNullstellung
		End Get
		Set(value As Boolean)
			mNullstellung = value
		End Set
	End Property

	Public Property AnzahlDRISachen() As Integer
		Get
			Return mAnzahlDRISachen
		End Get
		Set(value As Integer)
			mAnzahlDRISachen = value
		End Set
	End Property

	Public Property DRISachen() As String(,)
		Get
			Return mDRISachen
		End Get
		Set(value As String(,))
			mDRISachen = value
		End Set
	End Property

	Public Property AnzahlUeberweisungen() As Integer
		Get
			Return mAnzahlUeberweisungen
		End Get
		Set(value As Integer)
			mAnzahlUeberweisungen = value
		End Set
	End Property

	Public Property AlleUeberweisungen() As String(,)
		Get
			Return mUeberweisungen
		End Get
		Set(value As String(,))
			mUeberweisungen = value
		End Set
	End Property

	Public Property BisKBNr() As Integer
		Get
			Return mBisKBNr
		End Get
		Set(value As Integer)
			mBisKBNr = value
		End Set
	End Property

	Public Property VonKBNr() As Integer
		Get
			Return mVonKBNr
		End Get
		Set(value As Integer)
			mVonKBNr = value
		End Set
	End Property
	
	''' <summary>
	''' Read-only because it is only filled from KB II data; it also feeds AuslagenKV711_712.
	''' </summary>
	Public ReadOnly Property Wegegeld As Double
		Get
			Return mWegegeld
		End Get
	End Property

	Public ReadOnly Property Reisekosten As Double
		Get
			Return mReiseKosten
		End Get
	End Property

	Public Property AuslagenKV711_712() As Double
		Get
			Return mAuslagenKV711_712
		End Get
		Set(value As Double)
			mAuslagenKV711_712 = value
		End Set
	End Property

	''' <summary>
	''' Backed by the lump-sum expense field, which KB II fills from AuslagenPauschale.
	''' </summary>
	Public Property AuslagenKV713() As Double
		Get
			Return mAuslagenPauschale
		End Get
		Set(value As Double)
			mAuslagenPauschale = value
		End Set
	End Property

	Public Property AuslagenSP10B() As Double
		Get
			Return mAuslagenSP10B
		End Get
		Set(value As Double)
			mAuslagenSP10B = value
		End Set
	End Property

	Public Property Entnahmen() As Double
		Get
			Return mEntnahmen
		End Get
		Set(value As Double)
			mEntnahmen = value
		End Set
	End Property


	''' <summary>
	''' Backed by the Sp10A expense field.
	''' </summary>
	Public Property AuslagenKV701_710() As Double
		Get
			Return mAuslagenSP10A
		End Get
		Set(value As Double)
			mAuslagenSP10A = value
		End Set
	End Property

	Public Property NochZuEntnehmen() As Double
		Get
			Return mNochZuEntnehmen
		End Get
		Set(value As Double)
			mNochZuEntnehmen = value
		End Set
	End Property


	''' <summary>
	''' Zeroes every amount and erases both arrays; the two count fields and the option flags are
	''' left unchanged.
	''' </summary>
	Public Sub Clear()
		' Resetting this forces the next LiesUeberweisungen to rebuild the transfer list unless
		' the source table is empty.
		mLastCountUeberweisungen = 0
		mBisKBNr = 0
		mVonKBNr = 0
		mBargeld = 0
		mVorabLieferung = 0
		mGuthabenKonto1 = 0
		mGuthabenKonto2 = 0
		mNichtGutgeschriebeneEinzahlungen = 0
		mNichtAbgebuchteUeberweisungen = 0
		mIstBestand = 0
		mEingezahltKBI = 0
		mVerwendetKBI = 0
		mNichtVerwendetKBI = 0
		mNichtAbgeliefertSpalte5 = 0
		mNichtAbgeliefertSpalte6 = 0
		mNichtAbgeliefertSpalte7 = 0
		mDRI5ab = 0
		mDRI5cg = 0
		mSonstigeEingegangenBetraege = 0
		mNichtDurchgefuehrteUeberweisungen = 0
		mSollBestand = 0
		mSummeAuslagenKBII = 0
		mBereitsEntnommen = 0
		mRestAuslagenKBII = 0
		mEntnommeneAuslagen = 0
		mDokuPauschale = 0
		mDokuPauschaleAlt = 0
		mAuslagenSP10A = 0
		mAuslagenSP10B = 0
		mEntnahmen = 0
		mAuslagenKV711_712 = 0
		mAuslagenPauschale = 0
		mNochZuEntnehmen = 0
		mWegegeld = 0
		mReiseKosten = 0
		mAuszuzahlenSp11 = 0

		clsRtm.WSErase(mDRISachen)
		clsRtm.WSErase(mUeberweisungen)
		mChecked = False
	End Sub

	''' <summary>
	''' Copies the KB II summary totals into the fields when the summary has entries; with none,
	''' they keep the zeros from Clear.
	''' </summary>
	Private Sub LiesKB2Sum()
		Dim x As KB2Summen

		
		x = Allgemein.KB2.Summen
		If x.Count > 0 Then
			mNichtAbgeliefertSpalte5 = x.Gebuehren					
			mNichtAbgeliefertSpalte6 = x.Kleinbetraege					
			' Only the part not already counted as old Doku lump sum is kept, e.g. total 40 with
			' 15 old gives 25.
			mDokuPauschale = x.DokuPauschale - x.DokuPauschaleAlt
			mDokuPauschaleAlt = x.DokuPauschaleAlt
			mAuslagenSP10A  = x.AuslagenSp10A
			mAuslagenSP10B  = x.AuslagenSp10B
			mEntnahmen  = x.EntnahmeSp10B
			mAuslagenPauschale  = x.AuslagenPauschale
			mWegegeld = x.Wegegeld
			mReiseKosten = x.Reisekosten	
			mAuszuzahlenSp11  = x.Auszuzahlen
			' Travel-related expenses are the sum of distance money and travel costs, e.g. 12 + 30
			' = 42.
			mAuslagenKV711_712 = mWegegeld + mReiseKosten
		End If
		x = Nothing
		
		Call Runden(Curr_Digits, mDokuPauschale)
		Call Runden(Curr_Digits, mDokuPauschaleAlt)
		Call Runden(Curr_Digits, mSummeAuslagenKBII)
		
		' Spalte 7 not yet delivered equals the new Doku lump sum.
		mNichtAbgeliefertSpalte7 = mDokuPauschale
	End Sub
	''' <summary>
	''' Adds each KB II print booking onto the totals from LiesKB2Sum, then recomputes the derived
	''' travel sum and Spalte 7.
	''' </summary>
	Private Sub LiesKB2Druck()
		If Allgemein.KB2 IsNot Nothing Then
			With Allgemein.KB2
				If .DruckBuchungen IsNot Nothing Then
					Dim i As Integer 
					Dim AnzKB2 As Integer
					Dim AnzPages as integer
					Dim B As KB2Buchung
					AnzKB2 = .DruckBuchungen.Count
					If AnzKB2 > 0 Then
						AnzPages = AnzKB2
 
						' Bookings are addressed from 1 to Count.
						For i = 1 To AnzPages 
							B = .DruckBuchungen.Buchung(i)
 
							mNichtAbgeliefertSpalte5 += B.Gebuehren
							mNichtAbgeliefertSpalte6 += B.Kleinbetraege
							mDokuPauschale += B.DokuPauschale
							mAuslagenSP10A  += B.AuslagenSp10A
							mAuslagenSP10B  += B.AuslagenSp10B
							mEntnahmen  += B.EntnahmeSp10B
							mAuslagenPauschale  += B.AuslagenPauschale
							mWegegeld += B.Wegegeld		
							mReiseKosten += B.Reisekosten	
							mAuszuzahlenSp11  += B.Auszuzahlen
							B = Nothing 
						Next i

						' Recomputed from the accumulated amounts so it includes the print
						' bookings.
						mAuslagenKV711_712 = mWegegeld + mReiseKosten
					End If
				End If

				mBisKBNr = .Nummer - 1

				Call Runden(Curr_Digits, mDokuPauschale)
				Call Runden(Curr_Digits, mSummeAuslagenKBII)

				' Reassigned after accumulation so Spalte 7 includes the Doku amounts from the
				' print bookings; the old Doku lump sum is not accumulated here.
				mNichtAbgeliefertSpalte7 = mDokuPauschale
			End With
		End If
	End Sub

	Private Sub LiesKB1()
		Dim i As Integer
		Dim AnzKB1 As Integer

		mEingezahltKBI = 0
		mVerwendetKBI = 0
		mNichtVerwendetKBI = 0

		With Allgemein.KB1
			AnzKB1 = .Count
			
			For i = 1 To AnzKB1
				With .Buchung(i)
					' An entry counts as paid in only when its first use does not carry KB number
					' -1.
					If .Verwendung(1).KBNr <> -1 Then
						mEingezahltKBI += .Eingang
					End If

					' Open remainders come only from entries not marked finished.
					If Not .Fertig Then
						mNichtVerwendetKBI += .Rest 
					End If
				End With
			Next i
			
			' Computed before rounding, e.g. 300 paid in with 120 unused gives 180 used.
			mVerwendetKBI = mEingezahltKBI - mNichtVerwendetKBI
			Runden(Curr_Digits, mEingezahltKBI)
			Runden(Curr_Digits, mNichtVerwendetKBI)
			Runden(Curr_Digits, mVerwendetKBI)
		End With
	End Sub
	''' <summary>
	''' Collects DR fees and net amounts for the year of the GV date and, when CToD yields MDP of 2
	''' or less, also for the year before; nothing is read when DR1 is kept in DR2.
	''' </summary>
	Private Sub LiesDR1()
		Dim i As Integer
		Dim A As String
		Dim MvD As Integer
		Dim MDP As Integer
		Dim ObersterZweig As Integer
		Dim restAnzahl As Integer

		If Not Allgemein.Schalter.DR1imDR2 Then

			mAkte = New DRAkte
			mAnzahlDRISachen = 0
			mDRISachen = Nothing
			restAnzahl = 0
			mDRI5ab = 0
			mDRI5cg = 0

			CToD(Allgemein.GVDatum, ,MDP, MvD)
			' With MDP 2 and MvD 25, MvD becomes 24 and the loop runs for 24 and 25; otherwise MDP
			' becomes 0 and only MvD is read.
			If MDP <= 2 Then
				MvD = MvD - 1
				mdp = 1
			else
				MDP = 0
			End If
			
			For i = 0 To mdp
				' The year suffix is the last two characters of the number, e.g. 2024 gives "24".
				A = Right(MvD + i, 2)
				
				ObersterZweig = Allgemein.Register.LetzteAkte(eSperren.DR1, MvD + i)
 				' For a highest number of 21, 21 Mod 8 is 5, so the remainder starts at 16 + 1 =
 				' 17; a multiple of 8 leaves no remainder pass.
 				If (ObersterZweig Mod 8) > 0 Then
					restAnzahl = (ObersterZweig - (ObersterZweig mod 8)) +1
				end if
				' Teilstück bis erste 8er
				SchleifeDRI(8, ObersterZweig, A, False)
				
				' 1er Rest
				If restAnzahl > 0 Then
					SchleifeDRI(restAnzahl, ObersterZweig, A, True)
					restAnzahl = 0
				End If
			Next
		End If
	End Sub

	''' <summary>
	''' Walks record numbers from Von to Bis, in steps of 8 for whole blocks or 1 for the remainder,
	''' and hands each qualifying record to LeseAkten.
	''' </summary>
	Private Sub SchleifeDRI(Von As Integer, Bis As Integer, Jahr As String, Optional RestlicheAkten As Boolean = False)
		Dim i As Integer
		Dim Schleife As Integer
		If RestlicheAkten Then
			Schleife = 1
		Else
			Schleife = 8
		End If

		If mAkte IsNot Nothing Then
			With mAkte
				' Block pass from 8 to 21 checks 8 and 16; remainder pass from 17 to 21 checks
				' each of 17 to 21.
				For i = Von To Bis Step Schleife
					Call .Lesen(eSperren.DR2, i & Jahr)
					If .Fehler = AktenFehler.keinFehler Then
						' A record is used only when it reads without error, has no booking mark
						' and its received amount is not negative; in block mode this one check
						' governs all eight records of the block.
						If Len(.SchonVerbucht) = 0 And .GeldeingangIst >= 0 Then 
							Call LeseAkten(i, Jahr, RestlicheAkten)
						End If	
					End If
				Next i
			End With
		End If
	End Sub
	
	''' <summary>
	''' Reads the records for one checked number, splits each into fee and net parts, limits them by
	''' what was actually received, lists fee-bearing records and adds both parts to the DR totals.
	''' </summary>
	Private Sub LeseAkten(Bis As Integer, Jahr As String, RestlicheAkten As Boolean)
		Dim i As Integer
		Dim AktenNummer As Integer
		Dim Gebuehr As Double
		Dim Netto As Double
		Dim eK As Double
	
		If Not RestlicheAkten Then
			' In block mode the checked number is the last of eight, so 16 reads 9 to 16.
			AktenNummer = Bis - 7
		Else
			AktenNummer = Bis
		End If

		If mAkte IsNot Nothing Then
			With mAkte
				For i = AktenNummer To Bis
					.NoRecordSearch = True

					Call .Lesen(eSperren.DR2, i & Jahr)

					' With Spalte 7 the 5c costs count as fee, otherwise as net.
					If mMitSpalte7 Then
						Gebuehr = .Kosten5a + .Kosten5b + .Kosten5c
						Netto = .Kosten5d + .Kosten5e + .Kosten5f + .Kosten5g
					Else
						Gebuehr = .Kosten5a + .Kosten5b
						Netto = .Kosten5c + .Kosten5d + .Kosten5e + .Kosten5f + .Kosten5g
					End If

					eK = .GeldeingangIst
					' On partial payment net is covered first and the fee gets the rest: received
					' 60 of 80, net 50, fee 30 gives net 50 and fee 10.
					If eK <> .GeldEingangSoll Then
						If Netto >= eK Then
							' Entnahme von Rücklage
							Netto = eK
							eK = 0
						Else
							eK -= Netto
						End If
						If eK >= Gebuehr Then
							eK -= Gebuehr
						Else
							' Auslagen werden nur bis ..5c aufgefüllt
							Gebuehr = eK
							eK = 0
						End If
					End If
					If Gebuehr > 0 Then
						' Preserve can only resize the last dimension, so records are added as
						' columns; an empty array is created on first use.
						ReDim Preserve mDRISachen(1, mAnzahlDRISachen)

						mDRISachen(0, mAnzahlDRISachen) = i & Jahr
						mDRISachen(1, mAnzahlDRISachen) = Gebuehr
						mAnzahlDRISachen += 1
					End If
					
					' Records with zero fee are not listed but their net part is still added.
					mDRI5ab += Gebuehr
					mDRI5cg += Netto
					
					.NoRecordSearch = False
				Next i
			End With
		End If
		
		Call Runden(Curr_Digits, mDRI5ab)
		Call Runden(Curr_Digits, mDRI5cg)
	End Sub
	''' <summary>
	''' Rebuilds the transfer list and sums its amounts as transfers not yet carried out.
	''' </summary>
	Private Sub LiesUeberweisungen()
		Dim i As Integer
		Dim UeberweisungenOriginal As DatenTab
		Dim Drucken As Boolean
		Dim Counter As Integer

		mNichtDurchgefuehrteUeberweisungen = 0
		UeberweisungenOriginal = Allgemein.Ueberweisungen
		' With an unchanged count the previous list is kept, but the sum, reset above, stays 0.
		If UeberweisungenOriginal.Count <> mLastCountUeberweisungen Then
			mLastCountUeberweisungen = UeberweisungenOriginal.Count
			If mLastCountUeberweisungen > 0 Then

				Counter = -1
				mAnzahlUeberweisungen = mLastCountUeberweisungen
				
				If mAnzahlUeberweisungen > 0 Then
					ReDim mUeberweisungen(1, mAnzahlUeberweisungen -1)
					For i = 1 To mAnzahlUeberweisungen
						If mMitUeberweisungen Then
							Drucken = True
						Else
							' Without the all-transfers option only rows whose column 10 value is
							' greater than zero are taken.
							Drucken = Val(UeberweisungenOriginal.Item(i, 10)) > 0
						End If

						If Drucken Then
							Counter += 1
							mUeberweisungen(0, Counter) = UeberweisungenOriginal.Item(i, 10)
							' The sum is built from the two-decimal text, so it matches what is
							' shown.
							mUeberweisungen(1, Counter) = WSStr(WSVal(UeberweisungenOriginal.Item(i, 11)), 2)
							mNichtDurchgefuehrteUeberweisungen += WSVal(mUeberweisungen(1, Counter))
						End If
					Next i
				End If

				If Counter > UeberweisungenOriginal.Count -1 Then Counter = UeberweisungenOriginal.Count -1

				' The array was sized for all rows; here it is trimmed to the taken rows, e.g. 5
				' rows with 2 taken leaves 2 columns, or erased when none were taken.
				If Not mMitUeberweisungen Then
					If Counter > -1 Then
						ReDim Preserve mUeberweisungen(1, Counter) 
						mAnzahlUeberweisungen =  Counter +1
					Else
						mAnzahlUeberweisungen = 0
						Call WSErase(mUeberweisungen)
					End If
				End If

			Else
				mAnzahlUeberweisungen = 0
				Call WSErase(mUeberweisungen)
			End If
		End If
		UeberweisungenOriginal = Nothing
		Call Runden(Curr_Digits, mNichtDurchgefuehrteUeberweisungen)
	End Sub

	''' <summary>
	''' Derives actual and target balance, their difference, the KB II expense total and the amount
	''' still to withdraw, rounding each to currency digits, and builds the result text.
	''' </summary>
	Private Sub Calculate()
		mIstBestand = mBargeld + mVorabLieferung + mGuthabenKonto1 + mGuthabenKonto2 + mNichtGutgeschriebeneEinzahlungen - mNichtAbgebuchteUeberweisungen
		Call Runden(Curr_Digits, mIstBestand)
		mSollBestand = mEingezahltKBI - mVerwendetKBI + mNichtAbgeliefertSpalte5 + mNichtAbgeliefertSpalte6 + mDokuPauschale + mDRI5ab + mSonstigeEingegangenBetraege + mNichtDurchgefuehrteUeberweisungen
		Call Runden(Curr_Digits, mSollBestand)
		mSaldo = mSollBestand - mIstBestand
		Call Runden(Curr_Digits, mSaldo)

		' Overwrites any earlier value of the expense total; with BKE billing the old Doku lump
		' sum is added.
		mSummeAuslagenKBII = mAuslagenSP10A + mAuslagenKV711_712 + mAuslagenPauschale + mAuslagenSP10B
		If Allgemein.Schalter.AbrechnungBKE Then
			mSummeAuslagenKBII += mDokuPauschaleAlt
		End If
		Call Runden(Curr_Digits, mSummeAuslagenKBII)
		' E.g. 250 expenses with 100 already withdrawn leaves 150.
		mNochZuEntnehmen = mSummeAuslagenKBII - mBereitsEntnommen
		Call Runden(Curr_Digits, mNochZuEntnehmen)


		If mSaldo = 0 Then
			mTextKassenbestand = "Die Kasse stimmt"
		Else
			' A positive balance means target exceeds actual: target 100 and actual 95 give a
			' shortfall of 5; a negative balance is reported as a surplus with its absolute value.
			mTextKassenbestand = "Es besteht ein %1 von %2"
			InsertMsg(mTextKassenbestand, 2, FormatCurrency(Math.Abs(mSaldo), , , ,))
			If mSaldo > 0 Then
				InsertMsg(mTextKassenbestand, 1, "Fehlbetrag")
			Else
				InsertMsg(mTextKassenbestand, 1, "Überschuss")
			End If
		End If
	End Sub

	''' <summary>
	''' Releases the DR record reader when the object is disposed.
	''' </summary>
	Private Sub clsKassensturz_DisposeWS() Handles Me.DisposeWS
		mAkte = Nothing
	End Sub
End Class
