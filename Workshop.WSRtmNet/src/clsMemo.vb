' Holds a field number and a width as two plain integers.
Imports System.Runtime.InteropServices

<ComVisible(False)>
Public Class clsMemo
	Public Property Feld As Integer
	Public Property Breit As Integer
End Class
