' Keeps a list of string fields in memory (through BasisRecord) and mirrors it to a text file.
' Reads are lazy: CheckState reloads the file through LiesDaten only when its last-write time
' differs from the one remembered. That check runs at most every five seconds, unless SyncAlways
' is set or it is forced. SchreibDaten writes pending changes on Commit, on Dispose, or after each
' edit when SyncAlways is on. The file holds either one field per line or one line of quoted,
' comma-separated fields. Fields can optionally be encrypted one by one.
Option Explicit On

Imports System.ComponentModel
Imports System.Text
Imports System.IO
Imports System.Runtime.InteropServices

<ComVisible(False)>
Public Class DatenSeq

    Inherits BasisRecord

    Private mDatei As String
    Private mEncrypted As Boolean
    ''' <summary>
    ''' Last-write time of the file as seen at the last read or write; a differing time on disk
    ''' triggers a reload.
    ''' </summary>
    Private mFileTime As DateTime
    Private mMaske As String
    ''' <summary>
    ''' When greater than zero, fixes the capacity: Count returns this value, and Add and the Item
    ''' setter reject positions beyond it.
    ''' </summary>
    Private mMaxItems As Integer
    Private mSensible As Boolean
    Private mSyncAlways As Boolean
    ''' <summary>
    ''' Time of the last disk check, used to throttle CheckState; it is Date.MinValue until the
    ''' first check.
    ''' </summary>
    Private mTimeStamp As Date
    Private mUseWriteMethod As Boolean
    Private mUseWriteOnInputOnly As Boolean
    Private mNoUpdate As Boolean    'wird gesetzt, wenn der Event Update in die Seq geschmissen haben will, sie aber schon eine Weile steht und deswegen über CheckState refresht (einen lesezyklus lang)


    ''' <summary>
    ''' Exists only while Encrypted is True.
    ''' </summary>
    Private MyCrypt As clsWSCrypt

    Public IsAnsi As Boolean

    Public Event Change()

    Public Sub New(Datei As String)
        Me.New(Datei, 0, Nothing)
    End Sub

    Public Sub New(Datei As String, MaxItems As Integer)
        Me.New(Datei, MaxItems, Nothing)
    End Sub

    Public Sub New(Datei As String, MaxItems As Integer, Optional Maske As String = Nothing, Optional SyncAlways As Boolean = False, Optional UseWriteMethod As Boolean = False, Optional WriteMethodForInputOnly As Boolean = False, Optional Sensible As Boolean = False)
        MyBase.New(MaxItems)
        InitIntern(Datei, MaxItems, Maske, SyncAlways, UseWriteMethod, WriteMethodForInputOnly, Sensible)
    End Sub

#Disable Warning BC42105 ' Funktionsergebnis kann nicht in einen Wert umgewandelt werden.

#Disable Warning BC42106 ' Funktionsergebnis kann nicht in einen Wert umgewandelt werden.
    <Obsolete("Bitte auf New-Konstruktor mit selben Parametern umstellen.", True)>
    Public Sub Init()
    End Sub
#Enable Warning BC42105 ' Funktionsergebnis kann nicht in einen Wert umgewandelt werden.
#Enable Warning BC42106 ' Funktionsergebnis kann nicht in einen Wert umgewandelt werden.

    Private Sub InitIntern(Datei As String, MaxItems As Integer, Maske As String, Optional SyncAlways As Boolean = False, Optional UseWriteMethod As Boolean = False, Optional WriteMethodForInputOnly As Boolean = False, Optional Sensible As Boolean = False)

        mDatei = Datei
        mMaske = Maske
        mMaxItems = MaxItems
        mSyncAlways = SyncAlways
        mUseWriteMethod = UseWriteMethod
        mUseWriteOnInputOnly = WriteMethodForInputOnly
        mSensible = Sensible

    End Sub

    Public Property Sensible As Boolean
        Get
            Return mSensible
        End Get
        Set(value As Boolean)
            mSensible = value
        End Set
    End Property

    Public Property Encrypted As Boolean
        Get
            Encrypted = mEncrypted
        End Get

        Set(value As Boolean)
            ' The Changed flag is set only when data has already been checked against disk
            ' (mTimeStamp is no longer MinValue), so the next write rewrites the file in the new
            ' format.
            If value = mEncrypted Then Exit Property
            mEncrypted = value

            If mEncrypted = True Then
                If MyCrypt Is Nothing Then MyCrypt = New clsWSCrypt
            Else
                MyCrypt.Dispose()
                MyCrypt = Nothing
            End If

            Changed = (mTimeStamp.Year > 1)
        End Set
    End Property

    Public Property SyncAlways As Boolean
        Get
            Return mSyncAlways
        End Get
        Set(value As Boolean)
            If value = mSyncAlways Then Exit Property
            mSyncAlways = value
            ' Switching SyncAlways on flushes any pending changes immediately.
            If mSyncAlways = True Then SchreibDaten()
        End Set
    End Property

    Public ReadOnly Property Datei As String
        Get
            Return mDatei
        End Get
    End Property

    Public Overloads Property Daten As String()
        Get
            CheckState()
            Return MyBase.Daten
        End Get
        Set(value As String())
            MyBase.Daten = value
        End Set
    End Property

    Public ReadOnly Property MaxItems As Integer
        Get
            Return mMaxItems
        End Get
    End Property

    Public Overloads Property IsEmpty As Boolean
        Get
            ' For a file-backed sequence, emptiness means the file does not exist after a refresh,
            ' not that no fields are held.
            If Len(mDatei) > 0 Then
                CheckState()
                Return (Not clsRtm.Exist(mDatei))
            Else
                Return (MyBase.Count <= 0)
            End If
        End Get
        Set(value As Boolean)
        End Set
    End Property

    Public Overloads Overrides ReadOnly Property Count As Integer
        Get
            ' With a fixed capacity the capacity is returned without touching the disk.
            If mMaxItems <= 0 Then
                CheckState()
                Return MyBase.Count
            Else
                Return mMaxItems
            End If
        End Get
    End Property

    Public Default Overloads Property Item(Index As Integer) As String
        Get
            CheckState()
            Return MyBase.Fields(Index)
        End Get
        Set(value As String)
            CheckState()

            ' With a capacity, only indexes 1 to mMaxItems are accepted; others are silently
            ' ignored without raising Change.
            If mMaxItems > 0 AndAlso (Index <= 0 OrElse Index > mMaxItems) Then Exit Property

            If Index > MyBase.Count Then ReSize(Index)

            MyBase.Fields(Index) = value
            ' The sync write passes no AppendFeld, so the whole file is rewritten.
            If mSyncAlways = True Then SchreibDaten()

            RaiseEvent Change()
        End Set
    End Property

    Public ReadOnly Property Maske As String
        Get
            Return mMaske
        End Get
    End Property

    Public Sub Commit()
        SchreibDaten()
    End Sub

    Public Sub Close()
        Dispose(True)
    End Sub

    Public Overloads Overrides Function Add(Text As String) As Integer
        CheckState()

        ' At capacity the function returns 0 and neither adds nor raises Change.
        If mMaxItems > 0 AndAlso MyBase.Count >= mMaxItems Then Exit Function

        Add = MyBase.Add(Text)

        ' The new field's index is passed on, so only the tail from that field onward is appended
        ' instead of rewriting the file.
        If mSyncAlways = True Then SchreibDaten(Add)

        RaiseEvent Change()
    End Function

    Public Overloads Overrides Sub Clear()
        MyBase.Clear()

        If Len(mDatei) > 0 Then
            If (clsRtm.Exist(mDatei)) Then
                If (mSensible) Then
                    clsRtm.SecureKillThis(mDatei)
                Else
                    clsRtm.WSKill(mDatei)
                End If
                RaiseEvent Change()
            End If
            ' Stamping Now makes CheckState skip the disk for the next five seconds after the
            ' delete.
            mTimeStamp = Now
        Else
            RaiseEvent Change()
        End If

        Changed = False
    End Sub

    Private Sub Decrypt(ByRef A As String)
        Dim C As Integer

        If Len(A) > 0 Then
            ' The stored form is Base64 of a key character followed by the keyed text, so the
            ' first decoded character gives the key for clsRtm.Schluessel.
            A = MyCrypt.FromBase64(A, CryptStringFlags.CRYPT_STRING_BASE64)

            C = Asc(A)
            A = Mid(A, 2)
            A = clsRtm.Schluessel(A, C)
        End If
    End Sub

    Private Sub Encrypt(ByRef A As String)
        Dim Y As Integer    'Zufallsschlüssel als Zahl

        If Len(A) > 0 Then
            ' A fresh key from 1 to 255 is drawn per field and stored as its leading character, so
            ' equal values are written differently.
            Y = Workshop.WSRtmNet.clsRtm.Zufall(1, 255)

            A = Workshop.WSRtmNet.clsRtm.Schluessel(A, Y)
            A = MyCrypt.Base64(Chr(Y) & A, CType(1073807361, CryptStringFlags))
        End If
    End Sub

    Private Sub LiesDaten()
        Dim L() As String = Nothing
        Dim M As String
        Dim D As Integer = -1
        Dim DS As WSStreamReader

        DS = New WSStreamReader(mDatei)
        If DS Is Nothing Then Exit Sub

        ' With a capacity of 3, L gets slots 0 to 3 and reading stops once D exceeds 3; without a
        ' capacity, L grows by one slot per line. An empty file leaves L as Nothing.
        If (mMaxItems > 0) Then ReDim L(mMaxItems)

        Try
        Do While (DS.EndOfStream = False)
            D += 1

            If (mMaxItems > 0) Then
                If (D > mMaxItems) Then Exit Do
            Else
                ReDim Preserve L(D)
            End If

            ' Either write flag makes reading use Input, which pairs with the quoted,
            ' comma-separated format written by SchreibDaten.
            If mUseWriteMethod = True OrElse mUseWriteOnInputOnly = True Then
                M = DS.Input()
            Else
                M = DS.ReadLine()
            End If
            If mEncrypted Then Decrypt(M)

            L(D) = M
        Loop
        Finally
        DS.Close()
        End Try
        DS = Nothing

        ' Remembering the file time here lets CheckState skip rereading until the file changes
        ' again.
        mFileTime = FileDateTime(mDatei)
        Daten = L

        Changed = False
        RaiseEvent Change()
    End Sub

    Private Sub SchreibDaten(Optional AppendFeld As Integer = 0)
        Dim sOutput As String = String.Empty
        Dim O As StringBuilder
        Dim Z As Integer
        Dim S As StreamWriter = Nothing


        ' Nothing is written unless the base record reports changes.
        If Changed = False Then Exit Sub

        ' Blocks DatenSeq_Update from starting a reload while the file is being rewritten.
        mNoUpdate = True

        If (Len(mDatei) > 0) Then

            If AppendFeld <= 0 OrElse mUseWriteMethod = True Then
                ' A sensitive file is destroyed with SecureKill before a full rewrite; any error
                ' from that is ignored.
                If mSensible = True AndAlso (clsRtm.Exist(mDatei)) Then
                    On Error Resume Next
                    clsRtm.SecureKill(mDatei)
                    On Error GoTo 0
                End If
            End If

            If AppendFeld <= 0 OrElse mUseWriteMethod = True Then
                S = clsRtm.OpenWrite(mDatei)

            Else
                S = clsRtm.OpenAppend(mDatei)
            End If

            If S Is Nothing Then
                Err.Raise(75, TypeName(Me) & ".SchreibDaten", "Die Datei """ & mDatei & """ kann nicht geöffnet werden.")
            Else
                If mUseWriteMethod = True Then
                    O = New StringBuilder

                    ' Encryption alters only the loop variable, so the stored fields stay plain
                    ' text.
                    For Each sOutput In MyBase.Items
                        Z += 1

                        If mEncrypted Then Encrypt(sOutput)

                        ' Fields a, b and c produce the single line "a","b","c".
                        If Z = 1 Then
                            O.Append("""")
                        Else
                            O.Append(",""")
                        End If

                        O.Append(sOutput)
                        O.Append("""")
                    Next

                    S.WriteLine(O.ToString)
                    O = Nothing
                Else    'Write Data

                    ' Example: Add returning 4 writes fields 4 to Count; a full write starts at
                    ' field 1. Field Z sits at mDaten(Z - 1).
                    If AppendFeld <= 0 Then AppendFeld = 1

                    For Z = AppendFeld To Count
                        sOutput = mDaten(Z - 1)

                        If mEncrypted Then Encrypt(sOutput)

                        S.WriteLine(sOutput)
                    Next
                End If
                S.Flush()
                S.Close()
                S = Nothing

                ' Storing the new file time and timestamp stops the next CheckState from rereading
                ' this object's own write.
                mFileTime = FileDateTime(mDatei)
                mTimeStamp = mFileTime
            End If
        End If

        Changed = False

        mNoUpdate = False
    End Sub

    Private Sub DatenSeq_Update() Handles MyBase.Update
        ' A base Update during SchreibDaten is ignored, as described for mNoUpdate.
        If mNoUpdate = False Then CheckState()
    End Sub

    Private Sub CheckState(Optional DoIt As Boolean = False)
        Dim T As Date = Now

        If Len(mDatei) > 0 Then
            ' Example: checked at 10:00:00, a call at 10:00:04 returns at once; at 10:00:06 the
            ' file time is compared.
            If mSyncAlways = False AndAlso DoIt = False AndAlso (T - mTimeStamp).TotalSeconds <= 5 Then Exit Sub

            mTimeStamp = T

            If clsRtm.Exist(mDatei) Then

                If FileDateTime(mDatei) = mFileTime Then Exit Sub

                LiesDaten()
            ElseIf Not Changed Then
                Clear()
            End If
        End If
    End Sub

    Private disposedValue As Boolean    ' To detect redundant calls

    ' IDisposable
    Protected Overrides Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Refreshing first picks up external changes before pending data is written;
                ' afterwards mDatei is Nothing, so later checks do nothing.
                CheckState()
                SchreibDaten()

                mMaske = Nothing
                mDatei = Nothing

                If MyCrypt IsNot Nothing Then MyCrypt.Dispose()
                MyCrypt = Nothing
            End If

            MyBase.Dispose(disposing)
        End If
        Me.disposedValue = True
    End Sub

End Class
