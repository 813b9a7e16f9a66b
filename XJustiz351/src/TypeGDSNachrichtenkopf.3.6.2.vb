''' <summary>
''' The sender and recipient blocks of the XJustiz 3.6.2 message header, which XJustiz362 writes
''' into these message classes (its types stand in XJustiz362's XJustiz-3.6.2-*.vb, built here). The 3.5.1
''' messages leave them Nothing, so they are not written there.
''' </summary>
Partial Public Class TypeGDSNachrichtenkopf
    Public Property absender As TypeGDSNachrichtenkopfAbsender
    Public Property empfaenger As TypeGDSNachrichtenkopfEmpfaenger
End Class
