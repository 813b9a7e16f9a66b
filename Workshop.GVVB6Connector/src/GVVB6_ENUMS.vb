' Lock areas accepted by Bereich_Sperren and Bereich_Freigeben, exposed to COM.
Imports System.Runtime.InteropServices

Partial Public Class GVVB6
    <ComVisible(True)>
    Public Enum eSperrenGV
        DR1 = 1
        DR2 = 2
        KASSENBUCH1 = 4
        KASSENBUCH2 = 5
        AL = 6
    End Enum

End Class
