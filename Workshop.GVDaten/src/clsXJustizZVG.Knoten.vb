' Loads, queries, edits and saves the XML of XJustiz or XMeld messages for this class. XMLLoad
' reads the file into XMLLesen, falling back to a registration file for KBA messages, and then
' hands off to the format-specific parser. XMLSave instead builds a fresh document in XML through
' a new clsXMLHelper and writes it out, while Update writes XMLLesen back. The path helpers
' (GetNode, Text, TextFromNode, NodeExist, GibNodeChilds, GibNodeItemNr) all turn slash-separated
' element names into prefixed XPath with GibNamespace. Most of them also put the top-level name
' from GibNodeText in front and evaluate below Helper.XMLMotherNode or a given node. Small lookups
' translate numeric codes into texts, and the remaining properties expose the fields of the
' message.
Imports System.Xml

Imports Workshop.WSRtmNet

Partial Public Class clsXJustizZVG
    Inherits WSRtmNet.WSClass

#Region "Private"

    ''' <summary>
    ''' Loads XMLDateiFullname into XMLLesen and returns True only when both the load and the
    ''' format-specific parse succeed. With On Error Resume Next active, a failed Load leaves
    ''' Err.Number non-zero instead of throwing, and that is how the result is computed.
    ''' </summary>
    Private Function XMLLoad(ByRef XMLDateiFullname As String, Optional ByVal NurStatus As Boolean = False) As Boolean


        ' Reset first so that a previous successful fallback does not stay flagged when this load
        ' reads the normal file.
        mKBARegistrierung = False

        XMLLesen = New XmlDocument
        On Error Resume Next
        XMLLesen.Load(XMLDateiFullname)
        XMLLoad = (Err.Number = 0)

        ' Only for KBA messages: when the given file cannot be loaded, the file named
        ' XMLNAME_REGKBA in the same folder is tried instead, and mKBARegistrierung records
        ' whether that fallback worked.
        If Not XMLLoad And mEreignisID = Enums.eXMLNachrichttyp.ntKBA Then

            Err.Clear()
            XMLLesen.Load(clsRtm.MakePath(clsRtm.PathName(XMLDateiFullname), XMLNAME_REGKBA))
            XMLLoad = (Err.Number = 0)

            mKBARegistrierung = XMLLoad

        End If

        ' Error trapping is switched back on before parsing, so exceptions from XMLLoad_XJustiz or
        ' XMLLoad_XMeld are not swallowed here.
        On Error GoTo 0

        ' The parser is chosen by the XMeld flag, and NurStatus is passed through unchanged.
        If XMLLoad Then

            If Not XMeld Then

                XMLLoad = XMLLoad_XJustiz(NurStatus)

            Else

                XMLLoad = XMLLoad_XMeld(NurStatus)

            End If

        End If

    End Function

    ''' <summary>
    ''' Classifies the document by substring tests on the name of Helper.XMLMotherNode, in the fixed
    ''' order schuldnerverzeichnis, vermoegensverzeichnis, zpo, and the first hit wins. Because the
    ''' result is assigned before each test, a name matching none of them still returns
    ''' ntAuskunftsersuchen, the value set in the last round. Example: a name containing only
    ''' "vermoegensverzeichnis" fails in round 1 and exits in round 2 with ntVermoegensverzeichnis.
    ''' </summary>
    Private ReadOnly Property GibXMLTyp() As Enums.eXMLNachrichttyp

        Get

            Dim MotherNode As String
            Dim I As Integer
            Dim IstwasIn As String = String.Empty

            MotherNode = Helper.XMLMotherNode.Name

            For I = 1 To 3

                Select Case I
                    Case 1 : IstwasIn = "schuldnerverzeichnis" : GibXMLTyp = Enums.eXMLNachrichttyp.ntEintragungsanordnung
                    Case 2 : IstwasIn = "vermoegensverzeichnis" : GibXMLTyp = Enums.eXMLNachrichttyp.ntVermoegensverzeichnis
                    Case 3 : IstwasIn = "zpo" : GibXMLTyp = Enums.eXMLNachrichttyp.ntAuskunftsersuchen
                End Select

                If InStr(MotherNode, IstwasIn) > 0 Then Exit For

            Next I

        End Get

    End Property

    ''' <summary>
    ''' Joins the non-empty parts with "/" into a relative element path for Text and similar
    ''' members. Empty or Nothing parts are dropped, so no double slashes appear. Example:
    ''' ("identifikation.nachricht", "", "erstellungszeitpunkt") gives
    ''' "identifikation.nachricht/erstellungszeitpunkt", and no non-empty part gives an empty
    ''' string.
    ''' </summary>
    Private Function MakeXMLString(ParamArray Parts() As Object) As String

        Dim XMLString As String = String.Empty
        Dim Obj As Object
        Dim Ret As String = String.Empty

        For Each Obj In Parts
            If Len(Obj) > 0 Then XMLString &= CStr(Obj) & "/"
        Next

        ' Strips the trailing "/" that was added after the last part.
        If Len(XMLString) > 0 Then
            Ret = Left(XMLString, Len(XMLString) - 1)
        End If

        Return Ret

    End Function

    ''' <summary>
    '''     Behoerdenauskunft - Sektor11: Wohnungsart
    ''' </summary>
    ''' <param name="Code">
    '''     Code: 0... (UNBEKANNT)
    ''' </param>
    Private Function GibWohnungsartBehoerdenAuskunft(Code As Integer) As String

        Dim Txt As String
        Dim I As Integer
        Dim Pos As Integer
        Dim a As String()

        ' Entries of the code list have the form "code@text". The numeric value before "@" (via
        ' Val) is compared with Code, and the text after "@" of the first match is returned.
        ' Entries without "@" are skipped, and an unbound list or no match yields an empty string.
        ' Example: an entry "3@Text" returns "Text" for Code 3.
        GibWohnungsartBehoerdenAuskunft = String.Empty
        a = VersionHelper.BehoerdenauskunftWohnungsart
        If clsRtm.IsBound(a) Then
            For I = LBound(a) To UBound(a)
                Txt = a(I)
                Pos = InStr(Txt, "@")
                If Pos > 0 Then
                    If Val(Left(Txt, Pos - 1)) = Code Then
                        GibWohnungsartBehoerdenAuskunft = Mid(Txt, Pos + 1)
                        Exit For
                    End If
                End If
            Next
        End If
    End Function

    ''' <summary>
    '''     Behoerdenauskunft - Sektor13: Status Wohnungsart
    ''' </summary>
    ''' <param name="Code">
    '''     Code: 0... (KEINERINFORMATION)
    ''' </param>
    Private Function GibWohnungsstatusBehoerdenAuskunft(Code As Integer) As String

        Dim Txt As String
        Dim I As Integer
        Dim Pos As Integer
        Dim a As String()

        ' Same "code@text" lookup as for the dwelling type, run on the status list; the result is
        ' an empty string when nothing matches.
        GibWohnungsstatusBehoerdenAuskunft = String.Empty
        a = VersionHelper.BehoerdenauskunftWohnungsstatus
        If clsRtm.IsBound(a) Then
            For I = LBound(a) To UBound(a)
                Txt = a(I)
                Pos = InStr(Txt, "@")
                If Pos > 0 Then
                    If Val(Left(Txt, Pos - 1)) = Code Then
                        GibWohnungsstatusBehoerdenAuskunft = Mid(Txt, Pos + 1)
                        Exit For
                    End If
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Maps a rejection code to its text with the same "code@text" scan over
    ''' VersionHelper.BehoerdenauskunftRueckweisung, returning the first match or an empty string.
    ''' </summary>
    Private Function GibRueckweisungTextBehoerdenAuskunft(Code As Integer) As String

        Dim Txt As String
        Dim I As Integer
        Dim Pos As Integer
        Dim Arr As String()

        GibRueckweisungTextBehoerdenAuskunft = String.Empty

        Arr = VersionHelper.BehoerdenauskunftRueckweisung
        If clsRtm.IsBound(Arr) Then
            For I = LBound(Arr) To UBound(Arr)
                Txt = Arr(I)
                Pos = InStr(Txt, "@")
                If Pos > 0 Then
                    If Val(Left(Txt, Pos - 1)) = Code Then
                        GibRueckweisungTextBehoerdenAuskunft = Mid(Txt, Pos + 1)
                        Exit For
                    End If
                End If
            Next
        End If

    End Function

    ''' <summary>
    ''' Maps a result-status code to its text with the same "code@text" scan over
    ''' VersionHelper.BehoerdenauskunftErgebnisstatus, returning the first match or an empty string.
    ''' </summary>
    Private Function GibErgebnisstatusTextBehoerdenAuskunft(Code As Integer) As String

        Dim Txt As String
        Dim I As Integer
        Dim Pos As Integer
        Dim Arr As String()

        GibErgebnisstatusTextBehoerdenAuskunft = String.Empty

        Arr = VersionHelper.BehoerdenauskunftErgebnisstatus
        If clsRtm.IsBound(Arr) Then
            For I = LBound(Arr) To UBound(Arr)
                Txt = Arr(I)
                Pos = InStr(Txt, "@")
                If Pos > 0 Then
                    If Val(Left(Txt, Pos - 1)) = Code Then
                        GibErgebnisstatusTextBehoerdenAuskunft = Mid(Txt, Pos + 1)
                        Exit For
                    End If
                End If
            Next
        End If

    End Function


    ''' <summary>
    ''' Looks the code up in the ZPO error-code list of VersionHelper, passing it as a string key.
    ''' </summary>
    Private Function GibFehlercodetextDRV(FehlerCode As Integer) As String

        GibFehlercodetextDRV = VersionHelper.GetWert(clsXMLVersion.eCodeliste.eCL_Fehlercode_ZPO, CStr(FehlerCode))

    End Function

    ''' <summary>
    ''' Reduces a reference string to the part after the first "-" if there is one, so "AB-1234/21"
    ''' becomes "1234/21". Otherwise it keeps what follows the last space, or the whole string if
    ''' there is none. When that part contains "/", the text before the slash is passed through
    ''' Format with the mask "0000" and the rest from the slash on is appended. An empty input is
    ''' returned unchanged.
    ''' </summary>
    Private Function NurDRNR(DRNr As String) As String

        Dim Pos As Integer

        If Len(DRNr) > 0 Then

            Pos = InStr(DRNr, "-")
            If Pos > 0 Then
                DRNr = Mid(DRNr, Pos + 1)
            Else
                Pos = InStrRev(DRNr, " ")
                DRNr = Mid(DRNr, Pos + 1)
                Pos = InStr(DRNr, "/")
                If Pos > 0 Then
                    DRNr = Format(Left(DRNr, Pos - 1), "0000") & Mid(DRNr, Pos)
                End If
            End If

        End If

        Return DRNr

    End Function
#End Region

    ''' <summary>
    '''     Speichern XML Datei
    ''' </summary>
    Public Sub XMLSave()

        'Neue arbeitsunabhängige XML-Datei erstellen mit Nachrichtenkopf und Grunddaten etc.

        XML = New XmlDocument
        ' Every save starts from an empty document and a new helper bound to it, so nothing from
        ' XMLLesen or an earlier save is carried over. XMLSave and Update therefore write two
        ' different documents.
        Helper = New clsXMLHelper With {.XML = XML}

        If XMeld Then

            ' The namespace URI has to be set on the helper before the message is built, since the
            ' message is built on this helper.
            Helper.NamespaceURI = Me(eNSXML.eNSXML_XMeld)
            CreateXMeldNachricht1330()

        Else

            Helper.NamespaceURI = Me(eNSXML.eNSXML_XJustiz)
            CreateXJustizNachricht()

        End If

        ' Overwrites the file at XMLDateiFullname, the same path XMLLoad reads from.
        XML.Save(XMLDateiFullname)

    End Sub

    ''' <summary>
    ''' Writes XMLLesen, the loaded document, back to its own file. This happens only once mLoaded
    ''' is set and is silently skipped when nothing was loaded.
    ''' </summary>
    Public Sub Update()

        If mLoaded Then
            If XMLLesen IsNot Nothing Then XMLLesen.Save(XMLDateiFullname)

        End If

    End Sub

    Public ReadOnly Property XMLDateiName() As String
        Get

            Return XMLDateiFullname

        End Get
    End Property

    Public ReadOnly Property XMLText() As String

        Get

            ' Empty until XML holds a document, for example after XMLSave.
            XMLText = String.Empty

            If XML IsNot Nothing Then XMLText = XML.OuterXml

        End Get

    End Property


    ''' <summary>
    ''' Maps a top-level child enum to its element name without prefix. eChildNothing gives Nothing,
    ''' so callers that test Len add no top-level step. An unmapped value returns an empty string
    ''' and shows a message box only when running in the IDE.
    ''' </summary>
    Private Function GibNodeText(Node As Enums.eChilds) As String

        'Rückgabe: Namespace + Node-Name

        GibNodeText = String.Empty
        Select Case Node

            Case Enums.eChilds.echildNachrichtenkopf : GibNodeText = "nachrichtenkopf"
            Case Enums.eChilds.echildGrunddaten : GibNodeText = "grunddaten"
            Case Enums.eChilds.echildFachdatenSchuldnerverzeichnis_Eintragung, Enums.eChilds.echildFachdatenVermoegensverzeichnis_Uebermittlung,
                 Enums.eChilds.echildFachdatenAuskunftsersuchen : GibNodeText = "fachdaten"
            Case Enums.eChilds.echildrtscontainer : GibNodeText = "rts.container"
            Case Enums.eChilds.echildantwortSuchanfrage : GibNodeText = "antwortSuchanfrage"
            Case Enums.eChilds.echildsuchprofil : GibNodeText = "suchprofil"
            Case Enums.eChilds.echilddatenAbrufendeStelle : GibNodeText = "datenAbrufendeStelle"
            Case Enums.eChilds.echildsteuerungsinformation : GibNodeText = "steuerungsinformationen"
            Case Enums.eChilds.echildsuchprofilzitiert : GibNodeText = "suchprofilZitiert"
            Case Enums.eChilds.eChildNothing : GibNodeText = Nothing
            Case Else : If WSStart.IstIde Then clsRtm.WSMsgBox("clsXJustizZenVG: In 'GibNodeText' noch keine Zuweisung für Node " & Node, "Hinweis", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, Nothing)

        End Select

    End Function

    ''' <summary>
    ''' Resolves an element as XPath. Each "/" in Singlenode and Unternode gets the namespace
    ''' prefix, and the top-level name from GibNodeText is put in front. Example with XJustiz
    ''' (prefix "x"): echildGrunddaten and "a/b" give "x:grunddaten/x:a/x:b". Without ItemNr,
    ''' Unternode is appended and a single node is selected. With ItemNr, the ItemNr-th (zero-based)
    ''' match of Singlenode is taken and Unternode is searched below it.
    ''' </summary>
    Private ReadOnly Property GetNode(Nodechild As Enums.eChilds,
                                      Singlenode As String,
                                      Optional Unternode As String = Nothing, Optional ItemNr As Integer = -1, Optional Node As XmlNode = Nothing) As XmlNode

        Get

            'Unternode = Nothing - gesucht wird Singlenode bzw. nach sich ItemNr wiederholenden Singlenode
            'Unternode = String : gesucht wird Unternode-String bei Childs, Singlenodes und deren Items


            Dim StammNode As XmlNode
            Dim Temp As String

            StammNode = Nothing

            If Helper IsNot Nothing Then

                If Len(Singlenode) > 0 Then
                    Singlenode = Replace(Singlenode, "/", "/" & GibNamespace() & ":")
                    Temp = GibNodeText(Nodechild)
                    If Len(Temp) > 0 Then Temp = GibNamespace() & ":" & Temp & "/"
                    Singlenode = Temp & GibNamespace() & ":" & Singlenode
                Else
                    Singlenode = GibNamespace() & ":" & GibNodeText(Nodechild)
                End If

                If Len(Unternode) > 0 Then Unternode = Replace(Unternode, "/", "/" & GibNamespace() & ":")
                If Len(Unternode) > 0 Then Unternode = GibNamespace() & ":" & Unternode

                ' For any real child enum the search starts at the helper's mother node. Only
                ' eChildNothing uses the passed Node, and without a Node the result stays Nothing.
                If Nodechild <> Enums.eChilds.eChildNothing Then
                    StammNode = Helper.XMLMotherNode
                Else
                    If Node IsNot Nothing Then StammNode = Node
                End If

                If StammNode IsNot Nothing Then

                    If ItemNr <> -1 Then

                        If Len(Unternode) > 0 Then
                            GetNode = StammNode.SelectNodes(Singlenode).Item(ItemNr).SelectSingleNode(Unternode)
                        Else
                            GetNode = StammNode.SelectNodes(Singlenode).Item(ItemNr)
                        End If

                    Else

                        If Len(Unternode) > 0 Then Singlenode &= "/" & Unternode
                        GetNode = StammNode.SelectSingleNode(Singlenode)

                    End If

                End If

            End If

        End Get

    End Property

    ''' <summary>
    ''' Reads or writes the inner text of an element addressed as in GetNode, always relative to
    ''' Helper.XMLMotherNode. The getter returns an empty string for any missing node, because On
    ''' Error Resume Next swallows the failure of reading InnerText on Nothing.
    ''' </summary>
    Private Property Text(Nodechild As Enums.eChilds,
                          Singlenode As String,
                          Optional ItemNr As Integer = -1, Optional Unternode As String = Nothing) As String

        Get

            Dim Ret As String = String.Empty

            On Error Resume Next

            If Helper IsNot Nothing Then

                ' The "/code" rewrite must run before the prefixing, since afterwards the step
                ' would read "/x:code" and no longer match.
                Singlenode = Replace(Singlenode, "/code", "/*code")
                Singlenode = Replace(Singlenode, "/", "/" & GibNamespace() & ":")

                If Nodechild <> Enums.eChilds.eChildNothing Then
                    Singlenode = GibNamespace() & ":" & GibNodeText(Nodechild) & "/" & GibNamespace() & ":" & Singlenode
                Else
                    Singlenode = GibNamespace() & ":" & Singlenode
                End If

                Singlenode = Helper.NodeTextPruefen(Singlenode)

                ' With ItemNr set, the value comes from Unternode below the ItemNr-th match; if
                ' Unternode is empty, an empty string is returned.
                If ItemNr <> -1 Then

                    If Len(Unternode) > 0 Then
                        Unternode = Replace(Unternode, "/code", "/*code")
                        Unternode = Replace(Unternode, "/", "/" & GibNamespace() & ":")
                        Unternode = Helper.NodeTextPruefen(Unternode)
                        Ret = Helper.XMLMotherNode.SelectNodes(Singlenode).Item(ItemNr).SelectSingleNode(GibNamespace() & ":" & Unternode).InnerText
                    End If

                Else

                    Ret = Helper.XMLMotherNode.SelectSingleNode(Singlenode).InnerText

                End If

            End If

            Return Ret

        End Get

        Set(value As String)

            If Helper Is Nothing Then Exit Property

            Dim Node As XmlNode
            Dim PartNode As XmlNode
            Dim Parts As String()
            Dim I As Integer
            Dim Part As String
            Dim MySingleNode As String

            ' The unprefixed path is kept in MySingleNode because the creation loop below prefixes
            ' each step itself.
            Singlenode = Replace(Singlenode, "/code", "/*code")

            MySingleNode = Singlenode

            Singlenode = Replace(Singlenode, "/", "/" & GibNamespace() & ":")

            Singlenode = Helper.NodeTextPruefen(Singlenode)

            ' The lookup always includes the top-level element from GibNodeText plus an optional
            ' Unternode. If the node exists, only its text is replaced.
            Node = Helper.XMLMotherNode.SelectSingleNode(GibNamespace() & ":" & GibNodeText(Nodechild) & "/" & GibNamespace() & ":" & Singlenode & (If(Len(Unternode) > 0, "/" & GibNamespace() & ":" & Unternode, "")))

            If Node IsNot Nothing Then

                Node.InnerText = value

            Else

                ' When the target is missing, the path is built under the top-level element step
                ' by step. Existing steps are followed, missing intermediate steps are appended as
                ' empty elements, and the last step is created with the value through CreateChild.
                ' Example: with nachrichtenkopf present but no identifikation.nachricht, writing
                ' "identifikation.nachricht/erstellungszeitpunkt" creates both elements. Unternode
                ' is not part of this creation path, and if the top-level element itself is
                ' missing nothing is written.
                Node = Helper.XMLMotherNode.SelectSingleNode(GibNamespace() & ":" & GibNodeText(Nodechild))

                If Node IsNot Nothing Then
                    Parts = Split(MySingleNode, "/")
                    For I = 0 To UBound(Parts)
                        Part = Helper.NodeTextPruefen(GibNamespace() & ":" & Parts(I))
                        PartNode = Node.SelectSingleNode(Part)
                        If PartNode Is Nothing Then
                            If I < UBound(Parts) Then
                                Node = Node.AppendChild(Helper.Element(Parts(I), Nothing))
                            Else
                                Helper.CreateChild(Node, Parts(I), value, Enums.eBenoetigt.eBenoetigtNormal, False, Nothing)
                            End If
                        Else
                            Node = PartNode
                        End If
                    Next I
                Else
                    If WSStart.IstIde Then MsgBox("clsXJustizZVG_Let Text: Singlenode (" & Singlenode & ") konnte nicht angelegt werden! Bitte überprüfen!")
                End If
            End If


        End Set

    End Property

    ''' <summary>
    ''' Reads text relative to an arbitrary node, with no top-level step added. Returns an empty
    ''' string when Node is Nothing or the path selects nothing.
    ''' </summary>
    Private ReadOnly Property TextFromNode(Node As XmlNode, Singlenode As String) As String

        Get

            TextFromNode = String.Empty

            If Node IsNot Nothing Then

                Singlenode = Replace(Singlenode, "/", "/" & GibNamespace() & ":")
                Singlenode = GibNamespace() & ":" & Singlenode
                Singlenode = Helper.NodeTextPruefen(Singlenode)

                If Node.SelectSingleNode(Singlenode) IsNot Nothing Then
                    TextFromNode = Node.SelectSingleNode(Singlenode).InnerText
                End If

            End If

        End Get

    End Property

    ''' <summary>
    ''' True when the prefixed path selects at least one node below Node; an empty path or no match
    ''' leaves the default False.
    ''' </summary>
    Public ReadOnly Property NodeExist(Node As XmlNode, Singlenode As String) As Boolean

        Get

            Dim NodeList As XmlNodeList

            If Len(Singlenode) > 0 Then

                Singlenode = Replace(Singlenode, "/", "/" & GibNamespace() & ":")
                Singlenode = GibNamespace() & ":" & Singlenode

                NodeList = Node.SelectNodes(Singlenode)
                If NodeList IsNot Nothing Then
                    If NodeList.Count > 0 Then
                        NodeExist = True
                    End If
                End If

            End If

        End Get

    End Property

    ''' <summary>
    ''' Collects the texts of the direct children of the addressed element whose name equals Item,
    ''' ignoring case, and joins them with " / ". Children whose text is "NULL" in any case are
    ''' skipped. Example: matching children "A", "null" and "B" give "A / B", and no element or no
    ''' match gives an empty string.
    ''' </summary>
    Private ReadOnly Property GibNodeChilds(Node As Enums.eChilds, Singlenode As String, Item As String) As String
        Get
            Dim I As Integer
            Dim xNode As XmlNode
            Dim Ret As String = String.Empty

            If Helper IsNot Nothing Then

                If Len(Singlenode) > 0 Then
                    Singlenode = Replace(Singlenode, "/", "/" & GibNamespace() & ":")
                    Singlenode = GibNamespace() & ":" & GibNodeText(Node) & "/" & GibNamespace() & ":" & Singlenode
                Else
                    Singlenode = GibNamespace() & ":" & GibNodeText(Node)
                End If

                xNode = Helper.XMLMotherNode.SelectSingleNode(Singlenode)

                If xNode IsNot Nothing Then

                    With xNode

                        If .ChildNodes.Count > 0 Then
                            For I = 0 To .ChildNodes.Count - 1
                                If UCase(.ChildNodes(I).Name) = UCase(Item) Then
                                    If UCase(.ChildNodes(I).InnerText) <> "NULL" Then
                                        If Len(Ret) > 0 Then
                                            Ret &= " / " & .ChildNodes(I).InnerText
                                        Else
                                            Ret = .ChildNodes(I).InnerText
                                        End If
                                    End If
                                End If
                            Next
                        End If

                    End With

                End If

            End If

            Return Ret

        End Get

    End Property

    ''' <summary>
    ''' Returns the zero-based index of the first node selected by Singlenode that matches, or -1,
    ''' and puts all matching indexes into Items joined by "|". With Inhalt given, the lower-cased
    ''' text of Unternode below each node is compared with the lower-cased Inhalt, as a prefix if
    ''' Inhalt ended with "*". Without Inhalt, any node with non-empty text counts. Example:
    ''' Unternode texts "Berlin", "bonn", "Hamburg" with Inhalt "B*" yield Items "0|1" and return 0.
    ''' </summary>
    Public Function GibNodeItemNr(Nodechild As Enums.eChilds, Singlenode As String, Unternode As String, Inhalt As String, Optional ByRef Items As String = Nothing, Optional Node As XmlNode = Nothing) As Integer

        'Inhalt=Inhalt + "*" - soll überprüft werden, ob der Text mit dem Inhaltext beginnt

        Dim Templ As String
        Dim I As Integer
        Dim NodeList As XmlNodeList = Nothing

        On Error Resume Next

        Dim T As Boolean
        Dim Ret As Integer = -1

        Items = Nothing

        If Helper IsNot Nothing Then

            If Len(Singlenode) > 0 Then
                Singlenode = Replace(Singlenode, "/", "/" & GibNamespace() & ":")
                Templ = GibNodeText(Nodechild)
                If Len(Templ) > 0 Then Templ = GibNamespace() & ":" & Templ & "/"
                Singlenode = Templ & GibNamespace() & ":" & Singlenode
            Else
                Singlenode = GibNamespace() & ":" & GibNodeText(Nodechild)
            End If

            If Len(Unternode) > 0 Then Unternode = Replace(Unternode, "/", "/" & GibNamespace() & ":")

            Inhalt = LCase(Inhalt)

            T = (Right(Inhalt, 1) = "*")
            If T Then Inhalt = Left(Inhalt, Len(Inhalt) - 1)

            ' Without a search text, Unternode becomes part of the selection path, so the
            ' non-empty test below applies to the Unternode elements themselves.
            If Len(Unternode) > 0 And Len(Inhalt) = 0 Then
                Singlenode = Singlenode & "/" & GibNamespace() & ":" & Unternode
            End If


            Singlenode = Replace(Singlenode, "code", "*code")
            Singlenode = Helper.NodeTextPruefen(Singlenode)

            Unternode = Replace(Unternode, "code", "*code")
            Unternode = Helper.NodeTextPruefen(Unternode)

            If Nodechild <> Enums.eChilds.eChildNothing Then
                NodeList = Helper.XMLMotherNode.SelectNodes(Singlenode)
            Else
                If Node IsNot Nothing Then
                    NodeList = Node.SelectNodes(Singlenode)
                End If
            End If

            If NodeList IsNot Nothing Then
                For I = 0 To NodeList.Count - 1
                    ' Reset for each node so a failed match does not keep the previous index; the
                    ' final result is taken from Items afterwards.
                    Ret = -1

                    If Len(Inhalt) > 0 Or T Then
                        Templ = LCase(NodeList.Item(I).SelectSingleNode(GibNamespace() & ":" & Unternode).InnerText)
                        If T Then
                            If Left(Templ, Len(Inhalt)) = Inhalt Then
                                Ret = I
                            End If
                        Else
                            If Templ = Inhalt Then
                                Ret = I
                            End If
                        End If
                    Else
                        Templ = NodeList.Item(I).InnerText
                        If Len(Templ) > 0 Then
                            Ret = I
                        End If
                    End If

                    If Ret > -1 Then
                        Items &= CStr(I) & "|"
                    End If

                Next I

                ' Drops the trailing "|" and returns the first recorded index; with no matches Ret
                ' stays -1.
                If Len(Items) > 0 Then
                    Items = Left(Items, Len(Items) - 1)
                    Ret = CInt(Split(Items, "|")(0))
                End If

            End If

        End If

        Return Ret

    End Function

    ''' <summary>
    ''' Supplies the prefix that the path helpers place before each path step: "x" for XJustiz and
    ''' MYNAMESPACE_XMELD for XMeld.
    ''' </summary>
    Private Function GibNamespace() As String

        If XMeld Then
            GibNamespace = MYNAMESPACE_XMELD
        Else
            GibNamespace = "x"
        End If

    End Function


    Public Property Erstellungszeitpunkt As String
        Get
            Return mErstellungszeitpunkt
        End Get
        Set(value As String)
            mErstellungszeitpunkt = value
            ' Mirrors the creation time into
            ' nachrichtenkopf/identifikation.nachricht/erstellungszeitpunkt once a document is
            ' loaded; before that only the field is set. The Text setter creates the elements if
            ' they are missing.
            If mLoaded Then Text(Enums.eChilds.echildNachrichtenkopf, MakeXMLString("identifikation.nachricht", "erstellungszeitpunkt")) = mErstellungszeitpunkt

        End Set
    End Property


    Public Property Ereignis() As String
        Get
            ' When no text was set, the getter derives a default from mEreignisID for two message
            ' types and stores it in mEreignis, so it is computed only once. Other types return an
            ' empty string until the setter is used.
            If Len(mEreignis) = 0 Then

                Select Case mEreignisID
                    Case Enums.eXMLNachrichttyp.ntEintragungsanordnung : mEreignis = "Schuldnerverzeichnis Eintragung Korrektur"
                    Case Enums.eXMLNachrichttyp.ntVermoegensverzeichnis : mEreignis = "Vermögensverzeichnis Übermittlung Korrektur"
                End Select

            End If
            Return mEreignis
        End Get
        Set(value As String)
            mEreignis = value
        End Set
    End Property

    Public ReadOnly Property DRNr As String
        Get
            Return mDRNr
        End Get
    End Property


    Public ReadOnly Property Adressen As Adresse()
        Get
            Dim Ret As Adresse() = Nothing

            ' Returns Nothing rather than an unbound array when no debtor addresses are stored.
            If clsRtm.IsBound(mSchuldnerAdressen) Then Return mSchuldnerAdressen

            Return Ret
        End Get
    End Property

    Public ReadOnly Property SchuldnerAdresse(Optional ID As Integer = 0) As Adresse
        Get
            Dim Ret As Adresse = Nothing

            ' ID is a zero-based index into the stored debtor addresses; the result is Nothing
            ' when none are stored.
            If clsRtm.IsBound(mSchuldnerAdressen) Then Ret = mSchuldnerAdressen(ID)

            Return Ret
        End Get
    End Property


    Public ReadOnly Property SchuldnerGeburtsdatum() As String
        Get
            Return mSchuldnerGeburtsdatum
        End Get
    End Property

    Public ReadOnly Property SchuldnerGeburtsname() As String
        Get
            Return mSchuldnerGeburtsname
        End Get
    End Property

    Public ReadOnly Property SchuldnerGeburtsort() As String
        Get
            Return mSchuldnerGeburtsort
        End Get
    End Property

    Public ReadOnly Property SchuldnerGeschlecht() As String
        Get
            Return mSchuldnerGeschlecht
        End Get
    End Property

    Public ReadOnly Property SchuldnerGeburtsstaat() As String
        Get
            Return mSchuldnerGeburtsstaat
        End Get
    End Property

    Public ReadOnly Property SchuldnerFamilienstand() As String
        Get
            Return mSchuldnerFamilienstand
        End Get
    End Property

    Public ReadOnly Property Schuldnerbezeichnung() As String
        Get
            Return mSchuldnerbezeichnung
        End Get
    End Property

    Public ReadOnly Property AnzahlSchuldneradressen() As Integer
        Get
            If clsRtm.IsBound(mSchuldnerAdressen) Then
                ' Count taken from the upper bound of the zero-based array; 0 when the array is
                ' not bound.
                AnzahlSchuldneradressen = UBound(mSchuldnerAdressen) + 1
            End If
        End Get
    End Property

    Public ReadOnly Property AnzahlArbeitgeber() As Integer
        Get
            If clsRtm.IsBound(mArbeitgeber) Then
                AnzahlArbeitgeber = UBound(mArbeitgeber) + 1
            End If
        End Get
    End Property

    Public ReadOnly Property Arbeitgeber(ID As Integer) As Adresse
        Get
            Dim Ret As Adresse = Nothing

            ' Unlike SchuldnerAdresse, ID here is one-based, so ID 1 returns the first entry. IDs
            ' of 0 or less return Nothing, and an ID past the end also yields Nothing because the
            ' index error is suppressed.
            If ID > 0 Then
                If clsRtm.IsBound(mArbeitgeber) Then
                    On Error Resume Next
                    Ret = mArbeitgeber(ID - 1)
                End If
            End If

            Return Ret
        End Get
    End Property

    Public ReadOnly Property RVTraegerAdresse As Adresse
        Get
            Return mRVTraeger
        End Get
    End Property

    Public ReadOnly Property RVTraegerRechtsform As String
        Get
            Return mRVTraegerRechtsform
        End Get
    End Property


#Region "Rechnung ZPO"

    ''' <summary>
    ''' The invoice properties return their stored fields unchanged and read nothing from the
    ''' document themselves.
    ''' </summary>
    Public ReadOnly Property RechnungAnfragedatum() As String
        Get
            Return mRechnungAnfragedatum
        End Get
    End Property

    Public ReadOnly Property RechnungTicketnummer() As String
        Get
            Return mRechnungTicketnummer
        End Get
    End Property

    Public ReadOnly Property Rechnungsbetrag() As String
        Get
            Return mRechnungsbetrag
        End Get
    End Property

    Public ReadOnly Property RechnungWaehrung() As String
        Get
            Return mRechnungWaehrung
        End Get
    End Property

    Public ReadOnly Property RechnungZahlungsfrist() As String
        Get
            Return mRechnungZahlungsfrist
        End Get
    End Property

    Public ReadOnly Property RechnungKassenzeichen() As String
        Get
            Return mRechnungKassenzeichen
        End Get
    End Property

    Public ReadOnly Property RechnungDatumRechnungsstellung() As String
        Get
            Return mRechnungDatumRechnungsstellung
        End Get
    End Property

    Public ReadOnly Property RechnungVersicherungsnummer() As String
        Get
            Return mRechnungVersicherungsnummer
        End Get
    End Property

#End Region


    Public Property Verfahrensnummer As String
        Get
            Return mVerfahrensnummer
        End Get
        Set(value As String)
            mVerfahrensnummer = value
        End Set
    End Property

    Public ReadOnly Property Ergebnis_Verarbeitung As String
        Get
            Return mErgebnisVerarbeitung
        End Get
    End Property


    Public Property AnredeID As Integer
        Get
            Return mAnredeID
        End Get
        Set(value As Integer)
            mAnredeID = value
        End Set
    End Property


    ''' <summary>
    ''' Name parts are trimmed both when set and when read, so surrounding blanks never reach
    ''' callers. Strasse, Titel, Namensvorsatz, Firma and the birth fields are kept exactly as
    ''' given.
    ''' </summary>
    Public Property Vorname As String
        Get
            Return Trim(mVorname)
        End Get
        Set(value As String)
            mVorname = Trim(value)
        End Set
    End Property

    Public Property Rufname As String
        Get
            Return Trim(mRufname)
        End Get
        Set(value As String)
            mRufname = Trim(value)
        End Set
    End Property

    Public Property OrdensOderKuenstlerName As String
        Get
            Return Trim(mOrdensOderKuenstlerName)
        End Get
        Set(value As String)
            mOrdensOderKuenstlerName = Trim(value)
        End Set
    End Property

    Public Property Phonetisch As Boolean
        Get
            Return mPhonetisch
        End Get
        Set(value As Boolean)
            mPhonetisch = value
        End Set
    End Property

    Public Property Strasse As String
        Get
            Return mStrasse
        End Get
        Set(value As String)
            mStrasse = value
        End Set
    End Property


    Public Property Titel As String
        Get
            Return mTitel
        End Get
        Set(value As String)
            mTitel = value
        End Set
    End Property


    Public Property Namensvorsatz As String
        Get
            Return mNamensVorsatz
        End Get
        Set(value As String)
            mNamensVorsatz = value
        End Set
    End Property


    Public Property Nachname As String
        Get
            Return Trim(mNachname)
        End Get
        Set(value As String)
            mNachname = Trim(value)
        End Set
    End Property

    Public Property GeburtsName As String
        Get
            Return Trim(mGeburtsname)
        End Get
        Set(value As String)
            mGeburtsname = Trim(value)
        End Set
    End Property

    Public Property WeitererName As String
        Get
            Return Trim(mWeitererName)
        End Get
        Set(value As String)
            mWeitererName = Trim(value)
        End Set
    End Property

    Public Property Firma As String
        Get
            Return mFirma
        End Get
        Set(value As String)
            mFirma = value
        End Set
    End Property


    Public Property GeburtsDatum As String
        Get
            Return mGeburtsDatum
        End Get
        Set(value As String)
            mGeburtsDatum = value
        End Set
    End Property


    Public Property GeburtsOrt As String
        Get
            Return mGeburtsOrt
        End Get
        Set(value As String)
            mGeburtsOrt = value
        End Set
    End Property


End Class
