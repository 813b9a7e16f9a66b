' Exposes to COM late-bound callers the check input: the default place name and combinable
' WSEnmCorrectMode flags choosing corrections.
Imports System.Runtime.InteropServices
Imports Workshop.GVDaten.VALVINEX_PLZService

Namespace WSAdrValid

	<InterfaceType(ComInterfaceType.InterfaceIsIDispatch)>
	Public Interface iWSCheckParam

		''' <summary>
		''' Pflichtfeld.
		''' </summary>
		Property VorgabeOrt As String
		''' <summary>
		''' Korrekturangaben.
		''' </summary>
		Property Mode As WSEnmCorrectMode

	End Interface

End Namespace
