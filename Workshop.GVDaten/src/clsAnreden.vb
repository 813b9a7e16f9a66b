' Exposes twenty text slots from a data file as ten salutations in base slots 1–10 and ten closing
' greetings in slots 11–20. The indexed properties Anrede and Gruss map positions 1–10 onto these
' two ranges and reject any other index. StandardAnrede and StandardGruss pick the entry marked
' with a leading asterisk. GetList and the two iterators expose the slots for data binding and
' enumeration.
Option Explicit On
Option Strict On
Imports Workshop.WSRtmNet

'Sequentielle Schnittstelle f Anreden
Public Class clsAnreden
    'DEKLARATIONEN
    Inherits DatenSeq
    Implements System.ComponentModel.IListSource
    Const DATEIANREDEN As String = "Anrede.dat"
    Const MAXINDEX As Integer = 10

    Public Sub New()
        ' The slot count 20 equals 2 * MAXINDEX, which covers both the salutation range and the
        ' greeting range.
        MyBase.New(clsRtm.MakePath(WSStart.App_DataDir, DATEIANREDEN), 20, "Anreden", False, False, False, False)
    End Sub
    'PROPERTIES
    '------------------------------------------------------------------------
    Public Overloads ReadOnly Property Count() As Integer
        Get
            Return MAXINDEX
        End Get
    End Property
    Public ReadOnly Property StandardAnrede() As String
        Get
            ' Returns the first salutation whose text starts with "*", without the marker, so
            ' "*Hallo" gives "Hallo". If no entry is marked, the fixed German default is returned.
            Dim a As Integer
            For a = 1 To MAXINDEX
                If Not Me(a) Is Nothing AndAlso Me(a).StartsWith("*") Then
                    Return Me(a).Substring(1)
                End If
            Next a
            Return "Sehr geehrte Damen und Herren,"
        End Get
    End Property
    Public ReadOnly Property StandardGruss() As String
        Get
            Dim a As Integer
            ' Reads base slots 11–20 directly, because Gruss only accepts 1–10 and adds the offset
            ' itself.
            For a = 11 To 2 * MAXINDEX
                If Not MyBase.Item(a) Is Nothing AndAlso MyBase.Item(a).StartsWith("*") Then
                    Return MyBase.Item(a).Substring(1)
                End If
            Next a
            Return "Mit freundlichen Grüßen"
        End Get
    End Property
    '------------------------------------------------------------------------
    Default Public Overloads Property Anrede(ByVal Index As Integer) As String
        ' 1-10 = Anreden, 11-20 = Grußformeln
        Get
            If Index > 0 AndAlso Index <= MAXINDEX Then
                Return MyBase.Item(Index)
            Else
                Return String.Empty
            End If
        End Get
        Set(ByVal value As String)
            If Index > 0 AndAlso Index <= MAXINDEX Then
                MyBase.Item(Index) = value
            End If
        End Set
    End Property
    Public Overloads Property Gruss(ByVal Index As Integer) As String
        ' 1-10 Grußformeln
        Get
            If Index > 0 AndAlso Index <= MAXINDEX Then
                ' Shifts the index into the greeting range, so Gruss(3) reads base slot 13.
                Return MyBase.Item(Index + MAXINDEX)
            Else
                Return String.Empty
            End If
        End Get
        Set(ByVal value As String)
            If Index > 0 AndAlso Index <= MAXINDEX Then
                MyBase.Item(Index + MAXINDEX) = value
            End If
        End Set
    End Property
    '------------------------------------------------------------------------
    Public Overloads ReadOnly Property ContainsListCollection() As Boolean Implements System.ComponentModel.IListSource.ContainsListCollection
        Get
            Return False
        End Get
    End Property
    '------------------------------------------------------------------------
    Public Overloads Function GetList() As System.Collections.IList Implements System.ComponentModel.IListSource.GetList
        ' Builds a new list of the salutations only, so changes made to that list are not written
        ' back to the slots.
        Dim A As New List(Of String)
        For index As Integer = 1 To MAXINDEX
            A.Add(Anrede(index))
        Next
        Return A
    End Function
    '------------------------------------------------------------------------
    Public ReadOnly Iterator Property Anreden() As IEnumerable(Of String)
        Get
            For a As Integer = 1 To MAXINDEX
                Yield Anrede(a)
            Next a
        End Get
    End Property
    '------------------------------------------------------------------------
    Public ReadOnly Iterator Property GrussFormeln() As IEnumerable(Of String)
        Get
            For a As Integer = MAXINDEX + 1 To 2 * MAXINDEX
                ' Converts a back to 1–10, so Gruss maps it again onto base slots 11–20.
                Yield Gruss(a - MAXINDEX)
            Next
        End Get
    End Property
End Class
