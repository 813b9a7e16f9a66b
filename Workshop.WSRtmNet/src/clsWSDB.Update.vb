' Writes a changed or appended record back to the data file and keeps every affected index in
' step. It also provides the database-wide and per-record locks, delete status and field accessors
' around that write. Update works out which indexes changed and takes the database lock if needed.
' For each changed index it either moves the record number inside a flat list of Int16 values or
' deletes and reinserts its key in a counted B-tree, and only then does PutSatz store the record
' and the lock get released. The B-tree code passes state through shared members: Locate leaves
' the root-to-leaf path in mSearchTree and the nodes in NodeBuffer, and Update walks them back up
' level by level. Locks are byte ranges on CountFile: offset 11 guards the whole database and
' SatzNummer*10+11 guards one record, and the record locks this instance holds are kept in
' mLockedRecords.
Imports System.IO

Partial Public Class clsWSDB
    Inherits WSDispose
    Implements iSortHelper ' Implementiert in clsWSDBsort

#Region "Member-Variablen"

    ''' <summary>
    ''' Largest NumKeys a B-tree node may hold before Update splits it. The split and underflow code
    ''' also use the fixed values 20 and 21, which are half of this, so they must change together
    ''' with it.
    ''' </summary>
    Private Const BTREE_M As Integer = 40               ' max 2*(M+1) Keys pro Node
    ''' <summary>
    ''' mError value set by the record lock routines when a record number lies outside the stored
    ''' range.
    ''' </summary>
    Private Const DBERR_BADRECORD As Integer = 63

    ' Datenvariablen//////////////////////////////////////////////////////////

#End Region

#Region "Membervariables Handling"

    ''·''''''''''''''''''''''''''''''''''''''''''''''''''
    ''· Update der Datendatei und der Indexdateien nach
    ''· Aktualisierung/Neuanlage eines Datensatzes
    ''·''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Update()

        ' Expects mAktSatz to be the record being written and mDataField to hold its new values,
        ' while GetField still returns the stored copy that the indexes reflect. With AppendBig
        ' set every index counts as changed and the B-tree delete phase is skipped. Most members
        ' here reset mError to 0 and report failure through it, for example 5 for read-only and 9
        ' for a bad index.
        Dim i As Integer
        Dim DateiInhalt As String
        Dim IndexSpalte As Integer
        Dim f As Integer
        Dim kn As Integer
        Dim Fzeiger As Integer
        Dim Bzeiger As Integer
        Dim Indizes As Integer
        Dim feldInhalt As WSIO
        Dim indexneu As String
        ' Entry to insert; during a node split it is reused to carry the separator promoted to the
        ' parent.
        Dim toprecord As DB_IKey = New DB_IKey()
        Dim b As Integer
        Dim c As Integer
        Dim i1 As Integer
        Dim saveIndex As Integer
        Dim relRec As Integer
        ' One flag per index, 1-based like mControl.Index; slot 0 is unused.
        Dim indexDirty() As Boolean
        Dim newKey As String
        Dim g As Integer
        ' True while the current level still has to insert or delete an entry; once a level
        ' absorbs the change, the higher levels only get their Count adjusted and the node
        ' rewritten.
        Dim MoveNode As Boolean
        Dim m As Integer
        Dim z As Integer
        Dim rel As Integer
        Dim leftCount As Integer
        Dim h As Integer
        Dim j As Integer
        Dim k As Integer
        Dim M1 As Integer
        Dim z2 As Integer
        Dim d As Integer
        Dim t As Integer
        Dim u As Integer

        mError = 0
        If mReadOnly Then mError = 5 : Exit Sub       ' read-only database

        Indizes = mControl.Indizes

        If Indizes > 0 Then

            ReDim indexDirty(Indizes)

            ' Feststellen, welche Indexnodes zu ändern sind
            For i = 1 To Indizes
                ' An index is dirty if any of its up to three key fields differs from the stored
                ' record. A column number of 0 or less is skipped here, while the key builder
                ' below stops at it.
                If AppendBig Then
                    indexDirty(i) = True
                Else
                    For b = 1 To 3
                        c = mControl.Index(i, b)
                        If c > 0 Then
                            If mDataField(c) <> GetField(mAktSatz, c) Then
                                indexDirty(i) = True
                                Exit For
                            End If
                        End If
                    Next
                End If
            Next

            ' aktive Indexspalte merken
            saveIndex = mIndexNr
            ' relRec ends as the record's logical position in the index active on entry, so the
            ' cursor can be put back after the loop.
            relRec = mLogSatz
            ' Shrinking the buffer makes the first flat index below reload it at the current
            ' record count.
            ReDim mIndex(0)
            ' Any runtime error from here on, including the depth check below, goes to
            ' IndexFehler, which logs and re-raises it.
            On Error GoTo IndexFehler

            ' Indexes aktualisieren
            For IndexSpalte = 1 To Indizes
                If indexDirty(IndexSpalte) Then
                    ' The lock is taken on the first dirty index and ReadSaetze runs under it; if
                    ' locking fails there, the loop ends before any index is touched.
                    If Not mLocked Then
                        If Not LockDBIntern(True) Then Exit For
                        ReadSaetze()
                    End If
                    ' Key text is the up to three fields joined by single spaces, and an empty
                    ' field becomes one space so it keeps its slot. Example: fields "Meier" and ""
                    ' give " Meier", then " Meier  ", and Mid$ drops the leading space to give
                    ' "Meier  ".
                    indexneu = Nothing
                    For b = 1 To 3
                        c = mControl.Index(IndexSpalte, b)
                        If c <= 0 Then Exit For
                        DateiInhalt = mDataField(c)
                        feldInhalt = mControl.Feld(c)
                        If Len(DateiInhalt) = 0 Then
                            DateiInhalt = " "
                        Else
                            ' Fields whose low three type bits are 7 and whose Nachkomma is below
                            ' 2 are passed through DateSort before they go into the key.
                            If (feldInhalt.Typ And 7) = 7 And feldInhalt.Nachkomma < 2 Then
                                DateiInhalt = DateSort(DateiInhalt)
                            End If
                        End If
                        feldInhalt = Nothing
                        indexneu = indexneu & " " & DateiInhalt
                    Next b
                    indexneu = Mid$(indexneu, 2)
                    mIndexNr = IndexSpalte
                    ' Index files are opened on first use and kept in mIndexFile.
                    If mIndexFile(IndexSpalte) Is Nothing Then IndexOpen(IndexSpalte)

                    ' mDBTyp 0 keeps each index as a flat file of record numbers in sort order;
                    ' the other types use the B-tree below.
                    If mDBTyp = 0 Then

                        If UBound(mIndex) < 1 Then ReDim mIndex(mAnzahlDSaetze)
                        ' The whole list is read from offset 0, one Int16 per record, into slots
                        ' 1..mAnzahlDSaetze.
                        mIndexFile(IndexSpalte).Seek(0L, SeekOrigin.Begin)
                        With New BinaryReader(mIndexFile(IndexSpalte))
                            For i = 1 To mAnzahlDSaetze
                                mIndex(i) = .ReadInt16()
                            Next
                        End With
                        f = mIndexNr                 ' save for later reactivate
                        ' While the flat list is being rearranged, mIndexNr holds the negated
                        ' first key field number, and f restores the column number afterwards.
                        mIndexNr = -mControl.Index(mIndexNr, 1)
                        ' Fzeiger becomes the current record's position in the list.
                        For i = 1 To mAnzahlDSaetze
                            If mAktSatz = mIndex(i) Then
                                Fzeiger = i
                                Exit For
                            End If
                        Next
                        ' Datensatz aus Liste herausnehmen ...
                        If Fzeiger < mAnzahlDSaetze Then
                            For i1 = Fzeiger To mAnzahlDSaetze - 1
                                mIndex(i1) = mIndex(i1 + 1)
                            Next i1
                        End If
                        mAnzahlDSaetze -= 1
                        Locate(-IndexSpalte, indexneu, True)      ' ... und positionieren
                        kn = mLogSatz
                        If Math.Abs(mIndexNr) = saveIndex Then relRec = mLogSatz
                        mAnzahlDSaetze += 1

                        ' ... und an der richtigen Stelle wieder einfügen
                        If kn <> Fzeiger Then
                            If kn < mAnzahlDSaetze Then
                                For i = mAnzahlDSaetze - 1 To kn Step -1
                                    mIndex(i + 1) = mIndex(i)
                                Next
                            End If
                            mIndex(kn) = CShort(mAktSatz)
                            With New BinaryWriter(mIndexFile(IndexSpalte))
                                .Seek(0, SeekOrigin.Begin)
                                For i = 1 To mAnzahlDSaetze
                                    .Write(mIndex(i))
                                Next i
                                .Flush()
                            End With
                        End If
                        mIndexNr = f                 ' mIndexNr reaktivieren
                    Else

                        ' B-tree index: the record's old key is removed first, then indexneu is
                        ' inserted. Each entry carries the record number in RecNo, a child block
                        ' in Block and the number of records under that child in Count. The entry
                        ' after the last key has RecNo 0 and holds only the rightmost child.
                        If AppendBig = False Then

                            ' B*-Baum:

                            newKey = BuildKey(IndexSpalte, mAktSatz, False)
                            Locate(IndexSpalte, newKey, True)

                            ' 1. suchen und löschen: 


                            ' auf einen Baum aufsetzen und merken
                            k = WordVal(mSearchTree, 1)
                            ' If the found key sits in an inner node, the rightmost key of the
                            ' subtree under that slot replaces it, and that leaf key is deleted
                            ' instead. Deletion therefore starts in a leaf.
                            If NodeBuffer(0).Keys(k - 1).Block > 0 Then
                                Fzeiger = IntegerVal(mSearchTree, 3)

                                kn = NodeBuffer(0).Keys(k - 1).Block
                                ' The inner node is pushed as an ancestor at level mTreeLevel, and
                                ' i keeps that level so its slot can receive the replacement
                                ' record number.
                                mTreeLevel += 1
                                NodeBuffer(mTreeLevel) = NodeBuffer(0)

                                Dim tIxRead As DB_INode

                                i = mTreeLevel
                                ' Descends through the last entry of each node, prepending a path
                                ' entry each time, until it reaches a node whose last entry has no
                                ' child.
                                Do
                                    mSearchTree = MKL(kn) & mSearchTree

                                    tIxRead = IndexRead(IndexSpalte, kn)
                                    NodeBuffer(1) = tIxRead

                                    m = tIxRead.NumKeys + 1

                                    kn = tIxRead.Keys(m - 1).Block

                                    If kn > 0 Then
                                        mSearchTree = MKI(m) & mSearchTree

                                        mTreeLevel += 1

                                        ' Paths deeper than eight levels raise an error, which is
                                        ' handled at IndexFehler.
                                        If mTreeLevel > 8 Then
                                            Err.Raise(vbObjectError + 1, "DB Update", "Buffer overrun in Update record " & mAktSatz & "while searching leaf")
                                            WriteDebugMsG("DB Update: Buffer overrun in Update record " & mAktSatz & "while searching leaf")
                                            Return
                                        End If
                                        NodeBuffer(mTreeLevel) = NodeBuffer(1)

                                    End If
                                Loop Until kn = 0

                                ' m now points at the leaf's last real key, whose RecNo moves up
                                ' into the inner node.
                                m -= 1
                                mSearchTree = MKI(m) & mSearchTree

                                NodeBuffer(i).Keys(k - 1).RecNo = NodeBuffer(1).Keys(m - 1).RecNo
                                NodeBuffer(0) = NodeBuffer(1)
                                ' NodeStatus is marked not valid because NodeBuffer(0) was
                                ' replaced by the leaf.
                                NodeStatus.Valid = False
                                k = m
                            End If

                            ' Baum bis Blattknoten entlanglaufen und aktual.
                            leftCount = 0
                            h = mTreeLevel
                            MoveNode = True
                            Dim ixCurr As DB_INode

                            Do

                                If h > 1 Then
                                    j = WordVal(mSearchTree, 7)

                                    NodeBuffer(h).Keys(j - 1).Count = NodeBuffer(h).Keys(j - 1).Count - 1

                                End If
                                Fzeiger = IntegerVal(mSearchTree, 3)

                                If MoveNode Then
                                    MoveNode = False

                                    ' Deletes slot k by shifting later entries down, the trailing
                                    ' child entry included, so NumKeys becomes m.
                                    ixCurr = NodeBuffer(leftCount)

                                    m = ixCurr.NumKeys - 1
                                    If m + 1 >= k Then
                                        For u = k To m + 1
                                            ixCurr.Keys(u - 1) = ixCurr.Keys(u)
                                        Next
                                    End If
                                    ixCurr.NumKeys = m

                                    ' The right neighbour is used unless j is the parent's last
                                    ' slot, in which case the left one is used.
                                    If m < 20 AndAlso h > 1 Then
                                        ' Knoten rebalancieren,
                                        ' wenn nur noch < 20 Schlüssel drinstehen
                                        If j > NodeBuffer(h).NumKeys Then
                                            rel = -1
                                        Else
                                            rel = 1
                                        End If
                                        Bzeiger = NodeBuffer(h).Keys(j + rel - 1).Block
                                        NodeBuffer(1) = IndexRead(IndexSpalte, Bzeiger)

                                        z = NodeBuffer(1).NumKeys

                                        ' If both nodes together hold at least BTREE_M keys, they
                                        ' are shared so this node ends with z2\2. Example: m=19
                                        ' and z=30 give z2=49 and d=24-19=5, leaving 24 keys here
                                        ' and 25 in the neighbour. t counts the moved keys plus
                                        ' the records under their children and is shifted between
                                        ' the two parent Counts.
                                        z2 = m + z
                                        If z2 >= BTREE_M Then
                                            d = z2 \ 2 - m                 ' Brückenknoten
                                            t = d
                                            ' From the right: the parent separator comes down as
                                            ' key m and the neighbour's first d-1 keys follow. The
                                            ' neighbour's key d-1 gives its child as the new
                                            ' trailing entry, and its RecNo becomes the new
                                            ' separator.
                                            If rel = 1 Then
                                                ' RightNode umverteilen:
                                                ixCurr.Keys(m).RecNo = NodeBuffer(h).Keys(j - 1).RecNo
                                                If d > 1 Then
                                                    For u = 1 To d - 1
                                                        ixCurr.Keys(m + u) = NodeBuffer(1).Keys(u - 1)
                                                    Next
                                                End If
                                                ixCurr.Keys(m + d).Block = NodeBuffer(1).Keys(d - 1).Block
                                                ixCurr.Keys(m + d).Count = NodeBuffer(1).Keys(d - 1).Count
                                                NodeBuffer(h).Keys(j - 1).RecNo = NodeBuffer(1).Keys(d - 1).RecNo
                                                For g = 0 To d - 1
                                                    t = t + NodeBuffer(1).Keys(g).Count
                                                Next

                                                ' Quellknoten abschmelzen
                                                For u = 0 To z - d
                                                    NodeBuffer(1).Keys(u) = NodeBuffer(1).Keys(d + u)
                                                Next
                                            Else

                                                ' LeftNode umverteilen:
                                                ' Datendreher
                                                For u = m To 0 Step -1
                                                    ixCurr.Keys(d + u) = ixCurr.Keys(u)
                                                Next

                                                ixCurr.Keys(d - 1).RecNo = NodeBuffer(h).Keys(j - 2).RecNo
                                                ixCurr.Keys(d - 1).Block = NodeBuffer(1).Keys(z).Block
                                                ixCurr.Keys(d - 1).Count = NodeBuffer(1).Keys(z).Count
                                                If d > 1 Then
                                                    For u = 0 To d - 2
                                                        ixCurr.Keys(u) = NodeBuffer(1).Keys(z - d + u + 1)
                                                    Next
                                                End If
                                                NodeBuffer(h).Keys(j - 2).RecNo = NodeBuffer(1).Keys(z - d).RecNo
                                                For g = 0 To d - 1
                                                    t = t + NodeBuffer(leftCount).Keys(g).Count
                                                Next
                                            End If
                                            NodeBuffer(1).NumKeys = z - d
                                            ixCurr.NumKeys = m + d
                                            NodeBuffer(h).Keys(j - 1).Count = NodeBuffer(h).Keys(j - 1).Count + t
                                            NodeBuffer(h).Keys(j + rel - 1).Count = NodeBuffer(h).Keys(j + rel - 1).Count - t
                                        Else
                                            ' adjazente Knoten verschmelzen "gegenseitig"
                                            d = 1
                                            M1 = leftCount
                                            If rel = -1 Then
                                                t = d : d = M1 : M1 = t
                                                t = m : m = z : z = t
                                                z2 = j - 1
                                            Else
                                                z2 = j
                                            End If
                                            With NodeBuffer(M1)
                                                .Keys(m).RecNo = NodeBuffer(h).Keys(z2 - 1).RecNo
                                                For u = 0 To z
                                                    .Keys(m + u + 1) = NodeBuffer(d).Keys(u)
                                                Next
                                                .NumKeys = m + z + 1
                                            End With
                                            ' The merged node is written to the current block
                                            ' Fzeiger, so a merge into buffer 1 is copied back to
                                            ' leftCount, and the neighbour's block Bzeiger is
                                            ' freed.
                                            If M1 = 1 Then NodeBuffer(leftCount) = NodeBuffer(1).Copy()
                                            NodeBuffer(h).Keys(j - 1).Count = NodeBuffer(h).Keys(j - 1).Count + 1 + NodeBuffer(h).Keys(j + -1 + rel).Count

                                            ' freipointer in Freiliste einreihen:
                                            NodeBuffer(1).NumKeys = -1
                                            NodeBuffer(1).Keys(0).Block = FreePointer(IndexSpalte)
                                            FreePointer(IndexSpalte) = Bzeiger
                                            ' bei Verschmelzung nach links rechten Rec in linken Index überschreiben
                                            If rel > 0 Then NodeBuffer(h).Keys(j - 1).RecNo = NodeBuffer(h).Keys(j + -1 + rel).RecNo
                                            ' j moves to the parent slot that must now go, and
                                            ' MoveNode makes the next level delete it as its key
                                            ' k.
                                            j += rel        ' Schritt zurück
                                            MoveNode = True
                                        End If
                                        IndexWrite(IndexSpalte, Bzeiger, NodeBuffer(1))
                                    Else
                                        ' A root left with no keys is dropped: its only child
                                        ' becomes the root, and the old block joins the free list.
                                        If m = 0 Then
                                            IndexRoot(IndexSpalte) = NodeBuffer(leftCount).Keys(0).Block
                                            NodeBuffer(leftCount).Keys(0).Block = FreePointer(IndexSpalte)
                                            FreePointer(IndexSpalte) = Fzeiger
                                            NodeBuffer(leftCount).NumKeys = -1
                                        End If
                                    End If
                                End If
                                ' bis wieder zur Wurzel zurücklaufen, sonst gehen Änderungen
                                ' aus Teilen oberhalb verloren.

                                IndexWrite(IndexSpalte, Fzeiger, NodeBuffer(leftCount))

                                mSearchTree = Mid$(mSearchTree, 7)
                                ' Steps up one level: the parent buffer becomes the current node
                                ' and j becomes its key position.
                                If h > 1 Then leftCount = h : k = j

                                h -= 1
                            Loop While h >= 1

                        End If

                        ' 2. suchen und einfügen
                        toprecord.RecNo = mAktSatz
                        toprecord.Count = 0
                        toprecord.Block = 0
                        ' Locate on the new key gives the leaf slot k and a fresh path; relRec
                        ' follows the record if this is the index that was active on entry.
                        Locate(IndexSpalte, indexneu, True)
                        If mIndexNr = saveIndex Then relRec = mLogSatz
                        leftCount = 0
                        k = WordVal(mSearchTree, 1)

                        h = mTreeLevel
                        MoveNode = True
                        ' Climbs from the leaf as in the delete phase, raising every ancestor's
                        ' Count on the path by one.
                        Do
                            If h > 1 Then
                                i1 = WordVal(mSearchTree, 7)

                                NodeBuffer(h).Keys(i1 - 1).Count = NodeBuffer(h).Keys(i1 - 1).Count + 1
                            End If

                            Fzeiger = IntegerVal(mSearchTree, 3)

                            ' A path without a block means the tree is empty: a new root gets the
                            ' one key plus a trailing entry with RecNo 0.
                            If Fzeiger < 1 Then
                                MoveNode = False
                                Fzeiger = NewBlockPointer(IndexSpalte)
                                IndexRoot(IndexSpalte) = Fzeiger
                                NodeBuffer(leftCount).NumKeys = 1
                                NodeBuffer(leftCount).Keys(0) = toprecord
                                NodeBuffer(leftCount).Keys(1) = toprecord
                                NodeBuffer(leftCount).Keys(1).RecNo = 0
                            Else
                                If MoveNode Then
                                    MoveNode = False

                                    With NodeBuffer(leftCount)
                                        Dim numKeys As Integer = .NumKeys

                                        ' A node with room takes the entry at slot k, shifting
                                        ' later entries up by one, the trailing one included.
                                        If numKeys < BTREE_M Then    ' Hurra!
                                            numKeys += 1
                                            If numKeys >= k Then
                                                For j = numKeys To k Step -1
                                                    .Keys(j) = .Keys(j - 1)
                                                Next
                                            End If
                                            .Keys(k - 1) = toprecord
                                            .NumKeys = numKeys
                                        Else
                                            ' Knoten halbieren
                                            Bzeiger = NewBlockPointer(IndexSpalte)
                                            Dim r As DB_IKey = .Keys(BTREE_M)

                                            If k <= BTREE_M Then
                                                For j = BTREE_M To k Step -1
                                                    .Keys(j) = .Keys(j - 1)
                                                Next
                                            End If
                                            .Keys(k - 1) = toprecord

                                            toprecord = r

                                            NodeBuffer(1) = NodeBuffer(leftCount).Copy()
                                            For j = 0 To 19
                                                .Keys(j) = NodeBuffer(1).Keys(21 + j)
                                            Next

                                            .Keys(20) = toprecord
                                            .NumKeys = 20
                                            ' The promoted entry points to the left block and
                                            ' counts its 20 keys plus the records under its 21
                                            ' child entries.
                                            toprecord.RecNo = NodeBuffer(1).Keys(20).RecNo
                                            toprecord.Block = Bzeiger
                                            toprecord.Count = 20
                                            For g = 0 To 20
                                                toprecord.Count += NodeBuffer(1).Keys(g).Count
                                            Next


                                            ' The parent's entry for the current node loses what
                                            ' moved left: the left block's records and the
                                            ' promoted key.
                                            If h > 1 Then
                                                NodeBuffer(h).Keys(i1 - 1).Count = NodeBuffer(h).Keys(i1 - 1).Count - toprecord.Count - 1
                                            End If

                                            NodeBuffer(1).Keys(20).RecNo = 0
                                            NodeBuffer(1).NumKeys = 20
                                            IndexWrite(IndexSpalte, Bzeiger, NodeBuffer(1))
                                            ' MoveNode makes the parent insert the promoted entry
                                            ' at the current node's slot, directly in front of it.
                                            MoveNode = True
                                        End If
                                    End With

                                End If
                            End If
                            IndexWrite(IndexSpalte, Fzeiger, NodeBuffer(leftCount))
                            mSearchTree = Mid$(mSearchTree, 7)
                            If h > 1 Then leftCount = h : k = i1
                            h -= 1
                            ' If the root itself split, a new root gets the promoted entry and a
                            ' trailing entry for the old root. That entry's Count is the total
                            ' minus the left part, and CInt(Not AppendBig) adds -1 for an update
                            ' and 0 for an append. Example: 100 records and a left count of 45
                            ' give 100-45-1 = 54 for an update.
                            If h < 1 AndAlso MoveNode Then
                                Bzeiger = NewBlockPointer(IndexSpalte)
                                NodeBuffer(1).Keys(0) = toprecord
                                NodeBuffer(1).Keys(1).RecNo = 0
                                NodeBuffer(1).Keys(1).Block = IndexRoot(IndexSpalte)
                                NodeBuffer(1).Keys(1).Count = mAnzahlDSaetze - toprecord.Count + CInt(Not AppendBig)
                                NodeBuffer(1).NumKeys = 1
                                IndexWrite(IndexSpalte, Bzeiger, NodeBuffer(1))
                                IndexRoot(IndexSpalte) = Bzeiger
                            End If
                        Loop While h >= 1

                        ' Runs once per B-tree index, after both phases have had the chance to
                        ' change IndexRoot and FreePointer.
                        HeaderFlush(IndexSpalte)
                    End If
                    ' Listeners receive the first key field number of the updated index.
                    RaiseEvent IndexChange(mControl.Index(IndexSpalte, 1))
                End If

            Next IndexSpalte

            ' Cleanup happens only when the lock was obtained: the flat list buffer is freed, and
            ' the index active on entry is restored with the record at position relRec.
            If mLocked Then
                If mDBTyp = 0 Then

                    Erase mIndex
                End If
                SetIndex(saveIndex)
                mLogSatz = relRec
            End If                      ' Index-lock
        End If

        ' With mUpdateIndexOnly set, the record itself is not written and the lock is not released
        ' here.
        If Not mUpdateIndexOnly Then
            If mError = 0 Then
                ' Vorsichtshalber leerstring hinterlegen
                mDataField(0) = " "

                ' If PutSatz leaves a different mAktSatz, GetSatz reads back the record that was
                ' current, so the caller keeps its position.
                b = mAktSatz
                PutSatz(mAktSatz)
                If mAktSatz <> b Then GetSatz(b, False)

            End If
            ' Satz anhängen: Counter hochsetzen, falls Datenbank nicht shared
            If AppendBig AndAlso Not mDBShared Then
                UpdateCount()
            End If
            ' Datenbank freigeben, falls gesperrt
            If mLocked Then LockDBIntern(False)
        End If
        ' BOFile and EOFile compare LastRec, so they reflect the position left by this update.
        LastRec = mLogSatz      ' falls Index-Update gerollt werden soll

        Exit Sub

' Logs the error with its line and the index column being updated, shows it in DebugMode, and
' re-raises it with the original number, source and text.
IndexFehler:
        Dim tFehler As Integer = Err.Number
        Dim tFehlerText As String = Err.Description
        Dim tFehlerQuelle As String = Err.Source
        Dim tDebugLine As Integer = GetErrorLine(Err.GetException)
        WriteDebugMsG("Fehler " & tFehler & " in clsWSDB in Zeile " & tDebugLine & ": " & tFehlerText & " - Quelle: " & tFehlerQuelle & " - IndexNr: " & IndexSpalte)
        If DebugMode Then MsgBox("Fehler " & tFehler & " in clsWSDB in Zeile " & tDebugLine & ": " & tFehlerText & " - Quelle: " & tFehlerQuelle & " - IndexNr: " & IndexSpalte, MsgBoxStyle.Critical, TypeName(Me) & ".Update")
        Err.Raise(tFehler, tFehlerQuelle, tFehlerText)

        Exit Sub

    End Sub

    ''' <summary>
    ''' Head of the chain of freed index blocks, kept in the index header; setting it marks that
    ''' header dirty.
    ''' </summary>
    Public Property FreePointer(IndexNr As Integer) As Integer
        Get
            Return mHeader(IndexNr).Free
        End Get
        Set(value As Integer)
            mHeader(IndexNr).Free = value
            mHeaderDirty(IndexNr) = True
        End Set
    End Property

    Private Function MakeIndexName(IndexSpalte As Integer) As String

        Return MakePath(New String() {mPfad, "I" & Right$(Str$(1000 + mControl.Index(IndexSpalte, 1)), 3)})

    End Function

#End Region

#Region "Sperrmechanismen"

    ''' <summary>
    ''' When the database is locked through LockDB (mLockedExtern), this only returns the requested
    ''' state and leaves the file lock and mLocked alone, so Update's release keeps a caller's lock.
    ''' A shared read-only database gives False with mError 5.
    ''' </summary>
    Friend Function LockDBIntern(Sperren As Boolean) As Boolean

        mError = 0
        If mDBShared Then                                    ' Datenbank ist shared:
            If mReadOnly Then                                  '   Zugriff ist nur readonly:
                mError = 5
            Else                                             '   Sperrung/Freigabe ist o.k.
                If mLockedExtern Then
                    LockDBIntern = Sperren
                Else
                    If Sperren Then                            '   Datenbank sperren
                        ' mError takes F's value, and only 0 counts as success.
                        DB_Lock(CountFile, 11, 1, True)
                        mError = F
                        If mError = 0 Then
                            mLocked = True
                            LockDBIntern = True
                        End If
                    Else                                       '   Datenbank freigeben
                        On Error GoTo UnlockError
                        DB_Unlock(CountFile, 11)
                        mLocked = False
                        LockDBIntern = True
                    End If
                End If
            End If
        Else
            ' Without sharing no file lock is needed; only the flag is set, as in LockDB.
            mLocked = Sperren
            LockDBIntern = True
        End If
        Exit Function

UnlockError:
        LockDBIntern = False
        Resume Next

    End Function

    ''' <summary>
    ''' Unlike LockDBIntern, this also sets or clears mLockedExtern, which makes LockDBIntern leave
    ''' the lock alone until LockDB(False) is called.
    ''' </summary>
    Public Function LockDB(Sperren As Boolean) As Boolean

        mError = 0

        If mDBShared Then
            If mReadOnly Then
                mError = 5
            Else
                If Sperren Then                            '   Datenbank sperren
                    DB_Lock(CountFile, 11, 1, True)
                    mError = F
                    If mError = 0 Then
                        mLocked = True
                        mLockedExtern = True
                        LockDB = True
                    End If
                Else                                       '   Datenbank freigeben
                    On Error GoTo UnlockError
                    DB_Unlock(CountFile, 11)
                    mLocked = False
                    mLockedExtern = False
                    LockDB = True
                End If
            End If
        Else
            mLocked = Sperren
            LockDB = True
        End If
        Exit Function

UnlockError:
        LockDB = False
        Resume Next

    End Function

    ''' <summary>
    ''' Locks the byte range SatzNummer*10+11 in CountFile; for example record 3 locks offset 41,
    ''' waiting as set by Warten. It returns False for a bad number (mError 63), for a record this
    ''' instance already holds, or when the lock fails. On success the record is listed and a change
    ''' event fires.
    ''' </summary>
    Public Function Sperren(SatzNummer As Integer, Optional Warten As Integer = 0) As Boolean

        Dim ret As Boolean = False

        mError = 0
        UpdateSaetze()
        If SatzNummer < 1 OrElse SatzNummer > mAnzahlDSaetze Then mError = DBERR_BADRECORD : Exit Function
        If IsLocked(SatzNummer) > 0 Then Exit Function
        DB_Lock(CountFile, SatzNummer * 10 + 11, Warten, True)
        mError = F
        If mError = 0 Then
            SetLocked(SatzNummer)
            ret = True
            RecordChangeEventAusloesen(SatzNummer)
        End If

        Return ret

    End Function

    ''' <summary>
    ''' Releases the record's byte range and removes it from the list by moving the last entry into
    ''' its slot, so the list order is not kept. Returns False with mError 63 for a bad number.
    ''' </summary>
    Public Function Entsperren(SatzNummer As Integer) As Boolean

        mError = 0
        If SatzNummer < 1 OrElse SatzNummer > mAnzahlDSaetze Then
            mError = DBERR_BADRECORD
            Return False
        End If
        On Error GoTo UnlockError
        Dim c As Integer

        DB_Unlock(CountFile, SatzNummer * 10 + 11)
        Entsperren = True
        c = IsLocked(SatzNummer)
        If c > 0 Then
            mLockedRecords(c) = mLockedRecords(mLockedCount)
            mLockedCount -= 1
        End If
        RecordChangeEventAusloesen(SatzNummer)

        Exit Function
UnlockError:
        Entsperren = False
        Exit Function

    End Function

    Private Function IsLocked(ByVal SatzNummer As Integer) As Integer
        ' Argument: Satznummer
        ' Rückgabe: Listenposition, 0 = nicht gesperrt

        Dim ret As Integer = 0
        ' Linear search over the 1-based entries 1..mLockedCount.
        Dim i As Integer

        For i = 1 To mLockedCount
            If mLockedRecords(i) = SatzNummer Then
                ret = i
                Exit For
            End If
        Next
        Return ret

    End Function

    ''' <summary>
    ''' Appends to the 1-based list and grows the array with ten spare slots when full; for example,
    ''' at UBound 10 the 11th entry resizes it to 20.
    ''' </summary>
    Private Sub SetLocked(ByVal SatzNummer As Integer)

        mLockedCount += 1
        If mLockedCount > UBound(mLockedRecords) Then
            ReDim Preserve mLockedRecords(mLockedCount + 9)
        End If
        mLockedRecords(mLockedCount) = SatzNummer

    End Sub

    ''' <summary>
    ''' True if this instance holds the record's lock. Otherwise it tries to read one byte at the
    ''' record's lock offset, and error 70 (permission denied) means the range is locked elsewhere.
    ''' Unlike Sperren, 0 passes the range check.
    ''' </summary>
    Public Function Gesperrt(ByVal SatzNummer As Integer) As Boolean

        Dim Zeichen() As Byte = Nothing

        If SatzNummer < 0 OrElse SatzNummer > mAnzahlDSaetze Then
            mError = DBERR_BADRECORD
            Exit Function
        End If
        ' Über Liste gehen
        If IsLocked(SatzNummer) > 0 Then
            Gesperrt = True
        Else
            mError = 0
            ' Hat kein Positiv-Lock, Test auslösen
            On Error Resume Next
            CountFile.Read(Zeichen, SatzNummer * 10 + 11, 1)
            Gesperrt = Err.Number = 70
        End If

    End Function

#End Region

#Region "Löschstati"

    ''' <summary>
    ''' Delete and Reaktivieren differ only in the state passed to SetState: False here, True there.
    ''' </summary>
    Public Sub Delete(SatzNummer As Integer)

        mError = 0
        SetState(SatzNummer, False)

    End Sub

    Public Sub Reaktivieren(SatzNummer As Integer)

        mError = 0
        SetState(SatzNummer, True)

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Math.Abs is needed because Update sets mIndexNr negative while it rearranges a flat index.
    ''' </summary>
    Public ReadOnly Property ActiveIndex As Integer
        Get
            mError = 0
            ActiveIndex = mControl.Index(Math.Abs(mIndexNr), 1)

        End Get
    End Property

    Public ReadOnly Property LogSatzNr As Integer
        Get
            mError = 0
            Return mLogSatz
        End Get
    End Property

    Public ReadOnly Property AnzahlDSaetze As Integer
        Get
            mError = 0
            ' ReadSaetze runs before the count is returned.
            ReadSaetze()
            Return mAnzahlDSaetze
        End Get
    End Property

    Public ReadOnly Property AnzahlIndizes As Integer
        Get
            mError = 0
            Return mControl.Indizes
        End Get
    End Property


    Public ReadOnly Property AnzahlKetten As Integer
        Get
            mError = 0
            Return mControl.AnzahlKetten
        End Get
    End Property

    Public ReadOnly Property AnzahlMemos As Integer
        Get
            mError = 0
            Return mControl.AnzahlMemos
        End Get
    End Property

    Public ReadOnly Property IsShared As Boolean
        Get
            mError = 0
            Return mDBShared
        End Get
    End Property

    Public ReadOnly Property IsBig As Boolean
        Get
            mError = 0
            ' True only for mDBTyp 4.
            Return mDBTyp = 4
        End Get
    End Property

    Public Property Sensible As Boolean
        Get
            Return mSensible
        End Get
        Set(value As Boolean)
            mSensible = value
        End Set
    End Property

    Public ReadOnly Property IndexName As String
        Get

            Dim tRet As String = String.Empty
            Dim Indexnr As Integer

            ' With idx at -1, the active index is used.
            Dim idx As Integer = -1

            ' -1: aktiver Index
            ' >=0: Indexndx
            If idx = -1 Then
                Indexnr = mControl.Index(mIndexNr, 1)
            ElseIf idx < 0 OrElse idx > mControl.Indizes Then
                Indexnr = -1
            Else
                Indexnr = mControl.Index(idx, 1)
            End If

            ' Field 0 stands for record-number order and yields "Satznummer". Other captions lose
            ' & and : and trailing blanks, so "&Name:" gives "Name".
            If Indexnr >= 0 Then
                mError = 0
                If Indexnr > 0 Then
                    tRet = mControl.Feld(Indexnr).Caption
                    tRet = Replace(tRet, "&", String.Empty)
                    tRet = Replace(tRet, ":", String.Empty)
                    tRet = RTrim(tRet)
                Else
                    tRet = "Satznummer"
                End If
            Else
                mError = 9
            End If

            Return tRet

        End Get
    End Property

    Public ReadOnly Property CtrlEintraege As Integer
        Get
            mError = 0
            Return mControl.Felder
        End Get
    End Property

    Public ReadOnly Property BOFile As Boolean
        Get
            mError = 0
            UpdateSaetze()
            ' LastRec 1 or lower counts as BOF here; EOFile treats any value past the record count
            ' as EOF.
            Return (LastRec <= 1)
        End Get
    End Property

    Public ReadOnly Property EOFile As Boolean
        Get
            mError = 0
            UpdateSaetze()
            Return (LastRec > mAnzahlDSaetze)
        End Get
    End Property

    Public Property Fields(ByVal Index As Integer) As String
        Get
            Dim tRet As String = String.Empty

            ' Field 0 is returned as stored, and an out-of-range index gives an empty string with
            ' mError 9. For type 5 with Nachkomma > 0, WSVal parses the text and Format shows that
            ' many decimals, at most 7; for example, 2 decimals turn 1234.5 into 1234.50.
            mError = 0
            If Index > mControl.Felder OrElse Index < 0 Then
                mError = 9
            Else
                tRet = mDataField(Index)
                If Index > 0 Then
                    If Len(tRet) > 0 Then
                        Dim typ As WSIO = mControl.Feld(Index)
                        If (typ.Typ And 7) = 5 Then
                            If typ.Nachkomma > 0 Then
                                tRet = Format(WSVal(tRet), "##0." & New String("0"c, typ.Nachkomma And 7))
                            Else
                                tRet = CStr(WSVal(tRet))
                            End If
                        End If
                        typ = Nothing
                    End If
                End If
            End If

            Return tRet

        End Get
        Set(Value As String)

            mError = 0
            If mReadOnly Then                                ' read-only database
                mError = 5
            ElseIf Index < 0 OrElse Index > mControl.Felder Then
                mError = 9
            Else
                If Index > 0 Then
                    ' Punkte aus Double-Werten austreiben
                    Dim typ As WSIO = mControl.Feld(Index)
                    ' Type 5 input is brought to a dot decimal. When both . and , occur, the dots
                    ' are removed as thousands separators and the comma becomes a dot, so
                    ' "1.234,56" gives "1234.56" and "12,5" gives "12.5". Without decimals all
                    ' dots go, so "1.000" gives "1000".
                    Select Case typ.Typ And 7
                        Case 5
                            If typ.Nachkomma > 0 Then
                                If InStr(Value, ".") > 0 AndAlso InStr(Value, ",") > 0 Then
                                    Value = Replace(Value, ".", String.Empty)
                                End If
                                Value = Replace(Value, ",", ".")
                            Else
                                Value = Replace(Value, ".", String.Empty)
                            End If

                    End Select
                    typ = Nothing
                End If
                mDataField(Index) = Value
            End If

        End Set
    End Property

#End Region

End Class
