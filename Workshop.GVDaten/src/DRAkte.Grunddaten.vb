' Gives typed access to one case record: fixed fields held in the 1-based string array mAkte,
' extra records read and written through Erw_Holen, Erw_Speichern and Erw_Loeschen, and named
' values kept through [Property]. Many accessors act only when mRegister is DR1 or DR2 and
' otherwise return the type's default or ignore the write. In DR1 the first debtor and the first
' third-party debtor sit in fixed mAkte slots and later ones in extension records one index lower,
' while ErwInfo(n, 0) supplies the extension counts that bound every index check. Some writes
' raise change events through DoChangeEvent. Failures either raise an error or set clsCommon.F to
' 9 and return Nothing.
Imports Workshop.WSRtmNet

Partial Public Class DRAkte
    Inherits WSRtmNet.WSDispose
    Implements iRecordChecker

    Private Const TYPEN1 As String = "0703333033330333333330007000001111111110000000111111111000011110000070001111100"
    ''' <summary>
    ''' Same per-field format table, used for every register other than DR1.
    ''' </summary>
    Private Const TYPEN2 As String = "0703333033330333333330000000070707007000121772177217711117711101712100000007000"

    'Registeridentifikationen 

    'ganze DR-Nummer-Aufteilung 

    ''' <summary>
    '''  10.201 sagt die Maske
    ''' </summary>
    Public Property DRNr() As String
        Get
            ' The raw number is stored unformatted in field 1, and all display variants below are
            ' derived from it.
            DRNr = mAkte(1)
        End Get
        Set(ByVal Value As String)
            ' The number may be set only once, while field 1 is still empty, unless mUebernahme
            ' allows overwriting it; otherwise error 5 is raised and nothing changes.
            If Len(mAkte(1)) = 0 OrElse mUebernahme Then
                mAkte(1) = Value
                'relle DR-Aufteilung erstellen 
                mNummer = clsRtm.IntVal(Value)
                ' The last two digits are the year and the rest is the running number: 112210
                ' gives mJahr 10, then the integer division leaves mNummer 1122.
                mJahr = mNummer Mod 100
                'dreisteliges Jahr rundet ab 
                mNummer \= 100
            Else
                Err.Raise(5, TypeName(Me) & ".DRNr", "DR-Nummer kann nicht wechseln")
            End If
        End Set
    End Property

    Public ReadOnly Property DRNrMitStrich() As String
        Get
            Dim Nr As String = DRNr
            ' Inserts a hyphen before the last two characters, so "112210" becomes "1122-10".
            Return Left(Nr, Len(Nr) - 2) & "-" & Right(Nr, 2)
        End Get
    End Property

    'Soll  10.201 die DR-Nummer so zeigen: 1122/10
    Private ReadOnly Property DRNrShow() As String
        Get
            ' Same split as DRNrMitStrich but read directly from field 1 and with a slash, so
            ' "112210" becomes "1122/10".
            Return Left(mAkte(1), Len(mAkte(1)) - 2) & "/" & Right(mAkte(1), 2)
        End Get
    End Property

    Public ReadOnly Property DRNrXJustiz As String
        Get
            ' XJustiz variant without the district.
            Return SchoenDRIntern(True, False)
        End Get
    End Property

    'Schöne Nummer bekommen 
    Public ReadOnly Property SchoenDRNr(Optional MitBezirk As Boolean = False) As String
        Get
            ' Display variant; the district is included only on request.
            Return SchoenDRIntern(False, MitBezirk)
        End Get
    End Property

    Private ReadOnly Property SchoenDRIntern(XJustizFormat As Boolean, MitBezirk As Boolean) As String
        Get
            ' All formatted numbers are built by Gemeinsam.CreateDRNummer from the register and
            ' the raw number, so the format is defined there.
            Return Gemeinsam.CreateDRNummer(mRegister, mAkte(1), MitBezirk, XJustizFormat)
        End Get
    End Property

    Public ReadOnly Property SchoenAG As String
        Get
            Dim Gericht As String = String.Empty
            Dim Adr As Adresse = Allgemein.Anwender.AG(Me)
            ' Takes the first address line of the user's court for this record and removes the
            ' word "Amtsgericht" so it can be re-added uniformly below.
            Gericht = Trim(Replace(Adr.Adr1Zeile(), "Amtsgericht", Nothing))
            Adr = Nothing
            ' Names shorter than two characters skip the abbreviation test. Otherwise a leading
            ' "AG" in any case is stripped, so "AG Nord" and "Amtsgericht Nord" both end up as
            ' "Amtsgericht Nord".
            If Not Len(Gericht) < 2 Then
                If UCase(Left(Gericht, 2)) = "AG" Then Gericht = LTrim(Mid(Gericht, 3))
            End If
            Gericht = "Amtsgericht " & Gericht
            Return Gericht
        End Get
    End Property

    Public ReadOnly Property V(ByVal Index As Integer) As String
        Get
            Return I(Index)
        End Get
    End Property

    ''' <summary>
    ''' Liest einen Wert
    ''' </summary>
    ''' <remarks>Kommt von 10.201</remarks>
    Public Property I(ByVal Index As Integer) As String
        Get
            Dim Wert, TypS As String
            I = String.Empty
            ' Valid indices run from 1 to UBound(mAkte); anything else falls to the Else branch,
            ' which raises error 9.
            If Index >= 1 AndAlso Index <= UBound(mAkte) Then
                'Für jeden Typ eine Konstante, dann muss der Type angepasst werden
                If mRegister = Enums.eSperren.DR1 Then
                    TypS = TYPEN1
                    If IstProtest Then
                        ' The Mid statement changes only the local copy: for protest records
                        ' position 8 becomes type 1, so that field is formatted as money. The
                        ' constant itself stays unchanged.
                        Mid(TypS, 8) = "1"
                    End If
                Else
                    TypS = TYPEN2
                End If
                'jetzt wird anhand des Types formatiert
                Wert = mAkte(Index)
                ' The single digit at position Index of the chosen table decides the formatting
                ' branch.
                Select Case Val(Mid(TypS, Index, 1))
                    Case 0
                        Return Wert


                    Case 1, 2
                        'Das sind alles Geld-Werte
                        Dim myFormat As String = "##0.00"
                        If Mid(TypS, Index, 1) = "2" Then
                            myFormat = "##0.000"
                            'Zinsen
                            I = String.Empty
                            If Len(Wert) > 0 Then
                                ' A first character with code above 64 (a letter once uppercased)
                                ' counts as the prefix. A value beginning with "B" followed by a
                                ' number returns "B" plus that number with three decimals, while a
                                ' value starting with a digit gets no prefix.
                                If AscW(UCase(Wert)) > 64 Then
                                    I = Left(Wert, 1)
                                    Wert = Mid(Wert, 2)
                                End If
                            End If
                        End If
                        ' For type 1 nothing is returned inside the Case, so the formatted value
                        ' reaches the final Return Wert.
                        Wert = Format(WSRtmNet.clsRtm.WSVal(Wert), myFormat)
                        If Mid(TypS, Index, 1) = "2" Then
                            Return I & Wert
                        End If

                    Case 3 'ist Datumsfeld, das nicht umgerechnet werden soll
                        Return Wert

                    ' Only six-character values are converted, via clsCommon.JulianDay and then
                    ' Kalenderday. Other lengths fall through and are returned unchanged at the
                    ' end.
                    Case 7 'julianisches Datum
                        If Len(Wert) = 6 Then
                            Return clsCommon.Kalenderday(clsCommon.JulianDay(Wert))
                        End If

                    Case Else
                        ' An unknown type digit shows a message box and then returns the raw
                        ' value.
                        clsRtm.WSMsgBox("Fehler in DRAkte.I" & Chr(13) & _
                            "Dieser Typ wird noch nicht berücksichtigt.", "Fehler", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.None, Nothing)
                End Select

            Else
                Wert = "Feld """ & Index & """ ist nicht in der Akte vorhanden."
                'Halt auch!
                On Error GoTo 0
                Err.Raise(9, TypeName(Me) & ".I", "Feld """ & Index & """ ist nicht in der Akte vorhanden.")
            End If
            'Hoffentlich werden wir das nie benötigen
            Return Wert
        End Get
        Set(value As String)
            ' Writes use the same index range as reads and raise error 9 outside it.
            If Index >= 1 AndAlso Index <= UBound(mAkte) Then
                If Index = 1 Then
                    ' Field 1 goes through DRNr so the number split and the write-once rule apply.
                    DRNr = value
                Else
                    mAkte(Index) = value

                    ' Only these claim-related fields raise chgForderung. Other fields change
                    ' without an event, and setters that write these slots directly into mAkte
                    ' (such as PKHDokuPauschale or AnzahlSeiten) raise no event either.
                    Select Case Index
                        Case 40, 41,
                            54, 55, 56, 57, 58, 59, 60, 61, 62, 63, 64,
                            67, 68
                            DoChangeEvent(Enums.ChangeEvents.chgForderung, 0)
                    End Select
                End If
            Else
                Err.Raise(9, TypeName(Me) & ".I", "Feld ist nicht in der Akte vorhanden")
            End If
        End Set

    End Property


    ' kein Bezug zu V in 10.201
    Public ReadOnly Property AnzahlZahlungswege As Integer
        Get
            If mRegister = Enums.eSperren.DR1 Then
                ' Count taken from extension slot 6 in both registers.
                Return ErwInfo(6, 0)
            Else
                Return ErwInfo(6, 0)
            End If
        End Get
    End Property

    Public ReadOnly Property AnzahlAdressen As Integer
        Get
            ' Starts at 2, adds one for each representative or payee flag that is set, then adds
            ' the counts of debtors, third-party debtors and both kinds of legal representatives.
            ' One claimant representative plus one debtor gives 2 + 1 + 1 = 4.
            Dim Anzahl As Integer = 2
            If HatGlVertreter Then Anzahl += 1
            If HatSchVertreter Then Anzahl += 1
            If HatZahlungsempfaenger Then Anzahl += 1
            Anzahl += AnzahlSchuldner
            Anzahl += AnzahlDrittschuldner
            Anzahl += AnzahlGesetzlVGL
            Anzahl += AnzahlGesetzlVSch
            Return Anzahl
        End Get
    End Property

    Public ReadOnly Property AnzahlDrittschuldner As Integer
        Get
            ' ErwInfo(5, 0) counts only extension records.
            AnzahlDrittschuldner = ErwInfo(5, 0)
            If AnzahlDrittschuldner = 0 Then
                If mRegister = Enums.eSperren.DR1 Then
                    ' DR1 with no extensions counts one third-party debtor when the name in the
                    ' fixed slot is non-empty; Len is used as a Boolean, so any nonzero length is
                    ' True.
                    If Len(DrittSchuldner(1).Name1) Then AnzahlDrittschuldner = 1
                End If
            Else
                If mRegister = Enums.eSperren.DR1 Then
                    ' In DR1 the fixed slot adds one to the extension count: two extensions give
                    ' 3. In DR2 the extension count is the full count.
                    AnzahlDrittschuldner += 1
                End If
            End If
        End Get
    End Property

    Public Property ArtAuftrag As String
        Get
            ' Fixed field 3, passed through without checks or events.
            Return mAkte(3)
        End Get
        Set(value As String)
            mAkte(3) = value
        End Set
    End Property

    Public Property AuftragsEingang As String
        Get
            ' Fixed field 2, passed through without checks or events.
            Return mAkte(2)
        End Get
        Set(value As String)
            mAkte(2) = value
        End Set
    End Property


    Public Property Vermerk(ByVal Zeile As Integer) As String
        Get
            Vermerk = String.Empty
            Select Case mRegister
                Case Enums.eSperren.DR1
                    Select Case Zeile
                        Case 1, 2
                            Vermerk = mAkte(Zeile + 70)
                    End Select
                Case Enums.eSperren.DR2
                    Select Case Zeile
                        Case 1 To 5
                            Vermerk = mAkte(Zeile + 70)
                    End Select
            End Select
        End Get
        Set(ByVal Value As String)
            ' Writes use the same mapping, and line numbers outside the allowed range are ignored
            ' silently.
            Select Case mRegister
                Case Enums.eSperren.DR1
                    Select Case Zeile
                        Case 1, 2
                            mAkte(Zeile + 70) = Value
                    End Select
                Case Enums.eSperren.DR2
                    Select Case Zeile
                        Case 1 To 5
                            mAkte(Zeile + 70) = Value
                    End Select
            End Select
        End Set
    End Property

    'Ergänzungsfeld.
    Public Property Erg(Index As Integer) As String
        Get
            Dim Wert As String = String.Empty

            'Zugrif in Deklarationsmodus
            If WSStart.IstIde Then
                ' When running in the IDE the fallback becomes "Fehler!", so a missing
                ' supplementary value is visible there instead of empty.
                Wert = "Fehler!"
            End If

            ' Reads are 1-based; an unallocated array or an index beyond UBound returns the
            ' fallback.
            If clsRtm.IsBound(mErg) Then
                If Index >= 1 AndAlso _
                Index <= UBound(mErg) Then
                    Wert = mErg(Index)
                End If
            End If
            Return Wert
        End Get
        Set(value As String)
            ' Zero and negative indices are ignored. Otherwise the array grows to exactly Index,
            ' keeping existing values, so setting Erg(5) on an empty array allocates slots 0 to 5.
            If Index > 0 Then
                'Erweiter Array...
                If Not clsRtm.IsBound(mErg) Then
                    ReDim mErg(Index)
                Else
                    If Index > UBound(mErg) Then
                        ReDim Preserve mErg(Index)
                    End If
                End If

                mErg(Index) = value
            End If

        End Set
    End Property

    Public ReadOnly Property AZ() As String
        Get
            ' The reference is kept in field 24 for DR1 only; other registers return Nothing.
            If mRegister = Enums.eSperren.DR1 Then
                Return mAkte(24)
            Else
                Return Nothing
            End If
        End Get
    End Property


    Public Property ErlDatum_4a() As String
        Get
            ErlDatum_4a = String.Empty
            If mRegister = Enums.eSperren.DR1 Then
                ' A non-empty field 25 is passed through clsCommon.DateTo8. Empty values and
                ' non-DR1 registers return an empty string.
                If Len(mAkte(25)) > 0 Then
                    ErlDatum_4a = clsCommon.DateTo8(mAkte(25))
                End If
            End If
        End Get
        Set(ByVal Value As String)
            If mRegister = Enums.eSperren.DR1 Then
                mAkte(25) = Value
            End If
        End Set
    End Property

    'DRAkte(26)"Z post"  in 10.201
    Public Property ZustPost_4b() As Integer
        Get
            ' DR1 stores this count in field 26; other registers read 0, the Integer default.
            If mRegister = Enums.eSperren.DR1 Then
                Return clsRtm.IntVal(mAkte(26))
            End If
        End Get
        Set(ByVal Value As Integer)
            If mRegister = Enums.eSperren.DR1 Then
                ' Zero is stored as an empty string, and IntVal turns it back into 0 on reading.
                mAkte(26) = If(Value = 0, String.Empty, CStr(Value))
            End If
        End Set
    End Property

    Public Property Zust840_4c() As Integer
        Get
            If mRegister = Enums.eSperren.DR1 Then
                ' Same pattern as ZustPost_4b for field 27.
                Return clsRtm.IntVal(mAkte(27))
            End If
        End Get
        Set(ByVal Value As Integer)
            If mRegister = Enums.eSperren.DR1 Then
                mAkte(27) = If(Value = 0, String.Empty, CStr(Value))
            End If
        End Set
    End Property

    Public Property ZustElektronisch() As Integer
        Get
            If mRegister = Enums.eSperren.DR1 Then
                ' Kept as the named value "eZU" instead of a fixed field.
                Return clsRtm.IntVal([Property]("eZU"))
            End If
        End Get
        Set(ByVal Value As Integer)
            If mRegister = Enums.eSperren.DR1 Then
                [Property]("eZU") = Value
            End If
        End Set
    End Property

    Public Property ZustPers_4d() As Integer
        Get
            If mRegister = Enums.eSperren.DR1 Then
                ' Same pattern for field 28.
                Return clsRtm.IntVal(mAkte(28))
            End If
        End Get
        Set(ByVal Value As Integer)
            If mRegister = Enums.eSperren.DR1 Then
                mAkte(28) = If(Value = 0, String.Empty, CStr(Value))
            End If
        End Set
    End Property

    Public Property Protest_4e() As Integer
        Get
            If mRegister = Enums.eSperren.DR1 Then
                ' Same pattern for field 29.
                Return clsRtm.IntVal(mAkte(29))
            End If
        End Get
        Set(ByVal Value As Integer)
            If mRegister = Enums.eSperren.DR1 Then
                mAkte(29) = If(Value = 0, String.Empty, CStr(Value))
            End If
        End Set
    End Property

    Public Property Sonstiges_4f() As String
        Get
            Sonstiges_4f = String.Empty
            If mRegister = Enums.eSperren.DR1 Then
                ' Field 30; empty for registers other than DR1.
                Sonstiges_4f = mAkte(30)
            End If
        End Get
        Set(ByVal Value As String)
            If mRegister = Enums.eSperren.DR1 Then
                mAkte(30) = Value
            End If
        End Set
    End Property

    Public Property PKHDokuPauschale() As Double
        Get
            PKHDokuPauschale = 0
            If mRegister = Enums.eSperren.DR1 Then
                ' Field 60 is parsed with WSVal on reading and written back as text through
                ' clsRtm.WSStr; other registers read 0.
                PKHDokuPauschale = clsRtm.WSVal(mAkte(60))
            End If
        End Get
        Set(ByVal Value As Double)
            If mRegister = Enums.eSperren.DR1 Then
                mAkte(60) = clsRtm.WSStr(Value, 2, False, False)
            End If
        End Set
    End Property

    Public ReadOnly Property Erledigt() As Boolean
        Get
            If mRegister = Enums.eSperren.DR2 Then
                ' DR2 counts as done when mErledigt is set or a completion date exists in field
                ' 76; DR1 always reads False.
                Return mErledigt Or Len(mAkte(76)) > 0
            End If
        End Get
    End Property

    Public Property Erledigung() As String
        Get
            If mRegister = Enums.eSperren.DR2 Then
                Return mAkte(75)
            End If
        End Get
        Set(ByVal Value As String)
            If mRegister = Enums.eSperren.DR2 Then
                mAkte(75) = Value
                mDirty = True
            End If
        End Set
    End Property

    Public Property ErledigungsDatum() As String
        Get
            ErledigungsDatum = String.Empty
            If mRegister = Enums.eSperren.DR2 Then
                ErledigungsDatum = mAkte(76)
            End If
        End Get
        Set(ByVal Value As String)
            If mRegister = Enums.eSperren.DR2 Then
                ' Setting the date sets mDirty and, through field 76, also makes Erledigt True.
                mAkte(76) = Value
                mDirty = True
            End If
        End Set
    End Property

    Public Property Notizen() As String
        Get
            ' Notes are kept in the named value "Notiz" with line breaks encoded as "|", and the
            ' getter decodes them back to CR+LF.
            Dim Notiz As String = [Property]("Notiz")
            Dim k As String = ConvCR(Notiz, False)
            [Property]("Notiz") = Notiz
            Return k
        End Get
        Set(ByVal Value As String)
            [Property]("Notiz") = ConvCR(Value, True)
        End Set
    End Property

    Private Function ConvCR(ByRef Text As String, Optional MachTrenner As Boolean = True) As String
        If MachTrenner Then
            ' Encoding turns each CR into "|" and drops LF, so "a" CR LF "b" becomes "a|b".
            ' Decoding turns every "|" into CR+LF, so a "|" typed by the user reads back as a line
            ' break.
            Return Replace(Replace(Text, vbCr, "|"), vbLf, vbNullString)
        Else
            Return Replace(Text, "|", vbCrLf)
        End If
    End Function


    Public Property Anmerkung() As String
        Get
            Anmerkung = String.Empty
            If mRegister = Enums.eSperren.DR2 Then
                Anmerkung = mAkte(77)
            End If
        End Get
        Set(ByVal Value As String)
            If mRegister = Enums.eSperren.DR2 Then
                ' DR2 only; also sets mDirty.
                mAkte(77) = Value
                mDirty = True
            End If
        End Set
    End Property

    Public ReadOnly Property S(Optional Index As Integer = -1) As clsSchuldner
        Get
            ' Short alias for Schuldner.
            Return Schuldner(Index)
        End Get
    End Property

    Public ReadOnly Property Sch(Optional Index As Integer = -1) As clsSchuldner
        Get
            ' Second alias for Schuldner.
            Return Schuldner(Index)
        End Get
    End Property

    'Jeder Schuldner hat leider einen eigenen Satz 
    Public Property Schuldner(Optional Index As Integer = -1) As clsSchuldner
        Get
            Dim Satz() As String = Nothing  'Ergänzungssatz 
            Dim r As WSRtmNet.clsWSRecord = Nothing 'WSRecord 
            Dim mSameSchuldner As clsSchuldner

            ' A missing or non-positive index means the current debtor. Valid indices are 1 to the
            ' extension count + 1; outside that range F becomes 9 and Nothing is returned.
            If Index <= 0 Then Index = AktuellerSchuldner
            If Index < 1 OrElse Index > ErwInfo(3, 0) + 1 Then
                clsCommon.F = 9
                Exit Property
            End If

            ' Objects are cached in the 0-based mSchuldner at Index - 1 and built on first access.
            ' When the array is unallocated, or shorter than the index, nothing is built and
            ' Nothing is returned.
            If clsRtm.IsBound(mSchuldner) Then
                If Not UBound(mSchuldner) < Index - 1 Then
                    If mSchuldner(Index - 1) Is Nothing Then
                        'Ein neuer Schuldner 
                        mSchuldner(Index - 1) = New clsSchuldner
                        With mSchuldner(Index - 1)
                            ' Debtor 1 comes from fixed fields 14 to 17 and the named value
                            ' "ZUSch"; it has no reference of its own.
                            If Index = 1 Then
                                'Hauptadresse 
                                .Name1 = mAkte(14)
                                .Name2 = mAkte(15)
                                .Strasse = mAkte(16)
                                .PLZOrt = mAkte(17)
                                .Az = String.Empty
                                .Property("ZU") = [Property]("ZUSch")
                            Else
                                ReDim Satz(9)
                                'Hauptadresse alles in einem Feld
                                Erw_Holen(Enums.AkteErweiterung.erwSCHULDNER, Index - 1, Satz, 0, 0)
                                .Name1 = Satz(0)
                                .Name2 = Satz(1)
                                .Strasse = Satz(2) 'Falls mehrere Strassen 
                                .PLZOrt = Satz(3)
                                .Az = Satz(4)
                                .Property("ZU") = Satz(8)
                            End If

                            ' Unless record searching is switched off, the debtor's stored address
                            ' record is looked up.
                            If Not mNoRecordSearch Then
                                'Nochmal für mich
                                r = .AdressSatz
                            End If
                        End With
                    Else
                        'Satz Holen
                        If Not mNoRecordSearch Then
                            mSameSchuldner = mSchuldner(Index - 1)
                            r = mSameSchuldner.AdressSatz
                            mSameSchuldner = Nothing
                        End If
                    End If

                    ' The cache entry always exists at this point, so in practice this runs only
                    ' when an address record was found. That record then completes the object and
                    ' supplies EingestelltAm.
                    If mSchuldner(Index - 1) Is Nothing OrElse _
                    Not r Is Nothing Then
                        'Nur, wenn der Record gesucht
                        FindAdressData(mSchuldner(Index - 1), r)
                        With mSchuldner(Index - 1)
                            .EingestelltAm = r.Fields(DBs.DBs.fAdrEingestelltAm)
                        End With
                    End If
                    ' Keeps the first address record found for any debtor.
                    If EinSchuldner Is Nothing Then
                        EinSchuldner = r
                    End If

                    'Wenn die Klasse lebt, fetten wir den Record mit einem Member der Klasse...
                    Schuldner = mSchuldner(Index - 1)
                Else
                    clsCommon.F = 9 'Feldüberlauf 
                    Exit Property
                End If
            End If
        End Get
        Set(ByVal value As clsSchuldner)
            ' Writes accept one index beyond the current count, which appends a debtor. A Nothing
            ' value is ignored, and an out-of-range index sets F to 9.
            If Not (Index < 1 OrElse Index > (ErwInfo(3, 0) + 2)) Then
                If Not value Is Nothing Then
                    ' A successful write also makes this debtor the current one used by index-less
                    ' reads.
                    mAktuellerSchuldner = Index

                    Dim Satz() As String

                    ' Grows the cache so the appended debtor has a slot.
                    If Index - 1 > UBound(mSchuldner) Then
                        ReDim Preserve mSchuldner(Index - 1)
                    End If
                    mSchuldner(Index - 1) = value
                    With value
                        ' Debtor 1 goes back into fixed fields 14 to 17 and "ZUSch" and raises
                        ' chgSchuldner. Others are saved to extension record Index - 1 using the
                        ' same slot layout as the getter.
                        If Index = 1 Then
                            'Adressteil kommt in die Akte 
                            mAkte(14) = .Name1
                            mAkte(15) = .Name2
                            mAkte(16) = .Strasse
                            mAkte(17) = .PLZOrt
                            [Property]("ZUSch") = .Property("ZU")
                            DoChangeEvent(Enums.ChangeEvents.chgSchuldner, Index)
                        Else
                            ReDim Satz(9)
                            'wichtigste Zuerst 
                            Satz(0) = .Name1
                            Satz(1) = .Name2
                            Satz(2) = .Strasse
                            Satz(3) = .PLZOrt
                            Satz(4) = .Az
                            Satz(8) = .Property("ZU")
                            Erw_Speichern(Enums.AkteErweiterung.erwSCHULDNER, Index - 1, Satz, 0, 0)
                        End If
                    End With
                End If
            Else
                clsCommon.F = 9
            End If
        End Set
    End Property


    Public ReadOnly Property AnzahlSchuldner() As Integer
        Get
            ' An extension count of 2 means three debtors. With no extensions, one debtor exists
            ' only if the fixed name field is filled.
            AnzahlSchuldner = ErwInfo(3, 0)
            If AnzahlSchuldner = 0 Then
                If Len(Schuldner(1).Name1) Then AnzahlSchuldner = 1
            Else
                AnzahlSchuldner += 1
            End If
        End Get
    End Property

    Public Function SchuldnerLoeschen(ByVal Index As Integer) As Boolean
        ' Indices outside 1 to AnzahlSchuldner are ignored.
        If Index >= 1 AndAlso Index <= AnzahlSchuldner Then
            If Index > 1 Then
                ' Later debtors are removed by deleting their extension record, which is one index
                ' lower.
                Erw_Loeschen(Enums.AkteErweiterung.erwSCHULDNER, Index - 1)
            Else
                'Kommt noch ein Schuldner nach 
                If ErwInfo(3, 0) > 0 Then
                    'Ja 
                    Schuldner(1) = Schuldner(2)
                    ' Debtor 2 is copied into the fixed fields first, then its extension record is
                    ' deleted, so the remaining debtors move up by one.
                    Erw_Loeschen(Enums.AkteErweiterung.erwSCHULDNER, 1)
                Else
                    'Nein, spezialIndex Behandlung 
                    EraseI(14, 17)
                    'Falls ein ZU-Text vorhanden 
                    [Property]("ZUSch") = String.Empty
                    'Change Event raisen, weil ZU-Text weggenommen wurde
                    DoChangeEvent(Enums.ChangeEvents.chgSchuldner, 1)
                End If
            End If
        End If

        ' Returns whether the shared error code clsCommon.F is 0; Schuldner sets it to 9 on range
        ' failures, and this method does not reset it.
        Return clsCommon.F = 0

    End Function

    Public Property PKH As Boolean
        Get
            If mRegister = Enums.eSperren.DR2 Then
                ' DR2 marks legal aid with "P" in field 69, and any non-empty value reads as True.
                Return Len(mAkte(69)) > 0
            End If
        End Get
        Set(ByVal Value As Boolean)
            If mRegister = Enums.eSperren.DR2 Then
                If Value Then
                    mAkte(69) = "P"
                Else
                    mAkte(69) = String.Empty
                End If
            End If
        End Set
    End Property

    Public Property PKHAZ() As String
        Get
            PKHAZ = String.Empty
            If mRegister = Enums.eSperren.DR2 Then
                ' Named value "PKHAZ", DR2 only.
                PKHAZ = [Property]("PKHAZ")
            End If
        End Get
        Set(ByVal Value As String)
            If mRegister = Enums.eSperren.DR2 Then
                [Property]("PKHAZ") = Value
            End If
        End Set
    End Property

    Public Property InterneBezNr As String
        Get
            ' The same logical value lives in field 59 for DR1 and field 70 for DR2.
            InterneBezNr = String.Empty
            If mRegister = Enums.eSperren.DR1 Then
                InterneBezNr = mAkte(59)
            ElseIf mRegister = Enums.eSperren.DR2 Then
                InterneBezNr = mAkte(70)
            End If
        End Get
        Set(ByVal Value As String)
            If mRegister = Enums.eSperren.DR1 Then
                mAkte(59) = Value
            ElseIf mRegister = Enums.eSperren.DR2 Then
                mAkte(70) = Value
            End If
        End Set
    End Property

    Public Property KontoAuszugNr() As String
        Get
            If mRegister = Enums.eSperren.DR1 Then
                ' Named value, DR1 only; other registers read Nothing.
                Return [Property]("KONTOAUSZUGNR")
            End If
        End Get
        Set(ByVal Value As String)
            If mRegister = Enums.eSperren.DR1 Then
                [Property]("KONTOAUSZUGNR") = Value
            End If
        End Set
    End Property

    Public Property AnzahlDateien() As Integer
        Get
            If mRegister = Enums.eSperren.DR1 Then
                ' Stored as the named value "ANZAHLDATEIEN" and parsed with IntVal on reading.
                Return clsRtm.IntVal([Property]("ANZAHLDATEIEN"))
            End If
        End Get
        Set(ByVal Value As Integer)
            If mRegister = Enums.eSperren.DR1 Then
                [Property]("ANZAHLDATEIEN") = Value
            End If
        End Set
    End Property

    Public Property AnzahlDokumente() As Integer
        Get
            If mRegister = Enums.eSperren.DR1 Then
                ' Same pattern for "ANZAHLDOKUMENTE".
                Return clsRtm.IntVal([Property]("ANZAHLDOKUMENTE"))
            End If
        End Get
        Set(ByVal Value As Integer)
            If mRegister = Enums.eSperren.DR1 Then
                [Property]("ANZAHLDOKUMENTE") = Value
            End If
        End Set
    End Property

    Public Property AnzahlAbschriften() As Integer
        Get
            If mRegister = Enums.eSperren.DR1 Then
                ' Same pattern for "ANZAHLABSCHRIFTEN".
                Return clsRtm.IntVal([Property]("ANZAHLABSCHRIFTEN"))
            End If
        End Get
        Set(ByVal Value As Integer)
            If mRegister = Enums.eSperren.DR1 Then
                [Property]("ANZAHLABSCHRIFTEN") = Value
            End If
        End Set
    End Property

    Public Property AnzahlSeitenZU() As Integer
        Get
            If mRegister = Enums.eSperren.DR1 Then
                ' Same pattern for "ANZAHLSEITENZU".
                Return clsRtm.IntVal([Property]("ANZAHLSEITENZU"))
            End If
        End Get
        Set(ByVal Value As Integer)
            If mRegister = Enums.eSperren.DR1 Then
                [Property]("ANZAHLSEITENZU") = Value
            End If
        End Set
    End Property

    Public Property AnzahlSeiten() As Integer
        Get
            If mRegister = Enums.eSperren.DR1 Then
                ' Page count is fixed field 64 rather than a named value; the setter stores the
                ' integer's text directly.
                Return clsRtm.IntVal(mAkte(64))
            End If
        End Get
        Set(ByVal Value As Integer)
            If mRegister = Enums.eSperren.DR1 Then
                mAkte(64) = Value
            End If
        End Set
    End Property

    'Die Zahlstelle ist eine Ausnahme in einem ganz besonderen Fall 
    Public Property Zahlstelle() As Adresse
        Get
            ' For DR1 protest records the paying agent occupies the first third-party-debtor slot,
            ' because DrittSchuldner defaults to index 1.
            If mRegister = Enums.eSperren.DR1 AndAlso IstProtest Then
                Return DrittSchuldner()
            End If
        End Get
        Set(ByVal Value As Adresse)
            If mRegister = Enums.eSperren.DR1 AndAlso IstProtest Then
                DrittSchuldner() = Value
            End If
        End Set
    End Property

    Public ReadOnly Property DrittSch(Optional Index As Integer = -1) As Adresse
        Get
            ' A missing or non-positive index means the third-party debtor most recently read or
            ' written.
            If Index <= 0 Then Index = AktuellerDrittSchuldner
            Return DrittSchuldner(Index)
        End Get
    End Property

    Public Property DrittSchuldner(Optional Index As Integer = 1) As Adresse
        Get
            Dim OffSet As Integer
            Dim Satz() As String  'Ergaenzungssatz
            Dim j As Integer 'Schleife
            Dim Zs As Adresse = Nothing
            Dim Anzahl As Integer 'schnappt sich die Anzahl an Drittschuldnern

            ' DR1 keeps its first third-party debtor in fixed fields, so the valid range is one
            ' larger than the extension count. DR2 uses extensions only.
            If mRegister = Enums.eSperren.DR1 Then OffSet = 1
            Anzahl = ErwInfo(5, 0) + OffSet
            If Index < 1 OrElse Index > Anzahl Then
                clsCommon.F = 9
                Exit Property
            End If

            'Merken 
            mAktuellerDrittschuldner = Index

            ReDim Satz(9)

            ' DR1 index 1 reads fields 18 to 22 and "ZUDritt". A DR1 index n reads extension n -
            ' 1, while DR2 reads extension n, so index 3 means extension 2 in DR1 but extension 3
            ' in DR2.
            If mRegister = Enums.eSperren.DR1 Then
                'Start bei 1.ten Drittschuldner 
                If Index = 1 Then
                    'Start bei 1.ten Drittschuldner 
                    'Hauptadresse in drei Zeilen 
                    For j = 0 To 4
                        Satz(j) = mAkte(j + 18)
                    Next
                    Satz(8) = [Property]("ZUDritt")
                Else
                    'immerhin eins weniger beim Ergänzungssatz 
                    Erw_Holen(Enums.AkteErweiterung.erwDRITTSCHULDNER, Index - 1, Satz, 0, 0)
                End If
            Else
                Erw_Holen(Enums.AkteErweiterung.erwDRITTSCHULDNER, Index, Satz, 0, 0)
            End If

            ' Unlike debtors, a new Adresse is built on every read and is not cached.
            Zs = New Adresse
            With Zs
                .Name1 = Satz(0)
                .Name2 = Satz(1)
                .Strasse = Satz(2)  'Falls mehrere Strassen 
                .PLZOrt = Satz(3)
                .Az = Satz(4)
                .Property("ZU") = Satz(8)
            End With

            ' Completes the address from stored address data unless record searching is off.
            If Not mNoRecordSearch Then
                FindAdressData(Zs, Nothing)
            End If

            Return Zs
        End Get
        Set(ByVal value As Adresse)
            Dim Anzahl As Integer
            Dim Satz() As String

            'Verifigung des Index
            If mRegister = Enums.eSperren.DR1 Then Anzahl = 1
            Anzahl += ErwInfo(5, 0)
            ' Writes accept one index beyond the count so a new entry can be appended; out of
            ' range sets F to 9 and changes nothing.
            If Index < 1 OrElse Index > Anzahl + 1 Then
                'Feldüberlauf
                clsCommon.F = 9
                Exit Property
            End If

            'Merken
            mAktuellerDrittschuldner = Index

            ReDim Satz(9)

            With value
                'wichtigste zuerst die Hauptadresse (Array[0 To 7])
                Satz(0) = .Name1
                Satz(1) = .Name2
                Satz(2) = .Strasse 'Falls mehrere Strassen
                Satz(3) = .PLZOrt
                Satz(4) = .Az
                Satz(8) = .Property("ZU")
            End With

            ' DR1 index 1 writes the fixed fields and "ZUDritt" and raises chgDrittSchuldner.
            ' Other entries go to extension records with the same register-dependent offset as the
            ' getter.
            If mRegister = Enums.eSperren.DR1 Then
                'Achtung bei 1. Drittschuldner
                If Index = 1 Then
                    mAkte(18) = Satz(0)
                    mAkte(19) = Satz(1)
                    mAkte(20) = Satz(2)
                    mAkte(21) = Satz(3)
                    mAkte(22) = Satz(4)
                    [Property]("ZUDritt") = Satz(8)
                    DoChangeEvent(Enums.ChangeEvents.chgDrittSchuldner, Index)
                Else
                    'Achtung immer eine Ebene tiefer
                    Erw_Speichern(Enums.AkteErweiterung.erwDRITTSCHULDNER, Index - 1, Satz, 0, 0)
                End If
            Else
                Erw_Speichern(Enums.AkteErweiterung.erwDRITTSCHULDNER, Index, Satz, 0, 0)
            End If
            Erase Satz
        End Set
    End Property

    Public Function DrittschuldnerLoeschen(ByVal Index As Integer) As Boolean
        ' Indices outside 1 to AnzahlDrittschuldner are ignored, and the method returns True
        ' either way.
        If Index >= 1 AndAlso Index <= AnzahlDrittschuldner Then
            If mRegister = Enums.eSperren.DR2 Then
                ' DR2 entries live only in extensions, so the index is used unchanged.
                Erw_Loeschen(Enums.AkteErweiterung.erwDRITTSCHULDNER, Index)
            Else
                If Index > 1 Then
                    'Immer ein Index weniger bei den Ergänzungen
                    Erw_Loeschen(Enums.AkteErweiterung.erwDRITTSCHULDNER, Index - 1)
                Else
                    'Übertrag
                    'Kommt noch ein Schuldner nach
                    If ErwInfo(5, 0) > 0 Then
                        'Ja
                        DrittSchuldner(1) = DrittSchuldner(2)
                        ' The second entry is copied into the fixed fields before its extension
                        ' record is removed, so later entries move up.
                        Erw_Loeschen(Enums.AkteErweiterung.erwDRITTSCHULDNER, 1)
                    Else
                        'Nein, Spezial Behandlung
                        EraseI(18, 22)
                        'Falls ein ZU-Text vorhanden
                        [Property]("ZUDritt") = String.Empty
                        'Change Event raisen, weil ZU-Text weggenommen wurde
                        DoChangeEvent(Enums.ChangeEvents.chgDrittSchuldner, 1)
                    End If
                End If
            End If
        End If
        Return True
    End Function


    Public Sub ForderungLoeschen()

        ' Resets the claim type, amounts, interest list, percentage-interest settings and custom
        ' texts to zero or empty.
        Forderungsart = Enums.eForderungsArt.GesForderung
        Forderung_Betrag = 0
        Zinsen.Clear()

        TitulierteZinsen = 0
        VorgerMahnkosten = 0
        KostenMahnverfahren = 0
        FestgesetzteKosten = 0

        nebstProzentZinsen = 0
        nebstProzentZinsenVom = String.Empty
        nebstProzentZinsenBis = String.Empty
        nebstProzentZinsenTypText = String.Empty

        KostenFruehererZV = 0
        SonstZVKosten = 0

        BenutzerdefinierteCaption = String.Empty
        BenutzerdefinierterText = String.Empty

        ' Also removes the claim extension records, passing index -1.
        Erw_Loeschen(Enums.AkteErweiterung.erwFORDERUNG, -1)
        AntragsKosten = 0
        AntragsKostenVAK = 0

        ' The record is marked as no longer calculated after its amounts were cleared.
        Gerechnet = False

    End Sub

    Public ReadOnly Property ForderungsartText As String
        Get
            Dim ArtText As String = String.Empty
            ' Maps the claim type to its German label; any value not listed gives an empty string.
            Select Case Forderungsart
                Case Enums.eForderungsArt.GesForderung
                    ArtText = "Gesamtforderung"
                Case Enums.eForderungsArt.HauptForderung
                    ArtText = "Hauptforderung"
                Case Enums.eForderungsArt.TeilForderung
                    ArtText = "Teilforderung"
                Case Enums.eForderungsArt.RestForderung
                    ArtText = "Restforderung"
                Case Enums.eForderungsArt.Forderung367
                    ArtText = "Große Forderungsaufstellung (separat)"
            End Select
            Return ArtText
        End Get
    End Property

End Class
