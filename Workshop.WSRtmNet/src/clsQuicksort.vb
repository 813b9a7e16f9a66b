' Sorts and binary-searches a range of positions without touching the data itself: an iSortHelper
' compares and swaps items by index, and for searching it receives the key through Suchbegriff.
' Quicksort partitions around the middle element, recurses into the smaller part and loops over
' the larger one.
Imports System.Runtime.InteropServices

<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsQuicksort
  Implements IDisposable

  Sub Quicksort(Von As Integer, Bis As Integer, Sort As iSortHelper, Optional ByRef Zusatz As Object = Nothing)

    Dim Start As Integer
    Dim Ende As Integer
    Dim Mitte As Integer
    Dim First As Boolean
    Dim h As Integer
    With Sort
      ' Each pass partitions Von..Bis and the loop then continues on the larger part, so recursion
      ' depth stays logarithmic.
      While Bis > Von
        h = Bis - Von
        ' Two items are put in order by a single compare and, if needed, a swap.
        If h = 1 Then
          If .Compare(Von, Bis, Declarations.eCompareMethod.NewPivot, Zusatz) = eCompareResults.Groesser Then .Swap(Von, Bis, Zusatz)
          Exit Sub
        End If
        Mitte = (Von + Bis) \ 2

        First = True
        Start = Von
        Ende = Bis

        Do While Start <= Ende

          Do While Start < Bis And Start <> Mitte
            ' CInt(First) is -1 on the first comparison against the current pivot position and 0
            ' afterwards; it is passed as the compare method so the helper can tell a new pivot
            ' from a repeated one.
            Select Case .Compare(Start, Mitte, CType(CInt(First), Declarations.eCompareMethod), Zusatz)
              Case eCompareResults.Kleiner
                First = False
                Start = Start + 1
              Case Else
                First = False
                Exit Do
            End Select
          Loop

          Do While Ende > Von And Ende <> Mitte

            Select Case .Compare(Ende, Mitte, CType(CInt(First), Declarations.eCompareMethod), Zusatz)
              Case eCompareResults.Groesser
                First = False
                Ende = Ende - 1
              Case Else
                First = False
                Exit Do
            End Select
          Loop

          If Start <= Ende Then
            If Start < Ende Then
              .Swap(Start, Ende, Zusatz)
              ' If the pivot itself was swapped, Mitte follows it to its new index and the next
              ' comparison is flagged as being against a new pivot.
              If Start = Mitte Then
                Mitte = Ende
                First = True
              ElseIf Ende = Mitte Then
                Mitte = Start
                First = True
              End If
            End If
            Start = Start + 1
            Ende = Ende - 1
          End If
        Loop

        ' Swaps the bounds so that the recursive call takes the smaller part. Example: Von=0,
        ' Bis=9, Ende=6, Start=7 gives a recursive call on 7..9, and the loop continues with 0..6.
        If Ende - Von > Bis - Start Then
          h = Von
          Von = Start
          Start = h
          h = Bis
          Bis = Ende
          Ende = h
        End If
        If Von < Ende Then Quicksort(Von, Ende, Sort, Zusatz)
        Von = Start
      End While
    End With
  End Sub

  Function BSearch(vKey As Object, Von As Integer, Bis As Integer, Sort As iSortHelper, ByRef iPos As Integer, Optional ByRef Zusatz As Object = Nothing) As Boolean
    Dim bReturn As Boolean
    Dim Pos As Integer
    Dim Compare As eCompareResults

    bReturn = False

    Sort.Suchbegriff = vKey

    Pos = Von
    Compare = eCompareResults.Groesser
    Do While Von <= Bis
      'Datenmenge halbieren, Pos = Zwischenposition berechnen
      Pos = (Bis - Von) \ 2 + Von

      ' Judging by how the bounds move, the result says how the item at Pos compares to the key.
      Compare = Sort.Compare(Pos, 0, eCompareMethod.Search, Zusatz)

      Select Case Compare
        Case eCompareResults.Gleich
          iPos = Pos
          Return True
        Case eCompareResults.Groesser
          Bis = Pos - 1
        Case eCompareResults.Kleiner
          Von = Pos + 1
      End Select
    Loop
    ' On a miss, iPos is the insertion point. Example: searching 25 in items 10, 20, 30 finds Pos
    ' 1 Kleiner and Pos 2 Groesser, so iPos = 2, before 30. An empty range sets iPos to Von.
    If Compare = eCompareResults.Kleiner Then
      iPos = Pos + 1
      bReturn = False
    Else
      iPos = Pos
      bReturn = False
    End If

    BSearch = bReturn

  End Function
#Region "IDisposable Support"
  Private disposedValue As Boolean ' So ermitteln Sie überflüssige Aufrufe

  ''' <summary>
  ''' No resources are held; only the disposed flag is recorded.
  ''' </summary>
  Protected Overridable Sub Dispose(disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
      End If
    End If
    Me.disposedValue = True
  End Sub

  ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
  Public Sub Dispose() Implements IDisposable.Dispose
    ' Ändern Sie diesen Code nicht. Fügen Sie Bereinigungscode in Dispose(disposing As Boolean) weiter oben ein.
    Dispose(True)
  End Sub
#End Region

End Class
