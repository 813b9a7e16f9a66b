' Keeps a table of variable-length string records in memory, mirrored to a text file, and
' describes a printed page. Each DatenVarTab accessor first calls CheckState. CheckState reloads
' the table through LiesDaten and FindNextRecord when the file's modification time differs from
' the last one recorded. Add appends one record to the file, while Commit, and Remove under
' SyncAlways, rewrite the whole file through SchreibDaten. Init must set the file name first.
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

''' <summary>
''' Only forwards its field count to BasisRecord.
''' </summary>
Public Class DatenTabSatz : Inherits BasisRecord
  Sub New(ByVal AnzahlFelder As Integer)
    MyBase.New(AnzahlFelder)
  End Sub
End Class

<ComVisible(False)> Public Class DatenVarTab
  Inherits WSDispose
  Private mDatei As String
  Private mRecords, mDefaultCount As Integer
  ''' <summary>
  ''' Rows are 1-based; slot 0 is not used.
  ''' </summary>
  Private mDaten() As tDaten
  Private mDefekt, mChanged, mSensible As Boolean
  Private mSyncAlways, mUseWriteMethod As Boolean
  ''' <summary>
  ''' mTimeStamp limits file checks to one per five seconds. mFileTime holds the file time after
  ''' this instance's last read or write, so its own writes do not trigger a reload.
  ''' </summary>
  Private mTimeStamp As Date
  Private mFileTime As Date
  Private Structure tDaten
    Dim Anzahl As Integer
    Dim Felder() As String
  End Structure
  ''' <summary>
  ''' LF is dropped and CR is stored as this character, and reading maps it back to CR only. So "a"
  ''' &amp; vbCrLf &amp; "b" is written as "a`b" and read back as "a" &amp; vbCr &amp; "b".
  ''' </summary>
  Private Const CRReplacement As String = "`"
  Sub New()
  End Sub
  Public Event Change()
  Public ReadOnly Property Datei As String
    Get
      Datei = mDatei
    End Get
  End Property
  Public ReadOnly Property Okay As Boolean
    Get
      Call CheckState()
      Okay = Not mDefekt
    End Get
  End Property
  Public ReadOnly Property Count As Integer
    Get
      Call CheckState()
      Count = mRecords
    End Get
  End Property
  Public ReadOnly Property Changed As Boolean
    Get
      Call CheckState()
      Changed = mChanged
    End Get
  End Property
  Public Property Sensible As Boolean
    Get
      Sensible = mSensible
    End Get
    Set(ByVal Value As Boolean)
      mSensible = Value
    End Set
  End Property
  ''' <summary>
  ''' Out-of-range rows and columns below 1 read as empty and are ignored on write. Setting column 5
  ''' of a 3-field row grows it to five fields, leaving column 4 Nothing. Writes change only memory;
  ''' Commit persists them.
  ''' </summary>
  Default Public Property Item(ByVal Zeile As Integer, ByVal Spalte As Integer) As String
    Get
      Dim t As String = String.Empty
      Call CheckState()
      If Zeile > 0 AndAlso Zeile <= mRecords AndAlso Spalte > 0 Then
        If Not Spalte > mDaten(Zeile).Anzahl Then
          t = mDaten(Zeile).Felder(Spalte - 1)
        End If
      End If
      Item = t
    End Get
    Set(ByVal Value As String)
      Call CheckState()
      If Zeile > 0 AndAlso Zeile <= mRecords AndAlso Spalte > 0 Then
        With mDaten(Zeile)
          If Spalte > .Anzahl Then
            .Anzahl = Spalte
            ReDim Preserve .Felder(Spalte - 1)
          End If
          .Felder(Spalte - 1) = Value
        End With
      End If
    End Set
  End Property
  ''' <summary>
  ''' A valid row returns its own field array, so element changes alter the table. Otherwise the
  ''' result is a one-element array holding Nothing.
  ''' </summary>
  Public ReadOnly Property Record(ByVal Zeile As Integer) As String()
    Get
      Dim t() As String = New String(0) {}
      Call CheckState()
      If Zeile > 0 AndAlso Zeile <= mRecords Then
        t = mDaten(Zeile).Felder
      End If
      Record = t
    End Get
  End Property
  ''' <summary>
  ''' While reading, a record header counting more than three times this value is rejected; zero or
  ''' less disables the check.
  ''' </summary>
  Public Property DefaultItemCount As Integer
    Get
      DefaultItemCount = mDefaultCount
    End Get
    Set(ByVal Value As Integer)
      mDefaultCount = Value
    End Set
  End Property
  Public ReadOnly Property ItemCount(ByVal Zeile As Integer) As Integer
    Get
      Call CheckState()
      If Zeile > 0 AndAlso Zeile <= mRecords Then
        ItemCount = mDaten(Zeile).Anzahl
      Else
        ItemCount = 0
      End If
    End Get
  End Property
  ''' <summary>
  ''' Does not read the file itself. On a fresh instance, the first accessor call finds the file
  ''' time differing from the empty mFileTime and loads it.
  ''' </summary>
  Public Sub Init(ByVal Datei As String, Optional ByVal SyncAlways As Boolean = False, Optional ByVal UseWriteMethod As Boolean = False)
    mDatei = Datei
    Call Resize(0)
    mSyncAlways = SyncAlways
    mUseWriteMethod = UseWriteMethod
    mSensible = True
  End Sub
  Public Function Clear(Optional ByVal Sync As Boolean = True) As Integer
    Call CheckState()
    Return mRecords
  End Function
  ''' <summary>
  ''' Shifts later rows down and clears the freed slot; with SyncAlways the file is rewritten at
  ''' once.
  ''' </summary>
  Public Sub Remove(ByVal Zeile As Integer)
    Call CheckState()
    If Zeile > 0 AndAlso Zeile <= mRecords Then
      Dim i As Integer
      mRecords -= 1
      For i = Zeile To mRecords
        mDaten(i) = mDaten(i + 1)
      Next
      mDaten(mRecords + 1).Anzahl = 0
      mDaten(mRecords + 1).Felder = Nothing
      If mSyncAlways Then Call SchreibDaten()
      RaiseEvent Change()
    End If
  End Sub
  ''' <summary>
  ''' String arrays are spread element by element and other values go through CStr, so VarAdd("a",
  ''' {"b","c"}, 5) gives four fields: "a", "b", "c", "5". The For limit is fixed at entry, so
  ''' reusing m for array bounds does not change how many arguments are visited.
  ''' </summary>
  Public Function VarAdd(ByVal ParamArray Daten() As Object) As Integer
    Dim i, j As Integer
    Dim m As Integer = UBound(Daten)
    Dim nd() As String = New String(m) {}
    Dim a As Integer = 0
    Dim v As String()
    For i = 0 To m
      If (VarType(Daten(i)) And VariantType.Array) = VariantType.Array Then
        v = CType(Daten(i), String())
        m = UBound(v)
        If UBound(nd) < a + m Then ReDim Preserve nd(a + m)
        For j = LBound(v) To m
          nd(a) = v(j)
          a += 1
        Next
      Else
        If UBound(nd) < a Then ReDim Preserve nd(a + 10)
        nd(a) = CStr(Daten(i))
        a += 1
      End If
    Next
    ReDim Preserve nd(a - 1)
    Return Add(nd, True)
  End Function
  ''' <summary>
  ''' Sync is forced by SyncAlways and dropped when there is no file name. When syncing,
  ''' CheckState(True) first reloads outside changes, and an open failure raises error 75 before
  ''' anything changes. The array is stored by reference. Returns the new 1-based row number.
  ''' </summary>
  Public Function Add(ByRef Daten() As String, Optional ByVal Sync As Boolean = True) As Integer
    Dim i As Integer
    Dim ok As Boolean
    Dim fe As StreamWriter = Nothing
    Dim a, s As String
    Dim a0 As Integer = 0
    Sync = (Sync OrElse mSyncAlways) AndAlso Len(mDatei) > 0
    If Sync Then
      Call CheckState(True)
      fe = clsRtm.OpenAppend(mDatei)
      ok = (Not fe Is Nothing)
    Else
      ok = True
    End If
    If Not ok Then
      Err.Raise(75, TypeName(Me) & ".Add", "Die Datei """ & mDatei & """ kann nicht zum Hinzufügen geöffnet werden.")
    Else
      mRecords += 1
      Call Resize(mRecords)
      With mDaten(mRecords)
        .Anzahl = UBound(Daten) + 1
        .Felder = Daten
        If Sync Then
          ' The header here is the bare count, without the "#" that SchreibDaten adds;
          ' FindNextRecord accepts both. Fields follow on their own lines, or quoted and
          ' comma-separated on the header line with UseWriteMethod.
          s = CStr(.Anzahl)
          For i = 0 To .Anzahl - 1
            a = .Felder(i)
            a = Replace(Replace(a, vbLf, vbNullString), vbCr, CRReplacement)
            If mUseWriteMethod Then
              s = s & ",""" & a & """"
            Else
              s = s & vbCrLf & a
            End If
          Next
          fe.WriteLine(s)
          fe.Flush()
          fe.Close()
          mFileTime = FileDateTime(mDatei)
          RaiseEvent Change()
        End If
      End With
      a0 = mRecords
    End If
    Return a0
  End Function
  Private Sub Resize(ByVal Count As Integer)
    mRecords = Count
    ReDim Preserve mDaten(mRecords)
  End Sub
  ''' <summary>
  ''' Does nothing without a file name. When forced, under SyncAlways, or more than five seconds
  ''' after the last check, it reloads if the file time differs from mFileTime. It empties the table
  ''' if the file has vanished while rows are held.
  ''' </summary>
  Private Sub CheckState(Optional ByVal DoIt As Boolean = False)
    Dim n As Date
    If Len(mDatei) > 0 Then
      n = Now
      If DoIt OrElse mSyncAlways OrElse (n - mTimeStamp).TotalSeconds > 5.0# Then
        mTimeStamp = n
        If clsRtm.Exist(mDatei) Then
          If FileDateTime(mDatei) <> mFileTime Then Call LiesDaten()
        ElseIf mRecords > 0 Then
          Call Resize(0)
          mChanged = True
          RaiseEvent Change()
        End If
      End If
    End If
  End Sub
  Public Sub Commit()
    Call SchreibDaten()
  End Sub
  ''' <summary>
  ''' Lets callers announce edits made through Item, which raises no Change.
  ''' </summary>
  Public Sub Signal()
    RaiseEvent Change()
  End Sub
  ''' <summary>
  ''' Returns the next record's field count, or 0 for a bad header. If a token ending in "#" is not
  ''' numeric before the "#", tokens are skipped until a number# appears or the stream ends.
  ''' Negative counts become 0, as do counts above three times DefaultItemCount; with 4, "13#" gives
  ''' 0.
  ''' </summary>
  Private Function FindNextRecord(ByVal FileNr As WSStreamReader) As Integer
    Dim t As String = clsRtm.WS_Input(FileNr)
    If Right(t, 1) = "#" Then
      t = Left(t, Len(t) - 1)
      If Not IsNumeric(t) Then
        Do Until clsRtm.WS_Eof(FileNr)
          t = clsRtm.WS_Input(FileNr)
          If Right(t, 1) = "#" Then
            t = Left(t, Len(t) - 1)
            If IsNumeric(t) Then Exit Do
          End If
        Loop
      End If
    End If
    If IsNumeric(t) Then
      FindNextRecord = clsRtm.IntVal(t)
      If FindNextRecord < 0 Then
        FindNextRecord = 0
      ElseIf mDefaultCount > 0 Then
        If FindNextRecord > mDefaultCount * 3 Then FindNextRecord = 0
      End If
    End If
  End Function
  ''' <summary>
  ''' A header rejected by FindNextRecord closes the file and raises error 57 with the 1-based
  ''' record number, keeping the rows read before it. Because mFileTime is already updated, the file
  ''' is not re-read until it changes again. A stream ending inside a record drops that record and
  ''' sets Okay to False.
  ''' </summary>
  Private Sub LiesDaten()
    Dim i, v As Integer
    Dim s As String
    Dim e As Boolean
    Dim fe As WSStreamReader = Nothing
    fe = clsRtm.OpenWSStream(mDatei)
    If Not fe Is Nothing Then
      mFileTime = FileDateTime(mDatei)
      v = 0
      Call Resize(0)
      e = False
      mDefekt = False
      Do While Not fe.EndOfStream
        i = FindNextRecord(fe)
        If i > 0 Then
          v += 1
          Call Resize(v)
          With mDaten(v)
            .Anzahl = i
            ReDim .Felder(i - 1)
            For i = 0 To .Anzahl - 1
              If fe.EndOfStream Then
                e = True
                mDefekt = True
                Exit For
              End If
              If mUseWriteMethod Then
                s = clsRtm.WS_Input(fe)
              Else
                s = clsRtm.WS_LineInput(fe)
              End If
              .Felder(i) = Replace(s, CRReplacement, vbCr)
            Next
            If e Then
              Call Resize(v - 1)
              Exit Do
            End If
          End With
        Else
          fe.Close()
          mDefekt = True
          Err.Raise(57, "DatenVarTab", "Daten sind ab Satz " & CStr(v + 1) & " nicht im richtigen Format.")
        End If
      Loop
      fe.Close() : fe.Dispose()
      mChanged = True
      RaiseEvent Change()
    End If
  End Sub
  ''' <summary>
  ''' Writes each record as "count#" followed by its fields, or deletes the file when the table is
  ''' empty; deletion errors are ignored. Resetting mTimeStamp defers the next periodic check by
  ''' five seconds.
  ''' </summary>
  Private Sub SchreibDaten()
    Dim i, j As Integer
    Dim s, a As String
    Dim fa As StreamWriter = Nothing
    If Len(mDatei) > 0 Then
      If mRecords > 0 Then
        If mSensible Then
          If clsRtm.Exist(mDatei) Then
            On Error Resume Next
            Call clsRtm.SecureKillThis(mDatei)
            On Error GoTo 0
          End If
        End If
        fa = clsRtm.OpenWrite(mDatei)
        If Not fa Is Nothing Then
          For i = 1 To mRecords
            With mDaten(i)
              s = CStr(.Anzahl) & "#"
              For j = 0 To .Anzahl - 1
                a = .Felder(j)
                a = Replace(Replace(a, vbLf, vbNullString), vbCr, CRReplacement)
                If mUseWriteMethod Then
                  s = s & ",""" & a & """"
                Else
                  s = s & vbCrLf & a
                End If
              Next
              fa.WriteLine(s)
            End With
          Next
          fa.Flush()
          fa.Close()
          mFileTime = FileDateTime(mDatei)
        End If
      ElseIf clsRtm.Exist(mDatei) Then
        On Error Resume Next
        If mSensible Then
          Call clsRtm.SecureKillThis(mDatei)
        Else
          Call clsRtm.WSKill(mDatei)
        End If
        On Error GoTo 0
      End If
      mTimeStamp = Now
      If Not fa Is Nothing Then fa.Dispose()
    End If
  End Sub
  ''' <summary>
  ''' With mDatei cleared, later calls skip all file access.
  ''' </summary>
  Private Sub DatenVarTab_DisposeWS() Handles Me.DisposeWS
    Erase mDaten
    mDatei = Nothing
  End Sub
  ''' <summary>
  ''' Count is read once at the start, and each Record call may reload the file and change the rows
  ''' yielded.
  ''' </summary>
  Public ReadOnly Iterator Property Records() As IEnumerable(Of String())
    Get
      For i As Integer = 1 To Count
        Yield Record(i)
      Next
    End Get
  End Property
End Class

''' <summary>
''' Orientation defaults to portrait, and IsEmpty reports a page with no print commands.
''' </summary>
<Serializable(), ComVisible(False)> Public Class clsPrintPage : Inherits WSDispose
  Private mOrientation As Druck.ePageOrientation = Druck.ePageOrientation.Portrait
  Private mPaperSize As New Drawing.Printing.PaperSize
  Property PageOrientation As Druck.ePageOrientation
    Set(value As Druck.ePageOrientation)
      mOrientation = value
    End Set
    Get
      Return mOrientation
    End Get
  End Property
  Property PaperSize As Drawing.Printing.PaperSize
    Set(value As Drawing.Printing.PaperSize)
      mPaperSize = value
    End Set
    Get
      Return mPaperSize
    End Get
  End Property

  Public ReadOnly Property PrintCommands As List(Of clsPrintCommand) = New List(Of clsPrintCommand)
  Public Sub New()
    MyBase.New()

  End Sub
  Public Sub New(ByVal size As Drawing.Printing.PaperSize, ByVal orientation As Druck.ePageOrientation)
    MyBase.New()
    mPaperSize = size
    mOrientation = orientation
  End Sub
  Friend Function IsEmpty() As Boolean
    Return PrintCommands.Count < 1
  End Function
  Private Sub clsPrintPage_DisposeWS() Handles Me.DisposeWS
  End Sub
End Class
