' Opens the file AbreSch.kb in the application data directory and exposes fixed field positions of
' the base sequence as named properties: fields 25 and 23 are read-only, and field 47 holds a
' month reference number stored as text.
Option Explicit On
Option Strict On

Imports Workshop.WSRtmNet

Public Class clsAbrechnung
    Inherits DatenSeq
    Private Const DATEIABRECHNUNG As String = "AbreSch.kb"

    Public Sub New()
        MyBase.New(clsRtm.MakePath(WSStart.App_DataDir, DATEIABRECHNUNG))
    End Sub

    Public ReadOnly Property PersonalNummer() As String
        Get
            Return Me(25)
        End Get
    End Property


    Public ReadOnly Property Vollstreckungsbezirk() As String
        Get
            Return Me(23)
        End Get
    End Property

    Public Property ReferenznummerMonat() As Integer
        Get
            ' The field is stored as text, so CInt throws if it does not hold a number.
            Return CInt(Me(47))
        End Get
        Set(ByVal value As Integer)
            Me(47) = CStr(value)
        End Set
    End Property
End Class
