' Builds the controls for each page of a three-page wizard that closes out a month. The wizard
' raises AssLoadPage with a page number, and the handler sets the element count and fills numbered
' Data slots with control types, captions and starting values. Those starting values are read from
' the class's m-fields and from Schalter.Bundesland. Page 1 collects the base data, with a layout
' that depends on the federal state. Page 2 holds the period, printer and transfer options. Page 3
' shows a summary built from computed amounts and, when private transfer is set, the bank fields.
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.Declarations

Partial Public Class clsAbschluss
	Inherits WSRtmNet.WSClass

#Region "Assistent und Assistenten Events"

	''' <summary>
	''' Runs once per page load with Page 1 to 3; any other number changes nothing but the title
	''' colours and symbol. Titel is returned ByRef. Hilfe is never assigned here, so it keeps the
	''' caller's value.
	''' </summary>
	Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage

		' The title colours are reset to white on black for every page because page 2 overrides
		' them with yellow or green. Without this reset, pages 1 and 3 would keep page 2's colours
		' after navigating back or forward.
		With Assi
			.MainTitleBackcolor = Color.White
			.MainTitleForecolor = Color.Black
			.Symbol = WSRtmNet.wsIcons.eIcons.ABSCHLUSS_MONAT

			Select Case Page
				Case 1
					Titel = "Geben Sie hier die Grunddaten ein"

					' Slots 1 to 29 are addressed on this page. Which of them receive a control
					' depends on the state branch below; the Vorablieferung pairs 11 to 18 are set
					' for every state.
					.Elemente = 29
					.ButtonEnabled(30) = False

					' Data(29) is unused by default and is set before the state-specific
					' block. For Baden-Württemberg, CreateCheckbox(29) later overwrites it, so this
					' line must stay ahead of that block.
					.Data(29).TypeOfControl = WSRtmNet.assControlType.eNothing

					With .Data(1)
						.TypeOfControl = assControlType.eOptionButton
						' The text before the tilde is the group title and the options are
						' separated by bars. The Result holds the month number as text, so mMonat
						' = 1 selects the first option. Four columns lay the twelve months out in
						' three rows.
						.Caption = "Abrechnungsmonat~&Januar|&Februar|&März|A&pril|Ma&i|J&uni|&Ju&li|Au&gust|S&eptember|O&ktober|&November|De&zember"
						.AutoSelect = True
						.TooltipText = "Wählen Sie den Abrechnungsmonat aus"
						.Result = mMonat.ToString
						.Columns = 4
					End With

					' Baden-Württemberg and Saarland get one flat fee share at index 4, which is the
					' first control. The other listed states get the graded limit and share
					' rows below.
					Select Case Schalter.Bundesland
						Case eBundeslaender.BADENW, eBundeslaender.Saarland
							'Zeile 2
							With .Data(4)
								.FirstControl = True
								.TypeOfControl = WSRtmNet.assControlType.eEditField
								.Typ = eEditfieldTypen.typWERT
								.Caption = "Gebührenanteil in %"
								.Max = 100
								.MaxLength = 6
								.AutoSelect = True
								.TooltipText = "Prozentualer Anteil"
								' The percentage is formatted with two digits, matching Decimals =
								' 2 so the field shows the stored value unchanged.
								.Result = WSStr(mProzentsatz1, 2)
								.Decimals = 2
							End With

							'Kontierungsdaten allgem. GV-depositenkonto für Entnahmevergütung

							If Schalter.Bundesland = eBundeslaender.BADENW Then
								' Only Baden-Württemberg gets the account, IBAN, EGVP, e-mail,
								' district and signing controls in slots 21 to 29. Saarland gets
								' nothing beyond the fee share in slot 4.
								With .Data(21)
									.TypeOfControl = WSRtmNet.assControlType.eEditField
									.Typ = eEditfieldTypen.typZIFFERN
									.MaxLength = 9
									.ShowUpDown = False
									.Caption = "&Debitorenkontonr."
									.Cuebanner = "Debitorennummer"
									.Result = mDebitorenkonto
								End With

								' CreateEditfield returns the created element, so the With block
								' can refine its type, length and extensions after creation.
								With .CreateEditfield(22, "&IBAN d. GV.", mIBANGV, "Geben Sie Ihre private IBAN ein", Nothing, -1, -1)
									.Typ = eEditfieldTypen.typZIFFERN
									.Decimals = 1
									.MaxLength = 35
									.Extensions = "@0KI@620"
								End With

								With .Data(23)
									.TypeOfControl = WSRtmNet.assControlType.eLabel
									.IconID = WSRtmNet.wsIcons.eIcons.INFORMATION
									.Hilfe = Chr(13)
									.Caption = "Die Abrechnung wird per EGVP an die entsprechenden Stellen übertragen." & Chr(13)
								End With


								With .Data(24) 'EGVP des Empfängers der Monatsabrechnung
									.TypeOfControl = WSRtmNet.assControlType.eEditField
									.Hilfe = "EGVP-Adresse des Empfängers des Monatsabschlusses"
									.Caption = "EGVP Poststelle"
									.Extensions = "@0E@630"
									.UseWidth = -1
									.Result = mEMailAbrSchein
								End With

								With .Data(25) ' E-Mail des Empfängers der Quartalsabrechnung
									.TypeOfControl = WSRtmNet.assControlType.eEditField
									.Hilfe = "E-Mail-Adresse des Empfängers des Quartalsabschlusses"
									.Caption = "E-Mail GV-Abrechnung"
									.Extensions = "@0M"
									.UseWidth = -1
									.Result = mEMailSchlusszusammenstellung
								End With

								With .Data(28)
									.TypeOfControl = WSRtmNet.assControlType.eListBox
									.Caption = "Kennung LG-Bezirk"
									' The inner Data property supplies the list entries from
									' mLGKennungen. The Result then selects the entry matching
									' mLGKennung as text.
									.Data = mLGKennungen
									.Result = mLGKennung.ToString
								End With

								.CreateCheckbox(29, "Abrechnungsschein s&ignieren", mSignieren, Nothing, Nothing)

							End If

						' Select Case takes the first matching Case, so a state already handled by
						' the branch above never reaches this list of numeric values.
						Case 1, 4, 5, 7, 8, 9, 11, 12, 16
							'Zeile 2
							With .Data(2)
								' NRW and Rheinland-Pfalz never get the additional compensation
								' field. The other states see it only in quarter-end months: for
								' June, 6 Mod 3 = 0, so the field appears and takes focus.
								If Not (Schalter.Bundesland = eBundeslaender.NRW) And Not (Schalter.Bundesland = eBundeslaender.RHEINLANDPFALZ) Then
									If mMonat Mod 3 = 0 Then
										.FirstControl = True
										.TypeOfControl = WSRtmNet.assControlType.eEditField
										.Typ = eEditfieldTypen.typWERT
										.ShowUpDown = True
										.MaxLength = 7
										.Decimals = 2
										.Hilfe = "siehe §§ 4 Abs. 1 o. 3, § 5 GVVergVO"
										.Caption = "zus. Vergütung"
										' The amount is formatted with Curr_Digits, not the fixed
										' 2 used for the limit and share fields.
										.Result = WSStr(mZusaetzlicheVerguetung, Curr_Digits)
									End If
								End If
							End With

							' The captions for slots 3 and 5 are set here rather than in their own
							' blocks below, since the Data(5) block assigns no caption.
							' Niedersachsen shows a single limit with an "über" amount; the other
							' states show a numbered limit with a "bis" amount.
							If Schalter.Bundesland = eBundeslaender.Niedersachsen Then
								.Data(3).Caption = "&Bemessungsgrenze"
								.Data(5).Caption = "über Betrag"
							Else
								.Data(3).Caption = "Bemessungsgrenze &1"
								.Data(5).Caption = "bis Betrag"
							End If

							'Zeile 3
							With .Data(3)
								' Outside quarter-end months field 2 is never shown, so row 3
								' must take focus instead. For May, 5 Mod 3 = 2 > 0, so the
								' limit field becomes first.
								If mMonat Mod 3 > 0 Then .FirstControl = True
								.TypeOfControl = WSRtmNet.assControlType.eEditField
								.Typ = eEditfieldTypen.typWERT
								.MaxLength = 8
								.AutoSelect = True
								.TooltipText = "Geben Sie hier die Bemessungsgrenze ein"
								.Result = WSStr(mBemessungsgrenze, 2)
								.Decimals = 2
							End With

							'Zeile 4 - Anteil1
							With .Data(4)
								.SameLine = True
								.TitleWidth = 160
								.TypeOfControl = WSRtmNet.assControlType.eEditField
								.Typ = eEditfieldTypen.typWERT
								.Caption = "Anteil in %"
								.Max = 100
								.MaxLength = 6
								.AutoSelect = True
								.TooltipText = "Prozentualer Anteil"
								.Result = WSStr(mProzentsatz1, 2)
								.Decimals = 2
							End With

							'Zeile 4 - Mehrbetrag1
							With .Data(5)
								.TypeOfControl = WSRtmNet.assControlType.eEditField
								.Typ = eEditfieldTypen.typWERT
								.MaxLength = 8
								.AutoSelect = True
								.Result = WSStr(mMehrbetrag1, 2)
								.Decimals = 2
							End With


							''Zeile 5 - Anteil2
							With .Data(6)
								.TitleWidth = 160
								.SameLine = True
								.TypeOfControl = WSRtmNet.assControlType.eEditField
								.Typ = eEditfieldTypen.typWERT
								.Caption = "Anteil in %"
								.MaxLength = 6
								.Max = 100
								.AutoSelect = True
								.TooltipText = "Prozentualer Anteil"
								.Result = WSStr(mProzentsatz2, 2)
								.Decimals = 2
							End With

							' For Niedersachsen the graded rows end at slot 6, so slots 7 to 10
							' receive no settings on this page.
							If Schalter.Bundesland = eBundeslaender.Niedersachsen Then
							Else
								'Zeile 5 - bis Betrag
								With .Data(7)
									.TypeOfControl = WSRtmNet.assControlType.eEditField
									.Typ = eEditfieldTypen.typWERT
									.Caption = "bis Betrag"
									.MaxLength = 8
									.AutoSelect = True
									.Result = WSStr(mMehrbetrag2, 2)
									.Decimals = 2
								End With

								''Zeile 6 - Anteil3
								With .Data(8)
									.TitleWidth = 160
									.SameLine = True
									.TypeOfControl = WSRtmNet.assControlType.eEditField
									.Typ = eEditfieldTypen.typWERT
									.Caption = "Anteil in %"
									.MaxLength = 6
									.Max = 100
									.AutoSelect = True
									.Result = WSStr(mProzentsatz3, 2)
									.Decimals = 2
								End With
								'Zeile 6 - Dritten Mehrbetrag anzeigen
								With .Data(9)
									.TypeOfControl = WSRtmNet.assControlType.eEditField
									.Typ = eEditfieldTypen.typWERT
									.Caption = "über Betrag"
									.MaxLength = 8
									.AutoSelect = True
									.Result = WSStr(mMehrbetrag3, 2)
									.Decimals = 2
								End With

								''Zeile 7 - Anteil4
								With .Data(10)
									.TitleWidth = 160
									.SameLine = True
									.TypeOfControl = WSRtmNet.assControlType.eEditField
									.Typ = eEditfieldTypen.typWERT
									.Caption = "Anteil in %"
									.MaxLength = 6
									.Max = 100
									.AutoSelect = True
									.Result = WSStr(mProzentsatz4, 2)
									.Decimals = 2
								End With

							End If

							'Zeile 19 beschäftigungsgrad

							With .Data(19)
								.TypeOfControl = WSRtmNet.assControlType.eOptionButton
								.Caption = "Beschäftigungsgrad~V&ollzeit beschäftigt|&Teilzeit beschäftigt"
								.Columns = 2
								' Option results are the 1-based position of the chosen option, so
								' "2" selects Teilzeit.
								If mTeilzeit Then
									.Result = "2"
								Else
									.Result = "1"
								End If
							End With

							'Zeile 20 Arbeitszeit reduziert um % (bis 99.99)

							With .Data(20)
								' Only this field and the IBAN field on page 3 set RaiseEvents.
								' This lets the wizard report edits to the reduced working time.
								.RaiseEvents = True
								.TypeOfControl = WSRtmNet.assControlType.eEditField
								.Typ = eEditfieldTypen.typWERT
								.Decimals = 2
								.MaxLength = 5
								.Min = 0.0
								.Max = 100
								.UseWidth = 100
								.Caption = "Arbeitszeit reduziert um %"
								.Result = mReduzierteArbeitszeit
							End With


							'Zeilen 26 + 27 Dienstfähigkeit

							If Schalter.Bundesland = eBundeslaender.Hessen Or Schalter.Bundesland = eBundeslaender.MECKPOMM Then
								' Only Hessen and Mecklenburg-Vorpommern get the service capacity
								' option and its percentage. The same two states get the reduction
								' warning in the page 3 summary.
								With .Data(26)
									.TypeOfControl = WSRtmNet.assControlType.eOptionButton
									.Columns = 2
									.Caption = "Dienstfähigkeit~Voll dienstfähig|Begrenzt dienstfähig"
									If mBegrenztDienstfaehig Then
										.Result = "2"
									Else
										.Result = "1"
									End If
								End With

								With .Data(27)

									.TypeOfControl = WSRtmNet.assControlType.eEditField
									.Typ = eEditfieldTypen.typWERT
									.Decimals = 2
									.MaxLength = 5
									.Min = 0.0
									.Max = 100
									.UseWidth = 100
									.Caption = "Begrenzt dienstfähig um %"
									.Result = mReduzierteDienstzeit

								End With

							End If


					End Select


					' Runs after the state Select, so every state gets the same four
					' Vorablieferung rows. The slots pair up as date at odd index i and amount at
					' i + 1.
					Dim i As Integer
					i = 11
					' i takes the values 11, 13, 15 and 17, covering slots 11 to 18. The loop
					' stops once i reaches 19.
					Do
						With .Data(i)
							' Only the first pair carries a Hilfe text, which acts as the heading
							' for the whole block of four rows.
							If i = 11 Then .Hilfe = Chr(13) & "Vorablieferungen nach § 54 GVO"
							.TypeOfControl = WSRtmNet.assControlType.eEditField
							.Typ = eEditfieldTypen.typDATUM
							.MaxLength = 8
							.Caption = "Datum Vorablieferung"

							.UseWidth = 265

						End With

						' The amount is placed on the same row as its date, indented by
						' LeftDistance.
						With .Data(i + 1)

							If i = 11 Then .Hilfe = Chr(13) & "  "
							.SameLine = True
							.TitleWidth = 100
							.TypeOfControl = WSRtmNet.assControlType.eEditField
							.Typ = eEditfieldTypen.typWERT
							.MaxLength = 8
							.Decimals = 2
							.LeftDistance = 30
							.Caption = "Betrag"

						End With
						i = i + 2
					Loop Until i > 17

					' The loop sets only the layout, so the stored dates and amounts are filled in
					' afterwards. Dates go through DateTo6 and amounts through WSStr with
					' Curr_Digits.
					.Data(11).Result = DateTo6(mDatumEntn1)
					.Data(13).Result = DateTo6(mDatumEntn2)
					.Data(15).Result = DateTo6(mDatumEntn3)
					.Data(17).Result = DateTo6(mDatumEntn4)
					.Data(12).Result = WSStr(mEntnahme1, Curr_Digits)
					.Data(14).Result = WSStr(mEntnahme2, Curr_Digits)
					.Data(16).Result = WSStr(mEntnahme3, Curr_Digits)
					.Data(18).Result = WSStr(mEntnahme4, Curr_Digits)

				Case 2
					Titel = "Treffen Sie hier weitere Einstellungen"

					' Six slots are used here. Slot 6 shows a control only for Bremen.
					.Elemente = 6
					.ButtonEnabled(30) = False
					' Quarter-end months get a yellow "Quartalsabschluss" banner. For example, 9
					' Mod 3 = 0 gives yellow, while 8 Mod 3 = 2 gives the green banner with
					' FRMCAPTION.
					If mMonat Mod 3 = 0 Then
						.MainTitle = "Quartalsabschluss"
						.MainTitleBackcolor = Color.Yellow
						.MainTitleForecolor = Color.Black
					Else
						.MainTitle = FRMCAPTION
						.MainTitleBackcolor = Color.LawnGreen
						.MainTitleForecolor = Color.Black
					End If

					''Row 1
					With .Data(1)
						' Hilfe serves as the label text for this date field, and "bis zum" plays
						' the same role for slot 2 on the same row.
						.Hilfe = "Abrechnung vom"
						.TypeOfControl = WSRtmNet.assControlType.eEditField
						.AutoSelect = True
						.TooltipText = "Wählen Sie den Abrechnungszeitraum"
						.Result = mVonDatum
					End With

					With .Data(2)
						.SameLine = True
						.Hilfe = "bis zum"
						.TypeOfControl = WSRtmNet.assControlType.eEditField
						.AutoSelect = True
						.TooltipText = "Wählen Sie den Abrechnungszeitraum"
						.Result = mBisDatum
					End With

					' Slot 3 becomes a printer selector seeded with the stored device name, tray,
					' copy count and splitter distance.
					.CreateWSPrinter(3, mDevName, mSchacht, mAnzahlDrucke, False, False, False, True, Nothing, "Wählen Sie einen Drucker aus", mSplitterDistance)

					With .Data(4)
						.TypeOfControl = WSRtmNet.assControlType.eChkBox
						.Caption = "&Unterschrift drucken"
						' Checkbox results are "1" for checked and "0" for unchecked, the same
						' encoding used in slot 5.
						If mMitUnterschrift Then
							.Result = "1"
						Else
							.Result = "0"
						End If
					End With

					With .Data(5)
						.TypeOfControl = WSRtmNet.assControlType.eChkBox
						' Bremen's caption also covers the withdrawals due to the user, not only
						' the compensation.
						If Schalter.Bundesland = eBundeslaender.Bremen Then
							.Caption = "Ve&rgütung und Ihnen zustehende Entnahmen auf Privatkonto überweisen"
						Else
							.Caption = "Ve&rgütung auf Privatkonto überweisen"
						End If
						If mPrivatUeberweisen Then
							.Result = "1"
						Else
							.Result = "0"
						End If
					End With

					With .Data(6)
						If Schalter.Bundesland = eBundeslaender.Bremen Then
							.TypeOfControl = WSRtmNet.assControlType.eEditField
							.IconID = WSRtmNet.wsIcons.eIcons.INFORMATION
							.TooltipText = "Geben Sie hier die Kontoführungsgebühr für den abzuschließenden Monat an."
							.Caption = "K&ontoführungsgebühr"
							.MaxLength = 7
							.Typ = eEditfieldTypen.typWERT
							.Decimals = 2
							' A stored fee of zero or less leaves the Result untouched rather than
							' showing 0.00.
							If mKontoFuehrung > 0 Then
								.Result = WSStr(mKontoFuehrung, 2)
							End If
						Else
							' Outside Bremen the sixth slot still counts toward Elemente but
							' renders no control.
							.TypeOfControl = WSRtmNet.assControlType.eNothing
						End If
					End With

				Case 3
					Titel = "Monatsabschluss fertigstellen"
					' The current value of mPrivatUeberweisen decides whether slots 2 to 4 exist.
					' With it false, only the summary label is shown.
					If mPrivatUeberweisen Then
						.Elemente = 4
					Else
						.Elemente = 1
					End If
					' Button 30 is disabled on pages 1 and 2 and enabled only here.
					.ButtonEnabled(30) = True

					With .Data(1)
						Dim sZusammenfassung As String

						.TypeOfControl = WSRtmNet.assControlType.eLabel
						.IconID = WSRtmNet.wsIcons.eIcons.INFORMATION
						sZusammenfassung = "Zusammenfassung des Monatsabschlusses:" & vbNewLine & vbNewLine
						sZusammenfassung = sZusammenfassung & "Für den Abrechnungszeitraum " & DateTo8(mVonDatum) & " bis " & DateTo8(mBisDatum) & " ergeben sich folgende Werte:" & vbNewLine & vbNewLine


						sZusammenfassung = sZusammenfassung & " - Eingegangene Gebühren lfd. Monat: " & FormatCurrency(mGebuehren) & vbNewLine
						sZusammenfassung = sZusammenfassung & " - Eingegangene Doku-Pauschale lfd. Monat: " & FormatCurrency(mDokuPauschale) & vbNewLine
						' Bremen lists fees and Doku-Pauschale separately but omits their combined
						' sum.
						If Not Schalter.Bundesland = eBundeslaender.Bremen Then sZusammenfassung = sZusammenfassung & " - Summe Gebühren + Doku-Pauschale lfd. Monat: " & FormatCurrency(mGebuehren + mDokuPauschale) & vbNewLine

						sZusammenfassung = sZusammenfassung & " - Errechnete Vergütung: " & FormatCurrency(mVerguetung) & vbNewLine


						' When an additional compensation is present it is listed, and the Bremen
						' and Rheinland-Pfalz column sum is skipped. With a zero amount, those two
						' states show mSummePKH and all other states get only blank lines.
						If mZusaetzlicheVerguetung > 0 Then
							sZusammenfassung = sZusammenfassung & " - Zusätzl. Vergütung (§§ 4 Abs. 1 o. Abs. 3, § 5 GVVergVO): " & FormatCurrency(mZusaetzlicheVerguetung) & vbNewLine & vbNewLine & vbNewLine
						Else
							If Schalter.Bundesland = eBundeslaender.Bremen OrElse Schalter.Bundesland = eBundeslaender.RHEINLANDPFALZ Then
								sZusammenfassung = sZusammenfassung & " - Summe KB-II-Sp. 12 + 13: " & FormatCurrency(mSummePKH) & vbNewLine & vbNewLine
							Else
								sZusammenfassung = sZusammenfassung & vbNewLine & vbNewLine
							End If
						End If


						sZusammenfassung = sZusammenfassung & " - Abzuliefernde Gebühren: " & FormatCurrency(mAbzuliefern) & vbNewLine
						' The small-amount total is read directly from the KB2 sums rather than
						' from a field of this class.
						sZusammenfassung = sZusammenfassung & " - Kleinbeträge lfd. Monat: " & FormatCurrency(Allgemein.KB2.Summen.Kleinbetraege) & vbNewLine
						sZusammenfassung = sZusammenfassung & " - Summe Vorablieferungen: " & FormatCurrency(mAbzuziehen) & vbNewLine

						If Schalter.Bundesland = eBundeslaender.Niedersachsen Or Schalter.Bundesland = eBundeslaender.SACHSENANHALT Or Schalter.Bundesland = eBundeslaender.Thueringen Then
							' These three states get the column 12 + 13 total computed here from
							' the KB2 sums. Bremen and Rheinland-Pfalz use mSummePKH instead.
							sZusammenfassung = sZusammenfassung & " - Summe Sp. 12 + 13 KBII: " & FormatCurrency(Allgemein.KB2.Summen.PKHAuslagen + Allgemein.KB2.Summen.PKHWegegeld) & vbNewLine & vbNewLine
						End If

						sZusammenfassung = sZusammenfassung & vbNewLine & " - Abzuliefernder Restbetrag: " & FormatCurrency(mRestBetrag) & vbNewLine & vbNewLine

						If Schalter.Bundesland = eBundeslaender.Hessen Or Schalter.Bundesland = eBundeslaender.MECKPOMM Then
							If mTeilzeit Or mBegrenztDienstfaehig Then
								sZusammenfassung = sZusammenfassung & "ACHTUNG: Bemessungsgrenzen sind durch Teilzeit oder begrenzte Dienstfähigkeit reduziert!" & vbNewLine & vbNewLine
							End If
						End If

						' The button name in the text comes from the same standard-text lookup, so
						' the instruction matches the localized label.
						sZusammenfassung = sZusammenfassung & "Klicken Sie nun auf den Button """ & OptText(StandardText(StringIDs.OK)) & """ um die Abrechnung zu drucken und die Werte zu speichern."
						.Caption = sZusammenfassung
					End With

					If mPrivatUeberweisen Then

						' private Empfänger-IBAN
						With .Data(2)
							' Describes the shortcut entry for the IBAN: country code, bank code
							' and account number separated by spaces, then Enter.
							.Hilfe = "Vereinfachte IBAN-Eingabe: = " & Chr(34) & "DE + Leerz. + BLZ + Leerz. + Kto" & Chr(34) & "  dann ENTER"
							.RaiseEvents = True
							.Decimals = 1
							.TypeOfControl = assControlType.eEditField
							.Typ = eEditfieldTypen.typZIFFERN
							.Extensions = "@620"
							.Caption = "&IBAN"
							.MaxLength = 35
							.UseWidth = -1
							.Result = mKonto
						End With

						' private Empfänger-BIC
						With .Data(3)
							.TypeOfControl = WSRtmNet.assControlType.eEditField
							.Typ = eEditfieldTypen.typZIFFERN
							.Decimals = 1
							.ShowUpDown = False
							' Both the BIC and bank name extensions embed the name of the
							' DBs.BankenVerzeichnis database, which ties the two fields to that
							' directory.
							.Extensions = "@0BIC@1" & DBs.BankenVerzeichnis.DBName & ":1:Banken:0=5 , 1=2"
							.Caption = "&BIC"
							.MaxLength = 11
							.Result = mBLZ
						End With

						' private Empfänger-Bankname
						With .Data(4)
							.TypeOfControl = WSRtmNet.assControlType.eEditField
							.Typ = eEditfieldTypen.typALLES
							.Extensions = "@0Banken@1" & DBs.BankenVerzeichnis.DBName & ":2:Banken:0=2,-1=5@620"
							.Caption = "Ba&nk"
							.MaxLength = 30
							.Result = mBank
						End With
					End If

			End Select
		End With

	End Sub

#End Region

End Class
