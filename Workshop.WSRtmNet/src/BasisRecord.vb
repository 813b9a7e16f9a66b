''' <summary>
''' Holds one record as a list of string fields. Public accessors number fields from 1 and treat an
''' out-of-range index as empty or zero, while the IList members number them from 0 and do no range
''' check. mFelder is the field count and is kept equal to the length of mDaten by the constructors,
''' ReSize, Add and the Daten setter. Read paths raise Update before touching mDaten, and write
''' paths set Changed instead. Equality, the hash code and the nested enumerator all go through
''' Count and Fields, so they see the same 1-based view.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class BasisRecord

    Implements IEnumerable(Of String), IEnumerable, IList, ICloneable, IEquatable(Of BasisRecord), IDisposable

    ''' <summary>
    ''' Signature of the Update event, which takes no arguments.
    ''' </summary>
    Private Protected Delegate Sub UpdateEventHandler()
    ''' <summary>
    ''' Raised before many reads of mDaten (the getters, ToString, Items, Contains, IndexOf,
    ''' CopyTo), so a subscriber can bring the array up to date first; writers never raise it.
    ''' </summary>
    Private Protected Event Update As UpdateEventHandler

    ''' <summary>
    ''' Set by each write path and by Clear; the constructors reset it to False.
    ''' </summary>
    Public Property Changed As Boolean
    Public Property [ReadOnly] As Boolean
    Public Property Control As clsControl
    Public Property Index As Integer

    ''' <summary>
    ''' Field storage in 0-based form: public field n lives at mDaten(n - 1).
    ''' </summary>
    Private Protected mDaten() As String
    Private Protected mFelder As Integer
    Private Protected mSatzNummer As Integer

    ''' <summary>
    ''' A count of 0 or less leaves mDaten as Nothing; Add can still grow it later.
    ''' </summary>
    Public Sub New(AnzahlFelder As Integer)
        mFelder = AnzahlFelder
        If mFelder > 0 Then ReDim mDaten(mFelder - 1)
        Changed = False
    End Sub

    ''' <summary>
    ''' Record number defaults to 0.
    ''' </summary>
    Public Sub New(ByRef Daten() As String)
        Call Me.New(Daten, 0)
    End Sub

    Public Sub New(ByRef Daten() As String, Satznummer As Integer)
        ' Allocates an array of the same length; it is replaced or filled below.
        Call Me.New(Daten.Length)
        ' Fallunterscheidung weil nicht 0-basiert
        Dim i As Integer
        Dim iLBound As Integer = LBound(Daten)
        ' With a 0-based array the caller's array is used directly, not copied, so later writes to
        ' fields are visible in the caller's array.
        If iLBound = 0 Then
            mDaten = Daten
        Else
            ' Shifts each element down by the lower bound; for a lower bound of 1, Daten(1) goes
            ' to mDaten(0).
            For i = iLBound To UBound(Daten)
                mDaten(i - iLBound) = Daten(i)
            Next
        End If
        ' Alles OK
        mSatzNummer = Satznummer
        Changed = False
    End Sub

    ''' <summary>
    ''' Joins all fields with "|"; fields "A", "" and "C" give "A||C".
    ''' </summary>
    Public Overrides Function ToString() As String
        RaiseEvent Update()
        Return Strings.Join(mDaten, "|")
    End Function

    Public Overloads Function ToString(ByRef Delimiter As String) As String
        RaiseEvent Update()
        Return Strings.Join(mDaten, Delimiter)
    End Function

    ''' <summary>
    ''' Keeps equal records equal in hash: it goes through the same Fields view as the = operator
    ''' and hashes Nothing as an empty string, because = treats the two as equal.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        RaiseEvent Update()
        ' Seeding with the count separates records of different lengths; a record with no fields
        ' hashes to 0.
        Dim h As Long = Count
        For i As Integer = 1 To Count
            ' The mask keeps h to the low 32 bits, so the multiply by 31 never overflows the Long,
            ' even when a string hash is negative.
            h = (h * 31 + If(Fields(i), String.Empty).GetHashCode) And &HFFFFFFFFL
        Next
        ' Dropping the top bit makes the result non-negative, so CInt cannot overflow.
        Return CInt(h And &H7FFFFFFFL)
    End Function

    ''' <summary>
    ''' Reallocates the same number of fields, all Nothing, and marks the record changed even if it
    ''' was already empty.
    ''' </summary>
    Public Overridable Sub Clear()
        If mFelder > 0 Then ReDim mDaten(mFelder - 1)
        Changed = True
    End Sub

    ''' <summary>
    ''' Another name for Changed; both read and write the same flag.
    ''' </summary>
    Public Property Dirty As Boolean
        Get
            Return Changed
        End Get
        Set(value As Boolean)
            Changed = value
        End Set
    End Property

    ''' <summary>
    ''' Default property: rec(n) tests field n. Len of Nothing is 0, so a Nothing field is empty,
    ''' and so is any index outside 1..Count.
    ''' </summary>
    Default Public ReadOnly Property IsEmpty(ByVal Index As Integer) As Boolean
        Get
            If Index < 1 OrElse Index > mFelder Then Return True
            RaiseEvent Update()
            Return Len(mDaten(Index - 1)) = 0
        End Get
    End Property

    Friend Property SatzNummer As Integer
        Get
            Return mSatzNummer
        End Get
        Set(value As Integer)
            mSatzNummer = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the internal array itself, so changes to its elements bypass Changed. The
    ''' setter takes over the given array, and Nothing makes the count 0.
    ''' </summary>
    Public Property Daten As String()
        Get
            RaiseEvent Update()
            Return mDaten
        End Get
        Set(value As String())
            mDaten = value
            If mDaten IsNot Nothing Then
                mFelder = mDaten.Length
            Else
                mFelder = 0
            End If
            Changed = True
        End Set
    End Property

    ''' <summary>
    ''' The base record has no named properties; a derived class can override this.
    ''' </summary>
    Public Overridable ReadOnly Property Properties As Dictionary(Of String, String)
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' A count of 0 or less is ignored. Preserve keeps the leading fields: growing from 3 to 5 adds
    ''' two Nothing fields, and shrinking to 2 drops the third.
    ''' </summary>
    Public Sub ReSize(ByVal Count As Integer)
        If Count > 0 Then
            mFelder = Count
            ReDim Preserve mDaten(mFelder - 1)
            Changed = True
        End If
    End Sub

    ''' <summary>
    ''' Returns the new count, which is also the 1-based index of the added field: with 3 fields the
    ''' text goes to mDaten(3) and 4 is returned, so Fields(4) reads it back.
    ''' </summary>
    Public Overridable Function Add(ByVal Text As String) As Integer
        ReDim Preserve mDaten(mFelder)
        mDaten(mFelder) = Text
        mFelder += 1
        Changed = True
        Return mFelder
    End Function
    Public Overridable ReadOnly Property Count As Integer
        Get
            Return mFelder
        End Get
    End Property
    Public Property Fields(ByVal Index As Integer) As String
        Get
            ' An out-of-range index reads as an empty string and does not raise Update.
            If Index < 1 OrElse Index > mFelder Then Return String.Empty
            RaiseEvent Update()
            Return mDaten(Index - 1)
        End Get
        Set(ByVal value As String)
            ' An out-of-range write is ignored silently.
            If Index < 1 OrElse Index > mFelder Then Exit Property
            ' An unchanged value leaves Changed alone. VB string comparison treats Nothing and ""
            ' as equal, so writing "" over Nothing is also skipped.
            If value = mDaten(Index - 1) Then Exit Property
            mDaten(Index - 1) = value
            Changed = True
        End Set
    End Property
    Public Property BoolVal(ByVal Index As Integer) As Boolean
        Get
            If Index < 1 OrElse Index > mFelder Then Return False
            RaiseEvent Update()
            ' Any nonzero number reads as True.
            Return clsRtm.IntVal(mDaten(Index - 1)) <> 0
        End Get
        Set(ByVal value As Boolean)
            If Index < 1 OrElse Index > mFelder Then Exit Property
            ' CInt(True) is -1 in VB, so True is stored as "-1" and False as "0".
            mDaten(Index - 1) = CInt(value)
            Changed = True
        End Set
    End Property
    Public Property IntVal(ByVal Index As Integer) As Integer
        Get
            If Index < 1 OrElse Index > mFelder Then Return 0
            RaiseEvent Update()
            Return clsRtm.IntVal(mDaten(Index - 1))
        End Get
        Set(ByVal value As Integer)
            If Index < 1 OrElse Index > mFelder Then Exit Property
            mDaten(Index - 1) = value
            Changed = True
        End Set
    End Property
    Public Property DblVal(ByVal Index As Integer) As Double
        Get
            If Index < 1 OrElse Index > mFelder Then Return 0.0
            RaiseEvent Update()
            Return clsRtm.WSVal(mDaten(Index - 1))
        End Get
        Set(ByVal value As Double)
            If Index < 1 OrElse Index > mFelder Then Exit Property
            ' The Double is turned into text by VB's implicit conversion.
            mDaten(Index - 1) = value
            Changed = True
        End Set
    End Property

    ''' <summary>
    ''' The clone shares this record's field array, because New(mDaten) keeps a 0-based array as is.
    ''' Its record number is 0, and it is always a plain BasisRecord, even when cloned from a
    ''' derived class.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim cRet As New BasisRecord(mDaten)
        cRet.Control = Control
        cRet.Changed = Changed
        Return cRet
    End Function


    Public Overloads Function Equals(ByVal other As BasisRecord) As Boolean _
    Implements IEquatable(Of BasisRecord).Equals
        Return other = Me
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim other As BasisRecord = TryCast(obj, BasisRecord)
        If other Is Nothing Then Return False
        Return other = Me
    End Function

    ''' <summary>
    ''' Same object or both Nothing gives True. Otherwise the counts must match and each field must
    ''' match under VB string comparison, where Nothing equals "".
    ''' </summary>
    Public Overloads Shared Operator =(ByVal Rec1 As BasisRecord, ByVal Rec2 As BasisRecord) As Boolean
        If Rec1 Is Rec2 Then Return True
        If Rec1 Is Nothing OrElse Rec2 Is Nothing Then Return False
        If Rec1.Count <> Rec2.Count Then Return False
        For i As Integer = 1 To Rec1.Count
            If Rec1.Fields(i) <> Rec2.Fields(i) Then Return False
        Next
        Return True
    End Operator

    ''' <summary>
    ''' Exact inverse of the = operator, so a &lt;&gt; b is always Not (a = b).
    ''' </summary>
    Public Overloads Shared Operator <>(ByVal Rec1 As BasisRecord, ByVal Rec2 As BasisRecord) As Boolean
        If Rec1 Is Rec2 Then Return False
        If Rec1 Is Nothing OrElse Rec2 Is Nothing Then Return True
        If Rec1.Count <> Rec2.Count Then Return True
        For i As Integer = 1 To Rec1.Count
            If Rec1.Fields(i) <> Rec2.Fields(i) Then Return True
        Next
        Return False
    End Operator

    ''' <summary>
    ''' Walks the fields through Fields, so Current raises Update on each access.
    ''' </summary>
    Private Class BasisEnumerator
        Implements IEnumerator(Of String), IEnumerator

        Private ReadOnly mRec As BasisRecord
        ''' <summary>
        ''' Starts at 0, before the first field; MoveNext moves it to 1 first.
        ''' </summary>
        Private EnumIndex As Integer

        Public Sub New(ByVal Rec As BasisRecord)
            mRec = Rec
            EnumIndex = 0
        End Sub

        Public ReadOnly Property Current As String _
        Implements IEnumerator(Of String).Current
            Get
                ' Before the first MoveNext or after the last field, Fields returns an empty
                ' string rather than throwing.
                Return mRec.Fields(EnumIndex)
            End Get
        End Property

        Private ReadOnly Property IEnumeratorCurrent As Object _
        Implements IEnumerator.Current
            Get
                Return mRec.Fields(EnumIndex)
            End Get
        End Property


        Public Function MoveNext() As Boolean _
        Implements IEnumerator.MoveNext
            EnumIndex += 1
            ' With 3 fields, MoveNext returns True for indexes 1 to 3 and False at 4.
            Return EnumIndex <= mRec.Count
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            EnumIndex = 0
        End Sub

#Region "Bindings Interfaces"

        Private disposedValue As Boolean ' So ermitteln Sie überflüssige Aufrufe

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' Holds no resources; only the flag is set.
            If Not disposedValue Then
                If disposing Then
                End If
            End If
            disposedValue = True
        End Sub

        ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Ändern Sie diesen Code nicht. Fügen Sie oben in Dispose(disposing As Boolean) Bereinigungscode ein.
            Dispose(True)
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' An iterator body runs lazily, so Update is raised when enumeration starts, not when the
    ''' property is read.
    ''' </summary>
    Public ReadOnly Iterator Property Items As IEnumerable(Of String)
        Get
            RaiseEvent Update()
            For i As Integer = 0 To mFelder - 1
                Yield mDaten(i)
            Next
        End Get
    End Property

#Region "Bindings Interfaces"

    Private disposedValue As Boolean ' So ermitteln Sie überflüssige Aufrufe

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Runs once per instance and only drops the reference to the field array.
        If Not disposedValue Then
            If disposing Then
                mDaten = Nothing

            End If
        End If
        disposedValue = True
    End Sub


    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie oben in Dispose(disposing As Boolean) Bereinigungscode ein.
        Dispose(True)
    End Sub

    Public Function GetEnumerator() As System.Collections.Generic.IEnumerator(Of String) Implements System.Collections.Generic.IEnumerable(Of String).GetEnumerator
        Return New BasisEnumerator(Me)
    End Function

    Private Function System_Collections_IEnumerable_GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return New BasisEnumerator(Me)
    End Function

    ' Implementing IList
    Public Property Item(index As Integer) As Object Implements IList.Item
        Get
            RaiseEvent Update()
            Return mDaten(index)
        End Get
        Set(ByVal value As Object)
            mDaten(index) = value.ToString
        End Set
    End Property

    Private ReadOnly Property IsReadOnly As Boolean Implements IList.IsReadOnly
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property IsFixedSize As Boolean Implements IList.IsFixedSize
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Same count as Count, exposed through ICollection.
    ''' </summary>
    Private ReadOnly Property Count1 As Integer Implements ICollection.Count
        Get
            Return mFelder
        End Get
    End Property

    Public ReadOnly Property SyncRoot As Object Implements ICollection.SyncRoot
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property IsSynchronized As Boolean Implements ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' value.ToString means a Nothing argument throws. Array.IndexOf compares with Equals, so ""
    ''' does not match a Nothing field here, unlike Fields comparisons.
    ''' </summary>
    Public Function Contains(value As Object) As Boolean Implements IList.Contains
        RaiseEvent Update()
        Return Array.IndexOf(mDaten, value.ToString) >= 0
    End Function

    Public Function IndexOf(value As Object) As Integer Implements IList.IndexOf
        RaiseEvent Update()
        ' Returns the 0-based position, or -1 when no field matches.
        Return Array.IndexOf(mDaten, value.ToString)
    End Function

    Public Sub CopyTo(array As Array, index As Integer) Implements ICollection.CopyTo
        RaiseEvent Update()
        ' Copies the whole backing array starting at index in the target.
        mDaten.CopyTo(array, index)
    End Sub

    ''' <summary>
    ''' IList members that change the field count are refused; use Add, ReSize or Clear on the
    ''' record instead.
    ''' </summary>
    Private Sub Clear1() Implements IList.Clear
        Throw New NotSupportedException()
    End Sub

    Private Function Add1(value As Object) As Integer Implements IList.Add
        Throw New NotSupportedException()
    End Function

    Private Sub Insert(index As Integer, value As Object) Implements IList.Insert
        Throw New NotSupportedException()
    End Sub

    Private Sub Remove(value As Object) Implements IList.Remove
        Throw New NotSupportedException()
    End Sub

    Private Sub RemoveAt(index As Integer) Implements IList.RemoveAt
        Throw New NotSupportedException()
    End Sub

#End Region

End Class
