''' <summary>
''' Single entry of the debtor extension; CompareTo returns 0, so every pair ranks as equal.
''' </summary>
Public Class clsEinSchuldner
    Inherits BasisErwSatz

    Friend Sub New(Erweiterung As BasisErweiterung, Index As Integer, ByRef Inhalt As String())
        MyBase.New(Erweiterung, Index, Inhalt)
    End Sub
    Public Overrides Function CompareTo(other As BasisErwSatz) As Integer
        Return 0
    End Function
End Class
