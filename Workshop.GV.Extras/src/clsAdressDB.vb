' Maintains the address database and the dialogs around it. It shows the database in a grid with
' commands for editing, new entries, index cards, reorganisation, clean-up and documents, and
' opens single records in a standard mask (ShowMask) or an extended mask (ShowExtendedDialog). It
' also copies the parties of a case file into the database, either updating an existing record or
' inserting a new one (PruefAdressen, PruefAdresse, Adressespeichern,
' AddDrittschuldnerToSchldnRecord). Go passes the parameters stored by the constructor to
' GoIntern, which takes the current address from the active form and then opens the grid or jumps
' straight to the matching record. The clean-up wizard keeps its settings in the user registry and
' marks records as deleted through the mIndex loop events; DisposeWS releases every shared form
' and data reference.
Imports System.ComponentModel
Imports Scripting

Imports Workshop.GVDaten
Imports Workshop.GVDaten.Adressen
Imports Workshop.GVDaten.DBs
Imports Workshop.WSRtmNet

Public Class clsAdressDB
Inherits WSClass
Implements iSortHelper

#Region "Deklarationen"

	Private Const FRMRELEASE As String = "1.00"
	Private Const FRMDATE As String = "20.03.2018"
	Private Const FRMERSTELLTVON As String = "Erika Beispiel"

	Private Const FRMCAPTION As String = "Aufräumen der Adress-Datenbank"
	''' <summary>
	''' Column headers for the register list in ReadFurtherInfo, separated by "|"; InsertMsg
	''' replaces the %1 placeholder with "Rubrum" for third debtors or "Gläubiger" otherwise before
	''' the list is created.
	''' </summary>
	Private Const FORMATSTRING As String = "DR-Nr.|Eingang|Art Auftrag|%1|>Saldo"
	Private Const MAXZEILE As Double = 265#
	Private Const LINKERRAND As Double = 20#
	Private Const SP1 As Double = 20#
	Private Const SP2 As Double = 38#
	Private Const SP3 As Double = 60#
	Private Const SP4 As Double = 80#
	Private Const SP5 As Double = 195#
	Private Const HELPID_KARTEIKARTEN As Integer = 7300

	''' <summary>
	''' Registry path under HKEY_CURRENT_USER. It holds the chosen mask and focus field for each
	''' address type and the clean-up settings AbJahr, SuchTyp and SofortReorg.
	''' </summary>
	Private ReadOnly REGKEYADR As String = PROG_ID & "\Adressen"
Private ReadOnly REGKEY As String = PROG_ID & "\ErwSchuldnerInfo"

#Region "Assi-Deklarationen"

	Private Enum eAssiPages
		apgEinstellungen = 1
		apgZusammenfassung = 2
	End Enum

	''' <summary>
	''' Element indices on the wizard's settings page. The five address-type checkboxes are numbered
	''' 3 to 7 in a row, so loops can run from ctrlGlaeubiger to ctrlDrittschuldner, and x - 2 turns
	''' an index into the address-type digit 1 to 5.
	''' </summary>
	Private Enum aAssiControls
		ctrlInfo = 1
		ctrlAbJahr = 2
		ctrlGlaeubiger = 3
		ctrlGlaeubigerVertr = 4
		ctrlSchuldner = 5
		ctrlSchuldnerVertr = 6
		ctrlDrittschuldner = 7
		ctrlSofortReorg = 8
	End Enum

#End Region

#Region "eGridButtons"

	Private Enum eGridButtons
		gbtnSuchen = -1
		gbtnSchliessen = 0
		gbtnVorschau = 1
		gbtnDrucken = 2
		gbtnRegister = 101
		gbtnVorjahr = 102
	End Enum

#End Region

#Region "eStammGridButtons"
	''' <summary>
	''' Command ids handled by frmStammGrid_CommandClick; ShowMask also receives them as its Index
	''' to choose caption and buttons. The Mnu ids come from the menu entry added in GUIExtras and
	''' share their handling with sgReorg and sgProperties.
	''' </summary>
	Private Enum eStammGridButtons
		sgAbbruch = 1
		sgBearbeiten = 0
		sgNeu = 2
		sgAufKleber = 3
		sgKarteiKarte = 4
		sgReorg = 5
		sgAufraeumen = 6
		sgProperties = 7
		sgEVInso = 8
		sgDokumentenverwaltung = 9

		sgMnuReorg = 105
		sgMnuProperties = 110
	End Enum
#End Region

#Region "eButtons"
	Private Enum eButtons
		btnOK = 0
		btnAbbrechen = 1
		btnDrucken = 2
		btnVorschau = 3
		btnAdressDB = 101
		btnDokuVerwaltung = 102
		btnErweitert = 103
		btnAdressValid = 104
		btnConfig = 201
		btnMaske = 202
	End Enum
#End Region

	''' <summary>
	''' Grid window of the database. While it is not Nothing the view counts as open, and
	''' AdressdatenbankAnzeigen only gives it focus.
	''' </summary>
	Private WithEvents frmStammGrid As frmDatengrid
	''' <summary>
	''' Standard edit mask, created by ShowMask on first use and reused until the grid is closed
	''' with sgAbbruch.
	''' </summary>
	Private WithEvents frmStammAdressen As IOM
	''' <summary>
	''' Extended edit mask, kept between calls of ShowExtendedDialog and only recreated when a mask
	''' with another name is needed.
	''' </summary>
	Private WithEvents frmExtended As IOM
	Private WithEvents frmList As frmList
	Private WithEvents Assi As frmWSAssistent
	Private WithEvents mIndex As clsWSIndex

#End Region

Public Event Ready(ByVal R As clsWSRecord, ByVal Typ As Enums.eAdresse)

#Region "Private Deklarationen"

	''' <summary>
	''' Address database used for lookups, inserts and edits. It is set in New and again in GoIntern
	''' and cleared by DisposeWS; PruefAdresse and Adressespeichern skip their work while it is
	''' Nothing.
	''' </summary>
	Private EditDB As clsWSDB
	Private WithEvents mShowAnyRecord As clsShowAnyRecord

	Private mMaske As clsControl

	Private mOwner As Object
	Private mOwnerForm As WSForm
	Private InAdressFeld As Boolean
	Private SuchString As String

	''' <summary>
	''' True while a debtor address is being handled; ShowMask adds the "Erweitert" button only in
	''' this state.
	''' </summary>
	Private mNurSchuldner As Boolean
	''' <summary>
	''' Set in GoIntern when a third debtor was picked; it switches the register search range and
	''' the column heading in ReadFurtherInfo and ReadPreviousYear.
	''' </summary>
	Private mDritt As Boolean

	Private mAdr As Workshop.WSRtmNet.Adresse
	Private mAkte As DRAkte
	''' <summary>
	''' Four-digit year searched by the next ReadPreviousYear call; it starts at the previous year
	''' and drops by one after each search.
	''' </summary>
	Private mJahr As String
	Private mLoading As Boolean
	''' <summary>
	''' Clean-up criteria. mSuchTyp is a string of address-type digits, so "13" selects creditors
	''' and debtors; mAbJahr is the latest year whose addresses are marked.
	''' </summary>
	Private mAbJahr As Integer
	Private mSuchTyp As String
	Private mSofortReorg As Boolean
	''' <summary>
	''' Number of records marked in the current clean-up run; reset by mIndex_ActionStart and
	''' counted up in mIndex_Action.
	''' </summary>
	Private mCount As Integer
	''' <summary>
	''' Name of the mask field that gets focus in the extended dialog. MaskenName loads it from the
	''' registry as a side effect and ChooseFocusfield stores a new choice.
	''' </summary>
	Private mFocusField As String
	Private mTyp As Enums.eAdresse
	''' <summary>
	''' State list for the birth-state field. It is loaded once and sorted through this class's
	''' Compare and Swap.
	''' </summary>
	Private mStaaten() As String
	Private mRechtsform() As String
	Private mVoreinstellungStaat As String
	''' <summary>
	''' Cached field number of "GeoL" used by CheckGeo; longitude goes into this field and latitude
	''' into the next one. Zero means not looked up yet.
	''' </summary>
	Private mFeld As Integer
	Private mMapAdress As clsMapAdress

	Private mNeueMaske As Boolean

	Public MultiUse As Boolean

	''' <summary>
	''' Holds the constructor arguments until Go runs, because Go only receives GoParams.
	''' </summary>
	Private Class StartParams
		Public Edit As Boolean
		Public AktuelleAdresse As Adresse
		Public DBIndex As Integer
		Public NurSchuldner As Boolean
		Public MitDrittSch As Boolean

		Public Sub New()
			Edit = False
			AktuelleAdresse = Nothing
			DBIndex = 0
			NurSchuldner = False
			MitDrittSch = True
		End Sub
	End Class

	Private ReadOnly mStartParams As StartParams = New StartParams
#End Region

#Region "Konstruktoren"

	Public Sub New()
		EditDB = DBs.Adressen
	End Sub

	''' <summary>
	''' Chains to the parameterless constructor so EditDB is set first, then keeps the arguments for
	''' GoIntern.
	''' </summary>
	Public Sub New(Optional ByVal Edit As Boolean = False, Optional ByRef AktuelleAdresse As Adresse = Nothing,
								 Optional ByVal DBIndex As Integer = 0, Optional ByVal NurSchuldner As Boolean = False,
								 Optional ByVal MitDrittSch As Boolean = True)
		Me.New()

		With mStartParams
			.Edit = Edit
			.AktuelleAdresse = AktuelleAdresse
			.DBIndex = DBIndex
			.NurSchuldner = NurSchuldner
			.MitDrittSch = MitDrittSch
		End With
	End Sub
#End Region

	''' <summary>
	''' Answers object requests from the child forms. ObjType is compared case-insensitively ("AKTE"
	''' or "ADRESSE"), and Caller decides where the data is read from; Nothing is returned whenever
	''' no branch produces a value.
	''' </summary>
	Default Public ReadOnly Property [Object](ByVal ObjType As String, ByVal Caller As Object) As Object
		Get
			Dim Suchstring As String = String.Empty
			Dim x As eSperren
			Dim Akte As DRAkte
			Dim Adresse As Adresse
			Dim frmIOM As IOM
			Dim ZSatz As clsWSRecord

			Select Case UCase(ObjType)
				Case "AKTE"
					If Caller Is frmList Then
						' Column 1 of the list holds the displayed file number. The register type
						' comes from Tally on "I", and the number from the last seven characters
						' normalised by MachDRNr6st.
						Suchstring = frmList.CellText(frmList.Row(), 1)
						If Len(Suchstring) > 0 Then
							x = CType(Tally(Suchstring, "I"), Enums.eSperren)
							Return Register.Akte(x, MachDRNr6st(Right(Suchstring, 7)), True)
						End If
					ElseIf Caller Is frmStammAdressen Then
						' From the standard mask, the grid or the extended mask, the record's last
						' file number is opened in register DR2; an empty field returns Nothing.
						If Not frmStammAdressen Is Nothing Then
							If Not frmStammAdressen.Record Is Nothing Then Suchstring = frmStammAdressen.Record.Fields(DBs.fAdrLetzteAkte)
						End If
						If Len(Suchstring) > 0 Then
							Return Register.Akte(eSperren.DR2, Suchstring, False)
						End If
					ElseIf Caller Is frmStammGrid Then
						ZSatz = frmStammGrid.Record
						If Not ZSatz Is Nothing Then
							Suchstring = ZSatz.Fields(DBs.fAdrLetzteAkte)
							If Len(Suchstring) > 0 Then
								Return Register.Akte(eSperren.DR2, Suchstring, False)
							End If
							ZSatz = Nothing
						End If
					ElseIf Caller Is frmExtended Then
						ZSatz = frmExtended.Record
						If Not ZSatz Is Nothing Then
							Suchstring = ZSatz.Fields(DBs.fAdrLetzteAkte)
							If Len(Suchstring) > 0 Then
								Return Register.Akte(eSperren.DR2, Suchstring, False)
							End If
							ZSatz = Nothing
						End If
					End If
				Case "ADRESSE"
					If Caller Is frmStammGrid Then
						' AktSatzNr > 0 means the database is positioned on a record. Only name,
						' street, place and bank data are copied, with the account number put into
						' IBAN and the bank code into BIC.
						If Not EditDB Is Nothing Then
							If EditDB.AktSatzNr > 0 Then
								Adresse = New Adresse
								With EditDB.Record(0)
									Adresse.Name1 = .Fields(DBs.fAdrName1)
									Adresse.Name2 = .Fields(DBs.fAdrName2)
									Adresse.Strasse = .Fields(DBs.fAdrStrasse)
									Adresse.PLZOrt = .Fields(DBs.fAdrPLZOrt)
									Adresse.IBAN = .Fields(DBs.fAdrKonto)
									Adresse.Bank = .Fields(DBs.fAdrBank)
									Adresse.BIC = .Fields(DBs.fAdrBLZ)
								End With
								Return Adresse
							End If
						End If
					ElseIf Caller Is frmList Then
						Suchstring = frmList.CellText(frmList.Row(), 1)
						x = CType(Tally(Suchstring, "I"), Enums.eSperren)
						Akte = Register.Akte(x, MachDRNr6st(Right(Suchstring, 7)), True)
						If Not Akte Is Nothing Then
							Return Akte.Glaeubiger
						End If
					ElseIf TypeOf Caller Is IOM Then
						frmIOM = CType(Caller, IOM)
						Adresse = New Adresse
						With frmIOM
							Adresse.Name1 = .Text(.Maske.FeldNummer("Name1"))
							Adresse.Name2 = .Text(.Maske.FeldNummer("Name2"))
							Adresse.Strasse = .Text(.Maske.FeldNummer("Strasse"))
							Adresse.PLZOrt = .Text(.Maske.FeldNummer("PLZOrt"))
							Adresse.IBAN = .Text(.Maske.FeldNummer("IBAN"))
							Adresse.Bank = .Text(.Maske.FeldNummer("Bank"))
							Adresse.BIC = .Text(.Maske.FeldNummer("BIC"))
						End With
						Return Adresse
					End If
			End Select

			Return Nothing
		End Get
	End Property

	Public WriteOnly Property Suchbegriff As Object Implements iSortHelper.Suchbegriff
		Set(ByVal value As Object)
		End Set
	End Property

	''' <summary>
	''' Closes by sending the Abbruch command through the normal handler, so the same clean-up of
	''' forms and flags runs.
	''' </summary>
	Public Sub Schliessen()
		frmStammGrid_CommandClick(Nothing, New WSCommandClickEventArgs(eStammGridButtons.sgAbbruch))
	End Sub

	''' <summary>
	''' Prepares the record (travel zone, communication default, legacy fields, debtor defaults and
	''' name parts) and shows it in the extended mask. The mask is only shown when the database has
	''' more than one mask; the function returns True on every path.
	''' </summary>
	Public Function ShowExtendedDialog(ByVal Record As clsWSRecord, ByRef OwnerForm As WSForm, ByVal Typ As Enums.eAdresse,
																			Optional ByVal FormCaption As String = Nothing) As Boolean
		Dim Maske As clsControl = Nothing
		Dim S As String = String.Empty
		Dim Name1 As String = String.Empty
		Dim Name2 As String = String.Empty
		Dim GebDat As String = String.Empty
		Dim Vorsatz As String = String.Empty
		Dim Titel As String = String.Empty
		Dim Geschl As Enums.eGeschlecht
		Dim IstSchuldner As Boolean
		Dim AnredeA As String = String.Empty
		Dim AnredeB As String = String.Empty

		mVoreinstellungStaat = UCase(Trim(Allgemein.Options.Sachaufklaerung.StandardGeburtsstaat))
		IstSchuldner = (Typ = Enums.eAdresse.Schldner)
		If Not Record Is Nothing Then
			mTyp = Typ
			mLoading = True

			With Record
				' A zone of 0 means not set yet, so it is computed from the place field; debtor
				' status is passed to the zone calculation.
				If IntVal(.Fields(DBs.fAdrWegegeldZone)) = 0 Then
					With New clsWegeGeld
						Record.Fields(DBs.fAdrWegegeldZone) = CStr(.Zone(IstSchuldner, Record.Fields(DBs.fAdrPLZOrt), Record))
					End With
				End If
				' An empty or zero preferred communication becomes "1".
				If IntVal(.Fields(DBs.fAdrBevorzKommunikation)) = 0 Then .Fields(DBs.fAdrBevorzKommunikation) = "1"

				' Legacy phone and note fields are moved first so the checks below see the
				' converted record.
				KonvertRecord(Record)

				' Debtor defaults apply when the stored type is debtor or the caller asks for the
				' debtor type.
				If IntVal(.Fields(DBs.fAdrTyp)) = Enums.eAdresse.Schldner OrElse Typ = Enums.eAdresse.Schldner Then
					If Len(mVoreinstellungStaat) > 0 AndAlso Len(.Fields(DBs.fAdrGeburtsStaat)) = 0 Then
						.Fields(DBs.fAdrGeburtsStaat) = mVoreinstellungStaat
					End If

					' Anrede  -  aber nur füllen, wenn noch NICHTS vorhanden ist, da
					' ggf. nicht einzugebene Felder ins MiniGrid übertragen werden können
					' und dafür nicht alle Elemente belegt sein dürfen
					' So wird jedes einzelne, fehlende Element ergänzt
					If Len(.Fields(DBs.fAdrAnredeAdresse)) = 0 Then
						FindeAnrede(.Fields(DBs.fAdrName1), .Fields(DBs.fAdrName2), AnredeA, AnredeB)
						If AnredeA <> .Fields(DBs.fAdrAnredeAdresse) Then .Fields(DBs.fAdrAnredeAdresse) = AnredeA
						If AnredeB <> .Fields(DBs.fAdrAnredeBrief) Then .Fields(DBs.fAdrAnredeBrief) = AnredeB
					End If

					' Name parts are derived only while the first-name field is empty. "Name1,
					' Name2" is split by FindeVornamen, and the result is used only when the first
					' name is non-empty and differs from the input; a numeric birth value becomes
					' the birth date, any other value the birth name.
					If Len(.Fields(DBs.fAdrVorname)) = 0 Then
						S = .Fields(DBs.fAdrName1)
						If Len(.Fields(DBs.fAdrName2)) > 0 Then S &= ", " & .Fields(DBs.fAdrName2)
						FindeVornamen(S, Name1, Name2, GebDat, Titel, Vorsatz, Geschl, False)

						If Name1 <> S AndAlso Len(Name1) > 0 Then
							.Fields(DBs.fAdrVorname) = Name1
							.Fields(DBs.fAdrNachname) = Name2
							If Len(GebDat) > 0 Then
								If IsNumeric(GebDat) Then
									.Fields(DBs.fAdrGebDatum) = GebDat
									If IsNumeric(.Fields(DBs.fAdrGeburtsname)) Then .Fields(DBs.fAdrGeburtsname) = Nothing
								Else
									.Fields(DBs.fAdrGeburtsname) = GebDat
									If Not IsNumeric(.Fields(DBs.fAdrGebDatum)) Then .Fields(DBs.fAdrGebDatum) = Nothing
								End If
							End If
							.Fields(DBs.fAdrTitel) = Titel
							.Fields(DBs.fAdrNamensVorsatz) = Vorsatz
							.Fields(DBs.fAdrGeschlecht) = CStr(Geschl)
						End If
					End If
				End If

			End With

			' With one mask or none, only the record preparation above takes effect.
			If DBs.Adressen.Masken.Count > 1 Then
				ChangeMouse()

				' MaskenName also reloads mFocusField for this type from the registry.
				S = MaskenName(Typ)

				' Reuses the open dialog's mask when it already has the wanted name.
				If Not frmExtended Is Nothing Then If S = frmExtended.Maske.Name Then Maske = frmExtended.Maske

				If Maske Is Nothing Then Maske = DBs.Adressen.Masken.Maske(S)

				' If the configured mask is missing, "Extended" is tried; the type-specific focus
				' field is read only when the configured mask was found and no focus field is
				' known.
				If Maske Is Nothing Then
					Maske = DBs.Adressen.Masken.Maske("Extended")
				ElseIf Len(mFocusField) = 0 Then
					If Typ = Enums.eAdresse.Schldner Then
						mFocusField = RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEYADR, "FocusFieldExt")
					Else
						mFocusField = RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEYADR, "FocusFieldSonstige")
					End If
				End If

				' If not even "Extended" exists, the user picks a mask, which is saved for the
				' next opening; the dialog is not shown this time because Maske stays Nothing.
				If Maske Is Nothing Then
					WSMsgBox("Die konfigurierte Maske """ & MaskenName(Typ) & """ wurde nicht gefunden." & vbCr &
					         "Bitte wählen Sie eine andere Maske aus.", "Maske wählen")
					mNeueMaske = ChooseMaske(Typ)
				End If

				' ChooseFocusfield works only once frmExtended exists, so on the very first call
				' no choice is offered.
				If Len(mFocusField) = 0 Then ChooseFocusfield(mTyp)
				If Not Maske Is Nothing Then
					' A different mask name forces the existing dialog to close so it is rebuilt
					' with the new mask.
					If Not frmExtended Is Nothing Then mNeueMaske = frmExtended.Maske.Name <> Maske.Name

					mOwnerForm = OwnerForm
					' The owner form is disabled while the extended dialog is shown.
					mOwnerForm.Enabled = False

					If mNeueMaske Then
						If Not frmExtended Is Nothing Then
							frmExtended.Schliessen()
							frmExtended = Nothing
						End If
						mNeueMaske = False
					End If

					' State and legal-form choice lists are written into the mask fields before
					' the dialog uses the mask.
					AddStateList(Maske)
					AddRechtsform(Maske)

					If frmExtended Is Nothing Then
						' Created once; Me is passed as owner in GoParams so the dialog can query
						' the Object property.
						frmExtended = New IOM("frmExtended")
						With frmExtended
							.Go(New GoParams(New ProgItem(1), , , Me, wsIcons.eIcons.KORREKTUR))

							.UseMask = True
							.Maske = Maske
							.AddButton(eButtons.btnConfig, "&Konfiguration", "Konfigurieren dieses Dialogs")

							If DBs.Adressen.Masken.Count > 0 Then
								.AddButton(eButtons.btnMaske, "&Maske wählen", "Wählen Sie die für diesen Adresstyp zu verwendende Eingabemaske aus")
							End If
							.AddButton(eButtons.btnAdressValid, "&Validieren", "Prüft die eingegebene Adresse mit dem Adress-Validierungsservice der Justiz")
							.AddButton(eButtons.btnDokuVerwaltung, "&Dokumente", "Öffnet die Dokumentenverwaltung für diesen Datensatz")
						End With
					End If

					With frmExtended
						.Record = Record
						If Len(FormCaption) = 0 Then
							.Caption = "Erweiterte Adresseingabe"
						Else
							.Caption = FormCaption
						End If
						' The stored focus field name is turned into a field number of the current
						' mask.
						.SetFocusField(.Maske.FeldNummer(mFocusField))
					End With
				End If
			End If
		End If

		' Reached also when Record is Nothing; the wait cursor is reset in every case.
		mLoading = False
		ChangeMouse(False)
		Return True
	End Function

	''' <summary>
	''' Runs the base Go, then GoIntern with the stored start parameters; the result is
	''' DialogResult.OK on every call.
	''' </summary>
	Public Overrides Function Go(ByVal GoParams As GoParams) As DialogResult
		MyBase.Go(GoParams)

		With mStartParams
			GoIntern(GoParams, .Edit, .AktuelleAdresse, .DBIndex, .NurSchuldner, .MitDrittSch)
		End With

		Return DialogResult.OK
	End Function

	''' <summary>
	''' Finds the current address, builds a search key from it and then either opens the grid or, in
	''' edit mode, opens the matching record directly. The key is "Name1 Name2 Strasse" with two
	''' spaces for each empty part.
	''' </summary>
	Private Overloads Sub GoIntern(ByVal GoParams As GoParams, Optional ByVal Edit As Boolean = False,
																 Optional ByRef AktuelleAdresse As Adresse = Nothing, Optional ByVal DBIndex As Integer = 0,
																 Optional ByVal NurSchuldner As Boolean = False, Optional ByVal MitDrittSch As Boolean = True)
		Dim i, Auswahl, Zahl As Integer

		Dim Ergebnis As String = Nothing
		Dim Zusatz As Integer = 0
		Dim ZSatzB As clsWSRecord

		SuchString = Nothing
		mDritt = False
		mNurSchuldner = NurSchuldner
		mVoreinstellungStaat = UCase(Trim(Allgemein.Options.Sachaufklaerung.StandardGeburtsstaat))

		If Not WSStart.MainForm.ActiveForm Is Nothing Then
			' The active form may not provide the requested object, so errors are ignored until On
			' Error GoTo 0.
			On Error Resume Next

			' Lists all debtors and, if wanted, the third debtors. With two debtors and one third
			' debtor, choice 3 is greater than Zahl = 2, so DrittSchuldner(1) is taken and mDritt
			' is set.
			If mNurSchuldner Then
				mAkte = CType(WSStart.MainForm.ActiveForm.Object("Akte"), DRAkte)
				If Not mAkte Is Nothing Then
					With mAkte
						Ergebnis = "Schuldnerauswahl|"
						Zahl = .AnzahlSchuldner
						For i = 1 To Zahl
							Ergebnis &= .Schuldner(i).Name1 & " " & .Schuldner(i).Name2 & " (Schuldner)|"
							Zusatz += 1
						Next i
						If MitDrittSch Then
							For i = 1 To .AnzahlDrittschuldner
								Ergebnis &= .DrittSchuldner(i).Name1 & " " & .DrittSchuldner(i).Name2 & " (Drittsch.)|"
								Zusatz += 1
							Next i
						End If
						' With one entry or none no list is shown and the first debtor is used.
						If Zusatz > 1 Then
							SelectBox(SelectboxConvertTextToItemHelper(Ergebnis), Auswahl)
							If Auswahl > 0 Then
								If Auswahl <= Zahl Then
									mAdr = .Schuldner(Auswahl)
								Else
									mAdr = .DrittSchuldner(Auswahl - Zahl)
									mDritt = True
									mNurSchuldner = False
								End If
							End If
						Else
							mAdr = .Schuldner(1)
							mNurSchuldner = True
						End If
					End With
				End If
			Else
				mAdr = CType(WSStart.MainForm.ActiveForm.Object("Adresse"), Adresse)
			End If

			' Without an address, the first debtor of the active case file is used as a fallback.
			If mAdr Is Nothing AndAlso Not mNurSchuldner Then
				mAkte = CType(WSStart.MainForm.ActiveForm.Object("Akte"), DRAkte)
				If Not mAkte Is Nothing Then
					mAdr = mAkte.Schuldner(1)
				End If
			End If

			On Error GoTo 0

			If Not mAdr Is Nothing Then
				' Example: Name1 "A", empty Name2 and street "B" give "A" & "  " & " B" = "A   B".
				' The edit branch builds Ergebnis the same way so both strings can be compared
				' exactly.
				InAdressFeld = True
				With mAdr
					SuchString = .Name1
					If Len(.Name2) > 0 Then
						SuchString &= " " & .Name2
					Else
						SuchString &= "  "
					End If
					If Len(.Strasse) > 0 Then
						SuchString &= " " & .Strasse
					Else
						SuchString &= "  "
					End If
				End With
			Else
				InAdressFeld = False
			End If
		End If

		EditDB = DBs.Adressen
		' The grid uses the mask configured for type Kein, by default "Adressen".
		mMaske = DBs.Adressen.Masken.Maske(MaskenName(Enums.eAdresse.Kein))

		If Not Edit Then
			AdressdatenbankAnzeigen()
		Else
			' Edit mode needs an index number and a search key; Gehezu positions the database and
			' Record(0) returns the current record.
			If DBIndex > 0 AndAlso Len(SuchString) > 0 Then
				With EditDB
					.SetIndex(DBIndex)
					.Gehezu(SuchString)
					ZSatzB = .Record(0)
				End With
				If Not ZSatzB Is Nothing Then
					With ZSatzB
						Ergebnis = .Fields(DBs.fAdrName1)
						If Len(.Fields(DBs.fAdrName2)) > 0 Then
							Ergebnis &= " " & .Fields(DBs.fAdrName2)
						Else
							Ergebnis &= "  "
						End If
						If Len(.Fields(DBs.fAdrStrasse)) > 0 Then
							Ergebnis &= " " & .Fields(DBs.fAdrStrasse)
						Else
							Ergebnis &= "  "
						End If
						' A record stored as debtor switches on debtor handling for the mask.
						If Not mNurSchuldner Then mNurSchuldner = IntVal(.Fields(DBs.fAdrTyp)) = Enums.eAdresse.Schldner
					End With
				End If
				' The record is opened only when its key equals the search key exactly; otherwise
				' this object is disposed without showing anything.
				If Ergebnis = SuchString Then
					ShowMask(0, ZSatzB, Me)
				Else
					clsAdressDB_DisposeWS()
				End If
			End If
		End If
	End Sub

#Region "Adress-Datenbank anzeigen"
	''' <summary>
	''' Creates and shows the grid on first call, adding all commands; later calls only bring the
	''' existing grid to the front.
	''' </summary>
	Private Sub AdressdatenbankAnzeigen()
		If frmStammGrid Is Nothing Then
			frmStammGrid = New frmDatengrid(DBs.Adressen.Records)

			With frmStammGrid
				.RegistryName = "frmAdressDB"
				' When masks are configured the grid hides its mask selection.
				If DBs.Adressen.Masken.Count > 0 Then .HideMasks = True
				.ButtonsRight = True
				.UseExtraButtons = True
				.Style = DatengridStyles.StyleCloseEdit
				If Not mMaske Is Nothing Then .Maske = mMaske

				If Not .RecordSet Is Nothing Then
					.Caption = "Adressdatenbank"
					.DefaultButton = eGridButtons.gbtnVorschau

					.AddCommand(eStammGridButtons.sgNeu, StandardText(StringIDs.[New]), "neue Stammadresse erfassen")
					.AddCommand(eStammGridButtons.sgAufKleber, "Au&fkleber", "Ausgewählte Adresse drucken")
					.AddCommand(eStammGridButtons.sgKarteiKarte, "&Karteikarte", "Karteikarte drucken")
					.AddCommand(eStammGridButtons.sgReorg, "&Reorganisation", "Reorganisation der Datenbank")

					.AddCommand(eStammGridButtons.sgAufraeumen, "A&ufräumen", "Räumt die Datenbank nach Ihren Vorgaben auf")

					.AddCommand(eStammGridButtons.sgProperties, "&Zusatzfeldliste", "Erstellt die Liste der vorhandenen Zusatzfelder neu")

					.AddCommand(eStammGridButtons.sgEVInso, "EV/Ins Suche", "Suche nach EV- bzw. Insolvenz-Daten")

					.AddCommand(eStammGridButtons.sgDokumentenverwaltung, "&Dokumente", "Öffnet die Dokumentenverwaltung für diesen Datensatz")

					SetMessage("F3 = " & "Masken" & " | F8 = Index wählen | Beliebige Taste = Gehezu", WSStart.MainForm)

					' When started from an address field, the grid jumps to that address.
					If InAdressFeld AndAlso Len(SuchString) > 0 Then .DatenGrid.GeheZu(SuchString)
				Else
					frmStammGrid = Nothing
				End If

				' MultiUse stays True while the grid is open; sgAbbruch resets it.
				MultiUse = True
				.Go(New GoParams(Nothing, , , Me))
			End With
		Else
			WSSetFocus(frmStammGrid)
		End If
	End Sub

	''' <summary>
	''' Checks the settings page. The year must be at most the current year minus 3, so with current
	''' year Y, Y-2 is rejected; an empty field passes that test as 0 and is caught by the next one.
	''' At least one address type must be checked.
	''' </summary>
	Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
		Dim x As Integer
		Dim Gefunden As Boolean

		With Assi
			Select Case Page
				Case eAssiPages.apgEinstellungen
					If IntVal(.Data(aAssiControls.ctrlAbJahr).Result) > IntVal(Right(GVDatum, 4)) - 3 Then
						Cancel = True
						Msg = "Adressen sollten mindestens 3 Jahre nicht verwendet worden sein."
						ErrObjNr = aAssiControls.ctrlAbJahr
						Exit Sub
					End If
					If Len(.Data(aAssiControls.ctrlAbJahr).Result) = 0 Then
						Cancel = True
						Msg = "Sie müssen einen Jahrgang angeben"
						ErrObjNr = aAssiControls.ctrlAbJahr
						Exit Sub
					End If
					For x = aAssiControls.ctrlGlaeubiger To aAssiControls.ctrlDrittschuldner
						If IntVal(.Data(x).Result) > 0 Then
							Gefunden = True
							Exit For
						End If
					Next x
					If Not Gefunden Then
						Cancel = True
						Msg = "Sie müssen wenigstens einen Adresstyp angeben"
						ErrObjNr = aAssiControls.ctrlGlaeubiger
					End If
			End Select
		End With
	End Sub

	''' <summary>
	''' Builds the settings page with eight elements and the summary page with one. Each type
	''' checkbox is ticked when its digit occurs in mSuchTyp, so "13" ticks creditors and debtors.
	''' </summary>
	Private Sub Assi_LoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
		Dim S As String

		With Assi
			Select Case Page
				Case eAssiPages.apgEinstellungen
					Titel = "Nehmen Sie hier Ihre Einstellungen vor"
					.Elemente = 8
					With .Data(aAssiControls.ctrlInfo)
						.TypeOfControl = assControlType.eLabel
						.IconID = wsIcons.eIcons.KORREKTUR
						S = "Diese Funktion räumt Ihre Adress-Datenbank auf!" & vbCr
						S &= "Zur Zeit sind hier " & CStr(DBs.Adressen.AnzahlDSaetze) & " Datensätze gespeichert, viele davon sind sicherlich schon veraltet und in letzter Zeit nicht mehr verwendet worden. "
						S &= "Hier können Sie nun angeben, wie alt eine Adresse sein darf und welche Adressen ausgewertet werden sollen. Außerdem werden Adressen ohne oder mit alten Postleitzahlen in die Auswertung einbezogen. Die Adressen werden nur als gelöscht markiert. "
						S &= "Wenn Sie die Checkbox ""Sofort reorganisieren"" angehakt haben, werden die nach dem Durchlauf als gelöscht markierten Datensätze wirklich gelöscht."
						.Caption = S
					End With
					With .Data(aAssiControls.ctrlAbJahr)
						.TypeOfControl = assControlType.eEditField
						.Typ = eEditfieldTypen.typZIFFERN
						.MaxLength = 4
						' The upper limit matches the rule in Assi_AssValidate.
						.Max = IntVal(Right(GVDatum, 4)) - 3
						.Caption = "Adressen ab &Jahr"
						.Result = CStr(mAbJahr)
					End With
					With .Data(aAssiControls.ctrlGlaeubiger)
						.TypeOfControl = assControlType.eChkBox
						.Caption = "&1. Gläubiger-Adressen auswerten"
						If InStr(1, mSuchTyp, CStr(Enums.eAdresse.Glbiger)) > 0 Then .Result = "1"
					End With
					With .Data(aAssiControls.ctrlGlaeubigerVertr)
						.TypeOfControl = assControlType.eChkBox
						.Caption = "&2. Gläubiger-Vertreter-Adressen auswerten"
						If InStr(1, mSuchTyp, CStr(Enums.eAdresse.GlVertr)) > 0 Then .Result = "1"
					End With
					With .Data(aAssiControls.ctrlSchuldner)
						.TypeOfControl = assControlType.eChkBox
						.Caption = "&3. Schuldner-Adressen auswerten"
						If InStr(1, mSuchTyp, CStr(Enums.eAdresse.Schldner)) > 0 Then .Result = "1"
					End With
					With .Data(aAssiControls.ctrlSchuldnerVertr)
						.TypeOfControl = assControlType.eChkBox
						.Caption = "&4. Schuldner-Vertreter-Adressen auswerten"
						If InStr(1, mSuchTyp, CStr(Enums.eAdresse.SchVertr)) > 0 Then .Result = "1"
					End With
					With .Data(aAssiControls.ctrlDrittschuldner)
						.TypeOfControl = assControlType.eChkBox
						.Caption = "&5. Drittschuldner-Adressen auswerten"
						If InStr(1, mSuchTyp, CStr(Enums.eAdresse.DrittSchldner)) > 0 Then .Result = "1"
					End With
					With .Data(aAssiControls.ctrlSofortReorg)
						.TypeOfControl = assControlType.eChkBox
						.Caption = "S&ofort reorganisieren"
						If mSofortReorg Then .Result = "1"
					End With
				Case eAssiPages.apgZusammenfassung
					.Elemente = 1
					With .Data(aAssiControls.ctrlInfo)
						.TypeOfControl = assControlType.eLabel
						.IconID = wsIcons.eIcons.KORREKTUR
						If mCount > 0 Then
							S = "Es wurden insgesamt " & CStr(mCount) & " Datensätze gefunden, die den Kriterien entsprachen!" & vbCr
							If mSofortReorg Then
								S &= "Die Adress-Datenbank wird nun noch reorganisiert, dieser Vorgang kann ein wenig Zeit in Anspruch nehmen."
							Else
								S &= "Die Datensätze wurden als gelöscht markiert, um sie endgültig zu löschen müssen Sie eine Reorganisation der Datenbank durchführen."
							End If
						Else
							S = "Es wurden keine Datensätze gefunden, die Ihren Kriterien entsprechen!"
						End If
						.Caption = S
					End With
			End Select
		End With
	End Sub

	''' <summary>
	''' Saves the settings, marks the matching records, reports the count and, when chosen, packs
	''' the database at once.
	''' </summary>
	Private Sub Assi_Ready() Handles Assi.AssReady
		Dim S As String

		RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEYADR, "AbJahr", CStr(mAbJahr))
		RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEYADR, "SuchTyp", mSuchTyp)
		BoolOption(REGKEYADR, "SofortReorg") = mSofortReorg

		DoTheLoop()

		S = "Es wurden %1 Datensätze gefunden, die den Kriterien entsprechen."
		If mSofortReorg Then S &= vbCr & vbCr & "Die Adress-Datenbank wird nun noch reorganisiert, dieser Vorgang kann ein wenig Zeit in Anspruch nehmen."
		If mCount > 0 Then
			' InsertMsgNr puts the count into %1; with no hits the word "keine" is inserted
			' instead.
			InsertMsgNr(S, 1, mCount)
			If Not mSofortReorg Then S &= vbCr & vbCr & "Die Datensätze wurden als gelöscht markiert. Um sie endgültig zu löschen, müssen Sie eine Reorganisation der Datenbank durchführen."
		Else
			InsertMsg(S, 1, "keine")
		End If
		WSMsgBox(S, FRMCAPTION)

		If mSofortReorg Then
			ChangeMouse()
			' Pack removes the records marked as deleted; the grid is refreshed afterwards, since
			' the wizard is started from the grid.
			DBs.Adressen.Pack()
			frmStammGrid.Refresh()
			ChangeMouse(False)
		End If
	End Sub

	''' <summary>
	''' Reads the settings page into the fields. Index x - 2 gives the type digit: ctrlGlaeubiger
	''' (3) gives "1" and ctrlDrittschuldner (7) gives "5", so ticking creditors and debtors yields
	''' "13".
	''' </summary>
	Private Sub Assi_SaveResults(ByVal Page As Integer) Handles Assi.AssSaveResults
		Dim x As Integer

		With Assi
			Select Case Page
				Case eAssiPages.apgEinstellungen
					mAbJahr = IntVal(.Data(aAssiControls.ctrlAbJahr).Result)
					mSuchTyp = Nothing
					For x = aAssiControls.ctrlGlaeubiger To aAssiControls.ctrlDrittschuldner
						If IntVal(.Data(x).Result) > 0 Then mSuchTyp &= CStr(x - 2)
					Next x
					mSofortReorg = IntVal(.Data(aAssiControls.ctrlSofortReorg).Result) <> 0
			End Select
		End With
	End Sub

	''' <summary>
	''' Handles a field function named in Typ as "IBAN:FieldA,FieldB". A numeric account is turned
	''' into IBAN, BIC and bank name from "DE", the bank-code field and the account; a value
	''' starting with "DE" is split back, taking characters 5 to 12 as bank code and the rest from
	''' 13 as account, following the German IBAN layout.
	''' </summary>
	Private Sub FunctionClick(ByVal Frm As IOM, ByVal Index As Integer, ByRef Typ As String)
		Dim Konto As String = String.Empty
		Dim BIC As String = String.Empty
		Dim Bank As String = String.Empty
		Dim IBAN As String = String.Empty
		Dim Parameter As String = String.Empty
		Dim x As Integer
		Dim Namen() As String = Nothing
		Dim FeldBLZ, FeldBank As Integer

		x = InStr(Typ, ":")
		If x > 0 Then
			Parameter = Mid(Typ, x + 1)
			Typ = Left(Typ, x - 1)
		End If

		If UCase(Typ) = "IBAN" Then
			Namen = Split(Parameter, ",")
			With Frm
				FeldBLZ = .Maske.FeldNummer(Namen(0))
				If UBound(Namen) > 0 Then FeldBank = .Maske.FeldNummer(Namen(1))
				Konto = .Text(Index)
				If IsNumeric(Konto) Then
					PerformIBANText(eValidResult.validInfo, "DE " & .Text(FeldBLZ) & " " & Konto, IBAN, Bank, BIC)
					.Text(Index) = IBAN
					.Text(FeldBLZ) = BIC
					If FeldBank > 0 Then .Text(FeldBank) = Bank
				ElseIf Left(Konto, 2) = "DE" Then
					.Text(FeldBLZ) = Mid(Konto, 5, 8)
					.Text(Index) = Mid(Konto, 13)
				End If
			End With
		End If
	End Sub

	Private Sub frmStammGrid_CommandClick(ByVal sender As Object, ByVal e As WSCommandClickEventArgs) Handles frmStammGrid.CommandClick
		' Busy is static, so a command that arrives while another is still running (for example
		' through DoEvents in ShowMask) is dropped instead of nesting.
		Static Busy As Boolean
		Dim vArgs As Dictionary(Of String, Object) = Nothing
		Dim Suchstring As String = String.Empty
		Dim ZSatz As clsWSRecord = Nothing

		If Not Busy Then
			Busy = True
			Select Case e.Id
				Case eStammGridButtons.sgBearbeiten, eStammGridButtons.sgNeu, eStammGridButtons.sgKarteiKarte
					' Dem MiniGrid übergeben
					If e.Id = eStammGridButtons.sgNeu Then
						' A new record is flagged unchanged so an untouched new entry is not
						' treated as modified.
						ZSatz = EditDB.Add()
						If Not ZSatz Is Nothing Then ZSatz.Changed = False
					Else
						If frmStammGrid.RecordSet.Count > 0 Then
							ZSatz = frmStammGrid.Record
							' Type 3 is the value PruefAdresse stores for debtors.
							If Not ZSatz Is Nothing Then mNurSchuldner = IntVal(ZSatz.Fields(DBs.fAdrTyp)) = 3
						Else
							' An empty record set gets a blank record so the mask can still open.
							ZSatz = frmStammGrid.RecordSet.Add(False)
							If Not ZSatz Is Nothing Then ZSatz.Changed = False
							mNurSchuldner = False
						End If
					End If
					If Not ZSatz Is Nothing Then
						ShowMask(e.Id, ZSatz, Me)
					Else
						WSMsgBox("Es konnte kein Datensatz zum Bearbeiten geöffnet werden.",
										 "Datensatz öffnen", , TDStandardIcon.[Error])
					End If
				Case eStammGridButtons.sgAufKleber
				' Closes hidden child masks, drops the references to all masks, disposes the grid,
				' clears MultiUse and gives focus back to the main form.
				Case eStammGridButtons.sgAbbruch
					If Not frmStammAdressen Is Nothing Then
						If frmStammAdressen.Hidden Then frmStammAdressen.Schliessen()
						frmStammAdressen = Nothing
					End If
					If Not frmExtended Is Nothing Then
						If frmExtended.Hidden Then frmExtended.Schliessen()
						frmExtended = Nothing
					End If

					frmStammGrid?.Dispose()
					frmStammGrid = Nothing

					MultiUse = False
					WSSetFocus(WSStart.MainForm)
				Case eStammGridButtons.sgAufraeumen
					Aufraeumen()
				Case eStammGridButtons.sgEVInso

				Case eStammGridButtons.sgDokumentenverwaltung
					' Opens document management for the selected grid record, passed under the key
					' "Record".
					vArgs = New Dictionary(Of String, Object) From {{"Record", frmStammGrid.Record}}

					With New clsShowDoku
						.Go(New GoParams(MyBase.GoParams.ProgID, vArgs, , Me))
					End With

				Case eStammGridButtons.sgReorg, eStammGridButtons.sgMnuReorg
					' After confirmation the database is rebuilt; the selected name is remembered
					' first so the grid can jump back to it.
					If WSMsgBox("Sollen nun alle als gelöscht markierten Datensätze gelöscht" &
					            " werden?" & vbCr & "(Dieser Vorgang kann einige Zeit in Anspruch nehmen).",
										"Reorganisieren", WSMsgBoxButtons.YesNo, TDStandardIcon.Question) = TaskDialogResult.Yes Then
						If Not frmStammGrid Is Nothing Then
							If Not frmStammGrid.Record Is Nothing Then Suchstring = frmStammGrid.Record.Fields(DBs.fAdrName1)
						End If

						ChangeMouse()
						EditDB.Rebuild()
						ChangeMouse(False)

						If Len(Suchstring) > 0 Then frmStammGrid.DatenGrid.GeheZu(Suchstring)
					End If
				Case eStammGridButtons.sgProperties, eStammGridButtons.sgMnuProperties
					ChangeMouse()
					EditDB.FindPropertyNames()
					ChangeMouse(False)
			End Select
			Busy = False
		End If
	End Sub

	''' <summary>
	''' A double-click acts like the edit command.
	''' </summary>
	Private Sub frmStammGrid_GridDblClick(ByVal R As clsWSRecord, ByVal RecordMaske As clsControl) Handles frmStammGrid.GridDblClick
		frmStammGrid_CommandClick(Nothing, New WSCommandClickEventArgs(eStammGridButtons.sgBearbeiten))
	End Sub

	''' <summary>
	''' Adds a menu entry under menu item 99000 that sends sgMnuProperties to the command handler.
	''' </summary>
	Private Sub frmStammGrid_GUIExtras(ByVal Main As frmMain) Handles frmStammGrid.GUIExtras
		If Not Main Is Nothing Then AddMenuEntry(New MenuEntryParams(WSStart.GetMenuItem(99000),
		                                                             eStammGridButtons.sgMnuProperties,
		                                                             "&Zusatzfeld-Liste aktualisieren",
		                                                             "Aktualisiert die Liste der verwendeten Zusatzfelder"))
	End Sub

	''' <summary>
	''' Escape closes the grid and Insert starts a new record, both through the command handler.
	''' </summary>
	Private Sub frmStammGrid_Tastendruck(ByVal e As KeyEventArgs) Handles frmStammGrid.Tastendruck
			Select Case e.KeyCode
				Case Keys.Escape
					e.Handled = True
					frmStammGrid_CommandClick(Nothing,
					                          New WSCommandClickEventArgs(eStammGridButtons.sgAbbruch))
				Case Keys.Insert
					e.Handled = True
					frmStammGrid_CommandClick(Nothing, New WSCommandClickEventArgs(eStammGridButtons.sgNeu))
			End Select
	End Sub

	''' <summary>
	''' Builds address and letter salutations. When Name1 holds exactly one comma and Name2 is
	''' empty, "B, A" is turned into "A B" first; hyphens are replaced by spaces before AnredeK.
	''' </summary>
	Private Sub MachAnreden(ByVal Name1 As String, ByVal Name2 As String, ByRef AnredeAdresse As String, ByRef AnredeBrief As String)
		Dim S As String = String.Empty
		Dim x As Integer

		If Len(Name1) > 0 Then
			If Tally(Name1, ",") = 1 Then
				If Len(Name2) = 0 Then
					' Wenn Vor- und Nachname in Name1 stehen, Nachname und Vorname trennen
					x = InStr(1, Name1, ",")
					Name1 = Trim(Mid(Name1, x + 1)) & " " & Trim(Left(Name1, x - 1))
				End If
			End If

			S = AnredeK(Replace(Name1, "-", " "), Name2)

			AnredeAdresse = Anrede("x", S, Name1, Enums.eTypAnrede.anrAnrede)
			AnredeBrief = Anrede("x", S, Name1, Enums.eTypAnrede.anrBrief)
		End If
	End Sub

	''' <summary>
	''' Checks PLZOrt and street with the validation service. A result with Bundesland &gt; 0 counts
	''' as found; the corrected form is offered when it differs, and ValidAdress is set to "1" even
	''' when the correction is declined.
	''' </summary>
	Private Sub AdressValid(Form As IOM)
		' Argumentenueberpruefung: PLZzeile,OrtZeile,Strasse

		Dim PLZOrt As String, Stresse As String
		Dim Ort As String, Strasse As String, OrtsZusatz As String
		Dim N As String
		Dim P As VALVINEX_PLZService.WSPostanschrift

		With Form
			.IOM.UseWaitCursor = True
			PLZOrt = .Text("PLZOrt")
			Stresse = .Text("Strasse")
			Using C As New clsAdrValid
				P = C.SvcFindAdress(PLZOrt, Stresse)
			End Using
			.IOM.UseWaitCursor = False

			Dim HausNr As String

			If Not P Is Nothing Then
				If P.Bundesland > 0 Then

					'=== Adresse als gefunden markieren ==============================
					HausNr = P.Hausnummer
					N = MachHausnrZusatz(HausNr)
					' The street name from the service is normalised by replacing "tr." with
					' "traße", followed by the house number and a lower-case house-number suffix.
					Strasse = Trim(Replace(P.Strasse, "tr.", "traße") & " " & HausNr &
						If(Len(N) > 0, " " & LCase(N), Nothing))

					OrtsZusatz = Left(P.Ortzusatz, 1)
					' A place suffix starting with "-" or "/" is joined directly, any other with a
					' space: place "X" with "/Y" gives "X/Y", with "Z" gives "X Z". An empty
					' suffix adds a space that Trim removes.
					If OrtsZusatz <> "-" AndAlso OrtsZusatz <> "/" Then
						OrtsZusatz = " "
					Else
						OrtsZusatz = Nothing
					End If

					'=== Adresse ändern? =============================================
					Ort = Trim(P.PLZ & " " & P.Ort & OrtsZusatz & P.Ortzusatz)
					' The user is asked only when street or place differ from the input; otherwise
					' only the district is filled in.
					If Strasse <> Stresse OrElse Ort <> PLZOrt Then
						If WSMsgBox("Die Adresse wurde korrigiert." & vbCr &
						            "Ihre Adresse: " & Stresse & ", " & PLZOrt & vbCr & vbCr &
						            "Korrektur: " & Strasse & ", " & Ort &
						            If(Len(P.Ortsteil) > 0, " (Ortsteil: " & P.Ortsteil & ")", Nothing) & vbCr & vbCr &
						            "Wollen Sie diese Korrektur übernehmen?", "Adresse wurde korrigiert",
						            WSMsgBoxButtons.YesNo, TDStandardIcon.Question) = TaskDialogResult.Yes Then
							.Text("Strasse") = Strasse
							.Text("PLZOrt") = Ort
							.Text("Ortsteil") = P.Ortsteil
						End If
					Else
						If Len(P.Ortsteil) > 0 Then .Text("Ortsteil") = P.Ortsteil
						WSMsgBox("Ihre eingegebene Adresse ist korrekt.", "Adresse korrekt")
					End If

					.Text("ValidAdress") = "1"
				Else
					WSMsgBox("Die von Ihnen eingegebene Adresse konnte nicht gefunden werden.",
					         "Adresse nicht gefunden", , TDStandardIcon.[Error])
				End If
			End If
		End With
	End Sub

	''' <summary>
	''' Puts the legal forms, joined with "|", into Extension(2) of the "Rechtsform" field; the list
	''' is loaded once and masks without that field are left alone.
	''' </summary>
	Private Sub AddRechtsform(ByVal Maske As clsControl)
		Dim p1 As Integer

		If Not Maske Is Nothing Then
			p1 = Maske.FeldNummer("Rechtsform")
			If p1 > 0 Then
				If Not IsBound(mRechtsform) Then
					With New clsXMLVersion
						.Init(Enums.eXMLTyp.eXMLTyp_GV6)
						mRechtsform = .Rechtsformen
					End With
				End If
				If IsBound(mRechtsform) Then Maske.Feld(p1).Extension(2) = Join(mRechtsform, "|")
			End If
		End If
	End Sub

	''' <summary>
	''' Does the same for the "Geburtsstaat" field with the state list. Sorting starts at array
	''' index 4, so the entries before it keep their place, and Compare orders by the text from the
	''' sixth character on.
	''' </summary>
	Private Sub AddStateList(ByVal Maske As clsControl)
		Dim p1 As Integer

		If Not Maske Is Nothing Then
			p1 = Maske.FeldNummer("Geburtsstaat")
			If p1 > 0 Then
				If Not IsBound(mStaaten) Then
					With New clsXMLVersion
						.Init(Enums.eXMLTyp.eXMLTyp_GV6)
						mStaaten = .Staaten
					End With
					If IsBound(mStaaten) Then
						Using Q As New clsQuicksort
							Q.Quicksort(4, UBound(mStaaten), Me)
						End Using
					End If
				End If

				If IsBound(mStaaten) Then Maske.Feld(p1).Extension(2) = Join(mStaaten, "|")
			End If
		End If
	End Sub

	''' <summary>
	''' Creates the standard mask once. It uses the grid's mask, else mMaske, else the record's own
	''' control, in which case UseMask is False; then it loads the record and gives it focus.
	''' </summary>
	Private Sub ShowMask(ByVal Index As Integer, ByVal Record As clsWSRecord, Optional ByVal Owner As Object = Nothing)
		Dim xCaption As String = String.Empty
		Dim bNew As Boolean
		Dim c1 As clsControl = Nothing
		Dim frmErw As Boolean = False

		If frmStammAdressen Is Nothing Then
			frmStammAdressen = New IOM("frmStammadressen")
			If Not frmStammGrid Is Nothing Then
				frmStammGrid.UseWaitCursor = True
				If Not frmStammGrid.Maske Is Nothing Then
					c1 = frmStammGrid.Maske
					frmErw = True
				End If
			End If

			If c1 Is Nothing Then
				If Not mMaske Is Nothing Then
					c1 = mMaske
					frmErw = True
				Else
					c1 = Record.Control
				End If
			End If

			AddStateList(c1)
			AddRechtsform(c1)
			With frmStammAdressen
				.UseMask = frmErw
				.Maske = c1
				' For sgNeu no Go call is made here; only the caption is set.
				Select Case Index
					Case eStammGridButtons.sgBearbeiten
						If frmStammGrid Is Nothing Then
							bNew = True
						Else
							bNew = Not Record Is Nothing
						End If
						If bNew Then
							xCaption = "Stammadressen"
						Else
							xCaption = "Neue Stammadresse"
						End If
						.Go(MyBase.GoParams, xCaption, "frmStammadressen", False, False)
					Case eStammGridButtons.sgKarteiKarte
						xCaption = "Karteikarte vom " & GVDatum
						.Go(MyBase.GoParams, xCaption, "frmKarteiKarte", False, False)
					Case eStammGridButtons.sgNeu
						xCaption = "Neue Stammadresse"
				End Select

				' Dirty-Hack damit mit dem TabStrip der Maskenwechsel bei Laendern funktioniert
				' (sonst schlaegt die AdressValidierung fehl)
				Application.DoEvents()

				' When the dialog cannot be built from the control, the form is disposed and the
				' method exits without showing anything.
				If Not InitDialogFromControl(frmStammAdressen, xCaption, "Adressen", c1) Then
					frmStammAdressen.Dispose()
					frmStammAdressen = Nothing
					Exit Sub
				End If

				Select Case Index
					Case eStammGridButtons.sgBearbeiten
						.AddButton(eButtons.btnAdressDB, "Datenbank", "Öffnet/Zeigt die Adressdatenbank")
						.AddButton(eButtons.btnDokuVerwaltung, "&Dokumente", "Öffnet die Dokumentenverwaltung für diesen Datensatz")

						' The extended debtor button is offered only for debtor records.
						If mNurSchuldner Then
							' Erweiterte Schuldnerinfo. Hier nur wenn der Satz dann schon existiert
							.AddButton(eButtons.btnErweitert, "Er&weitert", "Erweiterte Schuldner-Informationen")
						End If

						.AddButton(eButtons.btnAdressValid, "&Validieren", "Prüft die eingegebene Adresse mit dem Adress-Validierungsservice der Justiz")

					Case eStammGridButtons.sgNeu
						.AddButton(eButtons.btnAdressValid, "&Validieren", "Prüft die eingegebene Adresse mit dem Adress-Validierungsservice der Justiz")
					Case eStammGridButtons.sgKarteiKarte
						With .IOM
							.HideButton(eGridButtons.gbtnSchliessen)
						End With
				End Select
				.TabCaption(1) = "Adresse"
			End With
		End If

		With frmStammAdressen
			' An empty birth state gets the default; for new records Changed is reset so the
			' default alone does not count as an edit.
			If Len(mVoreinstellungStaat) > 0 AndAlso
				 Len(Trim(Record.Fields(DBs.fAdrGeburtsStaat))) = 0 Then
				Record.Fields(DBs.fAdrGeburtsStaat) = mVoreinstellungStaat
				If Index = eStammGridButtons.sgNeu Then Record.Changed = False
			End If
			' Only existing records are geocoded and converted.
			If Index <> eStammGridButtons.sgNeu Then
				CheckGeo(Record)
				KonvertRecord(Record)
			End If
			.Record = Record
			Select Case Index
				Case eStammGridButtons.sgBearbeiten
					.IOM.ChangeButton(0, "&OK", "Speichern und Fenster schließen")
				Case eStammGridButtons.sgKarteiKarte
					' The index card shows the record read-only.
					.Record.ReadOnly = True
			End Select
		End With
		If Not frmStammGrid Is Nothing Then frmStammGrid.UseWaitCursor = False
		frmStammAdressen.SetFocus()
		Application.DoEvents()
	End Sub

	''' <summary>
	''' For each debtor with an address record, adds all third debtors of the case to that record's
	''' chain, skipping entries already present and addresses with an invalid postcode. Nothing
	''' happens without the chain field; the result is True in every case.
	''' </summary>
	Public Function AddDrittschuldnerToSchldnRecord(ByVal Akte As DRAkte) As Boolean
		Dim SchldnRecord As clsWSRecord = Nothing
		Dim DDSchRecord As clsWSRecord = Nothing
		Dim RecSet As clsWSRecordSet = Nothing
		Dim DrittSch As Adresse
		Dim x, i, DDSchNr As Integer
		Dim Suchstring As String = String.Empty
		Dim DDSchNummern() As String = Nothing

		If Not EditDB Is Nothing Then
			If Not Akte Is Nothing Then
				If DBs.fAdrKetteDrittansprueche > 0 Then
					With Akte
						For x = 1 To .AnzahlSchuldner
							Suchstring = Nothing
							SchldnRecord = .Schuldner(x).AdressSatz
							If Not SchldnRecord Is Nothing Then
								' Kette gefüllt ?
								RecSet = SchldnRecord.Kette(DBs.fAdrKetteDrittansprueche)

								With RecSet
									If .Count = 0 Then
										' Nein, alle Drittschuldner anhaengen
										For i = 1 To Akte.AnzahlDrittschuldner
											' With an empty chain every third debtor is taken:
											' three third debtors give "1|2|3|", and the trailing
											' "|" is cut to "1|2|3" before Split.
											Suchstring &= CStr(i) & "|"
										Next i
									Else
										' Kette aufgerissen, doppelte Datensaetze vermeiden
										' Daher, halbwegs eindeutig checken ob der dort aufzunehmende SchldnRecord
										' schon vorhanden ist.
										For DDSchNr = 1 To Akte.AnzahlDrittschuldner
											If Not FindeDrittschuldner(RecSet, Akte.DrittSchuldner(DDSchNr)) Then Suchstring &= CStr(DDSchNr) & "|"
										Next DDSchNr
									End If

									If Len(Suchstring) > 1 Then Suchstring = Left(Suchstring, Len(Suchstring) - 1)

									DDSchNummern = Split(Suchstring, "|")

									For i = 0 To UBound(DDSchNummern)
										DDSchNr = IntVal(DDSchNummern(i))
										' Nur zum Sicherstellen
										If Not DDSchNr > Akte.AnzahlDrittschuldner Then
											DrittSch = Akte.DrittSchuldner(DDSchNr)

											If Not DrittSch Is Nothing Then
												If Not IsInvalidPLZ(DrittSch.PLZOrt) Then
													DDSchRecord = RecSet.Add(False)
													If Not DDSchRecord Is Nothing Then
														With DDSchRecord
															.Fields(DBs.fkArbName1) = DrittSch.Name1
															.Fields(DBs.fkArbName2) = DrittSch.Name2
															.Fields(DBs.fkArbStrasse) = DrittSch.Strasse
															.Fields(DBs.fkArbPLZOrt) = DrittSch.PLZOrt
															.Fields(DBs.fkArbTelefon) = DrittSch.Telefon
															.Fields(DBs.fkArbFax) = DrittSch.Fax
															.Fields(DBs.fkArbEMail) = DrittSch.Email
															' Each new chain entry is saved on its own.
															.Update()
														End With
														DDSchRecord = Nothing
													End If
												End If
											End If
										End If
									Next i

									DrittSch = Nothing

									RecSet = Nothing
								End With
							End If
						Next x
					End With
				End If
			End If
		End If

		Return True
	End Function

	''' <summary>
	''' Compares "Name1, Name2, Strasse, PLZOrt" built the same way from the address and from each
	''' chain entry, stopping at the first exact match. An address with an invalid postcode also
	''' returns True, so the caller does not add it.
	''' </summary>
	Private Function FindeDrittschuldner(ByVal RecSet As clsWSRecordSet, ByVal Adr As Adresse) As Boolean
		Dim Suchstring As String, S As String
		Dim x As Integer
		Dim Invalid As Boolean

		If Not RecSet Is Nothing AndAlso Not Adr Is Nothing Then
			Invalid = IsInvalidPLZ(Adr.PLZOrt)
			If Not Invalid Then
				With Adr
					Suchstring = .Name1
					If Len(.Name2) > 0 Then Suchstring = Suchstring & ", " & .Name2
					If Len(.Strasse) > 0 Then Suchstring = Suchstring & ", " & .Strasse
					Suchstring = Suchstring & ", " & .PLZOrt
				End With
				Suchstring = Trim(Suchstring)

				With RecSet
					For x = 1 To .Count
						If Not .Record(x) Is Nothing Then
							With .Record(x)
								S = .Fields(DBs.fkArbName1)
								If Len(.Fields(DBs.fkArbName2)) > 0 Then S &= ", " & .Fields(DBs.fkArbName2)
								If Len(.Fields(DBs.fkArbStrasse)) > 0 Then S &= ", " & .Fields(DBs.fkArbStrasse)
								S &= ", " & .Fields(DBs.fkArbPLZOrt)
							End With
							S = Trim(S)
							Invalid = (Suchstring = S)
						End If
						If Invalid Then Exit For
					Next x
				End With
			End If
		End If

		Return Invalid
	End Function

''' <summary>
''' Stores every party of the case file in turn with its type code: creditor 1, creditor
''' representative 2, debtor and extended debtors 3, debtor representative 4, third debtors 5, cost
''' debtor and payment recipient 6. The last two get Bank = 8, so their bank data is written
''' whatever the caller passed.
''' </summary>
Public Sub PruefAdressen(ByVal Akte As DRAkte, Optional ByVal Bank As Integer = 0,
												 Optional ByRef Vermerke() As String = Nothing)
	Dim DRNr As String

	If Not Akte Is Nothing Then
		With Akte
			DRNr = .DRNr
			' Alte Adresse
			PruefAdresse(Akte, Enums.eAdresse.Glbiger, Bank, 1, DRNr, CheckVermerk(Enums.eAdresse.Glbiger, Vermerke))
			PruefAdresse(Akte, Enums.eAdresse.GlVertr, Bank, 2, DRNr, CheckVermerk(Enums.eAdresse.GlVertr, Vermerke))
			PruefAdresse(Akte, Enums.eAdresse.Schldner, Bank, 3, DRNr, CheckVermerk(Enums.eAdresse.Schldner, Vermerke))
			PruefAdresse(Akte, Enums.eAdresse.SchVertr, Bank, 4, DRNr, CheckVermerk(Enums.eAdresse.SchVertr, Vermerke))
			PruefAdresse(Akte, Enums.eAdresse.SchldnerErweiterung, Bank, 3, DRNr, Nothing)
			PruefAdresse(Akte, Enums.eAdresse.DrittSchldner, Bank, 5, DRNr, Nothing)
			PruefAdresse(Akte, Enums.eAdresse.Kostenschldner, 8, 6, DRNr, CheckVermerk(Enums.eAdresse.Kostenschldner, Vermerke))
			PruefAdresse(Akte, Enums.eAdresse.Zahlungsempfnger, 8, 6, DRNr, Nothing)
		End With
	End If

	PruefAdresse(Nothing, Enums.eAdresse.Kein, 0, 0, Nothing, Nothing)
End Sub

	''' <summary>
	''' Returns the note whose index is the address type; a missing array or an index out of range
	''' gives Nothing.
	''' </summary>
	Private Function CheckVermerk(ByVal Index As Enums.eAdresse, ByRef Vermerke() As String) As String
		If IsArray(Vermerke) Then
			On Error Resume Next
			Return Vermerke(CInt(Index))
			On Error GoTo 0
		End If
	End Function

	''' <summary>
	''' Updates the matching database record from one party of the case file, or inserts it when
	''' none exists; the result is True when a new record was added.
	''' </summary>
	Public Function PruefAdresse(ByVal pAkte As DRAkte, ByVal Adresse As Enums.eAdresse, ByVal Bank As Integer, ByVal AdrTyp As Integer, ByVal DRNr As String, ByRef Vermerk As String) As Boolean
		' For parties with several entries the method calls itself once per entry, with mDoLoop
		' set and mLoopZaehler pointing to the entry. Two extended debtors give counters 2 and 3,
		' that is debtors 2 and 3, because debtor 1 is handled by the Schldner case.
		Static mDoLoop As Boolean
		Static mLoopZaehler As Integer

		Dim ZSatz As clsWSRecord = Nothing
		Dim Adr As Integer
		Dim ZAdresse As Adresse = Nothing
		Dim Zahl As Integer
		Dim KostenEinzug As String = String.Empty
		Dim Anrede As String = String.Empty, AnredeBrief As String = String.Empty
		Dim Suchstring As String = String.Empty
		Dim Zahlung As Adresse = Nothing
		Dim PLZ As String = String.Empty, Ortsteil As String = String.Empty
		Dim neu As Boolean

		Dim ZVorname As String = String.Empty
		Dim ZNachname As String = String.Empty
		Dim ZGebDat As String = String.Empty
		Dim ZVorsatz As String = String.Empty
		Dim ZTitel As String = String.Empty
		Dim ZGeschlecht As Enums.eGeschlecht

		Select Case Adresse
			Case Enums.eAdresse.Glbiger
				ZAdresse = pAkte.Glaeubiger
			Case Enums.eAdresse.GlVertr
				ZAdresse = pAkte.GlVertreter
			Case Enums.eAdresse.Schldner
				ZAdresse = pAkte.Schuldner(1)
			Case Enums.eAdresse.SchVertr
				ZAdresse = pAkte.SchVertreter
			Case Enums.eAdresse.DrittSchldner, Enums.eAdresse.SchldnerErweiterung
				If Not mDoLoop Then
					Zahl = pAkte.Erweiterung(CType(AdrTyp, Enums.AkteErweiterung)).Count
					' Wenn Zahl 0 ist, können die Adressen als mehrfache Felder eingetragen sein
					' (Drittschuldnerdaten stehen dann in einem Kontakt)
					If Adresse = Enums.eAdresse.DrittSchldner AndAlso pAkte.Register = eSperren.DR2 Then Zahl = pAkte.AnzahlDrittschuldner
					If Zahl > 0 Then
						mDoLoop = True
						For Adr = 1 To Zahl
							If Adresse = Enums.eAdresse.SchldnerErweiterung Then
								mLoopZaehler = Adr + 1
							Else
								mLoopZaehler = Adr
							End If
							PruefAdresse(pAkte, Adresse, Bank, AdrTyp, DRNr, Vermerk)
						Next Adr
						mDoLoop = False
						mLoopZaehler = 0
					End If
					' The outer call only drives the loop and returns False.
					ZAdresse = Nothing
					Exit Function
				End If

				If Adresse = Enums.eAdresse.SchldnerErweiterung Then
					If mLoopZaehler <= pAkte.AnzahlSchuldner AndAlso mLoopZaehler > 0 Then ZAdresse = pAkte.Schuldner(mLoopZaehler)
				Else
					If mLoopZaehler <= pAkte.AnzahlDrittschuldner AndAlso mLoopZaehler > 0 Then ZAdresse = pAkte.DrittSchuldner(mLoopZaehler)
				End If
			Case Enums.eAdresse.Kostenschldner
				ZAdresse = pAkte.KostenSchuldner
				KostenEinzug = pAkte.KostenSchuldner?.Kosteneinzug
				' The payment recipient becomes the cost debtor's second bank account when its
				' name is empty or equal and it has an IBAN.
				If Not pAkte.Zahlungsempfaenger Is Nothing AndAlso ZAdresse IsNot Nothing Then
					If Len(pAkte.Zahlungsempfaenger.Name1) = 0 OrElse pAkte.Zahlungsempfaenger.Name1 = ZAdresse.Name1 Then
						If Len(pAkte.Zahlungsempfaenger.IBAN) > 0 Then Zahlung = pAkte.Zahlungsempfaenger
					End If
				End If
			Case Enums.eAdresse.Zahlungsempfnger
				ZAdresse = pAkte.Zahlungsempfaenger
				KostenEinzug = pAkte.Zahlungsempfaenger?.Kosteneinzug
			Case Enums.eAdresse.Kein
				ZAdresse = Nothing
		End Select

		If ZAdresse Is Nothing Then
		ElseIf Len(ZAdresse.Name1) > 0 Then
			If Not EditDB Is Nothing Then
				' Looks up an existing record by names and street; only when none is found is a
				' new one added.
				ZSatz = SchonVorhanden(DBs.fAdrName1, ZAdresse.Name1, ZAdresse.Name2, ZAdresse.Strasse)
				neu = ZSatz Is Nothing
				If neu Then ZSatz = EditDB.Add()
				If Not ZSatz Is Nothing Then

					With ZAdresse
						FindeAnrede(.Name1, .Name2, Anrede, AnredeBrief)
						' SuchString eintragen
						ZSatz.Fields(DBs.fAdrName1) = .Name1
						ZSatz.Fields(DBs.fAdrName2) = .Name2
						ZSatz.Fields(DBs.fAdrStrasse) = .Strasse
						ZSatz.Fields(DBs.fAdrPLZOrt) = .PLZOrt

						' Ggf. Ortsteil rausschneiden
						PLZ = .PLZOrt
						' SucheOrtsteil works on a copy of the place field; a district found there
						' is stored separately.
						SucheOrtsteil(PLZ, Ortsteil)
						If Len(Ortsteil) > 0 Then ZSatz.Fields(DBs.fAdrOrtsteil) = Ortsteil

						If Len(Vermerk) > 0 Then ZSatz.Fields(DBs.fAdrVermerk) = Vermerk

						' Bankverbindung eintragen, nicht eintragen wenn String leer
						If Bank > 0 AndAlso Len(.IBAN) > 0 Then
							If IsNumeric(.IBAN) Then
								ZSatz.Fields(DBs.fAdrKonto) = .IBAN
								ZSatz.Fields(DBs.fAdrBank) = .Bank
								ZSatz.Fields(DBs.fAdrBLZ) = .BIC
								ZSatz.Fields(DBs.fAdrIBAN) = Banken.IBAN(.BIC, .IBAN)
								ZSatz.Fields(DBs.fAdrBIC) = Banken.BIC(.BIC)
							Else
								ZSatz.Fields(DBs.fAdrIBAN) = .IBAN
								ZSatz.Fields(DBs.fAdrBIC) = .BIC
							End If
							If Len(KostenEinzug) > 0 Then ZSatz.Fields(DBs.fAdrKosteneinzug) = KostenEinzug

							If Not Zahlung Is Nothing AndAlso DBs.fAdrKonto1 > 0 Then
								If IsNumeric(Zahlung.IBAN) Then
									ZSatz.Fields(DBs.fAdrKonto1) = Zahlung.IBAN
									ZSatz.Fields(DBs.fAdrBank1) = Zahlung.Bank
									ZSatz.Fields(DBs.fAdrBLZ1) = Zahlung.BIC
									ZSatz.Fields(DBs.fAdrIBAN1) = Banken.IBAN(Zahlung.BIC, Zahlung.IBAN)
									ZSatz.Fields(DBs.fAdrBIC1) = Banken.BIC(Zahlung.BIC)
								Else
									ZSatz.Fields(DBs.fAdrIBAN1) = Zahlung.IBAN
									ZSatz.Fields(DBs.fAdrBIC1) = Zahlung.BIC
								End If
							Else
							End If

						End If
					End With

					With ZSatz
						' Salutations are filled only when empty, so existing entries are kept.
						If Len(Anrede) > 0 Then If Len(.Fields(DBs.fAdrAnredeAdresse)) = 0 Then .Fields(DBs.fAdrAnredeAdresse) = Anrede
						' Nicht überschreiben, da VorgabeText in der Feldekonfiguration
						' NOT STARTENTER und nur "        " führt zu "falsch gesetztem Changed"
						If Len(AnredeBrief) > 0 Then If Len(.Fields(DBs.fAdrAnredeBrief)) = 0 Then .Fields(DBs.fAdrAnredeBrief) = AnredeBrief

						' A missing travel zone is computed, geocoding first when no longitude is
						' stored; PLZ is reused for the zone result and only a value above 0 is
						' stored.
						If IntVal(.Fields(DBs.fAdrWegegeldZone)) = 0 Then
							If IntVal(.Fields(DBs.fAdrLaengengrad)) = 0 Then CheckGeo(ZSatz)
							With New clsWegeGeld
								PLZ = CStr(.Zone(False, ZSatz.Fields(DBs.fAdrPLZOrt), Nothing))
							End With
							If IntVal(PLZ) > 0 Then ZSatz.Fields(DBs.fAdrWegegeldZone) = PLZ
						End If

						' Ist Juristische Person
						If Adresse = Enums.eAdresse.Schldner Then
							If DBs.fAdrIstJuristisch > 0 Then
								If pAkte.Juristisch Then
									.Fields(DBs.fAdrIstJuristisch) = "1"
								Else
									.Fields(DBs.fAdrIstJuristisch) = "0"
								End If
							End If
							' Namensteile  -  aber nur füllen, wenn noch NICHTS vorhanden ist
							' So wird jedes einzelne, fehlende Element ergänzt
							Suchstring = .Fields(DBs.fAdrName1)
							If Len(.Fields(DBs.fAdrName2)) > 0 Then Suchstring = Suchstring & ", " & .Fields(DBs.fAdrName2)
							FindeVornamen(Suchstring, ZVorname, ZNachname, ZGebDat, ZTitel, ZVorsatz, ZGeschlecht, False)

							If Len(.Fields(DBs.fAdrVorname)) = 0 AndAlso Len(ZVorname) > 0 Then .Fields(DBs.fAdrVorname) = ZVorname
							If Len(.Fields(DBs.fAdrNachname)) = 0 AndAlso Len(ZNachname) > 0 Then .Fields(DBs.fAdrNachname) = ZNachname
							If Len(ZGebDat) > 0 Then
								If IsNumeric(ZGebDat) Then
									If Len(.Fields(DBs.fAdrGebDatum)) = 0 Then
										.Fields(DBs.fAdrGebDatum) = ZGebDat
										If IsNumeric(.Fields(DBs.fAdrGeburtsname)) Then .Fields(DBs.fAdrGeburtsname) = Nothing
									End If
								Else
									If Len(.Fields(DBs.fAdrGeburtsname)) = 0 Then
										.Fields(DBs.fAdrGeburtsname) = ZGebDat
										If Not IsNumeric(.Fields(DBs.fAdrGebDatum)) Then .Fields(DBs.fAdrGebDatum) = Nothing
									End If
								End If
							End If

							If Len(.Fields(DBs.fAdrGeschlecht)) = 0 Then .Fields(DBs.fAdrGeschlecht) = CStr(ZGeschlecht)
						End If

						' Bevorzugte Kommunikation
						If IntVal(.Fields(DBs.fAdrBevorzKommunikation)) = 0 Then .Fields(DBs.fAdrBevorzKommunikation) = "1"

					End With

					' The last file is only advanced to a newer file number as ranked by LNummer,
					' and the type code is updated with it, so the record shows its most recent
					' role.
					If Len(DRNr) > 0 Then
						If LNummer(DRNr) > LNummer(ZSatz.Fields(DBs.fAdrLetzteAkte)) Then
							ZSatz.Fields(DBs.fAdrLetzteAkte) = DRNr
							If AdrTyp > 0 Then ZSatz.Fields(DBs.fAdrTyp) = CStr(AdrTyp)
						End If
					End If

					' Change date and use counter are set and the record saved only when something
					' actually changed.
					If ZSatz.Changed Then
						ZSatz.Fields(DBs.fAdrAenderungsDatum) = DateTo6(GVDatum)
						ZSatz.Fields(DBs.fAdrCount) = CStr(IntVal(ZSatz.Fields(DBs.fAdrCount)) + 1)
						ZSatz.Update()
					End If
				End If
			End If
		End If

		ZAdresse = Nothing

		Return neu
	End Function

	''' <summary>
	''' Only inserts: an existing match or an invalid postcode returns False without writing.
	''' Passing False for the check forces a new record.
	''' </summary>
	Public Function Adressespeichern(ByVal Adresse As Workshop.WSRtmNet.Adresse, Optional ByVal Vorhandenheitspruefung As Boolean = True) As Boolean
		Dim ZSatz As clsWSRecord = Nothing

		If Not Adresse Is Nothing Then
			If Not EditDB Is Nothing Then
				If Not IsInvalidPLZ(Adresse.PLZOrt) Then
					If Vorhandenheitspruefung Then _
						ZSatz = SchonVorhanden(DBs.fAdrName1, Adresse.Name1, Adresse.Name2, Adresse.Strasse)

					If ZSatz Is Nothing Then
						ZSatz = EditDB.Add()

						With Adresse
							ZSatz.Fields(DBs.fAdrName1) = .Name1
							ZSatz.Fields(DBs.fAdrName2) = .Name2
							ZSatz.Fields(DBs.fAdrStrasse) = .Strasse
							ZSatz.Fields(DBs.fAdrPLZOrt) = .PLZOrt

							If Len(.IBAN) > 0 Then
								If IsNumeric(.IBAN) Then
									ZSatz.Fields(DBs.fAdrKonto) = .IBAN
									ZSatz.Fields(DBs.fAdrBank) = .Bank
									ZSatz.Fields(DBs.fAdrBLZ) = .BIC
									ZSatz.Fields(DBs.fAdrIBAN) = Banken.IBAN(.BIC, .IBAN)
									ZSatz.Fields(DBs.fAdrBIC) = Banken.BIC(.BIC)
								Else
									ZSatz.Fields(DBs.fAdrIBAN) = .IBAN
									ZSatz.Fields(DBs.fAdrBIC) = .BIC
								End If
							End If
							ZSatz.Fields(DBs.fAdrTelefon) = .Telefon
							ZSatz.Fields(DBs.fAdrFax) = .Fax
							If DBs.fAdrEMail > 0 Then ZSatz.Fields(DBs.fAdrEMail) = .Email
							If DBs.fAdrMobil > 0 Then ZSatz.Fields(DBs.fAdrMobil) = .Mobil
							ZSatz.Fields(DBs.fAdrAenderungsDatum) = DateTo6(GVDatum)
						End With
						ZSatz.Update()
						Return True
					End If
				End If
			End If
		End If

		Return False
	End Function

	''' <summary>
	''' Searches the index of the database's first index field; an empty database returns Nothing
	''' without searching.
	''' </summary>
	Private Function SchonVorhanden(ByVal Name1Feld As Integer, ByVal Name1 As String, ByVal Name2 As String, ByVal Strasse As String) As clsWSRecord
		Dim ZSatz As clsWSRecord = Nothing

		With EditDB
			If .AnzahlDSaetze > 0 Then _
				ZSatz = .Records.Index(.IndexFeld(1, 1)).FindRecord(Name1, Name2, Strasse, False)
		End With

		Return ZSatz
	End Function

	''' <summary>
	''' Lists the register entries in which the active form's address appears as debtor or third
	''' debtor, in the year of the current case file or, without one, the current two-digit year in
	''' register DR2.
	''' </summary>
	Private Sub ReadFurtherInfo()
		Dim Zahl As Integer
		Dim S As String = String.Empty

		Dim Daten(,) As String = Nothing
		Dim Range As eSearchIn

		If mDritt Then
			Range = eSearchIn.sAlleDrittSchuldner
		Else
			Range = eSearchIn.sSchuldner
		End If

		Dim RegTyp As eSperren, Jahr As Integer

		If mAkte Is Nothing Then
			RegTyp = eSperren.DR2
			Jahr = IntVal(Right(GVDatum, 2))
		Else
			RegTyp = mAkte.Register
			Jahr = mAkte.Jahr
		End If

		On Error Resume Next

		mAdr = CType(WSStart.MainForm.ActiveForm.Object("Adresse"), Adresse)

		On Error GoTo 0

		' Immer das Vorjahr anzeigen
		mJahr = CStr(IntVal(Right(GVDatum, 4)) - 1)

		If Not mAdr Is Nothing Then
			Zahl = LeseGanzesRegister(RegTyp, Jahr, Daten, mAdr.Name1 & " " & mAdr.Name2, Range)

			If Zahl > 0 Then
				S = FORMATSTRING
				If mDritt Then
					InsertMsg(S, 1, "Rubrum")
				Else
					InsertMsg(S, 1, "Gläubiger")
				End If
				' The list is created once; the headers come from the prepared format string.
				If frmList Is Nothing Then _
					frmList = New frmList(Me, S,
																"Erweiterte Schuldnerinfo zu " & mAdr.Name1 & " " & mAdr.Name2, True, False, True)
				With frmList
					.Go(MyBase.GoParams)

					If mDritt Then S = S & " (Drittschuldner)"

					.FullRowSelect = True
					.GridLines = True

					.AddCommand(eGridButtons.gbtnRegister, "&Register", "Öffnet die Akte")
					.AddCommand(eGridButtons.gbtnVorjahr, "&" & mJahr, "Sucht auch in den Akten dieses Jahres")

					AddData(Daten, RegTyp)
				End With
			Else
				WSMsgBox("Keine weiteren Informationen gefunden.", "Schuldnerinformationen")
			End If
		End If
	End Sub

	''' <summary>
	''' Adds one list row per found file: displayed number, date, two register texts and the total
	''' claim. Files whose error is neither 0 nor AnderesDR are left out.
	''' </summary>
	Private Sub AddData(ByRef Daten(,) As String, ByVal RegTyp As eSperren)
		Dim x, Ende As Integer
		Dim Z(4) As String
		Dim A As DRAkte

		If IsBound(Daten) Then Ende = UBound(Daten, 2)
		For x = 0 To Ende
			A = Register.Akte(RegTyp, Daten(0, x), False)
			If Not A Is Nothing Then
				If A.Fehler = 0 OrElse A.Fehler = AktenFehler.AnderesDR Then
					Z(0) = A.SchoenDRNr
					Z(1) = DateTo8(Daten(1, x))
					Z(2) = Daten(2, x)
					Z(3) = Daten(3, x)
					' The total claim is shown with two decimal places.
					Z(4) = Format(A.GesamtForderung, "##0.00")
					frmList.EintragHinzufuegen(Z)
				End If
			End If
		Next
	End Sub

	Private Sub PrintDetails(ByVal Preview As Boolean)
		Dim x As Integer
		Dim Drucker As String

		With frmList
			x = .GridRows
			If x > 0 Then Drucker = RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
		End With
	End Sub

	Private Sub PrintHeader(ByRef Zeile As Double)
	End Sub

	''' <summary>
	''' Searches mJahr and then lowers it by one, so each click goes one year further back, and the
	''' button caption shows the next year.
	''' </summary>
	Private Sub ReadPreviousYear()
		Dim Zahl As Integer
		Dim Daten(,) As String = Nothing
		Dim RegTyp As eSperren
		Dim Range As eSearchIn

		If Not mAkte Is Nothing Then
			RegTyp = mAkte.Register
		Else
			RegTyp = eSperren.DR2
		End If

		If mDritt Then
			Range = eSearchIn.sAlleDrittSchuldner
		Else
			Range = eSearchIn.sSchuldner
		End If

		ChangeMouse()
		Zahl = LeseGanzesRegister(RegTyp, CInt(mJahr), Daten, mAdr.Name1 & " " & mAdr.Name2, Range)
		If Zahl > 0 Then
			AddData(Daten, RegTyp)
		Else
			ChangeMouse(False)
			WSMsgBox("Keine weiteren Daten im Jahr " & mJahr & " gefunden.", "Suche im Vorjahr")
		End If
		ChangeMouse(False)

		mJahr = CStr(IntVal(mJahr) - 1)
		frmList.ChangeButton(eGridButtons.gbtnVorjahr, "&" & mJahr, "Wechsel in ein anderes Jahr")
		frmList.SetFocusToListView()
	End Sub

	''' <summary>
	''' Turns a file number whose last two digits are the year into a sortable key. For 1524, 24
	''' &lt; 80 gives 124, so the key is 124 * 100000 + 15 = 12400015; for 1599 it is 99 * 100000 +
	''' 15 = 9900015, which ranks older. Zero or non-numeric input returns 0.
	''' </summary>
	Private Function LNummer(ByVal DRNr As String) As Integer
		Dim Zahlen1 As Integer, Zahlen2 As Integer
		Const Drei1 As Integer = 100000
		Const Drei2 As Integer = 100

		Zahlen2 = IntVal(DRNr)
		If Zahlen2 > 0 Then
			Zahlen1 = Zahlen2 Mod 100
			If Zahlen1 < 80 Then Zahlen1 = Zahlen1 + 100

			Return Zahlen1 * Drei1 + (Zahlen2 \ Drei2)
		End If
	End Function

#Region "Aufräumen der Adress-DB"

	''' <summary>
	''' Loads the last settings with defaults "13" and current year minus 5, then starts the
	''' one-step wizard; its events above do the actual work.
	''' </summary>
	Private Sub Aufraeumen()
		mSuchTyp = RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEYADR, "SuchTyp")
		If Len(mSuchTyp) = 0 Then mSuchTyp = "13"
		mAbJahr = IntVal(Left(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEYADR, "AbJahr"), 4))
		If mAbJahr <= 0 Then mAbJahr = IntVal(Right(GVDatum, 4)) - 5

		mSofortReorg = BoolOption(REGKEYADR, "SofortReorg")

		Assi = New frmWSAssistent
		With Assi
			.FormCaption = FRMCAPTION
			.RegistryName = "assAufräumen der Adress-Datenbank"

			.AnzahlSchritte = 1
			.Schritt(1) = "Einstellungen"

			.Go(New GoParams(Nothing, , , Me, wsIcons.eIcons.DATENBESTAENDE_AUFRAEUMEN))
		End With
	End Sub

	''' <summary>
	''' Walks index 0 of the database; the loop's ActionStart, Action and ActionEnd events are
	''' handled below.
	''' </summary>
	Private Sub DoTheLoop()
		mIndex = DBs.Adressen.Records.Index(0)

		If mIndex Is Nothing Then Exit Sub

		Dim Nix As Object = Nothing
		mIndex.ActionLoop(Nothing, Nothing, True, Nix)
	End Sub

	''' <summary>
	''' Marks one record for deletion. An invalid postcode marks it at once; otherwise only records
	''' without an address number, with a type code up to 5 and a type contained in mSuchTyp are
	''' checked by age.
	''' </summary>
	Private Sub mIndex_Action(ByVal Record As WSRtmNet.clsWSRecord, ByRef Zusatz As Object) Handles mIndex.Action
		Dim x, z As Integer
		Dim Auftrag As Boolean

	With Record
			If Not .Deleted Then
				' Adressen ohne gültige PLZ löschen
				Auftrag = IsInvalidPLZ(.Fields(DBs.fAdrPLZOrt))

				If Not Auftrag Then
					If Len(.Fields(DBs.fAdrNummer)) = 0 Then
						If IntVal(.Fields(DBs.fAdrTyp)) <= 5 Then

							For x = 1 To Len(mSuchTyp)
								' Each digit of mSuchTyp is searched in the type field, so type
								' "3" matches when mSuchTyp contains "3".
								Auftrag = InStr(1, .Fields(DBs.fAdrTyp), Mid(mSuchTyp, x, 1)) > 0
								If Auftrag Then Exit For
							Next x

							If Auftrag Then
								If Len(.Fields(DBs.fAdrLetzteAkte)) > 0 OrElse Len(.Fields(DBs.fAdrAenderungsDatum)) = 6 Then
									' The year comes from the last two digits of the last
									' file, without one from those of a six-digit change date.
									' Up to the current two-digit year means 20xx, above
									' it means 19xx. Example in 2024: "19" gives 2019, "95"
									' gives 1995.
									z = IntVal(Right(If(Len(.Fields(DBs.fAdrLetzteAkte)) > 0, .Fields(DBs.fAdrLetzteAkte), .Fields(DBs.fAdrAenderungsDatum)), 2))
									If Not z > IntVal(Right(GVDatum, 2)) Then
										z = 2000 + z
									Else
										z = 1900 + z
									End If
									Auftrag = z <= mAbJahr
								ElseIf Len(.Fields(DBs.fAdrAenderungsDatum)) > 0 Then
									' For change dates of other lengths the last four digits are
									' read as the year; a record with neither a file nor a date is
									' marked.
									Auftrag = IntVal(Right(.Fields(DBs.fAdrAenderungsDatum), 4)) <= mAbJahr
								Else
									Auftrag = True
								End If
							End If
						End If
					End If
				End If

				If Auftrag Then
					' Records are only flagged as deleted and counted; removal needs Pack or a
					' reorganisation.
					.Deleted = True
					mCount += 1
				End If
			End If
		End With
	End Sub

	Private Sub mIndex_ActionEnd(ByRef Zusatz As Object) Handles mIndex.ActionEnd
	ChangeMouse(False)
End Sub

	Private Sub mIndex_ActionStart(ByRef Zusatz As Object) Handles mIndex.ActionStart
		mCount = 0
	ChangeMouse()
End Sub

#End Region

#Region "Maskenbehandlung"

	''' <summary>
	''' Returns the mask name stored for the type, or "Adressen" for Kein and debtors and "Sonstige"
	''' for all other types. It also sets mFocusField from "FocusField" plus the type.
	''' </summary>
	Private Function MaskenName(AdrTyp As Enums.eAdresse) As String
		Dim S As String = RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEYADR, "Maske" & CStr(AdrTyp))
		mFocusField = RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEYADR, "FocusField" &
													 CStr(AdrTyp))

		If Len(S) = 0 Then
			Select Case AdrTyp
				Case Is = Enums.eAdresse.Kein
					S = "Adressen"
				Case Is = Enums.eAdresse.Schldner
					S = "Adressen"
				Case Else
					S = "Sonstige"
			End Select
		End If

		Return S
	End Function

	''' <summary>
	''' Lists the base names of all masks with the current one preselected. A different choice is
	''' saved for the type and returns True; cancelling or keeping the mask returns False.
	''' </summary>
	Private Function ChooseMaske(ByVal AdrTyp As Enums.eAdresse) As Boolean
		Dim S As String = String.Empty
		Dim x As Integer
		Dim W As String = String.Empty

		If Not frmExtended Is Nothing Then If Not frmExtended.Maske Is Nothing Then W = UCase(frmExtended.Maske.Name)

		Dim Lage As Integer = 1
		With DBs.Adressen.Masken
			If .Count = 0 Then Exit Function

			For x = 1 To .Count
				S &= "|" & BaseName(.Name(x))
				If W = UCase(BaseName(.Name(x))) Then Lage = x
			Next x

			SelectBox(SelectboxConvertTextToItemHelper("Auswahl" & S), x, , Lage)
			If x > 0 AndAlso x <> Lage Then
				S = BaseName(.Maske(x).Name)
				RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEYADR, "Maske" & CStr(AdrTyp), S)
				WSMsgBox("Beim nächsten Öffnen einer Adresse wird die Maske """ & S & """ verwendet.",
								 "Maskenwahl")
				Return True
			End If
		End With
	End Function

	''' <summary>
	''' Offers the visible fields that are neither chains nor memos. Auswahl maps each list position
	''' to its field number; the caption text up to ":" is trimmed and stored as the focus field
	''' name.
	''' </summary>
	Private Sub ChooseFocusfield(ByVal AdrTyp As Enums.eAdresse)
		Dim S As String
		Dim i As Integer
		Dim x As Integer
		Dim Auswahl() As Integer
		Dim c1 As clsControl

		If Not frmExtended Is Nothing Then
			c1 = frmExtended.Maske
			If Len(mFocusField) = 0 Then
				S =
					"Sie können jetzt auswählen, welches Eingabefeld in Zukunft den Focus erhalten soll, wenn die Maske zur erweiterten Adresseingabe angezeigt wird. Wählen Sie das entsprechende Feld aus der folgenden Liste aus."
				WSMsgBox(S, "Konfiguration der erweiterteten Adresseingabe")
			End If
			S = "Bitte ein Feld auswählen|"
			ReDim Auswahl(c1.Felder)
			x = 0

			For i = 1 To c1.Felder
				With c1.Feld(i)
					If .Visible Then
						If Not .IsKette Then
							If Not .IsMemo Then
								S &= .Extension(7) & "|"
								Auswahl(x) = i
								x += 1
							End If
						End If
					End If
				End With
			Next i
			S = Left(S, Len(S) - 1)
			ReDim Preserve Auswahl(x - 1)
			' SelectBox gives a 1-based choice, hence Auswahl(x - 1).
			x = SelectBox(SelectboxConvertTextToItemHelper(S), i)

			If x > 0 Then
				mFocusField = c1.Feld(Auswahl(x - 1)).Extension(7)
				x = InStr(1, mFocusField, ":")
				If x > 0 Then mFocusField = Left(mFocusField, x - 1)
				mFocusField = Trim(mFocusField)
				' Registry names are not case-sensitive, so "Focusfield" matches the "FocusField"
				' value read in MaskenName.
				RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEYADR, "Focusfield" & CStr(AdrTyp), mFocusField)
				On Error Resume Next
				frmExtended.SetFocusField(frmExtended.Maske.FeldNummer(mFocusField))
				On Error GoTo 0
			End If
		End If
	End Sub

#End Region

#Region "Move Documents"

	''' <summary>
	''' Moves document folders under Dok\Adressen from name-based folders into folders named by
	''' record ID. Numeric folder names count as IDs and are skipped; any other name is split at
	''' commas and matched against records whose Name1 starts with the first part.
	''' </summary>
	Public Function MoveDocuments() As Boolean
		Dim i, anz As Integer
		Dim FolderName As String = String.Empty
		Dim F As Folders
		Dim ThisFolder As Folder
		Dim DocFile As Scripting.File
		Dim RecSet As clsWSRecordSet
		Dim AutoWert As String = String.Empty
		Dim AAutoWert() As String = Nothing
		Dim RecordID As String = String.Empty

		If WSMsgBox("Möchten Sie nun das Dokumentenmanagement für Adressen auf den neuesten Stand bringen?" &
								vbCr & vbCr &
								"Hinweis: Der Vorgang kann je nach Datenbestand ein wenig Zeit in Anspruch nehmen.",
								"Dokumentenmanagement abgleichen", WSMsgBoxButtons.YesNo, TDStandardIcon.Question) =
				TaskDialogResult.Yes Then
			ChangeMouse()

			FolderName = MakePath(WSStart.App_DataDir, "Dok", "Adressen")

			With New FileSystemObject
				If IO.Directory.Exists(FolderName) Then
					F = .GetFolder(FolderName).SubFolders

					For Each ThisFolder In F
						' Alle sammeln
						If IntVal(ThisFolder.Name) = 0 Then
							RecordID = String.Empty
							AAutoWert = Split(ThisFolder.Name, ",")
							If IsBound(AAutoWert) Then
								anz = UBound(AAutoWert)
								If anz > 0 Then
									' When the last part does not start with a number but the part
									' before does, the two are joined with ", " and counted as one
									' part.
									If IntVal(Left(AAutoWert(anz), 5)) = 0 Then
										If IntVal(Left(AAutoWert(anz - 1), 5)) > 0 Then
											AAutoWert(anz - 1) = AAutoWert(anz - 1) & ", " & AAutoWert(anz)
											ReDim Preserve AAutoWert(anz - 1)
											anz -= 1
										End If
									End If
								End If

								' With more than three parts the second part is added to the
								' prefix, narrowing the Name1 range from AutoWert up to AutoWert
								' plus LastChar.
								AutoWert = AAutoWert(0)
								If anz > 2 Then AutoWert &= ", " & Trim(AAutoWert(1))

								With DBs.Adressen
									RecSet =
										.Records.Index(DBs.fAdrName1).Recordset.GetRange(DBs.fAdrName1, AutoWert,
																										 AutoWert & clsCommon.LastChar)
								End With

								If Not RecSet Is Nothing Then
									If RecSet.Count > 0 Then
										If RecSet.Count = 1 Then
											RecordID = CheckThisRecord(RecSet.Record(1), AAutoWert)
										Else
											For i = 1 To RecSet.Count
												RecordID = CheckThisRecord(RecSet.Record(i), AAutoWert)
												If Len(RecordID) > 0 Then Exit For
											Next i
										End If
									End If
								End If

								If Len(RecordID) > 0 Then
									' If an ID folder already exists the files are moved into it
									' and the old folder is deleted once empty; otherwise the old
									' folder is renamed to the ID.
									If FindThisFolder(F, RecordID) Then
										' Dokumente umkopieren, bei Fehler nicht löschen
										On Error Resume Next
										For Each DocFile In ThisFolder.Files
											.MoveFile(DocFile.Path, MakePath(FolderName, RecordID, DocFile.Name))
										Next
										' Ordner löschen, falls leer
										If ThisFolder.Files.Count = 0 Then _
											.DeleteFolder(ThisFolder.Path, True)
										On Error GoTo 0
									Else
										ThisFolder.Name = RecordID
									End If
								End If
							End If
						End If
					Next
				Else
					WSMsgBox("Es wurden keine abzugleichenden Dokumente gefunden.", "Abgleich Adressdaten")
					ChangeMouse(False)
					Exit Function
				End If
			End With

			WSMsgBox("Fertig." & vbCr & vbCr &
							 "Es wurden alle Dokumentenordner, welche einem Datensatz der" & vbCr &
							 "Adressdatenbank eindeutig zugeordnet werden konnten, angepasst.",
							 "Dokumentenmanagement abgleichen")
		End If

		ChangeMouse(False)
	End Function

	''' <summary>
	''' Builds a key from the folder name parts and compares it with Name1, Name2, street and place
	''' of the record, both without spaces; a match returns the record ID, otherwise an empty
	''' string. With two parts the key is A(0) &amp; A(1); with three, A(0) &amp; A(1) &amp; A(2).
	''' </summary>
	Private Function CheckThisRecord(ByVal R As clsWSRecord, ByRef A() As String) As String
		' Suchstring aus (Nach)Name und Strasse
		Dim TF As String = String.Empty
		Dim SS As String = String.Empty
		Dim RecFile As String
		Dim i, anz As Integer

		If Not R Is Nothing Then
			anz = UBound(A)
			If anz > 2 Then
				' eindeutig "Zuname, Vorname" 
				TF = Trim(A(0)) & ", " & Trim(A(1))
			Else
				TF = A(0)
			End If

			' "Namensteile"
			' Eindeutig
			If anz = 1 Then
				TF &= Trim(A(1))
			Else
				' nicht eindeutig, alle anhaengen
				For i = anz - 1 To anz
					TF &= Trim(A(i))
				Next i
			End If

			TF = Replace(TF, " ", Nothing)

			With R
				RecFile = .Fields(DBs.fAdrName1) & .Fields(DBs.fAdrName2) & .Fields(DBs.fAdrStrasse) &
												.Fields(DBs.fAdrPLZOrt)
				RecFile = Replace(RecFile, " ", Nothing)

				If TF = RecFile Then SS = .Fields(DBs.fAdrID)
			End With
		End If

		Return SS
	End Function

	''' <summary>
	''' Exact, case-sensitive comparison of folder names.
	''' </summary>
	Private Function FindThisFolder(ByVal ThisFolders As Folders, ByVal AutoWert As String) As Boolean
		Dim ThisFolder As Folder

		For Each ThisFolder In ThisFolders
			If ThisFolder.Name = AutoWert Then Return True
		Next

		Return False
	End Function

#End Region

#Region "Konvert Record"

	''' <summary>
	''' Moves legacy fields: the two phone fields go into the properties Telefon1 and Telefon2, and
	''' the five line notes starting at fAdrVermerk1 are put in front of the memo note, each
	''' followed by CR LF. The source fields are cleared, so a second run changes nothing.
	''' </summary>
	Private Sub KonvertRecord(ByVal Record As clsWSRecord)
		Dim S As String
		Dim x As Integer
		Dim ZeilenVermerk As String

		If Not Record Is Nothing Then
			With Record
				If DBs.fAdrTelefon1 > 0 Then
					S = .Fields(DBs.fAdrTelefon1)
					If Len(S) > 0 Then
						.Fields(DBs.fAdrTelefon1) = Nothing
						.Property("Telefon1") = S
					End If
				End If
				If DBs.fAdrTelefonFirma > 0 Then
					S = .Fields(DBs.fAdrTelefonFirma)
					If Len(S) > 0 Then
						.Fields(DBs.fAdrTelefonFirma) = Nothing
						.Property("Telefon2") = S
					End If
				End If

				If DBs.fAdrVermerk1 > 0 Then
					ZeilenVermerk = Nothing
					For x = 0 To 4
						S = .Fields(DBs.fAdrVermerk1 + x)
						If Len(S) > 0 Then
							.Fields(DBs.fAdrVermerk1 + x) = Nothing
							ZeilenVermerk = ZeilenVermerk & S & vbCr & vbLf
						End If
					Next x
					If Len(ZeilenVermerk) > 0 Then _
						.Fields(DBs.fAdrVermerk) = ZeilenVermerk & .Fields(DBs.fAdrVermerk)
				End If
			End With
		End If
	End Sub

#End Region

#Region "CheckGeo"

	''' <summary>
	''' Geocodes a record whose longitude field is still 0. "-1" marks addresses that cannot be
	''' geocoded (post box, empty street, no result); a failed service call turns geocoding off for
	''' all later records through Allgemein.NoGeoCheck.
	''' </summary>
	Public Sub CheckGeo(ByVal Record As clsWSRecord)
		Dim Breite As Integer
		Dim x As String = String.Empty
		Dim AA As Adresse = Nothing
		Dim Valid As Boolean

		If Not Allgemein.NoGeoCheck Then
			If IntVal(CurrentSetting(Nothing, "NoGeoCode")) = 0 Then
				If Not Record Is Nothing Then
					' Breitengrad und Längengrad ermitteln
					With Record
						If mFeld = 0 Then
							If Not .Control Is Nothing Then mFeld = .Control.FeldNummer("GeoL")
						End If
						If mFeld > 0 Then
							Breite = IntVal(.Fields(mFeld))
							If Breite = 0 Then
								If Not Breite = -1 Then
									' Valider Wert. Ort ist da ?
									If Len(.Fields(DBs.fAdrPLZOrt)) > 0 Then
										' Hier nur geokodieren, wenn die Adresse vollstaendig ist
										' (GeoP erst bei Bearbeitung aufrufen)
										If .Control.ObjectCount("Adresse") >= 0 Then
											AA = New Adresse
											If Not .GetObject("Adresse", CObj(AA)) Then
												AA = Nothing
											Else
												If Not AA Is Nothing Then
													If Len(AA.Adr1Zeile) = 0 Then AA = Nothing
												End If
											End If
										End If
										If Not AA Is Nothing Then
											x = UCase(AA.Strasse)
											If InStr(x, "POSTF") > 0 Then
												AA = Nothing
											ElseIf InStr(" " & x, " PF ") > 0 Then
												AA = Nothing
											ElseIf Len(x) = 0 Then
												AA = Nothing
											End If
											If AA Is Nothing Then .Fields(mFeld) = "-1"
										End If
										If Not AA Is Nothing Then
											Dim Z As GeoPosition = Hilfsroutinen.GetGeoPosition(AA, Valid)
											If Valid Then
												If Not Z Is Nothing Then
													.Fields(mFeld) = CStr(Z.Laenge)
													' Latitude is stored in the field right after
													' longitude, and the travel zone is recomputed from
													' the new position.
													.Fields(mFeld + 1) = CStr(Z.Breite)
													If DBs.fAdrWegegeldZone > 0 Then
														Breite = WGStufe(Record)
														If Breite > 0 Then .Fields(DBs.fAdrWegegeldZone) = CStr(Breite)
													End If
												Else
													.Fields(mFeld) = "-1"
												End If
												.Update()
											Else
												' Geo-Error. Rest nicht mehr prüfen
												Allgemein.NoGeoCheck = True
											End If
										End If
									End If
								End If
							End If
						End If
					End With
				End If
			End If
		End If
	End Sub

#End Region

	''' <summary>
	''' Maps GVDistance to zones in steps of 10000: 15000 gives 2, 40000 gives 4, 40001 gives 5, and
	''' 0 or a negative value gives 1.
	''' </summary>
	Public Function WGStufe(ByVal Schuldner As clsWSRecord) As Integer
		Dim Betrag As Integer
		Dim InStufe As Boolean

		Betrag = GVDistance(Schuldner)

		InStufe = Betrag >= 1 AndAlso Betrag <= 10000
		If InStufe Then Return 1

		InStufe = Betrag >= 10001 AndAlso Betrag <= 20000
		If InStufe Then Return 2

		InStufe = Betrag >= 20001 AndAlso Betrag <= 30000
		If InStufe Then Return 3

		InStufe = Betrag >= 30001 AndAlso Betrag <= 40000
		If InStufe Then Return 4

		InStufe = Betrag > 40000
		If InStufe Then Return 5

		Return 1
	End Function

	''' <summary>
	''' Sort callback for the state list: compares entries case-insensitively from the sixth
	''' character on.
	''' </summary>
	Public Function Compare(ByVal Vergleich As Integer, ByVal Pivot As Integer, ByVal PivotNeu As WSRtmNet.Declarations.eCompareMethod, ByRef Zusatz As Object) As WSRtmNet.Declarations.eCompareResults Implements iSortHelper.Compare
		Return CType(StrComp(Mid(mStaaten(Vergleich), 6), Mid(mStaaten(Pivot), 6), CompareMethod.Text), Declarations.eCompareResults)
	End Function

	Public Sub Swap(ByVal v1 As Integer, ByVal v2 As Integer, ByRef Zusatz As Object) Implements iSortHelper.Swap
		clsRtm.Swap(mStaaten(v1), mStaaten(v2))
	End Sub

	''' <summary>
	''' Releases all forms, data and helper references when this object is disposed.
	''' </summary>
	Private Sub clsAdressDB_DisposeWS() Handles Me.DisposeWS
		ClearMsg()
		mMapAdress = Nothing
		mMaske = Nothing
		EditDB = Nothing
		mOwner = Nothing
		mAdr = Nothing
		mAkte = Nothing
		Assi = Nothing
		frmList = Nothing
		frmStammAdressen = Nothing
		frmExtended = Nothing
		frmStammGrid = Nothing
		mOwnerForm = Nothing
	End Sub

#End Region

End Class
