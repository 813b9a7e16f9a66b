Imports System.IO
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.WSStart
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.WSAllgemeinCode


Partial Public Module Allgemein

#Region "Constants"

#Region "Programm-IDs"

	''' <summary>
	'''  Wird für den reinen winword-Teil des EB verwendet
	''' </summary>
	Public Const PROG_ID_GVWIN As String = "GV"

	''' <summary>
	'''  Wird für die Erfassung früherer Akten zum Buchen verwendet (OBSOLET, REGEXT)
	''' </summary>
	Public Const PROG_ID_AD As String = "GVKostWin"

	Public Const REGSCHULUNG As String = "WS_Schulung"
#End Region

#Region "Registry, Registerkarten"
	Public Const USERREG As String = "WSUser.Reg"
	Public Const LOCALMACHINE As String = "WSLMach.Reg"

#End Region

#Region "EGVP-Email"
	Public Const EGVPSTATUSGESENDET As String = "versendet"
	Public Const EGVPSTATUSAUSGANG As String = "Daten bereit zum Senden"
	Public Const EGVPSTATUSIMPORT As String = "für EGVP bereitgestellt"
	Public Const EGVPSTATUSFEHLERHAFTENACHRICHT As String = "fehlerhafter Nachrichtenimport EGVP, bitte überprüfen"
	Public Const EGVPSTATUSNICHTGEFUNDEN As String = "DRNr in EGVP nicht (mehr) gefunden"

	Public Const EGVPSTATUSFEHLER As String = "Fehler bei Verarbeitung"
#End Region

#Region "Struktur"

	Public Const PAR_VORABLIEFERUNG As String = "§ 54 GVO"
	Public Const PAR_KLEINBETRAEGE As String = "§ 59 GVO"


	''' <summary>
	''' With a German culture, 1234.5 formats as "1.234,50"; BETRAG_NURKOMMA gives "1234,50"
	''' without group separators.
	''' </summary>
	Public Const BETRAG_PUNKTKOMMA As String = "#,##0.00"
	''' <summary>
	''' Same as BETRAG_PUNKTKOMMA but with three decimals; for example, 1234.5 becomes
	''' "1.234,500" with a German culture.
	''' </summary>
	Public Const BETRAG_PUNKTKOMMA3NK As String = "#,##0.000"
	Public Const BETRAG_NURKOMMA As String = "##0.00"
	Public Const BETRAG_NURKOMMA3NK As String = "##0.000"
#End Region

#Region "Verzeichnisnamen"
	''' <summary>
	'''  Entfällt
	''' </summary>
	Public Const VVZVERSION As String = "WS 1.0"

	Public Const VVZEXT As String = ".VVZ"               '' Sicherungsdateiname
	Public Const VVZEXTKAPITAL As String = ".VVG"        '' Sicherungsdateiname
	Public Const VVZSIKEXT As String = ".SVZ"            '' Sicherungsdateiname


#End Region

	''' <summary>
	''' The message ends with two carriage returns, so any text appended to it starts after a
	''' blank line.
	''' </summary>
	Public Const MSGADLAEUFT As String = "Der Außendienst läuft noch oder wurde nicht korrekt beendet." & vbCr &
		  "Sollte das Außendienstprogramm noch laufen, beenden Sie es. Sollte das Außendienst nicht laufen, wurde es nicht korrekt beendet. Starten Sie es und beenden Sie es durch mehrfaches Drücken der ESC-Taste." & vbCr & vbCr

	Public Const PAR_RUHEN As String = "§27.4 GVO"
	Public Const DOKUMENTENVERZEICHNIS As String = "Dok"
	Public Const SAMMELDOKU As String = "Sammelakten"
	Public Const KBDOKPATH As String = "Kassenbücher"
	Public Const REGISTERDOKPATH As String = "Register"

	Public Const XMelD_NS As String = "http://www.osci.de/xmeld2511a"

	Public Const DEFSATZLANG As Integer = 2048

	Public Const DRFELDER As Integer = 79

#Region "Header"

	''' <summary>
	'''  KB2-Dateiendung
	''' </summary>
	Public Const REGEXT As String = ".GVReg"
	Public Const REGEXTALT As String = ".reg"

#End Region

#Region "Anzahl Datensätze je Header"

	''' <summary>
	'''  Jahre, die in eine Datei kommen
	''' </summary>
	Public Const KB1JESEITE As Integer = 5
	Public Const KB2JESEITE As Integer = 26       ' vorher 10
	Public Const DR2AKTENJESEITE As Integer = 10
	Public Const DR1AKTENJESEITE As Integer = 8

	''' <summary>
	'''  Kleinbetrag bis 3,--
	'''  DR-Kosten erhöhen, wenn gebucht, und Kasse,
	'''  wenn nicht gebucht und gezahlt
	''' </summary>
	Public Const KLEINBETRAG1 As Double = 3

	''' <summary>
	'''  Kleinbetrag bis 5,--
	'''  DR-Kosten erhöhen, wenn gebucht, und Kasse,
	'''  wenn nicht gebucht und gezahlt
	''' </summary>
	Public Const KLEINBETRAG2 As Double = 5

	Public DRHEADERLENGTH_MIN As Integer
	Public DRHEADERLENGTH As Integer


	Public RESTHEADERLENGTH As Integer

#End Region

#Region "Sonstige"

	Public Const BRIEFKOPFOBEN As Integer = 15
	Public Const BRIEFKOPFLINKS As Integer = 155

#End Region

	''' <summary>
	'''  Systemverzeichnis, in dem sich
	'''  Default - Ordner mit Defaultdateien für Neuinstallationen oder
	'''            komplette Erstinstallation ohne Benutzerkennzeichen
	'''  DefAd   - Ordner mit Defaultdateien fürAnwenderauswahl (Voreinstellungen für:
	'''            V, BS und SB
	'''  befinden
	''' </summary>
	Public Const DEFAULTDIR As String = "Default"

	''' <summary>
	'''  Verzeichnis mit Defaultdateien für Anwenderauswahl (Voreinstellungen für:
	''' V, BS SB)
	''' </summary>
	Public Const DEFAULTADDIR As String = "DefAd"

	''' <summary>
	'''  Lizenzdatei 
	''' </summary>
	Public Const LIZENZDATEI As String = "AWTab.tab"

	''' <summary>
	'''  Sicherungsdatei für TimerSicherung
	''' </summary>
	Public Const DATEISICHERUNG As String = "Sicher.tim"

	''' <summary>
	'''  Dateiname für aktuellen Bezirksstamm
	''' </summary>
	Private Const DATEIBEZIRKE As String = "Bezirke.dat"

	''' <summary>
	'''  Dateiname für aktuellen Bezirksstamm (neu)
	''' </summary>
	Public Const DateiAWStammNEU As String = "AWStammNeu"

	''' <summary>
	'''  Wird für LIZENZDATEI, AbrDaten.BY und andere Dateitypen
	''' verwendet
	''' </summary>
	Public Const DATENVERSION As String = "4.02"

	''' <summary>
	'''  Sperrdatei, die alle Sperrdaten enthält
	''' </summary>
	Public Const SPERRDATEI As String = "Sperren.loc"

	''' <summary>
	'''  Dateiname für alle Regitserakten
	''' </summary>
	Public Const KBDIR As String = "KB2"


#Region "Sonderzeichen"

	Public Const KZ90PROZENT As String = "®"
	Public Const KZBUCHUNGALT As String = "ª"
	''' <summary>
	''' Printed entries use the same marker character as the stored old-booking flag.
	''' </summary>
	Public Const KZBUCHUNGALTDRUCK As String = KZBUCHUNGALT
#End Region

	Public Const MAXBEREICHE As Integer = 5

#End Region


#Region "Ratenzahlung"

	Public Const TERMIN_GEBURTSTAG As String = "G"
	Public Const TERMIN_TILGUNGSPLAN As String = "TP"
	Public Const TERMIN_VAK As String = "VA"
	Public Const TERMIN_VERHAFTUNG As String = "VH"
	Public Const TERMIN_ZAHLUNG As String = "ZT"


#End Region

	Public NoGeoCheck As Boolean
	''' <summary>
	''' Kalender
	''' </summary>
	Public KalenderFeld() As Integer

	''' <summary>
	''' Kalender (FeldMktr)
	''' </summary>
	Public fTerminWer As Integer

	''' <summary>
	''' Kalender (FeldMktr)
	''' </summary>
	Public fTerminKZ As Integer

	''' <summary>
	''' Kalender (FeldMktr)
	''' </summary>
	Public fTerminDRNr As Integer

	''' <summary>
	''' TerminTyp (Gbtg usw)
	''' </summary>
	Public fTerminTyp As Integer

	''' <summary>
	'''  Gerichtstyp
	''' </summary>
	Public GerichtSatz() As Integer

	''' <summary>
	'''  Gerichte benötigte Infos ausfüllen
	''' - Gerichtskürzel
	''' - Geo
	''' - Titel 4 (F1 - Schaltfläche aktivieren)
	''' - 69 - E-Mail-Adresse
	''' </summary>
	Public Gerichte(,) As String

	''' <summary>
	'''  Liste aller globalen verwendeter Variablen
	''' </summary>
	Public CVars As Collection

	''' <summary>
	'''  lizenzstatus
	''' </summary>
	Public LizenzStatus As Enums.eLizenzStatus

	''' <summary>
	'''   Ist Lizenz read only --> MAster bei Kanzleien
	''' </summary>
	Public LizenzIsReadOnly As Boolean

	Public LizenzIsMutterSchutz As Boolean

	''' <summary>
	'''  unplausibel zu unplausibel + Ablehnungsgründe hinterlegen
	''' </summary>
	Public UserRights As String


	''' <summary>
	'''  Version und Datum der verwendeten GVDatei (nicht komplett, sondern z.B. 1.0.0.0)
	''' </summary>
	Public GVDatum As String

	''' <summary>
	'''  Version und Datum der Außendienstdatei
	''' </summary>
	Public ADDatum As String
	Public EGVPDatum As String

	Public CriticalSection As Boolean
	Public EZUAktiv As Boolean                  ' =1, wenn EZU_XML in <ExemplarPath> definiert ist
	Public HatTwain As Integer
	Public ADDir As String

	''' <summary>
	'''  Dateiname des Spoolfiles, in dem die zur Anfrage ans Automatikregister
	''' gesendeten Dateien vermerkt sind
	''' </summary>
	Public Const SPL_AD As String = "ADRet.dat"

	''' <summary>
	'''  Dateiname des Spoolfiles, in dem die zur Anfrage ans Automatikregister
	''' gesendeten Dateien vermerkt sind
	''' </summary>
	Private Const SPL_POSTAUTO As String = "PostAuto.dat"

	''' <summary>
	'''  Dateiname des Spoolfiles, in dem die zur Anfrage ans Automatikregister
	''' gesendeten Dateien vermerkt sind
	''' </summary>
	Private Const SPL_PERSAUTO As String = "PersAuto.dat"

	''' <summary>
	'''  Dateiname zur Verwaltung der zehn (6?) Stapelkürzel
	''' </summary>
	Private Const DATEISTAPELNAMEN As String = "Stapel.dat"

	''' <summary>
	'''  StatistikAnfragStA%1.dat
	''' zur Verwaltung der Util-Statistik
	''' </summary>
	Private Const DATEISTATISTIKANFRAGESTA As String = "AnfStA%1.dat"

	''' <summary>
	'''  AbrDaten%1.dat -zur Verwaltung der Abrechnungsdaten in BY
	''' </summary>
	Private Const DATEIABRDATENBAYERN As String = "AbrDaten%1.dat"

	Private Const URL_ELSTER As String = "https://www.elster.de/bportal/login"
	Private Const DATEIeZUDATEN As String = "eZU.xml"

	''' <summary>
	'''  Maximal mögliche vorhandene Lizenzen
	''' </summary>
	Private Const MAXLICENCE As Integer = 4

	''' <summary>
	'''  Object für Lizenzprüfung
	''' </summary>
	Dim mLicenceHandle As Integer

	''' <summary>
	'''  Slot des lizensierten Programms
	''' </summary>
	Dim mLicenceSlot As Integer

	Dim mAnwender As clsAnwender
	Dim mAbrechnung As clsAbrechnung
	Dim mAbreSachsen As clsAbreSachsen
	Dim mAnreden As clsAnreden
	Dim mSchalter As clsSchalter
	Dim mOptions As clsOptions
	Dim mADDaten As clsADDaten

	Dim mSicherung As DatenSeq
	Dim mStapelNamen As DatenSeq
	Dim mBuchungsJahr As DatenSeq
	Dim mStatistikAnfrageStA As DatenSeq
	Dim mBezirke As DatenSeq
	Dim mKalenderColors As DatenTab

	Dim mUeberweisungen As DatenTab
	Dim mAbrDatenBayern As DatenTab


	' neues Konzept der PostZUs
	Dim mPersZUSpeicher As DatenVarTab       '        speichert Personaldaten externer PostZUs
	Dim mPostZUSpeicher As DatenVarTab       '        speichert Empfängerdaten externer PostZUs
	Dim mZU840erSpeicher As DatenVarTab      '        speichert P-PZU-Datensätze als Träger externer 840er-PostZUs

	' struktur eins zur Abwicklung des 840er-Zahlungsverkehrs
	Dim mADSpeicher As DatenVarTab '       dient als Zwischenspeicher, falls die Bank für mehrere
	'                   Datensätze Ablehnungen oder Erledigungen meldet
	Dim mLastschriften As DatenTab

	Dim mOffene As clsOP
	Dim mListeMRA As clsMRAListe
	Dim mEZUDaten As clsListOfEZU

	Dim mEntfernungen As DatenTab
	Dim mLoeschListe As DatenTab
	Dim mGerichtsAZ As DatenTab

	Dim mKeys() As Enums.eStatistikNeu
	Dim mKennZiffern() As String
	Dim mStatistikTitel() As String
	Dim mStatistikEingang() As Boolean
	Dim mStatistikCount As Integer

	Dim mRegister As clsRegister
	''' <summary>
	'''  Angabe als Nachname, Vorname
	''' </summary>
	Dim mVornamen As String
	Dim mKB1 As clsKB1
	Dim mKB2 As clsKB2
	Dim mSeite As Integer

	Dim mKostenverzeichnis As clsKostVerz
	Dim mVorkommnisDaten As clsVorkommnisDaten

	''' <summary>
	''' Declared with upper bound 5, the array holds six entries, indices 0 to 5.
	''' </summary>
	Private ReadOnly GesperrteBereiche(5) As Integer
	Dim mSperrFile As FileStream = Nothing


#Region "Properties"

	''' <summary>
	''' These are fields built from PROG_ID when the module is initialized, not constants. Each
	''' registry path is PROG_ID followed by the subkey.
	''' </summary>
	Public REGKEY_NACHR As String = clsCommon.PROG_ID & "\Nachrichten"
	Public REGKEY_RTZ As String = clsCommon.PROG_ID & "\Ratenzahlung"
	Public REGKEY_KALENDER As String = clsCommon.PROG_ID & "\Kalender"
	Public REGKEY_DESKTOP As String = clsCommon.PROG_ID & "\Desktop"
	Public REGKEY_POSTZU As String = clsCommon.PROG_ID & "\PostZU"

#End Region


	Public Sub ShowDokuManagement(Akte As DRAkte)
		Dim Pars As Dictionary(Of String, Object)

		If Akte Is Nothing Then Exit Sub

		' The register is passed under the key "Register", taken from REGISTERDOKPATH, next to
		' "DRNR".
		Pars = New Dictionary(Of String, Object) From {
			{"DRNR", Akte.DRNr},
			{REGISTERDOKPATH, CStr(Akte.Register)}
		}
		WSStart.CallProgID(91130, Pars)

	End Sub


	''' <summary>
	'''  DokuManagement
	''' </summary>
	''' <param name="DRNr">DRNr als Pseudoakte</param>
	''' <param name="Reg">Register</param>
	Public Sub ShowDokuManagement(DRNr As String, Reg As Enums.eSperren)
		Dim DRA As DRAkte

		' Only registers from 1 up to eSperren.DR2 are accepted, and an empty DRNr is ignored.
		' In both cases nothing is shown.
		If Len(DRNr) > 0 AndAlso Reg > 0 AndAlso Reg <= Enums.eSperren.DR2 Then
			DRA = Register.Akte(Reg, DRNr, True, Enums.AktenFehler.keinFehler, False)
			ShowDokuManagement(DRA)
		End If
	End Sub


	''' <summary>
	'''  prüft auf Bundesländer, die mit der BKE arbeiten
	''' </summary>
	''' <returns>Boolean</returns>
	Public Function LandMitBKE() As Boolean
		' Every state not listed here returns False.
		Select Case Schalter.Bundesland
			Case eBundeslaender.BADENW, eBundeslaender.Brandenburg, eBundeslaender.Hamburg,
			 eBundeslaender.Hessen, eBundeslaender.MECKPOMM, eBundeslaender.Niedersachsen,
			 eBundeslaender.NRW, eBundeslaender.RheinlandPfalz, eBundeslaender.Saarland,
			 eBundeslaender.Thueringen

				LandMitBKE = True
		End Select

	End Function


	''' <summary>
	'''  Liest und schreibt einen Zahlenwert in der Registry
	''' </summary>
	''' <param name="SubKey">Subkey in der Registry</param>
	''' <param name="Variable">Name des Variablen</param>
	''' <value>Wert, der in die Registry geschreiben wird</value>
	Public Property RegValue(SubKey As String, Variable As String) As Double
		Get
			' Any error in the registry read or in the conversion is swallowed, and the
			' property then yields 0. A caller cannot tell a stored 0 from a missing or
			' unreadable value.
			On Error Resume Next
			Return WSVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_LOCAL_MACHINE, SubKey, Variable))
			On Error GoTo 0
		End Get
		Set(value As Double)
			' The value is written as text under HKEY_LOCAL_MACHINE. CStr follows the current
			' culture, so 1.5 is stored as "1,5" under a German culture.
			clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_LOCAL_MACHINE, SubKey, Variable, CStr(value))
		End Set
	End Property


	Public Function ErzeugeEGVPNachricht(OSCIAdresse As String, Betreff As String, Text As String, Datei As String) As Boolean

		Dim Dateien As List(Of String)

		' An empty file name returns False without calling the list overload and without any
		' message.
		If Len(Datei) > 0 Then
			Dateien = New List(Of String) From {Datei}
			ErzeugeEGVPNachricht = ErzeugeEGVPNachricht(OSCIAdresse, Betreff, Text, Dateien)
		End If

		Dateien = Nothing

	End Function

	Public Function ErzeugeEGVPNachricht(OSCIAdresse As String, Betreff As String, Text As String, Dateien As List(Of String)) As Boolean

		Dim mEGVP As clsEGVP
		Dim mNachricht As clsEGVPNachricht
		Dim Attachments() As String = Nothing

		' A Nothing list, or EGVP not being installed, returns False silently. A message
		' appears only for an empty list or a failed send.
		If Dateien IsNot Nothing Then
			If Dateien.Count > 0 Then
				mEGVP = New clsEGVP
				If mEGVP IsNot Nothing Then
					With mEGVP
						If .IsInstalled Then
							Attachments = Dateien.ToArray()
							mNachricht = New clsEGVPNachricht

							With mNachricht
								.Empfaenger_ID = OSCIAdresse
								' The recipient display name is always "Auswertungsstelle",
								' whatever OSCI address is passed.
								.Empfaenger = "Auswertungsstelle"
								.Betreff = Betreff
								.AZAbsender = Allgemein.Anwender.Name
								.Text = Text
								.Anhaenge = Attachments
							End With

							ErzeugeEGVPNachricht = mEGVP.SendEGVPNachricht(mNachricht)

							If ErzeugeEGVPNachricht = False Then clsRtm.WSMsgBox("Das Erzeugen der EGVP-Nachricht scheint nicht funktioniert zu haben.", "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Exclamation, Nothing)
						End If
					End With
				End If
			Else
				clsRtm.WSMsgBox("Es wurden keine Attachments übergeben.", "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Question, Nothing)
			End If

		End If

	End Function

	Public Function DruckText(Text As String) As String

		Dim DR As WSDatareader
		Dim mSQL As String

		DruckText = String.Empty
		' Single quotes are doubled to keep the SQL string literal intact; for example, a'b is
		' sent as 'a''b'.
		mSQL = "SELECT * FROM EVHilfe WHERE Indexfeld = '" & Replace(Text, "'", "''") & "'"

		DR = OpenWorkshopMDB(mSQL, Nothing, "Gemeinsam/DruckText", Nothing, False, 0)
		If DR IsNot Nothing Then
			' The text is taken from the second column. A DBNull value or a missing row
			' returns an empty string.
			If Not IsDBNull(DR(1)) Then DruckText = DR(1).ToString

			DR.Dispose()
			DR = Nothing
		End If

	End Function

	''' <summary>
	'''  DrucktArtikl15-Jfo-Schreiben
	''' </summary>
	''' <param name="OwnerObject">Parent</param>
	''' <param name="Druckername">Druckername</param>
	''' <param name="Schacht">Druckerschacht</param>
	''' <param name="DocPath">Pfad, unter dem der Doc abgelegt werden soll, falls angegeben</param>
	''' <param name="Vorschau">true, wenn Vorschau gewünscht</param>
	''' <returns>True/false, je nach Ausgangshintergrund</returns>
	Public Function DruckeArtikel15Infoschreiben(OwnerObject As IWin32Window, Druckername As String, Optional Schacht As Integer = Nothing,
 Optional DocPath As String = Nothing, Optional Vorschau As Boolean = False, Optional CopyType As Druck.eCopyTypes = Nothing) As Boolean

		Dim DR As WSDatareader

		Dim Druck As Druck = Nothing
		Dim tDruck As Boolean

		Dim InPdf As Boolean

		If Druck Is Nothing Then
			' Nothing compares as 0 here, so an empty or missing printer name picks the
			' default printer for the given tray. In that case InPdf stays False.
			If Len(Druckername) = Nothing Then
				Druckername = GetDefaultPrinter(Schacht)
			Else
				' Only the exact, case-sensitive name "PDF" sends the output to PrintToPDF
				' under DocPath instead of to a printer.
				InPdf = (Druckername = "PDF")
			End If

			Druck = New Druck(OwnerObject, "GV101", 1, Vorschau)
			With Druck
				' A CopyType equal to the enum's zero value counts as not given and leaves the
				' Druck default in place.
				If CopyType <> Nothing Then .Copytype = CopyType
				.DruckerName = Druckername
				.DruckerschachtNummer = Schacht
			End With
			tDruck = True
		Else
			tDruck = True
		End If
		If tDruck = True Then
			' The reader is opened only to confirm that form 380 exists in Protokoll and is
			' disposed unread. If the form is absent, tDruck becomes False and the error
			' message below is shown.
			DR = OpenWorkshopMDB("SELECT * From Protokoll WHERE ID = " & CStr(380), Nothing, Nothing, Nothing, False, 0)
			If DR IsNot Nothing Then
				Call DR.Dispose()
				Druck.ApplicationName = App.Title
				DruckeSeiten(380, Vorschau, Druck, Nothing, Nothing, False, 0, Nothing, 0, False, False, Nothing, 1, False, 0, Nothing, DocPath,
					Anwender.DienstKurz & " " & Anwender.Name, Nothing, -1, False, False, Nothing, Nothing)
				If Vorschau = False Then
					If InPdf Then
						Druck.PrintToPDF(DocPath, False)
					Else
						Druck.Print(-1)
					End If
				Else
					Druck.Print(True, -1)
				End If

				' Only the non-preview path disposes Druck here; after a preview the object is
				' left as it is.
				If Vorschau = False Then
					If Druck Is Nothing Then
					Else
						Druck.Dispose()
					End If
					Druck = Nothing
				End If
			Else
				tDruck = False
			End If
		End If

		If tDruck = False Then
			WSMsgBox("Das Informationsschreiben konnte nicht gedruckt werden." & vbCr &
	  "Das Formular ""GV 101"" konnte nicht gefunden werden." & vbCr &
	  "Bitte wenden Sie sich an die Hotline.", "Fehler beim Erstellen", WSMsgBoxButtons.OKOnly, TDStandardIcon.Question, Nothing)
		End If

		DruckeArtikel15Infoschreiben = tDruck

	End Function

	''' <summary>
	'''  passt die Spaltenbreite einer Listview 
	''' </summary>
	''' <param name="LstView">Listview, die justiert werden soll</param>
	''' <param name="FormatString">Formatstring der Listview</param>
	''' <param name="RegKey">Registrykey für die Breitendaten</param>
	Public Sub AdjustListView(LstView As ListView, FormatString As String, RegKey As String)
		Dim Breite As String
		Dim Spalten() As String = Nothing

		If LstView Is Nothing Then Exit Sub
		If Len(FormatString) = 0 Or Len(RegKey) = 0 Then Exit Sub

		Breite = clsRtm.RegLesen(clsRtm.HKeys.HKEY_LOCAL_MACHINE, RegKey, "pxSpaltenbreite")
		' The stored value is pipe-separated pixel widths, e.g. "120|80|200". When it is
		' empty, Spalten stays Nothing and every column gets the minimum width.
		If Len(Breite) > 0 Then Spalten = Split(Breite, "|")
		AdjustThisListview(LstView, FormatString, Spalten)

	End Sub

	Public Sub GibMonatsArray(ByRef Daten() As String)

		Dim i As Integer

		' The array is zero-based, so Daten(0) holds the name of month 1 and Daten(11) that of
		' month 12.
		ReDim Daten(11)
		For i = 1 To 12
			Daten(i - 1) = clsCommon.MonthName(i, False)
		Next

	End Sub


	'''<summary>
	''' UtilStatistik-Datenseq (olVbg, GStU, .StatstA)
	'''</summary>
	''' <value>Datenseq</value>
	''' <param name="Jahr">zweistelliges Buchungsjahr</param>
	Public ReadOnly Property StatistikAnfrageStA(Jahr As String) As DatenSeq

		Get
			Dim Datei As String

			' The year is normalized to two digits. "5" becomes Right("105", 2) = "05", an
			' empty string becomes "00", and "2024" becomes "24".
			If Len(Jahr) < 2 Then
				Jahr = Right(100 + Val(Jahr), 2)
			ElseIf Len(Jahr) > 2 Then
				Jahr = Right(Jahr, 2)
			End If

			Datei = MakePath(App_DataDir, DATEISTATISTIKANFRAGESTA)
			' The two-digit year goes into the %1 slot of DATEISTATISTIKANFRAGESTA to form the
			' per-year file name.
			Call InsertMsg(Datei, 1, Jahr)
			If mStatistikAnfrageStA IsNot Nothing Then
				' Only one year's file is cached. A request for another year, compared
				' case-insensitively by file name, replaces the cached DatenSeq with a new
				' one.
				If UCase(mStatistikAnfrageStA.Datei) <> UCase(Datei) Then
					mStatistikAnfrageStA.Dispose()
					mStatistikAnfrageStA = Nothing
				End If
			End If

			If mStatistikAnfrageStA Is Nothing Then mStatistikAnfrageStA = New DatenSeq(Datei, 12,
		 "StatistikStA", False, False, False, False)

			StatistikAnfrageStA = mStatistikAnfrageStA
		End Get
	End Property


	''' <summary>
	'''  passt die Spaltenbreite einer Listview 
	''' </summary>
	''' <param name="LstView">Listview, die justiert werden soll</param>
	''' <param name="FormatString">Formatstring der Listview</param>
	''' <param name="Spaltenbreite">Spaltenbreiten aus einziger Quelle</param>
	Public Sub AdjustListView(ByRef LstView As ListView, FormatString As String, Spaltenbreite() As String)

		If LstView Is Nothing Then Exit Sub
		' Unlike the registry overload, nothing is added when no widths are given. The list
		' view then gets no columns at all.
		If Len(FormatString) > 0 AndAlso IsBound(Spaltenbreite) Then AdjustThisListview(LstView, FormatString, Spaltenbreite)

	End Sub

	Private Sub AdjustThisListview(ByRef LstView As ListView, FormatString As String, Breite() As String)

		Dim mBreite As Integer
		Dim Werte() As String
		Dim iSpalte As Integer

		Dim WerteEinzeln As String
		Dim Ausrichtung As System.Windows.Forms.HorizontalAlignment

		' The format string holds one header per column, separated by "|", e.g.
		' "Name|>Betrag". Columns are appended to any already present, so a second call adds a
		' second set.
		Werte = Split(FormatString, "|")
		If IsBound(Werte) Then
			If IsBound(Breite) Then
				If IntVal(Breite(0)) > BRIEFKOPFOBEN Then
				End If
			End If
			For iSpalte = 0 To UBound(Werte)
				' mBreite is not reset per column. When there are fewer widths than columns,
				' the later columns reuse the last width read. With no widths at all they fall
				' to the minimum below.
				If IsBound(Breite) Then If Not UBound(Breite) < iSpalte Then mBreite = IntVal(Breite(iSpalte))
				' Columns are never narrower than 70 pixels, even when the stored width is
				' smaller or zero.
				If mBreite < 70 Then mBreite = 70
				WerteEinzeln = Werte(iSpalte)

				Select Case Left(WerteEinzeln, 1)
					Case ">"
						Ausrichtung = System.Windows.Forms.HorizontalAlignment.Right
					Case Else
						Ausrichtung = System.Windows.Forms.HorizontalAlignment.Left
				End Select
				' HorizontalAlignment.Left has the value 0, which equals Nothing. So the first
				' character is stripped only for right-aligned columns: ">Betrag" becomes the
				' right-aligned header "Betrag", while "Name" stays "Name".
				If Ausrichtung <> Nothing Then WerteEinzeln = Mid(WerteEinzeln, 2)

				LstView.Columns.Add(WerteEinzeln, mBreite, Ausrichtung)
			Next
		End If

	End Sub


	''' <summary>
	'''  GVProgramm wird ordnungsgemäß beendet
	''' </summary>
	Public Sub CloseAll()

		If mKostenverzeichnis IsNot Nothing Then
			mKostenverzeichnis.Dispose()
			mKostenverzeichnis = Nothing
		End If

		If mKB1 IsNot Nothing Then
			' Commit runs before the file is closed so that pending register changes are
			' written out.
			Call mKB1.Commit()
			Call mKB1.CloseFile()
			mKB1 = Nothing
		End If

		If mKB2 IsNot Nothing Then
			Call mKB2.Commit()
			Call mKB2.CloseFiles()
			mKB2 = Nothing
		End If

		If mRegister IsNot Nothing Then
			mRegister.Close()
			mRegister = Nothing
		End If

		If mADSpeicher IsNot Nothing Then
			mADSpeicher.Dispose()
			mADSpeicher = Nothing
		End If

		If mAbrechnung IsNot Nothing Then
			mAbrechnung.Dispose()
			mAbrechnung = Nothing
		End If

		If mAbrDatenBayern IsNot Nothing Then
			mAbrDatenBayern.Dispose()
			mAbrDatenBayern = Nothing
		End If

		If mAnreden IsNot Nothing Then
			mAnreden.Dispose()
			mAnreden = Nothing
		End If


		If mBuchungsJahr IsNot Nothing Then
			mBuchungsJahr.Dispose()
			mBuchungsJahr = Nothing
		End If

		If mEntfernungen IsNot Nothing Then
			mEntfernungen.Dispose()
			mEntfernungen = Nothing
		End If

		If mGerichtsAZ IsNot Nothing Then
			mGerichtsAZ.Dispose()
			mGerichtsAZ = Nothing
		End If

		If mKalenderColors IsNot Nothing Then
			mKalenderColors.Dispose()
			mKalenderColors = Nothing
		End If

		If mOffene IsNot Nothing Then
			mOffene.Dispose()
			mOffene = Nothing
		End If

		If mEZUDaten IsNot Nothing Then
			mEZUDaten.Dispose()
			mEZUDaten = Nothing
		End If

		If mLastschriften IsNot Nothing Then
			mLastschriften.Dispose()
			mLastschriften = Nothing
		End If

		If mLoeschListe IsNot Nothing Then
			mLoeschListe.Dispose()
			mLoeschListe = Nothing
		End If

		If mPersZUSpeicher IsNot Nothing Then
			mPersZUSpeicher.Dispose()
			mPersZUSpeicher = Nothing
		End If

		If mPostZUSpeicher IsNot Nothing Then
			mPostZUSpeicher.Dispose()
			mPostZUSpeicher = Nothing
		End If


		If mSicherung IsNot Nothing Then
			mSicherung.Dispose()
			mSicherung = Nothing
		End If

		If mStapelNamen IsNot Nothing Then
			mStapelNamen.Dispose()
			mStapelNamen = Nothing
		End If

		If mUeberweisungen IsNot Nothing Then
			mUeberweisungen.Dispose()
			mUeberweisungen = Nothing
		End If

		If mZU840erSpeicher IsNot Nothing Then
			mZU840erSpeicher.Dispose()
			mZU840erSpeicher = Nothing
		End If


		If mStatistikAnfrageStA IsNot Nothing Then
			mStatistikAnfrageStA.Dispose()
			mStatistikAnfrageStA = Nothing
		End If


		' EZUAktiv is a Boolean compared with 0, so this is true only when EZUAktiv is False.
		' With eZU active, the shared databases stay open after CloseAll.
		If EZUAktiv = 0 Then
			' ist hier erst geschlossen worden, um sperr-Twain nicht frei zu geben, wenn
			' eZUdirekt


			DBs.DBs.CloseAll()

		End If

	End Sub

	''' <summary>
	'''  liest einen Text aus der GVText.MDB aus
	''' </summary>
	''' <param name="Textkuerzel">Textkürzel</param>
	''' <param name="Text">Text</param>
	''' <param name="Kurzbezeichnung">Kurzbezeichnung des Textes</param>
	''' <param name="AufStapel">Soll Text auf AP abgelegt werden?</param>
	''' <param name="AlsTermin">Soll Text als Termin gebucht werden</param>
	''' <param name="MitUhrzeit">Soll ein Text mit Uhrzeit gebucht werden</param>
	''' <param name="Zeitraum">Zeitraum - Anzahl der Tage, die angezeigt werden sollen. Falls Nothing, so soll automatisch 3 Tage angezeigt werden</param>
	''' <param name="AnzahlDrucke">Anzahl der Drucke, falls es sich um einen Briefkopf handelt</param>
	''' <param name="UnterschriftNichtDrucken">true, wenn Text in der Unterschriftszeile nicht mit gedruckt werden soll</param>
	''' <returns>true/false</returns>
	Public Function GibText(Textkuerzel As String, ByRef Text As String, ByRef Kurzbezeichnung As String, ByRef AufStapel As Integer,
ByRef AlsTermin As Boolean, ByRef MitUhrzeit As Boolean, ByRef Zeitraum As String, ByRef AnzahlDrucke As Integer, ByRef UnterschriftNichtDrucken As Boolean) As Boolean

		Dim x As clsWSRecord = Nothing

		' The outputs are reset first so that a missing record returns the defaults.
		' AnzahlDrucke and UnterschriftNichtDrucken are not reset and keep the caller's values
		' when nothing is found.
		Text = Nothing
		Kurzbezeichnung = Nothing
		AufStapel = -1
		Zeitraum = Nothing
		AlsTermin = False
		MitUhrzeit = False

		If Len(Textkuerzel) > 0 Then
			If DBs.DBs.Texte IsNot Nothing Then
				x = DBs.DBs.Texte.Records.Index(1).FindRecord(Textkuerzel, Nothing, Nothing, False)
				If x IsNot Nothing Then
					With x
						Kurzbezeichnung = .Fields(2)
						Text = .Fields(3)
						' An empty field 10 leaves AufStapel at -1.
						If Len(.Fields(10)) > 0 Then
							AufStapel = IntVal(.Fields(10))
						End If

						Zeitraum = .Fields(13)
						MitUhrzeit = IntVal(.Fields(12)) <> 0
						AlsTermin = IntVal(.Fields(11)) <> 0
						AnzahlDrucke = IntVal(.Fields(6))
						UnterschriftNichtDrucken = IntVal(.Fields(8)) <> 0
					End With
				End If
			End If
		End If

		' True only when a record with the given short code was found. A missing Texte
		' database also gives False.
		GibText = (x IsNot Nothing)

		x = Nothing
	End Function

	''' <summary>
	'''  Liefert die AktenNr
	''' </summary>
	''' <param name="Register">Register, falls Nothing, wird KB2/GVReg angesprungen</param>
	''' <returns>AktenNr</returns>
	Public Function GibAkte(Register As Enums.eSperren) As DRAkte

		Dim DrNr As String

		GibAkte = Nothing
		' Cancelling the input box returns an empty string, and the result is then Nothing.
		DrNr = InputBox("Bitte DRNr eingeben", "DRNr? - Register=" & Register)

		If Len(DrNr) > 0 Then
			GibAkte = Allgemein.Register.Akte(Register, DrNr, False, Enums.AktenFehler.keinFehler, False)
			' If the number alone is not found, the lookup is retried once with the last two
			' characters of DA8 appended.
			If GibAkte Is Nothing Then GibAkte = Allgemein.Register.Akte(Register, DrNr & Right(DA8, 2), False, Enums.AktenFehler.keinFehler, False)
		End If

	End Function

	Public Function GetSelctedwsRadiobutton(ThisGroup As GroupBox) As Integer

		Dim s As Control

		' The result is 0 when the group is Nothing or when no wsRadiobutton in it is checked.
		' Only direct children are searched, and the first checked one wins.
		If ThisGroup Is Nothing Then Exit Function

		For Each s In ThisGroup.Controls
			If TypeOf s Is wsRadiobutton Then
				If CType(s, wsRadiobutton).Checked Then
					GetSelctedwsRadiobutton = CType(s, wsRadiobutton).IndexWert
					Exit For
				End If
			End If
		Next

	End Function

	Public ReadOnly Property Seite() As Integer
		Get
			Return mSeite
		End Get
	End Property

	''' <summary>
	''' entfernt Sonderzeichen, die für Datenbankdateien notwendig sind (für Bankverwehendungszweck)
	''' </summary>
	''' <param name="A">auszuwertender Text</param>
	''' <returns>ausgewertete Text</returns>
	Public Function ReplaceIllegalCharsBank(A As String) As String
		' Spaces, hyphens and slashes are removed; for example, "12 34-5/6" becomes "123456".
		ReplaceIllegalCharsBank = Replace(Replace(Replace(A, " ", vbNullString), "-", vbNullString), "/", vbNullString)

	End Function

End Module
