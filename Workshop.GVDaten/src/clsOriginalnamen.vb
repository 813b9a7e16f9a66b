''' <summary>
''' Keeps the names of the creditor and the debtors of the linked Akte as name pairs in an extension
''' of type erwORIGINALNAME. Refresh rebuilds the list from the Akte, so item 1 holds the creditor
''' and items 2 onward hold debtors 1, 2 and so on. Glaeubiger and Schuldner depend on that order.
''' Item returns the record FindItem finds, or else wraps the extension's content in a new record.
''' </summary>
Public Class clsOriginalNamen
    Inherits BasisErweiterung

    Public Sub New(ByVal Parent As clsAlleErweiterungen)
        MyBase.New(Parent, Enums.AkteErweiterung.erwORIGINALNAME)
    End Sub

    Public Shadows Function Add(ByRef Name1 As String, ByRef Name2 As String) As clsOriginalName
        Dim Inhalt() As String = {Name1, Name2}
        Return MyBase.Add(New clsOriginalName(Me, 0, Inhalt))
    End Function

    ''' <summary>
    ''' Clearing first means repeated calls don't append duplicates. When Akte is Nothing, the list
    ''' stays empty.
    ''' </summary>
    Public Sub Refresh()
        Clear()
        If Akte IsNot Nothing Then
            With Akte.Glaeubiger
                Add(.Name1, .Name2)
            End With
            For lngIndex As Integer = 1 To Akte.AnzahlSchuldner
                With Akte.Schuldner(lngIndex)
                    Add(.Name1, .Name2)
                End With
            Next
        End If
    End Sub

    Default Public Overrides ReadOnly Property Item(ByVal Index As Integer) As BasisErwSatz
        Get
            Dim mvarEinName As BasisErwSatz = Nothing
            If Index > 0 Then
                If Index <= Count Then
                    ' Indexes outside 1 to Count return Nothing rather than raising an error.
                    mvarEinName = If(FindItem(Index), New clsOriginalName(Me, Index, Inhalt))
                End If
            End If
            Return mvarEinName
        End Get
    End Property

    Public Overrides ReadOnly Property Current() As BasisErwSatz
        Get
            Return Item(EnumIndex)
        End Get
    End Property

    Public ReadOnly Property Glaeubiger() As clsOriginalName
        Get
            Return Item(1)
        End Get
    End Property

    ReadOnly Property Schuldner(ByVal Index As Integer) As clsOriginalName
        Get
            ' Shifts debtor numbers past the creditor slot. With Count 3, Schuldner(1) and
            ' Schuldner(2) return items 2 and 3, and Schuldner(3) returns Nothing.
            If Index < 1 OrElse Index > Count - 1 Then
                Return Nothing
            Else
                Return Item(Index + 1)
            End If
        End Get
    End Property
End Class

Public Class clsOriginalName
    Inherits BasisErwSatz

    Friend Sub New(ByVal Erweiterung As BasisErweiterung, ByVal Index As Integer, ByRef Inhalt() As String)
        MyBase.New(Erweiterung, Index, Inhalt)
    End Sub

    Public Property Name1() As String
        Get
            Return mInhalt(0)
        End Get
        Set(ByVal Value As String)
            Item(0) = Value
        End Set
    End Property
    Public Property Name2() As String
        Get
            Return mInhalt(1)
        End Get
        Set(ByVal Value As String)
            Item(1) = Value
        End Set
    End Property
    ''' <summary>
    ''' Every pair compares equal, so no name pair ranks before another.
    ''' </summary>
    Public Overrides Function CompareTo(ByVal other As BasisErwSatz) As Integer
        Return 0
    End Function
End Class
