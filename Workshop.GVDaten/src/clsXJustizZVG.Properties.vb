' Holds the property layer of clsXJustizZVG. Most properties only keep values in private fields,
' but several setters, once mLoaded is True, also write the new value straight into the loaded XML
' message through Text, GetNode and GibNodeItemNr. Which nodes those setters touch depends on
' XMeld and on the message type in mEreignisID, so these flags must be set first; otherwise the
' value is only stored. Parties are read from the mPersonen node array: PersonNode returns a raw
' node, while Person and PersonMRA map an enum field to a relative path and read its text,
' translating codes or joining name parts where needed. Two private properties choose the XML
' builder and the schemaLocation text for a given eSchemalocation, the latter by comparing
' mXJustizVersion.
Option Explicit On
Option Strict On
Imports Workshop.WSRtmNet.clsRtm

Imports System.Xml

Partial Public Class clsXJustizZVG
    Inherits WSRtmNet.WSClass

#Region "Properties"
    ''' <summary>
    ''' StaatGeburtID, GeschlechtID, EintragungsgrundID and VvzDatei only keep their value in a
    ''' field; setting them never changes an already loaded XML document.
    ''' </summary>
    Public Property StaatGeburtID() As Integer
        Get
            Return mStaatGeburtID
        End Get
        Set(value As Integer)
            mStaatGeburtID = value
        End Set
    End Property
    Public Property GeschlechtID() As Integer
        Get
            Return mGeschlechtID
        End Get
        Set(value As Integer)
            mGeschlechtID = value
        End Set
    End Property
    Public Property EintragungsgrundID() As Integer
        Get
            Return mEintragungsgrundID
        End Get
        Set(value As Integer)
            mEintragungsgrundID = value
        End Set
    End Property
    Public Property VvzDatei() As String
        Get
            Return mVvzDatei
        End Get
        Set(value As String)
            mVvzDatei = value
        End Set
    End Property
    ''' <summary>
    ''' The setter always stores the value first; the XML is touched only when a document is loaded
    ''' (mLoaded), and what changes depends on whether it is an XMeld message.
    ''' </summary>
    Public Property KennungIntern() As String
        Get
            Return mKennungIntern
        End Get
        Set(value As String)
            mKennungIntern = value
            If mLoaded Then
                If Not XMeld Then
                    Dim altewert As String

                    ' Element names for the non-XMeld branch: the message ID and answer ID in the
                    ' Fachdaten child, and the own and foreign message IDs in the message header.
                    Const nachricht As String = "nachrichtID"
                    Const antwort As String = "antwortID"
                    Const eigene As String = "eigeneNachrichtenID"
                    Const fremde As String = "fremdeNachrichtenID"

                    ' The old nachrichtID must be read before it is overwritten, because the next
                    ' comparison needs it to decide whether antwortID should follow the change.
                    altewert = Me.Text(mFachdatenchild, nachricht, -1, Nothing)
                    Text(mFachdatenchild, nachricht, -1, Nothing) = value

                    ' antwortID is changed only if it held the same value as the old nachrichtID;
                    ' an antwortID pointing to another message keeps its value. Example:
                    ' nachrichtID "A" and antwortID "A" become "B" and "B", while antwortID "C"
                    ' stays "C".
                    If Me.Text(mFachdatenchild, antwort, -1, Nothing) = altewert Then
                        Text(mFachdatenchild, antwort, -1, Nothing) = value
                    End If
                    If Len(eigene) > 0 Then
                        ' The header repeats the same rule: fremdeNachrichtenID follows the new
                        ' eigeneNachrichtenID only when the two were equal before the change.
                        altewert = Me.Text(Enums.eChilds.echildNachrichtenkopf, eigene, -1, Nothing)
                        Text(Enums.eChilds.echildNachrichtenkopf, eigene, -1, Nothing) = value

                        If Me.Text(Enums.eChilds.echildNachrichtenkopf, fremde, -1, Nothing) = altewert Then
                            Text(Enums.eChilds.echildNachrichtenkopf, fremde, -1, Nothing) = value
                        End If
                    End If
                Else
                    ' XMeld documents react only for the MRA request type. There the XML gets
                    ' XMeldKennungintern, not the raw value passed in, and every other XMeld
                    ' message type is left unchanged.
                    If mEreignisID = Enums.eXMLNachrichttyp.ntMRA_Anfrage Then
                        Dim wertkennung As String
                        wertkennung = Me.XMeldKennungintern
                        ' A non-empty anwenderkennung in the header is overwritten in place. An
                        ' empty or missing one takes the else branch, which inserts a new element.
                        If Len(Text(Enums.eChilds.echildNachrichtenkopf, "anwenderkennung", -1, Nothing)) > 0 Then
                            Text(Enums.eChilds.echildNachrichtenkopf, "anwenderkennung", -1, Nothing) = wertkennung
                        Else
                            Dim oParentNode As XmlNode
                            ' The new anwenderkennung is placed directly before the absender
                            ' element, which fixes its position among the header children; if
                            ' there is no absender, nothing is inserted in the header.
                            oParentNode = GetNode(Enums.eChilds.echildNachrichtenkopf, "absender", Nothing, -1, Nothing)
                            If Not (oParentNode Is Nothing) Then
                                ' GetNode with no element name returns the header node itself,
                                ' which is the parent for InsertBefore; the InnerText of the
                                ' returned new element is then set to the identifier.
                                With GetNode(Enums.eChilds.echildNachrichtenkopf, Nothing, Nothing, -1, Nothing)
                                    .InsertBefore(Helper.Element("anwenderkennung", Nothing), oParentNode).InnerText = wertkennung
                                End With
                            End If
                        End If
                        ' The requesting-office section always receives the identifier, whether
                        ' the header was updated or not.
                        Text(Enums.eChilds.echilddatenAbrufendeStelle, "anwenderkennung", -1, Nothing) = wertkennung
                    End If
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' The read-only status and result properties below only return their fields; this file never
    ''' assigns those fields.
    ''' </summary>
    Public ReadOnly Property BearbeitungsID() As String
        Get
            Return mBearbeitungsID
        End Get
    End Property
    Public ReadOnly Property PrueffallID() As String
        Get
            Return mPrueffallID
        End Get
    End Property
    Public ReadOnly Property PrueffallErklaerung() As String
        Get
            Return mPrueffallErklaerung
        End Get
    End Property
    Public ReadOnly Property StatusText() As String
        Get
            Return mStatusText
        End Get
    End Property
    Public ReadOnly Property HinweisText() As String
        Get
            Return mHinweisText
        End Get
    End Property
    ''' <summary>
    ''' Falls back to the error code when no error text is present. Example: an empty mFehlerText
    ''' with mFehlerCode "E1" returns "E1", and when both are empty it returns the empty code.
    ''' </summary>
    Public ReadOnly Property FehlerText() As String
        Get
            If Len(mFehlerText) = 0 Then
                Return mFehlerCode
            Else
                Return mFehlerText
            End If
        End Get
    End Property
    Public ReadOnly Property FehlerCode() As String
        Get
            Return mFehlerCode
        End Get
    End Property
    Public Property Korrektur_Loeschung() As String
        Get
            Return mKorrektur_Loeschung
        End Get
        Set(value As String)
            mKorrektur_Loeschung = value
        End Set
    End Property
    'In Attribut Vvz_Art muss wie in Fachdaten VVZ_Art nicht in den XML-Code eingefügt werden
    Public Property Vvz_ArtID() As Integer
        Get
            Return mVvz_ArtID
        End Get
        Set(value As Integer)
            mVvz_ArtID = value
        End Set
    End Property

    ''' <summary>
    ''' Returns and stores the DRAkte reference itself, so changes made through the returned object
    ''' are seen by this instance.
    ''' </summary>
    Public Property Akte() As DRAkte
        Get
            Return mAkte
        End Get
        Set(value As DRAkte)
            mAkte = value
        End Set
    End Property

    ''' <summary>
    ''' Once loaded, a non-XMeld document gets the value under auswahl_absender, with
    ''' "absender.sonstige" passed to Text as well. Auskunftsersuchen messages keep it in the header
    ''' and all other types keep it in Grunddaten; XMeld documents only keep the field.
    ''' </summary>
    Public Property EGVP_User_ID() As String
        Get
            Return mEGVP_User_ID
        End Get
        Set(value As String)
            mEGVP_User_ID = value
            If mLoaded Then
                If Not XMeld Then
                    If mEreignisID = Enums.eXMLNachrichttyp.ntAuskunftsersuchen Then
                        Text(Enums.eChilds.echildNachrichtenkopf, "auswahl_absender", -1, "absender.sonstige") = mEGVP_User_ID
                    Else
                        Text(Enums.eChilds.echildGrunddaten, "auswahl_absender", -1, "absender.sonstige") = mEGVP_User_ID
                    End If
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' The organisation and register properties from here to Organisation are plain field wrappers
    ''' with no XML side effect. Organisation also decides which child PersonAustauschen replaces.
    ''' </summary>
    Public Property Bezeichnung_Aktuell() As String
        Get
            Return mBezeichnungAktuell
        End Get
        Set(value As String)
            mBezeichnungAktuell = value
        End Set
    End Property
    Public Property Bezeichnung_Alt() As String
        Get
            Return mBezeichnungAlt
        End Get
        Set(value As String)
            mBezeichnungAlt = value
        End Set
    End Property
    Public Property Kurzbezeichnung() As String
        Get
            Return mKurzBezeichnung
        End Get
        Set(value As String)
            mKurzBezeichnung = value
        End Set
    End Property
    Public Property Rechtsform() As String
        Get
            Return mRechtsform
        End Get
        Set(value As String)
            mRechtsform = value
        End Set
    End Property
    Public Property Sitz() As String
        Get
            Return mSitz
        End Get
        Set(value As String)
            mSitz = value
        End Set
    End Property
    Public Property StaatOrganisationID() As Integer
        Get
            Return mStaatOrganisationID
        End Get
        Set(value As Integer)
            mStaatOrganisationID = value
        End Set
    End Property
    Public Property InlaendischesRegistergericht() As Boolean
        Get
            Return mInlaendischesRegistergericht
        End Get
        Set(value As Boolean)
            mInlaendischesRegistergericht = value
        End Set
    End Property
    Public Property Registergericht_Ort() As String
        Get
            Return mRegistergerichtOrt
        End Get
        Set(value As String)
            mRegistergerichtOrt = value
        End Set
    End Property
    Public Property Registerart() As String
        Get
            Return mRegisterart
        End Get
        Set(value As String)
            mRegisterart = value
        End Set
    End Property
    Public Property Registernummer() As String
        Get
            Return mRegisternummer
        End Get
        Set(value As String)
            mRegisternummer = value
        End Set
    End Property
    Public Property Registerbehoerde() As String
        Get
            Return mRegisterbehoerde
        End Get
        Set(value As String)
            mRegisterbehoerde = value
        End Set
    End Property
    Public Property Registerbezeichnung() As String
        Get
            Return mRegisterbezeichnung
        End Get
        Set(value As String)
            mRegisterbezeichnung = value
        End Set
    End Property
    Public Property Organisation() As Boolean
        Get
            Return mOrganisation
        End Get
        Set(value As Boolean)
            mOrganisation = value
        End Set
    End Property
    ''' <summary>
    ''' Every space is removed on assignment, so "A B C" is stored as "ABC"; the getter returns the
    ''' cleaned value.
    ''' </summary>
    Public Property GerichtID_ZenVG() As String
        Get
            Return mGerichtID_ZenVG
        End Get
        Set(value As String)
            mGerichtID_ZenVG = Replace(value, " ", vbNullString)
        End Set
    End Property
    ''' <summary>
    ''' Same space removal as GerichtID_ZenVG, applied to the Dienstbezeichnung identifier.
    ''' </summary>
    Public Property GerichtID_Dienstbezeichnung() As String
        Get
            Return mGerichtID_Dienstbezeichnung
        End Get
        Set(value As String)
            mGerichtID_Dienstbezeichnung = Replace(value, " ", vbNullString)
        End Set
    End Property
    ''' <summary>
    ''' Trimmed both when stored and when read, so leading or trailing blanks never come back from
    ''' the getter.
    ''' </summary>
    Public Property GVVorname() As String
        Get
            GVVorname = Trim(mGVVorname)
        End Get
        Set(value As String)
            mGVVorname = Trim(value)
        End Set
    End Property
    Public Property Dienstbezeichnung() As String
        Get
            Return mDienstBezeichnung
        End Get
        Set(value As String)
            mDienstBezeichnung = value
        End Set
    End Property
    ''' <summary>
    ''' Same double trimming as GVVorname.
    ''' </summary>
    Public Property GVNachname() As String
        Get
            GVNachname = Trim(mGVNachname)
        End Get
        Set(value As String)
            mGVNachname = Trim(value)
        End Set
    End Property
    Public Property DatumEintragungsanordnung_Vvz() As String
        Get
            Return mDatumEintragungsanordnung_Vvz
        End Get
        Set(value As String)
            mDatumEintragungsanordnung_Vvz = value
        End Set
    End Property
    Public Property Empfaenger_ID() As String
        Get
            Return mEmpfaenger_ID
        End Get
        Set(value As String)
            mEmpfaenger_ID = value
        End Set
    End Property
    Public Property Empfaenger() As String
        Get
            Return mEmpfaenger
        End Get
        Set(value As String)
            mEmpfaenger = value
        End Set
    End Property


    ''' <summary>
    ''' Picks the XML builder for the schema. Vollstreckung builds only for the Eintragungsanordnung
    ''' type and the one other type checked, and any other type yields an empty string.
    ''' ZPO_Fremdauskunft and MRA always call their builder, and an unlisted schema value also
    ''' returns an empty string.
    ''' </summary>
    Private ReadOnly Property GetXMLMotherNode(Schemalocation As eSchemalocation) As String
        Get
            Dim XML As String = String.Empty
            Select Case Schemalocation
                Case eSchemalocation.eSchemaVollstreckung
                    If mEreignisID = Enums.eXMLNachrichttyp.ntEintragungsanordnung Then
                        XML = Me.XMLNachrichtSchuldnerverzeichnis_Eintragung_Korrektur(True)
                    ElseIf mEreignisID = Enums.eXMLNachrichttyp.Min Then
                        XML = Me.XMLNachrichtVermoegensverzeichnisUebermittlungKorrektur(True)
                    End If
                Case eSchemalocation.eSchemaZPO_Fremdauskunft
                    XML = XMLNachrichtZPO_Auskunftsersuchen(True)
                Case eSchemalocation.eSchemaMRA
                    XML = XMLNachrichtMRA_Anfrage
            End Select
            Return XML
        End Get
    End Property

    ''' <summary>
    ''' Returns the schemaLocation text as a namespace followed by a space and the file name. The
    ''' first matching Case wins.
    ''' </summary>
    Private ReadOnly Property GetXsdSchemalocation(Schemalocation As eSchemalocation) As String
        Get
            Dim Str As String
            Dim SchemalocationValue As String = String.Empty
            Select Case Schemalocation
                Case eSchemalocation.eSchemaVollstreckung
                    ' mXJustizVersion is compared as a string, from the highest threshold down.
                    ' Example: "3.4.1" fails >= "3.5" but passes >= "3.4", so it gets the _3_2
                    ' file; anything below "3.3.1" falls back to _3_0.
                    Select Case mXJustizVersion
                        Case Is >= "3.5"
                            SchemalocationValue = "xjustiz_0900_vollstreckung_3_3.xsd"
                        Case Is >= "3.4"
                            SchemalocationValue = "xjustiz_0900_vollstreckung_3_2.xsd"
                        Case Is >= "3.3.1"
                            SchemalocationValue = "xjustiz_0900_vollstreckung_3_1.xsd"
                        Case Else
                            SchemalocationValue = "xjustiz_0900_vollstreckung_3_0.xsd"
                    End Select
                    SchemalocationValue = "http://www.xjustiz.de " & SchemalocationValue
                Case eSchemalocation.eSchemaZPO_Fremdauskunft
                    ' The ZPO schema has one threshold fewer than Vollstreckung: every version
                    ' below "3.4" uses the _3_1 file.
                    Select Case mXJustizVersion
                        Case Is >= "3.5"
                            SchemalocationValue = "xjustiz_1500_zpo_fremdauskunft_3_3.xsd"
                        Case Is >= "3.4"
                            SchemalocationValue = "xjustiz_1500_zpo_fremdauskunft_3_2.xsd"
                        Case Else
                            SchemalocationValue = "xjustiz_1500_zpo_fremdauskunft_3_1.xsd"
                    End Select
                    SchemalocationValue = "http://www.xjustiz.de " & SchemalocationValue
                Case eSchemalocation.eSchemaMRA
                    ' The XMeld namespace is read through the default indexer and used twice, as
                    ' the namespace and as the base of the file path. Example: namespace N gives
                    ' "N N/xmeld-nachrichten-datenabrufe.xsd".
                    Str = Me(eNSXML.eNSXML_XMeld)
                    SchemalocationValue = Str & " " & Str & "/xmeld-nachrichten-datenabrufe.xsd"
            End Select
            Return SchemalocationValue
        End Get
    End Property

    ''' <summary>
    ''' Arrays are reference types, so the getter hands out the stored array itself and a caller's
    ''' changes to its elements change this object's data.
    ''' </summary>
    Public Property SchuldnerAnschriften() As String(,)
        Get
            Return mSchuldnerAnschriften
        End Get
        Set(value As String(,))
            mSchuldnerAnschriften = value
        End Set
    End Property
    Public Property Auskunftssperre() As Boolean
        Get
            Return mAuskunftssperre
        End Get
        Set(value As Boolean)
            mAuskunftssperre = value
        End Set
    End Property
    ''' <summary>
    ''' Derived on each call from XMLDateiFullname through PathName; nothing is cached.
    ''' </summary>
    Public ReadOnly Property Pfad() As String
        Get
            Return PathName(XMLDateiFullname)
        End Get
    End Property
    ''' <summary>
    ''' Returns mEreignisID_Intern, not the mEreignisID that the setters in this file check.
    ''' </summary>
    Public ReadOnly Property NachrichtTyp() As Enums.eXMLNachrichttyp
        Get
            NachrichtTyp = mEreignisID_Intern
        End Get
    End Property
    ''' <summary>
    ''' The Voraussetzung flags below are plain Boolean fields with no XML side effect.
    ''' </summary>
    Public Property Voraussetzung_Gueltiger_Vollstreckungstitel() As Boolean
        Get
            Return mVoraussetzungGueltigerVT
        End Get
        Set(value As Boolean)
            mVoraussetzungGueltigerVT = value
        End Set
    End Property
    Public Property Voraussetzung_Mindestbetrag() As Boolean
        Get
            Return mVoraussetzungMindestbetrag
        End Get
        Set(value As Boolean)
            mVoraussetzungMindestbetrag = value
        End Set
    End Property
    Public Property Voraussetzung_Anfrage_Meldebehoerde() As Boolean
        Get
            Return mVoraussetzungAnfrageMeldebehoerde
        End Get
        Set(value As Boolean)
            mVoraussetzungAnfrageMeldebehoerde = value
        End Set
    End Property

    Public Property Voraussetzung_Vermoegensauskunft() As Boolean
        Get
            Return mVoraussetzungVermoegensauskunft
        End Get
        Set(value As Boolean)
            mVoraussetzungVermoegensauskunft = value
        End Set
    End Property
    Public Property Voraussetzung_KeineVollstaendigeBefriedigung() As Boolean
        Get
            Return mVoraussetzungKeineVollstaendigeBefriedigung
        End Get
        Set(value As Boolean)
            mVoraussetzungKeineVollstaendigeBefriedigung = value
        End Set
    End Property

    ''' <summary>
    ''' Once loaded, this switches the search profile to the identification feature. Any
    ''' auswahldaten child is removed first, so the profile is not left holding both search kinds.
    ''' </summary>
    Public Property Identifikationsmerkmal() As String
        Get
            Return mIdentifikationsmerkmal
        End Get
        Set(value As String)
            mIdentifikationsmerkmal = value
            If mLoaded Then
                'loeschen
                Dim NodeName As String
                Dim ChildNode As XmlNode

                ' GibNodeItemNr above -1 is taken as "auswahldaten exists"; only then is the node
                ' fetched and removed from its parent, the search-profile node returned by GetNode
                ' with no name.
                If GibNodeItemNr(Enums.eChilds.echildsuchprofil, "auswahldaten", Nothing, Nothing, Nothing, Nothing) > -1 Then
                    ChildNode = Me.GetNode(Enums.eChilds.echildsuchprofil, "auswahldaten", Nothing, -1, Nothing)
                    If Not (ChildNode Is Nothing) Then
                        With Me.GetNode(Enums.eChilds.echildsuchprofil, Nothing, Nothing, -1, Nothing)
                            .RemoveChild(ChildNode)
                        End With
                    End If
                End If

                NodeName = MakeXMLString("identifikationsmerkmal", "identifikationsmerkmal")
                ' An existing identifikationsmerkmal element is updated in place. Otherwise the
                ' outer element is appended to the search profile and the inner one is created
                ' under it with the value, giving the same two-level path that NodeName describes.
                If GibNodeItemNr(Enums.eChilds.echildsuchprofil, NodeName, Nothing, Nothing, Nothing, Nothing) > -1 Then
                    Text(Enums.eChilds.echildsuchprofil, NodeName, -1, Nothing) = mIdentifikationsmerkmal
                Else
                    With Me.GetNode(Enums.eChilds.echildsuchprofil, Nothing, Nothing, -1, Nothing)
                        ChildNode = .AppendChild(Helper.Element("identifikationsmerkmal", Nothing))
                        Helper.CreateChild(ChildNode, "identifikationsmerkmal", mIdentifikationsmerkmal, Enums.eBenoetigt.eBenoetigtNormal, False, Nothing)
                    End With
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Write-only: the value is kept for later use, and this file neither reads it back nor writes
    ''' it into the XML.
    ''' </summary>
    Public WriteOnly Property Anforderungselement() As Integer
        Set(ByVal value As Integer)
            mAnforderungselement = value
        End Set
    End Property

    Public Property Gemeindeschluessel_Suchbereich() As String
        Get
            Return mGemeindeschluessel_Suchbereich
        End Get
        Set(value As String)
            mGemeindeschluessel_Suchbereich = value
        End Set
    End Property

    Public ReadOnly Property Gemeindeschluessel() As String
        Get
            Return mGemeindeschluessel
        End Get
    End Property
    ''' <summary>
    ''' Ort reads and writes mPLZOrt, so it holds whatever combined postcode and place text the
    ''' caller assigns.
    ''' </summary>
    Public Property Ort() As String
        Get
            Return mPLZOrt
        End Get
        Set(value As String)
            mPLZOrt = value
        End Set
    End Property

    ''' <summary>
    ''' The field keeps the plain value, but the XML gets the matching code from the ZPO
    ''' request-type code list, looked up through VersionHelper.GetCode at the time of assignment.
    ''' </summary>
    Public Property Anfragetyp() As String
        Get
            Return mAnfrageTyp
        End Get
        Set(value As String)
            mAnfrageTyp = value
            If mLoaded Then
                Text(mFachdatenchild, "anfrage.parameter/anfrage.typ/code", -1, Nothing) = VersionHelper.GetCode(clsXMLVersion.eCodeliste.eCL_Anfragetyp_ZPO, mAnfrageTyp)
            End If
        End Set
    End Property

    Public Property Zeitraum_Von() As String
        Get
            Return mZeitraumVon
        End Get
        Set(value As String)
            mZeitraumVon = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike Anfragetyp, the ID is written to the XML unchanged, with no code-list lookup.
    ''' </summary>
    Public Property Zulassungsabschnitt_ID() As String
        Get
            Return mZulassungsabschnittID
        End Get
        Set(value As String)
            mZulassungsabschnittID = value
            If mLoaded Then
                Text(mFachdatenchild, "anfrage.parameter/zulassungsabschnittID", -1, Nothing) = mZulassungsabschnittID
            End If
        End Set
    End Property

    ''' <summary>
    ''' Swaps the person element of the first participant's auswahl_beteiligter for the given node.
    ''' The Organisation flag decides whether the organisation or the natuerlichePerson child is
    ''' replaced, so it must be set to match the node before this setter runs.
    ''' </summary>
    Public WriteOnly Property PersonAustauschen() As XmlNode
        Set(ByVal value As XmlNode)
            Dim ChildNodeName As String
            Dim ChildNode As XmlNode

            If mLoaded Then
                ' The Grunddaten element name comes from GibNodeText, and every path step carries
                ' the x: prefix. If the path does not resolve, nothing happens.
                ChildNode = Helper.XMLMotherNode.SelectSingleNode("x:" & GibNodeText(Enums.eChilds.echildGrunddaten) & "/x:verfahrensdaten/x:beteiligung/x:beteiligter/x:auswahl_beteiligter")
                If Not ChildNode Is Nothing Then
                    If mOrganisation Then
                        ChildNodeName = "organisation"
                    Else
                        ChildNodeName = "natuerlichePerson"
                    End If
                    ' XmlNode.ReplaceChild requires the new node to belong to the same
                    ' XmlDocument, so callers must create or import it there first.
                    ChildNode.ReplaceChild(value, ChildNode.SelectSingleNode("x:" & ChildNodeName))
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Returns Nothing when mPersonen is unbound or ID is outside its bounds, so callers must check
    ''' for Nothing.
    ''' </summary>
    ReadOnly Property PersonNode(ID As Integer) As XmlNode
        Get
            PersonNode = Nothing
            If IsBound(mPersonen) Then
                If ID >= LBound(mPersonen) And ID <= UBound(mPersonen) Then
                    PersonNode = mPersonen(ID)
                End If
            End If
        End Get
    End Property
    ''' <summary>
    ''' Builds one display value for an MRA person field. The Select sets the path in Singlenodename
    ''' and two flags: Mitfamiliennamen reads through GibMRANachnamen, and Mitvornamen treats the
    ''' path as a list and joins all of its items. A field left out of the Select returns an empty
    ''' string.
    ''' </summary>
    ReadOnly Property PersonMRA(ID As Integer, Feld As Enums.ePersonMRA) As String
        Get
            Dim Basisnodename As String
            Dim Singlenodename As String
            Dim ChildNode As XmlNode
            Dim Feldname As String
            Dim ItemNr As Integer
            Dim Listusedindex As String = String.Empty
            Dim Wert As String = String.Empty
            Dim pos As Integer
            Dim Count As Integer
            Dim Anzahlitems As Integer
            Dim String1 As String = String.Empty
            Dim String2 As String = String.Empty
            Dim Mitfamiliennamen As Boolean
            Dim Mitvornamen As Boolean
            Dim verstorben As Boolean
            Dim NachnameSingle As String

            If IsBound(mPersonen) Then
                If ID >= LBound(mPersonen) And ID <= UBound(mPersonen) Then
                    Singlenodename = Nothing
                    ' Most paths start at personendaten. The address cases replace this base with
                    ' the inland address path and then add the leaf element.
                    Basisnodename = "personendaten"

                    Select Case Feld

                        Case Enums.ePersonMRA.ePersonNachnameMRA
                            Singlenodename = MakeXMLString(Basisnodename, "name", "familienname", "nachname")
                            Mitfamiliennamen = True
                        Case Enums.ePersonMRA.ePersonFruehereFamiliennamenMRA
                            ' Earlier family names set both flags. The Mitvornamen list branch
                            ' wins, and each list item is then read through GibMRANachnamen.
                            Singlenodename = MakeXMLString(Basisnodename, "name", "frueherer.familienname", "frueherer.familienname", "nachname")
                            Mitfamiliennamen = True
                            Mitvornamen = True
                        Case Enums.ePersonMRA.ePersonVornameMRA
                            Singlenodename = MakeXMLString(Basisnodename, "name", "vornamen", "*name")
                        Case Enums.ePersonMRA.ePersonRufnameMRA
                            Singlenodename = MakeXMLString(Basisnodename, "name", "rufname", "*name")
                        Case Enums.ePersonMRA.ePersonFruehereVornamenMRA
                            Singlenodename = MakeXMLString(Basisnodename, "name", "fruehere.vornamen", "fruehereVornamen", "*name")
                            Mitvornamen = True
                        Case Enums.ePersonMRA.ePersonGeburtsnameMRA
                            Singlenodename = MakeXMLString(Basisnodename, "name", "geburtsname", "nachname")
                            Mitfamiliennamen = True
                        Case Enums.ePersonMRA.ePersonGeburtsdatumMRA
                            Singlenodename = MakeXMLString(Basisnodename, "geburtsangaben", "geburt", "geburtsdatum")
                        Case Enums.ePersonMRA.ePersonGeburtsortMRA
                            Singlenodename = MakeXMLString(Basisnodename, "geburtsangaben", "geburt", "geburtsort")
                        Case Enums.ePersonMRA.ePersonGeburtsortStaatMRA
                            Singlenodename = MakeXMLString(Basisnodename, "geburtsangaben", "geburt", "geburtsortStaat", "*code")
                        Case Enums.ePersonMRA.ePersonOrdensnameMRA
                            Singlenodename = MakeXMLString(Basisnodename, "name", "ordensname")
                        Case Enums.ePersonMRA.ePersonKuenstlernameMRA
                            Singlenodename = MakeXMLString(Basisnodename, "name", "kuenstlername")
                        Case Enums.ePersonMRA.ePersonDoktorgradMRA
                            Singlenodename = MakeXMLString(Basisnodename, "name", "doktorgrad")
                        Case Enums.ePersonMRA.ePersonIdentifikationsmerkmalMRA
                            ' The identification feature is read from its own top-level element,
                            ' not from under personendaten.
                            Singlenodename = MakeXMLString("identifikationsmerkmal", "identifikationsmerkmal")
                        Case Enums.ePersonMRA.ePersonPLZMRA
                            Basisnodename = MakeXMLString(Basisnodename, "wohnung", "anschrift", "anschrift.inland", "anschrift.inland")
                            Singlenodename = MakeXMLString(Basisnodename, "*postleitzahl")
                        Case Enums.ePersonMRA.ePersonOrtMRA
                            Basisnodename = MakeXMLString(Basisnodename, "wohnung", "anschrift", "anschrift.inland", "anschrift.inland")
                            Singlenodename = MakeXMLString(Basisnodename, "*wohnort")
                        Case Enums.ePersonMRA.ePersonVerstorbenMRA
                            Singlenodename = MakeXMLString(Basisnodename, "verstorben")
                            ' verstorben makes the final block turn the text into a Boolean number
                            ' string.
                            verstorben = True
                        Case Enums.ePersonMRA.ePersonSterbeortMRA
                            Singlenodename = MakeXMLString(Basisnodename, "sterbedaten", "tod", "sterbeort")
                        Case Enums.ePersonMRA.ePersonSterbetagMRA
                            Singlenodename = MakeXMLString(Basisnodename, "sterbedaten", "tod", "sterbetag")
                        Case Enums.ePersonMRA.ePersonAnschriftMRA
                            ' The full address is built right here: street, house number and
                            ' suffix form the first part, postcode and place the second, joined by
                            ' ", ". Example: street S, number 5 and suffix a with postcode 12345
                            ' and place P give "S 5 a, 12345 P".
                            Basisnodename = MakeXMLString(Basisnodename, "wohnung", "anschrift", "anschrift.inland", "anschrift.inland")

                            Singlenodename = TextFromNode(mPersonen(ID), MakeXMLString(Basisnodename, "*strasse"))
                            If Len(Singlenodename) > 0 Then
                                String1 = Singlenodename
                                Singlenodename = TextFromNode(mPersonen(ID), MakeXMLString(Basisnodename, "*hausnummer"))
                                ' A house number is added only after a street, and a suffix only
                                ' after a house number, so a number without a street is dropped.
                                If Len(Singlenodename) > 0 Then
                                    String1 = String1 & " " & Singlenodename
                                    Singlenodename = TextFromNode(mPersonen(ID), MakeXMLString(Basisnodename, "*hausnummerBuchstabeZusatzziffer"))
                                    If Len(Singlenodename) > 0 Then
                                        String1 = String1 & " " & Singlenodename
                                    End If
                                End If
                            End If
                            Singlenodename = TextFromNode(mPersonen(ID), MakeXMLString(Basisnodename, "*postleitzahl"))
                            ' The place is added only after a postcode; without a postcode the
                            ' second part stays empty even if a place exists.
                            If Len(Singlenodename) > 0 Then
                                String2 = Singlenodename
                                Singlenodename = TextFromNode(mPersonen(ID), MakeXMLString(Basisnodename, "*wohnort"))
                                If Len(Singlenodename) > 0 Then
                                    String2 = String2 & " " & Singlenodename
                                End If
                            End If
                            ' If only one part is present it is returned alone, with no separator;
                            ' if neither is present the value is empty.
                            If Len(String1) > 0 And Len(String2) > 0 Then
                                Wert = String1 & ", " & String2
                            Else
                                If Len(String1) > 0 Then
                                    Wert = String1
                                Else
                                    Wert = String2
                                End If
                            End If
                            ' Clearing the path skips the generic read below, so the address built
                            ' above is returned as is.
                            Singlenodename = Nothing
                    End Select

                    If Len(Singlenodename) > 0 Then
                        If Not Mitvornamen Then
                            If Not Mitfamiliennamen Then
                                Wert = TextFromNode(mPersonen(ID), Singlenodename)
                            Else
                                Wert = GibMRANachnamen(mPersonen(ID), Singlenodename)
                            End If
                        Else
                            ' In list mode the last path segment is the field to read in each
                            ' item, and the rest is the path of the repeated element.
                            pos = InStrRev(Singlenodename, "/")
                            Feldname = Mid(Singlenodename, pos + 1)
                            Singlenodename = Left(Singlenodename, pos - 1)
                            ' GibNodeItemNr fills Listusedindex with the item indexes separated by
                            ' "|". Example: "0|1|2" gives UBound 2, so items 0 to 2 are fetched
                            ' and their values are joined with ", ".
                            ItemNr = GibNodeItemNr(Enums.eChilds.eChildNothing, Singlenodename, Nothing, Nothing, Listusedindex, mPersonen(ID))
                            If ItemNr > -1 Then
                                Anzahlitems = UBound(Split(Listusedindex, "|"))
                                For Count = 0 To Anzahlitems
                                    ChildNode = GetNode(Enums.eChilds.eChildNothing, Singlenodename, Nothing, Count, mPersonen(ID))
                                    If Not (ChildNode Is Nothing) Then
                                        NachnameSingle = GibMRANachnamen(ChildNode, Feldname)

                                        If Len(Wert) > 0 Then
                                            Wert = Wert & ", " & NachnameSingle
                                        Else
                                            Wert = NachnameSingle
                                        End If
                                    End If

                                Next
                            End If
                        End If
                        If verstorben Then
                            If Len(Wert) > 0 Then
                                ' CBool accepts "true" or "false" in any case, and CInt(True) is
                                ' -1 in Visual Basic, so "true" gives "-1" and "false" gives "0".
                                ' Text that is not Boolean throws an InvalidCastException, and a
                                ' missing value gives "0".
                                Wert = CStr(CInt(CBool(Wert)))
                            Else
                                Wert = "0"
                            End If
                        End If
                    End If
                End If
            End If
            Return Wert
        End Get
    End Property

    ''' <summary>
    ''' Reads a name and appends the namensbestandteil stored next to it, under the same parent,
    ''' after ", ". Example: a path ending in /nachname with value N and part D returns "N, D";
    ''' without that part, just "N".
    ''' </summary>
    Private Function GibMRANachnamen(Node As XmlNode, Singlenode As String) As String
        Dim name As String
        Dim feldname As String
        Dim zusatzname As String
        Dim pos As Integer


        name = TextFromNode(Node, Singlenode)
        pos = InStrRev(Singlenode, "/")
        ' The last segment is cut off so that namensbestandteil is looked up beside the name
        ' element; a path with no slash looks for it directly under Node.
        If pos > 0 Then
            feldname = Left(Singlenode, pos - 1)
            feldname = MakeXMLString(feldname, "namensbestandteil")
        Else
            feldname = "namensbestandteil"
        End If

        zusatzname = TextFromNode(Node, feldname)
        If Len(zusatzname) > 0 Then name = name & ", " & zusatzname

        GibMRANachnamen = name
    End Function

    ''' <summary>
    ''' Maps an ePerson field to a path relative to the person node and reads its text. Coded fields
    ''' are then turned into their text through the matching code list. Unbound arrays, IDs out of
    ''' range and unmapped fields all return an empty string.
    ''' </summary>
    ReadOnly Property Person(ID As Integer, Feld As Enums.ePerson) As String
        Get
            Dim Feldname As String = String.Empty

            Person = String.Empty

            If IsBound(mPersonen) Then
                If ID >= LBound(mPersonen) And ID <= UBound(mPersonen) Then

                    Select Case Feld
                        Case Enums.ePerson.ePersonVorname
                            Feldname = "vollerName/vorname"
                        Case Enums.ePerson.ePersonRufname
                            Feldname = "vollerName/rufname"
                        Case Enums.ePerson.ePersonNamensvorsatz
                            Feldname = "vollerName/namensvorsatz"
                        Case Enums.ePerson.ePersonNachname
                            Feldname = "vollerName/nachname"
                        Case Enums.ePerson.ePersonGeburtsname
                            Feldname = "vollerName/geburtsname"
                        Case Enums.ePerson.ePersonWeitererName
                            Feldname = "vollerName/weitererName"
                        Case Enums.ePerson.ePersonGeburtsdatum
                            Feldname = "geburt/geburtsdatum"
                        Case Enums.ePerson.ePersonGeburtsort
                            Feldname = "geburt/geburtsort/ort"
                        Case Enums.ePerson.ePersonGeburtsstaat
                            Feldname = "geburt/geburtsort/staat/code"
                        Case Enums.ePerson.ePersonSterbedatum
                            Feldname = "tod/sterbedatum"
                        Case Enums.ePerson.ePersonSterbeort
                            Feldname = "tod/sterbeort/ort"
                        Case Enums.ePerson.ePersonGeschlecht
                            Feldname = "geschlecht/code"
                        Case Enums.ePerson.ePersonFamilienstand
                            Feldname = "familienstand/code"

                        ' The address fields read the first anschrift element under the person;
                        ' the organisation fields that follow read name, legal form and seat.
                        Case Enums.ePerson.ePersonAnschriftstyp
                            Feldname = "anschrift/anschrifstyp"
                        Case Enums.ePerson.ePersonStrasse
                            Feldname = "anschrift/strasse"
                        Case Enums.ePerson.ePersonHausnummer
                            Feldname = "anschrift/hausnummer"
                        Case Enums.ePerson.ePersonPostleitzahl
                            Feldname = "anschrift/postleitzahl"
                        Case Enums.ePerson.ePersonOrt
                            Feldname = "anschrift/ort"
                        Case Enums.ePerson.ePersonStaat
                            Feldname = "anschrift/staat/code"
                        Case Enums.ePerson.ePersonErfassungsdatum
                            Feldname = "anschrift/erfassungsdatum"

                        Case Enums.ePerson.ePersonBezeichnungAktuell
                            Feldname = "bezeichnung/bezeichnung.aktuell"
                        Case Enums.ePerson.ePersonKurzbezeichnung
                            Feldname = "kurzbezeichnung"
                        Case Enums.ePerson.ePersonRechtsform
                            Feldname = "angabenZurRechtsform/rechtsform/code"
                        Case Enums.ePerson.ePersonRechtsformBezeichnung
                            Feldname = "angabenZurRechtsform/weitereBezeichnung"
                        Case Enums.ePerson.ePersonSitz_Ort
                            Feldname = "sitz/ort"
                        Case Enums.ePerson.ePersonSitz_PLZ
                            Feldname = "sitz/postleitzahl"
                        Case Enums.ePerson.ePersonSitz_Staat
                            Feldname = "sitz/staat/code"
                    End Select
                    If Len(Feldname) > 0 Then
                        Person = TextFromNode(mPersonen(ID), Feldname)
                        ' Gender, address type, family status and legal form are stored as codes,
                        ' so the raw text is translated through VersionHelper.GetWert. All other
                        ' fields return the node text unchanged.
                        Select Case Feld
                            Case Enums.ePerson.ePersonGeschlecht
                                Person = VersionHelper.GetWert(clsXMLVersion.eCodeliste.eCL_Geschlecht, Person)
                            Case Enums.ePerson.ePersonAnschriftstyp
                                Person = VersionHelper.GetWert(clsXMLVersion.eCodeliste.eCL_Anschriftstyp, Person)
                            Case Enums.ePerson.ePersonFamilienstand
                                Person = VersionHelper.GetWert(clsXMLVersion.eCodeliste.eCL_Familienstand, Person)
                            Case Enums.ePerson.ePersonRechtsform
                                Person = VersionHelper.GetWert(clsXMLVersion.eCodeliste.eCL_Rechtsform, Person)
                        End Select
                    End If
                End If
            End If
        End Get
    End Property
#End Region

End Class
