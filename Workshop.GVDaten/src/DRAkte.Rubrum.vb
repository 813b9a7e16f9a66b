' Adds to the DRAkte record class the properties that read and write case data kept in three
' stores: the positional mAkte field array, the named [Property] store, and the extension records
' reached through Erw_Holen, Erw_Speichern and Erw_Loeschen. Most properties check mRegister
' first, so a value may live in an mAkte field under DR1, in a named property or statistics entry
' under another register, or not be kept at all. Payment ways are rebuilt from ten extension
' columns, and the payee falls back to the cost debtor. NeueAkte readies the loaded case as a new
' entry: it can convert between DR1 and DR2, takes the next number from the register object, and
' clears data a new case must not inherit. Rubrum and RubrumLang build the party header text, and
' the private helpers pack register and finished state into one character and split line-based
' text.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm

Partial Public Class DRAkte
    Inherits Workshop.WSRtmNet.WSDispose
    Implements Workshop.WSRtmNet.iRecordChecker

    ''' <summary>
    ''' Key texts for the named-property store; the properties below use local KEY constants with
    ''' the same text.
    ''' </summary>
    Private Const WIDERSPRUCH As String = "WIDERSPRUCH"
    Private Const SPERREAUSKUNFT As String = "AUSKUNFTSSPERRE"
    Private Const SEITENKV700 As String = "SEITENKV700"
    Private Const AGWEITERLEITUNG As String = "AGWEITERLEITUNG"
    Private Const PROPKEINEEAO As String = "KEINEEAO"

#Region "Zahlungsweg"
    Public Property ZE() As ZahlungswegAdresse
        Get
            Return Zahlungsempfaenger
        End Get
        Set(ByVal value As ZahlungswegAdresse)
            ' Always writes slot ZEmpfaenger, while the getter returns Zahlungsempfaenger, so the
            ' read and the write do not have to go through the same member.
            Zahlungsweg(Enums.eZahlungsweg.ZEmpfaenger) = value
        End Set
    End Property

    Public Property KostenSchuldner() As ZahlungswegAdresse
        Get

            ' ErwInfo(6, 0) is the same upper bound that the Zahlungsweg getter checks; when it is
            ' 0, the getter does not reach the Return and yields Nothing.
            If ErwInfo(6, 0) > 0 Then
                Return Zahlungsweg(Enums.eZahlungsweg.KSchuldner)
            End If

        End Get
        Set(ByVal value As ZahlungswegAdresse)
            Zahlungsweg(Enums.eZahlungsweg.KSchuldner) = value
        End Set
    End Property

    Public Property KS() As ZahlungswegAdresse
        Get
            Return KostenSchuldner
        End Get
        Set(ByVal value As ZahlungswegAdresse)
            KostenSchuldner = value
        End Set
    End Property

    ''' <summary>
    ''' Maps one erwZAHLUNGSWEG extension record to a ZahlungswegAdresse. The columns are 0 Name1, 1
    ''' Name2, 2 Strasse, 3 PLZOrt, 4 Az, 5 Kosteneinzug, 6 ScheckNr, 7 IBAN, 8 Bank, 9 BIC, and the
    ''' setter writes them in that same layout.
    ''' </summary>
    Public Property Zahlungsweg(ByVal Index As Enums.eZahlungsweg) As ZahlungswegAdresse
        Get
            Dim Daten() As String
            Dim ZW As New ZahlungswegAdresse

            If Index > 0 AndAlso Not Index > ErwInfo(6, 0) Then
                ' New String(n) {} creates n + 1 elements, so Daten can hold every column that
                ' Erw_Spalten reports.
                Daten = New String(Erw_Spalten(Enums.AkteErweiterung.erwZAHLUNGSWEG)) {}
                Erw_Holen(Enums.AkteErweiterung.erwZAHLUNGSWEG, Index, Daten, 0, Erw_Spalten(Enums.AkteErweiterung.erwZAHLUNGSWEG))
                ' The record is mapped only when clsCommon.F is 0 after the read; otherwise ZW is
                ' returned with whatever its constructor left in it.
                If clsCommon.F = 0 Then
                    With ZW
                        .Name1 = Daten(0)
                        .Name2 = Daten(1)
                        .Strasse = Daten(2)
                        .PLZOrt = Daten(3)
                        .Az = Daten(4)
                        If Len(Daten(7)) > 0 AndAlso Len(Daten(9)) > 0 Then
                            ' Two numeric values are taken as an account number and a bank code,
                            ' and Banken builds the IBAN and BIC from them. Any other pair is
                            ' stored text and is copied as it is. When either column is empty,
                            ' IBAN and BIC stay unset.
                            If IsNumeric(Daten(7)) AndAlso IsNumeric(Daten(9)) Then
                                .IBAN = clsRtm.Banken.IBAN(Daten(7), Daten(9), True)
                                .BIC = clsRtm.Banken.BIC(Daten(9))
                            Else
                                .IBAN = Daten(7)
                                .BIC = Daten(9)
                            End If
                        End If
                        ' The bank name always comes from a lookup on the BIC; the stored column 8
                        ' is not read back.
                        .Bank = clsRtm.Banken.Name(.BIC)
                        .Kosteneinzug = Daten(5)
                        .ScheckNr = Daten(6)
                    End With
                    If Index = Enums.eZahlungsweg.ZEmpfaenger Then
                        ' A payee record without Name1 is replaced by the whole cost-debtor
                        ' record, which is read through a second call of this getter with the
                        ' other index.
                        If Len(ZW.Name1) = 0 Then ZW = Zahlungsweg(Enums.eZahlungsweg.KSchuldner)
                    End If
                End If
            Else
                ' When the index is out of range, the result is an empty address; Kosteneinzug and
                ' ScheckNr are not set here.
                With ZW
                    .Name1 = String.Empty
                    .Name2 = String.Empty
                    .Strasse = String.Empty
                    .PLZOrt = String.Empty
                    .Az = String.Empty
                    .IBAN = String.Empty
                    .Bank = String.Empty
                    .BIC = String.Empty
                End With
            End If
            Return ZW
        End Get
        Set(ByVal value As ZahlungswegAdresse)
            Dim Daten() As String

            If value IsNot Nothing Then
                ' The setter accepts only indexes 1 and 2, whatever ErwInfo reports, and a Nothing
                ' value changes nothing.
                If Index > 0 AndAlso Not Index > 2 Then
                    With value
                        ' A record is kept only if it has a name or an 11-character BIC. Otherwise
                        ' the existing record is deleted, so setting an empty address removes that
                        ' payment way.
                        If Len(.Name1) > 0 OrElse Len(.Name2) > 0 OrElse Len(.BIC) = 11 Then
                            Daten = New String(Erw_Spalten(Enums.AkteErweiterung.erwZAHLUNGSWEG)) {}
                            Daten(0) = .Name1
                            Daten(1) = .Name2
                            Daten(2) = .Strasse
                            Daten(3) = .PLZOrt
                            Daten(4) = .Az
                            Daten(7) = .IBAN
                            Daten(8) = .Bank
                            Daten(9) = .BIC
                            Daten(5) = .Kosteneinzug
                            Daten(6) = .ScheckNr
                            Erw_Speichern(Enums.AkteErweiterung.erwZAHLUNGSWEG, Index, Daten, 0, Erw_Spalten(Enums.AkteErweiterung.erwZAHLUNGSWEG))
                        Else
                            Erw_Loeschen(Enums.AkteErweiterung.erwZAHLUNGSWEG, Index)
                        End If
                    End With
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read-modify-write that blanks only column 6 (ScheckNr) and keeps the other columns. NeueAkte
    ''' calls it for both payment ways when it prepares a DR2 case.
    ''' </summary>
    Private Sub ScheckNrLoeschen(ByVal Index As Enums.eZahlungsweg)
        Dim Daten() As String

        If Index > 0 AndAlso Not Index > ErwInfo(6, 0) Then
            Daten = New String(Erw_Spalten(Enums.AkteErweiterung.erwZAHLUNGSWEG)) {}
            Erw_Holen(Enums.AkteErweiterung.erwZAHLUNGSWEG, Index, Daten, 0, Erw_Spalten(Enums.AkteErweiterung.erwZAHLUNGSWEG))
            If clsCommon.F = 0 Then
                Daten(6) = String.Empty
                Erw_Speichern(Enums.AkteErweiterung.erwZAHLUNGSWEG, Index, Daten, 0, Erw_Spalten(Enums.AkteErweiterung.erwZAHLUNGSWEG))
            End If
        End If
    End Sub

#End Region

#Region "PKH"
    ''' <summary>
    ''' Like most PKH properties, this one is held only in the DR1 register. In other registers the
    ''' getter returns 0 and the setter does nothing.
    ''' </summary>
    Public Property PKHWegegeld_7a() As Double
        Get
            If mRegister = Enums.eSperren.DR1 Then
                Return WSVal(mAkte(38))
            End If
        End Get
        Set(ByVal value As Double)
            If mRegister <> Enums.eSperren.DR1 Then Exit Property
            mAkte(38) = WSStr(value, 2, False, False)

        End Set
    End Property

    Public Property PKHSonstigeAuslagen_7b() As Double
        Get
            If mRegister <> Enums.eSperren.DR1 Then Exit Property
            Return WSVal(mAkte(39))
        End Get
        Set(ByVal value As Double)
            If mRegister <> Enums.eSperren.DR1 Then Exit Property
            mAkte(39) = WSStr(value, 2, False, False)

        End Set
    End Property

    ''' <summary>
    ''' The left column is mAkte(40) and the right column is mAkte(56). Reading both joins them as
    ''' "left / right", and the separator appears only when the right column is not empty.
    ''' </summary>
    Public Property Vermerke_8(Optional ByVal Spalte As Enums.eSpalte = Enums.eSpalte.BeideSpalten) As String

        Get
            Dim strEinlegen As String = String.Empty

            Vermerke_8 = String.Empty

            If mRegister <> Enums.eSperren.DR1 Then Exit Property
            Select Case Spalte
                Case Enums.eSpalte.BeideSpalten
                    strEinlegen = mAkte(40)
                    If Len(mAkte(56)) > 0 Then
                        strEinlegen = strEinlegen & " / " & mAkte(56)
                    End If
                Case Enums.eSpalte.LinkeSpalte
                    strEinlegen = mAkte(40)

                Case Enums.eSpalte.RechteSpalte
                    strEinlegen = mAkte(56)

            End Select
            Return strEinlegen

        End Get


        Set(ByVal value As String)
            ' Only LinkeSpalte and RechteSpalte are written. A set with the default BeideSpalten
            ' matches no Case and stores nothing.
            If mRegister <> Enums.eSperren.DR1 Then Exit Property
            Select Case Spalte
                Case Enums.eSpalte.LinkeSpalte
                    mAkte(40) = value

                Case Enums.eSpalte.RechteSpalte

                    mAkte(56) = value
            End Select

        End Set
    End Property


    Public Property IrrigerEintrag() As Boolean
        Get
            If mRegister = Enums.eSperren.DR1 Then
                ' DR1 keeps the flag as a numeric named property. Other registers count statistics
                ' entries, so there the setter adds an entry whatever value is passed.
                Return Val([Property]("IRRIGEREINTRAG")) <> 0
            Else
                Return HatStatistikNeu(Enums.eStatistikNeu.sIrrigerEintrag) > 0
            End If
        End Get
        Set(ByVal value As Boolean)
            If Me.mRegister = Enums.eSperren.DR1 Then
                [Property]("IRRIGEREINTRAG") = CStr(IntVal(value))
                mDirty = True
            Else
                AddStatistikEntry(Enums.eStatistikNeu.sIrrigerEintrag, Nothing, False)
            End If

        End Set

    End Property

    Public Property ImAGabgegeben() As Boolean
        Get
            Dim itm As String

            If mRegister = Enums.eSperren.DR1 Then
                If HatStatistikNeu(Enums.eStatistikNeu.sAbgegeben) > 0 Then
                End If
                ' A stored ABGEGEBEN value takes precedence. Without one, the flag is derived from
                ' the text "ÜBERGABE" anywhere in the first two Vermerk lines, compared in upper
                ' case.
                itm = [Property]("ABGEGEBEN")
                If Len(itm) > 0 Then
                    Return Val([Property]("ABGEGEBEN")) <> 0
                Else
                    Return InStr(UCase(Vermerk(1) & Vermerk(2)), "ÜBERGABE") > 0

                End If
            Else
                Return HatStatistikNeu(Enums.eStatistikNeu.sAbgegeben) > 0
            End If
        End Get
        Set(ByVal value As Boolean)

            If Me.mRegister = Enums.eSperren.DR1 Then
                [Property]("ABGEGEBEN") = CStr(IntVal(value))
                mDirty = True
            Else
                AddStatistikEntry(Enums.eStatistikNeu.sAbgegeben, Nothing, False)
            End If

        End Set
    End Property

    ''' <summary>
    ''' Under DR1 the value is kept in mAkte(68); under other registers it is kept in the named
    ''' property DRVon. Vorgetragen_Nach follows the same split with mAkte(70) and DRNach.
    ''' </summary>
    Public Property Vorgetragen_Aus() As String
        Get
            If mRegister = Enums.eSperren.DR1 Then
                Return mAkte(68)
            Else
                Return [Property]("DRVon")
            End If
        End Get
        Set(ByVal value As String)
            If mRegister = Enums.eSperren.DR1 Then
                mAkte(68) = value
            Else
                [Property]("DRVon") = value
            End If
        End Set
    End Property


    Public Property EingetragenAm() As String
        Get
            If mRegister = Enums.eSperren.DR1 Then
                Return mAkte(69)
            End If

        End Get
        Set(ByVal value As String)
            If mRegister <> Enums.eSperren.DR1 Then Exit Property
            mAkte(69) = value

        End Set
    End Property


    Public Property KostRech_Eingereicht() As Boolean
        Get
            If mRegister = Enums.eSperren.DR1 Then
                ' mAkte(78) holds this flag under DR1 and Protokollabschrift under DR2. Here the
                ' "J" test ignores case; in Protokollabschrift it does not.
                Return UCase(mAkte(78)) = "J"
            End If


        End Get
        Set(value As Boolean)

            If mRegister = Enums.eSperren.DR1 Then
                mAkte(78) = If(value, "J", vbNullString)
            End If
        End Set
    End Property

    Public Property Vorgetragen_Nach() As String
        Get
            If mRegister = Enums.eSperren.DR1 Then
                Return mAkte(70)
            Else
                Return [Property]("DRNach")
            End If
        End Get
        Set(ByVal value As String)
            If mRegister = Enums.eSperren.DR1 Then
                mAkte(70) = value
            Else
                [Property]("DRNach") = value
            End If

        End Set
    End Property

    Public Property PKHStempelGebuehr() As Double
        Get
            If mRegister = Enums.eSperren.DR1 Then
                Return WSVal(mAkte(73))
            End If
        End Get
        Set(ByVal value As Double)
            If mRegister = Enums.eSperren.DR1 Then
                ' These stamp amounts are stored with CStr, which uses the current culture's
                ' format, unlike the WSStr-formatted PKH amounts above. WSVal reads them back.
                mAkte(73) = CStr(value)
            End If
        End Set

    End Property
    ''' <summary>
    ''' GebuehrDRV exists only under DR2 and is kept as a WSStr-formatted named property.
    ''' </summary>
    Public Property GebuehrDRV() As Double
        Get
            If mRegister = Enums.eSperren.DR2 Then
                Return WSVal([Property]("GebuehrDRV"))
            End If
        End Get
        Set(value As Double)
            If mRegister = Enums.eSperren.DR2 Then
                [Property]("GebuehrDRV") = WSStr(value, 2, False, False)
            End If
        End Set
    End Property

    Public Property PKHStempelPostentgelt() As Double
        Get
            If mRegister = Enums.eSperren.DR1 Then
                Return WSVal(mAkte(74))
            End If
        End Get
        Set(ByVal value As Double)
            If mRegister = Enums.eSperren.DR1 Then
                mAkte(74) = CStr(value)
            End If
        End Set
    End Property

    Public Property PKHStempelSchreibAuslagen() As Double
        Get
            If mRegister = Enums.eSperren.DR1 Then
                Return WSVal(mAkte(75))
            End If
        End Get
        Set(ByVal value As Double)
            If mRegister = Enums.eSperren.DR1 Then
                mAkte(75) = CStr(value)
            End If
        End Set
    End Property

    Public Property PKHStempelWegegeld() As Double
        Get
            If mRegister = Enums.eSperren.DR1 Then
                Return WSVal(mAkte(76))
            End If
        End Get
        Set(ByVal value As Double)
            If mRegister = Enums.eSperren.DR1 Then
                mAkte(76) = CStr(value)
            End If
        End Set
    End Property

    Public Property PKHStempelSonstigeAuslagen() As Double
        Get
            If mRegister = Enums.eSperren.DR1 Then
                Return WSVal(mAkte(77))
            End If
        End Get
        Set(ByVal value As Double)
            If mRegister = Enums.eSperren.DR1 Then
                mAkte(77) = CStr(value)
            End If
        End Set
    End Property
#End Region

#Region "Kosten"

    Public Property AuftragsTyp() As Enums.eAuftragTyp
        Get
            ' The enum is stored as its numeric text. A missing value is parsed by IntVal.
            Return IntVal([Property]("AuftragsTyp"))
        End Get
        Set(ByVal value As Enums.eAuftragTyp)
            [Property]("AuftragsTyp") = CStr(value)
        End Set
    End Property


    ''' <summary>
    ''' Returns a German label for the four known KostenTyp values under DR1. Any other type, and
    ''' any other register, gives an empty string.
    ''' </summary>
    Public ReadOnly Property KostenTypText() As String
        Get
            KostenTypText = String.Empty
            If mRegister <> Enums.eSperren.DR1 Then Exit Property
            Select Case KostenTyp
                Case Enums.eKostenTyp.afPKH
                    Return "Prozesskostenhilfe"
                Case Enums.eKostenTyp.afKF
                    Return "Kostenfreiheit"
                Case Enums.eKostenTyp.afGebFreiheit
                    Return "Gebührenfreiheit"
                Case Enums.eKostenTyp.afAuftragGericht
                    Return "Auftrag d. Gerichts"
            End Select
        End Get
    End Property


    Public Property KostenTyp() As Enums.eKostenTyp
        Get
            ' The stored text is converted to the enum implicitly, so it must be numeric text as
            ' written by the setter.
            Return [Property]("KostenTyp")
        End Get
        Set(ByVal value As Enums.eKostenTyp)
            [Property]("KostenTyp") = CStr(value)
        End Set
    End Property


    Public Property KostenManuell() As Enums.eKostenermittlung
        Get
            ' Only DR1 keeps a manual choice. Other registers always report Automatisch and ignore
            ' the setter.
            If mRegister = Enums.eSperren.DR1 Then
                Return [Property]("KostenManuell")
            Else
                Return Enums.eKostenermittlung.Automatisch
            End If

        End Get
        Set(ByVal value As Enums.eKostenermittlung)
            If mRegister = Enums.eSperren.DR1 Then
                [Property]("KostenManuell") = CStr(value)

            End If
        End Set
    End Property
#End Region

#Region "Access auf Gesperrt"
    Public ReadOnly Property Gesperrt() As Boolean
        Get

        End Get
    End Property
#End Region


    ''' <summary>
    ''' Builds a name from SchoenDRIntern plus the given text. With ForFile, the result also goes
    ''' through PathCleanup so that it can be used as a file name.
    ''' </summary>
    Public ReadOnly Property PrintJobName(ByVal Text As String, Optional ByVal ForFile As Boolean = False) As String
        Get
            Dim FileName As String

            FileName = SchoenDRIntern(False, False) & " " & Text
            If ForFile Then FileName = PathCleanup(FileName)
            Return FileName
        End Get
    End Property


    Public Property Protokollabschrift() As Boolean
        Get
            If mRegister = Enums.eSperren.DR2 Then
                Return mAkte(78) = "J"
            End If
        End Get
        Set(ByVal value As Boolean)
            If mRegister = Enums.eSperren.DR2 Then
                If value Then
                    mAkte(78) = "J"
                Else
                    mAkte(78) = Nothing
                End If
            End If
        End Set
    End Property

    Public Property Gebuehrenermaessigung() As Boolean
        Get
            If mRegister = Enums.eSperren.DR2 Then
                ' Under DR2, mAkte(26) is "J" for true and Nothing for false. NeueAkte resets it
                ' to False for a new DR2 case.
                Return mAkte(26) = "J"
            End If
        End Get
        Set(ByVal value As Boolean)
            If mRegister = Enums.eSperren.DR2 Then
                If value Then
                    mAkte(26) = "J"
                Else
                    mAkte(26) = Nothing
                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' True when mAkte(3) contains a "J" anywhere, ignoring case. This check is made under every
    ''' register.
    ''' </summary>
    Public ReadOnly Property JustizAuftrag() As Boolean
        Get
            If InStr(UCase(mAkte(3)), "J") > 0 Then
                Return True
            End If
        End Get
    End Property


    ''' <summary>
    ''' Collects leading characters for as long as WSVal reads each one as 0. It stops at the first
    ''' character that WSVal reads as non-zero, and the collected prefix is returned trimmed.
    ''' </summary>
    Private Function OhneNr(ByVal Strasse As String) As String

        Dim strCur As String
        Dim strRest As String

        OhneNr = String.Empty
        strRest = Strasse
        While Len(strRest) > 0

            strCur = strRest.Chars(0)
            If WSVal(strCur) = 0 Then

                OhneNr = OhneNr & strCur
                strRest = strRest.Substring(1)

            Else
                Exit While

            End If
        End While

        Return Trim(OhneNr)
    End Function

    ''' <summary>
    ''' Kept as one named property in the form "Name1|Name2|Strasse|PLZOrt". Fewer than four parts
    ''' give Nothing, and parts beyond the fourth are ignored, so none of the fields may contain
    ''' "|".
    ''' </summary>
    Public Property AdrAGWeiterleitung() As Adresse
        Get
            Dim strDaten As String
            Dim Teile() As String


            Const KEY As String = "AGWEITERLEITUNG"
            Dim A As Adresse = Nothing

            strDaten = [Property](KEY)
            If Len(strDaten) > 0 Then
                Teile = Split(strDaten, "|")
                If IsBound(Teile) Then
                    If UBound(Teile) >= 3 Then
                        A = New Adresse
                        With A
                            .Name1 = Teile(0)
                            .Name2 = Teile(1)
                            .Strasse = Teile(2)
                            .PLZOrt = Teile(3)
                        End With

                    End If
                End If
            End If
            Return A
        End Get
        Set(ByVal value As Adresse)
            Dim Value1 As String
            Const KEY As String = "AGWEITERLEITUNG"


            ' A Nothing value leaves the stored address unchanged; this setter cannot clear it.
            If value Is Nothing Then Exit Property

            With value
                Value1 = .Name1 & "|" & .Name2 & "|" & .Strasse & "|" & .PLZOrt
            End With

            [Property](KEY) = Value1

        End Set

    End Property

    Public WriteOnly Property AkteGerechnet() As Boolean
        Set(ByVal value As Boolean)
            ' Write-only forwarding to Gerechnet.
            Gerechnet = value
        End Set
    End Property


#Region "Kostenverzeichnis GV firstpage "
    Public Property AnzahlSeitenKV700() As Integer
        Get
            Const KEY As String = "SEITENKV700"
            ' The count is kept as text, and IntVal parses it back to an integer.
            Return IntVal([Property](KEY))
        End Get
        Set(ByVal value As Integer)
            Const KEY As String = "SEITENKV700"
            [Property](KEY) = CStr(value)
        End Set
    End Property
#End Region

#Region "Anzahl Bewilligte Titel"
    Public Property AnzahlTitelGV6() As Integer
        Get
            Return IntVal([Property]("AnzahlTitelGV6"))
        End Get
        Set(ByVal value As Integer)
            [Property]("AnzahlTitelGV6") = CStr(value)
            ' Unlike most named-property setters in this class, the two GV6 setters also set
            ' mDirty.
            mDirty = True
        End Set
    End Property

    Public Property ZustelldatumGV6() As String
        Get
            Return [Property]("ZustelldatumGV6")
        End Get
        Set(ByVal value As String)
            [Property]("ZustelldatumGV6") = value
            mDirty = True
        End Set
    End Property
#End Region

#Region "Widerspruch gegen Abnahme Eigenauskunft des Schuldners"
    Public Property WiderspruchAbnahmeEV() As Boolean
        Get
            Const KEY As String = "WIDERSPRUCH"
            ' A Boolean is stored as the numeric text of IntVal(value). Reading it back converts
            ' the number implicitly, so any non-zero value is True.
            Return IntVal([Property](KEY))
        End Get
        Set(ByVal value As Boolean)
            Const KEY As String = "WIDERSPRUCH"
            [Property](KEY) = CStr(IntVal(value))
        End Set
    End Property
#End Region

#Region "Auskunftssperre"
    Public Property Auskunftsperre() As Boolean
        Get
            Dim Value1 As String

            Const KEY As String = "AUSKUNFTSSPERRE"
            Value1 = [Property](KEY)
            ' An empty stored value falls through to the default False. KeineEAO follows the same
            ' rule.
            If Len(Value1) > 0 Then
                Return IntVal(Value1)
            End If
        End Get
        Set(ByVal value As Boolean)
            Const KEY As String = "AUSKUNFTSSPERRE"
            [Property](KEY) = CStr(IntVal(value))
        End Set
    End Property

#End Region


    Public Property KeineEAO() As Boolean
        Get
            Const KEY As String = "KEINEEAO"
            Dim Value1 As String
            Value1 = [Property](KEY)
            If Len(Value1) > 0 Then
                Return WSRtmNet.clsRtm.IntVal(Value1)
            End If
        End Get
        Set(ByVal value As Boolean)
            Const KEY As String = "KEINEEAO"
            [Property](KEY) = CStr(WSRtmNet.clsRtm.IntVal(value))
        End Set

    End Property

    Public ReadOnly Property KVAPNummer() As String
        Get
            KVAPNummer = "716"
        End Get
    End Property


    Public ReadOnly Property IstProtest() As Boolean
        Get
            If mRegister = Enums.eSperren.DR1 Then
                ' Under DR1, a case is a protest when mAkte(3) starts with "P" and its second
                ' character is not "K", both compared case-sensitively. For example, "PA" is true
                ' and "PK" is false. In other registers the result is False.
                If Microsoft.VisualBasic.Left(mAkte(3), 1) = "P" AndAlso Mid(mAkte(3), 2, 1) <> "K" Then
                    Return True
                Else
                    Return False
                End If

            End If
        End Get
    End Property


    ''' <summary>
    ''' Reuses the loaded record as a new case in the register given by mRegister, or in
    ''' UmwandelnInRegister when that is set and differs. It gives the case a new number and the
    ''' date of receipt, and clears the data that belongs only to the old entry.
    ''' </summary>
    Public Sub NeueAkte(ByVal Jahr As String, ByVal TagDesEingangs As String,
                                    Optional ByVal UmwandelnInRegister As Integer = 0)
        Dim ErwDaten(3) As String
        Dim cur As Integer
        Dim blnHatWeitere As Boolean
        Dim drs() As Workshop.WSRtmNet.Adresse
        Dim loB As Integer
        Dim T As String

        ' Child objects and the cached extensions are dropped first, so later reads rebuild them
        ' from the current record.
        RaiseEvent DisposeAll()
        mErweiterungen = Nothing
        If RegisterObject Is Nothing Then
            RegisterObject = Allgemein.Register
        End If
        mReadOnly = False

        If UmwandelnInRegister > 0 Then
            If UmwandelnInRegister <> mRegister Then
                If mRegister = Enums.eSperren.DR1 Then
                    ' IstProtest reports True only under DR1, so it has to be read before
                    ' mRegister changes.
                    Dim blnProtest As Boolean = IstProtest
                    mRegister = Enums.eSperren.DR2
                    If AnzahlDrittschuldner > 0 AndAlso Not blnProtest Then 'jetzt normale DR2-Akte
                        ' The third-party debtors are read into drs before any of them is written
                        ' back under the new register.
                        ReDim drs(AnzahlDrittschuldner - 1)
                        loB = UBound(drs)
                        For cur = 0 To loB
                            drs(cur) = DrittSchuldner(cur + 1)
                        Next
                        loB = UBound(drs)
                        For cur = 0 To loB
                            If cur <= AnzahlDrittschuldner - 1 Then
                                DrittSchuldner(cur + 1) = drs(cur)
                            Else
                                With drs(cur)
                                    ErwDaten(0) = .Name1
                                    ErwDaten(1) = .Name2
                                    ErwDaten(2) = .Strasse
                                    ErwDaten(3) = .PLZOrt
                                End With

                                Erw_Einfuegen(5, 32000, ErwDaten, 0, 4)
                            End If
                        Next
                    End If
                    EraseI(18, 79)
                Else 'aus DR2 Statistik-Akte wird DR1
                    mRegister = Enums.eSperren.DR1

                    ' Going back to DR1, the entry in slot 2 is copied into slot 1 before record 1
                    ' is deleted, and payment way 2 is removed.
                    If AnzahlDrittschuldner >= 1 Then
                        DrittSchuldner(1) = DrittSchuldner(2)
                        Erw_Loeschen(Enums.AkteErweiterung.erwDRITTSCHULDNER, 1)
                    End If
                    Erw_Loeschen(Enums.AkteErweiterung.erwZAHLUNGSWEG, 2)
                    ' IstProtest is evaluated after the switch to DR1, so here it can be true.
                    If IstProtest Then
                        mAkte(8) = String.Empty
                    End If
                    EraseI(18, 79)
                End If
            End If
        End If

        ReDim DRChain(0)
        mAkte(1) = String.Empty

        ' The new number is the register's last number for the year plus one, as four digits,
        ' followed by the last two characters of Jahr. For example, 41 for a Jahr ending in "15"
        ' gives "004215". Jahr must end in two digits for CInt to succeed.
        DRNr = Format(RegisterObject.LetzteAkte(mRegister,
                    CInt(Right(Jahr, 2))) + 1, "0000") & Right(Jahr, 2)

        mAkte(2) = TagDesEingangs


        If mRegister = Enums.eSperren.DR2 Then
            ' For a DR2 case, mAkte(60) absorbs mAkte(62) as a sum formatted "Fixed" (two
            ' decimals). mAkte(62) then takes the old mAkte(68), which is cleared.
            mAkte(60) = Format(WSVal(mAkte(62)) + WSVal(mAkte(60)), "Fixed")
            mAkte(62) = mAkte(68)
            mAkte(68) = String.Empty

            Erw_Loeschen(Enums.AkteErweiterung.erwRATENZAHLUNG, -1)

            ScheckNrLoeschen(Enums.eZahlungsweg.KSchuldner)
            ScheckNrLoeschen(Enums.eZahlungsweg.ZEmpfaenger)

            For cur = 71 To 75
                If Len(mAkte(cur)) > 0 Then
                    blnHatWeitere = True
                    Exit For
                End If
            Next

            If blnHatWeitere Then
            End If

            ' Fields 71 to 79 are cleared whatever the loop above found. This includes mAkte(78),
            ' so Protokollabschrift starts out false.
            For cur = 71 To 79

                mAkte(cur) = String.Empty

            Next


            Gebuehrenermaessigung = False
            Verfahrensnummer = String.Empty
        End If


        ' BEINEULOESCHEN is read in three-character chunks. Each chunk is converted by CInt to an
        ' extension number, and that extension is deleted with index -1.
        For cur = 1 To Len(BEINEULOESCHEN) Step 3

            T = Mid(BEINEULOESCHEN, cur, 3)
            Erw_Loeschen(CInt(T), -1)
        Next

    End Sub

#Region "Rubrum"
    ''' <summary>
    ''' Builds "creditor ./. first debtor" from Name1 and Name2. Unless suppressed, it appends the
    ''' number of further debtors; for example, with 3 debtors it ends " und 2 weitere".
    ''' </summary>
    Public ReadOnly Property Rubrum(Optional ByVal OhneAnzahlWeitereSchuldner As Boolean = False) As String
        Get
            Dim S01 As Adresse

            S01 = Glaeubiger
            Rubrum = S01.Name1
            If Len(S01.Name2) > 0 Then
                Rubrum = Rubrum & " " & S01.Name2
            End If

            Rubrum = Rubrum & " ./. "
            Dim SCH As clsSchuldner = (Schuldner(-1))
            Rubrum = Rubrum & SCH.Name1
            If Len(SCH.Name2) > 0 Then
                Rubrum = Rubrum & " " & SCH.Name2
            End If
            SCH = Nothing
            If Not OhneAnzahlWeitereSchuldner Then

                If AnzahlSchuldner > 1 Then
                    If AnzahlSchuldner = 2 Then
                        Rubrum = Rubrum & " und ein weiterer"
                    Else
                        Rubrum = Rubrum & " und " & AnzahlSchuldner - 1 & " weitere"
                    End If
                End If


            End If
        End Get
    End Property


    ''' <summary>
    ''' Builds a multi-line header. The first part is the creditor, with its representative, or just
    ''' "eigene". It is followed by "gegen" and the debtor, addressed as "Sie" when the letter goes
    ''' to that debtor.
    ''' </summary>
    Public ReadOnly Property RubrumLang(ByVal SchreibenAnSchuldner As Boolean, Optional ByVal AnSchVertreter As Boolean = False,
                                        Optional ByVal AndererEmpfaenger As Boolean = False, Optional ByVal FuerSchuldner As Integer = 0,
                                        Optional ByVal MitGlVertreter As Boolean = True, Optional ByVal AlleSchuldner As Boolean = False) As String

        Get
            Dim cur As Integer
            Dim S01 As Adresse
            Dim nxt As Integer
            Dim GV As String
            Dim GL As String
            Dim Sch As String

            ' FuerSchuldner is ByVal, so this clamping stays local. 0, negatives other than -1,
            ' and values above AnzahlSchuldner become 1, while -1 selects AktuellerSchuldner.
            If FuerSchuldner = 0 Then
                FuerSchuldner = 1
            ElseIf FuerSchuldner = -1 Then
                FuerSchuldner = AktuellerSchuldner
            ElseIf FuerSchuldner < 0 Then
                FuerSchuldner = 1
            ElseIf FuerSchuldner > AnzahlSchuldner Then
                FuerSchuldner = 1
            End If
            If HatGlVertreter AndAlso MitGlVertreter Then

                S01 = GlVertreter
                ' Without a representative, GV stays Nothing, which concatenates as an empty
                ' string further down.
                GV = vbCrLf & "vertreten durch " & S01.Adr1Zeile
                If Len(S01.Az) > 0 Then
                    GV = GV & ", AZ: " & S01.Az
                End If
                S01 = Nothing
            End If

            S01 = Glaeubiger
            GL = S01.Adr1Zeile
            If Len(S01.Az) > 0 Then GL = GL & ", AZ: " & S01.Az

            S01 = Nothing

            If SchreibenAnSchuldner AndAlso (Not AnSchVertreter OrElse Not HatSchVertreter) Then
                Sch = "Sie"
            Else
                Dim S12 As clsSchuldner = Schuldner(FuerSchuldner)
                Sch = S12.Adr1Zeile
                If Len(S12.Az) > 0 Then
                    Sch = Sch & ", AZ: " & S12.Az
                End If
                S12 = Nothing
                ' The debtor's representative is added only when the global switch
                ' RubrumSchMitVertreter is on. When the letter goes to that representative, the
                ' text says "Sie".
                If HatSchVertreter AndAlso Allgemein.Schalter.RubrumSchMitVertreter Then
                    Sch = Sch & " vertreten durch "
                    With SchVertreter
                        If AnSchVertreter Then
                            Sch = Sch & "Sie"
                        Else
                            Sch = Sch & .Adr1Zeile
                        End If
                        If Len(.Az) > 0 Then Sch = Sch & ", AZ: " & .Az
                    End With
                End If
            End If
            ' The creditor line is written out in full for letters to the debtor, the debtor's
            ' representative or another recipient. Otherwise it is the creditor line without its
            ' representative, or "eigene" when the creditor has none.
            If AndererEmpfaenger OrElse SchreibenAnSchuldner OrElse AnSchVertreter Then
                RubrumLang = GL & GV
            Else
                If HatGlVertreter Then
                    RubrumLang = GL
                Else
                    RubrumLang = "eigene"
                End If
            End If
            RubrumLang = RubrumLang & vbCrLf & "gegen "
            If AnzahlSchuldner > 1 AndAlso AlleSchuldner Then RubrumLang = RubrumLang & "1. "
            RubrumLang = RubrumLang & Sch
            If AnzahlSchuldner > 1 Then


                If AlleSchuldner Then
                    ' The chosen debtor comes first as "1.", and the others follow in order,
                    ' skipping it. For example, with 3 debtors and FuerSchuldner 2, the order is
                    ' debtor 2, debtor 1, debtor 3.
                    nxt = 1
                    For cur = 1 To AnzahlSchuldner
                        If cur <> FuerSchuldner Then
                            nxt = nxt + 1
                            Dim Sch1 As clsSchuldner = Schuldner(cur)
                            RubrumLang = RubrumLang & "," & vbCrLf & nxt & ". " & Sch1.Adr1Zeile
                            If Len(Sch1.Az) > 0 Then
                                RubrumLang = RubrumLang & ", AZ: " & Sch1.Az
                            End If

                            Sch1 = Nothing

                        End If
                    Next
                Else
                    If AnzahlSchuldner = 2 Then
                        RubrumLang = RubrumLang & " und einen weiteren"
                    Else
                        RubrumLang = RubrumLang & " und " & AnzahlSchuldner - 1 & " weitere"
                    End If
                    RubrumLang = RubrumLang & " Schuldner"
                End If

            End If

        End Get
    End Property
#End Region

    ''' <summary>
    ''' Packs register and finished state into one character. The state comes from field 79 under
    ''' DR1 and field 76 otherwise, and the method also sets mErledigt. A finished case gives the
    ''' register value plus 64, and an open one gives plus 96; for example, register value 2 gives
    ''' "B" when finished and "b" when open.
    ''' </summary>
    Private Function StatusKennung() As String
        Dim Wert As Integer

        If mRegister = Enums.eSperren.DR1 Then

            Wert = 79
        Else

            Wert = 76
        End If

        mErledigt = Len(mAkte(Wert)) > 0

        If mErledigt Then
            Wert = CInt(mRegister) + 64
        Else
            Wert = CInt(mRegister) + 96
        End If
        Return ChrW(Wert)
    End Function


    ''' <summary>
    ''' The inverse of StatusKennung. Letters "A"–"D" and "a"–"d" set the register from the low four
    ''' bits and mark the case finished when upper case, then return True. For example, "b" gives
    ''' register 2, open.
    ''' </summary>
    Private Function StatusErmittlung(ByVal Kennung As String) As Boolean
        Dim V As Integer

        StatusErmittlung = False
        V = AscW(Kennung)

        Select Case V

            ' The digits "1" and "2" set the register to 1 or 2, mark the case finished, and
            ' return False. Any other character leaves the state unchanged and returns False. An
            ' empty Kennung makes AscW throw.
            Case 49, 50

                mRegister = (V - 48)
                mErledigt = True
                Return False


            Case 65 To 68, 97 To 100
                mRegister = (V And 15)
                mErledigt = V < 96
                Return True

            Case Else


        End Select
    End Function


    ''' <summary>
    ''' Removes the first line from Daten and returns it. The end of a line is a CR, optionally
    ''' followed by an LF that is also skipped; for example, "ab" CR LF "cd" returns "ab" and leaves
    ''' "cd". Without a CR, the whole rest is returned and Daten becomes empty. Empty input returns
    ''' an empty string and sets clsCommon.F to 50.
    ''' </summary>
    Private Function NaechsterTeil(ByRef Daten As String) As String
        Dim cur As Integer


        NaechsterTeil = String.Empty
        If Len(Daten) = 0 Then
            clsCommon.F = 50
            Exit Function
        End If

        cur = InStr(Daten, vbCr)

        If cur > 0 Then
            NaechsterTeil = Microsoft.VisualBasic.Left(Daten, cur - 1)
            If Mid(Daten, cur + 1, 1) = vbLf Then cur = cur + 1


            Daten = Mid(Daten, cur + 1)

        Else
            NaechsterTeil = Daten
            Daten = String.Empty
        End If

    End Function

End Class
