' Builds the XML subtrees for court-bailiff messages to the pension insurer in this partial class:
' the "fachdaten" part for three message kinds (a register entry order, the transmission of an
' asset statement, and an information request), plus a manufacturer block and the
' "verfahrensdaten" block describing the debtor as a natural person or an organisation. Each
' function creates detached elements through Helper, fills them from m-prefixed class fields set
' elsewhere, and returns the root for the caller to insert. Coded values always pair a "code"
' child with a list-version attribute taken from VersionHelper for the same code list. Several
' fields, notably mOrganisation, mEreignisID, mAkte and mDatumEintragungsanordnung_Vvz, are read
' by more than one builder, so they must be set before any of these functions run.
Option Strict On
Option Explicit On
Imports Workshop.GVDaten.Enums
Imports Workshop.GVDaten.Enums.eBenoetigt
Imports Workshop.GVDaten.clsXMLHelper
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.WSStart
Imports System.Xml

Partial Public Class clsXJustizZVG
    Inherits WSClass

    '	########################################################
    '	########################################################
    '	##
    '	##   ZVG NACHRICHTEN AB DRV-Schnittstellenversion 3.0.0
    '	##
    '	########################################################
    '	########################################################

    ' ######################################
    ' ##
    ' ##   Private Variablen
    ' ##
    ' ######################################

    ' ## Zu exportierende Daten
    ' Allgemein


    Private Function XJustizFachdatenSVZ() As XmlNode

        Dim Knoten As XmlNode

        ' Each Zweig variable holds the node at one nesting depth and is reused for later
        ' siblings, so its value depends on where in the method it is read.
        Dim ZweigFD As XmlNode
        Dim Zweig As XmlNode
        Dim Zweig1 As XmlNode
        Dim Zweig3 As XmlNode
        Dim Zweig4 As XmlNode
        Dim Zweig5 As XmlNode
        Dim Zweig6 As XmlNode
        Dim Zweig6_1 As XmlNode

        Dim DatumDerEintragungsAnordnung As String

        ' ## Zweig Fachdaten
        ZweigFD = Helper.Element("fachdaten")

        ' A With block fixes its target object when it is entered; reassigning the same Zweig
        ' variable inside that block does not redirect the later dot-calls, which the
        ' korrekturLoeschung branch below relies on.
        With ZweigFD
            Zweig = .AppendChild(Helper.Element("eintragungsanordnung"))

            With Zweig
                Zweig1 = .AppendChild(Helper.Element("auswahl_anordnungsbehoerde.eintragungsgrund"))

                With Zweig1
                    ' The officer details sit under this authority wrapper and its choice element,
                    ' and the reason code is added beside the choice, not inside it.
                    Zweig3 = .AppendChild(Helper.Element("anordnung.gerichtsvollzieherVollstreckungsbehoerde"))

                    With Zweig3
                        Zweig4 = .AppendChild(Helper.Element("auswahl_gerichtsvollzieherVollstreckungsbehoerde"))

                        With Zweig4
                            Zweig5 = .AppendChild(Helper.Element("gerichtsvollzieher"))

                            With Zweig5
                                Zweig6 = .AppendChild(Helper.Element("dienstbezeichnung"))

                                With Zweig6
                                    ' The list-version attribute is read from the same eCodeliste
                                    ' entry used to look up the code on the next line, so
                                    ' attribute and code always refer to one code list.
                                    .Attributes.SetNamedItem(Helper.Attribut(VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_Dienstbezeichnung), eAttrText.eAttrlistVersionID))
                                    ' GetCode translates the stored service title into the code of
                                    ' the title list; the result is set through InnerText rather
                                    ' than Helper.CreateChild, so no requirement flag is applied.
                                    .AppendChild(Helper.Element("code")).InnerText = VersionHelper.GetCode(clsXMLVersion.eCodeliste.eCL_Dienstbezeichnung, mDienstBezeichnung)
                                End With

                                Zweig5.AppendChild(Helper.Element("vorname")).InnerText = mGVVorname
                                Zweig5.AppendChild(Helper.Element("name")).InnerText = mGVNachname

                                ' The court code is written exactly as stored in
                                ' mGerichtID_Dienstbezeichnung, with no GetCode lookup; only the
                                ' version attribute comes from the court list.
                                Zweig6_1 = Zweig5.AppendChild(Helper.Element("amtsgericht"))

                                With Zweig6_1
                                    .Attributes.SetNamedItem(Helper.Attribut(VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_Gerichte), eAttrText.eAttrlistVersionID))
                                    .AppendChild(Helper.Element("code")).InnerText = mGerichtID_Dienstbezeichnung
                                End With
                            End With
                        End With

                        ' The dot refers to the enclosing With on Zweig3, so this reason element
                        ' becomes a sibling of the choice element, not a child of the bailiff
                        ' node; Zweig4 is simply reused.
                        Zweig4 = .AppendChild(Helper.Element("eintragungsgrund.gerichtsvollzieherVollstreckungsbehoerde"))

                        With Zweig4
                            .Attributes.SetNamedItem(Helper.Attribut(VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_Eintragungsgruende), eAttrText.eAttrlistVersionID))
                            ' Here GibWerteText is called with True and its result is written
                            ' straight into the code, whereas the salutation below passes a False
                            ' lookup through GetCode first.
                            .AppendChild(Helper.Element("code")).InnerText = GibWerteText(VersionHelper.EintragungsGruende, mEintragungsgrundID, True)
                        End With
                    End With
                End With

                ' Without an assigned file object the whole file-reference block is left out; with
                ' one, its DRNrXJustiz value becomes the free-text reference.
                If Not mAkte Is Nothing Then
                    Zweig1 = .AppendChild(Helper.Element("aktenzeichen.eintragungsanordnung"))

                    With Zweig1
                        Zweig3 = .AppendChild(Helper.Element("auswahl_aktenzeichen"))
                        Helper.CreateChild(Zweig3, "aktenzeichen.freitext", mAkte.DRNrXJustiz, eBenoetigtNormal)
                    End With
                End If


                ' The same date field also feeds the asset-statement date in the other fachdaten
                ' builder, so its meaning depends on which message is being built.
                DatumDerEintragungsAnordnung = WSRtmNet.clsCommon.DateIso8601(mDatumEintragungsanordnung_Vvz)
                Helper.CreateChild(Zweig, "datumDerEintragungsanordnung", DatumDerEintragungsAnordnung, eBenoetigtNormal)


                ' Added only for a non-empty value. Zweig is reassigned here, but the surrounding
                ' With still targets the entry-order node, so the new element lands there and the
                ' stored value is written unchanged as its code.
                If Len(mKorrektur_Loeschung) > 0 Then
                    Zweig = .AppendChild(Helper.Element("korrekturLoeschung"))

                    With Zweig
                        .Attributes.SetNamedItem(Helper.Attribut(VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_KorrekturLoeschung), eAttrText.eAttrlistVersionID))
                        .AppendChild(Helper.Element("code")).InnerText = mKorrektur_Loeschung
                    End With

                End If

            End With

            ' Still inside With ZweigFD, so the party supplement becomes the second child of
            ' fachdaten, after the entry-order node.
            Zweig = .AppendChild(Helper.Element("beteiligter.zusatz"))

            With Zweig
                Zweig1 = .AppendChild(Helper.Element("beteiligter.referenz"))

                With Zweig1
                    ' The reference is the literal "1", the same literal used for rollennummer and
                    ' nr in XJustizGDSVerfahrensdaten_DRV; it is not taken from
                    ' mBeteiligtennummer.
                    .AppendChild(Helper.Element("ref.beteiligtennummer")).InnerText = "1"
                End With

                Zweig1 = .AppendChild(Helper.Element("anrede"))
                With Zweig1
                    .Attributes.SetNamedItem(Helper.Attribut(VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_Anrede), eAttrText.eAttrlistVersionID))
                    ' Two-step lookup: GibWerteText with False yields the salutation text for
                    ' mAnredeID, and GetCode maps that text to the code of the salutation list.
                    Helper.CreateChild(Zweig1, "code", VersionHelper.GetCode(clsXMLVersion.eCodeliste.eCL_Anrede, GibWerteText(VersionHelper.Anreden, mAnredeID, False)), eBenoetigtNormal)
                End With


                ' Only natural persons get "handelndUnter". The same mOrganisation flag picks the
                ' person or organisation branch in the verfahrensdaten builder, and for
                ' organisations nothing is added here.
                If Not mOrganisation Then
                    Helper.CreateChild(Zweig, "handelndUnter", mFirma, eBenoetigtNein)
                Else
                    ' bei einer Organisation Parameter "organisation" nach §12 beachten
                    ' in diesem Fall ist in lt. der Erfahrung der DRV keine Korrespondenz erforderlich
                End If

            End With

        End With

        ' The returned fachdaten element is not attached to any parent here; the caller has to
        ' insert it.
        Knoten = ZweigFD

        Return Knoten

    End Function

    ''' <summary>
    ''' Builds fachdaten for sending an asset statement. It uses the same bailiff block as the entry
    ''' order, but directly under the choice element and without a reason code, and adds the
    ''' statement date, its type code, an optional correction code and the document file name.
    ''' </summary>
    Private Function XJustizFachdatenVVZ() As XmlNode

        Dim Knoten As XmlNode

        Dim ZweigFD As XmlNode
        Dim Zweig As XmlNode
        Dim Zweig1 As XmlNode
        Dim Zweig2 As XmlNode
        Dim Zweig3 As XmlNode
        Dim Zweig4 As XmlNode
        Dim DatumDesVvz As String


        ' ## Zweig Fachdaten
        ZweigFD = Helper.Element("fachdaten")

        With ZweigFD
            Zweig = .AppendChild(Helper.Element("uebermittlung.vermoegensverzeichnis"))

            With Zweig
                Zweig1 = .AppendChild(Helper.Element("auswahl_anordnendeStelle"))

                With Zweig1
                    Zweig2 = .AppendChild(Helper.Element("gerichtsvollzieher"))

                    With Zweig2
                        Zweig3 = .AppendChild(Helper.Element("dienstbezeichnung"))

                        With Zweig3
                            .Attributes.SetNamedItem(Helper.Attribut(VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_Dienstbezeichnung), eAttrText.eAttrlistVersionID))
                            .AppendChild(Helper.Element("code")).InnerText = VersionHelper.GetCode(clsXMLVersion.eCodeliste.eCL_Dienstbezeichnung, mDienstBezeichnung)
                        End With

                        ' Inside With Zweig2, so given name and surname follow the service title
                        ' as children of the bailiff node.
                        .AppendChild(Helper.Element("vorname")).InnerText = mGVVorname
                        .AppendChild(Helper.Element("name")).InnerText = mGVNachname

                        Zweig4 = .AppendChild(Helper.Element("amtsgericht"))

                        With Zweig4
                            .Attributes.SetNamedItem(Helper.Attribut(VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_Gerichte), eAttrText.eAttrlistVersionID))
                            .AppendChild(Helper.Element("code")).InnerText = mGerichtID_Dienstbezeichnung
                        End With
                    End With
                End With


                ' Unlike the entry-order builder, the free-text reference is set via AppendChild
                ' and InnerText instead of Helper.CreateChild, so no requirement flag is passed.
                If Not mAkte Is Nothing Then
                    Zweig1 = .AppendChild(Helper.Element("aktenzeichen.anordnendeStelle"))

                    With Zweig1
                        Zweig2 = .AppendChild(Helper.Element("auswahl_aktenzeichen"))
                        Zweig2.AppendChild(Helper.Element("aktenzeichen.freitext")).InnerText = mAkte.DRNrXJustiz
                    End With
                End If

                ' The same shared date field as the entry order, converted with DateIso8601 before
                ' being written.
                DatumDesVvz = WSRtmNet.clsCommon.DateIso8601(mDatumEintragungsanordnung_Vvz)
                Helper.CreateChild(Zweig, "datumDesVermoegensverzeichnisses", DatumDesVvz, eBenoetigtNormal)

                Zweig1 = .AppendChild(Helper.Element("artDesVermoegensverzeichnisses"))

                With Zweig1
                    .Attributes.SetNamedItem(Helper.Attribut(VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_ArtVVZ), eAttrText.eAttrlistVersionID))
                    ' The type of asset statement is resolved like the salutation: the text comes
                    ' from the Vvz_Arten(False) list for mVvz_ArtID, then GetCode turns it into
                    ' the ArtVVZ code.
                    Helper.CreateChild(Zweig1, "code", VersionHelper.GetCode(clsXMLVersion.eCodeliste.eCL_ArtVVZ, GibWerteText(VersionHelper.Vvz_Arten(False), mVvz_ArtID, False)), eBenoetigtNormal)
                End With

                ' This branch uses Zweig1, so Zweig keeps pointing at the transmission node; the
                ' following dokumentenname call needs that, or the file name would end up inside
                ' the correction element.
                If Len(mKorrektur_Loeschung) > 0 Then
                    Zweig1 = .AppendChild(Helper.Element("korrekturLoeschung"))

                    With Zweig1
                        .Attributes.SetNamedItem(Helper.Attribut(VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_KorrekturLoeschung), eAttrText.eAttrlistVersionID))
                        .AppendChild(Helper.Element("code")).InnerText = mKorrektur_Loeschung
                    End With

                End If

                ' The document name is taken from mVvzDatei through FileName with False and then
                ' DateiOhneUmlaute with True. It is the last child of the transmission node, after
                ' the optional correction code.
                Helper.CreateChild(Zweig, "dokumentenname", DateiOhneUmlaute(FileName(mVvzDatei, False), True), eBenoetigtNormal)

            End With

        End With


        ' Appended to ZweigFD outside the With blocks, giving the same party supplement structure
        ' as in the entry-order builder: the reference "1", the salutation code and optional
        ' handelndUnter.
        Zweig = ZweigFD.AppendChild(Helper.Element("beteiligter.zusatz"))

        With Zweig
            Zweig1 = .AppendChild(Helper.Element("beteiligter.referenz"))

            With Zweig1
                .AppendChild(Helper.Element("ref.beteiligtennummer")).InnerText = "1"
            End With

            Zweig1 = .AppendChild(Helper.Element("anrede"))
            With Zweig1
                .Attributes.SetNamedItem(Helper.Attribut(VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_Anrede), eAttrText.eAttrlistVersionID))
                Helper.CreateChild(Zweig1, "code", VersionHelper.GetCode(clsXMLVersion.eCodeliste.eCL_Anrede, GibWerteText(VersionHelper.Anreden, mAnredeID, False)), eBenoetigtNormal)
            End With


            If Not mOrganisation Then
                Helper.CreateChild(Zweig, "handelndUnter", mFirma, eBenoetigtNein)
            Else
                ' bei einer Organisation Parameter "organisation" nach §12 beachten
                ' in diesem Fall ist in lt. der Erfahrung der DRV keine Korrespondenz erforderlich
            End If

        End With


        ' As with the other builders, the detached fachdaten element is returned for the caller to
        ' insert.
        Knoten = ZweigFD

        Return Knoten

    End Function

    ''' <summary>
    ''' Builds fachdaten for an information request: message and answer IDs, a block of boolean
    ''' preconditions and, for every event type except ntDRV_Auskunftsersuchen, a parameter block
    ''' with the request type and optional period and section ID.
    ''' </summary>
    Private Function XJustizFachdatenAuskunftsersuchen() As XmlNode

        Dim Zweig As XmlNode

        Dim Knoten As XmlNode

        Dim ZweigFD As XmlNode

        ' ## Zweig Fachdaten
        ZweigFD = Helper.Element("fachdaten")

        ' nachrichtID and antwortID both get the value of mKennungIntern.
        Helper.CreateChild(ZweigFD, "nachrichtID", mKennungIntern, eBenoetigtNormal)
        Helper.CreateChild(ZweigFD, "antwortID", mKennungIntern, eBenoetigtNormal)

        With ZweigFD
            Zweig = .AppendChild(Helper.Element("voraussetzungenDesAuskunftsersuchens"))

            With Zweig

                ' Booleans go through CBoolToXML; only the valid enforcement title is passed with
                ' eBenoetigtNormal, and the remaining preconditions use eBenoetigtNein.
                Helper.CreateChild(Zweig, "gueltigerVollstreckungstitel", CBoolToXML(mVoraussetzungGueltigerVT), eBenoetigtNormal)

                ' lt. Handbuch 2.3.5 Für die Fahndung gem. § 802h ZPO
                ' --> Gehört nicht in diese Operation!

                Helper.CreateChild(Zweig, "anfrage.meldebehoerde", CBoolToXML(mVoraussetzungAnfrageMeldebehoerde), eBenoetigtNein)
                Helper.CreateChild(Zweig, "vermoegensauskunft", CBoolToXML(mVoraussetzungVermoegensauskunft), eBenoetigtNein)
                Helper.CreateChild(Zweig, "keineVollstaendigeBefriedigung", CBoolToXML(mVoraussetzungKeineVollstaendigeBefriedigung), eBenoetigtNein)

            End With

            ' For ntDRV_Auskunftsersuchen the parameter block is omitted, so the preconditions
            ' block is the last child of fachdaten.
            If mEreignisID <> eXMLNachrichttyp.ntDRV_Auskunftsersuchen Then

                Zweig = .AppendChild(Helper.Element("anfrage.parameter"))

                With Zweig

                    ' CreateCode gets Nothing as its third argument, the list version for
                    ' eCL_Anfragetyp_ZPO, and the code that GetCode returns for mAnfrageTyp.
                    Helper.CreateCode(Zweig, "anfrage.typ", Nothing, VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_Anfragetyp_ZPO), _
                                        VersionHelper.GetCode(clsXMLVersion.eCodeliste.eCL_Anfragetyp_ZPO, mAnfrageTyp))

                    ' The start date is converted and written only for a non-empty value, so
                    ' DateIso8601 never receives an empty string here.
                    If Len(mZeitraumVon) > 0 Then
                        Helper.CreateChild(Zweig, "zeitraumVon", WSRtmNet.clsCommon.DateIso8601(mZeitraumVon), eBenoetigtNein)
                    End If

                    ' The section ID is passed without a guard and marked eBenoetigtNein.
                    Helper.CreateChild(Zweig, "zulassungsabschnittID", mZulassungsabschnittID, eBenoetigtNein)

                End With

            End If


        End With

        Knoten = ZweigFD

        Return Knoten

    End Function

    ''' <summary>
    ''' XML Schema booleans use lowercase "true" or "false". CStr(True) in Visual Basic gives
    ''' "True", which is not a valid xs:boolean value, so the literals are written explicitly.
    ''' </summary>
    Private Function CBoolToXML(Boolwert As Boolean) As String

        If Boolwert = True Then
            CBoolToXML = "true"
        Else
            CBoolToXML = "false"
        End If

    End Function

    ''' <summary>
    ''' Builds the manufacturer block from the application's title and company name and from the
    ''' standard program version.
    ''' </summary>
    Private Function XJustizGDSHerstellerinformation() As XmlNode

        Dim Ret As XmlNode

        Ret = Helper.Element("herstellerinformation")

        With Ret
            .AppendChild(Helper.Element("nameDesProdukts")).InnerText = CStr(App.Title)
            .AppendChild(Helper.Element("herstellerDesProdukts")).InnerText = CStr(App.CompanyName)
            ' ProgrammVersion is asked for the pvStandard form, and its result is converted with
            ' CStr before being written.
            .AppendChild(Helper.Element("version")).InnerText = CStr(WSRtmNet.WSStart.ProgrammVersion(eProgVersion.pvStandard))
        End With

        Return Ret

    End Function

    ''' <summary>
    ''' Builds verfahrensdaten with a single participation: a fixed role (number and nr "1", a
    ''' constant role code) and one participant, written either as a natural person with name,
    ''' birth, sex, marital status, addresses and occupation, or as an organisation with name, legal
    ''' form, seat, register entry and addresses.
    ''' </summary>
    Private Function XJustizGDSVerfahrensdaten_DRV() As XmlNode

        Dim Knoten As XmlNode
        Dim ZweigVD As XmlNode
        Dim Zweig As XmlNode
        Dim Zweig1 As XmlNode
        Dim Zweig2 As XmlNode
        Dim Zweig3 As XmlNode
        Dim Zweig4 As XmlNode
        Dim Zweig4_1 As XmlNode
        Dim Zweig4_2 As XmlNode
        Dim Zweig4_2_1 As XmlNode

        Dim _Geburtsdatum As String

        ' ## Zweig Verfahrensdaten
        ZweigVD = Helper.Element("verfahrensdaten")

        With ZweigVD
            Zweig = .AppendChild(Helper.Element("beteiligung"))

            With Zweig
                Zweig1 = .AppendChild(Helper.Element("rolle"))

                With Zweig1
                    .AppendChild(Helper.Element("rollennummer")).InnerText = "1"

                    Zweig2 = .AppendChild(Helper.Element("rollenbezeichnung"))

                    With Zweig2
                        .Attributes.SetNamedItem(Helper.Attribut(VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_Rollenbezeichnung_DRV), eAttrText.eAttrlistVersionID))
                        ' The role code is looked up from the constant
                        ' ROLLENBEZEICHNUNG_ZENVG_DRV_AB3_0_0 in the DRV role list, so it does not
                        ' vary with the message.
                        .AppendChild(Helper.Element("code")).InnerText = VersionHelper.GetCode(clsXMLVersion.eCodeliste.eCL_Rollenbezeichnung_DRV, ROLLENBEZEICHNUNG_ZENVG_DRV_AB3_0_0)
                    End With

                    .AppendChild(Helper.Element("nr")).InnerText = "1"

                    'Wird scheinbar bei Anfragen an die DRV nicht verwendet aber im Namespace nicht als freiwilligen Parameter aufgelistet.
                    Helper.CreateChild(Zweig1, "geschaeftszeichen", mGeschaeftszeichen, eBenoetigtNein)

                End With

                Zweig1 = .AppendChild(Helper.Element("beteiligter"))

                With Zweig1
                    ' The participant number comes from mBeteiligtennummer, while the fachdaten
                    ' reference to the participant is the literal "1".
                    Helper.CreateChild(Zweig1, "beteiligtennummer", mBeteiligtennummer, eBenoetigtNein)

                    Zweig2 = .AppendChild(Helper.Element("auswahl_beteiligter"))

                    With Zweig2
                        ' mOrganisation alone decides which branch of the choice is written;
                        ' exactly one of natuerlichePerson or organisation appears.
                        If Not mOrganisation Then
                            Zweig3 = .AppendChild(Helper.Element("natuerlichePerson"))

                            With Zweig3
                                Zweig4 = .AppendChild(Helper.Element("vollerName"))

                                With Zweig4
                                    Helper.CreateChild(Zweig4, "vorname", mVorname, eBenoetigtNein)
                                    Helper.CreateChild(Zweig4, "rufname", mRufname, eBenoetigtNein)
                                    Helper.CreateChild(Zweig4, "titel", mTitel, eBenoetigtNein)
                                    Helper.CreateChild(Zweig4, "namensvorsatz", mNamensVorsatz, eBenoetigtNein)
                                    ' Among the name parts only the surname is passed with
                                    ' eBenoetigtNormal. Children appear in call order, so
                                    ' reordering these calls changes the element order in the
                                    ' output.
                                    Helper.CreateChild(Zweig4, "nachname", mNachname, eBenoetigtNormal)
                                    Helper.CreateChild(Zweig4, "geburtsname", mGeburtsname, eBenoetigtNein)
                                    Helper.CreateChild(Zweig4, "nachname.alt", mNachname_Alt, eBenoetigtNein)
                                    Helper.CreateChild(Zweig4, "namenszusatz", mNamenszusatz, eBenoetigtNein)
                                    Helper.CreateChild(Zweig4, "weitererName", mWeitererName, eBenoetigtNein)
                                End With

                                Zweig4 = .AppendChild(Helper.Element("geburt"))

                                With Zweig4
                                    ' Works on a local copy so mGeburtsDatum stays unchanged. Only
                                    ' for ntDRV_Auskunftsersuchen is a non-empty date passed
                                    ' through JulianDay and back through Kalenderday before the
                                    ' common ISO 8601 conversion.
                                    _Geburtsdatum = mGeburtsDatum
                                    If mEreignisID = eXMLNachrichttyp.ntDRV_Auskunftsersuchen Then
                                        If Len(_Geburtsdatum) > 0 Then
                                            _Geburtsdatum = WSRtmNet.clsCommon.Kalenderday(WSRtmNet.clsCommon.JulianDay(mGeburtsDatum))
                                        End If
                                    End If
                                    ' An empty birth date skips the conversion and reaches
                                    ' CreateChild as an empty string with eBenoetigtNein.
                                    If Len(_Geburtsdatum) > 0 Then _Geburtsdatum = WSRtmNet.clsCommon.DateIso8601(_Geburtsdatum)
                                    Helper.CreateChild(Zweig4, "geburtsdatum", _Geburtsdatum, eBenoetigtNein)


                                    ' The birthplace element is written only when a place is
                                    ' given. Inside it, a state is added only when mStaatGeburtID
                                    ' is not -1, the same "no value" marker checked for sex,
                                    ' marital status and the organisation's state.
                                    If Len(mGeburtsOrt) <> 0 Then
                                        Zweig4_1 = .AppendChild(Helper.Element("geburtsort"))

                                        With Zweig4_1
                                            Helper.CreateChild(Zweig4_1, "ort", mGeburtsOrt, eBenoetigtNormal)

                                            If mStaatGeburtID <> -1 Then
                                                .AppendChild(XJustizGDSStaat(mStaatGeburtID))
                                            End If
                                        End With

                                    End If

                                    Helper.CreateChild(Zweig4, "geburtsname.mutter", mGeburtsname_Mutter, eBenoetigtNein)

                                End With


                                If mGeschlechtID <> -1 Then

                                    Zweig4 = .AppendChild(Helper.Element("geschlecht"))

                                    With Zweig4
                                        .Attributes.SetNamedItem(Helper.Attribut(VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_Geschlecht), eAttrText.eAttrlistVersionID))
                                        ' Sex uses the two-step lookup: GibWerteText with False,
                                        ' then GetCode on the Geschlecht list.
                                        Helper.CreateChild(Zweig4, "code", VersionHelper.GetCode(clsXMLVersion.eCodeliste.eCL_Geschlecht, GibWerteText(VersionHelper.Geschlechter, mGeschlechtID, False)), eBenoetigtNormal)
                                    End With

                                End If

                                If mFamilienstandID <> -1 Then
                                    Zweig4 = .AppendChild(Helper.Element("familienstand"))

                                    With Zweig4
                                        .Attributes.SetNamedItem(Helper.Attribut(VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_Familienstand), eAttrText.eAttrlistVersionID))
                                        ' Marital status skips GetCode: GibWerteText with True is
                                        ' written directly as the code, the same form used for the
                                        ' entry reason.
                                        Helper.CreateChild(Zweig4, "code", GibWerteText(VersionHelper.Familienstand, mFamilienstandID, True), eBenoetigtNormal)
                                    End With
                                End If


                                'Im Fall einer ZPO-Auskunftsanfragen wird in der Regel die Postleitzahl vorgegeben.
                                Call NodeAnschriftenErstellen(Zweig3, True)

                                ' The occupation is appended after the address nodes added by
                                ' NodeAnschriftenErstellen, so it follows them in the output.
                                Helper.CreateChild(Zweig3, "beruf", mBeruf, eBenoetigtNein)

                            End With

                        Else

                            ' Organisation branch: the current name is passed with
                            ' eBenoetigtNormal, and the previous name and short name are optional.
                            Zweig3 = .AppendChild(Helper.Element("organisation"))

                            With Zweig3
                                Zweig4 = .AppendChild(Helper.Element("bezeichnung"))

                                With Zweig4
                                    Helper.CreateChild(Zweig4, "bezeichnung.aktuell", mBezeichnungAktuell, eBenoetigtNormal)
                                    Helper.CreateChild(Zweig4, "bezeichnung.alt", mBezeichnungAlt, eBenoetigtNein)
                                End With

                                Helper.CreateChild(Zweig3, "kurzbezeichnung", mKurzBezeichnung, eBenoetigtNein)

                                ' The legal-form block appears only for a non-empty mRechtsform,
                                ' which is written as the code without a lookup.
                                If Len(mRechtsform) > 0 Then

                                    Zweig4 = .AppendChild(Helper.Element("angabenZurRechtsform"))

                                    With Zweig4

                                        Zweig4_1 = .AppendChild(Helper.Element("rechtsform"))

                                        With Zweig4_1
                                            .Attributes.SetNamedItem(Helper.Attribut(VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_Rechtsform), eAttrText.eAttrlistVersionID))
                                            Helper.CreateChild(Zweig4_1, "code", mRechtsform, eBenoetigtNormal)
                                        End With

                                    End With

                                End If

                                ' The seat is always added for organisations, with the place
                                ' passed as eBenoetigtNormal and the postcode as optional.
                                Zweig4 = .AppendChild(Helper.Element("sitz"))

                                With Zweig4
                                    Helper.CreateChild(Zweig4, "ort", mSitz, eBenoetigtNormal)

                                    Helper.CreateChild(Zweig4, "postleitzahl", mPostleitzahl, eBenoetigtNein)

                                    If mStaatOrganisationID <> -1 Then
                                        .AppendChild(XJustizGDSStaat(mStaatOrganisationID))
                                    End If

                                End With

                                ' The register entry appears only when a register court code is
                                ' stored. The registration number is then passed with
                                ' eBenoetigtNormal, beside the court choice.
                                If Len(mGerichtOrganisation) > 0 Then

                                    Zweig4 = .AppendChild(Helper.Element("registereintragung"))

                                    With Zweig4
                                        Zweig4_1 = .AppendChild(Helper.Element("auswahl_registerbehoerde"))

                                        With Zweig4_1

                                            Zweig4_2 = .AppendChild(Helper.Element("inlaendischesRegistergericht"))

                                            With Zweig4_2
                                                Zweig4_2_1 = .AppendChild(Helper.Element("gericht"))

                                                With Zweig4_2_1
                                                    .Attributes.SetNamedItem(Helper.Attribut(VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_Gerichte), eAttrText.eAttrlistVersionID))
                                                    Helper.CreateChild(Zweig4_2_1, "code", mGerichtOrganisation, eBenoetigtNormal)
                                                End With

                                            End With

                                        End With

                                        Helper.CreateChild(Zweig4, "registernummer", mRegisternummer, eBenoetigtNormal)

                                    End With
                                End If

                                ' Addresses come last for organisations too, built by the same
                                ' helper with the same True argument as for persons.
                                Call NodeAnschriftenErstellen(Zweig3, True)

                            End With

                        End If

                    End With

                End With

            End With

        End With


        ' Returns the detached verfahrensdaten element; the caller attaches it next to the other
        ' message parts.
        Knoten = ZweigVD

        Return Knoten

    End Function


End Class
