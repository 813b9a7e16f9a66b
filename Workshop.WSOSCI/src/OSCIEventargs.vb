''' <summary>
''' The message that a mailbox's Neu or Geloescht event reports.
''' </summary>
Public Class OSCIEventargs
    Inherits EventArgs

    Private ReadOnly mNachricht As wsOSCINachricht

    Public Sub New(Nachricht As wsOSCINachricht)
        mNachricht = Nachricht
    End Sub

    Public ReadOnly Property Nachricht As wsOSCINachricht
        Get
            Return mNachricht
        End Get
    End Property

End Class
