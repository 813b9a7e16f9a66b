' Declares a COM dispatch interface that creates a ServicePLZClient and resets one, reporting
' Boolean success.
Imports System.Runtime.InteropServices
Imports Workshop.GVDaten.VALVINEX_PLZService

Namespace WSAdrValid

	<InterfaceType(ComInterfaceType.InterfaceIsIDispatch)>
	Friend Interface IPLZClient


		Function NewPLZClient() As ServicePLZClient
		Function Reset(svc As ServicePLZClient) As Boolean

	End Interface

End Namespace
