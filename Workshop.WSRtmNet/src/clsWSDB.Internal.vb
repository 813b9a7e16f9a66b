' Opens a .DBD database, tracks how many records it holds, hands out record objects bound to
' record numbers, and writes appended records and index entries under a database-wide lock. Oeffne
' stores the path, the read-only flag and the shared flag, runs Init, marks the database
' initialised and counts records through ReadSaetze; ReOpen repeats this with the stored settings.
' The count mAnzahlDSaetze is shared state: ReadSaetze recomputes it from the data file length,
' UpdateSaetze does so in shared mode once a timeout has passed, and Append and UpdateIndex reread
' it after taking the lock. Failures are reported through mError, which the Error property returns
' and clears. The Kette methods copy per-field settings of the chain selected by mOpenKette into
' caller arrays.
Partial Public Class clsWSDB
    Inherits WSDispose

    Private Const FILEMODE_BINARY As Integer = 4
    Private Const FILEMODE_BINARY_RO As Integer = 5

    ''' <summary>
    ''' Writes the count as text ending in a carriage return and padded with spaces to ten
    ''' characters at offset 0 of the count file, then flushes it. For example, 20 becomes "20",
    ''' vbCr and seven spaces. Read-only databases never write it.
    ''' </summary>
    Private Sub UpdateCount()
        Dim s As String

        If Not mReadOnly Then
            s = Space$(10)

            Mid$(s, 1, 10) = CStr(mAnzahlDSaetze) & vbCr

            clsRtm.PutAPI(CountFile(), 0, s, False)
            CountFile().Flush()
        End If
    End Sub

    ''' <summary>
    ''' Acts only while not initialised and passes Not mDBShared as SingleUse, which restores the
    ''' same mode because Oeffne sets mDBShared = Not SingleUse.
    ''' </summary>
    Public Sub ReOpen()
        If Not mInit Then
            Oeffne(mPfad, mReadOnly, (Not mDBShared))
        End If
    End Sub

    ''' <summary>
    ''' Returns mError, which is 0 on success. Calling it on an initialised database raises an error
    ''' instead of opening it again.
    ''' </summary>
    Public Function Oeffne(ByVal Pfad As String, Optional ByVal NurLesen As Boolean = False, Optional ByVal SingleUse As Boolean = False) As Integer
        Dim i As Integer
        mError = 0

        If mInit = True Then
            mError = 55
            Err.Raise(mError, "WSDB", "Datenbank ist schon initialisiert")
            Return mError
        End If

        ' The extension is compared without case, so ".dbd" also counts; the path keeps its case
        ' for file systems that distinguish it.
        If UCase(Right$(Pfad, 4)) <> ".DBD" Then
            ' For example, "Kunden" becomes "Kunden.DBD", while "Kunden.dbd" is kept as it is.
            Pfad = Pfad & ".DBD"
        End If

        mPfad = Pfad
        mPfadSicherung = Pfad
        mReadOnly = NurLesen

        If mReadOnly Then
            mFileMode = clsRtm.FileModes.FILEMODE_BINARY_RO
        Else
            mFileMode = clsRtm.FileModes.FILEMODE_BINARY
        End If

        mDBShared = Not SingleUse

        ' zuerst Struktur lesen sonst wird Dateized nicht gefunden
        Init()

        If mError = 0 Then
            If mDBTyp = 4 Then
                ' Nine slots, 0 to 8, each filled with a new DB_INode so that none is Nothing.
                ReDim NodeBuffer(8)

                For i = LBound(NodeBuffer) To UBound(NodeBuffer)
                    NodeBuffer(i) = New DB_INode
                Next
            End If

            ' Set only when Init reported no error, so a failed open leaves mInit False and can be
            ' tried again.
            mInit = True
            ReadSaetze()

            mLogSatz = 1
        End If

        Return mError
    End Function

    ''' <summary>
    ''' In single-use mode the disk is read only while the count is 0; after that the in-memory
    ''' count is used. Any change in the count invalidates NodeStatus and raises IndexChange(-1).
    ''' mLastLook is read by UpdateSaetze.
    ''' </summary>
    Private Sub ReadSaetze()
        Dim AnzReal As Integer

        If mDBShared OrElse mAnzahlDSaetze = 0 Then
            If GesamtSatzLaenge > 0 Then
                ' The count is the data file length divided by the record length, e.g. 2000 / 100
                ' = 20, or 10 for Unicode. The result is rounded down, so a partial trailing
                ' record is not counted.
                AnzReal = CInt(Math.Floor(clsRtm.LofAPI(clsRtm.MakePath(mPfad, "Data.wsd")) / GesamtSatzLaenge))
                If IstUnicode Then AnzReal \= 2
            Else
                AnzReal = 0
            End If

            ' Wenn jemand anderes die Datei
            ' leergemacht hat
            If AnzReal <> mAnzahlDSaetze Then
                mAnzahlDSaetze = AnzReal
                NodeStatus.Valid = False
                RaiseEvent IndexChange(-1)
            End If

            mLastLook = Now
        End If
    End Sub

    ''' <summary>
    ''' Binds Rec to a record number and returns it even when an error is set, so callers must check
    ''' mError. With 20 records, 21 or -1 sets DBERR_BADRECORD, 20 is accepted, and 0 means the
    ''' current record mAktSatz; if that is also 0, the error is set.
    ''' </summary>
    Default Protected Friend ReadOnly Property InternRecord(ByVal SatzNummer As Integer, ByVal Locked As Boolean, ByVal WorkCopy As Boolean, ByVal Rec As clsWSRecord) As clsWSRecord
        Get

            If Rec Is Nothing Then
                mError = 91
                Return Nothing
            End If

            ' The count is refreshed first, so records that others appended are within range.
            UpdateSaetze()

            If SatzNummer < 0 Or SatzNummer > mAnzahlDSaetze Then
                mError = DBERR_BADRECORD
                SatzNummer = 0
            ElseIf SatzNummer = 0 Then
                SatzNummer = mAktSatz
            End If

            If SatzNummer > 0 Then
                Dim s_Sperr As Boolean
                ' When locking fails, Rec is returned without being bound and mError is set to 70.
                If Locked Then
                    s_Sperr = Sperren(SatzNummer, -1)
                Else
                    s_Sperr = True
                End If

                If s_Sperr Then
                    With Rec
                        If Locked Then
                            .Locked = True
                        End If
                        .SetSatznummer = SatzNummer
                        ' A work copy is always writable, even in a read-only database; otherwise
                        ' the record takes the database's read-only flag.
                        If WorkCopy Then
                            .Work = True
                            .ReadOnly = False
                        Else
                            .ReadOnly = mReadOnly
                        End If
                    End With
                Else
                    mError = 70
                End If
            Else
                mError = DBERR_BADRECORD
            End If

            Return Rec

        End Get
    End Property

    Public ReadOnly Property RecordType As Type
        Get
            Return mRecordType
        End Get
    End Property

    Public ReadOnly Property IsReadOnly As Boolean
        Get
            ' Reading this property clears any pending error code.
            mError = 0
            Return mReadOnly
        End Get
    End Property

    ''' <summary>
    ''' Unless NoHallo is set, HalloSatz handlers may supply a record through the ByRef argument.
    ''' That record is not rebound; it is only locked when Locked is requested and it is not yet
    ''' locked, and a failed lock returns Nothing. Without a supplied record, mRecordType is created
    ''' through a constructor that takes this database.
    ''' </summary>
    Public ReadOnly Property Record(Optional SatzNummer As Integer = 0, Optional Locked As Boolean = False, Optional NoHallo As Boolean = False) As clsWSRecord
        Get
            Dim l_rec As clsWSRecord = Nothing

            If NoHallo Then
                l_rec = New clsWSRecord(Me, True)
                l_rec = InternRecord(SatzNummer, Locked, False, l_rec)
            Else
                RaiseEvent HalloSatz(SatzNummer, l_rec)

                If l_rec Is Nothing Then
                    If mRecordType Is Nothing Then
                        l_rec = New clsWSRecord(Me)
                    Else
                        l_rec = DirectCast(Activator.CreateInstance(mRecordType, New Object() {Me}), clsWSRecord)
                    End If

                    l_rec = InternRecord(SatzNummer, Locked, False, l_rec)
                Else
                    If Locked Then
                        If l_rec.Locked Then
                        ElseIf Not l_rec.Sperren(-1) Then
                            l_rec = Nothing
                            mError = 70
                        End If
                    End If
                End If
            End If

            Return l_rec
        End Get
    End Property

    Private Sub UpdateSaetze()
        If mDBShared = False Then
            Exit Sub
        End If

        ' For example, with NetWait at 5 the count is reread only after more than 30 seconds since
        ' mLastLook.
        If (Now - mLastLook).TotalSeconds > 6 * clsCommon.NetWait Then
            ReadSaetze()
        End If

    End Sub

    ''' <summary>
    ''' Each of these Kette methods leaves the array untouched when no chain is open; otherwise the
    ''' array is resized to Felder elements. Fields are numbered from 1, so field i goes to element
    ''' i - 1.
    ''' </summary>
    Public Sub KetteCaption(ByRef Inhalt() As String)
        Dim i As Integer, lK As clsControl

        If mOpenKette <= 0 Then Exit Sub

        lK = mControl.Kette(mOpenKette)

        ReDim Inhalt(lK.Felder - 1)

        For i = 1 To lK.Felder
            Inhalt(i - 1) = lK.Feld(i).Caption
        Next
    End Sub

    Public Sub KetteHilfe(ByRef Inhalt() As String)
        Dim i As Integer, lK As clsControl

        If mOpenKette <= 0 Then Exit Sub

        lK = mControl.Kette(mOpenKette)

        ReDim Inhalt(lK.Felder - 1)

        For i = 1 To lK.Felder
            Inhalt(i - 1) = lK.Feld(i).Hilfe
        Next
    End Sub

    ''' <summary>
    ''' Returns 0 when no chain is open.
    ''' </summary>
    Public Function KetteMaxZeilen() As Integer

        If mOpenKette <= 0 Then
            KetteMaxZeilen = 0
        Else
            KetteMaxZeilen = mControl.Kette(mOpenKette).MaxRecords
        End If

    End Function

    Public Sub KetteTyp(ByRef Inhalt() As Integer)
        Dim i As Integer, lK As clsControl

        If mOpenKette <= 0 Then Exit Sub

        lK = mControl.Kette(mOpenKette)

        ReDim Inhalt(lK.Felder - 1)

        For i = 1 To lK.Felder
            Inhalt(i - 1) = lK.Feld(i).Typ
        Next
    End Sub

    Public Sub KetteNachkomma(ByRef Inhalt() As Integer)
        Dim i As Integer, lK As clsControl

        If mOpenKette <= 0 Then Exit Sub

        lK = mControl.Kette(mOpenKette)

        ReDim Inhalt(lK.Felder - 1)

        For i = 1 To lK.Felder
            Inhalt(i - 1) = lK.Feld(i).Nachkomma
        Next
    End Sub

    Public Sub KetteLaenge(ByRef Inhalt() As Integer)
        Dim i As Integer, lK As clsControl

        If mOpenKette <= 0 Then Exit Sub

        lK = mControl.Kette(mOpenKette)

        ReDim Inhalt(lK.Felder - 1)

        For i = 1 To lK.Felder
            Inhalt(i - 1) = lK.Feld(i).Laenge
        Next
    End Sub

    ''' <summary>
    ''' The array gets Felder + 1 slots and is filled from index 1, so each index equals its field
    ''' number and slot 0 stays Nothing.
    ''' </summary>
    Public Sub KetteWSIO(ByRef KetteWSIO() As WSIO)
        Dim i As Integer
        Dim lK As clsControl

        lK = mControl.Kette(mOpenKette)

        ReDim KetteWSIO(lK.Felder)

        For i = 1 To lK.Felder
            KetteWSIO(i) = lK.Feld(i)
        Next
    End Sub

    ''' <summary>
    ''' Reading returns the last code and resets it to 0, so a second read gives 0.
    ''' </summary>
    Public Property [Error] As Integer
        Get
            Dim ret As Integer
            ret = mError
            mError = 0
            Return ret
        End Get
        Set(value As Integer)
            mError = value
        End Set
    End Property

    Public ReadOnly Property Masken As clsMasken
        Get
            Return mControl.Masken
        End Get
    End Property

    ''' <summary>
    ''' Works only on writable databases and returns Nothing on any error. DBSelbst records whether
    ''' this call took the database lock, so it releases only a lock it took itself.
    ''' </summary>
    Public Function Append() As clsWSRecord
        Dim i As Integer
        Dim lRec As clsWSRecord = Nothing

        mError = 0

        ' in Abhaengigkeit ob die DBs geteilt werden
        ' unterschiedlich behandeln
        If Not mReadOnly Then
            Dim DBSelbst As Boolean = Not mLocked
            If Not mLocked Then LockDBIntern(True)

            If mLocked Then
                ' The count is reread under the lock, so records appended by other workstations
                ' are seen before the MaxRecords limit is checked.
                ReadSaetze()

                If mAnzahlDSaetze < mControl.MaxRecords Then
                    ' Memo pointers are cleared only if the array is allocated, so the new record
                    ' starts without memo links.
                    If clsRtm.IsBound(mMemoPointer) Then
                        For i = 1 To mControl.AnzahlMemos
                            mMemoPointer(i) = 0
                        Next
                    End If

                    ' Type 0 adds a physical slot through AddIntern, and the new last record
                    ' becomes current; other types only point one past the end.
                    If mDBTyp = 0 Then
                        AddIntern()
                        mAktSatz = mAnzahlDSaetze
                    Else
                        mAktSatz = mAnzahlDSaetze + 1
                    End If

                    If mError = 0 Then
                        AppendBig = True
                        ' Wenn die Datenbank im SharedState ist wird der
                        ' Satz nach dem Schreiben kurz entsperrt.
                        ' Dadurch werden alle Befehle ausgefuehrt. Es ist
                        ' zugleich garantiert, dass beim Sperren alle
                        ' anderen Workstations ihre Recordbuffer ungueltig
                        ' machen. Danach wird aber wieder
                        ' gesperrt, obwohl kein Grund mehr ist, da der
                        ' Recordbuffer aktuelle Daten beinhaltet.
                        Update()

                        If mDBTyp = 0 Then
                            Entsperren(mAnzahlDSaetze)
                        End If
                        AppendBig = False
                        lRec = Record(mAnzahlDSaetze, False, False)
                    End If
                Else
                    mError = 7
                End If

                If mLocked And DBSelbst Then LockDBIntern(False)
            Else
                mError = 70
            End If
        Else
            mError = 5
        End If

        Return lRec

    End Function

    ''' <summary>
    ''' Saves the index number, mLogSatz and mAktSatz, makes Record current, copies its index
    ''' contents into mDataField and runs Update with mUpdateIndexOnly set. Everything is restored
    ''' at the end, so the caller's position does not change. Returns the record number written, or
    ''' 0.
    ''' </summary>
    Friend Function UpdateIndex(ByVal Record As clsWSRecord) As Integer
        ' Hier werden nur die Indizes upgedated
        ' dieser Modus war, frueher anders gemacht, hat sich
        ' aber nicht bewaehrt.
        ' Die DB wird gesperrt. Indizes werden upgedated und die
        ' DB wird entsperrt. Vermutlich fehleranfaelliger ist, eine
        ' Fehlermeldung zweimal zu codieren
        Dim ret As Integer = 0
        Dim Index As Integer
        Dim SatzNr As Integer
        Dim aSatz As Integer
        Dim i As Integer

        mError = 0

        Index = mIndexNr
        SatzNr = mLogSatz
        aSatz = mAktSatz
        mAktSatz = Record.Satznummer

        For i = 1 To mControl.Felder
            mDataField(i) = Record.IndexInhalt(i)
        Next
        mUpdateIndexOnly = True

        ' wie bei append
        AppendBig = (mAktSatz <= 0)
        Dim DBSelbst As Boolean = AppendBig AndAlso Not mLocked

        If AppendBig Then
            If Not mLocked Then LockDBIntern(True)

            If mLocked Then
                ReadSaetze()

                If mAnzahlDSaetze < mControl.MaxRecords Then

                    If mDBTyp = 0 Then
                        AddIntern()

                        If mError = 0 Then
                            mAktSatz = mAnzahlDSaetze
                        End If
                    Else

                        mAktSatz = mAnzahlDSaetze + 1
                        ' The count is raised to the new number only for the Sperren call and then
                        ' set back, so the record is not counted here.
                        mAnzahlDSaetze = mAktSatz
                        Sperren(mAktSatz, 0)
                        mAnzahlDSaetze = mAktSatz - 1
                    End If
                End If
            End If
        End If

        If mAktSatz > 0 Then
            ret = mAktSatz
            Update()
            ' The record stays locked when the caller's record already holds its own lock.
            If Not Record.Locked Then Entsperren(mAktSatz)
        End If

        ' DBSelbst can be True only for new records, so an existing record never releases a
        ' database lock here.
        If DBSelbst And mLocked Then LockDBIntern(False)

        AppendBig = False
        mUpdateIndexOnly = False
        SetIndex(Index)
        mLogSatz = SatzNr
        mAktSatz = aSatz
        Return ret
    End Function

End Class
