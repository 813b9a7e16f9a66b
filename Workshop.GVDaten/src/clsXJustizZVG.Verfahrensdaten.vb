' Builds the XJustiz "verfahrensdaten" node, with two instance blocks and one party that is either
' a natural person or an organisation, and it also reads incoming XJustiz XML by finding its
' version and which message type its root matches. When writing, XJustizGDSVerfahrensdaten_ZenVG
' calls NodeAnschriftenErstellen, which passes each filled address column to XJustizGDSAnschrift,
' and that calls XJustizGDSStaat for the state. GibWerteText splits the code-list entries used
' throughout. All methods share the class fields (the m-prefixed data, Helper and VersionHelper).
' XMLLoad_XJustiz must set the version, Helper's mother node and its namespace before it hands
' over to XMLLoad_XJustiz_3.
Imports System.Xml
Partial Public Class clsXJustizZVG
    Inherits WSRtmNet.WSClass

#Region "Deklarationen"


#End Region

#Region "XML erzeugen"

    ''' <summary>
    ''' Returns a detached "verfahrensdaten" element; the caller must append it. Child elements
    ''' appear in the order they are appended here, so moving a block changes the output sequence.
    ''' </summary>
    Private Function XJustizGDSVerfahrensdaten_ZenVG() As XmlNode
        Dim Sachgebiet As String = String.Empty
        Dim XMLNode As XmlNode = Nothing
        Dim InstanzdatenChild As Xml.XmlElement
        Dim InstanzdatenChild2 As Xml.XmlElement
        Dim XMLMother1 As Xml.XmlElement
        Dim XMLMother2 As Xml.XmlElement
        Dim XMLMother3 As Xml.XmlElement
        Dim XMLMother4 As Xml.XmlElement

        XMLNode = Helper.Element("verfahrensdaten")

        ' The Sachgebiet code is chosen by message type from one of two constants. For any other
        ' type it stays empty, and an empty "code" is written into both instance blocks.
        If mEreignisID = Enums.eXMLNachrichttyp.ntEintragungsanordnung Then
            Sachgebiet = VersionHelper.GetCode(clsXMLVersion.eCodeliste.eCL_Sachgebiet, SACHGEBIETSVZ)
        ElseIf mEreignisID = Enums.eXMLNachrichttyp.Min Then
            Sachgebiet = VersionHelper.GetCode(clsXMLVersion.eCodeliste.eCL_Sachgebiet, SACHGEBIETVVZ)
        End If

        ' Side effect: a blank procedure number is replaced in the field itself, not only in the
        ' output, so later reads of mVerfahrensnummer see "neu".
        If Len(mVerfahrensnummer) = 0 Then mVerfahrensnummer = "neu"
        Helper.CreateChild(XMLNode, "verfahrensnummer", mVerfahrensnummer, Enums.eBenoetigt.eBenoetigtNormal)

        With XMLNode
            InstanzdatenChild = CType(.AppendChild(Helper.Element("instanzdaten")), Xml.XmlElement)
            With InstanzdatenChild
                'Instanzdaten 1
                .AppendChild(Helper.Element("instanznummer")).InnerText = "1"
                With .AppendChild(Helper.Element("sachgebiet"))
                    .Attributes.SetNamedItem(Helper.Attribut(VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_Sachgebiet), clsXMLHelper.eAttrText.eAttrlistVersionID))
                    .AppendChild(Helper.Element("code")).InnerText = Sachgebiet
                End With
                ' Instance 1 names the issuing authority only as free text, built as the user's
                ' short service name, a space, then the user's name.
                XMLMother1 = CType(.AppendChild(Helper.Element("auswahl_instanzbehoerde")), Xml.XmlElement)
                Helper.CreateChild(XMLMother1, "sonstige", Allgemein.Anwender.DienstKurz & " " & Allgemein.Anwender.Name, Enums.eBenoetigt.eBenoetigtNormal)
                ' The file number is written only when a case file object is set. Without one,
                ' both instance blocks have no "aktenzeichen".
                If mAkte IsNot Nothing Then
                    XMLMother1 = CType(.AppendChild(Helper.Element("aktenzeichen")), Xml.XmlElement)
                    With XMLMother1
                        XMLMother2 = CType(.AppendChild(Helper.Element("auswahl_aktenzeichen")), Xml.XmlElement)
                        Helper.CreateChild(XMLMother2, "aktenzeichen.freitext", mAkte.DRNrXJustiz, Enums.eBenoetigt.eBenoetigtNormal)
                    End With
                End If
            End With

            'Instanzdaten 2
            InstanzdatenChild2 = CType(.AppendChild(Helper.Element("instanzdaten")), Xml.XmlElement)
            ' Instance 2 uses the same Sachgebiet code as instance 1, but identifies the authority
            ' by court code from mGerichtID_ZenVG under the court code-list version.
            With InstanzdatenChild2
                .AppendChild(Helper.Element("instanznummer")).InnerText = "2"

                With .AppendChild(Helper.Element("sachgebiet"))
                    .Attributes.SetNamedItem(Helper.Attribut(VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_Sachgebiet), clsXMLHelper.eAttrText.eAttrlistVersionID))
                    .AppendChild(Helper.Element("code")).InnerText = Sachgebiet
                End With

                With .AppendChild(Helper.Element("auswahl_instanzbehoerde"))
                    XMLMother1 = CType(.AppendChild(Helper.Element("gericht")), Xml.XmlElement)
                    With XMLMother1
                        .Attributes.SetNamedItem(Helper.Attribut(VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_Gerichte), clsXMLHelper.eAttrText.eAttrlistVersionID))
                        Helper.CreateChild(XMLMother1, "code", mGerichtID_ZenVG, Enums.eBenoetigt.eBenoetigtNormal)
                    End With

                End With
                If mAkte IsNot Nothing Then
                    XMLMother1 = CType(.AppendChild(Helper.Element("aktenzeichen")), Xml.XmlElement)
                    With XMLMother1
                        XMLMother2 = CType(.AppendChild(Helper.Element("auswahl_aktenzeichen")), Xml.XmlElement)
                        Helper.CreateChild(XMLMother2, "aktenzeichen.freitext", mAkte.DRNrXJustiz, Enums.eBenoetigt.eBenoetigtNormal)
                    End With
                End If
            End With

            'Beteiligung
            'Beteiligte 1
            With .AppendChild(Helper.Element("beteiligung"))
                ' Role number 1 and beteiligtennummer "1" pair the single party written below with
                ' this role.
                With .AppendChild(Helper.Element("rolle"))
                    .AppendChild(Helper.Element("rollennummer")).InnerText = "1"
                    With .AppendChild(Helper.Element("rollenbezeichnung"))
                        .Attributes.SetNamedItem(Helper.Attribut(VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_Rollenbezeichnung), clsXMLHelper.eAttrText.eAttrlistVersionID))
                        .AppendChild(Helper.Element("code")).InnerText = VersionHelper.GetCode(clsXMLVersion.eCodeliste.eCL_Rollenbezeichnung, ROLLENBEZEICHNUNG_ZENVG_DRV_AB3_0_0)
                    End With
                End With

                ' InstanzdatenChild is reused here for the party elements; the instance-1 element
                ' it held earlier is no longer referenced.
                InstanzdatenChild = CType(.AppendChild(Helper.Element("beteiligter")), Xml.XmlElement)

                With InstanzdatenChild
                    Helper.CreateChild(InstanzdatenChild, "beteiligtennummer", "1", Enums.eBenoetigt.eBenoetigtNormal)

                    InstanzdatenChild = CType(.AppendChild(Helper.Element("auswahl_beteiligter")), Xml.XmlElement)
                    With InstanzdatenChild
                        ' The mOrganisation flag picks the one branch of the choice element: a
                        ' natural person (name, birth, gender, addresses, optional information
                        ' block) or an organisation (name, legal form, seat, optional register,
                        ' addresses).
                        If mOrganisation = False Then
                            XMLMother1 = CType(.AppendChild(Helper.Element("natuerlichePerson")), Xml.XmlElement)
                            With XMLMother1
                                XMLMother2 = CType(.AppendChild(Helper.Element("vollerName")), Xml.XmlElement)
                                With XMLMother2
                                    ' Only nachname is marked as normally required; the other name
                                    ' parts are marked eBenoetigtNein.
                                    Helper.CreateChild(XMLMother2, "vorname", mVorname, Enums.eBenoetigt.eBenoetigtNein)
                                    Helper.CreateChild(XMLMother2, "rufname", mRufname, Enums.eBenoetigt.eBenoetigtNein)
                                    Helper.CreateChild(XMLMother2, "titel", mTitel, Enums.eBenoetigt.eBenoetigtNein)
                                    Helper.CreateChild(XMLMother2, "namensvorsatz", mNamensVorsatz, Enums.eBenoetigt.eBenoetigtNein)
                                    Helper.CreateChild(XMLMother2, "nachname", mNachname, Enums.eBenoetigt.eBenoetigtNormal)
                                    Helper.CreateChild(XMLMother2, "geburtsname", mGeburtsname, Enums.eBenoetigt.eBenoetigtNein)
                                    Helper.CreateChild(XMLMother2, "weitererName", mWeitererName, Enums.eBenoetigt.eBenoetigtNein)
                                End With
                                XMLMother2 = CType(.AppendChild(Helper.Element("geburt")), Xml.XmlElement)
                                With XMLMother2
                                    Dim Geburtsdatum As String = mGeburtsDatum
                                    ' A non-empty birth date is converted with DateIso8601 before
                                    ' it is written; an empty one is passed on unchanged.
                                    If Len(mGeburtsDatum) > 0 Then Geburtsdatum = WSRtmNet.clsCommon.DateIso8601(mGeburtsDatum)
                                    Helper.CreateChild(XMLMother2, "geburtsdatum", Geburtsdatum, Enums.eBenoetigt.eBenoetigtNein)
                                    ' If there is neither a birth place nor a state (-1 means
                                    ' none), a required "geburtsort" is requested with no value.
                                    ' Otherwise a structured geburtsort is built with "ort" and,
                                    ' when the state is known, a "staat" child.
                                    If Len(mGeburtsOrt) = 0 And mStaatGeburtID = -1 Then
                                        Helper.CreateChild(XMLMother2, "geburtsort", Nothing, Enums.eBenoetigt.eBenoetigtNormal)
                                    Else
                                        XMLMother2 = CType(.AppendChild(Helper.Element("geburtsort")), Xml.XmlElement)
                                        With XMLMother2
                                            Helper.CreateChild(XMLMother2, "ort", mGeburtsOrt, Enums.eBenoetigt.eBenoetigtNormal)
                                            If mStaatGeburtID <> -1 Then
                                                .AppendChild(XJustizGDSStaat(mStaatGeburtID))
                                            End If
                                        End With
                                    End If
                                End With
                                XMLMother2 = CType(.AppendChild(Helper.Element("geschlecht")), Xml.XmlElement)
                                XMLMother2.Attributes.SetNamedItem(Helper.Attribut(VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_Geschlecht), clsXMLHelper.eAttrText.eAttrlistVersionID))
                                ' GibWerteText is called with GibCode False, so it returns the
                                ' part after the separator of the gender list entry. That text is
                                ' then looked up in the gender code list to get the code that is
                                ' written.
                                Helper.CreateChild(XMLMother2, "code", VersionHelper.GetCode(clsXMLVersion.eCodeliste.eCL_Geschlecht, GibWerteText(VersionHelper.Geschlechter, mGeschlechtID, False)), Enums.eBenoetigt.eBenoetigtNormal)

                                ' Addresses go under natuerlichePerson, after the gender element
                                ' and before the information-block element.
                                NodeAnschriftenErstellen(XMLMother1)

                                'Auskunftssperre
                                If mAuskunftssperre = True Then
                                    XMLMother2 = CType(.AppendChild(Helper.Element("auswahl_auskunftssperre")), Xml.XmlElement)
                                    Helper.CreateChild(XMLMother2, "auskunftssperre.vorhanden", CBoolToXML(mAuskunftssperre), Enums.eBenoetigt.eBenoetigtNormal)
                                End If
                            End With
                        Else

                            XMLMother1 = CType(.AppendChild(Helper.Element("organisation")), Xml.XmlElement)
                            With XMLMother1
                                XMLMother2 = CType(.AppendChild(Helper.Element("bezeichnung")), Xml.XmlElement)
                                With XMLMother2

                                    Helper.CreateChild(XMLMother2, "bezeichnung.aktuell", mBezeichnungAktuell, Enums.eBenoetigt.eBenoetigtNormal)
                                    Helper.CreateChild(XMLMother2, "bezeichnung.alt", mBezeichnungAlt, Enums.eBenoetigt.eBenoetigtNein)
                                    ' kurzbezeichnung is created on the organisation element
                                    ' (XMLMother1), not inside "bezeichnung", even though it sits
                                    ' inside the With block for bezeichnung.
                                    Helper.CreateChild(XMLMother1, "kurzbezeichnung", mKurzBezeichnung, Enums.eBenoetigt.eBenoetigtNein)

                                End With

                                XMLMother2 = CType(.AppendChild(Helper.Element("angabenZurRechtsform")), Xml.XmlElement)
                                ' The legal form is written through CreateCode with the code-list
                                ' version for Rechtsform and the raw mRechtsform value.
                                Helper.CreateCode(XMLMother2, "rechtsform", Nothing, VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_Rechtsform), mRechtsform)

                                XMLMother2 = CType(.AppendChild(Helper.Element("sitz")), Xml.XmlElement)
                                With XMLMother2
                                    Helper.CreateChild(XMLMother2, "ort", mSitz, Enums.eBenoetigt.eBenoetigtNormal)
                                    If mStaatOrganisationID <> -1 Then
                                        .AppendChild(XJustizGDSStaat(mStaatOrganisationID))
                                    End If
                                End With
                                ' A register entry is written only when the selected register type
                                ' has its key field filled. For a domestic court that field is
                                ' mRegistergerichtOrt; otherwise it is mRegisterbehoerde. For
                                ' example, a domestic court with an empty place writes no
                                ' "registereintragung" at all.
                                If (mInlaendischesRegistergericht And Len(mRegistergerichtOrt) > 0) Or
                                    (Not mInlaendischesRegistergericht And Len(mRegisterbehoerde) > 0) Then
                                    XMLMother2 = CType(.AppendChild(Helper.Element("registereintragung")), Xml.XmlElement)
                                    With XMLMother2
                                        XMLMother3 = CType(.AppendChild(Helper.Element("auswahl_registerbehoerde")), Xml.XmlElement)
                                        With XMLMother3
                                            If mInlaendischesRegistergericht Then
                                                XMLMother4 = CType(.AppendChild(Helper.Element("inlaendischesRegistergericht")), Xml.XmlElement)
                                                Helper.CreateCode(XMLMother4, "gericht", Nothing, VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_Gerichte), mRegistergerichtOrt)
                                                Helper.CreateCode(XMLMother4, "registerart", Nothing, "1.0", mRegisterart)
                                                ' registernummer is created on "registereintragung",
                                                ' next to "auswahl_registerbehoerde", and only in
                                                ' the domestic-court branch.
                                                Helper.CreateChild(XMLMother2, "registernummer", mRegisternummer, Enums.eBenoetigt.eBenoetigtNormal)
                                            Else
                                                XMLMother4 = CType(.AppendChild(Helper.Element("sonstigeRegisterbehoerde")), Xml.XmlElement)
                                                With XMLMother4
                                                    Helper.CreateChild(XMLMother4, "registerbehoerde", mRegisterbehoerde, Enums.eBenoetigt.eBenoetigtNormal)
                                                    Helper.CreateChild(XMLMother4, "registerbezeichnung", mRegisterbezeichnung, Enums.eBenoetigt.eBenoetigtNormal)
                                                End With
                                            End If
                                        End With
                                    End With
                                End If
                                ' Organisation addresses are appended last, after the seat and any
                                ' register entry.
                                NodeAnschriftenErstellen(XMLMother1)
                            End With
                        End If
                    End With
                End With
            End With
        End With
        Return XMLNode

    End Function

    ''' <summary>
    ''' Writes one "anschrift" per filled address type. mSchuldnerAnschriften is two-dimensional:
    ''' its second index is the address type and its first index selects the field.
    ''' </summary>
    Private Sub NodeAnschriftenErstellen(ByVal Mothernode As XmlNode, Optional ByVal FuerDRV As Boolean = False)
        Dim AdrTyp As Integer
        If Mothernode IsNot Nothing Then
            With Mothernode
                Dim x As Integer = 0
                ' An unbound array is treated like an array with no filled columns, so the
                ' fallback below applies.
                If WSRtmNet.clsRtm.IsBound(mSchuldnerAnschriften) Then
                    Dim UB As Integer = UBound(mSchuldnerAnschriften, 2)
                    For AdrTyp = LBound(mSchuldnerAnschriften, 2) To UB
                        ' A column counts as present only if its field at the lowest
                        ' first-dimension index is non-empty; the other fields are not checked.
                        Dim Exist As Boolean = Len(mSchuldnerAnschriften(LBound(mSchuldnerAnschriften, 1), AdrTyp)) > 0
                        If Exist = True Then
                            ' Field rows map as 4 to Zusatz, 2 to Strasse, 3 to Hausnummer, 5 to
                            ' PLZ, 6 to Ort, 7 to Ortsteil and 8 to the state ID. Val turns an
                            ' empty state entry into 0, not -1. The same mPostfachnummer is passed
                            ' for every address.
                            XJustizGDSAnschrift(Mothernode, AdrTyp, mSchuldnerAnschriften(4, AdrTyp), mSchuldnerAnschriften(2, AdrTyp), mSchuldnerAnschriften(3, AdrTyp), mSchuldnerAnschriften(5, AdrTyp), mSchuldnerAnschriften(6, AdrTyp), mSchuldnerAnschriften(7, AdrTyp), CInt(Val(mSchuldnerAnschriften(8, AdrTyp))), mPostfachnummer, FuerDRV)
                            x += 1
                        End If
                    Next
                End If
                ' With no address written, the non-DRV path writes a placeholder of type
                ' "unbekannter Aufenthalt" with "-" fields and state ID 1. The DRV path passes
                ' type -1 and all-Nothing fields, which makes XJustizGDSAnschrift skip the element
                ' entirely, so DRV output has no address.
                If x = 0 Then
                    If FuerDRV = False Then
                        AdrTyp = SuchAdressTyp("unbekannter Aufenthalt")
                        XJustizGDSAnschrift(Mothernode, AdrTyp, Nothing, "-", "-", "-", "-", Nothing, 1, , FuerDRV)
                    Else
                        XJustizGDSAnschrift(Mothernode, -1, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, -1, Nothing, FuerDRV)
                    End If
                End If

            End With
        End If
    End Sub

    ''' <summary>
    ''' Returns the index of the first entry in VersionHelper.Anschriften that contains the text,
    ''' ignoring case. For example, searching "unbekannter Aufenthalt" in an entry "X@Unbekannter
    ''' Aufenthalt" matches. If nothing matches, the lower bound is returned; if the array is
    ''' unbound, 0 is returned.
    ''' </summary>
    Private Function SuchAdressTyp(AdresstypText As String) As Integer
        Dim i As Integer
        Dim Anschriften() As String = VersionHelper.Anschriften
        Dim ID As Integer
        If WSRtmNet.clsRtm.IsBound(Anschriften) Then
            ID = LBound(Anschriften)
            For i = LBound(Anschriften) To UBound(Anschriften)
                If InStr(UCase(Anschriften(i)), UCase(AdresstypText)) > 0 Then
                    ID = i
                    Exit For
                End If
            Next
        End If
        Return ID
    End Function

    ''' <summary>
    ''' Appends one "anschrift" to Mothernode. The type is written as a code: GibWerteText with
    ''' GibCode True takes the part before the separator of the address-list entry, and that is then
    ''' looked up in the Anschriftstyp code list.
    ''' </summary>
    Private Sub XJustizGDSAnschrift(ByVal Mothernode As XmlNode, ByVal IDAnschriftstyp As Integer, ByVal AnschriftenZusatz As String, ByVal Strasse As String, ByVal Hausnummer As String, ByVal PLZ As String, ByVal Ort As String, ByVal Ortsteil As String, ByVal IDStaat As Integer, Optional ByVal Postfachnummer As String = Nothing, Optional ByVal FuerDRV As Boolean = False)
        Dim XMLNode As XmlNode = Nothing
        Dim Benoetigt As Enums.eBenoetigt
        Dim DrvLeer As Boolean
        If Mothernode IsNot Nothing Then
            With Mothernode
                ' Only in DRV mode, with type -1 and every text field empty, is the element
                ' suppressed. Len of the concatenation is 0 when all parts are Nothing or empty.
                If FuerDRV = True Then
                    If IDAnschriftstyp = -1 Then
                        If Len(AnschriftenZusatz & Strasse & Hausnummer & PLZ & Ort & Ortsteil & Postfachnummer) = 0 Then DrvLeer = True
                    End If
                End If
                If DrvLeer = False Then
                    XMLNode = .AppendChild(Helper.Element("anschrift"))
                    With XMLNode
                        If DrvLeer = False Then
                            Helper.CreateCode(XMLNode, "anschriftstyp", Nothing, VersionHelper.CodeListe_Version(clsXMLVersion.eCodeliste.eCL_Anschriftstyp), VersionHelper.GetCode(clsXMLVersion.eCodeliste.eCL_Anschriftstyp, GibWerteText(VersionHelper.Anschriften, IDAnschriftstyp, True)))
                            Helper.CreateChild(XMLNode, "anschriftenzusatz", AnschriftenZusatz, Enums.eBenoetigt.eBenoetigtNein)
                            ' For DRV, street and house number are optional, and postfachnummer is
                            ' written only in this mode. Postal code and town stay normally
                            ' required in both modes.
                            If FuerDRV Then
                                Benoetigt = Enums.eBenoetigt.eBenoetigtNein
                            Else
                                Benoetigt = Enums.eBenoetigt.eBenoetigtNormal
                            End If
                            Helper.CreateChild(XMLNode, "strasse", Strasse, Benoetigt)
                            Helper.CreateChild(XMLNode, "hausnummer", Hausnummer, Benoetigt)
                            If FuerDRV Then
                                Helper.CreateChild(XMLNode, "postfachnummer", Postfachnummer, Benoetigt)
                            End If
                            Helper.CreateChild(XMLNode, "postleitzahl", PLZ, Enums.eBenoetigt.eBenoetigtNormal)
                            Helper.CreateChild(XMLNode, "ort", Ort, Enums.eBenoetigt.eBenoetigtNormal)
                            Helper.CreateChild(XMLNode, "ortsteil", Ortsteil, Enums.eBenoetigt.eBenoetigtNein)
                            ' The state is appended only for an ID other than -1. The ID 0
                            ' produced by Val for an empty entry still takes this path.
                            If IDStaat <> -1 Then
                                .AppendChild(XJustizGDSStaat(IDStaat))
                            End If
                        End If
                    End With
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Builds a detached "staat" element, or returns Nothing when the state list yields no text for
    ''' the ID (unbound list or ID out of range).
    ''' </summary>
    Private Function XJustizGDSStaat(ByVal IDStaat As Integer) As XmlNode
        Dim XMLNode1, XMLNode2 As XmlNode
        Dim Art As String

        XMLNode1 = Nothing
        XMLNode2 = Nothing
        Art = GibWerteText(VersionHelper.Staaten, IDStaat, True)
        If Len(Art) > 0 Then
            XMLNode2 = Helper.Element("staat")
            With XMLNode2
                XMLNode1 = .AppendChild(Helper.Element("auswahl_staat"))
                ' A non-numeric list value is written as "staat" with list version "6". A numeric
                ' value goes to "staat.alternativ" with list version "1.0".
                If Not IsNumeric(Art) Then
                    Helper.CreateCode(XMLNode1, "staat", Nothing, "6", Art)
                Else
                    Helper.CreateCode(XMLNode1, "staat.alternativ", Nothing, "1.0", Art)
                End If
            End With
        End If
        Return XMLNode2
    End Function

    ''' <summary>
    ''' Reads a state code back from Node by the same two paths XJustizGDSStaat writes, "staat"
    ''' first and then "staat.alternativ". It returns an empty string when neither path exists.
    ''' </summary>
    Private Function LiesStaat(ByVal Node As XmlNode) As String
        Dim Mother As String
        Dim Ret As String = String.Empty
        If Node IsNot Nothing Then
            Mother = MakeXMLString("staat", "auswahl_staat")
            If NodeExist(Node, MakeXMLString(Mother)) Then
                If NodeExist(Node, MakeXMLString(Mother, "staat")) Then
                    Ret = TextFromNode(Node, MakeXMLString(Mother, "staat", "code"))
                ElseIf NodeExist(Node, MakeXMLString(Mother, "staat.alternativ")) Then
                    Ret = TextFromNode(Node, MakeXMLString(Mother, "staat.alternativ", "code"))
                End If
            End If
        End If
        Return Ret
    End Function

    ''' <summary>
    ''' Extracts one part of a list entry. First it splits at "@", then at "=", keeping the left
    ''' part when GibCode is True and the right part otherwise. For example, "A@B=C" gives "A" with
    ''' GibCode True, and "B=C" then "C" with False. An entry without a separator is returned
    ''' trimmed only if a split happened, otherwise as it is. An unbound list or an out-of-range ID
    ''' gives an empty string.
    ''' </summary>
    Private Function GibWerteText(ByRef Werte() As String, ByVal ID As Integer, Optional ByVal GibCode As Boolean = True) As String
        Dim Ret As String = String.Empty
        Dim inhalt As String
        Dim i As Integer
        Dim p As Integer
        Dim Retu As String
        Retu = String.Empty
        If WSRtmNet.clsRtm.IsBound(Werte) Then
            If ID >= 0 And ID <= UBound(Werte) Then
                inhalt = Werte(ID)
                For i = 0 To 1
                    Select Case i
                        Case 0
                            Ret = "@"
                        Case 1
                            Ret = "="
                    End Select
                    p = InStr(inhalt, Ret)
                    If p > 0 Then
                        If GibCode Then
                            inhalt = Trim(Left(inhalt, p - 1))
                        Else
                            inhalt = Trim(Mid(inhalt, p + 1))
                        End If
                    End If
                Next i
                Retu = inhalt
            End If
        End If
        Return Retu
    End Function

    ''' <summary>
    ''' Reads the version attribute from the loaded document. In XMeld mode it checks one node,
    ''' ChildNodes(1), for "VERSION". Otherwise it checks two grandchildren for "XJUSTIZVERSION".
    ''' Attribute names are compared without regard to case.
    ''' </summary>
    Private Function XMLVersionAuslesen() As String
        Dim i As Integer
        Dim j As Integer
        Dim Node As XmlNode = Nothing
        Dim Name As String
        Dim AnzNds As Integer
        Dim KeyVersion As String = String.Empty

        If XMLLesen IsNot Nothing Then
            If XMeld Then
                AnzNds = 1
                Name = "VERSION"
            Else
                AnzNds = 2
                Name = "XJUSTIZVERSION"
            End If
            ' The loop does not stop at a hit, so in the two-pass case a version found on child 0
            ' in pass 2 overwrites one found on child 1 in pass 1.
            For i = 1 To AnzNds
                If XMeld Then
                    Node = XMLLesen.ChildNodes(1)
                Else

                    ' Errors are ignored while reaching the grandchild, so a missing child does
                    ' not abort the read. Node then keeps its previous value, which in pass 2
                    ' means pass 1's node is checked again.
                    On Error Resume Next
                    Select Case i
                        Case 1
                            Node = XMLLesen.ChildNodes(1).ChildNodes(1)
                        Case 2
                            Node = XMLLesen.ChildNodes(1).ChildNodes(0)

                    End Select

                    On Error GoTo 0
                End If
                If Node IsNot Nothing Then
                    With Node
                        If .Attributes IsNot Nothing Then
                            If .Attributes.Count > 0 Then
                                For j = 0 To .Attributes.Count - 1
                                    If UCase(.Attributes(j).Name) = Name Then
                                        KeyVersion = .Attributes(j).InnerText
                                        Exit For
                                    End If
                                Next j
                            End If
                        End If
                    End With
                End If
            Next
        End If
        Return KeyVersion
    End Function

    ''' <summary>
    ''' Order matters. The version is read first so the code lists in VersionHelper match the
    ''' document. A fresh Helper is created before the root search, and the loaded state is set only
    ''' after XMLLoad_XJustiz_3 has run.
    ''' </summary>
    Private Function XMLLoad_XJustiz(Optional ByVal NurStatus As Boolean = False) As Boolean
        Dim NodeName As String = String.Empty

        mXJustizVersion = XMLVersionAuslesen()
        If VersionHelper IsNot Nothing Then
            VersionHelper.XJustizVersion = mXJustizVersion
        End If

        mZPOAuskunft_Liste = Enums.eKBAAuskunftListe.alKeine

        Helper = New clsXMLHelper
        '************
        'Daten
        '************
        Dim ParentName As String
        ' von and bis select the range of mapping slots to try for the message type. For example,
        ' ntKBA tries slots 16 to 17 for registration and 11 to 13 otherwise. Any type not listed
        ' tries only the slot equal to its own value.
        Dim von As Integer
        Dim bis As Integer
        Dim Pos As Integer
        Dim Gefunden As Boolean = False

        Select Case mEreignisID
            Case Enums.eXMLNachrichttyp.ntUnbekannt
                von = 1
                bis = 20
            Case Enums.eXMLNachrichttyp.ntZVSTR
                von = 21
                bis = 21
            Case Enums.eXMLNachrichttyp.ntKBA
                If mKBARegistrierung Then
                    von = 16
                    bis = 17
                Else
                    von = 11
                    bis = 13
                End If
            Case Enums.eXMLNachrichttyp.ntDRV
                von = 5
                bis = 10
            Case Enums.eXMLNachrichttyp.ntZVG
                von = 1
                bis = 2
            Case Enums.eXMLNachrichttyp.ntZVGAntwort
                von = 3
                bis = 4
            Case Else
                von = mEreignisID
                bis = mEreignisID
        End Select
        Dim i As Integer
        ' Each slot yields a list of candidate root names separated by "@", and sets which
        ' Fachdaten child applies. Slots 16 and 17 leave mFachdatenchild unchanged.
        For i = von To bis
            Select Case i
                Case 2
                    NodeName = XMLNachrichtSchuldnerverzeichnis_Eintragung_Korrektur()
                    mFachdatenchild = Enums.eChilds.echildFachdatenSchuldnerverzeichnis_Eintragung
                Case 1
                    NodeName = XMLNachrichtVermoegensverzeichnisUebermittlungKorrektur()
                    mFachdatenchild = Enums.eChilds.echildFachdatenVermoegensverzeichnis_Uebermittlung
                Case 4
                    NodeName = XMLNachrichtSchuldnerverzeichnis_Verarbeitungsbestaetigung_Portal()
                    mFachdatenchild = Enums.eChilds.echildFachdatenSchuldnerverzeichnis_Eintragung
                Case 3
                    NodeName = XMLNachrichtVermoegensverzeichnisUebermittlungsbestaetigung_Portal()
                    mFachdatenchild = Enums.eChilds.echildFachdatenVermoegensverzeichnis_Uebermittlung
                Case 5
                    NodeName = XMLNachrichtZPO_Auskunftsersuchen()
                    mFachdatenchild = Enums.eChilds.echildFachdatenAuskunftsersuchen
                Case 6
                    NodeName = XMLNachrichtZPO_Auskunft_Anschrift()
                    mFachdatenchild = Enums.eChilds.echildFachdatenAuskunftsersuchen
                Case 7
                    NodeName = XMLNachrichtZPO_Auskunft_Arbeitgeber()
                    mFachdatenchild = Enums.eChilds.echildFachdatenAuskunftsersuchen
                Case 8
                    NodeName = XMLNachrichtZPO_Fehlermeldung()
                    mFachdatenchild = Enums.eChilds.echildFachdatenAuskunftsersuchen
                Case 9
                    NodeName = XMLNachrichtZPO_Prueffallmeldung()
                    mFachdatenchild = Enums.eChilds.echildFachdatenAuskunftsersuchen
                Case 10
                    NodeName = XMLNachrichtZPO_Rechnung()
                    mFachdatenchild = Enums.eChilds.echildFachdatenAuskunftsersuchen
                Case 16
                    NodeName = XMLNachricht_Kopfstelle_BenutzerRegistrieren
                Case 17
                    NodeName = XMLNachricht_Kopfstelle_Meldung
                Case 11
                    NodeName = XMLNachrichtZPO_Auskunftsersuchen()
                    mFachdatenchild = Enums.eChilds.echildFachdatenAuskunftsersuchen
                Case 15
                    NodeName = XMLNachrichtZPO_Auskunftsersuchen()
                    mFachdatenchild = Enums.eChilds.echildFachdatenAuskunftsersuchen
                Case 12
                    NodeName = XMLNachrichtZPO_Auskunft_Fahrzeug()
                    mFachdatenchild = Enums.eChilds.echildFachdatenAuskunftsersuchen
                Case 13
                    NodeName = XMLNachrichtZPO_Fehlermeldung()
                    mFachdatenchild = Enums.eChilds.echildFachdatenAuskunftsersuchen
                Case 21
                    NodeName = XMLNachrichtZVSTR_GV6()
                    mFachdatenchild = Enums.eChilds.echildFachdatenAuskunftsersuchen
                Case Else
                    ' Slots without a mapping are skipped. The message is shown only when the type maps
                    ' to this single slot. Stop halts only when the program is not running as the EXE.
                    If von = bis Then
                        WSRtmNet.clsRtm.WSMsgBox("Noch keine Zuordnung in clsXjustizZVG (XMLLoad) für diesen EreignisTyp. (" & i & ")" & vbCr &
                                                              vbCr &
                                                              WSRtmNet.clsRtm.PathName(XMLDateiFullname) &
                                                              vbCr &
                                                              vbCr &
                                                        "Bitte überprüfen Sie, ob Sie die aktuellste Programmversion einsetzen und machen ggfls. ein Update.", "Interner Fehler", WSRtmNet.Declarations.WSMsgBoxButtons.OKOnly, WSRtmNet.Declarations.TDStandardIcon.Error_Red)
                        If WSRtmNet.WSStart.IstEXE = False Then Stop
                    End If
                    Continue For

            End Select


            Dim GefundenName As String
            ' The candidate names are tried in order, each under the "x:" prefix, until one
            ' matches. For example, with NodeName "A@B": "A" is tried, and on a miss NodeName
            ' becomes "B" with Pos 0. "B" is then tried, NodeName becomes Nothing, and Pos becomes
            ' -1, which ends the loop.
            Pos = InStr(NodeName, "@")
            Do
                If Pos > 0 Then
                    GefundenName = Left(NodeName, Pos - 1)
                    NodeName = Mid(NodeName, Pos + 1)
                Else
                    GefundenName = NodeName
                    NodeName = Nothing
                End If
                Helper.XMLMotherNode = XMLLesen.SelectSingleNode("x:" & GefundenName)
                If Helper.XMLMotherNode Is Nothing Then
                    If Len(NodeName) > 0 Then
                        Pos = InStr(NodeName, "@")
                    Else
                        Pos = -1
                    End If
                Else
                    Pos = -1
                End If
            Loop Until Pos = -1
            ' Gefunden reflects only the slot just tried. A miss moves on to the next slot, and a
            ' hit ends the slot loop.
            If Helper.XMLMotherNode Is Nothing Then
                Gefunden = False
            Else
                Gefunden = True
                Helper.XML = XMLLesen
                ' KBA registration documents use the ITNrw namespace; all others use the XJustiz
                ' namespace.
                If Not mKBARegistrierung Then
                    Helper.NamespaceURI = Me(clsXJustizZVG.eNSXML.eNSXML_XJustiz)
                Else
                    Helper.NamespaceURI = Me(clsXJustizZVG.eNSXML.eNSXML_ITNrw)

                End If
                ' mEreignisID_Intern keeps the slot actually matched. mEreignisID is then remapped
                ' so that slots 8 and 13 become 14, and 5 and 11 become 15. The loop variable is
                ' changed here only because Exit For follows immediately.
                mEreignisID_Intern = CType(i, Enums.eXMLNachrichttyp)
                Select Case i
                    Case 8, 13
                        i = 14 'Prüffallmeldung
                    Case 5, 11
                        i = 15 ' PrüffallmeldungNE
                End Select
                mEreignisID = CType(i, Enums.eXMLNachrichttyp)
                Exit For
            End If
        Next
        ' Further loading runs only after a root was found. If none was found, the method returns
        ' False and mLoaded is not set.
        If Gefunden Then
            XMLLoad_XJustiz_3(NurStatus)
            mLoaded = True
        End If
        Return Gefunden
    End Function


#End Region

End Class
