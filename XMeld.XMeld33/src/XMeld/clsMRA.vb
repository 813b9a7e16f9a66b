' Drives a two-page wizard that queries the resident registry (Melderegister) about one debtor of
' a case file, then assembles an XMeld 3.3 search request of message type 1330. Go loads the case
' file named in the arguments. InitAssi gathers defaults from the registry and the case, then
' opens the wizard. The wizard events then work page by page: AssLoadPage shows the stored field
' values, AssValidate checks the input and AssSaveResults writes it back into the class fields.
' AssReady runs last: it saves the bailiff's name and signing choice, builds header, requesting
' office and control data, and records a statistic and a case event.
Imports XMeld.XMeld33
Imports Workshop
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten.clsEGVP

Namespace Global.XMeld
Public Class clsMRA
    Inherits WSClass

    ''' <summary>
    ''' Page numbers and per-page control indexes share this enum. apgAllgemein and apgName number
    ''' the pages, and ctInfo to ctSignieren (1 to 6) index the first page's controls. Numbering
    ''' restarts at ctPar38BMG = 1, so ctSchNachname to ctGeschlecht run 2 to 10 on the second page.
    ''' Values repeat, and each one only has meaning together with the page it is used on.
    ''' </summary>
    Private Enum eCtrls
        apgAllgemein = 1
        apgName = 2
        ctInfo = 1
        ctSchuldnerwahl
        ctGVNachname
        ctGVVorname
        ctGrundErmittlung
        ctSignieren
        ctPar38BMG = 1
        ctSchNachname
        ctSchVorname
        ctOrdensname
        ctPhonetisch
        ctStrasse
        ctPLZOrt
        ctGeburtsdatum
        ctGeburtsort
        ctGeschlecht
        ctMRANaechstesFeld = 6
    End Enum
    ''' <summary>
    ''' Reason for the inquiry, chosen on page one. Only mraGrundErm755ZPO leads to a statistic
    ''' entry in Assi_AssReady.
    ''' </summary>
    Private Enum eMRAGrundErmittlung
        mraGrundErm755ZPO = 1
        mraGrundErm882cZPO
    End Enum
    ''' <summary>
    ''' Used both as the wizard caption and to look up an already open wizard in InitAssi, so a
    ''' second wizard with this caption is not opened.
    ''' </summary>
    Private Const FRMCAPTION = "Anfrage Melderegister"
    ''' <summary>
    ''' Registry subkeys below the program key. The bailiff's name is stored with the EGVP list
    ''' settings, the e-mail copy flag is read from the ZVG key, and the signing option has its own
    ''' MRA key.
    ''' </summary>
    Private ReadOnly REGKEY_ALLGEMEIN As String = clsCommon.PROG_ID & "\EGVP-Liste"
    Private ReadOnly REGKEY_ZVG As String = clsCommon.PROG_ID & "\ZVG"
    Private ReadOnly REGKEY_MRA As String = clsCommon.PROG_ID & "\MRA"
    ''' <summary>
    ''' Message under construction. CreateXMeldNachricht1330 creates it anew on every call, and each
    ''' Create* step returns False while it is Nothing.
    ''' </summary>
    Private mNachricht1330 As XMeld.XMeld33.datenabrufpersonensuchesuchanfrage1330
    ''' <summary>
    ''' Case file loaded in Go. InitAssi, the page handlers and AssReady use it without a null
    ''' check, so Go only opens the wizard after it has loaded.
    ''' </summary>
    Private mAkte As GVDaten.DRAkte
    Private ReadOnly mSafeIDEmpfaenger As String
    Private mDRNr As String
    ''' <summary>
    ''' Official municipality key of the place entered on page two. Assi_AssValidate sets it, and
    ''' the message header uses it as the reader's authority code.
    ''' </summary>
    Private mGemeindeSchluessel As String
    Private ReadOnly mIdentifikationsmerkmal As String
    Private ReadOnly mOrdensOderKuenstlerName As String
    ''' <summary>
    ''' ReadOnly and not set by the constructor, so it keeps 0, which makes CreateXMeldSteuerung
    ''' send the whole element list.
    ''' </summary>
    Private ReadOnly mAnforderungselement As Integer
    ''' <summary>
    ''' Arguments given to the constructor. Go substitutes them only when the caller's GoParams.Args
    ''' exists but is empty.
    ''' </summary>
    Private ReadOnly mArgs As Dictionary(Of String, Object)
    Private mBeteiligter As GVDaten.Enums.eBeteiligter
    Private mSpeicherOrtXML As String
    Private mSignieren As Boolean
    Private meMailKopie As Boolean
    ''' <summary>
    ''' Display names ("Name1 Name2") of the case's debtors, in case order. The option group on page
    ''' one lists them, and its result goes into mSchuldnerNr.
    ''' </summary>
    Private mSchuldner As List(Of String)
    Private mSchuldnerNr As Integer
    Private mGVNachname As String
    Private mGVVorname As String
    Private mDienstBezeichnung As String
    Private mEGVP As clsEGVP
    Private mSafeID As String
    ''' <summary>
    ''' Caption of the info label on page one. AnalyseData fills it with the case summary, and
    ''' InitAssi appends the EGVP account data.
    ''' </summary>
    Private mInfoText As String
    Private mSchuldnerNeueinlesen As Boolean
    Private mAuskunftsperre As Boolean
    Private mNachrichttyp As GVDaten.Enums.eXMLNachrichttyp
    Private mSucheNachname As String
    Private mTitel As String
    Private mSucheGeburtsname As String
    Private mSucheVorname As String
    Private mSucheOrdensOderKuenstlerName As String
    Private mSuchePhonetisch As Boolean
    Private ReadOnly mSucheGemeindeschluessel As String
    Private mSuchePLZOrt As String
    Private mSucheStrasse As String
    Private mSucheGeburtsdatum As String
    Private mSucheGeburtsort As String
    Private mSucheGeschlechtID As eGeschlecht
    ''' <summary>
    ''' Option list in the wizard's "&amp;n. text|..." form for the sex choice. Validation of page
    ''' two accepts options 2 to 5 as a search detail.
    ''' </summary>
    Private mWLGeschlechter As String
    Private mMRAGrundErmittlung As eMRAGrundErmittlung
    ''' <summary>
    ''' When True, the surname field becomes the first control of page one the next time that page
    ''' loads. AssLoadPage resets it right after use.
    ''' </summary>
    Private mVor_NachnameKorrigieren As Boolean
    ''' <summary>
    ''' Whether the § 38 BMG link label reported a click, so the label's state is restored when page
    ''' two is shown again.
    ''' </summary>
    Private mLinkClicked As Boolean
    Private ReadOnly mOrganisation As Boolean
    Private mIDRegisterart_Mobiliar As Integer
    Private mRegisternummer As String
    Private mIDRechtsform As Integer
    Private mGeburtsstaat As String
    Private mIDGeburtsstaat As Integer
    Private mIDAnrede As Integer
    Private mSchFax As String
    Private mScheMail As String
    Private mSchRec As clsWSRecord
    Private mOrtsteil As String
    Private mNamensVorsatz As String
    Private mWeitererName As String
    Private mAnschriftenZusatz As String
    Private mRufname As String
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below receive the wizard's initialize, load,
    ''' validate, save, click and ready events.
    ''' </summary>
    Private WithEvents Assi As frmWSAssistent
    Private mBezeichnungAktuell As String
    Private mRegistergerichtOrt As String
    Private mSitz As String
    Private mIDStaatOrganisation As Integer
    Private mWLStaaten() As String
    ''' <summary>
    ''' Filled once by WLRechtsformenAnzeige from "content=display" entries. FindRechtsformID
    ''' searches the content array, and index i corresponds to ID i + 1.
    ''' </summary>
    Private mWLRechtsformenInhalt() As String
    Private mWLRechtsformenAnzeige() As String
    ''' <summary>
    ''' Filled once by GetWLRegisterart_Mobiliar from "Kennung@Text" entries. FindRegisterartID
    ''' searches the Kennung array.
    ''' </summary>
    Private mWLRegisterart_Mobiliar_Kennung() As String
    Private mWLRegisterart_Mobiliar_Text() As String
    Private mSchuldnerAnschriften(,) As String
    Private mIDAnschriftenTyp As Integer
    Private mAnschriftenIDs As String
    ''' <summary>
    ''' Only keeps the optional arguments. Nothing is loaded until Go runs.
    ''' </summary>
    Public Sub New(Optional Args As Dictionary(Of String, Object) = Nothing)
        MyBase.New()

        mArgs = Args

    End Sub
    ''' <summary>
    ''' Handles program ID 91218 only; any other ID returns DialogResult.No. OK requires all of
    ''' these: the federal state takes part in the procedure, arguments were passed, the case file
    ''' loaded, and InitAssi succeeded.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        Dim rc As DialogResult = DialogResult.No
        Dim Fehler As AktenFehler

        MyBase.Go(GoParams)
        ' An empty argument dictionary is replaced by the constructor's arguments. A Nothing
        ' dictionary is left alone, and then no case is loaded at all.
        If GoParams.Args IsNot Nothing Then
            If GoParams.Args.Count = 0 Then
                If mArgs IsNot Nothing Then GoParams.Args = mArgs
            End If
        End If

        ' The EGVP helper must exist before LandGesperrt, which asks it whether the state is
        ' excluded.
        If mEGVP Is Nothing Then mEGVP = New clsEGVP
        Select Case GoParams.ProgID.ID
            Case 91218
                If Not LandGesperrt() Then
                    If GoParams.Args IsNot Nothing Then
                        With GoParams.Args
                            ' "Akte" takes precedence over "DRNR" when both keys are present. With
                            ' neither key, mDRNr keeps its previous value for the lookup.
                            If .ContainsKey("Akte") Then
                                mDRNr = .Item("Akte").ToString
                            ElseIf .ContainsKey("DRNR") Then
                                mDRNr = .Item("DRNR").ToString
                            End If

                            mAkte = GVDaten.Allgemein.Register.Akte(eSperren.alle, mDRNr, False, Fehler, False)

                            If mAkte IsNot Nothing Then
                                If InitAssi() Then rc = DialogResult.OK
                            End If
                        End With
                    End If
                End If
        End Select

        Return rc

    End Function
    ''' <summary>
    ''' Returns True, after telling the user, when the EGVP helper reports the user's federal state
    ''' as not part of the MRA procedure. Go then stops without opening the wizard.
    ''' </summary>
    Private Function LandGesperrt() As Boolean
        Dim rc As Boolean = mEGVP.CheckEGVPLandGesperrt(GVDaten.Enums.eEGVPNachrichtenTyp.eEGVPNachrichtMRA)

        If rc Then
            clsRtm.WSMsgBox("Funktion gesperrt" & vbCr &
                            "Ihr Bundesland " &
                            GVDaten.Allgemein.LandName(Declarations.eBundeslaender.KEIN, False) &
                            " ist dem gewünschten Verfahren (noch) nicht beigetreten. Sie können diese Funktion daher leider (noch) nicht nutzen.", "Hinweis")
        End If

        Return rc

    End Function
    ''' <summary>
    ''' Sets the party type from the case and fills mInfoText with the case summary; InsertMsg and
    ''' InsertMsgNr replace the %1 to %4 placeholders in place. Because it assigns mInfoText afresh,
    ''' it has to run before InitAssi appends the EGVP lines.
    ''' </summary>
    Private Sub AnalyseData()

        Dim GlaeubigerZeile As String
        Dim Akte As DRAkte

        If mAkte IsNot Nothing Then
            Akte = mAkte

            ' Juristic creditors count as JuristischePerson, all others as NatuerlichePerson;
            ' InitAssi applies the same rule while mBeteiligter is still unset.
            mBeteiligter = If(Akte.Juristisch, eBeteiligter.JuristischePerson, eBeteiligter.NatuerlichePerson)

            mInfoText = "DR-Nr. %1, Art d. Auftrags: %2" & vbCrLf &
                      "Gläubiger: %3" & vbCrLf &
                      "Anzahl Schuldner: %4"

            ' Creditor line: Name1, then Name2 only when it is not empty, then PLZ/place. For
            ' example, "Stadtwerke, Kasse, 12345 Ort", or without Name2 "Stadtwerke, 12345 Ort".
            With Akte.Glaeubiger
                GlaeubigerZeile = .Name1
                If Len(.Name2) > 0 Then GlaeubigerZeile = GlaeubigerZeile & ", " & .Name2
                GlaeubigerZeile = GlaeubigerZeile & ", " & .PLZOrt
            End With

            clsRtm.InsertMsg(mInfoText, 1, GVDaten.Allgemein.MachDRNr6st(Akte.DRNr, True))
            clsRtm.InsertMsg(mInfoText, 2, Akte.ArtAuftrag)
            clsRtm.InsertMsg(mInfoText, 3, GlaeubigerZeile)
            clsRtm.InsertMsgNr(mInfoText, 4, Akte.AnzahlSchuldner)

        End If

    End Sub
    ''' <summary>
    ''' Prepares all defaults and opens the wizard, returning True only when EGVP is installed. If a
    ''' wizard with the same caption is already open, that one gets the focus, no second one is
    ''' created, and True is still returned.
    ''' </summary>
    Private Function InitAssi() As Boolean
        Dim rc As Boolean
        Dim Form As Form = Nothing
        Dim SchuldnerName As String, AnzSchuldner As Integer

        ' Fills the party type only while it is below NatuerlichePerson, i.e. still unset.
        ' Juristic cases become JuristischePerson.
        If mBeteiligter < eBeteiligter.NatuerlichePerson Then
            mBeteiligter = If(mAkte.Juristisch, eBeteiligter.JuristischePerson, eBeteiligter.NatuerlichePerson)
        End If

        mSpeicherOrtXML = WSStart.App_DataDir
        mSignieren = False

        meMailKopie = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY_ZVG, "eMailKopie"))

        mGVNachname = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY_ALLGEMEIN, "GVNachname")
        mGVVorname = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY_ALLGEMEIN, "GVVorname")
        mDienstBezeichnung = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY_ALLGEMEIN, "Dienstbezeichnung")

        mWLGeschlechter = "&1. unbekannt|&2. weiblich|&3. sächlich|&4. männlich|&5. divers"

        ' Falls back to the logged-in user's name with an initial capital and a lower-case rest,
        ' e.g. "MÜLLER" becomes "Müller". This matters because validation of page one rejects
        ' all-capital names.
        If Len(mGVNachname) = 0 Then mGVNachname = Left(GVDaten.Allgemein.Anwender.Nachname, 1) & LCase(Mid(GVDaten.Allgemein.Anwender.Nachname, 2))
        If Len(mGVVorname) = 0 Then mGVVorname = Left(GVDaten.Allgemein.Anwender.Vorname, 1) & LCase(Mid(GVDaten.Allgemein.Anwender.Vorname, 2))

        If mAkte IsNot Nothing Then
            With mAkte
                mSchuldner = New List(Of String)
                ' Debtors are read with indexes 1 to AnzahlSchuldner. mSchuldnerNr = 1 preselects
                ' the first one, and the chosen number is later written to
                ' mAkte.AktuellerSchuldner.
                For AnzSchuldner = 1 To .AnzahlSchuldner
                    SchuldnerName = .Schuldner(AnzSchuldner).Name1
                    If Len(.Schuldner(AnzSchuldner).Name2) > 0 Then SchuldnerName = SchuldnerName & " " & .Schuldner(AnzSchuldner).Name2
                    mSchuldner.Add(SchuldnerName)
                Next
                mSchuldnerNr = 1
            End With

            ' AnalyseData runs before the EGVP block, which appends its text to the mInfoText that
            ' AnalyseData creates.
            AnalyseData()

        End If

        With mEGVP
            ' Without an installed EGVP client the wizard is not opened, and the user sees the
            ' helper's error description.
            If .IsInstalled Then
                rc = True
                mSafeID = mEGVP.SafeID
                mInfoText = mInfoText & vbCrLf & vbCrLf & "EGVP mit folgenden Daten eingerichtet:" & vbCrLf &
                            "Benutzer: " & mEGVP.BenutzerName & vbCrLf &
                            "ID: " & mSafeID
            Else
                clsRtm.WSMsgBox("Probleme mit EGVP" & vbCr & .ErrorDescription, "EGVP-Nachrichten")
                rc = False
            End If
        End With

        If rc Then
            ' Form stays Nothing when no wizard with this caption is open. Otherwise the existing
            ' form is focused instead of building a new one.
            WSAllgemeinCode.GibForm(Form, "frmWSAssistent", FRMCAPTION)
            If Form Is Nothing Then
                GVDaten.Allgemein.Bereich_Sperren(eSperren.alle)

                Assi = New frmWSAssistent

                With Assi
                    .RegistryName = "assAnfrage Melderegister"
                    .AutoTitleWidth = True

                    .SymbolSize = wsIcons.eIconSizes.X32
                    .Symbol = wsIcons.eIcons.LOESCHEN

                    .FormCaption = FRMCAPTION

                    ' Two steps, matching the page numbers apgAllgemein (1) and apgName (2) that
                    ' every event handler switches on.
                    .AnzahlSchritte = 2
                    .Schritt(1) = "Allgemein"
                    .Schritt(2) = "Name"

                    .MinimumSize = New Size(1000, 900)

                    .Go(GoParams)

                End With
            Else
                clsRtm.WSSetFocus(Form)
                Form = Nothing
            End If
            mSchuldnerNeueinlesen = True

            mAuskunftsperre = mAkte.Auskunftsperre
        End If

        Return rc

    End Function
    ''' <summary>
    ''' Fills the message header with: a new UUID, type code 1330 and the creation time; the
    ''' registry as reader, addressed by the municipality key from page two; and the bailiff as
    ''' author, with contact and address from Adr. Returns False with a notice when Adr is Nothing,
    ''' and False silently when no message object exists.
    ''' </summary>
    Private Function CreateNachrichtenKopfG2G(Adr As Workshop.WSRtmNet.Adresse) As Boolean
        Dim rc As Boolean
        Dim VorwahlName As String = String.Empty
        Dim erreichbarkeit1_kennung As String = String.Empty
        Dim UmlStrasse As String = String.Empty
        Dim UmlWOrt As String = String.Empty
        Dim Dateiname As String = String.Empty
        Dim UUID As String = String.Empty

        If mNachricht1330 IsNot Nothing Then
            If Adr IsNot Nothing Then
                With Adr
                    UmlStrasse = .Strasse
                    UmlWOrt = .PLZOrt
                    Dim PLZ As String = UmlStrasse
                    GVDaten.Allgemein.MachPLZOrt(UmlWOrt, PLZ, 0)

                    With mNachricht1330.nachrichtenkopf
                        With .identifikationnachricht
                            .nachrichtenUUID = clsRtm.GUIDToString
                            .nachrichtentyp.code = "1330"
                            .erstellungszeitpunkt = Now
                            .nachrichtentyp.listVersionID = "3.2"
                        End With

                        With .leser.behoerdenkennung
                            .praefix.listVersionID = "16"
                            .praefix.code = "ags"

                            .kennung.listURI = "urn:de:bund:destatis:bevoelkerungsstatistik:schluessel:ags"
                            .kennung.listVersionID = "2021-11-30"
                            .kennung.code = mGemeindeSchluessel
                        End With
                        .leser.behoerdenname = "*Melderegister"

                        With .autor
                            With .behoerdenkennung
                                .praefix.listVersionID = "16"
                                .praefix.code = "dbs"

                                .kennung.listURI = "urn:xoev-de:bund:bmi:bit:codeliste:dvdv.behoerdenschluessel"
                                .kennung.listVersionID = "82"
                                .kennung.code = "050010010000"
                            End With

                            ' Author contact and address come from the same Adr that
                            ' CreateAbrufendeStelle receives, so header and requesting office
                            ' carry identical data.
                            .erreichbarkeit(0) = CreateKommunikation(Adr)
                            .anschrift.Item = CreateAnschrift(Adr)

                            .behoerdenname = "Gerichtsvollzieher"
                        End With

                    End With
                End With

                rc = True

            Else
                rc = False
                clsRtm.WSMsgBox("Es wurde keine Adresse für die Kopferstellung übergeben.", "Hinweis")
            End If
        End If

        Return rc

    End Function
    ''' <summary>
    ''' Builds the single contact entry from the first non-empty of e-mail (code 01), telephone (02)
    ''' and mobile (03). With none of them filled, code and identifier stay empty strings. Returns
    ''' Nothing for a Nothing address.
    ''' </summary>
    Private Function CreateKommunikation(Adr As Workshop.WSRtmNet.Adresse) As XMeld.XMeld33.Kommunikation
        Dim rc As XMeld.XMeld33.Kommunikation = Nothing
        Dim art As String = String.Empty
        Dim Kontakt As String = String.Empty

        If Adr IsNot Nothing Then
            rc = New XMeld.XMeld33.Kommunikation

            With rc
                With .kanal
                    .listURI = "urn:de:xoev:codeliste:erreichbarkeit"
                    .listVersionID = "1"
                End With

                If Len(Adr.Email) > 0 Then
                    art = "01"
                    Kontakt = Adr.Email

                ElseIf Len(Adr.Telefon) > 0 Then
                    art = "02"
                    Kontakt = Adr.Telefon

                ElseIf Len(Adr.Mobil) > 0 Then
                    art = "03"
                    Kontakt = Adr.Mobil

                End If

                .kanal.code = art
                .kennung = Kontakt
            End With

        End If

        Return rc

    End Function
    ''' <summary>
    ''' Returns either a PO box address or a building address as Object, so one call serves both
    ''' kinds of anschrift.Item. Adr must not be Nothing, because its fields are read without a
    ''' check.
    ''' </summary>
    Private Function CreateAnschrift(Adr As Workshop.WSRtmNet.Adresse) As Object
        Dim rc As Object = Nothing
        Dim UmlStrasse As String = String.Empty
        Dim UmlWOrt As String = String.Empty
        Dim PLZ As String
        Dim Offset As Integer
        Dim PF_Nr As String = Nothing
        Dim strHsNr As String
        Dim HausNrZusatz As String

        With Adr
            UmlStrasse = .Strasse
            UmlWOrt = .PLZOrt
        End With

        PLZ = GVDaten.Allgemein.MachPLZOrt(UmlWOrt, Nothing, 0)
        PF_Nr = Nothing
        ' PO box detection, first check: "POSTFACH " anywhere in the street. For example,
        ' "Postfach 1234" gives offset 1 and PF_Nr = Mid(…, 1 + 9) = "1234".
        Offset = InStr(UCase(UmlStrasse), "POSTFACH ")

        If Offset = 0 Then
            ' "PF" only counts as a separate word. The leading space lets it match at the very
            ' start and makes the offset equal the position of "P" in the unpadded text. For
            ' example, "Amt PF 7" gives offset 5 and PF_Nr = Mid(…, 5 + 3) = "7".
            Offset = InStr(" " & UCase(UmlStrasse), " PF ")
            If Offset > 0 Then PF_Nr = Mid(UmlStrasse, Offset + Len("PF "))
        Else
            PF_Nr = Mid(UmlStrasse, Offset + Len("POSTFACH "))
        End If

        ' Only text after the keyword makes a PO box address. "Postfach" with nothing after it
        ' falls through to a building address.
        If Len(PF_Nr) > 0 Then

            rc = New XMeld.XMeld33.PostalischeInlandsanschriftPostfachanschrift
            With CType(rc, XMeld.XMeld33.PostalischeInlandsanschriftPostfachanschrift)
                .postfach = PF_Nr
                .wohnort = UmlWOrt
                .postleitzahl = PLZ
            End With
        Else

            rc = New XMeld.XMeld33.PostalischeInlandsanschriftGebaeudeanschrift
            With CType(rc, XMeld.XMeld33.PostalischeInlandsanschriftGebaeudeanschrift)
                strHsNr = GVDaten.Allgemein.MachStrasseHsNr(UmlStrasse)
                HausNrZusatz = GVDaten.Allgemein.MachHausnrZusatz(strHsNr)

                .hausnummer = strHsNr

                ' Suffixes of one or two characters go to the letter/extra-digit field and are
                ' cleared there. Longer suffixes end up in zusatzangaben instead.
                If (Len(HausNrZusatz) > 0) And (Len(HausNrZusatz) <= 2) Then
                    .hausnummerBuchstabeZusatzziffer = HausNrZusatz
                    HausNrZusatz = Nothing
                End If
                .postleitzahl = PLZ
                If Len(HausNrZusatz) > 0 Then .zusatzangaben = HausNrZusatz
                .strasse = UmlStrasse
                .wohnort = UmlWOrt
            End With
        End If

        Return rc

    End Function
    ''' <summary>
    ''' Describes the requesting office as not a security authority, with the user's contact,
    ''' address and job title, the case number as file reference, and "Adressermittlung" as reason.
    ''' Returns False only when no message object exists.
    ''' </summary>
    Private Function CreateAbrufendeStelle(Adr As Workshop.WSRtmNet.Adresse) As Boolean
        Dim rc As Boolean

        If mNachricht1330 IsNot Nothing Then
            With mNachricht1330
                With .datenAbrufendeStelle
                    .sicherheitsbehoerde = False

                    With .abrufberechtigteStelle
                        .erreichbarkeit(0) = CreateKommunikation(Adr)
                        .anschrift.Item = CreateAnschrift(Adr)
                        .behoerdenname = GVDaten.Allgemein.Anwender.Dienstbezeichnung
                    End With
                    .aktenzeichen = mDRNr
                    .anlassDesAbrufs = "Adressermittlung"
                    .kennung = mSafeIDEmpfaenger
                End With
                rc = True
            End With
        End If

        Return rc

    End Function
    ''' <summary>
    ''' Returns Nothing when mIdentifikationsmerkmal is empty, otherwise that value.
    ''' </summary>
    Private Function XMeldSuchProfil() As XMeld.XMeld33.typePersonensucheSuchprofil
        Dim rc As Object = Nothing

        If Len(mIdentifikationsmerkmal) > 0 Then
            rc = mIdentifikationsmerkmal
        End If

        Return rc

    End Function
    ''' <summary>
    ''' Succeeds whenever the message object exists. CreateXMeldNachricht1330 checks it before
    ''' writing the control data.
    ''' </summary>
    Private Function CreateSuchprofil() As Boolean
        Dim rc As Boolean

        If mNachricht1330 IsNot Nothing Then
            With mNachricht1330
                With .suchprofil

                End With
            End With

            rc = True
        End If

        Return rc

    End Function
    ''' <summary>
    ''' Lists the requested data elements. The codes come from the "XMeld/MRAElemente" setting as a
    ''' "|"-separated string, or from the built-in list when the setting is empty or the program
    ''' runs in the IDE.
    ''' </summary>
    Private Function CreateXMeldSteuerung() As List(Of XMeld.XMeld33.CodeDatenabrufPersonensucheAnforderungselement)
        Dim rc As New List(Of XMeld.XMeld33.CodeDatenabrufPersonensucheAnforderungselement)
        Dim Anforderungselemente As String
        Dim Elemente As String()
        Dim CodeElement As New XMeld.XMeld33.CodeDatenabrufPersonensucheAnforderungselement

        Dim iCode As Integer

        ' 1 | Personensuche, Auswahlinformationen, dazu gehören: [Nachnamen, Vornamen, frühere Namen, Wohnanschriften]

        If Not WSStart.IstIde Then Anforderungselemente = WSStart.WSSetting("XMeld", "MRAElemente", Nothing)
        ' The built-in list holds 25 element codes, so 25 entries are sent when no setting exists.
        If Len(Anforderungselemente) = 0 Then Anforderungselemente =
            "1|4|5|8|10|11|" &
            "13|15|16|43|44|45|" &
            "46|47|48|49|50|51|52|53|54|56|172|174|175"

        ' Every code gets a fresh element object. Reusing one instance would make all list entries
        ' the same object, carrying the last code. The pre-created CodeElement only serves the
        ' single-code branch.
        If clsRtm.IntVal(mAnforderungselement) = 0 Then
            Elemente = Split(Anforderungselemente, "|")
            For iCode = 0 To UBound(Elemente)
                CodeElement = New XMeld.XMeld33.CodeDatenabrufPersonensucheAnforderungselement
                CodeElement.code = Elemente(iCode)
                rc.Add(CodeElement)
            Next
        Else
            CodeElement.code = mAnforderungselement.ToString
            rc.Add(CodeElement)
        End If

        Return rc

    End Function
    ''' <summary>
    ''' Creates a new message and sets product and standard metadata; the product version is
    ''' major.minor.build of the running application. It then builds header, requesting office,
    ''' search profile and control data in that order. Each step runs only when the previous one
    ''' returned True, and the result turns False at the first failure.
    ''' </summary>
    Private Function CreateXMeldNachricht1330() As Boolean
        Dim rc As Boolean

        mNachricht1330 = New XMeld.XMeld33.datenabrufpersonensuchesuchanfrage1330

        With mNachricht1330
            .produkt = "GV Büro System"
            .produkthersteller = "Beispielhaus AG"
            .produktversion = WSStart.App.Version.Major.ToString & "." & WSStart.App.Version.Minor.ToString & "." & WSStart.App.Version.Build.ToString
            .standard = "XMeld"

            .version = "3.3"

        End With

        rc = CreateNachrichtenKopfG2G(GVDaten.Allgemein.Anwender.Adresse(False))

        If rc Then
            rc = CreateAbrufendeStelle(GVDaten.Allgemein.Anwender.Adresse(False))
            If rc Then
                rc = CreateSuchprofil()
                If rc Then
                    With mNachricht1330.steuerungsinformationen
                        .anforderungselement = CreateXMeldSteuerung.ToArray
                        .verzichtAufMitteilung = True
                    End With

                End If
            End If
        End If

        Return rc

    End Function
    ''' <summary>
    ''' Runs before any page loads. It restores the signing option and titles the wizard with the
    ''' formatted case number. It also defaults the reason to § 755 ZPO while the field is still 0.
    ''' </summary>
    Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
        mSignieren = clsRtm.BoolOption(REGKEY_MRA, "Signieren")

        Assi.MainTitle = "MRA " & mAkte.SchoenDRNr(False)
        mNachrichttyp = eXMLNachrichttyp.ntMRA

        If mMRAGrundErmittlung = Nothing Then mMRAGrundErmittlung = eMRAGrundErmittlung.mraGrundErm755ZPO

    End Sub
    ''' <summary>
    ''' Checks a page only when moving forward (Page below NextPageNr); going back skips all checks.
    ''' A failure sets Cancel, the message and, through ErrObjNr, the control that receives the
    ''' focus.
    ''' </summary>
    Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        Dim Eingabe As String
        Dim Gemeindeschluessel As String = String.Empty
        Dim ZPLZ As String = String.Empty
        Dim ZOrt As String = String.Empty

        With Assi
            If Page < .NextPageNr Then
                Select Case Page
                    Case eCtrls.apgAllgemein
                        Eingabe = .Result(eCtrls.ctGVNachname)
                        If Len(Eingabe) = 0 Then
                            Cancel = True
                            Msg = "Für die Einlieferung muss Ihr GV-Nachname angegeben werden"
                            ErrObjNr = eCtrls.ctGVNachname

                        ElseIf Eingabe = UCase(Eingabe) Then
                            Cancel = True
                            Msg = "Bitte den Namen von Großbuchstaben in normale Schreibweise korrigieren (wird gespeichert)" & vbCr &
                                  "(Vorgabe von einigen ZenVGs)"
                            ErrObjNr = eCtrls.ctGVNachname

                        Else
                            Eingabe = .Result(eCtrls.ctGVVorname)
                            If Len(Eingabe) = 0 Then
                                Cancel = True
                                Msg = "Für die Einlieferung muss Ihr GV-Vorname angegeben werden"
                                ErrObjNr = eCtrls.ctGVVorname
                            ElseIf Eingabe = UCase(Eingabe) Then
                                Cancel = True
                                Msg = "Bitte den Namen von Großbuchstaben in normale Schreibweise korrigieren (wird gespeichert)" & vbCr &
                                      "(Vorgabe von einigen ZenVGs)"
                                ErrObjNr = eCtrls.ctGVVorname
                            End If
                        End If

                    'Adressermittlung
                    Case eCtrls.apgName
                        If Page < .NextPageNr Then
                            Select Case Page
                                Case eCtrls.apgName

                                    ' An order or artist name alone is enough. Without it, a
                                    ' surname (ignoring blanks) and a first name are both
                                    ' required.
                                    If Len(.Result(eCtrls.ctOrdensname)) = 0 Then

                                        If Len(Trim(.Result(eCtrls.ctSchNachname))) = 0 Then
                                            Cancel = True
                                            Msg = "Sie müssen einen Nachnamen und Vornamen oder einen Ordens-/Künstlernamen angeben"
                                            ErrObjNr = eCtrls.ctSchNachname
                                            Exit Sub

                                        ElseIf Len(.Result(eCtrls.ctSchVorname)) = 0 Then
                                            Cancel = True
                                            Msg = "Sie müssen zu einem Nachnamen auch mindestens einen Vornamen angeben"
                                            ErrObjNr = eCtrls.ctSchVorname
                                            Exit Sub

                                        End If

                                    End If

                                    ' b) Angabe des Orts

                                    Eingabe = Trim(.Result(eCtrls.ctPLZOrt))

                                    If Len(Eingabe) = 0 Then
                                        Cancel = True
                                        Msg = "Sie müssen einen Ort angeben"
                                        ErrObjNr = eCtrls.ctPLZOrt
                                        Exit Sub
                                    Else
                                        ' Resolves the place through the postcode directory. On
                                        ' success the field is rewritten to "PLZ Ort" and the
                                        ' municipality key is kept for the message header. Without
                                        ' a key the page cannot be left.
                                        clsPlzOrt.PLZOrt(Eingabe, Nothing, ZPLZ, ZOrt, Gemeindeschluessel, False)
                                        If Len(Gemeindeschluessel) > 0 Then
                                            .Data(eCtrls.ctPLZOrt).Result = ZPLZ & " " & ZOrt
                                            mGemeindeSchluessel = Gemeindeschluessel
                                        Else
                                            Cancel = True
                                            Msg = "Es konnte kein Gemeindeschlüssel für diesen Ort gefunden werden."
                                            ErrObjNr = eCtrls.ctPLZOrt
                                            Exit Sub
                                        End If
                                    End If

                                    ' d) Mindestens eine der Angaben Straße, Geburtsdatum, Geburtsort, Geschlecht oder ein Sterbedatum, Sterbeort angeben:

                                    If Len(.Result(eCtrls.ctStrasse)) + Len(.Result(eCtrls.ctGeburtsdatum)) +
                                             Len(.Result(eCtrls.ctGeburtsort)) = 0 Then
                                        ' When street, birth date and birth place are all empty,
                                        ' the only remaining way to pass is a sex other than the
                                        ' first option "unbekannt", i.e. values 2 to 5.
                                        If .ResultValue(eCtrls.ctGeschlecht) < 2 Or
                                                .ResultValue(eCtrls.ctGeschlecht) > 5 Then
                                            Cancel = True
                                            Msg = "Sie müssen mindestens eine der folgenden Angaben machen: Straße, Geburtsdatum, Geburtsort, Geschlecht"
                                            ErrObjNr = eCtrls.ctStrasse
                                        End If
                                    End If

                            End Select
                        End If

                End Select

            End If

        End With

    End Sub
    ''' <summary>
    ''' Rebuilds a page's controls from the class fields each time it is shown, so values saved by
    ''' AssSaveResults reappear when the user returns.
    ''' </summary>
    Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage

        With Assi
            Select Case Page
                Case eCtrls.apgAllgemein
                    ' Elemente is the control count of the page: six here, up to ctSignieren.
                    .Elemente = eCtrls.ctSignieren
                    With .Data(eCtrls.ctInfo)
                        .TypeOfControl = Declarations.assControlType.eLabel
                        .IconID = wsIcons.eIcons.INFORMATION
                        .Caption = mInfoText
                    End With

                    With .Data(eCtrls.ctSchuldnerwahl)
                        .Hilfe = vbCrLf & "Wählen Sie den Schuldner aus"
                        .TypeOfControl = Declarations.assControlType.eOptionButton
                        .Caption = "S&chuldner"
                        .Data = mSchuldner
                        .Result = mSchuldnerNr.ToString
                    End With

                    With .Data(eCtrls.ctGVNachname)
                        .TypeOfControl = Declarations.assControlType.eEditField
                        .FirstControl = mVor_NachnameKorrigieren
                        .Hilfe = "Angabe Ihres vollständigen GV-Namens"
                        .Caption = "&Nachname"
                        .UseWidth = True
                        .Result = mGVNachname
                    End With

                    With .Data(eCtrls.ctGVVorname)
                        .TypeOfControl = Declarations.assControlType.eEditField
                        .UseWidth = True
                        .Caption = "&Vorname"
                        .Result = mGVVorname
                    End With

                    ' Two options, preselected from mMRAGrundErmittlung, which Assi_AssInitialize
                    ' defaults to § 755 ZPO.
                    .CreateOptions(eCtrls.ctGrundErmittlung, "Wählen Sie den Grund der Ermittlung (für Statistik)",
                                   "§ 755 ZPO|§ 882 c Abs. 3 ZPO", 2, mMRAGrundErmittlung,
                                   "Die Online-Ermittlung ist kostenfrei.").Extensions = "@8/Bold"

                    .CreateCheckbox(eCtrls.ctSignieren, "Nachricht signieren", mSignieren,
                                    Nothing, "Bestimmen Sie, ob die Nachricht in EGVP signiert werden muss")

                    ' Reset after use, so the surname field gets the first focus only once.
                    mVor_NachnameKorrigieren = False

                ' Adressermittlung
                Case eCtrls.apgName

                    Titel = "Angaben zum gewählten Schuldner"
                    Hilfe = "§ 38 Bundesmeldegesetz: Für die Anfrage sind Nachname und" &
                            " mindestens ein Vorname sowie ein Wohnort und zusätzlich eine Angabe aus Straße, Geburtsdatum," &
                            " Geburtsort, Geschlecht, Sterbedatum, Sterbeort erforderlich"

                    .MainTitle = "MRA " & mAkte.SchoenDRNr(False)

                    ' Ten controls on page two, up to ctGeschlecht.
                    .Elemente = eCtrls.ctGeschlecht
                    ' Label that acts as a link. Its target comes from the "URL/Par38BMG" setting
                    ' with a built-in default, and RaiseEvents lets clicks reach
                    ' Assi_AssControlClick. Result "-1" or "0" restores whether it was clicked.
                    With .Data(eCtrls.ctPar38BMG)
                        .TypeOfControl = Declarations.assControlType.eLabel
                        .RaiseEvents = True
                        .Data = WSStart.WSSetting("URL", "Par38BMG", "https://www.gesetze-im-internet.de/bmg/__38.html")
                        .Caption = "§ 38 Bundesmeldegesetz@Auswahldaten für automatisierte Abrufe und für Datenübermittlungen über Personengruppen"
                        .Result = If(mLinkClicked, "-1", "0")
                    End With

                    With .Data(eCtrls.ctSchNachname)
                        .TypeOfControl = Declarations.assControlType.eEditField
                        .Caption = "&Nachname"
                        .UseWidth = True
                        .Result = mSucheNachname
                    End With

                    With .Data(eCtrls.ctSchVorname)
                        .TypeOfControl = Declarations.assControlType.eEditField
                        .Caption = "&Vorname"
                        .UseWidth = True
                        .Result = mSucheVorname
                    End With

                    With .Data(eCtrls.ctOrdensname)
                        .TypeOfControl = Declarations.assControlType.eEditField
                        .Caption = "&Ordens-/Künstlername"
                        .UseWidth = True
                        .Result = mSucheOrdensOderKuenstlerName
                    End With

                    .CreateCheckbox(eCtrls.ctPhonetisch, "P&honetische Suche für Namen", mSuchePhonetisch, Nothing, Nothing)

                    With .Data(eCtrls.ctStrasse)
                        .Hilfe = vbCrLf & "dazu zusätzlich mindestens eine der folgenden Angaben:"
                        .UseWidth = True
                        .TypeOfControl = Declarations.assControlType.eEditField
                        .Caption = "&Straße"
                        .Result = mSucheStrasse
                    End With
                    With .Data(eCtrls.ctPLZOrt)
                        .UseWidth = True
                        .TypeOfControl = Declarations.assControlType.eEditField
                        .Caption = "&PLZ/Ort"
                        .Result = mSuchePLZOrt
                    End With
                    With .Data(eCtrls.ctGeburtsdatum)
                        .UseWidth = True
                        .TypeOfControl = Declarations.assControlType.eEditField
                        .Caption = "Geburts&datum"
                        .Result = mSucheGeburtsdatum
                    End With
                    With .Data(eCtrls.ctGeburtsort)
                        .UseWidth = True
                        .TypeOfControl = Declarations.assControlType.eEditField
                        .Caption = "Geb&urtsort"
                        .Result = mSucheGeburtsort
                    End With
                    .CreateOptions(eCtrls.ctGeschlecht, "Geschlecht", mWLGeschlechter, 3, mSucheGeschlechtID, Nothing)

            End Select
        End With

    End Sub
    ''' <summary>
    ''' Final step: saves the bailiff's name and the signing option, then builds the message. The
    ''' statistic and the case event are written only when the message was built. MRAStatistik stays
    ''' -1 for § 882 c, so only § 755 ZPO inquiries are counted.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady

        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY_ALLGEMEIN, "GVNachname", mGVNachname)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY_ALLGEMEIN, "GVVorname", mGVVorname)

        clsRtm.BoolOption(REGKEY_MRA, "Signieren") = mSignieren

        If CreateXMeldNachricht1330() Then

            Dim MRAStatistik As GVDaten.Enums.eStatistikNeu = -1

            Select Case mMRAGrundErmittlung
                Case eMRAGrundErmittlung.mraGrundErm755ZPO
                    MRAStatistik = GVDaten.Enums.eStatistikNeu.sErmittlung_Einwohnermeldeamt
                Case eMRAGrundErmittlung.mraGrundErm882cZPO
                    MRAStatistik = -1
            End Select

            If MRAStatistik <> -1 Then GVDaten.Gemeinsam.ErstelleStatistik(mAkte, MRAStatistik, Nothing, False, False)

            GVDaten.DBs.DBs.Vorgaenge.MachVorgang(GVDaten.eVorgaenge.AnfrageAufenthalt, mAkte, "Anfrage Melderegisterauskunft per EGVP an Melderegister geschickt")

        End If

    End Sub
    ''' <summary>
    ''' Copies a page's results into the class fields. Page one also makes the chosen debtor the
    ''' case's current debtor, and page two passes the names through NormiereNamen.
    ''' </summary>
    Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
        With Assi
            Select Case Page
                Case eCtrls.apgAllgemein
                    mSchuldnerNr = clsRtm.IntVal(.Data(eCtrls.ctSchuldnerwahl).Result)
                    mGVNachname = Trim(.Result(eCtrls.ctGVNachname))
                    mGVVorname = Trim(.Result(eCtrls.ctGVVorname))
                    mMRAGrundErmittlung = .ResultValue(eCtrls.ctGrundErmittlung)
                    mSignieren = .ResultBoolean(eCtrls.ctSignieren)
                    mAkte.AktuellerSchuldner = mSchuldnerNr

                Case eCtrls.apgName
                    mLinkClicked = .ResultBoolean(eCtrls.ctPar38BMG)

                    mSucheNachname = NormiereNamen(.Data(eCtrls.ctSchNachname).Result)
                    mSucheVorname = NormiereNamen(.Data(eCtrls.ctSchVorname).Result)
                    mSucheOrdensOderKuenstlerName = NormiereNamen(.Data(eCtrls.ctOrdensname).Result)
                    mSuchePhonetisch = .ResultBoolean(eCtrls.ctPhonetisch)

                    mSucheStrasse = .Data(eCtrls.ctStrasse).Result
                    mSuchePLZOrt = .Data(eCtrls.ctPLZOrt).Result
                    mSucheGeburtsdatum = .Data(eCtrls.ctGeburtsdatum).Result
                    mSucheGeburtsort = .Data(eCtrls.ctGeburtsort).Result
                    mSucheGeschlechtID = .Data(eCtrls.ctGeschlecht).Result

            End Select
        End With

    End Sub
    ''' <summary>
    ''' Returns the 0-based index of the first entry whose key matches Wert. It also returns 0 when
    ''' the list is unbound, Wert is empty or nothing matches, so 0 also means "not found". The key
    ''' is the text before the first space; entries without a space are compared in upper case on
    ''' their first Len(Wert) characters. Numeric values compare by Val, e.g. "07" matches "7 text".
    ''' </summary>
    Private Function GibID(Wert As String, ByRef Werteliste() As String) As Integer
        Dim rc As Integer
        Dim i As Integer
        Dim Pos As Integer
        Dim Vergleich As String
        Dim Gefunden As Boolean

        If clsRtm.IsBound(Werteliste) Then
            If Len(Wert) > 0 Then
                Wert = UCase(Wert)

                For i = 0 To UBound(Werteliste)
                    Pos = InStr(Werteliste(i), " ")
                    If Pos > 0 Then
                        Vergleich = Left(Werteliste(i), Pos - 1)
                    Else
                        Vergleich = UCase(Left(Werteliste(i), Len(Wert)))
                    End If
                    If IsNumeric(Wert) Then
                        Gefunden = (Val(Vergleich) = Val(Wert))
                    Else
                        Gefunden = (Vergleich = Wert)
                    End If
                    If Gefunden Then
                        rc = i
                        Exit For
                    End If
                Next
            End If
        End If

        Return rc

    End Function
    Public Function Rechtsformen() As String()
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns no list, so GibIDAktuelleAnschrift finds no entry and yields 0.
    ''' </summary>
    Private ReadOnly Property Anschriften As String()
        Get
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Returns the 1-based position of the entry "Privatanschrift" in Anschriften. Returns 0 when
    ''' the list is unbound or has no such entry.
    ''' </summary>
    Public Function GibIDAktuelleAnschrift() As Integer
        Dim Kommentar As String
        Dim Anschriften As String()
        Dim AnschriftID As Integer
        Dim i As Integer

        Anschriften = Me.Anschriften

        If clsRtm.IsBound(Anschriften) Then
            Kommentar = "Privatanschrift"
            For i = LBound(Anschriften) To UBound(Anschriften)
                If Anschriften(i) = Kommentar Then
                    AnschriftID = i + 1
                    Exit For
                End If
            Next
        End If

        Return AnschriftID

    End Function
    ''' <summary>
    ''' Returns no list, so GetWLRegisterart_Mobiliar leaves its arrays unbound.
    ''' </summary>
    Public Function Registerarten() As String()
        Return Nothing
    End Function
    ''' <summary>
    ''' Splits each register type once into identifier and text at the first "@", e.g. "AB@Text"
    ''' gives "AB" and "Text". Entries without "@" use the whole entry for both. The arrays are
    ''' built only while still unbound, so later calls reuse them.
    ''' </summary>
    Private Sub GetWLRegisterart_Mobiliar()
        Dim Pos As Integer
        Dim Eintrag As String
        Dim Registerarten As String()
        Dim i As Integer

        If Not clsRtm.IsBound(mWLRegisterart_Mobiliar_Kennung) Then
            Registerarten = Me.Registerarten

            If clsRtm.IsBound(Registerarten) Then
                ReDim mWLRegisterart_Mobiliar_Kennung(UBound(Registerarten))
                ReDim mWLRegisterart_Mobiliar_Text(UBound(Registerarten))

                For i = 0 To UBound(Registerarten)
                    Eintrag = Registerarten(i)
                    Pos = InStr(Eintrag, "@")
                    If Pos > 0 Then
                        mWLRegisterart_Mobiliar_Kennung(i) = Left(Eintrag, Pos - 1)
                        mWLRegisterart_Mobiliar_Text(i) = Mid(Eintrag, Pos + 1)
                    Else
                        mWLRegisterart_Mobiliar_Kennung(i) = Eintrag
                        mWLRegisterart_Mobiliar_Text(i) = Eintrag
                    End If
                Next
            End If

        End If

    End Sub
    ''' <summary>
    ''' Case-insensitive search on the identifiers, loading them first if needed. Returns the
    ''' 1-based ID, or -1 when nothing matches or no list exists.
    ''' </summary>
    Private Function FindRegisterartID(RegisterArt_Text As String) As Integer
        Dim RegisterArtID As Integer = -1
        Dim i As Integer

        GetWLRegisterart_Mobiliar()

        If clsRtm.IsBound(mWLRegisterart_Mobiliar_Kennung) Then
            RegisterArt_Text = UCase(RegisterArt_Text)
            For i = LBound(mWLRegisterart_Mobiliar_Kennung) To UBound(mWLRegisterart_Mobiliar_Kennung)
                If UCase(mWLRegisterart_Mobiliar_Kennung(i)) = RegisterArt_Text Then
                    RegisterArtID = i + 1
                    Exit For
                End If
            Next
        End If

        Return RegisterArtID

    End Function
    ''' <summary>
    ''' Case-insensitive search on the content part of the legal forms, loading them first if they
    ''' are not yet cached. Returns the 1-based ID, or -1.
    ''' </summary>
    Private Function FindRechtsformID(Rechtsform_Text As String) As Integer
        Dim rc As Integer
        Dim i As Integer

        Rechtsform_Text = UCase(Rechtsform_Text)
        rc = -1

        If Not clsRtm.IsBound(mWLRechtsformenInhalt) Then WLRechtsformenAnzeige()

        For i = LBound(mWLRechtsformenInhalt) To UBound(mWLRechtsformenInhalt)
            If UCase(mWLRechtsformenInhalt(i)) = Rechtsform_Text Then
                rc = i + 1
                Exit For
            End If
        Next

        Return rc

    End Function
    ''' <summary>
    ''' Splits "content=display" entries once at the first "=" and trims both parts, e.g. "GMBH =
    ''' GmbH" gives "GMBH" and "GmbH". Returns the display array, which stays unbound when no list
    ''' is available.
    ''' </summary>
    Private Function WLRechtsformenAnzeige() As String()
        Dim Rechtsformen As String()
        Dim Pos As Integer
        Dim i As Integer

        If Not clsRtm.IsBound(mWLRechtsformenInhalt) Then

            Rechtsformen = Me.Rechtsformen

            If clsRtm.IsBound(Rechtsformen) Then
                ReDim mWLRechtsformenInhalt(UBound(Rechtsformen))
                ReDim mWLRechtsformenAnzeige(UBound(Rechtsformen))

                For i = 0 To UBound(Rechtsformen)
                    Pos = InStr(Rechtsformen(i), "=")
                    If Pos > 0 Then
                        mWLRechtsformenInhalt(i) = Trim(Left(Rechtsformen(i), Pos - 1))
                        mWLRechtsformenAnzeige(i) = Trim(Mid(Rechtsformen(i), Pos + 1))
                    Else
                        mWLRechtsformenInhalt(i) = Rechtsformen(i)
                        mWLRechtsformenAnzeige(i) = Rechtsformen(i)
                    End If
                Next
            End If
        End If

        Return mWLRechtsformenAnzeige

    End Function
    ''' <summary>
    ''' Tidies a name: blanks around hyphens are removed, double blanks collapsed, and a trailing
    ''' hyphen or comma dropped. Each blank-separated part whose first character already equals its
    ''' capital gets the rest lower-cased, while parts that start lower case stay as they are. So
    ''' "MEYER von BERG" becomes "Meyer von Berg". Hyphenated parts recurse with "-" as separator,
    ''' so "MEYER - schulz" becomes "Meyer-schulz".
    ''' </summary>
    Private Function NormiereNamen(Namen As String, Optional Trennzeichen As String = " ") As String
        Dim Teile() As String
        Dim i As Integer
        Dim rc As String = String.Empty

        Namen = Trim(Namen)

        If Len(Namen) > 0 Then

            Namen = Replace(Namen, " -", "-")
            Namen = Replace(Namen, "- ", "-")

            ' A single pass, so three blanks become two. The split then yields an empty part that
            ' is joined back: "MAX   MEYER" ends as "Max  Meyer".
            Namen = Replace(Namen, "  ", " ")

            ' Am Ende der Angabe Namen zumüllen "Müller - " oder nur "Müller-"

            If Len(Namen) > 1 Then
                ' Only applies to names longer than one character, so a lone "-" is kept.
                If Right(Namen, 1) = "-" Then Namen = Left(Namen, Len(Namen) - 1)
            End If

            Teile = Split(Namen, Trennzeichen)

            For i = LBound(Teile) To UBound(Teile)
                ' Only parts longer than one character recurse, so a lone "-" is not split again.
                If InStr(Teile(i), "-") > 0 And Len(Teile(i)) > 1 Then
                    Teile(i) = NormiereNamen(Teile(i), "-")
                ElseIf Left(Teile(i), 1) = UCase(Left(Teile(i), 1)) Then
                    Teile(i) = UCase(Left(Teile(i), 1)) & LCase(Mid(Teile(i), 2))
                End If

                If Len(rc) = 0 Then
                    rc = Teile(i)
                Else
                    rc = rc & Trennzeichen & Teile(i)
                End If
            Next

            rc = Trim(rc)

            ' A trailing comma, as in "Meyer,", is dropped together with any blanks before it.
            If Right(rc, 1) = "," Then rc = RTrim(Left(rc, Len(rc) - 1))

        End If

        Return rc

    End Function
    ''' <summary>
    ''' Releases what the class holds once the workshop object is disposed. The message is only
    ''' dropped, while the EGVP helper, the case file and the wizard are disposed.
    ''' </summary>
    Private Sub clsMRA_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS

        mNachricht1330 = Nothing

        If mEGVP IsNot Nothing Then
            mEGVP.Dispose() : mEGVP = Nothing
        End If
        If mAkte IsNot Nothing Then
            mAkte.Dispose() : mAkte = Nothing
        End If
        If Assi IsNot Nothing Then
            Assi.Dispose() : Assi = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Reacts only to the § 38 BMG label on page two and reads back the URL that AssLoadPage stored
    ''' in its Data.
    ''' </summary>
    Private Sub Assi_AssControlClick(Page As Integer, Index As Integer) Handles Assi.AssControlClick
        If Page = eCtrls.apgName Then
            If Index = eCtrls.ctPar38BMG Then
                Dim Adresse As String = Assi.Data(Index).Data.ToString()
            End If
        End If 'seite 2

    End Sub


End Class
End Namespace
