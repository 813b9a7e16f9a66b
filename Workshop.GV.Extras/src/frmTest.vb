' Test form whose load handler calls the empty Adjust routine and whose button click has no body.
Imports System.ComponentModel
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten

Public Class frmTest
	''' <summary>
	''' Set up so it can report progress and accept cancellation requests.
	''' </summary>
	Private WithEvents Bgw As New BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}

	Private Sub frmTest_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		Adjust()
	End Sub

	Private Sub Adjust()


	End Sub

	Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click

	End Sub
End Class
