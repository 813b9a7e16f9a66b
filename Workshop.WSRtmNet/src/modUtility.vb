' Sorts ListView rows by a value kept in a chosen subitem's Tag instead of its shown text: one
' comparer reads the Tag as a Long, the other as a Date. Each is built with a direction and a
' subitem index. Any direction other than Ascending, None included, sorts descending.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic.FileIO
Imports System.IO.Compression
Imports System.Windows.Forms

Public Class SortBySize
    Implements IComparer
    Private ReadOnly mSort As SortOrder = SortOrder.None
    Private ReadOnly mIndex As Integer

    Public Sub New(ByVal Sort As SortOrder, ByVal SubitemIndex As Integer)
        mSort = Sort
        mIndex = SubitemIndex
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

        Dim ListitemX As ListViewItem = CType(x, ListViewItem)
        Dim ListitemY As ListViewItem = CType(y, ListViewItem)

        ' The Tag must convert with CLng. For example, Tags 100 and 2000 give -1 when ascending
        ' and 1 otherwise, so larger sizes come first.
        Dim Xval As Long = CLng(ListitemX.SubItems(mIndex).Tag)
        Dim Yval As Long = CLng(ListitemY.SubItems(mIndex).Tag)

        If mSort = SortOrder.Ascending Then
            Return Xval.CompareTo(Yval)
        Else
            ' Negating the comparison flips the order without swapping the operands.
            Return -Xval.CompareTo(Yval)
        End If
    End Function
End Class

Public Class SortByDate
    Implements IComparer
    Private ReadOnly mSort As SortOrder = SortOrder.None
    Private ReadOnly mIndex As Integer

    Public Sub New(ByVal Sort As SortOrder, ByVal SubitemIndex As Integer)
        mSort = Sort
        mIndex = SubitemIndex
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

        Dim ListitemX As ListViewItem = CType(x, ListViewItem)
        Dim ListitemY As ListViewItem = CType(y, ListViewItem)

        ' Comparing Date values sorts by time rather than by the text of the shown dates.
        Dim ValueX As Date = CDate(ListitemX.SubItems(mIndex).Tag)
        Dim ValueY As Date = CDate(ListitemY.SubItems(mIndex).Tag)

        If mSort = SortOrder.Ascending Then
            Return ValueX.CompareTo(ValueY)
        Else
            Return -ValueX.CompareTo(ValueY)
        End If
    End Function
End Class
