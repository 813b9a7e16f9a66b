' Writes, appends and packs the fixed-length records of chained memo data ("Kette"), maps logical
' record numbers to physical ones through the active index, and rebuilds index files by sorting.
' KetteS and KetteAppendRec both lay out record text through Kette_MachSatz, and link records by
' pointers stored as text, or in 5-byte form when mPointerLang is 5. Sort fills the shared
' qsKeyString and qsPhysSatz arrays, lets clsQuicksort reorder them through the Compare and Swap
' callbacks, and then writes the resulting order either as a flat Int16 table or as a B-tree.
' Index later walks that B-tree back to a physical record number.
Option Explicit On
Option Infer Off

Imports System.IO
Imports System.Windows.Forms
Imports Workshop.Extensions
Imports Workshop.WSRtmNet.Declarations

Partial Public Class clsWSDB
    Inherits WSDispose
    Implements iSortHelper

    ''' <summary>
    ''' Largest number of keys Sort puts into one B-tree node before flushing it and pushing the
    ''' next record up as a separator.
    ''' </summary>
    Private Const BTREE_M_REORG As Integer = 30
    ''' <summary>
    ''' Used as a divisor for progress reporting, so progress events come in about 100 steps.
    ''' </summary>
    Private Const MINCACHESIZE As Integer = 100

    ''' <summary>
    ''' Error code set by Index when the tree walk ends outside a node, and raised by Sort when the
    ''' tree would need more than 8 levels.
    ''' </summary>
    Const DBERR_BADINDEX As Integer = 28

    ' globals for use in sort operation

#Region "Methods to handle Kette memofields"
    ''' <summary>
    ''' Writes the rows of Kette into the chain starting at OldPointer, reusing the old records in
    ''' order and allocating new ones as needed. It then releases the records the new data no longer
    ''' needs. It returns the head pointer, followed by the tail pointer when mPointerFLang &gt; 7.
    ''' On an empty array with no old chain it returns an empty string.
    ''' </summary>
    Private Function KetteS(KetteNr As Integer, ByRef Kette(,) As String, OldPointer As String) As String
        Dim NewHeadRec As Integer
        Dim AddLine As Integer
        Dim Feldtyp As Integer
        Dim Tmp As String
        Dim MaxLines As Integer
        Dim NextRec As String = String.Empty
        Dim NextPtr As Integer
        Dim Knoten As String = String.Empty
        Dim ActRec As Integer
        Dim Spalte As Integer
        Dim Line As Integer
        Dim ActKnoten As String = String.Empty
        Dim ActPtr As Integer
        Dim NeuerKnoten As String
        Dim LastLine As Integer
        Dim Satz As String
        Dim NewRecFound As Boolean
        Dim ActKnot As String
        Dim RestPtr As Integer
        Dim PrevPtr As Integer

        KetteS = String.Empty
        mError = 0

        ' The first dimension holds the fields and the second the rows, so MaxLines is the highest
        ' field index and LastLine is the highest row index; an unbound array means no rows.
        If clsRtm.IsBound(Kette) Then
            MaxLines = UBound(Kette, 1)
            LastLine = UBound(Kette, 2)
        Else
            LastLine = -1
            MaxLines = 0
        End If

        Call OpenKette(KetteNr)
        ' Only the first mPointerLang characters of OldPointer are the head pointer; with the
        ' double format the tail follows them.
        If mPointerLang = 5 Then
            ActPtr = rtmMain.IntegerFrom5Byte(Left(OldPointer, mPointerLang))
        Else
            ActPtr = clsRtm.IntVal(Left(OldPointer, mPointerLang))
        End If
        If ActPtr <= 0 AndAlso LastLine < 0 Then Exit Function

        With mControl.Kette(KetteNr)
            ' Leer is the number of records the file holds: its length divided by the record
            ' length, halved for Unicode because each character takes two bytes.
            Dim Leer As Integer = CInt(clsRtm.LofAPI(mKettenFile) / .GesamtSatzlaenge)
            If .IstUnicode Then Leer \= 2

            If Not clsRtm.IsBound(mKettenInhalt) Then ReDim mKettenInhalt(.Felder - 1, 0)

            ' Cells are normalized only when the array has at least two fields. Memo fields are
            ' skipped, other cells are cut to the field length, and then padded left for
            ' right-aligned fields or right otherwise.
            If MaxLines > 0 AndAlso LastLine >= 0 Then
                ' den Dateninhalt auf Max. Feldlaenge & Abgleich überprüfen ...
                For Spalte = 0 To MaxLines
                    For Line = 0 To LastLine
                        ' dabei auch Type in Kette ausgeben ...
                        With .Feld(Spalte + 1)
                            If .IsMemo Then GoTo nextField
                            Feldtyp = .Typ
                            If Len(Kette(Spalte, Line)) > .Laenge Then Kette(Spalte, Line) = Left(Kette(Spalte, Line), .Laenge)
                            If .Alignment = HorizontalAlignment.Right Then
                                Kette(Spalte, Line) = New String(" "c, .Laenge - Len(Kette(Spalte, Line))) & Kette(Spalte, Line)
                                ' Bit 5 muss 0 sein für RSet-Satz (nur Datums- & Zahlfelder ...)
                                Feldtyp = Feldtyp And Not 32
                            Else
                                ' Fields whose low three type bits are all set become type 7 and
                                ' are not padded.
                                If (.Typ And 7) = 7 Then
                                    Feldtyp = 7 ' kein TypAlpha!!!
                                Else
                                    Kette(Spalte, Line) = Kette(Spalte, Line) & New String(" "c, .Laenge - Len(Kette(Spalte, Line)))
                                End If
                            End If
                            Select Case Feldtyp
                                Case 0 To 3 ' untranformed text and date no validation required
                                Case 4, 5   ' TYPDOU, TYPSNG
                                    Tmp = Kette(Spalte, Line)
                                    ' Single/double cells are turned into dot-decimal text. For
                                    ' example "1.234,50" holds both separators, so the dots are
                                    ' dropped and the comma replaced, giving "1234.50". With
                                    ' Nachkomma = 0, "1.234" becomes "1234".
                                    If .Nachkomma = 0 OrElse (InStr(Tmp, ".") > 0 AndAlso InStr(Tmp, ",") > 0) Then Tmp = Replace(Tmp, ".", vbNullString)
                                    Kette(Spalte, Line) = Replace(Tmp, ",", ".")
                            End Select
                        End With
nextField:
                    Next
                Next
            End If

            ' bestehende Kette anfügen?? letzter Satz aufsuchen ...
            If LastLine < 0 Then
                ' With no rows, the whole old chain is queued for release and head and tail
                ' pointers of 0 are returned.
                RestPtr = ActPtr
                NewHeadRec = 0
                ActRec = 0
            Else ' existierende Kette mit dieser Information anreichern
                ' From here on LastLine holds the row count, not the highest row index.
                LastLine += 1
                AddLine = 0
                Knoten = Space(mPointerLang)
                ActKnoten = Knoten
                ActKnot = ActKnoten
                NextRec = Space(.GesamtSatzlaenge)

                ' neuen Kopfsatz: alten Kopfsatz anketten ...
                NewRecFound = False
                RestPtr = 0

                ' Without an old chain the head record is allocated first; an allocation error
                ' leaves the function returning an empty string.
                If ActPtr = 0 Then ' neue Kette ...
                    NewRecFound = True
                    ActPtr = Kette_GetNewPointer(.GesamtSatzlaenge, .IstUnicode)
                    If mError Then Exit Function
                End If

                NewHeadRec = ActPtr
                PrevPtr = 0
                AddLine = 0
                ' Walks at most one record per row. The upper pointer bound of existing records
                ' plus the row count stops the walk at a corrupt pointer beyond anything that
                ' could exist.
                Do While AddLine < LastLine AndAlso ActPtr > 0 AndAlso ActPtr <= Leer + LastLine ' Kettensatz suchen ...
                    AddLine += 1

                    ' A freshly allocated record has no successor to read, so its next pointer
                    ' starts as 0.
                    If NewRecFound Then
                        NextPtr = 0
                    Else
                        clsRtm.GetAPI(mKettenFile, CLng(ActPtr - 1) * .GesamtSatzlaenge + mOffset_Naechst - 1, ActKnoten, .IstUnicode) ' savety - Pointer immer +- 0
                        If mPointerLang = 5 Then
                            NextPtr = rtmMain.IntegerFrom5Byte(ActKnoten)
                        Else
                            NextPtr = clsRtm.IntVal(ActKnoten)
                        End If
                    End If
                    ' The old chain ran out before all rows were placed, so a new record is
                    ' allocated as the successor.
                    If NextPtr = 0 AndAlso AddLine < LastLine Then ' neuer Satz erforderlich ???
                        NewRecFound = True
                        NextPtr = Kette_GetNewPointer(.GesamtSatzlaenge, .IstUnicode)
                        If mError Then ActRec = ActPtr
                    ElseIf AddLine = LastLine Then  ' now fill in the remaining fields ...
                        RestPtr = NextPtr
                        NextPtr = 0
                        ActRec = ActPtr  ' last rectifying record found
                    End If
                    If mPointerLang = 5 Then
                        ActKnoten = RSet(rtmMain.IntegerTo5Byte(NextPtr), mPointerLang)
                    Else
                        ActKnoten = RSet(NextPtr, mPointerLang)
                    End If
                    ' eine Zeile der gewünschten Kettendaten mergen ...
                    Kette_MachSatz(KetteNr, AddLine - 1, Kette, NextRec, ActKnoten, ActKnot)
                    ' Records are numbered from 1, so record p starts at byte (p − 1) ×
                    ' GesamtSatzlaenge.
                    clsRtm.PutAPI(mKettenFile, CLng(ActPtr - 1) * .GesamtSatzlaenge, NextRec, .IstUnicode)
                    PrevPtr = ActPtr
                    ActPtr = NextPtr
                Loop
            End If
            ' return pointer to headrecord!!!
            If mPointerLang = 5 Then
                ' Each pointer is right-aligned to mPointerLang; the tail pointer is appended only
                ' in the double-pointer format (mPointerFLang > 7).
                NeuerKnoten = Right(Space(mPointerLang) & rtmMain.IntegerTo5Byte(NewHeadRec), mPointerLang)
                If mPointerFLang > 7 Then NeuerKnoten = NeuerKnoten & Right(Space(mPointerLang) & rtmMain.IntegerTo5Byte(ActRec), mPointerLang)
            Else
                NeuerKnoten = Right(Space(mPointerLang) & NewHeadRec, mPointerLang)
                If mPointerFLang > 7 Then NeuerKnoten = NeuerKnoten & Right(Space(mPointerLang) & ActRec, mPointerLang)
            End If
            ' Lästige Resteinträge endgültig löschen
            Do While RestPtr > 0
                ' Each leftover record is pushed onto the released-record list. Its own next
                ' pointer is read first, because that field is overwritten below.
                ActKnoten = Space(mPointerLang)
                clsRtm.GetAPI(mKettenFile, CLng(RestPtr - 1) * .GesamtSatzlaenge + mOffset_Naechst - 1, ActKnoten, .IstUnicode) ' savety - Pointer immer +- 0
                If mPointerLang = 5 Then
                    NextPtr = rtmMain.IntegerFrom5Byte(ActKnoten)
                Else
                    NextPtr = clsRtm.IntVal(ActKnoten)
                End If
                ' The head of the released list sits at byte offset mPointerLang of the chain
                ' file. It is replaced by the record being released, and the old head is stored at
                ' the start of that record.
                clsRtm.GetAPI(mKettenFile, mPointerLang, Knoten, .IstUnicode)
                If mPointerLang = 5 Then
                    ActPtr = rtmMain.IntegerFrom5Byte(Knoten)
                    Knoten = RSet(rtmMain.IntegerTo5Byte(RestPtr), mPointerLang)
                Else
                    ActPtr = clsRtm.IntVal(Knoten)
                    Knoten = RSet(RestPtr, mPointerLang)
                End If
                clsRtm.PutAPI(mKettenFile, mPointerLang, Knoten, .IstUnicode)
                If mPointerLang = 5 Then
                    Tmp = rtmMain.IntegerTo5Byte(ActPtr)
                Else
                    Tmp = CStr(ActPtr)
                End If
                ' In the double format the freed record gets the old list head at its start and a
                ' next pointer of "0".
                If mPointerFLang > 7 Then
                    Satz = RSet(Tmp, mPointerLang)
                    ActKnoten = RSet("0", mPointerLang)
                    clsRtm.PutAPI(mKettenFile, CLng(RestPtr - 1) * .GesamtSatzlaenge, Satz & ActKnoten, .IstUnicode)
                Else
                    ActKnoten = RSet(Tmp, mPointerLang)
                    clsRtm.PutAPI(mKettenFile, CLng(RestPtr - 1) * .GesamtSatzlaenge, ActKnoten, .IstUnicode) ' savety - Pointer immer +- 0
                End If
                ' Follows the next pointer read before the overwrite until the old chain ends with
                ' 0.
                RestPtr = NextPtr
            Loop
        End With
        KetteS = NeuerKnoten
    End Function 'KetteS
    ''' <summary>
    ''' Adds one record, built from row 0 of Kette, to the chain of field KettFeld. It goes in front
    ''' of the head when Anfang is true, otherwise after the tail. It updates the pointers in
    ''' mDataField(KettFeld) and the neighbouring record.
    ''' </summary>
    Private Sub KetteAppendRec(KettFeld As Integer, ByRef Kette(,) As String, Anfang As Boolean)
        Dim NewPointer As String
        Dim DefaultRec As String
        Dim Knoten As String
        Dim PointerLng As Integer
        Dim ActRec As String
        Dim LastRec As Integer
        Dim NextRec As Integer
        Dim RecLng As Integer

        mError = 0
        ' Error 5 on a read-only database and 53 for a chain number without a definition; nothing
        ' is written in either case.
        If mReadOnly Then mError = 5 : Exit Sub
        If mControl.Kette(KettFeld) Is Nothing Then mError = 53 : Exit Sub    '---illegaler Kettenindex
        Call OpenKette(KettFeld)
        ' In shared mode the first byte of the chain file serves as the lock; if it cannot be
        ' taken the method leaves without writing.
        If mDBShared Then If Not clsRtm.LockAPI(mKettenFile, 0, 1) Then Exit Sub
        With mControl.Kette(KettFeld)
            ' Define working pointers ...
            RecLng = .GesamtSatzlaenge

            Knoten = Space(mPointerLang)
            ActRec = Knoten
            DefaultRec = Space(RecLng)
            ' neuen Satz aktivieren
            PointerLng = Kette_GetNewPointer(RecLng, .IstUnicode)
            ' Nothing is written unless a new record number greater than 0 was obtained.
            If PointerLng > 0 Then
                '-------------------------------------------
                ' neuen Satz zur bestehenden Kette anfügen
                If Anfang Then
                    ' Anfang reads the head pointer and otherwise the tail pointer, which in the
                    ' double format is the rightmost mPointerLang characters of the field.
                    NewPointer = Left$(mDataField(KettFeld), mPointerLang)
                Else
                    NewPointer = Right$(mDataField(KettFeld), mPointerLang)
                End If
                If mPointerLang = 5 Then
                    LastRec = rtmMain.IntegerFrom5Byte(NewPointer)
                    NewPointer = rtmMain.IntegerTo5Byte(PointerLng)
                Else
                    LastRec = clsRtm.IntVal(NewPointer)
                    NewPointer = PointerLng
                End If ' Replacement pointer
                ' Set pointer to header record
                NewPointer = Right$(Space(mPointerLang) & NewPointer, mPointerLang)
                ' An empty chain: in the double format head and tail both point to the new record;
                ' otherwise the field holds just the new pointer.
                If LastRec <= 0 Then ' Apparently new chain ...
                    If mPointerFLang > 7 Then
                        mDataField(KettFeld) = NewPointer & NewPointer ' Anchor record contains attachment point for chain of data records without head record ...
                        ActRec = RSet("", mPointerLang)
                    Else
                        mDataField(KettFeld) = NewPointer ' first data record becomes implicit Anchor record ...
                    End If
                    Knoten = RSet("", mPointerLang)
                ElseIf Anfang Then      ' new rec after headrecord in chain
                    ' In the double format the old head's previous pointer, at the start of its
                    ' record, is set to the new record. The new record gets a blank previous
                    ' pointer and the old head as its next.
                    If mPointerFLang > 7 Then
                        clsRtm.PutAPI(mKettenFile, CLng(LastRec - 1) * RecLng, NewPointer, .IstUnicode)
                        ActRec = RSet("", mPointerLang)
                    End If
                    mDataField(KettFeld) = NewPointer & Mid(mDataField(KettFeld), mPointerLang + 1)
                    ' Initialize new data records next pointer
                    If mPointerLang = 5 Then
                        Knoten = RSet(rtmMain.IntegerTo5Byte(LastRec), mPointerLang)
                    Else
                        Knoten = RSet(LastRec, mPointerLang)
                    End If
                Else
                    ' END-Record Einfügen (am Kettenende) ...
                    If mPointerFLang > 7 Then
                        mDataField(KettFeld) = Left$(mDataField(KettFeld), mPointerLang) & NewPointer
                        If mPointerLang = 5 Then
                            ActRec = RSet(rtmMain.IntegerTo5Byte(LastRec), mPointerLang)
                        Else
                            ActRec = RSet(LastRec, mPointerLang)
                        End If
                    Else
                        ' Without a stored tail the chain is walked from the head, reading the
                        ' pointer at each record's start, until it reads 0; LastRec is then the
                        ' last record.
                        NextRec = LastRec
                        Do While NextRec > 0
                            LastRec = NextRec
                            clsRtm.GetAPI(mKettenFile, CLng(LastRec - 1) * RecLng, Knoten, .IstUnicode) ' savety - Pointer immer +- 0
                            If mPointerLang = 5 Then
                                NextRec = rtmMain.IntegerFrom5Byte(Knoten)
                            Else
                                NextRec = clsRtm.IntVal(Knoten)
                            End If
                        Loop
                    End If
                    ' Links the old last record to the new one; the new record ends the chain with
                    ' next pointer "0".
                    clsRtm.PutAPI(mKettenFile, CLng(LastRec - 1) * RecLng + mOffset_Naechst - 1, NewPointer, .IstUnicode)
                    Knoten = RSet("0", mPointerLang) ' neuer Restverweis
                End If

                '-------------------------------------
                ' Kette mit Info anreichern ....
                Kette_MachSatz(KettFeld, 0, Kette, DefaultRec, Knoten, ActRec)
                ' The built record is written at the newly allocated position.
                clsRtm.PutAPI(mKettenFile, CLng(PointerLng - 1) * RecLng, DefaultRec, .IstUnicode)
            End If
        End With ' .Kette(KettFeld)
        If mDBShared Then clsRtm.UnlockAPI(mKettenFile, 0, 1)
    End Sub 'KetteAppendRec
    ''' <summary>
    ''' Builds one record image for row UseLine in KettBuffer. The previous pointer is written at
    ''' position 1 (double format only), the next pointer at mOffset_Naechst, and then each field in
    ''' turn from position mPointerFLang + 1, each taking its defined length.
    ''' </summary>
    Private Sub Kette_MachSatz(FeldNr As Integer, UseLine As Integer, ByRef Kette(,) As String, ByRef KettBuffer As String, Naechster As String, ByVal Previous As String)
        Dim Anhang As Integer
        Dim Feldel As Integer
        Dim StringPart As String

        Anhang = mPointerFLang + 1 ' Default-Anfang Datenteil -> folgt nach interner KettInfo
        ' Blanks the whole buffer without changing its length; the Mid statements below never
        ' change the length either.
        KettBuffer = LSet("", KettBuffer.Length)
        If mPointerFLang > 7 Then Mid(KettBuffer, 1) = Previous
        Mid(KettBuffer, mOffset_Naechst) = Naechster
        For Feldel = 0 To UBound(Kette, 1)
            StringPart = Kette(Feldel, UseLine)
            With mControl.Kette(FeldNr).Feld(Feldel + 1)
                If Len(StringPart) > 0 Then
                    ' Text fields, and values at least as long as the field, are written from the
                    ' field start; at most the field length is written.
                    If Len(StringPart) >= .Laenge OrElse .IsAlpha Then
                        Mid$(KettBuffer, Anhang, .Laenge) = StringPart
                    Else ' bei numeric-feldern von rechts aufzählen
                        ' Shorter numeric values are right-aligned. For example, "42" in a field
                        ' of length 6 starting at 20 lands at positions 24–25, and empty cells
                        ' stay blank.
                        Mid(KettBuffer, Anhang + .Laenge - Len(StringPart)) = StringPart
                    End If
                End If
                Anhang += .Laenge
            End With
        Next
    End Sub 'Kette_MachSatz
#End Region 'Methods to handle Kette memofields

#Region "Indexmaintenance"
    ''' <summary>
    ''' Selects the active index. 0 means physical order, 1 to Indizes picks an index, and any other
    ''' value sets error 53. When no indexes are defined, the call changes nothing and sets no
    ''' error.
    ''' </summary>
    Public Sub SetIndex(IndexNr As Integer)
        Dim Ok As Boolean
        'IndexNr begrenzen!!! Nicht höher als Control.Indexe
        mError = 0
        If mControl.Indizes > 0 Then
            If IndexNr > 0 AndAlso IndexNr <= mControl.Indizes Then
                mIndexNr = IndexNr
                Ok = True
            ElseIf IndexNr = 0 Then
                mIndexNr = 0
                Ok = True
            End If
            If Not Ok Then mError = 53
        End If
    End Sub 'SetIndex
#End Region

    ''' <summary>
    ''' A record counts as deleted when its first data field is anything other than a single space.
    ''' </summary>
    Public Function IsDeleted() As Boolean
        '-----------------------------------
        ' Gelöscht?????
        IsDeleted = (mDataField(0) <> " ")
    End Function 'IsDeleted
    ''' <summary>
    ''' Find the physical record number for the given logical record number
    ''' </summary>
    ''' <param name="LogSatz">The logical record number</param>
    ''' <returns>The physical record number</returns>
    Public ReadOnly Property Index(LogSatz As Integer) As Integer
        Get
            ' Logischen LogSatz auf den PhysikSatz abbilden...
            Index = 0
            mError = 0
            ' Positionierung aktuellen Indexwertes testen
            If LogSatz >= 1 AndAlso LogSatz <= mAnzahlDSaetze Then
                If mIndexNr > 0 Then ' Wenn Index gesetzt ist

                    ' B-tree walk. Each key stores Count, the number of records in the subtree
                    ' before it, plus its own RecNo and Block. The slot after the last key points
                    ' to the rightmost subtree, which is why n may reach NumKeys + 1.
                    If mDBTyp = 4 Then
                        NodeStatus.Valid = False
                        Dim Block, n, Count, Ebene As Integer
                        Dim lr As Integer = LogSatz
                        n = 0
                        On Error GoTo Errors

                        NodeStatus.Von = 0
                        NodeStatus.IndexNr = mIndexNr
                        Count = 0
                        NodeBuffer(0) = IndexRead(mIndexNr, IndexRoot(mIndexNr))
                        clsRtm.ErrorHandler(0)
                        Ebene = 2
                        Do
                            n += 1
                            Dim CurCount As Integer = NodeBuffer(0).Keys(n - 1).Count
                            ' The key itself is the target. For example, with root keys of Count
                            ' 30 each, logical record 31 is the first root key's RecNo.
                            If Count + CurCount + 1 = lr Then ' record found at top level
                                lr = NodeBuffer(0).Keys(n - 1).RecNo
                                For Block = n To NodeBuffer(0).NumKeys
                                    Count += NodeBuffer(0).Keys(Block).Count
                                Next
                                NodeStatus.Bis = Count + CurCount + (NodeBuffer(0).NumKeys - n + 1)
                                Exit Do
                            ElseIf Count + CurCount >= lr Then  ' we need to descend one level
                                Block = NodeBuffer(0).Keys(n - 1).Block
                                NodeBuffer(0) = IndexRead(mIndexNr, Block)
                                n = 0
                                NodeStatus.Von = Count
                                Ebene += 1
                            Else
                                ' Skips this key's subtree and the key itself.
                                Count += CurCount + 1
                            End If
                        Loop While Ebene <= 8 AndAlso n <= NodeBuffer(0).NumKeys
                        NodeStatus.Valid = True
                        ' Ending past the last slot, or after more than 8 levels, means the tree
                        ' does not contain the requested position.
                        If Not (Ebene <= 8 AndAlso n > 0) OrElse n > NodeBuffer(0).NumKeys Then ' beyond last record
                            mError = DBERR_BADINDEX
                        Else
                            Index = NodeBuffer(0).Keys(n - 1).RecNo
                        End If
                    Else
                        ' Index types other than 4 are resolved by IndexSmall.
                        Index = IndexSmall(mIndexNr, LogSatz)
                    End If
                Else ' ohne Index -> Direktverweis
                    ' Without an active index the logical number is the physical number.
                    Index = LogSatz
                End If
                mLogSatz = LogSatz
            Else
                mError = DBERR_BADRECORD
            End If
            Exit Property
' Any runtime error in the tree walk is returned through mError, and Index stays 0.
Errors:
            mError = Err.Number
        End Get
    End Property 'get Index


#Region "Sort Index"
    ''' <summary>
    ''' Sets the cached comparison key that Compare uses until a new pivot replaces it.
    ''' </summary>
    Public WriteOnly Property Suchbegriff As Object Implements iSortHelper.Suchbegriff
        Set(Value As Object)
            qsKey = Value
        End Set
    End Property
    ''' <summary>
    ''' Packs the data first; sorting runs for type 0 always, and for type 4 only when packing left
    ''' the record count unchanged. Memo chains are packed only after both steps succeed, and
    ''' FindPropertyNames runs in every case.
    ''' </summary>
    Public Function Rebuild() As Boolean
        Dim DSaetze As Integer
        DSaetze = mAnzahlDSaetze
        Rebuild = Pack()
        If Rebuild Then
            If mDBTyp = 0 OrElse DSaetze = mAnzahlDSaetze AndAlso mDBTyp = 4 Then
                Rebuild = Sort()
            End If
            If Rebuild Then
                Rebuild = PackMemoKette()
            End If
        End If
        FindPropertyNames()
    End Function
    ''' <summary>
    ''' Rebuilds one index column or, with the default −1, every column. It builds a key per record,
    ''' quicksorts record numbers by key, then deletes and rewrites the index file. It returns False
    ''' on a read-only database or when the lock cannot be obtained.
    ''' </summary>
    Public Function Sort(Optional ByVal IndexSpalte As Integer = -1) As Boolean
        Dim Progress As clsProgress = Nothing ' Fortschrittsanzeige....
        Dim NoLock As Boolean
        Dim mIdxSatz() As Integer
        Dim Intervall As Integer
        Dim Sektor As Integer
        Dim Stepp() As Integer
        Dim mFIdxFile As FileStream
        Dim BW As BinaryWriter
        Dim SubNodeCount() As Integer
        Dim Level As Integer
        Dim loSpalte, upSpalte As Integer
        Dim mSpalte As Integer
        Dim LogSatz As Integer
        Dim LogIndexNr As Integer
        Dim MaxCache As Integer
        Dim IndexName As String
        Const PhaseQuickSort As Integer = 2
        Const PhaseSaveIndex As Integer = 3

        Sort = False
        mError = 0
        If mReadOnly Then mError = 5 : Exit Function

        ' Internal sorts use the internal database lock and show a progress dialog; other callers
        ' need exclusive access. Either lock is released at the end.
        If mInternSort Then '....und auch nach Möglichkeit erst gar nicht rufen ....
            NoLock = LockDBIntern(True)
            Debug.Print("interner DB-Lock ...aktiv")
        Else
            NoLock = AlleinZugriff(True)
        End If

        If NoLock Then
            If mInternSort Then
                ' Fortschrittsanzeige....
                Progress = New clsProgress
                Progress.Go(Nothing, clsProgress.ProgressDialogTyp.Info, Nothing, "Reorganisation des Index  erforderlich, bitte einen Augenblick Geduld...", 0, True, Nothing)
            End If

            ' Sort gewünschte Spalten auf!!!!!!
            If IndexSpalte < 0 Then
                ' The sort changes mIndexNr for each column, so the active index is saved and
                ' restored afterwards.
                loSpalte = 1
                upSpalte = mControl.Indizes
            Else
                loSpalte = IndexSpalte
                upSpalte = IndexSpalte
            End If
            LogIndexNr = mIndexNr
            ' Errors are ignored from here until the On Error GoTo 0 after the file deletion;
            ' after that they reach the caller.
            On Error Resume Next

            qsComparesCount = 0
            If mAnzahlDSaetze < 65000000 Then ' avoid int32 overflow condiiton (max. acceptable value: 1.7*2147000000*Ln(2147000000) )
                ' The estimate is about 1.7·n·ln n; for 1000 records, 1.7 × 1000 × 6.91 ≈ 11,743
                ' compares. The size guard keeps it inside Int32.
                qsComparesEstimated = 1.7 * mAnzahlDSaetze * Math.Log(mAnzahlDSaetze) ' expected compares
            End If
            For mSpalte = loSpalte To upSpalte
                qsComparesCount = 0
                If mAnzahlDSaetze < 65000000 Then ' avoid int32 overflow condiiton (max. acceptable value: 2147483647)
                    qsComparesEstimated = 1.7 * mAnzahlDSaetze * Math.Log(mAnzahlDSaetze) ' expected compares
                End If

                ' Datei der jeweiligen Spalte referenzieren
                IndexName = MakeIndexName(mSpalte)

                If mAnzahlDSaetze > 0 Then ' sonst hat die Sache keinen Sinn!!
                    ' Arrays are 1-based; qsPhysSatz starts as the identity, so entry i holds
                    ' record i.
                    ReDim qsPhysSatz(mAnzahlDSaetze) ' Quicksort Kopie anfertigen
                    For LogSatz = 1 To mAnzahlDSaetze
                        qsPhysSatz(LogSatz) = LogSatz
                    Next

                    ReDim qsKeyString(mAnzahlDSaetze)
                    ' Key building reports progress every n \ 100 records, at least every record;
                    ' for 25,000 records that is every 250.
                    Intervall = mAnzahlDSaetze \ MINCACHESIZE
                    If Intervall < 1 Then Intervall = 1
                    mIndexNr = mSpalte
                    For LogSatz = 1 To mAnzahlDSaetze
                        If LogSatz Mod Intervall = 0 Then RaiseEvent UpdateProgress(1, LogSatz, mAnzahlDSaetze)
                        qsKeyString(LogSatz) = BuildKey(mSpalte, LogSatz, False)
                    Next

                    ' Quicksort aufrufen und Zeiger auf erstes/letztes Element x/y übergeben
                    Using quicksort As New clsQuicksort
                        ' Zusatz 0 selects the key comparison in Compare and the normal swap in
                        ' Swap; this object supplies both callbacks.
                        quicksort.Quicksort(1, mAnzahlDSaetze, Me, 0)
                    End Using
                    RaiseEvent UpdateProgress(PhaseQuickSort, MINCACHESIZE, MINCACHESIZE)

                    ' Only the permutation in qsPhysSatz is needed from here on; the keys are
                    ' released.
                    qsKeyString = Nothing
                    IndexClose(mSpalte)
                    ' Kill index file
                    On Error Resume Next
                    ' Files marked sensitive are deleted through SecureKillThis instead of WSKill.
                    If mSensible Then ' encrypted Files don't like plain Kill ...
                        clsRtm.SecureKillThis(IndexName)
                    Else
                        clsRtm.WSKill(IndexName)
                    End If
                    On Error GoTo 0
                    ' NoIndexCheck is raised only for the reopening of the just-deleted index
                    ' file.
                    NoIndexCheck = True
                    IndexOpen(mSpalte)
                    NoIndexCheck = False

                    ' DB & DBF Datei der spalte durchlaufen und Phys.Satznummern
                    ' mit Übersatznummer komplettieren...
                    If mDBTyp = 0 Then
                        ' Klassische Indexdateiverwaltung
                        ReDim mIdxSatz(mAnzahlDSaetze)
                        For LogSatz = 1 To mAnzahlDSaetze
                            mIdxSatz(LogSatz) = qsPhysSatz(LogSatz)
                        Next
                        qsPhysSatz = Nothing
                        ' Nun Index schreiben..
                        RaiseEvent UpdateProgress(PhaseSaveIndex, 0, mAnzahlDSaetze)
                        ' The flat format stores one Int16 physical record number per logical
                        ' position, in sorted order.
                        mFIdxFile = clsRtm.OpenBinary(IndexName)
                        BW = New BinaryWriter(mFIdxFile)
                        BW.Seek(0, SeekOrigin.Begin)
                        For LogSatz = 1 To mAnzahlDSaetze
                            BW.Write(CShort(mIdxSatz(LogSatz)))
                        Next

                        BW.Flush()
                        BW.Close()
                        mFIdxFile.Close()
                        BW = Nothing
                        RaiseEvent UpdateProgress(PhaseSaveIndex, mAnzahlDSaetze, mAnzahlDSaetze)
                        mIdxSatz = Nothing
                    Else
                        ' pointing to first free block
                        mHeader(mSpalte).Sign = "WS"
                        mHeader(mSpalte).Version = 1
                        ' The first node is written right after a header of one node length.
                        Sektor = DB_INode.Length + 1
                        ReDim SubNodeCount(8)
                        ReDim Stepp(8)
                        Dim I As Integer
                        For I = 2 To 8
                            NodeBuffer(I) = New DB_INode
                        Next
                        ' BTree aufbauen
                        MaxCache = 2
                        For LogSatz = 1 To mAnzahlDSaetze
                            For I = 2 To MaxCache
                                ' Stepp counts the records added under each active level since
                                ' that level's last separator.
                                Stepp(I) += 1
                            Next
                            Level = 2
                            SubNodeCount(Level) += 1
                            Do
                                ' A node holds up to BTREE_M_REORG keys. The last record always
                                ' goes into the current node, so a final node may have one key
                                ' more than the limit.
                                If SubNodeCount(Level) <= BTREE_M_REORG OrElse LogSatz = mAnzahlDSaetze Then
                                    NodeBuffer(Level).Keys(SubNodeCount(Level) - 1).RecNo = qsPhysSatz(LogSatz)
                                    Exit Do ' end of index reorg ...
                                End If
                                ' flush current (full) node to the new index file
                                NodeBuffer(Level).NumKeys = SubNodeCount(Level) - 1
                                ' A full node is written with NumKeys set to the BTREE_M_REORG
                                ' keys stored before the current record.
                                IndexWrite(mSpalte, Sektor, NodeBuffer(Level))
                                RaiseEvent UpdateProgress(PhaseSaveIndex, LogSatz, mAnzahlDSaetze)
                                NodeBuffer(Level) = New DB_INode
                                SubNodeCount(Level) = 0
                                Level += 1
                                ' A new top level starts with its record count copied from the
                                ' level below. A ninth level is reported as DBERR_BADINDEX.
                                If MaxCache < Level Then
                                    MaxCache = Level
                                    Stepp(MaxCache) = Stepp(Level - 1)
                                    If MaxCache > 8 Then
                                        Beep()
                                        Err.Raise(DBERR_BADINDEX, "clsWSDB Sort", "Buffer overrun while sort creates indexfile for index #" & mSpalte)
                                        Exit Function
                                    End If
                                End If
                                ' now put value into upper level
                                SubNodeCount(Level) += 1 ' Begin reorg of new node
                                ' The parent key points to the node just written, and the current
                                ' record becomes that key's own RecNo when the loop repeats.
                                NodeBuffer(Level).Keys(SubNodeCount(Level) - 1).Block = Sektor
                                ' The separator record is not part of the subtree. For example,
                                ' records 1–30 fill a leaf, and record 31 becomes a parent key
                                ' with Count 31 − 1 = 30.
                                NodeBuffer(Level).Keys(SubNodeCount(Level) - 1).Count = Stepp(Level - 1) - 1
                                Stepp(Level - 1) = 0
                                Sektor += DB_INode.Length ' new Next node (end-of-chain in default of following write...)
                            Loop
                        Next
                        qsPhysSatz = Nothing
                        ' Writes the partly filled node of every level from the bottom up, each
                        ' linked as the slot after the last key of the next non-empty level above.
                        For Level = 2 To MaxCache ' 1 is the dataset itself
                            NodeBuffer(Level).NumKeys = SubNodeCount(Level)
                            IndexWrite(mSpalte, Sektor, NodeBuffer(Level))
                            If Level < MaxCache Then
                                I = Level + 1
                                ' Levels whose node was just flushed and has no keys are skipped
                                ' when looking for the parent.
                                While Level < MaxCache AndAlso SubNodeCount(I) = 0
                                    Level = I
                                    I = Level + 1
                                End While
                                NodeBuffer(I).Keys(SubNodeCount(I)).Block = Sektor
                                NodeBuffer(I).Keys(SubNodeCount(I)).Count = Stepp(Level)
                                Sektor += DB_INode.Length ' prepare for next node (currently end of chain)
                            End If
                        Next
                        SubNodeCount = Nothing
                        Stepp = Nothing
                        ' The top-level node is written last without advancing Sektor, so Sektor
                        ' is the root position stored in the header.
                        IndexRoot(mSpalte) = Sektor
                        HeaderFlush(mSpalte)
                    End If
                End If
                RaiseEvent IndexChange(mControl.Index(mSpalte, 1))
            Next 'mSpalte

            ' Restores the index that was active before the sort.
            SetIndex(LogIndexNr) ' nach dem Sort interen Index wieder aktivieren
            RaiseEvent UpdateProgress(0, 0, 0)

            '--------------------------------------
            ' Progress Dialog wieder abschalten....
            If mInternSort Then
                ' Closes the progress dialog and releases whichever lock was taken at the start.
                Progress.Dispose()
                Progress = Nothing
                LockDBIntern(False)
            Else
                AlleinZugriff(False)
            End If


            RaiseEvent RecordChange(0)

            Sort = True
        Else
            Sort = False
        End If
    End Function 'Sort
    ''' <summary>
    ''' Quicksort callback. Mode 0 compares the key at Vergleich with the cached pivot key,
    ''' case-insensitively. Equal keys are ordered by physical record number, so the order is total
    ''' and equal keys keep ascending record order. Mode 1 compares only record numbers, in reverse.
    ''' </summary>
    Public Function Compare(ByVal Vergleich As Integer, ByVal Pivot As Integer, ByVal PivotNeu As eCompareMethod, ByRef Zusatz As Object) As eCompareResults Implements iSortHelper.Compare
        Const PhaseQuickSort As Integer = 2

        Compare = eCompareResults.Gleich
        Select Case CInt(Zusatz)
            Case 0 ' nur zu tauschende Keys vergleichen!!!
                mError = 0
                ' Counts compares for progress reporting; whenever the count reaches the estimate,
                ' the estimate grows by a fraction of itself so progress never passes 100%.
                If qsComparesEstimated > 0 Then
                    qsComparesCount += 1
                    ' adjust expectations ...
                    If qsComparesCount >= qsComparesEstimated Then qsComparesEstimated += qsComparesEstimated \ BTREE_M
                    If qsComparesEstimated > MINCACHESIZE Then
                        If qsComparesCount Mod (qsComparesEstimated \ MINCACHESIZE) = 0 Then RaiseEvent UpdateProgress(PhaseQuickSort, qsComparesCount, qsComparesEstimated)
                    End If
                End If
                ' The pivot key is cached in qsKey and reloaded only when the sorter signals a new
                ' pivot; Suchbegriff can also set it.
                If PivotNeu = eCompareMethod.NewPivot Then qsKey = qsKeyString(Pivot)
                Compare = StrComp(qsKeyString(Vergleich), qsKey, vbTextCompare)
                ' if keyvalues match determine sign for the corresponding tuples ...
                If Compare = eCompareResults.Gleich Then Compare = CType(Math.Sign(qsPhysSatz(Vergleich) - qsPhysSatz(Pivot)), eCompareResults)
            Case 1  ' after last element common compare ...
                Compare = CType(-Math.Sign(qsPhysSatz(Vergleich) - qsPhysSatz(Pivot)), eCompareResults)
        End Select
    End Function
    ''' <summary>
    ''' Swaps the key and the physical record number at the two positions together, so qsKeyString
    ''' and qsPhysSatz stay aligned; Zusatz values other than 0 and 1 leave both unchanged.
    ''' </summary>
    Public Sub Swap(ByVal v1 As Integer, ByVal v2 As Integer, ByRef Zusatz As Object) Implements iSortHelper.Swap
        ' swap record pairs (maintains keys & dbf LogSatz of the pair)
        Dim Wert As String
        Dim xs As Integer

        Select Case CInt(Zusatz)
            Case 0, 1 ' tausche qsKeystring und qsPhysSatz - Werte
                Wert = qsKeyString(v1)
                qsKeyString(v1) = qsKeyString(v2)
                qsKeyString(v2) = Wert
                xs = qsPhysSatz(v1)
                qsPhysSatz(v1) = qsPhysSatz(v2)
                qsPhysSatz(v2) = xs
        End Select
    End Sub
#End Region 'Sort Index
End Class ' clsWSDB
