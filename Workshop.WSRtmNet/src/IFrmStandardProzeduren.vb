' Declares the one start-up hook a form exposes, which returns a success flag.
Imports System.Runtime.InteropServices

<ComVisible(False)> _
Friend Interface IFrmStandardProzeduren
    Function App_Init() As Boolean
End Interface
