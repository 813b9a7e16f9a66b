' Shows the change history of one DR file (a GVDaten.DRAkte) in a list form, where the user can
' print it, add entries, delete single entries or all of them, and open the program that belongs
' to an entry. Go resolves the file and builds the list form, and GetData fills the grid from
' mAkte.History. Every change writes the file with Schreiben and then reloads the grid through
' GetData, so grid row positions keep matching History positions. Stored messages ("N", "Z", "V")
' are first loaded into the mSatz/mKette/mRubrum/mMemo fields by ReadRecord; ShowNachricht and
' PrintThisFile then read those fields.
Option Explicit On
Public Class clsShowHistory
    Inherits WSRtmNet.WSClass

	''' <summary>
	''' Grid columns are numbered from 1, in the same order as the six headings in FORMATHISTORY;
	''' CellText, HideColumn and ColumnWidth are addressed with these values.
	''' </summary>
	Private Enum eGridSpalte
		grdDatum = 1
		grdUhrzeit
		grdTyp
		grdVorgang
		grdWer
		grdObjekt
	End Enum

#Region "Konstanten"
	''' <summary>
	''' Left x position for the print heading, the page rule and the "Nr." column; 279 is used as
	''' the matching right edge.
	''' </summary>
	Private Const Spalte As Double = 15
	Private Const FORMATHISTORY = "<Datum|<Uhrzeit|^Typ|<Vorgang|<Wer|<Objekt"
#End Region

#Region "Interne Variablen"
	''' <summary>Verwendet, um zu erkennen, ob auch ein Dialog im Hintergrund geöffnet wurde.</summary>
	Private mOpenObjects As Boolean
	Private mDrucker As WSRtmNet.Druck
	Private ReadOnly mHID As Integer
	Private mSatz() As String
	''' <summary>
	''' Filled only by ReadRecord from chain field 18 of the stored message, and handed to the page
	''' printer as "KR".
	''' </summary>
	Private mKette(,) As String
	Private mRubrum As String
	Private mMemo As String
#End Region

#Region "Objektvariablen"
	''' <summary>
	''' The list form that shows the history; its CommandClick, GridDblClick, KeyDown and DisposeWS
	''' events drive the whole class.
	''' </summary>
	Private WithEvents FrmHistory As WSRtmNet.frmList
	Private WithEvents frmEingabe As WSRtmNet.IOM
	''' <summary>
	''' Declared WithEvents so that a chgHistory change on the file refreshes the grid through
	''' mAkte_Change.
	''' </summary>
	Private WithEvents mAkte As GVDaten.DRAkte
	Private WithEvents FrmNach As WSRtmNet.IOM
#End Region

	''' <summary>
	''' These are the IDs passed to AddCommand in Go and tested in
	''' FrmHistory_CommandClick. The ebtnNa* values belong to the message form FrmNach, so
	''' overlapping numbers there do not collide.
	''' </summary>
	Private Enum myButtons
		btnVorschau = 0
		btnDrucken = 2
		btnNeu = 1000
		btnLoeschen
		btnZeigen
		btnAlleLoeschen
		btnSuchen = -1
		ebtnNaSchliessen = 1
		ebtnNaDrucken
		ebtnNaVorschau
		ebtnNaBearbeiten
		ebtnNaKopie
	End Enum

#Region "Konstruktor und Destruktor"
	Sub New()
		MyBase.New()
	End Sub

#End Region

	''' <summary>
	''' Sources for the file are tried in order: the "Akte" argument, then the "Akte" object of the
	''' active main form, then, only when running in the IDE, a DRNr typed by the user. The result
	''' is OK even when no file was found and no form was shown.
	''' </summary>
	Public Overrides Function Go(GoParams As WSRtmNet.GoParams) As DialogResult
		Dim args As Dictionary(Of String, Object) = Nothing
		Dim DRNr As String = String.Empty

		MyBase.Go(GoParams)
		If GoParams IsNot Nothing Then
			args = GoParams.Args
		End If
		If args IsNot Nothing Then
			If args.ContainsKey("Akte") Then mAkte = CType(args("Akte"), GVDaten.DRAkte)
			' When no argument dictionary is passed, mOpenObjects keeps its default False, so the
			' Show button is not offered.
			mOpenObjects = Not args.ContainsKey("NoObjects")
		End If
		If mAkte Is Nothing Then
			' Errors from the reflection lookup or the cast are swallowed here, so a foreign
			' active form simply leaves mAkte Nothing.
			On Error Resume Next
			Dim obj As Object = WSRtmNet.clsRtm.ReflectionValue(WSRtmNet.WSStart.MainForm.ActiveForm, "Object", "Akte")
			If obj IsNot Nothing Then
				mAkte = CType(obj, GVDaten.DRAkte)
			Else
				If WSRtmNet.WSStart.IstIDE Then
					DRNr = InputBox("Bitte DRNr eingeben", "DRNr?")
					If Len(DRNr) > 0 Then
						mAkte = GVDaten.Allgemein.Register.Akte(GVDaten.Enums.eSperren.Alle, DRNr, False, Nothing, False)
						If mAkte Is Nothing Then
							' Second try appends the last two characters of clsCommon.DA8 to the
							' typed number, for input given without that suffix.
							mAkte = GVDaten.Allgemein.Register.Akte(GVDaten.Enums.eSperren.Alle, DRNr + Right(WSRtmNet.clsCommon.DA8, 2), False, Nothing, False)
						End If
					End If
				End If
			End If
			On Error GoTo 0
		End If
		If mAkte IsNot Nothing Then
			FrmHistory = New WSRtmNet.frmList(Me, FORMATHISTORY, "History " + mAkte.SchoenDRNr(False), True, False, True)
			With FrmHistory
				.RegistryName = "frmHistory"
				.HinweisText = mAkte.Glaeubiger.Name1 + " ./. " + mAkte.Schuldner(1).Name1
				' ID 0 is the form's existing button, which is relabelled as Preview here rather
				' than added.
				.ChangeButton(myButtons.btnVorschau, WSRtmNet.clsRtm.StandardText(WSRtmNet.Declarations.StringIDs.Preview), "Vorschau anzeigen")
				.AddCommand(myButtons.btnDrucken, WSRtmNet.clsRtm.StandardText(WSRtmNet.Declarations.StringIDs.Print), "Liste drucken", False, True, Nothing, Nothing, 0, False)
				.AddCommand(myButtons.btnNeu, WSRtmNet.clsRtm.StandardText(WSRtmNet.Declarations.StringIDs.[New]), "Neuen Eintrag in der History erzeugen", False, True, Nothing, Nothing, 0, False)
				.AddCommand(myButtons.btnLoeschen, "Zeile &löschen", "Diese Zeile aus der History löschen", False, True, Nothing, Nothing, 0, False)
				.AddCommand(myButtons.btnAlleLoeschen, "Alles lös&chen", "Löscht die gesamte History zu dieser Akte", False, True, Nothing, Nothing, 0, False)
				If mOpenObjects Then
					.AddCommand(myButtons.btnZeigen, WSRtmNet.clsRtm.StandardText(WSRtmNet.Declarations.StringIDs.Show), "Zeigt den Eintrag der History im entsprechenden Programm an", False, True, Nothing, Nothing, 0, False)
				End If
				.MitSuchen = True
				' The grid is filled before HideColumn and before the form is shown.
				GetData()
				' The time column starts hidden, and DruckeUebersicht prints times only when this
				' column has a width above zero.
				.HideColumn(eGridSpalte.grdUhrzeit)
				.Go(GoParams)
			End With
		End If
		Return System.Windows.Forms.DialogResult.OK
	End Function

	''' <summary>
	''' NoGUI is not used; the overview list is always built through the printer object.
	''' </summary>
	Public Overrides Sub Drucken(OwnerObject As IWin32Window, Preview As Boolean, NoGUI As Boolean)
		DruckeUebersicht(OwnerObject, Preview)
	End Sub

	Public Overrides ReadOnly Property [Object](ObjType As String) As Object
		Get
			[Object] = Nothing
			' The type name is compared case-insensitively, and every name other than "AKTE"
			' returns Nothing.
			Select Case UCase(ObjType)
				Case "AKTE" : [Object] = mAkte
			End Select
		End Get
	End Property

	''' <summary>
	''' Prints 30 entries per page, 5 units apart, starting at row 25. The heading advances the row
	''' to 39, so the 30th row lands at 184. Worked example: 61 entries give 61 \ 30 + 1 = 3 pages,
	''' while 60 entries give exactly 2.
	''' </summary>
	Private Sub DruckeUebersicht(OwnerObject As IWin32Window, Preview As Boolean)
		Dim DruckerName As String
		Dim DS As Integer
		Dim akt As Integer
		Dim Zeile As Double
		Dim MitUhrzeit As Boolean
		Dim akt_Seite As Integer
		Dim AnzahlSeite As Integer
		Dim Anzahl As Integer

		If FrmHistory IsNot Nothing Then
			' Printing falls back to no time column when FrmHistory is Nothing.
			MitUhrzeit = (FrmHistory.ColumnWidth(eGridSpalte.grdUhrzeit) > 0)
		End If
		DruckerName = GVDaten.Allgemein.Options.EinstellungenNachrichten.Drucker
		DS = GVDaten.Allgemein.Options.EinstellungenNachrichten.Schacht
		mDrucker = New WSRtmNet.Druck(OwnerObject, "Liste der History", 1, Preview)
		With mDrucker
			.DruckerName = DruckerName
			.DruckerschachtNummer = DS
			Zeile = 25
			.Copytype = WSRtmNet.Druck.eCopyTypes.NoCopy
			.PageOrientation = WSRtmNet.Druck.ePageOrientation.Landscape
			akt_Seite = 1
			Anzahl = mAkte.History.Count
			If Anzahl Mod 30 = 0 Then
				AnzahlSeite = Anzahl \ 30
			Else
				AnzahlSeite = (Anzahl \ 30) + 1
			End If
			DruckekopfDRI(Zeile, akt_Seite, AnzahlSeite, MitUhrzeit)
			For akt = 1 To Anzahl
				' Entries are numbered in reverse. With 5 entries, the first printed line shows 5
				' and the last shows 1.
				.mm(Zeile, 20, CStr(Anzahl + 1 - akt), 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
				.mm(Zeile, 25, WSRtmNet.clsCommon.DateTo8(mAkte.History.Eintrag(akt).Datum), 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
				If MitUhrzeit Then .mm(Zeile, 45, mAkte.History.Eintrag(akt).Uhrzeit, 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
				.mm(Zeile, 64, mAkte.History.Eintrag(akt).Typ, 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
				.mmExt(Zeile, 72, mAkte.History.Eintrag(akt).Vorgang, 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsLinksbuendig, 0, 110)
				.mm(Zeile, 210, mAkte.History.Eintrag(akt).Object, 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
				' A rule is drawn only under the very last entry.
				If akt = Anzahl Then .LinieMM(Zeile + 1, Spalte, Zeile + 1, 279, 10)
				Zeile = Zeile + 5
				' The akt < Anzahl test stops an empty trailing page. With exactly 60 entries, a
				' page break follows only entry 30.
				If akt Mod 30 = 0 And akt < Anzahl Then
					' Each page gets its footer before the next page starts; the last page gets it
					' after the loop.
					GVDaten.Allgemein.CopyRightDruck(mDrucker, True, 0, Nothing, False, 13)
					.AddPage()
					Zeile = 25
					akt_Seite = akt_Seite + 1
					DruckekopfDRI(Zeile, akt_Seite, AnzahlSeite, MitUhrzeit)
				End If
			Next
			GVDaten.Allgemein.CopyRightDruck(mDrucker, True, 0, Nothing, False, 13)
			.Print(-1)
		End With
		' When previewing, the printer object is kept in mDrucker instead of being disposed.
		If Not Preview Then
			mDrucker.Dispose()
			mDrucker = Nothing
		End If
	End Sub

	''' <summary>
	''' Zeile is passed ByRef. The heading moves it down by 1 + 8 + 5 = 14, so the caller continues
	''' writing rows directly below the column titles.
	''' </summary>
	Private Sub DruckekopfDRI(ByRef Zeile As Double, Seite As Integer, AnzahlSeiten As Integer, MitUhrzeit As Boolean)
		Dim txt As String

		txt = "History zu " + mAkte.SchoenDRNr(False)
		With mDrucker
			.mm(Zeile, Spalte, txt, 16, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
			.mm(Zeile, 279, "Seite " + CStr(Seite) + " von " + CStr(AnzahlSeiten), 16, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett Or WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
			Zeile = Zeile + 1
			.LinieMM(Zeile, Spalte, Zeile, 279, 10)
			Zeile = Zeile + 8
			.mm(Zeile, Spalte, "Nr.", 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
			.mm(Zeile, 25, "Datum:", 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
			If MitUhrzeit Then .mm(Zeile, 45, "Uhrzeit:", 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
			.mm(Zeile, 70, "Typ:", 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett or WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
			.mm(Zeile, 80, "Vorgang:", 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett or WSRtmNet.Druck.eWSDruckKonstantenVB6.wsZentriert)
			.mm(Zeile, 210, "Objekt:", 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
			Zeile = Zeile + 5
		End With
	End Sub

	''' <summary>
	''' Asks first, with No as the default button. The log line takes its count from the grid's row
	''' count before History is cleared, and the file is written before the grid is reloaded.
	''' </summary>
	Private Sub DeleteAll()
		If mAkte IsNot Nothing Then
			If WSRtmNet.clsRtm.WSMsgBox("Möchten Sie alle Einträge der History zu dieser Akte löschen?", "History löschen", WSRtmNet.Declarations.WSMsgBoxButtons.YesNo, WSRtmNet.Declarations.TDStandardIcon.Question, MessageBoxDefaultButton.Button2, Nothing) = WSRtmNet.TaskDialogResult.Yes Then
				With mAkte
					' FrmHistory is used here without a check, so this path relies on the list
					' form still existing.
					WSRtmNet.WSStart.SchreibeLogBuch("History zu " + .SchoenDRNr(False) + " (" + CStr(FrmHistory.GridRows) + " Einträge) komplett gelöscht.", Nothing, 0)
					.History.Clear()
					.Schreiben(False)
					GetData()
				End With
			Else
				FrmHistory?.SetFocusToListView()
			End If
		End If
	End Sub

	''' <summary>
	''' Zeile is a 1-based History position, and 0 means "use the selected grid row". The grid row
	''' is 0-based, so a selected row 0 becomes History.Remove(1). This relies on GetData adding
	''' rows in History order.
	''' </summary>
	Private Sub DeleteRow(Zeile As Integer)

		If Zeile = 0 And FrmHistory.GridRows > 0 Then Zeile = FrmHistory.Row(Nothing) + 1
		If mAkte IsNot Nothing And Zeile > 0 Then
			If WSRtmNet.clsRtm.WSMsgBox("Möchten Sie diese Zeile wirklich aus der History löschen?", WSRtmNet.clsRtm.OptText(WSRtmNet.clsRtm.StandardText(WSRtmNet.Declarations.StringIDs.[Delete])), WSRtmNet.Declarations.WSMsgBoxButtons.YesNo, WSRtmNet.Declarations.TDStandardIcon.Question, MessageBoxDefaultButton.Button2, Nothing) = WSRtmNet.TaskDialogResult.Yes Then
				With mAkte
					.History.Remove(Zeile)
					.Schreiben(False)
				End With
				GetData()
			End If
		End If
		' Focus goes back to the list whether or not anything was deleted.
		FrmHistory.SetFocusToListView()
	End Sub

	''' <summary>
	''' Each History item's Inhalt array becomes one grid row: element 0 is reformatted through
	''' DateTo8, and the last element is dropped before the row is added. mAkte must be set whenever
	''' FrmHistory exists.
	''' </summary>
	Private Sub GetData()
		Dim satz() As String

		If FrmHistory IsNot Nothing Then
			FrmHistory.Clear(True)

			For Each histItem As GVDaten.clsHistItem In mAkte.History
				satz = histItem.Inhalt
				satz(0) = WSRtmNet.clsCommon.DateTo8(satz(0))
				ReDim Preserve satz(UBound(satz) - 1)
				FrmHistory.EintragHinzufuegen(satz, 0)
			Next
		End If
	End Sub

	''' <summary>
	''' Row is the 0-based grid row. The uppercased type column selects the program to open, and the
	''' object column supplies its key. Unknown types do nothing.
	''' </summary>
	Private Sub ShowData(Row As Integer)
		Dim ProgID As GVDaten.Enums.ProgIDs
		Dim Typ As String
		Dim Vorgang As String
		Dim param As Dictionary(Of String, Object) = Nothing

		If Row >= 0 Then	' Jetzt muß auch geprüft werden, ob überhaupt was angewählt wurde!!!!
			With FrmHistory
				Typ = UCase(.CellText(Row, eGridSpalte.grdTyp))
				Vorgang = .CellText(Row, eGridSpalte.grdObjekt)
				.SetFocusToListView()
			End With
			Select Case Typ
				Case "B1"
					ProgID = GVDaten.Enums.ProgIDs.KB1Erfassen
					param = New Dictionary(Of String, Object)
					param.Add("KBNr", Vorgang)
				Case "B2"
					If mAkte IsNot Nothing Then
						ProgID = GVDaten.Enums.ProgIDs.KB2InfoDB
						param = New Dictionary(Of String, Object)
						param.Add("KBNr", Vorgang)
						param.Add("DRNr", mAkte.DRNr)
					End If
				' "D2" opens the file program directly with a "DRNr:" string instead of a
				' parameter dictionary.
				Case "D2" : If mAkte IsNot Nothing Then WSRtmNet.WSStart.CallProgID(GVDaten.Enums.ProgIDs.DR2BearbeitenAkte, "DRNr:" + Vorgang)
				Case "N", "Z", "V" : If ReadRecord(Vorgang) Then ShowNachricht()
				Case "P", "PZU" : WSRtmNet.clsRtm.NotAktiv() : FrmHistory.SetFocusToListView()
				Case "OP"
					If mAkte IsNot Nothing Then
						With GVDaten.Allgemein.OffenePosten
							' The open item is opened only when its column 1 holds this file's
							' DRNr. An item that belongs to another file is ignored silently.
							If .Item(WSRtmNet.clsRtm.IntVal(Vorgang), 1) = mAkte.DRNr Then
								ProgID = GVDaten.Enums.ProgIDs.KBZahlVerk
								param = New Dictionary(Of String, Object)
								param.Add("Record", Vorgang)
								param.Add("DRNr", mAkte.DRNr)
								param.Add("Data", "7")
							End If
						End With
					End If
			End Select
			' ProgID stays 0 and param stays Nothing for the branches that handled the entry
			' themselves or did nothing, so no second call happens.
			If ProgID > 0 And param IsNot Nothing Then WSRtmNet.WSStart.CallProgID(ProgID, param)
		End If
	End Sub

	Private Sub SaveData(Typ As String, Vorgang As String)

		If mAkte IsNot Nothing Then
			mAkte.History.Add(Typ, Vorgang, Nothing, Nothing, Nothing)
			mAkte.Schreiben(False)
			GetData()
		End If
	End Sub

	''' <summary>
	''' DoEdit is not read. Any input form that is still open is closed first, so at most one input
	''' form exists at a time. The dialog fields come from the "History" control definitions in the
	''' database, and the wait cursor is reset on every exit path.
	''' </summary>
	Private Sub ShowMask(DoEdit As Boolean)
		Const MD As String = "History"
		Dim Files() As WSRtmNet.WSIO = Nothing

		WSRtmNet.WSStart.ChangeMouse(True)
		If frmEingabe IsNot Nothing Then frmEingabe.Schliessen() : frmEingabe = Nothing
		frmEingabe = New WSRtmNet.IOM("frmHistoryNewHistory")
		If WSRtmNet.WSAllgemeinCode.ReadCTLFromDB(MD, Files, 0, Nothing) > 0 Then
			If frmEingabe IsNot Nothing Then
				With frmEingabe
					' If the dialog cannot be initialised, the form is discarded and the cursor
					' reset before leaving early.
					If GVDaten.Allgemein.InitDialogRest(frmEingabe, MD, Files, False, True, False) = False Then frmEingabe.Schliessen() : frmEingabe = Nothing : WSRtmNet.WSStart.ChangeMouse(False) : Exit Sub
					.Go(GoParams)
				End With
			End If
		End If
		WSRtmNet.WSStart.ChangeMouse(False)
	End Sub

	''' <summary>
	''' Looks Obj up through the index on field 21 of the NachrichtenHistory database. A record
	''' counts only when its field 21 is numerically equal to Obj. On success it fills mRubrum
	''' (field 7), mMemo (field 17), mKette (chain 18) and mSatz, and returns True; every failure
	''' shows a message and returns False.
	''' </summary>
	Private Function ReadRecord(Obj As String) As Boolean
		Dim WSDB As WSRtmNet.clsWSDB
		Dim Record As WSRtmNet.clsWSRecord
		Dim Index As WSRtmNet.clsWSIndex
		Dim akt As Integer

		WSDB = GVDaten.DBs.DBs.NachrichtenHistory
		If WSDB IsNot Nothing Then
			Index = WSDB.Records.Index(21)
			If Index IsNot Nothing Then
				Record = Index.MoveTo(Obj, Nothing, Nothing)
				If Record IsNot Nothing Then
					If Val(Record.Fields(21)) <> WSRtmNet.clsRtm.IntVal(Obj) Then Record = Nothing
				End If
				If Record IsNot Nothing Then
					With Record
						mRubrum = .Fields(7)
						mMemo = .Fields(17)
						mKette = .Kette(18).Inhalt
						' mSatz is sized to the field count, and index 0 is left empty so that
						' mSatz(n) matches field n.
						ReDim mSatz(.Control.Felder)
						For akt = 1 To .Control.Felder
							mSatz(akt) = .Fields(akt)
						Next
					End With
					ReadRecord = True
				Else
					WSRtmNet.clsRtm.WSMsgBox("Dieser Datensatz konnte nicht gefunden werden.", "Druck einer gespeicherten Nachricht", WSRtmNet.Declarations.WSMsgBoxButtons.OKOnly, WSRtmNet.Declarations.TDStandardIcon.Warning, Nothing)
				End If
			Else
				WSRtmNet.clsRtm.WSMsgBox("In der Datenbank """ + WSDB.DBName + """ konnte der Index auf dem Feld " + CStr(21) + " nicht geöffnet werden.", "History", WSRtmNet.Declarations.WSMsgBoxButtons.OKOnly, WSRtmNet.Declarations.TDStandardIcon.Warning, Nothing)
			End If
		Else
			WSRtmNet.clsRtm.NotAktiv()
		End If
	End Function

	''' <summary>
	''' Uses the message printer from the options, or the Windows default printer when that one does
	''' not exist. The data loaded by ReadRecord is handed to the NachrSeitenSpeicher program, which
	''' opens the message for editing only for the Edit button. Nothing is handed over when no
	''' printer name is found.
	''' </summary>
	Private Sub PrintThisFile(OwnerObject As IWin32Window, Preview As Boolean, ID As clsShowHistory.myButtons)
		Dim Drucker As WSRtmNet.Druck
		Dim DruckerName As String
		Dim param As Dictionary(Of String, Object) = Nothing

		Dim DefaultDrucker As Integer

		DruckerName = GVDaten.Allgemein.Options.EinstellungenNachrichten.Drucker
		If GVDaten.Allgemein.ExistPrinter(DruckerName) = False Then DruckerName = WSRtmNet.clsRtm.GetDefaultPrinter(DefaultDrucker)
		Drucker = New WSRtmNet.Druck(OwnerObject, "Drucken", 1, Preview, DruckerName, DefaultDrucker)
		If Len(DruckerName) > 0 Then
			param = New Dictionary(Of String, Object)
			With param
				.Add("Drucker", Drucker)
				.Add("Satz", mSatz)
				.Add("KR", mKette)
				.Add("Rubrum", mRubrum)
				.Add("Memo", mMemo)
				.Add("FromHistory", True)
				.Add("Preview", Preview)
				.Add("Show", ID = clsShowHistory.myButtons.ebtnNaBearbeiten)
			End With
			WSRtmNet.WSStart.CallProgID(GVDaten.Enums.ProgIDs.NachrSeitenSpeicher, param)
		End If
		Drucker = Nothing
	End Sub

	''' <summary>
	''' Builds a one-field form that shows mMemo, and must only be called after ReadRecord
	''' succeeded. The title uses mSatz(1) as the DRNr, mSatz(2) and mSatz(3) as the recipient and
	''' mSatz(9) as the date.
	''' </summary>
	Private Sub ShowNachricht()
		Dim FIOM(0) As WSRtmNet.WSIO

		FIOM(0) = New WSRtmNet.WSIO
		With FIOM(0)
			.Zeile = 1
			.Laenge = 60
			.Nachkomma = 15
			.Typ = 265
			.Inhalt = mMemo
		End With
		FrmNach = New WSRtmNet.IOM("frmHistNachr")
		With FrmNach
			.Create(FIOM, False, Nothing, 0)
			.AddButton(myButtons.ebtnNaDrucken, WSRtmNet.clsRtm.StandardText(WSRtmNet.Declarations.StringIDs.Print), "Druckt diese gespeicherte Nachricht auf den Nachrichtendrucker")
			.AddButton(myButtons.ebtnNaVorschau, WSRtmNet.clsRtm.StandardText(WSRtmNet.Declarations.StringIDs.Preview), "Seitenansicht dieser gespeicherten Nachricht")
			.AddButton(myButtons.ebtnNaBearbeiten, WSRtmNet.clsRtm.StandardText(WSRtmNet.Declarations.StringIDs.Edit), "Diese Nachricht im Nachrichtenfenster bearbeiten")
			.AddButton(myButtons.ebtnNaKopie, WSRtmNet.clsRtm.StandardText(WSRtmNet.Declarations.StringIDs.Copy), "Kopiert die komplette Nachricht in die Zwischenablage")
			.CloseButtonOnly = True
			.Go(GoParams, "Nachricht zu " + GVDaten.Allgemein.MachDRNr6st(mSatz(1), True) + " an " + Trim(mSatz(2) + " " + mSatz(3)) + " vom " + WSRtmNet.clsCommon.DateTo8(mSatz(9)), "iomNachHist", False, False)
		End With
	End Sub

    ''' <summary>
    ''' Closes both child forms, then the list form, and drops the file and message data.
    ''' </summary>
    Private Sub clsShowHistory_DisposeWS() Handles MyBase.DisposeWS
        If frmEingabe IsNot Nothing Then frmEingabe.Schliessen() : frmEingabe = Nothing
        If FrmNach IsNot Nothing Then FrmNach.Schliessen() : FrmNach = Nothing
        mAkte = Nothing
        If FrmHistory IsNot Nothing Then FrmHistory.Schliessen() : FrmHistory = Nothing
		mSatz = Nothing
		mSatz = Nothing
		mKette = Nothing
		mKette = Nothing
	End Sub

	Private Sub FrmHistory_CommandClick(sender As Object, e As WSRtmNet.WSCommandClickEventArgs) Handles FrmHistory.CommandClick
		' The static flag stops a second click from running while the first action is still busy,
		' for example while a message box is open.
		Static AlreadyInUse As Boolean
		Dim n As Integer

		If AlreadyInUse = False Then
			AlreadyInUse = True
			With FrmHistory
				' Every action except New and Search needs at least one entry.
				n = .AnzahlEintraege
				Select Case e.ID
					Case myButtons.btnVorschau, myButtons.btnDrucken
						If n > 0 Then Drucken(FrmHistory, e.ID = myButtons.btnVorschau, False)
					Case myButtons.btnLoeschen
						If n > 0 Then
							' The grid row is 0-based, so 1 is added to get the History position
							' DeleteRow expects.
							DeleteRow(.Row(Nothing) + 1)
						End If
					Case myButtons.btnAlleLoeschen : If n > 0 Then DeleteAll()
					Case myButtons.btnNeu : ShowMask(False)
					Case myButtons.btnZeigen : If n > 0 Then ShowData(.Row(Nothing))
					Case myButtons.btnSuchen : .Suchen(True, Nothing)
					Case 1	'Uebersteuern der Grundfunktion
				End Select
				AlreadyInUse = False
			End With
		End If
	End Sub

	''' <summary>
	''' Button 0 saves fields 1 and 2 as the type and the text of a new entry. Any button closes the
	''' input form, even when the click arrives during a busy save.
	''' </summary>
	Private Sub frmEingabe_CommandClick(sender As Object, e As WSRtmNet.WSCommandClickEventArgs) Handles frmEingabe.CommandClick
		Static AlreadyInUse As Boolean

		If AlreadyInUse = False Then
			AlreadyInUse = True
			Select Case e.ID
				Case 0
					With frmEingabe
						SaveData(.Text(1), .Text(2))
					End With
				Case Else
			End Select
			AlreadyInUse = False
		End If
		frmEingabe.Schliessen()
		frmEingabe = Nothing
	End Sub

	''' <summary>
	''' The selected row is used rather than the Row argument.
	''' </summary>
	Private Sub FrmHistory_GridDblClick(Row As Integer) Handles FrmHistory.GridDblClick
		ShowData(FrmHistory.Row(Nothing))
	End Sub

	''' <summary>
	''' Delete, Enter and Insert behave like Delete row, Show and New; the shifted keys are left to
	''' the form.
	''' </summary>
	Private Sub FrmHistory_KeyDown(sender As Object, e As KeyEventArgs) Handles FrmHistory.KeyDown
		Select Case e.KeyCode
			Case Keys.Delete
				If e.Shift = False Then
					e.Handled = True
					DeleteRow(0)
				End If
			Case Keys.Return
				If e.Shift = False Then
					e.Handled = True
					ShowData(FrmHistory.Row(Nothing))
				End If
			Case Keys.Insert
				If e.Shift = False Then
					e.Handled = True
					FrmHistory.SetFocusToListView()
					ShowMask(False)
				End If
		End Select
	End Sub

	Private Sub FrmHistory_SortExtern(Column As Integer) Handles FrmHistory.SortExtern
	End Sub

	''' <summary>
	''' Print, Preview and Edit all go through PrintThisFile, with the ID deciding preview and edit
	''' mode. Copy puts the memo on the clipboard as RTF. The form is closed after any button; a
	''' click that arrives while one is still running returns without closing it.
	''' </summary>
	Private Sub FrmNach_CommandClick(sender As Object, e As WSRtmNet.WSCommandClickEventArgs) Handles FrmNach.CommandClick
		Static AlreadyInUse As Boolean

		If AlreadyInUse = False Then
			AlreadyInUse = True
			Select Case e.ID
				Case myButtons.ebtnNaDrucken, myButtons.ebtnNaVorschau, myButtons.ebtnNaBearbeiten : PrintThisFile(FrmNach.IOM, e.ID = myButtons.ebtnNaVorschau, e.ID)
				Case myButtons.ebtnNaKopie
					Clipboard.Clear()
					Clipboard.SetText(mMemo, TextDataFormat.Rtf)
			End Select
		Else
			Exit Sub
		End If
		FrmNach.Schliessen()
		FrmNach = Nothing
		AlreadyInUse = False
	End Sub

	Private Sub mAkte_Change(Item As GVDaten.Enums.ChangeEvents, Zusatz As Integer) Handles mAkte.Change
		If Item = GVDaten.Enums.ChangeEvents.chgHistory Then GetData()
	End Sub

	''' <summary>
	''' Closing the list form disposes this whole object, including its remaining child forms.
	''' </summary>
	Private Sub FrmHistory_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles FrmHistory.DisposeWS
		Me.Dispose()
	End Sub

End Class
