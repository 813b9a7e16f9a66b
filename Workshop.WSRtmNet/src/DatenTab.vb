' Keeps a table of typed columns in memory and mirrors it to a text file. The constructor maps
' each column to an integer, double or string slot from a string of type letters, and rows live in
' three 2D arrays indexed by that slot and a 1-based row number. Readers call CheckState, which at
' most every five seconds (or on every call with SyncAlways) reloads the file through LiesDaten
' when its timestamp has moved and no local edits are pending. Edits stay in memory and set
' mChanged until SchreibDaten rewrites the whole file through a temp file, while a synced Add
' appends one record directly. Column totals are cached per column and kept in step by Add,
' RemoveRange and the setters.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
<ComVisible(False)>
    Public Class DatenTab
    Inherits WSDispose
    ''' <summary>
    ''' Column kind stored in mType(0, column); it selects which of mLong, mDouble or mString holds
    ''' that column.
    ''' </summary>
    Private Enum eDatentypen
        typString = 0
        typLong = 1
        typDouble = 2
    End Enum
    <ComVisible(False)>
    Public Enum Encodings
        ANSI1252 = 1252
        UTF7 = 65000
        UTF8 = 65001
        UTF16LE = 1200
        UTF16BE = 1201
        UTF32LE = 12000
        UTF32BE = 12001
        CP850 = 850
    End Enum

    ''' <summary>
    ''' True while memory holds edits not yet in the file; CheckState never reloads while it is set,
    ''' so local edits win over external changes to the file.
    ''' </summary>
    Private mChanged As Boolean
    Private mDatei As String
    ''' <summary>
    ''' Set by LiesDaten when the file ends partway through a record; Okay returns its inverse.
    ''' </summary>
    Private mDefekt As Boolean
    Private mDouble(,) As Double
    Private ReadOnly mDoubleTypes As Integer
    Private mEncrypted As Boolean
    Private ReadOnly mFieldSeparator As String
    ''' <summary>
    ''' Modification time of the file as last read or written here; CheckState reloads when the
    ''' file's current time differs from it.
    ''' </summary>
    Private mFileTime As Date
    Private mLong(,) As Integer
    Private ReadOnly mLongTypes As Integer
    Private ReadOnly mNullistLeer As Boolean
    Private mRecords As Integer
    Private mSensible As Boolean
    ''' <summary>
    ''' Highest column index (column count minus one), so loops run 0 To mSpalten and public 1-based
    ''' column numbers map to Spalte - 1.
    ''' </summary>
    Private ReadOnly mSpalten As Integer
    Private mString(,) As String
    Private ReadOnly mStringTypes As Integer
    ''' <summary>
    ''' Cached per-column totals for Summe; an entry counts only while the matching mSummeValid flag
    ''' is True, and Resize(0) resets both arrays.
    ''' </summary>
    Private mSumme() As Double
    Private mSummeValid() As Boolean
    Private ReadOnly mSyncAlways As Boolean
    ''' <summary>
    ''' Time of the last file check or write; CheckState skips work within five seconds of it. Its
    ''' default year-1 value also shows the file has never been checked, which the Encoding and
    ''' Encrypted setters test.
    ''' </summary>
    Private mTimeStamp As Date
    ''' <summary>
    ''' Row 0 holds the column kind (eDatentypen), row 1 the column's index within that kind's
    ''' array; e.g. types "SLD" give columns 0, 1, 2 the pairs (0,0), (1,0), (2,0).
    ''' </summary>
    Private mType(,) As Integer
    ''' <summary>
    ''' Chooses the file layout: True writes one comma-separated line per record with string fields
    ''' in quotes, False writes each field on its own line.
    ''' </summary>
    Private ReadOnly mUseWriteMethod As Boolean
    Private MyCrypt As clsWSCrypt
    Private mEncoding As Encodings
    ''' <summary>
    ''' Raised after a reload or an emptying by CheckState, after a synced Clear or Add, after a
    ''' partial RemoveRange, and by Signal.
    ''' </summary>
    Public Event Change()
    Public ReadOnly Property Datei As String
        Get
            Return mDatei
        End Get
    End Property
    Public ReadOnly Property Okay As Boolean
        Get
            ' May reload the file first, so a defect found during that reload is already reflected
            ' in the result.
            CheckState()
            Return Not (mDefekt)
        End Get
    End Property
    Public ReadOnly Property Count As Integer
        Get
            CheckState()
            Return mRecords
        End Get
    End Property
    Public ReadOnly Property Spalten As Integer
        Get
            ' Returns the column count, since mSpalten is the upper index.
            Return mSpalten + 1
        End Get
    End Property
    Public ReadOnly Property Changed As Boolean
        Get
            ' Refreshes from the file as a side effect; Dirty reads the same flag without that
            ' check.
            CheckState()
            Return mChanged
        End Get
    End Property
    ''' <summary>
    ''' Lets callers set or clear the unsaved flag directly; clearing it stops DisposeWS from
    ''' writing and lets CheckState replace memory with the file.
    ''' </summary>
    Public Property Dirty As Boolean
        Get
            Return mChanged
        End Get
        Set(value As Boolean)
            mChanged = value
        End Set
    End Property
    ''' <summary>
    ''' Picks how SchreibDaten replaces the file: True (the constructor default) deletes it via
    ''' clsRtm.SecureKillThis and then moves the temp file in, False uses clsRtm.WSReplaceFile.
    ''' </summary>
    Public Property Sensible As Boolean
        Get
            Return mSensible
        End Get
        Set(value As Boolean)
            mSensible = value
        End Set
    End Property
    Public Property Encoding As Encodings
        Get
            If (mEncoding = 0) Then
                mEncoding = Encodings.ANSI1252
            End If
            Return mEncoding
        End Get
        Set(value As Encodings)
            If (mEncoding <> value) Then
                mEncoding = value
                ' Marks the table changed only once the file has been checked or written
                ' (mTimeStamp past its default), so setting the encoding right after construction
                ' does not force a rewrite.
                mChanged = (mTimeStamp.Year > 1)
            End If
        End Set
    End Property
    Public Property Encrypted As Boolean
        Get
            Return mEncrypted
        End Get
        Set(value As Boolean)
            If (value <> mEncrypted) Then
                mEncrypted = value
                ' Keeps or creates the crypt helper when encryption is switched on; Encrypt and
                ' Decrypt also create it on demand.
                If (mEncrypted) Then
                    If (MyCrypt Is Nothing) Then
                        MyCrypt = New clsWSCrypt()
                    End If
                Else
                    MyCrypt = Nothing
                End If
                ' Switching encryption changes what is written, so a rewrite is flagged under the
                ' same mTimeStamp rule as Encoding.
                mChanged = (mTimeStamp.Year > 1)
            End If
        End Set
    End Property
    Public Property Item(Zeile As Integer, Spalte As Integer) As String
        Get
            Dim Type As Integer
            Dim Wert As String

            Wert = String.Empty
            CheckState()
            ' Row and column are 1-based; anything outside 1..Count and 1..Spalten yields an empty
            ' string instead of an error.
            If (Zeile > 0 AndAlso (Zeile <= mRecords AndAlso Spalte > 0 AndAlso (Spalte <= mSpalten + 1))) Then
                Type = Me.mType(1, Spalte - 1)
                Select Case Me.mType(0, Spalte - 1)
                    Case eDatentypen.typLong
                        Wert = CStr(mLong(Type, Zeile))
                    Case eDatentypen.typDouble
                        ' With mNullistLeer, a zero double reads as Nothing rather than a
                        ' formatted zero.
                        If (Me.mNullistLeer AndAlso mDouble(Type, Zeile) = 0) Then
                            Wert = Nothing
                        Else
                            ' Runden fills Wert with the stored double rounded to
                            ' clsCommon.Curr_Digits.
                            clsRtm.Runden(clsCommon.Curr_Digits, mDouble(Type, Zeile), Wert)
                        End If
                    Case eDatentypen.typString
                        Wert = mString(Type, Zeile)
                End Select
            End If
            Return Wert
        End Get
        Set(value As String)
            Dim Type As Integer

            CheckState()
            ' Out-of-range positions are ignored silently. Only memory changes here; the file is
            ' written later by Commit, a synced Add or Clear, or disposal.
            If (Zeile > 0 AndAlso (Zeile <= mRecords AndAlso Spalte > 0 AndAlso (Spalte <= mSpalten + 1))) Then
                Type = Me.mType(1, Spalte - 1)
                Select Case Me.mType(0, Spalte - 1)
                    Case eDatentypen.typLong
                        ' Text is converted to the column's kind: IntVal for integer columns,
                        ' WSVal plus rounding to Curr_Digits for doubles, so a parsed 1.2345 with
                        ' 2 digits stores 1.23.
                        mLong(Type, Zeile) = clsRtm.IntVal(value)
                    Case eDatentypen.typDouble
                        mDouble(Type, Zeile) = Math.Round(clsRtm.WSVal(value), clsCommon.Curr_Digits)
                    Case eDatentypen.typString
                        mString(Type, Zeile) = value
                End Select
                ' The cached total of this column no longer matches, so Summe will recompute it.
                mSummeValid(Spalte - 1) = False
                mChanged = True
            End If
        End Set
    End Property
    Public Property Value(Zeile As Integer, Spalte As Integer) As Double

        Get
            Dim Type As Integer

            CheckState()
            Value = 0
            ' Out-of-range positions return 0.
            If (Zeile > 0 AndAlso (Zeile <= mRecords AndAlso Spalte > 0 AndAlso (Spalte <= mSpalten + 1))) Then
                Type = Me.mType(1, Spalte - 1)
            Else
                Return Value
            End If
            Select Case Me.mType(0, Spalte - 1)
                Case eDatentypen.typLong
                    Value = mLong(Type, Zeile)
                Case eDatentypen.typDouble
                    Value = mDouble(Type, Zeile)
                Case eDatentypen.typString
                    ' String columns are read through WSVal, so numeric text can be used as a
                    ' number.
                    Value = clsRtm.WSVal(mString(Type, Zeile))
            End Select
        End Get

        Set(value As Double)
            Dim Type As Integer

            CheckState()
            If (Zeile > 0 AndAlso (Zeile <= mRecords AndAlso Spalte > 0 AndAlso (Spalte <= mSpalten + 1))) Then
                Type = Me.mType(1, Spalte - 1)
                Select Case Me.mType(0, Spalte - 1)
                    Case eDatentypen.typLong
                        ' CInt rounds to the nearest integer with halves to even (2.5 becomes 2,
                        ' 3.5 becomes 4) and throws OverflowException outside the Integer range.
                        mLong(Type, Zeile) = CInt(value)
                    Case eDatentypen.typDouble
                        mDouble(Type, Zeile) = value
                    Case eDatentypen.typString
                        ' Stored as text with two decimals via WSStr, regardless of Curr_Digits.
                        mString(Type, Zeile) = clsRtm.WSStr(value, 2, False, False)
                End Select
                mSummeValid(Spalte - 1) = False
                mChanged = True
            End If

        End Set
    End Property
    Public ReadOnly Property Record(Zeile As Integer) As String()

        Get
            Dim RC As String()
            Dim Spalte As Integer
            Dim Type As Integer

            RC = Nothing
            CheckState()
            ' Returns Nothing for a row outside 1..Count; otherwise a 0-based array with one
            ' string per column.
            If (Zeile > 0 AndAlso Zeile <= mRecords) Then
                ReDim RC(mSpalten)
                For Spalte = 0 To mSpalten
                    Type = Me.mType(1, Spalte)
                    Select Case Me.mType(0, Spalte)
                        Case eDatentypen.typLong
                            RC(Spalte) = CStr(mLong(Type, Zeile))
                        Case eDatentypen.typDouble
                            If (Me.mNullistLeer AndAlso mDouble(Type, Zeile) = 0) Then
                                RC(Spalte) = Nothing
                            Else
                                ' Doubles are formatted with WSStr here, while Item uses Runden;
                                ' both use Curr_Digits decimals.
                                RC(Spalte) = clsRtm.WSStr(mDouble(Type, Zeile), clsCommon.Curr_Digits, False, False)
                            End If
                        Case eDatentypen.typString
                            RC(Spalte) = mString(Type, Zeile)
                    End Select
                Next Spalte
            End If

            Return RC
        End Get
    End Property
    ''' <summary>
    ''' Only sets up the column layout; the file is read on the first CheckState, because mFileTime
    ''' starts at its default and mTimeStamp starts far in the past, so the first check is neither
    ''' throttled nor skipped.
    ''' </summary>
    Public Sub New(Datei As String, Spalten As Integer, Optional Typen As String = Nothing, Optional SyncAlways As Boolean = False, Optional UseWriteMethod As Boolean = False, Optional ByVal Encrypted As Boolean = False)
        Dim sTyp As String
        Dim Spalte As Integer

        mDatei = Datei

        mSpalten = Spalten - 1
        ReDim mType(1, mSpalten)
        For Spalte = 0 To mSpalten
            ' Mid$ returns an empty string past the end of Typen or when Typen is Nothing, so
            ' missing letters default to string columns; e.g. Typen "LD" with 4 columns gives
            ' long, double, string, string.
            sTyp = Mid$(Typen, Spalte + 1, 1)
            Select Case sTyp
                Case "L"
                    mType(0, Spalte) = DatenTab.eDatentypen.typLong
                    mType(1, Spalte) = mLongTypes
                    ' Each kind counts its own columns, and that count becomes the first dimension
                    ' of the kind's array in Resize.
                    mLongTypes += 1
                Case "D"
                    mType(0, Spalte) = DatenTab.eDatentypen.typDouble
                    mType(1, Spalte) = mDoubleTypes
                    mDoubleTypes += 1
                Case Else
                    mType(0, Spalte) = DatenTab.eDatentypen.typString
                    mType(1, Spalte) = mStringTypes
                    mStringTypes += 1
            End Select
        Next Spalte
        ' Allocates the arrays with only the unused row 0 and zeroed, invalid column sums.
        Me.Resize(0)
        mSyncAlways = SyncAlways
        mUseWriteMethod = UseWriteMethod
        mEncrypted = Encrypted
        mSensible = True
        mFieldSeparator = ","
    End Sub
    ''' <summary>
    ''' Arrays are sized 0 To Anzahl and row 0 is never used, so rows are 1-based. ReDim Preserve
    ''' keeps existing rows and drops rows past Anzahl; only the last dimension changes, which
    ''' Preserve requires.
    ''' </summary>
    Private Sub Resize(Anzahl As Integer)
        mRecords = Anzahl
        If (mLongTypes > 0) Then
            ReDim Preserve mLong(mLongTypes - 1, mRecords)
        End If
        If (mDoubleTypes > 0) Then
            ReDim Preserve mDouble(mDoubleTypes - 1, mRecords)
        End If
        If (mStringTypes > 0) Then
            ReDim Preserve mString(mStringTypes - 1, mRecords)
        End If
        ' Only an empty table resets the sum cache; any other size change leaves cached sums to
        ' the callers that keep them current.
        If (mRecords = 0) Then
            ReDim mSumme(mSpalten)
            ReDim mSummeValid(mSpalten)
        End If
    End Sub
    ''' <summary>
    ''' Returns the number of rows removed. With Sync (the default) or SyncAlways, SchreibDaten runs
    ''' with zero rows, which deletes the file instead of writing an empty one; otherwise the empty
    ''' state waits as a pending change and Change is not raised.
    ''' </summary>
    Public Function Clear(Optional Sync As Boolean = True) As Integer
        CheckState()
        Clear = mRecords
        Me.Resize(0)
        If (Sync OrElse mSyncAlways) Then
            SchreibDaten()
            RaiseEvent Change()
        Else
            mChanged = True
        End If
    End Function
    Public Function RemoveRange(VonZeile As Integer, BisZeile As Integer) As Integer
        Dim Spalte As Integer
        Dim Zeile As Integer
        Dim Typ As Integer
        Dim Type As Integer
        Dim Count As Integer

        CheckState()
        RemoveRange = 0
        ' Any invalid range (start below 1 or beyond Count, end before start or beyond Count)
        ' leaves the table untouched.
        If (VonZeile > 0) Then
            If (VonZeile <= mRecords) Then
                If (BisZeile >= VonZeile) Then
                    If (BisZeile <= mRecords) Then
                        ' Removing every row goes through Clear, which writes to the file by
                        ' default even without SyncAlways.
                        If (VonZeile = 1 AndAlso BisZeile = mRecords) Then
                            Me.Clear()
                        Else
                            Count = BisZeile - VonZeile + 1
                            ' Count is the number of rows removed; mRecords shrinks before the
                            ' loops so the shift below ends at the new last row.
                            mRecords -= Count
                            ' Valid cached sums are reduced by the removed values before those
                            ' rows are overwritten; doing this after the shift would subtract the
                            ' wrong rows.
                            For Spalte = 0 To mSpalten
                                If (Me.mSummeValid(Spalte)) Then
                                    Typ = mType(0, Spalte)
                                    Type = mType(1, Spalte)
                                    For Zeile = VonZeile To BisZeile
                                        Select Case Typ
                                            Case eDatentypen.typLong
                                                mSumme(Spalte) -= mLong(Type, Zeile)
                                            Case eDatentypen.typDouble
                                                mSumme(Spalte) -= mDouble(Type, Zeile)
                                        End Select
                                    Next Zeile
                                End If
                            Next Spalte
                            ' Moves each later row up by Count; e.g. with 10 rows and removal of
                            ' 3..5, rows 6..10 land in 3..7. The old tail slots stay allocated
                            ' until the next Resize.
                            For Zeile = VonZeile To mRecords
                                If (mLongTypes > 0) Then
                                    For Type = 0 To mLongTypes - 1
                                        mLong(Type, Zeile) = mLong(Type, Zeile + Count)
                                    Next Type
                                End If
                                If (mDoubleTypes > 0) Then
                                    For Type = 0 To mDoubleTypes - 1
                                        mDouble(Type, Zeile) = mDouble(Type, Zeile + Count)
                                    Next Type
                                End If
                                If (mStringTypes > 0) Then
                                    For Type = 0 To mStringTypes - 1
                                        mString(Type, Zeile) = mString(Type, Zeile + Count)
                                    Next Type
                                End If
                            Next Zeile
                            ' Without SyncAlways the removal stays in memory, but Change is raised
                            ' either way.
                            If (Me.mSyncAlways) Then
                                SchreibDaten()
                            Else
                                mChanged = True
                            End If
                            RaiseEvent Change()
                        End If
                    End If
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Rewrites the whole file from memory now, whether or not anything changed.
    ''' </summary>
    Public Sub Commit()
        SchreibDaten()
    End Sub
    Public Function Remove(Zeile As Integer) As Integer
        Remove = RemoveRange(Zeile, Zeile)
    End Function
    Public Function Insert(Zeile As Long, ByRef Daten() As String, Optional Sync As Boolean = True) As Long
    End Function
    Public Function VarAdd(ParamArray Daten() As Object) As Integer
        Dim SDaten() As String
        Dim UBoundSpalten As Integer
        Dim Spalte As Integer

        ' Arguments beyond the column count are dropped; missing ones stay Nothing and become
        ' empty fields.
        UBoundSpalten = UBound(Daten)
        If (UBoundSpalten > mSpalten) Then
            UBoundSpalten = mSpalten
        End If
        ReDim SDaten(mSpalten)
        ' An argument that CStr cannot convert leaves its field Nothing instead of failing the
        ' call.
        On Error Resume Next
        For Spalte = 0 To UBoundSpalten
            SDaten(Spalte) = CStr(Daten(Spalte))
        Next Spalte
        On Error GoTo 0
        ' Uses Add's default Sync, so the row goes straight to the file when one is set.
        VarAdd = Me.Add(SDaten)
    End Function
    Public Function Add(ByRef Daten() As String, Optional Sync As Boolean = True) As Integer
        Dim Value As String = String.Empty
        Dim UBoundSpalten As Integer
        Dim bOK As Boolean
        Dim swDatei As StreamWriter = Nothing
        Dim Spalte As Integer
        Dim Type As Integer
        Dim sb As StringBuilder = Nothing

        ' Syncing needs a file name; with none, Add only appends in memory.
        Sync = (Sync OrElse mSyncAlways) AndAlso Len(mDatei) > 0
        If (Sync) Then
            ' Forces a fresh check before appending, so a changed file is reloaded first and the
            ' new row lands after its current rows.
            CheckState(True)
            swDatei = clsRtm.OpenAppend(mDatei)
            bOK = (swDatei IsNot Nothing)
        Else
            bOK = True
        End If
        If Not (bOK) Then
            ' Error 75 is raised before any in-memory change, so a failed open leaves the table as
            ' it was.
            Err.Raise(75, TypeName(Me) & ".Add", "Die Datei """ & mDatei & """ kann nicht zum Hinzufügen geöffnet werden.")
        End If
        mRecords += 1
        Me.Resize(mRecords)
        UBoundSpalten = UBound(Daten)
        If (Sync) Then
            sb = New StringBuilder
        End If
        For Spalte = 0 To mSpalten
            Type = Me.mType(1, Spalte)
            ' Fields beyond the end of Daten become empty.
            If (Spalte <= UBoundSpalten) Then
                Value = Daten(Spalte)
            Else
                Value = Nothing
            End If
            ' Empty fields store 0 or Nothing and are written as empty text; non-empty ones are
            ' parsed into the column's kind.
            If Len(Value) > 0 Then
                Select Case Me.mType(0, Spalte)
                    Case eDatentypen.typLong
                        mLong(Type, mRecords) = clsRtm.IntVal(Value)
                        ' Updates the cached total in place only while it is valid; an invalid
                        ' cache is left for Summe to rebuild.
                        If Me.mSummeValid(Spalte) Then
                            mSumme(Spalte) += mLong(Type, mRecords)
                        End If
                    Case eDatentypen.typDouble
                        mDouble(Type, mRecords) = clsRtm.WSVal(Value)
                        If Me.mSummeValid(Spalte) Then
                            mSumme(Spalte) += mDouble(Type, mRecords)
                        End If
                        If (Me.mNullistLeer AndAlso mDouble(Type, mRecords) = 0.0R) Then
                            Value = Nothing
                        Else
                            ' Value is replaced by the rounded form so the file line matches
                            ' memory; integer and string fields are written as given.
                            clsRtm.Runden(clsCommon.Curr_Digits, mDouble(Type, mRecords), Value)
                        End If
                    Case eDatentypen.typString
                        mString(Type, mRecords) = Value
                End Select
            Else
                Select Case Me.mType(0, Spalte)
                    Case eDatentypen.typLong
                        mLong(Type, mRecords) = 0
                    Case eDatentypen.typDouble
                        mDouble(Type, mRecords) = 0
                    Case eDatentypen.typString
                        mString(Type, mRecords) = Nothing
                End Select
            End If
            If (Sync) Then
                If (mEncrypted) Then
                    ' Each field is encrypted on its own, matching LiesDaten, which decrypts each
                    ' field after reading it.
                    Encrypt(Value)
                End If
                If (Me.mUseWriteMethod) Then
                    If Spalte > 0 Then sb.Append(mFieldSeparator)
                    If (Me.mType(0, Spalte) = eDatentypen.typString) Then
                        ' Only string fields are wrapped in quotes in the comma-separated layout.
                        sb.Append("""" & Value & """")
                    Else
                        sb.Append(Value)
                    End If
                Else
                    ' Fields are separated by line breaks and WriteLine ends the last one, so one
                    ' record spans Spalten lines in this layout.
                    If Spalte > 0 Then sb.Append(vbNewLine)
                    sb.Append(Value)
                End If
            End If
        Next Spalte
        If (Sync) Then
            swDatei.WriteLine(sb)
            swDatei.Flush()
            clsRtm.WS_Close(swDatei)
            ' Earlier unsaved edits are flushed by a full rewrite, which also includes the row
            ' just appended.
            If (mChanged) Then
                SchreibDaten()
            End If
            ' Recording the file time after the write keeps the next CheckState from reloading
            ' this table's own output.
            mFileTime = FileDateTime(mDatei)
            RaiseEvent Change()
            mChanged = False
        Else
            ' Unsynced rows mark the table dirty for a later Commit or disposal.
            mChanged = True
        End If
        ' Returns the 1-based number of the new row.
        Return mRecords
    End Function
    Public Function Summe(Spalte As Integer) As Double
        Dim Zeile As Integer
        ' Integer accumulator: an integer-column total outside the Integer range throws
        ' OverflowException.
        Dim SummeLong As Integer
        Dim SummeDouble As Double
        Dim Type As Integer

        Summe = 0
        ' Column is 1-based; an invalid number raises error 381.
        If (Spalte > 0 AndAlso Spalte <= mSpalten + 1) Then
            CheckState()
            ' Rebuilds the cache only when stale; string columns are never summed, keep the flag
            ' False and return 0.
            If (Me.mSummeValid(Spalte - 1) = False) Then
                Type = Me.mType(1, Spalte - 1)
                Select Case Me.mType(0, Spalte - 1)
                    Case eDatentypen.typLong
                        SummeLong = 0
                        For Zeile = 1 To mRecords
                            SummeLong += mLong(Type, Zeile)
                        Next Zeile
                        mSumme(Spalte - 1) = SummeLong
                        mSummeValid(Spalte - 1) = True
                    Case eDatentypen.typDouble
                        SummeDouble = 0.0R
                        For Zeile = 1 To mRecords
                            SummeDouble += mDouble(Type, Zeile)
                        Next Zeile
                        mSumme(Spalte - 1) = SummeDouble
                        mSummeValid(Spalte - 1) = True
                End Select
            End If
            If (mSummeValid(Spalte - 1) = True) Then
                Summe = mSumme(Spalte - 1)
            End If
        Else
            Err.Raise(381, TypeName(Me) & ".Summe", "Die Spalte " & Spalte & " existiert in dieser Tabelle nicht")
        End If
    End Function
    ''' <summary>
    ''' Only tables with a file name are synchronized. DoIt forces the check; otherwise it runs when
    ''' SyncAlways is set or more than five seconds have passed since the last check or write, so a
    ''' call three seconds after a check returns at once.
    ''' </summary>
    Private Sub CheckState(Optional DoIt As Boolean = False)
        Dim T As Date

        If (Len(mDatei) > 0) Then
            T = Date.Now
            If (DoIt = False AndAlso mSyncAlways = False AndAlso (T - mTimeStamp).TotalSeconds <= 5) Then Exit Sub
            mTimeStamp = T
            If (clsRtm.Exist(mDatei)) Then
                ' Reloads only when the file time moved and there are no local edits; pending
                ' edits are kept and overwrite the file on the next write.
                If (FileDateTime(mDatei) <> mFileTime AndAlso Not mChanged) Then
                    LiesDaten()
                End If
            ElseIf (mRecords > 0 AndAlso Not mChanged) Then
                Me.Resize(0)
                RaiseEvent Change()
            End If
        End If
    End Sub
    Public Sub Signal()
        RaiseEvent Change()
    End Sub
    ''' <summary>
    ''' Replaces all rows with the file's content; each record takes Spalten fields, read as
    ''' separate lines or as comma-separated input depending on mUseWriteMethod.
    ''' </summary>
    Private Sub LiesDaten()
        Dim Zeile As Integer
        Dim PLine As String = String.Empty
        Dim srDatei As WSStreamReader
        Dim Spalte As Integer
        Dim Type As Integer
        Dim babbrechen As Boolean

        srDatei = clsRtm.OpenWSStream(mDatei)
        ' If the file cannot be opened, the current rows stay and no event fires.
        If (srDatei Is Nothing) Then
        Else
            ' The file time is taken before reading so CheckState compares against the version
            ' that was loaded.
            mFileTime = FileDateTime(mDatei)
            Zeile = 0
            Me.Resize(0)
            Try
            Do While srDatei.EndOfStream() = False
                Zeile = Zeile + 1
                ' Grows the arrays one row at a time, preserving rows already read.
                Me.Resize(Zeile)
                For Spalte = 0 To mSpalten
                    ' A record cut short at the end of the file is dropped and the table is
                    ' flagged defective; the outer loop then ends because the stream is at its
                    ' end.
                    If (srDatei.EndOfStream) Then
                        bAbbrechen = True
                        If (bAbbrechen) Then
                            Resize(Zeile - 1)
                        End If
                        mDefekt = True
                        Exit For
                    End If
                    If mUseWriteMethod Then
                        PLine = clsRtm.WS_Input(srDatei)
                    Else
                        PLine = clsRtm.WS_LineInput(srDatei)
                    End If
                    If (mEncrypted) Then Decrypt(PLine)
                    Type = Me.mType(1, Spalte)
                    Select Case Me.mType(0, Spalte)
                        Case eDatentypen.typLong
                            mLong(Type, Zeile) = clsRtm.IntVal(PLine)
                        Case eDatentypen.typDouble
                            mDouble(Type, Zeile) = clsRtm.WSVal(PLine)
                        Case eDatentypen.typString
                            mString(Type, Zeile) = PLine
                    End Select
                Next Spalte
            Loop
            Finally
                ' The reader is closed even when parsing throws.
                clsRtm.WS_Close(srDatei)
            End Try
            ' Memory now matches the file, so nothing is pending.
            mChanged = False
            RaiseEvent Change()
        End If

    End Sub
    ''' <summary>
    ''' Writes the whole table: rows go to a temp file in the target's directory, which then
    ''' replaces the target, so an error while writing rows leaves the old file in place. With zero
    ''' rows no temp file is made and the target is deleted.
    ''' </summary>
    Private Sub SchreibDaten()
        Dim SDaten As String = String.Empty
        Dim swDatei As StreamWriter = Nothing
        Dim Zeile, Spalte As Integer
        Dim lErr As Integer
        Dim sDescr As String = String.Empty
        Dim sSourc As String
        Dim sNewFile As String = String.Empty
        Dim Type As Integer
        Dim sb As StringBuilder

        sb = Nothing
        If (Len(mDatei)) Then
            If (mRecords > 0) Then
                sNewFile = clsRtm.MakePath(clsRtm.PathName(mDatei), clsRtm.TempFileName)
                swDatei = clsRtm.OpenWrite(sNewFile)
                If (swDatei Is Nothing) Then
                    ' Error 322 if the temp file cannot be created.
                    Err.Raise(322, TypeName(Me) & ".SchreibDaten", "Die Datei """ & sNewFile & """ kann nicht zum Schreiben geöffnet werden.")
                Else
                    For Zeile = 1 To mRecords
                        sb = New StringBuilder
                        For Spalte = 0 To mSpalten
                            Type = Me.mType(1, Spalte)
                            Select Case Me.mType(0, Spalte)
                                Case eDatentypen.typLong
                                    SDaten = CStr(mLong(Type, Zeile))
                                Case eDatentypen.typDouble
                                    If (Me.mNullistLeer AndAlso mDouble(Type, Zeile) = 0) Then
                                        SDaten = Nothing
                                    Else
                                        clsRtm.Runden(clsCommon.Curr_Digits, mDouble(Type, Zeile), SDaten)
                                    End If
                                Case eDatentypen.typString
                                    SDaten = mString(Type, Zeile)
                            End Select
                            If (mEncrypted) Then Encrypt(SDaten)
                            If Me.mUseWriteMethod Then
                                If Spalte > 0 Then sb.Append(Me.mFieldSeparator)
                                If (Me.mType(0, Spalte) = eDatentypen.typString) Then
                                    sb.Append("""" & SDaten & """")
                                Else
                                    sb.Append(SDaten)
                                End If
                            Else
                                If Spalte > 0 Then sb.Append(vbNewLine)
                                sb.Append(SDaten)
                            End If
                        Next Spalte
                        ' A write error is captured, the loop stops and the stream is flushed and
                        ' closed before the error is raised again.
                        On Error Resume Next
                        swDatei.WriteLine(sb)
                        lErr = Err.Number
                        If lErr Then
                            sSourc = Err.Source
                            sDescr = Err.Description
                            On Error GoTo 0
                            Exit For
                        End If
                        On Error GoTo 0
                    Next Zeile
                    sb = Nothing
                    swDatei.Flush()
                    clsRtm.WS_Close(swDatei)
                    If lErr Then
                        Err.Raise(lErr, sSourc, sDescr)
                    End If

                End If
            End If
            ' The delete-then-move path runs with Sensible or when there is no temp file (empty
            ' table), in which case the target is removed and nothing takes its place.
            If (mSensible OrElse Len(sNewFile) = 0) Then
                If (clsRtm.Exist(mDatei)) Then
                    On Error Resume Next
                    clsRtm.SecureKillThis(mDatei)
                    lErr = Err.Number
                    sDescr = Err.Description
                    On Error GoTo 0
                    If lErr Then
                        Err.Raise(lErr, TypeName(Me) & ".SchreibDaten", "Die Datei """ & mDatei & """ kann nicht gelöscht werden: " & sDescr)
                    End If
                End If
                If (Len(sNewFile)) Then
                    On Error Resume Next
                    My.Computer.FileSystem.MoveFile(sNewFile, mDatei)
                    lErr = Err.Number
                    sDescr = Err.Description
                    On Error GoTo 0
                    If (lErr) Then
                        Err.Raise(lErr, TypeName(Me) & ".SchreibDaten", "Die Datei """ & sNewFile & """ kann nicht in """ & mDatei & """ umbenannt werden: " & sDescr)
                    End If
                    ' Stores the new file time so CheckState does not reload this write.
                    mFileTime = FileDateTime(mDatei)
                End If
            Else
                ' Otherwise clsRtm.WSReplaceFile swaps the files; a False result raises error 70.
                If Not (clsRtm.WSReplaceFile(mDatei, sNewFile, False)) Then
                    Err.Raise(70, TypeName(Me) & ".SchreibDaten", "Die Datei """ & sNewFile & """ kann nicht in """ & mDatei & """ umbenannt werden.")
                End If
            End If
            ' Restarts the five-second throttle in CheckState and clears the pending flag.
            mTimeStamp = Now
            mChanged = False
        End If
    End Sub
    ''' <summary>
    ''' Empty strings stay empty. A key from clsRtm.Zufall(1, 255) transforms the text via
    ''' clsRtm.Schluessel, the key is stored as the first character, and the result is
    ''' Base64-encoded by MyCrypt, so writes of the same value can differ.
    ''' </summary>
    Private Sub Encrypt(ByRef A As String)
        Dim Key As Integer

        If MyCrypt Is Nothing Then
            MyCrypt = New clsWSCrypt
        End If
        If Len(A) > 0 Then
            Key = clsRtm.Zufall(1, 255)
            A = clsRtm.Schluessel(A, Key)
            A = MyCrypt.Base64(Chr(Key) & A, CType(&H40010001, CryptStringFlags))
        End If
    End Sub
    ''' <summary>
    ''' Reverses Encrypt: decodes Base64, takes the key from the first character, and applies
    ''' clsRtm.Schluessel with that key to the rest; the round trip relies on that call undoing
    ''' itself for the same key.
    ''' </summary>
    Private Sub Decrypt(ByRef A As String)
        Dim Key As Integer

        If MyCrypt Is Nothing Then
            MyCrypt = New clsWSCrypt
        End If
        If Len(A) > 0 Then
            A = MyCrypt.FromBase64(A, CryptStringFlags.CRYPT_STRING_BASE64)
            Key = Asc(A)
            A = Mid$(A, 2)
            A = clsRtm.Schluessel(A, Key)
        End If
    End Sub
    ''' <summary>
    ''' Counts occurrences: finds the first row whose first string column equals Entry, adds a row
    ''' without writing to the file if none matches, then adds one to the first integer column of
    ''' that row. Needs at least one string and one integer column.
    ''' </summary>
    Friend Sub Increment(ByRef Entry As String)
        Dim Line As Integer
        Dim Ok As Boolean
        Dim sAdd(0) As String

        Ok = False
        ' On a match, Exit For leaves Line on that row; otherwise Line is replaced by the row
        ' number Add returns.
        For Line = 1 To mRecords
            If (mString(0, Line) = Entry) Then
                Ok = True
                Exit For
            End If
        Next Line
        If (Ok = False) Then
            sAdd(0) = Entry
            Line = Me.Add(sAdd, False)
        End If
        mLong(0, Line) += 1
        ' Invalidates every column's cached sum, since the counter changed outside Add's
        ' incremental update.
        Array.Clear(mSummeValid, 0, mSummeValid.Length)
        mChanged = True
    End Sub
    ''' <summary>
    ''' On dispose, checks the file and writes pending edits before releasing the arrays; CheckState
    ''' does not reload while edits are pending, so they are not lost.
    ''' </summary>
    Private Sub DatenTab_DisposeWS() Handles MyBase.DisposeWS
        CheckState(True)
        If mChanged Then
            SchreibDaten()
        End If
        mDouble = Nothing
        mLong = Nothing
        mString = Nothing
        mType = Nothing
        mSumme = Nothing
        mSummeValid = Nothing
        MyCrypt = Nothing
    End Sub
    ''' <summary>
    ''' Yields the 1-based column only when it is a string column; other kinds and invalid numbers
    ''' give an empty sequence. As an iterator, CheckState runs when enumeration starts, not when
    ''' the property is read.
    ''' </summary>
    Public ReadOnly Iterator Property Items(Spalte As Integer) As IEnumerable(Of String)
        Get
            Dim Zeile As Integer
            Dim Type As Integer

            CheckState()
            If (Spalte > 0 AndAlso (Spalte <= mSpalten + 1 AndAlso Me.mType(0, Spalte - 1) = eDatentypen.typString)) Then
                Type = Me.mType(1, Spalte - 1)
                ' The upper bound Count is read once, when the loop starts.
                For Zeile = 1 To Count
                    Yield mString(Type, Zeile)
                Next
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as Items, restricted to double columns; values are the stored doubles without
    ''' formatting.
    ''' </summary>
    Public ReadOnly Iterator Property Values(Spalte As Integer) As IEnumerable(Of Double)
        Get
            Dim Zeile As Integer
            Dim Type As Integer

            CheckState()
            If (Spalte > 0 AndAlso (Spalte <= mSpalten + 1 AndAlso Me.mType(0, Spalte - 1) = eDatentypen.typDouble)) Then
                Type = Me.mType(1, Spalte - 1)
                For Zeile = 1 To Count
                    Yield mDouble(Type, Zeile)
                Next
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same pattern for integer columns.
    ''' </summary>
    Public ReadOnly Iterator Property IntValues(Spalte As Integer) As IEnumerable(Of Integer)
        Get
            Dim Zeile As Integer
            Dim Type As Integer

            CheckState()
            If (Spalte > 0 AndAlso (Spalte <= mSpalten + 1 AndAlso Me.mType(0, Spalte - 1) = eDatentypen.typLong)) Then
                Type = Me.mType(1, Spalte - 1)
                For Zeile = 1 To Count
                    Yield mLong(Type, Zeile)
                Next
            End If
        End Get
    End Property

    ''' <summary>
    ''' Yields one Record array per row; each Record call runs CheckState again.
    ''' </summary>
    Public ReadOnly Iterator Property Records As IEnumerable(Of String())
        Get
            For Zeile = 1 To Count
                Yield Me.Record(Zeile)
            Next
        End Get
    End Property

End Class
