' Opens an existing database, held in a folder whose name ends in ".DBD", and reads single field
' values out of its fixed-length data file. The constructor checks the folder and hands it to
' Oeffne. Init reads the Control.wsd description and sizes the per-field, per-memo and per-index
' arrays from it. It also picks the flat or B-tree index layout and sets up the count, data and
' auto-value files. Those files are opened lazily by accessor functions and then cached in fields,
' so later calls reuse the same stream. GetField turns a record and field number into an offset in
' the data file, then trims or converts the text by the field's type.
Option Explicit On
Option Strict On
Option Infer Off

Imports System.IO

<System.Runtime.InteropServices.ComVisible(False)>
Partial Public Class clsWSDB
    Inherits WSDispose
    Implements iSortHelper

#Region "Declarations"

    Public Valid As Boolean

    Const BTREE_M1 As Int32 = BTREE_M + 1 ' Plus einen Nachbar

    Const WORK As Int32 = 0
    Const NACHBAR As Int32 = 1
    Const LOESCHMERKMAL As String = "*"
    Const BLANK As String = " "
    Const BLOBBLOCKSIZE As Int32 = 128
    Const MEMOFELDLANG As Int32 = 5
    Const MEMOBLOCKSIZE As Int32 = 128
    ''' <summary>
    ''' Boundary for the index layout: Init picks DB_GROSS when MaxRecords is above it, so a
    ''' MaxRecords of 40000 gets B-tree files and 32767 gets flat lists.
    ''' </summary>
    Const MAX_INT As Int32 = 32767

    Const DBERR_READONLY As Int32 = 5
    Const DBERR_TOOMUCHRECORDS As Int32 = 7
    Const DBERR_BADFIELDNR As Int32 = 9
    Const FILEMODE_INPUT As Int32 = 1, FILEMODE_OUTPUT As Int32 = 2, FILEMODE_APPEND As Int32 = 3
    Const FILEMODE_RANDOM_RO As Int32 = 0

    Const MAXLEVEL As Int32 = 8
    Const DB_KLEIN As Int32 = 0
    Const DB_GROSS As Int32 = 4
    Const MAXINDEXELEMENTE As Int32 = 3
    Const DBERR_NOERROR As Int32 = 0
    ' Index layout by mDBTyp: flat Int16 lists (small) or B-tree files (large)
    Const DBT_USERSPACE As Int32 = DB_KLEIN
    Const DBT_BTREE As Int32 = DB_GROSS

    ''' <summary>Wartezeit beim Sperren eines angehängten Satzes: kurz und ohne Rückfrage (siehe DB_Lock).</summary>
    Private Enum ESperren
        SperreSatz = -1
    End Enum

#End Region

#Region "Variables"

    ''' <summary>
    ''' Stored only after Oeffne succeeds in the full constructor.
    ''' </summary>
    Dim mRecordType As Type
    Dim mControl As clsControl
    ''' <summary>
    ''' Allocated by Init only for the DB_GROSS layout, with one node and one dirty flag for each
    ''' slot 0 to Indizes.
    ''' </summary>
    Dim mHeader() As DB_MNode
    Dim mHeaderDirty() As Boolean
    ''' <summary>
    ''' Sized by Init to Indizes + 1 slots, but Init opens no streams into them.
    ''' </summary>
    Dim mIndexFile() As FileStream
    Dim NoIndexCheck As Boolean

    Private ReadOnly mCacheWriteThrough As Boolean
    ''' <summary>
    ''' These node-cache arrays are allocated only when the database is not shared and its path is
    ''' on a network drive; otherwise they stay Nothing.
    ''' </summary>
    Dim mNodeCacheAge As Integer
    Dim mNodeCacheSize As Integer
    Dim mNodeCache() As DB_INode
    Dim mNodeCacheState() As CacheState
    Dim mSearchTree As String
    Dim mTreeLevel As Int32
    Dim NodeBuffer() As DB_INode
    Dim NodeStatus As New NodeState

    ''' <summary>
    ''' Streams opened lazily by CountFile, DataFile and Autowertfile and kept for reuse.
    ''' </summary>
    Dim AppendBig As Boolean
    Dim mCountFile As FileStream
    Dim mDataFile As FileStream

    Dim mAutowertFile As FileStream

    ''' <summary>
    ''' Copied from the control in Init, then overwritten by DataFile's detection the first time the
    ''' data file is opened.
    ''' </summary>
    Dim IstUnicode As Boolean
    ''' <summary>
    ''' Record stride used by GetField for field 0.
    ''' </summary>
    Dim GesamtSatzLaenge As Integer
    Dim LastRec As Integer
    Dim LockFile As StreamWriter
    Dim mAutowertFeld As Int32
    Dim mAutowertLang As Int32
    Dim mDataField() As String
    Dim mViw() As Int32
    Dim mActionCancel As Boolean
    Dim mAktSatz As Integer
    ''' <summary>
    ''' A negative value lets GetField read one record past mAnzahlDSaetze.
    ''' </summary>
    Dim mIndexNr As Integer
    ''' <summary>
    ''' Record count, and the upper bound GetField checks record numbers against.
    ''' </summary>
    Dim mAnzahlDSaetze As Integer
    Dim mDBTyp As Integer
    Dim mDBShared As Boolean
    Dim mDeleted As Boolean
    ''' <summary>
    ''' Last error code, set by the constructor, Init and GetField instead of throwing.
    ''' </summary>
    Dim mError As Int32

    ''' <summary>
    ''' Init switches this to FILEMODE_BINARY_RO when the count file cannot be opened, so files
    ''' opened afterwards use read-only mode.
    ''' </summary>
    Dim mFileMode As clsRtm.FileModes
    Dim mGanzerSatz As String
    Dim mIndex() As Int16
    Dim mInit As Boolean = False
    Dim mLastLook As Date
    Dim mLocating As Boolean
    Dim mLocked As Boolean
    Dim mLockedExtern As Boolean
    Dim mLogSatz As Int32
    Dim mPfad As String
    Dim mPfadSicherung As String
    Dim mReadOnly As Boolean
    Dim mSensible As Boolean
    Dim mUpdateIndexOnly As Boolean
    Dim mInternSort As Boolean

    Private ReadOnly mIsDisposed As Boolean
    Dim mLockedRecords(0) As Int32
    Dim mLockedCount As Int32
    Dim mBlobFile As FileStream
    ''' <summary>
    ''' Allocated with AnzahlMemos + 1 slots only when the control lists memos; otherwise it stays
    ''' Nothing.
    ''' </summary>
    Dim mMemoPointer() As Int32
    Dim mOpenBlob As Int32
    Dim mPropertyNames As DatenTab

    Public Event UpdateProgress As UpdateProgressEventHandler
    Public Event ActionStart As ActionStartEventHandler
    Public Event Action As ActionEventHandler
    Public Event ActionEnd As ActionEndEventHandler
    Public Event KetteIO As KetteIOEventHandler
    Public Event HalloSatz As HalloSatzEventHandler
    Public Event HalloIndex As HalloIndexEventHandler
    Public Event HalloRecordSet As HalloRecordSetEventHandler
    Public Event HalloRecord As HalloRecordEventHandler
    Public Event HalloRS As HalloRSEventHandler
    Public Event IndexChange As IndexChangeEventHandler
    Public Event RecordChange As RecordChangeEventHandler
    Public Event Packed As PackedEventHandler

    Dim mDisposed As Boolean
    Dim mKettenFile As FileStream
    Dim mOpenKette As Int32
    Dim mKettenInhalt(,) As String
    Dim mOffset_Naechst As Int32
    Dim mPointerFLang As Int32
    Dim mPointerLang As Int32
    Dim mDontKonvert As Boolean
    Dim qsKey As String
    Dim qsPhysSatz() As Int32
    Dim qsKeyString() As String
    Dim qsComparesEstimated As Int32
    Dim qsComparesCount As Int32
    Private CheckRecords() As Byte

#End Region

#Region "Properties"

    Public ReadOnly Property IsDisposed As Boolean
        Get
            Return mDisposed
        End Get
    End Property

    ''' <summary>
    ''' Zugriff auf den aktuellen Satz in der Datenbank!
    ''' </summary>
    Public Property AktSatzNr As Integer
        Get
            Return mAktSatz
        End Get
        Set(ByVal Value As Integer)
            ' No range check here; GetField does its own bounds check on the record number it is
            ' given.
            mAktSatz = Value
        End Set
    End Property

    Public ReadOnly Property Control() As clsControl
        Get
            Return mControl
        End Get
    End Property

#End Region

#Region "Constructor & Destructor"

    ''' <summary>
    ''' Used only by the public constructors, which chain to it.
    ''' </summary>
    Private Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Verbindung zur WorkshopDB-Datenbank herstellen (vorhandene DB)
    ''' </summary>
    ''' <param name="DBName">Name der Datenbank</param>
    Public Sub New(ByVal DBName As String)
        Me.New(DBName, False, False)
    End Sub

    ''' <summary>
    ''' Verbindung zur WorkshopDB-Datenbank herstellen (vorhandene DB)
    ''' </summary>
    ''' <param name="DBName">Name der Datenbank</param>
    ''' <param name="IsReadOnly">Zugriff nur lesend</param>
    ''' <param name="SingleUse">Exklusiver Zugriff</param>
    Public Sub New(ByVal DBName As String, ByVal IsReadOnly As Boolean, ByVal SingleUse As Boolean)
        Me.New(DBName, Nothing, IsReadOnly, SingleUse)
    End Sub

    ''' <summary>
    ''' Verbindung zur WorkshopDB-Datenbank mit Record-Zugriff herstellen (vorhandene DB)
    ''' </summary>
    ''' <param name="DBName">Name der Datenbank</param>
    ''' <param name="RecordType">Typ des Recordsatzes</param>
    ''' <param name="IsReadOnly">Öffnen im Nur-Lese-Modus</param>
    ''' <param name="SingleUse">Den Record im Update-Lese-Modus öffnen</param>
    Public Sub New(ByVal DBName As String, ByVal RecordType As Type, ByVal IsReadOnly As Boolean, ByVal SingleUse As Boolean)
        ' An empty DBName leaves the object with Valid False and no error code.
        Me.New()
        If Len(DBName) > 0 Then
            ' The suffix check ignores case, so a name ending in ".dbd" gets no second
            ' extension.
            If Not DBName.EndsWith(".DBD", StringComparison.InvariantCultureIgnoreCase) Then DBName += ".DBD"
            ' The ".DBD" name is checked as a folder. If it is missing, mError is set to 53 and
            ' Valid stays False, with no exception. Only a failing Oeffne throws.
            If clsRtm.ExistFolder(DBName) Then
                If Oeffne(DBName, IsReadOnly, SingleUse) <> 0 Then
                    Throw New FileNotFoundException("Die Datenbank """ & DBName & """ kann nicht geöffnet werden")
                End If
                Valid = True
                mRecordType = RecordType
            Else
                mError = 53
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Reads mPfad, so the path must be set before the call. Returns True only when the data file
    ''' opens, or when a read-only database has no count file. Every other outcome leaves an error
    ''' code in mError and returns False.
    ''' </summary>
    Private Function Init() As Boolean

        Dim Count As Int32
        Dim Total As Int32
        Dim ok As Boolean

        mControl = New clsControl(clsRtm.MakePath(mPfad, "Control.wsd"))

        With mControl
            If .Valid Then
                IstUnicode = .IstUnicode
                GesamtSatzLaenge = .GesamtSatzlaenge
                Total = .Felder
                ' Felder + 1 slots, so fields can be indexed 1 to Felder directly.
                ReDim mDataField(Total)

                mAutowertFeld = .AutowertFeld
                If mAutowertFeld > 0 Then mAutowertLang = .Feld(mAutowertFeld).Laenge
                If .AnzahlMemos > 0 Then
                    ReDim mMemoPointer(.AnzahlMemos)
                End If

                If mControl.MaxRecords > MAX_INT Then
                    mDBTyp = DB_GROSS
                Else
                    mDBTyp = DB_KLEIN
                End If

                ' CountFile keeps only a stream that opened, so the call at the next step tries
                ' again, this time with the read-only binary mode set here.
                If CountFile() Is Nothing AndAlso Not mReadOnly Then
                    mReadOnly = True
                    mFileMode = clsRtm.FileModes.FILEMODE_BINARY_RO
                End If

                If CountFile() IsNot Nothing Then
                    ' An empty count file is treated as zero records, and UpdateCount is called to
                    ' write that count.
                    If CountFile().Length = 0 Then
                        mAnzahlDSaetze = 0
                        UpdateCount()
                    End If

                    ' This first DataFile call also runs its Unicode detection, which overwrites
                    ' the IstUnicode value copied above.
                    If DataFile() IsNot Nothing Then
                        Total = .Indizes
                        ReDim mIndexFile(Total)

                        If mDBTyp = DB_GROSS Then
                            ReDim mHeader(Total)
                            For Count = LBound(mHeader) To UBound(mHeader)
                                mHeader(Count) = New DB_MNode
                            Next
                            ReDim mHeaderDirty(Total)
                        End If

                        If Not mDBShared Then
                            If clsRtm.DriveType(mPfad) = IO.DriveType.Network Then
                                ReadSaetze()
                                ' One cache slot per 400 \ Total records. With 4 indexes and
                                ' 25000 records: 400 \ 4 = 100 and 25000 \ 100 = 250 slots,
                                ' then clamped to 100..65536. Both divisors are kept at 1 or
                                ' more, so no division is by zero.
                                mNodeCacheSize = mAnzahlDSaetze \ Math.Max(1, 400 \ Math.Max(1, Total))
                                If mNodeCacheSize < MINCACHESIZE Then
                                    mNodeCacheSize = MINCACHESIZE
                                ElseIf mNodeCacheSize > MAXCACHESIZE Then
                                    mNodeCacheSize = MAXCACHESIZE
                                End If
                                ReDim mNodeCache(mNodeCacheSize)
                                For Count = LBound(mNodeCache) To UBound(mNodeCache)
                                    mNodeCache(Count) = New DB_INode
                                Next
                                ReDim mNodeCacheState(mNodeCacheSize)
                            End If
                        End If

                        If mAutowertFeld > 0 Then
                            ' The auto-value file is seeded only when the database is writable and
                            ' that file is still empty.
                            If Not mFileMode = clsRtm.FileModes.FILEMODE_BINARY_RO Then
                                If Autowertfile() IsNot Nothing Then
                                    If Autowertfile().Length = 0 Then
                                        ReadSaetze()
                                        Count = 0
                                        If mAnzahlDSaetze > 0 Then
                                            ' Takes the auto-value field of the last record in
                                            ' that field's index order. With 120 records and a
                                            ' last value that is not positive, the count 120 is
                                            ' written instead; with no records at all, 0 is
                                            ' written.
                                            Count = clsRtm.IntVal(Me.GetField(Me.Records.Index(mAutowertFeld).MoveLast.Satznummer, mAutowertFeld))
                                            If Not Count > 0 Then
                                                Count = mAnzahlDSaetze
                                            End If
                                        End If
                                        clsRtm.PutAPI(Autowertfile, 0L, Count)

                                    End If
                                End If
                            End If
                        End If
                        ok = True
                    Else
                        mError = 70
                    End If
                Else
                    ' A read-only database without a count file opens as an empty one with zero
                    ' records.
                    If mReadOnly Then
                        mAnzahlDSaetze = 0
                        ok = True
                    Else
                        mError = 70
                    End If
                End If
            Else
                mError = 52
            End If
        End With
        Return ok
    End Function

    ''' <summary>
    ''' Returns Nothing when the control defines no auto-value field, and otherwise opens
    ''' Autowert.wsd once with the current file mode and sharing flag.
    ''' </summary>
    Private Function Autowertfile() As System.IO.FileStream
        If mAutowertFeld > 0 Then
            If mAutowertFile Is Nothing Then mAutowertFile = clsRtm.DB_Open(clsRtm.MakePath(mPfad, "Autowert.wsd"), mFileMode, mDBShared, 0, -1)
        End If
        Return mAutowertFile
    End Function

    ''' <summary>
    ''' Opened read-only or writable and shared or not, according to mReadOnly and mDBShared.
    ''' Unicode detection runs only on a successful first open.
    ''' </summary>
    Private Function DataFile() As System.IO.FileStream
        If mDataFile Is Nothing Then
            mDataFile = clsRtm.OpenBinaryAPIStream(clsRtm.MakePath(mPfad, "Data.wsd"), mReadOnly, mDBShared)
            If mDataFile IsNot Nothing AndAlso mDataFile.Length >= 6 Then
                Dim ub(3) As Byte
                mDataFile.Seek(2, SeekOrigin.Begin)
                mDataFile.Read(ub, 0, 4)
                ' Needs at least 6 bytes. A byte below 10 at offset 3 or 5 marks the data file
                ' as two bytes per character. This sets mControl.IstUnicode and the
                ' IstUnicode field copied in Init.
                mControl.IstUnicode = ub(1) < 10 OrElse ub(3) < 10
                IstUnicode = mControl.IstUnicode
            End If
        End If
        Return mDataFile
    End Function

    ''' <summary>
    ''' Reopened on each call until an open succeeds, because only a stream that opened is cached.
    ''' </summary>
    Private Function CountFile() As FileStream
        If mCountFile Is Nothing Then mCountFile = clsRtm.DB_Open(clsRtm.MakePath(mPfad, "Count.wsd"), mFileMode, mDBShared, 0, -1)
        Return mCountFile
    End Function

    ''' <summary>
    ''' Gibt den Inhalt des angesprochenen Feldes zurück
    ''' </summary>
    ''' <param name="SatzNummer">Physikalische Satznummer</param>
    ''' <param name="FeldNummer">Zu liefernden Wert des angesprochenen Feldes</param>
    ''' <remarks>
    ''' Eine kapselnde Funktion über GetAPI und der Prüfung FeldNummer = 0
    ''' </remarks>
    Public Function GetField(ByVal SatzNummer As Int32, ByVal FeldNummer As Int32) As String
        Dim sReturn As String = String.Empty
        ' Record numbers are 1-based and may not pass the current record count. Out-of-range
        ' input returns an empty string and sets mError.
        ' While Update re-sorts a flat index (mIndexNr negative) the count is one lower for the
        ' search, but the last record must still be readable for the key comparison.
        If SatzNummer <= 0 OrElse SatzNummer > mAnzahlDSaetze - If(mIndexNr < 0, -1, 0) Then
            mError = DBERR_BADRECORD
            Return String.Empty
        End If
        ' Field 0 is allowed and reads the single character at the start of the record.
        If FeldNummer < 0 OrElse FeldNummer > mControl.Felder Then
            mError = DBERR_BADFIELDNR
            Return sReturn
        End If
        If FeldNummer = 0 Then
            sReturn = clsRtm.GetAPI(DataFile, (SatzNummer - 1) * GesamtSatzLaenge, 1, IstUnicode)
            sReturn = RTrim(sReturn)
        Else
            With Me.mControl.Feld(FeldNummer)
                ' Each record holds one leading position before its fields, so the stride is
                ' SatzLaenge + 1. For example, SatzLaenge 49, record 3 and Position 10 give 2 * 50
                ' + 10 + 1 = 111.
                sReturn = clsRtm.GetAPI(DataFile, ((SatzNummer - 1) * (mControl.SatzLaenge + 1)) + .Position + 1, .Laenge, IstUnicode)
                If sReturn.Length > 0 Then
                    If .IsUTF8 Then
                        ' Only values that start with "~" are converted from UTF-8, after the
                        ' marker is removed; other UTF-8 field values are returned as stored.
                        If sReturn(0) = "~"c Then sReturn = clsRtm.UTF8ToAnsi(sReturn.Substring(1))
                    ElseIf .IsUnicode Then

                    End If
                End If
                ' Alpha fields are padded on the right and other fields on the left, so each is
                ' trimmed only on its padded side.
                If .IsAlpha Then                                            'NEW: 7/20/2001
                    sReturn = RTrim(sReturn)
                Else
                    sReturn = LTrim(sReturn)
                    If .Datentyp = Declarations.eEditfieldTypen.typDATUM Then     'NEW: 8/1/2001
                        ' A date stored as "J" followed by a number is converted by Kalenderday,
                        ' so "J45" becomes Kalenderday(45). CInt throws if the text after the "J"
                        ' is not numeric.
                        If Left(sReturn, 1) = "J" Then
                            sReturn = clsCommon.Kalenderday(CInt(Mid(sReturn, 2)))
                        End If
                    End If
                End If
            End With
        End If
        Return sReturn
    End Function

End Class
