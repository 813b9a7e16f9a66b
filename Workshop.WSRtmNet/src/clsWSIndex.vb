''' <summary>
'''Stellt einen Index eines WSDB-Objektes zur Verfügung.
''' </summary>
'''<remarks>Es sind zur Zeit bis zu 3 Indexfelder möglich.
'''Wird nur ein Index-Datenfeld angegeben, dann wird der interne Index verwendet, ansonsten
'''wird ein temporärer Index erstellt.
'''Der Index wird von einer globalen Collection der indizierten Datenbanken verwaltet.
'''Solange die Datenbank offen ist, ist dann auch der Index verfügbar,
'''solange wird der Index auch automatisch bei Datenänderung aktualisiert.</remarks>
<System.Runtime.InteropServices.ComVisible(False)> _
Public Class clsWSIndex

    Inherits WSDispose

    Implements iSortHelper


    ''' <summary>
    ''' Maps 1-based logical positions of a WSDB recordset to physical record numbers in key order,
    ''' keeps a current position, and searches and walks the records in that order. The lookup path
    ''' depends on mIndex, mTempIndex and mIsBig. With no index field, the position is the record
    ''' number. A temporary index sorts an in-memory array of record numbers with clsQuicksort,
    ''' which calls back into Compare and Swap. A stored index is read from the database, either as
    ''' a flat table through IndexSmall or as a B-tree loaded level by level into NodeBuffer, with
    ''' cached position ranges in NodeStatus. Recordset must be set first, then Temp, then IndexFeld
    ''' or IndexNr, because the IndexFeld setter reads the recordset's control and builds or opens
    ''' the index at once; recordset and database events later rebuild or drop it.
    ''' </summary>
    Const BTREE_M_REORG = 30
    Const NODESIZE = 512        'Größe einer Indexnode
    ''' <summary>
    ''' Highest level number of the B-tree path. NodeBuffer and NodeStatus get MAXLEVEL + 1 = 8
    ''' entries, and a descent that would go deeper raises DBERR_BADINDEX.
    ''' </summary>
    Const MAXLEVEL = 7

    ''' <summary>
    ''' Error numbers passed to Err.Raise by RecNr and Locate when a field number, record number or
    ''' index node cannot be used.
    ''' </summary>
    Const DBERR_BADFIELDNR = 9
    Const DBERR_BADRECORD = 63
    Const DBERR_BADINDEX = 28

    Const FILEMODE_BINARY_RO = 5

    ''' <summary>
    ''' Number of fields that can be combined into one key. BuildKey and the IndexNr setter loop
    ''' over exactly this many slots of mIndexFelder.
    ''' </summary>
    Const MAXINDEXELEMENTE = 3


    ''' <summary>
    ''' Declared WithEvents so that the IndexChange, HalloIndex and Invalidated handlers below are
    ''' attached whenever a recordset is assigned.
    ''' </summary>
    Private WithEvents mRecordSet As clsWSRecordSet
    Private WithEvents mDB As clsWSDB

    ''' <summary>
    ''' Copied from the database when Recordset is set. When True, stored-index lookups descend the
    ''' B-tree through IndexRead; when False, they ask IndexSmall for a position directly.
    ''' </summary>
    Private mIsBig As Boolean
    Private mIsReadOnly As Boolean

    ''' <summary>
    ''' True when the order comes from the in-memory array mRecNr built by BuildIndex rather than
    ''' from an index stored in the database.
    ''' </summary>
    Private mTempIndex As Boolean

    'Indizierung:

    Private mRecNr() As Integer            'Array von Satznummern, die physik. Datenstruktur.
    ''' <summary>
    ''' Field number of the first key field. 0 means no index, so logical position and record number
    ''' are equal. The invalidation and dispose handlers set it to -1.
    ''' </summary>
    Private mIndex As Integer        'der physische Index: nur gültige Satznummern
    '(enthält DBase-Indexfeld).
    Private mIndexNr As Integer
    ''' <summary>
    ''' Field numbers of the key parts. A 0 ends the list, because BuildKey stops at the first zero.
    ''' Slot 0 always mirrors mIndex after the IndexFeld setter runs.
    ''' </summary>
    Private mIndexFelder(MAXINDEXELEMENTE - 1) As Integer    'Enthält bis zu 3 Indexfelder, deren
    'gemeinsamer Inhalt für die Indizierung
    'herangezogen wird. Der Inhalt dieser Felder
    'darf sich nicht ändern.

    Private m_ActionCancel As Boolean

    'Hilfsvariable für Suche im Index:

    Private mLocateSatz As Integer   'mLocateSatz = get_RecNr(aktuellerIndex)
    ''' <summary>
    ''' Stays 0 until OpenIndex has allocated the B-tree buffers for a big index; RecNr checks it
    ''' and opens the index on first use.
    ''' </summary>
    Private mIndexFile As Integer

    'für MajorIndex:

    Private NodeBuffer() As DB_INode
    ''' <summary>
    ''' One entry per tree level. Von is the number of records that lie before the subtree of the
    ''' node cached at that level, Bis is Von plus the records in that subtree, and Valid says
    ''' whether the range can still be trusted.
    ''' </summary>
    Private NodeStatus() As NodeState
    ''' <summary>
    ''' Deepest level whose cached node range is valid; -1 means nothing is cached, and RecNr then
    ''' starts again from the root.
    ''' </summary>
    Private ValidLevel As Integer
    ''' <summary>
    ''' Block number of the B-tree root as reported by mDB.IndexRoot. 0 is treated as an empty tree
    ''' in Locate.
    ''' </summary>
    Private mRootPointer As Integer     'zeigt auf den root des Baumes

    ''' <summary>
    ''' Current logical position, starting at 1. A value of Count + 1 marks the position past the
    ''' end, which EOFile reports; values of 1 and below count as BOFile.
    ''' </summary>
    Private mAktSatz As Integer 'Satznummer, auf die zuletzt positioniert wurde

    ''' <summary>
    ''' Key of the current pivot record, cached so that Compare builds it only once per partition
    ''' step.
    ''' </summary>
    Private mPivot As String        'für die Sortierung

    ''' <summary>
    ''' When set, RecNr mirrors each position (p becomes Count + 1 - p) and Locate reverses its
    ''' comparisons, so the same stored order is read backwards without re-sorting.
    ''' </summary>
    Private mDescending As Boolean


    ''' <summary>
    ''' Called by clsQuicksort with positions in mRecNr. The pivot key is rebuilt only when PivotNeu
    ''' says a new pivot was chosen. Keys are compared as text, so case does not matter. Equal keys
    ''' are ordered by record number, so the sort has no ties: records 5 and 9 with the same key
    ''' give Math.Sign(5 - 9) = -1, and 5 stays first.
    ''' </summary>
    Public Function Compare(ByVal Vergleich As Integer, ByVal Pivot As Integer, ByVal PivotNeu As eCompareMethod, ByRef Zusatz As Object) As eCompareResults Implements iSortHelper.Compare
        Dim s As String
        Dim ret As eCompareResults
        If PivotNeu = eCompareMethod.NewPivot Then
            mPivot = BuildKey(mRecNr(Pivot), False)
        End If
        s = BuildKey(mRecNr(Vergleich), False)
        ret = StrComp(s, mPivot, CompareMethod.Text)
        If ret = eCompareResults.Gleich Then
            ret = Math.Sign(mRecNr(Vergleich) - mRecNr(Pivot))
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Exchanges two entries of mRecNr. Only the record numbers move; the records themselves are
    ''' untouched.
    ''' </summary>
    Public Sub Swap(ByVal v1 As Integer, ByVal v2 As Integer, ByRef Zusatz As Object) Implements iSortHelper.Swap
        Dim lngtemp As Integer
        lngtemp = mRecNr(v1)
        mRecNr(v1) = mRecNr(v2)
        mRecNr(v2) = lngtemp
    End Sub

    ''' <summary>
    ''' Lets the sorter set the comparison key directly, replacing whatever pivot key Compare built
    ''' last.
    ''' </summary>
    Public WriteOnly Property Suchbegriff() As Object Implements iSortHelper.Suchbegriff
        Set(ByVal Value As Object)
            mPivot = Value
        End Set
    End Property

    ''' <summary>
    ''' Die Datenbank, auf die sich der Index bezieht.
    ''' </summary>
    Public ReadOnly Property DB() As clsWSDB
        Get
            Return mDB
        End Get
    End Property


    ''' <summary>
    ''' Changed is raised after the index has been rebuilt, re-sorted or reloaded. Invalidated is
    ''' raised when the recordset goes away and the index becomes unusable.
    ''' </summary>
    Public Event Changed()
    Public Event Invalidated()


    ''' <summary>
    ''' ActionLoop raises ActionStart once, Action per processed record, ActionLocked when a record
    ''' cannot be locked, and ActionEnd at the end. The handler can change LockedAction to decide
    ''' what happens, and Zusatz is handed through unchanged.
    ''' </summary>
    Public Event ActionStart(ByRef Zusatz As Object)
    Public Event Action(ByVal Record As clsWSRecord, ByRef Zusatz As Object)
    Public Event ActionLocked(ByVal Record As clsWSRecord, ByRef Zusatz As Object, ByRef LockedAction As eLockedAction)
    Public Event ActionEnd(ByRef Zusatz As Object)

    ''' <summary>
    ''' ActionLoop clears this before ActionStart and checks it after each record, so an Action
    ''' handler can set it to stop the loop.
    ''' </summary>
    Public Property CancelAction() As Boolean
        Get
            Return m_ActionCancel
        End Get
        Set(ByVal Value As Boolean)
            m_ActionCancel = Value
        End Set
    End Property

    Public ReadOnly Property BOFile() As Boolean
        Get
            ' Also true at position 0, which Locate leaves behind when a stored index has no root
            ' block.
            Return mAktSatz <= 1
        End Get
    End Property

    Public ReadOnly Property EOFile() As Boolean
        Get
            ' Without a recordset, EOFile returns False even though no record can be reached.
            If mRecordSet IsNot Nothing Then
                Return mAktSatz > mRecordSet.Count
            Else
                Return False
            End If
        End Get
    End Property

    Public Property Recordset() As clsWSRecordSet
        Get
            Return mRecordSet
        End Get
        Set(ByVal Value As clsWSRecordSet)
            ' The read-only flag, database and size flag are taken from the recordset at
            ' assignment, so later changes to them are not seen. Assigning Nothing leaves the old
            ' mDB and flags in place.
            mRecordSet = Value
            If mRecordSet IsNot Nothing Then
                mIsReadOnly = mRecordSet.ReadOnly
                mDB = mRecordSet.DB
                If mDB IsNot Nothing Then
                    mIsBig = mDB.IsBig
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Must be set before IndexFeld or IndexNr, because those setters decide from it whether to
    ''' sort an in-memory array or open the stored index.
    ''' </summary>
    Friend Property Temp() As Boolean
        Get
            Return mTempIndex
        End Get
        Set(ByVal NeuerTemp As Boolean)
            mTempIndex = NeuerTemp
        End Set
    End Property

    Public Property IndexFeld() As Integer
        Get
            Return mIndex
        End Get
        Set(ByVal Value As Integer)
            ' Needs an assigned Recordset, since the index number is looked up in its control.
            ' Only the first key slot is replaced; slots 2 and 3 keep their old values. The
            ' position is reset to 1 afterwards.
            mIndex = Value
            mIndexNr = mRecordSet.Control.IndexNr(mIndex)
            mIndexFelder(0) = mIndex
            If mTempIndex Then
                BuildIndex()
            ElseIf mIndex > 0 Then
                OpenIndex()
            End If
            mAktSatz = 1
        End Set
    End Property

    ''' <summary>
    ''' Loads the up-to-three key fields defined for this index in the control. The IndexFeld
    ''' assignment then sets mIndex from the first field, recomputes mIndexNr from that field, and
    ''' builds or opens the index.
    ''' </summary>
    Friend WriteOnly Property IndexNr() As Integer
        Set(ByVal value As Integer)
            Dim i As Integer
            mIndexNr = value
            If mRecordSet IsNot Nothing Then
                If mRecordSet.Control IsNot Nothing Then
                    For i = 0 To 2 '2 ist der 3. Index einer WSControl
                        mIndexFelder(i) = mRecordSet.Control.Index(value, i + 1)
                    Next
                    IndexFeld = mIndexFelder(0)
                End If
            End If
        End Set
    End Property

    Default Public ReadOnly Property IndexFelder(ByVal Index As Integer) As Integer
        Get
            ' Valid indexes are 1 to MAXINDEXELEMENTE; any other value returns the Integer default
            ' 0.
            If Index >= 1 AndAlso
                Index <= MAXINDEXELEMENTE Then
                IndexFelder = mIndexFelder(Index - 1)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gibt die Anzahl aller Sätze des Index zurück.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            If Not mRecordSet Is Nothing Then
                Return mRecordSet.Count
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Converts a logical position into a record number. Positions outside 1..Count raise
    ''' DBERR_BADRECORD. Without a recordset it returns 0.
    ''' </summary>
    Public ReadOnly Property RecNr(ByVal LogSatz As Integer) As Integer
        Get
            Dim i As Integer

            Dim Anzahl As Integer
            Dim Satznr As Integer

            Dim nd As Integer
            Dim k As Integer

            Dim j As Integer

            If mRecordSet IsNot Nothing Then
                Anzahl = mRecordSet.Count
                If LogSatz >= 1 And LogSatz <= Anzahl Then
                    ' Mirroring happens before any path is chosen. With Count 10, position 2 reads
                    ' stored entry 9.
                    If mDescending Then
                        LogSatz = mRecordSet.Count + 1 - LogSatz
                    End If
                    If mIndex = 0 Then
                        RecNr = LogSatz
                    Else
                        If mTempIndex Then
                            RecNr = mRecNr(LogSatz)
                        Else
                            ' A big index is opened lazily here, so the first call allocates the
                            ' node buffers and reads the root pointer.
                            If mIndexFile = 0 Then
                                OpenIndex()
                            End If
                            If Not mIsBig Then
                                RecNr = mDB.IndexSmall(mIndexNr, LogSatz)
                            Else
                                ' Searches from the deepest cached level upwards for a node whose
                                ' range (Von, Bis] holds LogSatz, and starts the descent there
                                ' with Anzahl = Von. This avoids rereading upper levels for
                                ' neighbouring positions.
                                Anzahl = 0
                                j = -1
                                For i = ValidLevel To 0 Step -1
                                    With NodeStatus(i)
                                        If .Valid Then
                                            If LogSatz > .Von Then
                                                If LogSatz <= .Bis Then
                                                    Anzahl = NodeStatus(i).Von
                                                    j = i
                                                    Exit For
                                                End If
                                            End If
                                        End If
                                    End With
                                Next

                                ' Any error while reading or walking nodes jumps to
                                ' Major_Index_Problem, which raises it again with the same number,
                                ' source and description.
                                On Error GoTo Major_Index_Problem

                                ' No cached range fits, so the descent restarts at the root with
                                ' nothing counted before it.
                                If j < 0 Then    'ValidNode nicht gefunden warum auch immer: er muß neu erzeugt werden
                                    NodeBuffer(0) = mDB.IndexRead(mIndexNr, mRootPointer)
                                    j = 0
                                    NodeStatus(0).Von = 0
                                    NodeStatus(0).Valid = False
                                End If
                                ' Every level below the starting node is about to be replaced, so
                                ' its cached range is dropped.
                                For i = j + 1 To MAXLEVEL
                                    NodeStatus(i).Valid = False
                                Next


                                ' Each key's Count is the number of records in the subtree to its
                                ' left, and the key itself is one more record. Keys(NumKeys)
                                ' carries the rightmost child. The loop therefore adds Count + 1
                                ' per skipped key until LogSatz falls on a key or inside a
                                ' subtree.
                                k = 0
                                Do
                                    k = k + 1
                                    nd = NodeBuffer(j).Keys(k - 1).Count
                                    ' Worked example with Von 0 and counts [3, 4, 5]. LogSatz 4
                                    ' gives 0 + 3 + 1 = 4, so the first key is the answer. Bis
                                    ' becomes 0 + (4+1) + (5+1) + 3 = 14, the total in this node.
                                    If Anzahl + nd + 1 = LogSatz Then  'gesuchter Satz ist current Satznummer
                                        With NodeBuffer(j)
                                            For i = k To .NumKeys
                                                Anzahl = Anzahl + .Keys(i).Count + 1
                                            Next
                                            NodeStatus(j).Bis = Anzahl + nd
                                            NodeStatus(j).Valid = True
                                            ValidLevel = j
                                        End With
                                        Exit Do
                                    ElseIf Anzahl + nd >= LogSatz Then         'current Satznummer muß vor gesuchter Satznummer liegen: gehe eine Ebene tiefer
                                        With NodeBuffer(j)

                                            nd = Anzahl + nd
                                            For i = k To .NumKeys
                                                nd = nd + .Keys(i).Count + 1
                                            Next
                                            NodeStatus(j).Bis = nd
                                            NodeStatus(j).Valid = True
                                            ValidLevel = j

                                            NodeBuffer(j + 1) = mDB.IndexRead(mIndexNr, .Keys(k - 1).Block) 'absteigender Pointer auf den Baum
                                        End With
                                        k = 0
                                        j = j + 1
                                        ' The child starts after the Anzahl records already
                                        ' counted, which is the Von used by the range check above.
                                        NodeStatus(j).Von = Anzahl
                                    Else        'current Satznummer muß hinter gesuchter Satznummer liegen: gehe zum nächsten Key
                                        Anzahl = Anzahl + nd + 1
                                    End If
                                Loop While j <= MAXLEVEL And k <= NodeBuffer(j).NumKeys
                                On Error GoTo 0
                                ' A key was found only if the loop ended on a key rather than past
                                ' the last one. Otherwise the counts in the nodes do not add up to
                                ' the position.
                                If j <= MAXLEVEL AndAlso k > 0 AndAlso k <= NodeBuffer(j).NumKeys Then
                                    Satznr = NodeBuffer(j).Keys(k - 1).RecNo
                                    ' A record number read from the tree is checked against the
                                    ' current record count before it is returned.
                                    If Satznr <= mRecordSet.Count AndAlso Satznr >= 1 Then
                                        RecNr = Satznr
                                    Else
                                        Err.Raise(DBERR_BADRECORD, "clsWSIndex (RecNr)", "Ungültige Satznummer " & Satznr & " in der Indexdatei bei LogSatz " & LogSatz)
                                    End If
                                Else
                                    Err.Raise(DBERR_BADINDEX, "clsWSIndex (RecNr)", "Fehler in der Indexdatei bei LogSatz " & LogSatz)
                                End If
                            End If
                        End If
                    End If
                Else
                    Err.Raise(DBERR_BADRECORD, "clsWSIndex (RecNr)", "Falsche Indexfolgenummer " & LogSatz & " im Recordset")
                End If
            End If


            Exit Property
' Error target for the B-tree walk: the caught error is raised again unchanged.
Major_Index_Problem:
            Err.Raise(Err.Number, Err.Source, Err.Description)
            Resume
        End Get
    End Property

    ''' <summary>
    ''' Only switches how positions are read; nothing is re-sorted. Callers usually reposition
    ''' afterwards because mAktSatz keeps its old number.
    ''' </summary>
    Public Property Descending() As Boolean
        Get
            Return mDescending
        End Get
        Set(ByVal Wert As Boolean)
            mDescending = Wert
        End Set
    End Property


    ''' <summary>
    ''' Ermittelt für eine Satznummer die logische Indexfolgenummer.
    ''' </summary>
    ''' <param name="Satz">Satznummer. Fehlt der Parameter, dann wird die logischer Folgenummer
    '''des derzeitigen Datensatzes zurückgegeben.</param>
    Public ReadOnly Property LogSatz(Optional ByVal Satz As Integer = -1) As Integer
        Get
            Dim b As Integer

            Dim Anzahl As Integer
            Dim i As Integer

            ' Stays 0 when there is no recordset, when Satz is outside 1..Count, or when a
            ' temporary index does not contain Satz.
            LogSatz = 0

            If mRecordSet IsNot Nothing Then
                If Satz = -1 Then
                    LogSatz = mAktSatz
                Else
                    Anzahl = mRecordSet.Count
                    If Satz > 0 AndAlso Satz <= Anzahl Then
                        If mIndex = 0 Then
                            LogSatz = Satz
                        Else
                            ' Temporary arrays are searched linearly. Each call costs up to Count
                            ' comparisons.
                            If mTempIndex Then
                                For i = 1 To Anzahl
                                    If mRecNr(i) = Satz Then
                                        LogSatz = i
                                        Exit For
                                    End If
                                Next
                            Else    ' Indexfeld
                                ' Searches with the record's own key plus its padded record
                                ' number, so the match is exact even when keys repeat. As a side
                                ' effect, the current position moves to that record.
                                b = Locate(BuildKey(Satz, False), Satz)
                                LogSatz = mAktSatz
                            End If
                        End If
                    End If
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' With the default -1 it uses the current position. An out-of-range position returns the
    ''' Integer default 0 instead of raising.
    ''' </summary>
    Public ReadOnly Property Satznummer(Optional ByVal LogSatz As Integer = -1) As Integer
        Get
            If mRecordSet IsNot Nothing Then
                If LogSatz = -1 Then
                    LogSatz = mAktSatz
                End If
                If LogSatz > 0 And LogSatz <= mRecordSet.Count Then
                    Return RecNr(LogSatz)
                End If
            End If
        End Get
    End Property

    Public Property AktSatzNr() As Integer
        Get
            ' Raises through RecNr when the current position is 0 or past the end.
            Return RecNr(mAktSatz)
        End Get
        Set(ByVal Value As Integer)
            ' positioniere auf Satz für mehrfache Bearbeitung
            Dim dummy As Integer
            ' Without an index, "#" makes Locate treat the value as a direct position. With an
            ' index, the record's key plus record number finds its logical position.
            If mIndex = 0 Then
                dummy = Locate("#" & Value, Value)
            Else
                dummy = Locate(BuildKey(Value, False), Value)
            End If
        End Set
    End Property

    Public ReadOnly Property Record(Optional ByVal LogSatz As Integer = -1,
                                    Optional ByVal Locked As Boolean = False,
                                    Optional ByVal NoHallo As Boolean = False) As clsWSRecord
        Get
            If mRecordSet IsNot Nothing Then
                ' Resolves the logical position through Satznummer first, so the default -1
                ' returns the current record.
                Record = mRecordSet.Record(Satznummer(LogSatz), Locked, NoHallo)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Builds the lock message for a record that ActionLoop could not lock and lets the user
    ''' choose. The result is read by the callers' Select Case as an eLockedAction.
    ''' </summary>
    Private Function UserAction(ByVal Rec As clsWSRecord,
                                ByVal LockedAction As eLockedAction) As eLockedAction
        Dim msg As String

        If LockedAction = eLockedAction.AskUser Then
            msg = "Der Datensatz Nummer %1: ""%2"" kann nicht bearbeitet werden, weil er von einem anderen Benutzer gesperrt ist."
        Else
            msg = "Der Datensatz Nummer %1: ""%2"" kann nicht bearbeitet werden, weil er noch immer gesperrt ist."
        End If

        ' %1 receives the record number and %2 the value of the index field, or of field 1 when
        ' there is no index.
        clsRtm.InsertMsgNr(msg, 1, Rec.Satznummer)

        If mIndex > 0 Then
            clsRtm.InsertMsg(msg, 2, Rec.Fields(mIndex))
        Else
            clsRtm.InsertMsg(msg, 2, Rec.Fields(1))
        End If

        ' MsgBoxResult numbers Abort, Retry and Ignore as 3, 4 and 5, so subtracting Abort and
        ' adding 1 yields 1, 2 and 3.
        UserAction = MsgBox(msg, MsgBoxStyle.AbortRetryIgnore, "Datenbearbeitung") - MsgBoxResult.Abort + 1

    End Function

    ''' <summary>
    ''' Always sets the position to 1. On an empty recordset, RecNr(1) raises DBERR_BADRECORD.
    ''' </summary>
    Public Function MoveFirst() As clsWSRecord
        If mRecordSet IsNot Nothing Then
            mAktSatz = 1
            Return mRecordSet.Record(RecNr(mAktSatz))
        End If
    End Function

    ''' <summary>
    ''' Positioniert ohne Verwendung der Satznummer auf einen Index.
    ''' </summary>
    ''' <remarks>Erwartet als Parameter die entsprechende Anzahl
    ''' an Strings. Es werden so viele Index gesucht, wie Variablen für den
    ''' Suchbegriff übergeben werden.
    ''' All exists the Number of Values for search defined by the optional parameter</remarks>
    Public Function MoveTo(ByVal Suchbegriff As String,
                           Optional ByVal Such2 As String = Nothing,
                           Optional ByVal Such3 As String = Nothing) As clsWSRecord
        Dim dummy As Integer

        If Not mRecordSet Is Nothing Then
            If mRecordSet.Count > 0 Then
                ' Returns the record Locate stored in mLocateSatz, which is set during the search
                ' whether or not an exact match was found. So a non-matching term still yields a
                ' record near its place in the order.
                dummy = Locate(SuchString(Suchbegriff, Such2, Such3), 0)
                MoveTo = mRecordSet.Record(mLocateSatz)
            Else
                MoveTo = Nothing
            End If
        Else

        End If
    End Function

    Public Function MoveNext() As clsWSRecord
        If mRecordSet IsNot Nothing Then
            ' The position still advances past the end, so EOFile becomes true, and a following
            ' MovePrevious steps back to Count.
            mAktSatz += 1
            If mAktSatz <= mRecordSet.Count Then
                Return mRecordSet.Record(RecNr(mAktSatz))
            Else
                Return Nothing
            End If
        Else

        End If
    End Function

    Public Function MovePrevious() As clsWSRecord
        If mRecordSet IsNot Nothing Then
            ' Never moves below 1; at the first record it returns Nothing and leaves the position
            ' unchanged.
            If mAktSatz > 1 Then
                mAktSatz -= 1
                Return mRecordSet.Record(RecNr(mAktSatz))
            Else
                Return Nothing
            End If
        Else

        End If
    End Function

    Public Function MoveLast() As clsWSRecord
        If mRecordSet IsNot Nothing Then
            ' On an empty recordset the position becomes 0 and RecNr raises DBERR_BADRECORD.
            mAktSatz = mRecordSet.Count
            Return mRecordSet.Record(RecNr(mAktSatz))
        End If

    End Function

    ''' <summary>
    ''' Joins search terms with single spaces, the same way BuildKey joins field values, so a full
    ''' search string compares equal to a stored key.
    ''' </summary>
    Private Function SuchString(ByRef Suchbegriff As String,
                                ByRef Such2 As String,
                                ByRef Such3 As String) As String
        Dim s As String

        s = Suchbegriff

        If mIndexFelder(1) > 0 Then
            ' Chr(0) as second term stops after the first term, giving a search on the first field
            ' alone. The third term is only added when the second was.
            If Such2 <> Chr(0) Then
                If Such2 <> Nothing Then
                    s = s & " " & Such2
                Else
                    ' Empty or missing terms become two spaces: the separator plus the single
                    ' blank BuildKey stores for an empty field. For fields "X" and "", both sides
                    ' become "X  ".
                    s = s & "  "
                End If
                If mIndexFelder(2) > 0 Then
                    If Such3 <> Nothing Then
                        s = s & " " & Such3
                    Else
                        s = s & "  "
                    End If
                End If
            End If
        End If
        SuchString = s
    End Function

#Disable Warning BC42105 ' Funktionsrückgabewert wird nicht immer zurückgegeben
#Disable Warning BC42105 ' Funktionsrückgabewert wird nicht immer zurückgegeben
    ''' <summary>
    ''' Returns the logical position for a search term, used as a range start or end. Without a
    ''' recordset it returns 0.
    ''' </summary>
    Friend Function GetPosition(ByVal Suchbegriff As String, Optional ByVal Endeposition As Boolean = False) As Integer
        GetPosition = 0
        If mRecordSet IsNot Nothing Then
            ' For an end position that has no exact match, Locate has left the position on the
            ' first larger key, so one is subtracted. For example, with keys A, B, D, E, F and
            ' term "C", Locate stops at 3 (D) and the end position becomes 2 (B).
            If Locate(Suchbegriff, 0) Or Not Endeposition Then
                GetPosition = mAktSatz
            Else
                GetPosition = mAktSatz - 1
            End If
        End If
    End Function
#Enable Warning BC42105 ' Funktionsrückgabewert wird nicht immer zurückgegeben
#Enable Warning BC42105 ' Funktionsrückgabewert wird nicht immer zurückgegeben

    Public Function FindRecord(ByVal Suchbegriff As String, Optional ByVal Such2 As String = Nothing, Optional ByVal Such3 As String = Nothing, Optional ByVal Locked As Boolean = False) As clsWSRecord
        If mRecordSet IsNot Nothing Then
            ' Unlike MoveTo, only an exact match (ignoring case) returns a record. Locked is
            ' passed on to the recordset's lock request.
            If Locate(SuchString(Suchbegriff, Such2, Such3), 0) Then
                Return mRecordSet.Record(mLocateSatz, Locked)
            Else
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' Sets mAktSatz and mLocateSatz for a search term and returns True only on an exact match.
    ''' SuchRecNo &gt; 0 appends the padded record number so one specific record among equal keys is
    ''' found.
    ''' </summary>
    Private Function Locate(ByVal Text As String, ByVal SuchRecNo As Integer) As Boolean

        Dim Mitte As Integer
        Dim olddata As String
        Dim UntererBereich As Integer
        Dim OberererBereich As Integer
        Dim AnzahlSaetze As Integer

        Locate = False

        If mRecordSet IsNot Nothing Then

            ' Bei einfachem Index noch #-Kennung voranstellen
            If Len(Text) = 0 Then
                ' An empty term means the first position. With no index, every term is read as a
                ' position number.
                Text = "#1"
            ElseIf mIndex = 0 Then
                If Left(Text, 1) <> "#" Then Text = "#" & Text
            End If

            AnzahlSaetze = mRecordSet.Count

            ' A leading "#" skips the key search even on an indexed set and positions directly.
            ' Numbers below 1 clamp to 1, and numbers above Count give Count + 1; neither counts
            ' as found.
            If Left(Text, 1) = "#" Then
                ' nur Satz gesucht
                Text = Mid(Text, 2)
                Me.mAktSatz = clsRtm.IntVal(Text)
                If Me.mAktSatz < 1 Then
                    Me.mAktSatz = 1
                ElseIf Me.mAktSatz > AnzahlSaetze Then
                    mAktSatz = AnzahlSaetze + 1
                Else
                    Locate = True
                End If

                If mAktSatz <= AnzahlSaetze Then mLocateSatz = RecNr(mAktSatz)
            ElseIf mIndex = 0 Then
                ' einfacher Index (nur Satznummer)

            Else
                ' Indexsuche
                Dim aktSuche = Text
                Dim suchSchluessel As String
                Dim found As Integer
                Dim MitRecNo As Boolean
                Dim Field As WSIO

                Field = mRecordSet.Control.Feld(mIndex)
                With Field
                    ' Bei Datumsindex Julianisches Datum verwenden
                    If (.Typ And &H7) = 7 Then
                        ' Date fields without decimals are stored in sortable form, so the first
                        ' word of the term is converted with DateSort the same way before
                        ' comparing.
                        If .Nachkomma = 0 Then
                            Mitte = InStr(aktSuche, " ")
                            If Mitte = 0 Then Mitte = Len(aktSuche) + 1
                            aktSuche = clsCommon.DateSort(Left(aktSuche, Mitte - 1)) & Mid(aktSuche, Mitte)
                        End If
                    End If
                End With
                ' RecNo als zweites Feld im Index

                MitRecNo = (SuchRecNo > 0)

                ' The padded record number makes every key unique and matches BuildKey(…, True).
                ' It is padded to the width of Count so text order equals numeric order: with
                ' Count 1234, 56 becomes "  56" and sorts before " 123".
                If SuchRecNo > 0 Then
                    suchSchluessel = aktSuche & wsToString(SuchRecNo)
                Else
                    suchSchluessel = aktSuche
                End If

                olddata = Nothing
                Locate = False
                ' Position 0 remains only when the big index has no root block.
                Me.mAktSatz = 0

                ' Both binary searches over positions end with Mitte on the last probed entry. The
                ' second comparison at the end then steps to the next entry if the term is still
                ' larger.
                If mTempIndex Then    ' binäre Suche im Array
                    UntererBereich = 1
                    OberererBereich = AnzahlSaetze
                    While UntererBereich <= OberererBereich
                        Mitte = (UntererBereich + OberererBereich) \ 2
                        Me.mLocateSatz = RecNr(Mitte)
                        olddata = BuildKey(Me.mLocateSatz, MitRecNo)
                        found = StrComp(suchSchluessel, olddata, CompareMethod.Text)
                        ' Comparisons are negated in descending mode because RecNr already returns
                        ' the mirrored order.
                        If mDescending Then found = -found
                        If found = 1 Then   'gewünschter Eintrag ist größer, als Index[mid]
                            UntererBereich = Mitte + 1
                        Else
                            OberererBereich = Mitte - 1
                        End If
                    End While
                    Me.mAktSatz = Mitte

                Else  '  kein Temp-Index: B*tree durchsuchen
                    If mIsBig Then
                        Dim i As Integer
                        Dim AktBlock As Integer
                        Dim AnzahlBisher As Integer
                        Dim Anzahl As Integer
                        Dim Tiefe As Integer
                        Dim ValidNode As Integer

                        AnzahlBisher = 0

                        'erster Suchschlüssel: Vorher muß der richtige Baum geladen werden

                        If mRootPointer > 0 Then

                            ' Starts each search from the root and discards all cached ranges. The
                            ' levels visited are cached again on the way down for later RecNr
                            ' calls.
                            ValidNode = 0   'Arbeitspfad: Für Optimierung wird für jede Tiefe Angaben beliebiger
                            AktBlock = mRootPointer
                            NodeBuffer(0) = mDB.IndexRead(mIndexNr, AktBlock)
                            NodeStatus(0).Von = 0  ' Anzahl aller Datensätze, die in allen übergeordneten Nodes enthalten sind
                            For Tiefe = 0 To MAXLEVEL
                                NodeStatus(Tiefe).Valid = False
                            Next

                            Do
                                UntererBereich = 1
                                OberererBereich = NodeBuffer(ValidNode).NumKeys

                                ' A node claiming more than 40 keys or a negative count is
                                ' rejected before its keys are read.
                                If OberererBereich > 40 Or OberererBereich < 0 Then
                                    Err.Raise(DBERR_BADFIELDNR, "clsWSIndex Locate", "Node at &h " & Hex(AktBlock) & " corrupt in Locating record in index on field #" & mIndex)
                                End If

                                ' Keys store only record numbers, so each probe reads that
                                ' record's fields through BuildKey to get the comparable key text.
                                While UntererBereich <= OberererBereich
                                    Mitte = (UntererBereich + OberererBereich) \ 2
                                    Me.mLocateSatz = NodeBuffer(ValidNode).Keys(Mitte - 1).RecNo
                                    olddata = BuildKey(Me.mLocateSatz, MitRecNo)
                                    found = StrComp(suchSchluessel, olddata, CompareMethod.Text)
                                    If found = 1 Then   'gewünschter Eintrag ist größer, als Index[mid]
                                        UntererBereich = Mitte + 1
                                    ElseIf found = 0 And MitRecNo Then
                                        ' An exact hit with record number keeps UntererBereich on
                                        ' the matching key, so the code below counts its left
                                        ' subtree and stops.
                                        UntererBereich = Mitte
                                        Exit While
                                    Else
                                        OberererBereich = Mitte - 1
                                    End If
                                End While

                                ' UntererBereich - 1 selects the child left of the first key not
                                ' smaller than the term. A block number of 0 means this node is a
                                ' leaf.
                                AktBlock = NodeBuffer(ValidNode).Keys(UntererBereich - 1).Block
                                'Anzahl bisher angepaßt durch korrektur der Blöcke limitiert beachten
                                If AktBlock > 0 Then
                                    With NodeBuffer(ValidNode)
                                        ' Adds Count + 1 for each key left of the chosen child,
                                        ' accumulating the records that come before it in index
                                        ' order.
                                        For i = 0 To UntererBereich - 2
                                            AnzahlBisher = AnzahlBisher + .Keys(i).Count + 1
                                        Next
                                        Anzahl = AnzahlBisher
                                        For i = UntererBereich - 1 To .NumKeys - 1
                                            Anzahl = Anzahl + .Keys(i).Count + 1
                                        Next
                                        NodeStatus(ValidNode).Bis = Anzahl
                                        NodeStatus(ValidNode).Valid = True
                                        ValidLevel = ValidNode

                                        ' Position of the matched key = records before its child +
                                        ' the child's Count + 1. For example, 10 before it and a
                                        ' child of 4 give position 15.
                                        If found = 0 Then
                                            If MitRecNo Then
                                                AnzahlBisher = AnzahlBisher + .Keys(UntererBereich - 1).Count + 1
                                                Me.mAktSatz = AnzahlBisher
                                                Exit Do
                                            End If
                                        End If
                                    End With

                                    ValidNode = ValidNode + 1
                                    ' Going deeper than MAXLEVEL would overrun the node buffers,
                                    ' so the search raises instead.
                                    If ValidNode > MAXLEVEL Then
                                        Beep()
                                        Err.Raise(DBERR_BADINDEX, "clsWSIndex Locate", "Buffer overrun in Locating record """ & aktSuche & """ in index on field #" & mIndex)
                                        Exit Function
                                    End If
                                    NodeBuffer(ValidNode) = mDB.IndexRead(mIndexNr, AktBlock)
                                    NodeStatus(ValidNode).Von = AnzahlBisher
                                Else
                                    Exit Do 'aktuelle Datei konnte als Baumknoten nicht geädert werden!
                                End If
                            Loop

                            ' Without an exact keyed hit, the leaf's own position decides. Mitte
                            ' is used when the search ended above the last probe, otherwise the
                            ' first entry after the last smaller key.
                            If AktBlock > 0 And found = 0 And MitRecNo Then
                                Me.mAktSatz = AnzahlBisher
                            Else

                                If UntererBereich > Mitte Then
                                    Me.mAktSatz = AnzahlBisher + Mitte    ' für mid exakter Treffer?
                                Else
                                    Me.mAktSatz = AnzahlBisher + UntererBereich ' Besser nach dem letzten kleineren Begriff
                                End If

                                ' The leaf's range is cached from its key counts. Bis adds NumKeys
                                ' for the keys themselves.
                                NodeStatus(ValidNode).Valid = True  'nur Teilbereich!!! s.o
                                NodeStatus(ValidNode).Von = AnzahlBisher
                                For i = 0 To NodeBuffer(ValidNode).NumKeys
                                    AnzahlBisher = AnzahlBisher + NodeBuffer(ValidNode).Keys(i).Count
                                Next
                                NodeStatus(ValidNode).Bis = AnzahlBisher + NodeBuffer(ValidNode).NumKeys
                            End If

                            ' Positions are computed in stored order and mirrored at the end to
                            ' match RecNr's view.
                            If mDescending Then mAktSatz = AnzahlSaetze + 1 - mAktSatz
                        Else
                            UntererBereich = 1
                        End If

                    Else ' kein BigIndex: binäre Suche im Array
                        ' kein DB.IsBig: Suche direkt im Index
                        UntererBereich = 1
                        OberererBereich = AnzahlSaetze
                        ' Small stored indexes are searched through RecNr, so each probe costs one
                        ' IndexSmall lookup plus reading the record's fields.
                        While UntererBereich <= OberererBereich
                            Mitte = (UntererBereich + OberererBereich) \ 2
                            Me.mLocateSatz = RecNr(Mitte)
                            olddata = BuildKey(Me.mLocateSatz, MitRecNo)
                            found = StrComp(suchSchluessel, olddata, CompareMethod.Text)
                            If mDescending Then found = -found
                            If found = 1 Then   'gewünschter Eintrag ist größer, als Index[mid]
                                UntererBereich = Mitte + 1
                            ElseIf found = 0 And MitRecNo Then
                                Exit While
                            Else
                                OberererBereich = Mitte - 1
                            End If
                        End While
                        Me.mAktSatz = Mitte

                    End If


                End If

                ' With a record number, found from the last comparison decides the result
                ' directly.
                If MitRecNo Then  ' Ergebnis der Suche nach RecNo im Index
                    Locate = (found = 0)
                Else    ' zweite Suche

                    ' Without a record number, the term is compared with the last probed key. If
                    ' it is larger, the next position is tried, so mAktSatz ends on the first key
                    ' not smaller than the term. Only exact, case-insensitive equality returns
                    ' True.
                    found = StrComp(aktSuche, olddata, CompareMethod.Text)
                    If mDescending Then found = -found
                    If found = 1 Then
                        mAktSatz += 1
                        If mAktSatz <= AnzahlSaetze Then
                            mLocateSatz = RecNr(mAktSatz)
                            olddata = BuildKey(mLocateSatz, MitRecNo)

                            found = StrComp(aktSuche, olddata, CompareMethod.Text)
                        End If
                    End If

                    Locate = (found = 0)
                End If


            End If
        End If


    End Function

    ''' <summary>
    ''' Right-aligns Nr to the number of digits in Count using spaces. RSet truncates longer values
    ''' to that width.
    ''' </summary>
    Private Function wsToString(ByVal Nr As Integer) As String
        Dim s As String

        s = CStr(mRecordSet.Count)
        wsToString = RSet(Nr.ToString, s.Length)
    End Function

    ''' <summary>
    ''' Searches the record contents for Text, starting after the current position, running to the
    ''' end, and then wrapping from 1 to the current position. A hit moves the position there. An
    ''' empty Text or no hit returns Nothing.
    ''' </summary>
    Public Function Finde(ByVal Text As String) As clsWSRecord
        If Not mRecordSet Is Nothing Then
            Dim FoundRec As Boolean
            Dim AktRec As Integer
            Dim Searching As Boolean

            If Not Searching Then
                Searching = True

                If Len(Text) > 0 Then
                    Dim k As Integer
                    Dim j As Integer

                    j = mAktSatz
                    ' The term is upper-cased before being handed to the recordset's Instring
                    ' check.
                    Text = UCase(Text)
                    With mRecordSet
                        k = .Count
                        For AktRec = (j + 1) To k
                            If .Instring(RecNr(AktRec), Text) Then
                                mAktSatz = AktRec
                                FoundRec = True
                                Exit For
                            End If
                        Next
                        If Not FoundRec Then
                            For AktRec = 1 To j
                                If .Instring(RecNr(AktRec), Text) Then
                                    mAktSatz = AktRec
                                    FoundRec = True
                                    Exit For
                                End If
                            Next
                        End If
                        If FoundRec Then
                            Finde = .Record(RecNr(mAktSatz))
                        End If
                    End With
                End If
                Searching = False
            End If
        End If
    End Function


    ''' <summary>
    ''' A temporary index is re-sorted in memory. A stored index is re-sorted by the database, but
    ''' only when the recordset is writable. Without an index field nothing happens and no event is
    ''' raised.
    ''' </summary>
    Public Sub Rebuild()
        If mIndex > 0 Then
            If mTempIndex Then
                BuildIndex()
                RaiseEvent Changed()
            Else
                If mDB IsNot Nothing Then
                    If Not mIsReadOnly Then
                        mDB.Sort(mIndexNr)
                        RaiseEvent Changed()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the comparable key of a record: the ASCII text of each key field, joined by one
    ''' space. Example with fields "MEIER" and "" and record number 7 of 250: "MEIER  " and, with
    ''' SuchMitRecNo, "MEIER    7".
    ''' </summary>
    Private Function BuildKey(ByVal SatzNummer As Integer, ByVal SuchMitRecNo As Boolean) As String
        Dim keyString As String
        Dim i As Integer
        Dim FeldNr As Integer
        Dim data As String
        Dim Field As WSIO

        keyString = String.Empty

        If mRecordSet IsNot Nothing Then
            With mRecordSet
                For i = 0 To MAXINDEXELEMENTE - 1
                    FeldNr = mIndexFelder(i)

                    ' The first zero slot ends the key, so an index with one field uses only slot
                    ' 0.
                    If FeldNr = 0 Then Exit For

                    data = .GetFieldAscii(SatzNummer, FeldNr)
                    ' An empty field is stored as one blank, so it still takes up a position
                    ' between the separators.
                    If Len(data) = 0 Then
                        data = " "
                    Else
                        Field = .Control.Feld(FeldNr)
                        With Field
                            ' Date fields with fewer than two decimals are converted with
                            ' DateSort, so text comparison follows date order.
                            If (.Typ And &H7) = 7 Then
                                If .Nachkomma < 2 Then
                                    data = clsCommon.DateSort(data)
                                End If
                            End If
                        End With
                    End If
                    keyString = keyString & " " & data
                Next

                ' Drops the separator added before the first field.
                keyString = Mid(keyString, 2)

                If SuchMitRecNo Then
                    keyString = keyString & wsToString(SatzNummer)
                End If
            End With
        End If
        BuildKey = keyString
    End Function

    ''' <summary>
    ''' Fills mRecNr with 1..Count and sorts it through Compare and Swap. Element 0 is allocated but
    ''' never used, matching the 1-based positions. With mIndex 0 nothing is built.
    ''' </summary>
    Private Sub BuildIndex()
        Dim RecordNumbers As Integer
        Dim AktRec As Integer
        If mIndex > 0 Then
            'logische Index aufbauen
            RecordNumbers = mRecordSet.Count
            ReDim mRecNr(RecordNumbers)
            For AktRec = 1 To RecordNumbers
                mRecNr(AktRec) = AktRec
            Next
            Using quick As New clsQuicksort
                Call quick.Quicksort(1, RecordNumbers, Me, Nothing)    'sortiert Datensätze nach Index
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Only big indexes need state: eight fresh node buffers and range entries, the root block, and
    ''' mIndexFile = 1 so RecNr does not reopen. For small indexes, only the cache level is reset.
    ''' </summary>
    Private Sub OpenIndex()
        Dim bi As Integer
        Dim md As Integer
        Dim vd As Integer

        ValidLevel = -1

        If mIsBig Then
            'major index:
            ReDim NodeBuffer(MAXLEVEL)
            bi = LBound(NodeBuffer)
            vd = UBound(NodeBuffer)
            For md = bi To vd
                NodeBuffer(md) = New DB_INode
            Next
            ReDim NodeStatus(MAXLEVEL)
            bi = LBound(NodeStatus)
            vd = UBound(NodeStatus)
            For md = bi To vd
                NodeStatus(md) = New NodeState
            Next

            mRootPointer = mDB.IndexRoot(mIndexNr)
            mIndexFile = 1
        End If
    End Sub

    ''' <summary>
    ''' FeldNr -1 means every index changed. A temporary index is re-sorted. A big index reloads its
    ''' root and drops cached ranges, because counts and blocks may have moved. Small indexes need
    ''' nothing, since IndexSmall is read on each lookup.
    ''' </summary>
    Private Sub mDB_IndexChange(ByVal FeldNr As Integer) Handles mDB.IndexChange
        Dim I As Integer
        If FeldNr = mIndex Or FeldNr = -1 Then
            If mTempIndex Then
                BuildIndex()
            ElseIf mIsBig Then
                mRootPointer = mDB.IndexRoot(mIndexNr)
                ' The cache is only cleared when a nonzero root comes back. With root 0, Locate
                ' treats the tree as empty.
                If mRootPointer Then
                    For I = 0 To ValidLevel
                        NodeStatus(I).Valid = False
                    Next
                    ValidLevel = -1
                End If
            Else    'kleiner Index
            End If

            RaiseEvent Changed()
        End If
    End Sub

#Disable Warning BC42105 ' Funktionsrückgabewert wird nicht immer zurückgegeben
#Disable Warning BC42105 ' Funktionsrückgabewert wird nicht immer zurückgegeben
    ''' <summary>
    ''' Feld -2 signals that the recordset is being removed. References are dropped and mIndex
    ''' becomes -1, after which ActionLoop raises error 91 and most members return defaults.
    ''' </summary>
    Private Sub mRecordSet_HalloIndex(ByVal Feld As Integer, ByRef Index As clsWSIndex) Handles mRecordSet.HalloIndex
        'Recordset wird gelöscht
        If Feld = -2 Then
            mIndex = -1
            mDB = Nothing
            mRecordSet = Nothing
            RaiseEvent Invalidated()
        End If
    End Sub
#Enable Warning BC42105 ' Funktionsrückgabewert wird nicht immer zurückgegeben
#Enable Warning BC42105 ' Funktionsrückgabewert wird nicht immer zurückgegeben

    ''' <summary>
    ''' Also fires when there is no index field, so Changed still reaches listeners; BuildIndex
    ''' itself does nothing in that case.
    ''' </summary>
    Private Sub mRecordSet_IndexChange(ByVal FeldNr As Integer) Handles mRecordSet.IndexChange
        If mIndex = FeldNr OrElse mIndex = 0 Then
            BuildIndex()
            RaiseEvent Changed()
        End If
    End Sub

    ''' <summary>
    ''' Same teardown as HalloIndex with -2: the index stops referring to the recordset and the
    ''' database.
    ''' </summary>
    Private Sub mRecordSet_Invalidated() Handles mRecordSet.Invalidated
        mIndex = -1
        mDB = Nothing
        mRecordSet = Nothing
        RaiseEvent Invalidated()
    End Sub
    ''' <summary>
    ''' Visits every record from Von to Bis in index order, raising Action for each one. With
    ''' DoUpdate, each record is locked, updated and unlocked around the Action. Alle includes
    ''' deleted records. Locked records can be retried, skipped, cancelled or delayed to a final
    ''' pass, as decided by ActionLocked or the user.
    ''' </summary>
    Public Sub ActionLoop(ByVal Von As String,
                          ByVal Bis As String,
                          ByVal Alle As Boolean,
                          ByRef Zusatz As Object,
                          Optional ByVal DoUpdate As Boolean = False)
        Dim Rec As clsWSRecord
        Dim AktValue As String = String.Empty
        Dim AktRec As Integer
        Dim Anzahl As Integer

        Dim SearchFirst As Integer
        Dim LastDate As Integer
        Dim SearchLast As String = String.Empty

        Dim Daten() As Integer
        Dim NoBreak As Boolean
        Dim Pointer As Integer
        Dim DataValue As Integer
        Dim LastReached As Boolean

        Dim Repeat As Integer

        Dim from As Integer
        Dim upto As Integer
        Dim current As Integer

        ' Fails before touching anything when the index has been invalidated, or when updates are
        ' requested on a read-only recordset.
        If mRecordSet Is Nothing Then
            Err.Raise(91, "clsWSIndex (ActionLoop)", "Der Index ist nicht mehr gültig")
        ElseIf mIsReadOnly And DoUpdate Then
            Err.Raise(70, "clsWSIndex (ActionLoop)", "Der Recordset ist Readonly")
        End If

        ' The global break flag is cleared so that an earlier break does not stop this run
        ' immediately.
        rtmMain.gBreak = False
        Anzahl = mRecordSet.Count

        If Anzahl <= 0 Then Exit Sub

        If mIndex > 0 Then
            Dim F As WSIO
            F = mRecordSet.Control.Feld(mIndex)
            ' Date fields are compared as Julian day numbers. LastDate > 0 switches the range
            ' checks below to date mode. An empty Bis gives Integer.MaxValue and an empty Von
            ' gives 0, so those ends are open.
            If ((F.Typ And &H7) = 7) And F.Nachkomma = 0 Then
                If Len(Von) = 0 Then
                    SearchFirst = 0
                Else
                    SearchFirst = clsCommon.JulianDay(Von)
                End If
                If Len(Bis) = 0 Then
                    LastDate = Integer.MaxValue
                Else
                    LastDate = clsCommon.JulianDay(Bis)
                End If
            Else
                If Len(Bis) = 0 Then
                    ' Appending clsCommon.LastChar makes keys that start with Bis still compare as
                    ' not greater than the bound. Two of them with an empty Bis stand for no upper
                    ' limit.
                    SearchLast = clsCommon.LastChar & clsCommon.LastChar
                Else
                    SearchLast = Bis & clsCommon.LastChar
                End If
            End If
            F = Nothing
            ' An empty Von starts at position 1. Otherwise MoveTo moves to the first key not
            ' smaller than Von.
            If Len(Von) = 0 Then
                mAktSatz = 1
                Rec = mRecordSet.Record(RecNr(1))
            Else
                If LastDate > 0 Then
                    Rec = MoveTo(clsCommon.DateSort(Von))
                Else
                    Rec = MoveTo(Von)
                End If
            End If
        Else    'kein Index
            ' Without an index, Von and Bis are record numbers. A start below 1 becomes 1. A start
            ' past Count makes RecNr raise.
            Pointer = 0
            from = clsRtm.IntVal(Von)
            If from < 1 Then from = 1
            If Len(Bis) = 0 Then
                upto = Anzahl
            Else
                upto = clsRtm.IntVal(Bis)
            End If
            mAktSatz = from
            Rec = mRecordSet.Record(RecNr(mAktSatz))
        End If


        ' Unless Alle is set, deleted records at the start are skipped until a live record or the
        ' end is reached.
        If Rec IsNot Nothing Then
            current = mAktSatz
            If Not Alle Then
                Do While Rec.Deleted
                    current = current + 1
                    If current <= Anzahl Then
                        Rec = mRecordSet.Record(RecNr(current))
                    Else
                        Rec = Nothing
                    End If
                    If Rec Is Nothing Then Exit Do
                Loop
            End If
        End If

        If Rec IsNot Nothing Then
            AktValue = Rec.Fields(mIndex)

            ' The first record's value must lie between the bounds. Otherwise no event at all is
            ' raised, not even ActionStart.
            NoBreak = False 'Ist AktValue im Bereich ?
            If LastDate > 0 Then
                DataValue = clsCommon.JulianDay(AktValue)
                If DataValue >= SearchFirst Then
                    If DataValue <= LastDate Then
                        NoBreak = True
                    End If
                End If
            Else
                If mIndex > 0 Then
                    If StrComp(AktValue, Von, CompareMethod.Text) >= 0 Then
                        If StrComp(AktValue, SearchLast, CompareMethod.Text) <= 0 Then
                            NoBreak = True
                        End If
                    End If
                Else
                    If current <= upto Then
                        NoBreak = True
                    End If
                End If
            End If
            If NoBreak Then
                If DoUpdate Then
                    ' Positions of delayed records are kept from index 1 upward; Pointer counts
                    ' them.
                    ReDim Daten(10)
                    Pointer = 0
                    Do
                        ' The first record is locked here; later records are locked when they are
                        ' fetched with DoUpdate.
                        If Not Rec.Sperren(-1) Then
                            mAktSatz = current
                            Dim LockedAction As eLockedAction
                            LockedAction = eLockedAction.AskUser
                            RaiseEvent ActionLocked(Rec, Zusatz, LockedAction)
                            ' The handler gets first say. Only when it leaves AskUser or
                            ' AskUserAgain does the message box appear.
                            If LockedAction = eLockedAction.AskUser OrElse LockedAction = eLockedAction.AskUserAgain Then
                                LockedAction = UserAction(Rec, LockedAction)
                            End If
                            ' Retry loops back to Sperren. Cancel ends the whole run before
                            ' ActionStart. Ignore skips this record. Delay stores its position for
                            ' the final pass.
                            Select Case LockedAction
                                Case eLockedAction.Retry
                                Case eLockedAction.Cancel
                                    NoBreak = False
                                    Exit Do
                                Case eLockedAction.Ignore
                                    ' LastReached marks the current record as not to be processed;
                                    ' it is cleared after each iteration.
                                    LastReached = True
                                    Exit Do
                                Case eLockedAction.Delay
                                    LastReached = True
                                    Pointer = Pointer + 1
                                    Daten(Pointer) = current
                                    Exit Do
                            End Select
                        Else
                            Exit Do
                        End If
                    Loop
                End If

                If NoBreak AndAlso mRecordSet IsNot Nothing Then

                    ' The cancel flag is cleared here, so a handler can only stop the loop from
                    ' ActionStart onward.
                    m_ActionCancel = False
                    RaiseEvent ActionStart(Zusatz)

                    ' Only the upper bound is checked while looping; the start position already
                    ' satisfies the lower bound because the order is sorted.
                    Do While IsInRange(Rec, LastDate, SearchLast)
                        ' Deleted records are passed over without Action unless Alle is set, but
                        ' the loop keeps going.
                        If Not LastReached Then
                            If Alle OrElse Not Rec.Deleted Then
                                mAktSatz = current
                                RaiseEvent Action(Rec, Zusatz)
                                If DoUpdate Then
                                    Rec.Update()
                                    Rec.Entsperren()
                                End If
                            End If
                        End If

                        LastReached = False

                        ' A global break or CancelAction stops after the current record. Records
                        ' still in the delayed list are then handled only if not cancelled.
                        If rtmMain.gBreak OrElse m_ActionCancel Then
                            Exit Do
                        End If
                        current = current + 1
                        If mIndex = 0 AndAlso current > upto Then
                            Rec = Nothing
                        ElseIf current > Anzahl Then
                            Rec = Nothing
                        ElseIf mRecordSet Is Nothing Then
                            Rec = Nothing
                        Else
                            ' With DoUpdate the next record is requested locked. Nothing back is
                            ' treated as a lock failure, and the record is then read again without
                            ' a lock to ask what to do.
                            Rec = mRecordSet.Record(RecNr(current), DoUpdate)
                            If Rec Is Nothing Then
                                If DoUpdate Then
                                    Rec = mRecordSet.Record(RecNr(current))
                                    If Rec IsNot Nothing Then
                                        If Alle OrElse Not Rec.Deleted Then
                                            Do
                                                mAktSatz = current
                                                Dim LockedAction As eLockedAction
                                                LockedAction = eLockedAction.AskUser
                                                RaiseEvent ActionLocked(Rec, Zusatz, LockedAction)
                                                If LockedAction = eLockedAction.AskUser OrElse LockedAction = eLockedAction.AskUserAgain Then
                                                    LockedAction = UserAction(Rec, LockedAction)
                                                End If
                                                Select Case LockedAction
                                                    Case eLockedAction.Cancel
                                                        m_ActionCancel = True
                                                        Exit Do
                                                    Case eLockedAction.Ignore
                                                        LastReached = True
                                                        Exit Do
                                                    Case eLockedAction.Delay
                                                        LastReached = True
                                                        Pointer = Pointer + 1
                                                        ' The delay list grows by ten slots whenever it is
                                                        ' full.
                                                        If Pointer > UBound(Daten) Then ReDim Preserve Daten(Pointer + 10)
                                                        Daten(Pointer) = current
                                                        Exit Do
                                                    Case eLockedAction.Retry
                                                        ' Retry tries the lock again and only leaves the
                                                        ' prompt loop once the lock succeeds.
                                                        If Rec.Sperren(-1) Then Exit Do
                                                End Select
                                            Loop
                                        Else
                                            ' A deleted record that could not be locked is skipped
                                            ' silently when Alle is not set.
                                            LastReached = True
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Loop

                    ' Delayed records are revisited in passes until a pass leaves nothing to
                    ' retry. A processed or ignored slot is set to 0 so it is not visited again.
                    If Not m_ActionCancel And Pointer > 0 Then
                        Do
                            Repeat = 0
                            For AktRec = 1 To Pointer
                                If Daten(AktRec) > 0 Then
                                    mAktSatz = Daten(AktRec)
                                    Rec = mRecordSet.Record(RecNr(Daten(AktRec)), DoUpdate)
                                    If Rec IsNot Nothing Then
                                        RaiseEvent Action(Rec, Zusatz)
                                        If DoUpdate Then
                                            Rec.Update()
                                            Rec.Entsperren()
                                        End If
                                        Daten(AktRec) = 0
                                    Else
                                        Rec = mRecordSet.Record(RecNr(Daten(AktRec)))
                                        Dim LockedAction As eLockedAction
                                        ' The second prompt starts from AskUserAgain, so
                                        ' UserAction shows the "still locked" message.
                                        LockedAction = eLockedAction.AskUserAgain
                                        RaiseEvent ActionLocked(Rec, Zusatz, LockedAction)
                                        If LockedAction = eLockedAction.AskUser OrElse LockedAction = eLockedAction.AskUserAgain Then
                                            LockedAction = UserAction(Rec, LockedAction)
                                        End If
                                        Select Case LockedAction
                                            Case eLockedAction.Cancel
                                                Repeat = 0
                                                Exit For
                                            Case eLockedAction.Ignore
                                                Daten(AktRec) = 0
                                            ' Retry and Delay both keep the slot and force another
                                            ' pass. Cancel ends the pass with Repeat 0, so the
                                            ' loop stops.
                                            Case eLockedAction.Retry, eLockedAction.Delay
                                                Repeat = Repeat + 1
                                        End Select
                                    End If
                                End If
                            Next
                        Loop While Repeat

                    End If

                    ' ActionEnd is raised whenever ActionStart was, including after a cancel or
                    ' break.
                    RaiseEvent ActionEnd(Zusatz)

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' False as soon as the record is missing, the recordset is gone, or a break or cancel is
    ''' pending. Without an index, the end is left to the upto check in ActionLoop.
    ''' </summary>
    Private Function IsInRange(ByVal Rec As clsWSRecord, ByVal LastDate As Long, ByVal SearchLast As String) As Boolean
        'Rückgabe: True, wenn noch im Bereich
        If Rec IsNot Nothing Then
            If mRecordSet IsNot Nothing Then
                If Not rtmMain.gBreak Then
                    If Not m_ActionCancel Then
                        If mIndex = 0 Then
                            IsInRange = True
                        ElseIf LastDate > 0 Then
                            ' Date mode compares the record's Julian day with LastDate; other keys
                            ' compare as text, ignoring case, with SearchLast.
                            If clsCommon.JulianDay(Rec.Fields(mIndex)) <= LastDate Then
                                IsInRange = True
                            End If
                        Else
                            If StrComp(Rec.Fields(mIndex), SearchLast, CompareMethod.Text) <= 0 Then
                                IsInRange = True
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Function


#Disable Warning IDE1006 ' Benennungsstile
    ''' <summary>
    ''' Disposes the recordset held by this index and releases all arrays. mIndex is left at -1, as
    ''' after invalidation.
    ''' </summary>
    Private Sub clsWSIndex_DisposeWS() Handles Me.DisposeWS
#Enable Warning IDE1006 ' Benennungsstile
        If mRecordSet IsNot Nothing Then
            mRecordSet.Dispose()
            mRecordSet = Nothing
        End If

        If mDB IsNot Nothing Then
            mDB = Nothing
        End If

        mIndexFile = 0

        mRecNr = Nothing
        mIndexFelder = Nothing
        NodeBuffer = Nothing
        NodeStatus = Nothing

        mIndex = -1

    End Sub

End Class
