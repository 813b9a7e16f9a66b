' Provides the record-level access of the database class. It runs a caller's event handler over a
' key range or a record-number range, closes every open file, appends records with an optional
' padded auto-number, and builds index keys that Locate and GetIndex use to turn search text into
' logical positions. It also reads and writes chained sub-records and memo or BLOB entries stored
' in 128-byte blocks. Current position lives in mLogSatz and mAktSatz, and Locate leaves
' NodeBuffer, NodeStatus and mSearchTree filled so later GetIndex calls can reuse the visited
' node. Only one memo file is open at a time, tracked through mOpenBlob and mBlobFile.
#Region "Imports"
Imports System.IO
Imports System.Text
#End Region

Partial Public Class clsWSDB
    Inherits WSDispose
    Implements iSortHelper

#Region "Klassenvariablen"
#Region "Globale Variablen"
    ''' <summary>
    ''' Multiplier that packs chain and field number into the single mOpenBlob key, and the size
    ''' limit for growing a legacy memo buffer in GetMemo.
    ''' </summary>
    Const MAXCACHESIZE As Integer = 65536
#End Region
#Region "Private Variablen"
#End Region
#End Region
#Region "Destruktoren"
    ''' <summary>
    ''' Passes -2 with no objects to both event listeners, so holders of records or record sets get
    ''' notified when the files close.
    ''' </summary>
    Private Sub KillAllObjects()
        RaiseEvent HalloRecord(Nothing, -2, Nothing)
        RaiseEvent HalloRS(Nothing, -2, Nothing)
    End Sub
#End Region
#Region "Properties"
    ''' <summary>
    ''' Abbrechen aller Aktionen bei aktivem Repeat
    ''' </summary>
    Public Property CancelAction() As Boolean
        Get
            ' ActionLoop sets this back to False before raising ActionStart, so only a True set
            ' from inside an Action handler stops the loop.
            Return mActionCancel
        End Get
        Set(ByVal Value As Boolean)
            ' When set during a run, the loop skips MoveNext for the current record, and the next
            ' range check then ends the loop.
            mActionCancel = Value
        End Set
    End Property
#End Region
#Region "Properties Read"
#End Region
#Region "Actions"
    ' Indexliste von "Von" bis "Bis" abarbeiten.
    ' Vorher muß auch der Index auf Feld gesetzt sein.
    ' Feld=0 -> Recordliste nach "Von" und "Bis" abarbeiten.
    ' Zusatz: Was immer Sie wollen. Wird bei Gehezu() als Zusatzinfo verwendet.
    ' Alle: auch gelöschte records
    Public Sub ActionLoop(Feld As Integer, Von As String, Bis As String, Alle As Boolean, ByRef Zusatz As Object, Optional DoUpdate As Boolean = False)
        ' Julian bounds are used only for date fields. A Bis_Julian above zero is the loop's sign
        ' of date mode, and it stays 0 for text fields and for record-number mode.
        Dim Von_Julian As Integer
        Dim Bis_Julian As Integer
        Dim Bis_mit_MaxString As String = String.Empty
        Dim mit_IndexNr As Integer
        Dim FeldJulian As Long
        Dim mVonRec As Integer
        Dim mBisRec As Integer

        ' Checked before any state is reset, so a refused update leaves gBreak and the position
        ' untouched.
        If mReadOnly AndAlso DoUpdate Then
            ' Schreibzugriff nicht erlaubt
            mError = 5
            Exit Sub
        End If
        mError = DBERR_NOERROR
        gBreak = False
        ' A Feld of 0 selects record-number mode, but the index chosen for it is still activated
        ' here.
        mit_IndexNr = Me.IndexNr(Feld)
        SetIndex(mit_IndexNr)
        If Feld > 0 Then
            ' Feldnummer angegeben: Indexliste abarbeiten
            If mit_IndexNr = 0 Then
                mError = 1 ' Kein Satz-Index definiert
                Exit Sub
            End If
            ' A field counts as a date when its low three type bits are all set and it has no
            ' decimals. Empty bounds become 0 and Integer.MaxValue, so any date passes that side.
            If (mControl.Feld(Feld).Typ And 7) = 7 AndAlso mControl.Feld(Feld).Nachkomma = 0 Then
                ' Datum-Suche
                If Len(Von) = 0 Then
                    Von_Julian = 0
                Else
                    Von_Julian = JulianDay(Von)
                End If
                If Len(Bis) = 0 Then
                    Bis_Julian = Integer.MaxValue
                Else
                    Bis_Julian = JulianDay(Bis)
                End If
            Else
                If Len(Bis) = 0 Then
                    ' Bis is extended by LastChar so the upper text bound also admits keys that
                    ' continue Bis, such as "Meier" for Bis "M", as far as LastChar sorts after
                    ' their next character. An empty Bis becomes two LastChars.
                    Bis_mit_MaxString = LastChar + LastChar
                Else
                    Bis_mit_MaxString = Bis + LastChar
                End If
            End If
            ' For a date field the start key is the DateSort form of Von, matching how BuildKey
            ' stores date fields in the index.
            If Bis_Julian > 0 Then
                ' Locate auf Datumsfeld
                Gehezu(DateSort(Von))
            Else
                Gehezu(Von)
            End If
        Else
            ' Feldnummer=0: Recordliste abarbeiten
            mVonRec = IntVal(Von)
            If mVonRec < 1 Then
                mVonRec = 1
            End If
            If Len(Bis) = 0 Then
                mBisRec = mAnzahlDSaetze
            Else
                mBisRec = IntVal(Bis)
            End If
            mLogSatz = mVonRec
            mAktSatz = mLogSatz
            GetSatz(mAktSatz, False)
        End If
        ' Moves past deleted slots at the start position so the first-record range check below
        ' sees a live record unless Alle is set.
        If Not Alle Then
            While mDeleted
                MoveNext() ' gelöschte Plätze überspringen
            End While
        End If
        Dim machen As Boolean
        Dim DoAction As Boolean = False
        Dim inrange As Boolean
        ' Tests only the first positioned record. If it already lies outside the range, neither
        ' ActionStart nor ActionEnd is raised and no handler runs.
        If Bis_Julian > 0 Then
            FeldJulian = JulianDay(mDataField(Feld))
            If FeldJulian <= Bis_Julian AndAlso FeldJulian >= Von_Julian Then
                DoAction = True
            End If
        Else
            If Feld > 0 Then
                ' Both bounds use text comparison. With Von "K" and Bis "M", a field "Lang" passes
                ' because it is at least "K" and at most "M" plus LastChar.
                If StrComp(mDataField(Feld), Bis_mit_MaxString, CompareMethod.Text) <= 0 Then
                    If StrComp(mDataField(Feld), Von, CompareMethod.Text) >= 0 Then
                        DoAction = True
                    End If
                End If
            Else
                If mAktSatz <= mBisRec Then
                    DoAction = True
                End If
            End If
        End If
        If DoAction Then
            ' Wenigstens ein Satz zum behandeln da!
            mActionCancel = False
            RaiseEvent ActionStart(Zusatz)
            Do
                ' Any break, cancel or error ends the loop on the next pass. This includes the
                ' error 62 set below in record-number mode, which is how that mode stops after
                ' mBisRec.
                If Not gBreak AndAlso Not mActionCancel AndAlso mError = DBERR_NOERROR Then
                    ' For a date field the loop ends only once a date passes Bis_Julian, and
                    ' inrange is then False because Bis_Julian is positive. For a text field each
                    ' record is compared with the extended upper bound. Mode 0 is always in range
                    ' here.
                    If Feld <> 0 AndAlso (Bis_Julian <= 0 OrElse JulianDay(mDataField(Feld)) > Bis_Julian) Then
                        inrange = Bis_Julian <= 0 AndAlso IsInRange(mDataField(Feld), Bis_mit_MaxString)
                    Else
                        inrange = True
                    End If
                Else
                    inrange = False
                End If
                If Not inrange Then
                    Exit Do
                End If
                ' Deleted records are still walked over but the handler is not called for them
                ' unless Alle is set.
                If Alle OrElse Not mDeleted Then
                    ' Reset before each event so the handler must opt in, setting machen to True,
                    ' for its record to be written with Update when DoUpdate was requested.
                    machen = False
                    RaiseEvent Action(mAktSatz, machen, Zusatz)
                    If DoUpdate AndAlso machen Then
                        Update()
                    End If
                End If
                If Not gBreak AndAlso Not mActionCancel Then
                    MoveNext()
                    ' Advancing past mBisRec sets mError, which the check at the top of the next
                    ' pass turns into loop exit. The error code stays visible to the caller
                    ' afterwards.
                    If Feld = 0 AndAlso mAktSatz > mBisRec Then
                        mError = 62
                    End If
                End If
            Loop
            RaiseEvent ActionEnd(Zusatz)
        End If
    End Sub
    ''' <summary>
    ''' The bound is inclusive and uses the same text comparison as the initial range check in
    ''' ActionLoop.
    ''' </summary>
    Private Function IsInRange(ByRef Feld As String, ByRef Ende As String) As Boolean
        Return StrComp(Feld, Ende, CompareMethod.Text) <= 0
    End Function
#End Region
#Region "Public Subs"
    ''' <summary>
    ''' A full close, which also closes the auto-number and count files.
    ''' </summary>
    Public Overloads Sub CloseAll()
        CloseAll(False)
    End Sub
    ''' <summary>
    ''' With Zapping set, the auto-number file and count file stay open while data, index, memo and
    ''' chain files are closed. On any error the remaining closes are skipped, Err.Number goes to
    ''' mError and mInit is left as it was.
    ''' </summary>
    Public Overloads Sub CloseAll(Zapping As Boolean)
        On Error GoTo L0
        Dim i As Integer
        If Not Zapping Then
            If Not IsNothing(mAutowertFile) Then
                CloseAPI(mAutowertFile)
            End If
        End If
        If mDBTyp = DBT_BTREE Then
            ' B-tree indexes are flushed before their files are closed below.
            IndexFlush(0, False)
        End If
        If Not IsNothing(mControl) Then
            With mControl
                ' Loops over every declared index slot, not only the active one, and skips slots
                ' that have no open file.
                For i = 1 To .Indizes ' Zur Sicherheit alle solchen Files schließen
                    If Not IsNothing(mIndexFile(i)) Then
                        CloseAPI(mIndexFile(i))
                    End If
                Next
            End With
        End If
        CloseMemo()
        CloseKette()
        If Not mDataFile Is Nothing Then
            CloseAPI(mDataFile)
            mDataFile = Nothing
        End If
        If Not Zapping Then
            If Not mCountFile Is Nothing Then
                CloseAPI(mCountFile)
            End If
        End If
        ' Listeners are notified only after all handles are released.
        KillAllObjects()
        mInit = False
        Exit Sub
L0:     ' Fehlerbehandlung für: On Error GoTo L0 
        mError = Err.Number
    End Sub
    ' Neuen Satz anhängen
    '  Rec: Wenn übergeben, dann wird der hier übergebene Satz als neuer Record angehängt. 
    Public Overloads Function Add(Rec As clsWSRecord) As clsWSRecord
        ' Copies field by field up to the smaller of the table's field count and Rec.Count. A
        ' table with 10 fields and a Rec of 6 fills fields 1 to 6, and a Nothing Rec gives the
        ' same as Add().
        Dim Ergebnis As clsWSRecord
        Dim Feld As Integer
        Dim AnzahlFelder As Integer
        AnzahlFelder = mControl.Felder
        ' The new record comes back locked and already carries its auto-number, so copying Rec's
        ' fields afterwards also overwrites the auto-number field when Rec covers it.
        Ergebnis = Add()
        If Not Ergebnis Is Nothing Then
            If Not Rec Is Nothing Then
                If Rec.Count < AnzahlFelder Then
                    AnzahlFelder = Rec.Count
                End If
                For Feld = 1 To AnzahlFelder
                    Ergebnis.Fields(Feld) = Rec.Fields(Feld)
                Next
            End If
        End If
        Return Ergebnis
    End Function
    ' Neuen Satz anhängen
    ' Returns NULL or new Record locked!
    Public Overloads Function Add() As clsWSRecord
        ' Refreshes the record count first so the capacity check sees records added by others. The
        ' capacity check runs before the read-only check, so a full read-only table reports 7
        ' rather than 5.
        Dim NewRecord As clsWSRecord
        UpdateSaetze()
        If mAnzahlDSaetze >= mControl.MaxRecords Then
            mError = 7
            Return Nothing
        End If
        If mReadOnly Then
            ' Schreibzugriff nicht erlaubt
            mError = 5
            Return Nothing
        End If
        NewRecord = New clsWSRecord(Me)
        ' The auto-number is drawn from the shared counter now, at creation, so a record that is
        ' never saved consumes a number unless UnAdd returns it.
        If mAutowertFeld > 0 Then
            SetAutoWert(NewRecord)
        End If
        NewRecord.Locked = True
        Return NewRecord
    End Function
    ''' <summary>
    ''' Hands back an auto-number only when it is still the newest one issued. With the counter at
    ''' 42, a record holding 42 sets it to 41, while a record holding 40 leaves it unchanged. A
    ''' missing file or an auto-number of 0 does nothing.
    ''' </summary>
    Friend Sub UnAdd(Record As clsWSRecord)
        Dim Count As Integer
        Dim AutoWert As Integer
        If Autowertfile() Is Nothing Then
            Exit Sub
        End If
        AutoWert = IntVal(Record.Fields(mAutowertFeld))
        If AutoWert = 0 Then
            Exit Sub
        End If
        DB_Lock(Autowertfile(), 1, 0, True)
        If F <> DBERR_NOERROR Then
            Exit Sub
        End If
        ' The counter is an Integer at offset 0 of the auto-number file, read and written while
        ' the one-byte lock taken above is held.
        Count = GetInteger(Autowertfile(), 0)
        If Count = AutoWert Then
            Count -= 1
            PutAPI(Autowertfile(), 0, Count)
        End If
        DB_Unlock(Autowertfile(), 1)
    End Sub
    ''' <summary>
    ''' Increments the shared counter under the same one-byte lock as UnAdd and writes it back
    ''' before the lock is released, so two processes never get the same number. Returns False
    ''' without touching the record if the file is missing or locking fails.
    ''' </summary>
    Private Function SetAutoWert(Record As clsWSRecord) As Boolean
        Dim Count As Integer
        Dim AutoChar As String
        SetAutoWert = False
        If Autowertfile() Is Nothing Then
            Exit Function
        End If
        DB_Lock(Autowertfile(), 1, 0, True)
        If F <> DBERR_NOERROR Then Exit Function
        Count = GetInteger(Autowertfile(), 0) + 1
        PutAPI(Autowertfile(), 0, Count)
        DB_Unlock(Autowertfile(), 1)
        AutoChar = CStr(Count)
        ' Left-pads with zeros to mAutowertLang. Counter 42 with length 6 gives "000042", and a
        ' longer number is stored unshortened.
        If Len(AutoChar) < mAutowertLang Then
            AutoChar = New String("0"c, mAutowertLang - Len(AutoChar)) + AutoChar
        End If
        Record.Fields(mAutowertFeld) = AutoChar
        Return True
    End Function
    ' Interne Routine zum Anfügen von Sätzen
    Private Sub AddIntern()
        ' Reserves one more physical slot. The data record and an entry in every index file are
        ' written before the count is raised, so the count only grows once mError is still 0 after
        ' those writes.
        Dim NewSaetze As Integer
        Dim LeerSatz As String
        Dim iFile As FileStream
        Dim index As Integer
        ReadSaetze()
        NewSaetze = mAnzahlDSaetze + 1
        If NewSaetze > mControl.MaxRecords Then
            mError = 61
            Exit Sub
        End If
        ' The empty slot is a leading "*" followed by SatzLaenge copies of LastChar, written at
        ' (n-1) times GesamtSatzLaenge.
        LeerSatz = "*" + New String(CChar(LastChar), mControl.SatzLaenge)
        PutAPI(DataFile(),
                        CLng(NewSaetze - 1) * CLng(GesamtSatzLaenge), LeerSatz, IstUnicode)
        For index = 1 To mControl.Indizes
            ' An index file that is already open is written through its handle; a second open would
            ' fail on a database opened for single use.
            If mIndexFile(index) IsNot Nothing Then
                ' Each index file holds one 16-bit record number per position, so record 5 is
                ' written as the value 5 at byte offset 8, which initially places the new record
                ' last in every index.
                PutAPI(mIndexFile(index), CLng((NewSaetze - 1) * 2), CShort(NewSaetze))
            Else
                iFile = OpenBinary(MakeIndexName(index))
                PutAPI(iFile, CLng((NewSaetze - 1) * 2), CShort(NewSaetze))
                CloseAPI(iFile)
            End If
        Next index
        If mError = 0 Then
            mAnzahlDSaetze = NewSaetze
            mLogSatz = NewSaetze
            mAktSatz = mLogSatz
            UpdateCount()
            ' The new record becomes the current one and is locked as a record lock for the
            ' caller.
            Sperren(mLogSatz, ESperren.SperreSatz)
        End If
    End Sub
    ''' <summary>
    ''' Suchstring für Locate / PhysicalGehezu erzeugen
    ''' </summary>
    ''' <param name="IndexNr"></param>
    ''' <param name="SatzNummer"></param>
    ''' <param name="SuchMitRecNo">True=mit angehängter RecordNr für interne Suchroutine</param>
    ''' <returns></returns>
    ''' <remarks>Flacher Code ohne Check, ob Index existiert</remarks>
    Private Function BuildKey(IndexNr As Integer, SatzNummer As Integer, Optional SuchMitRecNo As Boolean = False) As String
        ' Joins up to three index fields with single spaces and drops the leading space. A field
        ' "Meier" followed by an empty field gives "Meier" plus two spaces, because empty fields
        ' become one space so the field positions still line up.
        Dim Feldinhalt As String
        Dim Ergebnis As String = Nothing
        Dim indexfeldindex As Integer
        Dim indexfeldnr As Integer

        With mControl
            ' Set so the fields are read through GetField with the conversion flag on, and cleared
            ' again before the record number is appended.
            mDontKonvert = True
            For indexfeldindex = 1 To 3
                indexfeldnr = .Index(IndexNr, indexfeldindex)
                If indexfeldnr = 0 Then Exit For
                Feldinhalt = GetField(SatzNummer, indexfeldnr)
                With .Feld(indexfeldnr)
                    If Len(Feldinhalt) = 0 Then
                        Feldinhalt = " "
                    ElseIf (.Typ And 7) = 7 Then
                        ' Date fields with fewer than two decimals are turned into their DateSort
                        ' form, the same form ActionLoop uses for its start key.
                        If .Nachkomma < 2 Then
                            Feldinhalt = DateSort(Feldinhalt)
                        End If
                    End If
                End With
                Ergebnis &= " " & Feldinhalt
            Next indexfeldindex
            mDontKonvert = False
            Ergebnis = Mid(Ergebnis, 2)
            If SuchMitRecNo Then
                ' With SuchMitRecNo the record number is appended, making keys of equal field
                ' values distinct and ordered by record number.
                Ergebnis &= ConvertToString(SatzNummer)
            End If
        End With
        Return Ergebnis
    End Function
    ' Indizierte Suche nach Text. Bei Text = 0: recno-Suche nach IndexNr
    ' Sollte IndexNr gleich 0 sein, dann Suche immer mit RecNr (selbstsortierender Index!)
    ' True=Found / False=NotFound
    Private Function Locate(IndexNr As Integer, Text As String, Optional SuchMitRecNo As Boolean = False) As Boolean
        ' Returns True on an exact hit and always leaves mLogSatz at a logical position: the
        ' match, the insertion point or the next greater key. In the B-tree case it also leaves
        ' the descent path in mSearchTree and the reached node in NodeBuffer(0) and NodeStatus.
        With Me
            Dim LInz As Integer
            Dim hsm As Integer
            Dim vergleich As Integer
            Dim Found As Boolean
            Dim IndexString As String
            Dim pressVon As Integer
            Dim pressBis As Integer

            Locate = False
            ' Empty text means record 1. For index 0 any text is treated as a record number, so
            ' "7" becomes "#7".
            If Len(Text) = 0 Then
                Text = "#1"
            ElseIf IndexNr = 0 Then
                If Left(Text, 1) <> "#" Then
                    Text = "#" + Text
                End If
            End If
            If Left(Text, 1) = "#" AndAlso IsNumeric(Mid(Text, 2)) Then
                ' Backwardcompatibility für RecNr-Search
                Text = Mid(Text, 2)
                ' Record-number lookups are clamped to 1..count+1 and only count as found when
                ' inside the table. "#0" positions on 1 and "#15" in a 10-record table on 11, and
                ' both return False.
                LInz = WSIntVal(Text)
                If LInz < 1 Then
                    LInz = 1
                ElseIf LInz > mAnzahlDSaetze Then
                    LInz = mAnzahlDSaetze + 1
                Else
                    Locate = True
                End If
                mLogSatz = LInz
            Else
                Dim UserText As String = Text
                Dim SuchText As String
                Dim hsu As Integer
                Dim otherRecNo As Integer
                If SuchMitRecNo Then
                    ' Appends the current record number so the search targets exactly one entry
                    ' among equal keys, matching BuildKey with SuchMitRecNo.
                    SuchText = UserText & ConvertToString(mAktSatz)
                Else
                    SuchText = UserText
                End If

                Locate = False
                IndexString = Nothing
                Found = False
                mLogSatz = 0
                Select Case mDBTyp
                    Case DBT_BTREE ' Index-Files
                        Dim NodeRoot As Integer
                        Dim CountSum As Integer
                        Dim ind As Integer

                        NodeRoot = IndexRoot(IndexNr)
                        CountSum = 0
                        mTreeLevel = 0

                        ' mSearchTree stacks the visited nodes with the newest at the front. Each
                        ' level adds the child node and the slot taken in its parent, and the
                        ' final slot is added last.
                        mSearchTree = MKL(NodeRoot)
                        If NodeRoot > 0 Then
                            mTreeLevel = 1
                            NodeBuffer(0) = IndexRead(IndexNr, NodeRoot)
                            ErrorHandler(0)
                            Do
                                hsu = 1
                                hsm = NodeBuffer(0).NumKeys
                                ' A key count outside 0..BTREE_M means the node read is unusable,
                                ' so an error is raised instead of searching it.
                                If hsm > BTREE_M OrElse hsm < 0 Then
                                    WriteDebugMsg("clsWSDB Locate: Node at &h " & Hex(NodeRoot) & " corrupt in Locating record in index on field #" & mControl.Index(IndexNr, 1))
                                    Err.Raise(9, "clsWSDB Locate", "Node at &h " & Hex(NodeRoot) & " corrupt in Locating record in index on field #" & mControl.Index(IndexNr, 1))
                                End If
                                While hsu <= hsm
                                    ' Binary search over the node's keys. When it ends, hsu is the
                                    ' first key not smaller than SuchText, and its Block points to
                                    ' the subtree that holds smaller keys.
                                    LInz = (hsu + hsm) \ 2
                                    IndexString = BuildKey(IndexNr, NodeBuffer(0).Keys(LInz - 1).RecNo, SuchMitRecNo)
                                    vergleich = StrComp(SuchText, IndexString, CompareMethod.Text)
                                    If vergleich = 1 Then
                                        hsu = LInz + 1
                                    Else
                                        ' With the record number in the key a comparison of 0 is
                                        ' the exact entry, so the search stops on that key.
                                        If vergleich = 0 AndAlso SuchMitRecNo Then
                                            hsu = LInz
                                            Exit While
                                        End If
                                        hsm = LInz - 1
                                    End If
                                End While
                                ' Get next lower leave
                                NodeRoot = NodeBuffer(0).Keys(hsu - 1).Block
                                If vergleich = 0 AndAlso SuchMitRecNo Then
                                    Found = True
                                    Exit Do
                                End If
                                ' End of Tree?
                                If NodeRoot <= 0 Then Exit Do
                                ' Save parent node
                                mSearchTree = MKL(NodeRoot) + MKI(hsu) + mSearchTree
                                ' Adds each key passed on the left together with the record count
                                ' of its left subtree, so CountSum holds how many records sort
                                ' before the node being entered.
                                For ind = 0 To (hsu - 2)
                                    CountSum += Me.NodeBuffer(0).Keys(ind).Count + 1
                                Next
                                mTreeLevel += 1
                                ' Deeper than eight levels is treated as a damaged index, since
                                ' the search path and NodeBuffer only cover that many levels.
                                If mTreeLevel > 8 Then
                                    Beep()
                                    WriteDebugMsg("clsWSDB Locate: Buffer overrun in Locating record """ & UserText & """ in index on field #" & mControl.Index(IndexNr, 1))
                                    Err.Raise(DBERR_BADINDEX, "clsWSDB Locate", "Buffer overrun in Locating record """ & UserText & """ in index on field #" & mControl.Index(IndexNr, 1))
                                    Exit Function
                                End If
                                ' Save leave
                                NodeBuffer(mTreeLevel) = NodeBuffer(0)
                                NodeBuffer(0) = IndexRead(IndexNr, NodeRoot)
                                ErrorHandler(0)
                            Loop
                            ' If the last probe landed beyond the key compared, the position uses
                            ' that probe, otherwise the insertion slot hsu. Either way the node's
                            ' offset CountSum is added.
                            If hsu > LInz Then
                                mLogSatz = CountSum + LInz
                            Else
                                mLogSatz = CountSum + hsu
                            End If
                            ' Records which logical positions this node spans, from Von exclusive
                            ' to Bis inclusive, so GetIndex can serve nearby positions without
                            ' descending from the root again.
                            NodeStatus.Valid = True
                            NodeStatus.IndexNr = IndexNr
                            NodeStatus.Von = CountSum
                            For ind = 0 To NodeBuffer(0).NumKeys
                                CountSum += NodeBuffer(0).Keys(ind).Count
                            Next
                            NodeStatus.Bis = CountSum + NodeBuffer(0).NumKeys
                        Else
                            hsu = 1
                        End If
                        mSearchTree = MKI(hsu) + mSearchTree    ' Ganz unten anfügen, wird zuerst gelesen

                    Case DBT_USERSPACE ' Memos ohne Index (auch UserSpace-Records)
                        hsu = 1
                        ' Without a B-tree, a binary search runs over all logical positions, and
                        ' GetIndex maps each position to its record.
                        hsm = mAnzahlDSaetze
                        While hsu <= hsm
                            LInz = (hsu + hsm) \ 2
                            otherRecNo = GetIndex(IndexNr, LInz)
                            IndexString = BuildKey(System.Math.Abs(IndexNr), otherRecNo, SuchMitRecNo)
                            vergleich = StrComp(SuchText, IndexString, CompareMethod.Text)
                            If vergleich = 1 Then
                                hsu = LInz + 1
                            Else
                                If SuchMitRecNo AndAlso vergleich = 0 Then
                                    Exit While
                                End If
                                hsm = LInz - 1
                            End If
                        End While

                        mLogSatz = LInz
                End Select
                If Found Then
                    Locate = True
                Else
                    ' On a miss, the last key compared decides whether to move one position
                    ' further. That happens only when the search text is greater and either
                    ' mLocating is set or the table is a user-space table.
                    vergleich = StrComp(SuchText, IndexString, CompareMethod.Text)
                    If vergleich = 1 AndAlso (mLocating OrElse mDBTyp = DBT_USERSPACE) Then
                        ' Kein Treffer: Wählt dann den ersten Fall aus, der größer ist
                        mLogSatz += 1
                        If mLogSatz <= mAnzahlDSaetze Then
                            If mDBTyp = DBT_BTREE Then
                                ' GetIndex below may read other nodes, so the current node and its
                                ' span are saved and put back, keeping the state Locate set up for
                                ' later navigation.
                                NodeBuffer(1) = NodeBuffer(0)
                                pressVon = NodeStatus.Von
                                pressBis = NodeStatus.Bis
                            End If
                            otherRecNo = GetIndex(IndexNr, mLogSatz)
                            If mDBTyp = DBT_BTREE Then
                                NodeStatus.Von = pressVon
                                NodeStatus.Bis = pressBis
                                NodeBuffer(0) = NodeBuffer(1)
                            End If
                            IndexString = BuildKey(System.Math.Abs(IndexNr), otherRecNo, SuchMitRecNo)
                        End If
                    End If
                    ' The reported match compares the user's text without the record-number suffix
                    ' against the key at the final position.
                    If UserText = IndexString Then Locate = True
                End If
            End If
        End With
    End Function
    ' Satzzeiger auf Record logisch an der Stelle LogSatz sortiert nach Index bereitstellen
    Private Function GetIndex(IndexNr As Integer, LogSatz As Integer) As Integer
        ' Maps a 1-based logical position in an index to a physical record number, clamping the
        ' position to 1..count. It returns 0 only if no branch sets a value.
        With Me
            Dim index As Integer
            Dim CountSum As Integer
            Dim Block As Integer
            Dim recordcount As Integer
            Dim NodeFolge As Integer
            Dim ind As Integer

            GetIndex = 0
            If LogSatz < 1 Then
                LogSatz = 1
            ElseIf LogSatz > mAnzahlDSaetze AndAlso mAnzahlDSaetze > 0 Then
                LogSatz = mAnzahlDSaetze
            End If
            Select Case IndexNr
                ' Index 0 is physical order and a negative index uses the in-memory mIndex array.
                ' Positive numbers use the sorted index of the table's type.
                Case 0 ' Unsortierter Index   
                    GetIndex = LogSatz
                Case Is < 0 ' Datei ist unsortiert: IndexDatei
                    GetIndex = mIndex(LogSatz)
                Case Else
                    ' Sortierter Index
                    Select Case mDBTyp
                        Case DBT_USERSPACE
                            GetIndex = IndexSmall(IndexNr, LogSatz)
                        Case DBT_BTREE
                            index = 0       ' Recordloop index
                            ' The cached node is reused only if it belongs to the same index and
                            ' the position lies in its (Von, Bis] span, otherwise the search
                            ' starts at the root.
                            If NodeStatus.IndexNr = IndexNr AndAlso NodeStatus.Valid AndAlso LogSatz > NodeStatus.Von AndAlso Not LogSatz > NodeStatus.Bis Then
                                ' Nur, wenn NodeBuffer vorher von selbem IndexNr belegt wurde geht das!
                                CountSum = NodeStatus.Von
                            Else
                                NodeStatus.Von = 0
                                NodeStatus.IndexNr = IndexNr
                                CountSum = 0
                                NodeBuffer(0) = IndexRead(IndexNr, IndexRoot(IndexNr))
                                ErrorHandler(0)
                            End If
                            ' Wir lesen maximal bis zur Ebene 8
                            NodeFolge = 2
                            Do
                                index += 1
                                ' Each key holds the record count of its left subtree. The key at
                                ' slot NumKeys is read as well and carries the rightmost subtree.
                                recordcount = NodeBuffer(0).Keys(index - 1).Count
                                ' With key counts 3 and 2, position 4 is the first key itself.
                                ' Position 2 goes down into its left subtree, and position 6 skips
                                ' 3+1 and then goes down into the second key's subtree with Von 4.
                                If CountSum + recordcount + 1 = LogSatz Then
                                    GetIndex = NodeBuffer(0).Keys(index - 1).RecNo
                                    For ind = index To NodeBuffer(0).NumKeys
                                        CountSum += NodeBuffer(0).Keys(ind).Count
                                    Next
                                    ' Upper end of the node's span: its offset plus all subtree
                                    ' counts from this key on plus the keys from this one on,
                                    ' stored for the reuse test above.
                                    NodeStatus.Bis = CountSum + recordcount + (NodeBuffer(0).NumKeys - index + 1)
                                    Exit Do
                                End If
                                If CountSum + recordcount >= LogSatz Then
                                    Block = NodeBuffer(0).Keys(index - 1).Block
                                    NodeBuffer(0) = IndexRead(IndexNr, Block)
                                    index = 0
                                    NodeStatus.Von = CountSum ' limit
                                    NodeFolge += 1
                                Else
                                    CountSum += recordcount + 1
                                End If
                            Loop While NodeFolge <= 8 AndAlso Not index > NodeBuffer(0).NumKeys
                            NodeStatus.Valid = True
                            ' Leaving the loop by depth or by running past the last key means the
                            ' position was not found, which is reported as a bad index.
                            If Not (NodeFolge <= 8 AndAlso index > 0) OrElse index > NodeBuffer(0).NumKeys Then
                                ' Kann nur der Fall sein, wenn der Satz nicht gefunden wurde.
                                mError = DBERR_BADINDEX
                            End If
                    End Select
            End Select
        End With
    End Function
    ' Memo aus der Speichermatrix lesen
    Private Function GetKetteIntern(Pointer As Integer, FeldNr As Integer) As Integer
        ' Reads into the class-wide mKettenInhalt array, replacing what an earlier chain read left
        ' there.
        Dim ReturnValue As Integer
        ReturnValue = GetKette(Pointer, FeldNr, mKettenInhalt)
        Return ReturnValue
    End Function
    ' Lesen einer Kette von Memos. Meldet den Fehlercode zurück
    Friend Function GetKette(Pointer As Integer, FeldNr As Integer, ByRef KettenInhalt(,) As String) As Integer
        ' Follows a linked list of fixed-length records in the chain file and puts row n's fields
        ' into column n of KettenInhalt. It returns 0 on success or when Pointer is not positive,
        ' and the error number on any runtime error.
        With Me
            Dim StrCache As String
            Dim zeile As Integer
            Dim feld As Integer
            Dim mit_von As Integer
            Dim Inhalt As String
            Dim anzfelder As Integer
            Dim caches As Integer
            Dim anzahl As Integer
            Dim MukeyString As String   ' Anti-loop-col

            If Pointer > 0 Then
                OpenKette(FeldNr)
                On Error GoTo L2 ' Fehlerbehandlung
                With mControl.Kette(FeldNr)
                    StrCache = Space(.GesamtSatzlaenge)
                    anzfelder = .Felder - 1
                    ' The array starts with 20 rows and grows by 20 whenever more links are read,
                    ' then is cut to the rows actually filled.
                    caches = 19
                    ReDim KettenInhalt(anzfelder, caches)
                    zeile = 0
                    MukeyString = Nothing
                    ' The slot count is the file length over the record length, halved for Unicode
                    ' files because each character then takes two bytes. A pointer outside
                    ' 1..count ends the chain.
                    anzahl = CInt(LofAPI(mKettenFile) / CLng(.GesamtSatzlaenge))
                    If .IstUnicode Then
                        anzahl = anzahl \ 2
                    End If
                    While Pointer > 0 AndAlso Pointer <= anzahl
                        If zeile > caches Then
                            ' Dynamische Speicherung der Anzahl
                            caches += 20
                            ReDim Preserve KettenInhalt(anzfelder, caches)
                        End If
                        GetAPI(mKettenFile, CLng(Pointer - 1) * CLng(.GesamtSatzlaenge), StrCache,
                                .IstUnicode)
                        MukeyString &= MKL(Pointer)
                        ' The next-record pointer sits at mOffset_Naechst, stored as a 5-byte
                        ' encoding when mPointerLang is 5 and as digits otherwise.
                        If mPointerLang = 5 Then
                            Pointer = IntegerFrom5Byte(Mid(StrCache, mOffset_Naechst, mPointerLang))
                        Else
                            Pointer = IntVal(Mid(StrCache, mOffset_Naechst, mPointerLang))
                        End If
                        ' Each visited pointer is added to MukeyString. A hit only counts at
                        ' positions 1, 5, 9 and so on, the entry boundaries, and a pointer seen
                        ' before ends the chain, so a cycle cannot loop forever.
                        If InStr(MukeyString, MKL(Pointer)) Mod 4 = 1 Then
                            Pointer = 0
                        End If
                        ' Field data starts after the pointer part. Each field takes its declared
                        ' Laenge characters in order and is trimmed.
                        Inhalt = Mid(StrCache, mPointerFLang + 1)
                        mit_von = 1
                        For feld = 0 To anzfelder
                            With .Feld(feld + 1)
                                KettenInhalt(feld, zeile) = Trim(Mid(Inhalt, mit_von, .Laenge))
                                mit_von += .Laenge
                            End With
                        Next
                        zeile += 1
                    End While
                    If zeile - 1 < caches Then
                        ReDim Preserve KettenInhalt(anzfelder, zeile - 1)
                    End If
                End With
            Else
                ' Keine Kette
            End If
            Exit Function
L2:         ' Fehlerbehandlung für: On Error GoTo L2 
            mError = Err.Number
            Return mError
        End With
    End Function
    ''' <summary>
    ''' Chain -1 maps to a fixed temporary memo file. Other numbers below MINCACHESIZE are
    ''' zero-padded to three digits, so chain 7, field 12 gives "Memo-007.012".
    ''' </summary>
    Private Function BlobFileName(KetteNr As Integer, FeldNr As Integer) As String
        Dim mit_S As String
        If KetteNr = -1 Then
            Return MakePath(mPfad, "Memo.tmp")
        End If
        If KetteNr < MINCACHESIZE Then
            mit_S = Right(CStr(1000 + KetteNr), 3)
        Else
            mit_S = CStr(KetteNr)
        End If
        If FeldNr < MINCACHESIZE Then
            mit_S += "." + Right(CStr(1000 + FeldNr), 3)
        Else
            mit_S += "." + CStr(FeldNr)
        End If
        Return MakePath(mPfad, "Memo-" + mit_S)
    End Function
    Private Sub OpenBlobFile(KetteNr As Integer, FeldNr As Integer)
        Dim FileName As String
        ' Keeps the memo file open across calls while the same chain and field are used. Chain 2,
        ' field 5 packs to 131077, and a failed open leaves mOpenBlob unchanged so the next call
        ' tries again.
        If mOpenBlob <> (KetteNr * MAXCACHESIZE + FeldNr) Then
            CloseMemo()
            FileName = BlobFileName(KetteNr, FeldNr)
            mBlobFile = OpenBinaryAPIStream(FileName, mReadOnly, mDBShared)
            If Not mBlobFile Is Nothing Then
                mOpenBlob = KetteNr * MAXCACHESIZE + FeldNr
            End If
        End If
    End Sub
    ' Achtung: Diese Routine muß im ANSI-Modus aufgerufen werden!
    Friend Function GetBLOB(KetteNr As Integer, FeldNr As Integer, FilePointer As Long, ByRef BLOB() As Byte) As Integer
        ' FilePointer is a byte offset here. Each entry starts with an 8-byte header: marker &H1A,
        ' type in byte 1 and Int32 length in bytes 4 to 7. It returns the type, -1 for a bundling
        ' object, -2 when the marker is missing and 0 when there is no file or the offset is past
        ' its end.
        With Me
            Dim ff As Long
            Dim header() As Byte
            Dim laenge As Integer

            GetBLOB = 0
            OpenBlobFile(KetteNr, FeldNr)
            If Not mBlobFile Is Nothing Then
                ff = LofAPI(mBlobFile)
                If FilePointer < ff Then
                    ReDim header(7)
                    GetBytesAPI(mBlobFile, FilePointer, header, 8)
                    ' get object type
                    If header(0) = &H1A Then
                        ' length
                        laenge = BitConverter.ToInt32(header, 4)
                        If laenge = &H20202020 Then
                            ' Bundling-Object
                            GetBLOB = -1
                        Else
                            ' einfaches object
                            If FilePointer + (8 + laenge) > ff Then
                                laenge = CInt(ff - FilePointer) - 8
                            End If
                            If laenge > 0 Then
                                ReDim BLOB(laenge - 1)
                                GetBytesAPI(mBlobFile, FilePointer + 8, BLOB, laenge)
                            End If
                            ' Type of BLOB
                            GetBLOB = header(1)
                        End If
                    Else
                        GetBLOB = -2
                    End If
                End If
            End If
        End With
    End Function
    ' Memo aus BLOB-Datei lesen
    Friend Function GetMemo(KetteNr As Integer, FeldNr As Integer, Pointer As Integer) As String
        With Me
            Dim laenge As Integer
            Dim header() As Byte
            Dim FilePointer As Long
            Dim ende As Long
            Dim ret As Integer

            GetMemo = Nothing
            If Pointer > 0 Then
                ' Pointer is a 1-based index of 128-byte blocks, so pointer 3 starts at byte 256.
                FilePointer = (Pointer - 1) * 128L
                OpenBlobFile(KetteNr, FeldNr)
                If Not mBlobFile Is Nothing Then
                    ende = LofAPI(mBlobFile)
                    If FilePointer < ende Then
                        ReDim header(7)
                        GetBytesAPI(mBlobFile, FilePointer, header, 8)
                        ' get object type
                        If header(0) = &H1A Then
                            ' length
                            laenge = BitConverter.ToInt32(header, 4)
                            If laenge = &H20202020 Then
                                ' Bundling-Object
                                GetMemo = Nothing
                            Else
                                ' einfaches object
                                If FilePointer + 8 + laenge > ende Then
                                    laenge = CInt(ende - FilePointer) - 8
                                End If
                                If laenge > 0 Then
                                    GetMemo = Space(laenge)
                                    GetAPI(mBlobFile, FilePointer + 8, GetMemo, False)
                                Else
                                    GetMemo = Nothing
                                End If
                            End If
                        ElseIf header(0) > 0 Then
                            GetMemo = StrDup(4096, Chr(0))
                            laenge = 0
                            Dim read As String = Space(128)
                            While FilePointer < ende
                                GetAPI(mBlobFile, FilePointer, read, False)
                                ret = InStr(read, Chr(26))
                                If ret > 0 Then
                                    GetMemo = Left(GetMemo, laenge) + Left(read, ret - 1)
                                    Exit While
                                End If
                                ' The buffer starts at 4096 characters and doubles while fewer
                                ' than 65536 have been read, so the text is capped at 65536
                                ' characters.
                                If Not laenge < Len(GetMemo) Then
                                    If laenge < MAXCACHESIZE Then
                                        ' Wenn Puffer zu klein, dann Stringverdoppelung! 
                                        GetMemo &= StrDup(Len(GetMemo), Chr(0))
                                    Else
                                        Exit While
                                    End If
                                End If
                                Mid(GetMemo, laenge + 1, 128) = read
                                laenge += 128
                                FilePointer += 128
                            End While
                        End If
                    End If
                End If
            End If
        End With
    End Function
    ' Achtung: Diese Routine muß im ANSI-Modus aufgerufen werden!
    Friend Function PutBLOB(KetteNr As Integer, FeldNr As Integer, ByRef BLOB() As Byte, BlobType As BlobTypes, OldPointer As Integer) As Integer
        ' Appends the BLOB in whole 128-byte blocks at the end of the file and returns its 1-based
        ' block number, or 0 if nothing was written.
        With Me
            Dim ende As Long
            Dim EndPointer As Integer
            Dim laenge As Integer
            Dim header() As Byte
            Dim Puffer() As Byte
            Dim i As Integer
            Dim rest As Integer

            PutBLOB = 0
            If IsBound(BLOB) Then
                laenge = UBound(BLOB) + 1
                If laenge > 0 Then
                    OpenBlobFile(KetteNr, FeldNr)
                    If mBlobFile Is Nothing Then Exit Function
                    ' Every entry is padded to full blocks, so the file length over 128 is the
                    ' block count and the new entry begins right after it.
                    EndPointer = CInt(LofAPI(mBlobFile) / 128)
                    ende = EndPointer * 128L
                    ReDim header(7)
                    header(0) = &H1A
                    header(1) = CByte(BlobType) ' Base=0
                    Puffer = BitConverter.GetBytes(laenge)
                    For i = 0 To 3
                        header(i + 4) = Puffer(i)
                    Next
                    PutBytesAPI(mBlobFile, ende, header, 8)
                    PutBytesAPI(mBlobFile, ende + 8, BLOB, laenge)
                    ' Fülle mit 0x00 auf die 128-byte-Grundgröße auf
                    rest = (laenge + 8) Mod 128
                    If rest > 0 Then
                        ReDim Puffer(128 - rest - 1)
                        PutBytesAPI(mBlobFile, ende + (laenge + 8), Puffer, 128 - rest)
                    End If
                    ' Satz ist fertig
                    PutBLOB = EndPointer + 1
                End If
            End If
        End With
        ' The old entry is erased after the new one is written and whether or not a new one was
        ' written.
        If OldPointer > 0 Then
            EraseBLOB(OldPointer)
        End If
    End Function
    ' String (Binary) in MemoFile schreiben
    Friend Function PutMemo(KetteNr As Integer, FeldNr As Integer, ByRef Memo As String, OldPointer As Integer) As Integer
        ' Same layout as PutBLOB with type 0, writing the text without the Unicode flag as GetMemo
        ' reads it back, and padding with spaces. An empty string writes nothing and returns 0.
        With Me
            Dim ende As Long
            Dim EndPointer As Integer
            Dim laenge As Integer
            Dim header() As Byte
            Dim Puffer() As Byte
            Dim i As Integer
            Dim rest As Integer

            PutMemo = 0 ' Null-String nicht unterstützt!
            If Len(Memo) > 0 Then
                OpenBlobFile(KetteNr, FeldNr)
                If Not mBlobFile Is Nothing Then
                    laenge = Len(Memo)
                    EndPointer = CInt(LofAPI(mBlobFile) / 128)
                    ende = EndPointer * 128L
                    ReDim header(7)
                    header(0) = &H1A
                    header(1) = 0 ' Type Base
                    Puffer = BitConverter.GetBytes(laenge)
                    For i = 0 To 3
                        header(i + 4) = Puffer(i)
                    Next
                    PutBytesAPI(mBlobFile, ende, header, 8)
                    PutAPI(mBlobFile, ende + 8, Memo, False)
                    ' Fülle auf die 128-byte-Grundgröße auf
                    rest = (laenge + 8) Mod 128
                    If rest > 0 Then
                        PutAPI(mBlobFile, ende + (laenge + 8), Space(128 - rest), False)
                    End If
                    ' Satz ist fertig
                    PutMemo = EndPointer + 1
                End If
            End If
        End With
        If OldPointer > 0 Then
            EraseBLOB(OldPointer)
        End If
    End Function
    ' Memo aus der Datei freigeben (bzw. als gelöscht kennzeichnen)
    Private Sub EraseBLOB(Pointer As Integer)
        ' Overwrites a whole entry, header and padding, with zero bytes. A 300-byte entry clears
        ' 384 bytes. Afterwards its first byte is 0, so GetMemo returns Nothing and GetBLOB
        ' returns -2 for it.
        Dim header() As Byte
        Dim laenge As Integer
        Dim rest As Integer
        Dim Ende As Long
        Dim FilePointer As Long
        Ende = LofAPI(mBlobFile)
        FilePointer = (Pointer - 1) * 128L
        ' Offsets past the end, entries without the marker and bundling objects are left
        ' untouched.
        If FilePointer >= Ende Then
            Exit Sub
        End If
        ReDim header(7)
        GetBytesAPI(mBlobFile, FilePointer, header, 8)
        ' get object type
        If header(0) <> &H1A Then
            Exit Sub
        End If
        ' length
        laenge = BitConverter.ToInt32(header, 4)
        If laenge = &H20202020 Then
            ' Bundling-Object
            Exit Sub
        End If
        ' einfaches object
        laenge += 8
        rest = laenge Mod 128
        If rest > 0 Then
            laenge += (128 - rest)
        End If
        ReDim header(laenge - 1)
        PutBytesAPI(mBlobFile, FilePointer, header, laenge)
    End Sub
    ''' <summary>
    ''' Same toggle of mDontKonvert around GetField as in BuildKey.
    ''' </summary>
    Friend Function GetFieldAscii(SatzNummer As Integer, FeldNummer As Integer) As String
        mDontKonvert = True
        GetFieldAscii = GetField(SatzNummer, FeldNummer)
        mDontKonvert = False
    End Function
#End Region
End Class
