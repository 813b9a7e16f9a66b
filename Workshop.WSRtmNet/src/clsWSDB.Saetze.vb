' Reads and writes the fixed-length records of a database file, moves through them by logical
' position, searches them by text, exposes field metadata from mControl, and reads and writes the
' chain ("Kette") and memo data attached to a record. The shared state is the logical position
' mLogSatz, the physical record mAktSatz, the decoded values in mDataField (slot 0 holds the
' status character), the memo pointers in mMemoPointer and the record count mAnzahlDSaetze.
' GetSatz turns raw record text into mDataField, and PutSatz builds the text back from it. Most
' public members first clear mError and call UpdateSaetze, then report failure through mError
' rather than by throwing. Chain access goes through OpenKette, which keeps one chain file open at
' a time, keyed by field number.
Option Strict Off
Option Explicit On

Imports System.IO
Imports Workshop.WSRtmNet.rtmMain

'---------------------------------------------------------------------------------------
' Klasse       : clsWSDB
' DateTime     : 29.08.2008
' Zweck        : Zugriff auf eine RTM Datenbank
'---------------------------------------------------------------------------------------
Partial Public Class clsWSDB
    Inherits WSDispose

    ' Steuert ob die Datenbank geöffnet wurde, um sie aufzuräumen
    '  oder nur das DBD geladen wurde, um Struktur Information zu erhalten

    ' File objekt wenn Kette geöffnet ist

    Public Sub Finde(Text As String)

        Dim i As Integer
        Dim Satz As Integer
        Dim iLogSatz As Integer
        Dim SuchfeldLen As Integer

        ' Cleared before the search, so any error left afterwards comes from the GetSatz calls
        ' made during this call.
        mError = 0
        ' Called before mAnzahlDSaetze is used as the upper bound of the search loops.
        UpdateSaetze()

        ' Protected this part from beeing called twice
        Static Busy As Boolean
        Dim Found As Boolean

        ' Busy is a Static local, so its value lasts across calls on this instance. A second call
        ' made while a search is still running (for example from code reacting to the record
        ' loads) returns at once. mError and UpdateSaetze above still run for that call.
        If Busy Then Exit Sub
        Busy = True
        ' The Finally clears Busy even when GetSatz throws, so one failed search cannot block
        ' every later search.
        Try

        SuchfeldLen = Len(Text)
        iLogSatz = mLogSatz

        If SuchfeldLen > 0 Then

            ' The search starts just after the current logical record and wraps around. With
            ' mLogSatz = 5 and 10 records, it checks 6..10 and then 1..5, so the current record is
            ' tested last.
            Satz = iLogSatz + 1

            For i = Satz To mAnzahlDSaetze
                ' Index maps the logical position to a physical record. Passing Gehezu = True
                ' loads mGanzerSatz without collecting memo pointers.
                GetSatz(Index(i), True)
                ' The match is a case-insensitive substring test against the whole raw record
                ' text, including the status character and any padding.
                If InStr(UCase(mGanzerSatz), UCase(Text)) > 0 Then
                    mLogSatz = i
                    Found = True
                    Exit For
                End If
            Next

            If Not Found Then
                Satz = iLogSatz

                ' This loop runs up to and including the starting record, so that record matches
                ' only when no other does. If mLogSatz was 0, the loop does not run.
                For i = 1 To Satz
                    GetSatz(Index(i), True)
                    If InStr(UCase(mGanzerSatz), UCase(Text)) > 0 Then
                        mLogSatz = i
                        Found = True
                        Exit For
                    End If
                Next
            End If
        End If

        ' When nothing matched, the position goes back to where it was before the search.
        If Not Found Then mLogSatz = iLogSatz
        ' Reloads the final record with Gehezu = False, so that mDataField, mMemoPointer and
        ' mAktSatz all match the position the search leaves.
        GetSatz(Index(mLogSatz))
        Finally
            Busy = False
        End Try
    End Sub

    '---------------------------------------------------------------------------------------
    ' Datum        : 03.04.2006
    ' Zweck        : Sucht einen Begriff über den Index, ohne die Satzposition zu ändern
    '---------------------------------------------------------------------------------------
    Public Function Exist(Suchbegriff As String, IndexNr As Integer) As Boolean
        Dim i As Integer, iLogSatz As Integer
        Dim lType As Declarations.eTyp
        Dim iAktSatz As Integer
        Dim lRetVal As Boolean
        mError = 0
        UpdateSaetze()

        ' Both positions are saved because Locate moves them. They are restored below, so the
        ' caller's current record position is unchanged afterwards.
        iLogSatz = mLogSatz
        iAktSatz = mAktSatz
        ' Locating reports True only while this flag is set, that is, only during the Locate call
        ' here and in Gehezu.
        mLocating = True

        ' With Option Strict Off, any nonzero IndexNr counts as true. Math.Abs accepts a negative
        ' number for the field lookup, but the signed value is still passed to Locate.
        If IndexNr Then
            With mControl.Feld(mControl.Index(Math.Abs(IndexNr), 1))
                lType = .Typ
                If (lType And 7) = 7 Then
                    ' Datumdaten
                    If .Nachkomma = 0 Then
                        ' Only the text before the first space goes through clsCommon.DateSort,
                        ' and the rest is appended unchanged. "01.02.2003 X" becomes
                        ' DateSort("01.02.2003") & " X". With no space, i = Len + 1, so the whole
                        ' term is converted.
                        i = InStr(Suchbegriff, " ")
                        If i = 0 Then i = Len(Suchbegriff) + 1
                        Suchbegriff = clsCommon.DateSort(Left(Suchbegriff, i - 1)) & Mid(Suchbegriff, i)
                    End If
                End If
            End With
        End If
        ' The result of Locate is the function result. Only mLogSatz and mAktSatz are restored
        ' afterwards.
        lRetVal = Locate(IndexNr, Suchbegriff, False)
        mLocating = False

        mLogSatz = iLogSatz
        mAktSatz = iAktSatz

        Exist = lRetVal
    End Function

    Public Sub Gehezu(Suchbegriff As String)

        Dim lType As Declarations.eTyp
        Dim i As Integer

        mError = 0
        UpdateSaetze()

        If mAnzahlDSaetze > 0 Then
            ' Uses the currently selected index mIndexNr. The date handling below works the same
            ' way as in Exist.
            If mIndexNr Then
                With mControl.Feld(mControl.Index(Math.Abs(mIndexNr), 1))
                    lType = .Typ
                    If (lType And 7) = 7 Then
                        ' Datumdaten
                        If .Nachkomma = 0 Then
                            i = InStr(Suchbegriff, " ")
                            If i = 0 Then i = Len(Suchbegriff) + 1
                            Suchbegriff = clsCommon.DateSort(Left(Suchbegriff, i - 1)) & Mid(Suchbegriff, i)
                        End If
                    End If
                End With
            End If
            mLocating = True
            ' The return value of Locate is ignored. The record shown is wherever Locate leaves
            ' mLogSatz.
            Locate(mIndexNr, Suchbegriff, False)
            mLocating = False
            ' The physical record comes from GetIndex for the current index, not from Index as the
            ' Move methods use.
            mAktSatz = GetIndex(mIndexNr, mLogSatz)
            GetSatz(mAktSatz)
        Else
            ' On an empty database both positions are reset to 0 and no record is loaded.
            mLogSatz = 0
            mAktSatz = 0
        End If

        ' LastRec is set in both branches, including to 0 when the database is empty.
        LastRec = mLogSatz
    End Sub

    ' Write the record as a byte array to the disk
    Friend WriteOnly Property SetRecBytes(Satznummer As Integer) As String
        Set(Daten As String)
            ' Numbers up to mAnzahlDSaetze + 1 are accepted, so exactly one record can be
            ' appended. With 10 records, 11 appends and 12 is rejected.
            If Satznummer < 1 Or Satznummer > mAnzahlDSaetze + 1 Then
                mError = DBERR_BADRECORD
            Else
                On Error GoTo ERR_endPhySet
                ' The offset is computed in Long, so record number times record length cannot
                ' overflow Integer on large files.
                clsRtm.PutAPI(DataFile, CLng(Satznummer - 1) * CLng(GesamtSatzLaenge), Daten, IstUnicode)
                ' The data is flushed before the count is raised, so the new count never refers to
                ' data that is still unwritten.
                DataFile.Flush()

                ' The count grows only when the write was an append, not an overwrite.
                If Satznummer > mAnzahlDSaetze Then
                    mAnzahlDSaetze = Satznummer
                    UpdateCount()
                End If
            End If

            Exit Property
ERR_endPhySet:
            ' The error is stored in mError and not raised again, so callers must check mError.
            mError = Err.Number
        End Set
    End Property

    ' Reads the record as a byte array from disk
    Friend ReadOnly Property RecBytes(Satznummer As Integer) As String
        Get
            UpdateSaetze()

            ' Unlike SetRecBytes, there is no append slot here: only existing record numbers are
            ' valid.
            If Satznummer < 1 Or Satznummer > mAnzahlDSaetze Then
                mError = DBERR_BADRECORD
            Else
                On Error GoTo ERR_endPhyGet
                ' Reads GesamtSatzLaenge characters at the record's offset, honoring IstUnicode.
                ' On a bad number or a read error the property returns Nothing.
                Return clsRtm.GetAPI(DataFile, CLng(Satznummer - 1) * CLng(GesamtSatzLaenge), GesamtSatzLaenge, IstUnicode)
            End If

            Exit Property
ERR_endPhyGet:
            mError = Err.Number
        End Get
    End Property


    ' Workshop MVHC 06.11.00 Idealerweise läßt sich hier für Gehezu = False übergeben, wenn nur
    '   die Werte in Vars ausgelesen werden sollen, die Memofelder aber nicht übernommen
    '   werden
    Public Function GetSatz(SatzNummer As Integer, Optional Gehezu As Boolean = False) As String

        Dim i As Integer, p As Integer
        Dim s As String, t As String

        GetSatz = ""

        ' Databases with Unicode fields get error 445 raised, instead of a value in mError.
        If mControl.HatUniCode Then
            ' Diese Funktion wird deaktiviert, weil unvollständig für Datenbanken, die Unicode-Felder enthalten
            Err.Raise(445, TypeName(Me) & ".GetSatz", "Diese Funktion wird für Datenbanken mit Unicode-Feldern nicht unterstützt.")
        Else

            mError = 0
            UpdateSaetze()

            If SatzNummer < 1 Or SatzNummer > mAnzahlDSaetze Then
                mError = DBERR_BADRECORD
            Else
                On Error GoTo ERR_endSatz
                ' The record is read as non-Unicode text. Its length comes from
                ' mControl.GesamtSatzlaenge, while the offset uses GesamtSatzLaenge.
                t = clsRtm.GetAPI(DataFile, CLng(SatzNummer - 1) * CLng(GesamtSatzLaenge), mControl.GesamtSatzlaenge, False)
                ' The raw record text is returned only when Gehezu is True. Otherwise the result
                ' is "", and callers read mDataField instead.
                If Not Gehezu Then
                Else
                    GetSatz = t
                End If

                mGanzerSatz = t
                If Len(mGanzerSatz) > 0 Then
                    ' The first character is the status: a space means the record is active, and
                    ' any other character marks it deleted. For empty text, mDeleted keeps its
                    ' previous value.
                    mDeleted = (AscW(mGanzerSatz) <> 32)
                End If

                If mDeleted Then
                    ' Slot 0 is normalized to "*" or " ". PutSatz writes it back as the status
                    ' character.
                    mDataField(0) = "*"
                Else
                    mDataField(0) = " "
                End If

                ' WSW 08.11.2000, Verwendung von MemoPointer überarbeitet
                p = 1
                ' mControl.Feld is 1-based, and each field's value goes to mDataField(i + 1),
                ' leaving slot 0 for the status.
                For i = 0 To mControl.Felder - 1
                    With mControl.Feld(i + 1)

                        ' The + 2 skips the status character and converts the field position to a
                        ' 1-based Mid index. With Position 0 and Laenge 10, characters 2..11 are
                        ' taken.
                        s = Mid(mGanzerSatz, .Position + 2, .Laenge)

                        ' Fields with Typ 254 or higher are only right-trimmed and get no other
                        ' conversion.
                        If .Typ >= 254 Then
                            mDataField(i + 1) = RTrim(s)
                        ElseIf (.IsMemo) And Not Gehezu Then
                            ' Memo pointers are collected in field order from index 1, matching
                            ' the counter PutSatz uses when it writes them back. The raw field
                            ' text stays in mDataField. When Gehezu is True, memo and chain fields
                            ' fall through to the general conversion below.
                            mMemoPointer(p) = IntegerFrom5Byte(s)
                            p = p + 1
                            mDataField(i + 1) = s
                        ElseIf (.IsKette) And Not Gehezu Then
                            mDataField(i + 1) = s
                        Else
                            ' Zahlen und Datumsfelder werden umgewandelt
                            If Not (.IsAlpha) Then
                                ' Numeric and date fields are stored right-aligned, as PutSatz
                                ' writes them, so leading spaces are removed.
                                s = LTrim(s)
                                ' Wenn es ein Datumsfeld ist
                                If .Datentyp = Declarations.eEditfieldTypen.typDATUM Then
                                    ' Day Of The Year (j1-j365)
                                    If Left$(s, 1) = "J" Then
                                        ' Converts the day at position two
                                        '   To Kalenderday
                                        s = clsCommon.Kalenderday(CInt(Mid(s, 2)))
                                    End If
                                End If
                                ' A date stored as "J" plus a day number has already been
                                ' converted back through clsCommon.Kalenderday at this point.
                                mDataField(i + 1) = s

                            Else

                                ' Kein Problem, nur ein Alphafeld
                                mDataField(i + 1) = RTrim(s)

                            End If
                        End If
                    End With

                Next

                ' mAktSatz changes only after a successful read. A bad record number leaves it
                ' untouched.
                mAktSatz = SatzNummer

            End If

            Exit Function
ERR_endSatz:
            ' Errors during decoding are stored in mError. Fields already filled keep their new
            ' values, and mAktSatz is not updated.
            mError = Err.Number


        End If

    End Function

    ' WSW 08.11.2000 Für jedes Feld muß ein Eintrag existieren.
    ' WSW 08.11.2000 Neue Formate für Alpha int Long etc.

    Private Sub PutSatz(SatzNummer As Integer)

        Dim i As Integer
        Dim p As Integer
        Dim L As Integer
        Dim s As String
        Dim t As String
        Dim Feld As Integer
        Dim Haelfte As Integer

        ' Raises error 445 for Unicode databases, as GetSatz does.
        If mControl.HatUniCode Then
            ' Diese Funktion wird deaktiviert, weil unvollständig für Datenbanken, die Unicode-Felder enthalten
            Err.Raise(445, TypeName(Me) & ".PutSatz", "Diese Funktion wird für Datenbanken mit Unicode-Feldern nicht unterstützt.")
        Else

            mError = 0
            ' Calls ReadSaetze here, where the other members call UpdateSaetze, before the count
            ' is compared below.
            ReadSaetze()
            ' A read-only database writes nothing and sets mError to 5.
            If mReadOnly Then
                mError = 5

            ElseIf mDBTyp = 4 AndAlso AppendBig AndAlso SatzNummer <= mAnzahlDSaetze Then
                ' With database type 4 and AppendBig set, only appends are allowed, and any
                ' existing record number is refused.
                WriteDebugMsG("AppendBig: m_AnzahlDSaetze " & mAnzahlDSaetze & " - SatzNummer " & SatzNummer)
                mError = DBERR_BADRECORD

            Else
                ' WSW 08.11.2000 nur lösungsseitig Prüfen. Platten bombe ist gewünscht
                If SatzNummer < 1 Or SatzNummer > mAnzahlDSaetze + 1 Then
                    ' As in SetRecBytes, the upper bound mAnzahlDSaetze + 1 allows a single
                    ' append.
                    mError = DBERR_BADRECORD
                Else

                    On Error GoTo ERR_putEndSatz
                    ' The buffer holds one status character plus SatzLaenge characters of fields,
                    ' all spaces. Any field left unwritten stays blank.
                    s = Space(mControl.SatzLaenge + 1)

                    ' If mDataField(0) is empty, the Mid statement replaces nothing and the status
                    ' stays a space, so the record is written as active.
                    Mid(s, 1, 1) = mDataField(0)

                    ' p steht hinter dem Statusbyte im Satz
                    p = 2

                    ' Um die Memos direkt aus Zweitdatensätzen unterstützen zu können, benötigt man einen
                    '   gesonderten Index. Da MemoPointer(0) nicht benutzt wird, kann man hier bei 1 anfangen
                    i = 1
                    ' p moves forward by each field's length, so the fields are packed one after
                    ' another in definition order.
                    For Feld = 1 To mControl.Felder

                        With mControl.Feld(Feld)
                            ' Länge des Feldes in Datensatz
                            L = .Laenge

                            ' WSW 07.02.01 Einfügebugfix: Da nicht jeder Index auf einem Feld definiert sein muß, wird hier
                            '   getestet, ob das Feld existiert
                            If L > 0 Then
                                If .Typ >= 254 Then
                                    t = mDataField(Feld)
                                ElseIf .IsMemo Then
                                    t = Space(L)
                                    ' Memo fields are written from mMemoPointer as a 5-byte value,
                                    ' and L is forced to 5. The next field therefore starts 5
                                    ' positions later, whatever .Laenge says.
                                    t = IntegerTo5Byte(mMemoPointer(i))
                                    i = i + 1
                                    L = 5
                                ElseIf .IsKette Then
                                    ' Chain fields longer than 7 are split into two halves, each
                                    ' reduced to its numeric value and right-aligned. For L = 10,
                                    ' "   12    3" gives Val 12 and Val 3, written back as "   12"
                                    ' and "    3".
                                    If L > 7 Then
                                        Haelfte = L \ 2
                                        t = Right(Space(Haelfte) & Val(Left(mDataField(Feld), Haelfte)), Haelfte) &
                                         Right(Space(Haelfte) & Val(Right(mDataField(Feld), Haelfte)), Haelfte)
                                    Else
                                        t = mDataField(Feld)
                                    End If
                                Else
                                    t = mDataField(Feld)
                                End If

                                ' An empty value leaves the field as spaces.
                                If Len(t) > 0 Then
                                    ' Alpha values are written left-aligned. The Mid statement
                                    ' copies at most L characters, so longer text is cut at the
                                    ' field's end.
                                    If .IsAlpha Then
                                        ' Ist ein Alpha Feld, nur schreiben, dann done
                                        Mid(s, p, L) = t
                                    Else
                                        ' Non-alpha values are cut to their leftmost L characters
                                        ' before alignment, so the start position below cannot
                                        ' fall before the field.
                                        If Len(t) > L Then ' Länge vorab anpassen. Nachkommahandling wird immer von der Repräsentation bestimmt
                                            t = Left(t, L)
                                        End If

                                        ' Converting 8 digit datum string to julian day if necessary
                                        If .Datentyp = Declarations.eEditfieldTypen.typDATUM Then
                                            ' Only an 8-character date whose Nachkomma has its
                                            ' three low bits set is stored as "J" plus
                                            ' clsCommon.JulianDay.
                                            If Len(t) = 8 Then
                                                If (.Nachkomma And 7) = 7 Then
                                                    t = "J" & clsCommon.JulianDay(t)
                                                End If
                                            End If
                                        End If
                                        ' Rechtsbündig in das Feld schreiben
                                        Mid(s, p + L - Len(t), L) = t
                                    End If
                                End If
                                ' The value is written right-aligned: for p = 2, L = 6 and t =
                                ' "42", writing starts at 6 and fills positions 6 and 7 of the
                                ' field span 2..7.
                                p = p + L
                            End If
                        End With

                    Next

                    ' The same offset formula as GetSatz and SetRecBytes, so the record number
                    ' maps to the same slot for reading and writing.
                    clsRtm.PutAPI(DataFile, CLng(SatzNummer - 1) * CLng(GesamtSatzLaenge), s, IstUnicode)

                    ' After a successful write, the written record becomes the current one, and
                    ' the count grows only for an append.
                    mAktSatz = SatzNummer
                    If SatzNummer > mAnzahlDSaetze Then
                        mAnzahlDSaetze = SatzNummer
                        UpdateCount()
                    End If

                    ' The record change is signalled only after the data and count are updated.
                    DoEventRecordChange(SatzNummer)
                End If
            End If
            Exit Sub
ERR_putEndSatz:
            mError = Err.Number
        End If
    End Sub

    ''' <summary>
    ''' Lets other code in the assembly raise RecordChange, since a VB event can only be raised
    ''' inside its declaring class.
    ''' </summary>
    Friend Sub RecordChangeEventAusloesen(SatzNummer As Integer)
        RaiseEvent RecordChange(SatzNummer)
    End Sub

    ''' <summary>
    ''' The Index argument is 0-based, while mControl.Feld is 1-based, hence Index + 1. Out-of-range
    ''' indexes set mError to 9 and return "". The metadata properties below follow the same
    ''' pattern.
    ''' </summary>
    Public ReadOnly Property Caption(Index As Integer) As String
        Get
            Caption = ""
            mError = 0

            If Index < 0 Then
                mError = 9
            ElseIf Index >= mControl.Felder Then
                mError = 9
            Else
                Caption = mControl.Feld(Index + 1).Caption
            End If
        End Get
    End Property

    Public ReadOnly Property Hilfetext(Index As Integer) As String
        Get
            Hilfetext = ""
            mError = 0

            If Index < 0 Then
                mError = 9
            ElseIf Index >= mControl.Felder Then
                mError = 9
            Else
                Hilfetext = mControl.Feld(Index + 1).Hilfe
            End If
        End Get
    End Property

    Public ReadOnly Property Laenge(Index As Integer) As Integer
        Get
            mError = 0

            Laenge = 0

            If Index < 0 Then
                mError = 9
            ElseIf Index >= mControl.Felder Then
                mError = 9
            Else
                Laenge = mControl.Feld(Index + 1).Laenge
            End If
        End Get
    End Property

    ' Für formatierte Felder, wenn laenge > ViewLaenge
    Public ReadOnly Property ViewLaenge(Index As Integer) As Integer
        Get
            mError = 0

            ViewLaenge = 0

            If Index < 0 Then
                mError = 9
            ElseIf Index >= mControl.Felder Then
                mError = 9
            Else
                ' Unlike its neighbors, this property reads mViw with the 0-based Index directly.
                ViewLaenge = mViw(Index)
            End If
        End Get
    End Property

    Public ReadOnly Property Spalte(Index As Integer) As Integer
        Get
            mError = 0

            Spalte = 0

            If Index < 0 Then
                mError = 9
            ElseIf Index >= mControl.Felder Then
                mError = 9
            Else
                Spalte = mControl.Feld(Index + 1).Spalte
            End If
        End Get
    End Property

    Public ReadOnly Property Typ(Index As Integer) As Declarations.eTyp
        Get
            mError = 0

            ' On a bad index the result is wsAlles, not 0.
            Typ = Declarations.eTyp.wsAlles

            If Index < 0 Then
                mError = 9
            ElseIf Index >= mControl.Felder Then
                mError = 9
            Else
                Typ = mControl.Feld(Index + 1).Typ
            End If
        End Get
    End Property

    Public ReadOnly Property Zeile(Index As Integer) As Integer
        Get
            mError = 0

            Zeile = 0

            If Index < 0 Then
                mError = 9
            ElseIf Index >= mControl.Felder Then
                mError = 9
            Else
                Zeile = mControl.Feld(Index + 1).Zeile
            End If
        End Get
    End Property

    Public ReadOnly Property NachKomma(Index As Integer) As Integer
        Get
            mError = 0

            NachKomma = 0

            If Index < 0 Then
                mError = 9
            ElseIf Index >= mControl.Felder Then
                mError = 9
            Else
                NachKomma = mControl.Feld(Index + 1).Nachkomma
            End If
        End Get
    End Property

    Public ReadOnly Property Locating() As Boolean
        Get
            mError = 0
            ' True only while Exist or Gehezu is inside its Locate call.
            Locating = mLocating
        End Get
    End Property

    Public ReadOnly Property LogSatz() As Integer
        Get
            LogSatz = mLogSatz
        End Get
    End Property

    Public ReadOnly Property MaxData() As Integer
        Get
            MaxData = mControl.MaxRecords
        End Get
    End Property

    Public Function IsFull() As Boolean

        IsFull = False

        ' Compares the count property against mControl.MaxRecords. A full database shows a modal
        ' message box each time this is called, so the check is not silent.
        If Me.AnzahlDSaetze >= mControl.MaxRecords Then
            ' Is Big database and full
            MsgBox("Diese Datenbank ist voll, es können keine weiteren Daten gespeichert werden." & vbCr & vbCr & "Die Datenbank ist für " & mControl.MaxRecords & " Datensätze konfiguriert. Bitte markieren Sie nicht benötigte" & vbCr & "Datensätze als gelöscht und führen Sie eine Reorganisation durch.", MsgBoxStyle.Critical, clsRtm.BaseName(mPfad))
            IsFull = True
        End If

    End Function

    ' WSW 05.2016 Für Memos mit LineBreaks gedacht, initial geschrieben WSW 19.09.2000

    Public Property Memo(MemoNr As Integer) As String
        Get
            mError = 0

            Dim lFeldNr As Integer


            On Error GoTo ERR_endMemo
            ' MemoNr is mapped to its field number. Any error in the lookup or in GetMemo ends up
            ' as mError 9, with an empty result.
            lFeldNr = mControl.MemoFeld(MemoNr)
            If lFeldNr > 0 Then
                ' Hole Memo lFeldNr, mMemoPointer(MemoNr)
                Return GetMemo(0, lFeldNr, mMemoPointer(MemoNr))
            Else
                ' Nicht vorhanden
                mError = 9
            End If

            Exit Property
ERR_endMemo:
            mError = 9
        End Get
        Set(value As String)
            mError = 0
            If mReadOnly Then
                mError = 5
            Else
                Dim lFeldNr As Integer
                lFeldNr = mControl.MemoFeld(MemoNr)
                If lFeldNr > 0 Then
                    ' PutMemo receives the old pointer and returns the new one. The new pointer is
                    ' encoded into the field and written straight into the current record
                    ' mAktSatz, so a current record must exist. This setter has no error handler,
                    ' so exceptions reach the caller.
                    mMemoPointer(MemoNr) = PutMemo(0, lFeldNr, value, mMemoPointer(MemoNr))
                    mDataField(lFeldNr) = IntegerTo5Byte(mMemoPointer(MemoNr))
                    PutField(mAktSatz, lFeldNr, mDataField(lFeldNr))
                End If
            End If
        End Set
    End Property

    Public Sub MoveFirst()

        mError = 0

        UpdateSaetze()

        ' On an empty database the position is left unchanged.
        If mAnzahlDSaetze > 0 Then
            mLogSatz = 1
            LastRec = mLogSatz
            GetSatz(Index(mLogSatz))
        Else
            mError = 62 ' rtmError.dbmsNoRecord
        End If

    End Sub

    Public Sub MoveLast()

        mError = 0
        UpdateSaetze()

        ' The position is set to the count even when it is 0, so an empty database leaves mLogSatz
        ' at 0.
        mLogSatz = mAnzahlDSaetze
        LastRec = mLogSatz
        If mAnzahlDSaetze > 0 Then
            GetSatz(Index(mLogSatz))
        Else
            mError = 62 ' rtmError.dbmsNoRecord
        End If
    End Sub

    Public Sub MoveNext()

        mError = 0
        UpdateSaetze()

        ' The position is incremented even past the end. After a failed MoveNext, mLogSatz is
        ' count + 1, and MovePrevious then returns to the last record.
        mLogSatz += 1
        LastRec = mLogSatz
        If mLogSatz <= mAnzahlDSaetze Then
            GetSatz(Index(mLogSatz))
        Else
            mError = 62 ' rtmError.dbmsNoRecord
        End If
    End Sub

    Public Sub MovePrevious()

        mError = 0

        ' At position 1 or below the position does not change, and UpdateSaetze is not called.
        If mLogSatz > 1 Then
            UpdateSaetze()

            mLogSatz -= 1
            LastRec = mLogSatz
            GetSatz(Index(mLogSatz))
        Else
            mError = 62 ' rtmError.dbmsNoRecord
        End If
    End Sub

    ' Holt in einem Zugriff alle Werte indiesem Datensatz in die Variant
    Public Function Satz(ByRef Feld() As String) As String

        mError = 0
        UpdateSaetze()

        ' REDIM veraendert pointer und zerstört Position im Array
        ReDim Feld(0 To mControl.Felder)

        ' Fills slots 0..Felder from Fields, so slot 0 holds whatever Fields(0) returns. The
        ' function result is always "".
        For i As Integer = 0 To mControl.Felder
            Feld(i) = Me.Fields(i)
        Next

        Return ""
    End Function

    Public Sub ClearRecord()
        Dim i As Integer
        mError = 0

        For i = 0 To mControl.Felder
            ' Slot 0 is cleared too, so a following PutSatz writes a space as the status
            ' character.
            mDataField(i) = vbNullString
        Next

        If mControl.AnzahlMemos > 0 Then
            ' ReDim sets every memo pointer back to 0, with upper bound AnzahlMemos. With no
            ' memos, the existing array is kept.
            ReDim mMemoPointer(mControl.AnzahlMemos)
        End If
    End Sub

    Public ReadOnly Property IndexFeld(Index As Integer, Optional Item As Integer = 1) As Integer
        Get
            IndexFeld = mControl.Index(Index, Item)
        End Get
    End Property

    Public ReadOnly Property DBName() As String
        Get

            mError = 0

            Dim i As Integer

            ' Finds the first ".DBD" in mPfad regardless of case and returns everything before it:
            ' "Kunden.dbd" gives "Kunden". Without the extension the result is "".
            i = InStr(UCase(mPfad), ".DBD")

            If i > 0 Then
                DBName = Left$(mPfad, i - 1)
            Else
                DBName = ""
            End If

        End Get
    End Property

    Friend ReadOnly Property DBDir() As String
        Get
            DBDir = mPfad
        End Get
    End Property

    Public ReadOnly Property KetteNr(FeldNummer As Integer) As Integer
        Get
            KetteNr = mControl.KetteNr(FeldNummer)
        End Get
    End Property

    ' Rückgabe Index des Memos, oder 0 wenn Fehler
    Public ReadOnly Property MemoNr(FeldNummer As Integer) As Integer
        Get
            Dim i As Integer  ' Der Zähler

            MemoNr = 0
            If mControl.AnzahlMemos > 0 Then

                ' Compares each memo's field number with FeldNummer and returns the 1-based memo
                ' number of the first match, or 0.
                For i = 1 To mControl.AnzahlMemos
                    With mControl.Memo(mControl.MemoFeld(i))
                        If .Feld = FeldNummer Then
                            MemoNr = i
                            Exit For
                        End If
                    End With
                Next

                ' Wurde nicht gefunden
            End If
        End Get
    End Property

    Public ReadOnly Property IndexNr(FeldNummer As Integer) As Integer
        Get
            ' Für ein Feld, die Indexnummer zurückgeben.
            Dim i As Integer

            IndexNr = 0
            If FeldNummer > 0 Then

                ' Only the first field of each index (Item 1) is compared. The lowest matching
                ' index number wins, and FeldNummer 0 or less returns 0.
                For i = 1 To mControl.Indizes
                    If mControl.Index(i, 1) = FeldNummer Then
                        IndexNr = i
                        Exit For
                    End If
                Next

                ' Kein Index auf dem Feld
            End If
        End Get
    End Property

    ' Versucht eine als Parameter übergebene Kette (incl. Sätze) zu laden
    Public Function KetteLesen(KetteNr As Integer, ByRef Inhalt As String(,)) As Boolean
        Dim DatensatzNummer As Integer

        Dim iKetteIndex As Integer

        mError = 0
        ' Inhalt is cleared first, so every failing path leaves it as Nothing.
        Inhalt = Nothing

        ' Key der Kette holen
        If mControl.AnzahlKetten = 0 Then
            ' Abbruch, keine Ketten
            mError = 9
        ElseIf KetteNr < 1 Or KetteNr > mControl.AnzahlKetten Then
            ' Chain numbers run from 1 to AnzahlKetten. After this check the number is mapped to
            ' its field number and the chain file is opened, which also sets mPointerLang.
            mError = 9
        Else

            ' Der eigentliche Index, der sich hinter dem Fieldnamen verbirgt
            KetteNr = mControl.KetteFeld(KetteNr)

            ' File Handle öffnen bzw. cachen
            OpenKette(KetteNr)

            ' Key, um Kettensatznummer aus dem Feld auszuschneiden
            If mPointerLang = 5 Then
                ' Verwendung der 6.30 Methoden
                iKetteIndex = IntegerFrom5Byte(Left$(mDataField(KetteNr), mPointerLang))
            Else
                ' The chain's start pointer is read from the first mPointerLang characters of the
                ' chain field in the current record, so OpenKette must run before this.
                iKetteIndex = clsRtm.IntVal(Left$(mDataField(KetteNr), mPointerLang))
            End If

            On Error GoTo ERR_getKette
            ' Cleared so that a chain read earlier is never handed back when GetKetteIntern fills
            ' nothing.
            mKettenInhalt = Nothing

            If KetteNr <= mControl.Felder Then
                ' Kette vorhanden?
                DatensatzNummer = GetKetteIntern(iKetteIndex, KetteNr)

                ' GetKetteIntern returns 0 on success and leaves the rows in mKettenInhalt.
                ' Success is reported only when that array is actually allocated.
                If (DatensatzNummer = 0) Then
                    ' No Error

                    If clsRtm.IsBound(mKettenInhalt) Then

                        Inhalt = mKettenInhalt
                        KetteLesen = True
                    End If

                End If
            End If
            ' Turns off the local handler, so later errors in this call are no longer caught.
            On Error GoTo 0
        End If

        Exit Function
ERR_getKette:
        ' Both cases store Err.Number, so error 70 gets no special handling.
        Select Case Err.Number
            Case 70
                mError = Err.Number
            Case Else
                mError = Err.Number
        End Select
        Exit Function

    End Function

    Public Sub KetteAction(Action As Integer, Feld As Integer, ByRef TabFeld(,) As String, ByRef Anzahl As Integer)
        Dim i As Integer, m As Integer, s As String
        Dim k As Integer
        Dim p As Integer, p0 As Integer, p1 As Integer
        Dim Olist As String(,)
        Dim RecAction As Boolean, InLines As Boolean, Tiefe As Boolean
        Dim aktAnzahl As Integer
        Dim KetteNummer As Integer
        ' Action carries flag bits above the low three: 32 selects Tiefe, 16 InLines and 8
        ' RecAction. Action 49 means Tiefe plus InLines with read action 1.
        mError = 0
        ' Flags maskieren (aus Kompatibilität)
        Tiefe = (Action And 32)
        InLines = (Action And 16)
        RecAction = (Action And 8)
        ' Wie bisher, Action auf lowest bit (1,2,3,4,5,6,7) reduzieren
        Action = (Action And 7)

        ' Action: 0 = reserviert; 1 = lesen;
        ' 2 = update; 3 reserviert
        ' 4 = Append;  5 = Append nur im Bufferfile + Prüfung doppelter;
        ' 6 reserviert;  7 = Append nur im Bufferfile. Index wird beim Index_Update gemacht, ohne Prüfung
        OpenKette(Feld)

        ' OpenKette runs before this check. For Feld below 1 it closes the open chain, and then
        ' the method returns.
        If Feld < 1 Then Exit Sub

        With mControl.Kette(Feld)

            ' Anzahl der Zeilen (immer 1), Anzahl der Spalten, maximale Satzanzahl
            If Action < 3 Then
                ' For read and update, row 0, column 0 gets a header: the row count 1, the chain's
                ' field count and its maximum record count, each encoded with MKI, followed by
                ' Chr(0).
                TabFeld(0, 0) = clsRtm.MKI(1) & clsRtm.MKI(.Felder) & clsRtm.MKI(.MaxRecords) & Chr(0)
            End If ' If action < 3 then

            ' Kette
            KetteNummer = mControl.KetteNr(Feld)

            ' On a read-only database, update and append actions set mError to 54 and do nothing.
            ' Reading is still allowed.
            If IsReadOnly Then
                Select Case Action
                    Case 2, 4 To 7
                        mError = 54
                        Exit Sub
                    Case Else

                End Select
            End If

            Select Case Action
                Case 1    ' lesen
                    Anzahl = 0

                    ' KetteLesen expects the chain number, so KetteNummer is looked up from the
                    ' field above. Olist is indexed as (field, row).
                    If KetteLesen(KetteNummer, Olist) Then

                        ' Aktuell vorhandene Dateilast
                        aktAnzahl = UBound(Olist, 2) + 1

                        If Tiefe Then
                            Anzahl = aktAnzahl
                        Else

                            ' Without Tiefe, rows 1..UBound(TabFeld, 1) receive data, because row
                            ' 0 holds the header. With TabFeld(10, x) and 15 chain rows, Anzahl
                            ' becomes 10.
                            Anzahl = UBound(TabFeld, 1)

                            If aktAnzahl < Anzahl Then
                                Anzahl = aktAnzahl
                            End If
                        End If

                        ' Columns are limited to the smaller of the caller's array width and the
                        ' chain's field count, both as upper bounds.
                        p0 = UBound(TabFeld, 2)
                        k = UBound(Olist, 1) + 1

                        ' Maximalfeldzahl ermitteln
                        If k - 1 < p0 Then p0 = k - 1

                        For i = 1 To aktAnzahl

                            ' In Tiefe plus InLines mode, row 0 is emptied before each chain row.
                            ' This overwrites the header written above.
                            If Tiefe And InLines Then TabFeld(0, 0) = ""
                            For p = 0 To p0
                                If Tiefe Then
                                    ' In Tiefe mode every row goes to row 0 and is handed to the
                                    ' caller through KetteIO before the next row overwrites
                                    ' it.
                                    m = 0
                                Else
                                    If i <= Anzahl Then
                                        m = i
                                    Else

                                        ' WSW 02.10.2002
                                        Exit For
                                    End If
                                End If

                                If InLines Then

                                    ' In InLines mode, all fields of a row are joined into column
                                    ' 0, each followed by Chr(0). This is the same format the
                                    ' update branch splits apart.
                                    TabFeld(m, 0) = TabFeld(m, 0) & Olist(p, i - 1) & Chr(0)

                                Else
                                    TabFeld(m, p) = Olist(p, i - 1)
                                End If

                            Next

                            ' In Tiefe mode each row is delivered through KetteIO with False, the
                            ' read direction. This happens before the next row reuses row 0.
                            If Tiefe Then

                                ' Nur im Tiefe kopieren
                                RaiseEvent KetteIO(Feld, i, TabFeld, False)

                            End If
                        Next

                        Olist = Nothing

                    End If

                Case 2    ' update
                    ' Anzahl is the number of rows the caller supplies. Column count comes from
                    ' the array's second bound.
                    p0 = UBound(TabFeld, 2)
                    ' Wieviel Zeilen enthaelt TabFeld überhaupt? (Ermittelt aus Anzahl)
                    If Anzahl > 0 Then
                        ' REDIM alloziert und Setzt OList auf 0
                        ReDim Olist(p0, Anzahl - 1)

                        ' In Tiefe mode the KetteIO handler, called with True, must fill row 0
                        ' before it is copied. Otherwise rows 1..Anzahl are read directly.
                        For i = 1 To Anzahl
                            If Tiefe Then
                                ' WSW 07.11.2000
                                ' tief geschrieben, Variable TabFeld musss mit Werten gefüllt sein(!)
                                RaiseEvent KetteIO(Feld, i, TabFeld, True)
                                m = 0
                            Else
                                ' Kopie
                                m = i
                            End If

                            p = 1

                            For k = 0 To p0

                                If InLines Then
                                    ' The fields are split at Chr(0) separators, starting from p.
                                    ' A missing terminator yields an empty field and leaves p
                                    ' unchanged, so every remaining field of that row is empty as
                                    ' well.
                                    p1 = InStr(p, TabFeld(m, 0), Chr(0))

                                    If p1 > 0 Then
                                        s = Mid(TabFeld(m, 0), p, p1 - p)
                                        p = p1 + 1
                                    Else
                                        ' Feld: ""
                                        s = vbNullString
                                    End If
                                Else
                                    ' Kette

                                    s = TabFeld(m, k)
                                End If

                                Olist(k, i - 1) = s

                            Next
                        Next

                    Else
                        ' With Anzahl 0 or less, Nothing is passed to KetteSchreiben as the chain
                        ' content.
                        Olist = Nothing
                    End If

                    ' KetteSchreiben stores the result in the current record's chain field.
                    KetteSchreiben(KetteNummer, Olist)
                    Olist = Nothing

                Case 5, 7
                    ' Appends copy only row 0 of TabFeld into a single-row Olist. Action 7 passes
                    ' True to KetteAppendRec.
                    p0 = UBound(TabFeld, 2)
                    ReDim Olist(p0, 0)

                    For k = 0 To p0
                        Olist(k, 0) = TabFeld(0, k)
                    Next

                    KetteAppendRec(Feld, Olist, Action = 7)

            End Select
        End With
    End Sub

    ' Offnet die Ketten und Memo-Datei bei Bedarf
    Private Sub OpenKette(FeldNr As Integer)
        Dim iDataLen As Integer
        Dim KetteUnicode As Boolean

        ' The open file is cached per field number. The same field returns at once without
        ' reopening, and any other value closes the current chain first.
        If mOpenKette <> FeldNr Then
            ' Die Kette wechselt, Ketten datei schliessen

            CloseKette()

            If FeldNr > 0 Then
                With mControl.Kette(FeldNr)
                    ' Länge des Satzes ohne Char(26)
                    iDataLen = .GesamtSatzlaenge
                    ' A length of 0 or less counts as broken chain information, and no file is
                    ' opened.
                    KetteUnicode = .IstUnicode
                End With

                ' Bei defekten Ketteninformationen ungültig
                If iDataLen > 0 Then
                    ' Die Größe eines Offsets
                    ' WSW 07.02.2001: Test auf die Länge des Verweises, statt auf 5
                    mPointerFLang = mControl.Feld(FeldNr).Laenge

                    ' Offset aus dem Feld herausnehmen
                    If mPointerFLang > 7 Then
                        ' WSW 07.02.2001: Test auf die Länge des Verweises,
                        mPointerLang = mPointerFLang \ 2
                        ' Pointer fields longer than 7 hold two halves, each a pointer. For Laenge
                        ' 10, mPointerLang is 5 and mOffset_Naechst is 6.
                        mOffset_Naechst = 1 + (mPointerLang)
                    Else
                        ' Ketten kleiner 8 Byte gibt es nicht
                        mPointerLang = mPointerFLang
                        mOffset_Naechst = 1
                    End If

                    ' Satzanzahl aus dem Feld herausnehmen und Datei öffnen
                    Dim FileName As String = MakeKetteName(FeldNr)
                    Dim mode As Integer

                    ' Open the chain file
                    If mReadOnly Then
                        mode = 5
                    Else
                        mode = 4
                    End If

                    ' Opens the file read-only when the database is read-only. The shared flag
                    ' comes from mDBShared.
                    mKettenFile = clsRtm.OpenBinaryAPIStream(FileName, mReadOnly, mDBShared)

                    ' Wenn Datei geöffnet werden konnte, setze die Belegungspointer
                    If mKettenFile IsNot Nothing Then

                        If Not mReadOnly Then
                            ' A new or short chain file gets a header record of spaces, with "1"
                            ' at position mPointerLang and "2" at 2 * mPointerLang. For
                            ' mPointerLang 5, these are positions 5 and 10.
                            If clsRtm.LofAPI(FileName) < iDataLen Then
                                ' Pointer auf "1", free Pointer auf 2
                                Dim s1 As String = Space(iDataLen)
                                Mid(s1, mPointerLang, 1) = "1"
                                Mid(s1, mPointerLang + mPointerLang, 1) = "2"
                                clsRtm.PutAPI(mKettenFile, 0, s1, KetteUnicode)
                            End If

                        End If

                        ' The cache key is set only after a successful open, so a failed open is
                        ' retried on the next call.
                        mOpenKette = FeldNr

                    End If
                End If
            End If
        End If

    End Sub

    ' Schliesst die Kettendatei
    Private Sub CloseKette()

        If mKettenFile IsNot Nothing Then
            clsRtm.CloseAPI(mKettenFile)
            ' Resetting mOpenKette makes the next OpenKette call open a file again, even for the
            ' same field.
            mOpenKette = 0
        End If
    End Sub

    Private Sub CloseMemo()

        If mBlobFile IsNot Nothing Then
            mBlobFile.Close()
            ' Clears the memo cache key in the same way CloseKette clears the chain key.
            mOpenBlob = 0
        End If
    End Sub

    Friend Function KetteSchreibenIntern(RS As clsWSRecordSet) As String
        ' The current chain field value is taken from the record set's parent. The new field
        ' content from KetteS is returned, but not written into any record here.
        Dim Feldinhalt As String = RS.Parent.Fields(RS.KettenFeldNr)
        ' Keine Behandlung beim Schreiben. Derzeit
        Return KetteS(RS.KettenFeldNr, RS.Inhalt, Feldinhalt)
    End Function

    Public Sub KetteSchreiben(KetteNr As Integer, ByRef Kette As String(,))
        ' Eine Kette eintragen
        mError = 0
        ' The chain number is turned into its field number before the checks. The read-only check
        ' comes first and sets mError 5.
        KetteNr = mControl.KetteFeld(KetteNr)

        If mReadOnly Then
            mError = 5
        ElseIf KetteNr < 1 Then
            ' Nicht eindeutig
            mError = 53 'rtmError.NAppendError
        Else
            ' KetteS receives the old field content and returns the new one. The new content is
            ' stored in mDataField and written straight into the current record mAktSatz with
            ' PutField.
            mDataField(KetteNr) = KetteS(KetteNr, Kette, mDataField(KetteNr))
            PutField(mAktSatz, KetteNr, mDataField(KetteNr))
        End If
    End Sub

End Class
