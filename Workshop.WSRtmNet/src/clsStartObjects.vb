''' <summary>
''' The start queue of frmMain: program IDs with their arguments, which StartNext works through
''' from item 1 once the main window is shown. The index is 1-based.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsStartObjects

    Private Class StartObject
        Public ProgID As Integer
        Public Args As Object
        Public Wait As Boolean
    End Class

    Private ReadOnly mItems As New List(Of StartObject)

    ''' <summary>
    ''' Queues a program ID. Wait stops StartNext after this item until ProgWait or Shown runs it
    ''' again; First puts the item before all others.
    ''' </summary>
    Public Sub Add(ByVal ProgID As Integer, Optional ByVal Args As Object = Nothing, Optional ByVal Wait As Boolean = False, Optional ByVal First As Boolean = False)
        Dim so As New StartObject With {.ProgID = ProgID, .Args = Args, .Wait = Wait}
        If First Then
            mItems.Insert(0, so)
        Else
            mItems.Add(so)
        End If
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return mItems.Count
        End Get
    End Property

    ''' <summary>
    ''' The program ID of the item.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As Integer
        Get
            Return mItems(Index - 1).ProgID
        End Get
    End Property

    Public ReadOnly Property Waiting(ByVal Index As Integer) As Boolean
        Get
            Return mItems(Index - 1).Wait
        End Get
    End Property

    Public ReadOnly Property Args(ByVal Index As Integer) As Object
        Get
            Return mItems(Index - 1).Args
        End Get
    End Property

    Public Sub Remove(ByVal Index As Integer)
        mItems.RemoveAt(Index - 1)
    End Sub
End Class
