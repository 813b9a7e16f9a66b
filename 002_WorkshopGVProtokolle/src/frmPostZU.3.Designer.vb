Partial Class frmPostZU
  Inherits Workshop.WSRtmNet.WSFormUC

End Class
