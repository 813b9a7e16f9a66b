' Looks up German postal codes and place names in the Orte support database and derives place
' name, postal code, municipality key and federal state from them. MachOrte builds that database
' and its Index.wsd slot file from workshop.mdb when they are missing. HolInd reads the slot for
' one code to find its record. PLZOrt drives each lookup and falls back to modal grids, selection
' boxes and the Ortteile, Postfach and Strassen databases when a code has several places or a
' place has no single code. OrtsName and Bundesland wrap PLZOrt, and MehrOrte passes PLZOrt's
' several-places result on to OrtsName.
Imports System.Runtime.InteropServices

<ComVisible(False)>
Public Module clsPlzOrt
	''' <summary>
	''' PLZOrt sets this on each call from HolInd's result; OrtsName reads it afterwards.
	''' </summary>
	Private MehrOrte As Boolean

	Public Function OrtsSatzAusGeschl(ByVal Geschl As String) As clsWSRecordSet
		Dim Ausg As clsWSRecordSet = Nothing

		MachOrte(MakePath(SupportDBPath, "Orte"))
		Dim AktDB As clsWSDB = OpenWSDB(MakePath(SupportDBPath, "Orte"), True, False)
		' Returns Nothing when the database cannot be opened; otherwise the range covers every key
		' from Geschl up to Geschl followed by clsCommon.LastChar, which is every key that starts
		' with Geschl.
		If AktDB IsNot Nothing Then

			'... GemeindeKZ-Index wählen
			Ausg = AktDB.Records.GetRange(eOrteFelder.fOrteGemeindeSchluessel, Geschl, Geschl & clsCommon.LastChar, Nothing)
		End If

		Return Ausg
	End Function

	Public Function OrtsName(ByVal PLZ As String) As String
		' vbNullChar in Ort tells PLZOrt not to ask the user to pick among several places; PLZOrt
		' then fills Ort from the first matching record.
		Dim Ort As String = vbNullChar

		If PLZOrt(PLZ, Nothing, Nothing, Ort, Nothing, True) Then
			' A code shared by several places has no unique name, so the first place found is
			' dropped.
			If MehrOrte Then
				Ort = String.Empty

			End If

		Else
			Ort = String.Empty
		End If
		Return Ort
	End Function

	''' <summary>
	''' Returns True when a place was found and the ByRef outputs were filled. Input that starts
	''' with a digit is looked up by its first five characters, and the rest serves as a place-part
	''' hint. Other text is taken as a place name and shown in a grid, unless NurPLZ is set. An
	''' empty PLZ only resets the static state.
	''' </summary>
	Public Function PLZOrt(ByVal PLZ As String, ByVal Strasse As String, ByRef Postleitzahl As String, ByRef Ort As String,
						   Optional ByRef GemeindeKZ As String = Nothing, Optional ByVal NurPLZ As Boolean = False) As Boolean
		' These statics survive between calls: DBNichtVorhanden blocks lookups after a failed
		' open, and DBGeladen holds the number of the support database opened last (2 Orte, 3
		' Ortteile, 4 Postfach, 5 Strassen).
		Static DB As clsWSDB
		Static DBNichtVorhanden As Boolean
		Static DBGeladen As Integer

		Dim DateiName As String
		Dim WurdeSelect As Boolean
		Dim OrtsTeilText As String = Nothing
		Dim Grid As frmDatengrid
		Dim Auswahl As Integer
		Dim PostleitzahlenIndex As clsWSIndex
		Dim VerzeichnisIndex As Integer
		Dim i As Integer = 0
		Dim PLZAenderung As Boolean
		Dim AuswahlFelder() As Integer
		Dim Position As Integer
		Dim Index As Integer
		Dim AktRec As clsWSRecord = Nothing
		Dim Rec2Nr As Integer = 0
		Dim RecNr As Integer = 0
		Dim Range As clsWSRecordSet
		Dim HatGeaendert As Boolean = False

		MehrOrte = False
		WurdeSelect = False
		PLZAenderung = True
		Postleitzahl = Nothing

		If Len(PLZ) = 0 Then
			If DB IsNot Nothing Then
				DB = Nothing
			End If
			DBNichtVorhanden = False

			PLZAenderung = False

		ElseIf DBNichtVorhanden Then
			' Once the Orte index was missing, every later call fails here. Only the empty-PLZ
			' branch clears the flag.
			PLZAenderung = False

		Else
			Dim DatenBank As String = "Orte"

			'... Datenbank eingestellt?
			Index = 2

			' If another support database was loaded last, the cached DB is dropped before Orte is
			' opened.
			If DBGeladen > 0 Then

				'... Standardwert oder falsche DB
				If Not DBGeladen = Index Then
					If DB IsNot Nothing Then
						DB = Nothing
					End If
				End If
			End If
			DBGeladen = Index

			'... Datenbankname bestimmen
			DateiName = MakePath(SupportDBPath, DatenBank)
			MachOrte(DateiName)

			' Index.wsd is required even for name lookups, which never read it; if it is missing,
			' DBNichtVorhanden is set.
			If Exist(MakePath(DateiName & ".DBD", "Index.wsd")) Then
				DB = OpenWSDB(DateiName, True, False)

				If DB IsNot Nothing Then
					Dim Vergleich As String
					Dim KommaPos As Integer
					' AscW reads the first character, and 48–57 are the codes of the digits 0–9.
					' So "80331 Schwabing" is handled as a postal code and "Hamburg" as a place
					' name.
					Dim PLZc As Integer = AscW(PLZ)
					Dim AuswahlIndex As clsWSIndex
					Dim ZwischenRec As clsWSRecord

					If PLZc >= 48 AndAlso PLZc <= 57 Then

						If Len(PLZ) >= 5 Then
							' For "80331 Schwabing", Mid from position 6 gives " Schwabing", which
							' is trimmed to the hint "Schwabing", and PLZ becomes "80331". Input
							' shorter than five characters fails without a lookup.
							OrtsTeilText = LTrim(Mid(PLZ, 6))
							PLZ = Microsoft.VisualBasic.Left(PLZ, 5)

							VerzeichnisIndex = 4
							Position = 4

							' HolInd returns True when the slot marks several places. RecNr stays
							' 0 if the code is not a positive number, and becomes -1 if the slot
							' is empty or the file is missing.
							MehrOrte = HolInd(MakePath(DateiName & ".DBD", "Index.wsd"), PLZ, RecNr, Rec2Nr)

							If Not RecNr = 0 Then

								AuswahlIndex = DB.Records.Index(VerzeichnisIndex)

								If MehrOrte Then
									' A several-places slot holds a negative value, so MoveTo gets
									' "#" plus that value negated, and RecNr becomes the number of
									' the record found. If no record is found, RecNr stays
									' negative and the check below fails.
									AktRec = AuswahlIndex.MoveTo("#" & -RecNr, vbNullChar, Nothing)

									If AktRec IsNot Nothing Then RecNr = AktRec.Satznummer

								Else
									AktRec = DB.Records.Record(RecNr, False, False)

								End If

								If RecNr > 0 Then

									' Field 4 (fOrteZustellPLZ) must equal the requested code; on
									' a mismatch the code goes to the Rec2Nr choice below.
									If AktRec.Fields(Position) = PLZ Then
										If MehrOrte Then

											If Not Ort = vbNullChar Then
												' The selection text is pipe-separated and starts
												' with "PLZ " and the code. AuswahlFelder maps the
												' ordinal of each later item, counted from 1, to its
												' record number.
												DatenBank = "PLZ " & PLZ & "|"

												If Rec2Nr > 0 Then
													'... Instanz bestimmen
													ZwischenRec = DB.Records.Record(Rec2Nr, False, False)
													Vergleich = ZwischenRec.Fields(2)
													DatenBank &= Vergleich & "|"
													ReDim AuswahlFelder(1)
													AuswahlFelder(0) = ZwischenRec.Satznummer
													Auswahl = 1

													' i records hint matches through CheckName: 0 means
													' no match, a positive value is the ordinal of the
													' only match, and a negative value means two or more
													' items matched.
													i = CheckName(OrtsTeilText, Vergleich, 1, i)
													ZwischenRec = Nothing

												Else
													ReDim AuswahlFelder(0)
													Auswahl = 0

												End If

												Vergleich = AktRec.Fields(2)
												DatenBank &= Vergleich 'Aktueller Datensatz
												AuswahlFelder(Auswahl) = AktRec.Satznummer

												i = CheckName(OrtsTeilText, Vergleich, Auswahl + 1, i)

												' Walks the index forward while each record keeps
												' the same delivery code, adding every place found
												' to the text and to AuswahlFelder.
												Do
													AktRec = AuswahlIndex.MoveNext()
													If AktRec Is Nothing Then Exit Do

													If AktRec.Fields(Position) = PLZ Then
														Auswahl += 1
														Vergleich = AktRec.Fields(2)
														DatenBank &= ("|" & Vergleich)
														ReDim Preserve AuswahlFelder(Auswahl)

														AuswahlFelder(Auswahl) = AktRec.Satznummer

														i = CheckName(OrtsTeilText, Vergleich, Auswahl + 1, i)
													Else
														Exit Do
													End If
												Loop Until AuswahlIndex.EOFile

												' A single record (UBound 0) is taken directly.
												' Example: with items Altstadt (1), Nord (2) and Süd
												' (3), the hint "Nord" gives i = 2, so RecNr = 2 and
												' no dialog is shown; if no item or two items match,
												' the user chooses.
												If UBound(AuswahlFelder) = 0 Then
													RecNr = 1
												ElseIf i > 0 Then
													RecNr = i
												Else
													SelectBox(SelectboxConvertTextToItemHelper(DatenBank), RecNr, -1, Declarations.eStartPosition.keine, 0, False, Declarations.eSelectboxStyle.Liste)
												End If

												DatenBank = Nothing

												If RecNr > 0 Then

													'... RecNr wieder eine Ordnungsziffer (0: Abgebrochen)
													AktRec = DB.Records.Record(AuswahlFelder(RecNr - 1), False, False)

												Else
													AktRec = Nothing

												End If
											End If
										End If

									Else

										' When the record carries a different code and the slot
										' also names a second record, the user picks between the
										' two; otherwise the record is used as found.
										If Rec2Nr > 0 Then
											If Not Ort = vbNullChar Then
												'... Select-Array (Instanzen)
												ReDim AuswahlFelder(1)

												'... Frage-Text
												DatenBank = "PLZ " & PLZ & "|"
												DatenBank &= AktRec.Fields(2) & "|"

												AuswahlFelder(0) = AktRec.Satznummer

												ZwischenRec = DB.Records.Record(Rec2Nr, False, False)

												DatenBank &= ZwischenRec.Fields(2) 'Folgender Datensatz
												AuswahlFelder(1) = ZwischenRec.Satznummer
												ZwischenRec = Nothing

												SelectBox(SelectboxConvertTextToItemHelper(DatenBank), RecNr, -1, Declarations.eStartPosition.keine, 0, False, Declarations.eSelectboxStyle.Liste)

												If RecNr > 0 Then
													AktRec = DB.Records.Record(AuswahlFelder(RecNr - 1), False, False)

												Else
													AktRec = Nothing

												End If

											End If
										End If
									End If

									If RecNr > 0 Then
										Ort = AktRec.Fields(2)
										Postleitzahl = PLZ
										GemeindeKZ = AktRec.Fields(eOrteFelder.fOrteGemeindeSchluessel)
									Else
										PLZAenderung = False
									End If

									AktRec = Nothing
								Else
									PLZAenderung = False
								End If

								AuswahlIndex = Nothing
							End If
						Else
							PLZAenderung = False
						End If

					ElseIf Not NurPLZ Then
						' Normalises case for the name index, so "HAMBURG" and "hamburg" both
						' become "Hamburg".
						PLZ = LCase(PLZ)
						Mid(PLZ, 1, 1) = UCase(Microsoft.VisualBasic.Left(PLZ, 1))
						PostleitzahlenIndex = DB.Records.Index(2)
						PostleitzahlenIndex.MoveTo(PLZ, Nothing, Nothing)

						Grid = New frmDatengrid(PostleitzahlenIndex)
						With Grid
							.IndexObj = PostleitzahlenIndex
							.Caption = "Ortauswahl"
							.Go(New GoParams(Nothing, Nothing, Declarations.MDITypes.Modal, Nothing, wsIcons.eIcons.NOICON, Nothing))
							PLZAenderung = .OKClicked

							If PLZAenderung Then
								AktRec = .Record
								RecNr = AktRec.Satznummer
							End If

							PostleitzahlenIndex = Nothing
						End With
						Grid.Close()
						Grid = Nothing

						If PLZAenderung Then
							Ort = AktRec.Fields(eOrteFelder.fOrteName)
							GemeindeKZ = AktRec.Fields(eOrteFelder.fOrteGemeindeSchluessel)

							' When the delivery code and the PO box code are both present and
							' equal, that code is used; otherwise the user picks Zustellung,
							' Straße or Postfach, with the first one preset.
							If Len(AktRec.Fields(eOrteFelder.fOrteZustellPLZ)) > 0 And Len(AktRec.Fields(eOrteFelder.fOrtePostfachPLZ)) > 0 And AktRec.Fields(eOrteFelder.fOrteZustellPLZ) = AktRec.Fields(eOrteFelder.fOrtePostfachPLZ) Then
								Postleitzahl = AktRec.Fields(eOrteFelder.fOrteZustellPLZ)
							Else
								Auswahl = 1
								SelectBox(SelectboxConvertTextToItemHelper("Zustellung|Straße|Postfach"), Auswahl, -1, Declarations.eStartPosition.keine, 0, False, Declarations.eSelectboxStyle.Liste)

								' A cancelled choice fails the lookup. Otherwise the ordinal is
								' added to field number 3, so choice 1 reads field 4
								' (fOrteZustellPLZ) and choice 2 reads field 5.
								If Auswahl < 1 Then
									RecNr = 0

								ElseIf Len(AktRec.Fields(eOrteFelder.fOrteGemeindeSchluessel + Auswahl)) > 0 Then
									Postleitzahl = AktRec.Fields(eOrteFelder.fOrteGemeindeSchluessel + Auswahl)

								Else
									' No code is stored for that choice, so the place's field 1
									' becomes the key into Ortteile (choice 1) or Postfach (the
									' other choices).
									RecNr = 0

									'... Ortsteil-Name einsetzen
									OrtsTeilText = AktRec.Fields(1)
									If Auswahl = 1 Then
										Index = 3
										DatenBank = "Ortteile"
									Else
										Index = 4
										DatenBank = "Postfach"

									End If

									DateiName = MakePath(SupportDBPath, DatenBank)

									If ExistFolder(DateiName & ".DBD") Then
										' DBGeladen now names the opened database and also gives
										' the field that holds the postal code: 3 in Ortteile, 4
										' in Postfach.
										DBGeladen = Index
										DB = OpenWSDB(DateiName, True, False)

										If DB IsNot Nothing Then

											Position = DBGeladen
											DB.SetIndex(1)
											DB.Gehezu(OrtsTeilText)

											Auswahl = 0

											' For Ortteile the text starts with the place name and
											' a street-directory item. So choice 1 means the
											' street directory, and each later choice maps to the
											' AuswahlFelder entry one lower.
											DatenBank = Ort

											AuswahlFelder = Nothing

											If DBGeladen = 3 Then DatenBank &= "|(Straßenverzeichnis)"

											' Collects every row whose field 1 equals the key, in
											' index order; an Ortteile row without a code is shown
											' as "...".
											While DB.Fields(1) = OrtsTeilText
												Auswahl += 1

												If DBGeladen = 3 And Len(DB.Fields(Position)) = 0 Then
													Vergleich = "..."
												Else
													Vergleich = DB.Fields(Position)
												End If

												DatenBank &= ("|" & Vergleich)

												If DBGeladen = 3 Then
													DatenBank &= (" -" & DB.Fields(2))
												Else
													DatenBank &= (" PF " & DB.Fields(2) & "-" & DB.Fields(3))
												End If

												ReDim Preserve AuswahlFelder(Auswahl - 1)
												AuswahlFelder(Auswahl - 1) = DB.AktSatzNr

												DB.MoveNext()
											End While

											' With fewer than two rows no dialog is shown: a
											' single Ortteile row gives RecNr 1, which counts as
											' the street-directory choice, and no rows give 0.
											If Auswahl < 2 Then
												RecNr = Auswahl
											Else
												SelectBox(SelectboxConvertTextToItemHelper(DatenBank), RecNr, -1, Declarations.eStartPosition.keine, 0, False, Declarations.eSelectboxStyle.Liste)
											End If

											DatenBank = Nothing

											' Both the street-directory choice and a cancel leave
											' Postleitzahl empty, so the street search below runs
											' next.
											HatGeaendert = RecNr = 1 And DBGeladen = 3

											If Not HatGeaendert And RecNr > 0 Then
												If DBGeladen = 3 Then RecNr -= 1

												If RecNr > 0 Then
													AktRec = DB.Record(AuswahlFelder(RecNr - 1), False, False)
													Postleitzahl = AktRec?.Fields(Position)
												Else
													WurdeSelect = True
												End If
											Else
												Postleitzahl = Nothing
											End If
										End If
									End If

									If Not WurdeSelect Then
										If Len(Postleitzahl) = 0 Then
											RecNr = 0

											' The street database is tried first as Strassen, then
											' as a Strassen subfolder named after the place key.
											DateiName = MakePath(SupportDBPath, "Strassen")

											If Not ExistFolder(DateiName & ".DBD") Then
												DateiName = MakePath(SupportDBPath, "Strassen", OrtsTeilText)
											End If

											If ExistFolder(DateiName & ".DBD") Then
												DBGeladen = 5
												DB = OpenWSDB(DateiName, True, False)

												If DB IsNot Nothing Then
													' A table with more than five fields has fStrALORT
													' (field 6), so only streets whose ALORT starts with
													' the key are listed.
													If DB.Control.Felder > 5 Then
														Range = DB.Records.GetRange(ePLZFelder.fStrALORT, OrtsTeilText, OrtsTeilText & clsCommon.LastChar, Nothing)
													Else
														Range = DB.Records
													End If

													PostleitzahlenIndex = Range.Index(1)
													' A given Strasse positions the grid. The chosen
													' record supplies fStrPLZ as the code, and its
													' record number becomes RecNr.
													If Len(Strasse) > 0 Then PostleitzahlenIndex.MoveTo(Strasse, Nothing, Nothing)

													Grid = New frmDatengrid(PostleitzahlenIndex)
													With Grid
														.IndexObj = PostleitzahlenIndex
														.Caption = "Strassenauswahl"
														.Go(New GoParams(Nothing, Nothing, Declarations.MDITypes.Modal, Nothing, wsIcons.eIcons.NOICON, Nothing))
														PLZAenderung = .OKClicked

														If PLZAenderung Then
															AktRec = .Record

															If AktRec IsNot Nothing Then
																RecNr = AktRec.Satznummer
																Strasse = AktRec.Fields(ePLZFelder.fStrName)
																Postleitzahl = AktRec.Fields(ePLZFelder.fStrPLZ)
															End If
														Else
															' A cancelled street grid still leaves PLZAenderung
															' True, but RecNr stays 0, so the check below fails
															' the lookup.
															PLZAenderung = True
														End If

														PostleitzahlenIndex = Nothing
													End With
													Grid.Close()
													Grid = Nothing
												End If
											Else
												PLZAenderung = False
											End If

											' PLZAenderung is False here only when no Strassen
											' folder was found, which is the case that shows the
											' hint.
											If Not PLZAenderung Then
												If Not WurdeSelect Then
													If Len(Postleitzahl) = 0 Then
														PLZAenderung = False
														Postleitzahl = Nothing
														RecNr = 0

														WSMsgBox("Bitte benutzen Sie das Straßenverzeichnis der Post.", "Straßenverzeichnis", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
													End If
												End If
											End If
										End If
									End If
								End If
							End If

							' Any path that ends without a record number or a choice clears Ort
							' and GemeindeKZ and returns False.
							If RecNr < 1 Then
								Ort = Nothing
								GemeindeKZ = Nothing

								PLZAenderung = False
							End If
						Else
							PLZAenderung = False
						End If

					End If

					' Cuts the name at its first comma, so "Halle, Saale" becomes "Halle".
					If Len(Ort) > 0 Then
						KommaPos = InStr(Ort, ",")
						If KommaPos > 0 Then Ort = Microsoft.VisualBasic.Left(Ort, KommaPos - 1)
					End If

					DB = Nothing

				Else
					DBNichtVorhanden = True

					PLZAenderung = False
				End If
			Else
				DBNichtVorhanden = True

				PLZAenderung = False
			End If
		End If

		Return PLZAenderung
	End Function

	''' <summary>
	''' Compares without regard to case by searching for the shorter string inside the longer one;
	''' strings of equal length must be equal to match. The first match returns Position, a second
	''' match returns the previous result negated, and a negative input or an empty hint is passed
	''' through. Example: the hint "Nord" against "Hamburg-Nord" at Position 2 with MehrPosition 0
	''' returns 2, and a later match at 3 then returns -2.
	''' </summary>
	Private Function CheckName(ByRef Angabe As String, ByRef Vergleich As String, ByVal Position As Integer, ByVal MehrPosition As Integer) As Integer
		Dim PosName As Integer

		PosName = MehrPosition

		If Not MehrPosition < 0 Then

			Dim LenA As Integer = Len(Angabe)
			If LenA > 0 Then
				Dim LenV As Integer = Len(Vergleich)
				Dim Check As Boolean
				If LenA < LenV Then
					Check = InStr(1, Vergleich, Angabe, vbTextCompare) > 0

				Else
					Check = InStr(1, Angabe, Vergleich, vbTextCompare) > 0

				End If
				If Check Then
					If MehrPosition > 0 Then
						PosName = -MehrPosition
					Else
						PosName = Position
					End If
				End If
			End If
		End If
		Return PosName
	End Function


	''' <summary>
	''' KEIN and any unlisted value give an empty string.
	''' </summary>
	Public Function BundeslandName(ByVal LandNr As Declarations.eBundeslaender) As String
		Dim Ausg As String = String.Empty
		'... Ermitteln eines Bundeslandnamens

		Select Case LandNr
			Case Declarations.eBundeslaender.BADENW
				Ausg = "Baden-Württemberg"

			Case Declarations.eBundeslaender.BAYERN
				Ausg = "Bayern"

			Case Declarations.eBundeslaender.BERLIN
				Ausg = "Berlin"

			Case Declarations.eBundeslaender.BREMEN
				Ausg = "Bremen"

			Case Declarations.eBundeslaender.HAMBURG
				Ausg = "Hamburg"

			Case Declarations.eBundeslaender.HESSEN
				Ausg = "Hessen"

			Case Declarations.eBundeslaender.NIEDERSACHSEN
				Ausg = "Niedersachsen"

			Case Declarations.eBundeslaender.NRW
				Ausg = "Nordrhein-Westfalen"

			Case Declarations.eBundeslaender.RHEINLANDPFALZ
				Ausg = "Rheinland-Pfalz"

			Case Declarations.eBundeslaender.SAARLAND
				Ausg = "Saarland"

			Case Declarations.eBundeslaender.SCHLESWIG
				Ausg = "Schleswig-Holstein"

			Case Declarations.eBundeslaender.BRANDENBURG
				Ausg = "Brandenburg"

			Case Declarations.eBundeslaender.MECKPOMM
				Ausg = "Mecklenburg-Vorpommern"

			Case Declarations.eBundeslaender.SACHSEN
				Ausg = "Sachsen"

			Case Declarations.eBundeslaender.SACHSENANHALT
				Ausg = "Sachsen-Anhalt"

			Case Declarations.eBundeslaender.THUERINGEN
				Ausg = "Thüringen"
		End Select
		Return Ausg

	End Function

	Public Function Bundesland(ByVal PLZ As String) As String
		Dim GemeindeKZ As String = String.Empty
		'... Ermitteln eines Bundeslandes

		Dim ReturnWert As Integer
		Dim LandNr As Declarations.eBundeslaender
		Dim Ausg As String = String.Empty

		' vbNullChar suppresses the several-places choice, but name input still opens the place
		' grid because NurPLZ is False.
		Call PLZOrt(PLZ, Nothing, Nothing, vbNullChar, GemeindeKZ, False)

		If Len(GemeindeKZ) > 0 Then
			' The first two digits of the municipality key select the state; for example, a key
			' starting with "09" gives 9, which is Bayern.
			ReturnWert = IntVal(Microsoft.VisualBasic.Left(GemeindeKZ, 2))

			Select Case ReturnWert
				Case 1
					LandNr = Declarations.eBundeslaender.SCHLESWIG

				Case 2
					LandNr = Declarations.eBundeslaender.HAMBURG

				Case 3
					LandNr = Declarations.eBundeslaender.NIEDERSACHSEN

				Case 4
					LandNr = Declarations.eBundeslaender.BREMEN

				Case 5
					LandNr = Declarations.eBundeslaender.NRW

				Case 6
					LandNr = Declarations.eBundeslaender.HESSEN

				Case 7
					LandNr = Declarations.eBundeslaender.RHEINLANDPFALZ

				Case 8
					LandNr = Declarations.eBundeslaender.BADENW

				Case 9
					LandNr = Declarations.eBundeslaender.BAYERN

				Case 10
					LandNr = Declarations.eBundeslaender.SAARLAND

				Case 11
					LandNr = Declarations.eBundeslaender.BERLIN

				Case 12
					LandNr = Declarations.eBundeslaender.BRANDENBURG

				Case 13
					LandNr = Declarations.eBundeslaender.MECKPOMM

				Case 14
					LandNr = Declarations.eBundeslaender.SACHSEN

				Case 15
					LandNr = Declarations.eBundeslaender.SACHSENANHALT

				Case 16
					LandNr = Declarations.eBundeslaender.THUERINGEN

			End Select

			' Numbers outside 1–16 leave LandNr at its initial value; when that value equals KEIN,
			' the number itself is reported, for example "Bundesland 17".
			If LandNr = Declarations.eBundeslaender.KEIN Then
				Ausg = "Bundesland " & ReturnWert
			Else
				Ausg = BundeslandName(LandNr)

			End If
		End If
		Return Ausg
	End Function



	''' <summary>
	''' Makes the Orte database where it is missing: from its mask and the rows of table Orte in
	''' workshop.mdb, with Index.wsd holding each postal code's record number as HolInd reads it.
	''' </summary>
	Private Sub MachOrte(ByVal DateiName As String)
		' Index.wsd is written last, so its presence marks a finished build; if CreateWSDB fails,
		' the build is also skipped.
		If Exist(MakePath(DateiName & ".DBD", "Index.wsd")) OrElse Not CreateWSDB("Orte", DateiName) Then Exit Sub
		Dim Zeilen As New List(Of String())
		Dim Rs As WSDatareader = WSAllgemeinCode.OpenWorkshopMDB("SELECT * FROM Orte ORDER BY ZustellPLZ", Nothing, Nothing, Nothing, False, 0)
		If Rs IsNot Nothing AndAlso Rs.HasRows Then
			Do
				Zeilen.Add({Rs.StringItem(0), Rs.StringItem(1), Rs.StringItem(2), Rs.StringItem(3), Rs.StringItem(4)})
			Loop While Rs.Read
		End If
		Dim DB As clsWSDB = OpenWSDB(DateiName)
		If DB Is Nothing Then Exit Sub
		' One 4-byte slot per code from 1 to 99999; the slot for code p starts at (p-1)*4, so
		' 10115 starts at 40456.
		Dim Ind(99999 * 4 - 1) As Byte
		For Nr As Integer = 1 To Zeilen.Count
			Dim Rec As clsWSRecord = DB.Add()
			For i As Integer = 1 To 5
				' Column i-1 of each row fills field i, so the column order must match
				' eOrteFelder.
				Rec.Fields(i) = Zeilen(Nr - 1)(i - 1)
			Next
			Rec.Update()
			' Only the first two bytes of each slot are written, holding the record number as a
			' Short, so record numbers must stay within 32767. Rows that share a delivery code
			' overwrite each other, and the last row's number is kept.
			BitConverter.GetBytes(CShort(Nr)).CopyTo(Ind, IntVal(Zeilen(Nr - 1)(eOrteFelder.fOrteZustellPLZ - 1)) * 4 - 4)
		Next
		DB.Dispose()
		IO.File.WriteAllBytes(MakePath(DateiName & ".DBD", "Index.wsd"), Ind)
	End Sub

	'... Bestehen einer Postleitzahl prüfen
	'... hole Datensatznummer
	Private Function HolInd(ByVal DateiPfad As String, ByVal PLZ As String, ByRef Rec As Integer, ByRef Rec2 As Integer) As Boolean
		Dim Ergebnis As Short
		Dim PLZind As Integer = IntVal(PLZ)

		If PLZind > 0 Then
			Dim OrtsfileHandle As IO.FileStream = OpenBinaryAPIStream(DateiPfad, True, True)

			If OrtsfileHandle IsNot Nothing Then

				' Example: code 10115 needs at least 40460 bytes; Rec2 is read at 40458 and Rec at
				' 40456.
				If Not OrtsfileHandle.Length < PLZind * 4 Then
					Ergebnis = GetShortAPI(OrtsfileHandle, ((PLZind * 4) - 2), 2)
					Rec2 = Ergebnis

					Ergebnis = GetShortAPI(OrtsfileHandle, ((PLZind * 4) - 4), 2)
				End If

				OrtsfileHandle.Close()

				If Not Ergebnis = 0 Then
					HolInd = Ergebnis < 0
				Else
					Ergebnis = -1

				End If
			Else
				Ergebnis = -1

			End If

			Rec = Ergebnis
		End If
		Return HolInd
	End Function

#Region "Enums"
	''' <summary>
	''' Field numbers of the Orte database, in the column order MachOrte copies from workshop.mdb.
	''' </summary>
	<ComVisible(False)>
	Public Enum eOrteFelder
		fOrteALORT = 1
		fOrteName = 2 'Ortsname
		fOrteGemeindeSchluessel = 3
		fOrteZustellPLZ = 4
		fOrtePostfachPLZ = 5
	End Enum

	''' <summary>
	''' Field numbers of the Strassen database; PLZOrt filters by fStrALORT only when a table has
	''' more than five fields.
	''' </summary>
	Private Enum ePLZFelder
		fStrName = 1
		fStrVonNr = 2
		fStrBisNr = 3
		fStrPLZ = 4
		fStrOrtsteil = 5
		fStrALORT = 6
	End Enum
#End Region
End Module
