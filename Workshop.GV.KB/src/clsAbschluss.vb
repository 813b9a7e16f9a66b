' Runs the monthly closing (Monatsabschluss) for the second cash book, Allgemein.KB2, through a
' wizard form. Go lets only one wizard with this caption exist, and CheckData blocks the wizard
' until a current backup exists and no KB2 print bookings are pending. ClearData copies the
' month's KB2 totals, together with the class fields mVerguetung and mAbzuliefern, into the
' per-month year values, commits them and then runs the book's month closing. Those fields and
' mMonat must be set before ClearData runs. The DisposeWS handler releases the printers and the
' wizard.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.GVDaten
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.GVDaten.Enums
Imports Workshop.GVDaten.clsBaseDocument

Partial Public Class clsAbschluss
	Inherits WSClass

	''' <summary>
	''' Wizard form opened by the closing; declared WithEvents so its events can be handled here,
	''' and disposed in clsAbschluss_DisposeWS.
	''' </summary>
	Private WithEvents Assi As frmWSAssistent

	Private Const FRMCAPTION As String = "Monatsabschluss"
	''' <summary>
	''' Subject template containing the four numbered placeholders %1 to %4.
	''' </summary>
	Private Const BETREFFHESSEN As String = "ZGVA_%1_%2_Abrechnungsschein %3 %4"

	Private Const FRMWIDTH As Integer = 760
	Private Const GV5BW As Integer = 413
	''' <summary>
	''' Unlike the other GV5 constants, this ID is not among the values GetGV5IDProtokoll returns.
	''' </summary>
	Private Const GV5aBW As Integer = 318
	Private Const GV5BRANDENBURG As Integer = 414
	Private Const GV5BREMEN As Integer = 415
	Private Const GV5HESSEN As Integer = 416
	Private Const GV5NDS As Integer = 417
	Private Const GV5THUERINGEN As Integer = 407
	Private Const GV5RP As Integer = 378 'neuem 08/2014 Rheinland-Pfalz 2013 = 323
	Private Const GV5SAARLAND As Integer = 425  'Juristisch aufgespalten in GV5 und GV9 werden aber gemeinsam ausgedruckt
	Private Const GV5NRW As Integer = 375
	Private Const GV5SCHLESWIG As Integer = 388

	Private Const IDZUSAMMENSTELLUNG As Integer = 226
	Private Const IDZUSAMMENSTELLUNGHS As Integer = 394
	Private Const IDZUSAMMENSTELLUNGNRW As Integer = 426
	Private Const REDUZIERUNGNRW As Double = 0.2

	''' <summary>
	''' Registry paths are built by suffixing the base key, so REGKEYNRW becomes PROG_ID &amp;
	''' "\MonatsabschlussNRW".
	''' </summary>
	Private ReadOnly REGKEY As String = PROG_ID & "\Monatsabschluss"
	Private ReadOnly REGKEYBR As String = REGKEY & "BR"
	Private ReadOnly REGKEYNRW As String = REGKEY & "NRW"
	Private ReadOnly REGKEYRLP As String = REGKEY & "RHP"
	Private ReadOnly REGKEYSH As String = REGKEY & "SH"
	Private ReadOnly REGKEYTH As String = REGKEY & "TH"

	Private mAbgeliefertQ1 As Double
	Private mAbgeliefertQ2 As Double
	Private mAbgeliefertQ3 As Double
	Private mAbgeliefertQ4 As Double
	Private mAbzuliefern As Double
	Private mAbzulieferndeDokuPauschale As Double
	Private mAbzulieferndeGebuehren As Double
	Private mAbzuziehen As Double
	Private mAnzahlDrucke As Integer
	Private mBank As String
	Private mBegrenztDienstfaehig As Boolean
	Private mBemessungsgrenze As Double
	Private mBereitsAbgeliefert As Double
	Private mBisDatum As String
	Private mBLZ As String
	Private mDatumEntn1 As String
	Private mDatumEntn2 As String
	Private mDatumEntn3 As String
	Private mDatumEntn4 As String
	Private mDebitorenkonto As String
	Private mIBANGV As String
	Private mDevName As String
	Private mDiesesQuartal As Integer
	Private mDokuAnteil As Double
	Private mDokuLfdQuartal As Double
	Private mDokuPauschale As Double
	Private mDokuPfad As String
	Private mDrucker As Druck
	Private mSchlussDrucker As Druck
	Private mEinbehalteneVerguetung As Double
	Private mEMailAbrSchein As String
	Private mEMailSchlusszusammenstellung As String
	Private mEntnahme1 As Double
	Private mEntnahme2 As Double
	Private mEntnahme3 As Double
	Private mEntnahme4 As Double
	Private mGebuehren As Double
	Private mGebuehrenanteil As Double
	Private mGebuehrenLfdQuartal As Double
	Private mJahresWert1 As Double
	Private mJahresWert2 As Double
	Private mJahresWert3 As Double
	Private mJahresWert4 As Double
	Private mKonto As String

	Private mMehrbetrag1 As Double
	Private mMehrbetrag2 As Double
	Private mMehrbetrag3 As Double
	Private mMitUnterschrift As Boolean
	''' <summary>
	''' Month number; ClearData converts it to eMonat to address the year values and treats
	''' multiples of 3 as quarter ends.
	''' </summary>
	Private mMonat As Integer
	Private mNRWNDS As Boolean
	Private mPreview As Boolean
	Private mPrivatUeberweisen As Boolean
	Private mProzentsatz1 As Double
	Private mProzentsatz2 As Double
	Private mProzentsatz3 As Double
	Private mProzentsatz4 As Double
	Private mReduzierteArbeitszeit As String
	Private mReduzierteDienstzeit As String
	Private mRestBetrag As Double
	Private mSchacht As Integer
	Private mSplitterDistance As Integer
	Private mSummeDokuPauschale As Double
	Private mSummeGebuehren As Double
	Private mSummeKleinBetraege As Double
	Private mSummePKH As Double
	Private mSummeSP1_3 As Double
	Private mTeilzeit As Boolean
	Private mVerguetung As Double
	Private mVerguetungQ1 As Double
	Private mVerguetungQ2 As Double
	Private mVerguetungQ3 As Double
	Private mVerguetungQ4 As Double
	Private mVonDatum As String
	Private mWert1 As Double
	Private mWert2 As Double
	Private mWert3 As Double
	Private mWert4 As Double
	Private mZusaetzlicheVerguetung As Double
	Private mZuvielPKH As Boolean

	Private mListe As List(Of String)
	Private mDocFileAbrSchein As String
	Private mDocFileGV5aBW As String
	Private mDocFileDeckblatt As String
	Private mDocFileSchlusszusammenstellung As String
	Private mDocFileSchlusssummenBuchung As String
	Private mKeineDeckung As Boolean
	Private mSummeEntnahmenHessen As Double
	Private mKontoFuehrung As Double
	Private mLGBezirk As String
	Private mLGKennungen As List(Of String)
	Private mLGKennung As Integer
	Private mSignieren As Boolean

	Public Sub New()
		FRMDATE = "02.10.2018"
		FRMERSTELLTVON = "Erika Mustermann"
		FRMRELEASE = "1.00"

	End Sub

	''' <summary>
	''' Entry point that either refocuses an open wizard or checks the preconditions and starts a
	''' new one.
	''' </summary>
	Public Overrides Function Go(ByVal GoParams As GoParams) As System.Windows.Forms.DialogResult
		Dim frm As Windows.Forms.Form = Nothing

		' The base Go runs first so the WSClass setup is done before any form lookup or message
		' box.
		MyBase.Go(GoParams)

		' When GibForm reports a wizard with this caption already open, that instance gets the
		' focus instead of a second one being created.
		If GibForm(frm, "frmWSAssistent", FRMCAPTION) Then
			WSSetFocus(frm)
			frm = Nothing
		Else
			If CheckData() Then
				InitAssi()
			Else
				' If a precondition fails, the class closes itself without showing the wizard.
				MyBase.Close()
			End If
		End If

		' OK is returned on every path, including the refocus and the failed check, so callers
		' cannot use the result to tell them apart.
		Return System.Windows.Forms.DialogResult.OK
	End Function

	''' <summary>
	''' Maps the configured federal state to its GV5 protocol ID.
	''' </summary>
	Private Shared Function GetGV5IDProtokoll() As Integer

		Select Case Allgemein.Schalter.Bundesland
			Case eBundeslaender.BADENW
				Return GV5BW
			Case eBundeslaender.Saarland
				Return GV5SAARLAND
			Case eBundeslaender.Hessen
				Return GV5HESSEN
			Case eBundeslaender.Bremen
				Return GV5BREMEN
			Case eBundeslaender.Niedersachsen
				Return GV5NDS
			Case eBundeslaender.NRW
				Return GV5NRW
			Case eBundeslaender.RheinlandPfalz
				Return GV5RP
			Case eBundeslaender.SCHLESWIG
				Return GV5SCHLESWIG
			Case eBundeslaender.Brandenburg
				Return GV5BRANDENBURG
			Case eBundeslaender.Thueringen
				Return GV5THUERINGEN
		End Select

		' Any state not listed above, such as one without its own GV5 form, yields 0.
		Return 0

	End Function

	''' <summary>
	''' Returns True only if both the backup check passes and KB2 has no bookings left to print.
	''' </summary>
	Private Function CheckData() As Boolean

		Dim X As Boolean = Allgemein.SicherungOK()

		If X = False Then
			If WSMsgBox("Bevor Sie einen Monatsabschluss durchführen, muss eine aktuelle Datensicherung vorhanden sein." & vbCr &
						"Ohne diese Datensicherung kann der Monatsabschluss nicht durchgeführt werden." & vbCr & vbCr &
						"Möchten Sie diese Datensicherung jetzt durchführen?",
						"Monatsabschluss - Fehlende Datensicherung", Declarations.WSMsgBoxButtons.YesNo, Declarations.TDStandardIcon.[Error]) = TaskDialogResult.Yes Then
				' Answering Yes only starts the program registered under this ID; the closing
				' itself is not resumed.
				WSStart.CallProgID(99010)
			End If

			' After the backup prompt False is returned whatever the answer, so the print check is
			' not reached and the user must start the closing again.
			Return X
		End If

		' X is reused: it becomes True only when the DruckBuchungen collection is empty.
		X = Allgemein.KB2.DruckBuchungen.Count = 0
		If X = False Then
			If WSMsgBox("Das Kassenbuch II muss noch ausgedruckt werden." & vbCr &
						"Ohne diesen Ausdruck kann der Monatsabschluss nicht durchgeführt werden." & vbCr & vbCr &
						"Möchten Sie den Ausdruck jetzt vornehmen?",
						"Monatsabschluss - Kassenbuch drucken", Declarations.WSMsgBoxButtons.YesNo, Declarations.TDStandardIcon.[Error]) = TaskDialogResult.Yes Then
				WSStart.CallProgID(92220)
			End If
		End If

		Return X

	End Function

	''' <summary>
	''' Snapshots the month's totals into the year values; with Jahresabschluss True the month
	''' closing call is skipped, but the values are still committed and Entnahme is still reset.
	''' </summary>
	Private Sub ClearData(Optional ByVal Jahresabschluss As Boolean = False)

		' The Integer month is converted to eMonat, which is the index that Jahreswert expects.
		Dim Monat As eMonat = mMonat

		With Allgemein.KB2
			.Vorablieferungen.Clear(True)
			.Jahreswert(Monat, eJahreswert.KBNummer) = IntVal(.Nummer)
			.Jahreswert(Monat, eJahreswert.Eingezahlt) = .Summen.Eingezahlt
			.Jahreswert(Monat, eJahreswert.Gebuehren) = .Summen.Gebuehren
			.Jahreswert(Monat, eJahreswert.Kleinbetraege) = .Summen.Kleinbetraege
			.Jahreswert(Monat, eJahreswert.DokuPauschale) = .Summen.DokuPauschale
			.Jahreswert(Monat, eJahreswert.Wegegeld) = .Summen.Wegegeld
			.Jahreswert(Monat, eJahreswert.Reisekosten) = .Summen.Reisekosten
			.Jahreswert(Monat, eJahreswert.AuslagenPauschale) = .Summen.AuslagenPauschale
			.Jahreswert(Monat, eJahreswert.SonstigeAuslagen) = .Summen.AuslagenSp10A
			.Jahreswert(Monat, eJahreswert.Ausgezahlt) = .Summen.Auszuzahlen
			.Jahreswert(Monat, eJahreswert.WegegeldPKH) = .Summen.PKHWegegeld
			.Jahreswert(Monat, eJahreswert.AuslagenPKH) = .Summen.PKHAuslagen
			' The retained allowance for this month is always stored as zero.
			.Jahreswert(Monat, eJahreswert.EinbehalteneEntschaedigung) = 0
			.Jahreswert(Monat, eJahreswert.EinbehalteneVerguetung) = mVerguetung
			.Jahreswert(Monat, eJahreswert.AbgelieferteGebuehrenanteile) = mAbzuliefern
			' Stores the same small-amount sum as Kleinbetraege above, so both year values match
			' for this month.
			.Jahreswert(Monat, eJahreswert.AbgelieferteKleinbetraege) = .Summen.Kleinbetraege
			.Jahreswert(Monat, eJahreswert.Auslagen10B) = .Summen.AuslagenSp10B
			.Jahreswert(Monat, eJahreswert.Auszahlen10B) = .Summen.EntnahmeSp10B

			' The year values are read from Summen and committed before MonatsAbschluss runs, so
			' they hold the totals as they were before the book is closed.
			.Commit()

			If Jahresabschluss = False Then
				' The quarter-end flag comes from the month, so month 6 gives True and month 7
				' gives False.
				.MonatsAbschluss(mMonat Mod 3 = 0)
			End If

		End With

		' Entnahme is reset after the With block in both modes, including during a year-end run.
		Allgemein.KB2.Entnahme = 0

	End Sub

	''' <summary>
	''' Releases the printer references and the wizard; the null-conditional call skips Dispose when
	''' no wizard was ever created.
	''' </summary>
	Private Sub clsAbschluss_DisposeWS() Handles Me.DisposeWS

		mDrucker = Nothing
		mSchlussDrucker = Nothing
		Assi?.Dispose()
		Assi = Nothing

	End Sub

End Class
