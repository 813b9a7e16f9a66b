' Holds one record of a register as an array of string fields (mAkte), with flags derived from
' field 3, fee rebooking between cost properties, and a doubly linked chain between records of the
' same register kept in the NEXTDR and PREVIOUSDR properties. Chains are ordered by Ordinal, which
' packs register, year and number into one integer. OrdNummer computes the same value from a
' number string, so neighbours can be compared without loading them. Field changes go through
' DoChangeEvent, which either raises Change at once or, while InTransaction is set, only marks
' flags that EndTransaction raises later. Schreiben serializes the fields and extension data into
' the main record and, when that overflows, into a chain of rest records through DR_Speichern,
' then saves and raises chgSaved.
Partial Public Class DRAkte
    Inherits WSRtmNet.WSDispose
    Implements WSRtmNet.iRecordChecker

    ''' <summary>
    ''' Property key for the number of the following record in the chain; read back through the
    ''' validating NextDRNr getter.
    ''' </summary>
    Private Const NAECHSTEDRNR As String = "NEXTDR"
    Private Const VORHERIGEDRNR As String = "PREVIOUSDR"


    Public Property Register() As Enums.eSperren
        Get
            Return mRegister
        End Get
        Set(ByVal Value As Enums.eSperren)
            ' Only the first assignment chooses the register. After that only the same value is
            ' accepted, so the register part of Ordinal and OrdNummer stays stable for the
            ' record's lifetime.
            If mRegister = Enums.eSperren.Undefined Then
                Select Case Value
                    Case Enums.eSperren.DR1, Enums.eSperren.DR2
                        mRegister = Value
                    Case Else
                        ' Error 5 is raised for any value other than DR1 or DR2, including
                        ' Undefined itself.
                        Err.Raise(5, TypeName(Me) & ".Register", "Falscher Registertyp")
                End Select
            ElseIf Value = mRegister Then
            Else
                Err.Raise(5, TypeName(Me) & ".Register", "Registertyp kann nicht wechseln")
            End If
        End Set
    End Property

    Public ReadOnly Property Fehler() As Enums.AktenFehler
        Get
            Return mFehler
        End Get
    End Property

    Public ReadOnly Property GelesenBis() As Int32
        Get
            Return mGelesenBis
        End Get
    End Property

    Public Sub EraseI(ByVal Von As Int32, ByVal Bis As Int32)
        Dim I As Int32

        ' Both bounds must lie in 1..79 and Von must be strictly below Bis, otherwise nothing is
        ' cleared; a single field (Von = Bis) cannot be cleared this way.
        If Von < 1 Then Exit Sub
        If Von > 79 Then Exit Sub
        If Bis < 1 Then Exit Sub
        If Bis > 79 Then Exit Sub
        If Von >= Bis Then Exit Sub
        For I = Von To Bis
            mAkte(I) = String.Empty
        Next
        ' The chgForderung event is raised only when the cleared range overlaps fields 40 to 64,
        ' e.g. EraseI(30, 45) raises it, EraseI(65, 70) does not.
        If Von <= 64 Then
            If Bis >= 40 Then
                DoChangeEvent(Enums.ChangeEvents.chgForderung, 0)
            End If
        End If
    End Sub

    Public ReadOnly Property LeereAkte() As Boolean
        Get
            ' A record counts as empty when the creditor's Name1 is empty, whatever the other
            ' fields hold.
            If Len(Glaeubiger.Name1) = 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Property Pfad() As String
        Get
            ' An empty mPfad falls back to WSStart.App_DataDir, so setting an empty string
            ' restores that default.
            If Len(mPfad) > 0 Then
                Return mPfad
            Else
                Return WSRtmNet.WSStart.App_DataDir
            End If
        End Get
        Set(ByVal Value As String)
            mPfad = Value
        End Set
    End Property

    Public ReadOnly Property HatEV() As Boolean
        Get
            Dim T As String
            ' Only DR2 records can have this flag; for DR1 the property keeps its default False.
            ' It is True when field 3 contains E, V or A in any case, e.g. "pe" gives True.
            If mRegister = Enums.eSperren.DR2 Then
                T = UCase(mAkte(3))
                HatEV = (InStr(T, "E") > 0) Or (InStr(T, "V") > 0) Or (InStr(T, "A") > 0)
            End If
        End Get
    End Property

    Public Function HatKR() As Boolean
        ' Checks for at least one erwKR extension entry; DR1 records fall through and return
        ' False.
        If mRegister = Enums.eSperren.DR2 Then
            Return Erw_Anzahl(Enums.AkteErweiterung.erwKR) > 0
        End If
    End Function

    Public ReadOnly Property IstKombiauftrag() As Boolean
        Get
            If mRegister = Enums.eSperren.DR2 Then
                If HatEV() Then
                    ' The negated test reads: field 3 contains P or G, or it contains J. Together
                    ' with HatEV, field 3 "EP" gives True while "E" alone gives False.
                    If Not (InStr(UCase(mAkte(3)), "P") <= 0 AndAlso InStr(UCase(mAkte(3)), "G") <= 0) OrElse InStr(UCase(mAkte(3)), "J") > 0 Then
                        Return True
                    End If
                End If
            End If
        End Get
    End Property

    Public ReadOnly Property HatZustellung() As Boolean
        Get
            ' Unlike HatEV this test is case-sensitive and applies to both registers; only an
            ' upper-case Z in field 3 counts.
            Return InStr(mAkte(3), "Z") > 0
        End Get
    End Property

    Private Sub MachVAKStatistik(ByVal MitFrage As Boolean)
        Dim R As WSRtmNet.TaskDialogResult
        ' The sVAK_Abnahme entry is added only if none exists yet. With MitFrage the user is asked
        ' first, otherwise the answer counts as Yes.
        If HatStatistikNeu(Enums.eStatistikNeu.sVAK_Abnahme) = 0 Then
            R = WSRtmNet.TaskDialogResult.Yes
            If MitFrage Then
                R = WSRtmNet.clsRtm.WSMsgBox("Soll der Auftrag zur Abnahme der VAK in die Statistik eingetragen werden?", "Statistikeintrag", WSRtmNet.Declarations.WSMsgBoxButtons.YesNo, WSRtmNet.Declarations.TDStandardIcon.Shield_Blue, Nothing)
            End If
            If R = WSRtmNet.TaskDialogResult.Yes Then
                AddStatistikEntry(Enums.eStatistikNeu.sVAK_Abnahme, Nothing, False)
            End If
            ' The fee rebooking runs whenever no entry existed before, even if the user declined
            ' the statistics entry.
            If Len(mAkte(68)) > 0 Then
                Antragsgebuehrumbuchen(True)
            End If
        End If
    End Sub

    Private Sub EVStatistik(ByVal Vorgang As Enums.eEVVorgang)
        ' Opened and accepted events both lead to the same unprompted statistics entry.
        Select Case Vorgang
            Case Enums.eEVVorgang.Eroeffnet
                MachVAKStatistik(False)
            Case Enums.eEVVorgang.Abgenommen
                MachVAKStatistik(False)
        End Select
        ' The rebooking is tried again for every Vorgang; Antragsgebuehrumbuchen acts only while
        ' the VAK amount is positive and sets it to 0.0 when it does.
        If Len(mAkte(68)) > 0 Then
            Antragsgebuehrumbuchen(True)
        End If
    End Sub

    Public Property AntragsKosten802l() As Double
        Get
            ' Stored as the record property Antrag802l with two decimals. Only DR2 keeps this
            ' value: for DR1 the getter returns 0 and the setter does nothing.
            If mRegister = Enums.eSperren.DR2 Then
                AntragsKosten802l = WSRtmNet.clsRtm.WSVal([Property]("Antrag802l"))
            End If
        End Get
        Set(value As Double)
            If mRegister = Enums.eSperren.DR2 Then
                If value <> 0 Then
                    [Property]("Antrag802l") = WSRtmNet.clsRtm.WSStr(value, 2, False, False)
                Else
                    ' A zero amount removes the property by storing Nothing instead of "0.00".
                    [Property]("Antrag802l") = Nothing
                End If
                DoChangeEvent(Enums.ChangeEvents.chgForderung, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Replaces AntragsKosten with the VAK or the 802l fee and adds the old AntragsKosten to
    ''' KostenFruehererZV. Example: AntragsKosten 20 and AntragsKostenVAK 35 make KostenFruehererZV
    ''' grow by 20, AntragsKosten 35 and the VAK amount 0. Returns True only when a positive amount
    ''' was moved; DR1 records always return False.
    ''' </summary>
    Public Function Antragsgebuehrumbuchen(ByVal VAK As Boolean) As Boolean
        Dim Betrag As Double

        If mRegister = Enums.eSperren.DR2 Then
            If VAK Then
                Betrag = AntragsKostenVAK
                If Betrag > 0 Then
                    KostenFruehererZV = KostenFruehererZV + AntragsKosten
                    AntragsKosten = Betrag
                    AntragsKostenVAK = 0.0
                End If
            Else
                Betrag = AntragsKosten802l
                If Betrag > 0 Then
                    KostenFruehererZV = KostenFruehererZV + AntragsKosten
                    AntragsKosten = Betrag
                    AntragsKosten802l = 0.0
                End If
            End If
            ' The record is marked dirty and chgForderung is raised only after an actual move, so
            ' a zero or negative source amount leaves everything unchanged.
            If Betrag > 0 Then
                Antragsgebuehrumbuchen = True
                mDirty = True
                DoChangeEvent(Enums.ChangeEvents.chgForderung, 0)
            End If
        End If
    End Function

    Public Property AktuellerDrittSchuldner() As Int32
        Get
            ' Out-of-range stored values read as 1. Even with AnzahlDrittschuldner = 0 the getter
            ' returns 1, while the setter ignores every value outside 1..AnzahlDrittschuldner.
            If mAktuellerDrittschuldner < 1 Then
                Return 1
            End If
            If mAktuellerDrittschuldner > AnzahlDrittschuldner Then
                Return 1
            End If
            Return mAktuellerDrittschuldner
        End Get
        Set(ByVal Value As Int32)
            If Value <= 0 Then Exit Property
            If Value > AnzahlDrittschuldner Then Exit Property
            mAktuellerDrittschuldner = Value
        End Set
    End Property

    Public Property AktuellerSchuldner() As Int32
        Get
            ' Same clamping as AktuellerDrittSchuldner: a stored index outside 1..AnzahlSchuldner
            ' reads as 1, and the setter ignores out-of-range values.
            If mAktuellerSchuldner < 1 Then
                AktuellerSchuldner = 1
            ElseIf mAktuellerSchuldner > AnzahlSchuldner Then
                AktuellerSchuldner = 1
            Else
                AktuellerSchuldner = mAktuellerSchuldner
            End If
        End Get
        Set(ByVal Value As Int32)
            If Value <= 0 Then Exit Property
            If Value > AnzahlSchuldner Then Exit Property
            mAktuellerSchuldner = Value
        End Set
    End Property

    Public Property NextDRNr As String
        Get
            Dim D As String = [Property](NAECHSTEDRNR)
            ' A stored successor whose OrdNummer is not above this record's Ordinal is invalid and
            ' is cleared in the properties. A number of two characters or fewer gives OrdNummer 0
            ' and is cleared the same way whenever Ordinal is positive.
            If OrdNummer(D) <= Ordinal Then
                D = String.Empty
                [Property](NAECHSTEDRNR) = String.Empty
            End If
            Return D
        End Get
        Set(ByVal value As String)
            [Property](NAECHSTEDRNR) = value
        End Set
    End Property

    Friend ReadOnly Property Naechste As DRAkte
        Get
            Dim NextDR As String

            NextDR = NextDRNr
            ' Loads the successor through RegisterObject; with an empty NextDRNr the property
            ' returns Nothing.
            If Len(NextDR) > 0 Then
                Return RegisterObject.Akte(mRegister, NextDR, False, Enums.AktenFehler.keinFehler, False)
            End If
        End Get
    End Property

    Public Property PreviousDRNr As String
        Get
            Dim D As String = [Property](VORHERIGEDRNR)
            ' A stored predecessor must have a smaller ordinal, otherwise it is cleared and empty
            ' is returned. Because OrdNummer gives 0 for numbers of two characters or fewer, such
            ' entries pass this test.
            If OrdNummer(D) >= Ordinal Then
                D = String.Empty
                [Property](VORHERIGEDRNR) = String.Empty
            End If
            Return D
        End Get
        Set(ByVal value As String)
            [Property](VORHERIGEDRNR) = value
        End Set
    End Property

    Public ReadOnly Property Master As DRAkte
        Get
            Dim Akte As DRAkte
            Dim Erster As DRAkte = Nothing
            Dim PreviousDR As String
            Dim myOrdinal As Int32
            Dim tmpOrdinal As Int32

            ' Reads the raw property rather than PreviousDRNr. A record without a predecessor is
            ' its own master only when it has a successor; an unlinked record returns Nothing.
            PreviousDR = [Property](VORHERIGEDRNR)
            If Val(PreviousDR) > 0 Then
                Erster = Me
                ' RegisterObject is taken from Allgemein.Register on first use, as in the other
                ' chain methods.
                If RegisterObject Is Nothing Then RegisterObject = Allgemein.Register
                myOrdinal = Ordinal
                ' Errors while loading or reading a neighbour are ignored. PreviousDR is emptied
                ' and tmpOrdinal reset to 0 before each read, so a failed read ends the walk.
                On Error Resume Next
                Do
                    Akte = RegisterObject.Akte(mRegister, PreviousDR, True, Enums.AktenFehler.keinFehler, False)
                    PreviousDR = String.Empty
                    If Akte IsNot Nothing Then
                        With Akte
                            tmpOrdinal = 0
                            tmpOrdinal = .Ordinal
                            ' A step is accepted only with a positive ordinal strictly below the
                            ' last one, so the walk moves to ever smaller ordinals and ends even
                            ' if the links form a cycle.
                            If tmpOrdinal > 0 AndAlso tmpOrdinal < myOrdinal Then
                                Erster = Akte
                                PreviousDR = .PreviousDRNr
                                myOrdinal = tmpOrdinal
                            End If
                        End With
                    End If
                Loop While Val(PreviousDR) > 0
            Else
                If Val([Property](NAECHSTEDRNR)) > 0 Then
                    Erster = Me
                End If
            End If
            Return Erster
        End Get
    End Property

    Public ReadOnly Property MasterDRNr As String
        Get
            Dim Master As DRAkte

            Master = Me.Master
            ' Returns Nothing when the record is not part of a chain.
            If Master IsNot Nothing Then
                Return Master.DRNr
            End If
            Return Nothing
        End Get
    End Property


    Public ReadOnly Property Ordinal() As Int32
        Get
            ' Register times 10,000,000 plus year times 100,000 plus number, e.g. register 2, year
            ' 23, number 1234 give 22,301,234. The order holds only while Nummer stays below
            ' 100,000 and Jahr below 100.
            Return mRegister * 10000000 + Jahr * 100000 + Nummer
        End Get
    End Property

    Private Function OrdNummer(ByVal DRNr As String) As Int32
        ' The last two characters are the year and the leading ones the number, combined with this
        ' record's register. Example: "123423" in register 2 gives 20,000,000 + 2,300,000 + 1,234
        ' = 22,301,234, matching Ordinal. Shorter strings return 0.
        If Len(DRNr) > 2 Then
            Return mRegister * 10000000 + WSRtmNet.clsRtm.IntVal(Right(DRNr, 2)) * 100000 + WSRtmNet.clsRtm.IntVal(Left(DRNr, Len(DRNr) - 2))
        End If
    End Function

    ''' <summary>
    ''' Inserts this record into the chain that contains ThisDRNr, keeping it sorted by Ordinal. It
    ''' starts at that chain's master, detaches this record from any chain it is in, walks forward
    ''' to the last record below this one and rewires and saves the neighbours and this record.
    ''' Returns True only when links were written.
    ''' </summary>
    Public Function LinkDRNr(ByVal ThisDRNr As String) As Boolean
        Dim DR As DRAkte
        Dim DR2 As DRAkte

        If Val(ThisDRNr) <= 0 Then Exit Function
        ' Linking to a non-positive number or to this record's own number does nothing.
        If Val(ThisDRNr) = Val(mAkte(1)) Then Exit Function
        If RegisterObject Is Nothing Then RegisterObject = Allgemein.Register
        DR = RegisterObject.Akte(mRegister, ThisDRNr, False, Enums.AktenFehler.keinFehler, False)
        If DR Is Nothing Then Exit Function
        ' Only records of the same register can be chained.
        If DR.Register <> mRegister Then Exit Function
        DR2 = DR.Master
        ' An unlinked target has no master, so the walk then starts from the target itself.
        If DR2 Is Nothing Then
        Else
            DR = DR2
        End If
        If DR Is Nothing Then Exit Function
        If DR.Ordinal = Ordinal Then Exit Function
        ' An already linked record is detached first, so its old neighbours are joined before the
        ' new links are set.
        If Val(NextDRNr) = 0 AndAlso Val(PreviousDRNr) = 0 Then
        Else
            UnLinkDRNr()
        End If
        DR2 = Nothing
        ' Stops at the last record with a smaller ordinal and leaves DR2 as that record's
        ' successor when it lies at or beyond this one. If the master is already larger, the loop
        ' does not run and this record becomes the new head.
        Do While DR.Ordinal < Ordinal
            DR2 = DR.Naechste
            If DR2 Is Nothing Then
                Exit Do
            ElseIf DR2.Ordinal >= Ordinal Then
                Exit Do
            End If
            DR = DR2
            DR2 = Nothing
        Loop
        ' Reaching this record itself means it is already in place.
        If DR.Ordinal = Ordinal Then Exit Function
        ' Example: in chain A(10) → C(30), linking B(20) stops at A with DR2 = C, so C's
        ' predecessor and B's successor are set here and A and B are linked below.
        If DR2 IsNot Nothing Then
            If DR2.Ordinal <> Ordinal Then
                DR2.PreviousDRNr = mAkte(1)
                DR2.Schreiben(True)
                NextDRNr = DR2.DRNr
            End If
            DR2 = Nothing
        End If
        ' When DR is larger this record becomes the head in front of it; otherwise it is appended
        ' after DR.
        If DR.Ordinal > Ordinal Then
            NextDRNr = DR.DRNr
            DR.PreviousDRNr = mAkte(1)
        Else
            DR.NextDRNr = mAkte(1)
            PreviousDRNr = DR.DRNr
        End If
        DR.Schreiben(True)
        DR = Nothing
        Schreiben(False)
        Return True
    End Function

    ''' <summary>
    ''' Clears this record's own links first and then points the predecessor's NEXTDR and the
    ''' successor's PREVIOUSDR at each other. A neighbour is changed only while its link still
    ''' points back at this record.
    ''' </summary>
    Public Sub UnLinkDRNr()
        Dim Nr1 As String
        Dim Nr2 As String
        Dim DR1 As DRAkte

        If RegisterObject Is Nothing Then RegisterObject = Allgemein.Register
        ' The old links are read through the validating getters, so entries that point the wrong
        ' way come back empty.
        Nr1 = PreviousDRNr
        Nr2 = NextDRNr
        PreviousDRNr = String.Empty
        NextDRNr = String.Empty
        Schreiben(False)
        ' Errors from loading a neighbour are ignored; this record's links are already cleared and
        ' saved at this point.
        On Error Resume Next
        If Val(Nr1) > 0 AndAlso OrdNummer(Nr1) < Ordinal Then
            DR1 = RegisterObject.Akte(mRegister, Nr1, False, Enums.AktenFehler.keinFehler, False)
            If OrdNummer(DR1.NextDRNr) = Ordinal Then
                DR1.NextDRNr = Nr2
                DR1.Schreiben(True)
            End If
            DR1 = Nothing
        Else
            ' Without a valid predecessor Nr1 is emptied, so the successor gets an empty
            ' PREVIOUSDR and becomes the chain's head.
            Nr1 = String.Empty
        End If
        If Val(Nr2) > 0 AndAlso OrdNummer(Nr2) > Ordinal Then
            DR1 = RegisterObject.Akte(mRegister, Nr2, False, Enums.AktenFehler.keinFehler, False)
            If OrdNummer(DR1.PreviousDRNr) = Ordinal Then
                DR1.PreviousDRNr = Nr1
                DR1.Schreiben(True)
            End If
            DR1 = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Fills Feld with the numbers of the chain from the master along NEXTDR and returns their
    ''' count. An unlinked record returns 0 and leaves Feld untouched.
    ''' </summary>
    Public Function GetLinked(ByRef Feld() As String) As Int32

        Dim AkNr As String

        If RegisterObject Is Nothing Then RegisterObject = Allgemein.Register
        AkNr = MasterDRNr
        If WSRtmNet.clsRtm.IntVal(AkNr) > 0 Then
            GetLinked = 0
            ' The array starts with 11 slots and grows by 10 whenever the count reaches a multiple
            ' of 10; it is trimmed to the count at the end.
            ReDim Feld(0 To 10)
            Feld(GetLinked) = AkNr
            GetLinked += 1
            On Error Resume Next
            Do
                Dim DR As DRAkte
                DR = RegisterObject.Akte(mRegister, AkNr, False, Enums.AktenFehler.keinFehler, False)
                ' AkNr is emptied before reading NextDRNr, so a failed load leaves it empty and
                ' ends the loop. NextDRNr only returns numbers with a larger ordinal, so each step
                ' moves forward.
                AkNr = String.Empty
                AkNr = DR.NextDRNr
                If WSRtmNet.clsRtm.IntVal(AkNr) > 0 Then
                    If GetLinked Mod 10 = 0 Then
                        ReDim Preserve Feld(0 To UBound(Feld) + 10)
                    End If
                    Feld(GetLinked) = AkNr
                    GetLinked += 1
                End If
                DR = Nothing
            Loop While WSRtmNet.clsRtm.IntVal(AkNr) <> 0
            On Error GoTo 0
            ReDim Preserve Feld(0 To GetLinked - 1)
        End If
    End Function

    Public ReadOnly Property Verbundene As String
        Get
            Dim Namen() As String = Nothing
            Dim Anzahl As Int32
            Dim I As Int32
            Dim W As Boolean
            Dim Liste As String

            Liste = String.Empty
            Anzahl = GetLinked(Namen)
            For I = 0 To Anzahl - 1
                ' This record's own number (field 1) is left out; the result is empty for an
                ' unlinked record.
                If Namen(I) <> mAkte(1) Then
                    If W Then
                        Liste = Liste & ", "
                    Else
                        Liste = Liste & ""
                    End If
                    Liste = Liste & Gemeinsam.CreateDRNummer(mRegister, Namen(I), False, False)
                    W = True
                End If
            Next
            Return Liste
        End Get
    End Property

    Public ReadOnly Property Fuehrende As String
        Get
            Dim DR As DRAkte

            ' Display number of the master, or Nothing when the record is unlinked.
            DR = Master
            If DR IsNot Nothing Then
                Return DR.SchoenDRNr(False)
            End If
            Return Nothing
        End Get
    End Property

    Public Function BeginTransaction() As Boolean
        ' Reports only whether a transaction is already active; it does not set InTransaction
        ' itself.
        Return InTransaction
    End Function

    ''' <summary>
    ''' Raises one Change event with Zusatz -1 for each event kind flagged by DoChangeEvent during
    ''' the transaction, in enum order. The VB6 connector is notified the same way when running
    ''' inside a VB6 host.
    ''' </summary>
    Public Sub EndTransaction()
        Dim I As Int32

        ' InTransaction is cleared first, so DoChangeEvent calls made by event handlers are raised
        ' directly instead of being queued again.
        InTransaction = False
        If WSRtmNet.clsRtm.IsBound(IsChanged) Then
            For I = 0 To UBound(IsChanged)
                If IsChanged(I) Then
                    IsChanged(I) = False
                    RaiseEvent Change(CType(I, Enums.ChangeEvents), -1)
                    If WSRtmNet.clsRtm.VB6App Then
                        WSRtmNet.WSStart.VB6ConnectorClass.AkteChangeEvent(CInt(Register), DRNr, I, -1)
                    End If
                End If
            Next
        End If
    End Sub

    Public Sub DoChangeEvent(ByVal E As Enums.ChangeEvents, ByVal Zusatz As Int32)
        ' Suppressed entirely while mNoChangeEvent is set, as it is during Schreiben. Positive
        ' kinds mark the record dirty, and chgForderung also clears mGerechnetBis.
        If mNoChangeEvent Then Exit Sub
        If E > 0 Then
            mDirty = True
        End If
        If E = Enums.ChangeEvents.chgForderung Then mGerechnetBis = String.Empty
        ' Inside a transaction only the flag for E is set and Zusatz is dropped; negative kinds
        ' are neither flagged nor raised.
        If InTransaction Then
            If E >= 0 Then
                IsChanged(E) = True
            End If
        Else
            RaiseEvent Change(E, Zusatz)
            If WSRtmNet.clsRtm.VB6App Then
                WSRtmNet.WSStart.VB6ConnectorClass.AkteChangeEvent(CInt(Register), DRNr, CInt(E), Zusatz)
            End If
        End If

    End Sub

    Public ReadOnly Property DocPath As String
        Get
            Dim Register As Int32
            Dim Path As String = ""

            ' Without a record number the folder is Dok under the current year's two digits.
            ' Otherwise it is Dok, the record year, DR1 or DR2 and the six-digit number with
            ' slashes turned into dots.
            If Len(mAkte(1)) = 0 Then
                Path = WSRtmNet.clsRtm.MakePath(New String() {WSRtmNet.WSStart.App_DataDir, "Dok", Right(Gemeinsam.GVJahr(), 2)})
            Else
                ' With DR1imDR2 set, DR1 documents are placed under the DR2 folder.
                If Allgemein.Schalter.DR1imDR2 Then
                    Register = 2
                Else
                    Register = mRegister
                End If
                ' Right(100 + mJahr, 2) pads the year to two digits, e.g. mJahr 5 gives "105" and
                ' so "05".
                Path = WSRtmNet.clsRtm.MakePath(New String() {WSRtmNet.WSStart.App_DataDir, "Dok", Right(100 + mJahr, 2), "DR" & Register, Replace(Allgemein.MachDRNr6st(mAkte(1), True), "/", ".")})
            End If
            If Len(Path) > 0 Then
                ' The folder is created if it does not exist, so reading DocPath has this side
                ' effect.
                WSRtmNet.clsRtm.PathExists(Path, True, Nothing)
            End If
            Return Path
        End Get
    End Property

    Public ReadOnly Property MaxAuslagenPauschale As Double
        Get
            Return GebuehrenErmittlung.GebuehrNeu(KVAPNummer, 1.0, 1000.0, Me)
        End Get
    End Property

    Public Property SchuldnerAngetroffenBeiPfaendung As Boolean
        Get
            ' Any value other than the first code reads as False, including an empty field.
            Return mAkte(74) = "1.A-aS"
        End Get
        Set(value As Boolean)
            If value Then
                mAkte(74) = "1.A-aS"
            Else
                mAkte(74) = "1.A-aA"
            End If
        End Set
    End Property

    ''' <summary>
    ''' Serializes and saves the record. Fields 1..MaxFeld are joined with vbCr after type-specific
    ''' normalisation, followed by the extension blocks. Whenever the buffer would overflow,
    ''' DR_Speichern flushes it: the first flush goes to the main record and later ones to rest
    ''' records. Nothing is saved when the register, number or field 1 is missing or the record is
    ''' read-only.
    ''' </summary>
    Public Function Schreiben(Optional ByVal Unlinking As Boolean = False) As Boolean
        Dim Altdatum As String
        Dim I As Int32
        Dim J As Int32
        Dim K As Int32
        Dim Feld As Int32
        Dim NField As Int32
        Dim T As String
        Dim TypenString As String
        Dim Postfix As String = String.Empty
        Dim Bigarray As Boolean
        Dim Zusatz As Int32
        Dim Ende As Int32
        Dim L As Int32
        Dim MaxFeld As Int32
        Dim Ueberlauf As Int32
        Dim Vorher As String = String.Empty
        Dim Restindex As Int32

        If RegisterObject Is Nothing Then RegisterObject = Allgemein.Register
        If mRegister = 0 Then Exit Function
        If Len(mAkte(1)) = 0 Then Exit Function
        If mReadOnly Then Exit Function
        If mNummer <= 0 Then Exit Function
        ' DoChangeEvent calls are ignored until just before chgSaved is raised.
        mNoChangeEvent = True
        ' Records with mLebDR write all 79 fields, others only the first 17.
        If mLebDR Then
            MaxFeld = 79
        Else
            MaxFeld = 17
        End If
        Altdatum = String.Empty
        I = 0
        NField = 0
        Zusatz = 0
        Ueberlauf = 0
        ' Space left for field data in the main record after the header and one reserved
        ' character.
        L = mDRSatzlang - Allgemein.DRHEADERLENGTH - 1

        With mDRHeader
            ' Generation counts saves. It starts at a random value from Zufall(1, 256), wraps from
            ' 32767 to 1 and is passed with every rest buffer.
            If .Generation <= 0 Then
                .Generation = WSRtmNet.clsRtm.Zufall(1, 256)
            ElseIf .Generation = 32767 Then
                .Generation = 1
            Else
                .Generation = .Generation + 1
            End If
            .LastSaved = WSRtmNet.clsCommon.JulianDay(Allgemein.GVDatum)
            .Version = 1

            Do While I < MaxFeld
                I = I + 1
                ' The buffer is flushed before appending when the text would not fit or when
                ' mMaxFelder - 1 fields have been added since the last flush (NField).
                If Len(Altdatum) + Len(mAkte(I)) > L Then
                    DR_Speichern(Zusatz, I, Altdatum, Vorher, Bigarray, NField, Ueberlauf)
                ElseIf I - NField >= mMaxFelder - 1 Then
                    DR_Speichern(Zusatz, I, Altdatum, Vorher, Bigarray, NField, Ueberlauf)
                End If
                ' TYPEN1 or TYPEN2 holds one type digit per field position; for DR1 protest
                ' records position 8 is forced to type 1.
                If Register = Enums.eSperren.DR1 Then
                    TypenString = TYPEN1
                    If IstProtest Then Mid(TypenString, 8) = "1"
                Else
                    TypenString = TYPEN2
                End If
                T = mAkte(I)
                ' Type 1 fields are amounts with two decimals and type 2 with three, always
                ' written with a dot and emptied when zero; 12.5 as type 1 becomes "12.50"
                ' whatever the local decimal separator.
                Select Case Val(Mid(TypenString, I, 1))
                    Case 1, 2
                        Dim P As String = "##0.00"
                        If Mid(TypenString, I, 1) = "2" Then
                            P = "##0.000" ' auf drei Stellen hinter dem Komma runden
                            Postfix = String.Empty
                            ' A type 2 value may start with a character whose upper-case code is
                            ' above 64. It is kept as a prefix and re-attached after formatting,
                            ' e.g. X with 1.2 gives "X1.200".
                            If Len(T) > 0 Then
                                If AscW(UCase(T)) > 64 Then
                                    Postfix = Left(T, 1)
                                    T = Mid(T, 2)
                                End If
                            End If
                        End If
                        T = Replace(Format(WSRtmNet.clsRtm.WSVal(T), P), WSRtmNet.clsCommon.Sep_Dec, ".")
                        If WSRtmNet.clsRtm.WSVal(T) = 0 Then T = String.Empty
                        ' Zero was already emptied above, so a zero amount keeps only its prefix
                        ' character.
                        If Mid(TypenString, I, 1) = "2" Then T = Postfix & T
                        If mRegister = Enums.eSperren.DR1 Then
                            If WSRtmNet.clsRtm.WSVal(T) = 0 Then T = String.Empty
                        End If
                    Case 3
                        ' Type 3 text is stored as UTF-8 only when conversion makes it longer, and
                        ' it is then marked with a leading Chr(127); CheckUTF8 strips the marker
                        ' and converts back.
                        Dim UT As String = WSRtmNet.clsRtm.AnsiToUTF8(T)
                        If Len(UT) > Len(T) Then
                            T = Chr(127) & UT
                        End If
                End Select

                Altdatum = Altdatum & T & vbCr

            Loop

            ' Each extension kind J with entries writes a header field and then the fields of
            ' every entry. The header holds three 3-digit numbers (kind, entry count, highest
            ' field index), e.g. kind 5 with 2 entries and MaxFeld 4 gives "005002004".
            For J = 1 To UBound(ErwInfo)
                If ErwInfo(J, 0) > 0 Then
                    MaxFeld = ErwInfo(J, 1)
                    For K = 0 To ErwInfo(J, 0)
                        If K > 0 Then
                            ' Erw(J, 1) holds a 10-character slot per entry whose first 5
                            ' characters give the start position in Erw(J, 0); entry 2 reads
                            ' characters 11 to 15.
                            Restindex = WSRtmNet.clsRtm.IntVal(Mid(Erw(J, 1), K * 10 - 9, 5))
                        End If
                        For Feld = 0 To MaxFeld
                            If K = 0 Then
                                T = Right(1000 + J, 3) & Right(1000 + ErwInfo(J, 0), 3) & Right(1000 + MaxFeld, 3)
                                ' Setting Feld to MaxFeld ends the inner loop after the header, so
                                ' K = 0 writes exactly one field.
                                Feld = MaxFeld
                            Else
                                ' Entry fields are Chr(0)-terminated; an empty field only advances
                                ' past its terminator, and once no terminator is found the
                                ' remaining fields are written empty.
                                Ende = InStr(Restindex, Erw(J, 0), Chr(0))
                                If Ende > 0 Then
                                    If Ende > Restindex Then
                                        T = Mid(Erw(J, 0), Restindex, Ende - Restindex)
                                        Select Case J
                                            ' For kinds 2 to 6 and erwORIGINALNAME, fields 0 to 3
                                            ' get the same UTF-8 marking as type 3 fields.
                                            Case 2 To 6, Enums.AkteErweiterung.erwORIGINALNAME
                                                If Feld <= 3 Then
                                                    Dim UT As String = WSRtmNet.clsRtm.AnsiToUTF8(T)
                                                    If Len(UT) > Len(T) Then
                                                        T = Chr(127) & UT
                                                    End If
                                                End If
                                        End Select
                                    Else
                                        T = String.Empty
                                    End If
                                    Restindex = Ende + 1
                                Else
                                    T = String.Empty
                                End If
                            End If
                            I = I + 1
                            L = Len(T)

                            ' A single value is cut to the payload size of one rest record.
                            If L > mDRRestFileLang - Allgemein.RESTHEADERLENGTH - 1 Then
                                T = Left(T, mDRRestFileLang - Allgemein.RESTHEADERLENGTH - 1)
                                L = mDRRestFileLang - Allgemein.RESTHEADERLENGTH - 1
                            End If
                            If Len(Altdatum) + L > Me.mDRSatzlang - Allgemein.DRHEADERLENGTH - 1 Then
                                DR_Speichern(Zusatz, I, Altdatum, Vorher, Bigarray, NField, Ueberlauf)
                            ElseIf I - NField >= mMaxFelder - 1 Then
                                DR_Speichern(Zusatz, I, Altdatum, Vorher, Bigarray, NField, Ueberlauf)
                            End If
                            Altdatum = Altdatum & T & vbCr

                        Next
                    Next
                End If
            Next
            I = I + 1
            ' Without any flush the whole text stays in Vorher for the main record. Otherwise the
            ' remainder goes to a last rest record, and Bigarray makes its forward pointer 0.
            If Zusatz = 0 Then

                Vorher = Altdatum

            Else

                Bigarray = True
                DR_Speichern(Zusatz, I, Altdatum, Vorher, Bigarray, NField, Ueberlauf)
                Bigarray = False

            End If

            ' The header points to the first rest record, or 0 when there is none. With overflow
            ' the field count was already set by the first flush.
            .Pointer = Ueberlauf
            .Register = mRegister
            If Ueberlauf = 0 Then
                ' mAbschliessen stores -1 as the field count and the current day as Frist instead,
                ' and is reset after one save.
                If mAbschliessen Then
                    .AnzahlFelder = -1
                    .Frist = WSRtmNet.clsCommon.JulianDay(Allgemein.GVDatum)
                    mAbschliessen = False
                Else
                    .AnzahlFelder = I
                End If
            End If
            SaveRecord(Vorher)
            mDirty = False
            mNoChangeEvent = False
            DoChangeEvent(Enums.ChangeEvents.chgSaved, 0)
            mUebernahme = False
            ' Reading DocPath here creates the document folder for the saved record; the path
            ' itself is not used.
            Altdatum = DocPath

            ' Returns True unless an error number is still set in Err.
            Return Err.Number = 0
        End With


    End Function

    ''' <summary>
    ''' Flushes the collected text A. Buffer 0 becomes the main record text in DRBuffer and sets the
    ''' main header's field count. Later buffers go into rest records taken from DRChain or
    ''' allocated with NextRestRecord. Afterwards A is emptied, NBuffer advanced and NVon set to the
    ''' current field index, so the next buffer counts from there.
    ''' </summary>
    Private Sub DR_Speichern(ByRef NBuffer As Int32, ByRef NFelder As Int32, ByRef A As String, ByRef DRBuffer As String, ByRef Letzter As Boolean, ByRef NVon As Int32, ByRef Ueberlauf As Int32)

        Dim RNr As Int32
        Dim Pointer As Int32
        If NBuffer = 0 Then

            mDRHeader.AnzahlFelder = NFelder
            DRBuffer = A

        Else

            ' A new chain slot is allocated; its forward pointer is set to RNr + 1 without
            ' allocating that record, or 0 for the last buffer.
            If UBound(DRChain) < NBuffer Then

                ReDim Preserve DRChain(NBuffer)
                RNr = RegisterObject.NextRestRecord(mRegister, mJahr)
                DRChain(NBuffer) = RNr
                If Letzter Then
                    Pointer = 0
                Else
                    Pointer = RNr + 1
                End If

            Else

                ' An existing slot is reused; the pointer goes to the next known rest record, or
                ' to a newly allocated one when DRChain ends here.
                RNr = DRChain(NBuffer)

                If Letzter Then
                    Pointer = 0
                Else
                    If UBound(DRChain) < NBuffer + 1 Then
                        Pointer = RegisterObject.NextRestRecord(mRegister, mJahr)
                    Else
                        Pointer = DRChain(NBuffer + 1)
                    End If
                End If

            End If

            With mRestHeader

                .Length = Allgemein.RESTHEADERLENGTH
                .Register = mRegister
                ' Packs number and year like a record number string, e.g. number 1234 in year 23
                ' gives 123423.
                .DRNummer = mNummer * 100 + mJahr
                .FolgeNr = NBuffer
                ' The rest header counts only the fields of this buffer, from NVon up to NFelder.
                .AnzahlFelder = NFelder - NVon
                .Pointer = Pointer

                PutRestHeader(RNr)
                RegisterObject.RestBuffer(RNr, mDRHeader.Generation) = A
            End With
            ' Ueberlauf keeps the first rest record number, which Schreiben stores as the main
            ' header's Pointer.
            If Ueberlauf = 0 Then Ueberlauf = RNr

        End If

        A = String.Empty
        NBuffer = NBuffer + 1
        NVon = NFelder

    End Sub


    ''' <summary>
    ''' Undoes the Chr(127) marker written by Schreiben: marked text is converted back from UTF-8
    ''' without the marker, unmarked text is returned as is, and an empty string gives Nothing.
    ''' </summary>
    Private Function CheckUTF8(ByRef Text As String) As String
        If Len(Text) > 0 Then
            If AscW(Text) = 127 Then
                Return WSRtmNet.clsRtm.UTF8ToAnsi(Mid(Text, 2))
            Else
                Return Text
            End If
        Else
            Return Nothing
        End If
    End Function

End Class
