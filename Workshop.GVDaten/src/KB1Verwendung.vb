' A KB1Verwendung is a read-only view of one of the five usage slots of a KB1Buchung, reading that
' slot's date, amount, KB number and rest straight from the booking's fields. Views come from
' KB1Buchung.Verwendung; while alive, each answers the booking's Hallo for its slot number, so the
' same view is handed out again until it is disposed.
Option Explicit On
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations
Public Class KB1Verwendung
  Inherits WSDispose

  Private WithEvents mBuchung As KB1Buchung
  Private ReadOnly _Nr As Integer

  Private Const MAXVERWENDUNGEN As Integer = 5

  Public ReadOnly Property Nr As Integer
    Get
      Return _Nr
    End Get
  End Property

  ''' <summary>
  ''' An out-of-range Index leaves Nr at 0, and every getter then returns Nothing or 0.
  ''' </summary>
  Sub New(ByVal Buchung As KB1Buchung, ByVal Index As Integer)
    mBuchung = Buchung
    If Index >= 1 AndAlso Index <= MAXVERWENDUNGEN Then
      _Nr = Index
    End If
  End Sub

  Public ReadOnly Property Datum As String
    Get
      If Nr <= 0 Then
        Return Nothing
      End If

      Return mBuchung.Fields(5 + 4 * Nr - 4)
    End Get
  End Property

  ''' <summary>
  ''' Expects the date as digits with the month in characters 3 and 4 and the year from character 5:
  ''' "15072023" gives quarter (7 + 2) \ 3 = 3. Two-digit years become 20xx below 10 and 19xx
  ''' otherwise; a year before the one ending Allgemein.GVDatum gives 1, "S" gives -1, empty gives
  ''' 0.
  ''' </summary>
  Public ReadOnly Property Quartal As Integer
    Get
      Dim ts As String
      Dim i As Integer
      Dim Q As Integer

      ts = Datum
      If Nr > 0 Then
        If ts = "S" Then
          Q = -1
        Else
          If Not String.IsNullOrEmpty(ts) Then
            i = IntVal(Mid(ts, 5))
            If i < 100 Then
              If i < 10 Then
                i = i + 2000
              Else
                i = i + 1900
              End If
            End If
            If i < Val(Right(Allgemein.GVDatum, 4)) Then
              Q = 1
            Else
              Q = (CInt((ts.Substring(2, 2))) + 2) \ 3
            End If
          End If
        End If
      End If

      Return Q
    End Get
  End Property

  Public ReadOnly Property Betrag As Double
    Get
      If Nr > 0 Then
        Return WSVal(mBuchung.Fields(6 + 4 * Nr - 4))
      Else
        Return 0
      End If
    End Get
  End Property

  Public ReadOnly Property KBNr As Integer
    Get
      Dim i As Integer
      Dim ts As String

      If Nr > 0 Then
        ts = mBuchung.Fields(7 + 4 * Nr - 4)
        ' "S", as written by KB1Buchung.Rotbuchen, reads as -1.
        If ts = "S" Then
          i = -1
        Else
          i = IntVal(ts)
        End If
      End If
      Return i
    End Get
  End Property

  Public ReadOnly Property Rest As Double
    Get
      If Nr > 0 Then
        ' Holds the balance as last written by KB1Buchung.Rest.
        Return WSVal(mBuchung.Fields(8 + 4 * Nr - 4))
      Else
        Return 0
      End If
    End Get
  End Property

  Private Sub KB1Verwendung_DisposeWS() Handles MyBase.DisposeWS
    Me.mBuchung = Nothing
  End Sub

  Private Sub mBuchung_Hallo(Nummer As Integer, ByRef Verwendung As KB1Verwendung) Handles mBuchung.Hallo
    If Verwendung Is Nothing Then
      If Nummer = Me.Nr Then
        Verwendung = Me
      End If
    End If
  End Sub

End Class
