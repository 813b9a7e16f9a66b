' Builds the outgoing XML documents of this class: an XMeld person search request with message
' type code 1330, and XJustiz messages for the types ntEintragungsanordnung,
' ntVermoegensverzeichnis and ntAuskunftsersuchen. Each Create method sets the UTF-8 format on
' Helper and creates the root element through Helper. It sets namespace and schema attributes,
' appends the child nodes built by the functions below in a fixed order, and finally appends the
' root to XML. The builder functions take no message data as parameters. They read instance fields
' such as version strings, mKennungIntern, mAkte, the search person data and the recipient data,
' so these must be filled before a Create method runs. Behoerde_Erreichbar and
' MachTeilbekanntesDatum are shared pieces that are called from inside the other builders.
Option Explicit On
Option Strict On

Imports System.Xml
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsCommon

Partial Public Class clsXJustizZVG
    Inherits WSClass

#Region "Schemalocation von XJustiz v1.1 - Konstanten"


#End Region

#Region "Deklarationen XJustiz"

#End Region

#Region "Deklarationen XMeld"

#End Region

#Region "XMeld - Anfrage"
#End Region

#Region "XMeld - Antwort"

#End Region

#Region "XJustiz Auskunftsersuchen D-Messenger"

#End Region


    ''' <summary>
    ''' Builds the XMeld search request. The children are appended in the order header, requesting
    ''' authority, search profile and control information, and they appear in the document in that
    ''' same order.
    ''' </summary>
    Private Sub CreateXMeldNachricht1330()

        Dim tNamespace As String
        ' The namespace is the base XMeld namespace followed by mXMeldVersion with its dots
        ' removed, so version 3.1 gives the suffix 31. The same string serves as the default
        ' namespace, as the xmeld prefix and as both parts of the schemaLocation pair.
        tNamespace = "http://www.osci.de/xmeld" & Replace(Me.mXMeldVersion, ".", "")

        Helper.AddXMLFormat(clsXMLHelper.eEncoding.eEncodingUTF8)
        Helper.IsXMeld = True

        Helper.XMLMotherNode = Helper.Element("xmeld:datenabruf.personensuche.suchanfrage.1330", tNamespace)

        With Helper.XMLMotherNode
            .Attributes.SetNamedItem(Helper.AttributExt("xmlns:xs", XMLSCHEMA_INSTANCE))
            .Attributes.SetNamedItem(Helper.AttributExt("xs:schemaLocation", tNamespace & " " & tNamespace & "/xmeld-nachrichten-datenabrufe.xsd"))
            .Attributes.SetNamedItem(Helper.AttributExt("xmlns:xmeld", tNamespace))

            .Attributes.SetNamedItem(Helper.AttributExt("standard", "XMeld"))
            .Attributes.SetNamedItem(Helper.AttributExt("version", mXMeldVersion))
            .Attributes.SetNamedItem(Helper.AttributExt("produkt", WSStart.App.Title))
            .Attributes.SetNamedItem(Helper.AttributExt("produkthersteller", WSStart.App.CompanyName))
            .Attributes.SetNamedItem(Helper.AttributExt("produktversion", WSStart.ProgrammVersion(WSStart.eProgVersion.pvStandard)))
        End With

        Helper.XMLMotherNode.AppendChild(Me.XMeldNachrichtenkopf)

        Helper.XMLMotherNode.AppendChild(XMeldAbrufendeStelle)

        Helper.XMLMotherNode.AppendChild(Me.XMeldSuchProfil)
        Helper.XMLMotherNode.AppendChild(Me.XMeldSteuerung)

        XML.AppendChild(Helper.XMLMotherNode)

    End Sub

    ''' <summary>
    ''' Default indexed property that maps a namespace enum value to its URI. The XMeld URI is
    ''' derived from mXMeldVersion exactly as in CreateXMeldNachricht1330. Any enum value not listed
    ''' here returns an empty string.
    ''' </summary>
    Default Friend ReadOnly Property WSGetXmlNamespace(ByVal NS As eNSXML) As String
        Get
            Dim tNS As String = String.Empty

            Select Case NS
                Case eNSXML.eNSXML_XJustiz
                    tNS = XMLNS_XSI_XJUSTIZ
                Case eNSXML.eNSXML_ITNrw
                    tNS = XMLNS_XSI_ITNRW
                Case eNSXML.eNSXML_XMeld
                    tNS = "http://www.osci.de/xmeld" & Replace(Me.mXMeldVersion, ".", "")
                Case eNSXML.eNSXML_Xian
                    tNS = XMLNS_XIAN_XMELD
                Case eNSXML.eNSXML_Xink
                    tNS = XMLNS_XINK_XMELD
                Case eNSXML.eNSXML_Xipa
                    tNS = XMLNS_XIPA_XMELD
                Case eNSXML.eNSXML_Xida
                    tNS = XMLNS_XIDA_XMELD
            End Select

            Return tNS
        End Get

    End Property

    ''' <summary>
    ''' Builds the XMeld message header. It holds the message identification (mKennungIntern as
    ''' UUID, type code 1330 with mXMeldVersion as list version, and the creation time), the reader
    ''' authority and the author block, which comes from Behoerde_Erreichbar.
    ''' </summary>
    Private Function XMeldNachrichtenkopf() As XmlNode
        Dim mXMeldNachrichtenkopf As XmlNode
        Dim mXmlNode As XmlNode
        Dim mBehoerdenKennung As XmlNode

        mXMeldNachrichtenkopf = Helper.Element("*nachrichtenkopf", Nothing)

        With mXMeldNachrichtenkopf
            mXmlNode = .AppendChild(Helper.Element("*identifikation.nachricht", Nothing))

            Helper.CreateChild(mXmlNode, "*nachrichtenUUID", mKennungIntern, eBenoetigt.eBenoetigtNormal, False, Nothing)
            Helper.CreateCode(mXmlNode, "*nachrichtentyp", Nothing, mXMeldVersion, "1330", Nothing)
            Helper.CreateChild(mXmlNode, "*erstellungszeitpunkt", mErstellungszeitpunkt, eBenoetigt.eBenoetigtNormal, False, Nothing)

            'Leser
            mXmlNode = .AppendChild(Helper.Element("*leser", Nothing))
            With mXmlNode
                mBehoerdenKennung = .AppendChild(Helper.Element("*behoerdenkennung", Nothing))

                Helper.CreateCode(mBehoerdenKennung, "*praefix", Nothing, "16", "ags", Nothing)
                ' The reader is identified by mGemeindeschluessel_Suchbereich. XMeldSuchProfil
                ' writes the same key into the searched address, so the reader and the search area
                ' share one key.
                Helper.CreateCode(mBehoerdenKennung, "*kennung", "urn:de:bund:destatis:bevoelkerungsstatistik:schluessel:ags", "2021-11-30", mGemeindeschluessel_Suchbereich, Nothing)

                Helper.CreateChild(mXmlNode, "*behoerdenname", "Melderegister", eBenoetigt.eBenoetigtNormal, False, Nothing)

            End With
            ' Because MitBehoerdenKennung is True, the author block gets the fixed authority
            ' identifier, and its erreichbarkeit, anschrift and behoerdenname elements are named
            ' with the * prefix.
            Call Behoerde_Erreichbar(mXMeldNachrichtenkopf, "*autor", Allgemein.Anwender.Adresse(False), "Gerichtsvollzieher", True)

        End With

        Return mXMeldNachrichtenkopf

    End Function

    ''' <summary>
    ''' Appends a new element named NeuerNodeName under Node and fills it with an optional authority
    ''' identifier, one contact channel, a street or PO box address from Adr, and the authority
    ''' name. The returned element is already attached to Node, so callers may ignore the return
    ''' value.
    ''' </summary>
    Private Function Behoerde_Erreichbar(ByVal Node As XmlNode, ByVal NeuerNodeName As String, ByVal Adr As Adresse, ByVal Behoerdenname As String,
                                         Optional ByVal MitBehoerdenKennung As Boolean = True) As XmlNode

        Dim AllgemeinerNamespacePräfix As String
        Dim mBehoerdeAutor As XmlNode
        Dim mPostAnrede As XmlNode

        Dim mTelErreichbarKanalCode As String = String.Empty
        Dim mTelErreichbarKennung As String = String.Empty

        Dim tPostfach As String
        Dim tPLZOrt As String
        Dim tPLZ As String

        Dim tStrasseHsNr As String
        Dim tHsNr As String
        Dim tHsNrZusatz As String

        Dim mBehoerde_Node As XmlNode

        mBehoerde_Node = Node.AppendChild(Helper.Element(NeuerNodeName, Nothing))

        With mBehoerde_Node
            ' The flag also sets the name prefix of the three direct children: with the identifier
            ' they start with *, without it they are written unprefixed.
            If MitBehoerdenKennung = True Then
                mBehoerdeAutor = .AppendChild(Helper.Element("*behoerdenkennung", Nothing))

                Helper.CreateCode(mBehoerdeAutor, "*praefix", Nothing, "16", "dbs", Nothing)
                Helper.CreateCode(mBehoerdeAutor, "*kennung", "urn:xoev-de:bund:bmi:bit:codeliste:dvdv.behoerdenschluessel", "82", "050010010000", Nothing)

                AllgemeinerNamespacePräfix = "*"
            Else
                AllgemeinerNamespacePräfix = ""
            End If

            'Erreichbarkeit
            mBehoerdeAutor = .AppendChild(Helper.Element(AllgemeinerNamespacePräfix & "erreichbarkeit", Nothing))
            ' Only one channel is written, chosen by priority: e-mail gives code 01, otherwise
            ' telephone gives 02, otherwise mobile gives 03. If all three are empty, kanal and
            ' kennung are still created, both with empty values.
            If Len(Adr.Email) > 0 Then
                mTelErreichbarKanalCode = "01"
                mTelErreichbarKennung = Adr.Email
            ElseIf Len(Adr.Telefon) > 0 Then
                mTelErreichbarKanalCode = "02"
                mTelErreichbarKennung = Adr.Telefon
            ElseIf Len(Adr.Mobil) > 0 Then
                mTelErreichbarKanalCode = "03"
                mTelErreichbarKennung = Adr.Mobil
            End If
            Helper.CreateCode(mBehoerdeAutor, "*kanal", "urn:de:xoev:codeliste:erreichbarkeit", "1", mTelErreichbarKanalCode, Nothing)
            Helper.CreateChild(mBehoerdeAutor, "*kennung", mTelErreichbarKennung, eBenoetigt.eBenoetigtNormal, False, Nothing)

            'Anschrift
            mBehoerdeAutor = .AppendChild(Helper.Element(AllgemeinerNamespacePräfix & "anschrift", Nothing))
            With mBehoerdeAutor
                tStrasseHsNr = Adr.Strasse
                tPLZOrt = Adr.PLZOrt

                ' The result of MachPLZOrt is used as the postcode, and tPLZOrt is written
                ' separately as the place name in both address variants.
                tPLZ = Allgemein.MachPLZOrt(tPLZOrt, Nothing, 0)
                tPostfach = Nothing
                ' PO box detection first searches case-insensitively for "POSTFACH ", then for "
                ' PF " in the text with a space put in front, so PF also matches at the very
                ' start. Example: "Postfach 1234" matches at 1, and Mid from 10 gives "1234". "PF
                ' 12" is found at 1 in " PF 12", and Mid from 4 gives "12".
                Dim tInStr As Integer = InStr(UCase(tStrasseHsNr), "POSTFACH ")

                If tInStr = 0 Then
                    tInStr = InStr(" " & UCase(tStrasseHsNr), " PF ")

                    If tInStr > 0 Then
                        tPostfach = Mid(tStrasseHsNr, tInStr + Len("PF "))
                    End If
                Else
                    tPostfach = Mid(tStrasseHsNr, tInStr + Len("POSTFACH "))
                End If

                'Postfach?
                If Len(tPostfach) > 0 Then
                    mPostAnrede = .AppendChild(Helper.Element("*postfach", Nothing))

                    With mPostAnrede
                        Helper.CreateChild(mPostAnrede, "*postfach", tPostfach, eBenoetigt.eBenoetigtNormal, False, Nothing)
                        Helper.CreateChild(mPostAnrede, "*wohnort", tPLZOrt, eBenoetigt.eBenoetigtNormal, False, Nothing)
                        Helper.CreateChild(mPostAnrede, "*postleitzahl", tPLZ, eBenoetigt.eBenoetigtNormal, False, Nothing)
                    End With
                Else
                    mPostAnrede = .AppendChild(Helper.Element("*gebaeude", Nothing))
                    With mPostAnrede
                        tHsNr = Allgemein.MachStrasseHsNr(tStrasseHsNr)
                        tHsNrZusatz = Allgemein.MachHausnrZusatz(tHsNr)

                        Helper.CreateChild(mPostAnrede, "*hausnummer", tHsNr, eBenoetigt.eBenoetigtNormal, False, Nothing)

                        ' A suffix of one or two characters goes into
                        ' hausnummerBuchstabeZusatzziffer and is then cleared. A longer suffix
                        ' stays set and is written at the end as zusatzangaben, so a suffix never
                        ' appears in both elements.
                        If Len(tHsNrZusatz) > 0 And Len(tHsNrZusatz) <= 2 Then
                            Helper.CreateChild(mPostAnrede, "*hausnummerBuchstabeZusatzziffer", tHsNrZusatz, eBenoetigt.eBenoetigtNormal, False, Nothing)
                            tHsNrZusatz = Nothing
                        End If

                        Helper.CreateChild(mPostAnrede, "*postleitzahl", tPLZ, eBenoetigt.eBenoetigtNormal, False, Nothing)
                        Helper.CreateChild(mPostAnrede, "*strasse", tStrasseHsNr, eBenoetigt.eBenoetigtNormal, False, Nothing)
                        Helper.CreateChild(mPostAnrede, "*wohnort", tPLZOrt, eBenoetigt.eBenoetigtNormal, False, Nothing)

                        If Len(tHsNrZusatz) > 0 Then
                            Helper.CreateChild(mPostAnrede, "*zusatzangaben", tHsNrZusatz, eBenoetigt.eBenoetigtNormal, False, Nothing)
                        End If
                    End With
                End If
                'Postanschrift
            End With
            'Anschrift

            Helper.CreateChild(mBehoerde_Node, AllgemeinerNamespacePräfix & "behoerdenname", Behoerdenname, eBenoetigt.eBenoetigtNormal, False, Nothing)
        End With

        Return mBehoerde_Node
    End Function

    ''' <summary>
    ''' Builds the requesting-authority block. It holds sicherheitsbehoerde fixed to false, the
    ''' user's address and job title through Behoerde_Erreichbar without an authority identifier,
    ''' the file number, a fixed reason text and a combined identifier.
    ''' </summary>
    Private Function XMeldAbrufendeStelle() As XmlNode
        Dim mXMeldAbrufendeStelle As XmlNode

        mXMeldAbrufendeStelle = Helper.Element("datenAbrufendeStelle", Nothing)

        With mXMeldAbrufendeStelle
            Helper.CreateChild(mXMeldAbrufendeStelle, "sicherheitsbehoerde", "false", eBenoetigt.eBenoetigtNormal, False, Nothing)

            ' Passing False means the erreichbarkeit, anschrift and behoerdenname elements of
            ' abrufberechtigteStelle are named without the * prefix.
            Call Behoerde_Erreichbar(mXMeldAbrufendeStelle, "abrufberechtigteStelle", Allgemein.Anwender.Adresse(False), Allgemein.Anwender.Dienstbezeichnung, False)

            ' Without a file, aktenzeichen is still requested, with a Nothing value; what is
            ' written in that case depends on Helper.CreateChild.
            If Me.mAkte IsNot Nothing Then
                Helper.CreateChild(mXMeldAbrufendeStelle, "aktenzeichen", Me.mAkte.SchoenDRNr(False), eBenoetigt.eBenoetigtNormal, False, Nothing)
            Else
                Helper.CreateChild(mXMeldAbrufendeStelle, "aktenzeichen", Nothing, eBenoetigt.eBenoetigtNormal, False, Nothing)
            End If

            Helper.CreateChild(mXMeldAbrufendeStelle, "anlassDesAbrufs", "Adressermittlung", eBenoetigt.eBenoetigtNormal, False, Nothing)

            ' The identifier joins the EGVP user ID and the internal identifier: user ID X and
            ' identifier 42 give "SafeId=X,aktzAbsender=42". XMeldKennungintern builds the same
            ' string.
            Helper.CreateChild(mXMeldAbrufendeStelle, "kennung", "SafeId=" & Me.mEGVP_User_ID & ",aktzAbsender=" & mKennungIntern, eBenoetigt.eBenoetigtNormal, False, Nothing)

        End With

        Return mXMeldAbrufendeStelle
    End Function

    'Suchprofil
#Region "XMeld erstellen"

    ''' <summary>
    ''' Builds the search profile. A non-empty mIdentifikationsmerkmal identifies the person on its
    ''' own and replaces all selection data. Otherwise auswahldaten is built from name, address,
    ''' birth date, birth place and sex, each written only when its field has a value. The name
    ''' element and the municipality key are always written.
    ''' </summary>
    Private Function XMeldSuchProfil() As XmlNode
        Dim mXMeldSuchprofil As XmlNode

        Dim mAuswahlDatenNachricht As XmlNode

        Dim mName As XmlNode
        Dim mNameKuenstlerName As XmlNode

        Dim mNameVorname As XmlNode
        Dim mNameNachname As XmlNode

        Dim mPhoneticSchreibweise As String = ""

        Dim mZusatzDaten As XmlNode
        Dim mZusatzDatenGeburtsDatum As XmlNode

        Dim tStrasse As String
        Dim tHsNr As String
        Dim tHsNrZusatz As String

        mXMeldSuchprofil = Helper.Element("suchprofil", Nothing)

        With mXMeldSuchprofil

            If Len(mIdentifikationsmerkmal) > 0 Then
                mAuswahlDatenNachricht = .AppendChild(Helper.Element("identifikationsmerkmal", Nothing))

                With mAuswahlDatenNachricht

                    Helper.CreateChild(mAuswahlDatenNachricht, "identifikationsmerkmal", mIdentifikationsmerkmal, eBenoetigt.eBenoetigtNormal, False, Nothing)

                End With

            Else

                mAuswahlDatenNachricht = .AppendChild(Helper.Element("auswahldaten", Nothing))
                With mAuswahlDatenNachricht
                    mName = .AppendChild(Helper.Element("name", Nothing))
                    With mName
                        ' The inner name element holds either mOrdensOderKuenstlerName or, when
                        ' that is empty, the first names and the surname, each in its own wrapper
                        ' element.
                        mNameKuenstlerName = .AppendChild(Helper.Element("name", Nothing))
                        With mNameKuenstlerName
                            If Len(mOrdensOderKuenstlerName) > 0 Then
                                Helper.CreateChild(mNameKuenstlerName, "ordensOderKuenstlername", mOrdensOderKuenstlerName, eBenoetigt.eBenoetigtNormal, False, Nothing)
                            Else
                                mNameVorname = .AppendChild(Helper.Element("nachnameUndVornamen", Nothing))
                                With mNameVorname
                                    mNameNachname = .AppendChild(Helper.Element("vornamen", Nothing))
                                    Helper.CreateChild(mNameNachname, "*name", mVorname, eBenoetigt.eBenoetigtNormal, False, Nothing)
                                    mNameNachname = .AppendChild(Helper.Element("nachname", Nothing))
                                    Helper.CreateChild(mNameNachname, "*name", mNachname, eBenoetigt.eBenoetigtNormal, False, Nothing)
                                End With
                            End If 'Künstlername?
                        End With

                        ' phonetik is appended to the outer name element after the inner one.
                        ' mPhoneticSchreibweise is an empty string here, so the element name is
                        ' plain phonetik.
                        If mPhonetisch Then
                            Helper.CreateChild(mName, mPhoneticSchreibweise & "phonetik", CBoolToXML(True), eBenoetigt.eBenoetigtNormal, False, Nothing)
                        End If
                    End With

                    'Anschrift
                    mZusatzDaten = .AppendChild(Helper.Element("anschrift", Nothing))
                    With mZusatzDaten
                        ' The municipality key is written even when no street is given, so every
                        ' selection-data search carries the area key.
                        Helper.CreateCode(mZusatzDaten, "*gemeindeschluessel", "urn:de:bund:destatis:bevoelkerungsstatistik:schluessel:ags", "2021-11-30", mGemeindeschluessel_Suchbereich, Nothing)

                        ' Street, house number and postcode are written only when mStrasse is set.
                        ' A house number suffix is written only when a house number was found.
                        If Len(mStrasse) > 0 Then
                            tStrasse = mStrasse
                            tHsNr = Allgemein.MachStrasseHsNr(tStrasse)
                            tHsNrZusatz = Allgemein.MachHausnrZusatz(tHsNr)

                            If Len(tHsNr) > 0 Then
                                Helper.CreateChild(mZusatzDaten, "*hausnummer", tHsNr, eBenoetigt.eBenoetigtNormal, False, Nothing)
                                If Len(tHsNrZusatz) > 0 Then
                                    Helper.CreateChild(mZusatzDaten, "*hausnummerBuchstabeZusatzziffer", tHsNrZusatz, eBenoetigt.eBenoetigtNormal, False, Nothing)
                                End If
                            End If

                            ' The postcode comes from MachPLZOrt, called with mStrasse as its
                            ' second argument, unlike the call with Nothing in
                            ' Behoerde_Erreichbar.
                            Helper.CreateChild(mZusatzDaten, "*postleitzahl", Allgemein.MachPLZOrt(mPLZOrt, mStrasse, 0), eBenoetigt.eBenoetigtNormal, False, Nothing)
                            Helper.CreateChild(mZusatzDaten, "*strasse", tStrasse, eBenoetigt.eBenoetigtNormal, False, Nothing)
                        End If
                    End With

                    'Geburtsdatum
                    If Len(mGeburtsDatum) > 0 Then
                        mZusatzDaten = .AppendChild(Helper.Element("geburtsdatum", Nothing))
                        With mZusatzDaten
                            mZusatzDatenGeburtsDatum = mZusatzDaten.AppendChild(Helper.Element("geburtsdatum", Nothing))
                            Call MachTeilbekanntesDatum(mZusatzDatenGeburtsDatum, mGeburtsDatum)
                            'Geburtsdatum
                        End With
                    End If

                    'Geburtsort
                    If Len(mGeburtsOrt) > 0 Then
                        mZusatzDaten = .AppendChild(Helper.Element("geburtsort", Nothing))
                        With mZusatzDaten
                            Helper.CreateChild(mZusatzDaten, "geburtsort.inland", mGeburtsOrt, eBenoetigt.eBenoetigtNormal, False, Nothing)
                        End With
                    End If

                    'Geschlecht
                    If mGeschlechtID > 0 Then
                        If mGeschlechtID < 3 Then
                            Call Helper.CreateCode(mAuswahlDatenNachricht, "geschlecht", Nothing, "3", If(mGeschlechtID = 1, "m", "w"), Nothing)
                        End If
                    End If

                End With 'mAuswahlDatenNachricht
            End If


        End With 'mXMeldSuchprofil

        Return mXMeldSuchprofil
    End Function

    ''' <summary>
    ''' Writes a possibly partial date under Node. The date is normalized and split by CToD; the
    ''' year decides whether any date is written, and month and day decide its precision. The result
    ''' is jahrMonatTag, jahrMonat or jahr inside teilbekanntesDatum, or unbekannt true directly
    ''' under Node when no year is known.
    ''' </summary>
    Private Sub MachTeilbekanntesDatum(ByVal Node As XmlNode, ByVal Datum As String)
        Dim mDatumKnoten As XmlNode
        Dim tTag As Integer
        Dim tMonat As Integer
        Dim tJahr As Integer

        Dim tXMeldKnotenname As String

        Datum = NormDatum(Datum)

        CToD(Datum, tTag, tMonat, tJahr)

        ' Without a year, any month or day that was found is ignored and the date counts as
        ' unknown.
        If tJahr > 0 Then
            If tMonat > 0 Then
                If tTag > 0 Then
                    tXMeldKnotenname = "jahrMonatTag"
                    Datum = DateIso8601(Datum)
                Else
                    tXMeldKnotenname = "jahrMonat"
                    ' The slicing relies on the normalized string holding the month at characters
                    ' 3 to 4 and the year in its last four characters. A string with 05 there and
                    ' 1980 at the end gives 1980-05.
                    Datum = Right(Datum, 4) & "-" & Mid(Datum, 3, 2)
                End If
            Else
                tXMeldKnotenname = "jahr"
                Datum = Right(Datum, 4)
            End If
            mDatumKnoten = Node.AppendChild(Helper.Element("*teilbekanntesDatum", Nothing))
            Helper.CreateChild(mDatumKnoten, "*" & tXMeldKnotenname, Datum, eBenoetigt.eBenoetigtNormal, False, Nothing)
        Else
            Helper.CreateChild(Node, "*unbekannt", "true", eBenoetigt.eBenoetigtNormal, False, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Builds the control information: the list of requested data element codes, followed by the
    ''' fixed flag verzichtAufMitteilung true.
    ''' </summary>
    Private Function XMeldSteuerung() As XmlNode
        Dim mXMeldSteuerung As XmlNode

        Dim mAnforderungsElement As XmlNode

        Dim tAnfElemente As String

        Dim tArray() As String
        Dim tI As Integer

        mXMeldSteuerung = Helper.Element("steuerungsinformationen", Nothing)

        With mXMeldSteuerung

            ' Outside the IDE the code list is read from the XMeld/MRAElemente setting. Inside the
            ' IDE the setting is skipped. An empty result in either case falls back to the
            ' built-in pipe-separated list.
            If Not WSStart.IstIde Then
                tAnfElemente = WSStart.WSSetting("XMeld", "MRAElemente", Nothing)
            Else
                tAnfElemente = Nothing
            End If

            If Len(tAnfElemente) = 0 Then
                tAnfElemente = "1|4|5|8|10|11|13|15|16|43|44|45|46|47|48|49|50|51|52|53|54|56|172|174|175"
            End If

            ' When mAnforderungselement evaluates to 0, every list entry becomes its own
            ' anforderungselement in list order; "1|4|5" gives three elements with codes 1, 4 and
            ' 5. Any other value requests only that single code.
            If clsRtm.WSVal(Me.mAnforderungselement) = 0 Then

                tArray = Split(tAnfElemente, "|")
                For tI = 0 To UBound(tArray)
                    mAnforderungsElement = .AppendChild(Helper.Element("anforderungselement", Nothing))
                    With mAnforderungsElement

                        Helper.CreateChild(mAnforderungsElement, "code", tArray(tI), eBenoetigt.eBenoetigtNormal, False, Nothing)

                    End With 'anforderungsElement
                Next

            Else
                mAnforderungsElement = .AppendChild(Helper.Element("anforderungselement", Nothing))
                With mAnforderungsElement

                    Helper.CreateChild(mAnforderungsElement, "code", CStr(Me.mAnforderungselement), eBenoetigt.eBenoetigtNormal, False, Nothing)

                End With 'anforderungsElement
            End If

            Helper.CreateChild(mXMeldSteuerung, "verzichtAufMitteilung", CBoolToXML(True), eBenoetigt.eBenoetigtNormal, False, Nothing)

        End With 'mXMeldSteuerung

        Return mXMeldSteuerung

    End Function

    ''' <summary>
    ''' Returns the combined identifier in the same format as the kennung element written in
    ''' XMeldAbrufendeStelle.
    ''' </summary>
    Private Function XMeldKennungintern() As String
        Return ("SafeId=" & mEGVP_User_ID & ",aktzAbsender=" & mKennungIntern)

    End Function

    ''' <summary>
    ''' Adds or removes GEMEINDESCHLUESSELPREFIX, comparing it case-insensitively. Without OhneAGS,
    ''' a key lacking the prefix gets it prepended and a key that has it is returned unchanged. With
    ''' OhneAGS, the prefix is cut off a key that has it, and a key without it is returned
    ''' unchanged. An empty input gives an empty string.
    ''' </summary>
    Private Function MachGemeindeschluesselKorrekt(ByVal Gemeindeschluessel As String, Optional ByVal OhneAGS As Boolean = False) As String

        Dim tErgebnis As String = String.Empty

        If Len(Gemeindeschluessel) > 0 Then
            tErgebnis = Gemeindeschluessel
            If UCase(Left(Gemeindeschluessel, Len(GEMEINDESCHLUESSELPREFIX))) <> UCase(GEMEINDESCHLUESSELPREFIX) Then
                If Not OhneAGS Then tErgebnis = GEMEINDESCHLUESSELPREFIX & Gemeindeschluessel
            Else
                If OhneAGS Then tErgebnis = Mid(Gemeindeschluessel, Len(GEMEINDESCHLUESSELPREFIX) + 1)
            End If
        End If

        Return tErgebnis

    End Function

#End Region

#Region "XJustiz erstellen"

    ''' <summary>
    ''' Builds the XJustiz message. mEreignisID_Intern selects the schema: ntEintragungsanordnung
    ''' and ntVermoegensverzeichnis use the enforcement schema, and ntAuskunftsersuchen uses the ZPO
    ''' information-request schema. The root gets the XJustiz namespace plus the tns, xoevcode, xsi
    ''' and schemaLocation attributes. Header, basic data and the type-specific payload are then
    ''' appended in this order.
    ''' </summary>
    Private Sub CreateXJustizNachricht()
        Dim mNode As String = String.Empty
        Dim NamespacesFile As String = String.Empty
        Dim AZAbsender As String = String.Empty

        Helper.AddXMLFormat(clsXMLHelper.eEncoding.eEncodingUTF8)

        ' For any other message type no case matches, and mNode and NamespacesFile stay empty
        ' strings.
        Select Case mEreignisID_Intern
            Case eXMLNachrichttyp.ntEintragungsanordnung,
                 eXMLNachrichttyp.ntVermoegensverzeichnis
                NamespacesFile = Me.GetXsdSchemalocation(eSchemalocation.eSchemaVollstreckung)
                mNode = Me.GetXMLMotherNode(eSchemalocation.eSchemaVollstreckung)

            Case eXMLNachrichttyp.ntAuskunftsersuchen
                NamespacesFile = Me.GetXsdSchemalocation(eSchemalocation.eSchemaZPO_Fremdauskunft)
                mNode = Me.GetXMLMotherNode(eSchemalocation.eSchemaZPO_Fremdauskunft)

        End Select


        Helper.XMLMotherNode = Helper.Element(mNode, Me.WSGetXmlNamespace(eNSXML.eNSXML_XJustiz))

        With Helper.XMLMotherNode
            .Attributes.SetNamedItem(Helper.Attribut(XMLNS_XSI_XJUSTIZ, clsXMLHelper.eAttrText.eAttrXmlns_tns))
            .Attributes.SetNamedItem(Helper.Attribut(XMLNS_XOEVCODE, clsXMLHelper.eAttrText.eAttrXmlns_xoevcode))
            .Attributes.SetNamedItem(Helper.Attribut(XMLSCHEMA_INSTANCE, clsXMLHelper.eAttrText.eAttrXmlns_xsi))
            .Attributes.SetNamedItem(Helper.Attribut(NamespacesFile, clsXMLHelper.eAttrText.eAttrXsi_Schemalocation))
        End With

        AZAbsender = Helper.AttributText(clsXMLHelper.eAttrText.eAttrXmlns_tns)

        ' The header is built without explicit file numbers. XJustizGDSNachrichtenkopf takes the
        ' sender file number from mAkte when a file is set.
        Helper.XMLMotherNode.AppendChild(Me.XJustizGDSNachrichtenkopf(Nothing, Nothing))

        Helper.XMLMotherNode.AppendChild(Me.XJustizGDSGrunddaten)

        Select Case mEreignisID_Intern
            Case eXMLNachrichttyp.ntEintragungsanordnung
                Helper.XMLMotherNode.AppendChild(Me.XJustizFachdatenSVZ)

            Case eXMLNachrichttyp.ntVermoegensverzeichnis
                ' Only ntVermoegensverzeichnis gets an empty schriftgutobjekte element, placed
                ' between the basic data and the payload.
                Helper.CreateChild(Helper.XMLMotherNode, "schriftgutobjekte", Nothing, eBenoetigt.eBenoetigtNormal, False, Nothing)
                Helper.XMLMotherNode.AppendChild(Me.XJustizFachdatenVVZ)

            Case eXMLNachrichttyp.ntAuskunftsersuchen
                Helper.XMLMotherNode.AppendChild(Me.XJustizFachdatenAuskunftsersuchen)
        End Select

        XML.AppendChild(Helper.XMLMotherNode)

    End Sub

    ''' <summary>
    ''' Builds the XJustiz header. It always holds the version attribute, the optional file numbers
    ''' and the creation time. Sender, recipient, own message ID, event code and producer
    ''' information are added according to mEreignisID_Intern, and a type not listed gets only the
    ''' common part.
    ''' </summary>
    Private Function XJustizGDSNachrichtenkopf(ByVal AZAbsender As String, ByVal AZEmpfaenger As String) As XmlNode
        Dim mXJustizGDSNachrichtenkopf As XmlNode
        Dim mXMLDeklaration As XmlNode

        Dim mXmlNode As XmlNode

        mXJustizGDSNachrichtenkopf = Helper.Element("nachrichtenkopf", Nothing)

        With mXJustizGDSNachrichtenkopf
            .Attributes.SetNamedItem(Helper.Attribut(mXJustizVersion, clsXMLHelper.eAttrText.eAttrXJustizVersion_2))

            ' When a file is set, its number overrides the AZAbsender argument.
            If Me.mAkte IsNot Nothing Then
                AZAbsender = Me.mAkte.DRNrXJustiz
            End If

            ' Both file numbers are optional (eBenoetigtNein) and are written only when they are
            ' non-empty.
            If Len(AZAbsender) > 0 Then
                Helper.CreateChild(mXJustizGDSNachrichtenkopf, "aktenzeichen.absender", AZAbsender, eBenoetigt.eBenoetigtNein, False, Nothing)
            End If

            If Len(AZEmpfaenger) > 0 Then
                Helper.CreateChild(mXJustizGDSNachrichtenkopf, "aktenzeichen.empfaenger", AZEmpfaenger, eBenoetigt.eBenoetigtNein, False, Nothing)
            End If

            Helper.CreateChild(mXJustizGDSNachrichtenkopf, "erstellungszeitpunkt", clsCommon.DateTimeIso8601(), eBenoetigt.eBenoetigtNormal, False, Nothing)

            Select Case mEreignisID_Intern
                Case eXMLNachrichttyp.ntEintragungsanordnung,
                     eXMLNachrichttyp.ntVermoegensverzeichnis

                    '<auswahl_absender>
                    mXmlNode = .AppendChild(Helper.Element("auswahl_absender", Nothing))
                    ' For these two types the sender is the user's short job title and name,
                    ' joined by a space.
                    Helper.CreateChild(mXmlNode, "absender.sonstige", Allgemein.Anwender.DienstKurz & " " & Allgemein.Anwender.Name, eBenoetigt.eBenoetigtNormal, False, Nothing)

                    '<auswahl_empfaenger>
                    mXmlNode = .AppendChild(Helper.Element("auswahl_empfaenger", Nothing))
                    'Methode 1: Gericht als Empfänger
                    If Len(mGerichtID_ZenVG) > 0 Then
                        mXMLDeklaration = mXmlNode.AppendChild(Helper.Element("empfaenger.gericht", Nothing))
                        With mXMLDeklaration
                            .Attributes.SetNamedItem(Helper.Attribut(VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_Gerichte), clsXMLHelper.eAttrText.eAttrlistVersionID))

                            Helper.CreateChild(mXMLDeklaration, "code", mGerichtID_ZenVG, eBenoetigt.eBenoetigtNormal, False, Nothing)
                        End With
                    Else
                        'Methode 2: Einen anderen Empfänger angeben
                        If Len(mEmpfaenger) > 0 Then
                            Helper.CreateChild(mXmlNode, "empfaenger.sonstige", Me.mEmpfaenger, eBenoetigt.eBenoetigtNormal, False, Nothing)

                        ElseIf Len(mEmpfaenger_ID) > 0 Then
                            Helper.CreateChild(mXmlNode, "empfaenger.sonstige", Me.mEmpfaenger_ID, eBenoetigt.eBenoetigtNormal, False, Nothing)
                        End If

                    End If

                    Helper.CreateChild(mXJustizGDSNachrichtenkopf, "eigeneNachrichtenID", mKennungIntern, eBenoetigt.eBenoetigtNormal, False, Nothing)

                    ' The event code is not looked up here: ntEintragungsanordnung gets 100 and
                    ' ntVermoegensverzeichnis gets 103. It is written only when Ereignis is
                    ' non-empty.
                    If Len(Ereignis) > 0 Then
                        Call Helper.CreateCode(mXJustizGDSNachrichtenkopf, "ereignis",
                                               "urn:xoev-de:xjustiz:codeliste:gds.ereignis", VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_EreignisZVG),
                                               If(mEreignisID_Intern = eXMLNachrichttyp.ntEintragungsanordnung, "100", "103"), Nothing)
                    End If

                    .AppendChild(Me.XJustizGDSHerstellerinformation)

                Case eXMLNachrichttyp.ntAuskunftsersuchen

                    '<auswahl_absender>
                    mXmlNode = .AppendChild(Helper.Element("auswahl_absender", Nothing))
                    ' For information requests the sender is the EGVP user ID instead of the
                    ' user's title and name.
                    Helper.CreateChild(mXmlNode, "absender.sonstige", mEGVP_User_ID, eBenoetigt.eBenoetigtNormal, False, Nothing)

                    '<auswahl_empfaenger>
                    If Len(mEmpfaenger) + Len(mEmpfaenger_ID) > 0 Then
                        mXmlNode = .AppendChild(Helper.Element("auswahl_empfaenger", Nothing))
                        If Len(mEmpfaenger) > 0 Then
                            Helper.CreateChild(mXmlNode, "empfaenger.sonstige", Me.mEmpfaenger, eBenoetigt.eBenoetigtNormal, False, Nothing)
                        Else
                            Helper.CreateChild(mXmlNode, "empfaenger.sonstige", Me.mEmpfaenger_ID, eBenoetigt.eBenoetigtNormal, False, Nothing)
                        End If
                    End If

                    Helper.CreateChild(mXJustizGDSNachrichtenkopf, "eigeneNachrichtenID", mKennungIntern, eBenoetigt.eBenoetigtNormal, False, Nothing)
                    ' Here the event code is looked up from Ereignis in the ZPO event code list
                    ' through VersionHelper.GetCode.
                    If Len(Ereignis) > 0 Then
                        Helper.CreateCode(mXJustizGDSNachrichtenkopf, "ereignis",
                                               "urn:xoev-de:xjustiz:codeliste:gds.ereignis", VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_EreignisZPO),
                                               VersionHelper.GetCode(clsXMLVersion.eCodeliste.eCL_EreignisZPO, Ereignis), Nothing)
                    End If

                    .AppendChild(Me.XJustizGDSHerstellerinformation)

            End Select


        End With

        Return mXJustizGDSNachrichtenkopf
    End Function

    ''' <summary>
    ''' Wraps the procedural data in grunddaten. ntEintragungsanordnung, ntVermoegensverzeichnis and
    ''' ntMRA_Anfrage use the ZenVG variant, and ntAuskunftsersuchen uses the DRV variant. For any
    ''' other type Nothing is returned.
    ''' </summary>
    Private Function XJustizGDSGrunddaten() As XmlNode
        Dim mXJustizGDSGrunddaten As XmlNode = Nothing

        Select Case Me.mEreignisID_Intern
            Case eXMLNachrichttyp.ntEintragungsanordnung,
                 eXMLNachrichttyp.ntVermoegensverzeichnis,
                 eXMLNachrichttyp.ntAuskunftsersuchen,
                 eXMLNachrichttyp.ntMRA_Anfrage
                mXJustizGDSGrunddaten = Helper.Element("grunddaten", Nothing)

                With mXJustizGDSGrunddaten
                    Select Case Me.mEreignisID_Intern
                        Case eXMLNachrichttyp.ntEintragungsanordnung,
                             eXMLNachrichttyp.ntVermoegensverzeichnis,
                             eXMLNachrichttyp.ntMRA_Anfrage
                            .AppendChild(Me.XJustizGDSVerfahrensdaten_ZenVG)

                        Case eXMLNachrichttyp.ntAuskunftsersuchen
                            .AppendChild(Me.XJustizGDSVerfahrensdaten_DRV)

                    End Select

                End With

        End Select


        Return mXJustizGDSGrunddaten

    End Function

#End Region

End Class
