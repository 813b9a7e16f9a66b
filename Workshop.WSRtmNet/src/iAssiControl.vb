' Wraps a control so callers can reach it, ask whether it holds text, and have its result built
' and set.
Imports System.Runtime.InteropServices

<ComVisible(False)> _
Public Interface iAssiControl
    ReadOnly Property Control() As System.Windows.Forms.Control
    ReadOnly Property HasText() As Boolean
    Sub SetResult()
    Sub BuildResult()
End Interface
