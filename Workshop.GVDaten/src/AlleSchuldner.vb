Imports Workshop.WSRtmNet

Public Class AlleSchuldner
    Implements IDisposable
    Private mAkte As DRAkte
    Private mErwSch As clsErwSchuldner = Nothing
    ''' <summary>
    ''' Private, so only code inside this class can create instances.
    ''' </summary>
    Private Sub New(Akte As DRAkte)
        mAkte = Akte
        mErwSch = New clsErwSchuldner(mAkte)
    End Sub
    Default Public ReadOnly Property Schuldner(Index As Integer) As clsSchuldner
        Get
            Schuldner = Nothing
            If Index = 1 Then
            ElseIf Index > 1 And Index <= mErwSch.Count + 1 Then
            End If
        End Get
    End Property
#Region " IDisposable Support "
    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Private disposedValue As Boolean ' Fehler bei mehrfachem Aufruf erkennen

    ' Dispose aufrufenden Überschreibungen nach unten weiterleiten.
    'Mein Dispose wird korrekterweise aus einer Dispose-Methode aufgerufen
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' This guard makes repeated calls harmless. Without it, a second call would reach
        ' mErwSch.Dispose after mErwSch was set to Nothing.
        If Not Me.disposedValue Then
            If disposing Then
                mErwSch.Dispose()
                mErwSch = Nothing
                mAkte = Nothing
            End If
        End If
        ' Set even when disposing is False, so a later Dispose(True) no longer releases mErwSch.
        Me.disposedValue = True
    End Sub


    ' Das Ende der Bereinigungsroutine niemals in Finalize() überschreiben.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Diesen Code nicht ändern. Fügen Sie Bereinigungscode in Dispose(ByVal disposing As Boolean) weiter oben ein.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
