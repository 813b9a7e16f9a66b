' Shows the stored entries of one of three delivery-record stores (personal, postal or 840-type
' deliveries, chosen by the program ID) in a grid, where the user can edit, delete, open the
' register for, or print them. Go picks the store through CheckFile, builds the list form and
' fills it through LiesDaten. Button clicks, double clicks and keys all pass through
' frmSpeicher_CommandClick. Printing walks the grid rows, turns each into an argument dictionary
' for a print dialog or class, and then offers to delete what was printed. The grid shows column 1
' as "DR-I "/"DR-II " plus a number, while the store marks DR-I numbers with a trailing "|";
' LiesDaten, SaveData and DeleteItems convert between the two forms, and mFirstStart holds back
' grid reloads while the form or store is being rebuilt.
Option Explicit On

Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums

Public Class clsFormularspeicher
	Inherits WSRtmNet.WSClass

	''' <summary>
	''' Command IDs for the list form. Values 1 and 2 must stay as they are because the print branch
	''' tests e.ID = 2 to mean "print all". The unnumbered members continue from 101, so
	''' btnAlleLoeschen is 102 up to btnEAO at 105.
	''' </summary>
	Private Enum eMyButtons
		btnSuchen = -1
		btnAbbruch = 0
		btnDiesenDrucken = 1
		btnAlleDrucken = 2
		btnLoeschen = 101
		btnAlleLoeschen
		btnBearbeiten
		btnRegister
		btnEAO
	End Enum

	''' <summary>
	''' Column layout for the list form, with one entry per grid column. Its 20 columns match the 20
	''' slots of the row array built in LiesDaten.
	''' </summary>
	Private Const FORMATSTRING As String = "<DR.-Nr.   |<Feld 2          |<Feld 3          |<Feld 4          |<Feld 5          |<Feld 6          |<Feld 7          |<Feld 8          |<Feld 9          |<Feld 10          |<Feld 11          |<Feld 12          |<Feld 13          |<Feld 14          |<Feld 15          |<Feld 16          |<Feld 17          |<Feld 18          |<Feld 19          |<Feld 20          "

	''' <summary>
	''' mPersOK, mPostOK and m840OK are set only by CheckFile, and only the one matching mTyp can
	''' become True. This is what lets Go and DruckenVorbereiten choose the title and printer with
	''' an If/ElseIf chain.
	''' </summary>
	Private mPersOK As Boolean
	Private mPostOK As Boolean
	Private m840OK As Boolean
	Private mOK As Boolean
	''' <summary>
	''' Copy of the grid row being edited (0-based fields). It is filled on btnBearbeiten and
	''' written back by SaveData when the assistant reports ready.
	''' </summary>
	Private mChangedData() As String
	Private mTyp As Enums.ProgIDs
	Private mPrinting As Boolean
	Private mAnzahl As Integer
	Private mDuplex As Integer
	Private mPreview As Boolean
	''' <summary>
	''' While True, mSpeicher_Change skips reloading the grid. This covers the time Go is building
	''' the form and the time DeleteItems empties and refills the store.
	''' </summary>
	Private mFirstStart As Boolean
	''' <summary>
	''' EAO mode flag. It is set only for the duration of the btnEAO print, and it makes PrintPostZU
	''' and DeleteItems handle only rows whose field 2 mentions an Eintragungsanordnung.
	''' </summary>
	Private mUseAVR15 As Boolean
	''' <summary>
	''' Declared WithEvents so that store Change events reach mSpeicher_Change.
	''' </summary>
	Private WithEvents mSpeicher As DatenVarTab
	Private WithEvents frmSpeicher As frmList
	Private WithEvents frmKorrektur As frmWSAssistent
	''' <summary>
	''' Grid row that edit and register actions work on. frmSpeicher_CommandClick resets it from the
	''' selection before acting.
	''' </summary>
	Private mRow As Integer

	Public Sub New()
		MyBase.New()

		FRMRELEASE = "1.0"
		FRMDATE = "24.08.2021"
		FRMERSTELLTVON = "Erika Muster"
	End Sub

	''' <summary>
	''' Lets callers fetch data for the selected grid row by name. "ADRESSE" builds an Adresse from
	''' columns 5–9, and "AKTE" looks up the case file. Any other name returns Nothing.
	''' </summary>
	Default Public ReadOnly Property [Object](ByVal ObjType As String) As Object
		Get
			Dim AktDR As DRAkte
			Dim eSperre As eSperren
			Dim Pos As Integer
			Dim Adresse As Adresse
			Dim DRText As String
			Dim Row As Integer
			Dim Zurueck As Object = Nothing

			Select Case UCase(ObjType)
				Case "ADRESSE"
					Adresse = New Adresse
					Row = frmSpeicher.Row()
					With Adresse
						.Name1 = frmSpeicher.CellText(Row, 5)
						.Name2 = frmSpeicher.CellText(Row, 6)
						.Strasse = frmSpeicher.CellText(Row, 7)
						.PLZOrt = frmSpeicher.CellText(Row, 8)
						.Az = frmSpeicher.CellText(Row, 9)
					End With
					Zurueck = Adresse

				Case "AKTE"
					DRText = frmSpeicher.CellText(frmSpeicher.Row(), 1)
					' The count-like result of Tally over "I" in the prefixed text ("DR-I " vs
					' "DR-II ") selects the register. The prefix is then cut at the first space so
					' only the number is normalised.
					eSperre = clsRtm.Tally(DRText, "I")
					Pos = InStr(1, DRText, " ")
					If Pos > 0 Then DRText = Mid(DRText, Pos + 1)
					Zurueck = Allgemein.Register.Akte(eSperre, Allgemein.MachDRNr6st(DRText), False)

			End Select

			Return Zurueck
		End Get
	End Property
	''' <summary>
	''' Always returns OK, even when no data was found or an existing window was only brought to the
	''' front.
	''' </summary>
	Public Overrides Function Go(GoParams As GoParams) As DialogResult
		Dim sTitle As String
		Dim MyForm As System.Windows.Forms.Form = Nothing

		MyBase.Go(GoParams)

		' Set before CheckFile assigns mSpeicher, so any Change event raised while the form is
		' built does not reload a half-made grid. It is cleared at the end of Go.
		mFirstStart = True

		mTyp = GoParams.ProgID.ID
		CheckFile()

		sTitle = "Zustellungen"
		If CBool(mPersOK) Then
			sTitle = "Persönliche " & sTitle
			mOK = True
		ElseIf CBool(mPostOK) Then
			sTitle = "Post-" & sTitle
			mOK = True
		ElseIf CBool(m840OK) Then
			sTitle = "840er-" & sTitle
			mOK = True
		End If

		' If a list window with the same title is already open, it is focused instead of a second
		' one being opened.
		If WSAllgemeinCode.GibForm(MyForm, "frmList", sTitle) Then
			clsRtm.WSSetFocus(MyForm)
			MyForm = Nothing
		Else

			If CBool(mOK) Then
				frmSpeicher = New frmList(Me, FORMATSTRING, sTitle, True, True, True)
				With frmSpeicher
					.RegistryName = "frmFormularSpeicher"
					.GridLines = True
					.FullRowSelect = True
					.HinweisText = "Doppelklick = Bearbeiten"

					.AddCommand(eMyButtons.btnLoeschen, clsRtm.StandardText(108), "Diesen Datensatz löschen")
					.AddCommand(eMyButtons.btnAlleLoeschen, "Alle lösche&n", "Alle Datensätze löschen")
					.AddCommand(eMyButtons.btnBearbeiten, clsRtm.StandardText(116), "Diese Datensatz bearbeiten")
					.AddCommand(eMyButtons.btnRegister, "&Register", "Dienstregister mit dieser DR-Nr. öffnen")
					' The EAO print button exists only for postal deliveries in Bavaria.
					If Allgemein.Schalter.Bundesland = eBundeslaender.BAYERN Then
						If CBool(mTyp = Enums.ProgIDs.ProgIDZU_O3O70_Post) Then
							.AddCommand(eMyButtons.btnEAO, "Drucken EA&O", "Druckt nur die Post-ZU's für Eintragungsanordnungen (Bezeichnung in Feld 2)")
						End If
					End If
					.ChangeButton(eMyButtons.btnAlleDrucken, "&Alle drucken", "Alle Datensätze drucken")
					.ChangeButton(eMyButtons.btnDiesenDrucken, clsRtm.StandardText(100), "Nur diesen Datensatz drucken")

					.MitSuchen = True
					.Go(GoParams)
				End With
				' The grid is filled after the form's Go, so the rows land in the finished form.
				LiesDaten()
			Else
				clsRtm.WSMsgBox("Es wurden keine Daten gefunden.", "Hinweis", , TDStandardIcon.Information)
			End If
		End If
		mFirstStart = False

		Return DialogResult.OK

	End Function

	''' <summary>
	''' Copies every store row into the grid, reformatting field 1 and field 4. For example, a
	''' stored first field "123|" has a "|" and becomes "DR-I " followed by MachDRNr6st(123, True);
	''' Val reads only the leading digits. Without "|" the prefix is "DR-II ". Nothing happens when
	''' no store is assigned.
	''' </summary>
	Private Sub LiesDaten()

		Dim ItemCount As Integer
		Dim RowCount As Integer
		Dim arrFSP(19) As String
		Dim StartString As String

		If Not (mSpeicher Is Nothing) Then
			With mSpeicher
				For RowCount = 1 To .Count
					' Clearing the array per row keeps a short row from inheriting the tail of the
					' previous, longer row.
					clsRtm.WSErase(arrFSP)
					For ItemCount = 1 To .ItemCount(RowCount)
						Select Case ItemCount
							Case 1
								If InStr(1, .Item(RowCount, ItemCount), "|") = 0 Then
									StartString = "DR-II "
								Else
									StartString = "DR-I "
								End If
								arrFSP(ItemCount - 1) = StartString & Allgemein.MachDRNr6st(Val(.Item(RowCount, ItemCount)), True)
							Case 4
								arrFSP(ItemCount - 1) = clsCommon.DateTo8(.Item(RowCount, ItemCount))
							Case Else
								arrFSP(ItemCount - 1) = .Item(RowCount, ItemCount)
						End Select
					Next
					frmSpeicher.EintragHinzufuegen(arrFSP, eFileCode.None)
				Next
			End With
		End If


	End Sub

	''' <summary>
	''' Binds mSpeicher to the store for mTyp and sets that type's OK flag only when the store
	''' exists and holds at least one row. Other program IDs leave every flag False, so Go reports
	''' that no data was found.
	''' </summary>
	Private Sub CheckFile()

		Select Case mTyp
			Case Enums.ProgIDs.ProgIDZU_O3O70_Pers
				mSpeicher = Allgemein.PersZUSpeicher
				If Not (mSpeicher Is Nothing) Then mPersOK = (mSpeicher.Count > 0)

			Case Enums.ProgIDs.ProgIDZU_O3O70_840er
				mSpeicher = Allgemein.ZU840Speicher
				If Not (mSpeicher Is Nothing) Then m840OK = (mSpeicher.Count > 0)

			Case Enums.ProgIDs.ProgIDZU_O3O70_Post
				mSpeicher = Allgemein.PostZUSpeicher
				If Not (mSpeicher Is Nothing) Then mPostOK = (mSpeicher.Count > 0)

		End Select

	End Sub

	''' <summary>
	''' Writes the edited row back into the store at Row (1-based item indexes, 0-based array), then
	''' commits and signals. Nothing is written when there is no edited data, Row is 0 or less, or
	''' no store is assigned.
	''' </summary>
	Private Sub SaveData(ByVal Row As Integer)

		Dim ItemCount As Integer
		Dim Akte As String
		Dim Pos As Integer
		Dim VAR As Boolean

		If clsRtm.IsBound(mChangedData) = True Then
			If Row > 0 Then
				If Not (mSpeicher Is Nothing) Then
					With mSpeicher
						For ItemCount = 0 To UBound(mChangedData)
							If ItemCount = 0 Then

								Akte = mChangedData(ItemCount)
								' Reverses the display form of field 1. For example, "DR-I 123"
								' has no "II", so the number after the first space is normalised
								' and gets "|" appended. "DR-II 123" is stored without the "|".
								VAR = (InStr(1, Akte, "II") > 0)
								Pos = InStr(1, Akte, " ")
								If Pos > 0 Then
									Akte = Allgemein.MachDRNr6st(Mid(Akte, Pos + 1))
								End If
								If Not VAR Then Akte = Akte & "|"
								.Item(Row, ItemCount + 1) = Akte

							Else
								.Item(Row, ItemCount + 1) = mChangedData(ItemCount)
							End If
						Next
						.Commit()
						.Signal()
					End With
				End If
			End If
		End If

	End Sub

	''' <summary>
	''' Dispatches to the printer for the active store type. The preview flag is WSStart.IstIde, so
	''' printing becomes a preview when running in the IDE, and DeleteItems then skips deletion.
	''' </summary>
	Private Sub DruckenVorbereiten(AlleDrucken As Boolean)

		If CBool(mPersOK) Then
			PrintPersZU(WSStart.IstIde, AlleDrucken)
		ElseIf CBool(mPostOK) Then
			PrintPostZU(WSStart.IstIde, AlleDrucken)
		ElseIf CBool(m840OK) Then
			Print840(WSStart.IstIde, AlleDrucken)
		End If

	End Sub
	''' <summary>
	''' Prints 840-type deliveries for every grid row, or only the selected row. Only DR1 case files
	''' are printed, each through a new cls840er with the row's date and the matching third-debtor
	''' number.
	''' </summary>
	Private Sub Print840(ByVal Preview As Boolean, AlleDrucken As Boolean)
		Dim MyRow As Integer
		Dim Index As Integer
		Dim IndexMin As Integer
		Dim IndexMax As Integer
		Dim IndexDS As Integer
		Dim herBogen As Boolean
		Dim dctArgs As Dictionary(Of String, Object) = Nothing
		Dim Akte As DRAkte
		Dim WSRegister As eSperren
		Dim Pos As Integer
		Dim dsArray() As String
		Dim FalleIndex As Integer
		Dim MyDrittschuldner As Integer
		Dim Zustellung As Adresse

		With frmSpeicher
			.DisableButtons()
			If CBool(AlleDrucken) Then
				MyRow = .GridRows
				IndexMin = 1
			Else
				MyRow = .Row()
				IndexMin = MyRow
			End If
		End With

		herBogen = True
		For Index = IndexMin To MyRow
			dsArray = frmSpeicher.GibDatensatz(Index)
			If clsRtm.IsBound(dsArray) Then
				' Rows without a "DR" prefix are treated as DR1. The number is taken after the
				' last space, so multiple spaces in the field do not matter.
				If InStr(1, UCase(dsArray(0)), "DR") > 0 Then
					WSRegister = clsRtm.Tally(dsArray(0), "I")
					Pos = InStrRev(dsArray(0), " ")
					If Pos > 0 Then
						dsArray(0) = Right(dsArray(0), Len(dsArray(0)) - Pos)
					End If
				Else
					WSRegister = eSperren.DR1
				End If

				Akte = Allgemein.Register.Akte(WSRegister, Allgemein.MachDRNr6st(dsArray(0)), False)
				If Akte IsNot Nothing Then
					If Akte.Register = eSperren.DR1 Then
						MyDrittschuldner = 0
						With Akte
							' Picks the third debtor whose name, second name, street and town,
							' joined and compared without regard to case, equal grid fields 5–8.
							' If none matches, the number stays 0.
							For FalleIndex = 1 To .AnzahlDrittschuldner
								Zustellung = .DrittSchuldner(FalleIndex)
								If UCase(dsArray(4) & dsArray(5) & dsArray(6) & dsArray(7)) = UCase(Zustellung.Name1 & Zustellung.Name2 & Zustellung.Strasse & Zustellung.PLZOrt) Then
									MyDrittschuldner = FalleIndex
									Exit For
								End If
								Zustellung = Nothing
							Next
						End With
						dctArgs = New Dictionary(Of String, Object)
						With dctArgs
							.Add("Akte", Akte)
							.Add("DrittschuldnerNr", MyDrittschuldner)
							.Add("Preview", Preview)
							.Add("Datum", dsArray(3))
							.Add("Silent", 1)
						End With
						With New cls840er
							.Go(New GoParams(New ProgItem(mTyp), dctArgs))
						End With
					End If
				End If
			End If
		Next
		dctArgs = Nothing
		WSStart.ChangeMouse(False)
		If CBool(AlleDrucken) Then
			DeleteItems(Preview)
		Else
			DeleteItems(Preview, MyRow)
		End If
		frmSpeicher.EnableButtons()

	End Sub

	''' <summary>
	''' Prints personal deliveries row by row through one modal frmPersZU dialog. Once the dialog
	''' returns anything but OK, herBogen stays False and the remaining rows are skipped. The
	''' printed range is then offered for deletion.
	''' </summary>
	Private Sub PrintPersZU(ByVal Preview As Boolean, AlleDrucken As Boolean)
		Dim ZeilenNr As Integer
		Dim dsArray() As String
		Dim Akte As DRAkte
		Dim Zustellung As Adresse
		Dim dctArgs As Dictionary(Of String, Object) = Nothing
		Dim Index As Integer
		Dim IndexMin As Integer
		Dim IndexMax As Integer
		Dim IndexDS As Integer
		Dim herBogen As Boolean
		Dim WSRegister As eSperren
		Dim lngPos As Integer
		Dim dlgPerszu As frmPersZU

		WSStart.ChangeMouse(True)
		frmSpeicher.DisableButtons()
		If CBool(AlleDrucken) Then
			ZeilenNr = frmSpeicher.GridRows
			IndexMin = 1
		Else
			ZeilenNr = frmSpeicher.Row()
			IndexMin = ZeilenNr
		End If

		herBogen = True

		dlgPerszu = New frmPersZU

		For Index = IndexMin To ZeilenNr
			If herBogen Then
				dsArray = frmSpeicher.GibDatensatz(Index)
				If clsRtm.IsBound(dsArray) Then
					If InStr(1, UCase(dsArray(0)), "DR") > 0 Then
						WSRegister = clsRtm.Tally(dsArray(0), "I")
						lngPos = InStrRev(dsArray(0), " ")
						If lngPos > 0 Then
							'via InStrRev(), um multiple Leerzeichen in Feld 1 abzufangen uns
							'den Rest hämisch wegstreichen
							dsArray(0) = Right$(dsArray(0), Len(dsArray(0)) - lngPos)
						End If
					Else
						WSRegister = eSperren.DR1
					End If

					Akte = Allgemein.Register.Akte(WSRegister, Allgemein.MachDRNr6st(dsArray(0)), False)
					If Akte IsNot Nothing Then
						Zustellung = New Adresse
						With Zustellung
							.Name1 = dsArray(4)
							.Name2 = dsArray(5)
							.Strasse = dsArray(6)
							.PLZOrt = dsArray(7)
						End With

						dctArgs = New Dictionary(Of String, Object)
						With dctArgs
							.Add("Akte", Akte)
							.Add("Adresse", Zustellung)
							.Add("Preview", Preview)
							.Add("Datum", clsCommon.DateTo8(dsArray(3)))
						End With

						' A row is only printed when field 2 or field 3 holds text. Rows with both
						' empty are passed over silently.
						If Len(dsArray(1)) + Len(dsArray(2)) > 0 Then
							With dctArgs
								' Resume Next covers the Add calls, which would raise on a key
								' that already exists in the dictionary.
								On Error Resume Next
								.Remove("Schriftstueck")
								.Remove("StreicheAbschrift")
								.Remove("StreicheAusfertigung")
								.Remove("StreicheUrschrift")
								.Add("Schriftstueck", Trim(dsArray(1)) & " " & dsArray(2))
								' Field 10 must hold exactly three characters, one flag each for
								' copy, engrossment and original. For example, "010" passes "0",
								' "1", "0"; any other length adds none of the three keys.
								If Len(dsArray(9)) = 3 Then
									.Add("StreicheAbschrift", Left(dsArray(9), 1))
									.Add("StreicheAusfertigung", Mid(dsArray(9), 2, 1))
									.Add("StreicheUrschrift", Mid(dsArray(9), 3, 1))
								End If
								On Error GoTo 0
							End With

							herBogen = dlgPerszu.Go(New GoParams(New ProgItem(Enums.ProgIDs.ProgIDZU_O3O70_Pers), dctArgs, MDITypes.Modal)) = DialogResult.OK
						End If
					End If
				End If
			End If
		Next

		dlgPerszu = Nothing
		Akte = Nothing
		dctArgs = Nothing

		WSStart.ChangeMouse(False)
		If CBool(AlleDrucken) Then
			DeleteItems(Preview)
		Else
			DeleteItems(Preview, ZeilenNr)
		End If
		frmSpeicher.EnableButtons()

	End Sub

	''' <summary>
	''' Prints postal deliveries through one reused frmPostZU dialog, continuing only while it
	''' returns Yes. In EAO mode, herBogen first acts as a row filter, and rows that are not EAO
	''' reset it to True so the loop keeps going.
	''' </summary>
	Private Sub PrintPostZU(ByVal Preview As Boolean, AlleDrucken As Boolean)

		Dim ZeilenNr As Integer
		Dim dsArray() As String
		Dim Akte As DRAkte
		Dim Zustellung As Adresse
		Dim dctArgs As Dictionary(Of String, Object) = Nothing
		Dim Index As Integer
		Dim IndexMin As Integer
		Dim IndexMax As Integer
		Dim IndexDS As Integer
		Dim herBogen As Boolean
		Dim WSRegister As Enums.eSperren
		Dim Pos As Integer
		Dim arrSeitenArray() As String
		Dim MyDialog As frmPostZU
		Dim dctArgs2 As Dictionary(Of String, Object)

		WSStart.ChangeMouse(True)
		frmSpeicher.DisableButtons()
		If CBool(AlleDrucken) Then
			ZeilenNr = frmSpeicher.GridRows
			IndexMin = 1
		Else
			ZeilenNr = frmSpeicher.Row()
			IndexMin = ZeilenNr
		End If

		herBogen = True
		MyDialog = New frmPostZU(False)
		For Index = IndexMin To ZeilenNr
			If herBogen Then
				dsArray = frmSpeicher.GibDatensatz(Index)
				If clsRtm.IsBound(dsArray) Then
					If InStr(1, UCase$(dsArray(0)), "DR") > 0 Then
						WSRegister = clsRtm.Tally(dsArray(0), "I")
						Pos = InStrRev(dsArray(0), " ")
						If Pos > 0 Then
							'via InStrRev(), um multiple Leerzeichen in Feld 1 abzufangen und den Rest
							'hämisch wegstreichen
							dsArray(0) = Right$(dsArray(0), Len(dsArray(0)) - Pos)
						End If
					Else
						WSRegister = eSperren.DR1
					End If

					If mUseAVR15 Then
						herBogen = InStr(1, UCase$(dsArray(1)), "EINTRAGUNGSANORDNUNG") > 0
					Else
						herBogen = True
					End If

					If herBogen Then
						'BUGFIX 2816
						Akte = Allgemein.Register.Akte(WSRegister, Allgemein.MachDRNr6st(dsArray(0)), False)
						If Akte IsNot Nothing Then
							Zustellung = New Adresse
							With Zustellung
								.Name1 = dsArray(4)
								.Name2 = dsArray(5)
								.Strasse = dsArray(6)
								.PLZOrt = dsArray(7)
							End With

							dctArgs = New Dictionary(Of String, Object)
							With dctArgs
								If mUseAVR15 Then
									.Add("EAO", herBogen)
								End If
								.Add("Akte", Akte)
								.Add("Adresse", Zustellung)
								.Add("Preview", Preview)
								.Add("Datum", clsCommon.DateTo8(dsArray(3)))
								' A numeric field 11 is passed as the page count. Otherwise
								' "Uebergabe" is True when the user's stored "Seiten" registry
								' value contains a "3".
								If Len(dsArray(10)) > 0 And IsNumeric(dsArray(10)) Then
									.Add("Seiten", dsArray(10))
								Else
									.Add("Uebergabe", CBool(InStr(1, clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_POSTZU, "Seiten"), "3") <> 0))
								End If

								' Field 20 holds extra arguments as "key:value|key:value". For
								' example, "A:1|B:2" adds keys A and B, and parts without a colon
								' are ignored. These Adds are not under Resume Next, so the keys
								' must not repeat or collide with the keys added above.
								If Len(dsArray(19)) > 0 Then
									arrSeitenArray = Split(dsArray(19), "|")
									For IndexDS = 0 To UBound(arrSeitenArray)
										Pos = InStr(1, arrSeitenArray(IndexDS), ":")
										If Pos > 0 Then
											.Add(Left$(arrSeitenArray(IndexDS), Pos - 1), Mid(arrSeitenArray(IndexDS), Pos + 1))
										End If
									Next
								End If
							End With

							If Len(dsArray(1)) + Len(dsArray(2)) > 0 Then
								With dctArgs

									On Error Resume Next
									.Remove("Schriftstueck")
									.Remove("StreicheAbschrift")
									.Remove("StreicheAusfertigung")
									.Remove("StreicheUrschrift")
									' The outer Trim drops the joining space when field 2 is
									' empty.
									.Add("Schriftstueck", Trim(Trim(dsArray(1)) & " " & dsArray(2)))
									If Len(dsArray(9)) = 3 Then
										.Add("StreicheAbschrift", Left(dsArray(9), 1))
										.Add("StreicheAusfertigung", Mid(dsArray(9), 2, 1))
										.Add("StreicheUrschrift", Mid(dsArray(9), 3, 1))
									End If
									On Error GoTo 0
								End With

								herBogen = (MyDialog.Go(New GoParams(New ProgItem(97300), dctArgs, MDITypes.Modal)) = Windows.Forms.DialogResult.Yes)
							End If
						End If
					Else
						If mUseAVR15 Then
							If Index <= ZeilenNr Then
								herBogen = True
							End If
						End If
					End If
				End If
			End If
		Next

		MyDialog = Nothing
		Akte = Nothing
		dctArgs = Nothing

		WSStart.ChangeMouse(False)
		If CBool(AlleDrucken) Then
			DeleteItems(Preview)
		Else
			DeleteItems(Preview, ZeilenNr)
		End If
		frmSpeicher.EnableButtons()

	End Sub

	''' <summary>
	''' With Row above 0, removes that single store row after confirmation. With Row 0, offers to
	''' clear the whole store. Preview runs never delete.
	''' </summary>
	Private Sub DeleteItems(ByVal Preview As Boolean, Optional ByVal Row As Integer = 0)
		Dim FlagI As String
		Dim FeldZahl As Integer
		Dim RowCount As Integer
		Dim arrFields() As String

		If CBool(Preview) Then Exit Sub

		If Row > 0 Then
			FlagI = WSRtmNet.clsRtm.StandardText(108)
			If clsRtm.WSMsgBox("Möchten Sie den Datensatz Nr. " & Row & " wirklich löschen?", clsRtm.OptText(FlagI), WSRtmNet.Declarations.WSMsgBoxButtons.YesNo, WSRtmNet.Declarations.TDStandardIcon.Question, MessageBoxDefaultButton.Button2) = TaskDialogResult.Yes Then
				If Not (mSpeicher Is Nothing) Then

					With mSpeicher
						.Remove(Row)
						.Commit()
					End With

				End If
				clsRtm.WSSetFocus(frmSpeicher)
			End If
		Else
			'Alle Datensätze löschen

			FlagI = WSRtmNet.clsRtm.StandardText(108)
			If WSRtmNet.clsRtm.WSMsgBox("Sollen die gedruckten Datensätze nun gelöscht werden?", clsRtm.OptText(FlagI), WSRtmNet.Declarations.WSMsgBoxButtons.YesNo, WSRtmNet.Declarations.TDStandardIcon.Question, MessageBoxDefaultButton.Button2) = TaskDialogResult.Yes Then
				If Not (mSpeicher Is Nothing) Then

					' Holds back reloads so the grid keeps its old rows while the store is
					' emptied. The non-EAO rows are then copied back from the grid.
					If CBool(mUseAVR15) Then mFirstStart = True  'BUGFIX 2816
					mSpeicher.Clear(True)
					If CBool(mUseAVR15) Then
						'Bei EAO's nur die "Vorderseiten" löschen...
						' keine Bugfixnummer vorhanden
						If Not (frmSpeicher Is Nothing) Then
							With frmSpeicher
								FeldZahl = .AnzahlEintraege
								For RowCount = 1 To FeldZahl
									arrFields = .GibDatensatz(RowCount)
									If InStr(1, UCase(arrFields(1)), "EINTRAGUNGSANORDNUNG") = 0 Then
										' "DR-II" must be tested first because it also contains
										' "DR-I". The DR-I branch restores the trailing "|" used
										' in the store.
										If InStr(1, arrFields(0), "DR-II") > 0 Then
											arrFields(0) = Allgemein.MachDRNr6st(Trim(Replace(arrFields(0), "DR-II", "")))
										ElseIf InStr(1, arrFields(0), "DR-I") > 0 Then
											arrFields(0) = Allgemein.MachDRNr6st(Trim(Replace(arrFields(0), "DR-I", ""))) & "|"
										End If
										mSpeicher.Add(arrFields, True)
									End If
								Next
							End With
							' With reloads allowed again, the grid is refreshed by hand from the
							' rebuilt store.
							mFirstStart = False
							mSpeicher_Change()
						End If
					End If
					mSpeicher.Commit()
				End If
			End If
		End If

	End Sub

	''' <summary>
	''' Opens the register program for the DR number in column 1 of Row, choosing the program by the
	''' Tally result over "I". It passes the last seven characters of the column text as the /DRNr
	''' argument.
	''' </summary>
	Private Sub ShowRegister(Row As Integer)
		Dim WSRegister As String
		Dim lngProg As Enums.ProgIDs
		Dim Pos As Integer

		WSRegister = frmSpeicher.CellText(Row, 1)
		If clsRtm.Tally(WSRegister, "I") = 1 Then
			lngProg = Enums.ProgIDs.ProgIDRegisterAA
		Else
			lngProg = Enums.ProgIDs.ProgIDRegisterAnderesGericht
		End If

		If Len(WSRegister) >= 7 Then WSRegister = Right$(WSRegister, 7)
		Select Case lngProg
			Case Is <> 0
				Call WSStart.CallProgID(lngProg, "/DRNr:" & WSRegister)
		End Select

	End Sub

	''' <summary>
	''' Reloads the whole grid from the store on every store change, except while mFirstStart is set
	''' or no list form exists.
	''' </summary>
	Private Sub mSpeicher_Change() Handles mSpeicher.Change
		If Not CBool(mFirstStart) AndAlso frmSpeicher IsNot Nothing Then
			frmSpeicher.Clear(False)
			LiesDaten()
		End If
	End Sub

	Private Sub frmSpeicher_CommandClick(sender As Object, e As WSRtmNet.WSCommandClickEventArgs) Handles frmSpeicher.CommandClick
		' Static guard against re-entry while a command is running, because modal print and edit
		' dialogs can let further clicks or keys arrive. No command runs at all while the grid is
		' empty.
		Static mBusy As Boolean

		Dim AssParams As Dictionary(Of String, Object) = Nothing
		Dim tstLines As Boolean

		If Not (mBusy) Then
			mBusy = True
			tstLines = CBool(frmSpeicher.GridRows > 0)

			If CBool(tstLines) Then
				' mRow is always refreshed from the selection here, so callers that set mRow
				' beforehand end up on the selected row.
				mRow = frmSpeicher.Row()
				Select Case e.ID
					Case eMyButtons.btnLoeschen
						If CBool(tstLines) Then
							DeleteItems(False, frmSpeicher.Row())
						Else
							Beep()
						End If

					Case eMyButtons.btnAlleLoeschen
						If CBool(tstLines) Then DeleteItems(False)

					Case eMyButtons.btnBearbeiten
						If CBool(tstLines) Then
							' A new assistant is created only when the previous one was disposed
							' in frmKorrektur_AssReady. Its result is saved from there, not here.
							clsRtm.WSErase(mChangedData)
							mChangedData = frmSpeicher.GibDatensatz(mRow)
							If clsRtm.IsBound(mChangedData) = True Then
								If frmKorrektur Is Nothing Then frmKorrektur = New frmWSAssistent
								With frmKorrektur
									.RegistryName = "assKorrektur"
									.FormCaption = "Korrektur Formularspeicher"
									.AnzahlSchritte = 1
									.Go(New GoParams(New ProgItem(GoParams.ProgID.ID), AssParams, MDITypes.Modal))
								End With
							Else
								Beep()
							End If
						End If

					Case eMyButtons.btnRegister
						If CBool(tstLines) Then
							ShowRegister(mRow)
						End If

					Case eMyButtons.btnSuchen
						If CBool(tstLines) Then frmSpeicher.Suchen(True)

					Case eMyButtons.btnEAO
						' EAO mode is set only around this postal print, in "all rows" form.
						mUseAVR15 = True
						PrintPostZU(WSStart.IstIde, True)
						mUseAVR15 = False

					Case eMyButtons.btnDiesenDrucken, eMyButtons.btnAlleDrucken
						' Alle drucken und Einzeldrucken
						If CBool(tstLines) Then DruckenVorbereiten(e.ID = 2)
				End Select
			End If
			mBusy = False
		End If
	End Sub

	''' <summary>
	''' Treats a double click as the edit command.
	''' </summary>
	Private Sub frmSpeicher_GridDblClick(Row As Integer) Handles frmSpeicher.GridDblClick
		mRow = Row
		frmSpeicher_CommandClick(Nothing, New WSCommandClickEventArgs(eMyButtons.btnBearbeiten))
	End Sub

	''' <summary>
	''' Maps Delete to delete-row and Enter to edit. Escape sends btnAbbruch, which has no branch in
	''' frmSpeicher_CommandClick.
	''' </summary>
	Private Sub frmSpeicher_KeyDownWS(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles frmSpeicher.KeyDownWS
		Select Case e.KeyCode
			Case Keys.Delete
				e.Handled = True
				mRow = frmSpeicher.Row()
				frmSpeicher_CommandClick(Nothing, New WSCommandClickEventArgs(eMyButtons.btnLoeschen))
			Case Keys.Escape
				e.Handled = True
				frmSpeicher_CommandClick(Nothing, New WSCommandClickEventArgs(eMyButtons.btnAbbruch))
			Case Keys.Enter
				e.Handled = True
				frmSpeicher_CommandClick(Nothing, New WSCommandClickEventArgs(eMyButtons.btnBearbeiten))
		End Select
	End Sub

	''' <summary>
	''' Runs when the edit assistant finishes. It saves the edited row, then clears the copy and
	''' disposes the assistant so the next edit starts fresh.
	''' </summary>
	Private Sub frmKorrektur_AssReady() Handles frmKorrektur.AssReady
		With frmKorrektur
			If clsRtm.IsBound(mChangedData) Then
				SaveData(mRow)
			End If
		End With
		mChangedData = Nothing

		frmKorrektur.Dispose()
		frmKorrektur = Nothing
	End Sub

End Class
