<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsSpiegel
    Implements IDisposable
    ''' <summary>
    ''' The wrapper owns this form. It is created in New and disposed in Dispose, and it is Nothing
    ''' afterwards, so no member may be used after Dispose.
    ''' </summary>
    Private mSpiegel As frmSpiegel

    ''' <summary>
    ''' The properties only forward to the form and keep no state of their own.
    ''' </summary>
    Public Property Original As Object
        Get
            Return mSpiegel.Original
        End Get
        Set(value As Object)
            mSpiegel.Original = value
        End Set
    End Property

    Public Property Frozen As Boolean
        Get
            Return mSpiegel.Frozen
        End Get
        Set(value As Boolean)
            mSpiegel.Frozen = value
        End Set
    End Property

    Public Property AnzeigeProzent As Integer
        Get
            Return mSpiegel.AnzeigeProzent
        End Get
        Set(value As Integer)
            mSpiegel.AnzeigeProzent = value
        End Set
    End Property


    Public Sub Show()
        mSpiegel.Show()
    End Sub

    Public Sub New()
        mSpiegel = New frmSpiegel
    End Sub
#Region "IDisposable Support"
    Private disposedValue As Boolean ' Zur Erkennung redundanter Aufrufe.

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Only the explicit Dispose call releases the form. There is no finalizer path.
                mSpiegel.Dispose()
                mSpiegel = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie oben in der Dispose(disposing As Boolean)-Methode Bereinigungscode ein.
        Dispose(True)
    End Sub
#End Region

End Class
