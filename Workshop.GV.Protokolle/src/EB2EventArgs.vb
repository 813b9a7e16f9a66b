' Event arguments that carry either a Spiegel object or a clsEB2Data object, each one set by its
' own constructor.
Imports System

Public Class EB2EventArgs
  Inherits EventArgs

  Public Sub New()
  End Sub
  Public Sub New(Spiegel As WSRtmNet.clsSpiegel)
    me.Spiegel = Spiegel
  End Sub

  Public Sub New(EB2Data As clsEB2Data)
    Me.EB2Data = EB2Data
  End Sub

  Public Property Spiegel As WSRtmNet.clsSpiegel

  Public Property EB2Data As clsEB2Data
End Class
