''' <summary>
''' Supplies XJustiz and XMeld version numbers and the code and value lists that depend on them.
''' Init must run first: it records the message type and reads that type's version from the
''' settings, and WL_Version compares that version for Sachgebiet, Rechtsform and Gerichte. Code
''' lists come from Codelisten_XJustiz, filtered by list number and the version from
''' CodeListe_Version. Value lists come from Tabfiles rows keyed by a Kennung name, with notes
''' appended line by line. The many named members are thin wrappers that choose a list, whether keys
''' are included and a separator.
''' </summary>
Public Class clsXMLVersion
    Inherits WSRtmNet.WSDispose


    ''' <summary>
    ''' These values double as the Codeliste column number in SQL and as the key under
    ''' XJustizCodelisten in the settings, so renumbering or inserting members changes which rows
    ''' and settings are read.
    ''' </summary>
    Public Enum eCodeliste As Integer
        eCL_Gerichte = 1
        eCL_EreignisZVG
        eCL_Sachgebiet
        eCL_Rollenbezeichnung 'ZenVG
        eCL_Anrede
        eCL_Staaten
        eCL_Geschlecht
        eCL_Rechtsform
        eCL_Registerart
        eCL_Anschriftstyp
        eCL_Dienstbezeichnung
        eCL_Eintragungsgruende
        eCL_KorrekturLoeschung
        eCL_ArtVVZ
        eCL_EreignisZPO
        eCL_EreignisDRV
        eCL_Rollenbezeichnung_DRV
        eCL_Familienstand
        eCL_Anfragetyp_ZPO
        eCL_Fehlercode_ZPO
        eCL_KBA_Arbeitsgang
    End Enum

    ''' <summary>
    ''' Selects a value list for GibWerteListe and a version for WL_Version; each of the two handles
    ''' only some of these members.
    ''' </summary>
    Public Enum eWL_Liste As Integer
        eWL_STAATEN = 1
        eWL_EREIGNIS_ZENVG
        eWL_EREIGNIS_ZPO_FREMDAUSKUNFT
        eWL_SACHGEBIET
        eWL_ROLLENBEZEICHNUNG_ZENVG
        eWL_ROLLENBEZEICHNUNG_DRV
        eWL_ANREDE_PARTEI
        eWL_GESCHLECHT
        eWL_FAMILIENSTAND
        eWL_ANSCHRIFT
        eWL_DIENSTBEZEICHNUNG
        eWL_EINTRAGUNGSGRUENDE
        eWL_KORREKTUR_LOESCHUNG
        eWL_ART_DES_VVZ
        eWL_RECHTSFORM
        eWL_REGISTERART
        eWL_ANFRAGETYP_ZPO_FREMDAUSKUNFT
        eWL_GERICHTE
        eWL_BEHOERDENAUSKUNFT_WOHNUNGSART
        eWL_BEHOERDENAUSKUNFT_WOHNUNGSSTATUS
        eWL_BEHOERDENAUSKUNFT_RUECKWEISUNG
        eWL_BEHOERDENAUSKUNFT_ERGEBNISSTATUS
        eWL_FEHLERCODE_ZPO_FREMDAUSKUNFT
        eWL_KBA_ARBEITSGANG
        eWL_EREIGNIS_DRV
    End Enum

    ''' <summary>
    ''' Set by Init; it selects which settings key XMLVersionAuslesen reads.
    ''' </summary>
    Private mXMLTyp As Enums.eXMLTyp
    Private mXMeldVersion As String
    ''' <summary>
    ''' Read from the XJustiz settings section; WL_Version compares it as a string.
    ''' </summary>
    Private mXJustizVersion As String

    ''' <summary>
    ''' Kennung values that identify the Tabfiles rows GibWerteListe reads.
    ''' </summary>
    Private Const WL_GESCHLECHT = "WL_Geschlecht"
    Private Const WL_FAMILIENSTAND = "WL_Familienstand"
    Private Const WL_STAATEN = "WL_Staaten"
    Private Const WL_ANREDE_PARTEI = "WL_Anrede_Partei"
    Private Const WL_ANSCHRIFTSTYP = "WL_Anschriftstyp"
    Private Const WL_RECHTSFORM = "WL_Rechtsform"
    Private Const WL_EINTRAGUNGSGRUENDE = "WL_Eintragungsgründe"
    Private Const WL_GERICHTSVOLLZIEHER_DIENSTBEZEICHNUNG = "WL_Gerichtsvollzieher_Dienstbezeichnung"
    Private Const WL_VERMOEGENSVERZEICHNIS_ART = "WL_Vermoegensverzeichnis_Art"
    Private Const WL_REGISTERART_MOBILIARVOLLSTRECKUNG = "WL_Registerart_Mobiliarvollstreckung"
    Private Const WL_KORREKTUR_LOESCHUNG = "WL_Korrektur_Loeschung"
    Private Const WL_FEHLERCODE_ZPO_FREMDAUSKUNFT = "WL_Fehlercode_ZPO_Fremdauskunft"
    Private Const WL_ANFRAGETYP_ZPO_FREMDAUSKUNFT = "WL_Anfragetyp_ZPO_Fremdauskunft"
    Private Const WL_EREIGNIS_ZPO_FREMDAUSKUNFT = "WL_Ereignis_ZPO_Fremdauskunft"
    Private Const WL_BEHOERDENAUSKUNFT_ERGEBNISSTATUS = "WL_Behoerdenauskunft_Ergebnisstatus"
    Private Const WL_BEHOERDENAUSKUNFT_RUECKWEISUNG = "WL_Behoerdenauskunft_Rückweisung"
    Private Const WL_BEHOERDENAUSKUNFT_WOHNUNGSART = "WL_Behoerdenauskunft_Wohnungsart"
    Private Const WL_BEHOERDENAUSKUNFT_WOHNUNGSSTATUS = "WL_Behoerdenauskunft_Wohnungsstatus"
    Private Const WL_EREIGNIS_DRV = "WL_Ereignis_DRV"
    Private Const WL_KBA_ARBEITSGANG = "WL_KBA_Arbeitsgang"

    ''' <summary>
    ''' Returns False when the type's version setting is missing or not positive, or when the type
    ''' is none of DRV, KBA, ZenVG or MRA.
    ''' </summary>
    Public Function Init(Typ As Enums.eXMLTyp) As Boolean
        mXMLTyp = Typ

        Return XMLVersionAuslesen()
    End Function

    Private Function XMLVersionAuslesen() As Boolean
        Dim VersElem As String

        Select Case mXMLTyp
            ' XJustiz types share one settings section and differ only in the key; under the IDE
            ' the key gets a Test suffix, e.g. VersionDRVTest, so test and production versions are
            ' kept apart.
            Case Enums.eXMLTyp.eXMLTyp_DRV, Enums.eXMLTyp.eXMLTyp_KBA, Enums.eXMLTyp.eXMLTyp_ZenVG
                Select Case mXMLTyp
                    Case Enums.eXMLTyp.eXMLTyp_ZenVG
                        If ForumSTARLand() Then
                            VersElem = "VersionForumstar"
                        Else
                            VersElem = "VersionVesuv"
                        End If
                    Case Enums.eXMLTyp.eXMLTyp_DRV
                        VersElem = "VersionDRV"
                    Case Enums.eXMLTyp.eXMLTyp_KBA
                        VersElem = "VersionKBA"
                    Case Else
                        VersElem = "Version"
                End Select
                If WSRtmNet.WSStart.IstIde Then VersElem &= "Test"
                mXJustizVersion = CurrentSetting("XJustiz", VersElem, Nothing)

                ' And evaluates both sides; the version counts only when it is non-empty and
                ' IntVal gives a positive number.
                Return Len(mXJustizVersion) > 0 And WSRtmNet.clsRtm.IntVal(mXJustizVersion) > 0
            Case Enums.eXMLTyp.eXMLTyp_MRA
                ' XMeld uses its own section and falls back to 25.11a when no setting exists;
                ' mXJustizVersion is left unchanged for this type.
                mXMeldVersion = CurrentSetting("XMeld", If(WSRtmNet.WSStart.IstIde, "VersionTest", "VersionMRA"), "25.11a")

                Return Len(mXMeldVersion) > 0 And WSRtmNet.clsRtm.IntVal(mXMeldVersion) > 0
            Case Else
        End Select

    End Function

    ''' <summary>
    ''' Returns the 1-based position of Privatanschrift in the Anschriftstyp code list, or 0 when
    ''' the list is empty or has no such entry. The match is exact, so it only succeeds when
    ''' GibCodeListe returned plain values with no key prefix.
    ''' </summary>
    Public Function GibIDAktuelleAnschrift() As Integer
        Dim Anschriftstypen() As String = Anschriften
        Dim DieseAnschrift As String
        Dim ID As Integer

        If WSRtmNet.clsRtm.IsBound(Anschriftstypen) Then
            DieseAnschrift = "Privatanschrift"
            For ID = LBound(Anschriftstypen) To UBound(Anschriftstypen)
                If Not Anschriftstypen(ID) = DieseAnschrift Then Continue For
                ' GibCodeListe fills the array from index 0, so the third entry gives 3.
                Return ID + 1
            Next
        End If
    End Function

    ''' <summary>
    ''' Returns the lines of the Tabfiles row for the chosen list, each optionally followed by its
    ''' note, or Nothing when the query gives no reader. Members with no Case below leave the table
    ''' name Nothing.
    ''' </summary>
    Public Function GibWerteListe(Werteliste As eWL_Liste, Optional Trennzeichen As String = Nothing) As String()
        Dim WL As WSRtmNet.WSDatareader
        Dim WL_1 As String() = Nothing
        Dim WL_KORR() As String = Nothing
        Dim Index As Integer
        Dim WL_KORR_Upper As Integer
        Dim WL_NEU_Upper As Integer
        Dim WL_TABNAME As String = Nothing

        Select Case Werteliste
            Case eWL_Liste.eWL_BEHOERDENAUSKUNFT_WOHNUNGSART
                WL_TABNAME = WL_BEHOERDENAUSKUNFT_WOHNUNGSART
            Case eWL_Liste.eWL_BEHOERDENAUSKUNFT_WOHNUNGSSTATUS
                WL_TABNAME = WL_BEHOERDENAUSKUNFT_WOHNUNGSSTATUS
            Case eWL_Liste.eWL_BEHOERDENAUSKUNFT_RUECKWEISUNG
                WL_TABNAME = WL_BEHOERDENAUSKUNFT_RUECKWEISUNG
            Case eWL_Liste.eWL_BEHOERDENAUSKUNFT_ERGEBNISSTATUS
                WL_TABNAME = WL_BEHOERDENAUSKUNFT_ERGEBNISSTATUS
            Case eWL_Liste.eWL_FEHLERCODE_ZPO_FREMDAUSKUNFT
                WL_TABNAME = WL_FEHLERCODE_ZPO_FREMDAUSKUNFT
            Case eWL_Liste.eWL_EINTRAGUNGSGRUENDE
                'auch für gemeinsame Vorg., Wohnleistung "Neue" und VMV in Vorb.
                WL_TABNAME = WL_EINTRAGUNGSGRUENDE
            Case eWL_Liste.eWL_FAMILIENSTAND
                WL_TABNAME = WL_FAMILIENSTAND
            Case eWL_Liste.eWL_GESCHLECHT
                WL_TABNAME = WL_GESCHLECHT
            Case eWL_Liste.eWL_DIENSTBEZEICHNUNG
                WL_TABNAME = WL_GERICHTSVOLLZIEHER_DIENSTBEZEICHNUNG
            Case eWL_Liste.eWL_ANSCHRIFT
                WL_TABNAME = WL_ANSCHRIFTSTYP
            Case eWL_Liste.eWL_STAATEN
                WL_TABNAME = WL_STAATEN
            Case eWL_Liste.eWL_ART_DES_VVZ
                WL_TABNAME = WL_VERMOEGENSVERZEICHNIS_ART
            Case eWL_Liste.eWL_KBA_ARBEITSGANG
                WL_TABNAME = WL_KBA_ARBEITSGANG
            Case eWL_Liste.eWL_RECHTSFORM
                WL_TABNAME = WL_RECHTSFORM
            Case eWL_Liste.eWL_REGISTERART
                WL_TABNAME = WL_REGISTERART_MOBILIARVOLLSTRECKUNG
            Case eWL_Liste.eWL_KORREKTUR_LOESCHUNG
                WL_TABNAME = WL_KORREKTUR_LOESCHUNG
            Case eWL_Liste.eWL_EREIGNIS_DRV
                WL_TABNAME = WL_EREIGNIS_DRV
            Case eWL_Liste.eWL_EREIGNIS_ZPO_FREMDAUSKUNFT
                WL_TABNAME = WL_EREIGNIS_ZPO_FREMDAUSKUNFT
            Case eWL_Liste.eWL_ANFRAGETYP_ZPO_FREMDAUSKUNFT
                WL_TABNAME = WL_ANFRAGETYP_ZPO_FREMDAUSKUNFT
            Case eWL_Liste.eWL_ANREDE_PARTEI
                WL_TABNAME = WL_ANREDE_PARTEI
            Case Else

        End Select

        ' A blank separator becomes @, and any other is padded with spaces, e.g. = becomes " = ";
        ' GibCodeListe follows the same rule.
        Trennzeichen = Trim(Trennzeichen)
        If Len(Trennzeichen) = 0 Then
            Trennzeichen = "@"
        Else
            Trennzeichen = " " & Trennzeichen & " "
        End If

        WL = WSRtmNet.WSAllgemeinCode.OpenWorkshopMDB("SELECT * FROM Tabfiles WHERE Kennung = '" & WL_TABNAME & "'", Nothing, Nothing, Nothing, False, 0)
        If WL IsNot Nothing Then
            ' Inhalt holds one entry per CRLF-separated line; Hinweise, if present, holds the note
            ' for the entry on the same line.
            WL_1 = Split(WL.Item("Inhalt").ToString, vbCrLf)
            ' Errors while reading Hinweise are suppressed, which leaves WL_KORR Nothing so that
            ' no notes are appended.
            On Error Resume Next
            If WL.Item("Hinweise").ToString.Length > 0 Then
                WL_KORR = Split(WL.Item("Hinweise").ToString, vbCrLf)
            End If
            On Error GoTo 0
            If WSRtmNet.clsRtm.IsBound(WL_KORR) Then
                ' Only lines present in both texts are paired: extra entries stay bare and extra
                ' notes are dropped. For example, Inhalt A, B, C with Hinweise x, empty, y gives
                ' A@x, B, C@y.
                WL_NEU_Upper = UBound(WL_1)
                WL_KORR_Upper = UBound(WL_KORR)
                If WL_KORR_Upper < WL_NEU_Upper Then WL_NEU_Upper = WL_KORR_Upper
                For Index = 0 To WL_NEU_Upper
                    If Len(WL_KORR(Index)) > 0 Then
                        WL_1(Index) &= Trennzeichen & WL_KORR(Index)
                    End If
                Next
            End If
            WL = Nothing
        End If

        Return WL_1
    End Function

    ''' <summary>
    ''' Returns one entry per row of the list in its configured version, either
    ''' "key&lt;sep&gt;value" or just the value. Returns Nothing when the query gives no reader or
    ''' no row.
    ''' </summary>
    Public Function GibCodeListe(CL As eCodeliste, Optional MitSchluessel As Boolean = False, Optional Trennzeichen As String = Nothing, Optional DeStatis As Boolean = False) As String()
        Dim SQL As String
        Dim CLA As WSRtmNet.WSDatareader
        Dim Index As Integer
        Dim CLW() As String = Nothing
        Dim CLV As String
        Dim CLSortier As String
        Dim CLSchluesselSpalte As String = "Schluessel"

        CLV = CodeListe_Version(CL)

        ' Staaten use the alternative key column unless DeStatis keys are requested.
        If CL = eCodeliste.eCL_Staaten AndAlso Not DeStatis Then
            CLSchluesselSpalte = "SchluesselAlternativ"
        End If

        ' Only these lists get a fixed order; the others come back in whatever order the query
        ' returns.
        Select Case CL
            Case eCodeliste.eCL_Staaten, eCodeliste.eCL_Rechtsform
                CLSortier = " ORDER By Wert"
            Case eCodeliste.eCL_Geschlecht, eCodeliste.eCL_Eintragungsgruende, eCodeliste.eCL_ArtVVZ
                CLSortier = " ORDER By Reihenfolge"
            Case Else
                CLSortier = Nothing
        End Select

        Trennzeichen = Trim(Trennzeichen)
        If Len(Trennzeichen) = 0 Then
            Trennzeichen = "@"
        Else
            Trennzeichen = " " & Trennzeichen & " "
        End If

        SQL = "SELECT * From Codelisten_XJustiz WHERE ((Codelisten_XJustiz.Codeliste=" & CL & ") AND (Codelisten_XJustiz.Version= '" & CLV & "'))" & CLSortier
        CLSortier = Nothing

        CLA = WSRtmNet.WSAllgemeinCode.OpenWorkshopMDB(SQL, Nothing, Nothing, Nothing, False, 0)
        If CLA IsNot Nothing AndAlso Not CLA.EOF Then
            ' The first row alone decides this: non-numeric keys are always included, so key@value
            ' entries appear even when MitSchluessel is False.
            If Not MitSchluessel Then
                MitSchluessel = Not IsNumeric(CLA.Item("Schluessel"))
            End If

            Index = 0
            ' The first row is handled before Read is called, so the body runs once per row, with
            ' Index counting rows and the array growing by one on each pass.
            Do
                Index += 1
                If WSRtmNet.clsRtm.IsBound(CLW) Then
                    ReDim Preserve CLW(UBound(CLW) + 1)
                Else
                    ReDim CLW(0)
                End If
                If MitSchluessel Then CLW(Index - 1) = CLA.Item(CLSchluesselSpalte).ToString & Trennzeichen
                CLW(Index - 1) &= CLA.Item("Wert").ToString
            Loop While CLA.Read
        End If

        Return CLW
    End Function

    ''' <summary>
    ''' Returns the key of the first row whose Wert matches within the list's configured version, or
    ''' an empty string when no reader is returned.
    ''' </summary>
    Public ReadOnly Property GetCode(CL As eCodeliste, Wert As String) As String
        Get
            Dim CL_Code As String = String.Empty
            Dim CLA As WSRtmNet.WSDatareader
            Dim CL_SQL As String
            Dim CL_V As String

            ' A * in Wert switches the comparison to Like for wildcard lookups; single quotes are
            ' doubled so the value stays a valid SQL string literal.
            Dim WA As String = " = "
            If InStr(Wert, "*") > 0 Then WA = " Like "

            CL_V = CodeListe_Version(CL)

            CL_SQL = "SELECT Codelisten_XJustiz.Codeliste, Codelisten_XJustiz.Version, " &
                "Codelisten_XJustiz.Schluessel, Codelisten_XJustiz.Wert " &
                "From Codelisten_XJustiz " &
                "WHERE (((Codelisten_XJustiz.Codeliste)=" & CL &
                ") AND ((Codelisten_XJustiz.Version)= '" & CL_V & "') AND ((Codelisten_XJustiz.Wert)" &
                WA & "'" & Replace(Wert, "'", "''") & "'))"

            CLA = WSRtmNet.WSAllgemeinCode.OpenWorkshopMDB(CL_SQL, Nothing, Nothing, Nothing, False, 0)
            If CLA IsNot Nothing Then
                CL_Code = CLA.Item("Schluessel").ToString
            End If

            Return CL_Code
        End Get
    End Property

    ''' <summary>
    ''' Reverse of GetCode: looks up the Wert for an exact key in the list's configured version, and
    ''' gives an empty string when no reader is returned.
    ''' </summary>
    Public ReadOnly Property GetWert(CL As eCodeliste, Code As String) As String
        Get
            Dim CL_Wert As String = String.Empty
            Dim CLA As WSRtmNet.WSDatareader
            Dim CL_SQL As String
            Dim CL_V As String

            CL_V = CodeListe_Version(CL)

            CL_SQL = "SELECT Codelisten_XJustiz.Codeliste, Codelisten_XJustiz.Version, " &
                "Codelisten_XJustiz.Schluessel, Codelisten_XJustiz.Wert " &
                "From Codelisten_XJustiz " &
                "WHERE (((Codelisten_XJustiz.Codeliste)=" & CL &
                ") AND ((Codelisten_XJustiz.Version)= '" & CL_V & "') AND ((Codelisten_XJustiz.Schluessel)= '" &
                Replace(Code, "'", "''") & "'))"

            CLA = WSRtmNet.WSAllgemeinCode.OpenWorkshopMDB(CL_SQL, Nothing, Nothing, Nothing, False, 0)
            If CLA IsNot Nothing Then
                CL_Wert = CLA.Item("Wert").ToString
            End If

            Return CL_Wert
        End Get
    End Property

    ''' <summary>
    ''' Setting this replaces the version read by Init, which changes the versions WL_Version picks.
    ''' </summary>
    Public Property XJustizVersion As String
        Get
            Return mXJustizVersion
        End Get
        Set(value As String)
            mXJustizVersion = value
        End Set
    End Property

    Public Property XMeldVersion As String
        Get
            Return mXMeldVersion
        End Get
        Set(value As String)
            mXMeldVersion = value
        End Set
    End Property

    ''' <summary>
    ''' Version used to filter Codelisten_XJustiz, read from the XJustizCodelisten setting keyed by
    ''' the list number. When that is empty, a built-in default applies, e.g. 2.1 for Geschlecht and
    ''' 2.0 for any list not named below.
    ''' </summary>
    Public ReadOnly Property CodeListe_Version(CL As eCodeliste) As String
        Get
            Dim CL_V As String

            CL_V = CurrentSetting("XJustizCodelisten", CL, Nothing)

            If Len(CL_V) = 0 Then
                Select Case CL
                    Case eCodeliste.eCL_Anschriftstyp
                        CL_V = "3.0"
                    Case eCodeliste.eCL_KorrekturLoeschung
                        CL_V = "2.1"
                    Case eCodeliste.eCL_Geschlecht
                        CL_V = "2.1"
                    Case eCodeliste.eCL_Familienstand
                        CL_V = "2.1"
                    Case eCodeliste.eCL_ArtVVZ
                        CL_V = "2.1"
                    Case eCodeliste.eCL_Anrede
                        'Kein Update bisher
                        CL_V = "1.0"
                    Case Else
                        CL_V = "2.0"
                End Select
            End If

            Return CL_V
        End Get
    End Property

    ''' <summary>
    ''' Default property giving the value-list version for the current XJustiz version; lists with
    ''' no case give an empty string. The comparisons below are string comparisons, character by
    ''' character, so Init must have set mXJustizVersion first.
    ''' </summary>
    Default Public ReadOnly Property WL_Version(WL As eWL_Liste) As String
        Get
            Dim WLV As String = String.Empty

            Select Case WL
                Case eWL_Liste.eWL_STAATEN
                    WLV = "1.5"
                Case eWL_Liste.eWL_EREIGNIS_ZENVG
                    WLV = "1.1"
                Case eWL_Liste.eWL_EREIGNIS_ZPO_FREMDAUSKUNFT
                    WLV = "1.0"
                Case eWL_Liste.eWL_SACHGEBIET
                    ' Example: 1.17.1 sorts below 1.18.0 and gives 1.5.
                    Select Case mXJustizVersion
                        Case Is < "1.18.0"
                            WLV = "1.5"
                        Case Else
                            WLV = "1.6"
                    End Select
                Case eWL_Liste.eWL_ROLLENBEZEICHNUNG_ZENVG
                    WLV = "1.0"
                Case eWL_Liste.eWL_ROLLENBEZEICHNUNG_DRV
                    WLV = "1.0"
                Case eWL_Liste.eWL_ANREDE_PARTEI
                    WLV = "1.1"
                Case eWL_Liste.eWL_GESCHLECHT
                    WLV = "1.2"
                Case eWL_Liste.eWL_FAMILIENSTAND
                    WLV = "1.4"
                Case eWL_Liste.eWL_ANSCHRIFT
                    WLV = "1.5"
                Case eWL_Liste.eWL_DIENSTBEZEICHNUNG
                    WLV = "1.1"
                Case eWL_Liste.eWL_EINTRAGUNGSGRUENDE
                    WLV = "1.0"
                Case eWL_Liste.eWL_KORREKTUR_LOESCHUNG
                    WLV = "1.2"
                Case eWL_Liste.eWL_ART_DES_VVZ
                    WLV = "1.1"
                Case eWL_Liste.eWL_RECHTSFORM
                    ' Example: 1.17.1 sorts above 1.16.0 and gives 1.4.
                    Select Case mXJustizVersion
                        Case Is < "1.16.0"
                            WLV = "1.3"
                        Case Else
                            WLV = "1.4"
                    End Select
                Case eWL_Liste.eWL_REGISTERART
                    WLV = "1.1"
                Case eWL_Liste.eWL_ANFRAGETYP_ZPO_FREMDAUSKUNFT
                    WLV = "1.0"
                Case eWL_Liste.eWL_GERICHTE
                    ' Listed versions map explicitly; any version sorting at or above 1.20.1 gives
                    ' 1.22, and the rest use their first four characters, e.g. 1.16.0 gives 1.16.
                    Select Case mXJustizVersion
                        Case "1.17.1"
                            'muss 1.18.0 sein laut jüngstem Beschluss 14.07.2023
                            WLV = "1.18"
                        Case "1.18.1"
                            WLV = "1.19"
                        Case "1.19.0"
                            WLV = "1.20"
                        Case "1.20.0"
                            WLV = "1.21"
                        Case Is >= "1.20.1"
                            WLV = "1.22"
                        Case Else
                            WLV = Left(mXJustizVersion, 4)
                    End Select
                Case Else
            End Select

            Return WLV
        End Get
    End Property

    Public ReadOnly Property Anreden As String()
        Get
            Return GibCodeListe(eCodeliste.eCL_Anrede)
        End Get
    End Property

    Public ReadOnly Property Anschriften As String()
        Get
            'Version 202 = 3 keine Adresse -> bedingt
            Return GibCodeListe(eCodeliste.eCL_Anschriftstyp)
        End Get
    End Property

    Public ReadOnly Property EintragungsGruende As String()
        Get
            Return GibCodeListe(eCodeliste.eCL_Eintragungsgruende)
        End Get
    End Property

    Public ReadOnly Property Familienstand As String()
        Get
            'Version 202 = 3 Witwer zu Personenstand geworden
            Return GibCodeListe(eCodeliste.eCL_Familienstand)
        End Get
    End Property

    Public ReadOnly Property Geschlechter As String()
        Get
            Return GibCodeListe(eCodeliste.eCL_Geschlecht)
        End Get
    End Property

    Public Function Dienstbezeichnung() As String()
        Return GibCodeListe(eCodeliste.eCL_Dienstbezeichnung)
    End Function

    ''' <summary>
    ''' Staaten include the alternative key, are sorted by Wert and are joined with " = ".
    ''' </summary>
    Public ReadOnly Property Staaten As String()
        Get
            Return GibCodeListe(eCodeliste.eCL_Staaten, True, "=")
        End Get
    End Property

    ''' <summary>
    ''' With FuerAnzeige, a leading numeric key up to the first @ is cut off, e.g. 4@Text becomes
    ''' Text; entries whose prefix is not numeric are kept whole.
    ''' </summary>
    Public Function Vvz_Arten(Optional FuerAnzeige As Boolean = False) As String()
        Dim s As String
        Dim VAnz() As String = GibCodeListe(eCodeliste.eCL_ArtVVZ)
        If FuerAnzeige AndAlso VAnz IsNot Nothing Then
            For i = 0 To UBound(VAnz)
                Dim p As Integer = InStr(VAnz(i), "@")
                If p > 0 Then
                    s = Left(VAnz(i), p - 1)
                    If IsNumeric(s) Then VAnz(i) = Mid(VAnz(i), p + 1)
                End If
            Next
        End If
        Return VAnz
    End Function

    Public Function KBA_Arbeitsgaenge() As String()
        ' KBA work steps always include their key, joined by @.
        Return GibCodeListe(eCodeliste.eCL_KBA_Arbeitsgang, True)
    End Function

    Public Function Rechtsformen() As String()
        ' Rechtsformen get " = " as separator, but a key is added only when the keys are not
        ' numeric.
        Return GibCodeListe(eCodeliste.eCL_Rechtsform,, "=")
    End Function

    Public Function Registerarten() As String()
        Return GibCodeListe(eCodeliste.eCL_Registerart)
    End Function

    Public Function Korrektur_Loeschung_WL() As String()
        Return GibCodeListe(eCodeliste.eCL_KorrekturLoeschung)
    End Function

    Public Function Ereignis_DRV_WL() As String()
        Return GibCodeListe(eCodeliste.eCL_EreignisDRV)
    End Function

    Public Function Ereignis_ZPO_Fremdauskunft_WL() As String()
        Return GibCodeListe(eCodeliste.eCL_EreignisZPO)
    End Function

    Public Function Anfragetyp_ZPO_Fremdauskunft_WL() As String()
        ' Unlike its neighbours, this list comes from Tabfiles through GibWerteListe, not from
        ' Codelisten_XJustiz.
        Return GibWerteListe(eWL_Liste.eWL_ANFRAGETYP_ZPO_FREMDAUSKUNFT)
    End Function

    Public ReadOnly Property FehlercodeZPOFremdauskunft As String()
        Get
            ' Error codes always carry their key.
            Return GibCodeListe(eCodeliste.eCL_Fehlercode_ZPO, True)
        End Get
    End Property

    ''' <summary>
    ''' The four Behoerdenauskunft lists come from Tabfiles, with the default @ separator before
    ''' notes.
    ''' </summary>
    Public ReadOnly Property BehoerdenauskunftWohnungsart As String()
        Get
            Return GibWerteListe(eWL_Liste.eWL_BEHOERDENAUSKUNFT_WOHNUNGSART)
        End Get
    End Property

    Public ReadOnly Property BehoerdenauskunftWohnungsstatus As String()
        Get
            Return GibWerteListe(eWL_Liste.eWL_BEHOERDENAUSKUNFT_WOHNUNGSSTATUS)
        End Get
    End Property

    Public ReadOnly Property BehoerdenauskunftRueckweisung As String()
        Get
            Return GibWerteListe(eWL_Liste.eWL_BEHOERDENAUSKUNFT_RUECKWEISUNG)
        End Get
    End Property

    Public ReadOnly Property BehoerdenauskunftErgebnisstatus As String()
        Get
            Return GibWerteListe(eWL_Liste.eWL_BEHOERDENAUSKUNFT_ERGEBNISSTATUS)
        End Get
    End Property

End Class
