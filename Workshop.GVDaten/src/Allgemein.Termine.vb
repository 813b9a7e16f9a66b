' Creates calendar entries and provides lazily created, module-wide data tables and helper objects
' for the rest of the program. ErstelleTermin normalizes the time and duration strings, then
' writes the entry to up to three places: the field-service store (in laptop mode), the
' appointment chain of the matching address record, and either Outlook or the built-in calendar
' database, depending on the configured provider. CreateDate turns the normalized date and time
' into the appointment start for Outlook. Most properties below build their backing object on
' first access and return that same instance afterwards. AbrDatenBayern is the exception: it
' replaces its cached table when the requested year maps to a different file.
Imports Microsoft.Office.Interop
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.WSStart
Imports Workshop.GVDaten.Enums

Partial Public Module Allgemein 'Code um Termine in Kalender und Terminextender zu speichern

	''' <summary>
	''' Returns the new built-in calendar entry only when the provider is the workshop calendar and
	''' the entry could be added. For Outlook, or for any other provider value, the result is
	''' Nothing. Providers other than Outlook and the workshop calendar skip every store, including
	''' the field-service store and the address chain.
	''' </summary>
	Public Function ErstelleTermin(Akte As DRAkte, Datum As String, Zeit As String, Dauer As String, Wer As String, Art As String, Text As String, Optional Memo As String = Nothing, Optional Ab As String = Nothing, Optional Bis As String = Nothing, Optional Adr As Adresse = Nothing) As clsTermin
		Dim Position As Integer
		Dim ErrorNumber As Integer
		Dim ErrorText As String
		Dim Antwort As String

		Dim Termin As clsTermin = Nothing

		' Time normalization: keep at most five characters and turn the decimal separator into the
		' time separator. A one-digit hour gets a leading zero, so 9<sep>30 becomes 09<sep>30. A
		' separator at any position other than 2 or 3, or a result IsDate rejects, clears the
		' time. An empty time later makes the Outlook entry an all-day event.
		Select Case Options.Allgemein.KalenderProvider
			Case clsOptAllgemein.eKalenderProvider.kalOutlook, clsOptAllgemein.eKalenderProvider.kalWorkshop
				If Len(Zeit) > 0 Then
					Zeit = Replace(Left(Zeit, 5), clsCommon.Sep_Dec, clsCommon.Sep_Time)
					Position = InStr(Zeit, clsCommon.Sep_Time)
					If Position = 0 Then
						Zeit = Nothing
					ElseIf Position = 2 Then
						Zeit = Left("0" & Zeit, 5)
					ElseIf Position = 3 Then
					Else
						Zeit = Nothing
					End If
					If Len(Zeit) > 0 Then
						If Not IsDate(Zeit) Then Zeit = Nothing
					End If
				End If

				' Duration goes through the same rules as the time, so an invalid duration is
				' simply left empty rather than raising an error.
				If Len(Dauer) > 0 Then
					Dauer = Replace(Left(Dauer, 5), clsCommon.Sep_Dec, clsCommon.Sep_Time)
					Position = InStr(Dauer, clsCommon.Sep_Time)
					If Position = 0 Then
						Dauer = Nothing
					ElseIf Position = 2 Then
						Dauer = Left("0" & Dauer, 5)
					ElseIf Position = 3 Then
					Else
						Dauer = Nothing
					End If
					If Len(Dauer) > 0 Then
						If Not IsDate(Dauer) Then Dauer = Nothing
					End If
				End If

				' In laptop mode the entry is also queued in the field-service store, with a
				' sortable date key and an eight-character date.
				If Aussendienst.Lormeza = Aussendienst.eAD.adLAPTOPAKTIV Then
					ADSpeicher.VarAdd("TERMIN", clsCommon.DateSort(Datum), clsCommon.DateTo8(Datum), Zeit, Dauer, Wer, Art, Text, Memo, Ab, Bis)
				End If
				' The address is looked up by Name1, Name2 and street through the Name1 index. A
				' new record is appended to the address's appointment chain only if the address,
				' the chain and the new record all exist; otherwise this step is silently skipped.
				If DBs.fAdrKetteTermine > 0 Then
					If Adr IsNot Nothing Then
						With DBs.Adressen
							Dim Record = .Records.Index(DBs.fAdrName1).FindRecord(Adr.Name1, Adr.Name2, Adr.Strasse, False)
							If Record IsNot Nothing Then
								If DBs.fAdrKetteTermine > 0 Then
									Dim RecSet = Record.Kette(DBs.fAdrKetteTermine)
									If RecSet IsNot Nothing Then
										Dim NewRec = Record.Kette(DBs.fAdrKetteTermine).Add(True)
										If NewRec IsNot Nothing Then
											With NewRec
												.Fields(1) = clsCommon.DateTo6(Datum)
												.Fields(2) = clsCommon.DayName(Datum)
												.Fields(3) = Zeit
												.Fields(4) = Dauer
												.Fields(5) = Wer
												.Fields(6) = Art
												.Fields(7) = Text
												.Update()
											End With
										End If
									End If
								End If
							End If
						End With
					End If
				End If
				Select Case Options.Allgemein.KalenderProvider
					Case clsOptAllgemein.eKalenderProvider.kalOutlook
						' Errors are suppressed from here to On Error GoTo 0. Err is read after
						' creating the application and again after creating the item, so the
						' message box can show the number and text of the step that failed.
						On Error Resume Next

						Dim App As Outlook.Application = New Outlook.Application
						ErrorNumber = Err.Number
						ErrorText = Err.Description
						If App IsNot Nothing Then
							Dim olAppointment As Outlook.AppointmentItem = App.CreateItem(Outlook.OlItemType.olAppointmentItem)
							ErrorNumber = Err.Number
							ErrorText = Err.Description
							If olAppointment IsNot Nothing Then
								With olAppointment
									' The reminder is fixed at five minutes before the start.
									' Without a time the start is midnight of the date (see
									' CreateDate) and the entry is all-day. Otherwise the duration
									' is converted to minutes.
									.Start = CreateDate(Datum, Zeit)
									.ReminderMinutesBeforeStart = 5
									.ReminderSet = True
									If Len(Zeit) = 0 Then
										.AllDayEvent = True
									Else
										.Duration = clsRtm.ToMinutes(Dauer)
									End If
									.Subject = Text
									.Body = Memo
									.Save()
								End With
							Else
								Antwort = "In Microsoft Outlook konnte kein neuer Termin erzeugt werden"
								If ErrorNumber <> 0 Then
									Antwort = Antwort & vbCrLf & "Fehler " & ErrorNumber & ": " & ErrorText
								End If
								clsRtm.WSMsgBox(Antwort, "Termin speichern", , TDStandardIcon.Error)
							End If
						Else
							Antwort = "Es kann keine Verbindung mit Microsoft Outlook hergestellt werden"
							If ErrorNumber <> 0 Then
								Antwort = Antwort & vbCrLf & "Fehler " & ErrorNumber & ": " & ErrorText
							End If
							clsRtm.WSMsgBox(Antwort, "Termin speichern", , TDStandardIcon.Error)
						End If
						On Error GoTo 0
					Case clsOptAllgemein.eKalenderProvider.kalWorkshop
						If DBs.TerminKalender IsNot Nothing Then
							' A new entry is only attempted while the record count is below the
							' database's MaxRecords; otherwise the user is told the calendar is
							' full.
							If DBs.TerminKalender.DB.AnzahlDSaetze < DBs.TerminKalender.DB.Control.MaxRecords Then
								Termin = DBs.TerminKalender.Add(Nothing, clsCommon.DateTo8(Datum), Zeit, Dauer, Text, Ab, Bis)
								If Termin IsNot Nothing Then
									With Termin
										.Memo = Memo
										' The extension holds the type, the person and the file
										' number. It is filled only when the entry's Extension
										' really is a clsKalenderExtenderGV. Deleted is cleared
										' explicitly before the record is written.
										Dim Ext As clsKalenderExtenderGV = Termin.Extension
										If Ext IsNot Nothing Then
											Ext.Kennzeichen = Art
											Ext.Wer = Wer
											If Akte IsNot Nothing Then Ext.DRNr = Akte.DRNr
										End If
										.Deleted = False
										.Record.Update()
									End With
								Else
									clsRtm.WSMsgBox("Es konnte kein neuer Termin erzeugt werden." & vbCr & vbCr & "Bitte reorganisieren Sie die Datenbank ""Kalender.DBD""" & vbCr & "unter dem Menüpunkt ""Extras/Reorganisation"".",
									"Termin speichern", , TDStandardIcon.Error)
								End If
							Else
								clsRtm.WSMsgBox("Das Terminbuch ist voll." & vbCr &
								"Bitte benutzen Sie im Terminbuch die Funktion """ + clsRtm.OptText(clsRtm.StandardText(StringIDs.Delete)) & """, um Platz für neue Termine zu schaffen.",
								"Termin speichern", , TDStandardIcon.Error)
							End If
						End If
				End Select
		End Select
		Return Termin
	End Function

	''' <summary>
	''' Parses the date and adds hours and minutes split at the first time separator. For example,
	''' 14&lt;sep&gt;05 adds 14 h 5 min. A time without a separator adds nothing, so the result is
	''' midnight. An empty date returns the default Date value.
	''' </summary>
	Private Function CreateDate(Datum As String, Uhrzeit As String) As Date
		Dim CDatum As Date = Nothing
		If Len(Datum) > 0 Then
			Dim Minute As Integer
			Dim Stunde As Integer

			Dim Position = InStr(Uhrzeit, clsCommon.Sep_Time)
			If Position > 0 Then
				Stunde = IntVal(Left(Uhrzeit, Position - 1))
				Minute = IntVal(Mid(Uhrzeit, Position + 1))
			End If
			Dim Stunden = New TimeSpan(Stunde, Minute, 0)
			CDatum = Date.Parse(Datum).Add(Stunden)
		End If
		Return CDatum
	End Function

	''' <summary>
	''' Prefers the black-and-white logo when that option is on and the file exists, and otherwise
	''' falls back to the colour file. Each access loads the file again. A missing file or a load
	''' error yields Nothing.
	''' </summary>
	Public ReadOnly Property WorkshopLogo As Image
		Get
			Dim Datei As String = String.Empty
			Dim Logo As Image = Nothing
			If Options.Allgemein.LogoSW Then
				Datei = MakePath(WSStart.App.Path, "Copy24sw.bmp")
				If Not clsRtm.Exist(Datei) Then
					Datei = Nothing
				End If
			End If
			If Len(Datei) = 0 Then
				Datei = MakePath(WSStart.App.Path, "Copy24.bmp")
			End If
			If clsRtm.Exist(Datei) Then
				On Error Resume Next
				Logo = Image.FromFile(Datei)
				On Error GoTo 0
			End If
			Return Logo
		End Get
	End Property

	Public Sub CopyRightDruck(Drucker As Druck, Quer As Boolean, Optional Zeile24 As Double = 0, Optional Zusatztext As String = Nothing, Optional Drucksenkrecht As Boolean = False, Optional Spalte As Double = 13)
		Dim Breite As Double, Hoehe As Double
		If Drucker IsNot Nothing Then
			If Zeile24 <= 0 Then
				If Quer Then
					Zeile24 = 196
				Else
					Zeile24 = 278
				End If
			End If
			Dim Logo As Image = WorkshopLogo
			' The logo is scaled to a width of 8 while keeping its aspect ratio; a 48×24 image
			' gives a height of 4. Without a logo, Breite stays 0, so the logo is skipped and the
			' text starts at Spalte + 1.
			If Logo IsNot Nothing AndAlso Logo.Width > 0 Then
				Breite = 8
				Hoehe = Breite * Logo.Height / Logo.Width
			End If
			' The state name is always appended after " - ", even when no extra text was passed.
			Zusatztext = Zusatztext & " - " & LandName(Schalter.Bundesland, False)
			' In vertical mode the logo and the text are drawn rotated by 90. Drawing errors from
			' the logo are ignored, so the text is still printed.
			If Drucksenkrecht Then
				If Breite > 0 Then
					Try
						Drucker.PlayGrafik(Logo, Zeile24 + Breite, Spalte - Hoehe, Hoehe, Breite, 300, 90)
					Catch ex As Exception
					End Try
				End If
				Drucker.mm(Zeile24, Spalte, clsCommon.Copyright & Zusatztext, 6, Druck.eWSDruckKonstantenVB6.wsNormal, 90)
				Drucker.mm(Zeile24, Spalte, "   ", 10, Druck.eWSDruckKonstantenVB6.wsNormal, 0)
			Else
				If Breite > 0 Then
					Try
						Drucker.PlayGrafik(Logo, Zeile24 - Hoehe, Spalte, Hoehe, Breite, 300, 0)
					Catch ex As Exception
					End Try
				End If
				Drucker.mm(Zeile24, Spalte + 1 + Breite, clsCommon.Copyright & Zusatztext, 7, Druck.eWSDruckKonstantenVB6.wsKursiv, 0)
			End If
		End If
	End Sub

	Public ReadOnly Property AbrDatenBayern(Jahr As String) As DatenTab
		Get
			' Reduces the year to two digits: "5" becomes Right("105", 2) = "05", an empty value
			' gives "00", and "1998" gives "98". The year is inserted into the file name template
			' before the path is built.
			If Len(Jahr) < 2 Then
				Jahr = Right(CStr(100 + Val(Jahr)), 2)
			ElseIf Len(Jahr) > 2 Then
				Jahr = Right(Jahr, 2)
			End If
			Dim Datei As String = DATEIABRDATENBAYERN
			clsRtm.InsertMsg(Datei, 1, Jahr)
			Datei = MakePath(App_DataDir, Datei)
			' Only one year's table is kept. A request that leads to a different file name
			' (compared case-insensitively) drops the cached table and opens the new file.
			If mAbrDatenBayern IsNot Nothing Then
				If UCase(mAbrDatenBayern.Datei) <> UCase(Datei) Then mAbrDatenBayern = Nothing
			End If
			If mAbrDatenBayern Is Nothing Then mAbrDatenBayern = New DatenTab(Datei, 9, "DDDDDDLSS", False)
			Return mAbrDatenBayern
		End Get
	End Property

	Public ReadOnly Property KalenderColors As DatenTab
		Get
			If mKalenderColors Is Nothing Then
				mKalenderColors = New DatenTab(MakePath(App_DataDir, "Kalender.dat"), 7, "SSSSSLS", False)
			End If
			Return mKalenderColors
		End Get
	End Property

	Public ReadOnly Property Ueberweisungen As DatenTab
		Get
			If mUeberweisungen Is Nothing Then
				mUeberweisungen = New DatenTab(MakePath(App_DataDir, "Ueberwei.dat"), 12, "SSSSSSSSSSDS", True)
			End If
			Return mUeberweisungen
		End Get
	End Property

	Public ReadOnly Property PersZUSpeicher As DatenVarTab
		Get
			If mPersZUSpeicher Is Nothing Then
				mPersZUSpeicher = New DatenVarTab
				mPersZUSpeicher.Init(MakePath(App_DataDir, SPL_PERSAUTO), True)
			End If
			Return mPersZUSpeicher
		End Get
	End Property
	Public ReadOnly Property PostZUSpeicher As DatenVarTab
		Get
			If mPostZUSpeicher Is Nothing Then
				mPostZUSpeicher = New DatenVarTab
				mPostZUSpeicher.Init(MakePath(App_DataDir, SPL_POSTAUTO), True)
				' Sets a default item count of 9 on the postal store, right after its first
				' initialization.
				mPostZUSpeicher.DefaultItemCount = 9
			End If
			Return mPostZUSpeicher
		End Get
	End Property
	Public ReadOnly Property ZU840Speicher As DatenVarTab
		Get
			If mZU840erSpeicher Is Nothing Then
				mZU840erSpeicher = New DatenVarTab
				mZU840erSpeicher.Init(MakePath(App_DataDir, "840Auto.dat"), True)
			End If
			Return mZU840erSpeicher
		End Get
	End Property

	Public ReadOnly Property ADSpeicher As DatenVarTab
		Get
			If mADSpeicher Is Nothing Then
				mADSpeicher = New DatenVarTab
				' The field-service store lives in the GKAD subfolder of ADDir rather than in the
				' data directory.
				mADSpeicher.Init(MakePath(ADDir, "GKAD", SPL_AD), False)
			End If
			Return mADSpeicher
		End Get
	End Property

	Public ReadOnly Property Lastschriften As DatenTab
		Get
			If mLastschriften Is Nothing Then
				mLastschriften = New DatenTab(MakePath(App_DataDir, "Lastschriften.dat"), 22, "LSSSSSSSSSDDDDDDDSSSS", True)
			End If
			Return mLastschriften
		End Get
	End Property

	Public ReadOnly Property OffenePosten() As clsOP
		Get
			If mOffene Is Nothing Then
				mOffene = New clsOP()
			End If
			Return mOffene
		End Get
	End Property

	Public ReadOnly Property ListeMRA() As clsMRAListe
		Get
			If mListeMRA Is Nothing Then
				mListeMRA = New clsMRAListe()
			End If
			Return mListeMRA
		End Get
	End Property

	''' <summary>
	''' Builds the recipient display text from the message settings. Any display type not listed
	''' yields an empty string. Trim removes the trailing space left when Name2 is empty.
	''' </summary>
	Public Function MacheRecipDisplayName(SendTo As String, Name1 As String, Name2 As String) As String
		Dim Anzeige As String = String.Empty
		With Options.EinstellungenNachrichten
			Select Case .RecipDisplayType
				Case eRecipDisplayType.disNone
					Anzeige = SendTo
				Case eRecipDisplayType.disName1
					Anzeige = Name1
				Case eRecipDisplayType.disName1_2
					Anzeige = Name1 & " " & Name2
			End Select
		End With
		Return Trim(Anzeige)
	End Function

	''' <summary>
	''' The setting key depends on whether a certificate is used instead of a stick. An empty
	''' setting falls back to the URL_ELSTER constant.
	''' </summary>
	Public ReadOnly Property UrlElster As String
		Get
			Dim Schluessel As String
			If Options.Sachaufklaerung.ZertifikatStattStick Then
				Schluessel = "ElsterZertifikat"
			Else
				Schluessel = "ElsterStick"
			End If
			Dim Url As String
			Url = WSStart.WSSetting("URL", Schluessel)
			If Len(Url) = 0 Then Url = URL_ELSTER
			Return Url
		End Get
	End Property

	Public ReadOnly Property Anreden As clsAnreden
		Get
			If mAnreden Is Nothing Then
				mAnreden = New clsAnreden
			End If
			Return mAnreden
		End Get
	End Property

	Public ReadOnly Property DrNummerLength As Integer
		Get
			Return 5
		End Get
	End Property

	Public ReadOnly Property Amtsbezeichnung As String
		Get
			Dim Bezeichnung As String
			If Schalter.GVDruck Then
				Bezeichnung = Anwender.Dienstbezeichnung & " in " & Anwender.PLZOrt
			Else
				Bezeichnung = Anwender.Dienstbezeichnung & " beim AG " & Anwender.Gericht
			End If
			Return Bezeichnung
		End Get
	End Property

	''' <summary>
	''' Remembers the court prefix of a file number per court in GerichtsAZ. A court name starting
	''' with a digit loses everything up to its first space, and the name is stored in upper case.
	''' </summary>
	Public Sub MerkVollstreckungsAZ(Gericht As String, AZ As String)
		Dim Position As Integer, Gefunden As Integer
		Dim Werte(1) As String
		If IsNumeric(Left(Gericht, 1)) Then
			Position = InStr(Gericht, " ")
			If Position > 0 Then Gericht = LTrim(Mid(Gericht, Position + 1))
		End If
		If Len(Gericht) > 0 Then
			Gericht = UCase(Gericht)
			' For example, "12 M 345/20" is cut at the slash to "12 M 345" and then at the last
			' space to "12 M". Without a space, "12M345" is kept up to the first "M", giving
			' "12M". With neither a space nor an M, nothing is stored.
			Position = InStr(AZ, "/")
			If Position > 0 Then AZ = RTrim(Left(AZ, Position - 1))
			Position = InStrRev(AZ, " ")
			If Position > 0 Then
				AZ = RTrim(Left(AZ, Position - 1))
			Else
				Position = InStr(AZ, "M")
				If Position > 0 Then
					AZ = Left(AZ, Position)
				Else
					AZ = Nothing
				End If
			End If
			If Len(AZ) > 0 Then
				Gefunden = 0
				With GerichtsAZ
					' Looks for the exact court/prefix pair, so an existing pair is kept rather
					' than added twice. A new pair is added with Add(..., True).
					For Position = 1 To .Count
						If .Item(Position, 1) = Gericht Then
							If .Item(Position, 2) = AZ Then
								Gefunden = Position
								Exit For
							End If
						End If
					Next
					If Gefunden > 0 Then
						.Item(Gefunden, 2) = AZ
					Else
						Werte(0) = Gericht
						Werte(1) = AZ
						.Add(Werte, True)
					End If
				End With
			End If
		End If
	End Sub

	Public ReadOnly Property LoeschListe As DatenTab
		Get
			If mLoeschListe Is Nothing Then
				mLoeschListe = New DatenTab(MakePath(App_DataDir, "LoeschListe.dat"), 2, "SS", False)
			End If
			Return mLoeschListe
		End Get
	End Property

	Public ReadOnly Property GerichtsAZ As DatenTab
		Get
			If mGerichtsAZ Is Nothing Then
				mGerichtsAZ = New DatenTab(MakePath(App_DataDir, "GerichtsAZ.dat"), 2, "SS", False)
			End If
			Return mGerichtsAZ
		End Get
	End Property

	Public ReadOnly Property KB1 As clsKB1
		Get
			If mKB1 Is Nothing Then
				mKB1 = New clsKB1
			End If
			Return mKB1
		End Get
	End Property

	Public ReadOnly Property KB2 As clsKB2
		Get
			If mKB2 Is Nothing Then
				mKB2 = New clsKB2
			End If
			Return mKB2
		End Get
	End Property

	Public ReadOnly Property Ford367DB As clsWSDB
		Get
			Return FordGemeinsam.FordDB
		End Get
	End Property

	Public ReadOnly Property Register() As clsRegister
		Get
			If mRegister Is Nothing Then
				mRegister = New clsRegister
			End If
			Return mRegister
		End Get
	End Property
	''' <summary>
	''' Builds a fresh register on every access, with no caching. Returns Nothing when Init rejects
	''' the type/year combination.
	''' </summary>
	Public ReadOnly Property DR(ByVal RegTyp As eSperren, ByVal Jahr As Integer) As clsRegister
		Get
			Dim result = New clsRegister
			If Not result.Init(RegTyp, Jahr) Then
				result = Nothing
			End If
			Return result
		End Get
	End Property

	''' <summary>
	''' Field definitions come either from the control file in DBDir or from Control's fields
	''' 1..Felder, with colons removed from captions and contents cleared. Index 0 of Daten stays
	''' unused. Maskendatei is only passed on as a flag telling whether it is non-empty.
	''' </summary>
	Public Function InitDialogFromControl(DieseForm As IOM, Titel As String, DBDir As String, Optional Control As clsControl = Nothing, Optional [ReadOnly] As Boolean = False, Optional Maskendatei As String = Nothing, Optional NoPrintButtons As Boolean = False) As Boolean
		Dim Daten() As WSIO = Nothing
		Dim i As Integer
		clsRtm.Nachricht("Ich initialisiere den Dialog """ & Titel & """...")
		Application.DoEvents()
		If Control Is Nothing Then
			Using Ctl As New clsCTL
				Ctl.ReadCtl(MakePath(App_DataDir, DBDir), Daten, True)
			End Using
		Else
			With Control
				ReDim Daten(.Felder)
				For i = 1 To .Felder
					Daten(i) = .Feld(i)
					Daten(i).Caption = Replace(Daten(i).Caption, ":", Nothing)
					Daten(i).Inhalt = Nothing
				Next
			End With
		End If
		Return InitDialogRest(DieseForm, Titel, Daten, [ReadOnly], NoPrintButtons, Len(Maskendatei) > 0)
	End Function

	''' <summary>
	''' The status message set by InitDialogFromControl is cleared here whether or not the dialog
	''' was created. Print and preview buttons (IDs 2 and 3) and the caption are added only after
	''' Create succeeds.
	''' </summary>
	Public Function InitDialogRest(DieseForm As IOM, Titel As String, ByRef DatenFeld() As WSIO, Optional [ReadOnly] As Boolean = False, Optional NoPrintButtons As Boolean = False, Optional Maske As Boolean = False) As Boolean
		Application.DoEvents()
		Dim Erfolg As Boolean
		With DieseForm
			If .Create(DatenFeld, [ReadOnly]) Then
				If Not NoPrintButtons Then
					.AddButton(2, clsRtm.StandardText(StringIDs.Print), "Ausdrucken der Daten")
					.AddButton(3, clsRtm.StandardText(StringIDs.Preview), "Bildschirmansicht")
				End If
				Application.DoEvents()
				.Caption = Titel
				Erfolg = True
			End If
		End With
		clsRtm.ClearMsg()
		Return Erfolg
	End Function

	Public ReadOnly Property StapelNamen As DatenSeq
		Get
			Dim Datei As String
			Dim Inhalt As String = Nothing
			' If the file is missing, its content is taken from the Setup row for 'Stapel.dat' in
			' the program database and written out first. When no such row exists, the sequence is
			' opened on the still-missing file.
			If mStapelNamen Is Nothing Then
				Datei = MakePath(App_DataDir, DATEISTAPELNAMEN)
				If Not clsRtm.Exist(Datei) Then
					Dim Reader As WSDatareader
					Dim Writer As IO.StreamWriter
					Reader = WSAllgemeinCode.OpenWorkshopMDB("SELECT * FROM Setup WHERE Dateiname = 'Stapel.dat'", , , , False)
					If Reader IsNot Nothing Then
						Inhalt = Reader.Item("Inhalt").ToString()
						Reader = Nothing
					End If
					If Len(Inhalt) > 0 Then
						Writer = clsRtm.OpenWrite(Datei)
						If Writer IsNot Nothing Then
							clsRtm.WS_Print(Writer, Inhalt)
							clsRtm.WS_Close(Writer)
						End If
					End If
				End If
				mStapelNamen = New DatenSeq(Datei, 100)
			End If
			Return mStapelNamen
		End Get
	End Property

	''' <summary>
	''' Converts every argument with CStr. A call without arguments has an upper bound of -1 and
	''' returns Nothing instead of an empty array.
	''' </summary>
	Public Function MakeArrayStr(ParamArray Werte() As Object) As String()
		If Not UBound(Werte) < 0 Then
			Dim i As Integer
			Dim Ergebnis(UBound(Werte)) As String
			For i = 0 To UBound(Werte)
				Ergebnis(i) = CStr(Werte(i))
			Next
			Return Ergebnis
		Else
			Return Nothing
		End If
	End Function

	Private Sub CreateNames()
		Dim Reader As WSDatareader = Nothing
		Dim Anzahl As Integer
		Dim Bindestrich As Boolean
		Dim Vorname As String
		' The loop reads the current row before calling Read, so it expects the reader to be
		' positioned on the first row already.
		Reader = WSAllgemeinCode.OpenWorkshopMDB("SELECT * FROM Vornamen ORDER BY Vorname", , , , True, Anzahl)
		If Reader IsNot Nothing Then
			With Reader
				Anzahl = 0
				Do
					Vorname = .Item("Vorname").ToString()
					' Each name is stored as NUL + name + NUL followed by a marker: ChrW(2) when
					' the source ended with a hyphen, ChrW(1) otherwise. The last character of
					' each name is dropped. With no reader, the list is a single NUL.
					Bindestrich = Right(Vorname, 1) = "-"
					Vorname = Left(Vorname, Len(Vorname) - 1)
					mVornamen = mVornamen & vbNullChar & Vorname & vbNullChar
					If Bindestrich Then
						mVornamen &= ChrW(2)
					Else
						mVornamen &= ChrW(1)
					End If
					Anzahl += 1
				Loop While Reader.Read()
			End With
		Else
			mVornamen = vbNullChar
		End If
		Reader = Nothing
	End Sub

	Public ReadOnly Property Kostenverzeichnis As clsKostVerz
		Get
			If mKostenverzeichnis Is Nothing Then
				mKostenverzeichnis = New clsKostVerz
			End If
			Return mKostenverzeichnis
		End Get
	End Property

End Module 'Allgemein
