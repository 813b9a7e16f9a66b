' Keeps the totals, the last-booking panel and the helper choices of the KB2 entry form in step
' with the loaded bookings. BildeSummen refreshes the totals and the page and line counters. On
' first start with a non-zero Saldo it switches the form into split mode (mAufteil), which
' Buchungslisten, NachnahmeVorschuss, BuchenErlauben and the unload handler then check to block or
' allow actions. NachnahmeVorschuss counts open items or KB-I advances for the entered DR number
' and hands them to ShowTabelle. LiesBuchungenLandeskasse fills mBuchungen with a file's bookings,
' which cmdStornoLK_Click offers for reversal.
Imports Workshop.GVDaten
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Imports wsGV = Workshop.GV.wsGVControls
Imports Workshop.GV

Partial Public Class frmKB2
	Inherits WSRtmNet.WSFormUC
	Implements WSRtmNet.iRecordChecker



	''' <summary>
	''' Enables the Lastschrift button only when at least one file matching "LA*_*.win" exists in
	''' the app data directory, and keeps the matches in mFeldLa. In split mode the button is
	''' disabled and no files are read. On FehlerKB2Druk or FehlerNaechsteKBNr it returns without
	''' touching the button.
	''' </summary>
	Private Sub Buchungslisten()
		Dim FL As Int32

		If mAufteil Then
			ButtonEnabled(myButtons.btnLastschrift) = False
			Return
		End If
		If FehlerKB2Druk Then Return
		If FehlerNaechsteKBNr Then Return
		If mAufteil Then
			ButtonEnabled(myButtons.btnLastschrift) = False
			Return
		End If
		mNeueLastschriften = False
		clsRtm.WSErase(mFeldLa)
		FL = clsRtm.GetAllFiles(clsRtm.MakePath(WSStart.App_DataDir),
		  "LA*_*.win", mFeldLa, True, -1, False, False)
		' Joining with "|" and splitting again rebuilds mFeldLa as a fresh zero-based string array
		' of the found entries.
		If FL > 0 Then
			Dim si As String = Join(mFeldLa, "|")
			Dim sp() As String = Split(si, "|")
			mFeldLa = sp
		End If

		ButtonEnabled(myButtons.btnLastschrift) = (FL > 0)

	End Sub
	''' <summary>
	''' Label mlblSummen(n) for n = 3..15 shows Buch.Summe(n + 1) plus the matching carried total
	''' from Allgemein.KB2.Summen, so label and sum column indexes are offset by one.
	''' </summary>
	<System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)>
	Private Sub BildeSummen()
		Dim Buch As clsKB2Speicher
		Dim AnzBuchsum As Int32
		Dim wsBuch As KB2Buchung
		Dim Bst As Int32

		AnzBuchsum = mKB2.DruckBuchungen.Count
		' Only on first start: a non-zero Saldo puts the form into split mode and enables the
		' amounts group. It also calls Buchungslisten, which in that mode disables the Lastschrift
		' button.
		If FirstStart Then
			FehlerKB2Druk = False
			mBuchungVorhanden = AnzBuchsum > 0
			NochAufZuteilen = mKB2.Saldo
			If NochAufZuteilen <> 0.0 Then
				mAufteil = True
				grpBetraege.Enabled = True
				Buchungslisten()
			End If
		End If
		If Not mKB2.DruckBuchungen Is Nothing Then
			' The booking count is used as the index of the booking shown in the last-booking
			' panel. The panel is filled and made visible only when that lookup returns an object.
			If mKB2.DruckBuchungen.Count > 0 AndAlso Not mKB2.DruckBuchungen.Buchung(AnzBuchsum) Is Nothing Then
				wsBuch = mKB2.DruckBuchungen.Buchung(AnzBuchsum)
				mlblLetzteBuchung(0).Text = wsBuch.Nummer
				mlblLetzteBuchung(1).Text = clsCommon.DateTo8(wsBuch.Datum)
				mlblLetzteBuchung(2).Text = Allgemein.MachDRNr6st(wsBuch.DRNr, True)
				mlblLetzteBuchung(3).Text = clsRtm.WSStr(wsBuch.Eingezahlt, 2, False, False)
				mlblLetzteBuchung(4).Text = clsRtm.WSStr(wsBuch.Gebuehren, 2, False, False)
				mlblLetzteBuchung(5).Text = clsRtm.WSStr(wsBuch.Kleinbetraege, 2, False, False)
				mlblLetzteBuchung(6).Text = clsRtm.WSStr(wsBuch.DokuPauschale, 2, False, False)
				mlblLetzteBuchung(7).Text = clsRtm.WSStr(wsBuch.Wegegeld, 2, False, False)
				mlblLetzteBuchung(8).Text = clsRtm.WSStr(wsBuch.Reisekosten, 2, False, False)
				mlblLetzteBuchung(9).Text = clsRtm.WSStr(wsBuch.AuslagenPauschale, 2, False, False)
				mlblLetzteBuchung(10).Text = clsRtm.WSStr(wsBuch.AuslagenSp10A, 2, False, False)
				mlblLetzteBuchung(11).Text = clsRtm.WSStr(wsBuch.AuslagenSp10B, 2, False, False)
				mlblLetzteBuchung(12).Text = clsRtm.WSStr(wsBuch.Auszuzahlen, 2, False, False)
				mlblLetzteBuchung(13).Text = clsRtm.WSStr(wsBuch.EntnahmeSp10B, 2, False, False)
				mlblLetzteBuchung(14).Text = clsRtm.WSStr(wsBuch.PKHWegegeld, 2, False, False)
				mlblLetzteBuchung(15).Text = clsRtm.WSStr(wsBuch.PKHAuslagen, 2, False, False)
				mlblLetzteBuchung(16).Text = wsBuch.Vermerk
				wsBuch = Nothing
				mBuchungVorhanden = True
				CheckAuslagen()
				grpLetzteBuchung.Visible = True
			End If

			Buch = mKB2.DruckBuchungen
			mlblSummen(3).Text = clsRtm.WSStr(Buch.Summe(4) + Allgemein.KB2.Summen.Eingezahlt, 2, False, False)
			mlblSummen(4).Text = clsRtm.WSStr(Buch.Summe(5) + Allgemein.KB2.Summen.Gebuehren, 2, False, False)
			mlblSummen(5).Text = clsRtm.WSStr(Buch.Summe(6) + Allgemein.KB2.Summen.Kleinbetraege, 2, False, False)
			mlblSummen(6).Text = clsRtm.WSStr(Buch.Summe(7) + Allgemein.KB2.Summen.DokuPauschale, 2, False, False)
			mlblSummen(7).Text = clsRtm.WSStr(Buch.Summe(8) + Allgemein.KB2.Summen.Wegegeld, 2, False, False)
			mlblSummen(8).Text = clsRtm.WSStr(Buch.Summe(9) + Allgemein.KB2.Summen.Reisekosten, 2, False, False)
			mlblSummen(9).Text = clsRtm.WSStr(Buch.Summe(10) + Allgemein.KB2.Summen.AuslagenPauschale, 2, False, False)
			mlblSummen(10).Text = clsRtm.WSStr(Buch.Summe(11) + Allgemein.KB2.Summen.AuslagenSp10A, 2, False, False)
			mlblSummen(11).Text = clsRtm.WSStr(Buch.Summe(12) + Allgemein.KB2.Summen.AuslagenSp10B, 2, False, False)
			mlblSummen(12).Text = clsRtm.WSStr(Buch.Summe(13) + Allgemein.KB2.Summen.Auszuzahlen, 2, False, False)
			mlblSummen(13).Text = clsRtm.WSStr(Buch.Summe(14) + Allgemein.KB2.Summen.EntnahmeSp10B, 2, False, False)
			mlblSummen(14).Text = clsRtm.WSStr(Buch.Summe(15) + Allgemein.KB2.Summen.PKHWegegeld, 2, False, False)
			mlblSummen(15).Text = clsRtm.WSStr(Buch.Summe(16) + Allgemein.KB2.Summen.PKHAuslagen, 2, False, False)
			Buch = Nothing
		End If

		' The counters assume 26 lines per page. For example, 53 bookings give 53 \ 26 = 2
		' "Seiten" and 53 Mod 26 = 1 "Zeile". The singular form is used only when the value is
		' exactly 1.
		Bst = AnzBuchsum \ 26
		mlblSummen(0).Text = Bst.ToString & " Seite" & If(Bst = 1, Nothing, "n")
		mlblSummen(1).Text = CStr(AnzBuchsum Mod 26) & " Zeile" & If(AnzBuchsum Mod 26 = 1, Nothing, "n")

		' The expected position is one past the current number of transfers.
		lblUebListe.Text = "nächste Überweisung in Liste-Nr. " & mKB2.ListNrUeberweisungen & ", voraussichtlich an Position " & Allgemein.Ueberweisungen.Count + 1

	End Sub
	''' <summary>
	''' Builds a "|"-separated list headed by "Aktion", adding each option only when its flag is
	''' set, and returns the selection index.
	''' </summary>
	Private Function SelBoxNNKB1(Optional NachNahmen As Boolean = True, Optional KB1Entnahmen As Boolean = True) As Int32
		Dim nB As Int32, vBx As String = "Aktion"

		If NachNahmen Then vBx &= "|Offene Posten verbuchen"
		If KB1Entnahmen Then vBx &= "|Geld aus KB I verwenden"
		If mVorbehalteneKostenVorhanden Then vBx &= "|Vorbehaltene Kosten verbuchen"

		'--- last |
		If Strings.Right(vBx, 1) = "|" Then vBx = Strings.Left(vBx, Len(vBx) - 1)

		' The result is read back from nB after the call, not taken from SelectBox's return value.
		clsRtm.SelectBox(clsRtm.SelectboxConvertTextToItemHelper(vBx), nB, -1, eStartPosition.keine, 0, False, eSelectboxStyle.Liste)
		SelBoxNNKB1 = nB

	End Function
	''' <summary>
	''' In split mode only the KB-I path (GeldAusKBI) goes on. A count of zero shows a notice and
	''' refocuses the DR field. A negative count only resets mGewaehlteKB1Nr to -1, without a
	''' message. A positive count opens the table.
	''' </summary>
	Private Sub NachnahmeVorschuss(
	  Optional Nachnahme As Boolean = True, Optional GeldAusKBI As Boolean = False)
		If mAufteil Then
			If Not GeldAusKBI Then Exit Sub
		End If

		' An empty DR field gives Nothing. GetAnzahlNachnahmen treats that, like any value of two
		' characters or fewer, as no filter, so all open items are counted.
		If Len(wsDRNr.Text) > 0 Then mDRNr = wsDRNr.Text Else mDRNr = Nothing
		Dim Titel As String
		Dim AnzOP As Int32
		If Nachnahme Then
			AnzOP = GetAnzahlNachnahmen(mDRNr)
			mAnzahlOP = AnzOP
		Else
			mGewaehlteOPVorsch = -1
			' Besides returning the count, this call fills RestKB1, which KB1Entnahme later reads.
			AnzOP = Allgemein.LeseKB1Dat(mDRNr, RestKB1, Nothing)
			mAnzahlKB1 = AnzOP
		End If
		If AnzOP < 1 Then
			If AnzOP = 0 Then
				If Nachnahme Then
					Titel = "Offene Posten"
				Else
					Titel = "Vorschüsse aus dem KB-I"
				End If
				mVorschussOderOPGewaehlt = False
				clsRtm.WSMsgBox("Es sind keine " & Titel & " vorhanden.", "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
				If wsDRNr.Enabled Then clsRtm.WSSetFocus(wsDRNr)
			Else
				mGewaehlteKB1Nr = -1
			End If
		Else
			ShowTabelle(Nachnahme)
		End If

	End Sub
	''' <summary>
	''' A DR number longer than two characters is compared by IntVal against column 1 of each open
	''' item, walking rows 1 to Count. Shorter values return the total count unfiltered.
	''' </summary>
	Private Function GetAnzahlNachnahmen(ByVal DRNr As String) As Int32
		Dim AnzOP As Int32
		Dim Cnt As Int32
		Dim I As Int32
		Dim DRVergl As Int32

		With Allgemein.OffenePosten
			If Len(DRNr) > 2 Then
				AnzOP = 0
				DRVergl = clsRtm.IntVal(DRNr)

				Cnt = .Count
				For I = 1 To Cnt
					If clsRtm.IntVal(.Item(I, 1)) = DRVergl Then AnzOP += 1
				Next I
				GetAnzahlNachnahmen = AnzOP
			Else
				GetAnzahlNachnahmen = .Count
			End If
		End With
	End Function
	''' <summary>
	''' Checking the box selects register 1, unchecking it selects register 2. Any earlier advance
	''' or open-item choice is cleared and the DR caption is updated.
	''' </summary>
	Private Sub mchkDRI_Click(sender As Object, e As EventArgs) Handles mchkDRI.Click
		mVorschussOderOPGewaehlt = False
		mRegister = If(mchkDRI.Checked = True, 1, 2)

		ChangeDRCaption()
		clsRtm.WSSetFocus(wsDRNr)
	End Sub
	Private Sub chkInAkteBuchen_Click(sender As Object, e As EventArgs) Handles chkInAkteBuchen.Click
		mInAkteBuchen = chkInAkteBuchen.Checked
	End Sub

	Private d As Boolean
	Private mStornoLKLaeuft As Boolean
	''' <summary>
	''' mStornoLKLaeuft blocks re-entry while the selection box is open; it is reset at bye on every path.
	''' </summary>
	Private Sub cmdStornoLK_Click(sender As Object, e As EventArgs) Handles cmdStornoLK.Click
		If mStornoLKLaeuft Then Exit Sub
		mStornoLKLaeuft = True
		Dim I As Int32
		Dim Wo As String
		' With several bookings the list shows number, date, PKH total and note; a single booking
		' is taken without asking. The chosen PKHAuslagen is entered negated. When the booking
		' year differs from the current KB2 booking year, the note gets "/" plus the year's last
		' two digits.
		Dim wsBuch As KB2Buchung
		Dim Betrag As Double
		Dim Auswahl As Int32
		Dim Jahr As Int32

		If mBuchungen Is Nothing Then GoTo bye

		If mBuchungen.Count > 1 Then
			Wo = "Welche Buchung?"
			For I = 0 To mBuchungen.Count - 1
				wsBuch = mBuchungen(I)
				Betrag = wsBuch.PKHAuslagen + wsBuch.PKHWegegeld
				Wo &= "|Nr. " & wsBuch.Nummer.ToString & " vom " &
					 clsCommon.DateTo8(wsBuch.Datum) & ": " & FormatCurrency(Betrag) & " " & wsBuch.Vermerk

			Next I

			' SelectBox numbers the choices from 1, so Auswahl - 1 indexes mBuchungen, and 0 or less
			' means nothing was chosen.
			Auswahl = clsRtm.SelectBox(clsRtm.SelectboxConvertTextToItemHelper(Wo),
			  False, -1, eStartPosition.Letzter, 0, False, eSelectboxStyle.Liste)
		Else
			Auswahl = 1
		End If

		If Auswahl <= 0 Then GoTo bye
		wsBuch = mBuchungen(Auswahl - 1)

		If wsBuch Is Nothing Then GoTo bye
		txtPKHAuslagen.Text = clsRtm.WSStr(-wsBuch.PKHAuslagen, 2, False, False)
		Wo = wsBuch.Nummer.ToString
		clsCommon.CToD(wsBuch.Datum, Nothing, Nothing, Jahr)
		If Jahr <> Allgemein.BuchungsJahr(GVDaten.Enums.eSperren.KASSENBUCH2) Then
			Wo &= "/" & Strings.Right(Jahr, 2)
		End If
		txtVermerke.Text = "KB-II-Nr. " & Wo

bye:
		clsRtm.WSSetFocus(LastControl)
		mStornoLKLaeuft = False
	End Sub
	''' <summary>
	''' The automatic-calculation switches are re-read on every activation, so changes made
	''' elsewhere take effect. The caption follows the Aussendienst state, and the KB number is
	''' refreshed.
	''' </summary>
	Private Sub frmKB2_Activated(sender As Object, e As EventArgs) Handles Me.Activated
		clsRtm.WSSetFocus(ActiveControl)
		mAutoRechnen = Allgemein.Schalter.AuszuzahlenAutomatisch
		mAutoAuslagen = Allgemein.Schalter.AuslagenAutomatisch
		ButtonEnabled(myButtons.btnStorno) = True
		If Aussendienst.Lormeza = Aussendienst.eAD.adAKTIV Then
			Text = ADAKTIVCAPTION
		Else
			Text = DEFCAPTION
		End If
		txtKBNr.Text = mKB2.Nummer
	End Sub

	''' <summary>
	''' While an amount is still being split, closing is cancelled with a notice unless ToRTZ is
	''' set.
	''' </summary>
	Private Sub frmKB2_Unload(ByRef Cancel As Boolean) Handles Me.Unload
		If mAufteil Then
			If Not ToRTZ Then
				Cancel = True
				clsRtm.WSMsgBox("Es ist noch ein Betrag aufzuteilen.", "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
				clsRtm.WSSetFocus(wsDRNr)
			End If
		End If
	End Sub

	''' <summary>
	''' Collects the file's bookings from InfoDB(0) and from the previous booking year's InfoDB. It
	''' drops pairs that cancel each other and keeps only bookings with a positive PKH total. The
	''' result replaces mBuchungen and its count is returned. A null Akte returns 0 and leaves
	''' mBuchungen unchanged.
	''' </summary>
	Private Function LiesBuchungenLandeskasse(Akte As DRAkte) As Int32
		Dim I As Int32
		Dim X As Int32
		Dim lb As clsWSRecordSet
		Dim lb2 As clsWSRecordSet

		If Akte Is Nothing Then Return Nothing
		If mInfoSet Is Nothing Then
			' If opening either record set fails, that set stays Nothing and its year is simply
			' skipped, both now and on later calls.
			On Error Resume Next
			mInfoSet = mKB2.InfoDB(0).Records
			mInfoSet2 = mKB2.InfoDB(Allgemein.BuchungsJahr(GVDaten.Enums.eSperren.KASSENBUCH2) - 1).Records
			On Error GoTo 0
		End If

		If Not mInfoSet Is Nothing Then
			' Key 3 is read over the range from the DR number to the DR number followed by
			' clsCommon.LastChar.
			lb = mInfoSet.GetRange(3, Akte.DRNr, Akte.DRNr & clsCommon.LastChar,
			  Me)
		End If
		If Not mInfoSet2 Is Nothing Then
			lb2 = mInfoSet2.GetRange(3, Akte.DRNr, Akte.DRNr & clsCommon.LastChar,
			  Me)
		End If
		mBuchungen = New List(Of KB2Buchung)
		With mBuchungen
			If Not lb Is Nothing Then
				For I = 1 To lb.Count
					.Add(New KB2Buchung(lb.Record(I, False, False)))
				Next I
			End If
			If Not lb2 Is Nothing Then
				For I = 1 To lb2.Count
					.Add(New KB2Buchung(lb2.Record(I, False, False)))
				Next I
			End If

			Dim xBuchung As KB2Buchung
			Dim Summe() As Double
			If .Count > 0 Then
				ReDim Summe(.Count - 1)
				For I = 0 To .Count - 1
					xBuchung = .Item(I)
					' Each entry's PKH amount is PKHWegegeld + PKHAuslagen.
					Summe(I) += xBuchung.PKHWegegeld + xBuchung.PKHAuslagen
					xBuchung = Nothing
				Next I

				' Each negative sum is paired with the first entry that offsets it within 0.01,
				' and both are zeroed. For example, 25.00 and -25.00 both become 0 and are removed
				' below, so a reversed booking and its reversal disappear together.
				For I = 0 To .Count - 1
					If Summe(I) < 0.0 Then
						For X = 0 To .Count - 1
							If Math.Abs(Summe(X) + Summe(I)) < 0.01 Then
								Summe(I) = 0.0
								Summe(X) = 0.0
								Exit For
							End If
						Next X
					End If
				Next I
			End If

			' Sums of zero or less are removed: cancelled pairs, unmatched negatives and entries
			' without PKH amounts. Walking backwards keeps RemoveAt from shifting indexes still to
			' be checked. With no entries the loop body never runs.
			For I = .Count - 1 To 0 Step -1
				If Summe(I) <= 0.0 Then .RemoveAt(I)
			Next I

			Return .Count
		End With

	End Function
	''' <summary>
	''' Outside split mode, the first non-empty edit field in grpBetraege enables Buchen, Erledigung
	''' and Register and ends the scan. Empty fields met before it disable only Buchen, so
	''' Erledigung and Register are never disabled here.
	''' </summary>
	Private Sub BuchenErlauben()
		Dim contr As Control

		If mAufteil Then Exit Sub
		For Each contr In grpBetraege.Controls
			If TypeOf contr Is Editfield Then
				If Len(contr.Text) > 0 Then
					ButtonEnabled(myButtons.btnBuchen) = True
					ButtonEnabled(myButtons.btnErledigung) = True
					ButtonEnabled(myButtons.btnRegister) = True
					Exit For

				Else
					ButtonEnabled(myButtons.btnBuchen) = False
				End If
			End If
		Next contr
	End Sub

	''' <summary>
	''' Copies the reserved costs of mAkte into the entry fields, with SonstigeAuslagen going to
	''' txt10A. The note is built from the reserved-cost date and shown both in txtVermerke and on
	''' lblVorbKosten, whose tooltip holds the full KVO note.
	''' </summary>
	Private Sub VorbehalteneKostenHolen()
		Dim Vermerk As String

		If mAkte Is Nothing Then Return
		Dim wsKVO As clsKVO = mAkte.VorbehalteneKosten
		txtEingezahlt.Text = clsRtm.WSStr(wsKVO.Summe, 2, False, False)
		txtGebuehren.Text = clsRtm.WSStr(wsKVO.Gebuehren, 2, False, False)
		txtKleinbetrag.Text = clsRtm.WSStr(wsKVO.Kleinbetraege, 2, False, False)
		txtDokuPausch.Text = clsRtm.WSStr(wsKVO.DokuPauschale, 2, False, False)
		txt711.Text = clsRtm.WSStr(wsKVO.Wegegeld, 2, False, False)
		txt712.Text = clsRtm.WSStr(wsKVO.Reisekosten, 2, False, False)
		txtAuslagenPauschale.Text = clsRtm.WSStr(wsKVO.AuslagenPauschale, 2, False, False)
		txt10A.Text = clsRtm.WSStr(wsKVO.SonstigeAuslagen, 2, False, False)
		Vermerk = "Vorb. Kosten vom " & clsCommon.DateTo8(wsKVO.Datum)
		txtVermerke.Text = Vermerk
		ToolTipText(lblVorbKosten) = wsKVO.Vermerk
		lblVorbKosten.Text = Vermerk

		lblVorbKosten.Visible = True
		wsKVO = Nothing

	End Sub
	''' <summary>
	''' mAnzahlKB1 is set by NachnahmeVorschuss. With more than one KB-I entry the table is shown.
	''' Otherwise column 0 of RestKB1 is copied into Wo from index 1, leaving Wo(0) unset, entry 0
	''' is selected and the entry dialog opens. Nothing happens when RestKB1 is not bound.
	''' </summary>
	Private Sub KB1Entnahme()
		Dim I As Int32
		Dim Wo() As String

		If mAnzahlKB1 > 1 Then
			ShowTabelle(False)
		Else
			If clsRtm.IsBound(RestKB1) Then
				ReDim Wo(UBound(RestKB1) + 1)
				For I = 0 To UBound(RestKB1)
					Wo(I + 1) = RestKB1(I, 0)
				Next I
				mGewaehlteKB1Nr = 0
				ShowEingabe(Wo)
			End If
		End If
	End Sub

End Class
