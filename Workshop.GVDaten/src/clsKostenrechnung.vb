' Keeps the cost lines of one case file (Akte) as a collection of clsKostenZeile records, each an
' 11-field string array whose slot order is fixed by eFelder. Callers add lines through Add, which
' fills in default order numbers, then read filtered totals and page counts through the Summe and
' AnzahlSeiten loops, filtered by storage type (eKBSpeicher) and order number. Summe and
' AnzahlSeiten store their order-number filter in mLetzteAuftragsNr before looping. mMaxAuslagen
' is filled lazily. SummeGesamt and OffeneSumme call ReCalcAP first, so the line with KVNr
' mKVAPNummer is brought up to date before totals are taken. Save adds this collection's fee and
' mKVAPNummer totals to the order's clsAPCheck and writes the Akte.
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.GVDaten.Enums

Public Class clsKostenrechnung
    Inherits BasisErweiterung

#Region "Member"
    ''' <summary>
    ''' Order-number filter of the last Summe or AnzahlSeiten call; vbNullString means no filter,
    ''' and Summe compares lines against this field rather than its parameter.
    ''' </summary>
    Private mLetzteAuftragsNr As String
    ''' <summary>
    ''' Result of GebuehrNeu for mKVAPNummer at a base of 1000; zero means not yet computed, and
    ''' RestAuslagenPauschale fills it on first use.
    ''' </summary>
    Private mMaxAuslagen As Double
    ''' <summary>
    ''' Starts True, so the setter only reacts once a caller switches it off and back.
    ''' </summary>
    Private mAutoVorbehaltene As Boolean = True
    ''' <summary>
    ''' Order number read from Akte.Kosten.AuftragNummer at construction; it forms the default "Z"
    ''' order number in Add and selects the clsAPCheck in Save and ReCalcAP, where 0 or less
    ''' disables that lookup.
    ''' </summary>
    Private mAuftrag As Integer
    Private mRestVorschussUeberweisen As Boolean
    Private mAPManuell As Boolean
    ''' <summary>
    ''' KVNr used to find the mKVAPNummer line; set only in the constructor, so it stays Nothing
    ''' when no Akte is attached.
    ''' </summary>
    Private ReadOnly mKVAPNummer As String
#End Region

#Region "Initialisierung"

    ''' <summary>
    ''' normaler Constructor
    ''' </summary>
    ''' <param name="Parent">Erweiterungs-Container</param>
    Friend Sub New(ByVal Parent As clsAlleErweiterungen)
        MyBase.New(Parent, AkteErweiterung.erwKR)
        ' Without an Akte, mKVAPNummer stays Nothing and mAuftrag stays 0.
        If Akte IsNot Nothing Then
            mKVAPNummer = Akte.KVAPNummer
            mAuftrag = Akte.Kosten.AuftragNummer
        End If
    End Sub

    ''' <summary>
    ''' alternativer Constructor
    ''' </summary>
    ''' <param name="Akte">aktuelle Akte</param>
    Friend Sub New(ByVal Akte As DRAkte)
        ' Reads Akte.Erweiterungen, so Akte must not be Nothing here.
        Me.New(Akte.Erweiterungen)
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Liefert einen Satz über seinen Index
    ''' </summary>
    ''' <param name="Index">Index des Satzes</param>
    ''' <returns>gesuchter Satz, sofern vorhanden</returns>
    Default Public Overrides ReadOnly Property Item(ByVal Index As Integer) As BasisErwSatz
        Get
            Dim RV As BasisErwSatz = Nothing

            ' Indices are 1-based: 1 to Count are valid, and Count(False, Nothing) equals the
            ' unfiltered base count; 0, negatives and larger values return Nothing.
            If Index > 0 AndAlso Not Index > Count(False, Nothing) Then
                ' Reuses a record already held by FindItem; only otherwise wraps the raw Inhalt in
                ' a new clsKostenZeile for this index.
                RV = If(FindItem(Index), New clsKostenZeile(Me, Index, Inhalt))
            End If

            Return RV
        End Get
    End Property

    ''' <summary>
    ''' Liefert einen einzelnen Kostensatz
    ''' </summary>
    ''' <param name="Index">Index des Kostensatzes</param>
    ''' <returns>gesuchter Kostensatz</returns>
    Public Shadows ReadOnly Property Position(ByVal Index As Integer) As clsKostenZeile
        Get
            Dim PosRet As BasisErwSatz = Me(Index)
            ' DirectCast of Nothing yields Nothing, so an out-of-range index gives Nothing instead
            ' of an exception.
            Return DirectCast(PosRet, clsKostenZeile)
        End Get
    End Property

    ''' <summary>
    ''' liefert die aktuelle Zeile
    ''' </summary>
    Public Overrides ReadOnly Property Current As BasisErwSatz
        Get
            Return Me(EnumIndex)
        End Get
    End Property

    ''' <summary>
    ''' Nummer des Auftrags
    ''' </summary>
    ''' <returns></returns>
    Public Property Auftrag As Integer
        Get
            Return mAuftrag
        End Get
        Set(ByVal value As Integer)
            mAuftrag = value
        End Set
    End Property

    ''' <summary>
    ''' Ist der Vorschuss zu überweisen?
    ''' </summary>
    Public Property RestVorschussUeberweisen As Boolean
        Get
            Return mRestVorschussUeberweisen
        End Get
        Set(ByVal value As Boolean)
            mRestVorschussUeberweisen = value
        End Set
    End Property



    ''' <summary>
    ''' Automatische Buchung der vorbehaltenen Kosten
    ''' beim Öffnen der Akte
    ''' </summary>
    ''' <returns>der aktuelle Zustand</returns>
    Public Property AutoVorbehalteneKosten As Boolean
        Get
            Return mAutoVorbehaltene
        End Get
        Set(ByVal value As Boolean)
            ' Setting the value it already has does nothing; only a real change calls
            ' AddVorbehaltene or RemoveVorbehaltene.
            If value <> mAutoVorbehaltene Then
                mAutoVorbehaltene = value
                If mAutoVorbehaltene Then
                    AddVorbehaltene()
                Else
                    RemoveVorbehaltene()
                End If
            End If
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Fügt eine neue Kostenzeile hinzu
    ''' </summary>
    ''' <returns>die neue Kostenzeile</returns>
    Public Overloads Function Add(ByVal AuftragsNr As String, _
                                  ByRef Datum As String, _
                                  ByRef KVNr As String, _
                                  ByRef Bezeichnung As String, _
                                  ByVal Anzahl As Integer, _
                                  ByVal Wert As Double, _
                                  ByVal Bezahlt As Double, _
                                  ByVal KBSpeicher As eKBSpeicher, _
                                  ByVal Status As eKostenStatus, _
                                  Optional ByRef ZuKVNr As String = Nothing, _
                                  Optional ByRef Reserve As String = Nothing) As clsKostenZeile
        Dim StandardNr As String = String.Empty

        ' Any number starting with "V" or "v" is replaced, so a caller-given suffix is ignored:
        ' with two existing Vorpfaendungen, "V9" becomes "V3".
        If Left(UCase(AuftragsNr), 1) = "V" Then
            If Akte.HatVorpfaendung Then
                AuftragsNr = "V" & CStr(Akte.AnzahlVorpfaendungen + 1)
            Else
                AuftragsNr = "V1"
            End If
        Else
            ' Only the non-V branch builds a default; an empty AuftragsNr falls here because Left
            ' of "" is "", e.g. mAuftrag 3 gives "Z3" and mAuftrag 0 gives "Z1".
            StandardNr = "Z"
            If mAuftrag > 0 Then
                StandardNr &= CStr(mAuftrag)
            Else
                StandardNr &= "1"
            End If
        End If
        ' Only empty input takes the default; a given "Z5" is kept as is, and V numbers are never
        ' empty at this point.
        If Len(AuftragsNr) = 0 Then AuftragsNr = StandardNr

        ' Field order must match eFelder in clsKostenZeile; enums are stored as their integer
        ' strings, Double values via ToString, and omitted optionals as Nothing.
        Dim Felder() As String = {AuftragsNr, Datum, KVNr, Bezeichnung, Anzahl.ToString(), Wert.ToString(), Bezahlt.ToString(), CInt(KBSpeicher).ToString(), CInt(Status).ToString(), ZuKVNr, Reserve}

        ' Index 0 marks a line not yet stored; the base Add returns the stored record, which is
        ' cast back to clsKostenZeile.
        Return DirectCast(Add(New clsKostenZeile(Me, 0, Felder)), clsKostenZeile)
    End Function

    Private Sub AddVorbehaltene()

    End Sub

    Private Sub RemoveVorbehaltene()

    End Sub

    ''' <summary>
    ''' Dummy-Funktion, um die Löschung aller bearbeiteten Sätze anzustossen
    ''' </summary>
    ''' <returns></returns>
    Public Function Save() As Boolean
        Dim AP As clsKostenZeile = Nothing
        Dim LetzterAP As clsAPCheck = Nothing

        If Akte IsNot Nothing Then
            With Akte
            ' Without a positive order number no totals are accumulated and the Akte is not
            ' written.
            If mAuftrag > 0 Then
                LetzterAP = .Kosten.Rechnung(mAuftrag)
                If LetzterAP IsNot Nothing Then
                    With LetzterAP
                        ' Totals span all order numbers, leave out reserved-cost contributions
                        ' (MitVorbehalten False) and apply the OhneAnfragen exclusions; they are
                        ' added to what the clsAPCheck already holds.
                        .GebuehrenSumme += Summe(eKBSpeicher.spGebuehren, False, Nothing, False, False, True)
                        .APSumme += Summe(eKBSpeicher.spAuslagenpauschale, False, Nothing, False, False, True)
                    End With
                End If
                ' Runs whenever mAuftrag is positive, even if no clsAPCheck was found for it.
                .Schreiben(False)
            End If
            End With
        End If
        Return F = 0
    End Function

    ''' <summary>
    ''' Ermittelt, ob vorbehaltene Kosten existieren.
    ''' </summary>
    ''' <returns>Vorhanden?</returns>
    Public Function HatVorbehaltene() As Boolean
        Dim KostZ As clsKostenZeile
        Dim RV As Boolean

        ' Stops at the first reserved line; an empty collection returns False.
        For Each KostZ In Me
            If KostZ.KBSpeicher = eKBSpeicher.spVorbehalten Then
                RV = True
                Exit For
            End If
        Next

        Return RV
    End Function

    ''' <summary>
    ''' Liefert eine Kostenzeile
    ''' </summary>
    ''' <param name="KVNr">gewünschte Kostenstelle</param>
    ''' <returns>gewünschte Kostenzeile, sofern vorhanden</returns>
    Public Function GibKostenzeile(ByVal KVNr As String) As clsKostenZeile
        Dim RV As clsKostenZeile = Nothing

        ' Each item is implicitly cast to clsKostenZeile; the first exact KVNr match wins, and
        ' Nothing is returned if none matches.
        For Each RV In Me
            With RV
            If .KVNr = KVNr Then Return RV
            End With
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Ermittelt, ob eine bestimmte Kostenstelle vorhanden ist.
    ''' </summary>
    ''' <param name="KVNr">gewünschte Kostenstelle</param>
    ''' <returns>schon vorhanden?</returns>
    Public Function HatKV(ByVal KVNr As String) As Integer
        ' Despite the Boolean-sounding name this returns the 1-based Index of the first matching
        ' line, or 0 when absent, so callers test for a value above 0.
        Return FindeKV(KVNr)
    End Function

    ''' <summary>
    ''' Ermittelt, ob die Kostenstelle vorhanden ist.
    ''' </summary>
    ''' <returns>schon vorhanden?</returns>
    Public Function HatKV711() As Integer
        Return FindeKV("711")
    End Function

    ''' <summary>
    ''' Ermittelt, ob die Kostenstelle vorhanden ist.
    ''' </summary>
    ''' <returns>schon vorhanden?</returns>
    Public Function HatKV712() As Integer
        Return FindeKV("712")
    End Function

    ''' <summary>
    ''' Ermittelt, ob die Auslagenpauschale vorhanden ist.
    ''' </summary>
    ''' <returns>schon vorhanden?</returns>
    Public Function HatAuslagenpauschale() As Integer
        ' When mKVAPNummer is Nothing, VB string equality treats it as "", so a line with an empty
        ' KVNr would match.
        Return FindeKV(mKVAPNummer)
    End Function

    ''' <summary>
    ''' Shadows the base Count so that filtered counts are possible; with no arguments it returns
    ''' the plain base count.
    ''' </summary>
    Public Shadows ReadOnly Property Count(Optional ByVal FilledOnly As Boolean = False, Optional ByVal AuftragsNr As String = Nothing) As Integer
        Get
            Dim RV As Integer
            Dim Zeile As clsKostenZeile

            ' An order-number filter always implies FilledOnly, so after this line the outer
            ' condition depends on FilledOnly alone.
            If Len(AuftragsNr) > 0 AndAlso Not FilledOnly Then FilledOnly = True
            ' An empty collection returns 0 without looping.
            If MyBase.Count > 0 Then
                If FilledOnly OrElse Len(AuftragsNr) > 0 Then
                    For Each Zeile In Me
                        With Zeile
                            ' Counts lines with Anzahl above 0, e.g. lines with Anzahl 2, 0 and 1
                            ' give 2.
                            If FilledOnly AndAlso Len(AuftragsNr) = 0 Then
                                If .Anzahl > 0 Then
                                ' Möglich, dass alle 0 werden
                                    RV += 1
                                End If
                            ElseIf FilledOnly AndAlso Len(AuftragsNr) > 0 Then
                                If .Anzahl > 0 Then
                                    ' Möglich, dass alle 0 werden
                                    If .AuftragsNr = AuftragsNr Then RV += 1
                                End If
                            End If
                        End With
                    Next
                Else
                    ' No filter: every line counts, including those with Anzahl 0.
                    RV = MyBase.Count
                End If
            End If
            Return RV
        End Get
    End Property

    ''' <summary>
    ''' These wrappers all use DoThemAll False, DoOffen False and MitVorbehalten True, so reserved
    ''' lines add the matching category amount from Akte.VorbehalteneKosten.
    ''' </summary>
    Public Function SummeWegegeld(Optional ByVal AuftragsNr As String = Nothing) As Double
        Return Summe(eKBSpeicher.spWegegeld, False, AuftragsNr, False, True, False)
    End Function

    ''' <summary>
    ''' Here the type is spVorbehalten itself, so reserved lines add their own Betrag, even when
    ''' Anzahl is 0.
    ''' </summary>
    Public Function SummeVorbehaltene(Optional ByVal AuftragsNr As String = Nothing) As Double
        Return Summe(eKBSpeicher.spVorbehalten, False, AuftragsNr, False, True, False)
    End Function

    Public Function SummeReisekosten(Optional ByVal AuftragsNr As String = Nothing) As Double
        Return Summe(eKBSpeicher.spReisekosten, False, AuftragsNr, False, True, False)
    End Function

    Public Function SummeKleinbetraege(Optional ByVal AuftragsNr As String = Nothing) As Double
        Return Summe(eKBSpeicher.spKleinBetraege, False, AuftragsNr, False, True, False)
    End Function

    Public Function SummeSonstigeAuslagen(Optional ByVal AuftragsNr As String = Nothing) As Double
        Return Summe(eKBSpeicher.spSonstigeAuslagen, False, AuftragsNr, False, True, False)
    End Function

    Public Function SummeAuslagen10B(Optional ByVal AuftragsNr As String = Nothing) As Double
        Return Summe(eKBSpeicher.spAuslagenSP10B, False, AuftragsNr, False, True, False)
    End Function

    ''' <summary>
    ''' OhneAnfragen True leaves out lines with KVNr "440" and "442".
    ''' </summary>
    Public Function SummeGebuehren(Optional ByVal AuftragsNr As String = Nothing, Optional ByVal OhneAnfragen As Boolean = False) As Double
        Return Summe(eKBSpeicher.spGebuehren, False, AuftragsNr, False, True, OhneAnfragen)
    End Function

    Public Function SummeDokuPauschale(Optional ByVal AuftragsNr As String = Nothing) As Double
        Return Summe(eKBSpeicher.spDokupauschale, False, AuftragsNr, False, True, False)
    End Function

    ''' <summary>
    ''' Ist die Auslagenpauschale bereits manuell geändert worden?
    ''' </summary>
    Public Property APManuell As Boolean
        Get
            Return mAPManuell
        End Get
        Set(ByVal value As Boolean)
            mAPManuell = value
        End Set
    End Property

    ''' <summary>
    ''' OhneAnfragen True leaves out lines with KVNr exactly "716." (with the dot).
    ''' </summary>
    Public Function SummeAuslagenPauschale(Optional ByVal AuftragsNr As String = Nothing, Optional ByVal OhneAnfragen As Boolean = False) As Double
        Return Summe(eKBSpeicher.spAuslagenpauschale, False, AuftragsNr, False, True, OhneAnfragen)
    End Function

    Public Function SummeGesamt(Optional ByVal AuftragsNr As String = Nothing) As Double
        ' Updates the mKVAPNummer line first; DoThemAll then adds the Betrag of every line in the
        ' order filter, and lines with Anzahl 0 or less count only if reserved.
        ReCalcAP()
        Return Summe(eKBSpeicher.spVorbehalten, True, AuftragsNr, False, True, False)
    End Function

    Public Function OffeneSumme(Optional ByVal AuftragsNr As String = Nothing) As Double
        ' Same selection as SummeGesamt, but each line adds Betrag minus Bezahlt.
        ReCalcAP()
        Return Summe(eKBSpeicher.spVorbehalten, True, AuftragsNr, True, True, False)
    End Function

    Public Function RestAuslagenPauschale(ByVal AlleGespeicherten As Boolean, Optional ByVal AuftragsNr As String = Nothing) As Double
        Dim AuslagenMax As Double
        Dim Gebuehren As Double
        Dim GespeicherteGebuehren As Double
        Dim GespeicherteAP As Double
        Dim Zeile As clsKostenZeile
        Dim RV As Double

        ' Computed once and reused on later calls.
        If mMaxAuslagen = 0 Then
            mMaxAuslagen = GebuehrenErmittlung.GebuehrNeu(mKVAPNummer, 1, 1000, Akte)
        End If
        ' Both Nothing and "" compare equal to vbNullString in VB, so either selects the current
        ' order "Z" & AuftragNummer; this reads Akte, which must be set.
        If AuftragsNr = vbNullString Then AuftragsNr = "Z" & Akte.Kosten.AuftragNummer
        GespeicherteAP = Summe(eKBSpeicher.spAuslagenpauschale, False, AuftragsNr, False, True, True)
        ' Fees of that order only, including reserved fee amounts and excluding "440"/"442".
        Gebuehren = Summe(eKBSpeicher.spGebuehren, False, AuftragsNr, False, True, True)
        ' With no fees AuslagenMax stays 0, so the result before payments is the full
        ' mMaxAuslagen.
        If Gebuehren > 0 Then
            AuslagenMax = GebuehrenErmittlung.GebuehrNeu(mKVAPNummer, 1, Gebuehren, Akte)
        End If
        ' Suppose GebuehrNeu gives 20 at base 1000 and 6 for fees of 30: the remainder is 20 - 6 =
        ' 14.
        AuslagenMax = mMaxAuslagen - AuslagenMax
        AuslagenMax = Runden(Curr_Digits, AuslagenMax, Nothing)
        ' Subtracts Bezahlt of every mKVAPNummer line, whatever its order number.
        If AlleGespeicherten Then
            For Each Zeile In Me
                If Zeile.KVNr = mKVAPNummer Then
                    AuslagenMax -= Zeile.Bezahlt
                End If
            Next
        End If

        ' The result is never negative.
        If AuslagenMax < 0 Then AuslagenMax = 0
        RV = AuslagenMax
        Return RV
    End Function

    Public Function AnzahlSeitenDokuPauschale(Optional ByVal AuftragsNr As String = Nothing) As Integer
        Return AnzahlSeiten(eKBSpeicher.spDokupauschale, AuftragsNr)
    End Function

    ''' <summary>
    ''' Counts the Anzahl of lines whose KVNr is "102", not all fee lines.
    ''' </summary>
    Public Function AnzahlSeitenBeglaubigung(Optional ByVal AuftragsNr As String = Nothing) As Integer
        Return AnzahlSeiten(eKBSpeicher.spGebuehren, AuftragsNr)
    End Function

    Public Function Summe(ByVal Typ As eKBSpeicher, _
                          Optional ByVal DoThemAll As Boolean = False, _
                          Optional ByVal ThisAuftragsNr As String = Nothing, _
                          Optional ByVal DoOffen As Boolean = False, _
                          Optional ByVal MitVorbehalten As Boolean = True, _
                          Optional ByVal OhneAnfragen As Boolean = False) As Double

        Dim KostZ As clsKostenZeile
        Dim RetWert As Double
        Dim Wert As Double
        Dim ValueOK As Boolean
        Dim DoAll As Boolean
        Dim vk As clsKVO

        ' Nothing and "" both have length 0 and select every line.
        DoAll = Len(ThisAuftragsNr) = 0
        If DoAll Then
            mLetzteAuftragsNr = vbNullString
        Else
            mLetzteAuftragsNr = ThisAuftragsNr
        End If

        For Each KostZ In Me
            ValueOK = True
            With KostZ
            If DoAll OrElse .AuftragsNr = mLetzteAuftragsNr Then

                ' The OhneAnfragen exclusions apply only to single-type sums, never with
                ' DoThemAll.
                If Not DoThemAll Then
                    If OhneAnfragen Then
                        If Typ = eKBSpeicher.spGebuehren Then
                            'Akteneinsicht-Anfragen nicht einrechnen
                            If .KVNr = "440" Or .KVNr = "442" Then ValueOK = False
                        ElseIf Typ = eKBSpeicher.spAuslagenpauschale Then
                            'Entfernungskilometer nicht einrechnen
                            If .KVNr = "716." Then ValueOK = False
                        End If
                    End If
                End If

                If ValueOK Then
                    ' Reset for each line, so lines that match no branch add 0.
                    Wert = 0
                    If .KBSpeicher = Typ Or DoThemAll Then
                        ' Lines with Anzahl 0 or less are skipped unless reserved lines are wanted
                        ' and this line is one.
                        If Not .Anzahl > 0 Then
                            If (Not MitVorbehalten _
                            OrElse Not .KBSpeicher = eKBSpeicher.spVorbehalten) _
                            Then Continue For
                        End If
                        If DoOffen Then
                            Wert = .Betrag - .Bezahlt
                        Else
                            Wert = .Betrag
                        End If
                    ElseIf MitVorbehalten Then
                        If .KBSpeicher = eKBSpeicher.spVorbehalten Then
                            If Not .Betrag > 0 Then
                                Continue For
                            End If
                            ' Without an Akte, or for a type not listed below, a reserved line
                            ' adds 0.
                            If Akte IsNot Nothing Then
                                vk = Akte.VorbehalteneKosten
                                Select Case Typ
                                Case eKBSpeicher.spGebuehren
                                    Wert = vk.Gebuehren
                                Case eKBSpeicher.spKleinBetraege
                                    Wert = vk.Kleinbetraege
                                Case eKBSpeicher.spDokupauschale
                                    Wert = vk.DokuPauschale
                                Case eKBSpeicher.spWegegeld
                                    Wert = vk.Wegegeld
                                Case eKBSpeicher.spReisekosten
                                    Wert = vk.Reisekosten
                                Case eKBSpeicher.spAuslagenpauschale
                                    Wert = vk.AuslagenPauschale
                                Case eKBSpeicher.spAuslagenSP10B
                                    Wert = vk.Auslagen10B
                                Case eKBSpeicher.spSonstigeAuslagen
                                    Wert = vk.SonstigeAuslagen
                                End Select
                            End If
                        End If
                    End If

                    RetWert += Wert
                End If
            End If
            End With
        Next

        Runden(Curr_Digits, RetWert, Nothing)
        Return RetWert
    End Function

    Private Function AnzahlSeiten(ByVal Typ As eKBSpeicher, _
                                  Optional ByVal ThisAuftragsNr As String = Nothing) As Integer

        Dim KostZ As clsKostenZeile
        Dim RetMP As Integer
        Dim WertOK As Boolean
        Dim DoAll As Boolean

        ' Sets mLetzteAuftragsNr like Summe, though the loop compares the parameter directly.
        DoAll = Len(ThisAuftragsNr) = 0
        If DoAll Then
            mLetzteAuftragsNr = vbNullString
        Else
            mLetzteAuftragsNr = ThisAuftragsNr
        End If

        For Each KostZ In Me
            With KostZ
            If DoAll OrElse .AuftragsNr = ThisAuftragsNr Then
                ' Only two types give a count: Dokupauschale by storage type, Gebuehren by KVNr
                ' "102"; every other type returns 0.
                If Typ = eKBSpeicher.spDokupauschale Then
                    WertOK = .KBSpeicher = Typ
                ElseIf Typ = eKBSpeicher.spGebuehren Then
                    WertOK = .KVNr = "102"
                Else
                    WertOK = False
                End If
                If WertOK Then
                    ' Anzahl is added without a sign check, so negative counts reduce the total.
                    RetMP += .Anzahl
                End If
            End If
            End With
        Next

        Return RetMP
    End Function

#End Region

#Region "Helper-Functions"

    ''' <summary>
    ''' Returns the Index of the first exact KVNr match; 0 means not found, which relies on indices
    ''' starting at 1.
    ''' </summary>
    Private Function FindeKV(ByVal KVNr As String) As Integer
        Dim KostZ As clsKostenZeile
        Dim RV As Integer

        For Each KostZ In Me
            With KostZ
                If .KVNr = KVNr Then
                    RV = .Index
                    Exit For
                End If
            End With
        Next

        Return RV
    End Function

    Public Sub ReCalcAP()
        Dim AuslagenMax As Double
        Dim Gebuehren As Double
        Dim APBuchhalterisch As Double
        Dim AP As clsAPCheck

        ' A manually changed value (APManuell) is left untouched.
        If mAPManuell Then
        Else
            ' Fees of all orders, without reserved contributions and without "440"/"442".
            Gebuehren = Summe(eKBSpeicher.spGebuehren, False, Nothing, False, False, True)
            If Gebuehren > 0 Then
                ' Only an existing mKVAPNummer line is updated; none is created here.
                Dim APPos As Integer = HatAuslagenpauschale()

                If APPos > 0 Then
                    APBuchhalterisch = 0
                    Dim APKVNummer As String
                    If Akte IsNot Nothing Then
                        APKVNummer = mKVAPNummer
                        ' Adds the fees already recorded for this order and subtracts the amount
                        ' already booked in its APSumme.
                        AP = Akte.Kosten.Rechnung(mAuftrag)
                        If AP IsNot Nothing Then
                            Gebuehren += AP.GebuehrenSumme
                            APBuchhalterisch = AP.APSumme
                        End If
                    Else
                        ' Fallback KVNr used only when no Akte is attached.
                        APKVNummer = "716" ' wenn keine Akte existiert
                    End If
                    ' Suppose GebuehrNeu returns 12 for the combined fees and APSumme is 5: the
                    ' target amount is 7.
                    AuslagenMax = GebuehrenErmittlung.GebuehrNeu(APKVNummer, 1, Gebuehren, Akte) - APBuchhalterisch
                    ' Compared against the current sum over all orders, which includes reserved
                    ' contributions and excludes "716." lines.
                    Dim APBisher As Double = SummeAuslagenPauschale(Nothing, True)

                    If APBisher <> AuslagenMax Then
                        ' Writes only the first mKVAPNummer line found, even when several exist.
                        Position(APPos).Betrag = AuslagenMax
                    End If
                End If
            End If
        End If
    End Sub

#End Region

End Class

''' <summary>
''' Eine einzelne Kostenzeile
''' </summary>
Public Class clsKostenZeile
    Inherits BasisErwSatz

#Region "Initialisierung"

    ''' <summary>
    ''' Konstruktor bei Leseoperation
    ''' </summary>
    ''' <param name="Erweiterung">Zugehörige Erweiterung</param>
    ''' <param name="Index">Index der Kostenzeile</param>
    ''' <param name="Inhalt">Inhalt</param>
    Friend Sub New(ByVal Erweiterung As BasisErweiterung, _
                   ByVal Index As Integer, _
                   ByRef Inhalt() As String)
        ' Index 0 marks a line built by Add and not yet stored; otherwise it is the stored 1-based
        ' position.
        MyBase.New(Erweiterung, Index, Inhalt)
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Slot positions in mInhalt; Add builds its Felder array in exactly this order, so both must
    ''' change together.
    ''' </summary>
    Private Enum eFelder As Integer
        AuftragsNr
        Datum
        KVNr
        Bezeichnung
        Anzahl
        Wert
        Bezahlt
        KBSpeicher
        Status
        ZuKVNr
        Reserve
    End Enum

    ''' <summary>
    ''' normaler und einziger Vergleichscheck über die KVNr
    ''' </summary>
    ''' <param name="other">Vergleichselement</param>
    ''' <returns>Vergleichsergebnis</returns>
    Public Overrides Function CompareTo(ByVal other As BasisErwSatz) As Integer
        Dim KVBase As clsKostenZeile

        ' A record of another type raises InvalidCastException, and a Nothing KVNr on the other
        ' line raises NullReferenceException.
        KVBase = DirectCast(other, clsKostenZeile)
        ' Compares the other line's KVNr with this one's, which reverses the usual sign, so
        ' sorting with it yields descending KVNr order.
        Return KVBase.KVNr.CompareTo(KVNr)
    End Function

    <System.Obsolete("Bitte Property 'Betrag' nutzen", False)> _
    Public Property Wert() As Double
        Get
            ' Reads the same slot 5 (eFelder.Wert) as Betrag.
            Return WSVal(mInhalt(5))
        End Get
        Set(ByVal value As Double)
            ' Stored as text with 2 decimals via WSStr, like Betrag.
            Me(5) = WSStr(value, 2, False, False)
        End Set
    End Property

    ''' <summary>
    ''' => 0
    ''' </summary>
    ''' <returns></returns>
    Public Property AuftragsNr() As String
        Get
            ' Literal 0 is the slot eFelder.AuftragsNr; getters read mInhalt directly, while
            ' setters go through the base indexer.
            Return mInhalt(0)
        End Get
        Set(ByVal value As String)
            Me(eFelder.AuftragsNr) = value
        End Set
    End Property

    ''' <summary>
    ''' => 1
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Property Datum() As String
        Get
            Return mInhalt(eFelder.Datum)
        End Get
        Set(ByVal value As String)
            Me(eFelder.Datum) = value
        End Set
    End Property

    ''' <summary>
    ''' Arrays sind 0-basierend => 2
    ''' </summary>
    ''' <returns>+1 => stimmt mit KVNr überein</returns>
    Public Property KVNr() As String
        Get
            Return mInhalt(eFelder.KVNr)
        End Get
        Set(ByVal value As String)
            Me(eFelder.KVNr) = value
        End Set
    End Property

    ''' <summary>
    ''' => 9
    ''' </summary>
    ''' <returns></returns>
    Public Property ZuKVNr() As String
        Get
            Return mInhalt(eFelder.ZuKVNr)
        End Get
        Set(ByVal value As String)
            Me(eFelder.ZuKVNr) = value
        End Set
    End Property

    ''' <summary>
    ''' => 3
    ''' </summary>
    ''' <returns></returns>
    Public Property Bezeichnung() As String
        Get
            Return mInhalt(eFelder.Bezeichnung)
        End Get
        Set(ByVal value As String)
            Me(eFelder.Bezeichnung) = value
        End Set
    End Property

    ''' <summary>
    ''' => 4
    ''' </summary>
    ''' <returns></returns>
    Public Property Anzahl() As Integer
        Get
            ' The stored text is parsed with IntVal on each read.
            Return IntVal(mInhalt(eFelder.Anzahl))
        End Get
        Set(ByVal value As Integer)
            Me(eFelder.Anzahl) = CStr(value)
        End Set
    End Property

    ''' <summary>
    ''' => 5
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Property Betrag() As Double
        Get
            Return WSVal(mInhalt(eFelder.Wert))
        End Get
        Set(ByVal value As Double)
            ' Stored as text with 2 decimals, so more precise values are not kept as given.
            Me(eFelder.Wert) = WSStr(value, 2, False, False)
        End Set
    End Property

    ''' <summary>
    ''' => 6
    ''' </summary>
    ''' <returns></returns>
    Public Property Bezahlt() As Double
        Get
            Return WSVal(mInhalt(eFelder.Bezahlt))
        End Get
        Set(ByVal value As Double)
            Me(eFelder.Bezahlt) = WSStr(value, 2, False, False)
        End Set
    End Property

    ''' <summary>
    ''' => 7
    ''' </summary>
    ''' <returns></returns>
    Public Property KBSpeicher() As eKBSpeicher
        Get
            ' CType does not check the integer, so an undefined number comes back as an unnamed
            ' eKBSpeicher value.
            Return CType(IntVal(mInhalt(eFelder.KBSpeicher)), eKBSpeicher)
        End Get
        Set(ByVal value As eKBSpeicher)
            Me(eFelder.KBSpeicher) = CStr(value)
        End Set
    End Property

    ''' <summary>
    ''' => 8
    ''' </summary>
    ''' <returns></returns>
    Public Property Status() As eKostenStatus
        Get
            ' Same unchecked integer-to-enum conversion as KBSpeicher.
            Return CType(IntVal(mInhalt(eFelder.Status)), eKostenStatus)
        End Get
        Set(ByVal value As eKostenStatus)
            Me(eFelder.Status) = CStr(value)
        End Set
    End Property

    ''' <summary>
    ''' => 10
    ''' </summary>
    ''' <returns></returns>
    Public Property Reserve() As String
        Get
            Return mInhalt(eFelder.Reserve)
        End Get
        Set(ByVal value As String)
            Me(eFelder.Reserve) = value
        End Set
    End Property

#End Region

End Class
