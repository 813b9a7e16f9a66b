' Builds and searches XML documents held in the public XML field. Element is the central step: it
' resolves a name's namespace URI and prefix from the xmlns attributes of XMLMotherNode or from
' NamespaceURI, and CreateChild and CreateCode append the nodes it makes. Attributes come from
' Attribut, which turns an eAttrText value into a name through AttributText and passes it to
' AttributExt. XML must be assigned before any creating call, and XMLMotherNode before prefix
' lookup or searching; without XML the creating methods return Nothing or append nothing.
' GibNodeItemNr finds the position of a node by its text, and NodeTextPruefen strips '*' markers
' from node paths.
Imports System.Xml
Imports Workshop.WSRtmNet.clsRtm

Public Class clsXMLHelper
    Inherits WSRtmNet.WSClass

    ''' <summary>
    ''' Keys for the attribute names produced by AttributText; Attribut takes one of these to create
    ''' an attribute.
    ''' </summary>
    Public Enum eAttrText
        eAttrVersion = 1                        ' XML-Versionsnummer
        eAttrWLVersion = 2                      ' Attribut Workshopversion bei JVKom
        eAttrWLFassung = 3                      ' Attribut Workshopfassung (V1.x) bei JVKom
        eAttrXmlns = 4
        eAttrXmlns_xsi = 5
        eAttrXsi_Schemalocation = 6
        eAttrXJustizVersion = 7
        eAttrNillable = 8
        eAttrXmlns_xdo = 9
        eAttrFassung = 10
        eAttrXmlns_xs = 11
        eAttrXmlns_xmeld = 12
        eAttrXs_Schemalocation = 13
        eAttrXmlns_xian = 14
        eAttrProdukt = 15
        eAttrProdukthersteller = 16
        eAttrProduktversion = 17
        eAttrlistVersionID = 18
        eAttrlistURI = 19
        eAttrXmlns_xink = 20
        eAttrStandard_XMeld = 21
        eAttrXmlns_xipa = 22
        eAttrXmlns_tns = 23
        eAttrXmlns_xoevcode = 24
        eAttrXJustizVersion_2 = 25
        eAttrXmlns_xida = 26
        eAttrXmlns_xdomea = 27
    End Enum

    ' Encoding der XML-Datei
    Public Enum eEncoding
        ''' <summary>
        ''' Numbering starts at 1, so UTF16 is 2 and ISO8859_1 is 3; AddXMLFormat maps each to its
        ''' encoding name.
        ''' </summary>
        eEncodingUTF8 = 1
        eEncodingUTF16
        eEncodingISO8859_1
    End Enum

    ''' <summary>
    ''' Name returned for eAttrNillable; CreateChild sets it to "true" on empty nillable elements.
    ''' </summary>
    Private Const ATTRIBUTNILLABLE = "xsi:nil"
    Private Const STANDARDNAMESPACE = "x:"
    Private Const XMELDPREFIX = "xmeld:"

    Private mIsXMeld As Boolean
    ''' <summary>
    ''' Prefix whose length NodeTextPruefen cuts in front of a '*'; it starts as "x:" and becomes
    ''' "xmeld:" once IsXMeld is set to True.
    ''' </summary>
    Private mNamespace As String = STANDARDNAMESPACE

    Public XML As XmlDocument
    ''' <summary>
    ''' URI used by Element for names without a prefix when no explicit namespace is passed.
    ''' </summary>
    Public NamespaceURI As String
    ''' <summary>
    ''' Node whose xmlns attributes Element reads to resolve prefixes and URIs, and the default
    ''' starting point for GibNodeItemNr searches.
    ''' </summary>
    Public XMLMotherNode As XmlNode

    ''' <summary>
    ''' Appends an XML declaration as a child of XML, so it must be called before the root element
    ''' is appended to keep the declaration first. An encoding value outside the three cases leaves
    ''' the encoding text empty.
    ''' </summary>
    Public Sub AddXMLFormat(intEncoding As eEncoding)
        Dim XmlDec As XmlProcessingInstruction
        Dim strEncoding = String.Empty

        If XML IsNot Nothing Then
            ' Achtung! Die Reihenfolge darf unbedingt nicht geändert werden!
            Select Case intEncoding
                Case eEncoding.eEncodingUTF8
                    strEncoding = "utf-8"
                Case eEncoding.eEncodingUTF16
                    strEncoding = "utf-16"
                Case eEncoding.eEncodingISO8859_1
                    strEncoding = "iso-8859-1"
            End Select

            XmlDec = XML.CreateProcessingInstruction("xml", "version='1.0' encoding='" & strEncoding & "'")
            XML.AppendChild(XmlDec)
        End If
    End Sub

    ''' <summary>
    ''' Appends element Child under Node with Inhalt as text, creating it through Element so its
    ''' namespace is resolved there. Noetig decides whether the element is written; a Node of
    ''' Nothing or any other Noetig value appends nothing.
    ''' </summary>
    Public Sub CreateChild(Node As XmlNode, Child As String, Optional Inhalt As String = Nothing,
                           Optional Noetig As Enums.eBenoetigt = Enums.eBenoetigt.eBenoetigtNormal,
                           Optional DefaultBool As Boolean = False, Optional NewNamespace As String = Nothing)
        Dim NewNode As XmlNode
        Dim CreateIt As Boolean = True

        If Node IsNot Nothing Then
            With Node
                Select Case Noetig
                    Case Enums.eBenoetigt.eBenoetigtNormal
                        .AppendChild(Element(Child, NewNamespace)).InnerText = Inhalt
                    Case Enums.eBenoetigt.eBenoetigtNein
                        ' Optional elements are written only with content, and a boolean value is
                        ' skipped when it equals DefaultBool. Example: DefaultBool False and
                        ' Inhalt "false" give CreateIt False and no element, while "TRUE" creates
                        ' it.
                        If Len(Inhalt) > 0 Then
                            Select Case Inhalt.ToUpper
                                Case "TRUE"
                                    CreateIt = Not DefaultBool
                                Case "FALSE"
                                    CreateIt = DefaultBool
                                Case Else
                                    CreateIt = True
                            End Select
                            If CreateIt Then
                                On Error Resume Next
                                .AppendChild(Element(Child, NewNamespace)).InnerText = Inhalt
                                On Error GoTo 0
                            End If

                        End If
                    ' Nillable elements are always appended; without content they get
                    ' xsi:nil="true" instead of text.
                    Case Enums.eBenoetigt.eBenoetigtNillable
                        NewNode = .AppendChild(Element(Child, NewNamespace))
                        If Len(Inhalt) = 0 Then
                            NewNode.Attributes.SetNamedItem(Attribut("true", eAttrText.eAttrNillable))
                        Else
                            On Error Resume Next
                            NewNode.InnerText = Inhalt
                            On Error GoTo 0
                        End If
                        NewNode = Nothing
                End Select
            End With
        End If
    End Sub

    ''' <summary>
    ''' Setting True switches the prefix used by NodeTextPruefen to "xmeld:"; setting False leaves
    ''' the current prefix unchanged.
    ''' </summary>
    Public WriteOnly Property IsXMeld As Boolean
        Set
            mIsXMeld = Value
            If mIsXMeld Then
                mNamespace = XMELDPREFIX
            End If
        End Set
    End Property
    ''' <summary>
    ''' Removes every '*' from Node. When a '*' directly follows ':', the prefix in front of it is
    ''' cut too, by the length of mNamespace. Example with "x:": in "a/x:*b" the '*' is at 5, Left
    ''' keeps 5-2-1 = 2 characters "a/" and appends "b", giving "a/b".
    ''' </summary>
    Public Function NodeTextPruefen(Node As String) As String
        Dim Check As Integer

        Do
            ' The loop repeats while InStr still finds a '*', since a nonzero position converts to
            ' True.
            Check = InStr(Node, "*")
            If Check > 0 Then
                If Check > 1 AndAlso Mid(Node, Check - 1, 1) = ":" Then
                    Node = Left(Node, Check - Len(mNamespace) - 1) & Mid(Node, Check + 1)
                Else
                    Node = Left(Node, Check - 1) & Mid(Node, Check + 1)
                End If
            End If
        Loop While Check
        NodeTextPruefen = Node
    End Function

    ''' <summary>
    ''' Returns the zero-based index of the first node selected by NodeStr whose text matches
    ''' Inhalt, or -1. Matching ignores case; a trailing '*' on Inhalt makes it a prefix match, and
    ''' an empty Inhalt matches any node with non-empty text. The search starts at Node if given,
    ''' else at XMLMotherNode; without XMLMotherNode the result is -1.
    ''' </summary>
    Default Public ReadOnly Property GibNodeItemNr(NodeStr As String, Inhalt As String, Optional Items As String = Nothing, Optional ThisNamespace As String = Nothing, Optional Node As XmlNode = Nothing) As Integer
        Get
            Dim retval As Integer
            Dim strValue As String = String.Empty
            Dim I As Integer
            Dim ChildNodes As XmlNodeList
            Dim IsString As Boolean
            Dim retvalcalc As Integer = -1

            ' Errors, for example from an invalid path, skip the failing statement; a failed
            ' SelectNodes leaves ChildNodes as Nothing and the result -1.
            On Error Resume Next

            Items = Nothing

            If XMLMotherNode IsNot Nothing Then
                If Len(ThisNamespace) > 0 Then
                    ThisNamespace &= ":"
                End If
                If Len(NodeStr) > 0 Then
                    ' Puts the prefix after every '/', so "a/b" with ThisNamespace "x" becomes
                    ' "a/x:b"; the first step gets no prefix unless the path starts with '/'.
                    NodeStr = Replace(NodeStr, "/", "/" & ThisNamespace)
                End If

                Inhalt = LCase(Inhalt)
                IsString = Right(Inhalt, 1) = "*"
                If IsString Then
                    Inhalt = Left(Inhalt, Len(Inhalt) - 1)
                End If
                If Node Is Nothing Then
                    ChildNodes = XMLMotherNode.SelectNodes(NodeStr)
                Else
                    ChildNodes = Node.SelectNodes(NodeStr)
                End If
                If ChildNodes IsNot Nothing Then
                    For I = 0 To ChildNodes.Count - 1
                        ' Reset for each node so the value after the loop is -1 whenever no index
                        ' was collected.
                        retvalcalc = -1
                        If Len(Inhalt) > 0 Or IsString Then
                            strValue = LCase(ChildNodes.Item(I).InnerText)
                            If IsString Then
                                If Left(strValue, Len(Inhalt)) = Inhalt Then
                                    retvalcalc = I
                                End If
                            Else
                                If strValue = Inhalt Then
                                    retvalcalc = I
                                End If
                            End If
                        Else
                            strValue = ChildNodes.Item(I).InnerText
                            If Len(strValue) > 0 Then
                                retvalcalc = I
                            End If
                        End If
                        If retvalcalc > -1 Then
                            ' Matching indices are gathered as a '|' separated list. Example:
                            ' Inhalt "ab*" over texts "xyz", "abc", "ABD" collects "1|2|", trimmed
                            ' to "1|2", and the first entry, 1, is returned.
                            Items &= I & "|"
                        End If
                    Next
                    If Len(Items) > 0 Then
                        Items = Left(Items, Len(Items) - 1)
                        retvalcalc = IntVal(Split(Items, "|")(0))
                    End If
                End If
            End If

            retval = retvalcalc

            Return retval

        End Get
    End Property
    ''' <summary>
    ''' Creates, without appending, an element named Bezeichnung in XML. The URI is NewNamespace if
    ''' given, else for a prefixed name the value of the matching xmlns:prefix attribute of
    ''' XMLMotherNode, else NamespaceURI. Returns Nothing when XML is not set.
    ''' </summary>
    Public Function Element(Bezeichnung As String, Optional NewNamespace As String = Nothing) As XmlNode
        Dim namespace_uri As String = Nothing
        Dim strSuchNamespace As String
        Dim intPos As Integer
        Dim newnode As XmlNode = Nothing
        Dim I As Integer
        Dim strPrefix As String

        Dim retval As XmlNode = Nothing

        If XML IsNot Nothing Then
            If Len(NewNamespace) > 0 Then
                namespace_uri = NewNamespace
            Else
                intPos = InStr(Bezeichnung, ":")
                ' namespace_uri ermitteln
                If intPos > 0 Then
                    strSuchNamespace = Left(Bezeichnung, intPos - 1)
                    If Len(strSuchNamespace) > 0 Then
                        ' If XMLMotherNode or the xmlns attribute is missing, the error is skipped
                        ' and the URI stays Nothing.
                        On Error Resume Next
                        If XMLMotherNode.Attributes.GetNamedItem("xmlns:" & strSuchNamespace).LocalName = strSuchNamespace Then
                            namespace_uri = XMLMotherNode.Attributes.GetNamedItem("xmlns:" & strSuchNamespace).InnerText
                        End If
                        On Error GoTo 0
                    End If
                Else
                    namespace_uri = NamespaceURI
                End If
            End If


            ' Names equal to "code" in any case get no namespace; names with a prefix keep it as
            ' written.
            If UCase(Bezeichnung) <> "CODE" Then
                If InStr(Bezeichnung, ":") = 0 Then
                    If InStr(Bezeichnung, "*") = 0 Then
                        strPrefix = Nothing
                        If XMLMotherNode IsNot Nothing Then
                            ' The first attribute whose value equals the URI supplies the prefix:
                            ' "xmlns:x" gives "x:", while a plain "xmlns" ends the search with no
                            ' prefix. Example: xmlns:x="urn:a" with NamespaceURI "urn:a" turns
                            ' "akte" into "x:akte".
                            For I = 0 To XMLMotherNode.Attributes.Count - 1
                                If XMLMotherNode.Attributes.Item(I).InnerText = namespace_uri Then
                                    If InStr(XMLMotherNode.Attributes.Item(I).Name, ":") > 0 Then
                                        strPrefix = XMLMotherNode.Attributes(I).LocalName & ":"
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                        Bezeichnung = strPrefix & Bezeichnung
                    Else
                        ' A '*' marks a name to be created without prefix or namespace, so "*name"
                        ' becomes "name" with no URI.
                        Bezeichnung = Replace(Bezeichnung, "*", Nothing)
                        namespace_uri = Nothing
                    End If
                End If
            Else
                ' Code-Knoten haben normalerweise keine Namespace-URI
                namespace_uri = Nothing
            End If


            newnode = XML.CreateNode(System.Xml.XmlNodeType.Element, Bezeichnung, namespace_uri)
            retval = newnode
        Else

        End If

        Return retval

    End Function
    ''' <summary>
    ''' Creates a detached attribute with the given name and value; returns Nothing if XML is not
    ''' set.
    ''' </summary>
    Public Function AttributExt(Bezeichnung As String, Inhalt As String) As XmlNode
        Dim mcbXmlAttribute As XmlNode = Nothing

        If XML IsNot Nothing Then
            mcbXmlAttribute = XML.CreateAttribute(Bezeichnung)
            If mcbXmlAttribute IsNot Nothing Then
                mcbXmlAttribute.InnerText = Inhalt
            End If
        End If

        Return mcbXmlAttribute

    End Function
    ''' <summary>
    ''' Appends element Child under Node with optional listURI and listVersionID attributes, each
    ''' added only when non-empty, and a child "code" element holding Inhalt. The code element gets
    ''' no namespace because Element treats the name "code" that way. Returns the new element, or
    ''' Nothing when Node is Nothing.
    ''' </summary>
    Public Function CreateCode(Node As XmlNode, ByRef Child As String, ByRef ListUri As String, ByRef ListVersionID As String,
                               ByRef Inhalt As String, Optional NewNamespace As String = Nothing) As XmlNode
        Dim NewNode As XmlNode = Nothing

        If Node IsNot Nothing Then
            NewNode = Node.AppendChild(Element(Child, NewNamespace))
            If NewNode IsNot Nothing Then
                With NewNode
                    If Len(ListUri) > 0 Then
                        .Attributes.SetNamedItem(AttributExt("listURI", ListUri))
                    End If
                    If Len(ListVersionID) > 0 Then
                        .Attributes.SetNamedItem(AttributExt("listVersionID", ListVersionID))
                    End If
                    .AppendChild(Element("code", Nothing)).InnerText = Inhalt
                End With
            End If
        End If

        Return NewNode

    End Function

    ''' <summary>
    ''' Maps an eAttrText value to its attribute name; an unmapped value shows an error box and
    ''' returns an empty string.
    ''' </summary>
    Public Function AttributText(Attribut As eAttrText) As String
        Dim retval As String = String.Empty

        Select Case Attribut
            Case eAttrText.eAttrVersion
                retval = "version"
            Case eAttrText.eAttrWLVersion
                retval = "wl_version"
            Case eAttrText.eAttrWLFassung
                retval = "wl_fassung"
            Case eAttrText.eAttrXmlns
                retval = "xmlns"
            Case eAttrText.eAttrXmlns_xsi
                retval = "xmlns:xsi"
            Case eAttrText.eAttrXmlns_xdo
                retval = "xmlns:xdo"
            Case eAttrText.eAttrXmlns_xdomea
                retval = "xmlns:xdomea"
            Case eAttrText.eAttrXmlns_xs
                retval = "xmlns:xs"
            Case eAttrText.eAttrXmlns_xmeld
                retval = "xmlns:xmeld"
            Case eAttrText.eAttrXmlns_xian
                retval = "xmlns:xian"
            Case eAttrText.eAttrXmlns_xink
                retval = "xmlns:xink"
            Case eAttrText.eAttrXmlns_xipa
                retval = "xmlns:xipa"
            Case eAttrText.eAttrXmlns_xida
                retval = "xmlns:xida"
            Case eAttrText.eAttrXmlns_tns
                retval = "xmlns:tns"
            Case eAttrText.eAttrXmlns_xoevcode
                retval = "xmlns:xoev-code"
            Case eAttrText.eAttrXsi_Schemalocation
                retval = "xsi:schemaLocation"
            Case eAttrText.eAttrXs_Schemalocation
                retval = "xs:schemaLocation"
            Case eAttrText.eAttrXJustizVersion
                retval = "XJustizVersion"
            Case eAttrText.eAttrXJustizVersion_2
                retval = "xjustizVersion"
            Case eAttrText.eAttrNillable
                retval = ATTRIBUTNILLABLE
            Case eAttrText.eAttrFassung
                retval = "fassung"
            Case eAttrText.eAttrProdukt
                retval = "produkt"
            Case eAttrText.eAttrProdukthersteller
                retval = "produkthersteller"
            Case eAttrText.eAttrProduktversion
                retval = "produktversion"
            Case eAttrText.eAttrlistVersionID
                retval = "listVersionID"
            Case eAttrText.eAttrlistURI
                retval = "listURI"
            Case eAttrText.eAttrStandard_XMeld
                retval = "standard"

            Case Else
                WSRtmNet.clsRtm.WSMsgBox("Attribut-Nr.: " & Attribut & " ist nicht vorhanden!", "clsXMLHelper: AttributText", WSRtmNet.Declarations.WSMsgBoxButtons.OKOnly, WSRtmNet.Declarations.TDStandardIcon.Error, Nothing)
        End Select

        Return retval

    End Function

    ''' <summary>
    ''' Creates an attribute named by Text with value Inhalt; without Text the name is "wl_version".
    ''' </summary>
    Public Function Attribut(Inhalt As String, Optional Text As eAttrText = eAttrText.eAttrWLVersion) As XmlNode
        Dim strAttrText As String = AttributText(Text)
        Return AttributExt(strAttrText, Inhalt)
    End Function

End Class
