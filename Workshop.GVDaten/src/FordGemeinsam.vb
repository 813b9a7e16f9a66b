' Helpers shared by the calculation and printing code: a count of started months, page-header and
' frame drawing on a Druck object in millimetres, and two database accesses. OpenFordDB runs SQL
' over a SQLite connection created once and kept in mConnection. FordDB opens, creates if missing
' and checks the clsWSDB database, caching it in mFordDB until CloseFordDB. SeitenUebertrag draws
' a page's heading and column titles and then calls RahmenLinien, and both move the caller's Zeile
' cursor down through ByRef.
Option Explicit On
Imports Workshop.WSRtmNet

Public Module FordGemeinsam
    Private mFordDB As clsWSDB
    Public Property FordDBStr As String
    Private mConnection As Mono.Data.Sqlite.SqliteConnection
    Private cs As String
    Private DBFehler As Boolean

    ''' <summary>
    ''' Takes the difference of the two dates' MonthFloat values and adds one when BisDatum's day
    ''' (its first two characters) is past ZinsTag, which defaults to VonDatum's day. Example: from
    ''' day 15 to day 15 nothing is added; with LetzterEinschliesslich the threshold drops to 14, so
    ''' one is added.
    ''' </summary>
    Public Function AngefangeneMonate(ByRef VonDatum As String, ByRef BisDatum As String, Optional ByVal LetzterEinschliesslich As Boolean = False, Optional ByVal ZinsTag As Integer = 0) As Integer
        If ZinsTag <= 0 Then
            ZinsTag = clsRtm.IntVal(Left(VonDatum, 2))
        End If
        If LetzterEinschliesslich Then
            ZinsTag = ZinsTag - 1
        End If
        AngefangeneMonate = clsDatum.MonthFloat(BisDatum) - clsDatum.MonthFloat(VonDatum)
        If clsRtm.IntVal(Left(BisDatum, 2)) > ZinsTag Then
            AngefangeneMonate = AngefangeneMonate + 1
        End If
    End Function

    ''' <summary>
    ''' Centres each column title between its left and right boundary, e.g. boundaries 20 and 60
    ''' give x = 40. Spalte is used from index 1, and its last entry is only the right edge, so n
    ''' columns need n + 1 boundaries.
    ''' </summary>
    Public Sub SeitenUebertrag(ByVal Drucker As Druck, ByVal Ueberschrift As String, ByRef Zeile As Double, ByVal SchriftGroesse As Integer, ByRef Spalte() As tSpalten)
        Dim FirstY As Double
        Dim i As Integer
        Dim t As Double
        Dim KopfSchrift As Integer
        Dim LastSpalte As Integer = UBound(Spalte)
        Dim Druck As New clsFord367Code
        Call Druck.DemoDruck(Drucker)

        With Drucker
            KopfSchrift = 12
            If Len(Ueberschrift) > 0 Then
                .mm(Zeile, Spalte(1).Spalte, Ueberschrift, KopfSchrift, CType(1, Druck.eWSDruckKonstantenVB6))
                Zeile = Zeile + 4.233333333333333
            End If
            .mm(Zeile, Spalte(LastSpalte).Spalte, "Seite " & FordSeite, KopfSchrift, CType(129, Druck.eWSDruckKonstantenVB6))
            Zeile = Zeile + 8.466666666666667
            FirstY = Zeile - 4.233333333333333 + 1

            For i = 1 To LastSpalte - 1
                ' Spaltenüberschrift:
                t = (Spalte(i).Spalte + Spalte(i + 1).Spalte) / 2
                .mm(Zeile, t, Spalte(i).Ueberschrift, SchriftGroesse, 257)
            Next
            .LinieMM(FirstY, Spalte(1).Spalte, Zeile + 1, Spalte(LastSpalte).Spalte, True, -1)
            Call RahmenLinien(Drucker, FirstY, Zeile, Spalte)
            Zeile = Zeile + 8.466666666666667
        End With
    End Sub

    ''' <summary>
    ''' Adds 1 mm to Zeile, then draws the outer box down to that row and a vertical at each inner
    ''' boundary 2 to LastSpalte - 1. With no printer nothing is drawn and Zeile stays as it was.
    ''' </summary>
    Public Sub RahmenLinien(ByVal Drucker As Druck, ByRef ObersteLinie As Double, ByRef Zeile As Double, ByRef Spalte() As tSpalten)
        Dim i As Integer

        If Drucker IsNot Nothing Then
            Dim LastSpalte As Integer = UBound(Spalte)
            Zeile = Zeile + 1
            Drucker.LinieMM(ObersteLinie, Spalte(1).Spalte, Zeile, Spalte(LastSpalte).Spalte, True, -1)
            For i = 2 To LastSpalte - 1
                Drucker.LinieMM(ObersteLinie, Spalte(i).Spalte, Zeile, Spalte(i).Spalte)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns a reader already advanced by one Read, or Nothing when the connection cannot be
    ''' opened. RecordCount gets a COUNT(*) over the text from the first FROM onward and keeps its
    ''' passed value when there is none.
    ''' </summary>
    Public Function OpenFordDB(ByVal SQLStatement As String, Optional ByRef RecordCount As Integer = 0) As WSDatareader
        Dim tStr As String
        Dim Command As Mono.Data.Sqlite.SqliteCommand
        Dim Pos As Integer
        Dim Ready As Boolean

        OpenFordDB = Nothing
        cs = WSAllgemeinCode.SearchDBPath(Nothing)
        ' The connection is built only once, so a later change to FordDBStr or to the searched
        ' path does not reach it.
        If mConnection Is Nothing Then
            mConnection = New Mono.Data.Sqlite.SqliteConnection With {
                .ConnectionString = "Data Source=" & clsRtm.MakePath(cs, FordDBStr) & "; Password=" & "<DB_PASSWORD>" & ";"
            }
        End If
        Ready = False
        Do While Not Ready
            ' The check for an existing COLLATE NOCASE keeps loop retries from appending it twice;
            ' the count query also gets it, since it is built from this text.
            If InStr(UCase(SQLStatement), " WHERE ") > 0 Then
                SQLStatement = Trim(SQLStatement)
                If SQLStatement.EndsWith(";") Then
                    SQLStatement = Left(SQLStatement, Len(SQLStatement) - 1)
                End If
                If InStr(UCase(SQLStatement), " COLLATE NOCASE") = 0 Then
                    SQLStatement = SQLStatement + " COLLATE NOCASE"
                End If
            End If
            Try
                If mConnection.State = ConnectionState.Closed Then
                    mConnection.Open()
                End If
                Ready = True
            Catch ex As Exception
                Ready = False
                ' DBFehler is never reset, so only the first failed open deletes the files named
                ' like WORKSHOPDB, asks Internet.Update for them and retries; any later failure
                ' leaves the loop with Ready False.
                If Not DBFehler Then
                    DBFehler = True
                    clsRtm.WSKill(clsRtm.MakePath(cs, clsRtm.BaseName(WSStart.WORKSHOPDB) & ".*"))
                    WSStart.Internet.Update(clsCommon.PROG_ID, WSStart.WORKSHOPDB, cs, True)
                Else
                    Exit Do
                End If
            End Try
        Loop

        If Ready Then
            Command = New Mono.Data.Sqlite.SqliteCommand
            Pos = InStr(UCase(SQLStatement), "FROM")
            If Pos > 0 Then
                tStr = Mid(SQLStatement, Pos)
                CreateSQL("SELECT COUNT(*) " & tStr, Command)
                RecordCount = clsRtm.IntVal(Command.ExecuteScalar)
            End If
            CreateSQL(SQLStatement, Command)
            OpenFordDB = New WSDatareader(Command.Clone())
            Command.Dispose()
            Command = Nothing
        End If
        If OpenFordDB IsNot Nothing Then
            OpenFordDB.Read()
        End If
    End Function

    ''' <summary>
    ''' Because Command is ByRef, the caller's variable ends up holding the new command bound to
    ''' mConnection.
    ''' </summary>
    Private Sub CreateSQL(ByVal SQLStatement As String, ByRef Command As Mono.Data.Sqlite.SqliteCommand)
        If Command IsNot Nothing Then
            Command.Dispose()
        End If
        Command = New Mono.Data.Sqlite.SqliteCommand(SQLStatement, mConnection)
    End Sub


    Public ReadOnly Property FordDB() As clsWSDB
        Get
            Dim Ford As clsFord367Code
            Dim Ok As Boolean
            ' If opening fails, the database is created, then checked, and reopened only after
            ' creation; if either step fails, mFordDB stays Nothing and the next access tries
            ' again.
            If mFordDB Is Nothing Then
                mFordDB = clsRtm.OpenWSDB(clsRtm.MakePath(WSStart.App_DataDir, FORDDBDDIR), False, False)
                Ford = New clsFord367Code
                If mFordDB Is Nothing Then
                    Ok = Ford.FordDBErstellen()
                Else
                    Ok = True
                End If
                If Ok Then
                    Ok = Ford.FordDBUeberpruefen()
                    If Ok And mFordDB Is Nothing Then
                        mFordDB = clsRtm.OpenWSDB(clsRtm.MakePath(WSStart.App_DataDir, FORDDBDDIR), False, False)
                    End If
                End If
            End If
            FordDB = mFordDB
        End Get
    End Property

    ''' <summary>
    ''' Resetting mFordDB makes the next FordDB access reopen and check the database; mConnection is
    ''' left open.
    ''' </summary>
    Public Sub CloseFordDB()
        CType(mFordDB, WSDispose)?.Dispose()
        mFordDB = Nothing
    End Sub

End Module
