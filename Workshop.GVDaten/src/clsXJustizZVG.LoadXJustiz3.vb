' Reads the fields of an incoming XJustiz message into this class's member fields, and the message
' type in mEreignisID decides what is read. For the Vermoegensverzeichnis to EAO answer range it
' reads the file number, the debtor as a natural person or an organisation with register data, the
' debtor's addresses and a date from the Fachdaten section. For DRV and KBA messages it reads the
' RV-Traeger, debtor and employer data, check-case, invoice and query fields, and sets a status
' text. For KBA vehicle answers it collects vehicle or person nodes, and for error and Kopfstelle
' messages it reads IDs, error codes and a status text. Every read goes through Text, GetNode,
' TextFromNode or GibNodeItemNr, using a section selector held in Struktur and a path assembled by
' MakeXMLString; code values are translated through VersionHelper code lists.
Option Strict Off
Option Explicit On

Imports Workshop.WSRtmNet
Imports System.Xml

Partial Public Class clsXJustizZVG
    Inherits WSClass
    ''' <summary>
    ''' Fills the member fields in place and returns nothing. When NurStatus is True, the
    ''' participant, address and invoice blocks are skipped, but header IDs, Fachdaten identifiers
    ''' and the status text are still read, so a caller can get a cheap status pass.
    ''' </summary>
    Private Sub XMLLoad_XJustiz_3(ByVal NurStatus As Boolean)
        'https://www.xjustiz.de/Webkomponente/Default.aspx

        Dim Nachrichtenpfad As String
        Dim Grunddaten_Verfahrensdaten As String
        Dim Grunddaten_Beteiligung As String
        Dim Grunddaten_Beteiligung_auswahl As String
        Dim Grunddaten_Beteiligung_natPerson As String
        Dim Knoten_VollerName As String

        ' Selects which child section of the message each following Text, GetNode or GibNodeItemNr
        ' call reads from; it is reassigned before each group of reads.
        Dim Struktur As Enums.eChilds

        Dim hPfad As String = ""
        ' Filled by GibNodeItemNr with a "|"-separated list of item numbers, which is later split
        ' to visit every matching node.
        Dim hItemListe As String = ""
        Dim hItems As Integer
        Dim hItem As Integer
        Dim hItemArr() As String
        Dim hSubItem As Integer
        Dim hNode As XmlNode
        Dim hNachname As String
        Dim hVorname As String
        Dim hSitz As String
        Dim hFehlercode As String
        Dim hNameOrganisation As String
        Dim hRollenbezeichnung As String
        Dim hGrunddaten_Verfahrensdaten As String
        Dim hGrunddaten_Verfahrensdaten_Beteiligung As String

        ' The first Case is a range, so it covers every enum value from ntVermoegensverzeichnis to
        ' ntEAOAntwort inclusive; adding or reordering enum members inside that range changes
        ' which messages take this branch.
        Select Case mEreignisID
            Case Enums.eXMLNachrichttyp.ntVermoegensverzeichnis To Enums.eXMLNachrichttyp.ntEAOAntwort
                Struktur = Enums.eChilds.echildNachrichtenkopf
                ' The file number is taken from the recipient's file reference first.
                mDRNr = Me.Text(Struktur, "aktenzeichen.empfaenger", -1, Nothing)
                ' If the recipient reference is empty, the sender's reference is used instead, and
                ' both pass through NurDRNR afterwards.
                If Len(mDRNr) = 0 Then mDRNr = Me.Text(Struktur, "aktenzeichen.absender", -1, Nothing)
                mDRNr = NurDRNR(mDRNr)
                mErstellungszeitpunkt = Me.Text(Struktur, "erstellungszeitpunkt", -1, Nothing)
                ' The header's fremdeNachrichtenID becomes the internal reference in this branch;
                ' unlike the DRV and error branches, it is not overwritten later from a Fachdaten
                ' nachrichtID.
                mKennungIntern = Me.Text(Struktur, "fremdeNachrichtenID", -1, Nothing)

                Struktur = Enums.eChilds.echildGrunddaten
                Grunddaten_Verfahrensdaten = "verfahrensdaten"
                ' The path is joined by plain concatenation here, while the deeper paths below are
                ' assembled with MakeXMLString from the same "verfahrensdaten" prefix.
                mVerfahrensnummer = Me.Text(Struktur, Grunddaten_Verfahrensdaten & "/verfahrensnummer", -1, Nothing)

                If Not NurStatus Then
                    Grunddaten_Beteiligung = Me.MakeXMLString("beteiligung", "beteiligter")
                    Grunddaten_Beteiligung_auswahl = "auswahl_beteiligter"
                    Grunddaten_Beteiligung_natPerson = "natuerlichePerson"
                    Knoten_VollerName = "vollerName"
                    ' Builds the path to the natural person's full-name node from five parts. The
                    ' surname read from it decides which of the two debtor branches below runs.
                    hPfad = Me.MakeXMLString(Grunddaten_Verfahrensdaten, Grunddaten_Beteiligung, Grunddaten_Beteiligung_auswahl, Grunddaten_Beteiligung_natPerson, Knoten_VollerName)

                    mSchuldnerbezeichnung = Me.Text(Struktur, Me.MakeXMLString(hPfad, "nachname"), -1, Nothing)
                    mVorname = Me.Text(Struktur, Me.MakeXMLString(hPfad, "vorname"), -1, Nothing)

                    'a) Schuldnerbezeichnung ist kein Firmenname?
                    If Len(mSchuldnerbezeichnung) <> 0 Then
                        ' This branch runs only when a surname was found, which treats the debtor
                        ' as a natural person; an empty surname falls through to the organisation
                        ' branch.
                        mNamensVorsatz = Me.Text(Struktur, Me.MakeXMLString(hPfad, "namensvorsatz"), -1, Nothing)
                        mSchuldnerGeburtsname = Me.Text(Struktur, Me.MakeXMLString(hPfad, "geburtsname"), -1, Nothing)
                        ' The path is shortened to the natuerlichePerson node so that anschrift
                        ' and geburt can be addressed as its children.
                        hPfad = Me.MakeXMLString(Grunddaten_Verfahrensdaten, Grunddaten_Beteiligung, Grunddaten_Beteiligung_auswahl, Grunddaten_Beteiligung_natPerson)
                        ' A return of -1 means no anschrift node was found; otherwise hItemListe
                        ' holds one item number per anschrift, for example "0|1" for two
                        ' addresses.
                        hItems = Me.GibNodeItemNr(Struktur, hPfad, "anschrift", Nothing, hItemListe, Nothing)
                        If hItems > -1 Then
                            hItemArr = Split(hItemListe, "|")
                            hItems = UBound(hItemArr) + 1
                            ' Clearing the array first makes IsBound false on the first pass, so
                            ' the list is rebuilt from this message only; each later pass grows it
                            ' by one with ReDim Preserve.
                            mSchuldnerAdressen = Nothing
                            For hItem = 0 To UBound(hItemArr)
                                ' Each list entry is converted to the item number that GetNode
                                ' uses to fetch that particular anschrift node.
                                hSubItem = clsRtm.IntVal(hItemArr(hItem))
                                If clsRtm.IsBound(mSchuldnerAdressen) Then
                                    ReDim Preserve mSchuldnerAdressen(UBound(mSchuldnerAdressen) + 1)
                                Else
                                    ReDim mSchuldnerAdressen(0)
                                End If
                                mSchuldnerAdressen(UBound(mSchuldnerAdressen)) = New Adresse
                                With mSchuldnerAdressen(UBound(mSchuldnerAdressen))
                                    ' Name1 is set from the bare surname before the first name is
                                    ' appended to mSchuldnerbezeichnung below, so each address
                                    ' keeps the surname alone.
                                    .Name1 = mSchuldnerbezeichnung
                                    .Vorname = mVorname
                                    ' Name2 receives the same first name as Vorname.
                                    .Name2 = .Vorname
                                    hNode = Me.GetNode(Struktur, Me.MakeXMLString(hPfad, "anschrift"), Nothing, hSubItem, Nothing)
                                    ' The address type code is mapped through the Anschriftstyp
                                    ' code list and stored as the address's Zusatz text.
                                    .Zusatz = VersionHelper.GetWert(clsXMLVersion.eCodeliste.eCL_Anschriftstyp, Me.TextFromNode(hNode, Me.MakeXMLString("anschriftstyp", "code")))
                                    ' Street and house number are joined with one blank, for
                                    ' example "Hauptstr" and "5" give "Hauptstr 5". An empty house
                                    ' number leaves a trailing blank.
                                    .Strasse = Me.TextFromNode(hNode, "strasse") & " " & Me.TextFromNode(hNode, "hausnummer")
                                    .PLZOrt = Me.TextFromNode(hNode, "postleitzahl") & " " & Me.TextFromNode(hNode, "ort")
                                    .Property("Ortsteil") = Me.TextFromNode(hNode, "ortsteil")
                                    ' LiesStaat is given the anschrift node itself, so the country
                                    ' is read relative to that address.
                                    .Land = LiesStaat(hNode)
                                End With
                            Next hItem
                        End If

                        ' The first name is taken from mVorname. Result
                        ' example: "Muster, Max".
                        mSchuldnerbezeichnung = mSchuldnerbezeichnung & ", " & mVorname
                        hPfad = Me.MakeXMLString(Grunddaten_Verfahrensdaten, Grunddaten_Beteiligung, Grunddaten_Beteiligung_auswahl, Grunddaten_Beteiligung_natPerson)

                        hGrunddaten_Verfahrensdaten_Beteiligung = "geburt"
                        ' The birth date is stored as the raw element text here, whereas the DRV
                        ' branch converts it with DateFromIso8601.
                        mSchuldnerGeburtsdatum = Me.Text(Struktur, Me.MakeXMLString(hPfad, hGrunddaten_Verfahrensdaten_Beteiligung, "geburtsdatum"), -1, Nothing)

                        mSchuldnerGeburtsort = Me.Text(Struktur, Me.MakeXMLString(hPfad, hGrunddaten_Verfahrensdaten_Beteiligung, "geburtsort", "ort"), -1, Nothing)

                        ' LiesStaat receives the geburtsort node rather than a text value, so the
                        ' state of birth is read from that node.
                        mSchuldnerGeburtsstaat = Me.LiesStaat(Me.GetNode(Struktur, Me.MakeXMLString(hPfad, hGrunddaten_Verfahrensdaten_Beteiligung, "geburtsort"), Nothing, -1, Nothing))

                        ' The gender code is translated through the Geschlecht code list before it
                        ' is stored.
                        mSchuldnerGeschlecht = VersionHelper.GetWert(clsXMLVersion.eCodeliste.eCL_Geschlecht, Me.Text(Struktur, Me.MakeXMLString(hPfad, "geschlecht", "code"), -1, Nothing))

                    Else
                        'BUG#1104: prüfen ob es eine Private Organisation ist
                        hGrunddaten_Verfahrensdaten_Beteiligung = "organisation"
                        hNameOrganisation = "bezeichnung"
                        ' The organisation branch reads the name from the organisation's
                        ' bezeichnung child.
                        hPfad = Me.MakeXMLString(Grunddaten_Verfahrensdaten, Grunddaten_Beteiligung, Grunddaten_Beteiligung_auswahl, hGrunddaten_Verfahrensdaten_Beteiligung, hNameOrganisation)

                        ' The flag is set without checking whether an organisation node exists. It
                        ' is reached whenever the natural-person surname is empty.
                        mOrganisation = True

                        mSchuldnerbezeichnung = Me.Text(Struktur, Me.MakeXMLString(hPfad, "bezeichnung.aktuell"), -1, Nothing)

                        ' The path is cut back to the organisation node, so kurzbezeichnung,
                        ' rechtsform, sitz and registereintragung are read as its children.
                        hPfad = Me.MakeXMLString(Grunddaten_Verfahrensdaten, Grunddaten_Beteiligung, Grunddaten_Beteiligung_auswahl, hGrunddaten_Verfahrensdaten_Beteiligung)

                        mKurzBezeichnung = Me.Text(Struktur, Me.MakeXMLString(hPfad, "kurzbezeichnung"), -1, Nothing)

                        ' The legal form is stored as the raw code, without a code-list lookup.
                        mRechtsform = Me.Text(Struktur, Me.MakeXMLString(hPfad, "angabenZurRechtsform", "rechtsform", "code"), -1, Nothing)

                        mSitz = Me.Text(Struktur, Me.MakeXMLString(hPfad, "sitz", "ort"), -1, Nothing)
                        ' This holds the registereintragung path, and the register reads below are
                        ' taken relative to it.
                        hGrunddaten_Verfahrensdaten_Beteiligung = Me.MakeXMLString(hPfad, "registereintragung")
                        hNameOrganisation = Me.MakeXMLString("auswahl_registerbehoerde", "inlaendischesRegistergericht")
                        ' The Boolean records whether an inlaendischesRegistergericht child
                        ' exists, meaning the lookup did not return -1. It chooses between the
                        ' domestic-court fields and the other-authority fields.
                        mInlaendischesRegistergericht = Me.GibNodeItemNr(Struktur, hGrunddaten_Verfahrensdaten_Beteiligung, hNameOrganisation, Nothing, Nothing, Nothing) <> -1

                        If mInlaendischesRegistergericht Then
                            hNameOrganisation = Me.MakeXMLString("registereintragung", "auswahl_registerbehoerde", "inlaendischesRegistergericht")
                            ' This extends hPfad by the register-court path. That is why hPfad is
                            ' rebuilt before the organisation addresses are read below.
                            hPfad = Me.MakeXMLString(hPfad, hNameOrganisation)
                            ' Court and register type are stored as raw codes.
                            mRegistergerichtOrt = Me.Text(Struktur, Me.MakeXMLString(hPfad, "gericht", "code"), -1, Nothing)
                            mRegisterart = Me.Text(Struktur, Me.MakeXMLString(hPfad, "registerart", "code"), -1, Nothing)
                            ' The register number is read from registereintragung itself, not from
                            ' the court subnode.
                            mRegisternummer = Me.Text(Struktur, Me.MakeXMLString(hGrunddaten_Verfahrensdaten_Beteiligung, "registernummer"), -1, Nothing)
                        Else
                            hNameOrganisation = Me.MakeXMLString("auswahl_registerbehoerde", "sonstigeRegisterbehoerde")
                            ' For a register authority other than a domestic court, its name and
                            ' register designation are read as text.
                            mRegisterbehoerde = Me.Text(Struktur, Me.MakeXMLString(hGrunddaten_Verfahrensdaten_Beteiligung, hNameOrganisation, "registerbehoerde"), -1, Nothing)
                            mRegisterbezeichnung = Me.Text(Struktur, Me.MakeXMLString(hGrunddaten_Verfahrensdaten_Beteiligung, hNameOrganisation, "registerbezeichnung"), -1, Nothing)
                        End If

                        ' Organisation addresses are collected only when a current name was found;
                        ' otherwise mSchuldnerAdressen keeps its earlier contents.
                        If Len(mSchuldnerbezeichnung) <> 0 Then

                            hPfad = Me.MakeXMLString(Grunddaten_Verfahrensdaten, Grunddaten_Beteiligung, Grunddaten_Beteiligung_auswahl, "organisation")
                            hItems = Me.GibNodeItemNr(Struktur, hPfad, "anschrift", Nothing, hItemListe, Nothing)
                            If hItems > -1 Then

                                hItemArr = Split(hItemListe, "|")
                                hItems = UBound(hItemArr) + 1
                                ' The array is reset here just as in the natural-person branch, so
                                ' only this message's addresses remain.
                                mSchuldnerAdressen = Nothing
                                For hItem = 0 To UBound(hItemArr)
                                    hSubItem = clsRtm.IntVal(hItemArr(hItem))
                                    If clsRtm.IsBound(mSchuldnerAdressen) Then
                                        ReDim Preserve mSchuldnerAdressen(UBound(mSchuldnerAdressen) + 1)
                                    Else
                                        ReDim mSchuldnerAdressen(0)
                                    End If
                                    mSchuldnerAdressen(UBound(mSchuldnerAdressen)) = New Adresse
                                    With mSchuldnerAdressen(UBound(mSchuldnerAdressen))
                                        ' Only Name1 is filled for an organisation address; Name2
                                        ' and Vorname stay at whatever a new Adresse holds.
                                        .Name1 = mSchuldnerbezeichnung
                                        hNode = Me.GetNode(Struktur, Me.MakeXMLString(hPfad, "anschrift"), Nothing, hSubItem, Nothing)
                                        .Zusatz = VersionHelper.GetWert(clsXMLVersion.eCodeliste.eCL_Anschriftstyp, Me.TextFromNode(hNode, Me.MakeXMLString("anschriftstyp", "code")))
                                        .Strasse = Me.TextFromNode(hNode, "strasse") & " " & Me.TextFromNode(hNode, "hausnummer")
                                        .PLZOrt = Me.TextFromNode(hNode, "postleitzahl") & " " & Me.TextFromNode(hNode, "ort")
                                        .Property("Ortsteil") = Me.TextFromNode(hNode, "ortsteil")
                                        .Land = LiesStaat(hNode)
                                    End With
                                Next
                            End If
                        End If
                    End If
                End If
                ' The Fachdaten section is read whether or not NurStatus is set, and
                ' mFachdatenchild decides which section that is.
                Struktur = mFachdatenchild
                mErgebnisVerarbeitung = Me.Text(Struktur, "ergebnisDerVerarbeitung", -1, Nothing)
                ' Only these two Fachdaten types set mDatumEintragungsanordnung_Vvz, each from its
                ' own element; any other child leaves the field unchanged.
                Select Case mFachdatenchild
                    Case Enums.eChilds.echildFachdatenVermoegensverzeichnis_Uebermittlung
                        Nachrichtenpfad = "uebermittlung.vermoegensverzeichnis"
                        mDatumEintragungsanordnung_Vvz = Me.Text(Struktur, Me.MakeXMLString(Nachrichtenpfad, "datumDesVermoegensverzeichnisses"), -1, Nothing)
                    Case Enums.eChilds.echildFachdatenSchuldnerverzeichnis_Eintragung
                        Nachrichtenpfad = "eintragungsanordnung"
                        mDatumEintragungsanordnung_Vvz = Me.Text(Struktur, Me.MakeXMLString(Nachrichtenpfad, "datumDerEintragungsanordnung"), -1, Nothing)
                End Select
            ' This Case lists DRV and KBA message types explicitly. Types missing from the list
            ' take none of the branches of this Select.
            Case Enums.eXMLNachrichttyp.ntAuskunftsersuchen, Enums.eXMLNachrichttyp.ntDRV, Enums.eXMLNachrichttyp.ntDRV_Fehler, _
                 Enums.eXMLNachrichttyp.ntDRV_Auskunft_Anschrift, Enums.eXMLNachrichttyp.ntDRV_Auskunft_Arbeitgeber, Enums.eXMLNachrichttyp.ntDRV_Auskunft_Unfallversicherungstraeger, Enums.eXMLNachrichttyp.ntDRV_Versicherungsverhaeltnis, Enums.eXMLNachrichttyp.ntDRV_Pflicht_eines_Versicherungsverhaeltnisses,
                Enums.eXMLNachrichttyp.ntDRV_Sozialversicherungspflicht_eines_Beschaeftigungsverhaeltnisses, Enums.eXMLNachrichttyp.ntDRV_Rechnung, Enums.eXMLNachrichttyp.ntDRV_Eingangsbestaetigung, Enums.eXMLNachrichttyp.ntDRV_Prueffall, _
                Enums.eXMLNachrichttyp.ntKBA, Enums.eXMLNachrichttyp.ntKBA_Auskunftsersuchen, Enums.eXMLNachrichttyp.ntKBA_Auskunft, Enums.eXMLNachrichttyp.ntKBA_Auskunft_Brief, Enums.eXMLNachrichttyp.ntKBA_Eingangsbestaetigung, _
                Enums.eXMLNachrichttyp.ntKBA_Pruefziffermitteilung, Enums.eXMLNachrichttyp.ntKBA_Fehler, Enums.eXMLNachrichttyp.ntKBA_Gesamtbestand, Enums.eXMLNachrichttyp.ntKBA_Zulassungsbescheinigung

                Struktur = Enums.eChilds.echildNachrichtenkopf

                ' The event code from the header is mapped through the ZPO event code list.
                mEreignis = VersionHelper.GetWert(clsXMLVersion.eCodeliste.eCL_EreignisZPO, Me.Text(Struktur, Me.MakeXMLString("ereignis", "code"), -1, Nothing))
                Grunddaten_Verfahrensdaten = Me.MakeXMLString("auswahl_empfaenger", "empfaenger.sonstige")
                ' The recipient ID comes from the empfaenger.sonstige choice in the header.
                mEmpfaenger_ID = Me.Text(Struktur, Grunddaten_Verfahrensdaten, -1, Nothing)
                mKennungIntern = Me.Text(Struktur, "fremdeNachrichtenID", -1, Nothing)

                Struktur = Enums.eChilds.echildGrunddaten

                Nachrichtenpfad = Me.MakeXMLString("verfahrensdaten", "beteiligung")
                hRollenbezeichnung = Me.MakeXMLString("rolle", "rollenbezeichnung", "code")
                hNameOrganisation = Me.MakeXMLString("beteiligter", "auswahl_beteiligter", "natuerlichePerson")
                ' mOrganisation becomes True exactly when no beteiligung under verfahrensdaten has
                ' a natuerlichePerson participant, since -1 means the lookup found nothing.
                mOrganisation = Me.GibNodeItemNr(Struktur, Nachrichtenpfad, hNameOrganisation, Nothing, Nothing, Nothing) = -1

                Select Case mEreignisID
                    Case Enums.eXMLNachrichttyp.ntDRV_Auskunft_Anschrift, Enums.eXMLNachrichttyp.ntDRV_Auskunft_Arbeitgeber, Enums.eXMLNachrichttyp.ntDRV_Rechnung
                        If Not NurStatus Then
                            ' The role name is first turned into its code through GetCode.
                            ' GibNodeItemNr then returns the item number of the beteiligung whose
                            ' rollenbezeichnung code matches, and that number is passed to Text
                            ' with paths relative to that item.
                            hItems = Me.GibNodeItemNr(Struktur, Nachrichtenpfad, hRollenbezeichnung, VersionHelper.GetCode(clsXMLVersion.eCodeliste.eCL_Rollenbezeichnung_DRV, "RV-Träger(in)"), Nothing, Nothing)
                            If hItems > -1 Then
                                hGrunddaten_Verfahrensdaten = Me.MakeXMLString("beteiligter", "auswahl_beteiligter", "organisation")
                                hPfad = Me.MakeXMLString(hGrunddaten_Verfahrensdaten, "anschrift")
                                ' hNachname temporarily holds the RV-Traeger's address town as a
                                ' presence check.
                                hNachname = Me.Text(Struktur, Nachrichtenpfad, hItems, Me.MakeXMLString(hPfad, "ort"))
                                ' The RV-Traeger address is built only when that town is
                                ' non-empty; otherwise mRVTraeger is left as it was.
                                If Len(hNachname) > 0 Then
                                    mRVTraeger = New Adresse
                                    With mRVTraeger
                                        hPfad = Me.MakeXMLString(hGrunddaten_Verfahrensdaten, "bezeichnung", "bezeichnung.aktuell")
                                        .Name1 = Me.Text(Struktur, Nachrichtenpfad, hItems, hPfad)
                                        ' The legal form is kept in a separate field and is not
                                        ' stored on the Adresse.
                                        mRVTraegerRechtsform = Me.Text(Struktur, Nachrichtenpfad, hItems, Me.MakeXMLString(hGrunddaten_Verfahrensdaten, "angabenZurRechtsform", "rechtsform", "code"))
                                        hPfad = Me.MakeXMLString(hGrunddaten_Verfahrensdaten, "anschrift")
                                        .Strasse = Me.Text(Struktur, Nachrichtenpfad, hItems, Me.MakeXMLString(hPfad, "strasse")) & " " & Me.Text(Struktur, Nachrichtenpfad, hItems, Me.MakeXMLString(hPfad, "hausnummer"))
                                        hNachname = Me.Text(Struktur, Nachrichtenpfad, hItems, Me.MakeXMLString(hPfad, "ort"))
                                        ' PLZOrt joins postcode and town with a blank, for example
                                        ' "12345" and "Berlin" give "12345 Berlin".
                                        .PLZOrt = Me.Text(Struktur, Nachrichtenpfad, hItems, Me.MakeXMLString(hPfad, "postleitzahl")) & " " & hNachname
                                        hPfad = Me.MakeXMLString(hGrunddaten_Verfahrensdaten, "bankverbindung")
                                        .Bank = Me.Text(Struktur, Nachrichtenpfad, hItems, Me.MakeXMLString(hPfad, "bank"))
                                        .IBAN = Me.Text(Struktur, Nachrichtenpfad, hItems, Me.MakeXMLString(hPfad, "iban"))
                                        ' The bank details are read from the bankverbindung child
                                        ' of the same organisation item.
                                        .BIC = Me.Text(Struktur, Nachrichtenpfad, hItems, Me.MakeXMLString(hPfad, "bic"))
                                    End With
                                End If
                            End If
                        End If
                        ' This is a separate NurStatus check, so the debtor block runs
                        ' independently of whether an RV-Traeger was found.
                        If Not NurStatus Then
                            ' The debtor's beteiligung item is located by its role code in the
                            ' same way as the RV-Traeger.
                            hItems = Me.GibNodeItemNr(Struktur, Nachrichtenpfad, hRollenbezeichnung, VersionHelper.GetCode(clsXMLVersion.eCodeliste.eCL_Rollenbezeichnung_DRV, "Schuldner*"), Nothing, Nothing)
                            If hItems > -1 Then
                                hGrunddaten_Verfahrensdaten = Me.MakeXMLString("beteiligter", "auswahl_beteiligter", "natuerlichePerson")
                                hPfad = Me.MakeXMLString(hGrunddaten_Verfahrensdaten, "vollerName")
                                hNachname = Me.Text(Struktur, Nachrichtenpfad, hItems, Me.MakeXMLString(hPfad, "nachname"))
                                ' Debtor data is filled only when a surname exists for that item.
                                If Len(hNachname) > 0 Then
                                    mNamensVorsatz = Me.Text(Struktur, Nachrichtenpfad, hItems, Me.MakeXMLString(hPfad, "namensvorsatz"))
                                    mSchuldnerGeburtsname = Me.Text(Struktur, Nachrichtenpfad, hItems, Me.MakeXMLString(hPfad, "geburtsname"))
                                    ' In this branch the debtor always ends up with exactly one
                                    ' address, which replaces any earlier list.
                                    ReDim mSchuldnerAdressen(0)
                                    mSchuldnerAdressen(0) = New Adresse
                                    With mSchuldnerAdressen(0)
                                        .Name1 = hNachname
                                        .Name2 = Me.Text(Struktur, Nachrichtenpfad, hItems, Me.MakeXMLString(hPfad, "vorname"))
                                        hPfad = Me.MakeXMLString(hGrunddaten_Verfahrensdaten, "anschrift")
                                        ' hVorname is reused as a scratch variable for house
                                        ' number, town, address type and birth date; it never
                                        ' holds a first name here.
                                        hVorname = Me.Text(Struktur, Nachrichtenpfad, hItems, Me.MakeXMLString(hPfad, "hausnummer"))
                                        .Strasse = Me.Text(Struktur, Nachrichtenpfad, hItems, Me.MakeXMLString(hPfad, "strasse")) & " " & hVorname
                                        hVorname = Me.Text(Struktur, Nachrichtenpfad, hItems, Me.MakeXMLString(hPfad, "ort"))
                                        .PLZOrt = Me.Text(Struktur, Nachrichtenpfad, hItems, Me.MakeXMLString(hPfad, "postleitzahl")) & " " & hVorname
                                        .Property("Ortsteil") = Me.Text(Struktur, Nachrichtenpfad, hItems, Me.MakeXMLString(hPfad, "ortsteil"))
                                        hVorname = Me.Text(Struktur, Nachrichtenpfad, hItems, Me.MakeXMLString(hPfad, "anschriftstyp", "code"))
                                        .Zusatz = VersionHelper.GetWert(clsXMLVersion.eCodeliste.eCL_Anschriftstyp, hVorname)
                                    End With
                                    hPfad = Me.MakeXMLString(hGrunddaten_Verfahrensdaten, "geburt")
                                    hVorname = Me.Text(Struktur, Nachrichtenpfad, hItems, Me.MakeXMLString(hPfad, "geburtsdatum"))
                                    If Len(hVorname) > 0 Then
                                        ' The birth date is converted with DateFromIso8601 only
                                        ' when non-empty, so an absent date leaves
                                        ' mSchuldnerGeburtsdatum untouched.
                                        mSchuldnerGeburtsdatum = DateFromIso8601(hVorname)
                                    End If
                                    ' hPfad is extended from geburt to geburt/geburtsort, so the
                                    ' town and the state of birth are read from the same subnode.
                                    hPfad = Me.MakeXMLString(hPfad, "geburtsort")
                                    mSchuldnerGeburtsort = Me.Text(Struktur, Nachrichtenpfad, hItems, Me.MakeXMLString(hPfad, "ort"))
                                    ' The geburtsort node of the matched item is handed to
                                    ' LiesStaat, which reads the state from it.
                                    mSchuldnerGeburtsstaat = LiesStaat(Me.GetNode(Struktur, Nachrichtenpfad, hPfad, hItems, Nothing))
                                    hPfad = Me.MakeXMLString(hGrunddaten_Verfahrensdaten, "geschlecht")
                                    mSchuldnerGeschlecht = VersionHelper.GetWert(clsXMLVersion.eCodeliste.eCL_Geschlecht, Me.Text(Struktur, Nachrichtenpfad, hItems, Me.MakeXMLString(hPfad, "code")))
                                    hPfad = Me.MakeXMLString(hGrunddaten_Verfahrensdaten, "familienstand")
                                    ' Marital status is mapped through the Familienstand code
                                    ' list; only this DRV branch reads it.
                                    mSchuldnerFamilienstand = VersionHelper.GetWert(clsXMLVersion.eCodeliste.eCL_Familienstand, Me.Text(Struktur, Nachrichtenpfad, hItems, Me.MakeXMLString(hPfad, "code")))
                                End If
                            End If

                            ' Employers are read only for the employer-information message, and
                            ' they can be several because every matching item in hItemListe is
                            ' visited.
                            If mEreignisID = Enums.eXMLNachrichttyp.ntDRV_Auskunft_Arbeitgeber Then
                                hItems = Me.GibNodeItemNr(Struktur, Nachrichtenpfad, hRollenbezeichnung, VersionHelper.GetCode(clsXMLVersion.eCodeliste.eCL_Rollenbezeichnung_DRV, "Arbeitgeber*"), hItemListe, Nothing)
                                If hItems > -1 Then
                                    hGrunddaten_Verfahrensdaten = Me.MakeXMLString("beteiligter", "auswahl_beteiligter", "organisation")
                                    hPfad = Me.MakeXMLString(hGrunddaten_Verfahrensdaten, "anschrift")
                                    ' hItemListe lists every beteiligung whose role matched, and
                                    ' each entry yields one employer when its town is non-empty.
                                    hItemArr = Split(hItemListe, "|")
                                    For hItem = 0 To UBound(hItemArr)
                                        hSubItem = clsRtm.IntVal(hItemArr(hItem))

                                        hNachname = Me.Text(Struktur, Nachrichtenpfad, hSubItem, Me.MakeXMLString(hPfad, "ort"))
                                        If Len(hNachname) > 0 Then
                                            ' mArbeitgeber is not cleared before the loop, so new
                                            ' employers are appended after any entries already in
                                            ' the array.
                                            If clsRtm.IsBound(mArbeitgeber) Then
                                                ReDim Preserve mArbeitgeber(UBound(mArbeitgeber) + 1)
                                            Else
                                                ReDim mArbeitgeber(0)
                                            End If
                                            mArbeitgeber(UBound(mArbeitgeber)) = New Adresse
                                            With mArbeitgeber(UBound(mArbeitgeber))

                                                hPfad = Me.MakeXMLString(hGrunddaten_Verfahrensdaten, "bezeichnung", "bezeichnung.aktuell")
                                                hNameOrganisation = Me.Text(Struktur, Nachrichtenpfad, hSubItem, hPfad)
                                                ' The organisation name is cut into three
                                                ' 30-character blocks. A 70-character name gives
                                                ' characters 1 to 30 for Name1, 31 to 60 for Name2
                                                ' and 61 to 70 for the Sitz part, each trimmed.
                                                hNachname = Trim(Left(hNameOrganisation, 30))
                                                hVorname = Trim(Mid(hNameOrganisation, 31, 30))
                                                hSitz = Trim(Mid(hNameOrganisation, 61, 30))
                                                'HNr unklar (Datensatzlayout von DRV)
                                                .Name1 = hNachname
                                                If Len(hVorname) > 0 Then .Name2 = hVorname
                                                ' The third block is appended to Name2 after a
                                                ' blank; LTrim removes the leading blank this leaves
                                                ' when Name2 is empty.
                                                If Len(hSitz) > 0 Then .Name2 = LTrim(.Name2 & " " & hSitz)

                                                ' Restoring hPfad to the anschrift path is needed
                                                ' both for the address reads below and for the town
                                                ' check at the top of the next loop pass.
                                                hPfad = Me.MakeXMLString(hGrunddaten_Verfahrensdaten, "anschrift")
                                                .Strasse = Me.Text(Struktur, Nachrichtenpfad, hSubItem, Me.MakeXMLString(hPfad, "strasse"))
                                                hNachname = Me.Text(Struktur, Nachrichtenpfad, hSubItem, Me.MakeXMLString(hPfad, "ort"))
                                                .PLZOrt = Me.Text(Struktur, Nachrichtenpfad, hSubItem, Me.MakeXMLString(hPfad, "postleitzahl")) & " " & hNachname
                                                ' The country is read by LiesStaat from this
                                                ' employer's anschrift node.
                                                .Land = LiesStaat(Me.GetNode(Struktur, Nachrichtenpfad, hPfad, hSubItem, Nothing))

                                                ' Legal form, seat, seat state and short name are
                                                ' stored as named properties of the Adresse, not as
                                                ' fixed fields.
                                                .Property("Rechtsform") = Me.Text(Struktur, Nachrichtenpfad, hSubItem, Me.MakeXMLString(hGrunddaten_Verfahrensdaten, "angabenZurRechtsform", "rechtsform", "code"))
                                                .Property("Sitz") = Me.Text(Struktur, Nachrichtenpfad, hSubItem, Me.MakeXMLString(hGrunddaten_Verfahrensdaten, "sitz", "ort"))
                                                .Property("SitzStaat") = LiesStaat(Me.GetNode(Struktur, Nachrichtenpfad, Me.MakeXMLString(hGrunddaten_Verfahrensdaten, "sitz"), hSubItem, Nothing))
                                                .Property("Kurz") = Me.Text(Struktur, Nachrichtenpfad, hSubItem, Me.MakeXMLString(hGrunddaten_Verfahrensdaten, "kurzbezeichnung"))
                                            End With
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    ' ntKBA_Auskunftsersuchen reads no participants here.
                    Case Enums.eXMLNachrichttyp.ntKBA_Auskunftsersuchen

                End Select

                Struktur = mFachdatenchild

                ' A non-empty nachrichtID in the Fachdaten section overrides the header's
                ' fremdeNachrichtenID as the internal reference.
                hPfad = Me.Text(Struktur, "nachrichtID", -1, Nothing)
                If (Len(hPfad) > 0) Then
                    mKennungIntern = hPfad
                End If
                ' antwortID is stored as the processing ID.
                mBearbeitungsID = Me.Text(Struktur, "antwortID", -1, Nothing)

                ' The check-case ID, its explanation and the note text are read for every message
                ' type in this branch, whether or not NurStatus is set.
                mPrueffallID = Me.Text(Struktur, "prueffall.ID", -1, Nothing)
                mPrueffallErklaerung = Me.Text(Struktur, "prueffall.erklaerung", -1, Nothing)
                mHinweisText = Me.Text(Struktur, "hinweistext", -1, Nothing)

                Select Case mEreignisID
                    ' For these DRV types mAnfrageTyp is not set at all, so it keeps any earlier
                    ' value.
                    Case Enums.eXMLNachrichttyp.ntDRV_Auskunft_Arbeitgeber, Enums.eXMLNachrichttyp.ntDRV_Auskunft_Anschrift, Enums.eXMLNachrichttyp.ntDRV_Auskunft_Unfallversicherungstraeger,
                         Enums.eXMLNachrichttyp.ntDRV_Versicherungsverhaeltnis, Enums.eXMLNachrichttyp.ntDRV_Pflicht_eines_Versicherungsverhaeltnisses, Enums.eXMLNachrichttyp.ntDRV_Sozialversicherungspflicht_eines_Beschaeftigungsverhaeltnisses, _
                         Enums.eXMLNachrichttyp.ntDRV_Eingangsbestaetigung

                    Case Enums.eXMLNachrichttyp.ntDRV_Prueffall
                        ' The concatenated string forms the element name "pruefprozess.parameter".
                        ' The check-process type is stored as a raw code without a code-list
                        ' lookup.
                        mAnfrageTyp = Me.Text(Struktur, Me.MakeXMLString("pruefproze" & "ss.parameter", "pruefprozessart", "code"), -1, Nothing)

                    Case Else

                        hGrunddaten_Verfahrensdaten = "anfragetyp"
                        ' Every other type in this branch reads the query type from
                        ' anfrage.parameter and maps it through the ZPO Anfragetyp code list.
                        mAnfrageTyp = VersionHelper.GetWert(clsXMLVersion.eCodeliste.eCL_Anfragetyp_ZPO, Me.Text(Struktur, Me.MakeXMLString("anfrage.parameter", hGrunddaten_Verfahrensdaten, "code"), -1, Nothing))
                End Select

                ' Fixed status texts are set only for these three types; the remaining types leave
                ' mStatusText unchanged.
                Select Case mEreignisID
                    Case Enums.eXMLNachrichttyp.ntDRV_Auskunft_Arbeitgeber
                        mStatusText = "Auskunft Arbeitgeber erfolgreich"
                    Case Enums.eXMLNachrichttyp.ntDRV_Auskunft_Anschrift
                        mStatusText = "Auskunft Anschrift erfolgreich"
                    Case Enums.eXMLNachrichttyp.ntDRV_Prueffall
                        mStatusText = "Prüffall aufgetreten"
                    Case Enums.eXMLNachrichttyp.ntDRV_Rechnung
                        If Not NurStatus Then
                            ' The invoice block fills only without NurStatus, and every value in
                            ' it is read from the Fachdaten section.
                            mRechnungAnfragedatum = Me.Text(Struktur, "anfrage.datum", -1, Nothing)
                            mRechnungTicketnummer = Me.Text(Struktur, "ticketnummer", -1, Nothing)
                            ' When no ticket number is present, antwortID is used as the ticket
                            ' number instead.
                            If Len(mRechnungTicketnummer) = 0 Then
                                mRechnungTicketnummer = Me.Text(Struktur, "antwortID", -1, Nothing)
                            End If
                            mRechnungVersicherungsnummer = Me.Text(Struktur, "versicherungsnummer", -1, Nothing)

                            Grunddaten_Verfahrensdaten = "rechnung"

                            mRechnungsbetrag = Me.Text(Struktur, Me.MakeXMLString(Grunddaten_Verfahrensdaten, "gebuehr", "zahl"), -1, Nothing)
                            ' The amount text is converted with WSVal and passed to
                            ' clsRtm.Waehrung together with the same variable, so the stored
                            ' amount is whatever that call leaves in it.
                            clsRtm.Waehrung(clsRtm.WSVal(mRechnungsbetrag), mRechnungsbetrag)
                            mRechnungWaehrung = Me.Text(Struktur, Me.MakeXMLString(Grunddaten_Verfahrensdaten, "gebuehr", "waehrung", "code"), -1, Nothing)
                            mRechnungZahlungsfrist = Me.Text(Struktur, Me.MakeXMLString(Grunddaten_Verfahrensdaten, "zahlungsfrist"), -1, Nothing)
                            mRechnungKassenzeichen = Me.Text(Struktur, Me.MakeXMLString(Grunddaten_Verfahrensdaten, "kassenzeichen"), -1, Nothing)
                            mRechnungDatumRechnungsstellung = Me.Text(Struktur, Me.MakeXMLString(Grunddaten_Verfahrensdaten, "datum.rechnungsstellung"), -1, Nothing)
                        End If
                End Select
            ' For vehicle information, the header event text decides whether vehicles or persons
            ' are collected.
            Case Enums.eXMLNachrichttyp.ntKBA_Auskunft_Fahrzeug
                Struktur = Enums.eChilds.echildNachrichtenkopf

                mKennungIntern = Me.Text(Struktur, "fremdeNachrichtenID", -1, Nothing)
                mEreignis = VersionHelper.GetWert(clsXMLVersion.eCodeliste.eCL_EreignisZPO, Me.Text(Struktur, Me.MakeXMLString("ereignis", "code"), -1, Nothing))
                Select Case mEreignis
                    Case "Fahrzeugakte", "Fahrzeugliste"
                        ' Only "Fahrzeugliste" sets the list kind; "Fahrzeugakte" leaves
                        ' mZPOAuskunft_Liste unchanged.
                        If mEreignis = "Fahrzeugliste" Then mZPOAuskunft_Liste = Enums.eKBAAuskunftListe.alFahrzeug
                        Struktur = Enums.eChilds.echildFachdatenAuskunftsersuchen
                        ' The vehicle nodes are looked up directly in the Fachdaten section
                        ' without a parent path.
                        hItems = Me.GibNodeItemNr(Struktur, Nothing, "fahrzeug", Nothing, hItemListe, Nothing)
                        If hItems > -1 Then
                            hItemArr = Split(hItemListe, "|")
                            hItems = UBound(hItemArr) + 1
                            ' The status counts the found nodes, for example three give
                            ' "Fahrzeugliste 3 Eintraege" and one gives "Fahrzeugakte 1 Eintrag"
                            ' (with the umlaut in the actual text). It is set before the NurStatus
                            ' check, so a status-only pass still reports the count.
                            mStatusText = mEreignis & " " & CStr(hItems) & If(hItems > 1, " Einträge", " Eintrag")
                            If Not NurStatus Then
                                For hItem = 0 To UBound(hItemArr)
                                    hSubItem = clsRtm.IntVal(hItemArr(hItem))
                                    If clsRtm.IsBound(mFahrzeuge) Then
                                        ReDim Preserve mFahrzeuge(UBound(mFahrzeuge) + 1)
                                    Else
                                        ReDim mFahrzeuge(0)
                                    End If
                                    ' Whole XmlNode references are stored rather than extracted
                                    ' fields, and the array is appended to without being reset
                                    ' first.
                                    mFahrzeuge(UBound(mFahrzeuge)) = Me.GetNode(Struktur, "fahrzeug", Nothing, hSubItem, Nothing)
                                Next
                            End If
                        End If
                    Case "Personenliste"
                        mZPOAuskunft_Liste = Enums.eKBAAuskunftListe.alPerson

                        Struktur = Enums.eChilds.echildGrunddaten

                        Nachrichtenpfad = Me.MakeXMLString("verfahrensdaten", "beteiligung")
                        hRollenbezeichnung = Me.MakeXMLString("rolle", "rollenbezeichnung", "code")
                        hNameOrganisation = Me.MakeXMLString("beteiligter", "auswahl_beteiligter")
                        ' The vehicle holders are found by their role code, which is taken from
                        ' the DRV role code list.
                        hItems = Me.GibNodeItemNr(Struktur, Nachrichtenpfad, hRollenbezeichnung, VersionHelper.GetCode(clsXMLVersion.eCodeliste.eCL_Rollenbezeichnung_DRV, "Fahrzeughalter(in)"), hItemListe, Nothing)
                        If hItems > -1 Then
                            ' The natural-person or organisation decision is made by one lookup
                            ' and then applied to every holder listed in hItemListe.
                            mOrganisation = Me.GibNodeItemNr(Struktur, Nachrichtenpfad, Me.MakeXMLString(hNameOrganisation, "natuerlichePerson"), Nothing, Nothing, Nothing) = -1

                            If mOrganisation Then
                                hGrunddaten_Verfahrensdaten = "organisation"
                            Else
                                hGrunddaten_Verfahrensdaten = "natuerlichePerson"
                            End If
                            ' This completes the path under beteiligter/auswahl_beteiligter for
                            ' the chosen participant kind.
                            hGrunddaten_Verfahrensdaten = Me.MakeXMLString(hNameOrganisation, hGrunddaten_Verfahrensdaten)

                            hItemArr = Split(hItemListe, "|")
                            hItems = UBound(hItemArr) + 1
                            ' The count wording follows the same rule as for vehicles.
                            mStatusText = mEreignis & " " & CStr(hItems) & If(hItems > 1, " Einträge", " Eintrag")
                            If Not NurStatus Then

                                For hItem = 0 To UBound(hItemArr)
                                    hSubItem = clsRtm.IntVal(hItemArr(hItem))
                                    If clsRtm.IsBound(mPersonen) Then
                                        ReDim Preserve mPersonen(UBound(mPersonen) + 1)
                                    Else
                                        ReDim mPersonen(0)
                                    End If
                                    ' Each stored entry is the participant node of one matched
                                    ' beteiligung, selected by its item number.
                                    mPersonen(UBound(mPersonen)) = Me.GetNode(Struktur, Nachrichtenpfad, hGrunddaten_Verfahrensdaten, hSubItem, Nothing)
                                Next
                            End If
                        End If
                End Select
                ' These reads run for every event text, including ones that match neither case
                ' above.
                Struktur = Enums.eChilds.echildFachdatenAuskunftsersuchen
                ' The query parameter is stored as raw text here, without a code-list lookup.
                mAnfrageTyp = Me.Text(Struktur, "anfrage.parameter", -1, Nothing)
                hPfad = Me.Text(Struktur, "nachrichtID", -1, Nothing)
                ' As in the DRV branch, a non-empty nachrichtID replaces the header reference.
                If (Len(hPfad) > 0) Then
                    mKennungIntern = hPfad
                End If
            Case Enums.eXMLNachrichttyp.ntFehler
                Struktur = Enums.eChilds.echildNachrichtenkopf
                mKennungIntern = Me.Text(Struktur, "fremdeNachrichtenID", -1, Nothing)

                ' This assignment is replaced by the next line before any read, so nothing is read
                ' from the base data.
                Struktur = Enums.eChilds.echildGrunddaten

                Struktur = mFachdatenchild
                ' The Fachdaten nachrichtID overrides the header ID when present.
                hPfad = Me.Text(Struktur, "nachrichtID", -1, Nothing)
                If (Len(hPfad) > 0) Then
                    mKennungIntern = hPfad
                End If
                mBearbeitungsID = Me.Text(Struktur, "antwortID", -1, Nothing)
                mPrueffallID = Me.Text(Struktur, "prueffall.ID", -1, Nothing)
                mPrueffallErklaerung = Me.Text(Struktur, "prueffall.erklaerung", -1, Nothing)
                ' Error text and code are kept in their own fields, apart from the composed status
                ' text below.
                mFehlerText = Me.Text(Struktur, "fehlertext", -1, Nothing)
                mFehlerCode = Me.Text(Struktur, Me.MakeXMLString("fehlercode", "code"), -1, Nothing)

                ' hPfad is reused here to hold the error text for building the status.
                hPfad = Me.Text(Struktur, "fehlertext", -1, Nothing)

                Grunddaten_Verfahrensdaten = "fehlercode"
                ' The same error code is read again into a local variable to drive the status
                ' text.
                hFehlercode = Me.Text(Struktur, Me.MakeXMLString(Grunddaten_Verfahrensdaten, "code"), -1, Nothing)

                ' Without an error code, mStatusText is left unchanged.
                If Len(hFehlercode) > 0 Then
                    ' This test uses mEreignisID_Intern, not mEreignisID. For KBA origins the
                    ' status is cleared to Nothing.
                    If (mEreignisID_Intern = Enums.eXMLNachrichttyp.ntKBA) Or (mEreignisID_Intern = Enums.eXMLNachrichttyp.ntKBA_Fehler) Then
                        mStatusText = Nothing
                    Else
                        Select Case mEreignisID_Intern
                            Case Enums.eXMLNachrichttyp.ntDRV, Enums.eXMLNachrichttyp.ntDRV_Fehler
                                ' For DRV origins the status is the code followed by the message's
                                ' own error text.
                                mStatusText = hFehlercode & " " & hPfad
                            Case Else
                                ' For other origins a text for the numeric code comes from
                                ' GibFehlercodetextDRV. If the message text differs from it
                                ' (ignoring case) and is non-empty, both are shown, for example
                                ' "12 X / Y"; otherwise only "12 Y".
                                Grunddaten_Verfahrensdaten = GibFehlercodetextDRV(clsRtm.IntVal(hFehlercode))
                                If (UCase(hPfad) <> UCase(Grunddaten_Verfahrensdaten)) And (Len(hPfad) > 0) Then
                                    mStatusText = hFehlercode & " " & hPfad & " / " & Grunddaten_Verfahrensdaten
                                Else
                                    mStatusText = hFehlercode & " " & Grunddaten_Verfahrensdaten
                                End If
                        End Select
                    End If
                End If
            Case Enums.eXMLNachrichttyp.ntKBA_Kopfstelle_Registrieren
                ' Kopfstelle messages are read with the eChildNothing selector, and their element
                ' names are capitalised differently from the XJustiz ones.
                Struktur = Enums.eChilds.eChildNothing
                ' Registration messages yield only the message ID.
                mKennungIntern = Me.Text(Struktur, "Nachricht_ID", -1, Nothing)
            Case Enums.eXMLNachrichttyp.ntKBA_Kopfstelle_Antwort
                Struktur = Enums.eChilds.eChildNothing
                mKennungIntern = Me.Text(Struktur, "Nachricht_ID", -1, Nothing)
                hFehlercode = Me.Text(Struktur, "Fehlercode", -1, Nothing)
                hPfad = Me.Text(Struktur, "Fehlertext", -1, Nothing)
                mFehlerCode = hFehlercode
                mFehlerText = hPfad
                ' With an error text, code and text are joined, for example "7" and "ungueltig"
                ' give "7: ungueltig", and mFehlerText is replaced by that combined string.
                ' Without a text, the status is the bare code, which may be empty.
                If Len(hPfad) > 0 Then
                    mStatusText = hFehlercode & ": " & hPfad
                    mFehlerText = mStatusText
                Else
                    mStatusText = hFehlercode
                End If
        End Select
    End Sub
End Class
