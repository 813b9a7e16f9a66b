' Declares dispatch-only COM interfaces in the WSAdrValid namespace. One is a friend interface for
' creating and resetting ServicePLZClient instances. One is a parameter interface pairing a string
' with a WSEnmCorrectMode bit set. The last is an address interface whose sixteen properties match
' WSPostanschrift by name and type.
Imports System.Runtime.InteropServices

Namespace WSAdrValid

    <InterfaceType(ComInterfaceType.InterfaceIsIDispatch)>
    Friend Interface IPLZClient

        Function NewPLZClient() As Global.WSAdrValid.VALVINEX_PLZService.ServicePLZClient
        Function Reset(ByVal svc As Global.WSAdrValid.VALVINEX_PLZService.ServicePLZClient) As Boolean

    End Interface

    <InterfaceType(ComInterfaceType.InterfaceIsIDispatch)>
    Public Interface iWSCheckParam

        Property VorgabeOrt() As String
        ''' <summary>
        ''' Mode is a flag set, so one value can request several corrections, up to Correct_ALL
        ''' (127).
        ''' </summary>
        Property Mode() As VALVINEX_PLZService.WSEnmCorrectMode

    End Interface

    <InterfaceType(ComInterfaceType.InterfaceIsIDispatch)>
    Public Interface iWSPostanschrift

        Property AGS() As String
        Property Bundesland() As Integer
        Property GEName() As String
        Property GEPLZ() As String
        Property Hausnummer() As String
        Property HnrZus() As String
        Property InfoHnrVonBis() As String
        Property InfoOrtzusatz() As String
        Property Land() As String
        Property Ort() As String
        Property Ortsteil() As String
        Property Ortzusatz() As String
        Property PLZ() As String
        Property Postfach() As String
        Property Strasse() As String
        Property Suchausdruck() As String

    End Interface

End Namespace
