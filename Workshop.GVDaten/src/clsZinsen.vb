' Holds an interest table read from a text file, where each record pairs a date, stored as a
' Julian day number, with AnzahlWerte rates, and records are numbered from 1. The constructor
' reads nothing. Reading members call CheckState, which reloads the file when it has changed on
' disk, while setters change memory and mark the table dirty. Commit, and disposal through
' DisposeWS, sort the records by date with clsQuicksort using this class's Compare and Swap and
' then rewrite the file.
Option Strict Off
Option Explicit On
Imports Workshop.WSRtmNet
Public Class clsZinsen
    Inherits WSDispose
    Implements iSortHelper

    ''' <summary>
    ''' Julian day the sort compares rows against; Compare sets it on each new pivot, and
    ''' Suchbegriff can set it directly.
    ''' </summary>
    Private mSuchbegriff As Integer

    Private ReadOnly mAnzahlWerte As Integer
    Private mChanged As Boolean
    Private ReadOnly mDatei As String
    ''' <summary>
    ''' File modification time at the last read or write; CheckState reloads when the file's time
    ''' differs from it.
    ''' </summary>
    Private mFileTime As Date
    Private ReadOnly mMaske As String
    Private mTimeStamp As Date
    Private mTabellenName As String
    ''' <summary>
    ''' Name taken from the file's first line or from the TabellenName setter; it is written as the
    ''' file's first line when mTabellenNameSpeichern is set.
    ''' </summary>
    Private mNeuerTabellenName As String
    Private ReadOnly mErsteZeileName As Boolean

    ''' <summary>
    ''' The first index is the rate type minus one and the second is the record number; LiesDaten
    ''' never fills column 0.
    ''' </summary>
    Private mZinssatz(,) As Double
    Private mZinsDatum() As Integer
    Private mZinsSaetze As Integer
    Private mTabellenNameSpeichern As Boolean

    ''' <summary>
    ''' Only stores the arguments; the file is first read by the next member that calls CheckState.
    ''' </summary>
    Public Sub New(Dateiname As String,
                   AnzahlWerte As Integer,
                   Optional Maske As String = Nothing,
                   Optional TabellenName As String = Nothing)

        mAnzahlWerte = AnzahlWerte
        mChanged = False
        mDatei = Dateiname
        mMaske = Maske
        mTabellenName = TabellenName
        mErsteZeileName = False
    End Sub

    Public ReadOnly Property Dateiname() As String
        Get
            Dateiname = mDatei
        End Get
    End Property

    Public Property TabellenName() As String
        Get
            CheckState()
            TabellenName = mTabellenName
            If Len(mTabellenName) = 0 Then
                If Len(mNeuerTabellenName) > 0 Then TabellenName = mNeuerTabellenName
            End If
        End Get
        Set(value As String)
            Dim mName As String
            If Len(mTabellenName) > 0 Then
                mName = mTabellenName
            Else
                If Len(mNeuerTabellenName) > 0 Then
                    mName = mNeuerTabellenName
                Else
                    mName = Nothing
                End If
            End If
            ' Compared without regard to case against the current effective name, so renaming
            ' "Basis" to "BASIS" changes nothing. An empty name clears every record and the dirty
            ' flag, while a non-empty one marks the table dirty so that Commit writes the new
            ' name.
            If UCase(value) <> UCase(mName) Then
                mNeuerTabellenName = value
                If Len(value) = 0 Then
                    mTabellenName = value
                    mZinssatz = Nothing
                    mZinsDatum = Nothing

                    mZinsSaetze = 0
                    mTabellenNameSpeichern = False
                    mChanged = False
                Else
                    mTabellenNameSpeichern = True
                    mChanged = True
                End If
            End If
        End Set
    End Property

    Public ReadOnly Property AnzahlWerte() As Integer
        Get
            AnzahlWerte = mAnzahlWerte
        End Get
    End Property
    Private Sub LiesDaten()
        Dim Eintrag As String
        Dim Index As Integer
        Dim NamensZeile As Boolean

        Dim ZinsStream As WSStreamReader

        NamensZeile = False
        ZinsStream = OpenWSStream(mDatei)
        If ZinsStream IsNot Nothing Then
            ReDim mZinsDatum(20)
            ReDim mZinssatz(AnzahlWerte - 1, 20)
            mZinsSaetze = 0
            On Error GoTo Problem
            mFileTime = FileDateTime(mDatei)

            Do While Not WS_Eof(ZinsStream)
                mZinsSaetze += 1

                ' Slot 0 is never used, and the arrays grow in steps once the count reaches the
                ' upper bound; at record 20, both are extended to 29.
                If mZinsSaetze >= UBound(mZinsDatum) Then
                    ReDim Preserve mZinsDatum(mZinsSaetze + 9)
                    ReDim Preserve mZinssatz(mAnzahlWerte - 1, mZinsSaetze + 9)
                End If
                ' Without a name from the constructor, the file's first line is taken as the table
                ' name; a file holding only that line yields zero records.
                If Len(mTabellenName) = 0 Then
                    If Not NamensZeile Then
                        mNeuerTabellenName = ZinsStream.Input
                        NamensZeile = True
                        mTabellenNameSpeichern = True
                        If WS_Eof(ZinsStream) Then
                            mZinsSaetze = 0
                            Exit Do
                        End If
                    End If
                Else
                    mTabellenNameSpeichern = False
                End If
                If Not WS_Eof(ZinsStream) Then
                    Dim ZeitString As String
                    ' When that first line reads as a positive number, it was a date rather than a
                    ' name, so it becomes this record's date and the name is replaced by "0".
                    If IntVal(mNeuerTabellenName) > 0 Then
                        ZeitString = mNeuerTabellenName
                        mNeuerTabellenName = "0"
                    Else
                        ZeitString = Trim$(ZinsStream.Input)
                    End If
                    ' Strings shorter than 6 characters get one leading space before their first 8
                    ' characters go to JulianDay.
                    If Len(ZeitString) < 6 Then ZeitString = " " & ZeitString
                    mZinsDatum(mZinsSaetze) = clsCommon.JulianDay(Left$(ZeitString, 8))
                    For Index = 0 To mAnzahlWerte - 1
                        ' A file that ends in the middle of a record shows a message and leaves
                        ' that record's remaining rates at 0.
                        If WS_Eof(ZinsStream) Then
                            WSMsgBox(mDatei & " ist fehlerhaft, bitte kontrollieren.", "Fehler", 0, TDStandardIcon.Error, Nothing)
                            Exit For
                        End If
                        Eintrag = ZinsStream.Input
                        mZinssatz(Index, mZinsSaetze) = WSVal(Eintrag)
                    Next
                End If
            Loop
            WS_Close(ZinsStream)
            On Error GoTo 0
        Else
            clsCommon.F = 0
        End If
        Exit Sub
' Closes the stream and raises the same error number again for the caller.
Problem:
        Dim ErrNr As Integer = Err.Number
        WS_Close(ZinsStream)
        Err.Raise(ErrNr)
    End Sub
    Public ReadOnly Property Count() As Integer
        Get
            CheckState()
            Count = mZinsSaetze
        End Get
    End Property
    Public ReadOnly Property Dirty() As Boolean
        Get
            Dirty = mChanged
        End Get
    End Property

    Public ReadOnly Property Maske() As String
        Get
            Maske = mMaske
        End Get
    End Property

    Default Public Property Datum(Index As Integer) As Integer
        Get
            CheckState()
            ' Indexes outside 1 to Count read as 0 and are ignored when set; a setter marks the
            ' table dirty only when the value really changes.
            If Index > 0 AndAlso Index <= mZinsSaetze Then
                Datum = mZinsDatum(Index)
            End If
        End Get
        Set(value As Integer)
            CheckState()
            If Index > 0 AndAlso Index <= mZinsSaetze Then
                If mZinsDatum(Index) <> value Then
                    mZinsDatum(Index) = value
                    mChanged = True
                End If
            End If
        End Set
    End Property

    Public Property Zinsen(ZinsTyp As Integer, Index As Integer) As Double
        Get
            CheckState()
            If Index > 0 AndAlso Index <= mZinsSaetze Then
                If ZinsTyp >= 1 AndAlso ZinsTyp <= mAnzahlWerte Then
                    Zinsen = mZinssatz(ZinsTyp - 1, Index)
                End If
            End If
        End Get
        Set(value As Double)
            CheckState()
            If Index > 0 AndAlso Index <= mZinsSaetze Then
                If ZinsTyp >= 1 AndAlso ZinsTyp <= mAnzahlWerte Then
                    If mZinssatz(ZinsTyp - 1, Index) <> value Then
                        mZinssatz(ZinsTyp - 1, Index) = value
                        mChanged = True
                    End If
                End If
            End If
        End Set
    End Property
    Public ReadOnly Property Zinssatz(Datum As String, Optional ZinsTyp As Integer = 1) As Double
        Get
            If ZinsTyp >= 1 AndAlso ZinsTyp <= mAnzahlWerte Then
                Zinssatz = SucheZins(ZinsTyp, Datum)
            End If
        End Get
    End Property
    Public ReadOnly Property ZinsIndex(Datum As String) As Integer
        Get
            Dim Index As Integer
            Dim jDatum As Integer
            CheckState()
            Index = 1
            jDatum = clsCommon.JulianDay(Datum)
            ' Assumes records ascend by date, because the scan stops at the first record later
            ' than the date. With dates 100, 200 and 300, a query for 250 stops at index 3 and
            ' returns 2, a query for 50 returns 0, and a query for 400 returns 3.
            Do While Not Index > mZinsSaetze

                If mZinsDatum(Index) <= jDatum Then
                    If Index <= mZinsSaetze Then
                        Index += 1
                    Else
                        Exit Do
                    End If
                Else
                    Exit Do
                End If
            Loop
            ZinsIndex = Index - 1
        End Get
    End Property
    Private Function SucheZins(ZinsTyp As Integer, Datum As String) As Double
        ' ZinsIndex runs CheckState first, so the Nothing check sees a freshly loaded table; a
        ' date before the first record selects column 0, which holds 0.
        Dim Index As Integer = ZinsIndex(Datum)
        If mZinssatz Is Nothing Then Return 0
        Return mZinssatz(ZinsTyp - 1, Index)
    End Function

    Public Sub Commit()
        SchreibeTabelle()
    End Sub
    Private Sub SchreibeTabelle()
        If mChanged Then
            ' Sorting by date first keeps the ascending order that ZinsIndex relies on.
            Using Quick As New clsQuicksort
                Quick.Quicksort(1, mZinsSaetze, Me, Nothing)
            End Using
            Dim ZeilenText As String

            Dim ZinsStream = OpenWrite(mDatei)
            If ZinsStream IsNot Nothing Then
                If mTabellenNameSpeichern Then
                    If Len(mNeuerTabellenName) > 0 Then WS_Print(ZinsStream, mNeuerTabellenName)
                End If
                For Index = 1 To mZinsSaetze
                    ZeilenText = clsCommon.Kalenderday(mZinsDatum(Index))
                    For Index2 = 0 To mAnzahlWerte - 1
                        ' Str$ always writes a period as the decimal separator and puts a leading
                        ' space before positive numbers.
                        ZeilenText = ZeilenText & "," & Str$(mZinssatz(Index2, Index))
                    Next Index2
                    WS_Print(ZinsStream, ZeilenText)
                Next Index
                WS_Close(ZinsStream)
                ' Recording the new file time keeps CheckState from reloading the table just
                ' written; if OpenWrite fails, the table stays dirty.
                mFileTime = FileDateTime(mDatei)
                mTimeStamp = Now
                mChanged = False
            End If
        End If
    End Sub
    Private Sub CheckState()
        Dim Zeit As Date

        Zeit = Now
        ' Looks at the disk at most once every 5 seconds; between checks, the data in memory is
        ' used unchanged.
        If (Zeit - mTimeStamp).TotalSeconds > 5 Then
            mTimeStamp = Zeit
            If Exist(mDatei) Then
                If FileDateTime(mDatei) <> mFileTime Then
                    LiesDaten()
                End If
            End If
        End If
    End Sub
    Public Function Compare(Vergleich As Integer, Pivot As Integer, PivotNeu As WSRtmNet.Declarations.eCompareMethod, ByRef Zusatz As Object) As WSRtmNet.Declarations.eCompareResults Implements iSortHelper.Compare
        ' Returns the sign of the row date minus the stored date, so row 100 against pivot 200
        ' gives -1. The pivot's date is stored only on NewPivot, so other calls compare against
        ' the last stored value.
        Static VgNr As Integer
        Dim cr As WSRtmNet.Declarations.eCompareResults = 0
        VgNr = mZinsDatum(Vergleich)
        Select Case PivotNeu
            Case eCompareMethod.NewPivot
                mSuchbegriff = mZinsDatum(Pivot)
        End Select

        cr = Math.Sign(VgNr - mSuchbegriff)
        Return cr
    End Function
    Public Sub Swap(v1 As Integer, v2 As Integer, ByRef Zusatz As Object) Implements iSortHelper.Swap
        Dim Dat As Integer
        Dim Zins As Double
        Dat = mZinsDatum(v1)
        mZinsDatum(v1) = mZinsDatum(v2)
        mZinsDatum(v2) = Dat
        For Index = 0 To mAnzahlWerte - 1
            Zins = mZinssatz(Index, v1)
            mZinssatz(Index, v1) = mZinssatz(Index, v2)
            mZinssatz(Index, v2) = Zins
        Next
    End Sub
    ''' <summary>
    ''' Writes pending changes when the object is disposed, so uncommitted edits still reach the
    ''' file.
    ''' </summary>
    Private Sub clsZinsen_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Me.DisposeWS
        SchreibeTabelle()
    End Sub

    Public WriteOnly Property Suchbegriff() As Object Implements iSortHelper.Suchbegriff
        Set(value As Object)

            mSuchbegriff = value
        End Set
    End Property

End Class
