' Prints a tour plan from a string matrix handed in by the caller, one block per column of the
' matrix. Go only opens a one-step assistant preloaded with printer settings read from the
' registry. The assistant's events fill its controls, check the input and copy it back into the
' fields. AssReady then writes those settings to the registry and calls PrintPlan, which looks up
' the file for each entry, prints its details and an optional balance, and can add an appointments
' page through PrintTermine.
Imports Workshop.WSRtmNet

Public Class clsTourenplan
	Inherits WSRtmNet.WSClass

	''' <summary>
	''' Indices of the assistant's data elements; ctSaldo is the highest, so setting Elemente to
	''' ctSaldo creates all four.
	''' </summary>
	Private Enum eAssi
		ctPrinter = 1
		ctTermine = 2
		ctDatum = 3
		ctSaldo = 4
	End Enum

	''' <summary>
	''' Horizontal positions passed to mm and LinieMM; text placed at RR is drawn right-aligned, so
	''' each line spans SP to RR.
	''' </summary>
	Private Const SP As Double = 20		'Standardposition links
	Private Const RR As Double = 195	'Rechter Rand

	Private Const FRMCAPTION = "Tourenplan"
	''' <summary>
	''' Every registry read and write of this class uses this key, so stored settings are kept apart
	''' per program ID.
	''' </summary>
	Private REGKEY As String = clsCommon.PROG_ID & "\" & FRMCAPTION

#Region "Variablen"
	Private mPreView As Boolean
	Private mDrucker As WSRtmNet.Druck

	Private mDruckerName As String
	Private mSchacht As Integer
	Private mDuplex As Boolean
	Private mAnzahlDrucke As Integer
	Private mTermineDrucken As Boolean
	Private mSaldoDrucken As Boolean
	Private mDatum As String

	''' <summary>
	''' The first index is the field (0 to 6, see PrintPlan) and the second is the entry; PrintPlan
	''' walks the entries up to UBound(mData, 2).
	''' </summary>
	Private mData(,) As String

	Private mAkte As DRAkte

	Private mOwner As Object

	Private WithEvents Assi As WSRtmNet.frmWSAssistent
	Private mSplitterDistance As Integer
#End Region

	''' <summary>
	''' Arrays are reference types, so mData is the caller's array, and the rewriting of column 0 in
	''' PrintPlan shows up in the caller's data.
	''' </summary>
	Public Sub New(Preview As Boolean, ByRef Data(,) As String)
		FRMRELEASE = "1.00"
		FRMDATE = "05.08.2020"
		FRMERSTELLTVON = "Max Mustermann"

		mPreView = Preview
		mData = Data
	End Sub

	''' <summary>
	''' Returns OK as soon as the assistant is started; printing happens later from AssReady.
	''' </summary>
	Public Overrides Function Go(GoParams As WSRtmNet.GoParams) As DialogResult
		MyBase.Go(GoParams)
		InitAssi()
		Return DialogResult.OK
	End Function

#Region "Varianten"
	Private Sub InitAssi()
		' With no bound data the assistant never opens and only a beep is given.
		If clsRtm.IsBound(mData) Then
			mDruckerName = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
			mSchacht = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
			mDuplex = CBool(clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex")))
			mAnzahlDrucke = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Anzahl"))
			mSplitterDistance = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance"))

			' The appointments option is read only when kalWorkshop is the calendar provider;
			' otherwise mTermineDrucken stays False and no appointments page is printed.
			If Allgemein.Options.Allgemein.KalenderProvider = clsOptAllgemein.eKalenderProvider.kalWorkshop Then
				mTermineDrucken = clsRtm.BoolOption(REGKEY, "TermineDrucken")
			End If
			mSaldoDrucken = clsRtm.BoolOption(REGKEY, "SaldoDrucken")

			' The tour date defaults to GVDatum in 6-character form; the assistant may replace it,
			' even with an empty string.
			mDatum = clsCommon.DateTo6(Allgemein.GVDatum)

			' A stored copy count of 0 is raised to 1.
			If mAnzahlDrucke = 0 Then mAnzahlDrucke = 1

			Assi = New WSRtmNet.frmWSAssistent
			With Assi
				.RegistryName = "assTourenplan"
				.Symbol = wsIcons.eIcons.ANSICHT
				.FormCaption = FRMCAPTION
				.AutoTitleWidth = True
				.AnzahlSchritte = 1

				.Go(New WSRtmNet.GoParams(New WSRtmNet.ProgItem(Me.GoParams.ProgID.ID),, , Me))
				WSRtmNet.WSStart.ChangeMouse(False)
			End With

		Else
			Beep()
		End If
	End Sub

#End Region

#Region "Drucken"
	Private Sub PrintPlan()
		Dim i As Integer
		Dim l As Integer
		Dim Y As Double
		Dim Seite As Integer
		Dim Zeile As String
		Dim Zu As String
		Dim Wer As String = String.Empty
		Dim Zusatz As String = String.Empty
		Dim Sperre As Enums.eSperren
		Dim Adresse As WSRtmNet.Adresse = Nothing
		Dim lPerson As Integer
		Dim sPerson As Boolean

		WSRtmNet.WSStart.ChangeMouse(True)
		l = UBound(mData, 2)
		' Duplex.Default is requested when duplex is on, otherwise printing is forced to simplex.
		mDrucker = New WSRtmNet.Druck(Assi, FRMCAPTION, mAnzahlDrucke, mPreView, mDruckerName, mSchacht, If(mDuplex, System.Drawing.Printing.Duplex.Default, System.Drawing.Printing.Duplex.Simplex))

		'Wenn der Saldo dabei ist, wird nur soviel pro Seite ausgegeben wie hier mit i angegeben
		'Wenn kein Saldo, dann 2 mehr pro Seite
		i = If(mSaldoDrucken, 10, 12)

		Seite = 0
		With mDrucker
			' Each entry takes 21 mm of height, or 25 mm with a balance; page breaks come from the
			' entry count, not from Y.
			For w As Integer = 0 To l
				Zeile = Nothing : Zu = Nothing
				Wer = String.Empty : Zusatz = String.Empty : Adresse = Nothing
				If (w + 1) Mod i = 1 Then
					Y = 15 : Seite += 1
					If w > 1 Then Allgemein.CopyRightDruck(mDrucker, False) : .AddPage()
					.mm(Y, SP, "Tourenplan" & If(Len(mDatum) > 0, " für den " & clsCommon.DateTo8(mDatum), Nothing), 16, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
					.mm(Y, RR, "Seite " & Seite, 12, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
					Y += 1
					.LinieMM(Y, SP, Y, RR, False, CType(-1, System.Drawing.Drawing2D.DashStyle), 30)
					Y += 5
				End If
				'mData(5, w) ist schon eine Sperre. Sieht komisch aus, aber ist so. mData(2, w) besteht aus Vbnr, Eing-Akt und Sperre
				Sperre = clsRtm.IntVal(mData(5, w))
				' Only the last 7 characters of the file number are kept and reformatted by
				' MachDRNr6st; shorter values are left as they are.
				If Len(mData(0, w)) >= 7 Then
					'PAP-300-35-2020 oder PAP-154-2020
					mData(0, w) = MachDRNr6st(Right(mData(0, w), 7))
				End If
				'EingGeb      mData(1, w)
				'Vbnr, Akt    mData(2, w)
				'Saldo, StrNr mData(3, w)
				'Kurztext     mData(4, w)
				'Sperre       mData(5, w)
				'VRechtskraft Mdata(6, w)
				mAkte = Allgemein.Register.Akte(Sperre, mData(0, w), True, Enums.AktenFehler.keinFehler)

				'Jetzt prüfen, ob es eine Akte gibt
				If mAkte.Fehler = Enums.AktenFehler.keinFehler Then
					'Neue Version vom 27.11.2018. Mehr Details angefordert
					With mAkte.Glaeubiger
						Zeile = "Gläubiger: " & .Name1
						If Len(.Name2) > 0 Then Zeile &= ", " & .Name2
						Zeile &= ", " & .Strasse & ", " & .PLZOrt
					End With

					With mAkte
						Zu = "Art d. Auftrags: " & .ArtAuftrag & " | Eingang: " & clsCommon.DateTo8(.AuftragsEingang) & " | " & .SchoenDRNr(False)
						'Hier ist sowohl die Person als auch die Nummer enthalten
						Wer = mData(5, w)
						If Len(Wer) >= 5 Then
							sPerson = clsRtm.IntVal(Mid(Wer, 3, 1)) = 2
							lPerson = clsRtm.IntVal(Mid(Wer, 5))
							If sPerson Then
								' An index of 0 or one beyond the count leaves Adresse as Nothing,
								' and Wer keeps the raw column text.
								If lPerson > 0 And lPerson <= .AnzahlDrittschuldner Then
									Adresse = .DrittSchuldner(lPerson)
									If (Adresse IsNot Nothing) Then
										Adresse.Name1 = Adresse.Name1
									End If
								End If
							Else
								If lPerson > 0 And lPerson <= .AnzahlSchuldner Then Adresse = .Schuldner(lPerson)
							End If
							If Adresse IsNot Nothing Then
								Wer = Adresse.Name1
								Zusatz = Adresse.Name2

								If sPerson Then Wer = Trim(Wer) & " (Drittsch.)"
							End If
						End If
					End With
				End If
				.mm(Y, SP, Zu, 8)
				If Len(mData(4, w)) > 0 Then .mm(Y, RR, "HINWEIS: " & mData(4, w), 8, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig, Color.Black)
				Y += 5
				.mm(Y, SP, mData(2, w), 12, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
				.mm(Y, RR, Wer, 12, CType(WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett + WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig, WSRtmNet.Druck.eWSDruckKonstantenVB6), Color.Black)
				Y += 5
				.mm(Y, SP, mData(3, w), 8)
				.mm(Y, RR, Zusatz, 12, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig, Color.Black)
				Y += 5
				.mmExt(Y, SP, Zeile, 8, Druck.eWSDruckKonstantenVB6.NotDefined, RR - SP)

				'Forderung noch suchen
				If mSaldoDrucken Then
					Y += 4
					If Len(mDatum) = 0 Then mDatum = clsCommon.DateTo6(Allgemein.GVDatum)
					mAkte.AusrechnenForderung(clsCommon.JulianDay(mDatum))
					Zeile = "Saldo zum " & clsCommon.DateTo8(mDatum) & ": " & FormatCurrency(mAkte.GesamtForderung)
					.mm(Y, SP, Zeile, 8)
				End If
				Y += 1
				.LinieMM(Y, SP, Y, RR, False, CType(-1, System.Drawing.Drawing2D.DashStyle), 10)
				Y += 5
			Next
			Allgemein.CopyRightDruck(mDrucker, False)
			' Appointments go on their own page, only when the calendar returns at least one entry
			' for mDatum.
			If mTermineDrucken Then
				Dim tc As WSRtmNet.clsTermine = DBs.TerminKalender.Termine(mDatum)
				If tc IsNot Nothing Then
					If tc.Count > 0 Then
						.AddPage() : PrintTermine(tc)
					End If
				End If
			End If
			.Print(mPreView)
		End With
		WSRtmNet.WSStart.ChangeMouse(False)
	End Sub

	''' <summary>
	''' Starts at SP on the page just added, repeats the heading whenever Y passes 270, and adds a 3
	''' mm gap after every fifth appointment.
	''' </summary>
	Private Sub PrintTermine(Termine As WSRtmNet.clsTermine)
		Dim Y As Double = SP
		Dim tc As WSRtmNet.clsTermin
		Dim ex As clsKalenderExtenderGV

		If Not mDrucker Is Nothing Then
			With mDrucker
				For i As Integer = 0 To Termine.Count - 1
					If i = 0 Or Y > 270 Then
						If i > 0 Then
							Allgemein.CopyRightDruck(mDrucker, False) : .AddPage() : Y = SP
						End If
						.mm(Y, SP, "Termine für den " & clsCommon.DateTo8(mDatum), 14)
						Y += 1 : .LinieMM(Y, SP, Y, RR, False, CType(-1, System.Drawing.Drawing2D.DashStyle), 10)
						Y += 4
						.mm(Y, SP, "Uhrzeit", 10)
						.mm(Y, 40, "Dauer")
						.mm(Y, 52, "Wer")
						.mm(Y, 70, "Kennz.")
						.mm(Y, 82, "Anlaß")
						Y += 5
					End If
					If i Mod 5 = 0 And i > 0 Then Y += 3
					' The appointment collection is read with 1-based indices, hence i + 1.
					tc = Termine.Item(i + 1)
					If tc IsNot Nothing Then
						ex = CType(tc.Extension, clsKalenderExtenderGV)
						.mm(Y, SP, Replace(tc.UhrzeitVon, ",", ":"), 10)
						.mm(Y, 40, tc.Dauer)
						If ex IsNot Nothing Then .mm(Y, 52, ex.Wer) : .mm(Y, 70, ex.Kennzeichen)
						.mm(Y, 82, tc.Betreff)
						Y += 5
						ex = Nothing : tc = Nothing
					End If
				Next
				Allgemein.CopyRightDruck(mDrucker, False)
			End With
		End If
	End Sub

#End Region

#Region "Assistent-Ereignisse"
	''' <summary>
	''' A missing printer cancels at once; a copy count of 0 or appointments without a date set
	''' ErrObjNr, and Cancel follows from it; the date message replaces the copy-count message.
	''' </summary>
	Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
		With Assi
			If Len(.Data(eAssi.ctPrinter).Druckername) = 0 Then Msg = "Sie müssen einen Drucker auswählen" : ErrObjNr = 1 : Cancel = True : Exit Sub
			If .Data(eAssi.ctPrinter).AnzahlDrucke = 0 Then Msg = "Sie müssen die Anzahl der Drucke angeben" : ErrObjNr = 1
			If clsRtm.IntVal(CType(.Data(eAssi.ctTermine), WSRtmNet.AssData).Result) = 1 And Len(CType(.Data(eAssi.ctDatum), WSRtmNet.AssData).Result) = 0 Then
				Msg = "Wenn Termine gedruckt werden sollen, müssen Sie ein Datum angeben"
				ErrObjNr = eAssi.ctDatum
			End If

			Cancel = ErrObjNr > 0
		End With
	End Sub

	''' <summary>
	''' The appointments checkbox appears only with kalWorkshop; the date help text changes with the
	''' same condition.
	''' </summary>
	Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
		Dim Termine As Boolean = (Allgemein.Options.Allgemein.KalenderProvider = clsOptAllgemein.eKalenderProvider.kalWorkshop)
		With Assi
			.Elemente = eAssi.ctSaldo
			Titel = "Treffen Sie hier Ihre Einstellungen"

			.CreateWSPrinter(eAssi.ctPrinter, mDruckerName, mSchacht, mAnzahlDrucke, True, mDuplex, False, False, Nothing, Nothing, mSplitterDistance)
			'Dimension:1-PrinterName,2-Schacht,3-Anzahl,4-Duplex,5-Collate
			With CType(.Data(eAssi.ctDatum), WSRtmNet.AssData)
				If Termine Then
					.Hilfe = Chr(13) & "Wenn Sie ein Datum angeben, können evtl. anstehende Termine gedruckt werden"
				Else
					.Hilfe = Chr(13) & "Wenn Sie ein Datum angeben, werden die Salden der Akten auf das angegebene Datum berechnet"
				End If
				.Caption = "Datu&m der Tour"
				.TypeOfControl = WSRtmNet.Declarations.assControlType.eEditField
				.Typ = WSRtmNet.Declarations.eEditfieldTypen.typDATUM
				.MaxLength = 8
				.Data = DBs.TerminKalender
				.Result = mDatum
			End With
			With CType(.Data(eAssi.ctTermine), WSRtmNet.AssData)
				If Termine Then
					.TypeOfControl = WSRtmNet.Declarations.assControlType.eChkBox
					.Caption = "&Termine ausdrucken"
					.Result = If(mTermineDrucken, "1", "0")
				End If
			End With
			With CType(.Data(eAssi.ctSaldo), WSRtmNet.AssData)
				.TypeOfControl = WSRtmNet.Declarations.assControlType.eChkBox
				.Caption = "Höhe der Forderung zum angegebenen Datum drucken"
				.Result = If(mSaldoDrucken, "1", "0")
			End With
		End With
	End Sub

	''' <summary>
	''' Saves the settings that AssSaveResults copied into the fields, so they are loaded again by
	''' the next InitAssi, and then prints.
	''' </summary>
	Private Sub Assi_AssReady() Handles Assi.AssReady
		'Hier muss gedruckt werden
		'Zuvor noch die Einstellungen in die Registry schreibbn

		clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDruckerName)
		clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
		clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Anzahl", mAnzahlDrucke)
		clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex", mDuplex)
		clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance", mSplitterDistance)
		If Allgemein.Options.Allgemein.KalenderProvider = clsOptAllgemein.eKalenderProvider.kalWorkshop Then clsRtm.BoolOption(REGKEY, "TermineDrucken") = mTermineDrucken
		clsRtm.BoolOption(REGKEY, "SaldoDrucken") = mSaldoDrucken

		PrintPlan()
	End Sub

	''' <summary>
	''' Checkbox results count as set only when they parse to 1.
	''' </summary>
	Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
		With Assi
			With .Data(eAssi.ctPrinter)
				mDruckerName = .Druckername
				mSchacht = .Schacht
				mDuplex = .Duplex
				mAnzahlDrucke = .AnzahlDrucke
				mSplitterDistance = .SplitterDistance
			End With
			mDatum = CType(.Data(eAssi.ctDatum), WSRtmNet.AssData).Result
			mTermineDrucken = clsRtm.IntVal(CType(.Data(eAssi.ctTermine), WSRtmNet.AssData).Result) = 1
			mSaldoDrucken = clsRtm.IntVal(CType(.Data(eAssi.ctSaldo), WSRtmNet.AssData).Result) = 1
		End With
	End Sub
#End Region

	''' <summary>
	''' Releases the printer and the assistant so that neither remains after this object is gone.
	''' </summary>
	Private Sub clsTourenplan_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Me.DisposeWS
		mAkte = Nothing
		If mDrucker IsNot Nothing Then mDrucker.Dispose() : mDrucker = Nothing
		If Assi IsNot Nothing Then Assi.Dispose() : Assi = Nothing
	End Sub

End Class
