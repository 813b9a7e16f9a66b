' Holds a 1-based list of BasisRecord objects in one of two modes fixed at construction: array
' mode, which keeps the records in mRecs, and virtual mode, where Item raises GibRecord so a
' handler supplies each record when it is asked for. Count sets which indices are valid in both
' modes, and in array mode setting it also reallocates the array. Enumeration and Find both read
' through Item, so in virtual mode each visited position raises one GibRecord event.
Imports System.Runtime.InteropServices.Marshal
Imports System.ComponentModel
Imports System.Runtime.InteropServices


<ComVisible(False)> _
Public Class BasisRecordSet
	Implements Collections.Generic.IList(Of BasisRecord)

	Public Sub New()
		mVirtualMode = False
	End Sub

	''' <summary>
	''' The mode cannot change after construction because mVirtualMode is ReadOnly.
	''' </summary>
	Public Sub New(Virtual As Boolean)
		mVirtualMode = Virtual
	End Sub

	' ************************************************************'
	' Delegates Dim-Block                                              '
	' ************************************************************'
	Public Delegate Sub GibRecordEventHandler(ByVal FolgeNummer As Integer, ByRef Rec As BasisRecord)

	' ************************************************************'
	' Events Dim-Block                                              '
	' ************************************************************'
	Public Event GibRecord As GibRecordEventHandler

	' ************************************************************'
	' Methods Dim-Block                                              '
	' ************************************************************'
	Public Overridable ReadOnly Property Find(FeldIndex As Integer, Wert As String) As BasisRecord
		Get
			' Walks the records through the enumerator and returns the first whose field at
			' FeldIndex equals Wert as a string; in virtual mode each visited record is fetched
			' through GibRecord.
			For Each rc As BasisRecord In Me
				If rc.Fields(FeldIndex) = Wert Then Return rc
			Next

			' Reached when no record matches, including when Count is 0.
			Return Nothing
		End Get
	End Property


	' ************************************************************'
	' Member-Block                                              '
	' ************************************************************'
	Public ReadOnly Property IsVirtual() As Boolean
		Get
			Return mVirtualMode
		End Get
	End Property
#Region " Enumerator-Class "
	''' <summary>
	''' Walks positions 1 to Count by calling the owning set's indexer, so it works the same way in
	''' both modes.
	''' </summary>
	Private Class BasisRecordSetEnumerator
		Implements Collections.Generic.IEnumerator(Of BasisRecord)

		Private mRS As BasisRecordSet
		Private EnumIndex As Integer
		Public Sub New(ByVal RS As BasisRecordSet)
			mRS = RS
			' Starts before the first record; Current returns Nothing here because index 0 fails
			' the range check in Item.
			EnumIndex = 0
		End Sub

#Region "IEnumerator Members"
		Public ReadOnly Property Current() As BasisRecord Implements Collections.Generic.IEnumerator(Of BasisRecord).Current
			Get
				Return mRS(EnumIndex)
			End Get
		End Property

		Private ReadOnly Property Current1() As Object Implements IEnumerator.Current
			Get
				Return Current
			End Get
		End Property

		Public Sub Reset() Implements IEnumerator.Reset
			EnumIndex = 0
		End Sub

		''' <summary>
		''' Advances first and then checks the range: with Count = 3, calls return True at 1, 2 and
		''' 3, and False at 4.
		''' </summary>
		Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
			EnumIndex += 1
			Return EnumIndex <= mRS.Count
		End Function
#End Region

		Private disposedValue As Boolean ' To detect redundant calls

		' IDisposable
		Protected Overridable Sub Dispose(disposing As Boolean)
			If Not Me.disposedValue Then
				If disposing Then
					' Drops the reference to the set so the enumerator no longer keeps it alive.
					mRS = Nothing
				End If
			End If
			Me.disposedValue = True
		End Sub

#Region " IDisposable Support "
		' Do not change or add Overridable to these methods.
		' Put cleanup code in Dispose(disposing As Boolean) above.
		Public Sub Dispose() Implements IDisposable.Dispose
			Dispose(True)
		End Sub

#End Region

	End Class
#End Region


	''' <summary>
	''' Default property, so rs(n) on a BasisRecordSet resolves here and goes to Item.
	''' </summary>
	Default Public Overridable ReadOnly Property Record(FolgeNummer As Integer) As BasisRecord
		Get
			Return Item(FolgeNummer)
		End Get
	End Property
	Public Property Item(index As Integer) As BasisRecord Implements IList(Of BasisRecord).Item
		Get
			Dim Ergebnis As BasisRecord = Nothing

			' Indices are 1-based, and anything outside 1..mCount returns Nothing instead of
			' throwing.
			If index > 0 AndAlso index <= mCount Then
				If mVirtualMode Then
					' The handler fills Ergebnis through its ByRef parameter; if no handler is
					' attached, Ergebnis stays Nothing.
					RaiseEvent GibRecord(index, Ergebnis)
					Return Ergebnis
				Else
					' Shifts the 1-based index to the 0-based array slot.
					Return mRecs(index - 1)
				End If
			End If


			Return Nothing
		End Get

        Set(value As BasisRecord)
            ' In virtual mode, or for an index out of range, the assignment is ignored without an
            ' error.
            If Not mVirtualMode Then
                If index > 0 AndAlso index <= mCount Then
                    mRecs(index - 1) = value
                End If
            End If
        End Set
    End Property


	Private ReadOnly mVirtualMode As Boolean
    Private mCount As Integer
	Public Overridable Property Count As Integer Implements IList(Of BasisRecord).Count
		Get
			Return mCount
		End Get
        Set(value As Integer)
            mCount = value
            If Not mVirtualMode Then
                ' Reallocates without Preserve, so setting Count discards all stored records; with
                ' Count = 0, mRecs(-1) gives an empty array.
                ReDim mRecs(mCount - 1)
            End If
        End Set
    End Property

	Private mReadOnly As Boolean
	Public Overridable Property IsReadOnly As Boolean Implements IList(Of BasisRecord).IsReadOnly
		Get
			Return mReadOnly
		End Get
		Set(value As Boolean)
			mReadOnly = value
		End Set
	End Property

	''' <summary>
	''' Backing store for array mode, holding position n at slot n - 1.
	''' </summary>
	Protected mRecs() As BasisRecord

	#Region "Interface Member"
	Private Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		Return New BasisRecordSetEnumerator(Me)
	End Function

	Private Function GetEnumerator() As System.Collections.Generic.IEnumerator(Of BasisRecord) Implements System.Collections.Generic.IEnumerable(Of BasisRecord).GetEnumerator
		Return New BasisRecordSetEnumerator(Me)
	End Function

	Public Function IndexOf(item1 As BasisRecord) As Integer Implements IList(Of BasisRecord).IndexOf
		Throw New NotImplementedException()

	End Function

	Public Sub Insert(index As Integer, item As BasisRecord) Implements IList(Of BasisRecord).Insert
		Throw New NotImplementedException()
	End Sub

	Public Sub RemoveAt(index As Integer) Implements IList(Of BasisRecord).RemoveAt
		Throw New NotImplementedException()
	End Sub

	Public Sub Add(item As BasisRecord) Implements ICollection(Of BasisRecord).Add
		' Grows the array by one while keeping its contents, so the new item lands at 1-based
		' position mCount.
		mCount +=1
		ReDim Preserve mRecs(mCount - 1)
		mRecs(mCount - 1) = item
	End Sub

	Public Sub Clear() Implements ICollection(Of BasisRecord).Clear
		Throw New NotImplementedException()
	End Sub

	Public Function Contains(item1 As BasisRecord) As Boolean Implements ICollection(Of BasisRecord).Contains
		Throw New NotImplementedException()

	End Function

	Public Sub CopyTo(array() As BasisRecord, arrayIndex As Integer) Implements ICollection(Of BasisRecord).CopyTo
		Throw New NotImplementedException()
	End Sub

	Public Function Remove(item1 As BasisRecord) As Boolean Implements ICollection(Of BasisRecord).Remove
		Throw New NotImplementedException()

	End Function

#End Region

End Class
