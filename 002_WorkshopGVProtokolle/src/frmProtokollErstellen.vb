''' <summary>
''' Base class WSForm and all controls are declared in the designer part.
''' </summary>
Public Class frmProtokollErstellen

End Class
