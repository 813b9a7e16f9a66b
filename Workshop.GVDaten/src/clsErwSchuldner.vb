''' <summary>
''' Debtor extension of a DRAkte. Count reports one more entry than the base holds, which leaves a
''' slot for the file's own debtor. Item accepts 1 to Count and returns an existing entry from
''' FindItem; if there is none, it builds a new clsEinSchuldner for that index, and it returns
''' Nothing outside the range. Schuldner and Current both go through Item. Add packs KZ, both dates
''' and Anzahl into four strings and appends them with index 0.
''' </summary>
Public Class clsErwSchuldner
    Inherits BasisErweiterung
    Sub New(Akte As DRAkte)
        MyBase.New(Akte.Erweiterungen, Enums.AkteErweiterung.erwSCHULDNER)
    End Sub
    Overloads Function Add(ByRef KZ As Enums.eStatistikNeu, ByRef ErledigungsDatum As String, ByRef EingangsDatum As String, Anzahl As Integer) As clsEinSchuldner
        Dim Inhalt = {CStr(KZ), ErledigungsDatum, EingangsDatum, Anzahl.ToString()}

        Add = CType(Add(New clsEinSchuldner(Me, 0, Inhalt)), clsEinSchuldner)
    End Function
    Overrides ReadOnly Property Count As Integer
        Get
            Return MyBase.Count + 1 'für den Aktenschuldner
        End Get
    End Property
    Overrides ReadOnly Property Item(Index As Integer) As BasisErwSatz
        Get
            Dim Inst As BasisErwSatz = Nothing

            If Index > 0 Then
                If Index <= Count Then
                    Inst = FindItem(Index)
                    If Inst Is Nothing Then
                        Inst = New clsEinSchuldner(Me, Index, Inhalt)
                    End If
                End If
            End If
            Return Inst
        End Get
    End Property
    Public ReadOnly Property Schuldner(Index As Integer) As clsEinSchuldner
        Get
            Return CType(Item(Index), clsEinSchuldner)
        End Get
    End Property
    Overrides ReadOnly Property Current As BasisErwSatz
        Get
            Return Item(EnumIndex)
        End Get
    End Property
End Class
