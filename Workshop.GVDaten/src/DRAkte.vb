' Holds one case record in memory: a fixed array of string fields, a header structure owned by the
' register, and typed extensions reached through a lazily built extension collection.
' Header-backed properties such as Stapel, IconID, Farbe and Frist write the header back through
' SaveHeader when the header has a length, then raise Change through DoChangeEvent. Many flags and
' amounts are stored as text in the properties extension and read back with Val or IntVal, so a
' missing or empty value reads as zero or false. The fee-table choice takes a stored KR2022 or
' KR2025 flag first and falls back to comparing the Julian day of AuftragsEingang with fixed
' thresholds.
Option Strict On

Imports Workshop.WSRtmNet
Imports Workshop.GVDaten.GebuehrenErmittlung
Imports QRPrint

Partial Public Class DRAkte
    Inherits WSDispose
    Implements iRecordChecker

    Private Const ALTESRECHTV2013 = "ALTESRECHTVOR2013"
    ''' <summary>
    ''' Key in the properties extension read by NeuesKR2022, NeuesKR2025 and KRTabelle; any value
    ''' whose Val is nonzero counts as set, and an empty value lets the order-date rule decide.
    ''' </summary>
    Private Const KR2022 = "KR2022" 'Prop-Wert
    Private Const KR2025 = "KR2025" 'Prop-Wert


    Public Event Change As ChangeEventHandler
    Public Event DisposeAll As DisposeAllEventHandler

    ''' <summary>
    ''' Compared with eSperren.DR2 to decide whether the fee-table flags are read or written and
    ''' whether TilgungsPlan returns a plan at all.
    ''' </summary>
    Private mRegister As eSperren ' Kennzeichen für Register...
    Private mNummer As Integer ' DR-Nummer, Nummer nicht in einer der 3 Details
    Private mJahr As Integer
    Private mFehler As AktenFehler ' Fehler, die in der Akte entdeckt wurden.
    Private mGelesenBis As Integer
    Private mReadOnly As Boolean

    Private WithEvents RegisterObject As clsRegister     ' Zugewiesenes Register

    Private DRChain(0) As Integer
    ''' <summary>
    ''' Indices 0 to 79; Clear never empties index 0, fields 4, 5, 14 and 15 feed MachOriginalNamen,
    ''' 9 and 18 signal the presence of representatives, and the first character of 40 selects the
    ''' print currency.
    ''' </summary>
    Private mAkte(79) As String ' nur für die Lesefunktion sichtbar
    Private IsChanged(109) As Boolean
    Private InTransaction As Boolean

    Private mErg() As String
    Private mSchuldner(0) As clsSchuldner ' nur für die Lesefunktion sichtbar
    Private Gerechnet As Boolean
    Private BGB367ZinsMerker As Boolean
    Private mPar497 As Boolean
    Private mDurchschnittzinsHF As String
    Private mDurchschnittzinsKosten As String
    Private mGerechnetBis As String
    Private mSummeHauptForderung As String
    Private mSummeHauptForderungZinsen As String
    Private mSummeKostenUnverzinslich As String
    Private mSummeKostenVerzinslich As String
    Private mSummeKostenZinsen As String
    Private mGesamtForderung As Double
    Private mForderungBisDatum As Double
    Private mGesamtTageszins As Double
    Private mGesamtSaeumnisZuschlag As Double
    Private mUeberzahlung As Double
    Private mAktuellerSchuldner As Integer
    Private mAktuellerDrittschuldner As Integer
    Private mAktuellerGesetzlVSch As Integer
    Private mAktuellerGesetzlVGL As Integer
    Private mErledigt As Boolean
    ''' <summary>
    ''' Starts as True and is only exposed read-only through LebDR.
    ''' </summary>
    Private mLebDR As Boolean = True
    Private mDirty As Boolean
    Private mPfad As String
    Private mNoChangeEvent As Boolean  ' wenn es einen Changeevent gibt...
    Private ReadOnly mDRSatzlang As Integer = 2048
    Private ReadOnly mDRRestFileLang As Integer = 2048
    Private ReadOnly mCountLang As Integer = 4
    Private ReadOnly mMaxFelder As Integer = 10000
    Private mDRHeader As clsRegister.tDRHeader
    Private mRestHeader As clsRegister.tRHeader
    Private mAlterStapel As Integer
    Private mNoRecordSearch As Boolean
    Private mUebernahme As Boolean
    Private mAbschliessen As Boolean
    ''' <summary>Merkt sich den Satz im Schuldner-Record, der gerade geladen ist.</summary>
    Private WithEvents EinSchuldner As clsWSRecord
    Private mDisposing As Boolean
    Private ReadOnly mAZ As String

    Private mErweiterungen As clsAlleErweiterungen
    Private Erw(99, 1) As String
    Private ErwInfo(99, 1) As Integer
    Private Const ErwSpalten As String = " 09 09 09 09 09 10 06 07 07 01 06 02 06 01 10 01 10 04 01 03 01 03 07 -1"
    Private Const ERWSPALTEN9 As String = " -1 -1 -1 -1 -1 -1 -1 -1 11 -1"
    ''' <summary>
    ''' Highest extension type that Clear loops over, starting at 5.
    ''' </summary>
    Private Const MAXERWEITERUNG As Integer = 99
    Private Const MAXERW As Integer = 23
    Private Const BEINEULOESCHEN As String = "009010011012015017018019020021023099"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Empties record fields and optionally removes extension entries; Clear(True) empties fields 1
    ''' to 79, Clear(False) keeps field 1 and empties 2 to 79.
    ''' </summary>
    Public Function Clear(ByVal DRNrLoschen As Boolean, Optional ByVal AlleErweiterungenLoeschen As Boolean = True) As Integer
        Dim i As Integer
        Dim istr As Integer
        If DRNrLoschen Then istr = 1 Else istr = 2
        For i = istr To 79
            mAkte(i) = String.Empty
        Next
        ' Removes the debtor and GVKost extensions explicitly, then each type from 5 to MAXERW,
        ' always passing -1 as the index, the same value MachOriginalNamen uses before rebuilding
        ' its entries.
        If AlleErweiterungenLoeschen Then
            Erw_Loeschen(AkteErweiterung.erwSCHULDNER, -1)
            Erw_Loeschen(AkteErweiterung.erwGVKOST, -1)
            For i = 5 To MAXERW
                Erw_Loeschen(CType(i, AkteErweiterung), -1)
            Next
        End If
    End Function

    Friend ReadOnly Property Generation() As Integer
        Get
            Return mDRHeader.Generation
        End Get
    End Property

    ''' <summary>
    ''' Public counterpart of the Friend Generation property; both read the same header field.
    ''' </summary>
    Public ReadOnly Property MyGeneration() As Integer
        Get
            Return mDRHeader.Generation
        End Get
    End Property

    Public ReadOnly Property LastSaved() As Integer
        Get
            Return mDRHeader.LastSaved
        End Get
    End Property

    Public Property Stapel() As Integer
        Get
            Return mDRHeader.Stapel
        End Get
        Set(ByVal Value As Integer)
            ' The setter only acts on a real change; the previous stack is kept in mAlterStapel
            ' before it is overwritten, so AlterStapel reports where the record came from.
            If Value <> mDRHeader.Stapel Then
                mAlterStapel = mDRHeader.Stapel
                ' CByte raises an OverflowException for values below 0 or above 255, before
                ' anything is saved or announced.
                mDRHeader.Stapel = CByte(Value)
                ' With a zero-length header nothing is written, yet the change event is still
                ' raised.
                If mDRHeader.Length > 0 Then
                    SaveHeader()
                End If
                DoChangeEvent(ChangeEvents.chgStapel, 0)
            End If
        End Set
    End Property

    Public ReadOnly Property AlterStapel() As Integer
        Get
            Return mAlterStapel
        End Get
    End Property

    Public Property IconID() As Integer
        Get
            Return mDRHeader.IconID
        End Get
        Set(ByVal Value As Integer)
            ' Unlike Stapel there is no equality check, so assigning the same icon still saves the
            ' header and raises chgStapel.
            mDRHeader.IconID = CByte(Value)
            If mDRHeader.Length > 0 Then
                SaveHeader()
            End If
            DoChangeEvent(ChangeEvents.chgStapel, 0)
        End Set
    End Property

    Public Property Farbe() As Integer
        Get
            Return mDRHeader.Farbe
        End Get
        Set(ByVal Value As Integer)
            ' Stored as a full Integer without a CByte range check; like IconID it always saves
            ' and raises chgStapel.
            mDRHeader.Farbe = Value
            If mDRHeader.Length > 0 Then
                SaveHeader()
            End If
            DoChangeEvent(ChangeEvents.chgStapel, 0)
        End Set
    End Property

    Public Property Frist() As String
        Get
            Return clsCommon.Kalenderday(mDRHeader.Frist)
        End Get
        Set(ByVal Value As String)
            Dim lngJD As Integer
            ' The header keeps the deadline as a Julian day, so a differently formatted string for
            ' the same date compares equal and causes no save or event.
            lngJD = clsCommon.JulianDay(Value)
            If lngJD <> mDRHeader.Frist Then
                mDRHeader.Frist = lngJD
                If mDRHeader.Length > 0 Then
                    SaveHeader()
                End If
                DoChangeEvent(ChangeEvents.chgFrist, 0)
            End If
        End Set
    End Property

    Public ReadOnly Property Erweiterungen() As clsAlleErweiterungen
        Get
            ' Created on first use and given this record as its owner; all typed extension
            ' accessors below go through this single instance.
            If mErweiterungen Is Nothing Then mErweiterungen = New clsAlleErweiterungen(Me)
            Return mErweiterungen
        End Get
    End Property

    ''' <summary>
    ''' Default property, so a caller can write akte(AkteErweiterung.erwTITEL) instead of
    ''' akte.Erweiterungen(...).
    ''' </summary>
    Default Public ReadOnly Property Erweiterung(ByVal ErwTyp As AkteErweiterung) As BasisErweiterung
        Get
            Return Erweiterungen(ErwTyp)
        End Get
    End Property

    Public ReadOnly Property KostenRechnung() As clsKostenrechnung
        Get
            ' Each typed accessor casts the shared extension object with CType, which raises an
            ' InvalidCastException if the stored object has another type.
            Return CType(Erweiterungen(AkteErweiterung.erwKR), clsKostenrechnung)
        End Get
    End Property

    Public ReadOnly Property StatistikNeu() As clsStatistikNeu
        Get
            Return CType(Erweiterungen(AkteErweiterung.erwSTATISTIKNEU), clsStatistikNeu)
        End Get
    End Property

    Public ReadOnly Property StatistikAlt() As clsStatistikAlt
        Get
            Return CType(Erweiterungen(AkteErweiterung.erwSTATISTIK), clsStatistikAlt)
        End Get
    End Property

    Public ReadOnly Property OriginalNamen() As clsOriginalNamen
        Get
            Return CType(Erweiterungen(AkteErweiterung.erwORIGINALNAME), clsOriginalNamen)
        End Get
    End Property

    Public ReadOnly Property Properties() As clsProperties
        Get
            Return CType(Erweiterungen(AkteErweiterung.erwPROPERTIES), clsProperties)
        End Get
    End Property

    Public Property [Property](ByVal Key As String) As String
        Get
            ' Plain pass-through to the properties extension; every text-stored flag in this class
            ' goes through here.
            Return Properties.PropValue(Key)
        End Get
        Set(ByVal Value As String)
            Properties.PropValue(Key) = Value
        End Set
    End Property

    Public Function Ratenzahlung() As clsRTZSaldo
        ' Returns the balance object of the instalment extension, not the extension itself.
        Return CType(Erweiterungen(AkteErweiterung.erwRATENZAHLUNG), clsRatenzahlung).Saldo
    End Function

    Public ReadOnly Property Kosten() As clsKosten
        Get
            Return CType(Erweiterungen(AkteErweiterung.erwAPCHECK), clsKosten)
        End Get
    End Property

    Public ReadOnly Property History() As clsHistory
        Get
            Return CType(Erweiterungen(AkteErweiterung.erwHISTORY), clsHistory)
        End Get
    End Property

    Public ReadOnly Property Zinsen() As clsZinslaeufe
        Get
            Return CType(Erweiterungen(AkteErweiterung.erwZINSLAUF), clsZinslaeufe)
        End Get
    End Property

    Public ReadOnly Property ZUStatistik() As clsZUStatistik
        Get
            Return CType(Erweiterungen(AkteErweiterung.erwZUSTATISTIK), clsZUStatistik)
        End Get
    End Property

    Public Property TextRHW() As String
        Get
            Return CType(Erweiterungen(AkteErweiterung.erwTEXTRHW), clsTextRHW).Text
        End Get
        Set(ByVal Value As String)
            CType(Erweiterungen(AkteErweiterung.erwTEXTRHW), clsTextRHW).Text = Value
        End Set
    End Property

    Public ReadOnly Property Vorkommnisse() As clsVorkommnisse
        Get
            Return CType(Erweiterungen(AkteErweiterung.erwGEWALT), clsVorkommnisse)
        End Get
    End Property

    Public ReadOnly Property VorbehalteneKosten() As clsKVO
        Get
            Return CType(Erweiterungen(AkteErweiterung.erwKVO), clsKVOs).KVO
        End Get
    End Property

    Public ReadOnly Property FKDaten() As clsGVKost
        Get
            Return CType(Erweiterungen(AkteErweiterung.erwGVKOST), clsADAkte).GVKost
        End Get
    End Property

    Public ReadOnly Property Zahlungen() As clsZahlungen
        Get
            Return CType(Erweiterungen(AkteErweiterung.erwFORDERUNG), clsZahlungen)
        End Get
    End Property

    Public ReadOnly Property Tgp() As clsTilgungsplan
        Get
            ' Alias of TilgungsPlan with the same register check and the same per-call behaviour.
            Return TilgungsPlan
        End Get
    End Property

    Public ReadOnly Property TilgungsPlan() As clsTilgungsplan
        Get
            ' Outside the DR2 register there is no plan and Nothing is returned.
            If Register = eSperren.DR2 Then
                Dim plan As clsTilgungsplan = Nothing
                ' Listeners get the chance to supply a plan; if plan is still Nothing afterwards,
                ' a new one is built, so each read without such a listener yields a separate
                ' object.
                RaiseEvent HalloTilgungsplan(plan)
                If plan Is Nothing Then plan = New clsTilgungsplan(Me)
                Return plan
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property HatTilgungsplan() As Boolean
        Get
            ' Counts stored plan entries and does not look at the register, unlike TilgungsPlan.
            Return Erw_Anzahl(AkteErweiterung.erwTILGUNGSPLAN) > 0
        End Get
    End Property

    Public ReadOnly Property NichtAngetroffen() As clsNichtAngetroffene
        Get
            Return CType(Erweiterungen(AkteErweiterung.erwNICHTANGETROFFEN), clsNichtAngetroffene)
        End Get
    End Property

    Public ReadOnly Property Titel() As clsTitel
        Get
            Return CType(Erweiterungen(AkteErweiterung.erwTITEL), clsTitel)
        End Get
    End Property

    Public ReadOnly Property Adresse(ByVal Typ As eAdresse, Optional ByVal Index As Integer = 1) As Workshop.WSRtmNet.Adresse
        Get
            ' Index is used only for debtors and third-party debtors; every other type ignores it,
            ' and an unlisted type gives Nothing.
            Select Case Typ
                Case eAdresse.Glbiger
                    Return Glaeubiger
                Case eAdresse.GlVertr
                    Return GlaeubigerVertreter
                Case eAdresse.Schldner
                    Return Schuldner(Index)
                Case eAdresse.SchVertr
                    Return SchVertreter
                Case eAdresse.DrittSchldner
                    Return DrittSchuldner(Index)
                Case eAdresse.Kostenschldner
                    Return KostenSchuldner
                Case eAdresse.Zahlungsempfnger
                    Return Zahlungsempfaenger
                Case eAdresse.Weiterleitung
                    Return AdrAGWeiterleitung
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property

    Public Property NeuesKR2022() As Boolean
        Get
            Dim wert As String = Nothing
            ' Outside DR2, wert stays Nothing, Len(Nothing) is 0, and the result comes from the
            ' order date alone.
            If mRegister = eSperren.DR2 Then wert = [Property](KR2022)
            If Len(wert) > 0 Then
                ' A stored "-1" gives True and a stored "0" gives False even when the order date
                ' is past the threshold.
                Return Val(wert) <> 0
            Else
                Return clsCommon.JulianDay(AuftragsEingang) >= 2459520
            End If
        End Get
        Set(ByVal Value As Boolean)
            ' Assignments outside DR2 are silently dropped.
            If mRegister = eSperren.DR2 Then [Property](KR2022) = CStr(clsRtm.IntVal(Value))
        End Set
    End Property

    Public Property NeuesKR2025() As Boolean
        Get
            Dim wert As String = Nothing
            If mRegister = eSperren.DR2 Then wert = [Property](KR2025)
            If Len(wert) > 0 Then
                Return Val(wert) <> 0
            Else
                Return clsCommon.JulianDay(AuftragsEingang) >= GebuehrenErmittlung.DatumKV2025()
            End If
        End Get
        Set(ByVal Value As Boolean)
            ' Writes both flags with opposite values, so setting False does not clear the choice
            ' but turns KR2022 on; KRTabelle then reports krTab2022 even for an early order date.
            If mRegister = eSperren.DR2 Then
                [Property](KR2025) = CStr(clsRtm.IntVal(Value))
                [Property](KR2022) = CStr(clsRtm.IntVal(Not Value))
            End If
        End Set
    End Property

    Public Property KRTabelle() As eKRTabelle
        Get
            Dim wert As String = Nothing
            ' Order of precedence: a nonzero KR2025 wins, then a non-empty KR2022 decides between
            ' 2022 and 2013, and only when KR2022 is empty does the order date decide.
            If mRegister = eSperren.DR2 Then
                wert = [Property](KR2025)
                If Val(wert) <> 0 Then Return eKRTabelle.krTab2025
                ' If KR2025 holds "0" and KR2022 is empty, wert ends up empty and the date rule
                ' applies, so a zero KR2025 alone does not force an older table.
                wert = [Property](KR2022)
            End If
            If Len(wert) > 0 Then
                If Val(wert) <> 0 Then
                    Return eKRTabelle.krTab2022
                Else
                    Return eKRTabelle.krTab2013
                End If
            Else
                ' Date rule, with the newest threshold checked first: an order on or after
                ' DatumKV2025 gives krTab2025, one at or past the fixed day number gives
                ' krTab2022, anything earlier gives krTab2013.
                Dim jd As Integer = clsCommon.JulianDay(AuftragsEingang)
                If jd >= GebuehrenErmittlung.DatumKV2025() Then
                    Return eKRTabelle.krTab2025
                ElseIf jd >= 2459520 Then
                    Return eKRTabelle.krTab2022
                Else
                    Return eKRTabelle.krTab2013
                End If
            End If
        End Get
        Set(ByVal Value As eKRTabelle)
            ' Writes the keys regardless of register; krTab2013 stores Nothing in both keys, so if
            ' the store reads that back as empty, the getter uses the date rule instead of forcing
            ' the 2013 table.
            Select Case Value
                Case eKRTabelle.krTab2013
                    [Property](KR2022) = Nothing
                    [Property](KR2025) = Nothing
                Case eKRTabelle.krTab2022
                    [Property](KR2022) = "-1"
                    [Property](KR2025) = Nothing
                Case eKRTabelle.krTab2025
                    [Property](KR2022) = Nothing
                    [Property](KR2025) = "-1"
            End Select
        End Set
    End Property

    Public Property EingangElektronisch() As Boolean
        Get
            ' A missing or empty value reads as False; otherwise any nonzero IntVal means True.
            Dim wert As String = [Property]("EingangElektronisch")
            Dim erg As Boolean
            If Len(wert) > 0 Then erg = clsRtm.IntVal(wert) <> 0
            Return erg
        End Get
        Set(ByVal Value As Boolean)
            [Property]("EingangElektronisch") = CStr(clsRtm.IntVal(Value))
        End Set
    End Property

    Public Property BehoerdenAuftrag() As Boolean
        Get
            Dim wert As String = [Property]("BehoerdenAuftrag")
            Dim erg As Boolean
            If Len(wert) > 0 Then erg = clsRtm.IntVal(wert) <> 0
            Return erg
        End Get
        Set(ByVal Value As Boolean)
            [Property]("BehoerdenAuftrag") = CStr(clsRtm.IntVal(Value))
        End Set
    End Property

    Public Function GibAnzahlStatistik(ByVal Key As eStatistikNeu, Optional ByVal MussImErledigtDatum As Boolean = False) As Integer
        Dim i As Integer
        Dim anzahl As Integer = 0
        ' A negative key returns 0 without touching the statistics extension.
        If CInt(Key) > -1 Then
            Dim stat As clsStatistikNeu = StatistikNeu
            For i = 1 To stat.Count
                With stat(i)
                    ' Entries are indexed from 1, and their KZ text is compared by numeric value
                    ' with the enum's integer value.
                    If Val(.KZ) = CInt(Key) Then
                        If MussImErledigtDatum Then
                            ' With MussImErledigtDatum only entries that have a completion date
                            ' are counted.
                            If Len(.ErledigungsDatum) > 0 Then anzahl += 1
                        Else
                            anzahl += 1
                        End If
                    End If
                End With
            Next
        End If
        Return anzahl
    End Function

    Public Property [ReadOnly]() As Boolean
        Get
            Return mReadOnly
        End Get
        Set(ByVal Value As Boolean)
            mReadOnly = Value
        End Set
    End Property

    Public Property Abschliessen() As Boolean
        Get
            Return mAbschliessen
        End Get
        Set(ByVal Value As Boolean)
            mAbschliessen = Value
        End Set
    End Property

    Public Property FristVermerk() As String
        Get
            ' Free text in the properties extension, separate from the header-backed Frist, yet it
            ' raises the same chgFrist event.
            Return [Property]("Frist")
        End Get
        Set(ByVal Value As String)
            [Property]("Frist") = Value
            DoChangeEvent(ChangeEvents.chgFrist, 0)
        End Set
    End Property

    Public ReadOnly Property StapelName() As String
        Get
            If Allgemein.StapelNamen IsNot Nothing Then
                ' The header stack number starts at 0 while the name list is read from index 1, so
                ' stack 0 maps to StapelNamen(1).
                Return Allgemein.StapelNamen(mDRHeader.Stapel + 1)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Property AuslagenPauschale(ByVal Index As Integer) As Double
        Get
            ' Only indices 1 to 9 are valid and map to the keys "AP1" to "AP9"; any other index
            ' raises runtime error 9.
            If Index > 0 AndAlso Index <= 9 Then
                Return clsRtm.WSVal([Property]("AP" & CStr(Index)))
            Else
                Err.Raise(9, TypeName(Me) & ".AuslagenPauschale", "Der Index " & CStr(Index) & " für die Auslagenpauschale ist nicht zulässig")
            End If
        End Get
        Set(ByVal Value As Double)
            If Index > 0 AndAlso Index <= 9 Then
                ' Amounts are stored as text with two decimals through WSStr, and each change
                ' raises chgKR.
                [Property]("AP" & CStr(Index)) = clsRtm.WSStr(Value, 2, False, False)
                DoChangeEvent(ChangeEvents.chgKR, 0)
            Else
                Err.Raise(9, TypeName(Me) & ".AuslagenPauschale", "Der Index " & CStr(Index) & " für die Auslagenpauschale ist nicht zulässig")
            End If
        End Set
    End Property

    Public Property Juristisch() As Boolean
        Get
            ' Read with Val while SchVertreterAnwalt uses IntVal; in both, an empty value means
            ' False.
            Return Val([Property]("JurPerson")) <> 0
        End Get
        Set(ByVal Value As Boolean)
            [Property]("JurPerson") = CStr(clsRtm.IntVal(Value))
            DoChangeEvent(ChangeEvents.chgSchuldner, 0)
        End Set
    End Property

    Public Property SchVertreterAnwalt() As Boolean
        Get
            Return clsRtm.IntVal([Property]("SchVAnwalt")) <> 0
        End Get
        Set(ByVal Value As Boolean)
            [Property]("SchVAnwalt") = CStr(clsRtm.IntVal(Value))
            DoChangeEvent(ChangeEvents.chgSchuldner, 0)
        End Set
    End Property

    Public Property Uebernahme() As Boolean
        Get
            Return mUebernahme
        End Get
        Set(ByVal Value As Boolean)
            mUebernahme = Value
        End Set
    End Property

    Public Property NoRecordSearch() As Boolean
        Get
            Return mNoRecordSearch
        End Get
        Set(ByVal Value As Boolean)
            mNoRecordSearch = Value
        End Set
    End Property

    Public Property Parent() As clsRegister
        Get
            Return RegisterObject
        End Get
        Set(ByVal Value As clsRegister)
            ' Set once only; later assignments, including Nothing, are ignored, and because the
            ' field is WithEvents its register events reach this record.
            If RegisterObject Is Nothing Then RegisterObject = Value
        End Set
    End Property

    Public Property Changed() As Boolean
        Get
            Return mDirty
        End Get
        Set(ByVal Value As Boolean)
            ' While the record is read-only, the dirty flag can be neither set nor cleared.
            If Not mReadOnly Then mDirty = Value
        End Set
    End Property

    Public ReadOnly Property LebDR() As Boolean
        Get
            Return mLebDR
        End Get
    End Property

    Public ReadOnly Property Jahr() As Integer
        Get
            Return mJahr
        End Get
    End Property

    Public ReadOnly Property Nummer() As Integer
        Get
            Return mNummer
        End Get
    End Property

    Private Function EuroAkte() As Boolean
        ' Field 40 marks a euro record when its first character code is 64 ("@") or higher; an
        ' empty field gives False.
        If Len(mAkte(40)) > 0 Then
            If AscW(mAkte(40)) >= 64 Then EuroAkte = True
        End If
    End Function

    Public Property RechneNach497() As Boolean
        Get
            Return mPar497
        End Get
        Set(ByVal Value As Boolean)
            mPar497 = Value
            ' Stored as CStr of the Boolean, so the property holds "True" or "False" rather than
            ' the IntVal text used by the other flags; the getter reads only the field, not the
            ' property.
            [Property]("PAR497") = CStr(mPar497)
        End Set
    End Property

    Private Sub NachEuro(ByRef Wert As String)
        ' Converts the numeric text in place and re-formats it with two decimals; an empty value
        ' is left unchanged.
        If Len(Wert) > 0 Then Wert = clsRtm.WSStr(clsRtm.ConvertEuro(clsRtm.WSVal(Wert), True), 2, False, False)
    End Sub

    Public Sub MachOriginalNamen()
        Dim anzahl As Integer
        Dim namen(1) As String
        Dim i As Integer
        ' Old name entries are dropped first so that rebuilding cannot leave entries from earlier
        ' debtors behind.
        Erw_Loeschen(AkteErweiterung.erwORIGINALNAME, -1)
        For i = 4 To 5
            ' Trims fields 4, 5, 14 and 15 in the record itself before saving, so the record's own
            ' fields change too.
            mAkte(i) = RTrim(mAkte(i))
            mAkte(i + 10) = RTrim(mAkte(i + 10))
        Next
        ' Entry 1 takes fields 4 and 5, entry 2 takes fields 14 and 15, and debtor entries follow
        ' from 3.
        Erw_Speichern(AkteErweiterung.erwORIGINALNAME, 1, mAkte, 4, 2)
        Erw_Speichern(AkteErweiterung.erwORIGINALNAME, 2, mAkte, 14, 2)
        anzahl = Erw_Anzahl(AkteErweiterung.erwSCHULDNER)
        For i = 1 To anzahl
            ' Extension debtor i is read as Schuldner(i + 1); with two extension debtors, entries
            ' 3 and 4 come from Schuldner(2) and Schuldner(3).
            namen(0) = RTrim(Schuldner(i + 1).Name1)
            namen(1) = RTrim(Schuldner(i + 1).Name2)
            Erw_Speichern(AkteErweiterung.erwORIGINALNAME, 2 + i, namen, 0, 2)
        Next
    End Sub

    Public ReadOnly Property HatGlVertreter() As Boolean
        Get
            ' Presence is judged only by a non-empty field, so a single space counts as present.
            Return Len(mAkte(9)) > 0
        End Get
    End Property

    Public ReadOnly Property HatSchVertreter() As Boolean
        Get
            Return Len(mAkte(18)) > 0
        End Get
    End Property

    Public ReadOnly Property HatKostenschuldner() As Boolean
        Get
            ' Both Has-checks depend only on Name1 of the payment route being non-empty.
            Return Len(Zahlungsweg(eZahlungsweg.KSchuldner).Name1) > 0
        End Get
    End Property

    Public ReadOnly Property HatZahlungsempfaenger() As Boolean
        Get
            Return Len(Zahlungsweg(eZahlungsweg.ZEmpfaenger).Name1) > 0
        End Get
    End Property

    Public ReadOnly Property DruckWaehrung() As String
        Get
            ' String comparison with the same "@" limit as EuroAkte; an empty field sorts below
            ' "@" and gives " DM", and the leading space lets the result follow an amount
            ' directly.
            If mAkte(40) >= "@" Then
                Return " EUR"
            Else
                Return " DM"
            End If
        End Get
    End Property

End Class
