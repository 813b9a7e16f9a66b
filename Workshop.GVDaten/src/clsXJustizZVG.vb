' Reads and prepares XJustiz and XMeld message files for one message type at a time. Init must be
' called first: it sets the message type, works out which file to use, sets XMeld and mXMLTyp, and
' either loads version defaults for writing or loads the file for reading. XMLLoad_XMeld then
' reads the XMeld document in XMLLesen into the many m-fields. It finds the root element for the
' message type, which also fixes the final mEreignisID, and then pulls out the search data, the
' authority details, the rejection codes and the result codes. GetNachrichtHeader is independent
' and only reports the root element name of a file.
Imports System.Xml
Imports Workshop.WSRtmNet

Partial Public Class clsXJustizZVG
	Inherits WSRtmNet.WSClass

#Region "Declarations"

	''' <summary>Antwort Registrieren</summary>
	Private Const XMLNachricht_Kopfstelle_BenutzerRegistrieren As String = "Nachricht_Kopfstelle_BenutzerRegistrieren"

	''' <summary>Antwort Meldung</summary>
	Private Const XMLNachricht_Kopfstelle_Meldung As String = "Nachricht_Kopfstelle_Meldung"

	''' <summary>Name der XJustiz-Nachricht ZENVG/GV/Drittauskunft</summary>
	Private Const XMLNAME_XJUSTIZ As String = "xjustiz_nachricht.xml"

	''' <summary>Name der XMeld-Anfrage (ALFRED)</summary>
	Private Const XMLNAME_XMELD_ANFRAGE As String = "xmeld_anfrage.xml"
	''' <summary>Name der XMeld-Antwort (ALFRED)</summary>
	''' <remarks>Wird beim Absenden umbenannt in xmeld_anfrage.xml</remarks>
	Private Const XMLNAME_XMELD_ANTWORT As String = "xmeld_antwort.xml"

	''' <summary>Kba: Name der Registrierungsdatei</summary>
	Private Const XMLNAME_REGKBA As String = "registrierung.xml"

	''' <summary>Schuldnerverzeichnis</summary>
	Private Const KURZSCHULDNERVERZEICHNIS As String = "SVZ"
	''' <summary>Vermögensverzeichnis</summary>
	Private Const KURZVERMOEGENSVERZEICHNIS As String = "VVZ"
	''' <summary>Eintragungsanordnung</summary>
	Private Const KURZEINTRAGUNGSANORDNUNG As String = "EAO"
	''' <summary>Vermögensauskunft</summary>
	Private Const KURZVERMOEGENSAUSKUNFT As String = "VAK"
	''' <summary>Deutsche Rentenversicherung</summary>
	Private Const KURZDEUTSCHERENTE As String = "DRV"
	''' <summary>Kraftfahrtbundesamt</summary>
	Private Const KURZKBA As String = "KBA"
	''' <summary>Meldebehörde</summary>
	Private Const KURZMRA As String = "MRA"
	''' <summary>Vollstreckungsauftrag</summary>
	Private Const KURZVOLLSTRECKUNGSAUFTRAG As String = "GV6"

	''' <summary>Namensraum XMLDS für Intern verwendete XUJustiz-Strukturen</summary>
	Private Const XMLNS_XSI_XJUSTIZ As String = "http://www.xjustiz.de"
	''' <summary>Namensraum XMLDS für Nrw Infos</summary>
	Private Const XMLNS_XSI_ITNRW As String = "http://it.nrw.de/fremdauskunft"
	''' <summary>Namensraum XMLDS für Version und Xsi:schemaLocation</summary>
	Private Const XMLSCHEMA_INSTANCE As String = "http://www.w3.org/2001/XMLSchema-instance"

	''' <summary>
	''' Common base URI for the xinneres namespaces below; each constant appends a schema name and
	''' its major number.
	''' </summary>
	Private Const PRAEFIXINNERES As String = "http://www.osci.de/xinneres/"
	Private Const XMLNS_XIAN_XMELD As String = PRAEFIXINNERES & "allgemeinername/3"
	Private Const XMLNS_XINK_XMELD As String = PRAEFIXINNERES & "basisnachricht/2"
	Private Const XMLNS_XIPA_XMELD As String = PRAEFIXINNERES & "postanschrift/3"
	Private Const XMLNS_XIDA_XMELD As String = PRAEFIXINNERES & "datum/1"

	Private Const XMLNS_XOEVCODE As String = "http://xoev.de/schemata/code/1_0"

	''' <summary>Rubrik für Schuldnerverzeichnis</summary>
	Private Const SACHGEBIETSVZ As String = "Schuldnerverzeichnissachen"
	''' <summary>Rubrik für Vermögensverzeichnis</summary>
	Private Const SACHGEBIETVVZ As String = "Vermögensverzeichnissachen"
	''' <summary>Rollenbezeichnung für ZENVG-Auskünfte</summary>
	Private Const ROLLENBEZEICHNUNG_ZENVG_DRV_AB3_0_0 As String = "Schuldner(in)"

	''' <summary>Namespace Präfix für die xjustiz/xjustiz_nachricht.xml</summary>
	Private Const MYNAMESPACE As String = "x"

	''' <summary>
	''' Namespace prefixes used for XMeld documents, alongside MYNAMESPACE for XJustiz.
	''' </summary>
	Private Const MYNAMESPACE_XMELD As String = "xmeld"

	Private Const MYNAMESPACE_XIAN As String = "xian"
	Private Const MYNAMESPACE_XINK As String = "xink"
	Private Const MYNAMESPACE_XIPA As String = "xipa"
	Private Const MYNAMESPACE_XIDA As String = "xida"

	''' <summary>
	''' Init searches the lower-cased start of an unknown .xml file for this prefix to decide
	''' whether it is an XMeld message.
	''' </summary>
	Private Const XMELDPREFIX As String = "xmeld:"

	Private Const UNBEKANNTEADRESSE As String = "-"

	Private Const GEMEINDESCHLUESSELPREFIX As String = "ags:"

	''' <summary>
	''' Full path of the message file, chosen by Init from the folder or taken as given when
	''' Speicherort already ends in .xml.
	''' </summary>
	Private XMLDateiFullname As String

	Private XML As XmlDocument

	''' <summary>
	''' Document that XMLLoad_XMeld queries; it must already be loaded before that method runs.
	''' </summary>
	Private XMLLesen As XmlDocument

	Private Helper As clsXMLHelper

	''' <summary>
	''' Created lazily by Init and reused on later calls; it supplies the XJustiz or XMeld version
	''' for new files.
	''' </summary>
	Private VersionHelper As clsXMLVersion

	Private mEreignis As String

	''' <summary>
	''' The message type as passed to Init; XMLLoad_XMeld overwrites it with the type whose root
	''' element was actually found.
	''' </summary>
	Private mEreignisID As Enums.eXMLNachrichttyp

	''' <summary>
	''' Internal type: DRV and KBA variants are folded into the generic request or error types so
	''' shared code can test a single value.
	''' </summary>
	Private mEreignisID_Intern As Enums.eXMLNachrichttyp

	Private mSchuldnerAnschriften As String(,)

	Private mAuskunftssperre As Boolean


	Private mKBAArbeitsgaenge As String()


	' Schuldner
	Private mGemeindeschluessel As String


	Private mPLZOrt As String

	Private mStrasse As String

	Private mGeschlechtID As Integer

	Private mStaatGeburtID As Integer

	Private mGeburtsOrt As String

	Private mGeburtsDatum As String

	Private mFirma As String

	Private mWeitererName As String


	Private mGeburtsname As String

	Private mNachname As String

	Private mNamensVorsatz As String

	Private mTitel As String

	Private mVorname As String

	Private mRufname As String

	Private mOrdensOderKuenstlerName As String

	Private mPhonetisch As Boolean

	Private mAnredeID As Integer


	' Globale Daten
	Private mVerfahrensnummer As String

	Private mEmpfaenger As String

	Private mErstellungszeitpunkt As String

	Private mEintragungsgrundID As Integer

	Private mKorrektur_Loeschung As String

	Private mKennungIntern As String


	Private mBearbeitungsID As String

	Private mPrueffallID As String

	Private mPrueffallErklaerung As String


	Private mFehlerText As String

	Private mFehlerCode As String

	Private mStatusText As String

	Private mHinweisText As String

	Private mVvzDatei As String

	Private mBezeichnungAktuell As String

	Private mBezeichnungAlt As String

	Private mKurzBezeichnung As String

	Private mRechtsform As String

	Private mSitz As String

	Private mStaatOrganisationID As Integer

	Private mInlaendischesRegistergericht As Boolean

	Private mRegistergerichtOrt As String

	Private mRegisterart As String

	Private mRegisternummer As String

	Private mRegisterbehoerde As String

	Private mRegisterbezeichnung As String

	''' <summary>True: Es handelt sich um Organisationsdaten</summary>
	Private mOrganisation As Boolean

	Private mGerichtID_ZenVG As String

	Private mGerichtID_Dienstbezeichnung As String


	' Antwortdaten von Drv/Kba
	Private mErgebnisVerarbeitung As String

	Private mGVVorname As String

	Private mGVNachname As String

	Private mDienstBezeichnung As String


	' Reiter VVZ-Auszug
	Private mDatumEintragungsanordnung_Vvz As String


	' Nachrichtendaten anderer Empfänger
	Private mXJustizVersion As String

	Private mXMeldVersion As String

	Private mEmpfaenger_ID As String


	Private ReadOnly mGeschaeftszeichen As String


	Private ReadOnly mBeteiligtennummer As String


	Private ReadOnly mNachname_Alt As String


	Private ReadOnly mNamenszusatz As String


	Private ReadOnly mGeburtsname_Mutter As String


	Private mFamilienstandID As Integer


	Private ReadOnly mPostfachnummer As String


	Private ReadOnly mBeruf As String


	Private ReadOnly mPostleitzahl As String


	Private ReadOnly mGerichtOrganisation As String

	' 05.04.12: für SVZ=Schuldnerverzeichnis
	Private mPfad As String

	Private mVvz_ArtID As Integer

	' 25.05.2012
	Private mAkte As DRAkte

	' 25.01.2014:
	Private mEGVP_User_ID As String

	' 31.03.2014
	Private mAuslesen As Boolean

	' 23.08.2016 RA-MIF Version 3
	Private mDRNr As String
	Private mSchuldnerbezeichnung As String
	Private mSchuldnerAdressen As Workshop.WSRtmNet.Adresse()
	Private mSchuldnerGeburtsname As String
	Private mSchuldnerGeburtsdatum As String
	Private mSchuldnerGeburtsort As String
	Private mSchuldnerGeburtsstaat As String
	Private mSchuldnerGeschlecht As String
	Private mSchuldnerFamilienstand As String
	Private mArbeitgeber As Workshop.WSRtmNet.Adresse()
	Private mRVTraeger As Workshop.WSRtmNet.Adresse
	Private mRVTraegerRechtsform As String
	Private mRechnungAnfragedatum As String
	Private mRechnungTicketnummer As String
	Private mRechnungsbetrag As String
	Private mRechnungWaehrung As String
	Private mRechnungZahlungsfrist As String
	Private mRechnungKassenzeichen As String
	Private mRechnungDatumRechnungsstellung As String
	Private mRechnungVersicherungsnummer As String

	' 13.01.2017: KBA
	Private mFahrzeuge As XmlNode()

	' 30.06.2017: DRV
	Private mPersonen As XmlNode()
	Private mVoraussetzungGueltigerVT As Boolean
	Private mVoraussetzungMindestbetrag As Boolean
	Private mVoraussetzungAnfrageMeldebehoerde As Boolean
	Private mVoraussetzungVermoegensauskunft As Boolean
	Private mVoraussetzungKeineVollstaendigeBefriedigung As Boolean
	Private mAnfrageTyp As String
	Private mZeitraumVon As String

	Private mZulassungsabschnittID As String
	Private mZPOAuskunft_Liste As Enums.eKBAAuskunftListe

	''' <summary>Registrierung als Behörde</summary>
	''' <remarks>Suchanfrage 4101 wurde als Registrierungsanfrage gestellt.</remarks>
	Private mKBARegistrierung As Boolean

	' 27.01.2018: MRA
	Private mIdentifikationsmerkmal As String
	''' <summary>
	''' Search-area municipality key from the XMeld request control information, normalised by
	''' MachGemeindeschluesselKorrekt.
	''' </summary>
	Private mGemeindeschluessel_Suchbereich As String
	Private mTagesvorgangszaehler As String	' im Kennung-Intern enthalten
	''' <summary>
	''' Dwelling nodes from an XMeld reply with result code 01; entries are appended and the array
	''' is not cleared first.
	''' </summary>
	Private mXMeldWohnungen As XmlNode()

	''' <summary>
	''' Rejection code of an XMeld reply; when it is set, the information block is not evaluated.
	''' </summary>
	Private mMRARueckweisungCode As String
	''' <summary>
	''' Result status code of an XMeld reply: "01", "02" or "03" select different evaluation paths.
	''' </summary>
	Private mMRAErgebniscode As String
	Private mBehoerdenkennung As String
	Private mBehoerde As String

	' 09.09.2021 NRW Irgendwas mit Freifeldeinträge
	Private mAnforderungselement As Integer


	''' <summary>
	''' Set to False by Init and to True only after XMLLoad_XMeld has identified the message.
	''' </summary>
	Private mLoaded As Boolean
	Private mFachdatenchild As Enums.eChilds

	Private mXMLTyp As Enums.eXMLTyp
	' False -> es werden Xjustiz-Nachrichten behandelt
	' True  -> es werden XMeld-Nachrichten behandelt

#End Region

#Region "Properties"

	''' <summary>
	''' Set by Init, either from the message type or by detecting the XMeld prefix in the file; it
	''' selects which version XMLVersion returns.
	''' </summary>
	Public XMeld As Boolean

#End Region

#Region "Funktionen zum Erstellen eine XML-Klasse für ein spezielles Ereignis"
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Returns the XMeld version for XMeld messages and the XJustiz version otherwise; both are
	''' filled by Init or by the loader.
	''' </summary>
	Public ReadOnly Property XMLVersion As String
		Get
			If XMeld Then
				Return mXMeldVersion
			Else
				Return mXJustizVersion
			End If
		End Get
	End Property

	''' <summary>
	''' Loads the file and returns the name of its second top-level node, which is the root element
	''' when the file starts with an XML declaration. If the load fails, On Error Resume Next leaves
	''' an empty document, the node count is 0, and an empty string is returned.
	''' </summary>
	Public Function GetNachrichtHeader(XMLDateiFullname As String) As String
		'
		'   Prüfen, ob die Datei lesbar bzw. beschreibbar ist:
		'
		' 31.01.2018
		Dim Header As String = String.Empty
		Dim XML As New XmlDocument

		On Error Resume Next
		XML.Load(XMLDateiFullname)
		If XML IsNot Nothing Then
			If XML.ChildNodes.Count > 1 Then
				Header = XML.ChildNodes.Item(1).Name
			End If
		End If
		XML = Nothing
		Return Header
	End Function

	''' <summary>
	''' Returns True when the instance is ready. For writing (Auslesen False) this means a known XML
	''' type whose version data loaded. For reading it means the file exists and XMLLoad succeeded.
	''' An unknown type is accepted only when reading.
	''' </summary>
	Public Function Init(EreignisID As Enums.eXMLNachrichttyp, Speicherort As String, Optional Auslesen As Boolean = False,
						 Optional NurStatus As Boolean = False, Optional XMeld_Anfrage As Boolean = False) As Boolean
		'
		'   Die Instanz wird für die gewünschte Nachricht initialisiert
		'
		'   Speicherort:
		'        Ist Auslesen = False dann muss der Speicherort hier die zu speichernde XML-Datei enthalten
		'   Ist Auslesen = True dann kann der Speicherort auch ein Dateinamen
		'   sonst ein Pfad sein
		Dim Filename As String


		' Kept across calls so repeated Init calls do not rebuild the version helper.
		If VersionHelper Is Nothing Then VersionHelper = New clsXMLVersion

		Init = False

		' Reset on every call; it is set again below, either by the message type or by what is
		' found in the file.
		XMeld = False

		Dim FileHandle As IO.FileStream
		Dim XJustiz_EOD As Boolean

		' When writing, the message type must be known; when reading, an unknown type is resolved
		' from the file contents.
		If EreignisID = Enums.eXMLNachrichttyp.ntUnbekannt And Not Auslesen Then
			Exit Function
		End If
		mEreignisID = EreignisID
		mEreignisID_Intern = mEreignisID
		Select Case mEreignisID_Intern
			Case Enums.eXMLNachrichttyp.ntUnbekannt
				' 06.03.2018
				If UCase(Right(Speicherort, Len(".xml"))) = UCase(".xml") Then
					' es wurde eine xjustiz_nachricht.xml übergeben
					FileHandle = WSRtmNet.clsRtm.OpenBinary(Speicherort)
					' Only the start of the file, read into a 60-character buffer, is inspected.
					' An XMeld prefix marks an XMeld message, and a bare "<xjustiz/>" marks an
					' empty file, which makes Init return False.
					If Not FileHandle Is Nothing Then
						Filename = Space(60)
						'get the string
						WSRtmNet.clsRtm.WS_Get(FileHandle, 1, Filename)
						WSRtmNet.clsRtm.WS_Close(FileHandle)
						If InStr(LCase(Filename), XMELDPREFIX) > 0 Then
							' es handelt sich um eine XMeld-Nachrichte
							XMeld = True
						Else
							If InStr(LCase(Filename), "<xjustiz/>") > 0 Then
								' ist eine leere Datei
								XJustiz_EOD = True
							End If
						End If
					End If
					FileHandle?.Dispose()
					FileHandle = Nothing
				End If
			' DRV and KBA requests share the generic request handling, so the -1 defaults for
			' gender and marital status further down apply to both.
			Case Enums.eXMLNachrichttyp.ntDRV_Auskunftsersuchen, Enums.eXMLNachrichttyp.ntKBA_Auskunftsersuchen
				mEreignisID_Intern = Enums.eXMLNachrichttyp.ntAuskunftsersuchen
			Case Enums.eXMLNachrichttyp.ntDRV_Fehler, Enums.eXMLNachrichttyp.ntKBA_Fehler
				mEreignisID_Intern = Enums.eXMLNachrichttyp.ntFehler
			' All MRA variants are XMeld messages, which changes the file name chosen below and
			' the version used.
			Case Enums.eXMLNachrichttyp.ntMRA, Enums.eXMLNachrichttyp.ntMRA_Anfrage, Enums.eXMLNachrichttyp.ntMRA_Antwort, Enums.eXMLNachrichttyp.ntMRA_Fehler
				XMeld = True
		End Select

		If Not XJustiz_EOD Then
			' A Speicherort without an .xml ending is treated as a folder, and the standard file
			' name is appended to it.
			If UCase(Right(Speicherort, Len(".xml"))) <> UCase(".xml") Then
				' die herkömmliche Anwendung
				mPfad = Speicherort
				If XMeld Then
					' For a reply, the answer file is preferred and the request file is used when
					' no answer file exists. With XMeld_Anfrage the request file is always used.
					If Not XMeld_Anfrage Then
						XMLDateiFullname = clsRtm.MakePath(mPfad, XMLNAME_XMELD_ANTWORT)
						If Not clsRtm.Exist(XMLDateiFullname) Then
							XMLDateiFullname = clsRtm.MakePath(mPfad, XMLNAME_XMELD_ANFRAGE)
						End If
					Else
						XMLDateiFullname = clsRtm.MakePath(mPfad, XMLNAME_XMELD_ANFRAGE)
					End If
				Else
					XMLDateiFullname = clsRtm.MakePath(mPfad, XMLNAME_XJUSTIZ)
				End If
			Else
				' nur die XMLDatei übergeben
				mPfad = clsRtm.PathName(Speicherort)
				XMLDateiFullname = Speicherort
			End If
			mLoaded = False
			mAuslesen = Auslesen
			' Reading needs an existing file; writing always proceeds because the file is yet to
			' be created.
			If mAuslesen Then
				Init = clsRtm.Exist(XMLDateiFullname)
			Else
				Init = True
			End If
		Else
			Init = False
		End If
		' Init is reset to False here, so the result now depends only on the XML type and the
		' version or load step.
		If Init Then
			' 29.04.2019: Version anpassen
			Init = False
			Select Case mEreignisID
				Case Enums.eXMLNachrichttyp.Min, Enums.eXMLNachrichttyp.ntEintragungsanordnung
					mXMLTyp = Enums.eXMLTyp.eXMLTyp_ZenVG
				Case Enums.eXMLNachrichttyp.ntDRV_Auskunftsersuchen
					mXMLTyp = Enums.eXMLTyp.eXMLTyp_DRV
				Case Enums.eXMLNachrichttyp.ntKBA_Auskunftsersuchen, Enums.eXMLNachrichttyp.ntKBA_Kopfstelle_Registrieren
					mXMLTyp = Enums.eXMLTyp.eXMLTyp_KBA
				Case Enums.eXMLNachrichttyp.ntMRA_Anfrage
					mXMLTyp = Enums.eXMLTyp.eXMLTyp_MRA
				Case Enums.eXMLNachrichttyp.ntZVSTR_GV6
					mXMLTyp = Enums.eXMLTyp.eXMLTyp_GV6
			End Select
			If Not mAuslesen Then
				' mXMLTyp is tested as a number: any non-zero type is treated as known. A zero
				' value produces the warning and leaves Init False.
				If mXMLTyp Then
					Init = VersionHelper.Init(mXMLTyp)
				Else
					clsRtm.WSMsgBox(TypeName(Me) &
							".Init: Der zu erstellende XML-Typ " & CStr(mXMLTyp) & " ist noch nicht bekannt.",
							"Problem", , Declarations.TDStandardIcon.Warning, Nothing)	' 05.03.2020 - 100
				End If
				If Init Then
					' The value -1 marks birth country and organisation country as not yet chosen.
					' For requests, gender and marital status get the same marker.
					If Not XMeld Then
						mXJustizVersion = VersionHelper.XJustizVersion
						mStaatGeburtID = -1
						mStaatOrganisationID = -1
						If mEreignisID_Intern = Enums.eXMLNachrichttyp.ntAuskunftsersuchen Then
							mGeschlechtID = -1
							mFamilienstandID = -1
						End If
					Else
						'   1.6.1.4
						mXMeldVersion = VersionHelper.XMeldVersion
						' XMeld messages only need the gender marker reset, besides taking over
						' the XMeld version.
						mGeschlechtID = -1
					End If
				End If
			Else
				' In read mode the file is parsed by XMLLoad, and NurStatus limits it to status
				' data.
				Init = XMLLoad(XMLDateiFullname, NurStatus)
			End If
		End If
	End Function

#End Region

#Region "Initial erzeugen und laden-Handlers"

	''' <summary>
	''' Builds the xmlns declarations for XMeld selections. The xmeld URI takes the version with its
	''' dots removed, so a version of "2.5.0" would give a URI ending in "250". The other URIs are
	''' fixed.
	''' </summary>
	Private Function BuildXMeldSelectionNamespaces() As String
		'   1.6.1.4
		Dim Namespaces As String

		Namespaces = "xmlns:xmeld='http://www.osci.de/xmeld" & Replace(mXMeldVersion, ".", "") & "' " &
		"xmlns:xian='http://www.osci.de/xinneres/allgemeinername/3' " &
		"xmlns:xipa='http://www.osci.de/xinneres/postanschrift/3' " &
		"xmlns:xida='http://www.osci.de/xinneres/datum/2' " &
		"xmlns:xig='http://www.osci.de/xinneres/geschlecht/1'"

		Return Namespaces
	End Function

	''' <summary>
	''' Reads the XMeld version first, then creates a helper in XMeld mode. It identifies the
	''' message by its root element and fills the fields for request, reply or error. It returns
	''' False and leaves mLoaded unchanged when no expected root element is found.
	''' </summary>
	Private Function XMLLoad_XMeld(Optional NurStatus As Boolean = False) As Boolean
		' 30.05.2012

		' 06.03.2013
		' 28.07.2017
		Dim Adresse As String
		Dim Unterknoten As String
		Dim Personendaten As String
		Dim Namensknoten As String
		Dim Eintrag As Integer
		Dim ItemNr As Integer
		Dim Child As Enums.eChilds
		Dim XmlSelection As String = String.Empty				' 13.01.2017
		Dim Eintraege As String = String.Empty
		Dim EintragListe As String()
		Dim Gemeindeschluessel As String
		Dim SG As WSRtmNet.clsWSRecord
		Dim Orte As WSRtmNet.clsWSRecordSet
		Dim Ok As Boolean
		Dim LastBound As Integer

		mXMeldVersion = XMLVersionAuslesen()
		' Keeps the helper's XMeld version in step with the file just read.
		If VersionHelper IsNot Nothing Then VersionHelper.XMeldVersion = mXMeldVersion

		Helper = New clsXMLHelper With {.IsXMeld = True}

		Ok = False
		'
		'   1. Identifikation der Nachricht
		'
		Select Case mEreignisID
			Case Enums.eXMLNachrichttyp.ntMRA
				' For a generic MRA type, enum values from the reply up to the error type are
				' tried. For an unknown type the scan starts at 1. Any other type tries only
				' itself.
				Eintrag = Enums.eXMLNachrichttyp.ntMRA_Antwort : LastBound = Enums.eXMLNachrichttyp.ntMRA_Fehler
			Case Enums.eXMLNachrichttyp.ntUnbekannt
				Eintrag = 1 : LastBound = Enums.eXMLNachrichttyp.ntMRA_Fehler
			Case Else
				Eintrag = mEreignisID : LastBound = mEreignisID
		End Select

		' Stops at the first root element that exists, and adopts that item number as both the
		' public and the internal message type.
		For ItemNr = Eintrag To LastBound
			Select Case ItemNr
				Case Enums.eXMLNachrichttyp.ntMRA_Antwort
					XmlSelection = "xmeld:datenabruf.personensuche.antwort.1331"
				Case Enums.eXMLNachrichttyp.ntMRA_Anfrage
					XmlSelection = "xmeld:datenabruf.personensuche.suchanfrage.1330"
				Case Enums.eXMLNachrichttyp.ntMRA_Fehler
					XmlSelection = "xmeld:administration.returntosender.0910"
			End Select
			If Len(XmlSelection) > 0 Then
				Helper.XMLMotherNode = XMLLesen.SelectSingleNode(XmlSelection)
				If Helper.XMLMotherNode Is Nothing Then
					If mEreignisID = Enums.eXMLNachrichttyp.ntMRA_Fehler Then
						XmlSelection = "xmeld:administration.returntosender.0910"
						Helper.XMLMotherNode = XMLLesen.SelectSingleNode(XmlSelection)
						If Helper.XMLMotherNode IsNot Nothing Then

						End If
					End If
				End If
			End If
			' Ok reflects only the last attempt, because the loop exits as soon as a node is
			' found.
			If Helper.XMLMotherNode Is Nothing Then
				Ok = False
			Else
				Ok = True
				Helper.XML = XMLLesen
				Helper.NamespaceURI = Me(eNSXML.eNSXML_XMeld)
				mEreignisID_Intern = ItemNr
				mEreignisID = ItemNr
				Exit For
			End If
		Next

		If Ok Then
			Select Case mEreignisID
				Case Enums.eXMLNachrichttyp.ntMRA_Fehler
					Child = Enums.eChilds.echildNachrichtenkopf
					Child = Enums.eChilds.echildrtscontainer	' defaultmäßig
					' For a return-to-sender error, the status text becomes the reason code
					' followed by any supplementary notes, separated by a space. The variable
					' Gemeindeschluessel holds that reason code here.
					Adresse = MakeXMLString("begruendung")
					Gemeindeschluessel = Text(Child, MakeXMLString(Adresse, "grund", "code"), -1, Nothing)
					If Len(Gemeindeschluessel) > 0 Then

						XmlSelection = GibNodeChilds(Child, Adresse, "ergaenzende.hinweise")

						mStatusText = Gemeindeschluessel
						If Len(XmlSelection) > 0 Then
							mStatusText = mStatusText & " " & XmlSelection
						End If

					End If
				Case Enums.eXMLNachrichttyp.ntMRA_Anfrage
					Child = Enums.eChilds.echildNachrichtenkopf	' Absender + Nachrichten-Referenz
					' Assumes the header UUID is present. It is upper-cased, and the reply branch
					' upper-cases its reference UUID the same way, so the two compare equal.
					mKennungIntern = UCase(Helper.XMLMotherNode.SelectSingleNode(MakeXMLString("nachrichtenkopf", "identifikation.nachricht", "nachrichtenUUID")).InnerText)
					' With NurStatus only the identifier is read; the search profile is skipped.
					If Not NurStatus Then
						Child = Enums.eChilds.echildsuchprofil
						Adresse = MakeXMLString("auswahldaten", "name", "name", "nachnameUndVornamen")
						mNachname = Text(Child, MakeXMLString(Adresse, "nachname", "*name"), -1, Nothing)
						mVorname = Text(Child, MakeXMLString(Adresse, "vornamen", "*name"), -1, Nothing)
						Adresse = MakeXMLString("auswahldaten", "geburtsdatum", "geburtsdatum", "*teilbekanntesDatum")

						' jahrMonatTag wird bis einschließlich 1330.2.2.0 explizit gefordert
						mGeburtsDatum = Text(Child, MakeXMLString(Adresse, "*jahrMonatTag"), -1, Nothing)
						If Len(mGeburtsDatum) = 0 Then
							' jahrMonat wird seit 1330.2.3.0 neu hinzugefügt
							mGeburtsDatum = Text(Child, MakeXMLString(Adresse, "*jahrMonat"), -1, Nothing)
							If Len(mGeburtsDatum) = 0 Then
								' jahr wird seit 1330.2.3.0 neu hinzugefügt
								mGeburtsDatum = Text(Child, MakeXMLString(Adresse, "*jahr"), -1, Nothing)
							End If
						End If

						' A value that IsNumeric rejects is dropped, so only digit-only forms
						' reach DateFromIso8601.
						If Len(mGeburtsDatum) > 0 Then
							' Format = CCJJJJMMDD
							If Not IsNumeric(mGeburtsDatum) Then
								mGeburtsDatum = Nothing
							End If
							If Len(mGeburtsDatum) > 0 Then
								mGeburtsDatum = DateFromIso8601(mGeburtsDatum)
							End If
						End If

						mGeburtsOrt = Text(Child, MakeXMLString("auswahldaten", "geburtsort", "geburtsort.inland"), -1, Nothing)
						XmlSelection = Text(Child, MakeXMLString("auswahldaten", "geschlecht", "*code"), -1, Nothing)
						' Gender codes "m" and "w" map to 1 and 2; anything else, including a
						' missing code, maps to 0.
						Select Case XmlSelection
							Case "m"
								mGeschlechtID = 1
							Case "w"
								mGeschlechtID = 2
							Case Else
								' männlich, weiblich, unbekannt
								mGeschlechtID = 0
						End Select

						Adresse = MakeXMLString("auswahldaten", "anschrift")
						mGemeindeschluessel = Text(Child, MakeXMLString(Adresse, "*gemeindeschluessel", "*code"), -1, Nothing)
						' Street, house number and suffix are joined as street, space, number and
						' suffix, so "Hauptstr", "12" and "a" give "Hauptstr 12a".
						mStrasse = Text(Child, MakeXMLString(Adresse, "*strasse"), -1, Nothing) & " " &
						Text(Child, MakeXMLString(Adresse, "*hausnummer"), -1, Nothing) &
						Text(Child, MakeXMLString(Adresse, "*hausnummerBuchstabeZusatzziffer"), -1, Nothing)

						mPLZOrt = Text(Child, MakeXMLString(Adresse, "*postleitzahl"), -1, Nothing)
						' When a municipality key is present, Fields(2) of the first matching
						' record from clsPlzOrt is appended to the postcode after a space.
						If Len(mGemeindeschluessel) > 0 Then
							Orte = clsPlzOrt.OrtsSatzAusGeschl(mGemeindeschluessel)
							If Not Orte Is Nothing Then
								SG = Orte.Record(1, False, False)
								If Not SG Is Nothing Then
									mPLZOrt = mPLZOrt & " " & SG.Fields(2)
								End If
							End If
						End If

						' 26.06.2018: die Suchbereich muss nicht unbedingt als OsciSiegel vorliegen
						Child = Enums.eChilds.echildsteuerungsinformation
						mGemeindeschluessel_Suchbereich = MachGemeindeschluesselKorrekt(Text(Child, MakeXMLString("suchbereich", "gemeindeschluessel", "code"), -1, Nothing), True)
					End If
				Case Enums.eXMLNachrichttyp.ntMRA_Antwort

					' A reply carries the UUID of the original request, which links it to the
					' request's mKennungIntern.
					mKennungIntern = UCase(Helper.XMLMotherNode.SelectSingleNode(MakeXMLString("xmeld:ursprungsnachricht", "nachrichtenUUID")).InnerText)

					Child = Enums.eChilds.echildNachrichtenkopf
					If Not NurStatus Then
						' 26.04.2018
						Adresse = "*autor"
						' 25.09.2018
						mBehoerde = Text(Child, "*behoerdenname", -1, Nothing)
						' The authority line is built as name, then ", street", " number", then
						' the suffix. The town is added after the postcode only when a postcode
						' exists, for example "Amt, Weg 3a, 12345 Ort".
						mBehoerdenkennung = MachGemeindeschluesselKorrekt(Text(Child, MakeXMLString(Adresse, "*behoerdenkennung", "*kennung", "*code"), -1, Nothing), True)

						Unterknoten = MakeXMLString(Adresse, "*anschrift", "*gebaeude")
						XmlSelection = Text(Child, MakeXMLString(Unterknoten, "*strasse"), -1, Nothing)
						If Len(XmlSelection) > 0 Then
							mBehoerde = mBehoerde & ", " & XmlSelection
						End If
						XmlSelection = Text(Child, MakeXMLString(Unterknoten, "*hausnummer"), -1, Nothing)
						If Len(XmlSelection) > 0 Then
							mBehoerde = mBehoerde & " " & XmlSelection
						End If
						XmlSelection = Text(Child, MakeXMLString(Unterknoten, "*hausnummerBuchstabeZusatzziffer"), -1, Nothing)
						If Len(XmlSelection) > 0 Then
							mBehoerde = mBehoerde & XmlSelection
						End If
						XmlSelection = Text(Child, MakeXMLString(Unterknoten, "*postleitzahl"), -1, Nothing)
						If Len(XmlSelection) > 0 Then
							mBehoerde = mBehoerde & ", " & XmlSelection
							XmlSelection = Text(Child, MakeXMLString(Unterknoten, "*wohnort"), -1, Nothing)
							If Len(XmlSelection) > 0 Then
								mBehoerde = mBehoerde & " " & XmlSelection
							End If
						End If

					End If

					Child = Enums.eChilds.echildantwortSuchanfrage
					Adresse = "rueckweisung"
					' A rejection takes precedence: its code is turned into the status text, and
					' the information block is read only when no rejection code exists.
					mMRARueckweisungCode = Text(Child, MakeXMLString(Adresse, "grundDerRueckweisung", "code"), -1, Nothing)	' gibt es hier nicht
					If Len(mMRARueckweisungCode) > 0 Then
						mStatusText = GibRueckweisungTextBehoerdenAuskunft(WSRtmNet.clsRtm.IntVal(mMRARueckweisungCode))
					End If

					If Len(mMRARueckweisungCode) = 0 Then
						Adresse = "auskunft"

						' bei Fehler gibt es nur die Ursprungsnachricht -> Ende
						' Ergebniscode 01: Person eindeutig identifiziert
						' Wohnung

						' Ergebniscode 02: Liste identifizierter Personen
						' Personenliste -> Personendaten

						' Ergebniscode 03: keine Personendaten vorhanden oder gefunden, Begründung, Bedingungen für erneute Anfrage

						Unterknoten = MakeXMLString(Adresse, "ergebnisstatus")

						mMRAErgebniscode = Text(Enums.eChilds.echildantwortSuchanfrage, MakeXMLString(Unterknoten, "code"), -1, Nothing)

						If Len(mMRAErgebniscode) > 0 Then

							Select Case mMRAErgebniscode
								Case "01"
									Unterknoten = MakeXMLString(Adresse, "person")
									' Result 01 holds a single person, so mPersonen gets one
									' element, or becomes Nothing when the person node is missing.
									ReDim mPersonen(0)
									mPersonen(0) = GetNode(Child, Unterknoten, Nothing, -1, Nothing)
									If mPersonen(0) Is Nothing Then
										mPersonen = Nothing
									End If
									Personendaten = MakeXMLString(Unterknoten, "personendaten")

									If Not NurStatus Then
										Namensknoten = MakeXMLString(Personendaten, "name")

										' 26.04.2018
										mIdentifikationsmerkmal = Text(Child, MakeXMLString(Unterknoten, "identifikationsmerkmal", "identifikationsmerkmal"), -1, Nothing)

									End If

									' GibNodeItemNr returns -1 when no dwelling exists; otherwise
									' Eintraege lists the entries separated by "|". For example,
									' "0|1|2" gives three entries and the text "Wohnung 3
									' Einträge".
									ItemNr = GibNodeItemNr(Child, Personendaten, "wohnung", Nothing, Eintraege, Nothing)

									' 24.04.2018: noch den Wohnsitz holen
									If ItemNr > -1 Then
										EintragListe = Split(Eintraege, "|")
										ItemNr = UBound(EintragListe) + 1
										mStatusText = "Wohnung " & CStr(ItemNr) & If(ItemNr > 1, " Einträge", " Eintrag")

										' 09.01.2020
										If Not NurStatus Then
											' The loop index itself selects the dwelling node for
											' GetNode, and each node is appended to
											' mXMeldWohnungen.
											For ItemNr = 0 To UBound(EintragListe)
												Eintrag = WSRtmNet.clsRtm.IntVal(EintragListe(ItemNr))

												If WSRtmNet.clsRtm.IsBound(mXMeldWohnungen) Then
													ReDim Preserve mXMeldWohnungen(UBound(mXMeldWohnungen) + 1)
												Else
													ReDim mXMeldWohnungen(0)
												End If
												mXMeldWohnungen(UBound(mXMeldWohnungen)) = GetNode(Child, MakeXMLString(Personendaten, "wohnung"), Nothing, ItemNr, Nothing)

											Next
										End If

									End If
									' Ensures a status text even when the person has no dwelling
									' entries.
									If Len(mStatusText) = 0 Then
										mStatusText = "Antwort erhalten"
									End If

								Case "02"
									' Result 02 lists several persons. They are counted the same
									' way as the dwellings and, unless only status is requested,
									' appended to mPersonen.
									ItemNr = GibNodeItemNr(Child, Adresse, "person", Nothing, Eintraege, Nothing)
									If ItemNr > -1 Then
										EintragListe = Split(Eintraege, "|")
										ItemNr = UBound(EintragListe) + 1
										mStatusText = "Personenliste  " & CStr(ItemNr) & If(ItemNr > 1, " Einträge", " Eintrag")

										' 26.04.2018
										If Not NurStatus Then
											For ItemNr = 0 To UBound(EintragListe)
												Eintrag = WSRtmNet.clsRtm.IntVal(EintragListe(ItemNr))

												If WSRtmNet.clsRtm.IsBound(mPersonen) Then
													ReDim Preserve mPersonen(UBound(mPersonen) + 1)
												Else
													ReDim mPersonen(0)
												End If
												mPersonen(UBound(mPersonen)) = GetNode(Child, MakeXMLString(Adresse, "person"), Nothing, ItemNr, Nothing)

											Next
										End If
									End If

								Case "03"
									' Result 03 found no person data, so only the status text
									' derived from the code is set.
									mStatusText = GibErgebnisstatusTextBehoerdenAuskunft(WSRtmNet.clsRtm.IntVal(mMRAErgebniscode))

							End Select

						End If
					End If

			End Select
			' Reached only after a root element was identified, even if some fields stayed empty.
			mLoaded = True
		End If
		Return Ok
	End Function

	''' <summary>
	''' Returns the same root element name that XMLLoad_XMeld uses to recognise an XMeld request.
	''' </summary>
	Public ReadOnly Property XMLNachrichtMRA_Anfrage As String
		Get
			Return "xmeld:datenabruf.personensuche.suchanfrage.1330"
		End Get
	End Property

	''' <summary>
	''' Root element name of an XMeld reply, as used for identification in XMLLoad_XMeld.
	''' </summary>
	Public ReadOnly Property XMLNachrichtMRA_Antwort As String
		Get
			Return "xmeld:datenabruf.personensuche.antwort.1331"
		End Get
	End Property

	''' <summary>
	''' Root element name of an XMeld return-to-sender message, which XMLLoad_XMeld treats as the
	''' MRA error type.
	''' </summary>
	Public ReadOnly Property XMLNachrichtMRA_Antwort_technischerFehler As String
		Get
			Return "xmeld:administration.returntosender.0910"
		End Get
	End Property

#End Region

End Class
