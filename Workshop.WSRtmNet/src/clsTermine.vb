''' <summary>
''' Holds a 1-based list of clsTermin appointments from a calendar's record set and keeps it sorted
''' by start minute through clsQuicksort, which calls back into this class's Swap and Compare
''' through iSortHelper. mTermine and mStartzeit are parallel arrays with slot 0 unused, and every
''' change keeps both the same length and order. TerminKalender must be set before Records, because
''' the Records setter does nothing without a calendar and needs the cached field numbers. Change
''' events from the calendar are checked against Keys and Julian to add, remove or keep an entry,
''' then raised again as this class's Change event.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsTermine : Implements iSortHelper
    Implements IDisposable
    ''' <summary>
    ''' Valid entries are at indexes 1 to mAnzahlTermine, ordered by the matching mStartzeit values.
    ''' </summary>
    Private mTermine() As clsTermin
    Private QS As New clsQuicksort
    Private WithEvents mKalender As clsTerminKalender
    ''' <summary>
    ''' Cached sort key for each entry, kept at the same index as mTermine.
    ''' </summary>
    Private mStartzeit() As Integer
    Private mAnzahlTermine As Integer
    ''' <summary>
    ''' Read as fixed 8-character slots by mKalender_Change; empty means no filtering.
    ''' </summary>
    Private mKeys As String
    Private mJulian As Integer
    Private fTermin_ID As Integer
    Private fTermin_Startzeit As Integer

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The calendar is assigned first so the Records setter can resolve appointments and knows
    ''' whether to sort.
    ''' </summary>
    Public Sub New(Kalender As clsTerminKalender, Termine As clsWSRecordSet)
        Me.TerminKalender = Kalender
        Me.Records = Termine
    End Sub

#Region " Properties "
    Public Property TerminKalender As clsTerminKalender
        Get
            Return mKalender
        End Get
        Set(value As clsTerminKalender)
            mKalender = value
            With mKalender
                ' A value above zero means the field exists: fTermin_ID chooses ID or
                ' record-number matching in ItemByID, and fTermin_Startzeit turns on sorting.
                fTermin_ID = .Feldnummer(Declarations.eFeldNummern.fTerminID)
                fTermin_Startzeit = .Feldnummer(Declarations.eFeldNummern.fTerminUhrzeitVon)
            End With
        End Set
    End Property

    Friend Property Records As clsWSRecordSet
        Get
            ' Each call builds a new selection set from the record numbers in the current sorted
            ' order, or returns Nothing when there is no calendar.
            Dim RecordSet As clsWSRecordSet = Nothing
            Dim i As Integer
            If Not mKalender Is Nothing Then
                RecordSet = New clsWSRecordSet(mKalender.DB, mKalender.DB.Control)
                With RecordSet
                    .IsSelection = True
                    If mAnzahlTermine > 0 Then
                        For i = 1 To mAnzahlTermine
                            .InsertRecord(mTermine(i).Record.Satznummer)
                        Next
                    End If
                End With
            End If
            Return RecordSet
        End Get
        Set(value As clsWSRecordSet)
            Dim i As Integer
            ' A Nothing or empty set leaves the current contents unchanged rather than clearing
            ' them.
            If Not mKalender Is Nothing AndAlso Not value Is Nothing AndAlso value.Count > 0 Then
                mAnzahlTermine = value.Count
                ReDim mStartzeit(0 To mAnzahlTermine)
                ReDim mTermine(0 To mAnzahlTermine)
                For i = 1 To mAnzahlTermine
                    ' The appointment object the calendar already holds is reused when there is
                    ' one, so the reference checks in mKalender_Change match it; otherwise a new
                    ' one is built from the record.
                    mTermine(i) = If(mKalender.FindTerminByRecNr(value.Record(i).Satznummer),
                                mKalender.TerminFromRec(value.Record(i)))
                    ' Must follow the assignment above, because StartZeit reads mTermine(i).
                    mStartzeit(i) = StartZeit(i)
                Next
                If fTermin_Startzeit > 0 Then
                    QS.Quicksort(1, mAnzahlTermine, Me, Nothing)
                End If
            End If
        End Set
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As clsTermin
        Get
            ' An index out of range returns Nothing.
            If Index >= 1 And Index <= mAnzahlTermine Then
                Item = mTermine(Index)
            End If
        End Get
    End Property

    Public ReadOnly Property ItemByID(ByVal ID As String) As clsTermin
        Get
            Dim i As Integer
            ItemByID = Nothing
            If Not mKalender Is Nothing Then
                ' The calendar's own lookup is tried first, and the local scan runs only when it
                ' returns Nothing.
                ItemByID = mKalender.FindTermin(ID)
                If ItemByID Is Nothing Then
                    For i = 1 To mAnzahlTermine
                        If fTermin_ID > 0 Then
                            If mTermine(i).ID = ID Then ItemByID = mTermine(i) : Exit For
                        Else
                            ' Val reads leading digits, so "12abc" matches record 12 and a
                            ' non-numeric ID gives 0.
                            If mTermine(i).Record.Satznummer = Val(ID) Then ItemByID = mTermine(i) : Exit For
                        End If
                    Next
                End If
            End If
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Count = mAnzahlTermine
        End Get
    End Property

    Friend Property Keys As String
        Get
            Keys = mKeys
        End Get
        Set(ByVal Value As String)
            mKeys = Value
        End Set
    End Property

    Friend Property Julian As Integer
        Get
            Julian = mJulian
        End Get
        Set(value As Integer)
            mJulian = value
        End Set
    End Property

    ''' <summary>
    ''' Returns 0 for every entry when there is no start-time field, so they all compare equal. A
    ''' negative MinuteStart becomes 9999, so an entry at 480 (08:00) sorts before one with no time.
    ''' </summary>
    Private Function StartZeit(TerminIndex As Integer) As Integer
        Dim Ret As Integer
        If fTermin_Startzeit > 0 Then
            With mTermine(TerminIndex)
                Ret = .MinuteStart
                If Ret < 0 Then
                    Ret = 9999
                End If
            End With
        End If
        Return Ret
    End Function

#End Region


#Region " Methoden "
    Friend Sub Add(NewTermin As clsTermin)
        If Not NewTermin Is Nothing Then
            mAnzahlTermine += 1
            ReDim Preserve mTermine(0 To mAnzahlTermine)
            ReDim Preserve mStartzeit(0 To mAnzahlTermine)
            mTermine(mAnzahlTermine) = NewTermin
            mStartzeit(mAnzahlTermine) = StartZeit(mAnzahlTermine)
            ' Unlike the Records setter, Add always sorts, even without a start-time field.
            QS.Quicksort(1, mAnzahlTermine, Me, Nothing)
        End If
    End Sub

    Friend Sub Remove(Index As Integer)
        If Index > 0 And Index <= mAnzahlTermine Then
            ' Shifts both arrays down together. Removing index 2 of 4 moves 3 to 2 and 4 to 3,
            ' then shrinks the arrays to 3.
            If Index <> UBound(mTermine) Then
                Dim i As Integer
                For i = Index + 1 To UBound(mTermine)
                    mTermine(i - 1) = mTermine(i)
                    mStartzeit(i - 1) = mStartzeit(i)
                Next
            End If
            mAnzahlTermine -= 1
            ReDim Preserve mTermine(0 To mAnzahlTermine)
            ReDim Preserve mStartzeit(0 To mAnzahlTermine)
        End If
    End Sub

    ''' <summary>
    ''' Call after appointment times change, since the cached start minutes are not updated on their
    ''' own.
    ''' </summary>
    Friend Sub Refresh()
        Dim i As Integer
        If mAnzahlTermine > 0 Then
            For i = 1 To mAnzahlTermine
                mStartzeit(i) = StartZeit(i)
            Next
            QS.Quicksort(1, mAnzahlTermine, Me, Nothing)
        End If
    End Sub

    Private WriteOnly Property Suchbegriff As Object Implements iSortHelper.Suchbegriff
        Set(value As Object)
        End Set
    End Property

    ''' <summary>
    ''' Both arrays must be swapped together, or start times would separate from their appointments.
    ''' </summary>
    Private Sub Swap(v1 As Integer, v2 As Integer, ByRef Zusatz As Object) Implements iSortHelper.Swap
        Dim Zwischen1 As Integer
        Dim Zwischen2 As clsTermin
        Zwischen1 = mStartzeit(v1)
        Zwischen2 = mTermine(v1)
        mStartzeit(v1) = mStartzeit(v2)
        mTermine(v1) = mTermine(v2)
        mStartzeit(v2) = Zwischen1
        mTermine(v2) = Zwischen2
    End Sub

    Private Function Compare(Vergleich As Integer, Pivot As Integer, PivotNeu As Declarations.eCompareMethod, ByRef Zusatz As Object) As Declarations.eCompareResults Implements iSortHelper.Compare
        Dim Ret As Declarations.eCompareResults
        ' The sign of the difference (-1, 0 or 1) is cast straight to eCompareResults; 480 against
        ' 9999 gives -1.
        Ret = CType(Math.Sign(mStartzeit(Vergleich) - mStartzeit(Pivot)), Declarations.eCompareResults)
        Return Ret
    End Function

    Private Sub mKalender_Change(Termin As clsTermin) Handles mKalender.Change
        Dim i As Integer
        Dim UpdateTermine As Boolean
        Dim Index As Integer
        Dim Aktion As eChangeAction
        ' Matches by reference; Index stays 0 when the appointment is not in this list.
        For i = 1 To mAnzahlTermine
            If mTermine(i) Is Termin Then
                Index = i
                Exit For
            End If
        Next
        Aktion = eChangeAction.caChange
        ' With no Keys, every calendar change is passed on as caChange.
        If Len(mKeys) > 0 Then
            ' A match counts only at the start of an 8-character slot: InStr 9 gives 9 Mod 8 = 1
            ' and passes, while 5 fails. A leading "*" passes without a key match.
            If InStr(mKeys, Termin.Termin) Mod 8 = 1 Or Left(Termin.Termin, 1) = "*" Then
                ' If the appointment belongs to this day it is added when missing and the change
                ' is always reported. If it does not belong, it is removed when present.
                If mKalender.PruefTermin(Julian, Termin) Then
                    If Index = 0 Then
                        Me.Add(Termin)
                        Aktion = eChangeAction.caAdd
                    End If
                    UpdateTermine = True
                Else
                    If Index > 0 Then
                        Me.Remove(Index)
                        Aktion = eChangeAction.caRemove
                        UpdateTermine = True
                    End If
                End If
            Else
                If Index > 0 Then
                    Me.Remove(Index)
                    Aktion = eChangeAction.caRemove
                    UpdateTermine = True
                End If
            End If
        Else
            'Startzeit geändert?
            UpdateTermine = True
        End If
        ' Nothing is raised for an appointment that fails the filter and was never in the list.
        If UpdateTermine Then
            RaiseEvent Change(Aktion, Termin)
            ' The day is signalled only when a Julian day has been set.
            If Julian > 0 Then
                mKalender.SignalDayChanged(Julian)
            End If
        End If
    End Sub

    Private Sub mKalender_DBChange() Handles mKalender.DBChange
        ' Count drops to zero so all loops skip, and Add can refill the list because ReDim
        ' Preserve accepts an array that is Nothing.
        mTermine = Nothing
        mAnzahlTermine = 0
        RaiseEvent Change(eChangeAction.caClear, Nothing)
    End Sub

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Only drops references and disposes the sorter; the appointment objects themselves are
        ' not disposed.
        If Not Me.disposedValue Then
            If disposing Then
                mTermine = Nothing
                mKalender = Nothing
                mStartzeit = Nothing
                QS.Dispose()
                QS = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub
#End Region

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub

    Public Event Change(Aktion As eChangeAction, Termin As clsTermin)

    <System.Runtime.InteropServices.ComVisible(False)>
    Public Enum eChangeAction
        caChange
        caAdd
        caRemove
        caClear
    End Enum

    ''' <summary>
    ''' Yields the live array contents in their current sorted order.
    ''' </summary>
    Public ReadOnly Iterator Property Termine As IEnumerable(Of clsTermin)
        Get
            For i As Integer = 1 To mAnzahlTermine
                Yield mTermine(i)
            Next
        End Get
    End Property

    Private disposedValue As Boolean
End Class
