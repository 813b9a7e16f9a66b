' Holds one record of a clsWSDB database, or one row of a clsWSRecordSet chain, and reads its
' fields lazily before writing them back. Laden fills 1-based value arrays from RecBytes, or from
' the chain's KettenZeileLoad, the first time a member needs them. Fields converts between stored
' and displayed form, and Update writes changes back through UpdateIndex and SetRecBytes, or
' through KettenZeileStore for chain rows. Memo text is fetched on first access and saved with
' PutMemo, chain fields are wrapped in cached clsWSRecordSet objects, and the property field is
' parsed into a dictionary. A weakly held HalloWeiterleitung lets the database find live instances
' by number and invalidate them.
Option Explicit On
Option Infer Off

Imports System.Reflection
Imports System.Runtime.InteropServices

''' <summary>
''' Ein Datensatz einer clsWSDB-Datenbank oder eine Zeile einer Kette (clsWSRecordSet).
''' Die Feldinhalte werden beim ersten Zugriff aus der Datendatei gelesen (RecBytes) und mit Update
''' über UpdateIndex/SetRecBytes der Datenbank zurückgeschrieben. Memofelder liefern den Memotext,
''' Kettenfelder den Verweis auf die Kette.
''' </summary>
<ComVisible(False)>
Public Class clsWSRecord
    Inherits WSDispose

    ''' <summary>Der Satz gilt nicht mehr, z.B. weil die Datenbank geschlossen wurde.</summary>
    Public Event Invalidated()

    ''' <summary>
    ''' Owning database; every read, write, lock and memo access goes through it, and without it
    ''' Update does nothing.
    ''' </summary>
    Private mDB As clsWSDB
    ''' <summary>
    ''' Set only for chain rows; when present, loading and saving go through the chain instead of
    ''' the data file.
    ''' </summary>
    Private mKette As clsWSRecordSet
    ''' <summary>
    ''' Physical record number for database records (0 or less means not yet saved), or the 1-based
    ''' row number inside mKette.
    ''' </summary>
    Private mSatzNummer As Integer
    Private mNoHallo As Boolean
    ''' <summary>
    ''' True only while Deleted calls SetState, so that DB_HalloSatz does not answer for this
    ''' instance during the write.
    ''' </summary>
    Private mSchreibt As Boolean
    ''' <summary>
    ''' Forwarder that subscribes to the database events; Ungueltig and DisposeWS unregister it and
    ''' set it to Nothing.
    ''' </summary>
    Private mHallo As HalloWeiterleitung

    Private mGeladen As Boolean
    ''' <summary>
    ''' Field values indexed 1 to Count; slot 0 is allocated but never holds a value. Numbers are
    ''' kept with a dot as decimal separator, and memo slots stay empty until FeldInhalt loads the
    ''' text.
    ''' </summary>
    Private mWerte() As String
    ''' <summary>
    ''' Per-field change marks, parallel to mWerte; Update uses them to decide which memos to
    ''' rewrite and clears them all afterwards.
    ''' </summary>
    Private mDirty() As Boolean
    ''' <summary>
    ''' Memo pointers read from the record bytes; 0 or less means no memo is stored, which is what
    ''' IsNull reports.
    ''' </summary>
    Private mMemoPointer() As Integer
    ''' <summary>
    ''' Marks memo slots whose text has already been fetched, so GetMemo runs at most once per field
    ''' until the record is reloaded.
    ''' </summary>
    Private mMemoGeladen() As Boolean
    Private mDeleted As Boolean
    Private mChanged As Boolean
    Private mLocked As Boolean
    Private mReadOnly As Boolean
    Private mWork As Boolean
    ''' <summary>
    ''' Cache of chain recordsets keyed by field number, filled lazily by the Kette property and
    ''' written by Update before the record itself.
    ''' </summary>
    Private mKetten As Dictionary(Of Integer, clsWSRecordSet)
    ''' <summary>
    ''' Parsed "Name=Wert" lines of the property field; Nothing until first read, and dropped on
    ''' reload so it is parsed again.
    ''' </summary>
    Private mProperties As Dictionary(Of String, String)

#Region "Konstruktoren"

    ''' <summary>Satz ohne Datenbank, für abgeleitete Klassen.</summary>
    Protected Sub New()
        MyBase.New()
    End Sub

    ''' <summary>Neuer (noch nicht gespeicherter) Satz bzw. Satz, dessen Nummer die Datenbank setzt.</summary>
    Public Sub New(ByVal DB As clsWSDB)
        ' Registers for HalloSatz, because NoHallo is False.
        Me.New(DB, False)
    End Sub

    ''' <summary>NoHallo: der Satz meldet sich nicht auf HalloSatz der Datenbank.</summary>
    Public Sub New(ByVal DB As clsWSDB, ByVal NoHallo As Boolean)
        MyBase.New()
        mDB = DB
        mNoHallo = NoHallo
        ' A database record starts read-only when its database is; the chain-row constructor below
        ' does not copy this flag.
        If mDB IsNot Nothing Then mReadOnly = mDB.IsReadOnly
        ' Only database records can opt out of registration; chain rows always register and check
        ' mNoHallo later, in the handlers.
        If Not mNoHallo AndAlso mDB IsNot Nothing Then mHallo = New HalloWeiterleitung(Me, mDB)
    End Sub

    ''' <summary>Zeile Zeilennummer (1-basiert) der Kette Kette.</summary>
    Public Sub New(ByVal DB As clsWSDB, ByVal Kette As clsWSRecordSet, ByVal Zeilennummer As Integer, ByVal NoHallo As Boolean)
        MyBase.New()
        mDB = DB
        mKette = Kette
        mSatzNummer = Zeilennummer
        mNoHallo = NoHallo
        ' Kettenzeilen melden sich auf HalloRecord, damit der Recordset dieselbe Zeile wiederfindet.
        If mDB IsNot Nothing Then mHallo = New HalloWeiterleitung(Me, mDB)
    End Sub

#End Region

#Region "Eigenschaften"

    Public ReadOnly Property DB As clsWSDB
        Get
            Return mDB
        End Get
    End Property

    ''' <summary>Die Kette, zu der die Zeile gehört; Nothing für einen Datenbanksatz.</summary>
    Public ReadOnly Property Parent As clsWSRecordSet
        Get
            Return mKette
        End Get
    End Property

    Public ReadOnly Property Control As clsControl
        Get
            ' A chain row uses the chain's field layout rather than the database's, so Count and
            ' Feld describe the row's columns.
            If mKette IsNot Nothing Then Return mKette.Control
            If mDB IsNot Nothing Then Return mDB.Control
            Return Nothing
        End Get
    End Property

    ''' <summary>Anzahl der Felder</summary>
    Public ReadOnly Property Count As Integer
        Get
            Dim C As clsControl = Control
            If C Is Nothing Then Return 0
            ' Count is 0 without any control, which makes Laden allocate empty arrays and every
            ' index check fail.
            Return C.Felder
        End Get
    End Property

    ''' <summary>Physikalische Satznummer (0 = noch nicht gespeichert), bei Kettenzeilen die Zeilennummer.</summary>
    Public ReadOnly Property Satznummer As Integer
        Get
            Return mSatzNummer
        End Get
    End Property

    Protected Friend WriteOnly Property SetSatznummer As Integer
        Set(value As Integer)
            If value <> mSatzNummer Then
                mSatzNummer = value
                ' A new number means the buffered contents belong to another record, so they are
                ' dropped and reread on the next access.
                Verwerfen()
            End If
        End Set
    End Property

    Public Property Locked As Boolean
        Get
            Return mLocked
        End Get
        Set(value As Boolean)
            ' Setzen übernimmt nur das Kennzeichen (die Sperre besteht schon), Löschen gibt sie frei.
            If value Then
                ' Setting True only records a lock that was taken elsewhere; it does not call the
                ' database.
                mLocked = True
            ElseIf mLocked Then
                Entsperren()
            End If
        End Set
    End Property

    Public Property [ReadOnly] As Boolean
        Get
            Return mReadOnly
        End Get
        Set(value As Boolean)
            mReadOnly = value
        End Set
    End Property

    ''' <summary>Arbeitskopie: beschreibbar, wird aber nicht in die Datenbank geschrieben.</summary>
    Public Property Work As Boolean
        Get
            Return mWork
        End Get
        Set(value As Boolean)
            mWork = value
            ' A work copy must accept edits, so it clears ReadOnly; Update then returns early and
            ' writes nothing.
            If mWork Then mReadOnly = False
        End Set
    End Property

    Public Property Changed As Boolean
        Get
            Return mChanged
        End Get
        Set(value As Boolean)
            ' Laden must run first so that mDirty has its final size before the loop marks the
            ' fields.
            Laden()
            mChanged = value
            ' True erzwingt das Schreiben aller Felder, False verwirft nur die Änderungsmarken.
            For i As Integer = 0 To UBound(mDirty)
                mDirty(i) = value
            Next
        End Set
    End Property

    Public Property Deleted As Boolean
        Get
            Laden()
            Return mDeleted
        End Get
        Set(value As Boolean)
            Laden()
            ' Returning early when nothing changes avoids a needless SetState call and a needless
            ' mChanged mark.
            If value = mDeleted Then Exit Property
            mDeleted = value
            If mKette Is Nothing AndAlso mSatzNummer > 0 AndAlso mDB IsNot Nothing AndAlso Not mWork AndAlso Not mReadOnly Then
                ' Ein gespeicherter Satz erhält das Löschkennzeichen sofort (wie clsWSRecordSet.Deleted).
                ' Währenddessen meldet er sich nicht auf HalloSatz, damit offene Änderungen bleiben.
                mSchreibt = True
                Try
                    ' SetState receives the inverse of Deleted, so marking the record deleted
                    ' passes False.
                    mDB.SetState(mSatzNummer, Not value)
                Finally
                    mSchreibt = False
                End Try
            Else
                ' Chain rows, unsaved, read-only or work records only note the change; SatzText or
                ' KettenZeileStore writes the flag on the next Update.
                mChanged = True
            End If
        End Set
    End Property

    ''' <summary>Feldinhalt nach Feldnummer (1-basiert); Feld 0 ist das Löschkennzeichen.</summary>
    Default Public Property Fields(ByVal Index As Integer) As String
        Get
            ' Field 0 exposes the delete flag as "*" or " ", which is the same character that
            ' SatzText writes as the status byte.
            If Index = 0 Then Return If(Deleted, "*", " ")
            If Index < 0 OrElse Index > Count Then Return String.Empty
            Dim Wert As String = FeldInhalt(Index)
            If Len(Wert) > 0 Then
                With Control.Feld(Index)
                    If (.Typ And 7) = 5 AndAlso .Typ < 254 AndAlso Not .IsKette AndAlso Not .IsMemo Then
                        If .Nachkomma > 0 Then
                            ' The pattern always has exactly Nachkomma And 7 decimals, so
                            ' Nachkomma 2 gives "##0.00" and a stored "1234.5" is shown with two
                            ' decimal places.
                            Wert = Format(WSVal(Wert), "##0." & New String("0"c, .Nachkomma And 7))
                        Else
                            Wert = CStr(WSVal(Wert))
                        End If
                    End If
                End With
            End If
            Return Wert
        End Get
        Set(value As String)
            If Index = 0 Then
                ' Any non-blank text marks the record deleted, and a blank string restores it.
                Deleted = (Len(Trim(value)) > 0)
                Exit Property
            End If
            If Index < 0 OrElse Index > Count Then Exit Property
            If mReadOnly Then
                ' The change is refused and error 5 is left on the database for the caller to
                ' read.
                If mDB IsNot Nothing Then mDB.Error = 5
                Exit Property
            End If
            With Control.Feld(Index)
                If Len(value) > 0 AndAlso (.Typ And 7) = 5 AndAlso .Typ < 254 AndAlso Not .IsKette AndAlso Not .IsMemo Then
                    ' Zahlen wie in clsWSDB.Fields mit Punkt als Dezimalzeichen ablegen
                    If .Nachkomma > 0 Then
                        ' With both separators present the dot is treated as a thousands
                        ' separator, so "1.234,5" becomes "1234,5" and then "1234.5". A lone "1.5"
                        ' keeps its dot.
                        If InStr(value, ".") > 0 AndAlso InStr(value, ",") > 0 Then value = Replace(value, ".", String.Empty)
                        value = Replace(value, ",", ".")
                    Else
                        ' With no decimals every dot is treated as grouping, so "1.234" is stored
                        ' as "1234".
                        value = Replace(value, ".", String.Empty)
                    End If
                End If
            End With
            If value Is Nothing Then value = String.Empty
            ' FeldInhalt loads the record and any memo text first, so an unchanged value leaves
            ' the dirty and changed marks untouched. A memo that is set here has always been
            ' loaded, which Update relies on.
            If FeldInhalt(Index) <> value Then
                mWerte(Index) = value
                mDirty(Index) = True
                mChanged = True
            End If
        End Set
    End Property

    ''' <summary>Feldinhalt nach Feldname (clsControl.FeldNummer).</summary>
    Default Public Property Fields(ByVal Name As String) As String
        Get
            Dim Nr As Integer = FeldNummer(Name)
            ' Unknown or empty names give 0 or -1, so the delete flag (field 0) cannot be reached
            ' by name.
            If Nr <= 0 Then Return String.Empty
            Return Fields(Nr)
        End Get
        Set(value As String)
            Dim Nr As Integer = FeldNummer(Name)
            If Nr > 0 Then Fields(Nr) = value
        End Set
    End Property

    ''' <summary>True, wenn das Feld leer ist; bei Memo- und Kettenfeldern, wenn kein Eintrag gespeichert ist.</summary>
    Public Function IsNull(ByVal Index As Integer) As Boolean
        If Index < 1 OrElse Index > Count Then Return True
        Laden()
        With Control.Feld(Index)
            ' For database records a memo counts as empty only when it has no pointer, whatever
            ' its loaded text contains.
            If mKette Is Nothing AndAlso .IsMemo Then Return mMemoPointer(Index) <= 0
            If .IsKette Then Return KettenPointer(Index) <= 0
        End With
        ' Ordinary fields containing only blanks also count as null.
        Return Len(Trim(mWerte(Index))) = 0
    End Function

    ''' <summary>Die Kette im Kettenfeld FeldNr; Nothing, wenn das Feld keine Kette ist.</summary>
    Public ReadOnly Property Kette(ByVal FeldNr As Integer) As clsWSRecordSet
        Get
            Dim RS As clsWSRecordSet = Nothing
            ' Only database records own chains; a chain row returns Nothing even for a chain
            ' field.
            If mDB Is Nothing OrElse mKette IsNot Nothing Then Return Nothing
            If FeldNr < 1 OrElse FeldNr > Count Then Return Nothing
            If Control.Kette(FeldNr) Is Nothing Then Return Nothing
            If mKetten Is Nothing Then mKetten = New Dictionary(Of Integer, clsWSRecordSet)
            ' A cached recordset whose DB is Nothing is replaced by a new one, so callers never
            ' receive one that has lost its database.
            If Not mKetten.TryGetValue(FeldNr, RS) OrElse RS.DB Is Nothing Then
                RS = New clsWSRecordSet(Me, FeldNr)
                mKetten(FeldNr) = RS
            End If
            Return RS
        End Get
    End Property

    ''' <summary>Die Eigenschaften aus dem Eigenschaftenfeld (Zeilen "Name=Wert"); Nothing ohne Eigenschaftenfeld.</summary>
    Public ReadOnly Property Properties As Dictionary(Of String, String)
        Get
            Dim PF As Integer = PropFeld()
            If PF <= 0 Then Return Nothing
            If mProperties Is Nothing Then
                mProperties = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                ' Lines are split at CR and any LF is removed, so both CR and CRLF line endings
                ' work. Only the first "=" separates name from value, so "A=b=c" gives key "A" and
                ' value "b=c". A later duplicate name overwrites an earlier one.
                For Each Zeile As String In Split(FeldInhalt(PF), vbCr)
                    Zeile = Replace(Zeile, vbLf, String.Empty)
                    Dim p As Integer = InStr(Zeile, "=")
                    Dim Name As String = Trim(If(p > 0, Left(Zeile, p - 1), Zeile))
                    ' Names are trimmed and compared case-insensitively, but values are kept as
                    ' stored; a line without "=" yields an empty value.
                    If Len(Name) > 0 Then mProperties(Name) = If(p > 0, Mid(Zeile, p + 1), String.Empty)
                Next
            End If
            Return mProperties
        End Get
    End Property

    ''' <summary>Eine Eigenschaft; ein leerer Wert entfernt sie.</summary>
    Public Property [Property](ByVal Name As String) As String
        Get
            Dim Wert As String = Nothing
            If Properties Is Nothing OrElse Not Properties.TryGetValue(Name, Wert) Then Return String.Empty
            Return Wert
        End Get
        Set(value As String)
            If Properties Is Nothing OrElse Len(Trim(Name)) = 0 Then Exit Property
            ' A blank value removes the entry, so the getter then returns an empty string for that
            ' name.
            If Len(Trim(value)) = 0 Then
                Properties.Remove(Trim(Name))
            Else
                Properties(Trim(Name)) = value
            End If
            ' The dictionary is written back into the field text at once, so the edit is marked
            ' dirty and Update saves it.
            PropertiesSichern()
        End Set
    End Property

#End Region

#Region "Methoden"

    ''' <summary>Füllt Obj mit den Feldern des Objekts ObjType(Index) (Feldnamen "OBJEKT(n).Eigenschaft").</summary>
    Public Overridable Function GetObject(ByVal ObjType As String, ByRef Obj As Object, Optional ByVal Index As Integer = 0) As Boolean
        Dim Felder() As Integer = Nothing
        Dim Namen() As String = Nothing
        Dim i As Integer
        If Obj Is Nothing OrElse Control Is Nothing Then Return False
        ' ObjectFelder fills parallel arrays of field numbers and optional property names; a
        ' result of 0 or less means the object has no fields.
        If Control.ObjectFelder(ObjType, Index, Felder, Namen) <= 0 Then Return False
        For i = 0 To UBound(Felder)
            Dim Name As String = Namen(i)
            ' When no explicit property name is given, the field's own name is used as the
            ' property name.
            If Len(Name) = 0 Then Name = Control.Feld(Felder(i)).Name
            If Len(Name) > 0 Then SetzeEigenschaft(Obj, Name, Fields(Felder(i)))
        Next
        Return True
    End Function

    Public Function Sperren(Optional ByVal Warten As Integer = 0) As Boolean
        If mLocked Then Return True
        ' A chain row is locked by locking the record that owns its chain; a chain without a
        ' parent counts as locked.
        If mKette IsNot Nothing Then Return mKette.Parent Is Nothing OrElse mKette.Parent.Sperren(Warten)
        ' Unsaved records have no number to lock, so this returns False.
        If mDB Is Nothing OrElse mSatzNummer <= 0 Then Return False
        If mDB.Sperren(mSatzNummer, Warten) Then
            mLocked = True
            ' Nach dem Sperren den Stand der Platte lesen, falls keine Änderungen offen sind
            If Not mChanged Then
                ' Forcing a reload picks up whatever another writer stored before the lock was
                ' taken, but only when no local edits would be lost.
                mGeladen = False
                mProperties = Nothing
            End If
        End If
        Return mLocked
    End Function

    Public Function Entsperren() As Boolean
        Dim Ok As Boolean = True
        ' Only a saved database record holds a real lock in the database; for everything else just
        ' the flag is cleared.
        If mLocked AndAlso mKette Is Nothing AndAlso mDB IsNot Nothing AndAlso mSatzNummer > 0 Then
            Ok = mDB.Entsperren(mSatzNummer)
        End If
        mLocked = False
        Return Ok
    End Function

    ''' <summary>Verwirft alle gepufferten Inhalte und Änderungen; der Satz wird beim nächsten Zugriff neu gelesen.</summary>
    Public Sub Reset()
        Verwerfen()
    End Sub

    ''' <summary>Liest die Kette zum Verweis Pointer des Feldes FeldNr.</summary>
    Friend Function GetKette(ByVal Pointer As Integer, ByVal FeldNr As Integer, ByRef Inhalt(,) As String) As Integer
        ' Without a database this returns 91 instead of calling into it.
        If mDB Is Nothing Then Return 91
        Return mDB.GetKette(Pointer, FeldNr, Inhalt)
    End Function

    ''' <summary>
    ''' Schreibt den Satz zurück. Ein neuer Satz wird angehängt; offene Ketten, Memos und Eigenschaften
    ''' werden mitgeschrieben. Eine Kettenzeile wird in ihre Kette und diese in ihren Satz übernommen.
    ''' </summary>
    Public Overridable Sub Update()
        Dim Nr As Integer
        Dim Neu As Boolean
        Dim i As Integer

        If mDB Is Nothing Then Exit Sub
        Laden()

        If mKette IsNot Nothing Then
            If mChanged Then
                ' Values are copied into 0-based arrays because KettenZeileStore takes a row
                ' without the unused slot 0.
                Dim Zeile(Count - 1) As String
                Dim Dirty(Count - 1) As Boolean
                For i = 1 To Count
                    Zeile(i - 1) = mWerte(i)
                    Dirty(i - 1) = mDirty(i)
                Next
                mKette.KettenZeileStore(Zeile, Dirty, mDeleted, mSatzNummer)
                ' Goes through the Changed setter, which clears every dirty mark as well as
                ' mChanged.
                Changed = False
                If Not mKette.Work Then
                    mKette.Update()
                    ' The owning record is updated last, so it stores the chain pointer that
                    ' mKette.Update has just set.
                    If mKette.Parent IsNot Nothing Then mKette.Parent.Update()
                End If
            End If
            Exit Sub
        End If

        If mWork Then Exit Sub
        If mReadOnly OrElse mDB.IsReadOnly Then
            mDB.Error = 5
            Exit Sub
        End If

        ' Offene Ketten schreiben: setzt die Verweise in den Kettenfeldern
        If mKetten IsNot Nothing Then
            For Each RS As clsWSRecordSet In mKetten.Values
                ' Chains are written first because saving them sets the pointers in this record's
                ' chain fields, which SatzText then writes.
                If RS.DB IsNot Nothing AndAlso RS.HasChanged Then RS.Update()
            Next
        End If
        If mProperties IsNot Nothing Then PropertiesSichern()

        Neu = (mSatzNummer <= 0)
        ' An unchanged saved record is not rewritten, but a new record is always appended even
        ' without edits.
        If Not mChanged AndAlso Not Neu Then Exit Sub

        ' Geänderte Memos in die Memodatei schreiben
        For i = 1 To Count
            ' Only memos whose text was actually loaded are written; Changed = True also marks
            ' unloaded memos dirty, but these keep their old pointer.
            If mDirty(i) AndAlso mMemoGeladen(i) AndAlso Control.Feld(i).IsMemo Then
                ' PutMemo receives the old pointer and returns the pointer now stored in the
                ' record bytes.
                mMemoPointer(i) = mDB.PutMemo(0, i, mWerte(i), mMemoPointer(i))
            End If
        Next

        Try
            Nr = mDB.UpdateIndex(Me)
            If Nr <= 0 Then
                ' A failed index update raises the database's error code, or 70 when the database
                ' reports none.
                Err.Raise(If(mDB.Error <> 0, mDB.Error, 70), TypeName(Me) & ".Update", "Der Satz kann in """ & mDB.DBName & """ nicht gespeichert werden.")
            End If
            mDB.SetRecBytes(Nr) = SatzText()
        Finally
            ' Runs on every path, including when Err.Raise or SetRecBytes throws, so the
            ' database's internal lock is always released.
            mDB.LockDBIntern(False)
        End Try

        If Neu Then
            ' The number is only stored after a successful write, so a failed first save leaves
            ' the record still new.
            mSatzNummer = Nr
            ' Die große Datenbank kennt den Satz erst nach dem Schreiben, daher hier freigeben
            If Not mLocked AndAlso mDB.IsBig Then mDB.Entsperren(Nr)
        End If
        For i = 0 To UBound(mDirty)
            mDirty(i) = False
        Next
        mChanged = False
        ' Listeners are notified only after the record bytes and number are final.
        mDB.RecordChangeEventAusloesen(Nr)
    End Sub

    ''' <summary>Der gespeicherte Inhalt eines Feldes (Zahlen mit Punkt, Memos als Text, Ketten als Verweis).</summary>
    Friend Function FeldInhalt(ByVal Index As Integer) As String
        Laden()
        If Index < 1 OrElse Index > UBound(mWerte) Then Return String.Empty
        ' Chain rows receive their memo text directly from the chain, so only database records
        ' load memos here.
        If mKette Is Nothing AndAlso Not mMemoGeladen(Index) Then
            If Control.Feld(Index).IsMemo Then
                ' With no pointer the slot stays empty, yet it is still marked loaded so the
                ' lookup is not repeated.
                If mMemoPointer(Index) > 0 AndAlso mDB IsNot Nothing Then mWerte(Index) = mDB.GetMemo(0, Index, mMemoPointer(Index))
                mMemoGeladen(Index) = True
            End If
        End If
        If mWerte(Index) Is Nothing Then Return String.Empty
        Return mWerte(Index)
    End Function

    ''' <summary>Der Feldinhalt in der Form, die der Index der Datenbank verwendet.</summary>
    Friend Function IndexInhalt(ByVal Index As Integer) As String
        Laden()
        If Index < 1 OrElse Index > UBound(mWerte) Then Return String.Empty
        ' The index keys memos by their encoded 5-byte pointer, not by their text.
        If mKette Is Nothing AndAlso Control.Feld(Index).IsMemo Then Return IntegerTo5Byte(mMemoPointer(Index))
        Return FeldInhalt(Index)
    End Function

#End Region

#Region "Intern"

    Private Function FeldNummer(ByVal Name As String) As Integer
        If Control Is Nothing OrElse Len(Name) = 0 Then Return -1
        Return Control.FeldNummer(Name)
    End Function

    Private Function PropFeld() As Integer
        If mKette IsNot Nothing OrElse Control Is Nothing Then Return 0
        Return Control.PropFeld
    End Function

    Private Sub PropertiesSichern()
        Dim PF As Integer = PropFeld()
        ' Without a property field, or before the dictionary has been read, there is nothing to
        ' save.
        If PF <= 0 OrElse mProperties Is Nothing Then Exit Sub
        Dim Text As New System.Text.StringBuilder
        For Each E As KeyValuePair(Of String, String) In mProperties
            If Text.Length > 0 Then Text.Append(vbCr)
            Text.Append(E.Key).Append("=").Append(E.Value)
        Next
        ' Rebuilding and comparing the text avoids a dirty mark, and a rewrite, when the
        ' properties did not change.
        If FeldInhalt(PF) <> Text.ToString Then
            mWerte(PF) = Text.ToString
            mDirty(PF) = True
            mChanged = True
        End If
    End Sub

    Private Function KettenPointer(ByVal Index As Integer) As Integer
        Dim L As Integer = 0
        ' The pointer width comes from the chain's control if one exists, and otherwise from the
        ' field length.
        Dim K As clsControl = If(mKette Is Nothing, Control.Kette(Index), Nothing)
        If K IsNot Nothing Then L = K.PointerLaenge
        If L <= 0 Then L = Control.Feld(Index).Laenge
        Dim s As String = Left(mWerte(Index), L)
        ' A 5-character pointer is binary-encoded; any other width is parsed as a decimal number.
        If L = 5 Then Return IntegerFrom5Byte(s)
        Return IntVal(s)
    End Function

    Private Sub Verwerfen()
        mGeladen = False
        mChanged = False
        mProperties = Nothing
        mKetten = Nothing
    End Sub

    ''' <summary>Liest die Felder aus der Datendatei bzw. aus der Kette.</summary>
    Private Sub Laden()
        Dim i As Integer
        ' Arrays are rebuilt only when mGeladen is False, which happens after construction,
        ' Verwerfen or a fresh lock.
        If mGeladen Then Exit Sub
        Dim C As clsControl = Control
        Dim n As Integer = If(C Is Nothing, 0, C.Felder)
        ReDim mWerte(n)
        ReDim mDirty(n)
        ReDim mMemoPointer(n)
        ReDim mMemoGeladen(n)
        mDeleted = False
        ' Set before the early exits, so an unsaved or empty record counts as loaded with empty
        ' fields and is not read again.
        mGeladen = True
        If n = 0 Then Exit Sub

        If mKette IsNot Nothing Then
            Dim Zeile() As String = Nothing
            mKette.KettenZeileLoad(Zeile, mDeleted, mSatzNummer)
            If Zeile IsNot Nothing Then
                ' A row shorter than the layout leaves the remaining fields empty, and a longer
                ' one is truncated to Count fields.
                For i = 1 To Math.Min(n, Zeile.Length)
                    mWerte(i) = Zeile(i - 1)
                Next
            End If
            Exit Sub
        End If

        If mDB Is Nothing OrElse mSatzNummer <= 0 Then Exit Sub
        Dim Satz As String = mDB.RecBytes(mSatzNummer)
        If String.IsNullOrEmpty(Satz) Then Exit Sub
        ' The first character is the status byte; anything other than a blank means the record is
        ' deleted.
        mDeleted = (AscW(Satz) <> 32)
        For i = 1 To n
            With C.Feld(i)
                ' Position is an offset after the status byte, so Position 0 starts at character
                ' 2; SatzText uses the same rule.
                Dim s As String = Mid(Satz, .Position + 2, .Laenge)
                If .Typ >= 254 Then
                    mWerte(i) = RTrim(s)
                ElseIf .IsMemo Then
                    ' Memo fields hold only a 5-byte pointer; the text itself is loaded later by
                    ' FeldInhalt.
                    mMemoPointer(i) = IntegerFrom5Byte(s)
                ElseIf .IsKette Then
                    mWerte(i) = s
                Else
                    ' A leading "~" marks text that SatzText stored as UTF-8, so it is converted
                    ' back and the marker dropped.
                    If .IsUTF8 AndAlso s.Length > 0 AndAlso s(0) = "~"c Then s = UTF8ToAnsi(RTrim(s.Substring(1)))
                    If .IsAlpha Then
                        mWerte(i) = RTrim(s)
                    Else
                        s = LTrim(s)
                        If .Datentyp = Declarations.eEditfieldTypen.typDATUM AndAlso Left(s, 1) = "J" AndAlso IsNumeric(Mid(s, 2)) Then
                            ' Reverses the "J" encoding that SatzText applies to dates, turning a
                            ' stored "J" number back into a calendar date.
                            s = Kalenderday(CInt(Mid(s, 2)))
                        End If
                        mWerte(i) = s
                    End If
                End If
            End With
        Next
    End Sub

    ''' <summary>Baut den Satz für die Datendatei wie clsWSDB.PutSatz: Statusbyte, dann die Felder an ihren Positionen.</summary>
    Private Function SatzText() As String
        Dim C As clsControl = Control
        ' Starts from blanks, so any field left empty or shorter than its width stays padded with
        ' spaces.
        Dim s As String = Space(C.SatzLaenge + 1)
        Dim t As String
        Dim L As Integer, p As Integer, Haelfte As Integer
        Mid(s, 1, 1) = If(mDeleted, "*", " ")
        For i As Integer = 1 To C.Felder
            With C.Feld(i)
                L = .Laenge
                If L <= 0 Then Continue For
                p = .Position + 2
                If .Typ >= 254 Then
                    t = FeldInhalt(i)
                ElseIf .IsMemo Then
                    t = IntegerTo5Byte(mMemoPointer(i))
                    ' The memo slot always receives exactly 5 characters, whatever the declared
                    ' length.
                    L = 5
                ElseIf .IsKette AndAlso L > 7 Then
                    ' Zwei Verweise, jeweils rechtsbündig in der halben Feldbreite
                    Haelfte = L \ 2
                    ' For L = 10, Haelfte is 5, and each half's number is right-aligned in 5
                    ' characters. Fields of 7 characters or fewer take the plain branch below.
                    t = Right(Space(Haelfte) & Val(Left(FeldInhalt(i), Haelfte)), Haelfte) &
                        Right(Space(Haelfte) & Val(Right(FeldInhalt(i), Haelfte)), Haelfte)
                Else
                    t = FeldInhalt(i)
                    If .IsUTF8 AndAlso Len(t) > 0 Then
                        Dim u As String = AnsiToUTF8(t)
                        ' The "~" form is used only when conversion lengthens the text, so pure
                        ' ASCII content is stored unchanged.
                        If u.Length > t.Length Then t = "~" & u
                    End If
                End If
                If Len(t) > 0 Then
                    If .IsAlpha Then
                        ' Alphanumeric values are left-aligned; the Mid statement copies no more
                        ' than L characters, so longer text is cut off.
                        Mid(s, p, L) = t
                    Else
                        If Len(t) > L Then t = Left(t, L)
                        If .Datentyp = Declarations.eEditfieldTypen.typDATUM AndAlso Len(t) = 8 AndAlso (.Nachkomma And 7) = 7 Then
                            ' Eight-character dates in fields with Nachkomma And 7 equal to 7 are
                            ' stored as "J" plus the day number, which Laden decodes.
                            t = "J" & JulianDay(t)
                        End If
                        ' Other values are right-aligned, so for L = 6 the value "42" fills the
                        ' last two positions after four blanks.
                        Mid(s, p + L - Len(t), Len(t)) = t
                    End If
                End If
            End With
        Next
        Return s
    End Function

    ''' <summary>Setzt die Eigenschaft Name von Obj; unbekannte Namen gehen an eine Eigenschaft "Property(Name)".</summary>
    Private Shared Sub SetzeEigenschaft(ByVal Obj As Object, ByVal Name As String, ByVal Wert As String)
        Const Flags As BindingFlags = BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase
        Dim T As Type = Obj.GetType
        Dim P As PropertyInfo = Nothing
        Try
            ' Searches only public, non-indexed instance properties, ignoring case; an ambiguous
            ' name leaves P as Nothing and falls through to the indexer.
            P = T.GetProperty(Name, Flags, Nothing, Nothing, Type.EmptyTypes, Nothing)
        Catch ex As AmbiguousMatchException
        End Try
        If P IsNot Nothing AndAlso P.CanWrite Then
            If P.PropertyType Is GetType(String) Then
                P.SetValue(Obj, Wert, Nothing)
            ElseIf P.PropertyType.IsPrimitive OrElse P.PropertyType.IsEnum Then
                ' An empty value becomes "0" before conversion, so numeric and enum properties are
                ' cleared instead of failing on an empty string.
                P.SetValue(Obj, Conversion.CTypeDynamic(If(Len(Wert) = 0, "0", Wert), P.PropertyType), Nothing)
            End If
            ' A writable property of any other type is skipped silently and does not fall back to
            ' the indexer.
            Exit Sub
        End If
        ' The fallback is an indexed String property named "Property" that takes one String
        ' argument, as this class itself offers.
        P = T.GetProperty("Property", Flags, Nothing, GetType(String), New Type() {GetType(String)}, Nothing)
        If P IsNot Nothing AndAlso P.CanWrite Then P.SetValue(Obj, Wert, New Object() {Name})
    End Sub

    Friend Sub DB_HalloSatz(ByVal SatzNr As Integer, ByRef Record As clsWSRecord)
        ' Only the first live instance answers, and work copies, opted-out instances, chain rows
        ' and a record being deleted are skipped.
        If Record Is Nothing AndAlso Not mNoHallo AndAlso Not mWork AndAlso Not mSchreibt AndAlso mKette Is Nothing Then
            If SatzNr > 0 AndAlso SatzNr = mSatzNummer Then Record = Me
        End If
    End Sub

    Friend Sub DB_HalloRecord(ByVal RecordSet As clsWSRecordSet, ByVal Index As Integer, ByRef R As clsWSRecord)
        If RecordSet Is Nothing Then
            ' Die Datenbank wird geschlossen
            If Index = -2 Then Ungueltig()
        ElseIf RecordSet Is mKette Then
            Select Case Index
                Case -1 : mSatzNummer += 1       ' vorne angefügte Zeile
                Case -2, 0 : Ungueltig()
                Case Else
                    ' Matches the row by its current number, which the -1 case keeps in step when
                    ' rows are added at the front.
                    If R Is Nothing AndAlso Not mNoHallo AndAlso Not mWork AndAlso Index = mSatzNummer Then R = Me
            End Select
        End If
    End Sub

    Private Sub Ungueltig()
        mHallo?.Abmelden()
        mHallo = Nothing
        ' The flag is cleared without calling Entsperren, because the database no longer holds
        ' this record.
        mLocked = False
        RaiseEvent Invalidated()
    End Sub

    Private Sub clsWSRecord_DisposeWS() Handles Me.DisposeWS
        ' Releases a held database lock before the references are dropped.
        If mLocked Then Entsperren()
        mHallo?.Abmelden()
        mHallo = Nothing
        mKetten = Nothing
        mProperties = Nothing
        mWerte = Nothing
        mGeladen = False
    End Sub

    ''' <summary>
    ''' Leitet HalloSatz/HalloRecord der Datenbank an den Satz weiter, ohne ihn am Leben zu halten.
    ''' Ist der Satz eingesammelt, meldet sich die Weiterleitung selbst ab.
    ''' </summary>
    Private NotInheritable Class HalloWeiterleitung
        Private ReadOnly mSatz As WeakReference
        Private mDB As clsWSDB

        Sub New(ByVal Satz As clsWSRecord, ByVal DB As clsWSDB)
            ' A weak reference, because the database's event subscription would otherwise keep
            ' every record alive for as long as the database exists.
            mSatz = New WeakReference(Satz)
            mDB = DB
            AddHandler mDB.HalloSatz, AddressOf OnHalloSatz
            AddHandler mDB.HalloRecord, AddressOf OnHalloRecord
        End Sub

        Private Function Satz() As clsWSRecord
            Dim R As clsWSRecord = TryCast(mSatz.Target, clsWSRecord)
            ' Once the record has been collected, the handlers remove themselves on the next
            ' event.
            If R Is Nothing Then Abmelden()
            Return R
        End Function

        Private Sub OnHalloSatz(ByVal SatzNr As Integer, ByRef Record As clsWSRecord)
            Satz()?.DB_HalloSatz(SatzNr, Record)
        End Sub

        Private Sub OnHalloRecord(ByVal RecordSet As clsWSRecordSet, ByVal Index As Integer, ByRef R As clsWSRecord)
            Satz()?.DB_HalloRecord(RecordSet, Index, R)
        End Sub

        Sub Abmelden()
            ' Clearing mDB makes repeated calls harmless.
            If mDB IsNot Nothing Then
                RemoveHandler mDB.HalloSatz, AddressOf OnHalloSatz
                RemoveHandler mDB.HalloRecord, AddressOf OnHalloRecord
                mDB = Nothing
            End If
        End Sub
    End Class

#End Region

End Class
