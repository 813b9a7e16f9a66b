' Lists the saved Vermögensverzeichnis files of one type from App_DataDir in a list window and
' lets the user create, edit, delete, preview and print them. For the Juristisch type it opens a
' multi-page wizard whose question pages come from the VvzJuristisch table and whose answers live
' in one clsDataVvzJuristisch object. That object is written to an XML file named after the case,
' and the same object feeds the printed document, which is an overlay plus paginated question
' frames and optional extra pages. The Privat type hands each case to clsVvzPrivat. The call order
' matters: Go builds the list and its Shown event fills it, and ReadDB must run before
' InitAssiJuristisch, because the wizard's page count and titles come from the arrays ReadDB
' fills.
Imports System.Windows.Forms
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.DBs.DBs
Imports Workshop.GVDaten.Enums
Imports Workshop.GVDaten.Gemeinsam
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsRtm.HKeys
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.WSAllgemeinCode
Imports Workshop.WSRtmNet.wsVvzYesNo
Imports Workshop.WSRtmNet.WSStart

''' <summary>
''' One instance serves exactly one type, fixed by the constructor; the ReadOnly fields RegKey,
''' UseCaption and mVvzTyp select the registry branch, the window caption and every type-dependent
''' branch below.
''' </summary>
Public Class clsVvzBearbeiten
	Inherits WSClass
	''' <summary>
	''' Registry paths below PROG_ID, one per type, under which printer, tray, copy count, splitter
	''' distance, place of taking and the print options are kept between sessions.
	''' </summary>
	Private ReadOnly REGKEY_J As String = PROG_ID & "\Vvz juristisch"
	Private ReadOnly REGKEY_P As String = PROG_ID & "\Vvz privat"
	''' <summary>
	''' EXTVVJ is the prefix SaveVvz puts before the case ordinal; MachVVZDrNr strips EXTVVJ or
	''' EXTVVP again, depending on the type, to get back the number.
	''' </summary>
	Private Const EXTVVJ As String = "vvj"
	Private Const EXTVVP As String = "vvz"
	''' <summary>
	''' Minimum wizard height; InitAssiJuristisch pairs it with a minimum width of 810.
	''' </summary>
	Private Const FRMHEIGHT As Integer = 540
	''' <summary>
	''' Value of Overlay.ProtokollID that selects the overlay texts printed first on the juristic
	''' document.
	''' </summary>
	Private Const PRTID As Integer = 376
	''' <summary>
	''' SP_YESNO is the x position of the middle frame line drawn by PrintVLines and the default
	''' column of the yes/no boxes; a box column left of it makes PrintQuestion put the boxes under
	''' the question text.
	''' </summary>
	Private Const SP_YESNO As Double = 85.0
	''' <summary>
	''' LR and RR are the x positions of the left and right frame lines, and PrintHLine's default
	''' start and end.
	''' </summary>
	Private Const LR As Double = 18.0
	Private Const RR As Double = 203.0
	''' <summary>
	''' SP1 is both the default left edge of a question text and the horizontal distance between the
	''' first and the second box in PrintNein_Ja_und_zwar.
	''' </summary>
	Private Const SP1 As Double = 25.0
	''' <summary>
	''' StartZeile is the y position NeueSeite returns after a page break; MAXZEILE is the lowest y
	''' the layout may use, from which PrintQuestion derives the remaining space mRestPlatz.
	''' </summary>
	Private Const StartZeile As Double = 15.0
	Private Const MAXZEILE As Double = 283.0
	Private Const MAXDATA As Integer = 2
	''' <summary>
	''' Height given to the RTF help label on wizard page 2.
	''' </summary>
	Private Const RTFLABELHEIGHT As Integer = 9
	''' <summary>
	''' Text block ID handed to DruckeSeiten when the Belehrung pages are appended.
	''' </summary>
	Private Const IDBELEHRUNG As Integer = 221
	Private Const FRMCAPTION_J As String = "Vvz juristische Personen"
	Private Const FRMCAPTION_P As String = "Vvz Privatpersonen"
	''' <summary>
	''' Three list columns: formatted DR number, debtor text and full path; column 2 is hidden in
	''' Liste_Shown and read back by GibDateinamen.
	''' </summary>
	Private Const FORMATSTRING As String = "DR-Nr.|Schuldner|Pfad"
	''' <summary>
	''' Appended once to the wizard caption by Assi_AssChange and removed by SaveVvz after a
	''' successful save.
	''' </summary>
	Private Const NOTSAVED As String = " (noch nicht gespeichert)"
	Private ReadOnly mIstPrivat As Boolean
	Private ReadOnly RegKey As String
	Private ReadOnly UseCaption As String
	''' <summary>
	''' Printer settings for the current run: they are read from the registry in InitAssiJuristisch,
	''' overwritten from the printer control in Assi_AssSaveResults and passed to every Druck
	''' object.
	''' </summary>
	Private mDrucker As Druck, mDevName As String, mSchacht As Integer, mAnzahlDrucke As Integer, mDuplex As Boolean
	Private mSplitterDistance As Integer
	''' <summary>
	''' The arrays from here to mAnkreuzfrage are filled by ReadDB and use index k for the k-th
	''' table row in Sortierung order, starting at 1; slot 0 is allocated but not filled by the
	''' loop.
	''' </summary>
	Private mNr() As String, mIndex() As Integer, mQuestions() As String
	Private mCaptions() As String
	Private mAnswers() As String, mMinHoehe() As Integer, mDetails() As String
	Private mAnkreuzfrage() As String
	''' <summary>
	''' mLastPage is the number of the wizard's last page, 1 in printing mode; mRecCount is the row
	''' count that Assi_AssInitialize turns into the page count.
	''' </summary>
	Private mLastPage As Integer, mRecCount As Integer
	Private ReadOnly mBelehrungDrucken As Boolean
	''' <summary>
	''' mTextHeight caches the height of one text line once per instance; mRestPlatz is the vertical
	''' space left on the current page and is set to 0 before printing so the first PrintQuestion
	''' call recomputes it.
	''' </summary>
	Private mTextHeight As Double, mRestPlatz As Double
	''' <summary>
	''' mSize is the font size used for the juristic print (set to 10); mSeite is the page counter
	''' shown in the page labels.
	''' </summary>
	Private mSize As Integer, mSeite As Integer
	Private mRec As WSDatareader
	Private mWeitereDR As String
	Private ReadOnly mPfad As String
	Private ReadOnly mAktenzeichen As String
	Private mSchuldnerNr As Integer
	Private mDRNr As String
	''' <summary>
	''' One entry is appended per row that ExtractData adds to the list.
	''' </summary>
	Private mDRNummern() As String
	Private mJahr As String
	''' <summary>
	''' Set by ReadXML only when a file was deserialized for editing; while True, InitAssiJuristisch
	''' and FillData keep the stored place, date and debtor data instead of prefilling them.
	''' </summary>
	Private mWithSavedData As Boolean
	Private ReadOnly mImportData As Boolean
	Private ReadOnly mXMLLesen As Boolean
	''' <summary>
	''' mPreview selects preview instead of printing in Druck and the Bescheinigung; it is True only
	''' around a preview call.
	''' </summary>
	Private mGespeichert As Boolean, mVerlinkteAkten() As String, mPreview As Boolean
	''' <summary>
	''' mPrinting switches the wizard into a one-page print dialog instead of the full edit
	''' sequence; mDocPath is the folder that receives PDFs.
	''' </summary>
	Private mPrinting As Boolean, mDocPath As String, mFileFound As Boolean
	Private ReadOnly mOldFileLoaded As Boolean
	''' <summary>
	''' mAkte is the opened case; mSchRec is the address record of its current debtor, read for the
	''' Bescheinigung and updated with the HR number in SaveVvz.
	''' </summary>
	Private mAkte As DRAkte, mSpiegel As clsSpiegel, mSchRec As clsWSRecord
	Private ReadOnly mVvzTyp As VVZTyp
	''' <summary>
	''' The one data object that the wizard pages read and write, that SaveVvz serializes and that
	''' PrintVVZJuristisch prints; loading and new entry replace it as a whole.
	''' </summary>
	Private mVvzDataJuristisch As clsDataVvzJuristisch		'Für die Juristische Version
	Private WithEvents mEB2 As clsEB2
	Private WithEvents mOverviewEB2 As frmEB2Overview
	Private WithEvents AssiJuristisch As frmWSAssistent
	Private WithEvents Liste As frmList
	Private WithEvents mInfo As clsProgress
	''' <summary>
	''' Result of the file scan in Go.
	''' </summary>
	Private mDataOK As Boolean
	Private mDateien() As String
	''' <summary>
	''' Row buffer for Liste.EintragHinzufuegen, reused for every row: 0 is the formatted DR number,
	''' 1 the debtor text, 2 the full path.
	''' </summary>
	Private mDaten(2) As String
	''' <summary>
	''' mAssiBusy blocks NewData from starting a second wizard while one is running; all three flags
	''' are cleared when the wizard ends or is cancelled.
	''' </summary>
	Private mNew As Boolean, mEdit As Boolean, mAssiBusy As Boolean
	Private mDirty As Boolean
	Private ReadOnly mNoChangeDirty As Boolean
	''' <summary>
	''' Height limit given to PrintRTF when the question number is printed in the left column.
	''' </summary>
	Private mNummerHoehe As Double


	''' <summary>
	''' Three groups share this enum and each restarts at 1: the in* values, the apg* wizard page
	''' numbers and the ct* control indices of a page. The values must match .Data indices and page
	''' numbers used in the handlers.
	''' </summary>
	Private Enum eJur			'Assit-Seiten
		inSchuldner = 1
		inSitz
		inAGEintragung
		inHRNr
		inLage
		inStammeinlage
		inNachschusspflicht
		inZhpflGesellschafter
		inGesellschafter = 9
		inGeschaeftsfuehrer = 11
		inVertretungsberechtigt
		inBetriebEingestellt
		inInsoAntrag
		inAGInso
		inAmtsLoeschung
		''' <summary>
		''' Page numbers: pages 1 to 3 are fixed, apg1_2 is 4 and every later question page holds
		''' two table rows, which is why the handlers map a page to row (Page - 4) * 2 + 1;
		''' apg_Drucken is 19.
		''' </summary>
		apgSeite1 = 1
		apgSeite2
		apgSeite3
		apg1_2
		apg3_4
		apg5_6a
		apg6b_7
		apg8a_8b
		apg8c_9
		apg10_11
		apg12_13
		apg14_15
		apg16_17
		apg18_19
		apg20_21
		apg22_23
		apg23bb_23cc
		apg23b_Anmerkungen
		apg_Drucken
		''' <summary>
		''' Control indices on page 1 in print-less edit mode, 1 to 8, matching .Elemente = 8.
		''' </summary>
		ctSchuldner = 1
		ctSitz
		ctAGEintragung
		ctHRNr
		ctLage
		ctStammEinlage
		ctNachschusspflicht
		ctZhpflGesellschafter
		''' <summary>
		''' Page 2 has the RTF help label at 1 and the text field at 2; on question pages control 1
		''' is also the RTF label.
		''' </summary>
		ctRTFInfo = 1
		ctGesellschafter
		''' <summary>
		''' Page 3 controls 1 to 6, matching .Elemente = 6.
		''' </summary>
		ctGeschaeftsfuehrer = 1
		ctVertretungsberechtigt
		ctBetriebEingestellt
		ctInsoAntrag
		ctAGInso
		ctAmtsloeschung
		''' <summary>
		''' ctAntwort and ctAntwort2 are the two yes/no controls of a question page. ctAntwort (2)
		''' also serves as the option-button value meaning "Ja" on page 3, whose buttons load "1"
		''' for no and "2" for yes.
		''' </summary>
		ctAntwort = 2
		ctAntwort2
		''' <summary>
		''' Controls of the last page, and of page 1 in printing mode, both with nine elements: 1 is
		''' the printer control, 2 and 3 the Save and PDF buttons, 6 to 9 the print options.
		''' </summary>
		ctPrinter = 1
		ctSpeichern
		ctPDF
		ctOrtAbnahme
		ctDatumAbnahme
		ctBescheinigung
		ctHinweis802
		ctHinweisVermVV
		ctBelehrung
	End Enum


	''' <summary>
	''' Button IDs for the list and the wizard: btnVorschau is 99 and btnNeu to btnDokumente are 5
	''' to 7; btnSuchen is -1 and is handled in Liste_CommandClick.
	''' </summary>
	Private Enum myButtons
		btnSuchen = -1
		btnOK = 0
		btnDrucken = 98
		btnVorschau
		btnBearbeiten = 4
		btnNeu
		btnLoeschen
		btnDokumente
		'Buttons der Assistenten
		idSpiegel = 100			'für beide
		idEB2
		idVorschau = 103		'für beide
		idDokumente                      'für beide

	End Enum


	Private Enum VVZTyp
		Privat = 0
		Juristisch

	End Enum


	''' <summary>
	''' Only the Juristisch type creates a data object here, so mVvzDataJuristisch stays Nothing for
	''' the Privat type and every use of it belongs to the juristic path.
	''' </summary>
	Public Sub New(Juristisch As Boolean)
		If Juristisch Then
			mVvzTyp = VVZTyp.Juristisch
			mVvzDataJuristisch = New clsDataVvzJuristisch()
			RegKey = REGKEY_J
			UseCaption = FRMCAPTION_J
		Else
			mVvzTyp = VVZTyp.Privat
			RegKey = REGKEY_P
			UseCaption = FRMCAPTION_P
		End If
	End Sub


	''' <summary>
	''' Rescans the data folder and refills the list; Liste must already exist because AddFiles
	''' starts with Liste.Clear.
	''' </summary>
	Public Sub Ready()
		CheckForFiles()
		AddFiles()
	End Sub


	''' <summary>
	''' Returns the opened case for "AKTE", compared case-insensitively; any other key returns
	''' Nothing.
	''' </summary>
	Default Public Overrides ReadOnly Property [Object](ObjType As String) As Object
		Get
			Dim ret As Object = Nothing

			Select Case UCase(ObjType)
				Case "AKTE"
					ret = mAkte
			End Select
			Return ret
		End Get
	End Property


	''' <summary>
	''' Acts only for a preview while the wizard shows its last page: the page is committed to the
	''' data object first, so the preview shows the current input, and then the wizard's own preview
	''' command runs.
	''' </summary>
	Public Overrides Sub Drucken(OwnerObject As IWin32Window, Preview As Boolean, NoGUI As Boolean)
		If Preview Then
			If Not AssiJuristisch Is Nothing Then
				If mLastPage > 0 Then
					If AssiJuristisch.PageNr = mLastPage Then
						Assi_AssSaveResults(mLastPage)

						Assi_CommandClick(Nothing, New WSCommandClickEventArgs(myButtons.idVorschau))

					End If
				End If
			End If
		End If
	End Sub


	''' <summary>
	''' Offers close and print to the caller and no other file operation.
	''' </summary>
	Public ReadOnly Property FileCaps As WSStart.FileCapabilities	' Versionierung nicht unterstützt
		Get
			Return WSStart.FileCapabilities.CanClose Or WSStart.FileCapabilities.CanPrint
		End Get
	End Property


	''' <summary>
	''' On close, when the wizard is on its last page, control index 2 (eJur.ctSpeichern) is
	''' simulated, so the last-page input is committed and saved as a draft.
	''' </summary>
	Public Sub FileOperation(Op As WSStart.FileOp)
		Select Case Op
			Case WSStart.FileOp.opClose
				If Not AssiJuristisch Is Nothing Then
					If mLastPage > 0 Then
						If AssiJuristisch.PageNr = mLastPage Then
							Assi_AssControlClick(mLastPage, 2)
						End If
					End If
				End If

		End Select
	End Sub


	''' <summary>
	''' When a list window with this caption already exists it only gets focus and no second one is
	''' built; otherwise the files are scanned and a new list is opened. The result is OK in both
	''' cases.
	''' </summary>
	Public Overrides Function Go(GoParams As GoParams) As DialogResult
		Dim frm As Form = Nothing

		MyBase.Go(GoParams)
		mFileFound = False
		If GibForm(frm, "frmList", UseCaption) Then
			WSSetFocus(frm)
			frm = Nothing
		Else
			mDataOK = CheckForFiles()
			InitGrid()
		End If
		Return DialogResult.OK

	End Function


	''' <summary>
	''' Clears the list and adds one row per scanned file through ExtractData; the progress dialog
	''' is created only if none exists and is disposed afterwards.
	''' </summary>
	Private Sub AddFiles()
		Liste.Clear(True)
		If IsBound(mDateien) Then
			Dim i As Integer, lAnz As Integer

			' ExtractData updates mInfo's text while it exists, so the dialog must be created
			' before the loop.
			If mInfo Is Nothing Then
				mInfo = New clsProgress()
				With mInfo
					.Go(GoParams, clsProgress.ProgressDialogTyp.ProgressBar, "Suche nach Dateien", "Ich suche...")
				End With
			End If

			' mDateien comes from CheckForFiles and is zero-based.
			lAnz = UBound(mDateien)
			For i = 0 To lAnz
				ExtractData(mDateien(i))
			Next

			mInfo?.Dispose()
			mInfo = Nothing
		End If
	End Sub


	''' <summary>
	''' Adds one list row for a file: names with the legacy extension are read as text headers, all
	''' others as XML. A row is added only when a debtor text was found (lighter).
	''' </summary>
	Private Sub ExtractData(FullFileName As String)
		Dim jur As Boolean, isUTF8 As Boolean
		Dim fReader As System.IO.FileStream = Nothing
		Dim data As String = String.Empty, arr() As String
		Dim p As Integer, lighter As Boolean

		' The legacy branch is chosen by ".VVG" in the name for the Juristisch type and ".VVZ" for
		' the Privat type; for the Juristisch type that branch only reads the header and adds no
		' row.
		If IsBound(mDateien) Then
			If mVvzTyp = VVZTyp.Juristisch Then
				jur = InStr(UCase(FullFileName), ".VVG") > 0
			Else
				jur = InStr(UCase(FullFileName), ".VVZ") > 0
			End If
			If jur Then
				fReader = OpenBinary(FullFileName)
				If Not fReader Is Nothing Then
					If Not mInfo Is Nothing Then
						mInfo.InfoText = "Ich bearbeite " & FileName(fReader.Name, False)
					End If
					' At most the first 500 characters are read into a space-filled buffer; for
					' example a 1200-byte file gives 500 characters, and a 120-byte file gives
					' 120.
					p = CInt(WS_Lof(fReader))
					If p > 500 Then p = 500
					data = Space(p)
					WS_Get(fReader, 1, data)
					Call WS_Close(fReader)
					' A header that is empty after trimming produces a message naming the file,
					' and no row.
					If Len(Trim(data)) > 0 Then

						If mVvzTyp = VVZTyp.Juristisch Then
							'1. Version VVZ, jetzt überholt
						Else
							'2.-5. Version VVZ
							If data(0) = Chr(239) AndAlso data(1) = Chr(187) AndAlso data(2) = Chr(191) Then
								' When the first three characters match the UTF-8 marker, the name
								' lines are converted with UTF8ToAnsi before use.
								isUTF8 = True
							End If
							' Only headers that contain "Hauptdaten" are parsed.
							p = InStr(data, "Hauptdaten")
							If p > 0 Then
								' LF characters are removed and the text is split at CR into at
								' most six parts; the third and fourth lines form the debtor text.
								' For example, third line "Name" and fourth line "Zusatz" give
								' "Name, Zusatz", and an empty fourth line gives just "Name".
								arr = Split(Replace(data, vbLf, Nothing), vbCr, 6)
								If isUTF8 Then
									mDaten(1) = UTF8ToAnsi(arr(2))
									If Len(arr(3)) > 0 Then
										mDaten(1) &= ", " & UTF8ToAnsi(arr(3))
									End If
								Else
									mDaten(1) = arr(2)
									If Len(arr(3)) > 0 Then
										mDaten(1) &= ", " & arr(3)
									End If
								End If
								mDaten(2) = FullFileName
								' The DR part of the name is what FileName returns with ".VVZ"
								' removed, cut before the first hyphen; a name "4711-2.VVZ" gives
								' "4711".
								data = FileName(FullFileName, False)
								data = Replace(UCase(data), ".VVZ", Nothing)
								p = InStr(1, data, "-")
								If p > 0 Then data = Strings.Left(data, p - 1)
								' With an empty debtor text no row is added.
								lighter = (Len(mDaten(1)) > 0)				'Sonst bleibt alles stehen
							End If
						End If

					Else

						' The file name in the message is only resolved when a path was given.
						If Len(FullFileName) > 0 Then data = FileName(FullFileName, False)
						WSMsgBox("Die Datei """ & data & """ ist leer oder fehlerhaft und kann nicht geöffnet werden.", "Hinweis")

					End If
				End If
			Else
				' XML files: ReadXML with ReturnData True only returns the stored debtor name and
				' opens no case; the number comes from MachVVZDrNr.
				mDaten(1) = ReadXML(FullFileName, True)
				mDaten(2) = FullFileName
				data = MachVVZDrNr(FullFileName)
				lighter = (Len(mDaten(1)) > 0)				'Sonst bleibt alles stehen
			End If

			' The number is appended to mDRNummern and shown in six-digit form in column 0;
			' mDaten(1) and mDaten(2) were set above for this file.
			If lighter Then
				If IsBound(mDRNummern) Then
					ReDim Preserve mDRNummern(UBound(mDRNummern) + 1)
				Else
					ReDim mDRNummern(0)
				End If
				mDRNummern(UBound(mDRNummern)) = data
				mDaten(0) = MachDRNr6st(data, True)
				Liste.EintragHinzufuegen(mDaten, 0)
			End If
		End If

	End Sub


	''' <summary>
	''' Turns a saved file name into a DR number. The type prefix and ".xml" are removed and the
	''' first character is dropped. A hyphen suffix is split off, the first two remaining characters
	''' are moved behind the rest and the suffix is appended again.
	''' </summary>
	Private Function MachVVZDrNr(Dateiname As String) As String
		Dim nr As Integer, jahr As String = String.Empty, schuldnernr As String = String.Empty

		' Both Replace calls work on upper-cased text, so prefix and extension are matched
		' regardless of case.
		If mVvzTyp = VVZTyp.Juristisch Then
			jahr = Mid(Replace(Replace(UCase(FileName(Dateiname, False)), UCase(EXTVVJ), Nothing), UCase(".xml"), Nothing), 2)
		Else
			jahr = Mid(Replace(Replace(UCase(FileName(Dateiname, False)), UCase(EXTVVP), Nothing), UCase(".xml"), Nothing), 2)
		End If
		nr = InStr(jahr, "-")
		If nr > 0 Then
			schuldnernr = Mid(jahr, nr)
			jahr = Strings.Left(jahr, nr - 1)
		End If
		' Trace: a remainder of "A2401234-2" becomes "2401234-2", is split into "2401234" and
		' "-2", and is rearranged to "01234" & "24" & "-2" = "0123424-2". ReadXML later takes the
		' last two characters before the hyphen as mJahr.
		jahr = Mid(jahr, 3) & Strings.Left(jahr, 2) & schuldnernr

		Return jahr
	End Function


	''' <summary>
	''' Rebuilds mDateien from scratch and returns whether any file matched.
	''' </summary>
	Private Function CheckForFiles() As Boolean
		Dim pattern As String

		' mDateien is emptied first so files that were deleted meanwhile do not stay in the list.
		WSErase(mDateien)
		If mVvzTyp = VVZTyp.Juristisch Then
			pattern = "vvj*.xml"
		Else
			pattern = "vvz*.xml|*.VVZ"
		End If
		' The Privat pattern gives two alternatives separated by "|", the new XML names and the
		' legacy extension.
		GetAllFiles(App_DataDir, pattern, mDateien, True)
		Return IsBound(mDateien)
	End Function


	''' <summary>
	''' Creates the list window and its buttons. Print and preview buttons exist only for the Privat
	''' type, so only that type can reach the printing branch of Liste_CommandClick.
	''' </summary>
	Private Sub InitGrid()
		Liste = New frmList(Me, FORMATSTRING, UseCaption, True, True, True)

		With Liste
			' Owner is set on the shared GoParams before .Go so the list is opened with this
			' object as owner.
			GoParams.Owner = Me
			.RegistryName = "frm" & UseCaption
			.HinweisText = "Gespeicherte Vermögensverzeichnisse"
			.HideButton(myButtons.btnOK)
			If mVvzTyp = VVZTyp.Privat Then
				.AddCommand(myButtons.btnDrucken, StandardText(StringIDs.[Print]), "Drucken des Vermögensverzeichnisses")
				.AddCommand(myButtons.btnVorschau, StandardText(StringIDs.Preview), "Vorschau eines Vermögensverzeichnisses")
			End If
			.AddCommand(myButtons.btnBearbeiten, StandardText(StringIDs.Edit), "Das gewählte Vvz bearbeiten")
			.AddCommand(myButtons.btnNeu, StandardText(StringIDs.[New]), "Ein neues Vvz erstellen")
			.AddCommand(myButtons.btnLoeschen, StandardText(StringIDs.[Delete]), "Das gewählte Vvz löschen")
			.AddCommand(myButtons.btnDokumente, "D&okumente", "Zeigt das Dokumentenmanagement dieser Akte an")

			.Go(GoParams)
		End With

	End Sub


	''' <summary>
	''' Loads all VvzJuristisch rows into the parallel arrays. The last argument receives the row
	''' count that sizes the arrays, so valid indices are 0 to count and the loop fills 1 to count.
	''' </summary>
	Private Sub ReadDB()
		Dim i As Integer

		mRecCount = 0
		' The Do loop reads the first row before calling Read, so the reader must already stand on
		' the first record when returned.
		mRec = OpenWorkshopMDB("SELECT * From VvzJuristisch ORDER BY VvzJuristisch.Sortierung", , , , , i)
		If Not mRec Is Nothing Then
			With mRec
				ReDim mQuestions(i)
				ReDim mCaptions(i)
				ReDim mAnswers(i)
				ReDim mNr(i)
				ReDim mIndex(i)
				ReDim mMinHoehe(i)
				ReDim mDetails(i)
				ReDim mAnkreuzfrage(i)
				' i is reused as the row position after it served as the count.
				i = 0
				Do
					i += 1
					mIndex(i) = IntVal(.Item("ID").ToString)
					' Each row is stored at the index equal to its position in Sortierung order;
					' CreateQPage and Assi_AssGotFocus depend on this order.
					mMinHoehe(i) = IntVal(.Item("Mindesthoehe".ToString))
					If Not IsDBNull(.Item("Ankreuzfrage".ToString)) Then
						' The 30th row's Ankreuzfrage goes into slot 29 instead of 30.
						If i = 30 Then
							mAnkreuzfrage(i - 1) = .Item("Ankreuzfrage").ToString
						Else
							mAnkreuzfrage(i) = .Item("Ankreuzfrage").ToString
						End If
					End If
					' The help text is Detail when present; otherwise the question text is used.
					If Not IsDBNull(.Item("Detail".ToString)) Then
						mDetails(i) = .Item("Detail").ToString
					Else
						If Not IsDBNull(.Item("Frage").ToString) Then mDetails(i) = .Item("Frage").ToString
					End If
					' Only rows with both Caption and Nummer count toward mRecCount; their number
					' loses its dots in mNr (for example "8.1" gives "81"), while the caption
					' keeps the dotted number in front, as in "8.1 Caption".
					If Not IsDBNull(.Item("Caption")) AndAlso Not IsDBNull(.Item("Nummer")) Then
						mNr(i) = Replace(.Item("Nummer").ToString, ".", Nothing)
						mCaptions(i) = .Item("Nummer").ToString & " " & .Item("Caption").ToString
						mQuestions(i) = .Item("Frage").ToString
						mRecCount += 1
					Else
						mQuestions(i) = .Item("Frage").ToString
						If Not IsDBNull(.Item("Nummer").ToString) Then mNr(i) = .Item("Nummer").ToString
					End If
				Loop While mRec.Read
			End With
			mRec.Close()
		End If
	End Sub

	''' <summary>
	''' Tells whether a wizard window with this caption is already open.
	''' </summary>
	Private Function CheckAssiWindow() As Boolean
		Dim f As Form = Nothing
		Return GibForm(f, "frmWSAssistent", UseCaption)
	End Function


	''' <summary>
	''' Builds the juristic document in one Druck job: overlay, fixed heading questions, one frame
	''' per table row, place and date, optional creditor notes, supplement sheet and Belehrung. It
	''' then prints, previews or writes a PDF; for paper output the Bescheinigung and the Article 15
	''' letter follow as separate jobs.
	''' </summary>
	Private Sub PrintVVZJuristisch(AlsPDF As Boolean)
		Dim p As String, txt1 As String, Rec As WSDatareader
		Dim Zeilenpos As Double, MerkPos As Double
		Dim Seitenzahl As Integer, Anzahl As Integer
		Dim PDFDatei As String = String.Empty, Txt As String = String.Empty
		Dim Antwort As String = String.Empty, Frage As String = String.Empty
		Dim Kreuzchen As eVvzOption = eVvzOption.optKein

		ChangeMouse(True)
		Seitenzahl = 0
		' Overlay texts of protocol PRTID, ordered by page, line and column for PrintOverlay.
		Rec = OpenWorkshopMDB("SELECT Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, Textbausteine.Textbaustein FROM Textbausteine INNER JOIN Overlay ON Textbausteine.ID = Overlay.BausteinID WHERE (((Overlay.ProtokollID) = " & PRTID & ")) ORDER BY Overlay.Seite, Overlay.Zeile, Overlay.Spalte")

		If Not Rec Is Nothing Then
			mSize = 10
			mSeite = 1
			' PDFs go to the case's document folder, or to My Documents when no case is open.
			If Not mAkte Is Nothing Then
				mDocPath = mAkte.DocPath
			Else
				mDocPath = GetFolderPath(Environment.SpecialFolder.MyDocuments)
			End If

			' For a debtor number above 1 the title gets a suffix from CStr of the negative
			' number, so debtor 2 gives "-2". The title is also the base name of the PDF file.
			If Not mAkte Is Nothing Then
				If mAkte.AktuellerSchuldner > 1 Then
					p = CStr(-mAkte.AktuellerSchuldner)
				Else
					p = Nothing
				End If
				Txt = "Vermögensverzeichnis zu DRII-" & MachDRNr6st(mAkte.DRNr, False) & p
			Else
				Txt = "Vermögensverzeichnis Blankodruck"
			End If

			' The wizard is passed as owner of the print job, together with the copy count,
			' preview flag, printer and tray.
			mDrucker = New Druck(AssiJuristisch, Txt, mAnzahlDrucke, mPreview, mDevName, mSchacht)


			With mDrucker
				' Duplex turns pages on the vertical axis; otherwise pages are printed one-sided.
				.Duplex = If(mDuplex, Drawing.Printing.Duplex.Vertical, Drawing.Printing.Duplex.Simplex)

				' A PDF is produced as one Prüfexemplar. Paper output uses Auftragsexemplar
				' and the stored copy count, with the PDF copy that is checked after printing.
				If AlsPDF Then
					.Copytype = Druck.eCopyTypes.CopyToPrinter
					Anzahl = 1
				Else
					.Copytype = Druck.eCopyTypes.CopyToPDF
					Anzahl = mAnzahlDrucke
				End If

				.DocPath = mDocPath
				.Author = Allgemein.Anwender.Name & " " & Allgemein.Amtsbezeichnung
				.ApplicationName = App.Title

				' Before real output the existing PDF becomes "-Sicherung.pdf", after an older
				' backup is removed. Rename errors are swallowed here. The check after printing
				' restores the backup if no new PDF appears.
				If Not mPreview Then
					PDFDatei = MakePath(mDocPath, Txt)
					If Exist(PDFDatei & ".pdf") Then
						If Exist(PDFDatei & "-Sicherung.pdf") Then SecureKill(PDFDatei & "-Sicherung.pdf")

						If Not Exist(PDFDatei & "-Sicherung.pdf") Then
							On Error Resume Next
							Rename(PDFDatei & ".pdf", PDFDatei & "-Sicherung.pdf")
							On Error GoTo 0
						End If
					End If
				End If
				' The overlay goes first, so the question frames below start at a fixed y under
				' it.
				PrintOverlay(mDrucker, Rec, Nothing, False)

				' Zero makes the first PrintQuestion call derive the remaining space from its
				' start position.
				mRestPlatz = 0.0

				'6.0   Zahlungspflichtige Gesellschafter
				Zeilenpos = 98
				' Each PrintQuestion call returns the y position under its frame, which the next
				' call uses as its start; these heading blocks put the answer under the question
				' across the full width.
				Zeilenpos = PrintQuestion(Zeilenpos, Nothing, "~fZahlungspflichtige Gesellschafter~f", mVvzDataJuristisch.ZahlungspflichtigeGesellschafter, Nothing, eVvzOption.optKein,
										  19, 183, 19, 183, 86, False, True, True, 0, False, False, 0)

				Zeilenpos = PrintQuestion(Zeilenpos, Nothing, "~fGesellschafter, deren Geschäftsanteile. Wurden Einlagen erbracht? Wurde etwas verpfändet, gepfändet oder abgetreten~f", mVvzDataJuristisch.Gesellschafter_Anteile, Nothing, eVvzOption.optKein,
										  19, 183, 19, 183, 86, False, True, True, 0, False, False, 0)

				Zeilenpos = PrintQuestion(Zeilenpos, Nothing, "~fDerzeitige Geschäftsführer/Vorstandsmitglieder~f", mVvzDataJuristisch.DerzeitigeGeschaeftsfuehrer, Nothing, eVvzOption.optKein,
										  19, 183, 19, 183, 86, False, True, True, 0, False, False, 0)

				Zeilenpos = PrintQuestion(Zeilenpos, Nothing, "~fVertretungsberechtigt (wie im Handelsregister angegeben)~f", mVvzDataJuristisch.VertretungsBerechtigt, Nothing, eVvzOption.optKein,
										  19, 183, 19, 183, 86, False, True, True, 0, False, False, 0)

				' The boolean maps inverted, True to optNein, because PrintNein_Ja_und_zwar
				' crosses the second box for optNein and the first for optJa. With "nein|ja", True
				' therefore crosses "ja".
				Zeilenpos = PrintQuestion(Zeilenpos, Nothing, "Geschäftsbetrieb eingestellt", Nothing, "nein|ja", If(mVvzDataJuristisch.GeschaeftsbetriebEingestellt, eVvzOption.optNein, eVvzOption.optJa),
										  19, 50, 75, 130, SP_YESNO, False, False, False, 0, False, False, 0)

				Zeilenpos = PrintQuestion(Zeilenpos, Nothing, "Insolvenzantrag gestellt", Nothing, "nein|ja", If(mVvzDataJuristisch.InsoAntragGestellt, eVvzOption.optNein, eVvzOption.optJa),
										  19, 50, 75, 130, SP_YESNO, False, False, False, 0, False, False, 0)

				Zeilenpos = PrintQuestion(Zeilenpos, Nothing, "Amtsgericht, Aktenzeichen, Verfahrensstand", mVvzDataJuristisch.InsoAGAzStand, Nothing, eVvzOption.optKein,
										  19, 183, 19, 183, 86, False, True, True, 0, False, False, 0)

				' Wider question column (140) with the boxes at 160, right of the middle line, so
				' they stay on the question's first line.
				Zeilenpos = PrintQuestion(Zeilenpos, Nothing, "Läuft gegen die Gesellschaft ein Amtslöschungsverfahren wegen Vermögenslosigkeit?", Nothing, "nein|ja", If(mVvzDataJuristisch.Amtsloeschungsverfahren, eVvzOption.optNein, eVvzOption.optJa),
										  19, 140, 75, 130, 160, False, True, False, 0, False, False, 0)

				'1.     Büroeinrichtung       2. Ladeneinrichtung
				mRec = OpenWorkshopMDB("SELECT * From VvzJuristisch ORDER BY VvzJuristisch.Sortierung", , , , , mRecCount)

				If Not mRec Is Nothing Then
					With mRec
						Dim zeile As Integer

						zeile = 0
						Do
							' The cross is reset for each row, so rows whose Case sets no YesNo
							' value print empty boxes.
							Kreuzchen = eVvzOption.optKein
							zeile += 1
							p = Nothing
							txt1 = p
							If Not IsDBNull(.Item("Nummer").ToString) Then p = .Item("Nummer").ToString
							If Not IsDBNull(.Item("Ankreuzfrage")) Then txt1 = .Item("Ankreuzfrage").ToString
							Frage = .Item("Frage").ToString
							' The row position, not a key, selects the data property, so the
							' table's Sortierung order must match this list; rows 6, 7, 12, 13,
							' 27, 28 and 30 have no boxes set.
							Select Case zeile
								Case 1
									Antwort = mVvzDataJuristisch.BueroEinrichtung
									Kreuzchen = mVvzDataJuristisch.YesNoBueroeinrichtung
								Case 2
									Antwort = mVvzDataJuristisch.LadenEinrichtung
									Kreuzchen = mVvzDataJuristisch.YesNoLadeneinrichtung
								Case 3
									Antwort = mVvzDataJuristisch.Werkstaetten
									Kreuzchen = mVvzDataJuristisch.YesNoWerkstaetten
								Case 4
									Antwort = mVvzDataJuristisch.WarenVorraete
									Kreuzchen = mVvzDataJuristisch.YesNoWarenvorraete
								Case 5
									Antwort = mVvzDataJuristisch.RohstoffVorraete
									Kreuzchen = mVvzDataJuristisch.YesNoRohstoffVorraete
								Case 6
									Antwort = mVvzDataJuristisch.Kraftfahrzeuge
								Case 7
									Antwort = mVvzDataJuristisch.SonstigeFahrzeuge
								Case 8
									Antwort = mVvzDataJuristisch.SachenVonWert
									Kreuzchen = mVvzDataJuristisch.YesNoSachenvonWert
								Case 9
									Antwort = mVvzDataJuristisch.SachenAbzahlung
									Kreuzchen = mVvzDataJuristisch.YesNoSachenAbzahlung
								Case 10
									Antwort = mVvzDataJuristisch.SachenFreiwilligVerpfaendet
									Kreuzchen = mVvzDataJuristisch.YesNoSachenFreiwilligVerpfaendet
								Case 11
									Antwort = mVvzDataJuristisch.SachenBereitsGepfaendet
									Kreuzchen = mVvzDataJuristisch.YesNoSachenBereitsGepfaendet
								Case 12
									Antwort = mVvzDataJuristisch.Kassenbestand
								Case 13
									Antwort = mVvzDataJuristisch.GiroKonten
								Case 14
									Antwort = mVvzDataJuristisch.Wertpapiere
									Kreuzchen = mVvzDataJuristisch.YesNoWertpapiere
								Case 15
									Antwort = mVvzDataJuristisch.GrundVermoegen
									Kreuzchen = mVvzDataJuristisch.YesNoGrundVermoegen
								Case 16
									Antwort = mVvzDataJuristisch.BautenFremd
									Kreuzchen = mVvzDataJuristisch.YesNoBautenFremd
								Case 17
									Antwort = mVvzDataJuristisch.RechteDerGesellschaft
									Kreuzchen = mVvzDataJuristisch.YesNoRechteDerGesellschaft
								Case 18
									Antwort = mVvzDataJuristisch.RechteAnGrundstuecken
									Kreuzchen = mVvzDataJuristisch.YesNoRechteAnGrundstuecken
								Case 19
									Antwort = mVvzDataJuristisch.Beteiligungen
									Kreuzchen = mVvzDataJuristisch.YesNoBeteiligungen
								Case 20
									Antwort = mVvzDataJuristisch.SteuerErstattungen
									Kreuzchen = mVvzDataJuristisch.YesNoSteuerErstattungen
								Case 21
									Antwort = mVvzDataJuristisch.AnspruecheGesellschafter
									Kreuzchen = mVvzDataJuristisch.YesNoAnspruecheGesellschafter
								Case 22
									Antwort = mVvzDataJuristisch.Auftraege
									Kreuzchen = mVvzDataJuristisch.YesNoAuftraege
								Case 23
									Antwort = mVvzDataJuristisch.Aussenstaende
									Kreuzchen = mVvzDataJuristisch.YesNoAussenstaende
								Case 24
									Antwort = mVvzDataJuristisch.WeitereForderungen
									Kreuzchen = mVvzDataJuristisch.YesNoWeitereForderungen
								Case 25
									Antwort = mVvzDataJuristisch.ForderungenGepfaendet
									Kreuzchen = mVvzDataJuristisch.YesNoForderungenGepfaendet
								Case 26
									Antwort = mVvzDataJuristisch.Veraeusserungen
									Kreuzchen = mVvzDataJuristisch.YesNoVeraeusserungen
								Case 27
									Antwort = mVvzDataJuristisch.BB_23
								Case 28
									Antwort = mVvzDataJuristisch.CC_23
								Case 29
									Antwort = mVvzDataJuristisch.B_23
									Kreuzchen = mVvzDataJuristisch.YesNoB_23
								Case 30
									Antwort = mVvzDataJuristisch.WeitereAnmerkungen
							End Select
							' Rows before 26 and rows 27 to 29 use two columns, question at SP1
							' and answer at 86. Row 26 uses the full width with the answer below.
							' Row 30 and any later row are not printed by the loop.
							Select Case zeile
								Case Is < 26, 27 To 29
									Zeilenpos = PrintQuestion(Zeilenpos, p, Frage, Antwort, txt1, Kreuzchen, SP1, 59, 86, 116, 86, True, True, False, 0, False, False, 0)
								Case 26
									Zeilenpos = PrintQuestion(Zeilenpos, p, Frage, Antwort, txt1, Kreuzchen, SP1, 183, SP1, 176, SP1, False, True, True, 0, False, False, 0)
							End Select
						Loop While .Read
						' The remarks block below prints row 30's answer under its own heading,
						' without boxes.
						Kreuzchen = eVvzOption.optKein

						'30.   Weitere Anmerkungen
						Zeilenpos = PrintQuestion(Zeilenpos, Nothing, "~fWeitere Anmerkungen~f", mVvzDataJuristisch.WeitereAnmerkungen, Nothing, Kreuzchen,
												  19, 183, 19, 183, 86, False, True, True, 0, False, False, 0)

					End With
					' The reader is disposed and mRec cleared so no reader stays open after
					' printing.
					If Not mRec Is Nothing Then
						mRec.Dispose()
						mRec = Nothing
					End If
				End If

				' Page label of the last question page at the top right, at y 14.5, carrying the
				' case's DR number when one is open.
				CopyRightDruck(mDrucker, False)
				If mAkte Is Nothing Then
					p = Nothing
				Else
					p = mAkte.SchoenDRNr(False)
				End If
				.mm(14.5, RR, p & " - Seite " & CStr(mSeite), mSize - 3, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
				' Less than SP1 left above MAXZEILE starts a new page for the signature area; for
				' example a position of 270 gives 295, above 283, so printing continues at
				' StartZeile on page mSeite + 1.
				If Zeilenpos + SP1 > MAXZEILE Then
					Zeilenpos = StartZeile
					mSeite += 1
					CopyRightDruck(mDrucker, False)
					.AddPage(.CurrentPage.PaperSize, Druck.ePageOrientation.Portrait)
					.mm(14.5, RR, "Seite " & CStr(mSeite), mSize - 3, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
				End If
				'eine Leerzeile
				Zeilenpos = Zeilenpos + 8
				' Place and date are printed only when a place exists, and the date is appended
				' only when one was entered.
				p = mVvzDataJuristisch.OrtAbnahme
				If Len(p) > 0 Then
					If Len(mVvzDataJuristisch.DatumAbnahme) > 0 Then p = p & ", den " & DateTo8(mVvzDataJuristisch.DatumAbnahme)
					MerkPos = Zeilenpos
					.SetzTextMM(p, Zeilenpos, LR, 82, mSize, Druck.eWSDruckKonstantenVB6.wsNormal)
				Else
					MerkPos = Zeilenpos
				End If
				' Whenever the text call left Zeilenpos lower than the saved line, it is put back,
				' so the note at x 100 starts on the same line as place and date.
				If Zeilenpos > MerkPos Then
					Zeilenpos = MerkPos
					MerkPos = 0
				End If
				' The note is printed in the right half, x 100 and width 103, followed by the
				' signature line under the place and date.
				.SetzTextMM("Die Vermögensauskunft wird seit 2013 elektronisch erfasst. Das Dokument ist dann generell nicht unterschrieben!", Zeilenpos, 100, 103, mSize, Druck.eWSDruckKonstantenVB6.wsNormal)
				Zeilenpos = Zeilenpos + 4
				.LinieMM(Zeilenpos, LR, Zeilenpos, 80, False, Drawing.Drawing2D.DashStyle.Solid, 10)
				Zeilenpos = Zeilenpos + 4
				.mm(Zeilenpos, LR, "Ort, Datum", 10)
				Zeilenpos = Zeilenpos + 5

				' The creditor notes come from the standard text "VAKHinweisGl" of the case.
				' "beigefügte" is replaced with "vorstehende" so the text refers to the pages
				' above, and the block is printed without vertical lines.
				If mVvzDataJuristisch.HinweiseGlaeubiger Then
					p = ProgrammDaten.StandardText("VAKHinweisGl", False, mAkte)

					If Len(p) > 0 Then
						p = Replace(p, "beigefügte", "vorstehende")
						Zeilenpos = PrintQuestion(Zeilenpos, Nothing, Nothing, p, Nothing, eVvzOption.optKein, SP1, 59, 19, 183, 86, False, False, False, 0, False, True, 0)
					End If
				End If
				' The supplement sheet joins the same job only when it has at least one A section
				' or a B section; its DR number is read from mAkte, so a case must be open here.
				If Not mVvzDataJuristisch.EB2Data Is Nothing Then
					If mVvzDataJuristisch.EB2Data.AbschnitteA.Count > 0 OrElse Not mVvzDataJuristisch.EB2Data.AbschnittB Is Nothing Then
						With New clsVermoegenEB()
							.DruckDRNr = mAkte.SchoenDRNr(False)
							.DruckeStrich = True
							.JuristischePerson = True
							.DruckEB2(mVvzDataJuristisch.EB2Data, mDrucker, mVvzDataJuristisch.Schuldner, Nothing, False)
						End With
					End If
				End If
				' The Belehrung starts on a new page, with CVars replaced by the placeholders of
				' that text block.
				If mVvzDataJuristisch.BelehrungDrucken Then
					mDrucker.AddPage()
					CVars = New Collection

					With CVars
						.Add(mVvzDataJuristisch.Schuldner, "SCHULDNERNAME")
						.Add(DateTo8(mVvzDataJuristisch.DatumAbnahme), "DATUM")
						.Add(AZDrucken(), "AZ")
						' DRNR is split before the last two characters: "123424" gives "1234/24";
						' shorter values leave the key out.
						If Len(mAkte.MasterDRNr) >= 2 Then
							.Add(Strings.Left(mAkte.MasterDRNr, Len(mAkte.MasterDRNr) - 2) & "/" & Strings.Right(mAkte.MasterDRNr, 2), "DRNR")
						End If
						.Add(mVvzDataJuristisch.OrtAbnahme & ", den " & DateTo8(mVvzDataJuristisch.DatumAbnahme), "ORTDATUM")
						.Add("1", "MITADV")
					End With

					' The copy type and job name of the running job are passed, so the Belehrung
					' pages are added to the same job.
					DruckeSeiten(IDBELEHRUNG, mPreview, mDrucker, Nothing, Nothing, False, 0, Nothing, 0, False, False, Nothing, 1, False, mSchacht, Nothing,
								 mDocPath, Nothing, mDrucker.Copytype, -1, False, False, Nothing, mDrucker.JobName)

				End If
				' One job is either written as PDF to mDocPath or printed, which includes the
				' preview.
				If AlsPDF Then
					.PrintToPDF(mDocPath)
				Else
					.Print(mPreview)
				End If

				' The main job is disposed before the separate Bescheinigung job reuses mDrucker.
				mDrucker.Dispose()
				mDrucker = Nothing

				' The Bescheinigung and the Article 15 letter follow only for paper output or
				' preview, each with its own printer call.
				If Not AlsPDF Then
					If mVvzDataJuristisch.BescheinigungDrucken Then
						mDrucker = New Druck(AssiJuristisch, "Bescheinigung", mAnzahlDrucke, mPreview, mDevName, mSchacht) With {.Copytype = Druck.eCopyTypes.NoCopy}

						If Not mAkte Is Nothing Then
							p = mAkte.DRNr
						Else
							p = Nothing
						End If

						If AlsPDF Then
							txt1 = "PDF"
							mSchacht = 0
						Else
							txt1 = mDevName
						End If

						' With an address record, the name lines and street come from it;
						' otherwise the debtor text of the data object is used.
						If Not mSchRec Is Nothing Then

							With New clsBescheinigungEV(txt1, mSchacht, mVvzDataJuristisch.OrtAbnahme, p,
														mSchRec.Fields(fAdrName1), mSchRec.Fields(fAdrName2),
														mSchRec.Fields(fAdrStrasse), mVvzDataJuristisch.Sitz, "", "", "Bescheinigung Vvz", mDocPath,
														Druck.eCopyTypes.CopyToPrinter, mPreview, DateTo8(mVvzDataJuristisch.DatumAbnahme), False)
								.Go(GoParams)
							End With

						Else

							With New clsBescheinigungEV(txt1, mSchacht, mVvzDataJuristisch.OrtAbnahme, p,
														mVvzDataJuristisch.Schuldner, "", "", mVvzDataJuristisch.Sitz, "", "", "Bescheinigung Vvz", mDocPath,
														mDrucker.Copytype, mPreview, DateTo8(mVvzDataJuristisch.DatumAbnahme), False)
								.Go(GoParams)
							End With

						End If
						mDrucker.Dispose()
						mDrucker = Nothing
					End If

					' The letter is printed without copy handling, on the same printer and tray.
					If mVvzDataJuristisch.Hinweis802 Then
						DruckeArtikel15Infoschreiben(AssiJuristisch, mDevName, mSchacht, mDocPath, mPreview, Druck.eCopyTypes.NoCopy)
					End If
				End If
				ChangeMouse(False)

				' After real output the backup is deleted if the new PDF exists. Otherwise the
				' backup is renamed back and the user is told. PDFDatei is set only when not
				' previewing.
				If Not mPreview Then
					If Exist(PDFDatei & ".pdf") Then
						SecureKill(PDFDatei & "-Sicherung.pdf")
					Else
						p = "Die Erstellung der PDF-Datei ist fehlgeschlagen."
						If Exist(PDFDatei & "-Sicherung.pdf") Then
							Rename(PDFDatei & "-Sicherung.pdf", PDFDatei & ".pdf")
							p &= vbCr & "Die vorherige PDF-Datei wurde wiederhergestellt."
						End If
						WSMsgBox(p, "Dokumentation")

					End If
				End If

				' Success is reported only when the job's document file exists.
				If AlsPDF Then
					If Exist(.DocFile) Then WSMsgBox("Hinweis:" & vbCr & "Das Vermögensverzeichnis wurde erfolgreich im Dokumentenordner der Akte erstellt.", "PDF-Datei erstellt")
				End If
			End With

			ChangeMouse(False)

		End If

		' Releases any Druck left over after a non-preview run.
		If Not mPreview Then
			If Not mDrucker Is Nothing Then
				mDrucker.Dispose()
				mDrucker = Nothing
			End If
		End If

	End Sub

	''' <summary>
	''' Returns the case's HBAZ value; with no case, or an empty HBAZ, the result has length 0.
	''' </summary>
	Private Function AZDrucken() As String
		Dim ta As String, txt As String = String.Empty

		If Not mAkte Is Nothing Then
			ta = mAkte.HBAZ
			If Len(ta) > 0 Then
				txt = ta
			Else
				txt = Nothing
			End If
		End If

		Return txt
	End Function


	''' <summary>
	''' Draws up to three vertical frame lines between two y positions, at LR, SP_YESNO and RR,
	''' chosen by the flags; it does nothing without an open Druck.
	''' </summary>
	Private Sub PrintVLines(StartZeile As Double, EndZeile As Double, Optional Links As Boolean = True, Optional MITTE As Boolean = True, Optional Rechts As Boolean = True)
		If Not mDrucker Is Nothing Then
			With mDrucker
				If Links Then .LinieMM(StartZeile, LR, EndZeile, LR, False, Drawing.Drawing2D.DashStyle.Solid, 10)
				If MITTE Then .LinieMM(StartZeile, SP_YESNO, EndZeile, SP_YESNO, False, Drawing.Drawing2D.DashStyle.Solid, 10)
				If Rechts Then .LinieMM(StartZeile, RR, EndZeile, RR, False, Drawing.Drawing2D.DashStyle.Solid, 10)
			End With
		End If
	End Sub


	''' <summary>
	''' Horizontal frame line at y Zeile from Links to Rights, LR to RR by default.
	''' </summary>
	Private Sub PrintHLine(Zeile As Double, Optional Links As Double = LR, Optional Rechts As Double = RR)
		If Not mDrucker Is Nothing Then
			With mDrucker
				.LinieMM(Zeile, Links, Zeile, Rechts, False, Drawing.Drawing2D.DashStyle.Solid, 10)
			End With
		End If
	End Sub


	'Seitenzahl als Rückgabewert
	Private Function PrintQuestion(Zeile As Double, Nummer As String, Question As String, Answer As String, AnkreuzText As String, Kreuzchen As eVvzOption,
								   Optional LeftPosQuestion As Double = SP1, Optional BreiteQuestion As Double = 59, Optional LeftPosAnswer As Double = 86,
								   Optional BreiteAnswer As Double = 116, Optional LeftPosAnkreuz As Double = 86, Optional VerticalMiddleLine As Boolean = True,
								   Optional HorLine As Boolean = True, Optional AnswerBelowQuestion As Boolean = False, Optional MinHeight As Integer = 0, Optional YesNo_Answer_Sameline As Boolean = False,
								   Optional NoVerticalLines As Boolean = False, Optional OffsetVLine As Integer = 0) As Double

		' Prints one framed block and returns the y position under it for the next call; it
		' returns 0 when no Druck is open. Example with no answer, no boxes, HorLine and a
		' measured question height of 8 at start 98: the text starts at 99, Ergebnis is 8 + 1 + 1
		' = 10 and 109 is returned.
		If Not mDrucker Is Nothing Then

			Dim txtLen As Double, txtLenAntwort As Double, AnswerHeigth As Double, lAnzahlSeiten As Integer

			Dim AntwortFeld As String, RTF As String, c As Integer, Ergebnis As Double, StartVLine As Double
			Dim arrAnkreuz() As String, neueZeile As Integer

			' Boxes are drawn only when AnkreuzText splits into at least two parts; an empty or
			' Nothing text splits into one empty element and is skipped.
			arrAnkreuz = Split(AnkreuzText, "|")
			RTF = ConvertTextToRTF(Question)

			With mDrucker
				' Measured once per instance from the letter "A"; the number column may use
				' everything above the bottom text line.
				If mTextHeight = 0.0 Then
					mTextHeight = .TextHeight("A")
					mNummerHoehe = MAXZEILE - mTextHeight
				End If
				' StartVLine is the top of the frame; the text itself starts one unit lower.
				StartVLine = Zeile
				Zeile += 1.0
				lAnzahlSeiten = 0
				' Set once per document from the first start position; every later call leaves
				' mRestPlatz updated for its successor.
				If mRestPlatz = 0.0 Then				'erstmal Bezugsrahmen setzen
					mRestPlatz = MAXZEILE - mTextHeight - Zeile
				End If
				txtLen = mRestPlatz
				' The first PrintRTF call supplies the height and overflow count that decide on a
				' page break before the second call places the text.
				lAnzahlSeiten = .PrintRTF(RTF, LeftPosQuestion, Zeile, BreiteQuestion - 2, txtLen, lAnzahlSeiten, False, False)
				' If the question would overflow or needs more than the space left, the page is
				' broken first, so a question text is never split across pages.
				If lAnzahlSeiten > 0 OrElse txtLen > mRestPlatz Then
					NeueSeite(Zeile)
					mRestPlatz = MAXZEILE - mTextHeight - Zeile
					StartVLine = Zeile
					Zeile += 1.0
				End If
				' The number is printed in the left column at LR + 1, with width 12, wrapped in
				' the same ~f markers as the headings.
				If Len(Nummer) > 0 Then .PrintRTF(ConvertTextToRTF("~f" & Nummer & "~f"), LR + 1.0, Zeile, 12, mNummerHoehe, c)
				txtLen = mRestPlatz
				.PrintRTF(RTF, LeftPosQuestion, Zeile, BreiteQuestion, txtLen, 0, True, False)
				If Not arrAnkreuz Is Nothing Then
					If UBound(arrAnkreuz) >= 1 Then
						' A box column left of SP_YESNO puts the boxes under the question text,
						' shifted by its height; otherwise they stand beside the first line.
						If LeftPosAnkreuz < SP_YESNO Then
							neueZeile = CInt(txtLen)
						Else
							neueZeile = 0
						End If

						'LeftPosAnkreuz legt die horizontale Position fest
						PrintNein_Ja_und_zwar(Zeile + neueZeile, arrAnkreuz(0), arrAnkreuz(1), LeftPosAnkreuz, Kreuzchen)
					End If
				End If
				' An answer below the question starts under the question text, plus one line when
				' the boxes also moved under it.
				If AnswerBelowQuestion Then
					AnswerHeigth = txtLen
					If neueZeile > 0 Then AnswerHeigth += mTextHeight
				End If

				' With YesNo_Answer_Sameline the answer offset is the question height less 2.
				If YesNo_Answer_Sameline Then AnswerHeigth = txtLen - 2

				' The answer starts one text line plus 1 lower whenever AnkreuzText is set, to
				' leave room for the boxes.
				If Len(Answer) > 0 Then
					AntwortFeld = ConvertTextToRTF(Answer)
					If Len(AnkreuzText) > 0 Then Zeile = Zeile + mTextHeight + 1.0
					If Len(Answer) > 0 Then
						c = 0
						' PrintRTF returns a position greater than 0 while answer text remains; c
						' is passed back in so printing resumes there on the next page.
						Do
							txtLenAntwort = mRestPlatz
							c = .PrintRTF(AntwortFeld, LeftPosAnswer, Zeile + AnswerHeigth, BreiteAnswer, txtLenAntwort, c, True, False)
							' Before each break the frame of the current page is closed with
							' vertical lines and, if requested, a bottom line; on the new page the
							' number is printed again and the offsets restart at 0.
							If c > 0 Then
								PrintVLines(StartVLine + OffsetVLine, Zeile + AnswerHeigth + txtLenAntwort, True, VerticalMiddleLine, True)
								If HorLine Then PrintHLine(Zeile + AnswerHeigth + txtLenAntwort, LR, RR)
								NeueSeite(Zeile)
								StartVLine = Zeile
								Zeile += 1.0
								txtLen = 0.0
								mRestPlatz = MAXZEILE - mTextHeight - Zeile
								txtLenAntwort = mRestPlatz
								AnswerHeigth = 0.0
								If Len(Nummer) > 0 Then .PrintRTF(ConvertTextToRTF("~f" & Nummer & "~f"), LR + 1.0, Zeile, 12, mNummerHoehe, c)
							End If
						Loop While c > 0
					End If
				End If
				' The block height is the taller of question and answer plus 1, raised to
				' MinHeight less the answer offset when that is larger.
				Ergebnis = (If(txtLenAntwort > txtLen, txtLenAntwort, txtLen)) + 1.0
				If MinHeight - AnswerHeigth > Ergebnis Then Ergebnis = MinHeight - AnswerHeigth

				' For same-line answers, an answer taller than one whole text line becomes the
				' offset; otherwise the offset is 0.
				If YesNo_Answer_Sameline Then
					If txtLenAntwort > IntVal(mTextHeight) Then AnswerHeigth = txtLenAntwort Else AnswerHeigth = 0.0
				End If

				' The bottom line adds 1 to the height and is drawn under the block.
				If HorLine Then
					Ergebnis += 1
					PrintHLine(Zeile + AnswerHeigth + Ergebnis, LR, RR)
				End If

				' Space left for the next call: MAXZEILE less this block's bottom and one text
				' line.
				mRestPlatz = MAXZEILE - Zeile - AnswerHeigth - Ergebnis - mTextHeight
				If Not NoVerticalLines Then PrintVLines(StartVLine + OffsetVLine, Zeile + AnswerHeigth + Ergebnis, True, VerticalMiddleLine, True)

				' The returned bottom equals the y of the horizontal and vertical lines just
				' drawn.
				PrintQuestion = Zeile + AnswerHeigth + Ergebnis

			End With
		End If

	End Function


	''' <summary>
	''' Ends the current page and starts a new one: the page label goes onto the closing page before
	''' AddPage, then Zeile is reset through ByRef to StartZeile and the top frame line is drawn.
	''' </summary>
	Private Sub NeueSeite(ByRef Zeile As Double)
		Dim DR As String = String.Empty

		If Not mDrucker Is Nothing Then
			If Not mAkte Is Nothing Then DR = mAkte.SchoenDRNr(False)
			With mDrucker

				CopyRightDruck(mDrucker, False)
				' Page 1 carries its label at the bottom, y 286, because the top is used by the
				' overlay; later pages carry it at the top, y 14.5.
				If mSeite = 1 Then
					.mm(286, RR, DR & " - Seite " & CStr(mSeite), mSize - 3, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
				Else
					.mm(14.5, RR, DR & " - Seite " & CStr(mSeite), mSize - 3, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
				End If

				' mSeite is incremented before AddPage, so the next label shows the new page's
				' number.
				mSeite += 1
				.AddPage(.CurrentPage.PaperSize, Druck.ePageOrientation.Portrait)
				Zeile = StartZeile
				PrintHLine(Zeile, LR, RR)
			End With
		End If
	End Sub


	''' <summary>
	''' Draws two boxes with labels, the first at Links and the second SP1 further right, and a
	''' cross in one of them. Zeile is moved down by the whole number part of the line height so the
	''' boxes sit on the text's baseline.
	''' </summary>
	Private Sub PrintNein_Ja_und_zwar(Zeile As Double, NeinText As String, JaText As String, Links As Double, Kreuzchen As eVvzOption)
		Dim KreuzText As String = String.Empty

		Zeile += IntVal(mTextHeight)
		If Not mDrucker Is Nothing Then
			With mDrucker
				' Each box spans 3 units in both directions, with its top 3 above Zeile; the label
				' starts 1 unit right of the box.
				.LinieMM(Zeile - 3, Links, Zeile, Links + 3, True, CType(-1, Drawing.Drawing2D.DashStyle), 10)
				.mm(Zeile, Links + 4, NeinText, mSize)

				.LinieMM(Zeile - 3, Links + SP1, Zeile, Links + 28, True, CType(-1, Drawing.Drawing2D.DashStyle), 10)
				.mm(Zeile, Links + 29, JaText, mSize)
				' optNein crosses the second box and optJa the first, which together with the
				' inverted booleans at the call sites crosses the label the data means; optKein
				' leaves both empty.
				If Kreuzchen = eVvzOption.optNein Then
					.LinieMM(Zeile, Links + SP1, Zeile - 3, Links + 28, False, Drawing.Drawing2D.DashStyle.Solid, 30)
					.LinieMM(Zeile - 3, Links + SP1, Zeile, Links + 28, False, Drawing.Drawing2D.DashStyle.Solid, 30)

				ElseIf Kreuzchen = eVvzOption.optJa Then
					.LinieMM(Zeile, Links, Zeile - 3, Links + 3, False, Drawing.Drawing2D.DashStyle.Solid, 30)
					.LinieMM(Zeile - 3, Links, Zeile, Links + 3, False, Drawing.Drawing2D.DashStyle.Solid, 30)
				End If
			End With
		End If

	End Sub


	''' <summary>
	''' Parses a "key=value" entry. A leading "*" on the value means yes and is removed: "A=*Bank"
	''' gives "Bank" with optJa, "A=Bank" gives "Bank" with optNein. An entry without "=" gives ""
	''' with optNein, and an empty Var leaves YesNo unchanged.
	''' </summary>
	Private Function GibVar(Var As String, Optional ByRef YesNo As eVvzOption = eVvzOption.optKein) As String
		Dim arrText As String = String.Empty, p As Integer

		If Len(Var) > 0 Then
			p = InStr(Var, "=")
			If p > 0 Then arrText = Mid(Var, p + 1)
			If Strings.Left(arrText, 1) = "*" Then
				YesNo = eVvzOption.optJa
				arrText = Mid(arrText, 2)
			Else
				YesNo = eVvzOption.optNein
			End If
		End If
		Return arrText
	End Function


	''' <summary>
	''' With ReturnData True, only the debtor name is returned for the list and no case is
	''' opened. With False, the declaration is loaded, mWithSavedData is set and the case is
	''' opened; DR number, year and debtor number then come from the file name.
	''' </summary>
	Private Function ReadXML(Dateiname As String, ReturnData As Boolean) As String

		' MyEB2 and Obj start out as a new object and an empty string; Obj stays empty when the
		' file is missing or cannot be deserialized.
		Dim MyEB2 As New clsEB2Data, Obj As String = String.Empty, LastDRNr As String
		Dim iPunkt As Integer
		Dim NeuerText As clsDataVvzJuristisch = Nothing
		Dim NeuerTextPrivat As clsDataVvzPrivat = Nothing

		' Cleared first, so a failed load never leaves the flag from an earlier file.
		mWithSavedData = False
		If Len(Dateiname) > 0 Then
			If Exist(Dateiname) Then

				' The file name supplies the DR number, debtor number and year; see MachVVZDrNr
				' for the format.
				LastDRNr = MachVVZDrNr(Dateiname)
				If Not ReturnData Then mSchuldnerNr = 1
				' Only for a full load with a number longer than two characters: "0123424-2" gives
				' debtor 2, DR number "0123424" and year "24"; without a hyphen the debtor stays
				' 1.
				If Len(LastDRNr) > 2 AndAlso Not ReturnData Then
					iPunkt = InStr(LastDRNr, "-")
					If iPunkt > 0 Then
						mSchuldnerNr = IntVal(Mid(LastDRNr, iPunkt + 1))
						LastDRNr = Strings.Left(LastDRNr, iPunkt - 1)
					End If
					mJahr = Strings.Right(LastDRNr, 2)
					mDRNr = LastDRNr
				End If

				' Deserialization returns Nothing for a file that does not fit the type, and the
				' result then stays empty.
				If mVvzTyp = VVZTyp.Juristisch Then
					NeuerText = CType(WSXMLDeserialize(Dateiname, GetType(clsDataVvzJuristisch)), clsDataVvzJuristisch)
					If Not NeuerText Is Nothing Then

						' A full load keeps the deserialized object as mVvzDataJuristisch and
						' opens the case by mDRNr with eSperren.DR2.
						If ReturnData Then
							'keine Akte, es soll nur der Schuldner erkannt werden
							Obj = NeuerText.Schuldner

						Else

							'Akte, alle Daten
							mWithSavedData = True
							mAkte = Register.Akte(eSperren.DR2, mDRNr)
							mVvzDataJuristisch = NeuerText
						End If

					End If
				Else

					' For the Privat type the object only supplies the debtor name; a full load
					' just opens the case.
					NeuerTextPrivat = CType(WSXMLDeserialize(Dateiname, GetType(clsDataVvzPrivat)), clsDataVvzPrivat)
					If Not NeuerTextPrivat Is Nothing Then

						If ReturnData Then
							Obj = NeuerTextPrivat.Schuldner
						Else
							mWithSavedData = True
							mAkte = Register.Akte(eSperren.DR2, mDRNr)
						End If
					End If
				End If
			End If
		End If
		' The juristic object is disposed only when it was read for its name; after a full load it
		' stays in use as mVvzDataJuristisch.
		If Not NeuerText Is Nothing AndAlso ReturnData Then
			NeuerText.Dispose()
			NeuerText = Nothing
		End If

		Return Obj

	End Function

	''' <summary>
	''' Builds a space-separated list of the linked cases' DR numbers, formatted with SchoenDR,
	''' leaving out the case itself; it stays empty when there is no case or link.
	''' </summary>
	Private Sub ErstelleWeitereDRNummern()
		Dim helpweitere As String = ""

		mWeitereDR = ""
		If Not mAkte Is Nothing Then
			' GetLinked fills mVerlinkteAkten; each entry is compared with mAkte.DRNr to skip the
			' own case.
			mAkte.GetLinked(mVerlinkteAkten)
			If IsBound(mVerlinkteAkten) Then
				For i As Integer = LBound(mVerlinkteAkten) To UBound(mVerlinkteAkten)
					If mVerlinkteAkten(i) <> mAkte.DRNr Then helpweitere &= SchoenDR(mVerlinkteAkten(i)) & " "
				Next
				helpweitere = Trim(helpweitere)
			End If

			If Len(helpweitere) > 0 Then
				mWeitereDR = helpweitere
			End If
		End If
	End Sub



	''' <summary>
	''' Loads the saved settings, prepares caption and address record and opens the wizard. ReadDB
	''' must have run, because the wizard's initialize event computes the page count from mRecCount
	''' and the step titles from mNr.
	''' </summary>
	Private Sub InitAssiJuristisch()
		Dim s As String

		If mVvzDataJuristisch Is Nothing Then mVvzDataJuristisch = New clsDataVvzJuristisch

		' Printer, tray and splitter distance come from the type's registry branch.
		mDevName = RegLesen(HKEY_CURRENT_USER, RegKey, "Drucker")
		mSchacht = IntVal(RegLesen(HKEY_CURRENT_USER, RegKey, "Schacht"))
		mSplitterDistance = IntVal(RegLesen(HKEY_CURRENT_USER, RegKey, "SplitterDistance"))

		' The three print options always come from the registry, also for loaded files, and
		' overwrite the values stored in the XML.
		mVvzDataJuristisch.BescheinigungDrucken = BoolOption(RegKey, "Bescheinigung")
		mVvzDataJuristisch.Hinweis802 = BoolOption(RegKey, "Hinweis802")
		mVvzDataJuristisch.HinweiseGlaeubiger = BoolOption(RegKey, "HinweisVermVV")

		' Place and date are preset only for a new declaration, with the date taken from GVDatum;
		' loaded files keep their own.
		If Not mWithSavedData Then
			mVvzDataJuristisch.OrtAbnahme = RegLesen(HKEY_CURRENT_USER, RegKey, "OrtAbnahme")

			mVvzDataJuristisch.DatumAbnahme = DateTo6(GVDatum)
		End If

		mAnzahlDrucke = IntVal(RegLesen(HKEY_CURRENT_USER, RegKey, "AnzahlDrucke"))
		mDuplex = BoolOption(RegKey, "Duplex")

		' Without a saved printer the default printer is used, and mSchacht is passed so it can
		' receive that printer's tray.
		If Len(mDevName) = 0 Then mDevName = GetDefaultPrinter(mSchacht)

		' A missing or zero copy count becomes 1.
		If mAnzahlDrucke <= 0 Then mAnzahlDrucke = 1
		s = UseCaption
		' The case's current debtor is set to mSchuldnerNr and the caption gets DR number and
		' debtor name, for example "Vvz juristische Personen (DR - Name)".
		If Not mAkte Is Nothing Then
			mAkte.AktuellerSchuldner = mSchuldnerNr
			s &= " (" & mAkte.SchoenDRNr(False) & " - " & mAkte.Schuldner(mSchuldnerNr).Name1 & ")"
			mSchRec = mAkte.Schuldner(mSchuldnerNr).AdressSatz
		End If

		' A new wizard is created each time; .Go raises its initialize and page events, which read
		' the fields set above.
		AssiJuristisch = New frmWSAssistent()

		With AssiJuristisch
			.FormCaption = s
			.RegistryName = "assVvz. juristische Personen"
			.MinimumSize = New Drawing.Size(810, FRMHEIGHT)
			.Go(New GoParams(GoParams.ProgID, , , , GoParams.Icon))
		End With

	End Sub

	''' <summary>
	''' Refreshes the linked DR numbers and fills CVars with the placeholders of the current data;
	''' it runs before every print, and the Belehrung part later replaces CVars again.
	''' </summary>
	Private Sub CreateVars()
		ErstelleWeitereDRNummern()

		' A new Collection each time, because adding an existing key to a Collection raises an
		' error.
		CVars = New Collection
		With CVars
			.Add("0", "BLANKO")
			If Len(mVvzDataJuristisch.DatumAbnahme) > 0 Then .Add(DateTo8(mVvzDataJuristisch.DatumAbnahme), "VVZDATUM")
			.Add(MachDRNr6st(mDRNr, True), "DRNR")
			.Add(mWeitereDR, "WEITEREDR")
			.Add(mVvzDataJuristisch.Schuldner, "SCHULDNER")
			.Add(mVvzDataJuristisch.Sitz, "SITZ")
			.Add(mVvzDataJuristisch.AGEintragung, "AMTSGERICHTGEINTRAGUNG")
			.Add(mVvzDataJuristisch.HRPR, "HRNR")
			.Add(mVvzDataJuristisch.Anschrift, "LAGE")
			' STAMMEINLAGE and NACHSCHUSSPFLICHT are added only when set, so their absence means
			' "not set".
			If mVvzDataJuristisch.StammeinlageErbracht Then .Add("1", "STAMMEINLAGE")
			If mVvzDataJuristisch.NachschlussPflicht Then .Add("1", "NACHSCHUSSPFLICHT")

		End With

	End Sub

	''' <summary>
	''' Writes the current data to "vvj" + case ordinal + optional "-debtor" + ".xml" in
	''' App_DataDir, for example "vvj1234519-2.xml" for debtor 2. It then updates the HR number in
	''' the address record and, unless NoActualize, refreshes the list and keeps the selected row.
	''' Returns False when no case is open.
	''' </summary>
	Private Function SaveVvz(Optional NoActualize As Boolean = False) As Boolean
		Dim Ok As Boolean, XMLFileName As String
		Dim actIndex As Integer = -1

		' The selected row index is saved first, because the rescan below rebuilds the list.
		If Not Liste Is Nothing Then
			If Liste.ItemsCount > 0 AndAlso Not Liste.SelectedItem Is Nothing Then
				actIndex = Liste.SelectedItem.Index
			End If
		End If
		If Not mAkte Is Nothing Then
			ChangeMouse(True)
			' Debtor 1 gets no suffix, so its file name is just prefix and ordinal.
			XMLFileName = CStr(mAkte.Ordinal)
			If mSchuldnerNr > 1 Then XMLFileName &= "-" & mSchuldnerNr
			XMLFileName = MakePath(App_DataDir, EXTVVJ & XMLFileName & ".xml")
			' Any existing file is deleted before serializing, so the new file fully replaces it.
			If Exist(XMLFileName) Then SecureKill(XMLFileName)
			Ok = WSXMLSerialize(XMLFileName, mVvzDataJuristisch, GetType(clsDataVvzJuristisch), New Xml.XmlWriterSettings With {.Indent = True})

		End If

		' The HR number is written only if it differs, but Update runs whenever a record and data
		' exist.
		If Not mSchRec Is Nothing Then
			If Not mVvzDataJuristisch Is Nothing Then
				With mSchRec
					If .Fields(fAdrHandelsregisterNr) <> mVvzDataJuristisch.HRPR Then .Fields(fAdrHandelsregisterNr) = mVvzDataJuristisch.HRPR
					.Update()
				End With
			End If
		End If

		' The list is rebuilt and the old row index is selected again, which picks a different
		' file if the order changed.
		If Not NoActualize Then
			CheckForFiles()
			AddFiles()
			If actIndex > -1 Then
				If Not Liste Is Nothing Then
					Liste.SelectListItem(actIndex)
				End If
			End If
		End If
		ChangeMouse(False)

		mFileFound = False

		' Only a successful write clears mDirty and removes the "not saved" marker from the
		' caption.
		If Ok Then
			mDirty = False
			If Not AssiJuristisch Is Nothing Then AssiJuristisch.FormCaption = Replace(AssiJuristisch.FormCaption, NOTSAVED, "")

		End If

		Return Ok
	End Function


	''' <summary>
	''' Sets up the wizard steps. In printing mode there is one page without tabs; otherwise
	''' mLastPage = CInt((mRecCount + 4) / 2 + 4), so 26 captioned rows give 30 / 2 + 4 = 19, which
	''' matches eJur.apg_Drucken.
	''' </summary>
	Private Sub Assi_AssInitialize() Handles AssiJuristisch.AssInitialize
		Dim i As Integer

		With AssiJuristisch
			' Events stay off in printing mode.
			If Not mPrinting Then .RaiseEvents = True
			.AutoTitleWidth = True
			.ZeigTitel = False

			' SofortFertig lets an edited declaration finish from any page, while the print dialog
			' must run to its end.
			If mPrinting Then
				mLastPage = 1
				.UseTabstrip = False
				.SofortFertig = False
			Else
				' Question rows start on page 4 in pairs, and the last three pages are fixed.
				mLastPage = CInt((mRecCount + 4) / 2 + 4)
				.SofortFertig = True
				.UseTabstrip = True
			End If
			.AnzahlSchritte = mLastPage
			.ZeigSchritte = False

			.Schritt(1) = "Schuldner@Allgemeine Informationen zum Schuldner"
			.Schritt(2) = "Gesellschafter@Informationen zu Gesellschaftern und Vorstandsmitgliedern"
			.Schritt(3) = "Gesch.-Betrieb@Informationen zu Geschäftsführer(n) und Betrieb"

			' Page i lists the numbers of rows (i - 4) * 2 + 1 and + 2; page 4 shows mNr(1) and
			' mNr(2).
			For i = 4 To mLastPage

				If i < mLastPage - 1 Then
					.Schritt(i) = mNr((i - 4) * 2 + 1) & " + " & mNr((i - 4) * 2 + 2)

				End If

			Next

			' The last three titles are set by name and replace whatever the loop set for page
			' mLastPage - 2.
			.Schritt(mLastPage - 2) = "23. bb + cc"
			.Schritt(mLastPage - 1) = "23b. + Anmerkungen"
			.Schritt(mLastPage) = "Drucken"
			' The mirror button appears only with more than one monitor or inside the IDE; the
			' supplement sheet button appears for every multi-page wizard.
			If .AnzahlSchritte > 1 Then
				If SystemInformation.MonitorCount > 1 OrElse IstIde Then
					.AddCommand(myButtons.idSpiegel, "Spiegel", "Schaltet die Ansicht auf dem Zweitmonitor ein und aus")
				End If
				.AddCommand(myButtons.idEB2, "EB II", "Ergänzungsblatt II (Grundverm., Land- u. Forstwitsch.)")
			End If

			.AddCommand(myButtons.idVorschau, StandardText(StringIDs.Preview), "Vorschau des Vermögensverzeichnisses", True)

			.AddCommand(myButtons.idDokumente, "D&okumente", "Zeigt das Dokumentenmanagement dieser Akte an", True)

		End With

	End Sub


	''' <summary>
	''' Clears the busy and mode flags so NewData can start another wizard, and drops the mirror
	''' reference.
	''' </summary>
	Private Sub Assi_AssTerminate() Handles AssiJuristisch.AssTerminate
		mAssiBusy = False
		mEdit = False
		mNew = False
		If Not mSpiegel Is Nothing Then
			mSpiegel = Nothing
		End If
	End Sub


	''' <summary>
	''' Handles the wizard's extra buttons.
	''' </summary>
	Private Sub Assi_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles AssiJuristisch.CommandClick
		Select Case e.ID
			' mPreview is True only for this call, so later prints go to paper again.
			Case CInt(myButtons.idVorschau)
				mPreview = True
				CreateVars()
				PrintVVZJuristisch(False)
				mPreview = False
			' The mirror toggles: first click creates and shows it, second click disposes it.
			' Focus returns to the wizard after showing the mirror.
			Case CInt(myButtons.idSpiegel)
				If mSpiegel Is Nothing Then
					mSpiegel = New clsSpiegel With {.Original = AssiJuristisch, .AnzeigeProzent = If(IstIde, 100, 200)}
					mSpiegel.Show()
					WSSetFocus(AssiJuristisch)		'Weil evtl. Fokus verloren
				Else
					mSpiegel.Dispose()
					mSpiegel = Nothing
				End If
			' The supplement sheet overview gets the current sheet data and the mirror; its Ready
			' and Cancel events return them. It reads mAkte.DRNr, so a case must be open.
			Case CInt(myButtons.idEB2)
				mOverviewEB2 = New frmEB2Overview(mAkte.DRNr, mVvzDataJuristisch.EB2Data, mSpiegel)
				mOverviewEB2.Go(New GoParams(GoParams.ProgID, , MDITypes.MDIChild, , GoParams.Icon))

			Case CInt(myButtons.idDokumente)
				If Not mAkte Is Nothing Then Allgemein.ShowDokuManagement(mAkte)
		End Select

	End Sub


	''' <summary>
	''' Reacts only to the last page's buttons: Save commits the page and writes the file; PDF
	''' commits, rebuilds the placeholders and prints as PDF. FileOperation calls this with index 2
	''' to save on close.
	''' </summary>
	Private Sub Assi_AssControlClick(Page As Integer, Index As Integer) Handles AssiJuristisch.AssControlClick
		With AssiJuristisch
			Select Case Page
				Case mLastPage
					Select Case Index
						' ctSpeichern is 2 and ctPDF is 3, the indices of the two buttons on the
						' last page.
						Case CInt(eJur.ctSpeichern)
							Assi_AssSaveResults(Page)
							SaveVvz()

						Case CInt(eJur.ctPDF)
							mPreview = False
							Assi_AssSaveResults(Page)
							CreateVars()
							PrintVVZJuristisch(True)
					End Select
			End Select
		End With

	End Sub


	''' <summary>
	''' On question pages, focus on a yes/no control shows the help text and caption of its table
	''' row: row (Page - 4) * 2 + Index - 1, so page 5 with index 3 gives row 4.
	''' </summary>
	Private Sub Assi_AssGotFocus(Page As Integer, Index As Integer) Handles AssiJuristisch.AssGotFocus
		With AssiJuristisch
			Select Case Page
				Case eJur.apg1_2 To mLastPage
					' Only the yes/no controls, indices 2 and 3, select a row; the last page has
					' no rows.
					If Index > 1 Then	'Index 1 ist der RTF
						If Page < mLastPage Then
							.Text(eJur.ctRTFInfo) = ConvertTextToRTF(mDetails((Page - 4) * 2 + Index - 1))
							.ChangeTitel(mCaptions((Page - 4) * 2 + Index - 1), Nothing)
						End If
					End If
			End Select
		End With

	End Sub


	''' <summary>
	''' Finishing the wizard saves the settings, prints once and writes the file.
	''' </summary>
	Private Sub Assi_AssReady() Handles AssiJuristisch.AssReady
		mPrinting = False
		mAssiBusy = False
		mNew = False
		mEdit = False

		' Place, printer, tray and the print options are stored so the next declaration starts
		' with them.
		RegSchreiben(HKEY_CURRENT_USER, RegKey, "OrtAbnahme", mVvzDataJuristisch.OrtAbnahme)
		RegSchreiben(HKEY_CURRENT_USER, RegKey, "Drucker", mDevName)
		RegSchreiben(HKEY_CURRENT_USER, RegKey, "Schacht", mSchacht)
		BoolOption(RegKey, "Duplex") = mDuplex
		BoolOption(RegKey, "Bescheinigung") = mVvzDataJuristisch.BescheinigungDrucken
		BoolOption(RegKey, "Hinweis802") = mVvzDataJuristisch.Hinweis802
		BoolOption(RegKey, "HinweisVermVV") = mVvzDataJuristisch.HinweiseGlaeubiger
		' mPreview is False here, so this run prints to paper or to the job's output; SaveVvz then
		' refreshes the list.
		CreateVars()
		PrintVVZJuristisch(False)
		SaveVvz()

	End Sub

	''' <summary>
	''' Releases the arrays, closes list and wizard and disposes the address record when this object
	''' is disposed.
	''' </summary>
	Private Sub clsVvzJuristisch_DisposeWS() Handles Me.DisposeWS
		mNr = Nothing
		mNr = Nothing
		mIndex = Nothing
		mIndex = Nothing
		mQuestions = Nothing
		mQuestions = Nothing
		mAnswers = Nothing
		mAnswers = Nothing
		mCaptions = Nothing
		mCaptions = Nothing
		mDetails = Nothing
		mDetails = Nothing
		mMinHoehe = Nothing
		mMinHoehe = Nothing
		mAnkreuzfrage = Nothing
		mAnkreuzfrage = Nothing
		mDRNummern = Nothing
		mDRNummern = Nothing
		' The progress dialog is disposed only if one is still open.
		mInfo?.Dispose()
		mInfo = Nothing
		If Not AssiJuristisch Is Nothing Then
			AssiJuristisch.Schliessen()
			AssiJuristisch = Nothing
		End If
		If Not Liste Is Nothing Then
			Liste.Schliessen()
			Liste = Nothing
		End If
		If Not mSchRec Is Nothing Then
			mSchRec.Dispose()
			mSchRec = Nothing
		End If
	End Sub


	''' <summary>
	''' Builds the controls of one wizard page from mVvzDataJuristisch; in printing mode page 1
	''' becomes the print dialog.
	''' </summary>
	Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles AssiJuristisch.AssLoadPage

		Dim i As Integer
		Dim NeuerText As String = String.Empty, ta As String = String.Empty

		With AssiJuristisch

			' While editing, Finish is only possible on the last page.
			If Not mPrinting Then
				.CanReady = (Page = mLastPage)
			End If

			Select Case Page

				Case eJur.apgSeite1 'Allgemeine Angaben
					' In printing mode page 1 uses the last page's control numbers, printer at 1
					' and options at 6, 7 and 9, so Assi_AssValidate and Assi_AssSaveResults can
					' read them through the same eJur values.
					If mPrinting Then

						Titel = "Drucken"

						' CreateWSPrinter fills control 1 with printer, tray, copies, duplex and
						' the saved splitter distance.
						.Elemente = 9
						.CreateWSPrinter(1, mDevName, mSchacht, mAnzahlDrucke, True, mDuplex, False, False, Nothing, Nothing, mSplitterDistance)

						With .Data(eJur.ctBescheinigung)
							.TypeOfControl = assControlType.eChkBox
							.Caption = "&Bescheinigung drucken"
							.TooltipText = "Bescheinigung über die Abgabe der Vermögensauskunft"
							.Result = If(mVvzDataJuristisch.BescheinigungDrucken, "1", "0")
						End With

						With .Data(eJur.ctHinweis802)
							.TypeOfControl = assControlType.eChkBox
							.Caption = "Hinweis gemäß §&802 d ZPO drucken"
							.TooltipText = "Hinweise zum Auskunftsrecht nach Artikel 15 Datenschutz-Grundverordnung"
							.Result = If(mVvzDataJuristisch.Hinweis802, "1", "0")
						End With

						'Textbausteine
						With .Data(eJur.ctBelehrung)
							.TypeOfControl = assControlType.eChkBox
							.Caption = "Be&lehrung drucken"
							.TooltipText = "Soll die Belehrung für den Schuldner gedruckt werden?"
							.Result = If(mVvzDataJuristisch.BelehrungDrucken, "1", "0")

						End With

					Else
						'Seite 1
						.Elemente = 8
						i = 0

						' The page is titled "Allgemeine Angaben", with eight controls; the debtor
						' field's help shows the linked DR numbers when any exist.
						Titel = "Allgemeine Angaben"

						With .Data(eJur.ctSchuldner)
							.Typ = eEditfieldTypen.typALLES
							.TypeOfControl = assControlType.eEditField
							.Caption = "&Schuldner:"
							If Len(mWeitereDR) > 0 Then .Hilfe = "weitere DR-Nummern: " & mWeitereDR & vbCr
							.MaxLength = 120
							.UseWidth = True
							.Result = mVvzDataJuristisch.Schuldner

						End With

						With .Data(eJur.ctSitz)
							.TypeOfControl = assControlType.eEditField
							.Typ = eEditfieldTypen.typALLES
							.MaxLength = 120
							.Caption = "S&itz:"
							.UseWidth = True
							.Result = mVvzDataJuristisch.Sitz
						End With

						With .Data(eJur.ctAGEintragung)
							.TypeOfControl = assControlType.eEditField
							.Typ = eEditfieldTypen.typALLES
							.Caption = "A&mtsgericht:"
							.Hilfe = "Eintragung beim"
							.MaxLength = 120
							.UseWidth = True
							.Result = mVvzDataJuristisch.AGEintragung
						End With

						With .Data(eJur.ctHRNr)
							.TypeOfControl = assControlType.eEditField
							.MaxLength = 30
							.Caption = "&HR/PR:"
							.Typ = eEditfieldTypen.typALLES
							.Result = mVvzDataJuristisch.HRPR
						End With

						With .Data(eJur.ctLage)
							.Hilfe = vbCr & "Lage der Räumlichkeiten (vollst. Anschrift)"
							.TypeOfControl = assControlType.eEditField
							.MaxLength = 120
							.Caption = "A&dresse:"
							.Typ = eEditfieldTypen.typALLES
							.TooltipText = "Lage der Geschäfts- und Lagerräume (vollständige Anschrift)"
							.UseWidth = True

							.Result = mVvzDataJuristisch.Anschrift
						End With

						' Checkboxes load "1" or "0"; Assi_AssSaveResults reads any nonzero value
						' as True.
						With .Data(eJur.ctStammEinlage)
							.TypeOfControl = assControlType.eChkBox
							.Caption = "Sta&mmeinlage wurde vollständig erbracht"
							.Result = If(mVvzDataJuristisch.StammeinlageErbracht, "1", "0")
						End With

						With .Data(eJur.ctNachschusspflicht)
							.TypeOfControl = assControlType.eChkBox
							.Caption = "&Nachschusspflicht beschlossen"
							.Result = If(mVvzDataJuristisch.NachschlussPflicht, "1", "0")
						End With

						With .Data(eJur.ctZhpflGesellschafter)
							.TypeOfControl = assControlType.eMehrzeiligesTextfeld
							.Hilfe = "Za&hlungspflichtige Gesellschafter"
							.UseWidth = True
							.UseHeight = True
							.Result = mVvzDataJuristisch.ZahlungspflichtigeGesellschafter
						End With
					End If


				' Page 2 shows an RTF help text with an example above a single multi-line field.
				Case eJur.apgSeite2
					i = 10
					Titel = "Gesellschafter, Vorstandsmitglieder usw."

					.Elemente = 2
					With .Data(eJur.ctRTFInfo) 'vbHelp
						.TypeOfControl = assControlType.eRTFLabel
						.Caption = Nothing
						.Result = ConvertTextToRTF("Geben Sie hier die Gesellschafter und deren Geschäftsanteile ein. Bitte geben Sie auch an, " _
												   & "ober die Einlagen erbracht wurden und ob Dinge verpfändet, gepfändet oder abgetreten worden sind." _
												   & vbCr & vbCr & "~u~fBeispiel~f~u: Walter Pfiffig, Geschäftsanteile 20%, Einlagen wurden erbracht, nichts verpfändet, gepfändet oder abgetreten.")
						.UseHeight = RTFLABELHEIGHT
					End With

					With .Data(eJur.ctGesellschafter)
						.FirstControl = True
						.TypeOfControl = assControlType.eMehrzeiligesTextfeld
						.Typ = eEditfieldTypen.typALLES
						.Hilfe = "&Gesellschafter, Geschäftsanteile etc."
						.UseHeight = True

						.Result = mVvzDataJuristisch.Gesellschafter_Anteile
					End With

				Case eJur.apgSeite3

					i = 10
					.Elemente = 6
					Titel = "Angaben zum Geschäftsbetrieb"

					With .Data(eJur.ctGeschaeftsfuehrer)
						.TypeOfControl = assControlType.eMehrzeiligesTextfeld
						.UseHeight = 6
						.Caption = "Derz. Geschäfts-" & vbCrLf _
						& "führer und" & vbCrLf _
						& "V&orstands-" & vbCrLf _
						& "mitglieder"
						.UseWidth = True

						.Result = mVvzDataJuristisch.DerzeitigeGeschaeftsfuehrer
					End With

					With .Data(eJur.ctVertretungsberechtigt)
						.TypeOfControl = assControlType.eMehrzeiligesTextfeld
						.UseHeight = 6

						.Caption = "Vertretungs-" & vbCrLf _
						& "berechtigt" & vbCrLf _
						& "(wie im HR" & vbCrLf _
						& "angegeben)"

						.UseWidth = True

						.Result = mVvzDataJuristisch.VertretungsBerechtigt

					End With

					' Option buttons load "2" for yes and "1" for no; Assi_AssSaveResults stores
					' True only for 2, eJur.ctAntwort.
					With .Data(eJur.ctBetriebEingestellt)
						.TypeOfControl = assControlType.eOptionButton
						.UseWidth = 50
						.Caption = "Geschäftsbetrieb eingestellt~&Nein|&Ja"
						.Hilfe = "Wurde der Geschäftsbetrieb eingestellt?"
						.Result = If(mVvzDataJuristisch.GeschaeftsbetriebEingestellt, "2", "1")

					End With

					' The insolvency buttons stand beside the previous group, starting at 51 with
					' width 50.
					With .Data(eJur.ctInsoAntrag)
						.TypeOfControl = assControlType.eOptionButton
						.SameLine = True
						.UseLeft = 51
						.UseWidth = 50
						.Caption = "Insolvenzantrag~&Nein|&Ja"
						.Hilfe = "Wurde ein Insolvenzantrag gestellt?"
						.Result = If(mVvzDataJuristisch.InsoAntragGestellt, "2", "1")
					End With

					With .Data(eJur.ctAGInso)
						.TypeOfControl = assControlType.eEditField
						.Typ = eEditfieldTypen.typALLES
						.MaxLength = 120
						.Caption = "AG, AZ, Stan&d:"
						.Hilfe = "Amtsgericht, Aktenzeichen, Verfahrensstand"

						.UseWidth = True
						.Result = mVvzDataJuristisch.InsoAGAzStand
					End With

					With .Data(eJur.ctAmtsloeschung)
						.TypeOfControl = assControlType.eOptionButton
						.Caption = "Amtslöschungsverfahren~&Nein|&Ja"
						.Columns = 2

						.Hilfe = vbCr & "Läuft gegen die Gesellschaft ein Amtslöschungsverfahren wegen Vermögenslosigkeit?"

						.Result = If(mVvzDataJuristisch.Amtsloeschungsverfahren, "2", "1")

					End With


				' Each question page shows two table rows with their stored cross and text;
				' optKein is passed where the row has no boxes.
				Case eJur.apg1_2   '1.+2.

					CreateQPage(Page, mVvzDataJuristisch.YesNoBueroeinrichtung, mVvzDataJuristisch.BueroEinrichtung, mVvzDataJuristisch.YesNoLadeneinrichtung, mVvzDataJuristisch.LadenEinrichtung)


				Case eJur.apg3_4   '3.+4.

					CreateQPage(Page, mVvzDataJuristisch.YesNoWerkstaetten, mVvzDataJuristisch.Werkstaetten,
								mVvzDataJuristisch.YesNoWarenvorraete, mVvzDataJuristisch.WarenVorraete)

				Case eJur.apg5_6a   '5.+6a

					CreateQPage(Page, mVvzDataJuristisch.YesNoRohstoffVorraete, mVvzDataJuristisch.RohstoffVorraete,
								eVvzOption.optKein, mVvzDataJuristisch.Kraftfahrzeuge)

				Case eJur.apg6b_7       '6b+7

					CreateQPage(Page, eVvzOption.optKein, mVvzDataJuristisch.SonstigeFahrzeuge,
								mVvzDataJuristisch.YesNoSachenvonWert, mVvzDataJuristisch.SachenVonWert)
				Case eJur.apg8a_8b       '8a+8b

					CreateQPage(Page, mVvzDataJuristisch.YesNoSachenAbzahlung, mVvzDataJuristisch.SachenAbzahlung,
								mVvzDataJuristisch.YesNoSachenFreiwilligVerpfaendet, mVvzDataJuristisch.SachenFreiwilligVerpfaendet)

				Case eJur.apg8c_9        '8c+9

					CreateQPage(Page, mVvzDataJuristisch.YesNoSachenBereitsGepfaendet, mVvzDataJuristisch.SachenBereitsGepfaendet,
								eVvzOption.optKein, mVvzDataJuristisch.Kassenbestand)


				Case eJur.apg10_11        '10,11

					CreateQPage(Page, eVvzOption.optKein, mVvzDataJuristisch.GiroKonten,
								mVvzDataJuristisch.YesNoWertpapiere, mVvzDataJuristisch.Wertpapiere)


				Case eJur.apg12_13        '12+13

					CreateQPage(Page, mVvzDataJuristisch.YesNoGrundVermoegen, mVvzDataJuristisch.GrundVermoegen,
								mVvzDataJuristisch.YesNoBautenFremd, mVvzDataJuristisch.BautenFremd)
				Case eJur.apg14_15

					CreateQPage(Page, mVvzDataJuristisch.YesNoRechteDerGesellschaft, mVvzDataJuristisch.RechteDerGesellschaft,
								mVvzDataJuristisch.YesNoRechteAnGrundstuecken, mVvzDataJuristisch.RechteAnGrundstuecken)


				Case eJur.apg16_17

					CreateQPage(Page, mVvzDataJuristisch.YesNoBeteiligungen, mVvzDataJuristisch.Beteiligungen,
								mVvzDataJuristisch.YesNoSteuerErstattungen, mVvzDataJuristisch.SteuerErstattungen)
				Case eJur.apg18_19

					CreateQPage(Page, mVvzDataJuristisch.YesNoAnspruecheGesellschafter, mVvzDataJuristisch.AnspruecheGesellschafter,
								mVvzDataJuristisch.YesNoAuftraege, mVvzDataJuristisch.Auftraege)
				Case eJur.apg20_21
					CreateQPage(Page, mVvzDataJuristisch.YesNoAussenstaende, mVvzDataJuristisch.Aussenstaende,
								mVvzDataJuristisch.YesNoWeitereForderungen, mVvzDataJuristisch.WeitereForderungen)
				Case eJur.apg22_23

					CreateQPage(Page, mVvzDataJuristisch.YesNoForderungenGepfaendet, mVvzDataJuristisch.ForderungenGepfaendet,
								mVvzDataJuristisch.YesNoVeraeusserungen, mVvzDataJuristisch.Veraeusserungen)

				Case eJur.apg23bb_23cc

					CreateQPage(Page, eVvzOption.optKein, mVvzDataJuristisch.BB_23,
								eVvzOption.optKein, mVvzDataJuristisch.CC_23)
				Case eJur.apg23b_Anmerkungen

					CreateQPage(Page, mVvzDataJuristisch.YesNoB_23, mVvzDataJuristisch.B_23,
								eVvzOption.optKein, mVvzDataJuristisch.WeitereAnmerkungen)

				' The last page holds the printer control, the Save and PDF buttons, place and
				' date of taking and the four print options.
				Case mLastPage
					Titel = "Speichern und Drucken"
					.ButtonEnabled(myButtons.idVorschau) = True
					.Elemente = 9

					' -1 is passed as the splitter distance instead of the saved value.
					.CreateWSPrinter(1, mDevName, mSchacht, mAnzahlDrucke, True, mDuplex, False, False, Nothing, Nothing, -1)

					With .Data(eJur.ctSpeichern)
						.TypeOfControl = assControlType.eCommandButton
						.Caption = "Entwurf s&peichern"
						.UseWidth = 2
						.TooltipText = "Speichert dieses Vermögensverzeichnis"
					End With

					With .Data(eJur.ctPDF)
						.TypeOfControl = assControlType.eCommandButton
						.Caption = "PD&F-Datei erzeugen"
						.UseWidth = 2
						.TooltipText = "Erzeugt eine PDF-Datei dieses Vermögensverzeichnisses"
					End With

					With .Data(eJur.ctOrtAbnahme)
						.TypeOfControl = assControlType.eEditField
						.Caption = "&Ort der Abnahme"
						.UseWidth = True
						.Result = mVvzDataJuristisch.OrtAbnahme
					End With

					With .Data(eJur.ctDatumAbnahme)
						.TypeOfControl = assControlType.eEditField
						.Typ = eEditfieldTypen.typDATUM
						.MaxLength = 8
						.Caption = "Datu&m der Abnahme"
						.Result = mVvzDataJuristisch.DatumAbnahme
					End With

					With .Data(eJur.ctBescheinigung)
						.TypeOfControl = assControlType.eChkBox
						.Caption = "&Bescheinigung drucken"
						.TooltipText = "Bescheinigung über die Abgabe der Vermögensauskunft"
						.Result = If(mVvzDataJuristisch.BescheinigungDrucken, "1", "0")
					End With

					With .Data(eJur.ctHinweis802)
						.TypeOfControl = assControlType.eChkBox
						.Caption = "Hinweis gemäß § &802d ZPO drucken"
						.TooltipText = "Hinweise zum Auskunftsrecht nach Artikel 15 Datenschutz-Grundverordnung"
						.Result = If(mVvzDataJuristisch.Hinweis802, "1", "0")
					End With

					With .Data(eJur.ctHinweisVermVV)
						.TypeOfControl = assControlType.eChkBox
						.Caption = "Hinweise für den Gläubiger gemäß § &5 Abs. 4 VermVV drucken"
						.TooltipText = "Hinweise für den Gläubiger gemäß § &5 Abs. 4 VermVV und § 802d Abs. 1 Satz 3 ZPO"
						.Result = If(mVvzDataJuristisch.HinweiseGlaeubiger, "1", "0")
					End With

					With .Data(eJur.ctBelehrung)
						.TypeOfControl = assControlType.eChkBox
						.Caption = "Be&lehrung drucken"
						.TooltipText = "Soll die Belehrung für den Schuldner gedruckt werden?"
						.Result = If(mVvzDataJuristisch.BelehrungDrucken, "1", "0")

					End With

			End Select
		End With

	End Sub

	''' <summary>
	''' Builds one question page. pArray = (Page - 4) * 2 + 1 is the first row of the page; when row
	''' pArray + 1 exceeds UBound(mAnkreuzfrage) only the first question is shown. With UBound 29,
	''' page 18 gives rows 29 and 30 and keeps only 29.
	''' </summary>
	Private Sub CreateQPage(Page As Integer, OptFrage1 As eVvzOption, ResultFrage1 As String, OptFrage2 As eVvzOption, ResultFrage2 As String)

		Dim pArray As Integer, NeuerText As String = String.Empty, ta As String = String.Empty

		Dim txtAnzahl As Integer = 3

		' Page 4 maps to rows 1 and 2, page 5 to rows 3 and 4.
		pArray = (Page - 4) * 2 + 1
		' txtAnzahl sets .Elemente: the RTF label plus one or two yes/no controls.
		If pArray + 1 > UBound(mAnkreuzfrage) Then txtAnzahl = 2

		With AssiJuristisch
			.Elemente = txtAnzahl

			With .Data(1)   'vbHelp
				.TypeOfControl = assControlType.eRTFLabel
				.Caption = Nothing
				.UseHeight = 30
			End With

			' NeuerText receives the second part of the box text and ta the first; both are reused
			' for the second question.
			CreateOptionText(mAnkreuzfrage(pArray), NeuerText, ta)

			' The last argument is True only when box labels exist.
			With .CreateVVzYesNo(2, mCaptions(pArray), OptFrage1, ResultFrage1, -1, NeuerText, ta, (Len(NeuerText) > 0))
				.FirstControl = True
				.UseHeight = 33
			End With

			' The second question uses row pArray + 1.
			If txtAnzahl > 2 Then
				CreateOptionText(mAnkreuzfrage(pArray + 1), NeuerText, ta)

				With .CreateVVzYesNo(3, mCaptions(pArray + 1), OptFrage2, ResultFrage2, -1, NeuerText, ta, (Len(NeuerText) > 0))
					.UseHeight = 33
				End With

			End If

		End With

	End Sub


	''' <summary>
	''' Splits a box text such as "nein|ja" into its parts: part 0 goes to Nein and part 1 to Ja.
	''' </summary>
	Private Sub CreateOptionText(Text As String, ByRef Ja As String, ByRef Nein As String)

		Dim AnkreuzText() As String = Nothing

		If Len(Text) > 0 Then
			AnkreuzText = Split(Text, "|")
			' With fewer than two parts, Ja and Nein keep whatever they held before the call.
			If IsBound(AnkreuzText) Then
				If UBound(AnkreuzText) >= 1 Then
					Nein = AnkreuzText(0)
					Ja = AnkreuzText(1)
				End If
			End If
		Else
			' An empty text clears both labels.
			Ja = Nothing
			Nein = Nothing
		End If

	End Sub


	''' <summary>
	''' Only the print dialog is checked: a printer must be chosen and at least one copy set,
	''' otherwise the page is rejected and focus goes to the printer control.
	''' </summary>
	Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles AssiJuristisch.AssValidate
		With AssiJuristisch

			Select Case Page
				Case eJur.apgSeite1
					' In edit mode page 1 has no printer control, so nothing is checked there.
					If mPrinting Then
						If Len(.Data(eJur.ctPrinter).Druckername) = 0 Then
							Msg = "Sie müssen einen Drucker auswählen"
							Cancel = True
							ErrObjNr = eJur.ctPrinter
							Exit Sub
						End If

						If .Data(eJur.ctPrinter).AnzahlDrucke < 1 Then
							Msg = "Sie müssen die Anzahl der Ausdrucke angeben"
							Cancel = True
							ErrObjNr = eJur.ctPrinter
							Exit Sub
						End If
					End If

			End Select
		End With
	End Sub

	''' <summary>
	''' Copies a page's controls back into mVvzDataJuristisch, and on print pages into the printer
	''' fields. Save, PDF, preview and cancel call it before they use the data.
	''' </summary>
	Private Sub Assi_AssSaveResults(Page As Integer) Handles AssiJuristisch.AssSaveResults

		With AssiJuristisch

			Select Case Page
				Case eJur.apgSeite1
					' The print dialog also writes printer, tray, copies and splitter distance to
					' the registry right away.
					If mPrinting Then
						mDevName = .Data(eJur.ctPrinter).Druckername
						mSchacht = .Data(eJur.ctPrinter).Schacht
						mAnzahlDrucke = .Data(eJur.ctPrinter).AnzahlDrucke
						mSplitterDistance = .Data(eJur.ctPrinter).SplitterDistance
						mDuplex = .Data(eJur.ctPrinter).Duplex

						' ctHinweisVermVV is read here too, through the shared control numbers.
						mVvzDataJuristisch.BescheinigungDrucken = IntVal(.Data(eJur.ctBescheinigung).Result) <> 0
						mVvzDataJuristisch.Hinweis802 = IntVal(.Data(eJur.ctHinweis802).Result) <> 0
						mVvzDataJuristisch.HinweiseGlaeubiger = IntVal(.Data(eJur.ctHinweisVermVV).Result) <> 0
						mVvzDataJuristisch.BelehrungDrucken = .ResultBoolean(eJur.ctBelehrung)

						RegSchreiben(HKEY_CURRENT_USER, RegKey, "Drucker", mDevName)
						RegSchreiben(HKEY_CURRENT_USER, RegKey, "Schacht", mSchacht)
						RegSchreiben(HKEY_CURRENT_USER, RegKey, "AnzahlDrucke", mAnzahlDrucke)
						RegSchreiben(HKEY_CURRENT_USER, RegKey, "SplitterDistance", mSplitterDistance)

					Else
						' Edit mode of page 1: text fields are stored as entered, and checkboxes
						' become True for any nonzero result.
						mVvzDataJuristisch.Schuldner = .Data(eJur.ctSchuldner).Result
						mVvzDataJuristisch.Sitz = .Data(eJur.ctSitz).Result
						mVvzDataJuristisch.AGEintragung = .Data(eJur.ctAGEintragung).Result
						mVvzDataJuristisch.HRPR = .Data(eJur.ctHRNr).Result
						mVvzDataJuristisch.Anschrift = .Data(eJur.ctLage).Result
						mVvzDataJuristisch.StammeinlageErbracht = IntVal(.Data(eJur.ctStammEinlage).Result) <> 0

						mVvzDataJuristisch.NachschlussPflicht = IntVal(.Data(eJur.ctNachschusspflicht).Result) <> 0

						mVvzDataJuristisch.ZahlungspflichtigeGesellschafter = .Data(eJur.ctZhpflGesellschafter).Result
					End If


				Case eJur.apgSeite2
					mVvzDataJuristisch.Gesellschafter_Anteile = .Data(eJur.ctGesellschafter).Result

				Case eJur.apgSeite3
					mVvzDataJuristisch.DerzeitigeGeschaeftsfuehrer = .Data(eJur.ctGeschaeftsfuehrer).Result
					mVvzDataJuristisch.VertretungsBerechtigt = .Data(eJur.ctVertretungsberechtigt).Result

					' Only option value 2 counts as yes.
					mVvzDataJuristisch.GeschaeftsbetriebEingestellt = IntVal(.Data(eJur.ctBetriebEingestellt).Result) = eJur.ctAntwort
					mVvzDataJuristisch.InsoAntragGestellt = IntVal(.Data(eJur.ctInsoAntrag).Result) = eJur.ctAntwort
					mVvzDataJuristisch.InsoAGAzStand = .Data(eJur.ctAGInso).Result

					mVvzDataJuristisch.Amtsloeschungsverfahren = IntVal(.Data(eJur.ctAmtsloeschung).Result) = eJur.ctAntwort

				Case eJur.apg1_2
					' Each yes/no control returns the chosen option in Result and the text in
					' Result2; rows without boxes store only the text.
					mVvzDataJuristisch.YesNoBueroeinrichtung = CType(.Data(eJur.ctAntwort).Result, eVvzOption)
					mVvzDataJuristisch.BueroEinrichtung = .Data(eJur.ctAntwort).Result2
					mVvzDataJuristisch.YesNoLadeneinrichtung = CType(.Data(eJur.ctAntwort2).Result, eVvzOption)
					mVvzDataJuristisch.LadenEinrichtung = .Data(eJur.ctAntwort2).Result2

				Case eJur.apg3_4     'Seite 5 
					mVvzDataJuristisch.YesNoWerkstaetten = CType(.Data(eJur.ctAntwort).Result, eVvzOption)
					mVvzDataJuristisch.Werkstaetten = .Data(eJur.ctAntwort).Result2
					mVvzDataJuristisch.YesNoWarenvorraete = CType(.Data(eJur.ctAntwort2).Result, eVvzOption)
					mVvzDataJuristisch.WarenVorraete = .Data(eJur.ctAntwort2).Result2
				Case eJur.apg5_6a       'Seite 6
					mVvzDataJuristisch.YesNoRohstoffVorraete = CType(.Data(eJur.ctAntwort).Result, eVvzOption)
					mVvzDataJuristisch.RohstoffVorraete = .Data(eJur.ctAntwort).Result2
					mVvzDataJuristisch.Kraftfahrzeuge = .Data(eJur.ctAntwort2).Result2
				Case eJur.apg6b_7     'Seite 7

					mVvzDataJuristisch.SonstigeFahrzeuge = .Data(eJur.ctAntwort).Result2
					mVvzDataJuristisch.YesNoSachenvonWert = CType(.Data(eJur.ctAntwort2).Result, eVvzOption)
					mVvzDataJuristisch.SachenVonWert = .Data(eJur.ctAntwort2).Result2
				Case eJur.apg8a_8b     'Seite 8
					mVvzDataJuristisch.YesNoSachenAbzahlung = CType(.Data(eJur.ctAntwort).Result, eVvzOption)
					mVvzDataJuristisch.SachenAbzahlung = .Data(eJur.ctAntwort).Result2
					mVvzDataJuristisch.YesNoSachenFreiwilligVerpfaendet = CType(.Data(eJur.ctAntwort2).Result, eVvzOption)
					mVvzDataJuristisch.SachenFreiwilligVerpfaendet = .Data(eJur.ctAntwort2).Result2

				Case eJur.apg8c_9     'Seite 9
					mVvzDataJuristisch.YesNoSachenBereitsGepfaendet = CType(.Data(eJur.ctAntwort).Result, eVvzOption)
					mVvzDataJuristisch.SachenBereitsGepfaendet = .Data(eJur.ctAntwort).Result2
					mVvzDataJuristisch.Kassenbestand = .Data(eJur.ctAntwort2).Result2

				Case eJur.apg10_11
					mVvzDataJuristisch.GiroKonten = .Data(eJur.ctAntwort).Result2
					mVvzDataJuristisch.YesNoWertpapiere = CType(.Data(eJur.ctAntwort2).Result, eVvzOption)
					mVvzDataJuristisch.Wertpapiere = .Data(eJur.ctAntwort2).Result2

				Case eJur.apg12_13
					mVvzDataJuristisch.YesNoGrundVermoegen = CType(.Data(eJur.ctAntwort).Result, eVvzOption)
					mVvzDataJuristisch.GrundVermoegen = .Data(eJur.ctAntwort).Result2
					mVvzDataJuristisch.YesNoBautenFremd = CType(.Data(eJur.ctAntwort2).Result, eVvzOption)
					mVvzDataJuristisch.BautenFremd = .Data(eJur.ctAntwort2).Result2

				Case eJur.apg14_15
					mVvzDataJuristisch.YesNoRechteDerGesellschaft = CType(.Data(eJur.ctAntwort).Result, eVvzOption)
					mVvzDataJuristisch.RechteDerGesellschaft = .Data(eJur.ctAntwort).Result2
					mVvzDataJuristisch.YesNoRechteAnGrundstuecken = CType(.Data(eJur.ctAntwort2).Result, eVvzOption)
					mVvzDataJuristisch.RechteAnGrundstuecken = .Data(eJur.ctAntwort2).Result2

				Case eJur.apg16_17
					mVvzDataJuristisch.YesNoBeteiligungen = CType(.Data(eJur.ctAntwort).Result, eVvzOption)
					mVvzDataJuristisch.Beteiligungen = .Data(eJur.ctAntwort).Result2
					mVvzDataJuristisch.YesNoSteuerErstattungen = CType(.Data(eJur.ctAntwort2).Result, eVvzOption)
					mVvzDataJuristisch.SteuerErstattungen = .Data(eJur.ctAntwort2).Result2

				Case eJur.apg18_19
					mVvzDataJuristisch.YesNoAnspruecheGesellschafter = CType(.Data(eJur.ctAntwort).Result, eVvzOption)
					mVvzDataJuristisch.AnspruecheGesellschafter = .Data(eJur.ctAntwort).Result2
					mVvzDataJuristisch.YesNoAuftraege = CType(.Data(eJur.ctAntwort2).Result, eVvzOption)
					mVvzDataJuristisch.Auftraege = .Data(eJur.ctAntwort2).Result2

				Case eJur.apg20_21
					mVvzDataJuristisch.YesNoAussenstaende = CType(.Data(eJur.ctAntwort).Result, eVvzOption)
					mVvzDataJuristisch.Aussenstaende = .Data(eJur.ctAntwort).Result2
					mVvzDataJuristisch.YesNoWeitereForderungen = CType(.Data(eJur.ctAntwort2).Result, eVvzOption)
					mVvzDataJuristisch.WeitereForderungen = .Data(eJur.ctAntwort2).Result2

				Case eJur.apg22_23
					mVvzDataJuristisch.YesNoForderungenGepfaendet = CType(.Data(eJur.ctAntwort).Result, eVvzOption)
					mVvzDataJuristisch.ForderungenGepfaendet = .Data(eJur.ctAntwort).Result2
					mVvzDataJuristisch.YesNoVeraeusserungen = CType(.Data(eJur.ctAntwort2).Result, eVvzOption)
					mVvzDataJuristisch.Veraeusserungen = .Data(eJur.ctAntwort2).Result2

				Case eJur.apg23bb_23cc
					mVvzDataJuristisch.BB_23 = .Data(eJur.ctAntwort).Result2
					mVvzDataJuristisch.CC_23 = .Data(eJur.ctAntwort2).Result2

				Case eJur.apg23b_Anmerkungen
					mVvzDataJuristisch.YesNoB_23 = CType(.Data(eJur.ctAntwort).Result, eVvzOption)
					mVvzDataJuristisch.B_23 = .Data(eJur.ctAntwort).Result2
					mVvzDataJuristisch.WeitereAnmerkungen = .Data(eJur.ctAntwort2).Result2


				' The last page stores printer settings and options in the fields and the data
				' object but not in the registry; Assi_AssReady writes them when the wizard
				' finishes.
				Case mLastPage
					mDevName = .Data(eJur.ctPrinter).Druckername
					mSchacht = IntVal(.Data(eJur.ctPrinter).Schacht)
					mAnzahlDrucke = .Data(eJur.ctPrinter).AnzahlDrucke
					mDuplex = .Data(eJur.ctPrinter).Duplex

					mVvzDataJuristisch.OrtAbnahme = .Data(eJur.ctOrtAbnahme).Result
					mVvzDataJuristisch.DatumAbnahme = .Data(eJur.ctDatumAbnahme).Result
					mVvzDataJuristisch.BescheinigungDrucken = IntVal(.Data(eJur.ctBescheinigung).Result) <> 0
					mVvzDataJuristisch.Hinweis802 = IntVal(.Data(eJur.ctHinweis802).Result) <> 0
					mVvzDataJuristisch.HinweiseGlaeubiger = IntVal(.Data(eJur.ctHinweisVermVV).Result) <> 0
					mVvzDataJuristisch.BelehrungDrucken = .ResultBoolean(eJur.ctBelehrung)

			End Select

		End With

	End Sub

	''' <summary>
	''' When the supplement sheet closes, the mirror shows the wizard again.
	''' </summary>
	Private Sub mEB2_Closing(sender As Object, e As EB2EventArgs) Handles mEB2.Closing
		If Not mSpiegel Is Nothing Then
			mSpiegel.Original = AssiJuristisch
		End If
	End Sub

	''' <summary>
	''' Accepts the supplement sheet data, marks the declaration as changed and closes the overview.
	''' </summary>
	Private Sub mOverviewEB2_Ready(sender As Object, e As EB2EventArgs) Handles mOverviewEB2.Ready
		mDirty = True
		mVvzDataJuristisch.EB2Data = e.EB2Data
		mOverviewEB2.Schliessen()
	End Sub

	''' <summary>
	''' On cancel the overview hands back its mirror, which then shows the wizard again.
	''' </summary>
	Private Sub mOverviewEB2_Cancel(sender As Object, e As EB2EventArgs) Handles mOverviewEB2.Cancel
		If Not e.Spiegel Is Nothing Then
			mSpiegel = e.Spiegel
			mSpiegel.Original = AssiJuristisch
		End If
	End Sub

	''' <summary>
	''' Returns the path in hidden column 2 of the selected row, or Nothing when no row is selected
	''' or the file no longer exists.
	''' </summary>
	Private Function GibDateinamen() As String
		Dim Name As String = String.Empty

		If Not Liste.SelectedItem Is Nothing Then
			Name = Liste.SelectedItem.SubItems(2).Text
			If Not Exist(Name) Then
				Name = Nothing
			End If
		End If
		Return Name
	End Function


	''' <summary>
	''' Dispatches the list buttons.
	''' </summary>
	Private Sub Liste_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles Liste.CommandClick
		Dim Dateiname As String
		Select Case e.ID
			Case myButtons.btnBearbeiten, myButtons.btnDrucken, myButtons.btnVorschau
				' Each load starts with debtor 1; ReadXML takes a higher number from the file
				' name.
				mSchuldnerNr = 1
				Dateiname = GibDateinamen()
				If Len(Dateiname) > 0 Then
					' mPrinting is set True only here, by buttons that InitGrid adds for the
					' Privat type alone.
					If e.ID = myButtons.btnDrucken OrElse e.ID = myButtons.btnVorschau Then
						mPrinting = True
						mPreview = e.ID = myButtons.btnVorschau
					Else
						mPrinting = False
					End If

					If mVvzTyp = VVZTyp.Juristisch Then
						LoadDataJuristisch(Dateiname)
					Else
						LoadDataPrivat(Dateiname)
					End If

				End If

			' Deletes only after confirmation and then rebuilds the rows from the already scanned
			' file list.
			Case myButtons.btnLoeschen
				If Liste.ItemsCount > 0 Then
					If Not Liste.SelectedItem Is Nothing Then
						Dateiname = GibDateinamen()
						If Len(Dateiname) > 0 Then
							If WSMsgBox("Möchten Sie das Vermögensverzeichnis zur für " & Liste.SelectedItem.Text & " wirklich löschen?",
										"Löschen eines Vermögensverzeichnisses", WSMsgBoxButtons.YesNo, TDStandardIcon.Question) = TaskDialogResult.Yes Then
								WSKill(Dateiname)
								AddFiles()
							End If
						End If
					End If
				End If

			Case myButtons.btnNeu
				NewData()
			Case myButtons.btnSuchen
				Liste.Suchen(True, Nothing)

			' The document management call takes the DR number from the selected row's text.
			Case myButtons.btnDokumente
				If Liste.ItemsCount > 0 Then
					If Not Liste.SelectedItem Is Nothing Then
						Allgemein.ShowDokuManagement(MachDRNr6st(Liste.SelectedItem.Text, False), eSperren.DR2)
					End If
				End If


		End Select

	End Sub

	''' <summary>
	''' Legacy ".VVZ" files are converted first. The row's path then points to the new file, so a
	''' later action on the same row opens it. The file is then passed to clsVvzPrivat.
	''' </summary>
	Private Sub LoadDataPrivat(FileName As String)
		Dim data As Dictionary(Of String, Object)

		If Exist(FileName) Then
			' ExtName is compared in upper case with a dot added in front, so any case of the
			' extension matches.
			If "." & ExtName(FileName).ToUpper = ".VVZ" Then
				Dim lOld As New clsDataVvzAlt(FileName), neuName As String

				If lOld.Okay Then
					neuName = lOld.ConvertVVZ()
					If Len(neuName) > 0 Then
						Liste.SelectedItem.SubItems(2).Text = neuName
						FileName = neuName
					End If
				End If

				lOld = Nothing
			End If

			' The parameters for clsVvzPrivat: the source file and this object as parent, plus
			' printing and preview flags in printing mode.
			data = New Dictionary(Of String, Object)
			With data
				.Add("SourceFile", FileName)
				.Add("Parent", Me)

				If mPrinting Then
					.Add("Printing", True)
					.Add("Preview", mPreview)
				End If
			End With

			' clsVvzPrivat does the rest of the work.
			With New clsVvzPrivat()
				.Go(New GoParams(New ProgItem(95111), data))
			End With

		End If
	End Sub

	''' <summary>
	''' Opens a saved juristic file for editing. ReadXML with ReturnData False opens the case and
	''' takes over the data; only when that succeeded are the questions read and the wizard started.
	''' </summary>
	Private Sub LoadDataJuristisch(FileName As String)

		Call ReadXML(FileName, False)

		' mWithSavedData tells whether the file was deserialized.
		If mWithSavedData Then
			mWithSavedData = True
			ReadDB()
			InitAssiJuristisch()
		End If

	End Sub

	''' <summary>
	''' Starts a new declaration: a modal dialog asks for the DR number and debtor, then the case is
	''' opened and checked.
	''' </summary>
	Private Sub NewData()					'Neuanlage Juristische Person
		Dim data As Dictionary(Of String, Object) = Nothing
		Dim frm As Funktionen.frmDRNr

		' The dialog accepts DR2 cases only.
		frm = New Funktionen.frmDRNr(True, True, eSperren.DR2, False)
		With frm
			.Go(New GoParams(GoParams.ProgID, data, MDITypes.Modal))
			data = Nothing

			' The entry is marked dirty from the start, so cancelling the wizard asks whether to
			' save.
			If .OK Then
				mDirty = True
				mDRNr = MachDRNr6st(.DRNr, False)
				mSchuldnerNr = .SchuldnerNr
				mAkte = Register.Akte(eSperren.DR2, mDRNr)
				If Not mAkte Is Nothing Then
					' Only cases of register DR2 are accepted; others produce a message.
					If mAkte.Register = eSperren.DR2 Then
						' A running wizard blocks a second one.
						If Not mAssiBusy Then

							'Hier die DB einlesen und kein SourceFile sondern record mitliefern

							If mVvzTyp = VVZTyp.Juristisch Then
								' For a case not marked juristic the user chooses: Yes sets the
								' mark, No continues without it and Cancel aborts the new entry.
								If Not mAkte.Juristisch Then
									'Meldung raus und fragen

									Select Case WSMsgBox("Der Schuldner in dieser Akte ist nicht als juristische Person gekennzeichnet. Soll dieses Merkmal jetzt gesetzt werden?", "Aufruf VV", WSMsgBoxButtons.YesNoCancel, TDStandardIcon.Question)
										Case TaskDialogResult.Yes
											mAkte.Juristisch = True
										Case TaskDialogResult.Cancel
											mAkte = Nothing
											Exit Sub
									End Select
								End If
							End If


							If Not mAkte Is Nothing Then
								mNew = True
								mEdit = False
								mWeitereDR = FormatiereWeitere(.WeitereDR)
							End If

							' Debtor number 0 from the dialog is treated as 1.
							If mSchuldnerNr < 1 Then mSchuldnerNr = 1

							' The juristic path reads the questions, starts with an empty data
							' object and takes the document folder from the case before FillData
							' opens the wizard.
							If mVvzTyp = VVZTyp.Juristisch Then
								ReadDB()
								mVvzDataJuristisch = New clsDataVvzJuristisch
								mDocPath = mAkte.DocPath
								' mWithSavedData is cleared unless a file was found, so FillData
								' prefills the debtor and the wizard starts with default place and date.
								If Not mFileFound Then mWithSavedData = False
								FillData()

								mGespeichert = False
								mAssiBusy = True

							Else

								' The Privat type passes the opened case instead of a source file.
								With New clsVvzPrivat()
									data = New Dictionary(Of String, Object) From {{"Akte", mAkte}, {"Parent", Me}}
									.Go(New GoParams(New ProgItem(95111), data))
								End With
							End If
						End If

					Else

						WSMsgBox("Die Akte " & mAkte.SchoenDRNr(False) & " ist kein Zwangsvollstreckungsauftrag.", "Aufruf VV")
					End If

				Else
					WSMsgBox("Die Akte " & .DRNr & " kann nicht geöffnet werden.", "Aufruf VV",
							 WSMsgBoxButtons.OKOnly, TDStandardIcon.Warning)
				End If
			End If
		End With
		frm?.Schliessen()
		frm = Nothing
	End Sub

	''' <summary>
	''' Prefills the debtor fields from the case unless saved data was loaded, then opens the
	''' wizard.
	''' </summary>
	Private Sub FillData()
		Dim GerName As String = String.Empty

		If Not mAkte Is Nothing Then
			With mAkte
				' A debtor number above the case's count only produces a warning; the linked
				' numbers are built only for a valid number.
				If .AnzahlSchuldner >= mSchuldnerNr Then
					ErstelleWeitereDRNummern()
				Else
					WSMsgBox("Es sind nur " & CStr(.AnzahlSchuldner) & " Schuldner in der Akte gespeichert." & vbCr & vbCr & "Schuldner Nr. " & CStr(mSchuldnerNr) & " existiert nicht.",
							 "Vermögensverzeichnis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Warning)
				End If
				' Saved data keeps its own debtor fields.
				If Not mWithSavedData Then
					With .Schuldner(mSchuldnerNr)
						mVvzDataJuristisch.Schuldner = .Name1
						If Len(.Name2) > 0 Then mVvzDataJuristisch.Schuldner &= ", " & .Name2
						' The court comes from the address record's XJustiz ID with "Amtsgericht"
						' removed and trimmed, so "Amtsgericht Musterstadt" becomes "Musterstadt".
						If Not .AdressSatz Is Nothing Then
							GerName = .AdressSatz.Fields(fAdrXJustizID)
							If Len(GerName) > 0 Then
								With New clsGerAdressen()
									GerName = .GerichtsName(GerName)
									' Only the court name remains, without the word "Amtsgericht".
									mVvzDataJuristisch.AGEintragung = Trim(Replace(GerName, "Amtsgericht", Nothing))
								End With
							End If
							mVvzDataJuristisch.HRPR = .AdressSatz.Fields(fAdrHandelsregisterNr)
							mVvzDataJuristisch.Sitz = .AdressSatz.Fields(fAdrSitz)

							mVvzDataJuristisch.Anschrift = .AdressSatz.Fields(fAdrStrasse) & ", " & .AdressSatz.Fields(fAdrPLZOrt)

						Else
							' Without an address record, Sitz gets street and town from the
							' debtor.
							mVvzDataJuristisch.Sitz = .Strasse & ", " & .PLZOrt

						End If
					End With
				End If
			End With
			' The wizard opens whenever a case exists, including after the debtor-count warning.
			InitAssiJuristisch()
		Else
			WSMsgBox("Die Akte " & MachDRNr6st(mDRNr & mJahr, True) & " konnte nicht geöffnet werden.", "Vermögensverzeichnis")
		End If

	End Sub

	''' <summary>
	''' Turns free-text DR numbers into a space-separated list of six-digit numbers.
	''' </summary>
	Private Function FormatiereWeitere(DRNummern As String) As String
		Dim i As Integer, arr() As String
		Dim helpweitere As String = ""

		If Len(DRNummern) > 0 Then
			' Slashes are removed, so "1234/24" becomes "123424".
			DRNummern = Replace(DRNummern, "/", Nothing)
			' Semicolon, colon, space, hyphen and comma are all turned into one separator, so
			' "1234/24; 5678/24" yields "123424" and "567824", and a suffix "-2" becomes its own
			' token.
			DRNummern = Replace(DRNummern, ";", vbNullChar)
			DRNummern = Replace(DRNummern, ":", vbNullChar)
			DRNummern = Replace(DRNummern, " ", vbNullChar)
			DRNummern = Replace(DRNummern, "-", vbNullChar)
			DRNummern = Replace(DRNummern, ",", vbNullChar)
			' Empty tokens from adjacent separators are skipped in the loop.
			arr = Split(DRNummern, vbNullChar)

			If IsBound(arr) Then
				For i = LBound(arr) To UBound(arr)
					If Len(arr(i)) > 0 Then helpweitere &= MachDRNr6st(arr(i), True) & " "
				Next
				helpweitere = Trim(helpweitere)

			End If
		End If
		Return helpweitere
	End Function

	''' <summary>
	''' Delete and Insert act like the Delete and New buttons.
	''' </summary>
	Private Sub Liste_KeyDownWS(sender As Object, e As KeyEventArgs) Handles Liste.KeyDownWS
		Select Case e.KeyCode
			Case Keys.Delete
				Liste_CommandClick(Nothing, New WSCommandClickEventArgs(myButtons.btnLoeschen))
			Case Keys.Insert
				Liste_CommandClick(Nothing, New WSCommandClickEventArgs(myButtons.btnNeu))
		End Select

	End Sub

	''' <summary>
	''' On cancel with unsaved changes the user may save: CreateTempResults takes the open page's
	''' input first so Assi_AssSaveResults can store it.
	''' </summary>
	Private Sub Assi_AssAbbruch(Page As Integer, ByRef Cancel As Boolean) Handles AssiJuristisch.AssAbbruch

		If mDirty Then
			If WSMsgBox("Das Vermögensverzeichnis wurde noch nicht gespeichert." & vbCr &
						"Möchten Sie es jetzt speichern?", "Veränderte Daten",
						WSMsgBoxButtons.YesNo, TDStandardIcon.Question) = TaskDialogResult.Yes Then
				' The page is committed before SaveVvz so the last edits reach the file.
				AssiJuristisch.CreateTempResults()
				Assi_AssSaveResults(Page)
				SaveVvz()

			End If

		End If

		' All flags are cleared whatever the answer, so the next wizard starts clean.
		mDirty = False
		mPrinting = False
		mNew = False
		mEdit = False
		mAssiBusy = False
	End Sub


	''' <summary>
	''' A double click acts like the Edit button.
	''' </summary>
	Private Sub Liste_GridDblClick(Row As Integer) Handles Liste.GridDblClick
		Liste.PerformButtonClick(myButtons.btnBearbeiten)
	End Sub

	''' <summary>
	''' Changes in controls above index 1, the RTF label, mark the declaration dirty; the marker is
	''' appended only once.
	''' </summary>
	Private Sub Assi_AssChange(Page As Integer, Index As Integer) Handles AssiJuristisch.AssChange
		If Index > 1 Then
			If InStr(AssiJuristisch.FormCaption, NOTSAVED) = 0 Then
				If Not mDirty Then AssiJuristisch.FormCaption &= NOTSAVED
			End If

			mDirty = True

		End If

	End Sub

	''' <summary>
	''' Column 2 holds the full path and is hidden; the rows are filled once the window is shown.
	''' </summary>
	Private Sub Liste_Shown(sender As Object, e As EventArgs) Handles Liste.Shown
		Liste.HideColumn(2)
		AddFiles()
	End Sub

	''' <summary>
	''' Closing the list also closes an open wizard and disposes this object.
	''' </summary>
	Private Sub Liste_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Liste.DisposeWS
		If Not AssiJuristisch Is Nothing Then AssiJuristisch.Schliessen()
		Me.Dispose()
	End Sub

End Class
