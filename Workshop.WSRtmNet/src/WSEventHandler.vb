' Event-argument types for the menu and main distribution events, plus a command-click event. A
' base class carries an optional argument dictionary, and handlers report back through Handled and
' Result. The menu variant adds a program ID. The main variant narrows that ID to a
' WSStart.StdProgIDs value, turns any argument object into a dictionary through
' clsRtm.ConvertToDict, and adds an owner and a root-item flag.
Imports System.Runtime.InteropServices

<ComVisible(False)> _
Public Class WSVerteilerEventArgs
	Inherits System.EventArgs

	Sub New(Optional ByVal Args As Dictionary(Of String, Object) = Nothing)
		Me.Args = Args
	End Sub

	Property Args As Dictionary(Of String, Object) = Nothing

	Property Handled As Boolean
	Property Result As TaskDialogResult
End Class

<ComVisible(False)> _
Public Class MenuVerteilerEventArgs
	Inherits WSVerteilerEventArgs

	Sub New(ByVal ProgID As Integer, Optional ByVal Args As Dictionary(Of String, Object) = Nothing)
		MyBase.New(Args)
		Me._ProgID = ProgID
	End Sub

	Public ReadOnly Property ProgID As Integer

End Class

<ComVisible(False)> _
Public Class HauptVerteilerEventArgs
	Inherits MenuVerteilerEventArgs

	Sub New(ByVal ProgID As WSStart.StdProgIDs, Optional ByVal Args As Object = Nothing, Optional Owner As Object = Nothing, Optional IsRootItem As Boolean = False)
		' The enum is stored as a plain Integer in the inherited ProgID, so handlers compare
		' against CInt values.
		MyBase.New(CInt(ProgID), clsRtm.ConvertToDict(Args, True))
		Me._Owner = Owner
		Me._IsRootItem = IsRootItem
	End Sub

	Public ReadOnly Property Owner As Object
	Public ReadOnly Property IsRootItem As Boolean

End Class

<ComVisible(False)> _
Public Class WSCommandClickEventArgs
	Inherits System.EventArgs

	''' <summary>
	''' ID is fixed here; Cancel stays writable so a handler can veto the click.
	''' </summary>
	Sub New(ByVal ID As Integer)
		_ID = ID
	End Sub

	Public ReadOnly Property ID As Integer

	Public Property Cancel As Boolean

End Class
