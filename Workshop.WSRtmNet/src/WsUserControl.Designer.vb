<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated(), _
 Global.System.Runtime.InteropServices.ComVisibleAttribute(False)> _
Partial Class WsUserControl
	Inherits System.Windows.Forms.UserControl

	'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing Then
				If components IsNot Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			CallDisposeEvent()
			If Not mCancelDispose Then MyBase.Dispose(disposing)
		End Try
	End Sub

	'Wird vom Windows Form-Designer benötigt.
	Private components As System.ComponentModel.IContainer

	'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
	'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
	'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
	End Sub

End Class
