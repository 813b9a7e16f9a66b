Namespace MS.WindowsAPICodePack.Dialogs
	''' <summary>
	''' Defines the argument for TaskDialog.HyperlinkClicked event.
	''' </summary>
	Public Class TaskDialogHyperlinkClickedEventArgs
			Inherits System.EventArgs
		''' <summary>
		''' Initializes a new instance of a <see cref="TaskDialogHyperlinkClickedEventArgs "/>
		''' </summary>
		Public Sub New(ByVal linkText__1 As String)
			' Stored through the property as given. Nothing or empty text is not rejected.
			LinkText = linkText__1
		End Sub

		''' <summary>
		''' Gets or sets the hyperlink text that raised the TaskDialog.HyperlinkClicked event.
		''' </summary>
		Public Property LinkText() As String
				Get
					Return m_LinkText
				End Get
				Set(ByVal value As String)
					m_LinkText = value
				End Set
		End Property
		Private m_LinkText As String
	End Class
End Namespace
