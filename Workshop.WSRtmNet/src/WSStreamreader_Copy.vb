''' <summary>
''' Empty class, hidden from COM, with no members or behaviour.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class WSStreamreader_Copy
End Class
