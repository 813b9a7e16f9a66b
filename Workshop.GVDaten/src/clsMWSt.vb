' Keeps a dated table of value-added tax rates, full and reduced, in MWSt.dat, with one row per
' rate change and its start date. Rows are read either by position or by a date; with a date, the
' last row whose start date is not after that date applies. Voll, Ermaessigt, Datum and Aktuell
' always work on the last row. Each row is handed out as a read-only clsMWStSaetze wrapper whose
' fields 1 to 3 hold the full rate, the reduced rate and the start date.
Imports Workshop.WSRtmNet
Public Class clsMWSt
    Inherits DatenTab

    Private Const DATENDATEI As String = "MWSt.dat"

    Private Const DEFAULTMWST1_2007 As Double = 19
    Private Const DEFAULTMWST2 As Double = 7
    Private Const CORONA_VOLL As Double = 16
    Private Const CORONA_ERM As Double = 5

    Public Sub New()
        MyBase.New(clsRtm.MakePath(clsCommon.RuntimeDataDir, DATENDATEI), 3, "DDS", False, False, False)
        ' An empty file is seeded with three rate periods in ascending date order and committed at
        ' once. The date lookup scans backwards from the last row and depends on that order.
        If Count = 0 Then
            Add(DEFAULTMWST1_2007, DEFAULTMWST2, "01012007")
            Add(CORONA_VOLL, CORONA_ERM, "01072020")
            Add(DEFAULTMWST1_2007, DEFAULTMWST2, "01012021")
            Commit()
        End If
    End Sub

    Public Function Add(ByVal Voll As Double, ByVal Ermaessigt As Double, ByVal AbDatum As String) As Integer
        Dim Fld(2) As String

        Fld(0) = Voll
        Fld(1) = Ermaessigt
        Fld(2) = AbDatum

        ' An empty start date adds no row, and the function then returns 0.
        If Len(AbDatum) > 0 Then
            Return MyBase.Add(Fld, True)
        End If
    End Function

    Default Public ReadOnly Property Record(ByVal Index As Integer) As clsMWStSaetze
        Get
            Return New clsMWStSaetze(MyBase.Record(Index))
        End Get
    End Property

    Default Public ReadOnly Property Record(ByVal Datum As String) As clsMWStSaetze
        Get
            Return New clsMWStSaetze(MyBase.Record(Index(Datum)))
        End Get
    End Property

    Public ReadOnly Property Aktuell As clsMWStSaetze
        Get
            Return New clsMWStSaetze(MyBase.Record(Count))
        End Get
    End Property

    Public Property Datum As String
        Get
            Return Item(Count, 3)
        End Get
        Set(value As String)
            Item(Count, 3) = value
        End Set
    End Property

    Public ReadOnly Property Voll As Double
        Get
            Return MWStSatz(Count, Enums.MWStSaetze.Voll)
        End Get
    End Property

    Public ReadOnly Property Ermaessigt As Double
        Get
            Return MWStSatz(Count, Enums.MWStSaetze.Ermaessigt)
        End Get
    End Property

    ''' <summary>
    ''' Walks backwards from the last row and returns the first row whose start date is on or before
    ''' the given date. For example, a date in August 2020 skips the 2021 row and returns row 2 (16
    ''' and 5). An empty date returns the last row, and a date before every row returns 0.
    ''' </summary>
    Private ReadOnly Property Index(ByVal Datum As String) As Integer
        Get
            Dim Julian As Integer, l As Integer

            If Len(Datum) > 0 Then
                Julian = clsCommon.JulianDay(Datum)
                For l = Count To 1 Step -1
                    If Julian >= clsCommon.JulianDay(Item(l, 3)) Then
                        Return l
                    End If
                Next
            Else
                Return Count
            End If
        End Get
    End Property
    Public Property MWStSatz(ByVal Index As Integer, ByVal Typ As Enums.MWStSaetze) As Double
        Get
            ' Type values 0 and 1 map to columns 1 and 2. An out-of-range type or row makes the
            ' getter return 0 and the setter do nothing.
            If Typ >= 0 AndAlso Typ <= 1 Then
                If Index > 0 AndAlso Index <= Count Then
                    Return clsRtm.WSVal(Item(Index, Typ + 1))
                End If
            End If
        End Get
        Set(value As Double)
            If Typ >= 0 AndAlso Typ <= 1 Then
                If Index > 0 AndAlso Index <= Count Then
                    Item(Index, Typ + 1) = value
                End If
            End If
        End Set
    End Property

End Class

Public Class clsMWStSaetze
    Inherits BasisRecord

    Friend Sub New(ByRef Record() As String)
        MyBase.New(Record)

        MyBase.ReadOnly = True
    End Sub

    Public ReadOnly Property Datum() As String
        Get
            Return Fields(3)
        End Get
    End Property

    Public ReadOnly Property Voll() As Double
        Get
            Return clsRtm.WSVal(Fields(1))
        End Get
    End Property

    Public ReadOnly Property Ermaessigt() As Double
        Get
            Return clsRtm.WSVal(Fields(2))
        End Get
    End Property
End Class
