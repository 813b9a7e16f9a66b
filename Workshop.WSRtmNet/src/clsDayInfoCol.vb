' Holds clsDayInfo entries in a Visual Basic Collection keyed by each day's date string. Add fills
' in default colours before storing an entry, while Clear, Remove and Exists manage the set. Month
' and Year are kept alongside as plain values.
Option Explicit On
Option Infer Off

<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsDayInfoCol
    Private mColDays As New Collection
    Private mYear, mMonth As Integer
    Public Sub Clear()
        mColDays = New Collection
    End Sub

    ''' <summary>
    ''' Performs a lookup and reports whether it raised an error, so a missing key gives False
    ''' instead of an exception. Err is cleared afterwards so no error is left for the caller.
    ''' </summary>
    Public Function Exists(ByVal vKey As Object) As Boolean
        Dim D As clsDayInfo
        On Error Resume Next
        D = mColDays.Item(vKey)
        Exists = Err.Number = 0
        D = Nothing
        Err.Clear()
    End Function

    Public Sub Remove(ByVal vIndexKey As Object)
        ' The argument is always converted to String, so it acts as a key: a number such as 3
        ' removes the entry keyed "3", not the third entry.
        mColDays.Remove(CStr(vIndexKey))
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Count = mColDays.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As clsDayInfo
        Get
            ' An Integer argument selects by 1-based position and a String selects by key; an
            ' unknown key raises an error.
            Item = mColDays.Item(vIndexKey)
        End Get
    End Property

    Property Month As Integer
        Get
            Return mMonth
        End Get
        Set(value As Integer)
            mMonth = value
        End Set
    End Property

    Property Year As Integer
        Get
            Return mYear
        End Get
        Set(value As Integer)
            mYear = value
        End Set
    End Property

    Public Function Add(ByRef dtDateTime As String, Optional bSelected As Boolean = False,
                        Optional lBackColor As System.Drawing.Color = Nothing, Optional lForeColor As System.Drawing.Color = Nothing,
                        Optional lRectColor As System.Drawing.Color = Nothing, Optional bBold As Boolean = False) As clsDayInfo
        ' An omitted Color is Color.Empty and is replaced here. An explicitly passed Color.Empty
        ' is replaced as well; the rectangle then takes the colour that Selected gives it.
        If lBackColor = Nothing Then lBackColor = Color.White
        If lForeColor = Nothing Then lForeColor = Color.Black
        If lRectColor = Nothing Then lRectColor = If(bSelected, Color.Black, Color.White)
        Dim mdayInfo As New clsDayInfo
        With mdayInfo
            .DateTime = dtDateTime
            .Selected = bSelected
            .BackColor = lBackColor
            .ForeColor = lForeColor
            .RectColor = lRectColor
            .Bold = bBold
        End With
        ' The date string is the key, so adding the same date twice raises an error.
        mColDays.Add(mdayInfo, dtDateTime)
        Return mdayInfo
    End Function

End Class
