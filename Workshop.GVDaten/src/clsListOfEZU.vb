' Keeps clsEZUData entries in a List that is loaded from eZU.xml in App_DataDir on construction
' and written back in full by Save. Changes stay in memory until Save runs; only Clear saves by
' itself. IList members pass straight to the inner list with zero-based indexes, while
' Remove(Index) counts from 1 and the Item setter appends instead of throwing. Contains, IndexOf
' and Remove(Item) go through clsEZUData.Equals, so they match by field values, not by instance.
Imports Workshop.WSRtmNet

Public Class clsListOfEZU
    Implements IDisposable, IList(Of clsEZUData)
    Private Const DATEINAME = "eZU.xml"
    Public ReadOnly File As String = MakePath(App_DataDir, DATEINAME)

    Private mRecords As List(Of clsEZUData)
    Private mSerial As System.Xml.Serialization.XmlSerializer

    Public Sub New()
        Call Me.Init()
    End Sub

    ''' <summary>
    ''' Saves only when there was something to clear, so clearing an empty list leaves the file
    ''' untouched.
    ''' </summary>
    Public Sub Clear()
        If Count > 0 Then
            mRecords.Clear()
            Call Me.Save()
        End If
    End Sub
    ''' <summary>
    ''' Uses clsEZUData.CompareTo, which puts the newest Datum and Uhrzeit first.
    ''' </summary>
    Public Sub Sort()
        mRecords.Sort()
    End Sub
    Public ReadOnly Property Datei As String
        Get
            Return File
        End Get

    End Property

    Public Function Add(Item As clsEZUData) As Boolean
        If Item IsNot Nothing Then
            mRecords.Add(Item)
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' The new record is the last element and is returned so the caller can keep working with it.
    ''' </summary>
    Public Function Add(Datum As String, Uhrzeit As String, DRNr As String, Drittschuldner As String, Schuldner As String, SafeID As String, PDFDatei As String, Nachrichtenordner As String, InterneKennung As String, Bestaetigung As String, StatusID As eZUStatus, Schriftstueck As String) As clsEZUData
        mRecords.Add(New clsEZUData(Datum, Uhrzeit, DRNr, Drittschuldner, Schuldner, SafeID, PDFDatei, Nachrichtenordner, InterneKennung, Bestaetigung, StatusID, Schriftstueck))
        Return mRecords.Last
    End Function
    ''' <summary>
    ''' Removes the first record whose field values are equal, which need not be the same instance.
    ''' </summary>
    Public Function Remove(Item As clsEZUData) As Boolean
        If Item IsNot Nothing Then Return mRecords.Remove(Item)
        Return False
    End Function
    ''' <summary>
    ''' One-based: Index 1 removes element 0, while Index 0 or Count + 1 returns False. RemoveAt
    ''' below is zero-based and throws instead.
    ''' </summary>
    Public Function Remove(Index As Integer) As Boolean
        If Index > 0 AndAlso Index <= mRecords.Count Then
            mRecords.RemoveAt(Index - 1)
            Return True
        Else
            Return False
        End If
    End Function
    Public Property Item(index As Integer) As clsEZUData Implements IList(Of clsEZUData).Item
        Get
            Return mRecords(index)
        End Get
        Set(value As clsEZUData)
            ' An index outside 0 to Count - 1 appends instead of throwing. For example, setting
            ' index 5 on a three-element list adds the value at index 3, and a Nothing value is
            ' not added.
            If index >= 0 AndAlso index < Count Then
                mRecords(index) = value
            Else
                Call Me.Add(value)
            End If
        End Set
    End Property
    Public ReadOnly Property Count As Integer Implements ICollection(Of clsEZUData).Count


        Get
            ' After Dispose, mRecords is Nothing, so reading Count reloads the file through Init.
            If mRecords Is Nothing Then Call Init()
            If mRecords IsNot Nothing Then Return mRecords.Count
            Return 0
        End Get
    End Property
    Public ReadOnly Property IsReadOnly As Boolean Implements IList(Of clsEZUData).IsReadOnly
        Get
            Return False
        End Get
    End Property

    Private Sub Init()
        If Exist(File) Then
            ' The serializer is created on first use and shared with Save; the file must hold a
            ' serialized List(Of clsEZUData).
            If mSerial Is Nothing Then mSerial = New System.Xml.Serialization.XmlSerializer(GetType(List(Of clsEZUData)))
            Using tr As New System.IO.StreamReader(File)
                mRecords = mSerial.Deserialize(tr)
            End Using
        Else
            mRecords = New List(Of clsEZUData)
        End If
    End Sub
    Public Sub Save()
        If mSerial Is Nothing Then mSerial = New System.Xml.Serialization.XmlSerializer(GetType(List(Of clsEZUData)))
        If mSerial IsNot Nothing Then
            ' The StreamWriter overwrites the file, so the XML holds exactly the in-memory list.
            Using tr As New System.IO.StreamWriter(File)
                mSerial.Serialize(tr, mRecords)
            End Using
        End If
    End Sub

    Private disposedValue As Boolean ' Duplikate ermitteln

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                mSerial = Nothing
                mRecords?.Clear()
                mRecords = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub


    Public Sub Dispose() Implements IDisposable.Dispose
        Call Dispose(True)
    End Sub

    Public Function IndexOf(item As clsEZUData) As Integer Implements IList(Of clsEZUData).IndexOf
        Return mRecords.IndexOf(item)
    End Function

    Public Sub Insert(index As Integer, item As clsEZUData) Implements IList(Of clsEZUData).Insert
        mRecords.Insert(index, item)
    End Sub

    Public Sub RemoveAt(index As Integer) Implements IList(Of clsEZUData).RemoveAt
        mRecords.RemoveAt(index)
    End Sub

    Private Sub ICollection_Add(item As clsEZUData) Implements ICollection(Of clsEZUData).Add
        Call Me.Add(item)
    End Sub

    Private Sub ICollection_Clear() Implements ICollection(Of clsEZUData).Clear
        Call Me.Clear()
    End Sub

    Public Function Contains(item As clsEZUData) As Boolean Implements ICollection(Of clsEZUData).Contains
        Return mRecords.Contains(item)
    End Function

    Public Sub CopyTo(array() As clsEZUData, arrayIndex As Integer) Implements ICollection(Of clsEZUData).CopyTo
        mRecords.CopyTo(array, arrayIndex)
    End Sub

    Private Function ICollection_Remove(item As clsEZUData) As Boolean Implements ICollection(Of clsEZUData).Remove
        Return Me.Remove(item)
    End Function

    Public Function GetEnumerator() As IEnumerator(Of clsEZUData) Implements IEnumerable(Of clsEZUData).GetEnumerator
        Return mRecords.GetEnumerator()
    End Function

    Private Function IEnumerable_GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function

    ''' <summary>
    ''' Default property. It reads by index from the last or the first element, so after Sort,
    ''' Reverse True yields the oldest entry first. No version check is made, unlike with List's own
    ''' enumerator.
    ''' </summary>
    Default Public Overloads ReadOnly Iterator Property Records(Reverse As Boolean) As IEnumerable(Of clsEZUData)
        Get
            If Reverse Then

                For i As Integer = mRecords.Count - 1 To 0 Step -1
                    Yield mRecords(i)

                Next
            Else

                For i As Integer = 0 To mRecords.Count - 1
                    Yield mRecords(i)

                Next
            End If

        End Get
    End Property

End Class
