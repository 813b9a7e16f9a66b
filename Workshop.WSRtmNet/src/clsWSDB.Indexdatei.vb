' Reads and writes the fixed-width data file, the chain-block file and the B-tree index files of
' the database, and counts the property names held in memo text. PutField and SetState write
' padded strings at (record - 1) * GesamtSatzLaenge and then raise the change events. Index nodes
' go through IndexRead and IndexWrite, which share an age-ordered node cache (mNodeCache and
' mNodeCacheState). Dirty frames reach disk through IndexWriteBack when NodeCacheIndex evicts them
' or IndexFlush runs. IndexRoot loads the per-index header (mHeader) on demand, and its setter
' only marks the header dirty until HeaderFlush runs, which IndexClose does after flushing the
' cache.
Imports System.IO
Imports System.Runtime.InteropServices
Imports Workshop.WSRtmNet.clsRtm

Partial Public Class clsWSDB
    Inherits WSDispose
    Implements iSortHelper

    ''' <summary>
    ''' Bytes per node in a version 2 index, where node pointer N sits at N * NODESIZE + 1; ReadNode
    ''' always reads this many bytes.
    ''' </summary>
    Private Const NODESIZE As Integer = 512
    Private Const FILEMODE_RANDOM As Integer = 0

    ''' <summary>
    ''' Each record starts with a one-character state flag, and field data starts at the field's
    ''' Position + 2 from the record start. Field 0 addresses the flag.
    ''' </summary>
    Public Sub PutField(SatzNummer As Integer, FeldNummer As Integer, Inhalt As String)
        'Inhalt hineinschreiben, Feld 0 bedeutet Einstellen eines Löschkennzeichens

        If SatzNummer <= 0 OrElse SatzNummer > mAnzahlDSaetze Then
            ' A bad record number returns before anything is written or any event is raised.
            mError = DBERR_BADRECORD
            Exit Sub
        End If
        Dim S As String
        'Feld nicht vorhanden?
        If FeldNummer < 0 OrElse FeldNummer > mControl.Felder Then
            ' An unknown field number sets error 9 and writes nothing, but the change event below
            ' is still raised.
            mError = 9
        ElseIf FeldNummer = 0 Then
            ' LSet to width 1 keeps only the first character and pads an empty value to a single
            ' space.
            S = LSet(Inhalt, 1)
            PutAPI(DataFile, CLng(SatzNummer - 1) * GesamtSatzLaenge, S, IstUnicode)
        Else
            With mControl.Feld(FeldNummer)
                If Len(Inhalt) > 0 Then
                    If .IsUTF8 Then
                        S = AnsiToUTF8(Inhalt)
                        ' The encoded form is kept, with a "~" marker in front, only when
                        ' conversion made the text longer; otherwise the text is stored unchanged.
                        If S.Length > Inhalt.Length Then
                            Inhalt = "~" & S
                        End If
                    End If
                End If
                If .IsAlpha Then
                    S = LSet(Inhalt, .Laenge)
                ElseIf .Datentyp = Declarations.eEditfieldTypen.typDATUM Then
                    If Len(Inhalt) = 8 Then
                        ' An 8-character date is stored as "J" plus a Julian day number only when
                        ' the three low bits of Nachkomma are all set.
                        If (.Nachkomma And 7) = 7 Then
                            Inhalt = "J" & clsCommon.JulianDay(Inhalt)
                        End If
                    End If
                    ' Dates and numbers are right-aligned, space-padded on the left to the field
                    ' length.
                    S = RSet(Inhalt, .Laenge)
                Else
                    S = RSet(Inhalt, .Laenge)
                End If
                ' The offset is computed as Long so that large files do not overflow Integer; for
                ' example, record 3 with GesamtSatzLaenge 100 and Position 10 gives 200 + 12 =
                ' 212.
                PutAPI(DataFile, CLng(SatzNummer - 1) * GesamtSatzLaenge + .Position + 2, S, IstUnicode)
            End With
        End If
        DoEventRecordChange(SatzNummer)
    End Sub

    ''' <summary>
    ''' HalloSatz lets a handler return the clsWSRecord object that holds this record so it can be
    ''' reset; RecordChange then informs all listeners.
    ''' </summary>
    Private Sub DoEventRecordChange(SatzNummer As Integer)
        'Satz hat sich gändert
        Dim RecordEx As clsWSRecord = Nothing
        RaiseEvent HalloSatz(SatzNummer, RecordEx)
        If RecordEx IsNot Nothing Then
            RecordEx.Reset()
            RecordEx = Nothing
        End If
        RaiseEvent RecordChange(SatzNummer)
    End Sub

    ''' <summary>
    ''' Right-aligns Nr to as many characters as MaxRecords has digits; for example, MaxRecords
    ''' 99999 and Nr 42 give "   42".
    ''' </summary>
    Private Function ConvertToString(Nr As Integer) As String
        'gefüllt mit Space
        ConvertToString = CStr(mControl.MaxRecords)
        ConvertToString = RSet(Nr.ToString, ConvertToString.Length)
    End Function

#Region "Interne Ketten"
    ''' <summary>
    ''' The chain file's header holds two pointer fields: at offset 0 the highest block number in
    ''' use (MaxNr), and at mPointerLang the next block to hand out (Nr). That block is either a
    ''' freed block, whose first pointer field links to the next free one, or MaxNr + 1. Block N
    ''' lies at (N - 1) * BlockLaenge, so block 1 is the header itself. Example with width 3 and an
    ''' empty file: MaxNr counts as 1 and Nr becomes 2, the header becomes "  2" and "  3", and 2 is
    ''' returned.
    ''' </summary>
    Private Function Kette_GetNewPointer(BlockLaenge As Integer, IstUnicode As Boolean) As Integer
        'Indexdatei um 1 erhöhen und Nummer holen
        Dim S As String, T As String, Nr As Integer, MaxNr As Integer

        Kette_GetNewPointer = 0
        ' Without an open chain file the result is 0, meaning no block.
        If mKettenFile Is Nothing Then Exit Function

        S = Space(mPointerLang)
        T = S
        GetAPI(mKettenFile, 0, S, IstUnicode)
        ' A blank or zero MaxNr field gets "1" in its last position, so for the decimal form block
        ' 1, the header, is counted as used.
        If Val(S) < 1 Then Mid(S, mPointerLang, 1) = "1"
        GetAPI(mKettenFile, mPointerLang, T, IstUnicode)
        If mPointerLang = 5 Then
            Nr = IntegerFrom5Byte(T)
            MaxNr = IntegerFrom5Byte(S)
        Else
            Nr = IntVal(T)
            MaxNr = IntVal(S)
        End If

        If Nr < 1 Then
            Nr = MaxNr + 1
            If mPointerLang = 5 Then
                T = IntegerTo5Byte(Nr)
            Else
                T = CStr(Nr)
            End If
            ' Pointer fields are left-padded with spaces to the fixed width mPointerLang.
            T = Space(mPointerLang - Len(T)) & T
        End If
        If Nr <= MaxNr Then
            'Block einfach holen
            GetAPI(mKettenFile, CLng(Nr - 1) * BlockLaenge, S, IstUnicode)
            ' Reusing a freed block: its first pointer field names the next free block, which
            ' becomes the new head of the free list.
            PutAPI(mKettenFile, mPointerLang, S, IstUnicode)

        ElseIf mPointerLang = 5 OrElse Nr < CLng(Val(StrDup(mPointerLang, "9"))) Then
            'MaxNr erhöhen
            PutAPI(mKettenFile, 0, T, IstUnicode)

            ' Growing the file: Nr becomes the new MaxNr and Nr + 1 the next block to hand out, so
            ' the next call lands in this branch again unless a block is freed.
            If mPointerLang = 5 Then
                T = IntegerTo5Byte(Nr + 1)
            Else
                T = CStr(Nr + 1)
            End If
            T = Space(mPointerLang - Len(T)) & T
            PutAPI(mKettenFile, mPointerLang, T, IstUnicode)
        Else
            ' For decimal pointers Nr must stay below the all-nines value of the field width, for
            ' example 999 for width 3; otherwise 0 is returned with error 61.
            Nr = 0
            'Versuch, unter gleicher Lizenz in die Datenbank mehr als 999 Eigenschaften einzutragen
            mError = 61
            'Indexaufbau abbrechen
        End If
        Kette_GetNewPointer = Nr
    End Function

    ''' <summary>
    ''' 1000 + FeldNr keeps the last three digits zero-padded: field 7 gives "1007" and then
    ''' KetteDat.007; numbers from 1000 upward keep only their last three digits.
    ''' </summary>
    Private Function MakeKetteName(FeldNr As Integer) As String
        ' Nr der Datei ermitteln
        '1000 dazu, um 0 am Anfang zu erhalten
        Return MakePath(mPfad, "KetteDat." & Right(CStr(1000 + FeldNr), 3))
    End Function

#End Region

    ''' <summary>
    ''' Writes the record's state flag, a space for active and "*" for deleted, unlike PutField with
    ''' field 0 it refuses on a read-only database, and it also updates the flag in mDataField(0).
    ''' </summary>
    Friend Sub SetState(SatzNummer As Integer, Active As Boolean)
        'wenn keine Schreibrechte, raus
        If mReadOnly Then
            mError = 5
            Exit Sub
        End If
        'SatzNummer oder Feld out of Range?
        If SatzNummer < 1 OrElse SatzNummer > mAnzahlDSaetze Then
            mError = DBERR_BADRECORD
            Exit Sub
        End If
        Dim S As String
        If Active Then
            S = " "
        Else
            S = "*"
        End If
        PutAPI(DataFile, CLng(SatzNummer - 1) * GesamtSatzLaenge, S, IstUnicode)
        mDataField(0) = S

        'Satz hat sich geändert
        DoEventRecordChange(SatzNummer)
    End Sub

    ''' <summary>
    ''' Each read calls ReOpen and then lets a HalloRecordSet handler supply an existing record set;
    ''' a new clsWSRecordSet is built only when no handler fills it.
    ''' </summary>
    Public ReadOnly Property Records As clsWSRecordSet
        Get
            Dim RS As clsWSRecordSet = Nothing

            ReOpen()
            'Folgende Daten an den Aufrufenden übergeben
            RaiseEvent HalloRecordSet(RS)
            If RS Is Nothing Then
                Records = New clsWSRecordSet(Me, Control)
            Else
                Records = RS
            End If
        End Get
    End Property

    ''' <summary>
    ''' Pure event lookup: the result is Nothing unless a HalloRS handler assigns RS.
    ''' </summary>
    Friend Function FindRS(R As clsWSRecord, Index As Integer) As clsWSRecordSet
        Dim RS As clsWSRecordSet = Nothing

        'Folgende Daten an den Aufrufenden übergeben
        RaiseEvent HalloRS(R, Index, RS)

        FindRS = RS
    End Function

    ''' <summary>
    ''' Pure event lookup: the result is Nothing unless a HalloRecord handler assigns R.
    ''' </summary>
    Friend Function FindRecord(RS As clsWSRecordSet, Index As Integer) As clsWSRecord
        Dim R As clsWSRecord = Nothing

        'Folgende Daten an den Aufrufenden übergeben
        RaiseEvent HalloRecord(RS, Index, R)

        FindRecord = R
    End Function

#Region "Methoden für Indexdatei"
    ''' <summary>
    ''' Takes the head of the index's free-node list, whose first key's Block links to the next free
    ''' node, or otherwise a pointer just past the end of the file.
    ''' </summary>
    Private Function NewBlockPointer(IndexNr As Integer) As Integer
        'freien Block oder neuen Block am Ende der Datei holen
        Dim S As DB_INode, P As Integer
        P = FreePointer(IndexNr)
        If P > 0 Then
            S = IndexRead(IndexNr, P)
            FreePointer(IndexNr) = S.Keys(0).Block
        Else
            Select Case mHeader(IndexNr).Version
                Case 0, 1
                    ' Version 0/1 pointers are 1-based byte positions: a 1024-byte file gives
                    ' 1025, which IndexRead and ReadNode turn into byte offset 1024.
                    P = LofAPI(mIndexFile(IndexNr)) + 1
                Case 2
                    ' Version 2 pointers are node numbers: a 1536-byte file gives 1536 \ 512 + 1 =
                    ' 4.
                    P = (LofAPI(mIndexFile(IndexNr)) \ 512) + 1
            End Select
        End If
        NewBlockPointer = P
    End Function

    ''' <summary>
    ''' Opens an index file on first use and, for database type 4, checks it against the record
    ''' count. Every failure path closes the file and clears its slot before raising, so a later
    ''' call tries to open it again.
    ''' </summary>
    Friend Sub IndexOpen(IndexNr As Integer)
        If IndexNr <= 0 Then Return
        'Index schon offen?
        If mIndexFile(IndexNr) Is Nothing Then
            'Indexdatei mit 0 für Primärindex öffnen oder mIndex(mIndexNr,1) als IndexNr übergeben. Dann ist es ein Sekundärindex
            Dim S As String = MakeIndexName(IndexNr)
            mIndexFile(IndexNr) = DB_Open(S, mFileMode, mDBShared, 0, -1)
            'Invalid?
            If mIndexFile(IndexNr) Is Nothing Then
                Err.Raise(70, "clsWSDB_IndexOpen", "Indexdatei """ + S & """kann nicht geöffnet werden")
            Else
                If mDBTyp = 4 Then
                    Dim DataLen As Integer, NodePointer As Integer
                    Dim CheckNeeded As Boolean
                    ' The file slot is already set here, so IndexRoot reads the header instead of
                    ' calling IndexOpen again.
                    Dim Idx As Integer = Me.IndexRoot(IndexNr)
                    If mHeader(IndexNr).Version > 1 Then
                        On Error Resume Next
                        CloseAPI(mIndexFile(IndexNr))
                        On Error GoTo 0
                        mIndexFile(IndexNr) = Nothing
                        Err.Raise(461, "clsWSDB_IndexOpen", "Indexdatei """ + S & """ hat die falsche Version " & mHeader(IndexNr).Version)
                    ElseIf AppendBig OrElse NoIndexCheck Then
                        'don't check 
                    ElseIf Idx = 0 AndAlso mAnzahlDSaetze > 0 Then
                        On Error Resume Next
                        CloseAPI(mIndexFile(IndexNr))
                        On Error GoTo 0
                        mIndexFile(IndexNr) = Nothing
                        Err.Raise(6, "clsWSDB_IndexOpen", "Indexdatei """ + S & """ ist leer")
                    ElseIf Idx > 0 Then
                        'Geht nur, wenn RAM groß genug
                        NodeBuffer(0) = IndexRead(IndexNr, Idx)
                        With NodeBuffer(0)
                            NodePointer = .NumKeys
                            ' Entries in the tree are the root's NumKeys plus the Count of each of
                            ' its NumKeys + 1 slots; for example, 2 keys with counts 3, 4 and 5
                            ' give 14.
                            For DataLen = 0 To .NumKeys
                                NodePointer += .Keys(DataLen).Count
                            Next
                        End With
                        ' ReadSaetze is called once when the index holds more entries than
                        ' mAnzahlDSaetze, and the check below uses the count as it stands
                        ' afterwards.
                        If NodePointer > mAnzahlDSaetze Then
                            ReadSaetze()
                        End If
                        If NodePointer <> mAnzahlDSaetze Then
                            WriteDebugMsG("clsWSDB_IndexOpen: Indexdatei """ + S & """ hat die falsche Anzahl von Einträgen")
                            ' mInternSort is set only around this rebuild. If Sort returns False,
                            ' the index is closed and error 6 is raised.
                            mInternSort = True
                            CheckNeeded = Me.Sort(IndexNr)
                            mInternSort = False
                            If Not CheckNeeded Then
                                On Error Resume Next
                                CloseAPI(mIndexFile(IndexNr))
                                On Error GoTo 0
                                mIndexFile(IndexNr) = Nothing
                                Err.Raise(6, "clsWSDB_IndexOpen", "Indexdatei """ + S & """ hat die falsche Anzahl von Einträgen")
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The header sits at the file start: 2 sign characters, an Int16 version, then Int32 Root,
    ''' Free and Eof. The reader is not disposed, because disposing a BinaryReader also closes the
    ''' stream it wraps.
    ''' </summary>
    Friend Shared Sub ReadMNode(S As FileStream, ByRef M As DB_MNode)
        S.Seek(0, SeekOrigin.Begin)
        Dim Br As New BinaryReader(S)
        M.Sign = New String(Br.ReadChars(2))
        M.Version = Br.ReadInt16()
        M.Root = Br.ReadInt32()
        M.Free = Br.ReadInt32()
        M.Eof = Br.ReadInt32()
        Br = Nothing
    End Sub

    ''' <summary>
    ''' Writes the header in the same layout ReadMNode reads, so Sign must hold exactly two
    ''' characters to keep the following fields in place.
    ''' </summary>
    Friend Shared Sub WriteMNode(S As Stream, ByRef M As DB_MNode)
        Dim Bw As New BinaryWriter(S)
        Bw.Seek(0, SeekOrigin.Begin)
        Bw.Write(M.Sign.ToCharArray)
        Bw.Write(M.Version)
        Bw.Write(M.Root)
        Bw.Write(M.Free)
        Bw.Write(M.Eof)
        Bw.Flush()
        Bw = Nothing
    End Sub


    ''' <summary>
    ''' Clearing bit 0 turns the odd, 1-based addresses built by IndexRead into even byte offsets. A
    ''' node is an Int32 NumKeys followed by BTREE_M + 1 triples of Block, Count and RecNo, 12 bytes
    ''' each, which must fit in the NODESIZE buffer. Bytes not filled by Read stay zero.
    ''' </summary>
    Friend Shared Sub ReadNode(S As FileStream, ByRef N As DB_INode, Adresse As Integer)
        'Node von Indexdatei richtig unterbrechen
        Adresse = Adresse And &HFFFFFFFE

        Dim Dat(NODESIZE - 1) As Byte
        S.Seek(Adresse, SeekOrigin.Begin)
        S.Read(Dat, 0, NODESIZE)
        With N
            .NumKeys = BitConverter.ToInt32(Dat, 0)
            Dim X As Integer = 0
            Do
                .Keys(X).Block = BitConverter.ToInt32(Dat, X * 12 + 4)
                .Keys(X).Count = BitConverter.ToInt32(Dat, X * 12 + 8)
                .Keys(X).RecNo = BitConverter.ToInt32(Dat, X * 12 + 12)
                X += 1
            Loop While X <= BTREE_M
        End With
    End Sub

    ''' <summary>
    ''' Uses the same layout as ReadNode, with the address rounded down to even, followed by 16 zero
    ''' bytes.
    ''' </summary>
    Friend Shared Sub WriteNode(S As Stream, ByRef N As DB_INode, Adresse As Integer)
        ' Node wieder in Indexdatei zurückschreiben
        Adresse = Adresse And &HFFFFFFFE
        Dim Bw As New BinaryWriter(S)
        Bw.Seek(Adresse, SeekOrigin.Begin)
        Bw.Write(N.NumKeys)
        Dim X As Integer = 0
        Do
            Bw.Write(N.Keys(X).Block)
            Bw.Write(N.Keys(X).Count)
            Bw.Write(N.Keys(X).RecNo)
            X += 1
        Loop While X <= BTREE_M
        Bw.Write(0L)
        Bw.Write(0L)
        Bw.Flush()
        Bw = Nothing
    End Sub


    ''' <summary>
    ''' The header is written only when the root setter has marked it dirty, and the flag is cleared
    ''' afterwards.
    ''' </summary>
    Private Sub HeaderFlush(IndexNr As Integer)
        If mHeaderDirty(IndexNr) Then
            WriteMNode(mIndexFile(IndexNr), mHeader(IndexNr))
            mHeaderDirty(IndexNr) = False
        End If
    End Sub

    ''' <summary>
    ''' Getting the value opens the index if needed and returns 0 when that fails. The header is
    ''' read again from disk only when it is not dirty and either the database is shared or Version
    ''' is still 0, the value of a header never read. Setting the value changes only memory until
    ''' HeaderFlush.
    ''' </summary>
    Friend Property IndexRoot(IndexNr As Integer) As Integer
        Get
            Dim NewM As New DB_MNode
            IndexRoot = 0
            If mIndexFile(IndexNr) Is Nothing Then
                IndexOpen(IndexNr)
            End If
            If mIndexFile(IndexNr) Is Nothing Then Exit Property
            With mHeader(IndexNr)
                If Not mHeaderDirty(IndexNr) Then
                    If mDBShared OrElse .Version = 0 Then
                        If LofAPI(mIndexFile(IndexNr)) > 0 Then
                            ReadMNode(mIndexFile(IndexNr), mHeader(IndexNr))
                        Else
                            'Dritter Anwendungsfall: Existenz der Datei KANN OK sein
                            .Sign = "WS"
                            .Version = 1
                            .Root = 0
                            .Free = 0
                            .Eof = 0
                            If Not mReadOnly Then
                                WriteMNode(mIndexFile(IndexNr), NewM)
                                WriteMNode(mIndexFile(IndexNr), mHeader(IndexNr))
                            End If
                        End If
                    End If
                End If
                IndexRoot = .Root
            End With
        End Get
        Set(value As Integer)
            'Verzeigerung absetzen
            mHeader(IndexNr).Root = value
            'Index hat sich geändert
            mHeaderDirty(IndexNr) = True
        End Set
    End Property

    ''' <summary>
    ''' For type 4, dirty cached nodes are written and their frames freed, then the header, before
    ''' the stream is closed; errors while closing are ignored.
    ''' </summary>
    Private Sub IndexClose(IndexNr As Integer)
        If IndexNr <= 0 Then Return
        If mIndexFile(IndexNr) Is Nothing Then Return
        If mDBTyp = 4 Then
            IndexFlush(IndexNr, True)
            HeaderFlush(IndexNr)
        End If
        On Error Resume Next
        CloseAPI(mIndexFile(IndexNr))
        On Error GoTo 0
        mIndexFile(IndexNr) = Nothing
    End Sub

    ''' <summary>
    ''' Pointer 0 or 1 means "no node" and yields an empty DB_INode. Every result is a copy, so
    ''' callers cannot change cached frames by accident. Each access raises mNodeCacheAge, and a hit
    ''' stamps its frame, which makes the lowest Age the least recently used frame.
    ''' </summary>
    Friend Function IndexRead(IndexNr As Integer, Pointer As Integer) As DB_INode
        'Daten von der Indexdatei holen - falls vorhanden, aus Cache
        Dim P As Integer

        IndexRead = New DB_INode()
        If Pointer <= 1 Then Return IndexRead
        If mIndexFile(IndexNr) Is Nothing Then IndexOpen(IndexNr)
        If mIndexFile(IndexNr) Is Nothing Then Return IndexRead

        If mNodeCacheSize > 0 Then
            mNodeCacheAge += 1
            P = NodeCacheIndex(IndexNr, Pointer)
        Else
            P = -1
        End If
        If P >= 0 Then
            IndexRead = mNodeCache(P).Copy()
            mNodeCacheState(P).Age = mNodeCacheAge
        Else
            Select Case mHeader(IndexNr).Version
                Case Is <= 1
                    ' Version 0/1: pointer 1024 or 1025 both become 1025, which ReadNode rounds
                    ' down to byte 1024.
                    ReadNode(mIndexFile(IndexNr), IndexRead, (Pointer And &HFFFFFFFE) + 1)
                Case 2
                    ' Version 2: pointer 3 gives 3 * 512 + 1 = 1537, which ReadNode rounds down to
                    ' byte 1536.
                    ReadNode(mIndexFile(IndexNr), IndexRead, Pointer * NODESIZE + 1)
            End Select
            If mNodeCacheSize > 0 Then
                ' A miss takes a free or least recently used frame; NodeCacheIndex has already
                ' written that frame back if it was dirty.
                P = NodeCacheIndex(0, 0)
                If P >= 0 Then
                    mNodeCache(P) = IndexRead.Copy()
                    With mNodeCacheState(P)
                        .IndexNr = IndexNr
                        .Pointer = Pointer
                        .Age = mNodeCacheAge
                        .Dirty = False
                    End With
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Stores a copy in the frame already holding this node, or else in an evicted frame. The node
    ''' goes to disk at once only under write-through or when no frame is available; otherwise the
    ''' frame stays dirty and Pointer is returned unchanged. Returns 0 when the pointer is 0 or 1 or
    ''' the file cannot be opened.
    ''' </summary>
    Private Function IndexWrite(IndexNr As Integer, Pointer As Integer, ByRef Node As DB_INode) As Integer
        Dim P As Integer

        IndexWrite = 0
        If Pointer <= 1 Then Return IndexWrite
        If mIndexFile(IndexNr) Is Nothing Then IndexOpen(IndexNr)
        If mIndexFile(IndexNr) Is Nothing Then Return IndexWrite

        If mNodeCacheSize > 0 Then
            mNodeCacheAge += 1
            P = NodeCacheIndex(IndexNr, Pointer)
            If P < 0 Then P = NodeCacheIndex(0, 0)
            If P >= 0 Then
                mNodeCache(P) = Node.Copy()
                With mNodeCacheState(P)
                    .Age = mNodeCacheAge
                    .Dirty = Not mCacheWriteThrough
                    .IndexNr = IndexNr
                    .Pointer = Pointer
                End With
            End If
        Else
            P = -1
        End If

        If P < 0 OrElse mCacheWriteThrough Then
            IndexWrite = IndexWriteBack(IndexNr, Pointer, Node)
        Else
            IndexWrite = Pointer
        End If
    End Function

    ''' <summary>
    ''' Returns the pointer actually used: for version 0/1 it is forced odd, so 1024 comes back as
    ''' 1025, and for version 2 it is unchanged. Other versions write nothing and return 0.
    ''' </summary>
    Private Function IndexWriteBack(IndexNr As Integer, Pointer As Integer, ByRef Node As DB_INode) As Integer
        IndexWriteBack = 0
        If Pointer <= 1 Then Exit Function
        Select Case mHeader(IndexNr).Version
            Case Is <= 1
                Pointer = (Pointer And &HFFFFFFFE) + 1
                WriteNode(mIndexFile(IndexNr), Node, Pointer)
                IndexWriteBack = Pointer
            Case 2
                WriteNode(mIndexFile(IndexNr), Node, Pointer * NODESIZE + 1)
                IndexWriteBack = Pointer
        End Select
    End Function

    ''' <summary>
    ''' IndexNr 0 asks for a frame to reuse: the first frame never used (Age 0), or else the one
    ''' with the lowest Age, whose dirty contents are written back first. Otherwise it returns the
    ''' frame holding that index and pointer, or -1. Frames run from 0 to mNodeCacheSize inclusive,
    ''' and freed frames hold IndexNr 0 and Pointer 0.
    ''' </summary>
    Private Function NodeCacheIndex(IndexNr As Integer, Pointer As Integer) As Integer
        Dim OldAge As Integer, I As Integer, P As Integer = -1

        If IndexNr = 0 Then
            OldAge = Int32.MaxValue
            For I = 0 To mNodeCacheSize
                With mNodeCacheState(I)
                    If .Age = 0 Then
                        P = I
                        Exit For
                    End If
                    If .Age < OldAge Then
                        OldAge = .Age
                        P = I
                    End If
                End With
            Next
            If P >= 0 Then
                With mNodeCacheState(P)
                    If .Dirty Then
                        'older block in the cache must go to disk before its frame can be reused
                        IndexWriteBack(.IndexNr, .Pointer, mNodeCache(P))
                        .Dirty = False
                    End If
                End With
            End If
        Else
            For I = 0 To mNodeCacheSize
                If mNodeCacheState(I).IndexNr = IndexNr AndAlso mNodeCacheState(I).Pointer = Pointer Then
                    P = I
                    Exit For
                End If
            Next
        End If
        NodeCacheIndex = P
    End Function

    ''' <summary>
    ''' IndexNr 0 selects frames of every index. With Remove set, each selected frame's state is
    ''' reset to the zeroed ActiveEntry, so Age 0 marks it as free for NodeCacheIndex.
    ''' </summary>
    Private Sub IndexFlush(IndexNr As Integer, Remove As Boolean)
        Dim I As Integer
        Dim ActiveEntry As CacheState

        ' Under write-through no frame is ever dirty, so there is nothing to flush unless frames
        ' are to be removed.
        If (mCacheWriteThrough AndAlso Not Remove) OrElse mNodeCacheSize <= 0 Then Return
        ' The file is opened so that write-back has a stream; with IndexNr 0 no file is opened
        ' here.
        If mIndexFile(IndexNr) Is Nothing AndAlso IndexNr > 0 Then IndexOpen(IndexNr)
        For I = 0 To mNodeCacheSize
            With mNodeCacheState(I)
                If .IndexNr = IndexNr OrElse IndexNr = 0 Then
                    If .Dirty Then
                        IndexWriteBack(.IndexNr, .Pointer, mNodeCache(I)) 'write back old data
                        .Dirty = False
                    End If
                    If Remove Then
                        mNodeCacheState(I) = ActiveEntry
                    End If
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Reads a small-format index, a plain array of Int16 record numbers in which logical record N
    ''' sits at byte (N - 1) * 2, so record 5 is read at offset 8.
    ''' </summary>
    Friend ReadOnly Property IndexSmall(IndexNr As Integer, LogSatz As Integer) As Integer
        Get
            Dim A As Integer = 0, X As Short, Br As BinaryReader

            If IndexNr <= 0 Then Return A
            'Index schon offen?
            If mIndexFile(IndexNr) Is Nothing Then IndexOpen(IndexNr)
            If mIndexFile(IndexNr) Is Nothing Then Return A
            mIndexFile(IndexNr).Seek(CLng((LogSatz - 1) * 2), SeekOrigin.Begin)
            Br = New BinaryReader(mIndexFile(IndexNr))
            X = Br.ReadInt16()
            Br = Nothing
            A = CInt(X)
            Return A
        End Get
    End Property

    ''' <summary>
    ''' Writes the same Int16 slot that IndexSmall reads; CShort raises OverflowException for record
    ''' numbers above 32767.
    ''' </summary>
    Private WriteOnly Property SetIndexSmall(IndexNr As Integer, LogSatz As Integer) As Integer
        Set(SatzNummer As Integer)
            Dim Bw As BinaryWriter

            If IndexNr <= 0 Then Exit Property
            'Index schon offen?
            If mIndexFile(IndexNr) Is Nothing Then IndexOpen(IndexNr)
            If mIndexFile(IndexNr) Is Nothing Then Exit Property
            mIndexFile(IndexNr).Seek(CLng((LogSatz - 1) * 2), SeekOrigin.Begin)
            Bw = New BinaryWriter(mIndexFile(IndexNr))
            Bw.Write(CShort(SatzNummer))
            Bw.Flush()
            Bw = Nothing
        End Set
    End Property

    ''' <summary>
    ''' Returns True only when the lock succeeds, the stored record count matches the file length,
    ''' and every CheckIndex call returns True. With Repair set, a wrong count is replaced by the
    ''' one derived from the file.
    ''' </summary>
    Public Function Check(Repair As Boolean, Zusatz As String) As Boolean
        Dim L As Long, FeldZ As Integer, Satz As Integer

        Check = True
        If mControl Is Nothing Then Exit Function
        WriteDebugMsG("Konsistenzprüfung für Datenbank " & mPfad)
        If Len(Zusatz) > 0 Then
            WriteDebugMsG(Zusatz)
        End If
        If Not LockDBIntern(True) Then
            WriteDebugMsG("DB kann nicht gesperrt werden.")
            Check = False
            Exit Function
        End If
        'check header
        L = LofAPI(DataFile)
        ' Record count from length: 10000 bytes at GesamtSatzlaenge 100 gives 100 records, or 50
        ' when the file is Unicode at two bytes per character.
        Satz = CInt(L \ mControl.GesamtSatzlaenge)
        If IstUnicode Then
            Satz \= 2
        End If
        If Satz <> mAnzahlDSaetze Then
            WriteDebugMsG("Count: " & mAnzahlDSaetze & " - Dateilänge: " & L & " -> Anzahl: " & Satz)
            If Repair Then
                mAnzahlDSaetze = Satz
                UpdateCount()
            End If
            Check = False
        End If

        For FeldZ = 1 To mControl.Indizes
            If Not CheckIndex(mControl.Index(FeldZ, 1), Repair) Then
                Check = False
            End If
        Next
        ' The lock taken above is released only on this path; the early exit happens only when
        ' locking failed.
        LockDBIntern(False)
    End Function

    Private Function CheckIndex(IndexFeld As Integer, Repair As Boolean) As Boolean
        'dummy
        Return False

    End Function

    Private Function CheckNode(FileNr As Integer, Level As Integer, Adresse As Long, Repair As Boolean,
                            ByRef IsOK As Boolean) As Long
        'dummy
        Return 0

    End Function

#End Region

#Region "Eigenschaften"
    ''' <summary>
    ''' Created on first use as a two-column table named after the property field, for example
    ''' PNames012.dat for field 12; it stays Nothing when there is no property field.
    ''' </summary>
    Public ReadOnly Property PropertyNames As DatenTab
        Get
            If mControl.PropFeld > 0 Then
                If mPropertyNames Is Nothing Then
                    mPropertyNames = New DatenTab(MakePath(mPfad, "PNames" & Right(CStr(1000 + mControl.PropFeld), 3) & ".dat"), 2, "SL")
                End If
            End If
            Return mPropertyNames
        End Get
    End Property

    '-----------------------------------------------------
    ' Listet alle Eigenschaften und ihre Häufigkeit auf
    ' R: Anzahl der Eigenschaften
    '-----------------------------------------------------
    Public Function FindPropertyNames() As Integer
        ' Counts each distinct property name over all records and rewrites the PropertyNames table
        ' sorted by name, returning the number of names. The property field holds a 5-byte memo
        ' pointer whose memo text has one "Name" or "Name=Value" entry per vbCr-separated line.
        Dim PrFeld As Integer, Satz As Integer, I As Integer, P As Integer, Anz As Integer
        Dim MemoPointer As Integer, Eintrag As String, NeuEin As Boolean, LaengeZ As Integer
        Dim Lz As String, SomeZ As String()

        'Sortieren ist hier auch nicht von Vorteil
        PrFeld = mControl.PropFeld
        If PrFeld <= 0 Then
            Exit Function
        End If
        'Mehrere Sätze haben vielleicht einen Eintrag im Merkmals- oder Memofeld
        ReadSaetze()

        ' qsKeyString holds the names and qsPhysSatz the matching counts; both are shared sort
        ' buffers that grow in steps of 100.
        ReDim qsKeyString(MINCACHESIZE - 1)
        ReDim qsPhysSatz(MINCACHESIZE - 1)

        For Satz = 1 To mAnzahlDSaetze
            Lz = GetField(Satz, PrFeld)
            MemoPointer = IntegerFrom5Byte(Lz)
            If MemoPointer > 0 Then
                Lz = GetMemo(0, PrFeld, MemoPointer)
                If Len(Lz) > 0 Then
                    SomeZ = Split(Lz, vbCr)
                    LaengeZ = UBound(SomeZ)
                    For I = 0 To LaengeZ
                        P = InStr(SomeZ(I), "=")
                        If P > 0 Then
                            '2010-04-18: Wert einer Eigenschaft löschen durch: "Eigenschaft="
                            Eintrag = Left(SomeZ(I), P - 1)
                            ' "Name=" with a blank value clears the entry, so that line is not
                            ' counted.
                            If Len(Trim(Mid(SomeZ(I), P + 1))) = 0 Then
                                Eintrag = Nothing
                            End If
                        Else
                            Eintrag = SomeZ(I)
                        End If
                        ' Upper-casing makes "x" and "X" one name; lookup is a linear scan of the
                        ' names collected so far.
                        Eintrag = UCase(Trim(Eintrag))
                        If Len(Eintrag) > 0 Then
                            '2006-04-02: x und X zusammenfassen
                            NeuEin = False
                            For P = 0 To Anz - 1
                                If qsKeyString(P) = Eintrag Then
                                    NeuEin = True
                                    qsPhysSatz(P) += 1
                                    Exit For
                                End If
                            Next
                            If Not NeuEin Then
                                If Anz > UBound(qsKeyString) Then
                                    ReDim Preserve qsKeyString(Anz + 99)
                                    ReDim Preserve qsPhysSatz(Anz + 99)
                                End If
                                qsKeyString(Anz) = Eintrag
                                qsPhysSatz(Anz) = 1
                                Anz += 1
                            End If
                        End If
                    Next
                End If
            End If
        Next
        SomeZ = Nothing

        If Anz > 0 Then
            'Sort by Name
            Using QS As New clsQuicksort
                ' Sorts slots 0 to Anz - 1 through this class's iSortHelper implementation with
                ' mode 1.
                QS.Quicksort(0, Anz - 1, Me, 1)
            End Using
        End If
        Dim Such(1) As String
        With PropertyNames
            .Clear(True)
            For Satz = 0 To Anz - 1
                Such(0) = qsKeyString(Satz)
                ' The count is stored as text in the second column.
                Such(1) = qsPhysSatz(Satz)
                .Add(Such, False)
            Next
            .Commit()
        End With
        ' The shared quicksort buffers are released so they do not outlive this call.
        qsKeyString = Nothing
        qsPhysSatz = Nothing

        Return Anz
    End Function
#End Region

    ''' <summary>
    ''' CloseAll runs before the header, cache and file arrays are set to Nothing; each stream is
    ''' then closed only if it was ever opened.
    ''' </summary>
    Private Sub clsWSDB_DisposeWS() Handles Me.DisposeWS
        Me.Valid = False
        CloseAll(False)
        mHeader = Nothing
        mHeaderDirty = Nothing
        mIndexFile = Nothing
        mNodeCache = Nothing
        mNodeCacheState = Nothing
        mLockedRecords = Nothing
        qsPhysSatz = Nothing
        CheckRecords = Nothing

        'Dateien zu
        mCountFile?.Close()
        mCountFile = Nothing
        mDataFile?.Close()
        mDataFile = Nothing
        LockFile?.Close()
        LockFile = Nothing
        mKettenFile?.Close()
        mKettenFile = Nothing

        NodeBuffer = Nothing
        mFileMode = clsRtm.FileModes.FILEMODE_RANDOM
        NodeStatus = Nothing


        mDataField = Nothing
        mIndex = Nothing
        mViw = Nothing
        mGanzerSatz = Nothing
        mPfad = Nothing
        mSearchTree = Nothing
        mMemoPointer = Nothing
        mKettenInhalt = Nothing

        '------------------------------------------------
        ' quicksort- stringstring
        qsKey = Nothing
        qsKeyString = Nothing

        'Reste der alten Schnittstelle
        mControl?.Dispose()
        mControl = Nothing

        mPropertyNames = Nothing
        mDisposed = True
    End Sub

    ''' <summary>
    ''' Handler signatures for the class's events; ByRef parameters let a handler send values back
    ''' to the raiser.
    ''' </summary>
    Public Delegate Sub ActionEndEventHandler(ByRef Zusatz As Object)
    Public Delegate Sub ActionEventHandler(Satz As Integer, ByRef DoUpdate As Boolean, ByRef Zusatz As Object)
    Public Delegate Sub ActionStartEventHandler(ByRef Zusatz As Object)

    <ComVisible(False)>
    Public Enum BlobTypes As Integer
        btText = 0
        btPicture = 1
        btUnknown = 255
    End Enum

    ''' <summary>
    ''' State of one node-cache frame: the index and node it holds, its last access stamp (0 =
    ''' free), and Dirty when the frame is newer than the file.
    ''' </summary>
    Private Structure CacheState
        Public IndexNr As Integer
        Public Pointer As Integer
        Public Age As Integer
        Public Dirty As Boolean
    End Structure

    ''' <summary>
    ''' The Hallo handlers receive ByRef slots in which they may return an existing object; FindRS,
    ''' FindRecord, Records and DoEventRecordChange rely on this.
    ''' </summary>
    Public Delegate Sub HalloIndexEventHandler(FeldNr As Integer, ByRef RecordSet As clsWSRecordSet)
    Public Delegate Sub HalloRSEventHandler(Record As clsWSRecord, Index As Integer, ByRef RS As clsWSRecordSet)
    Public Delegate Sub HalloRecordEventHandler(RecordSet As clsWSRecordSet, Index As Integer, ByRef R As clsWSRecord)
    Public Delegate Sub HalloRecordSetEventHandler(ByRef RecordSet As clsWSRecordSet)
    Public Delegate Sub HalloSatzEventHandler(SatzNr As Integer, ByRef Record As clsWSRecord)
    Public Delegate Sub IndexChangeEventHandler(FeldNr As Integer)
    Public Delegate Sub KetteIOEventHandler(Feld As Integer, Satz As Integer, ByRef TabFeld As String(,), Schreiben As Boolean)
    Public Delegate Sub PackedEventHandler()
    Public Delegate Sub RecordChangeEventHandler(SatzNr As Integer)
    Public Delegate Sub UpdateProgressEventHandler(Phase As Integer, Current As Integer, Sum As Integer)

    <ComVisible(False)>
    Public Enum eDBTyp As Integer
        DBAscii = 0
        DBAnsi = 1
        DBUnicode = 2
    End Enum

End Class
