Option Explicit On
Option Infer Off
Option Strict On

''' <summary>
''' Helferklasse, die den Dispose-Mechanismus von .Net als Event bereitstellt.
''' </summary>
Public Class WSDispose
  Implements IDisposable
  ' Workshop Dispose

#Region "Event DisposeWS"
  ''' <summary>
  ''' Handlers may set Cancel to True to stop the disposal. The value is stored in mCancelDispose
  ''' and cleared before each raise, so a later Dispose goes ahead unless a handler cancels again.
  ''' </summary>
  Public Event DisposeWS(sender As Object, ByRef Cancel As Boolean)

  Private mCancelDispose As Boolean
#End Region

  ''' <summary><see cref="CallDisposeEvent"/> </summary>
  Private mDisposeCalled As Boolean

  ''' <summary>Schließt das Objekt. Aufruf von <see cref="Dispose"/>.</summary>
  Public Sub Close()
    Dispose()
  End Sub

  ''' <summary>
  ''' Entsorgen nach der IDisposable-Implementierung.
  ''' </summary>
  ''' <param name="disposing"></param>
  ''' <remarks>
  ''' Ergänzungen zu IDisposable
  ''' Die Eigenschaft <see cref="DisposeWS">DisposeWS</see> wird aufgerufen.
  ''' Die Eigenschaft DisposeCalled muss eingehalten werden.
  ''' </remarks>
  Protected Overridable Sub Dispose(disposing As Boolean)
    If disposedValue = False Then
      ' Hier den Event auslösen
      Call CallDisposeEvent()
      ' A cancelled event leaves disposedValue False, so the next Dispose or Close call raises
      ' the event again.
      If mCancelDispose = False Then
        disposedValue = True
      End If
    End If
  End Sub

  ''' <summary>True, wenn das Objekt bereits aufgelöst wurde</summary>
  Private disposedValue As Boolean

  ''' <summary>Das Objekt entsorgen nach der IDisposable-Implementierung.</summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    ' Titel: Wird das Objekt bereits aufgelöst?
    Static State As Boolean
    ' Reentrance guard: if a handler calls Dispose or Close on the same object during the event,
    ' that call returns at once. The Static local belongs to this instance.
    If State = False Then
      State = True
      ' "Dispose(ByVal disposing As Boolean)" ausführen
      Dispose(True)
      ' Die Methode "Finalize" soll jetzt nicht ausgeführt werden (s. Hilfe).
      GC.SuppressFinalize(Me)
      State = False
    End If
  End Sub

  Private Sub CallDisposeEvent()
    ' Titel: Wird das Objekt bereits aufgelöst?
    Static State As Boolean
    If State = False Then
      State = True
      ' mDisposeCalled is set only when the event ends without a cancel, so it completes
      ' uncancelled at most once per object.
      If mDisposeCalled = False Then
        mCancelDispose = False
        RaiseEvent DisposeWS(Me, mCancelDispose)
        If mCancelDispose = False Then
          mDisposeCalled = True
        End If
      End If
      State = False
    End If
  End Sub

End Class
