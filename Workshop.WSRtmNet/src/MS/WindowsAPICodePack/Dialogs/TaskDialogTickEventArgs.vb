Namespace MS.WindowsAPICodePack.Dialogs
	''' <summary>
	''' Defines the argument for TaskDialog.Tick event.
	''' </summary>
	<System.Runtime.InteropServices.ComVisible(False)> _
	Public Class TaskDialogTickEventArgs
			Inherits System.EventArgs
		''' <summary>
		''' Initializes a new instance of a <see cref="TaskDialogTickEventArgs "/>
		''' </summary>
		Public Sub New(ByVal ticks__1 As Integer)
			' Stored as given with no range check. The value is meant as milliseconds, and
			' negative values are not refused.
			Ticks = ticks__1
		End Sub

		''' <summary>
		''' Gets or sets the number of milliseconds since the start of the dialog or the 
		''' last TaskDialog.Tick had been raised.
		''' </summary>
		Public Property Ticks() As Integer
				Get
					Return m_Ticks
				End Get
				Set(ByVal value As Integer)
					m_Ticks = value
				End Set
		End Property
		Private m_Ticks As Integer
	End Class
End Namespace
