''' <summary>
''' Subclasses a form's window so that Subclass.WMHandler sees each message first.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Public Class clsSubclassing
  Inherits System.Windows.Forms.NativeWindow

  Private mForm As Form
  Public WriteOnly Property Form() As Form
    Set(value As Form)
      mForm = value
      Me.AssignHandle(mForm.Handle)
    End Set
  End Property

  Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
    ' Default processing runs only when WMHandler returns False.
    If Not Subclass.WMHandler(mForm, m) Then
      MyBase.WndProc(m)
    End If
  End Sub

End Class
