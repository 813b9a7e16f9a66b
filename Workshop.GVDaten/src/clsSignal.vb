Imports Workshop.WSRtmNet

''' <summary>
''' Relays application-wide notifications: program parts call the Do methods, and every subscriber
''' receives the matching event.
''' </summary>
Public Class clsSignal
	Inherits WSRtmNet.WSDispose

	''' <summary>
	''' Generiert, wenn ein Signal empfangen wurde
	''' </summary>
	Public Event Signal(Sender As Object, e As EventArgs)
	''' <summary>
	''' Generiert, wenn sich der Zustand eines classProgItem geändert hat.
	''' </summary>
	Public Event ProgItemState(ProgID As Integer, State As WSStart.GUIStates)
	''' <summary>
	''' Wird ausgelöst, wenn die Anwendung das Focu bekommt oder verliert.
	''' </summary>
	''' <param name="Activated"></param>
	Public Event Activated(Activated As Boolean)
	''' <summary>
	''' Wird ausgelöst, wenn die Anwendung in einer Suchmaske irgendwo anders hingeht
	''' </summary>
	''' <param name="Minimized"></param>
	Public Event Minimized(Minimized As Boolean)

	''' <summary>
	''' Wird von Programmteilen aufgerufen, wenn sie ein Signal senden
	''' </summary>
	Public Sub DoSignal(Sender As Object, e As EventArgs)
		' Without subscribers RaiseEvent does nothing; handlers run synchronously on the caller's
		' thread, so DoSignal returns only after all of them have finished.
		RaiseEvent Signal(Sender, e)
	End Sub

	''' <summary>
	''' Wird von Programmteilen aufgerufen, wenn sich der Zustand eines classProgItems geändert hat
	''' </summary>
	Public Sub DoProgItemState(ProgID As Integer, State As WSStart.GUIStates)
		RaiseEvent ProgItemState(ProgID, State)
	End Sub

	Public Sub DoActivated(Activated As Boolean)
		RaiseEvent Activated(Activated)
	End Sub

	Public Sub DoMinimized(Minimized As Boolean)
		RaiseEvent Minimized(Minimized)
	End Sub

	Private Sub clsSignal_DisposeWS() Handles Me.DisposeWS

	End Sub

End Class
