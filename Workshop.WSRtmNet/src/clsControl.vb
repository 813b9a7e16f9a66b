' Loads a field-layout control file into memory and serves it to the rest of the runtime. The file
' holds a header with version and field count, one line per field, and for non-mask controls a
' trailer with record count and index definitions. Init or a constructor feeds the text to
' InitFromStream, which fills the WSIO array, memo and chain tables, byte offsets and index table.
' Accessors later resolve names, object references, chains and masks, some of them building their
' data lazily on first use. SaveIntern writes the same format to a temporary file, swaps it in and
' reloads it through Init.
Option Explicit On
Option Infer Off
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Text

<ComVisible(False)>
Public Class clsControl
    Inherits WSDispose

    ''' <summary>Anzahl der Feldnamen der fixen Felder für ein Memofeld</summary>
    Private Const MEMOFELDLANG As Integer = 5
    ''' <summary>Trennzeichen in der Konfigurationsdatei</summary>
    Private Const KOMMA As String = ","
    Private Const MAXINDEXELEMENTE As Integer = 3 '2 gewöhnliche Spalten und eine für eine ungültige Datei bzw. eine anschließende Summenspalte
    ''' <summary>
    ''' Chain control files are named with this prefix plus a three-digit, zero-padded field number
    ''' built as Right(n + 1000, 3), so field 7 gives KetteCtl.007.
    ''' </summary>
    Private Const KETTECONTROL As String = "KetteCtl."

    ''' <summary>
    ''' Kind of control. It decides whether field lines carry a DB field column, whether a trailer
    ''' is read and written, which file name SaveIntern uses, and how DBName is derived.
    ''' </summary>
    <ComVisible(False)>
    Public Enum eControlTyp
        ControlTyp_DB
        ControlTyp_Kette
        ControlTyp_Maske
        ControlTyp_DatenTab
    End Enum

    'Konstruktor
    Public Sub New(ByVal Datei As String)
        ' A control opened only by file name is treated as a database control, unless Init sees a
        ' .Maske suffix and switches the type.
        Me.New(eControlTyp.ControlTyp_DB, Datei, Nothing)
    End Sub
    Public Sub New(ByVal Typ As eControlTyp, ByVal Datei As String)
        Me.New(Typ, Datei, Nothing)
    End Sub
    ''' <summary>
    ''' Main constructor. The type must be set before Init, because Init only overrides it for
    ''' .Maske files. Ctrl is the owning database control and is used to resolve DB field names in
    ''' mask lines.
    ''' </summary>
    Public Sub New(ByVal Typ As eControlTyp, ByVal Datei As String, ByVal Ctrl As clsControl)
        MyBase.new()
        mTyp = Typ
        Init(Datei, Ctrl)
    End Sub
    Public Sub New(ByVal FromString As Boolean, ByVal Definition As String)
        MyBase.New()
        ' The definition text is turned into bytes with the system default ANSI encoding and
        ' parsed as a database control. mPfad stays empty here, so every chain-file existence
        ' check in InitFromStream is skipped.
        If FromString AndAlso Len(Definition) > 0 Then
            Dim oStream As IO.Stream = New IO.MemoryStream(Text.Encoding.Default.GetBytes(Definition))
            If oStream IsNot Nothing Then
                'Von Template aufrufen
                mTyp = eControlTyp.ControlTyp_DB
                Dim oReader As New IO.StreamReader(oStream)
                If oReader IsNot Nothing Then
                    InitFromStream(oReader, False, Nothing, Nothing)
                    oReader.Close()
                    oReader = Nothing
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The caller keeps ownership of the reader, and it is not closed here. mTyp keeps its default,
    ''' the first enum value ControlTyp_DB, and mPfad stays empty.
    ''' </summary>
    Public Sub New(ByVal Reader As IO.StreamReader)
        MyBase.New()
        InitFromStream(Reader, False, Nothing, Nothing)
    End Sub
    Public ReadOnly Property Valid() As Boolean
        Get
            Return mValid
        End Get
    End Property
    Friend ReadOnly Property HatUniCode As Boolean
        Get
            Return mHatUniCode
        End Get
    End Property
    Public ReadOnly Property DBDir() As String
        Get
            Return mPfad
        End Get
    End Property
    Public ReadOnly Property Name() As String
        Get
            Return mName
        End Get
    End Property
    Public ReadOnly Property IstAnsi() As Boolean
        Get
            Return Not mNichtAnsi
        End Get
    End Property
    Public Property IstUnicode() As Boolean
        Get
            Return mIstUniCode
        End Get
        Friend Set(ByVal Value As Boolean)
            'Nur wenn ein Dbs unicode ist, darf es einen unicode index geben und außerdem muss er in einen unicode-dbs gespeichert werden.
            mIstUniCode = Value
        End Set
    End Property

    Public Property Anker() As Integer
        Get
            Return mAnkerfeld
        End Get
        Set(value As Integer)
            mAnkerfeld = value
        End Set
    End Property
    Public ReadOnly Property PointerLaenge() As Integer
        Get
            Dim res As Integer
            ' Prefixes of 3 bytes or less yield 0, 4 to 7 are used as is, and anything above 7 is
            ' halved. For example 1 gives 0, 5 gives 5, and 8 gives 4.
            If mVorlaenge > 3 Then
                If mVorlaenge > 7 Then
                    res = mVorlaenge \ 2
                Else
                    res = mVorlaenge
                End If
            End If
            Return res
        End Get
    End Property
    Public Property Vorlaenge() As Integer
        Get
            Return mVorlaenge
        End Get
        Set(value As Integer)
            mVorlaenge = value
        End Set
    End Property
    Public ReadOnly Property Felder() As Integer
        Get
            Return mFelder
        End Get
    End Property
    Public ReadOnly Property Seiten() As Integer
        Get
            Return mSeiten
        End Get
    End Property
    Public Property MaxRecords() As Integer
        Get
            Return mMaxRecords
        End Get
        Set(ByVal value As Integer)
            mMaxRecords = value
        End Set
    End Property
    Default Public ReadOnly Property FeldNummer(ByVal Feldname As String) As Integer
        Get
            Dim FName As String, ii As Integer, FNr As Integer
            ' The name-to-number dictionary is built once, on first lookup, from the WSIO names.
            ' Nothing in this class clears it except disposal.
            If mNames Is Nothing Then
                mNames = New Dictionary(Of String, Integer)
                With mNames
                    ' Resume Next makes Add of a duplicate name fail silently, so the first field
                    ' with that name wins. The duplicate is only reported for non-mask controls.
                    On Error Resume Next
                    For ii = 1 To mFelder
                        FName = mIO(ii).Name
                        If Len(FName) > 0 Then
                            .Add(FName, ii)
                            If Not mTyp = eControlTyp.ControlTyp_Maske Then
                                If Err().Number <> 0 Then
                                    MsgBox("Doppelter Name in " & mName & " von " & mPfad & " bei Feld " & ii, MsgBoxStyle.Information, TypeName(Me))
                                    Err().Clear()
                                End If
                            End If
                        End If
                    Next ii
                    On Error GoTo 0
                End With
            End If
            ' The lookup key is upper-cased, so it only matches names stored in upper case. A
            ' missing key raises an error that Resume Next swallows, leaving FNr at 0, which is
            ' reported as -1.
            On Error Resume Next
            FNr = mNames(UCase(Feldname))
            If FNr = 0 Then
                Return -1
            Else
                Return FNr
            End If
        End Get
    End Property
    Public ReadOnly Property Feld(ByVal Index As Integer) As WSIO
        Get
            ' Field numbers are 1-based. Out of range, or before mIO exists, the getter falls
            ' through and returns Nothing.
            If Index > 0 AndAlso Index <= mFelder AndAlso IsBound(mIO) Then
                Return mIO(Index)
            End If
        End Get
    End Property
    Public ReadOnly Property AnzahlMemos() As Integer
        Get
            Return mAnzahlMemos
        End Get
    End Property
    Public ReadOnly Property AnzahlKetten() As Integer
        Get
            Return mAnzahlKetten
        End Get
    End Property
    Public ReadOnly Property AutowertFeld() As Integer
        Get
            Return mAutowertFeld
        End Get
    End Property
    Public ReadOnly Property DBName() As String
        Get
            ' A data table uses the full path value. Other types drop the last four characters, so
            ' a 10-character value keeps its first 6. Values of four characters or fewer give
            ' Nothing.
            If mTyp = eControlTyp.ControlTyp_DatenTab Then
                Return mPfad
            ElseIf Len(mPfad) > 4 Then
                Return Left(mPfad, Len(mPfad) - 4)
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public ReadOnly Property GesamtSatzlaenge() As Integer
        Get
            ' Full stored record size: the prefix bytes plus the summed field byte lengths
            ' computed in InitFromStream.
            Return Me.mSatzLaenge + Me.mVorlaenge
        End Get
    End Property
    Public ReadOnly Property GetWSIOArray As WSIO()
        Get
            Return mIO
        End Get
    End Property

    Public Property Index(ByVal IndexNr As Integer, Optional ByVal IndexFeld As Integer = 1) As Integer
        Get
            ' Both the index number and the element number are 1-based here, while mIndex is
            ' 0-based. Out-of-range requests fall through and return 0.
            If IndexNr > 0 AndAlso IndexNr <= mIndizes AndAlso IndexFeld >= 1 AndAlso IndexFeld <= MAXINDEXELEMENTE Then
                Return mIndex(IndexNr - 1, IndexFeld - 1)
            End If
        End Get
        Set(ByVal value As Integer)
            If IndexNr > 0 AndAlso IndexNr <= mIndizes AndAlso IndexFeld >= 1 AndAlso IndexFeld <= MAXINDEXELEMENTE Then
                ' Only field numbers from 0 to mFelder are accepted, where 0 means an unused
                ' element. Other values are ignored without notice.
                If value >= 0 AndAlso value <= mFelder Then
                    mIndex(IndexNr - 1, IndexFeld - 1) = value
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Returns the 1-based number of the first index whose leading element is this field, or 0 if
    ''' no index starts with it.
    ''' </summary>
    Public ReadOnly Property IndexNr(ByVal FeldNummer As Integer) As Integer
        Get
            Dim ii As Integer
            For ii = 1 To mIndizes
                If mIndex(ii - 1, 0) = FeldNummer Then Return ii
            Next ii
        End Get
    End Property
    Public ReadOnly Property Indizes() As Integer
        Get
            Return mIndizes
        End Get
    End Property
    ''' <summary>
    ''' Looks up the chain slot for a field and opens its KetteCtl.### control on first access,
    ''' caching it in the parallel mKette array. Returns Nothing if the field is not a chain.
    ''' </summary>
    Public ReadOnly Property Kette(ByVal Feldnummer As Integer) As clsControl
        Get
            Dim ii As Integer
            Dim Ctrl As clsControl = Nothing
            For ii = 1 To mAnzahlKetten
                If mKettenField(ii) = Feldnummer Then
                    If mKette(ii) Is Nothing Then
                        ' Anker and Vorlaenge are assigned after the constructor has already
                        ' parsed the chain file. The chain's prefix length becomes the byte length
                        ' of the anchor field in this record.
                        mKette(ii) = New clsControl(eControlTyp.ControlTyp_Kette, MakePath(mPfad, KETTECONTROL & Right(Feldnummer + 1000, 3)))
                        With mKette(ii)
                            .Anker = Feldnummer
                            .Vorlaenge = mIO(Feldnummer).Laenge
                        End With
                        ' An invalid chain is not cached, so the next call tries to open the file
                        ' again.
                        If Not mKette(ii).Valid Then
                            'Sonderbehandlung falls keine KetteCtl.### gefunden wurde bzw. sie ungültig ist...
                            mKette(ii) = Nothing
                        End If
                    End If
                    Ctrl = mKette(ii)
                    Exit For
                End If
            Next ii
            Return Ctrl
        End Get
    End Property

    Public Property Typ() As eControlTyp
        Get
            Return mTyp
        End Get
        Set(ByVal value As eControlTyp)
            mTyp = value
        End Set
    End Property
    ReadOnly Property KetteFeld(ByVal KetteNr As Integer) As Integer
        Get
            If KetteNr >= 1 AndAlso KetteNr <= mAnzahlKetten Then
                Return mKettenField(KetteNr)
            End If
        End Get
    End Property
    ReadOnly Property KetteNr(ByVal FeldNr As Integer) As Integer
        Get
            Dim ii As Integer
            For ii = 1 To mAnzahlKetten
                If mKettenField(ii) = FeldNr Then Return ii
            Next ii
        End Get
    End Property
    Public ReadOnly Property Maske(ByVal Item As Object) As clsControl
        Get
            Dim Msk As clsControl = Nothing
            ' Mask controls have no masks of their own, so both Maske and Masken return Nothing
            ' for them.
            If Not mTyp = eControlTyp.ControlTyp_Maske Then
                Msk = Masken.Maske(Item)
            End If
            Return Msk
        End Get
    End Property
    Public ReadOnly Property Masken() As clsMasken
        Get
            ' The mask collection is created lazily with this control as owner and the same
            ' directory.
            If Not mTyp = eControlTyp.ControlTyp_Maske Then
                If mMasken Is Nothing Then
                    mMasken = New clsMasken(Me, mPfad)
                End If
            End If
            Return mMasken
        End Get
    End Property
    Public ReadOnly Property Memo(ByVal Feldnummer As Integer) As clsMemo
        Get
            Dim ii As Integer, mm As clsMemo = Nothing
            ' A new clsMemo is created on every call and not cached. If several memo entries name
            ' the same field, the last one is returned.
            For ii = 1 To mAnzahlMemos
                If mMemoField(ii) = Feldnummer Then
                    mm = New clsMemo
                    With mm
                        .Feld = mMemoField(ii)
                        .Breit = mMemoBreit(ii)
                    End With
                End If
            Next ii
            Return mm
        End Get
    End Property
    Public ReadOnly Property MemoFeld(ByVal MemoNr As Integer) As Integer
        Get
            If MemoNr >= 1 AndAlso MemoNr <= mAnzahlMemos Then
                Return mMemoField(MemoNr)
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property PropFeld() As Integer
        Get
            Return mPropFeld
        End Get
    End Property

    Public ReadOnly Property SatzLaenge() As Integer
        Get
            Return mSatzLaenge
        End Get
    End Property

    Public ReadOnly Property ValueFeld(ByVal ValueName As String, ByVal Index As Integer) As Integer
        Get
            Dim ii As Integer, jj As Integer
            Dim VName As String = String.Empty
            Dim OName As String
            Dim FName As String()
            Dim OIndex As Integer = Nothing
            Dim res As Integer = Nothing
            Dim found As Boolean = False
            ValueName = UCase(ValueName)
            ' Each field's ObjectName may hold several comma-separated references. The first field
            ' with a matching entry wins, and 0 is returned if none matches.
            For ii = 1 To mFelder
                OName = mIO(ii).ObjectName
                If Len(OName) > 0 Then
                    FName = Split(OName, KOMMA)
                    For jj = 0 To UBound(FName)
                        OName = Trim(FName(jj))
                        ' The prefix test is only a quick filter. The exact name comparison
                        ' happens after SplitObject, so a longer name that starts with ValueName
                        ' never matches.
                        If Left(OName, Len(ValueName)) = ValueName Then
                            SplitObject(OName, VName, OIndex, Nothing)
                            ' Entries without a numeric index (OIndex -1) match every requested
                            ' index.
                            If OIndex = Index OrElse OIndex < 0 Then
                                If VName = ValueName Then
                                    res = ii
                                    found = True
                                End If
                            End If
                        End If
                        If found Then Exit For
                    Next jj
                End If
                If found Then Exit For
            Next ii
            Return res
        End Get
    End Property

    ''' <summary>
    ''' Feld1 must be an existing field. Feld2 and Feld3 may be 0, meaning the element is unused.
    ''' </summary>
    Friend Function AddIndex(ByVal Feld1 As Integer, Optional Feld2 As Integer = 0, Optional Feld3 As Integer = 0) As Boolean
        Dim Index(mIndizes, 2) As Integer
        Dim ii As Integer, jj As Integer, Success As Boolean = False
        If Feld1 > 0 AndAlso Feld1 <= mFelder AndAlso _
            Feld2 >= 0 AndAlso Feld2 <= mFelder AndAlso _
            Feld3 >= 0 AndAlso Feld3 <= mFelder Then
            ' ReDim without Preserve clears the array, so the current rows are copied to a
            ' temporary array and back. This grows mIndex by one row, from mIndizes rows to
            ' mIndizes + 1.
            ReDim Index(mIndizes, 2)
            For ii = 0 To mIndizes - 1
                For jj = 0 To 2
                    Index(ii, jj) = mIndex(ii, jj)
                Next jj
            Next ii
            ReDim mIndex(mIndizes, 2)
            For ii = 0 To mIndizes - 1
                For jj = 0 To 2
                    mIndex(ii, jj) = Index(ii, jj)
                Next jj
            Next ii
            Index = Nothing
            ' The new index is written into the last row, and only then is the counter raised.
            mIndex(mIndizes, 0) = Feld1
            mIndex(mIndizes, 1) = Feld2
            mIndex(mIndizes, 2) = Feld3
            mIndizes += 1
            Success = True
        End If
        Return Success
    End Function

    <Obsolete("Bitte den Konstruktor benutzen", True)>
    Friend Function Oeffne(ByVal Datei As String) As Boolean
        Return Init(Datei, Nothing)
    End Function

    ''' <summary>
    ''' Parses a control definition. The first line gives the version and field count, then one
    ''' non-comment line per field, then for non-masks the record line and index lines. The result
    ''' is stored in mValid. Mask lines carry an extra DB field column, which is resolved against
    ''' Ctrl when it is given as a name.
    ''' </summary>
    Friend Function InitFromStream(ByVal Reader As IO.StreamReader, ByVal IstMaske As Boolean, ByVal Datei As String, ByVal Ctrl As clsControl) As Boolean
        Dim DefGen As String, Atemp As String, Teile() As String
        Dim DBFeldName As String
        Dim Merk As String
        Dim ii As Integer, jj As Integer
        Dim Zeile As Integer, Laenge As Integer, Spalte As Integer, Titel As String
        Dim NK As Integer, Boo As Boolean
        Dim Typ As Integer, DBFeld As Integer, KTyp As Integer
        DBFeldName = String.Empty
        DefGen = String.Empty
        Atemp = String.Empty
        Merk = String.Empty
        Titel = String.Empty
        If Reader IsNot Nothing Then
            ' Any runtime error while parsing leaves the control invalid; the result is stored
            ' as mValid at ExitFunction.
            On Error GoTo Fehler
            ' The header is either a bare field count, which leaves the version at 0, or the form
            ' SaveIntern writes, "WS" plus the version, a comma and the field count.
            Atemp = Reader.ReadLine()
            Atemp = Trim(Atemp)
            If IsNumeric(Atemp) Then
                mFelder = Atemp
            Else
                ii = InStr(Atemp, KOMMA)
                If ii > 0 Then
                    mFelder = IntVal(Trim(Mid(Atemp, ii + 1)))
                    mVersion = IntVal(Trim(Mid(Atemp, 3, ii - 2)))
                    'Versionsinfo...
                End If
            End If
            ' Versions above 2 are rejected without reading further. Version 2 marks a Unicode
            ' definition, and 0 or 1 mark ANSI.
            If mVersion > 2 Then
                Boo = False
            Else
                Boo = True
                mIstUniCode = mVersion = 2
            End If
            If Boo Then
                ' Per-file counters are reset before the loop because each one is accumulated
                ' field by field. mIO is 1-based, so slot 0 stays empty.
                ReDim mIO(mFelder)
                mSeiten = 0
                mAutowertFeld = 0
                mAnzahlKetten = 0
                mAnzahlMemos = 0
                mSatzLaenge = 0
                For ii = 1 To mFelder
' Blank lines and lines starting with an apostrophe are skipped without advancing ii. Reaching the
' end of the stream before all fields are read makes the control invalid.
ReadNext1:
                    If Reader.EndOfStream Then
                        Boo = False
                        GoTo ExitFunction
                    End If
                    Atemp = Trim(Reader.ReadLine())
                    Boo = True
                    If Len(Atemp) > 0 Then
                        If Left(Atemp, 1) = "'" Then Boo = False
                    Else
                        Boo = False
                    End If
                    If Not Boo Then GoTo ReadNext1

                    MachConfigZeile(Atemp, IstMaske, NK, Zeile, Spalte, Typ, Laenge, DBFeld, Titel, Ctrl)

                    ' Non-mask lines carry no DB field column, so MachConfigZeile returns -1 and
                    ' each field maps to itself.
                    If DBFeld < 0 Then
                        DBFeld = ii
                    End If

                    'Den Titel einlesen, damit man für Überschriften beliebige Zeichen nehmen kann:
                    Titel = Trim(Titel)
                    If Len(Titel) > 0 Then
                        ' A title in double quotes loses its first and last characters. A trailing
                        ' underscore joins the next line, so "Kunden_" followed by "nummer" gives
                        ' "Kundennummer".
                        If AscW(Titel) = 34 Then 'Hochkommata
                            Titel = Mid(Titel, 2, Len(Titel) - 2)
                        End If
                        While Right(Titel, 1) = "_"
                            DefGen = Reader.ReadLine()
                            DefGen = Trim(DefGen)
                            If Len(DefGen) > 0 Then
                                If AscW(DefGen) = 34 Then 'Hochkommata
                                    DefGen = Mid(DefGen, 2, Len(DefGen) - 2)
                                End If
                            End If
                            Titel = Left(Titel, Len(Titel) - 1) & DefGen
                        End While
                    End If

                    ' The first field always opens page 1. Later fields open a new page when NK
                    ' passes the ContainsBitwise(16) test.
                    If NK.ContainsBitwise(16) OrElse ii = 1 Then
                        'Seite Start
                        mSeiten += 1
                    End If

                    KTyp = Typ
                    ' Types 254 and 255 are treated as chains (38) only when a matching
                    ' KetteCtl.### file exists in the directory. The stored TypInfo keeps the
                    ' original value, and UnsichtbareKette records the switch.
                    If KTyp = 254 OrElse KTyp = 255 Then
                        If Len(mPfad) > 0 AndAlso Exist(MakePath(mPfad, KETTECONTROL & Right(DBFeld + 1000, 3))) Then
                            KTyp = 38
                        End If
                    End If
                    ' Masking with 119 clears the 8 and 128 bits before the comparison, so a type
                    ' of 30 (22 + 8) is still handled as a memo.
                    Select Case KTyp And 119
                        Case 22, 86 'Memo
                            'Spezialattribute auswerten
                            mAnzahlMemos += 1
                            ReDim Preserve mMemoField(mAnzahlMemos)
                            ReDim Preserve mMemoBreit(mAnzahlMemos)
                            mMemoField(mAnzahlMemos) = ii
                            mMemoBreit(mAnzahlMemos) = Laenge
                            ' The memo's declared length is kept as its width, and it occupies
                            ' only MEMOFELDLANG bytes in the record. SaveIntern writes the width
                            ' back out.
                            Laenge = MEMOFELDLANG
                            If KTyp.ContainsBitwise(86) Then 'Propfeld
                                mPropFeld = ii
                            End If
                        Case 38
                            'Kette
                            mAnzahlKetten += 1
                            ReDim Preserve mKettenField(mAnzahlKetten)
                            mKettenField(mAnzahlKetten) = ii
                            ' Missing chain files are only reported for a database opened from a
                            ' directory. Files ending in CTL are exempt because they may be mask
                            ' chain controls.
                            If Len(mPfad) > 0 Then
                                If UCase(Right(Datei, 3)) = "CTL" Then
                                    '---Das kann ein Masken-Kette-Control sein. Da muss nicht zwangsläufig eine komplette Datenbank vorliegen
                                Else
                                    'Prüfen, ob die Dateien vorhanden sind.
                                    If Not Exist(MakePath(mPfad, KETTECONTROL & Right(DBFeld + 1000, 3))) Then
                                        MsgBox("In der Datenbank """ & mPfad & """ fehlt die Datei """ & KETTECONTROL & Right(DBFeld + 1000, 3) & """." & vbCr & vbCr & _
                                               "Bitte setzen Sie sich mit der Hotline in Verbindung, da Sie nicht auf alle Daten der Datenbank zugreifen können.", MsgBoxStyle.Critical, TypeName(Me) & ".Oeffne")
                                    End If
                                End If
                            End If
                    End Select
                    ' Only the first field with type 253 and NK 0 becomes the auto-value field.
                    ' Its record length is kept in mAutowertLang.
                    If mAutowertFeld = 0 Then
                        If Typ = 253 AndAlso NK = 0 Then
                            mAutowertFeld = DBFeld
                            mAutowertLang = Laenge
                        End If
                    End If
                    mIO(ii) = New WSIO
                    With mIO(ii)
                        .Zeile = Zeile
                        .Spalte = Spalte
                        .Laenge = Laenge
                        .TypInfo = Typ
                        If KTyp = 38 AndAlso KTyp <> Typ Then
                            .UnsichtbareKette = True
                        End If
                        .Nachkomma = NK
                        .Titel = Titel
                        .Seite = mSeiten
                        ' Position is the byte offset of the field within the record, before the
                        ' prefix. With fields of 10 and 5 bytes, the second starts at 10.
                        .Position = mSatzLaenge
                        .DBFeld = DBFeld
                        .DBFeldName = DBFeldName
                        If IstMaske Then
                            If Ctrl IsNot Nothing Then
                                If DBFeld > 0 Then
                                    .Ansicht = Ctrl.Feld(DBFeld).Ansicht
                                End If
                            End If
                        End If
                        'Format neu ermitteln
                        If .IsUnicode Then
                            Laenge += Laenge
                            mHatUniCode = True
                        End If
                    End With
                    mSatzLaenge += Laenge
                Next ii
                ' mKette is 1-based and parallel to mKettenField. Its slots are filled lazily by
                ' Kette.
                If mAnzahlKetten > 0 Then
                    ReDim mKette(mAnzahlKetten)
                End If
                If Not Reader Is Nothing Then
                    If Not IstMaske Then
                        'Jetzt noch die Anzahl der Sätze
                        If Not Reader.EndOfStream Then
                            Atemp = Trim(Reader.ReadLine())
                            If Len(Atemp) > 0 Then
                                Teile = Split(Atemp, KOMMA)
                                If Teile.Count < 2 Then
                                    'So wie es einmal geplant war.. mMaxRecords kann 0 sein
                                    'Alter Mist - Ignorieren!
                                Else
                                    If Teile.Count > 2 Then mIndizes = IntVal(Teile(2))
                                    mMaxRecords = IntVal(Teile(1))
                                    ' Die Konversion übernimmt 
                                    ' das Update...
                                End If
                            End If
                            ' Each index line needs three parts, each either a field number or a
                            ' field name resolved through FeldNummer. Values outside 0..mFelder
                            ' are reported and leave the element at 0.
                            If mIndizes > 0 Then
                                ReDim mIndex(mIndizes - 1, 2)
                                For ii = 0 To mIndizes - 1
                                    Atemp = Trim(Reader.ReadLine())
                                    If Len(Atemp) > 0 Then
                                        Teile = Split(Atemp, KOMMA)
                                        If Teile.Count < 3 Then
                                            'Alter Mist
                                        Else
                                            For jj = 0 To 2
                                                If IsNumeric(Teile(jj)) Then
                                                    Typ = CInt(Teile(jj))
                                                Else
                                                    Typ = FeldNummer(Teile(jj))
                                                End If
                                                If Typ >= 0 AndAlso Typ <= mFelder Then
                                                    mIndex(ii, jj) = Typ
                                                    If Typ > 0 Then
                                                        ' Fields used in any index element are flagged so
                                                        ' WSIO consumers know they take part in an index.
                                                        mIO(Typ).IsIndexMember = (Typ > 0)
                                                    End If
                                                Else
                                                    MsgBox("Falscher Index in " & Datei & " von " & mPfad, MsgBoxStyle.Critical, "Konfigurationsfehler")
                                                End If
                                            Next jj
                                        End If
                                    End If
                                    ' Every index is compared against the earlier ones. Two
                                    ' indexes that start with the same field are reported but
                                    ' still kept.
                                    For jj = 0 To ii - 1
                                        If mIndex(jj, 0) = mIndex(ii, 0) Then
                                            MsgBox("Doppelte Indizes in " & Datei & " von " & mPfad, MsgBoxStyle.Critical, "Konfigurationsfehler")
                                        End If
                                    Next jj
                                Next ii
                                ' An auto-value field always ends up leading some index. If no
                                ' index starts with it, one is appended. This only happens when
                                ' the trailer declared at least one index.
                                If mAutowertFeld > 0 Then
                                    Boo = False
                                    For ii = 0 To mIndizes - 1
                                        If mIndex(ii, 0) = mAutowertFeld Then
                                            Boo = True
                                            Exit For
                                        End If
                                    Next ii
                                    If Not Boo Then
                                        AddIndex(mAutowertFeld, 0, 0)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                Boo = True
            End If
        End If
' Both the normal path and the error path end here, so mValid always reflects the last parse.
ExitFunction:
        mValid = Boo
        Return Boo
' Any runtime error during parsing lands here and marks the control invalid, whatever state the
' arrays were left in.
Fehler:
        Boo = False
        Resume ExitFunction

    End Function

    ''' <summary>
    ''' Splits the full path into directory and file name, sets mask mode from the extension, and
    ''' parses the file. If OpenRead returns Nothing, InitFromStream returns False and the control
    ''' is invalid.
    ''' </summary>
    Friend Function Init(ByVal Datei As String, ByVal Ctrl As clsControl) As Boolean
        Dim Res As Boolean, Rdr As IO.StreamReader = Nothing
        mPfad = PathName(Datei)
        Datei = FileName(Datei, False)
        mName = BaseName(Datei)
        ' The extension test is case-insensitive, so both "x.maske" and "x.MASKE" select mask
        ' parsing.
        Res = UCase(Right(Datei, Len(".MASKE"))) = ".MASKE"
        If Res Then mTyp = eControlTyp.ControlTyp_Maske
        Rdr = OpenRead(MakePath(mPfad, Datei))
        Res = InitFromStream(Rdr, Res, Datei, Ctrl)
        If Rdr IsNot Nothing Then
            Rdr.Close()
            Rdr = Nothing
        End If
        Return Res
    End Function
    ''' <summary>
    ''' Fills the by-reference outputs from one field line. Existing values are kept when the line
    ''' is empty.
    ''' </summary>
    Private Sub MachConfigZeile(ByVal A As String, ByVal Maske As Boolean, ByRef NK As Integer, ByRef Zeile As Integer, ByRef Spalte As Integer, _
                                ByRef Typ As Integer, ByRef Laenge As Integer, ByRef FeldNummer As Integer, ByRef Titel As String, ByVal Ctrl As clsControl)
        If Len(A) > 0 Then
            Dim ATemp() As String, Anz As Integer
            If Maske Then
                Anz = 7
            Else
                Anz = 6
            End If
            ' The split limit makes the title the last part, so commas inside the title survive.
            ' Masks get 7 parts and other controls 6.
            ATemp = Split(A, KOMMA, Anz)
            If ATemp.Count > 0 Then

                NK = IntVal(ATemp(0))
                Zeile = IntVal(ATemp(1))
                Spalte = IntVal(ATemp(2))
                Laenge = IntVal(ATemp(3))
                Typ = IntVal(ATemp(4))
                If Maske Then
                    ATemp(5) = Trim(ATemp(5))
                    If IsNumeric(ATemp(5)) Then
                        FeldNummer = IntVal(ATemp(5))
                    Else
                        If Ctrl IsNot Nothing Then
                            FeldNummer = Ctrl(ATemp(5))
                        Else
                            FeldNummer = 0
                        End If
                    End If
                Else
                    ' -1 tells the caller that no DB field column exists, so the field maps to its
                    ' own number.
                    FeldNummer = -1
                End If
                ' Anz - 1 is the title slot: index 6 for masks, 5 otherwise.
                Titel = ATemp(Anz - 1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns -1 if no field references the object, 0 if it is referenced only without an index,
    ''' and otherwise the highest numeric index found. For example, entries ADR(1) and ADR(3) give
    ''' 3.
    ''' </summary>
    Public Function ObjectCount(ByVal ObjectName As String) As Integer
        Dim Objct As String, OName As String = String.Empty
        Dim ii As Integer, jj As Integer, FName() As String
        Dim AnzGef As Integer, OIndex As Integer
        AnzGef = -1
        ObjectName = UCase(ObjectName)
        For ii = 1 To mFelder
            Objct = mIO(ii).ObjectName
            If Len(Objct) > 0 Then
                FName = Split(Objct, KOMMA)
                For jj = 0 To UBound(FName)
                    Objct = Trim(FName(jj))
                    ' Only the first matching entry per field is counted, because of the Exit For
                    ' below.
                    If Left(Objct, Len(ObjectName)) = ObjectName Then
                        SplitObject(Objct, OName, OIndex, Nothing)
                        If OName = ObjectName Then
                            If OIndex < 0 Then
                                'Nur OName ohne Klammern oder mit leeren Klammern
                                If AnzGef < 0 Then AnzGef = 0
                            ElseIf OIndex > AnzGef Then
                                AnzGef = OIndex
                            End If
                            Exit For
                        End If
                    End If
                Next jj
            End If
        Next ii
        Return AnzGef
    End Function
    ''' <summary>
    ''' Splits an object reference into name, index and property. "KUNDE(3).NAME" gives "KUNDE", 3
    ''' and "NAME". "KUNDE" or "KUNDE()" give index -1 and no property.
    ''' </summary>
    Private Sub SplitObject(ByVal ObjectName As String, ByRef OName As String, ByRef OIndex As Integer, ByRef Prop As String)
        Dim ii As Integer
        ' The property is cut off at the first dot before the parentheses are examined, so a dot
        ' inside the parentheses would end the name early.
        ii = InStr(ObjectName, ".")
        If ii = 0 Then
            OName = ObjectName
            Prop = Nothing
        Else
            OName = Left(ObjectName, ii - 1)
            Prop = Mid(ObjectName, ii + 1)
        End If
        ii = InStr(OName, "(")
        OIndex = -1
        If ii > 0 Then
            ObjectName = Mid(OName, ii + 1)
            OName = Left(OName, ii - 1)
            ii = InStr(ObjectName, ")")
            If ii > 0 Then
                ObjectName = Left(ObjectName, ii - 1)
                ' Only a numeric value between the brackets is used. Anything else leaves OIndex
                ' at -1, which callers treat as matching every index.
                If IsNumeric(ObjectName) Then
                    OIndex = IntVal(ObjectName)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Collects the fields referencing the given object and index, together with the property part
    ''' of each reference. The return value is the number found. When it is 0, the caller's arrays
    ''' are not touched.
    ''' </summary>
    Public Function ObjectFelder(ByVal ObjectName As String, ByVal Index As Integer, ByRef Felder() As Integer, _
                                 ByRef PropNames() As String) As Integer
        Dim Objct As String, OName As String = String.Empty
        Dim ii As Integer, jj As Integer, FName() As String
        Dim FCount As Integer, OIndex As Integer, Prop As String = String.Empty
        ObjectName = UCase(ObjectName)
        FCount = 0
        For ii = 1 To mFelder
            Objct = mIO(ii).ObjectName
            If Len(Objct) > 0 Then
                FName = Split(Objct, KOMMA)
                For jj = 0 To UBound(FName)
                    Objct = Trim(FName(jj))
                    If Left(Objct, Len(ObjectName)) = ObjectName Then
                        SplitObject(Objct, OName, OIndex, Prop)
                        If OIndex = Index OrElse OIndex < 0 Then
                            If OName = ObjectName Then
                                ' The arrays are first sized for the worst case of one hit per
                                ' field, then trimmed to the hit count after the loop.
                                If FCount = 0 Then
                                    ReDim Felder(mFelder - 1)
                                    ReDim PropNames(mFelder - 1)
                                End If
                                Felder(FCount) = ii
                                PropNames(FCount) = Prop
                                FCount += 1
                                Exit For
                            End If
                        End If
                    End If
                Next jj
            End If
        Next ii
        If FCount > 0 Then
            ReDim Preserve Felder(FCount - 1)
            ReDim Preserve PropNames(FCount - 1)
        End If
        Return FCount
    End Function

    ''' <summary>
    ''' Unlike the Index property, IndexNr here is 0-based. Later rows move up by one. The array is
    ''' not shrunk, and the old last row keeps its values beyond mIndizes.
    ''' </summary>
    Friend Function RemoveIndex(ByVal IndexNr As Integer) As Boolean
        Dim ii As Integer, jj As Integer, Suc As Boolean = False
        If IndexNr >= 0 AndAlso IndexNr < mIndizes Then
            mIndizes -= 1
            If mIndizes > 0 Then 'Wenn mIndizes 0 wird, muss man danach gar nichts mehr machen..
                For ii = IndexNr To mIndizes - 1
                    For jj = 0 To 2
                        mIndex(ii, jj) = mIndex(ii + 1, jj)
                    Next jj
                Next ii
            End If
            Suc = True
        End If
        Return Suc
    End Function

    ''' <summary>
    ''' The encoding follows the current Unicode flag, so a loaded version-2 control is saved as
    ''' Unicode again.
    ''' </summary>
    Public Sub Save()
        SaveIntern(If(mIstUniCode, clsWSDB.eDBTyp.DBUnicode, clsWSDB.eDBTyp.DBAnsi))
    End Sub
    ''' <summary>
    ''' The requested version decides the Unicode flag and the writer encoding. Output goes to
    ''' Control.tmp in the control's directory before being renamed over the real file.
    ''' </summary>
    Friend Sub SaveIntern(Version As Workshop.WSRtmNet.clsWSDB.eDBTyp)
        Dim Meld As String = String.Empty
        Dim ii As Integer, jj As Integer, AFile As String = String.Empty, Wrt As IO.StreamWriter = Nothing
        mIstUniCode = (Version = clsWSDB.eDBTyp.DBUnicode)
        Dim Enc As Encoding
        If mIstUniCode Then
            Enc = Encoding.Unicode
        Else
            Enc = Encoding.Default
        End If
        Wrt = OpenWrite(MakePath(mPfad, "Control.tmp"), Enc)
        If Wrt IsNot Nothing Then
            With Wrt
                'Neu Aufbauen : 20.02.2012
                .WriteLine("WS" & CType(Version, Integer) & KOMMA & mFelder)
                For ii = 1 To mFelder
                    With mIO(ii)
                        ' Memo fields write their width rather than the fixed MEMOFELDLANG bytes
                        ' held in WSIO, so reading the file again restores the same width and
                        ' stored length.
                        Meld = .Nachkomma & KOMMA & .Zeile & KOMMA & .Spalte & KOMMA & If(Me.Memo(ii) IsNot Nothing, CStr(Me.Memo(ii).Breit), CStr(.Laenge)) & KOMMA & .TypInfo & KOMMA
                        ' Only mask lines carry the DB field column, matching the 7-part split
                        ' MachConfigZeile uses for masks.
                        If mTyp = eControlTyp.ControlTyp_Maske Then
                            Meld &= .DBFeld & KOMMA
                        End If
                        Meld &= Chr(34) & .Titel & Chr(34)
                    End With
                    .WriteLine(Meld)
                Next ii
                If mTyp <> eControlTyp.ControlTyp_Maske Then 'Maske
                    ' Mask files end after the field lines. Other controls add the record line and
                    ' one line per index, which are read back in the same order.
                    Meld = CStr(mSatzLaenge + 1) & KOMMA & CStr(mMaxRecords) & KOMMA & CStr(mIndizes)
                    .WriteLine(Meld)
                    If mIndizes > 0 Then
                        For ii = 0 To mIndizes - 1
                            Meld = String.Empty
                            For jj = 0 To 2
                                Meld &= CStr(mIndex(ii, jj)) & KOMMA
                            Next jj
                            ' Drops the trailing comma after the third element.
                            Meld = Left(Meld, Meld.Length - 1)
                            .WriteLine(Meld)
                        Next ii
                    End If
                    ' CStr(Nothing) is an empty string, so an empty line closes the file.
                    .WriteLine(CStr(Nothing))
                End If
                .Flush()
                .Close()
                ' The target name depends on the type. A chain gets its three-digit anchor suffix,
                ' a mask gets .Maske, and a database gets .wsd.
                Select Case (mTyp)
                    Case eControlTyp.ControlTyp_Kette
                        AFile = mName & "." & Right(CStr(1000 + mAnkerfeld), 3)
                    Case eControlTyp.ControlTyp_Maske
                        AFile = mName & ".Maske"
                    Case eControlTyp.ControlTyp_DB
                        AFile = mName & ".wsd"
                End Select
            End With
            Wrt = Nothing
        End If
        ' The old file is deleted before the rename so the rename can succeed. A failure in either
        ' step is only shown to the user, and the reload below still runs.
        Try
            System.IO.File.Delete(MakePath(mPfad, AFile))
            RenameFile(MakePath(mPfad, "Control.tmp"), MakePath(mPfad, AFile))
        Catch x As Exception
            MsgBox("Beim Löschen oder Umbenennen von " & MakePath(mPfad, AFile) & " ist folgender Fehler aufgetreten:" & vbCr & vbCr & x.Message, MsgBoxStyle.Critical, "Fehler")
        End Try
        ' Reloading from disk rebuilds all derived state, such as offsets, memo tables and
        ' indexes, from the file just written.
        Init(MakePath(mPfad, AFile), Nothing)
    End Sub
    ''' <summary>
    ''' Set only by InitFromStream, from the parse result.
    ''' </summary>
    Private mValid As Boolean
    Private mAnkerfeld As Integer
    Private mAnzahlKetten As Integer
    Private mAnzahlMemos As Integer
    Private mAutowertFeld As Integer
    Private mAutowertLang As Integer
    Private mFelder As Integer
    Private mHatUniCode As Boolean
    ''' <summary>
    ''' Created with one empty row of MAXINDEXELEMENTE columns, because mIndizes is still 0 when
    ''' field initializers run. InitFromStream and AddIndex size it later.
    ''' </summary>
    Private mIndex(,) As Integer = New Integer(mIndizes, MAXINDEXELEMENTE - 1) {}
    Private mIndizes As Integer
    ''' <summary>
    ''' Indexed from 1 to mFelder. Slot 0 is unused.
    ''' </summary>
    Private mIO() As WSIO
    Private mKette() As clsControl
    ''' <summary>
    ''' Chain and memo tables are 1-based, and each is parallel to its companion array (mKette,
    ''' mMemoBreit).
    ''' </summary>
    Private mKettenField() As Integer
    Private mMasken As clsMasken
    Private mMemoBreit() As Integer
    Private mMemoField() As Integer
    Private mName As String
    Private mNames As Dictionary(Of String, Integer)
    Private mPfad As String
    Private mPropFeld As Integer
    Private mSatzLaenge As Integer
    Private mSeiten As Integer
    Private mTyp As eControlTyp
    Private mVersion As Integer
    ''' <summary>
    ''' Default prefix length of one byte until a loader or Kette assigns another.
    ''' </summary>
    Private mVorlaenge As Integer = 1
    ''' <summary>
    ''' Record limit used when the file has no record line with at least two values.
    ''' </summary>
    Private mMaxRecords As Integer = 32767
    Private mIstUniCode As Boolean = False
    Private ReadOnly mNichtAnsi As Boolean
    ''' <summary>
    ''' Releases the mask collection and drops all arrays and the name cache when the base class
    ''' raises DisposeWS.
    ''' </summary>
    Private Sub clsControl_DisposeWS() Handles Me.DisposeWS
        If mMasken IsNot Nothing Then
            mMasken.Dispose()
            mMasken = Nothing
        End If
        mIO = Nothing
        mIndex = Nothing
        mNames = Nothing
        mKette = Nothing
        mKettenField = Nothing
        mMemoBreit = Nothing
        mMemoField = Nothing
    End Sub
End Class
