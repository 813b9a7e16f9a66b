' Holds the maintenance routines of clsWSDB for the files under mPfad: compacting the data file,
' compacting the memo and chain files, adding and removing indexes, and emptying the whole
' database. Pack, PackMemoKette and Zap first take exclusive access with AlleinZugriff(True) and
' give it up with AlleinZugriff(False). Pack and PackMemoKette each copy what they keep into a
' temporary file. They then remove the old file, securely when mSensible is set and to the recycle
' bin otherwise, and rename the temporary file into its place. CreateIndex and DelIndex keep
' mIndexFile, mHeader and mHeaderDirty sized to mControl.Indizes and choose the active index again
' afterwards.
Imports System.IO

Partial Public Class clsWSDB
    Inherits WSDispose

    'mDBTyp=0=ISAM
    'mDBTyp=1=Sequenzial

#Region "Tools"

    ''' <summary>
    ''' Copies each record whose first character is a space into Data.tmp and drops the others. When
    ''' any record was dropped, it renumbers the index files and swaps Data.tmp in for Data.wsd. It
    ''' returns True on success. It returns False if the database is read-only (mError 5), if the
    ''' lock cannot be taken, if Data.tmp cannot be opened or if an error is trapped.
    ''' </summary>
    Public Function Pack() As Boolean
        Dim Pointer() As Integer = Nothing
        Dim neueDaten As FileStream
        Dim neueIndex As FileStream
        Dim Zeiger() As Integer
        Dim NeuerSatz As String
        Dim ii As Integer
        Dim index As Integer
        Dim jj As Integer
        Dim kk As Integer
        Dim savIndex As Integer
        Dim AllePakken As Boolean
        Dim Gepackt As Boolean

        mError = 0
        If mReadOnly Then
            mError = 5
            Exit Function
        End If
        If AlleinZugriff(True) = False Then
            Exit Function
        End If


        On Error GoTo Trap

        neueDaten = clsRtm.OpenBinaryAPIStream(clsRtm.MakePath(mPfad, "Data.tmp"), False, False)
        If neueDaten Is Nothing Then
            AlleinZugriff(False)
            Exit Function
        End If

        ' For ISAM databases Pointer maps each old record number to its new one. Entries for
        ' dropped records stay 0, and the index rewrite below relies on this.
        If mDBTyp = 0 Then
            ReDim Pointer(mAnzahlDSaetze)
        End If
        NeuerSatz = " "

        ' SatzLaenge is the byte count of one record, doubled for Unicode, and sizes the copy
        ' buffer.
        Dim SatzLaenge As Integer = mControl.GesamtSatzlaenge
        If IstUnicode Then
            SatzLaenge *= 2
        End If
        Dim Buffer(SatzLaenge - 1) As Byte
        ' Voreilung is the progress step. With 1000 records and a MINCACHESIZE of 100,
        ' UpdateProgress fires on every 10th record. With fewer records than MINCACHESIZE the step
        ' would be 0, so it is forced to 1 to keep the Mod below valid.
        Dim Voreilung As Integer = mAnzahlDSaetze \ MINCACHESIZE
        If Voreilung = 0 Then
            Voreilung = 1
        End If
        RaiseEvent HalloRecord(Nothing, -3, Nothing)
        Dim i As Int64
        ' ii counts the kept records and gives each one its new slot. Example: if records 2 and 4
        ' of 5 are dropped, records 1, 3 and 5 go to slots 1, 2 and 3, Pointer becomes 1,0,2,0,3
        ' and ii ends at 3.
        For index = 1 To mAnzahlDSaetze
            If (index Mod Voreilung) = 0 Then
                RaiseEvent UpdateProgress(1, index, mAnzahlDSaetze)
            End If

            i = CLng(index - 1) * GesamtSatzLaenge
            clsRtm.GetAPI(DataFile(), i, NeuerSatz, IstUnicode)
            If NeuerSatz = " " Then
                ii += 1
                clsRtm.GetBytesAPI(DataFile(), i, Buffer, SatzLaenge)
                clsRtm.PutBytesAPI(neueDaten, CLng(ii - 1) * GesamtSatzLaenge, Buffer, SatzLaenge)
                If mDBTyp = 0 Then
                    Pointer(index) = ii
                End If
            End If
        Next index
        clsRtm.CloseAPI(neueDaten)
        Buffer = Nothing

        ' If ii equals the old count, nothing was dropped and the else branch just discards
        ' Data.tmp. Otherwise all cached objects, index files and the data file are closed first,
        ' because they are rewritten or replaced below. The active index is saved and restored at
        ' the end.
        If ii <> mAnzahlDSaetze Then
            Gepackt = True
            KillAllObjects()
            savIndex = mIndexNr
            SetIndex(0)

            For index = 1 To mControl.Indizes
                If mIndexFile(index) IsNot Nothing Then
                    clsRtm.CloseAPI(mIndexFile(index))
                    mIndexFile(index) = Nothing
                End If
            Next index
            clsRtm.CloseAPI(mDataFile)

            ' Each index file holds one 16-bit record number per record, in sort order. Entries
            ' whose Pointer is 0 are dropped and the others are translated to new numbers. Because
            ' jj never passes kk, the compaction can reuse Zeiger in place. Example: index order
            ' 3,1,5,2,4 with the Pointer values above becomes 2,1,3.
            If mDBTyp = 0 Then
                ReDim Zeiger(mAnzahlDSaetze)
                For index = 1 To mControl.Indizes
                    RaiseEvent UpdateProgress(2, index, mControl.Indizes)
                    neueIndex = clsRtm.OpenBinary(MakeIndexName(index))
                    Dim reader As BinaryReader = New BinaryReader(neueIndex)
                    jj = 0
                    For kk = 1 To mAnzahlDSaetze
                        Zeiger(kk) = reader.ReadInt16
                        If Pointer(Zeiger(kk)) > 0 Then
                            jj += 1
                            Zeiger(jj) = Pointer(Zeiger(kk))
                        End If
                    Next kk
                    reader = Nothing
                    neueIndex.Seek(0, SeekOrigin.Begin)
                    Dim writer As BinaryWriter = New BinaryWriter(neueIndex)
                    For kk = 1 To ii
                        writer.Write(CShort(Zeiger(kk)))
                    Next kk
                    writer.Flush()
                    ' Cuts off the leftover entries of dropped records, since the file now holds
                    ' only ii two-byte entries.
                    neueIndex.SetLength(CLng(ii) * 2)
                    writer = Nothing
                    neueIndex.Close()
                Next index
                Zeiger = Nothing
                Pointer = Nothing
            Else
                ' A sequential database has no index files to rewrite. AllePakken instead triggers
                ' Sort(-1) after the lock is released.
                AllePakken = True
            End If

            ' The count is stored before the data file is swapped, so Count matches the new
            ' Data.wsd.
            mAnzahlDSaetze = ii
            UpdateCount()

            Dim xpath As String = clsRtm.MakePath(mPfad, "Data.wsd")
            If mSensible Then
                clsRtm.SecureKillThis(xpath)
            Else
                clsRtm.Recycle(xpath)
            End If

            ' Rename replaces Data.wsd with the packed copy only after the old file has been
            ' removed or recycled.
            Rename(clsRtm.MakePath(mPfad, "Data.tmp"), clsRtm.MakePath(mPfad, "Data.wsd"))
            ' When no record survives, the memo, chain and index files are closed and removed as
            ' well, using wildcard patterns.
            If mAnzahlDSaetze = 0 Then
                CloseMemo()
                xpath = clsRtm.MakePath(mPfad, "Memo*.*")
                If clsRtm.Exist(xpath) Then
                    If mSensible Then
                        clsRtm.SecureKill(xpath)
                    Else
                        clsRtm.Recycle(xpath)
                    End If
                End If

                CloseKette()

                xpath = clsRtm.MakePath(mPfad, "Kettedat*.*")
                If clsRtm.Exist(xpath) Then
                    If mSensible Then
                        clsRtm.SecureKill(xpath)
                    Else
                        clsRtm.Recycle(xpath)
                    End If
                End If
                xpath = clsRtm.MakePath(mPfad, "I???.")
                If clsRtm.Exist(xpath) Then
                    If mSensible Then
                        clsRtm.SecureKill(xpath)
                    Else
                        clsRtm.Recycle(xpath)
                    End If
                End If
            End If

            On Error GoTo Trap
            SetIndex(savIndex)
        Else
            Dim xpath As String = clsRtm.MakePath(mPfad, "Data.tmp")
            If clsRtm.Exist(xpath) Then
                If mSensible Then
                    clsRtm.SecureKillThis(xpath)
                Else
                    clsRtm.WSKill(xpath)
                End If
            End If
        End If

        RaiseEvent UpdateProgress(0, 0, 0)

        ' The lock is released and the result set before Sort and the Packed event run.
        AlleinZugriff(False)
        Pack = True


        If AllePakken Then
            Sort(-1)
        End If

        If Gepackt Then
            RaiseEvent Packed()
        End If

        Exit Function

' This restores the state after a failure: the temporary file is closed, the lock is released, and
' leftover Count.tmp is removed, as is Data.tmp while Data.wsd still exists. The function returns False.
Trap:
        On Error GoTo 0
        If neueDaten IsNot Nothing Then
            clsRtm.CloseAPI(neueDaten)
        End If
        AlleinZugriff(False)

        Dim xpath1 As String = clsRtm.MakePath(mPfad, "Count.tmp")
        If clsRtm.Exist(xpath1) Then
            If mSensible Then
                clsRtm.SecureKillThis(xpath1)
            Else
                clsRtm.WSKill(xpath1)
            End If
        End If
        Dim xpath2 As String = clsRtm.MakePath(mPfad, "Data.tmp")
        ' Data.tmp is deleted only while Data.wsd still exists. If the failure came after the old
        ' data file was removed but before the rename, Data.tmp holds the only copy of the packed
        ' data and is kept.
        If clsRtm.Exist(xpath2) AndAlso clsRtm.Exist(clsRtm.MakePath(mPfad, "Data.wsd")) Then
            If mSensible Then
                clsRtm.SecureKillThis(xpath2)
            Else
                clsRtm.WSKill(xpath2)
            End If
        End If
        Exit Function
    End Function


    ''' <summary>
    ''' Herstellen True takes exclusive access and False releases it. Without mDBShared it does
    ''' nothing and returns True. In shared mode, holding Lock.wsd open for writing is the lock, and
    ''' Count.wsd is reopened with the third DB_Open argument False while the lock is held and True
    ''' after it. ReadSaetze then refreshes the record count. If Count.wsd cannot be reopened, the
    ''' previous state is restored and the result is False. On release the result stays False, and
    ''' the callers here ignore it.
    ''' </summary>
    Private Function AlleinZugriff(ByVal Herstellen As Boolean) As Boolean
        AlleinZugriff = False
        If mDBShared Then
            If Herstellen Then
                LockFile = clsRtm.OpenWrite(clsRtm.MakePath(mPfad, "Lock.wsd"))
                If LockFile IsNot Nothing Then
                    mCountFile.Close() 'ISAM-Error, 28.3.2011.
                    'WSDB war nicht geschlossen worden, bevor Write-Mode gestartet wurde
                    mCountFile = clsRtm.DB_Open(clsRtm.MakePath(mPfad, "Count.wsd"), mFileMode, False, 0, -1)
                    If mCountFile IsNot Nothing Then
                        ReadSaetze()
                        AlleinZugriff = True
                    Else
                        mCountFile = clsRtm.DB_Open(clsRtm.MakePath(mPfad, "Count.wsd"), mFileMode, True, 0, -1)
                        LockFile.Close()
                    End If
                End If
            Else
                mCountFile.Close()
                mCountFile = clsRtm.DB_Open(clsRtm.MakePath(mPfad, "Count.wsd"), mFileMode, True, 0, -1)
                LockFile.Close()
            End If
        Else
            AlleinZugriff = True
        End If
    End Function

    ''' <summary>
    ''' Compacts the memo files and then the chain files. The memo and chain entries that records
    ''' still point to are copied one after another into a temporary file, and the pointer fields in
    ''' the records are rewritten to the new positions. It returns True on success and stops early
    ''' on the same read-only and lock checks as Pack.
    ''' </summary>
    Public Function PackMemoKette() As Boolean
        Dim NeueDatei As FileStream   'gepackte Datei
        Dim t As String               'temporärer Dateiname
        Dim BlTextNeu As String       'Temporärer Textbereich
        Dim AltDatei As FileStream    'ungepackte Datei
        Dim BlTextAlt As String = String.Empty

        Dim Len2Write As Integer      'zu schreibende Länge
        Dim nSatz As String           'Zu schreibender Datensatz
        Dim Feld As Integer
        Dim len2scan As Long          'Position in der Datei
        Dim LenG As Long              'Länge der Originaldatei
        Dim alternativ As Integer
        Dim neuAltStart As Integer    'neue Startadresse
        Dim AltDateiWeg As String
        Dim knSatz As Integer
        Dim ActSatz As Integer
        Dim FlexSatzlaenge As Integer
        Dim PointerLen As Integer
        Dim hasdata As Boolean
        Dim AltPointer As String
        Dim NeuPointer As String
        Dim NeuNextPointer As String
        Dim AltePtr As String
        Dim NeuePtr As String
        Dim FreiPtr As String
        Dim IntNeuPtr As Integer
        Dim i As Integer
        Dim MemoPfade() As Integer
        Dim KetteMax2 As Integer
        Dim jj As Integer
        Dim dummy(7) As Byte
        Dim cSatzByte() As Byte
        Dim Fehler As Integer

        mError = 0
        If mReadOnly Then
            mError = 5
            Exit Function
        End If
        If AlleinZugriff(True) = False Then
            Exit Function
        End If

        ' From here on, errors are not trapped and pass to the caller.
        On Error GoTo 0

        Dim Voreilung As Integer = mAnzahlDSaetze \ MINCACHESIZE
        If Voreilung = 0 Then
            Voreilung = 1
        End If

        'Memos

        If mControl.AnzahlMemos > 0 AndAlso mAnzahlDSaetze > 0 Then
            RaiseEvent HalloRecord(Nothing, 0, Nothing)
            ' All memo fields share one temporary blob file name. Any leftover file of that name
            ' is removed at the start of each field's pass.
            t = BlobFileName(-1, 0)
            For i = 1 To mControl.AnzahlMemos
                Feld = mControl.MemoFeld(i)
                If clsRtm.Exist(t) Then
                    If mSensible Then
                        clsRtm.SecureKillThis(t)
                    Else
                        clsRtm.WSKill(t)
                    End If
                End If

                AltDateiWeg = BlobFileName(0, Feld)
                ' The memo file is closed so it can be opened here and replaced at the end of the
                ' pass.
                CloseMemo()
                NeueDatei = Nothing
                AltDatei = Nothing
                PointerLen = 0
                If clsRtm.Exist(AltDateiWeg) Then
                    AltDatei = clsRtm.OpenBinaryAPIStream(AltDateiWeg, True, False)
                    LenG = clsRtm.LofAPI(AltDatei)
                    ' Memo files consist of 128-byte blocks. CInt rounds, so a 300-byte file gives
                    ' 2 blocks. With zero blocks no new file is opened, every nonzero pointer is
                    ' out of range and is cleared, and the old file is left in place.
                    PointerLen = CInt(LenG / 128)
                    If PointerLen <= 0 Then
                        clsRtm.CloseAPI(AltDatei)
                    Else
                        NeueDatei = clsRtm.OpenBinaryAPIStream(t, False, False)
                        ' neuAltStart is the 1-based block where the next copied memo starts in
                        ' the new file.
                        neuAltStart = 1
                        BlTextNeu = Space(128)
                    End If
                End If
                'Schleife über alle Datensätze
                For ActSatz = 1 To mAnzahlDSaetze
                    If (ActSatz Mod Voreilung) = 0 Then
                        RaiseEvent UpdateProgress(1, ActSatz, mAnzahlDSaetze)
                    End If
                    ' The record field holds the memo's first block number in the 5-byte encoding.
                    ' 0 means no memo, and such fields are left as they are.
                    knSatz = rtmMain.IntegerFrom5Byte(GetField(ActSatz, Feld))

                    If knSatz <> 0 Then
                        If knSatz < 0 OrElse knSatz > PointerLen Then
                            'abgeschnitten
                            IntNeuPtr = 0
                        Else
                            hasdata = False
                            ' Every memo starts with an 8-byte header. Byte 0 equal to 26 marks
                            ' the layout with the length as Int32 in bytes 4 to 7. Other nonzero
                            ' first bytes are read as the older block format below.
                            len2scan = (knSatz - 1) * 128L
                            clsRtm.GetBytesAPI(AltDatei, len2scan, dummy, 8)
                            If dummy(0) = 26 Then
                                'normaler Memoeintrag
                                Len2Write = BitConverter.ToInt32(dummy, 4)
                                If Len2Write <> &H20202020 Then
                                    ' The length is clipped to the end of the file. Example: with
                                    ' LenG 1024 and the memo at byte 896, a stated length of 500
                                    ' becomes 1024 - 896 - 8 = 120.
                                    If len2scan + (8 + Len2Write) > LenG Then
                                        Len2Write = CInt(LenG - len2scan) - 8
                                    End If
                                    If Len2Write > 0 Then
                                        BlTextAlt = Space(Len2Write)
                                        BlTextAlt = clsRtm.GetAPI(AltDatei, len2scan + 8, Len2Write, False)
                                        hasdata = True
                                    End If
                                End If
                            Else
                                'Alter Memoeintrag (VB6)
                                If dummy(0) > 0 Then
                                    'Hat ein Memofeld
                                    BlTextAlt = New String(ControlChars.NullChar, 4096)
                                    ' Older memos are read 128 bytes at a time into a buffer that
                                    ' starts at 4096 characters and doubles whenever it is full.
                                    ' Once the buffer reaches MAXCACHESIZE, reading stops and the
                                    ' text read so far is kept.
                                    Len2Write = 0
                                    Do
                                        BlTextNeu = clsRtm.GetAPI(AltDatei, len2scan, 128, False)
                                        ' A null character ends the memo like the end marker, but only once a block
                                        ' has been read.
                                        jj = InStr(BlTextNeu, vbNullChar)
                                        If jj = 0 Then
                                            'mindestens ein Block eingetragen
                                            hasdata = True
                                            jj = InStr(BlTextNeu, Chr(&H1A))
                                        ElseIf Not hasdata Then
                                            Exit Do
                                        End If
                                        ' When an end marker is found, a header of the newer
                                        ' layout is built. Its length counts all full blocks plus
                                        ' the characters before the marker. Example: a marker at
                                        ' position 41 of the third block gives 256 + 40 = 296.
                                        If jj > 0 Then
                                            'gefunden. jj ist die 1-basierte Position im Block
                                            dummy(0) = &H1A
                                            dummy(1) = 0
                                            dummy(2) = 0
                                            dummy(3) = 0
                                            BlTextAlt = Left(BlTextAlt, Len2Write) & Left(BlTextNeu, jj - 1)
                                            Len2Write = Len(BlTextAlt)
                                            cSatzByte = BitConverter.GetBytes(Len2Write)
                                            For jj = 0 To 3
                                                dummy(jj + 4) = cSatzByte(jj)
                                            Next
                                            Exit Do
                                        Else
                                            If Len2Write >= Len(BlTextAlt) Then
                                                If Len2Write < MAXCACHESIZE Then
                                                    BlTextAlt = BlTextAlt & New String(ControlChars.NullChar, Len(BlTextAlt))
                                                Else
                                                    dummy(0) = &H1A
                                                    dummy(1) = 0
                                                    dummy(2) = 0
                                                    dummy(3) = 0
                                                    cSatzByte = BitConverter.GetBytes(Len2Write)
                                                    For jj = 0 To 3
                                                        dummy(jj + 4) = cSatzByte(jj)
                                                    Next
                                                    Exit Do

                                                End If
                                            End If
                                        End If
                                        ' The Mid statement overwrites the next 128 characters.
                                        ' The growth check above keeps the buffer long enough for
                                        ' this.
                                        Mid(BlTextAlt, (Len2Write + 1), 128) = BlTextNeu
                                        Len2Write = Len2Write + 128
                                        len2scan = len2scan + 128
                                    Loop
                                End If
                            End If
                            ' The header is written before Len2Write is padded, so it keeps the
                            ' true length. The text is then padded with spaces to a 128-byte
                            ' boundary. Example: a length of 296 plus 8 leaves 48, so 80 spaces
                            ' are added and neuAltStart advances by 3 blocks.
                            If hasdata Then
                                len2scan = (neuAltStart - 1) * 128L
                                clsRtm.PutBytesAPI(NeueDatei, len2scan, dummy, 8)

                                clsRtm.PutAPI(NeueDatei, len2scan + 8, BlTextAlt, False)
                                jj = ((Len2Write + 8) Mod 128)
                                If jj > 0 Then
                                    clsRtm.PutAPI(NeueDatei, len2scan + Len2Write + 8, Space(128 - jj), False)
                                    Len2Write = Len2Write - jj + 128
                                End If
                                IntNeuPtr = neuAltStart
                                neuAltStart += (Len2Write + 8) \ 128
                            Else
                                IntNeuPtr = 0
                            End If
                        End If

                        ' The record now points to the memo's new first block, or 0 if the memo
                        ' was out of range or empty.
                        PutField(ActSatz, Feld, rtmMain.IntegerTo5Byte(IntNeuPtr))
                    End If
                Next ActSatz
                ' The old file is replaced only if a new file was opened. A missing or empty memo
                ' file stays as it is.
                If NeueDatei IsNot Nothing Then
                    clsRtm.CloseAPI(NeueDatei)
                    clsRtm.CloseAPI(AltDatei)
                    If mSensible Then
                        clsRtm.SecureKillThis(AltDateiWeg)
                    Else
                        clsRtm.Recycle(AltDateiWeg)
                    End If
                    Rename(t, AltDateiWeg)
                End If
            Next i

        End If


        'MemoKette
        If mControl.AnzahlKetten > 0 AndAlso mAnzahlDSaetze > 0 Then
            Dim kn As Integer 'Anzahl der Elemente in der Liste

            ' MemoPfade records the entries already visited in the current chain, to detect loops.
            ' It grows by half when full, for example from 1000 to 1500, and keeps its size across
            ' chain fields.
            ReDim MemoPfade(1000)
            kn = 1000

            CloseKette()

            RaiseEvent HalloRecord(Nothing, 0, Nothing)
            RaiseEvent HalloRS(Nothing, -3, Nothing)
            For Feld = 1 To mControl.AnzahlKetten
                ' i is the record field that holds the chain link. A link field longer than 7
                ' characters holds two pointers of bLen each, for example 10 gives two of 5.
                ' Otherwise it holds one pointer. cLen then becomes the size of one chain entry:
                ' the link area followed by kette.SatzLaenge data characters.
                i = mControl.KetteFeld(Feld)
                Dim kette As clsControl = mControl.Kette(i)
                Dim nfelder As Integer = kette.Felder 'Anzahl der Felder
                Dim cLen As Integer = mControl.Feld(i).Laenge 'Verkettungsfeldlänge
                Dim bLen As Integer
                If cLen > 7 Then
                    bLen = cLen \ 2
                Else
                    bLen = cLen
                End If
                Dim LVerkett As Integer = cLen 'Länge des Verkettungsfeldes
                cLen = cLen + kette.SatzLaenge
                AltDatei = Nothing
                NeueDatei = Nothing
                'Arbeitsdatei
                t = clsRtm.MakePath(mPfad, "Kette.tmp")
                If clsRtm.Exist(t) Then
                    If mSensible Then
                        clsRtm.SecureKillThis(t)
                    Else
                        clsRtm.WSKill(t)
                    End If
                End If
                AltDateiWeg = MakeKetteName(i)
                AltDatei = Nothing
                NeueDatei = Nothing
                Dim SatzMax As Integer = 0
                If clsRtm.Exist(AltDateiWeg) Then
                    AltDatei = clsRtm.OpenBinaryAPIStream(AltDateiWeg, True, False)
                    ' SatzMax is the number of entries in the old chain file. It is halved for
                    ' Unicode because each character takes two bytes.
                    SatzMax = CInt(clsRtm.LofAPI(AltDatei) \ cLen)
                    If kette.IstUnicode Then
                        SatzMax = SatzMax \ 2
                    End If
                    If SatzMax <= 0 Then
                        clsRtm.CloseAPI(AltDatei)
                    Else
                        NeueDatei = clsRtm.OpenBinaryAPIStream(t, False, False)
                        ' FlexSatzlaenge is the last used entry in the new file. It starts at 1 so
                        ' that entry 1 stays free for the header written at offsets 0 and bLen
                        ' after each chain.
                        FlexSatzlaenge = 1
                    End If
                End If

                'Schleife über alle Datensätze

                For ActSatz = 1 To mAnzahlDSaetze
                    If (ActSatz Mod Voreilung) = 0 Then
                        RaiseEvent UpdateProgress(2, ActSatz, mAnzahlDSaetze)
                    End If
                    nSatz = GetField(ActSatz, i)
                    ' Val only recognizes numeric text pointers. For 5-byte encoded pointers, a
                    ' full-length field whose first character is not a space also counts as data.
                    hasdata = Val(nSatz) > 0
                    'Achtung, die Länge wird ausgewertet
                    If Not hasdata Then
                        If bLen = 5 Then
                            If Len(nSatz) = LVerkett Then
                                hasdata = Asc(nSatz) <> 32
                            End If
                        End If
                    End If

                    If hasdata Then
                        'Achtung, die Länge wird ausgewertet
                        If LVerkett > 7 Then
                            ' The field is right-aligned with spaces to LVerkett so that
                            ' Left(bLen) is its first pointer.
                            nSatz = Right(Space(LVerkett) & nSatz, LVerkett)
                            If bLen = 5 Then
                                knSatz = rtmMain.IntegerFrom5Byte(Left(nSatz, bLen))
                            Else
                                knSatz = clsRtm.IntVal(Left(nSatz, bLen))
                            End If
                        Else
                            'Integer basierend
                            If bLen = 5 Then
                                knSatz = rtmMain.IntegerFrom5Byte(nSatz)
                            Else
                                knSatz = clsRtm.IntVal(nSatz)
                            End If
                        End If
                        ' A pointer outside 1 to SatzMax clears the record's link field.
                        If knSatz <= 0 OrElse knSatz > SatzMax Then
                            nSatz = Nothing 'kein Eintrag in Kette (mehr) vorhanden
                        Else
                            AltPointer = Space(bLen)
                            NeuPointer = Space(bLen)
                            NeuePtr = Space(bLen)
                            NeuNextPointer = Space(bLen)
                            AltePtr = Space(bLen)
                            FreiPtr = Space(bLen)
                            BlTextNeu = Space(cLen - LVerkett)

                            If knSatz = 0 Then
                                clsRtm.CloseAPI(AltDatei)
                                clsRtm.CloseAPI(NeueDatei)
                                Err.Raise(&H80040003, "DB PackMemoKette", "Corrupt pointer in chain #" & CStr(i) & " of record #" & CStr(ActSatz))
                                Exit Function
                            End If

                            'Schleife über die Ketteneinträge
                            If bLen = 5 Then
                                ' The chain will be written to consecutive entries from the next
                                ' free one, so that entry becomes the record's new first pointer.
                                nSatz = Right(Space(bLen) & rtmMain.IntegerTo5Byte(FlexSatzlaenge + 1), bLen)
                            Else
                                nSatz = Right(Space(bLen) & CStr(FlexSatzlaenge + 1), bLen)
                            End If
                            alternativ = 0
                            KetteMax2 = 0
                            ' Follows the old chain through its next pointers and copies each
                            ' entry to the next slot of the new file. In two-pointer layouts the
                            ' previous pointer comes first and the next pointer follows it. A next
                            ' pointer that was already visited ends the chain. Example: old chain
                            ' 7, 3, 9 with 2 free becomes entries 2, 3, 4 with next pointers 3, 4,
                            ' 0 and previous pointers 0, 2, 3.
                            Do While knSatz > 0
                                If knSatz > SatzMax Then
                                    'Nur, um Programmidiotie abzufangen.
                                    knSatz = 0
                                Else
                                    'Test gegen Endlosschleife
                                    KetteMax2 = KetteMax2 + 1
                                    MemoPfade(KetteMax2) = knSatz
                                    If KetteMax2 = kn Then
                                        kn = CInt(kn * 1.5)
                                        ReDim Preserve MemoPfade(kn)
                                    End If
                                    len2scan = CLng(knSatz - 1) * cLen
                                    If LVerkett > 7 Then
                                        clsRtm.GetAPI(AltDatei, len2scan, AltPointer, kette.IstUnicode)
                                        clsRtm.GetAPI(AltDatei, len2scan + bLen, NeuPointer, kette.IstUnicode)
                                    Else
                                        clsRtm.GetAPI(AltDatei, len2scan, NeuPointer, kette.IstUnicode)
                                    End If
                                    clsRtm.GetAPI(AltDatei, len2scan + LVerkett, BlTextNeu, kette.IstUnicode)
                                    If bLen = 5 Then
                                        knSatz = rtmMain.IntegerFrom5Byte(NeuPointer)
                                    Else
                                        knSatz = clsRtm.IntVal(NeuPointer)
                                    End If

                                    'Endlos+Aufräumschleife
                                    For jj = 1 To KetteMax2
                                        If MemoPfade(jj) = knSatz Then
                                            knSatz = 0
                                        End If
                                    Next jj

                                    FlexSatzlaenge = FlexSatzlaenge + 1
                                    If LVerkett > 7 Then
                                        If bLen = 5 Then
                                            NeuePtr = RSet(rtmMain.IntegerTo5Byte(alternativ), NeuePtr.Length)
                                        Else
                                            NeuePtr = RSet(CStr(alternativ), NeuePtr.Length)
                                        End If
                                    End If
                                    If knSatz = 0 Then
                                        NeuNextPointer = RSet("0", NeuNextPointer.Length)
                                    Else
                                        If bLen = 5 Then
                                            NeuNextPointer = RSet(rtmMain.IntegerTo5Byte(FlexSatzlaenge + 1), NeuNextPointer.Length)
                                        Else
                                            NeuNextPointer = RSet(CStr(FlexSatzlaenge + 1), NeuNextPointer.Length)
                                        End If
                                    End If
                                    len2scan = CLng(FlexSatzlaenge - 1) * cLen
                                    If LVerkett > 7 Then
                                        clsRtm.PutAPI(NeueDatei, len2scan, NeuePtr, kette.IstUnicode)
                                        clsRtm.PutAPI(NeueDatei, len2scan + bLen, NeuNextPointer, kette.IstUnicode)
                                    Else
                                        clsRtm.PutAPI(NeueDatei, len2scan, NeuNextPointer, kette.IstUnicode)
                                    End If

                                    clsRtm.PutAPI(NeueDatei, len2scan + LVerkett, BlTextNeu, kette.IstUnicode)
                                    alternativ = FlexSatzlaenge
                                End If
                            Loop
                            KetteMax2 = 0
                            If LVerkett > 7 Then
                                If bLen = 5 Then
                                    NeuePtr = RSet(rtmMain.IntegerTo5Byte(alternativ), NeuePtr.Length)
                                Else
                                    NeuePtr = RSet(CStr(alternativ), NeuePtr.Length)
                                End If
                            End If
                            ' The header entry gets the last used entry (AltePtr) and the next
                            ' free one (FreiPtr). In the example above these are 4 and 5.
                            If bLen = 5 Then
                                AltePtr = RSet(rtmMain.IntegerTo5Byte(FlexSatzlaenge), AltePtr.Length)
                                FreiPtr = RSet(rtmMain.IntegerTo5Byte(FlexSatzlaenge + 1), FreiPtr.Length)
                            Else
                                AltePtr = RSet(CStr(FlexSatzlaenge), AltePtr.Length)
                                FreiPtr = RSet(CStr(FlexSatzlaenge + 1), FreiPtr.Length)
                            End If
                            clsRtm.PutAPI(NeueDatei, 0L, AltePtr, kette.IstUnicode)
                            clsRtm.PutAPI(NeueDatei, CLng(bLen), FreiPtr, kette.IstUnicode)
                            ' A two-pointer link field then holds the first entry followed by the
                            ' last entry of the record's chain.
                            If LVerkett > 7 Then
                                nSatz = nSatz & AltePtr
                            End If
                        End If
                        PutField(ActSatz, i, nSatz)
                    End If
                Next ActSatz
                ' As with the memos, the old chain file is swapped out only if a new file was
                ' opened.
                If NeueDatei IsNot Nothing Then
                    clsRtm.CloseAPI(NeueDatei)
                    clsRtm.CloseAPI(AltDatei)
                    If mSensible Then
                        clsRtm.SecureKillThis(AltDateiWeg)
                    Else
                        clsRtm.Recycle(AltDateiWeg)
                    End If
                    Rename(clsRtm.MakePath(mPfad, "Kette.tmp"), AltDateiWeg)
                End If
                kette = Nothing
            Next Feld
            MemoPfade = Nothing
        End If
        RaiseEvent UpdateProgress(0, 0, 0)

        AlleinZugriff(False)
        PackMemoKette = True

        Exit Function

Trap:
        Fehler = 1
        Resume Next

    End Function

    ''' <summary>
    ''' Adds an index whose first key column is Primaer. It refuses with mError 58 if an existing
    ''' index already has that first column, and with mError 9 if mControl.AddIndex fails. The
    ''' per-index arrays are grown with their contents kept, and the new index gets a fresh header.
    ''' Sort with the new index number then builds its data.
    ''' </summary>
    Public Sub CreateIndex(ByVal Primaer As Integer, Optional ByVal Sekundaer As Integer = 0, Optional ByVal Tertiaer As Integer = 0)
        Dim Index As Integer
        Dim anz As Integer


        mError = 0
        If mReadOnly Then
            mError = 5
            Exit Sub
        End If
        anz = mControl.Indizes
        For Index = 1 To anz
            If mControl.Index(Index, 1) = Primaer Then
                mError = 58
                Exit Sub
            End If
        Next Index

        If mControl.AddIndex(Primaer, Sekundaer, Tertiaer) Then
            mControl.Save()
            anz = mControl.Indizes

            ReDim Preserve mIndexFile(anz)
            ReDim Preserve mHeader(anz)
            mHeader(anz) = New DB_MNode
            ReDim Preserve mHeaderDirty(anz)

            Sort(mControl.Indizes)
        Else
            mError = 9
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Removes index number IndexSpalte, counting from 1, and gives mError 53 for numbers out of
    ''' range. Errors while deleting the index file are ignored.
    ''' </summary>
    Public Sub DelIndex(ByVal IndexSpalte As Integer)
        Dim nindex As Integer
        Dim kname As String
        Dim indx As Integer
        Dim az As Integer


        mError = 0
        If mReadOnly Then
            mError = 5
            Exit Sub
        End If
        If IndexSpalte <= 0 OrElse IndexSpalte > mControl.Indizes Then
            mError = 53
            Exit Sub
        End If
        nindex = mIndexNr
        IndexClose(IndexSpalte)

        kname = MakeIndexName(IndexSpalte)
        mControl.RemoveIndex(IndexSpalte)
        mControl.Save()
        On Error Resume Next
        If mSensible Then
            clsRtm.SecureKillThis(kname)
        Else
            clsRtm.Recycle(kname)
        End If

        On Error GoTo 0
        az = mControl.Indizes

        ' Moves the entries after the removed index down by one. az is the new count, so indx + 1
        ' stays within the old bounds. Example: with 3 indexes, deleting 2 copies slot 3 to slot 2
        ' and then shrinks the arrays to 2.
        For indx = IndexSpalte To az
            mIndexFile(indx) = mIndexFile(indx + 1)
            mHeader(indx) = mHeader(indx + 1)
            mHeaderDirty(indx) = mHeaderDirty(indx + 1)
        Next

        ReDim Preserve mIndexFile(az)
        ReDim Preserve mHeader(az)
        ' If the last slot is empty after shrinking, it gets a new header.
        If mHeader(az) Is Nothing Then mHeader(az) = New DB_MNode
        ReDim Preserve mHeaderDirty(az)

        ' If the removed index was active, no index is active afterwards. A higher active index
        ' moves down by one, for example 3 becomes 2, and a lower one stays as it is.
        If nindex = IndexSpalte Then
            SetIndex(0)
        ElseIf nindex > IndexSpalte Then
            SetIndex(nindex - 1)
        Else
            SetIndex(nindex)
        End If
    End Sub


    ''' <summary>
    ''' Empties the database while holding the lock. It rereads the count and, only if there are
    ''' records, closes everything and removes the data, index, chain and memo files by wildcard. It
    ''' then sets the count to 0, writes 0 at the start of the Autowert file if there is one, and
    ''' raises Packed.
    ''' </summary>
    Public Sub Zap()

        mError = 0
        If mReadOnly Then
            mError = 5
            Exit Sub
        End If
        If AlleinZugriff(True) = False Then
            Exit Sub
        End If

        ReadSaetze()
        If mAnzahlDSaetze > 0 Then
            KillAllObjects()
            CloseAll(True)
            If mSensible Then
                clsRtm.SecureKill(clsRtm.MakePath(mPfad, "Data*.wsd"))
                clsRtm.SecureKill(clsRtm.MakePath(mPfad, "I*.*"))
                clsRtm.SecureKill(clsRtm.MakePath(mPfad, "Kettedat.*"))
                clsRtm.SecureKill(clsRtm.MakePath(mPfad, "Memo-*.*"))
            Else
                clsRtm.Recycle(clsRtm.MakePath(mPfad, "Data*.wsd"))
                clsRtm.Recycle(clsRtm.MakePath(mPfad, "I*.*"))
                clsRtm.Recycle(clsRtm.MakePath(mPfad, "Kettedat.*"))
                clsRtm.Recycle(clsRtm.MakePath(mPfad, "Memo-*.*"))
            End If

            On Error GoTo Trap
            mAnzahlDSaetze = 0
            UpdateCount()
            If Autowertfile() IsNot Nothing Then
                clsRtm.PutAPI(Autowertfile(), 0L, 0)
            End If
            RaiseEvent Packed()
        End If
        AlleinZugriff(False)
        Exit Sub

Trap:
        ' An error after the files were removed is reported through mError instead of being raised
        ' to the caller.
        mError = Err.Number
    End Sub

#End Region

End Class
