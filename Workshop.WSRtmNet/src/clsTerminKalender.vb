' Keeps an appointment calendar in a clsWSDB database, where each record is found by an
' 8-character pattern key such as an exact date, a day of the month, an n-th weekday or a
' "*T"/"*M" interval. CreateKey turns user input into such a key, and What turns a key back into a
' German description. Termine gets every key that matches a date from DateKeys and reads each
' key's index range, using Okay as the record filter. Okay uses the shared mDatum and
' mErrechneteTermine, so those must be set before each range scan. The per-key results are cached
' for one date and extent, and mKalender_RecordChange keeps that cache up to date and raises the
' change events. Init or the DB property must run first so that FindFields can fill the field
' numbers.
Imports System.Runtime.InteropServices

<ComVisible(False)>
Public Class clsTerminKalender
    Implements iRecordChecker
    Implements IDisposable

    Public Event DBChange()
    Public Event Created()
    ''' <summary>
    ''' Raised by mKalender_RecordChange for each changed or newly seen record. While handlers run,
    ''' DayChanged notifications are collected and sent afterwards.
    ''' </summary>
    Public Event Change(Termin As clsTermin)
    Public Event DayChanged(Julian As Integer)

    ''' <summary>
    ''' A listener that already holds a clsTermin for the ID or record number assigns it to the
    ''' ByRef argument. FindTermin and FindTerminByRecNr then return that instance, or Nothing if no
    ''' handler sets it.
    ''' </summary>
    Public Event HalloTermin(ID As String, ByRef Termin As clsTermin)
    Public Event HalloTerminRec(SatzNummer As Integer, ByRef Termin As clsTermin)

    Private Enum eTerminTyp
        ttTaeglich = 1
        ttMonatlich = 2
        ttJaehrlich = 3
        ttWochentag = 4
        ttWochentagImMonat = 5
        ttEinmalTermin = 6
        ttZyklischTag = 7
        ttZyklischMonat = 8
        ttJahr = 9
        ttMonat = 10
        ttMonatJaehrlich = 11
        ttWoche = 12
        ttWocheJaehrlich = 13
    End Enum
    ''' <summary>
    ''' One cache slot: Muster is an 8-character key and Records holds the records Termine read for
    ''' it under mCacheDatum and mCacheExtent.
    ''' </summary>
    Private Structure tCache
        Dim Typ As eTerminTyp
        Dim Muster As String
        Dim Records As clsWSRecordSet
    End Structure
    ''' <summary>
    ''' Two-letter weekday codes, Monday first. Weekday index n uses characters 2n+1 and 2n+2 (0
    ''' gives MO, 6 gives SO), and What maps a code back through (position+1)\2, so MO gives 1 and
    ''' SO gives 7.
    ''' </summary>
    Const TAGESKUERZEL As String = "MODIMIDOFRSASO"

#Region "WSProperty"
    Private WithEvents mKalender As clsWSDB
    Private mExtender As iKalenderExtender
    ''' <summary>
    ''' Julian day that Okay tests records against; Termine and PruefTermin set it just before
    ''' filtering.
    ''' </summary>
    Private mDatum As Integer
    ''' <summary>
    ''' Field numbers indexed by eFeldNummern and filled by FindFields; a value of 0 or below means
    ''' no field was found for that role.
    ''' </summary>
    Private mFeldNummern() As Integer
    ''' <summary>
    ''' Switches Okay from the plain date-window test to the interval test for "*" keys. Okay reads
    ''' it during GetRange, so it is set and reset around each scan.
    ''' </summary>
    Private mErrechneteTermine As Boolean
    Private mExtent As String
    ''' <summary>
    ''' Only slots 0 to CacheCount-1 are in use; the array may be longer because it grows five slots
    ''' at a time.
    ''' </summary>
    Private Cache() As tCache
    Private CacheCount As Integer
    Private mCachable As Boolean
    ''' <summary>
    ''' Julian day and extent the cache was filled for; Termine clears the cache when either one
    ''' differs.
    ''' </summary>
    Private mCacheDatum As Integer
    Private mCacheExtent As String
    ''' <summary>
    ''' Highest record number already handled. CheckDB treats every record above it as new, and
    ''' RecordChange raises it.
    ''' </summary>
    Private mDBCount As Integer
    ''' <summary>
    ''' While True, SignalDayChanged only collects days instead of raising DayChanged.
    ''' </summary>
    Private DelayDayChanged As Boolean

    Default Friend ReadOnly Property FeldNummer(Nummer As eFeldNummern) As Integer
        Get
            ' Returns -1 before FindFields has allocated the array.
            If IsBound(mFeldNummern) Then
                Return mFeldNummern(Nummer)
            Else
                Return -1
            End If
        End Get
    End Property
    Public ReadOnly Property FeldNummern() As Integer()
        Get
            Return mFeldNummern
        End Get
    End Property
    Public ReadOnly Property IsReadOnly() As Boolean
        Get
            ' Both statements belong to the single-line If, so with no database the getter ends
            ' and returns the Boolean default False.
            If mKalender IsNot Nothing Then Return mKalender.IsReadOnly : Return False
        End Get
    End Property
    Public Property Extender() As iKalenderExtender
        Get
            Return mExtender
        End Get
        Set(value As iKalenderExtender)
            mExtender = value
        End Set
    End Property
    Public Property DB() As clsWSDB
        Get
            Return mKalender
        End Get
        Set(Value As clsWSDB)
            ' The cache and field numbers belong to the old database, so they are rebuilt.
            ' mDBCount is reset to the new record count so that CheckDB does not replay existing
            ' records.
            mKalender = Value
            ClearCache()
            If mKalender IsNot Nothing Then
                FindFields()
                mDBCount = mKalender.AnzahlDSaetze
            End If
        End Set
    End Property
    Public Property Cacheable() As Boolean
        Get
            Return mCachable
        End Get
        Set(value As Boolean)
            mCachable = value
        End Set
    End Property

#End Region
#Region "Basis-Transformationen"

    ''' <summary>
    ''' Builds a German description of an 8-character key. It returns Nothing for any other length
    ''' and an empty string for an exact-date key, because that key matches none of the branches.
    ''' </summary>
    Public Function What(Key As String) As String
        Dim R As String = String.Empty
        Dim N As Integer

        If Len(Key) <> 8 Then Return Nothing
        ' A failed conversion leaves R as built so far instead of raising an error.
        On Error Resume Next
        If Left(Key, 1) = "*" Then
            ' For example, "*T000014" gives N = 14 and the text "alle 14 Tage". A letter other
            ' than T or M drops the unit.
            N = IntVal(Right(Key, 6))
            Select Case Mid(Key, 2, 1)
                Case "T" : R = " Tage"
                Case "M" : R = " Monate"
            End Select
            R = "alle " & N & R
        Else
            ' The branches test from the most leading '+' characters to the fewest, so that
            ' "++++++++" is not read as a monthly key.
            If Key = New String(CChar("+"), 8) Then
                R = "jeden Tag"
            ElseIf Left(Key, 6) = New String(CChar("+"), 6) Then
                R = "jeden Monat am " & Val(Right(Key, 2)) & "."
            Else
                If Left(Key, 5) = New String(CChar("+"), 5) Then
                    ' The code "MO" is found at position 1 and gives N = 1; an unknown code gives
                    ' 0 and leaves the weekday name empty.
                    N = (InStr(TAGESKUERZEL, Mid(Key, 6, 2)) + 1) \ 2
                    If N > 0 Then R = WeekdayName(N)
                    ' The last character picks the text: 9 means the last such weekday in the
                    ' month, other digits mean the n-th one, and Case 0 gives the every-week
                    ' wording.
                    N = IntVal(Right(Key, 1))
                    Select Case N
                        Case 0 : R = "jeden " & R
                        Case 9 : R = "jeden letzten " & R & " im Monat"
                        Case Else : R = "jeden " & N & ". " & R & " im Monat"
                    End Select
                Else
                    If Left(Key, 4) = New String(CChar("+"), 4) Then
                        ' "++++MM++" means every day of month MM each year, while "++++MMDD" means
                        ' one day each year.
                        If Right(Key, 2) = New String(CChar("+"), 2) Then
                            R = "jedes Jahr an jedem Tag des Monats " & MonthName(IntVal(Mid(Key, 5, 2)), False)
                        Else
                            R = "jedes Jahr am " & Val(Right(Key, 2)) & ". " & MonthName(IntVal(Mid(Key, 5, 2)), False)
                        End If
                    Else
                        If Right(Key, 4) = New String(CChar("+"), 4) Then
                            R = "jeden Tag des Jahres " & Left(Key, 4)
                        Else
                            ' "YYYYMM++" means every day of one month; a full "YYYYMMDD" key
                            ' reaches no branch and returns R empty.
                            If Right(Key, 2) = New String(CChar("+"), 2) Then
                                R = "jeder Tag im " & MonthName(IntVal(Mid(Key, 5, 2)), False) & " des Jahres " & Left(Key, 4)
                            End If
                        End If
                    End If
                End If
            End If
        End If
        On Error GoTo 0
        Return R
    End Function
    ''' <summary>
    ''' Parses user notation into an 8-character key. Empty input gives "++++++++" (every day), and
    ''' any input it cannot parse gives Nothing, which Add rejects through its length check.
    ''' </summary>
    Public Function CreateKey(A As String) As String
        Dim Tag As Integer, Monat As Integer, W As Integer
        Dim Intervall As String
        Dim K As String

        K = String.Empty
        K = New String(CChar("+"), 8)
        If Len(A) <= 0 Then Return K
        On Error Resume Next
        If Left(A, 1) = "*" Then
            ' Interval form: "*W2" becomes 14 days, written "*T000014", and "*J1" becomes
            ' "*M000012". Years and weeks are converted because Okay only understands T and M.
            Tag = IntVal(Mid(A, 3, 4))
            Intervall = UCase(Mid(A, 2, 1))
            Select Case Intervall
                Case "J" : Tag = Tag * 12 : Intervall = "M"
                Case "W" : Tag = Tag * 7 : Intervall = "T"
            End Select
            ' Adding 1000000 and taking the right six characters pads the count with zeros, so 14
            ' becomes "000014".
            If Intervall = "T" OrElse Intervall = "M" Then K = "*" & Intervall & Right(1000000 + Tag, 6) Else K = Nothing
        ElseIf Left(A, 1) = Sep_Date Then
            A = Replace(A, Sep_Date, Nothing)
            If IsNumeric(A) Then
                Select Case Len(A)
                    Case 6 : Mid(K, 1) = Right(A, 4) & Left(A, 2)
                    Case 4 : Mid(K, 1) = A
                    Case 2 : Mid(K, 5) = A
                    Case Else : K = Nothing
                End Select
            Else
                K = Nothing
            End If
        Else
            ' Dots are dropped, so "15." is read like "15" and "MO." like "MO".
            A = UCase(Replace(A, ".", Nothing))
            Select Case Len(A)
                Case 2
                    Tag = IntVal(A)
                    ' A day from 1 to 31 gives "++++++15". Otherwise a weekday code gives the
                    ' weekly key "+++++MO+".
                    If Tag > 0 And Tag < 32 Then
                        Mid(K, 7) = A
                    ElseIf InStr("SO MO DI MI DO FR SA", A) Mod 3 = 1 Then
                        Mid(K, 6) = A
                    Else
                        K = Nothing
                    End If
                Case 3
                    ' "MO2" gives "+++++MO2". Digits 6 to 9 all become "9", which means the last
                    ' such weekday in the month, and 0 or a non-digit gives Nothing.
                    If InStr("SO MO DI MI DO FR SA", Left(A, 2)) Mod 3 = 1 Then
                        W = IntVal(Right(A, 1))
                        Select Case W
                            Case 1 To 9
                                Mid(K, 6) = UCase(Left(A, 2))
                                If W <= 5 Then
                                    Mid(K, 8) = W
                                Else
                                    Mid(K, 8) = "9"
                                End If
                            Case Else : K = Nothing
                        End Select
                    Else
                        K = Nothing
                    End If
                Case 4
                    ' Read as DDMM. The DateSort result fills positions 5 to 8, forming the yearly
                    ' key that DateKeys builds as "++++" & Mid(D, 5, 4).
                    Tag = IntVal(Left(A, 2))
                    Monat = IntVal(Mid(A, 3, 2))
                    If Tag > 0 AndAlso Tag < 32 AndAlso Monat < 13 Then
                        A = DateSort(A)
                        Mid(K, 5) = A
                    Else
                        K = Nothing
                    End If
                Case 6
                    ' Six digits go through a Julian-day round trip and eight digits through
                    ' DateTo6; both end as a sorted full date, which is the exact-date key.
                    If IsNumeric(A) Then K = DateSort(Kalenderday(JulianDay(A))) Else K = Nothing
                Case 8
                    If IsNumeric(A) Then K = DateSort(DateTo6(A)) Else K = Nothing
                Case Else
                    K = Nothing
            End Select
        End If
        On Error GoTo 0
        Return K
    End Function
    ''' <summary>
    ''' Creates a new wrapper on every call and attaches the extender's data to it. A Nothing record
    ''' gives Nothing.
    ''' </summary>
    Friend Function TerminFromRec(Rec As clsWSRecord) As clsTermin
        Dim Termin As clsTermin = Nothing

        If Rec IsNot Nothing Then
            Termin = New clsTermin
            With Termin
                .TerminKalender = Me
                .Record = Rec
                If mExtender IsNot Nothing Then .Extension = mExtender.Extension(Termin)
            End With
        End If
        Return Termin
    End Function
#End Region
#Region "Termine organisieren"

    ''' <summary>
    ''' Detects records added since the last sync and returns True when there were any.
    ''' </summary>
    Public Function CheckDB() As Boolean
        Dim B As Integer, I As Integer
        Dim T As clsTermin
        Dim R As Boolean = False

        If mKalender IsNot Nothing Then
            I = mKalender.AnzahlDSaetze
            If I > mDBCount Then
                ' Each new record goes through the same handler as a change event, so the cache
                ' and listeners catch up. For example, mDBCount = 10 with 12 records handles
                ' records 11 and 12.
                For B = mDBCount + 1 To I
                    T = TerminFromRec(mKalender.Record(B))
                    mKalender_RecordChange(B)
                Next
                mDBCount = I
                R = True
            End If
        End If
        Return R
    End Function
    Public Function Add(Key As String, Datum As String, Zeit As String, Dauer As String, Text As String, Optional DatumVon As String = Nothing, Optional DatumBis As String = Nothing) As clsTermin
        Dim Rec As clsWSRecord
        Dim T As clsTermin = Nothing

        If mKalender IsNot Nothing Then
            If Not mKalender.IsReadOnly Then
                ' Picks up records appended elsewhere before the new record is added, so that
                ' mDBCount is current.
                CheckDB()
                If Len(Key) = 0 Then Key = CreateKey(Datum)
                ' Any other key length, including Nothing from CreateKey, creates no record. Add
                ' returns Nothing in that case, and also when there is no database or it is
                ' read-only.
                If Len(Key) = 8 Then
                    Rec = mKalender.Add()
                    If Rec IsNot Nothing Then
                        T = New clsTermin
                        With T
                            .TerminKalender = Me
                            .Record = Rec
                            .Termin = Key
                            .Datum = Datum
                            .UhrzeitVon = Zeit
                            .Dauer = Dauer
                            .Betreff = Text
                            .DatumVon = DatumVon
                            .DatumBis = DatumBis
                            If mExtender IsNot Nothing Then .Extension = mExtender.Extension(T)
                        End With
                    End If
                End If
            End If
        End If
        Return T
    End Function
    Public Function FindTerminByRecNr(Satznummer As Integer) As clsTermin
        Dim T As clsTermin
        RaiseEvent HalloTerminRec(Satznummer, T)
        Return T
    End Function
    Public Function FindTermin(ID As String) As clsTermin
        Dim T As clsTermin

        RaiseEvent HalloTermin(ID, T)
        Return T
    End Function
    Public Function Init(DBName As String, Optional Extender As iKalenderExtender = Nothing, Optional Cachable As Boolean = True, Optional DoCreate As Boolean = True) As Boolean
        ' Only index 0 exists, so UBound is 0 and Create adds no extra fields.
        Dim Extra() As WSIO = {Nothing}

        mExtender = Extender
        mCachable = Cachable

        mKalender = OpenWSDB(DBName)
        ' A new database is created only when opening failed, the folder has no Control.wsd and
        ' DoCreate is set. Created is raised after the database is reopened.
        If mKalender Is Nothing AndAlso Not Exist(MakePath(DBName & ".DBD", "Control.wsd")) AndAlso DoCreate Then
            If Create(DBName, Extra, Nothing) Then
                mKalender = OpenWSDB(DBName)
                RaiseEvent Created()
            Else
                WSMsgBox("Die Termin-Datenbank kann nicht angelegt werden.", "Terminkalender", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red)
                Return False
            End If
        End If
        ' Resolving the fields and the record count here is what later queries and CheckDB depend
        ' on.
        If mKalender IsNot Nothing Then
            FindFields()
            mDBCount = mKalender.AnzahlDSaetze
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Case-insensitive substring search in the field captions, with '&amp;' accelerators removed.
    ''' It returns the first matching field number, or 0 (the function default) when nothing matches
    ''' or there is no database.
    ''' </summary>
    Private Function FindCaption(CapText As String) As Integer
        Dim I As Integer
        Dim Ctrl As clsControl
        Dim IO As WSIO

        If mKalender IsNot Nothing Then
            CapText = UCase(CapText)
            Ctrl = mKalender.Control
            With Ctrl
                For I = 1 To .Felder
                    IO = .Feld(I)
                    If InStr(UCase(Replace(IO.Caption, "&", Nothing)), CapText) > 0 Then Return I
                Next
            End With
        End If
    End Function
    ''' <summary>
    ''' For each role it tries the known field names in order and then a caption substring, so that
    ''' older database layouts still resolve. It returns True only if the key field was found.
    ''' </summary>
    Private Function FindFields() As Boolean
        Dim Ctrl As clsControl

        If mKalender IsNot Nothing Then
            Ctrl = mKalender.Control
            ' Indexes 0 to 12, all reset to 0 before being filled.
            ReDim mFeldNummern(12)
            mFeldNummern(4) = Ctrl.FeldNummer("ID")
            mFeldNummern(1) = Ctrl.FeldNummer("TERMIN")
            If mFeldNummern(1) <= 0 Then mFeldNummern(1) = FindCaption("Termin")
            mFeldNummern(2) = Ctrl.FeldNummer("TERMINSTART")
            If mFeldNummern(2) <= 0 Then
                mFeldNummern(2) = Ctrl.FeldNummer("ABDATUM")
                If mFeldNummern(2) <= 0 Then mFeldNummern(2) = FindCaption("ab ")
            End If
            mFeldNummern(3) = Ctrl.FeldNummer("TERMINENDE")
            If mFeldNummern(3) <= 0 Then
                mFeldNummern(3) = Ctrl.FeldNummer("BISDATUM")
                If mFeldNummern(3) <= 0 Then mFeldNummern(3) = FindCaption("bis ")
            End If

            mFeldNummern(eFeldNummern.fTerminDatum) = Ctrl.FeldNummer("TAG")
            If mFeldNummern(eFeldNummern.fTerminDatum) <= 0 Then
                mFeldNummern(eFeldNummern.fTerminDatum) = Ctrl.FeldNummer("DATUM")
                If mFeldNummern(eFeldNummern.fTerminDatum) <= 0 Then mFeldNummern(eFeldNummern.fTerminDatum) = FindCaption("Tag")
            End If
            mFeldNummern(eFeldNummern.fTerminUhrzeitVon) = Ctrl.FeldNummer("UHRZEIT")
            If mFeldNummern(eFeldNummern.fTerminUhrzeitVon) <= 0 Then
                mFeldNummern(eFeldNummern.fTerminUhrzeitVon) = Ctrl.FeldNummer("UHRZEITVON")
                If mFeldNummern(eFeldNummern.fTerminUhrzeitVon) <= 0 Then mFeldNummern(eFeldNummern.fTerminUhrzeitVon) = FindCaption("Uhrzeit")
            End If
            mFeldNummern(eFeldNummern.fTerminUhrzeitBis) = Ctrl.FeldNummer("UHRZEITBIS")
            mFeldNummern(eFeldNummern.fTerminDauer) = Ctrl.FeldNummer("DAUER")
            If mFeldNummern(eFeldNummern.fTerminDauer) <= 0 Then mFeldNummern(eFeldNummern.fTerminDauer) = FindCaption("Dauer")

            mFeldNummern(eFeldNummern.fTerminBetreff) = Ctrl.FeldNummer("ANLASS")
            If mFeldNummern(eFeldNummern.fTerminBetreff) <= 0 Then
                mFeldNummern(eFeldNummern.fTerminBetreff) = Ctrl.FeldNummer("BETREFF")
                If mFeldNummern(eFeldNummern.fTerminBetreff) <= 0 Then
                    mFeldNummern(eFeldNummern.fTerminBetreff) = Ctrl.FeldNummer("TEXT")
                    If mFeldNummern(eFeldNummern.fTerminBetreff) <= 0 Then mFeldNummern(eFeldNummern.fTerminBetreff) = FindCaption("Anla")
                End If
            End If
            mFeldNummern(eFeldNummern.fTerminMemo) = Ctrl.FeldNummer("MEMO")
            If mFeldNummern(eFeldNummern.fTerminMemo) <= 0 Then mFeldNummern(eFeldNummern.fTerminMemo) = FindCaption("Bemerkung")

            mFeldNummern(eFeldNummern.fTerminPrioritaet) = Ctrl.FeldNummer("PRIORITAET")
            mFeldNummern(eFeldNummern.fTerminOrt) = Ctrl.FeldNummer("ORT")
            If mFeldNummern(eFeldNummern.fTerminOrt) <= 0 Then mFeldNummern(eFeldNummern.fTerminOrt) = Ctrl.FeldNummer("WO")
            Ctrl = Nothing
            Return mFeldNummern(eFeldNummern.fTerminTermin) > 0
        End If
    End Function
    ''' <summary>
    ''' Fills one field definition for DB_Create from decimal places, screen row and column, length,
    ''' type code and title.
    ''' </summary>
    Private Function CreateIO(NK As Integer, Zeile As Integer, Spalte As Integer, Laenge As Integer, Typ As Integer, Titel As String) As WSIO
        Dim IO As New WSIO

        With IO
            .Nachkomma = NK
            .Zeile = Zeile
            .Spalte = Spalte
            .Laenge = Laenge
            .Typ = Typ
            .Titel = Titel
        End With
        Return IO
    End Function
    ''' <summary>
    ''' Builds the field list and index string for a new calendar database and passes them to
    ''' DB_Create. It returns False (the default) when the checks before that call fail.
    ''' </summary>
    Private Function Create(Ordner As String, ByRef ExtraFelder() As WSIO, ExtraIndex As String) As Boolean
        Dim I As Integer
        Dim AnzahlSatz As Integer
        Dim IOEingabe(11) As WSIO
        Dim AnzahlFelder As Integer

        ' Strips a ".DBD" suffix in any letter case, so both forms of the name are accepted.
        If UCase(Right(Ordner, Len(".DBD"))) = ".DBD" Then Ordner = Left(Ordner, Len(Ordner) - Len(".DBD"))

        ' Eleven built-in fields fill slots 1 to 11; slot 0 stays empty.
        IOEingabe(1) = CreateIO(0, 0, 0, 8, 253, "ID@@7ID")
        IOEingabe(2) = CreateIO(0, 8, 5, 8, 0, "Termin      @@7TERMIN")
        IOEingabe(3) = CreateIO(0, 9, 5, 10, 1, "&Tag         @Geben Sie hier den Tag ein; für Vorplanung . bzw ..@7TAG")
        IOEingabe(4) = CreateIO(2, 10, 5, 5, 39, "&Uhrzeit     @Sie können eine Uhrzeit für den Termin festlegen@7UHRZEIT")
        IOEingabe(5) = CreateIO(2, 11, 5, 5, 39, "&Dauer       @Hier wird die Dauer des Termins in Stunden bestimmt@7DAUER")
        IOEingabe(6) = CreateIO(0, 12, 5, 40, 1, "&Anlass      @Das Sonderzeichen # zählt die Termine ab 0; ^ ab 1@7TEXT")
        IOEingabe(7) = CreateIO(0, 13, 5, 78, 22, "&Bemerkung   @Mit der Taste F9 rufen Sie das MEMO-Fenster auf@7MEMO")
        IOEingabe(8) = CreateIO(0, 14, 5, 8, 7, "T&ermin ab Datum (TTMMJJJJ) @bei regelmäßigen Terminen müssen Sie hier das Startdatum angeben@7ABDATUM")
        IOEingabe(9) = CreateIO(0, 14, 45, 8, 7, "b&is @hier kann für regelmäßige Termine das letzte Datum angegeben werden@7BISDATUM")
        IOEingabe(10) = CreateIO(0, 15, 5, 5, 1, "&Wer (A-Z,?) @Sie können dieses Feld für Kennbuchstaben benutzen@7WER")
        IOEingabe(11) = CreateIO(0, 16, 5, 2, 1, "&Kennzeichen @Hier können Sie den Termin klassifizieren@7KZ")

        ' Extra fields are appended from slot 12. Their 3-digit references in ExtraIndex are
        ' shifted by 11, so "001" becomes Right(1012, 3) = "012".
        AnzahlFelder = UBound(ExtraFelder)
        If AnzahlFelder > 0 Then
            ReDim Preserve IOEingabe(11 + AnzahlFelder)
            For I = 1 To AnzahlFelder
                IOEingabe(11 + I) = ExtraFelder(I)
            Next
            For I = 1 To Len(ExtraIndex) Step 3
                AnzahlFelder = IntVal(Mid(ExtraIndex, I, 3))
                If AnzahlFelder > 0 Then Mid(ExtraIndex, I) = Right(1011 + AnzahlFelder, 3)
            Next
        End If
        ' Fixed index groups for built-in fields 2, 4, 5 and 6, then 2 and 4, come before the
        ' extra groups. With the extra "001" the result is "002004005006002004012".
        ExtraIndex = "002004005006" & "002004" & ExtraIndex

        AnzahlSatz = 999999999
        ' The extender may change the fields, the record limit and the index string before the
        ' database is created.
        mExtender?.Create(IOEingabe, AnzahlSatz, ExtraIndex)

        ' Creation needs at least two field slots, a positive record limit and an index string of
        ' at least three groups.
        If IsBound(IOEingabe) AndAlso AnzahlSatz > 0 AndAlso Len(ExtraIndex) >= 9 AndAlso UBound(IOEingabe) > 1 Then Return DB_Create(Ordner, IOEingabe, AnzahlSatz, ExtraIndex)
    End Function
#End Region
#Region "Constructors"

    Sub New()
        ' Allocates the one-slot cache so that Termine can index Cache without a null check.
        ClearCache()
    End Sub
    Public Sub New(Kalender As clsWSDB)
        Me.New()
        ' Assigns the database directly. Unlike the DB property, this does not call FindFields or
        ' set mDBCount.
        mKalender = Kalender
    End Sub

#End Region

    ''' <summary>
    ''' Leaves one empty slot with CacheCount = 0; Termine grows the array as needed.
    ''' </summary>
    Public Sub ClearCache()
        Cache = Nothing
        ReDim Cache(0)
        CacheCount = 0
    End Sub
    ''' <summary>
    ''' Record filter for GetRange that uses the shared mDatum, mErrechneteTermine and mExtent.
    ''' Deleted records are always rejected.
    ''' </summary>
    Private Function Okay(R As clsWSRecord) As Boolean Implements iRecordChecker.Okay
        Dim I As Integer
        Dim T As String = String.Empty
        Dim Tage As Integer
        Dim A As Integer
        Dim C As Integer
        Dim E As String = String.Empty
        Dim F As String = String.Empty
        Dim G As Boolean

        With R
            If Not .Deleted Then
                G = True

                ' Date window: an empty start or end date leaves that side open. A record is kept
                ' when start ≤ mDatum ≤ end, in Julian days.
                If mFeldNummern(eFeldNummern.fTerminStartDatum) > 0 Then
                    E = .Fields(mFeldNummern(eFeldNummern.fTerminStartDatum))
                    If Len(E) > 0 Then G = JulianDay(E) <= mDatum
                    If G Then
                        If mFeldNummern(eFeldNummern.fTerminEndeDatum) > 0 Then
                            F = .Fields(mFeldNummern(eFeldNummern.fTerminEndeDatum))
                            If Len(F) > 0 Then G = JulianDay(F) >= mDatum
                        End If
                    End If
                End If

                If G Then
                    If mErrechneteTermine Then
                        If Len(E) > 0 Then
                            F = Kalenderday(mDatum)
                            I = IntVal(Mid(F, 5)) * 12 + IntVal(Mid(F, 3, 2))
                            T = .Fields(mFeldNummern(eFeldNummern.fTerminTermin))
                            ' The interval count is in key positions 3 to 8, so "*T000007" gives C
                            ' = 7; a count of 0 or below rejects the record.
                            C = IntVal(Mid(T, 3, 6))
                            If C <= 0 Then
                                G = False
                            Else
                                Select Case Mid(T, 2, 1)
                                    Case "M"
                                        ' For a monthly interval, the first two characters of the
                                        ' start date and of the target date must match (the day,
                                        ' for day-first dates). Only then is the month difference
                                        ' counted.
                                        If Left(E, 2) = Left(F, 2) Then
                                            Tage = MonthFloat(F) - MonthFloat(E)

                                        Else
                                            G = False
                                        End If
                                    Case "T" : Tage = DifDateC(E, F)
                                End Select
                            End If
                            If G Then
                                ' A nonzero remainder converts to True and rejects the record. For
                                ' example, C = 7 with Tage = 14 gives a remainder of 0 and keeps
                                ' it, while Tage = 10 leaves 3 and drops it.
                                A = Tage \ C
                                If Tage - A * C Then G = False
                            End If
                        Else
                            G = False
                        End If
                    End If
                End If
                ' The extender gets the final say, and only for records that passed every earlier
                ' test.
                If G Then If mExtender IsNot Nothing Then G = mExtender.RecordChecker(R, mExtent)
            End If
        End With

        Return G
    End Function
    ''' <summary>
    ''' Keeps the cached key sets in line with one changed record, then notifies listeners.
    ''' </summary>
    Private Sub mKalender_RecordChange(SatzNr As Integer) Handles mKalender.RecordChange
        Dim Termin As clsTermin = Nothing
        Dim I As Integer
        Dim Gel As Boolean, Geback As Boolean, Eingef As Boolean
        Dim Muster As String
        Dim P As Integer
        Dim S As Integer

        ' Records seen here first also count as known, so CheckDB will not process them again.
        If SatzNr > mDBCount Then mDBCount = SatzNr
        If Me.CacheCount > 0 Then
            With mKalender.Record(SatzNr)
                Gel = .Deleted
                Muster = .Fields(mFeldNummern(eFeldNummern.fTerminTermin))
            End With
            S = -1
            ' A single pass both removes the record from the set of its old key and adds it to the
            ' set of its new key. The loop stops early once the record is still under the same
            ' key, or once both steps are done, or once a deleted record has been removed.
            For P = 0 To Me.CacheCount - 1
                With Me.Cache(P)
                    If Geback Then
                        If .Muster = Muster Then
                            .Records.InsertRecord(SatzNr)
                            Eingef = True
                            Exit For
                        End If
                    Else
                        ' The indexed value is tested as whether this cached set contains the
                        ' record.
                        If .Records(SatzNr) Then
                            If Not Gel Then
                                If .Muster = Muster Then Exit For
                            End If
                            .Records.Remove(SatzNr)
                            Geback = True
                            ' Only one emptied slot is tracked; it is removed after the loop.
                            If .Records.Count < 1 Then S = P
                            If Eingef Then Exit For
                            If Gel Then Exit For
                        Else
                            If .Muster = Muster Then
                                If Not Gel Then
                                    .Records.InsertRecord(SatzNr)
                                    Eingef = True
                                End If
                            End If
                        End If
                    End If
                End With
            Next
            ' Shifts the later slots down by one and clears the slot that is no longer used.
            If S >= 0 Then
                For I = S To Me.CacheCount - 2
                    Me.Cache(I) = Me.Cache(I + 1)
                Next
                Me.CacheCount -= 1
                With Me.Cache(CacheCount)
                    .Muster = Nothing
                    .Typ = Nothing
                    .Records = Nothing
                End With
            End If
        End If

        ' A live instance held by a listener is told to refresh; otherwise a new wrapper is built
        ' for the event.
        RaiseEvent HalloTerminRec(SatzNr, Termin)
        If Termin Is Nothing Then
            Termin = TerminFromRec(mKalender.Record(SatzNr))
        Else
            Termin.SignalChange()
        End If
        If Termin IsNot Nothing Then
            ' Day changes raised during the Change handlers are only collected, then sent once
            ' each by the call with 0.
            DelayDayChanged = True
            RaiseEvent Change(Termin)
            DelayDayChanged = False
            SignalDayChanged(0)
        End If
    End Sub
    ''' <summary>
    ''' Per-instance static buffer of distinct Julian days. For example, calls with 5, 5 and 7 while
    ''' delayed store {5, 7}, and the next call after the delay ends raises DayChanged(5) and
    ''' DayChanged(7) but not its own argument. A day of 0 or below is never stored.
    ''' </summary>
    Friend Sub SignalDayChanged(Julian As Integer)
        Static datz() As Integer
        Static datzahl As Integer
        Dim I As Integer

        If DelayDayChanged Then
            If datzahl > 0 Then
                For I = 0 To datzahl - 1
                    If datz(I) = Julian Then
                        Julian = 0
                        Exit For
                    End If
                Next
            End If
            If Julian > 0 Then
                ReDim Preserve datz(datzahl)
                datz(datzahl) = Julian
                datzahl += 1
            End If
        Else
            If datzahl > 0 Then
                For I = 0 To datzahl - 1
                    RaiseEvent DayChanged(datz(I))
                Next
                datzahl = 0
                datz = Nothing
            Else
                RaiseEvent DayChanged(Julian)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prefers an instance a listener already holds. Without an ID field, the ID is read as a
    ''' record number.
    ''' </summary>
    Public Function Termin(ID As String) As clsTermin
        Dim T As clsTermin = Nothing
        Dim Rec As clsWSRecord


        If mKalender IsNot Nothing Then
            T = FindTermin(ID)
            If T Is Nothing Then
                If mFeldNummern(eFeldNummern.fTerminID) > 0 Then
                    Rec = mKalender.Records.Index(mFeldNummern(eFeldNummern.fTerminID)).MoveTo(ID)
                    ' The index lookup may stop on a different record, so only an exact ID match
                    ' counts.
                    If Rec.Fields(mFeldNummern(eFeldNummern.fTerminID)) <> ID Then Rec = Nothing
                Else
                    Rec = mKalender.Record(IntVal(ID))
                End If
                T = TerminFromRec(Rec)
            End If
        End If
        Return T
    End Function
    Public Function TerminAusSatz(SatzNummer As Integer) As clsTermin
        Dim Termin As clsTermin = Nothing

        If mKalender IsNot Nothing Then
            Termin = FindTerminByRecNr(SatzNummer)
            If Termin Is Nothing Then Termin = TerminFromRec(mKalender.Record(SatzNummer))
        End If
        Return Termin
    End Function
    Public Function Selection(IndexFeld As Integer, ByRef Von As String, ByRef Bis As String, Optional Checker As iRecordChecker = Nothing) As clsTermine
        Dim Raw As clsWSRecordSet
        Dim R As clsTermine = Nothing

        If mKalender IsNot Nothing Then
            ' Appending LastChar to Bis makes the range include keys that start with Bis.
            Raw = mKalender.Records.GetRange(IndexFeld, Von, Bis & LastChar, Checker)
            If Raw IsNot Nothing Then R = New clsTermine(Me, Raw)
        End If
        Return R
    End Function
    ''' <summary>
    ''' Tests whether one appointment falls on a Julian day. It overwrites mDatum and
    ''' mErrechneteTermine, which the next Termine call sets again.
    ''' </summary>
    Friend Function PruefTermin(Julian As Integer, Termin As clsTermin) As Boolean
        If Termin IsNot Nothing Then
            mDatum = Julian
            mErrechneteTermine = (Left(Termin.Termin, 1) = "*")
            Return Okay(Termin.Record)
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Collects the appointments for a date (today when Datum is empty) by reading the records of
    ''' every key from DateKeys and filtering them through Okay.
    ''' </summary>
    Public Function Termine(Optional Datum As String = Nothing, Optional Extent As String = Nothing) As clsTermine
        Dim I As Integer, B As Integer
        Dim R As clsWSRecordSet = Nothing
        Dim T As clsWSRecordSet = Nothing
        Dim Klg As String
        Dim Muster As String
        Dim RS As clsTermine = Nothing

        If mKalender IsNot Nothing Then
            ' Syncing first lets the cache take in records appended elsewhere before it is used.
            CheckDB()
            mExtent = Extent
            If Len(Datum) = 0 Then Datum = DateTo6(DA8)
            mDatum = JulianDay(Datum)
            ' Cached sets were filtered for one date and extent, so a change to either one clears
            ' them.
            If mCachable AndAlso (mDatum <> mCacheDatum OrElse mExtent <> mCacheExtent) Then
                ClearCache()
                mCacheDatum = mDatum
                mCacheExtent = mExtent
            End If
            Klg = DateKeys(Datum)
            mErrechneteTermine = False
            For I = 1 To Len(Klg) Step 8
                Muster = Mid(Klg, I, 8)
                If mCachable Then
                    For B = 0 To CacheCount - 1
                        If Cache(B).Muster = Muster Then
                            T = Cache(B).Records
                            Exit For
                        End If
                    Next
                End If
                If T Is Nothing Then
                    With mKalender
                        T = .Records.GetRange(mFeldNummern(eFeldNummern.fTerminTermin), Muster, Muster & LastChar, Me)
                    End With
                    If mCachable Then
                        ' The array grows five slots at a time when it is full.
                        If UBound(Cache) < CacheCount Then ReDim Preserve Cache(CacheCount + 5)
                        Cache(CacheCount).Muster = Muster
                        Cache(CacheCount).Records = T
                        CacheCount += 1
                    End If
                End If


                If R Is Nothing Then
                    ' A copy (0 to 0 is the whole set): the cached set of this key must not take
                    ' the records added below.
                    R = T.GetRange(0, "0", "0")
                ElseIf T.Count > 0 Then
                    R.AddRecords(T)
                End If
                ' Interval records are not cached, because whether they match depends on mDatum.
                ' They are read with Okay switched to the interval test.
                If mFeldNummern(eFeldNummern.fTerminStartDatum) > 0 Then
                    mErrechneteTermine = True
                    T = mKalender.Records.GetRange(mFeldNummern(eFeldNummern.fTerminTermin), "*", "*" & LastChar, Me)
                    ' Reset at once, because the next key's range scan calls Okay with the plain
                    ' date test.
                    mErrechneteTermine = False
                    If R Is Nothing Then
                        R = T
                    ElseIf T.Count > 0 Then
                        R.AddRecords(T)
                    End If
                End If
                ' Clearing T makes the next key start with a fresh cache lookup instead of reusing
                ' this set.
                T = Nothing
            Next
            ' The result carries the keys and Julian day it was built for.
            RS = New clsTermine(Me, R) With {.Keys = Klg, .Julian = mDatum}
        End If
        Return RS
    End Function
    ''' <summary>
    ''' Lists, as 8-character keys joined together, every pattern that matches the date: exact,
    ''' yearly, monthly, weekday, every day, year, month and yearly-month.
    ''' </summary>
    Public Function DateKeys(Datum As String) As String
        Dim S As String

        Dim D As String = DateSort(Datum)
        Dim UM As String
        Dim MJ As String
        Dim Tag As Integer
        Dim W As Integer
        Dim Woche As Integer

        ' W is first the 0-based weekday and later the month length.
        W = DayOfWeek(Datum)
        UM = Mid(TAGESKUERZEL, W * 2 + 1, 2)
        MJ = Right(D, 2)
        Tag = IntVal(MJ)
        ' The day of the month gives the week number. For example, day 15 gives 1 + 14\7 = 3, so
        ' the key "+++++MO3" means the third Monday.
        Woche = 1 + (Tag - 1) \ 7

        S = D
        S &= New String(CChar("+"), 4) & Mid(D, 5, 4)
        S &= New String(CChar("+"), 6) & MJ
        W = MonthLen(Datum)
        ' On the last day of a short month, keys for the missing later days are also added. Day 30
        ' of a 30-day month adds "++++++31", and day 28 of a 28-day month adds 29, 30 and 31.
        If Tag >= 28 AndAlso Tag < 31 Then
            If Tag = W Then
                For N As Integer = Tag + 1 To 31
                    S &= New String(CChar("+"), 6) & N
                Next
            End If
        End If
        ' Str adds a leading space, so Right keeps only the digit.
        S &= New String(CChar("+"), 5) & UM & Right(Str(Woche), 1)
        S &= New String(CChar("+"), 5) & UM & New String(CChar("+"), 1)
        ' A date within the last seven days of the month also matches "last weekday" (digit 9).
        ' For example, day 24 of a 30-day month gives 6 < 7.
        If W - Val(Tag) < 7 Then S &= New String(CChar("+"), 5) & UM & "9"
        S &= New String(CChar("+"), 8)
        S &= Left(D, 4) & New String(CChar("+"), 4)
        S &= Left(D, 6) & New String(CChar("+"), 2)
        S &= New String(CChar("+"), 4) & Mid(D, 5, 2) & New String(CChar("+"), 2)
        Return S
    End Function
#Region "IDisposable Support"
    Private disposedValue As Boolean ' Dient zur Erkennung redundanter Aufrufe.

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Only drops references. disposedValue makes a second call do nothing.
        If Not Me.disposedValue Then
            If disposing Then
                mKalender = Nothing
                Cache = Nothing
                mFeldNummern = Nothing
            End If


        End If
        Me.disposedValue = True
    End Sub



    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie oben in Dispose(disposing As Boolean) Bereinigungscode ein.
        Dispose(True)
    End Sub
#End Region

End Class
