' Turns template variable names into text for a DRAkte case, and loads stored text blocks from the
' text database. getmTextReplacement handles names starting with "A", getNumericReplacement
' handles numeric names, and both return Nothing for names that are not theirs. Both report
' success only by setting the ByRef flag to True. GetTextFromDB finds a text by abbreviation, and
' ConvertTextFromRecField substitutes its variables and converts it to RTF. A module collection of
' abbreviations in progress makes a second request for the same abbreviation return empty until
' the first one finishes. getGerichtsart derives a court type from the letters in a file number.
Imports System.ServiceModel.Channels
Imports System.Collections.ObjectModel
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten.Enums
Imports Workshop.GVDaten.Printer
Imports Workshop.GVDaten.DBs

Partial Public Module DruckForm

	''' <summary>
	''' isOK is only ever set to True and never reset, so the caller must initialise it before
	''' calling.
	''' </summary>
	Private Function getmTextReplacement(Akte As DRAkte, Var As String, ByRef isOK As Boolean) As String
		Dim tmpText As String = String.Empty

		Dim Exec(3) As String
		Dim VN As Int32

		If Var.StartsWith("A") Then
			Select Case Var
				Case "AD" 'DR-Nr. ohne Bearbeiter
					' Drops the last two characters of DRNr, so "123401" gives "1234"; AJ below
					' keeps only those two characters.
					If Akte IsNot Nothing Then tmpText = Left(Akte.DRNr, Len(Akte.DRNr) - 2)
					isOK = True

				Case "AJ" 'DR-Nr. = Bearbeiternummer
					If Akte IsNot Nothing Then tmpText = Right(Akte.DRNr, 2)
					isOK = True

				Case "AY" 'Forderungsart
					If Akte IsNot Nothing Then
						tmpText = Akte.ForderungsartText
						' Padding with 29 spaces and cutting to 29 always yields exactly 29
						' characters.
						tmpText = Left(tmpText & Space(29), 29)
					End If
					isOK = True

				Case "AH" 'Forderung ohne Haupt- und Nebenforderung
					If Akte IsNot Nothing Then
						If Akte.FKDaten IsNot Nothing Then
							tmpText = WSRtmNet.clsRtm.WSStr(clsRtm.WSVal(Akte.FKDaten(FKFelder.fkForderung)), Curr_Digits)
							' Right-aligns the amount in a 12-character column, so a 7-character
							' "1234,50" gets 5 leading spaces.
							tmpText = New String(" "c, 12 - Len(tmpText)) & tmpText
						End If
					End If
					isOK = True

				Case "AF" 'verzinsliche Nebenkosten
					If Akte IsNot Nothing Then
						If Akte.FKDaten IsNot Nothing Then
							tmpText = WSRtmNet.clsRtm.WSStr(clsRtm.WSVal(Akte.FKDaten(FKFelder.fkKostenVerzinslich)), Curr_Digits)
							tmpText = New String(" "c, 12 - Len(tmpText)) & tmpText
						End If
					End If
					isOK = True

				Case "AK" 'Nebenkosten
					If Akte IsNot Nothing Then
						If Akte.FKDaten IsNot Nothing Then
							tmpText = WSRtmNet.clsRtm.WSStr(clsRtm.WSVal(Akte.FKDaten(FKFelder.fkKostenUnverzinslich)), Curr_Digits)
							tmpText = New String(" "c, 12 - Len(tmpText)) & tmpText
						End If
					End If
					isOK = True

				Case "AX"	       'Tagesdatum
					tmpText = GVDatum
					isOK = True

				Case "AV"
					If Akte IsNot Nothing Then
						If Akte.FKDaten IsNot Nothing Then
							tmpText = WSRtmNet.clsRtm.WSStr(clsRtm.WSVal(Akte.FKDaten(FKFelder.fkZuverzinsen)), Curr_Digits)
						End If
					End If
					isOK = True

				Case "AZ"
					If Akte IsNot Nothing Then
						If Akte.FKDaten IsNot Nothing Then
							tmpText = WSRtmNet.clsRtm.WSStr(clsRtm.WSVal(Akte.FKDaten(FKFelder.fkZinsSatz)), Curr_Digits)
						End If
					End If
					isOK = True

				Case "AA"	       'Beginn Zinsberechnung
					If Akte IsNot Nothing Then
						If Akte.Zinsen.Count > 0 Then
							' Zinsen is indexed from 1 here, so this is the first interest entry's
							' start date.
							tmpText = DateTo8(Akte.Zinsen(1).VonDatum)
						End If
					End If
					isOK = True

				Case "AB"
					If Akte IsNot Nothing Then tmpText = DateTo8(Akte.nebstProzentZinsenVom)
					isOK = True

				Case "AS" 'nebstProzentZinsen
					If Akte IsNot Nothing Then
						tmpText = WSRtmNet.clsRtm.WSStr(Akte.nebstProzentZinsen, Curr_Digits)
						' mText is a module-level field, not a local, so this assignment also
						' overwrites it for other code.
						mText = Akte.nebstProzentZinsenTypText
						If Len(mText) > 0 Then
							tmpText = tmpText & "+" & mText
						End If
					End If
					isOK = True

				Case "ALLETITEL"
					' The colon keeps isOK = True inside the single-line If, so without an Akte
					' the flag stays unchanged.
					If Akte IsNot Nothing Then tmpText = Akte.AlleTitel : isOK = True

				Case "AZTITEL"
					If Akte IsNot Nothing Then tmpText = Akte.Titel(1).AZ : isOK = True

				Case Else
					If Left(Var, 2) = "AG" Then
						' Fills name 1, name 2, street and postcode/town. An unknown AG name, or
						' an empty first line, leaves tmpText empty but still counts as resolved.
						HoleAGAdresse(REGKEY_NACHR, Exec(0), Exec(1), Exec(2), Exec(3), False)
						If Len(Exec(0)) > 0 Then
							Select Case Var
								Case "AGNAME1"
									tmpText = Exec(0)
								Case "AGNAME2"
									tmpText = Exec(1)
								Case "AGSTRASSE"
									tmpText = Exec(2)
								Case "AGPLZORT"
									tmpText = Exec(3)
							End Select
						End If
						isOK = True

					ElseIf Left(Var, 3) = "ADR" Then
						' Takes up to three characters after "ADR" as the field number of the
						' current debtor's address record, so "ADR12" gives 12.
						VN = clsRtm.IntVal(Mid(Var, 4, 3))
						tmpText = Nothing
						If VN > 0 Then
							If Akte IsNot Nothing Then
								If Akte.Schuldner(mSchuldnerNummer) IsNot Nothing Then
									If Akte.Schuldner(mSchuldnerNummer).AdressSatz IsNot Nothing Then
										With Akte.Schuldner(mSchuldnerNummer).AdressSatz
											If VN <= .Control.Felder Then
												' Chain fields produce no text but are still
												' reported as resolved, while a number beyond
												' Control.Felder is not.
												If Not .Control.Feld(VN).IsKette Then
													tmpText = .Fields(VN)
													Select Case .Control.Feld(VN).Typ
														Case Declarations.eTyp.wsZiffern, Declarations.eTyp.wsNumerisch
															tmpText = clsRtm.WSStr(clsRtm.WSVal(tmpText), Curr_Digits, True)
														Case Declarations.eTyp.wsDate
															tmpText = DateTo8(tmpText)
													End Select
												End If
												isOK = True
											End If
										End With
									End If
								End If
							End If
						End If
					Else
						' Any other A-name indexes the Anwender values by characters 2 to 4, so
						' "A05" gives 5. A result below 1 leaves isOK unchanged.
						VN = clsRtm.IntVal(Mid(Var, 2, 3))
						If VN >= 1 Then
							tmpText = Allgemein.Anwender(VN)
							isOK = True
						End If
					End If
			End Select

		Else
			tmpText = Nothing
		End If

		Return tmpText
	End Function

	Private Function getNumericReplacement(akte As DRAkte, var As String, ByRef isok As Boolean) As String
		Dim tmpText As String = String.Empty

		' Only "40" is known. Other numeric names return an empty string with isOK unchanged, and
		' non-numeric names return Nothing.
		If IsNumeric(var) Then
			Select Case var
				Case "40" 'Erfolgswert
					If akte IsNot Nothing Then tmpText = clsRtm.WSStr(akte.GesamtForderung, 2, True)
					isok = True
				Case Else

			End Select
		Else
			tmpText = Nothing
		End If

		Return tmpText
	End Function

	''' <summary>
	''' Strips every leading "#" from the caller's Var and returns the first remaining character, so
	''' "##X1" leaves Var as "X1" and returns "X".
	''' </summary>
	Private Function getPruefText(ByRef Var As String) As String
		Dim t As String = Left(Var, 1)
		If t = "#" Then
			Var = Mid(Var, 2)
			t = getPruefText(Var)
		End If
		Return t
	End Function

	''' <summary>
	''' Holds the keys "K" &amp; abbreviation for the texts currently being expanded.
	''' </summary>
	Private mDA_ReplaceText As Collection

	Public Function GetTextFromDB(Kuerzel As String, akte As DRAkte, Optional ByRef Kurzbezeichnung As String = Nothing) As String

		Dim result As String = String.Empty
		Dim records As clsWSRecord = Nothing
		If Len(Kuerzel) > 0 Then
			If DBs.DBs.Texte IsNot Nothing Then
				On Error Resume Next
				If mDA_ReplaceText Is Nothing Then
					mDA_ReplaceText = New Collection
				End If
				' Adding a key that already exists raises an error, which the error handler
				' swallows. Err.Number then skips the lookup, so a text already in progress yields
				' an empty result.
				mDA_ReplaceText.Add(Kuerzel, "K" & Kuerzel)
				If Err.Number = 0 Then
					With DBs.DBs.Texte.Records.Index(1)
						records = .FindRecord(Kuerzel)
						If records Is Nothing Then
							' The index lookup is retried with the lowercase abbreviation.
							records = .FindRecord(LCase(Kuerzel))
						End If
					End With
					If records IsNot Nothing Then
						' Fields(3) holds the text body and Fields(2) the short designation.
						result = ConvertTextFromRecField(akte, records)
						Kurzbezeichnung = records.Fields(2)
					Else
						clsRtm.WSMsgBox("Es wurde kein Text mit dem Kürzel """ & Kuerzel & """ gefunden.", "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information)
					End If
					mDA_ReplaceText.Remove("K" & Kuerzel)
				End If
				' Clears the error, including the one from a duplicate key, so it does not reach
				' the caller.
				Err.Clear()
			End If
		End If
		Return result
	End Function

	Private Function ConvertTextFromRecField(akte As DRAkte, Record As clsWSRecord) As String
		Dim result As String = Record.Fields(3)
		' The RTF escapes for « and » become real characters before variables are replaced and the
		' text is converted back to RTF.
		result = Replace(result, "\'ab", ChrW(171))
		result = Replace(result, "\'bb", ChrW(187))
		ReplaceVar(result, akte)
		result = clsRtm.ConvertTextToRTF(result)
		Return result
	End Function

	Private Function getAnzahlDRAkten(RegTyp As Int32, Jahr As Integer) As Integer
		getAnzahlDRAkten = Allgemein.Register.LetzteAkte(RegTyp, Jahr)
	End Function

	Private Function getGerichtsart(Gericht As String, Aktenzeichen As String) As String
		Dim tmpText As String = Nothing
		Dim A As Int32
		Dim B As Int32
		Dim C As Int32

		' The labour-court and "no court" tests come first. Their "x" marker is turned into
		' Nothing at the end.
		If isArbeitsgericht(Aktenzeichen) Then
			tmpText = "Arbeits"
		ElseIf isNoGericht(Aktenzeichen) Then
			tmpText = "x"
		Else
			'Typ festlegen
			For C = Asc("B") To Asc("N")
				' The first letter found in alphabet order, not by position, sets "Amts" and
				' stores its position in A.
				A = InStr(Aktenzeichen, ChrW(C))
				If A > 0 Then tmpText = "Amts" : Exit For
			Next C
			For C = Asc("O") To Asc("T")
				B = InStr(Aktenzeichen, ChrW(C))
				If B > 0 Then
					' A is the position of the B–N letter, or 0 if none was found. An O–T
					' letter counts when none was found or when it stands before that position.
					If A = 0 OrElse B < A Then
						tmpText = "Land" : A = B
						Exit For
					End If

				End If
			Next C
			'Genaue Angabe Gericht
			For C = Asc("U") To Asc("W")
				B = InStr(Aktenzeichen, ChrW(C))
				If B > 0 Then
					' A U–W letter counts only when it stands before position A. When A is 0 it
					' never counts.
					If B < A Then
						If InStr(Gericht, "BERLIN") Then
							tmpText = "Kammer"
						Else
							tmpText = "Oberlandes"
						End If
						Exit For
					End If
				End If
			Next C

		End If

		If Len(tmpText) = 0 Then
			For C = 1 To Len(Aktenzeichen)
				' Any character code above 64 ends the loop by setting C to 32000. A number with
				' no such character, including an empty one, gives "Amts".
				If AscW(Mid(Aktenzeichen, C, 1)) > 64 Then C = 32000
			Next C
			If C < 32000 Then tmpText = "Amts"

		Else
			If tmpText = "x" Then tmpText = Nothing
		End If

		getGerichtsart = tmpText
	End Function

	Private Function isNoGericht(Aktenzeichen As String) As Boolean
		' InStr returns positions that are combined bitwise, so any nonzero position means True.
		' For example, "3 UR 5" gives 3.
		isNoGericht = CBool(InStr(Aktenzeichen, "UR") Or InStr(Aktenzeichen, "U.R."))
	End Function

	Private Function isArbeitsgericht(Aktenzeichen As String) As Boolean
		' The search is case-sensitive, so "CA" does not match.
		isArbeitsgericht = CBool(InStr(Aktenzeichen, "Ca") Or InStr(Aktenzeichen, "Ba"))
	End Function

	Private Function NormPath(ByVal A As String) As String
		'Umwandeln in gültigen Pfad
		Call DataFromDB.ReplaceString(A)
		' A name without a path separator is placed in the application's data directory.
		If InStr(A, SEP_PATH) <= 0 Then
			A = clsRtm.MakePath(WSStart.App_DataDir, A)
		End If
		NormPath = A
	End Function

	Private Enum eBedingung As Integer
		Gleich = 0
		Ungleich = 1
		Groesser = 2
		Kleiner = 3
		GroesserGleich = 4
		KleinerGleich = 5
	End Enum

	Private Enum eFelderKRNeu As Integer
		ekrZeile = 0
		ekrSpalte = 1
		ekrSchrift = 2
		ekrAbstand = 3
		ekrSpalteKV = 4
		ekrLineWidth = 5
		ekrErweiterterRHB = 6
		''' <summary>
		''' From here the members reuse the values 0–4, so they are positions in a second field
		''' layout, not unique codes.
		''' </summary>
		ekrNummer = 0
		ekrCaption = 1
		ekrKV = 2
		ekrAttribut = 3
		ekrKeineLinie = 4
	End Enum

	Private Enum eParamsKR As Integer
		prKVRechts = 0
		prLineWidth = 1
		prZeilenAbstand = 2
		''' <summary>
		''' As in eFelderKRNeu, these members reuse the indexes 0–2 for a second parameter layout.
		''' </summary>
		prNummer = 0
		prCaption = 1
		prKVNr = 2
	End Enum

	Private Structure tLinienKoordinaten
		Public StartZ As Double
		Public StartS As Double
		Public EndZ As Double
		Public EndS As Double
		Public Dicke As Int32
	End Structure

	Private Structure tStruktur
		Public Typ As Int32
		Public Text As String
	End Structure

End Module
